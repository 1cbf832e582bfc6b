' Opens a page in the default browser through a session hand-off. On load, an SSO request to the
' target server sends the user ID and a view path, and the session number it returns is appended
' to the home server's gotoUrl address.
Imports LawEditor.FrameWork.Com

Public Class frmStstemReformRequest

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다. Form을 생성합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub

    Private Sub frmStstemReformRequest_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        OpenWeb()

    End Sub

    Private Sub OpenWeb()

        Dim url As String = ""


        Dim httpHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Sso, HttpWebHelper.HttpWebServerType.Target)
        httpHelper.WebServerType = HttpWebHelper.HttpWebServerType.Target

        httpHelper.WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
        httpHelper.WebParameter.Add("VW_URL", "/advc/stmImp")
        Dim dt As DataTable = httpHelper.HttpWebRequest()

        ' The first cell of the first row is taken as the session number.
        Dim sessionnumber As String = dt.Rows(0)(0).ToString()

        httpHelper.WebServerType = HttpWebHelper.HttpWebServerType.Home
        ' The address is read after the server type is switched to Home, so the link is built from
        ' that server.
        Dim mainUrl As String = httpHelper.targetServerAddress & "/sessionAuth/gotoUrl/"

        url = String.Format("{0}{1}", mainUrl, sessionnumber)

        Process.Start(url)
    End Sub
End Class
