<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFWN
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFWN))
        Me.fw_HwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnExit = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_print = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_fileSave = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fw_HwpEdit
        '
        Me.fw_HwpEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fw_HwpEdit.Location = New System.Drawing.Point(0, 0)
        Me.fw_HwpEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.fw_HwpEdit.Name = "fw_HwpEdit"
        Me.fw_HwpEdit.Size = New System.Drawing.Size(924, 611)
        Me.fw_HwpEdit.TabIndex = 0
        '
        'PanelControl1
        '
        Me.PanelControl1.AutoSize = True
        Me.PanelControl1.Controls.Add(Me.btn_print)
        Me.PanelControl1.Controls.Add(Me.btn_fileSave)
        Me.PanelControl1.Controls.Add(Me.btnExit)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 611)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(924, 43)
        Me.PanelControl1.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(5, 7)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(60, 29)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "닫기"
        '
        'btn_print
        '
        Me.btn_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_print.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print.FlatAppearance.BorderSize = 0
        Me.btn_print.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.Location = New System.Drawing.Point(747, 8)
        Me.btn_print.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_print.MaximumSize = New System.Drawing.Size(77, 28)
        Me.btn_print.MinimumSize = New System.Drawing.Size(77, 28)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(77, 28)
        Me.btn_print.TabIndex = 98
        Me.btn_print.Text = "    인쇄"
        Me.btn_print.UseVisualStyleBackColor = True
        '
        'btn_fileSave
        '
        Me.btn_fileSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_fileSave.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_fileSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_fileSave.FlatAppearance.BorderSize = 0
        Me.btn_fileSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_fileSave.Image = CType(resources.GetObject("btn_fileSave.Image"), System.Drawing.Image)
        Me.btn_fileSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_fileSave.Location = New System.Drawing.Point(838, 8)
        Me.btn_fileSave.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_fileSave.MaximumSize = New System.Drawing.Size(77, 28)
        Me.btn_fileSave.MinimumSize = New System.Drawing.Size(77, 28)
        Me.btn_fileSave.Name = "btn_fileSave"
        Me.btn_fileSave.Size = New System.Drawing.Size(77, 28)
        Me.btn_fileSave.TabIndex = 97
        Me.btn_fileSave.Text = "    저장"
        Me.btn_fileSave.UseVisualStyleBackColor = True
        '
        'frmFWN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(924, 654)
        Me.Controls.Add(Me.fw_HwpEdit)
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFW"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "입법예고문"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fw_HwpEdit As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnExit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_print As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_fileSave As LawEditor.FrameWork.Com.LawBtn
End Class
