' Lets the user search a term-analysis table handed in by the caller and pick one row from a
' results grid. On load, three cascading combo boxes are filled from distinct values in the table.
' The grid shows rows whose data columns 1 to 3 contain the typed term, and the combos are then
' set from the first row whose column 4 holds the term. Choosing in CboFirst rebuilds CboSecond,
' which in turn rebuilds CboThird, all from ComboDt. Search (button or Enter) refilters the grid
' by the combo selection. Choice (button or double-click) closes with OK, and SelectGridView
' returns the focused row.
#Region " Using "

Imports LawEditor.FrameWork.Com.MessageHelper
Imports LawEditor.FrameWork.Com.LawUtilCom

#End Region

Public Class frmEasyLawSearch

#Region " Member & Constructor "

    ''' <summary>
    ''' Source table, held as the reference passed to the constructor. Every filter here copies
    ''' matching rows into new tables, so none of these methods change it.
    ''' </summary>
    Private Property EasyLawAnalysisTable As DataTable

    Private Property ReturnTable As New DataTable
    Public Property AfterTable As New DataTable
    Public Property BeforeTable As New DataTable

    Public Sub New(ByRef Table As DataTable)

        MyBase.New()
        Me.InitializeComponent()
        Me.EasyLawAnalysisTable = Table

        Call LawUtilCom.LawFormInit(Me.Controls)

    End Sub

#End Region

