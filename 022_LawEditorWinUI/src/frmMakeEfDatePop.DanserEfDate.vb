' Manages per-clause effective dates that differ from the base effective date, in a grid of
' clauses. DanserListRowAdd writes a date text into column 2 and a type code 0, 1 or 2 into column
' 4 of each checked row. SetEnDateText then rebuilds the addenda text through LwEnDateWrite.
' DanSerEnDateWrite sorts those rows by resolved date, merges clauses that share a date, and
' appends one proviso sentence to rtb_ADEfDateContent. applyToAD converts the finished text
' through an LEHwpEdit instance and hands it, with the grid table, to the owning frmMain. The base
' radio (_B) and proviso radio (_D) each show their own input panels and seed default values.
#Region " Imports "
Imports DevExpress.XtraGrid.Columns
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports LawEditor.Biz
Imports LawEditor.BizComponent
Imports LawEditor.FW.Elements
Imports LawEditor.FW.Utils
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Resource
Imports System
#End Region
Partial Public Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm

#Region "단서조항 값 입력"
    Private Sub DanSerEnDateWrite(ByVal DanserListTable As DataTable)

        ' Copy followed by Clear keeps the column schema but no rows, so rows can be re-added in a
        ' new order without touching the caller's table.
        Dim tempdanserTable As DataTable = DanserListTable.Copy
        tempdanserTable.Clear()
        Try
            ' Type 0 rows (promulgation day) need no date arithmetic, so they are taken out first
            ' and always come first in the output.
            Dim AncORDateRow As DataRow() = DanserListTable.Select(String.Format("Val5 = '{0}'", 0))

            ' Type 2 rows come before type 1 rows here because of Val5 DESC, and this is the order
            ' the sort below starts from.
            Dim DateRow As DataRow() = DanserListTable.Select(String.Format("Val5 = '{0}' OR Val5 = '{1}'", 1, 2), "Val5 DESC")


            If DanserListTable.Rows.Count > 0 Then
                If AncORDateRow.Length <> 0 Then
                    For Each lDefRow As DataRow In AncORDateRow
                        Dim newSendRow As DataRow = tempdanserTable.NewRow
                        newSendRow.ItemArray = lDefRow.ItemArray
                        tempdanserTable.Rows.Add(newSendRow)

                    Next
                End If
                If DateRow.Length <> 0 Then

                    ' This one offset from the proviso input applies to every type 2 row. It stays
                    ' 0 when the box is empty.
                    Dim DanserValue As Integer
                    If txt_dateDegree_D.Text <> "" Then
                        DanserValue = CInt(txt_dateDegree_D.Text)
                    End If

                    ' A bubble sort into ascending date order. Each pass compares neighbours j and
                    ' j+1 and swaps them when the left date is later.
                    For i As Integer = 0 To DateRow.Length - 1

                        For j As Integer = 0 To DateRow.Length - 2 - i

                            Dim ADate, ADate2 As DateTime
                            ' Type 1 parses the stored date text. Type 2 takes the scheduled
                            ' promulgation date and adds the offset in the unit the combo selects:
                            ' index 0 adds days, 1 months, 2 years. For example, offset 3 with
                            ' index 1 gives the scheduled date plus three months. If neither
                            ' branch runs, ADate keeps the value set on an earlier pass, or the
                            ' default DateTime if none was.
                            If DateRow(j)(4) = 1 And DateRow(j)(2) <> "" Then
                                ADate = DateTime.Parse(CStr(DateRow(j)(2)))
                            ElseIf DateRow(j)(4) = 2 And workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate <> "" Then
                                ADate = CDate(workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate)
                                Select Case cmb_dateType_D.SelectedIndex
                                    Case 0
                                        ADate = ADate.AddDays(DanserValue)
                                    Case 1
                                        ADate = ADate.AddMonths(DanserValue)
                                    Case 2
                                        ADate = ADate.AddYears(DanserValue)
                                End Select
                            End If

                            ' When the right-hand row is type 1 with no text, the comparison is
                            ' skipped and the pair stays in place.
                            If DateRow(j + 1)(4) = 1 Then
                                If DateRow(j + 1)(2) = "" Then
                                    Continue For
                                Else
                                    ADate2 = DateTime.Parse(CStr(DateRow(j + 1)(2)))
                                End If

                            ElseIf DateRow(j + 1)(4) = 2 And workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate <> "" Then
                                ADate2 = DateTime.Parse(workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate)

                                Select Case cmb_dateType_D.SelectedIndex
                                    Case 0
                                        ADate2 = ADate2.AddDays(DanserValue)
                                    Case 1
                                        ADate2 = ADate2.AddMonths(DanserValue)
                                    Case 2
                                        ADate2 = ADate2.AddYears(DanserValue)
                                End Select
                            End If


                            ' A strict comparison, so rows with equal dates are never swapped and
                            ' keep their relative order.
                            If ADate > ADate2 Then '배열의 크기를 비교
                                Dim danserTempSort As DataRow = DateRow(j + 1)
                                DateRow(j + 1) = DateRow(j)
                                DateRow(j) = danserTempSort
                            End If
                        Next
                    Next


                    ' Sorted date rows are appended after the type 0 rows, giving the final order
                    ' used to build the sentence.
                    For Each lDefRow As DataRow In DateRow
                        Dim newSendRow As DataRow = tempdanserTable.NewRow
                        newSendRow.ItemArray = lDefRow.ItemArray
                        tempdanserTable.Rows.Add(newSendRow)
                    Next

                End If
            End If
            '정렬이 끝났으면 입력부터 해주자.
            Dim valueWord = ""
            Dim danseruseWord = ""
            Dim rWord = ""
            Dim withWord = ""
            Dim hWord = ""


            ' Maps each date text to the clauses that take effect on it. Rows that share a date
            ' text are merged into one entry.
            Dim template As New Dictionary(Of String, String)

            For i As Integer = 0 To tempdanserTable.Rows.Count - 1

                ' Rows without a date text add nothing to the sentence.
                If tempdanserTable.Rows(i)(2).ToString <> "" Then
                    valueWord = tempdanserTable.Rows(i)(2).ToString
                    danseruseWord = tempdanserTable.Rows(i)(1).ToString.Trim
                    Try
                        ' If column 5 holds text, it is put in front of the clause name with a
                        ' space. A failure reading it is only logged, and the unprefixed name is
                        ' kept.
                        If tempdanserTable.Rows(i)(5) IsNot Nothing AndAlso tempdanserTable.Rows(i)(5).ToString.Trim.Length > 0 Then
                            danseruseWord = tempdanserTable.Rows(i)(5).ToString.Trim + " " + danseruseWord
                        End If
                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                    End Try
                    ' Every clause name is stored followed by ", ", so the last separator has to
                    ' be cut off when the entry is written out.
                    If template.ContainsKey(valueWord) Then
                        template(valueWord) += danseruseWord + "," + Space(1)
                    Else
                        template.Add(valueWord, danseruseWord + "," + Space(1))
                    End If
                Else
                    Continue For
                End If
            Next

            Dim h As Integer = 0
            Dim keys As Dictionary(Of String, String).KeyCollection = template.Keys
            Dim apointWord = ""
            For Each de As KeyValuePair(Of String, String) In template

                ' The last entry ends with sEndWord. Earlier entries alternate: sAPointSideWord2
                ' on even positions and sAPointSideWord1 on odd ones.
                If template.Keys.Count - 1 = h Then
                    apointWord = sEndWord


                Else
                    If h Mod 2 = 0 Then
                        apointWord = sAPointSideWord2

                    Else


                        apointWord = sAPointSideWord1

                    End If
                End If
                ' withWord is not reset between entries. A key that matches none of these tests
                ' keeps the suffix chosen for the previous entry.
                If de.Key = "공포한 날" Then
                    withWord = sSideWord_
                End If
                If de.Key.Contains("공포 후") Then
                    withWord = sLapseWord
                End If

                If de.Key.Contains(CStr(Date.Now.Year)) Then
                    withWord = sSideWord_
                End If
                'XXXX년 XX월 XX일
                If Regex.IsMatch(de.Key, "[0-9]{4}년 [0-9]{1,}월 [0-9]{1,}일") Then
                    withWord = sSideWord_
                End If
                ' The substring drops the trailing ", ". For "A, B, " (length 6), the trimmed
                ' length is 5, so Substring(0, 4) gives "A, B". The clauses, sHangPlusWord, the
                ' date text, its suffix and the joining word are then chained.
                rWord += de.Value.Substring(0, de.Value.Trim.Length - 1) + sHangPlusWord + Space(1) + de.Key + withWord + Space(1) + apointWord + Space(1)

                h += 1

            Next

            ' The lead word sDanserPlusWord is added only when at least one dated clause produced
            ' text.
            If rWord = "" Then
                hWord = ""
            Else
                hWord = sDanserPlusWord
            End If


            '대한민국 헌법 제××조 제×항 본문 중 "전 헌법"은 이 법 시행 전날까지의 「대한민국 헌법」을 말한다.


            rtb_ADEfDateContent.Text = rtb_ADEfDateContent.Text + Space(1) + hWord + Space(1) + rWord
        Catch e As Exception
            UtilLog.DateLog(e)
            ' Any failure is logged and shown to the user, and the box is left unchanged.
            MessageHelper.openMessageBox(RError.ERR0001, e)

        End Try

    End Sub

