<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttachedTableListAddMore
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttachedTableListAddMore))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.TxtFileName = New DevExpress.XtraEditors.TextEdit
        Me.btn_FindFile = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_ok = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.TxtFileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LabelControl1)
        Me.Panel1.Controls.Add(Me.GroupControl2)
        Me.Panel1.Controls.Add(Me.btn_close)
        Me.Panel1.Controls.Add(Me.btn_ok)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(346, 141)
        Me.Panel1.TabIndex = 36
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(16, 28)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(224, 14)
        Me.LabelControl1.TabIndex = 54
        Me.LabelControl1.Text = "별표 및 서식이 포함된 파일을 선택하세요"
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.TxtFileName)
        Me.GroupControl2.Controls.Add(Me.btn_FindFile)
        Me.GroupControl2.Location = New System.Drawing.Point(16, 49)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Padding = New System.Windows.Forms.Padding(8, 9, 8, 9)
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(323, 35)
        Me.GroupControl2.TabIndex = 49
        Me.GroupControl2.Text = "GroupControl2"
        '
        'TxtFileName
        '
        Me.TxtFileName.Enabled = False
        Me.TxtFileName.Location = New System.Drawing.Point(11, 6)
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Properties.Appearance.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtFileName.Properties.AutoHeight = False
        Me.TxtFileName.Size = New System.Drawing.Size(253, 23)
        Me.TxtFileName.TabIndex = 53
        '
        'btn_FindFile
        '
        Me.btn_FindFile.BackgroundImage = CType(resources.GetObject("btn_FindFile.BackgroundImage"), System.Drawing.Image)
        Me.btn_FindFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_FindFile.FlatAppearance.BorderSize = 0
        Me.btn_FindFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_FindFile.Location = New System.Drawing.Point(272, 6)
        Me.btn_FindFile.Name = "btn_FindFile"
        Me.btn_FindFile.Size = New System.Drawing.Size(50, 27)
        Me.btn_FindFile.TabIndex = 52
        Me.btn_FindFile.UseVisualStyleBackColor = False
        '
        'btn_close
        '
        Me.btn_close.BackgroundImage = CType(resources.GetObject("btn_close.BackgroundImage"), System.Drawing.Image)
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.FlatAppearance.BorderSize = 0
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_close.Location = New System.Drawing.Point(274, 111)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(65, 24)
        Me.btn_close.TabIndex = 44
        Me.btn_close.Text = "취소"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.BackgroundImage = CType(resources.GetObject("btn_ok.BackgroundImage"), System.Drawing.Image)
        Me.btn_ok.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_ok.FlatAppearance.BorderSize = 0
        Me.btn_ok.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_ok.Location = New System.Drawing.Point(205, 111)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(65, 24)
        Me.btn_ok.TabIndex = 43
        Me.btn_ok.Text = "확인"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'frmAttachedTableListAddMore
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 141)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttachedTableListAddMore"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "현행 일괄추가"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        CType(Me.TxtFileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_close As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_ok As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btn_FindFile As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents TxtFileName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
