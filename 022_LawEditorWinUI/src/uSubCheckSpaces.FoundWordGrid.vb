' Finds, filters, highlights and underlines the review terms collected in the extracted-term table
' newTable. SearchWord filters newTable into GridControl3. The GridView3 handlers react to the
' focused row and paint each row by its "state" column. SetUnderlineAll marks each term's position
' in the HWP document. ChkAbbreviation and ChkMetaChars turn an abbreviation entry into a
' parenthesised pattern.
Option Explicit On
Imports System.Data
Imports LawEditor.FrameWork.Resource.ResourceHelper
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports System.Drawing
Imports DevExpress.XtraEditors


Partial Public Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Shared by every instance and reused on each RowCellStyle call, so no Font is created per
    ''' painted cell.
    ''' </summary>
    Private Shared ReadOnly CheckSpacesRegularCellFont As Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Regular)

#Region "검색"


    ''' <summary>
    ''' Filters newTable, the full extracted list, into a fresh table; GridControl3's current source
    ''' is read only to tell whether a filter is showing.
    ''' </summary>
    Private Sub SearchWord()
        Try
            Dim SourceTable As DataTable = GridControl3.DataSource
            Dim row_count As Integer = SourceTable.Rows.Count
            Dim SourceText As String = TxtSearchWord.Text.Trim
            Dim selectItem = CType(CboSearchMethod.SelectedItem, ComboBoxData)
            Dim rtnTable As DataTable
            ' Copy then Clear keeps newTable's columns but no rows, so matching rows can be added
            ' by ItemArray.
            rtnTable = newTable.Copy
            rtnTable.Clear()




            ' With blank text, a smaller grid means a filter is active, so the full list is
            ' restored. For example, 10 extracted rows shown as 3 filtered rows go back to 10,
            ' while 10 shown out of 10 asks for a search word.
            If SourceText = "" Then
                If Me.newTable.Rows.Count = 0 Then
                    MessageHelper.openMessageBox("검토용어 추출 버튼으로 검색할 수 있습니다.")
                    Exit Sub
                End If
                If newTable.Rows.Count > row_count Then
                    GridControl3.DataSource = newTable
                Else
                    MessageHelper.openMessageBox("검색어를 입력하세요")
                    Exit Sub
                End If

            Else

                ' ID 0 matches column 1 or column 11, ID 1 matches only column 1, and ID 2 matches
                ' only column 11. Contains is case-sensitive. Any other ID adds nothing and ends
                ' in the no-result message.
                Select Case selectItem.ID

                    Case 0
                        For Each row As DataRow In Me.newTable.Rows
                            Dim rsRow As DataRow
                            rsRow = rtnTable.NewRow

                            If row(1).ToString.Contains(SourceText) Or row(11).ToString.Contains(SourceText) Then
                                rsRow.ItemArray = row.ItemArray
                                rtnTable.Rows.Add(rsRow)
                            End If
                        Next
                    Case 1
                        For Each row As DataRow In Me.newTable.Rows
                            Dim rsRow As DataRow
                            rsRow = rtnTable.NewRow

                            If row(1).ToString.Contains(SourceText) Then
                                rsRow.ItemArray = row.ItemArray
                                rtnTable.Rows.Add(rsRow)
                            End If
                        Next
                    Case 2
                        For Each row As DataRow In Me.newTable.Rows
                            Dim rsRow As DataRow
                            rsRow = rtnTable.NewRow

                            If row(11).ToString.Contains(SourceText) Then
                                rsRow.ItemArray = row.ItemArray
                                rtnTable.Rows.Add(rsRow)
                            End If
                        Next
                End Select

                ' On no match the grid keeps what it showed before.
                If rtnTable.Rows.Count = 0 Then
                    MessageHelper.openMessageBox("검색결과가 없습니다.")
                    Exit Sub
                End If

                GridControl3.DataSource = rtnTable

                InsertSelectRow()
            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs on every focus move, so a "확인완료" mark lasts only until the next row is focused. The
    ''' loop walks visible row handles only, so rows hidden by a filtered source keep their state.
    ''' </summary>
    Private Sub GridView3_FocusedRowChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView3.FocusedRowChanged

        Try


            Dim iRow As Integer

            For iRow = 0 To GridView3.RowCount - 1
                If GridView3.GetDataRow(iRow)("state") = "확인완료" Then
                    GridView3.GetDataRow(iRow)("state") = "통과"
                End If

            Next


            '' 선택된 행이 변경완료 변경된 행일 경우, 일괄변경 비가능
            '' 선택된 행이 미변경완료 등록된 행일 경우, 일괄변경 가능
            If GridView3.GetRowCellValue(GridView3.FocusedRowHandle, "state") = "변경완료" Then
                ' A row already in "변경완료" can only be restored; any other state can only be
                ' replaced.
                LbtnReplaceWord.Enabled = False
                GridControl4.Enabled = False
                LbtnRestoreWord.Enabled = True
            Else
                LbtnReplaceWord.Enabled = True
                GridControl4.Enabled = True
                LbtnRestoreWord.Enabled = False
            End If


        Catch ex As Exception

        End Try
    End Sub
    Private Sub GridView3_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView3.RowStyle
        Try

            Dim View As GridView = CType(sender, GridView)

            ' Negative handles are not data rows, so they get no state colouring.
            If e.RowHandle >= 0 Then
                Dim state = View.GetRowCellValue(e.RowHandle, "state")
                Select Case state
                    Case "확인완료"
                        ' Allocates a new bold Font on each paint of a "확인완료" row.
                        e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
                        e.Appearance.ForeColor = Color.Red
                    Case "변경완료"
                        e.Appearance.ForeColor = Color.Blue
                    Case "통과"
                        e.Appearance.ForeColor = Color.Red
                End Select
            End If


        Catch ex As Exception

        End Try


    End Sub

    Private Sub GridView3_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        Try
            Dim View As GridView = CType(sender, GridView)
            Dim state As String = View.GetRowCellValue(e.RowHandle, "state")
            ' In the focused row only the state cell is coloured by state; the other branch styles
            ' cells of unfocused rows.
            If e.RowHandle = GridView3.FocusedRowHandle Then
                If e.Column.FieldName = "state" Then
                    Select Case state
                        Case "확인완료"
                            e.Appearance.ForeColor = Color.Red
                            e.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Bold)
                        Case "변경완료"
                            e.Appearance.ForeColor = Color.Blue
                        Case "통과"
                            e.Appearance.ForeColor = Color.Red
                    End Select
                End If

            Else

                If e.Column.Name = "GridColumn10" Then
                    Select Case state
                        Case "통과"
                            e.Appearance.ForeColor = Color.Black
                        Case Else
                            e.Appearance.ForeColor = Color.Blue
                    End Select

                ElseIf e.Column.Name = "GridColumn9" Then
                    Select Case state
                        Case "통과"
                            e.Appearance.ForeColor = Color.Black
                        Case Else
                            e.Appearance.ForeColor = Color.Red
                    End Select
                ElseIf e.Column.Name <> "GridColumn21" Then
                    ' Every other column except GridColumn21 gets the shared regular font, which
                    ' replaces any bold the row style set. GridColumn9 and GridColumn10 only get
                    ' their colour.
                    e.Appearance.Font = CheckSpacesRegularCellFont
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when there are no extracted terms, the grid is empty, or bSetUnderline already
    ''' equals value. A repeated call therefore never re-marks the document.
    ''' </summary>
    Public Sub SetUnderlineAll(ByVal value As Boolean)

        If (newTable.Rows.Count = 0) Or (GridView3.RowCount = 0) Then
            Exit Sub
        End If

        If (bSetUnderline = value) Then
            Exit Sub

        End If

        Dim hwp As LEHwpEdit = New LEHwpEdit()
        bSetUnderline = value

        ' Works on a separate LEHwpEdit copy of the document, then writes the whole copy back into
        ' HwpCtrl after the loop.
        hwp.UtilHwp.SetData(HwpCtrl.UtilHwp.GetData(False), False)
        Dim row As DataRow

        ' Walks all of newTable, not just the filtered grid rows. Each term is located from its
        ' stored nList, nPara and nPos.
        For Each row In newTable.Rows
            hwp.UtilHwp.SetPos(CType(row("nList"), Integer), CType(row("nPara"), Integer), CType(row("nPos"), Integer))
            hwp.UtilHwp.MoveCurrentCaret()
            ' A row whose column 15 is "변경완료" is searched by its UserSelection text; any other row
            ' is searched by val2.
            hwp.UtilHwp.findText2(IIf(row(15) = "변경완료", row("UserSelection"), row("val2")) _
                                  , UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CURRENT_POSITION, "")

            If value Then
                hwp.UtilHwp.setUnderLineWithColor(True, RGB(255, 0, 0))
            Else
                hwp.UtilHwp.setUnderLineWithColor(False, RGB(0, 0, 0))
            End If

        Next
        HwpCtrl.UtilHwp.SetData(hwp.UtilHwp.GetData(False), False)
        hwp.Dispose()
    End Sub
