<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddLinkagePop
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
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddLinkagePop))
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FLPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.cmb_sourceIndex = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_sourceText = New DevExpress.XtraEditors.TextEdit()
        Me.btn_findSourceIndex = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.FLPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label3 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_targetLawName = New DevExpress.XtraEditors.TextEdit()
        Me.btn_findLaw = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.Label4 = New DevExpress.XtraEditors.LabelControl()
        Me.txt_targetIndex = New DevExpress.XtraEditors.TextEdit()
        Me.FLPanel0 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FLPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FLPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FLPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_addLinkage = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.FLPanel1.SuspendLayout()
        CType(Me.cmb_sourceIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_sourceText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FLPanel3.SuspendLayout()
        CType(Me.txt_targetLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_targetIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FLPanel0.SuspendLayout()
        Me.FLPanel2.SuspendLayout()
        Me.FLPanel4.SuspendLayout()
        Me.FLPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(338, 0)
        Me.FlowLayoutPanel3.TabIndex = 59
        '
        'FLPanel1
        '
        Me.FLPanel1.AutoSize = True
        Me.FLPanel1.Controls.Add(Me.Label2)
        Me.FLPanel1.Controls.Add(Me.cmb_sourceIndex)
        Me.FLPanel1.Location = New System.Drawing.Point(10, 10)
        Me.FLPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel1.Name = "FLPanel1"
        Me.FLPanel1.Size = New System.Drawing.Size(310, 29)
        Me.FLPanel1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 7, 8, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "대상조문"
        '
        'cmb_sourceIndex
        '
        Me.cmb_sourceIndex.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmb_sourceIndex.Location = New System.Drawing.Point(54, 3)
        Me.cmb_sourceIndex.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.cmb_sourceIndex.Name = "cmb_sourceIndex"
        Me.cmb_sourceIndex.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_sourceIndex.Properties.Appearance.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cmb_sourceIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cmb_sourceIndex.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmb_sourceIndex.Size = New System.Drawing.Size(256, 23)
        Me.cmb_sourceIndex.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 6, 8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "대상구문"
        '
        'txt_sourceText
        '
        Me.txt_sourceText.EditValue = ""
        Me.txt_sourceText.Location = New System.Drawing.Point(54, 3)
        Me.txt_sourceText.Name = "txt_sourceText"
        Me.txt_sourceText.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_sourceText.Properties.Appearance.Options.UseFont = True
        Me.txt_sourceText.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_sourceText.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_sourceText.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_sourceText.Properties.NullValuePrompt = "대상구문"
        Me.txt_sourceText.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_sourceText.Size = New System.Drawing.Size(200, 20)
        Me.txt_sourceText.TabIndex = 1
        Me.txt_sourceText.Tag = ""
        '
        'btn_findSourceIndex
        '
        Me.btn_findSourceIndex.BackgroundImage = CType(resources.GetObject("btn_findSourceIndex.BackgroundImage"), System.Drawing.Image)
        Me.btn_findSourceIndex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findSourceIndex.FlatAppearance.BorderSize = 0
        Me.btn_findSourceIndex.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findSourceIndex.Image = CType(resources.GetObject("btn_findSourceIndex.Image"), System.Drawing.Image)
        Me.btn_findSourceIndex.Location = New System.Drawing.Point(260, 2)
        Me.btn_findSourceIndex.Margin = New System.Windows.Forms.Padding(3, 2, 0, 2)
        Me.btn_findSourceIndex.Name = "btn_findSourceIndex"
        Me.btn_findSourceIndex.Size = New System.Drawing.Size(50, 23)
        Me.btn_findSourceIndex.TabIndex = 2
        Me.btn_findSourceIndex.UseVisualStyleBackColor = True
        '
        'FLPanel3
        '
        Me.FLPanel3.AutoSize = True
        Me.FLPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FLPanel3.Controls.Add(Me.Label3)
        Me.FLPanel3.Controls.Add(Me.txt_targetLawName)
        Me.FLPanel3.Controls.Add(Me.btn_findLaw)
        Me.FLPanel3.Location = New System.Drawing.Point(10, 66)
        Me.FLPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel3.Name = "FLPanel3"
        Me.FLPanel3.Size = New System.Drawing.Size(310, 27)
        Me.FLPanel3.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 6)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 6, 8, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 14)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "연결법령"
        '
        'txt_targetLawName
        '
        Me.txt_targetLawName.EditValue = ""
        Me.txt_targetLawName.Location = New System.Drawing.Point(54, 3)
        Me.txt_targetLawName.Name = "txt_targetLawName"
        Me.txt_targetLawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_targetLawName.Properties.Appearance.Options.UseFont = True
        Me.txt_targetLawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_targetLawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_targetLawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_targetLawName.Properties.NullValuePrompt = "연결법령"
        Me.txt_targetLawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_targetLawName.Size = New System.Drawing.Size(200, 20)
        Me.txt_targetLawName.TabIndex = 4
        '
        'btn_findLaw
        '
        Me.btn_findLaw.BackgroundImage = CType(resources.GetObject("btn_findLaw.BackgroundImage"), System.Drawing.Image)
        Me.btn_findLaw.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findLaw.FlatAppearance.BorderSize = 0
        Me.btn_findLaw.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findLaw.Image = CType(resources.GetObject("btn_findLaw.Image"), System.Drawing.Image)
        Me.btn_findLaw.Location = New System.Drawing.Point(260, 2)
        Me.btn_findLaw.Margin = New System.Windows.Forms.Padding(3, 2, 0, 2)
        Me.btn_findLaw.Name = "btn_findLaw"
        Me.btn_findLaw.Size = New System.Drawing.Size(50, 23)
        Me.btn_findLaw.TabIndex = 5
        Me.btn_findLaw.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 6, 8, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "연결조문"
        '
        'txt_targetIndex
        '
        Me.txt_targetIndex.EditValue = ""
        Me.txt_targetIndex.Location = New System.Drawing.Point(54, 3)
        Me.txt_targetIndex.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txt_targetIndex.Name = "txt_targetIndex"
        Me.txt_targetIndex.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_targetIndex.Properties.Appearance.Options.UseFont = True
        Me.txt_targetIndex.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_targetIndex.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_targetIndex.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_targetIndex.Properties.NullValuePrompt = "연결조문"
        Me.txt_targetIndex.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_targetIndex.Size = New System.Drawing.Size(256, 20)
        Me.txt_targetIndex.TabIndex = 6
        '
        'FLPanel0
        '
        Me.FLPanel0.AutoSize = True
        Me.FLPanel0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FLPanel0.Controls.Add(Me.FLPanel1)
        Me.FLPanel0.Controls.Add(Me.FLPanel2)
        Me.FLPanel0.Controls.Add(Me.FLPanel3)
        Me.FLPanel0.Controls.Add(Me.FLPanel4)
        Me.FLPanel0.Controls.Add(Me.FLPanel5)
        Me.FLPanel0.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FLPanel0.Location = New System.Drawing.Point(0, 0)
        Me.FLPanel0.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel0.Name = "FLPanel0"
        Me.FLPanel0.Padding = New System.Windows.Forms.Padding(10)
        Me.FLPanel0.Size = New System.Drawing.Size(338, 157)
        Me.FLPanel0.TabIndex = 0
        '
        'FLPanel2
        '
        Me.FLPanel2.AutoSize = True
        Me.FLPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FLPanel2.Controls.Add(Me.Label1)
        Me.FLPanel2.Controls.Add(Me.txt_sourceText)
        Me.FLPanel2.Controls.Add(Me.btn_findSourceIndex)
        Me.FLPanel2.Location = New System.Drawing.Point(10, 39)
        Me.FLPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel2.Name = "FLPanel2"
        Me.FLPanel2.Size = New System.Drawing.Size(310, 27)
        Me.FLPanel2.TabIndex = 2
        '
        'FLPanel4
        '
        Me.FLPanel4.AutoSize = True
        Me.FLPanel4.Controls.Add(Me.Label4)
        Me.FLPanel4.Controls.Add(Me.txt_targetIndex)
        Me.FLPanel4.Location = New System.Drawing.Point(10, 93)
        Me.FLPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel4.Name = "FLPanel4"
        Me.FLPanel4.Size = New System.Drawing.Size(310, 27)
        Me.FLPanel4.TabIndex = 4
        '
        'FLPanel5
        '
        Me.FLPanel5.AutoSize = True
        Me.FLPanel5.Controls.Add(Me.btn_addLinkage)
        Me.FLPanel5.Location = New System.Drawing.Point(10, 120)
        Me.FLPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.FLPanel5.Name = "FLPanel5"
        Me.FLPanel5.Size = New System.Drawing.Size(318, 27)
        Me.FLPanel5.TabIndex = 8
        '
        'btn_addLinkage
        '
        Me.btn_addLinkage.BackgroundImage = CType(resources.GetObject("btn_addLinkage.BackgroundImage"), System.Drawing.Image)
        Me.btn_addLinkage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_addLinkage.FlatAppearance.BorderSize = 0
        Me.btn_addLinkage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_addLinkage.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_addLinkage.Location = New System.Drawing.Point(268, 2)
        Me.btn_addLinkage.Margin = New System.Windows.Forms.Padding(268, 2, 0, 2)
        Me.btn_addLinkage.Name = "btn_addLinkage"
        Me.btn_addLinkage.Size = New System.Drawing.Size(50, 23)
        Me.btn_addLinkage.TabIndex = 7
        Me.btn_addLinkage.Text = "반영"
        Me.btn_addLinkage.UseVisualStyleBackColor = True
        '
        'frmAddLinkagePop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(338, 173)
        Me.Controls.Add(Me.FLPanel0)
        Me.Controls.Add(Me.FlowLayoutPanel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddLinkagePop"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "연결정보 추가"
        Me.FLPanel1.ResumeLayout(False)
        Me.FLPanel1.PerformLayout()
        CType(Me.cmb_sourceIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_sourceText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FLPanel3.ResumeLayout(False)
        Me.FLPanel3.PerformLayout()
        CType(Me.txt_targetLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_targetIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FLPanel0.ResumeLayout(False)
        Me.FLPanel0.PerformLayout()
        Me.FLPanel2.ResumeLayout(False)
        Me.FLPanel2.PerformLayout()
        Me.FLPanel4.ResumeLayout(False)
        Me.FLPanel4.PerformLayout()
        Me.FLPanel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FLPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_sourceText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FLPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_targetLawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btn_findLaw As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txt_targetIndex As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FLPanel0 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FLPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FLPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FLPanel5 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_addLinkage As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_findSourceIndex As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents cmb_sourceIndex As DevExpress.XtraEditors.ComboBoxEdit
End Class
