' Searches the revision history of one selected law for the requested articles and builds a
' document showing how each article's text changed from one promulgated version to the next. A law
' is chosen through selectLaw, either from the workspace on load or through the search popup, and
' its ID and name are kept in the gv_select_* fields. findRefer checks the input, parses the
' requested article list and runs findReferLaw, either directly or on a ThreadHelper worker.
' findReferLaw downloads and parses every historical version of the law, traces each article
' through those versions with getBodyContextPart (following article-number move instructions), and
' renders each adjacent pair with RevisionAnalyzer coloring into a scratch Hwp control. The
' finished document is copied into resultHwpCtrl_FormFix, which saveHwp writes to a .hwpx file,
' while updateNodeToHwp separately appends one tree node's articles to a given Hwp control.
Option Explicit On

Imports System.Windows.Forms

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.Windows


''' <summary>
''' Search results live in module-level lists (joIndexList_gv, bodyContextPartList_gv, ancYdList_gv)
''' that findRefer and findReferLaw refill on every run, so findReferLaw depends on findRefer having
''' parsed the article list first; the search button stays disabled while a run is in progress.
''' </summary>
Public Class uReferRevIndexHistory
    Inherits System.Windows.Forms.UserControl
    ''' <summary>상단에서 선택된 법령ID</summary>
    Dim gv_select_ls_id As String = ""
    ''' <summary>상단에서 선택된 법령명</summary>
    Dim gv_select_ls_nm As String = ""
    ''' <summary>상단에서 선택된 법령 공포번호정보</summary>
    Dim gv_select_anc_info As String = ""
    ''' <summary>상단에서 선택된 법령 이력순번</summary>
    Dim gv_select_lsi_seq As String = ""
    ''' <summary>상단에서 선택된 법령 시행일자</summary>
    Dim gv_select_ef_yd As String = ""
    ''' <summary>메인폼</summary>
    Private frmMain As frmMain
    ''' <summary>기준문서파일명</summary>
    Dim defaultFileName_gv As String = ""
    ''' <summary>요청화면</summary>
    Dim requestForm As System.Windows.Forms.Control
    ''' <summary>대상조문정보</summary>
    Dim joIndexList_gv As New List(Of String)
    ''' <summary>공포일자</summary>
    Dim ancYdList_gv As New List(Of String)
    ''' <summary>본문 리스트</summary>
    Dim bodyContextPartList_gv As New List(Of List(Of LawPart))
    ''' <summary>별지표 목록</summary>
    Dim bylTableDataList_gv As New List(Of DataTable)
    ''' <summary> LawDiffReferer </summary>
    Dim uReferTHDCMPLawList As uReferTHDCMPLawList

