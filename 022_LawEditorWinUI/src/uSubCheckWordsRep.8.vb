Imports LawEditor.FrameWork.Com

Partial Public Class uSubCheckWordsRep

    ''' <summary>Sets the panel up once: the lists' columns and the choice of how short a hit is skipped.</summary>
    Public Sub initFormSet()
        If table IsNot Nothing Then Exit Sub
        table = New DataTable : table2 = New DataTable : table3 = New DataTable : newTable = New DataTable
        uSubCheckWordsNew.SetListColumn(table, table2, table3, newTable)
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
        DataSet3(table, table2, table3, newTable)
        DataSetATFM(table, table2, table3, newTable)
    End Sub

End Class
