' Runs an SNS login inside an embedded browser and receives the outcome through a small local HTTP
' server. On load the form picks a port between 39178 and 39190, starts a background worker that
' listens on that port, and sends the browser to a login page that is given the vendor code and
' the port. The worker treats each local request's path as a link token and looks it up on the
' server. The result code in the first row then leads either to an error message or to filling in
' and saving the shared user info. On success the worker passes finishSnsLogin to the UI thread,
' which closes the dialog with OK, and FormClosing then closes the listener so the worker's loop
' ends.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Com
Public Class frmSNSLoginPop

#Region "변수정의"
    ''' <summary>
    ''' -1 means no free port was found, and in that case both reloadSnsLoginForm and the worker do
    ''' nothing.
    ''' </summary>
    Private gv_servicePort As Integer = -1
    ''' <summary>
    ''' Shared by two threads: the worker creates and starts it, and the FormClosing handler closes
    ''' it to end the worker's loop.
    ''' </summary>
    Private gv_web_listener As Net.HttpListener
    ''' <summary>
    ''' Held so the worker thread can BeginInvoke work back onto this form's UI thread.
    ''' </summary>
    Private gv_this_form As frmSNSLoginPop
    ''' <summary>
    ''' Its ChkAutoLogin value becomes LoginAuto after a successful login.
    ''' </summary>
    Private gv_parent_form As frmWSnsLogin
    ''' <summary>
    ''' Sent to the login page as certMethCd.
    ''' </summary>
    Private gv_vender_code As String = ""


#End Region

#Region "화면초기화"

    ''' <summary>
    ''' Only stores the arguments; the controls are created later, in Load.
    ''' </summary>
    Public Sub New(ByVal parent_form As frmWSnsLogin, ByVal vender_code As String)
        gv_this_form = Me
        gv_parent_form = parent_form
        gv_vender_code = vender_code

    End Sub
#End Region

#Region "내부프로시저"

    Private Sub frmSNSLoginPop_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim tcpListener As Net.Sockets.TcpClient

        Try
            InitializeComponent()
            ' A failed connect means nothing is listening on that port, so the first such port is
            ' taken; a successful connect moves on to the next port. For example, if 39178 accepts
            ' and 39179 refuses, the port becomes 39179. If all 13 ports accept, the port stays
            ' -1.
            For i As Integer = 39178 To 39190
                tcpListener = New Net.Sockets.TcpClient
                Try
                    tcpListener.Connect("localhost", i)
                    UtilLog.DateLog("   > Port:" & i & " is O.K.")
                Catch ex As Exception
                    UtilLog.DateLog("   - Port:" & i & " is used.")
                    gv_servicePort = i
                    Exit For
                Finally
                    ' Closes each probe client whether or not it connected.
                    tcpListener.Close()
                End Try
            Next i
            
            Try
                If Not bw_webServer Is Nothing Then
                    ' Started only after the port has been chosen, because DoWork reads
                    ' gv_servicePort.
                    bw_webServer.RunWorkerAsync()
                End If
            Catch ex As Exception
                UtilLog.DateLog(ex)

            End Try
            brw_snsLogin.ScriptErrorsSuppressed = False
            brw_snsLogin.ScrollBarsEnabled = False
            reloadSnsLoginForm()
        Catch Ex As Exception
            UtilLog.DateLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Also called from the worker after each local request, so the login page reloads whenever a
    ''' callback arrives. The query looks like certMethCd=&lt;vendor code&gt;&amp;port=39179.
    ''' </summary>
    Sub reloadSnsLoginForm()
        If gv_servicePort > 0 Then
            Dim li_web_helper As HttpWebHelper

            li_web_helper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.WebBiz_Sns_Frm_Login, HttpWebHelper.HttpWebServerType.None)
            li_web_helper.WebServerType = HttpWebHelper.HttpWebServerType.WebBiz
            brw_snsLogin.Navigate(New Uri(li_web_helper.GetURL("certMethCd=" & gv_vender_code & "&port=" & gv_servicePort, Nothing)))
        End If

    End Sub

    ''' <summary>
    ''' Although the name says Disposed, this runs on FormClosing. Closing the listener lets the
    ''' worker's IsListening check end its loop.
    ''' </summary>
    Private Sub frmWSnsLogin_Disposed(sender As Object, e As EventArgs) Handles Me.FormClosing

        If Not gv_web_listener Is Nothing _
       AndAlso gv_web_listener.IsListening Then
            gv_web_listener.Close()
        End If

    End Sub

