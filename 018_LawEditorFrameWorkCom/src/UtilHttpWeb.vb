Imports System.Net
Imports System.IO
Imports System.Text

''' <summary>
''' 수정 내역
'''     2012.07.03 HttpWebRequest method 추가 및 기존 method는 level 확인 후 새로운 method 호출
''' </summary>
Public Class UtilHttpWeb
    ''' <summary>
    ''' With [INFO] SERVER_BASE in the editor ini, LawEditor.ini (such as http://127.0.0.1:8080), url with that
    ''' scheme, host and port in place of its own; without it, url as it is. ProductData.LINK_LAW_GO_KR keeps
    ''' its own host, which HttpKlawFileDownLoad decides by, and is rewritten where its requests go out.
    ''' </summary>
    Public Shared Function ToServerBase(ByVal url As String) As String
        Dim base As String = ""
        Try
            ' A missing key or any failure reading the ini leaves base empty, so the url is
            ' returned unchanged.
            base = UtilIni.GetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", "").Trim
        Catch ex As Exception
        End Try
        ' A Nothing url is returned as Nothing, and an empty SERVER_BASE turns the rewrite off.
        If base.Length = 0 OrElse url Is Nothing Then Return url
        Return Text.RegularExpressions.Regex.Replace(url, "^[A-Za-z]+://[^/?#]+", base.TrimEnd("/"c))
    End Function

    ''' <summary>
    ''' GET and POST are aliases holding the same values as HttpGet and HttpPost, so the Select Case
    ''' in HttpWebRequest treats either spelling alike.
    ''' </summary>
    Public Enum HttpWebMethodType
        HttpGet
        HttpPost
        [GET] = HttpGet
        POST = HttpPost
    End Enum
    ''' <summary>
    ''' Shared connect-probe wait in milliseconds, handed to IsDomainAlive by each caller;
    ''' IsDomainAlive halves it after quick connects and restores 2000 once it falls to 100 or
    ''' below.
    ''' </summary>
    Private Shared ConnectTimeout As Integer = 2000  ' 2초(ms)
    ''' <summary>
    ''' Process-wide flag, set by TimeoutCallback and read and cleared by ResultCompleted; every
    ''' request in flight shares this one flag.
    ''' </summary>
    Private Shared bTimeOut As Boolean = False

    ' Verification (IsDomainAlive)
    ' Method (HttpWebRequest, HttpWebFileUpLoad, HttpWebFileDownLoad, HttpKlawFileDownLoad, HttpLEFileDownLoadToLocalFile)

    ' HttpWebRequest (WebService 처리 방식)
    Public Shared Function HttpWebRequest(ByVal URL As String _
                                                , ByVal method As HttpWebMethodType _
                                                , Optional ByVal data As String = "" _
                                                , Optional ByVal UserHttpTimeOut As Integer = 300000 _
                                                , Optional ByVal doRetry As Boolean = True) As String
        ' Stays empty unless a 200 response body is read, so the caller gets "" for an unreachable
        ' host, a swallowed thread interruption or a reply whose status is not 200.
        Dim sRes As String = ""
        Dim cc As New CookieContainer

        ''--------------------------------------------------------------------------------------
        Dim req As HttpWebRequest = CType(WebRequest.Create(URL), HttpWebRequest)
        If data.IndexOf("request=") = 0 AndAlso URL.EndsWith("?request=") Then
            URL = URL.Replace("?request=", "")
        End If
        Dim reqst As System.IO.Stream
        Dim result As IAsyncResult = Nothing

        Try
            ' An unreachable host returns "" at once, before any header or body is sent.
            If Not IsDomainAlive(URL, ConnectTimeout) Then
                Return ""
            End If

            req.CookieContainer = cc
            req.Accept = "*/*"
            req.AllowAutoRedirect = True
            req.UserAgent = "http_requester/0.1"
            req.Timeout = UserHttpTimeOut
            req.Proxy = Nothing '프락시 서버 확인 미사용(속도 향상)

            '--------------------------------------------------------------------------------------
            Select Case method
                Case HttpWebMethodType.HttpGet
                    req.Method = "GET"

                Case HttpWebMethodType.HttpPost

                    If data.Length = 0 AndAlso URL.IndexOf("?request=") > 0 Then
                        data = URL.Substring(URL.IndexOf("request="))
                        URL = URL.Substring(0, URL.IndexOf("request="))
                    End If

                    req.Method = "POST"
                    req.ContentType = "application/x-www-form-urlencoded"
                    ' POST goes out as HTTP/1.0; GET keeps the default protocol version.
                    req.ProtocolVersion = HttpVersion.Version10

                    ' ContentLength must be the UTF-8 byte count, not the character count, since
                    ' each Korean syllable takes three bytes in UTF-8.
                    Dim bytes() As Byte = Encoding.UTF8.GetBytes(data.ToString())
                    req.ContentLength = bytes.Length
                    ' Opening the request stream asynchronously lets the registered timeout abort
                    ' a connection that hangs before the body can be written.
                    result = WithoutContext(Function() req.BeginGetRequestStream(Nothing, Nothing))
                    ' Fires once after UserHttpTimeOut ms if the handle is not yet signalled;
                    ' TimeoutCallback sets bTimeOut and aborts the request.
                    Threading.ThreadPool.RegisterWaitForSingleObject(result.AsyncWaitHandle, AddressOf TimeoutCallback, req, UserHttpTimeOut, True)
                    ' Blocks this thread until the stream is ready or the timeout flag is raised.
                    ResultCompleted(result)
                    Try
                        ' A failure to open or write the body is passed on to the Catch below,
                        ' which logs and throws it.
                        reqst = req.EndGetRequestStream(result)
                        reqst.Write(bytes, 0, bytes.Length)
                    Catch ex As Exception
                        Throw
                    Finally
                        If reqst IsNot Nothing Then reqst.Close()
                    End Try
            End Select
            '--------------------------------------------------------------------------------------
        Catch e As Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
            ' The runtime raises ThreadAbortException again at the end of this handler, so this
            ' block only releases the wait handle and aborts the request. A
            ' ThreadInterruptedException above is swallowed and the code goes on to the response
            ' stage.
            If result IsNot Nothing AndAlso result.AsyncWaitHandle IsNot Nothing Then result.AsyncWaitHandle.Close()
            If req IsNot Nothing Then req.Abort()
        Catch e As Exception
            ' Any other failure while sending is logged and passed to the caller with no retry;
            ' only the response stage retries.
            UtilLog.DateLog(e)
            Throw e
        End Try

        ''--------------------------------------------------------------------------------------

        UtilLog.DateLog(" >> Request URL (timeout:" & UserHttpTimeOut & ") : " & URL & " - " & data)

        Dim rsp As HttpWebResponse = Nothing

        Try
            ' TimeOut Error 해결 방법 (특정 시간 사용하여 확인)
            result = WithoutContext(Function() req.BeginGetResponse(Nothing, Nothing))
            ' executeOnlyOnce is True, so the callback fires at most once per stage; when the
            ' handle is signalled first it runs with timedOut False and does nothing.
            Threading.ThreadPool.RegisterWaitForSingleObject(result.AsyncWaitHandle, AddressOf TimeoutCallback, req, UserHttpTimeOut, True)
            ResultCompleted(result)
            ' After a timeout abort, EndGetResponse raises the cancellation as a WebException,
            ' which lands in the retry handler below; error status codes arrive there as
            ' WebException too.
            rsp = CType(req.EndGetResponse(result), HttpWebResponse)
            ''--------------------------------------------------------------------------------------


            If rsp IsNot Nothing Then
                ' Only status 200 reads the body; any other status that does not throw leaves sRes
                ' empty.
                If rsp.StatusCode = HttpStatusCode.OK Then
                    ' StreamReader reads the body as UTF-8 unless it starts with a byte order mark
                    ' naming another encoding.
                    Dim sr As New StreamReader(rsp.GetResponseStream)
                    sRes = sr.ReadToEnd
                End If
            End If
        Catch ex As Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
            If result IsNot Nothing AndAlso result.AsyncWaitHandle IsNot Nothing Then result.AsyncWaitHandle.Close()
            If req IsNot Nothing Then req.Abort()

        Catch e As Exception
            ' One retry: the call repeats with doRetry False, using URL and data as rewritten
            ' above, and its result or exception replaces this one.
            If doRetry Then
                sRes = HttpWebRequest(URL, method, data, UserHttpTimeOut, False)
            Else
                UtilLog.DateLog("    NETWORK Error(Web Service / " & URL & ") : ", e)
                ' Clears a flag a timeout may have left set, so the next request's ResultCompleted
                ' does not stop at once.
                bTimeOut = False
                req.Abort()
                ' Thrown from inside the Catch, the exception reaches the caller after the Finally
                ' closes rsp; in a retry, this is what the first call passes on.
                Throw e
            End If
        Finally
            Try
                If rsp IsNot Nothing Then rsp.Close()
            Catch ex As Exception
            End Try
        End Try

        ' Only the first 500 characters of a long response go to the log.
        If sRes.Length > 500 Then
            UtilLog.DateLog("    - Response Data(" & LawComGlobal.LawNetType.ToString & ") : " & sRes.Substring(0, 500) & "...")
        Else
            UtilLog.DateLog("    - Response Data(" & LawComGlobal.LawNetType.ToString & ") : " & sRes)
        End If

        Return sRes
    End Function


    ''' <summary>
    ''' Starts an asynchronous call with no SynchronizationContext. Mono's HttpWebRequest hands a Begin call's
    ''' continuation to the caller's context; on a thread that holds a window (the program's UI thread) that is
    ''' the message loop, which the ResultCompleted loop never lets run, so the request would never complete.
    ''' </summary>
    Private Shared Function WithoutContext(ByVal begin As Func(Of IAsyncResult)) As IAsyncResult
        Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            Return begin()
        Finally
            ' Restored in Finally, so the caller's context comes back even when begin throws.
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
    End Function

    ' WebRequest Result Completed Check (TimeOut)
    Private Shared Sub ResultCompleted(ByVal result As IAsyncResult)
        Try
            ' Spins without sleeping, polling IsCompleted; the loop ends only on completion or
            ' once TimeoutCallback has set bTimeOut.
            While True
                If result.IsCompleted Then
                    Exit While
                Else
                    If bTimeOut Then
                        ' The flag is cleared before throwing so the next request starts clean.
                        bTimeOut = False
                        ' This TimeoutException is caught by the general handler below and only
                        ' logged, so the sub returns normally; the caller's following End call
                        ' then reports the aborted request.
                        Throw New TimeoutException
                    End If
                End If
            End While
        Catch e As System.Threading.ThreadAbortException
            ' Thread abort and interruption pass on unchanged so the caller's own handlers see
            ' them.
            Throw e
        Catch e As System.Threading.ThreadInterruptedException
            Throw e
        Catch e As Exception
            UtilLog.DateLog(e)
        End Try
    End Sub

    ' WebRequest Request Timeout Callback
    Private Shared Sub TimeoutCallback(ByVal state As Object, ByVal timedOut As Boolean)
        ' timedOut is True only when UserHttpTimeOut elapsed before the wait handle was signalled.
        If timedOut Then
            bTimeOut = True
            Dim timedOutReq As HttpWebRequest = TryCast(state, HttpWebRequest)
            ' state is the HttpWebRequest registered with the wait; aborting it completes the
            ' pending Begin call, and that is what lets ResultCompleted leave its loop.
            If timedOutReq IsNot Nothing Then timedOutReq.Abort()
        End If
    End Sub


    ' File Upload (최적화된 방식)
    Public Shared Sub HttpWebFileUpLoad(ByVal sURL As String, ByVal FilePath As String)
        ' Posts one file as multipart/form-data under field name "file". Write errors and error
        ' replies from the server are logged and thrown. An unreachable host returns silently.
        Try
            If Not IsDomainAlive(sURL, ConnectTimeout) Then
                Return
            End If

            UtilLog.DateLog("[Upload - HttpWebFileUpLoad] " & sURL)

            ' GetRandomFileName gives a random 8.3-style name such as "abcdefgh.xyz", used as the
            ' multipart boundary.
            Dim Boundary As String = System.IO.Path.GetRandomFileName
            Dim cc As New CookieContainer
            Dim request As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
            Dim builder As StringBuilder = New StringBuilder
            ' Part header: the boundary line, Content-Disposition with the file's bare name,
            ' Content-Type, then a blank line before the raw bytes.
            builder.AppendLine("--" & Boundary)
            builder.Append("Content-Disposition: form-data; name=""file"";")
            builder.AppendFormat("filename=""{0}""", Path.GetFileName(FilePath))
            builder.AppendLine()
            builder.AppendLine("Content-Type: application/octet-stream")
            builder.AppendLine()
            ' UTF-8 keeps a Korean file name intact in the filename field.
            Dim formData() As Byte = Encoding.UTF8.GetBytes(builder.ToString)
            ' The closing delimiter ends with "--" after the boundary, which marks the end of the
            ' multipart body.
            Dim formFooter() As Byte = Encoding.ASCII.GetBytes(vbCrLf & "--" & Boundary & "--" & vbCrLf)

            request.CookieContainer = cc
            request.ContentType = "multipart/form-data; boundary=" & Boundary
            ' ContentLength is the exact sum of header, file and footer bytes. With write
            ' buffering off the stream goes out as written, so the bytes written below must add up
            ' to this total.
            request.ContentLength = formData.Length + (New FileInfo(FilePath)).Length + formFooter.Length
            request.AllowAutoRedirect = True
            request.KeepAlive = True
            request.AllowWriteStreamBuffering = False
            request.Method = "POST"
            request.Proxy = Nothing '프락시 서버 확인 미사용(속도 향상)

            Dim reqst As Stream

            Try
                reqst = request.GetRequestStream

                reqst.Write(formData, 0, formData.Length)
                ' The file is read whole into memory; its length must match the FileInfo length
                ' counted in ContentLength.
                reqst.Write(My.Computer.FileSystem.ReadAllBytes(FilePath), 0, My.Computer.FileSystem.ReadAllBytes(FilePath).Length)
                reqst.Write(formFooter, 0, formFooter.Length)
            Catch e As Exception
                Throw
            Finally
                If reqst IsNot Nothing Then reqst.Close()
            End Try

            ' GetResponse throws WebException when the server answers with an error status.
            request.GetResponse().Close()

        Catch e As Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
        Catch e As Exception
            ' Interruption and abort are caught above, and the runtime raises abort again; any
            ' other failure is logged and thrown.
            UtilLog.DateLog(e)
            Throw e
        End Try

    End Sub


    ' File Download (Web Server)
    Public Shared Function HttpWebFileDownLoad(ByVal remoteFilename As String, ByVal localFilename As String) As Boolean
        ' Stays False for an unreachable host; otherwise it is set only from the response status
        ' below.
        Dim bRtn As Boolean = False
        Try

            If Not IsDomainAlive(remoteFilename, ConnectTimeout) Then
                Return False
            End If

            Dim cc As New CookieContainer
            Dim request As HttpWebRequest = CType(WebRequest.Create(remoteFilename), HttpWebRequest)
            UtilLog.DateLog("[Download - HttpWebFileDownLoad] " & remoteFilename)

            request.Method = "GET"
            request.ContentType = "application/x-www-form-urlencoded"
            request.CookieContainer = cc
            request.Proxy = Nothing '프락시 서버 확인 미사용(속도 향상)
            Dim myHttpWebResponse As HttpWebResponse = Nothing

            Dim streamResponse As System.IO.Stream = Nothing
            Dim streamLocal As System.IO.Stream = Nothing
            Dim cnt As Integer = 0
            Try

                ' GetResponse throws WebException for error statuses, which the handlers log and
                ' rethrow.
                myHttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                If myHttpWebResponse IsNot Nothing Then
                    Try

                        streamResponse = myHttpWebResponse.GetResponseStream()
                        ' File.Create truncates an existing file at localFilename, so a failed
                        ' transfer can leave a partial file there.
                        streamLocal = System.IO.File.Create(localFilename)
                        ' byteBuffer(1024) holds 1025 bytes, since VB array bounds are inclusive;
                        ' each Read may return fewer, and only nReadSize bytes are written.
                        Dim byteBuffer(1024) As Byte
                        Dim nReadSize As Integer = 0
                        nReadSize = streamResponse.Read(byteBuffer, 0, byteBuffer.Length)
                        ' Read returns 0 only at end of stream, which ends the copy.
                        Do While nReadSize > 0
                            streamLocal.Write(byteBuffer, 0, nReadSize)
                            cnt = cnt + nReadSize
                            nReadSize = streamResponse.Read(byteBuffer, 0, byteBuffer.Length)

                        Loop

                    Catch ex As Threading.ThreadInterruptedException
                    Catch e As System.Threading.ThreadAbortException
                    Catch e As Exception
                        UtilLog.DateLog("    NETWORK Error(File Download / " & remoteFilename & ") : " & e.Message)
                        Throw e
                    Finally
                        ' Close errors are ignored so they cannot replace the exception that ended
                        ' the copy.
                        Try
                            If streamLocal IsNot Nothing Then
                                streamLocal.Close()
                                streamLocal.Dispose()
                            End If
                            If streamResponse IsNot Nothing Then
                                streamResponse.Close()
                                streamResponse.Dispose()
                            End If
                        Catch ex As Exception
                        End Try
                    End Try
                End If

                If myHttpWebResponse.StatusCode = HttpStatusCode.OK Then
                    bRtn = True
                Else
                    bRtn = False
                End If
            Catch e As Exception
                Throw e
            Finally
                If myHttpWebResponse IsNot Nothing Then
                    myHttpWebResponse.Close()
                End If
            End Try
        Catch e As Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
        Catch e As Exception
            UtilLog.DateLog(e)
            Throw e
        End Try
        Return bRtn
    End Function

    Public Shared Function HttpKlawFileDownLoad(ByRef filePath_remote As String _
                                               , Optional ByVal alter_lawmk_url As String = Nothing _
                                               , Optional ByRef useKlaw As Boolean = True _
                                               , Optional ByVal localSavingPath As String = Nothing) As String

        Dim fileDataBytes() As Byte

        Dim streamIn As System.IO.Stream
        Dim filePath_local As String = ""

        Try
            ' LE3_DOMAIN 이 아닌 것들은 우선 시도. klaw 에서는 에러 클래스가 ecl_app/ecl_down 형태가 러인데, 그것과 혼동하는 듯
            ' url 값 체크
            If filePath_remote.IndexOf("www.law.go.kr") < 0 Then
                filePath_local = HttpLEFileDownLoadToLocalFile(filePath_remote, Nothing)

                ' path/* 형태 (path 속성값 만 넘어온 경우)
                If filePath_remote.IndexOf("http") < 0 AndAlso filePath_remote.IndexOf("original") < 0 AndAlso filePath_remote.IndexOf("download") < 0 Then
                    If filePath_local Is Nothing OrElse filePath_local.Length = 0 Then
                        filePath_local = HttpLEFileDownLoadToLocalFile(String.Concat("original/", filePath_remote))
                    End If
                End If

                ' file.hwp 만 넘어온 경우 (확인)
                If filePath_remote.IndexOf("http") < 0 AndAlso filePath_remote.IndexOf("original") < 0 AndAlso filePath_remote.IndexOf("download") < 0 Then
                    If filePath_local Is Nothing OrElse filePath_local.Length = 0 Then
                        filePath_local = HttpLEFileDownLoadToLocalFile(String.Concat("download/", filePath_remote))
                    End If
                End If

                If filePath_local IsNot Nothing AndAlso filePath_local.Length > 0 Then
                    Return filePath_local
                End If
            End If

            ' The probe checks the rewritten host that DownloadData will hit; a path without
            ' "http" passes the probe.
            If Not IsDomainAlive(ToServerBase(filePath_remote), ConnectTimeout) Then
                Return ""
            End If

            UtilLog.DateLog("[Download - HttpKlawFileDownLoad] " & filePath_remote)

            Dim client As New WebClient()
            Try
                ' lawService.do calls get only User-Agent and Accept-Language; other URLs also ask
                ' for gzip, keep-alive and no caching.
                If filePath_remote.Contains("lawService.do") Then
                    client.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.3; WOW64; Trident/7.0)")
                    client.Headers.Add("Accept-Language", "ko-KR")
                Else
                    client.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.3; WOW64; Trident/7.0)")
                    client.Headers.Add("Accept-Language", "ko-KR")
                    client.Headers.Add("Accept-Encoding", "gzip, deflate")
                    client.Headers.Add("Connection", "Keep - Alive")
                    client.Headers.Add("Cache-Control", "no-cache")
                End If

                client.Proxy = Nothing '프락시 서버 확인 미사용(속도 향상)

                ' 기존 filePath 로 다운로드 시도
                Dim validate As Boolean = True
                Try
                    fileDataBytes = client.DownloadData(ToServerBase(filePath_remote))
                    If fileDataBytes Is Nothing Then Return ""
                    ' ASCII decoding turns every byte above 127 into "?", so a UTF-8 byte order
                    ' mark reads as "???"; an HTML page in either form marks the download invalid.
                    Dim sd As String = System.Text.Encoding.ASCII.GetString(fileDataBytes)
                    If sd.StartsWith("<!DOCTYPE html") Or sd.StartsWith("???<!DOCTYPE html") Then validate = False
                    ' Default name when no Content-Disposition header names the file.
                    filePath_local = "default_temp_xml.xml"
                    If client.ResponseHeaders("Content-Disposition") IsNot Nothing Then
                        ' Example: the header "attachment; filename="a.hwp";" yields ""a.hwp";"
                        ' here, which the quote and semicolon removal below turns into "a.hwp". A
                        ' header that mentions hwp but has no filename= gets
                        ' default_temp_file.hwp.
                        If client.ResponseHeaders("Content-Disposition").ToLower.IndexOf("filename=") > 0 Then
                            filePath_local = client.ResponseHeaders("Content-Disposition").Substring(client.ResponseHeaders("Content-Disposition").ToLower.IndexOf("filename=") + "filename=".Length)
                        ElseIf client.ResponseHeaders("Content-Disposition").ToLower.IndexOf("hwp") > 0 Then
                            filePath_local = "default_temp_file.hwp"
                        End If
                        ' Names over 100 characters keep only the extension from the last dot,
                        ' giving for instance "default_temp_file.hwp".
                        If filePath_local.Length > 100 Then
                            filePath_local = String.Concat("default_temp_file", filePath_local.Substring(filePath_local.LastIndexOf(".")))
                        End If
                    Else
                        filePath_local = "default_temp_xml.xml"
                    End If
                    filePath_local = filePath_local.Replace(";", "").Replace("""", "") ' 20121115 -> ; 문자 확인                
                    ' Any directory part in the server's name is dropped, so the file lands
                    ' straight in the target folder; a name left empty or made only of dots falls
                    ' back to default_temp_xml.xml.
                    filePath_local = GetFileNamePart(filePath_local)
                    If filePath_local.Trim.Length = 0 Then filePath_local = "default_temp_xml.xml"
                Catch ex As Exception
                    ' A failed download also counts as invalid and goes to the alternative below.
                    validate = False ' LE3_FILE_PATH 전송만 실행
                End Try
                UtilLog.DateLog("     --- validate : " & validate)

                ' 대안 시도
                If validate = False Then
                    ' With no alternative, a plain Exception ends the download; the outer Catch
                    ' logs it and returns filePath_local as it stands.
                    If alter_lawmk_url Is Nothing OrElse alter_lawmk_url.Length = 0 Then
                        Throw New Exception
                    End If
                    Try
                        If alter_lawmk_url.IndexOf("www.law.go.kr") < 0 Then
                            ' A copy is passed because HttpLEFileDownLoadContents rewrites its url
                            ' argument to the full request URL.
                            Dim alterUrl As String = alter_lawmk_url
                            fileDataBytes = HttpLEFileDownLoadContents(alterUrl, filePath_local)
                            useKlaw = False
                        Else
                            fileDataBytes = client.DownloadData(ToServerBase(alter_lawmk_url))
                            useKlaw = True
                            filePath_local = "default_temp_file"
                        End If
                        ' A missing or empty body returns "" without writing a file.
                        If fileDataBytes Is Nothing OrElse fileDataBytes.Length = 0 Then
                            Return ""
                        End If
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If
                ' 파일 쓰기
                If localSavingPath IsNot Nothing AndAlso localSavingPath.Trim.Length > 0 Then
                    filePath_local = localSavingPath
                Else
                    filePath_local = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), filePath_local)
                    ' 20121108 -- 주문서 다운로드 추가로 ""
                    filePath_local = filePath_local.Replace("""", "")
                End If

                Try

                    streamIn = System.IO.File.Create(filePath_local)
                Catch argEx As System.ArgumentException
                    ' File.Create throws ArgumentException for a path with invalid characters. The
                    ' name is then rebuilt as default_temp_file plus the extension of the
                    ' Content-Disposition name, or .hwp when that name has no dot.
                    filePath_local = client.ResponseHeaders("Content-Disposition").Substring(client.ResponseHeaders("Content-Disposition").IndexOf("filename=") + 9)
                    filePath_local = GetFileNamePart(filePath_local)
                    Dim ext As String = ".hwp"
                    If filePath_local.Contains(".") Then
                        ext = filePath_local.Substring(filePath_local.LastIndexOf("."))
                    End If
                    filePath_local = String.Concat("default_temp_file", ext)
                    filePath_local = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), filePath_local)
                    ' 20120813 (특수문자를 제거 해야함)
                    filePath_local = filePath_local.Replace("""", "")
                    streamIn = System.IO.File.Create(filePath_local)
                Finally
                    ' The bytes are written in Finally, so whichever Create succeeded receives
                    ' them.
                    If streamIn IsNot Nothing Then
                        streamIn.Write(fileDataBytes, 0, fileDataBytes.Length)
                        streamIn.Close()
                        streamIn.Dispose()
                    End If
                End Try

                ' When an alternative exists, a saved .xml is checked with
                ' UtilContents.XmlToString. If that throws, the alternative is fetched from the
                ' editor server, saved under the name it picks, and returned instead with useKlaw
                ' False.
                If filePath_local.Contains(".xml") AndAlso alter_lawmk_url IsNot Nothing AndAlso alter_lawmk_url.Length > 0 Then
                    Try
                        UtilContents.XmlToString(filePath_local)
                    Catch ex As Exception
                        Dim tmp As String = ""
                        ' alter_lawmk_url is passed ByRef. The earlier HttpLEFileDownLoadContents
                        ' call was given a copy, so this variable still holds the original
                        ' alternative URL here.
                        fileDataBytes = HttpLEFileDownLoadContents(alter_lawmk_url, tmp)
                        If localSavingPath IsNot Nothing AndAlso localSavingPath.Trim.Length > 0 Then
                            tmp = localSavingPath
                        Else
                            tmp = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), tmp)
                        End If
                        streamIn = System.IO.File.Create(tmp)
                        Try
                            streamIn.Write(fileDataBytes, 0, fileDataBytes.Length)
                        Finally
                            streamIn.Close()
                        End Try
                        filePath_local = tmp
                        useKlaw = False
                    End Try
                End If

            Finally
                ' The WebClient is disposed on every path out of the inner Try.
                If client Is Nothing Then
                Else
                    client.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Errors are logged, not thrown, so callers learn of a failure only from the returned
            ' path.
            UtilLog.DateLog(ex)
        End Try
        Return filePath_local
    End Function

    ' 경로 구분자 이후의 파일 이름 부분만 반환
    Private Shared Function GetFileNamePart(ByVal name As String) As String
        If name Is Nothing Then Return ""
        ' Both separators count, so "a/b\c.hwp" gives "c.hwp".
        Dim idx As Integer = name.LastIndexOfAny(New Char() {"\"c, "/"c})
        If idx >= 0 Then name = name.Substring(idx + 1)
        ' A name made only of spaces and dots, such as "..", yields "" so callers fall back to a
        ' default.
        If name.Trim.Trim("."c).Length = 0 Then Return ""
        Return name
    End Function

    ''' <summary>
    ''' Declared with no return type, so it returns Object, and that value is Nothing on every path;
    ''' the result shows only as the file at sFilePath.
    ''' </summary>
    Public Shared Function downloadImage(ByVal imageUrl As String, ByVal sFilePath As String)

        Using client As New WebClient()
            client.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.3; WOW64; Trident/7.0)")
            client.Headers.Add("Accept-Language", "ko-KR")
            client.Proxy = Nothing '프락시 서버 확인 미사용(속도 향상)
            Dim bData() As Byte
            Dim validate As Boolean = True
            Try
                bData = client.DownloadData(ToServerBase(imageUrl))

                Dim contents As String = System.Text.Encoding.ASCII.GetString(bData)
                ' Same HTML check as HttpKlawFileDownLoad; an HTML page or a failed download
                ' writes nothing.
                If contents.StartsWith("<!DOCTYPE html") Or contents.StartsWith("???<!DOCTYPE html") Then validate = False

            Catch ex As Exception
                validate = False
            Finally
            End Try

            If Not validate Then Return Nothing

            Dim streamIn As System.IO.Stream
            Try
                ' A Create failure is swallowed, and nothing is written.
                streamIn = System.IO.File.Create(sFilePath)
            Catch ex As Exception
            Finally
                If streamIn IsNot Nothing Then
                    streamIn.Write(bData, 0, bData.Length)
                    streamIn.Close()
                    streamIn.Dispose()
                End If
            End Try

        End Using

    End Function

    ''' <summary>
    ''' Downloads a file the editor server keeps under LE3_FILE_PATH and writes it to localFilePath
    ''' or the temp folder, returning the path. serverSavedPath is ByRef but only read, because the
    ''' rewritten request URL goes into a local copy.
    ''' </summary>
    Public Shared Function HttpLEFileDownLoadToLocalFile(ByRef serverSavedPath As String _
                                                                 , Optional ByVal serverSavedFileName As String = Nothing _
                                                                 , Optional ByVal localFilePath As String = Nothing _
                                                                 ) As String
        Dim filePath_local As String = ""

        ' Nothing or blank input returns "" before any request.
        If serverSavedPath Is Nothing OrElse serverSavedPath.Trim.Length = 0 Then Return ""

        Dim streamIn As System.IO.Stream


        Try
            Dim filePath_remote As String = serverSavedPath
            Dim fileDataBytes() As Byte = Nothing
            ' filePath_local is ByRef here and comes back as the name chosen from the body:
            ' default_temp_xml.xml for XML, else serverSavedFileName when given, else
            ' default_temp_xml.hwp.
            fileDataBytes = HttpLEFileDownLoadContents(filePath_remote, filePath_local, "LE3_FILE_PATH", serverSavedFileName)
            UtilLog.DateLog("[Download - HttpLEFileDownLoadToLocalFile] " & filePath_remote & " - " & serverSavedFileName)

            ' 여기서 부터는 웹 다운로드 파일 write 부분
            If fileDataBytes.Length > 0 Then
                If localFilePath IsNot Nothing AndAlso localFilePath.Trim.Length > 0 Then
                    filePath_local = localFilePath
                Else
                    ' Local Path 가져오기
                    filePath_local = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), filePath_local)
                End If
                Try
                    ' 생성 및 파일쓰기
                    streamIn = System.IO.File.Create(filePath_local)
                    streamIn.Write(fileDataBytes, 0, fileDataBytes.Length)
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                    ' A failed write clears the path so the fallback runs.
                    filePath_local = ""
                Finally
                    If streamIn IsNot Nothing Then
                        streamIn.Close()
                        streamIn.Dispose()
                    End If
                End Try
                ' Skips the law.go.kr fallback once the bytes were written.
                If filePath_local.Length > 0 Then Exit Try
            End If
            ' Fallback: the part of the name before its first dot is split on underscores, so
            ' "a_123_456.xml" gives lawSeq "123" and efYd "456". With fewer than three parts the
            ' method ends with filePath_local as left above.
            If serverSavedFileName Is Nothing Then serverSavedFileName = ""
            If serverSavedFileName.IndexOf(".") > 0 Then serverSavedFileName = serverSavedFileName.Substring(0, serverSavedFileName.IndexOf("."))
            If serverSavedFileName.Split(New Char() {"_"c}).Length > 2 Then
                Dim lawSeq As String = serverSavedFileName.Split(New Char() {"_"c})(1)
                Dim efYd As String = serverSavedFileName.Split(New Char() {"_"c})(2)

                Dim klawUrl As String = ""
                ' The server path picks the service target, checked in this order: "/law" uses
                ' target eflawdown with MST and efYd, "/adm" uses admrul with ID, "/ord" uses
                ' ordin with MST. A path matching none leaves klawUrl empty.
                If serverSavedPath.ToLower.IndexOf("/law") >= 0 Then
                    klawUrl = String.Format(ProductData.LINK_LAW_GO_KR + "/DRF/lawService.do?OC=YOUR_OC_ID&target=eflawdown&MST={0}&efYd={1}", lawSeq, efYd)
                ElseIf serverSavedPath.ToLower.IndexOf("/adm") >= 0 Then
                    klawUrl = String.Format(ProductData.LINK_LAW_GO_KR + "/DRF/lawService.do?OC=YOUR_OC_ID&target=admrul&ID={0}&type=XML", lawSeq)
                ElseIf serverSavedPath.ToLower.IndexOf("/ord") >= 0 Then
                    klawUrl = String.Format(ProductData.LINK_LAW_GO_KR + "/DRF/lawService.do?OC=YOUR_OC_ID&target=ordin&MST={0}&type=XML", lawSeq)
                End If

                Dim useKlaw As Boolean = True
                ' useKlaw is a local here, so the source that served the file is not passed back;
                ' localFilePath is passed on so the fallback saves to the same place.
                filePath_local = HttpKlawFileDownLoad(klawUrl, Nothing, useKlaw, localFilePath)
            End If

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Errors, including those HttpLEFileDownLoadContents rethrows, are logged and not
            ' rethrown.
            UtilLog.DateLog(ex)
        End Try
        Return filePath_local

    End Function
    ' File Download from LE3_DOMAIN(Web Server)
    Public Shared Function HttpLEFileDownLoadToLocalFile(ByVal args As Hashtable, Optional ByVal savn As String = "") As String
        ' Holds the written path, or "" when the body is empty or the write fails.
        Dim filePath_local = ""
        Try
            Dim fileDataBytes() As Byte
            Dim localSavedPath As String = Nothing

            fileDataBytes = Nothing
            ' args 변환
            Dim fileName As String = ""
            localSavedPath = UtilFolder.GetTmpFolder
            ' Every Hashtable entry becomes a request parameter; fileName comes back as a
            ' generated key with .xml or .hwp.
            fileDataBytes = HttpLEFileDownLoadContents(args, fileName)
            UtilLog.DateLog("[Download - HttpLEFileDownLoadToLocalFile] " & localSavedPath & " - " & savn)
            ' 여기서 부터는 웹 다운로드 파일 write 부분
            If fileDataBytes.Length > 0 Then
                Dim filePath As String = ""
                ' A non-empty savn names the saved file; otherwise the generated name is used and
                ' copied into savn.
                If savn.Length > 0 Then
                    fileName = savn
                Else
                    savn = fileName
                End If
                filePath = String.Format("{0}\{1}", localSavedPath, fileName)
                Dim outStream As Stream = Nothing

                ' 생성 및 파일쓰기
                Try
                    outStream = System.IO.File.Create(filePath)
                    outStream.Write(fileDataBytes, 0, fileDataBytes.Length)
                    ' Set only after the write succeeds; a failed write is swallowed and leaves
                    ' the result empty.
                    filePath_local = filePath
                Catch ex As Exception
                Finally
                    If outStream IsNot Nothing Then
                        outStream.Close()
                        outStream.Dispose()
                    End If
                End Try
            End If
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        Return filePath_local
    End Function
    Public Shared Function getLEServerFileContents(ByVal file_path As String) As String
        Dim contents As String = ""
        UtilLog.DateLog("[Download - getLEServerFileContents] " & file_path)

        ' An empty path throws before the Try, so the Catch below never logs it.
        If file_path Is Nothing OrElse file_path.Length = 0 Then Throw New Exception
        Try
            Dim client As New WebClient()
            Dim httpWeb As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LE_File_Download, HttpWebHelper.HttpWebServerType.EditorServer)
            httpWeb.WebParameter.Add("LE3_FILE_PATH", file_path)

            Dim fileDataBytes() As Byte = client.DownloadData(httpWeb.GetURL(httpWeb.GetParameter(True), Nothing))
            Dim url As String = httpWeb.GetURL(httpWeb.GetParameter(True), Nothing)
            UtilLog.DateLog(" >> Request URL (alter) : " & url)
            If fileDataBytes.Length > 0 Then
                ' ASCII decoding turns bytes above 127, including every byte of UTF-8 Korean text,
                ' into "?".
                contents = System.Text.Encoding.ASCII.GetString(fileDataBytes)
            End If
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return contents
    End Function

    ''' <summary>
    ''' Builds a link under ProductData.LINK_LAW_GO_KR from a law title and an index text, in the
    ''' form LINK/linkage_type/url.
    ''' </summary>
    Public Shared Function getKlawVewLinkUrl(ByVal lawTitle As String, ByVal indexDesc As String, Optional ByVal linkage_type As String = "법령") As String
        Dim url As String = ""


        ' An index starting with 별 after trimming makes the type 법령별표서식 for the default
        ' linkage_type, and the url becomes "(title,index)".
        If indexDesc.Trim.IndexOf("별") = 0 Then
            linkage_type &= "별표서식"
            If indexDesc.IndexOf("서식") >= 0 Then
                ' Example: "별지 제3호서식" loses 별지, 제, 호 and 서식, leaving " 3" for
                ' UtilString.removeBlank, and the result is prefixed with 서식.
                indexDesc = "서식" & UtilString.removeBlank(indexDesc.Replace("별지", "").Replace("제", "").Replace("호", "").Replace("서식", ""))
            End If
            url = String.Concat("(", lawTitle, ",", indexDesc, ")")

        ElseIf indexDesc.Trim.IndexOf("부칙") = 0 Then
            ' 부칙 links start as "title/부칙", and text starting with "(" is appended as it stands.
            url = lawTitle & "/부칙"
            indexDesc = indexDesc.Replace("부칙", "").Trim

            ' Only a non-empty text after 부칙 adds to the link.
            If indexDesc.Trim.Length > 0 Then
                If indexDesc.IndexOf("(") = 0 Then
                    url = url & indexDesc
                ElseIf indexDesc.IndexOf("제") >= 0 And indexDesc.IndexOf("제") < indexDesc.IndexOf("호") Then
                    indexDesc = indexDesc.Substring(indexDesc.IndexOf("제") + 1).Trim
                    Dim itemNo As String = indexDesc.Substring(0, indexDesc.IndexOf("호"))
                    indexDesc = indexDesc.Substring(indexDesc.IndexOf("호") + 1).Trim
                    url = url & String.Concat("(", itemNo, ")")
                End If
            End If

        Else
            ' Any other index becomes a path segment, so title "민법" with "제1조" gives
            ' LINK/법령/민법/제1조.
            url = lawTitle & "/" & indexDesc
        End If
        Return String.Format(ProductData.LINK_LAW_GO_KR + "/{0}/{1}", linkage_type, url)
    End Function


    ''' <summary>
    ''' Fetches a file's bytes from the editor server, sending url as the value of url_param_name.
    ''' url is ByRef and comes back as the full request URL, and fileName comes back as the name to
    ''' save under.
    ''' </summary>
    Public Shared Function HttpLEFileDownLoadContents(ByRef url As String _
                                                      , ByRef fileName As String _
                                                      , Optional ByVal url_param_name As String = "FILE_PATH" _
                                                      , Optional ByVal default_filePath As String = Nothing) As Byte()

        ' A Nothing or empty url throws before any request.
        If url Is Nothing OrElse url.Length = 0 Then Throw New Exception
        Dim fileDataBytes() As Byte
        Try
            Dim httpWeb As HttpWebHelper = Nothing
            Dim client As WebClient = Nothing
            client = New WebClient()
            httpWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LE_File_Download, HttpWebHelper.HttpWebServerType.EditorServer)
            httpWeb.WebParameter.Add(url_param_name, url)
            url = httpWeb.GetURL(httpWeb.GetParameter(True), Nothing)
            fileDataBytes = client.DownloadData(url)
            UtilLog.DateLog("[Download - HttpLEFileDownLoadContents] " & url)

            ' An empty body leaves fileName as the caller passed it.
            If fileDataBytes.Length > 0 Then
                Dim sd As String = ""
                sd = System.Text.Encoding.ASCII.GetString(fileDataBytes)
                ' Leading whitespace is trimmed before the XML prolog test, but a UTF-8 byte order
                ' mark decodes as "???" and fails it.
                If sd.Trim.StartsWith("<?xml") Then
                    fileName = "default_temp_xml.xml"
                ElseIf default_filePath IsNot Nothing AndAlso default_filePath.Length > 0 Then
                    fileName = default_filePath
                Else
                    fileName = "default_temp_xml.hwp"
                End If
            End If

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Errors are logged and rethrown; a swallowed thread interruption returns Nothing.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
        End Try
        Return fileDataBytes
    End Function
    ''' <summary>
    ''' Same download as the overload above, but every Hashtable entry becomes a parameter, and savn
    ''' comes back as the value of UtilString.MAKE_RND_KEY plus .xml or .hwp.
    ''' </summary>
    Public Shared Function HttpLEFileDownLoadContents(ByVal args As Hashtable, ByRef savn As String) As Byte()
        Dim fileDataBytes() As Byte = Nothing

        Try
            Dim httpWeb As HttpWebHelper = Nothing
            Dim client As WebClient = Nothing
            client = New WebClient()
            httpWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LE_File_Download, HttpWebHelper.HttpWebServerType.EditorServer)

            Dim entry As DictionaryEntry
            Dim key As String
            Dim value As String
            For Each entry In args
                key = CType(entry.Key, String)
                value = CType(entry.Value, String)
                httpWeb.WebParameter.Add(key, value)
            Next
            Dim url As String
            url = httpWeb.GetURL(httpWeb.GetParameter(True), Nothing)
            fileDataBytes = client.DownloadData(url)
            UtilLog.DateLog("[Download - HttpLEFileDownLoadContents] " & url)

            ' An empty body leaves savn unchanged.
            If fileDataBytes.Length > 0 Then
                Dim contents As String = ""
                Dim filename As String = ""
                filename = UtilString.MAKE_RND_KEY(filename)

                contents = System.Text.Encoding.ASCII.GetString(fileDataBytes)
                If contents.Trim.StartsWith("<?xml") Then
                    savn = filename & ".xml"
                Else
                    savn = filename & ".hwp"
                End If

            End If

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
        End Try
        Return fileDataBytes
    End Function

    ''' <summary>
    ''' Probes a host with a TCP connect and returns whether it answered; aTimeoutSeconds goes to
    ''' WaitOne as milliseconds. On any failure, LawComGlobal.LawNetType is set to NON.
    ''' </summary>
    Public Shared Function IsDomainAlive(ByVal aUrl As String, ByVal aTimeoutSeconds As Integer) As Boolean
        Try
            ' web domain 체크
            If aUrl.Trim.IndexOf("http") < 0 Then Return True
            ' The port comes from the Uri: 80 or 443 by default for http and https.
            Dim targetUri As New Uri(aUrl)
            Using client As New System.Net.Sockets.TcpClient
                Dim result As IAsyncResult = client.BeginConnect(targetUri.Host, targetUri.Port, Nothing, Nothing)
                ' 1차
                Dim bRtn As Boolean = False
                bRtn = result.AsyncWaitHandle.WaitOne(aTimeoutSeconds)
                ' Once the network is marked NON, a probe that misses its first wait returns False
                ' at once, skipping the longer waits.
                If LawComGlobal.LawNetType = LawNetType.NON AndAlso Not bRtn Then
                    Return False
                End If
                ' Each miss doubles the wait, so with 2000 ms the waits are 2000, 4000 and 8000
                ' ms, about 14 seconds in all. The same handle is waited on each time, so the
                ' connect attempt keeps running across the waits.
                If Not client.Connected AndAlso Not bRtn Then
                    UtilLog.DateLog(" >> Request Timeout Error 1st (" & aTimeoutSeconds & "ms) bRtn:" & bRtn & ", Connected:" & client.Connected & ", URL : " & targetUri.Host & ", Port : " & targetUri.Port)
                    aTimeoutSeconds *= 2
                    bRtn = result.AsyncWaitHandle.WaitOne(aTimeoutSeconds)
                Else
                    ' A success on the first wait halves the shared ConnectTimeout, which shortens
                    ' the first wait of later probes: 2000, 1000, 500, 250, 125.
                    If ConnectTimeout > 100 Then ConnectTimeout = CInt(ConnectTimeout / 2)
                End If
                If Not client.Connected AndAlso Not bRtn Then
                    UtilLog.DateLog(" >> Request Timeout Error 2nd (" & aTimeoutSeconds & "ms) bRtn:" & bRtn & ", Connected:" & client.Connected & ", URL : " & targetUri.Host & ", Port : " & targetUri.Port)
                    aTimeoutSeconds *= 2
                    bRtn = result.AsyncWaitHandle.WaitOne(aTimeoutSeconds)
                End If
                ' Three misses raise TimeoutException, which the Catch turns into False and the
                ' NON network state.
                If Not client.Connected AndAlso Not bRtn Then Throw New TimeoutException
                ' EndConnect throws if the connect was refused, which leads down the same path to
                ' False.
                client.EndConnect(result)
                ' CInt(125 / 2) rounds 62.5 to 62, and this line then restores 2000, so the cycle
                ' restarts after five quick probes.
                If ConnectTimeout <= 100 Then ConnectTimeout = 2000
                Return True
            End Using

        Catch ex As Exception
            UtilLog.DateLog(ex)
            LawComGlobal.LawNetType = LawNetType.NON
            Return False
        End Try
    End Function

End Class
