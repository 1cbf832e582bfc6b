<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uLoadPcEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl에서 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uLoadPcEdit))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFileName = New DevExpress.XtraEditors.TextEdit()
        Me.GroupFileName = New DevExpress.XtraEditors.GroupControl()
        Me.btn_findLawFile = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupLawName = New DevExpress.XtraEditors.GroupControl()
        Me.TxtLawName = New DevExpress.XtraEditors.TextEdit()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioGroup2 = New DevExpress.XtraEditors.RadioGroup()
        Me.RadioGroup3 = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupNewLaw = New DevExpress.XtraEditors.GroupControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnLwWrite = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.TxtLwTitle = New DevExpress.XtraEditors.TextEdit()
        Me.grd_fmAttList = New DevExpress.XtraGrid.GridControl()
        Me.gv_fmAttList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.FM_hwpData = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.grd_atAttList = New DevExpress.XtraGrid.GridControl()
        Me.gv_atAttList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.AT_hwpData = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GroupArrAdd = New DevExpress.XtraEditors.PanelControl()
        Me.btn_addFM = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.bttn_addAT = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GroupLawTopType = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupLawType = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupETCType = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupLawRevType = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupFileName.SuspendLayout()
        CType(Me.GroupLawName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLawName.SuspendLayout()
        CType(Me.TxtLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupNewLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupNewLaw.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.TxtLwTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_fmAttList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_fmAttList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_atAttList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_atAttList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupArrAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupArrAdd.SuspendLayout()
        CType(Me.GroupLawTopType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLawTopType.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupLawType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLawType.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupETCType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupETCType.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupLawRevType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLawRevType.SuspendLayout()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Location = New System.Drawing.Point(15, 26)
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Appearance.Options.UseFont = True
        Me.RadioGroup1.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RadioGroup1.Properties.AppearanceFocused.Options.UseFont = True
        Me.RadioGroup1.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RadioGroup1.Properties.Columns = 4
        Me.RadioGroup1.Size = New System.Drawing.Size(681, 30)
        Me.RadioGroup1.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 8)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "파일명 : "
        '
        'TxtFileName
        '
        Me.TxtFileName.Location = New System.Drawing.Point(72, 2)
        Me.TxtFileName.Name = "TxtFileName"
        Me.TxtFileName.Properties.Appearance.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtFileName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtFileName.Properties.AutoHeight = False
        Me.TxtFileName.Size = New System.Drawing.Size(567, 24)
        Me.TxtFileName.TabIndex = 29
        '
        'GroupFileName
        '
        Me.GroupFileName.Appearance.Options.UseFont = True
        Me.GroupFileName.AppearanceCaption.Options.UseFont = True
        Me.GroupFileName.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupFileName.Controls.Add(Me.btn_findLawFile)
        Me.GroupFileName.Controls.Add(Me.TxtFileName)
        Me.GroupFileName.Controls.Add(Me.Label2)
        Me.GroupFileName.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupFileName.Location = New System.Drawing.Point(0, 0)
        Me.GroupFileName.Name = "GroupFileName"
        Me.GroupFileName.ShowCaption = False
        Me.GroupFileName.Size = New System.Drawing.Size(696, 29)
        Me.GroupFileName.TabIndex = 4
        Me.GroupFileName.Text = "GroupControl4"
        '
        'btn_findLawFile
        '
        Me.btn_findLawFile.BackgroundImage = CType(resources.GetObject("btn_findLawFile.BackgroundImage"), System.Drawing.Image)
        Me.btn_findLawFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_findLawFile.FlatAppearance.BorderSize = 0
        Me.btn_findLawFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_findLawFile.Location = New System.Drawing.Point(641, 2)
        Me.btn_findLawFile.Name = "btn_findLawFile"
        Me.btn_findLawFile.Size = New System.Drawing.Size(50, 24)
        Me.btn_findLawFile.TabIndex = 31
        Me.btn_findLawFile.UseVisualStyleBackColor = False
        '
        'GroupLawName
        '
        Me.GroupLawName.Appearance.Options.UseFont = True
        Me.GroupLawName.AppearanceCaption.Options.UseFont = True
        Me.GroupLawName.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupLawName.Controls.Add(Me.TxtLawName)
        Me.GroupLawName.Controls.Add(Me.Label3)
        Me.GroupLawName.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupLawName.Location = New System.Drawing.Point(0, 29)
        Me.GroupLawName.Name = "GroupLawName"
        Me.GroupLawName.ShowCaption = False
        Me.GroupLawName.Size = New System.Drawing.Size(696, 27)
        Me.GroupLawName.TabIndex = 31
        Me.GroupLawName.Text = "GroupControl5"
        '
        'TxtLawName
        '
        Me.TxtLawName.Location = New System.Drawing.Point(72, 1)
        Me.TxtLawName.Name = "TxtLawName"
        Me.TxtLawName.Properties.Appearance.Options.UseFont = True
        Me.TxtLawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLawName.Properties.AutoHeight = False
        Me.TxtLawName.Size = New System.Drawing.Size(567, 23)
        Me.TxtLawName.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "법령명 : "
        '
        'RadioGroup2
        '
        Me.RadioGroup2.Location = New System.Drawing.Point(15, 26)
        Me.RadioGroup2.Name = "RadioGroup2"
        Me.RadioGroup2.Properties.Appearance.Options.UseFont = True
        Me.RadioGroup2.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RadioGroup2.Properties.AppearanceFocused.Options.UseFont = True
        Me.RadioGroup2.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RadioGroup2.Properties.Columns = 4
        Me.RadioGroup2.Size = New System.Drawing.Size(679, 58)
        Me.RadioGroup2.TabIndex = 10
        '
        'RadioGroup3
        '
        Me.RadioGroup3.Location = New System.Drawing.Point(15, 26)
        Me.RadioGroup3.Name = "RadioGroup3"
        Me.RadioGroup3.Properties.Appearance.Options.UseFont = True
        Me.RadioGroup3.Properties.AppearanceDisabled.Options.UseFont = True
        Me.RadioGroup3.Properties.AppearanceFocused.Options.UseFont = True
        Me.RadioGroup3.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.RadioGroup3.Properties.Columns = 5
        Me.RadioGroup3.Size = New System.Drawing.Size(681, 30)
        Me.RadioGroup3.TabIndex = 10
        '
        'GroupNewLaw
        '
        Me.GroupNewLaw.Appearance.Options.UseFont = True
        Me.GroupNewLaw.AppearanceCaption.Options.UseFont = True
        Me.GroupNewLaw.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupNewLaw.Controls.Add(Me.GroupBox1)
        Me.GroupNewLaw.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupNewLaw.Location = New System.Drawing.Point(0, 485)
        Me.GroupNewLaw.Name = "GroupNewLaw"
        Me.GroupNewLaw.Padding = New System.Windows.Forms.Padding(0, 8, 0, 5)
        Me.GroupNewLaw.ShowCaption = False
        Me.GroupNewLaw.Size = New System.Drawing.Size(696, 52)
        Me.GroupNewLaw.TabIndex = 32
        Me.GroupNewLaw.Text = "GroupControl6"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnLwWrite)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(677, 47)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'BtnLwWrite
        '
        Me.BtnLwWrite.AutoSize = True
        Me.BtnLwWrite.BackgroundImage = CType(resources.GetObject("BtnLwWrite.BackgroundImage"), System.Drawing.Image)
        Me.BtnLwWrite.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLwWrite.FlatAppearance.BorderSize = 0
        Me.BtnLwWrite.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLwWrite.Location = New System.Drawing.Point(585, 14)
        Me.BtnLwWrite.Name = "BtnLwWrite"
        Me.BtnLwWrite.Size = New System.Drawing.Size(85, 25)
        Me.BtnLwWrite.TabIndex = 32
        Me.BtnLwWrite.Text = "법령안 작성"
        Me.BtnLwWrite.UseVisualStyleBackColor = True
        '
        'TxtLwTitle
        '
        Me.TxtLwTitle.Location = New System.Drawing.Point(15, 26)
        Me.TxtLwTitle.Name = "TxtLwTitle"
        Me.TxtLwTitle.Properties.Appearance.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLwTitle.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLwTitle.Size = New System.Drawing.Size(681, 21)
        Me.TxtLwTitle.TabIndex = 27
        '
        'grd_fmAttList
        '
        GridLevelNode1.RelationName = "Level1"
        Me.grd_fmAttList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.grd_fmAttList.Location = New System.Drawing.Point(360, 1)
        Me.grd_fmAttList.LookAndFeel.SkinName = "Blue"
        Me.grd_fmAttList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.grd_fmAttList.MainView = Me.gv_fmAttList
        Me.grd_fmAttList.Name = "grd_fmAttList"
        Me.grd_fmAttList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit2})
        Me.grd_fmAttList.Size = New System.Drawing.Size(333, 149)
        Me.grd_fmAttList.TabIndex = 35
        Me.grd_fmAttList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_fmAttList})
        '
        'gv_fmAttList
        '
        Me.gv_fmAttList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn4, Me.GridColumn2, Me.GridColumn6, Me.FM_hwpData})
        Me.gv_fmAttList.GridControl = Me.grd_fmAttList
        Me.gv_fmAttList.Name = "gv_fmAttList"
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "항목"
        Me.GridColumn4.FieldName = "Val1"
        Me.GridColumn4.MinWidth = 60
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 70
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "서식 제목"
        Me.GridColumn2.FieldName = "Val2"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 209
        '
        'GridColumn6
        '
        Me.GridColumn6.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn6.Caption = "삭제"
        Me.GridColumn6.ColumnEdit = Me.RepositoryItemHyperLinkEdit2
        Me.GridColumn6.FieldName = "Val4"
        Me.GridColumn6.MinWidth = 40
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 2
        Me.GridColumn6.Width = 40
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        '
        'FM_hwpData
        '
        Me.FM_hwpData.Caption = "FM_hwpData"
        Me.FM_hwpData.Name = "FM_hwpData"
        '
        'grd_atAttList
        '
        Me.grd_atAttList.Location = New System.Drawing.Point(15, 1)
        Me.grd_atAttList.LookAndFeel.SkinName = "Blue"
        Me.grd_atAttList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.grd_atAttList.MainView = Me.gv_atAttList
        Me.grd_atAttList.Name = "grd_atAttList"
        Me.grd_atAttList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit1})
        Me.grd_atAttList.Size = New System.Drawing.Size(337, 149)
        Me.grd_atAttList.TabIndex = 34
        Me.grd_atAttList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_atAttList})
        '
        'gv_atAttList
        '
        Me.gv_atAttList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn3, Me.GridColumn1, Me.GridColumn5, Me.AT_hwpData})
        Me.gv_atAttList.GridControl = Me.grd_atAttList
        Me.gv_atAttList.Name = "gv_atAttList"
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "항목"
        Me.GridColumn3.FieldName = "Val1"
        Me.GridColumn3.MinWidth = 60
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 70
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "별표 제목"
        Me.GridColumn1.FieldName = "Val2"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 209
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn5.Caption = "삭제"
        Me.GridColumn5.ColumnEdit = Me.RepositoryItemHyperLinkEdit1
        Me.GridColumn5.FieldName = "Val4"
        Me.GridColumn5.MinWidth = 40
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 40
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'AT_hwpData
        '
        Me.AT_hwpData.Caption = "AT_hwpData"
        Me.AT_hwpData.Name = "AT_hwpData"
        '
        'GroupArrAdd
        '
        Me.GroupArrAdd.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupArrAdd.Controls.Add(Me.btn_addFM)
        Me.GroupArrAdd.Controls.Add(Me.bttn_addAT)
        Me.GroupArrAdd.Controls.Add(Me.grd_fmAttList)
        Me.GroupArrAdd.Controls.Add(Me.grd_atAttList)
        Me.GroupArrAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupArrAdd.Location = New System.Drawing.Point(0, 56)
        Me.GroupArrAdd.Name = "GroupArrAdd"
        Me.GroupArrAdd.Size = New System.Drawing.Size(696, 187)
        Me.GroupArrAdd.TabIndex = 35
        '
        'btn_addFM
        '
        Me.btn_addFM.AutoSize = True
        Me.btn_addFM.BackgroundImage = CType(resources.GetObject("btn_addFM.BackgroundImage"), System.Drawing.Image)
        Me.btn_addFM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_addFM.FlatAppearance.BorderSize = 0
        Me.btn_addFM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_addFM.Location = New System.Drawing.Point(624, 156)
        Me.btn_addFM.Name = "btn_addFM"
        Me.btn_addFM.Size = New System.Drawing.Size(67, 25)
        Me.btn_addFM.TabIndex = 37
        Me.btn_addFM.Text = "서식추가"
        Me.btn_addFM.UseVisualStyleBackColor = True
        '
        'bttn_addAT
        '
        Me.bttn_addAT.AutoSize = True
        Me.bttn_addAT.BackgroundImage = CType(resources.GetObject("bttn_addAT.BackgroundImage"), System.Drawing.Image)
        Me.bttn_addAT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttn_addAT.FlatAppearance.BorderSize = 0
        Me.bttn_addAT.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttn_addAT.Location = New System.Drawing.Point(284, 156)
        Me.bttn_addAT.Name = "bttn_addAT"
        Me.bttn_addAT.Size = New System.Drawing.Size(67, 25)
        Me.bttn_addAT.TabIndex = 36
        Me.bttn_addAT.Text = "별표추가"
        Me.bttn_addAT.UseVisualStyleBackColor = True
        '
        'GroupLawTopType
        '
        Me.GroupLawTopType.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupLawTopType.Appearance.Options.UseBackColor = True
        Me.GroupLawTopType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupLawTopType.Controls.Add(Me.RadioGroup1)
        Me.GroupLawTopType.Controls.Add(Me.GroupControl3)
        Me.GroupLawTopType.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupLawTopType.Location = New System.Drawing.Point(0, 243)
        Me.GroupLawTopType.Name = "GroupLawTopType"
        Me.GroupLawTopType.ShowCaption = False
        Me.GroupLawTopType.Size = New System.Drawing.Size(696, 56)
        Me.GroupLawTopType.TabIndex = 40
        Me.GroupLawTopType.Text = "GroupControl1"
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl3.Controls.Add(Me.PictureBox2)
        Me.GroupControl3.Controls.Add(Me.LabelControl1)
        Me.GroupControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl3.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.ShowCaption = False
        Me.GroupControl3.Size = New System.Drawing.Size(696, 26)
        Me.GroupControl3.TabIndex = 35
        Me.GroupControl3.Text = "GroupControl3"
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
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(60, 14)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "법령구분"
        '
        'GroupLawType
        '
        Me.GroupLawType.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupLawType.Appearance.Options.UseBackColor = True
        Me.GroupLawType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupLawType.Controls.Add(Me.RadioGroup2)
        Me.GroupLawType.Controls.Add(Me.GroupControl2)
        Me.GroupLawType.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupLawType.Location = New System.Drawing.Point(0, 299)
        Me.GroupLawType.Name = "GroupLawType"
        Me.GroupLawType.ShowCaption = False
        Me.GroupLawType.Size = New System.Drawing.Size(696, 84)
        Me.GroupLawType.TabIndex = 36
        Me.GroupLawType.Text = "GroupControl1"
        '
        'GroupControl2
        '
        Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl2.Appearance.Options.UseBackColor = True
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.PictureBox1)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl2.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.ShowCaption = False
        Me.GroupControl2.Size = New System.Drawing.Size(696, 26)
        Me.GroupControl2.TabIndex = 35
        Me.GroupControl2.Text = "GroupControl2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(80, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(600, 3)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl2.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(60, 14)
        Me.LabelControl2.TabIndex = 15
        Me.LabelControl2.Text = "법령종류"
        '
        'GroupETCType
        '
        Me.GroupETCType.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupETCType.Appearance.Options.UseBackColor = True
        Me.GroupETCType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupETCType.Controls.Add(Me.TxtLwTitle)
        Me.GroupETCType.Controls.Add(Me.GroupControl4)
        Me.GroupETCType.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupETCType.Location = New System.Drawing.Point(0, 383)
        Me.GroupETCType.Name = "GroupETCType"
        Me.GroupETCType.ShowCaption = False
        Me.GroupETCType.Size = New System.Drawing.Size(696, 46)
        Me.GroupETCType.TabIndex = 41
        Me.GroupETCType.Text = "GroupControl1"
        '
        'GroupControl4
        '
        Me.GroupControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl4.Appearance.Options.UseBackColor = True
        Me.GroupControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl4.Controls.Add(Me.PictureBox3)
        Me.GroupControl4.Controls.Add(Me.LabelControl3)
        Me.GroupControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl4.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.ShowCaption = False
        Me.GroupControl4.Size = New System.Drawing.Size(696, 26)
        Me.GroupControl4.TabIndex = 35
        Me.GroupControl4.Text = "GroupControl4"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(148, 11)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(530, 3)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl3.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(132, 14)
        Me.LabelControl3.TabIndex = 15
        Me.LabelControl3.Text = "기타 법령종류 입력"
        '
        'GroupLawRevType
        '
        Me.GroupLawRevType.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupLawRevType.Appearance.Options.UseBackColor = True
        Me.GroupLawRevType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupLawRevType.Controls.Add(Me.RadioGroup3)
        Me.GroupLawRevType.Controls.Add(Me.GroupControl5)
        Me.GroupLawRevType.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupLawRevType.Location = New System.Drawing.Point(0, 429)
        Me.GroupLawRevType.Name = "GroupLawRevType"
        Me.GroupLawRevType.ShowCaption = False
        Me.GroupLawRevType.Size = New System.Drawing.Size(696, 56)
        Me.GroupLawRevType.TabIndex = 42
        Me.GroupLawRevType.Text = "GroupControl1"
        '
        'GroupControl5
        '
        Me.GroupControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupControl5.Appearance.Options.UseBackColor = True
        Me.GroupControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl5.Controls.Add(Me.PictureBox4)
        Me.GroupControl5.Controls.Add(Me.LabelControl4)
        Me.GroupControl5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl5.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.ShowCaption = False
        Me.GroupControl5.Size = New System.Drawing.Size(696, 26)
        Me.GroupControl5.TabIndex = 35
        Me.GroupControl5.Text = "GroupControl5"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(97, 11)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(580, 3)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 16
        Me.PictureBox4.TabStop = False
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl4.Location = New System.Drawing.Point(9, 7)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(81, 14)
        Me.LabelControl4.TabIndex = 15
        Me.LabelControl4.Text = "제개정 구분"
        '
        'uLoadPcEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.Controls.Add(Me.GroupNewLaw)
        Me.Controls.Add(Me.GroupLawRevType)
        Me.Controls.Add(Me.GroupETCType)
        Me.Controls.Add(Me.GroupLawType)
        Me.Controls.Add(Me.GroupLawTopType)
        Me.Controls.Add(Me.GroupArrAdd)
        Me.Controls.Add(Me.GroupLawName)
        Me.Controls.Add(Me.GroupFileName)
        Me.Name = "uLoadPcEdit"
        Me.Size = New System.Drawing.Size(696, 538)
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFileName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupFileName.ResumeLayout(False)
        Me.GroupFileName.PerformLayout()
        CType(Me.GroupLawName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLawName.ResumeLayout(False)
        Me.GroupLawName.PerformLayout()
        CType(Me.TxtLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupNewLaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupNewLaw.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TxtLwTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_fmAttList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_fmAttList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_atAttList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_atAttList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupArrAdd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupArrAdd.ResumeLayout(False)
        Me.GroupArrAdd.PerformLayout()
        CType(Me.GroupLawTopType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLawTopType.ResumeLayout(False)
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupLawType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLawType.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupETCType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupETCType.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupLawRevType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLawRevType.ResumeLayout(False)
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        Me.GroupControl5.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFileName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupFileName As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupLawName As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxtLawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioGroup2 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RadioGroup3 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents GroupNewLaw As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxtLwTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grd_fmAttList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_fmAttList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grd_atAttList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_atAttList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupArrAdd As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents btn_findLawFile As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupLawTopType As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupLawType As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupETCType As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupLawRevType As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btn_addFM As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents bttn_addAT As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnLwWrite As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents FM_hwpData As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AT_hwpData As DevExpress.XtraGrid.Columns.GridColumn
End Class
