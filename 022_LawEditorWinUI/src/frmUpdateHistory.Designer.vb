<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateHistory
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
        Me.LeHwpEditMain = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.SuspendLayout()
        '
        'LeHwpEditMain
        '
        Me.LeHwpEditMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeHwpEditMain.Location = New System.Drawing.Point(10, 10)
        Me.LeHwpEditMain.Name = "LeHwpEditMain"
        Me.LeHwpEditMain.Size = New System.Drawing.Size(474, 259)
        Me.LeHwpEditMain.TabIndex = 0
        '
        'frmUpdateHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 279)
        Me.Controls.Add(Me.LeHwpEditMain)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateHistory"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법안3.1 업데이트"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LeHwpEditMain As LawEditor.FrameWork.HwpControl.LEHwpEdit
End Class
