Imports LawEditor.FrameWork.HwpControl

Partial Public Class uSubCheckSpaces

    ''' <summary>Reads the word list, finds its words in the document and goes to the first one found.</summary>
    Public Sub EzLawTerm()
        table.Clear() : table2.Clear() : table3.Clear() : newTable.Clear()
        DataSet(table, table2)
        DataSet2(table)
        DataSet3(table, table2, table3, newTable)
        FindText(True)
    End Sub

    ''' <summary>Shows the focused word's replacements, the word itself first, and its help.</summary>
    Private Sub InsertSelectRow()
        InsertSelectTable = ShowCandidates(GridView3.GetFocusedDataRow, newTable, GridControl4, txtHelpText, Replace_Word)
    End Sub

    ''' <summary>Moves the checked document's editor to a found word, by default the focused one, and selects it.</summary>
    Private Sub FindText(ByVal chk As Boolean, Optional ByVal Dr As DataRow = Nothing)
        If Dr Is Nothing Then Dr = GridView3.GetFocusedDataRow
        If Dr Is Nothing Then Exit Sub
        Dim hwp As UtilHwpCtrl = HwpCtrl.UtilHwp
        hwp.SetPos(CInt(Dr("nList")), CInt(Dr("nPara")), CInt(Dr("nPos")))
        hwp.MoveCurrentCaret()
        hwp.findText2(CStr(IIf(Dr(15) = "변경완료", Dr("UserSelection"), Dr("val2"))), UtilHwpCtrl.SEARCH_DIRECTION.AllDoc, UtilHwpCtrl.SEARCH_SCOPE.Current, "")
    End Sub

End Class
