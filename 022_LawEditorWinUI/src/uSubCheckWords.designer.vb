Partial Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubCheckWords))
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.GridControl3 = New DevExpress.XtraGrid.GridControl()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridControl5 = New DevExpress.XtraGrid.GridControl()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtn6 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LbtnNextWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.CboAppTarget = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LawBtn7 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnReplaceWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.CboAppMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.CboSearchMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GridControl4 = New DevExpress.XtraGrid.GridControl()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox5 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox6 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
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
        Me.LayoutControlGroup12 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboAppTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.LayoutControlGroup12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LayoutControl3.Controls.Add(Me.GridControl3)
        Me.LayoutControl3.Controls.Add(Me.GridControl5)
        Me.LayoutControl3.Controls.Add(Me.LawBtn1)
        Me.LayoutControl3.Controls.Add(Me.LawBtn6)
        Me.LayoutControl3.Controls.Add(Me.LabelControl9)
        Me.LayoutControl3.Controls.Add(Me.LbtnNextWord)
        Me.LayoutControl3.Controls.Add(Me.LabelControl6)
        Me.LayoutControl3.Controls.Add(Me.CboAppTarget)
        Me.LayoutControl3.Controls.Add(Me.LawBtn7)
        Me.LayoutControl3.Controls.Add(Me.LbtnReplaceWord)
        Me.LayoutControl3.Controls.Add(Me.LabelControl7)
        Me.LayoutControl3.Controls.Add(Me.CboAppMethod)
        Me.LayoutControl3.Controls.Add(Me.LabelControl8)
        Me.LayoutControl3.Controls.Add(Me.CboSearchMethod)
        Me.LayoutControl3.Controls.Add(Me.GridControl4)
        Me.LayoutControl3.Controls.Add(Me.TxtSearchWord)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(792, 170, 613, 446)
        Me.LayoutControl3.Root = Me.LayoutControlGroup4
        Me.LayoutControl3.Size = New System.Drawing.Size(646, 692)
        Me.LayoutControl3.TabIndex = 56
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'GridControl3
        '
        Me.GridControl3.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl3.Location = New System.Drawing.Point(6, 73)
        Me.GridControl3.MainView = Me.GridView3
        Me.GridControl3.Name = "GridControl3"
        Me.GridControl3.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox3, Me.RepositoryItemComboBox4, Me.RepositoryItemMemoEdit1})
        Me.GridControl3.Size = New System.Drawing.Size(634, 480)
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
        Me.GridColumn10.AppearanceCell.ForeColor = System.Drawing.Color.Black
        Me.GridColumn10.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn10.Caption = "대상 용어"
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
        Me.GridColumn9.AppearanceCell.ForeColor = System.Drawing.Color.Black
        Me.GridColumn9.AppearanceCell.Options.UseFont = True
        Me.GridColumn9.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn9.AppearanceHeader.Options.UseFont = True
        Me.GridColumn9.Caption = "검토 및 추천 용어"
        Me.GridColumn9.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.GridColumn9.FieldName = "refinetext"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 2
        Me.GridColumn9.Width = 261
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemMemoEdit1.Appearance.Options.UseTextOptions = True
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.RepositoryItemMemoEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemMemoEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemMemoEdit1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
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
        Me.GridColumn21.Caption = "상태"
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
        Me.RepositoryItemComboBox3.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox4.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox4.AutoHeight = False
        SerializableAppearanceObject11.Options.UseFont = True
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject11, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'GridControl5
        '
        Me.GridControl5.Location = New System.Drawing.Point(535, 555)
        Me.GridControl5.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.GridControl5.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl5.MainView = Me.GridView5
        Me.GridControl5.Name = "GridControl5"
        Me.GridControl5.Size = New System.Drawing.Size(105, 20)
        Me.GridControl5.TabIndex = 58
        Me.GridControl5.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView5})
        '
        'GridView5
        '
        Me.GridView5.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.DodgerBlue
        Me.GridView5.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.GridView5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView5.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn22})
        Me.GridView5.GridControl = Me.GridControl5
        Me.GridView5.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        Me.GridView5.Name = "GridView5"
        Me.GridView5.OptionsView.ShowGroupPanel = False
        Me.GridView5.OptionsView.ShowIndicator = False
        Me.GridView5.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'GridColumn22
        '
        Me.GridColumn22.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.GridColumn22.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GridColumn22.AppearanceHeader.ForeColor = System.Drawing.Color.White
        Me.GridColumn22.AppearanceHeader.Options.UseBackColor = True
        Me.GridColumn22.AppearanceHeader.Options.UseFont = True
        Me.GridColumn22.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumn22.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn22.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn22.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.GridColumn22.Caption = "처리 작업"
        Me.GridColumn22.Name = "GridColumn22"
        Me.GridColumn22.OptionsFilter.AllowFilter = False
        Me.GridColumn22.Visible = True
        Me.GridColumn22.VisibleIndex = 0
        '
        'LawBtn1
        '
        Me.LawBtn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(535, 575)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(103, 31)
        Me.LawBtn1.TabIndex = 57
        Me.LawBtn1.Text = "◀ 이전  "
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'LawBtn6
        '
        Me.LawBtn6.BackgroundImage = CType(resources.GetObject("LawBtn6.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn6.FlatAppearance.BorderSize = 0
        Me.LawBtn6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LawBtn6.Location = New System.Drawing.Point(545, 36)
        Me.LawBtn6.Name = "LawBtn6"
        Me.LawBtn6.Size = New System.Drawing.Size(95, 24)
        Me.LawBtn6.TabIndex = 56
        Me.LawBtn6.Text = "검색"
        Me.LawBtn6.UseVisualStyleBackColor = True
        '
        'LabelControl9
        '
        Me.LabelControl9.Location = New System.Drawing.Point(218, 41)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(36, 15)
        Me.LabelControl9.StyleController = Me.LayoutControl3
        Me.LabelControl9.TabIndex = 54
        Me.LabelControl9.Text = "검색어"
        '
        'LbtnNextWord
        '
        Me.LbtnNextWord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbtnNextWord.BackgroundImage = CType(resources.GetObject("LbtnNextWord.BackgroundImage"), System.Drawing.Image)
        Me.LbtnNextWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnNextWord.FlatAppearance.BorderSize = 0
        Me.LbtnNextWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnNextWord.Location = New System.Drawing.Point(535, 648)
        Me.LbtnNextWord.Name = "LbtnNextWord"
        Me.LbtnNextWord.Size = New System.Drawing.Size(103, 31)
        Me.LbtnNextWord.TabIndex = 48
        Me.LbtnNextWord.Text = "그대로 유지 ▶"
        Me.LbtnNextWord.UseVisualStyleBackColor = True
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(11, 11)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(48, 15)
        Me.LabelControl6.StyleController = Me.LayoutControl3
        Me.LabelControl6.TabIndex = 47
        Me.LabelControl6.Text = "적용대상"
        '
        'CboAppTarget
        '
        Me.CboAppTarget.EditValue = ""
        Me.CboAppTarget.Location = New System.Drawing.Point(64, 6)
        Me.CboAppTarget.Name = "CboAppTarget"
        Me.CboAppTarget.Properties.AllowFocused = False
        Me.CboAppTarget.Properties.Appearance.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboAppTarget.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboAppTarget.Properties.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.CboAppTarget.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.CboAppTarget.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboAppTarget.Size = New System.Drawing.Size(139, 25)
        Me.CboAppTarget.StyleController = Me.LayoutControl3
        Me.CboAppTarget.TabIndex = 48
        '
        'LawBtn7
        '
        Me.LawBtn7.BackgroundImage = CType(resources.GetObject("LawBtn7.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn7.FlatAppearance.BorderSize = 0
        Me.LawBtn7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LawBtn7.Location = New System.Drawing.Point(545, 6)
        Me.LawBtn7.Name = "LawBtn7"
        Me.LawBtn7.Size = New System.Drawing.Size(95, 25)
        Me.LawBtn7.TabIndex = 55
        Me.LawBtn7.Text = "검토용어 추출"
        Me.LawBtn7.UseVisualStyleBackColor = True
        '
        'LbtnReplaceWord
        '
        Me.LbtnReplaceWord.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbtnReplaceWord.BackColor = System.Drawing.Color.Gray
        Me.LbtnReplaceWord.BackgroundImage = CType(resources.GetObject("LbtnReplaceWord.BackgroundImage"), System.Drawing.Image)
        Me.LbtnReplaceWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnReplaceWord.Enabled = False
        Me.LbtnReplaceWord.FlatAppearance.BorderSize = 0
        Me.LbtnReplaceWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnReplaceWord.Location = New System.Drawing.Point(535, 608)
        Me.LbtnReplaceWord.Name = "LbtnReplaceWord"
        Me.LbtnReplaceWord.Size = New System.Drawing.Size(103, 38)
        Me.LbtnReplaceWord.TabIndex = 47
        Me.LbtnReplaceWord.Text = "바꾸기"
        Me.LbtnReplaceWord.UseVisualStyleBackColor = False
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(218, 11)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(48, 15)
        Me.LabelControl7.StyleController = Me.LayoutControl3
        Me.LabelControl7.TabIndex = 49
        Me.LabelControl7.Text = "적용방법"
        '
        'CboAppMethod
        '
        Me.CboAppMethod.EditValue = ""
        Me.CboAppMethod.Location = New System.Drawing.Point(271, 6)
        Me.CboAppMethod.Name = "CboAppMethod"
        Me.CboAppMethod.Properties.AllowFocused = False
        Me.CboAppMethod.Properties.Appearance.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboAppMethod.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboAppMethod.Properties.AutoHeight = False
        SerializableAppearanceObject3.Options.UseFont = True
        Me.CboAppMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.CboAppMethod.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboAppMethod.Size = New System.Drawing.Size(172, 25)
        Me.CboAppMethod.StyleController = Me.LayoutControl3
        Me.CboAppMethod.TabIndex = 51
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(11, 41)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(48, 15)
        Me.LabelControl8.StyleController = Me.LayoutControl3
        Me.LabelControl8.TabIndex = 51
        Me.LabelControl8.Text = "검색대상"
        '
        'CboSearchMethod
        '
        Me.CboSearchMethod.EditValue = ""
        Me.CboSearchMethod.Location = New System.Drawing.Point(64, 36)
        Me.CboSearchMethod.Name = "CboSearchMethod"
        Me.CboSearchMethod.Properties.AllowFocused = False
        Me.CboSearchMethod.Properties.Appearance.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboSearchMethod.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboSearchMethod.Properties.AutoHeight = False
        SerializableAppearanceObject4.Options.UseFont = True
        Me.CboSearchMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.CboSearchMethod.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboSearchMethod.Size = New System.Drawing.Size(139, 25)
        Me.CboSearchMethod.StyleController = Me.LayoutControl3
        Me.CboSearchMethod.TabIndex = 52
        '
        'GridControl4
        '
        Me.GridControl4.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl4.Location = New System.Drawing.Point(6, 555)
        Me.GridControl4.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.GridControl4.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl4.MainView = Me.GridView4
        Me.GridControl4.Name = "GridControl4"
        Me.GridControl4.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox5, Me.RepositoryItemComboBox6, Me.RepositoryItemRadioGroup1})
        Me.GridControl4.Size = New System.Drawing.Size(529, 126)
        Me.GridControl4.TabIndex = 46
        Me.GridControl4.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView4})
        '
        'GridView4
        '
        Me.GridView4.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.Transparent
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
        Me.GridView4.Appearance.FocusedRow.BackColor = System.Drawing.Color.White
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
        Me.GridView4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView4.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn15, Me.GridColumn16, Me.GridColumn17, Me.GridColumn18, Me.GridColumn19, Me.GridColumn20})
        Me.GridView4.GridControl = Me.GridControl4
        Me.GridView4.Name = "GridView4"
        Me.GridView4.OptionsView.ShowGroupPanel = False
        Me.GridView4.OptionsView.ShowIndicator = False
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
        Me.GridColumn16.Caption = "대상 용어"
        Me.GridColumn16.FieldName = "val1"
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.Visible = True
        Me.GridColumn16.VisibleIndex = 0
        Me.GridColumn16.Width = 300
        '
        'GridColumn17
        '
        Me.GridColumn17.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.GridColumn17.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GridColumn17.AppearanceHeader.ForeColor = System.Drawing.Color.White
        Me.GridColumn17.AppearanceHeader.Options.UseBackColor = True
        Me.GridColumn17.AppearanceHeader.Options.UseFont = True
        Me.GridColumn17.AppearanceHeader.Options.UseForeColor = True
        Me.GridColumn17.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn17.Caption = "검토 및 추천 용어"
        Me.GridColumn17.ColumnEdit = Me.RepositoryItemRadioGroup1
        Me.GridColumn17.FieldName = "refinetext"
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.Visible = True
        Me.GridColumn17.VisibleIndex = 1
        Me.GridColumn17.Width = 382
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Appearance.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceReadOnly.Options.UseFont = True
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
        'RepositoryItemComboBox5
        '
        Me.RepositoryItemComboBox5.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox5.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox5.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox5.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox5.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox5.AutoHeight = False
        SerializableAppearanceObject5.Options.UseFont = True
        Me.RepositoryItemComboBox5.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox5.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.RepositoryItemComboBox5.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemComboBox5.Name = "RepositoryItemComboBox5"
        Me.RepositoryItemComboBox5.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBox6
        '
        Me.RepositoryItemComboBox6.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox6.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox6.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox6.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox6.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox6.AutoHeight = False
        SerializableAppearanceObject6.Options.UseFont = True
        Me.RepositoryItemComboBox6.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox6.Name = "RepositoryItemComboBox6"
        '
        'TxtSearchWord
        '
        Me.TxtSearchWord.Location = New System.Drawing.Point(271, 36)
        Me.TxtSearchWord.Name = "TxtSearchWord"
        Me.TxtSearchWord.Properties.Appearance.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtSearchWord.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtSearchWord.Properties.AutoHeight = False
        Me.TxtSearchWord.Size = New System.Drawing.Size(264, 25)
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
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup10, Me.LayoutControlGroup11, Me.LayoutControlGroup12})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(646, 692)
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
        Me.LayoutControlGroup10.Size = New System.Drawing.Size(636, 67)
        Me.LayoutControlGroup10.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup10.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup10.TextVisible = False
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem16.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(197, 0)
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
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(58, 25)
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
        Me.LayoutControlItem1.Location = New System.Drawing.Point(58, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem10"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(139, 25)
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
        Me.LayoutControlItem8.Location = New System.Drawing.Point(207, 0)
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
        Me.LayoutControlItem12.Location = New System.Drawing.Point(265, 0)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(172, 25)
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
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(58, 25)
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
        Me.LayoutControlItem14.Location = New System.Drawing.Point(58, 30)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(139, 25)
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
        Me.LayoutControlItem15.Location = New System.Drawing.Point(265, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(264, 25)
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
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(197, 30)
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
        Me.LayoutControlItem26.Location = New System.Drawing.Point(207, 30)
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
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(437, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(102, 25)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem12.CustomizationFormText = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(529, 30)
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
        Me.LayoutControlItem16.Control = Me.LawBtn7
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(539, 0)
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
        Me.LayoutControlItem19.Control = Me.LawBtn6
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(539, 30)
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
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(634, 10)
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
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(634, 5)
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
        Me.LayoutControlGroup11.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.LayoutControlGroup11.Location = New System.Drawing.Point(0, 67)
        Me.LayoutControlGroup11.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup11.Size = New System.Drawing.Size(636, 482)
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
        Me.LayoutControlItem2.Size = New System.Drawing.Size(634, 480)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlGroup12
        '
        Me.LayoutControlGroup12.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup12.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup12.CustomizationFormText = "LayoutControlGroup8"
        Me.LayoutControlGroup12.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem20, Me.LayoutControlItem22, Me.LayoutControlItem23, Me.LayoutControlItem21, Me.LayoutControlItem25})
        Me.LayoutControlGroup12.Location = New System.Drawing.Point(0, 549)
        Me.LayoutControlGroup12.Name = "LayoutControlGroup8"
        Me.LayoutControlGroup12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 5)
        Me.LayoutControlGroup12.Size = New System.Drawing.Size(636, 133)
        Me.LayoutControlGroup12.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup12.Text = "LayoutControlGroup8"
        Me.LayoutControlGroup12.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.GridControl4
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem20.Size = New System.Drawing.Size(529, 126)
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem22.Control = Me.LbtnReplaceWord
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(529, 53)
        Me.LayoutControlItem22.MaxSize = New System.Drawing.Size(105, 40)
        Me.LayoutControlItem22.MinSize = New System.Drawing.Size(105, 40)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem22.Size = New System.Drawing.Size(105, 40)
        Me.LayoutControlItem22.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem22.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 2, 0, 2)
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem23.Control = Me.LbtnNextWord
        Me.LayoutControlItem23.CustomizationFormText = "LayoutControlItem23"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(529, 93)
        Me.LayoutControlItem23.MaxSize = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem23.MinSize = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem23.Size = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem23.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem23.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 2, 0, 2)
        Me.LayoutControlItem23.Text = "LayoutControlItem23"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem21.Control = Me.LawBtn1
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(529, 20)
        Me.LayoutControlItem21.MaxSize = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem21.MinSize = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem21.Size = New System.Drawing.Size(105, 33)
        Me.LayoutControlItem21.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem21.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 2, 0, 2)
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.GridControl5
        Me.LayoutControlItem25.CustomizationFormText = "LayoutControlItem25"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(529, 0)
        Me.LayoutControlItem25.MaxSize = New System.Drawing.Size(105, 20)
        Me.LayoutControlItem25.MinSize = New System.Drawing.Size(105, 20)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem25.Size = New System.Drawing.Size(105, 20)
        Me.LayoutControlItem25.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem25.Text = "LayoutControlItem25"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem25.TextToControlDistance = 0
        Me.LayoutControlItem25.TextVisible = False
        '
        'uSubCheckWords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl3)
        Me.Name = "uSubCheckWords"
        Me.Size = New System.Drawing.Size(646, 692)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboAppTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.LayoutControlGroup12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
