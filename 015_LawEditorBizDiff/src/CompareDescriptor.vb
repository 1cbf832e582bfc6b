' Builds the side-by-side revision comparison entries in m_rev_comp_list from groups of revision
' command parts. The constructor stores the groups and clears each part's print-out flag and each
' diff property's isUsed flag, so parseRevLaw is meant to run after construction. parseRevLaw
' climbs from each changed law part to its comparison root and passes it to analyzeCommand.
' analyzeCommand recurses into children, adds default or no-revision entries, and calls
' setCompareContents, which consumes diff properties by setting isUsed so that one change is not
' emitted twice. At the end, parseRevLaw joins an article's first-paragraph entry with the
' paragraph entry that follows it.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class CompareDescriptor

    ''' <summary>
    ''' Output list of comparison entries. It is appended to during analysis, compacted at the end
    ''' of parseRevLaw, and public so callers read the result from it.
    ''' </summary>
    Public m_rev_comp_list As List(Of RevCompInfo) = New List(Of RevCompInfo)
    ''' <summary>
    ''' Input groups. When the constructor receives a list, this field refers to that same list
    ''' object; otherwise it stays empty, so parseRevLaw's group loop runs zero times.
    ''' </summary>
    Private m_revl_grp_list As List(Of RevCommandGroup) = New List(Of RevCommandGroup)
    ''' <summary>
    ''' Group and part currently being walked by parseRevLaw. They are fields rather than locals, so
    ''' they still hold the last visited values after the call.
    ''' </summary>
    Private m_last_revl_grp As RevCommandGroup
    Private m_last_revl_part As RevCommandPart
    ''' <summary>
    ''' Outside the 주석법령 view, this value makes the ancestor climb in parseRevLaw stop at index
    ''' types 7 to 11.
    ''' </summary>
    Private m_law_view_type As LawViewType
    Private m_curr_law_list As List(Of LawPart)

