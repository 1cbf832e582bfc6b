Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        '
        'btnProcessPG
        '
        Me.btnProcessPG.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcessPG.Appearance.Options.UseBackColor = True
        Me.btnProcessPG.Appearance.Options.UseFont = True
        Me.btnProcessPG.Appearance.Options.UseTextOptions = True
        Me.btnProcessPG.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnProcessPG.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnProcessPG.ImageIndex = 62
        Me.btnProcessPG.ImageList = Me.Img24
        Me.btnProcessPG.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnProcessPG.Location = New System.Drawing.Point(110, 0)
        Me.btnProcessPG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnProcessPG.Name = "btnProcessPG"
        Me.btnProcessPG.Size = New System.Drawing.Size(55, 50)
        Me.btnProcessPG.TabIndex = 38
        Me.btnProcessPG.Text = "업데이트"
        '
        'btnProcessPGAll
        '
        Me.btnProcessPGAll.AllowFocus = False
        Me.btnProcessPGAll.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnProcessPGAll.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnProcessPGAll.Appearance.Options.UseBackColor = True
        Me.btnProcessPGAll.Appearance.Options.UseFont = True
        Me.btnProcessPGAll.Appearance.Options.UseTextOptions = True
        Me.btnProcessPGAll.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnProcessPGAll.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnProcessPGAll.ImageIndex = 64
        Me.btnProcessPGAll.ImageList = Me.Img24
        Me.btnProcessPGAll.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnProcessPGAll.Location = New System.Drawing.Point(165, 0)
        Me.btnProcessPGAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnProcessPGAll.Name = "btnProcessPGAll"
        Me.btnProcessPGAll.Size = New System.Drawing.Size(55, 50)
        Me.btnProcessPGAll.TabIndex = 50
        Me.btnProcessPGAll.Text = "일괄실행"
        '
        'MenuGroupControl1
        '
        Me.MenuGroupControl1.Appearance.Options.UseFont = True
        Me.MenuGroupControl1.AppearanceCaption.Options.UseFont = True
        Me.MenuGroupControl1.AppearanceCaption.Options.UseTextOptions = True
        Me.MenuGroupControl1.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MenuGroupControl1.AutoSize = True
        Me.MenuGroupControl1.BaseOrder = 15
        Me.MenuGroupControl1.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.MenuGroupControl1.Controls.Add(Me.btnInfolink)
        Me.MenuGroupControl1.Controls.Add(Me.LabelControl11)
        Me.MenuGroupControl1.Controls.Add(Me.FlowLayoutPanel32)
        Me.MenuGroupControl1.Controls.Add(Me.btnInfoModifiedLaw)
        Me.MenuGroupControl1.Controls.Add(Me.btnInfolinkDel)
        Me.MenuGroupControl1.Controls.Add(Me.btnInfoANC)
        Me.MenuGroupControl1.Controls.Add(Me.btnInfolinkInsert)
        Me.MenuGroupControl1.Controls.Add(Me.btnInfoHistory)
        Me.MenuGroupControl1.GroupType = MenuGroupControl.MenuGroupType.ComMon
        Me.MenuGroupControl1.IsFix = False
        Me.MenuGroupControl1.Location = New System.Drawing.Point(220, 0)
        Me.MenuGroupControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MenuGroupControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.MenuGroupControl1.Name = "MenuGroupControl1"
        Me.MenuGroupControl1.ShowCaption = False
        Me.MenuGroupControl1.Size = New System.Drawing.Size(252, 55)
        Me.MenuGroupControl1.TabIndex = 48
        Me.MenuGroupControl1.Text = "법령파일작성"
        Me.MenuGroupControl1.UseGrd = True
        '
        'btnInfolink
        '
        Me.btnInfolink.AllowFocus = False
        Me.btnInfolink.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfolink.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfolink.Appearance.Options.UseBackColor = True
        Me.btnInfolink.Appearance.Options.UseFont = True
        Me.btnInfolink.Appearance.Options.UseTextOptions = True
        Me.btnInfolink.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnInfolink.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfolink.ImageIndex = 99
        Me.btnInfolink.ImageList = Me.Img16
        Me.btnInfolink.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnInfolink.Location = New System.Drawing.Point(94, 6)
        Me.btnInfolink.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfolink.Name = "btnInfolink"
        Me.btnInfolink.Size = New System.Drawing.Size(99, 18)
        Me.btnInfolink.TabIndex = 35
        Me.btnInfolink.Text = "연결정보관리"
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl11.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl11.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl11.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl11.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl11.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl11.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl11.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl11.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(5, 51)
        Me.LabelControl11.TabIndex = 37
        Me.LabelControl11.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel32
        '
        Me.FlowLayoutPanel32.AutoSize = True
        Me.FlowLayoutPanel32.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel32.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel32.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel32.Name = "FlowLayoutPanel32"
        Me.FlowLayoutPanel32.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel32.TabIndex = 30
        '
        'btnInfoModifiedLaw
        '
        Me.btnInfoModifiedLaw.AllowFocus = False
        Me.btnInfoModifiedLaw.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfoModifiedLaw.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfoModifiedLaw.Appearance.Options.UseBackColor = True
        Me.btnInfoModifiedLaw.Appearance.Options.UseFont = True
        Me.btnInfoModifiedLaw.Appearance.Options.UseTextOptions = True
        Me.btnInfoModifiedLaw.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnInfoModifiedLaw.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfoModifiedLaw.ImageIndex = 66
        Me.btnInfoModifiedLaw.ImageList = Me.Img24
        Me.btnInfoModifiedLaw.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnInfoModifiedLaw.Location = New System.Drawing.Point(193, 1)
        Me.btnInfoModifiedLaw.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfoModifiedLaw.Name = "btnInfoModifiedLaw"
        Me.btnInfoModifiedLaw.Size = New System.Drawing.Size(55, 50)
        Me.btnInfoModifiedLaw.TabIndex = 31
        Me.btnInfoModifiedLaw.Text = "조문이력"
        '
        'btnInfolinkDel
        '
        Me.btnInfolinkDel.AllowFocus = False
        Me.btnInfolinkDel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfolinkDel.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfolinkDel.Appearance.Options.UseBackColor = True
        Me.btnInfolinkDel.Appearance.Options.UseFont = True
        Me.btnInfolinkDel.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfolinkDel.ImageIndex = 101
        Me.btnInfolinkDel.ImageList = Me.Img16
        Me.btnInfolinkDel.Location = New System.Drawing.Point(143, 32)
        Me.btnInfolinkDel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfolinkDel.Name = "btnInfolinkDel"
        Me.btnInfolinkDel.Size = New System.Drawing.Size(48, 18)
        Me.btnInfolinkDel.TabIndex = 34
        Me.btnInfolinkDel.Text = "삭제"
        '
        'btnInfoANC
        '
        Me.btnInfoANC.AllowFocus = False
        Me.btnInfoANC.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfoANC.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfoANC.Appearance.Options.UseBackColor = True
        Me.btnInfoANC.Appearance.Options.UseFont = True
        Me.btnInfoANC.Appearance.Options.UseTextOptions = True
        Me.btnInfoANC.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnInfoANC.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfoANC.ImageIndex = 98
        Me.btnInfoANC.ImageList = Me.Img16
        Me.btnInfoANC.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnInfoANC.Location = New System.Drawing.Point(13, 31)
        Me.btnInfoANC.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfoANC.Name = "btnInfoANC"
        Me.btnInfoANC.Size = New System.Drawing.Size(70, 18)
        Me.btnInfoANC.TabIndex = 31
        Me.btnInfoANC.Text = "담당자"
        '
        'btnInfolinkInsert
        '
        Me.btnInfolinkInsert.AllowFocus = False
        Me.btnInfolinkInsert.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfolinkInsert.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfolinkInsert.Appearance.Options.UseBackColor = True
        Me.btnInfolinkInsert.Appearance.Options.UseFont = True
        Me.btnInfolinkInsert.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfolinkInsert.ImageIndex = 102
        Me.btnInfolinkInsert.ImageList = Me.Img16
        Me.btnInfolinkInsert.Location = New System.Drawing.Point(93, 32)
        Me.btnInfolinkInsert.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfolinkInsert.Name = "btnInfolinkInsert"
        Me.btnInfolinkInsert.Size = New System.Drawing.Size(50, 18)
        Me.btnInfolinkInsert.TabIndex = 31
        Me.btnInfolinkInsert.Text = "추가"
        '
        'btnInfoHistory
        '
        Me.btnInfoHistory.AllowFocus = False
        Me.btnInfoHistory.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnInfoHistory.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnInfoHistory.Appearance.Options.UseBackColor = True
        Me.btnInfoHistory.Appearance.Options.UseFont = True
        Me.btnInfoHistory.Appearance.Options.UseTextOptions = True
        Me.btnInfoHistory.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnInfoHistory.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnInfoHistory.ImageIndex = 100
        Me.btnInfoHistory.ImageList = Me.Img16
        Me.btnInfoHistory.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnInfoHistory.Location = New System.Drawing.Point(13, 6)
        Me.btnInfoHistory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInfoHistory.Name = "btnInfoHistory"
        Me.btnInfoHistory.Size = New System.Drawing.Size(75, 18)
        Me.btnInfoHistory.TabIndex = 34
        Me.btnInfoHistory.Text = "연혁관리"
        '
        'mnuRevisionProcess
        '
        Me.mnuRevisionProcess.Appearance.Options.UseFont = True
        Me.mnuRevisionProcess.AppearanceCaption.Options.UseFont = True
        Me.mnuRevisionProcess.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuRevisionProcess.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuRevisionProcess.AutoSize = True
        Me.mnuRevisionProcess.BaseOrder = 12
        Me.mnuRevisionProcess.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuRevisionProcess.Controls.Add(Me.LabelControl5)
        Me.mnuRevisionProcess.Controls.Add(Me.FlowLayoutPanel9)
        Me.mnuRevisionProcess.Controls.Add(Me.FlowLayoutPanel3)
        Me.mnuRevisionProcess.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuRevisionProcess.IsFix = True
        Me.mnuRevisionProcess.Location = New System.Drawing.Point(0, 62)
        Me.mnuRevisionProcess.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuRevisionProcess.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuRevisionProcess.Name = "mnuRevisionProcess"
        Me.mnuRevisionProcess.ShowCaption = False
        Me.mnuRevisionProcess.Size = New System.Drawing.Size(690, 57)
        Me.mnuRevisionProcess.TabIndex = 10
        Me.mnuRevisionProcess.Text = "개정분석 (필수)"
        Me.mnuRevisionProcess.UseGrd = True
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl5.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl5.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(5, 53)
        Me.LabelControl5.TabIndex = 36
        Me.LabelControl5.Text = "실" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "행" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "작" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "성"
        '
        'FlowLayoutPanel9
        '
        Me.FlowLayoutPanel9.AutoSize = True
        Me.FlowLayoutPanel9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel9.Location = New System.Drawing.Point(7, 4)
        Me.FlowLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel9.Name = "FlowLayoutPanel9"
        Me.FlowLayoutPanel9.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel9.TabIndex = 25
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel3.Controls.Add(Me.btnDiffProcess)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnDiffProcessALL)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnUpdatePlanDoc)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnConvertPlanToGov)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnConvertPlanToAssG)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnConvertPlanToAssC)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnConvertPlanToCou)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnAnalyzeAncPG)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnSwitchWorksToPG)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(7, 3)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(679, 50)
        Me.FlowLayoutPanel3.TabIndex = 25
        '
        'btnDiffProcess
        '
        Me.btnDiffProcess.AllowFocus = False
        Me.btnDiffProcess.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDiffProcess.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiffProcess.Appearance.Options.UseBackColor = True
        Me.btnDiffProcess.Appearance.Options.UseFont = True
        Me.btnDiffProcess.Appearance.Options.UseTextOptions = True
        Me.btnDiffProcess.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnDiffProcess.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnDiffProcess.ImageIndex = 34
        Me.btnDiffProcess.ImageList = Me.Img24
        Me.btnDiffProcess.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnDiffProcess.Location = New System.Drawing.Point(0, 0)
        Me.btnDiffProcess.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDiffProcess.Name = "btnDiffProcess"
        Me.btnDiffProcess.Size = New System.Drawing.Size(55, 50)
        Me.btnDiffProcess.TabIndex = 7
        Me.btnDiffProcess.Text = "실행"
        Me.btnDiffProcess.ToolTip = "실행 (Ctrl+F11)"
        '
        'btnDiffProcessALL
        '
        Me.btnDiffProcessALL.AllowFocus = False
        Me.btnDiffProcessALL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDiffProcessALL.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiffProcessALL.Appearance.Options.UseBackColor = True
        Me.btnDiffProcessALL.Appearance.Options.UseFont = True
        Me.btnDiffProcessALL.Appearance.Options.UseTextOptions = True
        Me.btnDiffProcessALL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnDiffProcessALL.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnDiffProcessALL.ImageIndex = 33
        Me.btnDiffProcessALL.ImageList = Me.Img24
        Me.btnDiffProcessALL.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnDiffProcessALL.Location = New System.Drawing.Point(55, 0)
        Me.btnDiffProcessALL.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDiffProcessALL.Name = "btnDiffProcessALL"
        Me.btnDiffProcessALL.Size = New System.Drawing.Size(55, 50)
        Me.btnDiffProcessALL.TabIndex = 42
        Me.btnDiffProcessALL.Text = "전체실행"
        Me.btnDiffProcessALL.ToolTip = "전체실행"
        '
        'btnConvertPlanToGov
        '
        Me.btnConvertPlanToGov.AllowFocus = False
        Me.btnConvertPlanToGov.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnConvertPlanToGov.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertPlanToGov.Appearance.Options.UseBackColor = True
        Me.btnConvertPlanToGov.Appearance.Options.UseFont = True
        Me.btnConvertPlanToGov.Appearance.Options.UseTextOptions = True
        Me.btnConvertPlanToGov.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnConvertPlanToGov.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnConvertPlanToGov.ImageIndex = 91
        Me.btnConvertPlanToGov.ImageList = Me.Img24
        Me.btnConvertPlanToGov.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnConvertPlanToGov.Location = New System.Drawing.Point(176, 0)
        Me.btnConvertPlanToGov.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConvertPlanToGov.Name = "btnConvertPlanToGov"
        Me.btnConvertPlanToGov.Size = New System.Drawing.Size(66, 50)
        Me.btnConvertPlanToGov.TabIndex = 46
        Me.btnConvertPlanToGov.Text = "부처법령안"
        Me.btnConvertPlanToGov.Visible = False
        '
        'btnConvertPlanToAssG
        '
        Me.btnConvertPlanToAssG.AllowFocus = False
        Me.btnConvertPlanToAssG.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnConvertPlanToAssG.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertPlanToAssG.Appearance.Options.UseBackColor = True
        Me.btnConvertPlanToAssG.Appearance.Options.UseFont = True
        Me.btnConvertPlanToAssG.Appearance.Options.UseTextOptions = True
        Me.btnConvertPlanToAssG.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnConvertPlanToAssG.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnConvertPlanToAssG.ImageIndex = 90
        Me.btnConvertPlanToAssG.ImageList = Me.Img24
        Me.btnConvertPlanToAssG.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnConvertPlanToAssG.Location = New System.Drawing.Point(242, 0)
        Me.btnConvertPlanToAssG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConvertPlanToAssG.Name = "btnConvertPlanToAssG"
        Me.btnConvertPlanToAssG.Size = New System.Drawing.Size(95, 50)
        Me.btnConvertPlanToAssG.TabIndex = 48
        Me.btnConvertPlanToAssG.Text = "정부제출법률안"
        Me.btnConvertPlanToAssG.Visible = False
        '
        'btnConvertPlanToAssC
        '
        Me.btnConvertPlanToAssC.AllowFocus = False
        Me.btnConvertPlanToAssC.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnConvertPlanToAssC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertPlanToAssC.Appearance.Options.UseBackColor = True
        Me.btnConvertPlanToAssC.Appearance.Options.UseFont = True
        Me.btnConvertPlanToAssC.Appearance.Options.UseTextOptions = True
        Me.btnConvertPlanToAssC.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnConvertPlanToAssC.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnConvertPlanToAssC.ImageIndex = 90
        Me.btnConvertPlanToAssC.ImageList = Me.Img24
        Me.btnConvertPlanToAssC.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnConvertPlanToAssC.Location = New System.Drawing.Point(337, 0)
        Me.btnConvertPlanToAssC.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConvertPlanToAssC.Name = "btnConvertPlanToAssC"
        Me.btnConvertPlanToAssC.Size = New System.Drawing.Size(100, 50)
        Me.btnConvertPlanToAssC.TabIndex = 45
        Me.btnConvertPlanToAssC.Text = "의원발의법률안"
        Me.btnConvertPlanToAssC.Visible = False
        '
        'btnConvertPlanToCou
        '
        Me.btnConvertPlanToCou.AllowFocus = False
        Me.btnConvertPlanToCou.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnConvertPlanToCou.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertPlanToCou.Appearance.Options.UseBackColor = True
        Me.btnConvertPlanToCou.Appearance.Options.UseFont = True
        Me.btnConvertPlanToCou.Appearance.Options.UseTextOptions = True
        Me.btnConvertPlanToCou.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnConvertPlanToCou.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnConvertPlanToCou.ImageIndex = 89
        Me.btnConvertPlanToCou.ImageList = Me.Img24
        Me.btnConvertPlanToCou.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnConvertPlanToCou.Location = New System.Drawing.Point(437, 0)
        Me.btnConvertPlanToCou.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConvertPlanToCou.Name = "btnConvertPlanToCou"
        Me.btnConvertPlanToCou.Size = New System.Drawing.Size(97, 50)
        Me.btnConvertPlanToCou.TabIndex = 47
        Me.btnConvertPlanToCou.Text = "국무회의공포안"
        Me.btnConvertPlanToCou.Visible = False
        '
        'btnAnalyzeAncPG
        '
        Me.btnAnalyzeAncPG.AllowFocus = False
        Me.btnAnalyzeAncPG.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnAnalyzeAncPG.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnalyzeAncPG.Appearance.Options.UseBackColor = True
        Me.btnAnalyzeAncPG.Appearance.Options.UseFont = True
        Me.btnAnalyzeAncPG.Appearance.Options.UseTextOptions = True
        Me.btnAnalyzeAncPG.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnAnalyzeAncPG.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnAnalyzeAncPG.ImageIndex = 57
        Me.btnAnalyzeAncPG.ImageList = Me.Img24
        Me.btnAnalyzeAncPG.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnAnalyzeAncPG.Location = New System.Drawing.Point(534, 0)
        Me.btnAnalyzeAncPG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAnalyzeAncPG.Name = "btnAnalyzeAncPG"
        Me.btnAnalyzeAncPG.Size = New System.Drawing.Size(66, 50)
        Me.btnAnalyzeAncPG.TabIndex = 44
        Me.btnAnalyzeAncPG.Text = "법령안분해"
        '
        'btnSwitchWorksToPG
        '
        Me.btnSwitchWorksToPG.AllowFocus = False
        Me.btnSwitchWorksToPG.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnSwitchWorksToPG.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSwitchWorksToPG.Appearance.Options.UseBackColor = True
        Me.btnSwitchWorksToPG.Appearance.Options.UseFont = True
        Me.btnSwitchWorksToPG.Appearance.Options.UseTextOptions = True
        Me.btnSwitchWorksToPG.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnSwitchWorksToPG.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnSwitchWorksToPG.ImageIndex = 54
        Me.btnSwitchWorksToPG.ImageList = Me.Img24
        Me.btnSwitchWorksToPG.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnSwitchWorksToPG.Location = New System.Drawing.Point(600, 0)
        Me.btnSwitchWorksToPG.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSwitchWorksToPG.Name = "btnSwitchWorksToPG"
        Me.btnSwitchWorksToPG.Size = New System.Drawing.Size(79, 50)
        Me.btnSwitchWorksToPG.TabIndex = 43
        Me.btnSwitchWorksToPG.Text = "법령업데이트"
        '
        'mnuUpdatePGLawFiles
        '
        Me.mnuUpdatePGLawFiles.Appearance.Options.UseFont = True
        Me.mnuUpdatePGLawFiles.AppearanceCaption.Options.UseFont = True
        Me.mnuUpdatePGLawFiles.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuUpdatePGLawFiles.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuUpdatePGLawFiles.AutoSize = True
        Me.mnuUpdatePGLawFiles.BaseOrder = 15
        Me.mnuUpdatePGLawFiles.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuUpdatePGLawFiles.Controls.Add(Me.btnUpdatePGLawFiles)
        Me.mnuUpdatePGLawFiles.Controls.Add(Me.LabelControl14)
        Me.mnuUpdatePGLawFiles.Controls.Add(Me.FlowLayoutPanel28)
        Me.mnuUpdatePGLawFiles.GroupType = MenuGroupControl.MenuGroupType.LawPG
        Me.mnuUpdatePGLawFiles.IsFix = True
        Me.mnuUpdatePGLawFiles.Location = New System.Drawing.Point(769, 62)
        Me.mnuUpdatePGLawFiles.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuUpdatePGLawFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuUpdatePGLawFiles.Name = "mnuUpdatePGLawFiles"
        Me.mnuUpdatePGLawFiles.ShowCaption = False
        Me.mnuUpdatePGLawFiles.Size = New System.Drawing.Size(66, 56)
        Me.mnuUpdatePGLawFiles.TabIndex = 43
        Me.mnuUpdatePGLawFiles.Text = "결과저장 (필수)"
        Me.mnuUpdatePGLawFiles.UseGrd = True
        '
        'btnUpdatePGLawFiles
        '
        Me.btnUpdatePGLawFiles.AllowFocus = False
        Me.btnUpdatePGLawFiles.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnUpdatePGLawFiles.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdatePGLawFiles.Appearance.Options.UseBackColor = True
        Me.btnUpdatePGLawFiles.Appearance.Options.UseFont = True
        Me.btnUpdatePGLawFiles.Appearance.Options.UseTextOptions = True
        Me.btnUpdatePGLawFiles.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnUpdatePGLawFiles.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnUpdatePGLawFiles.ImageIndex = 79
        Me.btnUpdatePGLawFiles.ImageList = Me.Img24
        Me.btnUpdatePGLawFiles.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnUpdatePGLawFiles.Location = New System.Drawing.Point(7, 2)
        Me.btnUpdatePGLawFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUpdatePGLawFiles.Name = "btnUpdatePGLawFiles"
        Me.btnUpdatePGLawFiles.Size = New System.Drawing.Size(55, 50)
        Me.btnUpdatePGLawFiles.TabIndex = 46
        Me.btnUpdatePGLawFiles.Text = "결과저장"
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl14.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl14.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl14.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl14.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl14.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl14.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl14.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl14.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(5, 52)
        Me.LabelControl14.TabIndex = 37
        Me.LabelControl14.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel28
        '
        Me.FlowLayoutPanel28.AutoSize = True
        Me.FlowLayoutPanel28.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel28.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel28.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel28.Name = "FlowLayoutPanel28"
        Me.FlowLayoutPanel28.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel28.TabIndex = 30
        '
        'mnuWorkBatchJob
        '
        Me.mnuWorkBatchJob.Appearance.Options.UseFont = True
        Me.mnuWorkBatchJob.AppearanceCaption.Options.UseFont = True
        Me.mnuWorkBatchJob.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuWorkBatchJob.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuWorkBatchJob.AutoSize = True
        Me.mnuWorkBatchJob.BaseOrder = 20
        Me.mnuWorkBatchJob.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuWorkBatchJob.Controls.Add(Me.btnWorkBatchJob)
        Me.mnuWorkBatchJob.Controls.Add(Me.LabelControl16)
        Me.mnuWorkBatchJob.Controls.Add(Me.FlowLayoutPanel35)
        Me.mnuWorkBatchJob.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuWorkBatchJob.IsFix = False
        Me.mnuWorkBatchJob.Location = New System.Drawing.Point(835, 62)
        Me.mnuWorkBatchJob.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuWorkBatchJob.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuWorkBatchJob.Name = "mnuWorkBatchJob"
        Me.mnuWorkBatchJob.ShowCaption = False
        Me.mnuWorkBatchJob.Size = New System.Drawing.Size(67, 54)
        Me.mnuWorkBatchJob.TabIndex = 47
        Me.mnuWorkBatchJob.Text = "배치업무"
        Me.mnuWorkBatchJob.UseGrd = True
        Me.mnuWorkBatchJob.Visible = False
        '
        'btnWorkBatchJob
        '
        Me.btnWorkBatchJob.AllowFocus = False
        Me.btnWorkBatchJob.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnWorkBatchJob.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorkBatchJob.Appearance.Options.UseBackColor = True
        Me.btnWorkBatchJob.Appearance.Options.UseFont = True
        Me.btnWorkBatchJob.Appearance.Options.UseTextOptions = True
        Me.btnWorkBatchJob.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnWorkBatchJob.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btnWorkBatchJob.ImageIndex = 29
        Me.btnWorkBatchJob.ImageList = Me.Img24
        Me.btnWorkBatchJob.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnWorkBatchJob.Location = New System.Drawing.Point(8, 0)
        Me.btnWorkBatchJob.Margin = New System.Windows.Forms.Padding(0)
        Me.btnWorkBatchJob.Name = "btnWorkBatchJob"
        Me.btnWorkBatchJob.Size = New System.Drawing.Size(55, 50)
        Me.btnWorkBatchJob.TabIndex = 46
        Me.btnWorkBatchJob.Text = "배치업무"
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl16.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl16.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl16.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl16.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl16.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl16.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl16.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl16.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(5, 50)
        Me.LabelControl16.TabIndex = 37
        Me.LabelControl16.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel35
        '
        Me.FlowLayoutPanel35.AutoSize = True
        Me.FlowLayoutPanel35.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel35.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel35.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel35.Name = "FlowLayoutPanel35"
        Me.FlowLayoutPanel35.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel35.TabIndex = 30
        '
        'mnuViewAncDoc
        '
        Me.mnuViewAncDoc.Appearance.Options.UseFont = True
        Me.mnuViewAncDoc.AppearanceCaption.Options.UseFont = True
        Me.mnuViewAncDoc.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuViewAncDoc.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuViewAncDoc.AutoSize = True
        Me.mnuViewAncDoc.BaseOrder = 20
        Me.mnuViewAncDoc.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuViewAncDoc.Controls.Add(Me.btnPgDocCreate)
        Me.mnuViewAncDoc.Controls.Add(Me.LabelControl1)
        Me.mnuViewAncDoc.Controls.Add(Me.FlowLayoutPanel4)
        Me.mnuViewAncDoc.Controls.Add(Me.btnFwDocCreate)
        Me.mnuViewAncDoc.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuViewAncDoc.IsFix = False
        Me.mnuViewAncDoc.Location = New System.Drawing.Point(902, 62)
        Me.mnuViewAncDoc.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuViewAncDoc.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuViewAncDoc.Name = "mnuViewAncDoc"
        Me.mnuViewAncDoc.ShowCaption = False
        Me.mnuViewAncDoc.Size = New System.Drawing.Size(152, 54)
        Me.mnuViewAncDoc.TabIndex = 48
        Me.mnuViewAncDoc.Text = "문서처리"
        Me.mnuViewAncDoc.UseGrd = True
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
    End Sub
End Class
