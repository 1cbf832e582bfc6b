' Copies law body, 별표 and 서식 HWP content from the nearest earlier effective date into the selected
' one, downloads attachment HWP files that have no content yet, and opens plan documents from
' local files or from the server into the editor. PGDataCopy reads while LawSelectEFDate holds the
' earlier date, then sets it back to the requested date before writing, and calls ATFMDataCopy
' once per attachment type. Every copied body passes through HwpDataCls in a temporary LEHwpEdit
' that is disposed afterwards. The plan-opening methods write the same HWP text into the Plan slot
' of both the editor tab's data and the workspace data list, then refresh the editor.
Imports System.Threading
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.HwpControl
Imports Newtonsoft.Json
Imports System.IO
Imports LawEditor.FrameWork.Com.HttpWebHelper
Partial Public Class MainViewWorker

    ''' <summary>
    ''' 같은 법령데이터지만 시행일자가 다를 경우 기존 내용 복사
    ''' </summary>
    ''' <param name="EF_DATE"></param>
    ''' <remarks></remarks>
    Public Sub PGDataCopy(ByVal EF_DATE As String, ByVal ViewMainLawData As LawViewMainLawData)

        ' Holds the PG rows from which the previous and next effective dates are looked up.
        Dim dt As DataTable
        Dim LastEFDate As String

        Try
            dt = ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.PGData)

            ' 최근 시행일자 구하기
            LastEFDate = AnalyzerComUtil.GetLawPG_EFDatePrev(EF_DATE, dt)

            ' The selection is moved to the earlier date first, so the list and HWP reads below
            ' run under that date.
            ViewMainLawData.LawSelectEFDate = LastEFDate

            ' A non-empty result means an earlier date exists and its content can be copied;
            ' otherwise the else branch falls back to the next date.
            If (LastEFDate <> String.Empty) Then

                ' Both attachment lists and the body and title strings are captured before the
                ' selection changes back to EF_DATE.
                Dim ATLawList As List(Of LawViewMainLawDataSub) = ViewMainLawData.LawViewLawSubUtil(LawViewType.ATLaw).GetLawDataList()
                Dim FMLawList As List(Of LawViewMainLawDataSub) = ViewMainLawData.LawViewLawSubUtil(LawViewType.FMLaw).GetLawDataList()
                Dim HwpSiloStr As String = ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").LawViewHwpData(LawWorkDetType.Law).HwpData
                Dim HwpTitleStr As String = ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").LawViewHwpData(LawWorkDetType.Title).HwpData

                ' LawMAData is fetched only after this switch, so the writes below go to the
                ' requested date's record.
                ViewMainLawData.LawSelectEFDate = EF_DATE
                Dim LawMAData = ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("")

                ' Body, 별표 and 서식 are copied only in this branch; in the other branch only the
                ' title is carried over.
                If (ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").isExec = False) Then ' 저장은 되지만 EditorArea 로 로드되지 않는 데이터

                    LoadingHelper.NowLoading("법령 데이터 복사", "법령 데이터를 복사합니다.", False)

                    LoadingHelper.LoadingMessageFirst("본문 데이터를 처리합니다.")

                    ' The body is cleaned in a throwaway control, and Using disposes it once the
                    ' cleaned text has been read back.
                    Using LeHwp As New LEHwpEdit
                        LeHwp.UtilHwp.SetData(HwpSiloStr, False)
                        HwpDataCls(LeHwp)
                        HwpSiloStr = LeHwp.UtilHwp.GetData(False)
                    End Using

                    LawMAData.LawViewHwpData(LawWorkDetType.Law).HwpData = HwpSiloStr
                    ' The title is copied as-is, without HwpDataCls.
                    LawMAData.LawViewHwpData(LawWorkDetType.Title).HwpData = HwpTitleStr

                    ' The three steps add up to 20 + 40 + 40 = 100.
                    LoadingHelper.ProgressBarPerformStepAddFirst(20)

                    LoadingHelper.LoadingMessageFirst("별표 데이터를 처리합니다.")

                    ' Replaces every 별표 entry under the current selection with copies of the
                    ' earlier date's list.
                    ATFMDataCopy(LawViewType.ATLaw, ATLawList, ViewMainLawData)

                    LoadingHelper.ProgressBarPerformStepAddFirst(40)

                    LoadingHelper.LoadingMessageFirst("서식 데이터를 처리합니다.")

                    ATFMDataCopy(LawViewType.FMLaw, FMLawList, ViewMainLawData)

                    LoadingHelper.ProgressBarPerformStepAddFirst(40)

                    LoadingHelper.LoadingClose()

                Else

                    LawMAData.LawViewHwpData(LawWorkDetType.Title).HwpData = HwpTitleStr

                End If

                ' Leaves the selection on the requested date whichever branch ran.
                ViewMainLawData.LawSelectEFDate = EF_DATE

            Else

                ' 다음 시행일자 구하기
                Dim NextEFDate As String = AnalyzerComUtil.GetLawPG_EFDateNext(EF_DATE, dt)

                ' A table with one row and no later date uses the requested date itself as the
                ' source.
                If (dt.Rows.Count = 1 AndAlso NextEFDate = String.Empty) Then

                    NextEFDate = EF_DATE

                End If

                ' The title is read under the next date and then written to the requested date's
                ' record.
                ViewMainLawData.LawSelectEFDate = NextEFDate

                Dim NextHwpTitleStr As String

                ' Reads as "is not Nothing", so a missing record skips the title copy.
                If (ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("") Is Nothing = False) Then

                    NextHwpTitleStr = ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").LawViewHwpData(LawWorkDetType.Title).HwpData

                    ViewMainLawData.LawSelectEFDate = EF_DATE

                    Dim LawMAData = ViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("")

                    LawMAData.LawViewHwpData(LawWorkDetType.Title).HwpData = NextHwpTitleStr

                    ViewMainLawData.LawSelectEFDate = EF_DATE

                End If

            End If

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As System.Exception
            ' Thread interrupt and abort exceptions are swallowed without logging, while any other
            ' exception is logged and rethrown.
            UtilLog.DateLog(ex)

            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' 같은 법령데이터지만 시행일자가 다를 경우 기존 내용 복사(별표목록, 서식목록)
    ''' </summary>
    ''' <param name="ViewType"></param>
    ''' <param name="DataSubList"></param>
    ''' <remarks></remarks>
    Public Sub ATFMDataCopy(ByVal ViewType As LawViewType,
                            ByVal DataSubList As List(Of LawEditor.Biz.Structure.View.LawViewMainLawDataSub),
                            ByVal ViewMainLawData As LawViewMainLawData)

        ' Holds each item's body as it passes through the cleaning control.
        Dim HwpString As String = ""
        If (LoadingHelper.bFirstShow = True) Then
            ' The range 0 to Count-1 with a step of 1 gives one step per copied item, and it is
            ' set up only while the first loading dialog is showing.
            LoadingHelper.ProgressBarInitSecond(0, DataSubList.Count - 1, 1)
            LoadingHelper.LoadingMessage("", String.Format("{0} 데이터를 복사 중입니다.", UtilLawTypeNameCode.GetLawTypeData(ViewType, LawTypeDataUtil.TypeStringType.TypeNM, False)))
        End If
        Using LeHwp As New LEHwpEdit

            Try

                ' Every existing entry of ViewType is removed first, so an empty DataSubList
                ' leaves that type empty.
                ViewMainLawData.LawViewLawSubUtil(ViewType, Nothing).LawDataRemoveALL()

                For Each LawSub As LawViewMainLawDataSub In DataSubList

                    If LoadingHelper.bFirstShow = True Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If

                    HwpString = LawSub.LawViewHwpData(LawWorkDetType.Law).HwpData

                    ' One control is reused for all items, and SetData replaces its content on
                    ' each pass.
                    LeHwp.UtilHwp.SetData(HwpString, False)
                    HwpDataCls(LeHwp)

                    HwpString = LeHwp.UtilHwp.GetData(False)


                    ' Each item is re-added with its cleaned body, its original title and law
                    ' URLs, its file state, and the currently selected date, which PGDataCopy has
                    ' set to the requested date.
                    Dim AddLawKey = ViewMainLawData.LawViewLawSubUtil(ViewType, Nothing).LawDataAdd(LawSub.LawTitle, LawSub.LawItemName, True, HwpString, LawSub.LawViewHwpData(LawWorkDetType.Title).LawViewHwpDataWebUrl, LawSub.LawViewHwpData(LawWorkDetType.Law).LawViewHwpDataWebUrl, LawSub.LawViewDataFileStateType, LawViewDataFileType.HwpFile, LawRevPartType.Etc, ViewMainLawData.LawSelectEFDate)
                Next

            Catch ex1 As ThreadInterruptedException
            Catch ex2 As ThreadAbortException
            Catch ex As System.Exception
                ' Interrupt and abort exceptions end the copy silently, so entries removed above
                ' may not all be re-added.
                Throw ex
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Nothing데이터의 HWP
    ''' </summary>
    ''' <param name="LawKey"></param>
    ''' <param name="LawViewType"></param>
    ''' <param name="LawViewMainLawData"></param>
    ''' <remarks></remarks>
    Public Sub ATFMDownLoad(ByVal LawKey As String, ByVal LawViewType As LawViewType, ByVal LawViewMainLawData As LawViewMainLawData)

        ' An unknown key does nothing.
        If LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey) Is Nothing Then

        Else

            ' Only entries in the Nothing state are downloaded, and any other state returns
            ' immediately.
            If LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewDataFileStateType <> LawViewDataFileStateType.Nothing Then
                Exit Sub
            End If

            Using LeHwp As New LEHwpEdit
                LoadingHelper.NowLoading("다운로드", String.Format("{0}을 다운로드 중입니다.", UtilLawTypeNameCode.GetLawTypeData(LawViewType, LawTypeDataUtil.TypeStringType.TypeNM, True)), False, False)

                ' The first download passes the title URL first and the law URL second, and its
                ' result is stored as the Title data.
                Dim TitleURL As String = LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Title).LawViewHwpDataWebUrl

                Dim LawURL As String = LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Law).LawViewHwpDataWebUrl

                Dim TempName As String = UtilFile.GetTempFileName()

                LoadingHelper.ProgressBarPerformStep(10)

                ' The name from GetTempFileName is replaced by the path the download returns, and
                ' that returned file is the one deleted afterwards.
                TempName = UtilHttpWeb.HttpKlawFileDownLoad(TitleURL, LawURL, True)

                LoadingHelper.ProgressBarPerformStep(20)

                LeHwp.UtilHwp.Open(TempName, UtilHwpCtrl.OpenModeType.Normal)

                LoadingHelper.ProgressBarPerformStep(30)

                LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Title).HwpData = LeHwp.UtilHwp.GetData()

                ' The control is cleared and the first file deleted before the second download
                ' starts.
                LeHwp.UtilHwp.Clear()
                System.IO.File.Delete(TempName)

                ' For the second download the URLs are swapped, law URL first, and its result is
                ' stored as the Law data.
                TitleURL = LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Law).LawViewHwpDataWebUrl

                LawURL = LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Title).LawViewHwpDataWebUrl

                TempName = UtilFile.GetTempFileName()

                LoadingHelper.ProgressBarPerformStep(40)

                TempName = UtilHttpWeb.HttpKlawFileDownLoad(TitleURL, LawURL, True)

                LoadingHelper.ProgressBarPerformStep(50)

                LeHwp.UtilHwp.Open(TempName, UtilHwpCtrl.OpenModeType.Normal)

                LoadingHelper.ProgressBarPerformStep(60)

                LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewHwpData(LawWorkDetType.Law).HwpData = LeHwp.UtilHwp.GetData()

                LoadingHelper.ProgressBarPerformStep(70)

                ' Marking the entry Normal means a later call exits at the state check instead of
                ' downloading again.
                LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).LawViewDataFileStateType = LawViewDataFileStateType.Normal
                LawViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData(LawKey).chk = True

                LoadingHelper.ProgressBarPerformStep(100)

                LeHwp.UtilHwp.Clear()
                System.IO.File.Delete(TempName)
            End Using

            ' Closed after Using has disposed the control.
            LoadingHelper.LoadingClose()

        End If

    End Sub


    ''' <summary>
    ''' 하이퍼링크 제거, 음영색 제거, 밑줄 제거, 글자색 정리
    ''' </summary>
    ''' <param name="HwpCtrl"></param>
    ''' <remarks></remarks>
    Public Sub HwpDataCls(ByVal HwpCtrl As LEHwpEdit)

        ' Sets a white shade, black font and no underline on the whole document and removes all
        ' hyperlinks, with each RGB value cast to the ConsoleColor type the calls take.
        HwpCtrl.UtilHwp.setShadeColor(CType(RGB(255, 255, 255), System.ConsoleColor), "ALL")
        HwpCtrl.UtilHwp.setFontColor(CType(RGB(0, 0, 0), System.ConsoleColor), "ALL", False)
        HwpCtrl.UtilHwp.setUnderLine(False, "ALL", False)
        HwpCtrl.UtilHwp.removeAllHyperlink()

    End Sub


    ''' <summary>
    ''' 로컬저장소 다중열기
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <remarks></remarks>
    Public Sub openPlanFromFileBatch(ByVal obj As IGwanbo)
        Using oleHwp As New LEHwpEdit
            Try
                ' obj must be present, with a non-blank path to an existing file; otherwise an
                ' exception is raised, logged and rethrown.
                If Not obj Is Nothing AndAlso obj.LocatedLoadLawFilePath.Trim.Length > 0 AndAlso IO.File.Exists(obj.LocatedLoadLawFilePath) Then
                    oleHwp.UtilHwp.Open(obj.LocatedLoadLawFilePath, UtilHwpCtrl.OpenModeType.Normal, False)
                    ' The same text is written to both the editor tab's data and the data list so
                    ' the two copies match before the refresh.
                    Me.frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = oleHwp.UtilHwp.GetData(False)
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LawMAData, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = oleHwp.UtilHwp.GetData(False)
                    Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
                    ' Selects top tab 0 after the refresh.
                    Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(0, False)
                Else
                    Throw New Exception("유효하지 않은 법령안 파일 경로입니다")
                End If
            Catch ex As Exception
                UtilLog.DateLog(ex)
                Throw ex
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 서버저장소 다중열기 - 파일저장
    ''' 복수의 관보게재문 대상 지정경로 저장
    ''' </summary>
    ''' <param name="strPath"></param>
    ''' <param name="colObj"></param>
    ''' <remarks></remarks>
    Public Sub batchPlanFileFromServer(ByVal strPath As String, ByVal colObj As Dictionary(Of String, IGwanbo))
        ' A single control variable is recreated for each file, and Finally disposes whichever one
        ' is left.
        Dim LeHwp As LEHwpEdit = Nothing
        Dim strTitleText As String = ""
        Try
            For Each gJpGb As String In colObj.Keys
                ' Every value is cast to GwanboInfo, so any other IGwanbo implementation throws
                ' here.
                Dim gObj = CType(colObj(gJpGb), GwanboInfo)
                ' The save path is set on every entry, including those whose load file is missing.
                gObj.LocateSaveLawFilePath = strPath
                ' Entries whose file is missing are skipped without an error.
                If IO.File.Exists(gObj.LocatedLoadLawFilePath) Then
                    If LeHwp IsNot Nothing Then LeHwp.Dispose()
                    LeHwp = New LEHwpEdit
                    LeHwp.UtilHwp.Open(gObj.LocatedLoadLawFilePath, UtilHwpCtrl.OpenModeType.Normal, False)
                    ' Each file is loaded into the editor in turn, so after the loop the editor
                    ' shows the last existing file.
                    Me.frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = LeHwp.UtilHwp.GetData(False)
                    Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LawMAData, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = LeHwp.UtilHwp.GetData(False)
                    Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
                    Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(0, False)

                    With Me.frmMain.workspaceDataList.LawViewMainLawDataList
                        ' The Plan text is read back from the data list and loaded into a fresh
                        ' control to extract its plain text.
                        Dim TmpString As String = .LawViewLawSubUtil(LawViewType.LawMAData, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData

                        LeHwp.Dispose()
                        LeHwp = New LEHwpEdit
                        LeHwp.UtilHwp.SetData(TmpString, False)
                        Dim reChar() As String
                        strTitleText = LeHwp.UtilHwp.GetText(False).Trim
                        ' Splits the text into lines and drops empty ones for the name search
                        ' below.
                        reChar = strTitleText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                        ' A F_법규안명 field takes precedence over scanning the lines.
                        If LeHwp.UtilHwp.IsExistField("F_법규안명") Then
                            gObj.LS_Nm = UtilString.NTrim(LeHwp.UtilHwp.GetFieldText("F_법규안명").Trim, False)
                        Else
                            For Each sN As String In reChar
                                ' A trailing parenthetical is cut off, so "ABCDEF안 (부처)" becomes
                                ' "ABCDEF안", which has 7 characters, ends in 안 and becomes LS_Nm;
                                ' a line starting with "(" is left whole because the index must be
                                ' above 0.
                                If sN.IndexOf("(") > 0 AndAlso sN.IndexOf(")") > sN.IndexOf("(") AndAlso sN.Trim.EndsWith(")") Then
                                    sN = sN.Substring(0, sN.IndexOf("(")).Trim
                                End If
                                ' The first line longer than 5 characters that ends in 안 wins, and
                                ' if no line matches, LS_Nm keeps its previous value.
                                If sN.Trim.Length > 5 AndAlso sN.Trim.EndsWith("안") Then
                                    gObj.LS_Nm = sN.Trim
                                    Exit For
                                End If
                            Next
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            If LeHwp IsNot Nothing Then
                LeHwp.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 서버저장소 열기
    ''' 관보게재문 관리 DB에서 해당 관보게재분 파일을 가져온다
    ''' 파악된 대상 관보게재문 EditorArea에 출력 후 MetaData 입력 처리
    ''' </summary>
    ''' <param name="req_parms"></param>
    ''' <remarks></remarks>
    Public Sub openPlanFileFromServer(ByVal req_parms As String)
        ' Becomes True only after the form is shown, so every other outcome reaches the failure
        ' message in Finally.
        Dim bCheck As Boolean = False
        Dim msg As String = "알 수 없는 오류가 발생하였습니다."
        Try
            Dim openKey As String = ""
            Dim usrSeq As String = ""

            ' "&" is turned into "#" so both separate parameters, e.g. "openKey=12&usrSeq=7"
            ' yields openKey "12" and usrSeq "7".
            req_parms = req_parms.Replace("&", "#")
            For Each parm In req_parms.Split("#"c)
                ' A parameter matches when it starts with the key name, and its value is
                ' everything after the first "=".
                If parm.IndexOf("openKey") = 0 Then
                    openKey = parm.Substring(parm.IndexOf("=") + 1).Trim
                ElseIf parm.IndexOf("usrSeq") = 0 Then
                    usrSeq = parm.Substring(parm.IndexOf("=") + 1).Trim
                End If
            Next

            ' If either value is blank, nothing is requested, and Finally shows the failure
            ' message with the default text.
            If Not usrSeq Is Nothing AndAlso usrSeq.Trim.Length > 0 AndAlso Not openKey Is Nothing AndAlso openKey.Trim.Length > 0 Then
                ' The logged-in user info is replaced before the server requests are made.
                LawEditorProgramInfo.LawUserInfo = userLawmkLogin(usrSeq)

                '현행법령마스터정보
                Dim wh As New HttpWebHelper(HttpWebHelperType.현행법령정보, HttpWebServerType.기본서버)
                wh.WebParameter.Add("GZT_SEQ", openKey)
                Dim dt = wh.HttpWebRequest()

                ' Only the first returned row is used.
                If Not dt Is Nothing AndAlso Not dt.Rows Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim LS_Nm = CStr(dt.Rows(0)("LS_NM"))
                    Dim LS_CLS_NM = CStr(dt.Rows(0)("LS_CLS_NM"))
                    Dim REV_TYPE_DESC = CStr(dt.Rows(0)("REV_TYPE_DESC"))

                    Dim ANC_NO = CStr(dt.Rows(0)("ANC_NO"))
                    Dim ANC_YD = CStr(dt.Rows(0)("ANC_YD"))
                    Dim CPT_OFI_ORG_NM = CStr(dt.Rows(0)("CPT_OFI_ORG_NM"))

                    Dim COMMON_FILE_PATH = CStr(dt.Rows(0)("FL_PTH"))

                    '파일다운로드
                    Dim strFullPath As String = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), "Temp.hwp")
                    Dim fileWebHelper As New HttpWebHelper(HttpWebHelperType.파일공통서블릿, HttpWebServerType.기본서버)
                    fileWebHelper.WebParameter.Add("COMMON_FILE_PATH", COMMON_FILE_PATH)
                    fileWebHelper.HttpWebDownLoad(strFullPath)

                    '법령편집기open
                    If Not strFullPath Is Nothing AndAlso strFullPath.Trim.Length > 0 AndAlso IO.File.Exists(strFullPath) Then
                        Using oleHwp As New LEHwpEdit
                            Try
                                oleHwp.UtilHwp.Open(strFullPath, UtilHwpCtrl.OpenModeType.Normal, False)
                                Me.frmMain.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = oleHwp.UtilHwp.GetData(False)
                                Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LawMAData).GetLawData("").LawViewHwpData(LawWorkDetType.Plan).HwpData = oleHwp.UtilHwp.GetData(False)
                                Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
                                Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(0, False)

                                Dim frmplan = New frmPG(Me.frmMain.workspaceDataList.LawViewMainLawDataList)
                                ' The plan document is parsed only when the server returned a
                                ' blank law name.
                                If LS_Nm Is Nothing OrElse LS_Nm.Trim.Length = 0 Then
                                    frmplan.parsePlanDoc(LS_Nm, LS_CLS_NM, CPT_OFI_ORG_NM, REV_TYPE_DESC)
                                End If
                                frmplan.setMetaData(openKey, LS_Nm, REV_TYPE_DESC, LS_CLS_NM, ANC_NO, ANC_YD, CPT_OFI_ORG_NM)
                                LawUtilCom.FormShow(frmplan, Me.frmMain, True, False)
                                ' Set only after the form has been shown.
                                bCheck = True
                            Catch ex As Exception
                                UtilLog.DateLog(ex)
                                msg = ex.Message
                                ' The outer handler records the message and logs the exception
                                ' again, so no exception leaves this method.
                                Throw ex
                            End Try
                        End Using
                    Else
                        ' Stays the reported reason because bCheck is still False.
                        msg = "법령안 파일 다운로드를 실패하였습니다."
                    End If
                Else
                    msg = "관보게재문 정보가 없습니다."
                End If
            End If
        Catch ex As Exception
            msg = ex.Message
            UtilLog.DateLog(ex)
        Finally
            ' Shows one message box for every failure path, including blank parameters.
            If bCheck = False Then
                MessageBox.Show(String.Concat("서버에서 관보게재문 정보를 가져오는데 실패하였습니다. " & vbNewLine & "오류메시지: ", msg, vbNewLine & "자세한 내용은 관리자(000-0000)에게 문의하세요"), "법령안편집기")
            End If
        End Try
    End Sub

End Class
