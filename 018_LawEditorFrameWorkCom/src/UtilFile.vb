' Provides shared file helpers for the editor: random temp and backup file names, whole-file byte
' and text reads and writes, deletion, version lookup, and zip, tar, gzip and tgz packing and
' unpacking. Path helpers in UtilFolder supply every base folder used here, so GetTempFileName and
' GetBackFileName also create the TMP or BACK folder as a side effect. Each archive method opens
' its own streams and closes them in a Finally block. FileUnZip sends every entry name through
' GetEntryPath before anything is written to disk.
Imports System.IO
Imports System.Text

Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar

Public Class UtilFile

    ''' <summary>
    ''' The extension that GetTempFileName appends is chosen by these values; a new member also
    ''' needs its own Case there, or it falls back to "hwp".
    ''' </summary>
    Public Enum FileType
        Hwp
        Text
        Law
        XML
    End Enum

    ''' <summary>
    ''' 백업파일명 추출
    ''' </summary>
    Public Shared Function GetBackFileName(ByVal src_file As String) As String
        Dim sTmp As String = ""
        Dim sFileName As String
        Dim sFileExt As String

        '임시파일명 생성
        sFileName = System.IO.Path.GetRandomFileName()
        sFileName = System.IO.Path.GetRandomFileName()
        ' GetFileName keeps the source extension, so the whole source file name becomes the tail
        ' of the backup name.
        sFileExt = System.IO.Path.GetFileName(src_file)

        ' For example, a random name "k2j4x0qa.3fz" and the source "C:\a\doc.hwp" give
        ' "<TMP>\BACK\k2j4x0qa.3fz.doc.hwp", which keeps the original name visible inside the
        ' backup name.
        sTmp = String.Format("{0}\{1}.{2}", UtilFolder.GetBackFolder, sFileName, sFileExt)

        Return sTmp
    End Function

    ''' <summary>
    ''' 임시파일명 추출
    ''' </summary>
    Public Shared Function GetTempFileName(Optional ByVal fileType As FileType = FileType.Hwp) As String
        Dim sFileName As String
        ' Starts as "hwp", so a value with no Case below still produces an .hwp name.
        Dim sFileType As String = "hwp"

        '임시파일명 생성
        sFileName = System.IO.Path.GetRandomFileName()

        '파일유형 
        Select Case fileType
            Case FileType.Hwp
                sFileType = "hwp"
            Case FileType.Text
                sFileType = "txt"
            Case FileType.Law
                sFileType = "law"
            Case FileType.XML
                sFileType = "xml"
        End Select


        ' The random extension is dropped before the chosen one is added; "k2j4x0qa.3fz" with
        ' FileType.Text becomes "<TMP>\k2j4x0qa.txt". Only a name is built here, and no file is
        ' created.
        Return String.Format("{0}\{1}.{2}", UtilFolder.GetTmpFolder, IO.Path.GetFileNameWithoutExtension(sFileName), sFileType)
    End Function


    ''' <summary>
    ''' src_file파일의 백업파일 생성
    ''' </summary>
    ''' <param name="src_file"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MakeBackFile(ByVal src_file As String) As Boolean
        Dim bRet As Boolean = False
        Dim sTmp As String = ""

        bRet = False

        Try
            ' The backup name is random, so File.Copy, which does not overwrite, gets a fresh
            ' target on each call.
            sTmp = GetBackFileName(src_file)

            '파일복사
            System.IO.File.Copy(src_file, sTmp)

            ' Reached only when the copy finishes; any exception, such as a missing source or a
            ' locked file, is swallowed and the caller only sees False.
            bRet = True

        Catch ex As Exception
        Finally

        End Try

        Return bRet
    End Function


    '---------------------------------------------------------------------------


    ''' <summary>
    ''' byte배열을 파일로 기록
    ''' </summary>
    Public Shared Sub WriteFile(ByVal sFileName As String, ByVal bData As Byte())
        ' FileMode.Create truncates an existing file, so the bytes replace the whole file rather
        ' than being appended.
        Using fStream As New FileStream(sFileName, FileMode.Create)
            Using writer As New BinaryWriter(fStream)
                writer.Write(bData)
                writer.Close()
            End Using
            fStream.Close()
            fStream.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' sData를 파일로 기록
    ''' </summary>
    Public Shared Function WriteFile(ByVal sFileName As String, ByVal sData As String) As Boolean
        Using fStream As New FileStream(sFileName, FileMode.Create)
            ' A StreamWriter built on a bare stream writes UTF-8 without a BOM, so files from this
            ' overload match ReadFileUTF8 rather than the Encoding.Default overload of ReadFile.
            Using writer As New StreamWriter(fStream)
                writer.Write(sData)
                writer.Close()
            End Using
            fStream.Close()

            ' Returns True whenever no exception occurs; I/O errors are not caught and reach the
            ' caller.
            Return True
        End Using
    End Function

    ''' <summary>
    ''' 파일읽기
    ''' </summary>
    ''' <param name="sFileName"></param>
    ''' <param name="bOutput"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFile(ByVal sFileName As String, ByRef bOutput As Byte()) As Boolean
        ' A missing file is the only case reported as False; other open or read errors throw.
        If Not File.Exists(sFileName) Then
            Return False
        End If

        Dim info As New System.IO.FileInfo(sFileName)

        Dim fileSizeInByte As Long = info.Length

        Using fStream As New FileStream(sFileName, FileMode.Open, FileAccess.Read)
            Using reader As New BinaryReader(fStream)
                ' The whole file is read in one call sized from FileInfo.Length; CInt throws
                ' OverflowException for files larger than Integer.MaxValue bytes.
                bOutput = reader.ReadBytes(CInt(fileSizeInByte))
                reader.Close()
            End Using
            fStream.Close()

            Return True
        End Using
    End Function

    ''' <summary>
    ''' 파일읽기
    ''' </summary>
    ''' <param name="sFileName"></param>
    ''' <param name="sOutput"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFile(ByVal sFileName As String, ByRef sOutput As String) As Boolean
        Dim arrByte() As Byte = Nothing

        ' Reuses the byte overload, so the missing-file rule and its exceptions apply here
        ' unchanged.
        If Not ReadFile(sFileName, arrByte) Then
            Return False
        Else
            ' Encoding.Default is the system ANSI code page under .NET Framework, so decoding
            ' depends on the machine's locale settings.
            sOutput = Encoding.Default.GetString(arrByte)

            Return True
        End If
    End Function

    ''' <summary>
    ''' 파일읽기(UTF-8형태로 읽음. 파일안의 문자열은 UTF-8형태로 죄장되어 있어야함)
    ''' </summary>
    ''' <param name="sFileName"></param>
    ''' <param name="sOutput"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFileUTF8(ByVal sFileName As String, ByRef sOutput As String) As Boolean
        Dim arrByte() As Byte = Nothing

        If Not ReadFile(sFileName, arrByte) Then
            Return False
        Else
            ' Decodes the same bytes as UTF-8; a leading UTF-8 BOM is kept as a U+FEFF character
            ' at the start of the string.
            sOutput = Encoding.UTF8.GetString(arrByte)

            Return True
        End If
    End Function


    ''' <summary>
    ''' 지정된 파일을 삭제
    ''' </summary>
    ''' <param name="sFileName"></param>
    ''' <remarks></remarks>
    Public Shared Sub DeleteFile(ByVal sFileName As String)
        Try
            ' File.Delete does not throw when the file is absent, so only failures such as a
            ' locked file or a denied path reach the log.
            System.IO.File.Delete(sFileName)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 지정된 파일의 버젼정보 가져온다
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileVersion(ByVal filename As String) As String
        Dim sTmp As String = ""

        ' A missing file yields an empty string instead of an exception, unlike the ByRef overload
        ' below.
        If System.IO.File.Exists(filename) Then
            Dim fv = System.Diagnostics.FileVersionInfo.GetVersionInfo(filename)

            sTmp = String.Format("{0}.{1}.{2}.{3}", fv.FileMajorPart, fv.FileMinorPart, fv.FileBuildPart, fv.FilePrivatePart)
        End If

        Return sTmp
    End Function

    ''' <summary>
    ''' 지정된 파일의 버젼정보 가져온다
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Sub GetFileVersion(ByVal filename As String, ByRef nMajor As Integer, ByRef nMinor As Integer, ByRef nBuild As Integer, ByRef nPrivate As Integer)
        ' This overload throws instead of returning a default, so callers always receive four real
        ' version parts or an exception.
        If Not System.IO.File.Exists(filename) Then
            Throw New Exception(String.Format("다음 파일이 존재하지 않습니다. {0}", filename))
        End If

        Dim fv = System.Diagnostics.FileVersionInfo.GetVersionInfo(filename)

        nMajor = fv.FileMajorPart
        nMinor = fv.FileMinorPart
        nBuild = fv.FileBuildPart
        nPrivate = fv.FilePrivatePart
    End Sub

    ''' <summary>
    ''' 지정된 폴더를 Zip파일로 압축
    ''' </summary>
    ''' <param name="sFolder"></param>
    ''' <param name="sZipName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FileZip(ByVal sFolder As String, ByVal sZipName As String)
        ' The function has no As clause, so it returns a boxed Boolean as Object.
        Dim bReturn As Boolean = True
        Dim fs As FileStream
        Dim Zipstream As ZipOutputStream

        Try
            Dim theFolder As New DirectoryInfo(sFolder)
            Dim sCompath As String = ""

            ' FileMode.Create overwrites an existing archive of the same name.
            fs = New FileStream(sZipName, FileMode.Create)
            Zipstream = New ZipOutputStream(fs)
            Zipstream.SetComment("법령안편집기 압축...")  '주석입력..
            ' Level 9 is SharpZipLib's highest deflate compression setting.
            Zipstream.SetLevel(9)


            Dim buffer As Byte() = New Byte(2048) {}
            Dim readBytes As Integer

            Dim theFile As FileInfo
            Dim fsStream As FileStream

            For Each theFile In theFolder.GetFiles("*.*", SearchOption.AllDirectories)
                ' The entry name is the path relative to the zipped folder; with folder "C:\w",
                ' the file "C:\w\sub\a.xml" becomes "sub\a.xml", so subfolders are kept inside the
                ' archive.
                sCompath = theFile.FullName.Substring(theFolder.FullName.Length + 1)

                ' Each entry must be opened with PutNextEntry before its data is written and
                ' closed with CloseEntry after it, because ZipOutputStream handles one entry at a
                ' time.
                Zipstream.PutNextEntry(New ZipEntry(sCompath))

                ' now try to open the file for reading
                fsStream = theFile.OpenRead()
                Try
                    ' write file in 2KB chunks
                    While True
                        ' Copies in chunks until Read returns 0, so any file size is streamed
                        ' without being loaded whole into memory.
                        readBytes = fsStream.Read(buffer, 0, 2048)
                        If readBytes = 0 Then
                            Exit While
                        End If

                        Zipstream.Write(buffer, 0, readBytes)
                    End While
                Finally
                    ' close stream if it was opened
                    If fsStream IsNot Nothing Then
                        fsStream.Dispose()
                    End If
                End Try

                ' close (if open) current zip entry in package
                Zipstream.CloseEntry()
            Next
        Catch ex1 As System.Threading.ThreadInterruptedException

        Catch ex2 As System.Threading.ThreadAbortException

        Catch ex3 As Exception
            ' Other errors are rethrown after the Finally closes both streams, so False is never
            ' returned to the caller, and a partly written archive can remain on disk.
            bReturn = False

            Throw ex3
        Finally
            If Zipstream IsNot Nothing Then
                Zipstream.Close()
                Zipstream.Dispose()
            End If

            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' TAR파일 압축풀기
    ''' </summary>
    ''' <param name="tarFileName"></param>
    ''' <param name="destFolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TarExtract(ByVal tarFileName As String, ByVal destFolder As String) As Boolean
        Dim inStream As System.IO.Stream = Nothing
        Dim tarArchive As TarArchive = Nothing

        Try
            ' Any failure, whether opening, reading the tar format or writing into destFolder, is
            ' turned into a False result after the Finally releases the archive and stream.
            inStream = File.OpenRead(tarFileName)
            tarArchive = TarArchive.CreateInputTarArchive(inStream)
            tarArchive.ExtractContents(destFolder)
        Catch ex As Exception
            Return False
        Finally
            If tarArchive IsNot Nothing Then
                tarArchive.Close()
            End If

            If inStream IsNot Nothing Then
                inStream.Close()
                inStream.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 지정된 폴더내 모든 파일을 Zip파일에서 복구한다.
    ''' </summary>
    ''' <param name="sFolder"></param>
    ''' <param name="sZipName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FileUnZip(ByVal sFolder As String, ByVal sZipName As String) As Boolean
        Dim bReturn As Boolean = True
        Dim fs As FileStream
        Dim Zipstream As ZipInputStream

        Try
            Dim theFolder As New DirectoryInfo(sFolder)
            Dim inLenth As Integer = 0

            ' The target folder is created first so that entries at the archive root have
            ' somewhere to land.
            If Not theFolder.Exists Then
                theFolder.Create()
            End If

            inLenth = 0
            Dim buffer As Byte() = New Byte(2048) {}

            Dim strDir As String = ""
            ' FileMode.Open requires the archive to exist already; if it does not, the exception
            ' is rethrown from the outer Catch.
            fs = New FileStream(sZipName, FileMode.Open)
            Zipstream = New ZipInputStream(fs)

            While True
                ' Entries are read one at a time in archive order; GetNextEntry returns Nothing
                ' after the last one.
                Dim entry As ZipEntry = Zipstream.GetNextEntry()
                If entry Is Nothing Then
                    Exit While
                End If

                ' The path is checked before any folder or file is created, so an entry that
                ' resolves outside the target folder stops the whole extraction with an
                ' IOException before that entry writes anything.
                Dim sEntryPath As String = GetEntryPath(theFolder.FullName, entry.Name)

                ' Only names with "\" or "/" after the first character create a subfolder. For
                ' "sub\a.xml" or "sub/a.xml" this makes "sub".
                Dim sEntryName As String = entry.Name.Replace("/", "\")
                If sEntryName.LastIndexOf("\") > 0 Then
                    strDir = sEntryName.Substring(0, sEntryName.LastIndexOf("\"))
                    If Not System.IO.Directory.Exists(Path.Combine(theFolder.FullName, strDir)) Then
                        theFolder.CreateSubdirectory(strDir)
                    End If
                End If

                Dim theFile As New FileInfo(sEntryPath)
                ' FileInfo.Create overwrites an existing file, and Zipstream.Read returns only the
                ' current entry's data, ending with 0 at the entry's end.
                Using fsStream As FileStream = theFile.Create()
                    While True
                        inLenth = Zipstream.Read(buffer, 0, 2048)
                        If inLenth = 0 Then
                            Exit While
                        End If

                        fsStream.Write(buffer, 0, inLenth)
                    End While
                End Using

                theFile = Nothing
            End While
        Catch ex1 As System.Threading.ThreadInterruptedException

        Catch ex2 As System.Threading.ThreadAbortException

        Catch ex3 As Exception
            bReturn = False

            Throw ex3
        Finally
            If Zipstream IsNot Nothing Then
                Zipstream.Close()
                Zipstream.Dispose()
            End If

            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' 압축파일 항목의 전체경로 (대상 폴더 안에 있어야 함)
    ''' </summary>
    Private Shared Function GetEntryPath(ByVal baseFolder As String, ByVal entryName As String) As String
        Dim sBase As String = Path.GetFullPath(baseFolder)
        If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            ' A trailing separator is required so that a base like "C:\out" cannot match a sibling
            ' such as "C:\out2\x" in the prefix test below.
            sBase &= Path.DirectorySeparatorChar
        End If

        ' GetFullPath collapses "..", so with base "C:\out\" the entry "..\x.txt" resolves to
        ' "C:\x.txt", fails the prefix test and throws; "sub\a.xml" resolves to "C:\out\sub\a.xml"
        ' and is returned. A rooted entry name replaces the base in Path.Combine and is rejected
        ' the same way.
        Dim sFull As String = Path.GetFullPath(Path.Combine(sBase, entryName))
        If Not sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException(String.Format("압축파일 항목의 경로가 대상 폴더를 벗어납니다. {0}", entryName))
        End If

        Return sFull
    End Function

    Public Shared Function ExtractGZip(ByVal gzipFileName As String, ByVal targetDir As String) As Boolean
        Try
            Dim data() As Byte = New Byte(4095) {}
            Using inFile As System.IO.Stream = New System.IO.FileStream(gzipFileName, IO.FileMode.Open, IO.FileAccess.Read)
                Using zipStream As GZipInputStream = New GZipInputStream(inFile)
                    ' Get the original file name
                    Dim fileName As String = System.IO.Path.Combine(targetDir, System.IO.Path.GetFileNameWithoutExtension(gzipFileName))
                    Using outFile As System.IO.FileStream = System.IO.File.Create(fileName)
                        ' StreamUtils.Copy reuses the 4096-byte buffer for the whole copy.
                        StreamUtils.Copy(zipStream, outFile, data)
                    End Using
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadInterruptedException

        Catch ex2 As System.Threading.ThreadAbortException

        Catch ex3 As Exception
            ' Other errors are rethrown, so True is returned only after a completed copy.
            Throw ex3
        End Try

        Return True
    End Function

    ''' <summary>
    ''' TGZ파일 압축풀기
    ''' </summary>
    ''' <param name="gzArchiveName"></param>
    ''' <param name="destFolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ExtractTGZ(ByVal gzArchiveName As String, ByVal destFolder As String) As Boolean
        Dim zipStream As System.IO.Stream = Nothing
        Dim inStream As System.IO.Stream = Nothing
        Dim tarArchive As TarArchive = Nothing

        Try
            inStream = File.OpenRead(gzArchiveName)
            ' The gzip stream decompresses the file, and the tar reader reads the decompressed
            ' bytes, so the archive is extracted in a single pass without writing an intermediate
            ' .tar file.
            zipStream = New GZipInputStream(inStream)
            tarArchive = TarArchive.CreateInputTarArchive(zipStream)
            tarArchive.ExtractContents(destFolder)
        Catch ex1 As System.Threading.ThreadInterruptedException

        Catch ex2 As System.Threading.ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            ' Resources are closed outermost-first: the tar archive, then the gzip stream, then
            ' the file stream.
            If tarArchive IsNot Nothing Then
                tarArchive.Close()
            End If

            If zipStream IsNot Nothing Then
                zipStream.Close()
            End If

            If inStream IsNot Nothing Then
                inStream.Close()
            End If
        End Try

        Return True
    End Function
End Class
