Partial Class frmErrorReportList
    Inherits DevExpress.XtraEditors.XtraForm

    '참고: 다음 프로시저는 Windows 폼 디자이너에 필요합니다.
    '수정하려면 Windows 폼 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrorReportList))
        Dim SerializableAppearanceObject16 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject17 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject18 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject19 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject20 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject21 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.txtLawType = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtLawName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem14 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem15 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem16 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem17 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem18 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem20 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem21 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem22 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem19 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem24 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem25 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem23 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem27 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem26 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem28 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem29 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem30 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem31 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem32 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem33 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReportTitle = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReportContents = New DevExpress.XtraEditors.MemoEdit()
        Me.txtFixContents = New DevExpress.XtraEditors.MemoEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem34 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem38 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem39 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem39 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem40 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem48 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem46 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem35 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem36 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem42 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem37 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.Dt_Reg_To = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.Dt_Reg_From = New DevExpress.XtraEditors.DateEdit()
        Me.CboSearchStatus = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.GrdList = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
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
        Me.LayoutControlGroup12 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txtLawType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.txtReportTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportContents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFixContents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.Dt_Reg_To.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dt_Reg_To.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dt_Reg_From.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dt_Reg_From.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSearchStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.LayoutControlGroup12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.txtLawType)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.txtLawName)
        Me.LayoutControl1.Controls.Add(Me.LabelControl14)
        Me.LayoutControl1.Controls.Add(Me.LabelControl13)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(3018, 393, 472, 504)
        Me.LayoutControl1.Root = Me.LayoutControlGroup6
        Me.LayoutControl1.Size = New System.Drawing.Size(964, 266)
        Me.LayoutControl1.TabIndex = 95
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'txtLawType
        '
        Me.txtLawType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLawType.EditValue = ""
        Me.txtLawType.Location = New System.Drawing.Point(753, 125)
        Me.txtLawType.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLawType.Name = "txtLawType"
        Me.txtLawType.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLawType.Properties.Appearance.Options.UseFont = True
        Me.txtLawType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtLawType.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtLawType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtLawType.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtLawType.Properties.ReadOnly = True
        Me.txtLawType.Size = New System.Drawing.Size(166, 21)
        Me.txtLawType.StyleController = Me.LayoutControl1
        Me.txtLawType.TabIndex = 96
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(701, 127)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 98
        Me.LabelControl3.Text = "법령구분"
        '
        'txtLawName
        '
        Me.txtLawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLawName.EditValue = ""
        Me.txtLawName.Location = New System.Drawing.Point(56, 125)
        Me.txtLawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLawName.Name = "txtLawName"
        Me.txtLawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLawName.Properties.Appearance.Options.UseFont = True
        Me.txtLawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtLawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtLawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtLawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtLawName.Properties.ReadOnly = True
        Me.txtLawName.Size = New System.Drawing.Size(633, 21)
        Me.txtLawName.StyleController = Me.LayoutControl1
        Me.txtLawName.TabIndex = 95
        '
        'LabelControl14
        '
        Me.LabelControl14.Location = New System.Drawing.Point(2, 127)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(30, 14)
        Me.LabelControl14.StyleController = Me.LayoutControl1
        Me.LabelControl14.TabIndex = 97
        Me.LabelControl14.Text = "법령명"
        '
        'LabelControl13
        '
        Me.LabelControl13.Location = New System.Drawing.Point(2, 20)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl13.StyleController = Me.LayoutControl1
        Me.LabelControl13.TabIndex = 96
        Me.LabelControl13.Text = "신고내용"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 95
        Me.LabelControl1.Text = "신고제목"
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup6.GroupBordersVisible = False
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem12, Me.LayoutControlItem14, Me.EmptySpaceItem9, Me.LayoutControlItem15, Me.EmptySpaceItem10, Me.LayoutControlItem16, Me.LayoutControlItem19, Me.LayoutControlItem22, Me.EmptySpaceItem12, Me.EmptySpaceItem14, Me.EmptySpaceItem15, Me.EmptySpaceItem16, Me.EmptySpaceItem17, Me.LayoutControlItem23, Me.EmptySpaceItem18, Me.LayoutControlItem24, Me.LayoutControlItem25, Me.LayoutControlItem26, Me.LayoutControlItem28, Me.EmptySpaceItem13, Me.LayoutControlItem17, Me.EmptySpaceItem20, Me.LayoutControlItem30, Me.EmptySpaceItem11, Me.EmptySpaceItem21, Me.EmptySpaceItem22, Me.LayoutControlItem18, Me.LayoutControlItem11, Me.EmptySpaceItem8, Me.LayoutControlItem29, Me.EmptySpaceItem19, Me.LayoutControlItem31, Me.EmptySpaceItem24, Me.LayoutControlItem32, Me.EmptySpaceItem25, Me.EmptySpaceItem23, Me.EmptySpaceItem27, Me.EmptySpaceItem26, Me.EmptySpaceItem28, Me.EmptySpaceItem29, Me.EmptySpaceItem30, Me.EmptySpaceItem31, Me.EmptySpaceItem32, Me.EmptySpaceItem33})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup6.Name = "Root"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(970, 266)
        Me.LayoutControlGroup6.Text = "Root"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.LabelControl1
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(44, 18)
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.LabelControl13
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 18)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(44, 18)
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(0, 120)
        Me.EmptySpaceItem9.MaxSize = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem9.MinSize = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem9.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.LabelControl14
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 125)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(34, 21)
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(0, 146)
        Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem10"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(0, 151)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(104, 25)
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(0, 181)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(104, 70)
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(114, 151)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 2, 1, 2)
        Me.LayoutControlItem22.Size = New System.Drawing.Size(102, 25)
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.CustomizationFormText = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(104, 151)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem12.Text = "EmptySpaceItem12"
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.CustomizationFormText = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(321, 151)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(113, 25)
        Me.EmptySpaceItem14.Text = "EmptySpaceItem14"
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem15
        '
        Me.EmptySpaceItem15.AllowHotTrack = False
        Me.EmptySpaceItem15.CustomizationFormText = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Location = New System.Drawing.Point(34, 125)
        Me.EmptySpaceItem15.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem15.Size = New System.Drawing.Size(22, 21)
        Me.EmptySpaceItem15.Text = "EmptySpaceItem15"
        Me.EmptySpaceItem15.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem16
        '
        Me.EmptySpaceItem16.AllowHotTrack = False
        Me.EmptySpaceItem16.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Location = New System.Drawing.Point(44, 0)
        Me.EmptySpaceItem16.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem16.Size = New System.Drawing.Size(10, 18)
        Me.EmptySpaceItem16.Text = "EmptySpaceItem16"
        Me.EmptySpaceItem16.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem17
        '
        Me.EmptySpaceItem17.AllowHotTrack = False
        Me.EmptySpaceItem17.CustomizationFormText = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Location = New System.Drawing.Point(44, 18)
        Me.EmptySpaceItem17.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem17.Size = New System.Drawing.Size(10, 18)
        Me.EmptySpaceItem17.Text = "EmptySpaceItem17"
        Me.EmptySpaceItem17.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.txtLawName
        Me.LayoutControlItem23.CustomizationFormText = "LayoutControlItem23"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(56, 125)
        Me.LayoutControlItem23.Name = "LayoutControlItem23"
        Me.LayoutControlItem23.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem23.Size = New System.Drawing.Size(633, 21)
        Me.LayoutControlItem23.Text = "LayoutControlItem23"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'EmptySpaceItem18
        '
        Me.EmptySpaceItem18.AllowHotTrack = False
        Me.EmptySpaceItem18.CustomizationFormText = "EmptySpaceItem18"
        Me.EmptySpaceItem18.Location = New System.Drawing.Point(689, 125)
        Me.EmptySpaceItem18.Name = "EmptySpaceItem18"
        Me.EmptySpaceItem18.Size = New System.Drawing.Size(10, 21)
        Me.EmptySpaceItem18.Text = "EmptySpaceItem18"
        Me.EmptySpaceItem18.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.LabelControl3
        Me.LayoutControlItem24.CustomizationFormText = "LayoutControlItem24"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(699, 125)
        Me.LayoutControlItem24.Name = "LayoutControlItem24"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(44, 21)
        Me.LayoutControlItem24.Text = "LayoutControlItem24"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem24.TextToControlDistance = 0
        Me.LayoutControlItem24.TextVisible = False
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.txtLawType
        Me.LayoutControlItem25.CustomizationFormText = "LayoutControlItem25"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(753, 125)
        Me.LayoutControlItem25.Name = "LayoutControlItem25"
        Me.LayoutControlItem25.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem25.Size = New System.Drawing.Size(166, 21)
        Me.LayoutControlItem25.Text = "LayoutControlItem25"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem25.TextToControlDistance = 0
        Me.LayoutControlItem25.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.CustomizationFormText = "LayoutControlItem26"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(216, 151)
        Me.LayoutControlItem26.Name = "LayoutControlItem26"
        Me.LayoutControlItem26.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 1, 2)
        Me.LayoutControlItem26.Size = New System.Drawing.Size(105, 25)
        Me.LayoutControlItem26.Text = "LayoutControlItem26"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextToControlDistance = 0
        Me.LayoutControlItem26.TextVisible = False
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.CustomizationFormText = "LayoutControlItem28"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(434, 151)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(104, 25)
        Me.LayoutControlItem28.Text = "LayoutControlItem28"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem28.TextToControlDistance = 0
        Me.LayoutControlItem28.TextVisible = False
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.CustomizationFormText = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(538, 151)
        Me.EmptySpaceItem13.MaxSize = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem13.MinSize = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem13.Text = "EmptySpaceItem13"
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(704, 151)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'EmptySpaceItem20
        '
        Me.EmptySpaceItem20.AllowHotTrack = False
        Me.EmptySpaceItem20.CustomizationFormText = "EmptySpaceItem20"
        Me.EmptySpaceItem20.Location = New System.Drawing.Point(694, 151)
        Me.EmptySpaceItem20.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem20.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem20.Name = "EmptySpaceItem20"
        Me.EmptySpaceItem20.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem20.Text = "EmptySpaceItem20"
        Me.EmptySpaceItem20.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.CustomizationFormText = "LayoutControlItem30"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(772, 151)
        Me.LayoutControlItem30.MaxSize = New System.Drawing.Size(150, 25)
        Me.LayoutControlItem30.MinSize = New System.Drawing.Size(150, 25)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem30.Size = New System.Drawing.Size(150, 25)
        Me.LayoutControlItem30.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem30.Text = "LayoutControlItem30"
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextToControlDistance = 0
        Me.LayoutControlItem30.TextVisible = False
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.CustomizationFormText = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(762, 151)
        Me.EmptySpaceItem11.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem11.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem11.Text = "EmptySpaceItem11"
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem21
        '
        Me.EmptySpaceItem21.AllowHotTrack = False
        Me.EmptySpaceItem21.CustomizationFormText = "EmptySpaceItem21"
        Me.EmptySpaceItem21.Location = New System.Drawing.Point(0, 176)
        Me.EmptySpaceItem21.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem21.MinSize = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem21.Name = "EmptySpaceItem21"
        Me.EmptySpaceItem21.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem21.Size = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem21.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem21.Text = "EmptySpaceItem21"
        Me.EmptySpaceItem21.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem22
        '
        Me.EmptySpaceItem22.AllowHotTrack = False
        Me.EmptySpaceItem22.CustomizationFormText = "EmptySpaceItem22"
        Me.EmptySpaceItem22.Location = New System.Drawing.Point(104, 181)
        Me.EmptySpaceItem22.Name = "EmptySpaceItem22"
        Me.EmptySpaceItem22.Size = New System.Drawing.Size(10, 70)
        Me.EmptySpaceItem22.Text = "EmptySpaceItem22"
        Me.EmptySpaceItem22.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(549, 151)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem18.Size = New System.Drawing.Size(145, 25)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 41)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(104, 79)
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(104, 41)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(21, 79)
        Me.EmptySpaceItem8.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.CustomizationFormText = "LayoutControlItem29"
        Me.LayoutControlItem29.Location = New System.Drawing.Point(125, 41)
        Me.LayoutControlItem29.Name = "LayoutControlItem29"
        Me.LayoutControlItem29.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem29.Size = New System.Drawing.Size(155, 79)
        Me.LayoutControlItem29.Text = "LayoutControlItem29"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem29.TextToControlDistance = 0
        Me.LayoutControlItem29.TextVisible = False
        '
        'EmptySpaceItem19
        '
        Me.EmptySpaceItem19.AllowHotTrack = False
        Me.EmptySpaceItem19.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem19.Location = New System.Drawing.Point(280, 41)
        Me.EmptySpaceItem19.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem19.Size = New System.Drawing.Size(17, 79)
        Me.EmptySpaceItem19.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem19.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.CustomizationFormText = "LayoutControlItem31"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(297, 41)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(104, 79)
        Me.LayoutControlItem31.Text = "LayoutControlItem31"
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem31.TextToControlDistance = 0
        Me.LayoutControlItem31.TextVisible = False
        '
        'EmptySpaceItem24
        '
        Me.EmptySpaceItem24.AllowHotTrack = False
        Me.EmptySpaceItem24.CustomizationFormText = "EmptySpaceItem24"
        Me.EmptySpaceItem24.Location = New System.Drawing.Point(401, 41)
        Me.EmptySpaceItem24.Name = "EmptySpaceItem24"
        Me.EmptySpaceItem24.Size = New System.Drawing.Size(11, 79)
        Me.EmptySpaceItem24.Text = "EmptySpaceItem24"
        Me.EmptySpaceItem24.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.CustomizationFormText = "LayoutControlItem32"
        Me.LayoutControlItem32.Location = New System.Drawing.Point(412, 41)
        Me.LayoutControlItem32.Name = "LayoutControlItem32"
        Me.LayoutControlItem32.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem32.Size = New System.Drawing.Size(192, 79)
        Me.LayoutControlItem32.Text = "LayoutControlItem32"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem32.TextToControlDistance = 0
        Me.LayoutControlItem32.TextVisible = False
        '
        'EmptySpaceItem25
        '
        Me.EmptySpaceItem25.AllowHotTrack = False
        Me.EmptySpaceItem25.CustomizationFormText = "EmptySpaceItem25"
        Me.EmptySpaceItem25.Location = New System.Drawing.Point(960, 0)
        Me.EmptySpaceItem25.Name = "EmptySpaceItem25"
        Me.EmptySpaceItem25.Size = New System.Drawing.Size(10, 251)
        Me.EmptySpaceItem25.Text = "EmptySpaceItem25"
        Me.EmptySpaceItem25.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem23
        '
        Me.EmptySpaceItem23.AllowHotTrack = False
        Me.EmptySpaceItem23.CustomizationFormText = "EmptySpaceItem23"
        Me.EmptySpaceItem23.Location = New System.Drawing.Point(0, 36)
        Me.EmptySpaceItem23.MaxSize = New System.Drawing.Size(0, 5)
        Me.EmptySpaceItem23.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem23.Name = "EmptySpaceItem23"
        Me.EmptySpaceItem23.Size = New System.Drawing.Size(960, 5)
        Me.EmptySpaceItem23.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem23.Text = "EmptySpaceItem23"
        Me.EmptySpaceItem23.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem27
        '
        Me.EmptySpaceItem27.AllowHotTrack = False
        Me.EmptySpaceItem27.CustomizationFormText = "EmptySpaceItem27"
        Me.EmptySpaceItem27.Location = New System.Drawing.Point(114, 181)
        Me.EmptySpaceItem27.Name = "EmptySpaceItem27"
        Me.EmptySpaceItem27.Size = New System.Drawing.Size(846, 70)
        Me.EmptySpaceItem27.Text = "EmptySpaceItem27"
        Me.EmptySpaceItem27.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem26
        '
        Me.EmptySpaceItem26.AllowHotTrack = False
        Me.EmptySpaceItem26.CustomizationFormText = "EmptySpaceItem19"
        Me.EmptySpaceItem26.Location = New System.Drawing.Point(54, 18)
        Me.EmptySpaceItem26.Name = "EmptySpaceItem19"
        Me.EmptySpaceItem26.Size = New System.Drawing.Size(906, 18)
        Me.EmptySpaceItem26.Text = "EmptySpaceItem19"
        Me.EmptySpaceItem26.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem28
        '
        Me.EmptySpaceItem28.AllowHotTrack = False
        Me.EmptySpaceItem28.CustomizationFormText = "EmptySpaceItem26"
        Me.EmptySpaceItem28.Location = New System.Drawing.Point(54, 0)
        Me.EmptySpaceItem28.Name = "EmptySpaceItem26"
        Me.EmptySpaceItem28.Size = New System.Drawing.Size(906, 18)
        Me.EmptySpaceItem28.Text = "EmptySpaceItem26"
        Me.EmptySpaceItem28.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem29
        '
        Me.EmptySpaceItem29.AllowHotTrack = False
        Me.EmptySpaceItem29.CustomizationFormText = "EmptySpaceItem28"
        Me.EmptySpaceItem29.Location = New System.Drawing.Point(604, 41)
        Me.EmptySpaceItem29.Name = "EmptySpaceItem28"
        Me.EmptySpaceItem29.Size = New System.Drawing.Size(356, 79)
        Me.EmptySpaceItem29.Text = "EmptySpaceItem28"
        Me.EmptySpaceItem29.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem30
        '
        Me.EmptySpaceItem30.AllowHotTrack = False
        Me.EmptySpaceItem30.CustomizationFormText = "EmptySpaceItem29"
        Me.EmptySpaceItem30.Location = New System.Drawing.Point(919, 125)
        Me.EmptySpaceItem30.Name = "EmptySpaceItem29"
        Me.EmptySpaceItem30.Size = New System.Drawing.Size(41, 21)
        Me.EmptySpaceItem30.Text = "EmptySpaceItem29"
        Me.EmptySpaceItem30.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem31
        '
        Me.EmptySpaceItem31.AllowHotTrack = False
        Me.EmptySpaceItem31.CustomizationFormText = "EmptySpaceItem30"
        Me.EmptySpaceItem31.Location = New System.Drawing.Point(922, 151)
        Me.EmptySpaceItem31.MaxSize = New System.Drawing.Size(38, 25)
        Me.EmptySpaceItem31.MinSize = New System.Drawing.Size(38, 25)
        Me.EmptySpaceItem31.Name = "EmptySpaceItem30"
        Me.EmptySpaceItem31.Size = New System.Drawing.Size(38, 25)
        Me.EmptySpaceItem31.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem31.Text = "EmptySpaceItem30"
        Me.EmptySpaceItem31.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem32
        '
        Me.EmptySpaceItem32.AllowHotTrack = False
        Me.EmptySpaceItem32.CustomizationFormText = "EmptySpaceItem32"
        Me.EmptySpaceItem32.Location = New System.Drawing.Point(0, 251)
        Me.EmptySpaceItem32.Name = "EmptySpaceItem32"
        Me.EmptySpaceItem32.Size = New System.Drawing.Size(970, 15)
        Me.EmptySpaceItem32.Text = "EmptySpaceItem32"
        Me.EmptySpaceItem32.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem33
        '
        Me.EmptySpaceItem33.AllowHotTrack = False
        Me.EmptySpaceItem33.CustomizationFormText = "EmptySpaceItem31"
        Me.EmptySpaceItem33.Location = New System.Drawing.Point(743, 125)
        Me.EmptySpaceItem33.Name = "EmptySpaceItem31"
        Me.EmptySpaceItem33.Size = New System.Drawing.Size(10, 21)
        Me.EmptySpaceItem33.Text = "EmptySpaceItem31"
        Me.EmptySpaceItem33.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControl3
        '
        Me.LayoutControl3.AutoScroll = False
        Me.LayoutControl3.Controls.Add(Me.LabelControl18)
        Me.LayoutControl3.Controls.Add(Me.LabelControl12)
        Me.LayoutControl3.Controls.Add(Me.txtReportTitle)
        Me.LayoutControl3.Controls.Add(Me.LabelControl16)
        Me.LayoutControl3.Controls.Add(Me.txtReportContents)
        Me.LayoutControl3.Controls.Add(Me.txtFixContents)
        Me.LayoutControl3.Location = New System.Drawing.Point(9, 299)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(3018, 393, 472, 504)
        Me.LayoutControl3.Root = Me.LayoutControlGroup1
        Me.LayoutControl3.Size = New System.Drawing.Size(799, 221)
        Me.LayoutControl3.TabIndex = 96
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'LabelControl18
        '
        Me.LabelControl18.Location = New System.Drawing.Point(5, 123)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(20, 14)
        Me.LabelControl18.StyleController = Me.LayoutControl3
        Me.LabelControl18.TabIndex = 97
        Me.LabelControl18.Text = "답변"
        '
        'LabelControl12
        '
        Me.LabelControl12.Location = New System.Drawing.Point(5, 43)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl12.StyleController = Me.LayoutControl3
        Me.LabelControl12.TabIndex = 96
        Me.LabelControl12.Text = "신고내용"
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportTitle.EditValue = ""
        Me.txtReportTitle.Location = New System.Drawing.Point(63, 10)
        Me.txtReportTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportTitle.Properties.Appearance.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtReportTitle.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtReportTitle.Properties.ReadOnly = True
        Me.txtReportTitle.Size = New System.Drawing.Size(733, 21)
        Me.txtReportTitle.StyleController = Me.LayoutControl3
        Me.txtReportTitle.TabIndex = 8
        '
        'LabelControl16
        '
        Me.LabelControl16.Location = New System.Drawing.Point(5, 12)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(20, 14)
        Me.LabelControl16.StyleController = Me.LayoutControl3
        Me.LabelControl16.TabIndex = 95
        Me.LabelControl16.Text = "제목"
        '
        'txtReportContents
        '
        Me.txtReportContents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportContents.EditValue = ""
        Me.txtReportContents.Location = New System.Drawing.Point(59, 41)
        Me.txtReportContents.Margin = New System.Windows.Forms.Padding(0)
        Me.txtReportContents.Name = "txtReportContents"
        Me.txtReportContents.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportContents.Properties.Appearance.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtReportContents.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtReportContents.Properties.ReadOnly = True
        Me.txtReportContents.Size = New System.Drawing.Size(737, 70)
        Me.txtReportContents.StyleController = Me.LayoutControl3
        Me.txtReportContents.TabIndex = 9
        '
        'txtFixContents
        '
        Me.txtFixContents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFixContents.EditValue = ""
        Me.txtFixContents.Location = New System.Drawing.Point(64, 121)
        Me.txtFixContents.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFixContents.Name = "txtFixContents"
        Me.txtFixContents.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFixContents.Properties.Appearance.Options.UseFont = True
        Me.txtFixContents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtFixContents.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtFixContents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtFixContents.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtFixContents.Properties.ReadOnly = True
        Me.txtFixContents.Size = New System.Drawing.Size(732, 70)
        Me.txtFixContents.StyleController = Me.LayoutControl3
        Me.txtFixContents.TabIndex = 13
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem33, Me.LayoutControlItem34, Me.LayoutControlItem35, Me.EmptySpaceItem34, Me.LayoutControlItem38, Me.LayoutControlItem39, Me.EmptySpaceItem39, Me.EmptySpaceItem40, Me.LayoutControlItem48, Me.EmptySpaceItem46, Me.EmptySpaceItem35, Me.EmptySpaceItem36, Me.EmptySpaceItem42, Me.EmptySpaceItem37})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 2)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(799, 221)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.LabelControl16
        Me.LayoutControlItem33.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 5)
        Me.LayoutControlItem33.Name = "LayoutControlItem12"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(24, 21)
        Me.LayoutControlItem33.Text = "LayoutControlItem12"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem33.TextToControlDistance = 0
        Me.LayoutControlItem33.TextVisible = False
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.Control = Me.txtReportTitle
        Me.LayoutControlItem34.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem34.Location = New System.Drawing.Point(60, 5)
        Me.LayoutControlItem34.Name = "LayoutControlItem13"
        Me.LayoutControlItem34.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem34.Size = New System.Drawing.Size(733, 21)
        Me.LayoutControlItem34.Text = "LayoutControlItem13"
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem34.TextToControlDistance = 0
        Me.LayoutControlItem34.TextVisible = False
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.Control = Me.LabelControl12
        Me.LayoutControlItem35.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem35.Location = New System.Drawing.Point(0, 36)
        Me.LayoutControlItem35.Name = "LayoutControlItem14"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(44, 70)
        Me.LayoutControlItem35.Text = "LayoutControlItem14"
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem35.TextToControlDistance = 0
        Me.LayoutControlItem35.TextVisible = False
        '
        'EmptySpaceItem34
        '
        Me.EmptySpaceItem34.AllowHotTrack = False
        Me.EmptySpaceItem34.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem34.Location = New System.Drawing.Point(0, 106)
        Me.EmptySpaceItem34.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem34.MinSize = New System.Drawing.Size(10, 8)
        Me.EmptySpaceItem34.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem34.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem34.Size = New System.Drawing.Size(793, 10)
        Me.EmptySpaceItem34.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem34.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem34.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem38
        '
        Me.LayoutControlItem38.Control = Me.LabelControl18
        Me.LayoutControlItem38.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem38.Location = New System.Drawing.Point(0, 116)
        Me.LayoutControlItem38.Name = "LayoutControlItem19"
        Me.LayoutControlItem38.Size = New System.Drawing.Size(24, 70)
        Me.LayoutControlItem38.Text = "LayoutControlItem19"
        Me.LayoutControlItem38.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem38.TextToControlDistance = 0
        Me.LayoutControlItem38.TextVisible = False
        '
        'LayoutControlItem39
        '
        Me.LayoutControlItem39.Control = Me.txtReportContents
        Me.LayoutControlItem39.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem39.Location = New System.Drawing.Point(56, 36)
        Me.LayoutControlItem39.MaxSize = New System.Drawing.Size(0, 70)
        Me.LayoutControlItem39.MinSize = New System.Drawing.Size(10, 70)
        Me.LayoutControlItem39.Name = "LayoutControlItem20"
        Me.LayoutControlItem39.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem39.Size = New System.Drawing.Size(737, 70)
        Me.LayoutControlItem39.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem39.Text = "LayoutControlItem20"
        Me.LayoutControlItem39.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem39.TextToControlDistance = 0
        Me.LayoutControlItem39.TextVisible = False
        '
        'EmptySpaceItem39
        '
        Me.EmptySpaceItem39.AllowHotTrack = False
        Me.EmptySpaceItem39.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem39.Location = New System.Drawing.Point(24, 5)
        Me.EmptySpaceItem39.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem39.Size = New System.Drawing.Size(36, 21)
        Me.EmptySpaceItem39.Text = "EmptySpaceItem16"
        Me.EmptySpaceItem39.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem40
        '
        Me.EmptySpaceItem40.AllowHotTrack = False
        Me.EmptySpaceItem40.CustomizationFormText = "EmptySpaceItem17"
        Me.EmptySpaceItem40.Location = New System.Drawing.Point(44, 36)
        Me.EmptySpaceItem40.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem40.Size = New System.Drawing.Size(12, 70)
        Me.EmptySpaceItem40.Text = "EmptySpaceItem17"
        Me.EmptySpaceItem40.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem48
        '
        Me.LayoutControlItem48.Control = Me.txtFixContents
        Me.LayoutControlItem48.CustomizationFormText = "LayoutControlItem21"
        Me.LayoutControlItem48.Location = New System.Drawing.Point(61, 116)
        Me.LayoutControlItem48.MaxSize = New System.Drawing.Size(0, 70)
        Me.LayoutControlItem48.MinSize = New System.Drawing.Size(592, 70)
        Me.LayoutControlItem48.Name = "LayoutControlItem21"
        Me.LayoutControlItem48.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem48.Size = New System.Drawing.Size(732, 70)
        Me.LayoutControlItem48.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem48.Text = "LayoutControlItem21"
        Me.LayoutControlItem48.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem48.TextToControlDistance = 0
        Me.LayoutControlItem48.TextVisible = False
        '
        'EmptySpaceItem46
        '
        Me.EmptySpaceItem46.AllowHotTrack = False
        Me.EmptySpaceItem46.CustomizationFormText = "EmptySpaceItem22"
        Me.EmptySpaceItem46.Location = New System.Drawing.Point(24, 116)
        Me.EmptySpaceItem46.Name = "EmptySpaceItem22"
        Me.EmptySpaceItem46.Size = New System.Drawing.Size(37, 70)
        Me.EmptySpaceItem46.Text = "EmptySpaceItem22"
        Me.EmptySpaceItem46.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem35
        '
        Me.EmptySpaceItem35.AllowHotTrack = False
        Me.EmptySpaceItem35.CustomizationFormText = "EmptySpaceItem35"
        Me.EmptySpaceItem35.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem35.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem35.Name = "EmptySpaceItem35"
        Me.EmptySpaceItem35.Size = New System.Drawing.Size(793, 10)
        Me.EmptySpaceItem35.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem35.Text = "EmptySpaceItem35"
        Me.EmptySpaceItem35.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem36
        '
        Me.EmptySpaceItem36.AllowHotTrack = False
        Me.EmptySpaceItem36.CustomizationFormText = "EmptySpaceItem36"
        Me.EmptySpaceItem36.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem36.MinSize = New System.Drawing.Size(104, 5)
        Me.EmptySpaceItem36.Name = "EmptySpaceItem36"
        Me.EmptySpaceItem36.Size = New System.Drawing.Size(793, 5)
        Me.EmptySpaceItem36.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem36.Text = "EmptySpaceItem36"
        Me.EmptySpaceItem36.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem42
        '
        Me.EmptySpaceItem42.AllowHotTrack = False
        Me.EmptySpaceItem42.CustomizationFormText = "EmptySpaceItem42"
        Me.EmptySpaceItem42.Location = New System.Drawing.Point(0, 186)
        Me.EmptySpaceItem42.Name = "EmptySpaceItem42"
        Me.EmptySpaceItem42.Size = New System.Drawing.Size(793, 18)
        Me.EmptySpaceItem42.Text = "EmptySpaceItem42"
        Me.EmptySpaceItem42.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem37
        '
        Me.EmptySpaceItem37.AllowHotTrack = False
        Me.EmptySpaceItem37.CustomizationFormText = "EmptySpaceItem37"
        Me.EmptySpaceItem37.Location = New System.Drawing.Point(0, 204)
        Me.EmptySpaceItem37.Name = "EmptySpaceItem37"
        Me.EmptySpaceItem37.Size = New System.Drawing.Size(793, 11)
        Me.EmptySpaceItem37.Text = "EmptySpaceItem37"
        Me.EmptySpaceItem37.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 130)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(660, 41)
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Appearance.Control.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl2.Controls.Add(Me.btnNew)
        Me.LayoutControl2.Controls.Add(Me.btnSearch)
        Me.LayoutControl2.Controls.Add(Me.Dt_Reg_To)
        Me.LayoutControl2.Controls.Add(Me.LabelControl11)
        Me.LayoutControl2.Controls.Add(Me.Dt_Reg_From)
        Me.LayoutControl2.Controls.Add(Me.CboSearchStatus)
        Me.LayoutControl2.Controls.Add(Me.LabelControl2)
        Me.LayoutControl2.Controls.Add(Me.LabelControl9)
        Me.LayoutControl2.Controls.Add(Me.GrdList)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl2.Location = New System.Drawing.Point(3, 3)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2616, 22, 250, 350)
        Me.LayoutControl2.Root = Me.LayoutControlGroup12
        Me.LayoutControl2.Size = New System.Drawing.Size(811, 282)
        Me.LayoutControl2.TabIndex = 97
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Location = New System.Drawing.Point(731, 10)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(70, 25)
        Me.btnNew.StyleController = Me.LayoutControl2
        Me.btnNew.TabIndex = 98
        Me.btnNew.Text = "오류 신고"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(479, 10)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(50, 25)
        Me.btnSearch.StyleController = Me.LayoutControl2
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Text = "조회"
        '
        'Dt_Reg_To
        '
        Me.Dt_Reg_To.EditValue = Nothing
        Me.Dt_Reg_To.Location = New System.Drawing.Point(204, 10)
        Me.Dt_Reg_To.Margin = New System.Windows.Forms.Padding(0)
        Me.Dt_Reg_To.Name = "Dt_Reg_To"
        Me.Dt_Reg_To.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_To.Properties.Appearance.Options.UseFont = True
        Me.Dt_Reg_To.Properties.Appearance.Options.UseTextOptions = True
        Me.Dt_Reg_To.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Dt_Reg_To.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_To.Properties.AppearanceDisabled.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_To.Properties.AppearanceDropDown.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceDropDownHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_To.Properties.AppearanceDropDownHeader.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceDropDownHeaderHighlight.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceDropDownHighlight.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceFocused.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AppearanceWeekNumber.Options.UseFont = True
        Me.Dt_Reg_To.Properties.AutoHeight = False
        SerializableAppearanceObject16.Options.UseFont = True
        Me.Dt_Reg_To.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject16, "", Nothing, Nothing, True)})
        Me.Dt_Reg_To.Properties.Mask.EditMask = "yyyy년 M월 d일"
        Me.Dt_Reg_To.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.Dt_Reg_To.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.Dt_Reg_To.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.Dt_Reg_To.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.Dt_Reg_To.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.Dt_Reg_To.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject17.Options.UseFont = True
        Me.Dt_Reg_To.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject17, "", Nothing, Nothing, True)})
        Me.Dt_Reg_To.Size = New System.Drawing.Size(112, 25)
        Me.Dt_Reg_To.StyleController = Me.LayoutControl2
        Me.Dt_Reg_To.TabIndex = 2
        '
        'LabelControl11
        '
        Me.LabelControl11.Location = New System.Drawing.Point(193, 12)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(9, 14)
        Me.LabelControl11.StyleController = Me.LayoutControl2
        Me.LabelControl11.TabIndex = 96
        Me.LabelControl11.Text = "~"
        '
        'Dt_Reg_From
        '
        Me.Dt_Reg_From.EditValue = Nothing
        Me.Dt_Reg_From.Location = New System.Drawing.Point(79, 10)
        Me.Dt_Reg_From.Margin = New System.Windows.Forms.Padding(0)
        Me.Dt_Reg_From.Name = "Dt_Reg_From"
        Me.Dt_Reg_From.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_From.Properties.Appearance.Options.UseFont = True
        Me.Dt_Reg_From.Properties.Appearance.Options.UseTextOptions = True
        Me.Dt_Reg_From.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Dt_Reg_From.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_From.Properties.AppearanceDisabled.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_From.Properties.AppearanceDropDown.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceDropDownHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dt_Reg_From.Properties.AppearanceDropDownHeader.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceDropDownHeaderHighlight.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceDropDownHighlight.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceFocused.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AppearanceWeekNumber.Options.UseFont = True
        Me.Dt_Reg_From.Properties.AutoHeight = False
        SerializableAppearanceObject18.Options.UseFont = True
        Me.Dt_Reg_From.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject18, "", Nothing, Nothing, True)})
        Me.Dt_Reg_From.Properties.Mask.EditMask = "yyyy년 M월 d일"
        Me.Dt_Reg_From.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.Dt_Reg_From.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.Dt_Reg_From.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.Dt_Reg_From.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.Dt_Reg_From.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.Dt_Reg_From.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject19.Options.UseFont = True
        Me.Dt_Reg_From.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject19, "", Nothing, Nothing, True)})
        Me.Dt_Reg_From.Size = New System.Drawing.Size(112, 25)
        Me.Dt_Reg_From.StyleController = Me.LayoutControl2
        Me.Dt_Reg_From.TabIndex = 1
        '
        'CboSearchStatus
        '
        Me.CboSearchStatus.EditValue = ""
        Me.CboSearchStatus.Location = New System.Drawing.Point(386, 10)
        Me.CboSearchStatus.Name = "CboSearchStatus"
        Me.CboSearchStatus.Properties.AllowFocused = False
        Me.CboSearchStatus.Properties.Appearance.Options.UseFont = True
        Me.CboSearchStatus.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboSearchStatus.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboSearchStatus.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboSearchStatus.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboSearchStatus.Properties.AutoHeight = False
        SerializableAppearanceObject20.Options.UseFont = True
        Me.CboSearchStatus.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject20, "", Nothing, Nothing, True)})
        Me.CboSearchStatus.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboSearchStatus.Size = New System.Drawing.Size(80, 25)
        Me.CboSearchStatus.StyleController = Me.LayoutControl2
        Me.CboSearchStatus.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(328, 12)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(56, 21)
        Me.LabelControl2.StyleController = Me.LayoutControl2
        Me.LabelControl2.TabIndex = 95
        Me.LabelControl2.Text = "처리상태"
        '
        'LabelControl9
        '
        Me.LabelControl9.Location = New System.Drawing.Point(12, 12)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(54, 21)
        Me.LabelControl9.StyleController = Me.LayoutControl2
        Me.LabelControl9.TabIndex = 96
        Me.LabelControl9.Text = "등록기간"
        '
        'GrdList
        '
        GridLevelNode1.RelationName = "Level1"
        Me.GrdList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GrdList.Location = New System.Drawing.Point(10, 45)
        Me.GrdList.MainView = Me.GridView1
        Me.GrdList.Name = "GrdList"
        Me.GrdList.Padding = New System.Windows.Forms.Padding(1)
        Me.GrdList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemCheckEdit5, Me.RItemDown, Me.RItemDel, Me.RItemMove, Me.RItemRev, Me.RepositoryItemCheckEdit6, Me.RepositoryItemCheckEdit7})
        Me.GrdList.Size = New System.Drawing.Size(791, 227)
        Me.GrdList.TabIndex = 22
        Me.GrdList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn5, Me.GridColumn2, Me.GridColumn6, Me.GridColumn13, Me.GridColumn1, Me.GridColumn7, Me.GridColumn4, Me.GridColumn12, Me.GridColumn3, Me.GridColumn8, Me.GridColumn9, Me.GridColumn10, Me.GridColumn11, Me.GridColumn14})
        Me.GridView1.GridControl = Me.GrdList
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.OptionsView.ShowIndicator = False
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn5.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn5.Caption = "번호"
        Me.GridColumn5.FieldName = "NO_SEQ"
        Me.GridColumn5.MaxWidth = 40
        Me.GridColumn5.MinWidth = 40
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Width = 40
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.Caption = "제목"
        Me.GridColumn2.FieldName = "ERR_TITLE"
        Me.GridColumn2.MaxWidth = 320
        Me.GridColumn2.MinWidth = 320
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn2.OptionsColumn.FixedWidth = True
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 190
        '
        'GridColumn6
        '
        Me.GridColumn6.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn6.Caption = "소속기관"
        Me.GridColumn6.FieldName = "DS_ORG"
        Me.GridColumn6.MaxWidth = 175
        Me.GridColumn6.MinWidth = 175
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        Me.GridColumn6.Width = 175
        '
        'GridColumn13
        '
        Me.GridColumn13.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn13.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn13.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn13.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn13.Caption = "등록자"
        Me.GridColumn13.FieldName = "DS_WRITER"
        Me.GridColumn13.MaxWidth = 60
        Me.GridColumn13.MinWidth = 60
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.OptionsColumn.AllowEdit = False
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 2
        Me.GridColumn13.Width = 60
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.Caption = "등록일"
        Me.GridColumn1.DisplayFormat.FormatString = "yyyy-M-d"
        Me.GridColumn1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumn1.FieldName = "REG_DATE"
        Me.GridColumn1.MaxWidth = 75
        Me.GridColumn1.MinWidth = 75
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 3
        '
        'GridColumn7
        '
        Me.GridColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn7.Caption = "답변일"
        Me.GridColumn7.DisplayFormat.FormatString = "yyyy-M-d"
        Me.GridColumn7.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumn7.FieldName = "UPDATE_DATE"
        Me.GridColumn7.MaxWidth = 75
        Me.GridColumn7.MinWidth = 75
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 4
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.Caption = "상태"
        Me.GridColumn4.FieldName = "DS_STATUS"
        Me.GridColumn4.MaxWidth = 70
        Me.GridColumn4.MinWidth = 70
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 5
        Me.GridColumn4.Width = 70
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "신고내용"
        Me.GridColumn12.FieldName = "ERR_CONTENT"
        Me.GridColumn12.Name = "GridColumn12"
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "법령명"
        Me.GridColumn3.FieldName = "LS_NM"
        Me.GridColumn3.MaxWidth = 210
        Me.GridColumn3.MinWidth = 210
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn3.OptionsColumn.FixedWidth = True
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.OptionsFilter.AllowFilter = False
        Me.GridColumn3.Width = 200
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "법령구분"
        Me.GridColumn8.FieldName = "TY_LS"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "조치내역"
        Me.GridColumn9.FieldName = "FIX_CONTENT"
        Me.GridColumn9.Name = "GridColumn9"
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "다운로드"
        Me.GridColumn10.FieldName = "DS_LAWFILE"
        Me.GridColumn10.Name = "GridColumn10"
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "로그파일"
        Me.GridColumn11.FieldName = "DS_LOGFILE"
        Me.GridColumn11.Name = "GridColumn11"
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "조치메일수신여부"
        Me.GridColumn14.FieldName = "YN_EMAIL"
        Me.GridColumn14.Name = "GridColumn14"
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "다운로드", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject21, "", Nothing, Nothing, True)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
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
        'RepositoryItemCheckEdit5
        '
        Me.RepositoryItemCheckEdit5.AutoHeight = False
        Me.RepositoryItemCheckEdit5.Name = "RepositoryItemCheckEdit5"
        '
        'RItemDown
        '
        Me.RItemDown.Name = "RItemDown"
        '
        'RItemDel
        '
        Me.RItemDel.Name = "RItemDel"
        '
        'RItemMove
        '
        Me.RItemMove.Name = "RItemMove"
        '
        'RItemRev
        '
        Me.RItemRev.Name = "RItemRev"
        '
        'RepositoryItemCheckEdit6
        '
        Me.RepositoryItemCheckEdit6.AutoHeight = False
        Me.RepositoryItemCheckEdit6.Name = "RepositoryItemCheckEdit6"
        '
        'RepositoryItemCheckEdit7
        '
        Me.RepositoryItemCheckEdit7.AutoHeight = False
        Me.RepositoryItemCheckEdit7.Name = "RepositoryItemCheckEdit7"
        '
        'LayoutControlGroup12
        '
        Me.LayoutControlGroup12.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup12.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup12.CustomizationFormText = "LayoutControlGroup12"
        Me.LayoutControlGroup12.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem4, Me.EmptySpaceItem2, Me.EmptySpaceItem1, Me.LayoutControlItem3, Me.EmptySpaceItem3, Me.LayoutControlItem8, Me.LayoutControlItem5, Me.LayoutControlItem2, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.EmptySpaceItem7, Me.EmptySpaceItem4, Me.LayoutControlItem6})
        Me.LayoutControlGroup12.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup12.Name = "LayoutControlGroup12"
        Me.LayoutControlGroup12.Size = New System.Drawing.Size(811, 282)
        Me.LayoutControlGroup12.Text = "LayoutControlGroup12"
        Me.LayoutControlGroup12.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GrdList
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 35)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(791, 227)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.LabelControl9
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(58, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(58, 25)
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
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(58, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(11, 25)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(306, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.LabelControl2
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(316, 0)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(456, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(13, 25)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.CboSearchStatus
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(376, 0)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(80, 25)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.Dt_Reg_From
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(69, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.LabelControl11
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(181, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(13, 25)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.Dt_Reg_To
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(194, 0)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(112, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.btnSearch
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(469, 0)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 25)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(791, 10)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(519, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(202, 25)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btnNew
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(721, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(70, 25)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(7, 299)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(799, 3)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 98
        Me.PictureBox3.TabStop = False
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Appearance.Options.UseBorderColor = True
        Me.GroupControl1.AppearanceCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.AppearanceCaption.BorderColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.AppearanceCaption.Options.UseBackColor = True
        Me.GroupControl1.AppearanceCaption.Options.UseBorderColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.PictureBox3)
        Me.GroupControl1.Controls.Add(Me.LayoutControl3)
        Me.GroupControl1.Controls.Add(Me.LayoutControl2)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(10, 12)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(817, 523)
        Me.GroupControl1.TabIndex = 99
        Me.GroupControl1.Text = "GroupControl1"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        '
        'frmErrorReportList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 544)
        Me.Controls.Add(Me.GroupControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorReportList"
        Me.Padding = New System.Windows.Forms.Padding(10, 12, 10, 12)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "시스템 오류신고"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txtLawType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.txtReportTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportContents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFixContents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.Dt_Reg_To.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dt_Reg_To.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dt_Reg_From.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dt_Reg_From.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSearchStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.LayoutControlGroup12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
