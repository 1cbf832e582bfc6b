Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocCompare
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocCompare))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnExecuteCompare = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.ic_revImges = New DevExpress.Utils.ImageCollection(Me.components)
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.dp_diffList = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.gc_diffList = New DevExpress.XtraGrid.GridControl
        Me.gv_diffList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_order = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_original = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_modified = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_original_locate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_modified_locate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LeHwpModified_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.LeHwpOriginal_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.ilb_compareSpotList = New DevExpress.XtraEditors.ImageListBoxControl
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.layout_compareSpotList = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ic_revImges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dp_diffList.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.gc_diffList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_diffList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ilb_compareSpotList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layout_compareSpotList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.Panel1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 574)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelControl1.Size = New System.Drawing.Size(1057, 29)
        Me.PanelControl1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExecuteCompare)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1051, 23)
        Me.Panel1.TabIndex = 5
        '
        'btnExecuteCompare
        '
        Me.btnExecuteCompare.BackgroundImage = CType(resources.GetObject("btnExecuteCompare.BackgroundImage"), System.Drawing.Image)
        Me.btnExecuteCompare.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExecuteCompare.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExecuteCompare.FlatAppearance.BorderSize = 0
        Me.btnExecuteCompare.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExecuteCompare.Location = New System.Drawing.Point(959, 0)
        Me.btnExecuteCompare.Name = "btnExecuteCompare"
        Me.btnExecuteCompare.Size = New System.Drawing.Size(92, 23)
        Me.btnExecuteCompare.TabIndex = 5
        Me.btnExecuteCompare.Text = "문서비교"
        Me.btnExecuteCompare.UseVisualStyleBackColor = True
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(503, 10)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'ic_revImges
        '
        Me.ic_revImges.ImageSize = New System.Drawing.Size(20, 3)
        Me.ic_revImges.ImageStream = CType(resources.GetObject("ic_revImges.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ic_revImges.Images.SetKeyName(0, "red.png")
        Me.ic_revImges.Images.SetKeyName(1, "blue.png")
        Me.ic_revImges.Images.SetKeyName(2, "green.png")
        Me.ic_revImges.Images.SetKeyName(3, "grey.png")
        '
        'DockManager1
        '
        Me.DockManager1.Form = Me
        Me.DockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dp_diffList})
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'dp_diffList
        '
        Me.dp_diffList.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.dp_diffList.Appearance.Options.UseBackColor = True
        Me.dp_diffList.Controls.Add(Me.DockPanel1_Container)
        Me.dp_diffList.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dp_diffList.ID = New System.Guid("88a1fc98-ae38-4590-96fe-7aaa640d6430")
        Me.dp_diffList.Location = New System.Drawing.Point(0, 0)
        Me.dp_diffList.Name = "dp_diffList"
        Me.dp_diffList.Options.ShowCloseButton = False
        Me.dp_diffList.OriginalSize = New System.Drawing.Size(85, 200)
        Me.dp_diffList.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dp_diffList.SavedIndex = 0
        Me.dp_diffList.Size = New System.Drawing.Size(85, 603)
        Me.dp_diffList.Text = "  비교 결과  "
        Me.dp_diffList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.gc_diffList)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(4, 23)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(77, 576)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'gc_diffList
        '
        Me.gc_diffList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gc_diffList.Location = New System.Drawing.Point(0, 0)
        Me.gc_diffList.MainView = Me.gv_diffList
        Me.gc_diffList.Name = "gc_diffList"
        Me.gc_diffList.Padding = New System.Windows.Forms.Padding(1)
        Me.gc_diffList.Size = New System.Drawing.Size(77, 576)
        Me.gc_diffList.TabIndex = 0
        Me.gc_diffList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_diffList})
        '
        'gv_diffList
        '
        Me.gv_diffList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_order, Me.col_original, Me.col_modified, Me.col_original_locate, Me.col_modified_locate})
        Me.gv_diffList.GridControl = Me.gc_diffList
        Me.gv_diffList.Name = "gv_diffList"
        '
        'col_order
        '
        Me.col_order.AppearanceCell.Options.UseTextOptions = True
        Me.col_order.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_order.AppearanceHeader.Options.UseTextOptions = True
        Me.col_order.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_order.Caption = "No"
        Me.col_order.FieldName = "col_order"
        Me.col_order.MaxWidth = 30
        Me.col_order.MinWidth = 30
        Me.col_order.Name = "col_order"
        Me.col_order.OptionsColumn.AllowEdit = False
        Me.col_order.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count)})
        Me.col_order.Visible = True
        Me.col_order.VisibleIndex = 0
        Me.col_order.Width = 30
        '
        'col_original
        '
        Me.col_original.AppearanceHeader.Options.UseTextOptions = True
        Me.col_original.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_original.Caption = "원문"
        Me.col_original.FieldName = "col_original"
        Me.col_original.MaxWidth = 120
        Me.col_original.MinWidth = 75
        Me.col_original.Name = "col_original"
        Me.col_original.OptionsColumn.AllowEdit = False
        Me.col_original.Visible = True
        Me.col_original.VisibleIndex = 1
        Me.col_original.Width = 100
        '
        'col_modified
        '
        Me.col_modified.AppearanceHeader.Options.UseTextOptions = True
        Me.col_modified.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_modified.Caption = "비교문"
        Me.col_modified.FieldName = "col_modified"
        Me.col_modified.MaxWidth = 120
        Me.col_modified.MinWidth = 75
        Me.col_modified.Name = "col_modified"
        Me.col_modified.OptionsColumn.AllowEdit = False
        Me.col_modified.Visible = True
        Me.col_modified.VisibleIndex = 2
        Me.col_modified.Width = 92
        '
        'col_original_locate
        '
        Me.col_original_locate.Caption = "col_original_locate"
        Me.col_original_locate.FieldName = "col_original_locate"
        Me.col_original_locate.MinWidth = 10
        Me.col_original_locate.Name = "col_original_locate"
        Me.col_original_locate.Width = 20
        '
        'col_modified_locate
        '
        Me.col_modified_locate.Caption = "col_modified_locate"
        Me.col_modified_locate.FieldName = "col_modified_locate"
        Me.col_modified_locate.MinWidth = 10
        Me.col_modified_locate.Name = "col_modified_locate"
        Me.col_modified_locate.Width = 10
        '
        'LeHwpModified_FormFix
        '
        Me.LeHwpModified_FormFix.Appearance.Options.UseFont = True
        Me.LeHwpModified_FormFix.Location = New System.Drawing.Point(547, 1)
        Me.LeHwpModified_FormFix.Margin = New System.Windows.Forms.Padding(0)
        Me.LeHwpModified_FormFix.Name = "LeHwpModified_FormFix"
        Me.LeHwpModified_FormFix.Size = New System.Drawing.Size(509, 572)
        Me.LeHwpModified_FormFix.TabIndex = 0
        '
        'LeHwpOriginal_FormFix
        '
        Me.LeHwpOriginal_FormFix.Appearance.Options.UseFont = True
        Me.LeHwpOriginal_FormFix.Location = New System.Drawing.Point(1, 1)
        Me.LeHwpOriginal_FormFix.Margin = New System.Windows.Forms.Padding(0)
        Me.LeHwpOriginal_FormFix.Name = "LeHwpOriginal_FormFix"
        Me.LeHwpOriginal_FormFix.Size = New System.Drawing.Size(520, 572)
        Me.LeHwpOriginal_FormFix.TabIndex = 0
        '
        'ilb_compareSpotList
        '
        Me.ilb_compareSpotList.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.ilb_compareSpotList.Appearance.ForeColor = System.Drawing.SystemColors.Control
        Me.ilb_compareSpotList.Appearance.Options.UseBackColor = True
        Me.ilb_compareSpotList.Appearance.Options.UseForeColor = True
        Me.ilb_compareSpotList.ImageList = Me.ic_revImges
        Me.ilb_compareSpotList.IncrementalSearch = True
        Me.ilb_compareSpotList.ItemHeight = 2
        Me.ilb_compareSpotList.Location = New System.Drawing.Point(523, 53)
        Me.ilb_compareSpotList.Margin = New System.Windows.Forms.Padding(0)
        Me.ilb_compareSpotList.Name = "ilb_compareSpotList"
        Me.ilb_compareSpotList.ShowToolTips = False
        Me.ilb_compareSpotList.Size = New System.Drawing.Size(20, 518)
        Me.ilb_compareSpotList.StyleController = Me.LayoutControl1
        Me.ilb_compareSpotList.TabIndex = 12
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ilb_compareSpotList)
        Me.LayoutControl1.Controls.Add(Me.LeHwpOriginal_FormFix)
        Me.LayoutControl1.Controls.Add(Me.LeHwpModified_FormFix)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1259, 258, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1057, 574)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1057, 574)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.layout_compareSpotList})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(546, 574)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.LeHwpOriginal_FormFix
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(520, 572)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(520, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(20, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(24, 50)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'layout_compareSpotList
        '
        Me.layout_compareSpotList.Control = Me.ilb_compareSpotList
        Me.layout_compareSpotList.CustomizationFormText = "layout_compareSpotList"
        Me.layout_compareSpotList.Location = New System.Drawing.Point(520, 50)
        Me.layout_compareSpotList.MaxSize = New System.Drawing.Size(24, 0)
        Me.layout_compareSpotList.MinSize = New System.Drawing.Size(24, 20)
        Me.layout_compareSpotList.Name = "layout_compareSpotList"
        Me.layout_compareSpotList.Size = New System.Drawing.Size(24, 522)
        Me.layout_compareSpotList.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.layout_compareSpotList.Text = "layout_compareSpotList"
        Me.layout_compareSpotList.TextSize = New System.Drawing.Size(0, 0)
        Me.layout_compareSpotList.TextToControlDistance = 0
        Me.layout_compareSpotList.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(546, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(511, 574)
        Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.LeHwpModified_FormFix
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(509, 572)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'frmDocCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1057, 603)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.MinimizeBox = False
        Me.Name = "frmDocCompare"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "문서비교"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ic_revImges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dp_diffList.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.gc_diffList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_diffList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ilb_compareSpotList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layout_compareSpotList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As PanelControl
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents dp_diffList As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents gc_diffList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_diffList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_original As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_modified As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_original_locate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_modified_locate As DevExpress.XtraGrid.Columns.GridColumn
    Protected WithEvents col_order As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ic_revImges As DevExpress.Utils.ImageCollection
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ilb_compareSpotList As ImageListBoxControl
    Friend WithEvents LeHwpOriginal_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LeHwpModified_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents layout_compareSpotList As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnExecuteCompare As FrameWork.Com.LawBtn
End Class
