<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPGSettingPop
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPGSettingPop))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btn_save = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_reload = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.grp_dept = New DevExpress.XtraEditors.GroupControl()
        Me.gc_deptList = New DevExpress.XtraGrid.GridControl()
        Me.gv_deptList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_deptName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_deptTitle = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_ministerName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_deptCode = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.grp__deptRel = New DevExpress.XtraEditors.GroupControl()
        Me.gc_deptRelList = New DevExpress.XtraGrid.GridControl()
        Me.gv_deptRelList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_deptNameRel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_repDeptRel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.col_deptCodeRel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.grp_PrimeMinister = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.txt_PrimeMinisterName = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_PrimeMinisterTitle = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.grp_president = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.txt_presidentName = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_presidentTitle = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grp_dept, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_dept.SuspendLayout()
        CType(Me.gc_deptList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_deptList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp__deptRel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp__deptRel.SuspendLayout()
        CType(Me.gc_deptRelList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_deptRelList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_PrimeMinister, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PrimeMinister.SuspendLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.txt_PrimeMinisterName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_PrimeMinisterTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_president, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_president.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.txt_presidentName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_presidentTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btn_save)
        Me.LayoutControl1.Controls.Add(Me.btn_reload)
        Me.LayoutControl1.Controls.Add(Me.grp_dept)
        Me.LayoutControl1.Controls.Add(Me.grp__deptRel)
        Me.LayoutControl1.Controls.Add(Me.grp_PrimeMinister)
        Me.LayoutControl1.Controls.Add(Me.grp_president)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2865, 417, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(649, 489)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_save
        '
        Me.btn_save.BackgroundImage = CType(resources.GetObject("btn_save.BackgroundImage"), System.Drawing.Image)
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_save.FlatAppearance.BorderSize = 0
        Me.btn_save.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_save.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_save.Location = New System.Drawing.Point(537, 437)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(100, 30)
        Me.btn_save.TabIndex = 7
        Me.btn_save.TabStop = False
        Me.btn_save.Text = "저장"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_reload
        '
        Me.btn_reload.BackgroundImage = CType(resources.GetObject("btn_reload.BackgroundImage"), System.Drawing.Image)
        Me.btn_reload.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_reload.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btn_reload.FlatAppearance.BorderSize = 0
        Me.btn_reload.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_reload.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_reload.Location = New System.Drawing.Point(12, 437)
        Me.btn_reload.Name = "btn_reload"
        Me.btn_reload.Size = New System.Drawing.Size(120, 30)
        Me.btn_reload.TabIndex = 8
        Me.btn_reload.TabStop = False
        Me.btn_reload.Text = "다시 불러오기"
        Me.btn_reload.UseVisualStyleBackColor = True
        '
        'grp_dept
        '
        Me.grp_dept.AppearanceCaption.Options.UseFont = True
        Me.grp_dept.Controls.Add(Me.gc_deptList)
        Me.grp_dept.Location = New System.Drawing.Point(12, 240)
        Me.grp_dept.Name = "grp_dept"
        Me.grp_dept.Size = New System.Drawing.Size(625, 193)
        Me.grp_dept.TabIndex = 7
        Me.grp_dept.Text = "■ 국무위원"
        '
        'gc_deptList
        '
        Me.gc_deptList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gc_deptList.Location = New System.Drawing.Point(2, 22)
        Me.gc_deptList.MainView = Me.gv_deptList
        Me.gc_deptList.Name = "gc_deptList"
        Me.gc_deptList.Size = New System.Drawing.Size(621, 169)
        Me.gc_deptList.TabIndex = 6
        Me.gc_deptList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_deptList})
        '
        'gv_deptList
        '
        Me.gv_deptList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_deptName, Me.col_deptTitle, Me.col_ministerName, Me.col_deptCode})
        Me.gv_deptList.GridControl = Me.gc_deptList
        Me.gv_deptList.Name = "gv_deptList"
        Me.gv_deptList.OptionsView.RowAutoHeight = True
        Me.gv_deptList.OptionsView.ShowGroupPanel = False
        '
        'col_deptName
        '
        Me.col_deptName.AppearanceHeader.Options.UseTextOptions = True
        Me.col_deptName.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_deptName.Caption = "부처명"
        Me.col_deptName.FieldName = "col_deptName"
        Me.col_deptName.Name = "col_deptName"
        Me.col_deptName.OptionsColumn.AllowEdit = False
        Me.col_deptName.Visible = True
        Me.col_deptName.VisibleIndex = 0
        Me.col_deptName.Width = 174
        '
        'col_deptTitle
        '
        Me.col_deptTitle.AppearanceHeader.Options.UseTextOptions = True
        Me.col_deptTitle.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_deptTitle.Caption = "국무의원 호칭"
        Me.col_deptTitle.FieldName = "col_deptTitle"
        Me.col_deptTitle.Name = "col_deptTitle"
        Me.col_deptTitle.Visible = True
        Me.col_deptTitle.VisibleIndex = 1
        Me.col_deptTitle.Width = 230
        '
        'col_ministerName
        '
        Me.col_ministerName.AppearanceHeader.Options.UseTextOptions = True
        Me.col_ministerName.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ministerName.Caption = "국무위원 명"
        Me.col_ministerName.FieldName = "col_ministerName"
        Me.col_ministerName.Name = "col_ministerName"
        Me.col_ministerName.Visible = True
        Me.col_ministerName.VisibleIndex = 2
        Me.col_ministerName.Width = 70
        '
        'col_deptCode
        '
        Me.col_deptCode.FieldName = "col_deptCode"
        Me.col_deptCode.Name = "col_deptCode"
        '
        'grp__deptRel
        '
        Me.grp__deptRel.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.grp__deptRel.Appearance.Options.UseFont = True
        Me.grp__deptRel.AppearanceCaption.Options.UseFont = True
        Me.grp__deptRel.Controls.Add(Me.gc_deptRelList)
        Me.grp__deptRel.Location = New System.Drawing.Point(276, 12)
        Me.grp__deptRel.Name = "grp__deptRel"
        Me.grp__deptRel.Size = New System.Drawing.Size(361, 224)
        Me.grp__deptRel.TabIndex = 7
        Me.grp__deptRel.Text = "■ 처/청/위원회 등"
        '
        'gc_deptRelList
        '
        Me.gc_deptRelList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gc_deptRelList.Location = New System.Drawing.Point(2, 22)
        Me.gc_deptRelList.MainView = Me.gv_deptRelList
        Me.gc_deptRelList.Name = "gc_deptRelList"
        Me.gc_deptRelList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1})
        Me.gc_deptRelList.Size = New System.Drawing.Size(357, 200)
        Me.gc_deptRelList.TabIndex = 5
        Me.gc_deptRelList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_deptRelList})
        '
        'gv_deptRelList
        '
        Me.gv_deptRelList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_deptNameRel, Me.col_repDeptRel, Me.col_deptCodeRel})
        Me.gv_deptRelList.GridControl = Me.gc_deptRelList
        Me.gv_deptRelList.Name = "gv_deptRelList"
        Me.gv_deptRelList.OptionsView.RowAutoHeight = True
        Me.gv_deptRelList.OptionsView.ShowGroupPanel = False
        '
        'col_deptNameRel
        '
        Me.col_deptNameRel.AppearanceHeader.Options.UseTextOptions = True
        Me.col_deptNameRel.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_deptNameRel.Caption = "부처명"
        Me.col_deptNameRel.FieldName = "col_deptNameRel"
        Me.col_deptNameRel.Name = "col_deptNameRel"
        Me.col_deptNameRel.OptionsColumn.AllowEdit = False
        Me.col_deptNameRel.Visible = True
        Me.col_deptNameRel.VisibleIndex = 0
        Me.col_deptNameRel.Width = 100
        '
        'col_repDeptRel
        '
        Me.col_repDeptRel.AppearanceHeader.Options.UseTextOptions = True
        Me.col_repDeptRel.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_repDeptRel.Caption = "국무위원"
        Me.col_repDeptRel.ColumnEdit = Me.RepositoryItemComboBox1
        Me.col_repDeptRel.FieldName = "col_repDeptRel"
        Me.col_repDeptRel.Name = "col_repDeptRel"
        Me.col_repDeptRel.Visible = True
        Me.col_repDeptRel.VisibleIndex = 1
        Me.col_repDeptRel.Width = 114
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'col_deptCodeRel
        '
        Me.col_deptCodeRel.FieldName = "col_deptCodeRel"
        Me.col_deptCodeRel.Name = "col_deptCodeRel"
        Me.col_deptCodeRel.Width = 118
        '
        'grp_PrimeMinister
        '
        Me.grp_PrimeMinister.AppearanceCaption.Options.UseFont = True
        Me.grp_PrimeMinister.Controls.Add(Me.LayoutControl3)
        Me.grp_PrimeMinister.Controls.Add(Me.LabelControl1)
        Me.grp_PrimeMinister.Location = New System.Drawing.Point(12, 126)
        Me.grp_PrimeMinister.Name = "grp_PrimeMinister"
        Me.grp_PrimeMinister.Size = New System.Drawing.Size(260, 110)
        Me.grp_PrimeMinister.TabIndex = 7
        Me.grp_PrimeMinister.Text = "■ 국무총리"
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Controls.Add(Me.txt_PrimeMinisterName)
        Me.LayoutControl3.Controls.Add(Me.LabelControl3)
        Me.LayoutControl3.Controls.Add(Me.txt_PrimeMinisterTitle)
        Me.LayoutControl3.Controls.Add(Me.LabelControl2)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(2, 22)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2398, 81, 250, 350)
        Me.LayoutControl3.Root = Me.LayoutControlGroup3
        Me.LayoutControl3.Size = New System.Drawing.Size(256, 86)
        Me.LayoutControl3.TabIndex = 90
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'txt_PrimeMinisterName
        '
        Me.txt_PrimeMinisterName.Location = New System.Drawing.Point(64, 55)
        Me.txt_PrimeMinisterName.Name = "txt_PrimeMinisterName"
        Me.txt_PrimeMinisterName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.txt_PrimeMinisterName.Properties.Appearance.Options.UseFont = True
        Me.txt_PrimeMinisterName.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_PrimeMinisterName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_PrimeMinisterName.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_PrimeMinisterName.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_PrimeMinisterName.Size = New System.Drawing.Size(184, 27)
        Me.txt_PrimeMinisterName.StyleController = Me.LayoutControl3
        Me.txt_PrimeMinisterName.TabIndex = 4
        '
        'LabelControl3
        '
        Me.LabelControl3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl3.Location = New System.Drawing.Point(2, 56)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.LabelControl3.Size = New System.Drawing.Size(60, 25)
        Me.LabelControl3.StyleController = Me.LayoutControl3
        Me.LabelControl3.TabIndex = 91
        Me.LabelControl3.Text = "성명"
        '
        'txt_PrimeMinisterTitle
        '
        Me.txt_PrimeMinisterTitle.Location = New System.Drawing.Point(64, 2)
        Me.txt_PrimeMinisterTitle.Name = "txt_PrimeMinisterTitle"
        Me.txt_PrimeMinisterTitle.Properties.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.txt_PrimeMinisterTitle.Properties.Appearance.Options.UseFont = True
        Me.txt_PrimeMinisterTitle.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_PrimeMinisterTitle.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_PrimeMinisterTitle.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_PrimeMinisterTitle.Properties.AppearanceDisabled.Options.UseTextOptions = True
        Me.txt_PrimeMinisterTitle.Properties.AppearanceDisabled.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_PrimeMinisterTitle.Properties.AppearanceDisabled.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.txt_PrimeMinisterTitle.Properties.AppearanceFocused.Options.UseTextOptions = True
        Me.txt_PrimeMinisterTitle.Properties.AppearanceFocused.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_PrimeMinisterTitle.Properties.AppearanceFocused.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.txt_PrimeMinisterTitle.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_PrimeMinisterTitle.Size = New System.Drawing.Size(184, 50)
        Me.txt_PrimeMinisterTitle.StyleController = Me.LayoutControl3
        Me.txt_PrimeMinisterTitle.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl2.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.LabelControl2.Size = New System.Drawing.Size(60, 50)
        Me.LabelControl2.StyleController = Me.LayoutControl3
        Me.LabelControl2.TabIndex = 89
        Me.LabelControl2.Text = "호칭"
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup3.GroupBordersVisible = False
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem11, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.LayoutControlItem14})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(256, 86)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.LabelControl2
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.txt_PrimeMinisterTitle
        Me.LayoutControlItem12.CustomizationFormText = "관보게재문 환경설정"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(64, 0)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(184, 54)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(184, 54)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(192, 54)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "관보게재문 환경설정"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.LabelControl3
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 54)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(64, 29)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(64, 29)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(64, 32)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.txt_PrimeMinisterName
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(64, 54)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(184, 29)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(184, 29)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(192, 32)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.[Far]
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl1.Location = New System.Drawing.Point(-1088, 83)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.LabelControl1.Size = New System.Drawing.Size(24, 19)
        Me.LabelControl1.TabIndex = 89
        Me.LabelControl1.Text = "호칭"
        '
        'grp_president
        '
        Me.grp_president.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.grp_president.Appearance.Options.UseFont = True
        Me.grp_president.AppearanceCaption.Options.UseFont = True
        Me.grp_president.Controls.Add(Me.LayoutControl2)
        Me.grp_president.Location = New System.Drawing.Point(12, 12)
        Me.grp_president.Name = "grp_president"
        Me.grp_president.Size = New System.Drawing.Size(260, 110)
        Me.grp_president.TabIndex = 5
        Me.grp_president.Text = "■ 대통령"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.txt_presidentName)
        Me.LayoutControl2.Controls.Add(Me.LabelControl5)
        Me.LayoutControl2.Controls.Add(Me.txt_presidentTitle)
        Me.LayoutControl2.Controls.Add(Me.LabelControl4)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(2, 22)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2787, 231, 518, 350)
        Me.LayoutControl2.Root = Me.LayoutControlGroup2
        Me.LayoutControl2.Size = New System.Drawing.Size(256, 86)
        Me.LayoutControl2.TabIndex = 0
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'txt_presidentName
        '
        Me.txt_presidentName.Location = New System.Drawing.Point(64, 55)
        Me.txt_presidentName.Name = "txt_presidentName"
        Me.txt_presidentName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.txt_presidentName.Properties.Appearance.Options.UseFont = True
        Me.txt_presidentName.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_presidentName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_presidentName.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_presidentName.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_presidentName.Size = New System.Drawing.Size(184, 27)
        Me.txt_presidentName.StyleController = Me.LayoutControl2
        Me.txt_presidentName.TabIndex = 2
        '
        'LabelControl5
        '
        Me.LabelControl5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl5.Location = New System.Drawing.Point(2, 56)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.LabelControl5.Size = New System.Drawing.Size(60, 25)
        Me.LabelControl5.StyleController = Me.LayoutControl2
        Me.LabelControl5.TabIndex = 89
        Me.LabelControl5.Text = "성명"
        '
        'txt_presidentTitle
        '
        Me.txt_presidentTitle.EditValue = ""
        Me.txt_presidentTitle.Location = New System.Drawing.Point(64, 2)
        Me.txt_presidentTitle.Margin = New System.Windows.Forms.Padding(10, 9, 10, 9)
        Me.txt_presidentTitle.Name = "txt_presidentTitle"
        Me.txt_presidentTitle.Properties.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.txt_presidentTitle.Properties.Appearance.Options.UseFont = True
        Me.txt_presidentTitle.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_presidentTitle.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_presidentTitle.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_presidentTitle.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_presidentTitle.Size = New System.Drawing.Size(184, 50)
        Me.txt_presidentTitle.StyleController = Me.LayoutControl2
        Me.txt_presidentTitle.TabIndex = 1
        '
        'LabelControl4
        '
        Me.LabelControl4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl4.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.LabelControl4.Size = New System.Drawing.Size(60, 50)
        Me.LabelControl4.StyleController = Me.LayoutControl2
        Me.LabelControl4.TabIndex = 88
        Me.LabelControl4.Text = "호칭"
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem10})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(256, 86)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.LabelControl4
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(64, 54)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.txt_presidentTitle
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(64, 0)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(184, 54)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(184, 54)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(192, 54)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.LabelControl5
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 54)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(64, 29)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(64, 29)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(64, 32)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.txt_presidentName
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(64, 54)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(184, 29)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(184, 29)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(192, 32)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem2, Me.LayoutControlItem6, Me.LayoutControlItem7})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 10, 20)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(649, 489)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.grp_president
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grp_PrimeMinister
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 114)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(264, 114)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grp__deptRel
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(264, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(365, 228)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.grp_dept
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 228)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(629, 197)
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(124, 425)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(401, 34)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btn_reload
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 425)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(124, 34)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(124, 34)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(124, 34)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.btn_save
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(525, 425)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'frmPGSettingPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(649, 489)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "frmPGSettingPop"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "관보게재문 환경설정"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grp_dept, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_dept.ResumeLayout(False)
        CType(Me.gc_deptList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_deptList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp__deptRel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp__deptRel.ResumeLayout(False)
        CType(Me.gc_deptRelList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_deptRelList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_PrimeMinister, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PrimeMinister.ResumeLayout(False)
        Me.grp_PrimeMinister.PerformLayout()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.txt_PrimeMinisterName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_PrimeMinisterTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_president, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_president.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.txt_presidentName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_presidentTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents grp_dept As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grp__deptRel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grp_PrimeMinister As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grp_president As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents gc_deptRelList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_deptRelList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_deptNameRel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_repDeptRel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents col_deptCodeRel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_reload As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_save As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents gc_deptList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_deptList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_deptName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_deptTitle As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_ministerName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_deptCode As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_presidentTitle As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_presidentName As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_PrimeMinisterTitle As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_PrimeMinisterName As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
End Class
