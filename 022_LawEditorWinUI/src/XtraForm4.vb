''' <summary>
''' Form whose LawBtn1 click handler has an empty body.
''' </summary>
Public Class XtraForm4

    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click

    End Sub
End Class
