<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerSaveOrdinStep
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServerSaveOrdinStep))
Me.Panel1 = New System.Windows.Forms.Panel()
Me.btn_selectDS = New LawEditor.FrameWork.Com.LawBtn(Me.components)
Me.btn_cancel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
Me.btn_SelectSS = New LawEditor.FrameWork.Com.LawBtn(Me.components)
Me.lblFrom = New DevExpress.XtraEditors.LabelControl()
Me.Panel1.SuspendLayout()
Me.SuspendLayout()
'
'Panel1
'
Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
Me.Panel1.Controls.Add(Me.btn_selectDS)
Me.Panel1.Controls.Add(Me.btn_cancel)
Me.Panel1.Controls.Add(Me.btn_SelectSS)
Me.Panel1.Controls.Add(Me.lblFrom)
Me.Panel1.Location = New System.Drawing.Point(-1, 3)
Me.Panel1.Name = "Panel1"
Me.Panel1.Size = New System.Drawing.Size(301, 69)
Me.Panel1.TabIndex = 14
'
'btn_selectDS
'
Me.btn_selectDS.BackgroundImage = CType(resources.GetObject("btn_selectDS.BackgroundImage"), System.Drawing.Image)
Me.btn_selectDS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
Me.btn_selectDS.FlatAppearance.BorderSize = 0
Me.btn_selectDS.FlatStyle = System.Windows.Forms.FlatStyle.Popup
Me.btn_selectDS.Location = New System.Drawing.Point(28, 36)
Me.btn_selectDS.Name = "btn_selectDS"
Me.btn_selectDS.Size = New System.Drawing.Size(65, 21)
Me.btn_selectDS.TabIndex = 21
Me.btn_selectDS.Text = "입안"
Me.btn_selectDS.UseVisualStyleBackColor = True
'
'btn_cancel
'
Me.btn_cancel.BackgroundImage = CType(resources.GetObject("btn_cancel.BackgroundImage"), System.Drawing.Image)
Me.btn_cancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
Me.btn_cancel.FlatAppearance.BorderSize = 0
Me.btn_cancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
Me.btn_cancel.Location = New System.Drawing.Point(190, 36)
Me.btn_cancel.Name = "btn_cancel"
Me.btn_cancel.Size = New System.Drawing.Size(65, 21)
Me.btn_cancel.TabIndex = 20
Me.btn_cancel.Text = "취소"
Me.btn_cancel.UseVisualStyleBackColor = True
'
'btn_SelectSS
'
Me.btn_SelectSS.BackgroundImage = CType(resources.GetObject("btn_SelectSS.BackgroundImage"), System.Drawing.Image)
Me.btn_SelectSS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
Me.btn_SelectSS.FlatAppearance.BorderSize = 0
Me.btn_SelectSS.FlatStyle = System.Windows.Forms.FlatStyle.Popup
Me.btn_SelectSS.Location = New System.Drawing.Point(109, 36)
Me.btn_SelectSS.Name = "btn_SelectSS"
Me.btn_SelectSS.Size = New System.Drawing.Size(65, 21)
Me.btn_SelectSS.TabIndex = 19
Me.btn_SelectSS.Text = "심사"
Me.btn_SelectSS.UseVisualStyleBackColor = True
'
'lblFrom
'
Me.lblFrom.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
Me.lblFrom.Location = New System.Drawing.Point(59, 9)
Me.lblFrom.Name = "lblFrom"
Me.lblFrom.Size = New System.Drawing.Size(164, 12)
Me.lblFrom.TabIndex = 14
Me.lblFrom.Text = "저장할 추진단계를 선택하세요"
'
'Appearance
'
Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
Me.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
Me.Appearance.Options.UseBackColor = True
Me.Appearance.Options.UseFont = True
'
'frmServerSaveOrdinStep
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(299, 76)
Me.Controls.Add(Me.Panel1)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.LookAndFeel.SkinName = "Blue"
Me.LookAndFeel.UseDefaultLookAndFeel = False
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmServerSaveOrdinStep"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "[자치법규] 추진단계 선택"
Me.Panel1.ResumeLayout(False)
Me.Panel1.PerformLayout()
Me.ResumeLayout(False)

End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_cancel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_SelectSS As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents lblFrom As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btn_selectDS As LawEditor.FrameWork.Com.LawBtn
End Class
