Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View

''' <summary>
''' 법령 본문을 구조화 처리를 위해 파싱하는 클래스
''' </summary>
''' <remarks></remarks>
Public Class KlawDocParser

#Region "프로퍼티 선언부"
    '입력 개정문 데이타 슈퍼 클래스 정보
    Friend m_rev_core_data As RevCoreData
    '개정문 세부 작업 유형
    Friend m_subw_type As LawWorkDetType
    '현재 작업 뷰 타입
    Friend m_view_type As LawViewType
    '구조화 수행 전 문서 데이타 
    Public m_style_hwpd_ori As String
    '구조화 수행 후 문서 데이타
    Public m_style_hwpd_mod As String
    '구조화 문서 편집기 팩토리 클래스
    Friend u_styler As StyleFactory
    '구조화 대상 법령 문서 목록
    Public m_law_list As List(Of LawPart)

    '웹data 계층구조 클래스 
    Friend m_wspc_data_list As LawViewMainList = Nothing
    '구조화 문서 편집기 데이타
    Public m_style_docx As LEHwpEdit
    '구조화 문서 편집기 데이타
    Public m_style_back_docx As LEHwpEdit


    '조문 진행상황 최소 퍼센트
    Friend m_min_load_rate As Integer = 0
    '조문 진행상황 최대 퍼센트
    Friend m_max_load_rate As Integer = 0
    '조문 번호 헤아리기
    Friend m_jo_trce_cnt As Integer = 0
    '출력 문서 타입
    Friend m_out_doc_type As OutDocumentType
#End Region

#Region "생성자"
    ''' <summary>
    ''' 기본 생성자
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 구조화 대상 법령 입력 개정문 데이타 
    ''' </summary>
    ''' <param name="innn_core_data">구조화 대상 법령 입력 개정문 데이타</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal innn_core_data As RevCoreData, _
                   ByVal innn_work_dett As LawWorkDetType, _
                   ByVal innn_view_type As LawViewType, _
                   ByVal innn_out_doc_type As OutDocumentType, _
                   Optional ByVal innn_min_rate As Integer = 0, _
                   Optional ByVal innn_max_rate As Integer = 100)


        If innn_core_data IsNot Nothing Then
            m_wspc_data_list = innn_core_data.workspaceDataList
        End If

        m_rev_core_data = innn_core_data
        m_subw_type = innn_work_dett
        m_view_type = innn_view_type
        m_out_doc_type = innn_out_doc_type

        ' The styler receives the workspace list, so it must be built after m_wspc_data_list is
        ' set. Without core data it gets Nothing.
        u_styler = New StyleFactory(m_view_type, m_subw_type, m_wspc_data_list, m_out_doc_type, False)
        m_min_load_rate = innn_min_rate
        m_max_load_rate = innn_max_rate


    End Sub

#End Region