#End Region

#Region "단서조항 리스트 추가"

    Private Sub DanserListRowAdd()
        Try
            ' The chosen proviso type decides both the text written into column 2 and the code
            ' written into column 4, which DanSerEnDateWrite sorts on.
            Dim EfDateType As String = CStr(rd_EfType_D.EditValue)

            Dim danseTable As DataTable = grd_JoEfDateList_D.DataSource

            For i As Integer = 0 To danseTable.Rows.Count - 1

                ' Loop index i is used both as the data table row index and as the check-mark
                ' selection index.
                If gridCheckMarksSelection.IsRowSelected(i) = True Then
                    Select Case EfDateType
                        Case 0
                            danseTable.Rows(i)(2) = "공포한 날"
                            danseTable.Rows(i)(4) = 0
                        Case 1
                            ' Type 1 text is the year, month and day combo items joined by single
                            ' spaces.
                            danseTable.Rows(i)(2) = cmb_specDate_Y_D.SelectedItem.ToString + " " + cmb_specDate_M_D.SelectedItem.ToString + " " + cmb_specDate_D_D.SelectedItem.ToString
                            danseTable.Rows(i)(4) = 1
                        Case 2
                            ' Type 2 text is "공포 후", a space, the trimmed number, then the unit
                            ' item with no space, which is the form the "공포 후" test in
                            ' DanSerEnDateWrite looks for.
                            danseTable.Rows(i)(2) = "공포 후" & Space(1) & txt_dateDegree_D.Text.Trim & cmb_dateType_D.SelectedItem
                            danseTable.Rows(i)(4) = 2
                    End Select
                    ' Column 3 gets the delete link text only when a date was written. The link
                    ' handler below uses an empty column 3 to mean there is nothing to clear.
                    If danseTable.Rows(i)(2).ToString.Length > 0 Then danseTable.Rows(i)(3) = "삭제"
                End If
            Next
        Catch e As Exception
            ' Errors here, such as a combo with no selected item, are only logged. Rows updated
            ' before the failure keep their new values.
            UtilLog.DateLog(e)
        End Try

    End Sub

