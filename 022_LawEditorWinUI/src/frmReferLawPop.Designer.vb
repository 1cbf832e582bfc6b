<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReferLawPop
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
        Me.tab_selectSearchType = New DevExpress.XtraTab.XtraTabControl()
        Me.tabReferLawList = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_referLawSearch = New DevExpress.XtraEditors.PanelControl()
        Me.tabOtherLawReferList = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_referCheckOtherLaw = New DevExpress.XtraEditors.PanelControl()
        Me.tabTHDCMPList = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_referTHDCMPLaw = New DevExpress.XtraEditors.PanelControl()
        Me.tabRevIndexHistory = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_revIndexHistory = New DevExpress.XtraEditors.PanelControl()
        Me.RepositoryItemHyperLinkEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.folder = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.tab_selectSearchType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_selectSearchType.SuspendLayout()
        Me.tabReferLawList.SuspendLayout()
        CType(Me.pnl_referLawSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOtherLawReferList.SuspendLayout()
        CType(Me.pnl_referCheckOtherLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTHDCMPList.SuspendLayout()
        CType(Me.pnl_referTHDCMPLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRevIndexHistory.SuspendLayout()
        CType(Me.pnl_revIndexHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.tab_selectSearchType.Location = New System.Drawing.Point(0, 8)
        Me.tab_selectSearchType.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_selectSearchType.Name = "tab_selectSearchType"
        Me.tab_selectSearchType.SelectedTabPage = Me.tabReferLawList
        Me.tab_selectSearchType.Size = New System.Drawing.Size(984, 684)
        Me.tab_selectSearchType.TabIndex = 3
        Me.tab_selectSearchType.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabOtherLawReferList, Me.tabReferLawList, Me.tabTHDCMPList, Me.tabRevIndexHistory})
        '
        'tabReferLawList
        '
        Me.tabReferLawList.Controls.Add(Me.pnl_referLawSearch)
        Me.tabReferLawList.Name = "tabReferLawList"
        Me.tabReferLawList.Size = New System.Drawing.Size(978, 657)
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
        Me.pnl_referLawSearch.Size = New System.Drawing.Size(978, 657)
        Me.pnl_referLawSearch.TabIndex = 2
        '
        'tabOtherLawReferList
        '
        Me.tabOtherLawReferList.Appearance.PageClient.Options.UseFont = True
        Me.tabOtherLawReferList.Controls.Add(Me.pnl_referCheckOtherLaw)
        Me.tabOtherLawReferList.Name = "tabOtherLawReferList"
        Me.tabOtherLawReferList.Size = New System.Drawing.Size(978, 657)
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
        Me.pnl_referCheckOtherLaw.Size = New System.Drawing.Size(978, 657)
        Me.pnl_referCheckOtherLaw.TabIndex = 2
        '
        'tabTHDCMPList
        '
        Me.tabTHDCMPList.Controls.Add(Me.pnl_referTHDCMPLaw)
        Me.tabTHDCMPList.Name = "tabTHDCMPList"
        Me.tabTHDCMPList.PageVisible = False
        Me.tabTHDCMPList.Size = New System.Drawing.Size(978, 657)
        Me.tabTHDCMPList.Text = "상하위조문 검색"
        '
        'pnl_referTHDCMPLaw
        '
        Me.pnl_referTHDCMPLaw.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_referTHDCMPLaw.Appearance.Options.UseBackColor = True
        Me.pnl_referTHDCMPLaw.AutoSize = True
        Me.pnl_referTHDCMPLaw.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_referTHDCMPLaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_referTHDCMPLaw.Location = New System.Drawing.Point(0, 0)
        Me.pnl_referTHDCMPLaw.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_referTHDCMPLaw.Name = "pnl_referTHDCMPLaw"
        Me.pnl_referTHDCMPLaw.Size = New System.Drawing.Size(978, 657)
        Me.pnl_referTHDCMPLaw.TabIndex = 3
        '
        'tabRevIndexHistory
        '
        Me.tabRevIndexHistory.Controls.Add(Me.pnl_revIndexHistory)
        Me.tabRevIndexHistory.Name = "tabRevIndexHistory"
        Me.tabRevIndexHistory.PageVisible = False
        Me.tabRevIndexHistory.Size = New System.Drawing.Size(978, 657)
        Me.tabRevIndexHistory.Text = "신구조문 검색"
        '
        'pnl_revIndexHistory
        '
        Me.pnl_revIndexHistory.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_revIndexHistory.Appearance.Options.UseBackColor = True
        Me.pnl_revIndexHistory.AutoSize = True
        Me.pnl_revIndexHistory.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_revIndexHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_revIndexHistory.Location = New System.Drawing.Point(0, 0)
        Me.pnl_revIndexHistory.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_revIndexHistory.Name = "pnl_revIndexHistory"
        Me.pnl_revIndexHistory.Size = New System.Drawing.Size(978, 657)
        Me.pnl_revIndexHistory.TabIndex = 4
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
        'frmReferLawPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 692)
        Me.Controls.Add(Me.tab_selectSearchType)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmReferLawPop"
        Me.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령검색"
        CType(Me.tab_selectSearchType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_selectSearchType.ResumeLayout(False)
        Me.tabReferLawList.ResumeLayout(False)
        Me.tabReferLawList.PerformLayout()
        CType(Me.pnl_referLawSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOtherLawReferList.ResumeLayout(False)
        Me.tabOtherLawReferList.PerformLayout()
        CType(Me.pnl_referCheckOtherLaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTHDCMPList.ResumeLayout(False)
        Me.tabTHDCMPList.PerformLayout()
        CType(Me.pnl_referTHDCMPLaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRevIndexHistory.ResumeLayout(False)
        Me.tabRevIndexHistory.PerformLayout()
        CType(Me.pnl_revIndexHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tab_selectSearchType As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents RepositoryItemHyperLinkEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents folder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tabOtherLawReferList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabReferLawList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_referLawSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_referCheckOtherLaw As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabTHDCMPList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabRevIndexHistory As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_referTHDCMPLaw As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_revIndexHistory As DevExpress.XtraEditors.PanelControl
End Class
