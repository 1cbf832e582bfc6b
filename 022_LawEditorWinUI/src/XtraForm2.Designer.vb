<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XtraForm2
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
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.LeHwpEdit1 = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ListBoxControl1 = New DevExpress.XtraEditors.ListBoxControl()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.ComboBoxEdit1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ULawGroupControl1 = New LawEditor.WinUI.uLawGroupControl()
        Me.FixedPanel1 = New LawEditor.WinUI.FixedPanel()
        Me.FixedPanel2 = New LawEditor.WinUI.FixedPanel()
        Me.FixedPanel3 = New LawEditor.WinUI.FixedPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBoxEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ULawGroupControl1.ContainerPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(748, 119)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(131, 36)
        Me.SimpleButton1.TabIndex = 2
        Me.SimpleButton1.Text = "SimpleButton1"
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(748, 182)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(131, 36)
        Me.SimpleButton2.TabIndex = 5
        Me.SimpleButton2.Text = "SimpleButton2"
        '
        'SimpleButton3
        '
        Me.SimpleButton3.Location = New System.Drawing.Point(748, 234)
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.Size = New System.Drawing.Size(131, 36)
        Me.SimpleButton3.TabIndex = 6
        Me.SimpleButton3.Text = "SimpleButton3"
        '
        'LeHwpEdit1
        '
        Me.LeHwpEdit1.Location = New System.Drawing.Point(12, 10)
        Me.LeHwpEdit1.Name = "LeHwpEdit1"
        Me.LeHwpEdit1.Size = New System.Drawing.Size(225, 175)
        Me.LeHwpEdit1.TabIndex = 8
        '
        'GridControl1
        '
        Me.GridControl1.Location = New System.Drawing.Point(442, 33)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(481, 153)
        Me.GridControl1.TabIndex = 10
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsBehavior.ReadOnly = True
        Me.GridView1.OptionsView.EnableAppearanceEvenRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'TreeList1
        '
        Me.TreeList1.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeList1.Appearance.FocusedRow.Options.UseBackColor = True
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1})
        Me.TreeList1.Location = New System.Drawing.Point(621, 133)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.BeginUnboundLoad()
        Me.TreeList1.AppendNode(New Object() {"1"}, -1)
        Me.TreeList1.AppendNode(New Object() {"2"}, -1)
        Me.TreeList1.AppendNode(New Object() {"3"}, -1)
        Me.TreeList1.AppendNode(New Object() {"4"}, -1)
        Me.TreeList1.EndUnboundLoad()
        Me.TreeList1.OptionsBehavior.Editable = False
        Me.TreeList1.Size = New System.Drawing.Size(319, 147)
        Me.TreeList1.TabIndex = 12
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "TreeListColumn1"
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.MinWidth = 34
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'ListBoxControl1
        '
        Me.ListBoxControl1.Items.AddRange(New Object() {"aaaaaaaaaa", "ddd", "bbb"})
        Me.ListBoxControl1.Location = New System.Drawing.Point(324, 21)
        Me.ListBoxControl1.Name = "ListBoxControl1"
        Me.ListBoxControl1.Size = New System.Drawing.Size(291, 145)
        Me.ListBoxControl1.TabIndex = 14
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(666, 52)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(177, 21)
        Me.TextBox1.TabIndex = 16
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Location = New System.Drawing.Point(651, 84)
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroup1.Size = New System.Drawing.Size(272, 102)
        Me.RadioGroup1.TabIndex = 18
        '
        'ComboBoxEdit1
        '
        Me.ComboBoxEdit1.Location = New System.Drawing.Point(510, 321)
        Me.ComboBoxEdit1.Name = "ComboBoxEdit1"
        Me.ComboBoxEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ComboBoxEdit1.Size = New System.Drawing.Size(238, 20)
        Me.ComboBoxEdit1.TabIndex = 19
        '
        'ULawGroupControl1
        '
        Me.ULawGroupControl1.BackColor = System.Drawing.Color.Transparent
        Me.ULawGroupControl1.ContainerPanel.Controls.Add(Me.FixedPanel1)
        Me.ULawGroupControl1.ContainerPanel.Controls.Add(Me.FixedPanel2)
        Me.ULawGroupControl1.ContainerPanel.Controls.Add(Me.FixedPanel3)
        Me.ULawGroupControl1.ContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ULawGroupControl1.ContainerPanel.Location = New System.Drawing.Point(0, 21)
        Me.ULawGroupControl1.ContainerPanel.Name = "Panel1"
        Me.ULawGroupControl1.ContainerPanel.Size = New System.Drawing.Size(213, 182)
        Me.ULawGroupControl1.ContainerPanel.TabIndex = 1
        Me.ULawGroupControl1.Location = New System.Drawing.Point(187, 182)
        Me.ULawGroupControl1.Name = "ULawGroupControl1"
        Me.ULawGroupControl1.Size = New System.Drawing.Size(213, 203)
        Me.ULawGroupControl1.sText = "Text"
        Me.ULawGroupControl1.TabIndex = 29
        '
        'FixedPanel1
        '
        Me.FixedPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FixedPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FixedPanel1.Name = "FixedPanel1"
        Me.FixedPanel1.Size = New System.Drawing.Size(213, 182)
        Me.FixedPanel1.TabIndex = 0
        '
        'FixedPanel2
        '
        Me.FixedPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FixedPanel2.Location = New System.Drawing.Point(0, 0)
        Me.FixedPanel2.Name = "FixedPanel2"
        Me.FixedPanel2.Size = New System.Drawing.Size(213, 182)
        Me.FixedPanel2.TabIndex = 1
        '
        'FixedPanel3
        '
        Me.FixedPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FixedPanel3.Location = New System.Drawing.Point(0, 0)
        Me.FixedPanel3.Name = "FixedPanel3"
        Me.FixedPanel3.Size = New System.Drawing.Size(213, 182)
        Me.FixedPanel3.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(765, 359)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 39)
        Me.Label1.TabIndex = 31
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Location = New System.Drawing.Point(779, 371)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 14)
        Me.TextBox2.TabIndex = 32
        '
        'XtraForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(956, 457)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ULawGroupControl1)
        Me.Controls.Add(Me.ComboBoxEdit1)
        Me.Controls.Add(Me.RadioGroup1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.LeHwpEdit1)
        Me.Controls.Add(Me.ListBoxControl1)
        Me.Controls.Add(Me.TreeList1)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.SimpleButton3)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.SimpleButton1)
        Me.IsMdiContainer = True
        Me.Name = "XtraForm2"
        Me.Text = "XtraForm2"
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBoxEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ULawGroupControl1.ContainerPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LeHwpEdit1 As LawEditor.FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ListBoxControl1 As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents ComboBoxEdit1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ULawGroupControl1 As LawEditor.WinUI.uLawGroupControl
    Friend WithEvents FixedPanel1 As LawEditor.WinUI.FixedPanel
    Friend WithEvents FixedPanel2 As LawEditor.WinUI.FixedPanel
    Friend WithEvents FixedPanel3 As LawEditor.WinUI.FixedPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
End Class
