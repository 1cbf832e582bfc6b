Partial Class uSubCheckAndReplaceWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LeHwpEditMain As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents TxtSearch As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CboFirst As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CboSecond As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CboThird As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GridControl2 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup7 As DevExpress.XtraLayout.LayoutControlGroup

    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Private WithEvents LbtnWordSearch As FrameWork.Com.LawBtn
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LawBtn4 As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents LayoutControlGroup8 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_close As FrameWork.Com.LawBtn
    Friend WithEvents btn_tabCheckWords As System.Windows.Forms.Button
    Friend WithEvents btn_tabSearchWords As System.Windows.Forms.Button
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_tabCheckChinese As System.Windows.Forms.Button
    Friend WithEvents btn_tabCheckSpace As System.Windows.Forms.Button
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage4 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl

    ''' <summary>
    ''' The panel's layout: a bar of tab buttons over the pages 단어찾기 (the search combos and box,
    ''' the words found, the HWP view of the chosen one), 용어검토, 띄어쓰기 and 한자찾기, whose check
    ''' panels are made on their first visit.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btn_tabSearchWords = New System.Windows.Forms.Button()
        Me.btn_tabCheckWords = New System.Windows.Forms.Button()
        Me.btn_tabCheckSpace = New System.Windows.Forms.Button()
        Me.btn_tabCheckChinese = New System.Windows.Forms.Button()
        Me.LawBtn4 = New FrameWork.Com.LawBtn()
        Me.btn_close = New FrameWork.Com.LawBtn()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage4 = New DevExpress.XtraTab.XtraTabPage()
        Me.CboFirst = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CboSecond = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CboThird = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TxtSearch = New DevExpress.XtraEditors.TextEdit()
        Me.LbtnWordSearch = New FrameWork.Com.LawBtn()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LeHwpEditMain = New FrameWork.HwpControl.LEHwpEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()

        Dim tabBar As New FlowLayoutPanel()
        tabBar.Dock = DockStyle.Top
        tabBar.AutoSize = True
        Dim captions() As String = {"단어찾기", "용어검토", "띄어쓰기", "한자찾기", "창확대", "닫기"}
        Dim buttons() As Control = {btn_tabSearchWords, btn_tabCheckWords, btn_tabCheckSpace, btn_tabCheckChinese, LawBtn4, btn_close}
        For i As Integer = 0 To buttons.Length - 1
            buttons(i).Text = captions(i)
            tabBar.Controls.Add(buttons(i))
        Next

        ' 단어찾기: the search line, the words found and, below them, the entry chosen.
        Dim searchBar As New FlowLayoutPanel()
        searchBar.Dock = DockStyle.Top
        searchBar.AutoSize = True
        TxtSearch.Width = 160
        LbtnWordSearch.Text = "찾기"
        searchBar.Controls.AddRange(New Control() {CboFirst, CboSecond, CboThird, TxtSearch, LbtnWordSearch})
        GridControl2.MainView = GridView2
        GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {GridView2})
        GridControl2.Dock = DockStyle.Fill
        Dim split As New SplitContainer()
        split.Dock = DockStyle.Fill
        split.Orientation = Orientation.Horizontal
        split.Panel1.Controls.Add(GridControl2)
        split.Panel1.Controls.Add(searchBar)
        LeHwpEditMain.Dock = DockStyle.Fill
        split.Panel2.Controls.Add(LeHwpEditMain)

        Dim pages() As DevExpress.XtraTab.XtraTabPage = {XtraTabPage1, XtraTabPage2, XtraTabPage3, XtraTabPage4}
        Dim contents() As Control = {split, PanelControl2, PanelControl3, PanelControl4}
        For i As Integer = 0 To pages.Length - 1
            pages(i).Text = captions(i)
            contents(i).Dock = DockStyle.Fill
            pages(i).Controls.Add(contents(i))
        Next
        XtraTabControl1.Dock = DockStyle.Fill
        XtraTabControl1.TabPages.AddRange(pages)

        Me.Controls.Add(XtraTabControl1)
        Me.Controls.Add(tabBar)
        Me.Name = "uSubCheckAndReplaceWords"
        Me.Size = New Size(600, 531)
    End Sub

End Class