#Region "중첩비교 파트"

    ''' <summary>
    ''' Stores the inputs and, when revision data is given, resets per-run flags: m_is_prn_out on
    ''' every part, and isUsed on every diff property of each revised law part and of its connected
    ''' part. setCompareContents skips properties already marked used, so without this reset, data
    ''' that was analyzed before would yield no entries for those properties.
    ''' </summary>
    Public Sub New(ByVal currentContextList As List(Of LawPart), ByRef revResultDataList As List(Of RevCommandGroup), ByVal viewType As LawViewType)

        ' A Nothing argument keeps the empty list created with the field; the early return below
        ' then skips the flag reset.
        If revResultDataList IsNot Nothing Then m_revl_grp_list = revResultDataList
        m_curr_law_list = currentContextList
        m_law_view_type = viewType

        '추가정보가 없으면 리턴
        If revResultDataList Is Nothing Then
            Return
        End If

        For i As Integer = 0 To revResultDataList.Count - 1
            Dim revlGrp_tmp As RevCommandGroup = revResultDataList(i)
            For Each revlPart_tmp As RevCommandPart In revlGrp_tmp.m_revl_indi_list
                revlPart_tmp.m_is_prn_out = False
                ' Parts without revised laws are skipped, but their m_is_prn_out flag has already
                ' been cleared above.
                If revlPart_tmp.m_revv_law_list IsNot Nothing Then
                For Each lawPart_tmp As LawPart In revlPart_tmp.m_revv_law_list
                    If lawPart_tmp.m_diff_prop_list IsNot Nothing Then
                        For Each diffProp_tmp As DiffProps In lawPart_tmp.m_diff_prop_list
                            diffProp_tmp.isUsed = False
                        Next
                    End If

                    ' The connected part's properties are reset as well, because
                    ' setCompareContents falls back to them when a part has none of its own.
                    If lawPart_tmp.m_conn_lawi IsNot Nothing AndAlso lawPart_tmp.m_conn_lawi.m_diff_prop_list IsNot Nothing Then
                        For Each diffProp_tmp As DiffProps In lawPart_tmp.m_conn_lawi.m_diff_prop_list
                            diffProp_tmp.isUsed = False
                        Next
                    End If
                Next
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' 비교내역 저장변수에 세팅
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub parseRevLaw()

        Try
            ' Last reported progress value. The bar is only stepped when the computed value rises,
            ' so equal values from consecutive groups are not sent again.
            Dim nLastProgress As Integer = 0
            Dim revlGrp As RevCommandGroup = Nothing

            For iGrp As Integer = 0 To m_revl_grp_list.Count - 1
                revlGrp = Nothing
                If LoadingHelper.bFirstShow Then
                    Dim nProgress As Integer = 0
                    ' "/" is floating-point division, so progress runs from 80 up to just under 98
                    ' across the groups. For example, with 4 groups, iGrp 2 gives 80 + 2 / 4 * 18
                    ' = 89, and the Double is rounded when stored in the Integer.
                    nProgress = 80 + (iGrp / m_revl_grp_list.Count * 18)
                    If nLastProgress < nProgress Then
                        LoadingHelper.ProgressBarPerformStep(nProgress, "") '진행률 업데이트
                    End If
                    nLastProgress = nProgress
                End If

                revlGrp = m_revl_grp_list(iGrp)
                If Not revlGrp.m_revl_indi_list Is Nothing And revlGrp.m_revl_indi_list.Count > 0 Then

                    ' preLaw is reset for each group, so the duplicate check below only suppresses
                    ' consecutive repeats of the same root within one group.
                    Dim preLaw As LawPart = Nothing
                    m_last_revl_grp = revlGrp
                    For iRvPart As Integer = 0 To m_last_revl_grp.m_revl_indi_list.Count - 1
                        m_last_revl_part = m_last_revl_grp.m_revl_indi_list(iRvPart)

                        If Not m_last_revl_part.m_revv_law_list Is Nothing AndAlso m_last_revl_part.m_revv_law_list.Count > 0 Then
                            For Each innn_law_item As LawPart In m_last_revl_part.m_revv_law_list
                                '개정이 있는 경우만
                                If innn_law_item.m_is_diff Or innn_law_item.m_has_child_diff Then
                                    Dim topLaw As LawPart = Nothing
                                    topLaw = innn_law_item
                                    ' Climbs the parent chain to the part the comparison is built
                                    ' from. The climb stops at the first ancestor with no parent
                                    ' or, outside the 주석법령 view, at the first one whose LawPartDtl
                                    ' index type is between 7 and 11 inclusive.
                                    While Not topLaw Is Nothing
                                        '상위법 없거나 
                                        If topLaw.m_pppp_lawi Is Nothing OrElse ( _
                                            (m_law_view_type <> LawViewType.주석법령 AndAlso DirectCast(topLaw, LawPartDtl).m_indx_type <= 11 AndAlso DirectCast(topLaw, LawPartDtl).m_indx_type >= 7)) Then
                                            Exit While
                                        End If
                                        topLaw = topLaw.m_pppp_lawi
                                    End While

                                    '현행인데 연결된 개경법령이 있으면. 
                                    If topLaw.m_is_curr And Not topLaw.m_conn_lawi Is Nothing Then
                                        ' Skips a root that was just analyzed for the previous
                                        ' changed item, so several changed items under one root
                                        ' produce one analysis. Continue For moves on to the next
                                        ' item of the inner For Each.
                                        If Not preLaw Is Nothing AndAlso preLaw.Equals(topLaw.m_conn_lawi) Then
                                            Continue For
                                        End If
                                        '현행을 없는 데가 연결된 것을 
                                        analyzeCommand(topLaw.m_conn_lawi)
                                        preLaw = topLaw.m_conn_lawi
                                    Else
                                        '현행 && 개정법령있는데...
                                        If Not preLaw Is Nothing AndAlso preLaw.Equals(topLaw) Then
                                            Continue For
                                        End If

                                        analyzeCommand(topLaw)
                                        preLaw = topLaw
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            '기존 중첩 리스트 정리. 2014. 1. 3.
            If (Not Me.m_rev_comp_list Is Nothing AndAlso Me.m_rev_comp_list.Count > 0) Then
                ' Walks backward so that RemoveAt(i + 1) never shifts an index still to be
                ' visited. The bound i < Count - 1 is rechecked on every pass because the list
                ' shrinks as entries merge.
                For i As Integer = Me.m_rev_comp_list.Count - 1 To 0 Step -1
                    Dim crrntOrgPart As LawPart = Nothing
                    crrntOrgPart = Me.m_rev_comp_list(i).getFirstOriginalPart

                    If (Not crrntOrgPart Is Nothing AndAlso i < Me.m_rev_comp_list.Count - 1 AndAlso DirectCast(crrntOrgPart, LawPartDtl).m_indx_type = LawPartType.조 AndAlso crrntOrgPart.m_ctxt_type = LawCommonCd.ContextType.첫항) Then
                        Dim nextModPart As LawPart = Nothing
                        nextModPart = Me.m_rev_comp_list(i + 1).getFirstModifiedPart
                        '다음 정보가 다음행 정보인경우, 공백이 생기면서 비교정보가 분리되어 보여진다. 이 것을 합쳐준다.
                        If (Not nextModPart Is Nothing AndAlso DirectCast(nextModPart, LawPartDtl).m_indx_type = LawPartType.항) Then
                            ' Both the current and the revised text become the left text trimmed
                            ' on the right, one space, then the right text trimmed on the left.
                            ' For example, "A  " and "  B" give "A B". The following entry is then
                            ' removed.
                            Dim currCont As String = UtilString.TrimRight(Me.m_rev_comp_list(i).m_curr_cont)
                            Dim nextCurrCont As String = UtilString.TrimLeft(Me.m_rev_comp_list(i + 1).m_curr_cont)
                            Me.m_rev_comp_list(i).m_curr_cont = String.Concat(currCont, " ", nextCurrCont)

                            Dim rvvCont As String = UtilString.TrimRight(Me.m_rev_comp_list(i).m_revv_cont)
                            Dim nextRvvCont As String = UtilString.TrimLeft(Me.m_rev_comp_list(i + 1).m_revv_cont)
                            Me.m_rev_comp_list(i).m_revv_cont = String.Concat(rvvCont, " ", nextRvvCont)
                            Me.m_rev_comp_list.RemoveAt(i + 1)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The exception is logged and then rethrown, so the caller still receives the failure
            ' after it is recorded.
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Turns one law part, and where needed its children, into comparison entries. It may first add
    ''' a default entry for the part or its parent (setAddDefault) or a no-revision entry, then adds
    ''' the part's own diff entries through setCompareContents, and finally recurses into the
    ''' children. Entries are appended to m_rev_comp_list in visit order, so the list order follows
    ''' the order of the recursion.
    ''' </summary>
    Public Sub analyzeCommand(ByVal innn_law_item As LawPart)
        Try
            '연혁모드에서 1개만 선택했을 경우, 삭제부분에서 현행조가 삭제되었어도 현행 조문을 비교하기 위해서.
            If Not innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then
                innn_law_item = innn_law_item.m_conn_lawi
            End If

            Dim m_rev_comp_info As RevCompInfo = Nothing
            Dim isHang As Boolean = True
            m_rev_comp_info = New RevCompInfo()
            '기본값 처리 ==============================================================================
            '2008.9.25 항번호일 경우 전문비교혹은 제목비교는 없이 내용이 변경된 경우에만  SubTitle 정보를 넣습니다.
            If DirectCast(innn_law_item, LawPartDtl).m_indx_type = LawPartType.항 AndAlso DirectCast(innn_law_item, LawPartDtl).m_item_mno = 1 AndAlso Not DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.내용) AndAlso Not DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.본문) _
                AndAlso (innn_law_item.m_has_child_diff = True Or (Not innn_law_item.m_conn_lawi Is Nothing AndAlso innn_law_item.m_conn_lawi.m_has_child_diff) Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.제목)) _
                AndAlso Not (DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.조번호) Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.조제목) _
                Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.항번호) Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.호번호) _
                Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.목번호) Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.Segment)) Then
                '내용이 변경된 조가 전문을 포함하고 있는 경우 로직1
                If Not hasParentLawInCompare(innn_law_item.m_pppp_lawi) Then
                    ' Applies to a paragraph (항) numbered 1 whose own text and body are unchanged,
                    ' whose title or children changed, and whose number, title and segment areas
                    ' have no diffs. The default entry goes on the parent when the parent is not
                    ' yet in the comparison; otherwise it goes on the paragraph itself, if that is
                    ' not yet included.
                    setAddDefault(innn_law_item.m_pppp_lawi)
                ElseIf Not hasParentLawInCompare(innn_law_item) Then
                    setAddDefault(innn_law_item)
                End If
            ElseIf Not hasParentLawInCompare(innn_law_item) AndAlso (innn_law_item.m_has_child_diff = True Or (Not innn_law_item.m_conn_lawi Is Nothing AndAlso innn_law_item.m_conn_lawi.m_has_child_diff) Or DiffUtils.hasDiffArea(innn_law_item, LawRevPartArea.제목)) Then
                ''처리로진 30% --- 제목또는 전문 또는 변경없는 적용일자정보 없는 항 1이 상위에 없는 경우, 제목 영역과 전문 영역에 항정보가 있는지.(작업용)
                Dim hasNonCntnDiffLaw As Boolean
                ' The part gets a default entry only when it has no diff properties or every one
                ' of them is in the 제목 area. A property in any other area suppresses the default
                ' entry.
                hasNonCntnDiffLaw = False
                If Not innn_law_item.m_diff_prop_list Is Nothing Then
                    For Each diffProp_tmp As DiffProps In innn_law_item.m_diff_prop_list
                        If Not diffProp_tmp.diffArea = LawRevPartArea.제목 Then
                            hasNonCntnDiffLaw = True
                            Exit For
                        End If
                    Next
                End If
                If Not hasNonCntnDiffLaw Then
                    setAddDefault(innn_law_item)
                End If
            End If

            '비교 내역 worker class
            If (Not hasLawInCompare(innn_law_item) OrElse (innn_law_item.m_diff_prop_list Is Nothing OrElse innn_law_item.m_diff_prop_list.Count = 0)) And innn_law_item.m_is_diff = False And innn_law_item.m_has_child_diff = False Then
                '아래계층에도 뜨도록.=========================================
                If Not hasLawInCompare(innn_law_item) Then
                    ' A part with no change of its own or below it, no diff properties, and no
                    ' presence in the comparison yet gets a no-revision entry, built into
                    ' m_rev_comp_info.
                    If innn_law_item.m_diff_prop_list Is Nothing OrElse innn_law_item.m_diff_prop_list.Count = 0 Then
                        setNoRevision(m_rev_comp_info, innn_law_item)
                    End If
                End If
            End If

            ' Parts with neither their own diff nor a child diff skip setCompareContents.
            ' Otherwise its Boolean result is stored in isHang.
            If Not (innn_law_item.m_is_diff Or innn_law_item.m_has_child_diff) Then
                isHang = False
            Else
                isHang = setCompareContents(innn_law_item)
            End If
            '아래계층에 디프가 있을 경우.---------------------------------------------------------------------
            If Not innn_law_item.m_child_list Is Nothing AndAlso innn_law_item.m_child_list.Count >= 1 AndAlso (innn_law_item.m_has_child_diff Or (innn_law_item.m_is_diff And (DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Change) Or DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Move) _
                Or (DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Add) And Not DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Update, LawRevPartArea.내용, Nothing)) _
                Or (DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Update) And Not DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Update, LawRevPartArea.내용, Nothing) And Not DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Update, LawRevPartArea.제목, Nothing)) _
                Or (DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Delete) And Not DiffUtils.hasDiffType(innn_law_item, LawRevPartType.Delete, LawRevPartArea.내용, Nothing))))) Then
                ' Descent happens when a child changed, or when the part's own diff types place
                ' the change below it: Change, Move, Add without a content Update, Update not on
                ' content or title, or Delete not on content. An article with one child whose
                ' index symbol is not printed, and whose child has no diff, ends the whole call
                ' here.
                If DirectCast(innn_law_item, LawPartDtl).m_indx_type = LawPartType.조 AndAlso innn_law_item.m_child_list.Count = 1 AndAlso Not DirectCast(innn_law_item.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then
                    If Not innn_law_item.m_child_list(0).m_is_diff AndAlso Not innn_law_item.m_child_list(0).m_has_child_diff Then
                        Exit Sub
                    End If
                End If

                ' Parts in the 전문 context add their own entries but never descend into their
                ' children.
                If innn_law_item.m_ctxt_type <> LawCommonCd.ContextType.전문 Then
                    For i As Integer = 0 To innn_law_item.m_child_list.Count - 1
                        Dim innn_law_item_child As LawPart = Nothing
                        innn_law_item_child = innn_law_item.m_child_list(i)

                        ' Handles a same-index pair of children where a 명령_삽입 child sits next to
                        ' an Add child. The two are visited in swapped order: for children [X
                        ' insert, X add], position i analyzes X add and position i + 1 analyzes X
                        ' insert, so the Add entry is appended before the command entry.
                        If i < innn_law_item.m_child_list.Count - 1 AndAlso Not innn_law_item.m_child_list(i + 1) Is Nothing AndAlso
                            innn_law_item_child.sameIndexAs(innn_law_item.m_child_list(i + 1)) AndAlso
                                DiffUtils.hasDiffType(innn_law_item_child, LawRevPartType.명령_삽입) AndAlso
                                DiffUtils.hasDiffType(innn_law_item.m_child_list(i + 1), LawRevPartType.Add) Then

                            innn_law_item_child = innn_law_item.m_child_list(i + 1)
                        ElseIf i > 0 AndAlso Not innn_law_item.m_child_list(i - 1) Is Nothing AndAlso
                             innn_law_item_child.sameIndexAs(innn_law_item.m_child_list(i - 1)) AndAlso
                             DiffUtils.hasDiffType(innn_law_item_child, LawRevPartType.Add) AndAlso
                            DiffUtils.hasDiffType(innn_law_item.m_child_list(i - 1), LawRevPartType.명령_삽입) Then
                            innn_law_item_child = innn_law_item.m_child_list(i - 1)
                        End If

                        ' The inner catch logs and rethrows, and the enclosing catch logs again. A
                        ' failure deep in the recursion is therefore logged at every level it
                        ' passes through.
                        Try
                            analyzeCommand(innn_law_item_child)
                        Catch ex As Exception
                            UtilLog.DateLog(ex)
                            Throw ex
                        End Try
                    Next
                End If
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' 비교내역 컬렉션에 추가함
    ''' </summary>
    ''' <param name="innn_curr_lawi"></param>
    ''' <remarks></remarks>
    Public Function setCompareContents(ByVal innn_curr_lawi As LawPart) As Boolean
        Dim bRet As Boolean = True
        Try
            bRet = True
            Dim tempComparator As RevCompInfo = Nothing
            Dim m_columnList As List(Of RevCompInfo) = Nothing
            Dim m_diffProps As List(Of DiffProps) = Nothing
            tempComparator = New RevCompInfo()
            m_columnList = New List(Of RevCompInfo)
            m_diffProps = innn_curr_lawi.m_diff_prop_list

            '---차이비교정보 없으면 연결된 법령을 기준으로 찾는다----------------------------------------
            If m_diffProps Is Nothing OrElse m_diffProps.Count = 0 Then
                If Not innn_curr_lawi.m_conn_lawi Is Nothing Then
                    m_diffProps = innn_curr_lawi.m_conn_lawi.m_diff_prop_list
                End If
            End If

            '---------------------------------------------------------------------------------------
            If Not m_diffProps Is Nothing AndAlso m_diffProps.Count > 0 Then
                For Each diffProp As DiffProps In m_diffProps
                    ' Properties consumed by an earlier call, or earlier in this loop, are
                    ' skipped. The constructor's reset is what makes them available again.
                    If diffProp.isUsed Then
                        Continue For
                    End If

                    If diffProp.m_rev_type = LawRevPartType.Delete And diffProp.diffArea = LawRevPartArea.내용 Then
                        For Each diffProp1 As DiffProps In m_diffProps
                            If (diffProp1.m_rev_type = LawRevPartType.명령_삽입 Or diffProp1.m_rev_type = LawRevPartType.명령_추가 Or diffProp1.m_rev_type = LawRevPartType.명령_삭제) And diffProp1.diffArea = LawRevPartArea.내용 And diffProp1.isUsed = False Then
                                GoTo lable_1
                            End If
                        Next
                    End If
