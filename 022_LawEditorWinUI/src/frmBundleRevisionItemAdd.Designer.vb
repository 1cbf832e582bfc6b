<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBundleRevisionItemAdd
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBundleRevisionItemAdd))
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.TxtRevisionAft = New DevExpress.XtraEditors.TextEdit
        Me.TxtRevisionBef = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.BtnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.BtnAdd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.TxtRevisionAft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtRevisionBef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(9, 11)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(48, 12)
        Me.LabelControl3.TabIndex = 20
        Me.LabelControl3.Text = "추가항목"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 37)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 12)
        Me.LabelControl1.TabIndex = 21
        Me.LabelControl1.Text = "개정 전"
        '
        'TxtRevisionAft
        '
        Me.TxtRevisionAft.EditValue = ""
        Me.TxtRevisionAft.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.TxtRevisionAft.Location = New System.Drawing.Point(54, 59)
        Me.TxtRevisionAft.Name = "TxtRevisionAft"
        Me.TxtRevisionAft.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRevisionAft.Properties.Appearance.Options.UseFont = True
        Me.TxtRevisionAft.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtRevisionAft.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtRevisionAft.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtRevisionAft.Size = New System.Drawing.Size(235, 20)
        Me.TxtRevisionAft.TabIndex = 24
        '
        'TxtRevisionBef
        '
        Me.TxtRevisionBef.EditValue = ""
        Me.TxtRevisionBef.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.TxtRevisionBef.Location = New System.Drawing.Point(54, 34)
        Me.TxtRevisionBef.Name = "TxtRevisionBef"
        Me.TxtRevisionBef.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRevisionBef.Properties.Appearance.Options.UseFont = True
        Me.TxtRevisionBef.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtRevisionBef.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtRevisionBef.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtRevisionBef.Size = New System.Drawing.Size(235, 20)
        Me.TxtRevisionBef.TabIndex = 22
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(9, 62)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(40, 12)
        Me.LabelControl2.TabIndex = 23
        Me.LabelControl2.Text = "개정 후"
        '
        'BtnClose
        '
        Me.BtnClose.BackgroundImage = CType(resources.GetObject("BtnClose.BackgroundImage"), System.Drawing.Image)
        Me.BtnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnClose.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.BtnClose.Location = New System.Drawing.Point(224, 93)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(65, 21)
        Me.BtnClose.TabIndex = 26
        Me.BtnClose.Text = "닫기"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnAdd
        '
        Me.BtnAdd.BackgroundImage = CType(resources.GetObject("BtnAdd.BackgroundImage"), System.Drawing.Image)
        Me.BtnAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnAdd.FlatAppearance.BorderSize = 0
        Me.BtnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAdd.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.BtnAdd.Location = New System.Drawing.Point(153, 93)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(65, 21)
        Me.BtnAdd.TabIndex = 25
        Me.BtnAdd.Text = "추가"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(61, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(228, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 27
        Me.PictureBox1.TabStop = False
        '
        'frmBundleRevisionItemAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 126)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TxtRevisionAft)
        Me.Controls.Add(Me.TxtRevisionBef)
        Me.Controls.Add(Me.LabelControl2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBundleRevisionItemAdd"
        Me.ShowIcon = False
        Me.Text = "일괄자구변경 용어추가"
        CType(Me.TxtRevisionAft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtRevisionBef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnClose As FrameWork.Com.LawBtn
    Friend WithEvents BtnAdd As FrameWork.Com.LawBtn
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtRevisionAft As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtRevisionBef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
End Class
