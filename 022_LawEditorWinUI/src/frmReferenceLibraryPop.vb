''' <summary>
''' On load, asks the corporate web server for the library page path on behalf of the current user,
''' then sets the same helper to the WWW server type and opens that server's session-auth redirect
''' URL, followed by the returned path, in the embedded browser.
''' </summary>
Public Class frmReferenceLibraryPop

    Private Sub frmReferenceLibrary_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        OpenWeb()
    End Sub

    Private Sub OpenWeb()
        '자료실 웹서버 정보를 가져온다.
        Dim HttpWebHelper As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.USER_REG_REQUEST, FrameWork.Com.HttpWebHelper.HttpWebServerType.CORP)

        Dim lawdirlocal As DataTable

        Dim libUrl As String
        Dim fullUrl As String = ""

        HttpWebHelper.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.CORP
        HttpWebHelper.WebParameter.Add("USER_ID", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserId)
        HttpWebHelper.WebParameter.Add("VW_URL", "/advc/datRm")

        lawdirlocal = HttpWebHelper.HttpWebRequest()

        ' Only the first cell of the first row is used; an empty result table makes this line
        ' throw.
        libUrl = lawdirlocal.Rows(0).Item(0).ToString

        HttpWebHelper.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.WWW

        Dim strUrl As String

        ' The address is read after the server type was changed to WWW, so the ordering of these
        ' steps matters.
        strUrl = HttpWebHelper.targetServerAddress & "/sessionAuth/gotoUrl/"

        fullUrl = String.Format("{0}{1}", strUrl, libUrl)

        WebBrowser.Navigate(New System.Uri(fullUrl))

    End Sub

End Class
