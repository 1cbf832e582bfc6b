' Finds, for each target article the user types, the articles in the selected law and in its
' related working laws that refer to it, and shows the counts as a two-level tree. findRefer
' checks the input and clears the shared per-search lists. It then parses the article text,
' creates one empty result list per article, and runs findReferLaw either inline or through
' ThreadHelper. findReferLaw fetches the selected law's history row and the table of related laws,
' and scans bodies, attached tables and forms by each law's rank relative to the selected one.
' findRefer then reads gv_indexDescReferList, index-aligned with gv_joIndexList, to build the tree
' and the total line.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Threading
Partial Public Class uReferTHDCMPLawList
    Inherits System.Windows.Forms.UserControl

#Region "변수선언"

    '참조참조목록

    '대상조문목록

    '법령명리스트

    '본문Part리스트 모음

    '부칙'별표'서식'자료 응용데이터테이블 모음

#End Region

#Region "대상조문 참조찾기 "

    ''' <summary>
    ''' Validation failures return before the Try block, so the button state and the loading dialog
    ''' are left untouched. The search and the tree building only run once a law, a target text and
    ''' at least one scope are present.
    ''' </summary>
    Private Sub findRefer()
        ' When the trimmed selected law name and the trimmed target text differ, the selection
        ' popup opens first. The checks below then run against whatever selection exists after it
        ' closes.
        If Not gv_select_ls_nm.Trim.Equals(txt_joIndexDesc.Text.Trim) Then
            openLawSelectPop()
        End If

        If gv_select_ls_id.Trim = "" Then
            MessageBox.Show("법령을 선택하세요", "법령안편집기")
            Return
        End If

        If txt_joIndexDesc.Text.Trim = "" Then
            MessageBox.Show("대상조문을 입력하세요", "법령안편집기")
            Return
        End If

        ' Requires at least one of body, attached table (AT) or form (FM). findReferLaw divides by
        ' the number of checked boxes when it computes progress.
        If cb_selectBody.Checked = False And cb_selectAT.Checked = False And cb_selectFM.Checked = False Then
            MessageBox.Show("적용대상을 선택하세요", "법령안편집기")
            Return
        End If

        Try

            '참조찾기버튼 사용금지
            btn_findRefer.Enabled = False
            ' All shared lists are cleared together so results from an earlier search cannot mix
            ' in. gv_lawNameList also decides in findReferLaw whether a law's parts and tables are
            ' stored, so leaving stale names would suppress them.
            gv_indexDescReferList.Clear()

            gv_joIndexList.Clear()
            bodyContextPartList_gv.Clear()
            gv_lawNameList.Clear()
            bylTableDataList_gv.Clear()

            ' The order of this parsed list sets the numbering and order of the top-level tree
            ' nodes.
            gv_joIndexList = parseJoIndexList(txt_joIndexDesc.Text)

            ' Creates one empty result list per target article, so index i of
            ' gv_indexDescReferList lines up with gv_joIndexList(i). For example, three parsed
            ' articles give three empty lists.
            For i = 0 To gv_joIndexList.Count - 1 Step 1
                Me.gv_indexDescReferList.Add(New List(Of IndexReferData))
            Next

            '쓰레드로 참조정보 생성
            If LawEditorProgramInfo.isPossibletoUseThread = False Then
                findReferLaw()
            Else
                ' With threads allowed, findReferLaw runs through ThreadHelper on the parent form.
                ' IsThreadWait is set to True before starting, and the code below reads the
                ' results directly afterward.
                Dim threadHelper = New ThreadHelper(Me.parentForm_, New ThreadHelper.DgWorkFunction(AddressOf findReferLaw))
                threadHelper.IsThreadWait = True
                threadHelper.AnalyzerWorkStart()
            End If

            ' The delegate is kept for the end, where the summary text is posted to requestForm.
            Dim d As DGSetTotList = New DGSetTotList(AddressOf SetTotList)

            tree_referLawList.Nodes.Clear()
            ' BeginUnboundLoad and EndUnboundLoad wrap the node appends, so the DevExpress tree
            ' list rebuilds once instead of once per node.
            tree_referLawList.BeginUnboundLoad()

            Dim totalCount As Integer = 0
            Dim totalCntjo As Integer = 0
            For sheetIdx = 0 To gv_joIndexList.Count - 1 Step 1

                Dim jocnt As Integer = 0
                Dim docu_cnt As Integer = 0

                ' The bounds and Nothing checks let a missing or short result list count as zero
                ' laws instead of throwing.
                If sheetIdx < gv_indexDescReferList.Count AndAlso gv_indexDescReferList(sheetIdx) IsNot Nothing Then
                    docu_cnt = gv_indexDescReferList(sheetIdx).Count
                End If

                If sheetIdx < gv_indexDescReferList.Count AndAlso gv_indexDescReferList(sheetIdx) IsNot Nothing Then
                    For Each refer In gv_indexDescReferList(sheetIdx)
                        If refer.request_index.Trim.Length > 0 Then
                            ' The article count for a law is the number of comma-separated entries
                            ' in request_index. For example, "a,b,c" counts 3, and a blank value
                            ' counts 0.
                            jocnt += refer.request_index.Split(",").Length
                        End If
                    Next
                End If

                totalCntjo += jocnt
                totalCount += docu_cnt

                Dim parentNode As TreeListNode = Nothing

                Dim title As String = ""
                ' For article "A" with 2 laws and 5 referring articles, the title is "A - 2개 법령
                ' (5개 조문)". With no articles, the parenthesised part is left off.
                title = String.Format("{0} - {1}개 법령", gv_joIndexList(sheetIdx), docu_cnt)
                If jocnt > 0 Then
                    title &= String.Format(" ({0}개 조문)", jocnt)
                End If

                ' The six values fill the tree's columns. The last four stay blank on parent rows
                ' because they hold ls_id parts and the error text on child rows.
                Dim obj As Object() = {String.Format("{0}. 「{1}」", sheetIdx + 1, gv_select_ls_nm.Trim), title, "", "", "", ""}


                ' Passing Nothing as the parent makes each article a root node, and pnode collects
                ' that article's laws.
                Dim pnode = tree_referLawList.AppendNode(obj, parentNode)

                If sheetIdx < gv_indexDescReferList.Count AndAlso gv_indexDescReferList(sheetIdx) IsNot Nothing Then
                    For Each referdata In gv_indexDescReferList(sheetIdx)
                        Dim ref_cnt As Integer = 0
                        If referdata.request_index.Trim.Length > 0 Then
                            ref_cnt = referdata.request_index.Split(",").Length
                        End If

                        Dim ls_id() As String
                        Dim revid As String
                        Dim anc_no As String
                        Dim anc_yd As String

                        ' ls_id is split on underscores into revid, anc_no and anc_yd in that
                        ' order. For example, "p_q" gives revid p and anc_no q and leaves anc_yd
                        ' unset, and an empty ls_id sets none of them.
                        If referdata.ls_id IsNot Nothing AndAlso referdata.ls_id.Trim.Length > 0 Then
                            ls_id = referdata.ls_id.Split("_")
                            If ls_id.Length > 0 Then
                                revid = ls_id(0)
                            End If
                            If ls_id.Length > 1 Then
                                anc_no = ls_id(1)
                            End If
                            If ls_id.Length > 2 Then
                                anc_yd = ls_id(2)
                            End If
                        End If

                        Dim error_desc As String = referdata.error_desc


                        ' Each child row shows the law name with its article count, the raw
                        ' request_index, the three ls_id parts and the error description.
                        Dim nodeValues As Object() = {String.Format("「{0}」 - {1}개 조문", referdata.law_name.Trim, ref_cnt), referdata.request_index, revid, anc_no, anc_yd, error_desc}

                        tree_referLawList.AppendNode(nodeValues, pnode)

                    Next
                End If
            Next

            tree_referLawList.ExpandAll()
            tree_referLawList.EndUnboundLoad()

            ' For 3 laws and 7 articles the summary is "3개 법령 (7개 조문)". When no law was found,
            ' only "0개 법령" is shown.
            Dim totCntStr As String = String.Format("{0}개 법령", totalCount)
            If totalCount > 0 Then
                totCntStr &= String.Format(" ({0}개 조문)", totalCntjo)
            End If

            ' BeginInvoke queues SetTotList on requestForm's thread and returns without waiting
            ' for it to run.
            Me.requestForm.BeginInvoke(d, New Object() {totCntStr})

        Catch ex As Exception
            ' The exception is rethrown to the caller, and the Finally block still runs first.
            Throw ex
        Finally
            ' Runs whether the search succeeded or threw, so the loading dialog is closed and the
            ' button is usable again.
            LoadingHelper.LoadingClose()
            btn_findRefer.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Does the actual reference search. It first handles the selected law (body, then AT and FM
    ''' when checked) and keeps its results as the reference source. It then walks each working-law
    ''' row and chooses per row whether to search that row's own text or to reuse the selected law's
    ''' results. Exceptions inside one row are logged and the loop moves on.
    ''' </summary>
    Private Sub findReferLaw()
        Try
            ' Opens the loading dialog with an initial step, which later ProgressBarPerformStepAdd
            ' calls advance.
            LoadingHelper.NowLoading("상하위조문 검색 연결정보", "법령내 인용중인 상하위 참조조문 연결정보를 분석중입니다.", True, True)
            LoadingHelper.ProgressBarPerformStepAdd(2, "")


            ' This counts the checked scopes, from 1 to 3. findReferLaw is only started after at
            ' least one box is checked, so the divisor is never zero. With two scopes and
            ' currentCnt 1, endLoadingRate is 100 * 1 / 2 = 50.
            Dim total_count As Integer = 0

            If cb_selectBody.Checked Then
                total_count += 1
            End If

            If cb_selectAT.Checked Then
                total_count += 1
            End If

            If cb_selectFM.Checked Then
                total_count += 1
            End If

            ' currentCnt is the 1-based position of the scope being scanned among the checked
            ' scopes. It is reset for every working-law row.
            Dim currentCnt As Integer = 1

            Dim refWebHelper As HttpWebHelper

            '법령부칙별표서식자료 응용데이터테이블
            Dim lawViewList As New LawViewMainList

            '파일로드 유틸
            Dim dataload As New FileServerLoadUtil(lawViewList)

            '시행법령이력데이터
            Dim rbyLawDt As DataTable

            '작업용법령데이터
            Dim rcLawDt As DataTable

            '참조참조목록
            Dim referLawList As List(Of IndexReferData) = Nothing

            '######################################
            '0. 수정 대상법령의 법령ID, 법령일련번ㅎ, 시행일자, 법령명 추출
            refWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.시행법령이력데이터)
            ' Fetches the history data for the selected law, and only its first row is used below.
            refWebHelper.WebParameter.Add("LS_ID", gv_select_ls_id)
            rbyLawDt = refWebHelper.HttpWebRequest

            LoadingHelper.ProgressBarPerformStepAdd(1, String.Format("「{0}」 에서 참조하는 조문을 분석하고 있습니다.", gv_select_ls_nm))


            '######################################
            '1. 작업용본문전체문자열 구한다. 
            refWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.작업용법령데이터)
            refWebHelper.WebParameter.Add("LS_ID", gv_select_ls_id)
            ' This first RevCoreData is built on an empty view list. It is replaced inside the If
            ' block when a history row exists, and the later reference checkers read from
            ' coreData.
            Dim coreData As New RevCoreData(lawViewList)
            rcLawDt = refWebHelper.HttpWebRequest

            Dim bodyContextPartList As List(Of LawPart)
            Dim referIndexList As List(Of IndexReferData)
            Dim referAttIndexList As List(Of List(Of IndexReferData))
            Dim referFMIndexList As List(Of List(Of IndexReferData))

            Dim revLawTopType As LawType = Nothing

            referAttIndexList = New List(Of List(Of IndexReferData))
            referFMIndexList = New List(Of List(Of IndexReferData))

            ' Without a history row the selected law is not scanned. referLawList then stays
            ' Nothing, and the AT and FM result lists stay empty.
            If rbyLawDt IsNot Nothing AndAlso rbyLawDt.Rows.Count > 0 Then
                Dim rByItem = rbyLawDt.Rows(0)
                Dim rByLS_ID As String = rByItem("LS_ID")
                Dim rByLSI_SEQ As String = rByItem("LSI_SEQ")
                Dim rByLS_NM As String = rByItem("LS_NM")
                Dim rByANC_NO As String = rByItem("ANC_NO")
                Dim rByANC_YD As String = rByItem("ANC_YD")
                Dim rByEF_YD As String = rByItem("EF_YD")
                Dim rByFILE_PATH As String = rByItem("FILE_PATH")

                Dim rByLawTypeStr As String = rByItem("LS_CLS_NM")
                Dim rByLawShtTypeStr = ""
                ' The rank parsed from LS_CLS_NM, stored in revLawTopType, is compared with each
                ' row's rank later to choose the search direction.
                revLawTopType = UtilContents.ConvertStrToLawType(rByLawTypeStr, rByLawShtTypeStr)

                '법령Type수정
                lawViewList = New LawViewMainList
                lawViewList.LawViewMainLawDataList.LawSelectEFDate = rByEF_YD
                lawViewList.LawViewMainLawDataList.LawLSID = rByLS_ID

                lawViewList.LawViewMainLawDataList.LawTopType = UtilContents.getAbbrLawTopType(CStr(rByItem("LS_CLS_NM")))
                lawViewList.LawViewMainLawDataList.LawType = revLawTopType
                lawViewList.LawViewMainLawDataList.LawName = rByLS_NM

                '본문ContextPart조문리스트
                coreData = New RevCoreData(lawViewList)
                ' Splits the selected law's body into LawPart items. findReferIndex then scans
                ' them with progress running from 5 to 8.
                bodyContextPartList = parseBodyContextPartList(lawViewList, rByLS_ID, rByLSI_SEQ, rByEF_YD, rByFILE_PATH)

                '본문 참조찾기
                referIndexList = findReferIndex(coreData, bodyContextPartList, Me.gv_select_ls_nm, revLawTopType, Me.gv_select_ls_id, Me.gv_select_lsi_seq, Me.gv_select_ef_yd, Nothing, "", 5, 8)

                ' A body-view checker built on the workspace law data turns the raw index hits
                ' into the reference list used for upper-law rows.
                Dim bodyReferChecker = New ReferenceContentsChecker(coreData.workspaceDataList.LawViewMainLawDataList, LawViewType.본문)
                ' 참조목록'
                referLawList = bodyReferChecker.getReferList(referIndexList, IndexReferData.ReferLawType.시행법령)


                ' Loads the attached-table and form information of the selected law, which the AT
                ' and FM searches read.
                Dim rbylDataTable = dataload.GetAtFmInfoList(gv_select_ls_id, gv_select_lsi_seq, Nothing)

                ' Keyed on the trimmed law name, so a name seen earlier in this search is not
                ' stored twice. This keeps bodyContextPartList_gv, gv_lawNameList and
                ' bylTableDataList_gv index-aligned.
                If Not Me.gv_lawNameList.Contains(rByLS_NM.Trim) Then
                    Me.bodyContextPartList_gv.Add(bodyContextPartList)
                    Me.gv_lawNameList.Add(rByLS_NM.Trim)
                    Me.bylTableDataList_gv.Add(rbylDataTable)
                End If

                '별표 참조찾기
                If cb_selectAT.Checked Or cb_selectFM.Checked Then

                    If cb_selectAT.Checked Then
                        LoadingHelper.ProgressBarPerformStepAddFirst(0, String.Format("{0} 내용을 분석하고 있습니다.", "별표"))
                        ' The AT results are kept per group in referAttIndexList so upper-law and
                        ' same-rank rows can reuse them later instead of rescanning.
                        referAttIndexList = findReferAttIndex(coreData, rbylDataTable, LawViewType.별표, Me.gv_select_ls_nm, revLawTopType, Me.gv_select_ls_id, Me.gv_select_lsi_seq, Me.gv_select_ef_yd, 8, 10)
                        currentCnt += 1
                    End If

                    '서식 참조찾기
                    If cb_selectFM.Checked Then
                        LoadingHelper.ProgressBarPerformStepAddFirst(0, String.Format("{0} 내용을 분석하고 있습니다.", "별지서식"))
                        referFMIndexList = findReferAttIndex(coreData, rbylDataTable, LawViewType.서식, Me.gv_select_ls_nm, revLawTopType, Me.gv_select_ls_id, Me.gv_select_lsi_seq, Me.gv_select_ef_yd, 8, 10)
                    End If
                End If

            End If

            ' Each row of the working-law table is processed in its own Try, so a failing law does
            ' not stop the others.
            For rowIdx = 0 To rcLawDt.Rows.Count - 1 Step 1
                Dim rCLawItem = rcLawDt.Rows(rowIdx)
                currentCnt = 1
                Try
                    Dim rCLS_ID As String = rCLawItem("LS_ID")
                    Dim rCLSI_SEQ As String = rCLawItem("LSI_SEQ")
                    Dim rCLS_NM As String = rCLawItem("LS_NM")
                    Dim rCANC_NO As String = rCLawItem("ANC_NO")
                    Dim rCANC_YD As String = rCLawItem("ANC_YD")
                    Dim rcEF_YD As String = rCLawItem("EF_YD")
                    Dim rcFILE_PATH As String = rCLawItem("FILE_PATH")

                    Dim lawTypeStr As String = rCLawItem("LS_CLS_NM")
                    Dim lawShtTypeStr = ""
                    Dim rclawTopType = UtilContents.ConvertStrToLawType(lawTypeStr, lawShtTypeStr)


                    '법령Type수정
                    lawViewList = New LawViewMainList
                    lawViewList.LawViewMainLawDataList.LawSelectEFDate = rcEF_YD
                    lawViewList.LawViewMainLawDataList.LawLSID = rCLS_ID

                    lawViewList.LawViewMainLawDataList.LawTopType = UtilContents.getAbbrLawTopType(CStr(rCLawItem("LS_CLS_NM")))
                    lawViewList.LawViewMainLawDataList.LawType = rclawTopType
                    lawViewList.LawViewMainLawDataList.LawName = rCLS_NM

                    '작업용데이터
                    Dim workingCoreData = New RevCoreData(lawViewList)

                    ' The 80 progress units are split across the rows with CInt rounding. For
                    ' example, 3 rows add CInt(26.67) = 27 each. The counter shows rowIdx + 2 of
                    ' count + 1 because the selected law is counted as the first.
                    LoadingHelper.ProgressBarPerformStepAdd(CInt(80 / rcLawDt.Rows.Count), String.Format("{0}/{1} 「{2}」 에서 참조하는 조문을 분석하고 있습니다.", rowIdx + 2, rcLawDt.Rows.Count + 1, rCLS_NM))

                    '진행율
                    Dim stLoadingRate As Integer = 10
                    Dim endLoadingRate As Integer = 100

                    LoadingHelper.ProgressBarInitFirst(0, 100, 10)
                    ' Example mapping: if the selected law is 시행령 and this row is 법, the value is
                    ' -1. If both are 시행령, it is 0. If this row is lower, it is 1. When the value
                    ' is 0, no body search is made for the row.
                    Dim findReferLawType As Integer = 0 '-1:상위법  0:자신의 법인경우에만  1:모든법령 

                    Select Case revLawTopType
                        Case LawType.법
                            If rclawTopType = LawType.법 Then
                                findReferLawType = 0
                            Else
                                findReferLawType = 1
                            End If
                        Case LawType.시행령
                            If rclawTopType = LawType.법 Then
                                findReferLawType = -1
                            ElseIf rclawTopType = LawType.시행령 Then
                                findReferLawType = 0
                            Else
                                findReferLawType = 1
                            End If

                        Case Else
                            If rclawTopType = LawType.법 Or rclawTopType = LawType.시행령 Then
                                findReferLawType = -1
                            Else
                                findReferLawType = 0
                            End If
                    End Select

                    '본문ContextPart조문리스트
                    bodyContextPartList = New List(Of LawPart)

                    If Me.cb_selectBody.Checked Then
                        LoadingHelper.ProgressBarPerformStepAddFirst(5, String.Format("{0} 내용을 분석하고 있습니다.", "본문"))
                        stLoadingRate += 10
                        bodyContextPartList = parseBodyContextPartList(lawViewList, rCLS_ID, rCLSI_SEQ, rcEF_YD, rcFILE_PATH)
                        ' For example, with 3 checked scopes and currentCnt 1, endLoadingRate is
                        ' CInt(100 * 1 / 3) = 33. That is the upper bound for this scope's share
                        ' of the inner progress bar.
                        endLoadingRate = CInt(100 * (currentCnt / total_count))

                        '참조찾기
                        If findReferLawType < 0 Then
                            '우리참조 ==> 상위법 (상위 조문인덱스에 속할때)

                            For Each referIdx In referLawList
                                'requestindex
                                Dim referUpLevenJoIndex As String = IndexParser.getIndexFirstDesc(referIdx.request_index)
                                ' Only references whose first index is one of the target articles
                                ' and whose current or original law name equals this row's name
                                ' are appended. Every other reference is skipped.
                                If Me.gv_joIndexList.IndexOf(referUpLevenJoIndex) >= 0 AndAlso (referIdx.law_name.Equals(rCLS_NM) Or referIdx.law_name_ori.Equals(rCLS_NM)) Then
                                    appendReferDataTo(bodyContextPartList, referIdx, True, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, Nothing, "")
                                Else
                                    Continue For
                                End If
                            Next

                        ElseIf findReferLawType > 0 Then
                            ' For lower-ranked rows, the row's own body is scanned for references,
                            ' with progress running from stLoadingRate to endLoadingRate.
                            findReferIndex(workingCoreData, bodyContextPartList, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, Nothing, "", stLoadingRate, endLoadingRate)
                        End If

                        currentCnt += 1
                        ' The next scope starts one point past the end of this one. For example,
                        ' after the body ends at 33, AT starts at 34.
                        stLoadingRate = endLoadingRate + 1
                    End If


                    ''#################################
                    '' 별표/부칙 개정문 응용
                    Dim bylDataTable = dataload.GetAtFmInfoList(rCLS_ID, rCLSI_SEQ, Nothing)
                    ' Uses the same name-based guard as the selected law, so a row whose name is
                    ' already stored adds nothing to the three shared lists.
                    If Not Me.gv_lawNameList.Contains(rCLS_NM.Trim) Then
                        Me.bodyContextPartList_gv.Add(bodyContextPartList)
                        Me.gv_lawNameList.Add(rCLS_NM.Trim)
                        Me.bylTableDataList_gv.Add(bylDataTable)
                    End If

                    If cb_selectAT.Checked Or cb_selectFM.Checked Then

                        ' Lower-ranked rows have their own attached tables and forms scanned.
                        ' Upper-ranked and same-rank rows reuse the selected law's AT and FM
                        ' results in the Else branch.
                        If findReferLawType > 0 Then

                            If cb_selectAT.Checked Then

                                endLoadingRate = CInt(100 * (currentCnt / total_count))
                                LoadingHelper.ProgressBarPerformStepAddFirst(0, String.Format("{0} 내용을 분석하고 있습니다.", "별표"))

                                If findReferLawType < 0 Then
                                Else
                                    findReferAttIndex(workingCoreData, bylDataTable, LawViewType.별표, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, stLoadingRate, endLoadingRate)
                                End If
                                currentCnt += 1
                                stLoadingRate = endLoadingRate + 1
                            End If

                            If cb_selectFM.Checked Then
                                endLoadingRate = CInt(100 * (currentCnt / total_count))
                                LoadingHelper.ProgressBarPerformStepAddFirst(0, String.Format("{0} 내용을 분석하고 있습니다.", "별지서식"))
                                findReferAttIndex(workingCoreData, bylDataTable, LawViewType.서식, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, stLoadingRate, endLoadingRate)
                            End If
                        Else

                            If cb_selectAT.Checked Then

                                ' Result groups that are empty, or whose first entry's leading
                                ' index is not a target article, are skipped before any
                                ' conversion.
                                If Not (referAttIndexList Is Nothing OrElse referAttIndexList.Count <= 0) Then

                                    '참조찾기
                                    Dim attReferChecker = New ReferenceContentsChecker(coreData.workspaceDataList.LawViewMainLawDataList, LawViewType.별표)
                                    For Each referIndexList_tmp In referAttIndexList
                                        If referIndexList_tmp.Count <= 0 OrElse gv_joIndexList.IndexOf(IndexParser.getIndexFirstDesc(referIndexList_tmp(0).request_index)) < 0 Then
                                            Continue For
                                        End If

                                        Dim referList_att = attReferChecker.getReferList(referIndexList_tmp, IndexReferData.ReferLawType.시행법령)
                                        For Each referIdx In referList_att

                                            'requestindex
                                            Dim referUpLevenJoIndex As String = IndexParser.getIndexFirstDesc(referIdx.request_index)

                                            ' Appends with no LawPart list, keeping only the
                                            ' entries whose current or original law name matches
                                            ' this row.
                                            If referIdx.law_name.Equals(rCLS_NM) Or referIdx.law_name_ori.Equals(rCLS_NM) Then

                                                appendReferDataTo(Nothing, referIdx, True, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, Nothing, "")

                                            Else
                                                Continue For
                                            End If

                                        Next

                                    Next

                                End If

                            End If

                            If cb_selectFM.Checked Then

                                If Not (referFMIndexList Is Nothing OrElse referFMIndexList.Count <= 0) Then

                                    '참조찾기
                                    Dim formReferChecker = New ReferenceContentsChecker(coreData.workspaceDataList.LawViewMainLawDataList, LawViewType.별표)
                                    For Each referIndexList_tmp In referFMIndexList
                                        Dim referList_fm = formReferChecker.getReferList(referIndexList_tmp, IndexReferData.ReferLawType.시행법령)
                                        For Each referIdx In referList_fm

                                            'requestindex
                                            Dim referUpLevenJoIndex As String = IndexParser.getIndexFirstDesc(referIdx.request_index)

                                            ' Within each form group, scanning stops at the first
                                            ' entry whose leading index is not a target article,
                                            ' and the next group is then taken.
                                            If Me.gv_joIndexList.IndexOf(referUpLevenJoIndex) >= 0 Then

                                                If referIdx.law_name.Equals(rCLS_NM) Or referIdx.law_name_ori.Equals(rCLS_NM) Then
                                                    appendReferDataTo(Nothing, referIdx, True, rCLS_NM, rclawTopType, rCLS_ID, rCLSI_SEQ, rcEF_YD, Nothing, "")
                                                End If

                                            Else
                                                Exit For
                                            End If

                                        Next
                                    Next

                                End If
                            End If
                        End If
                    End If
                Catch e1 As ThreadAbortException

                Catch ex2 As Exception
                    ' Row failures are logged and the loop continues with the next row. A thread
                    ' abort inside a row is caught and ignored.
                    UtilLog.DateLog(ex2)
                End Try
            Next

            ' After all rows, the bar is moved to 97, leaving the final part to closing.
            LoadingHelper.ProgressBarPerformStep(97, "")

        Catch ex1 As ThreadAbortException
        Catch te1 As ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt end the search silently, and any other exception is shown
            ' in a message box.
            MessageHelper.openMessageBox(ex.ToString)
        Finally
            ' Closes the loading dialog on every exit path, and findRefer closes it again in its
            ' own Finally block.
            LoadingHelper.LoadingClose()
        End Try


    End Sub

#End Region

End Class
