Partial Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl

    'Windows Form 디자이너에 필요합니다.
    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uReferCheckOtherLaw))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.lo_top = New DevExpress.XtraLayout.LayoutControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_findLaw = New System.Windows.Forms.Button()
        Me.cb_selectFM = New System.Windows.Forms.CheckBox()
        Me.cb_selectSkipBlankLawName = New System.Windows.Forms.CheckBox()
        Me.cb_selectAT = New System.Windows.Forms.CheckBox()
        Me.cb_selectAD = New System.Windows.Forms.CheckBox()
        Me.cb_selectBody = New System.Windows.Forms.CheckBox()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_findRefer = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txt_lawName = New DevExpress.XtraEditors.TextEdit()
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_LawType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.log_top = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_findRefer = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lo_center = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.lbl_TotalCount = New System.Windows.Forms.Label()
        Me.btn_saveHwp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_vewHwp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grd_referList = New DevExpress.XtraGrid.GridControl()
        Me.gv_referList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_targetType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_targetIndex = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_referLaw = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_referIndex = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_ox = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_isMoved = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_url = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_jo_index = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.log_center = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        CType(Me.lo_top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lo_top.SuspendLayout()
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.log_top, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_findRefer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_center, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lo_center.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_referList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_referList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.log_center, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lo_top
        '
        Me.lo_top.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lo_top.Controls.Add(Me.LabelControl3)
        Me.lo_top.Controls.Add(Me.btn_findLaw)
        Me.lo_top.Controls.Add(Me.cb_selectFM)
        Me.lo_top.Controls.Add(Me.cb_selectSkipBlankLawName)
        Me.lo_top.Controls.Add(Me.cb_selectAT)
        Me.lo_top.Controls.Add(Me.cb_selectAD)
        Me.lo_top.Controls.Add(Me.cb_selectBody)
        Me.lo_top.Controls.Add(Me.LabelControl2)
        Me.lo_top.Controls.Add(Me.btn_findRefer)
        Me.lo_top.Controls.Add(Me.txt_lawName)
        Me.lo_top.Controls.Add(Me.cb_LawSubType)
        Me.lo_top.Controls.Add(Me.cb_LawType)
        Me.lo_top.Controls.Add(Me.LabelControl1)
        Me.lo_top.Controls.Add(Me.LabelControl5)
        Me.lo_top.Location = New System.Drawing.Point(0, 0)
        Me.lo_top.Margin = New System.Windows.Forms.Padding(0)
        Me.lo_top.Name = "lo_top"
        Me.lo_top.Root = Me.log_top
        Me.lo_top.Size = New System.Drawing.Size(815, 65)
        Me.lo_top.TabIndex = 0
        Me.lo_top.Text = "LayoutControl1"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.ForeColor = System.Drawing.Color.Red
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl3.Location = New System.Drawing.Point(605, 37)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(98, 26)
        Me.LabelControl3.StyleController = Me.lo_top
        Me.LabelControl3.TabIndex = 83
        Me.LabelControl3.Text = "※ 타법만 검색"
        '
        'btn_findLaw
        '
        Me.btn_findLaw.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findLaw.FlatAppearance.BorderSize = 0
        Me.btn_findLaw.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findLaw.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_findLaw.Location = New System.Drawing.Point(715, 7)
        Me.btn_findLaw.Name = "btn_findLaw"
        Me.btn_findLaw.Size = New System.Drawing.Size(98, 26)
        Me.btn_findLaw.TabIndex = 24
        Me.btn_findLaw.Text = "검색"
        Me.btn_findLaw.UseVisualStyleBackColor = True
        '
        'cb_selectFM
        '
        Me.cb_selectFM.Checked = True
        Me.cb_selectFM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_selectFM.Location = New System.Drawing.Point(210, 37)
        Me.cb_selectFM.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectFM.Name = "cb_selectFM"
        Me.cb_selectFM.Size = New System.Drawing.Size(60, 26)
        Me.cb_selectFM.TabIndex = 21
        Me.cb_selectFM.Text = "서식"
        Me.cb_selectFM.UseVisualStyleBackColor = True
        '
        'cb_selectSkipBlankLawName
        '
        Me.cb_selectSkipBlankLawName.Location = New System.Drawing.Point(383, 37)
        Me.cb_selectSkipBlankLawName.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectSkipBlankLawName.Name = "cb_selectSkipBlankLawName"
        Me.cb_selectSkipBlankLawName.Size = New System.Drawing.Size(218, 26)
        Me.cb_selectSkipBlankLawName.TabIndex = 21
        Me.cb_selectSkipBlankLawName.Text = "법령명 띄어쓰기 오류는 무시"
        Me.cb_selectSkipBlankLawName.UseVisualStyleBackColor = True
        '
        'cb_selectAT
        '
        Me.cb_selectAT.Checked = True
        Me.cb_selectAT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_selectAT.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_selectAT.Location = New System.Drawing.Point(146, 37)
        Me.cb_selectAT.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectAT.Name = "cb_selectAT"
        Me.cb_selectAT.Size = New System.Drawing.Size(60, 26)
        Me.cb_selectAT.TabIndex = 21
        Me.cb_selectAT.Text = "별표"
        Me.cb_selectAT.UseVisualStyleBackColor = True
        '
        'cb_selectAD
        '
        Me.cb_selectAD.Location = New System.Drawing.Point(274, 37)
        Me.cb_selectAD.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectAD.Name = "cb_selectAD"
        Me.cb_selectAD.Size = New System.Drawing.Size(105, 26)
        Me.cb_selectAD.TabIndex = 21
        Me.cb_selectAD.Text = "부칙"
        Me.cb_selectAD.UseVisualStyleBackColor = True
        '
        'cb_selectBody
        '
        Me.cb_selectBody.Checked = True
        Me.cb_selectBody.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_selectBody.Location = New System.Drawing.Point(82, 37)
        Me.cb_selectBody.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectBody.Name = "cb_selectBody"
        Me.cb_selectBody.Size = New System.Drawing.Size(60, 26)
        Me.cb_selectBody.TabIndex = 86
        Me.cb_selectBody.Text = "본문"
        Me.cb_selectBody.UseVisualStyleBackColor = True
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl2.Location = New System.Drawing.Point(0, 35)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(80, 30)
        Me.LabelControl2.StyleController = Me.lo_top
        Me.LabelControl2.TabIndex = 85
        Me.LabelControl2.Text = "검색대상"
        '
        'btn_findRefer
        '
        Me.btn_findRefer.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_findRefer.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_findRefer.BackgroundImage = CType(resources.GetObject("btn_findRefer.BackgroundImage"), System.Drawing.Image)
        Me.btn_findRefer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findRefer.FlatAppearance.BorderSize = 0
        Me.btn_findRefer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_findRefer.Location = New System.Drawing.Point(717, 37)
        Me.btn_findRefer.Name = "btn_findRefer"
        Me.btn_findRefer.Size = New System.Drawing.Size(96, 28)
        Me.btn_findRefer.TabIndex = 84
        Me.btn_findRefer.Text = "인용조문검색"
        Me.btn_findRefer.UseVisualStyleBackColor = False
        '
        'txt_lawName
        '
        Me.txt_lawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_lawName.Location = New System.Drawing.Point(380, 6)
        Me.txt_lawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_lawName.Name = "txt_lawName"
        Me.txt_lawName.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_lawName.Properties.Appearance.Options.UseForeColor = True
        Me.txt_lawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_lawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_lawName.Properties.AutoHeight = False
        Me.txt_lawName.Properties.NullValuePrompt = "단어를 입력하세요"
        Me.txt_lawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_lawName.Size = New System.Drawing.Size(325, 28)
        Me.txt_lawName.StyleController = Me.lo_top
        Me.txt_lawName.TabIndex = 5
        '
        'cb_LawSubType
        '
        Me.cb_LawSubType.Location = New System.Drawing.Point(180, 6)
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
        Me.cb_LawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_LawSubType.Size = New System.Drawing.Size(120, 28)
        Me.cb_LawSubType.StyleController = Me.lo_top
        Me.cb_LawSubType.TabIndex = 3
        '
        'cb_LawType
        '
        Me.cb_LawType.Location = New System.Drawing.Point(80, 6)
        Me.cb_LawType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawType.Name = "cb_LawType"
        Me.cb_LawType.Properties.Appearance.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_LawType.Properties.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.cb_LawType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.cb_LawType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_LawType.Size = New System.Drawing.Size(100, 28)
        Me.cb_LawType.StyleController = Me.lo_top
        Me.cb_LawType.TabIndex = 83
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.Location = New System.Drawing.Point(300, 5)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(80, 30)
        Me.LabelControl1.StyleController = Me.lo_top
        Me.LabelControl1.TabIndex = 82
        Me.LabelControl1.Text = "법령명"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl5.Location = New System.Drawing.Point(0, 5)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(80, 30)
        Me.LabelControl5.StyleController = Me.lo_top
        Me.LabelControl5.TabIndex = 82
        Me.LabelControl5.Text = "법령종류"
        '
        'log_top
        '
        Me.log_top.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.log_top.CustomizationFormText = "log_top"
        Me.log_top.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.log_top.GroupBordersVisible = False
        Me.log_top.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.pnl_findRefer, Me.LayoutControlItem7, Me.LayoutControlItem9, Me.LayoutControlItem13, Me.LayoutControlItem16, Me.EmptySpaceItem4, Me.EmptySpaceItem1, Me.LayoutControlItem11, Me.LayoutControlItem12, Me.LayoutControlItem15, Me.EmptySpaceItem2, Me.LayoutControlItem22})
        Me.log_top.Location = New System.Drawing.Point(0, 0)
        Me.log_top.Name = "log_top"
        Me.log_top.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.log_top.Size = New System.Drawing.Size(815, 65)
        Me.log_top.Text = "log_top"
        Me.log_top.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutControlItem1.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LayoutControlItem1.AppearanceItemCaption.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LayoutControlItem1.Control = Me.LabelControl5
        Me.LayoutControlItem1.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 5)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(40, 30)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(80, 30)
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
        Me.LayoutControlItem2.Location = New System.Drawing.Point(300, 5)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.cb_LawType
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(80, 5)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.cb_LawSubType
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(180, 5)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(120, 30)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(120, 30)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(120, 30)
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
        Me.LayoutControlItem5.Location = New System.Drawing.Point(380, 5)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(200, 30)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(325, 30)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'pnl_findRefer
        '
        Me.pnl_findRefer.Control = Me.btn_findRefer
        Me.pnl_findRefer.CustomizationFormText = "LayoutControlItem6"
        Me.pnl_findRefer.Location = New System.Drawing.Point(715, 35)
        Me.pnl_findRefer.MaxSize = New System.Drawing.Size(100, 30)
        Me.pnl_findRefer.MinSize = New System.Drawing.Size(100, 30)
        Me.pnl_findRefer.Name = "pnl_findRefer"
        Me.pnl_findRefer.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 0)
        Me.pnl_findRefer.Size = New System.Drawing.Size(100, 30)
        Me.pnl_findRefer.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_findRefer.Text = "pnl_findRefer"
        Me.pnl_findRefer.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_findRefer.TextToControlDistance = 0
        Me.pnl_findRefer.TextVisible = False
        Me.pnl_findRefer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.LabelControl2
        Me.LayoutControlItem7.ControlAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 35)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(80, 30)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.cb_selectBody
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(80, 35)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_selectSkipBlankLawName
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(381, 35)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(254, 30)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(104, 30)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(222, 30)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.btn_findLaw
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(715, 5)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(100, 0)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(100, 24)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 2, 2, 2)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(705, 5)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(815, 5)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cb_selectAD
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(272, 35)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(109, 30)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.cb_selectAT
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(144, 35)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.cb_selectFM
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(208, 35)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(705, 35)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.LabelControl3
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(603, 35)
        Me.LayoutControlItem22.MinSize = New System.Drawing.Size(40, 16)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(102, 30)
        Me.LayoutControlItem22.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'lo_center
        '
        Me.lo_center.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lo_center.Controls.Add(Me.LayoutControl1)
        Me.lo_center.Controls.Add(Me.grd_referList)
        Me.lo_center.Location = New System.Drawing.Point(0, 65)
        Me.lo_center.Name = "lo_center"
        Me.lo_center.Root = Me.log_center
        Me.lo_center.Size = New System.Drawing.Size(815, 425)
        Me.lo_center.TabIndex = 1
        Me.lo_center.Text = "LayoutControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LayoutControl1.Controls.Add(Me.lbl_TotalCount)
        Me.LayoutControl1.Controls.Add(Me.btn_saveHwp)
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.btn_vewHwp)
        Me.LayoutControl1.Location = New System.Drawing.Point(2, 392)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1221, 641, 481, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(811, 31)
        Me.LayoutControl1.TabIndex = 2
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'lbl_TotalCount
        '
        Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_TotalCount.Location = New System.Drawing.Point(2, 2)
        Me.lbl_TotalCount.Name = "lbl_TotalCount"
        Me.lbl_TotalCount.Size = New System.Drawing.Size(447, 27)
        Me.lbl_TotalCount.TabIndex = 89
        Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_saveHwp
        '
        Me.btn_saveHwp.BackgroundImage = CType(resources.GetObject("btn_saveHwp.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveHwp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveHwp.FlatAppearance.BorderSize = 0
        Me.btn_saveHwp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveHwp.Location = New System.Drawing.Point(693, 2)
        Me.btn_saveHwp.Name = "btn_saveHwp"
        Me.btn_saveHwp.Size = New System.Drawing.Size(106, 27)
        Me.btn_saveHwp.TabIndex = 3
        Me.btn_saveHwp.Text = "저장(*.hwpx)"
        Me.btn_saveHwp.UseVisualStyleBackColor = True
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(573, 2)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(106, 27)
        Me.btn_saveExcel.TabIndex = 2
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = True
        '
        'btn_vewHwp
        '
        Me.btn_vewHwp.BackgroundImage = CType(resources.GetObject("btn_vewHwp.BackgroundImage"), System.Drawing.Image)
        Me.btn_vewHwp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_vewHwp.FlatAppearance.BorderSize = 0
        Me.btn_vewHwp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_vewHwp.Location = New System.Drawing.Point(453, 2)
        Me.btn_vewHwp.Name = "btn_vewHwp"
        Me.btn_vewHwp.Size = New System.Drawing.Size(106, 27)
        Me.btn_vewHwp.TabIndex = 4
        Me.btn_vewHwp.Text = "내용보기"
        Me.btn_vewHwp.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem18, Me.LayoutControlItem19, Me.EmptySpaceItem5, Me.EmptySpaceItem6, Me.LayoutControlItem20, Me.EmptySpaceItem7, Me.LayoutControlItem21})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(811, 31)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.btn_vewHwp
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(451, 0)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.btn_saveExcel
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(571, 0)
        Me.LayoutControlItem19.MaxSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem19.MinSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem19.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(561, 0)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(801, 0)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.btn_saveHwp
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(691, 0)
        Me.LayoutControlItem20.MaxSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(110, 31)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(681, 0)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 31)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.lbl_TotalCount
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(451, 31)
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'grd_referList
        '
        Me.grd_referList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.grd_referList.Location = New System.Drawing.Point(2, 2)
        Me.grd_referList.MainView = Me.gv_referList
        Me.grd_referList.Name = "grd_referList"
        Me.grd_referList.Size = New System.Drawing.Size(811, 386)
        Me.grd_referList.TabIndex = 6
        Me.grd_referList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_referList})
        '
        'gv_referList
        '
        Me.gv_referList.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.gv_referList.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.gv_referList.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.gv_referList.Appearance.DetailTip.Options.UseFont = True
        Me.gv_referList.Appearance.Empty.Options.UseFont = True
        Me.gv_referList.Appearance.EvenRow.Options.UseFont = True
        Me.gv_referList.Appearance.FilterCloseButton.Options.UseFont = True
        Me.gv_referList.Appearance.FilterPanel.Options.UseFont = True
        Me.gv_referList.Appearance.FixedLine.Options.UseFont = True
        Me.gv_referList.Appearance.FocusedCell.Options.UseFont = True
        Me.gv_referList.Appearance.FocusedRow.Options.UseFont = True
        Me.gv_referList.Appearance.FooterPanel.Options.UseFont = True
        Me.gv_referList.Appearance.GroupButton.Options.UseFont = True
        Me.gv_referList.Appearance.GroupFooter.Options.UseFont = True
        Me.gv_referList.Appearance.GroupPanel.Options.UseFont = True
        Me.gv_referList.Appearance.GroupRow.Options.UseFont = True
        Me.gv_referList.Appearance.HeaderPanel.Options.UseFont = True
        Me.gv_referList.Appearance.HideSelectionRow.Options.UseFont = True
        Me.gv_referList.Appearance.HorzLine.Options.UseFont = True
        Me.gv_referList.Appearance.OddRow.Options.UseFont = True
        Me.gv_referList.Appearance.Preview.Options.UseFont = True
        Me.gv_referList.Appearance.Row.Options.UseFont = True
        Me.gv_referList.Appearance.RowSeparator.Options.UseFont = True
        Me.gv_referList.Appearance.SelectedRow.Options.UseFont = True
        Me.gv_referList.Appearance.TopNewRow.Options.UseFont = True
        Me.gv_referList.Appearance.VertLine.Options.UseFont = True
        Me.gv_referList.Appearance.ViewCaption.Options.UseFont = True
        Me.gv_referList.AppearancePrint.EvenRow.Options.UseFont = True
        Me.gv_referList.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.gv_referList.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.gv_referList.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.gv_referList.AppearancePrint.GroupRow.Options.UseFont = True
        Me.gv_referList.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.gv_referList.AppearancePrint.Lines.Options.UseFont = True
        Me.gv_referList.AppearancePrint.OddRow.Options.UseFont = True
        Me.gv_referList.AppearancePrint.Preview.Options.UseFont = True
        Me.gv_referList.AppearancePrint.Row.Options.UseFont = True
        Me.gv_referList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_targetType, Me.col_targetIndex, Me.col_referLaw, Me.col_referIndex, Me.col_ox, Me.col_isMoved, Me.col_url, Me.col_jo_index})
        Me.gv_referList.GridControl = Me.grd_referList
        Me.gv_referList.Name = "gv_referList"
        Me.gv_referList.OptionsView.RowAutoHeight = True
        Me.gv_referList.OptionsView.ShowGroupPanel = False
        '
        'col_targetType
        '
        Me.col_targetType.AppearanceCell.Options.UseTextOptions = True
        Me.col_targetType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_targetType.AppearanceHeader.Options.UseTextOptions = True
        Me.col_targetType.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_targetType.Caption = "대상"
        Me.col_targetType.FieldName = "col_targetType"
        Me.col_targetType.MaxWidth = 100
        Me.col_targetType.MinWidth = 50
        Me.col_targetType.Name = "col_targetType"
        Me.col_targetType.OptionsColumn.AllowEdit = False
        Me.col_targetType.Visible = True
        Me.col_targetType.VisibleIndex = 0
        Me.col_targetType.Width = 50
        '
        'col_targetIndex
        '
        Me.col_targetIndex.Caption = "대상조문"
        Me.col_targetIndex.FieldName = "col_targetIndex"
        Me.col_targetIndex.MinWidth = 100
        Me.col_targetIndex.Name = "col_targetIndex"
        Me.col_targetIndex.OptionsColumn.AllowEdit = False
        Me.col_targetIndex.Visible = True
        Me.col_targetIndex.VisibleIndex = 1
        Me.col_targetIndex.Width = 102
        '
        'col_referLaw
        '
        Me.col_referLaw.Caption = "참조법령명"
        Me.col_referLaw.FieldName = "col_referLaw"
        Me.col_referLaw.MinWidth = 250
        Me.col_referLaw.Name = "col_referLaw"
        Me.col_referLaw.OptionsColumn.AllowEdit = False
        Me.col_referLaw.Visible = True
        Me.col_referLaw.VisibleIndex = 2
        Me.col_referLaw.Width = 256
        '
        'col_referIndex
        '
        Me.col_referIndex.Caption = "참조조문"
        Me.col_referIndex.FieldName = "col_referIndex"
        Me.col_referIndex.MinWidth = 100
        Me.col_referIndex.Name = "col_referIndex"
        Me.col_referIndex.OptionsColumn.AllowEdit = False
        Me.col_referIndex.Visible = True
        Me.col_referIndex.VisibleIndex = 3
        Me.col_referIndex.Width = 254
        '
        'col_ox
        '
        Me.col_ox.AppearanceCell.Options.UseTextOptions = True
        Me.col_ox.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ox.AppearanceHeader.Options.UseTextOptions = True
        Me.col_ox.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ox.Caption = "OX"
        Me.col_ox.FieldName = "col_ox"
        Me.col_ox.MinWidth = 25
        Me.col_ox.Name = "col_ox"
        Me.col_ox.OptionsColumn.AllowEdit = False
        Me.col_ox.Visible = True
        Me.col_ox.VisibleIndex = 4
        Me.col_ox.Width = 67
        '
        'col_isMoved
        '
        Me.col_isMoved.AppearanceCell.Options.UseTextOptions = True
        Me.col_isMoved.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_isMoved.AppearanceHeader.Options.UseTextOptions = True
        Me.col_isMoved.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_isMoved.Caption = "조문이동"
        Me.col_isMoved.FieldName = "col_isMoved"
        Me.col_isMoved.MinWidth = 60
        Me.col_isMoved.Name = "col_isMoved"
        Me.col_isMoved.OptionsColumn.AllowEdit = False
        Me.col_isMoved.Visible = True
        Me.col_isMoved.VisibleIndex = 5
        Me.col_isMoved.Width = 80
        '
        'col_url
        '
        Me.col_url.Caption = "URL"
        Me.col_url.FieldName = "col_url"
        Me.col_url.Name = "col_url"
        '
        'col_jo_index
        '
        Me.col_jo_index.Caption = "조인덱스"
        Me.col_jo_index.FieldName = "col_jo_index"
        Me.col_jo_index.Name = "col_jo_index"
        Me.col_jo_index.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.col_jo_index.OptionsColumn.ReadOnly = True
        Me.col_jo_index.Width = 20
        '
        'log_center
        '
        Me.log_center.CustomizationFormText = "log_bottom"
        Me.log_center.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.log_center.GroupBordersVisible = False
        Me.log_center.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8, Me.LayoutControlItem17})
        Me.log_center.Location = New System.Drawing.Point(0, 0)
        Me.log_center.Name = "log_center"
        Me.log_center.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.log_center.Size = New System.Drawing.Size(815, 425)
        Me.log_center.Text = "log_center"
        Me.log_center.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.grd_referList
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(815, 390)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.LayoutControl1
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(0, 390)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(815, 35)
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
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
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.cb_selectBody
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(64, 30)
        Me.LayoutControlItem10.Name = "LayoutControlItem9"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(132, 31)
        Me.LayoutControlItem10.Text = "LayoutControlItem9"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(358, 0)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'uReferCheckOtherLaw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lo_center)
        Me.Controls.Add(Me.lo_top)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uReferCheckOtherLaw"
        Me.Size = New System.Drawing.Size(817, 491)
        CType(Me.lo_top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lo_top.ResumeLayout(False)
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.log_top, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_findRefer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_center, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lo_center.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_referList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_referList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.log_center, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
