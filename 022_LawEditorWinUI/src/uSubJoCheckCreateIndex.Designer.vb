Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Win
Imports DevExpress.Utils.Menu

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.FrameWork.Com.ProcessModule
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraRichEdit.API.Native.Implementation
Imports LawEditor.FrameWork.DocDataAccess
Partial Public Class uSubJoCheckCreateIndex
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubJoCheckCreateIndex))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.btn_parseDocs = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_sampleContents = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.grd_resultJoList = New DevExpress.XtraGrid.GridControl
        Me.gv_resultJoList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_no = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_step1Desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_step2Desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_step3Desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_step4Desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_step5Desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_stepCd = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txt_retriveText = New DevExpress.XtraEditors.TextEdit
        Me.cb_step4th = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_step2nd = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_step3rd = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btn_search = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.pnl_parseDocs = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup9 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl
        Me.LawBtn2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_applyToModfied = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.joContHwpCtrl_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cb_sampleContents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_resultJoList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_resultJoList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_retriveText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_step4th.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_step2nd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_step3rd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_parseDocs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.LayoutControl2)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(698, 839)
        Me.PanelControl1.TabIndex = 5
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.SplitContainerControl1)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup6
        Me.LayoutControl2.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControl2.TabIndex = 22
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.SplitContainerControl1.Appearance.Options.UseBackColor = True
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        Me.SplitContainerControl1.Padding = New System.Windows.Forms.Padding(5)
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.AutoScroll = True
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.LayoutControl1)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.AutoScroll = True
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.LayoutControl3)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(698, 839)
        Me.SplitContainerControl1.SplitterPosition = 341
        Me.SplitContainerControl1.TabIndex = 4
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.btn_parseDocs)
        Me.LayoutControl1.Controls.Add(Me.cb_sampleContents)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.grd_resultJoList)
        Me.LayoutControl1.Controls.Add(Me.txt_retriveText)
        Me.LayoutControl1.Controls.Add(Me.cb_step4th)
        Me.LayoutControl1.Controls.Add(Me.cb_step2nd)
        Me.LayoutControl1.Controls.Add(Me.cb_step3rd)
        Me.LayoutControl1.Controls.Add(Me.btn_search)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(5)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(240, 552, 837, 526)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(688, 341)
        Me.LayoutControl1.TabIndex = 21
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_parseDocs
        '
        Me.btn_parseDocs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_parseDocs.BackgroundImage = CType(resources.GetObject("btn_parseDocs.BackgroundImage"), System.Drawing.Image)
        Me.btn_parseDocs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_parseDocs.FlatAppearance.BorderSize = 0
        Me.btn_parseDocs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_parseDocs.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_parseDocs.Location = New System.Drawing.Point(617, 310)
        Me.btn_parseDocs.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_parseDocs.Name = "btn_parseDocs"
        Me.btn_parseDocs.Size = New System.Drawing.Size(70, 30)
        Me.btn_parseDocs.TabIndex = 28
        Me.btn_parseDocs.Text = "문서분석"
        Me.btn_parseDocs.UseVisualStyleBackColor = True
        Me.btn_parseDocs.Visible = False
        '
        'cb_sampleContents
        '
        Me.cb_sampleContents.Location = New System.Drawing.Point(141, 310)
        Me.cb_sampleContents.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_sampleContents.Name = "cb_sampleContents"
        Me.cb_sampleContents.Properties.Appearance.Options.UseFont = True
        Me.cb_sampleContents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_sampleContents.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_sampleContents.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_sampleContents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_sampleContents.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cb_sampleContents.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_sampleContents.Properties.DropDownRows = 20
        Me.cb_sampleContents.Properties.NullValuePrompt = "입법례 항목을 선택하세요"
        Me.cb_sampleContents.Properties.NullValuePromptShowForEmptyValue = True
        Me.cb_sampleContents.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_sampleContents.Size = New System.Drawing.Size(476, 30)
        Me.cb_sampleContents.StyleController = Me.LayoutControl1
        Me.cb_sampleContents.TabIndex = 29
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl1.Location = New System.Drawing.Point(6, 310)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(130, 30)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 25
        Me.LabelControl1.Text = "입법례 또는 표준문장"
        '
        'grd_resultJoList
        '
        Me.grd_resultJoList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.grd_resultJoList.Location = New System.Drawing.Point(1, 70)
        Me.grd_resultJoList.MainView = Me.gv_resultJoList
        Me.grd_resultJoList.Name = "grd_resultJoList"
        Me.grd_resultJoList.Size = New System.Drawing.Size(686, 240)
        Me.grd_resultJoList.TabIndex = 18
        Me.grd_resultJoList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_resultJoList})
        '
        'gv_resultJoList
        '
        Me.gv_resultJoList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_no, Me.col_step1Desc, Me.col_step2Desc, Me.col_step3Desc, Me.col_step4Desc, Me.col_step5Desc, Me.col_stepCd})
        Me.gv_resultJoList.GridControl = Me.grd_resultJoList
        Me.gv_resultJoList.Name = "gv_resultJoList"
        '
        'col_no
        '
        Me.col_no.AppearanceCell.Options.UseTextOptions = True
        Me.col_no.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_no.AppearanceHeader.Options.UseTextOptions = True
        Me.col_no.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_no.Caption = "순서"
        Me.col_no.FieldName = "col_no"
        Me.col_no.Name = "col_no"
        Me.col_no.OptionsColumn.AllowEdit = False
        Me.col_no.OptionsColumn.ReadOnly = True
        Me.col_no.Visible = True
        Me.col_no.VisibleIndex = 0
        Me.col_no.Width = 50
        '
        'col_step1Desc
        '
        Me.col_step1Desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_step1Desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_step1Desc.Caption = "편"
        Me.col_step1Desc.FieldName = "col_step1Desc"
        Me.col_step1Desc.Name = "col_step1Desc"
        Me.col_step1Desc.OptionsColumn.AllowEdit = False
        Me.col_step1Desc.Width = 100
        '
        'col_step2Desc
        '
        Me.col_step2Desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_step2Desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_step2Desc.Caption = "장"
        Me.col_step2Desc.FieldName = "col_step2Desc"
        Me.col_step2Desc.Name = "col_step2Desc"
        Me.col_step2Desc.OptionsColumn.AllowEdit = False
        Me.col_step2Desc.Visible = True
        Me.col_step2Desc.VisibleIndex = 1
        Me.col_step2Desc.Width = 79
        '
        'col_step3Desc
        '
        Me.col_step3Desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_step3Desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_step3Desc.Caption = "조"
        Me.col_step3Desc.FieldName = "col_step3Desc"
        Me.col_step3Desc.Name = "col_step3Desc"
        Me.col_step3Desc.OptionsColumn.AllowEdit = False
        Me.col_step3Desc.Visible = True
        Me.col_step3Desc.VisibleIndex = 2
        Me.col_step3Desc.Width = 139
        '
        'col_step4Desc
        '
        Me.col_step4Desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_step4Desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_step4Desc.Caption = "주제"
        Me.col_step4Desc.FieldName = "col_step4Desc"
        Me.col_step4Desc.Name = "col_step4Desc"
        Me.col_step4Desc.OptionsColumn.AllowEdit = False
        Me.col_step4Desc.Visible = True
        Me.col_step4Desc.VisibleIndex = 3
        Me.col_step4Desc.Width = 166
        '
        'col_step5Desc
        '
        Me.col_step5Desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_step5Desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_step5Desc.Caption = "세부내용"
        Me.col_step5Desc.FieldName = "col_step5Desc"
        Me.col_step5Desc.Name = "col_step5Desc"
        Me.col_step5Desc.OptionsColumn.AllowEdit = False
        Me.col_step5Desc.Visible = True
        Me.col_step5Desc.VisibleIndex = 4
        Me.col_step5Desc.Width = 180
        '
        'col_stepCd
        '
        Me.col_stepCd.AppearanceHeader.Options.UseTextOptions = True
        Me.col_stepCd.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_stepCd.Caption = "Step 코드"
        Me.col_stepCd.FieldName = "col_stepCd"
        Me.col_stepCd.Name = "col_stepCd"
        Me.col_stepCd.OptionsColumn.AllowEdit = False
        Me.col_stepCd.Width = 135
        '
        'txt_retriveText
        '
        Me.txt_retriveText.Location = New System.Drawing.Point(3, 30)
        Me.txt_retriveText.Name = "txt_retriveText"
        Me.txt_retriveText.Properties.Appearance.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_retriveText.Properties.AutoHeight = False
        Me.txt_retriveText.Properties.NullValuePrompt = "검색 내용를 입력하세요"
        Me.txt_retriveText.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_retriveText.Size = New System.Drawing.Size(595, 26)
        Me.txt_retriveText.StyleController = Me.LayoutControl1
        Me.txt_retriveText.TabIndex = 0
        '
        'cb_step4th
        '
        Me.cb_step4th.Location = New System.Drawing.Point(423, 3)
        Me.cb_step4th.Name = "cb_step4th"
        Me.cb_step4th.Properties.Appearance.Options.UseFont = True
        Me.cb_step4th.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_step4th.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_step4th.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_step4th.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_step4th.Properties.AutoHeight = False
        SerializableAppearanceObject3.Options.UseFont = True
        Me.cb_step4th.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.cb_step4th.Properties.DropDownRows = 20
        Me.cb_step4th.Properties.NullValuePrompt = "중분류를 선택하세요"
        Me.cb_step4th.Properties.NullValuePromptShowForEmptyValue = True
        Me.cb_step4th.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_step4th.Size = New System.Drawing.Size(262, 25)
        Me.cb_step4th.StyleController = Me.LayoutControl1
        Me.cb_step4th.TabIndex = 6
        '
        'cb_step2nd
        '
        Me.cb_step2nd.Location = New System.Drawing.Point(3, 3)
        Me.cb_step2nd.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_step2nd.Name = "cb_step2nd"
        Me.cb_step2nd.Properties.Appearance.Options.UseFont = True
        Me.cb_step2nd.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_step2nd.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_step2nd.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_step2nd.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_step2nd.Properties.AutoHeight = False
        SerializableAppearanceObject5.Options.UseFont = True
        Me.cb_step2nd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.cb_step2nd.Properties.DropDownRows = 20
        Me.cb_step2nd.Properties.NullValuePrompt = "장을 선택하세요"
        Me.cb_step2nd.Properties.NullValuePromptShowForEmptyValue = True
        Me.cb_step2nd.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_step2nd.Size = New System.Drawing.Size(200, 25)
        Me.cb_step2nd.StyleController = Me.LayoutControl1
        Me.cb_step2nd.TabIndex = 4
        '
        'cb_step3rd
        '
        Me.cb_step3rd.Location = New System.Drawing.Point(213, 3)
        Me.cb_step3rd.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_step3rd.Name = "cb_step3rd"
        Me.cb_step3rd.Properties.Appearance.Options.UseFont = True
        Me.cb_step3rd.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_step3rd.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_step3rd.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_step3rd.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_step3rd.Properties.AutoHeight = False
        SerializableAppearanceObject7.Options.UseFont = True
        Me.cb_step3rd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject7, "", Nothing, Nothing, True)})
        Me.cb_step3rd.Properties.DropDownRows = 20
        Me.cb_step3rd.Properties.NullValuePrompt = "주제를 선택하세요"
        Me.cb_step3rd.Properties.NullValuePromptShowForEmptyValue = True
        Me.cb_step3rd.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_step3rd.Size = New System.Drawing.Size(200, 25)
        Me.cb_step3rd.StyleController = Me.LayoutControl1
        Me.cb_step3rd.TabIndex = 5
        '
        'btn_search
        '
        Me.btn_search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_search.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_search.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_search.FlatAppearance.BorderSize = 0
        Me.btn_search.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_search.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_search.Location = New System.Drawing.Point(608, 30)
        Me.btn_search.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_search.Name = "btn_search"
        Me.btn_search.Size = New System.Drawing.Size(77, 25)
        Me.btn_search.TabIndex = 1
        Me.btn_search.Text = "찾기"
        Me.btn_search.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup3, Me.LayoutControlGroup5})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(688, 341)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup3.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7, Me.LayoutControlItem6, Me.LayoutControlItem9, Me.pnl_parseDocs})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 69)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(688, 272)
        Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.grd_resultJoList
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(110, 20)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(686, 240)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.LabelControl1
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 240)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(140, 30)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(140, 30)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(140, 30)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.cb_sampleContents
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(140, 240)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(476, 30)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'pnl_parseDocs
        '
        Me.pnl_parseDocs.Control = Me.btn_parseDocs
        Me.pnl_parseDocs.CustomizationFormText = "pnl_parseDocs"
        Me.pnl_parseDocs.Location = New System.Drawing.Point(616, 240)
        Me.pnl_parseDocs.MaxSize = New System.Drawing.Size(70, 30)
        Me.pnl_parseDocs.MinSize = New System.Drawing.Size(70, 30)
        Me.pnl_parseDocs.Name = "pnl_parseDocs"
        Me.pnl_parseDocs.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_parseDocs.Size = New System.Drawing.Size(70, 30)
        Me.pnl_parseDocs.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_parseDocs.Text = "pnl_parseDocs"
        Me.pnl_parseDocs.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_parseDocs.TextToControlDistance = 0
        Me.pnl_parseDocs.TextVisible = False
        Me.pnl_parseDocs.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup9})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(688, 69)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlGroup9
        '
        Me.LayoutControlGroup9.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup9.CustomizationFormText = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup4})
        Me.LayoutControlGroup9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup9.Name = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Size = New System.Drawing.Size(686, 67)
        Me.LayoutControlGroup9.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Text = "LayoutControlGroup9"
        Me.LayoutControlGroup9.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.EmptySpaceItem2, Me.EmptySpaceItem4})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(684, 27)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.cb_step2nd
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(200, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.cb_step3rd
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(210, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(200, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.cb_step4th
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(420, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(262, 25)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(200, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(410, 0)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem8})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 27)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(684, 38)
        Me.LayoutControlGroup4.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup4.Text = "LayoutControlGroup4"
        Me.LayoutControlGroup4.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(595, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.txt_retriveText
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(50, 26)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(595, 26)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.btn_search
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(605, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(77, 26)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(682, 10)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.LawBtn2)
        Me.LayoutControl3.Controls.Add(Me.btn_applyToModfied)
        Me.LayoutControl3.Controls.Add(Me.joContHwpCtrl_FormFix)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.Root = Me.LayoutControlGroup7
        Me.LayoutControl3.Size = New System.Drawing.Size(688, 483)
        Me.LayoutControl3.TabIndex = 0
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'LawBtn2
        '
        Me.LawBtn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LawBtn2.BackgroundImage = CType(resources.GetObject("LawBtn2.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn2.FlatAppearance.BorderSize = 0
        Me.LawBtn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LawBtn2.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LawBtn2.Location = New System.Drawing.Point(504, 453)
        Me.LawBtn2.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtn2.Name = "LawBtn2"
        Me.LawBtn2.Size = New System.Drawing.Size(84, 30)
        Me.LawBtn2.TabIndex = 30
        Me.LawBtn2.Text = "선택"
        Me.LawBtn2.UseVisualStyleBackColor = True
        Me.LawBtn2.Visible = False
        '
        'btn_applyToModfied
        '
        Me.btn_applyToModfied.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_applyToModfied.BackgroundImage = CType(resources.GetObject("btn_applyToModfied.BackgroundImage"), System.Drawing.Image)
        Me.btn_applyToModfied.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_applyToModfied.FlatAppearance.BorderSize = 0
        Me.btn_applyToModfied.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_applyToModfied.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_applyToModfied.Location = New System.Drawing.Point(598, 453)
        Me.btn_applyToModfied.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_applyToModfied.Name = "btn_applyToModfied"
        Me.btn_applyToModfied.Size = New System.Drawing.Size(80, 30)
        Me.btn_applyToModfied.TabIndex = 29
        Me.btn_applyToModfied.Text = "본문에 추가"
        Me.btn_applyToModfied.UseVisualStyleBackColor = True
        Me.btn_applyToModfied.Visible = False
        '
        'joContHwpCtrl_FormFix
        '
        Me.joContHwpCtrl_FormFix.Location = New System.Drawing.Point(2, 2)
        Me.joContHwpCtrl_FormFix.Name = "joContHwpCtrl_FormFix"
        Me.joContHwpCtrl_FormFix.Size = New System.Drawing.Size(684, 449)
        Me.joContHwpCtrl_FormFix.TabIndex = 4
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.CustomizationFormText = "LayoutControlGroup7"
        Me.LayoutControlGroup7.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup7.GroupBordersVisible = False
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem9, Me.LayoutControlItem10, Me.LayoutControlItem11, Me.EmptySpaceItem7, Me.EmptySpaceItem10, Me.LayoutControlItem12})
        Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(688, 483)
        Me.LayoutControlGroup7.Text = "LayoutControlGroup7"
        Me.LayoutControlGroup7.TextVisible = False
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(0, 453)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(504, 30)
        Me.EmptySpaceItem9.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.joContHwpCtrl_FormFix
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(688, 453)
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.btn_applyToModfied
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(598, 453)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem11.Size = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(678, 453)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(588, 453)
        Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem10"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.LawBtn2
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(504, 453)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(84, 34)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(84, 30)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(84, 30)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        Me.LayoutControlItem12.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup6.GroupBordersVisible = False
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.SplitContainerControl1
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(682, 10)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(682, 10)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(682, 10)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'uSubJoCheckCreateIndex
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uSubJoCheckCreateIndex"
        Me.Size = New System.Drawing.Size(698, 839)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cb_sampleContents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_resultJoList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_resultJoList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_retriveText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_step4th.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_step2nd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_step3rd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_parseDocs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
