<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.LawBtn2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnSave = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.pnConfig = New DevExpress.XtraEditors.PanelControl
        Me.treeList = New DevExpress.XtraTreeList.TreeList
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.pnConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.Controls.Add(Me.LawBtn2)
        Me.PanelControl1.Controls.Add(Me.btnSave)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 327)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(520, 39)
        Me.PanelControl1.TabIndex = 4
        '
        'LawBtn2
        '
        Me.LawBtn2.AutoSize = True
        Me.LawBtn2.BackgroundImage = CType(resources.GetObject("LawBtn2.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn2.FlatAppearance.BorderSize = 0
        Me.LawBtn2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn2.Location = New System.Drawing.Point(438, 6)
        Me.LawBtn2.Name = "LawBtn2"
        Me.LawBtn2.Size = New System.Drawing.Size(65, 25)
        Me.LawBtn2.TabIndex = 4
        Me.LawBtn2.Text = "닫기"
        Me.LawBtn2.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.AutoSize = True
        Me.btnSave.BackgroundImage = CType(resources.GetObject("btnSave.BackgroundImage"), System.Drawing.Image)
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Location = New System.Drawing.Point(367, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(65, 25)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "저장"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'pnConfig
        '
        Me.pnConfig.Appearance.Options.UseFont = True
        Me.pnConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnConfig.Location = New System.Drawing.Point(119, 0)
        Me.pnConfig.Name = "pnConfig"
        Me.pnConfig.Size = New System.Drawing.Size(401, 327)
        Me.pnConfig.TabIndex = 5
        '
        'treeList
        '
        Me.treeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1})
        Me.treeList.Dock = System.Windows.Forms.DockStyle.Left
        Me.treeList.Location = New System.Drawing.Point(0, 0)
        Me.treeList.Name = "treeList"
        Me.treeList.OptionsBehavior.Editable = False
        Me.treeList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.treeList.OptionsView.ShowColumns = False
        Me.treeList.OptionsView.ShowRoot = False
        Me.treeList.Size = New System.Drawing.Size(119, 327)
        Me.treeList.TabIndex = 6
        Me.treeList.Visible = False
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "TreeListColumn1"
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.MinWidth = 34
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'frmConfig
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 366)
        Me.Controls.Add(Me.pnConfig)
        Me.Controls.Add(Me.treeList)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "화면 설정"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.pnConfig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnConfig As DevExpress.XtraEditors.PanelControl
    Friend WithEvents treeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents LawBtn2 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btnSave As LawEditor.FrameWork.Com.LawBtn
End Class
