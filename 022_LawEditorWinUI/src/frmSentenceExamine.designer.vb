Partial Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSentenceExamine))
        Me.GroupControl15 = New DevExpress.XtraEditors.GroupControl
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.GroupControl16 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl
        Me.chkRevCommand1 = New System.Windows.Forms.CheckBox
        Me.LbtnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnChange = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnContinue = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnNext = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnAllChange = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnStart = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl
        Me.MemoEdit2 = New DevExpress.XtraEditors.MemoEdit
        Me.GroupControl12 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl11 = New DevExpress.XtraEditors.GroupControl
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.TxtSearchWord = New DevExpress.XtraEditors.TextEdit
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl
        Me.GridControl5 = New DevExpress.XtraGrid.GridControl
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LawBtn3 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtn2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl
        Me.LbtnNextWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        Me.CboAppTarget = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnReplaceWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl
        Me.CboAppMethod = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl
        Me.CboSearchMethod = New DevExpress.XtraEditors.ComboBoxEdit
        Me.GridControl4 = New DevExpress.XtraGrid.GridControl
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemComboBox5 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox6 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.GridControl3 = New DevExpress.XtraGrid.GridControl
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem21 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem22 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem18 = New DevExpress.XtraLayout.EmptySpaceItem
        CType(Me.GroupControl15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl15.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl16.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl9.SuspendLayout()
        CType(Me.MemoEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl12.SuspendLayout()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl11.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl10.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSearchWord.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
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
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl15
        '
        Me.GroupControl15.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.GroupControl15.Appearance.Options.UseBackColor = True
        Me.GroupControl15.Appearance.Options.UseFont = True
        Me.GroupControl15.AppearanceCaption.Options.UseFont = True
        Me.GroupControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl15.Controls.Add(Me.PanelControl3)
        Me.GroupControl15.Controls.Add(Me.GroupControl16)
        Me.GroupControl15.Controls.Add(Me.PanelControl4)
        Me.GroupControl15.Location = New System.Drawing.Point(1, 29)
        Me.GroupControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl15.Name = "GroupControl15"
        Me.GroupControl15.ShowCaption = False
        Me.GroupControl15.Size = New System.Drawing.Size(488, 197)
        Me.GroupControl15.TabIndex = 40
        Me.GroupControl15.Text = "GroupControl15"
        '
        'PanelControl3
        '
        Me.PanelControl3.Appearance.Options.UseFont = True
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Controls.Add(Me.GridControl2)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl3.Location = New System.Drawing.Point(0, 26)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(488, 140)
        Me.PanelControl3.TabIndex = 38
        '
        'GridControl2
        '
        Me.GridControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl2.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl2.Location = New System.Drawing.Point(0, 0)
        Me.GridControl2.MainView = Me.GridView2
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemComboBox2})
        Me.GridControl2.Size = New System.Drawing.Size(488, 140)
        Me.GridControl2.TabIndex = 7
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn3, Me.GridColumn2, Me.GridColumn5, Me.GridColumn7, Me.GridColumn6, Me.GridColumn8})
        Me.GridView2.GridControl = Me.GridControl2
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ShowIndicator = False
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "번호"
        Me.GridColumn3.FieldName = "CntColunm"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 65
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "검토용어"
        Me.GridColumn2.FieldName = "val1"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 214
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "대상조문"
        Me.GridColumn5.FieldName = "ParentPartSymbol"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 290
        '
        'GridColumn7
        '
        Me.GridColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn7.Caption = "용어개수"
        Me.GridColumn7.FieldName = "TotalCnt"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.FixedWidth = True
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 3
        Me.GridColumn7.Width = 89
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "순화용어"
        Me.GridColumn6.ColumnEdit = Me.RepositoryItemComboBox1
        Me.GridColumn6.FieldName = "refinetext"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 4
        Me.GridColumn6.Width = 436
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox1.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox1.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox1.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.RepositoryItemComboBox1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "GridColumn8"
        Me.GridColumn8.FieldName = "cnt"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.Appearance.Options.UseFont = True
        Me.RepositoryItemComboBox2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemComboBox2.AppearanceDropDown.Options.UseFont = True
        Me.RepositoryItemComboBox2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemComboBox2.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemComboBox2.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'GroupControl16
        '
        Me.GroupControl16.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl16.Appearance.Options.UseBackColor = True
        Me.GroupControl16.Appearance.Options.UseFont = True
        Me.GroupControl16.AppearanceCaption.Options.UseFont = True
        Me.GroupControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl16.Controls.Add(Me.LabelControl2)
        Me.GroupControl16.Controls.Add(Me.LabelControl1)
        Me.GroupControl16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl16.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl16.Name = "GroupControl16"
        Me.GroupControl16.ShowCaption = False
        Me.GroupControl16.Size = New System.Drawing.Size(488, 26)
        Me.GroupControl16.TabIndex = 36
        Me.GroupControl16.Text = "GroupControl16"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(109, 7)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(24, 12)
        Me.LabelControl2.TabIndex = 16
        Me.LabelControl2.Text = "00건"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(84, 12)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "▶정비필요용어"
        '
        'PanelControl4
        '
        Me.PanelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl4.Appearance.Options.UseBackColor = True
        Me.PanelControl4.Appearance.Options.UseFont = True
        Me.PanelControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl4.Controls.Add(Me.chkRevCommand1)
        Me.PanelControl4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl4.Location = New System.Drawing.Point(0, 166)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(488, 31)
        Me.PanelControl4.TabIndex = 39
        '
        'chkRevCommand1
        '
        Me.chkRevCommand1.AutoSize = True
        Me.chkRevCommand1.Location = New System.Drawing.Point(8, 5)
        Me.chkRevCommand1.Name = "chkRevCommand1"
        Me.chkRevCommand1.Size = New System.Drawing.Size(134, 18)
        Me.chkRevCommand1.TabIndex = 37
        Me.chkRevCommand1.Text = "개정된 조문에서만 검색"
        Me.chkRevCommand1.UseVisualStyleBackColor = True
        '
        'LbtnClose
        '
        Me.LbtnClose.BackgroundImage = CType(resources.GetObject("LbtnClose.BackgroundImage"), System.Drawing.Image)
        Me.LbtnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnClose.FlatAppearance.BorderSize = 0
        Me.LbtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnClose.Location = New System.Drawing.Point(491, 191)
        Me.LbtnClose.Name = "LbtnClose"
        Me.LbtnClose.Size = New System.Drawing.Size(90, 25)
        Me.LbtnClose.TabIndex = 48
        Me.LbtnClose.Text = "닫기"
        Me.LbtnClose.UseVisualStyleBackColor = True
        '
        'LbtnChange
        '
        Me.LbtnChange.BackgroundImage = CType(resources.GetObject("LbtnChange.BackgroundImage"), System.Drawing.Image)
        Me.LbtnChange.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnChange.FlatAppearance.BorderSize = 0
        Me.LbtnChange.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnChange.Location = New System.Drawing.Point(491, 121)
        Me.LbtnChange.Name = "LbtnChange"
        Me.LbtnChange.Size = New System.Drawing.Size(90, 25)
        Me.LbtnChange.TabIndex = 46
        Me.LbtnChange.Text = "바꾸기"
        Me.LbtnChange.UseVisualStyleBackColor = True
        '
        'LbtnContinue
        '
        Me.LbtnContinue.BackgroundImage = CType(resources.GetObject("LbtnContinue.BackgroundImage"), System.Drawing.Image)
        Me.LbtnContinue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnContinue.FlatAppearance.BorderSize = 0
        Me.LbtnContinue.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnContinue.Location = New System.Drawing.Point(491, 51)
        Me.LbtnContinue.Name = "LbtnContinue"
        Me.LbtnContinue.Size = New System.Drawing.Size(90, 25)
        Me.LbtnContinue.TabIndex = 44
        Me.LbtnContinue.Text = "지나감"
        Me.LbtnContinue.UseVisualStyleBackColor = True
        '
        'LbtnNext
        '
        Me.LbtnNext.BackgroundImage = CType(resources.GetObject("LbtnNext.BackgroundImage"), System.Drawing.Image)
        Me.LbtnNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnNext.FlatAppearance.BorderSize = 0
        Me.LbtnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnNext.Location = New System.Drawing.Point(491, 86)
        Me.LbtnNext.Name = "LbtnNext"
        Me.LbtnNext.Size = New System.Drawing.Size(90, 25)
        Me.LbtnNext.TabIndex = 45
        Me.LbtnNext.Text = "다음용어"
        Me.LbtnNext.UseVisualStyleBackColor = True
        '
        'LbtnAllChange
        '
        Me.LbtnAllChange.BackgroundImage = CType(resources.GetObject("LbtnAllChange.BackgroundImage"), System.Drawing.Image)
        Me.LbtnAllChange.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnAllChange.FlatAppearance.BorderSize = 0
        Me.LbtnAllChange.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnAllChange.Location = New System.Drawing.Point(491, 156)
        Me.LbtnAllChange.Name = "LbtnAllChange"
        Me.LbtnAllChange.Size = New System.Drawing.Size(90, 25)
        Me.LbtnAllChange.TabIndex = 47
        Me.LbtnAllChange.Text = "모두바꾸기"
        Me.LbtnAllChange.UseVisualStyleBackColor = True
        '
        'LbtnStart
        '
        Me.LbtnStart.BackgroundImage = CType(resources.GetObject("LbtnStart.BackgroundImage"), System.Drawing.Image)
        Me.LbtnStart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnStart.FlatAppearance.BorderSize = 0
        Me.LbtnStart.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnStart.Location = New System.Drawing.Point(489, 1)
        Me.LbtnStart.Name = "LbtnStart"
        Me.LbtnStart.Size = New System.Drawing.Size(92, 26)
        Me.LbtnStart.TabIndex = 0
        Me.LbtnStart.Text = "검토용어추출"
        Me.LbtnStart.UseVisualStyleBackColor = True
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Appearance.Options.UseFont = True
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.GroupControl9)
        Me.GroupControl1.Controls.Add(Me.GroupControl6)
        Me.GroupControl1.Controls.Add(Me.GroupControl11)
        Me.GroupControl1.Location = New System.Drawing.Point(1078, 581)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(100, 178)
        Me.GroupControl1.TabIndex = 40
        Me.GroupControl1.Text = "GroupControl1"
        Me.GroupControl1.Visible = False
        '
        'GroupControl9
        '
        Me.GroupControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl9.Appearance.Options.UseBackColor = True
        Me.GroupControl9.Appearance.Options.UseFont = True
        Me.GroupControl9.AppearanceCaption.Options.UseFont = True
        Me.GroupControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl9.Controls.Add(Me.MemoEdit2)
        Me.GroupControl9.Controls.Add(Me.GroupControl12)
        Me.GroupControl9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl9.Location = New System.Drawing.Point(5, 393)
        Me.GroupControl9.Name = "GroupControl9"
        Me.GroupControl9.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl9.ShowCaption = False
        Me.GroupControl9.Size = New System.Drawing.Size(90, 57)
        Me.GroupControl9.TabIndex = 43
        Me.GroupControl9.Text = "GroupControl9"
        Me.GroupControl9.Visible = False
        '
        'MemoEdit2
        '
        Me.MemoEdit2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoEdit2.Location = New System.Drawing.Point(5, 29)
        Me.MemoEdit2.Name = "MemoEdit2"
        Me.MemoEdit2.Properties.Appearance.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceDisabled.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceFocused.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.MemoEdit2.Properties.ReadOnly = True
        Me.MemoEdit2.Size = New System.Drawing.Size(80, 23)
        Me.MemoEdit2.TabIndex = 44
        '
        'GroupControl12
        '
        Me.GroupControl12.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl12.Appearance.Options.UseBackColor = True
        Me.GroupControl12.Appearance.Options.UseFont = True
        Me.GroupControl12.AppearanceCaption.Options.UseFont = True
        Me.GroupControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl12.Controls.Add(Me.LabelControl5)
        Me.GroupControl12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl12.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl12.Name = "GroupControl12"
        Me.GroupControl12.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl12.ShowCaption = False
        Me.GroupControl12.Size = New System.Drawing.Size(80, 24)
        Me.GroupControl12.TabIndex = 43
        Me.GroupControl12.Text = "GroupControl12"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Location = New System.Drawing.Point(8, 8)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(60, 12)
        Me.LabelControl5.TabIndex = 17
        Me.LabelControl5.Text = "▶대상조문"
        '
        'GroupControl6
        '
        Me.GroupControl6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl6.Appearance.Options.UseBackColor = True
        Me.GroupControl6.Appearance.Options.UseFont = True
        Me.GroupControl6.AppearanceCaption.Options.UseFont = True
        Me.GroupControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl6.Controls.Add(Me.MemoEdit1)
        Me.GroupControl6.Controls.Add(Me.GroupControl7)
        Me.GroupControl6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl6.Location = New System.Drawing.Point(5, 181)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl6.ShowCaption = False
        Me.GroupControl6.Size = New System.Drawing.Size(90, 212)
        Me.GroupControl6.TabIndex = 41
        Me.GroupControl6.Text = "GroupControl6"
        Me.GroupControl6.Visible = False
        '
        'MemoEdit1
        '
        Me.MemoEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoEdit1.Location = New System.Drawing.Point(5, 29)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Properties.Appearance.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceDisabled.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceFocused.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.MemoEdit1.Properties.ReadOnly = True
        Me.MemoEdit1.Size = New System.Drawing.Size(80, 178)
        Me.MemoEdit1.TabIndex = 43
        '
        'GroupControl7
        '
        Me.GroupControl7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl7.Appearance.Options.UseBackColor = True
        Me.GroupControl7.Appearance.Options.UseFont = True
        Me.GroupControl7.AppearanceCaption.Options.UseFont = True
        Me.GroupControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl7.Controls.Add(Me.LabelControl3)
        Me.GroupControl7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl7.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl7.ShowCaption = False
        Me.GroupControl7.Size = New System.Drawing.Size(80, 24)
        Me.GroupControl7.TabIndex = 42
        Me.GroupControl7.Text = "GroupControl7"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(8, 8)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(60, 12)
        Me.LabelControl3.TabIndex = 17
        Me.LabelControl3.Text = "▶용어설명"
        '
        'GroupControl11
        '
        Me.GroupControl11.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl11.Appearance.Options.UseBackColor = True
        Me.GroupControl11.Appearance.Options.UseFont = True
        Me.GroupControl11.AppearanceCaption.Options.UseFont = True
        Me.GroupControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl11.Controls.Add(Me.GridControl1)
        Me.GroupControl11.Controls.Add(Me.GroupControl10)
        Me.GroupControl11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl11.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl11.Name = "GroupControl11"
        Me.GroupControl11.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl11.ShowCaption = False
        Me.GroupControl11.Size = New System.Drawing.Size(90, 176)
        Me.GroupControl11.TabIndex = 43
        Me.GroupControl11.Text = "GroupControl11"
        Me.GroupControl11.Visible = False
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl1.Location = New System.Drawing.Point(5, 29)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(80, 142)
        Me.GridControl1.TabIndex = 44
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn4, Me.GridColumn1})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowColumnHeaders = False
        Me.GridView1.OptionsView.ShowIndicator = False
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.Caption = "번호"
        Me.GridColumn4.FieldName = "Cnt"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 35
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "대상조문"
        Me.GridColumn1.FieldName = "refinetext"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 404
        '
        'GroupControl10
        '
        Me.GroupControl10.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl10.Appearance.Options.UseBackColor = True
        Me.GroupControl10.Appearance.Options.UseFont = True
        Me.GroupControl10.AppearanceCaption.Options.UseFont = True
        Me.GroupControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl10.Controls.Add(Me.LabelControl4)
        Me.GroupControl10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl10.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl10.Name = "GroupControl10"
        Me.GroupControl10.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl10.ShowCaption = False
        Me.GroupControl10.Size = New System.Drawing.Size(80, 24)
        Me.GroupControl10.TabIndex = 43
        Me.GroupControl10.Text = "GroupControl10"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
