' Builds the side-by-side comparison of a law's attached tables (별표) and records how each table
' changed. For each AttachedTable in coreData.m_byla_tbl_list, preProcess uses renewLaw to wrap
' the current and revised parts under new root LawParts, classifies the change at table level, and
' appends the two roots to m_ori_law_list and m_rev_law_list at the same index. It then reshapes
' both trees in a fixed order: blank rows and columns, blank-cell merging, sort indexes, cell
' hierarchy, index context and sibling links. Later, updateAllRevision copies each root's diff
' type back onto its AttachedTable, postProcess attaches result command groups and hasEmpComp
' comparisons to the tables, and addCommandGroup merges the fixed 별표 commands into
' coreData.m_revl_grp_list. The field ATtitle is shared state: renewLaw clears and sets it, and
' preProcess reads it right after.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Public Class ATDiffProcess
    Inherits IDocRevProcess
    ''' <summary>
    ''' The revision state shared with the rest of the pipeline; every method here reads the
    ''' attached-table list, the command groups or the workspace data from it.
    ''' </summary>
    Dim coreData As RevCoreData
    ''' <summary>
    ''' Table title passed from renewLaw to preProcess. preProcess calls renewLaw for the current
    ''' side first and the revised side second, so the value preProcess sees comes from the revised
    ''' table's first title line, unless a tblist entry replaces it.
    ''' </summary>
    Dim ATtitle As String = ""
    Public Sub New(ByRef revCoreData As RevCoreData)
        Me.coreData = revCoreData
    End Sub
    ''' <summary>
    ''' Runs before the diff. It pairs each table's current and revised versions into root LawParts,
    ''' sets each table's LawRevPartType and user intent, and normalises both trees so that the
    ''' later comparison sees matching shapes.
    ''' </summary>
    Public Overrides Sub preProcess()
        Try
            Dim ori_law As LawPart
            Dim rev_law As LawPart
            Dim atLawType As LawPartType

            Dim item_mno As Integer
            Dim item_sno As Integer
            Dim tbTitle As String

            Dim commandGroup As RevCommandGroup
            Dim at_item As AttachedTable
            Dim at_tmp_tbl_part As AttachedTable
            Dim ATList As List(Of AttachedTable)
            ' By default every attached table is processed. The single-exec branch below narrows
            ' this to one table.
            ATList = coreData.m_byla_tbl_list

            ' With no attached tables, both law lists stay empty and no linking is done.
            If ((coreData.m_byla_tbl_list Is Nothing) OrElse (coreData.m_byla_tbl_list.Count = 0)) Then
                Exit Sub
            End If
            ' Entries of the main law's attached-table view. Their LawItemName values are later
            ' matched against keys such as "별표 2의1" to find a table's title.
            Dim tblist As List(Of LawViewMainLawDataSub) = coreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.SUB_ATTACHED_TABLE, Nothing).GetLawDataList

            at_tmp_tbl_part = Nothing

            ' Only the first table flagged IsSingleExec is taken. m_is_single_excpt tells later
            ' stages that this single-table mode is on.
            For Each at_item In coreData.m_byla_tbl_list
                If at_item.IsSingleExec = True Then
                    '' 당사자 중 한명이 별표가 아니면 무시한다.
                    m_is_single_excpt = True
                    at_tmp_tbl_part = at_item
                    at_tmp_tbl_part.IsSingleExec = True
                    Exit For
                End If
            Next

            If m_is_single_excpt Then
                For Each at_item In coreData.m_byla_tbl_list
                    ''별표가 별표만 비교 하게 한다.
                    If at_item.IsSingleExec = False Then
                    End If
                Next
                ' In single mode only this one table is paired and compared.
                ATList = New List(Of AttachedTable)
                ATList.Add(at_tmp_tbl_part)

                '' 현행이 별표 개정이 별표가 아닌경우 
                For Each commandGroup In coreData.m_revl_grp_list
                    atLawType = IndexParser.getIndexFirstType(commandGroup.m_rev_indi_sbr.ToString)
                    IndexParser.ITEM_NO(commandGroup.m_rev_indi_sbr.ToString, atLawType, item_mno, item_sno)
                    If (atLawType = LawPartType.LAW_ATTACHED_TABLE) Then
                        If ((Not at_tmp_tbl_part.RevAttachedTable Is Nothing) AndAlso (at_tmp_tbl_part.RevAttachedTable.No = item_mno) AndAlso (at_tmp_tbl_part.RevAttachedTable.SubNo = item_sno)) Then
                            commandGroup.m_is_fixed_revl = False
                        Else
                            If ((Not at_tmp_tbl_part.NowAttachedTable Is Nothing) AndAlso (at_tmp_tbl_part.NowAttachedTable.No = item_mno) AndAlso (at_tmp_tbl_part.NowAttachedTable.SubNo = item_sno)) Then
                                commandGroup.m_is_fixed_revl = False
                            Else
                                commandGroup.m_is_fixed_revl = True
                            End If
                        End If
                    End If
                Next
            End If

            ' The loop variable reuses at_tmp_tbl_part, so in single mode it walks only the table
            ' chosen above.
            For Each at_tmp_tbl_part In ATList

                ' A table is paired only when both versions exist and at least one of them has
                ' parts. A table missing on one side never reaches m_ori_law_list or
                ' m_rev_law_list.
                If at_tmp_tbl_part.NowAttachedTable Is Nothing Then
                    Continue For
                End If
                If at_tmp_tbl_part.RevAttachedTable Is Nothing Then
                    Continue For
                End If

                If ((at_tmp_tbl_part.NowAttachedTable.LawParts Is Nothing OrElse at_tmp_tbl_part.NowAttachedTable.LawParts.Count = 0) AndAlso (at_tmp_tbl_part.RevAttachedTable.LawParts Is Nothing OrElse at_tmp_tbl_part.RevAttachedTable.LawParts.Count = 0)) Then
                    Continue For
                End If

                ' The two roots are appended together, so index i of m_ori_law_list and index i of
                ' m_rev_law_list always belong to the same table. postProcess looks up the current
                ' root by the revised root's index and relies on this.
                ori_law = renewLaw(at_tmp_tbl_part.NowAttachedTable, True)
                rev_law = renewLaw(at_tmp_tbl_part.RevAttachedTable, False)

                Me.m_ori_law_list.Add(ori_law)
                Me.m_rev_law_list.Add(rev_law)


                ' If the current index text reads "<삭제" (spaces ignored) and the revised one does
                ' not, the table is treated as newly created. Either text being Nothing skips this
                ' test.
                If at_tmp_tbl_part.NowAttachedTable.IdxFullCont Is Nothing OrElse at_tmp_tbl_part.RevAttachedTable.IdxFullCont Is Nothing Then

                Else
                    If at_tmp_tbl_part.NowAttachedTable.IdxFullCont.Replace(" ", "").Contains("<삭제") = True AndAlso at_tmp_tbl_part.RevAttachedTable.IdxFullCont.Replace(" ", "").Contains("<삭제") = False Then
                        at_tmp_tbl_part.LawRevPartType = LawRevPartType.NEW
                    End If
                End If
                ' Both roots carry the table's m_law_key, which ties them back to the
                ' AttachedTable they came from.
                CType(ori_law, LawPartDtl).m_map_key = at_tmp_tbl_part.m_law_key
                CType(rev_law, LawPartDtl).m_map_key = at_tmp_tbl_part.m_law_key

                ' Runs on each root before the title lookup and before the NEW/DEL test, so a
                ' trailing "비고" note is already hoisted to root level when child lists are
                ' counted.
                updateLastBigo(ori_law)
                updateLastBigo(rev_law)
                ' Builds the lookup key from the revised numbers. For example, m_item_mno 2 and
                ' m_item_sno 1 give "별표 2의1", while SubNo 0 gives "별표 2".
                tbTitle = "별표 "
                tbTitle = tbTitle & CType(rev_law, LawPartDtl).m_item_mno

                If CType(rev_law, LawPartDtl).m_item_sno > 0 Then
                    tbTitle = tbTitle & "의" & CType(rev_law, LawPartDtl).m_item_sno
                End If

                ' The first view entry whose LawItemName equals the key supplies the title. If
                ' none matches, ATtitle keeps the value renewLaw left.
                For Each title In tblist
                    If tbTitle.Equals(title.LawItemName) Then
                        ATtitle = title.LawTitle
                        Exit For
                    End If
                Next

                ' TitleCont keeps the full title. Title drops everything from the last "(" when
                ' the text ends in ")". For example, "A (제3조 관련)" becomes "A " with its trailing
                ' space kept.
                at_tmp_tbl_part.NowAttachedTable.TitleCont = ATtitle
                at_tmp_tbl_part.RevAttachedTable.TitleCont = ATtitle

                If ATtitle.EndsWith(")") And ATtitle.Contains("(") Then
                    ATtitle = ATtitle.Substring(0, ATtitle.LastIndexOf("("))
                End If
                at_tmp_tbl_part.NowAttachedTable.Title = ATtitle
                at_tmp_tbl_part.RevAttachedTable.Title = ATtitle

                ' A trimmed title ending in "정원표" sets hasEmpComp. postProcess then runs
                ' EmpCompareDescriptor on this table's child lists. The roots are flagged through
                ' m_is_prsl_comp.
                If ATtitle.Trim.EndsWith("정원표") Then
                    at_tmp_tbl_part.hasEmpComp = True
                    ori_law.m_is_prsl_comp = True
                    rev_law.m_is_prsl_comp = True
                Else
                    at_tmp_tbl_part.hasEmpComp = False
                End If

                ' Order of checks: children only on the revised side means NEW; children only on
                ' the current side means DEL; an earlier MOVE whose numbers are in fact equal is
                ' demoted to MOD; differing No or SubNo means MOVE. If none applies, the type set
                ' earlier stays.
                If Not (rev_law.m_child_list Is Nothing OrElse rev_law.m_child_list.Count = 0) AndAlso (ori_law.m_child_list Is Nothing OrElse ori_law.m_child_list.Count = 0) Then
                    rev_law.addDiff(LawRevPartType.NEW, LawRevPartArea.NONE, Nothing)
                    at_tmp_tbl_part.LawRevPartType = LawRevPartType.NEW
                ElseIf Not (ori_law.m_child_list Is Nothing OrElse ori_law.m_child_list.Count = 0) AndAlso (rev_law.m_child_list Is Nothing OrElse rev_law.m_child_list.Count = 0) Then
                    rev_law.addDiff(LawRevPartType.DEL, LawRevPartArea.NONE, Nothing)
                    at_tmp_tbl_part.LawRevPartType = LawRevPartType.DEL
                ElseIf at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOVE AndAlso (Not at_tmp_tbl_part.NowAttachedTable Is Nothing) AndAlso (Not at_tmp_tbl_part.RevAttachedTable Is Nothing) AndAlso at_tmp_tbl_part.NowAttachedTable.No = at_tmp_tbl_part.RevAttachedTable.No AndAlso at_tmp_tbl_part.NowAttachedTable.SubNo = at_tmp_tbl_part.RevAttachedTable.SubNo Then
                    at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOD
                ElseIf (at_tmp_tbl_part.NowAttachedTable.No <> at_tmp_tbl_part.RevAttachedTable.No) OrElse (at_tmp_tbl_part.NowAttachedTable.SubNo <> at_tmp_tbl_part.RevAttachedTable.SubNo) Then
                    at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOVE
                End If


                ' Handles any type above zero other than MOD. A NEW or DEL table whose revised
                ' tree has at least two descendants is demoted to MOD, which leaves the
                ' differences to the child level. Any other type is recorded as a diff on the
                ' revised root.
                If Not at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOD And at_tmp_tbl_part.LawRevPartType > 0 Then
                    Dim revtype As LawRevPartType = at_tmp_tbl_part.LawRevPartType
                    Dim modified_parts As New List(Of LawPart)
                    rev_law.getAllChildLaw(modified_parts)
                    If at_tmp_tbl_part.LawRevPartType = LawRevPartType.DEL AndAlso modified_parts.Count >= 2 Then
                        at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOD
                    ElseIf at_tmp_tbl_part.LawRevPartType = LawRevPartType.NEW AndAlso modified_parts.Count >= 2 Then
                        at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOD
                    Else
                        rev_law.addDiff(revtype, LawRevPartArea.NONE, Nothing)
                    End If
                End If

                ' User intent is recorded for REPLACE, DEL and NEW, except for a DEL table whose
                ' revised root has five or more children or whose current root has more than two.
                ' MOVE passes the current root so that the intent knows where the table came from.
                If at_tmp_tbl_part.LawRevPartType = LawRevPartType.REPLACE Or at_tmp_tbl_part.LawRevPartType = LawRevPartType.DEL Or at_tmp_tbl_part.LawRevPartType = LawRevPartType.NEW Then

                    If at_tmp_tbl_part.LawRevPartType = LawRevPartType.DEL And (Not rev_law.m_child_list Is Nothing) AndAlso (rev_law.m_child_list.Count >= 5) Then

                    ElseIf at_tmp_tbl_part.LawRevPartType = LawRevPartType.DEL And (Not ori_law.m_child_list Is Nothing) AndAlso (ori_law.m_child_list.Count > 2) Then

                    Else
                        IntentParser.addUserIntent(rev_law, at_tmp_tbl_part.LawRevPartType, Nothing)

                    End If

                ElseIf at_tmp_tbl_part.LawRevPartType = LawRevPartType.MOVE Then
                    IntentParser.addUserIntent(rev_law, at_tmp_tbl_part.LawRevPartType, ori_law)
                End If

                ' The two roots are marked as a certain, mutually connected pair, so later
                ' matching keeps them together.
                ori_law.m_accur_rate = 100
                ori_law.m_has_conn = True
                rev_law.m_accur_rate = 100
                rev_law.m_has_conn = True
                ori_law.m_conn_lawi = rev_law
                rev_law.m_conn_lawi = ori_law
            Next

            ' Order matters. Blank rows and columns go first, then blank cells hand their contents
            ' to the previous cell, then sort indexes are numbered over that result. The table
            ' tree is rebuilt next, and index context is derived from the rebuilt cells. Sibling
            ' links come last, with lines False, so that only parts inside tables and cells are
            ' linked here.
            RemoveBlankTable(Me.m_ori_law_list)
            RemoveBlankTable(Me.m_rev_law_list)

            updateTableRelation(Me.m_ori_law_list)
            updateTableRelation(Me.m_rev_law_list)

            setSort(Me.m_ori_law_list)
            setSort(Me.m_rev_law_list)

            updateTableTree(Me.m_ori_law_list)
            updateTableTree(Me.m_rev_law_list)

            renewIndexSymbol(Me.m_ori_law_list)
            renewIndexSymbol(Me.m_rev_law_list)

            linkParts(False)

        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Walks the whole tree. It strips revision history from each part's content and index text.
    ''' For every table node, it first derives each cell's upper-index context: first-column titles
    ''' through renewIndexCellParent, then cells of later columns through renewMultiCellParent.
    ''' </summary>
    Public Sub renewIndexSymbol(ByRef pLawList As List(Of LawPart))
        Dim parent_law As LawPart
        For Each parent_law In pLawList
            If Not CType(parent_law, LawPartDtl).m_ctxt_cont Is Nothing Then
                CType(parent_law, LawPartDtl).m_ctxt_cont = IndexStyleUtil.RemoveRevisionHistory(CType(parent_law, LawPartDtl).m_ctxt_cont, LawMainDataWorkType.UN_DEF, False)
            End If

            If Not CType(parent_law, LawPartDtl).m_indx_else Is Nothing Then
                CType(parent_law, LawPartDtl).m_indx_else = IndexStyleUtil.RemoveRevisionHistory(CType(parent_law, LawPartDtl).m_indx_else, LawMainDataWorkType.UN_DEF, False)
            End If

            ' Only table nodes get the cell passes. The recursion below still descends into every
            ' node, so nested tables are handled when they are reached.
            If ((parent_law.m_ctxt_type = LawCommonCd.ContextType.table) AndAlso (Not parent_law.m_child_list Is Nothing)) Then
                renewIndexCellParent(parent_law.m_child_list)
                renewMultiCellParent(parent_law.m_child_list)
            End If

            If Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                renewIndexSymbol(parent_law.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tracks a stack of index levels across all rows of one table. Each first-column title gets
    ''' m_cell_uppr_indx, the concatenated descriptions of the levels above its own type, and
    ''' m_cell_uppr_lawi, the part at the level just above.
    ''' </summary>
    Public Sub renewIndexCellParent(ByRef pLawList As List(Of LawPart))
        ' These three lists grow together, so position i holds the description, index type and
        ' part of the same level. They persist across rows, so the hierarchy carries from row to
        ' row.
        Dim cell_idx_group As New List(Of String)
        Dim idx_type_group As New List(Of LawPartType)
        Dim idx_law_group As New List(Of LawPart)

        Dim parent_law As LawPart
        Dim accum_idx As String

        For Each parent_law In pLawList
            Dim cell_law As LawTbCell = TableCellUtils.getCellPart(parent_law)
            Try
                Dim first_ch_law_list As List(Of LawPart) = TableCellUtils.getChildContentsList(parent_law, 0, True)
                ' Only cells with m_item_sno 0 (the first column) that have contents are used.
                If Not cell_law Is Nothing AndAlso CType(cell_law, LawPartDtl).m_item_sno = 0 AndAlso (Not first_ch_law_list Is Nothing AndAlso first_ch_law_list.Count > 0) Then
                    For Each law_part In first_ch_law_list
                        Dim chk_law_up As LawPart = Nothing
                        If law_part.m_ctxt_type = LawCommonCd.ContextType.title Then
                            Dim is_in_type_group As Boolean = False
                            accum_idx = ""
                            ' The loop stops at the first level with the same index type and
                            ' updates that level's description. Levels before it are accumulated.
                            ' For example, titles of types A, B, A give "" and Nothing for the
                            ' first A, then A's description and the A part for B, and then "" and
                            ' Nothing again for the second A, because type A sits at level 0.
                            ' Deeper levels are not removed when a shallower type repeats.
                            For i As Integer = 0 To idx_type_group.Count - 1
                                Dim idx_type As LawPartType = idx_type_group(i)
                                If (idx_type = CType(law_part, LawPartDtl).m_indx_type) Then
                                    cell_idx_group(i) = IndexParser.getLawIndexDesc(law_part, False, False)
                                    is_in_type_group = True
                                    Exit For
                                End If
                                If cell_idx_group.Count > i Then
                                    accum_idx = accum_idx & cell_idx_group(i)
                                End If

                                If idx_law_group.Count > i Then
                                    chk_law_up = idx_law_group(i)
                                End If
                            Next
                            ' A new index type becomes a new deepest level, and every existing
                            ' level counts toward its upper index.
                            If is_in_type_group = False Then
                                cell_idx_group.Add(IndexParser.getLawIndexDesc(law_part, False, False))
                                idx_type_group.Add(CType(law_part, LawPartDtl).m_indx_type)
                                idx_law_group.Add(law_part)
                            End If

                            CType(law_part, LawPartDtl).m_cell_uppr_indx = accum_idx
                            CType(law_part, LawPartDtl).m_cell_uppr_lawi = chk_law_up

                            CType(law_part, LawPartDtl).m_indx_symb_desc = IndexParser.getLawIndexDesc(law_part, False, False)
                        End If
                    Next
                End If
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' For contents in cells past the first column, the method finds the matching row in the column
    ''' just to the left and stores that row's index description as the part's upper-index context.
    ''' It recurses through the whole subtree.
    ''' </summary>
    Public Sub renewMultiCellParent(ByRef pLawList As List(Of LawPart))
        Dim parent_law As LawPart
        Dim rel_cell_group As List(Of LawPart)
        Dim up_cell_group As List(Of LawPart)

        Dim cell_law As LawTbCell
        For Each parent_law In pLawList
            cell_law = TableCellUtils.getCellPart(parent_law)
            Try
                ' Applies to non-cell parts that have a parent and whose cell has m_item_sno above
                ' 0. up_cell_group holds the contents of column m_item_sno − 1 of the parent cell.
                If Not parent_law.m_ctxt_type = LawCommonCd.ContextType.tableCell AndAlso (Not cell_law Is Nothing AndAlso CType(cell_law, LawPartDtl).m_item_sno > 0 AndAlso Not parent_law.m_pppp_lawi Is Nothing) Then
                    rel_cell_group = TableCellUtils.getChildContentsList(cell_law, 0, True)
                    Dim cell_law_up As LawTbCell = TableCellUtils.getParentCellLaw(cell_law, 0)
                    up_cell_group = TableCellUtils.getChildContentsList(cell_law_up, CType(cell_law, LawPartDtl).m_item_sno - 1, False)

                    If Not up_cell_group Is Nothing Then
                        For row_index As Integer = 0 To up_cell_group.Count - 1
                            Dim ch_law As LawPart = up_cell_group(row_index)
                            Dim ch_cell_law As LawTbCell = TableCellUtils.getCellPart(ch_law)
                            Dim ch_first_clp_law As LawPart = TableCellUtils.firstChildContentsLaw(ch_cell_law, True)
                            ' A left-hand row is passed over when it starts before this part, the
                            ' next row also starts at or before this part, and the two cells'
                            ' lastContLine values differ by less than 30% of this cell's value.
                            ' For example, 10 against 12 gives 2/12 ≈ 0.17, so that row is skipped
                            ' and a later one is tried.
                            If (ch_law.m_pos_lnum < parent_law.m_pos_lnum AndAlso row_index < up_cell_group.Count - 1 AndAlso up_cell_group(row_index + 1).m_pos_lnum <= parent_law.m_pos_lnum) AndAlso (ch_cell_law.lastContLine > 0 AndAlso cell_law.lastContLine > 0) AndAlso (Math.Abs(ch_cell_law.lastContLine - cell_law.lastContLine) / cell_law.lastContLine < 0.3) Then
                                Continue For
                            End If

                            ' The first left-hand row in an earlier column, other than the part
                            ' itself, settles the result. Every branch below ends the scan.
                            If Not cell_law Is Nothing AndAlso (Not ch_cell_law Is Nothing AndAlso CType(cell_law, LawPartDtl).m_item_sno >= CType(ch_cell_law, LawPartDtl).m_item_sno + 1) AndAlso (Not parent_law.Equals(ch_law)) Then
                                ' A title of the part's own index type is a sibling level, not a
                                ' parent, so the scan stops without setting any context.
                                If ch_law.m_ctxt_type = LawCommonCd.ContextType.title And CType(parent_law, LawPartDtl).m_indx_type = CType(ch_law, LawPartDtl).m_indx_type Then
                                    Exit For
                                End If

                                If ch_law.m_ctxt_type = LawCommonCd.ContextType.title Then
                                    Dim index_desc As String = IndexParser.getTableCellIndexDesc(ch_law)
                                    CType(parent_law, LawPartDtl).m_cell_uppr_indx = index_desc
                                    CType(parent_law, LawPartDtl).m_cell_uppr_lawi = ch_law
                                    Exit For
                                ElseIf Not CType(ch_law, LawPartDtl).m_indx_symb_desc Is Nothing Then
                                    Dim up_index_desc As String = CType(ch_law, LawPartDtl).m_indx_symb_desc
                                    ' A symbol description is prefixed with the left row's own
                                    ' upper index, joined with no space. Failing that, it is
                                    ' prefixed with the upper index of that cell's first contents,
                                    ' joined with a space.
                                    If Not CType(ch_law, LawPartDtl).m_cell_uppr_indx Is Nothing AndAlso CType(ch_law, LawPartDtl).m_cell_uppr_indx.Trim.Length > 0 Then
                                        up_index_desc = CType(ch_law, LawPartDtl).m_cell_uppr_indx & up_index_desc
                                    Else
                                        If Not ch_first_clp_law Is Nothing AndAlso Not CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx Is Nothing AndAlso CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx.Trim.Length > 0 Then
                                            up_index_desc = CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx & " " & up_index_desc
                                        End If
                                    End If

                                    CType(parent_law, LawPartDtl).m_cell_uppr_indx = up_index_desc
                                    CType(parent_law, LawPartDtl).m_cell_uppr_lawi = ch_law
                                    Exit For
                                ElseIf Not CType(ch_law, LawPartDtl).m_ctxt_cont Is Nothing Then
                                    Dim cell_idx As LawCommonCd.ContextType
                                    Dim cell_content As String = TableCellUtils.getCellIndexDesc(ch_law, cell_idx, True, " ")
                                    If Not CType(ch_law, LawPartDtl).m_cell_uppr_indx Is Nothing AndAlso CType(ch_law, LawPartDtl).m_cell_uppr_indx.Trim.Length > 0 Then
                                        cell_content = CType(ch_law, LawPartDtl).m_cell_uppr_indx & " " & cell_content
                                    Else
                                        If Not ch_first_clp_law Is Nothing AndAlso Not CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx Is Nothing AndAlso CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx.Trim.Length > 0 Then
                                            cell_content = CType(ch_first_clp_law, LawPartDtl).m_cell_uppr_indx & " " & cell_content
                                        End If
                                    End If
                                    CType(parent_law, LawPartDtl).m_cell_uppr_indx = cell_content
                                    CType(parent_law, LawPartDtl).m_cell_uppr_lawi = ch_law
                                    Exit For
                                Else
                                    Exit For
                                End If

                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
            If Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                renewMultiCellParent(parent_law.m_child_list)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds a new root of type LAW_ATTACHED_TABLE from the table's numbers and index text. It
    ''' attaches the table's top-level parts under this root and pulls the table title out of the
    ''' first suitable title line. isCurrentLaw marks the side and is passed on to the row redraw.
    ''' </summary>
    Public Function renewLaw(ByRef atLawList As AttachedTableDtl, ByVal isCurrentLaw As Boolean) As LawPart
        Dim parentLaw As LawPart
        parentLaw = New LawPart
        parentLaw.m_ctxt_type = LawCommonCd.ContextType.title
        CType(parentLaw, LawPartDtl).m_item_mno = atLawList.No
        CType(parentLaw, LawPartDtl).m_indx_type = LawPartType.LAW_ATTACHED_TABLE
        CType(parentLaw, LawPartDtl).m_item_sno = atLawList.SubNo
        CType(parentLaw, LawPartDtl).m_indx_symb = atLawList.Idx
        CType(parentLaw, LawPartDtl).m_indx_symb_desc = atLawList.Idx
        CType(parentLaw, LawPartDtl).m_indx_else = atLawList.IdxCont
        CType(parentLaw, LawPartDtl).m_ctxt_cont = atLawList.IdxCont
        parentLaw.m_is_curr = isCurrentLaw

        Dim childLaw As LawPart
        childLaw = New LawPart
        ' Cleared so that a title found while building the previous table or side cannot leak into
        ' this one.
        ATtitle = ""
        ' When LawParts is Nothing the bound is −1, so the loop does not run and the root stays
        ' childless.
        For i As Integer = 0 To If(atLawList.LawParts Is Nothing, 0, atLawList.LawParts.Count) - 1

            childLaw = atLawList.LawParts(i)

            ' Provisional order that starts at 2. setSort later renumbers the whole tree from 1.
            childLaw.m_sort_indx = i + 2
            ' Only parts with no parent, or whose parent is an attached-table index, are attached
            ' to the new root. Deeper parts stay under their existing parents.
            If (childLaw.m_pppp_lawi Is Nothing OrElse CType(childLaw.m_pppp_lawi, LawPartDtl).m_indx_type = LawPartType.LAW_ATTACHED_TABLE) Then
                If CType(childLaw, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.title Then

                    ' Only the first title line without "[" becomes the table title. Once ATtitle
                    ' is set, later title lines are attached unchanged.
                    If (Not CType(childLaw, LawPartDtl).m_ctxt_cont Is Nothing AndAlso Not CType(childLaw, LawPartDtl).m_ctxt_cont.Contains("[")) AndAlso ATtitle.Trim.Length = 0 Then
                        Dim strcont, strcont2 As String
                        strcont = CType(childLaw, LawPartDtl).m_ctxt_cont
                        strcont2 = ""

                        If childLaw.m_child_list Is Nothing Then
                            childLaw.m_child_list = New List(Of LawPart)
                        End If

                        ' The text is split at its last "(". For example, "A(제3조 관련)" sets the
                        ' title to "A" and adds "(제3조 관련)" under the title line as a continuation
                        ' child that copies its position.
                        If CType(childLaw, LawPartDtl).m_ctxt_cont.Contains("(") Then
                            ATtitle = strcont.Substring(0, strcont.LastIndexOf("("))
                            strcont2 = strcont.Substring(strcont.LastIndexOf("("), strcont.Length - strcont.LastIndexOf("("))
                            If Not strcont2 Is Nothing AndAlso strcont2.Length > 0 Then
                                Dim childrenLaw As New LawPart
                                childrenLaw.m_ctxt_type = LawCommonCd.ContextType.conti
                                CType(childrenLaw, LawPartDtl).m_ctxt_cont = strcont2
                                CType(childrenLaw, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.conti

                                childrenLaw.m_pos_list = childLaw.m_pos_list
                                childrenLaw.m_pos_para = childLaw.m_pos_para
                                childrenLaw.m_pos_posi = childLaw.m_pos_posi
                                childLaw.m_child_list.Add(childrenLaw)
                                childrenLaw.m_pppp_lawi = childLaw
                            End If

                        ElseIf atLawList.LawParts.Count - 1 > i AndAlso Not CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont Is Nothing AndAlso CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.Trim.StartsWith("(") AndAlso CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.Trim.EndsWith("관련)") Then
                            ATtitle = strcont & CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.Substring(0, CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.LastIndexOf("("))
                            strcont = strcont & CType(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont
                            strcont2 = strcont.Substring(strcont.LastIndexOf("("), strcont.Length - strcont.LastIndexOf("("))
                            atLawList.LawParts(i).m_child_list.Add(atLawList.LawParts(i + 1))
                            atLawList.LawParts(i + 1).m_pppp_lawi = atLawList.LawParts(i)
                        Else
                            ATtitle = CType(childLaw, LawPartDtl).m_ctxt_cont
                        End If

                        ' The title line's content is replaced by the title alone. Any
                        ' parenthesised suffix now lives only in the child part.
                        CType(childLaw, LawPartDtl).m_ctxt_cont = ATtitle
                    End If
                ElseIf Not atLawList.IdxPosition Is Nothing Then
                    parentLaw.m_pos_list = atLawList.IdxPosition.List
                    parentLaw.m_pos_para = atLawList.IdxPosition.Para
                    parentLaw.m_pos_posi = atLawList.IdxPosition.Pos
                End If
                childLaw.m_pppp_lawi = parentLaw
                parentLaw.m_child_list.Add(childLaw)
            End If
        Next
        ' Rows are rebuilt from the cells under the root, with the side passed through.
        TableCellUtils.redrawCellsToRows(parentLaw.m_child_list, isCurrentLaw)
        Return parentLaw
    End Function
    ''' <summary>
    ''' Recursively removes blank rows from each table node, then removes columns whose cells are
    ''' all blank.
    ''' </summary>
    Public Sub RemoveBlankTable(ByRef pLawList As List(Of LawPart))
        Dim parent_law As LawPart

        For Each parent_law In pLawList
            If parent_law.m_ctxt_type = LawCommonCd.ContextType.table Then
                TableCellUtils.RemoveBlankRow(parent_law)

                Dim blankcell As List(Of LawTbCell) = New List(Of LawTbCell)
                Dim first_cell_law As LawPart
                Dim childCell As List(Of LawTbCell)
                ' Walks a chain of first cells, asking firstChildCellLaw for the first cell of the
                ' table and then of each cell found. Each cell on the chain is a candidate column.
                first_cell_law = TableCellUtils.firstChildCellLaw(parent_law, False)
                ' The cell list is taken once, before any column is removed, and is reused by
                ' every check below.
                childCell = TableCellUtils.getChildCellList(parent_law, False, False)

                While first_cell_law IsNot Nothing
                    If first_cell_law.m_ctxt_type = LawCommonCd.ContextType.tableCell Then
                        blankcell.Add(CType(first_cell_law, LawTbCell))
                    End If
                    first_cell_law = TableCellUtils.firstChildCellLaw(first_cell_law, False)
                End While

                If Not blankcell Is Nothing AndAlso blankcell.Count > 0 Then
                    Dim index As Integer
                    ' Candidates are checked from the last collected one back to the first. A
                    ' column is removed only when the chain cell is blank and checkBlankColumn
                    ' finds that column blank in every listed cell.
                    For index = blankcell.Count - 1 To 0 Step -1
                        If TableCellUtils.isBlankCell(blankcell(index)) AndAlso checkBlankColumn(childCell, CType(blankcell(index), LawPartDtl).m_item_sno) Then
                            TableCellUtils.removeBlankColumn(childCell, CType(blankcell(index), LawPartDtl).m_item_sno)
                        End If
                    Next
                End If

            End If
            If Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                RemoveBlankTable(parent_law.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Links each part under a table or a cell of the final tree to the one before it (m_prev_lawi, m_next_lawi), as
    ''' renewBlankCelllRelation links a cell it moves under another: the connector pairs a part left unpaired by place, after
    ''' its paired neighbour (a changed cell of a row with the 현행 cell beside that row's title). The lines of a text 별표 (호,
    ''' 목) are linked (lines) only once the connectors have paired the parts, before findCreation and findDeletion
    ''' (RevisionAnalyzer.CommonProcess): connectToSameLocate refuses a pair of different numbers in the body view only, so a
    ''' new 호 linked by place would take a deleted one; DiffUtils.insert puts a new or deleted line after the partner of the
    ''' line before it, as in the body, where an unlinked one goes first.
    ''' </summary>
    Public Sub linkParts(ByVal lines As Boolean)
        For Each root As LawPart In Me.m_ori_law_list.Concat(Me.m_rev_law_list).Where(Function(law) law.m_child_list IsNot Nothing)
            linkSiblings(root.m_child_list, False, lines)
        Next
    End Sub

    Private Sub linkSiblings(ByVal pLawList As List(Of LawPart), ByVal inTable As Boolean, ByVal lines As Boolean)
        For i As Integer = 0 To pLawList.Count - 1
            If inTable <> lines AndAlso i > 0 Then
                pLawList(i - 1).m_next_lawi = pLawList(i)
                pLawList(i).m_prev_lawi = pLawList(i - 1)
            End If
            If pLawList(i).m_child_list IsNot Nothing Then
                linkSiblings(pLawList(i).m_child_list, pLawList(i).m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse pLawList(i).m_ctxt_type = LawCommonCd.ContextType.CellCode, lines)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when every cell's sub-cell at subno is blank. An empty list gives True.
    ''' </summary>
    Public Function checkBlankColumn(ByVal pLawList As List(Of LawTbCell), ByVal subno As Integer) As Boolean
        Dim index As Integer
        Dim returncheck As Boolean = True
        Dim blankcheck As LawPart
        For index = 0 To pLawList.Count - 1
            blankcheck = TableCellUtils.getSubChildCellPart(pLawList(index), subno)
            If Not TableCellUtils.isBlankCell(blankcheck) Then
                returncheck = False
                Exit For
            End If
        Next
        Return returncheck
    End Function

    ''' <summary>
    ''' The table-relation step delegates entirely to renewBlankCelllRelation.
    ''' </summary>
    Public Sub updateTableRelation(ByRef pLawList As List(Of LawPart))
        renewBlankCelllRelation(pLawList)
    End Sub

    ''' <summary>
    ''' Folds cells covered by a row or column span into the spanning cell. For each covered
    ''' position, it moves the children of cells in the span's last column under the spanning cell,
    ''' then detaches every covered cell from its parent.
    ''' </summary>
    Public Sub renewTableRelation(ByRef pLawList As List(Of LawPart))


        Dim index As Integer
        Dim child_law As LawPart
        Dim parent_law As LawPart
        Try


            Dim blankcell As List(Of LawTbCell) = New List(Of LawTbCell)
            For index = 0 To pLawList.Count - 1
                If pLawList.Count > index Then
                    parent_law = pLawList(index)
                    If parent_law.m_ctxt_type = LawCommonCd.ContextType.tableCell Then
                        Dim atble As LawTb = TableCellUtils.getTablePart(parent_law)

                        Dim targetCell As LawTbCell
                        Try
                            targetCell = CType(parent_law, LawTbCell)
                        Catch ex2 As Exception
                            UtilLog.DateLog(ex2)
                            Continue For
                        End Try

                        If targetCell Is Nothing Then
                            Continue For
                        End If

                        Dim col_span As Integer = targetCell.ColSpan
                        Dim row_span As Integer = targetCell.RowSpan

                        If col_span > 1 Or row_span > 1 Then
                            ' Rows run forward and columns run backward across the span, and the
                            ' spanning cell's own position is skipped. For example, a cell at row
                            ' 2, column 1 with ColSpan 2 covers only (2,2), and since column 2 is
                            ' the last one, that cell's children move.
                            For tmp_row_index As Integer = CType(targetCell, LawPartDtl).m_item_mno To CType(targetCell, LawPartDtl).m_item_mno + row_span - 1
                                For tmp_col_index As Integer = CType(targetCell, LawPartDtl).m_item_sno + col_span - 1 To CType(targetCell, LawPartDtl).m_item_sno Step -1
                                    If CType(targetCell, LawPartDtl).m_item_mno = tmp_row_index And CType(targetCell, LawPartDtl).m_item_sno = tmp_col_index Then
                                        Continue For
                                    Else
                                        Dim cellLaw As LawTbCell = TableCellUtils.getCellIndexPart(atble, tmp_row_index, tmp_col_index)

                                        If Not cellLaw Is Nothing Then

                                            blankcell.Add(cellLaw)

                                            If tmp_col_index = CType(targetCell, LawPartDtl).m_item_sno + col_span - 1 Then
                                                For Each child_law In CType(cellLaw, LawPart).m_child_list
                                                    child_law.m_pppp_lawi = targetCell
                                                    CType(targetCell, LawPart).m_child_list.Add(child_law)
                                                Next
                                            End If

                                        End If


                                    End If

                                Next
                            Next

                        End If
                    End If

                    If Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                        renewTableRelation(parent_law.m_child_list)
                    End If

                End If
            Next


            ' Covered cells are removed only after the whole list has been scanned, so the index
            ' loop above never sees a list that shrank under it.
            For Each child_law In blankcell

                If Not child_law.m_pppp_lawi Is Nothing Then

                    child_law.m_pppp_lawi.m_child_list.Remove(child_law)

                End If

                child_law.m_pppp_lawi = Nothing


            Next
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A blank cell with no non-blank cell above it hands its non-blank children to the previous
    ''' cell. This is repeated throughout the tree.
    ''' </summary>
    Public Sub renewBlankCelllRelation(ByRef pLawList As List(Of LawPart))
        Dim index As Integer
        Dim child_law As LawPart
        Dim parent_law As LawPart
        Try

            For index = 0 To pLawList.Count - 1
                If pLawList.Count > index Then
                    parent_law = pLawList(index)
                    If parent_law.m_ctxt_type = LawCommonCd.ContextType.tableCell AndAlso TableCellUtils.isBlankCell(parent_law) Then
                        Dim haveContent As Boolean = False
                        ' If any cell on the ancestor chain has content, the blank cell is left
                        ' alone.
                        Dim parentlist As List(Of LawPart) = parent_law.getParentLawList(True, True)
                        Dim celland As Integer

                        For celland = 0 To parentlist.Count - 1
                            Dim checkpart As LawPart = parentlist(celland)
                            If checkpart.m_ctxt_type = LawCommonCd.ContextType.tableCell AndAlso Not TableCellUtils.isBlankCell(checkpart) Then
                                haveContent = True
                                Exit For
                            End If
                        Next
                        Dim prevCell As LawPart = Nothing
                        If haveContent = False Then

                            prevCell = TableCellUtils.getPrevCellPart(parent_law)
                            ' Nothing is moved when there is no previous cell or the blank cell
                            ' has no children. Blank child cells are skipped and stay in place.
                            If (Not prevCell Is Nothing) AndAlso (Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0) Then
                                Dim assignCell As LawPart
                                Dim assignIndex As Integer
                                Dim blankIndex As List(Of Integer) = New List(Of Integer)
                                For assignIndex = 0 To parent_law.m_child_list.Count - 1
                                    assignCell = parent_law.m_child_list(assignIndex)
                                    If assignCell.m_ctxt_type = LawCommonCd.ContextType.tableCell AndAlso TableCellUtils.isBlankCell(assignCell) Then
                                        Continue For
                                    End If
                                    If prevCell Is Nothing Then
                                        If Not assignCell.m_pppp_lawi Is Nothing AndAlso Not assignCell.m_pppp_lawi.m_pppp_lawi Is Nothing _
                                            AndAlso assignCell.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.tableCell _
                                            AndAlso assignCell.m_pppp_lawi.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.tableCell Then
                                            assignCell.m_pppp_lawi.m_pppp_lawi.m_child_list.Remove(assignCell.m_pppp_lawi)
                                            assignCell.m_pppp_lawi.m_pppp_lawi.m_child_list.Add(assignCell)
                                            assignCell.m_pppp_lawi = assignCell.m_pppp_lawi.m_pppp_lawi

                                            If Not assignCell.m_pppp_lawi Is Nothing AndAlso Not assignCell.m_pppp_lawi.m_child_list.Contains(assignCell) Then
                                                assignCell.m_pppp_lawi.m_child_list.Add(assignCell)
                                            End If

                                            For Each child_law In assignCell.m_child_list
                                                child_law.m_pppp_lawi = assignCell.m_pppp_lawi
                                            Next
                                        End If
                                    Else
                                        ' Each moved part is appended to the previous cell and
                                        ' chained after that cell's former last child through
                                        ' m_prev_lawi and m_next_lawi. Its index is recorded for
                                        ' removal.
                                        assignCell.m_pppp_lawi = prevCell

                                        If prevCell.m_child_list Is Nothing Then
                                            prevCell.m_child_list = New List(Of LawPart)
                                        End If

                                        If prevCell.m_child_list.Count > 0 Then

                                            prevCell.m_child_list(prevCell.m_child_list.Count - 1).m_next_lawi = assignCell
                                            assignCell.m_prev_lawi = prevCell.m_child_list(prevCell.m_child_list.Count - 1)
                                        End If

                                        prevCell.m_child_list.Add(assignCell)
                                        blankIndex.Add(assignIndex)

                                    End If

                                Next

                                If blankIndex.Count > 0 Then
                                    Dim blankNumber As Integer
                                    ' Removal runs from the highest recorded index down, so each
                                    ' RemoveAt leaves the lower recorded indexes pointing at the
                                    ' same parts.
                                    For blankNumber = blankIndex.Count - 1 To 0 Step -1
                                        parent_law.m_child_list.RemoveAt(blankIndex(blankNumber))
                                    Next
                                End If


                            End If

                        End If
                    End If
                    If Not parent_law.m_child_list Is Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                        renewBlankCelllRelation(parent_law.m_child_list)
                    End If

                End If
            Next

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the last child down the tree. The first trailing part that is a notTitle with
    ''' m_unfl_symb_desc "비고", is not the root and has a parent, is detached and appended as the
    ''' root's last child. The parent's m_child_list must not be Nothing.
    ''' </summary>
    Public Sub updateLastBigo(ByRef parentPart As LawPart)
        If parentPart.m_child_list.Count > 0 Then
            Dim lastCh As LawPart = parentPart.m_child_list(parentPart.m_child_list.Count - 1)
            If lastCh.m_ctxt_type = LawCommonCd.ContextType.notTitle AndAlso CType(lastCh, LawPartDtl).m_unfl_symb_desc.Equals("비고") Then
                Dim rootlaw As LawPart = lastCh.getRootLaw
                If Not lastCh.m_pppp_lawi Is Nothing AndAlso Not rootlaw Is Nothing AndAlso Not rootlaw.Equals(lastCh) Then
                    Dim prev_cont_lenght As String = ""
                    Dim rev_cotn_length As String = ""

                    If Not CType(lastCh.m_pppp_lawi, LawPartDtl).m_ctxt_cont Is Nothing Then
                        prev_cont_lenght = UtilString.getBlank(CType(lastCh.m_pppp_lawi, LawPartDtl).m_ctxt_cont, True)
                    End If

                    If Not CType(lastCh, LawPartDtl).m_ctxt_cont Is Nothing Then
                        rev_cotn_length = UtilString.getBlank(CType(lastCh, LawPartDtl).m_ctxt_cont, True)
                    End If
                    If (1 Or prev_cont_lenght.Length >= rev_cotn_length.Length) Then
                        lastCh.m_pppp_lawi.m_child_list.Remove(lastCh)
                        lastCh.m_pppp_lawi = rootlaw
                        rootlaw.m_child_list.Add(lastCh)
                    End If
                End If
            ElseIf Not lastCh.m_child_list Is Nothing AndAlso lastCh.m_child_list.Count > 0 Then
                updateLastBigo(lastCh)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numbers each list 1, 2, 3… in its current order and recurses into children, replacing the
    ''' provisional i + 2 values from renewLaw.
    ''' </summary>
    Public Sub setSort(ByRef lawList As List(Of LawPart))
        Dim child_law As LawPart
        For idx As Integer = 0 To lawList.Count - 1
            child_law = lawList(idx)
            lawList(idx).m_sort_indx = idx + 1
            If Not child_law.m_child_list Is Nothing AndAlso child_law.m_child_list.Count > 0 Then
                setSort(child_law.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' After the diff, copies each table's type from the diff list of the revised root with the
    ''' same No and SubNo. Tables missing a side or its parts, and tables with no matching root,
    ''' keep their type.
    ''' </summary>
    Public Overrides Sub updateAllRevision()
        Dim at_cur As AttachedTable
        Dim rev_parent_law As LawPart = Nothing
        Dim tmp_parent_law As AttachedTableDtl
        For ar_idx As Integer = 0 To coreData.m_byla_tbl_list.Count - 1
            at_cur = coreData.m_byla_tbl_list(ar_idx)

            If Not at_cur.NowAttachedTable Is Nothing Then
                If at_cur.NowAttachedTable.LawParts Is Nothing Then
                    Continue For
                End If
            Else
                Continue For
            End If

            If Not at_cur.RevAttachedTable Is Nothing Then
                If at_cur.RevAttachedTable.LawParts Is Nothing Then
                    Continue For
                End If
            Else
                Continue For
            End If

            rev_parent_law = Nothing
            tmp_parent_law = at_cur.RevAttachedTable

            For Each ch_law As LawPart In Me.m_rev_law_list
                If tmp_parent_law.No = CType(ch_law, LawPartDtl).m_item_mno And tmp_parent_law.SubNo = CType(ch_law, LawPartDtl).m_item_sno Then
                    rev_parent_law = ch_law
                    Exit For
                End If
            Next

            If Not rev_parent_law Is Nothing AndAlso Not rev_parent_law.m_diff_prop_list Is Nothing AndAlso rev_parent_law.m_diff_prop_list.Count > 0 Then
                ' The first diff decides the type. If it is MOVE and a second diff exists, the
                ' second one is used, so a moved table that also changed reports that change.
                at_cur.LawRevPartType = rev_parent_law.m_diff_prop_list(0).m_rev_type

                If rev_parent_law.m_diff_prop_list.Count > 1 And at_cur.LawRevPartType = LawRevPartType.MOVE Then
                    at_cur.LawRevPartType = rev_parent_law.m_diff_prop_list(1).m_rev_type
                End If


                ' For NEW, REPLACE or DEL, the root's child revisions are cleared through
                ' removeChildRevision with a new empty list.
                If at_cur.LawRevPartType = LawRevPartType.NEW Or at_cur.LawRevPartType = LawRevPartType.REPLACE Or at_cur.LawRevPartType = LawRevPartType.DEL Then
                    rev_parent_law.removeChildRevision(New List(Of LawPart), False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the cell hierarchy of each table reached. The descent stops at a table, so a
    ''' table's own subtree is handled only by remakeTableHeiraricalTree.
    ''' </summary>
    Public Sub updateTableTree(ByRef pLawList As List(Of LawPart))
        Dim ch_law As LawPart

        For Each ch_law In pLawList
            If ch_law.m_ctxt_type = LawCommonCd.ContextType.table Then

                remakeTableHeiraricalTree(ch_law)

            ElseIf Not ch_law.m_child_list Is Nothing AndAlso ch_law.m_child_list.Count > 0 Then
                updateTableTree(ch_law.m_child_list)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Nests each body cell under the cell of the nearest title row above it, using a stack of the
    ''' first contents of earlier rows. Cells re-parented this way are then dropped from the table's
    ''' direct child list.
    ''' </summary>
    Public Sub remakeTableHeiraricalTree(ByRef tablePart As LawTb)
        Try
            Dim table_title_group As List(Of LawPart) = New List(Of LawPart)

            Dim i As Integer
            Dim ch_law As LawPart
            Dim index_command_changed As Boolean = False
            For i = 0 To CType(tablePart, LawPart).m_child_list.Count - 1
                ch_law = CType(tablePart, LawPart).m_child_list(i)
                If ch_law.m_ctxt_type = LawCommonCd.ContextType.tableCell Then

                    Dim cellPart = CType(ch_law, LawTbCell)

                    ' Header cells are neither nested nor pushed onto the stack.
                    If CType(cellPart, LawTbCell).IsHeader Then
                        Continue For
                    End If

                    Dim cellFirstPart As LawPart = TableCellUtils.firstChildContentsLaw(cellPart, True)

                    If cellFirstPart IsNot Nothing Then
                        Dim chk_law_index As Integer = -1


                        ' A title looks for the latest stack entry of its own index type. A
                        ' non-title is matched by UtilString.getBlank length, and only while no
                        ' title has been seen yet in this table.
                        If cellFirstPart.m_ctxt_type = LawCommonCd.ContextType.title Then
                            index_command_changed = True
                            For j As Integer = table_title_group.Count - 1 To 0 Step -1
                                Dim in_group As LawPart = table_title_group(j)
                                If CType(cellFirstPart, LawPartDtl).m_indx_type = CType(in_group, LawPartDtl).m_indx_type Then
                                    chk_law_index = j
                                    Exit For
                                End If
                            Next
                        Else
                            If index_command_changed = False Then
                                For j As Integer = table_title_group.Count - 1 To 0 Step -1
                                    Dim in_group As LawPart = table_title_group(j)
                                    If UtilString.getBlank(CType(cellFirstPart, LawPartDtl).m_ctxt_cont, True).Length = UtilString.getBlank(CType(in_group, LawPartDtl).m_ctxt_cont, True).Length Then
                                        chk_law_index = j
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' The index-type search runs for every first part, and a match found here
                        ' replaces the earlier result.
                        For j As Integer = table_title_group.Count - 1 To 0 Step -1
                            Dim in_group As LawPart = table_title_group(j)
                            If CType(cellFirstPart, LawPartDtl).m_indx_type = CType(in_group, LawPartDtl).m_indx_type Then
                                chk_law_index = j
                                Exit For
                            End If
                        Next

                        ' The matched entry and everything above it are popped, so the row becomes
                        ' a sibling of that level. For example, title rows of types A, B, A leave
                        ' the second A with an empty stack and therefore no parent.
                        If chk_law_index >= 0 Then
                            For k As Integer = table_title_group.Count - 1 To chk_law_index Step -1
                                table_title_group.RemoveAt(k)
                            Next
                        End If

                        ' Continuation parts are never nested. Any other part is placed under the
                        ' cell of the stack top, but only if that cell's own context type is
                        ' title.
                        If table_title_group.Count > 0 AndAlso cellFirstPart.m_ctxt_type <> LawCommonCd.ContextType.conti Then
                            Dim chk_law As LawPart = table_title_group(table_title_group.Count - 1)
                            Dim chk_cell As LawTbCell = TableCellUtils.getCellPart(chk_law)
                            If Not chk_law Is Nothing AndAlso Not chk_cell Is Nothing AndAlso CType(chk_cell, LawPart).m_ctxt_type = LawCommonCd.ContextType.title Then
                                CType(cellPart, LawPart).m_pppp_lawi = chk_cell
                                If Not CType(chk_cell, LawPart).m_child_list.Contains(cellPart) Then
                                    CType(chk_cell, LawPart).m_child_list.Add(cellPart)
                                End If
                            End If
                        End If

                        table_title_group.Add(cellFirstPart)
                    End If

                End If
            Next

            ' Runs backwards so that RemoveAt does not shift the positions still to be checked.
            ' Cells whose parent is now another cell leave the table's direct list.
            For i = CType(tablePart, LawPart).m_child_list.Count - 1 To 0 Step -1
                Dim cell_part As LawPart = CType(tablePart, LawPart).m_child_list(i)
                If CType(tablePart, LawPart).m_child_list.Contains(cell_part) AndAlso Not cell_part.m_pppp_lawi Is Nothing AndAlso Not cell_part.m_pppp_lawi.Equals(tablePart) Then
                    CType(tablePart, LawPart).m_child_list.RemoveAt(i)
                End If
            Next
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Runs after the diff. It describes the differences into commands, runs the hasEmpComp
    ''' comparison for each flagged table, and attaches every result command group to the attached
    ''' table it addresses.
    ''' </summary>
    Public Overrides Sub postProcess(ByVal revResultDataList As List(Of RevCommandGroup), Optional ByVal isOperateInCommand As Boolean = True)
        Try
            Dim cmm_descriptor As New CommandDescriptor(coreData, revResultDataList, Me.m_ori_law_list)
            cmm_descriptor.parseDiff()
            Dim child_law As LawPart
            Dim at_cur As AttachedTable

            Dim ori_law_part As LawPart = Nothing
            Dim rev_law_part As LawPart = Nothing

            For i As Integer = 0 To coreData.m_byla_tbl_list.Count - 1
                at_cur = coreData.m_byla_tbl_list(i)
                ori_law_part = Nothing
                rev_law_part = Nothing

                If at_cur.hasEmpComp Then
                    ' The revised root is found by its index symbol, and the current root is taken
                    ' at the same position because preProcess appends the two in pairs.
                    For idx As Integer = 0 To Me.m_rev_law_list.Count - 1
                        child_law = Me.m_rev_law_list(idx)
                        If CType(child_law, LawPartDtl).m_indx_symb = at_cur.RevAttachedTable.Idx Then
                            If Me.m_ori_law_list.Count > idx Then
                                ori_law_part = Me.m_ori_law_list(idx)
                                rev_law_part = Me.m_rev_law_list(idx)
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' The comparison runs only when both roots have child lists and the revised root
                ' reports child differences. Its result is stored on the table.
                If Not rev_law_part Is Nothing AndAlso Not ori_law_part Is Nothing AndAlso Not ori_law_part.m_child_list Is Nothing AndAlso Not rev_law_part.m_child_list Is Nothing AndAlso rev_law_part.m_has_child_diff Then
                    Dim emp_compare As New EmpCompareDescriptor(ori_law_part.m_child_list, rev_law_part.m_child_list)
                    at_cur.EmpCompInfoList = emp_compare.parseRevLaw
                End If
            Next

            Dim item_number As Integer
            Dim sub_item_number As Integer
            Dim chk_b As Boolean

            Dim at_item As AttachedTable
            Dim commandGroup As RevCommandGroup

            For Each commandGroup In revResultDataList

                ' Each command's text is parsed as an attached-table index, into a main number and
                ' a sub number.
                IndexParser.ITEM_NO(commandGroup.m_rev_indi_sbr.ToString, LawPartType.LAW_ATTACHED_TABLE, item_number, sub_item_number)

                chk_b = False

                ' The first table whose current numbers match, or failing that whose revised
                ' numbers match, receives the group. Each later group for the same table
                ' overwrites hasFixedCommand, so the last one decides.
                For Each at_item In coreData.m_byla_tbl_list
                    If Not at_item.NowAttachedTable Is Nothing AndAlso at_item.NowAttachedTable.No = item_number AndAlso at_item.NowAttachedTable.SubNo = sub_item_number Then
                        chk_b = True
                        at_item.hasFixedCommand = commandGroup.m_is_fixed_revl
                        If at_item.m_rev_grp_list Is Nothing Then
                            at_item.m_rev_grp_list = New List(Of RevCommandGroup)
                        End If
                        at_item.m_rev_grp_list.Add(commandGroup)
                        Exit For
                    ElseIf Not at_item.RevAttachedTable Is Nothing AndAlso at_item.RevAttachedTable.No = item_number AndAlso at_item.RevAttachedTable.SubNo = sub_item_number Then
                        chk_b = True
                        at_item.hasFixedCommand = commandGroup.m_is_fixed_revl
                        If at_item.m_rev_grp_list Is Nothing Then
                            at_item.m_rev_grp_list = New List(Of RevCommandGroup)
                        End If
                        at_item.m_rev_grp_list.Add(commandGroup)
                        Exit For
                    End If

                Next

                ' A group that matches no table is attached to the first table, so no group is
                ' lost while any table exists.
                If chk_b = False And coreData.m_byla_tbl_list.Count > 0 Then
                    If coreData.m_byla_tbl_list(0).m_rev_grp_list Is Nothing Then
                        coreData.m_byla_tbl_list(0).m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    coreData.m_byla_tbl_list(0).m_rev_grp_list.Add(commandGroup)
                End If

            Next

        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub



    ''' <summary>
    ''' Merges fixed revision groups for 별표 into originalCommandGroupList in number order, then
    ''' inserts that list into coreData.m_revl_grp_list where the attached-table commands belong.
    ''' </summary>
    Public Overrides Sub addCommandGroup(ByRef originalCommandGroupList As List(Of RevCommandGroup), ByVal makesCompareTable As List(Of RevCommandGroup))

        Dim item_number As Integer
        Dim sub_item_number As Integer
        Dim found_item_number As Integer
        Dim found_sub_item_number As Integer

        For Each commmandGroup In m_fxed_revl_grps
            ' Every fixed group is flagged, including those skipped below because their text does
            ' not start with "별표".
            commmandGroup.m_is_fixed_revl = True

            If commmandGroup.m_rev_indi_sbr Is Nothing OrElse commmandGroup.m_rev_indi_sbr.ToString.StartsWith("별표") = False Then
                Continue For
            End If


            Dim atLawType As LawPartType = LawPartType.LAW_ATTACHED_TABLE
            Dim pTargetList As List(Of AttachedTable)
            pTargetList = coreData.m_byla_tbl_list

            Dim at_tmp_tbl_part As AttachedTable


            IndexParser.ITEM_NO(commmandGroup.m_rev_indi_sbr.ToString, atLawType, item_number, sub_item_number)
            Dim atTargetPart As AttachedTable = Nothing


            For Each at_tmp_tbl_part In pTargetList

                If Not at_tmp_tbl_part.RevAttachedTable Is Nothing Then

                    If at_tmp_tbl_part.RevAttachedTable.No = item_number AndAlso at_tmp_tbl_part.RevAttachedTable.SubNo = sub_item_number Then

                        ' The matching table's m_rev_grp_list must already exist, because it is
                        ' not created here.
                        at_tmp_tbl_part.hasFixedCommand = True
                        at_tmp_tbl_part.m_rev_grp_list.Add(commmandGroup)

                        atTargetPart = at_tmp_tbl_part

                        Exit For

                    End If
                End If
            Next

            If Not atTargetPart Is Nothing Then

                Dim inserted As Boolean = False
                '문서 사이에 삽입
                If Not commmandGroup.m_rev_indi_sbr Is Nothing AndAlso commmandGroup.m_rev_indi_sbr.ToString.Contains("별지와 같이") = True Then
                    If commmandGroup.m_rev_indi_sbr.ToString.Contains("별지와 같이 신설한다") = True Then
                        atTargetPart.LawRevPartType = LawRevPartType.NEW
                    ElseIf commmandGroup.m_rev_indi_sbr.ToString.Contains("별지와 같이 한다") = True Then
                        atTargetPart.LawRevPartType = LawRevPartType.REPLACE
                    End If
                End If

                ' Keeps the list sorted by main number, then sub number, by inserting before the
                ' first larger entry. For example, in 1, 3, 3의2 the group 3의1 goes before 3의2.
                ' With no larger entry, it is appended.
                For j As Integer = 0 To originalCommandGroupList.Count - 1
                    Dim findedCommnadGroup As RevCommandGroup = originalCommandGroupList(j)
                    IndexParser.ITEM_NO(findedCommnadGroup.m_rev_indi_sbr.ToString, atLawType, found_item_number, found_sub_item_number)
                    If found_item_number > item_number Or (found_item_number = item_number And found_sub_item_number > sub_item_number) Then
                        originalCommandGroupList.Insert(j, commmandGroup)
                        inserted = True
                        Exit For
                    End If
                Next
                If inserted = False Then
                    originalCommandGroupList.Add(commmandGroup)
                End If
            End If
        Next


        '별표 맨 첫에 위치시켜야 한다....
        Dim firstATIndex As Integer = -1
        If coreData.m_revl_grp_list IsNot Nothing AndAlso coreData.m_revl_grp_list.Count > 0 Then
            Dim fox_command As RevCommandGroup
            ' Existing fixed 별표 commands are removed from the end backwards, so earlier indexes
            ' stay valid. firstATIndex ends at the lowest removed position, which is where the
            ' merged list is inserted.
            For i As Integer = coreData.m_revl_grp_list.Count - 1 To 0 Step -1
                fox_command = coreData.m_revl_grp_list(i)
                If fox_command.m_revl_indi_type = RevCommandDescType.COMMAND And fox_command.RevProcessType = RevProcessType.FIX_CMM And fox_command.m_rev_indi_sbr.ToString.Trim().StartsWith("별표") Then
                    coreData.m_revl_grp_list.RemoveAt(i)
                    firstATIndex = i
                End If
            Next
        End If
        ' Prefix used below to recognise commands that address the document itself. For an
        ' enforcement order with a sub-name, the prefix is that name followed by "령".
        Dim title_str = UtilContents.getLawSubTypeFullDesc(coreData.m_docm_type, "", Nothing)

        If coreData.m_docm_type = LawType.EnforcementOrder AndAlso Not coreData.m_docm_subn Is Nothing AndAlso coreData.m_docm_subn.Length > 0 Then
            title_str = coreData.m_docm_subn & "령"
        End If

        If firstATIndex < 0 AndAlso Not coreData.m_revl_grp_list Is Nothing AndAlso coreData.m_revl_grp_list.Count > 0 Then
            Dim first_comm As RevCommandGroup
            ' The scan runs from the end. A "별지" command stops it at that command's own position;
            ' a command starting with "제" or title_str stops it one past that command, the last of
            ' them. Example: "제" commands at 2 and 5 and no "별지" give 6.
            For i As Integer = coreData.m_revl_grp_list.Count - 1 To 0 Step -1
                first_comm = coreData.m_revl_grp_list(i)
                If first_comm.m_rev_indi_sbr.ToString.Trim.StartsWith("제") Or first_comm.m_rev_indi_sbr.ToString.Trim.StartsWith(title_str) Then
                    firstATIndex = i + 1
                    Exit For
                ElseIf first_comm.m_rev_indi_sbr.ToString.Trim.StartsWith("별지") Then
                    firstATIndex = i
                    Exit For
                End If

            Next
        End If

        ' When no position was found, or it is past m_revl_grp_list's count, the groups are
        ' appended at the end.
        If firstATIndex < 0 Or (Not coreData.m_revl_grp_list Is Nothing AndAlso firstATIndex > coreData.m_revl_grp_list.Count) Then
            coreData.m_revl_grp_list.AddRange(originalCommandGroupList)
        Else
            coreData.m_revl_grp_list.InsertRange(firstATIndex, originalCommandGroupList)
        End If
    End Sub
End Class
