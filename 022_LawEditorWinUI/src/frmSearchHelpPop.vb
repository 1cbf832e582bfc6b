''' <summary>
''' Form that closes itself when its confirm button is clicked.
''' </summary>
Public Class frmSearchHelpPop

    Private Sub btn_confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_confirm.Click
        Me.Close()
    End Sub
End Class
