Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The editor area of the main window: the work tabs along the top (each a set of editor panes,
''' from the tab settings), the view types (body, supplementary provisions, tables, forms) down the
''' left, the editor groups of the law and of the other law being amended, the list of the plan's
''' documents (shown in the main window's 문서구조 dock), the article list, and the review panels that
''' open beside the 개정 editor.
''' </summary>
Public Class uWorkspaceMainTab
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Event OnHwpPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
    Public Event OnEditorTopTabChange(ByVal viewType As LawViewType, ByVal workDetType As LawWorkDetType, ByVal bTabeob As Boolean)
    Public Event OnEditorLeftTabChange(ByVal viewType As LawViewType, ByVal workDetType As LawWorkDetType, ByVal bTabeob As Boolean)
    Public Event OnEditorHwpEnter(ByVal SelectlawWorkDetType As LawWorkDetType)
    Public Event OnMenuLawListChange(ByVal sender As Object)
    Public Event OnLawDocListClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocListClickEventArgs)
    Public Event OnLawDocListDtlClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocListDtlClickEventArgs)
    Public Event OnLawDocDtlListClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocDtlListClickEventArgs)
    Public Event OnPageViewChecked(ByVal planListType As planPageListType, ByVal Checked As Boolean)

    Public ReadOnly HeaderTop As uLawEditorTabHeader
    Public ReadOnly HeaderLeft As uLawEditorTabHeader
    Public ReadOnly ULawMainRevision As uDockBylOtherList
    Public ReadOnly ULawMainTabeob As uDockBylOtherList
    Public ReadOnly LawEditorDocList As uDockPlanIndexList
    Public uCheckRevisedContents As uTabCheckJomun

    Private _workspaceDataList As LawViewMainList
    ''' <summary>The open document; the revision group shows its main law, also when a new document reuses this tab, whose
    ''' 타법개정 tab then shows only where that document names the other law the tab last showed (LawTabeobLastKey, which only
    ''' the 작성 work sets; the last one's law leaves the group).</summary>
    Public Property workspaceDataList As LawViewMainList
        Get
            Return _workspaceDataList
        End Get
        Set(ByVal value As LawViewMainList)
            If _workspaceDataList IsNot Nothing AndAlso value IsNot _workspaceDataList Then
                bTabeob = False
                ULawMainTabeob.LawViewMainLawData = Nothing
                SetVisibleTabPageTop(HeaderTop.TabeobIndex, value IsNot Nothing AndAlso value.LawViewMainDataListTabeob.Count > 0 AndAlso Not String.IsNullOrEmpty(value.LawTabeobLastKey))
            End If
            _workspaceDataList = value
            If value IsNot Nothing Then ULawMainRevision.LawViewMainLawData = value.LawViewMainLawDataList
        End Set
    End Property
    Public Property IsSingleExec As Boolean

    Private ReadOnly cboLawList As ComboBoxEdit
    Private ReadOnly reviewPanels As New Dictionary(Of LawReviewType, Control)
    Private ReadOnly reviewShown As New Dictionary(Of LawReviewType, Boolean)
    Private ReadOnly popupReviews As New HashSet(Of LawReviewType)
    Private _bTabeob As Boolean
    Private hwpToolShown As Boolean

    Public Sub New()
        HeaderTop = New uLawEditorTabHeader()
        HeaderTop.Dock = DockStyle.Top
        HeaderTop.Height = 30
        HeaderLeft = New uLawEditorTabHeader()
        HeaderLeft.Dock = DockStyle.Left
        HeaderLeft.Width = 30

        ULawMainRevision = New uDockBylOtherList()
        ULawMainRevision.Dock = DockStyle.Fill
        ULawMainTabeob = New uDockBylOtherList()
        ULawMainTabeob.Dock = DockStyle.Fill
        ULawMainTabeob.Visible = False

        ' The main window puts the list in its 문서구조 dock (MainViewWorker.LawEditorTabReCreate).
        LawEditorDocList = New uDockPlanIndexList()
        LawEditorDocList.Dock = DockStyle.Fill

        cboLawList = New ComboBoxEdit()
        cboLawList.Dock = DockStyle.Top
        cboLawList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        Dim pnEditors As New Panel()
        pnEditors.Dock = DockStyle.Fill
        pnEditors.Controls.Add(ULawMainRevision)
        pnEditors.Controls.Add(ULawMainTabeob)
        pnEditors.Controls.Add(cboLawList)

        Me.Controls.Add(pnEditors)
        Me.Controls.Add(HeaderLeft)
        Me.Controls.Add(HeaderTop)

        AddHandler HeaderTop.OnLawTabPageChanged, AddressOf HeaderTop_OnLawTabPageChanged
        AddHandler HeaderTop.OnLawTabPageExit, AddressOf HeaderTop_OnLawTabPageExit
        AddHandler HeaderLeft.OnLawTabPageChanged, AddressOf HeaderLeft_OnLawTabPageChanged
        AddHandler cboLawList.SelectedIndexChanged, Sub(s, e) RaiseEvent OnMenuLawListChange(cboLawList)
        For Each group As uDockBylOtherList In New uDockBylOtherList() {ULawMainRevision, ULawMainTabeob}
            AddHandler group.OnEditorHwpEnter, Sub(detType) RaiseEvent OnEditorHwpEnter(detType)
            AddHandler group.OnHwpPreviewKeyDown, Sub(s, e) RaiseEvent OnHwpPreviewKeyDown(s, e)
        Next
        AddHandler LawEditorDocList.OnLawDocListClick, Sub(s, a) RaiseEvent OnLawDocListClick(s, a)
        AddHandler LawEditorDocList.OnLawDocListDtlClick, Sub(s, a) RaiseEvent OnLawDocListDtlClick(s, a)
        AddHandler LawEditorDocList.OnLawDocDtlListClick, Sub(s, a) RaiseEvent OnLawDocDtlListClick(s, a)
        AddHandler LawEditorDocList.OnPageViewChecked, Sub(t, c) RaiseEvent OnPageViewChecked(t, c)
    End Sub

#Region "editor groups"

    ''' <summary>True while the other law being amended (타법개정) is in the editors.</summary>
    Public Property bTabeob As Boolean
        Get
            Return _bTabeob
        End Get
        Set(ByVal value As Boolean)
            _bTabeob = value
            ULawMainTabeob.Visible = value
            ULawMainRevision.Visible = Not value
        End Set
    End Property

    ''' <summary>The editor group shown.</summary>
    Public ReadOnly Property LawEditorMain As uDockBylOtherList
        Get
            Return If(_bTabeob, ULawMainTabeob, ULawMainRevision)
        End Get
    End Property

    Public Property SelectLawViewType As LawViewType
        Get
            Return LawEditorMain.SelectLawViewType
        End Get
        Set(ByVal value As LawViewType)
            LawEditorMain.SelectLawViewType = value
        End Set
    End Property

    Public Property SelectlawWorkDetType As LawWorkDetType
        Get
            Return LawEditorMain.SelectlawWorkDetType
        End Get
        Set(ByVal value As LawWorkDetType)
            LawEditorMain.SelectlawWorkDetType = value
        End Set
    End Property

    Public Property LawContentIndex As Integer
        Get
            Return HeaderTop.LawContentIndex
        End Get
        Set(ByVal value As Integer)
            HeaderTop.LawContentIndex = value
        End Set
    End Property

    ''' <summary>The editor of a kind of work in the group shown; without one, that of the focused pane.</summary>
    Public Function GetSelectedHwpControl(Optional ByVal workDetType As LawWorkDetType? = Nothing) As LEHwpEdit
        Dim item As StLayoutGroupItem = LawEditorMain.LayoutGroupItem(If(workDetType, LawEditorMain.SelectlawWorkDetType))
        If item Is Nothing AndAlso Not workDetType.HasValue AndAlso LawEditorMain.LayoutGroupList.Count > 0 Then item = LawEditorMain.LayoutGroupList(0)
        If item Is Nothing Then Return Nothing
        Return item.LeHwpEdit
    End Function

    ''' <summary>Takes the text of every pane into the law data.</summary>
    Public Sub SetEditorDataAllSave()
        ULawMainRevision.SetEditorDataSave()
        If _bTabeob Then ULawMainTabeob.SetEditorDataSave()
    End Sub

    ''' <summary>Shows the law data again in the panes of the group shown; the 타법개정 group shows no law before one is opened.</summary>
    Public Sub SetEditorDataAllReflesh(Optional ByVal isNew As Boolean = False)
        If ULawMainRevision.LawViewMainLawData Is Nothing AndAlso workspaceDataList IsNot Nothing Then
            ULawMainRevision.LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
        End If
        If LawEditorMain.LawViewMainLawData Is Nothing Then Return
        LawEditorMain.SetEditorGroupData(LawEditorMain.SelectLawViewType, isNew)
    End Sub

    ''' <summary>Shows the other law being amended in its own group, in its 본문: it has no other view, and 실행 runs on the view shown.</summary>
    Public Sub SetEditorTabeob(ByVal mainLawData As LawViewMainLawData)
        SetEditorDataAllSave()
        ULawMainTabeob.LawViewMainLawData = mainLawData
        ULawMainTabeob.SelectLawViewType = LawViewType.BODY
        SetVisibleTabPageTop(HeaderTop.TabeobIndex, True)
        SetSelectedTabPageTop(HeaderTop.TabeobIndex, True)
    End Sub

    ''' <summary>Opens the document of the key in the view type shown.</summary>
    Public Sub EditeSelectKey(ByVal sKey As String, ByVal EFListType As Object)
        LawEditorMain(LawEditorMain.SelectLawViewType, False) = sKey
        SetEditorDataAllReflesh(False)
    End Sub

#End Region

#Region "tabs"

    ''' <summary>Builds the work tabs from the tab settings of the kind of work open: the content tab is the one that holds
    ''' the law content (법령안, or the 공포문 in PG work); the settings hold no review or new-article tab.</summary>
    Public Sub SetHeaderTop()
        Dim workTabs As List(Of Dictionary(Of LawWorkDetType, String)) = LawEditorProgramInfo.LawConfigWorkTab
        HeaderTop.MainDataWorkType = LawMainDataWorkType.법령안
        If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawMainDataType = LawMainDataWorkType.PGWork Then
            workTabs = LawEditorProgramInfo.LawConfigWorkTabPG
            HeaderTop.MainDataWorkType = LawMainDataWorkType.공포문
        End If
        ULawMainRevision.SetEditorGroup(workTabs)
        ULawMainTabeob.SetEditorGroup(workTabs)
        HeaderTop.LawContentIndex = workTabs.FindIndex(Function(tab) tab.ContainsKey(LawWorkDetType.LawContentPlan))
        HeaderTop.ReviewToolIndex = -1
        HeaderTop.NewJoMunIndex = -1
        HeaderTop.LawConfigWorkTab = workTabs
        HeaderTop.LawTabHeaderType = uLawEditorTabHeader.TabHeaderType.Top
    End Sub

    Public Sub SetSelectedTabPageTop(ByVal index As Integer, Optional ByVal bVisible As Boolean = False)
        ' A review panel stands on a work page of its own beside the editor: going to a work tab
        ' leaves it (조문 검사, 법령 용어검토 and 알기 쉬운 법령 close so, going to tab 1).
        For Each shown As LawReviewType In reviewShown.Keys.ToList()
            Me(shown, 0) = False
        Next
        If bVisible Then SetVisibleTabPageTop(index, True)
        HeaderTop.SelectIndex = index
    End Sub

    Public Sub SetVisibleTabPageTop(ByVal index As Integer, ByVal bVisible As Boolean)
        Dim bt As uLawEditorTabHeader.BtnData = HeaderTop.BtnList.Find(Function(x) x.Index = index)
        If bt IsNot Nothing Then bt.Btn.Visible = bVisible
    End Sub

    Public Sub SetSelectedTabPageLeft(ByVal viewType As LawViewType)
        Dim bt As uLawEditorTabHeader.BtnData = HeaderLeft.BtnList.Find(Function(x) CType(x.BtnType, LawViewType) = viewType)
        If bt IsNot Nothing Then
            HeaderLeft.SelectIndex = bt.Index
        Else
            ChangeViewType(viewType)
        End If
    End Sub

    ''' <summary>Goes to the work tab of the law content (the plan) and its revision content.</summary>
    Public Sub SelectTabRevisionContent()
        SetSelectedTabPageTop(LawContentIndex, True)
    End Sub

    Private Sub HeaderTop_OnLawTabPageChanged(ByVal sender As Object, ByVal e As uLawEditorTabHeader.TabPageChangedEventArgs)
        If workspaceDataList IsNot Nothing Then SetEditorDataAllSave()
        bTabeob = (e.Page.Index = HeaderTop.TabeobIndex)
        ' The 타법개정 tab shows the other law on the page of the tab it was reached from; the other law has no plan of its own,
        ' so from the content tab (or none) its 현행/개정 page.
        LawEditorMain.ShowPage(If(Not bTabeob, e.Page.Index, If(e.PrevPage Is Nothing OrElse e.PrevPage.Index = LawContentIndex, LawEditorMain.PageIndex(LawWorkDetType.ModifiedJoMun), e.PrevPage.Index)))
        If workspaceDataList IsNot Nothing Then SetEditorDataAllReflesh(False)
        RaiseEvent OnEditorTopTabChange(SelectLawViewType, SelectlawWorkDetType, bTabeob)
    End Sub

    ''' <summary>Closing a tab goes back to the one shown before it.</summary>
    Private Sub HeaderTop_OnLawTabPageExit(ByVal sender As Object, ByVal e As uLawEditorTabHeader.TabPageChangedEventArgs)
        e.Page.Btn.Visible = False
        HeaderTop.SelectIndex = If(e.PrevPage Is Nothing, LawContentIndex, e.PrevPage.Index)
    End Sub

    Private Sub HeaderLeft_OnLawTabPageChanged(ByVal sender As Object, ByVal e As uLawEditorTabHeader.TabPageChangedEventArgs)
        ChangeViewType(CType(e.Page.BtnType, LawViewType))
    End Sub

    Private Sub ChangeViewType(ByVal viewType As LawViewType)
        If workspaceDataList IsNot Nothing AndAlso LawEditorMain.LawViewMainLawData IsNot Nothing Then SetEditorDataAllSave()
        LawEditorMain.SelectLawViewType = viewType
        If workspaceDataList IsNot Nothing Then SetEditorDataAllReflesh(False)
        RaiseEvent OnEditorLeftTabChange(viewType, SelectlawWorkDetType, bTabeob)
    End Sub

#End Region

#Region "article list and editor tools"

    ''' <summary>Lists the articles of the law for going to one.</summary>
    Public Sub SetLawList(ByVal lawData As LawViewMainLawData)
        cboLawList.Properties.Items.Clear()
        If lawData Is Nothing OrElse lawData.LawViewLawJoMunList Is Nothing Then Return
        For Each jo As LawViewDataLawListItem In lawData.LawViewLawJoMunList
            cboLawList.Properties.Items.Add(jo)
        Next
    End Sub

    ''' <summary>Puts the caret at the start of the article in the focused editor.</summary>
    Public Sub SetLawMoveJoHwpCtrl(ByVal item As LawViewDataLawListItem)
        Dim hwp As LEHwpEdit = GetSelectedHwpControl()
        If hwp Is Nothing OrElse item Is Nothing OrElse item.Text.Trim = "" Then Return
        For para As Integer = 0 To hwp.UtilHwp.getLastPara()
            hwp.UtilHwp.SetPos(0, para, 0)
            If hwp.UtilHwp.GetParaText(-1).Trim.StartsWith(item.Text.Trim) Then
                hwp.Focus()
                Return
            End If
        Next
    End Sub

    ''' <summary>Shows or hides the Hancom tool bar of the editors.</summary>
    Public Sub SetHwpTool()
        hwpToolShown = Not hwpToolShown
        For Each group As uDockBylOtherList In New uDockBylOtherList() {ULawMainRevision, ULawMainTabeob}
            For Each item As StLayoutGroupItem In group.LayoutGroupList
                item.LeHwpEdit.UtilHwp.SetToolBar(If(hwpToolShown, UtilHwpCtrl.ToolBarType.Type1, UtilHwpCtrl.ToolBarType.Base))
            Next
        Next
    End Sub

    ''' <summary>The handle of the main window, for telling it from other active windows.</summary>
    Public mainFrmHnd As Integer

    Public Sub setWindowHandle()
        If Me.ParentForm IsNot Nothing Then mainFrmHnd = Me.ParentForm.Handle.ToInt32()
    End Sub

#End Region

#Region "review panels"

    ''' <summary>The panel of a kind of review, made on first use; Nothing for a kind that has none here.</summary>
    Private Function ReviewPanel(ByVal reviewType As LawReviewType) As Control
        Dim panel As Control = Nothing
        If reviewPanels.TryGetValue(reviewType, panel) Then Return panel
        Select Case reviewType
            Case LawReviewType.reviewCheckJomun, LawReviewType.JoMunReview, LawReviewType.Asterisk
                If uCheckRevisedContents Is Nothing Then uCheckRevisedContents = New uTabCheckJomun()
                panel = uCheckRevisedContents
            Case LawReviewType.CHECK_EASY_STD
                Dim easy As New uTabCheckEasyLawWords()
                easy.LawViewMainLawData = LawEditorMain.LawViewMainLawData
                panel = easy
            Case LawReviewType.SubCheckWord
                panel = New uSubCheckWords(GetSelectedHwpControl())
            Case LawReviewType.GNS
                panel = New uSubCheckWordsNew(GetSelectedHwpControl())
            Case LawReviewType.KnowLawReview
                panel = New uSubCheckWordsRep()
            Case LawReviewType.PMD
                panel = New UserEzLawTerm()
            Case LawReviewType.RevFormatType
                panel = New uSubCheckHanja(GetSelectedHwpControl())
            Case LawReviewType.정보체계
                Dim words As New uSubCheckAndReplaceWords()
                ' Its checks find in this editor what they replace in the one of HwpL.
                words.LeHwpEditMain1 = GetSelectedHwpControl(LawWorkDetType.HwpL)
                words.LawViewMainLawData = LawEditorMain.LawViewMainLawData
                panel = words
            Case Else
                Return Nothing
        End Select
        ' Never narrower than its designer lays it out: the left panel that shows it keeps to this, or scrolls to it.
        panel.MinimumSize = New Size(LayoutWidth(panel), 0)
        panel.Dock = DockStyle.Fill
        reviewPanels(reviewType) = panel
        Return panel
    End Function

    ''' <summary>
    ''' The width at which the designers of a control and of what it holds lay out their controls: its own, or more
    ''' where a layout control in it (its items at the sizes its root group was designed at) needs more, with what lies
    ''' around that layout.
    ''' </summary>
    Private Shared Function LayoutWidth(ByVal control As Control) As Integer
        Dim width As Integer = control.Width
        For Each child As Control In control.Controls
            Dim layout As DevExpress.XtraLayout.LayoutControl = TryCast(child, DevExpress.XtraLayout.LayoutControl)
            Dim childWidth As Integer = If(layout IsNot Nothing AndAlso layout.Root IsNot Nothing, Math.Max(layout.Width, layout.Root.Width), LayoutWidth(child))
            width = Math.Max(width, childWidth + control.Width - child.Width)
        Next
        Return width
    End Function

    ''' <summary>
    ''' Shows (True) or closes (False) the review panel of a kind in the left panel of the 개정 pane, which then has
    ''' its page to itself: the panel half the editor's width (창확대 two thirds), the editor beside it. The panes'
    ''' text is taken into the law first, so that the panel checks it as it stands. index picks the panel's own
    ''' tab where it has tabs.
    ''' </summary>
    Default Public Property Item(ByVal reviewType As LawReviewType, ByVal index As Integer) As Boolean
        Get
            Dim shown As Boolean
            reviewShown.TryGetValue(reviewType, shown)
            Return shown
        End Get
        Set(ByVal value As Boolean)
            reviewShown(reviewType) = value
            Dim panel As Control = ReviewPanel(reviewType)
            Dim host As StLayoutGroupItem = LawEditorMain.LayoutGroupItem(LawWorkDetType.법편집)
            If panel Is Nothing OrElse host Is Nothing Then Return
            Dim pnLeft As PanelControl = host.LawWorkControl.pnLeft
            If value Then
                SetEditorDataAllSave()
                Dim page As Integer = LawEditorMain.PageIndex(LawWorkDetType.법편집)
                If bTabeob Then LawEditorMain.ShowPage(page) Else HeaderTop.SelectIndex = page
                LawEditorMain.SetPaneAlone(LawWorkDetType.법편집, True)
                pnLeft.Controls.Clear()
                pnLeft.Controls.Add(panel)
                pnLeft.Width = CInt(LawEditorMain.Width / 2)
                pnLeft.AutoScrollMinSize = New Size(panel.MinimumSize.Width, 0)
                host.LawWorkControl.FitLeftPanel()
                ' Shown before its tab is chosen: a tab control that is not shown yet raises no page change.
                If panel Is uCheckRevisedContents Then uCheckRevisedContents.tab_checkRevisedContents.SelectedTabPageIndex = index
                If TypeOf panel Is uTabCheckEasyLawWords Then CType(panel, uTabCheckEasyLawWords).tab_checkReplaceWord.SelectedTabPageIndex = index
                If TypeOf panel Is uSubCheckAndReplaceWords Then CType(panel, uSubCheckAndReplaceWords).XtraTabControl1.SelectedTabPageIndex = index
            ElseIf pnLeft.Controls.Contains(panel) Then
                pnLeft.Controls.Clear()
                pnLeft.AutoScrollMinSize = Size.Empty
                host.LawWorkControl.FitLeftPanel()
                pnLeft.Width = 0
                LawEditorMain.SetPaneAlone(LawWorkDetType.법편집, False)
            End If
        End Set
    End Property

    ''' <summary>Whether the review of the kind opens in a window of its own rather than beside the 개정 editor.</summary>
    Public Property isDangunewOnPopup(ByVal reviewType As LawReviewType, ByVal index As Integer) As Boolean
        Get
            Return popupReviews.Contains(reviewType)
        End Get
        Set(ByVal value As Boolean)
            If value Then popupReviews.Add(reviewType) Else popupReviews.Remove(reviewType)
        End Set
    End Property

#End Region

End Class