#End Region

#Region "Function"


    ''' <summary>
    ''' Escapes a bracket only when it sits between pipes, e.g. "a|(|b" becomes "a|\(|b"; a bare "("
    ''' stays unchanged.
    ''' </summary>
    Private Function ChkMetaChars(ByVal strText As String) As String
        Return strText.Replace("|{|", "|\{|").Replace("|}|", "|\}|").Replace("|>|", "|\>|").Replace("|<|", "|\<|").Replace("|[|", "|\[|").Replace("|]|", "|\]|").Replace("|(|", "|\(|").Replace("|)|", "|\)|")
    End Function

    ''' <summary>
    ''' Text not starting with "[*" is returned as is. Otherwise Abbr is read as key/value pairs at
    ''' even/odd indexes, and the first key found anywhere in the text wins.
    ''' </summary>
    Private Function ChkAbbreviation(ByVal BefText As String) As String

        If BefText.StartsWith("[*") = False Then Return BefText

        '최대 배열 값
        Dim RowArrayCount As Integer

        RowArrayCount = UBound(LawEditorProgramInfo.Abbr)

        ' Stopping at UBound - 1 keeps iRow + 1 in range; an unpaired last element is never read.
        For iRow As Integer = LBound(LawEditorProgramInfo.Abbr) To RowArrayCount - 1 Step 2
            If BefText.IndexOf(LawEditorProgramInfo.Abbr(iRow)) >= 0 Then
                Dim ChkText As String
                ChkText = LawEditorProgramInfo.Abbr(iRow + 1)
                ChkText = ChkMetaChars(ChkText).Replace("^", " ")
                ' Drops the first and last characters and wraps the rest. For example, the value
                ' "<a^b>" becomes "<a b>" and then "(a b)".
                ChkText = "(" & ChkText.Substring(1, ChkText.Length - 2) & ")"
                Return ChkText
            End If
        Next
        ' "-1" tells the caller that no abbreviation key matched.
        Return "-1"
    End Function
 
#End Region


End Class
