Partial Class frmAnalyzePGInfo
    Inherits System.Windows.Forms.Form

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLevelNode5 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnalyzePGInfo))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.gc_etcEfydList = New DevExpress.XtraGrid.GridControl()
        Me.gv_etcEfydList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_EF_YD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.col_JO_LIST = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_BASIC_YN = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_DATE_TYPE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_CONDITION_DATE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_EF_YD_ORI = New DevExpress.XtraGrid.Columns.GridColumn()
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
        Me.cb_lawTopType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cb_lawSubType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl()
        Me.dt_basicEfYd = New DevExpress.XtraEditors.DateEdit()
        Me.btnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnSave = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.rd_RRevType = New DevExpress.XtraEditors.RadioGroup()
        Me.txt_lawSubEtc = New DevExpress.XtraEditors.TextEdit()
        Me.txt_lawName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.dt_ancYd = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_ancNo = New DevExpress.XtraEditors.TextEdit()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lo_lawSubEtc = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lo_btnAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem14 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem15 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lo_lawType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.gc_etcEfydList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_etcEfydList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.cb_lawTopType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_lawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_basicEfYd.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_basicEfYd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rd_RRevType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_lawSubEtc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_ancYd.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_ancYd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_ancNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_lawSubEtc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_btnAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_lawType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.gc_etcEfydList)
        Me.LayoutControl1.Controls.Add(Me.cb_lawTopType)
        Me.LayoutControl1.Controls.Add(Me.cb_lawSubType)
        Me.LayoutControl1.Controls.Add(Me.LabelControl21)
        Me.LayoutControl1.Controls.Add(Me.dt_basicEfYd)
        Me.LayoutControl1.Controls.Add(Me.btnClose)
        Me.LayoutControl1.Controls.Add(Me.btnSave)
        Me.LayoutControl1.Controls.Add(Me.rd_RRevType)
        Me.LayoutControl1.Controls.Add(Me.txt_lawSubEtc)
        Me.LayoutControl1.Controls.Add(Me.txt_lawName)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.dt_ancYd)
        Me.LayoutControl1.Controls.Add(Me.LabelControl20)
        Me.LayoutControl1.Controls.Add(Me.GroupControl2)
        Me.LayoutControl1.Controls.Add(Me.txt_ancNo)
        Me.LayoutControl1.Controls.Add(Me.GroupControl1)
        Me.LayoutControl1.Controls.Add(Me.LabelControl19)
        Me.LayoutControl1.Controls.Add(Me.LabelControl8)
        Me.LayoutControl1.Controls.Add(Me.LabelControl18)
        Me.LayoutControl1.Location = New System.Drawing.Point(-3, 1)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(216, 333, 579, 482)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(667, 378)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'gc_etcEfydList
        '
        Me.gc_etcEfydList.EmbeddedNavigator.Appearance.Options.UseFont = True
        GridLevelNode5.RelationName = "Level1"
        Me.gc_etcEfydList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode5})
        Me.gc_etcEfydList.Location = New System.Drawing.Point(27, 249)
        Me.gc_etcEfydList.MainView = Me.gv_etcEfydList
        Me.gc_etcEfydList.Name = "gc_etcEfydList"
        Me.gc_etcEfydList.Padding = New System.Windows.Forms.Padding(1)
        Me.gc_etcEfydList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemCheckEdit5, Me.RItemDown, Me.RItemDel, Me.RItemMove, Me.RItemRev, Me.RepositoryItemCheckEdit6, Me.RepositoryItemCheckEdit7, Me.RepositoryItemDateEdit1})
        Me.gc_etcEfydList.Size = New System.Drawing.Size(610, 84)
        Me.gc_etcEfydList.TabIndex = 24
        Me.gc_etcEfydList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_etcEfydList})
        '
        'gv_etcEfydList
        '
        Me.gv_etcEfydList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_EF_YD, Me.col_JO_LIST, Me.col_BASIC_YN, Me.col_DATE_TYPE, Me.col_CONDITION_DATE, Me.col_EF_YD_ORI})
        Me.gv_etcEfydList.GridControl = Me.gc_etcEfydList
        Me.gv_etcEfydList.Name = "gv_etcEfydList"
        Me.gv_etcEfydList.OptionsView.ShowGroupPanel = False
        Me.gv_etcEfydList.OptionsView.ShowIndicator = False
        '
        'col_EF_YD
        '
        Me.col_EF_YD.AppearanceCell.Options.UseTextOptions = True
        Me.col_EF_YD.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_EF_YD.AppearanceHeader.Options.UseTextOptions = True
        Me.col_EF_YD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_EF_YD.Caption = "단서 시행일"
        Me.col_EF_YD.ColumnEdit = Me.RepositoryItemDateEdit1
        Me.col_EF_YD.FieldName = "col_EF_YD"
        Me.col_EF_YD.MaxWidth = 100
        Me.col_EF_YD.MinWidth = 100
        Me.col_EF_YD.Name = "col_EF_YD"
        Me.col_EF_YD.Visible = True
        Me.col_EF_YD.VisibleIndex = 0
        Me.col_EF_YD.Width = 100
        '
        'RepositoryItemDateEdit1
        '
        Me.RepositoryItemDateEdit1.AutoHeight = False
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.DisplayFormat.FormatString = "yyyy. M. d."
        Me.RepositoryItemDateEdit1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEdit1.EditFormat.FormatString = "yyyy. M. d."
        Me.RepositoryItemDateEdit1.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.RepositoryItemDateEdit1.Mask.EditMask = "yyyy. M. d."
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        Me.RepositoryItemDateEdit1.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'col_JO_LIST
        '
        Me.col_JO_LIST.AppearanceCell.Options.UseFont = True
        Me.col_JO_LIST.AppearanceHeader.Options.UseFont = True
        Me.col_JO_LIST.AppearanceHeader.Options.UseTextOptions = True
        Me.col_JO_LIST.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_JO_LIST.Caption = "조문"
        Me.col_JO_LIST.FieldName = "col_JO_LIST"
        Me.col_JO_LIST.MinWidth = 150
        Me.col_JO_LIST.Name = "col_JO_LIST"
        Me.col_JO_LIST.Visible = True
        Me.col_JO_LIST.VisibleIndex = 1
        Me.col_JO_LIST.Width = 150
        '
        'col_BASIC_YN
        '
        Me.col_BASIC_YN.Caption = "col_BASIC_YN"
        Me.col_BASIC_YN.FieldName = "col_BASIC_YN"
        Me.col_BASIC_YN.Name = "col_BASIC_YN"
        '
        'col_DATE_TYPE
        '
        Me.col_DATE_TYPE.Caption = "col_DATE_TYPE"
        Me.col_DATE_TYPE.FieldName = "col_DATE_TYPE"
        Me.col_DATE_TYPE.Name = "col_DATE_TYPE"
        '
        'col_CONDITION_DATE
        '
        Me.col_CONDITION_DATE.Caption = "col_CONDITION_DATE"
        Me.col_CONDITION_DATE.FieldName = "col_CONDITION_DATE"
        Me.col_CONDITION_DATE.Name = "col_CONDITION_DATE"
        '
        'col_EF_YD_ORI
        '
        Me.col_EF_YD_ORI.Caption = "GridColumn1"
        Me.col_EF_YD_ORI.FieldName = "col_EF_YD_ORI"
        Me.col_EF_YD_ORI.Name = "col_EF_YD_ORI"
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
        SerializableAppearanceObject1.Options.UseFont = True
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus, "다운로드", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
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
        'cb_lawTopType
        '
        Me.cb_lawTopType.Location = New System.Drawing.Point(90, 72)
        Me.cb_lawTopType.Name = "cb_lawTopType"
        Me.cb_lawTopType.Properties.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.cb_lawTopType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.cb_lawTopType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_lawTopType.Size = New System.Drawing.Size(84, 21)
        Me.cb_lawTopType.StyleController = Me.LayoutControl1
        Me.cb_lawTopType.TabIndex = 23
        '
        'cb_lawSubType
        '
        Me.cb_lawSubType.Location = New System.Drawing.Point(234, 72)
        Me.cb_lawSubType.Name = "cb_lawSubType"
        Me.cb_lawSubType.Properties.AutoHeight = False
        SerializableAppearanceObject3.Options.UseFont = True
        Me.cb_lawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.cb_lawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_lawSubType.Size = New System.Drawing.Size(115, 21)
        Me.cb_lawSubType.StyleController = Me.LayoutControl1
        Me.cb_lawSubType.TabIndex = 37
        '
        'LabelControl21
        '
        Me.LabelControl21.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl21.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl21.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl21.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl21.Location = New System.Drawing.Point(29, 226)
        Me.LabelControl21.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl21.Name = "LabelControl21"
        Me.LabelControl21.Size = New System.Drawing.Size(70, 21)
        Me.LabelControl21.StyleController = Me.LayoutControl1
        Me.LabelControl21.TabIndex = 24
        Me.LabelControl21.Text = "기본 시행일"
        Me.LabelControl21.Visible = False
        '
        'dt_basicEfYd
        '
        Me.dt_basicEfYd.EditValue = ""
        Me.dt_basicEfYd.Location = New System.Drawing.Point(103, 226)
        Me.dt_basicEfYd.Name = "dt_basicEfYd"
        Me.dt_basicEfYd.Properties.Appearance.Options.UseTextOptions = True
        Me.dt_basicEfYd.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        SerializableAppearanceObject4.Options.UseFont = True
        Me.dt_basicEfYd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.dt_basicEfYd.Properties.DisplayFormat.FormatString = "yyyy. M. d."
        Me.dt_basicEfYd.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dt_basicEfYd.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_basicEfYd.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_basicEfYd.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_basicEfYd.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_basicEfYd.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject5.Options.UseFont = True
        Me.dt_basicEfYd.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.dt_basicEfYd.Size = New System.Drawing.Size(117, 21)
        Me.dt_basicEfYd.StyleController = Me.LayoutControl1
        Me.dt_basicEfYd.TabIndex = 25
        Me.dt_basicEfYd.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(570, 335)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(63, 31)
        Me.btnClose.TabIndex = 24
        Me.btnClose.Text = "취소"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.BackgroundImage = CType(resources.GetObject("btnSave.BackgroundImage"), System.Drawing.Image)
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Location = New System.Drawing.Point(482, 335)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(74, 31)
        Me.btnSave.TabIndex = 23
        Me.btnSave.Text = "확인"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'rd_RRevType
        '
        Me.rd_RRevType.Location = New System.Drawing.Point(29, 136)
        Me.rd_RRevType.Margin = New System.Windows.Forms.Padding(0)
        Me.rd_RRevType.Name = "rd_RRevType"
        Me.rd_RRevType.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.rd_RRevType.Properties.Appearance.Options.UseBackColor = True
        Me.rd_RRevType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rd_RRevType.Properties.Columns = 4
        Me.rd_RRevType.Size = New System.Drawing.Size(608, 56)
        Me.rd_RRevType.StyleController = Me.LayoutControl1
        Me.rd_RRevType.TabIndex = 35
        '
        'txt_lawSubEtc
        '
        Me.txt_lawSubEtc.Location = New System.Drawing.Point(349, 72)
        Me.txt_lawSubEtc.Name = "txt_lawSubEtc"
        Me.txt_lawSubEtc.Size = New System.Drawing.Size(50, 21)
        Me.txt_lawSubEtc.StyleController = Me.LayoutControl1
        Me.txt_lawSubEtc.TabIndex = 34
        Me.txt_lawSubEtc.Visible = False
        '
        'txt_lawName
        '
        Me.txt_lawName.Location = New System.Drawing.Point(90, 42)
        Me.txt_lawName.Name = "txt_lawName"
        Me.txt_lawName.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_lawName.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_lawName.Size = New System.Drawing.Size(548, 21)
        Me.txt_lawName.StyleController = Me.LayoutControl1
        Me.txt_lawName.TabIndex = 26
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.Location = New System.Drawing.Point(176, 72)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 29
        Me.LabelControl3.Text = "법령종류"
        '
        'dt_ancYd
        '
        Me.dt_ancYd.EditValue = ""
        Me.dt_ancYd.Location = New System.Drawing.Point(569, 72)
        Me.dt_ancYd.Name = "dt_ancYd"
        Me.dt_ancYd.Properties.Appearance.Options.UseTextOptions = True
        Me.dt_ancYd.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        SerializableAppearanceObject6.Options.UseFont = True
        Me.dt_ancYd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
        Me.dt_ancYd.Properties.DisplayFormat.FormatString = "yyyy. M. d."
        Me.dt_ancYd.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dt_ancYd.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_ancYd.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_ancYd.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_ancYd.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_ancYd.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject7.Options.UseFont = True
        Me.dt_ancYd.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject7, "", Nothing, Nothing, True)})
        Me.dt_ancYd.Size = New System.Drawing.Size(69, 21)
        Me.dt_ancYd.StyleController = Me.LayoutControl1
        Me.dt_ancYd.TabIndex = 33
        '
        'LabelControl20
        '
        Me.LabelControl20.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl20.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl20.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl20.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl20.Location = New System.Drawing.Point(511, 72)
        Me.LabelControl20.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl20.Name = "LabelControl20"
        Me.LabelControl20.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl20.StyleController = Me.LayoutControl1
        Me.LabelControl20.TabIndex = 32
        Me.LabelControl20.Text = "공포일자"
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.PictureBox1)
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Location = New System.Drawing.Point(12, 102)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(643, 30)
        Me.GroupControl2.TabIndex = 5
        Me.GroupControl2.Text = "GroupControl2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(91, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(530, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(17, 9)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(64, 12)
        Me.LabelControl1.TabIndex = 17
        Me.LabelControl1.Text = "제개정 구분"
        '
        'txt_ancNo
        '
        Me.txt_ancNo.Location = New System.Drawing.Point(459, 72)
        Me.txt_ancNo.Name = "txt_ancNo"
        Me.txt_ancNo.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_ancNo.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_ancNo.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_ancNo.Size = New System.Drawing.Size(50, 21)
        Me.txt_ancNo.StyleController = Me.LayoutControl1
        Me.txt_ancNo.TabIndex = 31
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.PictureBox5)
        Me.GroupControl1.Controls.Add(Me.LabelControl14)
        Me.GroupControl1.Location = New System.Drawing.Point(10, 10)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(647, 30)
        Me.GroupControl1.TabIndex = 4
        Me.GroupControl1.Text = "GroupControl1"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(76, 13)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(549, 3)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 18
        Me.PictureBox5.TabStop = False
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl14.Location = New System.Drawing.Point(17, 9)
        Me.LabelControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(52, 12)
        Me.LabelControl14.TabIndex = 17
        Me.LabelControl14.Text = "법령 정보"
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl19.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl19.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl19.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl19.Location = New System.Drawing.Point(401, 72)
        Me.LabelControl19.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl19.Name = "LabelControl19"
        Me.LabelControl19.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl19.StyleController = Me.LayoutControl1
        Me.LabelControl19.TabIndex = 30
        Me.LabelControl19.Text = "공포번호"
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl8.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl8.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl8.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl8.Location = New System.Drawing.Point(32, 42)
        Me.LabelControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl8.StyleController = Me.LayoutControl1
        Me.LabelControl8.TabIndex = 25
        Me.LabelControl8.Text = "법령명"
        '
        'LabelControl18
        '
        Me.LabelControl18.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl18.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl18.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl18.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl18.Location = New System.Drawing.Point(32, 72)
        Me.LabelControl18.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl18.StyleController = Me.LayoutControl1
        Me.LabelControl18.TabIndex = 27
        Me.LabelControl18.Text = "법령구분"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem1, Me.LayoutControlItem4, Me.LayoutControlItem3, Me.EmptySpaceItem7, Me.LayoutControlItem5, Me.LayoutControlItem10, Me.lo_lawSubEtc, Me.LayoutControlItem6, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem13, Me.EmptySpaceItem9, Me.LayoutControlItem14, Me.lo_btnAdd, Me.EmptySpaceItem6, Me.EmptySpaceItem11, Me.EmptySpaceItem14, Me.EmptySpaceItem15, Me.LayoutControlItem16, Me.LayoutControlItem17, Me.EmptySpaceItem16, Me.EmptySpaceItem17, Me.lo_lawType, Me.EmptySpaceItem10, Me.LayoutControlItem11, Me.LayoutControlItem12})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(667, 378)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(628, 30)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(19, 55)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 124)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(17, 60)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 184)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(0, 30)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(104, 30)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(647, 30)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GroupControl1
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 30)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(647, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.GroupControl2
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 90)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 34)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(647, 34)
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
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 323)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(470, 35)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.LabelControl8
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(20, 30)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.txt_lawName
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(80, 30)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(548, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 30)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(20, 55)
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.LabelControl18
        Me.LayoutControlItem5.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(20, 60)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.LabelControl3
        Me.LayoutControlItem10.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(164, 60)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'lo_lawSubEtc
        '
        Me.lo_lawSubEtc.Control = Me.txt_lawSubEtc
        Me.lo_lawSubEtc.CustomizationFormText = "LayoutControlItem12"
        Me.lo_lawSubEtc.Location = New System.Drawing.Point(339, 60)
        Me.lo_lawSubEtc.MaxSize = New System.Drawing.Size(0, 25)
        Me.lo_lawSubEtc.MinSize = New System.Drawing.Size(50, 25)
        Me.lo_lawSubEtc.Name = "lo_lawSubEtc"
        Me.lo_lawSubEtc.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.lo_lawSubEtc.Size = New System.Drawing.Size(50, 25)
        Me.lo_lawSubEtc.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lo_lawSubEtc.Text = "lo_lawSubEtc"
        Me.lo_lawSubEtc.TextSize = New System.Drawing.Size(0, 0)
        Me.lo_lawSubEtc.TextToControlDistance = 0
        Me.lo_lawSubEtc.TextVisible = False
        Me.lo_lawSubEtc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.LabelControl19
        Me.LayoutControlItem6.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(389, 60)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.txt_ancNo
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(449, 60)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.LabelControl20
        Me.LayoutControlItem8.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(499, 60)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.dt_ancYd
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(559, 60)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(69, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.rd_RRevType
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(17, 124)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(0, 60)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(54, 60)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(612, 60)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(629, 124)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(18, 60)
        Me.EmptySpaceItem9.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.btnClose
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(558, 323)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(67, 35)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'lo_btnAdd
        '
        Me.lo_btnAdd.Control = Me.btnSave
        Me.lo_btnAdd.CustomizationFormText = "LayoutControlItem15"
        Me.lo_btnAdd.Location = New System.Drawing.Point(470, 323)
        Me.lo_btnAdd.Name = "lo_btnAdd"
        Me.lo_btnAdd.Size = New System.Drawing.Size(78, 35)
        Me.lo_btnAdd.Text = "lo_btnAdd"
        Me.lo_btnAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.lo_btnAdd.TextToControlDistance = 0
        Me.lo_btnAdd.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(548, 323)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(10, 35)
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.CustomizationFormText = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(0, 85)
        Me.EmptySpaceItem11.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem11.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(647, 5)
        Me.EmptySpaceItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem11.Text = "EmptySpaceItem11"
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.CustomizationFormText = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(0, 214)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(17, 109)
        Me.EmptySpaceItem14.Text = "EmptySpaceItem14"
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem15
        '
        Me.EmptySpaceItem15.AllowHotTrack = False
        Me.EmptySpaceItem15.CustomizationFormText = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Location = New System.Drawing.Point(627, 214)
        Me.EmptySpaceItem15.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Size = New System.Drawing.Size(20, 109)
        Me.EmptySpaceItem15.Text = "EmptySpaceItem15"
        Me.EmptySpaceItem15.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.dt_basicEfYd
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(91, 214)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(121, 25)
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.LabelControl21
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(17, 214)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(74, 0)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(74, 16)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(74, 25)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(212, 214)
        Me.EmptySpaceItem16.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Size = New System.Drawing.Size(415, 25)
        Me.EmptySpaceItem16.Text = "EmptySpaceItem16"
        Me.EmptySpaceItem16.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem17
        '
        Me.EmptySpaceItem17.AllowHotTrack = False
        Me.EmptySpaceItem17.CustomizationFormText = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(625, 323)
        Me.EmptySpaceItem17.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Size = New System.Drawing.Size(22, 35)
        Me.EmptySpaceItem17.Text = "EmptySpaceItem17"
        Me.EmptySpaceItem17.TextSize = New System.Drawing.Size(0, 0)
        '
        'lo_lawType
        '
        Me.lo_lawType.Control = Me.cb_lawSubType
        Me.lo_lawType.CustomizationFormText = "LayoutControlItem19"
        Me.lo_lawType.Location = New System.Drawing.Point(224, 60)
        Me.lo_lawType.MaxSize = New System.Drawing.Size(0, 25)
        Me.lo_lawType.MinSize = New System.Drawing.Size(50, 25)
        Me.lo_lawType.Name = "lo_lawType"
        Me.lo_lawType.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.lo_lawType.Size = New System.Drawing.Size(115, 25)
        Me.lo_lawType.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lo_lawType.Text = "lo_lawType"
        Me.lo_lawType.TextSize = New System.Drawing.Size(0, 0)
        Me.lo_lawType.TextToControlDistance = 0
        Me.lo_lawType.TextVisible = False
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(20, 55)
        Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(608, 5)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem10"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cb_lawTopType
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(80, 60)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 2, 2)
        Me.LayoutControlItem11.Size = New System.Drawing.Size(84, 25)
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.gc_etcEfydList
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(17, 239)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem12.Size = New System.Drawing.Size(610, 84)
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(0, 106)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(17, 95)
        Me.EmptySpaceItem8.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox3.Location = New System.Drawing.Point(89, 205)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(537, 3)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(18, 201)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(54, 14)
        Me.LabelControl2.TabIndex = 22
        Me.LabelControl2.Text = "시행일 정보"
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(0, 130)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(17, 64)
        Me.EmptySpaceItem13.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'frmAnalyzePGInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 381)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LayoutControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnalyzePGInfo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "공포문 분석 정보"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.gc_etcEfydList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_etcEfydList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.cb_lawTopType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_lawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_basicEfYd.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_basicEfYd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rd_RRevType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_lawSubEtc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_lawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_ancYd.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_ancYd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_ancNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_lawSubEtc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_btnAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_lawType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
