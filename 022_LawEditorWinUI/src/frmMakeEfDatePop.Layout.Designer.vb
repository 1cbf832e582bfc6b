Partial Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject37 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject38 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject39 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject40 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject41 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject42 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakeEfDatePop))
        Dim SerializableAppearanceObject52 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject53 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim GridLevelNode3 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.EmptySpaceItem14 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtb_ADEfDateContent = New System.Windows.Forms.RichTextBox()
        Me.cmb_specDate_D_D = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_specDate_M_D = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_specDate_Y_D = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_specDate_M_B = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_specDate_D_B = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_specDate_Y_B = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btn_openPastDateCalcPop = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cmb_dateType_D = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmb_dateType_B = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txt_dateDegree_D = New DevExpress.XtraEditors.TextEdit()
        Me.txt_dateDegree_B = New DevExpress.XtraEditors.TextEdit()
        Me.txt_AncDate_B = New DevExpress.XtraEditors.TextEdit()
        Me.txt_AncDate_D = New DevExpress.XtraEditors.TextEdit()
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_applyToAD = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_applyEfDate_D = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.rd_EfType_D = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.grd_JoEfDateList_D = New DevExpress.XtraGrid.GridControl()
        Me.gv_JoEfDateList_D = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_delList = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_addList = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_refreshList = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.rd_EfType_B = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_AncDate_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_AncDate_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_dateType_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_dateType_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_dateDegree_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_dateDegree_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.pnl_openPastDateCalcPop = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_Y_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_D_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_M_B = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_Y_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_M_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnl_specDate_D_D = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cmb_specDate_D_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_specDate_M_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_specDate_Y_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_specDate_M_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_specDate_D_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_specDate_Y_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_dateType_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_dateType_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_dateDegree_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_dateDegree_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_AncDate_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_AncDate_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rd_EfType_D.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_JoEfDateList_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_JoEfDateList_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rd_EfType_B.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_AncDate_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_AncDate_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_dateType_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_dateType_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_dateDegree_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_dateDegree_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_openPastDateCalcPop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_Y_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_D_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_M_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_Y_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_M_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnl_specDate_D_D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EmptySpaceItem14
        '
        Me.EmptySpaceItem14.AllowHotTrack = False
        Me.EmptySpaceItem14.CustomizationFormText = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Location = New System.Drawing.Point(370, 150)
        Me.EmptySpaceItem14.MinSize = New System.Drawing.Size(50, 24)
        Me.EmptySpaceItem14.Name = "EmptySpaceItem14"
        Me.EmptySpaceItem14.Size = New System.Drawing.Size(98, 30)
        Me.EmptySpaceItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem14.Text = "EmptySpaceItem14"
        Me.EmptySpaceItem14.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.Label3)
        Me.LayoutControl1.Controls.Add(Me.Label2)
        Me.LayoutControl1.Controls.Add(Me.Label1)
        Me.LayoutControl1.Controls.Add(Me.rtb_ADEfDateContent)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_D_D)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_M_D)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_Y_D)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_M_B)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_D_B)
        Me.LayoutControl1.Controls.Add(Me.cmb_specDate_Y_B)
        Me.LayoutControl1.Controls.Add(Me.btn_openPastDateCalcPop)
        Me.LayoutControl1.Controls.Add(Me.cmb_dateType_D)
        Me.LayoutControl1.Controls.Add(Me.cmb_dateType_B)
        Me.LayoutControl1.Controls.Add(Me.txt_dateDegree_D)
        Me.LayoutControl1.Controls.Add(Me.txt_dateDegree_B)
        Me.LayoutControl1.Controls.Add(Me.txt_AncDate_B)
        Me.LayoutControl1.Controls.Add(Me.txt_AncDate_D)
        Me.LayoutControl1.Controls.Add(Me.btn_close)
        Me.LayoutControl1.Controls.Add(Me.btn_applyToAD)
        Me.LayoutControl1.Controls.Add(Me.btn_applyEfDate_D)
        Me.LayoutControl1.Controls.Add(Me.rd_EfType_D)
        Me.LayoutControl1.Controls.Add(Me.LabelControl2)
        Me.LayoutControl1.Controls.Add(Me.grd_JoEfDateList_D)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.btn_delList)
        Me.LayoutControl1.Controls.Add(Me.btn_addList)
        Me.LayoutControl1.Controls.Add(Me.btn_refreshList)
        Me.LayoutControl1.Controls.Add(Me.rd_EfType_B)
        Me.LayoutControl1.Controls.Add(Me.LabelControl5)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1179, 328, 560, 540)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(827, 602)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(835, 335)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 205)
        Me.Label3.TabIndex = 51
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 335)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 205)
        Me.Label2.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 330)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(835, 5)
        Me.Label1.TabIndex = 49
        '
        'rtb_ADEfDateContent
        '
        Me.rtb_ADEfDateContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtb_ADEfDateContent.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.rtb_ADEfDateContent.Location = New System.Drawing.Point(20, 335)
        Me.rtb_ADEfDateContent.Margin = New System.Windows.Forms.Padding(0)
        Me.rtb_ADEfDateContent.Name = "rtb_ADEfDateContent"
        Me.rtb_ADEfDateContent.Size = New System.Drawing.Size(815, 205)
        Me.rtb_ADEfDateContent.TabIndex = 48
        Me.rtb_ADEfDateContent.Text = "ㄴㅇㅁㄻㄴㅇㄻㄴㄹ"
        '
        'cmb_specDate_D_D
        '
        Me.cmb_specDate_D_D.Location = New System.Drawing.Point(570, 256)
        Me.cmb_specDate_D_D.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_D_D.Name = "cmb_specDate_D_D"
        Me.cmb_specDate_D_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_D_D.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_D_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_D_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_D_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.AutoHeight = False
        SerializableAppearanceObject37.Options.UseFont = True
        Me.cmb_specDate_D_D.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject37, "", Nothing, Nothing, True)})
        Me.cmb_specDate_D_D.Properties.DropDownRows = 20
        Me.cmb_specDate_D_D.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_D_D.Size = New System.Drawing.Size(50, 25)
        Me.cmb_specDate_D_D.StyleController = Me.LayoutControl1
        Me.cmb_specDate_D_D.TabIndex = 39
        '
        'cmb_specDate_M_D
        '
        Me.cmb_specDate_M_D.Location = New System.Drawing.Point(520, 256)
        Me.cmb_specDate_M_D.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_M_D.Name = "cmb_specDate_M_D"
        Me.cmb_specDate_M_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_M_D.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_M_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_M_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_M_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.AutoHeight = False
        SerializableAppearanceObject38.Options.UseFont = True
        Me.cmb_specDate_M_D.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject38, "", Nothing, Nothing, True)})
        Me.cmb_specDate_M_D.Properties.DropDownRows = 20
        Me.cmb_specDate_M_D.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_M_D.Size = New System.Drawing.Size(50, 25)
        Me.cmb_specDate_M_D.StyleController = Me.LayoutControl1
        Me.cmb_specDate_M_D.TabIndex = 40
        '
        'cmb_specDate_Y_D
        '
        Me.cmb_specDate_Y_D.Location = New System.Drawing.Point(450, 256)
        Me.cmb_specDate_Y_D.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_Y_D.Name = "cmb_specDate_Y_D"
        Me.cmb_specDate_Y_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_Y_D.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_Y_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_Y_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_Y_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.AutoHeight = False
        SerializableAppearanceObject39.Options.UseFont = True
        Me.cmb_specDate_Y_D.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject39, "", Nothing, Nothing, True)})
        Me.cmb_specDate_Y_D.Properties.DropDownRows = 20
        Me.cmb_specDate_Y_D.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_Y_D.Size = New System.Drawing.Size(70, 25)
        Me.cmb_specDate_Y_D.StyleController = Me.LayoutControl1
        Me.cmb_specDate_Y_D.TabIndex = 39
        '
        'cmb_specDate_M_B
        '
        Me.cmb_specDate_M_B.Location = New System.Drawing.Point(618, 15)
        Me.cmb_specDate_M_B.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_M_B.Name = "cmb_specDate_M_B"
        Me.cmb_specDate_M_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_M_B.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_M_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_M_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_M_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.AutoHeight = False
        SerializableAppearanceObject40.Options.UseFont = True
        Me.cmb_specDate_M_B.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject40, "", Nothing, Nothing, True)})
        Me.cmb_specDate_M_B.Properties.DropDownRows = 20
        Me.cmb_specDate_M_B.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_M_B.Size = New System.Drawing.Size(50, 30)
        Me.cmb_specDate_M_B.StyleController = Me.LayoutControl1
        Me.cmb_specDate_M_B.TabIndex = 37
        '
        'cmb_specDate_D_B
        '
        Me.cmb_specDate_D_B.Location = New System.Drawing.Point(668, 15)
        Me.cmb_specDate_D_B.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_D_B.Name = "cmb_specDate_D_B"
        Me.cmb_specDate_D_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_D_B.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_D_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_D_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_D_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.AutoHeight = False
        SerializableAppearanceObject41.Options.UseFont = True
        Me.cmb_specDate_D_B.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject41, "", Nothing, Nothing, True)})
        Me.cmb_specDate_D_B.Properties.DropDownRows = 20
        Me.cmb_specDate_D_B.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_D_B.Size = New System.Drawing.Size(50, 30)
        Me.cmb_specDate_D_B.StyleController = Me.LayoutControl1
        Me.cmb_specDate_D_B.TabIndex = 38
        '
        'cmb_specDate_Y_B
        '
        Me.cmb_specDate_Y_B.Location = New System.Drawing.Point(548, 15)
        Me.cmb_specDate_Y_B.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_specDate_Y_B.Name = "cmb_specDate_Y_B"
        Me.cmb_specDate_Y_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_specDate_Y_B.Properties.Appearance.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_specDate_Y_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_specDate_Y_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_specDate_Y_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.AutoHeight = False
        SerializableAppearanceObject42.Options.UseFont = True
        Me.cmb_specDate_Y_B.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject42, "", Nothing, Nothing, True)})
        Me.cmb_specDate_Y_B.Properties.DropDownRows = 20
        Me.cmb_specDate_Y_B.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_specDate_Y_B.Size = New System.Drawing.Size(70, 30)
        Me.cmb_specDate_Y_B.StyleController = Me.LayoutControl1
        Me.cmb_specDate_Y_B.TabIndex = 36
        '
        'btn_openPastDateCalcPop
        '
        Me.btn_openPastDateCalcPop.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_openPastDateCalcPop.BackgroundImage"), System.Drawing.Image)
        Me.btn_openPastDateCalcPop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_openPastDateCalcPop.FlatAppearance.BorderSize = 0
        Me.btn_openPastDateCalcPop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_openPastDateCalcPop.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_openPastDateCalcPop.Location = New System.Drawing.Point(745, 15)
        Me.btn_openPastDateCalcPop.Name = "btn_openPastDateCalcPop"
        Me.btn_openPastDateCalcPop.Size = New System.Drawing.Size(100, 30)
        Me.btn_openPastDateCalcPop.TabIndex = 6
        Me.btn_openPastDateCalcPop.Text = "시행일자 확인"
        Me.btn_openPastDateCalcPop.UseVisualStyleBackColor = True
        '
        'cmb_dateType_D
        '
        Me.cmb_dateType_D.Location = New System.Drawing.Point(315, 256)
        Me.cmb_dateType_D.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_dateType_D.Name = "cmb_dateType_D"
        Me.cmb_dateType_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_dateType_D.Properties.Appearance.Options.UseFont = True
        Me.cmb_dateType_D.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_dateType_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_dateType_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_dateType_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_dateType_D.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_dateType_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_dateType_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_dateType_D.Properties.AutoHeight = False
        SerializableAppearanceObject52.Options.UseFont = True
        Me.cmb_dateType_D.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject52, "", Nothing, Nothing, True)})
        Me.cmb_dateType_D.Properties.Items.AddRange(New Object() {"일", "개월", "년"})
        Me.cmb_dateType_D.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_dateType_D.Size = New System.Drawing.Size(50, 25)
        Me.cmb_dateType_D.StyleController = Me.LayoutControl1
        Me.cmb_dateType_D.TabIndex = 44
        '
        'cmb_dateType_B
        '
        Me.cmb_dateType_B.Location = New System.Drawing.Point(405, 15)
        Me.cmb_dateType_B.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_dateType_B.Name = "cmb_dateType_B"
        Me.cmb_dateType_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_dateType_B.Properties.Appearance.Options.UseFont = True
        Me.cmb_dateType_B.Properties.Appearance.Options.UseTextOptions = True
        Me.cmb_dateType_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmb_dateType_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmb_dateType_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_dateType_B.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_dateType_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_dateType_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_dateType_B.Properties.AutoHeight = False
        SerializableAppearanceObject53.Options.UseFont = True
        Me.cmb_dateType_B.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject53, "", Nothing, Nothing, True)})
        Me.cmb_dateType_B.Properties.Items.AddRange(New Object() {"일", "개월", "년"})
        Me.cmb_dateType_B.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmb_dateType_B.Size = New System.Drawing.Size(58, 30)
        Me.cmb_dateType_B.StyleController = Me.LayoutControl1
        Me.cmb_dateType_B.TabIndex = 35
        '
        'txt_dateDegree_D
        '
        Me.txt_dateDegree_D.Location = New System.Drawing.Point(255, 256)
        Me.txt_dateDegree_D.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_dateDegree_D.Name = "txt_dateDegree_D"
        Me.txt_dateDegree_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dateDegree_D.Properties.Appearance.Options.UseFont = True
        Me.txt_dateDegree_D.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_dateDegree_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_dateDegree_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_dateDegree_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_dateDegree_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_dateDegree_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_dateDegree_D.Properties.AutoHeight = False
        Me.txt_dateDegree_D.Size = New System.Drawing.Size(60, 25)
        Me.txt_dateDegree_D.StyleController = Me.LayoutControl1
        Me.txt_dateDegree_D.TabIndex = 34
        '
        'txt_dateDegree_B
        '
        Me.txt_dateDegree_B.EditValue = ""
        Me.txt_dateDegree_B.Location = New System.Drawing.Point(333, 15)
        Me.txt_dateDegree_B.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_dateDegree_B.Name = "txt_dateDegree_B"
        Me.txt_dateDegree_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dateDegree_B.Properties.Appearance.Options.UseFont = True
        Me.txt_dateDegree_B.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_dateDegree_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_dateDegree_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_dateDegree_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_dateDegree_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_dateDegree_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_dateDegree_B.Properties.AutoHeight = False
        Me.txt_dateDegree_B.Size = New System.Drawing.Size(72, 30)
        Me.txt_dateDegree_B.StyleController = Me.LayoutControl1
        Me.txt_dateDegree_B.TabIndex = 43
        '
        'txt_AncDate_B
        '
        Me.txt_AncDate_B.EditValue = "공포한 날"
        Me.txt_AncDate_B.Enabled = False
        Me.txt_AncDate_B.Location = New System.Drawing.Point(468, 15)
        Me.txt_AncDate_B.Name = "txt_AncDate_B"
        Me.txt_AncDate_B.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_AncDate_B.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_AncDate_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.txt_AncDate_B.Properties.AutoHeight = False
        Me.txt_AncDate_B.Size = New System.Drawing.Size(80, 30)
        Me.txt_AncDate_B.StyleController = Me.LayoutControl1
        Me.txt_AncDate_B.TabIndex = 41
        '
        'txt_AncDate_D
        '
        Me.txt_AncDate_D.EditValue = "공포한 날"
        Me.txt_AncDate_D.Enabled = False
        Me.txt_AncDate_D.Location = New System.Drawing.Point(370, 256)
        Me.txt_AncDate_D.Name = "txt_AncDate_D"
        Me.txt_AncDate_D.Properties.Appearance.Options.UseTextOptions = True
        Me.txt_AncDate_D.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txt_AncDate_D.Properties.AutoHeight = False
        Me.txt_AncDate_D.Size = New System.Drawing.Size(80, 25)
        Me.txt_AncDate_D.StyleController = Me.LayoutControl1
        Me.txt_AncDate_D.TabIndex = 42
        '
        'btn_close
        '
        Me.btn_close.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_close.BackgroundImage"), System.Drawing.Image)
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.FlatAppearance.BorderSize = 0
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_close.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_close.Location = New System.Drawing.Point(790, 550)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(55, 30)
        Me.btn_close.TabIndex = 8
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'btn_applyToAD
        '
        Me.btn_applyToAD.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_applyToAD.BackgroundImage"), System.Drawing.Image)
        Me.btn_applyToAD.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_applyToAD.FlatAppearance.BorderSize = 0
        Me.btn_applyToAD.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_applyToAD.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_applyToAD.Location = New System.Drawing.Point(685, 550)
        Me.btn_applyToAD.Name = "btn_applyToAD"
        Me.btn_applyToAD.Size = New System.Drawing.Size(100, 30)
        Me.btn_applyToAD.TabIndex = 7
        Me.btn_applyToAD.Text = "부칙에 반영"
        Me.btn_applyToAD.UseVisualStyleBackColor = True
        '
        'btn_applyEfDate_D
        '
        Me.btn_applyEfDate_D.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_applyEfDate_D.BackgroundImage"), System.Drawing.Image)
        Me.btn_applyEfDate_D.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_applyEfDate_D.FlatAppearance.BorderSize = 0
        Me.btn_applyEfDate_D.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_applyEfDate_D.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_applyEfDate_D.Location = New System.Drawing.Point(785, 256)
        Me.btn_applyEfDate_D.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_applyEfDate_D.Name = "btn_applyEfDate_D"
        Me.btn_applyEfDate_D.Size = New System.Drawing.Size(60, 25)
        Me.btn_applyEfDate_D.TabIndex = 7
        Me.btn_applyEfDate_D.Text = "등록▲"
        Me.btn_applyEfDate_D.UseVisualStyleBackColor = True
        '
        'rd_EfType_D
        '
        Me.rd_EfType_D.Location = New System.Drawing.Point(10, 256)
        Me.rd_EfType_D.Margin = New System.Windows.Forms.Padding(0)
        Me.rd_EfType_D.Name = "rd_EfType_D"
        Me.rd_EfType_D.Properties.AllowFocused = False
        Me.rd_EfType_D.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.rd_EfType_D.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_EfType_D.Properties.Appearance.Options.UseBackColor = True
        Me.rd_EfType_D.Properties.Appearance.Options.UseFont = True
        Me.rd_EfType_D.Properties.Appearance.Options.UseTextOptions = True
        Me.rd_EfType_D.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.rd_EfType_D.Properties.AppearanceDisabled.Options.UseFont = True
        Me.rd_EfType_D.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_EfType_D.Properties.AppearanceFocused.Options.UseFont = True
        Me.rd_EfType_D.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.rd_EfType_D.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rd_EfType_D.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("0", "공포한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "특정한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "경과한 날")})
        Me.rd_EfType_D.Size = New System.Drawing.Size(240, 25)
        Me.rd_EfType_D.StyleController = Me.LayoutControl1
        Me.rd_EfType_D.TabIndex = 25
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.Red
        Me.LabelControl2.Location = New System.Drawing.Point(12, 303)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(831, 25)
        Me.LabelControl2.StyleController = Me.LayoutControl1
        Me.LabelControl2.TabIndex = 18
        Me.LabelControl2.Text = "■ 조문내용"
        '
        'grd_JoEfDateList_D
        '
        GridLevelNode3.RelationName = "Level1"
        Me.grd_JoEfDateList_D.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode3})
        Me.grd_JoEfDateList_D.Location = New System.Drawing.Point(12, 92)
        Me.grd_JoEfDateList_D.MainView = Me.gv_JoEfDateList_D
        Me.grd_JoEfDateList_D.Name = "grd_JoEfDateList_D"
        Me.grd_JoEfDateList_D.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit2, Me.RepositoryItemComboBox1})
        Me.grd_JoEfDateList_D.Size = New System.Drawing.Size(831, 162)
        Me.grd_JoEfDateList_D.TabIndex = 1
        Me.grd_JoEfDateList_D.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_JoEfDateList_D})
        '
        'gv_JoEfDateList_D
        '
        Me.gv_JoEfDateList_D.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.Val6, Me.GridColumn4})
        Me.gv_JoEfDateList_D.GridControl = Me.grd_JoEfDateList_D
        Me.gv_JoEfDateList_D.Name = "gv_JoEfDateList_D"
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn1.AppearanceCell.Options.UseFont = True
        Me.GridColumn1.AppearanceHeader.Options.UseFont = True
        Me.GridColumn1.Caption = "선택"
        Me.GridColumn1.FieldName = "Val1"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.Width = 40
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseFont = True
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.Caption = "조문"
        Me.GridColumn2.FieldName = "Val2"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 592
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseFont = True
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridColumn3.Caption = "시행일"
        Me.GridColumn3.FieldName = "Val3"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 132
        '
        'Val6
        '
        Me.Val6.Caption = "공포번호"
        Me.Val6.ColumnEdit = Me.RepositoryItemComboBox1
        Me.Val6.FieldName = "Val6"
        Me.Val6.Name = "Val6"
        Me.Val6.Width = 80
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseFont = True
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridColumn4.Caption = "삭제"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemHyperLinkEdit2
        Me.GridColumn4.FieldName = "Val4"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 2
        Me.GridColumn4.Width = 50
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.Appearance.Options.UseTextOptions = True
        Me.RepositoryItemHyperLinkEdit2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        '
        'LabelControl3
        '
        Me.LabelControl3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl3.Appearance.ForeColor = System.Drawing.Color.Red
        Me.LabelControl3.Location = New System.Drawing.Point(623, 258)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(160, 21)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 17
        Me.LabelControl3.Text = "☞ 등록 버튼을 클릭하세요"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.Red
        Me.LabelControl1.Location = New System.Drawing.Point(12, 67)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(585, 21)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 17
        Me.LabelControl1.Text = "■ 단서"
        '
        'btn_delList
        '
        Me.btn_delList.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_delList.BackgroundImage"), System.Drawing.Image)
        Me.btn_delList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delList.FlatAppearance.BorderSize = 0
        Me.btn_delList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_delList.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_delList.ForeColor = System.Drawing.Color.Red
        Me.btn_delList.Location = New System.Drawing.Point(790, 65)
        Me.btn_delList.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_delList.Name = "btn_delList"
        Me.btn_delList.Size = New System.Drawing.Size(55, 25)
        Me.btn_delList.TabIndex = 9
        Me.btn_delList.Text = "삭제▼"
        Me.btn_delList.UseVisualStyleBackColor = True
        '
        'btn_addList
        '
        Me.btn_addList.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_addList.BackgroundImage"), System.Drawing.Image)
        Me.btn_addList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_addList.FlatAppearance.BorderSize = 0
        Me.btn_addList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_addList.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_addList.ForeColor = System.Drawing.Color.Blue
        Me.btn_addList.Location = New System.Drawing.Point(730, 65)
        Me.btn_addList.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_addList.Name = "btn_addList"
        Me.btn_addList.Size = New System.Drawing.Size(55, 25)
        Me.btn_addList.TabIndex = 6
        Me.btn_addList.Text = "추가▲"
        Me.btn_addList.UseVisualStyleBackColor = True
        '
        'btn_refreshList
        '
        Me.btn_refreshList.BackgroundImage = CType(ComponentResourceManager.GetObject("btn_refreshList.BackgroundImage"), System.Drawing.Image)
        Me.btn_refreshList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_refreshList.FlatAppearance.BorderSize = 0
        Me.btn_refreshList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_refreshList.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_refreshList.Location = New System.Drawing.Point(599, 65)
        Me.btn_refreshList.Name = "btn_refreshList"
        Me.btn_refreshList.Size = New System.Drawing.Size(121, 25)
        Me.btn_refreshList.TabIndex = 5
        Me.btn_refreshList.Text = "개정문 분석"
        Me.btn_refreshList.UseVisualStyleBackColor = True
        '
        'rd_EfType_B
        '
        Me.rd_EfType_B.Location = New System.Drawing.Point(86, 17)
        Me.rd_EfType_B.Margin = New System.Windows.Forms.Padding(0)
        Me.rd_EfType_B.Name = "rd_EfType_B"
        Me.rd_EfType_B.Properties.AllowFocused = False
        Me.rd_EfType_B.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.rd_EfType_B.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_EfType_B.Properties.Appearance.Options.UseBackColor = True
        Me.rd_EfType_B.Properties.Appearance.Options.UseFont = True
        Me.rd_EfType_B.Properties.Appearance.Options.UseTextOptions = True
        Me.rd_EfType_B.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.rd_EfType_B.Properties.AppearanceDisabled.Options.UseFont = True
        Me.rd_EfType_B.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_EfType_B.Properties.AppearanceFocused.Options.UseFont = True
        Me.rd_EfType_B.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.rd_EfType_B.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rd_EfType_B.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("0", "공포한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "특정한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "경과한 날")})
        Me.rd_EfType_B.Size = New System.Drawing.Size(240, 26)
        Me.rd_EfType_B.StyleController = Me.LayoutControl1
        Me.rd_EfType_B.TabIndex = 24
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl5.Appearance.ForeColor = System.Drawing.Color.Red
        Me.LabelControl5.Location = New System.Drawing.Point(12, 17)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(70, 25)
        Me.LabelControl5.StyleController = Me.LayoutControl1
        Me.LabelControl5.TabIndex = 16
        Me.LabelControl5.Text = "■ 시행일"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.EmptySpaceItem4, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem3, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem10, Me.EmptySpaceItem2, Me.EmptySpaceItem7, Me.LayoutControlItem13, Me.LayoutControlItem14, Me.pnl_AncDate_D, Me.pnl_AncDate_B, Me.pnl_dateType_B, Me.pnl_dateType_D, Me.pnl_dateDegree_B, Me.pnl_dateDegree_D, Me.EmptySpaceItem1, Me.EmptySpaceItem5, Me.pnl_openPastDateCalcPop, Me.pnl_specDate_Y_B, Me.pnl_specDate_D_B, Me.pnl_specDate_M_B, Me.pnl_specDate_Y_D, Me.pnl_specDate_M_D, Me.pnl_specDate_D_D, Me.LayoutControlItem4, Me.LayoutControlItem17, Me.LayoutControlItem11, Me.LayoutControlItem15, Me.LayoutControlItem16, Me.LayoutControlItem1, Me.EmptySpaceItem8, Me.LayoutControlItem18, Me.EmptySpaceItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(855, 585)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.rd_EfType_B
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(74, 10)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(244, 30)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(244, 30)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(244, 30)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 40)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(0, 20)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(104, 20)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(835, 20)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.btn_addList
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(715, 60)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btn_delList
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(775, 60)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.LabelControl1
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 60)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(79, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(589, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.grd_JoEfDateList_D
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 85)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(835, 166)
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.LabelControl2
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 296)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(0, 29)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(128, 29)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(835, 29)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.rd_EfType_D
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 251)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(240, 25)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(240, 25)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem9.Size = New System.Drawing.Size(240, 25)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.btn_applyEfDate_D
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(775, 251)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem10.Size = New System.Drawing.Size(60, 25)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 276)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(0, 20)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(104, 20)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(835, 20)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 545)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(0, 30)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(104, 30)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(675, 30)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.btn_applyToAD
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(675, 545)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(100, 30)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.btn_close
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(775, 545)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(60, 30)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'pnl_AncDate_D
        '
        Me.pnl_AncDate_D.Control = Me.txt_AncDate_D
        Me.pnl_AncDate_D.CustomizationFormText = "LayoutControlItem18"
        Me.pnl_AncDate_D.Location = New System.Drawing.Point(355, 251)
        Me.pnl_AncDate_D.MinSize = New System.Drawing.Size(85, 24)
        Me.pnl_AncDate_D.Name = "pnl_AncDate_D"
        Me.pnl_AncDate_D.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.pnl_AncDate_D.Size = New System.Drawing.Size(85, 25)
        Me.pnl_AncDate_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_AncDate_D.Text = "pnl_AncDate_D"
        Me.pnl_AncDate_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_AncDate_D.TextToControlDistance = 0
        Me.pnl_AncDate_D.TextVisible = False
        Me.pnl_AncDate_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_AncDate_B
        '
        Me.pnl_AncDate_B.Control = Me.txt_AncDate_B
        Me.pnl_AncDate_B.CustomizationFormText = "LayoutControlItem19"
        Me.pnl_AncDate_B.Location = New System.Drawing.Point(453, 10)
        Me.pnl_AncDate_B.MaxSize = New System.Drawing.Size(85, 0)
        Me.pnl_AncDate_B.MinSize = New System.Drawing.Size(85, 24)
        Me.pnl_AncDate_B.Name = "pnl_AncDate_B"
        Me.pnl_AncDate_B.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.pnl_AncDate_B.Size = New System.Drawing.Size(85, 30)
        Me.pnl_AncDate_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_AncDate_B.Text = "pnl_AncDate_B"
        Me.pnl_AncDate_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_AncDate_B.TextToControlDistance = 0
        Me.pnl_AncDate_B.TextVisible = False
        Me.pnl_AncDate_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_dateType_B
        '
        Me.pnl_dateType_B.Control = Me.cmb_dateType_B
        Me.pnl_dateType_B.CustomizationFormText = "LayoutControlItem22"
        Me.pnl_dateType_B.Location = New System.Drawing.Point(395, 10)
        Me.pnl_dateType_B.MinSize = New System.Drawing.Size(50, 24)
        Me.pnl_dateType_B.Name = "pnl_dateType_B"
        Me.pnl_dateType_B.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_dateType_B.Size = New System.Drawing.Size(58, 30)
        Me.pnl_dateType_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_dateType_B.Text = "pnl_dateType_B"
        Me.pnl_dateType_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_dateType_B.TextToControlDistance = 0
        Me.pnl_dateType_B.TextVisible = False
        Me.pnl_dateType_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_dateType_D
        '
        Me.pnl_dateType_D.Control = Me.cmb_dateType_D
        Me.pnl_dateType_D.CustomizationFormText = "pnl_dateType_D"
        Me.pnl_dateType_D.Location = New System.Drawing.Point(305, 251)
        Me.pnl_dateType_D.MaxSize = New System.Drawing.Size(0, 25)
        Me.pnl_dateType_D.MinSize = New System.Drawing.Size(50, 24)
        Me.pnl_dateType_D.Name = "pnl_dateType_D"
        Me.pnl_dateType_D.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_dateType_D.Size = New System.Drawing.Size(50, 25)
        Me.pnl_dateType_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_dateType_D.Text = "pnl_dateType_D"
        Me.pnl_dateType_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_dateType_D.TextToControlDistance = 0
        Me.pnl_dateType_D.TextVisible = False
        Me.pnl_dateType_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_dateDegree_B
        '
        Me.pnl_dateDegree_B.Control = Me.txt_dateDegree_B
        Me.pnl_dateDegree_B.CustomizationFormText = "LayoutControlItem20"
        Me.pnl_dateDegree_B.Location = New System.Drawing.Point(318, 10)
        Me.pnl_dateDegree_B.MinSize = New System.Drawing.Size(65, 24)
        Me.pnl_dateDegree_B.Name = "pnl_dateDegree_B"
        Me.pnl_dateDegree_B.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.pnl_dateDegree_B.Size = New System.Drawing.Size(77, 30)
        Me.pnl_dateDegree_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_dateDegree_B.Text = "pnl_dateDegree_B"
        Me.pnl_dateDegree_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_dateDegree_B.TextToControlDistance = 0
        Me.pnl_dateDegree_B.TextVisible = False
        Me.pnl_dateDegree_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_dateDegree_D
        '
        Me.pnl_dateDegree_D.Control = Me.txt_dateDegree_D
        Me.pnl_dateDegree_D.CustomizationFormText = "LayoutControlItem21"
        Me.pnl_dateDegree_D.Location = New System.Drawing.Point(240, 251)
        Me.pnl_dateDegree_D.MaxSize = New System.Drawing.Size(0, 25)
        Me.pnl_dateDegree_D.MinSize = New System.Drawing.Size(65, 24)
        Me.pnl_dateDegree_D.Name = "pnl_dateDegree_D"
        Me.pnl_dateDegree_D.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 0, 0, 0)
        Me.pnl_dateDegree_D.Size = New System.Drawing.Size(65, 25)
        Me.pnl_dateDegree_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_dateDegree_D.Text = "pnl_dateDegree_D"
        Me.pnl_dateDegree_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_dateDegree_D.TextToControlDistance = 0
        Me.pnl_dateDegree_D.TextVisible = False
        Me.pnl_dateDegree_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(708, 10)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(27, 30)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 535)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(104, 10)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(835, 10)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'pnl_openPastDateCalcPop
        '
        Me.pnl_openPastDateCalcPop.Control = Me.btn_openPastDateCalcPop
        Me.pnl_openPastDateCalcPop.CustomizationFormText = "LayoutControlItem17"
        Me.pnl_openPastDateCalcPop.Location = New System.Drawing.Point(735, 10)
        Me.pnl_openPastDateCalcPop.MaxSize = New System.Drawing.Size(100, 0)
        Me.pnl_openPastDateCalcPop.MinSize = New System.Drawing.Size(100, 24)
        Me.pnl_openPastDateCalcPop.Name = "pnl_openPastDateCalcPop"
        Me.pnl_openPastDateCalcPop.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_openPastDateCalcPop.Size = New System.Drawing.Size(100, 30)
        Me.pnl_openPastDateCalcPop.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_openPastDateCalcPop.Text = "pnl_openPastDateCalcPop"
        Me.pnl_openPastDateCalcPop.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_openPastDateCalcPop.TextToControlDistance = 0
        Me.pnl_openPastDateCalcPop.TextVisible = False
        Me.pnl_openPastDateCalcPop.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_Y_B
        '
        Me.pnl_specDate_Y_B.Control = Me.cmb_specDate_Y_B
        Me.pnl_specDate_Y_B.CustomizationFormText = "pnl_specDate_Y_B"
        Me.pnl_specDate_Y_B.Location = New System.Drawing.Point(538, 10)
        Me.pnl_specDate_Y_B.MaxSize = New System.Drawing.Size(70, 0)
        Me.pnl_specDate_Y_B.MinSize = New System.Drawing.Size(70, 20)
        Me.pnl_specDate_Y_B.Name = "pnl_specDate_Y_B"
        Me.pnl_specDate_Y_B.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_Y_B.Size = New System.Drawing.Size(70, 30)
        Me.pnl_specDate_Y_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_Y_B.Text = "pnl_specDate_Y_B"
        Me.pnl_specDate_Y_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_Y_B.TextToControlDistance = 0
        Me.pnl_specDate_Y_B.TextVisible = False
        Me.pnl_specDate_Y_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_D_B
        '
        Me.pnl_specDate_D_B.Control = Me.cmb_specDate_D_B
        Me.pnl_specDate_D_B.CustomizationFormText = "pnl_specDate_D_B"
        Me.pnl_specDate_D_B.Location = New System.Drawing.Point(658, 10)
        Me.pnl_specDate_D_B.MaxSize = New System.Drawing.Size(50, 0)
        Me.pnl_specDate_D_B.MinSize = New System.Drawing.Size(50, 20)
        Me.pnl_specDate_D_B.Name = "pnl_specDate_D_B"
        Me.pnl_specDate_D_B.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_D_B.Size = New System.Drawing.Size(50, 30)
        Me.pnl_specDate_D_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_D_B.Text = "pnl_specDate_D_B"
        Me.pnl_specDate_D_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_D_B.TextToControlDistance = 0
        Me.pnl_specDate_D_B.TextVisible = False
        Me.pnl_specDate_D_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_M_B
        '
        Me.pnl_specDate_M_B.Control = Me.cmb_specDate_M_B
        Me.pnl_specDate_M_B.CustomizationFormText = "LayoutControlItem19"
        Me.pnl_specDate_M_B.Location = New System.Drawing.Point(608, 10)
        Me.pnl_specDate_M_B.MaxSize = New System.Drawing.Size(50, 0)
        Me.pnl_specDate_M_B.MinSize = New System.Drawing.Size(50, 20)
        Me.pnl_specDate_M_B.Name = "pnl_specDate_M_B"
        Me.pnl_specDate_M_B.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_M_B.Size = New System.Drawing.Size(50, 30)
        Me.pnl_specDate_M_B.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_M_B.Text = "pnl_specDate_M_B"
        Me.pnl_specDate_M_B.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_M_B.TextToControlDistance = 0
        Me.pnl_specDate_M_B.TextVisible = False
        Me.pnl_specDate_M_B.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_Y_D
        '
        Me.pnl_specDate_Y_D.Control = Me.cmb_specDate_Y_D
        Me.pnl_specDate_Y_D.CustomizationFormText = "LayoutControlItem17"
        Me.pnl_specDate_Y_D.Location = New System.Drawing.Point(440, 251)
        Me.pnl_specDate_Y_D.MaxSize = New System.Drawing.Size(70, 0)
        Me.pnl_specDate_Y_D.MinSize = New System.Drawing.Size(70, 20)
        Me.pnl_specDate_Y_D.Name = "pnl_specDate_Y_D"
        Me.pnl_specDate_Y_D.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_Y_D.Size = New System.Drawing.Size(70, 25)
        Me.pnl_specDate_Y_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_Y_D.Text = "pnl_specDate_Y_D"
        Me.pnl_specDate_Y_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_Y_D.TextToControlDistance = 0
        Me.pnl_specDate_Y_D.TextVisible = False
        Me.pnl_specDate_Y_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_M_D
        '
        Me.pnl_specDate_M_D.Control = Me.cmb_specDate_M_D
        Me.pnl_specDate_M_D.CustomizationFormText = "LayoutControlItem18"
        Me.pnl_specDate_M_D.Location = New System.Drawing.Point(510, 251)
        Me.pnl_specDate_M_D.MaxSize = New System.Drawing.Size(50, 0)
        Me.pnl_specDate_M_D.MinSize = New System.Drawing.Size(50, 20)
        Me.pnl_specDate_M_D.Name = "pnl_specDate_M_D"
        Me.pnl_specDate_M_D.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_M_D.Size = New System.Drawing.Size(50, 25)
        Me.pnl_specDate_M_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_M_D.Text = "pnl_specDate_M_D"
        Me.pnl_specDate_M_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_M_D.TextToControlDistance = 0
        Me.pnl_specDate_M_D.TextVisible = False
        Me.pnl_specDate_M_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'pnl_specDate_D_D
        '
        Me.pnl_specDate_D_D.Control = Me.cmb_specDate_D_D
        Me.pnl_specDate_D_D.CustomizationFormText = "pnl_specDate_D_D"
        Me.pnl_specDate_D_D.Location = New System.Drawing.Point(560, 251)
        Me.pnl_specDate_D_D.MaxSize = New System.Drawing.Size(50, 0)
        Me.pnl_specDate_D_D.MinSize = New System.Drawing.Size(50, 20)
        Me.pnl_specDate_D_D.Name = "pnl_specDate_D_D"
        Me.pnl_specDate_D_D.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.pnl_specDate_D_D.Size = New System.Drawing.Size(50, 25)
        Me.pnl_specDate_D_D.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnl_specDate_D_D.Text = "pnl_specDate_D_D"
        Me.pnl_specDate_D_D.TextSize = New System.Drawing.Size(0, 0)
        Me.pnl_specDate_D_D.TextToControlDistance = 0
        Me.pnl_specDate_D_D.TextVisible = False
        Me.pnl_specDate_D_D.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.btn_refreshList
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(589, 60)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(126, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(126, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 5, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(126, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.rtb_ADEfDateContent
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(10, 330)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem17.Size = New System.Drawing.Size(815, 205)
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.Label1
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 325)
        Me.LayoutControlItem11.MaxSize = New System.Drawing.Size(0, 5)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(24, 5)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem11.Size = New System.Drawing.Size(835, 5)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.Label2
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(0, 330)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(10, 0)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(10, 24)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(10, 205)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.Label3
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(825, 330)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(10, 0)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(10, 24)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(10, 205)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.LabelControl5
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 10)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(74, 29)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(74, 29)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(74, 30)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(104, 10)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(835, 10)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.LabelControl3
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(611, 251)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(164, 0)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(164, 24)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(164, 25)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(610, 251)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(1, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(1, 25)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.AppearanceItemCaption.BackColor = System.Drawing.Color.White
        Me.EmptySpaceItem6.AppearanceItemCaption.Options.UseBackColor = True
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 257)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(1, 10)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(807, 10)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.Label1
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 251)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem12.Name = "LayoutControlItem11"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(807, 24)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem11"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'frmMakeEfDatePop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 602)
        Me.Controls.Add(Me.LayoutControl1)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeEfDatePop"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "시행일 작성"
        CType(Me.EmptySpaceItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cmb_specDate_D_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_specDate_M_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_specDate_Y_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_specDate_M_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_specDate_D_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_specDate_Y_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_dateType_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_dateType_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_dateDegree_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_dateDegree_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_AncDate_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_AncDate_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rd_EfType_D.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_JoEfDateList_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_JoEfDateList_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rd_EfType_B.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_AncDate_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_AncDate_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_dateType_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_dateType_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_dateDegree_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_dateDegree_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_openPastDateCalcPop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_Y_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_D_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_M_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_Y_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_M_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnl_specDate_D_D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
