' Lists law drafts kept on the law server and opens the chosen one in the owning main form. On
' load, setColumn builds empty column layouts for two grids. selectList then requests the draft
' list, choosing the request type from the work mode and the user's organisation kind, and copies
' each kept row into the first grid's table by column position. Opening a draft, by the search
' button or a double click, reads the focused row back by those same positions and fills
' workspaceDataList. It then passes the law to frmMain's background worker, either directly or
' through a file path fetched from the server. The column order set in setColumn is a contract
' between the filling and the reading code, and the owner must be a frmMain.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports Newtonsoft.Json.Linq
Imports System.Threading

Partial Public Class frmLawListServer


    ''' <summary>
    ''' Running row number written into column 0 by selectList; it starts at 1 and is reset to 1
    ''' after each successful fill, so the next load numbers its rows from 1 again.
    ''' </summary>
    Public rowCnt As Integer = 1
    ''' <summary>
    ''' Set to 0 only when selectList hits a NullReferenceException.
    ''' </summary>
    Public tableRowCnt As Integer = 0
    ''' <summary>
    ''' Points at the same DataTable that setColumn assigned to gd_lawServerList, so adding rows
    ''' here updates the grid.
    ''' </summary>
    Public dataTable As DataTable

    '다음 화면 보여지는 개수
    Public NextPageCnt As Integer = 2

    Private LawMainData As Object
    ''' <summary>
    ''' Filled by openFromServerSaved from the focused row before the law is handed to the owner
    ''' form.
    ''' </summary>
    Public Property workspaceDataList() As Biz.Structure.View.LawViewMainList


    Private mMouseHitPoint As Point

#Region "이벤트 처리"

    ''' <summary>
    ''' The double click handler is attached here by hand because gd_lawServerList_MouseDoubleClick
    ''' has no Handles clause.
    ''' </summary>
    Sub New()
        InitializeComponent()
        LawFormInit(Me.Controls)
        AddHandler gd_lawServerList.MouseDoubleClick, AddressOf gd_lawServerList_MouseDoubleClick
    End Sub

    ''' <summary>
    ''' setColumn must run before selectList, because selectList takes the grid's DataSource as a
    ''' DataTable and fills it.
    ''' </summary>
    Private Sub lawFileSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.setColumn()
        Me.selectList()
    End Sub

    ''' <summary>
    ''' Opens the focused server row rather than running a new query.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        openFromServerSaved()
    End Sub


#End Region

#Region "메소드 처리"

    ''' <summary>
    ''' Builds 18 columns for gd_lawServerList and 13 for gd_lawList; only some columns get
    ''' captions. gd_lawList's table is only created and bound here, and is not filled in this form.
    ''' </summary>
    Private Sub setColumn()
        Dim dt As New DataTable
        Dim dt2 As New DataTable
        Dim column As DataColumn

        column = New DataColumn
        column = New DataColumn
        column.ColumnName = "cnt"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LS_NM_KO"
        column.Caption = "법령명"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "UP_LS_KND_CD_NM"
        column.Caption = "제개정구분"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LS_KND_CD_NM"
        column.Caption = "상태"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "RR_FR_CD_NM"
        column.Caption = "최종수정일시"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "ASND_OFI_CD_NM"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "ASND_DPT_CD_NM"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "MGR_USR_NM"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "CPT_OFL_USR_NM"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LB_PRC_STS_CD_NM"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "MGT_DT"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "EDIT_TYPE"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LBIC_ID"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LSI_SEQ"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "UP_LS_KND_CD"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "col_ls_id"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "col_anc_no"
        dt.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "col_ef_yd"
        dt.Columns.Add(column)
        ' selectList writes these columns by index and openFromServerSaved reads them by index (1
        ' name, 3 kind, 4 revision text, 12 LBIC_ID, 13 LSI_SEQ, 15 law id, 16 law type text, 17
        ' effective date), so inserting or reordering a column breaks both.
        Me.gd_lawServerList.DataSource = dt


        column = New DataColumn
        column.ColumnName = "chk"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "lawTitle"
        column.Caption = "법령명"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "promulgationNumber"
        column.Caption = "공포번호"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "promulgationDate"
        column.Caption = "공포일자"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "EF_YD"
        column.Caption = "시행일자"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "type"
        column.Caption = "입법구분"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "lawshow"
        column.Caption = "법령"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "lawDelete"
        column.Caption = "삭제"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "filePath"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "lsiSeq"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "lsId"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "CPT_OFI_NM"
        dt2.Columns.Add(column)

        column = New DataColumn
        column.ColumnName = "LS_CLS_NM"
        dt2.Columns.Add(column)

        Me.gd_lawList.DataSource = dt2


    End Sub

    Private Sub selectList()

        ' Opens the loading dialog before any server work; every path below ends by closing it.
        LawEditor.FrameWork.Com.LoadingHelper.NowLoading("검색", "서버 법령목록을 검색하고 있습니다.", False, False)
        LoadingHelper.ProgressBarPerformStep("")


        dataTable = Me.gd_lawServerList.DataSource
        ' Drops the previous rows so that a reload does not append duplicates.
        dataTable.Clear()

        LoadingHelper.ProgressBarPerformStep("")

        Try

            Dim crqHttp As LawEditor.FrameWork.Com.HttpWebHelper = Nothing
            ' In team common mode the list is the department's shared drafts, keyed by the
            ' detailed org code. Otherwise, users whose usrTpNm or UserOrgKind is 지방자치단체 get the
            ' local list and everyone else gets the ministry view list.
            If LawComGlobal.LawMainDataWorkType = Com.LawMainDataWorkType.TEAM_COMMON Then
                crqHttp = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.TEAM_COMMON_LAW_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_SERVER)

                '자신이 속해있는 부서의 모든 사람에게 조회한다.
                crqHttp.WebParameter.Add("CPT_DPT_CD", LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail)
            Else
                If LawEditorProgramInfo.LawUserInfo.usrTpNm = "지방자치단체" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "지방자치단체" Then
                    crqHttp = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.MINISTRY_LOCAL_LAW_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_SERVER)
                Else
                    crqHttp = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.MINISTRY_VIEW_LAW_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_SERVER)
                End If
            End If

            '열람 웹서비스 호출
            Dim flagAuthLawOpen As String = "N"
            ' The DOEUM net-type test applies to all four user type and organisation kind checks.
            If (LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관") _
                    And LawComGlobal.LawNetType = Com.LawNetType.DOEUM Then
                ' HAS_AUTH_LAW_OPEN is sent as "N" unless the user is a central agency type on the
                ' DOEUM network.
                flagAuthLawOpen = "Y"
            End If
            crqHttp.WebParameter.Add("HAS_AUTH_LAW_OPEN", flagAuthLawOpen)

            crqHttp.WebParameter.Add("USR_SEQ", LawEditorProgramInfo.LawUserInfo.UserSEQ)
            ' Only page 1 is requested, so rows beyond the server's first page never reach the
            ' grid.
            crqHttp.WebParameter.Add("PAGE", 1)
            ' The helper returns the response as a DataTable; its column names are read below by
            ' name.
            Dim resultServerLawList As DataTable = crqHttp.HttpWebRequest()

            LoadingHelper.ProgressBarPerformStep("")
            Dim rowCount As Integer = resultServerLawList.Rows.Count

            For Each row As DataRow In resultServerLawList.Rows
                Dim drNewRow As DataRow = dataTable.NewRow()
                ' Keeps only rows whose UP_LS_KND_CD_NM equals 0 or 1. Skipped rows do not advance
                ' rowCnt, so the numbering stays gap free.
                If row("UP_LS_KND_CD_NM") = 0 Or row("UP_LS_KND_CD_NM") = 1 Then
                    drNewRow(0) = rowCnt
                    drNewRow(1) = row("LS_NM_KO") 'LS_NM_KO
                    ' Shows the law type with the revision text beneath it in brackets, e.g. 법령
                    ' and 제정 give "법령" + CRLF + "(제정)". Column 4 keeps the bare revision text,
                    ' which is what openFromServerSaved matches on.
                    drNewRow(2) = String.Format("{0}{1}({2})", row("LS_TYPE_DESC"), vbCrLf, row("RR_FR_CD_NM")) 'UP_LS_KND_CD_NM
                    drNewRow(3) = row("LS_KND_CD_NM")
                    drNewRow(4) = row("RR_FR_CD_NM")
                    ' Column 5 holds office and department joined for display, while column 6
                    ' keeps the department alone.
                    drNewRow(5) = String.Format("{0}{1}({2})", row("ASND_OFI_CD_NM"), vbCrLf, row("ASND_DPT_CD_NM")) 'ASND_OFI_CD_NM
                    drNewRow(6) = row("ASND_DPT_CD_NM")
                    drNewRow(7) = row("MGR_USR_NM")
                    drNewRow(8) = row("CPT_OFL_USR_NM")
                    ' Column 9 shows the processing status over the management date; column 10
                    ' keeps the raw date.
                    drNewRow(9) = String.Format("{0}{1}({2})", row("LB_PRC_STS_CD_NM"), vbCrLf, row("MGT_DT"))
                    drNewRow(10) = row("MGT_DT")
                    drNewRow(11) = row("EDIT_TYPE")
                    drNewRow(12) = row("LBIC_ID")
                    drNewRow(13) = row("LSI_SEQ")
                    drNewRow(14) = row("UP_LS_KND_CD_NM")
                    ' Columns 14 to 17 are filled from source fields whose names differ from the
                    ' column names: the code name, LS_ID, LS_TYPE_DESC and EF_YD.
                    drNewRow(15) = row("LS_ID")
                    drNewRow(16) = row("LS_TYPE_DESC")
                    drNewRow(17) = row("EF_YD")
                    rowCnt += 1
                    dataTable.Rows.Add(drNewRow)
                End If

            Next

            rowCnt = 1
            Me.gd_lawServerList.DataSource = dataTable

        Catch threadEx As System.Threading.ThreadAbortException

        Catch threadEx As ThreadInterruptedException

        Catch nullex As NullReferenceException
            ' A null reference is absorbed here without a message; the grid keeps whatever rows
            ' were added before it.
            tableRowCnt = 0
        Catch ex As Exception
            ' Any other failure shows the server-down alert. The progress steps and LoadingClose
            ' below still run afterwards.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            LoadingHelper.LoadingClose()
        End Try

        LoadingHelper.ProgressBarPerformStep("저장 완료.")

        LoadingHelper.ProgressBarPerformStep(100, "")

        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' Builds "lbicId=…#editorType=…#usrSeq=…". For example, LbicId A1, EDIT_TYPE 2 and UsrSeq 7
    ''' give "lbicId=A1#editorType=2#usrSeq=7". EDIT_TYPE comes from GridView2's focused row, so
    ''' focus must still be on the chosen row.
    ''' </summary>
    Private Function serverCallUrl(ByVal ServerInfo As LawViewDataServerInfo)
        Dim sourceUrl As String = ""
        sourceUrl += String.Concat("lbicId=" + ServerInfo.LbicId, "#editorType=") & GridView2.GetFocusedRowCellValue("EDIT_TYPE") &
                                        "#usrSeq=" & ServerInfo.UsrSeq
        Return sourceUrl
    End Function

    Private Sub openFromServerSaved()
        ' A negative index means no data row is focused, so nothing happens.
        Dim selectradiosaveindex As Integer = GridView2.GetFocusedDataSourceRowIndex()
        If selectradiosaveindex < 0 Then
            Exit Sub
        End If
        Try
            Dim saveServerDataTable As DataTable = gd_lawServerList.DataSource
            ' The confirmation prompt names the law; answering No leaves the dialog open.
            Dim askMessage As String = String.Format("{0}을 편집하시겠습니까?", saveServerDataTable.Rows(selectradiosaveindex)("LS_NM_KO"))
            If MessageHelper.openMessageYesNo(askMessage, MessageHelper.DialogType.QUESTION) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Dim ServerInfo As New LawViewDataServerInfo
            ServerInfo.CommandType = LawViewDataServerInfo.CommandLineType.EDITOR
            ServerInfo.LbicId = saveServerDataTable.Rows(selectradiosaveindex)(12) 'LBIC_ID

            ' Column 16 holds LS_TYPE_DESC. It decides LawTopType below and is also stored as
            ' LawANCNO.
            Dim lawType As String = saveServerDataTable.Rows(selectradiosaveindex)(16)
            ServerInfo.EditorType = UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(Com.LawEditorType), GridView2.GetFocusedRowCellValue("EDIT_TYPE"))

            ServerInfo.UsrSeq = LawEditorProgramInfo.LawUserInfo.UserSEQ

            workspaceDataList = New LawViewMainList
            workspaceDataList.LawViewMainLawDataList.LawLSID = saveServerDataTable.Rows(selectradiosaveindex)(15)
            workspaceDataList.LawViewMainLawDataList.LawLSISeq = saveServerDataTable.Rows(selectradiosaveindex)(13) 'LSI_SEQ
            workspaceDataList.LawViewMainLawDataList.LawEFDate = saveServerDataTable.Rows(selectradiosaveindex)(17)
            workspaceDataList.LawViewMainLawDataList.LawANCNO = saveServerDataTable.Rows(selectradiosaveindex)(16)
            workspaceDataList.LawViewMainLawDataList.LawName = saveServerDataTable.Rows(selectradiosaveindex)(1) 'LS_NM_KO
            ' Column 4 holds the bare revision text. If it matches no case below, the type stays
            ' PARTAMENDMENT.
            Dim revtype As String = saveServerDataTable.Rows(selectradiosaveindex)(4)

            workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.PARTAMENDMENT

            Select Case revtype
                Case Is = "전부개정"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.REVIESEDETIRE

                Case Is = "제정"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.NEWENACTMENT

                Case Is = "폐지제정"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.CANCELLATION

                Case Is = "폐지"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.ABOLITION

                Case Is = "일괄개정"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.ALLAMEND

                Case Is = "일괄폐지"
                    workspaceDataList.LawViewMainLawDataList.LawRevType = Com.LawRevType.ALLAREPEAL

            End Select

            ' 행정규칙 maps to ADMINRULE and 자치법규 to LOCALSTANDARD; any other text, including 법령, maps
            ' to LAW.
            If lawType.Equals("행정규칙") Then
                workspaceDataList.LawViewMainLawDataList.LawTopType = Com.LawTopType.ADMINRULE
            ElseIf lawType.Equals("자치법규") Then
                workspaceDataList.LawViewMainLawDataList.LawTopType = Com.LawTopType.LOCALSTANDARD
            Else
                workspaceDataList.LawViewMainLawDataList.LawTopType = Com.LawTopType.LAW
            End If

            Dim json As Object
            ' Outside team common mode the law is opened from the value built by serverCallUrl; in
            ' team common mode a file path is looked up on the server instead.
            If Not LawComGlobal.LawMainDataWorkType = Com.LawMainDataWorkType.TEAM_COMMON Then
                json = serverCallUrl(ServerInfo)
                ' The branch is chosen by comparing the runtime type name of json with
                ' LawViewMainLawData.
                If json.GetType().ToString() = GetType(LawViewMainLawData).ToString() Then
                    Me.workspaceDataList = json
                    ' A compare analysis runs over the workspace list. The command type is set to
                    ' EDITOR only when the list, its law data and its command line all exist.
                    Dim workDiff As New LawFileAnalyzer(Me.Owner, FrameWork.Com.LawAnalyzerType.COMPARE, Me.workspaceDataList,
                                                        Me.workspaceDataList.LawViewMainLawDataList, LawViewType.ORIGLAW, LawWorkDetType.COMPANY)
                    workDiff.AnalyzerWorkStart()
                    If Not Me.workspaceDataList Is Nothing AndAlso Not Me.workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso Not Me.workspaceDataList.LawViewMainLawDataList.LawCommandLine Is Nothing Then
                        Me.workspaceDataList.LawViewMainLawDataList.LawCommandLine.CommandType = LawViewDataServerInfo.CommandLineType.EDITOR
                    End If
                Else
                    ' Requires the owner to be a frmMain; any other owner makes DirectCast throw,
                    ' which ends in the generic server error message.
                    DirectCast(Me.Owner, frmMain).workspaceDataList.LawViewMainLawDataList = Me.workspaceDataList.LawViewMainLawDataList
                    Dim openErrorParam As Boolean = False
                    ' openErrorParam becomes True only for a 법령 whose kind in column 3 is none of
                    ' 법률, 대통령령, 총리령 or 부령 and does not end with 부령.
                    If lawType.Equals("법령") AndAlso Not saveServerDataTable.Rows(selectradiosaveindex)(3).Equals("법률") AndAlso Not saveServerDataTable.Rows(selectradiosaveindex)(3).Equals("대통령령") AndAlso Not saveServerDataTable.Rows(selectradiosaveindex)(3).Equals("총리령") AndAlso Not saveServerDataTable.Rows(selectradiosaveindex)(3).Equals("부령") Then
                        If Not saveServerDataTable.Rows(selectradiosaveindex)(3).endswith("부령") Then
                            openErrorParam = True
                        End If
                    End If

                    DirectCast(Me.Owner, frmMain).mainBackWorker.openLawData(True, json)
                    ' Runs after openLawData and assumes the owner's law data has a non-null
                    ' LawCommandLine.
                    DirectCast(Me.Owner, frmMain).workspaceDataList.LawViewMainLawDataList.LawCommandLine.CommandType = LawViewDataServerInfo.CommandLineType.EDITOR
                End If

            Else

                Dim crqHttp As New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.ANCNO_FILE_PATH, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_SERVER)
                ' The LBIC_ID of the row is sent as the announcement code.
                crqHttp.WebParameter.Add("ANCLAW_CODE", ServerInfo.LbicId)

                Dim LawListDataTable As DataTable = crqHttp.HttpWebRequest
                Dim filePath As String = ""
                ' Only the first row's LAW_FILE_PATH is used. With no rows the path stays empty
                ' and is still passed to openLawData.
                For Each row As DataRow In LawListDataTable.Rows
                    filePath = row("LAW_FILE_PATH")
                    Exit For
                Next
                DirectCast(Me.Owner, frmMain).mainBackWorker.openLawData(True, filePath)

            End If

            ServerInfo.CommandType = LawViewDataServerInfo.CommandLineType.EDITOR
            ' Setting the result to OK before closing lets the caller of ShowDialog tell a
            ' completed open from a cancel.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch threadEx As ThreadAbortException

        Catch threadEx As ThreadInterruptedException

        Catch cEx As ExceptionLaw
            ' ExceptionLaw messages are shown as they are; thread abort and interrupt are
            ' swallowed without closing the loading dialog.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(cEx.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            ' Every other failure gets one fixed message, with no exception detail.
            MessageHelper.openMessageBox("정부입법과 연계중 오류가 발생되었습니다.", "서버오류")
        End Try
    End Sub

    ''' <summary>
    ''' Maps "0", "1" and "2" to 법령, 행정규칙 and 자치법규; any other input returns an empty string.
    ''' </summary>
    Public Function setLawTypeChange(ByVal type As String) As Object
        Dim result As String = ""

        Select Case type

            Case "0"
                result = "법령"
            Case "1"
                result = "행정규칙"
            Case "2"
                result = "자치법규"
            Case Else

        End Select
        Return result
    End Function

#End Region


    ''' <summary>A double click on a draft opens it, as the open button does.</summary>
    Private Sub gd_lawServerList_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        openFromServerSaved()
    End Sub

End Class
