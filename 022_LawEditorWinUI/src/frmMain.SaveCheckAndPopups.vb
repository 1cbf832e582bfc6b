' Handles several main-window tasks: the save prompt shown when work is about to be closed,
' switching editor tabs, a set of diagnostic buttons, the pop-up listing revision status and
' related information for the open law, a keystroke hook, and one-time loading of organization and
' rule-type lookup lists. The open law's data comes from workspaceDataList.LawViewMainLawDataList.
' Editor pages come through workspaceEditorTab. Server lookups go through HttpWebHelper requests
' that return DataTables, and the pop-up forms are built from those tables. The gv_ dictionaries
' act as caches shared with other code: they are filled only while empty. LawDataSaveChk flushes
' the editors before it reads the modified flag.
Imports System.Net
Imports System.Threading
Imports LawEditor.FrameWork.Com
Imports LawEditor.UserPer.Biz
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Print
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements LawEditor.FrameWork.Com.IFrmMain

#Region "멤버 변수 선언"

#Region "프로그램 종료시 활용"

    '중앙부처 리스트
    '법령종류 리스트

#End Region

#End Region

#Region "새 파일 저장시 저장체크 section"
    ''' <summary>
    ''' Returns Yes when there is no workspace or law data, so the caller can go on. It returns the
    ''' prompt's answer, or the local save's result, when the user is asked. When there is no editor
    ''' tab or nothing changed, the loop is left before the return value is set, so the default
    ''' DialogResult (None) comes back.
    ''' </summary>
    Public Function LawDataSaveChk() As DialogResult
        Try

            Dim TempLawData As LawViewMainLawData = Nothing

            TempLawData = If(workspaceDataList Is Nothing, Nothing, workspaceDataList.LawViewMainLawDataList)

            ' The loop runs at most once. Every path leaves through Return or Exit Do, so it
            ' serves only as a block that can be left early.
            Do While True

                Dim filename = ""

                If (workspaceDataList Is Nothing) OrElse (TempLawData Is Nothing) Then
                    Return DialogResult.Yes
                End If

                If workspaceEditorTab Is Nothing Then Exit Do

                '변경된 편집기 데이터를 전체변경
                Me.workspaceEditorTab.SetEditorDataAllSave()

                ' Checked after SetEditorDataAllSave, so edits still pending in the editors count
                ' as modifications.
                If workspaceDataList.LawFileModify = False Then Exit Do

                ' The base title is built from the law's name, type and revision type. It is
                ' refined below when a file path is known.
                filename = LawEditor.FrameWork.Com.UtilContents.getRevDocTitle(TempLawData.LawName, _
                                                     TempLawData.LawTopType, _
                                                     TempLawData.LawType, _
                                                     TempLawData.LawLawTypeEtcName, _
                                                     TempLawData.LawRevType, True)

                If (TempLawData.LawFilePath IsNot Nothing) Then

                    ' Files named sample.law3 or TmpLaw.law3 keep the plain title, without a file
                    ' name appended.
                    If TempLawData.LawFilePath.EndsWith("sample.law3") Or TempLawData.LawFilePath.EndsWith("TmpLaw.law3") Then

                    ElseIf TempLawData.LawFilePath.Length > 0 Then

                        ' If the path already contains the title, only the file name is shown.
                        ' Otherwise both are joined, e.g. title "X 일부개정" and path "C:\d\Y.law3"
                        ' give "X 일부개정 - Y.law3".
                        If TempLawData.LawFilePath.IndexOf(filename) >= 0 Then
                            filename = System.IO.Path.GetFileName(TempLawData.LawFilePath)
                        Else
                            filename = filename & " - " & System.IO.Path.GetFileName(TempLawData.LawFilePath)
                        End If

                    Else
                        ' With an empty path, the same title is appended a second time, giving
                        ' "title - title".
                        filename = filename & " - " & LawEditor.FrameWork.Com.UtilContents.getRevDocTitle(TempLawData.LawName, _
                                                     TempLawData.LawTopType, _
                                                     TempLawData.LawType, _
                                                     TempLawData.LawLawTypeEtcName, _
                                                     TempLawData.LawRevType, True)


                    End If
                End If



                ' An empty or all-space title is shown as "빈문서" in the prompt.
                If filename.Trim.Length = 0 Then filename = "빈문서"
                ' The wording of the question differs depending on whether the document is stored
                ' on the server.
                If TempLawData.IsServerExec = True Then
                    filename = String.Format("""{0}"" 변경된 내용을 서버에 저장하시겠습니까?", filename)
                Else
                    filename = String.Format("""{0}"" 변경된 내용을 저장하시겠습니까?", filename)
                End If
                ' The Yes/No/Cancel answer becomes the return value. For a local save it may be
                ' replaced below.
                LawDataSaveChk = LawEditor.FrameWork.Com.MessageHelper.openMessageYesNoCancel(filename)

                If LawDataSaveChk = DialogResult.Yes Then
                    '저장여부 "예"
                    If TempLawData.IsServerExec = True Then
                        Dim relToSrv As WorkspaceRelateToServer = Nothing

                        ' Server save: the workspace, editor tab and form are handed to
                        ' WorkspaceRelateToServer, which saves to the request file path kept by
                        ' the background worker. The return value stays Yes.
                        relToSrv = New WorkspaceRelateToServer(workspaceDataList, Me.workspaceEditorTab, Me)
                        relToSrv.save(mainBackWorker.m_req_file_path)

                    Else
                        ' Local save: whatever saveLawFile returns replaces the Yes answer, so
                        ' callers see the save's own result.
                        LawDataSaveChk = mainBackWorker.saveLawFile(False)

                    End If
                End If
                Exit Do
            Loop


        Catch tIEx As System.Threading.ThreadInterruptedException
        Catch tAEx As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Other errors are logged and passed back to the caller. Thread interruption and abort
            ' are swallowed, leaving the result as set so far.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try

    End Function
#End Region

#Region "탭 이동관련 소스들"

    ''' <summary>
    ''' 형식에 따른 탭이동(Modi / Begin / End)
    ''' </summary>
    Public Sub moveTabTo(ByVal LawViewType As LawEditor.FrameWork.Com.LawViewType, Optional ByVal tabIdx As Integer = -1)

        ' A negative index means "pick a neighbour of the law content tab": index 0 gives 1,
        ' otherwise the tab just before it, e.g. LawContentIndex 3 gives 2.
        If tabIdx < 0 Then
            tabIdx = 0
            If workspaceEditorTab.LawContentIndex = 0 Then
                tabIdx = 1
            Else
                tabIdx = workspaceEditorTab.LawContentIndex - 1
            End If
        End If

        ' The top tab is selected first, then the left-hand view matching LawViewType.
        Me.workspaceEditorTab.SetSelectedTabPageTop(tabIdx, False)
        Me.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType)

    End Sub

#End Region

#Region "이벤트 - 버튼 클릭"

    ''' <summary>
    ''' Diagnostic button: shows how many Hwp controls were not disposed, then logs the stack trace
    ''' recorded for each still-open control, numbered from 1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim countMessage As String = ""

        countMessage = String.Format("메모리 해제 안된 HwpCtl : {0} 개{1}소스위치 : VS 출력창에 참조", LEHwpEditGlobal.HwpCtlCloseDisposeCount, vbCrLf)
        MessageBox.Show(countMessage, "법령안편집기")

        Dim tmpList = LEHwpEditGlobal.openHwpCtrlList

        Dim ci = 1
        For Each lh As LEHwpEdit In tmpList

            UtilLog.DateLog("활성 HwpCtrl : " & ci)
            '마지막 호출
            UtilLog.DateLog(lh.HwpStackTrace.ToString.Substring(0, Math.Min(400, lh.HwpStackTrace.ToString.Length)))
            ci = ci + 1

        Next


    End Sub

    ''' <summary>
    ''' Diagnostic button: shows the cursor position (list, paragraph, position) in the selected Hwp
    ''' control. GetPos fills the three variables by reference.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '현재 커서위치

        Dim ListID As Integer
        Dim ParaID As Integer
        Dim Pos As Integer

        Me.workspaceEditorTab.GetSelectedHwpControl.UtilHwp.GetPos(ListID, ParaID, Pos)


        Dim tmpString = String.Format("List = {0} Para = {1} Pos = {2}", ListID, ParaID, Pos)

        MessageBox.Show(tmpString, "법령안편집기")


    End Sub


#End Region

    ''' <summary>
    ''' LmStsPop은 MainForm에서 제대로 작동하지 않으므로, Event기 아닌 일반 함수에서 호출해야 제대로 실행된다. 이를 위해서는
    ''' 실제 LmStsPop 처리루틴이 일반 함수에서 실행되어야 한다.
    ''' </summary>
    Public Sub checkNOpenLmStstPop(Optional ByVal forcLmStsOpen As Boolean = False, _
                                  Optional ByVal forceRelOpen As Boolean = False)
        ' Queries the server for the open law's revision status and related information, then
        ' decides which pop-up, if any, to open. forcLmStsOpen opens it even when the user chose
        ' not to see it again or when there is no status data.
        Try

            Dim DofolderCnt = 0

            ' The last constructor argument of the status pop-up is 1 only when status is forced
            ' and related information is not; otherwise it is 0.
            If forcLmStsOpen = True And forceRelOpen = False Then
                DofolderCnt = 1
            End If
            ' Both the law ID and the law name must be non-blank. Without them, only a forced call
            ' opens the related-information index pop-up (see the Else branch).
            If Not (workspaceDataList Is Nothing) AndAlso _
               Not (workspaceDataList.LawViewMainLawDataList Is Nothing) AndAlso _
               Not workspaceDataList.LawViewMainLawDataList.LawLSID Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawLSID.Trim.Length > 0 AndAlso _
               Not workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 Then
                'frmReferenceInfoViewPop에 대한 반복루틴
                Dim LS_ID As String = workspaceDataList.LawViewMainLawDataList.LawLSID
                Dim LS_NM As String = workspaceDataList.LawViewMainLawDataList.LawName


                Dim isShowLmSts As Boolean = False
                Dim isShowRelTa As Boolean = False

                ' First lookup, sent with the law ID and name. Any returned row means status data
                ' exists.
                Dim LmSwbHelper As LawEditor.FrameWork.Com.HttpWebHelper = _
                    New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LMSTS_01_WEB_SERVICE, _
                                      HttpWebHelper.HttpWebServerType.LEGIS_SERVER)
                LmSwbHelper.WebParameter.Add("LS_ID", LS_ID)
                LmSwbHelper.WebParameter.Add("LS_NM", workspaceDataList.LawViewMainLawDataList.LawName)

                Dim LmSwbData As DataTable = LmSwbHelper.HttpWebRequest()
                If (Not (LmSwbData Is Nothing) AndAlso LmSwbData.Rows.Count > 0) Then
                    isShowLmSts = True
                End If

                ' Second lookup, sent with the law ID only. Any returned row means related
                ' information exists.
                Dim RelTa_lmHelper As LawEditor.FrameWork.Com.HttpWebHelper = _
                    New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LMSTS_RELTA_01_WEB_SERVICE, _
                                      HttpWebHelper.HttpWebServerType.LEGIS_SERVER)
                RelTa_lmHelper.WebParameter.Add("LS_ID", LS_ID)
                Dim RelTa_lmData As DataTable = RelTa_lmHelper.HttpWebRequest()
                If (Not (RelTa_lmData Is Nothing) AndAlso RelTa_lmData.Rows.Count > 0) Then
                    isShowRelTa = True
                End If

                ' Without forcing, the pop-up opens only when status rows exist. Related
                ' information alone does not open it.
                If forcLmStsOpen = False And isShowLmSts = False Then Exit Sub

                ' Forced with no status rows: the last argument is 0 when neither lookup returned
                ' rows, and -1 when only related information exists.
                If forcLmStsOpen = True And isShowLmSts = False Then
                    If isShowRelTa = False Then
                        '두개다 없으면 새로 생성
                        Dim popLmStsNRelTaInfo As LawEditor.WinUI.frmReferenceInfoViewPop = New LawEditor.WinUI.frmReferenceInfoViewPop(isShowLmSts, isShowRelTa, LS_ID, LS_NM, 0)

                        LawEditor.WinUI.LawUtilCom.FormShow(popLmStsNRelTaInfo, Me, False, False)

                    Else
                        Dim popRelTaInfo As LawEditor.WinUI.frmReferenceInfoViewPop = New LawEditor.WinUI.frmReferenceInfoViewPop(isShowLmSts, isShowRelTa, LS_ID, LS_NM, -1)

                        LawEditor.WinUI.LawUtilCom.FormShow(popRelTaInfo, Me, False, False)

                    End If

                Else


                    ' The status menu entry is enabled for the listed user or organization kinds,
                    ' or when LawNetType is 0. Otherwise it keeps its current state.
                    If LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or
                       LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" Or LawComGlobal.LawNetType = 0 Then

                        '버튼 비활성화풀기
                        UMainMenu.menu_barLmStsOpen.Enabled = True

                    End If

                    Dim LmShowType As String = ""
                    'frmLmStsPop을 한번이라도 닫았으면, frmLmStsPop이 열리지 않는다.
                    '이와 무관하게 열려면 forcLmStsOpen을 True ->강제 Open

                    If forcLmStsOpen = False Then
                        ' When not forced, the user's history file is read to find the date last
                        ' acknowledged for this law.
                        Dim DonShowHistory As String = LawEditor.FrameWork.Com.UtilFolder.GetUserFolder() & "\" & "DontShowHistory.dat"

                        If System.IO.File.Exists(DonShowHistory) Then

                            Dim contents As String = ""
                            LawEditor.FrameWork.Com.UtilFile.ReadFile(DonShowHistory, contents)

                            '컨텐츠 라인별로 분리
                            Dim lines As String() = contents.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                            For li = 0 To lines.Length - 1

                                Dim line As String = lines(li)

                                ' Only lines starting with "LmSts:" are read. For example, with
                                ' LS_ID L2, the line "LmSts:,L1=20200101,L2=20210505" yields
                                ' LmShowType "20210505". The search needs a comma before the ID.
                                If line.Trim().IndexOf("LmSts:") = 0 Then
                                    ' LmSts: 포맷의 경우
                                    line = line.Substring(line.IndexOf("LmSts:") + "LmSts:".Length).Trim()

                                    If Not line Is Nothing AndAlso line.IndexOf("," & LS_ID & "=") >= 0 Then

                                        LmShowType = line.Substring(line.IndexOf("," & LS_ID & "=") + ("," & LS_ID & "=").Length).Trim()

                                        If LmShowType.IndexOf(",") >= 0 Then
                                            LmShowType = LmShowType.Substring(0, LmShowType.IndexOf(",")).Trim()
                                        End If
                                        ' The first matching entry wins. Later lines are not read.
                                        Exit For

                                    End If
                                End If
                            Next

                        End If
                    End If


                    ' These lists run in parallel: the same index in each list belongs to the same
                    ' server row. They are passed together to the pop-up.
                    Dim REG_DT_YMD As New List(Of String)

                    Dim RSN_DVS_NO As New List(Of String)

                    Dim RSN_MK As New List(Of String)
                    Dim MN_DSC As New List(Of String)

                    Dim ATTACHED As New List(Of String)
                    Dim REL_LAW As New List(Of String)
                    Dim MK_DVD As New List(Of String)
                    Dim MK_PLN As New List(Of String)

                    Dim isFirstShow = True
                    ' Rows are collected in server order. The first row whose date is not later
                    ' than the stored date is still added, but then stops the loop and suppresses
                    ' the pop-up. For example, stored "20210505": row "20210601" continues, row
                    ' "20200101" stops. The pop-up therefore opens only if every row read is
                    ' newer.
                    For Each rowItem As DataRow In LmSwbData.Rows

                        ' The value of column DVD_RSN_MK is stored as the division entry.
                        Dim NEW_RSN_DVD_NO As String = rowItem("DVD_RSN_MK")
                        ' Each text column gets a three-space indent per line through
                        ' setBlankEachLine. Non-blank values are then passed through NTrim below.
                        Dim NEW_RSN_MK = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("RSN_MK"), "   ")
                        Dim NEW_MN_DSC = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("MN_DSC"), "   ")
                        Dim NEW_FILE_NO = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("ATTACHED"), "   ")
                        Dim NEW_REL_LAW_NO = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("REL_LAW"), "   ")
                        Dim NEW_MK_DVD = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("MK_DVD"), "   ")
                        Dim NEW_MK_PLN = LawEditor.FrameWork.Com.UtilString.setBlankEachLine(rowItem("MK_PLN"), "   ")

                        Dim NEW_MOD_DT_YMD As String = rowItem("REG_DT_YMD")

                        ' The raw REG_DT_YMD string is kept for comparison. The list receives a
                        ' display form such as "2021년 5월 5일".
                        REG_DT_YMD.Add(Format(LawEditor.FrameWork.Com.UtilString.toDateFormat(NEW_MOD_DT_YMD), "yyyy년 M월 d일"))

                        '내용있는지체크
                        If NEW_RSN_DVD_NO IsNot Nothing AndAlso NEW_RSN_DVD_NO.Trim.Length > 0 Then NEW_RSN_DVD_NO = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_RSN_DVD_NO, False) '** [개] [별]
                        If NEW_RSN_MK IsNot Nothing AndAlso NEW_RSN_MK.Trim.Length > 0 Then NEW_RSN_MK = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_RSN_MK, False) '** [개] [별]
                        If NEW_MN_DSC IsNot Nothing AndAlso NEW_MN_DSC.Trim.Length > 0 Then NEW_MN_DSC = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_MN_DSC, False) '** [개] [별]
                        If NEW_FILE_NO IsNot Nothing AndAlso NEW_FILE_NO.Trim.Length > 0 Then NEW_FILE_NO = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_FILE_NO, False) '** [개] [별]
                        If NEW_REL_LAW_NO IsNot Nothing AndAlso NEW_REL_LAW_NO.Trim.Length > 0 Then NEW_REL_LAW_NO = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_REL_LAW_NO, False) '** [개] [별]
                        If NEW_MK_DVD IsNot Nothing AndAlso NEW_MK_DVD.Trim.Length > 0 Then NEW_MK_DVD = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_MK_DVD, False) '** [개] [별]
                        If NEW_MK_PLN IsNot Nothing AndAlso NEW_MK_PLN.Trim.Length > 0 Then NEW_MK_PLN = LawEditor.FrameWork.Com.UtilString.NTrim(NEW_MK_PLN, False) '** [개] [별]


                        ' A stored value shorter than 8 characters is ignored. The comparison is a
                        ' string comparison, so it follows date order only when both values share
                        ' the same digit format.
                        If forcLmStsOpen = False And LmShowType.Length >= 8 AndAlso LmShowType.CompareTo(NEW_MOD_DT_YMD) >= 0 Then
                            isFirstShow = False
                        End If


                        RSN_DVS_NO.Add(NEW_RSN_DVD_NO)

                        RSN_MK.Add(NEW_RSN_MK)
                        MN_DSC.Add(NEW_MN_DSC)

                        ATTACHED.Add(NEW_FILE_NO)
                        REL_LAW.Add(NEW_REL_LAW_NO)
                        MK_DVD.Add(NEW_MK_DVD)
                        MK_PLN.Add(NEW_MK_PLN)

                        If isFirstShow = False Then Exit For
                    Next

                    '새로운 개정자료가 존재할 경우에만, 오픈한다.
                    If isFirstShow = True Then
                        ' The lists are handed over through setData before the form is shown. The
                        ' flags tell the pop-up which sections have data.
                        Dim popLmStsInfo As LawEditor.WinUI.frmReferenceInfoViewPop = _
                            New LawEditor.WinUI.frmReferenceInfoViewPop(isShowLmSts, isShowRelTa, LS_ID, LS_NM, _
                                                                        DofolderCnt)
                        popLmStsInfo.setData(Me, REG_DT_YMD, RSN_DVS_NO, RSN_MK, MN_DSC, ATTACHED, REL_LAW, MK_DVD, MK_PLN)

                        LawEditor.WinUI.LawUtilCom.FormShow(popLmStsInfo, Me, False, False)


                    End If
                End If
            Else
                If forcLmStsOpen = True Then

                    Dim popRelTaInfo As LawEditor.WinUI.frmRelTaIndexPop = New LawEditor.WinUI.frmRelTaIndexPop(Me)

                    LawEditor.WinUI.LawUtilCom.FormShow(popRelTaInfo, Me, False, True)

                End If
            End If

        Catch ex As Exception
            ' Any failure (network, file or data) is only logged, and no pop-up appears.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Diagnostic button: opens the test pop-up with the same FormShow flags used for the status
    ''' pop-up.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim popContant As frmTestPop = New frmTestPop()
        LawEditor.WinUI.LawUtilCom.FormShow(popContant, Me, False, False)
    End Sub

    Private Sub Sub_OnHwpPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)

        ' Keys are ignored while the selected page's work type is NOTOPEN_4.
        Dim v_LawWorkDetType As LawWorkDetType = Me.workspaceEditorTab.SelectlawWorkDetType
        If v_LawWorkDetType = FrameWork.Com.LawWorkDetType.NOTOPEN_4 Then Exit Sub

        ' Ctrl+F11 runs search-and-replace. Setting IsInputKey marks the key as an input key for
        ' the control. The Ctrl+F branch does nothing.
        If e.Control = True AndAlso e.KeyCode = Keys.F11 Then
            MenuProcess(LawMenuEventType.MenuSearchNReplaceF11)
            e.IsInputKey = True

        ElseIf e.Control = True AndAlso e.KeyCode = Keys.F Then
        End If
    End Sub

