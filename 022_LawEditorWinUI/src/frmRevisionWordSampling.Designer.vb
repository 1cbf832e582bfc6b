<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRevisionWordSampling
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRevisionWordSampling))
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.MeRevisionContent = New DevExpress.XtraEditors.MemoEdit
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.BtnRevWordSampling2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.ChkRevWordReLoad = New DevExpress.XtraEditors.CheckEdit
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.MeRevisionContent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.ChkRevWordReLoad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl1.Appearance.Options.UseFont = True
        Me.GroupControl1.AppearanceCaption.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.Controls.Add(Me.MeRevisionContent)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(498, 423)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "개정문"
        '
        'MeRevisionContent
        '
        Me.MeRevisionContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MeRevisionContent.Location = New System.Drawing.Point(2, 22)
        Me.MeRevisionContent.Margin = New System.Windows.Forms.Padding(0)
        Me.MeRevisionContent.Name = "MeRevisionContent"
        Me.MeRevisionContent.Properties.Appearance.Options.UseFont = True
        Me.MeRevisionContent.Properties.AppearanceDisabled.Options.UseFont = True
        Me.MeRevisionContent.Properties.AppearanceFocused.Options.UseFont = True
        Me.MeRevisionContent.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.MeRevisionContent.Size = New System.Drawing.Size(494, 399)
        Me.MeRevisionContent.TabIndex = 0
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.Controls.Add(Me.BtnRevWordSampling2)
        Me.PanelControl1.Controls.Add(Me.ChkRevWordReLoad)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 423)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelControl1.Size = New System.Drawing.Size(498, 35)
        Me.PanelControl1.TabIndex = 2
        '
        'BtnRevWordSampling2
        '
        Me.BtnRevWordSampling2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRevWordSampling2.BackgroundImage = CType(resources.GetObject("BtnRevWordSampling2.BackgroundImage"), System.Drawing.Image)
        Me.BtnRevWordSampling2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnRevWordSampling2.FlatAppearance.BorderSize = 0
        Me.BtnRevWordSampling2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRevWordSampling2.Location = New System.Drawing.Point(392, 5)
        Me.BtnRevWordSampling2.Name = "BtnRevWordSampling2"
        Me.BtnRevWordSampling2.Size = New System.Drawing.Size(100, 24)
        Me.BtnRevWordSampling2.TabIndex = 20
        Me.BtnRevWordSampling2.Text = "개정용어 추출"
        Me.BtnRevWordSampling2.UseVisualStyleBackColor = True
        '
        'ChkRevWordReLoad
        '
        Me.ChkRevWordReLoad.Location = New System.Drawing.Point(2, 8)
        Me.ChkRevWordReLoad.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkRevWordReLoad.Name = "ChkRevWordReLoad"
        Me.ChkRevWordReLoad.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRevWordReLoad.Properties.Appearance.Options.UseFont = True
        Me.ChkRevWordReLoad.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRevWordReLoad.Properties.AppearanceDisabled.Options.UseFont = True
        Me.ChkRevWordReLoad.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRevWordReLoad.Properties.AppearanceFocused.Options.UseFont = True
        Me.ChkRevWordReLoad.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRevWordReLoad.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.ChkRevWordReLoad.Properties.Caption = "용어목록 삭제 후 추가"
        Me.ChkRevWordReLoad.Size = New System.Drawing.Size(148, 19)
        Me.ChkRevWordReLoad.TabIndex = 3
        '
        'frmRevisionWordSampling
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(498, 458)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(510, 420)
        Me.Name = "frmRevisionWordSampling"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "개정용어 추출"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.MeRevisionContent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.ChkRevWordReLoad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MeRevisionContent As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ChkRevWordReLoad As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtnRevWordSampling2 As LawEditor.FrameWork.Com.LawBtn
End Class
