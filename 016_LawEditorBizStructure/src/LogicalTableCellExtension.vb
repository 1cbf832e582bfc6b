Imports System.Runtime.CompilerServices

''' <summary>
''' Looks up a slot of a logical table (LogicalTableTree.Cells) by its grid address.
''' </summary>
Public Module LogicalTableCellExtension

    ''' <summary>
    ''' The slot whose MainKey is key, or Nothing when no filled slot has that address.
    ''' </summary>
    <Extension()>
    Public Function GetLogicalCellByKey(ByVal cells As List(Of LogicalTableCell), ByVal key As Integer) As LogicalTableCell
        Return cells.Find(Function(cell As LogicalTableCell) cell IsNot Nothing AndAlso cell.MainKey = key)
    End Function

End Module
