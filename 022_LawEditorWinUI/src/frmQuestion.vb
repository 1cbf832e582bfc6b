Imports LawEditor.FrameWork.Com

Public Class frmQuestion

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다. Form을 생성합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub

    Private Sub frmQuestion_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        OpenWeb()

    End Sub

    Private Sub OpenWeb()

        Dim url As String = ""

        Dim httpHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Sso, HttpWebHelper.HttpWebServerType.Target)
        httpHelper.WebServerType = HttpWebHelper.HttpWebServerType.Target

        httpHelper.WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
        httpHelper.WebParameter.Add("VW_URL", "/advc/stmInq/insert")
        Dim dt As DataTable = httpHelper.HttpWebRequest()

        ' The first cell of the first row holds the session number; with an empty table no page is opened.
        If dt.Rows.Count = 0 Then Return
        Dim sessionnumber As String = dt.Rows(0)(0).ToString()

        ' The session is requested as Target; the type is set to Home before the address is read.
        httpHelper.WebServerType = HttpWebHelper.HttpWebServerType.Home
        Dim mainUrl As String = httpHelper.targetServerAddress & "/sessionAuth/gotoUrl/"

        url = String.Format("{0}{1}", mainUrl, sessionnumber)

        ' Opens the default web browser, not this form's WebBrowser control.
        Process.Start(url)
    End Sub

End Class