#End Region

#Region "grid event영역"
    ''' <summary>
    ''' The delete link on a row clears that row's date text, link text and type code, unchecks it
    ''' and rebuilds the addenda text.
    ''' </summary>
    Private Sub RepositoryItemHyperLinkEdit2_Click(sender As Object, e As EventArgs) Handles RepositoryItemHyperLinkEdit2.Click
        Dim dataTable As DataTable = grd_JoEfDateList_D.DataSource
        Dim GetRowIndex As Integer = gv_JoEfDateList_D.GetFocusedDataSourceRowIndex

        ' A row with no link text has no date assigned, so the click is ignored.
        If dataTable.Rows(GetRowIndex)(3).ToString = "" Then
            Exit Sub
        End If

        dataTable.Rows(GetRowIndex)(2) = ""
        dataTable.Rows(GetRowIndex)(3) = ""
        dataTable.Rows(GetRowIndex)(4) = ""

        gridCheckMarksSelection.SelectRow(GetRowIndex, False)
        LwEnDateWrite(False)

        ' Index -1 leaves no proviso type selected, so the next apply requires the user to pick
        ' one again.
        rd_EfType_D.SelectedIndex = -1

        gv_JoEfDateList_D.RefreshRow(GetRowIndex)
    End Sub
#End Region

