' Builds and queries a tree of LawPart nodes in which a table part (LawTb) owns cells (LawTbCell):
' a row's column-0 cell sits under the table, and each later column's cell sits under a cell of an
' earlier column, with m_item_mno as row and m_item_sno as column. redrawCellsToRows builds that
' nesting from a flat row-major cell list, and the lookup helpers then walk m_pppp_lawi upward and
' m_child_list downward. The description builders join ancestor header texts into row and column
' header phrases, sharing isFindLastHeader between getColumnHeaderDesc and getNextColumnDesc. The
' editor helpers move cell blocks through the clipboard, and convertTextToTable builds a merged
' table from box-drawing text.
Option Strict Off
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Holds only Shared members, so no instance is ever needed; besides the private columnCount
''' property, the only state kept between calls is the isFindLastHeader flag.
''' </summary>
Public Class TableCellUtils

    ''' <summary>
    ''' Flag shared by getColumnHeaderDesc and getNextColumnDesc: getColumnHeaderDesc clears it
    ''' before each scan, and getNextColumnDesc sets it once a header cell has passed the
    ''' first-contents comparison or once a header cell lies in a row below the requested cell.
    ''' While it is True, getColumnHeaderDesc stops handing further header rows to
    ''' getNextColumnDesc, and the first-contents branch is not tried again.
    ''' </summary>
    Private Shared isFindLastHeader As Boolean = False
    ''' <summary>
    ''' Turns each table in pLawList, whose children arrive as a flat row-major list with ColCount
    ''' cells per row, into the nested row form: list position sno gives row sno \ ColCount and
    ''' column sno Mod ColCount, column-0 cells become table children, and every other cell is
    ''' attached under a cell in an earlier column. Leading empty cells of a row are dropped, and
    ''' every part reached gets m_is_curr set to isCurrentLaw. Afterwards the children of every part
    ''' are processed the same way, so tables inside cells are rebuilt too.
    ''' </summary>
    Public Shared Sub redrawCellsToRows(ByVal pLawList As List(Of LawPart), isCurrentLaw As Boolean)

        ' Thread interruption and abort are caught without a rethrow, so the method returns with
        ' the tree only partly rebuilt (the runtime still re-raises ThreadAbortException at the
        ' end of its catch block); every other exception is rethrown. The same catch pattern
        ' recurs in most methods below.
        Try

            Dim pAllCellList As New List(Of LawTbCell)

            For pindex As Integer = 0 To pLawList.Count - 1
                Dim pLaw As LawPart = pLawList(pindex)
                ' Every part at this level is flagged here; cells are flagged one by one further
                ' down, and the recursive pass at the end carries the flag to deeper levels.
                pLaw.m_is_curr = isCurrentLaw

                If pLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                    If Not pLaw.m_child_list Is Nothing AndAlso pLaw.m_child_list.Count > 0 Then
                        ' With Option Strict Off the part is cast implicitly, so any part whose
                        ' type is TableCode must really be a LawTb instance.
                        Dim pTbl As LawTb = pLaw
                        If pLaw.m_child_list.Count > 0 AndAlso pTbl.ColCount > 0 Then
                            Dim pChildList As New List(Of LawPart)
                            ' The flat list is kept here because m_child_list is replaced just
                            ' below and then refilled from this copy.
                            pChildList = pLaw.m_child_list

                            Dim isEmptyRow As Boolean = True

                            Dim pColCount As Integer = pTbl.ColCount
                            Dim pChildCellCount As Integer = getChildCellCount(pTbl)
                            ' RowCount counts whole rows only: 10 cells with ColCount 3 give
                            ' Math.Floor(3.33) = 3, so a short last row is not counted.
                            ' getChildCellCount counts only the table's direct CellCode children.
                            pTbl.RowCount = Math.Floor(pChildCellCount / pTbl.ColCount)

                            ' Only CellCode entries of the old list are added back in the loop
                            ' below, so any non-cell child of the table is not part of the rebuilt
                            ' list.
                            pLaw.m_child_list = New List(Of LawPart)
                            ' Most recently placed cell; the next cell of the same row normally
                            ' nests directly under it.
                            Dim pSeedCellLaw As LawTbCell = Nothing

                            Dim isBlankRow As Boolean = False
                            Dim isBlankColumn As Boolean = False
                            For sno As Integer = 0 To pChildList.Count - 1
                                If pChildList(sno).m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                    Dim pChildCell As LawTbCell = pChildList(sno)

                                    ' Row and column come from the position in the original list,
                                    ' non-cell entries included: with ColCount 4, position 9 gives
                                    ' row 2 and column 1.
                                    Dim rowIdx As Integer = Math.Floor(sno / pColCount)
                                    Dim colIdx As Integer = sno Mod pColCount
                                    ' isBlankRow is raised at each row start and cleared once a
                                    ' later cell of the row has content; together with isEmptyRow
                                    ' and the copy-back at the end of the loop, cells of a row are
                                    ' dropped up to its first cell with content, and the rest of
                                    ' that row is then kept. For a row [empty, A, empty], column 0
                                    ' is dropped while A and the trailing empty cell are placed; a
                                    ' wholly empty row disappears.
                                    If colIdx = 0 Then
                                        isBlankRow = True
                                    Else
                                        If pChildCell.m_child_list.Count > 0 Then
                                            isBlankRow = False
                                        End If
                                    End If

                                    pChildCell.m_is_curr = isCurrentLaw

                                    '## 현재 행이 빈행일경우 
                                    isEmptyRow = False
                                    If pChildCell.m_child_list.Count = 0 And isBlankRow Then
                                        isEmptyRow = True
                                    End If


                                    If colIdx < pAllCellList.Count Then
                                        If (pChildCell.IsColSpan AndAlso pAllCellList(colIdx).RowSpan <> 1) Or isBlankCell(pChildCell) Then

                                            If colIdx > 0 Then
                                            End If
                                        End If

                                    End If

                                    ' The last placed cell is the default parent, but only when
                                    ' the new cell lies to its right; a cell at or left of its
                                    ' column, such as the first kept cell of a new row, needs the
                                    ' parent search below.
                                    Dim findParentLaw As LawPart = pSeedCellLaw
                                    If pSeedCellLaw IsNot Nothing AndAlso colIdx <= pSeedCellLaw.m_item_sno Then
                                        findParentLaw = Nothing
                                    End If


                                    ' Column-0 cells become direct children of the table and carry
                                    ' the row number; each becomes the seed for the cells that
                                    ' follow in its row.
                                    If colIdx = 0 Then

                                        If isEmptyRow = False Then
                                            pChildCell.m_item_mno = rowIdx
                                            pChildCell.m_item_sno = 0
                                            pChildCell.m_pppp_lawi = pLaw
                                            pLaw.m_child_list.Add(pChildCell)

                                            pAllCellList.Add(pChildCell)
                                            pSeedCellLaw = pChildCell
                                        End If
                                    Else
                                        If isEmptyRow = False Then
                                            If findParentLaw Is Nothing Then
                                                ' First search, over the table's rebuilt row cells
                                                ' from the newest back: a row cell left of the new
                                                ' column is taken, then its whole descendant chain
                                                ' (getChildCellList with containsChild, parent
                                                ' before children) is scanned and the last
                                                ' descendant left of the new column wins; the search
                                                ' ends at the first row cell that produced a parent.
                                                ' Example: a new cell in column 2 under a row cell
                                                ' with descendants in columns 1 and 2 gets the
                                                ' column-1 cell as parent.
                                                For ridx As Integer = pLaw.m_child_list.Count - 1 To 0 Step -1
                                                    Dim pPrevLaw As LawPart = pLaw.m_child_list(ridx)
                                                    If pPrevLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                                        If colIdx > pPrevLaw.m_item_sno Then
                                                            findParentLaw = pPrevLaw
                                                        End If

                                                        Dim pPrevList As List(Of LawTbCell) = getChildCellList(pPrevLaw, True, False)
                                                        If pPrevList IsNot Nothing AndAlso pPrevList.Count > 0 Then
                                                            For Each pPrevCell As LawTbCell In pPrevList
                                                                If colIdx > pPrevCell.m_item_sno Then
                                                                    findParentLaw = pPrevCell
                                                                End If
                                                            Next
                                                        End If

                                                        '' 찾았으면 빠져나가기 
                                                        If findParentLaw IsNot Nothing Then
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                            End If

                                            ' Fallback when no row cell has been placed yet, e.g.
                                            ' when column 0 of every row so far was empty: the
                                            ' nearest earlier entry of the flat list whose column
                                            ' lies left of the new one becomes the parent. With
                                            ' ColCount 3, a cell at position 5 (column 2) takes
                                            ' the entry at position 4 (column 1).
                                            If findParentLaw Is Nothing Then
                                                For seekCellIdx As Integer = sno - 1 To 0 Step -1
                                                    Dim pPrevCell1 As LawTbCell = pChildList(seekCellIdx)
                                                    If colIdx > seekCellIdx Mod pColCount Then
                                                        findParentLaw = pPrevCell1
                                                        Exit For
                                                    End If
                                                Next
                                            End If

                                            ' Row and column are written onto the cell so that
                                            ' later lookups such as getSubChildCellPart and
                                            ' getChildCellIndexPart can match on m_item_mno and
                                            ' m_item_sno.
                                            pChildCell.m_item_mno = rowIdx
                                            pChildCell.m_item_sno = colIdx
                                            pChildCell.m_pppp_lawi = findParentLaw
                                            ' Appending under the chosen parent keeps the nesting
                                            ' rule that a cell's parent always lies in a column to
                                            ' its left.
                                            findParentLaw.m_child_list.Add(pChildCell)

                                            ' The placed cell becomes the seed, so a following
                                            ' cell one column further right nests directly under
                                            ' it.
                                            pSeedCellLaw = pChildCell

                                        End If
                                    End If

                                    ' Once a cell has been placed this becomes False, which is why
                                    ' later empty cells of the same row are no longer dropped.
                                    isBlankRow = isEmptyRow

                                End If
                            Next
                        End If

                    End If
                End If

            Next


            ' Second pass over every part of the list, tables or not, so that tables nested in
            ' cells or in other parts are rebuilt and the m_is_curr flag reaches every level.
            For Each innn_tbl_law_list As LawPart In pLawList
                If innn_tbl_law_list.m_child_list IsNot Nothing AndAlso innn_tbl_law_list.m_child_list.Count > 0 Then

                    redrawCellsToRows(innn_tbl_law_list.m_child_list, isCurrentLaw)

                End If
            Next

        Catch ex As ThreadInterruptedException
        Catch ex1 As ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' 테이블 객체를 구함
    ''' </summary>
    Public Shared Function getTablePart(ByVal pLaw As LawPart) As LawTb
        ' Climbs m_pppp_lawi recursively until a TableCode part is met; pLaw itself is returned
        ' when it is a table, and Nothing once the root has been passed without finding one.
        If pLaw Is Nothing Then
            Return Nothing
        ElseIf pLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
            Return pLaw
        End If
        Return getTablePart(pLaw.m_pppp_lawi)
    End Function


    ''' <summary>
    ''' 마지막 하위 셀을 구함
    ''' </summary>
    Public Shared Function getLastChildCell(ByVal pLaw As LawPart) As LawTbCell
        ' Returns the last direct child marked CellCode, scanning the whole list so later cells
        ' replace earlier ones; Nothing when the list is missing, empty or holds no cells.
        ' Grandchildren are not examined.
        If pLaw.m_child_list Is Nothing OrElse pLaw.m_child_list.Count = 0 Then
            Return Nothing
        End If
        Dim returnCell As LawTbCell = Nothing
        For Each pChildLaw As LawPart In pLaw.m_child_list
            If pChildLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                returnCell = pChildLaw
            End If
        Next

        Return returnCell
    End Function

    ''' <summary>
    ''' Same upward walk as getTablePart done with a loop: True as soon as pLaw or any ancestor is a
    ''' TableCode part, False for Nothing input or when the root is passed.
    ''' </summary>
    Public Shared Function hasTablePart(ByVal pLaw As LawPart) As Boolean
        If pLaw Is Nothing Then
            Return False
        End If

        Dim rootLaw As LawPart = pLaw
        While rootLaw IsNot Nothing
            If rootLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                Return True
            End If
            rootLaw = rootLaw.m_pppp_lawi
        End While

        Return False

    End Function

    ''' <summary>
    ''' 셀객체구함
    ''' </summary>
    Public Shared Function getCellPart(ByVal pLaw As LawPart) As LawTbCell

        ' Finds the nearest cell at or above pLaw. Only parts whose runtime type is exactly
        ' LawTbCell count, because the type names are compared as strings: a CellCode part of
        ' another type, subclasses included, is passed over and the walk goes on upward. Nothing
        ' for Nothing input or when no such cell exists.
        If pLaw Is Nothing Then
            Return Nothing
        End If

        Dim rootLaw As LawPart = pLaw
        While rootLaw IsNot Nothing
            If rootLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If rootLaw.GetType().ToString() = GetType(LawTbCell).ToString() Then
                    Return rootLaw
                End If
            End If
            rootLaw = rootLaw.m_pppp_lawi
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' 셀의 상위 번호 구하기 
    ''' </summary>
    Public Shared Function getRowHeaderDesc(ByVal pLaw As LawPart, samePart As LawPart, ByRef contextType As LawCommonCd.ContextType, isRowRevision As Boolean, revisionType As LawEditor.FrameWork.Com.LawRevPartType) As String

        ' Builds the row header phrase for a content part inside a table cell. It first moves up
        ' from the content to the cell holding it; text outside any cell, and cells in row 0, have
        ' no row header and give an empty string. The phrase is assembled from ancestor cells,
        ' outermost first, and contextType is handed back as the type of the fragment found
        ' nearest to the cell.
        While pLaw IsNot Nothing AndAlso Not (pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode)
            pLaw = pLaw.m_pppp_lawi
        End While

        If pLaw Is Nothing OrElse pLaw.m_item_mno = 0 Then
            Return ""
        End If

        Dim returnStr As String = ""
        Dim findRootLaw As LawPart = pLaw
        ' The walk normally starts at the parent cell, leaving the cell's own text out; in row
        ' revision mode, and always for a cell in column 0, the cell itself is the first
        ' contributor.
        If isRowRevision = False Then
            findRootLaw = pLaw.m_pppp_lawi
        End If

        If pLaw.m_item_sno = 0 Then
            findRootLaw = pLaw
        End If

        ' Becomes True after the first non-empty fragment; from then on a middle-column ancestor
        ' contributes even when its parent has only one non-blank child cell.
        Dim isExistHeaderChildIndex As Boolean = False
        If (pLaw.m_item_mno = 0) And CType(pLaw, LawTbCell).IsHeader Then
            Return ""
        End If

        Dim pTable As LawTb = getTablePart(pLaw)
        Dim pSeedCell As LawTbCell = getCellPart(pLaw)

        Dim pPartList As New List(Of LawPart)

        ' contextType is passed ByRef into every fragment call and changes with each; the value
        ' set by the first non-empty fragment is remembered here and returned at the end, while
        ' prevContextType follows the previous step for the index-joining rule.
        Dim contextResultMemory As LawCommonCd.ContextType = contextType
        Dim prevContextType As LawCommonCd.ContextType = contextType

        ' 대비표 2개를 동일시
        Try

            ' When samePart is given, its list from getParentLawList marks cells whose text must
            ' not be repeated: a walked cell found there, directly or through its m_conn_lawi
            ' counterpart, contributes nothing.
            If samePart IsNot Nothing Then
                pPartList = samePart.getParentLawList(True, True)

            End If

            Dim searchChildCellMno As Integer = pSeedCell.m_item_mno
            ' Vertical-span case: when the cell spans more rows than its parent cell and is
            ' neither in row 0 nor in column 0, the header comes from the column-0 cells of every
            ' row it covers rather than from the ancestor chain. Example: a cell in row 3 with
            ' RowSpan 2 under a parent spanning one row reads the row cells from findRootLaw's row
            ' to row 4 and joins them through getCellIndexDesc(list).
            If pSeedCell IsNot Nothing AndAlso pSeedCell.RowSpan > 1 _
               AndAlso pSeedCell.m_item_mno > 0 AndAlso pSeedCell.m_item_sno > 0 _
               AndAlso CType(pSeedCell.m_pppp_lawi, LawTbCell).RowSpan < pSeedCell.RowSpan Then

                searchChildCellMno = pSeedCell.m_item_mno + pSeedCell.RowSpan - 1
                Dim pSiblingList As List(Of LawTbCell) = getRowSiblingList(pTable, 0, findRootLaw.m_item_mno, searchChildCellMno)
                returnStr = getCellIndexDesc(pSiblingList, contextType)
            Else

                ' Otherwise the ancestor cells are walked upward; each non-empty fragment is
                ' placed in front of what has been built, so the final text reads from the
                ' outermost cell inward.
                While findRootLaw IsNot Nothing _
                    AndAlso findRootLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode

                    Dim findStr As String = ""
                    ' Column-0 cells, and every cell in row revision mode, contribute their
                    ' row-header text with contents included.
                    If findRootLaw.m_item_sno = 0 Or isRowRevision Then
                        findStr = getRowHaederCellIndexDesc(findRootLaw, contextType, True, revisionType)
                    ElseIf findRootLaw.m_pppp_lawi IsNot Nothing _
                        AndAlso findRootLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then

                        Dim pPrentSeedCell As LawTbCell = findRootLaw.m_pppp_lawi
                        Dim pChildCellCount As Integer = 0
                        For Each childCel As LawTbCell In getChildCellList(pPrentSeedCell)
                            If isBlankCell(childCel) = False Then
                                pChildCellCount = pChildCellCount + 1
                            End If
                        Next

                        ' A middle-column cell contributes only if pLaw is not blank and either
                        ' its parent has more than one non-blank child cell and more than pLaw
                        ' has, or a fragment was already found; VB evaluates And before Or here.
                        ' Example: a parent with 3 non-blank child cells and pLaw with none gives
                        ' 3 > 1 and 3 > 0, so the cell contributes.
                        If (isBlankCell(pLaw) = False) And (pChildCellCount > 1 And pChildCellCount > getChildCellCount(pLaw) Or isExistHeaderChildIndex) Then
                            findStr = getRowHaederCellIndexDesc(findRootLaw, contextType, True, revisionType).Trim
                        End If

                    ElseIf findRootLaw.m_item_sno = 0 Then
                        findStr = getRowHaederCellIndexDesc(findRootLaw, contextType, False, revisionType)
                    End If

                    If pPartList.Contains(findRootLaw) OrElse (findRootLaw.m_conn_lawi IsNot Nothing AndAlso pPartList.Contains(findRootLaw.m_conn_lawi)) Then

                        findStr = ""

                    End If

                    If findStr.Trim.Length > 0 Then
                        isExistHeaderChildIndex = True

                        ' Outside index context the fragment gets the joiner "의 " when text
                        ' already exists, so it reads before the inner text; index fragments get
                        ' no joiner.
                        If (contextType <> LawCommonCd.ContextType.IndexCode) And (contextType <> LawCommonCd.ContextType.UnformalIndexCode) AndAlso returnStr.Length > 0 Then
                            findStr = findStr.Trim & "의 "
                        End If

                        ' The first non-empty fragment fixes the context type that is reported
                        ' back to the caller.
                        If returnStr.Trim.Length = 0 Then
                            contextResultMemory = contextType
                        End If

                        ' 다음 색인의 결과와 이전 색인의 내역이 같을 경우 처리하지않는다. 
                        ' ex) 1.1. 금지 의 내용 그외 1. 금지 의 내용 => 1.1. 금지 의 내용 
                        If prevContextType = LawCommonCd.ContextType.IndexCode And contextType = LawCommonCd.ContextType.IndexCode Then
                            If returnStr.Trim.IndexOf(findStr) <> 0 Then
                                returnStr = findStr & returnStr
                            End If
                        Else
                            ' Non-index fragments are prepended with a single space unless the
                            ' gathered text already starts with them; the trailing space of "의 "
                            ' is trimmed first, giving "A의 B".
                            If returnStr.Trim.Length > 0 Then
                                If returnStr.Trim.IndexOf(findStr) <> 0 Then
                                    returnStr = findStr.Trim & " " & returnStr
                                End If
                            Else
                                returnStr = findStr
                            End If
                        End If

                    End If

                    prevContextType = contextType
                    ' Moving to m_pppp_lawi ends the loop at the first ancestor that is not a
                    ' cell.
                    findRootLaw = findRootLaw.m_pppp_lawi
                End While
            End If

            ' contextType is restored to the remembered first-fragment type, undoing the changes
            ' made by the later fragment calls.
            contextType = contextResultMemory

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try


        Return returnStr

    End Function

    ''' <summary>
    ''' Collects the table's row cells, all of them when fromRow_idx is negative or those whose row
    ''' lies in fromRow_idx..toRow_idx inclusive, then descends one column level at a time,
    ''' replacing the list by all child cells of its members, until the first entry lies in column
    ''' column_idx. With column_idx 0 the row cells come back as they are; when no level matches the
    ''' descent ends with an empty list. Every table child is cast to LawTbCell, so the table must
    ''' hold only cells.
    ''' </summary>
    Public Shared Function getRowSiblingList(ByVal tableLaw As LawTb, column_idx As Integer, Optional ByVal fromRow_idx As Integer = -1, Optional ByVal toRow_idx As Integer = -1) As List(Of LawTbCell)

        Dim rowList As New List(Of LawTbCell)

        For Each childPart As LawPart In tableLaw.m_child_list
            Dim serachCell As LawTbCell = childPart
            If fromRow_idx < 0 Then
                rowList.Add(serachCell)
            Else
                ' Rows are taken to be in ascending order, so the first row past toRow_idx ends
                ' the collection.
                If serachCell.m_item_mno >= fromRow_idx And serachCell.m_item_mno <= toRow_idx Then
                    rowList.Add(serachCell)
                ElseIf serachCell.m_item_mno > toRow_idx Then
                    Exit For
                End If
            End If
        Next

        Do Until rowList Is Nothing OrElse rowList.Count = 0
            ' Only the first entry's column is checked, so all members of one level are treated as
            ' sharing a column.
            If rowList(0).m_item_sno = column_idx Then
                Exit Do
            End If

            Dim newRowList As New List(Of LawTbCell)
            For Each pRowCell As LawPart In rowList
                newRowList.AddRange(getChildCellList(pRowCell))
            Next
            rowList = newRowList
        Loop

        Return rowList

    End Function


    Private Shared Property columnCount As Integer

    ''' <summary>
    ''' 셀의 상위 번호 구하기 
    ''' </summary>
    Public Shared Function getColumnHeaderDesc(ByVal pLaw As LawPart, ByRef contextType As LawCommonCd.ContextType, rowHeaderDesc As String) As String

        ' Builds the column header text for the cell holding pLaw by walking the table's leading
        ' header rows: the scan ends at the first row cell that is not a header, and each header
        ' row is handed to getNextColumnDesc, which appends matching header texts to returnStr
        ' joined by "의 ". Returns an empty string when pLaw is not inside both a table and a cell.
        Dim pTable As LawTb = getTablePart(pLaw)
        Dim pSeedCell As LawTbCell = getCellPart(pLaw)

        If (pTable Is Nothing Or pSeedCell Is Nothing) Then
            Return ""
        End If

        Dim returnStr As String = ""

        ' Reset before every scan because getNextColumnDesc sets it and the shared field outlives
        ' each call.
        isFindLastHeader = False
        For Each stepPart As LawPart In pTable.m_child_list
            If stepPart.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso CType(stepPart, LawTbCell).IsHeader = False Then
                Exit For
            End If
            If isFindLastHeader = False And stepPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                '' 헤드row가 존재하는데 헤더가 아닌 column이 row 더 뒤에 존재함. 
                If pSeedCell.m_item_mno > 0 And CType(stepPart, LawTbCell).ColSpan > 1 And CType(stepPart, LawTbCell).ColSpan >= pSeedCell.m_item_sno + 1 Then
                    Exit For
                End If

                getNextColumnDesc(stepPart, pSeedCell, returnStr, contextType)
            End If
        Next

        ' Fallback for a header cell in column 0 for which neither a column header nor a row
        ' header was found: the description of the table's first child is used.
        If pSeedCell.m_item_sno = 0 And returnStr.Trim.Length = 0 And rowHeaderDesc.Trim.Length = 0 AndAlso pSeedCell.IsHeader Then
            ' 대비표의 경우에 빈셀을 var_sno로 줄수도 있어서 표의 비어 있는 행을 찾게 됨 
            ' 찾아줘야 하는 것을 찾아줌 
            If pTable.m_child_list IsNot Nothing AndAlso pTable.m_child_list.Count > 0 Then
                returnStr = getCellIndexDesc(pTable.m_child_list(0), contextType)
            End If
        End If


        Return returnStr

    End Function
    ''' <summary>
    ''' 헤더의 설명이 없을경우 첫째 줄 설명을 구한다. 
    ''' </summary>
    Public Shared Sub getNextColumnDesc(childLaw As LawPart, requestCell As LawPart, ByRef indexDesc As String, ByRef contextType As LawCommonCd.ContextType)

        ' Recursive helper of getColumnHeaderDesc: compares one header-area cell childLaw with
        ' requestCell by row and column, appends a chosen header text to indexDesc, then repeats
        ' for each child cell of childLaw whose column does not exceed the requested one.
        ' contextType is updated ByRef by whichever description call runs.
        Dim findStr As String = ""

        If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode And childLaw.m_item_sno >= 0 Then
            ' Case 1: the header cell lies above the requested cell in the same column.
            If childLaw.m_item_mno < requestCell.m_item_mno AndAlso childLaw.m_item_sno = requestCell.m_item_sno Then

                ' A horizontal-span continuation contributes only when getSeedCell finds a span
                ' origin that is a cell outside column 0; under Option Strict Off the Integer
                ' m_item_sno takes part in the And, so a column of 0 makes the test False.
                If CType(childLaw, LawTbCell).IsColSpan Then
                    Dim pSeedCell As LawTbCell = getSeedCell(childLaw)
                    If pSeedCell IsNot Nothing AndAlso pSeedCell.m_ctxt_type = LawCommonCd.ContextType.CellCode And pSeedCell.m_item_sno Then
                        findStr = getCellIndexDesc(childLaw, contextType)
                    End If

                Else

                    ' A header wider than the requested cell that has children contributes its
                    ' text, with lines joined by spaces.
                    If CType(childLaw, LawTbCell).ColSpan > CType(requestCell, LawTbCell).ColSpan AndAlso childLaw.m_child_list IsNot Nothing AndAlso childLaw.m_child_list.Count > 0 Then
                        findStr = getCellIndexDesc(childLaw, contextType, True, " ")
                    Else
                        ' Otherwise, until the last header has been found, the first content parts
                        ' of both cells are compared: the header is taken unless both are index
                        ' parts of the same context type and the requested cell's m_indx_type is
                        ' not greater than the header's. Taking it sets isFindLastHeader, ending
                        ' this branch for the header cells that follow.
                        If isFindLastHeader = False Then

                            Dim firstContentsCell As LawPart = firstChildContentsLaw(requestCell)
                            Dim firstChildContents As LawPart = firstChildContentsLaw(childLaw)

                            If firstContentsCell Is Nothing OrElse firstChildContents Is Nothing _
                               OrElse Not (firstContentsCell.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso firstContentsCell.m_ctxt_type = firstChildContents.m_ctxt_type) _
                               OrElse firstContentsCell.m_indx_type > firstChildContents.m_indx_type Then

                                ' Even then the text is added only when compare reports the two
                                ' cells' parents as different (a result other than 0) or the rows
                                ' differ.
                                If childLaw.m_pppp_lawi.compare(requestCell.m_pppp_lawi, False) <> 0.0 Or childLaw.m_item_mno <> requestCell.m_item_mno Then
                                    findStr = getCellIndexDesc(childLaw, contextType)
                                End If

                                isFindLastHeader = True
                            End If


                        End If

                    End If
                End If

                If findStr.Trim.Length > 0 Then
                    ' Leading characters listed in TABLE_HEADER_INDEX_REMOVAL are stripped once,
                    ' then the text is appended after "의 " when indexDesc already holds something.
                    Dim removeStr As String = UtilString.getStartsChar(findStr, SymbolDefined.TABLE_HEADER_INDEX_REMOVAL)
                    If removeStr.Length > 0 Then
                        findStr = UtilString.ReplaceFirst(findStr, removeStr, "", 0)
                    End If

                    If indexDesc.Trim.Length > 0 And findStr.Trim.Length > 0 Then
                        indexDesc = indexDesc.Trim & "의 "
                    End If

                    indexDesc = indexDesc & findStr.Trim
                End If

            ElseIf childLaw.m_item_mno < requestCell.m_item_mno AndAlso childLaw.m_item_sno < requestCell.m_item_sno Then
                ' Case 2: a header cell above and to the left covers the requested column through
                ' its span: column 1 with ColSpan 2 covers columns 1 and 2, so a requested column
                ' 2 passes because 1 + 2 > 2.
                If (childLaw.m_item_sno + CType(childLaw, LawTbCell).ColSpan) > requestCell.m_item_sno Then

                    findStr = getCellIndexDesc(childLaw, contextType, True, " ")
                    If indexDesc.Trim.Length > 0 And findStr.Trim.Length > 0 Then
                        indexDesc = indexDesc.Trim & "의 " & findStr.Trim
                    ElseIf findStr.Trim.Length > 0 Then
                        indexDesc = findStr.Trim
                    End If
                End If

            ElseIf childLaw.m_item_mno > requestCell.m_item_mno Then
                If childLaw.m_item_mno = requestCell.m_item_mno And childLaw.m_item_sno = requestCell.m_item_sno AndAlso childLaw.m_item_sno > 0 Then
                    If indexDesc.Trim.Length > 0 Then
                        indexDesc = indexDesc & " "
                    End If

                    indexDesc = indexDesc & getCellIndexDesc(childLaw, contextType, True, " ")
                End If
                ' Case 3: a header cell in a later row than the requested cell marks the header
                ' search as finished.
                isFindLastHeader = True
            End If
        End If

        ' The recursion follows only child cells whose column is at most the requested one, since
        ' cells further right cannot head it; childLaw's child list must not be Nothing.
        For Each stepChildLaw As LawPart In childLaw.m_child_list
            If stepChildLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If stepChildLaw.m_item_sno <= requestCell.m_item_sno Then
                    getNextColumnDesc(stepChildLaw, requestCell, indexDesc, contextType)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first non-empty text part of the cell holding pLaw, trimmed unless
    ''' isContainBlank is True. The cell is looked for among pLaw and its next ten ancestors; if the
    ''' walk gives up there, the part reached is used as the title holder instead of a cell.
    ''' </summary>
    Public Shared Function getRowTitileContents(ByVal pLaw As LawPart, ByRef isContainBlank As Boolean) As String

        Try

            Dim parentTitleLaw As LawPart = pLaw
            Dim childIndex As Integer = 0
            While parentTitleLaw IsNot Nothing
                If parentTitleLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Or childIndex > 10 Then
                    Exit While
                End If
                parentTitleLaw = parentTitleLaw.m_pppp_lawi
                childIndex = childIndex + 1
            End While

            ' The root was passed without meeting a cell: the chain is walked again, stopping at
            ' the part whose parent has index type LawPartType.IndexPart (again within eleven
            ' steps), and that part's own text is returned; running past the root gives an empty
            ' string.
            If parentTitleLaw Is Nothing Then

                childIndex = 0
                parentTitleLaw = pLaw
                While parentTitleLaw IsNot Nothing
                    If (parentTitleLaw.m_pppp_lawi IsNot Nothing AndAlso parentTitleLaw.m_pppp_lawi.m_indx_type = LawPartType.IndexPart) Or childIndex > 10 Then
                        Exit While
                    End If
                    parentTitleLaw = parentTitleLaw.m_pppp_lawi
                    childIndex = childIndex + 1
                End While

                If parentTitleLaw Is Nothing Then
                    Return ""
                End If

                Return parentTitleLaw.m_ctxt_cont
            End If

            Dim pTitleLaw As LawPart = parentTitleLaw

            ' A blank cell, one holding only child cells, is replaced by its first child,
            ' repeatedly, until a cell with content or one without children is reached.
            If pTitleLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso isBlankCell(pTitleLaw) Then
                While pTitleLaw IsNot Nothing

                    If isBlankCell(pTitleLaw) = False Then
                        Exit While
                    End If

                    If pTitleLaw.m_child_list IsNot Nothing AndAlso pTitleLaw.m_child_list.Count = 0 Then
                        Exit While
                    End If

                    pTitleLaw = pTitleLaw.m_child_list(0)
                End While
            End If

            If pTitleLaw IsNot Nothing AndAlso pTitleLaw.m_child_list IsNot Nothing Then

                ' Cells, tables and empty or whitespace-only texts are skipped; the first
                ' remaining child's text is the title.
                For Each childLaw As LawPart In pTitleLaw.m_child_list
                    If childLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode _
                        AndAlso childLaw.m_ctxt_type <> LawCommonCd.ContextType.TableCode _
                        AndAlso childLaw.m_ctxt_cont IsNot Nothing _
                        AndAlso childLaw.m_ctxt_cont.Trim.Length > 0 Then

                        If isContainBlank Then
                            Return childLaw.m_ctxt_cont
                        End If

                        Return childLaw.m_ctxt_cont.Trim()
                    End If
                Next

            End If


        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' 셀 또는 하위 셀의 변경 유형
    ''' </summary>
    Public Shared Function getChildDiffType(ByVal pLaw As LawPart) As LawEditor.FrameWork.Com.LawRevPartType
        ' Finds the revision type for the cell holding pLaw: the cell's own first diff property
        ' wins. Otherwise, when the cell is flagged m_has_child_diff, its children are scanned in
        ' order and the first child that either carries a diff property or is a cell decides, a
        ' child cell answering through a recursive call even when that call finds nothing.
        ' NON_REVT when there is no cell or no diff.
        If pLaw Is Nothing Then
            Return LawRevPartType.NON_REVT
        End If
        While pLaw IsNot Nothing
            If (pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode) Then
                Exit While
            End If
            pLaw = pLaw.m_pppp_lawi
        End While

        If pLaw IsNot Nothing Then

            If pLaw.m_is_diff AndAlso pLaw.m_diff_prop_list IsNot Nothing AndAlso pLaw.m_diff_prop_list.Count > 0 Then
                Return pLaw.m_diff_prop_list(0).m_rev_type
            End If

            If pLaw.m_child_list IsNot Nothing And pLaw.m_has_child_diff Then

                For Each childLaw As LawPart In pLaw.m_child_list
                    If childLaw.m_is_diff AndAlso childLaw.m_diff_prop_list IsNot Nothing AndAlso childLaw.m_diff_prop_list.Count > 0 Then
                        Return childLaw.m_diff_prop_list(0).m_rev_type
                    ElseIf childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        Return getChildDiffType(childLaw)
                    End If
                Next

            End If

        End If

        Return LawRevPartType.NON_REVT
    End Function

    ''' <summary>
    ''' Climbs to the nearest cell; if that cell is a horizontal-span continuation (IsColSpan) under
    ''' another cell, it keeps climbing through continuation cells and returns the first cell that
    ''' is not one, or the last continuation whose parent is the table. A cell that is not a
    ''' continuation comes back unchanged. pLaw must lie inside a cell, because the result of the
    ''' first loop is dereferenced.
    ''' </summary>
    Public Shared Function getSeedCell(ByVal pLaw As LawPart) As LawTbCell

        While pLaw IsNot Nothing
            If pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                Exit While
            End If
            pLaw = pLaw.m_pppp_lawi
        End While

        Dim pRevCell As LawPart = pLaw

        If pRevCell.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso CType(pRevCell, LawTbCell).IsColSpan Then
            If pRevCell.m_pppp_lawi IsNot Nothing AndAlso pRevCell.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                pRevCell = pRevCell.m_pppp_lawi

                While pRevCell IsNot Nothing
                    If pRevCell.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso CType(pRevCell, LawTbCell).IsColSpan Then
                        If pRevCell.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                            Exit While
                        End If
                        pRevCell = pRevCell.m_pppp_lawi
                    Else
                        Exit While
                    End If
                End While

            End If
        End If

        Return pRevCell

    End Function

    ''' <summary>
    ''' Joins the texts of several cells into one phrase; an empty list gives an empty string and a
    ''' single cell uses the single-cell overload. Contents are gathered with
    ''' getChildContentsList(pCell, 0), which descends only through child cells in column 0; index
    ''' parts give their index description, other parts their trimmed text when isContainsContents,
    ''' with leading TABLE_HEADER_INDEX_REMOVAL characters removed. contextType ends as the type of
    ''' the last content part read.
    ''' </summary>
    Public Shared Function getCellIndexDesc(pCellList As List(Of LawTbCell), ByRef contextType As LawCommonCd.ContextType, Optional isContainsContents As Boolean = True) As String
        If pCellList.Count = 0 Then
            Return ""
        ElseIf pCellList.Count = 1 Then
            Return getCellIndexDesc(pCellList(0), contextType, isContainsContents)
        End If

        Dim pContentsList As New List(Of LawPart)

        For Each pCell As LawTbCell In pCellList
            Dim pChildList As List(Of LawPart) = getChildContentsList(pCell, 0)
            ' getChildContentsList returns Nothing for a cell without children, which is why the
            ' result is checked before AddRange.
            If pChildList IsNot Nothing Then
                pContentsList.AddRange(pChildList)
            End If
        Next

        Dim resultStr As String = ""
        Dim lawList As New List(Of String)
        For Each pChildCell As LawPart In pContentsList
            If pChildCell.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                contextType = pChildCell.m_ctxt_type
                lawList.Add(IndexParser.getLawIndexDesc(pChildCell, False, False))
            ElseIf pChildCell.m_ctxt_type = LawCommonCd.ContextType.CellCode OrElse pChildCell.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                ' 셀과 표는 제외
            Else
                contextType = pChildCell.m_ctxt_type
                If isContainsContents Then

                    contextType = pChildCell.m_ctxt_type
                    Dim findStr As String = pChildCell.m_ctxt_cont.Trim

                    Dim removeStr As String = UtilString.getStartsChar(findStr, SymbolDefined.TABLE_HEADER_INDEX_REMOVAL)
                    If removeStr.Length > 0 Then
                        findStr = UtilString.ReplaceFirst(findStr, removeStr, "", 0)
                    End If

                    lawList.Add(findStr)
                End If

            End If
        Next

        ' Three or more pieces collapse to a range of the first and last only, wrapped in the
        ' ConnectFrom and ConnectUntil markers: [A, B, C, D] gives A + ConnectFrom + " D" +
        ' ConnectUntil. Two pieces are joined around ConnectLastAnd with spaces, and a single
        ' piece is returned as it is.
        If lawList.Count >= 3 Then
            resultStr = DirectCast(lawList(0), String) & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom & " " & DirectCast(lawList(lawList.Count - 1), String).Trim() & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil
        ElseIf lawList.Count = 2 Then
            resultStr = DirectCast(lawList(0), String) & " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd & " " & DirectCast(lawList(1), String)
        ElseIf lawList.Count = 1 Then
            resultStr = DirectCast(lawList(0), String)
        End If

        Return resultStr

    End Function

    ''' <summary>
    ''' Produces the row-header text of one cell for getRowHeaderDesc. On the current side, a cell
    ''' marked deleted that has an m_conn_lawi counterpart is read from that counterpart unless
    ''' revisionType is itself DEL_REVT. The cell's non-cell children are concatenated, a bare item
    ''' number then gets a label from the table's first row cell, and finally a deleted cell with a
    ''' counterpart gets the counterpart's text appended in parentheses.
    ''' </summary>
    Public Shared Function getRowHaederCellIndexDesc(pLaw As LawPart, ByRef contextType As LawCommonCd.ContextType, isContainsContents As Boolean, revisionType As LawEditor.FrameWork.Com.LawRevPartType) As String
        Dim returnIndexDesc As String = ""

        If revisionType <> LawRevPartType.DEL_REVT AndAlso DiffUtils.hasDiffType(pLaw, LawRevPartType.DEL_REVT) AndAlso pLaw.m_conn_lawi IsNot Nothing AndAlso pLaw.m_is_curr Then
            ' 대비표에서는 삭제 일때는 있는 조문. 
            pLaw = pLaw.m_conn_lawi
        End If

        If pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso pLaw.m_child_list IsNot Nothing Then

            For childIndex As Integer = 0 To pLaw.m_child_list.Count - 1
                Dim innn_tbl_law As LawPart = pLaw.m_child_list(childIndex)

                If innn_tbl_law.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then

                    ' Children that are not on the current side are read through their m_conn_lawi
                    ' counterpart, except when the cell holding them is marked deleted, where the
                    ' child itself is kept.
                    If innn_tbl_law.m_is_curr Then
                    Else

                        If innn_tbl_law.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso DiffUtils.hasDiffType(innn_tbl_law.m_pppp_lawi, LawRevPartType.DEL_REVT) Then
                            ' 해당 레벨에 삭제가 있으면 내용출력 안함 
                        ElseIf innn_tbl_law.m_conn_lawi IsNot Nothing Then
                            innn_tbl_law = innn_tbl_law.m_conn_lawi
                        End If

                    End If

                    ' A child's trimmed text is used when it has text or has no index symbol
                    ' description; only a child with empty text and a symbol description
                    ' contributes that description.
                    If (innn_tbl_law.m_indx_symb_desc Is Nothing OrElse innn_tbl_law.m_indx_symb_desc.Trim.Length = 0) OrElse
                        (Not (innn_tbl_law.m_ctxt_cont Is Nothing OrElse innn_tbl_law.m_ctxt_cont.Trim.Length = 0)) Then
                        returnIndexDesc &= innn_tbl_law.m_ctxt_cont.Trim
                    Else
                        returnIndexDesc &= innn_tbl_law.m_indx_symb_desc.Trim
                    End If
                End If
            Next

        End If

        ' When IndexParser's IS_HANG_ITEM, IS_HO_ITEM or IS_MOK_ITEM accepts the concatenation,
        ' the title of the first row's column-0 cell becomes a label: NO, 번호, 기호 or 구분 give the
        ' prefix "번호 "; 조, 항 or 호 wrap the number as "제" + number + title, so "3" with title 호
        ' gives "제3호"; any other title under 10 characters is put before the number with a space.
        ' Everything else is described by getCellIndexDesc of the cell.
        If (returnIndexDesc.Trim.Length > 0 AndAlso (IndexParser.IS_HANG_ITEM(returnIndexDesc) Or IndexParser.IS_HO_ITEM(returnIndexDesc) Or IndexParser.IS_MOK_ITEM(returnIndexDesc))) Then

            Dim pTable As LawTb = getTablePart(pLaw)
            If pTable IsNot Nothing Then

                Dim pSibList As List(Of LawTbCell) = getRowSiblingList(pTable, 0, -1, -1)
                ' A deleted column-0 cell keeps the bare number without any label.
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso pLaw.m_item_sno = 0 AndAlso pTable.ColCount > 0 AndAlso DiffUtils.hasDiffType(pLaw, LawRevPartType.DEL_REVT) Then
                ElseIf pSibList IsNot Nothing AndAlso pSibList.Count > 0 Then

                    Dim typeName As String = IndexParser.getLawIndexDesc(pSibList(0), False, False).Trim()
                    ' The title is compared upper-cased with line breaks removed; when
                    ' UtilString.hasOnlySingleChars accepts that form, spaces are stripped from
                    ' the original title instead, leaving its case as it was.
                    Dim checkChar As String = typeName.Replace(vbCrLf, "").ToUpper
                    If UtilString.hasOnlySingleChars(checkChar) = True Then
                        checkChar = typeName.Replace(" ", "")
                    End If

                    If checkChar.Equals("NO") Or checkChar.Equals("번호") Or checkChar.Equals("기호") Or checkChar.Equals("구분") Then
                        returnIndexDesc = "번호 " & returnIndexDesc.Trim()
                    ElseIf typeName.Equals("조") Or typeName.Equals("항") Or typeName.Equals("호") Then
                        returnIndexDesc = "제" & returnIndexDesc.Trim & typeName
                    Else
                        If checkChar.Length < 10 Then
                            returnIndexDesc = checkChar & " " & returnIndexDesc.Trim
                        End If
                    End If
                End If
            End If
        Else
            returnIndexDesc = getCellIndexDesc(pLaw, contextType, isContainsContents, " ")
        End If

        ' 전고하 이동 일경우 출력 
        If revisionType <> LawRevPartType.DEL_REVT AndAlso pLaw.m_conn_lawi IsNot Nothing AndAlso DiffUtils.hasDiffType(pLaw, LawRevPartType.DEL_REVT) Then
            ' For a deleted cell with a counterpart, outside deletion output, the counterpart's
            ' description follows in parentheses as "(종전의 …)"; an empty counterpart text adds
            ' nothing.
            Dim changeCell As String = getCellIndexDesc(pLaw.m_conn_lawi, contextType, isContainsContents, " ")
            If (changeCell IsNot Nothing AndAlso changeCell.Trim.Length > 0) Then
                returnIndexDesc = returnIndexDesc & "(종전의 " & changeCell.Trim & ")"
            End If

        End If

        Return returnIndexDesc

    End Function

    ''' <summary>
    ''' Wraps getCellIndexFullDesc, which is asked to separate lines with "&lt;BR&gt;". For a
    ''' non-index part whose text contains spaces, all spaces are removed when every
    ''' "&lt;BR&gt;"-separated line passes UtilString.hasOnlySingleChars; the markers are then
    ''' replaced by newLineChar. Example with default arguments: "A B&lt;BR&gt;C D" whose lines both
    ''' pass becomes "AB&lt;BR&gt;CD" and then "AB CD".
    ''' </summary>
    Public Shared Function getCellIndexDesc(pLaw As LawPart, Optional ByRef contextType As LawCommonCd.ContextType = Nothing, Optional isContainsContents As Boolean = True, Optional newLineChar As String = " ") As String
        Dim returnIndexDesc As String = ""
        Try
            returnIndexDesc = getCellIndexFullDesc(pLaw, contextType, isContainsContents, "<BR>").Trim

            If returnIndexDesc.Contains(" ") AndAlso pLaw.m_ctxt_type <> LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_ctxt_type <> LawCommonCd.ContextType.UnformalIndexCode Then
                Dim hasTripleSpacing As Boolean = False
                For Each pStep As String In UtilString.split(returnIndexDesc, "<BR>", False)
                    If UtilString.hasOnlySingleChars(pStep) = False Then
                        hasTripleSpacing = True
                        Exit For
                    End If
                Next

                If hasTripleSpacing = False Then
                    returnIndexDesc = returnIndexDesc.Replace(" ", "")
                End If
            End If

            If returnIndexDesc.Contains("<BR>") Then
                returnIndexDesc = returnIndexDesc.Replace("<BR>", newLineChar)
            End If
        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return returnIndexDesc
    End Function

    ''' <summary>
    ''' Returns the raw description of one part: an index part gives IndexParser.getLawIndexDesc, a
    ''' title-type NoSymbolCode part gives "제목", any other non-cell part gives its own text, and a
    ''' cell is assembled from its children as below. contextType is first set to the part's own
    ''' type and then follows the children read.
    ''' </summary>
    Public Shared Function getCellIndexFullDesc(ByVal pLaw As LawPart, ByRef contextType As LawCommonCd.ContextType, ByVal isContainsContents As Boolean, newLineChar As String) As String
        Try
            contextType = pLaw.m_ctxt_type

            Dim returnIndexDesc As String = ""

            If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                Return IndexParser.getLawIndexDesc(pLaw, False, False)
            ElseIf pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                Dim isColSpan As Boolean = CType(pLaw, LawTbCell).IsColSpan

                Dim tableContents As String = ""
                Dim childIndexLaw As String = ""


                Dim pContentsList As New List(Of LawPart)
                Dim pAddContentsList As New List(Of String)
                If pLaw.m_child_list IsNot Nothing Then
                    For Each pChildCell As LawPart In pLaw.m_child_list
                        ' Index children: a formal index carrying m_cell_uppr_indx is written as
                        ' that upper index followed by its symbol, IndexParser.getIndexSymbolDesc
                        ' when the cell has no table above it and m_indx_symb otherwise, each
                        ' piece added only if the text built so far does not already end with it.
                        If pChildCell.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or pChildCell.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                            contextType = pChildCell.m_ctxt_type

                            If pChildCell.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pChildCell.m_cell_uppr_indx IsNot Nothing AndAlso pChildCell.m_cell_uppr_indx.Trim.Length > 0 Then
                                If childIndexLaw.Trim.EndsWith(pChildCell.m_cell_uppr_indx.Trim) = False Then
                                    childIndexLaw &= pChildCell.m_cell_uppr_indx.Trim
                                End If


                                If pChildCell.m_ctxt_cont.Trim.Length > 0 AndAlso childIndexLaw.Trim.EndsWith(pChildCell.m_ctxt_cont.Trim) = False Then

                                    If pChildCell.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso hasTablePart(pLaw) = False Then
                                        childIndexLaw &= IndexParser.getIndexSymbolDesc(pChildCell, -1, -1)
                                    Else
                                        childIndexLaw &= pChildCell.m_indx_symb
                                    End If

                                End If

                                tableContents &= childIndexLaw

                            Else

                                ' Other index children use their full index description; in a cell
                                ' with a PART_REVT diff, or for a child with m_is_exist_ori,
                                ' distinct descriptions are collected for the range form below,
                                ' and otherwise only an unformal index is appended directly.
                                childIndexLaw = IndexParser.getLawIndexDesc(pChildCell, False, False)
                                If DiffUtils.hasDiffType(pLaw, LawRevPartType.PART_REVT) OrElse pChildCell.m_is_exist_ori Then
                                    If pAddContentsList.Contains(childIndexLaw) = False Then
                                        pContentsList.Add(pChildCell)
                                        pAddContentsList.Add(childIndexLaw)
                                    End If
                                ElseIf pChildCell.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                                    tableContents &= childIndexLaw
                                End If
                            End If

                            ' The first index child that yields text ends the scan, so later
                            ' children of the cell are ignored.
                            If tableContents.Trim.Length > 0 Then
                                Exit For
                            End If

                        ElseIf pChildCell.m_ctxt_type <> LawCommonCd.ContextType.CellCode AndAlso pChildCell.m_ctxt_type <> LawCommonCd.ContextType.TableCode Then

                            contextType = pChildCell.m_ctxt_type
                            ' Plain content is added only when isContainsContents: double spaces
                            ' are collapsed, leading TABLE_HEADER_INDEX_REMOVAL characters
                            ' removed, a parenthesised text attached with no separator and any
                            ' other text joined by newLineChar. Example: "Fee" then "(x)" gives
                            ' "Fee(x)", while "Fee" then "Rate" gives "Fee" + newLineChar +
                            ' "Rate".
                            If isContainsContents Then

                                contextType = pChildCell.m_ctxt_type
                                Dim findStr As String = pChildCell.m_ctxt_cont.Trim
                                Dim addStr As String = UtilString.TrimDblSpace(findStr)

                                Dim removeStr As String = UtilString.getStartsChar(addStr, SymbolDefined.TABLE_HEADER_INDEX_REMOVAL)
                                If removeStr.Length > 0 Then
                                    addStr = UtilString.ReplaceFirst(addStr, removeStr, "", 0)
                                End If

                                If addStr.Length > 0 Then
                                    If addStr.Trim.StartsWith("(") AndAlso addStr.Trim.EndsWith(")") Then
                                        tableContents = tableContents.Trim & addStr
                                    ElseIf tableContents.Trim.Length > 0 Then
                                        tableContents = tableContents.Trim & newLineChar & addStr
                                    Else
                                        tableContents = addStr
                                    End If
                                End If

                                If tableContents.Trim.Length > 0 Then
                                    tableContents = tableContents.Trim
                                End If

                            End If

                        End If
                    Next
                End If

                ' Collected revision descriptions replace the text built so far: the first one is
                ' taken, as its index description for a formal index or else its symbol
                ' description when present, and with 2 or with 3 or more entries it is joined to
                ' the second or to the last using the ConnectLastAnd or ConnectFrom/ConnectUntil
                ' markers, as in getCellIndexDesc(list).
                If pContentsList.Count > 0 Then
                    If pContentsList(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        tableContents = IndexParser.getLawIndexDesc(pContentsList(0), False, False)
                    ElseIf Not pContentsList(0).m_indx_symb_desc Is Nothing AndAlso pContentsList(0).m_indx_symb_desc.Trim.Length > 0 Then
                        tableContents = pContentsList(0).m_indx_symb_desc
                    Else
                        tableContents = IndexParser.getLawIndexDesc(pContentsList(0), False, False)
                    End If
                End If

                If pContentsList.Count >= 3 Then

                    tableContents = tableContents & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom & " " & IndexParser.getLawIndexDesc(pContentsList(pContentsList.Count - 1), False, False).Trim & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil

                ElseIf pContentsList.Count = 2 Then
                    tableContents = tableContents & " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd & " " & IndexParser.getLawIndexDesc(pContentsList(1), False, False)
                End If

                Return tableContents

            ElseIf pLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso pLaw.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
                Return "제목"
            Else
                Return pLaw.m_ctxt_cont
            End If

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' 동일한 색인을 찾는다. 
    ''' </summary>
    Public Shared Function findSameIndexDesc(ByVal pLaw As LawPart, IndexDesc As String, findParent As Boolean, findChild As Boolean) As Boolean

        ' Reports whether IndexDesc equals the description of an index part directly under a cell
        ' related to pLaw. With findChild the descendant cells are searched, with findParent the
        ' ancestor cells up to the first non-cell parent, and each recursive call searches one
        ' direction only. Matching is an exact string comparison with getCellIndexDesc run without
        ' contents.
        Dim contextType As LawCommonCd.ContextType

        Dim isFindChild As Boolean = False
        Dim findStr As String = ""

        If pLaw Is Nothing Then
            Return False
        End If

        If findChild Then
            If pLaw.m_child_list IsNot Nothing AndAlso pLaw.m_child_list.Count > 0 Then

                For Each childLaw As LawPart In pLaw.m_child_list

                    If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        isFindChild = findSameIndexDesc(childLaw, IndexDesc, False, True)
                        If isFindChild = True Then
                            Return True
                        End If
                    End If

                Next
            End If
        End If

        ' The ancestor search climbs only while the parent is a cell, and its answer replaces any
        ' earlier result.
        If findParent Then
            If pLaw.m_pppp_lawi IsNot Nothing Then
                If pLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    isFindChild = findSameIndexDesc(pLaw.m_pppp_lawi, IndexDesc, True, False)
                ElseIf isFindChild = True Then
                    Return True
                End If
            End If
        End If

        ' A part's own index children are compared only when at most one direction was asked for,
        ' which holds in every recursive call; a top-level call with both flags checks the
        ' relatives but not pLaw itself.
        If findChild = False OrElse findParent = False Then

            For Each childLaw As LawPart In pLaw.m_child_list
                If childLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    findStr = getCellIndexDesc(childLaw, contextType, False)
                    If IndexDesc.Equals(findStr) Then
                        Return True
                    End If
                End If
            Next

        End If

        Return isFindChild

    End Function

    ''' <summary>
    ''' Returns the direct child cells whose runtime type is exactly LawTbCell, in list order. With
    ''' containsChild each cell is followed by all of its descendant cells, parent before children;
    ''' with needOnlyFisrtCell the scan stops after the first cell, though its descendants are still
    ''' added when containsChild is set. Never returns Nothing: missing or empty input gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function getChildCellList(ByVal plaw As LawPart, Optional ByVal containsChild As Boolean = False, Optional ByVal needOnlyFisrtCell As Boolean = False) As List(Of LawTbCell)
        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return New List(Of LawTbCell)
        End If

        Dim retCellList As New List(Of LawTbCell)

        For Each childLaw As LawPart In plaw.m_child_list
            If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso childLaw.GetType().ToString() = GetType(LawTbCell).ToString() Then
                retCellList.Add(childLaw)
                If containsChild Then
                    Dim childCellList As List(Of LawTbCell) = getChildCellList(childLaw, True)
                    retCellList.AddRange(childCellList)
                End If

                If needOnlyFisrtCell Then
                    Exit For
                End If

            End If
        Next

        Return retCellList

    End Function

    ''' <summary>
    ''' Finds the first content part inside the table holding plaw: a cell child returns its first
    ''' non-cell child, a cell holding only child cells is passed over, and a child that is not a
    ''' cell, or a cell whose child list is Nothing, is returned itself. Nothing when plaw is not in
    ''' a table or nothing qualifies.
    ''' </summary>
    Public Shared Function getTableFilsChildContents(ByVal plaw As LawPart) As LawPart
        Dim pTbl As LawTb = getTablePart(plaw)
        If pTbl Is Nothing Then
            Return Nothing
        End If
        Dim returnLaw As LawPart = Nothing
        If pTbl.m_child_list IsNot Nothing AndAlso pTbl.m_child_list.Count > 0 Then

            For Each childLaw As LawPart In pTbl.m_child_list

                If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode _
                       AndAlso childLaw.m_child_list IsNot Nothing Then

                    For Each subChildLaw As LawPart In childLaw.m_child_list
                        If subChildLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                            Return subChildLaw
                        End If
                    Next

                Else
                    returnLaw = childLaw
                    Exit For
                End If

            Next

        End If

        Return returnLaw

    End Function


    ''' <summary>
    ''' Collects, depth first and in document order, every descendant of plaw that is neither a
    ''' table nor a cell; tables and cells are descended into but not listed. A cell whose column
    ''' exceeds toSubNo ends the scan of its level, so toSubNo 0 keeps only column-0 content, the
    ''' default keeps columns up to 100, and a negative value disables the limit. Returns Nothing
    ''' for a part without children.
    ''' </summary>
    Public Shared Function getChildContentsList(ByVal plaw As LawPart, Optional ByVal toSubNo As Integer = 100, Optional containsChildContents As Boolean = False) As List(Of LawPart)

        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return Nothing
        End If

        Dim pChildList As New List(Of LawPart)

        For Each childLaw As LawPart In plaw.m_child_list
            If childLaw.m_ctxt_type <> LawCommonCd.ContextType.TableCode And childLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                pChildList.Add(childLaw)
            End If

            If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If childLaw.m_item_sno > toSubNo And toSubNo >= 0 Then
                    Exit For
                End If

                ' Recursion happens only into children that have children, so a Nothing result
                ' never reaches AddRange.
                If childLaw.m_child_list IsNot Nothing AndAlso childLaw.m_child_list.Count > 0 Then
                    pChildList.AddRange(getChildContentsList(childLaw, toSubNo, containsChildContents))
                End If
            ElseIf childLaw.m_child_list IsNot Nothing AndAlso childLaw.m_child_list.Count > 0 Then
                pChildList.AddRange(getChildContentsList(childLaw, toSubNo, containsChildContents))
            End If
        Next

        Return pChildList

    End Function

    ''' <summary>
    ''' Returns the first direct child cell. With viewChildContents it looks inside: if that cell's
    ''' first child is a cell the search continues there, if it is content the cell itself is
    ''' returned, and a cell without children is passed over for the next sibling. Nothing when no
    ''' cell qualifies.
    ''' </summary>
    Public Shared Function firstChildCellLaw(plaw As LawPart, Optional ByVal viewChildContents As Boolean = False) As LawTbCell
        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return Nothing
        End If

        For Each childLaw As LawPart In plaw.m_child_list

            If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If viewChildContents = False Then
                    Return childLaw
                ElseIf childLaw.m_child_list IsNot Nothing AndAlso childLaw.m_child_list.Count > 0 Then
                    For Each childCellContent As LawPart In childLaw.m_child_list
                        If childCellContent.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                            Return firstChildCellLaw(childCellContent, viewChildContents)
                        Else
                            Return childLaw
                        End If
                    Next

                End If
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' For an index part, reports whether a related cell's first content is an index of the same
    ''' m_indx_type: first the list from getParentLawList(False, True) of the holding cell is walked
    ''' from its last entry toward the first, stopping at the table, then every cell below the part
    ''' is checked. Non-index parts give False. The part must lie in an exact LawTbCell, since
    ''' header_cell is used without a check.
    ''' </summary>
    Public Shared Function hasSameIndexInRow(pLawPart As LawPart) As Boolean
        If pLawPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode Then
            Return False
        End If
        Dim header_cell As LawTbCell = TableCellUtils.getCellPart(pLawPart)
        For parentIndex As Integer = header_cell.getParentLawList(False, True).Count - 1 To 0 Step -1
            Dim pCellLaw As LawPart = header_cell.getParentLawList(False, True).Item(parentIndex)

            If pCellLaw.Equals(pLawPart) Then
                Continue For
            End If

            If pCellLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                Dim searchLaw As LawPart = firstChildContentsLaw(pCellLaw)
                If searchLaw IsNot Nothing AndAlso searchLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    If searchLaw.m_indx_type = pLawPart.m_indx_type Then
                        Return True
                    End If
                End If
            ElseIf pCellLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                Exit For
            End If
        Next

        Dim pChildList As New List(Of LawPart)
        getAllChildCellList(pChildList, pLawPart, LawCommonCd.ContextType.CellCode)
        For Each stepCell As LawPart In pChildList
            Dim searchLaw As LawPart = firstChildContentsLaw(stepCell)
            If searchLaw IsNot Nothing AndAlso searchLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                If searchLaw.m_indx_type = pLawPart.m_indx_type Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Appends every descendant of plaw in preorder to childPartList, or only those of contextType
    ''' when one other than Null is given, skipping parts already present. The list is filled in
    ''' place; a Nothing list is replaced by a new list local to this call.
    ''' </summary>
    Public Shared Sub getAllChildCellList(ByVal childPartList As List(Of LawPart), ByRef plaw As LawPart, Optional ByVal contextType As LawCommonCd.ContextType = LawCommonCd.ContextType.Null)
        If childPartList Is Nothing Then
            childPartList = New List(Of LawPart)
        End If

        For Each childLaw As LawPart In plaw.m_child_list
            If contextType = LawCommonCd.ContextType.Null Or contextType = childLaw.m_ctxt_type Then
                If childPartList.Contains(childLaw) = False Then
                    childPartList.Add(childLaw)
                End If
            End If

            getAllChildCellList(childPartList, childLaw, contextType)
        Next

    End Sub

    ''' <summary>
    ''' Depth-first search for the first child that is neither a cell nor a table; with seekChild
    ''' each cell or table child is searched before its next sibling is looked at, without it only
    ''' direct children count. Nothing when none is found.
    ''' </summary>
    Public Shared Function firstChildContentsLaw(plaw As LawPart, Optional ByVal seekChild As Boolean = True) As LawPart
        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return Nothing
        End If

        For Each childLaw As LawPart In plaw.m_child_list

            If childLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode And childLaw.m_ctxt_type <> LawCommonCd.ContextType.TableCode Then
                Return childLaw
            End If


            If seekChild Then
                Dim returnLaw As LawPart = firstChildContentsLaw(childLaw)
                If returnLaw IsNot Nothing Then
                    Return returnLaw
                End If

            End If


        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Counterpart of firstChildContentsLaw: walks all children in order and keeps the latest
    ''' content part, where a cell or table child contributes its own last content found
    ''' recursively. The result is the last content in document order, or Nothing.
    ''' </summary>
    Public Shared Function lastContentsPart(plaw As LawPart) As LawPart
        Dim returnPart As LawPart = Nothing
        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return Nothing
        End If

        For Each childLaw As LawPart In plaw.m_child_list

            If childLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode And childLaw.m_ctxt_type <> LawCommonCd.ContextType.TableCode Then
                returnPart = childLaw
            Else
                Dim pContents As LawPart = lastContentsPart(childLaw)
                If pContents IsNot Nothing Then
                    returnPart = pContents
                End If
            End If

        Next

        Return returnPart

    End Function

#Region " Table Cell Search "

    ''' <summary>
    ''' Locates a cell by row and column in the table holding plaw: the row cell is the table child
    ''' with that row number, column 0 returns it directly, and higher columns follow its chain of
    ''' first child cells through getSubChildCellPart.
    ''' </summary>
    Public Shared Function getCellIndexPart(ByVal plaw As LawPart, row As Integer, ByVal column As Integer) As LawTbCell

        Dim pRowCell As LawTbCell = getRowCellPart(plaw, row)

        If pRowCell Is Nothing Then
            Return Nothing
        End If

        If column = 0 Then
            Return pRowCell
        End If

        Return getSubChildCellPart(pRowCell, column)

    End Function

    ''' <summary>
    ''' Finds the cell in plaw's column in the nearest earlier row: the table's children are scanned
    ''' from the last one upward, and the first row cell above plaw's row that holds a cell in that
    ''' column wins. Nothing when plaw is not in a table or no earlier row has such a cell.
    ''' </summary>
    Public Shared Function getPrevCellPart(ByVal plaw As LawPart) As LawTbCell

        Try


            Dim pTbl As LawTb = getTablePart(plaw)
            If pTbl Is Nothing Then
                Return Nothing
            End If

            For rowIdx As Integer = pTbl.m_child_list.Count - 1 To 0 Step -1

                Dim srcCell As LawPart = pTbl.m_child_list(rowIdx)
                If srcCell.m_item_mno < plaw.m_item_mno Then

                    ' The row cell's own row number is passed, so the row cell itself matches when
                    ' plaw lies in column 0.
                    Dim returnCell As LawPart = getChildCellIndexPart(srcCell, srcCell.m_item_mno, plaw.m_item_sno, False)
                    If returnCell IsNot Nothing Then
                        Return returnCell
                    End If

                End If

            Next

        Catch ex As ThreadInterruptedException
        Catch ex1 As ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function


    '' 색인과 하위 색인 반환 
    Public Shared Function getCellIndexPart(ByVal pTable As LawTb, ByVal row As Integer, ByVal column As Integer) As LawTbCell

        For rowIdx As Integer = pTable.m_child_list.Count - 1 To 0 Step -1
            If pTable.m_child_list.Count > rowIdx Then
                Dim _lawPart As LawTbCell = getChildCellIndexPart(pTable.m_child_list(rowIdx), row, column)
                If _lawPart IsNot Nothing Then
                    Return _lawPart
                End If
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns plaw itself when it is a cell at (row, column); otherwise searches its child cells
    ''' whose column is at most column, returning one whose column equals it, else searching the
    ''' children of each such cell. The row takes part only in the self-check at the start of each
    ''' call, while cells met in the loop are matched on column alone; seekTopDown is just passed
    ''' along.
    ''' </summary>
    Public Shared Function getChildCellIndexPart(ByVal plaw As LawPart, row As Integer, column As Integer, Optional ByVal seekTopDown As Boolean = True) As LawTbCell

        Try

            If plaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso _
               CType(plaw, LawTbCell).m_item_mno = row AndAlso _
                   CType(plaw, LawTbCell).m_item_sno = column Then
                Return plaw
            End If

            Dim pOldChildLaw As LawPart
            For rowIndex As Integer = 0 To plaw.m_child_list.Count - 1

                pOldChildLaw = Nothing
                If rowIndex <> 0 Then
                    pOldChildLaw = plaw.m_child_list(rowIndex)
                Else
                    pOldChildLaw = plaw.m_child_list(rowIndex)
                End If

                ' Only child cells at or left of the wanted column are explored, because a cell's
                ' descendants lie in columns further right.
                If pOldChildLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso _
                    CType(pOldChildLaw, LawTbCell).m_item_sno <= column Then

                    If CType(pOldChildLaw, LawTbCell).m_item_sno = column Then
                        Return pOldChildLaw
                    End If

                    If pOldChildLaw.m_child_list IsNot Nothing Then
                        For Each oldChildLaw As LawPart In pOldChildLaw.m_child_list

                            Dim returnOldCell As LawTbCell = getChildCellIndexPart(oldChildLaw, row, column, seekTopDown)
                            If returnOldCell IsNot Nothing Then
                                Return returnOldCell
                            End If

                        Next
                    End If


                End If

            Next

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function


    ''' <summary>
    ''' Returns the first direct table child cell whose row number is idxno; a row that has no
    ''' column-0 cell among the table's children is not found.
    ''' </summary>
    Public Shared Function getRowCellPart(ByVal plaw As LawPart, ByVal idxno As Integer) As LawTbCell

        Dim pTbl As LawTb = getTablePart(plaw)

        If pTbl Is Nothing Then
            Return Nothing
        End If

        For Each childLaw As LawPart In pTbl.m_child_list

            If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If CType(childLaw, LawTbCell).m_item_mno = idxno Then
                    Return childLaw
                End If
            End If

        Next

        Return Nothing

    End Function


    ''' <summary>
    ''' Follows the chain of first child cells: at each level the first child cell decides, being
    ''' returned when its column equals subno, descended into when smaller and giving Nothing when
    ''' larger. Example: from a row cell whose first child cell is in column 1 and whose first
    ''' grandchild cell is in column 2, subno 2 returns the grandchild. Non-cell children before it
    ''' are skipped.
    ''' </summary>
    Public Shared Function getSubChildCellPart(ByVal plaw As LawPart, ByVal subno As Integer) As LawTbCell
        If plaw Is Nothing OrElse plaw.m_child_list Is Nothing OrElse plaw.m_child_list.Count = 0 Then
            Return Nothing
        End If

        For Each oldChildLaw As LawPart In plaw.m_child_list
            If oldChildLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If CType(oldChildLaw, LawTbCell).m_item_sno = subno Then
                    Return oldChildLaw
                ElseIf CType(oldChildLaw, LawTbCell).m_item_sno < subno Then
                    Return getSubChildCellPart(oldChildLaw, subno)
                Else
                    Return Nothing
                End If
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Finds the cell in column subno on plaw's row through getCellIndexPart on the table. If none
    ''' is found and subno is not right of plaw, the list from plaw.getParentLawList(True, True) is
    ''' walked from its last entry back to the table, and the last cell met there in column subno is
    ''' taken.
    ''' </summary>
    Public Shared Function getParentCellLaw(ByVal plaw As LawPart, ByVal subno As Integer) As LawTbCell

        Dim pTbl As LawTb = getTablePart(plaw)
        If pTbl Is Nothing Then
            Return Nothing
        End If

        Dim returnCell As LawPart = getCellIndexPart(pTbl, plaw.m_item_mno, subno)

        If returnCell Is Nothing AndAlso subno <= plaw.m_item_sno Then
            Dim parentParts As List(Of LawPart) = plaw.getParentLawList(True, True)
            For j As Integer = parentParts.Count - 1 To 0 Step -1
                Dim findCell As LawPart = parentParts(j)

                If findCell.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso findCell.m_item_sno = subno Then
                    returnCell = findCell
                End If

                If findCell.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                    Exit For
                End If
            Next
        End If

        Return returnCell

    End Function

    ''' <summary>
    ''' True outside cells, in column 0, and when the parent has a single child or no content
    ''' children; otherwise True only when one of the parent's non-cell children has an m_conn_lawi
    ''' counterpart.
    ''' </summary>
    Public Shared Function hasParentCellConnection(ByVal plaw As LawPart) As Boolean
        Dim pCell As LawTbCell = getCellPart(plaw)
        If pCell Is Nothing Then
            Return True
        End If

        If pCell.m_item_sno = 0 Then
            Return True
        End If

        If pCell.m_pppp_lawi IsNot Nothing AndAlso pCell.m_pppp_lawi.m_child_list.Count > 1 Then
            Dim pChildList As New List(Of LawPart)
            For Each cc As LawPart In pCell.m_pppp_lawi.m_child_list
                If cc.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                    pChildList.Add(cc)
                End If
            Next
            If pChildList IsNot Nothing AndAlso pChildList.Count > 0 Then
                For Each pChild As LawPart In pChildList
                    If pChild.m_conn_lawi IsNot Nothing Then
                        Return True
                    End If
                Next

                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' 빈행인지 확인
    ''' </summary>
    Public Shared Function isBlankCell(ByVal pLaw As LawPart) As Boolean

        ' Decides whether a cell has no content of its own. Anything that is not an exact
        ' LawTbCell counts as blank, and the cell is examined through getCellPart. The result is
        ' False only when the cell has a non-cell child; every path after that check, the column
        ' tests included, ends in True.
        Try
            If pLaw Is Nothing OrElse pLaw.GetType().ToString() <> GetType(LawTbCell).ToString() Then
                Return True
            End If

            Dim pCell As LawTbCell = getCellPart(pLaw)
            If pCell Is Nothing Then
                Return True
            End If

            For Each pChild As LawPart In pCell.m_child_list
                If pChild.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                    Return False
                End If
            Next

            If pLaw.m_item_sno > 0 Then
                Dim pTbl As LawTb = getTablePart(pLaw)
                If pTbl Is Nothing Then
                    Return True
                End If

                Dim pFirstCell As LawPart = getSubChildCellPart(pTbl.m_child_list(0), pLaw.m_item_sno)
                If pFirstCell Is Nothing Then
                    Return True
                End If

                For Each pChild As LawPart In pTbl.m_child_list
                    If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso pChild.m_item_sno > 0 Then
                        Return True
                    End If
                Next

                '''' 빈셀이지만 아무런 내용이 없는경우 
                For Each pChild As LawPart In pTbl.m_child_list
                    If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso
                        pChild.m_item_mno = pLaw.m_item_mno AndAlso getChildContentsCount(pChild) > 0 Then
                        '' 하위색인이 있음. 
                    ElseIf pChild.m_item_mno > pLaw.m_item_mno Then
                        Return True
                    End If
                Next

            End If

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return True

    End Function

    ''' <summary>
    ''' 하위 셀의 개수
    ''' </summary>
    Public Shared Function getChildCellCount(ByVal pLaw As LawPart) As Integer
        ' Counts the direct CellCode children of a table or cell; for any other part the enclosing
        ' cell found by getCellPart is counted instead. 0 for Nothing or when no cell encloses the
        ' part. Example: a row cell holding one child cell and two text parts gives 1.
        Dim pCellCount As Integer = 0

        If pLaw Is Nothing Then
            Return pCellCount
        End If

        Dim checkTbl As LawPart = pLaw

        If pLaw.m_ctxt_type <> LawCommonCd.ContextType.TableCode AndAlso pLaw.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
            checkTbl = getCellPart(pLaw)
        End If

        If checkTbl IsNot Nothing AndAlso checkTbl.m_child_list IsNot Nothing Then
            For Each pCellPart As LawPart In checkTbl.m_child_list
                If pCellPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    pCellCount = pCellCount + 1
                End If
            Next
        End If

        Return pCellCount
    End Function

    ''' <summary>
    ''' Returns the RowSpan of the cell enclosing pLaw; pLaw must lie in an exact LawTbCell, since
    ''' the found cell is used without a check.
    ''' </summary>
    Public Shared Function getChildRowCount(ByVal pLaw As LawPart) As Integer

        If pLaw Is Nothing Then
            Return 0
        End If

        Dim pSeedCell As LawTbCell = getCellPart(pLaw)


        Return pSeedCell.RowSpan

    End Function

    ''' <summary>
    ''' 셀 내용의 개수
    ''' </summary>
    Public Shared Function getChildContentsCount(ByVal pLaw As LawPart) As Integer
        ' Counts the direct children of the enclosing cell that are not cells, so tables inside
        ' the cell count as content; 0 for Nothing or outside a cell.
        Dim pSeedCell As LawTbCell = getCellPart(pLaw)
        Dim pCellCount As Integer = 0
        If pLaw Is Nothing Then
            Return pCellCount
        End If

        If pSeedCell IsNot Nothing AndAlso pSeedCell.m_child_list IsNot Nothing Then
            For Each pCellPart As LawPart In pSeedCell.m_child_list
                If pCellPart.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                    pCellCount = pCellCount + 1
                End If
            Next
        End If

        Return pCellCount
    End Function

    ''' <summary>
    ''' 셀의 깊이
    ''' </summary>
    Public Shared Sub getChildCellDepth(pLaw As LawPart, ByRef cellDepth As Integer, Optional incBlankCell As Boolean = False)

        ' Adds to cellDepth the length of the cell chain starting at pLaw's cell: each level adds
        ' 1 when the cell is non-blank or incBlankCell is set, then only the first eligible child
        ' cell is followed. Example: a non-blank row cell with non-blank cells in columns 1 and 2
        ' beneath it adds 3.
        Dim pCell As LawTbCell = getCellPart(pLaw)

        If pLaw IsNot Nothing AndAlso pCell IsNot Nothing Then
            If incBlankCell Or isBlankCell(pCell) = False Then
                cellDepth = cellDepth + 1
            End If

            For Each pChild As LawPart In pCell.m_child_list
                If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode Then

                    ' Skipped child cells: one with m_is_curr False and a PART_REVT diff, or one
                    ' with m_is_curr True and a NEW_REVT diff; the next child cell is tried
                    ' instead.
                    If (pChild.m_is_curr = False And DiffUtils.hasDiffType(pChild, LawRevPartType.PART_REVT)) Or
                         (pChild.m_is_curr And DiffUtils.hasDiffType(pChild, LawRevPartType.NEW_REVT)) Then
                        Continue For
                    End If

                    getChildCellDepth(pChild, cellDepth, incBlankCell)

                    Exit For
                End If
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Requires a cell whose m_conn_lawi counterpart is a cell. True when the cell has at least two
    ''' child cells and at least one of them has neither m_is_diff nor m_has_child_diff set;
    ''' otherwise each child cell is tested the same way and any True is passed up.
    ''' </summary>
    Public Shared Function hasAllChildRowDevided(pLaw As LawPart) As Boolean
        Dim pCell As LawTbCell = getCellPart(pLaw)
        If pCell Is Nothing OrElse pCell.m_conn_lawi Is Nothing OrElse pCell.m_conn_lawi.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
            Return False
        End If

        Dim pChildList As List(Of LawTbCell) = getChildCellList(pCell)
        If pChildList.Count >= 2 Then
            ' 하위셀에 신구조문대비표에 변경이 있는지?? 
            Dim findChangedChildPart As Boolean = True
            For Each pChildCell As LawPart In pChildList
                If pChildCell IsNot Nothing AndAlso pChildCell.m_is_diff = False AndAlso pChildCell.m_has_child_diff = False Then
                    findChangedChildPart = False
                End If
            Next

            '' 변경이 없으면 종단위로 합한것으로 본다. 
            If findChangedChildPart = False Then
                Return True
            End If
        End If


        For Each pChild As LawPart In pCell.m_child_list
            If pChild IsNot Nothing AndAlso pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                If hasAllChildRowDevided(pChild) Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True when the cell's RowSpan differs from that of its m_conn_lawi counterpart, or when any
    ''' child cell answers True recursively. A cell without a cell counterpart answers False, so the
    ''' descent stops at it.
    ''' </summary>
    Public Shared Function hasChildCellDiffMerge(pLaw As LawPart) As Boolean
        Dim pCell As LawTbCell = getCellPart(pLaw)
        If pCell Is Nothing OrElse pCell.m_conn_lawi Is Nothing OrElse pCell.m_conn_lawi.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
            Return False
        End If

        If pCell.RowSpan <> CType(pCell.m_conn_lawi, LawTbCell).RowSpan Then
            Return True
        End If

        For Each pChild As LawPart In pCell.m_child_list
            If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                Dim hasMerge As Boolean = hasChildCellDiffMerge(pChild)
                If hasMerge Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Climbs to the root part, the one with no parent, and returns its m_is_prsl_comp flag; False
    ''' for Nothing.
    ''' </summary>
    Public Shared Function isEmpCompareTable(ByVal pLaw As LawPart) As Boolean
        If pLaw IsNot Nothing Then
            While pLaw IsNot Nothing
                If pLaw.m_pppp_lawi Is Nothing Then
                    Exit While
                End If
                pLaw = pLaw.m_pppp_lawi
            End While
            If pLaw IsNot Nothing Then
                Return pLaw.m_is_prsl_comp
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Selects in the editor the block of table cells spanning parentPart and its last descendant,
    ''' copies it to the clipboard and returns True when the clipboard then holds text. The last
    ''' descendant comes from DiffUtils.getLastChildPart, and its table position (m_tbl_row,
    ''' m_tbl_id, m_pos_list) decides which selection is made; when the copy leaves no text, the
    ''' editor's Copy is called and False is returned.
    ''' </summary>
    Public Shared Function GetMultiRowData(ByRef revHwpCtrl As LEHwpEdit, parentPart As LawPart) As Boolean
        GetMultiRowData = False
        Dim multiKeyData As String = ""
        Dim multiKeyText As String = ""

        multiKeyData = revHwpCtrl.UtilHwp.GetData(False)
        multiKeyText = revHwpCtrl.UtilHwp.GetText(False)

        Try

            Dim checkPosRow As Integer = 0
            Dim lastChildPart As LawPart = Nothing

            If parentPart.m_child_list IsNot Nothing AndAlso parentPart.m_child_list.Count <> 0 Then
                lastChildPart = DiffUtils.getLastChildPart(parentPart, 0)
            End If

            ' Descendant in a later table row: the block starts at parentPart's cell and is
            ' stretched down once per row of difference, e.g. 3 NextRowCell calls from row 2 to
            ' row 5.
            If lastChildPart IsNot Nothing AndAlso lastChildPart.m_tbl_row >= 0 AndAlso lastChildPart.m_tbl_row > parentPart.m_tbl_row Then
                '' 대상 끝위치 행 
                checkPosRow = lastChildPart.m_tbl_row - parentPart.m_tbl_row

                ' The clipboard is emptied first so that the emptiness test after CopyClip
                ' reflects this copy only.
                UtilContents.ClipboardClearData()

                revHwpCtrl.UtilHwp.SetPos(parentPart.m_pos_list, parentPart.m_pos_para, 0)
                revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                For checkIndex As Integer = 0 To checkPosRow - 1
                    revHwpCtrl.UtilHwp.NextRowCell()
                Next

            ElseIf lastChildPart IsNot Nothing AndAlso Not parentPart.m_tbl_id = lastChildPart.m_tbl_id Then
                ' Descendant in another table: the cursor moves to that table's stored position
                ' and the paragraph there is selected.
                Dim findTblpart As LawTb = getTablePart(lastChildPart)
                If findTblpart IsNot Nothing Then
                    revHwpCtrl.UtilHwp.SetPos(findTblpart.m_pos_lnum, findTblpart.m_pos_para, findTblpart.m_pos_posi)
                End If
                revHwpCtrl.UtilHwp.SelectPara()

            ElseIf lastChildPart IsNot Nothing AndAlso parentPart.m_pos_list > 0 AndAlso lastChildPart.m_pos_list > 0 Then
                ' row Id 가 0 인경우에는 
                If Not hasTablePart(parentPart) Then

                    ' Outside a table part the block begins at the first child and, when parent
                    ' and descendant lie in different lists, is stretched to the column end and a
                    ' page down.
                    Dim findFirstChildCell As LawPart = parentPart.m_child_list(0)
                    If findFirstChildCell IsNot Nothing Then
                        revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                        revHwpCtrl.UtilHwp.Cancel()
                        revHwpCtrl.UtilHwp.SetPos(findFirstChildCell.m_pos_list, findFirstChildCell.m_pos_para, 0)

                        If Not parentPart.m_pos_list = lastChildPart.m_pos_list Then
                            revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                            revHwpCtrl.UtilHwp.TableColEnd()
                            revHwpCtrl.UtilHwp.TableColPageDown()
                        End If

                    End If


                Else
                    ' Inside a table, when the last descendant belongs to another table, the last
                    ' direct child still in parentPart's table is used as the end instead.
                    Dim checkTblpart As LawPart = lastChildPart

                    If Not parentPart.m_tbl_id = lastChildPart.m_tbl_id Then
                        For ii As Integer = parentPart.m_child_list.Count - 1 To 0 Step -1
                            If parentPart.m_tbl_id = parentPart.m_child_list(ii).m_tbl_id Then
                                checkTblpart = parentPart.m_child_list(ii)
                                Exit For
                            End If
                        Next
                    End If

                    revHwpCtrl.UtilHwp.SetPos(parentPart.m_pos_list, parentPart.m_pos_para, 0)
                    revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()

                    ' Only when parentPart's row is above 0: the loop runs from 0 to the row
                    ' difference inclusive, so rows 2 to 4 give 3 NextRowCell calls before
                    ' TableColEnd; on the same row the block is stretched right one cell more than
                    ' the column difference.
                    If parentPart.m_tbl_row > 0 And checkTblpart.m_tbl_row > parentPart.m_tbl_row Then
                        For ir As Integer = 0 To checkTblpart.m_tbl_row - parentPart.m_tbl_row
                            revHwpCtrl.UtilHwp.NextRowCell()
                        Next
                        revHwpCtrl.UtilHwp.TableColEnd()

                    ElseIf parentPart.m_tbl_row > 0 And checkTblpart.m_tbl_row = parentPart.m_tbl_row And checkTblpart.m_tbl_col > parentPart.m_tbl_col Then
                        For ic As Integer = 0 To checkTblpart.m_tbl_col - parentPart.m_tbl_col
                            revHwpCtrl.UtilHwp.MoveTableRightCell()
                        Next
                    End If

                End If
            ElseIf firstChildCellLaw(parentPart) Is Nothing AndAlso parentPart.m_child_list IsNot Nothing AndAlso parentPart.m_child_list.Count > 0 Then

                ' 행범위 종내에서 머무르도록 아래 행사이에서 블록을 씌움 
                revHwpCtrl.UtilHwp.SetPos(parentPart.m_child_list(0).m_pos_list, parentPart.m_child_list(0).m_pos_para, 0)
                revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
            Else
                ' Default selection: the current cell stretched to the column end.
                revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                revHwpCtrl.UtilHwp.TableColEnd()
            End If

            revHwpCtrl.UtilHwp.CopyClip()
            GetMultiRowData = True

            ' An empty clipboard means the block copy produced no text: the plain Copy command is
            ' used instead and False is returned.
            If Clipboard.GetText Is Nothing OrElse Clipboard.GetText.Length = 0 Then
                revHwpCtrl.UtilHwp.Copy()
                GetMultiRowData = False
            End If
        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Counts the cells in the given column under cellRootPart that are not marked m_is_new_yn, one
    ''' per cell, plus the cells in that same column found below each of them. For a table and
    ''' column 0 this is the number of row cells not marked new, because rebuilt rows only hold
    ''' cells of later columns: 4 row cells with 1 new give 3.
    ''' </summary>
    Public Shared Function getChildRowCount(cellRootPart As LawPart, column As Integer) As Integer
        Dim childRowCount As Integer = 0

        ' 행의 아래에 내용이 있을경우에 하위행 계산 
        If cellRootPart.m_child_list IsNot Nothing AndAlso cellRootPart.m_child_list.Count > 0 Then
            For Each pLaw As LawPart In cellRootPart.m_child_list
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso pLaw.m_item_sno = column AndAlso pLaw.m_is_new_yn = False Then
                    Dim cellPart As LawTbCell = pLaw
                    Dim childCellCount As Integer = getChildCellCount(pLaw)
                    If 0 And cellPart.ColSpan > 1 Then
                        childRowCount = childRowCount + cellPart.ColSpan
                    ElseIf 0 And childCellCount > 1 Then
                        childRowCount = childRowCount + childCellCount
                    Else
                        childRowCount = childRowCount + 1
                    End If

                    If pLaw.m_child_list IsNot Nothing Then
                        childRowCount = childRowCount + getChildRowCount(pLaw, column)
                    End If
                End If
            Next
        End If

        Return childRowCount
    End Function

    ''' <summary>
    ''' Selects and copies the rows of tablePart starting at (list, para, pos). The row count is the
    ''' number of row cells not marked new, or tablePart.RowCount when that is 0; the block is
    ''' stretched down count - 1 rows and then to the column end before CopyClip. If the clipboard
    ''' stays empty, the selection is made again from the same start with the column end taken
    ''' first.
    ''' </summary>
    Public Shared Function GetMultiRowData(ByRef revHwpCtrl As LEHwpEdit, list As Integer, para As Integer, pos As Integer, tablePart As LawTb) As String
        GetMultiRowData = ""
        Dim multiKeyData As String = ""
        Dim multiKeyText As String = ""

        Try
            Dim sourList As Integer, sourPara As Integer, sourPosi As Integer

            Dim checkRowCount As Integer = getChildRowCount(tablePart, 0)
            If checkRowCount = 0 Then
                checkRowCount = tablePart.RowCount
            End If

            UtilContents.ClipboardClearData()

            revHwpCtrl.UtilHwp.SetPos(list, para, pos)
            revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)

            ' If the editor did not land on the requested list and paragraph, the selection is
            ' cancelled and the position retried at offset 0 of that paragraph.
            If Not list = sourList Or Not para = sourPara Then
                revHwpCtrl.UtilHwp.Cancel()
                revHwpCtrl.UtilHwp.SetPos(list, para, 0)
                revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)
            End If

            revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
            For ir As Integer = 1 To checkRowCount - 1
                revHwpCtrl.UtilHwp.NextRowCell()
            Next
            revHwpCtrl.UtilHwp.TableColEnd()
            revHwpCtrl.UtilHwp.CopyClip()

            If Clipboard.GetText Is Nothing OrElse Clipboard.GetText.Length = 0 Then
                checkRowCount = getChildRowCount(tablePart, 0)
                UtilContents.ClipboardClearData()
                revHwpCtrl.UtilHwp.SetPos(list, para, pos)
                revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                revHwpCtrl.UtilHwp.TableColEnd()
                For ir As Integer = 1 To checkRowCount - 1
                    revHwpCtrl.UtilHwp.NextRowCell()
                Next
                revHwpCtrl.UtilHwp.CopyClip()
            End If

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Copies a table block into a scratch LEHwpEdit and returns that document's data. From the
    ''' given position the cell block is stretched a page down, to the column end and one more row,
    ''' copied with CopyClip and pasted at the scratch paragraph end; if PasteClip fails, the
    ''' editor's own Copy and Paste are used. The scratch control is disposed in Finally, and on an
    ''' interruption the scratch document's initial data is returned.
    ''' </summary>
    Public Shared Function GetTableData(ByRef revHwpCtrl As LEHwpEdit, list As Integer, para As Integer, pos As Integer) As String
        Dim multiKeyData As String = ""
        Dim multiKeyText As String = ""

        Dim newHwp As New LEHwpEdit
        Dim newMultiKeyData As String = newHwp.UtilHwp.GetData(False)

        Try

            UtilContents.ClipboardClearData()

            revHwpCtrl.UtilHwp.SetPos(list, para, pos)

            revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
            revHwpCtrl.UtilHwp.TableColPageDown()

            revHwpCtrl.UtilHwp.TableColEnd()
            revHwpCtrl.UtilHwp.NextRowCell()
            revHwpCtrl.UtilHwp.CopyClip()

            newHwp.UtilHwp.MoveParaEnd()
            If newHwp.UtilHwp.PasteClip() = False Then
                revHwpCtrl.UtilHwp.Copy()
                newHwp.UtilHwp.Paste()
            End If

            newMultiKeyData = newHwp.UtilHwp.GetData(False)

            newHwp.UtilHwp.SelectAll()
            newHwp.UtilHwp.Copy()

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            newHwp.Dispose()
        End Try

        Return newMultiKeyData

    End Function

    ''' <summary>
    ''' Copies the row, or sub-rows, of cellPart from the given position and returns its data. The
    ''' block takes the cell, stretches to the column end and moves down one row for each child cell
    ''' in cellPart's own column. When that copy yields text, the editor's Copy and GetData(True)
    ''' give the result; otherwise the row is copied in pieces through scratch controls.
    ''' </summary>
    Public Shared Function GetRowData(ByRef revHwpCtrl As LEHwpEdit, cellPart As LawTbCell, list As Integer, para As Integer, pos As Integer, Optional cellDepth As Integer = -1) As String
        Dim newHwp As New LEHwpEdit
        Dim newMultiKeyData As String = ""

        Dim sourList As Integer
        Dim sourPara As Integer
        Dim sourPosi As Integer

        Dim nextList As Integer
        Dim nextPara As Integer
        Dim nextPosi As Integer

        Try

            UtilContents.ClipboardClearData()

            revHwpCtrl.UtilHwp.SetPos(list, para, pos)

            revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)

            If Not list = sourList Or Not para = sourPara Then
                revHwpCtrl.UtilHwp.Cancel()
                revHwpCtrl.UtilHwp.SetPos(list, para, 0)
                revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)
            End If

            revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
            revHwpCtrl.UtilHwp.TableColEnd()
            If Not cellPart.m_child_list Is Nothing AndAlso cellPart.m_child_list.Count > 0 Then

                Dim revRowCount As Integer = 0
                For Each childLaw As LawPart In cellPart.m_child_list
                    If childLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso childLaw.m_item_sno = cellPart.m_item_sno Then
                        revHwpCtrl.UtilHwp.NextRowCell()
                        revRowCount = revRowCount + 1
                    End If
                Next

            End If

            revHwpCtrl.UtilHwp.CopyClip()

            If Clipboard.GetText Is Nothing OrElse Clipboard.GetText.Length = 0 Then
                '### Max cell Count 예외 
                Dim newMultiKeyHwp As New LEHwpEdit

                ' Piecewise fallback: the block is grown cell by cell from the start; whenever a
                ' copy comes back empty, a block two cells shorter is copied and pasted into
                ' newMultiKeyHwp and the start moves to where the cursor stopped, and reaching the
                ' list of cellPart's last content part pastes the current block and ends the loop.
                Dim lastList As Integer = -1
                Dim lastPart As LawPart = lastContentsPart(cellPart)
                If Not lastPart Is Nothing Then
                    lastList = lastPart.m_pos_list
                End If

                revHwpCtrl.UtilHwp.SetPos(list, para, pos)
                revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)

                Try
                    Dim blockBeginPIndex As Integer = cellPart.m_item_sno
                    '' 마지막줄까지 인지를 체크 
                    Dim checkDivideCount As Integer = getTablePart(cellPart).ColCount
                    If checkDivideCount <= 0 Then
                        getChildCellDepth(cellPart, checkDivideCount)
                    End If

                    '' 분할되어 있는 행의 순차로 다음줄을 복사한다 .

                    For columnIndex As Integer = cellPart.m_item_sno To checkDivideCount + 1
                        revHwpCtrl.UtilHwp.SetPos(sourList, sourPara, sourPosi)
                        revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()

                        ' NextCell(True) runs columnIndex - blockBeginPIndex - 1 times: with the
                        ' block starting at column 1 and columnIndex 4 that is 2 moves, while the
                        ' shorter retry below, bounded by columnIndex - 3, makes none.
                        For ii As Integer = blockBeginPIndex + 1 To columnIndex - 1
                            revHwpCtrl.UtilHwp.NextCell(True)
                        Next

                        revHwpCtrl.UtilHwp.CopyClip()
                        If Clipboard.GetText Is Nothing OrElse Clipboard.GetText.Length = 0 Then
                            revHwpCtrl.UtilHwp.GetPos(nextList, nextPara, nextPosi)
                            revHwpCtrl.UtilHwp.SetPos(sourList, sourPara, sourPosi)
                            revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()

                            For ii As Integer = blockBeginPIndex + 1 To columnIndex - 3
                                revHwpCtrl.UtilHwp.NextCell(True)
                            Next
                            revHwpCtrl.UtilHwp.CopyClip()

                            If newMultiKeyHwp.UtilHwp.PasteClip() = False Then
                                revHwpCtrl.UtilHwp.Copy()
                                newMultiKeyHwp.UtilHwp.Paste()
                            End If

                            revHwpCtrl.UtilHwp.SetPos(nextList, nextPara, nextPosi)

                            revHwpCtrl.UtilHwp.GetPos(sourList, sourPara, sourPosi)

                            blockBeginPIndex = columnIndex
                        Else
                            revHwpCtrl.UtilHwp.GetPos(nextList, nextPara, nextPosi)

                            If nextList = lastList Then
                                If (newMultiKeyHwp.UtilHwp.PasteClip() = False) Then
                                    revHwpCtrl.UtilHwp.Copy()
                                    newMultiKeyHwp.UtilHwp.Paste()
                                End If
                                Exit For
                            End If
                        End If
                    Next

                    ' The gathered pieces are copied from newMultiKeyHwp into newHwp here, before
                    ' newMultiKeyHwp is disposed in Finally.
                    newMultiKeyHwp.UtilHwp.SelectAll()
                    newMultiKeyHwp.UtilHwp.CopyClip()

                    newMultiKeyHwp.UtilHwp.Copy()

                    If newHwp.UtilHwp.PasteClip() = False Then
                        newHwp.UtilHwp.Paste()
                    End If
                Catch ex As Exception
                    Throw ex
                Finally
                    newMultiKeyHwp.Dispose()
                End Try

                ' Embedded objects in the assembled copy are set to be treated as characters
                ' before its data is read.
                newHwp.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

                newHwp.UtilHwp.SelectAll()
                newHwp.UtilHwp.Copy()
                newMultiKeyData = newHwp.UtilHwp.GetData(False)

            Else
                revHwpCtrl.UtilHwp.Copy()
                newMultiKeyData = revHwpCtrl.UtilHwp.GetData(True)
            End If
        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            newHwp.Dispose()
        End Try

        Return newMultiKeyData

    End Function

