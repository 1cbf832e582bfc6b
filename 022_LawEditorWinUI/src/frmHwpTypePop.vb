' Popup form whose close button writes the CBNonPop check state into the user info, saves it, then
' closes.
Imports LawEditor.FrameWork.Com

Public Class frmHwpTypePop

    Private fileName As String
    Public parentUID As String = ""

    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

    End Sub

    Private Sub btn_Close_Click(sender As Object, e As EventArgs) Handles btn_Close.Click
        LawEditorProgramInfo.LawUserInfo.non_popw_yn = CBNonPop.Checked
        ' Saves before Close so the new flag is stored before the form goes away.
        LawEditorProgramInfo.LawUserInfo.UserInfoSave()
        Me.Close()
    End Sub

End Class
