' Builds a "user" DataTable with code and name columns. The table overrides NewRowFromBuilder, so
' every row it creates, including rows from NewRow, is a UserDr.
Imports LawEditor.FrameWork.Com.LawDataTable
Imports LawEditor.FrameWork.Com

Public Class UserDr : Inherits DataRow
    ''' <summary>
    ''' This value lives on the row object and is not one of the table's columns.
    ''' </summary>
    Public Property UserId As String

    Public Sub New(builder As System.Data.DataRowBuilder)
        MyBase.New(builder)
    End Sub
End Class

Public Class UserDt
    Inherits DataTable
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return New UserDr(builder)
    End Function

    Public Shadows Function NewRow() As DataRow
        Return MyBase.NewRow()
    End Function

    Sub New()
        TableName = "user"

        Me.Columns.Add("code")
        Me.Columns.Add("name")
    End Sub
End Class
