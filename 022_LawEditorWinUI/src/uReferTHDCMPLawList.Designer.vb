Partial Class uReferTHDCMPLawList
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uReferTHDCMPLawList))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.lo_top = New DevExpress.XtraLayout.LayoutControl()
        Me.cb_selectFM = New System.Windows.Forms.CheckBox()
        Me.cb_selectAT = New System.Windows.Forms.CheckBox()
        Me.cb_selectBody = New System.Windows.Forms.CheckBox()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_findLaw = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txt_joIndexDesc = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_findRefer = New System.Windows.Forms.Button()
        Me.txt_lawName = New DevExpress.XtraEditors.TextEdit()
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.lcg_topBg = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lo_body = New DevExpress.XtraLayout.LayoutControl()
        Me.lbl_TotalCount = New System.Windows.Forms.Label()
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.tree_referLawList = New DevExpress.XtraTreeList.TreeList()
        Me.col_lawName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.col_index = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.col_lsid = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.col_lsiseq = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.col_efyd = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.col_attUrlList = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lo_top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lo_top.SuspendLayout()
        CType(Me.txt_joIndexDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcg_topBg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_body, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lo_body.SuspendLayout()
        CType(Me.tree_referLawList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lo_top
        '
        Me.lo_top.Controls.Add(Me.cb_selectFM)
        Me.lo_top.Controls.Add(Me.cb_selectAT)
        Me.lo_top.Controls.Add(Me.cb_selectBody)
        Me.lo_top.Controls.Add(Me.LabelControl3)
        Me.lo_top.Controls.Add(Me.btn_findLaw)
        Me.lo_top.Controls.Add(Me.txt_joIndexDesc)
        Me.lo_top.Controls.Add(Me.LabelControl2)
        Me.lo_top.Controls.Add(Me.btn_findRefer)
        Me.lo_top.Controls.Add(Me.txt_lawName)
        Me.lo_top.Controls.Add(Me.cb_LawSubType)
        Me.lo_top.Controls.Add(Me.LabelControl1)
        Me.lo_top.Controls.Add(Me.LabelControl5)
        Me.lo_top.Dock = System.Windows.Forms.DockStyle.Top
        Me.lo_top.Location = New System.Drawing.Point(0, 0)
        Me.lo_top.Margin = New System.Windows.Forms.Padding(0)
        Me.lo_top.Name = "lo_top"
        Me.lo_top.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1323, 265, 250, 350)
        Me.lo_top.Root = Me.lcg_topBg
        Me.lo_top.Size = New System.Drawing.Size(950, 75)
        Me.lo_top.TabIndex = 0
        Me.lo_top.Text = "LayoutControl1"
        '
        'cb_selectFM
        '
        Me.cb_selectFM.Location = New System.Drawing.Point(211, 42)
        Me.cb_selectFM.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectFM.Name = "cb_selectFM"
        Me.cb_selectFM.Size = New System.Drawing.Size(96, 26)
        Me.cb_selectFM.TabIndex = 22
        Me.cb_selectFM.Text = "별지서식"
        Me.cb_selectFM.UseVisualStyleBackColor = True
        '
        'cb_selectAT
        '
        Me.cb_selectAT.Location = New System.Drawing.Point(141, 42)
        Me.cb_selectAT.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectAT.Name = "cb_selectAT"
        Me.cb_selectAT.Size = New System.Drawing.Size(66, 26)
        Me.cb_selectAT.TabIndex = 22
        Me.cb_selectAT.Text = "별표"
        Me.cb_selectAT.UseVisualStyleBackColor = True
        '
        'cb_selectBody
        '
        Me.cb_selectBody.Checked = True
        Me.cb_selectBody.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_selectBody.Location = New System.Drawing.Point(67, 42)
        Me.cb_selectBody.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectBody.Name = "cb_selectBody"
        Me.cb_selectBody.Size = New System.Drawing.Size(70, 26)
        Me.cb_selectBody.TabIndex = 21
        Me.cb_selectBody.Text = "본문"
        Me.cb_selectBody.UseVisualStyleBackColor = True
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl3.Location = New System.Drawing.Point(5, 40)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Padding = New System.Windows.Forms.Padding(10, 0, 5, 0)
        Me.LabelControl3.Size = New System.Drawing.Size(60, 30)
        Me.LabelControl3.StyleController = Me.lo_top
        Me.LabelControl3.TabIndex = 83
        Me.LabelControl3.Text = "적용대상"
        '
        'btn_findLaw
        '
        Me.btn_findLaw.BackgroundImage = CType(resources.GetObject("btn_findLaw.BackgroundImage"), System.Drawing.Image)
        Me.btn_findLaw.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findLaw.FlatAppearance.BorderSize = 0
        Me.btn_findLaw.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findLaw.Location = New System.Drawing.Point(463, 13)
        Me.btn_findLaw.Name = "btn_findLaw"
        Me.btn_findLaw.Size = New System.Drawing.Size(54, 24)
        Me.btn_findLaw.TabIndex = 33
        Me.btn_findLaw.UseVisualStyleBackColor = False
        '
        'txt_joIndexDesc
        '
        Me.txt_joIndexDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_joIndexDesc.Location = New System.Drawing.Point(581, 10)
        Me.txt_joIndexDesc.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_joIndexDesc.Name = "txt_joIndexDesc"
        Me.txt_joIndexDesc.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_joIndexDesc.Properties.Appearance.Options.UseForeColor = True
        Me.txt_joIndexDesc.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_joIndexDesc.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_joIndexDesc.Properties.AutoHeight = False
        Me.txt_joIndexDesc.Properties.NullValuePrompt = "조문을 입력하세요 (제3조, 제3조의2, 3-4, ...)"
        Me.txt_joIndexDesc.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_joIndexDesc.Size = New System.Drawing.Size(289, 30)
        Me.txt_joIndexDesc.StyleController = Me.lo_top
        Me.txt_joIndexDesc.TabIndex = 85
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl2.Location = New System.Drawing.Point(519, 12)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Padding = New System.Windows.Forms.Padding(10, 0, 5, 0)
        Me.LabelControl2.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl2.StyleController = Me.lo_top
        Me.LabelControl2.TabIndex = 84
        Me.LabelControl2.Text = "조문번호 "
        '
        'btn_findRefer
        '
        Me.btn_findRefer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findRefer.FlatAppearance.BorderSize = 0
        Me.btn_findRefer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findRefer.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_findRefer.Location = New System.Drawing.Point(880, 10)
        Me.btn_findRefer.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_findRefer.Name = "btn_findRefer"
        Me.btn_findRefer.Size = New System.Drawing.Size(60, 30)
        Me.btn_findRefer.TabIndex = 83
        Me.btn_findRefer.Text = "검색"
        Me.btn_findRefer.UseVisualStyleBackColor = True
        '
        'txt_lawName
        '
        Me.txt_lawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_lawName.Location = New System.Drawing.Point(225, 11)
        Me.txt_lawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_lawName.Name = "txt_lawName"
        Me.txt_lawName.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_lawName.Properties.Appearance.Options.UseForeColor = True
        Me.txt_lawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_lawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_lawName.Properties.AutoHeight = False
        Me.txt_lawName.Properties.NullValuePrompt = "법령명을 입력하세요"
        Me.txt_lawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_lawName.Size = New System.Drawing.Size(237, 28)
        Me.txt_lawName.StyleController = Me.lo_top
        Me.txt_lawName.TabIndex = 5
        '
        'cb_LawSubType
        '
        Me.cb_LawSubType.Location = New System.Drawing.Point(65, 11)
        Me.cb_LawSubType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawSubType.Name = "cb_LawSubType"
        Me.cb_LawSubType.Properties.Appearance.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_LawSubType.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cb_LawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_LawSubType.Properties.DropDownRows = 30
        Me.cb_LawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cb_LawSubType.Size = New System.Drawing.Size(100, 28)
        Me.cb_LawSubType.StyleController = Me.lo_top
        Me.cb_LawSubType.TabIndex = 3
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.Location = New System.Drawing.Point(165, 10)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Padding = New System.Windows.Forms.Padding(10, 0, 5, 0)
        Me.LabelControl1.Size = New System.Drawing.Size(60, 30)
        Me.LabelControl1.StyleController = Me.lo_top
        Me.LabelControl1.TabIndex = 82
        Me.LabelControl1.Text = "법령명"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl5.Location = New System.Drawing.Point(5, 10)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Padding = New System.Windows.Forms.Padding(10, 0, 5, 0)
        Me.LabelControl5.Size = New System.Drawing.Size(60, 30)
        Me.LabelControl5.StyleController = Me.lo_top
        Me.LabelControl5.TabIndex = 82
        Me.LabelControl5.Text = "법령종류"
        '
        'lcg_topBg
        '
        Me.lcg_topBg.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcg_topBg.CustomizationFormText = "log_top"
        Me.lcg_topBg.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcg_topBg.GroupBordersVisible = False
        Me.lcg_topBg.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem3, Me.EmptySpaceItem2, Me.LayoutControlItem6, Me.LayoutControlItem9, Me.LayoutControlItem7, Me.EmptySpaceItem1, Me.LayoutControlItem15, Me.LayoutControlItem16, Me.LayoutControlItem17, Me.LayoutControlItem18})
        Me.lcg_topBg.Location = New System.Drawing.Point(0, 0)
        Me.lcg_topBg.Name = "lcg_topBg"
        Me.lcg_topBg.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 10, 10, 5)
        Me.lcg_topBg.Size = New System.Drawing.Size(950, 75)
        Me.lcg_topBg.Text = "lcg_topBg"
        Me.lcg_topBg.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlItem1.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LayoutControlItem1.AppearanceItemCaption.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LayoutControlItem1.Control = Me.LabelControl5
        Me.LayoutControlItem1.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(60, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(60, 20)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.LabelControl1
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(160, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(60, 0)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(60, 20)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.cb_LawSubType
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(60, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.txt_lawName
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(220, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(80, 22)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(237, 30)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.btn_findRefer
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(875, 0)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(60, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(60, 20)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(865, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.LabelControl2
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(512, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(64, 0)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(64, 24)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.btn_findLaw
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(457, 0)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(55, 0)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(55, 26)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 0, 3, 3)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(55, 30)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.txt_joIndexDesc
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(576, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(180, 20)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(289, 30)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(304, 30)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(631, 30)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.LabelControl3
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 30)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(66, 30)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.cb_selectBody
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(60, 30)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(74, 0)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(74, 24)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(74, 30)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.cb_selectAT
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(134, 30)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(70, 0)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(70, 20)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.cb_selectFM
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(204, 30)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(100, 0)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(641, 423)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(703, 0)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(583, 0)
        Me.LayoutControlItem19.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem19.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'lo_body
        '
        Me.lo_body.Controls.Add(Me.lbl_TotalCount)
        Me.lo_body.Controls.Add(Me.btn_saveExcel)
        Me.lo_body.Controls.Add(Me.tree_referLawList)
        Me.lo_body.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lo_body.Location = New System.Drawing.Point(0, 75)
        Me.lo_body.Name = "lo_body"
        Me.lo_body.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-876, 322, 250, 350)
        Me.lo_body.Root = Me.LayoutControlGroup1
        Me.lo_body.Size = New System.Drawing.Size(950, 416)
        Me.lo_body.TabIndex = 1
        Me.lo_body.Text = "LayoutControl2"
        '
        'lbl_TotalCount
        '
        Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_TotalCount.Location = New System.Drawing.Point(0, 379)
        Me.lbl_TotalCount.Name = "lbl_TotalCount"
        Me.lbl_TotalCount.Size = New System.Drawing.Size(834, 27)
        Me.lbl_TotalCount.TabIndex = 90
        Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(834, 379)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(13, 13, 0, 0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(106, 27)
        Me.btn_saveExcel.TabIndex = 6
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = True
        '
        'tree_referLawList
        '
        Me.tree_referLawList.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tree_referLawList.Appearance.FocusedCell.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.tree_referLawList.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.tree_referLawList.Appearance.FocusedCell.Options.UseBackColor = True
        Me.tree_referLawList.Appearance.FocusedCell.Options.UseFont = True
        Me.tree_referLawList.Appearance.FocusedCell.Options.UseForeColor = True
        Me.tree_referLawList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tree_referLawList.Appearance.FocusedRow.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.tree_referLawList.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.tree_referLawList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.tree_referLawList.Appearance.FocusedRow.Options.UseFont = True
        Me.tree_referLawList.Appearance.FocusedRow.Options.UseForeColor = True
        Me.tree_referLawList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.col_lawName, Me.col_index, Me.col_lsid, Me.col_lsiseq, Me.col_efyd, Me.col_attUrlList})
        Me.tree_referLawList.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.tree_referLawList.Location = New System.Drawing.Point(10, 5)
        Me.tree_referLawList.Margin = New System.Windows.Forms.Padding(0)
        Me.tree_referLawList.Name = "tree_referLawList"
        Me.tree_referLawList.RowHeight = 30
        Me.tree_referLawList.Size = New System.Drawing.Size(930, 369)
        Me.tree_referLawList.TabIndex = 3
        '
        'col_lawName
        '
        Me.col_lawName.AppearanceCell.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.col_lawName.AppearanceCell.Options.UseFont = True
        Me.col_lawName.AppearanceHeader.Options.UseTextOptions = True
        Me.col_lawName.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_lawName.Caption = "법령명"
        Me.col_lawName.FieldName = "col_lawName"
        Me.col_lawName.Name = "col_lawName"
        Me.col_lawName.OptionsColumn.AllowEdit = False
        Me.col_lawName.Visible = True
        Me.col_lawName.VisibleIndex = 0
        Me.col_lawName.Width = 250
        '
        'col_index
        '
        Me.col_index.AppearanceCell.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.col_index.AppearanceCell.Options.UseFont = True
        Me.col_index.AppearanceHeader.Options.UseTextOptions = True
        Me.col_index.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_index.Caption = "조문"
        Me.col_index.FieldName = "col_index"
        Me.col_index.Name = "col_index"
        Me.col_index.OptionsColumn.AllowEdit = False
        Me.col_index.Visible = True
        Me.col_index.VisibleIndex = 1
        Me.col_index.Width = 400
        '
        'col_lsid
        '
        Me.col_lsid.Caption = "col_lsid"
        Me.col_lsid.FieldName = "col_lsid"
        Me.col_lsid.Name = "col_lsid"
        '
        'col_lsiseq
        '
        Me.col_lsiseq.Caption = "col_lsiseq"
        Me.col_lsiseq.FieldName = "col_lsiseq"
        Me.col_lsiseq.Name = "col_lsiseq"
        '
        'col_efyd
        '
        Me.col_efyd.Caption = "col_efyd"
        Me.col_efyd.FieldName = "col_efyd"
        Me.col_efyd.Name = "col_efyd"
        '
        'col_attUrlList
        '
        Me.col_attUrlList.Caption = "col_attUrlList"
        Me.col_attUrlList.FieldName = "col_attUrlList"
        Me.col_attUrlList.Name = "col_attUrlList"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8, Me.LayoutControlItem10, Me.EmptySpaceItem5, Me.EmptySpaceItem6, Me.LayoutControlItem13})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(950, 416)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.tree_referLawList
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 5, 5)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(950, 379)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.btn_saveExcel
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(834, 379)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(106, 27)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(106, 27)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(106, 27)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(940, 379)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 406)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(104, 10)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(950, 10)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.lbl_TotalCount
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 379)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(834, 27)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'uReferTHDCMPLawList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lo_body)
        Me.Controls.Add(Me.lo_top)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uReferTHDCMPLawList"
        Me.Size = New System.Drawing.Size(950, 491)
        CType(Me.lo_top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lo_top.ResumeLayout(False)
        CType(Me.txt_joIndexDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcg_topBg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_body, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lo_body.ResumeLayout(False)
        CType(Me.tree_referLawList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