#Region "개정문서에서 개정문 본문을 읽어서 구조화 작업 수행후 파싱 실행"

    ''' <summary>
    ''' 구조화 수행후 구조화 결과 문서 파싱 실행
    ''' </summary>
    ''' <param name="innn_doc_cont">개정문 본문</param>
    ''' <remarks></remarks>
    Public Sub parseDocument(ByVal innn_doc_cont As String, Optional ByVal opt_need_newm As Boolean = True)
        ' Outside the HWP_ADD view, content whose trimmed text starts with "<?xml" goes to the XML
        ' parser, and everything else goes to the HWP body parser.
        Dim o_parser As KlawDocParser = Nothing

        ' Null content is treated as empty, so the length test and Trim below never see Nothing.
        If innn_doc_cont Is Nothing Then
            innn_doc_cont = ""
        End If
        '뷰 타입이 구조화이고 전부개정 또는 신설인 경우 데이타 생성하지 않는다.
        If m_view_type = LawViewType.Structure AndAlso Not m_rev_core_data Is Nothing AndAlso (m_rev_core_data.m_rev_type = LawRevType.ALLREVISION OrElse m_rev_core_data.m_rev_type = LawRevType.ENACTMENT) Then
            '구조화 수행전 신규 생성된 문서를 설정한다.
            m_style_hwpd_mod = createNewDocument()
            ' In the structure view, whole amendments and new laws ignore the incoming content
            ' entirely and have no before-state.
            m_style_hwpd_ori = ""
        ElseIf m_view_type = LawViewType.Structure AndAlso Not m_rev_core_data Is Nothing AndAlso m_rev_core_data.m_rev_type = LawRevType.BATCHREPEALED Then
            '일괄폐지 개정문서인경우 구조화문서에 표준 데이타 설정
            m_style_hwpd_mod = createBatchRepealDocument()
            ' Batch repeals in the structure view likewise ignore the content, and m_law_list is
            ' left unchanged in these first branches.
            m_style_hwpd_ori = ""
        ElseIf Not m_rev_core_data Is Nothing AndAlso innn_doc_cont.Length = 0 Then
            m_style_hwpd_ori = Me.getTitleData()
            ' Empty content with core data gives a title-only document on both sides.
            m_style_hwpd_mod = Me.getTitleData()
        Else
            '뷰 타입이 HWPADD이면 장, 절, 관 추가 개정문서 HWP 전용 구조화 문서 파서 사용
            If m_view_type = LawViewType.HWP_ADD Then
                '장, 관 추가 파서
                o_parser = New HWPADDocParser(m_rev_core_data, m_subw_type, m_view_type, m_out_doc_type)
            Else
                '일반적인 경우
                If innn_doc_cont.Trim().StartsWith("<?xml") Then
                    '법제처 XML 구조화 문서 파서
                    o_parser = New XMLDocParser(m_rev_core_data, m_subw_type, m_view_type, m_out_doc_type)
                Else
                    '법제처 HWP 구조화 문서 파서
                    o_parser = New HWPBodyDocParser(m_rev_core_data, m_subw_type, m_view_type, m_out_doc_type)
                End If
            End If

            If Not o_parser Is Nothing Then
                '구조화 대상 법령 문서 파싱 
                Me.m_law_list = o_parser.parseContents(innn_doc_cont, opt_need_newm)
                '구조화 수행 전 문서 데이타
                Me.m_style_hwpd_ori = o_parser.m_style_hwpd_ori
                '구조화전 문서 데이타 박제.
                Me.m_style_hwpd_mod = o_parser.m_style_hwpd_ori
            End If
        End If

    End Sub

    ''' <summary>
    ''' 문서의 서식을 구조화함(상속받아서 오버라이드)
    ''' </summary>
    ''' <param name="docContents">적용전 문서</param>
    ''' <returns>서식 적용후 문서</returns>
    ''' <remarks></remarks>
    Public Overridable Function simpleStyle(ByVal docContents As String) As String

    End Function

    ''' <summary>
    ''' 개정 대상 법령 HTML 구조화 문서 파싱하여 개정 대상 법령 목록 추출하여 반환
    ''' </summary>
    ''' <param name="docContents">법령 구조화 HTML 문서</param>
    ''' <returns>법령 구조화 HTML 파싱후 객체 목록</returns>
    Public Overridable Function parseContents(ByVal docContents As String, Optional ByVal needToMakeHwpDoc As Boolean = True) As List(Of LawPart)

    End Function

#End Region

#Region "구조화 수행 관련 멤버"


