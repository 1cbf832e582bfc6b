' Prepares attached-table (별표) documents for an old/new comparison, then hands the comparison
' results back to the attached tables. preProcess copies the original and modified part lists into
' the inherited m_ori_law_list and m_rev_law_list. It runs each list through the same fixed chain:
' blank rows and columns are pruned, the contents of blank cells move to the nearest earlier
' non-blank cell, sort indexes are renumbered and table contents get the index text of the
' contents above them. After the comparison, postProcess runs CommandDescriptor, builds
' EmpCompareDescriptor results for each attached table and files each result group under the
' attached table whose number matches. addCommandGroup merges the fixed revision groups for
' attached tables into the document's revision group list in number order. renewLaw and
' renewTableCell rebuild one attached table into a table part whose rows hang off the table and
' whose later columns hang off the cell to their left.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.TableCellUtils


''' <summary>
''' 별표 신구대비 전처리 클래스
''' </summary>
Public Class ANDiffProcess
    Inherits IDocRevProcess

    ''' <summary>
    ''' preProcess reads both body parts and the document name from this object. postProcess and
    ''' addCommandGroup write their results back into its attached-table and revision-group lists.
    ''' </summary>
    Dim revCoreData As RevCoreData ' 전처리대상문서
    ''' <summary>
    ''' Title text with its trailing parenthesised part removed. renewLaw resets it to empty at the
    ''' start of each call; once it is set, later title parts of the same table are not split.
    ''' </summary>
    Dim ATtitle As String = ""
    ''' <summary>
    ''' 생성자
    ''' </summary>
    ''' <param name="revCoreData">전처리대상문서</param>
    Sub New(ByRef revCoreData As RevCoreData)
        '전처리문서
        Me.revCoreData = revCoreData
    End Sub
    ''' <summary>
    ''' 전처리 수행
    ''' </summary>
    Public Overrides Sub preProcess()
        m_ori_law_list.AddRange(revCoreData.m_body_ctxt_data.OriginalPart.PartLawList)
        ' The trimmed text of the first original part replaces m_doc_name only when that part is a
        ' sample-text TITLE; otherwise the name is left as it was.
        If Not m_ori_law_list Is Nothing _
            AndAlso m_ori_law_list.Count > 0 AndAlso m_ori_law_list(0).m_ctxt_type = LawCommonCd.ContextType.SAMPLE_TEXT_TYPE _
            AndAlso DirectCast(m_ori_law_list(0), LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.TITLE Then
            revCoreData.m_doc_name = DirectCast(m_ori_law_list(0), LawPartDtl).m_ctxt_cont.Trim
        End If
        ' With no modified part the original part is reused, so both lists hold the same LawPart
        ' objects and every step below processes those objects once per list.
        If revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
            revCoreData.m_body_ctxt_data.ModifiedPart = revCoreData.m_body_ctxt_data.OriginalPart
        End If
        m_rev_law_list.AddRange(revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList)

        ' Order matters: blank rows and columns are pruned first, so renewTableRelation only sees
        ' cells that remain. Sort indexes and index symbols are then computed on the final tree
        ' shape.
        RemoveBlankTable(m_ori_law_list)
        RemoveBlankTable(m_rev_law_list)

        renewTableRelation(m_ori_law_list)
        renewTableRelation(m_rev_law_list)

        setSort(m_ori_law_list)
        setSort(m_rev_law_list)

        renewIndexSymbol(m_ori_law_list)
        renewIndexSymbol(m_rev_law_list)

    End Sub

    ''' <summary>
    ''' Walks the part tree. Inside each TABLE_TYPE part, it records for every leading content of
    ''' every child cell the joined index descriptions of all contents met earlier in the same table
    ''' (m_cell_uppr_indx) and the content met just before it (m_cell_uppr_lawi). The collected
    ''' lists start empty for each table, so nothing carries over between tables.
    ''' </summary>
    Public Sub renewIndexSymbol(ByRef pLawList As List(Of LawPart))
        Dim bSkipUpper As Boolean

        For Each x As LawPart In pLawList

            If x.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE Then
                Dim MOr As List(Of String) = New List(Of String)
                Dim MOrType As List(Of LawPartType) = New List(Of LawPartType)
                Dim MOrLaw As List(Of LawPart) = New List(Of LawPart)
                If x.m_child_list Is Nothing = False Then
                    For Each aa As LawPart In x.m_child_list
                        ' Contents are read from each direct child of the table. The loop over
                        ' them stops at the first entry whose m_ctxt_type is not 0, so only the
                        ' leading run of type-0 contents is handled.
                        Dim contentsList As List(Of LawPart) = TableCellUtils.getChildContentsList(aa, -1, False)
                        If Not contentsList Is Nothing Then
                            For Each y As LawPart In contentsList
                                If y.m_ctxt_type <> 0 Then Exit For
                                Dim nIdxS As String = ""
                                Dim nIdxL As LawPart = Nothing
                                ' nIdxS joins every stored description in order and nIdxL ends as
                                ' the last stored part. Example with contents "1.", "가." and a
                                ' third: the first gets "" and Nothing, the second gets "1." and
                                ' the first part, and the third gets "1.가." and the second part.
                                For k = 0 To MOrType.Count - 1
                                    If MOr.Count > k Then
                                        nIdxS += MOr(k)
                                    End If
                                    If MOrLaw.Count > k Then
                                        nIdxL = MOrLaw.Item(k)
                                    End If
                                Next
                                If Not bSkipUpper Then
                                    ' The content is stored only after nIdxS and nIdxL are built,
                                    ' so a content never lists itself as its own upper index.
                                    MOr.Add(IndexParser.getLawIndexDesc(y, False, False))
                                    MOrType.Add(DirectCast(y, LawPartDtl).m_indx_type)
                                    MOrLaw.Add(y)
                                End If
                                DirectCast(y, LawPartDtl).m_cell_uppr_indx = nIdxS
                                DirectCast(y, LawPartDtl).m_indx_symb_desc = IndexParser.getLawIndexDesc(y, False, False)
                                DirectCast(y, LawPartDtl).m_cell_uppr_lawi = nIdxL
                            Next
                        End If
                    Next
                End If
            ElseIf Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 Then
                ' Only non-table parts are descended into here; the contents of a table's cells
                ' are reached through getChildContentsList above.
                renewIndexSymbol(x.m_child_list)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Builds a new type-0 LawPart of index type L that carries the attached table's number, sub
    ''' number, index symbol and index text, and moves the attached table's parts under it. The
    ''' first title without "[" is split at its last "(" into a title and a SUBTITLE child. After
    ''' all parts are attached, renewTableCell rebuilds any tables among them and applies
    ''' isCurrentLaw.
    ''' </summary>
    Public Function renewLaw(ByRef atLawList As AttachedTableDtl, ByVal isCurrentLaw As Boolean) As LawPart
        Dim tableLaw As LawPart = New LawPart
        tableLaw.m_ctxt_type = 0
        DirectCast(tableLaw, LawPartDtl).m_item_mno = atLawList.No
        DirectCast(tableLaw, LawPartDtl).m_indx_type = LawPartType.L
        DirectCast(tableLaw, LawPartDtl).m_item_sno = atLawList.SubNo
        DirectCast(tableLaw, LawPartDtl).m_indx_symb = atLawList.Idx
        DirectCast(tableLaw, LawPartDtl).m_indx_symb_desc = atLawList.Idx
        DirectCast(tableLaw, LawPartDtl).m_indx_else = atLawList.IdxCont
        DirectCast(tableLaw, LawPartDtl).m_ctxt_cont = atLawList.IdxCont
        tableLaw.m_is_curr = isCurrentLaw

        Dim tLaw As LawPart = New LawPart
        ATtitle = ""

        For i = 0 To atLawList.LawParts.Count - 1
            tLaw = atLawList.LawParts(i)

            ' Sort indexes here start at 2, while setSort starts at 1. Parts skipped on the next
            ' line still receive their index.
            tLaw.m_sort_indx = i + 2

            ' Parts that already have a parent keep it and are not attached to tableLaw.
            If tLaw.m_pppp_lawi Is Nothing = False Then Continue For

            If DirectCast(tLaw, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.TITLE Then

                ' Only the first title that yields a split is changed. Once ATtitle is non-empty,
                ' later titles pass through whole; titles with no text or containing "[" are never
                ' split.
                If Not (DirectCast(tLaw, LawPartDtl).m_ctxt_cont Is Nothing OrElse DirectCast(tLaw, LawPartDtl).m_ctxt_cont.Contains("[")) _
                    And ATtitle.Trim.Length = 0 Then '3-1
                    Dim tCont As String = DirectCast(tLaw, LawPartDtl).m_ctxt_cont

                    Dim tSubCont As String = ""

                    If DirectCast(tLaw, LawPartDtl).m_ctxt_cont.Contains("(") Then
                        ' The split is at the last "(", so earlier parentheses stay in the title.
                        ' Example: "Fee table (Art. 5)" gives ATtitle "Fee table " and tSubCont
                        ' "(Art. 5)".
                        ATtitle = tCont.Substring(0, tCont.LastIndexOf("("))
                        tSubCont = tCont.Substring(tCont.LastIndexOf("("), tCont.Length - tCont.LastIndexOf("("))
                    ElseIf (atLawList.LawParts.Count - 1 > i _
                        AndAlso Not DirectCast(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont Is Nothing _
                        AndAlso DirectCast(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.Contains("(")) Then
                        '제목 라인에서 첨자 구한고 단락에서 제목 복제 후 연결, 첨자 부착
                        ATtitle = tCont & DirectCast(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.Substring(0, DirectCast(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont.LastIndexOf("("))
                        ' When "(" appears only in the next part, ATtitle joins the title with the
                        ' next part's text up to that part's last "(", and tSubCont is cut from
                        ' the joined text. The next part itself is not changed and is attached in
                        ' its own iteration.
                        tCont &= DirectCast(atLawList.LawParts(i + 1), LawPartDtl).m_ctxt_cont
                        tSubCont = tCont.Substring(tCont.LastIndexOf("("), tCont.Length - tCont.LastIndexOf("("))
                    End If


                    ' With no "(" in either place, tSubCont and ATtitle stay empty, so the title
                    ' is kept whole and a later title may still be split.
                    If tSubCont.Length > 0 Then
                    Dim tLaw2 As LawPart = New LawPart

                    ' 제목부 첨자 제거
                    DirectCast(tLaw, LawPartDtl).m_ctxt_cont = ATtitle
                    ' 사용자 입력 문서로 추가
                    tLaw2.m_ctxt_type = LawCommonCd.ContextType.SAMPLE_TEXT_TYPE

                    DirectCast(tLaw2, LawPartDtl).m_ctxt_cont = tSubCont

                    DirectCast(tLaw2, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.SUBTITLE
                    ' The SUBTITLE takes the title's list, paragraph and position values.
                    tLaw2.m_pos_list = tLaw.m_pos_list
                    tLaw2.m_pos_para = tLaw.m_pos_para
                    tLaw2.m_pos_posi = tLaw.m_pos_posi
                    If tLaw.m_child_list Is Nothing Then
                        tLaw.m_child_list = New List(Of LawPart)
                    End If

                    tLaw.m_child_list.Add(tLaw2)

                    ' The new part is linked to the title both ways: as a child and through
                    ' m_pppp_lawi.
                    tLaw2.m_pppp_lawi = tLaw
                    End If

                End If ' 3-1

            Else

                ' Every non-title part writes the same index position to tableLaw, so it only
                ' matters whether at least one non-title part exists.
                If Not atLawList.IdxPosition Is Nothing Then
                    tableLaw.m_pos_list = atLawList.IdxPosition.List
                    tableLaw.m_pos_para = atLawList.IdxPosition.Para
                    tableLaw.m_pos_posi = atLawList.IdxPosition.Pos
                End If
            End If

            ' Titles and all other parts that were not skipped become direct children of tableLaw.
            tLaw.m_pppp_lawi = tableLaw

            tableLaw.m_child_list.Add(tLaw)


        Next

        ' This runs after all parts are attached, so tables among them are rebuilt under their
        ' final parent and the flag reaches every part.
        renewTableCell(tableLaw.m_child_list, isCurrentLaw)

        Return tableLaw
    End Function

    ''' <summary>
    ''' Prunes every table in the tree. RemoveBlankRow drops fully blank row chains first. Then a
    ''' column is removed when its first-row cell and every row's cell in that column are blank. The
    ''' first row is found by following firstChildCellLaw from the table, and each step gives the
    ''' next column's cell.
    ''' </summary>
    Public Sub RemoveBlankTable(ByRef pLawList As List(Of LawPart))

        For Each x As LawPart In pLawList
            If x.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE Then
                RemoveBlankRow(x)
                Dim aCol As List(Of LawTbCell) = New List(Of LawTbCell)
                Dim y As LawPart = TableCellUtils.firstChildCellLaw(x, False)
                Dim childCells As List(Of LawTbCell) = TableCellUtils.getChildCellList(x, False, False)
                While Not y Is Nothing
                    If y.m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE Then
                        aCol.Add(y)
                    End If

                    y = TableCellUtils.firstChildCellLaw(y, False)
                End While
                If Not aCol Is Nothing AndAlso aCol.Count > 0 Then
                    ' Columns are checked from last to first, so removing column i cannot shift
                    ' the indexes of columns still to be checked.
                    For i = aCol.Count - 1 To 0 Step -1
                        If TableCellUtils.isBlankCell(aCol(i)) AndAlso Me.checkBlankColumn(childCells, i) Then
                            Me.removeBlankColumn(childCells, i)
                        End If
                    Next
                End If

            End If

            ' Recursion also reaches tables nested inside cells, after the outer table has been
            ' pruned.
            If Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 Then
                RemoveBlankTable(x.m_child_list)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True only when, for every cell in the list, the cell that getSubChildCellPart finds
    ''' at column subno is blank. An empty list gives True.
    ''' </summary>
    Public Function checkBlankColumn(ByVal pLawList As List(Of LawTbCell), ByVal subno As Integer) As Boolean

        For i = 0 To pLawList.Count - 1
            Dim tlaw As LawPart = TableCellUtils.getSubChildCellPart(pLawList(i), subno)

            If Not TableCellUtils.isBlankCell(tlaw) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Unlinks the cell at column subno from each row, from the last row upward. The removed cell's
    ''' children are appended to its parent's child list, so the cells to its right stay reachable
    ''' through the cell on its left.
    ''' </summary>
    Public Sub removeBlankColumn(ByVal pLawList As List(Of LawTbCell), ByVal subno As Integer)
        If pLawList Is Nothing Then Return
        If pLawList.Count = 0 Then Return

        For i = pLawList.Count - 1 To 0 Step -1
            Dim tlaw As LawPart = TableCellUtils.getSubChildCellPart(pLawList(i), subno)

            ' Rows with no cell at that column are skipped.
            If tlaw Is Nothing Then Continue For

            ' A cell without a parent is left in place together with its children.
            If Not tlaw.m_pppp_lawi Is Nothing Then
                tlaw.m_pppp_lawi.m_child_list.Remove(tlaw)

                If Not tlaw.m_child_list Is Nothing Then
                    For Each tl As LawPart In tlaw.m_child_list
                        tl.m_pppp_lawi = tlaw.m_pppp_lawi
                        tlaw.m_pppp_lawi.m_child_list.Add(tl)
                    Next
                End If

            End If

        Next

    End Sub


    ''' <summary>
    ''' Removes a direct child of the table when it is a blank cell whose descendants form a single
    ''' chain, each blank cell having exactly one blank cell child until the chain ends. A blank
    ''' cell with two children, or any non-blank or non-cell descendant, keeps the row. Children are
    ''' scanned from the end so that RemoveAt does not shift entries still to be visited.
    ''' </summary>
    Public Sub RemoveBlankRow(ByRef tableLaw As LawPart)

        If Not tableLaw.m_child_list Is Nothing AndAlso tableLaw.m_child_list.Count > 0 Then

            For i = tableLaw.m_child_list.Count - 1 To 0 Step -1
                Dim rowLaw As LawPart = tableLaw.m_child_list(i)
                If rowLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE AndAlso TableCellUtils.isBlankCell(rowLaw) Then '1-3
                    Dim bIsRow As Boolean = True
                    Dim aLaw As List(Of LawPart) = rowLaw.m_child_list
                    While Not aLaw Is Nothing AndAlso aLaw.Count > 0
                        If aLaw.Count = 1 AndAlso aLaw(0).m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE AndAlso TableCellUtils.isBlankCell(aLaw(0)) Then  '1-1
                            aLaw = aLaw(0).m_child_list
                        Else  '1-2
                            bIsRow = False
                            Exit While
                        End If

                    End While
                    ' bIsRow stays True only when the chain ended at a cell with a missing or
                    ' empty child list.
                    If bIsRow Then
                        tableLaw.m_child_list.RemoveAt(i)
                    End If

                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Moves the contents of blank cells to the nearest earlier non-blank cell, recursively. For
    ''' each blank cell with children, it walks m_prev_lawi back past non-cell parts and blank
    ''' cells. If such a cell is found, each non-blank child whose parent has a previous part is
    ''' re-parented to it and removed from the blank cell. Blank cell children stay put and are
    ''' handled by the recursion below.
    ''' </summary>
    Public Shared Sub renewTableRelation(ByRef pLawList As List(Of LawPart))
        For iw As Integer = 0 To pLawList.Count - 1
            Dim x As LawPart = pLawList(iw)
            If x.m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE Then
                Dim y As LawTbCell
                ' A part typed as a cell that is not a LawTbCell fails this conversion. The error
                ' is logged, and the part and its children are skipped.
                Try
                    y = x
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                    Continue For
                End Try
                If Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 AndAlso x.m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE _
                    AndAlso TableCellUtils.isBlankCell(x) Then '1-3

                    Dim lCell As LawPart = x.m_prev_lawi
                    While Not lCell Is Nothing AndAlso (lCell.m_ctxt_type <> LawCommonCd.ContextType.TABLE_CELL_TYPE OrElse TableCellUtils.isBlankCell(lCell))
                        lCell = lCell.m_prev_lawi
                    End While
                    If Not lCell Is Nothing AndAlso Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 Then
                        ' Children are visited from the end so that RemoveAt(i) leaves the indexes
                        ' of unvisited children intact.
                        For i As Integer = x.m_child_list.Count - 1 To 0 Step -1
                            Dim tlaw As LawPart = x.m_child_list(i)
                            If tlaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE AndAlso TableCellUtils.isBlankCell(tlaw) Then
                                Continue For
                            End If
                            If Not lCell Is Nothing AndAlso Not tlaw.m_pppp_lawi.m_prev_lawi Is Nothing Then
                                tlaw.m_pppp_lawi = lCell
                                If lCell.m_child_list Is Nothing Then
                                    lCell.m_child_list = New List(Of LawPart)
                                End If
                                lCell.m_child_list.Add(tlaw)

                                x.m_child_list.RemoveAt(i)
                            End If
                        Next

                    End If

                End If
            End If


            If Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 Then
                renewTableRelation(x.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds each table with a positive ColCount from its flat child list into a tree. The first
    ''' cell of each row becomes a child of the table, and every other cell becomes a child of the
    ''' cell stored for the column to its left. m_item_mno is the row (i / ColCount, rounded down)
    ''' and m_item_sno is the column (i Mod ColCount). Every visited part gets m_is_curr.
    ''' </summary>
    Public Shared Sub renewTableCell(ByRef pLawList As List(Of LawPart), ByVal isCurrentLaw As Boolean)
        Dim tblRow As List(Of LawTbCell) = New List(Of LawTbCell)
        For Each x As LawPart In pLawList
            x.m_is_curr = isCurrentLaw
            If x.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE Then
                If Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 AndAlso DirectCast(x, LawTb).ColCount > 0 Then

                    Dim aCell As List(Of LawPart) = New List(Of LawPart)
                    Dim cCell As Integer = DirectCast(x, LawTb).ColCount

                    ' The old children are detached first and only cells are re-added. Every entry
                    ' of the old list, cell or not, still advances i and so changes the row and
                    ' column numbers.
                    aCell = x.m_child_list
                    x.m_child_list = New List(Of LawPart)

                    Dim bFirstLaw As Boolean = True
                    Dim tblCol As LawTbCell
                    For i = 0 To aCell.Count - 1
                        If aCell(i).m_ctxt_type = LawCommonCd.ContextType.TABLE_CELL_TYPE Then
                            tblCol = aCell(i)
                            Dim y As Integer = i Mod cCell
                            DirectCast(tblCol, LawPart).m_is_curr = isCurrentLaw
                            If y = 0 Then
                                bFirstLaw = True
                            End If
                            ' tblRow holds, for each column, the cell that cells in the next
                            ' column attach to. A column met for the first time stores its cell.
                            If y >= tblRow.Count Then
                                tblRow.Add(tblCol)
                                bFirstLaw = False
                            Else
                                ' A non-blank cell replaces the stored cell for its column, unless
                                ' it is a column span while the stored cell's RowSpan is not 1.
                                ' Otherwise, once a cell of this row was stored, the column takes
                                ' over its left neighbour and the cell is not attached. A cell in
                                ' column 0, or one met before any cell of the row was stored, is
                                ' dropped.
                                If Not (tblCol.IsColSpan AndAlso tblRow(y).RowSpan <> 1) And Not TableCellUtils.isBlankCell(tblCol) Then '1-1
                                    tblRow.RemoveAt(y)
                                    tblRow.Insert(y, tblCol)
                                    bFirstLaw = False
                                ElseIf y > 0 AndAlso Not bFirstLaw Then  '1-7  첫라인열병합
                                    tblRow(y) = tblRow(y - 1)
                                    Continue For
                                Else
                                    Continue For
                                End If
                            End If
                            If y = 0 Then '1-6
                                ' Example with ColCount 2 and cells a, b, c, d: a (row 0) and c
                                ' (row 1) go under the table, b gets parent a and d gets parent c,
                                ' giving table → [a → b, c → d].
                                DirectCast(tblCol, LawPartDtl).m_item_mno = Math.Floor(i / cCell)
                                DirectCast(tblCol, LawPartDtl).m_item_sno = 0
                                tblCol.m_pppp_lawi = x
                                x.m_child_list.Add(tblCol)
                            Else
                                DirectCast(tblCol, LawPartDtl).m_item_mno = Math.Floor(i / cCell)
                                DirectCast(tblCol, LawPartDtl).m_item_sno = y
                                tblCol.m_pppp_lawi = tblRow(y - 1)
                                ' m_pppp_lawi is set either way, but the cell joins the left
                                ' cell's child list only when the left cell's m_item_sno is lower
                                ' than this cell's column.
                                If DirectCast(tblRow(y - 1), LawPartDtl).m_item_sno < DirectCast(tblCol, LawPartDtl).m_item_sno Then

                                    tblRow(y - 1).m_child_list.Add(tblCol)
                                End If
                            End If
                        End If
                    Next

                End If
            End If
        Next

        ' Recursion runs as a separate pass, so the cells of rebuilt tables and any tables nested
        ' in them get the same flag.
        For Each x As LawPart In pLawList
            If Not x.m_child_list Is Nothing AndAlso x.m_child_list.Count > 0 Then
                renewTableCell(x.m_child_list, isCurrentLaw)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Numbers each level of the tree from 1 in list order and recurses into children. preProcess
    ''' calls it after pruning and regrouping, so the numbers follow the final tree.
    ''' </summary>
    Public Shared Sub setSort(ByRef lawList As List(Of LawPart))
        For i As Integer = 0 To lawList.Count - 1
            Dim law As LawPart = lawList(i)
            lawList(i).m_sort_indx = i + 1
            If Not law.m_child_list Is Nothing AndAlso law.m_child_list.Count > 0 Then
                setSort(law.m_child_list)
            End If

        Next

    End Sub

    ''' <summary>
    ''' 후처리 수행
    ''' </summary>
    ''' <param name="revResultDataList">신구대비결과리스트</param>
    Public Overrides Sub postProcess(ByVal revResultDataList As List(Of RevCommandGroup), Optional ByVal isOperateInCommand As Boolean = True)
        ' The diff is parsed over the original list first; the per-table comparison below reads
        ' m_has_child_diff on the modified parts only after that.
        Dim diffProcessor As New CommandDescriptor(revCoreData, revResultDataList, m_ori_law_list)
        diffProcessor.parseDiff()

        ' An attached table is compared with the top-level parts at its own index when hasEmpComp
        ' is set and both lists reach that index; otherwise the first parts of both lists are
        ' used. Example: with three tables, hasEmpComp set only on the second and two parts per
        ' list, tables 0 and 2 use parts 0 and table 1 uses parts 1.
        For i As Integer = 0 To revCoreData.m_byla_tbl_list.Count - 1
            Dim atbl As AttachedTable = revCoreData.m_byla_tbl_list(i)
            Dim laworiginal As LawPart = Nothing
            Dim lawmodified As LawPart = Nothing
            If atbl.hasEmpComp And m_ori_law_list.Count > i And m_rev_law_list.Count > i Then
                laworiginal = m_ori_law_list(i)
                lawmodified = m_rev_law_list(i)
            ElseIf m_ori_law_list.Count > 0 And m_rev_law_list.Count > 0 Then
                laworiginal = m_ori_law_list(0)
                lawmodified = m_rev_law_list(0)
            End If

            If Not laworiginal Is Nothing And Not lawmodified Is Nothing Then
                ' EmpCompInfoList is replaced only when both parts have child lists and the
                ' modified part has m_has_child_diff set; otherwise it keeps its previous value.
                If Not laworiginal.m_child_list Is Nothing AndAlso Not lawmodified.m_child_list Is Nothing _
                    AndAlso lawmodified.m_has_child_diff Then
                    Dim empCompDesc As EmpCompareDescriptor = New EmpCompareDescriptor(laworiginal.m_child_list, lawmodified.m_child_list)
                    atbl.EmpCompInfoList = empCompDesc.parseRevLaw
                End If
            End If
        Next

        Dim itemNo As Integer
        Dim SubItemNo As Integer
        For Each grp As RevCommandGroup In revResultDataList
            ' The group's indicator text is parsed as an L-type index into an item number and a
            ' sub number. These are matched against each attached table's current table first,
            ' then its revised table.
            IndexParser.ITEM_NO(grp.m_rev_indi_sbr.ToString, LawPartType.L, itemNo, SubItemNo)
            For Each a As AttachedTable In revCoreData.m_byla_tbl_list
                ' Only the first matching attached table receives the group, and groups that match
                ' none are not filed anywhere. hasFixedCommand ends as the flag of the last group
                ' filed to that table.
                If Not a.NowAttachedTable Is Nothing _
                        AndAlso a.NowAttachedTable.No = itemNo _
                        AndAlso a.NowAttachedTable.SubNo = SubItemNo Then
                    a.hasFixedCommand = grp.m_is_fixed_revl
                    If a.m_rev_grp_list Is Nothing Then
                        a.m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    a.m_rev_grp_list.Add(grp)
                    Exit For
                ElseIf Not a.RevAttachedTable Is Nothing _
                    AndAlso a.RevAttachedTable.No = itemNo _
                    AndAlso a.RevAttachedTable.SubNo = SubItemNo Then
                    a.hasFixedCommand = grp.m_is_fixed_revl
                    If a.m_rev_grp_list Is Nothing Then
                        a.m_rev_grp_list = New List(Of RevCommandGroup)
                    End If
                    a.m_rev_grp_list.Add(grp)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' 커맨드 추가
    ''' </summary>
    ''' <param name="originalCommandGroupList">원래커맨드그룹</param>
    ''' <param name="makesCompareTable">비교커맨드그룹</param>
    Public Overrides Sub addCommandGroup(ByRef originalCommandGroupList As List(Of RevCommandGroup), ByVal makesCompareTable As List(Of RevCommandGroup))
        ' Every fixed group is flagged as fixed, even one skipped below because its indicator is
        ' missing or does not start with "별표".
        For Each rg As RevCommandGroup In m_fxed_revl_grps
            rg.m_is_fixed_revl = True
            If rg.m_rev_indi_sbr Is Nothing OrElse Not rg.m_rev_indi_sbr.ToString.StartsWith("별표") Then
                Continue For
            End If
            Dim type As LawPartType = LawPartType.L
            Dim laws As List(Of AttachedTable) = revCoreData.m_byla_tbl_list
            Dim itemNo As Integer
            Dim SubItemNo As Integer
            IndexParser.ITEM_NO(rg.m_rev_indi_sbr.ToString, type, itemNo, SubItemNo)
            Dim at As AttachedTable = Nothing
            ' Only the revised attached table is matched here, unlike postProcess, which also
            ' checks the current one. The first match is marked fixed and receives the group.
            For Each law As AttachedTable In laws
                If Not law.RevAttachedTable Is Nothing _
                    AndAlso law.RevAttachedTable.No = itemNo _
                    AndAlso law.RevAttachedTable.SubNo = SubItemNo Then
                    law.hasFixedCommand = True
                    law.m_rev_grp_list.Add(rg)
                    at = law
                    Exit For
                End If
            Next
            If Not at Is Nothing Then
                Dim bInserted As Boolean = False
                ' The revision type comes from the indicator wording: "별지와 같이 신설한다" gives INSERT
                ' and "별지와 같이 한다" gives CHANGE. Other wording leaves it unchanged.
                If Not rg.m_rev_indi_sbr Is Nothing AndAlso rg.m_rev_indi_sbr.ToString.Contains("별지와 같이") Then
                    If rg.m_rev_indi_sbr.ToString.Contains("별지와 같이 신설한다") Then
                        at.LawRevPartType = LawRevPartType.INSERT
                    ElseIf rg.m_rev_indi_sbr.ToString.Contains("별지와 같이 한다") Then
                        at.LawRevPartType = LawRevPartType.CHANGE
                    End If
                End If
                ' The group goes before the first group whose (item, sub) pair is greater, which
                ' keeps the list ordered. Example: (2, 1) in a list of (1, 0), (2, 0), (3, 0) goes
                ' to index 2. An equal pair goes after the existing one, and with nothing greater
                ' the group is appended.
                For j As Integer = 0 To originalCommandGroupList.Count - 1
                    Dim rg2 As RevCommandGroup = originalCommandGroupList(j)
                    Dim itemNo2 As Integer
                    Dim SubItemNo2 As Integer
                    IndexParser.ITEM_NO(rg2.m_rev_indi_sbr.ToString, type, itemNo2, SubItemNo2)
                    If itemNo2 > itemNo _
                        Or (itemNo2 = itemNo And SubItemNo2 > SubItemNo) Then
                        originalCommandGroupList.Insert(j, rg)
                        bInserted = True
                        Exit For
                    End If
                Next
                If Not bInserted Then originalCommandGroupList.Add(rg)
            End If
        Next

        Dim iInserListIdx As Integer = -1
        If revCoreData.m_revl_grp_list IsNot Nothing AndAlso revCoreData.m_revl_grp_list.Count > 0 Then
            ' Scanning from the end, every THIS_KIND_AN group with RevProcessType NONE whose
            ' indicator starts with "별표" is removed. iInserListIdx ends as the lowest removed
            ' index, which is still a valid insert position because only entries at or after it
            ' were removed.
            For i As Integer = revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim grp As RevCommandGroup = revCoreData.m_revl_grp_list(i)

                If grp.m_revl_indi_type = RevCommandDescType.THIS_KIND_AN _
                    And grp.RevProcessType = RevProcessType.NONE _
                    And grp.m_rev_indi_sbr.ToString.Trim.StartsWith("별표") Then
                    revCoreData.m_revl_grp_list.RemoveAt(i)
                    iInserListIdx = i
                End If

            Next
        End If

        ' kind is the document's sub-type description, or, for a RULE with a sub name, that name
        ' followed by "령". Groups starting with it count like groups starting with "제" when the
        ' insert position is searched below.
        Dim kind As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, "", Nothing)
        If revCoreData.m_docm_type = LawType.RULE Then
            If revCoreData.m_docm_subn IsNot Nothing AndAlso revCoreData.m_docm_subn.Length > 0 Then
                kind = revCoreData.m_docm_subn & "령"
            End If
        End If

        If iInserListIdx < 0 AndAlso revCoreData.m_revl_grp_list IsNot Nothing AndAlso revCoreData.m_revl_grp_list.Count > 0 Then
            ' When no slot was removed, the last "별지" group wins and new groups go before it.
            ' Otherwise they go after the last group that starts with "제" or the kind label.
            For i As Integer = revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim rg As RevCommandGroup = revCoreData.m_revl_grp_list(i)
                ' The scan stops at the group nearest the end that starts with "제", the kind label
                ' or "별지". Example: [제1조, 별지, 제2조] gives index 3, after 제2조, while [제1조, 별지] gives
                ' index 1, before 별지. If no group matches, the index stays -1.
                If rg.m_rev_indi_sbr.ToString.Trim.StartsWith("제") _
                    Or rg.m_rev_indi_sbr.ToString.Trim.StartsWith(kind) Then
                    iInserListIdx = i + 1
                    Exit For
                ElseIf rg.m_rev_indi_sbr.ToString.Trim.StartsWith("별지") Then
                    iInserListIdx = i
                    Exit For
                End If

            Next
        End If

        ' The bound check uses m_revl_grp_list's count. InsertRange needs the
        ' index to be at most m_revl_grp_list's count.
        If iInserListIdx < 0 _
            Or (revCoreData.m_revl_grp_list IsNot Nothing AndAlso iInserListIdx > revCoreData.m_revl_grp_list.Count) Then
            ' Without a position, or with one past the end, the ordered groups are appended;
            ' otherwise they are inserted as one block at iInserListIdx.
            revCoreData.m_revl_grp_list.AddRange(originalCommandGroupList)
        Else
            revCoreData.m_revl_grp_list.InsertRange(iInserListIdx, originalCommandGroupList)
        End If
    End Sub

End Class
