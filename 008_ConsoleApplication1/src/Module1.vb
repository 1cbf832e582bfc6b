' Removes the LawEditor3.0 folder under the user's local application data, then sweeps two folders
' for shortcuts. It sweeps the desktop and then the Start menu Programs folder. LinkDelete opens
' every .lnk file in a folder and deletes those whose target is LawEditorUpdate.exe beside this
' program.
Imports System.Windows.Forms
Imports IWshRuntimeLibrary

Module Module1

    Sub Main()

        ' An error deleting the folder is reported and both shortcut sweeps still run;
        ' one Try covers the sweeps, so a desktop error skips the Start menu.
        Try

            Dim DeletePath As String
            Dim DI As System.IO.DirectoryInfo

            DeletePath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
                                    & "\" & "LawEditor3.0"

            DI = New System.IO.DirectoryInfo(DeletePath)

            If DI.Exists = True Then
                Try
                    ' True makes the delete recursive, so a folder that still holds files or
                    ' subfolders is removed with them.
                    System.IO.Directory.Delete _
                        (Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
                            & "\" & "LawEditor3.0", True)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If

            DeletePath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

            LinkDelete(DeletePath)

            DeletePath = Environment.GetFolderPath(Environment.SpecialFolder.Programs)

            LinkDelete(DeletePath)
        Catch

        End Try
    End Sub

    Private Sub LinkDelete(ByVal desktopPath As String)
        Dim DI As System.IO.DirectoryInfo
        Dim FIlst() As System.IO.FileInfo
        Dim FI As System.IO.FileInfo


        Dim Link As IWshShortcut
        Dim WshShell As IWshRuntimeLibrary.WshShell

        Dim LinkName As String

        DI = New System.IO.DirectoryInfo(desktopPath)
        ' Only .lnk files directly in the folder are checked, so shortcuts inside Programs
        ' subfolders stay.
        FIlst = DI.GetFiles("*.lnk")

        ' For example, a startup path of C:\App gives C:\App\LawEditorUpdate.exe.
        Dim appPath As String = String.Format("{0}{1}{2}.exe", Application.StartupPath, System.IO.Path.DirectorySeparatorChar, "LawEditorUpdate")

        For Each FI In FIlst
            WshShell = New IWshRuntimeLibrary.WshShellClass
            ' CreateShortcut on an existing .lnk loads it to read its target and does not rewrite
            ' the file.
            Link = DirectCast(WshShell.CreateShortcut(FI.FullName), IWshShortcut)

            LinkName = Link.TargetPath
            If LinkName = appPath Then
                System.IO.File.Delete(FI.FullName)

            End If
        Next FI
    End Sub

End Module
