<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPGN
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPGN))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btn_print = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_settings = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_viewUserSet = New DevExpress.XtraEditors.SimpleButton()
        Me.txt_ancNo = New System.Windows.Forms.TextBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.dt_ancDate = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.cb_deptList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txt_deptDescList = New DevExpress.XtraEditors.TextEdit()
        Me.btn_apply = New System.Windows.Forms.Button()
        Me.btn_viewToolbar = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_savePC = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_saveServer = New DevExpress.XtraEditors.SimpleButton()
        Me.lc_allTopTitle = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_apply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_deptDesc = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_deptList = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_depTitle = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_ancYd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_ancYdTitle = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_ancNoTitle = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_ancNo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_viewUserSet = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_settings = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lc_saveServer = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pg_HwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.dt_ancDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_ancDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_deptList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_deptDescList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_allTopTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_apply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_deptDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_deptList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_depTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_ancYd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_ancYdTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_ancNoTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_ancNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_viewUserSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_settings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lc_saveServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.Controls.Add(Me.LayoutControl1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1190, 42)
        Me.PanelControl1.TabIndex = 2
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Appearance.DisabledLayoutGroupCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.DisabledLayoutGroupCaption.Options.UseFont = True
        Me.LayoutControl1.Appearance.DisabledLayoutItem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl1.Appearance.DisabledLayoutItem.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.btn_print)
        Me.LayoutControl1.Controls.Add(Me.btn_settings)
        Me.LayoutControl1.Controls.Add(Me.btn_viewUserSet)
        Me.LayoutControl1.Controls.Add(Me.txt_ancNo)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.LabelControl2)
        Me.LayoutControl1.Controls.Add(Me.dt_ancDate)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.cb_deptList)
        Me.LayoutControl1.Controls.Add(Me.txt_deptDescList)
        Me.LayoutControl1.Controls.Add(Me.btn_apply)
        Me.LayoutControl1.Controls.Add(Me.btn_viewToolbar)
        Me.LayoutControl1.Controls.Add(Me.btn_savePC)
        Me.LayoutControl1.Controls.Add(Me.btn_saveServer)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2230, 388, 623, 536)
        Me.LayoutControl1.Root = Me.lc_allTopTitle
        Me.LayoutControl1.Size = New System.Drawing.Size(1186, 38)
        Me.LayoutControl1.TabIndex = 5
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_print
        '
        Me.btn_print.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print.Appearance.Options.UseFont = True
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.Location = New System.Drawing.Point(145, 2)
        Me.btn_print.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(66, 34)
        Me.btn_print.StyleController = Me.LayoutControl1
        Me.btn_print.TabIndex = 3
        Me.btn_print.Text = "인쇄"
        '
        'btn_settings
        '
        Me.btn_settings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_settings.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_settings.Appearance.Options.UseFont = True
        Me.btn_settings.Image = CType(resources.GetObject("btn_settings.Image"), System.Drawing.Image)
        Me.btn_settings.Location = New System.Drawing.Point(70, 2)
        Me.btn_settings.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_settings.Name = "btn_settings"
        Me.btn_settings.Size = New System.Drawing.Size(71, 34)
        Me.btn_settings.StyleController = Me.LayoutControl1
        Me.btn_settings.TabIndex = 5
        Me.btn_settings.Text = "환경설정"
        '
        'btn_viewUserSet
        '
        Me.btn_viewUserSet.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_viewUserSet.Appearance.Options.UseFont = True
        Me.btn_viewUserSet.Image = Global.LawEditor.WinUI.My.Resources.Resources.법i_trans_24
        Me.btn_viewUserSet.Location = New System.Drawing.Point(34, 0)
        Me.btn_viewUserSet.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_viewUserSet.Name = "btn_viewUserSet"
        Me.btn_viewUserSet.Size = New System.Drawing.Size(34, 38)
        Me.btn_viewUserSet.StyleController = Me.LayoutControl1
        Me.btn_viewUserSet.TabIndex = 4
        '
        'txt_ancNo
        '
        Me.txt_ancNo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ancNo.Location = New System.Drawing.Point(448, 0)
        Me.txt_ancNo.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_ancNo.Name = "txt_ancNo"
        Me.txt_ancNo.Size = New System.Drawing.Size(100, 38)
        Me.txt_ancNo.TabIndex = 3
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.Location = New System.Drawing.Point(385, 2)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(61, 34)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 86
        Me.LabelControl1.Text = "공포번호"
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl2.Location = New System.Drawing.Point(550, 2)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(61, 34)
        Me.LabelControl2.StyleController = Me.LayoutControl1
        Me.LabelControl2.TabIndex = 85
        Me.LabelControl2.Text = "공포일자"
        '
        'dt_ancDate
        '
        Me.dt_ancDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dt_ancDate.EditValue = ""
        Me.dt_ancDate.Location = New System.Drawing.Point(613, 0)
        Me.dt_ancDate.Margin = New System.Windows.Forms.Padding(0)
        Me.dt_ancDate.MinimumSize = New System.Drawing.Size(0, 30)
        Me.dt_ancDate.Name = "dt_ancDate"
        Me.dt_ancDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_ancDate.Properties.Appearance.Options.UseFont = True
        Me.dt_ancDate.Properties.Appearance.Options.UseTextOptions = True
        Me.dt_ancDate.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.dt_ancDate.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceDisabled.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceDropDown.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceDropDownHeader.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceDropDownHeader.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceDropDownHeaderHighlight.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceDropDownHeaderHighlight.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceDropDownHighlight.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceDropDownHighlight.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceFocused.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.dt_ancDate.Properties.AppearanceWeekNumber.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.AppearanceWeekNumber.Options.UseFont = True
        SerializableAppearanceObject1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        SerializableAppearanceObject1.Options.UseFont = True
        Me.dt_ancDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.[Delete], "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.dt_ancDate.Properties.Mask.EditMask = "yyyy. M. d."
        Me.dt_ancDate.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dt_ancDate.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dt_ancDate.Properties.VistaTimeProperties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dt_ancDate.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
        SerializableAppearanceObject2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        SerializableAppearanceObject2.Options.UseFont = True
        Me.dt_ancDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.dt_ancDate.Size = New System.Drawing.Size(108, 30)
        Me.dt_ancDate.StyleController = Me.LayoutControl1
        Me.dt_ancDate.TabIndex = 86
        '
        'LabelControl3
        '
        Me.LabelControl3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl3.Location = New System.Drawing.Point(723, 2)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(61, 34)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 87
        Me.LabelControl3.Text = "소관부처"
        '
        'cb_deptList
        '
        Me.cb_deptList.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cb_deptList.Location = New System.Drawing.Point(786, 0)
        Me.cb_deptList.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_deptList.Name = "cb_deptList"
        Me.cb_deptList.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cb_deptList.Properties.Appearance.Options.UseFont = True
        Me.cb_deptList.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cb_deptList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_deptList.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cb_deptList.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_deptList.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cb_deptList.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_deptList.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cb_deptList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_deptList.Properties.AutoHeight = False
        SerializableAppearanceObject3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        SerializableAppearanceObject3.Options.UseFont = True
        Me.cb_deptList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.[Delete], "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.cb_deptList.Properties.DropDownRows = 30
        Me.cb_deptList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_deptList.Size = New System.Drawing.Size(150, 38)
        Me.cb_deptList.StyleController = Me.LayoutControl1
        Me.cb_deptList.TabIndex = 2
        '
        'txt_deptDescList
        '
        Me.txt_deptDescList.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt_deptDescList.Location = New System.Drawing.Point(936, 0)
        Me.txt_deptDescList.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_deptDescList.Name = "txt_deptDescList"
        Me.txt_deptDescList.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_deptDescList.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_deptDescList.Properties.Appearance.Options.UseFont = True
        Me.txt_deptDescList.Properties.Appearance.Options.UseForeColor = True
        Me.txt_deptDescList.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_deptDescList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_deptDescList.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_deptDescList.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_deptDescList.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_deptDescList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_deptDescList.Properties.AutoHeight = False
        Me.txt_deptDescList.Properties.NullValuePrompt = "단어를 입력하세요"
        Me.txt_deptDescList.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_deptDescList.Size = New System.Drawing.Size(155, 38)
        Me.txt_deptDescList.StyleController = Me.LayoutControl1
        Me.txt_deptDescList.TabIndex = 89
        '
        'btn_apply
        '
        Me.btn_apply.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_apply.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_apply.FlatAppearance.BorderSize = 0
        Me.btn_apply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_apply.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_apply.Location = New System.Drawing.Point(1101, 0)
        Me.btn_apply.Name = "btn_apply"
        Me.btn_apply.Size = New System.Drawing.Size(70, 38)
        Me.btn_apply.TabIndex = 90
        Me.btn_apply.Text = "적용"
        Me.btn_apply.UseVisualStyleBackColor = True
        '
        'btn_viewToolbar
        '
        Me.btn_viewToolbar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_viewToolbar.Appearance.Options.UseFont = True
        Me.btn_viewToolbar.Image = Global.LawEditor.WinUI.My.Resources.Resources.hwp_off_24
        Me.btn_viewToolbar.Location = New System.Drawing.Point(0, 0)
        Me.btn_viewToolbar.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_viewToolbar.Name = "btn_viewToolbar"
        Me.btn_viewToolbar.Size = New System.Drawing.Size(34, 38)
        Me.btn_viewToolbar.StyleController = Me.LayoutControl1
        Me.btn_viewToolbar.TabIndex = 3
        '
        'btn_savePC
        '
        Me.btn_savePC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_savePC.Appearance.Options.UseFont = True
        Me.btn_savePC.Image = CType(resources.GetObject("btn_savePC.Image"), System.Drawing.Image)
        Me.btn_savePC.Location = New System.Drawing.Point(215, 2)
        Me.btn_savePC.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_savePC.Name = "btn_savePC"
        Me.btn_savePC.Size = New System.Drawing.Size(76, 34)
        Me.btn_savePC.StyleController = Me.LayoutControl1
        Me.btn_savePC.TabIndex = 3
        Me.btn_savePC.Text = "PC저장"
        '
        'btn_saveServer
        '
        Me.btn_saveServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_saveServer.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_saveServer.Appearance.Options.UseFont = True
        Me.btn_saveServer.Image = CType(resources.GetObject("btn_saveServer.Image"), System.Drawing.Image)
        Me.btn_saveServer.Location = New System.Drawing.Point(295, 2)
        Me.btn_saveServer.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveServer.Name = "btn_saveServer"
        Me.btn_saveServer.Size = New System.Drawing.Size(76, 34)
        Me.btn_saveServer.StyleController = Me.LayoutControl1
        Me.btn_saveServer.TabIndex = 4
        Me.btn_saveServer.Text = "서버저장"
        '
        'lc_allTopTitle
        '
        Me.lc_allTopTitle.AppearanceGroup.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceGroup.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceItemCaption.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceTabPage.Header.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceTabPage.Header.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceTabPage.HeaderDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceTabPage.HeaderHotTracked.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.lc_allTopTitle.AppearanceTabPage.PageClient.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_allTopTitle.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.lc_allTopTitle.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_allTopTitle.CustomizationFormText = "LayoutControlGroup1"
        Me.lc_allTopTitle.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.lc_allTopTitle.GroupBordersVisible = False
        Me.lc_allTopTitle.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.EmptySpaceItem3, Me.LayoutControlItem2, Me.lc_apply, Me.lc_deptDesc, Me.lc_deptList, Me.lc_depTitle, Me.lc_ancYd, Me.lc_ancYdTitle, Me.lc_ancNoTitle, Me.lc_ancNo, Me.lc_viewUserSet, Me.lc_settings, Me.LayoutControlItem1, Me.lc_saveServer, Me.LayoutControlItem3})
        Me.lc_allTopTitle.Location = New System.Drawing.Point(0, 0)
        Me.lc_allTopTitle.Name = "lc_allTopTitle"
        Me.lc_allTopTitle.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_allTopTitle.Size = New System.Drawing.Size(1186, 38)
        Me.lc_allTopTitle.Text = "lc_allTopTitle"
        Me.lc_allTopTitle.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem1.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(373, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 38)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem3.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(1171, 0)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(15, 0)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(15, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(15, 38)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.btn_viewToolbar
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(34, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(34, 38)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'lc_apply
        '
        Me.lc_apply.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_apply.AppearanceItemCaption.Options.UseFont = True
        Me.lc_apply.Control = Me.btn_apply
        Me.lc_apply.CustomizationFormText = "LayoutControlItem3"
        Me.lc_apply.Location = New System.Drawing.Point(1091, 0)
        Me.lc_apply.MaxSize = New System.Drawing.Size(80, 0)
        Me.lc_apply.MinSize = New System.Drawing.Size(80, 20)
        Me.lc_apply.Name = "lc_apply"
        Me.lc_apply.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 0)
        Me.lc_apply.Size = New System.Drawing.Size(80, 38)
        Me.lc_apply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_apply.Text = "lc_apply"
        Me.lc_apply.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_apply.TextToControlDistance = 0
        Me.lc_apply.TextVisible = False
        '
        'lc_deptDesc
        '
        Me.lc_deptDesc.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_deptDesc.AppearanceItemCaption.Options.UseFont = True
        Me.lc_deptDesc.Control = Me.txt_deptDescList
        Me.lc_deptDesc.CustomizationFormText = "LayoutControlItem4"
        Me.lc_deptDesc.Location = New System.Drawing.Point(936, 0)
        Me.lc_deptDesc.MinSize = New System.Drawing.Size(150, 21)
        Me.lc_deptDesc.Name = "lc_deptDesc"
        Me.lc_deptDesc.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_deptDesc.Size = New System.Drawing.Size(155, 38)
        Me.lc_deptDesc.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_deptDesc.Text = "lc_deptDesc"
        Me.lc_deptDesc.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_deptDesc.TextToControlDistance = 0
        Me.lc_deptDesc.TextVisible = False
        '
        'lc_deptList
        '
        Me.lc_deptList.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_deptList.AppearanceItemCaption.Options.UseFont = True
        Me.lc_deptList.Control = Me.cb_deptList
        Me.lc_deptList.CustomizationFormText = "LayoutControlItem5"
        Me.lc_deptList.Location = New System.Drawing.Point(786, 0)
        Me.lc_deptList.MaxSize = New System.Drawing.Size(150, 0)
        Me.lc_deptList.MinSize = New System.Drawing.Size(150, 24)
        Me.lc_deptList.Name = "lc_deptList"
        Me.lc_deptList.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_deptList.Size = New System.Drawing.Size(150, 38)
        Me.lc_deptList.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_deptList.Text = "lc_deptList"
        Me.lc_deptList.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_deptList.TextToControlDistance = 0
        Me.lc_deptList.TextVisible = False
        '
        'lc_depTitle
        '
        Me.lc_depTitle.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_depTitle.AppearanceItemCaption.Options.UseFont = True
        Me.lc_depTitle.Control = Me.LabelControl3
        Me.lc_depTitle.CustomizationFormText = "LayoutControlItem6"
        Me.lc_depTitle.Location = New System.Drawing.Point(721, 0)
        Me.lc_depTitle.MaxSize = New System.Drawing.Size(65, 0)
        Me.lc_depTitle.MinSize = New System.Drawing.Size(65, 18)
        Me.lc_depTitle.Name = "lc_depTitle"
        Me.lc_depTitle.Size = New System.Drawing.Size(65, 38)
        Me.lc_depTitle.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_depTitle.Text = "lc_depTitle"
        Me.lc_depTitle.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_depTitle.TextToControlDistance = 0
        Me.lc_depTitle.TextVisible = False
        '
        'lc_ancYd
        '
        Me.lc_ancYd.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_ancYd.AppearanceItemCaption.Options.UseFont = True
        Me.lc_ancYd.Control = Me.dt_ancDate
        Me.lc_ancYd.ControlAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.lc_ancYd.CustomizationFormText = "LayoutControlItem7"
        Me.lc_ancYd.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.lc_ancYd.Location = New System.Drawing.Point(613, 0)
        Me.lc_ancYd.MinSize = New System.Drawing.Size(100, 25)
        Me.lc_ancYd.Name = "lc_ancYd"
        Me.lc_ancYd.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_ancYd.Size = New System.Drawing.Size(108, 38)
        Me.lc_ancYd.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_ancYd.Text = "lc_ancYd"
        Me.lc_ancYd.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_ancYd.TextToControlDistance = 0
        Me.lc_ancYd.TextVisible = False
        '
        'lc_ancYdTitle
        '
        Me.lc_ancYdTitle.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_ancYdTitle.AppearanceItemCaption.Options.UseFont = True
        Me.lc_ancYdTitle.Control = Me.LabelControl2
        Me.lc_ancYdTitle.CustomizationFormText = "LayoutControlItem8"
        Me.lc_ancYdTitle.Location = New System.Drawing.Point(548, 0)
        Me.lc_ancYdTitle.MaxSize = New System.Drawing.Size(65, 0)
        Me.lc_ancYdTitle.MinSize = New System.Drawing.Size(65, 29)
        Me.lc_ancYdTitle.Name = "lc_ancYdTitle"
        Me.lc_ancYdTitle.Size = New System.Drawing.Size(65, 38)
        Me.lc_ancYdTitle.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_ancYdTitle.Text = "lc_ancYdTitle"
        Me.lc_ancYdTitle.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_ancYdTitle.TextToControlDistance = 0
        Me.lc_ancYdTitle.TextVisible = False
        '
        'lc_ancNoTitle
        '
        Me.lc_ancNoTitle.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_ancNoTitle.AppearanceItemCaption.Options.UseFont = True
        Me.lc_ancNoTitle.Control = Me.LabelControl1
        Me.lc_ancNoTitle.CustomizationFormText = "lc_ancNoTitle"
        Me.lc_ancNoTitle.Location = New System.Drawing.Point(383, 0)
        Me.lc_ancNoTitle.MaxSize = New System.Drawing.Size(65, 0)
        Me.lc_ancNoTitle.MinSize = New System.Drawing.Size(65, 29)
        Me.lc_ancNoTitle.Name = "lc_ancNoTitle"
        Me.lc_ancNoTitle.Size = New System.Drawing.Size(65, 38)
        Me.lc_ancNoTitle.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_ancNoTitle.Text = "lc_ancNoTitle"
        Me.lc_ancNoTitle.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_ancNoTitle.TextToControlDistance = 0
        Me.lc_ancNoTitle.TextVisible = False
        '
        'lc_ancNo
        '
        Me.lc_ancNo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_ancNo.AppearanceItemCaption.Options.UseFont = True
        Me.lc_ancNo.Control = Me.txt_ancNo
        Me.lc_ancNo.CustomizationFormText = "lc_ancNo"
        Me.lc_ancNo.Location = New System.Drawing.Point(448, 0)
        Me.lc_ancNo.MaxSize = New System.Drawing.Size(100, 0)
        Me.lc_ancNo.MinSize = New System.Drawing.Size(100, 25)
        Me.lc_ancNo.Name = "lc_ancNo"
        Me.lc_ancNo.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_ancNo.Size = New System.Drawing.Size(100, 38)
        Me.lc_ancNo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_ancNo.Text = "lc_ancNo"
        Me.lc_ancNo.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_ancNo.TextToControlDistance = 0
        Me.lc_ancNo.TextVisible = False
        '
        'lc_viewUserSet
        '
        Me.lc_viewUserSet.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_viewUserSet.AppearanceItemCaption.Options.UseFont = True
        Me.lc_viewUserSet.Control = Me.btn_viewUserSet
        Me.lc_viewUserSet.CustomizationFormText = "LayoutControlItem3"
        Me.lc_viewUserSet.Location = New System.Drawing.Point(34, 0)
        Me.lc_viewUserSet.MinSize = New System.Drawing.Size(34, 25)
        Me.lc_viewUserSet.Name = "lc_viewUserSet"
        Me.lc_viewUserSet.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lc_viewUserSet.Size = New System.Drawing.Size(34, 38)
        Me.lc_viewUserSet.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_viewUserSet.Text = "lc_viewUserSet"
        Me.lc_viewUserSet.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_viewUserSet.TextToControlDistance = 0
        Me.lc_viewUserSet.TextVisible = False
        Me.lc_viewUserSet.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lc_settings
        '
        Me.lc_settings.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_settings.AppearanceItemCaption.Options.UseFont = True
        Me.lc_settings.Control = Me.btn_settings
        Me.lc_settings.CustomizationFormText = "lc_settings"
        Me.lc_settings.Location = New System.Drawing.Point(68, 0)
        Me.lc_settings.MinSize = New System.Drawing.Size(75, 29)
        Me.lc_settings.Name = "lc_settings"
        Me.lc_settings.Size = New System.Drawing.Size(75, 38)
        Me.lc_settings.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_settings.Text = "lc_settings"
        Me.lc_settings.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_settings.TextToControlDistance = 0
        Me.lc_settings.TextVisible = False
        Me.lc_settings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.btn_savePC
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(213, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 40)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(80, 38)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'lc_saveServer
        '
        Me.lc_saveServer.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lc_saveServer.AppearanceItemCaption.Options.UseFont = True
        Me.lc_saveServer.Control = Me.btn_saveServer
        Me.lc_saveServer.ControlAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.lc_saveServer.CustomizationFormText = "lc_saveServer"
        Me.lc_saveServer.Location = New System.Drawing.Point(293, 0)
        Me.lc_saveServer.MaxSize = New System.Drawing.Size(80, 0)
        Me.lc_saveServer.MinSize = New System.Drawing.Size(80, 26)
        Me.lc_saveServer.Name = "lc_saveServer"
        Me.lc_saveServer.Size = New System.Drawing.Size(80, 38)
        Me.lc_saveServer.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lc_saveServer.Text = "lc_saveServer"
        Me.lc_saveServer.TextLocation = DevExpress.Utils.Locations.Default
        Me.lc_saveServer.TextSize = New System.Drawing.Size(0, 0)
        Me.lc_saveServer.TextToControlDistance = 0
        Me.lc_saveServer.TextVisible = False
        Me.lc_saveServer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.btn_print
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(143, 0)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(70, 44)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(70, 32)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(70, 38)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Appearance.Control.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.Control.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDropDown.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlDropDownHeader.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl2.Appearance.ControlReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl2.Appearance.DisabledLayoutGroupCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.DisabledLayoutGroupCaption.Options.UseFont = True
        Me.LayoutControl2.Appearance.DisabledLayoutItem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl2.Appearance.DisabledLayoutItem.Options.UseFont = True
        Me.LayoutControl2.Controls.Add(Me.LabelControl5)
        Me.LayoutControl2.Controls.Add(Me.Label1)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 728)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(3183, 550, 250, 350)
        Me.LayoutControl2.Root = Me.LayoutControlGroup1
        Me.LayoutControl2.Size = New System.Drawing.Size(1190, 33)
        Me.LayoutControl2.TabIndex = 3
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'LabelControl5
        '
        Me.LabelControl5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl5.Appearance.ForeColor = System.Drawing.Color.Maroon
        Me.LabelControl5.Location = New System.Drawing.Point(82, 2)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(1106, 29)
        Me.LabelControl5.StyleController = Me.LayoutControl2
        Me.LabelControl5.TabIndex = 87
        Me.LabelControl5.Text = "자동 변환된 관보게재문의 본문, 별표, 서식 등이 법령안과 동일한지 점검하여 제출하여 주시" & _
    "기 바랍니다."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(10, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 33)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "   주의"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.EmptySpaceItem4, Me.LayoutControlItem6})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1190, 33)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.Label1
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(10, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(70, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(70, 24)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(70, 33)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem4.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 33)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.Control = Me.LabelControl5
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(80, 0)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(52, 16)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(1110, 33)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'pg_HwpEdit
        '
        Me.pg_HwpEdit.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.pg_HwpEdit.Appearance.Options.UseFont = True
        Me.pg_HwpEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg_HwpEdit.Location = New System.Drawing.Point(0, 42)
        Me.pg_HwpEdit.Name = "pg_HwpEdit"
        Me.pg_HwpEdit.Size = New System.Drawing.Size(1190, 686)
        Me.pg_HwpEdit.TabIndex = 4
        '
        'frmPGN
        '
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1190, 761)
        Me.Controls.Add(Me.pg_HwpEdit)
        Me.Controls.Add(Me.LayoutControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.KeyPreview = True
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPGN"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "관보게재문"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.dt_ancDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_ancDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_deptList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_deptDescList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_allTopTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_apply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_deptDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_deptList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_depTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_ancYd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_ancYdTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_ancNoTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_ancNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_viewUserSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_settings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lc_saveServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_viewToolbar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dt_ancDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txt_deptDescList As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cb_deptList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btn_apply As System.Windows.Forms.Button
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents btn_print As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_savePC As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_allTopTitle As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_apply As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_deptDesc As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_deptList As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_depTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancYd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancYdTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_ancNo As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lc_ancNoTitle As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lc_ancNo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_viewUserSet As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_viewUserSet As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveServer As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_saveServer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents pg_HwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_settings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lc_settings As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
End Class
