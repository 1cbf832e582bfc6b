' Builds a two-column string DataTable when the form is constructed, binds it to the grid
' grd_testList, then fills it through the grid's DataSource with seven sample rows whose values
' begin with different leading characters, such as symbols, a space or a Hangul syllable.
Imports DevExpress.XtraEditors.Repository

Public Class frmTestPop


#Region " Constructor "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Try
            '----------------------------------------------------------------------------------------------'
            ' XtraGrid에 사용할 DataTable의 Column 생성
            '----------------------------------------------------------------------------------------------
            Dim dtTable As DataTable = New DataTable()
            Dim dcCol As DataColumn

            ' Both columns are string columns whose caption equals the name; each dr(...)
            ' assignment below addresses them by these names, so renaming one means updating every
            ' row.
            dcCol = New DataColumn()
            dcCol.DataType = GetType(String)
            dcCol.ColumnName = "col_seq"
            dcCol.Caption = "col_seq"
            dtTable.Columns.Add(dcCol)

            dcCol = New DataColumn()
            dcCol.DataType = GetType(String)
            dcCol.ColumnName = "col_test"
            dcCol.Caption = "col_test"
            dtTable.Columns.Add(dcCol)

            '----------------------------------------------------------------------------------------------
            ' XtraGrid에 DataTable을 DataSorce로 Binding
            '----------------------------------------------------------------------------------------------
            grd_testList.DataSource = dtTable

            ' The cast needs DataSource to hold a DataTable, as set just above; anything else
            ' makes CType throw InvalidCastException.
            Dim dt As DataTable = CType(grd_testList.DataSource, DataTable)
            Dim dr As DataRow

            ' NewRow only creates a detached row with the table's columns, so each row must be
            ' passed to Rows.Add to appear in the table.
            dr = dt.NewRow()
            dr("col_seq") = "1aa"
            dr("col_test") = "1aaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("col_seq") = "ㆍ1aa"
            dr("col_test") = "★aaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            ' In this row, both values start with a space character.
            dr("col_seq") = " aaa"
            dr("col_test") = " aaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("col_seq") = "·2aa"
            dr("col_test") = "[aaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("col_seq") = "∘3aa"
            dr("col_test") = "凸aaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("col_seq") = "∙4aaa"
            dr("col_test") = "aaaa"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("col_seq") = "국aaa"
            dr("col_test") = "국aaa"
            dt.Rows.Add(dr)
            '======================================================================================'

        Catch ex As Exception
            ' Any exception from building or filling the table reaches the code creating the form.
            Throw ex
        End Try

    End Sub

#End Region

End Class
