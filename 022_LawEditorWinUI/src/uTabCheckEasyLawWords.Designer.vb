<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uTabCheckEasyLawWords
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uTabCheckEasyLawWords))
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.btn_tabCheckWordsNew = New System.Windows.Forms.Button()
        Me.btn_tabSearchEasyWordStd = New System.Windows.Forms.Button()
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.tab_checkReplaceWord = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.pln_tabCheckWordsNew = New DevExpress.XtraEditors.PanelControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.pln_tabSearchEasyWordStd = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControlGroup8 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup9 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.tab_checkReplaceWord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_checkReplaceWord.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        CType(Me.pln_tabCheckWordsNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.pln_tabSearchEasyWordStd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.PanelControl3.Controls.Add(Me.btn_tabCheckWordsNew)
        Me.PanelControl3.Controls.Add(Me.btn_tabSearchEasyWordStd)
        Me.PanelControl3.Controls.Add(Me.btn_close)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl3.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelControl3.Size = New System.Drawing.Size(698, 30)
        Me.PanelControl3.TabIndex = 7
        '
        'btn_tabCheckWordsNew
        '
        Me.btn_tabCheckWordsNew.BackColor = System.Drawing.Color.White
        Me.btn_tabCheckWordsNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_tabCheckWordsNew.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_tabCheckWordsNew.Location = New System.Drawing.Point(109, 7)
        Me.btn_tabCheckWordsNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_tabCheckWordsNew.Name = "btn_tabCheckWordsNew"
        Me.btn_tabCheckWordsNew.Size = New System.Drawing.Size(153, 27)
        Me.btn_tabCheckWordsNew.TabIndex = 54
        Me.btn_tabCheckWordsNew.Text = "알기쉬운 법령 용어 검사"
        Me.btn_tabCheckWordsNew.UseVisualStyleBackColor = False
        '
        'btn_tabSearchEasyWordStd
        '
        Me.btn_tabSearchEasyWordStd.BackColor = System.Drawing.Color.White
        Me.btn_tabSearchEasyWordStd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_tabSearchEasyWordStd.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_tabSearchEasyWordStd.Location = New System.Drawing.Point(5, 7)
        Me.btn_tabSearchEasyWordStd.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_tabSearchEasyWordStd.Name = "btn_tabSearchEasyWordStd"
        Me.btn_tabSearchEasyWordStd.Size = New System.Drawing.Size(105, 27)
        Me.btn_tabSearchEasyWordStd.TabIndex = 53
        Me.btn_tabSearchEasyWordStd.Text = "정비기준 검색"
        Me.btn_tabSearchEasyWordStd.UseVisualStyleBackColor = False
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
        Me.btn_close.Size = New System.Drawing.Size(39, 24)
        Me.btn_close.TabIndex = 49
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.tab_checkReplaceWord)
        Me.PanelControl1.Controls.Add(Me.PanelControl3)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(698, 839)
        Me.PanelControl1.TabIndex = 5
        '
        'tab_checkReplaceWord
        '
        Me.tab_checkReplaceWord.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.tab_checkReplaceWord.Appearance.Options.UseBackColor = True
        Me.tab_checkReplaceWord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_checkReplaceWord.Location = New System.Drawing.Point(0, 30)
        Me.tab_checkReplaceWord.LookAndFeel.UseDefaultLookAndFeel = False
        Me.tab_checkReplaceWord.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_checkReplaceWord.Name = "tab_checkReplaceWord"
        Me.tab_checkReplaceWord.SelectedTabPage = Me.XtraTabPage2
        Me.tab_checkReplaceWord.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.tab_checkReplaceWord.Size = New System.Drawing.Size(698, 809)
        Me.tab_checkReplaceWord.TabIndex = 47
        Me.tab_checkReplaceWord.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2})
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.pln_tabCheckWordsNew)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(692, 803)
        Me.XtraTabPage2.Text = "알기쉬운 법령 용어검토"
        '
        'pln_tabCheckWordsNew
        '
        Me.pln_tabCheckWordsNew.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.pln_tabCheckWordsNew.Appearance.Options.UseBackColor = True
        Me.pln_tabCheckWordsNew.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pln_tabCheckWordsNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pln_tabCheckWordsNew.Location = New System.Drawing.Point(0, 0)
        Me.pln_tabCheckWordsNew.Name = "pln_tabCheckWordsNew"
        Me.pln_tabCheckWordsNew.Size = New System.Drawing.Size(692, 803)
        Me.pln_tabCheckWordsNew.TabIndex = 1
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.LayoutControl2)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(692, 803)
        Me.XtraTabPage1.Text = "정비기준 검색"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.pln_tabSearchEasyWordStd)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup8
        Me.LayoutControl2.Size = New System.Drawing.Size(692, 803)
        Me.LayoutControl2.TabIndex = 45
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'pln_tabSearchEasyWordStd
        '
        Me.pln_tabSearchEasyWordStd.Location = New System.Drawing.Point(1, 1)
        Me.pln_tabSearchEasyWordStd.Name = "pln_tabSearchEasyWordStd"
        Me.pln_tabSearchEasyWordStd.Size = New System.Drawing.Size(690, 801)
        Me.pln_tabSearchEasyWordStd.TabIndex = 0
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
        Me.LayoutControlGroup8.Size = New System.Drawing.Size(692, 803)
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
        Me.LayoutControlGroup9.Size = New System.Drawing.Size(692, 803)
        Me.LayoutControlGroup9.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Text = "LayoutControlGroup9"
        Me.LayoutControlGroup9.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.pln_tabSearchEasyWordStd
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(690, 801)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'uTabCheckEasyLawWords
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uTabCheckEasyLawWords"
        Me.Size = New System.Drawing.Size(698, 839)
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.tab_checkReplaceWord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_checkReplaceWord.ResumeLayout(False)
        Me.XtraTabPage2.ResumeLayout(False)
        CType(Me.pln_tabCheckWordsNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.pln_tabSearchEasyWordStd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_close As FrameWork.Com.LawBtn
    Friend WithEvents btn_tabSearchEasyWordStd As System.Windows.Forms.Button
    Friend WithEvents btn_tabCheckWordsNew As System.Windows.Forms.Button
    Friend WithEvents tab_checkReplaceWord As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup8 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pln_tabSearchEasyWordStd As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pln_tabCheckWordsNew As DevExpress.XtraEditors.PanelControl

End Class
