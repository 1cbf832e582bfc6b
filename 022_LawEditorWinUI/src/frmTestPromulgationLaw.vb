' Lists test promulgation laws fetched page by page from the LawEditor server and turns the one
' the user picks into a promulgation workspace. On load the form requests page 1 and appends each
' returned row to one shared DataTable bound to the grid. Each row gets a running number from cnt,
' and its promulgation number and dates are reformatted for display. Scrolling to the bottom
' starts BackgroundWorker1, which fetches the next page off the UI thread and hands it to
' RunWorkerCompleted to append. The write button reads the focused row back, downloads its file
' and extracts its text through the HWP control. PlanDocumentParser then builds the
' LawViewMainList that resultLawViewMainList returns once the dialog closes with OK.
Imports System.IO
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork

Public Class frmTestPromulgationLaw
    Private Property lawPGUrilComWork As New LawPGUtilComWork
    ''' <summary>
    ''' Set by BtnLwWrite_Click just before switchWorkspaceToPG runs, and switchWorkspaceToPG reads
    ''' it without a null check, so it must be assigned first.
    ''' </summary>
    Private Property selectedRow As DataRow
    ''' <summary>
    ''' Stays Nothing until switchWorkspaceToPG runs; after a successful run it holds the parser's
    ''' result, which the caller reads through resultLawViewMainList.
    ''' </summary>
    Private Property outWorkspaceDataList As LawViewMainList
    Public Function resultLawViewMainList() As LawViewMainList
        Return outWorkspaceDataList
    End Function

