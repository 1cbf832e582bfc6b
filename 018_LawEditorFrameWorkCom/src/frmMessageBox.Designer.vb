<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMessageBox))
        Me.hPanelButtons = New DevExpress.XtraEditors.PanelControl()
        Me.panTop = New DevExpress.XtraEditors.PanelControl()
        Me.txtDetail = New DevExpress.XtraEditors.MemoEdit()
        Me.picIcon = New DevExpress.XtraEditors.PictureEdit()
        Me.lblMsg = New DevExpress.XtraEditors.LabelControl()
        Me.components = New System.ComponentModel.Container()
        Me.ImageList = New DevExpress.Utils.ImageCollection(Me.components)
        Me.btnDetail = New LawEditor.FrameWork.Com.LawBtn()
        Me.btnConfirm = New LawEditor.FrameWork.Com.LawBtn()
        Me.btnCancel = New LawEditor.FrameWork.Com.LawBtn()
        Me.btnClose = New LawEditor.FrameWork.Com.LawBtn()
        CType(Me.hPanelButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.hPanelButtons.SuspendLayout()
        CType(Me.panTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTop.SuspendLayout()
        CType(Me.txtDetail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'hPanelButtons
        '
        Me.hPanelButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hPanelButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.hPanelButtons.Controls.Add(Me.btnDetail)
        Me.hPanelButtons.Controls.Add(Me.btnConfirm)
        Me.hPanelButtons.Controls.Add(Me.btnCancel)
        Me.hPanelButtons.Controls.Add(Me.btnClose)
        Me.hPanelButtons.Location = New System.Drawing.Point(0, 108)
        Me.hPanelButtons.Name = "hPanelButtons"
        Me.hPanelButtons.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.hPanelButtons.Size = New System.Drawing.Size(473, 36)
        Me.hPanelButtons.TabIndex = 0
        '
        'panTop
        '
        Me.panTop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panTop.Controls.Add(Me.txtDetail)
        Me.panTop.Controls.Add(Me.picIcon)
        Me.panTop.Controls.Add(Me.lblMsg)
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(473, 104)
        Me.panTop.TabIndex = 1
        '
        'txtDetail
        '
        Me.txtDetail.Location = New System.Drawing.Point(0, 50)
        Me.txtDetail.Name = "txtDetail"
        Me.txtDetail.Size = New System.Drawing.Size(473, 51)
        Me.txtDetail.TabIndex = 3
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(12, 9)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Properties.AllowFocused = False
        Me.picIcon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = True
        '
        'lblMsg
        '
        Me.lblMsg.Appearance.Font = New System.Drawing.Font("굴림체", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblMsg.Location = New System.Drawing.Point(50, 17)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(48, 16)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "메세지"
        '
        'ImageList
        '
        Me.ImageList.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageList.Images.SetKeyName(0, "Help_32x32.png")
        Me.ImageList.Images.SetKeyName(1, "Close_32x32.png")
        Me.ImageList.Images.SetKeyName(2, "Info_32x32.png")
        Me.ImageList.Images.SetKeyName(3, "Other_32x32.png")
        Me.ImageList.Images.SetKeyName(4, "ItemMarked_32x32.png")
        '
        'btnDetail
        '
        Me.btnDetail.BackgroundImage = CType(resources.GetObject("btnDetail.BackgroundImage"), System.Drawing.Image)
        Me.btnDetail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDetail.FlatAppearance.BorderSize = 0
        Me.btnDetail.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDetail.Location = New System.Drawing.Point(261, 3)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(53, 30)
        Me.btnDetail.TabIndex = 4
        Me.btnDetail.Text = "자세히"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'btnConfirm
        '
        Me.btnConfirm.BackgroundImage = CType(resources.GetObject("btnConfirm.BackgroundImage"), System.Drawing.Image)
        Me.btnConfirm.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnConfirm.FlatAppearance.BorderSize = 0
        Me.btnConfirm.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnConfirm.Location = New System.Drawing.Point(314, 3)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(53, 30)
        Me.btnConfirm.TabIndex = 5
        Me.btnConfirm.Text = "확인"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(367, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(53, 30)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "취소"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(420, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(53, 30)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "닫기"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmMessageBox
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 151)
        Me.ControlBox = False
        Me.Controls.Add(Me.panTop)
        Me.Controls.Add(Me.hPanelButtons)
        Me.Name = "frmMessageBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "타이틀"
        CType(Me.hPanelButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.hPanelButtons.ResumeLayout(False)
        CType(Me.panTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTop.ResumeLayout(False)
        Me.panTop.PerformLayout()
        CType(Me.txtDetail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hPanelButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents picIcon As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents ImageList As DevExpress.Utils.ImageCollection
    Friend WithEvents txtDetail As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents btnClose As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnCancel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnConfirm As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnDetail As LawEditor.FrameWork.Com.LawBtn

End Class
