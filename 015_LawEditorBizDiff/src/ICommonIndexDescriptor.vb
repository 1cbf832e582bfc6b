' Builds the index wording of a revision sentence (개정문), the Korean phrase that names which law
' part a command acts on, by rewriting a ByRef string in place. getCreationCommand adds placement
' wording for a newly created part and closes it with the insert connector.
' conjuctionCommandIndexes appends one part's own index to the phrase built so far.
' getAdditionalExraCommand adds child, range, area and table-remark suffixes. Parsing and lookups
' go to IndexParser, TableCellUtils, DiffUtils and UtilString. The one shared state the methods
' touch is m_view_type: getCreationCommand writes it and conjuctionCommandIndexes reads it, so
' joining follows the view type of the most recent creation call.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.RevisionCompareDefine
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawStruct = LawEditor.Biz.Structure

Public Class ICommonIndexDescriptor
    Protected revResultDataList As New List(Of RevCommandGroup)
    Protected m_ori_ctxt_list As List(Of LawStruct.LawPart)
    Protected m_mod_ctxt_list As List(Of LawStruct.LawPart)
    Protected revCoreData As RevCoreData


    ' 왜 변수야...
    Public skipUpdteLawPart As Boolean = False

    ''' <summary>
    ''' Written at the start of every getCreationCommand call, even one that then returns False.
    ''' conjuctionCommandIndexes reads it when choosing joiners, so it must be set by a creation
    ''' call before any joining.
    ''' </summary>
    Public m_view_type As LawViewType

    ''' <summary>
    ''' Overridable with an empty body, so the base class returns Nothing and derived classes supply
    ''' the wording.
    ''' </summary>
    Public Overridable Function getIndexDesc() As String
    End Function

    '''<summary>
    ''' 개정문 인용 index 추가
    '''</summary>
    Public Function getCreationCommand( _
             ByRef indexDesc As String, _
             ByVal pLaw As LawPart, _
             ByVal rev_type As LawRevPartType, _
             ByVal rev_area As LawRevPartArea, _
             ByVal viewType As LawViewType, _
             ByVal printMoveIndex As Boolean, _
             ByRef pParentPart As LawPart, _
             ByRef sameDepth As Integer, _
             ByVal skipSameLawDesc As Boolean) As Boolean


        ' Stored before any check, so a call that changes nothing still sets the view type later
        ' used by conjuctionCommandIndexes.
        m_view_type = viewType

        ' Becomes True only when the table-cell path below finds the cell on the old side. Text
        ' added by the article or connector steps does not change the returned value.
        Dim hasChanged As Boolean = False
        ' Wording is built only for creations (신설) outside TITLE_PART: the place the new part goes
        ' in, followed by "에" ("제2조에 제3항을", "제1조에 단서를"). Every other input returns False
        ' and leaves indexDesc, pParentPart and sameDepth as they were.
        If rev_type = LawRevPartType.NEW_REVT And _
            rev_area <> LawRevPartArea.TITLE_PART Then

            ' With skipSameLawDesc set, only the NEW_OLD view goes on; other views return False
            ' with every ByRef argument untouched.
            If skipSameLawDesc = True And viewType <> LawViewType.NEW_OLD Then
            Else


                ' 표의 셀이 고쳐지는 경우 개정문에서 해당 셀에 대한 내용을 먼저 설명한다.
                ' ex
                ' 별표 1 <서식>에서 가목을 다음과 같이 한다. 제5호<신설 2012.7.12.> 
                If viewType = LawViewType.NEW_OLD And _
                    (pLaw.m_ctxt_type <> LawStruct.LawCommonCd.ContextType.TB_CELL _
                    OrElse CType(pLaw, LawTbCell).m_item_sno > 0) Then
                    ' Reached in the NEW_OLD view for any part that is not a cell, or for a cell
                    ' whose m_item_sno is above zero. The old-side cell comes from the part's own
                    ' m_prev_lawi when both are cells; otherwise it comes from the m_prev_lawi of
                    ' the part's m_pppp_lawi when that is a cell. If neither holds, oriCell stays
                    ' Nothing and the cell wording is skipped.
                    Dim oriCell As LawPart = Nothing
                    If pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL AndAlso _
                        Not pLaw.m_prev_lawi Is Nothing AndAlso pLaw.m_prev_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL Then

                        oriCell = TableCellUtils.getCellPart(pLaw.m_prev_lawi)
                    ElseIf Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL _
                            AndAlso Not pLaw.m_pppp_lawi Is Nothing AndAlso Not pLaw.m_pppp_lawi.m_prev_lawi Is Nothing Then

                        oriCell = TableCellUtils.getCellPart(pLaw.m_pppp_lawi.m_prev_lawi)
                    End If
                    
                    If Not oriCell Is Nothing Then
                        hasChanged = True

                        Dim indexDesc2 As String
                        Dim indexDescPost As String = ""
                        Dim cellContextPost As LawStruct.LawCommonCd.ContextType

                        ' Upper wording of the old cell inside its table, built from the DOC_NAME
                        ' level. It is used below only as a prefix for cells with an item number.
                        indexDescPost = indexparser.getUpperIndexDesc(oriCell, rev_type, _
                                                        TableCellUtils.getTablePart(oriCell), 0, _
                                                        LawStruct.LawCommonCd.ContextType.DOC_NAME, False, True, True)

                        ' pParentPart is replaced only when the matched upper cell has more
                        ' parents than the current pParentPart, so the deeper of the two is kept.
                        ' pParentPart is dereferenced here, so it must not be Nothing whenever a
                        ' match is found.
                        Dim pUpperCell As LawPart = indexParser.findSameIndex(oriCell, pLaw, sameDepth)
                        If Not pUpperCell Is Nothing Then
                            If pUpperCell.getParentLawList(False, True).Count > pParentPart.getParentLawList(False, True).Count Then

                                pParentPart = pUpperCell
                            End If
                        End If

                        ' The branches below test cellContextPost after this call to tell article
                        ' or paragraph cells from the others.
                        indexDesc2 = TableCellUtils.getCellIndexDesc(oriCell, cellContextPost, True, " ")

                        ' Adds the table prefix for numbered cells. For example, a trimmed prefix
                        ' "A" and a cell wording "B" give "A의 B".
                        If indexDescPost.Trim.Length > 0 And oriCell.m_item_sno > 0 Then
                            indexDesc2 = String.Concat(indexDescPost.Trim, "의 ", indexDesc2)
                        End If

                        ' 예외) 조문/항 경우
                        If (cellContextPost = LawStruct.LawCommonCd.ContextType.ARTICLE Or _
                                cellContextPost = LawStruct.LawCommonCd.ContextType.PARAGRAPH) AndAlso _
                                TableCellUtils.hasTablePart(pLaw) Then

                            Dim tableCell As LawTbCell = TableCellUtils.getCellPart(pLaw)
                            If Not tableCell.m_pppp_lawi Is Nothing AndAlso tableCell.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL Then
                                tableCell = tableCell.m_pppp_lawi
                            End If


                            Dim preParagraphIndex As String = ""
                            indexDesc = String.Concat(indexDesc, preParagraphIndex)
                        ElseIf Not cellContextPost = LawStruct.LawCommonCd.ContextType.ARTICLE And _
                                Not cellContextPost = LawStruct.LawCommonCd.ContextType.PARAGRAPH And _
                                Not pLaw.m_prev_lawi Is Nothing AndAlso pLaw.m_prev_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL Then

                            ' Walks back through the preceding parts until one yields non-blank
                            ' cell wording. The walk stops at the start of the chain, or when the
                            ' wording comes back as Nothing.
                            Dim pre_cell As LawPart = pLaw.m_prev_lawi
                            Dim preceded_part As String = ""
                            While Not pre_cell Is Nothing AndAlso preceded_part IsNot Nothing AndAlso preceded_part.Trim.Length = 0
                                preceded_part = TableCellUtils.getCellIndexDesc(pre_cell, cellContextPost, True, " ")
                                pre_cell = pre_cell.m_prev_lawi
                            End While

                            ' Only when a preceding cell has a name: a single space separates any
                            ' existing text, then the cell wording, "란" and " 다음" are added. For
                            ' example, "X" with cell wording "B" becomes "X B란 다음".
                            If preceded_part IsNot Nothing AndAlso preceded_part.Trim.Length > 0 Then
                                If Not cellContextPost = LawStruct.LawCommonCd.ContextType.ARTICLE And _
                                Not cellContextPost = LawStruct.LawCommonCd.ContextType.PARAGRAPH Then
                                    If indexDesc.Trim.Length > 0 And Not indexDesc.EndsWith(" ") Then
                                        indexDesc = indexDesc & " "
                                    End If
                                    indexDesc = String.Concat(indexDesc, indexDesc2, "란")
                                End If
                                indexDesc = String.Concat(indexDesc, " 다음")
                            End If

                        End If
                    End If
                End If


                ' 단서 삭제 개정문 생성
                If pLaw.m_indx_type = LawPartType.PROVISO And rev_area = LawRevPartArea.TOTAL AndAlso Not pLaw.m_prev_lawi Is Nothing AndAlso _
                    pLaw.m_prev_lawi.m_indx_type < LawPartType.PROVISO AndAlso pLaw.m_prev_lawi.m_indx_type >= LawPartType.SUB_ITEM1 Then
                End If

                ' Article parts get wording here unless the whole part is revised (TOTAL area).
                If pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE And _
                    rev_area <> LawRevPartArea.TOTAL Then

                    If rev_area = LawRevPartArea.MAIN_PART And rev_type = LawRevPartType.DELETE Then
                        ' 단락 삭제인 경우 색인 등록이 이미 되어 있으므로 조문 및 하위 항목 색인은 개정문에 명시하지 않는다.
                    ElseIf rev_area = LawRevPartArea.MAIN_PART Then

                        ' 조문 본문 개정문 생성
                        indexDesc = String.Concat(indexDesc _
                                                , IndexParser.getUpperIndexDesc(pLaw, _
                                                                rev_type, _
                                                                pParentPart, _
                                                                sameDepth, _
                                                                pLaw.m_indx_type, True, printMoveIndex, False))
                        ' Later parts are then measured from this article, so the next upper-index
                        ' lookup starts below it.
                        pParentPart = pLaw
                    Else
                        ' The first child found that is not wholly deleted, whose parent's main
                        ' part is not deleted, and whose m_indx_else is non-blank and, with blanks
                        ' removed, starts with neither "삭제" nor "<". A child marked only as
                        ' deleted is therefore never chosen. m_indx_else is trimmed without a
                        ' Nothing check, so each such child must carry a value.
                        Dim child_item As LawPart = Nothing

                        ' 하위 커맨드 개정문 생성 
                        If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                            For Each child In pLaw.m_child_list
                                If DiffUtils.hasDiffType(child, LawRevPartType.DELETE, LawRevPartArea.TOTAL, Nothing) = False Then
                                    If child.m_pppp_lawi Is Nothing OrElse DiffUtils.hasDiffType(child.m_pppp_lawi, LawRevPartType.DELETE, LawRevPartArea.MAIN_PART, Nothing) = False Then

                                        ' 삭제<2012.6.5.>
                                        If child.m_indx_else.Trim.Length > 0 AndAlso _
                                            UtilString.removeBlank(child.m_indx_else).Trim.IndexOf("삭제") <> 0 AndAlso _
                                            UtilString.removeBlank(child.m_indx_else).Trim.IndexOf("<") <> 0 Then

                                            child_item = child
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If


                        ' 하위 항목이 있는 경우 조문에 해당하는 색인을 표출해야 한다.
                        ' 하위 항목 없는 경우는 본문이 개정문에 들어가야 한다.
                        If Not child_item Is Nothing Then
                            ' isDescAbbr is set by the call and tells whether the child's wording
                            ' is an abbreviated form, which must hang on the article with "의".
                            Dim isDescAbbr As Boolean = False
                            Dim indexDesc_1 As String = IndexParser.getAbbrIndexTypeDesc(child_item, isDescAbbr)

                            ' Trailing blanks go first so that "의" attaches directly. For example,
                            ' "X " becomes "X", then "X의" when abbreviated, then "X의 " plus the
                            ' PartIndexEtc template filled with the child wording.
                            indexDesc = UtilString.TrimRight(indexDesc)
                            If isDescAbbr AndAlso Not indexDesc.Trim.EndsWith("의") Then
                                indexDesc = String.Concat(indexDesc, "의")
                            End If
                            indexDesc = String.Concat(indexDesc, " ", _
                            UtilString.replaceTo(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc, indexDesc_1))
                        Else
                            ' With no qualifying child, only a first (m_item_mno = 1) TITLE_ETC
                            ' part whose index symbol is not printed gets its title wording added.
                            If pLaw.m_indx_type = LawPartType.TITLE_ETC And pLaw.m_item_mno = 1 And pLaw.m_is_indx_symb_prn = False Then
                                indexDesc = String.Concat(UtilString.TrimRight(indexDesc), " " _
                                        , IndexParser.getTitleEtcIndexDesc(pLaw))
                            End If
                        End If
                    End If
                End If

                ' A blank phrase gets no connector, so a call that built nothing leaves indexDesc
                ' blank.
                If indexDesc.Trim.Length > 0 Then
                    Dim preText As String = ""

                    ' NEW_OLD cells whose own cell part has no item number (m_item_sno = 0) and
                    ' whose parent is a cell take their wording from that parent cell instead.
                    If viewType = LawViewType.NEW_OLD AndAlso _
                        pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL AndAlso _
                        TableCellUtils.hasTablePart(pLaw) AndAlso _
                        Not TableCellUtils.getCellPart(pLaw) Is Nothing AndAlso _
                        Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL AndAlso _
                        TableCellUtils.getCellPart(pLaw).m_item_sno = 0 Then

                        preText = IndexParser.getUpperIndexDesc(pLaw.m_pppp_lawi, rev_type, _
                                                                pParentPart, sameDepth, _
                                                                LawStruct.LawCommonCd.ContextType.DOC_NAME, False, True, False).Trim()

                    End If

                    ' With parent-cell wording, trailing blanks are cut only when the table sits
                    ' directly under an article; the parent wording and the insert connector
                    ' follow.
                    If Not preText Is Nothing AndAlso preText.Trim.Length > 0 Then
                        If Not TableCellUtils.getTablePart(pLaw) Is Nothing AndAlso (Not TableCellUtils.getTablePart(pLaw).m_pppp_lawi Is Nothing AndAlso TableCellUtils.getTablePart(pLaw).m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE) Then
                            indexDesc = UtilString.TrimRight(indexDesc)
                        End If
                        indexDesc = String.Concat(indexDesc, preText.Trim, DOC_COMMAND_PRESERVED_TEXT.InsertConnect, " ")
                    Else
                        ' Otherwise the detail areas name their side before the connector. For
                        ' example, "X " in MAIN_PART_DETAIL becomes "X 본문" followed by
                        ' InsertConnect and a space.
                        indexDesc = UtilString.TrimRight(indexDesc)
                        If rev_area = LawRevPartArea.MAIN_PART_DETAIL Then
                            indexDesc = String.Concat(indexDesc, " 본문")
                        ElseIf rev_area = LawRevPartArea.SUB_PART_DETAIL Then
                            indexDesc = String.Concat(indexDesc, " 단서")
                        End If
                        indexDesc = String.Concat(indexDesc, DOC_COMMAND_PRESERVED_TEXT.InsertConnect, " ")
                    End If
                End If
            End If
        End If

        ' True only when the old-side table cell was found; callers must not read it as "indexDesc
        ' changed".
        Return hasChanged
    End Function

    ''' <summary>
    ''' identical 한 색인 정보인 경우 단순 connect 처리. 이외에는 모두 복수 형태.
    ''' </summary>
    Public Sub conjuctionCommandIndexes(ByRef indexDesc As String, ByVal selfLawDesc As String)
        '조 or 항 or 호 타입인 경우 연결자 제거
        Dim selfLawDescConjuctionText As String = selfLawDesc.Trim
        ' Only the first word of a multi-word description is parsed for its type. For example, "A
        ' B" is parsed as "A".
        If selfLawDesc.Trim.Contains(" ") Then ' 조문 or 항 인경우 앞에 기술된 정보 제거...
            Dim selfLawDescList As String() = selfLawDesc.Trim.Split(" ")
            selfLawDescConjuctionText = selfLawDescList(0)
        End If

        Dim currTpl As List(Of String) = New List(Of String)
        Dim currTypeTpl As List(Of LawPartType) = New List(Of LawPartType)
        ' The lists are filled in place by the parser; they are fresh for each parse, so earlier
        ' results never leak in.
        IndexParser.PARSE_ITEM_FROM_ROW(selfLawDescConjuctionText, currTpl, currTypeTpl)

        Dim prevTpl As List(Of String) = New List(Of String)
        Dim prevTypeTpl As List(Of LawPartType) = New List(Of LawPartType)

        ' When the phrase starts with "제" and holds several words, only its last word is parsed.
        ' For example, "X Y" gives "Y", so the checks below compare against the most recent index
        ' in the phrase.
        Dim prevLawStructure As String = indexDesc.Trim
        If prevLawStructure.Contains(" ") AndAlso indexDesc.StartsWith("제") Then
            prevLawStructure = prevLawStructure.Substring(prevLawStructure.LastIndexOf(" ")).Trim
        End If

        IndexParser.PARSE_ITEM_FROM_ROW(prevLawStructure, prevTpl, prevTypeTpl)

        '연결 자식에서 문장의 끝이 "에"로 끝나는 경우.. 
        If indexDesc.Trim.EndsWith("에") Then
            ' At most one of four adjustments applies, in this order: a phrase ending in "에" keeps
            ' one trailing space; in NEW_OLD an item phrase followed by a non-item description
            ' gets "의 "; "같은 란" before an untyped description gets "의 "; and two sub-item levels
            ' in a row, not closed by ")", lose the trailing space.
            indexDesc = String.Concat(UtilString.TrimRight(indexDesc), " ")
        ElseIf m_view_type = LawViewType.NEW_OLD AndAlso selfLawDesc.Trim.Length > 1 _
            AndAlso IndexParser.IS_ITEM_TYPE(indexDesc, False, False) AndAlso Not IndexParser.IS_ITEM_TYPE(selfLawDesc, True, False) Then

            indexDesc = String.Concat(UtilString.TrimRight(indexDesc), "의 ")
        ElseIf m_view_type = LawViewType.NEW_OLD AndAlso indexDesc.Trim.Equals("같은 란") AndAlso currTypeTpl.Count > 0 AndAlso currTypeTpl(0) = LawPartType.NONE Then
            ' Only the exact phrase "같은 란", once trimmed, qualifies, and only when the parsed
            ' description starts with an untyped token.
            indexDesc = String.Concat(UtilString.TrimRight(indexDesc), "의 ")
        ElseIf Not currTypeTpl Is Nothing AndAlso Not prevTypeTpl Is Nothing AndAlso currTypeTpl.Count > 0 AndAlso prevTypeTpl.Count > 0 AndAlso _
            indexDesc.EndsWith(" ") AndAlso _
                currTypeTpl(0) >= LawPartType.SUB_ITEM1 AndAlso currTypeTpl(0) <= LawPartType.SUB_ITEM9 AndAlso _
                prevTypeTpl(prevTypeTpl.Count - 1) >= LawPartType.SUB_ITEM1 AndAlso prevTypeTpl(prevTypeTpl.Count - 1) <= LawPartType.SUB_ITEM9 AndAlso _
                Not indexDesc.Trim.EndsWith(")") Then


            ' ex) 다음 각 목에 해당하는 항의 가목 및 나목
            indexDesc = UtilString.TrimRight(indexDesc)
        End If

        '문장의 끝이 현재 연결 자식의 색인라고 감지되면 추가하지 않는다.
        If indexDesc.EndsWith(selfLawDesc) = False Then
            
            ' Descriptions starting with "제목" get a leading space, so they never fuse with the
            ' index before them.
            If selfLawDesc.IndexOf("제목") = 0 Then
                selfLawDesc = String.Concat(" ", selfLawDesc)
            End If

            ' The full description is parsed again, not just its first word, to decide how to join
            ' it.
            currTpl = New List(Of String)
            currTypeTpl = New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(selfLawDesc, currTpl, currTypeTpl)

            ' Untyped text is joined with a space, except after a clause or main-part index in the
            ' NEW_OLD or MOD_NEW views, where "의 " links it. No "의 " is added if the phrase
            ' already ends in "에" or "의".
            If currTypeTpl.Count = 0 OrElse currTypeTpl(0) = LawPartType.NONE Then

                If Not prevTypeTpl Is Nothing AndAlso prevTypeTpl.Count > 0 Then


                    ' 제1조제2항본문 중 “포괄승계조합원”을 “법인”으로 한다.
                    If prevTypeTpl(0) = LawPartType.CLAUSE OrElse prevTypeTpl(0) = LawPartType.MAIN_PART Then

                        If m_view_type = LawViewType.NEW_OLD OrElse m_view_type = LawViewType.MOD_NEW Then

                            If Not indexDesc.Trim.EndsWith("에") AndAlso Not indexDesc.Trim.EndsWith("의") Then
                                ' Jumps past the plain joins so that the "의" form is not followed
                                ' by a second copy of the description.
                                indexDesc = String.Concat(indexDesc.Trim, "의 ", selfLawDesc)
                                GoTo TrimIndexDesc
                            End If
                        End If
                    End If
                End If

                indexDesc = String.Concat(indexDesc, " ", selfLawDesc)
            Else
                ' Typed indexes are glued with no space. For example, "제2조" and "제3항" give
                ' "제2조제3항".
                indexDesc = String.Concat(indexDesc, selfLawDesc)
            End If
        End If

TrimIndexDesc:
        ' Every path reaches this step, including the early jump, so spaces doubled by the joins
        ' above are collapsed.
        indexDesc = UtilString.TrimDblSpace(indexDesc)

    End Sub

    ''' <summary>
    ''' 개정문에 추가로 들어가게 되는 커맨드 타입 처리.
    ''' </summary>
    Public Sub getAdditionalExraCommand(ByVal pLaw As LawPart, _
                                                                ByRef indexDesc As String, _
                                                                ByVal revision_type As LawRevPartType, _
                                                                ByVal revision_area As LawRevPartArea, _
                                                                ByVal viewType As LawViewType)


        ' In the MOD_ORI view, a part that is neither an article nor a paragraph, under an article
        ' with content, gets its abbreviated index added. The phrase always ends in exactly one
        ' space afterwards.
        If viewType = LawViewType.MOD_ORI AndAlso Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_pppp_lawi.m_ctxt_cont IsNot Nothing AndAlso _
        pLaw.m_ctxt_type <> LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_ctxt_type <> LawStruct.LawCommonCd.ContextType.PARAGRAPH Then

            Dim indexDesc_1 As String

            Dim isDescAbbr As Boolean = False
            indexDesc_1 = IndexParser.getAbbrIndexTypeDesc(pLaw, isDescAbbr)

            indexDesc = UtilString.TrimRight(indexDesc)
            If isDescAbbr AndAlso Not indexDesc.Trim.EndsWith("의") Then
                indexDesc = String.Concat(indexDesc, "의")
            End If
            indexDesc = String.Concat(indexDesc, " ", indexDesc_1)
            indexDesc = String.Concat(UtilString.TrimRight(indexDesc), " ")
        End If

        ' Or binds looser than AndAlso, so this reads as NEW_OLD, or else a PROVISO-or-later index
        ' type outside the MOD_NEW view.
        If viewType = LawViewType.NEW_OLD Or pLaw.m_indx_type >= LawPartType.PROVISO AndAlso viewType <> LawViewType.MOD_NEW Then

            ' post collects the suffix, which is joined to indexDesc only at the very end.
            Dim post As String = ""
            Dim indexDesc_2 As String = "", indexDesc_3 As String
            Dim isDescAbbr As Boolean = False
            Dim hasSomethingOrgType As Boolean = False

            ' Set when the connected part has a child that exists on the original side with real
            ' index text, i.e. not blank and not starting with "삭제" or "<" once blanks are
            ' removed.
            If Not pLaw.m_conn_lawi Is Nothing AndAlso Not pLaw.m_conn_lawi.m_child_list Is Nothing Then
                For Each item In pLaw.m_conn_lawi.m_child_list

                    If item.m_is_exist_ori AndAlso item.m_indx_else IsNot Nothing AndAlso item.m_indx_else.Trim.Length > 0 AndAlso _
                        UtilString.removeBlank(item.m_indx_else).Trim.IndexOf("삭제") <> 0 AndAlso _
                    UtilString.removeBlank(item.m_indx_else).Trim.IndexOf("<") <> 0 Then

                        hasSomethingOrgType = True
                        Exit For
                    End If
                Next
            End If


            ' A phrase already ending in PartIndexEtcUnit, with or without "에", gets no second
            ' child wording.
            If Not indexDesc.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit) And _
                Not indexDesc.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit & "에") Then
                ' MAIN_PART, FRONT_LIST, LIST, BACK_LIST, TITLE_PART and SUB_LIST get no child wording here
                ' and go straight to the area suffix.
                If revision_area <> LawRevPartArea.MAIN_PART And revision_area <> LawRevPartArea.FRONT_LIST And revision_area <> LawRevPartArea.LIST And _
                    revision_area <> LawRevPartArea.BACK_LIST AndAlso revision_area <> LawRevPartArea.TITLE_PART AndAlso revision_area <> LawRevPartArea.SUB_LIST Then

                    ' In views other than NEW_OLD, a wholly revised (TOTAL) part skips the child
                    ' wording and only gets the title check below.
                    If viewType = LawViewType.NEW_OLD Or revision_area <> LawRevPartArea.TOTAL Then

                        Dim child_item As LawPart = Nothing
                        ' The first child is used unless the part's main part is deleted;
                        ' child_item then stays Nothing.
                        If Not DiffUtils.hasDiffType(pLaw, LawRevPartType.DELETE, LawRevPartArea.MAIN_PART, Nothing) Then
                            If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                                child_item = pLaw.m_child_list(0)
                            ElseIf Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.TB_CELL AndAlso _
                                    Not pLaw.m_next_lawi Is Nothing AndAlso pLaw.m_next_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE Then
                            End If
                        End If

                        ' 본문 뒤에 단서가 "삭제<2012.6.5.>"만 존재할 경우(=내용이 없을 경우) hasSomethingOrgType은 true가 되어 
                        ' '단서를 삭제한다'라는 문구가 아닌 '각 목을 삭제한다'가 생성됨을 차단하는 조건을 추가한다.


                        Dim hasChildBeforeCommand As Boolean = False
                        ' True when any child is not wholly deleted and has content that does not
                        ' start with "삭제" once spaces are removed.
                        If Not pLaw.m_child_list Is Nothing Then
                            For Each child As LawPart In pLaw.m_child_list
                                If Not DiffUtils.hasDiffType(child, LawRevPartType.DELETE, LawRevPartArea.TOTAL, Nothing) AndAlso Not child.m_ctxt_cont Is Nothing AndAlso child.m_ctxt_cont.Trim.Length > 0 AndAlso _
                                    Not child.m_ctxt_cont.Replace(" ", "").StartsWith("삭제") Then

                                    hasChildBeforeCommand = True
                                    Exit For
                                End If
                            Next
                        End If

                        If Not child_item Is Nothing AndAlso indexDesc.Trim.Length > 0 Then
                            If Not DiffUtils.hasDiffType(child_item, LawRevPartType.DELETE, LawRevPartArea.TOTAL, Nothing) OrElse hasChildBeforeCommand Then

                                ' 항 or 호 추가인 경우 열거형태의 호일 경우 복수로 표시해야 한다.
                                If pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 AndAlso child_item.m_indx_type >= LawPartType.ITEM Then
                                    ' Blank child indexes are dropped before counting. With more
                                    ' than two left, only the first and last are kept as a range:
                                    ' with three children this gives first, ConnectFrom, a space,
                                    ' last, ConnectUntil. With one or two, they are joined by
                                    ' MAKE_CONN_ITEM_REVL_INDI.
                                    Dim indeiList As List(Of String) = New List(Of String)
                                    For Each child As LawPart In pLaw.m_child_list
                                        Dim indexed As String = IndexParser.getLawIndexDesc(child, False, False)
                                        If indexed.Trim.Length > 0 Then
                                            indeiList.Add(indexed)
                                        End If
                                    Next
                                    If indeiList.Count > 2 Then
                                        indexDesc_2 = String.Concat(indeiList(0), DOC_COMMAND_PRESERVED_TEXT.ConnectFrom, " ")
                                        indexDesc_2 = String.Concat(indexDesc_2, indeiList(indeiList.Count - 1), DOC_COMMAND_PRESERVED_TEXT.ConnectUntil)
                                    Else
                                        indexDesc_2 = IndexParser.MAKE_CONN_ITEM_REVL_INDI(indeiList)
                                    End If

                                    If Not indexDesc.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc) And indexDesc_2.Trim.Length > 0 Then

                                        ' Both branches build the same post; they differ only in
                                        ' whether a phrase ending in "에" keeps its trailing space.
                                        If UtilString.TrimRight(indexDesc).EndsWith("에") Then
                                            ' monster patch!! 부칙의 제2조제1항에 관한 <개정문 지우면 안됨>
                                            ' 지우면 '제2조제1항' 다음에 '을' 이 붙어 조사가 이상함... 
                                            ' 해결하려면 커맨드에서 조사를 추가 하거나 해야하는데 아직 마지막 행운인지 불행인지.. 명확한 해결방법이 없음..
                                            ' 일단 최대한 Patch. 
                                            indexDesc = UtilString.TrimRight(indexDesc) & " "
                                            post = indexDesc_2 & " " & DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit
                                        Else
                                            indexDesc = UtilString.TrimRight(indexDesc)
                                            post = indexDesc_2 & " " & DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit
                                        End If
                                    End If
                                    ' Jumps to the area suffix, so the title check further down is
                                    ' not applied to enumerated children.
                                    GoTo ApplyPartArea
                                Else

                                    ' Children past TITLE_ETC, when the connected part has real
                                    ' original children, name the first child through the
                                    ' PartIndexEtc template, adding "의" for abbreviated wording.
                                    If child_item.m_indx_type > LawPartType.TITLE_ETC Then
                                        If hasSomethingOrgType Then

                                            indexDesc_2 = IndexParser.getAbbrIndexTypeDesc(child_item, isDescAbbr)
                                            If Not indexDesc.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc) And indexDesc_2.Trim.Length > 0 Then
                                                indexDesc = UtilString.TrimRight(indexDesc)
                                                If isDescAbbr AndAlso Not indexDesc.Trim.EndsWith("의") Then
                                                    indexDesc = String.Concat(indexDesc, "의")
                                                End If
                                                indexDesc = String.Concat(indexDesc, " ")

                                                post = UtilString.replaceTo(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc, indexDesc_2)
                                            End If

                                            GoTo ApplyPartArea
                                        End If
                                    End If


                                    ' Reached for the remaining cases; only non-abbreviated
                                    ' wording is appended, straight onto indexDesc and closed with
                                    ' PartIndexEtcUnit, leaving post empty.
                                    If Not child_item Is Nothing AndAlso hasSomethingOrgType Then

                                        indexDesc_3 = IndexParser.getAbbrIndexTypeDesc(child_item, isDescAbbr)
                                        If Not isDescAbbr AndAlso indexDesc_3.Trim.Length > 0 Then
                                            indexDesc = String.Concat(UtilString.TrimRight(indexDesc), " ", UtilString.TrimRight(indexDesc_3), " ", DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit)
                                        End If
                                    End If

                                    GoTo ApplyPartArea
                                End If
                            End If
                        End If


                        ' A first TITLE_ETC article part whose index symbol is not printed,
                        ' sitting under a PROVISO article, takes its title wording as the suffix.
                        If pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_indx_type = LawPartType.TITLE_ETC AndAlso pLaw.m_item_mno = 1 AndAlso pLaw.m_is_indx_symb_prn = False AndAlso _
                        Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_pppp_lawi.m_indx_type = LawPartType.PROVISO Then

                            post = IndexParser.getTitleEtcIndexDesc(pLaw)
                        End If
                    Else
                        ' Same title rule for the TOTAL area outside the NEW_OLD view.
                        If pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_indx_type = LawPartType.TITLE_ETC AndAlso pLaw.m_item_mno = 1 AndAlso pLaw.m_is_indx_symb_prn = False AndAlso _
                        Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso pLaw.m_pppp_lawi.m_indx_type = LawPartType.PROVISO Then

                            post = IndexParser.getTitleEtcIndexDesc(pLaw)
                        End If
                    End If

                End If
            End If

