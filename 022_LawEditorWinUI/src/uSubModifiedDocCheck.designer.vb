Imports LawEditor

Partial Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubModifiedDocCheck))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.btn_check = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl1 = New DevExpress.ZenmeRix.Controls.XtraEditors.GroupControl
        Me.LayoutControl4 = New DevExpress.XtraLayout.LayoutControl
        Me.btn_more = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_checkBlank = New System.Windows.Forms.CheckBox
        Me.cb_checkReferences = New System.Windows.Forms.CheckBox
        Me.cb_checkAbbrWords = New System.Windows.Forms.CheckBox
        Me.cb_checkIndexOrder = New System.Windows.Forms.CheckBox
        Me.cb_checkTitleOrder = New System.Windows.Forms.CheckBox
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.grp_checkContents = New DevExpress.ZenmeRix.Controls.XtraEditors.GroupControl
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl
        Me.cb_IncNormalOtherLawRef = New System.Windows.Forms.CheckBox
        Me.cb_IncNormalBodyRef = New System.Windows.Forms.CheckBox
        Me.cb_checkHangBlank = New System.Windows.Forms.CheckBox
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.grp_checkReference = New DevExpress.ZenmeRix.Controls.XtraEditors.GroupControl
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_selectAT = New System.Windows.Forms.CheckBox
        Me.cb_selectFM = New System.Windows.Forms.CheckBox
        Me.cb_selectBody = New System.Windows.Forms.CheckBox
        Me.cb_selectAD = New System.Windows.Forms.CheckBox
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.lbl_resultListDesc = New System.Windows.Forms.Label
        Me.grd_checkErrorList = New DevExpress.XtraGrid.GridControl
        Me.gv_detectErrorList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_order = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_checkProcessType = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_errorType = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_indexDesc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_errorDesc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_etcView = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.col_index = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_list = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_para = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_pos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_length = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_viewType = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_linkUrl = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.saveFD = New System.Windows.Forms.SaveFileDialog
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.pnl_fixContext = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl4.SuspendLayout()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_checkContents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_checkContents.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_checkReference, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_checkReference.SuspendLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_fixContext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btn_check)
        Me.LayoutControl1.Controls.Add(Me.GroupControl1)
        Me.LayoutControl1.Controls.Add(Me.grp_checkContents)
        Me.LayoutControl1.Controls.Add(Me.grp_checkReference)
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.lbl_resultListDesc)
        Me.LayoutControl1.Controls.Add(Me.grd_checkErrorList)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2402, 374, 919, 525)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(795, 491)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_check
        '
        Me.btn_check.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_check.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_check.FlatAppearance.BorderSize = 0
        Me.btn_check.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_check.Location = New System.Drawing.Point(707, 98)
        Me.btn_check.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_check.Name = "btn_check"
        Me.btn_check.Size = New System.Drawing.Size(80, 77)
        Me.btn_check.TabIndex = 95
        Me.btn_check.Text = "검사"
        Me.btn_check.UseVisualStyleBackColor = True
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Appearance.Options.UseBorderColor = True
        Me.GroupControl1.AppearanceCaption.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold)
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.Controls.Add(Me.LayoutControl4)
        Me.GroupControl1.Location = New System.Drawing.Point(8, 8)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(779, 80)
        Me.GroupControl1.TabIndex = 112
        Me.GroupControl1.Text = "검사항목"
        '
        'LayoutControl4
        '
        Me.LayoutControl4.Controls.Add(Me.btn_more)
        Me.LayoutControl4.Controls.Add(Me.cb_checkBlank)
        Me.LayoutControl4.Controls.Add(Me.cb_checkReferences)
        Me.LayoutControl4.Controls.Add(Me.cb_checkAbbrWords)
        Me.LayoutControl4.Controls.Add(Me.cb_checkIndexOrder)
        Me.LayoutControl4.Controls.Add(Me.cb_checkTitleOrder)
        Me.LayoutControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl4.Location = New System.Drawing.Point(2, 19)
        Me.LayoutControl4.Name = "LayoutControl4"
        Me.LayoutControl4.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(328, 411, 250, 350)
        Me.LayoutControl4.Root = Me.LayoutControlGroup8
        Me.LayoutControl4.Size = New System.Drawing.Size(775, 58)
        Me.LayoutControl4.TabIndex = 0
        Me.LayoutControl4.Text = "LayoutControl4"
        '
        'btn_more
        '
        Me.btn_more.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_more.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_more.BackgroundImage = CType(resources.GetObject("btn_more.BackgroundImage"), System.Drawing.Image)
        Me.btn_more.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_more.FlatAppearance.BorderSize = 0
        Me.btn_more.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_more.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.btn_more.Image = My.Resources.Resources._3버튼_흰색배경
        Me.btn_more.Location = New System.Drawing.Point(696, 24)
        Me.btn_more.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_more.Name = "btn_more"
        Me.btn_more.Size = New System.Drawing.Size(74, 29)
        Me.btn_more.TabIndex = 97
        Me.btn_more.Text = "더보기 +"
        Me.btn_more.UseVisualStyleBackColor = False
        '
        'cb_checkBlank
        '
        Me.cb_checkBlank.Checked = True
        Me.cb_checkBlank.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkBlank.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkBlank.Location = New System.Drawing.Point(126, 2)
        Me.cb_checkBlank.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_checkBlank.Name = "cb_checkBlank"
        Me.cb_checkBlank.Size = New System.Drawing.Size(120, 20)
        Me.cb_checkBlank.TabIndex = 108
        Me.cb_checkBlank.Text = "띄어쓰기"
        Me.cb_checkBlank.UseVisualStyleBackColor = True
        '
        'cb_checkReferences
        '
        Me.cb_checkReferences.Checked = True
        Me.cb_checkReferences.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkReferences.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkReferences.Location = New System.Drawing.Point(250, 2)
        Me.cb_checkReferences.Name = "cb_checkReferences"
        Me.cb_checkReferences.Size = New System.Drawing.Size(523, 20)
        Me.cb_checkReferences.TabIndex = 100
        Me.cb_checkReferences.Text = "인용조문"
        Me.cb_checkReferences.UseVisualStyleBackColor = True
        '
        'cb_checkAbbrWords
        '
        Me.cb_checkAbbrWords.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkAbbrWords.Location = New System.Drawing.Point(126, 26)
        Me.cb_checkAbbrWords.Name = "cb_checkAbbrWords"
        Me.cb_checkAbbrWords.Size = New System.Drawing.Size(116, 30)
        Me.cb_checkAbbrWords.TabIndex = 107
        Me.cb_checkAbbrWords.Text = "단축용어"
        Me.cb_checkAbbrWords.UseVisualStyleBackColor = True
        '
        'cb_checkIndexOrder
        '
        Me.cb_checkIndexOrder.Checked = True
        Me.cb_checkIndexOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkIndexOrder.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkIndexOrder.Location = New System.Drawing.Point(2, 2)
        Me.cb_checkIndexOrder.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_checkIndexOrder.Name = "cb_checkIndexOrder"
        Me.cb_checkIndexOrder.Size = New System.Drawing.Size(120, 20)
        Me.cb_checkIndexOrder.TabIndex = 91
        Me.cb_checkIndexOrder.Text = "조문번호"
        Me.cb_checkIndexOrder.UseVisualStyleBackColor = True
        '
        'cb_checkTitleOrder
        '
        Me.cb_checkTitleOrder.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkTitleOrder.Location = New System.Drawing.Point(2, 26)
        Me.cb_checkTitleOrder.Name = "cb_checkTitleOrder"
        Me.cb_checkTitleOrder.Size = New System.Drawing.Size(100, 30)
        Me.cb_checkTitleOrder.TabIndex = 105
        Me.cb_checkTitleOrder.Text = "제목순서"
        Me.cb_checkTitleOrder.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup8
        '
        Me.LayoutControlGroup8.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup8.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup8.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup8.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup8.GroupBordersVisible = False
        Me.LayoutControlGroup8.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem9, Me.EmptySpaceItem4, Me.LayoutControlItem10, Me.LayoutControlItem1, Me.LayoutControlItem11, Me.LayoutControlItem17})
        Me.LayoutControlGroup8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup8.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup8.Size = New System.Drawing.Size(775, 58)
        Me.LayoutControlGroup8.Text = "LayoutControlGroup4"
        Me.LayoutControlGroup8.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.cb_checkIndexOrder
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(124, 0)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(124, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(124, 24)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.cb_checkTitleOrder
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(104, 0)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(124, 34)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(248, 24)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(443, 34)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.cb_checkAbbrWords
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(124, 24)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(120, 0)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(120, 24)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(124, 34)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.cb_checkReferences
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(248, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(527, 24)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cb_checkBlank
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(124, 0)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(124, 0)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(124, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(124, 24)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.btn_more
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(691, 24)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(84, 0)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 0, 5)
        Me.LayoutControlItem17.Size = New System.Drawing.Size(84, 34)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'grp_checkContents
        '
        Me.grp_checkContents.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.grp_checkContents.Appearance.Options.UseBackColor = True
        Me.grp_checkContents.AppearanceCaption.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grp_checkContents.AppearanceCaption.Options.UseFont = True
        Me.grp_checkContents.Controls.Add(Me.LayoutControl2)
        Me.grp_checkContents.Location = New System.Drawing.Point(8, 175)
        Me.grp_checkContents.Margin = New System.Windows.Forms.Padding(0)
        Me.grp_checkContents.Name = "grp_checkContents"
        Me.grp_checkContents.Size = New System.Drawing.Size(779, 55)
        Me.grp_checkContents.TabIndex = 111
        Me.grp_checkContents.Text = "조문 검토"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.cb_IncNormalOtherLawRef)
        Me.LayoutControl2.Controls.Add(Me.cb_IncNormalBodyRef)
        Me.LayoutControl2.Controls.Add(Me.cb_checkHangBlank)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(2, 19)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(707, 559, 250, 350)
        Me.LayoutControl2.Root = Me.LayoutControlGroup4
        Me.LayoutControl2.Size = New System.Drawing.Size(775, 33)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'cb_IncNormalOtherLawRef
        '
        Me.cb_IncNormalOtherLawRef.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_IncNormalOtherLawRef.Location = New System.Drawing.Point(197, 2)
        Me.cb_IncNormalOtherLawRef.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_IncNormalOtherLawRef.Name = "cb_IncNormalOtherLawRef"
        Me.cb_IncNormalOtherLawRef.Size = New System.Drawing.Size(162, 20)
        Me.cb_IncNormalOtherLawRef.TabIndex = 94
        Me.cb_IncNormalOtherLawRef.Text = "타법/본문 인용정보 출력"
        Me.cb_IncNormalOtherLawRef.UseVisualStyleBackColor = True
        '
        'cb_IncNormalBodyRef
        '
        Me.cb_IncNormalBodyRef.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_IncNormalBodyRef.Location = New System.Drawing.Point(363, 2)
        Me.cb_IncNormalBodyRef.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_IncNormalBodyRef.Name = "cb_IncNormalBodyRef"
        Me.cb_IncNormalBodyRef.Size = New System.Drawing.Size(410, 20)
        Me.cb_IncNormalBodyRef.TabIndex = 93
        Me.cb_IncNormalBodyRef.Text = "본문인용 포함"
        Me.cb_IncNormalBodyRef.UseVisualStyleBackColor = True
        '
        'cb_checkHangBlank
        '
        Me.cb_checkHangBlank.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkHangBlank.Location = New System.Drawing.Point(2, 2)
        Me.cb_checkHangBlank.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_checkHangBlank.Name = "cb_checkHangBlank"
        Me.cb_checkHangBlank.Size = New System.Drawing.Size(191, 20)
        Me.cb_checkHangBlank.TabIndex = 92
        Me.cb_checkHangBlank.Text = "항번호 띄어쓰기 포함"
        Me.cb_checkHangBlank.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup4.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup4.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup4.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup4.GroupBordersVisible = False
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem13, Me.LayoutControlItem14})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(775, 33)
        Me.LayoutControlGroup4.Text = "LayoutControlGroup4"
        Me.LayoutControlGroup4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.cb_checkHangBlank
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(195, 33)
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_IncNormalBodyRef
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(361, 0)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(414, 33)
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.cb_IncNormalOtherLawRef
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(195, 0)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(166, 33)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'grp_checkReference
        '
        Me.grp_checkReference.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.grp_checkReference.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.grp_checkReference.Appearance.Options.UseBackColor = True
        Me.grp_checkReference.Appearance.Options.UseFont = True
        Me.grp_checkReference.AppearanceCaption.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grp_checkReference.AppearanceCaption.Options.UseFont = True
        Me.grp_checkReference.Controls.Add(Me.LayoutControl3)
        Me.grp_checkReference.Location = New System.Drawing.Point(8, 98)
        Me.grp_checkReference.Margin = New System.Windows.Forms.Padding(0)
        Me.grp_checkReference.Name = "grp_checkReference"
        Me.grp_checkReference.Size = New System.Drawing.Size(679, 75)
        Me.grp_checkReference.TabIndex = 112
        Me.grp_checkReference.Text = "검사대상"
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.Label1)
        Me.LayoutControl3.Controls.Add(Me.cb_selectAT)
        Me.LayoutControl3.Controls.Add(Me.cb_selectFM)
        Me.LayoutControl3.Controls.Add(Me.cb_selectBody)
        Me.LayoutControl3.Controls.Add(Me.cb_selectAD)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(2, 19)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(370, 514, 250, 350)
        Me.LayoutControl3.Root = Me.LayoutControlGroup7
        Me.LayoutControl3.Size = New System.Drawing.Size(675, 53)
        Me.LayoutControl3.TabIndex = 0
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(675, 29)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "※ 제목순서 및 단축용어 검사는 본문 및 부칙을 대상으로 합니다."
        '
        'cb_selectAT
        '
        Me.cb_selectAT.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_selectAT.Location = New System.Drawing.Point(170, 2)
        Me.cb_selectAT.Name = "cb_selectAT"
        Me.cb_selectAT.Size = New System.Drawing.Size(80, 20)
        Me.cb_selectAT.TabIndex = 102
        Me.cb_selectAT.Text = "별표"
        Me.cb_selectAT.UseVisualStyleBackColor = True
        '
        'cb_selectFM
        '
        Me.cb_selectFM.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_selectFM.Location = New System.Drawing.Point(254, 2)
        Me.cb_selectFM.Name = "cb_selectFM"
        Me.cb_selectFM.Size = New System.Drawing.Size(419, 20)
        Me.cb_selectFM.TabIndex = 99
        Me.cb_selectFM.Text = "별지서식"
        Me.cb_selectFM.UseVisualStyleBackColor = True
        '
        'cb_selectBody
        '
        Me.cb_selectBody.Checked = True
        Me.cb_selectBody.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_selectBody.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_selectBody.Location = New System.Drawing.Point(2, 2)
        Me.cb_selectBody.Name = "cb_selectBody"
        Me.cb_selectBody.Size = New System.Drawing.Size(80, 20)
        Me.cb_selectBody.TabIndex = 94
        Me.cb_selectBody.Text = "본문"
        Me.cb_selectBody.UseVisualStyleBackColor = True
        '
        'cb_selectAD
        '
        Me.cb_selectAD.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_selectAD.Location = New System.Drawing.Point(86, 2)
        Me.cb_selectAD.Name = "cb_selectAD"
        Me.cb_selectAD.Size = New System.Drawing.Size(80, 20)
        Me.cb_selectAD.TabIndex = 95
        Me.cb_selectAD.Text = "부칙"
        Me.cb_selectAD.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup7.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup7.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup7.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup7.GroupBordersVisible = False
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem18, Me.LayoutControlItem21, Me.LayoutControlItem6, Me.LayoutControlItem12, Me.LayoutControlItem16})
        Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup7.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(675, 53)
        Me.LayoutControlGroup7.Text = "LayoutControlGroup4"
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.cb_selectBody
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(84, 0)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.cb_selectAD
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(84, 0)
        Me.LayoutControlItem21.MaxSize = New System.Drawing.Size(84, 0)
        Me.LayoutControlItem21.MinSize = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem21.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.cb_selectFM
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(252, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(423, 24)
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.cb_selectAT
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(168, 0)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(84, 0)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(84, 24)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.Label1
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(675, 29)
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Image = My.Resources.Resources._3버튼_흰색배경
        Me.btn_saveExcel.Location = New System.Drawing.Point(677, 237)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(108, 26)
        Me.btn_saveExcel.TabIndex = 96
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = False
        '
        'lbl_resultListDesc
        '
        Me.lbl_resultListDesc.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lbl_resultListDesc.Location = New System.Drawing.Point(10, 239)
        Me.lbl_resultListDesc.Name = "lbl_resultListDesc"
        Me.lbl_resultListDesc.Size = New System.Drawing.Size(665, 22)
        Me.lbl_resultListDesc.TabIndex = 93
        Me.lbl_resultListDesc.Text = "검사 결과"
        Me.lbl_resultListDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grd_checkErrorList
        '
        Me.grd_checkErrorList.Location = New System.Drawing.Point(8, 263)
        Me.grd_checkErrorList.MainView = Me.gv_detectErrorList
        Me.grd_checkErrorList.Name = "grd_checkErrorList"
        Me.grd_checkErrorList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit1})
        Me.grd_checkErrorList.Size = New System.Drawing.Size(779, 220)
        Me.grd_checkErrorList.TabIndex = 77
        Me.grd_checkErrorList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_detectErrorList})
        '
        'gv_detectErrorList
        '
        Me.gv_detectErrorList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_order, Me.col_checkProcessType, Me.col_errorType, Me.col_indexDesc, Me.col_errorDesc, Me.col_etcView, Me.col_index, Me.col_list, Me.col_para, Me.col_pos, Me.col_length, Me.col_viewType, Me.col_linkUrl})
        Me.gv_detectErrorList.GridControl = Me.grd_checkErrorList
        Me.gv_detectErrorList.Name = "gv_detectErrorList"
        '
        'col_order
        '
        Me.col_order.AppearanceCell.Options.UseTextOptions = True
        Me.col_order.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_order.AppearanceHeader.Options.UseTextOptions = True
        Me.col_order.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_order.Caption = "번호"
        Me.col_order.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.col_order.FieldName = "col_order"
        Me.col_order.MaxWidth = 40
        Me.col_order.MinWidth = 40
        Me.col_order.Name = "col_order"
        Me.col_order.OptionsColumn.AllowEdit = False
        Me.col_order.Visible = True
        Me.col_order.VisibleIndex = 0
        Me.col_order.Width = 40
        '
        'col_checkProcessType
        '
        Me.col_checkProcessType.AppearanceCell.Options.UseTextOptions = True
        Me.col_checkProcessType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_checkProcessType.AppearanceHeader.Options.UseTextOptions = True
        Me.col_checkProcessType.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_checkProcessType.Caption = "검사항목"
        Me.col_checkProcessType.FieldName = "col_checkProcessType"
        Me.col_checkProcessType.MaxWidth = 100
        Me.col_checkProcessType.MinWidth = 80
        Me.col_checkProcessType.Name = "col_checkProcessType"
        Me.col_checkProcessType.OptionsColumn.AllowEdit = False
        Me.col_checkProcessType.OptionsColumn.ReadOnly = True
        Me.col_checkProcessType.Visible = True
        Me.col_checkProcessType.VisibleIndex = 1
        Me.col_checkProcessType.Width = 81
        '
        'col_errorType
        '
        Me.col_errorType.AppearanceCell.Options.UseTextOptions = True
        Me.col_errorType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorType.AppearanceHeader.Options.UseTextOptions = True
        Me.col_errorType.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorType.Caption = "대상"
        Me.col_errorType.FieldName = "col_errorType"
        Me.col_errorType.MaxWidth = 70
        Me.col_errorType.MinWidth = 70
        Me.col_errorType.Name = "col_errorType"
        Me.col_errorType.OptionsColumn.AllowEdit = False
        Me.col_errorType.Width = 70
        '
        'col_indexDesc
        '
        Me.col_indexDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_indexDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_indexDesc.Caption = "대상조문"
        Me.col_indexDesc.FieldName = "col_indexDesc"
        Me.col_indexDesc.MaxWidth = 120
        Me.col_indexDesc.MinWidth = 100
        Me.col_indexDesc.Name = "col_indexDesc"
        Me.col_indexDesc.OptionsColumn.AllowEdit = False
        Me.col_indexDesc.Visible = True
        Me.col_indexDesc.VisibleIndex = 2
        Me.col_indexDesc.Width = 104
        '
        'col_errorDesc
        '
        Me.col_errorDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_errorDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorDesc.Caption = "검토결과"
        Me.col_errorDesc.FieldName = "col_errorDesc"
        Me.col_errorDesc.MinWidth = 200
        Me.col_errorDesc.Name = "col_errorDesc"
        Me.col_errorDesc.OptionsColumn.AllowEdit = False
        Me.col_errorDesc.OptionsColumn.ReadOnly = True
        Me.col_errorDesc.Visible = True
        Me.col_errorDesc.VisibleIndex = 3
        Me.col_errorDesc.Width = 422
        '
        'col_etcView
        '
        Me.col_etcView.AppearanceCell.Options.UseTextOptions = True
        Me.col_etcView.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_etcView.Caption = " "
        Me.col_etcView.ColumnEdit = Me.RepositoryItemHyperLinkEdit1
        Me.col_etcView.FieldName = "col_etcView"
        Me.col_etcView.MinWidth = 40
        Me.col_etcView.Name = "col_etcView"
        Me.col_etcView.Visible = True
        Me.col_etcView.VisibleIndex = 4
        Me.col_etcView.Width = 50
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'col_index
        '
        Me.col_index.Caption = "col_index"
        Me.col_index.FieldName = "col_index"
        Me.col_index.Name = "col_index"
        '
        'col_list
        '
        Me.col_list.Caption = "col_list"
        Me.col_list.FieldName = "col_list"
        Me.col_list.Name = "col_list"
        '
        'col_para
        '
        Me.col_para.Caption = "col_para"
        Me.col_para.FieldName = "col_para"
        Me.col_para.Name = "col_para"
        '
        'col_pos
        '
        Me.col_pos.Caption = "col_pos"
        Me.col_pos.FieldName = "col_pos"
        Me.col_pos.Name = "col_pos"
        '
        'col_length
        '
        Me.col_length.Caption = "GridColumn1"
        Me.col_length.FieldName = "col_length"
        Me.col_length.Name = "col_length"
        '
        'col_viewType
        '
        Me.col_viewType.Caption = "col_viewType"
        Me.col_viewType.FieldName = "col_viewType"
        Me.col_viewType.Name = "col_viewType"
        '
        'col_linkUrl
        '
        Me.col_linkUrl.Caption = "col_linkUrl"
        Me.col_linkUrl.FieldName = "col_linkUrl"
        Me.col_linkUrl.Name = "col_linkUrl"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(795, 491)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup3})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(795, 491)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup5, Me.LayoutControlGroup6})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(783, 479)
        Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.AppearanceGroup.BackColor = System.Drawing.Color.Transparent
        Me.LayoutControlGroup5.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.LayoutControlGroup5.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup5.AppearanceGroup.Options.UseBorderColor = True
        Me.LayoutControlGroup5.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(1, 0, 1, 2)
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem31, Me.LayoutControlItem24, Me.EmptySpaceItem1, Me.LayoutControlItem23, Me.LayoutControlItem8})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(781, 224)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.Control = Me.GroupControl1
        Me.LayoutControlItem31.CustomizationFormText = "LayoutControlItem31"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem31.MaxSize = New System.Drawing.Size(0, 90)
        Me.LayoutControlItem31.MinSize = New System.Drawing.Size(120, 90)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 10)
        Me.LayoutControlItem31.Size = New System.Drawing.Size(779, 90)
        Me.LayoutControlItem31.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem31.Text = "LayoutControlItem31"
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem31.TextToControlDistance = 0
        Me.LayoutControlItem31.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.grp_checkContents
        Me.LayoutControlItem24.CustomizationFormText = "LayoutControlItem24"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(0, 167)
        Me.LayoutControlItem24.MaxSize = New System.Drawing.Size(0, 55)
        Me.LayoutControlItem24.MinSize = New System.Drawing.Size(34, 55)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem24.Size = New System.Drawing.Size(779, 55)
        Me.LayoutControlItem24.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem24.Text = "LayoutControlItem24"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem24.TextToControlDistance = 0
        Me.LayoutControlItem24.TextVisible = False
        Me.LayoutControlItem24.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(679, 90)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(20, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(20, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(20, 77)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.grp_checkReference
        Me.LayoutControlItem23.CustomizationFormText = "LayoutControlItem23"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(0, 90)
        Me.LayoutControlItem23.MaxSize = New System.Drawing.Size(0, 77)
        Me.LayoutControlItem23.MinSize = New System.Drawing.Size(100, 77)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
        Me.LayoutControlItem23.Size = New System.Drawing.Size(679, 77)
        Me.LayoutControlItem23.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem23.Text = "LayoutControlItem23"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.btn_check
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(699, 90)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(80, 0)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(80, 50)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(80, 77)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.AppearanceGroup.BackColor = System.Drawing.Color.Transparent
        Me.LayoutControlGroup6.AppearanceGroup.BorderColor = System.Drawing.Color.Transparent
        Me.LayoutControlGroup6.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup6.AppearanceGroup.Options.UseBorderColor = True
        Me.LayoutControlGroup6.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem7, Me.LayoutControlItem4, Me.EmptySpaceItem2})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 224)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(781, 253)
        Me.LayoutControlGroup6.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grd_checkErrorList
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 31)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(779, 220)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.lbl_resultListDesc
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 5)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(24, 26)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(669, 26)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.btn_saveExcel
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(669, 5)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(110, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(110, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 2, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(110, 26)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(779, 5)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(689, 0)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
        Me.EmptySpaceItem5.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'pnl_fixContext
        '
        Me.pnl_fixContext.CustomizationFormText = "교정"
        Me.pnl_fixContext.Location = New System.Drawing.Point(655, 403)
        Me.pnl_fixContext.MaxSize = New System.Drawing.Size(124, 44)
        Me.pnl_fixContext.MinSize = New System.Drawing.Size(124, 34)
        Me.pnl_fixContext.Name = "pnl_fixContext"
        Me.pnl_fixContext.Size = New System.Drawing.Size(124, 36)
        Me.pnl_fixContext.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_fixContext.Text = "교정"
        Me.pnl_fixContext.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_fixContext.TextToControlDistance = 0
        Me.pnl_fixContext.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(514, 30)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(0, 16)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(50, 16)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(151, 30)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(223, 24)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(552, 32)
        Me.EmptySpaceItem6.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'uSubModifiedDocCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uSubModifiedDocCheck"
        Me.Size = New System.Drawing.Size(795, 491)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.LayoutControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl4.ResumeLayout(False)
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_checkContents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_checkContents.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_checkReference, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_checkReference.ResumeLayout(False)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_fixContext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
