''' <summary>
''' Popup form that does nothing on load; its click handler simply closes the form.
''' </summary>
Public Class frmValidDatePop

    Private Sub frmValidDatePop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
