<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uLawErrorList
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
    '수정하려면 Windows Form 디자이너를 사용하여 수정하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uLawErrorList))
        Me.btnProcess = New DevExpress.XtraEditors.SimpleButton()
        Me.imgListSmaill = New DevExpress.Utils.ImageCollection(Me.components)
        Me.listError = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnRef = New DevExpress.XtraEditors.SimpleButton()
        Me.btnTitle = New DevExpress.XtraEditors.SimpleButton()
        Me.ErrorSaveExcelBtn = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOrder = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.imgListSmaill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.listError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnProcess
        '
        Me.btnProcess.AllowFocus = False
        Me.btnProcess.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnProcess.ImageIndex = 28
        Me.btnProcess.ImageList = Me.imgListSmaill
        Me.btnProcess.Location = New System.Drawing.Point(92, 2)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(90, 29)
        Me.btnProcess.TabIndex = 1
        Me.btnProcess.Text = "0개의 처리"
        Me.btnProcess.Visible = False
        '
        'imgListSmaill
        '
        Me.imgListSmaill.ImageStream = CType(resources.GetObject("imgListSmaill.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgListSmaill.Images.SetKeyName(0, "smallIcon_06.png")
        Me.imgListSmaill.Images.SetKeyName(1, "smallIcon_14.png")
        Me.imgListSmaill.Images.SetKeyName(2, "smallIcon_13.png")
        Me.imgListSmaill.Images.SetKeyName(3, "smallIcon_excel.png")
        '
        'listError
        '
        Me.listError.Dock = System.Windows.Forms.DockStyle.Fill
        GridLevelNode1.RelationName = "Level1"
        Me.listError.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.listError.Location = New System.Drawing.Point(0, 32)
        Me.listError.MainView = Me.GridView1
        Me.listError.Name = "listError"
        Me.listError.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.RepositoryItemCheckEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemHyperLinkEdit1, Me.RepositoryItemHyperLinkEdit2})
        Me.listError.Size = New System.Drawing.Size(1078, 129)
        Me.listError.TabIndex = 11
        Me.listError.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9})
        Me.GridView1.GridControl = Me.listError
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsBehavior.ReadOnly = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.RowHeight = 23
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.Caption = "번호"
        Me.GridColumn2.FieldName = "Val2"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 26
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "오류유형"
        Me.GridColumn3.FieldName = "Val3"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 55
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "조문"
        Me.GridColumn4.FieldName = "Val4"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 2
        Me.GridColumn4.Width = 130
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "오류내용"
        Me.GridColumn5.FieldName = "Val5"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 3
        Me.GridColumn5.Width = 446
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "위치"
        Me.GridColumn6.FieldName = "Val6"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Width = 85
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "GridColumn1"
        Me.GridColumn7.FieldName = "val7"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "개정문 내용"
        Me.GridColumn8.FieldName = "Val8"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 4
        Me.GridColumn8.Width = 403
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "GridColumn1"
        Me.GridColumn9.FieldName = "Val9"
        Me.GridColumn9.Name = "GridColumn9"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.SimpleButton1)
        Me.PanelControl1.Controls.Add(Me.btnRef)
        Me.PanelControl1.Controls.Add(Me.btnTitle)
        Me.PanelControl1.Controls.Add(Me.ErrorSaveExcelBtn)
        Me.PanelControl1.Controls.Add(Me.btnOrder)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1078, 32)
        Me.PanelControl1.TabIndex = 12
        '
        'SimpleButton1
        '
        Me.SimpleButton1.AllowFocus = False
        Me.SimpleButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.Appearance.Options.UseFont = True
        Me.SimpleButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.SimpleButton1.ImageIndex = 0
        Me.SimpleButton1.ImageList = Me.imgListSmaill
        Me.SimpleButton1.Location = New System.Drawing.Point(930, 5)
        Me.SimpleButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(59, 20)
        Me.SimpleButton1.TabIndex = 39
        Me.SimpleButton1.Text = "복사"
        '
        'btnRef
        '
        Me.btnRef.AllowFocus = False
        Me.btnRef.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnRef.Appearance.Options.UseBackColor = True
        Me.btnRef.Appearance.Options.UseBorderColor = True
        Me.btnRef.Appearance.Options.UseFont = True
        Me.btnRef.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnRef.ImageIndex = 1
        Me.btnRef.ImageList = Me.imgListSmaill
        Me.btnRef.Location = New System.Drawing.Point(225, 5)
        Me.btnRef.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(109, 20)
        Me.btnRef.TabIndex = 38
        Me.btnRef.Text = "참조검사"
        Me.btnRef.Visible = False
        '
        'btnTitle
        '
        Me.btnTitle.AllowFocus = False
        Me.btnTitle.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnTitle.Appearance.Options.UseBackColor = True
        Me.btnTitle.Appearance.Options.UseFont = True
        Me.btnTitle.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnTitle.ImageIndex = 0
        Me.btnTitle.ImageList = Me.imgListSmaill
        Me.btnTitle.Location = New System.Drawing.Point(7, 5)
        Me.btnTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTitle.Name = "btnTitle"
        Me.btnTitle.Size = New System.Drawing.Size(109, 20)
        Me.btnTitle.TabIndex = 37
        Me.btnTitle.Text = "제목검사"
        Me.btnTitle.Visible = False
        '
        'ErrorSaveExcelBtn
        '
        Me.ErrorSaveExcelBtn.AllowFocus = False
        Me.ErrorSaveExcelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrorSaveExcelBtn.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ErrorSaveExcelBtn.Appearance.Options.UseBackColor = True
        Me.ErrorSaveExcelBtn.Appearance.Options.UseFont = True
        Me.ErrorSaveExcelBtn.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.ErrorSaveExcelBtn.ImageIndex = 3
        Me.ErrorSaveExcelBtn.ImageList = Me.imgListSmaill
        Me.ErrorSaveExcelBtn.Location = New System.Drawing.Point(993, 5)
        Me.ErrorSaveExcelBtn.Margin = New System.Windows.Forms.Padding(0)
        Me.ErrorSaveExcelBtn.Name = "ErrorSaveExcelBtn"
        Me.ErrorSaveExcelBtn.Size = New System.Drawing.Size(79, 20)
        Me.ErrorSaveExcelBtn.TabIndex = 36
        Me.ErrorSaveExcelBtn.Text = "엑셀 저장"
        '
        'btnOrder
        '
        Me.btnOrder.AllowFocus = False
        Me.btnOrder.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnOrder.Appearance.Options.UseBackColor = True
        Me.btnOrder.Appearance.Options.UseFont = True
        Me.btnOrder.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnOrder.ImageIndex = 2
        Me.btnOrder.ImageList = Me.imgListSmaill
        Me.btnOrder.Location = New System.Drawing.Point(116, 5)
        Me.btnOrder.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOrder.Name = "btnOrder"
        Me.btnOrder.Size = New System.Drawing.Size(109, 20)
        Me.btnOrder.TabIndex = 36
        Me.btnOrder.Text = "번호검사"
        Me.btnOrder.Visible = False
        '
        'uLawErrorList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.listError)
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "uLawErrorList"
        Me.Size = New System.Drawing.Size(1078, 161)
        CType(Me.imgListSmaill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.listError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnProcess As DevExpress.XtraEditors.SimpleButton
    Private WithEvents imgListSmaill As DevExpress.Utils.ImageCollection
    Friend WithEvents listError As DevExpress.XtraGrid.GridControl
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btnRef As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnTitle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErrorSaveExcelBtn As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOrder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton

End Class
