<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompDocPop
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
        Me.components = New System.ComponentModel.Container
        Me.SplitCnrMain = New System.Windows.Forms.SplitContainer
        Me.m_ocx_pub = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.m_panel_pbnm = New DevExpress.XtraEditors.PanelControl
        Me.btnTest = New DevExpress.XtraEditors.DropDownButton
        Me.btnMenuPub = New DevExpress.XtraEditors.DropDownButton
        Me.pmMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnMSave = New DevExpress.XtraBars.BarButtonItem
        Me.btnMOpen = New DevExpress.XtraBars.BarButtonItem
        Me.BarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.m_label_pbnm = New DevExpress.XtraEditors.LabelControl
        Me.m_ocx_bill = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.m_panel_blnm = New DevExpress.XtraEditors.PanelControl
        Me.btnExec = New DevExpress.XtraEditors.SimpleButton
        Me.btnMenuBill = New DevExpress.XtraEditors.DropDownButton
        Me.m_label_blnm = New DevExpress.XtraEditors.LabelControl
        CType(Me.SplitCnrMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitCnrMain.Panel1.SuspendLayout()
        Me.SplitCnrMain.Panel2.SuspendLayout()
        Me.SplitCnrMain.SuspendLayout()
        CType(Me.m_panel_pbnm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_panel_pbnm.SuspendLayout()
        CType(Me.pmMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_panel_blnm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_panel_blnm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitCnrMain
        '
        Me.SplitCnrMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitCnrMain.Location = New System.Drawing.Point(0, 5)
        Me.SplitCnrMain.Name = "SplitCnrMain"
        '
        'SplitCnrMain.Panel1
        '
        Me.SplitCnrMain.Panel1.Controls.Add(Me.m_ocx_pub)
        Me.SplitCnrMain.Panel1.Controls.Add(Me.m_panel_pbnm)
        '
        'SplitCnrMain.Panel2
        '
        Me.SplitCnrMain.Panel2.Controls.Add(Me.m_ocx_bill)
        Me.SplitCnrMain.Panel2.Controls.Add(Me.m_panel_blnm)
        Me.SplitCnrMain.Size = New System.Drawing.Size(828, 405)
        Me.SplitCnrMain.SplitterDistance = 408
        Me.SplitCnrMain.TabIndex = 47
        '
        'm_ocx_pub
        '
        Me.m_ocx_pub.Appearance.Options.UseFont = True
        Me.m_ocx_pub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_ocx_pub.Location = New System.Drawing.Point(0, 28)
        Me.m_ocx_pub.Margin = New System.Windows.Forms.Padding(0)
        Me.m_ocx_pub.Name = "m_ocx_pub"
        Me.m_ocx_pub.Size = New System.Drawing.Size(408, 377)
        Me.m_ocx_pub.TabIndex = 9
        '
        'm_panel_pbnm
        '
        Me.m_panel_pbnm.Appearance.BackColor = System.Drawing.Color.LightGray
        Me.m_panel_pbnm.Appearance.Options.UseBackColor = True
        Me.m_panel_pbnm.Appearance.Options.UseFont = True
        Me.m_panel_pbnm.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.m_panel_pbnm.Controls.Add(Me.btnTest)
        Me.m_panel_pbnm.Controls.Add(Me.btnMenuPub)
        Me.m_panel_pbnm.Controls.Add(Me.m_label_pbnm)
        Me.m_panel_pbnm.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_panel_pbnm.Location = New System.Drawing.Point(0, 0)
        Me.m_panel_pbnm.Name = "m_panel_pbnm"
        Me.m_panel_pbnm.Size = New System.Drawing.Size(408, 28)
        Me.m_panel_pbnm.TabIndex = 8
        '
        'btnTest
        '
        Me.btnTest.AllowFocus = False
        Me.btnTest.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.btnTest.Appearance.Options.UseFont = True
        Me.btnTest.Location = New System.Drawing.Point(49, 5)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.ShowArrowButton = False
        Me.btnTest.Size = New System.Drawing.Size(45, 19)
        Me.btnTest.TabIndex = 7
        Me.btnTest.Text = "테스트"
        '
        'btnMenuPub
        '
        Me.btnMenuPub.AllowFocus = False
        Me.btnMenuPub.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.btnMenuPub.Appearance.Options.UseFont = True
        Me.btnMenuPub.DropDownControl = Me.pmMenu
        Me.btnMenuPub.Location = New System.Drawing.Point(3, 5)
        Me.btnMenuPub.Name = "btnMenuPub"
        Me.btnMenuPub.ShowArrowButton = False
        Me.btnMenuPub.Size = New System.Drawing.Size(40, 19)
        Me.btnMenuPub.TabIndex = 6
        Me.btnMenuPub.Text = "메뉴"
        '
        'pmMenu
        '
        Me.pmMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnMSave), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMOpen)})
        Me.pmMenu.Manager = Me.BarManager
        Me.pmMenu.Name = "pmMenu"
        '
        'btnMSave
        '
        Me.btnMSave.Appearance.Options.UseFont = True
        Me.btnMSave.AppearanceDisabled.Options.UseFont = True
        Me.btnMSave.Caption = "PC저장(hwpx)"
        Me.btnMSave.Id = 1
        Me.btnMSave.Name = "btnMSave"
        '
        'btnMOpen
        '
        Me.btnMOpen.Appearance.Options.UseFont = True
        Me.btnMOpen.AppearanceDisabled.Options.UseFont = True
        Me.btnMOpen.Caption = "불러오기(hwpx)"
        Me.btnMOpen.Id = 2
        Me.btnMOpen.Name = "btnMOpen"
        '
        'BarManager
        '
        Me.BarManager.DockControls.Add(Me.barDockControlTop)
        Me.BarManager.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager.DockControls.Add(Me.barDockControlRight)
        Me.BarManager.Form = Me
        Me.BarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnMSave, Me.btnMOpen})
        Me.BarManager.MaxItemId = 7
        '
        'barDockControlTop
        '
        Me.barDockControlTop.Appearance.Options.UseFont = True
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 5)
        Me.barDockControlTop.Size = New System.Drawing.Size(828, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.Appearance.Options.UseFont = True
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 410)
        Me.barDockControlBottom.Size = New System.Drawing.Size(828, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.Appearance.Options.UseFont = True
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 5)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 405)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.Appearance.Options.UseFont = True
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(828, 5)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 405)
        '
        'm_label_pbnm
        '
        Me.m_label_pbnm.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.m_label_pbnm.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_label_pbnm.Location = New System.Drawing.Point(172, 8)
        Me.m_label_pbnm.Name = "m_label_pbnm"
        Me.m_label_pbnm.Size = New System.Drawing.Size(96, 13)
        Me.m_label_pbnm.TabIndex = 5
        Me.m_label_pbnm.Text = "공포(관보게재)"
        Me.m_label_pbnm.ToolTip = "공포안"
        '
        'm_ocx_bill
        '
        Me.m_ocx_bill.Appearance.Options.UseFont = True
        Me.m_ocx_bill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_ocx_bill.Location = New System.Drawing.Point(0, 28)
        Me.m_ocx_bill.Margin = New System.Windows.Forms.Padding(0)
        Me.m_ocx_bill.Name = "m_ocx_bill"
        Me.m_ocx_bill.Size = New System.Drawing.Size(416, 377)
        Me.m_ocx_bill.TabIndex = 8
        '
        'm_panel_blnm
        '
        Me.m_panel_blnm.Appearance.BackColor = System.Drawing.Color.LightGray
        Me.m_panel_blnm.Appearance.Options.UseBackColor = True
        Me.m_panel_blnm.Appearance.Options.UseFont = True
        Me.m_panel_blnm.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.m_panel_blnm.Controls.Add(Me.btnExec)
        Me.m_panel_blnm.Controls.Add(Me.btnMenuBill)
        Me.m_panel_blnm.Controls.Add(Me.m_label_blnm)
        Me.m_panel_blnm.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_panel_blnm.Location = New System.Drawing.Point(0, 0)
        Me.m_panel_blnm.Name = "m_panel_blnm"
        Me.m_panel_blnm.Size = New System.Drawing.Size(416, 28)
        Me.m_panel_blnm.TabIndex = 5
        '
        'btnExec
        '
        Me.btnExec.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.btnExec.Appearance.Options.UseFont = True
        Me.btnExec.Location = New System.Drawing.Point(46, 5)
        Me.btnExec.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExec.Name = "btnExec"
        Me.btnExec.Size = New System.Drawing.Size(40, 19)
        Me.btnExec.TabIndex = 12
        Me.btnExec.Text = "실행"
        '
        'btnMenuBill
        '
        Me.btnMenuBill.AllowFocus = False
        Me.btnMenuBill.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.btnMenuBill.Appearance.Options.UseFont = True
        Me.btnMenuBill.DropDownControl = Me.pmMenu
        Me.btnMenuBill.Location = New System.Drawing.Point(3, 5)
        Me.btnMenuBill.Name = "btnMenuBill"
        Me.btnMenuBill.ShowArrowButton = False
        Me.btnMenuBill.Size = New System.Drawing.Size(40, 19)
        Me.btnMenuBill.TabIndex = 6
        Me.btnMenuBill.Text = "메뉴"
        '
        'm_label_blnm
        '
        Me.m_label_blnm.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.m_label_blnm.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_label_blnm.Location = New System.Drawing.Point(176, 8)
        Me.m_label_blnm.Name = "m_label_blnm"
        Me.m_label_blnm.Size = New System.Drawing.Size(42, 13)
        Me.m_label_blnm.TabIndex = 5
        Me.m_label_blnm.Text = "심사안"
        Me.m_label_blnm.ToolTip = "심사안"
        '
        'frmCompDocPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(828, 410)
        Me.Controls.Add(Me.SplitCnrMain)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "frmCompDocPop"
        Me.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "문서비교"
        Me.SplitCnrMain.Panel1.ResumeLayout(False)
        Me.SplitCnrMain.Panel2.ResumeLayout(False)
        CType(Me.SplitCnrMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitCnrMain.ResumeLayout(False)
        CType(Me.m_panel_pbnm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_panel_pbnm.ResumeLayout(False)
        Me.m_panel_pbnm.PerformLayout()
        CType(Me.pmMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_panel_blnm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_panel_blnm.ResumeLayout(False)
        Me.m_panel_blnm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitCnrMain As System.Windows.Forms.SplitContainer
    Friend WithEvents m_ocx_pub As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents m_panel_pbnm As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnMenuPub As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents m_label_pbnm As DevExpress.XtraEditors.LabelControl
    Friend WithEvents m_ocx_bill As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents m_panel_blnm As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnExec As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnMenuBill As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents m_label_blnm As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnMSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pmMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnTest As DevExpress.XtraEditors.DropDownButton
End Class