#Region "새로고침 시행일 동기화"
    Private Sub btn_refreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_refreshList.Click

        ' The columns are reloaded first, then the checked rows are re-stamped from the current
        ' proviso inputs.
        LoadTableColumn()

        updateDanserEfDate()
    End Sub
#End Region

#Region "끝 시행일자 텍스트 변경(영역 체크 이벤트)"
    Private Sub SetEnDateText()
        ' Handle -1 removes row focus before LwEnDateWrite(False) regenerates the addenda text.
        gv_JoEfDateList_D.FocusedRowHandle = -1
        LwEnDateWrite(False)
    End Sub

#End Region

#Region "btn_applyEfDate_D_Click 단서조항 적용 버튼"
    Private Sub btn_applyEfDate_D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_applyEfDate_D.Click

        Dim dataTable As DataTable = grd_JoEfDateList_D.DataSource
        Dim isjochong As Boolean = False

        ' At least one checked row is required before a date can be applied.
        For i As Integer = 0 To dataTable.Rows.Count - 1
            If gridCheckMarksSelection.IsRowSelected(i) = True Then
                isjochong = True
                Exit For
            End If
        Next


        If isjochong = False Then
            MessageBox.Show("선택된 단서조항이 없습니다.", "법령안편집기")
            Exit Sub
        End If


        Dim sltDanseRadioValue As String = CStr(rd_EfType_D.EditValue)
        Dim mainEnDateTypeValue As String = CStr(rd_EfType_B.EditValue)

        Dim isSameCheck As Boolean = False
        ' Applying is refused when the proviso date would equal the base date: the same type and,
        ' for type 1, the same year, month and day, or, for type 2, the same number and unit.
        Select Case sltDanseRadioValue
            Case 0
                If mainEnDateTypeValue = 0 Then
                    isSameCheck = True
                End If
            Case 1
                Dim danserspecText As String = CStr(cmb_specDate_Y_B.SelectedItem.ToString + cmb_specDate_M_B.SelectedItem.ToString + cmb_specDate_D_B.SelectedItem.ToString)
                Dim mainspecText As String = CStr(cmb_specDate_Y_D.SelectedItem.ToString + cmb_specDate_M_D.SelectedItem.ToString + cmb_specDate_D_D.SelectedItem.ToString)

                If mainEnDateTypeValue = 1 And danserspecText = mainspecText Then
                    isSameCheck = True
                End If

            Case 2
                If mainEnDateTypeValue = 2 And txt_dateDegree_B.Text.Trim = txt_dateDegree_D.Text.Trim And cmb_dateType_B.SelectedItem = cmb_dateType_D.SelectedItem Then
                    isSameCheck = True
                End If
        End Select
        If isSameCheck Then
            MessageBox.Show("기본시행일과 선택된 시행일이 동일합니다.", "법령안편집기")
            Exit Sub
        End If
        updateDanserEfDate()
        ' Checks are cleared after applying, so the next apply needs a fresh selection.
        gridCheckMarksSelection.ClearSelection()

    End Sub
    Private Sub updateDanserEfDate(Optional ByVal removeToBlank As Boolean = True)

        If workspaceDataList IsNot Nothing Then

            ' With no unit chosen, index 1 (months in the date arithmetic above) becomes the
            ' default before the rows are stamped. Either way, rows are stamped first and the text
            ' is rebuilt after.
            If cmb_dateType_D.SelectedIndex = -1 Then
                cmb_dateType_D.SelectedIndex = 1
                DanserListRowAdd()
                SetEnDateText()

            Else

                DanserListRowAdd()
                SetEnDateText()
            End If
        End If
    End Sub
