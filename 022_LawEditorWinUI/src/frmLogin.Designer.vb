<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_findIDPW = New System.Windows.Forms.Button()
        Me.btn_registry = New System.Windows.Forms.Button()
        Me.CheckMaintainID = New DevExpress.XtraEditors.CheckEdit()
        Me.BtnLogin = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TxtId = New DevExpress.XtraEditors.TextEdit()
        Me.ChkAutoLogin = New DevExpress.XtraEditors.CheckEdit()
        Me.TxtPw = New DevExpress.XtraEditors.TextEdit()
        Me.Panel1.SuspendLayout()
        CType(Me.CheckMaintainID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkAutoLogin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPw.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.btn_findIDPW)
        Me.Panel1.Controls.Add(Me.btn_registry)
        Me.Panel1.Controls.Add(Me.CheckMaintainID)
        Me.Panel1.Controls.Add(Me.BtnLogin)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.TxtId)
        Me.Panel1.Controls.Add(Me.ChkAutoLogin)
        Me.Panel1.Controls.Add(Me.TxtPw)
        Me.Panel1.Location = New System.Drawing.Point(-1, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(329, 155)
        Me.Panel1.TabIndex = 14
        '
        'btn_findIDPW
        '
        Me.btn_findIDPW.BackColor = System.Drawing.Color.Transparent
        Me.btn_findIDPW.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findIDPW.FlatAppearance.BorderSize = 0
        Me.btn_findIDPW.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findIDPW.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_findIDPW.ForeColor = System.Drawing.Color.Black
        Me.btn_findIDPW.Location = New System.Drawing.Point(14, 112)
        Me.btn_findIDPW.Name = "btn_findIDPW"
        Me.btn_findIDPW.Size = New System.Drawing.Size(150, 32)
        Me.btn_findIDPW.TabIndex = 58
        Me.btn_findIDPW.Text = "아이디ㆍ비밀번호 찾기"
        Me.btn_findIDPW.UseVisualStyleBackColor = False
        '
        'btn_registry
        '
        Me.btn_registry.BackColor = System.Drawing.Color.Transparent
        Me.btn_registry.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_registry.FlatAppearance.BorderSize = 0
        Me.btn_registry.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_registry.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_registry.ForeColor = System.Drawing.Color.Black
        Me.btn_registry.Location = New System.Drawing.Point(170, 112)
        Me.btn_registry.Name = "btn_registry"
        Me.btn_registry.Size = New System.Drawing.Size(150, 32)
        Me.btn_registry.TabIndex = 57
        Me.btn_registry.Text = "회원가입하기"
        Me.btn_registry.UseVisualStyleBackColor = False
        '
        'CheckMaintainID
        '
        Me.CheckMaintainID.Location = New System.Drawing.Point(28, 12)
        Me.CheckMaintainID.Name = "CheckMaintainID"
        Me.CheckMaintainID.Properties.AllowFocused = False
        Me.CheckMaintainID.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckMaintainID.Properties.Appearance.Options.UseFont = True
        Me.CheckMaintainID.Properties.Appearance.Options.UseTextOptions = True
        Me.CheckMaintainID.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.CheckMaintainID.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CheckMaintainID.Properties.AppearanceFocused.Options.UseFont = True
        Me.CheckMaintainID.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CheckMaintainID.Properties.AutoWidth = True
        Me.CheckMaintainID.Properties.Caption = "아이디 저장"
        Me.CheckMaintainID.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.[Default]
        Me.CheckMaintainID.Size = New System.Drawing.Size(87, 19)
        Me.CheckMaintainID.TabIndex = 23
        '
        'BtnLogin
        '
        Me.BtnLogin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLogin.FlatAppearance.BorderSize = 0
        Me.BtnLogin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLogin.Location = New System.Drawing.Point(246, 36)
        Me.BtnLogin.Name = "BtnLogin"
        Me.BtnLogin.Size = New System.Drawing.Size(72, 47)
        Me.BtnLogin.TabIndex = 22
        Me.BtnLogin.Text = "로그인"
        Me.BtnLogin.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 97)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(295, 2)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'TxtId
        '
        Me.TxtId.EditValue = ""
        Me.TxtId.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TxtId.Location = New System.Drawing.Point(18, 37)
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtId.Properties.Appearance.Options.UseFont = True
        Me.TxtId.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtId.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtId.Properties.AppearanceReadOnly.BackColor = System.Drawing.Color.Transparent
        Me.TxtId.Properties.AppearanceReadOnly.BackColor2 = System.Drawing.Color.Transparent
        Me.TxtId.Properties.AppearanceReadOnly.BorderColor = System.Drawing.Color.Transparent
        Me.TxtId.Properties.AppearanceReadOnly.Options.UseBackColor = True
        Me.TxtId.Properties.AppearanceReadOnly.Options.UseBorderColor = True
        Me.TxtId.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtId.Properties.NullValuePrompt = "이메일을 입력해주세요"
        Me.TxtId.Properties.NullValuePromptShowForEmptyValue = True
        Me.TxtId.Size = New System.Drawing.Size(222, 20)
        Me.TxtId.TabIndex = 14
        '
        'ChkAutoLogin
        '
        Me.ChkAutoLogin.Location = New System.Drawing.Point(121, 12)
        Me.ChkAutoLogin.Name = "ChkAutoLogin"
        Me.ChkAutoLogin.Properties.AllowFocused = False
        Me.ChkAutoLogin.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAutoLogin.Properties.Appearance.Options.UseFont = True
        Me.ChkAutoLogin.Properties.Appearance.Options.UseTextOptions = True
        Me.ChkAutoLogin.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.ChkAutoLogin.Properties.AppearanceDisabled.Options.UseFont = True
        Me.ChkAutoLogin.Properties.AppearanceFocused.Options.UseFont = True
        Me.ChkAutoLogin.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.ChkAutoLogin.Properties.AutoWidth = True
        Me.ChkAutoLogin.Properties.Caption = "로그인 유지"
        Me.ChkAutoLogin.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.[Default]
        Me.ChkAutoLogin.Size = New System.Drawing.Size(87, 19)
        Me.ChkAutoLogin.TabIndex = 18
        '
        'TxtPw
        '
        Me.TxtPw.EditValue = ""
        Me.TxtPw.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TxtPw.Location = New System.Drawing.Point(18, 63)
        Me.TxtPw.Name = "TxtPw"
        Me.TxtPw.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPw.Properties.Appearance.Options.UseFont = True
        Me.TxtPw.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtPw.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtPw.Properties.AppearanceReadOnly.BackColor = System.Drawing.Color.Transparent
        Me.TxtPw.Properties.AppearanceReadOnly.BackColor2 = System.Drawing.Color.Transparent
        Me.TxtPw.Properties.AppearanceReadOnly.BorderColor = System.Drawing.Color.Transparent
        Me.TxtPw.Properties.AppearanceReadOnly.Options.UseBackColor = True
        Me.TxtPw.Properties.AppearanceReadOnly.Options.UseBorderColor = True
        Me.TxtPw.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtPw.Properties.NullValuePrompt = "비밀번호를 입력해주세요"
        Me.TxtPw.Properties.NullValuePromptShowForEmptyValue = True
        Me.TxtPw.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPw.Size = New System.Drawing.Size(222, 20)
        Me.TxtPw.TabIndex = 16
        '
        'frmLogin
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(329, 161)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.SkinName = "Blue"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "사용자 로그인"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.CheckMaintainID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkAutoLogin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPw.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnLogin As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtId As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChkAutoLogin As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TxtPw As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CheckMaintainID As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btn_findIDPW As System.Windows.Forms.Button
    Friend WithEvents btn_registry As System.Windows.Forms.Button
End Class
