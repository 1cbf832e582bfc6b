Imports System.Threading
Imports System.Net
Imports LawEditor.Biz.Structure.View
Imports System.Reflection
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

#Region " History "
' *************************************************************************************************
' * 업데이트 히스토리
' *************************************************************************************************
' 
' 2013.04.10 xml 설정정보 저장(btngrp, hwp, tab) 추가
'
' *************************************************************************************************
#End Region


Friend NotInheritable Class Program

    <STAThread()> _
    Public Shared Sub Main()

        UtilLog.DateLog("----------------LawEditor 3.1 Prgram Start!!")

        ' frmUpdate 를 사용여부
        Dim istmpUpdate = UtilIni.GetValue(UtilIni.IniType.USER, "UpdateInfo", "ignoreUpdate", "0")
        UtilLog.DateLog(">>> ignoreUpdate:" & istmpUpdate)

        ' 임시 업데이트 적용
        If istmpUpdate <> 1 Then
            Try
                ' 업데이트 프로그램 계속 실행됨 : 3회까지만 실행 후 차단 처리
                Dim tryUpdatingCount = 0
                tryUpdatingCount = UtilString.parseInt(UtilIni.GetValue(UtilIni.IniType.USER, "UpdateInfo", "tryUpdatingCount", "0"))
                UtilLog.DateLog(">>> tryUpdatingCount:" & tryUpdatingCount)
                ' The updater is launched at most three starts in a row, at counts 0, 1 and 2. At
                ' count 3 this block is skipped and the reset below sets the counter back to 0, so
                ' the start after that checks again.
                If tryUpdatingCount <= 2 Then

                    Dim UpdatingName = "UpdatingList.xml"

                    Dim testurl = LawEditor.FrameWork.Com.ProductData.LINK_POLLMAKING_GO_KR & "/SE/edtr/le3_net4/" & UpdatingName
                    Dim out = (UtilFolder.GetTmpFolder()) & "/" & UpdatingName
                    ' This setting is process-wide and applies to later connections made through
                    ' ServicePointManager.
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    Dim webClient As CustomWebClient = New CustomWebClient()
                    ' If the download throws, control goes to the outer Catch and skips the reset
                    ' below, so the counter keeps its value.
                    webClient.DownloadFile(testurl, out)

                    Dim sk1 = ""
                    Dim sk2 = ""

                    Dim path = Application.StartupPath & "/" & UpdatingName

                    If System.IO.File.Exists(out) AndAlso System.IO.File.Exists(path) Then
                        UtilFile.ReadFile(out, sk1)
                        UtilFile.ReadFile(path, sk2)
                        UtilLog.DateLog(">>> compare:" & sk1.Trim.Equals(sk2.Trim))
                        ' Any difference in the trimmed text starts the updater, not only a newer
                        ' list.
                        If Not sk1.Trim.Equals(sk2.Trim) Then
                            ' UpdatingList.xml 과 다르면, 바로 프로세스 명 실행
                            UtilIni.SetValue(UtilIni.IniType.USER, "UpdateInfo", "tryUpdatingCount", (tryUpdatingCount + 1) & "")

                            Dim filepath = ""
                            If My.Application.CommandLineArgs.Count > 0 Then
                                filepath = My.Application.CommandLineArgs(0)
                            End If

                            Dim updaterPath = Application.StartupPath & "/LawEditorUpdate.exe"
                            Dim path3 = updaterPath + " " + filepath
                            UtilLog.DateLog(">>> update:" & path3)

                            If System.IO.File.Exists(updaterPath) Then
                                Try
                                    ' The first command-line argument is passed on in quotes so
                                    ' the updater gets the same document. Return ends this
                                    ' instance before any window or registry work.
                                    System.Diagnostics.Process.Start(updaterPath, If(filepath.Length > 0, """" & filepath & """", ""))
                                    Return
                                Catch ex As Exception
                                    UtilLog.DateLog(ex)
                                End Try
                            End If
                        End If
                    End If
                End If

                ' UpdatingList.xml 와 같으면 일반 호출 처리.
                UtilIni.SetValue(UtilIni.IniType.USER, "UpdateInfo", "tryUpdatingCount", "0")

            Catch ex As Exception

                UtilLog.DateLog(ex)

            End Try
        End If

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Turns off the DevExpress check for cross-thread access to its data controllers.
        DevExpress.Data.CurrencyDataController.DisableThreadingProblemsDetection = True

        Dim sStartLawFile As String = ""

        Dim frmMain As frmMain = Nothing
        Dim threadMain As Thread = Nothing

        UtilLog.DateLog("[REGISTRY] registry step 1")
        ' A failure at any registry step is only logged. It skips the remaining registry steps,
        ' but startup continues.
        Try
            '설치된 위치 확인
            Dim folder = "C:\Program Files (x86)\LawEditor3.1\"
            ' This is the same path as folder, with "|" in place of "\" so it fits into a single
            ' registry key name.
            Dim regFolder = "C:|Program Files (x86)|LawEditor3.1|"
            UtilLog.DateLog("[REGISTRY] registry step 2 - update file : " & folder & "LawEditorUpdate.exe(" & (System.IO.File.Exists(folder + "LawEditorUpdate.exe")) & ")")
            ' Four install folders are probed in order. If none holds LawEditorUpdate.exe, the
            ' last one (Program Files\LawEditor3.0) is used anyway.
            If (System.IO.File.Exists(folder + "LawEditorUpdate.exe") = False) Then
                folder = "C:\Program Files (x86)\LawEditor3.0\"
                regFolder = "C:|Program Files (x86)|LawEditor3.0|"
                If (System.IO.File.Exists(folder + "LawEditorUpdate.exe") = False) Then
                    folder = "C:\Program Files\LawEditor3.1\"
                    regFolder = "C:|Program Files|LawEditor3.1|"
                    If (System.IO.File.Exists(folder + "LawEditorUpdate.exe") = False) Then
                        folder = "C:\Program Files\LawEditor3.0\"
                        regFolder = "C:|Program Files|LawEditor3.0|"
                    End If
                End If
            End If

            UtilLog.DateLog("[REGISTRY] registry step 3")

            ' Per-user installer assembly entries for the two DevExpress RichEdit assemblies,
            ' keyed by the detected folder. The value strings are written exactly as they stand.
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Installer\Assemblies\" & regFolder & "DevExpress.RichEdit.v11.1.Core.dll").Close()
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Installer\Assemblies\" & regFolder & "DevExpress.RichEdit.v11.1.Core.dll", _
                                          "DevExpress.RichEdit.v11.1.Core,Version=""11.1.12.0"",Culture=""neutral"",PublicKeyToken=""B88D1754D700E49A"",ProcessorArchitecture=""MSIL""", _
                                          "Qia?U82mX?Hg-4?RSXos>[^r)89n%%3XFY,mnHqTg")
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Installer\Assemblies\" & regFolder & "DevExpress.XtraRichEdit.v11.1.dll").Close()
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Installer\Assemblies\" & regFolder & "DevExpress.XtraRichEdit.v11.1.dll", _
                                          "DevExpress.XtraRichEdit.v11.1,Version=""11.1.12.0"",Culture=""neutral"",PublicKeyToken=""B88D1754D700E49A"",ProcessorArchitecture=""MSIL""", _
                                          "Qia?U82mX?Hg-4?RSXos>`A&7^%y5ovU_.B8@p3F4")
            ' Registers le3.openlink as a URL scheme: the empty "URL protocol" value marks it as
            ' one. Windows then runs the updater with the link as %1.
            My.Computer.Registry.ClassesRoot.CreateSubKey("le3.openlink\shell\open\command").Close()
            My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\le3.openlink\shell\open\command", "", """" & folder & "LawEditorUpdate.exe"" ""%1""")
            My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\le3.openlink\", _
                                          "URL protocol", _
                                          "")

            UtilLog.DateLog("[REGISTRY] registry step 4 - " & My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3\DefaultIcon", "", ""))
            Dim exePath = CType(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3\DefaultIcon", "", ""), String)
            If Not (My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3\DefaultIcon", "", "") Is Nothing) _
                AndAlso (My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3x\DefaultIcon", "", "") Is Nothing) _
                AndAlso System.IO.File.Exists(folder & "DOC\PG_Icon_Law3X.exe") Then

                If exePath.IndexOf(",") > 0 Then exePath = exePath.Substring(0, exePath.IndexOf(","))
                If exePath.IndexOf("_") > 0 Then exePath = exePath.Substring(0, exePath.LastIndexOf("_"))
            End If

            '.law3 확장명에 연결된 실행파일 문서 위치 일치확인
            'LawEditor_ver3.exe 문구 제거
            exePath = CStr(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3\DefaultIcon", "", "") & "")
            ' Keeps the folder part with its trailing backslash, e.g. "C:\X\LawEditor_ver3.exe,0"
            ' becomes "C:\X\". If .law3 has no DefaultIcon, exePath is empty and the bare file
            ' name is used below.
            If exePath.IndexOf("\") > 0 Then exePath = exePath.Substring(0, exePath.LastIndexOf("\") + 1)

            'law3의 icon이 가리키는 실행파일 ver3와 동일위치 있는지 확인
            If Not System.IO.File.Exists(exePath & "PG_Icon_Law3X.exe") Then
                UtilLog.DateLog("[REGISTRY] the Law3x File copy to the user's document - " & exePath & "PG_Icon_Law3X.exe")
                System.IO.File.Copy(folder & "DOC\PG_Icon_Law3X.exe", exePath & "PG_Icon_Law3X.exe")
            End If

            UtilLog.DateLog("[REGISTRY] registry step 5 - " & My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3x", "", "") & "/" & My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3x\shell\open\command", "", ""))
            ' The .law3x keys are written only when the type key or its open command is absent.
            ' Existing associations are left as they are.
            If (My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3x", "", "") Is Nothing OrElse _
                My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.law3x\shell\open\command", "", "") Is Nothing) Then

                UtilLog.DateLog("[REGISTRY] Update the registries Law3x to open")
                My.Computer.Registry.ClassesRoot.CreateSubKey(".law3x\.law3x\ShellNew").Close()
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\.law3x\ShellNew", "", "")
                My.Computer.Registry.ClassesRoot.CreateSubKey(".law3x\DefaultIcon").Close()
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\DefaultIcon", "", exePath & "PG_Icon_Law3X.exe,0")

                My.Computer.Registry.ClassesRoot.CreateSubKey(".law3x\shell").Close()
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\shell", "", "open")
                My.Computer.Registry.ClassesRoot.CreateSubKey(".law3x\shell\open").Close()
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\shell\open", "", "&Open")
                My.Computer.Registry.ClassesRoot.CreateSubKey(".law3x\shell\open\command").Close()
                ' Opening a .law3x document runs the updater with the document path as %1.
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\shell\open\command", "", """" & folder & "LawEditorUpdate.exe"" ""%1""")
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\.law3x\shell\open\command", _
                                                    "command", _
                                                    "Qia?U82mX?Hg-4?RSXos>Shg$V]BdEquJg[vPd`gH ""%1""")
            End If

            UtilLog.DateLog("[REGISTRY] registry step Finish")
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        Try
            If My.Application.CommandLineArgs.Count > 0 Then
                UtilLog.DateLog(" - sStartLawFile : " & My.Application.CommandLineArgs(0))
                sStartLawFile = My.Application.CommandLineArgs(0)
            End If

            ' frmMain is created before the duplicate check, so its constructor runs even when the
            ' user then declines to start.
            frmMain = My.Forms.frmMain

            '중복 체크
            Dim ps() As Process = Process.GetProcessesByName(Assembly.GetEntryAssembly().GetName().Name)
            ' The list includes this process, so more than one entry means another copy is
            ' running. Answering No ends startup before any temp restore, settings load or
            ' recovery.
            If ps.Length > 1 Then
                Dim sMsg As String = String.Format("{0} 프로그램은 이미 실행중입니다.{1}추가로 편집기를 실행하시겠습니까?", ProductData.PRODUCT_NAME, vbCrLf)
                If (MessageHelper.openMessageYesNo(sMsg, MessageHelper.DialogType.Question) = DialogResult.No) Then
                    Return
                End If
            End If

            ' 임시파일 정리
            Try
                Dim DocFolder = UtilFolder.GetDocFolder()
                If IO.Directory.Exists(DocFolder) Then
                    ' Each "*.tm_" file gets a ".tmp" copy with the same base name, e.g.
                    ' "a.law3x.tm_" gives "a.law3x.tmp". An existing .tmp is overwritten and the
                    ' .tm_ file is kept. Any error stops the remaining files and logs only the
                    ' message.
                    For Each item In IO.Directory.GetFiles(DocFolder, "*.tm_")
                        Dim tsfilename = Text.RegularExpressions.Regex.Match(item.ToString(), "(.*)(\.tm_)$", Text.RegularExpressions.RegexOptions.IgnoreCase)
                        If tsfilename.Success Then
                            Dim fn = tsfilename.Groups(1).ToString().Trim()
                            Dim tsfile = item
                            Dim nsfile = fn & ".tmp"

                            If System.IO.File.Exists(nsfile) Then System.IO.File.Delete(nsfile)
                            System.IO.File.Copy(tsfile, nsfile)
                        End If
                    Next
                End If

            Catch ex As Exception
                UtilLog.DateLog(ex.Message)
            End Try

            ' 한글버전체크
            Dim hwpVerChk As New LawUtilHwpVer
            ' A failed version check ends startup here without a message from this method.
            If Not hwpVerChk.HwpVerChk Then Return

            ' 네트워크 상태
            LawComGlobal.LawNetType = LawUtilCom.LawNetworkInner1

            ' 연결 타입
            Dim sQaServer = UtilIni.GetValue(UtilIni.IniType.USER, "INFO", "QASERVER", "4")
            LawComGlobal.ConnType = 0
            '0 : HTTP
            '1 : HTTPS
            '2 : DEV
            '3 : LOCAL
            Select Case sQaServer
                Case "1" : LawComGlobal.ConnType = HttpWebHelper.Protocol.HTTPS
                Case "2" : LawComGlobal.ConnType = HttpWebHelper.Protocol.DEV
                Case "3" : LawComGlobal.ConnType = HttpWebHelper.Protocol.LOCAL
                Case "4" : LawComGlobal.ConnType = HttpWebHelper.Protocol.PHP
            End Select


            ' 개발자 모드
            Dim DevModeType = UtilIni.GetValue(UtilIni.IniType.USER, "INFO", "DEV_MODE", "0")
            LawComGlobal.DEV_MODE_TYPE = 0
            Select Case DevModeType
                Case "1" : LawComGlobal.DEV_MODE_TYPE = 1
            End Select


            '웹통신 암호화
            HttpWebHelper.setEncKey()

            ' 시작 데이터 로드
            LawStartDataLoad()

            ' 비정상 종료된 작업 복구
            LawFileEx(sStartLawFile)

            '로그파일/임시파일 삭제
            LawStartFolderInit()

            '로그파일갯수 체크(max 200개)
            UtilFolder.LogFileMaxCntDelete()

            '컨트롤 색상 바꾸기
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SetStyle(DevExpress.LookAndFeel.LookAndFeelStyle.Office2003, False, False)
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            ' Any setup failure shows ERR0001 and exits without opening the main window.
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
            Return
        End Try

        Try
            frmStartLogo.Show()

            Dim altMessage = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\HNC\HwpCtrl", "AltMessage", ""))
            Dim timelock = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\HNC\HwpCtrl", "Timelock", ""))

            Dim strPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath.ToString())
            ' The helper runs when Timelock is blank or AltMessage is not exactly "on". The code
            ' sleeps one second but does not wait for the helper to exit.
            If Trim(timelock).Length = 0 Or Not Trim(altMessage).Equals("on") Then
                Dim myProcess As New System.Diagnostics.Process()
                Try
                    With myProcess
                        .StartInfo.FileName = strPath & "\UTIL\HwpCtrlTimelock_AltOn.exe"
                    End With
                    myProcess.Start()
                    System.Threading.Thread.Sleep(1000)
                Catch ex As Exception
                    UtilLog.DateLog(ex.Message)
                Finally
                    myProcess = Nothing
                End Try
            End If

            frmStartLogo.Refresh()
            frmStartLogo.TopMost = True

            ' 시작 위치 잡기
            If LawEditorProgramInfo.LawUserInfo.window_isMaximize Or LawEditorProgramInfo.LawUserInfo.window_size_height < 100 Then
                frmMain.Size = New System.Drawing.Size(1280, 800)
                frmMain.WindowState = FormWindowState.Maximized
            Else
                frmMain.Size = New System.Drawing.Size(LawEditorProgramInfo.LawUserInfo.window_size_width, LawEditorProgramInfo.LawUserInfo.window_size_height)
                frmMain.StartPosition = FormStartPosition.Manual
                frmMain.Location = New System.Drawing.Point(LawEditorProgramInfo.LawUserInfo.window_location_x, LawEditorProgramInfo.LawUserInfo.window_location_y)

            End If

            ' This may be the user's argument or the recovered temp file from LawFileEx.
            frmMain.mainBackWorker.m_req_file_path = sStartLawFile

            Try
                Application.Run(frmMain)
            Catch ex As ThreadAbortException
            Catch ex As ThreadInterruptedException
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            ' After a failure around the main window, all open editors are saved through
            ' LawFileException, the same type LawFileEx reads at start. Errors while saving are
            ' ignored so the error message still shows.
            Try
                Dim vLawFileException = New LawFileException()
                frmMain.workspaceEditorTab.SetEditorDataAllSave()
                vLawFileException.Save(frmMain.workspaceDataList)
            Catch ex2 As Exception
                ' do nothing
            End Try
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

        If Not threadMain Is Nothing Then
            threadMain.Abort()
            threadMain.Interrupt()
            threadMain.Join()
        End If

        ' After the main window closes, this process is killed. Other running copies with this
        ' entry assembly's name are left running.
        Dim proc() As System.Diagnostics.Process = _
            System.Diagnostics.Process.GetProcessesByName(Assembly.GetEntryAssembly().GetName().Name)
        Try
            For Each p As System.Diagnostics.Process In proc
                If p.Id = System.Diagnostics.Process.GetCurrentProcess().Id Then p.Kill()
            Next
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Offers to restore work saved after an abnormal end. innn_lawf is replaced only when the user
    ''' accepts and the recovery returns a file that exists. Declining deletes the recovery data.
    ''' When the saved law name is missing or blank, it returns without asking and leaves the data
    ''' in place.
    ''' </summary>
    Private Shared Sub LawFileEx(ByRef innn_lawf As String)

        Dim vLawFileException As New LawFileException()

        Dim sTempLawfPath As String

        If vLawFileException.IsRecovery(innn_lawf) Then
            If vLawFileException.workspaceDataList Is Nothing OrElse _
                vLawFileException.workspaceDataList.LawViewMainLawDataList Is Nothing OrElse _
                vLawFileException.workspaceDataList.LawViewMainLawDataList.LawName Is Nothing OrElse _
                vLawFileException.workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length = 0 Then
                Return
            End If

            Dim sMsg As String = String.Format("{0}이 종료되었습니다.{1}작업 중이던 법령안[{2}]을 복구하시겠습니까?", ProductData.PRODUCT_NAME, vbCrLf & vbCrLf, vLawFileException.workspaceDataList.LawViewMainLawDataList.LawName)
            If MessageHelper.openMessageYesNo(sMsg, MessageHelper.DialogType.Question) = Windows.Forms.DialogResult.Yes Then
                If Not vLawFileException Is Nothing Then sTempLawfPath = vLawFileException.Recovery()

                If Not sTempLawfPath Is Nothing AndAlso sTempLawfPath.Length > 0 AndAlso System.IO.File.Exists(sTempLawfPath) Then
                    innn_lawf = sTempLawfPath
                End If
            Else
                vLawFileException.Delete()
            End If
        End If
    End Sub


    Private Shared Sub LawStartFolderInit()

        Try
            Dim newfolder_path = ""

            'tmp폴더 삭제
            IO.Directory.Delete(UtilFolder.GetTmpFolder, True)

            'hml폴더 생성
            newfolder_path = Application.StartupPath & "\hml"
            If Not System.IO.Directory.Exists(newfolder_path) Then
                System.IO.Directory.CreateDirectory(newfolder_path)
            End If

            'tmp폴더 생성
            newfolder_path = Application.StartupPath & "\tmp"
            If Not System.IO.Directory.Exists(newfolder_path) Then
                System.IO.Directory.CreateDirectory(newfolder_path)
            End If

            'img폴더 생성
            newfolder_path = Application.StartupPath & "\img"
            If Not System.IO.Directory.Exists(newfolder_path) Then
                System.IO.Directory.CreateDirectory(newfolder_path)
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every source file is optional and skipped when absent. Only the recent-file lists are
    ''' guarded here. Other load failures reach Main's Catch and stop startup with ERR0001.
    ''' </summary>
    Private Shared Sub LawStartDataLoad()

        Try
            '전자공무원 시스템 연계 어레이 그룹 xml 파일 로드
            'XML SAVING CONTROL
            If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathRecentList) Then
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathRecentList, LawEditorProgramInfo.LawRecentFiles.RecentFiles)
            End If
            If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathRecentPGList) Then
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathRecentPGList, LawEditorProgramInfo.LawRecentFiles.RecentFilesPG)
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigBtnGrp) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrp, LawEditorProgramInfo.LawConfigBtnGrp)
        End If
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept, LawEditorProgramInfo.LawConfigBtnGrpExcept)
        End If

        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigBtnGrpPG) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrpPG, LawEditorProgramInfo.LawConfigBtnGrpPG)
        End If

        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTab) Then
            '전자공무원 시스템 연계 작업 탭 로드
            Try
                ' If the saved tab file fails to load, the base file is loaded into the same
                ' LawConfigWorkTab object. With no saved file, the base file is used directly.
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTab, LawEditorProgramInfo.LawConfigWorkTab)
            Catch ex As Exception
                '로딩 실패시 기본 파일(SE4.XML.base)로 덮어씌우기 로드(사전개발 등 XML 파일 내용 변경 시)
                If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBase) Then
                    LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBase, LawEditorProgramInfo.LawConfigWorkTab)
                End If
            End Try
        Else
            '전자공무원 시스템 연계 작업 탭 기본 로딩
            If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBase) Then
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBase, LawEditorProgramInfo.LawConfigWorkTab)
            End If
        End If

        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabPG) Then
            Try
                ' Same fallback as the work tab above, using the PG files and LawConfigWorkTabPG.
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabPG, LawEditorProgramInfo.LawConfigWorkTabPG)
            Catch ex As Exception
                If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBasePG) Then
                    LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBasePG, LawEditorProgramInfo.LawConfigWorkTabPG)
                End If
            End Try
        Else
            If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBasePG) Then
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBasePG, LawEditorProgramInfo.LawConfigWorkTabPG)
            End If
        End If

        '한글 프로그램 설정
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigHwp) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigHwp, LawEditorProgramInfo.LawConfigHwpInfo)
        End If

        ' This loads the saved window size and state that Main reads when placing frmMain.
        LawEditorProgramInfo.LawUserInfo.UserInfoLoad()

        ' 사내 네트워크 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathNetworkInnerIP) Then
            LawEditorProgramInfo.LawNetworkInnerIP = LawUtilCom.GetLawNetworkInnerIP()
        End If

        ' 앨법 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathAlbub) Then
            LawUtilCom.GetLawAlbubList()
        End If

        ' 자동 기입 리스트 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathAuto) Then
            LawUtilCom.GetLawAutoList()
        End If

        '새 조문 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathNewJoMun) Then
            LawUtilCom.GetNewJoMun()
        End If

        '어려운 법령용어 분석 리스트 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathEasyLaw) Then
            LawUtilCom.EasyLawAnalysis()
        End If

        '맞춤법 분석 리스트 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathEasyLaw2) Then
            LawUtilCom.wordAnalysis()
        End If
        '맞춤법 분석 리스트 체크 new
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathCheckWordNew) Then
            LawUtilCom.wordAnalysisNew()
        End If

        '띄어쓰기 분석 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathCheckSpace) Then
            LawUtilCom.wordAnalysisSpace()
        End If

        '한자음 분석 체크
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathCheckHanja) Then
            LawUtilCom.wordAnalysisHanja()
        End If
    End Sub

    '버튼그룹
    Private Shared Sub GetLawConfigBtnGrp()

        '전자공무원 시스템 연계 어레이 그룹 xml 파일 로드
        'XML SAVING CONTROL
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigBtnGrp) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrp, LawEditorProgramInfo.LawConfigBtnGrp)
        End If
        If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept) Then
            LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept, LawEditorProgramInfo.LawConfigBtnGrpExcept)
        End If
    End Sub

    '사업설정 파일 리턴
    Private Shared Function GetLawConfigWorkTab(FilePathConfigTab As String) As List(Of  _
                                         Dictionary(Of LawEditor.FrameWork.Com.LawWorkDetType, String))

        Dim objx As List(Of Dictionary(Of LawEditor.FrameWork.Com.LawWorkDetType, String))
        If System.IO.File.Exists(FilePathConfigTab) Then
            '전자공무원 시스템 연계 작업 탭 로드
            Try
                LawViewMainDataFileSave.Open(FilePathConfigTab, objx)
            Catch ex As Exception
                '로딩 실패시 기본 파일(SE4.XML.base)로 덮어씌우기 로드(사전개발 등 XML 파일 내용 변경 시)
                If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBase) Then
                    LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBase, LawEditorProgramInfo.LawConfigWorkTab)
                End If
            End Try
        Else
            '전자공무원 시스템 연계 작업 탭 기본 로딩
            If System.IO.File.Exists(LawEditorProgramInfo.LawFilePathConfigTabBase) Then
                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabBase, LawEditorProgramInfo.LawConfigWorkTab)
            End If
        End If

        Return objx
    End Function

    ''' <summary>
    ''' Pumps messages in a loop until sec seconds of wall-clock time have passed, instead of
    ''' sleeping. Zero or a negative value returns almost at once.
    ''' </summary>
    Public Shared Sub delay(ByVal sec As Integer)
        Dim dtmStart As Date
        dtmStart = Now.AddSeconds(sec)

        Do Until Now > dtmStart
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

End Class
