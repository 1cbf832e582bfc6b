' Runs the main editor window's startup and shutdown, and takes outside requests to build Gwanbo
' documents. The constructor creates mainBackWorker, and every later step sends its work through
' it. Load starts the bwWebListener background worker, sets up recent files, works out auto-login
' and logs in, then opens what mainBackWorker.m_req_file_path asks for (server link, link id,
' local file) or a new document, and finally shows a service notice. The Gwanbo methods confirm
' with the user and pass single or batch jobs to the worker. Closing stores window geometry,
' checks for unsaved data and may offer a survey. Closed then writes the recent lists and removes
' the file-exception record.
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Interop
Imports LawEditor.Util.Analyzer
Imports System.Threading
Imports System.Data.OleDb
Imports System.Net.NetworkInformation
Imports DevExpress.XtraTreeList.Nodes
Imports System.Web
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports System.Windows.Forms


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IFrmMain

    Public Property mainLawRootData As RevCoreData

    ''' <summary>
    ''' Not read or written anywhere in this file.
    ''' </summary>
    Public IsSingleExec As Boolean = False
    ''' <summary>
    ''' Set to True at the end of Load, after the main Try block, so it becomes True even when login
    ''' or document opening failed.
    ''' </summary>
    Public IsCompleteLoading As Boolean = False

    ''' <summary>
    ''' These four lookup tables start empty and are not filled in this file; each maps a string key
    ''' to a string value, and gv_searchConditionList nests one such map per key.
    ''' </summary>
    Public gv_centralOrgList As New Dictionary(Of String, String)
    Public gv_admrulTypeList As New Dictionary(Of String, String)
    Public gv_OrdingOrgList As New Dictionary(Of String, String)
    Public gv_searchConditionList As New Dictionary(Of String, Dictionary(Of String, String))

#Region " Windows 폼 디자이너에서 생성한 코드 "

    Public Sub New()
        MyBase.New()

        '이 호출은 Windows 폼 디자이너에 필요합니다.
        InitializeComponent()

        ' Runs after InitializeComponent because it works on the control collection that
        ' InitializeComponent fills.
        LawUtilCom.LawFormInit(Me.Controls)

        ' Double-clicking a row in the error list moves the caret in the matching editor to that
        ' location (see ErrorRow_DoubleClick).
        AddHandler ULawEditorErrorList.ErrorRow_DoubleClick, AddressOf ErrorRow_DoubleClick
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False

        'Main Worker 등록
        mainBackWorker = New MainViewWorker(Me)

    End Sub

#End Region

    ''' <summary>
    ''' Runs on the background worker's thread once Load calls RunWorkerAsync; listen() blocks that
    ''' thread for as long as it runs, not the UI thread.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwWebListener.DoWork

        Dim wbWebListener As HttpWebListener = New HttpWebListener(Me)
        wbWebListener.listen()

    End Sub

    '관보게재문 작성가능한 조건일 경우 작성요청 프로세스
    Public Sub RequestedMakeGwanbo(obj As IGwanbo) Implements IFrmMain.RequestedMakeGwanbo
        Try
            ' A Nothing request is ignored without any prompt.
            If IsNothing(obj) = False Then

                Dim message As String = ""

                message = "관보게재문 작성이 요청되었습니다. 진행하시겠습니다." & vbCrLf &
                        "!!!현재 작업중인 데이타는 저장되지 않습니다."
                ' Only Yes continues. The worker then opens the requested plan file from the
                ' server, replacing whatever is currently being edited without saving it.
                If MessageBox.Show(message, "관보게재문", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

                    '로컬에서 찾기, 없을경우 다운로드후 열기
                    mainBackWorker.openPlanFileFromServer(obj.RequestFilePath.ToString)

                End If
            End If
        Catch ex As Exception
            ' Any failure is logged, the loading overlay is closed in case the worker left it
            ' open, and a generic error box is shown.
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub

    Public Sub RequestBatchGwanboLocal() Implements IFrmMain.RequestBatchGwanboLocal
        Try

            Dim requestForm As frmPGBatch = New frmPGBatch(Me)
            ' The batch form starts browsing at the root of drive C; the user can change the
            ' folder there.
            requestForm.DefaultFolder = "C:\"

            LawUtilCom.FormShow(requestForm, Me, True, False)


        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Public Sub RequestBatchGwanbo(colObj As Dictionary(Of String, IGwanbo)) Implements IFrmMain.RequestBatchGwanbo
        Try
            Dim gwanboObject As GwanboInfo = New GwanboInfo()
            Dim message As String = ""
            ' A Nothing or empty collection does nothing and leaves the batch folder untouched.
            If Not IsNothing(colObj) AndAlso colObj.Count > 0 Then

                message = "관보게재문 일괄 작성이 요청되었습니다. 진행하시겠습니까?"
                If MessageBox.Show(message, "관보게재문 일괄 작성", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

                    Dim folder As FolderBrowserDialog = New FolderBrowserDialog()
                    Dim folderPath As String
                    ' Cancelling the folder dialog gives an empty path, so the Length check below
                    ' sends it to the cancel branch.
                    folderPath = IIf(folder.ShowDialog() = System.Windows.Forms.DialogResult.OK, folder.SelectedPath, "")

                    If folderPath.Length > 0 Then
                        ' Each entry in colObj is processed by the worker into the chosen folder.
                        mainBackWorker.batchPlanFileFromServer(folderPath, colObj)
                    Else
                        message = "관보게재문 작성 폴더지정이 되지 않아 취소되었습니다."
                        If MessageBox.Show(message, "작업 취소", MessageBoxButtons.OK) = System.Windows.Forms.DialogResult.OK Then
                        End If

                        '해당폴더 파일 모두 삭제
                        For Each f As String In System.IO.Directory.GetFiles(UtilFolder.GetBatchFoler())
                            If System.IO.File.Exists(f) Then
                                System.IO.File.Delete(f)
                            End If
                        Next
                    End If

                Else
                    '해당폴더 파일 모두 삭제
                    For Each f As String In System.IO.Directory.GetFiles(UtilFolder.GetBatchFoler())
                        If System.IO.File.Exists(f) Then
                            System.IO.File.Delete(f)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            UtilLog.DateLog("Main Load start ----------------- ")

            Try
                If IsNothing(bwWebListener) = False Then
                    ' Started before login so outside requests can reach the form while it loads.
                    ' A failure to start is only logged and loading goes on.
                    bwWebListener.RunWorkerAsync()
                End If
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try

            ' Double buffering with user painting reduces flicker while the editor panels are
            ' built.
            Me.SetStyle(ControlStyles.DoubleBuffer, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)

            'data의 panel visibility to False;
            mainBackWorker.LawDataScreenInit()

            ' Subscribes before SetRecentFilesList so later changes to the recent list reach the
            ' menu through OnLawRecentChange.
            AddHandler LawEditorProgramInfo.LawRecentFiles.OnLawRecentChange, AddressOf OnLawRecentChange

            UMainMenu.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)

            Me.ResumeLayout(True)


            Dim autoLogin As Boolean = LawEditorProgramInfo.LawUserInfo.LoginAuto

            ' A server link in the request path forces auto-login on. The MAC check below runs
            ' afterwards, so it can still turn auto-login off.
            If LawUtilComWork.isLawServerLink(mainBackWorker.m_req_file_path) = True Then
                autoLogin = True
            End If

            '시작로고 화면 off
            frmStartLogo.Visible = False

            LoadingHelper.LoadingForm.MainForm = Me
            LoadingHelper.NowLoading("", "법령안 편집기 준비중입니다.", False, False)
            LoadingHelper.Visible = False

            Dim props() As NetworkInterface
            props = NetworkInterface.GetAllNetworkInterfaces

            ' The first network interface's physical address is stored on first run. Later runs
            ' drop auto-login when that address no longer matches the stored one.
            If LawEditorProgramInfo.LawUserInfo.LogMacAddress = "" Then
                LawEditorProgramInfo.LawUserInfo.LogMacAddress = props(0).GetPhysicalAddress.ToString
                LawEditorProgramInfo.LawUserInfo.UserInfoSave()
            Else
                If autoLogin = True And LawEditorProgramInfo.LawUserInfo.LogMacAddress <> props(0).GetPhysicalAddress.ToString Then
                    autoLogin = False
                End If
            End If
            LoadingHelper.LoadingClose()


            '로그인창 open
            Dim retLogin As Boolean = False

            ' An offline install with no saved user id gets a frmLwInfoCorrect form with
            ' onLoginSerive set to False for the login step; every other case passes Nothing.
            If LawComGlobal.LawNetType = LawNetType.오프라인 And LawEditorProgramInfo.LawUserInfo.UserId = "" Then
                Dim loginForm As frmLwInfoCorrect = New frmLwInfoCorrect(Me, workspaceDataList, -1)
                loginForm.onLoginSerive = False
                retLogin = mainBackWorker.requestUserLogin(autoLogin, loginForm)
            Else
                retLogin = mainBackWorker.requestUserLogin(autoLogin, Nothing)
            End If

            '메뉴 권한 조정
            With UMainMenu
                ' The document-search and data menus are disabled here whatever the login result.
                .BarDocSch.Enabled = False
                .BarData.Enabled = False
            End With

            ' If login fails, no document is opened and the menus stay in their logged-out state.
            If retLogin = True Then

                Try
                    '외부 링크 체크
                    If mainBackWorker.m_req_file_path <> "" Then

                        '외부링크 정보 체크
                        If mainBackWorker.m_req_file_path.IndexOf(ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD) >= 0 AndAlso mainBackWorker.m_req_file_path.IndexOf("=") < 0 Then

                            Dim dicHttpWeb As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.POST_linkedit_getParams, HttpWebHelper.HttpWebServerType.Main)
                            dicHttpWeb.WebParameter.Add("LINK_ID", mainBackWorker.m_req_file_path.Substring(ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD.Length).Replace("/", ""))
                            Dim resDt As DataTable = dicHttpWeb.HttpWebRequest()
                            If resDt IsNot Nothing AndAlso resDt.Rows.Count > 0 Then
                                mainBackWorker.m_req_file_path = ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD & resDt.Rows(0)("PARAMS")
                                UtilLog.DateLog(" [Open Params] " & mainBackWorker.m_req_file_path)
                            End If
                        End If

                        ' A path carrying openType= is treated as a server document: a new blank
                        ' workspace is set up first, then the plan file is fetched.
                        If mainBackWorker.m_req_file_path.IndexOf("openType=") >= 0 Then
                            LoadingHelper.NowLoading("법령안 파일 오픈", "서버에 저장된 법령안 파일을 불러오고 있습니다.", False, False)
                            mainBackWorker.LawLoadNew()
                            mainBackWorker.openPlanFileFromServer(mainBackWorker.m_req_file_path)
                        Else
                            Dim isOpenLinked As Boolean = False

                            '경로내 파일이 존재하면 파일로부터 로드
                            If System.IO.File.Exists(mainBackWorker.m_req_file_path) Then
                                isOpenLinked = False

                            Else
                                If mainBackWorker.m_req_file_path.IndexOf("lbicId") >= 0 Or mainBackWorker.m_req_file_path.IndexOf("openlink") >= 0 Then
                                    isOpenLinked = True
                                End If
                            End If

                            Dim opened As Boolean = mainBackWorker.openLawData(isOpenLinked, mainBackWorker.m_req_file_path)
                            ' Cleared after use so later code does not open the same request
                            ' again.
                            mainBackWorker.m_req_file_path = ""

                            ' If opening fails, the user falls back to a new empty document rather
                            ' than an empty screen.
                            If opened = False Then
                                mainBackWorker.LawLoadNew()
                            End If
                        End If

                    Else
                        mainBackWorker.LawLoadNew()
                    End If

                    UMainMenu.stLoginNm.Caption = LawEditorProgramInfo.LawUserInfo.UserName
                    UMainMenu.btnLogin.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    UMainMenu.btnLogout.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

                    Dim isServerExec As Boolean = workspaceDataList.LawViewMainLawDataList.IsServerExec
                    Dim isCheckExec As Boolean
                    Dim isSaveExec As Boolean

                    ' Fills isCheckExec and isSaveExec from the server-exec flag and the
                    ' workspace; these decide which server menu items are enabled.
                    LawUtilComWork.isServerBtnEnabled(isServerExec, isCheckExec, isSaveExec, workspaceDataList)

                    UMainMenu.SetMenuServer(isCheckExec, isSaveExec)

                    ' The HWP type popup shows on each start unless the user's non_popw_yn flag is
                    ' set.
                    If LawEditorProgramInfo.LawUserInfo.non_popw_yn = False Then
                        Dim frmpop As New frmHwpTypePop()
                        frmpop.ShowDialog(Me)
                    End If

                Catch ex As Exception
                    ' Failures after login are only logged here, so the outer handler's fallback
                    ' to a new document does not run for them.
                    UtilLog.DateLog(ex)

                End Try

            End If

            If Not workspaceEditorTab Is Nothing Then
                ' Puts keyboard focus in the KD1 editor when the tab workspace exists.
                workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.KD1).Focus()
            End If
            '최초 실행시 window stop
            If LawFileException.IsNewFileEx = True Then

                workspaceDataList.LawViewMainLawDataList.LawFilePath = Nothing
                LawFileException.IsNewFileEx = False

                Dim newFileException As LawFileException = New LawFileException()
                newFileException.Delete()
                newFileException.Save(workspaceDataList)

            End If

            UtilLog.DateLog("Main Load end ----------------- ")

            ' Leaves the Try early; the Finally below still closes the loading overlay.
            Exit Try

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As ExceptionLaw
            ' Errors of type ExceptionLaw show their own message; any other error shows the
            ' generic one. Both then fall back to a new document.
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
            mainBackWorker.LawLoadNew()
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
            mainBackWorker.LawLoadNew()
        Finally
            LoadingHelper.LoadingClose()
        End Try

        IsCompleteLoading = True
        Me.Refresh()

        ' The window handle setup and the service notice run in their own block. Any failure here
        ' is logged, and the notice is shown on every start.
        Try
            ' Runs after IsCompleteLoading and Refresh, so the window already exists when its
            ' handle is set on the editor tab.
            workspaceEditorTab.setWindowHandle()

            Dim msg As String
            ' msg starts as Nothing, which the & operator treats as an empty string.
            msg = msg & "        ==== 법령안 편집기 서비스 안내 ====  " & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & " 국가정보자원관리원 전산시설 장애로 온라인서비스는 중단되었습니다. " & vbCrLf
            msg = msg & " (온라인 서비스 외 편집 기능 사용 가능)" & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & "  [ 서비스 일시중지 항목 안내 ]" & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & " 1. 신규 > 법령선택 > 국가법령정보센터 검색" & vbCrLf
            msg = msg & " 2. 검토/검색 일부 메뉴" & vbCrLf
            msg = msg & " 3. 법령검색 메뉴 전체" & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & "                                      " & vbCrLf
            msg = msg & " 조속한 서비스 정상화를 위하여 최선을 다하겠습니다." & vbCrLf
            msg = msg & " 이용에 불편을 드려 죄송합니다. 감사합니다." & vbCrLf

            MessageHelper.openMessageBox(msg)

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

    End Sub


    Protected Friend Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' Minimized is stored the same as maximized. Size and location are recorded only in
            ' the normal state, so the last normal bounds are kept.
            If Me.WindowState = FormWindowState.Maximized Or Me.WindowState = FormWindowState.Minimized Then
                LawEditorProgramInfo.LawUserInfo.window_isMaximize = True
            Else
                LawEditorProgramInfo.LawUserInfo.window_isMaximize = False
                LawEditorProgramInfo.LawUserInfo.window_size_width = Me.Size.Width
                LawEditorProgramInfo.LawUserInfo.window_size_height = Me.Size.Height
                LawEditorProgramInfo.LawUserInfo.window_location_x = Me.Location.X
                LawEditorProgramInfo.LawUserInfo.window_location_y = Me.Location.Y
            End If

            UtilLog.DateLog("Closing step.1")
            ' A Cancel answer from the unsaved-data check keeps the form open.
            If LawDataSaveChk() = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If

            If e.Cancel = True Then
                LoadingHelper.LoadingClose()
            Else

                '온라인버전일때만
                If LawComGlobal.LawNetType <> LawNetType.오프라인 Then
                    UtilLog.DateLog("Closing step.3 " & DateString() & " / " & LawEditorProgramInfo.LawUserInfo.LastNpticedYMD)
                    Dim todayYMD As String = Now.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                    If todayYMD.Length >= 7 Then
                        '5월, 11월인 경우 알림창 띄우기
                        If todayYMD.Substring(5, 2) = "05" Or todayYMD.Substring(5, 2) = "11" Then
                            ' Substring(0, 7) compares year and month, so a date stored earlier in
                            ' the same month suppresses the prompt until the month changes.
                            If LawEditorProgramInfo.LawUserInfo.LastNpticedYMD.Length >= 7 AndAlso LawEditorProgramInfo.LawUserInfo.LastNpticedYMD.Substring(0, 7) = todayYMD.Substring(0, 7) Then

                                '당월에 이미 공지함.

                            Else
                                Dim message As String = "법령안편집기 사용자 만족도 조사가 있습니다." & vbCrLf & "설문조사에 참여하시겠습니까?" & vbCrLf & vbCrLf & "※ 취소를 선택하면 이번달은 더이상 표시하지 않습니다."
                                Dim rtype As Windows.Forms.DialogResult = MessageHelper.openMessageYesNoCancel(message, "사용자 만족도 조사")

                                ' Yes opens the survey but records nothing, so the prompt can
                                ' return at a later close that month. Only Cancel stores today's
                                ' date and silences it. No does neither.
                                If rtype = Windows.Forms.DialogResult.Yes Then

                                    '설문조사 띄우기
                                    Dim frmPollPopup As New frmPollPopup()
                                    frmPollPopup.ShowDialog(Me)

                                ElseIf rtype = Windows.Forms.DialogResult.Cancel Then
                                    LawEditorProgramInfo.LawUserInfo.LastNpticedYMD = todayYMD
                                End If

                            End If
                        End If
                    End If

                    LawEditorProgramInfo.LawUserInfo.UserInfoSave()
                End If
            End If

            UtilLog.DateLog("Closing step.4 ")

            If IsNothing(bwWebListener) = False Then
                ' Runs whether or not closing was cancelled; FormClosed disposes the listener
                ' again.
                bwWebListener.Dispose()
            End If

            UtilLog.DateLog("Closing step.5")

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As ExceptionLaw
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub


    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' Both recent-file lists, the general one and the PG one, are written to their own
            ' file paths on every close.
            LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathRecentList, LawEditorProgramInfo.LawRecentFiles.RecentFiles)
            LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathRecentPGList, LawEditorProgramInfo.LawRecentFiles.RecentFilesPG)

            If Not fileException Is Nothing Then
                ' The file-exception worker is stopped before its record is deleted.
                fileException.WorkStop()
                fileException.Delete()
            End If

            If IsNothing(bwWebListener) = False Then
                bwWebListener.Dispose()
            End If

        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As ExceptionLaw
            ' Unlike the handlers above, these do not log the error before showing it.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Para is passed as the second argument of MovePos in the editor chosen by LawWorkDetType.
    ''' </summary>
    Private Sub ErrorRow_DoubleClick(ByVal Para As Integer, ByVal LawWorkDetType As LawWorkDetType)
        '선택한 위치로 이동

        workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType).UtilHwp.MovePos(0, Para, 0)
        ' After the position moves, the caret and scroll are updated so the target shows on
        ' screen, then the editor gets focus.
        workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType).UtilHwp.MoveCurrentCaret()
        workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType).UtilHwp.MoveScrollBegin()

        workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType).Focus()


    End Sub


End Class
