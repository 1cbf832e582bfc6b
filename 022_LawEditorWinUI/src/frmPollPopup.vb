' Loads a poll page into the embedded browser and, after each navigation, either records
' completion with today's date in the shared user info or closes the form on a "#close" or missing
' URL.
Imports LawEditor.FrameWork.Com

Public Class frmPollPopup
    Dim bfUrl As String
    Private Sub frmPollPopup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        OpenWeb()
    End Sub
    Private Sub OpenWeb()
        Dim strUrl As String = ""
        strUrl = UtilHttpWeb.ToServerBase("http://poll.survey.example/NL/PollRpl.do?mntStmCd=190340")
        WebBrowser1.ScriptErrorsSuppressed = False
        WebBrowser1.Navigate(New Uri(strUrl))
        bfUrl = strUrl
    End Sub

    Private Sub WebBrowser1_Navigated(sender As System.Object, e As System.Windows.Forms.WebBrowserNavigatedEventArgs) _
                Handles WebBrowser1.Navigated
        ' Closing on a Nothing Url also keeps the Contains checks below from dereferencing it.
        If WebBrowser1.Url Is Nothing Then
            Close()
            Exit Sub
        End If
        ' The completion test comes first, so a URL with both markers records the poll but leaves
        ' the form open.
        If WebBrowser1.Url.ToString.Contains("감사합니다") Then
            LawEditorProgramInfo.LawUserInfo.PollBool = True
            LawEditorProgramInfo.LawUserInfo.LastNpticedYMD = DateString
        ElseIf WebBrowser1.Url.ToString.Contains("#close") Then
            Close()
            Exit Sub
        End If
    End Sub

End Class
