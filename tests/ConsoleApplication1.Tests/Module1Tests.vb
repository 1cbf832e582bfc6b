Imports System.IO
Imports System.Text
Imports Xunit

Public Class Module1Tests

    ' A shell link with the format's header and a LinkInfo whose local base path is the target.
    Private Shared Sub WriteLink(ByVal linkPath As String, ByVal target As String)
        Dim basePath() As Byte = Encoding.Default.GetBytes(target & ChrW(0))
        Using w As New BinaryWriter(File.Create(linkPath))
            w.Write(&H4C) : w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            w.Write(&H2) : w.Write(New Byte(&H4C - &H18 - 1) {}) ' LinkFlags HasLinkInfo, then the rest of the header
            w.Write(&H1C + basePath.Length + 1) : w.Write(&H1C) : w.Write(&H1) ' LinkInfo size, header size, VolumeIDAndLocalBasePath
            w.Write(0) : w.Write(&H1C) : w.Write(0) : w.Write(&H1C + basePath.Length) ' offsets: volume, base path, network, suffix
            w.Write(basePath) : w.Write(CByte(0))
        End Using
    End Sub

    <Fact>
    Public Sub MainDeletesEditorFolderAndUpdaterShortcutsOnly()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim toolDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        Dim editorDir As String = Path.Combine(home, ".local", "share", "LawEditor3.0")
        Dim desktop As String = Path.Combine(home, "Desktop")
        Directory.CreateDirectory(Path.Combine(editorDir, "data"))
        File.WriteAllText(Path.Combine(editorDir, "data", "doc.law3"), "x")
        Directory.CreateDirectory(desktop)
        WriteLink(Path.Combine(desktop, "LawEditor.lnk"), Path.Combine(toolDir, "LawEditorUpdate.exe"))
        WriteLink(Path.Combine(desktop, "Other.lnk"), Path.Combine(toolDir, "Other.exe"))

        ' Mono derives the special folders from HOME and the XDG variables.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(toolDir, "ConsoleApplication1.exe") & """")
        start.UseShellExecute = False
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        For Each name As String In {"XDG_DATA_HOME", "XDG_CONFIG_HOME", "XDG_DESKTOP_DIR"}
            start.EnvironmentVariables.Remove(name)
        Next
        Using p As Process = Process.Start(start)
            p.WaitForExit()
        End Using

        Assert.False(Directory.Exists(editorDir))
        Assert.False(File.Exists(Path.Combine(desktop, "LawEditor.lnk")))
        Assert.True(File.Exists(Path.Combine(desktop, "Other.lnk")))
        Directory.Delete(home, True)
    End Sub

End Class