lable_1:
                    '신구조문 대비표 일 경우 텍스트가 변경된 항목만 제외.
                    If diffProp.m_rev_type = LawRevPartType.Change And DiffUtils.hasDiffType(innn_curr_lawi, LawRevPartType.Update, LawRevPartArea.내용, Nothing) Then
                        Continue For
                    End If
                    ' With more than one property, a title Add or Update is not rendered into the
                    ' combined entry, and the title block below emits it on its own. A lone title
                    ' property is rendered here.
                    If m_diffProps.Count > 1 And diffProp.diffArea = LawRevPartArea.제목 And (diffProp.m_rev_type = LawRevPartType.Add Or diffProp.m_rev_type = LawRevPartType.Update) Then

                    Else
                        ' getCompareContents accumulates into the single tempComparator, so all
                        ' processed properties of the part merge into one entry.
                        getCompareContents(tempComparator, innn_curr_lawi, diffProp, LawRevPartArea.내용)

                    End If
                    ' Title Add/Update properties are left unused so the title block below can
                    ' still claim them; every other processed property is consumed here.
                    If diffProp.diffArea = LawRevPartArea.제목 And (diffProp.m_rev_type = LawRevPartType.Add Or diffProp.m_rev_type = LawRevPartType.Update) Then

                    Else
                        diffProp.isUsed = True
                    End If
                    '2011. 04. 30  조제목 항제목 등 제목영역비교내역 추가로인해 확인
                    If (Not tempComparator Is Nothing AndAlso tempComparator.m_curr_cont Is Nothing) Or _
                        ((diffProp.m_rev_type = LawRevPartType.Add Or diffProp.m_rev_type = LawRevPartType.Delete Or diffProp.m_rev_type = LawRevPartType.Update) And (diffProp.diffArea = LawRevPartArea.내용 Or diffProp.diffArea = LawRevPartArea.전문)) Or _
                        ((diffProp.m_rev_type = LawRevPartType.명령_삽입 Or diffProp.m_rev_type = LawRevPartType.명령_추가 Or diffProp.m_rev_type = LawRevPartType.명령_삭제) And Not innn_curr_lawi.m_has_child_diff) Or _
                        (innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.첫항 AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.조 AndAlso diffProp.m_rev_type <> LawRevPartType.Change AndAlso _
                        (innn_curr_lawi.m_child_list Is Nothing OrElse innn_curr_lawi.m_child_list.Count = 1) AndAlso _
                        (innn_curr_lawi.m_child_list Is Nothing OrElse innn_curr_lawi.m_child_list(0).m_child_list Is Nothing OrElse (innn_curr_lawi.m_child_list(0).m_child_list.Count = 0 And Not innn_curr_lawi.m_child_list(0).m_is_diff))) Then
                        ' Once set to False, bRet never returns to True. For example, a single
                        ' content Update gives False, while a lone Change on a part whose combined
                        ' entry received current text leaves True.
                        bRet = False
                    End If
                Next
            End If

            '제목이 추가된 것. 1. 단순제목추가
            If Not tempComparator Is Nothing AndAlso Not tempComparator.m_curr_cont Is Nothing AndAlso (tempComparator.m_curr_cont.Trim.Length > 0 Or tempComparator.m_revv_cont.Trim.Length > 0) Then
                tempComparator.m_curr_cont = UtilString.NTrim(tempComparator.m_curr_cont, False)
                tempComparator.m_revv_cont = UtilString.NTrim(tempComparator.m_revv_cont, False)
                m_rev_comp_list.Add(tempComparator)
            End If

            '개정문 내용에서 변경된 건. 1. 제목이 내용으로 변경.
            If DiffUtils.hasDiffType(innn_curr_lawi, LawRevPartType.Update, LawRevPartArea.제목, Nothing) Or DiffUtils.hasDiffType(innn_curr_lawi, LawRevPartType.Add, LawRevPartArea.제목, Nothing) Then
                Dim tempComparator_2 As RevCompInfo = New RevCompInfo()
                Dim contents As String = ""
                Dim revvContents As String = ""
                Dim tempDiff_Update As DiffProps = Nothing
                Dim bUsed As Boolean = False

                If DiffUtils.hasDiffType(innn_curr_lawi, LawRevPartType.Update, LawRevPartArea.제목, Nothing) Then
                    tempDiff_Update = DiffUtils.getDiffProp(innn_curr_lawi, LawRevPartType.Update, LawRevPartArea.제목, False)
                    If tempDiff_Update.isUsed Then
                        bUsed = True
                    End If

                    If DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.조 Then
                        contents = " " + UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi, RevMartType.변경전, False, True, True), False)
                    Else
                        contents = UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi, RevMartType.변경전, False, True, True), False)
                    End If

                    If Not innn_curr_lawi.m_conn_lawi Is Nothing Then
                        If DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.조 Then
                            revvContents = " " + UtilString.TrimLeft(RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi.m_conn_lawi, RevMartType.변경전, False, True, True))
                        Else
                            revvContents = RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi.m_conn_lawi, RevMartType.변경전, False, True, True)
                        End If
                        ' The connected part's children are attached to the revised side, and the
                        ' part's own children to the current side further down.
                        tempComparator_2.m_revv_law_list = innn_curr_lawi.m_conn_lawi.m_child_list
                    Else
                        revvContents = RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi, RevMartType.변경전, False, True, True)
                    End If
                ElseIf DiffUtils.hasDiffType(innn_curr_lawi, LawRevPartType.Add, LawRevPartArea.제목, Nothing) Then
                    tempDiff_Update = DiffUtils.getDiffProp(innn_curr_lawi, LawRevPartType.Add, LawRevPartArea.제목, False)
                    If tempDiff_Update.isUsed Then
                        bUsed = True
                    End If
                    contents = "  <신  설>"

                    If Not innn_curr_lawi.m_conn_lawi Is Nothing Then
                        If DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.조 Then
                            revvContents = " " + UtilString.TrimLeft(RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi.m_conn_lawi, RevMartType.변경전, False, True, True))
                        Else
                            revvContents = RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi.m_conn_lawi, RevMartType.변경전, False, True, True)
                        End If
                        tempComparator_2.m_revv_law_list = innn_curr_lawi.m_conn_lawi.m_child_list
                    Else
                        revvContents = RevMarkerUtils.getLawContentsDescWithMark(innn_curr_lawi, RevMartType.변경전, False, True, True)
                    End If
                End If
                ' The title entry is added only when its property is still unused. Marking the
                ' property used afterwards stops a later call for the same part from adding it
                ' again.
                If tempDiff_Update IsNot Nothing AndAlso Not bUsed Then
                    tempComparator_2.m_curr_cont = contents
                    tempComparator_2.m_revv_cont = revvContents
                    tempComparator_2.m_curr_law_list = innn_curr_lawi.m_child_list
                    tempComparator_2.m_curr_cont = UtilString.NTrim(tempComparator_2.m_curr_cont, False)
                    tempComparator_2.m_revv_cont = UtilString.NTrim(tempComparator_2.m_revv_cont, False)


                    m_rev_comp_list.Add(tempComparator_2)
                    tempDiff_Update.isUsed = True
                End If
            End If

            '개정문 내용 추가로 인해 변경된 건.
            If Not m_columnList Is Nothing AndAlso m_columnList.Count > 0 Then
                m_rev_comp_list.AddRange(m_columnList)
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return bRet
    End Function

#End Region
End Class
