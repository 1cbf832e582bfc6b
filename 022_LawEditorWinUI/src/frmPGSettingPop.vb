' Loads the titles and representative names of the President, the Prime Minister and each
' department from a web service into this form, lets the user edit them, and sends them back. On
' load the form builds two empty DataTables as grid sources, then loadData fills the text boxes
' and both grids from three service lookups. saveData reads the same text boxes and grid rows and
' sends one save request per entry through updateOrgData, advancing a progress dialog as it goes.
' The grids' DataTables are the shared state: loading writes their cells by column position, while
' saving reads them by column name.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Public Class frmPGSettingPop

    Public Sub frmPGSettingPop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        LawUtilCom.LawFormInit(Me.Controls)
        ' SetGridColumn must run before loadData, because loadData calls NewRow on each grid's
        ' DataSource, which only works once the DataTables built there are bound.
        Call Me.SetGridColumn()

        Call Me.loadData()

        '첫번째 포커스
        btn_save.Focus()
    End Sub

    ''' <summary>
    ''' Column order here matters: loadData fills new rows by index (0 to 3, and 0 to 2), so adding
    ''' or reordering a column shifts which service field lands in it, while saveData still reads by
    ''' column name.
    ''' </summary>
    Private Sub SetGridColumn()
        Dim col As DataColumn = Nothing

        Dim dtgcDeptSource As New DataTable
        col = New DataColumn
        col = New DataColumn
        col.ColumnName = "col_deptName"
        dtgcDeptSource.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "col_deptTitle"
        dtgcDeptSource.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "col_ministerName"
        dtgcDeptSource.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "col_deptCode"
        dtgcDeptSource.Columns.Add(col)
        gc_deptList.DataSource = dtgcDeptSource

        Dim dtgcDeptRelSource As New DataTable
        col = New DataColumn
        col.ColumnName = "col_deptNameRel"
        dtgcDeptRelSource.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "col_repDeptRel"
        dtgcDeptRelSource.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "col_deptCodeRel"
        dtgcDeptRelSource.Columns.Add(col)
        gc_deptRelList.DataSource = dtgcDeptRelSource

    End Sub

    '초기값 로드
    Public Sub loadData()
        Try
            Dim pHttpWebHelper As FrameWork.Com.HttpWebHelper

            '대통령, 국무총리 정보 로드
            pHttpWebHelper = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.PGSettingOrgList, FrameWork.Com.HttpWebHelper.HttpWebServerType.FCKBIZ)
            ' Only rows whose ORG_NM is the President or the Prime Minister are used, each copying
            ' its title and representative name into that person's two text boxes; any other row
            ' is ignored.
            Dim dtResultOrg As DataTable = pHttpWebHelper.HttpWebRequest()
            If Not dtResultOrg Is Nothing AndAlso Not dtResultOrg.Rows Is Nothing AndAlso dtResultOrg.Rows.Count > 0 Then
                '서비스 조회 결과가 존재할 경우 내용 입력
                For Each drOrg As DataRow In dtResultOrg.Rows
                    Dim ORG_NM As Object = drOrg("ORG_NM")
                    Dim ORG_TITLE As Object = drOrg("ORG_TITLE")
                    Dim ORG_REP_NM As Object = drOrg("ORG_REP_NM")
                    If ORG_NM = "대통령" Then
                        txt_presidentTitle.Text = ORG_TITLE
                        txt_presidentName.Text = ORG_REP_NM
                    ElseIf ORG_NM = "국무총리" Then
                        txt_PrimeMinisterTitle.Text = ORG_TITLE
                        txt_PrimeMinisterName.Text = ORG_REP_NM
                    End If
                Next
            End If

            '부처, 국무위원, 부처코드, 호칭 정보 로드
            pHttpWebHelper = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.PGSettingDeptOrgList, FrameWork.Com.HttpWebHelper.HttpWebServerType.FCKBIZ)
            Dim dtResult As DataTable = pHttpWebHelper.HttpWebRequest()
            ' The grid rows and combo items are cleared only when this lookup returns rows, so a
            ' null or empty result leaves whatever was shown before, including unsaved edits.
            If Not dtResult Is Nothing AndAlso Not dtResult.Rows Is Nothing AndAlso dtResult.Rows.Count > 0 Then
                '기존 입력 내용 삭제
                gc_deptList.DataSource.Clear()
                RepositoryItemComboBox1.Items.Clear()

                '서비스 조회 결과가 존재할 경우 내용 입력
                For Each dr As DataRow In dtResult.Rows
                    Dim rowInsert As DataRow = gc_deptList.DataSource.NewRow
                    rowInsert.Item(0) = dr("ORG_NM")
                    rowInsert.Item(1) = dr("ORG_TITLE")
                    rowInsert.Item(2) = dr("ORG_REP_NM")
                    rowInsert.Item(3) = dr("ORG_CD")
                    gc_deptList.DataSource.Rows.Add(rowInsert)

                    ' The combo gets one item per department name, in the same order as the grid
                    ' rows.
                    RepositoryItemComboBox1.Items.Add(dr("ORG_NM"))
                Next
            End If

            pHttpWebHelper = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.PGSettingDeptRelOrgList, FrameWork.Com.HttpWebHelper.HttpWebServerType.FCKBIZ)
            Dim dtResultRel As DataTable = pHttpWebHelper.HttpWebRequest()
            ' Same rule as above: the relation grid is replaced only when the lookup returns at
            ' least one row.
            If Not dtResultRel Is Nothing AndAlso Not dtResultRel.Rows Is Nothing AndAlso dtResultRel.Rows.Count > 0 Then
                '기존 입력 내용 삭제
                gc_deptRelList.DataSource.Clear()

                '서비스 조회 결과가 존재할 경우 내용 입력
                For Each dr As DataRow In dtResultRel.Rows
                    Dim rowInsert As DataRow = gc_deptRelList.DataSource.NewRow
                    rowInsert.Item(0) = dr("ORG_NM")
                    rowInsert.Item(1) = dr("RP_ORG_NM")
                    rowInsert.Item(2) = dr("ORG_CD")
                    gc_deptRelList.DataSource.Rows.Add(rowInsert)
                Next
            End If

        Catch ex As Exception
            ' A failure in any lookup is logged and skips the lookups after it, while sections
            ' already filled keep their new values.
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one save request carrying all five fields. Omitted optional arguments go as empty
    ''' strings, and the request's result is discarded.
    ''' </summary>
    Public Sub updateOrgData(ByVal ORG_CD As String, ByVal ORG_NM As String, Optional ByVal ORG_TITLE As String = "", Optional ByVal ORG_REP_NM As String = "", Optional ByVal RP_ORG_NM As String = "")
        Dim pHttpWebHelper As FrameWork.Com.HttpWebHelper

        pHttpWebHelper = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.PGSettingDeptOrgSave, FrameWork.Com.HttpWebHelper.HttpWebServerType.FCKBIZ)

        pHttpWebHelper.WebParameter.Add("ORG_CD", ORG_CD)
        pHttpWebHelper.WebParameter.Add("ORG_NM", ORG_NM)
        pHttpWebHelper.WebParameter.Add("ORG_TITLE", ORG_TITLE)
        pHttpWebHelper.WebParameter.Add("ORG_REP_NM", ORG_REP_NM)
        pHttpWebHelper.WebParameter.Add("RP_ORG_NM", RP_ORG_NM)

        pHttpWebHelper.HttpWebRequest()
    End Sub

    '값 저장
    Public Sub saveData()
        LoadingHelper.NowLoading("관보게재문 환경설정", "설정된 정보를 저장하고 있습니다.", False, False)
        LoadingHelper.ProgressBarPerformStep(5, "")
        Try
            Try
                ' The President and the Prime Minister are saved with an empty code, so the
                ' service can tell them apart only by name.
                updateOrgData(
                    "", 
                    "대통령", 
                    txt_presidentTitle.Text, 
                    txt_presidentName.Text
                    )
                LoadingHelper.ProgressBarPerformStep(7, "")

                updateOrgData(
                    "", 
                    "국무총리", 
                    txt_PrimeMinisterTitle.Text, 
                    txt_PrimeMinisterName.Text
                    )
                LoadingHelper.ProgressBarPerformStep(10, "")


                Dim iValue As Integer = -1
                Dim iPer As Integer '10-50
                Dim iPer2 As Integer '50-90
                ' With zero rows the loop body never runs, so the division below never sees a zero
                ' count.
                For index As Integer = 0 To gc_deptList.DataSource.Rows.count() - 1
                    ' The division yields a Double that is rounded into the Integer, mapping the
                    ' rows onto 10 to 50. With 3 rows: 10+13.33 gives 23, 10+26.67 gives 37, and
                    ' 10+40 gives 50.
                    iPer = 10 + (((40 * (index + 1)) / gc_deptList.DataSource.Rows.count()))
                    ' iValue holds the last reported percent across both loops, so a step is
                    ' skipped when rounding repeats a value; with many rows, several rows in a row
                    ' share one percent.
                    If iValue <> iPer Then
                        LoadingHelper.ProgressBarPerformStep(iPer, "")
                    End If
                    iValue = iPer

                    Dim dr As DataRow = gc_deptList.DataSource.Rows.item(index)
                    Dim col_deptName As Object = dr("col_deptName")
                    Dim col_deptTitle As Object = dr("col_deptTitle")
                    Dim col_ministerName As Object = dr("col_ministerName")
                    Dim col_deptCode As Object = dr("col_deptCode")

                    updateOrgData(
                    col_deptCode,
                    col_deptName,
                    col_deptTitle,
                    col_ministerName
                    )
                Next

                LoadingHelper.ProgressBarPerformStep(50, "")

                For index As Integer = 0 To gc_deptRelList.DataSource.Rows.count() - 1
                    ' Same mapping onto 50 to 90; with 2 rows the percents are 70 and 90.
                    iPer2 = 50 + (((40 * (index + 1)) / gc_deptRelList.DataSource.Rows.count()))
                    If iValue <> iPer2 Then
                        LoadingHelper.ProgressBarPerformStep(iPer2, "")
                    End If
                    iValue = iPer2

                    Dim dr As DataRow = gc_deptRelList.DataSource.Rows.item(index)
                    Dim col_deptNameRel As Object = dr("col_deptNameRel")
                    Dim col_repDeptRel As Object = dr("col_repDeptRel")
                    Dim col_deptCodeRel As Object = dr("col_deptCodeRel")

                    ' Relation rows send only the code, the name and the representative
                    ' department, so the title and representative name go to the service as empty
                    ' strings.
                    updateOrgData(
                    col_deptCodeRel,
                    col_deptNameRel,
                    RP_ORG_NM:=col_repDeptRel
                    )
                Next
                LoadingHelper.ProgressBarPerformStep(90, "")


                MessageBox.Show("저장되었습니다.", "법령안편집기")

            Catch ex As Exception
                UtilLog.DateLog(ex)
                MessageBox.Show("저장 중 오류가 발생되었습니다.", "법령안편집기")
            End Try

        Finally
            ' The loading dialog closes whether the save succeeded or failed, after whichever
            ' message box was shown.
            LoadingHelper.LoadingClose()
        End Try

    End Sub

    Private Sub btn_reload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reload.Click
        ' Reloading replaces unsaved grid edits only for lookups that return rows.
        loadData()
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        saveData()
    End Sub

End Class
