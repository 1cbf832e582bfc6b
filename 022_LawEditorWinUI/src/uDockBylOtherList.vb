Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The editor group of one law in the workspace: a page of editor panes for each work tab, the
''' list of attached tables and forms, and the key of the document open in each view type. The data
''' goes between the panes and the law through the LawEditorDataUtil of the view type.
''' </summary>
Public Class uDockBylOtherList
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Enum EventType
        ADWrite
    End Enum

    Public Event OnEditorHwpEnter(ByVal SelectlawWorkDetType As LawWorkDetType)
    Public Event OnHwpPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)

    Private ReadOnly panes As New List(Of StLayoutGroupItem)
    Public ReadOnly UMainDocList As uInnerBylList

    Private ReadOnly pages As New List(Of Panel)
    Private ReadOnly pnPages As Panel
    Private ReadOnly lawKeys As New Dictionary(Of LawViewType, String)
    Private _LawViewMainLawData As LawViewMainLawData
    Private _SelectLawViewType As LawViewType
    Private _SelectlawWorkDetType As LawWorkDetType
    ' True once the panes show the law's document: only then does saving take their text into the law.
    Private lawShown As Boolean
    ' The law's text of each pane when the panes last showed or saved it: text the program has written into the law
    ' since (부칙에 반영 before it goes to the 부칙's 현행/개정 tab) is newer than the pane's, and saving keeps it.
    Private ReadOnly shownTexts As New Dictionary(Of LawWorkDetType, String)

    Public Sub New()
        pnPages = New Panel()
        pnPages.Dock = DockStyle.Fill
        UMainDocList = New uInnerBylList()
        UMainDocList.Dock = DockStyle.Left
        UMainDocList.Visible = False
        Me.Controls.Add(pnPages)
        Me.Controls.Add(UMainDocList)
    End Sub

    Public Property LawViewMainLawData As LawViewMainLawData
        Get
            Return _LawViewMainLawData
        End Get
        Set(ByVal value As LawViewMainLawData)
            _LawViewMainLawData = value
            lawShown = False
            UMainDocList.LawViewMainLawData = value
        End Set
    End Property

    ''' <summary>The view type shown; the attachment list shows beside the tables and forms.</summary>
    Public Property SelectLawViewType As LawViewType
        Get
            Return _SelectLawViewType
        End Get
        Set(ByVal value As LawViewType)
            _SelectLawViewType = value
            UMainDocList.lawViewType = value
            UMainDocList.Visible = (value = LawViewType.AT Or value = LawViewType.FM)
        End Set
    End Property

    ''' <summary>The kind of work whose pane has the focus; setting it focuses that pane.</summary>
    Public Property SelectlawWorkDetType As LawWorkDetType
        Get
            Return _SelectlawWorkDetType
        End Get
        Set(ByVal value As LawWorkDetType)
            _SelectlawWorkDetType = value
            Dim item As StLayoutGroupItem = LayoutGroupItem(value)
            If item IsNot Nothing AndAlso item.LeHwpEdit.Visible Then item.LeHwpEdit.Focus()
        End Set
    End Property

    ''' <summary>Every pane of every page.</summary>
    Public ReadOnly Property LayoutGroupList As List(Of StLayoutGroupItem)
        Get
            Return panes
        End Get
    End Property

    ''' <summary>The pane of a kind of work, or Nothing.</summary>
    Public ReadOnly Property LayoutGroupItem(ByVal workDetType As LawWorkDetType) As StLayoutGroupItem
        Get
            Return LayoutGroupList.Find(Function(x) x.lawWorkDetType = workDetType)
        End Get
    End Property

    ''' <summary>The key of the document open in a view type ("" when none).</summary>
    Default Public Property Item(ByVal viewType As LawViewType, Optional ByVal bCurrent As Boolean = True) As String
        Get
            Dim key As String = ""
            lawKeys.TryGetValue(viewType, key)
            Return key
        End Get
        Set(ByVal value As String)
            ' The panes' text goes into the document of the view shown before another takes its place (a tick in the list).
            If viewType = SelectLawViewType AndAlso Item(viewType) <> "" AndAlso Item(viewType) <> If(value, "") Then SetEditorDataSave()
            lawKeys(viewType) = If(value, "")
        End Set
    End Property

    Public Function getLawViewData(ByVal viewType As LawViewType, Optional ByVal bCurrent As Boolean = True) As String
        Return Item(viewType, bCurrent)
    End Function

    Public Function GetControlDocumentEdit(ByVal viewType As LawViewType, Optional ByVal bCurrent As Boolean = True) As String
        Return Item(viewType, bCurrent)
    End Function

    ''' <summary>
    ''' Builds a page of panes for each work tab: the panes of a tab stand side by side, one for each
    ''' kind of work the tab lists, headed by its caption.
    ''' </summary>
    Public Sub SetEditorGroup(ByVal workTabs As List(Of Dictionary(Of LawWorkDetType, String)))
        pnPages.Controls.Clear()
        pages.Clear()
        panes.Clear()
        For Each tabConfig As Dictionary(Of LawWorkDetType, String) In workTabs
            Dim page As New TableLayoutPanel()
            page.Dock = DockStyle.Fill
            page.Visible = False
            page.RowCount = 1
            page.ColumnCount = Math.Max(tabConfig.Count, 1)
            For Each pane As KeyValuePair(Of LawWorkDetType, String) In tabConfig
                page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / page.ColumnCount))
                Dim workControl As New uLawEditorSub()
                workControl.Dock = DockStyle.Fill
                Dim box As New GroupBox()
                box.Text = pane.Value
                box.Dock = DockStyle.Fill
                box.Controls.Add(workControl)
                page.Controls.Add(box)
                AddPane(pane.Key, workControl)
            Next
            pages.Add(page)
            pnPages.Controls.Add(page)
        Next
    End Sub

    Private Sub AddPane(ByVal workDetType As LawWorkDetType, ByVal workControl As uLawEditorSub)
        Dim item As New StLayoutGroupItem()
        item.lawWorkDetType = workDetType
        item.LawWorkControl = workControl
        item.LeHwpEdit = workControl.LeHwpEditMain
        panes.Add(item)
        AddHandler workControl.btnPrev.Click, Sub(s, e) MoveDocument(LawEditorDataUtil.ATFMMoveType.Prev)
        AddHandler workControl.btnNext.Click, Sub(s, e) MoveDocument(LawEditorDataUtil.ATFMMoveType.Next)
        AddHandler workControl.LeHwpEditMain.HwpEnter, Sub(s, e)
                                                           _SelectlawWorkDetType = workDetType
                                                           RaiseEvent OnEditorHwpEnter(workDetType)
                                                       End Sub
        AddHandler workControl.LeHwpEditMain.HwpPreviewKeyDown, Sub(s, e) RaiseEvent OnHwpPreviewKeyDown(s, e)
    End Sub

    ''' <summary>Shows the page of a work tab.</summary>
    Public Sub ShowPage(ByVal index As Integer)
        For i As Integer = 0 To pages.Count - 1
            pages(i).Visible = (i = index)
        Next
    End Sub

    ''' <summary>The index of the page that holds the pane of a kind of work.</summary>
    Public Function PageIndex(ByVal workDetType As LawWorkDetType) As Integer
        Return pages.IndexOf(CType(LayoutGroupItem(workDetType).LawWorkControl.Parent.Parent, TableLayoutPanel))
    End Function

    ''' <summary>Gives the pane of a kind of work the whole width of its page (True), or shares the page again (False); a page's panes stand in its columns in order.</summary>
    Public Sub SetPaneAlone(ByVal workDetType As LawWorkDetType, ByVal alone As Boolean)
        Dim box As Control = LayoutGroupItem(workDetType).LawWorkControl.Parent
        Dim page As TableLayoutPanel = CType(box.Parent, TableLayoutPanel)
        For column As Integer = 0 To page.Controls.Count - 1
            page.ColumnStyles(column).Width = If(Not alone, 100.0F / page.ColumnCount, If(page.Controls(column) Is box, 100.0F, 0.0F))
        Next
    End Sub

    ''' <summary>Shows the document of the view type in the panes.</summary>
    Public Sub SetEditorGroupData(ByVal viewType As LawViewType, ByVal isNew As Boolean)
        SelectLawViewType = viewType
        ' A law not fetched yet (the other law that 분석 finds amended in a 부칙) holds no text, and a PG workspace opened
        ' again names none once its other law is fetched (frmMain's LawTabeobLastKey, which only the 작성 work sets): its panes stay empty.
        If LawViewMainLawData Is Nothing OrElse LawViewMainLawData.LawViewLawSubUtil(viewType, Nothing).GetLawData(Item(viewType)) Is Nothing AndAlso LawViewMainLawData.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("") Is Nothing Then LawEditorDataClear() : Return
        LawEditorDataUtilFactory.LawEditorDataUtil(Me).LawEditorDataLoad(isNew)
        lawShown = True
        KeepShownTexts()
    End Sub

    ''' <summary>Takes the panes' text into the law they show, but for text the program wrote into the law since.</summary>
    Public Sub SetEditorDataSave()
        If LawViewMainLawData Is Nothing OrElse Not lawShown Then Return
        Dim law As LawViewMainLawDataSub = ShownLaw()
        Dim newer As New Dictionary(Of LawWorkDetType, String)
        For Each kept As KeyValuePair(Of LawWorkDetType, String) In shownTexts
            If law IsNot Nothing AndAlso law.LawViewHwpData(kept.Key).HwpData <> kept.Value Then newer(kept.Key) = law.LawViewHwpData(kept.Key).HwpData
        Next
        LawEditorDataUtilFactory.LawEditorDataUtil(Me).LawEditorDataSave()
        For Each text As KeyValuePair(Of LawWorkDetType, String) In newer
            law.LawViewHwpData(text.Key).HwpData = text.Value
        Next
        KeepShownTexts()
    End Sub

    Private Function ShownLaw() As LawViewMainLawDataSub
        Return LawViewMainLawData.LawViewLawSubUtil(SelectLawViewType, Nothing).GetLawData(Item(SelectLawViewType))
    End Function

    Private Sub KeepShownTexts()
        shownTexts.Clear()
        Dim law As LawViewMainLawDataSub = If(LawViewMainLawData Is Nothing, Nothing, ShownLaw())
        If law Is Nothing Then Return
        For Each item As StLayoutGroupItem In panes
            shownTexts(item.lawWorkDetType) = law.LawViewHwpData(item.lawWorkDetType).HwpData
        Next
    End Sub

    Private Sub MoveDocument(ByVal moveType As LawEditorDataUtil.ATFMMoveType)
        Dim util As LawEditorDataUtil = LawEditorDataUtilFactory.LawEditorDataUtil(Me)
        util.LawEditorDataSave()
        util.LawEditorDataLoad(moveType, False)
    End Sub

    ''' <summary>Empties the panes and forgets the open documents.</summary>
    Public Sub LawEditorDataClear()
        For Each item As StLayoutGroupItem In LayoutGroupList
            item.LeHwpEdit.UtilHwp.Clear()
            item.LeHwpEdit.UtilHwp.IsModified = 0
        Next
        lawKeys.Clear()
        lawShown = False
    End Sub

    ''' <summary>
    ''' Work a panel hands to the editor: ADWrite writes the amendment text the panel made into the
    ''' pane of the given kind of work, at the caret.
    ''' </summary>
    Public Sub EventProcess(ByVal sender As Object, ByVal workDetType As LawWorkDetType, ByVal eventType As EventType)
        Dim item As StLayoutGroupItem = LayoutGroupItem(workDetType)
        If item Is Nothing Then Return
        Select Case eventType
            Case EventType.ADWrite
                Dim sampling As uRelRevisionSampling = TryCast(sender, uRelRevisionSampling)
                If sampling IsNot Nothing Then item.LeHwpEdit.InsertDocument(sampling.RevContentCreate())
        End Select
    End Sub

End Class
