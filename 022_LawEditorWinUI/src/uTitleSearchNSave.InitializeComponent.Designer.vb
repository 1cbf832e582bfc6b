Partial Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uTitleSearchNSave))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.chb_incBody = New System.Windows.Forms.CheckBox()
        Me.chb_incFM = New System.Windows.Forms.CheckBox()
        Me.chb_incAT = New System.Windows.Forms.CheckBox()
        Me.chb_incAD = New System.Windows.Forms.CheckBox()
        Me.bt_save = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.bt_search = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_orgcd = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_TotalCount = New System.Windows.Forms.Label()
        Me.btn_helpSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_LawType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txt_search = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.gd_lawList = New DevExpress.XtraGrid.GridControl()
        Me.gv_lawList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lawTitle = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lsClsNm = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.anc_no = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.anc_yd = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RrClsNm = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EF_YD_DESC = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EF_YD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ANC_INFO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.anc_no_ori = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemHyperLinkEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
          CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
          Me.LayoutControl1.SuspendLayout()
          CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.txt_search.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.gd_lawList, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.gv_lawList, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.RepositoryItemHyperLinkEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
          CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
          Me.SuspendLayout()
          '
          'chb_incBody
          '
          Me.chb_incBody.Checked = True
          Me.chb_incBody.CheckState = System.Windows.Forms.CheckState.Checked
          Me.chb_incBody.FlatStyle = System.Windows.Forms.FlatStyle.System
          Me.chb_incBody.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.chb_incBody.Location = New System.Drawing.Point(261, 464)
          Me.chb_incBody.Name = "chb_incBody"
          Me.chb_incBody.Size = New System.Drawing.Size(52, 23)
          Me.chb_incBody.TabIndex = 67
          Me.chb_incBody.Text = "본문"
          Me.chb_incBody.UseVisualStyleBackColor = True
          '
          'chb_incFM
          '
          Me.chb_incFM.FlatStyle = System.Windows.Forms.FlatStyle.System
          Me.chb_incFM.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.chb_incFM.ImageAlign = System.Drawing.ContentAlignment.TopCenter
          Me.chb_incFM.Location = New System.Drawing.Point(460, 464)
          Me.chb_incFM.Name = "chb_incFM"
          Me.chb_incFM.Size = New System.Drawing.Size(71, 23)
          Me.chb_incFM.TabIndex = 66
          Me.chb_incFM.Text = "별지서식"
          Me.chb_incFM.UseVisualStyleBackColor = True
          '
          'chb_incAT
          '
          Me.chb_incAT.FlatStyle = System.Windows.Forms.FlatStyle.System
          Me.chb_incAT.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.chb_incAT.Location = New System.Drawing.Point(405, 464)
          Me.chb_incAT.Name = "chb_incAT"
          Me.chb_incAT.Size = New System.Drawing.Size(51, 23)
          Me.chb_incAT.TabIndex = 65
          Me.chb_incAT.Text = "별표"
          Me.chb_incAT.UseVisualStyleBackColor = True
          '
          'chb_incAD
          '
          Me.chb_incAD.FlatStyle = System.Windows.Forms.FlatStyle.System
          Me.chb_incAD.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.chb_incAD.Location = New System.Drawing.Point(317, 464)
          Me.chb_incAD.Name = "chb_incAD"
          Me.chb_incAD.Size = New System.Drawing.Size(84, 23)
          Me.chb_incAD.TabIndex = 64
          Me.chb_incAD.Text = "부칙(전체)"
          Me.chb_incAD.UseVisualStyleBackColor = True
          '
          'bt_save
          '
          Me.bt_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
          Me.bt_save.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
          Me.bt_save.BackgroundImage = CType(resources.GetObject("bt_save.BackgroundImage"), System.Drawing.Image)
          Me.bt_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
          Me.bt_save.FlatAppearance.BorderSize = 0
          Me.bt_save.FlatStyle = System.Windows.Forms.FlatStyle.Popup
          Me.bt_save.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.bt_save.Location = New System.Drawing.Point(683, 462)
          Me.bt_save.Margin = New System.Windows.Forms.Padding(0)
          Me.bt_save.Name = "bt_save"
          Me.bt_save.Size = New System.Drawing.Size(100, 27)
          Me.bt_save.TabIndex = 8
          Me.bt_save.Text = "저장 (*.hwpx)"
          Me.bt_save.UseVisualStyleBackColor = True
          '
          'LayoutControl1
          '
          Me.LayoutControl1.Controls.Add(Me.bt_search)
          Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
          Me.LayoutControl1.Controls.Add(Me.cb_orgcd)
          Me.LayoutControl1.Controls.Add(Me.lbl_TotalCount)
          Me.LayoutControl1.Controls.Add(Me.btn_helpSearch)
          Me.LayoutControl1.Controls.Add(Me.cb_LawSubType)
          Me.LayoutControl1.Controls.Add(Me.cb_LawType)
          Me.LayoutControl1.Controls.Add(Me.bt_save)
          Me.LayoutControl1.Controls.Add(Me.txt_search)
          Me.LayoutControl1.Controls.Add(Me.chb_incFM)
          Me.LayoutControl1.Controls.Add(Me.LabelControl2)
          Me.LayoutControl1.Controls.Add(Me.chb_incAD)
          Me.LayoutControl1.Controls.Add(Me.gd_lawList)
          Me.LayoutControl1.Controls.Add(Me.LabelControl1)
          Me.LayoutControl1.Controls.Add(Me.chb_incAT)
          Me.LayoutControl1.Controls.Add(Me.chb_incBody)
          Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
          Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControl1.Name = "LayoutControl1"
          Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(403, 281, 936, 589)
          Me.LayoutControl1.Root = Me.LayoutControlGroup1
          Me.LayoutControl1.Size = New System.Drawing.Size(795, 491)
          Me.LayoutControl1.TabIndex = 74
          Me.LayoutControl1.Text = "LayoutControl1"
          '
          'bt_search
          '
          Me.bt_search.Anchor = System.Windows.Forms.AnchorStyles.Right
          Me.bt_search.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
          Me.bt_search.BackgroundImage = CType(resources.GetObject("bt_search.BackgroundImage"), System.Drawing.Image)
          Me.bt_search.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
          Me.bt_search.FlatAppearance.BorderSize = 0
          Me.bt_search.FlatStyle = System.Windows.Forms.FlatStyle.Popup
          Me.bt_search.Location = New System.Drawing.Point(711, 34)
          Me.bt_search.Margin = New System.Windows.Forms.Padding(0)
          Me.bt_search.Name = "bt_search"
          Me.bt_search.Size = New System.Drawing.Size(80, 30)
          Me.bt_search.TabIndex = 6
          Me.bt_search.Text = "조회"
          Me.bt_search.UseVisualStyleBackColor = False
          '
          'btn_saveExcel
          '
          Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
          Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
          Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
          Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
          Me.btn_saveExcel.FlatAppearance.BorderSize = 0
          Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
          Me.btn_saveExcel.Location = New System.Drawing.Point(563, 462)
          Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
          Me.btn_saveExcel.Name = "btn_saveExcel"
          Me.btn_saveExcel.Size = New System.Drawing.Size(110, 27)
          Me.btn_saveExcel.TabIndex = 7
          Me.btn_saveExcel.Text = "목록 저장(*.xls)"
          Me.btn_saveExcel.UseVisualStyleBackColor = False
          '
          'cb_orgcd
          '
          Me.cb_orgcd.Location = New System.Drawing.Point(494, 4)
          Me.cb_orgcd.Margin = New System.Windows.Forms.Padding(0)
          Me.cb_orgcd.Name = "cb_orgcd"
          Me.cb_orgcd.Properties.Appearance.Options.UseFont = True
          Me.cb_orgcd.Properties.AppearanceDisabled.Options.UseFont = True
          Me.cb_orgcd.Properties.AppearanceDropDown.Options.UseFont = True
          Me.cb_orgcd.Properties.AppearanceFocused.Options.UseFont = True
          Me.cb_orgcd.Properties.AppearanceReadOnly.Options.UseFont = True
          Me.cb_orgcd.Properties.AutoHeight = False
          SerializableAppearanceObject1.Options.UseFont = True
          Me.cb_orgcd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
          Me.cb_orgcd.Properties.DropDownRows = 30
          Me.cb_orgcd.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
          Me.cb_orgcd.Size = New System.Drawing.Size(207, 28)
          Me.cb_orgcd.StyleController = Me.LayoutControl1
          Me.cb_orgcd.TabIndex = 3
          '
          'lbl_TotalCount
          '
          Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
          Me.lbl_TotalCount.Location = New System.Drawing.Point(4, 464)
          Me.lbl_TotalCount.Name = "lbl_TotalCount"
          Me.lbl_TotalCount.Size = New System.Drawing.Size(240, 23)
          Me.lbl_TotalCount.TabIndex = 90
          Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
          '
          'btn_helpSearch
          '
          Me.btn_helpSearch.BackgroundImage = CType(resources.GetObject("btn_helpSearch.BackgroundImage"), System.Drawing.Image)
          Me.btn_helpSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
          Me.btn_helpSearch.FlatAppearance.BorderSize = 0
          Me.btn_helpSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
          Me.btn_helpSearch.Location = New System.Drawing.Point(711, 4)
          Me.btn_helpSearch.Margin = New System.Windows.Forms.Padding(0)
          Me.btn_helpSearch.MaximumSize = New System.Drawing.Size(0, 25)
          Me.btn_helpSearch.MinimumSize = New System.Drawing.Size(0, 25)
          Me.btn_helpSearch.Name = "btn_helpSearch"
          Me.btn_helpSearch.Size = New System.Drawing.Size(80, 25)
          Me.btn_helpSearch.TabIndex = 5
          Me.btn_helpSearch.Text = "도움말"
          Me.btn_helpSearch.UseVisualStyleBackColor = True
          Me.btn_helpSearch.Visible = False
          '
          'cb_LawSubType
          '
          Me.cb_LawSubType.Location = New System.Drawing.Point(234, 5)
          Me.cb_LawSubType.Name = "cb_LawSubType"
          Me.cb_LawSubType.Properties.Appearance.Options.UseFont = True
          Me.cb_LawSubType.Properties.AppearanceDisabled.Options.UseFont = True
          Me.cb_LawSubType.Properties.AppearanceDropDown.Options.UseFont = True
          Me.cb_LawSubType.Properties.AppearanceFocused.Options.UseFont = True
          Me.cb_LawSubType.Properties.AppearanceReadOnly.Options.UseFont = True
          Me.cb_LawSubType.Properties.AutoHeight = False
          SerializableAppearanceObject2.Options.UseFont = True
          Me.cb_LawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
          Me.cb_LawSubType.Properties.DropDownRows = 30
          Me.cb_LawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
          Me.cb_LawSubType.Size = New System.Drawing.Size(250, 28)
          Me.cb_LawSubType.StyleController = Me.LayoutControl1
          Me.cb_LawSubType.TabIndex = 2
          '
          'cb_LawType
          '
          Me.cb_LawType.Location = New System.Drawing.Point(74, 5)
          Me.cb_LawType.Name = "cb_LawType"
          Me.cb_LawType.Properties.Appearance.Options.UseFont = True
          Me.cb_LawType.Properties.AppearanceDisabled.Options.UseFont = True
          Me.cb_LawType.Properties.AppearanceDropDown.Options.UseFont = True
          Me.cb_LawType.Properties.AppearanceFocused.Options.UseFont = True
          Me.cb_LawType.Properties.AppearanceReadOnly.Options.UseFont = True
          Me.cb_LawType.Properties.AutoHeight = False
          SerializableAppearanceObject3.Options.UseFont = True
          Me.cb_LawType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
          Me.cb_LawType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
          Me.cb_LawType.Size = New System.Drawing.Size(150, 28)
          Me.cb_LawType.StyleController = Me.LayoutControl1
          Me.cb_LawType.TabIndex = 1
          '
          'txt_search
          '
          Me.txt_search.ImeMode = System.Windows.Forms.ImeMode.Hangul
          Me.txt_search.Location = New System.Drawing.Point(74, 35)
          Me.txt_search.Name = "txt_search"
          Me.txt_search.Properties.Appearance.Options.UseFont = True
          Me.txt_search.Properties.AppearanceDisabled.Options.UseFont = True
          Me.txt_search.Properties.AppearanceFocused.Options.UseFont = True
          Me.txt_search.Properties.AppearanceReadOnly.Options.UseFont = True
          Me.txt_search.Properties.AutoHeight = False
          Me.txt_search.Properties.NullValuePrompt = "검색할 용어를 입력하세요."
          Me.txt_search.Properties.NullValuePromptShowForEmptyValue = True
          Me.txt_search.Size = New System.Drawing.Size(627, 28)
          Me.txt_search.StyleController = Me.LayoutControl1
          Me.txt_search.TabIndex = 4
          '
          'LabelControl2
          '
          Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.LabelControl2.Location = New System.Drawing.Point(9, 36)
          Me.LabelControl2.Name = "LabelControl2"
          Me.LabelControl2.Size = New System.Drawing.Size(60, 26)
          Me.LabelControl2.StyleController = Me.LayoutControl1
          Me.LabelControl2.TabIndex = 76
          Me.LabelControl2.Text = "검  색  어"
          '
          'gd_lawList
          '
          Me.gd_lawList.EmbeddedNavigator.Appearance.Options.UseFont = True
          Me.gd_lawList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
          Me.gd_lawList.Location = New System.Drawing.Point(2, 68)
          Me.gd_lawList.MainView = Me.gv_lawList
          Me.gd_lawList.Margin = New System.Windows.Forms.Padding(0)
          Me.gd_lawList.Name = "gd_lawList"
          Me.gd_lawList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemPopupContainerEdit1, Me.RepositoryItemHyperLinkEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemRadioGroup1, Me.RepositoryItemHyperLinkEdit2, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemHyperLinkEdit3})
          Me.gd_lawList.Size = New System.Drawing.Size(791, 392)
          Me.gd_lawList.TabIndex = 59
          Me.gd_lawList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_lawList})
          '
          'gv_lawList
          '
          Me.gv_lawList.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
          Me.gv_lawList.Appearance.HeaderPanel.Options.UseBackColor = True
          Me.gv_lawList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.lawTitle, Me.lsClsNm, Me.anc_no, Me.anc_yd, Me.RrClsNm, Me.EF_YD_DESC, Me.EF_YD, Me.ANC_INFO, Me.anc_no_ori})
          Me.gv_lawList.GridControl = Me.gd_lawList
          Me.gv_lawList.GroupPanelText = "s"
          Me.gv_lawList.Name = "gv_lawList"
          Me.gv_lawList.OptionsView.ShowGroupPanel = False
          '
          'lawTitle
          '
          Me.lawTitle.AppearanceCell.Options.UseTextOptions = True
          Me.lawTitle.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
          Me.lawTitle.AppearanceHeader.Options.UseTextOptions = True
          Me.lawTitle.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.lawTitle.Caption = "법령명"
          Me.lawTitle.FieldName = "lawTitle"
          Me.lawTitle.MinWidth = 350
          Me.lawTitle.Name = "lawTitle"
          Me.lawTitle.OptionsColumn.AllowEdit = False
          Me.lawTitle.OptionsColumn.ReadOnly = True
          Me.lawTitle.Visible = True
          Me.lawTitle.VisibleIndex = 0
          Me.lawTitle.Width = 350
          '
          'lsClsNm
          '
          Me.lsClsNm.AppearanceCell.Options.UseTextOptions = True
          Me.lsClsNm.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.lsClsNm.AppearanceHeader.Options.UseTextOptions = True
          Me.lsClsNm.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.lsClsNm.Caption = "법령종류"
          Me.lsClsNm.FieldName = "lsClsNm"
          Me.lsClsNm.ImageAlignment = System.Drawing.StringAlignment.Center
          Me.lsClsNm.MaxWidth = 70
          Me.lsClsNm.MinWidth = 70
          Me.lsClsNm.Name = "lsClsNm"
          Me.lsClsNm.OptionsColumn.AllowEdit = False
          Me.lsClsNm.OptionsColumn.FixedWidth = True
          Me.lsClsNm.Visible = True
          Me.lsClsNm.VisibleIndex = 1
          Me.lsClsNm.Width = 70
          '
          'anc_no
          '
          Me.anc_no.AppearanceCell.Options.UseTextOptions = True
          Me.anc_no.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.anc_no.AppearanceHeader.Options.UseTextOptions = True
          Me.anc_no.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.anc_no.Caption = "공포번호"
          Me.anc_no.FieldName = "anc_no"
          Me.anc_no.MinWidth = 80
          Me.anc_no.Name = "anc_no"
          Me.anc_no.OptionsColumn.AllowEdit = False
          Me.anc_no.OptionsColumn.FixedWidth = True
          Me.anc_no.OptionsColumn.ReadOnly = True
          Me.anc_no.Visible = True
          Me.anc_no.VisibleIndex = 2
          Me.anc_no.Width = 80
          '
          'anc_yd
          '
          Me.anc_yd.AppearanceCell.Options.UseTextOptions = True
          Me.anc_yd.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.anc_yd.AppearanceHeader.Options.UseTextOptions = True
          Me.anc_yd.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.anc_yd.Caption = "공포일자"
          Me.anc_yd.FieldName = "anc_yd"
          Me.anc_yd.MinWidth = 80
          Me.anc_yd.Name = "anc_yd"
          Me.anc_yd.OptionsColumn.AllowEdit = False
          Me.anc_yd.OptionsColumn.FixedWidth = True
          Me.anc_yd.OptionsColumn.ReadOnly = True
          Me.anc_yd.Visible = True
          Me.anc_yd.VisibleIndex = 3
          Me.anc_yd.Width = 80
          '
          'RrClsNm
          '
          Me.RrClsNm.AppearanceCell.Options.UseTextOptions = True
          Me.RrClsNm.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.RrClsNm.Caption = "제개정구분"
          Me.RrClsNm.FieldName = "RrClsNm"
          Me.RrClsNm.MaxWidth = 80
          Me.RrClsNm.MinWidth = 80
          Me.RrClsNm.Name = "RrClsNm"
          Me.RrClsNm.OptionsColumn.AllowEdit = False
          Me.RrClsNm.Width = 80
          '
          'EF_YD_DESC
          '
          Me.EF_YD_DESC.AppearanceCell.Options.UseTextOptions = True
          Me.EF_YD_DESC.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.EF_YD_DESC.AppearanceHeader.Options.UseTextOptions = True
          Me.EF_YD_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.EF_YD_DESC.Caption = "시행일자"
          Me.EF_YD_DESC.FieldName = "EF_YD_DESC"
          Me.EF_YD_DESC.MinWidth = 100
          Me.EF_YD_DESC.Name = "EF_YD_DESC"
          Me.EF_YD_DESC.OptionsColumn.AllowEdit = False
          Me.EF_YD_DESC.OptionsColumn.FixedWidth = True
          Me.EF_YD_DESC.OptionsColumn.ReadOnly = True
          Me.EF_YD_DESC.Visible = True
          Me.EF_YD_DESC.VisibleIndex = 4
          Me.EF_YD_DESC.Width = 120
          '
          'EF_YD
          '
          Me.EF_YD.AppearanceCell.Options.UseTextOptions = True
          Me.EF_YD.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
          Me.EF_YD.Caption = "시행일"
          Me.EF_YD.FieldName = "EF_YD"
          Me.EF_YD.MinWidth = 80
          Me.EF_YD.Name = "EF_YD"
          Me.EF_YD.OptionsColumn.FixedWidth = True
          Me.EF_YD.Width = 80
          '
          'ANC_INFO
          '
          Me.ANC_INFO.Caption = "ANC_INFO"
          Me.ANC_INFO.FieldName = "ANC_INFO"
          Me.ANC_INFO.Name = "ANC_INFO"
          '
          'anc_no_ori
          '
          Me.anc_no_ori.Caption = "anc_no_ori"
          Me.anc_no_ori.FieldName = "anc_no_ori"
          Me.anc_no_ori.Name = "anc_no_ori"
          '
          'RepositoryItemCheckEdit1
          '
          Me.RepositoryItemCheckEdit1.AutoHeight = False
          Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
          Me.RepositoryItemCheckEdit1.ValueChecked = CType(False, Object)
          '
          'RepositoryItemPopupContainerEdit1
          '
          Me.RepositoryItemPopupContainerEdit1.AutoHeight = False
          Me.RepositoryItemPopupContainerEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
          Me.RepositoryItemPopupContainerEdit1.Name = "RepositoryItemPopupContainerEdit1"
          '
          'RepositoryItemHyperLinkEdit1
          '
          Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
          Me.RepositoryItemHyperLinkEdit1.Caption = "보기"
          Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
          Me.RepositoryItemHyperLinkEdit1.NullText = "보기"
          Me.RepositoryItemHyperLinkEdit1.SingleClick = True
          '
          'RepositoryItemButtonEdit1
          '
          Me.RepositoryItemButtonEdit1.AutoHeight = False
          Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
          Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
          Me.RepositoryItemButtonEdit1.NullText = "삭제"
          '
          'RepositoryItemRadioGroup1
          '
          Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
          '
          'RepositoryItemHyperLinkEdit2
          '
          Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
          Me.RepositoryItemHyperLinkEdit2.Caption = "삭제"
          Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
          Me.RepositoryItemHyperLinkEdit2.NullText = "삭제"
          Me.RepositoryItemHyperLinkEdit2.SingleClick = True
          '
          'RepositoryItemCheckEdit2
          '
          Me.RepositoryItemCheckEdit2.AutoHeight = False
          Me.RepositoryItemCheckEdit2.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
          Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
          '
          'RepositoryItemCheckEdit3
          '
          Me.RepositoryItemCheckEdit3.AutoHeight = False
          Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
          '
          'RepositoryItemCheckEdit4
          '
          Me.RepositoryItemCheckEdit4.AutoHeight = False
          Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
          '
          'RepositoryItemHyperLinkEdit3
          '
          Me.RepositoryItemHyperLinkEdit3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Underline)
          Me.RepositoryItemHyperLinkEdit3.Appearance.Options.UseFont = True
          Me.RepositoryItemHyperLinkEdit3.AutoHeight = False
          Me.RepositoryItemHyperLinkEdit3.Name = "RepositoryItemHyperLinkEdit3"
          '
          'LabelControl1
          '
          Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
          Me.LabelControl1.Location = New System.Drawing.Point(9, 6)
          Me.LabelControl1.Name = "LabelControl1"
          Me.LabelControl1.Size = New System.Drawing.Size(60, 26)
          Me.LabelControl1.StyleController = Me.LayoutControl1
          Me.LabelControl1.TabIndex = 68
          Me.LabelControl1.Text = "법령 종류"
          '
          'LayoutControlGroup1
          '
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
          Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup3, Me.LayoutControlGroup6, Me.LayoutControlGroup7})
          Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
          Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup2.Size = New System.Drawing.Size(795, 491)
          Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
          Me.LayoutControlGroup2.TextVisible = False
          '
          'LayoutControlGroup3
          '
          Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
          Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup5})
          Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
          Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup3.Size = New System.Drawing.Size(793, 66)
          Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
          Me.LayoutControlGroup3.TextVisible = False
          '
          'LayoutControlGroup5
          '
          Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
          Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup8})
          Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
          Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup5.Size = New System.Drawing.Size(791, 64)
          Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
          Me.LayoutControlGroup5.TextVisible = False
          '
          'LayoutControlGroup8
          '
          Me.LayoutControlGroup8.CustomizationFormText = "LayoutControlGroup8"
          Me.LayoutControlGroup8.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.LayoutControlItem5, Me.EmptySpaceItem2, Me.LayoutControlItem17, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem6, Me.LayoutControlItem3, Me.EmptySpaceItem4, Me.LayoutControlItem15, Me.EmptySpaceItem1, Me.LayoutControlItem13})
          Me.LayoutControlGroup8.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlGroup8.Name = "LayoutControlGroup8"
          Me.LayoutControlGroup8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup8.Size = New System.Drawing.Size(789, 62)
          Me.LayoutControlGroup8.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup8.Text = "LayoutControlGroup8"
          Me.LayoutControlGroup8.TextVisible = False
          '
          'LayoutControlItem4
          '
          Me.LayoutControlItem4.Control = Me.LabelControl2
          Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
          Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 30)
          Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem4.MinSize = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem4.Name = "LayoutControlItem4"
          Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem4.Size = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem4.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
          Me.LayoutControlItem4.Text = "LayoutControlItem4"
          Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem4.TextToControlDistance = 0
          Me.LayoutControlItem4.TextVisible = False
          '
          'LayoutControlItem5
          '
          Me.LayoutControlItem5.Control = Me.txt_search
          Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
          Me.LayoutControlItem5.Location = New System.Drawing.Point(70, 30)
          Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 30)
          Me.LayoutControlItem5.MinSize = New System.Drawing.Size(50, 30)
          Me.LayoutControlItem5.Name = "LayoutControlItem5"
          Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
          Me.LayoutControlItem5.Size = New System.Drawing.Size(627, 30)
          Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem5.Text = "LayoutControlItem5"
          Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem5.TextToControlDistance = 0
          Me.LayoutControlItem5.TextVisible = False
          '
          'EmptySpaceItem2
          '
          Me.EmptySpaceItem2.AllowHotTrack = False
          Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
          Me.EmptySpaceItem2.Location = New System.Drawing.Point(697, 30)
          Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 0)
          Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 1)
          Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
          Me.EmptySpaceItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 30)
          Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
          Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
          '
          'LayoutControlItem17
          '
          Me.LayoutControlItem17.Control = Me.bt_search
          Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
          Me.LayoutControlItem17.Location = New System.Drawing.Point(707, 30)
          Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem17.MinSize = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem17.Name = "LayoutControlItem17"
          Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem17.Size = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem17.Text = "LayoutControlItem17"
          Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem17.TextToControlDistance = 0
          Me.LayoutControlItem17.TextVisible = False
          '
          'LayoutControlItem1
          '
          Me.LayoutControlItem1.Control = Me.LabelControl1
          Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
          Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem1.MinSize = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem1.Name = "LayoutControlItem1"
          Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem1.Size = New System.Drawing.Size(70, 30)
          Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem1.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
          Me.LayoutControlItem1.Text = "LayoutControlItem1"
          Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem1.TextToControlDistance = 0
          Me.LayoutControlItem1.TextVisible = False
          '
          'LayoutControlItem2
          '
          Me.LayoutControlItem2.Control = Me.cb_LawType
          Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
          Me.LayoutControlItem2.Location = New System.Drawing.Point(70, 0)
          Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(150, 30)
          Me.LayoutControlItem2.MinSize = New System.Drawing.Size(100, 30)
          Me.LayoutControlItem2.Name = "LayoutControlItem2"
          Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
          Me.LayoutControlItem2.Size = New System.Drawing.Size(150, 30)
          Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem2.Text = "LayoutControlItem2"
          Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem2.TextToControlDistance = 0
          Me.LayoutControlItem2.TextVisible = False
          '
          'EmptySpaceItem6
          '
          Me.EmptySpaceItem6.AllowHotTrack = False
          Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
          Me.EmptySpaceItem6.Location = New System.Drawing.Point(220, 0)
          Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(10, 25)
          Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(10, 25)
          Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
          Me.EmptySpaceItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.EmptySpaceItem6.Size = New System.Drawing.Size(10, 30)
          Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
          Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
          '
          'LayoutControlItem3
          '
          Me.LayoutControlItem3.Control = Me.cb_LawSubType
          Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
          Me.LayoutControlItem3.Location = New System.Drawing.Point(230, 0)
          Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(250, 30)
          Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 30)
          Me.LayoutControlItem3.Name = "LayoutControlItem3"
          Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
          Me.LayoutControlItem3.Size = New System.Drawing.Size(250, 30)
          Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem3.Text = "LayoutControlItem3"
          Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem3.TextToControlDistance = 0
          Me.LayoutControlItem3.TextVisible = False
          '
          'EmptySpaceItem4
          '
          Me.EmptySpaceItem4.AllowHotTrack = False
          Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
          Me.EmptySpaceItem4.Location = New System.Drawing.Point(480, 0)
          Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 25)
          Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 25)
          Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
          Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 30)
          Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
          Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
          '
          'LayoutControlItem15
          '
          Me.LayoutControlItem15.Control = Me.cb_orgcd
          Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
          Me.LayoutControlItem15.Location = New System.Drawing.Point(490, 0)
          Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(230, 28)
          Me.LayoutControlItem15.MinSize = New System.Drawing.Size(100, 28)
          Me.LayoutControlItem15.Name = "LayoutControlItem15"
          Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem15.Size = New System.Drawing.Size(207, 30)
          Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem15.Text = "LayoutControlItem15"
          Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem15.TextToControlDistance = 0
          Me.LayoutControlItem15.TextVisible = False
          '
          'EmptySpaceItem1
          '
          Me.EmptySpaceItem1.AllowHotTrack = False
          Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
          Me.EmptySpaceItem1.Location = New System.Drawing.Point(697, 0)
          Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 0)
          Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 20)
          Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
          Me.EmptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 30)
          Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
          Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
          '
          'LayoutControlItem13
          '
          Me.LayoutControlItem13.Control = Me.btn_helpSearch
          Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
          Me.LayoutControlItem13.Location = New System.Drawing.Point(707, 0)
          Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem13.MinSize = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem13.Name = "LayoutControlItem13"
          Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem13.Size = New System.Drawing.Size(80, 30)
          Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem13.Text = "LayoutControlItem13"
          Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem13.TextToControlDistance = 0
          Me.LayoutControlItem13.TextVisible = False
          Me.LayoutControlItem13.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
          '
          'LayoutControlGroup6
          '
          Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
          Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7})
          Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 66)
          Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
          Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup6.Size = New System.Drawing.Size(793, 394)
          Me.LayoutControlGroup6.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
          Me.LayoutControlGroup6.TextVisible = False
          '
          'LayoutControlItem7
          '
          Me.LayoutControlItem7.Control = Me.gd_lawList
          Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
          Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlItem7.Name = "LayoutControlItem7"
          Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem7.Size = New System.Drawing.Size(791, 392)
          Me.LayoutControlItem7.Text = "LayoutControlItem7"
          Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem7.TextToControlDistance = 0
          Me.LayoutControlItem7.TextVisible = False
          '
          'LayoutControlGroup7
          '
          Me.LayoutControlGroup7.CustomizationFormText = "LayoutControlGroup7"
          Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.LayoutControlItem11, Me.LayoutControlItem12, Me.LayoutControlItem14, Me.EmptySpaceItem7, Me.EmptySpaceItem3, Me.LayoutControlItem16, Me.EmptySpaceItem9, Me.EmptySpaceItem10})
          Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 460)
          Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
          Me.LayoutControlGroup7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup7.Size = New System.Drawing.Size(793, 29)
          Me.LayoutControlGroup7.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlGroup7.Text = "LayoutControlGroup7"
          Me.LayoutControlGroup7.TextVisible = False
          '
          'LayoutControlItem8
          '
          Me.LayoutControlItem8.Control = Me.chb_incBody
          Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
          Me.LayoutControlItem8.Location = New System.Drawing.Point(257, 0)
          Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(56, 27)
          Me.LayoutControlItem8.MinSize = New System.Drawing.Size(56, 27)
          Me.LayoutControlItem8.Name = "LayoutControlItem8"
          Me.LayoutControlItem8.Size = New System.Drawing.Size(56, 27)
          Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem8.Text = "LayoutControlItem8"
          Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem8.TextToControlDistance = 0
          Me.LayoutControlItem8.TextVisible = False
          '
          'LayoutControlItem9
          '
          Me.LayoutControlItem9.Control = Me.chb_incAD
          Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
          Me.LayoutControlItem9.Location = New System.Drawing.Point(313, 0)
          Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(88, 27)
          Me.LayoutControlItem9.MinSize = New System.Drawing.Size(88, 27)
          Me.LayoutControlItem9.Name = "LayoutControlItem9"
          Me.LayoutControlItem9.Size = New System.Drawing.Size(88, 27)
          Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem9.Text = "LayoutControlItem9"
          Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem9.TextToControlDistance = 0
          Me.LayoutControlItem9.TextVisible = False
          '
          'LayoutControlItem10
          '
          Me.LayoutControlItem10.Control = Me.chb_incAT
          Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
          Me.LayoutControlItem10.Location = New System.Drawing.Point(401, 0)
          Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(55, 27)
          Me.LayoutControlItem10.MinSize = New System.Drawing.Size(55, 27)
          Me.LayoutControlItem10.Name = "LayoutControlItem10"
          Me.LayoutControlItem10.Size = New System.Drawing.Size(55, 27)
          Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem10.Text = "LayoutControlItem10"
          Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem10.TextToControlDistance = 0
          Me.LayoutControlItem10.TextVisible = False
          '
          'LayoutControlItem11
          '
          Me.LayoutControlItem11.Control = Me.chb_incFM
          Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
          Me.LayoutControlItem11.Location = New System.Drawing.Point(456, 0)
          Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(75, 27)
          Me.LayoutControlItem11.MinSize = New System.Drawing.Size(75, 27)
          Me.LayoutControlItem11.Name = "LayoutControlItem11"
          Me.LayoutControlItem11.Size = New System.Drawing.Size(75, 27)
          Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem11.Text = "LayoutControlItem11"
          Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem11.TextToControlDistance = 0
          Me.LayoutControlItem11.TextVisible = False
          '
          'LayoutControlItem12
          '
          Me.LayoutControlItem12.Control = Me.bt_save
          Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
          Me.LayoutControlItem12.Location = New System.Drawing.Point(681, 0)
          Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(100, 27)
          Me.LayoutControlItem12.MinSize = New System.Drawing.Size(100, 27)
          Me.LayoutControlItem12.Name = "LayoutControlItem12"
          Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem12.Size = New System.Drawing.Size(100, 27)
          Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem12.Text = "LayoutControlItem12"
          Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem12.TextToControlDistance = 0
          Me.LayoutControlItem12.TextVisible = False
          '
          'LayoutControlItem14
          '
          Me.LayoutControlItem14.Control = Me.lbl_TotalCount
          Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
          Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 0)
          Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(0, 27)
          Me.LayoutControlItem14.MinSize = New System.Drawing.Size(24, 27)
          Me.LayoutControlItem14.Name = "LayoutControlItem14"
          Me.LayoutControlItem14.Size = New System.Drawing.Size(244, 27)
          Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem14.Text = "LayoutControlItem14"
          Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem14.TextToControlDistance = 0
          Me.LayoutControlItem14.TextVisible = False
          '
          'EmptySpaceItem7
          '
          Me.EmptySpaceItem7.AllowHotTrack = False
          Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
          Me.EmptySpaceItem7.Location = New System.Drawing.Point(244, 0)
          Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(1, 1)
          Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
          Me.EmptySpaceItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.EmptySpaceItem7.Size = New System.Drawing.Size(13, 27)
          Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
          Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
          '
          'EmptySpaceItem3
          '
          Me.EmptySpaceItem3.AllowHotTrack = False
          Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
          Me.EmptySpaceItem3.Location = New System.Drawing.Point(531, 0)
          Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(30, 27)
          Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(30, 27)
          Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
          Me.EmptySpaceItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.EmptySpaceItem3.Size = New System.Drawing.Size(30, 27)
          Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
          Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
          '
          'LayoutControlItem16
          '
          Me.LayoutControlItem16.Control = Me.btn_saveExcel
          Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
          Me.LayoutControlItem16.Location = New System.Drawing.Point(561, 0)
          Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(110, 27)
          Me.LayoutControlItem16.MinSize = New System.Drawing.Size(110, 27)
          Me.LayoutControlItem16.Name = "LayoutControlItem16"
          Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
          Me.LayoutControlItem16.Size = New System.Drawing.Size(110, 27)
          Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.LayoutControlItem16.Text = "LayoutControlItem16"
          Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
          Me.LayoutControlItem16.TextToControlDistance = 0
          Me.LayoutControlItem16.TextVisible = False
          '
          'EmptySpaceItem9
          '
          Me.EmptySpaceItem9.AllowHotTrack = False
          Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
          Me.EmptySpaceItem9.Location = New System.Drawing.Point(671, 0)
          Me.EmptySpaceItem9.MaxSize = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem9.MinSize = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
          Me.EmptySpaceItem9.Size = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem9.Text = "EmptySpaceItem9"
          Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
          '
          'EmptySpaceItem10
          '
          Me.EmptySpaceItem10.AllowHotTrack = False
          Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
          Me.EmptySpaceItem10.Location = New System.Drawing.Point(781, 0)
          Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
          Me.EmptySpaceItem10.Size = New System.Drawing.Size(10, 27)
          Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
          Me.EmptySpaceItem10.Text = "EmptySpaceItem10"
          Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
          '
          'uTitleSearchNSave
          '
          Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
          Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
          Me.Controls.Add(Me.LayoutControl1)
          Me.Name = "uTitleSearchNSave"
          Me.Size = New System.Drawing.Size(795, 491)
          CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
          Me.LayoutControl1.ResumeLayout(False)
          CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.txt_search.Properties, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.gd_lawList, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.gv_lawList, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.RepositoryItemHyperLinkEdit3, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
          CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
          Me.ResumeLayout(False)

    End Sub
End Class
