<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uLawConfigHwpDoc
    Inherits System.Windows.Forms.UserControl

    'UserControl은 디자이너의 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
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
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LblVersionInfo = New DevExpress.XtraEditors.LabelControl()
        Me.LblLawVersionTitle = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.TxtTopBottomMargin = New DevExpress.XtraEditors.TextEdit()
        Me.TxtPaperHeight = New DevExpress.XtraEditors.TextEdit()
        Me.TxtLeftRightMagin = New DevExpress.XtraEditors.TextEdit()
        Me.TxtPaperWidth = New DevExpress.XtraEditors.TextEdit()
        Me.TxtLineSpacing = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultFontHelper1 = New LawEditor.WinUI.DefaultFontHelper()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.TxtTopBottomMargin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPaperHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLeftRightMagin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPaperWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtLineSpacing.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.Options.UseFont = True
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.Controls.Add(Me.LblVersionInfo)
        Me.GroupControl1.Controls.Add(Me.LblLawVersionTitle)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(8, 15, 8, 10)
        Me.GroupControl1.Size = New System.Drawing.Size(433, 60)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "프로그램 정보"
        '
        'LblVersionInfo
        '
        Me.LblVersionInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblVersionInfo.Location = New System.Drawing.Point(10, 37)
        Me.LblVersionInfo.Name = "LblVersionInfo"
        Me.LblVersionInfo.Size = New System.Drawing.Size(0, 12)
        Me.LblVersionInfo.TabIndex = 1
        '
        'LblLawVersionTitle
        '
        Me.LblLawVersionTitle.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblLawVersionTitle.Location = New System.Drawing.Point(10, 37)
        Me.LblLawVersionTitle.Name = "LblLawVersionTitle"
        Me.LblLawVersionTitle.Size = New System.Drawing.Size(0, 12)
        Me.LblLawVersionTitle.TabIndex = 0
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.Options.UseFont = True
        Me.GroupControl2.AppearanceCaption.Options.UseFont = True
        Me.GroupControl2.Controls.Add(Me.TxtTopBottomMargin)
        Me.GroupControl2.Controls.Add(Me.TxtPaperHeight)
        Me.GroupControl2.Controls.Add(Me.TxtLeftRightMagin)
        Me.GroupControl2.Controls.Add(Me.TxtPaperWidth)
        Me.GroupControl2.Controls.Add(Me.TxtLineSpacing)
        Me.GroupControl2.Controls.Add(Me.LabelControl10)
        Me.GroupControl2.Controls.Add(Me.LabelControl9)
        Me.GroupControl2.Controls.Add(Me.LabelControl8)
        Me.GroupControl2.Controls.Add(Me.LabelControl7)
        Me.GroupControl2.Controls.Add(Me.LabelControl6)
        Me.GroupControl2.Controls.Add(Me.LabelControl5)
        Me.GroupControl2.Controls.Add(Me.LabelControl4)
        Me.GroupControl2.Controls.Add(Me.LabelControl3)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl2.Location = New System.Drawing.Point(0, 60)
        Me.GroupControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(433, 233)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Text = "문서 설정"
        Me.GroupControl2.Visible = False
        '
        'TxtTopBottomMargin
        '
        Me.TxtTopBottomMargin.Location = New System.Drawing.Point(300, 123)
        Me.TxtTopBottomMargin.Name = "TxtTopBottomMargin"
        Me.TxtTopBottomMargin.Properties.Appearance.Options.UseFont = True
        Me.TxtTopBottomMargin.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtTopBottomMargin.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtTopBottomMargin.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtTopBottomMargin.Size = New System.Drawing.Size(78, 20)
        Me.TxtTopBottomMargin.TabIndex = 14
        '
        'TxtPaperHeight
        '
        Me.TxtPaperHeight.Location = New System.Drawing.Point(300, 80)
        Me.TxtPaperHeight.Name = "TxtPaperHeight"
        Me.TxtPaperHeight.Properties.Appearance.Options.UseFont = True
        Me.TxtPaperHeight.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtPaperHeight.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtPaperHeight.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtPaperHeight.Size = New System.Drawing.Size(78, 20)
        Me.TxtPaperHeight.TabIndex = 13
        '
        'TxtLeftRightMagin
        '
        Me.TxtLeftRightMagin.Location = New System.Drawing.Point(87, 123)
        Me.TxtLeftRightMagin.Name = "TxtLeftRightMagin"
        Me.TxtLeftRightMagin.Properties.Appearance.Options.UseFont = True
        Me.TxtLeftRightMagin.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLeftRightMagin.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLeftRightMagin.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLeftRightMagin.Size = New System.Drawing.Size(78, 20)
        Me.TxtLeftRightMagin.TabIndex = 12
        '
        'TxtPaperWidth
        '
        Me.TxtPaperWidth.Location = New System.Drawing.Point(87, 80)
        Me.TxtPaperWidth.Name = "TxtPaperWidth"
        Me.TxtPaperWidth.Properties.Appearance.Options.UseFont = True
        Me.TxtPaperWidth.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtPaperWidth.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtPaperWidth.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtPaperWidth.Size = New System.Drawing.Size(78, 20)
        Me.TxtPaperWidth.TabIndex = 11
        '
        'TxtLineSpacing
        '
        Me.TxtLineSpacing.Location = New System.Drawing.Point(87, 38)
        Me.TxtLineSpacing.Name = "TxtLineSpacing"
        Me.TxtLineSpacing.Properties.Appearance.Options.UseFont = True
        Me.TxtLineSpacing.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLineSpacing.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLineSpacing.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLineSpacing.Size = New System.Drawing.Size(78, 20)
        Me.TxtLineSpacing.TabIndex = 10
        '
        'LabelControl10
        '
        Me.LabelControl10.Location = New System.Drawing.Point(383, 127)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(22, 12)
        Me.LabelControl10.TabIndex = 9
        Me.LabelControl10.Text = "mm"
        '
        'LabelControl9
        '
        Me.LabelControl9.Location = New System.Drawing.Point(383, 84)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(22, 12)
        Me.LabelControl9.TabIndex = 8
        Me.LabelControl9.Text = "mm"
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(170, 127)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(22, 12)
        Me.LabelControl8.TabIndex = 7
        Me.LabelControl8.Text = "mm"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(170, 84)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(22, 12)
        Me.LabelControl7.TabIndex = 6
        Me.LabelControl7.Text = "mm"
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(170, 42)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(10, 12)
        Me.LabelControl6.TabIndex = 5
        Me.LabelControl6.Text = "%"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(218, 127)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(82, 12)
        Me.LabelControl5.TabIndex = 4
        Me.LabelControl5.Text = "위/아래 여백 : "
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(264, 84)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(36, 12)
        Me.LabelControl4.TabIndex = 3
        Me.LabelControl4.Text = "길이 : "
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(10, 127)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(70, 12)
        Me.LabelControl3.TabIndex = 2
        Me.LabelControl3.Text = "좌/우 여백 : "
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(56, 84)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(24, 12)
        Me.LabelControl2.TabIndex = 1
        Me.LabelControl2.Text = "폭 : "
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(32, 42)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(48, 12)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "줄간격 : "
        '
        'uLawConfigHwpDoc
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GroupControl1)
        Me.Name = "uLawConfigHwpDoc"
        Me.Size = New System.Drawing.Size(433, 293)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.TxtTopBottomMargin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPaperHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLeftRightMagin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPaperWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtLineSpacing.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LblVersionInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblLawVersionTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxtTopBottomMargin As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtPaperHeight As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtLeftRightMagin As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtPaperWidth As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtLineSpacing As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DefaultFontHelper1 As LawEditor.WinUI.DefaultFontHelper

End Class