#Region "에러 리스트 영역 관련"
    ''' <summary>
    ''' Restores the default mouse cursor whenever the error list dock gains focus.
    ''' </summary>
    Private Sub dkErrorList_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dkErrorList.Enter
        dkErrorList.Cursor = Cursors.Default
    End Sub
#End Region

#Region "담당자 연락처 영역 관련"

#End Region

    ''' <summary>
    ''' Loads lookup lists from the server, chosen by lawTopType. RECALCD_3, the default, matches
    ''' all three blocks and loads every list. NORMALLAW_0 loads only central organizations,
    ''' ORDINANCE_1 only administrative rule types, and LOCALREGULATION_2 only local organizations.
    ''' </summary>
    Public Sub updateCentralOrgList(Optional ByVal up_org_cd As String = "", Optional ByVal lawTopType As LawEditor.FrameWork.Com.LawTopType = LawEditor.FrameWork.Com.LawTopType.RECALCD_3)

        Try

            Dim doHttpWebResponse As LawEditor.FrameWork.Com.HttpWebHelper = Nothing
            Dim dt_Result As DataTable = Nothing
            Select Case lawTopType
                ' A list is fetched only when it exists and is still empty, so repeated calls do
                ' not query the server again. A null list is skipped entirely.
                Case FrameWork.Com.LawTopType.RECALCD_3, FrameWork.Com.LawTopType.NORMALLAW_0
                    '중앙부처
                    '중앙부처 리스트 조회
                    If gv_centralOrgList IsNot Nothing AndAlso gv_centralOrgList.Count = 0 Then
                        doHttpWebResponse = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.ORG_05_WEB_SERVICE, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LEGIS_SERVER)
                        doHttpWebResponse.WebParameter.Add("UP_ORG_CD", up_org_cd)
                        dt_Result = doHttpWebResponse.HttpWebRequest()
                        If Not dt_Result Is Nothing Then
                            For Each dr As DataRow In dt_Result.Rows
                                ' Codes already present are skipped, so duplicate ORG_CD rows keep
                                ' their first name.
                                If Not gv_centralOrgList.ContainsKey(dr("ORG_CD")) Then
                                    gv_centralOrgList.Add(dr("ORG_CD"), dr("ORG_NM"))
                                End If
                            Next
                        End If
                    End If
            End Select
            Select Case lawTopType
                Case LawEditor.FrameWork.Com.LawTopType.RECALCD_3, LawEditor.FrameWork.Com.LawTopType.ORDINANCE_1
                    '행정규칙 종류
                    If gv_admrulTypeList IsNot Nothing AndAlso gv_admrulTypeList.Count = 0 Then
                        ' The rule-type lookup is sent without parameters. Its rows use the same
                        ' ORG_CD/ORG_NM columns as the organization lists.
                        doHttpWebResponse = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.ADMRUL_TYPE_02_WEB_SERVICE, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LEGIS_SERVER)

                        dt_Result = doHttpWebResponse.HttpWebRequest()
                        If Not dt_Result Is Nothing Then
                            For Each dr As DataRow In dt_Result.Rows
                                If Not gv_admrulTypeList.ContainsKey(dr("ORG_CD") + "") Then
                                    gv_admrulTypeList.Add(dr("ORG_CD"), dr("ORG_NM"))
                                End If
                            Next
                        End If
                    End If
            End Select
            Select Case lawTopType
                Case LawEditor.FrameWork.Com.LawTopType.RECALCD_3, LawEditor.FrameWork.Com.LawTopType.LOCALREGULATION_2
                    '지방자치단체 및 조례 지자체 목록
                    If gv_OrdingOrgList IsNot Nothing AndAlso gv_OrdingOrgList.Count = 0 Then
                        doHttpWebResponse = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.ORDING_ORG_05_WEB_SERVICE, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LEGIS_SERVER)

                        ' The local organization list always uses this fixed parent code. The
                        ' up_org_cd argument is not used here.
                        doHttpWebResponse.WebParameter.Add("UP_ORG_CD", "0000005")

                        dt_Result = doHttpWebResponse.HttpWebRequest()
                        If Not dt_Result Is Nothing Then
                            For Each dr As DataRow In dt_Result.Rows
                                If Not gv_OrdingOrgList.ContainsKey(dr("ORG_CD") + "") Then
                                    gv_OrdingOrgList.Add(dr("ORG_CD"), dr("ORG_NM"))
                                End If
                            Next
                        End If
                    End If
            End Select

        Catch tiex As ThreadInterruptedException
        Catch taex As ThreadAbortException
        Catch ex As Exception
            ' Errors reach the caller without being logged here. Thread interruption and abort are
            ' swallowed, leaving lists partly filled.
            Throw ex
        End Try


    End Sub


End Class
