Partial Class uSubJoCheckNumber
    Inherits System.Windows.Forms.UserControl

    '참고: 다음 프로시저는 Windows 사용자 컨트롤 디자이너에 필요합니다.
    '수정하려면 Windows 사용자 컨트롤 디자이너를 사용하십시오.  
    '코드 편집기는 사용하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubJoCheckNumber))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_checkATT = New System.Windows.Forms.CheckBox()
        Me.cb_checkAD = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_checkBody = New System.Windows.Forms.CheckBox()
        Me.cb_checkHangBlank = New System.Windows.Forms.CheckBox()
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_check = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.lbl_resultListDesc = New System.Windows.Forms.Label()
        Me.cb_checkBlank = New System.Windows.Forms.CheckBox()
        Me.cb_checkIndexOrder = New System.Windows.Forms.CheckBox()
        Me.cb_checkJoContext = New System.Windows.Forms.CheckBox()
        Me.grd_checkErrorList = New DevExpress.XtraGrid.GridControl()
        Me.gv_detectErrorList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_order = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_errorType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_indexDesc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_errorDesc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_index = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_list = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_para = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_pos = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_length = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_viewType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.pnl_fixContext = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_fixContext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.Label3)
        Me.LayoutControl1.Controls.Add(Me.cb_checkATT)
        Me.LayoutControl1.Controls.Add(Me.cb_checkAD)
        Me.LayoutControl1.Controls.Add(Me.Label2)
        Me.LayoutControl1.Controls.Add(Me.Label1)
        Me.LayoutControl1.Controls.Add(Me.cb_checkBody)
        Me.LayoutControl1.Controls.Add(Me.cb_checkHangBlank)
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.btn_check)
        Me.LayoutControl1.Controls.Add(Me.lbl_resultListDesc)
        Me.LayoutControl1.Controls.Add(Me.cb_checkBlank)
        Me.LayoutControl1.Controls.Add(Me.cb_checkIndexOrder)
        Me.LayoutControl1.Controls.Add(Me.cb_checkJoContext)
        Me.LayoutControl1.Controls.Add(Me.grd_checkErrorList)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(278, 446, 919, 525)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(795, 491)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(429, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 30)
        Me.Label3.TabIndex = 104
        Me.Label3.Text = ")"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_checkATT
        '
        Me.cb_checkATT.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkATT.Location = New System.Drawing.Point(342, 12)
        Me.cb_checkATT.Name = "cb_checkATT"
        Me.cb_checkATT.Size = New System.Drawing.Size(85, 26)
        Me.cb_checkATT.TabIndex = 101
        Me.cb_checkATT.Text = "별표·서식"
        Me.cb_checkATT.UseVisualStyleBackColor = True
        '
        'cb_checkAD
        '
        Me.cb_checkAD.Checked = True
        Me.cb_checkAD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkAD.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkAD.Location = New System.Drawing.Point(278, 12)
        Me.cb_checkAD.Name = "cb_checkAD"
        Me.cb_checkAD.Size = New System.Drawing.Size(60, 26)
        Me.cb_checkAD.TabIndex = 100
        Me.cb_checkAD.Text = "부칙"
        Me.cb_checkAD.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(202, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 30)
        Me.Label2.TabIndex = 99
        Me.Label2.Text = "("
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(202, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 30)
        Me.Label1.TabIndex = 98
        Me.Label1.Text = "("
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cb_checkBody
        '
        Me.cb_checkBody.Checked = True
        Me.cb_checkBody.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkBody.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkBody.Location = New System.Drawing.Point(214, 12)
        Me.cb_checkBody.Name = "cb_checkBody"
        Me.cb_checkBody.Size = New System.Drawing.Size(60, 26)
        Me.cb_checkBody.TabIndex = 97
        Me.cb_checkBody.Text = "본문"
        Me.cb_checkBody.UseVisualStyleBackColor = True
        '
        'cb_checkHangBlank
        '
        Me.cb_checkHangBlank.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_checkHangBlank.Location = New System.Drawing.Point(216, 40)
        Me.cb_checkHangBlank.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.cb_checkHangBlank.Name = "cb_checkHangBlank"
        Me.cb_checkHangBlank.Size = New System.Drawing.Size(100, 30)
        Me.cb_checkHangBlank.TabIndex = 92
        Me.cb_checkHangBlank.Text = "항번호 포함 )"
        Me.cb_checkHangBlank.UseVisualStyleBackColor = True
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(677, 74)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(110, 26)
        Me.btn_saveExcel.TabIndex = 96
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = False
        '
        'btn_check
        '
        Me.btn_check.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_check.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_check.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_check.FlatAppearance.BorderSize = 0
        Me.btn_check.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_check.Location = New System.Drawing.Point(715, 10)
        Me.btn_check.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_check.Name = "btn_check"
        Me.btn_check.Size = New System.Drawing.Size(70, 50)
        Me.btn_check.TabIndex = 95
        Me.btn_check.Text = "검토"
        Me.btn_check.UseVisualStyleBackColor = True
        '
        'lbl_resultListDesc
        '
        Me.lbl_resultListDesc.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lbl_resultListDesc.Location = New System.Drawing.Point(10, 76)
        Me.lbl_resultListDesc.Name = "lbl_resultListDesc"
        Me.lbl_resultListDesc.Size = New System.Drawing.Size(665, 22)
        Me.lbl_resultListDesc.TabIndex = 93
        Me.lbl_resultListDesc.Text = "번호 검사 결과"
        Me.lbl_resultListDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_checkBlank
        '
        Me.cb_checkBlank.Checked = True
        Me.cb_checkBlank.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkBlank.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cb_checkBlank.Location = New System.Drawing.Point(12, 40)
        Me.cb_checkBlank.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.cb_checkBlank.Name = "cb_checkBlank"
        Me.cb_checkBlank.Size = New System.Drawing.Size(190, 30)
        Me.cb_checkBlank.TabIndex = 90
        Me.cb_checkBlank.Text = "조문번호 띄어쓰기 검사"
        Me.cb_checkBlank.UseVisualStyleBackColor = True
        '
        'cb_checkIndexOrder
        '
        Me.cb_checkIndexOrder.Checked = True
        Me.cb_checkIndexOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkIndexOrder.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cb_checkIndexOrder.Location = New System.Drawing.Point(12, 10)
        Me.cb_checkIndexOrder.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.cb_checkIndexOrder.Name = "cb_checkIndexOrder"
        Me.cb_checkIndexOrder.Size = New System.Drawing.Size(190, 30)
        Me.cb_checkIndexOrder.TabIndex = 91
        Me.cb_checkIndexOrder.Text = "조문번호 검사"
        Me.cb_checkIndexOrder.UseVisualStyleBackColor = True
        '
        'cb_checkJoContext
        '
        Me.cb_checkJoContext.Checked = True
        Me.cb_checkJoContext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkJoContext.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cb_checkJoContext.Location = New System.Drawing.Point(366, 40)
        Me.cb_checkJoContext.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.cb_checkJoContext.Name = "cb_checkJoContext"
        Me.cb_checkJoContext.Size = New System.Drawing.Size(160, 30)
        Me.cb_checkJoContext.TabIndex = 90
        Me.cb_checkJoContext.Text = "조문번호 인식 오류"
        Me.cb_checkJoContext.UseVisualStyleBackColor = True
        '
        'grd_checkErrorList
        '
        Me.grd_checkErrorList.Location = New System.Drawing.Point(8, 100)
        Me.grd_checkErrorList.MainView = Me.gv_detectErrorList
        Me.grd_checkErrorList.Name = "grd_checkErrorList"
        Me.grd_checkErrorList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.grd_checkErrorList.Size = New System.Drawing.Size(779, 383)
        Me.grd_checkErrorList.TabIndex = 77
        Me.grd_checkErrorList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_detectErrorList})
        '
        'gv_detectErrorList
        '
        Me.gv_detectErrorList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_order, Me.col_errorType, Me.col_indexDesc, Me.col_errorDesc, Me.col_index, Me.col_list, Me.col_para, Me.col_pos, Me.col_length, Me.col_viewType})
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
        'col_errorType
        '
        Me.col_errorType.AppearanceCell.Options.UseTextOptions = True
        Me.col_errorType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorType.AppearanceHeader.Options.UseTextOptions = True
        Me.col_errorType.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorType.Caption = "유형"
        Me.col_errorType.FieldName = "col_errorType"
        Me.col_errorType.MaxWidth = 130
        Me.col_errorType.MinWidth = 70
        Me.col_errorType.Name = "col_errorType"
        Me.col_errorType.OptionsColumn.AllowEdit = False
        Me.col_errorType.Visible = True
        Me.col_errorType.VisibleIndex = 1
        Me.col_errorType.Width = 130
        '
        'col_indexDesc
        '
        Me.col_indexDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_indexDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_indexDesc.Caption = "조문"
        Me.col_indexDesc.FieldName = "col_indexDesc"
        Me.col_indexDesc.MaxWidth = 120
        Me.col_indexDesc.MinWidth = 100
        Me.col_indexDesc.Name = "col_indexDesc"
        Me.col_indexDesc.OptionsColumn.AllowEdit = False
        Me.col_indexDesc.Visible = True
        Me.col_indexDesc.VisibleIndex = 2
        Me.col_indexDesc.Width = 114
        '
        'col_errorDesc
        '
        Me.col_errorDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_errorDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_errorDesc.Caption = "내용"
        Me.col_errorDesc.FieldName = "col_errorDesc"
        Me.col_errorDesc.MinWidth = 200
        Me.col_errorDesc.Name = "col_errorDesc"
        Me.col_errorDesc.OptionsColumn.AllowEdit = False
        Me.col_errorDesc.OptionsColumn.ReadOnly = True
        Me.col_errorDesc.Visible = True
        Me.col_errorDesc.VisibleIndex = 3
        Me.col_errorDesc.Width = 457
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
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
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
        Me.LayoutControlGroup5.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup5.AppearanceGroup.BorderColor = System.Drawing.Color.DarkGray
        Me.LayoutControlGroup5.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup5.AppearanceGroup.Options.UseBorderColor = True
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.EmptySpaceItem1, Me.LayoutControlItem8, Me.LayoutControlItem6, Me.LayoutControlItem5, Me.LayoutControlItem9, Me.LayoutControlItem1, Me.LayoutControlItem10, Me.LayoutControlItem11, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.EmptySpaceItem2, Me.LayoutControlItem16, Me.EmptySpaceItem4})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(781, 66)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem2.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem2.Control = Me.cb_checkIndexOrder
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(516, 30)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 16)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(1, 16)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(189, 30)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.btn_check
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(705, 0)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(70, 50)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(70, 50)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(70, 60)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem6.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem6.Control = Me.cb_checkBlank
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 30)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(192, 30)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.cb_checkHangBlank
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(202, 30)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(104, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(104, 20)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(4, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(104, 30)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.cb_checkBody
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(202, 0)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(64, 0)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(64, 24)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem1.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem1.Control = Me.cb_checkJoContext
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(356, 30)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(160, 30)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(160, 30)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(160, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.Label1
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(192, 30)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(10, 0)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(10, 24)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(10, 30)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.Label2
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(192, 0)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(10, 0)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(10, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem11.Size = New System.Drawing.Size(10, 30)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.cb_checkAD
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(266, 0)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(64, 0)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(64, 24)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(64, 30)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_checkATT
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(330, 0)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(89, 0)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(89, 24)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(89, 30)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(429, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(276, 30)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.Label3
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(419, 0)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(10, 0)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(10, 24)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(10, 30)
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
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(306, 30)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(5, 24)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(50, 30)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup6.AppearanceGroup.BorderColor = System.Drawing.Color.DarkGray
        Me.LayoutControlGroup6.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup6.AppearanceGroup.Options.UseBorderColor = True
        Me.LayoutControlGroup6.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem7, Me.LayoutControlItem4})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 66)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(781, 411)
        Me.LayoutControlGroup6.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grd_checkErrorList
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 26)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(779, 383)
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
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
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
        Me.LayoutControlItem4.Location = New System.Drawing.Point(669, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(110, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(110, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(110, 26)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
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
        'uSubJoCheckNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uSubJoCheckNumber"
        Me.Size = New System.Drawing.Size(795, 491)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_fixContext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
