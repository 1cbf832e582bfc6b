' Collects an error report, saves the current workspace to a dated file in the error-report
' folder, copies today's log beside it, and uploads both. It then posts the report fields with the
' Windows and Hwp versions to the action service. `btnSave_Click` drives the whole flow and calls
' `GetHwpVer`, which reads the HNC install registry key through the two predicates, finds Hwp.exe
' and reads its file version. `workspaceDataList` must be set before the save button is used,
' because its law data is both saved and sent.
Imports System.IO
Imports Microsoft.Win32
Imports LawEditor.Biz
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.Threading

Public Class frmErrorReportNew


    ''' <summary>
    ''' Set by the caller before showing the form; the save handler dereferences it for the file
    ''' contents and for the law name and type.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try


            ' Both title and contents are required; on an empty field the handler shows a message,
            ' moves focus there and stops before anything is written.
            If (txtReportTitle.Text = "") Then
                MessageBox.Show("신고 제목을 입력해주세요.", "시스템 오류신고 불가", MessageBoxButtons.OK)
                txtReportTitle.Select()
                Exit Sub
            End If

            If (txtReportContents.Text = "") Then
                MessageBox.Show("신고 내용을 입력해주세요.", "시스템 오류신고 불가", MessageBoxButtons.OK)
                txtReportContents.Select()
                Exit Sub
            End If

            ' The extension follows the global work type, so the same report base name can end in
            ' either `.law3x` or `.law3`.
            Dim strLawFileExt As String = CStr(IIf(LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.Law3X, ".law3x", ".law3"))
            ' The base name has no extension yet: folder, `\ErrReport_`, today's short date, `_`,
            ' user id.
            Dim strFileName As String = UtilFolder.GetErrReportFolder & "\ErrReport_" + Now.ToShortDateString + "_" + LawEditorProgramInfo.LawUserInfo.UserId

            Try
                'UtilFolder.GetErrReportFolder -->내PC >local Account > user >temp 폴더                 
                For Each sFile As String In Directory.GetFiles(UtilFolder.GetErrReportFolder)
                    ' 11 is the length of `\ErrReport_`, so the next 10 characters are compared
                    ' with today's short date and files from other days are deleted. Any
                    ' exception, such as a name too short for `Substring`, ends the cleanup
                    ' silently and the save goes on.
                    If sFile.LastIndexOf("\ErrReport_") > 0 Then
                        If sFile.Substring(sFile.LastIndexOf("\ErrReport_") + 11, 10) = Now.ToShortDateString() Then
                        Else
                            File.Delete(sFile)
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

            'strFileName & strLawFileExt 파일이 있으면 
            If File.Exists(strFileName & ".law3") Or File.Exists(strFileName & ".law3x") Then
                ' The name is rebuilt from scratch on each pass, so suffixes do not pile up. For
                ' example, if `ErrReport_<date>_<id>.law3` exists, `_1` is tried, then `_2`, until
                ' neither extension exists.
                Dim inx As Integer = 1
                Do While (File.Exists(strFileName & ".law3") Or File.Exists(strFileName & ".law3x"))
                    strFileName = UtilFolder.GetErrReportFolder & "\ErrReport_" + Now.ToShortDateString + "_" + LawEditorProgramInfo.LawUserInfo.UserId & "_" & inx.ToString
                    inx += 1
                Loop
            End If

            ' The workspace is written under the unique name; the log copy and both uploads below
            ' reuse this base name.
            LawViewMainDataFileSave.Save(strFileName & strLawFileExt, workspaceDataList)

            ' Today's log is named `yyyyMMdd_Log.log`; it is copied only when it exists and no
            ' copy with this base name exists yet.
            Dim strLogSource As String = String.Format("{0}\{1}_Log.log", UtilFolder.GetLogFolder, DateTime.Now.ToString("yyyyMMdd"))
            If File.Exists(strLogSource) AndAlso Not File.Exists(strFileName & ".log") Then File.Copy(strLogSource, strFileName & ".log")

            Try
                ' Each file is uploaded only if it exists, each through its own helper; a failure
                ' is rethrown to the outer handler.
                If File.Exists(strFileName & strLawFileExt) Then
                    Dim clsHtt2 As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Up3EditErrReport, HttpWebHelper.HttpWebServerType.LawActionService)
                    clsHtt2.HttpWebUpLoad(strFileName & strLawFileExt, "ErrorReport/")
                End If
                If File.Exists(strFileName & ".log") Then
                    Dim clsHtt2 As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Up3EditErrReport, HttpWebHelper.HttpWebServerType.LawActionService)
                    clsHtt2.HttpWebUpLoad(strFileName & ".log", "ErrorReport/")
                End If

            Catch ex As Exception
                Throw (ex)
            End Try


            '* 온라인오류데이터 들어가야할곳 
            Dim ClsRpt As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Up3EditInsertError, HttpWebHelper.HttpWebServerType.LawActionService)
            ' Only the report request below gets this 3000 timeout; the upload helpers above keep
            ' their default.
            ClsRpt.UserHttpTimeOut = 3000
            ClsRpt.WebParameter.Add("ERR_TITLE", txtReportTitle.Text)
            ClsRpt.WebParameter.Add("ERR_CONTENT", txtReportContents.Text)
            ClsRpt.WebParameter.Add("LS_NM", workspaceDataList.LawViewMainLawDataList.LawName)
            ClsRpt.WebParameter.Add("TY_LS", UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, "", Nothing))
            ' `InStrRev` is 1-based and `Substring` is 0-based, so passing the backslash position
            ' keeps just the file name. For example, `C:\t\ErrReport_x` gives 5, and
            ' `Substring(5)` is `ErrReport_x`.
            ClsRpt.WebParameter.Add("DS_LAWFILE", strFileName.Substring(InStrRev(strFileName, "\")) & strLawFileExt)
            ClsRpt.WebParameter.Add("DS_LOGFILE", strFileName.Substring(InStrRev(strFileName, "\")) & ".log")
            ClsRpt.WebParameter.Add("ID_WRITER", LawEditorProgramInfo.LawUserInfo.UserId)
            ClsRpt.WebParameter.Add("DS_WRITER", LawEditorProgramInfo.LawUserInfo.UserName)
            ClsRpt.WebParameter.Add("NO_TEL", NO_TEL.Text.Trim)

            ClsRpt.WebParameter.Add("DS_ORG", LawEditorProgramInfo.LawUserInfo.SelfOrgName)
            ClsRpt.WebParameter.Add("YN_EMAIL", CStr(IIf(chkEmailYN.Checked, "Y", "N")))
            ClsRpt.WebParameter.Add("USR_ID", LawEditorProgramInfo.LawUserInfo.UserId)
            ClsRpt.WebParameter.Add("LAWNETTYPE", CStr(CInt(LawUtilCom.LawNetworkInner1)))
            ClsRpt.WebParameter.Add("DS_STATUS", "신고완료")
            '* 컴퓨터환경
            Using WinKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
                ' The Windows product name is read from the machine registry and sent with the
                ' report.
                ClsRpt.WebParameter.Add("WINVER", CStr(WinKey.GetValue("ProductName")))
            End Using
            ClsRpt.WebParameter.Add("HWPVER", GetHwpVer())

            ' The request is sent with no extra body; its return value is not used, and only an
            ' exception stops the success message.
            ClsRpt.HttpWebRequestString(Nothing, "")

            MessageBox.Show("신고가 접수되었습니다. 담당자가 확인 후 답변을 드릴 예정입니다.", "시스템 오류신고 완료", MessageBoxButtons.OK)


            ' The fields are cleared before closing, so a reused form instance starts empty.
            txtReportContents.Text = ""
            Me.txtReportTitle.Text = ""

            Me.Close()

        Catch ex As ThreadInterruptedException
        Catch ex As ThreadAbortException
        Catch ex1 As System.UriFormatException
            ' URI and web failures both show the network message; thread interrupt and abort are
            ' swallowed without a message, and any other exception is rethrown.
            MessageBox.Show("네트워크 접속에 실패하였습니다. 인터넷 연결 여부를 확인하시기 바랍니다.", "시스템 오류신고 불가", MessageBoxButtons.OK)
        Catch ex2 As System.Net.WebException
            MessageBox.Show("네트워크 접속에 실패하였습니다. 인터넷 연결 여부를 확인하시기 바랍니다.", "시스템 오류신고 불가", MessageBoxButtons.OK)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the first `HWP…` subkey under the HNC install key and builds an exe path from that
    ''' subkey's `path` value. It returns the year found in the product name plus four zero-padded
    ''' version parts, or a failure message.
    ''' </summary>
    Private Function GetHwpVer() As String
        Dim sProgId As String = ""
        Dim HOffice1stMajorPart As Integer = 0
        Dim HOffice1stMinorPart As Integer = 0
        Dim HOffice2ndMajorPart As Integer = 0
        Dim HOffice2ndMinorPart As Integer = 0
        Dim sHwp As String
        '-2016-06-19
        'softwareHNCSharedInstall Information를 찾아본다. 
        'Hwp로 시작하는건 한글이다. 
        Dim LmKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\HNC\Shared\Install Information")
        ' Without the HNC key no path can be built, so a fixed message is returned at once.
        If LmKey Is Nothing Then Return ("한글 등록정보 없음")
        Dim RootKey As RegistryKey = LmKey
        Dim arrayKey As String() = LmKey.GetSubKeyNames()
        Dim hwpkey As String = Array.Find(Of String)(arrayKey, New Predicate(Of String)(AddressOf PredicateHwp))
        '즉 한글10뿐만아니라 한글9도 설치되어 있으므로 Hwp90은 무시한다. 
        Select Case hwpkey
            ' For `Hwp90` the first `HOFFICE…` subkey is used instead. For example, subkey
            ' `HOffice90` with path P gives P + `HOffice9\Bin\Hwp.exe`.
            Case "Hwp90"
                'Hwp10만 설치되어있는 경우 
                Dim hwpkey1 As String = Array.Find(Of String)(arrayKey, New Predicate(Of String)(AddressOf PredicateHOffice))
                LmKey = LmKey.OpenSubKey(hwpkey1)
                sProgId = CType(LmKey.GetValue("path"), String)
                sHwp = hwpkey1.Replace("90", "9")
                sHwp = String.Format("{0}{1}\Bin\Hwp.exe", sProgId, sHwp)
            ' No `HWP` subkey was found, so the path becomes a placeholder; the version lookup
            ' then fails and the message below shows it.
            Case Is = Nothing
                sHwp = "Nothing"                              '한글미설치
            Case Else
                LmKey = LmKey.OpenSubKey(hwpkey)
                sProgId = CType(LmKey.GetValue("path"), String)
                sHwp = String.Format("{0}{1}\Hwp.exe", sProgId, hwpkey)     '2016-06-22
        End Select
        ' In the placeholder case `LmKey` is still the root key, so this check keeps the root from
        ' being closed twice.
        If LmKey IsNot Nothing AndAlso LmKey IsNot RootKey Then LmKey.Close()
        RootKey.Close()
        ' When the built path does not exist, a path containing `Hwp2007` is retried with `Hwp70`.
        If Not File.Exists(sHwp) Then sHwp = sHwp.Replace("Hwp2007", "Hwp70")
        Dim hVersion As String = ""
        Dim fileVer As FileVersionInfo = Nothing
        Try
            fileVer = FileVersionInfo.GetVersionInfo(sHwp)
        Catch ex As Exception
        End Try

        If Not (fileVer Is Nothing) Then
            hVersion = fileVer.ProductName
            ' Keeps four characters starting at the first `20` in the product name, for example
            ' `2020`. If there is no such run, the year part is left empty.
            If hVersion IsNot Nothing AndAlso hVersion.IndexOf("20") >= 0 AndAlso hVersion.IndexOf("20") + 4 <= hVersion.Length Then
                hVersion = hVersion.Substring(hVersion.IndexOf("20"), 4)
            Else
                hVersion = ""
            End If

            HOffice1stMajorPart = fileVer.FileMajorPart
            HOffice1stMinorPart = fileVer.FileMinorPart
            HOffice2ndMajorPart = fileVer.FileBuildPart
            HOffice2ndMinorPart = fileVer.FilePrivatePart
            hVersion = hVersion & " " & Format(HOffice1stMajorPart, "0000") & _
                                     Format(HOffice1stMinorPart, "0000") & _
                                     Format(HOffice2ndMajorPart, "0000") & _
                                     Format(HOffice2ndMinorPart, "0000")
        Else
            ' The attempted path is included so the report shows where the lookup went.
            hVersion = "한글 버전확인 실패 : " & sHwp
        End If

        GetHwpVer = hVersion
    End Function

    Private Shared Function PredicateHwp(ByVal x As String) As Boolean
        ' Case-insensitive test for registry subkey names that begin with `HWP`.
        Return x.ToString().ToUpper().StartsWith("HWP")
    End Function

    Private Shared Function PredicateHOffice(ByVal x As String) As Boolean
        Return x.ToString().ToUpper().StartsWith("HOFFICE")
    End Function

    Private Sub frmErrorReportNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Prefills the phone field from the logged-in user when a phone value exists; the user can
        ' still edit it before it is sent as `NO_TEL`.
        If Not IsNothing(LawEditorProgramInfo.LawUserInfo.Phone) Then
            NO_TEL.Text = LawEditorProgramInfo.LawUserInfo.Phone.ToString
        End If
    End Sub
End Class
