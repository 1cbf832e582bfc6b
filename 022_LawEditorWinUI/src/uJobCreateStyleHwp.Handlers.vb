' Lists law documents returned by a server query and re-creates their styled HWP output for the
' grid rows the user checks. The constructor fills the filter combo boxes, sets the date range to
' the last seven days and builds the grid's backing table through initTableData. The search
' handler sends the filters through HttpWebHelper and copies the reply into that table. The retry
' handler walks the checked rows, hands each downloaded body to the parent form for two styling
' passes, then reruns the search so the grid shows the new status. Both handlers share
' dt_styleLawDocList and the check-mark selection.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Imports LawEditor.Biz.Diff

Partial Public Class uJobCreateStyleHwp
    Inherits System.Windows.Forms.UserControl

    Public Property workspaceDataList As LawViewMainList

    ''' <summary>
    ''' Bound to gv_styleLawDocList in the constructor; the retry handler asks it which row indexes
    ''' are checked.
    ''' </summary>
    Private Property gridCheckMarksSelection As GridCheckMarksSelection

#Region " 초기화 "

    ''' <summary>
    ''' Every setup step reads controls created by InitializeComponent, so all of them must stay
    ''' after that call.
    ''' </summary>
    Public Sub New(ByVal mainForm As Form, ByVal parentForm As frmBatchJobPop)
        MyBase.New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()


        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.mainForm = mainForm
        Me.parentForm = parentForm

        LawUtilCom.LawFormInit(Me.Controls)


        gridCheckMarksSelection = New GridCheckMarksSelection(Me.gv_styleLawDocList)

        ' Each ComboBoxData pairs an ID with display text; the selected status ID goes out as
        ' OBJCT_PART_DEVIDE_YN, so preselecting index 0 makes the first search send an empty
        ' status ID.
        cb_statusDevidision.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("", "  [ 전체 ]", Nothing))
        cb_statusDevidision.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("N", "대기", Nothing))
        cb_statusDevidision.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("Y", "완료", Nothing))
        cb_statusDevidision.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("S", "개체없음", Nothing))
        cb_statusDevidision.SelectedIndex = 0

        ''유형( 법령 군)
        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("", "          [ 전체 ]", Nothing))
        ' Unlike the other combos, this one is read through the selected item's ToString in the
        ' search handler, not through these codes.
        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("001", "법률", Nothing))
        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("002", "대통령령", Nothing))
        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("003", "총리령/부령", Nothing))
        cb_LawSubType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("004", "헌법기관규칙", Nothing))
        cb_LawSubType.SelectedIndex = 0

        ''적용일자 유형
        cb_inYdType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("ANC_YD", "공포일자", Nothing))
        cb_inYdType.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData("EF_YD", "시행일자", Nothing))
        cb_inYdType.SelectedIndex = 0


        ' The default range ends now and starts seven days earlier, e.g. a to-date of the 15th
        ' gives a from-date of the 8th.
        Dim toDate As DateTime = DateTime.Now
        Me.dt_toDate.EditValue = DateTime.Now
        Me.dt_fromDate.EditValue = toDate.AddDays(-7)

        ' Must run before any search, because the search handler clears and refills
        ' dt_styleLawDocList.
        initTableData()
    End Sub

    ''' <summary>
    ''' Builds 13 untyped columns; the search handler fills them by position 0 to 12, so reordering
    ''' or inserting a column here shifts every copied value into the wrong column.
    ''' </summary>
    Public Sub initTableData()
        dt_styleLawDocList = New DataTable

        Dim lawNameColumn As New DataColumn
        lawNameColumn.ColumnName = "col_LS_ID"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_LSI_SEQ"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_EF_YD"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_LS_NM"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_ANC_INFO"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_ANC_YD_DESC"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_EF_YD_DESC"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_STYLED_PLAN"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_STYLED_PG"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_STYLED_FILE"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_STATUS_DEVIDISION"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_JOB_DATE"
        dt_styleLawDocList.Columns.Add(lawNameColumn)

        lawNameColumn = New DataColumn
        lawNameColumn.ColumnName = "col_DOWNLOAD_URL"
        dt_styleLawDocList.Columns.Add(lawNameColumn)
    End Sub

#End Region

