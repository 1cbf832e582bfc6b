<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uLawEditorTabHeader
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.   
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uLawEditorTabHeader))
        Me.LPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'LPanel
        '
        Me.LPanel.BackColor = System.Drawing.Color.Transparent
        Me.LPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LPanel.Controls.Add(Me.SimpleButton1)
        Me.LPanel.Controls.Add(Me.Button1)
        Me.LPanel.Controls.Add(Me.Button2)
        Me.LPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LPanel.Location = New System.Drawing.Point(0, 0)
        Me.LPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.LPanel.Name = "LPanel"
        Me.LPanel.Size = New System.Drawing.Size(769, 129)
        Me.LPanel.TabIndex = 0
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.Appearance.Options.UseFont = True
        Me.SimpleButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.SimpleButton1.Location = New System.Drawing.Point(3, 3)
        Me.SimpleButton1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SimpleButton1.LookAndFeel.UseWindowsXPTheme = True
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(49, 54)
        Me.SimpleButton1.TabIndex = 0
        Me.SimpleButton1.Text = "개정문"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.Location = New System.Drawing.Point(58, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(185, 54)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "현행 + 개정 + 개정문 + 대비표"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(249, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(67, 27)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "테ㅐ스"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'uLawEditorTabHeader
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LPanel)
        Me.Name = "uLawEditorTabHeader"
        Me.Size = New System.Drawing.Size(769, 129)
        Me.LPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
