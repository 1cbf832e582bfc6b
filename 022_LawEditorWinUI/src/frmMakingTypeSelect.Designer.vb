<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMakingTypeSelect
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakingTypeSelect))
        Me.PnSelectContent = New DevExpress.XtraEditors.PanelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.RdoLwMethodSelect = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PnSelectContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.RdoLwMethodSelect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnSelectContent
        '
        Me.PnSelectContent.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PnSelectContent.Appearance.Options.UseBackColor = True
        Me.PnSelectContent.Appearance.Options.UseFont = True
        Me.PnSelectContent.AutoSize = True
        Me.PnSelectContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PnSelectContent.Location = New System.Drawing.Point(10, 64)
        Me.PnSelectContent.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PnSelectContent.Name = "PnSelectContent"
        Me.PnSelectContent.Size = New System.Drawing.Size(702, 167)
        Me.PnSelectContent.TabIndex = 15
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.GroupControl1.Controls.Add(Me.RdoLwMethodSelect)
        Me.GroupControl1.Controls.Add(Me.GroupControl3)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(10, 10)
        Me.GroupControl1.MaximumSize = New System.Drawing.Size(702, 54)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(701, 54)
        Me.GroupControl1.TabIndex = 36
        Me.GroupControl1.Text = "GroupControl1"
        '
        'RdoLwMethodSelect
        '
        Me.RdoLwMethodSelect.Location = New System.Drawing.Point(4, 26)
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
        Me.RdoLwMethodSelect.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0.0!, "국가법령정보 검색", False), New DevExpress.XtraEditors.Controls.RadioGroupItem(1.0!, "PC에서 불러오기"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2.0!, "신규작성/제정(일괄)")})
        Me.RdoLwMethodSelect.Size = New System.Drawing.Size(690, 28)
        Me.RdoLwMethodSelect.TabIndex = 36
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl3.Controls.Add(Me.PictureBox2)
        Me.GroupControl3.Controls.Add(Me.LabelControl1)
        Me.GroupControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl3.Location = New System.Drawing.Point(2, 2)
        Me.GroupControl3.MaximumSize = New System.Drawing.Size(690, 26)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.ShowCaption = False
        Me.GroupControl3.Size = New System.Drawing.Size(690, 26)
        Me.GroupControl3.TabIndex = 35
        Me.GroupControl3.Text = "GroupControl3"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(81, 11)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(590, 3)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "법령정보"
        '
        'frmMakingTypeSelect
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(721, 242)
        Me.Controls.Add(Me.PnSelectContent)
        Me.Controls.Add(Me.GroupControl1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakingTypeSelect"
        Me.Padding = New System.Windows.Forms.Padding(10, 10, 10, 10)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령선택"
        CType(Me.PnSelectContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.RdoLwMethodSelect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnSelectContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RdoLwMethodSelect As DevExpress.XtraEditors.RadioGroup
End Class
