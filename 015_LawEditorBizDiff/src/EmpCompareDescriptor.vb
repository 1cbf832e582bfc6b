' Builds the rows of a comparison table of counts from a revised law tree: one EmpCompInfo row for
' each changed part, plus blank spacer rows for unchanged ones. parseRevLaw starts a fresh result
' list and sends each top-level part to setEmpTableCompare (parts holding a table) or to
' setEmpCompare. Both recurse down m_child_list and end in getCompareContents, setNoRevision or
' setBeforeNoRevision, which all append to the shared EmpCompInfoList. getCompareContents picks a
' row builder by revision type, and each builder reads the current and revised counts through
' getDiffPartContents. parseRevLaw must run before any other public method, because it creates the
' list they append to.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

Public Class EmpCompareDescriptor

    Dim revisionContextList As New List(Of LawPart)
    Dim currentContextList As New List(Of LawPart)

    ''' <summary>
    ''' Output rows shared by every builder method. The list is Nothing until parseRevLaw runs, so
    ''' calling a builder first throws on the list access.
    ''' </summary>
    Dim EmpCompInfoList As List(Of EmpCompInfo)

    Public Sub New(currentContextList As List(Of LawPart), revisionContextList As List(Of LawPart))
        Me.revisionContextList = revisionContextList
        Me.currentContextList = currentContextList
    End Sub

    ''' <summary>
    ''' Rows follow a depth-first walk of the revision tree, in the order of revisionContextList.
    ''' </summary>
    Public Function parseRevLaw() As List(Of EmpCompInfo)
        EmpCompInfoList = New List(Of EmpCompInfo)

        For Each revLaw As LawPart In Me.revisionContextList
            ' A table part with no child difference emits nothing at all, unlike the plain branch
            ' below, which still adds a spacer row for an unchanged part.
            If TableCellUtils.hasTablePart(revLaw) Then
                If revLaw.m_has_child_diff Then
                    Me.setEmpTableCompare(revLaw)
                End If
            Else
                If revLaw.m_has_child_diff Or revLaw.m_is_diff Then
                    Me.setEmpCompare(revLaw)
                Else
                    Me.setNoRevision(revLaw)
                End If
            End If
        Next

        Return EmpCompInfoList
    End Function

    Public Sub setEmpCompare(revLaw As LawPart)

        ' Descends while children exist and carry a difference. A leaf, or a parent whose children
        ' are unchanged, is emitted as one row. A differing part takes the revision type of its
        ' first diff property, or Setted when it has none.
        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso revLaw.m_has_child_diff Then
            For Each subRevLaw As LawPart In revLaw.m_child_list
                If revLaw.m_has_child_diff Then
                    Me.setEmpCompare(subRevLaw)
                End If
            Next
        Else
            If revLaw.m_is_diff Then
                If revLaw.m_diff_prop_list IsNot Nothing AndAlso revLaw.m_diff_prop_list.Count > 0 Then
                    Me.getCompareContents(revLaw, revLaw.m_diff_prop_list(0).m_rev_type)
                Else
                    Me.getCompareContents(revLaw, LawRevPartType.Setted)
                End If
            Else
                Me.setNoRevision(revLaw)
            End If

        End If

    End Sub

    Public Sub setEmpTableCompare(revLaw As LawPart)
        ' In a TYPE_MOK part each child becomes one row, and each child is checked together with
        ' its next sibling. If that sibling is newly created and this child is unchanged, the
        ' child is shown as a REVISION_AFTER row with its current count instead of a blank spacer.
        ' For example, children [unchanged, Created] give [REVISION_AFTER row, Created row].
        If revLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_MOK Then

            For index As Integer = 0 To revLaw.m_child_list.Count - 1
                Dim isNeedNoRev As Boolean = False
                If index + 1 < revLaw.m_child_list.Count AndAlso revLaw.m_child_list(index + 1).m_is_diff Then
                    Dim afterDiffType As LawRevPartType = TableCellUtils.getChildDiffType(revLaw.m_child_list(index + 1))
                    If afterDiffType = LawRevPartType.Created Then
                        isNeedNoRev = True
                    End If

                End If

                Dim subRevLaw As LawPart = revLaw.m_child_list(index)
                If subRevLaw.m_has_child_diff Or subRevLaw.m_is_diff Then
                    Me.getCompareContents(subRevLaw, TableCellUtils.getChildDiffType(subRevLaw))
                Else
                    If isNeedNoRev Then
                        Me.setBeforeNoRevision(subRevLaw)
                    Else
                        Me.setNoRevision(subRevLaw)
                    End If

                End If
            Next
        Else
            ' Other table levels only recurse toward the TYPE_MOK parts and emit nothing
            ' themselves.
            If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                If revLaw.m_has_child_diff Or revLaw.m_is_diff Then
                    For Each subRevLaw As LawPart In revLaw.m_child_list
                        If revLaw.m_has_child_diff Then
                            Me.setEmpTableCompare(subRevLaw)
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always appends exactly one row. Modified and Setted share the same builder, and a revType
    ''' outside the four cases appends an EmpCompInfo left as constructed.
    ''' </summary>
    Public Sub getCompareContents(revLaw As LawPart, revType As LawRevPartType)
        Dim empCompInfo As New EmpCompInfo

        Select Case revType
            Case LawRevPartType.Modified
                Me.setPartRevision(empCompInfo, revLaw)
            Case LawRevPartType.Deleted
                Me.setDeletion(empCompInfo, revLaw)
            Case LawRevPartType.Created
                Me.setCreation(empCompInfo, revLaw)
            Case LawRevPartType.Setted
                Me.setPartRevision(empCompInfo, revLaw)
        End Select
        Me.EmpCompInfoList.Add(empCompInfo)

    End Sub

    Public Sub setNoRevision(revLaw As LawPart)

        ' Caps runs of blank rows at two. With rows [Setted, NO_REVISION, NO_REVISION] the call
        ' returns without adding. With a single NO_REVISION row, Count is 1, so a second one is
        ' added.
        If Me.EmpCompInfoList.Count >= 2 AndAlso Me.EmpCompInfoList(Me.EmpCompInfoList.Count - 1).LawRevPartType = LawRevPartType.NO_REVISION Then
            If Me.EmpCompInfoList(Me.EmpCompInfoList.Count - 2).LawRevPartType = LawRevPartType.NO_REVISION Then
                Return
            End If
        End If
        Dim empCompInfo As New EmpCompInfo
        empCompInfo.EmpTitleDesc = SymbolDefined.EMPLOYEE_COMPARE_TABLE_BLANK
        empCompInfo.LawRevPartType = LawRevPartType.NO_REVISION
        empCompInfo.currCount = SymbolDefined.EMPLOYEE_COMPARE_TABLE_BLANK
        empCompInfo.RevCount = SymbolDefined.EMPLOYEE_COMPARE_TABLE_BLANK
        empCompInfo.diffCount = ""

        Me.EmpCompInfoList.Add(empCompInfo)
    End Sub
    Public Sub setBeforeNoRevision(revLaw As LawPart)
        Dim currCount As String = ""
        Dim revCount As String = ""
        ' Differing parts are skipped here, because setEmpTableCompare routes them to
        ' getCompareContents instead.
        If revLaw.m_is_diff Or revLaw.m_has_child_diff Then
            Return
        End If

        Dim empCompInfo As New EmpCompInfo
        Me.getDiffPartContents(revLaw, currCount, revCount)
        empCompInfo.EmpTitleDesc = TableCellUtils.getRowTitileContents(revLaw, True)
        empCompInfo.currCount = currCount
        ' Only the current count is kept; the revised value read above is not shown.
        empCompInfo.RevCount = ""
        empCompInfo.diffCount = ""
        empCompInfo.LawRevPartType = LawRevPartType.REVISION_AFTER

        Me.EmpCompInfoList.Add(empCompInfo)


    End Sub

    Public Sub setDeletion(ByRef empCompInfo As EmpCompInfo, revLaw As LawPart)

        Dim currCount As String = ""
        Dim revCount As String = ""

        ' The title and count are read from the connected part m_conn_lawi when one is set.
        If revLaw.m_conn_lawi IsNot Nothing Then
            revLaw = revLaw.m_conn_lawi
        End If
        empCompInfo.EmpTitleDesc = RevMarkerUtils.setMark(TableCellUtils.getRowTitileContents(revLaw, True), RevMartType.REMOVE_MARK, True, True)

        ' A part with exactly one child is read through that child, so the count comes from the
        ' child's content.
        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count = 1 Then
            revLaw = revLaw.m_child_list(0)

        End If
        ' The outputs are passed in swapped order. The part's own content, which the method
        ' returns as revCount, lands in currCount here. The connected value becomes the fallback
        ' when that content is blank.
        Me.getDiffPartContents(revLaw, revCount, currCount)
        If currCount Is Nothing OrElse currCount.Trim().Length = 0 Then
            currCount = revCount
        End If
        empCompInfo.currCount = RevMarkerUtils.setMark(currCount, RevMartType.REMOVE_MARK, True, True)
        empCompInfo.RevCount = RevMarkerUtils.setMark("<삭  제>", RevMartType.REMOVE_MARK, True, True)
        empCompInfo.diffCount = RevMarkerUtils.setMark("-" & currCount, RevMartType.REMOVE_MARK, True, True)
        empCompInfo.LawRevPartType = LawRevPartType.Deleted
        ' The final diffCount carries no mark: with currCount "12" it becomes "-12".
        empCompInfo.diffCount = "-" & currCount

    End Sub
    Public Sub setCreation(ByRef empCompInfo As EmpCompInfo, revLaw As LawPart)

        Dim currCount As String = ""
        Dim revCount As String = ""

        ' Creation rows show the creation label in the current column and the whole revised count
        ' as the difference. For example, revCount "5" gives "+5".
        Me.getDiffPartContents(revLaw, currCount, revCount)
        empCompInfo.EmpTitleDesc = RevMarkerUtils.setMark(TableCellUtils.getRowTitileContents(revLaw, True), RevMartType.REMOVE_MARK, True, True)
        empCompInfo.currCount = RevMarkerUtils.setMark("<신  설>", RevMartType.REMOVE_MARK, True, True)
        empCompInfo.RevCount = RevMarkerUtils.setMark(revCount, RevMartType.REMOVE_MARK, True, True)
        empCompInfo.diffCount = "+" & revCount
        empCompInfo.LawRevPartType = LawRevPartType.Created

    End Sub
    Public Sub setPartRevision(ByRef empCompInfo As EmpCompInfo, revLaw As LawPart)
        Dim currCount As String = ""
        Dim revCount As String = ""
        Me.getDiffPartContents(revLaw, currCount, revCount)
        empCompInfo.EmpTitleDesc = TableCellUtils.getRowTitileContents(revLaw, True)
        empCompInfo.currCount = RevMarkerUtils.setMark(currCount, RevMartType.REMOVE_MARK, True, True)
        empCompInfo.RevCount = RevMarkerUtils.setMark(revCount, RevMartType.REMOVE_MARK, True, True)
        empCompInfo.diffCount = ""
        empCompInfo.LawRevPartType = LawRevPartType.Setted

        ' The difference is filled only when both counts are numeric. The sign is "-" when the
        ' current count exceeds the revised one and "+" otherwise, followed by the absolute gap.
        ' With currCount "10" and revCount "7" the result is "-3", the reverse gives "+3", and
        ' equal counts give "+0".
        If IsNumeric(currCount) And IsNumeric(revCount) Then
            Dim sumStr As String = "+"
            If UtilString.toInt(currCount) > UtilString.toInt(revCount) Then
                sumStr = "-"
            End If
            empCompInfo.diffCount = sumStr & Math.Abs(UtilString.toInt(currCount) - UtilString.toInt(revCount))
        End If

    End Sub

    ''' <summary>
    ''' Fills currCount (the current side, taken from m_conn_lawi) and revCount (the revised side)
    ''' by reference. When no source matches, the caller's values are left unchanged.
    ''' </summary>
    Public Sub getDiffPartContents(revLaw As LawPart, ByRef currCount As String, ByRef revCount As String)

        ' 별표의 경우
        Dim revLawParent As LawPart = revLaw
        Dim loop_count As Integer = 0
        ' A part that is not a cell climbs m_pppp_lawi to find its enclosing TYPE_TABLE_CELL. The
        ' loop stops after at most twelve steps up. If it ends on a part that is not a cell, the
        ' search counts as failed and the branches below are used instead.
        If revLawParent.m_ctxt_type <> LawCommonCd.ContextType.TYPE_TABLE_CELL Then
            ' 상위 루틴에서 상위 부모를 전달했는데... 여기서 물어보는게 맞는것 같네여.
            While revLawParent IsNot Nothing
                If revLawParent.m_ctxt_type = LawCommonCd.ContextType.TYPE_TABLE_CELL Then
                    Exit While
                End If
                revLawParent = revLawParent.m_pppp_lawi

                If loop_count > 10 Then
                    Exit While
                End If
                loop_count += 1
            End While
            If revLawParent IsNot Nothing AndAlso revLawParent.m_ctxt_type <> LawCommonCd.ContextType.TYPE_TABLE_CELL Then
                revLawParent = Nothing
            End If
        End If

        If revLawParent IsNot Nothing AndAlso revLawParent.m_child_list IsNot Nothing Then

            ' Every numeric child that is not a cell overwrites the outputs, so the last one in
            ' the list wins. Nested cells are searched recursively with the same ByRef targets.
            ' The current count is read only when the child has a connected part with content.
            For Each tableCellRevLaw In revLawParent.m_child_list
                If tableCellRevLaw.m_ctxt_type <> LawCommonCd.ContextType.TYPE_TABLE_CELL Then

                    If Not tableCellRevLaw.m_ctxt_cont Is Nothing AndAlso IsNumeric(tableCellRevLaw.m_ctxt_cont) Then
                        If tableCellRevLaw.m_conn_lawi IsNot Nothing AndAlso tableCellRevLaw.m_conn_lawi.m_ctxt_cont IsNot Nothing Then
                            currCount = TableCellUtils.getRowTitileContents(tableCellRevLaw.m_conn_lawi, False)
                        End If
                        revCount = TableCellUtils.getRowTitileContents(tableCellRevLaw, False)
                    End If
                End If
                If tableCellRevLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_TABLE_CELL AndAlso tableCellRevLaw.m_child_list IsNot Nothing Then
                    getDiffPartContents(tableCellRevLaw, currCount, revCount)
                End If
            Next
        ElseIf revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 Then
            ' With no enclosing cell, the first child's content becomes the revised count, and the
            ' content of that child's connected part becomes the current count.
            If revLaw.m_child_list(0).m_conn_lawi IsNot Nothing AndAlso revLaw.m_child_list(0).m_conn_lawi.m_ctxt_cont IsNot Nothing Then
                currCount = revLaw.m_child_list(0).m_conn_lawi.m_ctxt_cont
            End If
            revCount = revLaw.m_child_list(0).m_ctxt_cont
        Else

            ' A leaf with no connected content counts as "0" on the current side. Because "0" is
            ' numeric, setPartRevision can still compute a difference for a value that has no
            ' current counterpart.
            If revLaw.m_conn_lawi IsNot Nothing AndAlso revLaw.m_conn_lawi.m_ctxt_cont IsNot Nothing Then
                currCount = revLaw.m_conn_lawi.m_ctxt_cont
            Else
                currCount = "0"
            End If
            revCount = revLaw.m_ctxt_cont


        End If

    End Sub
End Class
