' Hosts three check panels (document search, index creation and modified-document check) in tab
' pages and forwards button clicks to the main form. Each click handler calls the main form's
' background worker LawReviewTool with reviewCheckJomun and a step index. It then logs a menu-move
' history key made of this control's name and the same index. Switching to tab page 1 rebuilds the
' index step list only when its view type no longer matches the workspace's selected view type.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Public Class uTabCheckJomun
    Public LeHwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Public Property LawViewMainLawData As LawViewMainLawData
    Public sub_searchDocuments As uSubJoSearchDocuments
    Public sub_checkCreateIndex As uSubJoCheckCreateIndex
    Public sub_ModifiedDocCheck As uSubModifiedDocCheck
    Sub New()
        InitializeComponent()
        ' LawFormInit runs before init, so the sub-controls created there are not yet part of
        ' Me.Controls when it walks them.
        LawUtilCom.LawFormInit(Me.Controls)
        init()
    End Sub

    ''' <summary>
    ''' Each sub-control fills its own tab panel. The public fields keep references so the
    ''' tab-change handler can reach the index control.
    ''' </summary>
    Private Sub init()

        sub_searchDocuments = New uSubJoSearchDocuments()
        sub_searchDocuments.Dock = DockStyle.Fill
        pnl_tabSearchMaking.Controls.Add(sub_searchDocuments)

        sub_checkCreateIndex = New uSubJoCheckCreateIndex()
        sub_checkCreateIndex.Dock = DockStyle.Fill
        pnl_tabCreateContents.Controls.Add(sub_checkCreateIndex)

        btn_tabCheckModDoc.Text = "조문 검사"
        sub_ModifiedDocCheck = New uSubModifiedDocCheck()
        sub_ModifiedDocCheck.Dock = DockStyle.Fill
        pnl_tabCheckModDoc.Controls.Add(sub_ModifiedDocCheck)
      
    End Sub


    Private Sub btn_tabSearchMaking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_tabSearchMaking.Click
        ' Step index 0 is passed for the search step, and the history key suffix "_0" repeats that
        ' index.
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).mainBackWorker.LawReviewTool(LawReviewType.reviewCheckJomun, 0)
        frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckJomun_0")
    End Sub

    Private Sub btn_tabCreateContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_tabCreateContents.Click
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).mainBackWorker.LawReviewTool(LawReviewType.reviewCheckJomun, 1)
        frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckJomun_1")

    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to btn_tabCheckModDoc and passes step index 2,
    ''' matching the "_2" history key.
    ''' </summary>
    Private Sub btn_tabCheckNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_tabCheckModDoc.Click
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).mainBackWorker.LawReviewTool(LawReviewType.reviewCheckJomun, 2)
        frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckJomun_2")
    End Sub
    Private Sub btn_tabCheckContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).mainBackWorker.LawReviewTool(LawReviewType.reviewCheckJomun, 3)
        frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckJomun_3")
    End Sub
    Private Sub btn_tabCheckReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).mainBackWorker.LawReviewTool(LawReviewType.reviewCheckJomun, 4)
        frmMain.mainBackWorker.setLogMenuMoveHistory("uTabCheckJomun_4")
    End Sub
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_close.Click
        ' The work detail type is cleared to NONE before the workspace editor tab is switched to
        ' page 1.
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.NONE
        CType(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SetSelectedTabPageTop(1, False)
    End Sub

    Private Sub tab_checkRevisedContents_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tab_checkRevisedContents.SelectedPageChanged
        Select Case Me.tab_checkRevisedContents.SelectedTabPageIndex
            Case 0
            Case 1
                ' The Nothing check covers the event firing before init has created the
                ' sub-control. A matching view type keeps the current step list.
                If Not sub_checkCreateIndex Is Nothing AndAlso
                sub_checkCreateIndex.gv_viewType <> CType(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType Then
                    sub_checkCreateIndex.initStepList()
                End If
        End Select
    End Sub
End Class
