' Pairs each current and revised attached form listed in the shared RevCoreData, rebuilds both
' sides as trees under a synthetic TYPE_NULL root, and sorts each pair into add, delete, partial,
' full or 나7_OMITTED_TO_BASIC revision before linking the two roots to each other. preProcess must
' run first: it fills the inherited m_ori_law_list and m_rev_law_list, which updateAllRevision
' searches for the diffs it reads back onto the forms. postProcess parses those diffs through
' CommandDescriptor and hands each revision command group to the form whose number it names.
' addCommandGroup merges the fixed "별지" groups into m_rev_core_data.m_revl_grp_list.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Public Class FMDiffProcess
    Inherits IDocRevProcess

    ''' <summary>
    ''' Shared revision data given to the constructor; every method reads and changes its
    ''' m_bylf_doc_list and m_revl_grp_list in place, so the caller sees each change.
    ''' </summary>
    Private m_rev_core_data As RevCoreData
    Public attachedTableList As List(Of AttachedTable)

    ''' <summary>
    ''' Stores the caller's object itself, not a copy; nothing here reassigns the ByRef argument.
    ''' </summary>
    Public Sub New(ByRef innn_data As RevCoreData)
        m_rev_core_data = innn_data

    End Sub
#Region " Override Function"


    ''' <summary>
    ''' For each form pair, builds both trees with renewLaw, records the change type on the form and
    ''' on the revised root through addDiff, adds user intent, and appends the two roots to the
    ''' paired lists. A Nothing or empty form list leaves both lists unchanged.
    ''' </summary>
    Public Overrides Sub preProcess()

        If m_rev_core_data.m_bylf_doc_list Is Nothing Then
            Exit Sub
        ElseIf m_rev_core_data.m_bylf_doc_list.Count = 0 Then
            Exit Sub
        End If

        ' The flag is True as soon as any one form has IsSingleExec, and it changes how command
        ' groups are flagged for every other form below.
        m_is_single_excpt = False
        For Each fm_doc_core_data As AttachedTable In m_rev_core_data.m_bylf_doc_list
            If fm_doc_core_data.IsSingleExec = True Then
                m_is_single_excpt = True
                Exit For
            End If
        Next

        For fm_idx As Integer = 0 To m_rev_core_data.m_bylf_doc_list.Count - 1
            Dim fm_doc_core_data As AttachedTable = Nothing

            fm_doc_core_data = m_rev_core_data.m_bylf_doc_list.Item(fm_idx)

            '[2013.06.20]현행 마지막 이후가 존재하면,
            '3개월 이내에는 반드시 존재
            '6개월 이내에는 존재
            '1년 이내에는 존재
            '하지만 최초 등록시에는 현행에 개정문이 없는 경우가 존재한다.
            If fm_doc_core_data.NowAttachedTable Is Nothing Then
                Continue For
            End If
            If fm_doc_core_data.RevAttachedTable Is Nothing Then
                Continue For
            End If
            ' A form is skipped only when both sides lack parts; if one side is empty, its root
            ' has no children, and the add or delete test below catches that case.
            If (fm_doc_core_data.NowAttachedTable.LawParts Is Nothing OrElse fm_doc_core_data.NowAttachedTable.LawParts.Count = 0) AndAlso _
                (fm_doc_core_data.RevAttachedTable.LawParts Is Nothing OrElse fm_doc_core_data.RevAttachedTable.LawParts.Count = 0) Then
                Continue For
            End If

            Dim ori_renew_lawi As LawPart = Nothing
            Dim rev_renew_lawi As LawPart = Nothing
            ' The second argument tells renewLaw which side it is building and is passed on to
            ' TableCellUtils.redrawCellsToRows.
            ori_renew_lawi = renewLaw(fm_doc_core_data.NowAttachedTable, True)
            rev_renew_lawi = renewLaw(fm_doc_core_data.RevAttachedTable, False)


            ' Both roots share the form's m_law_key, so either tree maps back to the same form.
            ori_renew_lawi.m_map_key = fm_doc_core_data.m_law_key
            rev_renew_lawi.m_map_key = fm_doc_core_data.m_law_key


            ' Under single execution, each non-single form is marked as having a fixed command,
            ' and each "별지" command group is re-flagged. A group whose parsed number and
            ' sub-number match this form's revised or current table becomes not fixed; any other
            ' group becomes fixed.
            If m_is_single_excpt Then
                If fm_doc_core_data.IsSingleExec = False Then
                    fm_doc_core_data.hasFixedCommand = True
                    For Each rev_grp As RevCommandGroup In m_rev_core_data.m_revl_grp_list
                        If rev_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("별지") = False Then
                            Continue For
                        End If
                        Dim new_fm_no As Integer
                        Dim new_fm_sno As Integer
                        IndexParser.ITEM_NO(rev_grp.m_rev_indi_sbr.ToString, LawPartType.TYPE_FM, new_fm_no, new_fm_sno)

                        ' Only groups whose indicator's first index type is TYPE_FM are
                        ' re-flagged; other "별지" groups keep their flag.
                        Dim idx_type As LawPartType = IndexParser.getIndexFirstType(rev_grp.m_rev_indi_sbr.ToString)
                        If idx_type = LawPartType.TYPE_FM Then
                            If Not fm_doc_core_data.RevAttachedTable Is Nothing _
                                AndAlso fm_doc_core_data.RevAttachedTable.No = new_fm_no _
                                    AndAlso fm_doc_core_data.RevAttachedTable.SubNo = new_fm_sno Then

                                rev_grp.m_is_fixed_revl = False

                            ElseIf Not fm_doc_core_data.NowAttachedTable Is Nothing _
                                AndAlso fm_doc_core_data.NowAttachedTable.No = new_fm_no _
                                AndAlso fm_doc_core_data.NowAttachedTable.SubNo = new_fm_sno Then
                                rev_grp.m_is_fixed_revl = False
                            Else
                                rev_grp.m_is_fixed_revl = True
                            End If
                        End If
                    Next
                End If
            End If


            ' Climbs m_pppp_lawi to the topmost ancestor, so each list holds the top of each tree
            ' even if the root was given a parent.
            Do While Not ori_renew_lawi.m_pppp_lawi Is Nothing
                ori_renew_lawi = ori_renew_lawi.m_pppp_lawi
            Loop

            Do While Not rev_renew_lawi.m_pppp_lawi Is Nothing
                rev_renew_lawi = rev_renew_lawi.m_pppp_lawi
            Loop

            ' Both lists grow together once per form that gets this far, so entry i of
            ' m_ori_law_list and entry i of m_rev_law_list come from the same form.
            m_ori_law_list.Add(ori_renew_lawi)
            m_rev_law_list.Add(rev_renew_lawi)


            ' The order of tests matters. Revised children with no original children means
            ' 가2_PART_ADD, and the reverse means 다4_PART_DEL. A form already typed 나4_PART_REV
            ' whose two numbers agree becomes 나7_OMITTED_TO_BASIC. Differing numbers give
            ' 나4_PART_REV. If none of these holds, the form keeps its type.
            If Not rev_renew_lawi.m_child_list Is Nothing AndAlso rev_renew_lawi.m_child_list.Count > 0 _
                AndAlso (ori_renew_lawi.m_child_list Is Nothing OrElse ori_renew_lawi.m_child_list.Count = 0) Then
                rev_renew_lawi.addDiff(LawRevPartType.가2_PART_ADD, LawRevPartArea.TYPE_NONE, Nothing)
                fm_doc_core_data.LawRevPartType = LawRevPartType.가2_PART_ADD
            ElseIf Not ori_renew_lawi.m_child_list Is Nothing AndAlso ori_renew_lawi.m_child_list.Count > 0 _
                AndAlso (rev_renew_lawi.m_child_list Is Nothing OrElse rev_renew_lawi.m_child_list.Count = 0) Then
                rev_renew_lawi.addDiff(LawRevPartType.다4_PART_DEL, LawRevPartArea.TYPE_NONE, Nothing)
                fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL
            ElseIf fm_doc_core_data.LawRevPartType = LawRevPartType.나4_PART_REV _
                AndAlso Not fm_doc_core_data.NowAttachedTable Is Nothing AndAlso Not fm_doc_core_data.RevAttachedTable Is Nothing _
                AndAlso fm_doc_core_data.NowAttachedTable.No = fm_doc_core_data.RevAttachedTable.No _
                AndAlso fm_doc_core_data.NowAttachedTable.SubNo = fm_doc_core_data.RevAttachedTable.SubNo Then
                fm_doc_core_data.LawRevPartType = LawRevPartType.나7_OMITTED_TO_BASIC

            ElseIf fm_doc_core_data.NowAttachedTable.No <> fm_doc_core_data.RevAttachedTable.No _
                    OrElse fm_doc_core_data.NowAttachedTable.SubNo <> fm_doc_core_data.RevAttachedTable.SubNo Then
                fm_doc_core_data.LawRevPartType = LawRevPartType.나4_PART_REV

            End If

            ' Only positive types other than 나7 go further; sub_lawl gathers every descendant of
            ' the revised root so its size can be judged.
            If fm_doc_core_data.LawRevPartType <> LawRevPartType.나7_OMITTED_TO_BASIC And fm_doc_core_data.LawRevPartType > 0 Then
                Dim att_revl_prop As LawRevPartType = fm_doc_core_data.LawRevPartType
                Dim sub_lawl As List(Of LawPart) = Nothing

                sub_lawl = New List(Of LawPart)()
                rev_renew_lawi.getAllChildLaw(sub_lawl)

                ' A delete or add that spans more than three descendants is downgraded to
                ' 나7_OMITTED_TO_BASIC. For example, 가2_PART_ADD with four descendant parts becomes
                ' 나7, while three parts stay 가2.
                If fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL AndAlso sub_lawl.Count > 3 Then
                    fm_doc_core_data.LawRevPartType = LawRevPartType.나7_OMITTED_TO_BASIC
                ElseIf fm_doc_core_data.LawRevPartType = LawRevPartType.가2_PART_ADD AndAlso sub_lawl.Count > 3 Then
                    '가2에, 속하는 항목이 3개이상 수록되어 있다면, 가2가 아니라, 변경전문,삭제전문, 둘중 하나이다.
                    fm_doc_core_data.LawRevPartType = LawRevPartType.나7_OMITTED_TO_BASIC
                ElseIf fm_doc_core_data.LawRevPartType = LawRevPartType.나1_FULL_REV Then
                    ' A full revision keeps its diff only when the revised table's IdxFullCont
                    ' holds the literal "<전문개정>"; otherwise it falls back to 나7_OMITTED_TO_BASIC.
                    If Not fm_doc_core_data.RevAttachedTable Is Nothing _
                        AndAlso Not fm_doc_core_data.RevAttachedTable.LawParts Is Nothing _
                        AndAlso Not fm_doc_core_data.RevAttachedTable.IdxFullCont Is Nothing _
                        AndAlso fm_doc_core_data.RevAttachedTable.IdxFullCont.Contains("<전문개정>") Then
                        rev_renew_lawi.addDiff(att_revl_prop, LawRevPartArea.TYPE_NONE, Nothing)
                    Else
                        fm_doc_core_data.LawRevPartType = LawRevPartType.나7_OMITTED_TO_BASIC
                    End If
                ElseIf att_revl_prop <> LawRevPartType.나6_TO_DELETED_PART And att_revl_prop <> LawRevPartType.나6_PART_MOVE And att_revl_prop <> LawRevPartType.나5_PART_NONE Then
                    rev_renew_lawi.addDiff(att_revl_prop, LawRevPartArea.TYPE_NONE, Nothing)
                End If

            End If

            ' 나1, 다4 and 가2 get user intent without a comparison tree, but a delete is left out
            ' when the revised root has five or more children or the original root has more than
            ' two. For example, 다4 with three original children adds no intent, while two would
            ' add it. 나4 passes the original root so that the intent can compare the two sides.
            If fm_doc_core_data.LawRevPartType = LawRevPartType.나1_FULL_REV Or fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL Or fm_doc_core_data.LawRevPartType = LawRevPartType.가2_PART_ADD Then

                If fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL And _
                        (Not rev_renew_lawi.m_child_list Is Nothing AndAlso rev_renew_lawi.m_child_list.Count >= 5) Then

                ElseIf fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL And _
                        (Not ori_renew_lawi.m_child_list Is Nothing AndAlso ori_renew_lawi.m_child_list.Count > 2) Then

                Else
                    IntentParser.addUserIntent(rev_renew_lawi, fm_doc_core_data.LawRevPartType, Nothing)
                End If

            ElseIf fm_doc_core_data.LawRevPartType = LawRevPartType.나4_PART_REV Then
                IntentParser.addUserIntent(rev_renew_lawi, fm_doc_core_data.LawRevPartType, ori_renew_lawi)
            End If


            ' The paired roots count as a full match, rated 100, and point at each other both
            ' ways; later connection steps read this link.
            ori_renew_lawi.m_accur_rate = 100
            ori_renew_lawi.m_has_conn = True

            rev_renew_lawi.m_accur_rate = 100
            rev_renew_lawi.m_has_conn = True

            ori_renew_lawi.m_conn_lawi = rev_renew_lawi
            rev_renew_lawi.m_conn_lawi = ori_renew_lawi
        Next


    End Sub


    ''' <summary>
    ''' Flattens the table's parts into law_list_del_toc, lets TableCellUtils regroup cells into
    ''' rows, and rebuilds a tree under a fresh TYPE_NULL root. The root carries the form number,
    ''' sub-number, index symbol, index text and position. Parts left without a parent and without
    ''' content are not placed under the root.
    ''' </summary>
    Public Function renewLaw(ByRef innn_atfm_root_law As AttachedTableDtl, ByVal is_curr As Boolean) As LawPart
        Dim root_parent_law As LawPart = Nothing


        Dim has_toc As Boolean = False

        Dim law_list_del_toc As List(Of LawPart) = Nothing

        law_list_del_toc = New List(Of LawPart)
        For Each fm_lawi As LawPart In innn_atfm_root_law.LawParts
            '2013.04.29 리스트 부분필 제외
            If fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_SYMB AndAlso fm_lawi.m_unfl_symb_desc.EndsWith("쪽") Then
                If Not fm_lawi.m_pppp_lawi Is Nothing AndAlso fm_lawi.m_pppp_lawi.m_child_list.Contains(fm_lawi) Then
                    fm_lawi.m_pppp_lawi.m_child_list.Remove(fm_lawi)
                End If
                fm_lawi.m_pppp_lawi = Nothing
            End If
            ' Of the parentless parts, only the first TYPE_CONM part with non-blank content is
            ' retyped TYPE_CONT, and only if no TYPE_CONT part came before it. After that, has_toc
            ' stops any further retyping.
            If fm_lawi.m_pppp_lawi Is Nothing Then
                If fm_lawi.m_cont_type = LawCommonCd.NoSymbolType.TYPE_CONT Then
                    has_toc = True
                ElseIf has_toc = False AndAlso fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CONM _
                    AndAlso fm_lawi.m_ctxt_cont Is Nothing = False AndAlso fm_lawi.m_ctxt_cont.Trim.Length > 0 Then
                    fm_lawi.m_cont_type = LawCommonCd.NoSymbolType.TYPE_CONT
                    has_toc = True
                End If
                law_list_del_toc.Add(fm_lawi)
            Else
                ' A part that has a parent is added to the flat list and loses its parent link.
                ' Its old parent's child list is not changed, so the child still appears there.
                Dim parent_lawi As LawPart = Nothing
                parent_lawi = fm_lawi.getRootLaw()
                If parent_lawi Is Nothing OrElse Not law_list_del_toc.Contains(fm_lawi) Then
                    law_list_del_toc.Add(fm_lawi)
                    fm_lawi.m_pppp_lawi = Nothing
                End If
            End If
        Next

        TableCellUtils.redrawCellsToRows(law_list_del_toc, is_curr)

        Dim indx_symb As String = ""
        root_parent_law = New LawPart
        root_parent_law.m_ctxt_type = LawCommonCd.ContextType.TYPE_NULL

        root_parent_law.m_item_mno = innn_atfm_root_law.No
        root_parent_law.m_indx_type = LawPartType.TYPE_FM
        root_parent_law.m_item_sno = innn_atfm_root_law.SubNo


        ' An index that is non-blank and lacks "별지 제" is used as it stands; otherwise one is built
        ' from the numbers. For example, No 3 with SubNo 2 gives "별지 제3호의2서식", and No 0 gives
        ' "별지서식".
        If Not innn_atfm_root_law.Idx Is Nothing AndAlso innn_atfm_root_law.Idx.Trim.Length > 0 AndAlso innn_atfm_root_law.Idx.Contains("별지 제") = False Then
            indx_symb = innn_atfm_root_law.Idx
        Else
            indx_symb = "별지"
            If root_parent_law.m_item_mno > 0 Then
                indx_symb &= " 제" & root_parent_law.m_item_mno & "호"

                If root_parent_law.m_item_sno > 0 Then
                    indx_symb &= "의" & root_parent_law.m_item_sno
                End If
            End If
            indx_symb &= "서식"
        End If
        root_parent_law.m_indx_symb = indx_symb
        root_parent_law.m_indx_else = innn_atfm_root_law.IdxCont

        root_parent_law.m_ctxt_cont = innn_atfm_root_law.IdxCont

        ' Position fields are copied only when IdxPosition exists; otherwise the root keeps
        ' LawPart's defaults.
        If Not innn_atfm_root_law.IdxPosition Is Nothing Then
            root_parent_law.m_pos_list = innn_atfm_root_law.IdxPosition.List
            root_parent_law.m_pos_para = innn_atfm_root_law.IdxPosition.Para
            root_parent_law.m_pos_posi = innn_atfm_root_law.IdxPosition.Pos

            root_parent_law.m_pos_page = innn_atfm_root_law.IdxPosition.Page
            root_parent_law.m_pos_lnum = innn_atfm_root_law.IdxPosition.Line
        End If
        If root_parent_law.m_child_list Is Nothing Then
            root_parent_law.m_child_list = New List(Of LawPart)
        End If

        ' makesLayoutTree runs first so that cell marks become parent links. Only parts still
        ' parentless afterwards are placed under the root.
        makesLayoutTree(law_list_del_toc)
        ' Notes are flattened under the root. Content parts are attached to the root and their
        ' descendants are flattened. Under a "쪽" symbol part the descendants stay below that part
        ' itself rather than below the root.
        For Each fm_lawi As LawPart In law_list_del_toc
            If Not fm_lawi.m_pppp_lawi Is Nothing Then
            ElseIf fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_NOTE Then
                makesLayoutPlain(root_parent_law, fm_lawi)
            ElseIf Not fm_lawi.m_ctxt_cont Is Nothing AndAlso fm_lawi.m_ctxt_cont.Trim.Length > 0 Then
                fm_lawi.m_pppp_lawi = root_parent_law
                root_parent_law.m_child_list.Add(fm_lawi)
                If Not fm_lawi.m_child_list Is Nothing AndAlso fm_lawi.m_child_list.Count > 0 Then
                    If fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_SYMB AndAlso fm_lawi.m_unfl_symb_desc.EndsWith("쪽") Then
                        makesLayoutPlain(fm_lawi, fm_lawi)
                    Else
                        makesLayoutPlain(root_parent_law, fm_lawi)
                    End If
                End If
            End If
        Next


        ' The lines placed under the root follow one another (m_prev_lawi, m_next_lawi), as the connector pairs them by place.
        For law_idx As Integer = 1 To root_parent_law.m_child_list.Count - 1
            root_parent_law.m_child_list(law_idx - 1).m_next_lawi = root_parent_law.m_child_list(law_idx)
            root_parent_law.m_child_list(law_idx).m_prev_lawi = root_parent_law.m_child_list(law_idx - 1)
        Next

        root_parent_law.m_indx_symb = indx_symb
        Return root_parent_law
    End Function

    ''' <summary>
    ''' Works in two phases. If the list's first entry carries m_cell_uppr_lawi, every marked entry
    ''' is moved under that part, its mark is cleared, and the same is done in its children. The
    ''' ByRef variable is then pointed at the copied list, because the original list was cleared.
    ''' Every entry read through DirectCast must be a LawPartDtl.
    ''' </summary>
    Public Sub makesLayoutTree(ByRef innn_law_list As List(Of LawPart))
        If innn_law_list.Count > 0 AndAlso Not DirectCast(innn_law_list.Item(0), LawPartDtl).m_cell_uppr_lawi Is Nothing Then
            Dim other_law_list As List(Of LawPart) = Nothing

            other_law_list = New List(Of LawPart)
            For Each law As LawPart In innn_law_list
                other_law_list.Add(law)
            Next
            innn_law_list.Clear()
            For Each other_law As LawPart In other_law_list
                If Not DirectCast(other_law, LawPartDtl).m_cell_uppr_lawi Is Nothing Then
                    other_law.m_pppp_lawi = DirectCast(other_law, LawPartDtl).m_cell_uppr_lawi
                    other_law.m_pppp_lawi.m_child_list.Add(other_law)
                    DirectCast(other_law, LawPartDtl).m_cell_uppr_lawi = Nothing
                End If

                If Not other_law.m_child_list Is Nothing AndAlso other_law.m_child_list.Count > 0 Then
                    makesLayoutTree(other_law.m_child_list)
                End If
            Next
            innn_law_list = other_law_list
        End If


        ' The second phase sets marks only for a non-empty symbol part whose desc ends with "특정어절"
        ' and whose parent is a table cell. Each non-cell child of the cells in its cell part is
        ' tagged with this part as m_cell_uppr_lawi. The tags become parent links only in the
        ' first phase of a later call on a list whose first entry is tagged.
        For law_idx As Integer = 0 To innn_law_list.Count - 1
            Dim law As LawPart = Nothing
            law = innn_law_list(law_idx)


            If law.m_ctxt_cont Is Nothing = False AndAlso law.m_ctxt_cont.Trim.Length > 0 _
                AndAlso Not law.m_pppp_lawi Is Nothing AndAlso law.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CELL _
                AndAlso TableCellUtils.hasTablePart(law) Then

                If Not law.m_pppp_lawi Is Nothing AndAlso law.m_ctxt_type = LawCommonCd.ContextType.TYPE_SYMB AndAlso law.m_unfl_symb_desc Is Nothing = False AndAlso law.m_unfl_symb_desc.EndsWith("특정어절") Then
                    Dim has_table_part As Boolean = False
                    Dim table_cell_part As LawTbCell = Nothing
                    Dim cell_list As List(Of LawTbCell) = Nothing
                    table_cell_part = TableCellUtils.getCellPart(law)
                    cell_list = New List(Of LawTbCell)


                    For Each table_in_cell As LawPart In DirectCast(table_cell_part, LawPart).m_child_list
                        '6.제1054조 셀->표 부분이 붙어있는경우 처리 끝
                        If table_in_cell.m_ctxt_type = LawCommonCd.ContextType.TYPE_CELL Then
                            cell_list.Add(DirectCast(table_in_cell, LawTbCell))
                        End If
                    Next

                    If Not cell_list Is Nothing AndAlso cell_list.Count > 0 Then
                        For Each cell_part As LawTbCell In cell_list
                            If Not cell_part Is Nothing Then
                                For Each cell_child_part As LawPart In cell_part.m_child_list
                                    If cell_child_part.m_ctxt_type = LawCommonCd.ContextType.TYPE_CELL Then
                                    Else
                                        DirectCast(cell_child_part, LawPartDtl).m_cell_uppr_lawi = law
                                        has_table_part = True
                                    End If
                                Next
                            End If

                            ' When a cell has no non-cell child, the tags go to the children of a
                            ' nearby cell instead. The search tries the cell part's m_item_sno
                            ' plus one, then plus two, and then m_item_mno plus one, then plus
                            ' two, skipping blank cells. has_table_part is not reset per cell, so
                            ' once any cell tags children, later cells skip this search.
                            If has_table_part = False Then

                                Dim next_cell_part As LawTbCell = Nothing

                                next_cell_part = TableCellUtils.getCellIndexPart(table_cell_part, DirectCast(table_cell_part, LawPartDtl).m_item_mno, DirectCast(table_cell_part, LawPartDtl).m_item_sno + 1)

                                If TableCellUtils.isBlankCell(next_cell_part) Then
                                    next_cell_part = TableCellUtils.getCellIndexPart(table_cell_part, DirectCast(table_cell_part, LawPartDtl).m_item_mno, DirectCast(table_cell_part, LawPartDtl).m_item_sno + 2)
                                End If

                                If next_cell_part Is Nothing OrElse TableCellUtils.isBlankCell(next_cell_part) Then
                                    next_cell_part = TableCellUtils.getCellIndexPart(table_cell_part, DirectCast(table_cell_part, LawPartDtl).m_item_mno + 1, DirectCast(table_cell_part, LawPartDtl).m_item_sno)
                                    If TableCellUtils.isBlankCell(next_cell_part) Then
                                        next_cell_part = TableCellUtils.getCellIndexPart(table_cell_part, DirectCast(table_cell_part, LawPartDtl).m_item_mno + 2, DirectCast(table_cell_part, LawPartDtl).m_item_sno)
                                    End If

                                End If

                                If Not next_cell_part Is Nothing Then
                                    For Each cell_child_part As LawPart In next_cell_part.m_child_list
                                        DirectCast(cell_child_part, LawPartDtl).m_cell_uppr_lawi = law
                                        has_table_part = True
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Recursion descends through every child list, so tags and links are handled at every
            ' depth.
            If Not law.m_child_list Is Nothing AndAlso law.m_child_list.Count > 0 Then
                makesLayoutTree(law.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Strips revision history from the part's content and m_indx_else, then lifts its descendants
    ''' out of it. Each content-bearing child is re-parented to the nearest ancestor that is either
    ''' TYPE_NULL or a symbol part ending in "특정어절" or "쪽". The search walks the list from
    ''' getParentLawList from its last entry to its first, and falls back to ref_pppp_lawi.
    ''' </summary>
    Public Sub makesLayoutPlain(ByRef ref_pppp_lawi As LawPart, ByRef ref_dst_lawi As LawPart)

        If ref_dst_lawi.m_ctxt_cont Is Nothing = False Then
            ref_dst_lawi.m_ctxt_cont = IndexStyleUtil.RemoveRevisionHistory(ref_dst_lawi.m_ctxt_cont, LawMainDataWorkType.TYPE_NONE, False)
        End If
        If ref_dst_lawi.m_indx_else Is Nothing = False Then
            ref_dst_lawi.m_indx_else = IndexStyleUtil.RemoveRevisionHistory(ref_dst_lawi.m_indx_else, LawMainDataWorkType.TYPE_NONE, False)
        End If
        If Not ref_dst_lawi Is Nothing Then
            If ref_dst_lawi.m_child_list Is Nothing Then
            ElseIf ref_dst_lawi.m_child_list.Count = 0 Then
            Else

                ' ThreadAbortException and ThreadInterruptedException are caught with no rethrow,
                ' which ends the re-parenting loop for this list; any other exception is thrown
                ' again to the caller.
                Try

                    Dim prev_root_law As LawPart = Nothing
                    Dim other_law_list As List(Of LawPart) = Nothing
                    ' prev_root_law is not reset per child, so a parent found for one child stays
                    ' the fallback for the children after it.
                    prev_root_law = ref_pppp_lawi
                    other_law_list = New List(Of LawPart)
                    For Each law As LawPart In ref_dst_lawi.m_child_list
                        other_law_list.Add(law)
                    Next
                    ' The child list is emptied before re-parenting. A child without content is
                    ' therefore dropped from this part, though its own children are still
                    ' processed below.
                    ref_dst_lawi.m_child_list.Clear()

                    For law_idx As Integer = 0 To other_law_list.Count - 1

                        Dim fm_lawi As LawPart = Nothing
                        fm_lawi = other_law_list.Item(law_idx)
                        If Not fm_lawi.m_ctxt_cont Is Nothing AndAlso fm_lawi.m_ctxt_cont.Trim.Length > 0 Then
                            Dim parent_law_list As List(Of LawPart) = Nothing
                            parent_law_list = fm_lawi.getParentLawList(True, True)
                            If parent_law_list.Count > 1 Then
                                For parent_idx As Integer = parent_law_list.Count - 1 To 0 Step -1
                                    Dim parent_law As LawPart = Nothing
                                    parent_law = parent_law_list.Item(parent_idx)
                                    If parent_law.m_ctxt_type = LawCommonCd.ContextType.TYPE_NULL AndAlso Not parent_law.Equals(fm_lawi) Then
                                        prev_root_law = parent_law
                                        Exit For
                                    ElseIf Not parent_law.Equals(fm_lawi) AndAlso parent_law.m_ctxt_type = LawCommonCd.ContextType.TYPE_SYMB Then
                                        If DirectCast(parent_law, LawPartDtl).m_unfl_symb_desc.EndsWith("특정어절") _
                                            OrElse DirectCast(parent_law, LawPartDtl).m_unfl_symb_desc.EndsWith("쪽") Then

                                            prev_root_law = parent_law
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            fm_lawi.m_pppp_lawi = prev_root_law
                            If Not prev_root_law.m_child_list.Contains(fm_lawi) Then
                                prev_root_law.m_child_list.Add(fm_lawi)
                            End If
                        End If
                        ' Recursion passes the chosen parent on, so deeper descendants fall back
                        ' to that same parent unless they find a closer one.
                        If Not fm_lawi.m_child_list Is Nothing AndAlso fm_lawi.m_child_list.Count > 0 Then
                            makesLayoutPlain(prev_root_law, fm_lawi)
                        End If
                    Next

                Catch tha_e As Threading.ThreadAbortException
                Catch thi_e As Threading.ThreadInterruptedException

                Catch e As Exception
                    Throw e
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends every descendant with non-blank content directly under innn_pppp_lawi. Each such
    ''' descendant that is not TYPE_NULL is retyped TYPE_CONM. The children of an empty part are
    ''' still walked.
    ''' </summary>
    Public Sub splitAllContents(ByRef innn_pppp_lawi As LawPart, ByVal innn_sub_lawl As List(Of LawPart))
        For lawi_idx As Integer = 0 To innn_sub_lawl.Count - 1
            Dim fm_lawi As LawPart = Nothing

            ' The loop bound is fixed at entry, so this guard stops the loop if the list has
            ' become shorter.
            If innn_sub_lawl.Count <= lawi_idx Then
                Exit For
            End If
            fm_lawi = innn_sub_lawl.Item(lawi_idx)
            If Not fm_lawi.m_ctxt_cont Is Nothing AndAlso fm_lawi.m_ctxt_cont.Trim.Length > 0 Then
                innn_pppp_lawi.m_child_list.Add(fm_lawi)
                If Not fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_NULL Then
                    fm_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CONM
                End If
                fm_lawi.m_pppp_lawi = innn_pppp_lawi
            End If
            If Not fm_lawi.m_child_list Is Nothing AndAlso fm_lawi.m_child_list.Count <> 0 Then 'the law item which is repealed can has child -> this
                splitAllContents(innn_pppp_lawi, fm_lawi.m_child_list)
            End If

        Next
    End Sub


    ''' <summary>
    ''' For each form with parts on both sides, finds its revised root among m_rev_law_list and
    ''' copies the root's recorded diff type back onto the form. m_bylf_doc_list must not be Nothing
    ''' here.
    ''' </summary>
    Public Overrides Sub updateAllRevision()

        For fm_idx As Integer = 0 To m_rev_core_data.m_bylf_doc_list.Count - 1

            Dim fm_doc_core_data As AttachedTable = Nothing

            fm_doc_core_data = m_rev_core_data.m_bylf_doc_list.Item(fm_idx)
            If fm_doc_core_data.NowAttachedTable Is Nothing Then
                Continue For
            ElseIf fm_doc_core_data.NowAttachedTable.LawParts Is Nothing Then
                Continue For
            ElseIf fm_doc_core_data.RevAttachedTable Is Nothing OrElse fm_doc_core_data.RevAttachedTable.LawParts Is Nothing Then
                Continue For
            End If
            Dim def_law As LawPart = Nothing
            Dim att As AttachedTableDtl = Nothing
            Dim match_num As Integer = 0

            att = fm_doc_core_data.RevAttachedTable
            ' Matching is by number and sub-number, and the last match wins. With two or more
            ' matches, the first root whose m_ctxt_cont equals the table's IdxCont is chosen
            ' instead; renewLaw set m_ctxt_cont from IdxCont, which tells those roots apart. If
            ' none equals it, the last number match stays.
            For Each rev_law As LawPart In m_rev_law_list
                If att.No = rev_law.m_item_mno And att.SubNo = rev_law.m_item_sno Then
                    def_law = rev_law
                    match_num += 1
                End If
            Next
            If match_num >= 2 Then
                For Each rev_law As LawPart In m_rev_law_list
                    If att.No = rev_law.m_item_mno And att.SubNo = rev_law.m_item_sno And att.IdxCont = rev_law.m_ctxt_cont Then
                        def_law = rev_law
                        match_num += 1
                        Exit For
                    End If
                Next
            End If


            If def_law Is Nothing = False AndAlso def_law.m_diff_prop_list Is Nothing = False AndAlso def_law.m_diff_prop_list.Count > 0 Then
                ' The first diff sets the type, but when that is 나4_PART_REV and a second diff
                ' exists, the second one wins. For example, diffs [나4, 가2] give 가2.
                fm_doc_core_data.LawRevPartType = def_law.m_diff_prop_list.Item(0).m_rev_type
                If def_law.m_diff_prop_list.Count > 1 And fm_doc_core_data.LawRevPartType = LawRevPartType.나4_PART_REV Then
                    fm_doc_core_data.LawRevPartType = def_law.m_diff_prop_list.Item(1).m_rev_type
                End If

                ' For whole-form changes, removeChildRevision is called with an empty list, so
                ' only the root's own revision stands for the form.
                If fm_doc_core_data.LawRevPartType = LawRevPartType.가2_PART_ADD Or fm_doc_core_data.LawRevPartType = LawRevPartType.나1_FULL_REV Or fm_doc_core_data.LawRevPartType = LawRevPartType.다4_PART_DEL Then
                    def_law.removeChildRevision(New List(Of LawPart), False)
                End If

            End If


        Next
    End Sub
    ''' <summary>
    ''' Parses diffs against the original roots, then files each command group with the first form
    ''' whose current table matches its parsed number and sub-number. The revised table is tried
    ''' when the current one does not match. The form's hasFixedCommand is overwritten by the
    ''' group's flag.
    ''' </summary>
    Public Overrides Sub postProcess(ByVal innn_revl_grp_list As List(Of RevCommandGroup), Optional ByVal is_oper_in_revl As Boolean = True)

        Dim cmd_desc As CommandDescriptor = Nothing

        cmd_desc = New CommandDescriptor(m_rev_core_data, innn_revl_grp_list, m_ori_law_list)
        cmd_desc.parseDiff()

        For Each rev_grp As RevCommandGroup In innn_revl_grp_list
            Dim fm_no As Integer
            Dim fm_sno As Integer
            Dim is_insrt As Boolean = False
            IndexParser.ITEM_NO(rev_grp.m_rev_indi_sbr.ToString, LawPartType.TYPE_FM, fm_no, fm_sno)
            For Each att_fm_doc_core_data As AttachedTable In m_rev_core_data.m_bylf_doc_list
                If att_fm_doc_core_data.NowAttachedTable Is Nothing AndAlso att_fm_doc_core_data.RevAttachedTable Is Nothing Then
                    Continue For
                End If

                If Not att_fm_doc_core_data.NowAttachedTable Is Nothing _
                    AndAlso att_fm_doc_core_data.NowAttachedTable.No = fm_no AndAlso att_fm_doc_core_data.NowAttachedTable.SubNo = fm_sno Then
                    is_insrt = True
                    att_fm_doc_core_data.hasFixedCommand = rev_grp.m_is_fixed_revl

                    If att_fm_doc_core_data.m_rev_grp_list Is Nothing Then
                        att_fm_doc_core_data.m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    att_fm_doc_core_data.m_rev_grp_list.Add(rev_grp)
                    Exit For

                ElseIf Not att_fm_doc_core_data.RevAttachedTable Is Nothing _
                    AndAlso att_fm_doc_core_data.RevAttachedTable.No = fm_no AndAlso att_fm_doc_core_data.RevAttachedTable.SubNo = fm_sno Then
                    is_insrt = True
                    att_fm_doc_core_data.hasFixedCommand = rev_grp.m_is_fixed_revl
                    If att_fm_doc_core_data.m_rev_grp_list Is Nothing Then
                        att_fm_doc_core_data.m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    att_fm_doc_core_data.m_rev_grp_list.Add(rev_grp)
                    Exit For
                End If
            Next

            ' A group that matches no form is filed under the first form. With no forms at all it
            ' is not filed anywhere.
            If is_insrt = False And m_rev_core_data.m_bylf_doc_list.Count > 0 Then
                If m_rev_core_data.m_bylf_doc_list(0).m_rev_grp_list Is Nothing Then
                    m_rev_core_data.m_bylf_doc_list(0).m_rev_grp_list = New List(Of RevCommandGroup)
                End If
                m_rev_core_data.m_bylf_doc_list(0).m_rev_grp_list.Add(rev_grp)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Files each "별지" group from m_fxed_revl_grps as fixed under the form whose revised table has
    ''' its number, and inserts it into ref_ori_rgrp_list. It then removes the plain "별지"
    ''' form-operation groups from m_rev_core_data.m_revl_grp_list and puts ref_ori_rgrp_list into
    ''' that list where they were.
    ''' </summary>
    Public Overrides Sub addCommandGroup(ByRef ref_ori_rgrp_list As List(Of RevCommandGroup), ByVal innn_rgrp_comp_tbl As List(Of RevCommandGroup))
        '과거 별지 정정지시 삭제
        For Each oper_grp As RevCommandGroup In m_fxed_revl_grps
            If Not oper_grp.m_rev_indi_sbr Is Nothing AndAlso Not oper_grp.m_rev_indi_sbr.ToString.StartsWith("별지") Then
                Continue For
            End If
            oper_grp.m_is_fixed_revl = True
            Dim idx_type As LawPartType = LawPartType.TYPE_FM
            Dim att_fm_table As List(Of AttachedTable) = Nothing
            Dim target_att_fm As AttachedTable = Nothing
            att_fm_table = m_rev_core_data.m_bylf_doc_list
            Dim fm_no As Integer
            Dim fm_sno As Integer
            IndexParser.ITEM_NO(oper_grp.m_rev_indi_sbr.ToString, idx_type, fm_no, fm_sno)
            For Each fm_doc_core_data As AttachedTable In att_fm_table
                If fm_doc_core_data.RevAttachedTable Is Nothing Then
                    Continue For
                ElseIf fm_doc_core_data.RevAttachedTable.No = fm_no AndAlso fm_doc_core_data.RevAttachedTable.SubNo = fm_sno Then
                    fm_doc_core_data.hasFixedCommand = True
                    If fm_doc_core_data.m_rev_grp_list Is Nothing Then
                        fm_doc_core_data.m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    fm_doc_core_data.m_rev_grp_list.Add(oper_grp)
                    target_att_fm = fm_doc_core_data
                    Exit For
                End If
            Next

            ' A group is typed and inserted only when some form's revised table has its number;
            ' otherwise it stays only marked fixed.
            If Not target_att_fm Is Nothing Then

                Dim is_inst As Boolean = False
                If Not oper_grp.m_rev_indi_sbr Is Nothing Then
                    ' The wording fixes the form's type: "별지와 같이 신설한다" gives 가2_PART_ADD and "별지와
                    ' 같이 한다" gives 나1_FULL_REV. Any other wording keeps the current type.
                    If oper_grp.m_rev_indi_sbr.ToString.Contains("별지와 같이") Then
                        If oper_grp.m_rev_indi_sbr.ToString.Contains("별지와 같이 신설한다") Then
                            target_att_fm.LawRevPartType = LawRevPartType.가2_PART_ADD
                        ElseIf oper_grp.m_rev_indi_sbr.ToString.Contains("별지와 같이 한다") Then
                            target_att_fm.LawRevPartType = LawRevPartType.나1_FULL_REV
                        End If
                    End If
                End If
                ' Keeps ref_ori_rgrp_list ordered by number, then sub-number, by inserting before
                ' the first group that is greater. For example, with groups 1, 3 and 5, group 4
                ' goes before 5; and (4,1) goes before (4,2).
                For ref_cmd_grp_idx As Integer = 0 To ref_ori_rgrp_list.Count - 1
                    Dim ref_rev_grp As RevCommandGroup = Nothing

                    ref_rev_grp = ref_ori_rgrp_list.Item(ref_cmd_grp_idx)
                    Dim ref_fm_no As Integer
                    Dim ref_fm_sno As Integer

                    IndexParser.ITEM_NO(ref_rev_grp.m_rev_indi_sbr.ToString, idx_type, ref_fm_no, ref_fm_sno)

                    If ref_fm_no > fm_no Or (ref_fm_no = fm_no And ref_fm_sno > fm_sno) Then
                        ref_ori_rgrp_list.Insert(ref_cmd_grp_idx, oper_grp)
                        is_inst = True
                        Exit For
                    End If
                Next
                If is_inst = False Then
                    ref_ori_rgrp_list.Add(oper_grp)
                End If
            End If
        Next

        Dim start_positon As Integer = -1
        If Not m_rev_core_data.m_revl_grp_list Is Nothing AndAlso m_rev_core_data.m_revl_grp_list.Count > 0 Then


            ' The walk runs backward so that RemoveAt does not shift indexes still to be visited.
            ' start_positon ends at the lowest removed index, where the new groups will go.
            For cmd_idx As Integer = m_rev_core_data.m_revl_grp_list.Count - 1 To 0 Step -1

                Dim revl_grp As RevCommandGroup = Nothing

                revl_grp = m_rev_core_data.m_revl_grp_list.Item(cmd_idx)
                If revl_grp.m_revl_indi_type = RevCommandDescType.TYPE_FM_OPER _
                        And revl_grp.RevProcessType = RevProcessType.TYPE_NONE _
                        And revl_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("별지") Then

                    m_rev_core_data.m_revl_grp_list.RemoveAt(cmd_idx)
                    start_positon = cmd_idx
                End If
            Next
        End If

        ' Groups are found by their leading text. For an execution document with a sub name, the
        ' prefix is that name followed by "령"; otherwise it is the full subtype description.
        Dim lawTopic As String = UtilContents.getLawSubTypeFullDesc(m_rev_core_data.m_docm_type, "", Nothing)
        If m_rev_core_data.m_docm_type = LawType.TYPE_EXEC Then
            If m_rev_core_data.m_docm_subn Is Nothing = False AndAlso m_rev_core_data.m_docm_subn.Length > 0 Then
                lawTopic = m_rev_core_data.m_docm_subn & "령"
            End If
        End If

        ' When nothing was removed, the insert point is just after the last group that starts with
        ' "제" or the law prefix, or at the last "별지" group, whichever comes first from the end.
        If start_positon < 0 AndAlso Not m_rev_core_data.m_revl_grp_list Is Nothing AndAlso m_rev_core_data.m_revl_grp_list.Count > 0 Then
            '작성객체가 존재하였음
            '기존 작성객체의 마지막 위치를 탐색하고 이후 추가
            For cmd_idx As Integer = m_rev_core_data.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim revl_grp As RevCommandGroup = Nothing

                revl_grp = m_rev_core_data.m_revl_grp_list.Item(cmd_idx)
                If revl_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("제") Or revl_grp.m_rev_indi_sbr.ToString.Trim.StartsWith(lawTopic) Then
                    start_positon = cmd_idx + 1
                    Exit For
                ElseIf revl_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("별지") Then
                    start_positon = cmd_idx
                    Exit For
                End If
            Next
        End If


        ' Appends when no point was found or the point is not below the count of
        ' m_body_ctxt_data.m_rev_grp_list; otherwise inserts at that point. For example, a point
        ' of 4 with three body groups appends.
        If start_positon < 0 Or (Not m_rev_core_data.m_body_ctxt_data.m_rev_grp_list Is Nothing AndAlso start_positon >= m_rev_core_data.m_body_ctxt_data.m_rev_grp_list.Count) Then
            m_rev_core_data.m_revl_grp_list.AddRange(ref_ori_rgrp_list)
        Else
            m_rev_core_data.m_revl_grp_list.InsertRange(start_positon, ref_ori_rgrp_list)
        End If
    End Sub
#End Region
End Class
