Partial Class uScheduleList
    Inherits System.Windows.Forms.UserControl

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uScheduleList))
        Dim GridLevelNode7 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim GridLevelNode8 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject13 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cb_updateFromDate = New System.Windows.Forms.CheckBox()
        Me.dt_updateFromDate = New DevExpress.XtraEditors.DateEdit()
        Me.cb_styledFile = New System.Windows.Forms.CheckBox()
        Me.cb_styledPg = New System.Windows.Forms.CheckBox()
        Me.cb_styledPlan = New System.Windows.Forms.CheckBox()
        Me.lbl_statusDesc = New DevExpress.XtraEditors.LabelControl()
        Me.cb_status = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_commandJobList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.dt_fromDate = New DevExpress.XtraEditors.DateEdit()
        Me.dt_toDate = New DevExpress.XtraEditors.DateEdit()
        Me.btn_searchHistory = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gc_executeHistory = New DevExpress.XtraGrid.GridControl()
        Me.gv_executeHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SEQ = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DJOB_COMMAND_TYPE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DCOMMAND_DESC = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DPLAN_SCHEDULE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DSTART_DATE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DEND_DATE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DSTATUS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DJOB_REQUEST_CODE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemCheckEdit9 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit10 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit11 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit12 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RepositoryItemPictureEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RepositoryItemPictureEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RepositoryItemPictureEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RepositoryItemCheckEdit13 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit14 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.lbl_executeHistoryCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_executeJob = New System.Windows.Forms.Button()
        Me.gc_scheduleList = New DevExpress.XtraGrid.GridControl()
        Me.gv_scheduleList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_JOB_COMMAND_TYPE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_COMMAND_DESC = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_PLAN_SCHEDULE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_NEXT_EXECUTE_DATE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_LAST_EXECUTE_DATE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_STATUS_DESC = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_USE_YN = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_STATUS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RItemDown = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RItemDel = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RItemMove = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RItemRev = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.RepositoryItemCheckEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_execLawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.cb_lawSubType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lbl_scheduleListCount = New System.Windows.Forms.Label()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.dt_updateFromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_updateFromDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_status.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_commandJobList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_fromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_fromDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_toDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_toDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_executeHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_executeHistory, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.gc_scheduleList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_scheduleList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RItemDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RItemDel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RItemMove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RItemRev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_execLawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_lawSubType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.cb_updateFromDate)
        Me.LayoutControl1.Controls.Add(Me.dt_updateFromDate)
        Me.LayoutControl1.Controls.Add(Me.cb_styledFile)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPg)
        Me.LayoutControl1.Controls.Add(Me.cb_styledPlan)
        Me.LayoutControl1.Controls.Add(Me.lbl_statusDesc)
        Me.LayoutControl1.Controls.Add(Me.cb_status)
        Me.LayoutControl1.Controls.Add(Me.cb_commandJobList)
        Me.LayoutControl1.Controls.Add(Me.dt_fromDate)
        Me.LayoutControl1.Controls.Add(Me.dt_toDate)
        Me.LayoutControl1.Controls.Add(Me.btn_searchHistory)
        Me.LayoutControl1.Controls.Add(Me.Label8)
        Me.LayoutControl1.Controls.Add(Me.Label7)
        Me.LayoutControl1.Controls.Add(Me.Label6)
        Me.LayoutControl1.Controls.Add(Me.Label5)
        Me.LayoutControl1.Controls.Add(Me.gc_executeHistory)
        Me.LayoutControl1.Controls.Add(Me.lbl_executeHistoryCount)
        Me.LayoutControl1.Controls.Add(Me.Label3)
        Me.LayoutControl1.Controls.Add(Me.btn_executeJob)
        Me.LayoutControl1.Controls.Add(Me.gc_scheduleList)
        Me.LayoutControl1.Controls.Add(Me.Label1)
        Me.LayoutControl1.Controls.Add(Me.cb_execLawSubType)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(990, 241, 799, 706)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(813, 515)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cb_updateFromDate
        '
        Me.cb_updateFromDate.Location = New System.Drawing.Point(41, 81)
        Me.cb_updateFromDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_updateFromDate.Name = "cb_updateFromDate"
        Me.cb_updateFromDate.Size = New System.Drawing.Size(70, 28)
        Me.cb_updateFromDate.TabIndex = 58
        Me.cb_updateFromDate.Text = "재작업"
        Me.cb_updateFromDate.UseVisualStyleBackColor = True
        '
        'dt_updateFromDate
        '
        Me.dt_updateFromDate.EditValue = ""
        Me.dt_updateFromDate.Location = New System.Drawing.Point(111, 81)
        Me.dt_updateFromDate.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.dt_updateFromDate.Name = "dt_updateFromDate"
        Me.dt_updateFromDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_updateFromDate.Properties.Appearance.Options.UseFont = True
        SerializableAppearanceObject7.Options.UseFont = True
        Me.dt_updateFromDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject7, "", Nothing, Nothing, True)})
        Me.dt_updateFromDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_updateFromDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_updateFromDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_updateFromDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_updateFromDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_updateFromDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_updateFromDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject8.Options.UseFont = True
        Me.dt_updateFromDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject8, "", Nothing, Nothing, True)})
        Me.dt_updateFromDate.Size = New System.Drawing.Size(102, 20)
        Me.dt_updateFromDate.StyleController = Me.LayoutControl1
        Me.dt_updateFromDate.TabIndex = 57
        '
        'cb_styledFile
        '
        Me.cb_styledFile.Checked = True
        Me.cb_styledFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledFile.Location = New System.Drawing.Point(489, 81)
        Me.cb_styledFile.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledFile.Name = "cb_styledFile"
        Me.cb_styledFile.Size = New System.Drawing.Size(70, 25)
        Me.cb_styledFile.TabIndex = 56
        Me.cb_styledFile.Text = "파일"
        Me.cb_styledFile.UseVisualStyleBackColor = True
        '
        'cb_styledPg
        '
        Me.cb_styledPg.Checked = True
        Me.cb_styledPg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledPg.Location = New System.Drawing.Point(419, 81)
        Me.cb_styledPg.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPg.Name = "cb_styledPg"
        Me.cb_styledPg.Size = New System.Drawing.Size(70, 25)
        Me.cb_styledPg.TabIndex = 55
        Me.cb_styledPg.Text = "공포"
        Me.cb_styledPg.UseVisualStyleBackColor = True
        '
        'cb_styledPlan
        '
        Me.cb_styledPlan.Checked = True
        Me.cb_styledPlan.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_styledPlan.Location = New System.Drawing.Point(349, 81)
        Me.cb_styledPlan.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_styledPlan.Name = "cb_styledPlan"
        Me.cb_styledPlan.Size = New System.Drawing.Size(70, 25)
        Me.cb_styledPlan.TabIndex = 54
        Me.cb_styledPlan.Text = "법령"
        Me.cb_styledPlan.UseVisualStyleBackColor = True
        '
        'lbl_statusDesc
        '
        Me.lbl_statusDesc.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbl_statusDesc.Location = New System.Drawing.Point(309, 109)
        Me.lbl_statusDesc.Name = "lbl_statusDesc"
        Me.lbl_statusDesc.Size = New System.Drawing.Size(504, 24)
        Me.lbl_statusDesc.StyleController = Me.LayoutControl1
        Me.lbl_statusDesc.TabIndex = 48
        '
        'cb_status
        '
        Me.cb_status.Location = New System.Drawing.Point(637, 133)
        Me.cb_status.Name = "cb_status"
        Me.cb_status.Properties.Appearance.Options.UseFont = True
        Me.cb_status.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_status.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_status.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_status.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_status.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cb_status.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_status.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_status.Size = New System.Drawing.Size(106, 25)
        Me.cb_status.StyleController = Me.LayoutControl1
        Me.cb_status.TabIndex = 47
        '
        'cb_commandJobList
        '
        Me.cb_commandJobList.Location = New System.Drawing.Point(61, 133)
        Me.cb_commandJobList.Name = "cb_commandJobList"
        Me.cb_commandJobList.Properties.Appearance.Options.UseFont = True
        Me.cb_commandJobList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_commandJobList.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_commandJobList.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_commandJobList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_commandJobList.Properties.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.cb_commandJobList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.cb_commandJobList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_commandJobList.Size = New System.Drawing.Size(208, 25)
        Me.cb_commandJobList.StyleController = Me.LayoutControl1
        Me.cb_commandJobList.TabIndex = 47
        '
        'dt_fromDate
        '
        Me.dt_fromDate.EditValue = ""
        Me.dt_fromDate.Location = New System.Drawing.Point(346, 133)
        Me.dt_fromDate.Name = "dt_fromDate"
        Me.dt_fromDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_fromDate.Properties.Appearance.Options.UseFont = True
        SerializableAppearanceObject5.Options.UseFont = True
        Me.dt_fromDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.dt_fromDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_fromDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_fromDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_fromDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject6.Options.UseFont = True
        Me.dt_fromDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
        Me.dt_fromDate.Size = New System.Drawing.Size(99, 20)
        Me.dt_fromDate.StyleController = Me.LayoutControl1
        Me.dt_fromDate.TabIndex = 46
        '
        'dt_toDate
        '
        Me.dt_toDate.EditValue = ""
        Me.dt_toDate.Location = New System.Drawing.Point(469, 133)
        Me.dt_toDate.Name = "dt_toDate"
        Me.dt_toDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_toDate.Properties.Appearance.Options.UseFont = True
        SerializableAppearanceObject3.Options.UseFont = True
        Me.dt_toDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.dt_toDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_toDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_toDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_toDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject4.Options.UseFont = True
        Me.dt_toDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.dt_toDate.Size = New System.Drawing.Size(93, 20)
        Me.dt_toDate.StyleController = Me.LayoutControl1
        Me.dt_toDate.TabIndex = 45
        '
        'btn_searchHistory
        '
        Me.btn_searchHistory.BackgroundImage = CType(resources.GetObject("btn_searchHistory.BackgroundImage"), System.Drawing.Image)
        Me.btn_searchHistory.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_searchHistory.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_searchHistory.Location = New System.Drawing.Point(769, 133)
        Me.btn_searchHistory.Name = "btn_searchHistory"
        Me.btn_searchHistory.Size = New System.Drawing.Size(44, 25)
        Me.btn_searchHistory.TabIndex = 25
        Me.btn_searchHistory.Text = "검색"
        Me.btn_searchHistory.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(564, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 21)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "처리상태"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(447, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 21)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "~"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(271, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 21)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "진행일시"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 21)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = " 종류 "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gc_executeHistory
        '
        Me.gc_executeHistory.EmbeddedNavigator.Appearance.Options.UseFont = True
        GridLevelNode7.RelationName = "Level1"
        Me.gc_executeHistory.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode7})
        Me.gc_executeHistory.Location = New System.Drawing.Point(2, 160)
        Me.gc_executeHistory.MainView = Me.gv_executeHistory
        Me.gc_executeHistory.Name = "gc_executeHistory"
        Me.gc_executeHistory.Padding = New System.Windows.Forms.Padding(1)
        Me.gc_executeHistory.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit8, Me.RepositoryItemButtonEdit2, Me.RepositoryItemCheckEdit9, Me.RepositoryItemCheckEdit10, Me.RepositoryItemCheckEdit11, Me.RepositoryItemCheckEdit12, Me.RepositoryItemPictureEdit1, Me.RepositoryItemPictureEdit2, Me.RepositoryItemPictureEdit3, Me.RepositoryItemPictureEdit4, Me.RepositoryItemCheckEdit13, Me.RepositoryItemCheckEdit14})
        Me.gc_executeHistory.Size = New System.Drawing.Size(809, 353)
        Me.gc_executeHistory.TabIndex = 24
        Me.gc_executeHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_executeHistory})
        '
        'gv_executeHistory
        '
        Me.gv_executeHistory.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.SEQ, Me.col_DJOB_COMMAND_TYPE, Me.col_DCOMMAND_DESC, Me.col_DPLAN_SCHEDULE, Me.col_DSTART_DATE, Me.col_DEND_DATE, Me.col_DSTATUS, Me.col_DJOB_REQUEST_CODE})
        Me.gv_executeHistory.GridControl = Me.gc_executeHistory
        Me.gv_executeHistory.Name = "gv_executeHistory"
        Me.gv_executeHistory.OptionsView.ShowGroupPanel = False
        Me.gv_executeHistory.OptionsView.ShowIndicator = False
        '
        'SEQ
        '
        Me.SEQ.AppearanceCell.Options.UseTextOptions = True
        Me.SEQ.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.SEQ.AppearanceHeader.Options.UseTextOptions = True
        Me.SEQ.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.SEQ.Caption = "번호"
        Me.SEQ.FieldName = "SEQ"
        Me.SEQ.MaxWidth = 60
        Me.SEQ.MinWidth = 40
        Me.SEQ.Name = "SEQ"
        Me.SEQ.OptionsColumn.AllowEdit = False
        Me.SEQ.Visible = True
        Me.SEQ.VisibleIndex = 0
        Me.SEQ.Width = 60
        '
        'col_DJOB_COMMAND_TYPE
        '
        Me.col_DJOB_COMMAND_TYPE.Caption = "Command"
        Me.col_DJOB_COMMAND_TYPE.FieldName = "col_DJOB_COMMAND_TYPE"
        Me.col_DJOB_COMMAND_TYPE.Name = "col_DJOB_COMMAND_TYPE"
        Me.col_DJOB_COMMAND_TYPE.OptionsColumn.AllowEdit = False
        '
        'col_DCOMMAND_DESC
        '
        Me.col_DCOMMAND_DESC.AppearanceCell.Options.UseFont = True
        Me.col_DCOMMAND_DESC.AppearanceHeader.Options.UseFont = True
        Me.col_DCOMMAND_DESC.AppearanceHeader.Options.UseTextOptions = True
        Me.col_DCOMMAND_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DCOMMAND_DESC.Caption = "배치명"
        Me.col_DCOMMAND_DESC.FieldName = "col_DCOMMAND_DESC"
        Me.col_DCOMMAND_DESC.MinWidth = 120
        Me.col_DCOMMAND_DESC.Name = "col_DCOMMAND_DESC"
        Me.col_DCOMMAND_DESC.OptionsColumn.AllowEdit = False
        Me.col_DCOMMAND_DESC.Visible = True
        Me.col_DCOMMAND_DESC.VisibleIndex = 1
        Me.col_DCOMMAND_DESC.Width = 441
        '
        'col_DPLAN_SCHEDULE
        '
        Me.col_DPLAN_SCHEDULE.AppearanceCell.Options.UseFont = True
        Me.col_DPLAN_SCHEDULE.AppearanceHeader.Options.UseFont = True
        Me.col_DPLAN_SCHEDULE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_DPLAN_SCHEDULE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DPLAN_SCHEDULE.Caption = "실행계획"
        Me.col_DPLAN_SCHEDULE.FieldName = "col_DPLAN_SCHEDULE"
        Me.col_DPLAN_SCHEDULE.MaxWidth = 150
        Me.col_DPLAN_SCHEDULE.MinWidth = 100
        Me.col_DPLAN_SCHEDULE.Name = "col_DPLAN_SCHEDULE"
        Me.col_DPLAN_SCHEDULE.OptionsColumn.AllowEdit = False
        Me.col_DPLAN_SCHEDULE.Visible = True
        Me.col_DPLAN_SCHEDULE.VisibleIndex = 2
        Me.col_DPLAN_SCHEDULE.Width = 100
        '
        'col_DSTART_DATE
        '
        Me.col_DSTART_DATE.AppearanceCell.Options.UseTextOptions = True
        Me.col_DSTART_DATE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DSTART_DATE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_DSTART_DATE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DSTART_DATE.Caption = "시작일시"
        Me.col_DSTART_DATE.FieldName = "col_DSTART_DATE"
        Me.col_DSTART_DATE.MaxWidth = 120
        Me.col_DSTART_DATE.MinWidth = 110
        Me.col_DSTART_DATE.Name = "col_DSTART_DATE"
        Me.col_DSTART_DATE.OptionsColumn.AllowEdit = False
        Me.col_DSTART_DATE.Visible = True
        Me.col_DSTART_DATE.VisibleIndex = 3
        Me.col_DSTART_DATE.Width = 110
        '
        'col_DEND_DATE
        '
        Me.col_DEND_DATE.AppearanceCell.Options.UseTextOptions = True
        Me.col_DEND_DATE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DEND_DATE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_DEND_DATE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DEND_DATE.Caption = "작업일시"
        Me.col_DEND_DATE.FieldName = "col_DEND_DATE"
        Me.col_DEND_DATE.MaxWidth = 120
        Me.col_DEND_DATE.MinWidth = 110
        Me.col_DEND_DATE.Name = "col_DEND_DATE"
        Me.col_DEND_DATE.OptionsColumn.AllowEdit = False
        Me.col_DEND_DATE.Visible = True
        Me.col_DEND_DATE.VisibleIndex = 4
        Me.col_DEND_DATE.Width = 110
        '
        'col_DSTATUS
        '
        Me.col_DSTATUS.AppearanceCell.Options.UseTextOptions = True
        Me.col_DSTATUS.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DSTATUS.AppearanceHeader.Options.UseTextOptions = True
        Me.col_DSTATUS.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_DSTATUS.Caption = "처리상태"
        Me.col_DSTATUS.FieldName = "col_DSTATUS"
        Me.col_DSTATUS.MaxWidth = 100
        Me.col_DSTATUS.MinWidth = 60
        Me.col_DSTATUS.Name = "col_DSTATUS"
        Me.col_DSTATUS.OptionsColumn.AllowEdit = False
        Me.col_DSTATUS.Visible = True
        Me.col_DSTATUS.VisibleIndex = 5
        Me.col_DSTATUS.Width = 80
        '
        'col_DJOB_REQUEST_CODE
        '
        Me.col_DJOB_REQUEST_CODE.Caption = "실행번호"
        Me.col_DJOB_REQUEST_CODE.FieldName = "col_DJOB_REQUEST_CODE"
        Me.col_DJOB_REQUEST_CODE.Name = "col_DJOB_REQUEST_CODE"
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
        SerializableAppearanceObject9.Options.UseFont = True
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "다운로드", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject9, "", Nothing, Nothing, True)})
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
        'lbl_executeHistoryCount
        '
        Me.lbl_executeHistoryCount.Location = New System.Drawing.Point(2, 83)
        Me.lbl_executeHistoryCount.Name = "lbl_executeHistoryCount"
        Me.lbl_executeHistoryCount.Size = New System.Drawing.Size(37, 24)
        Me.lbl_executeHistoryCount.TabIndex = 25
        Me.lbl_executeHistoryCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(2, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(305, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "  스케줄러 실행 이력"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_executeJob
        '
        Me.btn_executeJob.BackgroundImage = CType(resources.GetObject("btn_executeJob.BackgroundImage"), System.Drawing.Image)
        Me.btn_executeJob.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_executeJob.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_executeJob.Location = New System.Drawing.Point(719, 81)
        Me.btn_executeJob.Name = "btn_executeJob"
        Me.btn_executeJob.Size = New System.Drawing.Size(94, 24)
        Me.btn_executeJob.TabIndex = 24
        Me.btn_executeJob.Text = "지금실행"
        Me.btn_executeJob.UseVisualStyleBackColor = True
        '
        'gc_scheduleList
        '
        Me.gc_scheduleList.EmbeddedNavigator.Appearance.Options.UseFont = True
        GridLevelNode8.RelationName = "Level1"
        Me.gc_scheduleList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode8})
        Me.gc_scheduleList.Location = New System.Drawing.Point(2, 26)
        Me.gc_scheduleList.MainView = Me.gv_scheduleList
        Me.gc_scheduleList.Name = "gc_scheduleList"
        Me.gc_scheduleList.Padding = New System.Windows.Forms.Padding(1)
        Me.gc_scheduleList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemCheckEdit5, Me.RItemDown, Me.RItemDel, Me.RItemMove, Me.RItemRev, Me.RepositoryItemCheckEdit6, Me.RepositoryItemCheckEdit7})
        Me.gc_scheduleList.Size = New System.Drawing.Size(809, 53)
        Me.gc_scheduleList.TabIndex = 23
        Me.gc_scheduleList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_scheduleList})
        '
        'gv_scheduleList
        '
        Me.gv_scheduleList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_JOB_COMMAND_TYPE, Me.col_COMMAND_DESC, Me.col_PLAN_SCHEDULE, Me.col_NEXT_EXECUTE_DATE, Me.col_LAST_EXECUTE_DATE, Me.col_STATUS_DESC, Me.col_USE_YN, Me.col_STATUS})
        Me.gv_scheduleList.GridControl = Me.gc_scheduleList
        Me.gv_scheduleList.Name = "gv_scheduleList"
        Me.gv_scheduleList.OptionsView.ShowGroupPanel = False
        Me.gv_scheduleList.OptionsView.ShowIndicator = False
        '
        'col_JOB_COMMAND_TYPE
        '
        Me.col_JOB_COMMAND_TYPE.Caption = "command"
        Me.col_JOB_COMMAND_TYPE.FieldName = "col_JOB_COMMAND_TYPE"
        Me.col_JOB_COMMAND_TYPE.Name = "col_JOB_COMMAND_TYPE"
        '
        'col_COMMAND_DESC
        '
        Me.col_COMMAND_DESC.AppearanceHeader.Options.UseTextOptions = True
        Me.col_COMMAND_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_COMMAND_DESC.Caption = "배치명"
        Me.col_COMMAND_DESC.FieldName = "col_COMMAND_DESC"
        Me.col_COMMAND_DESC.MinWidth = 120
        Me.col_COMMAND_DESC.Name = "col_COMMAND_DESC"
        Me.col_COMMAND_DESC.OptionsColumn.AllowEdit = False
        Me.col_COMMAND_DESC.Visible = True
        Me.col_COMMAND_DESC.VisibleIndex = 0
        Me.col_COMMAND_DESC.Width = 470
        '
        'col_PLAN_SCHEDULE
        '
        Me.col_PLAN_SCHEDULE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_PLAN_SCHEDULE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_PLAN_SCHEDULE.Caption = "실행계획"
        Me.col_PLAN_SCHEDULE.FieldName = "col_PLAN_SCHEDULE"
        Me.col_PLAN_SCHEDULE.MaxWidth = 150
        Me.col_PLAN_SCHEDULE.MinWidth = 100
        Me.col_PLAN_SCHEDULE.Name = "col_PLAN_SCHEDULE"
        Me.col_PLAN_SCHEDULE.OptionsColumn.AllowEdit = False
        Me.col_PLAN_SCHEDULE.Visible = True
        Me.col_PLAN_SCHEDULE.VisibleIndex = 1
        Me.col_PLAN_SCHEDULE.Width = 100
        '
        'col_NEXT_EXECUTE_DATE
        '
        Me.col_NEXT_EXECUTE_DATE.AppearanceCell.Options.UseTextOptions = True
        Me.col_NEXT_EXECUTE_DATE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_NEXT_EXECUTE_DATE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_NEXT_EXECUTE_DATE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_NEXT_EXECUTE_DATE.Caption = "다음 시행일시"
        Me.col_NEXT_EXECUTE_DATE.FieldName = "col_NEXT_EXECUTE_DATE"
        Me.col_NEXT_EXECUTE_DATE.MaxWidth = 120
        Me.col_NEXT_EXECUTE_DATE.MinWidth = 100
        Me.col_NEXT_EXECUTE_DATE.Name = "col_NEXT_EXECUTE_DATE"
        Me.col_NEXT_EXECUTE_DATE.OptionsColumn.AllowEdit = False
        Me.col_NEXT_EXECUTE_DATE.Visible = True
        Me.col_NEXT_EXECUTE_DATE.VisibleIndex = 2
        Me.col_NEXT_EXECUTE_DATE.Width = 100
        '
        'col_LAST_EXECUTE_DATE
        '
        Me.col_LAST_EXECUTE_DATE.AppearanceCell.Options.UseTextOptions = True
        Me.col_LAST_EXECUTE_DATE.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_LAST_EXECUTE_DATE.AppearanceHeader.Options.UseTextOptions = True
        Me.col_LAST_EXECUTE_DATE.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_LAST_EXECUTE_DATE.Caption = "최종 시행일시"
        Me.col_LAST_EXECUTE_DATE.FieldName = "col_LAST_EXECUTE_DATE"
        Me.col_LAST_EXECUTE_DATE.MaxWidth = 120
        Me.col_LAST_EXECUTE_DATE.MinWidth = 100
        Me.col_LAST_EXECUTE_DATE.Name = "col_LAST_EXECUTE_DATE"
        Me.col_LAST_EXECUTE_DATE.OptionsColumn.AllowEdit = False
        Me.col_LAST_EXECUTE_DATE.Visible = True
        Me.col_LAST_EXECUTE_DATE.VisibleIndex = 3
        Me.col_LAST_EXECUTE_DATE.Width = 100
        '
        'col_STATUS_DESC
        '
        Me.col_STATUS_DESC.AppearanceCell.Options.UseFont = True
        Me.col_STATUS_DESC.AppearanceCell.Options.UseTextOptions = True
        Me.col_STATUS_DESC.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STATUS_DESC.AppearanceHeader.Options.UseFont = True
        Me.col_STATUS_DESC.AppearanceHeader.Options.UseTextOptions = True
        Me.col_STATUS_DESC.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_STATUS_DESC.Caption = "상태"
        Me.col_STATUS_DESC.FieldName = "col_STATUS_DESC"
        Me.col_STATUS_DESC.MaxWidth = 60
        Me.col_STATUS_DESC.MinWidth = 60
        Me.col_STATUS_DESC.Name = "col_STATUS_DESC"
        Me.col_STATUS_DESC.OptionsColumn.AllowEdit = False
        Me.col_STATUS_DESC.Visible = True
        Me.col_STATUS_DESC.VisibleIndex = 4
        Me.col_STATUS_DESC.Width = 60
        '
        'col_USE_YN
        '
        Me.col_USE_YN.Caption = "사용여부"
        Me.col_USE_YN.FieldName = "col_USE_YN"
        Me.col_USE_YN.Name = "col_USE_YN"
        Me.col_USE_YN.OptionsColumn.AllowEdit = False
        '
        'col_STATUS
        '
        Me.col_STATUS.Caption = "상태"
        Me.col_STATUS.FieldName = "col_STATUS"
        Me.col_STATUS.Name = "col_STATUS"
        Me.col_STATUS.OptionsColumn.AllowEdit = False
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemButtonEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemButtonEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemButtonEdit1.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject12.Options.UseFont = True
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "다운로드", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject12, "", Nothing, Nothing, True)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit2.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit3.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit3.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit3.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit4.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit4.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit4.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'RepositoryItemCheckEdit5
        '
        Me.RepositoryItemCheckEdit5.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit5.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit5.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit5.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit5.AutoHeight = False
        Me.RepositoryItemCheckEdit5.Name = "RepositoryItemCheckEdit5"
        '
        'RItemDown
        '
        Me.RItemDown.Appearance.Options.UseFont = True
        Me.RItemDown.AppearanceDisabled.Options.UseFont = True
        Me.RItemDown.AppearanceFocused.Options.UseFont = True
        Me.RItemDown.AppearanceReadOnly.Options.UseFont = True
        Me.RItemDown.Name = "RItemDown"
        '
        'RItemDel
        '
        Me.RItemDel.Appearance.Options.UseFont = True
        Me.RItemDel.AppearanceDisabled.Options.UseFont = True
        Me.RItemDel.AppearanceFocused.Options.UseFont = True
        Me.RItemDel.AppearanceReadOnly.Options.UseFont = True
        Me.RItemDel.Name = "RItemDel"
        '
        'RItemMove
        '
        Me.RItemMove.Appearance.Options.UseFont = True
        Me.RItemMove.AppearanceDisabled.Options.UseFont = True
        Me.RItemMove.AppearanceFocused.Options.UseFont = True
        Me.RItemMove.AppearanceReadOnly.Options.UseFont = True
        Me.RItemMove.Name = "RItemMove"
        '
        'RItemRev
        '
        Me.RItemRev.Appearance.Options.UseFont = True
        Me.RItemRev.AppearanceDisabled.Options.UseFont = True
        Me.RItemRev.AppearanceFocused.Options.UseFont = True
        Me.RItemRev.AppearanceReadOnly.Options.UseFont = True
        Me.RItemRev.Name = "RItemRev"
        '
        'RepositoryItemCheckEdit6
        '
        Me.RepositoryItemCheckEdit6.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit6.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit6.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit6.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit6.AutoHeight = False
        Me.RepositoryItemCheckEdit6.Name = "RepositoryItemCheckEdit6"
        '
        'RepositoryItemCheckEdit7
        '
        Me.RepositoryItemCheckEdit7.Appearance.Options.UseFont = True
        Me.RepositoryItemCheckEdit7.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemCheckEdit7.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemCheckEdit7.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemCheckEdit7.AutoHeight = False
        Me.RepositoryItemCheckEdit7.Name = "RepositoryItemCheckEdit7"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(809, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "  스케줄러 실행 계획"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_execLawSubType
        '
        Me.cb_execLawSubType.Location = New System.Drawing.Point(559, 81)
        Me.cb_execLawSubType.Name = "cb_execLawSubType"
        Me.cb_execLawSubType.Properties.Appearance.Options.UseFont = True
        Me.cb_execLawSubType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_execLawSubType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_execLawSubType.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_execLawSubType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_execLawSubType.Properties.AutoHeight = False
        SerializableAppearanceObject13.Options.UseFont = True
        Me.cb_execLawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject13, "", Nothing, Nothing, True)})
        Me.cb_execLawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_execLawSubType.Size = New System.Drawing.Size(150, 25)
        Me.cb_execLawSubType.StyleController = Me.LayoutControl1
        Me.cb_execLawSubType.TabIndex = 49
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
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.EmptySpaceItem1, Me.LayoutControlItem7, Me.LayoutControlItem9, Me.LayoutControlItem11, Me.LayoutControlItem15, Me.LayoutControlItem16, Me.LayoutControlItem18, Me.LayoutControlItem10, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.LayoutControlItem14, Me.EmptySpaceItem2, Me.cb_lawSubType, Me.LayoutControlItem19, Me.LayoutControlItem20, Me.LayoutControlItem21, Me.LayoutControlItem17, Me.LayoutControlItem22, Me.LayoutControlItem23, Me.LayoutControlItem6, Me.EmptySpaceItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(813, 515)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.Label1
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(813, 24)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.gc_scheduleList
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(813, 57)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.btn_executeJob
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(719, 81)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(94, 24)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(94, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(94, 28)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.Label3
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 109)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(24, 20)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(309, 24)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(743, 133)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(26, 25)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.gc_executeHistory
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 158)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(813, 357)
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
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 133)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(61, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(61, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(61, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem11.Control = Me.Label6
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(269, 133)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem15.Control = Me.Label7
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(445, 133)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(24, 25)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem16.Control = Me.Label8
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(562, 133)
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
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem18.Control = Me.btn_searchHistory
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(769, 133)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem18.Size = New System.Drawing.Size(44, 25)
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.dt_toDate
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(469, 133)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(93, 25)
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.dt_fromDate
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(346, 133)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(99, 25)
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_commandJobList
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(61, 133)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(208, 25)
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.cb_status
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(637, 133)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(106, 25)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(709, 81)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 28)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'cb_lawSubType
        '
        Me.cb_lawSubType.Control = Me.cb_execLawSubType
        Me.cb_lawSubType.CustomizationFormText = "pnl_lawSubType"
        Me.cb_lawSubType.Location = New System.Drawing.Point(559, 81)
        Me.cb_lawSubType.MaxSize = New System.Drawing.Size(150, 25)
        Me.cb_lawSubType.MinSize = New System.Drawing.Size(150, 25)
        Me.cb_lawSubType.Name = "cb_lawSubType"
        Me.cb_lawSubType.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.cb_lawSubType.Size = New System.Drawing.Size(150, 28)
        Me.cb_lawSubType.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.cb_lawSubType.Text = "cb_lawSubType"
        Me.cb_lawSubType.TextSize = New System.Drawing.Size(0, 0)
        Me.cb_lawSubType.TextToControlDistance = 0
        Me.cb_lawSubType.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.cb_styledFile
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(489, 81)
        Me.LayoutControlItem19.MaxSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem19.MinSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem19.Size = New System.Drawing.Size(70, 28)
        Me.LayoutControlItem19.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.cb_styledPg
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(419, 81)
        Me.LayoutControlItem20.MaxSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem20.Size = New System.Drawing.Size(70, 28)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.cb_styledPlan
        Me.LayoutControlItem21.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(349, 81)
        Me.LayoutControlItem21.MaxSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem21.MinSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem21.Name = "LayoutControlItem21"
        Me.LayoutControlItem21.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem21.Size = New System.Drawing.Size(70, 28)
        Me.LayoutControlItem21.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem21.Text = "LayoutControlItem21"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.lbl_statusDesc
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(309, 109)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(504, 24)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(504, 24)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem17.Size = New System.Drawing.Size(504, 24)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.dt_updateFromDate
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(111, 81)
        Me.LayoutControlItem22.MinSize = New System.Drawing.Size(50, 28)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem22.Size = New System.Drawing.Size(102, 28)
        Me.LayoutControlItem22.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.cb_updateFromDate
        Me.LayoutControlItem23.CustomizationFormText = "LayoutControlItem23"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(41, 81)
        Me.LayoutControlItem23.MinSize = New System.Drawing.Size(20, 20)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem23.Size = New System.Drawing.Size(70, 28)
        Me.LayoutControlItem23.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem23.Text = "LayoutControlItem23"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.Control = Me.lbl_executeHistoryCount
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 81)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(0, 28)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(24, 28)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(41, 28)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'lbl_scheduleListCount
        '
        Me.lbl_scheduleListCount.Location = New System.Drawing.Point(2, 86)
        Me.lbl_scheduleListCount.Name = "lbl_scheduleListCount"
        Me.lbl_scheduleListCount.Size = New System.Drawing.Size(57, 20)
        Me.lbl_scheduleListCount.TabIndex = 5
        Me.lbl_scheduleListCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(213, 81)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(136, 28)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'uScheduleList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uScheduleList"
        Me.Size = New System.Drawing.Size(813, 515)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.dt_updateFromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_updateFromDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_status.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_commandJobList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_fromDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_fromDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_toDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_toDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_executeHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_executeHistory, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.gc_scheduleList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_scheduleList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RItemDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RItemDel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RItemMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RItemRev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_execLawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_lawSubType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
