Partial Public Class uSubCheckHanja

    ''' <summary>Finds the words of the list (read on Load) in the document and goes to the first one found.</summary>
    Public Sub EzLawTerm()
        table3.Clear()
        DataSet3(table, table2, table3, newTable)
        FindText(True)
    End Sub

    ''' <summary>Shows the focused word's replacements, the word itself first, and its help.</summary>
    Private Sub InsertSelectRow()
        InsertSelectTable = ShowCandidates(GridView3.GetFocusedDataRow, newTable, GridControl4, txtHelpText, Replace_Word)
    End Sub

End Class
