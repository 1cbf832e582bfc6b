<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPGAnalyzeResultPop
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
    '수정하려면 Windows Form 디자이너를 사용하여 수정하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabValidDate = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_validDate = New DevExpress.XtraEditors.PanelControl()
        Me.tabAncInfo = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.pnl_pgInfo = New DevExpress.XtraEditors.PanelControl()
        Me.tab_pgAnalyzeResult = New DevExpress.XtraTab.XtraTabControl()
        Me.tabAncList = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_ancList = New DevExpress.XtraEditors.PanelControl()
        Me.tabValidDate.SuspendLayout()
        CType(Me.pnl_validDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAncInfo.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.pnl_pgInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tab_pgAnalyzeResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_pgAnalyzeResult.SuspendLayout()
        Me.tabAncList.SuspendLayout()
        CType(Me.pnl_ancList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabValidDate
        '
        Me.tabValidDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabValidDate.Controls.Add(Me.pnl_validDate)
        Me.tabValidDate.Name = "tabValidDate"
        Me.tabValidDate.Size = New System.Drawing.Size(558, 306)
        Me.tabValidDate.Text = "  유효기간  "
        '
        'pnl_validDate
        '
        Me.pnl_validDate.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_validDate.Appearance.Options.UseBackColor = True
        Me.pnl_validDate.Appearance.Options.UseFont = True
        Me.pnl_validDate.AutoSize = True
        Me.pnl_validDate.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_validDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_validDate.Location = New System.Drawing.Point(0, 0)
        Me.pnl_validDate.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_validDate.Name = "pnl_validDate"
        Me.pnl_validDate.Size = New System.Drawing.Size(558, 306)
        Me.pnl_validDate.TabIndex = 65
        '
        'tabAncInfo
        '
        Me.tabAncInfo.AlwaysScrollActiveControlIntoView = False
        Me.tabAncInfo.Appearance.PageClient.Options.UseFont = True
        Me.tabAncInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabAncInfo.Controls.Add(Me.GroupControl1)
        Me.tabAncInfo.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabAncInfo.Name = "tabAncInfo"
        Me.tabAncInfo.Size = New System.Drawing.Size(558, 306)
        Me.tabAncInfo.Text = "   공포정보   "
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.pnl_pgInfo)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(558, 306)
        Me.GroupControl1.TabIndex = 36
        Me.GroupControl1.Text = "  법령명 검색  "
        '
        'pnl_pgInfo
        '
        Me.pnl_pgInfo.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_pgInfo.Appearance.Options.UseBackColor = True
        Me.pnl_pgInfo.Appearance.Options.UseFont = True
        Me.pnl_pgInfo.AutoSize = True
        Me.pnl_pgInfo.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_pgInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_pgInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnl_pgInfo.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_pgInfo.Name = "pnl_pgInfo"
        Me.pnl_pgInfo.Size = New System.Drawing.Size(558, 306)
        Me.pnl_pgInfo.TabIndex = 64
        '
        'tab_pgAnalyzeResult
        '
        Me.tab_pgAnalyzeResult.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tab_pgAnalyzeResult.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_pgAnalyzeResult.Appearance.Options.UseBackColor = True
        Me.tab_pgAnalyzeResult.Appearance.Options.UseFont = True
        Me.tab_pgAnalyzeResult.AppearancePage.Header.Options.UseFont = True
        Me.tab_pgAnalyzeResult.AppearancePage.HeaderActive.Options.UseFont = True
        Me.tab_pgAnalyzeResult.AppearancePage.HeaderDisabled.Options.UseFont = True
        Me.tab_pgAnalyzeResult.AppearancePage.HeaderHotTracked.Options.UseFont = True
        Me.tab_pgAnalyzeResult.AppearancePage.PageClient.Options.UseFont = True
        Me.tab_pgAnalyzeResult.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tab_pgAnalyzeResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_pgAnalyzeResult.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_pgAnalyzeResult.Location = New System.Drawing.Point(0, 8)
        Me.tab_pgAnalyzeResult.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_pgAnalyzeResult.Name = "tab_pgAnalyzeResult"
        Me.tab_pgAnalyzeResult.SelectedTabPage = Me.tabAncInfo
        Me.tab_pgAnalyzeResult.Size = New System.Drawing.Size(564, 333)
        Me.tab_pgAnalyzeResult.TabIndex = 2
        Me.tab_pgAnalyzeResult.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabAncInfo, Me.tabAncList, Me.tabValidDate})
        '
        'tabAncList
        '
        Me.tabAncList.Controls.Add(Me.pnl_ancList)
        Me.tabAncList.Name = "tabAncList"
        Me.tabAncList.Size = New System.Drawing.Size(558, 306)
        Me.tabAncList.Text = "법령목록"
        '
        'pnl_ancList
        '
        Me.pnl_ancList.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnl_ancList.Appearance.Options.UseBackColor = True
        Me.pnl_ancList.Appearance.Options.UseFont = True
        Me.pnl_ancList.AutoSize = True
        Me.pnl_ancList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_ancList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_ancList.Location = New System.Drawing.Point(0, 0)
        Me.pnl_ancList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_ancList.Name = "pnl_ancList"
        Me.pnl_ancList.Size = New System.Drawing.Size(558, 306)
        Me.pnl_ancList.TabIndex = 66
        '
        'frmPGAnalyzeResultPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 341)
        Me.Controls.Add(Me.tab_pgAnalyzeResult)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmPGAnalyzeResultPop"
        Me.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령검색"
        Me.tabValidDate.ResumeLayout(False)
        Me.tabValidDate.PerformLayout()
        CType(Me.pnl_validDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAncInfo.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.pnl_pgInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tab_pgAnalyzeResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_pgAnalyzeResult.ResumeLayout(False)
        Me.tabAncList.ResumeLayout(False)
        Me.tabAncList.PerformLayout()
        CType(Me.pnl_ancList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabValidDate As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_validDate As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabAncInfo As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tab_pgAnalyzeResult As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnl_pgInfo As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabAncList As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnl_ancList As DevExpress.XtraEditors.PanelControl
End Class
