' Builds and fills the error-report list shown in this form's grid. SetListColumn defines the
' columns of the form-level table and binds it to GrdList, and InitForm fills the status filter;
' both must run before SetListData. SetListData clears that same table, queries the service center
' over HTTP with the date range, status and network filter, and copies each returned row into it
' while driving the loading dialog's progress bar. CheckAdmin decides whether the network filter
' is sent empty.
Imports DevExpress.XtraGrid.Columns
Imports LawEditor.FrameWork.Com


Partial Public Class frmErrorReportList
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Defines the table's schema in the order the grid shows it; adding a column name that already
    ''' exists throws, so this must run only once per table.
    ''' </summary>
    Private Sub SetListColumn()
        Dim Col As DataColumn = New DataColumn()

        Col = New DataColumn
        Col.ColumnName = "NO_SEQ"
        Col.Caption = "번호"
        Col.DataType = GetType(Integer)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "ERR_TITLE"
        Col.Caption = "제목"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "DS_ORG"
        Col.Caption = "소속기관"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "DS_WRITER"
        Col.Caption = "등록자"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "REG_DATE"
        Col.Caption = "등록일"
        Col.DataType = GetType(Date)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "UPDATE_DATE"
        Col.Caption = "답변일"
        Col.DataType = GetType(Date)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "DS_STATUS"
        Col.Caption = "상태"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        ' ERR_CONTENT, TY_LS, FIX_CONTENT, DS_LAWFILE, DS_LOGFILE and YN_EMAIL set no Caption, so
        ' DataColumn falls back to their ColumnName.
        Col = New DataColumn
        Col.ColumnName = "ERR_CONTENT"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "LS_NM"
        Col.Caption = "법령명"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "TY_LS"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "FIX_CONTENT"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "DS_LAWFILE"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "DS_LOGFILE"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "YN_EMAIL"
        Col.DataType = GetType(String)
        table.Columns.Add(Col)

        ' Binding the table itself means rows added later by SetListData appear in the grid
        ' without rebinding.
        GrdList.DataSource = table
    End Sub


    Private Sub InitForm()

        ' The first entry must stay "전체", because SetListData maps exactly that text to an empty
        ' DS_STATUS filter; the other three entries are sent to the server verbatim.
        CboSearchStatus.Properties.Items.Add("전체")
        CboSearchStatus.Properties.Items.Add("신고완료")
        CboSearchStatus.Properties.Items.Add("확인중")
        CboSearchStatus.Properties.Items.Add("답변완료")

        ' Index 0 makes the default search cover every status.
        CboSearchStatus.SelectedIndex = 0
    End Sub


    Private Sub SetListData()

        ' Clearing first keeps repeated searches from stacking their results.
        Me.table.Rows.Clear()

        LoadingHelper.NowLoading("신고내역 검색", "작업을 진행중입니다...", False, False)
        ' The bar's range is 0 to 82 with step 1; one step per copied row follows an initial call
        ' with 30, and a closing call with 100 ends the search.
        Call LoadingHelper.ProgressBarInitSecond(0, 80 + 2, 1)

        Try
            Call LoadingHelper.ProgressBarPerformStep(50 - 20, "신고내역을 검색하고 있습니다.")

            ' The masks switch to yyyy-MM-dd so that Text yields that form for the request; they
            ' are restored right after the request and again in Finally, so a failed request never
            ' leaves this mask on screen.
            Dt_Reg_From.Properties.EditMask = "yyyy-MM-dd"
            Dt_Reg_To.Properties.EditMask = "yyyy-MM-dd"
            Dim http As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.MainLineSV, HttpWebHelper.HttpWebServerType.ServiceCenter)
            http.WebParameter.Add("REG_DT_FROM", Dt_Reg_From.Text)
            http.WebParameter.Add("REG_DT_TO", Dt_Reg_To.Text)
            http.WebParameter.Add("ID_WRITER", "")
            http.WebParameter.Add("DS_WRITER", "")
            ' Admins send an empty LAWNETTYPE, while other users send the value from
            ' LawUtilCom.LawNetworkInner1().
            If CheckAdmin() = True Then
                http.WebParameter.Add("LAWNETTYPE", "")
            Else
                http.WebParameter.Add("LAWNETTYPE", LawUtilCom.LawNetworkInner1())
            End If
            http.WebParameter.Add("DS_STATUS", IIf(CboSearchStatus.SelectedItem = "전체", "", CboSearchStatus.SelectedItem))
            Dim dt As DataTable = http.HttpWebRequest
            Dt_Reg_From.Properties.EditMask = "yyyy년 M월 d일"
            Dt_Reg_To.Properties.EditMask = "yyyy년 M월 d일"
            For Each row As DataRow In dt.Rows
                Dim r2 As DataRow = table.NewRow()
                r2("NO_SEQ") = row("NO_SEQ")
                r2("LS_NM") = row("LS_NM")
                r2("ERR_TITLE") = row("ERR_TITLE")
                r2("ERR_CONTENT") = row("ERR_CONTENT")
                r2("DS_WRITER") = row("DS_WRITER")
                r2("DS_ORG") = row("DS_ORG")
                r2("REG_DATE") = row("REG_DATE")

                ' The server value is compared as text; an empty string leaves the Date column as
                ' DBNull instead of failing to convert, so an unanswered report shows a blank
                ' answer date.
                If row("UPDATE_DATE") <> "" Then
                    r2("UPDATE_DATE") = row("UPDATE_DATE")
                End If

                r2("DS_STATUS") = row("DS_STATUS")
                r2("TY_LS") = row("TY_LS")
                r2("FIX_CONTENT") = row("FIX_CONTENT")
                r2("DS_LAWFILE") = row("DS_LAWFILE")
                r2("DS_LOGFILE") = row("DS_LOGFILE")
                r2("YN_EMAIL") = row("YN_EMAIL")
                table.Rows.Add(r2)

                Call LoadingHelper.ProgressBarPerformStep("")

            Next

            ' Highlights the first result.
            GridView1.SelectRow(0)

        Catch abortEx As Threading.ThreadAbortException
        Catch interruptedEx As Threading.ThreadInterruptedException
        Catch nullEx As NullReferenceException
            ' A NullReferenceException, such as when the request returns no table, is reported as
            ' no search results; thread abort and interrupt exceptions are swallowed with no
            ' message.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox("검색 결과가 없습니다.")
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        Finally
            Dt_Reg_From.Properties.EditMask = "yyyy년 M월 d일"
            Dt_Reg_To.Properties.EditMask = "yyyy년 M월 d일"
        End Try

        ' This step and the close also run after any caught exception, including the catches that
        ' already closed the dialog.
        Call LoadingHelper.ProgressBarPerformStep(100, "검색 완료.")

        LoadingHelper.LoadingClose()

    End Sub


    ''' <summary>
    ''' Returns True only when the logged-in user's ID exactly equals one of four fixed IDs; Or
    ''' evaluates all four comparisons.
    ''' </summary>
    Private Function CheckAdmin() As Boolean
        If LawEditorProgramInfo.LawUserInfo.UserId = "admin1@mail.example" Or LawEditorProgramInfo.LawUserInfo.UserId = "admin2@mail.example" Or LawEditorProgramInfo.LawUserInfo.UserId = "admin3@mail.example" Or LawEditorProgramInfo.LawUserInfo.UserId = "admin4@mail.example" Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