#Region "Public"
    ''' <summary>
    ''' Display number for the next added row: it starts at 1, grows by one per row and is never
    ''' reset, so numbering continues across pages (a first page of 150 rows ends at 150, and the
    ''' next page starts at 151).
    ''' </summary>
    Public cnt As Integer = 1
    ''' <summary>
    ''' This is sent as PAGE by each scroll load; the first load always requests page 1. Only DoWork
    ''' advances it, and only after a request that raised no exception.
    ''' </summary>
    Public NextPageCnt As Integer = 2
    '보여주는 로우 카운트
    Public TableRowCnt As Integer
    ''' <summary>
    ''' Single backing table for the grid; every page is appended here, so rows from earlier pages
    ''' stay in the list.
    ''' </summary>
    Public table As New DataTable
    ''' <summary>
    ''' Hand-off from DoWork to RunWorkerCompleted: the worker thread fills it and the UI thread
    ''' appends its rows.
    ''' </summary>
    Public NextCurrentLaw_table As DataTable
#End Region
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.outWorkspaceDataList = Nothing
        ' Columns must exist before the Load event, because SetListData adds rows that set every
        ' column by name.
        SetListColumn()

    End Sub

    Private Sub frmTestPromulgationLaw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetListData()
    End Sub
#Region "화면 이벤트"


#End Region


    ''' <summary>
    ''' Builds the list schema; besides the captioned display columns, LS_ID, LSI_SEQ and FILE_PATH
    ''' carry values that switchWorkspaceToPG later reads from the focused row.
    ''' </summary>
    Private Sub SetListColumn()
        Dim dc As New DataColumn()

        dc = New DataColumn()
        dc.ColumnName = "NO"
        dc.Caption = "번호"
        dc.DataType = GetType(Integer)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LS_NM"
        dc.Caption = "법령명"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LAW_TYPE"
        dc.Caption = "법령구분"
        ' No DataType is set, so this column takes the DataColumn default of String.
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LAW_SUB_TYPE"
        dc.Caption = "법령종류"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "ANC_NO"
        dc.Caption = "공포번호"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "ANC_YD"
        dc.Caption = "공포일"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "EF_YD"
        dc.Caption = "시행일"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LBIC_ID"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LS_ID"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "LSI_SEQ"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        dc = New DataColumn()
        dc.ColumnName = "FILE_PATH"
        dc.DataType = GetType(String)
        table.Columns.Add(dc)

        ' Bound once here, so rows added to table later show up in the grid.
        Me.GrdLawList.DataSource = table
    End Sub

    Private Sub SetListData()

        LoadingHelper.NowLoading("현행법령 검색", "작업을 진행중입니다...", False, False)
        LoadingHelper.ProgressBarInitSecond(0, 82, 1)

        Try

            LoadingHelper.ProgressBarPerformStep(30, "현행법령을 검색하고 있습니다.")
            ' Page 1 is always requested here; later pages come from BackgroundWorker1 using
            ' NextPageCnt.
            Dim _lawPG As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TestPonmulgam, HttpWebHelper.HttpWebServerType.LawEditor)

            _lawPG.WebParameter.Add("PAGE", 1)
            Dim currentLaw_table As DataTable = _lawPG.HttpWebRequest()
            ' Kept so GridView2_TopRowChanged can tell whether this page was full (150 rows) and
            ' another page may follow.
            TableRowCnt = currentLaw_table.Rows.Count

            For Each dr As DataRow In currentLaw_table.Rows

                '// 해당 Row를 리스트에 추가 한다.
                addDataRow(dr)

                LoadingHelper.ProgressBarPerformStep("")

            Next

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch nullEx As NullReferenceException
            ' A reply without a table surfaces as NullReferenceException on Rows and is treated as
            ' an empty result; a count of 0 also blocks scroll loading.
            TableRowCnt = 0
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox("검색 결과가 없습니다.")

        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try

        ' Runs after every outcome, including the catch branches.
        LoadingHelper.ProgressBarPerformStep(100, "검색 완료.")
        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' Unpacks a server row by column name into the typed overload, so the source table must
    ''' contain all ten named columns.
    ''' </summary>
    Private Sub addDataRow(ByVal rowDt As DataRow)

        addDataRow(rowDt.Item("LS_NM"), _
                   rowDt.Item("LAW_TYPE"), _
                   rowDt.Item("LAW_SUB_TYPE"), _
                   rowDt.Item("ANC_NO"), _
                   rowDt.Item("ANC_YD"), _
                   rowDt.Item("EF_YD"), _
                   rowDt.Item("LBIC_ID"), _
                   rowDt.Item("LS_ID"), _
                   rowDt.Item("LSI_SEQ"), _
                   rowDt.Item("FILE_PATH"))

    End Sub

    Private Sub addDataRow(ByVal LS_NM As String, ByVal LAW_TYPE As String, ByVal LAW_SUB_TYPE As String, ByVal ANC_NO As String, ByVal ANC_YD As String, ByVal EF_YD As String, ByVal LBIC_ID As String, ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal FILE_PATH As String)
        Dim row As DataRow = table.NewRow()
        row.Item("NO") = cnt
        row.Item("LS_NM") = LS_NM
        row.Item("LAW_TYPE") = LAW_TYPE
        row.Item("LAW_SUB_TYPE") = LAW_SUB_TYPE


        ' Strips every leading zero: "0012" becomes "12" and then "제12호"; an all-zero value ends
        ' empty, because StartsWith on an empty string returns False.
        While True

            If ANC_NO.StartsWith("0") = True Then

                ANC_NO = ANC_NO.Substring(1, ANC_NO.Length - 1)

            Else

                Exit While

            End If

        End While

        ' switchWorkspaceToPG undoes this wrapping by removing 제 and 호 from the display text.
        row.Item("ANC_NO") = "제" & ANC_NO & "호"

        ' Both dates go through makeDateFormat and are shown as year, month and day separated by
        ' dots without zero padding; switchWorkspaceToPG later parses this display text again.
        Dim ANC_YD_DATE As DateTime = lawPGUrilComWork.makeDateFormat(ANC_YD)
        row.Item("ANC_YD") = ANC_YD_DATE.ToString("yyyy. M. d.")

        Dim EFFCT_YMD_DATE As DateTime = lawPGUrilComWork.makeDateFormat(EF_YD)

        row.Item("EF_YD") = EFFCT_YMD_DATE.ToString("yyyy. M. d.")
        row.Item("LBIC_ID") = LBIC_ID
        row.Item("LS_ID") = LS_ID
        row.Item("LSI_SEQ") = LSI_SEQ
        row.Item("FILE_PATH") = FILE_PATH
        cnt += 1
        table.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Infinite-scroll trigger: a new page is requested only when the grid is scrolled so that its
    ''' last row is visible.
    ''' </summary>
    Private Sub GridView2_TopRowChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridView2.TopRowChanged

        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = sender
        Dim NowPageLineCount As Integer = view.GetViewInfo.RowsInfo.Count
        ' Top row index at which the last row is visible: with 300 rows and 20 visible rows it is
        ' 280.
        Dim scrollRowIndex As Integer = view.RowCount - NowPageLineCount

        If GridView2.TopRowIndex = 0 Then

            Exit Sub

        ElseIf GridView2.TopRowIndex = scrollRowIndex Then

            ' The IsBusy check keeps two fetches from running at once, which would otherwise both
            ' send the same NextPageCnt.
            If Me.BackgroundWorker1.IsBusy <> True Then
                ' Only a full previous page of exactly 150 rows allows another request; a shorter
                ' page, or 0 after a failed first load, stops further loading.
                If TableRowCnt = 150 Then

                    LawEditor.FrameWork.Com.LoadingHelper.NowLoading("법령 목록", "목록을 불러오고 있습니다.", False, False)



                    LoadingHelper.ProgressBarPerformStep(50, "")

                    ' The fetch runs on the worker thread; rows are appended only in
                    ' RunWorkerCompleted, on the UI thread.
                    BackgroundWorker1.RunWorkerAsync()

                End If

            End If


        End If

    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try

            Dim _lawPG As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TestPonmulgam, HttpWebHelper.HttpWebServerType.LawEditor)

            _lawPG.WebParameter.Add("PAGE", NextPageCnt)
            NextCurrentLaw_table = _lawPG.HttpWebRequest()

        Catch ncEx As NullReferenceException
            ' A reply without a table is reported as cancellation; NextPageCnt and TableRowCnt
            ' stay unchanged, so the next bottom scroll asks for the same page again.
            e.Cancel = True
            Exit Sub
        Catch ex As Exception
            ' Rethrown so BackgroundWorker passes it to RunWorkerCompleted as e.Error.
            Throw
        End Try

        ' TableRowCnt now holds the new page's size, which decides whether scrolling may fetch the
        ' page after it.
        NextPageCnt = NextPageCnt + 1
        TableRowCnt = NextCurrentLaw_table.Rows.Count


    End Sub


    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, e.Error)
        ElseIf e.Cancelled = True Then

        Else
            LoadingHelper.ProgressBarPerformStep(60, "")

            LoadingHelper.ProgressBarPerformStep(70, "")

            ' Appending continues the cnt numbering in the table already bound to the grid.
            For Each dataRow As DataRow In NextCurrentLaw_table.Rows
                addDataRow(dataRow)
            Next
            LoadingHelper.ProgressBarPerformStep(80, "")

            Me.GrdLawList.DataSource = table
            LoadingHelper.ProgressBarPerformStep(90, "")
        End If

        ' Reached on every branch, so the loading dialog opened in GridView2_TopRowChanged is
        ' always closed.
        LoadingHelper.ProgressBarPerformStep(100, "")
        LoadingHelper.LoadingClose()

    End Sub

#Region "화면작업 이벤트"

    Private Sub BtnLwWrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLwWrite.Click

        ' The focused row belongs to table, so its values are the display-formatted ones written
        ' by addDataRow.
        selectedRow = Me.GridView2.GetFocusedDataRow()

        If selectedRow IsNot Nothing Then

            ' On failure the form stays open, so the user can pick another law.
            If switchWorkspaceToPG() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            End If

        Else

            MessageHelper.openMessageBox("작성 할 법령을 선택하세요.")

        End If

    End Sub

#End Region

#Region "작업화면 이동"
    Public Function switchWorkspaceToPG()

        LoadingHelper.NowLoading("테스트 공포법령 작성", "작업을 진행중입니다...", False, False)
        LoadingHelper.ProgressBarInitSecond(0, 13, 1)

        LoadingHelper.ProgressBarPerformStep("현행법령을 가져오고 있습니다.")

        Dim ancNo As String
        Dim ancDate As String
        Dim LawEFDate As String
        Dim dtRow As DataRow
        Dim LawName As String

        '******************************************************************************************************
        ' 리스트화면에서 정보 셋팅
        '******************************************************************************************************

        outWorkspaceDataList = New LawViewMainList
        outWorkspaceDataList.LawMainDataType = LawMainDataWorkType.Promulgation

        dtRow = selectedRow

        outWorkspaceDataList.LawViewMainLawDataList.LawName = dtRow.Item("LS_NM")
        outWorkspaceDataList.LawViewMainLawDataList.LawLSID = dtRow.Item("LS_ID")
        outWorkspaceDataList.LawViewMainLawDataList.LawType = UtilContents.ConvertStrToLawType(dtRow.Item("LAW_SUB_TYPE"), "")
        ' LawTopType is derived from LawType, so LawType must be set first.
        outWorkspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(outWorkspaceDataList.LawViewMainLawDataList.LawType)
        outWorkspaceDataList.LawViewMainLawDataList.LawLSISeq = dtRow.Item("LSI_SEQ")

        ' EF_YD holds display text; it is parsed again and stored as yyyyMMdd.
        LawEFDate = dtRow.Item("EF_YD")
        If LawEFDate Is Nothing Then
            LawEFDate = ""
        Else
            Dim str_Date As DateTime = lawPGUrilComWork.makeDateFormat(LawEFDate)
            LawEFDate = str_Date.ToString("yyyyMMdd")
        End If
        outWorkspaceDataList.LawViewMainLawDataList.LawEFDate = LawEFDate

        ancNo = dtRow.Item("ANC_NO")

        ' "제12호" becomes "12"; leading zeros removed by addDataRow are not restored.
        ancNo = ancNo.Replace("제", "").Replace("호", "")

        outWorkspaceDataList.LawViewMainLawDataList.LawANCNO = ancNo


        ancDate = dtRow.Item("ANC_YD")

        If ancDate Is Nothing Then
            ancDate = ""
        Else
            Dim str_Date As DateTime = lawPGUrilComWork.makeDateFormat(ancDate)
            ancDate = str_Date.ToString("yyyyMMdd")
        End If

        outWorkspaceDataList.LawViewMainLawDataList.LawANCDate = ancDate

        '******************************************************************************************************
        ' 리스트화면에서 정보 셋팅
        '******************************************************************************************************

        Dim filePath As String = dtRow.Item("FILE_PATH")

        LoadingHelper.ProgressBarPerformStep("작업할 법령을 가져오고 있습니다.")

        Dim lawText As String = ""
        Dim preContent As String = ""
        Dim nextContent As String = ""
        LawName = ""
        Try
            Dim fileName = Path.GetFileName(filePath)
            ' Only the file name of FILE_PATH is kept, so the download lands in the temp folder
            ' under that name.
            Dim savePath As String = String.Format("{0}\{1}", UtilFolder.GetTmpFolder, fileName)
            Dim _lawPG As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.NewSearch, HttpWebHelper.HttpWebServerType.LawEditor)
            _lawPG.WebParameter.Add("ENT_FILE_PATH", filePath)
            _lawPG.HttpWebDownLoad(savePath)

            Dim uc As LEHwpEdit = New LEHwpEdit()
            Try
                ' The file is opened in edit mode and its text read; Dispose in Finally releases
                ' the control whether or not opening succeeds.
                uc.UtilHwp.Open(savePath, UtilHwpCtrl.OpenModeType.Edit, False)
                lawText = uc.UtilHwp.GetData(False)
            Catch ex As Exception

                Throw ex
            Finally
                uc.Dispose()

            End Try

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Any download, open or read failure is reported as a promulgation the editor cannot
            ' handle, and the method returns False without running the parser.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox("편집기가 제공하지 않는 공포문입니다.")
            Return False
        End Try


        LoadingHelper.ProgressBarPerformStep("법령안을 분석합니다.")
        ' The downloaded 공포문 goes where 신규 puts a gazette (openLawPlanFile): the LAW entry's PLAN_CON.
        outWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataAdd("", "본문1", True, "", "", "", LawViewDataFileStateType.ORI, LawViewDataFileType.XML, LawRevPartType.TITLE, "")
        ' The entry just added is fetched back by the same key so that the extracted text can be
        ' stored on it.
        outWorkspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData = lawText

        ' The parser works on outWorkspaceDataList as built above, including the law attributes
        ' and the PLAN_CON text.
        Dim pdp As New PlanDocumentParser(outWorkspaceDataList)


        pdp.analyzePlanDocToDevide(Me.Owner, True)
        ' Only isSuccess decides the return value; Me.Owner is passed to the analysis as the
        ' parent window.
        If pdp.isSuccess = True Then

            ' Replaced by the parser's output; on failure the list built above stays in
            ' outWorkspaceDataList.
            outWorkspaceDataList = pdp.resultWorkspaceDataList
            Return True
        Else
            Return False
        End If

    End Function
#End Region

End Class
