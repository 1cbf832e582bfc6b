Imports LawEditor.FrameWork.Com

Partial Public Class uSubCheckWordsNew

    ''' <summary>
    ''' Reads the term list (용어정비2) again, finds its terms in the law text and in the attached
    ''' tables and forms, and goes to the first one found.
    ''' </summary>
    Public Sub EzLawTerm()
        table.Clear() : table2.Clear() : table3.Clear() : newTable.Clear()
        uSubCheckHanja.DataSet(table, table2, LawEditorProgramInfo.wordAnalysisNew)
        uSubCheckHanja.DataSet2(table)
        ExpandAbbreviations(table, AddressOf ChkAbbreviation)
        DataSet3(table, table2, table3, newTable)
        DataSetATFM(table, table2, table3, newTable)
        FindText(True)
    End Sub

End Class