#Region " Event "
    ''' <summary>
    ''' setCboData must run first, because it builds ComboDt and fills CboFirst, and the selections
    ''' made by UserSelectWord depend on both.
    ''' </summary>
    Private Sub frmEasyLawSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call Me.setCboData()

        '선택단어 찾아주기
        Call Me.UserSelectWord()

    End Sub
    Private Sub UserSelectWord()

        ' An empty box selects index 0, the "all" entry. This fires CboFirst_SelectedIndexChanged.
        If TxtTerm.Text = "" Then
            CboFirst.SelectedIndex = 0
        Else

            For Each row As DataRow In Me.EasyLawAnalysisTable.Rows
                ' Only the first row whose column 4 contains the term is used, because Exit For
                ' stops the loop.
                If row(4).ToString().Contains(TxtTerm.Text.Trim) Then
                    Dim firstStr As String = row(1)
                    Dim secondStr As String = row(2)
                    Dim thirdtStr As String = row(3)

                    ' The order matters: each assignment can fire the handler that rebuilds the
                    ' next combo's list, so the second and third levels are set only after the
                    ' first.
                    CboFirst.SelectedItem = firstStr
                    CboSecond.SelectedItem = secondStr
                    CboThird.SelectedItem = thirdtStr
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub setCboData()

        CboFirst.Properties.Items.Clear()
        CboSecond.Properties.Items.Clear()
        CboThird.Properties.Items.Clear()

        ' Added before the data rows, so it sits at index 0, which SettingEasyTable treats as "no
        ' category filter".
        CboFirst.Properties.Items.Add("전체")
        Me.ComboDt = Me.EasyLawAnalysisTable.DefaultView.ToTable(True, "first", "second", "third", "firstLv", "secondLv", "thirdLv")

        Dim dt As DataTable = Me.EasyLawAnalysisTable.DefaultView.ToTable(True, "first", "firstLv")
        Dim li As New List(Of LawEditor.FrameWork.Com.ComboBoxData)
        For Each row As DataRow In dt.Rows
            li.Add(New FrameWork.Com.ComboBoxData(row(1), row(0), Nothing))
        Next
        CboFirst.Properties.Items.AddRange(li)


        ' Copy followed by Clear gives an empty table with the same schema, so ItemArray can be
        ' assigned column for column.
        Dim dt2 As DataTable = Me.EasyLawAnalysisTable.Copy


        dt2.Clear()
        ' An exception ends the copy loop early, keeps the rows copied so far and is not reported.
        Try
            For Each row As DataRow In Me.EasyLawAnalysisTable.Rows
                Dim RowToInsert As DataRow = dt2.NewRow()
                ' Contains is case-sensitive, and an empty trimmed term matches every string, so
                ' an empty box copies all rows.
                If row(1).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt2.Rows.Add(RowToInsert)
                ElseIf row(2).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt2.Rows.Add(RowToInsert)
                ElseIf row(3).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt2.Rows.Add(RowToInsert)
                End If
            Next
        Catch ex As Exception
            'ignore it
        End Try

        CboFirst.SelectedIndex = 0

        ' The distinct view keeps only these nine columns and collapses rows that are identical in
        ' all of them.
        dt2 = dt2.DefaultView.ToTable(True, "first", "second", "third", "BeforeWord", "firstLv", "secondLv", "thirdLv", "wordLv", "AfterWord")

        Me.GridControl1.DataSource = dt2
        Me.GridView1.BestFitColumns()
    End Sub

    Private Sub SettingEasyTable()

        Dim dt As New DataTable
        dt = Me.EasyLawAnalysisTable.Copy
        dt.Clear()

        ' Index 0 matches the term against columns 1 to 3 of every row. Otherwise the rows are
        ' first narrowed by the third-level value, or by the second-level value when CboThird has
        ' no items.
        If CboFirst.SelectedIndex = 0 Then

            For Each row As DataRow In Me.EasyLawAnalysisTable.Rows
                Dim RowToInsert As DataRow = dt.NewRow()
                If row(1).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt.Rows.Add(RowToInsert)
                ElseIf row(2).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt.Rows.Add(RowToInsert)
                ElseIf row(3).ToString.Contains(TxtTerm.Text.Trim) Then
                    RowToInsert.ItemArray = row.ItemArray
                    dt.Rows.Add(RowToInsert)
                End If
            Next
        Else
            If CboThird.Properties.Items.Count = 0 Then
                ' Doubling single quotes keeps the value valid in Select expression syntax, e.g.
                ' A'B becomes second = 'A''B'.
                Dim row As DataRow() = Me.EasyLawAnalysisTable.Select(String.Format("second = '{0}'", Convert.ToString(CboSecond.SelectedItem).Replace("'", "''")))

                For Each item As DataRow In row
                    ' In this branch the term is matched against column 4, not columns 1 to 3.
                    If item(4).ToString.Contains(TxtTerm.Text.Trim) = True Then
                        Dim dr As DataRow = dt.NewRow()
                        dr.ItemArray = CType(item.ItemArray.Clone, Array)
                        dt.Rows.Add(dr)
                    End If
                Next
            Else
                ' Quotes are escaped the same way as in the second-level filter above.
                Dim row1 As DataRow() = Me.EasyLawAnalysisTable.Select(String.Format("third = '{0}'", Convert.ToString(CboThird.SelectedItem).Replace("'", "''")))
                For Each item As DataRow In row1
                    Dim RowToInsert As DataRow = dt.NewRow()
                    If item(1).ToString.Contains(TxtTerm.Text.Trim) Then
                        RowToInsert.ItemArray = item.ItemArray
                        dt.Rows.Add(RowToInsert)
                    ElseIf item(2).ToString.Contains(TxtTerm.Text.Trim) Then
                        RowToInsert.ItemArray = item.ItemArray
                        dt.Rows.Add(RowToInsert)
                    ElseIf item(3).ToString.Contains(TxtTerm.Text.Trim) Then
                        RowToInsert.ItemArray = item.ItemArray
                        dt.Rows.Add(RowToInsert)
                    End If
                Next
            End If
        End If

        ' The same nine-column distinct projection as setCboData, so the grid layout stays the
        ' same after a search.
        dt = dt.DefaultView.ToTable(True, "first", "second", "third", "BeforeWord", "firstLv", "secondLv", "thirdLv", "wordLv", "AfterWord")

        Me.GridControl1.DataSource = dt
        Me.GridView1.BestFitColumns()

    End Sub

    Private Sub LbtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnSearch.Click

        Call Me.SettingEasyTable()

    End Sub

    Private Sub LbtnChoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbtnChoice.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Public Function SelectGridView() As Object

        ' GetFocusedDataRow gives the row behind the focused grid line in dt or dt2, not a row of
        ' EasyLawAnalysisTable.
        Dim selrow As DataRow = CType(Me.GridView1.GetFocusedDataRow(), DataRow)

        If selrow Is Nothing Then
            FrameWork.Com.MessageHelper.openMessageBox("선택된 용어가 없습니다.")
            ' Exit Function in a Function returns Nothing, so callers must check for it after the
            ' message box.
            Exit Function
        Else
            Return selrow
        End If

    End Function

    Private Sub TxtTerm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTerm.KeyDown
        ' Enter reuses the search button handler, so both paths filter the same way.
        If e.KeyCode = Keys.Enter Then
            LbtnSearch_Click(sender, New EventArgs()) '엔터
        End If
    End Sub

    Private Sub GridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridView1.DoubleClick

        ' A double-click closes the dialog exactly as the Choice button does.
        LbtnChoice_Click(sender, New EventArgs())

    End Sub

    Private Sub frmEasyLawSearch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TxtTerm.Focus()
    End Sub

    Private Sub CboFirst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboFirst.SelectedIndexChanged
        CboSecond.Properties.Items.Clear()
        CboThird.Properties.Items.Clear()
        CboThird.SelectedItem = Nothing
        ' Filters ComboDt by the selected first-level value, and the Contains check keeps each
        ' second-level value only once.
        Dim row As DataRow() = ComboDt.Select(String.Format("first = '{0}'", Convert.ToString(CboFirst.SelectedItem).Replace("'", "''")))
        For Each itm As DataRow In row
            If CboSecond.Properties.Items.Contains(itm(1)) = False Then
                CboSecond.Properties.Items.Add(itm(1))
            End If
        Next
        ' Setting index 0 fires CboSecond_SelectedIndexChanged, which refills CboThird for the new
        ' second-level value.
        CboSecond.SelectedIndex = 0
    End Sub

    Private ComboDt As DataTable
    Private Sub CboSecond_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSecond.SelectedIndexChanged
        CboThird.Properties.Items.Clear()
        CboThird.SelectedItem = Nothing
        Dim row As DataRow() = ComboDt.Select(String.Format("second = '{0}'", Convert.ToString(CboSecond.SelectedItem).Replace("'", "''")))
        For Each itm As DataRow In row
            ' Third-level values are added without a duplicate check, unlike CboSecond.
            CboThird.Properties.Items.Add(itm(2))
        Next
        CboThird.SelectedIndex = 0
    End Sub
#End Region
End Class
