<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestPop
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
        Me.grd_testList = New DevExpress.XtraGrid.GridControl
        Me.gv_testList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_seq = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_test = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
        CType(Me.grd_testList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_testList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd_testList
        '
        Me.grd_testList.Location = New System.Drawing.Point(2, 63)
        Me.grd_testList.MainView = Me.gv_testList
        Me.grd_testList.Name = "grd_testList"
        Me.grd_testList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRichTextEdit1})
        Me.grd_testList.Size = New System.Drawing.Size(287, 218)
        Me.grd_testList.TabIndex = 78
        Me.grd_testList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_testList})
        '
        'gv_testList
        '
        Me.gv_testList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_seq, Me.col_test})
        Me.gv_testList.GridControl = Me.grd_testList
        Me.gv_testList.Name = "gv_testList"
        Me.gv_testList.OptionsView.ShowGroupPanel = False
        Me.gv_testList.RowHeight = 45
        '
        'col_seq
        '
        Me.col_seq.AppearanceCell.Options.UseTextOptions = True
        Me.col_seq.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_seq.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_seq.Caption = "번호"
        Me.col_seq.FieldName = "col_seq"
        Me.col_seq.MaxWidth = 60
        Me.col_seq.MinWidth = 60
        Me.col_seq.Name = "col_seq"
        Me.col_seq.OptionsColumn.AllowEdit = False
        Me.col_seq.OptionsColumn.AllowMove = False
        Me.col_seq.OptionsColumn.AllowSize = False
        Me.col_seq.Visible = True
        Me.col_seq.VisibleIndex = 0
        Me.col_seq.Width = 60
        '
        'col_test
        '
        Me.col_test.Caption = "col_test"
        Me.col_test.FieldName = "col_test"
        Me.col_test.Name = "col_test"
        Me.col_test.Visible = True
        Me.col_test.VisibleIndex = 1
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'frmTestPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 318)
        Me.Controls.Add(Me.grd_testList)
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmTestPop"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "테스트"
        CType(Me.grd_testList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_testList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grd_testList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_testList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_seq As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_test As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
End Class
