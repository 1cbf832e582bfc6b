''' <summary>
''' Start logo form whose timer tick and load handlers have empty bodies, so neither does any work.
''' </summary>
Public Class frmStartLogo

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    End Sub

    Private Sub frmStartLogo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
