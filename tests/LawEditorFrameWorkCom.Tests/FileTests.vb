''' <summary>
''' Checks that UtilFile zips a folder and unzips it elsewhere with a Korean-named XML file and a
''' binary file unchanged, that unzipping throws on an entry whose path climbs out of the target
''' folder, and that UtilFolder keeps its temporary data folders apart from the backup folder. Each
''' test makes its own folders through NewFolder, so no test reads another's files.
''' </summary>
Public Class FileTests

    Private Shared Function NewFolder() As String
        ' A random name under the temp path gives each call a new, empty folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub FolderZippedAndUnzippedComesBackWhole()
        Dim source As String = NewFolder()
        File.WriteAllText(Path.Combine(source, "본문.xml"), "<law>제1조(목적)</law>")
        ' 5000 bytes that are not text, compared byte for byte after the round trip.
        File.WriteAllBytes(Path.Combine(source, "doc.hwp"), Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 251)).ToArray())
        Dim zipName As String = Path.Combine(NewFolder(), "backup.zip")

        Assert.True(UtilFile.FileZip(source, zipName))
        Dim target As String = Path.Combine(NewFolder(), "restored")
        Assert.True(UtilFile.FileUnZip(target, zipName))

        Assert.Equal("<law>제1조(목적)</law>", File.ReadAllText(Path.Combine(target, "본문.xml")))
        Assert.Equal(File.ReadAllBytes(Path.Combine(source, "doc.hwp")), File.ReadAllBytes(Path.Combine(target, "doc.hwp")))
    End Sub

    <Fact>
    Public Sub UnzipRefusesAnEntryOutsideTheTargetFolder()
        Dim zipName As String = Path.Combine(NewFolder(), "evil.zip")
        Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zipName))
            ' The entry name climbs one level out of the folder it is unzipped into.
            zip.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry("../escaped.txt"))
            zip.Write({1, 2, 3}, 0, 3)
        End Using
        Dim target As String = Path.Combine(NewFolder(), "out")

        Assert.Throws(Of IOException)(Function() UtilFile.FileUnZip(target, zipName))
        ' Checks that nothing was written before the throw.
        Assert.False(File.Exists(Path.Combine(target, "..", "escaped.txt")))
    End Sub

    <Fact>
    Public Sub TemporaryDataFoldersLieApartFromTheBackups()
        Dim backups As String = UtilFolder.GetDatFolder(UtilFolder.DatFolderType.Bak)
        Assert.NotEqual(backups, UtilFolder.GetDatFolder(UtilFolder.DatFolderType.Tmp))
        ' A prefix check, so the XML temp folder must not sit anywhere under the backup folder.
        Assert.False(UtilFolder.GetDatTmpFolder(UtilFolder.DatTmpFolderType.Xml).StartsWith(backups))
    End Sub

End Class
