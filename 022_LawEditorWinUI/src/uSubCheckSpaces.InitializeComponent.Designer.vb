Partial Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Windows Form 디자이너에 필요합니다.

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubCheckSpaces))
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn3 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn4 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.GridControl3 = New DevExpress.XtraGrid.GridControl()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.LawBtnSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.CboAppTarget = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LawBtnRun = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.CboAppMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.CboSearchMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TxtSearchWord = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup10 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup11 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.Splitter1 = New DevExpress.XtraEditors.SplitterControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtBefWord = New DevExpress.XtraRichEdit.RichEditControl()
        Me.lblBefWord = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GridControl4 = New DevExpress.XtraGrid.GridControl()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
        Me.txtHelpText = New DevExpress.XtraEditors.MemoEdit()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlRestore = New System.Windows.Forms.Panel()
        Me.LbtnReplaceWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnRestoreWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnNext = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboAppTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSearchWord.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHelpText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnlRestore.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Appearance.Control.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl3.Controls.Add(Me.TreeList1)
        Me.LayoutControl3.Controls.Add(Me.GridControl3)
        Me.LayoutControl3.Controls.Add(Me.LawBtnSearch)
        Me.LayoutControl3.Controls.Add(Me.LabelControl9)
        Me.LayoutControl3.Controls.Add(Me.LabelControl6)
        Me.LayoutControl3.Controls.Add(Me.CboAppTarget)
        Me.LayoutControl3.Controls.Add(Me.LawBtnRun)
        Me.LayoutControl3.Controls.Add(Me.LabelControl7)
        Me.LayoutControl3.Controls.Add(Me.CboAppMethod)
        Me.LayoutControl3.Controls.Add(Me.LabelControl8)
        Me.LayoutControl3.Controls.Add(Me.CboSearchMethod)
        Me.LayoutControl3.Controls.Add(Me.TxtSearchWord)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl3.Location = New System.Drawing.Point(2, 3)
        Me.LayoutControl3.MinimumSize = New System.Drawing.Size(0, 300)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(792, 170, 613, 446)
        Me.LayoutControl3.Root = Me.LayoutControlGroup4
        Me.LayoutControl3.Size = New System.Drawing.Size(642, 500)
        Me.LayoutControl3.TabIndex = 58
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'TreeList1
        '
        Me.TreeList1.Appearance.FocusedCell.BackColor = System.Drawing.SystemColors.Highlight
        Me.TreeList1.Appearance.FocusedCell.ForeColor = System.Drawing.Color.White
        Me.TreeList1.Appearance.FocusedCell.Options.UseBackColor = True
        Me.TreeList1.Appearance.FocusedCell.Options.UseForeColor = True
        Me.TreeList1.Appearance.FocusedRow.BackColor = System.Drawing.SystemColors.Highlight
        Me.TreeList1.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.TreeList1.Appearance.FocusedRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.FocusedRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.Row.BorderColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.TreeList1.Appearance.Row.Options.UseBorderColor = True
        Me.TreeList1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2, Me.TreeListColumn3, Me.TreeListColumn4})
        Me.TreeList1.DragExpandDelay = 5
        Me.TreeList1.DragNodesMode = DevExpress.XtraTreeList.TreeListDragNodesMode.Advanced
        Me.TreeList1.Location = New System.Drawing.Point(323, 70)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.Size = New System.Drawing.Size(316, 427)
        Me.TreeList1.TabIndex = 58
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.AppearanceCell.ForeColor = System.Drawing.Color.Red
        Me.TreeListColumn1.AppearanceCell.Options.UseForeColor = True
        Me.TreeListColumn1.Caption = "바꿀 말"
        Me.TreeListColumn1.FieldName = "val1"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.OptionsColumn.AllowEdit = False
        Me.TreeListColumn1.OptionsColumn.AllowFocus = False
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.AppearanceCell.ForeColor = System.Drawing.Color.Blue
        Me.TreeListColumn2.AppearanceCell.Options.UseForeColor = True
        Me.TreeListColumn2.Caption = "추천 말"
        Me.TreeListColumn2.FieldName = "refinetext"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.OptionsColumn.AllowEdit = False
        Me.TreeListColumn2.OptionsColumn.AllowFocus = False
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        Me.TreeListColumn2.Width = 100
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "조문번호"
        Me.TreeListColumn3.FieldName = "ParentPartSymbol"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        Me.TreeListColumn3.OptionsColumn.AllowEdit = False
        Me.TreeListColumn3.OptionsColumn.AllowFocus = False
        Me.TreeListColumn3.Visible = True
        Me.TreeListColumn3.VisibleIndex = 2
        Me.TreeListColumn3.Width = 100
        '
        'TreeListColumn4
        '
        Me.TreeListColumn4.Caption = "추진현황"
        Me.TreeListColumn4.FieldName = "state"
        Me.TreeListColumn4.Name = "TreeListColumn4"
        Me.TreeListColumn4.OptionsColumn.AllowEdit = False
        Me.TreeListColumn4.OptionsColumn.AllowFocus = False
        Me.TreeListColumn4.Visible = True
        Me.TreeListColumn4.VisibleIndex = 3
        Me.TreeListColumn4.Width = 100
        '
        'GridControl3
        '
        Me.GridControl3.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl3.Location = New System.Drawing.Point(1, 68)
        Me.GridControl3.MainView = Me.GridView3
        Me.GridControl3.Name = "GridControl3"
        Me.GridControl3.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox3, Me.RepositoryItemComboBox4})
        Me.GridControl3.Size = New System.Drawing.Size(320, 431)
        Me.GridControl3.TabIndex = 57
        Me.GridControl3.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView3})
        '
        'GridView3
        '
        Me.GridView3.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridView3.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.GridView3.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.GridView3.Appearance.DetailTip.Options.UseFont = True
        Me.GridView3.Appearance.Empty.Options.UseFont = True
        Me.GridView3.Appearance.EvenRow.Options.UseFont = True
        Me.GridView3.Appearance.FilterCloseButton.Options.UseFont = True
        Me.GridView3.Appearance.FilterPanel.Options.UseFont = True
        Me.GridView3.Appearance.FixedLine.Options.UseFont = True
        Me.GridView3.Appearance.FocusedCell.Options.UseFont = True
        Me.GridView3.Appearance.FocusedRow.Options.UseFont = True
        Me.GridView3.Appearance.FooterPanel.Options.UseFont = True
        Me.GridView3.Appearance.GroupButton.Options.UseFont = True
        Me.GridView3.Appearance.GroupFooter.Options.UseFont = True
        Me.GridView3.Appearance.GroupPanel.Options.UseFont = True
        Me.GridView3.Appearance.GroupRow.Options.UseFont = True
        Me.GridView3.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView3.Appearance.HideSelectionRow.Options.UseFont = True
        Me.GridView3.Appearance.HorzLine.Options.UseFont = True
        Me.GridView3.Appearance.OddRow.Options.UseFont = True
        Me.GridView3.Appearance.Preview.Options.UseFont = True
        Me.GridView3.Appearance.Row.Options.UseFont = True
        Me.GridView3.Appearance.Row.Options.UseTextOptions = True
        Me.GridView3.Appearance.Row.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.GridView3.Appearance.RowSeparator.Options.UseFont = True
        Me.GridView3.Appearance.SelectedRow.Options.UseFont = True
        Me.GridView3.Appearance.TopNewRow.Options.UseFont = True
        Me.GridView3.Appearance.VertLine.Options.UseFont = True
        Me.GridView3.Appearance.ViewCaption.Options.UseFont = True
        Me.GridView3.AppearancePrint.EvenRow.Options.UseFont = True
        Me.GridView3.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.GridView3.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.GridView3.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.GridView3.AppearancePrint.GroupRow.Options.UseFont = True
        Me.GridView3.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.GridView3.AppearancePrint.Lines.Options.UseFont = True
        Me.GridView3.AppearancePrint.OddRow.Options.UseFont = True
        Me.GridView3.AppearancePrint.Preview.Options.UseFont = True
        Me.GridView3.AppearancePrint.Row.Options.UseFont = True
        Me.GridView3.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn11, Me.GridColumn10, Me.GridColumn9, Me.GridColumn14, Me.GridColumn12, Me.GridColumn13, Me.GridColumn21})
        Me.GridView3.GridControl = Me.GridControl3
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsView.ShowIndicator = False
        '
        'GridColumn11
        '
        Me.GridColumn11.AppearanceCell.ForeColor = System.Drawing.Color.Black
        Me.GridColumn11.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn11.Caption = "조문번호"
        Me.GridColumn11.FieldName = "ParentPartSymbol"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.OptionsColumn.AllowEdit = False
        Me.GridColumn11.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 0
        Me.GridColumn11.Width = 137
        '
        'GridColumn10
        '
        Me.GridColumn10.AppearanceCell.ForeColor = System.Drawing.Color.Red
        Me.GridColumn10.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn10.Caption = "바꿀 말"
        Me.GridColumn10.FieldName = "val1"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowEdit = False
        Me.GridColumn10.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 1
        Me.GridColumn10.Width = 205
        '
        'GridColumn9
        '
        Me.GridColumn9.AppearanceCell.ForeColor = System.Drawing.Color.Blue
        Me.GridColumn9.AppearanceCell.Options.UseFont = True
        Me.GridColumn9.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn9.AppearanceHeader.Options.UseFont = True
        Me.GridColumn9.Caption = "추천 말"
        Me.GridColumn9.FieldName = "refinetext"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 2
        Me.GridColumn9.Width = 261
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "GridColumn8"
        Me.GridColumn14.FieldName = "cnt"
        Me.GridColumn14.Name = "GridColumn14"
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "GridColumn12"
        Me.GridColumn12.FieldName = "Color"
        Me.GridColumn12.Name = "GridColumn12"
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "GridColumn13"
        Me.GridColumn13.FieldName = "CellMergeIdx"
        Me.GridColumn13.Name = "GridColumn13"
        '
        'GridColumn21
        '
        Me.GridColumn21.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn21.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn21.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn21.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn21.Caption = "추진상태"
        Me.GridColumn21.FieldName = "state"
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.Visible = True
        Me.GridColumn21.VisibleIndex = 3
        Me.GridColumn21.Width = 90
        '
        'RepositoryItemComboBox3
        '
        Me.RepositoryItemComboBox3.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox3.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox3.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox3.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox3.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox3.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.RepositoryItemComboBox3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox3.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.RepositoryItemComboBox3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemComboBox3.Name = "RepositoryItemComboBox3"
        Me.RepositoryItemComboBox3.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox4.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'LawBtnSearch
        '
        Me.LawBtnSearch.BackgroundImage = CType(resources.GetObject("LawBtnSearch.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnSearch.Enabled = False
        Me.LawBtnSearch.FlatAppearance.BorderSize = 0
        Me.LawBtnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LawBtnSearch.Location = New System.Drawing.Point(546, 31)
        Me.LawBtnSearch.Name = "LawBtnSearch"
        Me.LawBtnSearch.Size = New System.Drawing.Size(95, 24)
        Me.LawBtnSearch.TabIndex = 56
        Me.LawBtnSearch.Text = "검색"
        Me.LawBtnSearch.UseVisualStyleBackColor = True
        '
        'LabelControl9
        '
        Me.LabelControl9.Location = New System.Drawing.Point(250, 36)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(36, 15)
        Me.LabelControl9.StyleController = Me.LayoutControl3
        Me.LabelControl9.TabIndex = 54
        Me.LabelControl9.Text = "검색어"
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(6, 6)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(70, 15)
        Me.LabelControl6.StyleController = Me.LayoutControl3
        Me.LabelControl6.TabIndex = 47
        Me.LabelControl6.Text = "적용 대상"
        '
        'CboAppTarget
        '
        Me.CboAppTarget.EditValue = ""
        Me.CboAppTarget.Location = New System.Drawing.Point(81, 1)
        Me.CboAppTarget.Name = "CboAppTarget"
        Me.CboAppTarget.Properties.AllowFocused = False
        Me.CboAppTarget.Properties.Appearance.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboAppTarget.Properties.AutoHeight = False
        SerializableAppearanceObject3.Options.UseFont = True
        Me.CboAppTarget.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.CboAppTarget.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.CboAppTarget.Size = New System.Drawing.Size(154, 25)
        Me.CboAppTarget.StyleController = Me.LayoutControl3
        Me.CboAppTarget.TabIndex = 48
        '
        'LawBtnRun
        '
        Me.LawBtnRun.BackgroundImage = CType(resources.GetObject("LawBtnRun.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnRun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnRun.FlatAppearance.BorderSize = 0
        Me.LawBtnRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LawBtnRun.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LawBtnRun.Location = New System.Drawing.Point(546, 1)
        Me.LawBtnRun.Name = "LawBtnRun"
        Me.LawBtnRun.Size = New System.Drawing.Size(95, 25)
        Me.LawBtnRun.TabIndex = 55
        Me.LawBtnRun.Text = "검토/검사"
        Me.LawBtnRun.UseVisualStyleBackColor = True
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(250, 6)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(48, 15)
        Me.LabelControl7.StyleController = Me.LayoutControl3
        Me.LabelControl7.TabIndex = 49
        Me.LabelControl7.Text = "처리크기"
        '
        'CboAppMethod
        '
        Me.CboAppMethod.EditValue = ""
        Me.CboAppMethod.Location = New System.Drawing.Point(303, 1)
        Me.CboAppMethod.Name = "CboAppMethod"
        Me.CboAppMethod.Properties.AllowFocused = False
        Me.CboAppMethod.Properties.Appearance.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboAppMethod.Properties.AutoHeight = False
        SerializableAppearanceObject4.Options.UseFont = True
        Me.CboAppMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.CboAppMethod.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.CboAppMethod.Size = New System.Drawing.Size(233, 25)
        Me.CboAppMethod.StyleController = Me.LayoutControl3
        Me.CboAppMethod.TabIndex = 51
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(6, 36)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(70, 15)
        Me.LabelControl8.StyleController = Me.LayoutControl3
        Me.LabelControl8.TabIndex = 51
        Me.LabelControl8.Text = "정비 용어"
        '
        'CboSearchMethod
        '
        Me.CboSearchMethod.EditValue = ""
        Me.CboSearchMethod.Enabled = False
        Me.CboSearchMethod.Location = New System.Drawing.Point(81, 31)
        Me.CboSearchMethod.Name = "CboSearchMethod"
        Me.CboSearchMethod.Properties.AllowFocused = False
        Me.CboSearchMethod.Properties.Appearance.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboSearchMethod.Properties.AutoHeight = False
        SerializableAppearanceObject5.Options.UseFont = True
        Me.CboSearchMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.CboSearchMethod.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.CboSearchMethod.Size = New System.Drawing.Size(154, 25)
        Me.CboSearchMethod.StyleController = Me.LayoutControl3
        Me.CboSearchMethod.TabIndex = 52
        '
        'TxtSearchWord
        '
        Me.TxtSearchWord.Enabled = False
        Me.TxtSearchWord.Location = New System.Drawing.Point(303, 31)
        Me.TxtSearchWord.Name = "TxtSearchWord"
        Me.TxtSearchWord.Properties.Appearance.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtSearchWord.Properties.AutoHeight = False
        Me.TxtSearchWord.Size = New System.Drawing.Size(233, 25)
        Me.TxtSearchWord.StyleController = Me.LayoutControl3
        Me.TxtSearchWord.TabIndex = 50
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup4.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup4.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup10, Me.LayoutControlGroup11})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(642, 500)
        Me.LayoutControlGroup4.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlGroup10
        '
        Me.LayoutControlGroup10.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup10.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup10.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup10.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem16, Me.LayoutControlItem9, Me.LayoutControlItem1, Me.LayoutControlItem8, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.LayoutControlItem14, Me.LayoutControlItem15, Me.EmptySpaceItem17, Me.LayoutControlItem26, Me.EmptySpaceItem4, Me.EmptySpaceItem12, Me.LayoutControlItem16, Me.LayoutControlItem19, Me.EmptySpaceItem2, Me.EmptySpaceItem1})
        Me.LayoutControlGroup10.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup10.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup10.Size = New System.Drawing.Size(642, 67)
        Me.LayoutControlGroup10.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup10.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup10.TextVisible = False
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem16.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(234, 0)
        Me.EmptySpaceItem16.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem16.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem16.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem16.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem16.Text = "EmptySpaceItem16"
        Me.EmptySpaceItem16.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.Control = Me.LabelControl6
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.CboAppTarget
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(80, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem10"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(154, 25)
        Me.LayoutControlItem1.Text = "LayoutControlItem10"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem8.Control = Me.LabelControl7
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(244, 0)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem8.Name = "LayoutControlItem11"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem11"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem12.Control = Me.CboAppMethod
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(302, 0)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(233, 25)
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem13.Control = Me.LabelControl8
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 30)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem14.Control = Me.CboSearchMethod
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(80, 30)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(154, 25)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem15.Control = Me.TxtSearchWord
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(302, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(233, 25)
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'EmptySpaceItem17
        '
        Me.EmptySpaceItem17.AllowHotTrack = False
        Me.EmptySpaceItem17.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem17.CustomizationFormText = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(234, 30)
        Me.EmptySpaceItem17.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem17.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem17.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem17.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem17.Text = "EmptySpaceItem17"
        Me.EmptySpaceItem17.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem26.Control = Me.LabelControl9
        Me.LayoutControlItem26.CustomizationFormText = "LayoutControlItem26"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(244, 30)
        Me.LayoutControlItem26.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem26.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 17, 5, 5)
        Me.LayoutControlItem26.Size = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem26.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem26.Text = "LayoutControlItem26"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextToControlDistance = 0
        Me.LayoutControlItem26.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(535, 0)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem12.CustomizationFormText = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(535, 30)
        Me.EmptySpaceItem12.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem12.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem12.Text = "EmptySpaceItem12"
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem16.Control = Me.LawBtnRun
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(545, 0)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(95, 25)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(95, 25)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(95, 25)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem19.Control = Me.LawBtnSearch
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(545, 30)
        Me.LayoutControlItem19.MaxSize = New System.Drawing.Size(95, 24)
        Me.LayoutControlItem19.MinSize = New System.Drawing.Size(95, 24)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem19.Size = New System.Drawing.Size(95, 25)
        Me.LayoutControlItem19.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 55)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(104, 10)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(640, 10)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 25)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(640, 5)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup11
        '
        Me.LayoutControlGroup11.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup11.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup11.CustomizationFormText = "LayoutControlGroup7"
        Me.LayoutControlGroup11.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup11.Location = New System.Drawing.Point(0, 67)
        Me.LayoutControlGroup11.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup11.Size = New System.Drawing.Size(642, 433)
        Me.LayoutControlGroup11.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup11.Text = "LayoutControlGroup7"
        Me.LayoutControlGroup11.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.GridControl3
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(320, 431)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.TreeList1
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(320, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(320, 431)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        Me.LayoutControlItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'Splitter1
        '
        Me.Splitter1.Appearance.Options.UseFont = True
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(2, 503)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(642, 5)
        Me.Splitter1.TabIndex = 62
        Me.Splitter1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 3.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelControl2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelControl4, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelControl1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GridControl4, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtHelpText, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 4, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 508)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(0, 197)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(642, 197)
        Me.TableLayoutPanel1.TabIndex = 63
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.txtBefWord)
        Me.Panel1.Controls.Add(Me.lblBefWord)
        Me.Panel1.Location = New System.Drawing.Point(45, 3)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(500, 21)
        Me.Panel1.TabIndex = 67
        '
        'txtBefWord
        '
        Me.txtBefWord.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.txtBefWord.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtBefWord.Appearance.Text.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(3, Byte))
        Me.txtBefWord.Appearance.Text.Options.UseFont = True
        Me.txtBefWord.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtBefWord.Enabled = False
        Me.txtBefWord.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.txtBefWord.Location = New System.Drawing.Point(-12, -1)
        Me.txtBefWord.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBefWord.Name = "txtBefWord"
        Me.txtBefWord.Options.HorizontalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Hidden
        Me.txtBefWord.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Hidden
        Me.txtBefWord.ReadOnly = True
        Me.txtBefWord.Size = New System.Drawing.Size(510, 19)
        Me.txtBefWord.TabIndex = 65
        '
        'lblBefWord
        '
        Me.lblBefWord.Appearance.BackColor = System.Drawing.Color.White
        Me.lblBefWord.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblBefWord.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblBefWord.Location = New System.Drawing.Point(-5, 0)
        Me.lblBefWord.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.lblBefWord.Name = "lblBefWord"
        Me.lblBefWord.Size = New System.Drawing.Size(25, 21)
        Me.lblBefWord.StyleController = Me.LayoutControl3
        Me.lblBefWord.TabIndex = 66
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl2.Location = New System.Drawing.Point(2, 112)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(40, 78)
        Me.LabelControl2.StyleController = Me.LayoutControl3
        Me.LabelControl2.TabIndex = 59
        Me.LabelControl2.Text = "도움말"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl4.Location = New System.Drawing.Point(2, 3)
        Me.LabelControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(40, 21)
        Me.LabelControl4.StyleController = Me.LayoutControl3
        Me.LabelControl4.TabIndex = 60
        Me.LabelControl4.Text = "바꿀말"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl1.Location = New System.Drawing.Point(2, 29)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 78)
        Me.LabelControl1.StyleController = Me.LayoutControl3
        Me.LabelControl1.TabIndex = 61
        Me.LabelControl1.Text = "추천말"
        '
        'GridControl4
        '
        Me.GridControl4.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel1.SetColumnSpan(Me.GridControl4, 2)
        Me.GridControl4.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl4.Location = New System.Drawing.Point(45, 25)
        Me.GridControl4.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.GridControl4.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl4.MainView = Me.GridView4
        Me.GridControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.GridControl4.Name = "GridControl4"
        Me.GridControl4.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRadioGroup1, Me.RepositoryItemRichTextEdit1})
        Me.GridControl4.Size = New System.Drawing.Size(500, 82)
        Me.GridControl4.TabIndex = 63
        Me.GridControl4.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView4})
        '
        'GridView4
        '
        Me.GridView4.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.Transparent
        Me.GridView4.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.GridView4.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridView4.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.GridView4.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.GridView4.Appearance.DetailTip.Options.UseFont = True
        Me.GridView4.Appearance.Empty.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.Empty.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.Empty.Options.UseBackColor = True
        Me.GridView4.Appearance.Empty.Options.UseFont = True
        Me.GridView4.Appearance.Empty.Options.UseForeColor = True
        Me.GridView4.Appearance.EvenRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.EvenRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView4.Appearance.EvenRow.Options.UseFont = True
        Me.GridView4.Appearance.EvenRow.Options.UseForeColor = True
        Me.GridView4.Appearance.FilterCloseButton.Options.UseFont = True
        Me.GridView4.Appearance.FilterPanel.Options.UseFont = True
        Me.GridView4.Appearance.FixedLine.Options.UseFont = True
        Me.GridView4.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.FocusedCell.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.FocusedCell.Options.UseBackColor = True
        Me.GridView4.Appearance.FocusedCell.Options.UseFont = True
        Me.GridView4.Appearance.FocusedCell.Options.UseForeColor = True
        Me.GridView4.Appearance.FocusedRow.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GridView4.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GridView4.Appearance.FocusedRow.Options.UseFont = True
        Me.GridView4.Appearance.FocusedRow.Options.UseForeColor = True
        Me.GridView4.Appearance.FooterPanel.Options.UseFont = True
        Me.GridView4.Appearance.GroupButton.Options.UseFont = True
        Me.GridView4.Appearance.GroupFooter.Options.UseFont = True
        Me.GridView4.Appearance.GroupPanel.Options.UseFont = True
        Me.GridView4.Appearance.GroupRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.GroupRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.GroupRow.Options.UseBackColor = True
        Me.GridView4.Appearance.GroupRow.Options.UseFont = True
        Me.GridView4.Appearance.GroupRow.Options.UseForeColor = True
        Me.GridView4.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.DodgerBlue
        Me.GridView4.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.GridView4.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.HideSelectionRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.GridView4.Appearance.HideSelectionRow.Options.UseFont = True
        Me.GridView4.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.GridView4.Appearance.HorzLine.Options.UseFont = True
        Me.GridView4.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.OddRow.BorderColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.OddRow.Options.UseBackColor = True
        Me.GridView4.Appearance.OddRow.Options.UseBorderColor = True
        Me.GridView4.Appearance.OddRow.Options.UseFont = True
        Me.GridView4.Appearance.Preview.Options.UseFont = True
        Me.GridView4.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.Row.Options.UseBackColor = True
        Me.GridView4.Appearance.Row.Options.UseFont = True
        Me.GridView4.Appearance.Row.Options.UseForeColor = True
        Me.GridView4.Appearance.RowSeparator.Options.UseFont = True
        Me.GridView4.Appearance.SelectedRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.SelectedRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.SelectedRow.Options.UseBackColor = True
        Me.GridView4.Appearance.SelectedRow.Options.UseFont = True
        Me.GridView4.Appearance.SelectedRow.Options.UseForeColor = True
        Me.GridView4.Appearance.TopNewRow.BackColor = System.Drawing.Color.White
        Me.GridView4.Appearance.TopNewRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.Appearance.TopNewRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.Appearance.TopNewRow.Options.UseBackColor = True
        Me.GridView4.Appearance.TopNewRow.Options.UseFont = True
        Me.GridView4.Appearance.TopNewRow.Options.UseForeColor = True
        Me.GridView4.Appearance.VertLine.Options.UseFont = True
        Me.GridView4.Appearance.ViewCaption.Options.UseFont = True
        Me.GridView4.AppearancePrint.EvenRow.BackColor = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.EvenRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.AppearancePrint.EvenRow.Options.UseBackColor = True
        Me.GridView4.AppearancePrint.EvenRow.Options.UseFont = True
        Me.GridView4.AppearancePrint.EvenRow.Options.UseForeColor = True
        Me.GridView4.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.GridView4.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.GridView4.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.GridView4.AppearancePrint.GroupRow.BackColor = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.GroupRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.AppearancePrint.GroupRow.Options.UseBackColor = True
        Me.GridView4.AppearancePrint.GroupRow.Options.UseFont = True
        Me.GridView4.AppearancePrint.GroupRow.Options.UseForeColor = True
        Me.GridView4.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.GridView4.AppearancePrint.Lines.Options.UseFont = True
        Me.GridView4.AppearancePrint.OddRow.BackColor = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.OddRow.BackColor2 = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.OddRow.ForeColor = System.Drawing.Color.Black
        Me.GridView4.AppearancePrint.OddRow.Options.UseBackColor = True
        Me.GridView4.AppearancePrint.OddRow.Options.UseFont = True
        Me.GridView4.AppearancePrint.OddRow.Options.UseForeColor = True
        Me.GridView4.AppearancePrint.Preview.Options.UseFont = True
        Me.GridView4.AppearancePrint.Row.BackColor = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.Row.BackColor2 = System.Drawing.Color.White
        Me.GridView4.AppearancePrint.Row.ForeColor = System.Drawing.Color.Black
        Me.GridView4.AppearancePrint.Row.Options.UseBackColor = True
        Me.GridView4.AppearancePrint.Row.Options.UseFont = True
        Me.GridView4.AppearancePrint.Row.Options.UseForeColor = True
        Me.GridView4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.GridView4.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn15, Me.GridColumn16, Me.GridColumn17, Me.GridColumn18, Me.GridColumn19, Me.GridColumn20, Me.GridColumn2, Me.GridColumn1})
        Me.GridView4.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView4.GridControl = Me.GridControl4
        Me.GridView4.Name = "GridView4"
        Me.GridView4.OptionsView.ShowColumnHeaders = False
        Me.GridView4.OptionsView.ShowGroupPanel = False
        Me.GridView4.OptionsView.ShowIndicator = False
        Me.GridView4.OptionsView.ShowVertLines = False
        Me.GridView4.PaintStyleName = "UltraFlat"
        Me.GridView4.ScrollStyle = DevExpress.XtraGrid.Views.Grid.ScrollStyleFlags.None
        Me.GridView4.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedCell
        '
        'GridColumn15
        '
        Me.GridColumn15.AppearanceCell.Options.UseFont = True
        Me.GridColumn15.Caption = "조문번호"
        Me.GridColumn15.FieldName = "ParentPartSymbol"
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.OptionsColumn.AllowEdit = False
        Me.GridColumn15.Width = 200
        '
        'GridColumn16
        '
        Me.GridColumn16.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.GridColumn16.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GridColumn16.AppearanceHeader.ForeColor = System.Drawing.Color.White
        Me.GridColumn16.AppearanceHeader.Options.UseBackColor = True
        Me.GridColumn16.AppearanceHeader.Options.UseFont = True
        Me.GridColumn16.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumn16.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn16.Caption = "바꿀 말"
        Me.GridColumn16.FieldName = "val1"
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.Width = 300
        '
        'GridColumn17
        '
        Me.GridColumn17.Caption = "추천 말"
        Me.GridColumn17.ColumnEdit = Me.RepositoryItemRadioGroup1
        Me.GridColumn17.FieldName = "refinetext"
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.OptionsColumn.AllowEdit = False
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Appearance.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "")})
        Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
        '
        'GridColumn18
        '
        Me.GridColumn18.Caption = "GridColumn8"
        Me.GridColumn18.FieldName = "cnt"
        Me.GridColumn18.Name = "GridColumn18"
        '
        'GridColumn19
        '
        Me.GridColumn19.Caption = "GridColumn12"
        Me.GridColumn19.FieldName = "Color"
        Me.GridColumn19.Name = "GridColumn19"
        '
        'GridColumn20
        '
        Me.GridColumn20.Caption = "GridColumn13"
        Me.GridColumn20.FieldName = "CellMergeIdx"
        Me.GridColumn20.Name = "GridColumn20"
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "GridColumn2"
        Me.GridColumn2.ColumnEdit = Me.RepositoryItemRadioGroup1
        Me.GridColumn2.FieldName = "Checked"
        Me.GridColumn2.MaxWidth = 20
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.GridColumn2.Width = 20
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "GridColumn1"
        Me.GridColumn1.ColumnEdit = Me.RepositoryItemRichTextEdit1
        Me.GridColumn1.FieldName = "AfterWord"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.AllowFocus = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.OptionsColumn.TabStop = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 945
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.HorizontalIndent = 1
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'txtHelpText
        '
        Me.txtHelpText.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtHelpText, 3)
        Me.txtHelpText.EditValue = ""
        Me.txtHelpText.Location = New System.Drawing.Point(45, 109)
        Me.txtHelpText.Margin = New System.Windows.Forms.Padding(0, 1, 2, 0)
        Me.txtHelpText.Name = "txtHelpText"
        Me.txtHelpText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(235, 236, 239)
        Me.txtHelpText.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtHelpText.Properties.Appearance.Options.UseBackColor = True
        Me.txtHelpText.Properties.Appearance.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("맑은 고딕", 10.0!)
        Me.txtHelpText.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtHelpText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtHelpText.Properties.NullValuePrompt = "바꿀 말 및 추천 말에 대한 도움말이 있을 경우 표시됩니다."
        Me.txtHelpText.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtHelpText.Properties.ReadOnly = True
        Me.txtHelpText.Size = New System.Drawing.Size(593, 81)
        Me.txtHelpText.StyleController = Me.LayoutControl3
        Me.txtHelpText.TabIndex = 62
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlRestore)
        Me.Panel2.Controls.Add(Me.LbtnRestoreWord)
        Me.Panel2.Controls.Add(Me.LbtnNext)
        Me.Panel2.Location = New System.Drawing.Point(550, 3)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(5, 0, 3, 3)
        Me.Panel2.Name = "Panel2"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel2, 3)
        Me.Panel2.Size = New System.Drawing.Size(87, 100)
        Me.Panel2.TabIndex = 68
        '
        'pnlRestore
        '
        Me.pnlRestore.Controls.Add(Me.LbtnReplaceWord)
        Me.pnlRestore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRestore.Location = New System.Drawing.Point(0, 25)
        Me.pnlRestore.Name = "pnlRestore"
        Me.pnlRestore.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.pnlRestore.Size = New System.Drawing.Size(87, 50)
        Me.pnlRestore.TabIndex = 67
        '
        'LbtnReplaceWord
        '
        Me.LbtnReplaceWord.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnReplaceWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnReplaceWord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LbtnReplaceWord.FlatAppearance.BorderSize = 2
        Me.LbtnReplaceWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnReplaceWord.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LbtnReplaceWord.Location = New System.Drawing.Point(0, 2)
        Me.LbtnReplaceWord.Margin = New System.Windows.Forms.Padding(0)
        Me.LbtnReplaceWord.Name = "LbtnReplaceWord"
        Me.LbtnReplaceWord.Size = New System.Drawing.Size(87, 46)
        Me.LbtnReplaceWord.TabIndex = 66
        Me.LbtnReplaceWord.Text = "바꾸기 ▶"
        Me.LbtnReplaceWord.UseVisualStyleBackColor = False
        '
        'LbtnRestoreWord
        '
        Me.LbtnRestoreWord.AutoSize = True
        Me.LbtnRestoreWord.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnRestoreWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnRestoreWord.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LbtnRestoreWord.FlatAppearance.BorderSize = 2
        Me.LbtnRestoreWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnRestoreWord.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LbtnRestoreWord.ForeColor = System.Drawing.Color.Red
        Me.LbtnRestoreWord.Location = New System.Drawing.Point(0, 75)
        Me.LbtnRestoreWord.Margin = New System.Windows.Forms.Padding(0)
        Me.LbtnRestoreWord.Name = "LbtnRestoreWord"
        Me.LbtnRestoreWord.Size = New System.Drawing.Size(87, 25)
        Me.LbtnRestoreWord.TabIndex = 65
        Me.LbtnRestoreWord.Text = "◀ 취소"
        Me.LbtnRestoreWord.UseVisualStyleBackColor = False
        '
        'LbtnNext
        '
        Me.LbtnNext.BackgroundImage = My.Resources.버튼1_기본
        Me.LbtnNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnNext.Dock = System.Windows.Forms.DockStyle.Top
        Me.LbtnNext.FlatAppearance.BorderSize = 2
        Me.LbtnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnNext.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LbtnNext.Location = New System.Drawing.Point(0, 0)
        Me.LbtnNext.Margin = New System.Windows.Forms.Padding(0)
        Me.LbtnNext.Name = "LbtnNext"
        Me.LbtnNext.Size = New System.Drawing.Size(87, 25)
        Me.LbtnNext.TabIndex = 68
        Me.LbtnNext.Text = "다음"
        Me.LbtnNext.UseVisualStyleBackColor = False
        '
        'uSubCheckSpaces
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.LayoutControl3)
        Me.DoubleBuffered = True
        Me.Name = "uSubCheckSpaces"
        Me.Padding = New System.Windows.Forms.Padding(2, 3, 2, 0)
        Me.Size = New System.Drawing.Size(646, 692)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboAppTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSearchWord.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHelpText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlRestore.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlRestore As System.Windows.Forms.Panel
End Class
