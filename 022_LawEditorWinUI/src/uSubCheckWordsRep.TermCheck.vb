Imports LawEditor.FrameWork.Com

Partial Public Class uSubCheckWordsRep

    ''' <summary>Sets the panel up once: the lists' columns and the choice of how short a hit is skipped.</summary>
    Public Sub initFormSet()
        If table IsNot Nothing Then Exit Sub
        table = New DataTable : table2 = New DataTable : table3 = New DataTable : newTable = New DataTable
        uSubCheckWordsNew.SetListColumn(table, table2, table3, newTable)
        ' The found words and the choice list (a copy) show, and the panel reads, these columns by the names of their grids.
        Dim gridNames() As String = {"Seq", "col_seq", "ParentPartSymbol", "col_indexDesc", "val1", "col_matchWord", "refinetext", "col_repFixWord", "cnt", "col_cnt",
                                     "Color", "col_Color", "state", "col_state", "ReplaceWord", "col_sub_repWord", "AfterWord", "col_sub_AfterWord", "Checked", "col_sub_Checked"}
        For i As Integer = 0 To gridNames.Length - 1 Step 2
            newTable.Columns(gridNames(i)).ColumnName = gridNames(i + 1)
        Next
        Dim methods As New List(Of ComboBoxData)
        For Each method As String In "전체/3글자 이상/4글자 이상".Split("/"c)
            methods.Add(New ComboBoxData(CStr(methods.Count), method, Nothing))
        Next
        CboAppMethod.Properties.Items.AddRange(methods)
        CboAppMethod.SelectedIndex = 0
        rdoTarget.SelectedIndex = 0
    End Sub

    ''' <summary>Reads the term list again and finds its terms in the law text and in the attached tables and forms.</summary>
    Private Sub checkTargetWord()
        initFormSet()
        table.Clear() : table2.Clear() : table3.Clear() : newTable.Clear()
        uSubCheckHanja.DataSet(table, table2, LawEditorProgramInfo.wordAnalysisNew)
        uSubCheckHanja.DataSet2(table)
        ExpandAbbreviations(table, AddressOf ChkAbbreviation)
        DataSet3(table, table2, table3, newTable)
        DataSetATFM(table, table2, table3, newTable)
    End Sub

End Class
