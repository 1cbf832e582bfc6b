<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRevisionCreate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRevisionCreate))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnOk = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txtTo = New DevExpress.XtraEditors.TextEdit()
        Me.lblEnd = New DevExpress.XtraEditors.LabelControl()
        Me.lblTree = New DevExpress.XtraEditors.LabelControl()
        Me.lblFrom = New DevExpress.XtraEditors.LabelControl()
        Me.Panel1.SuspendLayout()
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.txtTo)
        Me.Panel1.Controls.Add(Me.lblEnd)
        Me.Panel1.Controls.Add(Me.lblTree)
        Me.Panel1.Controls.Add(Me.lblFrom)
        Me.Panel1.Location = New System.Drawing.Point(-1, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(201, 87)
        Me.Panel1.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(108, 55)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 24)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "취소"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.BackgroundImage = CType(resources.GetObject("btnOk.BackgroundImage"), System.Drawing.Image)
        Me.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Location = New System.Drawing.Point(37, 55)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(65, 24)
        Me.btnOk.TabIndex = 16
        Me.btnOk.Text = "확인"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(75, 15)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Properties.Appearance.Options.UseFont = True
        Me.txtTo.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtTo.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtTo.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtTo.Size = New System.Drawing.Size(27, 21)
        Me.txtTo.TabIndex = 15
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(27, 18)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(24, 14)
        Me.lblEnd.TabIndex = 14
        Me.lblEnd.Text = "번호"
        '
        'lblTree
        '
        Me.lblTree.Location = New System.Drawing.Point(108, 18)
        Me.lblTree.Name = "lblTree"
        Me.lblTree.Size = New System.Drawing.Size(12, 14)
        Me.lblTree.TabIndex = 13
        Me.lblTree.Text = "조"
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(57, 18)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(12, 14)
        Me.lblFrom.TabIndex = 12
        Me.lblFrom.Text = "제"
        '
        'frmRevisionCreate
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 96)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRevisionCreate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "신설"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnOk As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents txtTo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblEnd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTree As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFrom As DevExpress.XtraEditors.LabelControl


End Class
