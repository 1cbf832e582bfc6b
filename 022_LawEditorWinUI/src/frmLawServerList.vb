' Lists the law documents saved on the server for the current user, filtered by the group code
' chosen in the RdoPromote radio group, and opens the chosen document for editing. Changing the
' radio selection reloads the grid, and double-clicking a row runs the open path. That path asks
' for confirmation, picks a server-save handler from the type of workspaceDataList, downloads the
' file and passes the result to the owning frmMain. The form must be shown with a frmMain owner.
Imports System.Threading
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class frmLawServerList
    ''' <summary>
    ''' May be Nothing. It picks the download handler and is replaced by the downloaded list when
    ''' the server returns a LawViewMainList.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList
    ''' <summary>
    ''' 초기화
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        InitializeComponent()
        Me.workspaceDataList = workspaceDataList
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    Private Sub frmLawServerList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting the first group lets the SelectedIndexChanged handler load the list whenever
        ' the index actually changes.
        RdoPromote.SelectedIndex = 0
    End Sub
    Private Sub LawServerListTableCreate(ByVal SelectGb As String)
        ' The loading dialog opened here is closed on both exits below, the empty-result exit and
        ' the normal end.
        LoadingHelper.NowLoading("서버에서 불러오기", "서버에 저장된 법령 목록을 불러오고 있습니다.", False, False)
        Dim dateTable As New DataTable

        Dim httpWeb As New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawWorkList, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.ServerLaw)
        httpWeb.WebParameter.Add("CD_GRP", SelectGb)
        httpWeb.WebParameter.Add("USR_SEQ", CStr(LawEditorProgramInfo.LawUserInfo.UserSEQ))
        ' Only the first page is requested, so the grid shows just what the server returns for
        ' page 1.
        httpWeb.WebParameter.Add("PAGE", CStr(1))

        dateTable = httpWeb.HttpWebRequest

        ' When the request returns Nothing, the grid keeps its previous data source.
        If dateTable Is Nothing Then
            LoadingHelper.LoadingClose()
            Exit Sub
        End If

        ' The progress bar advances one step for each row in the loop below.
        LoadingHelper.ProgressBarInitSecond(0, dateTable.Rows.Count, 1)

        dateTable.Columns.Add("LawNumber")
        Dim i As Integer = 1
        ' Writes a running number into column index 53 of each row, starting at 1: row 0 gets 1,
        ' row 1 gets 2, and so on.
        For j As Integer = 0 To dateTable.Rows.Count - 1
            LoadingHelper.ProgressBarPerformStep("")
            dateTable.Rows(j).Item(53) = i
            i = i + 1
        Next
        GrdLawServerList.DataSource = dateTable
        LoadingHelper.LoadingClose()
    End Sub
    Private Sub LawDataSelect()
        ' Uses the data-source row index so it addresses the same row in the DataTable read below;
        ' it is negative when no row has focus.
        Dim selectRowIndex As Integer = GridView1.GetFocusedDataSourceRowIndex

        If selectRowIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim dateTable As DataTable = GrdLawServerList.DataSource
            Dim confirmMessage As String = String.Format("{0}을 편집하시겠습니까?", dateTable.Rows(selectRowIndex).Item("LS_NM"))
            If MessageHelper.openMessageYesNo(confirmMessage, MessageHelper.DialogType.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' With no workspace list, or with top type NONE, the LSI handler is used.
            Dim serverSave As WorkspaceServerSaveIF = Nothing

            If workspaceDataList Is Nothing Then
                serverSave = New WorkspaceLsiServerSave
            Else

                Select Case workspaceDataList.LawViewMainLawDataList.LawTopType

                    Case LawTopType.LawsInfo
                        serverSave = New WorkspaceLsiServerSave
                    Case LawTopType.Ordin
                        serverSave = New WorkspaceOrdinServerSave
                    Case LawTopType.Admrul
                        serverSave = New WorkspaceAdmrulServerSave
                    Case LawTopType.NONE
                        serverSave = New WorkspaceLsiServerSave
                End Select

            End If
            Dim serverInfo As New LawViewDataServerInfo

            If workspaceDataList IsNot Nothing Then
                ' The existing workspace command line is marked OPEN as well as the request info.
                workspaceDataList.LawViewMainLawDataList.LawCommandLine.CommandType = LawViewDataServerInfo.CommandLineType.OPEN
            End If
            serverInfo.CommandType = LawViewDataServerInfo.CommandLineType.OPEN

            serverInfo.LbicId = CStr(dateTable.Rows(selectRowIndex).Item("LBIC_ID"))
            ' Converts the EDIT_TYPE code text from the row into a LawEditorType value.
            serverInfo.EditorType = CType(UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), CStr(dateTable.Rows(selectRowIndex).Item("EDIT_TYPE"))), LawEditorType)
            serverInfo.UsrSeq = LawEditorProgramInfo.LawUserInfo.UserSEQ

            Dim isJoSecondOfBU As Boolean = False
            If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.LawsInfo AndAlso workspaceDataList.LawViewMainLawDataList.LawType = LawType.BU Then
                isJoSecondOfBU = True
            End If

            Dim resultObject = serverSave.downloadLawFile(serverInfo, False)

            ' A LawViewMainList result is analyzed directly; any other result is turned into a
            ' string and handed to the owner's background worker.
            If resultObject.GetType().ToString() = GetType(LawViewMainList).ToString() Then
                workspaceDataList = New LawViewMainList
                workspaceDataList = CType(resultObject, LawViewMainList)
                ' Owner is cast to frmMain; if that cast fails, the general handler below logs the
                ' error.
                Dim analyzer As New LawFileAnalyzer(CType(Me.Owner, frmMain), LawAnalyzerType.NOMALMAL, workspaceDataList, workspaceDataList.LawViewMainLawDataList, LawViewType.NONE_TYPE, LawWorkDetType.NONE)
                analyzer.AnalyzerWorkStart()
            Else
                CType(Me.Owner, frmMain).mainBackWorker.openLawData(False, CStr(resultObject))
            End If

            ' OK is set only after a successful open; on any exception the dialog stays open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As LawEditor.FrameWork.Com.ExceptionLaw
            ' ExceptionLaw messages are shown as they are, while other exceptions are logged and
            ' reported with the generic ERR0001 message.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub
    Private Sub GrdLawServerList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdLawServerList.DoubleClick
        LawDataSelect()
    End Sub

    Private Sub RdoPromote_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoPromote.SelectedIndexChanged
        ' The radio's EditValue is the group code sent as CD_GRP.
        LawServerListTableCreate(CStr(RdoPromote.EditValue))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
