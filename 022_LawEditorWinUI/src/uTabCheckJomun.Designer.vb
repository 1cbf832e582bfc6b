<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uTabCheckJomun
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uTabCheckJomun))
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl
        Me.btn_tabCheckModDoc = New System.Windows.Forms.Button
        Me.btn_tabCreateContents = New System.Windows.Forms.Button
        Me.btn_tabSearchMaking = New System.Windows.Forms.Button
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.XtraTabPage5 = New DevExpress.XtraTab.XtraTabPage
        Me.XtraTabPage4 = New DevExpress.XtraTab.XtraTabPage
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_tabCheckModDoc = New DevExpress.XtraEditors.PanelControl
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_tabCreateContents = New DevExpress.XtraEditors.PanelControl
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl
        Me.pnl_tabSearchMaking = New System.Windows.Forms.Panel
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup9 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.tab_checkRevisedContents = New DevExpress.XtraTab.XtraTabControl
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.XtraTabPage3.SuspendLayout()
        CType(Me.pnl_tabCheckModDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage2.SuspendLayout()
        CType(Me.pnl_tabCreateContents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tab_checkRevisedContents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_checkRevisedContents.SuspendLayout()
        Me.SuspendLayout()
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        '
        'PanelControl3
        '
        Me.PanelControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.PanelControl3.Appearance.Options.UseBackColor = True
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Controls.Add(Me.btn_tabCheckModDoc)
        Me.PanelControl3.Controls.Add(Me.btn_tabCreateContents)
        Me.PanelControl3.Controls.Add(Me.btn_tabSearchMaking)
        Me.PanelControl3.Controls.Add(Me.btn_close)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl3.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelControl3.Size = New System.Drawing.Size(698, 26)
        Me.PanelControl3.TabIndex = 7
        '
        'btn_tabCheckModDoc
        '
        Me.btn_tabCheckModDoc.BackColor = System.Drawing.Color.White
        Me.btn_tabCheckModDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_tabCheckModDoc.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_tabCheckModDoc.Location = New System.Drawing.Point(243, 6)
        Me.btn_tabCheckModDoc.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_tabCheckModDoc.Name = "btn_tabCheckModDoc"
        Me.btn_tabCheckModDoc.Size = New System.Drawing.Size(102, 23)
        Me.btn_tabCheckModDoc.TabIndex = 56
        Me.btn_tabCheckModDoc.Text = "조문 검사"
        Me.btn_tabCheckModDoc.UseVisualStyleBackColor = False
        '
        'btn_tabCreateContents
        '
        Me.btn_tabCreateContents.BackColor = System.Drawing.Color.White
        Me.btn_tabCreateContents.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_tabCreateContents.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_tabCreateContents.Location = New System.Drawing.Point(142, 6)
        Me.btn_tabCreateContents.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_tabCreateContents.Name = "btn_tabCreateContents"
        Me.btn_tabCreateContents.Size = New System.Drawing.Size(102, 23)
        Me.btn_tabCreateContents.TabIndex = 54
        Me.btn_tabCreateContents.Text = "조문 입법례"
        Me.btn_tabCreateContents.UseVisualStyleBackColor = False
        '
        'btn_tabSearchMaking
        '
        Me.btn_tabSearchMaking.BackColor = System.Drawing.Color.White
        Me.btn_tabSearchMaking.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_tabSearchMaking.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_tabSearchMaking.Location = New System.Drawing.Point(5, 6)
        Me.btn_tabSearchMaking.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_tabSearchMaking.Name = "btn_tabSearchMaking"
        Me.btn_tabSearchMaking.Size = New System.Drawing.Size(138, 23)
        Me.btn_tabSearchMaking.TabIndex = 53
        Me.btn_tabSearchMaking.Text = "입안·심사 기준 검색"
        Me.btn_tabSearchMaking.UseVisualStyleBackColor = False
        '
        'btn_close
        '
        Me.btn_close.BackgroundImage = CType(resources.GetObject("btn_close.BackgroundImage"), System.Drawing.Image)
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_close.FlatAppearance.BorderSize = 0
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_close.Location = New System.Drawing.Point(656, 3)
        Me.btn_close.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(39, 20)
        Me.btn_close.TabIndex = 49
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.tab_checkRevisedContents)
        Me.PanelControl1.Controls.Add(Me.PanelControl3)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(698, 719)
        Me.PanelControl1.TabIndex = 5
        '
        'XtraTabPage5
        '
        Me.XtraTabPage5.Name = "XtraTabPage5"
        Me.XtraTabPage5.Size = New System.Drawing.Size(692, 687)
        Me.XtraTabPage5.Text = "인용조문 검사"
        '
        'XtraTabPage4
        '
        Me.XtraTabPage4.Name = "XtraTabPage4"
        Me.XtraTabPage4.Size = New System.Drawing.Size(692, 687)
        Me.XtraTabPage4.Text = "조문 검토"
        '
        'XtraTabPage3
        '
        Me.XtraTabPage3.Controls.Add(Me.pnl_tabCheckModDoc)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        Me.XtraTabPage3.Size = New System.Drawing.Size(692, 687)
        Me.XtraTabPage3.Text = "번호 검사"
        '
        'pnl_tabCheckModDoc
        '
        Me.pnl_tabCheckModDoc.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.pnl_tabCheckModDoc.Appearance.Options.UseBackColor = True
        Me.pnl_tabCheckModDoc.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_tabCheckModDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_tabCheckModDoc.Location = New System.Drawing.Point(0, 0)
        Me.pnl_tabCheckModDoc.Name = "pnl_tabCheckModDoc"
        Me.pnl_tabCheckModDoc.Size = New System.Drawing.Size(692, 687)
        Me.pnl_tabCheckModDoc.TabIndex = 2
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.pnl_tabCreateContents)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(692, 687)
        Me.XtraTabPage2.Text = "조문 입법례"
        '
        'pnl_tabCreateContents
        '
        Me.pnl_tabCreateContents.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.pnl_tabCreateContents.Appearance.Options.UseBackColor = True
        Me.pnl_tabCreateContents.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_tabCreateContents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_tabCreateContents.Location = New System.Drawing.Point(0, 0)
        Me.pnl_tabCreateContents.Name = "pnl_tabCreateContents"
        Me.pnl_tabCreateContents.Size = New System.Drawing.Size(692, 687)
        Me.pnl_tabCreateContents.TabIndex = 0
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.LayoutControl2)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(692, 687)
        Me.XtraTabPage1.Text = "입안·심사 기준 검색"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.pnl_tabSearchMaking)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup8
        Me.LayoutControl2.Size = New System.Drawing.Size(692, 687)
        Me.LayoutControl2.TabIndex = 45
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'pnl_tabSearchMaking
        '
        Me.pnl_tabSearchMaking.Location = New System.Drawing.Point(1, 1)
        Me.pnl_tabSearchMaking.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_tabSearchMaking.Name = "pnl_tabSearchMaking"
        Me.pnl_tabSearchMaking.Size = New System.Drawing.Size(690, 685)
        Me.pnl_tabSearchMaking.TabIndex = 4
        '
        'LayoutControlGroup8
        '
        Me.LayoutControlGroup8.CustomizationFormText = "LayoutControlGroup8"
        Me.LayoutControlGroup8.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup8.GroupBordersVisible = False
        Me.LayoutControlGroup8.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup9})
        Me.LayoutControlGroup8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup8.Name = "LayoutControlGroup8"
        Me.LayoutControlGroup8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup8.Size = New System.Drawing.Size(692, 687)
        Me.LayoutControlGroup8.Text = "LayoutControlGroup8"
        Me.LayoutControlGroup8.TextVisible = False
        '
        'LayoutControlGroup9
        '
        Me.LayoutControlGroup9.CustomizationFormText = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup9.Name = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Size = New System.Drawing.Size(692, 687)
        Me.LayoutControlGroup9.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Text = "LayoutControlGroup9"
        Me.LayoutControlGroup9.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.pnl_tabSearchMaking
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(690, 685)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'tab_checkRevisedContents
        '
        Me.tab_checkRevisedContents.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.tab_checkRevisedContents.Appearance.Options.UseBackColor = True
        Me.tab_checkRevisedContents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_checkRevisedContents.Location = New System.Drawing.Point(0, 26)
        Me.tab_checkRevisedContents.LookAndFeel.UseDefaultLookAndFeel = False
        Me.tab_checkRevisedContents.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_checkRevisedContents.Name = "tab_checkRevisedContents"
        Me.tab_checkRevisedContents.SelectedTabPage = Me.XtraTabPage4
        Me.tab_checkRevisedContents.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.tab_checkRevisedContents.Size = New System.Drawing.Size(698, 693)
        Me.tab_checkRevisedContents.TabIndex = 47
        Me.tab_checkRevisedContents.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2, Me.XtraTabPage3, Me.XtraTabPage4, Me.XtraTabPage5})
        '
        'uTabCheckJomun
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uTabCheckJomun"
        Me.Size = New System.Drawing.Size(698, 719)
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.XtraTabPage3.ResumeLayout(False)
        CType(Me.pnl_tabCheckModDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage2.ResumeLayout(False)
        CType(Me.pnl_tabCreateContents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tab_checkRevisedContents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_checkRevisedContents.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_close As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_tabSearchMaking As System.Windows.Forms.Button
    Friend WithEvents btn_tabCreateContents As System.Windows.Forms.Button
    Friend WithEvents btn_tabCheckModDoc As System.Windows.Forms.Button
    Friend WithEvents tab_checkRevisedContents As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage4 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents pnl_tabSearchMaking As System.Windows.Forms.Panel
    Friend WithEvents LayoutControlGroup8 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_tabCreateContents As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_tabCheckModDoc As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabPage5 As DevExpress.XtraTab.XtraTabPage

End Class
