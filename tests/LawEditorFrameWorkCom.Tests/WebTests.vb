Public Class WebTests

    Private Shared Sub SignIn()
        LawComGlobal.LawNetType = LawNetType.INNER
        LawComGlobal.encKey = "0123456789abcdef"
        LawEditorProgramInfo.LawUserInfo = New LawUserInfoData With {.UserId = "tester"}
    End Sub

    <Fact>
    Public Sub EditorServerParametersGoOutAsUrlEncodedJsonOfBase64Values()
        SignIn()
        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UserInfo)
        helper.WebParameter.Add("USER_ID", "법제 처+1")
        helper.WebParameter.Add("EMPTY", Nothing)
        Dim wire As String = helper.GetParameter(True)

        Assert.DoesNotContain(" ", wire)
        Dim sent As JObject = JObject.Parse(HttpUtility.UrlDecode(wire))
        Assert.Equal("67KV7KCcIOyymCsx", CStr(sent("USER_ID")))
        Assert.Equal("", CStr(sent("EMPTY")))
        ' The signed-in user goes along, AES-encrypted with the token key, then Base64 again.
        Assert.Equal("ZTZRQnlxbGxrQUhXbTFIeERrL3lFUT09", CStr(sent("LOGGED_USER_ID")))
        Assert.Equal(3, sent.Count)
    End Sub

    <Fact>
    Public Sub MakingServerParametersGoOutAsAPlainQuery()
        SignIn()
        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UserInfo, HttpWebHelper.HttpWebServerType.MakingServer)
        helper.WebParameter.Add("lsId", "001")
        helper.WebParameter.Add("type", "법률")
        Assert.Equal("lsId=001&type=법률", helper.GetParameter(True))
    End Sub

    <Fact>
    Public Sub AesEncryptsWithTheTokenKeyAndTheFixedIv()
        LawComGlobal.encKey = "0123456789abcdef"
        ' Expected values made with openssl enc -aes-128-cbc and the same key and IV.
        Assert.Equal("e6QByqllkAHWm1HxDk/yEQ==", UtilAESEncrypt.encrypt("tester"))
        Assert.Equal("xugBE7jB/b1waSuBlOWBFvDqI2skjxr1NZny7YZXgPo=", UtilAESEncrypt.encrypt("법제처 사용자"))
        Assert.Equal("", UtilAESEncrypt.encrypt("  "))
        ' A key of a length AES does not take gives the error text instead of a cipher text.
        LawComGlobal.encKey = "short"
        Dim result As String = UtilAESEncrypt.encrypt("tester")
        Assert.NotEqual("", result)
        Assert.Throws(Of FormatException)(Function() Convert.FromBase64String(result))
    End Sub

    ''' <summary>A web server on this machine that answers each request with the next reply.</summary>
    Private Shared Function Serve(ByVal replies As String(), ByVal requests As List(Of Uri)) As String
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Start()
        Dim worker As New Thread(
            Sub()
                For Each reply As String In replies
                    Dim context As HttpListenerContext = listener.GetContext()
                    SyncLock requests
                        requests.Add(context.Request.Url)
                    End SyncLock
                    Dim body As Byte() = Encoding.UTF8.GetBytes(reply)
                    context.Response.ContentLength64 = body.Length
                    context.Response.OutputStream.Write(body, 0, body.Length)
                    context.Response.Close()
                Next
                listener.Stop()
            End Sub)
        worker.IsBackground = True
        worker.Start()
        Return String.Format("http://127.0.0.1:{0}", port)
    End Function

    <Fact>
    Public Sub EditorServerRepliesAreReadAsTablesOfDecodedCells()
        SignIn()
        Dim requests As New List(Of Uri)
        Dim reply As String = HttpUtility.UrlEncode("{""body"":[{""USR_SEQ"":""MTc="",""NM"":""7ZmNIOq4uOuPmSs=""}]}")
        Dim address As String = Serve({reply, "not json"}, requests)

        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UserInfo)
        helper.targetServerAddress = address
        helper.WebParameter.Add("USER_ID", "lawmaker")
        Dim table As DataTable = helper.HttpWebRequest()

        Assert.Equal(1, table.Rows.Count)
        Assert.Equal("17", table.Rows(0)("USR_SEQ"))
        Assert.Equal("홍 길동+", table.Rows(0)("NM"))
        Assert.Equal("/user/select", requests(0).AbsolutePath)
        Dim sent As JObject = JObject.Parse(HttpUtility.ParseQueryString(requests(0).Query)("request"))
        Assert.Equal("bGF3bWFrZXI=", CStr(sent("USER_ID")))

        ' A reply that is not JSON gives an empty table.
        Assert.Equal(0, helper.HttpWebRequest().Rows.Count)
    End Sub

    <Fact>
    Public Sub ServerBaseSettingPointsTheRequestsAtAnotherServer()
        SignIn()
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", Nothing)
        ' Without the setting the code keeps its own addresses.
        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UserInfo)
        Assert.Equal("http://api.portal.example/LE3/user/select?request=x", helper.GetURL("x"))
        Assert.Equal("https://www.lawmaking.go.kr:80/file/download/a", UtilHttpWeb.ToServerBase("https://www.lawmaking.go.kr:80/file/download/a"))

        Dim requests As New List(Of Uri)
        Dim reply As String = HttpUtility.UrlEncode("{""body"":[{""USR_SEQ"":""MTc=""}]}")
        ' A spare last reply: the server stops as soon as it has sent its last one.
        Dim address As String = Serve({"OK", reply, reply}, requests)
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", address)
        Try
            ' The network probe and a request of the editor server both reach it, each on its own path.
            Assert.Equal(LawNetType.INNER, HttpWebHelper.LawNetworkInner1())
            helper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_ADMIN_LOADDATA_USER, HttpWebHelper.HttpWebServerType.JSON_WEB)
            helper.WebParameter.Add("USER_ID", "lawmaker")
            Dim table As DataTable = helper.HttpWebRequest()
            Assert.Equal({"/SE/edtr/check.txt", "/LE3/user/select"}, requests.Select(Function(u) u.AbsolutePath))
            Assert.Equal("17", table.Rows(0)("USR_SEQ"))
            Assert.Equal(address & "/file/download/a", UtilHttpWeb.ToServerBase("https://www.lawmaking.go.kr:80/file/download/a"))
        Finally
            UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub TheLawServiceIsAskedDirectlyUnderTheServerBaseSetting()
        SignIn()
        Dim requests As New List(Of Uri)
        ' A spare last reply: the server stops as soon as it has sent its last one.
        Dim address As String = Serve({"<?xml version=""1.0"" encoding=""UTF-8""?><법령><기본정보/></법령>", ""}, requests)
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", address)
        Dim local As String = ""
        Try
            ' A law.go.kr address takes the law service's branch, not the editor server's file download first.
            Dim url As String = ProductData.LINK_LAW_GO_KR & "/DRF/lawService.do?OC=YOUR_OC_ID&target=eflawdown&MST=101101&efYd=20211021"
            local = UtilHttpWeb.HttpKlawFileDownLoad(url, Nothing, True, Nothing)
            Assert.Equal({"/DRF/lawService.do"}, requests.Select(Function(u) u.AbsolutePath))
            Assert.Contains("<기본정보", File.ReadAllText(local))
        Finally
            UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", Nothing)
            If File.Exists(local) Then File.Delete(local)
        End Try
    End Sub

    <Fact>
    Public Sub RequestsFromAThreadThatHoldsAWindowComplete()
        SignIn()
        Dim requests As New List(Of Uri)
        Dim reply As String = HttpUtility.UrlEncode("{""body"":[{""USR_SEQ"":""MTc=""}]}")
        Dim found As String = HttpUtility.UrlEncode("{""body"":{""RESULT_STATUS"":""S""}}")
        Dim address As String = Serve({reply, found}, requests)
        Dim table As DataTable = Nothing
        Dim body As JObject = Nothing
        Dim failure As Exception = Nothing
        ' Like the program's UI thread: a control gives the thread the Windows Forms context.
        Dim ui As New Thread(
            Sub()
                Try
                    Using window As New Control
                        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UserInfo)
                        helper.targetServerAddress = address
                        table = helper.HttpWebRequest()
                        ' A GET and a form POST.
                        helper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.refIndex)
                        helper.targetServerAddress = address
                        body = helper.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.HttpPost)
                    End Using
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(ui.Join(30000), "the requests never completed")
        Assert.Null(failure)
        Assert.Equal("17", table.Rows(0)("USR_SEQ"))
        Assert.Equal("S", CStr(body("RESULT_STATUS")))
        Assert.Equal({"/user/select", "/find/refIndex"}, requests.Select(Function(u) u.AbsolutePath))
    End Sub

    <Fact>
    Public Sub ADocumentCutShortIsFetchedAgainFromTheEditorServer()
        SignIn()
        Dim requests As New List(Of Uri)
        Dim law As String = "<?xml version=""1.0"" encoding=""UTF-8""?><법령><기본정보/><조문/></법령>"
        ' The law service answers with a web page, the editor server first with the document cut short, then whole; a spare last reply.
        Dim address As String = Serve({"<!DOCTYPE html><html></html>", law.Substring(0, 50), law, ""}, requests)
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", address)
        Dim local As String = ""
        Try
            Dim url As String = ProductData.LINK_LAW_GO_KR & "/DRF/lawService.do?OC=YOUR_OC_ID&target=eflawdown&MST=101101&efYd=20211021"
            local = UtilHttpWeb.HttpKlawFileDownLoad(url, "/lsi/BODY/001_101101_20211021", True, Nothing)
            Assert.Equal(law, File.ReadAllText(local))
            Assert.Equal({"/DRF/lawService.do", "/LE3/file/download", "/LE3/file/download"}, requests.Select(Function(u) u.AbsolutePath))
            Assert.Equal(requests(1), requests(2))
        Finally
            UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", Nothing)
            If File.Exists(local) Then File.Delete(local)
        End Try
    End Sub

    <Fact>
    Public Sub AddendumLinksTakeTheirDateOrNumberWhenGiven()
        ' A cited 부칙 links to the law service whether it names no more, its date or its number.
        Dim law As String = ProductData.LINK_LAW_GO_KR & "/법령/도서관법/부칙"
        Assert.Equal(law, UtilHttpWeb.getKlawVewLinkUrl("도서관법", "부칙"))
        Assert.Equal(law & "(2020. 1. 1.)", UtilHttpWeb.getKlawVewLinkUrl("도서관법", "부칙(2020. 1. 1.)"))
        Assert.Equal(law & "(3)", UtilHttpWeb.getKlawVewLinkUrl("도서관법", "부칙 제3호"))
    End Sub

End Class
