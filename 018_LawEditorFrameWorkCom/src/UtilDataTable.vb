''' <summary>
''' DataTable 관련 기능.
''' </summary>
Public Class DataTableHelper

    ''' <summary>
    ''' Adds a writable, non-unique, non-incrementing column; adding a name the table already has
    ''' throws.
    ''' </summary>
    Public Shared Sub AddColumns(ByRef table As DataTable, ByVal ColName As String, ByVal Caption As String, ByVal DataType As Type)
        Dim column As New DataColumn
        column.DataType = DataType
        column.ColumnName = ColName
        column.AutoIncrement = False
        column.Caption = Caption
        column.ReadOnly = False
        column.Unique = False
        table.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' The number of rows; 0 for Nothing, which a failed web request returns.
    ''' </summary>
    Public Shared Function GetRowCount(ByVal table As DataTable) As Integer
        If table Is Nothing Then Return 0
        Return table.Rows.Count
    End Function

End Class
