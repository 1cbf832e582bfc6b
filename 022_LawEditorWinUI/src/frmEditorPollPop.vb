' Collects a five-question satisfaction poll plus free text and posts the answers with the user ID
' as web parameters. Submitting runs the check first, shows a thank-you, then sends. Cancelling
' asks for confirmation. A submit and a confirmed cancel both end with OK.
Imports LawEditor.FrameWork

''' <summary>
''' 법령안편집기 사용자 만족도 조사
''' </summary>
Public Class frmEditorPollPop

    ''' <summary>
    ''' 설문체크함수
    ''' </summary>
    Private Function pollCheck()
        ' SelectedIndex of -1 means no option is chosen in that group. Any unanswered group fails
        ' before the length test runs.
        If Me.RdoE1.SelectedIndex = -1 OrElse Me.RdoE2.SelectedIndex = -1 _
            OrElse Me.RdoE3.SelectedIndex = -1 OrElse Me.RdoE4.SelectedIndex = -1 _
            OrElse Me.RdoE5.SelectedIndex = -1 Then
            Com.MessageHelper.openMessageBox("모든 항목을 선택해 주세요.")
            Return False
        ElseIf Txt6.Text.Length > 200 Then
            ' Exactly 200 characters still passes, and 201 fails.
            Com.MessageHelper.openMessageBox("내용은 200자 이내로 작성해 주세요.")
            Return False
        End If
        Return True
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not pollCheck() Then Exit Sub

        ' The thank-you is shown before the request is sent, so the user sees it whatever the
        ' outcome.
        Com.MessageHelper.openMessageBox("설문에 응해주셔서 고맙습니다.", "법령안편집기 만족도 조사")

        Dim httpReq As Com.HttpWebHelper = Nothing
        httpReq = New Com.HttpWebHelper(Com.HttpWebHelper.HttpWebHelperType._117, Com.HttpWebHelper.HttpWebServerType.Default)
        httpReq.UserHttpTimeOut = 3000
        Dim result As String = String.Empty
        Try

            httpReq.WebParameter.Add("USR_ID", Com.LawEditorProgramInfo.LawUserInfo.UserId)
            ' Answers are sent as zero-based option positions, so the first option goes as 0.
            httpReq.WebParameter.Add("E1", Me.RdoE1.SelectedIndex)
            httpReq.WebParameter.Add("E2", Me.RdoE2.SelectedIndex)
            httpReq.WebParameter.Add("E3", Me.RdoE3.SelectedIndex)
            httpReq.WebParameter.Add("E4", Me.RdoE4.SelectedIndex)
            httpReq.WebParameter.Add("E5_1", Me.RdoE5.SelectedIndex)
            httpReq.WebParameter.Add("E5_2", "")
            httpReq.WebParameter.Add("E6", Txt6.Text)

            httpReq.HttpWebRequestString(Nothing, "")

        Catch ex As System.UriFormatException
        Catch ex As System.Net.WebException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Only exceptions not caught above reach here and are rethrown, which skips the close.
            ' The four listed kinds are swallowed, so the form still closes.
            Throw ex
        End Try

        DialogResult = DialogResult.OK : Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Dim msgResult As DialogResult = _
            Com.MessageHelper.openMessageYesNo("법령안편집기 만족도 설문을 제출하지 않으셨습니다." & vbCrLf & _
                                               "만족도 조사를 취소하고 법령안편집기를 종료하시겠습니까?", "사용자 만족도 조사")
        If msgResult = DialogResult.Yes Then
            DialogResult = DialogResult.OK : Close()
        Else
            ' Declining gives the caller No rather than the OK that a confirmed cancel returns.
            DialogResult = DialogResult.No
        End If
    End Sub

    Public Sub New()
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

    End Sub


End Class
