' Builds the enforcement-date article text for a law revision and passes it to the main form.
' Revised articles are loaded into a grid table, or restored from the workspace's saved
' EndateTable. DanserListRowAdd gives checked rows a proviso date: it writes the date text into
' column 2, a type code 0, 1 or 2 into column 4 and link text into column 3. Almost every control
' change ends in SetEnDateText, which calls LwEnDateWrite to rebuild MeEndateContent from the
' basic-date choice. DanSerEnDateWrite then appends the "다만," proviso sentence built from the grid
' table. LawBtn3 inserts the text through a temporary HWP edit control, hands it to the owner's
' worker and saves the grid table back to the workspace.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports System.Text.RegularExpressions

Public Class frmEnDateWrite

    Private Property workspaceDataList As LawViewMainList
    Private Property gridCheckMarksSelection As GridCheckMarksSelection
    ''' <summary>
    ''' Template for the first sentence. LwEnDateWrite fills {0} with the law-type abbreviation plus
    ''' its particle and stores the formatted result back into this field.
    ''' </summary>
    Dim sBacisText As String = "제1조(시행일) 이 {0}"
    Dim sGonpoHan As String = "공포한 날부터"
    Dim sGongPoHu As String = "공포 후"
    Dim sAPointSideWord1 As String = "시행하며,"         '// 단서 배열
    Dim sAPointSideWord2 As String = "시행하고,"         '// 단서 배열
    Dim sEndWord As String = "시행한다."                 '// 단서 배열
    ''' <summary>
    ''' Follows a lapse amount and unit, so an amount of 6 with the unit 개월 reads "6개월이 경과한 날부터".
    ''' </summary>
    Dim sLapseWord As String = "이 경과한 날부터"
    Dim sDanserPlusWord As String = "다만,"
    Dim sHangPlusWord As String = "의 개정규정은"
    Dim sAPointWord As String = "이 경과한날부터"
    Dim sSideWord_ As String = "부터"
    ''' <summary>
    ''' Checked-row count seen at the previous mouse-up on the grid. A change in that count clears
    ''' the proviso radio so the next choice applies to the new selection.
    ''' </summary>
    Dim lastJoListSelectedCount As Integer = 0
    '''<summary>
    ''' 시행일 작성
    '''</summary>
    Public Sub New(workspaceDataList As LawViewMainList)
        ' Any change handler raised here runs before workspaceDataList is assigned below. Several
        ' handlers test that field for Nothing and skip their work in that case.
        Me.InitializeComponent()

        Me.workspaceDataList = workspaceDataList
        ' Check-box selection over GridView1. Its row indexes are used directly as DataTable row
        ' indexes throughout the form.
        Me.gridCheckMarksSelection = New GridCheckMarksSelection(GridView1)

        LawUtilCom.LawFormInit(Me.Controls)
    End Sub


    ''' <summary>
    ''' Rebuilds the revised-article list from the revision text. The workspace table for that list
    ''' is cleared and refilled with one row per returned entry, and then a copy is bound to the
    ''' grid. Grid edits therefore stay local until LawBtn3 stores the grid table in EndateTable.
    ''' </summary>
    Public Sub LoadTableColumn()

        Dim targetTable As New DataTable
        Try

            Try
                LoadingHelper.NowLoading("시행일", "개정문을 분석하여 개정된 조문목록을 구성하고 있습니다.")
                Dim list As List(Of String) = RevisionContentsUtil.getRevicedIndexDescList(workspaceDataList)

                If list IsNot Nothing Then
                    '등록형식 조문내용
                    '연결형식 No,JoID,조문선택,조문보기.

                    LoadingHelper.ProgressBarInitSecond(0, list.Count, 1)
                    ' Cleared only when a list came back. If the list is Nothing, the existing
                    ' workspace rows are still copied and bound below.
                    workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.개정된시행일리스트).Clear()
                    For i As Integer = 0 To list.Count - 1
                        LoadingHelper.ProgressBarPerformStep("")
                        workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawJoMunList(LawViewDataListType.개정된시행일리스트, False, list(i), "")
                    Next
                End If
                LoadingHelper.LoadingClose()

                Dim datatableMain As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.개정된시행일리스트)
                targetTable = datatableMain.Copy
                Me.GrdDanserList.DataSource = targetTable

            Catch ex As Exception
                UtilLog.DateLog(ex)
                MessageHelper.openMessageBox(RError.ERR0001, ex)
            End Try
        Finally
            ' Also closes the loading window when the inner Catch handles an exception.
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' Restores a previously saved table when one exists, as a copy, otherwise builds a fresh list,
    ''' and then writes the initial text.
    ''' </summary>
    Private Sub frmEnDateWrite_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RdoBasicEnDate.EditValue = "0"
        '//시행일 입력 시, 테이블에서 사용
        If workspaceDataList.LawViewMainLawDataList.EndateTable Is Nothing Then
            LoadTableColumn()
        Else
            Me.GrdDanserList.DataSource = workspaceDataList.LawViewMainLawDataList.EndateTable.Copy
        End If

        LwEnDateWrite()
    End Sub

    ''' <summary>
    ''' Swaps in the input control for the basic date. Choosing promulgation (0) disables the same
    ''' choice for provisos, clears proviso rows already set to "공포한 날" and unchecks the row that
    ''' had focus. Choices 1 and 2 leave that option enabled through the line before the Select. The
    ''' text is rebuilt at the end.
    ''' </summary>
    Private Sub RdoBasicEnDate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RdoBasicEnDate.SelectedIndexChanged
        PnEnDateControl.Controls.Clear()
        Dim strADValue As String = RdoBasicEnDate.EditValue
        ' Captured before the grid refresh so that the same row can be unchecked afterward.
        Dim BeforeIndex As Integer = GridView1.GetFocusedDataSourceRowIndex
        RdoDanserEnDate.Properties.Items.Item(0).Enabled = True
        Select Case strADValue
            Case 0                                          '//공포한 날
                TxtGongpo.Dock = DockStyle.Fill
                PnEnDateControl.Controls.Add(TxtGongpo)
                '연결시키고 있는 단서의 시행일 초기화
                Dim j_dt As DataTable = GrdDanserList.DataSource
                If Not j_dt Is Nothing Then
                    Dim dataRows As DataRow() = j_dt.Select(String.Format("Val3 = '{0}'", "공포한 날"))
                    If dataRows.Length <> 0 Then
                        For Each dtR As DataRow In dataRows
                            ' Column 2 holds the proviso date text and column 3 the delete-link
                            ' text, matching what DanserListRowAdd writes.
                            dtR(2) = ""
                            dtR(3) = ""
                        Next
                    End If
                    GridView1.RefreshData()
                End If

                gridCheckMarksSelection.SelectRow(BeforeIndex, False)
                GridView1.RefreshRow(BeforeIndex)

                RdoDanserEnDate.Properties.Items.Item(0).Enabled = False

            Case 1                                          '//특정한 날
                DtAPointDay_Basic.Dock = DockStyle.Fill
                ' The specific date defaults to now. The lapse choice defaults to an amount of 1
                ' and the second unit entry.
                DtAPointDay_Basic.EditValue = System.DateTime.Now
                PnEnDateControl.Controls.Add(DtAPointDay_Basic)
            Case 2                                          '//경과한 날
                PnLapseDate_Bacsic.Dock = DockStyle.Fill
                PnEnDateControl.Controls.Add(PnLapseDate_Bacsic)
                TxtLapseDateInput_Basic.Text = "1"
                CboLapseDateType_Basic.SelectedIndex = 1
        End Select
        Call SetEnDateText()
    End Sub

    ''' <summary>
    ''' Shows the proviso input for the chosen kind, then applies it to every checked row and
    ''' rebuilds the text. Both steps are skipped while the grid has no table.
    ''' </summary>
    Private Sub RdoDanserEnDate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RdoDanserEnDate.SelectedIndexChanged

        PnDanserControl.Controls.Clear()

        Dim strADValue As String = RdoDanserEnDate.EditValue

        Select Case strADValue
            Case "0"                                        '//공포한 날
                TxtDanser.Dock = DockStyle.Fill
                PnDanserControl.Controls.Add(TxtDanser)
            Case "1"                                        '//특정한 날
                DtAPointDay_Danser.EditValue = System.DateTime.Now
                DtAPointDay_Danser.Dock = DockStyle.Fill
                PnDanserControl.Controls.Add(DtAPointDay_Danser)
            Case "2"
                PnLapseDate_Danser.Dock = DockStyle.Fill
                PnDanserControl.Controls.Add(PnLapseDate_Danser)
                TxtLapseDateInput_Danser.Text = "1"
                CboLapseDateType_Danser.SelectedIndex = 1
        End Select

        If Not GrdDanserList.DataSource Is Nothing Then
            DanserListRowAdd()
            Call SetEnDateText()
        End If
    End Sub

    Private Sub BtnDanserSelect_Click(sender As Object, e As EventArgs)
        LwEnDateWrite()
    End Sub

    ''' <summary>
    ''' Rebuilds MeEndateContent from scratch: the basic-date sentence first, then DanSerEnDateWrite
    ''' appends the proviso part.
    ''' </summary>
    Private Sub LwEnDateWrite()
        Dim strADValue As String = RdoBasicEnDate.EditValue
        Dim strLawType As String = UtilContents.getLawTypeAbbrDesc(workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

        ' Fills the placeholder with the law-type abbreviation followed by the particle
        ' getPostPosition picks for it.
        sBacisText = String.Format(sBacisText, strLawType & UtilString.getPostPosition(strLawType, LawEditor.FrameWork.Com.RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2))
        Select Case strADValue
            Case 0  '//공포한 날
                MeEndateContent.Text = sBacisText & Space(1) & sGonpoHan & Space(1) & sEndWord
            Case 1  '//특정한 날
                Dim strDay As String = DtAPointDay_Basic.Text
                ' The date control's display text is used as is, followed directly by "부터".
                MeEndateContent.Text = sBacisText & Space(1) & strDay & sSideWord_ & Space(1) & sEndWord
            Case 2
                Dim strDay As String = TxtLapseDateInput_Basic.Text.Trim()
                Dim strType As String = CboLapseDateType_Basic.SelectedItem
                ' With an amount of 3 and the unit 개월, this produces the base text followed by "공포
                ' 후 3개월이 경과한 날부터 시행한다.".
                MeEndateContent.Text = sBacisText & Space(1) & sGongPoHu & Space(1) & strDay & strType & sLapseWord & Space(1) & sEndWord
        End Select

        Dim dtList As DataTable = GrdDanserList.DataSource
        If Not dtList Is Nothing AndAlso dtList.Rows.Count <> -1 Then
            DanSerEnDateWrite(dtList)
        End If
    End Sub

    ''' <summary>
    ''' Orders the proviso rows and turns them into sentence text. Rows are copied into dtList with
    ''' type 0 (promulgation) rows first, then type 1 and 2 rows sorted by effective date. Rows
    ''' sharing the same date text are then grouped, and each group becomes one clause:
    ''' "&lt;articles&gt;의 개정규정은 &lt;date&gt;&lt;suffix&gt; &lt;verb&gt;".
    ''' </summary>
    Private Sub DanSerEnDateWrite(DanserListTable As DataTable)
        ' Copy followed by Clear keeps the column schema but no rows, so the ItemArray copies
        ' below fit.
        Dim dtList As DataTable = DanserListTable.Copy
        dtList.Clear()

        Dim strFirstDate As String = ""
        Dim strLastDate As String = ""
        Try
            '//단서 배열
            Dim drs As DataRow() = DanserListTable.Select(String.Format("Val5 = '{0}'", 0))
            ' Type 2 rows start ahead of type 1 rows. The bubble sort below then reorders them by
            ' date.
            Dim rowArr As DataRow() = DanserListTable.Select(String.Format("Val5 = '{0}' OR Val5 = '{1}'", 1, 2), "Val5 DESC")
            If DanserListTable.Rows.Count > 0 Then
                '공포한 날 먼저 add
                If drs.Length <> 0 Then
                    For Each dr In drs
                        Dim newRow As DataRow = dtList.NewRow()
                        newRow.ItemArray = dr.ItemArray
                        dtList.Rows.Add(newRow)
                    Next
                End If

                If rowArr.Length <> 0 Then

                    ' Stays 0 when the period box is empty.
                    Dim IntEfStr As Integer
                    If TxtLapseDateInput_Danser.Text <> "" Then
                        IntEfStr = TxtLapseDateInput_Danser.Text
                    End If
                    Dim minTypeDate As Date
                    Dim maxTypeDate As Date

                    '//시행일 순서 정렬
                    For i As Integer = 0 To rowArr.Length - 1
                        ' Bubble sort, ascending by date. A type 1 row uses its own stored date; a
                        ' type 2 row uses the workspace schedule date plus its stored lapse. If
                        ' the later row is type 1 with no date, that comparison is skipped. Date
                        ' text that DateTime.Parse cannot read throws into the general Catch,
                        ' which leaves dtList with only the promulgation rows.
                        For j As Integer = 0 To rowArr.Length - 2 - i
                            If rowArr(j)(4) = 1 And rowArr(j)(2) <> "" Then
                                minTypeDate = DateTime.Parse(rowArr(j)(2))
                            ElseIf rowArr(j)(4) = 2 And Not workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate = "" Then
                                minTypeDate = workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate
                                ' The row's own stored period is added to the schedule date. A stored
                                ' "공포 후 3개월" adds three months.
                                minTypeDate = AddStoredLapse(minTypeDate, rowArr(j)(2).ToString())
                            End If

                            If rowArr(j + 1)(4) = 1 Then
                                If rowArr(j + 1)(2) = "" Then Continue For

                                maxTypeDate = DateTime.Parse(rowArr(j + 1)(2))
                            ElseIf rowArr(j + 1)(4) = 2 And Not workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate = "" Then
                                maxTypeDate = DateTime.Parse(workspaceDataList.LawViewMainLawDataList.LawANCScheduleDate)
                                maxTypeDate = AddStoredLapse(maxTypeDate, rowArr(j + 1)(2).ToString())
                            End If

                            ' Swaps when the earlier slot holds the later date, so the earliest
                            ' dates end up first.
                            If DateTime.Compare(minTypeDate, maxTypeDate) > 0 Then
                                Dim dr As DataRow = rowArr(j + 1)
                                rowArr(j + 1) = rowArr(j)
                                rowArr(j) = dr
                            End If
                        Next
                    Next

                    '시행일 적용순으로 정렬된 rowarry를 datatable에 가공
                    For Each row As DataRow In rowArr
                        Dim newRow As DataRow = dtList.NewRow()
                        newRow.ItemArray = row.ItemArray
                        dtList.Rows.Add(newRow)
                    Next
                End If

            End If
        Catch ex As Threading.ThreadAbortException
            '스레드 탈출..

        Catch ex As Threading.ThreadInterruptedException
            '스레드 탈출..

        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)

        End Try

        strFirstDate = ""
        strLastDate = ""
        Dim strEnd As String = ""

        ' Maps each distinct date text to the articles using it, each followed by ", ". Two rows
        ' 제2조 and 제3조 with the same date give the value "제2조, 제3조, ". Rows with no date text get
        ' no clause.
        Dim DanSction As New Dictionary(Of String, String)
        For i As Integer = 0 To dtList.Rows.Count - 1

            If Not dtList.Rows(i)(2).ToString = "" Then
                strFirstDate = dtList.Rows(i)(2).ToString()
                strLastDate = dtList.Rows(i)(1).ToString().Trim()

                If DanSction.ContainsKey(strFirstDate) Then
                    DanSction(strFirstDate) = DanSction(strFirstDate) & strLastDate & "," & Space(1)
                Else
                    DanSction.Add(strFirstDate, strLastDate & "," & Space(1))
                End If

            Else
                Continue For
            End If
        Next

        Dim keyIndex As Integer = 0
        Dim DanKeys As Dictionary(Of String, String).KeyCollection = DanSction.Keys
        Dim strDate As String = ""
        Dim strAction As String = ""
        Dim strPlus As String = ""
        Dim rtnDanser As String = ""
        ' Builds one clause per date key. The last clause ends with "시행한다."; earlier clauses
        ' alternate "시행하고," at even indexes and "시행하며," at odd ones. The suffix after the date
        ' depends on the key's form. When none of the tests below match, the suffix from the
        ' previous key is kept.
        For Each dk As KeyValuePair(Of String, String) In DanSction
            If DanSction.Keys.Count - 1 = keyIndex Then
                strAction = sEndWord
            Else
                If keyIndex Mod 2 = 0 Then
                    strAction = sAPointSideWord2
                Else
                    strAction = sAPointSideWord1
                End If
            End If

            If dk.Key = "공포한 날" Then
                strDate = sSideWord_
            End If

            ' A lapse key such as "공포 후 3개월" gets "이 경과한 날부터". The later tests can still replace
            ' it with "부터" if the key also contains the current year or a full year-month-day
            ' date.
            If dk.Key.Contains("공포 후") Then
                strDate = sLapseWord
            End If

            ' The Integer year is converted to its digit string for Contains.
            If dk.Key.Contains(Date.Now.Year) Then
                strDate = sSideWord_
            End If

            If Regex.IsMatch(dk.Key, "[0-9]{4}년 [0-9]{1,}월 [0-9]{1,}일") Then
                strDate = sSideWord_
            End If

            ' Trim drops the trailing space and Length - 1 drops the final comma, so "제2조, 제3조, "
            ' becomes "제2조, 제3조".
            rtnDanser = rtnDanser & dk.Value.Substring(0, dk.Value.Trim().Length - 1) & sHangPlusWord & Space(1) & dk.Key & strDate & Space(1) & strAction & Space(1)
            keyIndex = keyIndex + 1
        Next

        Dim strDanser As String = ""
        ' The "다만," lead-in is added only when at least one clause was produced.
        If rtnDanser = "" Then
            strDanser = ""
        Else
            strDanser = sDanserPlusWord
        End If

        ' Appends to the basic sentence LwEnDateWrite has just written. With no clauses, this only
        ' adds spaces.
        MeEndateContent.Text = MeEndateContent.Text & Space(1) & strDanser & Space(1) & rtnDanser

    End Sub

    ''' <summary>
    ''' Adds the first number-and-unit found in the stored text: 일 adds days, 개월 adds months and 년
    ''' adds years. Text with no match returns the base date unchanged. A digit run beyond the
    ''' Integer range makes CInt throw OverflowException.
    ''' </summary>
    Private Function AddStoredLapse(baseDate As Date, stored As String) As Date
        Dim m As Match = Regex.Match(stored, "([0-9]+)\s*(일|개월|년)")
        If Not m.Success Then Return baseDate
        Dim n As Integer = CInt(m.Groups(1).Value)
        Select Case m.Groups(2).Value
            Case "일"
                Return baseDate.AddDays(n)
            Case "개월"
                Return baseDate.AddMonths(n)
            Case Else
                Return baseDate.AddYears(n)
        End Select
    End Function

    ''' <summary>
    ''' Writes the current proviso choice into every checked row. Column 2 gets the date text: "공포한
    ''' 날", the picker's text, or "공포 후 " plus amount and unit. Column 4 gets the type code 0, 1 or
    ''' 2 that DanSerEnDateWrite filters and sorts on. With no choice selected, the row's date is
    ''' left unchanged, yet column 3 still receives "삭제" if column 2 already has text.
    ''' </summary>
    Private Sub DanserListRowAdd()

        Dim strADValue As String = RdoDanserEnDate.EditValue
        Dim j_table As DataTable = GrdDanserList.DataSource

        For i As Integer = 0 To j_table.Rows.Count - 1

            If gridCheckMarksSelection.IsRowSelected(i) Then
                Select Case strADValue
                    Case "0"                 '//공포한 날
                        j_table.Rows(i)(2) = "공포한 날"
                        j_table.Rows(i)(4) = 0
                    Case "1"                     '//특정한 날
                        j_table.Rows(i)(2) = DtAPointDay_Danser.Text
                        j_table.Rows(i)(4) = 1
                    Case "2"                     '//경과한 날
                        j_table.Rows(i)(2) = "공포 후" & Space(1) & TxtLapseDateInput_Danser.Text.Trim() & CboLapseDateType_Danser.SelectedItem
                        j_table.Rows(i)(4) = 2
                    Case Else
                End Select

                If j_table.Rows(i)(2).ToString.Length > 0 Then j_table.Rows(i)(3) = "삭제"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False when the basic date and the proviso date would read the same. That means both
    ''' are promulgation, or both are the same kind and the basic text contains the proviso text.
    ''' Mixed kinds fall through to True.
    ''' </summary>
    Private Function chkEnDateValue() As Boolean
        Dim strADValue As String = RdoBasicEnDate.EditValue
        Dim strDanservalue As String = RdoDanserEnDate.EditValue

        If strADValue = 0 And strDanservalue = 0 Then
            Return False
        ElseIf strADValue = 1 And strDanservalue = 1 Then
            Dim DateTxt As String = DtAPointDay_Basic.Text
            Dim LastDateTxt As String = DtAPointDay_Danser.Text
            ' Contains rather than equality, so a proviso text that is only part of the basic text
            ' also counts as the same.
            If DateTxt.Contains(LastDateTxt) Then
                Return False
            Else
                Return True
            End If
        ElseIf strADValue = 2 And strDanservalue = 2 Then
            Dim DateTxt As String = TxtLapseDateInput_Basic.Text.Trim() & CboLapseDateType_Basic.SelectedItem
            Dim LastDateTxt As String = TxtLapseDateInput_Danser.Text.Trim() & CboLapseDateType_Danser.SelectedItem
            If DateTxt.Contains(LastDateTxt) Then
                Return False
            Else
                Return True
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Enter rebuilds the text. Other keys are rejected only when the box already holds text.
    ''' Allowed keys are top-row digits (48–57), keypad digits (96–105), Backspace, Tab, Delete and
    ''' the PageUp-to-Down navigation range. Any other key clears the box with a message.
    ''' </summary>
    Private Sub TxtLapseDateInput_Basic_down(sender As Object, e As KeyEventArgs) Handles TxtLapseDateInput_Basic.KeyDown
        If e.KeyCode = Keys.Enter Then
            SetEnDateText()
        Else
            If TxtLapseDateInput_Basic.Text.Length > 0 And (CInt(e.KeyCode) < 48 Or CInt(e.KeyCode) > 57) And (CInt(e.KeyCode) < 96 Or CInt(e.KeyCode) > 105) And Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Enter And Not e.KeyCode = Keys.Tab And Not e.KeyCode = Keys.Delete And Not (e.KeyCode >= Keys.PageUp And e.KeyCode <= Keys.Down) Then
                MessageHelper.openMessageBox("숫자만 입력하세요")
                TxtLapseDateInput_Basic.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same filter as the basic box. Enter is handled in the first branch here and
    ''' applies the lapse to the checked rows.
    ''' </summary>
    Private Sub TxtLapseDateInput_Danser_down(sender As Object, e As KeyEventArgs) Handles TxtLapseDateInput_Danser.KeyDown
        If e.KeyCode = Keys.Enter Then
            updateDanserEfDate(False)
        Else

            If TxtLapseDateInput_Danser.Text.Length > 0 And (CInt(e.KeyCode) < 48 Or CInt(e.KeyCode) > 57) And (CInt(e.KeyCode) < 96 Or CInt(e.KeyCode) > 105) And Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Tab And Not e.KeyCode = Keys.Delete And Not (e.KeyCode >= Keys.PageUp And e.KeyCode <= Keys.Down) Then

                MessageHelper.openMessageBox("숫자만 입력하세요")
                TxtLapseDateInput_Danser.Text = ""
            End If
        End If
    End Sub

    Private Sub LawBtn4_Click(sender As Object, e As EventArgs) Handles LawBtn4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Confirm button. The text must be non-empty. It is round-tripped through a temporary HWP edit
    ''' control and the result is handed to the owning main form's worker. The grid table is then
    ''' stored as EndateTable so reopening the form restores it.
    ''' </summary>
    Private Sub LawBtn3_Click(sender As Object, e As EventArgs) Handles LawBtn3.Click
        If MeEndateContent.Text = "" Then
            MessageHelper.openMessageBox("조문작성버튼을 사용하여 시행일을 작성해 주시기 바랍니다.")
            Exit Sub
        End If

        Dim tmpControl As New LEHwpEdit

        Try
            Dim strContent As String = MeEndateContent.Text.Trim

            tmpControl.UtilHwp.InsertText(strContent)
            Dim rtnTxt As String = tmpControl.UtilHwp.GetText(False)

            ' Owner must be frmMain. Otherwise DirectCast throws, the Catch logs and reports it,
            ' and the form stays open.
            DirectCast(Owner, frmMain).mainBackWorker.applyADContents(rtnTxt, False)
            workspaceDataList.LawViewMainLawDataList.EndateTable = GrdDanserList.DataSource
            Me.Close()


        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        Finally
            ' The temporary control is disposed whether or not the apply succeeded.
            tmpControl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Delete link on a row. It clears the row's date and link text, unchecks the row, rebuilds the
    ''' text and clears the proviso radio. A row without link text is ignored.
    ''' </summary>
    Private Sub RepositoryItemHyperLinkEdit2_Click(sender As Object, e As EventArgs) Handles RepositoryItemHyperLinkEdit2.Click

        Dim j_dt As DataTable = GrdDanserList.DataSource
        Dim SelectRowIndx As Integer = GridView1.GetFocusedDataSourceRowIndex

        If j_dt.Rows(SelectRowIndx)(3).ToString = "" Then Exit Sub

        j_dt.Rows(SelectRowIndx)(2) = ""
        j_dt.Rows(SelectRowIndx)(3) = ""

        gridCheckMarksSelection.SelectRow(SelectRowIndx, False)
        LwEnDateWrite()
        RdoDanserEnDate.SelectedIndex = -1
        GridView1.RefreshRow(SelectRowIndx)
    End Sub

    ''' <summary>
    ''' Discards grid edits by rebuilding the list from the revision text. The workspace list table
    ''' is cleared and refilled as in LoadTableColumn.
    ''' </summary>
    Private Sub LawBtn1_Click(sender As Object, e As EventArgs) Handles LawBtn1.Click
        LoadTableColumn()
    End Sub

    ''' <summary>
    ''' Central refresh point used by most handlers. It moves grid focus off all rows before
    ''' rebuilding the text.
    ''' </summary>
    Private Sub SetEnDateText()
        GridView1.FocusedRowHandle = -1
        Call LwEnDateWrite()
    End Sub

    Private Sub DtAPointDay_Basic_EditValueChanged(sender As Object, e As EventArgs) Handles DtAPointDay_Basic.EditValueChanged
        If Not workspaceDataList Is Nothing And DtAPointDay_Basic.Text.Trim.Length > 0 Then SetEnDateText()
    End Sub

    ''' <summary>
    ''' Each non-empty edit applies the lapse to the checked rows immediately.
    ''' </summary>
    Private Sub TxtLapseDateInput_DanserValueChanged(sender As Object, e As EventArgs) Handles TxtLapseDateInput_Danser.EditValueChanged
        If Not workspaceDataList Is Nothing And TxtLapseDateInput_Danser.Text.Trim.Length > 0 Then
            updateDanserEfDate()
        End If
    End Sub

    Private Sub TxtLapseDateInput_Basic_EditValueChanged(sender As Object, e As EventArgs) Handles TxtLapseDateInput_Basic.EditValueChanged
        If Not workspaceDataList Is Nothing Then Call SetEnDateText()
    End Sub

    Private Sub CboLapseDateType_Basic_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLapseDateType_Basic.SelectedIndexChanged
        If Not workspaceDataList Is Nothing Then Call SetEnDateText()
    End Sub

    ''' <summary>
    ''' A picker change is written to the checked rows before the text is rebuilt, so the new date
    ''' appears in the proviso part.
    ''' </summary>
    Private Sub DtAPointDay_Danser_EditValueChanged(sender As Object, e As EventArgs) Handles DtAPointDay_Danser.EditValueChanged
        If Not workspaceDataList Is Nothing Then
            DanserListRowAdd()
            Call SetEnDateText()
        End If
    End Sub

    Private Sub CboLapseDateType_Danser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLapseDateType_Danser.SelectedIndexChanged
        If Not workspaceDataList Is Nothing Then
            DanserListRowAdd()
            Call SetEnDateText()
        End If
    End Sub

    Private Sub TxtLapseDateInput_Danser_Leave(sender As Object, e As EventArgs) Handles TxtLapseDateInput_Danser.Leave
        updateDanserEfDate()
    End Sub

    ''' <summary>
    ''' Applies the lapse input to the checked rows. If no unit is chosen yet, the second unit entry
    ''' is selected first.
    ''' </summary>
    Private Sub updateDanserEfDate(Optional removeToBlank As Boolean = True)
        If Not workspaceDataList Is Nothing Then

            If CboLapseDateType_Danser.SelectedIndex = -1 Then
                CboLapseDateType_Danser.SelectedIndex = 1
                DanserListRowAdd()
                Call SetEnDateText()
            Else
                DanserListRowAdd()
                Call SetEnDateText()
            End If


        End If
    End Sub
    ''' <summary>
    ''' Appends an empty row to the bound table. It has no date until it is checked and given one.
    ''' </summary>
    Private Sub btn_addList_Click(sender As Object, e As EventArgs) Handles btn_addList.Click
        Dim j_table As DataTable = GrdDanserList.DataSource

        Dim j_row As DataRow = j_table.NewRow()
        j_table.Rows.Add(j_row)
    End Sub

    Private Sub btn_delList_Click(sender As Object, e As EventArgs) Handles btn_delList.Click
        Dim j_table As DataTable = GrdDanserList.DataSource

        ' Walks backward so that removing a row does not shift the indexes still to be visited.
        For i As Integer = j_table.Rows.Count - 1 To 0 Step -1
            If gridCheckMarksSelection.IsRowSelected(i) Then
                j_table.Rows.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on mouse-up. Clearing the proviso radio when the checked count has changed forces a
    ''' fresh choice for the new set of rows.
    ''' </summary>
    Private Sub GrdDanserList_Click(sender As Object, e As EventArgs) Handles GrdDanserList.MouseUp

        If lastJoListSelectedCount <> gridCheckMarksSelection.selection.Count Then
            Me.RdoDanserEnDate.SelectedIndex = -1
        End If

        lastJoListSelectedCount = gridCheckMarksSelection.selection.Count
    End Sub
End Class
