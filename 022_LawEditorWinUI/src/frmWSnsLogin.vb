Imports LawEditor.FrameWork.Com

''' <summary>
''' The log-in window for the Internet: the log-in runs on the lawmaking site's page (frmSNSLoginPop),
''' which reports the user back; here the user only chooses whether to log in automatically next time.
''' </summary>
Public Class frmWSnsLogin
    Inherits DevExpress.XtraEditors.XtraForm

    Public ReadOnly ChkAutoLogin As New DevExpress.XtraEditors.CheckEdit()

    Public Sub New()
        SetUpWindow(Me, "frmWSnsLogin", "로그인", 300, 110, True)
        ChkAutoLogin.Text = "자동 로그인"
        ChkAutoLogin.EditValue = LawEditorProgramInfo.LawUserInfo IsNot Nothing AndAlso LawEditorProgramInfo.LawUserInfo.LoginAuto

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, Nothing, ChkAutoLogin)
        Dim buttons() As Button = AddButtonBar(Me, "취소", "로그인")
        buttons(0).DialogResult = DialogResult.Cancel
        Me.CancelButton = buttons(0)
        AddHandler buttons(1).Click, AddressOf btnLogin_Click
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using pop As New frmSNSLoginPop(Me, "")
            If pop.ShowDialog(Me) = DialogResult.OK Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End Using
    End Sub

End Class
