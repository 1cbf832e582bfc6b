<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestBtnMenu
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.TreeButtonMenu = New DevExpress.XtraTreeList.TreeList
        Me.ID = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.ParentID = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.IconBox = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.IconEditor = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.ButtonName = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.ButtonNameEditor = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Me.TitleCheckBox = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.DocList = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.DocPara = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.DocPos = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.CheckImageEditor = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.GridLinkageColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        CType(Me.TreeButtonMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonNameEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckImageEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("맑은 고딕", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.Black
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl1.Location = New System.Drawing.Point(0, 0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(258, 42)
        Me.LabelControl1.TabIndex = 56
        Me.LabelControl1.Text = "법 령 안"
        '
        'TreeButtonMenu
        '
        Me.TreeButtonMenu.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.ID, Me.ParentID, Me.IconBox, Me.ButtonName, Me.TitleCheckBox, Me.DocList, Me.DocPara, Me.DocPos})
        Me.TreeButtonMenu.CustomizationRowCount = 8
        Me.TreeButtonMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeButtonMenu.HorzScrollVisibility = DevExpress.XtraTreeList.ScrollVisibility.Never
        Me.TreeButtonMenu.Location = New System.Drawing.Point(0, 42)
        Me.TreeButtonMenu.Name = "TreeButtonMenu"
        Me.TreeButtonMenu.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.IconEditor, Me.ButtonNameEditor, Me.CheckImageEditor})
        Me.TreeButtonMenu.Size = New System.Drawing.Size(258, 590)
        Me.TreeButtonMenu.TabIndex = 57
        '
        'ID
        '
        Me.ID.Caption = "ID"
        Me.ID.FieldName = "ID"
        Me.ID.Name = "ID"
        Me.ID.Width = 20
        '
        'ParentID
        '
        Me.ParentID.Caption = "ParentID"
        Me.ParentID.FieldName = "ParentID"
        Me.ParentID.Name = "ParentID"
        Me.ParentID.Width = 20
        '
        'IconBox
        '
        Me.IconBox.Caption = "IconBox"
        Me.IconBox.ColumnEdit = Me.IconEditor
        Me.IconBox.FieldName = "IconBox"
        Me.IconBox.Name = "IconBox"
        Me.IconBox.OptionsColumn.AllowEdit = False
        Me.IconBox.OptionsColumn.AllowFocus = False
        Me.IconBox.OptionsColumn.AllowMove = False
        Me.IconBox.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.IconBox.OptionsColumn.AllowSize = False
        Me.IconBox.OptionsColumn.AllowSort = False
        Me.IconBox.OptionsColumn.FixedWidth = True
        Me.IconBox.OptionsColumn.ReadOnly = True
        Me.IconBox.Visible = True
        Me.IconBox.VisibleIndex = 0
        Me.IconBox.Width = 20
        '
        'IconEditor
        '
        Me.IconEditor.AllowFocused = False
        Me.IconEditor.Name = "IconEditor"
        Me.IconEditor.ReadOnly = True
        '
        'ButtonName
        '
        Me.ButtonName.AppearanceCell.Font = New System.Drawing.Font("맑은 고딕", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonName.AppearanceCell.Options.UseFont = True
        Me.ButtonName.AppearanceCell.Options.UseTextOptions = True
        Me.ButtonName.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ButtonName.Caption = "ButtonName"
        Me.ButtonName.ColumnEdit = Me.ButtonNameEditor
        Me.ButtonName.FieldName = "ButtonName"
        Me.ButtonName.Name = "ButtonName"
        Me.ButtonName.OptionsColumn.AllowEdit = False
        Me.ButtonName.OptionsColumn.AllowFocus = False
        Me.ButtonName.OptionsColumn.AllowMove = False
        Me.ButtonName.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.ButtonName.OptionsColumn.AllowSize = False
        Me.ButtonName.OptionsColumn.AllowSort = False
        Me.ButtonName.OptionsColumn.ReadOnly = True
        Me.ButtonName.Visible = True
        Me.ButtonName.VisibleIndex = 1
        Me.ButtonName.Width = 138
        '
        'ButtonNameEditor
        '
        Me.ButtonNameEditor.AllowFocused = False
        Me.ButtonNameEditor.Appearance.Options.UseTextOptions = True
        Me.ButtonNameEditor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ButtonNameEditor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ButtonNameEditor.Name = "ButtonNameEditor"
        Me.ButtonNameEditor.ReadOnly = True
        Me.ButtonNameEditor.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'TitleCheckBox
        '
        Me.TitleCheckBox.Caption = "TitleCheckBox"
        Me.TitleCheckBox.FieldName = "TitleCheckBox"
        Me.TitleCheckBox.Name = "TitleCheckBox"
        Me.TitleCheckBox.OptionsColumn.AllowEdit = False
        Me.TitleCheckBox.OptionsColumn.AllowFocus = False
        Me.TitleCheckBox.OptionsColumn.AllowMove = False
        Me.TitleCheckBox.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.TitleCheckBox.OptionsColumn.AllowSize = False
        Me.TitleCheckBox.OptionsColumn.AllowSort = False
        Me.TitleCheckBox.OptionsColumn.FixedWidth = True
        Me.TitleCheckBox.OptionsColumn.ReadOnly = True
        Me.TitleCheckBox.Visible = True
        Me.TitleCheckBox.VisibleIndex = 2
        Me.TitleCheckBox.Width = 30
        '
        'DocList
        '
        Me.DocList.Caption = "DocList"
        Me.DocList.FieldName = "DocList"
        Me.DocList.Name = "DocList"
        Me.DocList.Width = 20
        '
        'DocPara
        '
        Me.DocPara.Caption = "DocPara"
        Me.DocPara.FieldName = "DocPara"
        Me.DocPara.Name = "DocPara"
        Me.DocPara.Width = 20
        '
        'DocPos
        '
        Me.DocPos.Caption = "DocPos"
        Me.DocPos.FieldName = "DocPos"
        Me.DocPos.Name = "DocPos"
        Me.DocPos.Width = 20
        '
        'CheckImageEditor
        '
        Me.CheckImageEditor.AllowFocused = False
        Me.CheckImageEditor.Name = "CheckImageEditor"
        Me.CheckImageEditor.ReadOnly = True
        '
        'GridLinkageColumn3
        '
        Me.GridLinkageColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn3.Caption = "대상조문"
        Me.GridLinkageColumn3.FieldName = "Val3"
        Me.GridLinkageColumn3.Name = "GridLinkageColumn3"
        Me.GridLinkageColumn3.OptionsColumn.AllowEdit = False
        Me.GridLinkageColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn3.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn3.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn3.Visible = True
        Me.GridLinkageColumn3.VisibleIndex = 0
        Me.GridLinkageColumn3.Width = 118
        '
        'frmTestBtnMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 632)
        Me.Controls.Add(Me.TreeButtonMenu)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTestBtnMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmTestBtnMenu"
        CType(Me.TreeButtonMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonNameEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckImageEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TreeButtonMenu As DevExpress.XtraTreeList.TreeList
    Friend WithEvents GridLinkageColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ParentID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DocPicBox As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ButtonName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TitleCheckBox As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DocList As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DocPara As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DocPos As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents IconEditor As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents ButtonNameEditor As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents CheckImageEditor As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents IconBox As DevExpress.XtraTreeList.Columns.TreeListColumn
End Class
