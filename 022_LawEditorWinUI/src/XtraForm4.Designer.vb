<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XtraForm4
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XtraForm4))
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.SuspendLayout()
        '
        'LawBtn1
        '
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(412, 41)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(206, 85)
        Me.LawBtn1.TabIndex = 0
        Me.LawBtn1.Text = "LawBtn1"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'XtraForm4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1116, 622)
        Me.Controls.Add(Me.LawBtn1)
        Me.Name = "XtraForm4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XtraForm4"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LawBtn1 As FrameWork.Com.LawBtn
End Class
