Imports System.Diagnostics
Imports System.Net
Imports LawEditor.FrameWork.Com

''' <summary>
''' The stand-in server (stubs/LawServer) on a free local port with a store of its own, and the editor ini's
''' SERVER_BASE pointing the program at it, as run.sh puts it in place; the tests of the file server
''' (021) and of the drafts opened from the server (022, which links this file) start it.
''' </summary>
Friend NotInheritable Class StandInServer
    Implements IDisposable

    Private ReadOnly server As Process
    Friend ReadOnly store As String = Path.Combine(Path.GetTempPath(), "lawserver-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The program's start makes its tmp folder before any download (022 Program.LawStartFolderInit).
        Directory.CreateDirectory(Windows.Forms.Application.StartupPath & "\tmp")
        Dim root As String = Path.GetDirectoryName(GetType(StandInServer).Assembly.Location)
        Do Until File.Exists(Path.Combine(root, "LawEditor.sln"))
            root = Path.GetDirectoryName(root)
        Loop
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(root, "stubs/LawServer/bin/Debug/net48/LawServer.exe"), port, store)) With {.UseShellExecute = False})
        Dim address As String = "http://127.0.0.1:" & port
        For tries As Integer = 1 To 100
            Try
                Using client As New WebClient
                    client.DownloadString(address & "/SE/edtr/check.txt")
                End Using
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(100)
            End Try
        Next
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", address)
        LawComGlobal.LawNetType = LawNetType.INNER
        LawComGlobal.encKey = "0123456789abcdef"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UtilIni.SetValue(UtilIni.IniType.LawEditor, "INFO", "SERVER_BASE", Nothing)
        server.Kill()
        server.WaitForExit()
        If Directory.Exists(store) Then Directory.Delete(store, True)
    End Sub

End Class
