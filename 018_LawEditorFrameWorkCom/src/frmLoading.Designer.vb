<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoading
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoading))
        Me.ProgressBarSecond = New DevExpress.XtraEditors.ProgressBarControl
        Me.lblMessageSecond = New DevExpress.XtraEditors.LabelControl
        Me.lblTitleSecond = New DevExpress.XtraEditors.LabelControl
        Me.lblTitleFirst = New DevExpress.XtraEditors.LabelControl
        Me.ProgressBarFirst = New DevExpress.XtraEditors.ProgressBarControl
        Me.btnWorkCancel = New DevExpress.XtraEditors.SimpleButton
        CType(Me.ProgressBarSecond.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBarFirst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBarSecond
        '
        Me.ProgressBarSecond.Location = New System.Drawing.Point(37, 87)
        Me.ProgressBarSecond.Name = "ProgressBarSecond"
        Me.ProgressBarSecond.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.ProgressBarSecond.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.ProgressBarSecond.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.ProgressBarSecond.Properties.Appearance.ForeColor2 = System.Drawing.Color.Black
        Me.ProgressBarSecond.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.ProgressBarSecond.Properties.AppearanceFocused.ForeColor = System.Drawing.Color.Black
        Me.ProgressBarSecond.Properties.AppearanceReadOnly.ForeColor = System.Drawing.Color.Black
        Me.ProgressBarSecond.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ProgressBarSecond.Properties.EndColor = System.Drawing.Color.LightSkyBlue
        Me.ProgressBarSecond.Properties.LookAndFeel.SkinName = "Caramel"
        Me.ProgressBarSecond.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.ProgressBarSecond.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressBarSecond.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.ProgressBarSecond.Properties.ShowTitle = True
        Me.ProgressBarSecond.Properties.StartColor = System.Drawing.Color.LightSkyBlue
        Me.ProgressBarSecond.Size = New System.Drawing.Size(429, 33)
        Me.ProgressBarSecond.TabIndex = 2
        '
        'lblMessageSecond
        '
        Me.lblMessageSecond.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblMessageSecond.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lblMessageSecond.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblMessageSecond.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.Character
        Me.lblMessageSecond.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblMessageSecond.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblMessageSecond.Location = New System.Drawing.Point(40, 59)
        Me.lblMessageSecond.Name = "lblMessageSecond"
        Me.lblMessageSecond.Size = New System.Drawing.Size(424, 25)
        Me.lblMessageSecond.TabIndex = 4
        Me.lblMessageSecond.Text = "현행을 분석 중입니다."
        '
        'lblTitleSecond
        '
        Me.lblTitleSecond.Appearance.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblTitleSecond.Appearance.ForeColor = System.Drawing.Color.White
        Me.lblTitleSecond.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblTitleSecond.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblTitleSecond.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitleSecond.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleSecond.Name = "lblTitleSecond"
        Me.lblTitleSecond.Padding = New System.Windows.Forms.Padding(0, 9, 0, 0)
        Me.lblTitleSecond.Size = New System.Drawing.Size(508, 25)
        Me.lblTitleSecond.TabIndex = 5
        Me.lblTitleSecond.Text = "법령안 작성"
        '
        'lblTitleFirst
        '
        Me.lblTitleFirst.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblTitleFirst.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lblTitleFirst.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblTitleFirst.Location = New System.Drawing.Point(40, 135)
        Me.lblTitleFirst.Name = "lblTitleFirst"
        Me.lblTitleFirst.Size = New System.Drawing.Size(76, 12)
        Me.lblTitleFirst.TabIndex = 11
        Me.lblTitleFirst.Text = "본문 법령분석"
        '
        'ProgressBarFirst
        '
        Me.ProgressBarFirst.EditValue = "0"
        Me.ProgressBarFirst.Location = New System.Drawing.Point(37, 158)
        Me.ProgressBarFirst.Name = "ProgressBarFirst"
        Me.ProgressBarFirst.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.ProgressBarFirst.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.ProgressBarFirst.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ProgressBarFirst.Properties.EndColor = System.Drawing.Color.DarkOrange
        Me.ProgressBarFirst.Properties.LookAndFeel.SkinName = "Caramel"
        Me.ProgressBarFirst.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.ProgressBarFirst.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressBarFirst.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.ProgressBarFirst.Properties.ShowTitle = True
        Me.ProgressBarFirst.Properties.StartColor = System.Drawing.Color.DarkOrange
        Me.ProgressBarFirst.Size = New System.Drawing.Size(429, 33)
        Me.ProgressBarFirst.TabIndex = 9
        '
        'btnWorkCancel
        '
        Me.btnWorkCancel.AllowFocus = False
        Me.btnWorkCancel.Appearance.Options.UseFont = True
        Me.btnWorkCancel.Location = New System.Drawing.Point(457, 6)
        Me.btnWorkCancel.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnWorkCancel.Name = "btnWorkCancel"
        Me.btnWorkCancel.Size = New System.Drawing.Size(46, 22)
        Me.btnWorkCancel.TabIndex = 12
        Me.btnWorkCancel.Text = "중단"
        '
        'frmLoading
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackgroundImageLayoutStore = System.Windows.Forms.ImageLayout.Tile
        Me.BackgroundImageStore = CType(resources.GetObject("$this.BackgroundImageStore"), System.Drawing.Image)
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(508, 232)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnWorkCancel)
        Me.Controls.Add(Me.ProgressBarSecond)
        Me.Controls.Add(Me.ProgressBarFirst)
        Me.Controls.Add(Me.lblTitleFirst)
        Me.Controls.Add(Me.lblTitleSecond)
        Me.Controls.Add(Me.lblMessageSecond)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmLoading"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ProgressBarSecond.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBarFirst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBarSecond As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblMessageSecond As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTitleFirst As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ProgressBarFirst As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents btnWorkCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lblTitleSecond As DevExpress.XtraEditors.LabelControl
End Class