#End Region

#Region "비동기Function"

    Private Sub bw_webServer_DoWork(ByVal sender As Object, _
            ByVal e As System.ComponentModel.DoWorkEventArgs) _
            Handles bw_webServer.DoWork
        Dim li_web_listener_endpoint As String
        Dim ls_callback_delegate As DGFinishSnsLogin

        If gv_servicePort <= 0 Then Exit Sub

        ' The * host accepts any host name on the port; requests that are not local are refused
        ' further down.
        li_web_listener_endpoint = "http://*:" & gv_servicePort & "/"
        If Not System.Net.HttpListener.IsSupported Then
            UtilLog.DateLog("Windows XP SP2, Server 2003, or higher is required to use the HttpListener class.")
            Return
        End If

        ' URI prefixes are required,
        ' for example "http://contoso.com:8080/index/".
        If li_web_listener_endpoint Is Nothing OrElse li_web_listener_endpoint.Length = 0 Then
            Throw New ArgumentException("prefixes")
        End If

        Try
            ' Create a listener.
            ls_callback_delegate = AddressOf finishSnsLogin
            gv_web_listener = New Net.HttpListener()
            ' Add the prefixes.
            gv_web_listener.Prefixes.Add(li_web_listener_endpoint)
            gv_web_listener.Start()

            ' Each pass serves one request, and GetContext blocks until one arrives.
            While 1 = 1
                Dim iv_local_response As System.Net.HttpListenerResponse = Nothing
                Try
                    If Not (Not gv_web_listener Is Nothing AndAlso gv_web_listener.IsListening) Then
                        Exit While
                    End If
                    Dim context As System.Net.HttpListenerContext = gv_web_listener.GetContext()
                    iv_local_response = context.Response

                    ' A non-local caller gets a 403. Continue still runs the Finally block, which
                    ' closes the response.
                    If Not context.Request.IsLocal Then
                        iv_local_response.StatusCode = 403
                        Continue While
                    End If

                    ' Sends a one-space body with permissive CORS headers, so a calling web page
                    ' receives an answer.
                    Dim ls_local_buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(" ")
                    iv_local_response.AppendHeader("Access-Control-Allow-Headers", "*")
                    iv_local_response.AppendHeader("Access-Control-Allow-Origin", "*")
                    iv_local_response.ContentLength64 = ls_local_buffer.Length
                    Dim output As System.IO.Stream = iv_local_response.OutputStream
                    output.Write(ls_local_buffer, 0, ls_local_buffer.Length)
                    gv_this_form.BeginInvoke(New MethodInvoker(AddressOf reloadSnsLoginForm))
                    Dim ls_local_request_path As String = context.Request.RawUrl

                    ' The token is the path without slashes or query. For example, "/abc123?x=1"
                    ' becomes "abc123?x=1" and then "abc123". Replace removes every slash in the
                    ' string, not only the leading one.
                    If ls_local_request_path.IndexOf("/") = 0 Then
                        ls_local_request_path = ls_local_request_path.Replace("/", "")
                    End If
                    If ls_local_request_path.IndexOf("?") > 0 Then
                        ls_local_request_path = ls_local_request_path.Substring(0, ls_local_request_path.IndexOf("?"))
                    End If

                    ' Sends the token as LNK_TKN_ID; only the first row of the returned table is
                    ' used.
                    Dim ls_hwc_helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.WebBiz_Snslogin_Result, HttpWebHelper.HttpWebServerType.None)
                    ls_hwc_helper.WebParameter.Add("LNK_TKN_ID", ls_local_request_path)

                    Dim ldt_result As DataTable = ls_hwc_helper.HttpWebRequest()

                    If ldt_result.Rows.Count = 0 Then
                        MessageHelper.openMessageBox("로그인 정보가 없습니다." & vbCrLf & "다시 시도해 주세요.")

                    ElseIf ldt_result.Rows.Count > 0 Then
                        Dim ldr_fst_row As DataRow = ldt_result.Rows(0)
                        ' Codes come in pairs, one ZF02xx and one ZF01xx, and both codes in a pair
                        ' share a message; any unlisted code is shown inside the error text.
                        If ldr_fst_row("LNK_CLS_CD") = "ZF0215" _
                        Or ldr_fst_row("LNK_CLS_CD") = "ZF0115" Then
                            MessageHelper.openMessageBox("사용자 정보가 정확하지 않습니다." & vbCrLf & "다시 시도해 주세요.")

                        ElseIf ldr_fst_row("LNK_CLS_CD") = "ZF0220" _
                        Or ldr_fst_row("LNK_CLS_CD") = "ZF0120" Then
                            MessageHelper.openMessageBox("입력된 정보가 정확하지 않습니다." & vbCrLf & "다시 시도해 주세요.")

                        ElseIf ldr_fst_row("LNK_CLS_CD") = "ZF0290" _
                        Or ldr_fst_row("LNK_CLS_CD") = "ZF0190" Then
                            MessageHelper.openMessageBox("로그인 중 오류가 발생했습니다." & vbCrLf & "관리자에게 문의해 주세요.")

                        ElseIf ldr_fst_row("LNK_CLS_CD") = "ZF0210" _
                        Or ldr_fst_row("LNK_CLS_CD") = "ZF0110" Then
                            Dim objUser As LawUserInfoData

                            ' Reuses the existing user object when there is one, so fields that
                            ' are not set here keep their values.
                            If LawEditorProgramInfo.LawUserInfo Is Nothing Then
                                objUser = New LawUserInfoData
                            Else
                                objUser = LawEditorProgramInfo.LawUserInfo
                            End If
                            objUser.UserId = ldr_fst_row("SNS_USR_ID")
                            objUser.UserSEQ = ldr_fst_row("OPN_USR_SEQ")
                            objUser.UserName = ldr_fst_row("OPN_USR_NM")
                            objUser.Email = ldr_fst_row("OPN_USR_EMAIL")
                            objUser.Cell_Number = ldr_fst_row("OPN_USR_CP_NO")
                            objUser.LoginRelType = "SNS"
                            objUser.LoginUser = True
                            LawEditorProgramInfo.LawUserInfo = objUser
                            LawEditorProgramInfo.LawUserInfo.LoginAuto = gv_parent_form.ChkAutoLogin.EditValue
                            LawEditorProgramInfo.LawUserInfo.UserInfoSave()
                            ' The worker thread cannot close the form directly, so finishSnsLogin
                            ' is queued onto the UI thread.
                            gv_this_form.BeginInvoke(ls_callback_delegate)

                        Else
                            MessageHelper.openMessageBox("로그인 중 오류[" & ldr_fst_row("LNK_CLS_CD") & "]가 발생했습니다." & vbCrLf & "관리자에게 문의해 주세요.")
                        End If
                    End If
                Catch ex As System.Net.HttpListenerException
                    ' An error on one request is logged and the loop goes on to the next pass.
                    UtilLog.DateLog(ex)
                Finally
                    ' Close the response.
                    If Not iv_local_response Is Nothing Then
                        iv_local_response.Close()
                    End If

                End Try
            End While

        Catch ex As System.Net.HttpListenerException
            UtilLog.DateLog(ex.Message)
        Finally
            ' Stop listening for requests.
            If Not gv_web_listener Is Nothing Then
                ' Runs however the loop ends, including when an exception is thrown.
                gv_web_listener.Close()

            End If
            UtilLog.DateLog("Done Listening...")
        End Try

    End Sub

#End Region

#Region "Sub Function"

    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke. DialogResult OK tells the caller the login
    ''' succeeded, and Close fires FormClosing, which stops the listener.
    ''' </summary>
    Public Sub finishSnsLogin()

        Me.Cursor = Cursors.Default
        Me.DialogResult = Windows.Forms.DialogResult.OK
        LoadingHelper.ProgressBarPerformStep(100, "")
        LoadingHelper.LoadingClose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The delegate type that holds finishSnsLogin so the worker can BeginInvoke it.
    ''' </summary>
    Delegate Sub DGFinishSnsLogin()

#End Region

End Class
