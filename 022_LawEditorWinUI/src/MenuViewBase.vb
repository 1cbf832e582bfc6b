' Sets the visibility, captions and icons of the main law-editor menu for one workspace, driven by
' the work type, the work stage, the view type and the bTabeob flag in a shared MenuViewData.
' SetMenuView is the entry point: it suspends layout, runs the Law or PG path, applies INI and
' user-based rules, then resumes layout and refreshes. The Law path runs the group, button,
' toolbar and group steps in a fixed order, and the button and group steps are overridable by
' subclasses. Later steps override earlier ones for the same button. FindBtnVisible is the shared
' helper that finds every control and bar item tagged with a given menu event.
Imports DevExpress.XtraBars
Imports LawEditor.FrameWork.Com

Public MustInherit Class MenuViewBase
    Implements MenuViewUtil

    ''' <summary>
    ''' Picks the Law or PG branch in SetMenuView; any other value skips both and only the INI and
    ''' user checks run. SetLawWorkGroupView reads MVData.MainDataWorkType instead, so the two
    ''' should agree.
    ''' </summary>
    Public Property MainDataWorkType As LawEditor.FrameWork.Com.LawMainDataWorkType Implements MenuViewUtil.MainDataWorkType
    ''' <summary>
    ''' Set by each subclass constructor; holds the menu object and work state that every method
    ''' here reads.
    ''' </summary>
    Friend Property MVData As MenuViewData

    ''' <summary>
    ''' The INI and user rules run after the Law or PG path, so they override any LawBaseTerm or
    ''' LawReports setting made there.
    ''' </summary>
    Public Sub SetMenuView() Implements MenuViewUtil.SetMenuView
        ' With no workspace data nothing changes, not even the layout suspension.
        If MVData.workspaceDataList Is Nothing Then
            Return
        End If
        ' Paired with the SuspendLayout False call near the end, so every visibility change below
        ' happens while layout is suspended.
        LawUtilCom.SuspendLayout(MVData.MainMenuObj, True)

        Select Case MainDataWorkType
            Case LawMainDataWorkType.Law  '법작업
                SetMenuViewLaw()
                MVData.MainMenuObj.BackgroundImage = My.Resources.bg1
            Case LawMainDataWorkType.PG  'PG작업 
                SetMenuViewPG()
                MVData.MainMenuObj.BackgroundImage = My.Resources.bgPG
        End Select

        Dim ServerValue As String = ""
        Dim BatchValue As String = ""
        Dim userInfo As LawUserInfoData = LawEditorProgramInfo.LawUserInfo

        ServerValue = UtilIni.GetValue(UtilIni.IniType.Editor, "INFO", "QASERVER", "0")
        ' BATCH_PC defaults to "0" when the key is absent; only "2" shows LawBaseTerm, and only in
        ' Law mode. For example, "1" hides it.
        BatchValue = UtilIni.GetValue(UtilIni.IniType.Editor, "INFO", "BATCH_PC", "0")

        If MainDataWorkType = LawMainDataWorkType.Law Then
            If BatchValue = "2" Then   'baseyn  false설정
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawBaseTerm, True)
            Else
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawBaseTerm, False)
            End If
        End If

        ' LawReports is shown only when the user's own organization name equals this fixed name,
        ' so SelfOrgName must not be Nothing. A DEV_MODE_TYPE above zero then shows it anyway.
        If userInfo.SelfOrgName.Equals("법제처") Then
            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawReports, True)
        Else
            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawReports, False)
        End If

        If LawComGlobal.DEV_MODE_TYPE > 0 Then
            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawReports, True)
        End If

        ' Runs after every visibility change above and before layout resumes.
        MVData.MainMenuObj.SetBtnGrpConfig()

        LawUtilCom.SuspendLayout(MVData.MainMenuObj, False)
        MVData.MainMenuObj.Refresh()
    End Sub

    ''' <summary>
    ''' Base button rules, run from SetMenuViewLaw before the toolbar and group steps. A subclass
    ''' override that calls it first can still change any button set here.
    ''' </summary>
    Friend Overridable Sub SetButtonView()
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.CreateDoc, False)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMEdit, False)

        Select Case MVData.lawViewType
            Case LawViewType.ATFM, LawViewType.FM
                ' For ATFM or FM views each caption is the law type's Korean name from
                ' UtilLawTypeNameCode plus a fixed suffix, so a name X gives "X신설", "X이동" and
                ' "X편집".
                MVData.MainMenuObj.menu_barATFMNew.Caption = String.Format("{0}신설", UtilLawTypeNameCode.GetLawTypeData(MVData.lawViewType, LawTypeDataUtil.TypeStringType.KorName, True))
                MVData.MainMenuObj.menu_barATFMMove.Caption = String.Format("{0}이동", UtilLawTypeNameCode.GetLawTypeData(MVData.lawViewType, LawTypeDataUtil.TypeStringType.KorName, True))
                MVData.MainMenuObj.BarATFMEdit.Caption = String.Format("{0}편집", UtilLawTypeNameCode.GetLawTypeData(MVData.lawViewType, LawTypeDataUtil.TypeStringType.KorName, True))
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMNew, True)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMMove, True)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ApplyResult, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMEdit, True)
            ' AD views leave ATFMNew and ATFMMove as SetMenuViewLaw left them.
            Case LawViewType.AD
            Case Else
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMNew, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ATFMMove, False)
        End Select

        ' Icon 34 is the default; PG_IP and PG_RE switch it to 51.
        MVData.MainMenuObj.btnDiffProcess.ImageIndex = 34

        Select Case MVData.lawWorkDetType
            ' The Standard stage shows the compare, info, styling and ATFM-link buttons, and hides
            ' the revision-writing buttons that SetMenuViewLaw showed.
            Case LawWorkDetType.Standard
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.OpenOriginalCompare, True)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_RevText, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewOldCompare, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_Reason, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_DelegateText, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, True)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Styling2, True)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawConnectToATFM, True)
            Case LawWorkDetType.PG_IP, LawWorkDetType.PG_RE
                MVData.MainMenuObj.btnDiffProcess.ImageIndex = 51
        End Select

        ' LawNewDateFlow is shown only for a Law top type outside the Standard stage. It is never
        ' hidden here, so otherwise the hide in SetMenuViewLaw stands; the Nothing checks skip it
        ' when workspace data isn't loaded.
        If MVData IsNot Nothing AndAlso _
           MVData.workspaceDataList IsNot Nothing AndAlso _
           MVData.workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso _
           MVData.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.Law AndAlso _
           MVData.lawWorkDetType <> LawWorkDetType.Standard Then
            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewDateFlow, True)
        End If
    End Sub

    ''' <summary>
    ''' Runs last on the Law path. Subclasses call it first and then override group visibility.
    ''' </summary>
    Friend Overridable Sub SetGroupView()
        MVData.MainMenuObj.mnuUpdatePGLawFiles.Visible = False

        If MVData.lawWorkDetType = LawWorkDetType.Standard Then
            MVData.MainMenuObj.mnuRevisionTool.Visible = False
            MVData.MainMenuObj.mnuADTool.Visible = False
            MVData.MainMenuObj.mnuLawCheck.Visible = False
            MVData.MainMenuObj.mnuLawInfo.Visible = False
        End If
    End Sub

    '[ Law Menu 설정 ] ----------------------------------------------------------

    Private Sub SetMenuViewLaw()
        'Apply법령 숨기기
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.OpenOriginalCompare, False)

        'Apply법령 숨기기
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewDateFlow, False)

        '개정문생성-1단계
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_RevText, True)

        '신구대비
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewOldCompare, True)

        '개정이유문생성
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_Reason, True)

        '위임내용작성
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_DelegateText, True)

        '인지체크(문서관리)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, True)

        'Law문서 영역
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, True)

        '조문마다 검토
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawJomunReview, True)

        ' Hidden here and shown again below; the later call wins, and SetButtonView may hide it
        ' again for the Standard stage or in a subclass.
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, False)

        '개정문/별표(문서관리)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawRevisionDocumentMngnt, True)

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewOldCompare, True)

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ApplyResult, True)

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, True)

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawConnectToATFM, False)

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Styling2, False)

        '문서비교
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.DocCompare, False)

        MVData.MainMenuObj.mnuViewAncDoc.Visible = True

        ' These four bars are shown here, but SetToolBarAndEtc below hides BarADEdit and
        ' BarATFMEdit again unless the view type matches.
        MVData.MainMenuObj.BarADEdit.Visibility = BarItemVisibility.Always
        MVData.MainMenuObj.BarATFMEdit.Visibility = BarItemVisibility.Always
        MVData.MainMenuObj.BarReview.Visibility = BarItemVisibility.Always
        MVData.MainMenuObj.BarDocSch.Visibility = BarItemVisibility.Always

        MVData.MainMenuObj.btnDiffProcessALL.ImageIndex = 33
        MVData.MainMenuObj.btnDiffProcessALL.Text = "전체실행"

        MVData.MainMenuObj.btnFileSave.ImageIndex = 19
        MVData.MainMenuObj.btnStyling2.ImageIndex = 41

        MVData.MainMenuObj.btnBarJomunReview.Visibility = BarItemVisibility.Never

        ' Order matters, because each step can undo the previous ones. Groups are set first, then
        ' buttons, then toolbars, then groups again. The overridable SetButtonView and
        ' SetGroupView run from here, so subclass rules take effect on the Law path.
        SetLawWorkGroupView()
        SetButtonView()
        SetToolBarAndEtc()
        SetGroupView()
    End Sub

    ''' <summary>
    ''' The PG path calls SetLawWorkGroupView but none of SetButtonView, SetGroupView or
    ''' SetToolBarAndEtc, so subclass overrides have no effect here.
    ''' </summary>
    Private Sub SetMenuViewPG()
        SetLawWorkGroupView()

        MVData.MainMenuObj.mnuRevisionTool.Visible = False '개정도우미
        MVData.MainMenuObj.mnuADTool.Visible = False
        If MainDataWorkType = LawMainDataWorkType.PG Then
            MVData.MainMenuObj.mnuRevisionProcess.Visible = False
            MVData.MainMenuObj.MenuGroupControl1.Visible = True
            MVData.MainMenuObj.mnuViewAncDoc.Visible = False
        End If

        ' Icons 67 and 68 replace the Law path's 19 and 41 for the save and styling buttons.
        MVData.MainMenuObj.btnFileSave.ImageIndex = 67  'PG작업용 저장아이콘
        MVData.MainMenuObj.btnStyling2.ImageIndex = 68  'PG작업용 Styling핼퍼 아이콘
        MVData.MainMenuObj.btnAnalyzer.Visible = True

        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, True)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.CreateDoc, True)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, True)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawJomunReview, False)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawConnectToATFM, False)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawPgAnalyzeInfo, False)
        FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.DocCompare, True)

        MVData.MainMenuObj.mnuViewAncDoc.Visible = False

        MVData.MainMenuObj.btnProcessPG.Visible = True '내역생성
        MVData.MainMenuObj.btnLawPgAnalyzeInfo.Visible = True '지침정보

        ' The Standard stage hides LawInfo, the PG process and analysis buttons, and the group
        ' control shown above. PG_IP keeps them, and every other stage keeps them and shows
        ' LawInfo again.
        Select Case MVData.lawWorkDetType
            Case LawWorkDetType.PG_IP  '입안단계 PG
            Case LawWorkDetType.Standard
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, False)
                MVData.MainMenuObj.btnLawPgAnalyzeInfo.Visible = False
                MVData.MainMenuObj.btnProcessPG.Visible = False
                MVData.MainMenuObj.btnProcessPGAll.Visible = False
                MVData.MainMenuObj.MenuGroupControl1.Visible = False
            Case Else
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, True)
        End Select

        ' Unlike the Law path, all four bars stay hidden for PG.
        MVData.MainMenuObj.BarADEdit.Visibility = BarItemVisibility.Never
        MVData.MainMenuObj.BarATFMEdit.Visibility = BarItemVisibility.Never
        MVData.MainMenuObj.BarReview.Visibility = BarItemVisibility.Never
        MVData.MainMenuObj.BarDocSch.Visibility = BarItemVisibility.Never
    End Sub

    ''' <summary>
    ''' 법작업 버튼 그룹 설정
    ''' </summary>
    ''' <remarks>
    ''' LAW
    ''' 본문, 별표, 서식
    ''' CRD
    ''' 본문, 별표, 서식
    ''' CNA
    ''' 본문, 별표, 서식
    ''' AD
    ''' 본문, 별표, 서식
    ''' DDR
    ''' 본문, 서식
    ''' DR
    ''' 본문, 별표, 서식
    ''' ATFM
    ''' ALL
    ''' ORG
    ''' PRE
    ''' 본문, 별표, 서식
    ''' ETC
    ''' 본문, 별표, 서식
    ''' </remarks>
    Friend Sub SetLawWorkGroupView()
        ' Each group is visible only if it is common or matches MVData.MainDataWorkType, and
        ' UseGrd is set. For example, a matching group with UseGrd False is hidden, and so is a
        ' group of the other work type.
        Dim mgc As MenuGroupControl
        For Each mgc In MVData.MainMenuObj.GetMenuGroupList
            If mgc.GroupType = MenuGroupControl.MenuGroupType.ComMon OrElse mgc.GroupType = MVData.MainDataWorkType Then
                If mgc.UseGrd Then
                    mgc.Visible = True
                    ' Shown groups and groups of the other work type are moved to the back of the
                    ' z-order; hidden common or matching groups keep their place.
                    mgc.SendToBack()
                Else
                    mgc.Visible = False
                End If
            Else
                mgc.Visible = False
                mgc.SendToBack()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first from con and sets Visible on every control whose Tag
    ''' holds this menu event. It does not stop at the first match. Bar items are handled only when
    ''' con is MVData.MainMenuObj, so callers must start from that object. con must not be Nothing.
    ''' </summary>
    Friend Sub FindBtnVisible(ByVal con As Control, ByVal MenuEventType As LawMenuEventType, ByVal bVisible As Boolean)
        ' The type-name test means only tags that hold a LawMenuEventType value reach the value
        ' comparison; a tag of any other type is skipped.
        If Not IsNothing(con.Tag) AndAlso _
           con.Tag.GetType().ToString() = MenuEventType.GetType().ToString AndAlso _
           con.Tag = MenuEventType Then
            con.Visible = bVisible
        End If

        ' Children are visited whether or not the parent matched, so buttons nested in a hidden
        ' group are still set.
        If con.Controls.Count > 0 Then
            For Each c As Control In con.Controls
                FindBtnVisible(c, MenuEventType, bVisible)
            Next
        End If

        ' The bar items are scanned once, at the top of the recursion: a scan at every visited
        ' control gives the same result each time. Bar items use Visibility rather than Visible.
        If con IsNot MVData.MainMenuObj Then Return
        For i As Integer = 0 To MVData.MainMenuObj.BarManager.Items.Count - 1
            If Not IsNothing(MVData.MainMenuObj.BarManager.Items(i).Tag) AndAlso _
                MVData.MainMenuObj.BarManager.Items(i).Tag.GetType().ToString() = MenuEventType.GetType().ToString AndAlso _
                MVData.MainMenuObj.BarManager.Items(i).Tag = MenuEventType Then
                ' A matching bar item gets Always or Never, mirroring bVisible.
                If bVisible Then
                    MVData.MainMenuObj.BarManager.Items(i).Visibility = BarItemVisibility.Always
                Else
                    MVData.MainMenuObj.BarManager.Items(i).Visibility = BarItemVisibility.Never
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets both edit bars to hidden and then shows at most one by view type: AD shows BarADEdit,
    ''' ATFM or FM show BarATFMEdit, and LAWBON and any other type show neither.
    ''' </summary>
    Friend Sub SetToolBarAndEtc()
        MVData.MainMenuObj.BarADEdit.Visibility = BarItemVisibility.Never
        MVData.MainMenuObj.BarATFMEdit.Visibility = BarItemVisibility.Never
        Select Case (MVData.lawViewType)
            Case LawViewType.LAWBON
            Case LawViewType.AD
                MVData.MainMenuObj.BarADEdit.Visibility = BarItemVisibility.Always
            Case LawViewType.ATFM, LawViewType.FM
                MVData.MainMenuObj.BarATFMEdit.Visibility = BarItemVisibility.Always

        End Select

        ' Under bTabeob the ancillary-document group is hidden. PG stages hide the
        ' revision-process group, and all other stages hide the per-article review button.
        If MVData.bTabeob Then

            MVData.MainMenuObj.mnuViewAncDoc.Visible = False
            Select Case MVData.lawWorkDetType
                Case LawWorkDetType.PG_IP, LawWorkDetType.PG_RE

                    MVData.MainMenuObj.mnuRevisionProcess.Visible = False

                Case Else
                    FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawJomunReview, False)
            End Select

        End If
    End Sub

End Class
