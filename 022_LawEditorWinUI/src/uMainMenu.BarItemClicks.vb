' Handles the main menu bar and popup buttons of this control. Dropdown, item-click and
' width-change events are passed on unchanged through the control's own events, and exit,
' configuration, help-page and error-report commands are handled here. The configuration and
' web-page commands cast ParentForm to frmMain, so the control must be hosted on that form. Those
' commands then log a menu key through its background worker.
Imports DevExpress.XtraBars
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports DevExpress.XtraEditors
Imports DevExpress.Utils

Partial Public Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl


#Region " Form 이벤트 처리 "

    ''' <summary>
    ''' These three handlers only re-raise their event, so the host form decides what each dropdown,
    ''' item click or width change does.
    ''' </summary>
    Private Sub btnMenu_ShowDropDownControl(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.ShowDropDownControlEventArgs)
        RaiseEvent OnMenuShowDropDownControl(sender, e)
    End Sub

    Private Sub BarManager_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarManager.ItemClick
        RaiseEvent OnMenuShowDropDownItemClick(sender, e)
    End Sub

    Private Sub cboHwpWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent OnMenuLawHwpWidthChange(sender)
    End Sub

#End Region


#Region "메뉴명령 처리"

    Private Sub btnExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExit.ItemClick
        Try

            ' If Application.Exit throws, ExitThread is tried so that at least the UI thread's
            ' message loop ends.
            Application.Exit()

        Catch ex As Exception

            Application.ExitThread()

        End Try
    End Sub

    Private Sub btnConfig_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnConfig.ItemClick, menu_barConfig.ItemClick
        ' The dialog starts from the current workspace data type and reports back through its
        ' btnReLoad and grbReLoad flags.
        Dim cfg As New frmConfig
        cfg.LawMainDataType = Me.workspaceDataList.LawMainDataType

        'New 추가건. 옵션-다자간, 양자간 화면 모양이 변경됨.
        '새로기준법령 라디오 버튼 선택시 에러 발생 : treeView SelectNode = Nothing 이 됨 => LawTreeUtil.SetControlLawMainArt()
        '=> for문 라인 SelectNode = 노드[0] 때문이라... 그래서 Form 높이값을 조정
        cfg.Height = 553

        With cfg

            If .ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then

                '[재조회][재검색]
                If cfg.btnReLoad = True Then
                    ' Open editor data is saved before the view is reloaded, so the reload does
                    ' not discard unsaved edits.
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()  'SetEditorDataAllSave
                    DirectCast(Me.ParentForm, frmMain).OnLawViewMainUtilAction(workspaceDataList, True, "", True)
                End If

                '좌측 하단 버튼 표시
                '주법/부칙/별표/설정 표시 => [법령 본문] 편집화면에서 적용.
                If cfg.grbReLoad = True Then
                    ' The button group and menu view are rebuilt from the editor tab's current
                    ' view type, work type and tab flag.
                    SetBtnGrpConfig()
                    '뷰번 변경으로 변경.
                    SetMenuView(DirectCast(Me.ParentForm, frmMain).workspaceDataList, _
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.SelectLawViewType, _
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.SelectlawWorkDetType, _
                    DirectCast(Me.ParentForm, frmMain).workspaceEditorTab.bTabeob)
                End If

            End If
        End With
        ' A form shown with ShowDialog is not disposed on close, so it is released here after its
        ' flags are read.
        cfg.Dispose()

        DirectCast(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("btnConfig")

    End Sub

    Private Sub btnQuestion_itemclick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barQuestion.ItemClick, btnQuestion.ItemClick

        openLawMKWebPage("advc/stmInq/insert")

        DirectCast(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("openLawMKWebPage_stmInq")

    End Sub

    Private Sub btnBarDataInfo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barDataInfo.ItemClick

        openLawMKWebPage("advc/datRm?mntStmSeq=242")

        DirectCast(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("openLawMKWebPage_datRm")

    End Sub

    Private Sub btnBarSysReqI_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barSysReqI.ItemClick

        openLawMKWebPage("main/popUpEditor2")

        DirectCast(Me.ParentForm, frmMain).mainBackWorker.setLogMenuMoveHistory("openLawMKWebPage_datRm")

    End Sub

    Private Sub btnBarFunction_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles menu_barFunction.ItemClick
        ' The data list is assigned before Show so the report form opens with the current
        ' workspace.
        frmErrorReportList.workspaceDataList = Me.workspaceDataList
        frmErrorReportList.Show()
    End Sub


    ''' <summary>
    ''' Fetches an auth string for the user and requested path, then opens the browser on a session
    ''' URL that carries it.
    ''' </summary>
    Public Shared Sub openLawMKWebPage(ByVal requestUrl As String)

        Dim targetUrl As String = ""

        With New HttpWebHelper(HttpWebHelper.HttpWebHelperType.법령문서실조회URL, HttpWebHelper.HttpWebServerType.ServerAESLocal)

            .WebServerType = HttpWebHelper.HttpWebServerType.ServerAESLocal

            .WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
            .WebParameter.Add("VW_URL", requestUrl)

            Dim dtResult As DataTable = .HttpWebRequest()
            ' The first cell of the first row is the auth string; an empty result table throws
            ' here.
            Dim authInfo As String = dtResult.Rows(0)(0).ToString()

            ' The server type is switched after the request so targetServerAddress gives the local
            ' server's base address for the session URL.
            .WebServerType = HttpWebHelper.HttpWebServerType.ServerLocal

            Dim url As String = .targetServerAddress + "/sessionAuth/gotoUrl/"
            targetUrl = String.Format("{0}{1}", url, authInfo)

            System.Diagnostics.Process.Start(targetUrl)

        End With

    End Sub


#End Region


    ''' <summary>
    ''' Each flag sets the toolbar button and the menu entry for the same server command together.
    ''' </summary>
    Public Sub SetMenuServer(ByVal bSaveEnabled As Boolean, ByVal bOpenEnabled As Boolean)

        btnPmServerSave.Enabled = bSaveEnabled
        menu_barFileSaveServer.Enabled = bSaveEnabled

        btnPmServerFileOpen.Enabled = bOpenEnabled
        menu_barFileOpenServer.Enabled = bOpenEnabled
        ' The last entry of the pmOpen popup is shown or hidden along with the server-open
        ' commands.
        pmOpen.ItemLinks(pmOpen.ItemLinks.Count - 1).Visible = bOpenEnabled

    End Sub

End Class
