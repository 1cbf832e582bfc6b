<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBundleRevision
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBundleRevision))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl
        Me.GrdCur_Rev_Word = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtn2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LawBtnBundleItemAdd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.조문목록 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Panel1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.GrdCur_Rev_Word, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.PanelControl2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 474)
        Me.Panel1.TabIndex = 10
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.Appearance.Options.UseFont = True
        Me.PanelControl2.Controls.Add(Me.GrdCur_Rev_Word)
        Me.PanelControl2.Controls.Add(Me.PanelControl1)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Padding = New System.Windows.Forms.Padding(2)
        Me.PanelControl2.Size = New System.Drawing.Size(395, 474)
        Me.PanelControl2.TabIndex = 26
        '
        'GrdCur_Rev_Word
        '
        Me.GrdCur_Rev_Word.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdCur_Rev_Word.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GrdCur_Rev_Word.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.GrdCur_Rev_Word.Location = New System.Drawing.Point(4, 4)
        Me.GrdCur_Rev_Word.MainView = Me.GridView1
        Me.GrdCur_Rev_Word.Margin = New System.Windows.Forms.Padding(0)
        Me.GrdCur_Rev_Word.Name = "GrdCur_Rev_Word"
        Me.GrdCur_Rev_Word.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit1})
        Me.GrdCur_Rev_Word.Size = New System.Drawing.Size(387, 428)
        Me.GrdCur_Rev_Word.TabIndex = 16
        Me.GrdCur_Rev_Word.TabStop = False
        Me.GrdCur_Rev_Word.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.조문목록})
        Me.GridView1.GridControl = Me.GrdCur_Rev_Word
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsFilter.AllowFilterEditor = False
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.Caption = "번호"
        Me.GridColumn1.FieldName = "Val4"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 45
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn2.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn2.Caption = "현행 용어"
        Me.GridColumn2.FieldName = "Val1"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 120
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn3.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn3.Caption = "개정 용어"
        Me.GridColumn3.FieldName = "Val2"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.OptionsFilter.AllowFilter = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 120
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn4.Caption = "삭제"
        Me.GridColumn4.ColumnEdit = Me.RepositoryItemHyperLinkEdit1
        Me.GridColumn4.FieldName = "Val3"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.OptionsColumn.ReadOnly = True
        Me.GridColumn4.OptionsFilter.AllowFilter = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        Me.GridColumn4.Width = 45
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "상태"
        Me.GridColumn5.FieldName = "Val5"
        Me.GridColumn5.Name = "GridColumn5"
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.Controls.Add(Me.LawBtn1)
        Me.PanelControl1.Controls.Add(Me.LawBtn2)
        Me.PanelControl1.Controls.Add(Me.LawBtnBundleItemAdd)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(4, 432)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(387, 38)
        Me.PanelControl1.TabIndex = 25
        '
        'LawBtn1
        '
        Me.LawBtn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(245, 2)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(65, 30)
        Me.LawBtn1.TabIndex = 14
        Me.LawBtn1.Text = "적용"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'LawBtn2
        '
        Me.LawBtn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LawBtn2.BackgroundImage = CType(resources.GetObject("LawBtn2.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn2.FlatAppearance.BorderSize = 0
        Me.LawBtn2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn2.Location = New System.Drawing.Point(316, 2)
        Me.LawBtn2.Name = "LawBtn2"
        Me.LawBtn2.Size = New System.Drawing.Size(65, 30)
        Me.LawBtn2.TabIndex = 15
        Me.LawBtn2.Text = "닫기"
        Me.LawBtn2.UseVisualStyleBackColor = True
        '
        'LawBtnBundleItemAdd
        '
        Me.LawBtnBundleItemAdd.AutoSize = True
        Me.LawBtnBundleItemAdd.BackgroundImage = CType(resources.GetObject("LawBtnBundleItemAdd.BackgroundImage"), System.Drawing.Image)
        Me.LawBtnBundleItemAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtnBundleItemAdd.FlatAppearance.BorderSize = 0
        Me.LawBtnBundleItemAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtnBundleItemAdd.Location = New System.Drawing.Point(7, 2)
        Me.LawBtnBundleItemAdd.Name = "LawBtnBundleItemAdd"
        Me.LawBtnBundleItemAdd.Size = New System.Drawing.Size(75, 30)
        Me.LawBtnBundleItemAdd.TabIndex = 17
        Me.LawBtnBundleItemAdd.Text = "용어추가"
        Me.LawBtnBundleItemAdd.UseVisualStyleBackColor = True
        '
        '조문목록
        '
        Me.조문목록.Caption = "조문목록"
        Me.조문목록.FieldName = "Val6"
        Me.조문목록.Name = "조문목록"
        '
        'frmBundleRevision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 474)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBundleRevision"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "일괄자구변경"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.GrdCur_Rev_Word, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LawBtn2 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LawBtn1 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GrdCur_Rev_Word As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents LawBtnBundleItemAdd As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents 조문목록 As DevExpress.XtraGrid.Columns.GridColumn
End Class
