Partial Class uRelRevisionSampling
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Windows Form 디자이너를 사용하여 수정하십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uRelRevisionSampling))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl
        Me.TxtOPM_OMList = New DevExpress.XtraEditors.TextEdit
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.cb_lawTypeList = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LawBtnRevisionLwResolve = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnRevWordSampling = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnAdd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnLwSampling = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GrdCur_Rev_Word = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_type = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.TabReMake = New DevExpress.XtraTab.XtraTabControl
        Me.Sampling = New DevExpress.XtraTab.XtraTabPage
        Me.List = New DevExpress.XtraTab.XtraTabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grd_otherLawList = New DevExpress.XtraGrid.GridControl
        Me.gv_otherLawList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl
        Me.btnExec = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnAllExec = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnDel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnAddd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_moveToBody = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawADWrite = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnDown = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnUp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.TxtOPM_OMList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.cb_lawTypeList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdCur_Rev_Word, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabReMake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabReMake.SuspendLayout()
        Me.Sampling.SuspendLayout()
        Me.List.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.grd_otherLawList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_otherLawList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.PanelControl2)
        Me.Panel1.Controls.Add(Me.PanelControl1)
        Me.Panel1.Controls.Add(Me.GrdCur_Rev_Word)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(472, 536)
        Me.Panel1.TabIndex = 0
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.Appearance.Options.UseFont = True
        Me.PanelControl2.Controls.Add(Me.TxtOPM_OMList)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl2.Location = New System.Drawing.Point(5, 460)
        Me.PanelControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelControl2.Size = New System.Drawing.Size(462, 30)
        Me.PanelControl2.TabIndex = 25
        Me.PanelControl2.Visible = False
        '
        'TxtOPM_OMList
        '
        Me.TxtOPM_OMList.Dock = System.Windows.Forms.DockStyle.Left
        Me.TxtOPM_OMList.Location = New System.Drawing.Point(4, 4)
        Me.TxtOPM_OMList.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtOPM_OMList.Name = "TxtOPM_OMList"
        Me.TxtOPM_OMList.Properties.Appearance.Options.UseFont = True
        Me.TxtOPM_OMList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtOPM_OMList.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtOPM_OMList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtOPM_OMList.Properties.AutoHeight = False
        Me.TxtOPM_OMList.Size = New System.Drawing.Size(211, 22)
        Me.TxtOPM_OMList.TabIndex = 23
        Me.TxtOPM_OMList.Visible = False
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.Controls.Add(Me.cb_lawTypeList)
        Me.PanelControl1.Controls.Add(Me.LawBtnRevisionLwResolve)
        Me.PanelControl1.Controls.Add(Me.LawBtnRevWordSampling)
        Me.PanelControl1.Controls.Add(Me.LawBtnAdd)
        Me.PanelControl1.Controls.Add(Me.LawBtnLwSampling)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(5, 490)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelControl1.Size = New System.Drawing.Size(462, 41)
        Me.PanelControl1.TabIndex = 24
        '
        'cb_lawTypeList
        '
        Me.cb_lawTypeList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cb_lawTypeList.EditValue = ""
        Me.cb_lawTypeList.Location = New System.Drawing.Point(0, 3)
        Me.cb_lawTypeList.MaximumSize = New System.Drawing.Size(100, 30)
        Me.cb_lawTypeList.MinimumSize = New System.Drawing.Size(100, 30)
        Me.cb_lawTypeList.Name = "cb_lawTypeList"
        Me.cb_lawTypeList.Properties.Appearance.Options.UseFont = True
        Me.cb_lawTypeList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_lawTypeList.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_lawTypeList.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_lawTypeList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_lawTypeList.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cb_lawTypeList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_lawTypeList.Properties.DropDownRows = 20
        Me.cb_lawTypeList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_lawTypeList.Size = New System.Drawing.Size(100, 30)
        Me.cb_lawTypeList.TabIndex = 66
        Me.cb_lawTypeList.Visible = False
        '
        'LawBtnRevisionLwResolve
        '
        Me.LawBtnRevisionLwResolve.AutoSize = True
        Me.LawBtnRevisionLwResolve.BackgroundImage = CType(resources.GetObject("LawBtnRevisionLwResolve.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnRevisionLwResolve.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnRevisionLwResolve.Dock = System.Windows.Forms.DockStyle.Right
        Me.LawBtnRevisionLwResolve.FlatAppearance.BorderSize = 0
        Me.LawBtnRevisionLwResolve.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnRevisionLwResolve.Location = New System.Drawing.Point(132, 4)
        Me.LawBtnRevisionLwResolve.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtnRevisionLwResolve.Name = "LawBtnRevisionLwResolve"
        Me.LawBtnRevisionLwResolve.Size = New System.Drawing.Size(81, 33)
        Me.LawBtnRevisionLwResolve.TabIndex = 15
        Me.LawBtnRevisionLwResolve.Text = "개정문분석"
        Me.LawBtnRevisionLwResolve.UseVisualStyleBackColor = True
        '
        'LawBtnRevWordSampling
        '
        Me.LawBtnRevWordSampling.AutoSize = True
        Me.LawBtnRevWordSampling.BackgroundImage = CType(resources.GetObject("LawBtnRevWordSampling.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnRevWordSampling.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnRevWordSampling.Dock = System.Windows.Forms.DockStyle.Right
        Me.LawBtnRevWordSampling.FlatAppearance.BorderSize = 0
        Me.LawBtnRevWordSampling.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnRevWordSampling.Location = New System.Drawing.Point(213, 4)
        Me.LawBtnRevWordSampling.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtnRevWordSampling.Name = "LawBtnRevWordSampling"
        Me.LawBtnRevWordSampling.Size = New System.Drawing.Size(81, 33)
        Me.LawBtnRevWordSampling.TabIndex = 16
        Me.LawBtnRevWordSampling.Text = "개정문추가"
        Me.LawBtnRevWordSampling.UseVisualStyleBackColor = True
        Me.LawBtnRevWordSampling.Visible = False
        '
        'LawBtnAdd
        '
        Me.LawBtnAdd.AutoSize = True
        Me.LawBtnAdd.BackgroundImage = CType(resources.GetObject("LawBtnAdd.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnAdd.Dock = System.Windows.Forms.DockStyle.Right
        Me.LawBtnAdd.FlatAppearance.BorderSize = 0
        Me.LawBtnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnAdd.Location = New System.Drawing.Point(294, 4)
        Me.LawBtnAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtnAdd.Name = "LawBtnAdd"
        Me.LawBtnAdd.Size = New System.Drawing.Size(65, 33)
        Me.LawBtnAdd.TabIndex = 17
        Me.LawBtnAdd.Text = "용어추가"
        Me.LawBtnAdd.UseVisualStyleBackColor = True
        '
        'LawBtnLwSampling
        '
        Me.LawBtnLwSampling.AutoSize = True
        Me.LawBtnLwSampling.BackgroundImage = CType(resources.GetObject("LawBtnLwSampling.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnLwSampling.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnLwSampling.Dock = System.Windows.Forms.DockStyle.Right
        Me.LawBtnLwSampling.FlatAppearance.BorderSize = 0
        Me.LawBtnLwSampling.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnLwSampling.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LawBtnLwSampling.Location = New System.Drawing.Point(359, 4)
        Me.LawBtnLwSampling.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtnLwSampling.Name = "LawBtnLwSampling"
        Me.LawBtnLwSampling.Size = New System.Drawing.Size(99, 33)
        Me.LawBtnLwSampling.TabIndex = 21
        Me.LawBtnLwSampling.Text = "타법목록 추출"
        Me.LawBtnLwSampling.UseVisualStyleBackColor = True
        '
        'GrdCur_Rev_Word
        '
        Me.GrdCur_Rev_Word.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdCur_Rev_Word.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GrdCur_Rev_Word.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.GrdCur_Rev_Word.Location = New System.Drawing.Point(5, 5)
        Me.GrdCur_Rev_Word.MainView = Me.GridView1
        Me.GrdCur_Rev_Word.Margin = New System.Windows.Forms.Padding(0)
        Me.GrdCur_Rev_Word.Name = "GrdCur_Rev_Word"
        Me.GrdCur_Rev_Word.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit1})
        Me.GrdCur_Rev_Word.Size = New System.Drawing.Size(462, 526)
        Me.GrdCur_Rev_Word.TabIndex = 9
        Me.GrdCur_Rev_Word.TabStop = False
        Me.GrdCur_Rev_Word.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.col_type, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4})
        Me.GridView1.GridControl = Me.GrdCur_Rev_Word
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsFilter.AllowFilterEditor = False
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn1.Caption = "번호"
        Me.GridColumn1.FieldName = "Val5"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 45
        '
        'col_type
        '
        Me.col_type.Caption = "구분"
        Me.col_type.FieldName = "Val6"
        Me.col_type.Name = "col_type"
        Me.col_type.Visible = True
        Me.col_type.VisibleIndex = 1
        Me.col_type.Width = 60
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn2.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn2.Caption = "현행 용어"
        Me.GridColumn2.FieldName = "Val1"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 2
        Me.GridColumn2.Width = 120
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn3.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn3.Caption = "개정 용어"
        Me.GridColumn3.FieldName = "Val2"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.OptionsFilter.AllowFilter = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 3
        Me.GridColumn3.Width = 120
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn4.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn4.Caption = "삭제"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemHyperLinkEdit1
        Me.GridColumn4.FieldName = "Val3"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.OptionsColumn.ReadOnly = True
        Me.GridColumn4.OptionsFilter.AllowFilter = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 4
        Me.GridColumn4.Width = 45
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'TabReMake
        '
        Me.TabReMake.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TabReMake.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabReMake.Appearance.Options.UseBackColor = True
        Me.TabReMake.Appearance.Options.UseFont = True
        Me.TabReMake.AppearancePage.Header.Options.UseFont = True
        Me.TabReMake.AppearancePage.HeaderActive.Options.UseFont = True
        Me.TabReMake.AppearancePage.HeaderDisabled.Options.UseFont = True
        Me.TabReMake.AppearancePage.HeaderHotTracked.Options.UseFont = True
        Me.TabReMake.AppearancePage.PageClient.Options.UseFont = True
        Me.TabReMake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabReMake.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabReMake.Location = New System.Drawing.Point(0, 0)
        Me.TabReMake.LookAndFeel.UseDefaultLookAndFeel = False
        Me.TabReMake.Name = "TabReMake"
        Me.TabReMake.SelectedTabPage = Me.Sampling
        Me.TabReMake.Size = New System.Drawing.Size(478, 563)
        Me.TabReMake.TabIndex = 2
        Me.TabReMake.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.Sampling, Me.List})
        '
        'Sampling
        '
        Me.Sampling.Appearance.Header.Image = CType(resources.GetObject("Sampling.Appearance.Header.Image"), System.Drawing.Image)
        Me.Sampling.Appearance.Header.Options.UseFont = True
        Me.Sampling.Appearance.Header.Options.UseImage = True
        Me.Sampling.Appearance.HeaderActive.Image = CType(resources.GetObject("Sampling.Appearance.HeaderActive.Image"), System.Drawing.Image)
        Me.Sampling.Appearance.HeaderActive.Options.UseFont = True
        Me.Sampling.Appearance.HeaderActive.Options.UseImage = True
        Me.Sampling.Appearance.HeaderDisabled.Image = CType(resources.GetObject("Sampling.Appearance.HeaderDisabled.Image"), System.Drawing.Image)
        Me.Sampling.Appearance.HeaderDisabled.Options.UseFont = True
        Me.Sampling.Appearance.HeaderDisabled.Options.UseImage = True
        Me.Sampling.Appearance.HeaderHotTracked.Options.UseFont = True
        Me.Sampling.Appearance.PageClient.Options.UseFont = True
        Me.Sampling.Controls.Add(Me.Panel1)
        Me.Sampling.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sampling.Name = "Sampling"
        Me.Sampling.Size = New System.Drawing.Size(472, 536)
        Me.Sampling.Text = "용어관리"
        '
        'List
        '
        Me.List.Appearance.Header.Options.UseFont = True
        Me.List.Appearance.HeaderActive.Options.UseFont = True
        Me.List.Appearance.HeaderDisabled.Options.UseFont = True
        Me.List.Appearance.HeaderHotTracked.Options.UseFont = True
        Me.List.Appearance.PageClient.BackColor = System.Drawing.Color.White
        Me.List.Appearance.PageClient.Options.UseBackColor = True
        Me.List.Appearance.PageClient.Options.UseFont = True
        Me.List.Controls.Add(Me.Panel2)
        Me.List.Name = "List"
        Me.List.Size = New System.Drawing.Size(472, 536)
        Me.List.Text = "법령목록 관리"
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.grd_otherLawList)
        Me.Panel2.Controls.Add(Me.PanelControl3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel2.Size = New System.Drawing.Size(472, 536)
        Me.Panel2.TabIndex = 3
        '
        'grd_otherLawList
        '
        Me.grd_otherLawList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd_otherLawList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.grd_otherLawList.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd_otherLawList.Location = New System.Drawing.Point(5, 5)
        Me.grd_otherLawList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.grd_otherLawList.MainView = Me.gv_otherLawList
        Me.grd_otherLawList.Margin = New System.Windows.Forms.Padding(0)
        Me.grd_otherLawList.Name = "grd_otherLawList"
        Me.grd_otherLawList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit2})
        Me.grd_otherLawList.Size = New System.Drawing.Size(462, 485)
        Me.grd_otherLawList.TabIndex = 0
        Me.grd_otherLawList.TabStop = False
        Me.grd_otherLawList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_otherLawList})
        '
        'gv_otherLawList
        '
        Me.gv_otherLawList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn5, Me.GridColumn6, Me.GridColumn8, Me.GridColumn7, Me.GridColumn9})
        Me.gv_otherLawList.GridControl = Me.grd_otherLawList
        Me.gv_otherLawList.Name = "gv_otherLawList"
        Me.gv_otherLawList.OptionsView.ShowGroupPanel = False
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseFont = True
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn5.AppearanceHeader.Options.UseFont = True
        Me.GridColumn5.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn5.Caption = "번호"
        Me.GridColumn5.FieldName = "Val1"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.OptionsColumn.AllowMove = False
        Me.GridColumn5.OptionsColumn.AllowSize = False
        Me.GridColumn5.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn5.OptionsColumn.FixedWidth = True
        Me.GridColumn5.OptionsColumn.ReadOnly = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 0
        Me.GridColumn5.Width = 40
        '
        'GridColumn6
        '
        Me.GridColumn6.AppearanceCell.Options.UseFont = True
        Me.GridColumn6.AppearanceHeader.Options.UseFont = True
        Me.GridColumn6.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn6.Caption = "법령 목록"
        Me.GridColumn6.FieldName = "Val2"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.OptionsColumn.AllowMove = False
        Me.GridColumn6.OptionsColumn.AllowSize = False
        Me.GridColumn6.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn6.OptionsColumn.ReadOnly = True
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        Me.GridColumn6.Width = 380
        '
        'GridColumn8
        '
        Me.GridColumn8.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn8.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn8.AppearanceHeader.Options.UseFont = True
        Me.GridColumn8.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn8.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn8.Caption = "상태"
        Me.GridColumn8.FieldName = "Val9"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.OptionsColumn.AllowMove = False
        Me.GridColumn8.OptionsColumn.AllowSize = False
        Me.GridColumn8.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn8.OptionsColumn.FixedWidth = True
        Me.GridColumn8.OptionsColumn.ReadOnly = True
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 2
        Me.GridColumn8.Width = 40
        '
        'GridColumn7
        '
        Me.GridColumn7.AppearanceCell.Options.UseFont = True
        Me.GridColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn7.AppearanceHeader.Options.UseFont = True
        Me.GridColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn7.Caption = "삭제"
        Me.GridColumn7.ColumnEdit = Me.RepositoryItemHyperLinkEdit2
        Me.GridColumn7.FieldName = "Val3"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowMove = False
        Me.GridColumn7.OptionsColumn.AllowSize = False
        Me.GridColumn7.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn7.OptionsColumn.FixedWidth = True
        Me.GridColumn7.OptionsColumn.ReadOnly = True
        Me.GridColumn7.Width = 45
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "GridColumn9"
        Me.GridColumn9.FieldName = "Val10"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Width = 436
        '
        'PanelControl3
        '
        Me.PanelControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl3.Appearance.Options.UseBackColor = True
        Me.PanelControl3.Appearance.Options.UseFont = True
        Me.PanelControl3.Controls.Add(Me.btnExec)
        Me.PanelControl3.Controls.Add(Me.btnAllExec)
        Me.PanelControl3.Controls.Add(Me.btnDel)
        Me.PanelControl3.Controls.Add(Me.LawBtnAddd)
        Me.PanelControl3.Controls.Add(Me.btn_moveToBody)
        Me.PanelControl3.Controls.Add(Me.LawADWrite)
        Me.PanelControl3.Controls.Add(Me.LawBtnDown)
        Me.PanelControl3.Controls.Add(Me.LawBtnUp)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl3.Location = New System.Drawing.Point(5, 490)
        Me.PanelControl3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelControl3.Size = New System.Drawing.Size(462, 41)
        Me.PanelControl3.TabIndex = 7
        '
        'btnExec
        '
        Me.btnExec.AutoSize = True
        Me.btnExec.BackgroundImage = CType(resources.GetObject("btnExec.BackgroundImage"), System.Drawing.Image)
        Me.btnExec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExec.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExec.FlatAppearance.BorderSize = 0
        Me.btnExec.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExec.Location = New System.Drawing.Point(230, 4)
        Me.btnExec.Name = "btnExec"
        Me.btnExec.Size = New System.Drawing.Size(55, 33)
        Me.btnExec.TabIndex = 33
        Me.btnExec.Text = "실행"
        Me.btnExec.UseVisualStyleBackColor = True
        '
        'btnAllExec
        '
        Me.btnAllExec.AutoSize = True
        Me.btnAllExec.BackgroundImage = CType(resources.GetObject("btnAllExec.BackgroundImage"), System.Drawing.Image)
        Me.btnAllExec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAllExec.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnAllExec.FlatAppearance.BorderSize = 0
        Me.btnAllExec.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAllExec.Location = New System.Drawing.Point(285, 4)
        Me.btnAllExec.Name = "btnAllExec"
        Me.btnAllExec.Size = New System.Drawing.Size(80, 33)
        Me.btnAllExec.TabIndex = 32
        Me.btnAllExec.Text = "일괄실행"
        Me.btnAllExec.UseVisualStyleBackColor = True
        '
        'btnDel
        '
        Me.btnDel.AutoSize = True
        Me.btnDel.BackgroundImage = CType(resources.GetObject("btnDel.BackgroundImage"), System.Drawing.Image)
        Me.btnDel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDel.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDel.FlatAppearance.BorderSize = 0
        Me.btnDel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDel.Location = New System.Drawing.Point(103, 4)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(41, 33)
        Me.btnDel.TabIndex = 31
        Me.btnDel.Text = "삭제"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'LawBtnAddd
        '
        Me.LawBtnAddd.AutoSize = True
        Me.LawBtnAddd.BackgroundImage = CType(resources.GetObject("LawBtnAddd.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnAddd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnAddd.Dock = System.Windows.Forms.DockStyle.Left
        Me.LawBtnAddd.FlatAppearance.BorderSize = 0
        Me.LawBtnAddd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnAddd.Location = New System.Drawing.Point(62, 4)
        Me.LawBtnAddd.Name = "LawBtnAddd"
        Me.LawBtnAddd.Size = New System.Drawing.Size(41, 33)
        Me.LawBtnAddd.TabIndex = 26
        Me.LawBtnAddd.Text = "추가"
        Me.LawBtnAddd.UseVisualStyleBackColor = True
        '
        'btn_moveToBody
        '
        Me.btn_moveToBody.AutoSize = True
        Me.btn_moveToBody.BackgroundImage = CType(resources.GetObject("btn_moveToBody.BackgroundImage"), System.Drawing.Image)
        Me.btn_moveToBody.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_moveToBody.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_moveToBody.FlatAppearance.BorderSize = 0
        Me.btn_moveToBody.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_moveToBody.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_moveToBody.Location = New System.Drawing.Point(365, 4)
        Me.btn_moveToBody.Name = "btn_moveToBody"
        Me.btn_moveToBody.Size = New System.Drawing.Size(40, 33)
        Me.btn_moveToBody.TabIndex = 27
        Me.btn_moveToBody.Text = "Ⅹ"
        Me.btn_moveToBody.UseVisualStyleBackColor = True
        '
        'LawADWrite
        '
        Me.LawADWrite.AutoSize = True
        Me.LawADWrite.BackgroundImage = CType(resources.GetObject("LawADWrite.BackgroundImage"), System.Drawing.Image)
        Me.LawADWrite.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawADWrite.Dock = System.Windows.Forms.DockStyle.Right
        Me.LawADWrite.FlatAppearance.BorderSize = 0
        Me.LawADWrite.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawADWrite.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LawADWrite.Location = New System.Drawing.Point(405, 4)
        Me.LawADWrite.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.LawADWrite.Name = "LawADWrite"
        Me.LawADWrite.Size = New System.Drawing.Size(53, 33)
        Me.LawADWrite.TabIndex = 28
        Me.LawADWrite.Text = "반영"
        Me.LawADWrite.UseVisualStyleBackColor = True
        Me.LawADWrite.Visible = False
        '
        'LawBtnDown
        '
        Me.LawBtnDown.BackgroundImage = CType(resources.GetObject("LawBtnDown.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnDown.Dock = System.Windows.Forms.DockStyle.Left
        Me.LawBtnDown.FlatAppearance.BorderSize = 0
        Me.LawBtnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnDown.Location = New System.Drawing.Point(33, 4)
        Me.LawBtnDown.Name = "LawBtnDown"
        Me.LawBtnDown.Size = New System.Drawing.Size(29, 33)
        Me.LawBtnDown.TabIndex = 25
        Me.LawBtnDown.Text = "▼"
        Me.LawBtnDown.UseVisualStyleBackColor = True
        '
        'LawBtnUp
        '
        Me.LawBtnUp.BackgroundImage = CType(resources.GetObject("LawBtnUp.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnUp.Dock = System.Windows.Forms.DockStyle.Left
        Me.LawBtnUp.FlatAppearance.BorderSize = 0
        Me.LawBtnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnUp.Location = New System.Drawing.Point(4, 4)
        Me.LawBtnUp.Name = "LawBtnUp"
        Me.LawBtnUp.Size = New System.Drawing.Size(29, 33)
        Me.LawBtnUp.TabIndex = 24
        Me.LawBtnUp.Text = "▲"
        Me.LawBtnUp.UseVisualStyleBackColor = True
        '
        'LawBtn1
        '
        Me.LawBtn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LawBtn1.AutoSize = True
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LawBtn1.Location = New System.Drawing.Point(385, 1)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(86, 28)
        Me.LawBtn1.TabIndex = 30
        Me.LawBtn1.Text = "서버 개정문"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'uRelRevisionSampling
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LawBtn1)
        Me.Controls.Add(Me.TabReMake)
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(358, 399)
        Me.Name = "uRelRevisionSampling"
        Me.Size = New System.Drawing.Size(478, 563)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.TxtOPM_OMList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.cb_lawTypeList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdCur_Rev_Word, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabReMake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabReMake.ResumeLayout(False)
        Me.Sampling.ResumeLayout(False)
        Me.List.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.grd_otherLawList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_otherLawList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.PanelControl3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
