<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorReportNew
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
    '수정하려면 Windows Form 디자이너를 사용합니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkEmailYN = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReportTitle = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReportContents = New DevExpress.XtraEditors.MemoEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem39 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem39 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem40 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem35 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.NO_TEL = New System.Windows.Forms.TextBox()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.chkEmailYN.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportContents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl3
        '
        Me.LayoutControl3.Appearance.Control.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.Control.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDropDown.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlDropDownHeader.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl3.Appearance.ControlReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl3.Appearance.DisabledLayoutGroupCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.DisabledLayoutGroupCaption.Options.UseFont = True
        Me.LayoutControl3.Appearance.DisabledLayoutItem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControl3.Appearance.DisabledLayoutItem.Options.UseFont = True
        Me.LayoutControl3.AutoScroll = False
        Me.LayoutControl3.Controls.Add(Me.NO_TEL)
        Me.LayoutControl3.Controls.Add(Me.LabelControl1)
        Me.LayoutControl3.Controls.Add(Me.chkEmailYN)
        Me.LayoutControl3.Controls.Add(Me.btnSave)
        Me.LayoutControl3.Controls.Add(Me.LabelControl12)
        Me.LayoutControl3.Controls.Add(Me.txtReportTitle)
        Me.LayoutControl3.Controls.Add(Me.LabelControl16)
        Me.LayoutControl3.Controls.Add(Me.txtReportContents)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(10, 12)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(3018, 393, 472, 504)
        Me.LayoutControl3.Root = Me.LayoutControlGroup1
        Me.LayoutControl3.Size = New System.Drawing.Size(571, 215)
        Me.LayoutControl3.TabIndex = 97
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl1.Location = New System.Drawing.Point(2, 117)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(292, 14)
        Me.LabelControl1.StyleController = Me.LayoutControl3
        Me.LabelControl1.TabIndex = 98
        Me.LabelControl1.Text = "※ 현재 작업중인 편집기 내용이 자동으로 전송됩니다."
        '
        'chkEmailYN
        '
        Me.chkEmailYN.Location = New System.Drawing.Point(2, 159)
        Me.chkEmailYN.Name = "chkEmailYN"
        Me.chkEmailYN.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.chkEmailYN.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.chkEmailYN.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.chkEmailYN.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.chkEmailYN.Properties.Caption = "답변을 이메일로 받기"
        Me.chkEmailYN.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkEmailYN.Size = New System.Drawing.Size(146, 19)
        Me.chkEmailYN.StyleController = Me.LayoutControl3
        Me.chkEmailYN.TabIndex = 99
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl12.Location = New System.Drawing.Point(2, 34)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(48, 14)
        Me.LabelControl12.StyleController = Me.LayoutControl3
        Me.LabelControl12.TabIndex = 96
        Me.LabelControl12.Text = "접수내용"
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportTitle.EditValue = ""
        Me.txtReportTitle.Location = New System.Drawing.Point(71, 0)
        Me.txtReportTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportTitle.Properties.Appearance.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportTitle.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportTitle.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtReportTitle.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportTitle.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtReportTitle.Properties.NullValuePrompt = "오류 신고 제목을 입력해 주세요."
        Me.txtReportTitle.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtReportTitle.Size = New System.Drawing.Size(500, 20)
        Me.txtReportTitle.StyleController = Me.LayoutControl3
        Me.txtReportTitle.TabIndex = 8
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LabelControl16.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(24, 14)
        Me.LabelControl16.StyleController = Me.LayoutControl3
        Me.LabelControl16.TabIndex = 95
        Me.LabelControl16.Text = "제목"
        '
        'txtReportContents
        '
        Me.txtReportContents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportContents.EditValue = ""
        Me.txtReportContents.Location = New System.Drawing.Point(71, 32)
        Me.txtReportContents.Margin = New System.Windows.Forms.Padding(0)
        Me.txtReportContents.Name = "txtReportContents"
        Me.txtReportContents.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportContents.Properties.Appearance.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceDisabled.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportContents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceFocused.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportContents.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtReportContents.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtReportContents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtReportContents.Properties.NullValuePrompt = "신고할 내용을 입력해 주시기 바랍니다. 현재 작업중인 법령안 파일이 함께 신고됩니다."
        Me.txtReportContents.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtReportContents.Size = New System.Drawing.Size(500, 70)
        Me.txtReportContents.StyleController = Me.LayoutControl3
        Me.txtReportContents.TabIndex = 9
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
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem33, Me.LayoutControlItem34, Me.LayoutControlItem35, Me.LayoutControlItem39, Me.EmptySpaceItem39, Me.EmptySpaceItem40, Me.EmptySpaceItem35, Me.LayoutControlItem2, Me.EmptySpaceItem2, Me.EmptySpaceItem3, Me.LayoutControlItem3, Me.EmptySpaceItem4, Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem5})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(571, 215)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem33.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem33.Control = Me.LabelControl16
        Me.LayoutControlItem33.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem33.Name = "LayoutControlItem12"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(28, 21)
        Me.LayoutControlItem33.Text = "LayoutControlItem12"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem33.TextToControlDistance = 0
        Me.LayoutControlItem33.TextVisible = False
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem34.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem34.Control = Me.txtReportTitle
        Me.LayoutControlItem34.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem34.Location = New System.Drawing.Point(71, 0)
        Me.LayoutControlItem34.MaxSize = New System.Drawing.Size(500, 21)
        Me.LayoutControlItem34.MinSize = New System.Drawing.Size(500, 21)
        Me.LayoutControlItem34.Name = "LayoutControlItem13"
        Me.LayoutControlItem34.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem34.Size = New System.Drawing.Size(500, 21)
        Me.LayoutControlItem34.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem34.Text = "LayoutControlItem13"
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem34.TextToControlDistance = 0
        Me.LayoutControlItem34.TextVisible = False
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem35.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem35.Control = Me.LabelControl12
        Me.LayoutControlItem35.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem35.Location = New System.Drawing.Point(0, 32)
        Me.LayoutControlItem35.Name = "LayoutControlItem14"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(52, 70)
        Me.LayoutControlItem35.Text = "LayoutControlItem14"
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem35.TextToControlDistance = 0
        Me.LayoutControlItem35.TextVisible = False
        '
        'LayoutControlItem39
        '
        Me.LayoutControlItem39.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem39.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem39.Control = Me.txtReportContents
        Me.LayoutControlItem39.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem39.Location = New System.Drawing.Point(71, 32)
        Me.LayoutControlItem39.MaxSize = New System.Drawing.Size(500, 70)
        Me.LayoutControlItem39.MinSize = New System.Drawing.Size(500, 70)
        Me.LayoutControlItem39.Name = "LayoutControlItem20"
        Me.LayoutControlItem39.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem39.Size = New System.Drawing.Size(500, 70)
        Me.LayoutControlItem39.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem39.Text = "LayoutControlItem20"
        Me.LayoutControlItem39.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem39.TextToControlDistance = 0
        Me.LayoutControlItem39.TextVisible = False
        '
        'EmptySpaceItem39
        '
        Me.EmptySpaceItem39.AllowHotTrack = False
        Me.EmptySpaceItem39.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem39.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem39.CustomizationFormText = "EmptySpaceItem16"
        Me.EmptySpaceItem39.Location = New System.Drawing.Point(28, 0)
        Me.EmptySpaceItem39.Name = "EmptySpaceItem16"
        Me.EmptySpaceItem39.Size = New System.Drawing.Size(43, 21)
        Me.EmptySpaceItem39.Text = "EmptySpaceItem16"
        Me.EmptySpaceItem39.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem40
        '
        Me.EmptySpaceItem40.AllowHotTrack = False
        Me.EmptySpaceItem40.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem40.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem40.CustomizationFormText = "EmptySpaceItem17"
        Me.EmptySpaceItem40.Location = New System.Drawing.Point(52, 32)
        Me.EmptySpaceItem40.Name = "EmptySpaceItem17"
        Me.EmptySpaceItem40.Size = New System.Drawing.Size(19, 70)
        Me.EmptySpaceItem40.Text = "EmptySpaceItem17"
        Me.EmptySpaceItem40.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem35
        '
        Me.EmptySpaceItem35.AllowHotTrack = False
        Me.EmptySpaceItem35.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem35.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem35.CustomizationFormText = "EmptySpaceItem35"
        Me.EmptySpaceItem35.Location = New System.Drawing.Point(0, 21)
        Me.EmptySpaceItem35.Name = "EmptySpaceItem35"
        Me.EmptySpaceItem35.Size = New System.Drawing.Size(571, 11)
        Me.EmptySpaceItem35.Text = "EmptySpaceItem35"
        Me.EmptySpaceItem35.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.LabelControl1
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 115)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(571, 18)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem2.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 102)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(571, 13)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem3.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 133)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(571, 24)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.chkEmailYN
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 157)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(150, 23)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(150, 23)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(150, 24)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem4.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 181)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(571, 34)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.EmptySpaceItem1.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(391, 157)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(100, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(100, 24)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.btnSave
        Me.LayoutControlItem1.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(491, 157)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(80, 24)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(80, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(80, 24)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnSave.Appearance.Options.UseFont = True
        Me.btnSave.Location = New System.Drawing.Point(491, 157)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 24)
        Me.btnSave.StyleController = Me.LayoutControl3
        Me.btnSave.TabIndex = 98
        Me.btnSave.Text = "접수하기"
        '
        'NO_TEL
        '
        Me.NO_TEL.Location = New System.Drawing.Point(191, 159)
        Me.NO_TEL.Name = "NO_TEL"
        Me.NO_TEL.Size = New System.Drawing.Size(198, 20)
        Me.NO_TEL.TabIndex = 102
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.NO_TEL
        Me.LayoutControlItem5.CustomizationFormText = "연락처"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(150, 157)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(241, 24)
        Me.LayoutControlItem5.Text = "연락처"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(36, 14)
        '
        'frmErrorReportNew
        '
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(591, 239)
        Me.Controls.Add(Me.LayoutControl3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorReportNew"
        Me.Padding = New System.Windows.Forms.Padding(10, 12, 10, 12)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "시스템 오류신고 등록"
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.chkEmailYN.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportContents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtReportTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtReportContents As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem33 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem34 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem35 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem39 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem39 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem40 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem35 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkEmailYN As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents NO_TEL As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
End Class