#End Region

    Private Sub btn_addList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_addList.Click
        ' Index -1 is passed here, while the double-click handler passes the selected row index.
        Dim f As frmAddIndexPop = New frmAddIndexPop(Me, -1)
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Private Sub btn_delList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_delList.Click
        Dim dataTable As DataTable = grd_JoEfDateList_D.DataSource
        ' The loop runs backwards so that RemoveAt does not shift the indices of rows still to be
        ' checked.
        For i As Integer = dataTable.Rows.Count - 1 To 0 Step -1
            If gridCheckMarksSelection.IsRowSelected(i) = True Then
                dataTable.Rows.RemoveAt(i)
            End If
        Next

    End Sub

    Private Sub GrdDanserList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grd_JoEfDateList_D.MouseUp
        ' The number of checked rows is saved after each mouse release on the grid.
        lastJoListSelectedCount = gridCheckMarksSelection.selection.Count
    End Sub

    Private Sub Grd_JoEfDateList_D_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grd_JoEfDateList_D.DoubleClick
        ' Only the first selected row is passed to the edit popup.
        Dim selectedRows As Integer() = gv_JoEfDateList_D.GetSelectedRows()

        If selectedRows.Length > 0 Then
            Dim selectRowIndex As Integer = selectedRows(0)

            Dim f As frmAddIndexPop = New frmAddIndexPop(Me, selectRowIndex)
            f.ShowDialog(Me)
        End If
    End Sub

    Private Sub btn_applyToAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_applyToAD.Click
        applyToAD()
    End Sub
    Public Sub applyToAD()
        ' Nothing is sent until the addenda text has been generated.
        If rtb_ADEfDateContent.Text = "" Then
            MessageHelper.openMessageBox("조문작성버튼을 사용하여 시행일을 작성해 주시기 바랍니다.")
        Else
            Dim hwpEditor As LEHwpEdit = New LEHwpEdit()
            Try

                Dim addendaTextConv As String = rtb_ADEfDateContent.Text.Trim

                ' The plain text is inserted into a temporary editor, and GetData(False) reads it
                ' back in the editor's format before it is sent.
                hwpEditor.UtilHwp.InsertText(addendaTextConv)
                Dim addendaTextFormatted As String = hwpEditor.UtilHwp.GetData(False)

                ' The grid table is saved to the workspace, so the per-clause dates go along with
                ' the applied text.
                workspaceDataList.LawViewMainLawDataList.EndateTable = grd_JoEfDateList_D.DataSource


                ' The owner must be a frmMain. Otherwise DirectCast throws, the error is only
                ' logged and the form stays open.
                DirectCast(Me.Owner, frmMain).mainBackWorker.applyADContents(addendaTextFormatted, False)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                UtilLog.DateLog(ex)
            Finally
                ' The temporary editor is disposed whether or not the apply succeeded.
                hwpEditor.Dispose()
            End Try


        End If
    End Sub

    Private Sub RdoBasicEnDate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_EfType_B.SelectedIndexChanged
        Try
            Dim RdoEnDateValue As String = CStr(rd_EfType_B.EditValue)

            Dim selectedRowIndex As Integer = gv_JoEfDateList_D.GetFocusedDataSourceRowIndex()

            ' Option 0 of the proviso radio is enabled again first, so only the promulgation-day
            ' base type below disables it.
            rd_EfType_D.Properties.Items(0).Enabled = True

            ' All base input panels are hidden, then only those for the selected type are shown
            ' again.
            pnl_AncDate_B.Visibility = LayoutVisibility.Never
            pnl_specDate_Y_B.Visibility = LayoutVisibility.Never
            pnl_specDate_M_B.Visibility = LayoutVisibility.Never
            pnl_specDate_D_B.Visibility = LayoutVisibility.Never
            pnl_dateDegree_B.Visibility = LayoutVisibility.Never
            pnl_dateType_B.Visibility = LayoutVisibility.Never
            pnl_openPastDateCalcPop.Visibility = LayoutVisibility.Never

            Select Case RdoEnDateValue
                Case 0

                    pnl_AncDate_B.Visibility = LayoutVisibility.Always

                    '기존 값이 입력되어 있으면 지워준다. 날짜기준은 무조건 공포한 날이므로.
                    Dim dataTable As DataTable = grd_JoEfDateList_D.DataSource
                    If dataTable IsNot Nothing Then

                        ' When the base date is the promulgation day, a clause cannot also use it,
                        ' so clauses already set to it lose their date and link text.
                        Dim row() As DataRow = dataTable.Select(String.Format("Val3 = '{0}'", "공포한 날"))
                        If row.Length <> 0 Then
                            For Each r As DataRow In row
                                r(2) = ""
                                r(3) = ""
                            Next
                        End If

                        gv_JoEfDateList_D.RefreshData()
                    End If
                    ' The focused row is unchecked and redrawn, then the promulgation-day option
                    ' is disabled for provisos.
                    gridCheckMarksSelection.SelectRow(selectedRowIndex, False)
                    gv_JoEfDateList_D.RefreshRow(selectedRowIndex)


                    rd_EfType_D.Properties.Items(0).Enabled = False

                Case 1

                    pnl_specDate_Y_B.Visibility = LayoutVisibility.Always
                    pnl_specDate_M_B.Visibility = LayoutVisibility.Always
                    pnl_specDate_D_B.Visibility = LayoutVisibility.Always

                Case 2

                    '값의 디폴트를 1로...
                    txt_dateDegree_B.Text = "1"
                    cmb_dateType_B.SelectedIndex = 1

                    pnl_dateDegree_B.Visibility = LayoutVisibility.Always
                    pnl_dateType_B.Visibility = LayoutVisibility.Always
                    pnl_openPastDateCalcPop.Visibility = LayoutVisibility.Always
            End Select
            ' Every base change rebuilds the addenda text.
            SetEnDateText()
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    Private Sub rd_EfType_D_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_EfType_D.SelectedIndexChanged
        Dim sltDanseRadioValue As String
        Try
            ' Same pattern as the base radio: hide all proviso panels, then show those for the
            ' chosen type.
            pnl_AncDate_D.Visibility = LayoutVisibility.Never
            pnl_specDate_Y_D.Visibility = LayoutVisibility.Never
            pnl_specDate_M_D.Visibility = LayoutVisibility.Never
            pnl_specDate_D_D.Visibility = LayoutVisibility.Never
            pnl_dateDegree_D.Visibility = LayoutVisibility.Never
            pnl_dateType_D.Visibility = LayoutVisibility.Never

            sltDanseRadioValue = CStr(rd_EfType_D.EditValue)

            Select Case sltDanseRadioValue
                Case 0
                    pnl_AncDate_D.Visibility = LayoutVisibility.Always
                Case 1
                    pnl_specDate_Y_D.Visibility = LayoutVisibility.Always
                    pnl_specDate_M_D.Visibility = LayoutVisibility.Always
                    pnl_specDate_D_D.Visibility = LayoutVisibility.Always
                Case 2
                    pnl_dateDegree_D.Visibility = LayoutVisibility.Always
                    pnl_dateType_D.Visibility = LayoutVisibility.Always
                    ' The type 2 defaults match the base defaults: 1 with unit index 1.
                    txt_dateDegree_D.Text = "1"
                    cmb_dateType_D.SelectedIndex = 1
            End Select
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    Private Sub txt_dateDegree_B_EditValueChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles txt_dateDegree_B.EditValueChanged

        ' An empty number is ignored, so clearing the box does not rebuild the text. Because the
        ' operator is And, both conditions are always evaluated.
        If workspaceDataList IsNot Nothing And txt_dateDegree_B.Text.Trim.Length > 0 Then

            '기본 시행일이 기준이므로 여기에 포커스 주면 전체에 영향을 준다.
            SetEnDateText()
        End If

    End Sub

    Private Sub cmb_dateType_B_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_dateType_B.SelectedIndexChanged
        SetEnDateText()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        ' If the user answers yes, the text is applied first. The form is closed whatever the
        ' answer.
        Dim diaRes As DialogResult = MessageHelper.openMessageYesNo("개정부칙을 개정문에 반영할까요?", MessageHelper.DialogType.YesNo)
        If diaRes = Windows.Forms.DialogResult.Yes Then
            applyToAD()
        End If

        Me.Close()
    End Sub

    Private Sub btn_openPastDateCalcPop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_openPastDateCalcPop.Click
        ' The calculator receives the base number text and the base unit index as a string.
        Dim PastDateCalc As New frmPastDateCalculoarPop(txt_dateDegree_B.Text, CStr(cmb_dateType_B.SelectedIndex))
        PastDateCalc.ShowDialog(Me)
        PastDateCalc.Dispose()
    End Sub
End Class
