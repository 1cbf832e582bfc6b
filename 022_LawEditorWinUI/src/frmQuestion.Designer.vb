<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuestion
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
        Me.PnQuestionControl = New DevExpress.XtraEditors.PanelControl
        Me.WebBrowser = New System.Windows.Forms.WebBrowser
        CType(Me.PnQuestionControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnQuestionControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnQuestionControl
        '
        Me.PnQuestionControl.Controls.Add(Me.WebBrowser)
        Me.PnQuestionControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnQuestionControl.Location = New System.Drawing.Point(0, 0)
        Me.PnQuestionControl.Margin = New System.Windows.Forms.Padding(0)
        Me.PnQuestionControl.Name = "PnQuestionControl"
        Me.PnQuestionControl.Size = New System.Drawing.Size(347, 302)
        Me.PnQuestionControl.TabIndex = 0
        '
        'WebBrowser
        '
        Me.WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser.Location = New System.Drawing.Point(2, 2)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 23)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(343, 298)
        Me.WebBrowser.TabIndex = 0
        '
        'frmQuestion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 302)
        Me.Controls.Add(Me.PnQuestionControl)
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmQuestion"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "시스템질문하기"
        CType(Me.PnQuestionControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnQuestionControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnQuestionControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
End Class
