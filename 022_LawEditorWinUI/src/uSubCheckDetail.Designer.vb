<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uSubCheckDetail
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
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.txtBefWord = New DevExpress.XtraEditors.TextEdit
        Me.txtAfterWord = New DevExpress.XtraEditors.TextEdit
        Me.txtBefTarget = New DevExpress.XtraEditors.TextEdit
        Me.txtAfterTarget = New DevExpress.XtraEditors.TextEdit
        Me.txtBefAbbr = New DevExpress.XtraEditors.TextEdit
        Me.txtAfterAbbr = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        CType(Me.txtBefWord.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAfterWord.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBefTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAfterTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBefAbbr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAfterAbbr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Location = New System.Drawing.Point(9, 140)
        Me.LabelControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(85, 21)
        Me.LabelControl4.TabIndex = 61
        Me.LabelControl4.Text = "검토된 바꿀 말"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.Location = New System.Drawing.Point(54, 11)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(40, 21)
        Me.LabelControl2.TabIndex = 63
        Me.LabelControl2.Text = "바꿀말"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.Location = New System.Drawing.Point(54, 76)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(40, 21)
        Me.LabelControl3.TabIndex = 64
        Me.LabelControl3.Text = "추천말"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl5.Location = New System.Drawing.Point(9, 165)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(85, 21)
        Me.LabelControl5.TabIndex = 65
        Me.LabelControl5.Text = "검토된 추천 말"
        '
        'txtBefWord
        '
        Me.txtBefWord.Location = New System.Drawing.Point(97, 12)
        Me.txtBefWord.Name = "txtBefWord"
        Me.txtBefWord.Properties.Appearance.Options.UseFont = True
        Me.txtBefWord.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtBefWord.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtBefWord.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtBefWord.Properties.AutoHeight = False
        Me.txtBefWord.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtBefWord.Size = New System.Drawing.Size(575, 25)
        Me.txtBefWord.TabIndex = 67
        '
        'txtAfterWord
        '
        Me.txtAfterWord.Location = New System.Drawing.Point(97, 75)
        Me.txtAfterWord.Name = "txtAfterWord"
        Me.txtAfterWord.Properties.Appearance.Options.UseFont = True
        Me.txtAfterWord.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtAfterWord.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtAfterWord.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtAfterWord.Properties.AutoHeight = False
        Me.txtAfterWord.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtAfterWord.Size = New System.Drawing.Size(575, 25)
        Me.txtAfterWord.TabIndex = 68
        '
        'txtBefTarget
        '
        Me.txtBefTarget.Location = New System.Drawing.Point(97, 141)
        Me.txtBefTarget.Name = "txtBefTarget"
        Me.txtBefTarget.Properties.Appearance.Options.UseFont = True
        Me.txtBefTarget.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtBefTarget.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtBefTarget.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtBefTarget.Properties.AutoHeight = False
        Me.txtBefTarget.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtBefTarget.Size = New System.Drawing.Size(575, 25)
        Me.txtBefTarget.TabIndex = 69
        '
        'txtAfterTarget
        '
        Me.txtAfterTarget.Location = New System.Drawing.Point(97, 166)
        Me.txtAfterTarget.Name = "txtAfterTarget"
        Me.txtAfterTarget.Properties.Appearance.Options.UseFont = True
        Me.txtAfterTarget.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtAfterTarget.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtAfterTarget.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtAfterTarget.Properties.AutoHeight = False
        Me.txtAfterTarget.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtAfterTarget.Size = New System.Drawing.Size(575, 25)
        Me.txtAfterTarget.TabIndex = 70
        '
        'txtBefAbbr
        '
        Me.txtBefAbbr.Location = New System.Drawing.Point(97, 37)
        Me.txtBefAbbr.Name = "txtBefAbbr"
        Me.txtBefAbbr.Properties.Appearance.Options.UseFont = True
        Me.txtBefAbbr.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtBefAbbr.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtBefAbbr.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtBefAbbr.Properties.AutoHeight = False
        Me.txtBefAbbr.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtBefAbbr.Size = New System.Drawing.Size(575, 25)
        Me.txtBefAbbr.TabIndex = 71
        '
        'txtAfterAbbr
        '
        Me.txtAfterAbbr.Location = New System.Drawing.Point(97, 100)
        Me.txtAfterAbbr.Name = "txtAfterAbbr"
        Me.txtAfterAbbr.Properties.Appearance.Options.UseFont = True
        Me.txtAfterAbbr.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtAfterAbbr.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtAfterAbbr.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtAfterAbbr.Properties.AutoHeight = False
        Me.txtAfterAbbr.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtAfterAbbr.Size = New System.Drawing.Size(575, 25)
        Me.txtAfterAbbr.TabIndex = 72
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Location = New System.Drawing.Point(54, 39)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 21)
        Me.LabelControl1.TabIndex = 73
        Me.LabelControl1.Text = "축약어"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.Location = New System.Drawing.Point(54, 102)
        Me.LabelControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(40, 21)
        Me.LabelControl6.TabIndex = 74
        Me.LabelControl6.Text = "축약어"
        '
        'uSubCheckDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 203)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtAfterAbbr)
        Me.Controls.Add(Me.txtBefAbbr)
        Me.Controls.Add(Me.txtAfterTarget)
        Me.Controls.Add(Me.txtBefTarget)
        Me.Controls.Add(Me.txtAfterWord)
        Me.Controls.Add(Me.txtBefWord)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "uSubCheckDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "상세내역 확인"
        CType(Me.txtBefWord.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAfterWord.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBefTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAfterTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBefAbbr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAfterAbbr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtBefWord As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtAfterWord As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtBefTarget As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtAfterTarget As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtBefAbbr As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtAfterAbbr As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
End Class
