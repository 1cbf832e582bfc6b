Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' Saves the open workspace to the server it came from, through the server save of its kind of law.
''' </summary>
Public Class WorkspaceRelateToServer

    Private ReadOnly workspaceDataList As LawViewMainList
    Private ReadOnly workspaceEditorTab As uWorkspaceMainTab
    Private ReadOnly mainForm As frmMain

    Public Sub New(ByVal workspaceDataList As LawViewMainList, ByVal workspaceEditorTab As uWorkspaceMainTab, ByVal mainForm As frmMain)
        Me.workspaceDataList = workspaceDataList
        Me.workspaceEditorTab = workspaceEditorTab
        Me.mainForm = mainForm
    End Sub

    ''' <summary>The server save for the kind of law open; Nothing for a kind that has none.</summary>
    Private Function CreateServerSave() As WorkspaceServerSaveIF
        If LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.anc_law Then Return New WorkspaceAnclawServerSave
        Dim lawData As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
        Select Case lawData.LawTopType
            Case LawTopType.Lsi
                Return New WorkspaceLsiServerSave
            Case LawTopType.Ordin
                Return New WorkspaceOrdinServerSave
            Case LawTopType.Adrule
                If lawData.LawType = LawType.Adm_rule_c Or lawData.LawType = LawType.Area_rule_c Then Return New WorkspaceLsiServerSave
                Return New WorkspaceAdmrulServerSave
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the editors' text into the workspace and uploads it; the workspace then counts as saved. A draft with
    ''' no server link is offered the center's drafts of its law to save into instead.
    ''' </summary>
    ''' <param name="filePath">The server link the workspace was opened from (for the log).</param>
    Public Sub save(ByVal filePath As String)
        UtilLog.DateLog("WorkspaceRelateToServer.save " & filePath)
        Dim serverSave As WorkspaceServerSaveIF = CreateServerSave()
        If serverSave Is Nothing Then
            MessageHelper.openMessageBox("서버에 저장할 수 없는 법령입니다.")
            Return
        End If
        ' A draft with no server link (one opened from the PC) is saved into one of the center's drafts of its law, chosen in frmLawServerPlanList
        ' (which puts the chosen draft's LBIC_ID in LawLSID: that draft is offered again).
        Dim lawData As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
        If lawData.LawCommandLine Is Nothing AndAlso Not TypeOf serverSave Is WorkspaceAnclawServerSave Then
            Dim drafts As DataTable = serverSave.getSeverSavedList()
            If drafts Is Nothing Then Return
            For Each row As DataRow In drafts.Select()
                If CStr(row("LS_ID")) <> lawData.LawLSID AndAlso CStr(row("LBIC_ID")) <> lawData.LawLSID Then drafts.Rows.Remove(row)
            Next
            LawUtilCom.FormShow(New frmLawServerPlanList(drafts, lawData.LawName, workspaceDataList, workspaceEditorTab), mainForm)
            Return
        End If

        If workspaceEditorTab IsNot Nothing Then workspaceEditorTab.SetEditorDataAllSave()
        workspaceDataList.LawViewMainLawDataList.LawFileModify = False
        For i As Integer = 0 To workspaceDataList.LawViewMainDataListTabeob.Count - 1
            workspaceDataList.LawViewMainDataListTabeob(i).LawFileModify = False
        Next
        serverSave.SetLawMainDataUpLoad(workspaceDataList)
    End Sub

End Class
