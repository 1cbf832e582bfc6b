<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uShowCompareResult
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.hwpCompareResult_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.SuspendLayout()
        '
        'hwpCompareResult_FormFix
        '
        Me.hwpCompareResult_FormFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hwpCompareResult_FormFix.Location = New System.Drawing.Point(0, 0)
        Me.hwpCompareResult_FormFix.Name = "hwpCompareResult_FormFix"
        Me.hwpCompareResult_FormFix.Size = New System.Drawing.Size(641, 547)
        Me.hwpCompareResult_FormFix.TabIndex = 2
        '
        'uShowCompareResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.hwpCompareResult_FormFix)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uShowCompareResult"
        Me.Size = New System.Drawing.Size(641, 547)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hwpCompareResult_FormFix As LawEditor.FrameWork.HwpControl.LEHwpEdit

End Class
