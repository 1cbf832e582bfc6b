' Builds and lays out the main menu strip: SetMenuView has a factory-made MenuViewUtil fill the
' menu, then measures the visible menu groups so SetGroupBoxView2 can switch the quick-menu panel
' between docked fill and a horizontally scrolled mode driven by btnFront and btnBack.
' SetBtnGrpConfig applies the configured button-group lists to the groups of the current workspace
' type and then rebuilds the recent-files popups through SetRecentFilesList. _nTotWidth,
' _bBtnViewShort and GrdMoveIndex are shared between these steps, so _nTotWidth must be measured
' before the overflow check runs. The remaining handlers open forms or web pages and log the menu
' move in the parent frmMain's background worker.
Imports System.Linq
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Imports DevExpress.Utils

Imports LawEditor.FrameWork

Imports DevExpress.Skins
Imports DevExpress.LookAndFeel

Partial Public Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "변수"
    ''' <summary>
    ''' Handler signatures for menu events; the two drop-down ones carry the DevExpress drop-down
    ''' and bar-item click arguments unchanged.
    ''' </summary>
    Public Delegate Sub OnMenuClickEventHandler(ByVal sender As Object)
    Public Delegate Sub OnMenuLawHwpWidthChangeEventHandler(ByVal sender As Object)

    Public Delegate Sub OnMenuShowDropDownControlEventHandler(sender As Object, e As DevExpress.XtraEditors.ShowDropDownControlEventArgs)
    Public Delegate Sub OnMenuShowDropDownItemClickEventHandler(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)


    ''' <summary>
    ''' 메뉴 표시
    ''' </summary>
    Public Sub SetMenuView(workspaceDataList As LawViewMainList, lawViewType As LawViewType, lawWorkDetType As LawWorkDetType, bTabeob As Boolean)

        Me.SuspendLayout()
        ' The factory picks the MenuViewUtil for this workspace, view and work type; its
        ' SetMenuView must run before measuring, since the width total counts only groups that are
        ' visible at that moment.
        Dim menuViewUtil As MenuViewUtil = MenuViewUtilFactory.MenuViewUtilCreate(Me, workspaceDataList, lawViewType, lawWorkDetType, bTabeob)
        menuViewUtil.SetMenuView()
        _nTotWidth = GetGroupTotSize(Me.Controls)

        ' True means the groups are wider than the control, so the panel is pinned to the top-left
        ' and scrolling restarts at the first group, even when SetGroupBoxView2 was already in
        ' scroll mode and changed nothing.
        If SetGroupBoxView2() Then
            Try
                If bg_quickMenu IsNot Nothing Then
                    bg_quickMenu.Top = 26
                    bg_quickMenu.Left = 0
                End If

            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
            GrdMoveIndex = 1
        End If
        Me.ResumeLayout()
        Me.Refresh()
    End Sub

#End Region

    Public Sub SetRecentFilesList(ByVal RecentFiles As LawRecentFiles)
        If RecentFiles Is Nothing Then Exit Sub

        Dim strExtension As String
        Dim aryRecentFiles As String()
        ' PgLaw workspaces use the PG recent list and law3x files; every other type, and no
        ' workspace at all, uses the plain list and law3. A law3x path does not end with law3, so
        ' each list shows only its own kind.
        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawMainDataType = LawEditor.FrameWork.Com.LawMainDataWorkType.PgLaw Then
            strExtension = "law3x"
            aryRecentFiles = RecentFiles.RecentFilesPG
        Else
            strExtension = "law3"
            aryRecentFiles = RecentFiles.RecentFiles
        End If


        ' A reversed copy is listed, so the list shows the stored entries last-first and the
        ' stored order (newest last, as RecentFilesAdd keeps it) stays.
        aryRecentFiles = aryRecentFiles.Reverse().ToArray()
        '확장자에 따라

        btnPmOpenList.ItemLinks.Clear()
        pmOpen.ItemLinks.Clear()

        ' Names use the index in the reversed array, so skipped entries leave gaps: stored
        ' [a.law3, b.law3x] reversed gives b then a, b is skipped and a becomes File_1.
        For nTmp = 0 To aryRecentFiles.Length - 1
            If aryRecentFiles(nTmp) = "" Or aryRecentFiles(nTmp).EndsWith(strExtension) = False Then
                Continue For
            End If

            Dim btnNew As New DevExpress.XtraBars.BarButtonItem()
            btnNew.Name = String.Format("File_{0}", nTmp.ToString())
            btnNew.Caption = String.Format("...\{0}", System.IO.Path.GetFileName(aryRecentFiles(nTmp)))
            ' The caption shows only the file name, so the full path is available only through
            ' Tag.
            btnNew.Tag = aryRecentFiles(nTmp)
            btnPmOpenList.AddItem(btnNew)

            ' The same item is linked into both popups, so a change to it shows in both.
            pmOpen.AddItem(btnNew)
        Next

        Dim fnt As New Font("굴림", 9)

        Dim btnOpenListDel As New BarButtonItem()
        btnOpenListDel.Name = "btnPmOpenListDel"
        btnOpenListDel.Caption = "비우기"
        btnOpenListDel.Appearance.Font = fnt
        btnOpenListDel.Tag = LawMenuEventType.FileOpenListDel

        ' A separator is drawn above the clear entry only when at least one file entry precedes
        ' it.
        If pmOpen.ItemLinks.Count > 0 Then
            pmOpen.AddItem(btnOpenListDel).BeginGroup = True
        Else
            pmOpen.AddItem(btnOpenListDel)
        End If

        Dim btnOpenListNotExistDel As New BarButtonItem()
        btnOpenListNotExistDel.Name = "btnPmOpenListNotExistDel"
        btnOpenListNotExistDel.Caption = "존재하지 않는 파일 지우기"
        btnOpenListNotExistDel.Appearance.Font = fnt
        btnOpenListNotExistDel.Tag = LawMenuEventType.FileOpenListNotExistDel
        pmOpen.AddItem(btnOpenListNotExistDel)


        ' The server open entry is the menu's own item, which SetMenuServer enables for a signed-in user.
        pmOpen.AddItem(btnPmServerFileOpen)

    End Sub

    Private Sub BarBtnExit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barBtnExit.ItemClick
        ' The main window is closed, so its closing steps run; if that throws, only the current message loop is ended.
        Try
            ParentForm.Close()
        Catch

            Application.ExitThread()
        End Try
    End Sub



    Private Sub BarLawInfo_Popup(sender As System.Object, e As System.EventArgs) Handles BarLawInfo.Popup
        ' The caption is set each time the popup opens, so it follows the login state at that
        ' moment.
        If LawEditorProgramInfo.LawLoginOn Then
            menu_barLogin.Caption = "사용자 로그아웃"
        Else
            menu_barLogin.Caption = "사용자 로그인"
        End If
    End Sub


    Private Sub btnBarHomepage_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barHomepage.ItemClick
        openLawMKWebPage("/")
        ' The cast needs this control to sit on a frmMain; on any other parent the logging call
        ' fails.
        CType(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("openLawMKWebPage")
    End Sub

    Private Sub EditorVersionPopup_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barLEVersionPopup.ItemClick
        Dim newPopup As New frmEditorVersionPop
        ' The version dialog is modal, so the history entry is logged only after it closes.
        newPopup.ShowDialog(Me)
        CType(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("frmEditorVersionPopup")
    End Sub


    Private Sub uMainMenu_Resize(sender As System.Object, e As System.EventArgs)
        ' Reruns the overflow check against the new width, using the _nTotWidth measured in
        ' SetMenuView.
        SetGroupBoxView2()

    End Sub
    Private Function SetGroupBoxView2() As Boolean
        Dim blnReturnValue = False
        Me.SuspendLayout()
        bg_quickMenu.SuspendLayout()

        ' _bBtnViewShort makes each switch happen once: entering scroll mode resets the panel and
        ' index only on the first overflow, and leaving restores docked fill only if scroll mode
        ' was on.
        If _nTotWidth > Me.Width Then
            If _bBtnViewShort = False Then
                btnBack.Visible = False
                btnFront.Visible = True
                bg_quickMenu.Dock = DockStyle.None
                bg_quickMenu.Top = 26
                bg_quickMenu.Left = 0
                GrdMoveIndex = 1
                _bBtnViewShort = True
            End If
            ' The result is True on every overflowing call, not only on the switch.
            blnReturnValue = True
        Else
            If _bBtnViewShort = True Then
                btnBack.Visible = False
                btnFront.Visible = False
                bg_quickMenu.Dock = DockStyle.Fill
                _bBtnViewShort = False
            End If
        End If

        bg_quickMenu.ResumeLayout()
        Me.ResumeLayout()
        Return blnReturnValue

    End Function
    Private Function GetGroupTotSize(ByVal controls As Control.ControlCollection) As Integer
        Dim nTotSize As Integer = 0

        For Each ctl As Control In controls
            ' Types are matched by exact name, so subclasses of MenuGroupControl are not counted;
            ' the recursion also descends into groups, so nested groups add their own width.
            If ctl.Visible AndAlso ctl.GetType().ToString() = gettype(MenuGroupControl).ToString() Then
                nTotSize += ctl.Width
            End If
            If ctl.Controls.Count > 0 Then
                nTotSize += GetGroupTotSize(ctl.Controls)
            End If
        Next

        Return nTotSize
    End Function

    Public Sub SetBtnGrpConfig()
        If workspaceDataList Is Nothing Then Exit Sub

        LawUtilCom.SuspendLayout(Me, True)

        Dim btnGrpList As List(Of String) = LawEditorProgramInfo.LawConfigBtnGrp
        Dim btnGrpExcept As List(Of String) = LawEditorProgramInfo.LawConfigBtnGrpExcept

        ' Groups of the other workspace type are left out, so their settings are not touched here.
        Dim ObjMenuGroupList As List(Of MenuGroupControl) = GetMenuGroupList(workspaceDataList.LawMainDataType)

        ' The configured list actually used depends on the workspace type; the except list is
        ' shared by both types.
        If workspaceDataList.LawMainDataType = LawMainDataWorkType.Law Then
            btnGrpList = LawEditorProgramInfo.LawConfigBtnGrp
        Else
            btnGrpList = LawEditorProgramInfo.LawConfigBtnGrpPG
        End If

        For Each grp As MenuGroupControl In ObjMenuGroupList
            ' An empty configured list turns every group on; a group neither listed nor excepted
            ' keeps its current UseGrd.
            If btnGrpList.Count = 0 Then
                grp.UseGrd = True
            Else
                Dim objMaxIndex As Integer = btnGrpList.FindIndex(Function(x) x.ToString = grp.Name)
                If objMaxIndex >= 0 Then
                    grp.UseGrd = True
                ElseIf btnGrpExcept.Contains(grp.Name) Then
                    '예외 버튼 숨기기
                    If grp.Name = "mnuSearchReferLaw" Then
                        grp.Visible = False
                    Else
                        grp.UseGrd = False
                    End If
                End If
            End If


            ' Groups are sent back one by one in BaseOrder order, so the z-order ends up following
            ' BaseOrder with the last group backmost.
            grp.SendToBack()
        Next


        ' The recent list is rebuilt here because its extension and source list depend on the
        ' workspace type.
        Me.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        LawUtilCom.SuspendLayout(Me, False)
    End Sub
    Public Function GetMenuGroupList() As List(Of MenuGroupControl)
        ' The work type argument is ignored when bAll is True, so this overload returns groups of
        ' both types.
        Return GetMenuGroupListSelect(LawMainDataWorkType.Law, True)
    End Function
    Public Function GetMenuGroupList(MainDataWorkType As LawMainDataWorkType) As List(Of MenuGroupControl)
        Return GetMenuGroupListSelect(MainDataWorkType, False)
    End Function
    Private Function GetMenuGroupListSelect(MainDataWorkType As LawMainDataWorkType, bAll As Boolean) As List(Of MenuGroupControl)
        Dim listReturn As New List(Of MenuGroupControl)
        ' Only direct children of bg_quickMenu are scanned, with the same exact type-name match;
        ' mnuReView, mnuSpecialChr and mnuWorkWindow are never returned.
        For Each ctl As Control In bg_quickMenu.Controls
            If ctl.GetType().ToString() = gettype(MenuGroupControl).ToString() Then
                If ctl.Name.Equals("mnuReView") Or ctl.Name.Equals("mnuSpecialChr") Or ctl.Name.Equals("mnuWorkWindow") Then
                    Continue For
                End If

                listReturn.Add(ctl)

            End If
        Next

        If bAll = False Then
            Dim objInfo As New MenuGroupInfo
            ' The removed type is the opposite one: a Law workspace drops LawPG groups and a PgLaw
            ' workspace drops Law groups.
            Select Case MainDataWorkType
                Case LawMainDataWorkType.Law
                    objInfo.DataType = MenuGroupControl.MenuGroupType.LawPG
                Case LawMainDataWorkType.PgLaw
                    objInfo.DataType = MenuGroupControl.MenuGroupType.Law
            End Select

            listReturn.RemoveAll(Function(x) x.GroupType = objInfo.DataType)
        End If

        ' List.Sort is not stable, so groups sharing a BaseOrder may come back in any order.
        listReturn.Sort(Function(x, y) x.BaseOrder.CompareTo(y.BaseOrder))
        Return listReturn
    End Function


    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click

        ' GrdMoveIndex is the 1-based position of the leftmost visible group. Leaving position 2
        ' snaps back to Left 0, which also undoes the back-button offset taken in btnFront.
        If GrdMoveIndex = 2 Then
            btnBack.Visible = False
            GrdMoveIndex = 1
            bg_quickMenu.Left = 0
            Exit Sub
        End If

        Dim listReturn As List(Of MenuGroupControl) = GetMenuGroupList().FindAll(Function(x) x.Visible = True)

        Dim nMoveTot As Integer = 0
        ' After stepping back, the group at the new position scrolls back in: with widths 100, 80,
        ' 120 and Left -160 at position 3, Left becomes -80 at position 2.
        GrdMoveIndex -= 1

        nMoveTot += listReturn.Item(GrdMoveIndex - 1).Width

        bg_quickMenu.Left += nMoveTot

        btnBack.BringToFront()

    End Sub

    Private Sub btnFront_Click(sender As System.Object, e As System.EventArgs) Handles btnFront.Click
        Dim listReturn As List(Of MenuGroupControl) = GetMenuGroupList().FindAll(Function(x) x.Visible = True)

        ' At the last visible group there is nothing further to reveal.
        If GrdMoveIndex = listReturn.Count Then Exit Sub


        Dim nMoveTot As Integer = 0

        ' The panel moves left by the width of the current leftmost group; on the first step it
        ' moves less by btnBack's width so the next group is not under the back button. Widths 100
        ' and 80 with a 20-wide back button give Left -80, then -160.
        nMoveTot += listReturn.Item(GrdMoveIndex - 1).Width
        GrdMoveIndex += 1

        If GrdMoveIndex = 2 Then nMoveTot -= btnBack.Width

        bg_quickMenu.Left -= nMoveTot

        ' Keeps the back button above the panel that now slides beneath it.
        btnBack.BringToFront()

        btnBack.Visible = True
    End Sub

    Private Sub btnBarUpdateHistory_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barUpdateHistory.ItemClick
        Dim frm As New frmUpdateHistory
        ' Opened modeless with this control as owner, unlike the modal version dialog.
        frm.Show(Me)
        CType(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("frmUpdateHistory")
    End Sub

    Private Sub btn_requestMakingInfoSend_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barRequestMakingInfoSend.ItemClick
        openLawMKWebPage("govLm/dm")
        CType(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("openLawMKWebPage_govLm")
    End Sub

    Private Sub menu_barPoll_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barPoll.ItemClick

        ' The survey opens only while PollBool is False, and the user info is saved once the
        ' dialog closes.
        If LawEditorProgramInfo.LawUserInfo.PollBool = False Then
            Dim newPoll As New frmPollPopup
            newPoll.ShowDialog(Me)
            LawEditorProgramInfo.LawUserInfo.UserInfoSave()
            CType(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("frmPollPopup")
        Else
            Com.MessageHelper.openMessageBox("법령안편집기 사용자 만족도 조사를 이미 제출하셨습니다.", "사용자 만족도 조사")
        End If

    End Sub
End Class
