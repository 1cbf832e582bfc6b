Imports LawEditor.FrameWork.Com

''' <summary>
''' Listens on this machine for the editor links (le3.openlink://...) that the lawmaking site hands to a
''' running editor, and opens each in the main window. The port is the USER ini [INFO] WEB_LISTENER_PORT.
''' </summary>
Public Class HttpWebListener

    Public Const DefaultPort As Integer = 39177

    Private ReadOnly mainForm As frmMain

    Public Sub New(ByVal mainForm As frmMain)
        Me.mainForm = mainForm
    End Sub

    ''' <summary>Serves requests until the listener fails or the main window is gone.</summary>
    Public Sub listen()
        Dim port As String = UtilIni.GetValue(UtilIni.IniType.USER, "INFO", "WEB_LISTENER_PORT", DefaultPort)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Try
            Do While listener.IsListening AndAlso Not mainForm.IsDisposed
                Dim context As Net.HttpListenerContext = listener.GetContext()
                Dim link As String = Uri.UnescapeDataString(context.Request.RawUrl.TrimStart("/"c))
                If link.StartsWith(ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD) Then
                    mainForm.BeginInvoke(New Action(Of String)(AddressOf OpenLink), link)
                    context.Response.StatusCode = 200
                Else
                    context.Response.StatusCode = 403
                End If
                context.Response.Close()
            Loop
        Finally
            listener.Close()
        End Try
    End Sub

    Private Sub OpenLink(ByVal link As String)
        UtilLog.DateLog(" [Open Link] " & link)
        If mainForm.WindowState = FormWindowState.Minimized Then mainForm.WindowState = FormWindowState.Normal
        mainForm.Activate()
        If mainForm.mainBackWorker.openLawData(True, link) = False Then mainForm.mainBackWorker.LawLoadNew()
    End Sub

End Class