#Region "Constructor"
    Public Sub New(ByVal frmMain As Form, ByVal parentForm As Form)
        '화면 디자인 설정
        InitializeComponent()
        requestForm = Me
        ' The first argument is declared as Form but must actually be a frmMain, or CType throws;
        ' its workspaceDataList is read on load and every time the law search popup opens.
        Me.frmMain = CType(frmMain, frmMain)

        LawUtilCom.LawFormInit(Me.Controls)

        saveFD.Title = "상하위조문 검색"

        '법령 종류 설정
        cb_LawSubType.Properties.Items.Clear()
        ' openLawSelectPop passes the selected index of this combo, not the code string, to the
        ' popup, so index 0 (전체) is the unfiltered entry and reordering these four items changes
        ' the filter value the popup receives.
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("", "    [ 전체 ]", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("001", "법률", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("002", "대통령령", Nothing))
        cb_LawSubType.Properties.Items.Add(New ComboBoxData("003", "총리령/부령", Nothing))
        cb_LawSubType.SelectedIndex = 0

        '검색버튼 이미지설정
        btn_findLaw.BackgroundImage = My.Resources.search

        '화면 모듈 클래스 설정
        uReferTHDCMPLawList = New uReferTHDCMPLawList
    End Sub
#End Region


    ''' <summary>
    ''' Preselects the law open in the main form's workspace, but only when it has a non-blank
    ''' LawLSID; otherwise no law is chosen and findRefer stops with its 법령을 선택하세요 message.
    ''' </summary>
    Private Sub uReferRevisionHistory_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '법령 정보 설정

        '뷰작업공간에서 법령정보가져오기
        Dim workspaceData As LawViewMainList = frmMain.workspaceDataList
        '===========================================================================================
        '화면 초기화
        '===========================================================================================
        If Not workspaceData Is Nothing AndAlso
            Not workspaceData.LawViewMainLawDataList Is Nothing AndAlso
            Not workspaceData.LawViewMainLawDataList.LawLSID Is Nothing AndAlso
            workspaceData.LawViewMainLawDataList.LawLSID.Trim.Length > 0 Then

            ' anc_info is passed as an empty string and the date handed over is LawEFDate_ori,
            ' which selectLaw stores as gv_select_ef_yd.
            selectLaw(CInt(workspaceData.LawViewMainLawDataList.LawTopType), _
                CInt(workspaceData.LawViewMainLawDataList.LawType), _
                workspaceData.LawViewMainLawDataList.LawName, _
                "", _
                workspaceData.LawViewMainLawDataList.LawLSID, _
                workspaceData.LawViewMainLawDataList.LawLSISeq, _
                workspaceData.LawViewMainLawDataList.LawEFDate_ori)
        End If
    End Sub


#Region "Public Method"
#Region "법령을 선택하는 메소드"
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Function명   : selectLaw
    ' 기능         : 법령을 선택한다.
    ' Param        : 
    ' Return value : 없음
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub selectLaw(ByVal pLawType As Integer,
                         ByVal pLawSubType As Integer,
                         ByVal pLawName As String,
                         ByVal anc_info As String,
                         ByVal ls_id As String,
                         ByVal lsi_seq As String,
                         ByVal ef_yd As String)

        ' The name is stored both in the text box and in gv_select_ls_nm; findRefer compares the
        ' two to detect a name typed after selection. Setting the text comes first because
        ' txt_lawName_EditValueChanged clears gv_select_ls_id, so the ID assigned below survives
        ' that event.
        txt_lawName.Text = pLawName

        gv_select_ls_nm = pLawName
        gv_select_anc_info = anc_info
        gv_select_ls_id = ls_id
        gv_select_lsi_seq = lsi_seq
        gv_select_ef_yd = ef_yd

        ' Example: for a law named 민법 the default becomes 「민법」 상하위조문 검색, and saveHwp appends .hwpx
        ' to it when saving.
        defaultFileName_gv = String.Format("「{0}」 상하위조문 검색", pLawName)
        saveFD.FileName = defaultFileName_gv

        ' Focus moves to the article field, where pressing Enter with non-blank text starts
        ' findRefer.
        txt_joIndexDesc.Focus()
    End Sub
#End Region

#End Region

#Region "Private Method"

#Region "상하위조문 검색"
    Public Delegate Sub DGSetTotList(ByVal totCountDesc As String)
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Function명   : SetTotList
    ' 기능         : 총 건수를 표시한다.
    ' Param        : totCountDesc - 표시내용
    ' Return value : 없음
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SetTotList(ByVal totCountDesc As String)
        ' Example: SetTotList("3건") shows " * 검색결과 : 3건" in the total-count label.
        lbl_TotalCount.Text = " * 검색결과 : " + totCountDesc
    End Sub
#End Region


#Region "법령선택 팝업 오픈"
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Function명   : openLawSelectPop
    ' 기능         : 법령선택 팝업을 오픈한다.
    ' Param        : 없음
    ' Return value : 없음
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub openLawSelectPop()
        ' The ID is cleared before the popup opens, so unless selectLaw runs again with a new ID,
        ' findRefer treats the law as unselected and stops.
        gv_select_ls_id = ""
        btn_findRefer.Select()
        ' The popup receives this control's name as a string, 0, the law-kind combo index and the
        ' current text box content as its search term.
        Dim frm = New frmLawSearchPop(frmMain.workspaceDataList, frmMain, Me.ParentForm, "uReferRevIndexHistory", 0, cb_LawSubType.SelectedIndex, txt_lawName.Text)
        LawUtilCom.FormShow(frm, Me.ParentForm, False, False)
        txt_joIndexDesc.Focus()
    End Sub
#End Region


#Region "조문검색"
    ''' <summary>
    ''' Validates in a fixed order (name still matches the selection, an ID exists, articles were
    ''' typed), then parses the article text into joIndexList_gv and starts findReferLaw, which
    ''' reads that list.
    ''' </summary>
    Private Sub findRefer()
        Dim titDesc As String = ""

        '법령선택여부 확인
        If gv_select_ls_nm.Trim.Equals(txt_lawName.Text.Trim) = False Then
            ' Runs when the text box no longer equals the name stored by selectLaw, e.g. after the
            ' user typed another name; because openLawSelectPop clears gv_select_ls_id, the next
            ' check ends the search unless a selection was made in between.
            openLawSelectPop()
        End If

        '법령선택여부 확인
        If gv_select_ls_id.Trim = "" Then
            MessageBox.Show("법령을 선택하세요", "법령안편집기")
            Exit Sub
        End If

        '조문정보 입력여부확인
        If txt_joIndexDesc.Text.Trim = "" Then
            MessageBox.Show("대상조문을 입력하세요", "법령안편집기")
            Exit Sub
        End If

        '조문검색
        Try
            ' The button is disabled for the whole search and re-enabled in Finally, so a failing
            ' search still restores it and the loading window is closed either way.
            btn_findRefer.Enabled = False

            ' parseJoIndexList turns the typed text into the article designators that findReferLaw
            ' iterates, one heading and one trace per list item.
            joIndexList_gv = uReferTHDCMPLawList.parseJoIndexList(txt_joIndexDesc.Text)

            ' Without thread support findReferLaw runs directly on this thread; otherwise a
            ' ThreadHelper tied to the parent form runs it with IsThreadWait set.
            If Not LawEditorProgramInfo.isPossibletoUseThread() Then
                findReferLaw()
            Else
                Dim threadHelper As ThreadHelper
                threadHelper = New ThreadHelper(Me.ParentForm, New ThreadHelper.DgWorkFunction(AddressOf findReferLaw))
                threadHelper.IsThreadWait = True
                threadHelper.AnalyzerWorkStart()
            End If
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' An aborted worker ends the search silently through the empty catch above; any other
            ' exception propagates after Finally has closed the loading window and re-enabled the
            ' button.
            Throw ex
        Finally
            '로딩창 종료 
            FrameWork.Com.LoadingHelper.LoadingClose()

            btn_findRefer.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Works in two passes: first every historical version of the selected law is downloaded and
    ''' parsed into bodyContextPartList_gv, then each entry of joIndexList_gv is traced through
    ''' those versions and written into a scratch Hwp document that finally replaces the content of
    ''' resultHwpCtrl_FormFix.
    ''' </summary>
    Public Sub findReferLaw()

        Try
            '진행 프로그래스바 시작 - 조문상호참조 처리중입니다.
            Dim title As String = ""
            Dim msg As String = ""
            ' Builds the comma-separated list of non-blank requested articles for the loading
            ' message; e.g. 제3조 and 제5조 give "제3조, 제5조", and blank entries are skipped.
            For Each requestJoIndex As String In joIndexList_gv
                If requestJoIndex Is Nothing OrElse requestJoIndex.Trim.Length = 0 Then
                    '건너띔
                Else
                    If msg.Trim.Length > 0 Then msg &= ", "
                    msg &= requestJoIndex
                End If
            Next

            title = "상하위조문 이력"
            LoadingHelper.NowLoading(title,
                             String.Concat("「", gv_select_ls_nm, "」 ", msg, "의 공포된 법령을 조회하고 있습니다."), True, False)

            '특정 법령에서 요청한 조문과 부착된 별지표를 가져온다.
            bodyContextPartList_gv.Clear()
            ' Both lists are cleared together and then receive exactly one entry per history row,
            ' so index rr refers to the same version in bodyContextPartList_gv, ancYdList_gv and
            ' resultListDt.Rows.
            ancYdList_gv.Clear()
            '법령 연혁 목록
            Dim httpWebHelper As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_HISTORY_LIST, HttpWebHelper.HttpWebServerType.EDITER_WEB)
            ' The history list is requested for the selected law ID only; a Nothing or empty
            ' result skips parsing, leaving both lists empty, so every article then gets only its
            ' heading in the output.
            httpWebHelper.WebParameter.Add("LS_ID", gv_select_ls_id)

            Dim resultListDt As DataTable
            resultListDt = httpWebHelper.HttpWebRequest   '연혁저장소

            ' The progress bar runs in stages: 5 once the list arrives, 5 to 45 while versions are
            ' parsed, 50 to 70 while articles are traced and 70 to 90 while they are written out.
            LoadingHelper.ProgressBarPerformStep(5, "")
            If Not resultListDt Is Nothing AndAlso resultListDt.Rows.Count > 0 Then
                '법령-목록조회==========================================================================================

                For r As Integer = 0 To resultListDt.Rows.Count - 1
                    Dim rowData As DataRow = resultListDt.Rows(r)
                    Dim ls_id As String = CType(rowData.Item("LS_ID"), String)
                    Dim lsi_seq As String = CType(rowData.Item("LSI_SEQ"), String)
                    Dim ls_nm As String = CType(rowData.Item("LS_NM"), String)    '법령명약칭
                    Dim ancNo As String = CType(rowData.Item("ANC_NO"), String)    '공포번호
                    ' Dates are normalised to "yyyy. M. d." because move-instruction dates found
                    ' later are formatted the same way and compared with these strings for
                    ' equality.
                    Dim ancYd As String = UtilString.fixDateFormat(CType(rowData.Item("ANC_YD"), String), "yyyy. M. d.")    '공포일자
                    Dim ef_yd As String = CType(rowData.Item("EF_YD"), String)    '시행일자
                    Dim filePath As String = CType(rowData.Item("FILE_PATH"), String)
                    Dim ancInfo As String = CType(rowData.Item("ANC_INFO"), String)   '날짜+공포번호+제개정구분
                    Dim lsClsNmFull As String = CType(rowData.Item("LS_CLS_NM_FULL"), String)
                    ' Strips leading zeros from the promulgation number, used only in the progress
                    ' message; "00123" becomes "123" and "000" becomes an empty string.
                    Do While ancNo.Length > 0 And ancNo.IndexOf("0") = 0
                        ancNo = ancNo.Substring(1).Trim
                    Loop

                    ' Example: with 10 history rows, row r = 4 sets the bar to 5 + CInt(40 * 4 /
                    ' 10) = 21 and the message starts with "5/10".
                    LoadingHelper.ProgressBarPerformStep(5 + CInt(40 * r / resultListDt.Rows.Count), r + 1 & "/" & resultListDt.Rows.Count & "「" & gv_select_ls_nm & "」 " & lsClsNmFull & " 제" & ancNo & "호 내용을 분석하고 있습니다.")

                    Dim lawtopTypeTmp As String = CType(rowData.Item("LS_CLS_NM"), String)
                    Dim hocd_desc As String = ""
                    Dim lawTypeTmp As LawType = UtilContents.ConvertStrToLawType(lawtopTypeTmp, hocd_desc)
                    ' A minimal LawViewMainList carries this version's ID, effective date, top
                    ' type, law type and name into parseBodyContextPartList, together with
                    ' LSI_SEQ, EF_YD and FILE_PATH from the same row.
                    Dim lawList As New LawViewMainList
                    lawList.LawViewMainLawDataList.LawSelectEFDate = ef_yd
                    lawList.LawViewMainLawDataList.LawLSID = ls_id
                    lawList.LawViewMainLawDataList.LawTopType = UtilContents.getAbbrLawTopType(CType(rowData.Item("LS_CLS_NM"), String))
                    lawList.LawViewMainLawDataList.LawType = lawTypeTmp
                    lawList.LawViewMainLawDataList.LawName = ls_nm
                    Dim resultPartList As List(Of LawPart) = uReferTHDCMPLawList.parseBodyContextPartList(lawList, ls_id, lsi_seq, ef_yd, filePath)
                    ' A version with no parsed parts is kept as an empty list, which keeps both
                    ' lists aligned with the history rows.
                    If Not resultPartList Is Nothing AndAlso resultPartList.Count > 0 Then
                        bodyContextPartList_gv.Add(resultPartList)
                    Else
                        bodyContextPartList_gv.Add(New List(Of LawPart))
                    End If
                    ancYdList_gv.Add(ancYd)

                Next

            End If

            ' resultHwpCtrl is a scratch editor opened on the COM_TMPT_02 template; all articles
            ' are written here and copied to the displayed editor only at the end, and it is
            ' disposed in Finally whether or not that happens.
            Dim resultHwpCtrl As New FrameWork.HwpControl.LEHwpEdit
            Try
                resultHwpCtrl.UtilHwp.Open(String.Concat(UtilFolder.GetDocFolder(), "\", FrameWork.Resource.RFiles.COM_TMPT_02), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.READ_ONLY, False)

                '본문개정문처리=========================================================================================

                '스타일팩토리객체
                Dim styleFac As New StyleFactory(LawViewType.NONE, LawWorkDetType.NEW_RAW_DATA, Nothing, OutDocumentType.NONE, False)

                LoadingHelper.ProgressBarPerformStep(50, "")
                ' One pass per requested article: write its heading, trace it through all
                ' versions, then render the distinct versions found with their differences
                ' colored.
                For r As Integer = 0 To joIndexList_gv.Count - 1
                    Dim joIndex As String = joIndexList_gv.Item(r)
                    Dim bodyPartOrg As LawPart = Nothing
                    Dim findIndexDesc As String = joIndex
                    Dim indexContents As String = Nothing

                    ' Separates consecutive articles: when the last paragraph already holds text,
                    ' three empty paragraphs are inserted before the next heading, so the first
                    ' heading follows the template directly.
                    resultHwpCtrl.UtilHwp.MoveFileEnd(False)
                    If resultHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                        resultHwpCtrl.UtilHwp.InsertEnter(True)
                        resultHwpCtrl.UtilHwp.InsertEnter(True)
                        resultHwpCtrl.UtilHwp.InsertEnter(True)
                    End If
                    ' The heading is 「law name」 plus the requested designator, styled with style
                    ' 10, justified and set in 14-point font before a new paragraph is started.
                    resultHwpCtrl.UtilHwp.InsertText(String.Concat("「", gv_select_ls_nm, "」 ", joIndex))
                    resultHwpCtrl.UtilHwp.ApplyStyle(10, False)
                    resultHwpCtrl.UtilHwp.MoveParaBegin()
                    resultHwpCtrl.UtilHwp.SelectPara()
                    resultHwpCtrl.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Justify, "")
                    resultHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                    resultHwpCtrl.UtilHwp.MoveParaEnd()
                    resultHwpCtrl.UtilHwp.InsertEnter(True)

                    ' Example: with 4 requested articles, r = 2 sets the bar to 50 + CInt(20 * 2 /
                    ' 4) = 60.
                    LoadingHelper.ProgressBarPerformStep(50 + CInt(20 * r / joIndexList_gv.Count), String.Concat("「", gv_select_ls_nm, "」 ", joIndex, " 조문을 찾고 있습니다."))


                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    '- 변경후 조문의 변경전 조문 분석
                    '-
                    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Dim ancInfoList As New List(Of String)
                    ' These lists grow in step, one entry per distinct version of the article:
                    ' ancInfoList holds the ANC_INFO label, diffPartToCurrentList the plain text
                    ' and bodyPartChangedList the LawPart; ancDateList and jomunchangeNumList
                    ' collect move-instruction dates.
                    Dim diffPartToCurrentList As New List(Of String)
                    Dim bodyPartChangedList As New List(Of LawPart)
                    Dim ancDateList As New List(Of String)
                    Dim jomunchangeNumList As New List(Of String)
                    ' ancDate receives the article designator cut out of a move instruction, and
                    ' later becomes the search designator when the matching date is reached.
                    Dim ancDate As String = ""
                    ' Walks the parsed versions in list order; findIndexDesc and indexContents
                    ' carry over from one version to the next, so each version is compared with
                    ' the text of the last version that produced an entry.
                    For rr As Integer = 0 To bodyContextPartList_gv.Count - 1
                        Dim pBodyPartList As List(Of LawPart) = bodyContextPartList_gv.Item(rr)
                        Dim findedBodyContent As Boolean = False
                        Dim pBodyContents As String = ""
                        Dim pBodyCurDate As String = ""
                        ' The guard keeps pBodyCurDate empty rather than failing if the date list
                        ' were shorter than the version list.
                        If ancYdList_gv.Count > rr Then
                            pBodyCurDate = ancYdList_gv.Item(rr)
                        End If
                        '변경내역(새로운조문)
                        Dim pBodyPartImpl As LawPart = Nothing
                        '조문찾기
                        Dim isExistDiff As Boolean = getBodyContextPart(pBodyPartList, findIndexDesc, indexContents, pBodyPartImpl, pBodyContents)

                        ' A Nothing part means this version has no article under findIndexDesc,
                        ' and the version contributes nothing.
                        If Not pBodyPartImpl Is Nothing Then
                            ' False with a found part means unchanged text. indexContents is only
                            ' set in the branch below, which also appends to the lists, so they
                            ' are non-empty here and Count - 1 is that same text's entry; it is
                            ' overwritten, turning a run of identical versions into one entry
                            ' holding the later row's ANC_INFO and LawPart.
                            If isExistDiff = False Then
                                '변경후조문

                                If resultListDt.Rows.Count > rr Then
                                    ancInfoList(ancInfoList.Count - 1) = CType(resultListDt.Rows(rr).Item("ANC_INFO"), String)   '날짜+공포번호+제개정구분
                                End If
                                '변경전조문(미변경->조문동일)
                                '변경전내용
                                diffPartToCurrentList(diffPartToCurrentList.Count - 1) = indexContents
                                '변경후조문(변경대상문서에서추출된조문)
                                bodyPartChangedList(bodyPartChangedList.Count - 1) = pBodyPartImpl
                                ' Re-checks move dates gathered from earlier versions of this
                                ' article: when one, formatted, equals this version's promulgation
                                ' date, the search switches to the designator held in ancDate for
                                ' the versions that follow.
                                If Not jomunchangeNumList Is Nothing AndAlso jomunchangeNumList.Count > 0 Then
                                    For Each jomunchangeNum As String In jomunchangeNumList
                                        '공포일자 처리
                                        jomunchangeNum = FrameWork.Com.UtilString.fixDateFormat(jomunchangeNum, "yyyy. M. d.")

                                        ancDateList.Add(jomunchangeNum)
                                        If jomunchangeNum = pBodyCurDate Then
                                            findIndexDesc = ancDate
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                ' A found article with blank text produces no entry and leaves
                                ' indexContents unchanged, so the next version is still compared
                                ' with the last non-blank text.
                                If Not pBodyContents Is Nothing AndAlso pBodyContents.Trim.Length > 0 Then

                                    bodyPartOrg = pBodyPartImpl
                                    ' The search continues under the designator carried by the
                                    ' found part itself.
                                    findIndexDesc = pBodyPartImpl.m_indx_symb
                                    '변경후내용
                                    indexContents = pBodyContents
                                    '변경전내용
                                    diffPartToCurrentList.Add(indexContents)
                                    bodyPartChangedList.Add(pBodyPartImpl)

                                    If resultListDt.Rows.Count > rr Then
                                        ancInfoList.Add(CType(resultListDt.Rows(rr).Item("ANC_INFO"), String))   '날짜+공포번호+제개정구분
                                    Else
                                        ' An empty label keeps ancInfoList aligned with the other
                                        ' lists when there is no matching row; the output loop
                                        ' then writes no blue heading for that entry.
                                        ancInfoList.Add("")
                                    End If

                                    '<조번호이동지시문반영
                                    If UtilString.hasMatches(indexContents, FrameWork.Com.PatternDefined.INTENT_PTTN_JO_MOVE_FROM) Then

                                        'Match.Value
                                        'Group(1) : 조문번호설정지시문자열
                                        'Group(4), Group(11), Group(15), Group(20)
                                        'Group(4) : 제번호(앞) (조)
                                        'Group(11) : 제번호(앞) (의)
                                        'Group(15) : 제번호(뒤) (조)
                                        'Group(20) : 제번호(뒤) (의)
                                        Dim jomunchangeList As List(Of String) = UtilString.getMatches(indexContents, FrameWork.Com.PatternDefined.INTENT_PTTN_JO_MOVE_FROM)
                                        ' Takes the first matched instruction with 제 before 에서 and
                                        ' keeps the text between them; for an instruction like
                                        ' "제5조에서 이동" ancDate becomes "제5조".
                                        For Each jomunchangeCmd In jomunchangeList
                                            If jomunchangeCmd.IndexOf("제") >= 0 AndAlso jomunchangeCmd.IndexOf("에서") >= jomunchangeCmd.IndexOf("제") Then
                                                '변경전 조문번호
                                                ancDate = jomunchangeCmd.Substring(jomunchangeCmd.IndexOf("제"), (jomunchangeCmd.IndexOf("에서") - jomunchangeCmd.IndexOf("제"))). _
                                                        Trim
                                                Exit For
                                            End If
                                        Next
                                        '공포일자 처리
                                        If UtilString.hasMatches(indexContents, FrameWork.Com.PatternDefined.DATE_YMD_PATTERN_LIST) AndAlso
                                            pBodyCurDate.Trim.Length > 0 Then

                                            ' Only lines of the article text that contain one of
                                            ' the matched instructions are scanned for dates, and
                                            ' the dates found are appended to jomunchangeNumList,
                                            ' which still holds those collected from earlier
                                            ' versions of this article.
                                            Dim jomunchangeArry As String() = indexContents.Split(FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                                            For j As Integer = 0 To jomunchangeArry.Length - 1
                                                Dim jomunchangeCmd As String = jomunchangeArry(j)
                                                For Each jomunchangeCmd2 In jomunchangeList
                                                    If jomunchangeCmd.IndexOf(jomunchangeCmd2) >= 0 Then
                                                        jomunchangeNumList.AddRange(UtilString.getMatches(jomunchangeCmd, FrameWork.Com.PatternDefined.DATE_YMD_PATTERN_LIST))
                                                    End If

                                                Next
                                            Next

                                            ' Looks for a collected date that, once formatted,
                                            ' equals this version's promulgation date; each date
                                            ' checked before the match is also recorded in
                                            ' ancDateList.
                                            Dim findedAncDateInJomun As Boolean = False
                                            For Each jomunchangeNum As String In jomunchangeNumList
                                                '공포일자 처리
                                                jomunchangeNum = FrameWork.Com.UtilString.fixDateFormat(jomunchangeNum, "yyyy. M. d.")
                                                ancDateList.Add(jomunchangeNum)

                                                If jomunchangeNum = pBodyCurDate Then
                                                    findedAncDateInJomun = True
                                                    Exit For
                                                End If
                                            Next

                                            '찾는날짜가 존재하면 찾는날짜 이전에 조문번호를 찾는다.
                                            If findedAncDateInJomun Then
                                                ' On a match the search designator is rebuilt from
                                                ' the digits of each move instruction in turn, so
                                                ' the last instruction with digits wins: if
                                                ' getMatchDigits returns 3 and 2 the designator
                                                ' becomes 제3조의2, and a lone 7 gives 제7조.
                                                ancDateList.Clear()
                                                '변경조문번호 처리
                                                For Each jomunchangeCmd In jomunchangeList
                                                    '조문번호 처리
                                                    Dim joSeqList As List(Of Integer) = FrameWork.Com.UtilString.getMatchDigits(jomunchangeCmd)
                                                    If joSeqList.Count > 0 Then
                                                        '변경조문번호 처리
                                                        findIndexDesc = "제" & joSeqList.Item(0) & "조"
                                                        If joSeqList.Count > 1 Then
                                                            findIndexDesc = findIndexDesc & "의" & joSeqList.Item(1)
                                                        End If
                                                    End If
                                                Next
                                            End If


                                        End If
                                    End If

                                End If
                            End If

                        End If
                    Next

                    ' Example: with 4 requested articles, r = 2 sets the bar to 70 + CInt(20 * 2 /
                    ' 4) = 80.
                    LoadingHelper.ProgressBarPerformStep(70 + CInt(20 * r / joIndexList_gv.Count), String.Concat("「", gv_select_ls_nm, "」 ", joIndex, " 조문내용을 문서로 작성하고 있습니다."))

                    '=================================================================================================
                    If diffPartToCurrentList.Count > 0 Then
                        Dim requestHwpCtrl As FrameWork.HwpControl.LEHwpEdit = Nothing
                        Dim targetHwpCtrl As FrameWork.HwpControl.LEHwpEdit = Nothing

                        ' Two per-article editors hold the original and new side of each
                        ' comparison; both are disposed in Finally even if analysis or rendering
                        ' throws.
                        Try
                            '처리 대상 목록을 변경번호로 미리처리한 후 
                            Dim revCore As RevCoreData = Nothing
                            Dim LawRev As LawEditor.Biz.Diff.RevisionAnalyzer = Nothing

                            Dim diffChangedPartList As New List(Of String)
                            requestHwpCtrl = New FrameWork.HwpControl.LEHwpEdit
                            targetHwpCtrl = New FrameWork.HwpControl.LEHwpEdit

                            '이력저장데이터구조준비========================================================================================
                            LawRev = New LawEditor.Biz.Diff.RevisionAnalyzer
                            ' One DIFF_INT RevCoreData is reused for every adjacent pair; its part
                            ' lists and command group list are cleared before each analysis so
                            ' results from the previous pair are not mixed in.
                            revCore = New RevCoreData()
                            revCore.m_rev_type = LawRevType.DIFF_INT
                            revCore.m_view_type = LawViewType.NONE
                            revCore.m_body_ctxt_data = New bodyContextData

                            revCore.m_body_ctxt_data.OriginalPart = New bodyPartContexts
                            revCore.m_body_ctxt_data.ModifiedPart = New bodyPartContexts
                            revCore.m_body_ctxt_data.OriginalPart.PartLawList = New List(Of LawPart)
                            revCore.m_body_ctxt_data.ModifiedPart.PartLawList = New List(Of LawPart)
                            '=============================================================================================================
                            For idx As Integer = 0 To diffPartToCurrentList.Count - 1
                                requestHwpCtrl.UtilHwp.Clear()
                                requestHwpCtrl.UtilHwp.Open(String.Concat(UtilFolder.GetDocFolder(), "\", FrameWork.Resource.RFiles.COM_TMPT_02), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.READ_ONLY, False)

                                ' The first version has no predecessor, so it is only inserted and
                                ' styled through styleFac, without difference marks.
                                If idx = 0 Then
                                    requestHwpCtrl.UtilHwp.InsertText(diffPartToCurrentList.Item(0))
                                    '변경전내용
                                    Dim lawCtxtContents As String = styleFac.onStyleHwp(requestHwpCtrl.UtilHwp.GetData(False), True)
                                    requestHwpCtrl.UtilHwp.SetData(lawCtxtContents, False)
                                    '변경전처리대상문자열
                                    diffChangedPartList.Add(requestHwpCtrl.UtilHwp.GetData(False))
                                Else

                                    If bodyPartChangedList.Count <= idx Then
                                        Exit For
                                    End If

                                    ' clearDiff removes marks left by an earlier analysis; a
                                    ' middle part takes part in two comparisons, first as the
                                    ' modified side and then as the original side.
                                    bodyPartChangedList.Item(idx - 1).clearDiff()
                                    bodyPartChangedList.Item(idx).clearDiff()
                                    revCore.m_body_ctxt_data.OriginalPart.PartLawList.Clear()
                                    revCore.m_body_ctxt_data.ModifiedPart.PartLawList.Clear()
                                    If revCore.m_body_ctxt_data.m_rev_grp_list Is Nothing Then
                                        revCore.m_body_ctxt_data.m_rev_grp_list = New List(Of RevCommandGroup)
                                    End If
                                    revCore.m_body_ctxt_data.m_rev_grp_list.Clear()

                                    revCore.m_body_ctxt_data.OriginalPart.PartLawList.Add(bodyPartChangedList.Item(idx - 1))
                                    revCore.m_body_ctxt_data.ModifiedPart.PartLawList.Add(bodyPartChangedList.Item(idx))
                                    ' analyzeDiff fills LawRev.m_revv_law_list, whose first entry
                                    ' decides below whether this pair is rendered with coloring.
                                    LawRev.analyzeDiff(revCore)
                                    '변경전내용
                                    If Not revCore Is Nothing AndAlso
                                        Not revCore.m_body_ctxt_data Is Nothing AndAlso
                                        Not revCore.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                                        revCore.m_body_ctxt_data.OmitModifiedLaw.Clear()
                                    End If

                                    ' The original side starts from the stored entry for idx-1,
                                    ' which for idx of 2 or more is the colored output of the
                                    ' previous comparison when that pair differed.
                                    If diffChangedPartList.Count > idx - 1 Then
                                        requestHwpCtrl.UtilHwp.SetData(diffChangedPartList.Item(idx - 1), False)
                                    Else
                                        requestHwpCtrl.UtilHwp.InsertText(diffPartToCurrentList.Item(idx - 1))
                                        requestHwpCtrl.UtilHwp.SetData(styleFac.onStyleHwp(requestHwpCtrl.UtilHwp.GetData(False), True), False)

                                    End If
                                    '변경후내용
                                    targetHwpCtrl.UtilHwp.Clear()
                                    ' The new side is reopened on the template for every pair and
                                    ' gets the plain text of version idx, styled the same way as
                                    ' entry 0.
                                    targetHwpCtrl.UtilHwp.Open(String.Concat(UtilFolder.GetDocFolder(), "\", FrameWork.Resource.RFiles.COM_TMPT_02), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.READ_ONLY, False)
                                    targetHwpCtrl.UtilHwp.InsertText(diffPartToCurrentList.Item(idx))
                                    targetHwpCtrl.UtilHwp.SetData(styleFac.onStyleHwp(targetHwpCtrl.UtilHwp.GetData(False), True), False)
                                    '변경분석/문서처리=================================================================================================
                                    '변경부분존재할경우
                                    If LawRev.m_revv_law_list.Count > 0 AndAlso (LawRev.m_revv_law_list.Item(0).m_is_diff Or LawRev.m_revv_law_list.Item(0).m_has_child_diff) Then
                                        '>>변경된본문내용이존재할경우변경후문서의변경된조문앞에선행조문 내용 
                                        Dim diffDetailHtml As String = ""
                                        Dim targetDetailHtml As String = ""
                                        ' The original side is colored with a DOC_RAW_DATA parser
                                        ' and the new side with a NEW_RAW_DATA parser, both taken
                                        ' from the same analysed revCore.
                                        Dim diffDocumentParser As DocumentParser = revCore.getDocumentParser(LawWorkDetType.DOC_RAW_DATA, LawViewType.NONE, True)
                                        Dim targetDocumentParser As DocumentParser = revCore.getDocumentParser(LawWorkDetType.NEW_RAW_DATA, LawViewType.NONE, True)

                                        diffDetailHtml = diffDocumentParser.updateColoring(requestHwpCtrl.UtilHwp.GetData(False), True, False)
                                        targetDetailHtml = targetDocumentParser.updateColoring(targetHwpCtrl.UtilHwp.GetData(False), True, False)
                                        '변경된 조문 HTML 설정
                                        If diffChangedPartList.Count > idx - 1 Then
                                            diffChangedPartList.Item(idx - 1) = diffDetailHtml
                                        End If
                                        '변경후 조문 HTML 설정
                                        diffChangedPartList.Add(targetDetailHtml)
                                    Else
                                        '변경없음
                                        diffChangedPartList.Add(targetHwpCtrl.UtilHwp.GetData(False))
                                    End If

                                    '=================================================================================================================

                                End If

                            Next
                            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            '변경문서출력
                            For idx As Integer = 0 To diffChangedPartList.Count - 1

                                ' Each entry with a non-blank ANC_INFO gets a left-aligned blue
                                ' 11-point label paragraph; the color is reset to black before the
                                ' version's content is inserted.
                                If ancInfoList.Count > idx AndAlso Not ancInfoList.Item(idx) Is Nothing AndAlso ancInfoList.Item(idx).Trim.Length > 0 Then
                                    resultHwpCtrl.UtilHwp.InsertEnter(True)
                                    resultHwpCtrl.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Left, "")
                                    resultHwpCtrl.UtilHwp.InsertText(ancInfoList.Item(idx))
                                    resultHwpCtrl.UtilHwp.ApplyStyle(10, False)
                                    resultHwpCtrl.UtilHwp.MoveParaBegin()
                                    resultHwpCtrl.UtilHwp.SelectPara()

                                    resultHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                                    resultHwpCtrl.UtilHwp.hwpCtrlSetFont(11, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2, False, False, False, "")
                                    resultHwpCtrl.UtilHwp.MoveParaEnd()
                                    resultHwpCtrl.UtilHwp.InsertEnter(True)
                                    resultHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                                End If
                                ' After each inserted version the cursor is moved to the end of
                                ' the file so the next label and version follow it.
                                resultHwpCtrl.UtilHwp.InsertData(diffChangedPartList.Item(idx))
                                resultHwpCtrl.UtilHwp.MoveFileEnd(False)
                                resultHwpCtrl.UtilHwp.MoveParaEnd()
                                resultHwpCtrl.UtilHwp.InsertEnter(True)
                            Next

                            resultHwpCtrl.UtilHwp.MoveFileEnd(False)
                            resultHwpCtrl.UtilHwp.MoveParaEnd()
                        Catch ex As Exception
                            Throw ex
                        Finally
                            If Not requestHwpCtrl Is Nothing Then requestHwpCtrl.Dispose()
                            If Not targetHwpCtrl Is Nothing Then targetHwpCtrl.Dispose()

                        End Try
                    End If
                Next
                ' The displayed editor is replaced in one SetData call only after every article
                ' has been written; an exception before this point leaves the previous result on
                ' screen.
                resultHwpCtrl_FormFix.UtilHwp.SetData(resultHwpCtrl.UtilHwp.GetData(False), False)

            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
                resultHwpCtrl.Dispose()
            End Try

            ' The bar is set to 70 with a final message just before Finally closes the loading
            ' window.
            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(70, "개정이력간 문서내용을 분석하고 있습니다.")
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            '로딩창 종료 
            FrameWork.Com.LoadingHelper.LoadingClose()
        End Try

    End Sub

    Public Sub updateBodyHwp(indexDesc As String, _
                              foundBodyPartList As List(Of LawPart), _
                              ancInfoList As List(Of String))

        Try
        Catch ex As Exception
            FrameWork.Com.UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one tree node's articles to requestHwpCtrl: columns 1 to 5 give the articles, law
    ''' name, promulgation date, effective date and text to mark, and column 0 gives the title. Each
    ''' article's contents are fetched through a new uContentsDetailSearch, then written after a
    ''' styled title, on a new page when the editor already has text.
    ''' </summary>
    Public Sub updateNodeToHwp(requestHwpCtrl As FrameWork.HwpControl.LEHwpEdit, ByVal reqNode As TreeListNode)
        Dim jo_num As String = reqNode.GetDisplayText(1)      '조문
        Dim ls_nm As String = reqNode.GetDisplayText(2)     '법령
        Dim anc_yd As String = reqNode.GetDisplayText(3)     '공포일
        Dim ef_yd As String = reqNode.GetDisplayText(4)     '시행일
        Dim ls_ctxt_seq As String = reqNode.GetDisplayText(0)     '법령본문이력순번
        Dim item_data_path = reqNode.GetDisplayText(5)
        Dim content_title As New List(Of String)
        Dim content_res As String()

        Dim revision_ctxt As String = ""
        Dim in_jo_num As String = ""

        Dim uContentsDetailSearch As uContentsDetailSearch = New uContentsDetailSearch(Me.ParentForm)

        Dim num_arry As String() = jo_num.Split(New Char() {","c}) '문자열 배열을 구한다
        Dim sa_jo As String() = item_data_path.Split(New Char() {"#"c})
        Dim content As String = ""

        ' Example: column 0 "1「민법」 제3조" becomes "민법"; when 「 or 」 is missing, that side of the
        ' text is kept unchanged.
        If ls_ctxt_seq.Length > 0 AndAlso ls_ctxt_seq.IndexOf("「") >= 0 Then ls_ctxt_seq = ls_ctxt_seq.Substring(ls_ctxt_seq.IndexOf("「") + 1)
        If ls_ctxt_seq.Length > 0 AndAlso ls_ctxt_seq.IndexOf("」") >= 0 Then ls_ctxt_seq = ls_ctxt_seq.Substring(0, ls_ctxt_seq.IndexOf("」"))

        '데이터
        For i As Integer = 0 To num_arry.Length - 1
            Dim num = num_arry(i)   '문자열 배열의 항목을 변수 num에 대입
            ' "제3조(목적)" becomes "제3조"; a "(" at position 0 is left in place because the test
            ' requires an index greater than 0.
            If num.IndexOf("(") > 0 Then
                num = num.Substring(0, num.IndexOf("(")).Trim
            End If

            If in_jo_num.Trim.Length > 0 Then in_jo_num = in_jo_num.Trim & ", "
            in_jo_num &= num.Trim

            ' content_res and revision_ctxt are read after the call as its results; the non-blank
            ' revision texts of all articles are joined with commas into content.
            uContentsDetailSearch.updateSelectedOriginalContents(ls_nm, anc_yd, ef_yd, "BODY", num.Trim, content_res, revision_ctxt, False)

            If revision_ctxt.Trim.Length > 0 Then
                If content.Trim.Length > 0 Then content &= ","
                content &= revision_ctxt.Trim
            End If

            For Each content_itm As String In content_res
                ' The i-th "#"-separated piece of column 5 is wrapped in mark tag pair 5 only
                ' within the contents of the i-th article; articles beyond the number of pieces
                ' stay unmarked.
                If i < sa_jo.Length Then
                    content_itm = content_itm.Replace(sa_jo(i), RevisionResouce.REV_MARKTAG_PAIR(5, 0) & sa_jo(i) & RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                End If
                content_title.Add(content_itm)
            Next
        Next

        ' A non-empty editor gets a new page first, so each node's output starts on its own page.
        If requestHwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
            requestHwpCtrl.UtilHwp.MoveFileEnd(False)
            requestHwpCtrl.UtilHwp.addNewPage(True)
        End If
        requestHwpCtrl.UtilHwp.InsertText(ls_ctxt_seq)

        requestHwpCtrl.UtilHwp.MoveParaBegin()
        requestHwpCtrl.UtilHwp.SelectPara()
        ' The title paragraph gets style 11, black 12-point font and is followed by two empty
        ' paragraphs before the article contents.
        requestHwpCtrl.UtilHwp.ApplyStyle(11, False)
        requestHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
        requestHwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2, False, False, False, "")
        requestHwpCtrl.UtilHwp.MoveParaEnd()
        requestHwpCtrl.UtilHwp.InsertEnter(True)
        requestHwpCtrl.UtilHwp.InsertEnter(True)

        uContentsDetailSearch.updateHwpData(requestHwpCtrl, "BODY", content_title.ToArray, content)

    End Sub


    Private Sub txt_joIndexDesc_keyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_joIndexDesc.KeyUp
        ' Enter in the article field starts a search only when the field has non-blank text.
        If e.KeyCode = System.Windows.Forms.Keys.Enter And txt_joIndexDesc.Text.Trim.Length > 0 Then
            findRefer()
        End If
    End Sub
#End Region

#End Region

#Region "EventControl"
    Private Sub txt_lawName_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles txt_lawName.EditValueChanged
        ' Any change to the law name clears the selected ID, so a typed name must be confirmed
        ' through the popup and selectLaw before a search can run.
        gv_select_ls_id = ""
    End Sub

    Private Sub btn_findRefer_Click(sender As System.Object, e As System.EventArgs) Handles btn_findRefer.Click
        findRefer()
    End Sub

    Private Sub tree_referLawList_RowStyle(sender As System.Object, e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs)

        '제/개정 Node 스타일 다르게 변경
        If e.Node.ParentNode Is Nothing Then
            ' Root nodes, those without a parent, get a yellow background and bold 11-point 굴림;
            ' all other nodes get 9-point 굴림.
            e.Appearance.BackColor = Color.Yellow
            e.Appearance.Font = New System.Drawing.Font("굴림", 11.0!, System.Drawing.FontStyle.Bold)
        Else
            e.Appearance.Font = New Font("굴림", 9)
        End If
    End Sub


    Private Sub btn_findLaw_Click(sender As Object, e As EventArgs) Handles btn_findLaw.Click
        openLawSelectPop()
    End Sub


    Private Sub txt_lawName_keyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_lawName.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' A name shorter than two characters after trimming is rejected with a message and the
            ' popup is not opened.
            If txt_lawName.Text.Trim.Length < 2 Then
                FrameWork.Com.MessageHelper.openMessageBox("검색어를 2자이상으로 입력하세요.")
                Exit Sub
            End If
            openLawSelectPop()
        End If
    End Sub


#End Region

#Region "저장(.hwpx)"
    Private Sub btnSaveHwp_Click(sender As System.Object, e As System.EventArgs) Handles btn_saveHwp.Click
        saveHwp()
    End Sub

    Private Sub saveHwp()
        Try
            saveFD.Filter = FrameWork.Com.UtilUI.FilterString(UtilUI.FilterType.ORG_TARGET_DOC)
            ' The save name is the default built by selectLaw plus .hwpx; before any law is
            ' selected that default is an empty string.
            saveFD.FileName = String.Concat(defaultFileName_gv, ".hwpx")
            ' Saving proceeds only when UtilUI.SaveFile returns DialogResult.OK, and the path
            ' saved to is whatever saveFD.FileName holds after this call.
            If UtilUI.SaveFile(saveFD.FileName, UtilUI.FilterType.ORG_TARGET_DOC, saveFD.FileName, Nothing) <> DialogResult.OK Then
                Exit Sub
            End If
            ' The displayed editor is saved, not the scratch one, so the file holds the result of
            ' the last completed search.
            resultHwpCtrl_FormFix.UtilHwp.SaveAs(saveFD.FileName)

            If saveFD.FileName.Length > 0 Then
                ' The saved file is opened with the program the shell associates with its
                ' extension.
                System.Diagnostics.Process.Start(saveFD.FileName)
            End If

        Catch ex As Exception
            ' Save failures are logged and a message is shown to the user.
            FrameWork.Com.UtilLog.DateLog(ex)
            FrameWork.Com.MessageHelper.openMessageBox("문서를 저장하지 못했습니다.")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' 조문찾기
    ''' </summary>
    ''' <param name="contextPartList"></param>
    ''' <param name="findIndexDesc"></param>
    ''' <param name="requestIndexContents"></param>
    ''' <param name="foundBodyPart"></param>
    ''' <param name="foundBodyContents"></param>
    ''' <returns>요청한조문내용과 검색된 조문내용이 다르면 True / 요청한 조문내용이 검색된 조문과 동일하면 False</returns>
    ''' <remarks></remarks>
    Public Function getBodyContextPart(ByVal contextPartList As List(Of LawPart), ByVal findIndexDesc As String, ByVal requestIndexContents As String, ByRef foundBodyPart As LawPart, ByRef foundBodyContents As String) As Boolean

        ' Scans the parts in order and acts only on the first whose m_indx_symb equals
        ' findIndexDesc exactly. Without request contents it returns True; otherwise True only
        ' when the texts differ after normalisation. Both outputs are set whenever a part matches,
        ' even when False is returned, and are left untouched when none matches.
        For Each contextPart As LawPart In contextPartList
            If findIndexDesc.Equals(contextPart.m_indx_symb) Then
                If requestIndexContents Is Nothing OrElse requestIndexContents.Trim.Length = 0 Then
                    ' The part's text goes through the same three steps in both branches:
                    ' LAW_CONT_DESC, CheckQMark.updatePlain and updateSpecCharsText, so outputs
                    ' from both branches are comparable.
                    foundBodyContents = IndexParser.LAW_CONT_DESC(contextPart, True, LawRevPartArea.NONE)
                    foundBodyContents = FrameWork.HwpControl.CheckQMark.updatePlain(foundBodyContents)
                    foundBodyContents = UtilString.updateSpecCharsText(foundBodyContents, Nothing)

                    foundBodyPart = contextPart
                    Return True
                Else
                    Dim bodyContent As String = IndexParser.LAW_CONT_DESC(contextPart, True, LawRevPartArea.NONE)

                    bodyContent = FrameWork.HwpControl.CheckQMark.updatePlain(bodyContent)
                    bodyContent = UtilString.updateSpecCharsText(bodyContent, Nothing)
                    foundBodyContents = bodyContent
                    foundBodyPart = contextPart
                    ' Only the comparison copy is stripped of what removeRevisionHistory removes
                    ' and of doubled spaces; foundBodyContents keeps the full text. Example: texts
                    ' differing only in those parts compare equal and the method returns False.
                    Dim bodyWithoutHistory As String = UtilString.removeRevisionHistory(bodyContent)
                    bodyContent = UtilString.TrimDblSpace(bodyWithoutHistory).Trim

                    Dim requestWithoutHistory As String = UtilString.removeRevisionHistory(requestIndexContents)
                    ' The request text is normalised the same way; requestIndexContents is ByVal,
                    ' so the caller's indexContents is not changed.
                    requestIndexContents = UtilString.TrimDblSpace(requestWithoutHistory).Trim

                    '=========================================================================================================
                    If bodyContent.Equals(requestIndexContents) Then
                        Return False
                    Else
                        '찾았음
                        Return True
                    End If
                End If
            End If
        Next

        ' No matching part also returns False, the same as unchanged text; callers tell the two
        ' apart by foundBodyPart staying Nothing.
        Return False

    End Function

    
End Class