#Region "HWP 컨트롤 생성"
    ''' <summary>
    ''' 구조화 문서 편집기를 생성하고 빈 템플릿 문서를 연다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub makesHwpCtrl()
        ' Both editors start from the same blank template in the document folder, and the styler
        ' built in the constructor is replaced.
        Dim sourceFilePath As String = String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01)

        '구조화 문서 편집기
        u_styler = New StyleFactory(m_view_type, m_subw_type, m_wspc_data_list, m_out_doc_type, False)

        '원본 문서 편집기 데이타를 바인딩한다.
        m_style_docx = New LEHwpEdit


        '사본 문서 편집기 데이타를 바인딩한다.
        m_style_back_docx = New LEHwpEdit

        m_style_docx.UtilHwp.Open(sourceFilePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
        m_style_back_docx.UtilHwp.Open(sourceFilePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)

    End Sub

#End Region

#Region "HWP 컨트롤 Data 설정"
    ''' <summary>
    ''' 개정 문서에 구조화 문서 내용 추가하여 설정하기
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <remarks></remarks>
    Friend Sub updateHwpData(ByVal innn_law_item As LawPart, Optional ByVal innn_style_type As ContextStyleType = ContextStyleType.ANY)

        ' Unlike makesHwpCtrl, this creates only the main editor and does not open the template.
        If m_style_docx Is Nothing Then
            m_style_docx = New LEHwpEdit
        End If

        ' innn_law_item must not be Nothing. Items without m_ctxt_cont write nothing.
        If Not m_style_docx Is Nothing AndAlso innn_law_item.m_ctxt_cont IsNot Nothing Then

            '구조화 문서 데이타 설정
            If u_styler Is Nothing Then u_styler = New StyleFactory(m_view_type, m_subw_type, m_wspc_data_list, m_out_doc_type, False)

            ' Comm items write their index symbol; all others write their trimmed text.
            If innn_law_item.m_indx_type = LawPartType.Comm Then
                addContents(innn_law_item.m_indx_symb, innn_style_type, innn_law_item)
            Else
                addContents(innn_law_item.m_ctxt_cont.Trim(), innn_style_type, innn_law_item)
            End If

        End If
    End Sub

    ''' <summary>
    ''' 구조화 문서 편집기에 문자열 추가
    ''' </summary>
    ''' <param name="innn_text">문자열</param>
    ''' <param name="innn_style_type">용어 스타일 종류</param>
    ''' <remarks></remarks>
    Friend Sub addContents(ByVal innn_text As String, _
                           ByVal innn_style_type As ContextStyleType, _
                           ByVal innn_law_item As LawPart)
        u_styler.addContents(m_style_docx, innn_text, innn_style_type)
    End Sub

#End Region

#Region "HWP 컨트롤 관리"
    ''' <summary>
    ''' 구조화 문서 편집기 데이타에서 구조화 문서 데이타를 가져온다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub disposeHwpCtrl()
        '문서의 서식을 구조화 
        If Not m_style_docx Is Nothing Then

            ' This assumes makesHwpCtrl created the back editor; updateHwpData alone creates only
            ' m_style_docx.
            If m_style_back_docx.UtilHwp.GetText(False).Length > 0 Then
                m_style_back_docx.UtilHwp.MoveFileEnd(False)

                '마지막 라인에 글자 입력이 있는 경우 줄바꿈 수행
                If m_style_back_docx.UtilHwp.GetParaText(-1).Trim().Length > 0 OrElse m_style_back_docx.UtilHwp.hasObjectInLine(-1) Then
                    m_style_back_docx.UtilHwp.MoveParaEnd()
                    m_style_back_docx.UtilHwp.InsertEnter(True)

                End If
                m_style_docx.UtilHwp.SelectAll()
                m_style_docx.UtilHwp.CopyClip()

                '클립보드 카피
                If Not m_style_back_docx.UtilHwp.PasteClip() Then
                    m_style_docx.UtilHwp.Copy()
                    m_style_back_docx.UtilHwp.Paste()
                End If


                ' The editor now holds the back document's existing text followed by everything
                ' written to the editor. A paragraph break separates them when the back document's
                ' last line had text or an object. When the back document is empty, the editor
                ' keeps its own content unchanged.
                m_style_docx.UtilHwp.SetData(m_style_back_docx.UtilHwp.GetData(False), False)
            End If

            '//개정전 문서 저장
            m_style_hwpd_ori = m_style_docx.UtilHwp.GetData(False)
            Dim checkQmark As New CheckQMark
            Dim corrUtil As New TextCorrectUtil


            ' The question-mark check runs first and the special-character conversion second, both
            ' on the saved before-state only.
            m_style_hwpd_ori = checkQmark.CheckReplace(m_style_hwpd_ori, True)
            m_style_hwpd_ori = corrUtil.updateSpecCharsHwp(m_style_hwpd_ori, 0, Nothing, 0, True)

            ' Both editors are disposed but the fields keep their references, so makesHwpCtrl must
            ' run again before the editors are used.
            m_style_docx.Dispose()
            m_style_back_docx.Dispose()

        End If
    End Sub
#End Region

#Region "상하위 조문 트리구조도 수립"

    ''' <summary>
    ''' 법령 목록에서 조문의 상하위 조문 트리 구조 여부를 관리 및 설정
    ''' </summary>
    ''' <param name="innn_pppp_list"></param>
    ''' <remarks></remarks>
    Public Sub updateParentChildrenMap(ByVal innn_pppp_list As List(Of LawPart), Optional ByVal opt_from_indx As Integer = 0)

        '상하위 조문 트리구조도 수립
        For lawSubIter As Integer = innn_pppp_list.Count - 1 To opt_from_indx Step -1
            ' Only items from opt_from_indx onward take part, as children and as parents. The cost
            ' grows with the square of the list length.
            Dim lawSItem As LawPart = Nothing

            lawSItem = innn_pppp_list(lawSubIter)

            ' Scans backwards for the nearest earlier item with a different index type that passes
            ' one of the two rules below. The first match becomes the parent and the scan stops.
            ' Items of the same index type never become each other's parent, and an item with no
            ' match keeps whatever parent it already had.
            For lawMIter As Integer = lawSubIter - 1 To opt_from_indx Step -1
                Dim lawMItem As LawPart = Nothing

                lawMItem = innn_pppp_list(lawMIter)

                If Not lawMItem.m_indx_type = lawSItem.m_indx_type Then
                    '1. 상위 조문과 인덱스 유형이 다르면서 
                    '상위 조문이 목차이고 하위 조문이 목차가 아닌 경우
                    If lawMItem.m_ctxt_type = LawCommonCd.ContextType.IndexCode And Not lawSItem.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        '하위 조문을 상위 조문을 부모조문 설정을 한다.
                        If lawMItem.m_child_list Is Nothing Then lawMItem.m_child_list = New List(Of LawPart)
                        lawSItem.m_pppp_lawi = lawMItem
                        ' The Contains test keeps a child from being listed twice when this runs
                        ' again over the same items.
                        If Not lawMItem.m_child_list.Contains(lawSItem) Then
                            ' Items are visited from the end of the list backwards, so inserting
                            ' each child at index 0 keeps children in document order. Example: for
                            ' [chapter, article 1, article 2], article 2 is added first, giving
                            ' [2], and then article 1, giving [1, 2].
                            lawMItem.m_child_list.Insert(0, lawSItem)
                        End If
                        Exit For

                    ElseIf lawMItem.m_ctxt_type = LawCommonCd.ContextType.IndexCode And _
                        lawSItem.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                        lawMItem.m_indx_type < lawSItem.m_indx_type AndAlso lawSItem.m_indx_type <> LawEditor.FrameWork.Com.LawPartType.MO Then

                        '상위 조문과 인덱스 유형이 다르면서 
                        '상위-하위 조문이 목차이고 상위 인덱스 유형 코드가 하위 인덱스 유형 코드 보다 작으면 ( 상위 조문의 인덱스 유형이 하위조문보다 높으면 )
                        '상위 조문을 하위 조문의 부모 노드를 설정한다.
                        If lawMItem.m_child_list Is Nothing Then lawMItem.m_child_list = New List(Of LawPart)
                        lawSItem.m_pppp_lawi = lawMItem
                        If Not lawMItem.m_child_list.Contains(lawSItem) Then
                            '이미 다른 항목이 포함되어 있고, 첫번째 항목이 같은 유형의 1조이면
                            If lawMItem.m_child_list.Count > 0 AndAlso _
                               lawMItem.m_child_list.Item(0).m_item_mno = 1 AndAlso _
                               lawMItem.m_child_list.Item(0).m_item_sno = 0 AndAlso _
                               lawMItem.m_child_list.Item(0).m_indx_type = lawSItem.m_indx_type Then
                                '첫번째에는 넣지말고, 두번째 항목으로 설정
                                lawMItem.m_child_list.Insert(1, lawSItem)
                            Else
                                lawMItem.m_child_list.Insert(0, lawSItem)
                            End If

                        End If
                        Exit For

                    End If
                End If

            Next
        Next
    End Sub
#End Region

#Region "작업 완료시 조문 분석하여 구조화 관련 객체로 변환 및 목록 구성"

    ''' <summary>
    ''' 클라이언트 화면에서 문장을 해석하여 법령 객체로 변환
    ''' </summary>
    ''' <param name="innn_indx_err">문단화 수행시 발생한 에러 정보 집필자</param>
    ''' <param name="innn_line_text">문장</param>
    ''' <param name="innn_cont_list">클라이언트에서 작업한 문장 목록</param>
    ''' <param name="innn_prev_law"></param>
    ''' <param name="innn_law_list"></param>
    ''' <param name="innn_pos_list"></param>
    ''' <param name="innn_pos_para"></param>
    ''' <param name="innn_sort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function parseTextToIndexPart(ByVal innn_indx_err As LawContentsErrorDetector, _
                                         ByVal innn_line_text As String, _
                                         ByVal innn_cont_list As String(), _
                                         ByRef innn_prev_law As LawPart, _
                                         ByRef innn_law_list As List(Of LawPart), _
                                         ByVal innn_pos_list As Integer, _
                                         ByVal innn_pos_para As Integer, _
                                         ByRef innn_sort As Integer, _
                                         ByVal innn_levl As Integer) As Integer
        Dim in_error As Integer = 0

        '문장을 파싱하여 인덱스 정보를 파싱한다.
        in_error = LawEditor.FrameWork.Com.QuestionCd.NoError

        Try
            Dim in_cont As String = ""
            Dim add_item As LawPart = New LawPart


            For idxl As Integer = 0 To innn_cont_list.Length - 1

                Dim cont_item As LawPart = Nothing
                '문장에서 CDATA 표시를 제거한다.
                in_cont = UtilString.removeCDATA(innn_cont_list(idxl))

                ' Blank lines are skipped and add nothing to the list or the sort index.
                If in_cont.Trim().Length = 0 Then Continue For

                'HWP에 입력되어 있는 개정이력 정보 삭제 처리
                If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.workspaceDataList IsNot Nothing Then
                    in_cont = IndexStyleUtil.RemoveRevisionHistory(in_cont, m_rev_core_data.workspaceDataList.LawMainDataType, False)
                End If

                Dim line_error As Integer = QuestionCd.NoError
                If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.workspaceDataList IsNot Nothing Then
                    cont_item = IndexParser.NEW_CTXT_ITEM(in_cont, innn_prev_law, m_rev_core_data.workspaceDataList.LawMainDataType, line_error)
                Else
                    cont_item = IndexParser.NEW_CTXT_ITEM(in_cont, innn_prev_law, LawMainDataWorkType.No, 0)
                End If

                ' Lines the index parser cannot turn into an item are skipped without changing
                ' innn_prev_law or innn_sort.
                If cont_item Is Nothing Then
                    Continue For
                End If
                ' A Mok line that starts with its own symbol followed by " 각", and has no "(" at
                ' index 10 or earlier, is demoted to plain text with no index type or number.
                ' ChrW(12288) is the full-width space; it is turned into a normal space before the
                ' blank test.
                If cont_item.m_indx_type = LawPartType.MO AndAlso Not UtilString.getBlank(in_cont.Replace(ChrW(12288), " "), True).Length = 0 Then
                    If in_cont.IndexOf("(") < 0 OrElse in_cont.IndexOf("(") > 10 Then

                        If in_cont.Trim().IndexOf(cont_item.m_indx_symb.Trim + " 각") = 0 Then
                            cont_item.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                            cont_item.m_indx_type = LawPartType.NULL
                            cont_item.m_item_mno = 0
                            cont_item.m_item_sno = 0
                            cont_item.m_ctxt_cont = in_cont
                        End If
                    End If
                End If
                If line_error > 0 Then in_error = line_error

                ' A zero paragraph position means unset. It is taken once from the editor caret,
                ' and all later lines in this call share it.
                If innn_pos_para = 0 And Not m_style_docx Is Nothing Then
                    '현재 조문의 편집기에서 시작 위치를 설정한다.
                    innn_pos_para = m_style_docx.UtilHwp.GetPara()
                End If

                '2. 인덱스 정보를 법령 객체로 추가
                cont_item.m_pos_list = innn_pos_list
                cont_item.m_pos_para = innn_pos_para
                cont_item.m_sort_indx = innn_sort
                cont_item.m_item_levl = innn_levl

                If line_error > 0 Then
                    cont_item.m_law_util.setError(line_error)
                End If
                add_item = cont_item
                innn_law_list.Add(add_item)

                ' innn_prev_law is ByRef, so both the caller and the next line see the most
                ' recently added item as context.
                innn_prev_law = add_item

                innn_sort += 1
                ' An article's children (its first 항, written on the article's line) are appended flat after
                ' it. Only the last child gets the sort index, level and positions, and it becomes the
                ' previous item for the next line. Example: with sort 5 the article gets 5, the last
                ' child 6, and the next line starts at 7.
                If add_item.m_indx_type = LawPartType.JO Then
                    '항목을 한칸 내려서 추가한다.
                    If add_item.m_child_list IsNot Nothing AndAlso add_item.m_child_list.Count > 0 Then
                        innn_law_list.AddRange(add_item.m_child_list)
                        innn_prev_law = add_item.m_child_list(add_item.m_child_list.Count - 1)
                        innn_prev_law.m_sort_indx = innn_sort
                        innn_prev_law.m_item_levl = innn_levl + 1
                        innn_prev_law.m_pos_list = innn_pos_list
                        innn_prev_law.m_pos_para = innn_pos_para

                        ' For a first 항 child, the text offset is taken from the first list
                        ' symbol if present, otherwise from the first ")" or the first space. If
                        ' none of these appear, m_pos_posi is left as it was.
                        If innn_prev_law.m_indx_type = LawPartType.HA AndAlso innn_prev_law.m_item_mno = 1 Then
                            '계속 후속 문장이 있으면 첫번째 문제를 설정한다.
                            If in_cont.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                                innn_prev_law.m_pos_posi = in_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))
                            ElseIf in_cont.Contains(")") Then
                                innn_prev_law.m_pos_posi = in_cont.IndexOf(")")
                            ElseIf in_cont.Contains(" ") Then
                                innn_prev_law.m_pos_posi = in_cont.IndexOf(" ")
                            End If
                        End If

                        ' innn_levl is passed by value, so the deeper level lasts only for the
                        ' remaining lines of this call.
                        innn_levl += 1
                        innn_sort += 1
                    End If
                End If
            Next

        Catch ex As System.Threading.ThreadAbortException
            ' The loading indicator is closed when the thread is aborted or interrupted. On an
            ' interrupt, the items added so far stay in the list. The runtime rethrows
            ' ThreadAbortException at the end of this block.
            LoadingHelper.LoadingClose()

        Catch ex As System.Threading.ThreadInterruptedException
            LoadingHelper.LoadingClose()

        Catch ex As Exception
            Throw ex
        End Try

        Return in_error

    End Function

