<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocumentsComparePop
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocumentsComparePop))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btn_showCompareResult = New System.Windows.Forms.Button()
        Me.btn_compareDocuments = New System.Windows.Forms.Button()
        Me.btn_DocCompare = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.pnl_viewSubPage = New DevExpress.XtraEditors.PanelControl()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.pnl_viewSubPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.btn_showCompareResult)
        Me.PanelControl1.Controls.Add(Me.btn_compareDocuments)
        Me.PanelControl1.Controls.Add(Me.btn_DocCompare)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 5)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(986, 22)
        Me.PanelControl1.TabIndex = 44
        '
        'btn_showCompareResult
        '
        Me.btn_showCompareResult.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_showCompareResult.Location = New System.Drawing.Point(110, 0)
        Me.btn_showCompareResult.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_showCompareResult.Name = "btn_showCompareResult"
        Me.btn_showCompareResult.Size = New System.Drawing.Size(98, 27)
        Me.btn_showCompareResult.TabIndex = 50
        Me.btn_showCompareResult.Text = "교정문 보기"
        Me.btn_showCompareResult.UseVisualStyleBackColor = True
        '
        'btn_compareDocuments
        '
        Me.btn_compareDocuments.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_compareDocuments.Location = New System.Drawing.Point(5, 0)
        Me.btn_compareDocuments.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_compareDocuments.Name = "btn_compareDocuments"
        Me.btn_compareDocuments.Size = New System.Drawing.Size(105, 27)
        Me.btn_compareDocuments.TabIndex = 49
        Me.btn_compareDocuments.Text = "2단 비교"
        Me.btn_compareDocuments.UseVisualStyleBackColor = True
        '
        'btn_DocCompare
        '
        Me.btn_DocCompare.BackgroundImage = CType(resources.GetObject("btn_DocCompare.BackgroundImage"), System.Drawing.Image)
        Me.btn_DocCompare.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_DocCompare.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_DocCompare.FlatAppearance.BorderSize = 0
        Me.btn_DocCompare.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_DocCompare.Location = New System.Drawing.Point(912, 0)
        Me.btn_DocCompare.Name = "btn_DocCompare"
        Me.btn_DocCompare.Size = New System.Drawing.Size(74, 22)
        Me.btn_DocCompare.TabIndex = 47
        Me.btn_DocCompare.Text = "문서비교"
        Me.btn_DocCompare.UseVisualStyleBackColor = True
        '
        'pnl_viewSubPage
        '
        Me.pnl_viewSubPage.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.pnl_viewSubPage.Appearance.Options.UseBackColor = True
        Me.pnl_viewSubPage.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_viewSubPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_viewSubPage.Location = New System.Drawing.Point(0, 27)
        Me.pnl_viewSubPage.Name = "pnl_viewSubPage"
        Me.pnl_viewSubPage.Size = New System.Drawing.Size(986, 773)
        Me.pnl_viewSubPage.TabIndex = 45
        '
        'frmDocumentsComparePop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(986, 800)
        Me.Controls.Add(Me.pnl_viewSubPage)
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "frmDocumentsComparePop"
        Me.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "문서비교"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.pnl_viewSubPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_showCompareResult As System.Windows.Forms.Button
    Friend WithEvents btn_compareDocuments As System.Windows.Forms.Button
    Friend WithEvents btn_DocCompare As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents pnl_viewSubPage As DevExpress.XtraEditors.PanelControl
End Class
