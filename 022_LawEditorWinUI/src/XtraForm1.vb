''' <summary>
''' Builds a two-column table of strings, binds it to the grid when the form is created, and adds
''' two choices to a repository combo box whenever the grid view styles a row.
''' </summary>
Public Class XtraForm1

    Sub New()

        ' 이 호출은 디자이너로 필요합니다.
        InitializeComponent()

        ' Both columns hold strings, and the second column starts empty in each row.
        Dim dt As New DataTable
        Dim mdc As DataColumn

        mdc = New DataColumn
        mdc.DataType = GetType(String)
        mdc.ColumnName = "Col1"
        mdc.Caption = "이름"
        dt.Columns.Add(mdc)

        mdc = New DataColumn
        mdc.DataType = GetType(String)
        mdc.ColumnName = "Col2"
        mdc.Caption = "선택"
        dt.Columns.Add(mdc)

        dt.Rows.Add(New Object() {"이름1", ""})
        dt.Rows.Add(New Object() {"이름2", ""})

        Me.GridControl1.DataSource = dt

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

    End Sub
    Private Sub GridView1_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView1.RowStyle

        ' RowStyle runs for each row that is styled, so the Contains checks stop duplicate items.
        If Not Me.RepositoryItemComboBox1.Items.Contains("aaaa") Then
            Me.RepositoryItemComboBox1.Items.Add("aaaa")
        End If
        If Not Me.RepositoryItemComboBox1.Items.Contains("bbbb") Then
            Me.RepositoryItemComboBox1.Items.Add("bbbb")
        End If

    End Sub
End Class
