<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserEzLawTerm
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserEzLawTerm))
        Me.GroupControl8 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl()
        Me.MemoEdit2 = New DevExpress.XtraEditors.MemoEdit()
        Me.GroupControl12 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl11 = New DevExpress.XtraEditors.GroupControl()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LawBtn5 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.LawBtn4 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.LawBtn3 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.LawBtn2 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl13 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl15 = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.GroupControl16 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.chkRevCommand = New System.Windows.Forms.CheckBox()
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl8.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl9.SuspendLayout()
        CType(Me.MemoEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl12.SuspendLayout()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl11.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl10.SuspendLayout()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl15.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl16.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupControl8
        '
        Me.GroupControl8.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.GroupControl8.Appearance.Options.UseBackColor = True
        Me.GroupControl8.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl8.Controls.Add(Me.GroupControl1)
        Me.GroupControl8.Controls.Add(Me.LawBtn5)
        Me.GroupControl8.Controls.Add(Me.GroupControl5)
        Me.GroupControl8.Controls.Add(Me.LawBtn4)
        Me.GroupControl8.Controls.Add(Me.GroupControl4)
        Me.GroupControl8.Controls.Add(Me.LawBtn3)
        Me.GroupControl8.Controls.Add(Me.GroupControl3)
        Me.GroupControl8.Controls.Add(Me.LawBtn2)
        Me.GroupControl8.Controls.Add(Me.GroupControl2)
        Me.GroupControl8.Controls.Add(Me.LawBtn1)
        Me.GroupControl8.Controls.Add(Me.GroupControl13)
        Me.GroupControl8.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupControl8.Location = New System.Drawing.Point(776, 0)
        Me.GroupControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl8.Name = "GroupControl8"
        Me.GroupControl8.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GroupControl8.ShowCaption = False
        Me.GroupControl8.Size = New System.Drawing.Size(93, 615)
        Me.GroupControl8.TabIndex = 38
        Me.GroupControl8.Text = "GroupControl8"
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.GroupControl9)
        Me.GroupControl1.Controls.Add(Me.GroupControl6)
        Me.GroupControl1.Controls.Add(Me.GroupControl11)
        Me.GroupControl1.Location = New System.Drawing.Point(8, 273)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(77, 101)
        Me.GroupControl1.TabIndex = 40
        Me.GroupControl1.Text = "GroupControl1"
        Me.GroupControl1.Visible = False
        '
        'GroupControl9
        '
        Me.GroupControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl9.Appearance.Options.UseBackColor = True
        Me.GroupControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl9.Controls.Add(Me.MemoEdit2)
        Me.GroupControl9.Controls.Add(Me.GroupControl12)
        Me.GroupControl9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl9.Location = New System.Drawing.Point(5, 393)
        Me.GroupControl9.Name = "GroupControl9"
        Me.GroupControl9.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl9.ShowCaption = False
        Me.GroupControl9.Size = New System.Drawing.Size(67, 57)
        Me.GroupControl9.TabIndex = 43
        Me.GroupControl9.Text = "GroupControl9"
        Me.GroupControl9.Visible = False
        '
        'MemoEdit2
        '
        Me.MemoEdit2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoEdit2.Location = New System.Drawing.Point(5, 30)
        Me.MemoEdit2.Name = "MemoEdit2"
        Me.MemoEdit2.Properties.Appearance.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceDisabled.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceFocused.Options.UseFont = True
        Me.MemoEdit2.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.MemoEdit2.Properties.ReadOnly = True
        Me.MemoEdit2.Size = New System.Drawing.Size(57, 22)
        Me.MemoEdit2.TabIndex = 44
        '
        'GroupControl12
        '
        Me.GroupControl12.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl12.Appearance.Options.UseBackColor = True
        Me.GroupControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl12.Controls.Add(Me.LabelControl5)
        Me.GroupControl12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl12.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl12.Name = "GroupControl12"
        Me.GroupControl12.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl12.ShowCaption = False
        Me.GroupControl12.Size = New System.Drawing.Size(57, 25)
        Me.GroupControl12.TabIndex = 43
        Me.GroupControl12.Text = "GroupControl12"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Location = New System.Drawing.Point(8, 8)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(60, 12)
        Me.LabelControl5.TabIndex = 17
        Me.LabelControl5.Text = "▶대상조문"
        '
        'GroupControl6
        '
        Me.GroupControl6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl6.Appearance.Options.UseBackColor = True
        Me.GroupControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl6.Controls.Add(Me.MemoEdit1)
        Me.GroupControl6.Controls.Add(Me.GroupControl7)
        Me.GroupControl6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl6.Location = New System.Drawing.Point(5, 181)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl6.ShowCaption = False
        Me.GroupControl6.Size = New System.Drawing.Size(67, 212)
        Me.GroupControl6.TabIndex = 41
        Me.GroupControl6.Text = "GroupControl6"
        Me.GroupControl6.Visible = False
        '
        'MemoEdit1
        '
        Me.MemoEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoEdit1.Location = New System.Drawing.Point(5, 30)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Properties.Appearance.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceDisabled.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceFocused.Options.UseFont = True
        Me.MemoEdit1.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.MemoEdit1.Properties.ReadOnly = True
        Me.MemoEdit1.Size = New System.Drawing.Size(57, 177)
        Me.MemoEdit1.TabIndex = 43
        '
        'GroupControl7
        '
        Me.GroupControl7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl7.Appearance.Options.UseBackColor = True
        Me.GroupControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl7.Controls.Add(Me.LabelControl3)
        Me.GroupControl7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl7.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl7.ShowCaption = False
        Me.GroupControl7.Size = New System.Drawing.Size(57, 25)
        Me.GroupControl7.TabIndex = 42
        Me.GroupControl7.Text = "GroupControl7"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Location = New System.Drawing.Point(8, 8)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(60, 12)
        Me.LabelControl3.TabIndex = 17
        Me.LabelControl3.Text = "▶용어설명"
        '
        'GroupControl11
        '
        Me.GroupControl11.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl11.Appearance.Options.UseBackColor = True
        Me.GroupControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl11.Controls.Add(Me.GridControl1)
        Me.GroupControl11.Controls.Add(Me.GroupControl10)
        Me.GroupControl11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl11.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl11.Name = "GroupControl11"
        Me.GroupControl11.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl11.ShowCaption = False
        Me.GroupControl11.Size = New System.Drawing.Size(67, 176)
        Me.GroupControl11.TabIndex = 43
        Me.GroupControl11.Text = "GroupControl11"
        Me.GroupControl11.Visible = False
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl1.Location = New System.Drawing.Point(5, 30)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(57, 141)
        Me.GridControl1.TabIndex = 44
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn4, Me.GridColumn1})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowColumnHeaders = False
        Me.GridView1.OptionsView.ShowIndicator = False
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.Caption = "번호"
        Me.GridColumn4.FieldName = "Cnt"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 35
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "대상조문"
        Me.GridColumn1.FieldName = "refinetext"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 404
        '
        'GroupControl10
        '
        Me.GroupControl10.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl10.Appearance.Options.UseBackColor = True
        Me.GroupControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl10.Controls.Add(Me.LabelControl4)
        Me.GroupControl10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl10.Location = New System.Drawing.Point(5, 5)
        Me.GroupControl10.Name = "GroupControl10"
        Me.GroupControl10.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupControl10.ShowCaption = False
        Me.GroupControl10.Size = New System.Drawing.Size(57, 25)
        Me.GroupControl10.TabIndex = 43
        Me.GroupControl10.Text = "GroupControl10"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Location = New System.Drawing.Point(8, 8)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(60, 12)
        Me.LabelControl4.TabIndex = 17
        Me.LabelControl4.Text = "▶순화용어"
        '
        'LawBtn5
        '
        Me.LawBtn5.BackgroundImage = CType(resources.GetObject("LawBtn5.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn5.Dock = System.Windows.Forms.DockStyle.Top
        Me.LawBtn5.FlatAppearance.BorderSize = 0
        Me.LawBtn5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn5.Location = New System.Drawing.Point(3, 166)
        Me.LawBtn5.Name = "LawBtn5"
        Me.LawBtn5.Size = New System.Drawing.Size(87, 25)
        Me.LawBtn5.TabIndex = 43
        Me.LawBtn5.Text = "닫기"
        Me.LawBtn5.UseVisualStyleBackColor = True
        '
        'GroupControl5
        '
        Me.GroupControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl5.Appearance.Options.UseBackColor = True
        Me.GroupControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl5.Location = New System.Drawing.Point(3, 156)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.ShowCaption = False
        Me.GroupControl5.Size = New System.Drawing.Size(87, 10)
        Me.GroupControl5.TabIndex = 39
        Me.GroupControl5.Text = "GroupControl5"
        '
        'LawBtn4
        '
        Me.LawBtn4.BackgroundImage = CType(resources.GetObject("LawBtn4.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn4.Dock = System.Windows.Forms.DockStyle.Top
        Me.LawBtn4.FlatAppearance.BorderSize = 0
        Me.LawBtn4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn4.Location = New System.Drawing.Point(3, 131)
        Me.LawBtn4.Name = "LawBtn4"
        Me.LawBtn4.Size = New System.Drawing.Size(87, 25)
        Me.LawBtn4.TabIndex = 42
        Me.LawBtn4.Text = "모두바꾸기"
        Me.LawBtn4.UseVisualStyleBackColor = True
        '
        'GroupControl4
        '
        Me.GroupControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl4.Appearance.Options.UseBackColor = True
        Me.GroupControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl4.Location = New System.Drawing.Point(3, 121)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.ShowCaption = False
        Me.GroupControl4.Size = New System.Drawing.Size(87, 10)
        Me.GroupControl4.TabIndex = 39
        Me.GroupControl4.Text = "GroupControl4"
        '
        'LawBtn3
        '
        Me.LawBtn3.BackgroundImage = CType(resources.GetObject("LawBtn3.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn3.Dock = System.Windows.Forms.DockStyle.Top
        Me.LawBtn3.FlatAppearance.BorderSize = 0
        Me.LawBtn3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn3.Location = New System.Drawing.Point(3, 96)
        Me.LawBtn3.Name = "LawBtn3"
        Me.LawBtn3.Size = New System.Drawing.Size(87, 25)
        Me.LawBtn3.TabIndex = 41
        Me.LawBtn3.Text = "바꾸기"
        Me.LawBtn3.UseVisualStyleBackColor = True
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl3.Location = New System.Drawing.Point(3, 86)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.ShowCaption = False
        Me.GroupControl3.Size = New System.Drawing.Size(87, 10)
        Me.GroupControl3.TabIndex = 39
        Me.GroupControl3.Text = "GroupControl3"
        '
        'LawBtn2
        '
        Me.LawBtn2.BackgroundImage = CType(resources.GetObject("LawBtn2.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LawBtn2.FlatAppearance.BorderSize = 0
        Me.LawBtn2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn2.Location = New System.Drawing.Point(3, 61)
        Me.LawBtn2.Name = "LawBtn2"
        Me.LawBtn2.Size = New System.Drawing.Size(87, 25)
        Me.LawBtn2.TabIndex = 40
        Me.LawBtn2.Text = "다음용어"
        Me.LawBtn2.UseVisualStyleBackColor = True
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl2.Location = New System.Drawing.Point(3, 51)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(87, 10)
        Me.GroupControl2.TabIndex = 38
        Me.GroupControl2.Text = "GroupControl2"
        '
        'LawBtn1
        '
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(3, 26)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(87, 25)
        Me.LawBtn1.TabIndex = 39
        Me.LawBtn1.Text = "지나감"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'GroupControl13
        '
        Me.GroupControl13.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl13.Appearance.Options.UseBackColor = True
        Me.GroupControl13.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl13.Location = New System.Drawing.Point(3, 0)
        Me.GroupControl13.Name = "GroupControl13"
        Me.GroupControl13.ShowCaption = False
        Me.GroupControl13.Size = New System.Drawing.Size(87, 26)
        Me.GroupControl13.TabIndex = 44
        Me.GroupControl13.Text = "GroupControl13"
        '
        'GroupControl15
        '
        Me.GroupControl15.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.GroupControl15.Appearance.Options.UseBackColor = True
        Me.GroupControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl15.Controls.Add(Me.PanelControl1)
        Me.GroupControl15.Controls.Add(Me.GroupControl16)
        Me.GroupControl15.Controls.Add(Me.PanelControl2)
        Me.GroupControl15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl15.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupControl15.Name = "GroupControl15"
        Me.GroupControl15.ShowCaption = False
        Me.GroupControl15.Size = New System.Drawing.Size(776, 615)
        Me.GroupControl15.TabIndex = 39
        Me.GroupControl15.Text = "GroupControl15"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.GridControl2)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 26)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(776, 558)
        Me.PanelControl1.TabIndex = 38
        '
        'GridControl2
        '
        Me.GridControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl2.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridControl2.Location = New System.Drawing.Point(0, 0)
        Me.GridControl2.MainView = Me.GridView2
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemComboBox2})
        Me.GridControl2.Size = New System.Drawing.Size(776, 558)
        Me.GridControl2.TabIndex = 7
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn3, Me.GridColumn2, Me.GridColumn5, Me.GridColumn6})
        Me.GridView2.GridControl = Me.GridControl2
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ShowIndicator = False
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "번호"
        Me.GridColumn3.FieldName = "CntColunm"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 50
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "검토용어"
        Me.GridColumn2.FieldName = "val1"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 162
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "대상조문"
        Me.GridColumn5.FieldName = "ParentPartSymbol"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 274
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "순화용어"
        Me.GridColumn6.ColumnEdit = Me.RepositoryItemComboBox1
        Me.GridColumn6.FieldName = "refinetext"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 3
        Me.GridColumn6.Width = 278
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'GroupControl16
        '
        Me.GroupControl16.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl16.Appearance.Options.UseBackColor = True
        Me.GroupControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl16.Controls.Add(Me.LabelControl2)
        Me.GroupControl16.Controls.Add(Me.LabelControl1)
        Me.GroupControl16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl16.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl16.Name = "GroupControl16"
        Me.GroupControl16.ShowCaption = False
        Me.GroupControl16.Size = New System.Drawing.Size(776, 26)
        Me.GroupControl16.TabIndex = 36
        Me.GroupControl16.Text = "GroupControl16"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(109, 7)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(24, 12)
        Me.LabelControl2.TabIndex = 16
        Me.LabelControl2.Text = "00건"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(84, 12)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "▶정비필요용어"
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.chkRevCommand)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl2.Location = New System.Drawing.Point(0, 584)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(776, 31)
        Me.PanelControl2.TabIndex = 39
        '
        'chkRevCommand
        '
        Me.chkRevCommand.AutoSize = True
        Me.chkRevCommand.Location = New System.Drawing.Point(9, 10)
        Me.chkRevCommand.Name = "chkRevCommand"
        Me.chkRevCommand.Size = New System.Drawing.Size(152, 16)
        Me.chkRevCommand.TabIndex = 37
        Me.chkRevCommand.Text = "개정된 조문에서만 검색"
        Me.chkRevCommand.UseVisualStyleBackColor = True
        '
        'UserEzLawTerm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupControl15)
        Me.Controls.Add(Me.GroupControl8)
        Me.Name = "UserEzLawTerm"
        Me.Size = New System.Drawing.Size(869, 615)
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl8.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl9.ResumeLayout(False)
        CType(Me.MemoEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl12.ResumeLayout(False)
        Me.GroupControl12.PerformLayout()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        Me.GroupControl7.PerformLayout()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl11.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl10.ResumeLayout(False)
        Me.GroupControl10.PerformLayout()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl15.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl16.ResumeLayout(False)
        Me.GroupControl16.PerformLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl8 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn5 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn4 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn3 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn2 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LawBtn1 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupControl15 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GridControl2 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupControl16 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl11 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents MemoEdit2 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl12 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkRevCommand As System.Windows.Forms.CheckBox
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupControl13 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox

End Class