#Region " common "
    ''' <summary>
    ''' Cancels any selection, moves to the start of the given list and copies that cell block to
    ''' the cleared clipboard. The returned value is GetData(False) of the scratch control created
    ''' here, which is disposed in Finally.
    ''' </summary>
    Public Shared Function GetCellData(ByRef revHwpCtrl As LEHwpEdit, list As Integer, para As Integer, pos As Integer) As String
        Dim newHwp As New LEHwpEdit
        Dim newMultiKeyData As String = newHwp.UtilHwp.GetData(False)

        Try

            UtilContents.ClipboardClearData()

            revHwpCtrl.UtilHwp.Cancel()
            revHwpCtrl.UtilHwp.SetPos(list, 0, 0)
            revHwpCtrl.UtilHwp.TableCellBlock()
            revHwpCtrl.UtilHwp.CopyClip()
            newMultiKeyData = newHwp.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            newHwp.Dispose()
        End Try

        Return newMultiKeyData
    End Function
#End Region

    ''' <summary>
    ''' True when compPart is pPart's UpCell or LeftCell; both must be CellCode parts that cast to
    ''' LawTbCell, otherwise the answer is False.
    ''' </summary>
    Public Shared Function isNearByCell(pPart As LawPart, compPart As LawPart) As Boolean
        If pPart.m_ctxt_type <> LawCommonCd.ContextType.CellCode OrElse compPart.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
            Return False
        End If

        Dim pCell As LawTbCell
        Dim compCell As LawTbCell
        Try
            pCell = CType(pPart, LawTbCell)
            compCell = CType(compPart, LawTbCell)
        Catch ex As Exception
            Return False
        End Try

        If pCell.UpCell.Equals(compCell) Then
            Return True
        End If

        If pCell.LeftCell.Equals(compCell) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Removes the row cells of a table whose whole chain below is blank: a blank row cell goes
    ''' when every level beneath it holds exactly one blank child cell, down to a level with no
    ''' children. A blank cell with two child cells, or with one non-blank child, keeps its row.
    ''' </summary>
    Public Shared Sub RemoveBlankRow(innn_tbl_law_list As LawPart)
        If innn_tbl_law_list.m_child_list Is Nothing OrElse innn_tbl_law_list.m_child_list.Count < 1 Then
            Return
        End If

        ' Runs from the last index down so that RemoveAt does not shift rows not yet visited.
        For rowIdx As Integer = innn_tbl_law_list.m_child_list.Count - 1 To 0 Step -1
            Dim pRowCell As LawPart = Nothing
            pRowCell = innn_tbl_law_list.m_child_list(rowIdx)

            If pRowCell.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso isBlankCell(pRowCell) Then
                Dim isBlankRow As Boolean = False
                Dim pChildList As List(Of LawPart) = Nothing
                isBlankRow = True
                pChildList = pRowCell.m_child_list

                While pChildList IsNot Nothing AndAlso pChildList.Count > 0
                    If pChildList.Count = 1 AndAlso pChildList(0).m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso isBlankCell(pChildList(0)) Then
                        pChildList = pChildList(0).m_child_list
                    Else
                        isBlankRow = False
                        Exit While
                    End If
                End While

                If isBlankRow Then
                    innn_tbl_law_list.m_child_list.RemoveAt(rowIdx)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes column subno from the nesting under the given cells: a cell in that column is
    ''' detached from its parent and its children move up to that parent, their cells renumbered
    ''' from subno by updateChildCellSubNo; a cell left of subno is searched through its own child
    ''' cells, and a cell right of it ends the scan of this list. Errors are logged through
    ''' UtilLog.DateLog and not rethrown.
    ''' </summary>
    Public Shared Sub removeBlankColumn(pLawList As List(Of LawTbCell), subno As Integer)
        Try
            If pLawList Is Nothing OrElse pLawList.Count = 0 Then
                Return
            End If

            For cellIdx As Integer = 0 To pLawList.Count - 1
                Dim pCell As LawPart = pLawList(cellIdx)
                If pCell.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    If pCell.m_item_sno = subno Then
                        ' Example for subno 1 under a row cell: the column-1 cell C is removed,
                        ' C's column-2 child becomes a child of the row cell numbered 1, and that
                        ' child's column-3 cell becomes 2.
                        pCell.m_pppp_lawi.m_child_list.Remove(pCell)
                        If pCell.m_child_list IsNot Nothing Then
                            For Each pChild As LawPart In pCell.m_child_list
                                pChild.m_pppp_lawi = pCell.m_pppp_lawi
                                pCell.m_pppp_lawi.m_child_list.Add(pChild)
                                updateChildCellSubNo(pChild, pCell.m_item_sno)
                            Next
                        End If
                    Else
                        If pCell.m_item_sno > subno Then
                            Return
                        End If

                        Dim pChildCellList As New List(Of LawTbCell)
                        If pCell.m_child_list IsNot Nothing Then
                            For Each pChild As LawPart In pCell.m_child_list
                                If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                    pChildCellList.Add(pChild)
                                End If
                            Next
                        End If

                        removeBlankColumn(pChildCellList, subno)
                    End If
                End If
            Next
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives pPart column subno and each child cell, recursively, one more than its parent, so a
    ''' chain receives 1, 2, 3 and so on; non-cell parts are left unchanged.
    ''' </summary>
    Public Shared Sub updateChildCellSubNo(pPart As LawPart, subno As Integer)
        If pPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
            pPart.m_item_sno = subno
            If pPart.m_child_list IsNot Nothing Then
                For Each pChild As LawPart In pPart.m_child_list
                    If pChild.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                        updateChildCellSubNo(pChild, subno + 1)
                    End If
                Next
            End If
        End If
    End Sub

#Region " Convert Text To Table "

    ''' <summary>
    ''' 문자표 제거후 문자표로 변환 
    ''' </summary>
    Public Shared Function convertTextToTable(ByVal inHwpCtrl As LEHwpEdit, inText As String) As Boolean

        ' Reads text drawn with box-drawing symbols, builds the matching table in a scratch
        ' LEHwpEdit and inserts it into inHwpCtrl. Each line is either a border line, whose symbol
        ' positions become column boundaries, or a content line between vertical pipes; contents
        ' are written into cells, spans are derived by comparing neighbouring lines and applied
        ' with MergeCols and MergeRows, and an empty preceding paragraph is removed. Returns True
        ' when data was inserted; on error it logs the exception and input and returns False.
        Dim hwpCtrl As New LEHwpEdit
        Try

            ' 줄단위로 나눈다. 
            Dim lineArray As String() = inText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL,
                                                StringSplitOptions.RemoveEmptyEntries)

            ' 결과 리턴값 ( tableSymbolList, columnValueList, isCellRow )
            Dim rowList As New List(Of SortedList(Of Integer, String))
            ' rowList keeps one map per line from character position to text, the symbol found
            ' there for border lines or the cell text opening at that boundary for content lines;
            ' rowIsCellList marks border lines with True.
            Dim rowIsCellList As New List(Of Boolean)

            '각 행을 읽어서 테이블 심볼 찾는다. 
            Dim rowCount As Integer = 0
            ' Sorted, distinct character positions of all vertical borders seen so far; their
            ' count minus one is the number of table columns, and a position's index is the column
            ' it opens.
            Dim columnIndexList As New List(Of Integer)
            ' Map of the most recent border line, against which content lines and spaced border
            ' lines are aligned.
            Dim prevColumnList As New SortedList(Of Integer, String)
            For lineIndex As Integer = 0 To lineArray.Length - 1
                Dim lineStr As String = DirectCast(lineArray(lineIndex), String).Trim()
                Dim pipeCharCount As Integer
                ' containsCount counts all three variants of the vertical pipe; minus one, a value
                ' above 0 means at least two pipes and so at least one enclosed cell.
                pipeCharCount = containsCount(lineStr, TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) - 1

                ' A content line has two or more vertical pipes and none of the horizontal, up or
                ' down symbols.
                If pipeCharCount > 0 AndAlso contains(lineStr, TEXT_TABLE_SYMBOL_INDEX.HORIZONTAL_PIPE) = False AndAlso contains(lineStr, TEXT_TABLE_SYMBOL_INDEX.UP_PIPE) = False AndAlso contains(lineStr, TEXT_TABLE_SYMBOL_INDEX.DOWN_PIPE) = False Then
                    Dim idsx As Integer = 0
                    Dim rowSymbolList As New SortedList(Of Integer, String)
                    Dim splitList As String() = split(lineStr, TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE)
                    For Each pStr As String In splitList
                        ' Each piece is keyed by the border position in prevColumnList at idsx,
                        ' then idsx jumps to the next border whose symbol is a vertical, left,
                        ' right, down or plus pipe, so pieces line up with the boundaries of the
                        ' border line above. Example: boundaries at 0, 4 and 8 above, pieces " a "
                        ' and " b " get keys 0 and 4; without a border line above, pieces are
                        ' discarded.
                        If (prevColumnList.Count <> 0) Then
                            If rowSymbolList.ContainsKey(prevColumnList.Keys(idsx)) = False Then
                                rowSymbolList.Add(prevColumnList.Keys(idsx), pStr)
                            End If

                            For ii As Integer = idsx + 1 To prevColumnList.Count - 1
                                If (startsWith(prevColumnList(prevColumnList.Keys(ii)), TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) Or
                                   startsWith(prevColumnList(prevColumnList.Keys(ii)), TEXT_TABLE_SYMBOL_INDEX.LEFT_PIPE) Or
                                   startsWith(prevColumnList(prevColumnList.Keys(ii)), TEXT_TABLE_SYMBOL_INDEX.RIGHT_PIPE) Or
                                   startsWith(prevColumnList(prevColumnList.Keys(ii)), TEXT_TABLE_SYMBOL_INDEX.DOWN_PIPE) Or
                                   startsWith(prevColumnList(prevColumnList.Keys(ii)), TEXT_TABLE_SYMBOL_INDEX.PLUS_PIPE)) Then
                                    idsx = ii
                                    Exit For
                                End If
                            Next

                        End If

                    Next

                    rowList.Add(rowSymbolList)
                    rowIsCellList.Add(False)
                Else

                    Dim rowSymbolList As New SortedList(Of Integer, String)
                    Dim columnIndex As Integer = 0
                    ' Border line containing spaces: once blanks are removed, characters no longer
                    ' sit at their positions, so each symbol is matched to the next boundary of
                    ' the line above and its position recovered from that boundary's key; down
                    ' pipes and top corners add boundaries not yet known.
                    If (lineStr.IndexOf(" ") > 0) Then

                        Dim newLineStr As String = UtilString.removeBlank(lineStr).Trim
                        If prevColumnList.Count > 0 Then
                            If newLineStr.Length > 0 Then
                                Dim lastPrevIndex As Integer = 1
                                rowSymbolList.Add(0, newLineStr.Substring(0, 1))
                                For ic As Integer = 1 To newLineStr.Length - 1
                                    Dim cCharText As String = newLineStr.Substring(ic, 1)
                                    If startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.HORIZONTAL_PIPE) Then
                                        Continue For
                                    End If

                                    Dim findPrevIndex As Boolean = False
                                    For ip As Integer = lastPrevIndex To prevColumnList.Count - 1
                                        If (startsWith(prevColumnList(prevColumnList.Keys(ip)), TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) Or
                                           startsWith(prevColumnList(prevColumnList.Keys(ip)), TEXT_TABLE_SYMBOL_INDEX.LEFT_PIPE) Or
                                           startsWith(prevColumnList(prevColumnList.Keys(ip)), TEXT_TABLE_SYMBOL_INDEX.RIGHT_PIPE) Or
                                           startsWith(prevColumnList(prevColumnList.Keys(ip)), TEXT_TABLE_SYMBOL_INDEX.DOWN_PIPE) Or
                                           startsWith(prevColumnList(prevColumnList.Keys(ip)), TEXT_TABLE_SYMBOL_INDEX.PLUS_PIPE)) Then
                                            lastPrevIndex = ip
                                            findPrevIndex = True
                                            Exit For
                                        End If
                                    Next

                                    If findPrevIndex = False Then
                                        '' 없을때에는 모두 제거 된것 
                                        lastPrevIndex = prevColumnList.Count + 10
                                    End If

                                    ' 하단 
                                    If lastPrevIndex < prevColumnList.Count AndAlso
                                        (startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) Or
                                         startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.LEFT_PIPE) Or
                                         startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.RIGHT_PIPE) Or
                                         startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.UP_PIPE) Or
                                         startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.PLUS_PIPE)) Then
                                        columnIndex = prevColumnList.Keys(lastPrevIndex) - ic
                                        lastPrevIndex = lastPrevIndex + 1
                                    ElseIf (startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.DOWN_PIPE) Or
                                            startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.TOP_LEFT) Or
                                            startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.TOP_RIGHT)) AndAlso
                                            columnIndexList.Contains(columnIndex + ic) = False Then
                                        ' 상단 
                                        Dim insertColumnIndex As Integer = -1
                                        For ip As Integer = 0 To columnIndexList.Count - 1
                                            If columnIndexList(ip) >= (columnIndex + ic) Then
                                                insertColumnIndex = ip
                                                Exit For
                                            End If
                                        Next

                                        If insertColumnIndex >= 0 Then
                                            columnIndexList.Insert(insertColumnIndex, columnIndex + ic)
                                        Else
                                            columnIndexList.Add(columnIndex + ic)
                                        End If

                                    End If

                                    If (startsWith(cCharText, TEXT_TABLE_SYMBOL_INDEX.HORIZONTAL_PIPE) = False) And
                                        rowSymbolList.ContainsKey(columnIndex + ic) = False Then
                                        rowSymbolList.Add(columnIndex + ic, cCharText)
                                    End If

                                Next
                            End If
                        End If
                    Else

                        ' Border line without inner spaces: every position of every symbol kind
                        ' except the horizontal pipe, in all three variants, becomes a boundary
                        ' inserted in sorted order and a map entry, keeping the first symbol found
                        ' at a position. The array length divided by 3 is the number of symbol
                        ' kinds.
                        For ivIndex As Integer = 0 To SymbolDefined.TEXT_TABLE_SYMBOL_LIST.Length / 3 - 1

                            If ivIndex <> TEXT_TABLE_SYMBOL_INDEX.HORIZONTAL_PIPE Then
                                For ivPIndex As Integer = 0 To 2
                                    Dim pSymbol As String = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(ivIndex, ivPIndex)
                                    For Each cIndex As Integer In indexListOf(lineStr, pSymbol)

                                        If columnIndexList.Contains(cIndex) = False Then
                                            Dim insertColumnIndex As Integer = -1
                                            For ii As Integer = 0 To columnIndexList.Count - 1
                                                If columnIndexList(ii) >= cIndex Then
                                                    insertColumnIndex = ii
                                                    Exit For
                                                End If
                                            Next

                                            If insertColumnIndex >= 0 Then
                                                columnIndexList.Insert(insertColumnIndex, cIndex)
                                            Else
                                                columnIndexList.Add(cIndex)
                                            End If
                                        End If

                                        ' 첫번째 심볼 캐시가 있는것 사용 
                                        If rowSymbolList.ContainsKey(cIndex) = False Then
                                            rowSymbolList.Add(cIndex, pSymbol)
                                        End If
                                    Next
                                Next
                            End If

                        Next

                    End If

                    rowList.Add(rowSymbolList)
                    rowIsCellList.Add(True)

                    ' Content lines that follow are aligned to this border line.
                    prevColumnList = rowSymbolList

                    ' rowCount counts border lines other than the first line of the text, which
                    ' gives the table's row count: top, middle and bottom border lines give 2
                    ' rows.
                    If lineIndex > 0 Then
                        '최소 두줄 이상이라야 표로 변환 
                        rowCount = rowCount + 1
                    End If

                End If

            Next

            hwpCtrl.UtilHwp.Clear()

            ' Column width: 30600 shared evenly, e.g. 5 boundaries give 4 columns of 7650; 10000
            ' when fewer than 2 boundaries exist.
            Dim columnSize As Integer = 10000
            If (columnIndexList.Count > 1) Then
                columnSize = 30600 / (columnIndexList.Count - 1)
            End If

            ' The table gets rowCount rows and one column fewer than there are boundaries.
            hwpCtrl.UtilHwp.InsertTable("문자표변환", rowCount, columnIndexList.Count - 1, 100, columnSize)

            Dim rowIndexA As Integer = 0
            Dim cellStartPosi As Integer = 2

            hwpCtrl.UtilHwp.MoveFileTop()
            hwpCtrl.UtilHwp.MoveDown()
            hwpCtrl.UtilHwp.MoveUp()
            hwpCtrl.UtilHwp.MoveLeft()
            hwpCtrl.UtilHwp.MoveUp()

            ' The cursor is moved into the first cell and its list number taken as cellStartPosi;
            ' cells are then addressed as list rowIndexA * columns + column + cellStartPosi.
            ' Example with 3 columns and cellStartPosi 1: row 1, column 2 is list 1 * 3 + 2 + 1 =
            ' 6.
            cellStartPosi = hwpCtrl.UtilHwp.GetList()

            ' An unexpected start list is checked by jumping to the computed last list; if the
            ' editor does not land there, cellStartPosi falls back to 1.
            If (cellStartPosi < 1 Or cellStartPosi > 2) Then
                Dim listEndIndex As Integer = rowCount * columnIndexList.Count - 1
                hwpCtrl.UtilHwp.SetPos(listEndIndex + cellStartPosi, 0, 0)

                If hwpCtrl.UtilHwp.GetList() <> listEndIndex Then
                    cellStartPosi = 1
                End If
            End If

            hwpCtrl.UtilHwp.MoveFileTop()
            For rIndex As Integer = 1 To rowList.Count - 1
                If rowIsCellList.Count >= rIndex Then
                    If rowIsCellList(rIndex) = False Then

                        For Each skey As Integer In rowList(rIndex).Keys
                            Dim cellValue As String = rowList(rIndex)(skey)

                            If cellValue.Trim.Length > 0 AndAlso columnIndexList.Contains(skey) Then
                                Dim prevCommentIndex As Integer = rowIndexA * (columnIndexList.Count - 1) _
                                            + columnIndexList.IndexOf(skey) + cellStartPosi

                                hwpCtrl.UtilHwp.SetPos(prevCommentIndex, 0, 0)
                                ' Text is written only when the editor lands on the computed cell;
                                ' existing cell text is kept and the new piece goes on a following
                                ' line.
                                If hwpCtrl.UtilHwp.GetList() = prevCommentIndex Then
                                    hwpCtrl.UtilHwp.SelectAll()
                                    Dim cellText As String = hwpCtrl.UtilHwp.GetText(True)
                                    If cellText.Length > 0 Then
                                        hwpCtrl.UtilHwp.Delete()
                                        hwpCtrl.UtilHwp.InsertText(cellText)

                                        hwpCtrl.UtilHwp.InsertText(vbCrLf)

                                    End If


                                    hwpCtrl.UtilHwp.InsertText(cellValue.Trim)
                                    hwpCtrl.UtilHwp.SelectAll()

                                    ' A piece for which UtilString.getBlank returns blanks with
                                    ' both True and False is distributed, any other is left
                                    ' aligned; all cell text then gets size 12 in the
                                    ' DOCUMENT_TYPO_FONT_SHINMYUNGJO font.
                                    If (UtilString.getBlank(cellValue, True).Length > 0) _
                                        And (UtilString.getBlank(cellValue, False).Length > 0) Then
                                        hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Distribute, "")
                                    Else

                                        hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                                    End If
                                    hwpCtrl.UtilHwp.hwpSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")
                                End If

                            End If
                        Next

                    Else
                        rowIndexA = rowIndexA + 1
                    End If
                End If

            Next

            ' Horizontal spans: in each content line, consecutive keys that skip boundaries mean
            ' the earlier cell spans them, and the list number of that cell, where the cursor
            ' still stands, is recorded with the count of extra columns. Example: boundaries [0,
            ' 4, 8, 12] and keys [0, 8]: at key 8 the index gap is 2, so the cell at key 0 merges
            ' 1 extra column.
            Dim mergeColStartList As New SortedList(Of Integer, Integer)
            rowIndexA = 0
            For rIndex As Integer = 1 To rowList.Count - 1

                If rowIsCellList.Count >= rIndex Then
                    If rowIsCellList(rIndex) = False Then
                        Dim rowSymbolSortList As SortedList(Of Integer, String) = rowList(rIndex)

                        Dim isInsertLastStart As Boolean = False
                        Dim prevColIndex As Integer = 0

                        For colIdx As Integer = 0 To rowSymbolSortList.Count - 1
                            Dim columnKeyIndex As Integer = rowSymbolSortList.Keys(colIdx)
                            For ii As Integer = prevColIndex To columnIndexList.Count - 1
                                If columnIndexList(ii) = columnKeyIndex Then

                                    Dim cellIndex As Integer = rowIndexA * (columnIndexList.Count - 1) _
                                            + ii + cellStartPosi
                                    If isInsertLastStart = True Then
                                        isInsertLastStart = False

                                        If (ii - prevColIndex >= 2) Then
                                            Dim whCellIndex As Integer = hwpCtrl.UtilHwp.GetList()

                                            If mergeColStartList.ContainsKey(whCellIndex) = False And whCellIndex > 0 Then
                                                mergeColStartList.Add(whCellIndex, ii - prevColIndex - 1)
                                            End If
                                        End If
                                    End If

                                    isInsertLastStart = True
                                    prevColIndex = ii
                                    hwpCtrl.UtilHwp.SetPos(cellIndex, 0, 0)

                                    Exit For
                                End If
                            Next
                        Next

                        ' After the last key, a gap of two or more boundaries up to the right edge
                        ' is recorded the same way.
                        If isInsertLastStart _
                            And (columnIndexList.Count - 1 - prevColIndex >= 2) Then

                            Dim wCellIndex As Integer = hwpCtrl.UtilHwp.GetList()
                            If mergeColStartList.ContainsKey(wCellIndex) = False And wCellIndex > 0 Then

                                mergeColStartList.Add(wCellIndex, columnIndexList.Count - 1 - prevColIndex - 1)
                            End If
                        End If

                    Else
                        rowIndexA = rowIndexA + 1
                    End If
                End If
            Next


            Dim mergeRowStartList As New SortedList(Of Integer, Integer)
            rowIndexA = 0
            Dim mergeRowIndex As Integer = 0
            Dim mergeCheckIndex As Integer


            ' Vertical spans, for every key of each content line except the last line: the nearest
            ' border line above must hold at that position a symbol other than a vertical, left,
            ' top-right or bottom-right pipe; the border lines below are then counted until one
            ' shows, right after that position, a symbol other than a vertical, right, top-left or
            ' bottom-left pipe. More than one border line passed records a merge of count - 1
            ' extra rows for the cell's list.
            For rIndex As Integer = 1 To rowList.Count - 2

                If rowIsCellList.Count > rIndex And rowIsCellList(rIndex) = False Then

                    Dim rowSymbolSortList As SortedList(Of Integer, String) = rowList(rIndex)
                    For cIndex As Integer = 0 To rowSymbolSortList.Count - 1
                        Dim columnKeyIndex As Integer = rowSymbolSortList.Keys(cIndex)
                        Dim prevCheckIndex As Integer = cIndex
                        For ii As Integer = 0 To columnIndexList.Count - 1
                            If columnIndexList(ii) = columnKeyIndex Then
                                prevCheckIndex = ii
                                Exit For
                            End If
                        Next

                        Dim cellIndex As Integer = rowIndexA * (columnIndexList.Count - 1) _
                                        + prevCheckIndex + cellStartPosi

                        hwpCtrl.UtilHwp.SetPos(cellIndex, 0, 0)
                        If hwpCtrl.UtilHwp.GetList() <> cellIndex Then
                            mergeCheckIndex = 1
                        End If

                        mergeRowIndex = 0
                        Dim hasPrevCompare As Boolean = False
                        Dim hasMergeCellCheck As Boolean = False

                        For prevRowIndex As Integer = rIndex - 1 To 0 Step -1
                            If rowIsCellList.Count > prevRowIndex AndAlso rowIsCellList(prevRowIndex) = True Then
                                Dim pRowSymbolSortList As SortedList(Of Integer, String) = rowList(prevRowIndex)
                                For pIndex As Integer = 0 To pRowSymbolSortList.Count - 1

                                    Dim pCheckSymbolIndex As Integer = pRowSymbolSortList.Keys(pIndex)

                                    If columnKeyIndex = pCheckSymbolIndex Then
                                        If pRowSymbolSortList.ContainsKey(pRowSymbolSortList.Keys(pIndex)) Then
                                            Dim findChar As String = pRowSymbolSortList(pRowSymbolSortList.Keys(pIndex))
                                            If Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) _
                                                And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.LEFT_PIPE) _
                                                And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.TOP_RIGHT) _
                                                And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.BOTTOM_RIGHT) Then
                                                hasPrevCompare = True
                                            End If
                                        End If

                                        hasMergeCellCheck = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If hasMergeCellCheck Then
                                Exit For
                            End If
                        Next

                        If hasPrevCompare Then
                            For nextRowIndex As Integer = rIndex + 1 To rowList.Count - 1
                                hasMergeCellCheck = False
                                If rowIsCellList.Count > nextRowIndex And rowIsCellList(nextRowIndex) = True Then
                                    mergeRowIndex = mergeRowIndex + 1

                                    '' 이것 줄이 하부 셀 체크 
                                    Dim nRowSymbolSortList As SortedList(Of Integer, String) = rowList(nextRowIndex)
                                    For nnIndex As Integer = 0 To nRowSymbolSortList.Count - 1

                                        Dim nCheckSymbolIndex As Integer = nRowSymbolSortList.Keys(nnIndex)

                                        If columnKeyIndex = nCheckSymbolIndex Then

                                            If nRowSymbolSortList.Count - 1 > nnIndex AndAlso nRowSymbolSortList.ContainsKey(nRowSymbolSortList.Keys(nnIndex + 1)) Then
                                                Dim findChar As String = nRowSymbolSortList(nRowSymbolSortList.Keys(nnIndex + 1))
                                                If Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.VERTICAL_PIPE) _
                                                    And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.RIGHT_PIPE) _
                                                    And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.TOP_LEFT) _
                                                    And Not startsWith(findChar, TEXT_TABLE_SYMBOL_INDEX.BOTTOM_LEFT) Then
                                                    If mergeRowIndex > 1 Then
                                                        Dim mCellIndex As Integer = hwpCtrl.UtilHwp.GetList()

                                                        If mergeRowStartList.ContainsKey(mCellIndex) = False And mCellIndex > 0 Then
                                                            mergeRowStartList.Add(mCellIndex, mergeRowIndex - 1)
                                                        End If
                                                    End If

                                                    hasMergeCellCheck = True
                                                    mergeRowIndex = 0
                                                    Exit For
                                                Else
                                                    Exit For
                                                End If
                                            Else
                                                ' 대비표에서 빈행 있을 경우 
                                                mergeRowIndex = 0
                                                Exit For
                                            End If

                                        End If
                                    Next
                                End If


                                If hasMergeCellCheck Then
                                    Exit For
                                End If
                            Next

                        End If

                        If mergeRowIndex > 1 Then
                            Dim nrCellIndex As Integer = hwpCtrl.UtilHwp.GetList()

                            If mergeRowStartList.ContainsKey(nrCellIndex) = False And nrCellIndex > 0 Then
                                mergeRowStartList.Add(nrCellIndex, mergeRowIndex - 1)
                            End If
                        End If

                    Next

                Else
                    rowIndexA = rowIndexA + 1
                End If

            Next

            ' 최종 행수 마이너스
            Dim pLastIndex As Integer = mergeRowStartList.Count - 1
            ' Merges run from the highest recorded list number down: before each column merge, the
            ' row merges at or after its list are applied and pLastIndex drops below them so they
            ' are not repeated, and the column merge itself is skipped when the modulo comparison
            ' against a row merge sets canMerge to False.
            If mergeColStartList.Count > 0 Then
                For i As Integer = mergeColStartList.Count - 1 To 0 Step -1
                    Dim pInderct As Integer = mergeColStartList.Keys(i)

                    Dim canMerge As Boolean = True
                    For ii As Integer = pLastIndex To 0 Step -1
                        Dim mcIndex As Integer = mergeRowStartList.Keys(ii)
                        Dim mrIndex As Integer = mergeRowStartList.Values(ii)

                        If pInderct > mcIndex And (pInderct - 1) >= columnIndexList.Count And ((pInderct - 1) Mod columnIndexList.Count) >= ((mcIndex - 1) Mod columnIndexList.Count Mod columnIndexList.Count) And
                            ((pInderct - 1) Mod columnIndexList.Count) <= ((mrIndex - 1) Mod columnIndexList.Count) Then
                            canMerge = False
                        End If

                        If mcIndex >= pInderct Then
                            hwpCtrl.UtilHwp.SetPos(mcIndex, 0, 0)
                            hwpCtrl.UtilHwp.MergeRows(mergeRowStartList.Values(ii))
                            pLastIndex = ii - 1
                        End If
                    Next

                    If canMerge Then
                        hwpCtrl.UtilHwp.SetPos(pInderct, 0, 0)
                        hwpCtrl.UtilHwp.MergeCols(mergeColStartList.Values(i))
                    End If

                Next
            End If


            ' Row merges not yet applied, from pLastIndex down to the first.
            For ic As Integer = pLastIndex To 0 Step -1
                Dim mcellIndex As Integer = mergeRowStartList.Keys(ic)
                hwpCtrl.UtilHwp.SetPos(mcellIndex, 0, 0)
                hwpCtrl.UtilHwp.MergeRows(mergeRowStartList.Values(ic))
            Next

            ' Finished table: objects are set to be treated as characters and the whole document
            ' is distributed before its data is read.
            hwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
            hwpCtrl.UtilHwp.MoveFileTop()

            hwpCtrl.UtilHwp.SelectAll()
            hwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Distribute, "")


            Dim multiKeyData As String = hwpCtrl.UtilHwp.GetData(False)

            ' The table goes after the paragraph before the cursor in inHwpCtrl; when that
            ' paragraph is empty and either holds an image object or no object at all, it is
            ' selected together with the next paragraph and deleted first, otherwise the cursor
            ' returns to the next paragraph.
            If (Not multiKeyData Is Nothing AndAlso multiKeyData.Trim.Length > 0) Then
                inHwpCtrl.UtilHwp.MovePrevPara()
                Dim beforeText As String = inHwpCtrl.UtilHwp.GetParaText(-1)
                If beforeText.Trim.Length = 0 AndAlso
                    inHwpCtrl.UtilHwp.hasImageObjectInLine() Then
                    inHwpCtrl.UtilHwp.SelectBlock(inHwpCtrl.UtilHwp.GetPara(), inHwpCtrl.UtilHwp.GetPara() + 1)
                    inHwpCtrl.UtilHwp.Delete()
                ElseIf beforeText.Trim.Length = 0 AndAlso
                    inHwpCtrl.UtilHwp.hasObjectInLine(-1) = False Then
                    inHwpCtrl.UtilHwp.SelectBlock(inHwpCtrl.UtilHwp.GetPara(), inHwpCtrl.UtilHwp.GetPara() + 1)
                    inHwpCtrl.UtilHwp.Delete()
                Else
                    inHwpCtrl.UtilHwp.MoveNextPara()
                End If

                inHwpCtrl.UtilHwp.InsertData(multiKeyData)

                Return True
            End If

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            LawEditor.FrameWork.Com.UtilLog.DateLog(vbCrLf & inText)
            Return False
        Finally
            hwpCtrl.Dispose()
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns every start position of symbol in inText, in ascending order. Each match is
    ''' overwritten with as many "▤" characters as the symbol is long, so later positions do not
    ''' shift and the next IndexOf finds the next match. Example: "a│b│" with "│" gives [1, 3]. A
    ''' Nothing or empty symbol gives an empty list.
    ''' </summary>
    Public Shared Function indexListOf(ByVal inText As String, symbol As String) As List(Of Integer)
        Dim pIndexList As New List(Of Integer)
        If symbol Is Nothing OrElse symbol = "" Then
            Return pIndexList
        End If

        Dim findText As String = inText

        While True
            Dim findIndex As Integer = findText.IndexOf(symbol)
            If findIndex >= 0 Then
                Dim replaceStr As String = ""

                For ii As Integer = 0 To symbol.Length - 1
                    replaceStr = replaceStr + "▤"
                Next

                findText = findText.Substring(0, findIndex) + replaceStr + findText.Substring(findIndex + symbol.Length)

                If pIndexList.Contains(findIndex) = False Then
                    pIndexList.Add(findIndex)
                End If

            Else
                Exit While
            End If
        End While

        Return pIndexList
    End Function

    ''' <summary>
    ''' Total occurrences in inText of the three variants stored for symbol kind seekIndex in
    ''' TEXT_TABLE_SYMBOL_LIST, each counted by UtilString.containCount.
    ''' </summary>
    Public Shared Function containsCount(ByVal inText As String, seekIndex As Integer) As Integer
        Dim pCount As Integer = 0
        Dim pSymbol As String
        For pIndex As Integer = 0 To 2
            pSymbol = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(seekIndex, pIndex)

            pCount = pCount + UtilString.containCount(inText, pSymbol)
        Next

        Return pCount
    End Function

    ''' <summary>
    ''' True as soon as any of the three variants of symbol kind seekIndex occurs anywhere in
    ''' inText.
    ''' </summary>
    Public Shared Function contains(ByVal inText As String, seekIndex As Integer) As Boolean
        Dim pCount As Integer = 0
        Dim pSymbol As String
        For pIndex As Integer = 0 To 2
            pSymbol = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(seekIndex, pIndex)
            If inText.IndexOf(pSymbol) >= 0 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True when the trimmed text starts with any variant of symbol kind seekIndex;
    ''' convertTextToTable applies it both to single characters and to stored map values.
    ''' </summary>
    Public Shared Function startsWith(ByVal inText As String, seekIndex As Integer) As Boolean
        Dim pCount As Integer = 0
        Dim pSymbol As String
        For pIndex As Integer = 0 To 2
            pSymbol = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(seekIndex, pIndex)
            If inText.Trim.StartsWith(pSymbol) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same test as startsWith, made at the end of the trimmed text.
    ''' </summary>
    Public Shared Function endsWith(ByVal inText As String, seekIndex As Integer) As Boolean
        Dim pCount As Integer = 0
        Dim pSymbol As String
        For pIndex As Integer = 0 To 2
            pSymbol = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(seekIndex, pIndex)
            If inText.Trim.EndsWith(pSymbol) Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Splits lineText on all three variants of symbol kind seekIndex, dropping empty pieces: the
    ''' variants are joined with commas and split again into the separator array. Example with
    ''' vertical pipes: "│a│b│" gives ["a", "b"].
    ''' </summary>
    Public Shared Function split(ByVal lineText As String, seekIndex As Integer) As String()
        Dim pSymbol As String
        Dim strText As String = ""
        For pIndex As Integer = 0 To 2
            pSymbol = SymbolDefined.TEXT_TABLE_SYMBOL_LIST(seekIndex, pIndex)
            If strText.Trim.Length > 0 Then
                strText = strText + ","
            End If
            strText = strText + pSymbol
        Next

        Return lineText.Split(strText.Split(","c), StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Row index into the first dimension of SymbolDefined.TEXT_TABLE_SYMBOL_LIST, whose second
    ''' dimension holds three variants per kind; the values must follow that array's row order, and
    ''' convertTextToTable skips HORIZONTAL_PIPE by comparing this value with its loop index.
    ''' </summary>
    Public Enum TEXT_TABLE_SYMBOL_INDEX As Integer
        TOP_LEFT = 0
        TOP_RIGHT = 1
        BOTTOM_LEFT = 2
        BOTTOM_RIGHT = 3
        RIGHT_PIPE = 4
        LEFT_PIPE = 5
        UP_PIPE = 6
        DOWN_PIPE = 7
        PLUS_PIPE = 8
        HORIZONTAL_PIPE = 9
        VERTICAL_PIPE = 10
    End Enum


#End Region

End Class
