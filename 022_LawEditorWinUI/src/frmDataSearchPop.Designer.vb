<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataSearchPop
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
        Me.tabContentsSearch = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_jomunSearch = New DevExpress.XtraEditors.PanelControl
        Me.tabLawNameSearch = New DevExpress.XtraTab.XtraTabPage
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.pnl_titleSearchContent = New DevExpress.XtraEditors.PanelControl
        Me.tab_selectSearchType = New DevExpress.XtraTab.XtraTabControl
        Me.tabADSearch = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_ADSearch = New DevExpress.XtraEditors.PanelControl
        Me.tabReasonSearch = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_ReasonSearch = New DevExpress.XtraEditors.PanelControl
        Me.tab_commandSearch = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_commandSearch = New DevExpress.XtraEditors.PanelControl
        Me.tabOtherLawReferList = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_referCheckOtherLaw = New DevExpress.XtraEditors.PanelControl
        Me.tabReferLawList = New DevExpress.XtraTab.XtraTabPage
        Me.pnl_referLawSearch = New DevExpress.XtraEditors.PanelControl
        Me.RepositoryItemHyperLinkEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.folder = New System.Windows.Forms.FolderBrowserDialog
        Me.tabContentsSearch.SuspendLayout()
        CType(Me.pnl_jomunSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLawNameSearch.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.pnl_titleSearchContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tab_selectSearchType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_selectSearchType.SuspendLayout()
        Me.tabADSearch.SuspendLayout()
        CType(Me.pnl_ADSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReasonSearch.SuspendLayout()
        CType(Me.pnl_ReasonSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_commandSearch.SuspendLayout()
        CType(Me.pnl_commandSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOtherLawReferList.SuspendLayout()
        CType(Me.pnl_referCheckOtherLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReferLawList.SuspendLayout()
        CType(Me.pnl_referLawSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabContentsSearch
        '
        Me.tabContentsSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabContentsSearch.Controls.Add(Me.pnl_jomunSearch)
        Me.tabContentsSearch.Name = "tabContentsSearch"
        Me.tabContentsSearch.Size = New System.Drawing.Size(814, 561)
        Me.tabContentsSearch.Text = "  조문패턴 검색  "
        '
        'pnl_jomunSearch
        '
        Me.pnl_jomunSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_jomunSearch.Appearance.Options.UseBackColor = True
        Me.pnl_jomunSearch.Appearance.Options.UseFont = True
        Me.pnl_jomunSearch.AutoSize = True
        Me.pnl_jomunSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_jomunSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_jomunSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_jomunSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_jomunSearch.Name = "pnl_jomunSearch"
        Me.pnl_jomunSearch.Size = New System.Drawing.Size(814, 561)
        Me.pnl_jomunSearch.TabIndex = 65
        '
        'tabLawNameSearch
        '
        Me.tabLawNameSearch.AlwaysScrollActiveControlIntoView = False
        Me.tabLawNameSearch.Appearance.PageClient.Options.UseFont = True
        Me.tabLawNameSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabLawNameSearch.Controls.Add(Me.GroupControl1)
        Me.tabLawNameSearch.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabLawNameSearch.Name = "tabLawNameSearch"
        Me.tabLawNameSearch.Size = New System.Drawing.Size(814, 561)
        Me.tabLawNameSearch.Text = "   법령   "
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.pnl_titleSearchContent)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(814, 561)
        Me.GroupControl1.TabIndex = 36
        Me.GroupControl1.Text = "  법령명 검색  "
        '
        'pnl_titleSearchContent
        '
        Me.pnl_titleSearchContent.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_titleSearchContent.Appearance.Options.UseBackColor = True
        Me.pnl_titleSearchContent.Appearance.Options.UseFont = True
        Me.pnl_titleSearchContent.AutoSize = True
        Me.pnl_titleSearchContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_titleSearchContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_titleSearchContent.Location = New System.Drawing.Point(0, 0)
        Me.pnl_titleSearchContent.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_titleSearchContent.Name = "pnl_titleSearchContent"
        Me.pnl_titleSearchContent.Size = New System.Drawing.Size(814, 561)
        Me.pnl_titleSearchContent.TabIndex = 64
        '
        'tab_selectSearchType
        '
        Me.tab_selectSearchType.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tab_selectSearchType.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_selectSearchType.Appearance.Options.UseBackColor = True
        Me.tab_selectSearchType.Appearance.Options.UseFont = True
        Me.tab_selectSearchType.AppearancePage.Header.Options.UseFont = True
        Me.tab_selectSearchType.AppearancePage.HeaderActive.Options.UseFont = True
        Me.tab_selectSearchType.AppearancePage.HeaderDisabled.Options.UseFont = True
        Me.tab_selectSearchType.AppearancePage.HeaderHotTracked.Options.UseFont = True
        Me.tab_selectSearchType.AppearancePage.PageClient.Options.UseFont = True
        Me.tab_selectSearchType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tab_selectSearchType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_selectSearchType.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_selectSearchType.Location = New System.Drawing.Point(0, 7)
        Me.tab_selectSearchType.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_selectSearchType.Name = "tab_selectSearchType"
        Me.tab_selectSearchType.SelectedTabPage = Me.tabLawNameSearch
        Me.tab_selectSearchType.Size = New System.Drawing.Size(820, 586)
        Me.tab_selectSearchType.TabIndex = 3
        Me.tab_selectSearchType.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabLawNameSearch, Me.tabContentsSearch, Me.tabADSearch, Me.tabReasonSearch, Me.tab_commandSearch, Me.tabOtherLawReferList, Me.tabReferLawList})
        '
        'tabADSearch
        '
        Me.tabADSearch.Controls.Add(Me.pnl_ADSearch)
        Me.tabADSearch.Name = "tabADSearch"
        Me.tabADSearch.Size = New System.Drawing.Size(814, 561)
        Me.tabADSearch.Text = "부칙 검색 "
        '
        'pnl_ADSearch
        '
        Me.pnl_ADSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_ADSearch.Appearance.Options.UseBackColor = True
        Me.pnl_ADSearch.Appearance.Options.UseFont = True
        Me.pnl_ADSearch.AutoSize = True
        Me.pnl_ADSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_ADSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_ADSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_ADSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_ADSearch.Name = "pnl_ADSearch"
        Me.pnl_ADSearch.Size = New System.Drawing.Size(814, 561)
        Me.pnl_ADSearch.TabIndex = 66
        '
        'tabReasonSearch
        '
        Me.tabReasonSearch.Controls.Add(Me.pnl_ReasonSearch)
        Me.tabReasonSearch.Name = "tabReasonSearch"
        Me.tabReasonSearch.Size = New System.Drawing.Size(814, 561)
        Me.tabReasonSearch.Text = "개정이유 및 주요내용"
        '
        'pnl_ReasonSearch
        '
        Me.pnl_ReasonSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_ReasonSearch.Appearance.Options.UseBackColor = True
        Me.pnl_ReasonSearch.Appearance.Options.UseFont = True
        Me.pnl_ReasonSearch.AutoSize = True
        Me.pnl_ReasonSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_ReasonSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_ReasonSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_ReasonSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_ReasonSearch.Name = "pnl_ReasonSearch"
        Me.pnl_ReasonSearch.Size = New System.Drawing.Size(814, 561)
        Me.pnl_ReasonSearch.TabIndex = 66
        '
        'tab_commandSearch
        '
        Me.tab_commandSearch.Controls.Add(Me.pnl_commandSearch)
        Me.tab_commandSearch.Name = "tab_commandSearch"
        Me.tab_commandSearch.Size = New System.Drawing.Size(814, 561)
        Me.tab_commandSearch.Text = "개정문 검색"
        '
        'pnl_commandSearch
        '
        Me.pnl_commandSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_commandSearch.Appearance.Options.UseBackColor = True
        Me.pnl_commandSearch.AutoSize = True
        Me.pnl_commandSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_commandSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_commandSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_commandSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_commandSearch.Name = "pnl_commandSearch"
        Me.pnl_commandSearch.Size = New System.Drawing.Size(814, 561)
        Me.pnl_commandSearch.TabIndex = 1
        '
        'tabOtherLawReferList
        '
        Me.tabOtherLawReferList.Controls.Add(Me.pnl_referCheckOtherLaw)
        Me.tabOtherLawReferList.Name = "tabOtherLawReferList"
        Me.tabOtherLawReferList.Size = New System.Drawing.Size(814, 561)
        Me.tabOtherLawReferList.Text = "인용조문 검색"
        '
        'pnl_referCheckOtherLaw
        '
        Me.pnl_referCheckOtherLaw.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_referCheckOtherLaw.Appearance.Options.UseBackColor = True
        Me.pnl_referCheckOtherLaw.AutoSize = True
        Me.pnl_referCheckOtherLaw.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_referCheckOtherLaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_referCheckOtherLaw.Location = New System.Drawing.Point(0, 0)
        Me.pnl_referCheckOtherLaw.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_referCheckOtherLaw.Name = "pnl_referCheckOtherLaw"
        Me.pnl_referCheckOtherLaw.Size = New System.Drawing.Size(814, 561)
        Me.pnl_referCheckOtherLaw.TabIndex = 3
        '
        'tabReferLawList
        '
        Me.tabReferLawList.Controls.Add(Me.pnl_referLawSearch)
        Me.tabReferLawList.Name = "tabReferLawList"
        Me.tabReferLawList.Size = New System.Drawing.Size(814, 561)
        Me.tabReferLawList.Text = "피인용조문 검색"
        '
        'pnl_referLawSearch
        '
        Me.pnl_referLawSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_referLawSearch.Appearance.Options.UseBackColor = True
        Me.pnl_referLawSearch.AutoSize = True
        Me.pnl_referLawSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_referLawSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_referLawSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_referLawSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_referLawSearch.Name = "pnl_referLawSearch"
        Me.pnl_referLawSearch.Size = New System.Drawing.Size(814, 561)
        Me.pnl_referLawSearch.TabIndex = 3
        '
        'RepositoryItemHyperLinkEdit6
        '
        Me.RepositoryItemHyperLinkEdit6.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit6.Caption = "삭제"
        Me.RepositoryItemHyperLinkEdit6.Name = "RepositoryItemHyperLinkEdit6"
        Me.RepositoryItemHyperLinkEdit6.NullText = "삭제"
        Me.RepositoryItemHyperLinkEdit6.SingleClick = True
        '
        'frmDataSearchPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 593)
        Me.Controls.Add(Me.tab_selectSearchType)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmDataSearchPop"
        Me.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령검색"
        Me.tabContentsSearch.ResumeLayout(False)
        Me.tabContentsSearch.PerformLayout()
        CType(Me.pnl_jomunSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLawNameSearch.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.pnl_titleSearchContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tab_selectSearchType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_selectSearchType.ResumeLayout(False)
        Me.tabADSearch.ResumeLayout(False)
        Me.tabADSearch.PerformLayout()
        CType(Me.pnl_ADSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReasonSearch.ResumeLayout(False)
        Me.tabReasonSearch.PerformLayout()
        CType(Me.pnl_ReasonSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_commandSearch.ResumeLayout(False)
        Me.tab_commandSearch.PerformLayout()
        CType(Me.pnl_commandSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOtherLawReferList.ResumeLayout(False)
        Me.tabOtherLawReferList.PerformLayout()
        CType(Me.pnl_referCheckOtherLaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReferLawList.ResumeLayout(False)
        Me.tabReferLawList.PerformLayout()
        CType(Me.pnl_referLawSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabContentsSearch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabLawNameSearch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tab_selectSearchType As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents RepositoryItemHyperLinkEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnl_titleSearchContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_jomunSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents folder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tabADSearch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabReasonSearch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_ADSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_ReasonSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tab_commandSearch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_commandSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabOtherLawReferList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabReferLawList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_referCheckOtherLaw As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_referLawSearch As DevExpress.XtraEditors.PanelControl

End Class
