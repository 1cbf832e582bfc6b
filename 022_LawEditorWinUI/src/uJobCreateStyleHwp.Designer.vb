Partial Class uJobCreateStyleHwp
    Inherits System.Windows.Forms.UserControl

    'Windows Form 디자이너에 필요합니다.
    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uJobCreateStyleHwp))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Label3 = New System.Windows.Forms.Label
        Me.gc_styleLawDocList = New DevExpress.XtraGrid.GridControl
        Me.gv_styleLawDocList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_LS_ID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_LSI_SEQ = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_EF_YD = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_LS_NM = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_ANC_INFO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_ANC_YD_DESC = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_EF_YD_DESC = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_STYLED_PLAN = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_STYLED_PG = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_STYLED_FILE = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_STATUS_DEVIDISION = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_JOB_DATE = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_DOWNLOAD_URL = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemCheckEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.RepositoryItemCheckEdit9 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemCheckEdit10 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemCheckEdit11 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemCheckEdit12 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RepositoryItemPictureEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RepositoryItemPictureEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RepositoryItemPictureEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RepositoryItemCheckEdit13 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemCheckEdit14 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.btn_searchHistory = New System.Windows.Forms.Button
        Me.dt_toDate = New DevExpress.XtraEditors.DateEdit
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.cb_styledFileExec = New System.Windows.Forms.CheckBox
        Me.cb_styledPgExec = New System.Windows.Forms.CheckBox
        Me.cb_styledPlanExec = New System.Windows.Forms.CheckBox
        Me.cb_useDateTo = New System.Windows.Forms.CheckBox
        Me.cb_useDateFrom = New System.Windows.Forms.CheckBox
        Me.cb_inYdType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbl_TotalCount = New System.Windows.Forms.Label
        Me.cb_styledFile = New System.Windows.Forms.CheckBox
        Me.cb_styledPg = New System.Windows.Forms.CheckBox
        Me.cb_styledPlan = New System.Windows.Forms.CheckBox
        Me.btnTest = New System.Windows.Forms.Button
        Me.btn_executeRetry = New System.Windows.Forms.Button
        Me.cb_statusDevidision = New DevExpress.XtraEditors.ComboBoxEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_searchLawName = New DevExpress.XtraEditors.TextEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.dt_fromDate = New DevExpress.XtraEditors.DateEdit
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem
        Me.lo_inYdType = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_styleLawDocList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_styleLawDocList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_toDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_toDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cb_inYdType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_statusDevidision.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_fromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_fromDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_inYdType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridView1
        '
        Me.GridView1.Name = "GridView1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(2, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(806, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "  법령 본문 스타일링"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gc_styleLawDocList
        '
        '
        'gc_styleLawDocList.EmbeddedNavigator
        '
        Me.gc_styleLawDocList.EmbeddedNavigator.Appearance.Options.UseFont = True
        GridLevelNode1.RelationName = "Level1"
        Me.gc_styleLawDocList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gc_styleLawDocList.Location = New System.Drawing.Point(2, 76)
        Me.gc_styleLawDocList.MainView = Me.gv_styleLawDocList
        Me.gc_styleLawDocList.Name = "gc_styleLawDocList"
        Me.gc_styleLawDocList.Padding = New System.Windows.Forms.Padding(1)
        Me.gc_styleLawDocList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit8, Me.RepositoryItemButtonEdit2, Me.RepositoryItemCheckEdit9, Me.RepositoryItemCheckEdit10, Me.RepositoryItemCheckEdit11, Me.RepositoryItemCheckEdit12, Me.RepositoryItemPictureEdit1, Me.RepositoryItemPictureEdit2, Me.RepositoryItemPictureEdit3, Me.RepositoryItemPictureEdit4, Me.RepositoryItemCheckEdit13, Me.RepositoryItemCheckEdit14})
        Me.gc_styleLawDocList.Size = New System.Drawing.Size(806, 395)
        Me.gc_styleLawDocList.TabIndex = 24
        Me.gc_styleLawDocList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_styleLawDocList, Me.GridView2})
        '
        'gv_styleLawDocList
        '
        Me.gv_styleLawDocList.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.DetailTip.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.Empty.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.EvenRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FilterCloseButton.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FilterPanel.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FixedLine.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FocusedCell.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FocusedRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.FooterPanel.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.GroupButton.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.GroupFooter.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.GroupPanel.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.GroupRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.HeaderPanel.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.HideSelectionRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.HorzLine.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.OddRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.Preview.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.Row.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.RowSeparator.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.SelectedRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.TopNewRow.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.VertLine.Options.UseFont = True
        Me.gv_styleLawDocList.Appearance.ViewCaption.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.EvenRow.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.GroupRow.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.Lines.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.OddRow.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.Preview.Options.UseFont = True
        Me.gv_styleLawDocList.AppearancePrint.Row.Options.UseFont = True
        Me.gv_styleLawDocList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_LS_ID, Me.col_LSI_SEQ, Me.col_EF_YD, Me.col_LS_NM, Me.col_ANC_INFO, Me.col_ANC_YD_DESC, Me.col_EF_YD_DESC, Me.col_STYLED_PLAN, Me.col_STYLED_PG, Me.col_STYLED_FILE, Me.col_STATUS_DEVIDISION, Me.col_JOB_DATE, Me.col_DOWNLOAD_URL})
        Me.gv_styleLawDocList.GridControl = Me.gc_styleLawDocList
        Me.gv_styleLawDocList.Name = "gv_styleLawDocList"
        Me.gv_styleLawDocList.OptionsView.ShowGroupPanel = False
        Me.gv_styleLawDocList.OptionsView.ShowIndicator = False
        '
        'col_LS_ID
        '
        Me.col_LS_ID.Caption = "LS_ID"
        Me.col_LS_ID.FieldName = "col_LS_ID"
        Me.col_LS_ID.Name = "col_LS_ID"
        Me.col_LS_ID.OptionsColumn.AllowEdit = False
        '
        'col_LSI_SEQ
        '
        Me.col_LSI_SEQ.Caption = "LSI_SEQ"
        Me.col_LSI_SEQ.FieldName = "col_LSI_SEQ"
        Me.col_LSI_SEQ.Name = "col_LSI_SEQ"
        '
        'col_EF_YD
        '
        Me.col_EF_YD.Caption = "EF_YD"
        Me.col_EF_YD.FieldName = "col_EF_YD"
        Me.col_EF_YD.Name = "col_EF_YD"
        '
        'col_LS_NM
        '
        Me.col_LS_NM.AppearanceCell.Options.UseFont = True
        Me.col_LS_NM.AppearanceHeader.Options.UseFont = True
        Me.col_LS_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.col_LS_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_LS_NM.Caption = "법령명"
        Me.col_LS_NM.FieldName = "col_LS_NM"
        Me.col_LS_NM.MinWidth = 120
        Me.col_LS_NM.Name = "col_LS_NM"
        Me.col_LS_NM.OptionsColumn.AllowEdit = False
        Me.col_LS_NM.Visible = True
        Me.col_LS_NM.VisibleIndex = 0
        Me.col_LS_NM.Width = 279
        '
        'col_ANC_INFO
        '
        Me.col_ANC_INFO.AppearanceCell.Options.UseFont = True
        Me.col_ANC_INFO.AppearanceHeader.Options.UseFont = True
        Me.col_ANC_INFO.AppearanceHeader.Options.UseTextOptions = True
        Me.col_ANC_INFO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ANC_INFO.Caption = "공포정보"
        Me.col_ANC_INFO.FieldName = "col_ANC_INFO"
        Me.col_ANC_INFO.MaxWidth = 100
        Me.col_ANC_INFO.MinWidth = 100
        Me.col_ANC_INFO.Name = "col_ANC_INFO"
        Me.col_ANC_INFO.OptionsColumn.AllowEdit = False
        Me.col_ANC_INFO.Visible = True
        Me.col_ANC_INFO.VisibleIndex = 1
        Me.col_ANC_INFO.Width = 100
        '
        'col_ANC_YD_DESC
        '
        Me.col_ANC_YD_DESC.AppearanceCell.Options.UseTextOptions = True
        Me.col_ANC_YD_DESC.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ANC_YD_DESC.AppearanceHeader.Options.UseTextOptions = True
        Me.col_ANC_YD_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_ANC_YD_DESC.Caption = "공포일자"
        Me.col_ANC_YD_DESC.FieldName = "col_ANC_YD_DESC"
        Me.col_ANC_YD_DESC.MaxWidth = 80
        Me.col_ANC_YD_DESC.MinWidth = 70
        Me.col_ANC_YD_DESC.Name = "col_ANC_YD_DESC"
        Me.col_ANC_YD_DESC.OptionsColumn.AllowEdit = False
        Me.col_ANC_YD_DESC.Visible = True
        Me.col_ANC_YD_DESC.VisibleIndex = 2
        Me.col_ANC_YD_DESC.Width = 73
        '
        'col_EF_YD_DESC
        '
        Me.col_EF_YD_DESC.AppearanceCell.Options.UseTextOptions = True
        Me.col_EF_YD_DESC.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_EF_YD_DESC.AppearanceHeader.Options.UseTextOptions = True
        Me.col_EF_YD_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_EF_YD_DESC.Caption = "시행일자"
        Me.col_EF_YD_DESC.FieldName = "col_EF_YD_DESC"
        Me.col_EF_YD_DESC.MaxWidth = 80
        Me.col_EF_YD_DESC.MinWidth = 70
        Me.col_EF_YD_DESC.Name = "col_EF_YD_DESC"
        Me.col_EF_YD_DESC.OptionsColumn.AllowEdit = False
        Me.col_EF_YD_DESC.Visible = True
        Me.col_EF_YD_DESC.VisibleIndex = 3
        Me.col_EF_YD_DESC.Width = 77
        '
        'col_STYLED_PLAN
        '
        Me.col_STYLED_PLAN.Caption = "법령"
        Me.col_STYLED_PLAN.FieldName = "col_STYLED_PLAN"
        Me.col_STYLED_PLAN.MaxWidth = 35
        Me.col_STYLED_PLAN.MinWidth = 35
        Me.col_STYLED_PLAN.Name = "col_STYLED_PLAN"
        Me.col_STYLED_PLAN.Visible = True
        Me.col_STYLED_PLAN.VisibleIndex = 4
        Me.col_STYLED_PLAN.Width = 35
        '
        'col_STYLED_PG
        '
        Me.col_STYLED_PG.Caption = "공포"
        Me.col_STYLED_PG.FieldName = "col_STYLED_PG"
        Me.col_STYLED_PG.MaxWidth = 35
        Me.col_STYLED_PG.MinWidth = 35
        Me.col_STYLED_PG.Name = "col_STYLED_PG"
        Me.col_STYLED_PG.Visible = True
        Me.col_STYLED_PG.VisibleIndex = 5
        Me.col_STYLED_PG.Width = 35
        '
        'col_STYLED_FILE
        '
        Me.col_STYLED_FILE.AppearanceCell.Options.UseTextOptions = True
        Me.col_STYLED_FILE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STYLED_FILE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_STYLED_FILE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STYLED_FILE.Caption = "파일"
        Me.col_STYLED_FILE.FieldName = "col_STYLED_FILE"
        Me.col_STYLED_FILE.MaxWidth = 35
        Me.col_STYLED_FILE.MinWidth = 35
        Me.col_STYLED_FILE.Name = "col_STYLED_FILE"
        Me.col_STYLED_FILE.OptionsColumn.AllowEdit = False
        Me.col_STYLED_FILE.Visible = True
        Me.col_STYLED_FILE.VisibleIndex = 6
        Me.col_STYLED_FILE.Width = 35
        '
        'col_STATUS_DEVIDISION
        '
        Me.col_STATUS_DEVIDISION.AppearanceCell.Options.UseTextOptions = True
        Me.col_STATUS_DEVIDISION.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STATUS_DEVIDISION.AppearanceHeader.Options.UseTextOptions = True
        Me.col_STATUS_DEVIDISION.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STATUS_DEVIDISION.Caption = "표 분리"
        Me.col_STATUS_DEVIDISION.FieldName = "col_STATUS_DEVIDISION"
        Me.col_STATUS_DEVIDISION.MaxWidth = 50
        Me.col_STATUS_DEVIDISION.MinWidth = 50
        Me.col_STATUS_DEVIDISION.Name = "col_STATUS_DEVIDISION"
        Me.col_STATUS_DEVIDISION.OptionsColumn.AllowEdit = False
        Me.col_STATUS_DEVIDISION.Visible = True
        Me.col_STATUS_DEVIDISION.VisibleIndex = 7
        Me.col_STATUS_DEVIDISION.Width = 50
        '
        'col_JOB_DATE
        '
        Me.col_JOB_DATE.AppearanceCell.Options.UseTextOptions = True
        Me.col_JOB_DATE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_JOB_DATE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_JOB_DATE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_JOB_DATE.Caption = "작업일시"
        Me.col_JOB_DATE.FieldName = "col_JOB_DATE"
        Me.col_JOB_DATE.MaxWidth = 120
        Me.col_JOB_DATE.MinWidth = 110
        Me.col_JOB_DATE.Name = "col_JOB_DATE"
        Me.col_JOB_DATE.OptionsColumn.AllowEdit = False
        Me.col_JOB_DATE.Visible = True
        Me.col_JOB_DATE.VisibleIndex = 8
        Me.col_JOB_DATE.Width = 120
        '
        'col_DOWNLOAD_URL
        '
        Me.col_DOWNLOAD_URL.FieldName = "col_DOWNLOAD_URL"
        Me.col_DOWNLOAD_URL.Name = "col_DOWNLOAD_URL"
        '
        'RepositoryItemCheckEdit8
        '
        Me.RepositoryItemCheckEdit8.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit8.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit8.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit8.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit8.AutoHeight = False
        Me.RepositoryItemCheckEdit8.Name = "RepositoryItemCheckEdit8"
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.Appearance.Options.UseFont = True
        Me.RepositoryItemButtonEdit2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemButtonEdit2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemButtonEdit2.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject1.Options.UseFont = True
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "다운로드", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        '
        'RepositoryItemCheckEdit9
        '
        Me.RepositoryItemCheckEdit9.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit9.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit9.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit9.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit9.AutoHeight = False
        Me.RepositoryItemCheckEdit9.Name = "RepositoryItemCheckEdit9"
        '
        'RepositoryItemCheckEdit10
        '
        Me.RepositoryItemCheckEdit10.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit10.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit10.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit10.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit10.AutoHeight = False
        Me.RepositoryItemCheckEdit10.Name = "RepositoryItemCheckEdit10"
        '
        'RepositoryItemCheckEdit11
        '
        Me.RepositoryItemCheckEdit11.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit11.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit11.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit11.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit11.AutoHeight = False
        Me.RepositoryItemCheckEdit11.Name = "RepositoryItemCheckEdit11"
        '
        'RepositoryItemCheckEdit12
        '
        Me.RepositoryItemCheckEdit12.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit12.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit12.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit12.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit12.AutoHeight = False
        Me.RepositoryItemCheckEdit12.Name = "RepositoryItemCheckEdit12"
        '
        'RepositoryItemPictureEdit1
        '
        Me.RepositoryItemPictureEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemPictureEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemPictureEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemPictureEdit1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemPictureEdit1.Name = "RepositoryItemPictureEdit1"
        '
        'RepositoryItemPictureEdit2
        '
        Me.RepositoryItemPictureEdit2.Appearance.Options.UseFont = True
        Me.RepositoryItemPictureEdit2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemPictureEdit2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemPictureEdit2.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemPictureEdit2.Name = "RepositoryItemPictureEdit2"
        '
        'RepositoryItemPictureEdit3
        '
        Me.RepositoryItemPictureEdit3.Appearance.Options.UseFont = True
        Me.RepositoryItemPictureEdit3.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemPictureEdit3.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemPictureEdit3.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemPictureEdit3.Name = "RepositoryItemPictureEdit3"
        '
        'RepositoryItemPictureEdit4
        '
        Me.RepositoryItemPictureEdit4.Appearance.Options.UseFont = True
        Me.RepositoryItemPictureEdit4.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemPictureEdit4.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemPictureEdit4.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemPictureEdit4.Name = "RepositoryItemPictureEdit4"
        '
        'RepositoryItemCheckEdit13
        '
        Me.RepositoryItemCheckEdit13.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit13.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit13.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit13.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit13.AutoHeight = False
        Me.RepositoryItemCheckEdit13.Name = "RepositoryItemCheckEdit13"
        '
        'RepositoryItemCheckEdit14
        '
        Me.RepositoryItemCheckEdit14.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit14.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit14.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit14.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit14.AutoHeight = False
        Me.RepositoryItemCheckEdit14.Name = "RepositoryItemCheckEdit14"
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.gc_styleLawDocList
        Me.GridView2.Name = "GridView2"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 21)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = " 법령종류 "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(268, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 21)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "~"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(475, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 21)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "스타일링"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_searchHistory
        '
        Me.btn_searchHistory.BackgroundImage = CType(resources.GetObject("btn_searchHistory.BackgroundImage"), System.Drawing.Image)
        Me.btn_searchHistory.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_searchHistory.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_searchHistory.Location = New System.Drawing.Point(710, 49)
        Me.btn_searchHistory.Name = "btn_searchHistory"
        Me.btn_searchHistory.Size = New System.Drawing.Size(100, 25)
        Me.btn_searchHistory.TabIndex = 25
        Me.btn_searchHistory.Text = "검색"
        Me.btn_searchHistory.UseVisualStyleBackColor = True
        '
        'dt_toDate
        '
        Me.dt_toDate.EditValue = ""
        Me.dt_toDate.Location = New System.Drawing.Point(312, 51)
        Me.dt_toDate.Name = "dt_toDate"
        Me.dt_toDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_toDate.Properties.Appearance.Options.UseFont = True
        SerializableAppearanceObject2.Options.UseFont = True
        Me.dt_toDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.dt_toDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_toDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_toDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_toDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject3.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.dt_toDate.Size = New System.Drawing.Size(120, 20)
        Me.dt_toDate.StyleController = Me.LayoutControl1
        Me.dt_toDate.TabIndex = 45
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.cb_styledFileExec)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPgExec)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPlanExec)
        Me.LayoutControl1.Controls.Add(Me.cb_useDateTo)
        Me.LayoutControl1.Controls.Add(Me.cb_useDateFrom)
        Me.LayoutControl1.Controls.Add(Me.cb_inYdType)
        Me.LayoutControl1.Controls.Add(Me.lbl_TotalCount)
        Me.LayoutControl1.Controls.Add(Me.cb_styledFile)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPg)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPlan)
        Me.LayoutControl1.Controls.Add(Me.btnTest)
        Me.LayoutControl1.Controls.Add(Me.btn_executeRetry)
        Me.LayoutControl1.Controls.Add(Me.cb_statusDevidision)
        Me.LayoutControl1.Controls.Add(Me.Label2)
        Me.LayoutControl1.Controls.Add(Me.txt_searchLawName)
        Me.LayoutControl1.Controls.Add(Me.Label1)
        Me.LayoutControl1.Controls.Add(Me.cb_LawSubType)
        Me.LayoutControl1.Controls.Add(Me.dt_fromDate)
        Me.LayoutControl1.Controls.Add(Me.dt_toDate)
        Me.LayoutControl1.Controls.Add(Me.btn_searchHistory)
        Me.LayoutControl1.Controls.Add(Me.Label8)
        Me.LayoutControl1.Controls.Add(Me.Label7)
        Me.LayoutControl1.Controls.Add(Me.Label5)
        Me.LayoutControl1.Controls.Add(Me.gc_styleLawDocList)
        Me.LayoutControl1.Controls.Add(Me.Label3)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(641, 240, 799, 706)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(810, 509)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cb_styledFileExec
        '
        Me.cb_styledFileExec.Checked = True
        Me.cb_styledFileExec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledFileExec.Location = New System.Drawing.Point(578, 475)
        Me.cb_styledFileExec.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledFileExec.Name = "cb_styledFileExec"
        Me.cb_styledFileExec.Size = New System.Drawing.Size(81, 20)
        Me.cb_styledFileExec.TabIndex = 95
        Me.cb_styledFileExec.Text = "파일"
        Me.cb_styledFileExec.UseVisualStyleBackColor = True
        '
        'cb_styledPgExec
        '
        Me.cb_styledPgExec.Checked = True
        Me.cb_styledPgExec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledPgExec.Location = New System.Drawing.Point(486, 475)
        Me.cb_styledPgExec.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPgExec.Name = "cb_styledPgExec"
        Me.cb_styledPgExec.Size = New System.Drawing.Size(88, 20)
        Me.cb_styledPgExec.TabIndex = 94
        Me.cb_styledPgExec.Text = "공포"
        Me.cb_styledPgExec.UseVisualStyleBackColor = True
        '
        'cb_styledPlanExec
        '
        Me.cb_styledPlanExec.Checked = True
        Me.cb_styledPlanExec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledPlanExec.Location = New System.Drawing.Point(395, 475)
        Me.cb_styledPlanExec.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPlanExec.Name = "cb_styledPlanExec"
        Me.cb_styledPlanExec.Size = New System.Drawing.Size(87, 20)
        Me.cb_styledPlanExec.TabIndex = 93
        Me.cb_styledPlanExec.Text = "법령"
        Me.cb_styledPlanExec.UseVisualStyleBackColor = True
        '
        'cb_useDateTo
        '
        Me.cb_useDateTo.Location = New System.Drawing.Point(288, 51)
        Me.cb_useDateTo.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_useDateTo.Name = "cb_useDateTo"
        Me.cb_useDateTo.Size = New System.Drawing.Size(20, 20)
        Me.cb_useDateTo.TabIndex = 92
        Me.cb_useDateTo.UseVisualStyleBackColor = True
        '
        'cb_useDateFrom
        '
        Me.cb_useDateFrom.Location = New System.Drawing.Point(122, 51)
        Me.cb_useDateFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_useDateFrom.Name = "cb_useDateFrom"
        Me.cb_useDateFrom.Size = New System.Drawing.Size(20, 20)
        Me.cb_useDateFrom.TabIndex = 91
        Me.cb_useDateFrom.UseVisualStyleBackColor = True
        '
        'cb_inYdType
        '
        Me.cb_inYdType.Location = New System.Drawing.Point(2, 51)
        Me.cb_inYdType.Name = "cb_inYdType"
        Me.cb_inYdType.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cb_inYdType.Properties.Appearance.Options.UseBackColor = True
        SerializableAppearanceObject4.Options.UseFont = True
        Me.cb_inYdType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.cb_inYdType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_inYdType.Size = New System.Drawing.Size(116, 21)
        Me.cb_inYdType.StyleController = Me.LayoutControl1
        Me.cb_inYdType.TabIndex = 90
        '
        'lbl_TotalCount
        '
        Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_TotalCount.Location = New System.Drawing.Point(82, 475)
        Me.lbl_TotalCount.Name = "lbl_TotalCount"
        Me.lbl_TotalCount.Size = New System.Drawing.Size(309, 32)
        Me.lbl_TotalCount.TabIndex = 89
        Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_styledFile
        '
        Me.cb_styledFile.Location = New System.Drawing.Point(688, 26)
        Me.cb_styledFile.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledFile.Name = "cb_styledFile"
        Me.cb_styledFile.Size = New System.Drawing.Size(120, 20)
        Me.cb_styledFile.TabIndex = 53
        Me.cb_styledFile.Text = "파일"
        Me.cb_styledFile.UseVisualStyleBackColor = True
        '
        'cb_styledPg
        '
        Me.cb_styledPg.Location = New System.Drawing.Point(622, 26)
        Me.cb_styledPg.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPg.Name = "cb_styledPg"
        Me.cb_styledPg.Size = New System.Drawing.Size(62, 21)
        Me.cb_styledPg.TabIndex = 22
        Me.cb_styledPg.Text = "공포"
        Me.cb_styledPg.UseVisualStyleBackColor = True
        '
        'cb_styledPlan
        '
        Me.cb_styledPlan.Location = New System.Drawing.Point(550, 26)
        Me.cb_styledPlan.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPlan.Name = "cb_styledPlan"
        Me.cb_styledPlan.Size = New System.Drawing.Size(68, 21)
        Me.cb_styledPlan.TabIndex = 21
        Me.cb_styledPlan.Text = "법령"
        Me.cb_styledPlan.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.BackgroundImage = CType(resources.GetObject("btnTest.BackgroundImage"), System.Drawing.Image)
        Me.btnTest.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTest.Location = New System.Drawing.Point(2, 475)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(76, 32)
        Me.btnTest.TabIndex = 52
        Me.btnTest.Text = "연관"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'btn_executeRetry
        '
        Me.btn_executeRetry.BackgroundImage = CType(resources.GetObject("btn_executeRetry.BackgroundImage"), System.Drawing.Image)
        Me.btn_executeRetry.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_executeRetry.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_executeRetry.Location = New System.Drawing.Point(663, 475)
        Me.btn_executeRetry.Name = "btn_executeRetry"
        Me.btn_executeRetry.Size = New System.Drawing.Size(145, 32)
        Me.btn_executeRetry.TabIndex = 52
        Me.btn_executeRetry.Text = "▶ 스타일링 및 표 분리"
        Me.btn_executeRetry.UseVisualStyleBackColor = True
        '
        'cb_statusDevidision
        '
        Me.cb_statusDevidision.Location = New System.Drawing.Point(568, 51)
        Me.cb_statusDevidision.Name = "cb_statusDevidision"
        SerializableAppearanceObject5.Options.UseFont = True
        Me.cb_statusDevidision.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.cb_statusDevidision.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_statusDevidision.Size = New System.Drawing.Size(140, 21)
        Me.cb_statusDevidision.StyleController = Me.LayoutControl1
        Me.cb_statusDevidision.TabIndex = 51
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(493, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 21)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "개체분리"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_searchLawName
        '
        Me.txt_searchLawName.ImeMode = System.Windows.Forms.ImeMode.HangulFull
        Me.txt_searchLawName.Location = New System.Drawing.Point(276, 26)
        Me.txt_searchLawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchLawName.Name = "txt_searchLawName"
        Me.txt_searchLawName.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchLawName.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchLawName.Size = New System.Drawing.Size(195, 21)
        Me.txt_searchLawName.StyleController = Me.LayoutControl1
        Me.txt_searchLawName.TabIndex = 49
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(201, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 21)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = " 법령명"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_LawSubType
        '
        Me.cb_LawSubType.Location = New System.Drawing.Point(77, 26)
        Me.cb_LawSubType.Name = "cb_LawSubType"
        SerializableAppearanceObject6.Options.UseFont = True
        Me.cb_LawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
        Me.cb_LawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_LawSubType.Size = New System.Drawing.Size(120, 21)
        Me.cb_LawSubType.StyleController = Me.LayoutControl1
        Me.cb_LawSubType.TabIndex = 47
        '
        'dt_fromDate
        '
        Me.dt_fromDate.EditValue = ""
        Me.dt_fromDate.Location = New System.Drawing.Point(144, 51)
        Me.dt_fromDate.Name = "dt_fromDate"
        SerializableAppearanceObject7.Options.UseFont = True
        Me.dt_fromDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject7, "", Nothing, Nothing, True)})
        Me.dt_fromDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_fromDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_fromDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_fromDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject8.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject8, "", Nothing, Nothing, True)})
        Me.dt_fromDate.Size = New System.Drawing.Size(120, 21)
        Me.dt_fromDate.StyleController = Me.LayoutControl1
        Me.dt_fromDate.TabIndex = 46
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
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem7, Me.LayoutControlItem9, Me.LayoutControlItem16, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem15, Me.LayoutControlItem10, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem3, Me.LayoutControlItem13, Me.LayoutControlItem12, Me.LayoutControlItem8, Me.LayoutControlItem14, Me.LayoutControlItem17, Me.LayoutControlItem19, Me.LayoutControlItem18, Me.LayoutControlItem20, Me.lo_inYdType, Me.LayoutControlItem6, Me.LayoutControlItem21, Me.LayoutControlItem24, Me.LayoutControlItem25, Me.LayoutControlItem23, Me.LayoutControlItem26})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(810, 509)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.Label3
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(810, 24)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.gc_styleLawDocList
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 74)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(810, 399)
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.Control = Me.Label5
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem16.Control = Me.Label8
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(473, 24)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.Label1
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(199, 24)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.txt_searchLawName
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(274, 24)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(199, 25)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem15.Control = Me.Label7
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(266, 49)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(20, 25)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(20, 25)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(20, 25)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.dt_toDate
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(310, 49)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.Label2
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(491, 49)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(75, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.cb_statusDevidision
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(566, 49)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(144, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(144, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(144, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(434, 49)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(0, 25)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(57, 25)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_LawSubType
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(75, 24)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.dt_fromDate
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(142, 49)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.btn_executeRetry
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(661, 473)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(149, 36)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(149, 36)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(149, 36)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.cb_styledPlan
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(548, 24)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(72, 25)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.cb_styledPg
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(620, 24)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(66, 25)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.cb_styledFile
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(686, 24)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(124, 25)
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem18.Control = Me.btn_searchHistory
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(710, 49)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem18.Size = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.lbl_TotalCount
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(80, 473)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(313, 36)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'lo_inYdType
        '
        Me.lo_inYdType.Control = Me.cb_inYdType
        Me.lo_inYdType.CustomizationFormText = "cb_inYdType"
        Me.lo_inYdType.Location = New System.Drawing.Point(0, 49)
        Me.lo_inYdType.MaxSize = New System.Drawing.Size(120, 0)
        Me.lo_inYdType.MinSize = New System.Drawing.Size(120, 25)
        Me.lo_inYdType.Name = "lo_inYdType"
        Me.lo_inYdType.Size = New System.Drawing.Size(120, 25)
        Me.lo_inYdType.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lo_inYdType.Text = "lo_inYdType"
        Me.lo_inYdType.TextSize = New System.Drawing.Size(0, 0)
        Me.lo_inYdType.TextToControlDistance = 0
        Me.lo_inYdType.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.cb_useDateFrom
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(120, 49)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 0, 2, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(22, 25)
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.cb_useDateTo
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(286, 49)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(24, 25)
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.cb_styledPgExec
        Me.LayoutControlItem24.CustomizationFormText = "LayoutControlItem24"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(484, 473)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(92, 36)
        Me.LayoutControlItem24.Text = "LayoutControlItem24"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem24.TextToControlDistance = 0
        Me.LayoutControlItem24.TextVisible = False
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.cb_styledPlanExec
        Me.LayoutControlItem25.CustomizationFormText = "LayoutControlItem25"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(393, 473)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(91, 36)
        Me.LayoutControlItem25.Text = "LayoutControlItem25"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem25.TextToControlDistance = 0
        Me.LayoutControlItem25.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.cb_styledFileExec
        Me.LayoutControlItem23.CustomizationFormText = "LayoutControlItem23"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(576, 473)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(85, 36)
        Me.LayoutControlItem23.Text = "LayoutControlItem23"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.btnTest
        Me.LayoutControlItem26.CustomizationFormText = "LayoutControlItem26"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(0, 473)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(80, 36)
        Me.LayoutControlItem26.Text = "LayoutControlItem26"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextToControlDistance = 0
        Me.LayoutControlItem26.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(735, 24)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(392, 49)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 25)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(99, 25)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(392, 49)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(0, 25)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(99, 25)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cb_useDateFrom
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(130, 49)
        Me.LayoutControlItem11.Name = "LayoutControlItem6"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(24, 25)
        Me.LayoutControlItem11.Text = "LayoutControlItem6"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.cb_styledPlan
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(247, 90)
        Me.LayoutControlItem22.MaxSize = New System.Drawing.Size(104, 25)
        Me.LayoutControlItem22.MinSize = New System.Drawing.Size(104, 25)
        Me.LayoutControlItem22.Name = "LayoutControlItem21"
        Me.LayoutControlItem22.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem22.Size = New System.Drawing.Size(104, 25)
        Me.LayoutControlItem22.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem22.Text = "LayoutControlItem21"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'uJobCreateStyleHwp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "uJobCreateStyleHwp"
        Me.Size = New System.Drawing.Size(810, 509)
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_styleLawDocList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_styleLawDocList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_toDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_toDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cb_inYdType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_statusDevidision.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_fromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_fromDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_inYdType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