ApplyPartArea:
            ' Creations always get the area suffix, as the current partner has no such area to
            ' split by. A part that is not current takes the split flag from its connected part,
            ' when it has one.
            Dim hdtl_split As Boolean = pLaw.m_hdtl_split
            If revision_type = LawRevPartType.NEW_REVT Then
                hdtl_split = True
            ElseIf Not pLaw.m_is_curr Then
                If Not pLaw.m_conn_lawi Is Nothing Then
                    hdtl_split = pLaw.m_conn_lawi.m_hdtl_split
                End If
            End If

            ' Most areas append their fixed suffix only when the part is split. TITLE_PART always
            ' gets TitleTail, and SUB_LIST uses its first child.
            Select Case revision_area
                Case LawRevPartArea.TITLE_ETC
                    If Not indexDesc.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc) And indexDesc.Trim.Length >= 0 And Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then

                        If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 AndAlso pLaw.m_child_list(0).m_indx_type >= LawPartType.ITEM Then

                            Dim indeyList As List(Of String) = New List(Of String)
                            For Each child As LawPart In pLaw.m_child_list
                                indeyList.Add(IndexParser.getLawIndexDesc(child, False, False))
                            Next

                            indexDesc_2 = IndexParser.MAKE_CONN_ITEM_REVL_INDI(indeyList)
                        Else
                            indexDesc_2 = IndexParser.getAbbrIndexTypeDesc(pLaw.m_child_list(0), isDescAbbr)
                            If indexDesc_2.Trim.Length > 0 Then
                            End If
                        End If
                    End If
                Case LawRevPartArea.MAIN_PART
                    ' MAIN_PART_HEAD, the 본문 of a part split by its 단서, is this member.
                    If hdtl_split Then
                        post = String.Concat(UtilString.TrimRight(post), " ", DOC_COMMAND_PRESERVED_TEXT.PartMain)
                    ElseIf indexDesc.Trim.Length >= 0 And Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                        If pLaw.m_child_list(0).m_indx_type = LawPartType.TITLE_ETC AndAlso pLaw.m_child_list.Count = 1 AndAlso pLaw.m_child_list(0).m_is_indx_symb_prn = False _
                            AndAlso Not pLaw.m_child_list(0).m_child_list Is Nothing AndAlso pLaw.m_child_list(0).m_child_list.Count > 0 Then

                            indexDesc_2 = IndexParser.getAbbrIndexTypeDesc(pLaw.m_child_list(0).m_child_list(0), isDescAbbr)
                        Else
                            indexDesc_2 = IndexParser.getAbbrIndexTypeDesc(pLaw.m_child_list(0), isDescAbbr)
                        End If

                        If indexDesc_2.Trim.Length > 0 Then
                            post = String.Concat(UtilString.TrimRight(post) & " " & UtilString.replaceTo(DOC_COMMAND_PRESERVED_TEXT.PartIndex, indexDesc_2))
                        End If
                    End If
                ' The head, preamble, subordinate and closing areas each add their own fixed
                ' suffix only when split; if not split, post stays as built above.
                Case LawRevPartArea.MAIN_PART_HEAD
                    If hdtl_split Then
                        post = String.Concat(UtilString.TrimRight(post), " ", DOC_COMMAND_PRESERVED_TEXT.PartMain)
                    End If
                Case LawRevPartArea.PREP_PART
                    If hdtl_split Then
                        post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartPre)
                    End If
                Case LawRevPartArea.SUB_PART
                    If hdtl_split Then
                        post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartSub)
                    End If
                Case LawRevPartArea.POST_PART
                    If hdtl_split Then
                        post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartPost)
                    End If
                ' For the detail areas, a creation uses PartPost in place of PartMainPost or
                ' PartSubPost ("본문에 후단", "단서에 후단").
                Case LawRevPartArea.MAIN_PART_DETAIL
                    If hdtl_split Then
                        If revision_type = LawRevPartType.NEW_REVT Then
                            post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartPost)
                        Else
                            post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartMainPost)
                        End If
                    End If
                Case LawRevPartArea.SUB_PART_DETAIL
                    If hdtl_split Then
                        If revision_type = LawRevPartType.NEW_REVT Then
                            post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartPost)
                        Else
                            post = String.Concat(UtilString.TrimRight(post) & " " & DOC_COMMAND_PRESERVED_TEXT.PartSubPost)
                        End If
                    End If
                Case LawRevPartArea.SUB_LIST
                    ' The parts under this one as a whole ("각 호"), named by the first of them.
                    If pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                        ' The area text comes from getRevisionAreaDesc, given the abbreviated
                        ' wording of the first child.
                        post = String.Concat(UtilString.TrimRight(post), " ", UtilContents.getRevisionAreaDesc(revision_area, IndexParser.getAbbrIndexTypeDesc(pLaw.m_child_list(0), isDescAbbr)))
                    End If
                Case LawRevPartArea.TITLE_PART
                    ' Appended without a space and regardless of the split flag.
                    post = String.Concat(UtilString.TrimRight(post), DOC_COMMAND_PRESERVED_TEXT.TitleTail)
            End Select


            ' 표에 비고 조건 추가
            If Not pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.ARTICLE AndAlso Not pLaw.m_ctxt_type = LawStruct.LawCommonCd.ContextType.PARAGRAPH AndAlso _
            Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_ctxt_type = LawStruct.LawCommonCd.ContextType.PARAGRAPH AndAlso pLaw.m_pppp_lawi.m_indx_type = LawPartType.TB_ETC _
            AndAlso indexDesc.Trim.EndsWith("표 비고") Then

                If post.Trim.Length > 0 Then
                    indexDesc = String.Concat(indexDesc.Substring(0, indexDesc.IndexOf("표 비고")), "표의 비고란")
                Else
                    indexDesc = String.Concat(indexDesc.Substring(0, indexDesc.IndexOf("표 비고")), "표의 비고")
                End If
            End If


            ' 연결 자식인 경우 '개정대상'을 제거한다.
            If post.Trim.Length > 0 Then
                If indexDesc.EndsWith(" ") Then
                    post = post.Trim
                End If
                If post.Trim.IndexOf("의 ") = 0 Or post.Trim.IndexOf("에 ") = 0 Then
                    indexDesc = String.Concat(UtilString.TrimRight(indexDesc), UtilString.TrimLeft(post))
                Else
                    indexDesc = String.Concat(indexDesc, post)
                End If
            End If
        End If
    End Sub

End Class
