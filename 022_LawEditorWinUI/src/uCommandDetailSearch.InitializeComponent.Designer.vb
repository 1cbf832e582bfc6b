Partial Class uCommandDetailSearch
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uCommandDetailSearch))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.cb_searchWholeIndex = New System.Windows.Forms.CheckBox()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.cb_selectIncludeContents = New System.Windows.Forms.CheckBox()
        Me.txt_searchText_contents = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_helpSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_orgcd = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_LawType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_specialChar = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_banAllJoContents = New System.Windows.Forms.CheckBox()
        Me.cb_incSpecChars = New System.Windows.Forms.CheckBox()
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txt_searchText_lawName = New DevExpress.XtraEditors.TextEdit()
        Me.txt_searchText_except = New DevExpress.XtraEditors.TextEdit()
        Me.txt_searchText_title = New DevExpress.XtraEditors.TextEdit()
        Me.lbl_TotalCount = New System.Windows.Forms.Label()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.bt_searchDetail = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.grd_joContentsList = New DevExpress.XtraGrid.GridControl()
        Me.gv_joContentsList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_seq = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_title_desc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
        Me.col_contType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_index_desc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_lsid = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_lsclscd = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_jomun = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_ancinfo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_bylurl_list = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_title = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_doc_type = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_index_map = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_anc_yd_desc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.btn_saveHwp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_viewOnPopup = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem27 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem14 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txt_searchText_contents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_lawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_except.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_title.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_joContentsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_joContentsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Appearance.Options.UseTextOptions = True
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.RepositoryItemMemoEdit1.LinesCount = 2
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.chkDate)
        Me.LayoutControl1.Controls.Add(Me.dtpStart)
        Me.LayoutControl1.Controls.Add(Me.cb_searchWholeIndex)
        Me.LayoutControl1.Controls.Add(Me.LabelControl7)
        Me.LayoutControl1.Controls.Add(Me.LabelControl6)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.cb_selectIncludeContents)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_contents)
        Me.LayoutControl1.Controls.Add(Me.LabelControl2)
        Me.LayoutControl1.Controls.Add(Me.btn_helpSearch)
        Me.LayoutControl1.Controls.Add(Me.cb_orgcd)
        Me.LayoutControl1.Controls.Add(Me.cb_LawSubType)
        Me.LayoutControl1.Controls.Add(Me.cb_LawType)
        Me.LayoutControl1.Controls.Add(Me.LabelControl5)
        Me.LayoutControl1.Controls.Add(Me.btn_specialChar)
        Me.LayoutControl1.Controls.Add(Me.cb_banAllJoContents)
        Me.LayoutControl1.Controls.Add(Me.cb_incSpecChars)
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_lawName)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_except)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_title)
        Me.LayoutControl1.Controls.Add(Me.lbl_TotalCount)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.bt_searchDetail)
        Me.LayoutControl1.Controls.Add(Me.grd_joContentsList)
        Me.LayoutControl1.Controls.Add(Me.btn_saveHwp)
        Me.LayoutControl1.Controls.Add(Me.btn_viewOnPopup)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem28, Me.LayoutControlItem11})
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(250, 379, 919, 525)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(817, 436)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'chkDate
        '
        Me.chkDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDate.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkDate.Checked = True
        Me.chkDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDate.Location = New System.Drawing.Point(209, 129)
        Me.chkDate.Margin = New System.Windows.Forms.Padding(0)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.chkDate.Size = New System.Drawing.Size(74, 20)
        Me.chkDate.TabIndex = 91
        Me.chkDate.Text = "검색 기간"
        Me.chkDate.UseVisualStyleBackColor = True
        '
        'dtpStart
        '
        Me.dtpStart.Location = New System.Drawing.Point(285, 128)
        Me.dtpStart.MaximumSize = New System.Drawing.Size(111, 21)
        Me.dtpStart.MinimumSize = New System.Drawing.Size(111, 21)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(111, 21)
        Me.dtpStart.TabIndex = 90
        '
        'cb_searchWholeIndex
        '
        Me.cb_searchWholeIndex.Checked = True
        Me.cb_searchWholeIndex.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_searchWholeIndex.Location = New System.Drawing.Point(518, 126)
        Me.cb_searchWholeIndex.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_searchWholeIndex.MinimumSize = New System.Drawing.Size(100, 0)
        Me.cb_searchWholeIndex.Name = "cb_searchWholeIndex"
        Me.cb_searchWholeIndex.Size = New System.Drawing.Size(176, 26)
        Me.cb_searchWholeIndex.TabIndex = 26
        Me.cb_searchWholeIndex.Text = "조문단위(해제 - 문장단위)"
        Me.cb_searchWholeIndex.UseVisualStyleBackColor = True
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelControl7.Location = New System.Drawing.Point(101, 405)
        Me.LabelControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(370, 30)
        Me.LabelControl7.StyleController = Me.LayoutControl1
        Me.LabelControl7.TabIndex = 84
        Me.LabelControl7.Text = "※ 2000년 이전 자료 및 일괄개정 및 일괄폐지는 지원하지 않습니다."
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl6.Location = New System.Drawing.Point(9, 126)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl6.StyleController = Me.LayoutControl1
        Me.LabelControl6.TabIndex = 82
        Me.LabelControl6.Text = "검색 범위"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(9, 96)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 86
        Me.LabelControl3.Text = "제  외  어"
        '
        'cb_selectIncludeContents
        '
        Me.cb_selectIncludeContents.Location = New System.Drawing.Point(79, 124)
        Me.cb_selectIncludeContents.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectIncludeContents.Name = "cb_selectIncludeContents"
        Me.cb_selectIncludeContents.Size = New System.Drawing.Size(105, 30)
        Me.cb_selectIncludeContents.TabIndex = 20
        Me.cb_selectIncludeContents.Text = "법령내용 포함"
        Me.cb_selectIncludeContents.UseVisualStyleBackColor = True
        '
        'txt_searchText_contents
        '
        Me.txt_searchText_contents.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_contents.Location = New System.Drawing.Point(74, 65)
        Me.txt_searchText_contents.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_contents.Name = "txt_searchText_contents"
        Me.txt_searchText_contents.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_contents.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_contents.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_contents.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_contents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_contents.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AutoHeight = False
        Me.txt_searchText_contents.Properties.NullValuePrompt = "2개 이상의 단어/어절/문장을 검색하려면 '+' 또는 '*'를 반드시 입력하여야 합니다"
        Me.txt_searchText_contents.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_contents.Size = New System.Drawing.Size(655, 28)
        Me.txt_searchText_contents.StyleController = Me.LayoutControl1
        Me.txt_searchText_contents.TabIndex = 6
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(9, 66)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl2.StyleController = Me.LayoutControl1
        Me.LabelControl2.TabIndex = 86
        Me.LabelControl2.Text = "내       용"
        '
        'btn_helpSearch
        '
        Me.btn_helpSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_helpSearch.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_helpSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_helpSearch.FlatAppearance.BorderSize = 0
        Me.btn_helpSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_helpSearch.Location = New System.Drawing.Point(739, 4)
        Me.btn_helpSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_helpSearch.MaximumSize = New System.Drawing.Size(77, 25)
        Me.btn_helpSearch.MinimumSize = New System.Drawing.Size(77, 25)
        Me.btn_helpSearch.Name = "btn_helpSearch"
        Me.btn_helpSearch.Size = New System.Drawing.Size(77, 25)
        Me.btn_helpSearch.TabIndex = 30
        Me.btn_helpSearch.Text = "도움말"
        Me.btn_helpSearch.UseVisualStyleBackColor = True
        '
        'cb_orgcd
        '
        Me.cb_orgcd.Location = New System.Drawing.Point(494, 5)
        Me.cb_orgcd.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_orgcd.Name = "cb_orgcd"
        Me.cb_orgcd.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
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
        Me.cb_orgcd.Size = New System.Drawing.Size(235, 28)
        Me.cb_orgcd.StyleController = Me.LayoutControl1
        Me.cb_orgcd.TabIndex = 3
        '
        'cb_LawSubType
        '
        Me.cb_LawSubType.Location = New System.Drawing.Point(234, 5)
        Me.cb_LawSubType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawSubType.Name = "cb_LawSubType"
        Me.cb_LawSubType.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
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
        Me.cb_LawType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawType.Name = "cb_LawType"
        Me.cb_LawType.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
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
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Location = New System.Drawing.Point(9, 6)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl5.StyleController = Me.LayoutControl1
        Me.LabelControl5.TabIndex = 81
        Me.LabelControl5.Text = "법령 종류"
        '
        'btn_specialChar
        '
        Me.btn_specialChar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_specialChar.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_specialChar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_specialChar.FlatAppearance.BorderSize = 0
        Me.btn_specialChar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_specialChar.Location = New System.Drawing.Point(739, 34)
        Me.btn_specialChar.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_specialChar.MaximumSize = New System.Drawing.Size(0, 25)
        Me.btn_specialChar.MinimumSize = New System.Drawing.Size(0, 25)
        Me.btn_specialChar.Name = "btn_specialChar"
        Me.btn_specialChar.Size = New System.Drawing.Size(77, 25)
        Me.btn_specialChar.TabIndex = 31
        Me.btn_specialChar.Text = "특수문자"
        Me.btn_specialChar.UseVisualStyleBackColor = True
        '
        'cb_banAllJoContents
        '
        Me.cb_banAllJoContents.Checked = True
        Me.cb_banAllJoContents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_banAllJoContents.Location = New System.Drawing.Point(697, 96)
        Me.cb_banAllJoContents.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_banAllJoContents.Name = "cb_banAllJoContents"
        Me.cb_banAllJoContents.Size = New System.Drawing.Size(30, 26)
        Me.cb_banAllJoContents.TabIndex = 9
        Me.cb_banAllJoContents.Text = "제외어가 포함된 문장은 무시"
        Me.cb_banAllJoContents.UseVisualStyleBackColor = True
        '
        'cb_incSpecChars
        '
        Me.cb_incSpecChars.Location = New System.Drawing.Point(403, 126)
        Me.cb_incSpecChars.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_incSpecChars.Name = "cb_incSpecChars"
        Me.cb_incSpecChars.Size = New System.Drawing.Size(110, 26)
        Me.cb_incSpecChars.TabIndex = 7
        Me.cb_incSpecChars.Text = "특수문자 포함"
        Me.cb_incSpecChars.UseVisualStyleBackColor = True
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(591, 405)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(110, 30)
        Me.btn_saveExcel.TabIndex = 34
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = False
        '
        'txt_searchText_lawName
        '
        Me.txt_searchText_lawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_searchText_lawName.Location = New System.Drawing.Point(74, 35)
        Me.txt_searchText_lawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_lawName.Name = "txt_searchText_lawName"
        Me.txt_searchText_lawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_lawName.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_lawName.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_lawName.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_lawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_lawName.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_lawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_lawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_lawName.Properties.AutoHeight = False
        Me.txt_searchText_lawName.Properties.NullValuePrompt = "단어를 입력하세요"
        Me.txt_searchText_lawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_lawName.Size = New System.Drawing.Size(655, 28)
        Me.txt_searchText_lawName.StyleController = Me.LayoutControl1
        Me.txt_searchText_lawName.TabIndex = 4
        '
        'txt_searchText_except
        '
        Me.txt_searchText_except.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_except.Location = New System.Drawing.Point(74, 95)
        Me.txt_searchText_except.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_except.Name = "txt_searchText_except"
        Me.txt_searchText_except.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_except.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_except.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_except.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_except.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_except.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_except.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_except.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_except.Properties.AutoHeight = False
        Me.txt_searchText_except.Properties.NullValuePrompt = "단어를 입력하세요.  [OR : 더하기(+)]"
        Me.txt_searchText_except.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_except.Size = New System.Drawing.Size(621, 28)
        Me.txt_searchText_except.StyleController = Me.LayoutControl1
        Me.txt_searchText_except.TabIndex = 8
        '
        'txt_searchText_title
        '
        Me.txt_searchText_title.EditValue = ""
        Me.txt_searchText_title.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_title.Location = New System.Drawing.Point(696, 125)
        Me.txt_searchText_title.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_title.MinimumSize = New System.Drawing.Size(30, 28)
        Me.txt_searchText_title.Name = "txt_searchText_title"
        Me.txt_searchText_title.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_title.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_title.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_title.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_title.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_title.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_title.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_title.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_title.Properties.AutoHeight = False
        Me.txt_searchText_title.Properties.NullValuePrompt = "단어를 입력하세요.  [OR : 더하기(+), AND : 별표(*)]"
        Me.txt_searchText_title.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_title.Size = New System.Drawing.Size(120, 28)
        Me.txt_searchText_title.StyleController = Me.LayoutControl1
        Me.txt_searchText_title.TabIndex = 5
        '
        'lbl_TotalCount
        '
        Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_TotalCount.Location = New System.Drawing.Point(3, 407)
        Me.lbl_TotalCount.Name = "lbl_TotalCount"
        Me.lbl_TotalCount.Size = New System.Drawing.Size(96, 26)
        Me.lbl_TotalCount.TabIndex = 88
        Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 36)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 81
        Me.LabelControl1.Text = "법  령  명"
        '
        'bt_searchDetail
        '
        Me.bt_searchDetail.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.bt_searchDetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.bt_searchDetail.BackgroundImage = CType(resources.GetObject("bt_searchDetail.BackgroundImage"), System.Drawing.Image)
        Me.bt_searchDetail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bt_searchDetail.FlatAppearance.BorderSize = 0
        Me.bt_searchDetail.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bt_searchDetail.Location = New System.Drawing.Point(739, 64)
        Me.bt_searchDetail.Name = "bt_searchDetail"
        Me.bt_searchDetail.Size = New System.Drawing.Size(77, 60)
        Me.bt_searchDetail.TabIndex = 32
        Me.bt_searchDetail.Text = "조회"
        Me.bt_searchDetail.UseVisualStyleBackColor = False
        '
        'grd_joContentsList
        '
        Me.grd_joContentsList.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        GridLevelNode1.RelationName = "Level1"
        Me.grd_joContentsList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.grd_joContentsList.Location = New System.Drawing.Point(1, 156)
        Me.grd_joContentsList.MainView = Me.gv_joContentsList
        Me.grd_joContentsList.Name = "grd_joContentsList"
        Me.grd_joContentsList.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.grd_joContentsList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRichTextEdit1})
        Me.grd_joContentsList.Size = New System.Drawing.Size(815, 247)
        Me.grd_joContentsList.TabIndex = 77
        Me.grd_joContentsList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_joContentsList})
        '
        'gv_joContentsList
        '
        Me.gv_joContentsList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_seq, Me.col_title_desc, Me.col_contType, Me.col_index_desc, Me.col_lsid, Me.col_lsclscd, Me.col_jomun, Me.col_ancinfo, Me.col_bylurl_list, Me.col_title, Me.col_doc_type, Me.col_index_map, Me.col_anc_yd_desc})
        Me.gv_joContentsList.GridControl = Me.grd_joContentsList
        Me.gv_joContentsList.Name = "gv_joContentsList"
        Me.gv_joContentsList.OptionsView.ShowGroupPanel = False
        Me.gv_joContentsList.RowHeight = 45
        '
        'col_seq
        '
        Me.col_seq.AppearanceCell.Options.UseTextOptions = True
        Me.col_seq.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_seq.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_seq.Caption = "번호"
        Me.col_seq.FieldName = "col_seq"
        Me.col_seq.MaxWidth = 35
        Me.col_seq.MinWidth = 35
        Me.col_seq.Name = "col_seq"
        Me.col_seq.OptionsColumn.AllowEdit = False
        Me.col_seq.OptionsColumn.AllowMove = False
        Me.col_seq.OptionsColumn.AllowSize = False
        Me.col_seq.Visible = True
        Me.col_seq.VisibleIndex = 0
        Me.col_seq.Width = 35
        '
        'col_title_desc
        '
        Me.col_title_desc.AppearanceCell.Options.UseTextOptions = True
        Me.col_title_desc.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_title_desc.Caption = "법령명"
        Me.col_title_desc.ColumnEdit = Me.RepositoryItemRichTextEdit1
        Me.col_title_desc.FieldName = "col_title_desc"
        Me.col_title_desc.MinWidth = 300
        Me.col_title_desc.Name = "col_title_desc"
        Me.col_title_desc.OptionsColumn.AllowEdit = False
        Me.col_title_desc.OptionsColumn.ReadOnly = True
        Me.col_title_desc.Visible = True
        Me.col_title_desc.VisibleIndex = 1
        Me.col_title_desc.Width = 343
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'col_contType
        '
        Me.col_contType.AppearanceCell.Options.UseTextOptions = True
        Me.col_contType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_contType.Caption = "구분"
        Me.col_contType.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.col_contType.FieldName = "col_contType"
        Me.col_contType.MinWidth = 70
        Me.col_contType.Name = "col_contType"
        Me.col_contType.OptionsColumn.AllowEdit = False
        Me.col_contType.OptionsColumn.ReadOnly = True
        Me.col_contType.Width = 93
        '
        'col_index_desc
        '
        Me.col_index_desc.Caption = "내용"
        Me.col_index_desc.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.col_index_desc.FieldName = "col_index_desc"
        Me.col_index_desc.MinWidth = 300
        Me.col_index_desc.Name = "col_index_desc"
        Me.col_index_desc.OptionsColumn.AllowEdit = False
        Me.col_index_desc.OptionsColumn.ReadOnly = True
        Me.col_index_desc.Visible = True
        Me.col_index_desc.VisibleIndex = 3
        Me.col_index_desc.Width = 334
        '
        'col_lsid
        '
        Me.col_lsid.Caption = "col_lsid"
        Me.col_lsid.FieldName = "col_lsid"
        Me.col_lsid.Name = "col_lsid"
        '
        'col_lsclscd
        '
        Me.col_lsclscd.Caption = "col_lsclscd"
        Me.col_lsclscd.FieldName = "col_lsclscd"
        Me.col_lsclscd.Name = "col_lsclscd"
        '
        'col_jomun
        '
        Me.col_jomun.FieldName = "col_jomun"
        Me.col_jomun.Name = "col_jomun"
        '
        'col_ancinfo
        '
        Me.col_ancinfo.Caption = "col_ancinfo"
        Me.col_ancinfo.FieldName = "col_ancinfo"
        Me.col_ancinfo.Name = "col_ancinfo"
        '
        'col_bylurl_list
        '
        Me.col_bylurl_list.Caption = "col_bylurl_list"
        Me.col_bylurl_list.FieldName = "col_bylurl_list"
        Me.col_bylurl_list.Name = "col_bylurl_list"
        '
        'col_title
        '
        Me.col_title.FieldName = "col_title"
        Me.col_title.Name = "col_title"
        '
        'col_doc_type
        '
        Me.col_doc_type.FieldName = "col_doc_type"
        Me.col_doc_type.Name = "col_doc_type"
        '
        'col_index_map
        '
        Me.col_index_map.Caption = "col_index_map"
        Me.col_index_map.FieldName = "col_index_map"
        Me.col_index_map.Name = "col_index_map"
        '
        'col_anc_yd_desc
        '
        Me.col_anc_yd_desc.AppearanceCell.Options.UseTextOptions = True
        Me.col_anc_yd_desc.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_anc_yd_desc.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.col_anc_yd_desc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_anc_yd_desc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_anc_yd_desc.Caption = "공포일자"
        Me.col_anc_yd_desc.FieldName = "col_anc_yd_desc"
        Me.col_anc_yd_desc.Name = "col_anc_yd_desc"
        Me.col_anc_yd_desc.OptionsColumn.AllowEdit = False
        Me.col_anc_yd_desc.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.col_anc_yd_desc.OptionsColumn.FixedWidth = True
        Me.col_anc_yd_desc.OptionsColumn.ReadOnly = True
        Me.col_anc_yd_desc.Visible = True
        Me.col_anc_yd_desc.VisibleIndex = 2
        Me.col_anc_yd_desc.Width = 85
        '
        'btn_saveHwp
        '
        Me.btn_saveHwp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveHwp.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveHwp.BackgroundImage = CType(resources.GetObject("btn_saveHwp.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveHwp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveHwp.FlatAppearance.BorderSize = 0
        Me.btn_saveHwp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveHwp.Location = New System.Drawing.Point(711, 405)
        Me.btn_saveHwp.Name = "btn_saveHwp"
        Me.btn_saveHwp.Size = New System.Drawing.Size(100, 30)
        Me.btn_saveHwp.TabIndex = 35
        Me.btn_saveHwp.Text = "저장 (*.hwpx)"
        Me.btn_saveHwp.UseVisualStyleBackColor = False
        '
        'btn_viewOnPopup
        '
        Me.btn_viewOnPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_viewOnPopup.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_viewOnPopup.BackgroundImage = CType(resources.GetObject("btn_viewOnPopup.BackgroundImage"), System.Drawing.Image)
        Me.btn_viewOnPopup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_viewOnPopup.FlatAppearance.BorderSize = 0
        Me.btn_viewOnPopup.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_viewOnPopup.Location = New System.Drawing.Point(471, 405)
        Me.btn_viewOnPopup.Name = "btn_viewOnPopup"
        Me.btn_viewOnPopup.Size = New System.Drawing.Size(110, 30)
        Me.btn_viewOnPopup.TabIndex = 33
        Me.btn_viewOnPopup.Text = "내용보기"
        Me.btn_viewOnPopup.UseVisualStyleBackColor = False
        Me.btn_viewOnPopup.Visible = False
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.CustomizationFormText = "LayoutControlItem28"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(58, 48)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(310, 25)
        Me.LayoutControlItem28.Text = "LayoutControlItem28"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem28.TextToControlDistance = 5
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(434, 29)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(173, 25)
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem11.TextToControlDistance = 5
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup5, Me.LayoutControlGroup6, Me.LayoutControlGroup7})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(817, 436)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.EmptySpaceItem6, Me.LayoutControlItem21, Me.LayoutControlItem5, Me.EmptySpaceItem4, Me.EmptySpaceItem2, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.EmptySpaceItem12, Me.LayoutControlItem16, Me.LayoutControlItem12, Me.LayoutControlItem17, Me.LayoutControlItem8, Me.LayoutControlItem13, Me.EmptySpaceItem1, Me.LayoutControlItem32, Me.LayoutControlItem15, Me.LayoutControlItem26, Me.LayoutControlItem27, Me.LayoutControlItem31, Me.LayoutControlItem33, Me.LayoutControlItem24, Me.LayoutControlItem19, Me.LayoutControlItem20, Me.LayoutControlItem18, Me.LayoutControlItem7, Me.EmptySpaceItem3})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 0, 3, 0)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(817, 155)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.bt_searchDetail
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(735, 60)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(77, 60)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(77, 60)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(77, 60)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(725, 58)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(10, 57)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(10, 57)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(10, 62)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.txt_searchText_lawName
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(70, 30)
        Me.LayoutControlItem21.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem21.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem21.Size = New System.Drawing.Size(655, 30)
        Me.LayoutControlItem21.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.LabelControl1
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 30)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(725, 0)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(480, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.LabelControl5
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.cb_LawType
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(70, 0)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(150, 30)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(150, 30)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.CustomizationFormText = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(220, 0)
        Me.EmptySpaceItem12.MaxSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem12.MinSize = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem12.Text = "EmptySpaceItem12"
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.cb_LawSubType
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(230, 0)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(250, 30)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(250, 30)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.cb_orgcd
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(490, 0)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(235, 30)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.btn_helpSearch
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(735, 0)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem17.Size = New System.Drawing.Size(77, 30)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.LabelControl2
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 60)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_selectIncludeContents
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(70, 120)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(150, 30)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(725, 30)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 28)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 28)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 28)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.Control = Me.btn_specialChar
        Me.LayoutControlItem32.CustomizationFormText = "LayoutControlItem32"
        Me.LayoutControlItem32.FillControlToClientArea = False
        Me.LayoutControlItem32.Location = New System.Drawing.Point(735, 30)
        Me.LayoutControlItem32.MaxSize = New System.Drawing.Size(77, 30)
        Me.LayoutControlItem32.MinSize = New System.Drawing.Size(77, 30)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem32.Size = New System.Drawing.Size(77, 30)
        Me.LayoutControlItem32.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem32.Text = "LayoutControlItem32"
        Me.LayoutControlItem32.TextLocation = DevExpress.Utils.Locations.Right
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem32.TextToControlDistance = 0
        Me.LayoutControlItem32.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.txt_searchText_contents
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(70, 60)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(655, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.LabelControl3
        Me.LayoutControlItem26.CustomizationFormText = "LayoutControlItem26"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 90)
        Me.LayoutControlItem26.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem26.MinSize = New System.Drawing.Size(62, 16)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem26.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem26.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem26.Text = "LayoutControlItem26"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextToControlDistance = 0
        Me.LayoutControlItem26.TextVisible = False
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.LabelControl6
        Me.LayoutControlItem27.CustomizationFormText = "LayoutControlItem27"
        Me.LayoutControlItem27.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem27.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem27.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem27.Name = "LayoutControlItem27"
        Me.LayoutControlItem27.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem27.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem27.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem27.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem27.Text = "LayoutControlItem27"
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem27.TextToControlDistance = 0
        Me.LayoutControlItem27.TextVisible = False
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.Control = Me.cb_incSpecChars
        Me.LayoutControlItem31.CustomizationFormText = "LayoutControlItem31"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(396, 120)
        Me.LayoutControlItem31.MaxSize = New System.Drawing.Size(116, 30)
        Me.LayoutControlItem31.MinSize = New System.Drawing.Size(116, 30)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem31.Size = New System.Drawing.Size(116, 30)
        Me.LayoutControlItem31.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem31.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 2, 2)
        Me.LayoutControlItem31.Text = "LayoutControlItem31"
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem31.TextToControlDistance = 0
        Me.LayoutControlItem31.TextVisible = False
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.cb_searchWholeIndex
        Me.LayoutControlItem33.CustomizationFormText = "LayoutControlItem33"
        Me.LayoutControlItem33.Location = New System.Drawing.Point(512, 120)
        Me.LayoutControlItem33.MaxSize = New System.Drawing.Size(180, 0)
        Me.LayoutControlItem33.MinSize = New System.Drawing.Size(180, 24)
        Me.LayoutControlItem33.Name = "LayoutControlItem33"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(180, 30)
        Me.LayoutControlItem33.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem33.Text = "LayoutControlItem33"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem33.TextToControlDistance = 0
        Me.LayoutControlItem33.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.txt_searchText_title
        Me.LayoutControlItem24.CustomizationFormText = "LayoutControlItem24"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(692, 120)
        Me.LayoutControlItem24.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem24.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem24.Size = New System.Drawing.Size(120, 30)
        Me.LayoutControlItem24.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem24.Text = "LayoutControlItem24"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem24.TextToControlDistance = 0
        Me.LayoutControlItem24.TextVisible = False
        Me.LayoutControlItem24.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.txt_searchText_except
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(70, 90)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem19.Size = New System.Drawing.Size(621, 30)
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.cb_banAllJoContents
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(691, 90)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(34, 30)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        Me.LayoutControlItem20.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.chkDate
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(203, 120)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 5, 2)
        Me.LayoutControlItem18.Size = New System.Drawing.Size(78, 30)
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.dtpStart
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(281, 120)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 4, 4, 4)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(115, 30)
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(180, 120)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(0, 30)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(23, 30)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 155)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(817, 249)
        Me.LayoutControlGroup6.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grd_joContentsList
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 200)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(815, 247)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.CustomizationFormText = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem1, Me.EmptySpaceItem5, Me.LayoutControlItem30, Me.EmptySpaceItem7, Me.EmptySpaceItem8, Me.LayoutControlItem29, Me.LayoutControlItem14})
        Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 404)
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(817, 32)
        Me.LayoutControlGroup7.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Text = "LayoutControlGroup7"
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.btn_saveHwp
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(710, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btn_viewOnPopup
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(470, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        Me.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(700, 0)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.btn_saveExcel
        Me.LayoutControlItem30.CustomizationFormText = "LayoutControlItem30"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(590, 0)
        Me.LayoutControlItem30.MaxSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem30.MinSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem30.Size = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem30.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem30.Text = "LayoutControlItem30"
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextToControlDistance = 0
        Me.LayoutControlItem30.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(580, 0)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(810, 0)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(5, 30)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(5, 30)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(5, 30)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.Control = Me.LabelControl7
        Me.LayoutControlItem29.CustomizationFormText = "LayoutControlItem29"
        Me.LayoutControlItem29.Location = New System.Drawing.Point(100, 0)
        Me.LayoutControlItem29.MaxSize = New System.Drawing.Size(370, 30)
        Me.LayoutControlItem29.MinSize = New System.Drawing.Size(370, 30)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem29.Size = New System.Drawing.Size(370, 30)
        Me.LayoutControlItem29.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem29.Text = "LayoutControlItem29"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem29.TextToControlDistance = 0
        Me.LayoutControlItem29.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.lbl_TotalCount
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(24, 30)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(58, 0)
        Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(58, 0)
        Me.EmptySpaceItem13.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem13.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
        Me.EmptySpaceItem13.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.CustomizationFormText = "EmptySpaceItem15"
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(58, 27)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(10, 23)
        Me.EmptySpaceItem11.Text = "EmptySpaceItem15"
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem14.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem14.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem14.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'uCommandDetailSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uCommandDetailSearch"
        Me.Size = New System.Drawing.Size(817, 436)
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txt_searchText_contents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_lawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_except.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_title.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_joContentsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_joContentsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