#End Region

#End Region

#Region "개정문서 타이틀"
    Public Function getTitleData() As String
        Dim title_data As String = ""
        Dim docReader As LEHwpEdit = Nothing

        Try
            docReader = New LEHwpEdit()
            Dim sourceFilePath As String = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetDocFolder(), FrameWork.Resource.RFiles.COM_TMPT_01)

            '제목 설정
            docReader.UtilHwp.Open(sourceFilePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
            ' Two line breaks leave the title paragraph followed by an empty one before the caret
            ' returns to the start.
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            docReader.UtilHwp.ApplyStyle(10, False)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")

            If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.m_doc_name Is Nothing Then
                ' Line breaks are removed from the document name so the title stays one paragraph.
                docReader.UtilHwp.InsertText(m_rev_core_data.m_doc_name.Replace(vbCrLf, ""))
            End If

            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfLine, 0, 0)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)

            title_data = docReader.UtilHwp.GetData(False)


        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            If Not docReader Is Nothing Then
                docReader.Dispose()
            End If
        End Try


        ' On a thread interrupt the title is returned empty. An abort is still rethrown after the
        ' Finally disposes the editor.
        Return title_data
    End Function
#End Region

#Region "개정문서 신규데이터 생성"
    ''' <summary>
    ''' 신규 법령
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function createNewDocument() As String
        Dim title_data As String = ""
        Dim docReader As LEHwpEdit = Nothing

        Try
            docReader = New LEHwpEdit()
            Dim sourceFilePath As String = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetDocFolder(), FrameWork.Resource.RFiles.COM_TMPT_01)

            '제목 설정
            docReader.UtilHwp.Open(sourceFilePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            docReader.UtilHwp.ApplyStyle(10, False)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")

            If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.m_doc_name Is Nothing Then
                docReader.UtilHwp.InsertText(m_rev_core_data.m_doc_name.Replace(vbCrLf, ""))
            End If

            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfLine, 0, 0)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)

            '비어있는 조문 문단 생성
            docReader.UtilHwp.ApplyStyle(10, False)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
            ' The template holds a chapter heading, articles 1 and 2 with a sample item and
            ' sub-item, and articles 3 to 7, seven articles in all.
            docReader.UtilHwp.InsertText("   " + IndexStyleUtil.RemoveRevisionHistory("제1장  총  칙", LawMainDataWorkType.No, False) & vbCrLf)
            ' Each line is inserted first. The caret then goes back to its start so the font is
            ' applied to the given label, and then moves on to the next paragraph.
            docReader.UtilHwp.MovePrevPara()
            docReader.UtilHwp.MoveParaBegin()
            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "제1장  총  칙")
            docReader.UtilHwp.MoveNextPara()

            docReader.UtilHwp.ApplyStyle(1, False)
            docReader.UtilHwp.InsertText("제1조(목적) 내용" & vbCrLf)
            docReader.UtilHwp.MovePrevPara()
            docReader.UtilHwp.MoveParaBegin()
            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "제1조(목적)")
            docReader.UtilHwp.MoveNextPara()

            docReader.UtilHwp.ApplyStyle(1, False)
            docReader.UtilHwp.InsertText("제2조(정의) 이 법에서 사용하는 용어의 정의는 다음과 같다." & vbCrLf)
            docReader.UtilHwp.MovePrevPara()
            docReader.UtilHwp.MoveParaBegin()
            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "제2조(정의)")
            docReader.UtilHwp.MoveNextPara()


            ' Style 1 is used for articles, 3 for numbered items and 4 for lettered sub-items; 10
            ' is used for the title and the chapter heading.
            docReader.UtilHwp.ApplyStyle(3, False)
            docReader.UtilHwp.InsertText("  1. ""XX""이라 함은 OO를 말한다. 다만, 다음 각목의 어느 하나에 해당하는 것을 제외한다." & vbCrLf)
            docReader.UtilHwp.ApplyStyle(4, False)
            docReader.UtilHwp.InsertText("    가. 「OO법」 제O조의 규정에 의한 OO대상이 되는 것" & vbCrLf)

            ' The bounds are inclusive, giving five placeholder articles, 제3조 to 제7조.
            For jo_idx As Integer = 3 To 7

                docReader.UtilHwp.ApplyStyle(1, False)
                docReader.UtilHwp.InsertText("제" & jo_idx & "조(제목) 내용" & vbCrLf)
                docReader.UtilHwp.MovePrevPara()
                docReader.UtilHwp.MoveParaBegin()
                docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "제" & jo_idx & "조(제목)")
                docReader.UtilHwp.MoveNextPara()

            Next

            title_data = docReader.UtilHwp.GetData(False)

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            If Not docReader Is Nothing Then
                docReader.Dispose()
            End If
        End Try


        Return title_data
    End Function
