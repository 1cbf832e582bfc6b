<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uSubJoCheckContents
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubJoCheckContents))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_check = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.lbl_resultListDesc = New System.Windows.Forms.Label()
        Me.cb_replaceSpecChars = New System.Windows.Forms.CheckBox()
        Me.cb_checkAbbrWords = New System.Windows.Forms.CheckBox()
        Me.cb_checkTitleOrder = New System.Windows.Forms.CheckBox()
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
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.btn_check)
        Me.LayoutControl1.Controls.Add(Me.lbl_resultListDesc)
        Me.LayoutControl1.Controls.Add(Me.cb_replaceSpecChars)
        Me.LayoutControl1.Controls.Add(Me.cb_checkAbbrWords)
        Me.LayoutControl1.Controls.Add(Me.cb_checkTitleOrder)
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
        'btn_saveExcel
        '
        Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(679, 46)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(106, 22)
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
        Me.btn_check.Location = New System.Drawing.Point(675, 10)
        Me.btn_check.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_check.Name = "btn_check"
        Me.btn_check.Size = New System.Drawing.Size(110, 30)
        Me.btn_check.TabIndex = 95
        Me.btn_check.Text = "검토"
        Me.btn_check.UseVisualStyleBackColor = True
        '
        'lbl_resultListDesc
        '
        Me.lbl_resultListDesc.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lbl_resultListDesc.Location = New System.Drawing.Point(10, 46)
        Me.lbl_resultListDesc.Name = "lbl_resultListDesc"
        Me.lbl_resultListDesc.Size = New System.Drawing.Size(665, 22)
        Me.lbl_resultListDesc.TabIndex = 93
        Me.lbl_resultListDesc.Text = "조문 검토 결과"
        Me.lbl_resultListDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_replaceSpecChars
        '
        Me.cb_replaceSpecChars.Checked = True
        Me.cb_replaceSpecChars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_replaceSpecChars.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.cb_replaceSpecChars.Location = New System.Drawing.Point(154, 12)
        Me.cb_replaceSpecChars.Name = "cb_replaceSpecChars"
        Me.cb_replaceSpecChars.Size = New System.Drawing.Size(238, 26)
        Me.cb_replaceSpecChars.TabIndex = 90
        Me.cb_replaceSpecChars.Text = "특수문자 표준화(·"" ""‘ ’『 』등)"
        Me.cb_replaceSpecChars.UseVisualStyleBackColor = True
        '
        'cb_checkAbbrWords
        '
        Me.cb_checkAbbrWords.Checked = True
        Me.cb_checkAbbrWords.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_checkAbbrWords.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.cb_checkAbbrWords.Location = New System.Drawing.Point(12, 12)
        Me.cb_checkAbbrWords.Name = "cb_checkAbbrWords"
        Me.cb_checkAbbrWords.Size = New System.Drawing.Size(138, 26)
        Me.cb_checkAbbrWords.TabIndex = 90
        Me.cb_checkAbbrWords.Text = "단축 용어 검사"
        Me.cb_checkAbbrWords.UseVisualStyleBackColor = True
        '
        'cb_checkTitleOrder
        '
        Me.cb_checkTitleOrder.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.cb_checkTitleOrder.Location = New System.Drawing.Point(396, 12)
        Me.cb_checkTitleOrder.Name = "cb_checkTitleOrder"
        Me.cb_checkTitleOrder.Size = New System.Drawing.Size(277, 26)
        Me.cb_checkTitleOrder.TabIndex = 89
        Me.cb_checkTitleOrder.Text = "조문제목 순서 검사"
        Me.cb_checkTitleOrder.UseVisualStyleBackColor = True
        '
        'grd_checkErrorList
        '
        Me.grd_checkErrorList.Location = New System.Drawing.Point(8, 70)
        Me.grd_checkErrorList.MainView = Me.gv_detectErrorList
        Me.grd_checkErrorList.Name = "grd_checkErrorList"
        Me.grd_checkErrorList.Size = New System.Drawing.Size(779, 413)
        Me.grd_checkErrorList.TabIndex = 77
        Me.grd_checkErrorList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_detectErrorList})
        '
        'gv_detectErrorList
        '
        Me.gv_detectErrorList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_order, Me.col_errorType, Me.col_indexDesc, Me.col_errorDesc, Me.col_index, Me.col_list, Me.col_para, Me.col_pos})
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
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6, Me.LayoutControlItem1, Me.LayoutControlItem15, Me.LayoutControlItem8})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(781, 36)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem6.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem6.Control = Me.cb_replaceSpecChars
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(142, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(44, 30)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(242, 30)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem1.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem1.Control = Me.cb_checkAbbrWords
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(25, 30)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(142, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.LayoutControlItem15.AppearanceItemCaption.BackColor2 = System.Drawing.Color.White
        Me.LayoutControlItem15.AppearanceItemCaption.Options.UseBackColor = True
        Me.LayoutControlItem15.Control = Me.cb_checkTitleOrder
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(384, 0)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(24, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(281, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.btn_check
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(665, 0)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(110, 30)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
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
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 36)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(781, 441)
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
        Me.LayoutControlItem3.Size = New System.Drawing.Size(779, 413)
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
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(110, 26)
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
        'uSubJoCheckContents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uSubJoCheckContents"
        Me.Size = New System.Drawing.Size(795, 491)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grd_checkErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_detectErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grd_checkErrorList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_detectErrorList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_errorDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_index As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_list As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_para As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_pos As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cb_checkTitleOrder As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_replaceSpecChars As System.Windows.Forms.CheckBox
    Friend WithEvents cb_checkAbbrWords As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_order As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_errorType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_indexDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbl_resultListDesc As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_check As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveExcel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem

End Class
