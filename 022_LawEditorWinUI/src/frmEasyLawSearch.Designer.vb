<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEasyLawSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEasyLawSearch))
        Me.LbtnSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LbtnChoice = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.CboFirst = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CboThird = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CboSecond = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TxtTerm = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        CType(Me.CboFirst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboThird.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSecond.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTerm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbtnSearch
        '
        Me.LbtnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbtnSearch.BackgroundImage = CType(resources.GetObject("LbtnSearch.BackgroundImage"), System.Drawing.Image)
        Me.LbtnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnSearch.FlatAppearance.BorderSize = 0
        Me.LbtnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnSearch.Location = New System.Drawing.Point(950, 4)
        Me.LbtnSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.LbtnSearch.Name = "LbtnSearch"
        Me.LbtnSearch.Size = New System.Drawing.Size(87, 30)
        Me.LbtnSearch.TabIndex = 0
        Me.LbtnSearch.Text = "검색"
        Me.LbtnSearch.UseVisualStyleBackColor = True
        '
        'LbtnChoice
        '
        Me.LbtnChoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbtnChoice.BackgroundImage = CType(resources.GetObject("LbtnChoice.BackgroundImage"), System.Drawing.Image)
        Me.LbtnChoice.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LbtnChoice.FlatAppearance.BorderSize = 0
        Me.LbtnChoice.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbtnChoice.Location = New System.Drawing.Point(950, 3)
        Me.LbtnChoice.Name = "LbtnChoice"
        Me.LbtnChoice.Size = New System.Drawing.Size(87, 26)
        Me.LbtnChoice.TabIndex = 1
        Me.LbtnChoice.Text = "선택"
        Me.LbtnChoice.UseVisualStyleBackColor = True
        '
        'CboFirst
        '
        Me.CboFirst.Location = New System.Drawing.Point(21, 6)
        Me.CboFirst.Name = "CboFirst"
        Me.CboFirst.Properties.AutoHeight = False
        Me.CboFirst.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboFirst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboFirst.Size = New System.Drawing.Size(190, 25)
        Me.CboFirst.TabIndex = 4
        '
        'CboThird
        '
        Me.CboThird.Location = New System.Drawing.Point(417, 6)
        Me.CboThird.Name = "CboThird"
        Me.CboThird.Properties.AutoHeight = False
        Me.CboThird.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboThird.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboThird.Size = New System.Drawing.Size(282, 25)
        Me.CboThird.TabIndex = 10
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(7, 2)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.GridControl1.Size = New System.Drawing.Size(1030, 335)
        Me.GridControl1.TabIndex = 6
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn9, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "구분"
        Me.GridColumn2.FieldName = "first"
        Me.GridColumn2.MinWidth = 100
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 150
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "제목"
        Me.GridColumn3.FieldName = "second"
        Me.GridColumn3.MinWidth = 100
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 240
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "소제목"
        Me.GridColumn4.FieldName = "third"
        Me.GridColumn4.MinWidth = 100
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 2
        Me.GridColumn4.Width = 226
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "대상용어"
        Me.GridColumn5.FieldName = "BeforeWord"
        Me.GridColumn5.MinWidth = 100
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 3
        Me.GridColumn5.Width = 170
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "순화용어"
        Me.GridColumn9.FieldName = "AfterWord"
        Me.GridColumn9.MinWidth = 100
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 4
        Me.GridColumn9.Width = 236
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "GridColumn6"
        Me.GridColumn6.FieldNameSortGroup = "firstLv"
        Me.GridColumn6.Name = "GridColumn6"
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "GridColumn7"
        Me.GridColumn7.FieldNameSortGroup = "secondLv"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "GridColumn8"
        Me.GridColumn8.FieldNameSortGroup = "thirdLv"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'CboSecond
        '
        Me.CboSecond.Location = New System.Drawing.Point(219, 6)
        Me.CboSecond.Name = "CboSecond"
        Me.CboSecond.Properties.AutoHeight = False
        Me.CboSecond.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboSecond.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboSecond.Size = New System.Drawing.Size(190, 25)
        Me.CboSecond.TabIndex = 9
        '
        'TxtTerm
        '
        Me.TxtTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTerm.Location = New System.Drawing.Point(744, 6)
        Me.TxtTerm.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtTerm.Name = "TxtTerm"
        Me.TxtTerm.Properties.AutoHeight = False
        Me.TxtTerm.Size = New System.Drawing.Size(183, 25)
        Me.TxtTerm.TabIndex = 5
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.LbtnSearch)
        Me.PanelControl1.Controls.Add(Me.TxtTerm)
        Me.PanelControl1.Controls.Add(Me.CboThird)
        Me.PanelControl1.Controls.Add(Me.CboSecond)
        Me.PanelControl1.Controls.Add(Me.CboFirst)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1044, 38)
        Me.PanelControl1.TabIndex = 12
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.GridControl1)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 38)
        Me.PanelControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.PanelControl2.Size = New System.Drawing.Size(1044, 339)
        Me.PanelControl2.TabIndex = 13
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.LbtnChoice)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl3.Location = New System.Drawing.Point(0, 377)
        Me.PanelControl3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(1044, 35)
        Me.PanelControl3.TabIndex = 14
        '
        'frmEasyLawSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 412)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl3)
        Me.Controls.Add(Me.PanelControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1060, 391)
        Me.Name = "frmEasyLawSearch"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "알법용어찾기"
        CType(Me.CboFirst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboThird.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSecond.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTerm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LbtnSearch As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LbtnChoice As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents CboFirst As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TxtTerm As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CboSecond As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CboThird As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
End Class
