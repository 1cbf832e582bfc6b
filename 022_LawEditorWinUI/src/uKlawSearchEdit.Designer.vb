Partial Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uKlawSearchEdit))
        Me.TxtLwTitle = New DevExpress.XtraEditors.TextEdit()
        Me.CboLwType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LblSiHangDate = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.LblGongPoDate = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LblGongPoNumber = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LblLwType = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LblLwTitle = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.btnSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnLwWrite = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.RdoRevType = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.GrdLwList = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.TxtLwTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboLwType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.RdoRevType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.GrdLwList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtLwTitle
        '
        Me.TxtLwTitle.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.TxtLwTitle.Location = New System.Drawing.Point(131, 3)
        Me.TxtLwTitle.Name = "TxtLwTitle"
        Me.TxtLwTitle.Properties.Appearance.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLwTitle.Properties.AutoHeight = False
        Me.TxtLwTitle.Size = New System.Drawing.Size(505, 28)
        Me.TxtLwTitle.TabIndex = 26
        '
        'CboLwType
        '
        Me.CboLwType.Location = New System.Drawing.Point(6, 3)
        Me.CboLwType.Name = "CboLwType"
        Me.CboLwType.Properties.Appearance.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboLwType.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.CboLwType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines), "", -1, True, True, False, CType(2, DevExpress.XtraEditors.ImageLocation), Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.CboLwType.Properties.DropDownRows = 20
        Me.CboLwType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.CboLwType.Size = New System.Drawing.Size(118, 28)
        Me.CboLwType.TabIndex = 25
        '
        'LblSiHangDate
        '
        Me.LblSiHangDate.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.LblSiHangDate.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LblSiHangDate.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LblSiHangDate.Location = New System.Drawing.Point(581, 64)
        Me.LblSiHangDate.MinimumSize = New System.Drawing.Size(90, 18)
        Me.LblSiHangDate.Name = "LblSiHangDate"
        Me.LblSiHangDate.Size = New System.Drawing.Size(90, 18)
        Me.LblSiHangDate.TabIndex = 14
        '
        'LabelControl15
        '
        Me.LabelControl15.Location = New System.Drawing.Point(523, 67)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl15.TabIndex = 12
        Me.LabelControl15.Text = "시행일자"
        '
        'LblGongPoDate
        '
        Me.LblGongPoDate.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.LblGongPoDate.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LblGongPoDate.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LblGongPoDate.Location = New System.Drawing.Point(407, 64)
        Me.LblGongPoDate.MinimumSize = New System.Drawing.Size(100, 18)
        Me.LblGongPoDate.Name = "LblGongPoDate"
        Me.LblGongPoDate.Size = New System.Drawing.Size(100, 18)
        Me.LblGongPoDate.TabIndex = 11
        '
        'LabelControl13
        '
        Me.LabelControl13.Location = New System.Drawing.Point(348, 67)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl13.TabIndex = 9
        Me.LabelControl13.Text = "공포일자"
        '
        'LblGongPoNumber
        '
        Me.LblGongPoNumber.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.LblGongPoNumber.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LblGongPoNumber.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LblGongPoNumber.Location = New System.Drawing.Point(230, 64)
        Me.LblGongPoNumber.MinimumSize = New System.Drawing.Size(100, 18)
        Me.LblGongPoNumber.Name = "LblGongPoNumber"
        Me.LblGongPoNumber.Size = New System.Drawing.Size(100, 18)
        Me.LblGongPoNumber.TabIndex = 8
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(173, 67)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl7.TabIndex = 6
        Me.LabelControl7.Text = "공포번호"
        '
        'LblLwType
        '
        Me.LblLwType.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.LblLwType.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LblLwType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LblLwType.Location = New System.Drawing.Point(55, 64)
        Me.LblLwType.MinimumSize = New System.Drawing.Size(100, 18)
        Me.LblLwType.Name = "LblLwType"
        Me.LblLwType.Size = New System.Drawing.Size(100, 18)
        Me.LblLwType.TabIndex = 5
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(9, 67)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(20, 14)
        Me.LabelControl8.TabIndex = 3
        Me.LabelControl8.Text = "종류"
        '
        'LblLwTitle
        '
        Me.LblLwTitle.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.LblLwTitle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LblLwTitle.LineColor = System.Drawing.Color.Silver
        Me.LblLwTitle.Location = New System.Drawing.Point(55, 38)
        Me.LblLwTitle.MinimumSize = New System.Drawing.Size(100, 18)
        Me.LblLwTitle.Name = "LblLwTitle"
        Me.LblLwTitle.Size = New System.Drawing.Size(100, 18)
        Me.LblLwTitle.TabIndex = 2
        Me.LblLwTitle.Text = " "
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(9, 41)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(30, 14)
        Me.LabelControl5.TabIndex = 0
        Me.LabelControl5.Text = "법령명"
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.btnSearch)
        Me.GroupControl1.Controls.Add(Me.TxtLwTitle)
        Me.GroupControl1.Controls.Add(Me.CboLwType)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Padding = New System.Windows.Forms.Padding(19, 3, 3, 3)
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(747, 34)
        Me.GroupControl1.TabIndex = 32
        Me.GroupControl1.Text = "GroupControl1"
        '
        'btnSearch
        '
        Me.btnSearch.BackgroundImage = CType(resources.GetObject("btnSearch.BackgroundImage"), System.Drawing.Image)
        Me.btnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSearch.FlatAppearance.BorderSize = 0
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSearch.Location = New System.Drawing.Point(640, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(45, 24)
        Me.btnSearch.TabIndex = 32
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.GroupBox1)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl2.Location = New System.Drawing.Point(0, 355)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Padding = New System.Windows.Forms.Padding(0, 8, 0, 5)
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(747, 48)
        Me.GroupControl2.TabIndex = 33
        Me.GroupControl2.Text = "GroupControl2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnLwWrite)
        Me.GroupBox1.Location = New System.Drawing.Point(8, -3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(672, 46)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        '
        'BtnLwWrite
        '
        Me.BtnLwWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLwWrite.AutoSize = True
        Me.BtnLwWrite.BackgroundImage = CType(resources.GetObject("BtnLwWrite.BackgroundImage"), System.Drawing.Image)
        Me.BtnLwWrite.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLwWrite.FlatAppearance.BorderSize = 0
        Me.BtnLwWrite.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLwWrite.Location = New System.Drawing.Point(572, 15)
        Me.BtnLwWrite.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnLwWrite.Name = "BtnLwWrite"
        Me.BtnLwWrite.Size = New System.Drawing.Size(85, 25)
        Me.BtnLwWrite.TabIndex = 31
        Me.BtnLwWrite.Text = "법령안 작성"
        Me.BtnLwWrite.UseVisualStyleBackColor = True
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl3.Controls.Add(Me.LblSiHangDate)
        Me.GroupControl3.Controls.Add(Me.GroupControl4)
        Me.GroupControl3.Controls.Add(Me.LabelControl5)
        Me.GroupControl3.Controls.Add(Me.LabelControl7)
        Me.GroupControl3.Controls.Add(Me.LabelControl15)
        Me.GroupControl3.Controls.Add(Me.LblGongPoNumber)
        Me.GroupControl3.Controls.Add(Me.LblLwTitle)
        Me.GroupControl3.Controls.Add(Me.LblLwType)
        Me.GroupControl3.Controls.Add(Me.LblGongPoDate)
        Me.GroupControl3.Controls.Add(Me.LabelControl13)
        Me.GroupControl3.Controls.Add(Me.LabelControl8)
        Me.GroupControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl3.Location = New System.Drawing.Point(0, 205)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.ShowCaption = False
        Me.GroupControl3.Size = New System.Drawing.Size(747, 96)
        Me.GroupControl3.TabIndex = 39
        Me.GroupControl3.Text = "GroupControl3"
        '
        'GroupControl4
        '
        Me.GroupControl4.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl4.Appearance.Options.UseBackColor = True
        Me.GroupControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl4.Controls.Add(Me.PictureBox2)
        Me.GroupControl4.Controls.Add(Me.LabelControl1)
        Me.GroupControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl4.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.ShowCaption = False
        Me.GroupControl4.Size = New System.Drawing.Size(747, 26)
        Me.GroupControl4.TabIndex = 35
        Me.GroupControl4.Text = "GroupControl4"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(80, 11)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(600, 3)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl1.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(61, 13)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "법령 구분"
        '
        'GroupControl5
        '
        Me.GroupControl5.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl5.Appearance.Options.UseBackColor = True
        Me.GroupControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl5.Controls.Add(Me.RdoRevType)
        Me.GroupControl5.Controls.Add(Me.GroupControl6)
        Me.GroupControl5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl5.Location = New System.Drawing.Point(0, 301)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.ShowCaption = False
        Me.GroupControl5.Size = New System.Drawing.Size(747, 54)
        Me.GroupControl5.TabIndex = 40
        Me.GroupControl5.Text = "GroupControl5"
        '
        'RdoRevType
        '
        Me.RdoRevType.Location = New System.Drawing.Point(6, 26)
        Me.RdoRevType.Name = "RdoRevType"
        Me.RdoRevType.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.RdoRevType.Properties.Appearance.Options.UseBackColor = True
        Me.RdoRevType.Properties.Appearance.Options.UseFont = True
        Me.RdoRevType.Properties.Appearance.Options.UseTextOptions = True
        Me.RdoRevType.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.RdoRevType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RdoRevType.Properties.AppearanceFocused.Options.UseFont = True
        Me.RdoRevType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RdoRevType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RdoRevType.Properties.Columns = 4
        Me.RdoRevType.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "일부개정"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "전부개정"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "폐지"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "(폐지) 제정")})
        Me.RdoRevType.Properties.LookAndFeel.SkinName = "Lilian"
        Me.RdoRevType.Size = New System.Drawing.Size(736, 25)
        Me.RdoRevType.TabIndex = 38
        '
        'GroupControl6
        '
        Me.GroupControl6.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.GroupControl6.Appearance.Options.UseBackColor = True
        Me.GroupControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl6.Controls.Add(Me.PictureBox1)
        Me.GroupControl6.Controls.Add(Me.LabelControl2)
        Me.GroupControl6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl6.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.ShowCaption = False
        Me.GroupControl6.Size = New System.Drawing.Size(747, 26)
        Me.GroupControl6.TabIndex = 35
        Me.GroupControl6.Text = "GroupControl6"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(97, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(580, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl2.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(75, 13)
        Me.LabelControl2.TabIndex = 15
        Me.LabelControl2.Text = "제개정 구분"
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.pnlGrid)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 34)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(19, 5, 5, 5)
        Me.PanelControl1.Size = New System.Drawing.Size(747, 171)
        Me.PanelControl1.TabIndex = 34
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.GrdLwList)
        Me.pnlGrid.Location = New System.Drawing.Point(7, 4)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(730, 161)
        Me.pnlGrid.TabIndex = 0
        '
        'GrdLwList
        '
        Me.GrdLwList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdLwList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GrdLwList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.GrdLwList.Location = New System.Drawing.Point(0, 0)
        Me.GrdLwList.LookAndFeel.SkinName = "Blue"
        Me.GrdLwList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GrdLwList.MainView = Me.GridView2
        Me.GrdLwList.Name = "GrdLwList"
        Me.GrdLwList.Size = New System.Drawing.Size(730, 161)
        Me.GrdLwList.TabIndex = 43
        Me.GrdLwList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GridView2.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn9, Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8})
        Me.GridView2.GridControl = Me.GrdLwList
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'GridColumn9
        '
        Me.GridColumn9.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn9.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn9.Caption = "번호"
        Me.GridColumn9.FieldName = "Cnt"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.OptionsColumn.ReadOnly = True
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 0
        Me.GridColumn9.Width = 38
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.Caption = "상태"
        Me.GridColumn1.FieldName = "State"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 45
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn2.FieldName = "LawName"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 2
        Me.GridColumn2.Width = 250
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "종류"
        Me.GridColumn3.FieldName = "Type"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 3
        Me.GridColumn3.Width = 77
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn4.FieldName = "NumberOfPromulgation"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.OptionsColumn.ReadOnly = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 4
        Me.GridColumn4.Width = 68
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn5.FieldName = "DateOfPromulgation"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.OptionsColumn.ReadOnly = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 5
        Me.GridColumn5.Width = 77
        '
        'GridColumn6
        '
        Me.GridColumn6.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn6.Caption = "시행일자"
        Me.GridColumn6.FieldName = "EnforcementDate"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.OptionsColumn.ReadOnly = True
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 6
        Me.GridColumn6.Width = 77
        '
        'GridColumn7
        '
        Me.GridColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn7.Caption = "법령ID"
        Me.GridColumn7.FieldName = "LawId"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.OptionsColumn.ReadOnly = True
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 7
        Me.GridColumn7.Width = 21
        '
        'GridColumn8
        '
        Me.GridColumn8.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn8.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn8.Caption = "공포번호b"
        Me.GridColumn8.FieldName = "NumberOfPromulOriginal"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.OptionsColumn.ReadOnly = True
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 8
        Me.GridColumn8.Width = 56
        '
        'uKlawSearchEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GroupControl5)
        Me.Controls.Add(Me.GroupControl3)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.GroupControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uKlawSearchEdit"
        Me.Size = New System.Drawing.Size(747, 403)
        CType(Me.TxtLwTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboLwType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        CType(Me.RdoRevType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl6.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.GrdLwList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RdoRevType As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents GrdLwList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btnSearch As FrameWork.Com.LawBtn
    Friend WithEvents BtnLwWrite As FrameWork.Com.LawBtn
    Friend WithEvents LblLwTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblLwType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CboLwType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblGongPoDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblGongPoNumber As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblSiHangDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtLwTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
End Class
