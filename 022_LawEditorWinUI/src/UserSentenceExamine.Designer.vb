<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSentenceExamine
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserSentenceExamine))
        Me.PnMain = New DevExpress.XtraEditors.PanelControl()
        Me.PnSelectContent = New DevExpress.XtraEditors.PanelControl()
        Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.RdoLwMethodSelect = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.PnMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnMain.SuspendLayout()
        CType(Me.PnSelectContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl9.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.RdoLwMethodSelect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnMain
        '
        Me.PnMain.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PnMain.Appearance.Options.UseBackColor = True
        Me.PnMain.Appearance.Options.UseFont = True
        Me.PnMain.AutoSize = True
        Me.PnMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PnMain.Controls.Add(Me.PnSelectContent)
        Me.PnMain.Controls.Add(Me.GroupControl9)
        Me.PnMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnMain.Location = New System.Drawing.Point(0, 0)
        Me.PnMain.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PnMain.Name = "PnMain"
        Me.PnMain.Size = New System.Drawing.Size(550, 482)
        Me.PnMain.TabIndex = 17
        '
        'PnSelectContent
        '
        Me.PnSelectContent.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PnSelectContent.Appearance.Options.UseBackColor = True
        Me.PnSelectContent.Appearance.Options.UseFont = True
        Me.PnSelectContent.AutoSize = True
        Me.PnSelectContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PnSelectContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnSelectContent.Location = New System.Drawing.Point(2, 49)
        Me.PnSelectContent.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PnSelectContent.Name = "PnSelectContent"
        Me.PnSelectContent.Size = New System.Drawing.Size(546, 431)
        Me.PnSelectContent.TabIndex = 37
        '
        'GroupControl9
        '
        Me.GroupControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl9.Appearance.Options.UseBackColor = True
        Me.GroupControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl9.Controls.Add(Me.GroupControl1)
        Me.GroupControl9.Controls.Add(Me.RdoLwMethodSelect)
        Me.GroupControl9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl9.Location = New System.Drawing.Point(2, 2)
        Me.GroupControl9.Name = "GroupControl9"
        Me.GroupControl9.ShowCaption = False
        Me.GroupControl9.Size = New System.Drawing.Size(546, 47)
        Me.GroupControl9.TabIndex = 36
        Me.GroupControl9.Text = "GroupControl9"
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.LawBtn1)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupControl1.Location = New System.Drawing.Point(476, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(8, 9, 8, 9)
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(70, 47)
        Me.GroupControl1.TabIndex = 38
        Me.GroupControl1.Text = "GroupControl1"
        '
        'LawBtn1
        '
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(8, 9)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(54, 29)
        Me.LawBtn1.TabIndex = 0
        Me.LawBtn1.Text = "검토"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'RdoLwMethodSelect
        '
        Me.RdoLwMethodSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RdoLwMethodSelect.Location = New System.Drawing.Point(0, 0)
        Me.RdoLwMethodSelect.Name = "RdoLwMethodSelect"
        Me.RdoLwMethodSelect.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.RdoLwMethodSelect.Properties.Appearance.Options.UseBackColor = True
        Me.RdoLwMethodSelect.Properties.Appearance.Options.UseFont = True
        Me.RdoLwMethodSelect.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoLwMethodSelect.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoLwMethodSelect.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoLwMethodSelect.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoLwMethodSelect.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoLwMethodSelect.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoLwMethodSelect.Properties.Columns = 3
        Me.RdoLwMethodSelect.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0.0!, Object), "알법검토"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1.0!, Object), "조문검토"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2.0!, Object), "법령명")})
        Me.RdoLwMethodSelect.Size = New System.Drawing.Size(546, 47)
        Me.RdoLwMethodSelect.TabIndex = 37
        '
        'UserSentenceExamine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PnMain)
        Me.Name = "UserSentenceExamine"
        Me.Size = New System.Drawing.Size(550, 482)
        CType(Me.PnMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnMain.ResumeLayout(False)
        Me.PnMain.PerformLayout()
        CType(Me.PnSelectContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl9.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.RdoLwMethodSelect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnSelectContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn1 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents RdoLwMethodSelect As DevExpress.XtraEditors.RadioGroup

End Class
