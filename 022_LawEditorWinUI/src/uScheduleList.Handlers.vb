' This control shows the client's scheduled job commands from the API server, searches their run
' history by command, date range and status, and can start a command at once. On load it sets up
' the history table and then fetches the command list. That fetch also fills the command combo
' box, which the history search and the run-now button both read. Both grids turn the six schedule
' fields into one readable column through calcPlanSchedule. dt_executeHistory is created only in
' Load and reused by every search, so a search depends on Load having run first.
Option Strict On
Partial Public Class uScheduleList
    Inherits System.Windows.Forms.UserControl

#Region "Declare"


#End Region

#Region "작업목록"

    Private Sub uScheduleList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The history table takes the columns of gc_executeHistory, in the order btn_searchHistory_Click fills them.
        dt_executeHistory = New DataTable
        For Each name As String In New String() {"SEQ", "col_DJOB_COMMAND_TYPE", "col_DCOMMAND_DESC", "col_DPLAN_SCHEDULE", "col_DSTART_DATE", "col_DEND_DATE", "col_DSTATUS", "col_DJOB_REQUEST_CODE"}
            dt_executeHistory.Columns.Add(name)
        Next
        ' The fetch runs after the history table is built, so the combo box is filled before the
        ' user can search or run a job.
        searchJobCommandList()
    End Sub

    ''' <summary>The client's job commands from the server: the plan list (gc_scheduleList) and the commands to choose from.</summary>
    Private Sub searchJobCommandList()
        Dim commandHelper As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.getClientJobCommandList, FrameWork.Com.HttpWebHelper.HttpWebServerType.ApiServer)
        commandHelper.WebParameter.Add("TARGET_CHANNEL", "CLIENT")
        Dim resultCommands As DataTable = commandHelper.HttpWebRequest()
        ' When the request gives Nothing, the old plan list, combo items and count label stay as
        ' they were.
        If resultCommands Is Nothing Then Return

        ' The table is rebuilt on every call, so refreshing never stacks old rows. Columns added
        ' by name alone hold strings, so each value is stored as text.
        dt_JobCommandList = New DataTable
        For Each name As String In New String() {"col_JOB_COMMAND_TYPE", "col_COMMAND_DESC", "col_PLAN_SCHEDULE", "col_NEXT_EXECUTE_DATE", "col_LAST_EXECUTE_DATE", "col_STATUS_DESC", "col_USE_YN", "col_STATUS"}
            dt_JobCommandList.Columns.Add(name)
        Next
        ' The items are cleared before refilling so repeated fetches don't duplicate entries. The
        ' combo's Text can still hold the earlier choice.
        cb_commandJobList.Properties.Items.Clear()
        For Each eachRow As DataRow In resultCommands.Rows
            ' Values go in by position, so their order must match the column names above; the six
            ' schedule parts become one column.
            dt_JobCommandList.Rows.Add(eachRow("JOB_COMMAND_TYPE"), eachRow("COMMAND_DESC"), calcPlanSchedule( _
                CStr(eachRow("PLAN_SCHEDULE_MINUTES")), CStr(eachRow("PLAN_SCHEDULE_HOURS")), _
                CStr(eachRow("PLAN_SCHEDULE_DAYOFMONTH")), CStr(eachRow("PLAN_SCHEDULE_MONTH")), _
                CStr(eachRow("PLAN_SCHEDULE_DAYOFWEEK")), CStr(eachRow("PLAN_SCHEDULE_YEAR"))), _
                eachRow("NEXT_EXECUTE_DATE"), eachRow("LAST_EXECUTE_DATE"), eachRow("STATUS_DESC"), eachRow("USE_YN"), eachRow("STATUS"))
            cb_commandJobList.Properties.Items.Add(eachRow("JOB_COMMAND_TYPE"))
        Next
        lbl_scheduleListCount.Text = "  * 총 " + CStr(resultCommands.Rows.Count) + "개"
        gc_scheduleList.DataSource = dt_JobCommandList
    End Sub

#End Region

#Region "실행이력조회"

    Private Sub btn_searchHistory_Click(sender As Object, e As EventArgs) Handles btn_searchHistory.Click
        ' DateTime.Parse throws if the date box text isn't a date, and then no request is sent.
        Dim ExeFromDate As String = DateTime.Parse(dt_fromDate.Text.Trim()).ToString("yyyMMdd")
        Dim ExeToDate As String = DateTime.Parse(dt_toDate.Text.Trim()).ToString("yyyMMdd")

        Dim scheduleHelper As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.SearchScheduleJob, FrameWork.Com.HttpWebHelper.HttpWebServerType.ApiServer)
        ' The combo texts are sent exactly as shown, including empty text when nothing is chosen.
        scheduleHelper.WebParameter.Add("JOB_COMMAND_TYPE", cb_commandJobList.Text)
        scheduleHelper.WebParameter.Add("TARGET_CHANNEL", "CLIENT")
        scheduleHelper.WebParameter.Add("FROM_DATE", ExeFromDate)
        scheduleHelper.WebParameter.Add("TO_DATE", ExeToDate)
        scheduleHelper.WebParameter.Add("STATUS", cb_status.Text)
        Dim resultHistory As DataTable = scheduleHelper.HttpWebRequest()

        If resultHistory IsNot Nothing Then
            ' Clear drops the rows but keeps the columns made in Load.
            dt_executeHistory.Clear()
            ' SEQ counts from 1 in server order, so the third returned row shows 3.
            Dim index = 1
            For Each eachRow As DataRow In resultHistory.Rows
                Dim newRow As DataRow = dt_executeHistory.NewRow()
                ' Items are set by index, so indexes 0 to 7 must keep the column order given in
                ' Load.
                newRow.Item(0) = index
                newRow.Item(1) = eachRow("JOB_COMMAND_TYPE")
                newRow.Item(2) = eachRow("COMMAND_DESC")
                newRow.Item(3) = calcPlanSchedule( _
                    CStr(eachRow("PLAN_SCHEDULE_MINUTES")), CStr(eachRow("PLAN_SCHEDULE_HOURS")), _
                    CStr(eachRow("PLAN_SCHEDULE_DAYOFMONTH")), CStr(eachRow("PLAN_SCHEDULE_MONTH")), _
                    CStr(eachRow("PLAN_SCHEDULE_DAYOFWEEK")), CStr(eachRow("PLAN_SCHEDULE_YEAR")))
                newRow.Item(4) = eachRow("START_DATE")
                newRow.Item(5) = eachRow("END_DATE")
                newRow.Item(6) = eachRow("STATUS")
                newRow.Item(7) = eachRow("JOB_REQUEST_CODE")


                dt_executeHistory.Rows.Add(newRow)
                index += 1
            Next
            ' When the request gives Nothing, the grid and this label keep the previous search.
            lbl_executeHistoryCount.Text = "  * 총 " + CStr(resultHistory.Rows.Count) + "개"
            gc_executeHistory.DataSource = dt_executeHistory
        End If
    End Sub

    Private Sub btn_executeJob_Click(sender As Object, e As EventArgs) Handles btn_executeJob.Click
        ' 지금실행: asks the server to run the chosen job command now; the plan list then shows its last run.
        Dim jobHelper As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.createJobExecute, FrameWork.Com.HttpWebHelper.HttpWebServerType.ApiServer)
        jobHelper.WebParameter.Add("JOB_COMMAND_TYPE", cb_commandJobList.Text)
        jobHelper.WebParameter.Add("TARGET_CHANNEL", "CLIENT")
        ' The request's result is not checked, and the plan list is refreshed either way.
        jobHelper.HttpWebRequest()
        searchJobCommandList()
    End Sub

#End Region

    ''' <summary>
    ''' 작업 예약(분, 시, 일, 월, 요일, 년; "*"는 매번)을 읽을 글로 만든다. 요일이 정해지면 일 대신 요일을 쓴다.
    ''' </summary>
    Private Function calcPlanSchedule(ByVal minutes As String, ByVal hours As String, ByVal dayOfMonth As String, ByVal month As String, ByVal dayOfWeek As String, ByVal year As String) As String
        Dim parts As New List(Of String)
        ' For example, minutes "30", hours "9", dayOfMonth "*", month "*", dayOfWeek "?" and year
        ' "*" give "매년 매월 매일 9시 30분".
        parts.Add(If(year = "*", "매년", year & "년"))
        parts.Add(If(month = "*", "매월", month & "월"))
        ' Only the day fields treat "?" like "*". A "?" in hours, minutes, month or year is
        ' printed as it is, for example "?시".
        If dayOfWeek <> "*" AndAlso dayOfWeek <> "?" Then
            parts.Add("요일 " & dayOfWeek)
        Else
            parts.Add(If(dayOfMonth = "*" OrElse dayOfMonth = "?", "매일", dayOfMonth & "일"))
        End If
        parts.Add(If(hours = "*", "매시", hours & "시"))
        parts.Add(If(minutes = "*", "매분", minutes & "분"))
        ' The result always has exactly five space-separated parts, because day-of-week and
        ' day-of-month share one slot.
        Return String.Join(" ", parts)
    End Function

End Class
