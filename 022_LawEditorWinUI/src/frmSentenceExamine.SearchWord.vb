' Filters, navigates and colours the review-term grid of the sentence review form. SearchWord
' copies matching rows of the full term table newTable into a fresh table and binds it to
' GridControl3; pressing Enter in the search box or on the form routes through LbtnSearch_Click.
' The next and previous buttons move focus through whatever table is currently bound, and each
' calls InsertSelectRow and then FindText. ComBoDataSet fills the search combo with IDs "0", "1"
' and "2", which must stay in step with the Select Case in SearchWord.
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Partial Public Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Builds its result from newTable, not from the grid, so each search starts over from the full
    ''' extraction rather than narrowing the previous result; any exception ends the search with no
    ''' message.
    ''' </summary>
    Private Sub SearchWord()
        Try
            Dim dt As DataTable = GridControl3.DataSource
            Dim count As Integer = dt.Rows.Count
            Dim text As String = TxtSearchWord.Text.Trim
            Dim search As FrameWork.Com.ComboBoxData = CboSearchMethod.SelectedItem
            ' Copy then Clear gives an empty table with newTable's schema, so copied ItemArray
            ' values line up column for column.
            Dim result As DataTable = newTable.Copy()
            result.Clear()
            ' An empty search word means "show everything": with 50 extracted rows while the grid
            ' shows a 5-row result, 50 > 5 restores newTable; with nothing extracted, or the full
            ' table already shown, a message is raised instead.
            If (text = "") Then
                If (newTable.Rows.Count = 0) Then
                    MessageHelper.openMessageBox("검토용어 추출 버튼을 누른 뒤 검색할 수 있습니다.")
                    Return
                ElseIf (newTable.Rows.Count > count) Then
                    GridControl3.DataSource = newTable
                Else
                    MessageHelper.openMessageBox("검색어를 입력하세요")
                    Return
                End If
            Else
                ' IDs come from the first list in ComBoDataSet; column 1 is searched for mode "1",
                ' column 11 for mode "2", and either for mode "0". Contains is case-sensitive, and
                ' an unknown ID leaves the grid bound to an empty table.
                Select Case (search.ID)
                    Case "0"
                        ' 검토용어, 대상용어 키워드 검색 
                        For Each row As DataRow In newTable.Rows
                            Dim i_row As DataRow = result.NewRow()
                            If (row(1).ToString().Contains(text) Or _
                                row(11).ToString.Contains(text) = True) Then
                                i_row.ItemArray = row.ItemArray
                                result.Rows.Add(i_row)
                            End If
                        Next row
                    Case "1"
                        ' 검토용어 키워드검색 
                        For Each row As DataRow In newTable.Rows
                            Dim i_row As DataRow = result.NewRow
                            If (row(1).ToString().Contains(text) = True) Then
                                i_row.ItemArray = row.ItemArray
                                result.Rows.Add(i_row)
                            End If
                        Next row
                    Case "2"
                        ' 문장 키워드 검색
                        For Each row As DataRow In newTable.Rows
                            Dim i_row As DataRow = result.NewRow
                            If (row(11).ToString().Contains(text) = True) Then
                                i_row.ItemArray = row.ItemArray
                                result.Rows.Add(i_row)
                            End If
                        Next row

                End Select
                GridControl3.DataSource = result
                InsertSelectRow()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Puts the cursor in the search box once the form is visible, so the user can type and press
    ''' Enter at once.
    ''' </summary>
    Private Sub frmSentenceExamine_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.TxtSearchWord.Focus()
    End Sub

    ''' <summary>
    ''' Moves focus one row down; when the new index equals the row count, focus has run past the
    ''' end, so FindText is called with False instead of True.
    ''' </summary>
    Private Sub LbtnNextWord_Click(sender As Object, e As System.EventArgs) Handles LbtnNextWord.Click

        Dim Datas As DataTable = GridControl3.DataSource

        Try
            Dim Row_index As Integer = GridView3.GetFocusedDataSourceRowIndex()
            Row_index += 1
            GridView3.FocusedRowHandle = Row_index
            InsertSelectRow()
            If (Datas.Rows.Count = Row_index) Then
                Me.FindText(False, Nothing)
            Else
                Dim Dr As DataRow = Datas.Rows(Row_index)
                Me.FindText(True, Nothing)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Steps back one row; on the first row it stays put and repeats the lookup for row 0, and with
    ''' no focused row (index below 0) it does nothing.
    ''' </summary>
    Private Sub LbtnPreWord_Click(sender As Object, e As System.EventArgs) Handles LawBtn3.Click
        Dim Row_index As Integer = GridView3.GetFocusedDataSourceRowIndex()
        If (Row_index < 0) Then Exit Sub
        Dim Datas As DataTable = GridControl3.DataSource
        x = New RepositoryItemRadioGroup()

        If (Row_index = 0) Then
            Dim Dr As DataRow
            InsertSelectRow()
            Dr = Datas.Rows(Row_index)
            Me.FindText(True, Dr)
            Exit Sub
        End If

        GridView3.FocusedRowHandle = Row_index - 1
        InsertSelectRow()
        Dim Dr_1 As DataRow
        Dr_1 = Datas.Rows(Row_index - 1)
        Me.FindText(True, Dr_1)
    End Sub

    ''' <summary>
    ''' Every row gets a fixed height of 20 pixels, whatever its content.
    ''' </summary>
    Private Sub GridView3_CalcRowHeight(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView3.CalcRowHeight
        Dim View As GridView = sender
        Dim Height As Integer = 20

        e.RowHeight = Height
    End Sub

    ''' <summary>
    ''' Each slash-separated string becomes one combo, and each piece gets its position as ID:
    ''' "전체/대상용어/순화용어" yields IDs "0", "1" and "2". This is why SearchWord's cases are "0" to "2".
    ''' </summary>
    Private Sub ComBoDataSet()
        CboAppTarget.Properties.Items.Clear()
        CboAppMethod.Properties.Items.Clear()
        CboSearchMethod.Properties.Items.Clear()
        Dim DataSource As New List(Of String)()
        DataSource.Add("전체/대상용어/순화용어")
        DataSource.Add("전체/신설·개정조문")
        DataSource.Add("전체/3글자 이상(어절앞)/3글자 이상/2글자(어절앞)/2글자")
        For i As Integer = 0 To DataSource.Count - 1

            Dim data As New List(Of FrameWork.Com.ComboBoxData)()
            Dim sub_str As String = DataSource.Item(i)
            Dim sub_array() As String = sub_str.Split("/")
            For S As Integer = 0 To sub_array.Length - 1

                data.Add(New ComboBoxData(CStr(S), sub_array(S), Nothing))


            Next S
            Select Case i
                Case 0
                    CboSearchMethod.Properties.Items.AddRange(data)
                    CboSearchMethod.SelectedIndex = 0
                Case 1
                    CboAppTarget.Properties.Items.AddRange(data)
                    CboAppTarget.SelectedIndex = 0
                Case 2
                    CboAppMethod.Properties.Items.AddRange(data)
                    ' The method combo starts on its second entry, not on "전체".
                    CboAppMethod.SelectedIndex = 1
                Case Else

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Enter anywhere on the form runs the same search as the search button.
    ''' </summary>
    Private Sub frmSentenceExamine_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            LbtnSearch_Click(sender, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the search directly.
    ''' </summary>
    Private Sub TxtSearchWord_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchWord.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            LbtnSearch_Click(sender, New EventArgs)
        End If
    End Sub
    '' State값에 따라 GridView 의 글씨색깔을 변경하여 검토 진행 상황을 정의해준다.
    Private Sub GridView3_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView3.RowStyle
        Try

            Dim View As GridView = CType(sender, GridView)
            ' Negative handles are not data rows, so only real rows are styled.
            If (e.RowHandle >= 0) Then

                Dim state As Object = View.GetRowCellValue(e.RowHandle, "state")
                Select Case state
                    Case ("확인완료")
                        e.Appearance.Font = BoldCellFont
                        e.Appearance.ForeColor = Color.Red

                    Case "변경완료"
                        e.Appearance.ForeColor = Color.Blue
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Created once and shared by all instances, so the style handlers reuse fonts instead of
    ''' allocating one per painted cell.
    ''' </summary>
    Private Shared ReadOnly RegularCellFont As New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Regular)
    Private Shared ReadOnly BoldCellFont As New System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)

    '' State값에 따라 해당 행의 Cell 색깔을 변경하고 Focus된 행의 색상을 지우기
    Private Sub GridView3_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle

        Try

            Dim View As GridView = CType(sender, GridView)
            ' In the focused row only the state cell is coloured. In other rows every cell except
            ' GridColumn21 is set to the regular font, replacing any bold given to the whole row
            ' by GridView3_RowStyle.
            If (e.RowHandle = GridView3.FocusedRowHandle) Then
                If (e.Column.FieldName = "state") Then
                    Dim tmp As String = View.GetRowCellValue(e.RowHandle, "state")
                    Select Case tmp
                        Case ("확인완료")
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = BoldCellFont
                        Case "변경완료"
                            e.Appearance.ForeColor = Color.Blue
                    End Select
                End If
            Else
                If (e.Column.Name <> "GridColumn21") Then
                    e.Appearance.Font = RegularCellFont

                End If


            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