#End Region

#Region "개정문서 신규데이터 생성"

    ''' <summary>
    ''' 일괄폐지 데이타 생성
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function createBatchRepealDocument() As String
        Dim title_data As String = ""
        Dim docReader As LEHwpEdit = Nothing

        Try
            docReader = New LEHwpEdit()
            Dim sourceFilePath As String = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetDocFolder(), FrameWork.Resource.RFiles.COM_TMPT_01)

            ' This placeholder subtype is kept when there is no core data.
            Dim law_subtype As String = "○○○○"

            '제목 설정
            docReader.UtilHwp.Open(sourceFilePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.InsertText(vbCrLf)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            docReader.UtilHwp.ApplyStyle(10, False)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

            docReader.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")

            Dim md As String = ""

            If Not m_rev_core_data Is Nothing Then
                If Not m_rev_core_data.m_doc_name Is Nothing AndAlso m_rev_core_data.m_doc_name.Length > 0 Then
                    md = m_rev_core_data.m_doc_name

                End If

                law_subtype = UtilContents.getLawSubTypeFullDesc(m_rev_core_data.m_docm_type, "", Nothing)

                ' The title is generated only when the document name is empty or ends with "위한".
                ' For example, a name "X을 위한" becomes "X을 위한 ○개 " plus the subtype, " 폐지" and the
                ' additional description.
                If md.Trim().Length = 0 OrElse md.Trim().EndsWith("위한") Then
                    md = md.Trim() & " ○개 " & law_subtype & " 폐지" & UtilContents.getLawTypeAdditionalDesc(m_rev_core_data.m_docm_grp, m_rev_core_data.m_docm_type, "")
                End If
            End If

            docReader.UtilHwp.InsertText(md.Replace(vbCrLf, ""))

            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfLine, 0, 0)
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            docReader.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveStartOfLine, 0, 0)

            '비어있는 조문 문단 생성
            docReader.UtilHwp.ApplyStyle(10, False)
            docReader.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
            ' getPostPosition picks the particle that follows the subtype. The double break leaves
            ' an empty paragraph.
            docReader.UtilHwp.InsertText("다음 각 호의 " & law_subtype & UtilString.getPostPosition(law_subtype, 0, False) & " 각각 폐지한다." & vbCrLf & vbCrLf)

            docReader.UtilHwp.MovePrevPara()
            docReader.UtilHwp.MoveParaBegin()
            docReader.UtilHwp.MoveNextPara()


            docReader.UtilHwp.ApplyStyle(3, False)
            ' Two empty numbered items are left for the laws to be repealed.
            docReader.UtilHwp.InsertText("  1. 「」" & vbCrLf)
            docReader.UtilHwp.ApplyStyle(3, False)
            docReader.UtilHwp.InsertText("  2. 「」" & vbCrLf)

            title_data = docReader.UtilHwp.GetData(False)

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            docReader.Dispose()
        End Try


        Return title_data
    End Function

#End Region

End Class
