<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConectUserInfoAddPop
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConectUserInfoAddPop))
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.txt_contactNo = New DevExpress.XtraEditors.TextEdit
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.txt = New DevExpress.XtraEditors.LabelControl
        Me.txt_dept_name = New DevExpress.XtraEditors.TextEdit
        Me.txt_indexDesc = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.BtnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_add = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_contactNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_dept_name.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_indexDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.AppearanceGroup.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceTabPage.Header.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderDisabled.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderHotTracked.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup2.AppearanceTabPage.PageClient.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlGroup2.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(-87, -1)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup2.OptionsItemText.TextToControlDistance = 5
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(390, 322)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(-87, 197)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(481, 1)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'txt_contactNo
        '
        Me.txt_contactNo.EditValue = ""
        Me.txt_contactNo.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_contactNo.Location = New System.Drawing.Point(72, 97)
        Me.txt_contactNo.Name = "txt_contactNo"
        Me.txt_contactNo.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_contactNo.Properties.Appearance.Options.UseFont = True
        Me.txt_contactNo.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_contactNo.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_contactNo.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_contactNo.Size = New System.Drawing.Size(166, 20)
        Me.txt_contactNo.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(99, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(130, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(18, 17)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(64, 12)
        Me.LabelControl3.TabIndex = 21
        Me.LabelControl3.Text = "연락처 정보"
        '
        'txt
        '
        Me.txt.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt.Location = New System.Drawing.Point(18, 44)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(48, 12)
        Me.txt.TabIndex = 22
        Me.txt.Text = "조문번호"
        '
        'txt_dept_name
        '
        Me.txt_dept_name.EditValue = ""
        Me.txt_dept_name.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_dept_name.Location = New System.Drawing.Point(72, 70)
        Me.txt_dept_name.Name = "txt_dept_name"
        Me.txt_dept_name.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dept_name.Properties.Appearance.Options.UseFont = True
        Me.txt_dept_name.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_dept_name.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_dept_name.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_dept_name.Size = New System.Drawing.Size(166, 20)
        Me.txt_dept_name.TabIndex = 2
        '
        'txt_indexDesc
        '
        Me.txt_indexDesc.EditValue = ""
        Me.txt_indexDesc.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_indexDesc.Location = New System.Drawing.Point(72, 41)
        Me.txt_indexDesc.Name = "txt_indexDesc"
        Me.txt_indexDesc.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_indexDesc.Properties.Appearance.Options.UseFont = True
        Me.txt_indexDesc.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_indexDesc.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_indexDesc.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_indexDesc.Size = New System.Drawing.Size(166, 20)
        Me.txt_indexDesc.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(18, 73)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(48, 12)
        Me.LabelControl2.TabIndex = 24
        Me.LabelControl2.Text = "입안부서"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(18, 100)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(36, 12)
        Me.LabelControl1.TabIndex = 28
        Me.LabelControl1.Text = "연락처"
        '
        'BtnClose
        '
        Me.BtnClose.BackgroundImage = CType(resources.GetObject("BtnClose.BackgroundImage"), System.Drawing.Image)
        Me.BtnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnClose.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.BtnClose.Location = New System.Drawing.Point(130, 135)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(65, 25)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "닫기"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'btn_add
        '
        Me.btn_add.BackgroundImage = CType(resources.GetObject("btn_add.BackgroundImage"), System.Drawing.Image)
        Me.btn_add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_add.FlatAppearance.BorderSize = 0
        Me.btn_add.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_add.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_add.Location = New System.Drawing.Point(59, 135)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(65, 25)
        Me.btn_add.TabIndex = 4
        Me.btn_add.Text = "추가"
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Font = New System.Drawing.Font("굴림", 10.0!)
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        '
        'frmConectUserInfoAddPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(251, 172)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txt_contactNo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.txt_dept_name)
        Me.Controls.Add(Me.txt_indexDesc)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.btn_add)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConectUserInfoAddPop"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "조문 연락처 추가"
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_contactNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_dept_name.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_indexDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_contactNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_dept_name As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txt_indexDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnClose As FrameWork.Com.LawBtn
    Friend WithEvents btn_add As FrameWork.Com.LawBtn
End Class
