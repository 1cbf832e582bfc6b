<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditorPollPop
    Inherits System.Windows.Forms.Form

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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.Txt6 = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.RdoE5 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.RdoE4 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.RdoE3 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.RdoE2 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.RdoE1 = New DevExpress.XtraEditors.RadioGroup()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        CType(Me.Txt6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RdoE5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RdoE4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RdoE3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RdoE2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RdoE1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(539, 558)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "제출"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(88, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "취소"
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel7)
        Me.PanelControl1.Controls.Add(Me.LabelControl6)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel6)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel5)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel4)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel3)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel2)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel1)
        Me.PanelControl1.Location = New System.Drawing.Point(7, 5)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(702, 547)
        Me.PanelControl1.TabIndex = 1
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl6.Location = New System.Drawing.Point(260, 527)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(182, 12)
        Me.LabelControl6.TabIndex = 85
        Me.LabelControl6.Text = "- 답변해 주셔서 고맙습니다. -"
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.AutoSize = True
        Me.FlowLayoutPanel6.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel6.Controls.Add(Me.LabelControl5)
        Me.FlowLayoutPanel6.Controls.Add(Me.RdoE5)
        Me.FlowLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(0, 323)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(702, 59)
        Me.FlowLayoutPanel6.TabIndex = 84
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.AutoSize = True
        Me.FlowLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel4.Controls.Add(Me.LabelControl3)
        Me.FlowLayoutPanel4.Controls.Add(Me.RdoE3)
        Me.FlowLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(0, 205)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(702, 59)
        Me.FlowLayoutPanel4.TabIndex = 82
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel3.Controls.Add(Me.LabelControl2)
        Me.FlowLayoutPanel3.Controls.Add(Me.RdoE2)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(0, 146)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(702, 59)
        Me.FlowLayoutPanel3.TabIndex = 81
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel2.Controls.Add(Me.LabelControl11)
        Me.FlowLayoutPanel2.Controls.Add(Me.LabelControl1)
        Me.FlowLayoutPanel2.Controls.Add(Me.RdoE1)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 69)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(702, 77)
        Me.FlowLayoutPanel2.TabIndex = 80
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel1.Controls.Add(Me.LabelControl8)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label3)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label4)
        Me.FlowLayoutPanel1.Controls.Add(Me.LabelControl9)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label5)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label6)
        Me.FlowLayoutPanel1.Controls.Add(Me.LabelControl10)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(702, 69)
        Me.FlowLayoutPanel1.TabIndex = 79
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel5.Controls.Add(Me.LabelControl4)
        Me.FlowLayoutPanel5.Controls.Add(Me.RdoE4)
        Me.FlowLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(0, 264)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(702, 59)
        Me.FlowLayoutPanel5.TabIndex = 83
        '
        'FlowLayoutPanel7
        '
        Me.FlowLayoutPanel7.AutoSize = True
        Me.FlowLayoutPanel7.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel7.Controls.Add(Me.LabelControl12)
        Me.FlowLayoutPanel7.Controls.Add(Me.LabelControl7)
        Me.FlowLayoutPanel7.Controls.Add(Me.Txt6)
        Me.FlowLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel7.Location = New System.Drawing.Point(0, 382)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        Me.FlowLayoutPanel7.Padding = New System.Windows.Forms.Padding(3, 5, 0, 10)
        Me.FlowLayoutPanel7.Size = New System.Drawing.Size(702, 141)
        Me.FlowLayoutPanel7.TabIndex = 86
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl8.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl8.Location = New System.Drawing.Point(53, 8)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(547, 12)
        Me.LabelControl8.TabIndex = 73
        Me.LabelControl8.Text = "한누리청에서는 법령안 작성의 편의성과 효율성 증대를 위해 법령안 편집기를 개발 · 운영하고" & _
            " 있습니다."
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl7.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl7.Location = New System.Drawing.Point(6, 26)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(160, 12)
        Me.LabelControl7.TabIndex = 80
        Me.LabelControl7.Text = "   기재해 주시기 바랍니다."
        '
        'Txt6
        '
        Me.Txt6.Location = New System.Drawing.Point(3, 46)
        Me.Txt6.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Txt6.Name = "Txt6"
        Me.Txt6.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Txt6.Properties.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.Txt6.Properties.Appearance.Options.UseBackColor = True
        Me.Txt6.Properties.Appearance.Options.UseFont = True
        Me.Txt6.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.Txt6.Properties.AppearanceDisabled.Options.UseFont = True
        Me.Txt6.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.Txt6.Properties.AppearanceFocused.Options.UseFont = True
        Me.Txt6.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.Txt6.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.Txt6.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.Txt6.Size = New System.Drawing.Size(691, 85)
        Me.Txt6.TabIndex = 81
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(387, 12)
        Me.LabelControl5.TabIndex = 76
        Me.LabelControl5.Text = "5. 귀하는 법령안편집기를 사용하는데 전체적으로 만족하십니까? "
        '
        'RdoE5
        '
        Me.RdoE5.Location = New System.Drawing.Point(6, 26)
        Me.RdoE5.Name = "RdoE5"
        Me.RdoE5.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RdoE5.Properties.Appearance.Options.UseBackColor = True
        Me.RdoE5.Properties.Appearance.Options.UseFont = True
        Me.RdoE5.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoE5.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoE5.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoE5.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoE5.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoE5.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoE5.Properties.Columns = 5
        Me.RdoE5.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "매우 그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("3", "보통이다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("4", "아니다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("5", "전혀 아니다")})
        Me.RdoE5.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoE5.Size = New System.Drawing.Size(688, 20)
        Me.RdoE5.TabIndex = 75
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(529, 12)
        Me.LabelControl4.TabIndex = 75
        Me.LabelControl4.Text = "4. 귀하는 법령안편집기의 디자인 및 메뉴 구성 등이 편리하게 되어 있다고 생각하십니까?"
        '
        'RdoE4
        '
        Me.RdoE4.Location = New System.Drawing.Point(6, 26)
        Me.RdoE4.Name = "RdoE4"
        Me.RdoE4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RdoE4.Properties.Appearance.Options.UseBackColor = True
        Me.RdoE4.Properties.Appearance.Options.UseFont = True
        Me.RdoE4.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoE4.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoE4.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoE4.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoE4.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoE4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoE4.Properties.Columns = 5
        Me.RdoE4.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "매우 그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("3", "보통이다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("4", "아니다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("5", "전혀 아니다")})
        Me.RdoE4.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoE4.Size = New System.Drawing.Size(688, 20)
        Me.RdoE4.TabIndex = 74
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(682, 12)
        Me.LabelControl3.TabIndex = 74
        Me.LabelControl3.Text = "3. 귀하는 법령안편집기가 자동 작성하는 개정문 및 신구조문대비표 등의 완성도가 어느정도 된" & _
            "다고 생각하십니까? "
        '
        'RdoE3
        '
        Me.RdoE3.Location = New System.Drawing.Point(6, 26)
        Me.RdoE3.Name = "RdoE3"
        Me.RdoE3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RdoE3.Properties.Appearance.Options.UseBackColor = True
        Me.RdoE3.Properties.Appearance.Options.UseFont = True
        Me.RdoE3.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoE3.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoE3.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoE3.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoE3.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoE3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoE3.Properties.Columns = 5
        Me.RdoE3.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "80% 이상"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "80%~70%"), New DevExpress.XtraEditors.Controls.RadioGroupItem("3", "70%~60%"), New DevExpress.XtraEditors.Controls.RadioGroupItem("4", "60%~50%"), New DevExpress.XtraEditors.Controls.RadioGroupItem("5", "50% 이하")})
        Me.RdoE3.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoE3.Size = New System.Drawing.Size(688, 20)
        Me.RdoE3.TabIndex = 73
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(628, 12)
        Me.LabelControl2.TabIndex = 73
        Me.LabelControl2.Text = "2. 귀하는 법령안편집기가 법령안 입안ㆍ심사 업무처리 기간을 단축시키는데 도움이 된다고 생" & _
            "각하십니까?"
        '
        'RdoE2
        '
        Me.RdoE2.Location = New System.Drawing.Point(6, 26)
        Me.RdoE2.Name = "RdoE2"
        Me.RdoE2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RdoE2.Properties.Appearance.Options.UseBackColor = True
        Me.RdoE2.Properties.Appearance.Options.UseFont = True
        Me.RdoE2.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoE2.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoE2.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoE2.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoE2.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoE2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoE2.Properties.Columns = 5
        Me.RdoE2.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "매우 그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("3", "보통이다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("4", "아니다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("5", "전혀 아니다")})
        Me.RdoE2.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoE2.Size = New System.Drawing.Size(688, 20)
        Me.RdoE2.TabIndex = 72
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(6, 26)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(429, 12)
        Me.LabelControl1.TabIndex = 72
        Me.LabelControl1.Text = "   법제업무에 대한 전문성을 향상시키는데 도움이 된다고 생각하십니까?"
        '
        'RdoE1
        '
        Me.RdoE1.Location = New System.Drawing.Point(6, 44)
        Me.RdoE1.Name = "RdoE1"
        Me.RdoE1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RdoE1.Properties.Appearance.Options.UseBackColor = True
        Me.RdoE1.Properties.Appearance.Options.UseFont = True
        Me.RdoE1.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoE1.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoE1.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoE1.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoE1.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoE1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoE1.Properties.Columns = 5
        Me.RdoE1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "매우 그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "그렇다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("3", "보통이다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("4", "아니다"), New DevExpress.XtraEditors.Controls.RadioGroupItem("5", "전혀 아니다")})
        Me.RdoE1.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoE1.Size = New System.Drawing.Size(688, 20)
        Me.RdoE1.TabIndex = 71
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "         "
        '
        'LabelControl9
        '
        Me.LabelControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl9.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl9.Location = New System.Drawing.Point(53, 26)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(572, 12)
        Me.LabelControl9.TabIndex = 75
        Me.LabelControl9.Text = "이에 따라 사용자의 의견을 수렴하여 프로그램을 지속적으로 개선하기 위하여 만족도를 조사하" & _
            "고자 하오니"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(606, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "         "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(653, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "         "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "         "
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl10.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl10.Location = New System.Drawing.Point(53, 44)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(212, 12)
        Me.LabelControl10.TabIndex = 79
        Me.LabelControl10.Text = "아래 설문에 응답하여 주시기 바랍니다."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(631, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "         "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 81
        Me.Label6.Text = "         "
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl11.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl11.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(639, 12)
        Me.LabelControl11.TabIndex = 73
        Me.LabelControl11.Text = "1. 귀하는 법령안편집기가 입법단계마다 단순 반복하여 작성하는 개정문 및 신구조문대비표 등" & _
            "을 자동화하여"
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl12.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl12.Location = New System.Drawing.Point(6, 8)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(561, 12)
        Me.LabelControl12.TabIndex = 82
        Me.LabelControl12.Text = "6. 귀하가 생각하고 있는 법령안편집기에 대한 불편사항이나 개선사항, 신규 요구사항이 있으" & _
            "면"
        '
        'frmEditorPollPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(717, 587)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditorPollPopup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령안편집기 만족도 조사"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.FlowLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel7.PerformLayout()
        CType(Me.Txt6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RdoE5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RdoE4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RdoE3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RdoE2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RdoE1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel6 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FlowLayoutPanel7 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Txt6 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoE5 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents FlowLayoutPanel5 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoE4 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoE3 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoE2 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoE1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl

End Class
