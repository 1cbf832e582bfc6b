<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRevisionMove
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRevisionMove))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCancel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnOk = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txt_idxToSn = New DevExpress.XtraEditors.TextEdit
        Me.txt_idxToNo = New DevExpress.XtraEditors.TextEdit
        Me.lbl_guideTail = New DevExpress.XtraEditors.LabelControl
        Me.lbl_guideMid = New DevExpress.XtraEditors.LabelControl
        Me.lbl_guidePre = New DevExpress.XtraEditors.LabelControl
        Me.lbl_guideIndexPre = New DevExpress.XtraEditors.LabelControl
        Me.Panel1.SuspendLayout()
        CType(Me.txt_idxToSn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_idxToNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.lbl_guideIndexPre)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.txt_idxToSn)
        Me.Panel1.Controls.Add(Me.txt_idxToNo)
        Me.Panel1.Controls.Add(Me.lbl_guideTail)
        Me.Panel1.Controls.Add(Me.lbl_guideMid)
        Me.Panel1.Controls.Add(Me.lbl_guidePre)
        Me.Panel1.Location = New System.Drawing.Point(-1, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(334, 80)
        Me.Panel1.TabIndex = 14
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(175, 42)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 24)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "취소"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.BackgroundImage = CType(resources.GetObject("btnOk.BackgroundImage"), System.Drawing.Image)
        Me.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOk.Location = New System.Drawing.Point(101, 41)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(65, 24)
        Me.btnOk.TabIndex = 19
        Me.btnOk.Text = "확인"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txt_idxToSn
        '
        Me.txt_idxToSn.Location = New System.Drawing.Point(125, 9)
        Me.txt_idxToSn.Name = "txt_idxToSn"
        Me.txt_idxToSn.Size = New System.Drawing.Size(27, 21)
        Me.txt_idxToSn.TabIndex = 18
        '
        'txt_idxToNo
        '
        Me.txt_idxToNo.Location = New System.Drawing.Point(67, 9)
        Me.txt_idxToNo.Name = "txt_idxToNo"
        Me.txt_idxToNo.Size = New System.Drawing.Size(27, 21)
        Me.txt_idxToNo.TabIndex = 17
        '
        'lbl_guideTail
        '
        Me.lbl_guideTail.Location = New System.Drawing.Point(152, 13)
        Me.lbl_guideTail.Name = "lbl_guideTail"
        Me.lbl_guideTail.Size = New System.Drawing.Size(30, 14)
        Me.lbl_guideTail.TabIndex = 16
        Me.lbl_guideTail.Text = "뒷내용"
        '
        'lbl_guideMid
        '
        Me.lbl_guideMid.Location = New System.Drawing.Point(96, 13)
        Me.lbl_guideMid.Name = "lbl_guideMid"
        Me.lbl_guideMid.Size = New System.Drawing.Size(20, 14)
        Me.lbl_guideMid.TabIndex = 15
        Me.lbl_guideMid.Text = "조의"
        '
        'lbl_guidePre
        '
        Me.lbl_guidePre.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbl_guidePre.Location = New System.Drawing.Point(17, 13)
        Me.lbl_guidePre.Name = "lbl_guidePre"
        Me.lbl_guidePre.Size = New System.Drawing.Size(30, 14)
        Me.lbl_guidePre.TabIndex = 14
        Me.lbl_guidePre.Text = "앞내용"
        '
        'lbl_guideIndexPre
        '
        Me.lbl_guideIndexPre.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbl_guideIndexPre.Location = New System.Drawing.Point(54, 13)
        Me.lbl_guideIndexPre.Name = "lbl_guideIndexPre"
        Me.lbl_guideIndexPre.Size = New System.Drawing.Size(10, 14)
        Me.lbl_guideIndexPre.TabIndex = 21
        Me.lbl_guideIndexPre.Text = "제"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        '
        'frmRevisionMove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 89)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        LookAndFeel.SkinName = "Blue"
        LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRevisionMove"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "이동"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txt_idxToSn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_idxToNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnOk As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents txt_idxToSn As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txt_idxToNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbl_guideTail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbl_guideMid As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbl_guidePre As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbl_guideIndexPre As DevExpress.XtraEditors.LabelControl
End Class