#Region " 이벤트 "

    Private Sub btn_searchHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_searchHistory.Click

        Try
            ' Each date is parsed into a DateTime and turned back into text in the current
            ' culture's format, and that text is what the server receives. A date is parsed only
            ' when its use box is checked, so unparseable text in a used box throws here.
            Dim encodeFromData As String = If(cb_useDateFrom.Checked, CStr(DateTime.Parse(Me.dt_fromDate.Text.Trim)), "")
            Dim encodeToData As String = If(cb_useDateTo.Checked, CStr(DateTime.Parse(Me.dt_toDate.Text.Trim)), "")
            Dim lawSubName As String

            ' The "all" entry is recognised by its text and sent as an empty class name; any other
            ' entry is sent as its ToString text.
            lawSubName = cb_LawSubType.SelectedItem.ToString()

            If lawSubName.IndexOf("전체") >= 0 Then
                lawSubName = ""
            End If

            Dim urlAgent As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GetLsiData, HttpWebHelper.HttpWebServerType.DRF_Page)

            urlAgent.WebParameter.Add("LS_CLS_NM", lawSubName)
            urlAgent.WebParameter.Add("LAW_NAME", Me.txt_searchLawName.Text)
            urlAgent.WebParameter.Add("IN_YD_TYPE", cb_inYdType.SelectedItem.ID)

            ' An unchecked date box leaves the parameter out entirely, so the empty strings
            ' computed above are never sent.
            If cb_useDateFrom.Checked Then
                urlAgent.WebParameter.Add("FROM_DATE", encodeFromData)
            End If

            If cb_useDateTo.Checked Then
                urlAgent.WebParameter.Add("TO_DATE", encodeToData)
            End If


            ' Each style filter is sent only as "Y" when checked; unchecked boxes send nothing
            ' rather than "N".
            If cb_styledPlan.Checked Then
                urlAgent.WebParameter.Add("STYLED_PLAN_SAVE_YN", "Y")
            End If

            If cb_styledPg.Checked Then
                urlAgent.WebParameter.Add("STYLED_PG_SAVE_YN", "Y")
            End If

            If cb_styledFile.Checked Then
                urlAgent.WebParameter.Add("STYLED_FILE_SAVE_YN", "Y")
            End If

            urlAgent.WebParameter.Add("OBJCT_PART_DEVIDE_YN", Me.cb_statusDevidision.SelectedItem.ID)

            Dim dt_result As DataTable = urlAgent.HttpWebRequest()
            ' When no table comes back, the grid and the count label keep the previous search's
            ' contents.
            If Not dt_result Is Nothing Then

                Dim addRow As DataRow
                Dim tempRow As DataRow

                ' The table is emptied in place and then rebound, so the grid keeps pointing at
                ' the same DataTable object.
                dt_styleLawDocList.Clear()

                Dim rowIndex As Integer = 1
                For Each tempRow In dt_result.Rows

                    addRow = dt_styleLawDocList.NewRow()

                    ' Reply columns are read by name; a missing column throws and reaches the
                    ' caller through the general catch.
                    addRow(0) = tempRow.Item("LS_ID")
                    addRow(1) = tempRow.Item("LSI_SEQ")
                    addRow(2) = tempRow.Item("EF_YD")
                    addRow(3) = tempRow.Item("LS_NM")
                    addRow(4) = tempRow.Item("ANC_INFO")
                    addRow(5) = tempRow.Item("ANC_YD_DESC")
                    addRow(6) = tempRow.Item("EF_YD_DESC")

                    addRow(7) = tempRow.Item("STYLED_PLAN_SAVE_YN")
                    addRow(8) = tempRow.Item("STYLED_PG_SAVE_YN")
                    addRow(9) = tempRow.Item("STYLED_FILE_SAVE_YN")
                    addRow(10) = tempRow.Item("OBJCT_PART_DEVIDE_YN")
                    addRow(11) = tempRow.Item("JOB_DATE_DESC")
                    addRow(12) = tempRow.Item("DOWNLOAD_URL")

                    dt_styleLawDocList.Rows.Add(addRow)

                    rowIndex += 1
                Next

                Me.lbl_TotalCount.Text = "  * 총 " & dt_result.Rows.Count & "개"
                gc_styleLawDocList.DataSource = Me.dt_styleLawDocList
            End If

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub btn_executeRetry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_executeRetry.Click
        ' This check sits before the Try, so no loading dialog is opened when no search has filled
        ' the grid yet.
        If gc_styleLawDocList.DataSource Is Nothing Then Return
        Try

            LoadingHelper.NowLoading("문서 스타일링", "법령 문서를 스타일링하여 서버에 저장하고 있습니다.", False, False)

            LoadingHelper.ProgressBarPerformStep(5, "")

            ' Checked rows are counted first because the progress offsets below divide by this
            ' count; that division runs only for a checked row, so the count is at least one
            ' there.
            Dim checkedRowCount As Integer = 0

            For rowIndex As Integer = 0 To gc_styleLawDocList.DataSource.Rows.Count - 1
                If gridCheckMarksSelection.IsRowSelected(rowIndex) Then
                    checkedRowCount += 1
                End If
            Next

            Dim progressBarOneStep As Integer = 0

            For rowIndex As Integer = 0 To gc_styleLawDocList.DataSource.Rows.Count - 1
                Dim beforeRatio As Integer = -1

                If gridCheckMarksSelection.IsRowSelected(rowIndex) Then
                    Dim lsId As String = gv_styleLawDocList.GetRowCellValue(rowIndex, "col_LS_ID")
                    Dim lsiSeq As String = gv_styleLawDocList.GetRowCellValue(rowIndex, "col_LSI_SEQ")
                    Dim efYd As String = gv_styleLawDocList.GetRowCellValue(rowIndex, "col_EF_YD")
                    Dim downloadURL As String = gv_styleLawDocList.GetRowCellValue(rowIndex, "col_DOWNLOAD_URL")
                    Dim lssName As String = gv_styleLawDocList.GetRowCellValue(rowIndex, "col_LS_NM")

                    ' The body is downloaded once and reused for both styling passes.
                    Dim lawBody As String = parentForm.geKLawBodyContents(downloadURL)

                    ' Spreads progress over all grid rows, not just checked ones: with 10 rows and
                    ' 2 checked, the first checked row gives 6 + 90*1/10 = 15, so 35 is passed
                    ' before the first pass and 45 before the second.
                    Dim beforeRatio2 As Integer = 6 + ((90 * (progressBarOneStep + 1)) / gc_styleLawDocList.DataSource.Rows.Count)

                    If beforeRatio <> beforeRatio2 Then
                        LoadingHelper.ProgressBarPerformStep(beforeRatio2 + CInt(40 / checkedRowCount), "")
                    End If

                    ' The first pass uses WorkTypeNewPLAN and the second WorkTypeOLD; both take
                    ' the same three Exec checkbox flags.
                    parentForm.makesLSIStyledHwp(lawBody, lsId, lsiSeq, efYd, lssName, LawMainDataWorkType.WorkTypeNewPLAN, cb_styledPlanExec.Checked, cb_styledPgExec.Checked, cb_styledFileExec.Checked, True)

                    If beforeRatio <> beforeRatio2 Then
                        LoadingHelper.ProgressBarPerformStep(beforeRatio2 + CInt(60 / checkedRowCount), "")
                    End If

                    parentForm.makesLSIStyledHwp(lawBody, lsId, lsiSeq, efYd, lssName, LawMainDataWorkType.WorkTypeOLD, cb_styledPlanExec.Checked, cb_styledPgExec.Checked, cb_styledFileExec.Checked, True)


                    beforeRatio = beforeRatio2

                    progressBarOneStep += 1
                End If

            Next

            LoadingHelper.ProgressBarPerformStep(92, "")


            ' Reruns the search with the current filters so the grid reflects the status saved for
            ' the processed rows.
            btn_searchHistory_Click(Nothing, e)

            LoadingHelper.ProgressBarPerformStep(100, "")

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' Closes the dialog on every path once it has opened, including when a styling call
            ' throws.
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, runs on KeyUp; Enter starts the same search as the button.
    ''' </summary>
    Private Sub txt_searchLawName_EditValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_searchLawName.KeyUp
        If e.KeyCode = Keys.Enter Then
            btn_searchHistory_Click(sender, e)
        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        ' Builds the relation document list without passing anything from this screen's filters or
        ' grid.
        Dim relLawAndJo As New HwpRelLawAndJo
        relLawAndJo.makesRelLawDocList()
    End Sub

#End Region
End Class
