' Shows the server's in-progress law drafts in a grid and lets the user save the current workspace
' to one of them or start a new draft. The constructor builds the grid's column table with
' columnSet, then grid_dataSet fills it and decides which buttons appear and what they say. Row
' clicks and cell edits go through radioSet, which keeps the "chk" column in step with the grid's
' selection. Both save handlers write into the shared workspaceDataList, clear its modified flags
' and hand it to a server saver. The modify handler also flushes the open editors through
' LawEditorMainTab first.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Public Class frmLawServerPlanList
    Public Property workspaceDataList As LawViewMainList
    Public LawEditorMainTab As uWorkspaceMainTab
    Dim lawTitle As String = ""
    ''' <summary>
    ''' workspaceDataList may be Nothing. Both click handlers branch on that, so the form is built
    ''' the same way either way. lawTitle is kept only to put the title into the user-facing
    ''' messages.
    ''' </summary>
    Public Sub New(ByVal serverLawPlanList As DataTable, ByVal lawTitle As String, ByVal workspaceDataList As LawViewMainList, ByVal LawEditorMainTab As uWorkspaceMainTab)
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        Me.lawTitle = lawTitle
        Me.LawEditorMainTab = LawEditorMainTab
        lb_msg.Text = "작업하신 " + lawTitle + "을 정부입법지원센터에서 입안중인 법령안으로 저장하시겠습니까?"

        btn_lawModifySave.Tag = LawMenuEventType.ServerSave
        LawUtilCom.LawFormInit(Me.Controls)
        ' columnSet must come before grid_dataSet, because grid_dataSet reads
        ' gd_lawServerList.DataSource as a DataTable and clears it. Without the table built here
        ' that cast has nothing to work on.
        columnSet()


        grid_dataSet(serverLawPlanList)

    End Sub
    Public Event OnMenuClick(ByVal sender As System.Object)
    ''' <summary>
    ''' Saves the workspace into the draft in the focused grid row. The form is closed after every
    ''' path, including a refused stage and a caught error.
    ''' </summary>
    Private Sub btn_lawModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_lawModify.Click
        Try
            Dim ServerCreate As WorkspaceServerSaveIF = Nothing

            If workspaceDataList Is Nothing Then
                ServerCreate = New WorkspaceLsiServerSave
                ' The target is chosen by the focused row of GridView2, not by the "chk" column.
                ' radioSet keeps the two in line.
                Dim lbicId As String = GridView2.GetFocusedRowCellValue("LBIC_ID")

                Dim webhelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawList3SearchLbicId, HttpWebHelper.HttpWebServerType.AWS)
                webhelper.WebParameter.Add("LBIC_ID", lbicId)
                Dim dt As DataTable = webhelper.HttpWebRequest

                ' The upload goes ahead only when the LBIC_ID lookup returns Nothing. Any returned
                ' table is treated as a stage that cannot be saved, and the user gets a message
                ' instead.
                If dt Is Nothing Then
                    Dim LawViewServerSaveInfo As New LawViewDataServerInfo
                    ' A command line that already exists is kept unchanged. A new Modify command
                    ' carrying this LBIC_ID and the current user's sequence is attached only when
                    ' none is present.
                    If workspaceDataList.LawViewMainLawDataList.LawCommandLine Is Nothing Then
                        LawViewServerSaveInfo.CommandType = LawViewDataServerInfo.CommandLineType.Modify
                        LawViewServerSaveInfo.LbicId = lbicId
                        LawViewServerSaveInfo.EditorType = LawEditor.FrameWork.Com.UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), "DS")
                        LawViewServerSaveInfo.UsrSeq = LawEditorProgramInfo.LawUserInfo.UserSEQ
                        workspaceDataList.LawViewMainLawDataList.LawCommandLine = LawViewServerSaveInfo
                    End If
                    workspaceDataList.LawViewMainLawDataList.LawLSID = lbicId
                    ' Editor contents are pushed into the workspace before the flags are cleared
                    ' and the upload runs, so the upload sends the latest edits.
                    LawEditorMainTab.SetEditorDataAllSave()

                    workspaceDataList.LawViewMainLawDataList.LawFileModify = False
                    For jo As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
                        workspaceDataList.LawViewMainDataListTabeob(jo).LawFileModify = False
                    Next
                    ServerCreate.SetLawMainDataUpLoad(workspaceDataList)
                Else
                    MessageHelper.openMessageBox("작업하신 " + lawTitle + "는 서버에 저장할 수 없는 추진단계입니다.")
                End If
            Else
                ' Only the Law type does a lookup and upload here. The Ordin and Rule cases just
                ' create their saver object.
                Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                    Case FrameWork.Com.LawTopType.Law
                        ServerCreate = New WorkspaceLsiServerSave
                        Dim lbicId As String = GridView2.GetFocusedRowCellValue("LBIC_ID")

                        Dim webhelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawList3SearchLbicId, HttpWebHelper.HttpWebServerType.AWS)
                        webhelper.WebParameter.Add("LBIC_ID", lbicId)
                        Dim dt As DataTable = webhelper.HttpWebRequest

                        If dt Is Nothing Then
                            Dim LawViewServerSaveInfo As New LawViewDataServerInfo

                            If workspaceDataList.LawViewMainLawDataList.LawCommandLine Is Nothing Then
                                LawViewServerSaveInfo.CommandType = LawViewDataServerInfo.CommandLineType.Modify
                                LawViewServerSaveInfo.LbicId = lbicId
                                LawViewServerSaveInfo.EditorType = LawEditor.FrameWork.Com.UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), "DS")
                                LawViewServerSaveInfo.UsrSeq = LawEditorProgramInfo.LawUserInfo.UserSEQ
                                workspaceDataList.LawViewMainLawDataList.LawCommandLine = LawViewServerSaveInfo
                            End If
                            workspaceDataList.LawViewMainLawDataList.LawLSID = lbicId
                            LawEditorMainTab.SetEditorDataAllSave()

                            workspaceDataList.LawViewMainLawDataList.LawFileModify = False
                            For jo As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
                                workspaceDataList.LawViewMainDataListTabeob(jo).LawFileModify = False
                            Next
                            ServerCreate.SetLawMainDataUpLoad(workspaceDataList)
                        Else
                            MessageHelper.openMessageBox("작업하신 " + lawTitle + "는 서버에 저장할 수 없는 추진단계입니다.")
                        End If

                    Case FrameWork.Com.LawTopType.Ordin

                        ServerCreate = New WorkspaceOrdinServerSave

                    Case FrameWork.Com.LawTopType.Rule
                        ServerCreate = New WorkspaceAdmrulServerSave
                    Case FrameWork.Com.LawTopType.Rules

                End Select
            End If

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception

            ' Thread abort and interrupt exceptions are swallowed silently by the catches above.
            ' Any other exception shows this generic cannot-save message before the form closes.
            MessageHelper.openMessageBox("작업하신 " + lawTitle + "을 서버에 저장할 수 없습니다.")
        End Try
        Me.Close()
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the empty table that the grid binds to. grid_dataSet writes rows by position, so the
    ''' column order here (chk first, LBIC_ID eighth at index 7) must match its index assignments.
    ''' Only "chk" is typed Boolean; the other columns take the default type.
    ''' </summary>
    Private Sub columnSet()
        Dim lawServetGridColumnType As New DataTable
        Dim lawServetGridColumnTypeDataColumn As DataColumn
        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "chk"
        lawServetGridColumnTypeDataColumn.DataType = GetType(Boolean)
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)
        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "RR_FR_CD_NM"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "ASND_OFI_CD_NM"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "MGR_USR_NM"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "LB_PRC_STS_CD_NM"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "MGT_DT"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "LSI_SEQ"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        lawServetGridColumnTypeDataColumn = New DataColumn
        lawServetGridColumnTypeDataColumn.ColumnName = "LBIC_ID"
        lawServetGridColumnType.Columns.Add(lawServetGridColumnTypeDataColumn)

        gd_lawServerList.DataSource = lawServetGridColumnType
        Me.gd_lawServerList.FormsUseDefaultLookAndFeel = False
    End Sub
    ''' <summary>
    ''' Copies each server row into the bound table and works out the button state from the status
    ''' column. legisCreate stays True only if every row's status is "심사안", and an empty list also
    ''' leaves it True. procType counts the rows with any other status.
    ''' </summary>
    Private Sub grid_dataSet(ByVal serverLawPlanList As DataTable)
        Dim dt As DataTable = gd_lawServerList.DataSource
        dt.Clear()
        Dim legisCreate As Boolean = True
        Dim procType As Integer = 0
        Dim row As DataRow
        Dim ldr As DataRow
        For Each ldr In serverLawPlanList.Rows
            row = dt.NewRow
            ' The integer 0 is stored into the Boolean chk column, which the DataRow converts to
            ' False.
            row.Item(0) = 0
            row.Item(1) = ldr("RR_FR_CD_NM")
            row.Item(2) = ldr("ASND_OFI_CD_NM")
            row.Item(3) = ldr("MGR_USR_NM")
            row.Item(4) = ldr("LB_PRC_STS_CD_NM")
            row.Item(5) = ldr("MGT_DT")
            row.Item(6) = ldr("LSI_SEQ")
            row.Item(7) = ldr("LBIC_ID")

            ' Example: statuses ["심사안", "입안중"] leave legisCreate False and procType 1. The create
            ' button is then hidden, and the modify text stays unchanged because row 0 is a "심사안".
            If ldr("LB_PRC_STS_CD_NM") <> "심사안" Then
                legisCreate = False
                procType += 1
            End If
            dt.Rows.Add(row)
        Next


        ' The modify button is only ever made visible here and never hidden. With zero rows its
        ' visibility is whatever the designer set.
        If Not dt.Rows Is Nothing AndAlso dt.Rows.Count > 0 Then
            btn_lawModify.Visible = True
        End If

        ' The label switches to "법령안수정" only when row 0 itself is not a "심사안". That matches the
        ' row that the next lines pre-check.
        If procType > 0 AndAlso dt.Rows(0).Item(4) <> "심사안" Then
            btn_lawModify.Text = "법령안수정"
        End If
        If dt.Rows.Count > 0 Then
            ' Row 0 is pre-checked so that the chk column starts out agreeing with the grid's
            ' initial focus.
            dt.Rows(0).Item(0) = 1
        End If
        gd_lawServerList.DataSource = dt
        ' The create button shows only when all listed drafts are review drafts, or when the list
        ' is empty.
        btn_lawCreate.Visible = legisCreate
    End Sub

    ''' <summary>
    ''' Asks the server to open a new draft for the workspace, then uploads into the LBIC_ID the
    ''' server returns. Unlike the modify handler, it does not close the form.
    ''' </summary>
    Private Sub btn_lawCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_lawCreate.Click
        Dim webhelper As HttpWebHelper
        Dim ServerCreate As WorkspaceServerSaveIF = Nothing
        If workspaceDataList Is Nothing Then
            ' With no workspace data, creation is refused with a message and the handler returns
            ' at once.
            MessageHelper.openMessageBox("작업하신 " + lawTitle + "을 서버에 저장할 수 없습니다.")
            Return
            ServerCreate = New WorkspaceLsiServerSave

            If MessageHelper.openMessageYesNo("작업하신 [" + workspaceDataList.LawViewMainLawDataList.LawName + "]을 초안작성 진행하시겠습니까?", "초안작성") = Windows.Forms.DialogResult.Yes Then

                webhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsRemndlfdlgCur, HttpWebHelper.HttpWebServerType.AWS)

                webhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsRemndlfdlgCur, HttpWebHelper.HttpWebServerType.AWS)
                webhelper.WebParameter.Add("lsiSeq", workspaceDataList.LawViewMainLawDataList.LawLSISeq)
                webhelper.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
                Dim result As DataTable = webhelper.HttpWebRequest
                Dim lbicId As String = result.Rows(0)("LBIC_ID")
                workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId = lbicId
                workspaceDataList.LawViewMainLawDataList.LawFileModify = False
                For jo As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
                    workspaceDataList.LawViewMainDataListTabeob(jo).LawFileModify = False
                Next
                ServerCreate.SetLawMainDataUpLoad(workspaceDataList)
            End If
        Else

            ' Only the Law type sends the creation request. The Ordin and Rule cases prepare their
            ' saver and request parameters, but nothing in this handler sends them.
            Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
                Case FrameWork.Com.LawTopType.Law

                    ServerCreate = New WorkspaceLsiServerSave
                    If MessageHelper.openMessageYesNo("작업하신 [" + workspaceDataList.LawViewMainLawDataList.LawName + "]을 초안작성 진행하시겠습니까?", "초안작성") = Windows.Forms.DialogResult.Yes Then
                        ' An empty LawViewDataServerInfo is created when none exists, so that the
                        ' returned LbicId has somewhere to be stored.
                        If workspaceDataList.LawViewMainLawDataList.LawCommandLine Is Nothing Then
                            workspaceDataList.LawViewMainLawDataList.LawCommandLine = New LawViewDataServerInfo
                        End If
                            webhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsRemndlfdlgCur, HttpWebHelper.HttpWebServerType.AWS)

                            ' The helper is built with AWS and then switched to the OPEN server
                            ' type, so the request goes to OPEN.
                            webhelper.WebServerType = HttpWebHelper.HttpWebServerType.OPEN
                            webhelper.WebParameter.Add("lsiSeq", workspaceDataList.LawViewMainLawDataList.LawLSISeq)
                            webhelper.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
                            Dim dt As DataTable = webhelper.HttpWebRequest
                            Dim LbicId = ""
                            ' A Nothing or empty reply skips the upload and shows no message. The
                            ' workspace is left with its modified flags still set.
                            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                                LbicId = dt.Rows(0)("LBIC_ID")
                                workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId = LbicId
                                workspaceDataList.LawViewMainLawDataList.LawFileModify = False
                                For jo As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
                                    workspaceDataList.LawViewMainDataListTabeob(jo).LawFileModify = False
                                Next
                                ServerCreate.SetLawMainDataUpLoad(workspaceDataList)
                            End If
                    End If
                Case FrameWork.Com.LawTopType.Ordin
                    ServerCreate = New WorkspaceOrdinServerSave

                    webhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsAdmrulLsiCur, HttpWebHelper.HttpWebServerType.AWS)
                    webhelper.WebParameter.Add("admRulSeq", workspaceDataList.LawViewMainLawDataList.LawLSISeq)
                Case FrameWork.Com.LawTopType.Rule
                    ServerCreate = New WorkspaceAdmrulServerSave
                    webhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsLsifCur, HttpWebHelper.HttpWebServerType.AWS)
                    webhelper.WebParameter.Add("lsiSeq", workspaceDataList.LawViewMainLawDataList.LawLSISeq)
                Case FrameWork.Com.LawTopType.Rules

            End Select
        End If
    End Sub
    ''' <summary>
    ''' A row click only resyncs the checkbox column and the button text.
    ''' </summary>
    Private Sub GridView2_RowClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GridView2.RowClick
        radioSet()
    End Sub
    ''' <summary>
    ''' Makes the chk column act like a radio group that follows the grid's selection. It also
    ''' relabels the modify button by the focused row's status: "심사안" gives "심사안수정", and anything
    ''' else gives "법령안수정".
    ''' </summary>
    Private Sub radioSet()

        If GridView2.GetFocusedRowCellValue("LB_PRC_STS_CD_NM") = "심사안" Then
            btn_lawModify.Text = "심사안수정"
        Else
            btn_lawModify.Text = "법령안수정"
        End If
        Dim dt As DataTable = gd_lawServerList.DataSource
        Dim rowDT As DataRow
        ' Grid row index jo is used directly as the DataTable row index. The mapping therefore
        ' holds only while the view's row order matches the table's.
        For jo As Integer = 0 To GridView2.RowCount - 1
            rowDT = dt.Rows(jo)
            If GridView2.IsRowSelected(jo) = True Then
                dt.Rows(jo).Item(0) = True
            Else
                dt.Rows(jo).Item(0) = False
            End If
        Next
    End Sub


    ''' <summary>
    ''' When the focused row is already checked it is forced back to True, so clicking a checked box
    ''' cannot clear it. Otherwise the whole column is rebuilt from the selection by radioSet.
    ''' </summary>
    Private Sub GridView2_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView2.CellValueChanging
        If GridView2.GetFocusedRowCellValue("chk") Then
            GridView2.SetFocusedRowCellValue("chk", True)
        Else
            radioSet()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as the cell-change handler. A rebind keeps a checked focused row checked,
    ''' and otherwise rebuilds the chk column from the selection.
    ''' </summary>
    Private Sub GridView2_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView2.DataSourceChanged
        If GridView2.GetFocusedRowCellValue("chk") Then
            GridView2.SetFocusedRowCellValue("chk", True)
        Else
            radioSet()
        End If
    End Sub
End Class
