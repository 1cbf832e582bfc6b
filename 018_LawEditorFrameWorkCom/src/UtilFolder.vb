''' <summary>
''' Builds the absolute paths of the application's working folders and creates most of them on first
''' request. Paths hang off three roots: LocalApplicationData plus the entry assembly's name (LOG,
''' USER, BATCH, TMP, Dat, ErrReport), the executable's startup folder (DOC, HWP, Conf), and My
''' Documents plus the same name (LawWork). Some paths build on others: GetBackFolder nests BACK
''' under TMP, and GetDatTmpFolder nests its folders under Dat\Tmp.
''' </summary>
Public Class UtilFolder

    ''' <summary>
    ''' DAT폴더 유형
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum DatFolderType
        Base
        Bak
        Doc
        Tmp
    End Enum

    ''' <summary>
    ''' Chooses the folder under Dat\Tmp\Xml that GetDatTmpFolder returns; Xml means that folder
    ''' itself.
    ''' </summary>
    Public Enum DatTmpFolderType
        Xml
        Cur_Law
        Lsb_Law
    End Enum

    ''' <summary>
    ''' LOG폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLogFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        ' GetEntryAssembly is the starting executable, so different host programs that use this
        ' library each get their own set of folders.
        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\LOG", sTmp)

        ' Errors while creating the folder are swallowed, so the path is returned even when the
        ' folder could not be made; the other getters let such errors reach the caller.
        Try
            '폴더가 없으면, 폴더를 생성한다
            If Not System.IO.Directory.Exists(sFolder) Then
                System.IO.Directory.CreateDirectory(sFolder)
            End If
        Catch ex1 As System.Threading.ThreadAbortException

        Catch ex2 As System.Threading.ThreadInterruptedException

        Catch ex3 As Exception

        End Try

        Return sFolder
    End Function

    ''' <summary>
    ''' 기존로그파일 삭제
    ''' 로그파일은 최대 10개까지만 유지
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub LogFileMaxCntDelete()
        Try
            Dim sLogFolder As String = GetLogFolder()
            ' All files in LOG are counted, not only log files, and any error here leaves the
            ' folder unchanged without notice.
            Dim sFiles() As String = System.IO.Directory.GetFiles(sLogFolder)
            Dim nMaxCnt As Integer = 10

            If sFiles.Length > nMaxCnt Then '파일수가 최대유지수량보다 크면

                '기존 로그파일 삭제
                For i As Integer = 0 To sFiles.Length - nMaxCnt - 1
                    Dim fInfo As New System.IO.FileInfo(sFiles(i))
                    fInfo.Delete()
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' DOC폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDocFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        ' DOC, HWP and Conf sit beside the executable, so creating them needs write access to the
        ' install folder, and a failure there throws.
        sTmp = System.Windows.Forms.Application.StartupPath
        sFolder = String.Format("{0}\DOC", sTmp)

        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 한글폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetHWPFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Windows.Forms.Application.StartupPath
        sFolder = String.Format("{0}\HWP", sTmp)

        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' CONFIG폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConfigFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Windows.Forms.Application.StartupPath
        sFolder = String.Format("{0}\Conf", sTmp)

        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 사용자 폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetUserFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\USER", sTmp)

        '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 백업폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBackFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        ' BACK sits inside TMP, so calling this also creates TMP if needed; GetBackFileName in
        ' UtilFile relies on this path.
        sTmp = GetTmpFolder()
        sFolder = String.Format("{0}\BACK", sTmp)

        '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 배치폴더(서비스와 공동사용)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBatchFoler() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        ' The service named in the summary shares this folder by way of the same
        ' LocalApplicationData path.
        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\BATCH", sTmp)

        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 임시폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTmpFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\TMP", sTmp)

        ' '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    Public Shared Function GetTmpLawDataDownloadFolder() As String
        ' Unlike the other getters, only the TMP part is created here; DownTemp\LawData is
        ' returned as a path and must be created by the caller.
        Return String.Format("{0}\DownTemp\LawData", GetTmpFolder()) '임시파일로컬저장소       
    End Function

    ''' <summary>
    ''' 법령안저장소
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLawWorkFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        ' LawWork is under My Documents rather than LocalApplicationData, so it sits in the user's
        ' visible documents area.
        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\LawWork", sTmp)

        ' '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' DAT폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDatFolder(ByVal DatType As DatFolderType) As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        sFolder = String.Format("{0}\Dat", sTmp)

        Select Case DatType
            ' Base leaves the path as "...\Dat" with no subfolder added.
            Case DatFolderType.Base
            Case DatFolderType.Bak
                sFolder = String.Format("{0}\Bak", sFolder)
            Case DatFolderType.Doc
                sFolder = String.Format("{0}\Doc", sFolder)
            Case DatFolderType.Tmp
                sFolder = String.Format("{0}\Tmp", sFolder)
            Case Else
        End Select

        '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    Public Shared Function GetDatTmpFolder(ByVal DatTmpType As DatTmpFolderType) As String
        Dim sFolder As String = ""

        ' GetDatFolder has already created Dat\Tmp, so the cases below only add the Xml level and
        ' its subfolders.
        sFolder = GetDatFolder(DatFolderType.Tmp)

        Select Case DatTmpType
            Case DatTmpFolderType.Xml
                sFolder = String.Format("{0}\Xml", sFolder)
            Case DatTmpFolderType.Cur_Law
                ' Cur_Law and Lsb_Law both sit under Xml, so Cur_Law gives
                ' "...\Dat\Tmp\Xml\Cur_Law", and creating it also creates Xml.
                sFolder = String.Format("{0}\Xml\Cur_Law", sFolder)
            Case DatTmpFolderType.Lsb_Law
                sFolder = String.Format("{0}\Xml\Lsb_Law", sFolder)
        End Select

        '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' 진단보고서 폴더
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetErrReportFolder() As String
        Dim sTmp As String = ""
        Dim sFolder As String = ""

        sTmp = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\" + System.Reflection.Assembly.GetEntryAssembly().GetName().Name
        ' Follows the same rule as the other LocalApplicationData folders: the path is created
        ' when missing, and any creation error reaches the caller.
        sFolder = String.Format("{0}\ErrReport", sTmp)

        '폴더가 없으면, 폴더를 생성한다
        If Not System.IO.Directory.Exists(sFolder) Then
            System.IO.Directory.CreateDirectory(sFolder)
        End If

        Return sFolder
    End Function

End Class
