''' <summary>
''' Closes the form with a distinct DialogResult for each of three buttons, so whoever shows it
''' reads that result to learn which button was pressed.
''' </summary>
Public Class frmServerSaveOrdinStep

    Private Sub btn_selectDS_Click(sender As System.Object, e As System.EventArgs) Handles btn_selectDS.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn_SelectSS_Click(sender As System.Object, e As System.EventArgs) Handles btn_SelectSS.Click
        ' Yes, rather than OK, lets the caller tell this button apart from btn_selectDS.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btn_cancel_Click(sender As System.Object, e As System.EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
