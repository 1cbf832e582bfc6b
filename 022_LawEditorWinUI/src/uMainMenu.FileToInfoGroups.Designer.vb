Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uMainMenu))
        Me.lblViewOtherCommand.Name = "lblViewOtherCommand"
        Me.lblViewOtherCommand.Size = New System.Drawing.Size(5, 53)
        Me.lblViewOtherCommand.TabIndex = 37
        Me.lblViewOtherCommand.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'btnADDocCreate
        '
        Me.btnADDocCreate.AllowFocus = False
        Me.btnADDocCreate.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnADDocCreate.Appearance.Options.UseBackColor = True
        Me.btnADDocCreate.Appearance.Options.UseFont = True
        Me.btnADDocCreate.Appearance.Options.UseTextOptions = True
        Me.btnADDocCreate.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnADDocCreate.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnADDocCreate.ImageIndex = 88
        Me.btnADDocCreate.ImageList = Me.Img24
        Me.btnADDocCreate.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnADDocCreate.Location = New System.Drawing.Point(7, 0)
        Me.btnADDocCreate.Margin = New System.Windows.Forms.Padding(0)
        Me.btnADDocCreate.Name = "btnADDocCreate"
        Me.btnADDocCreate.Size = New System.Drawing.Size(65, 50)
        Me.btnADDocCreate.TabIndex = 45
        Me.btnADDocCreate.Text = "부칙에반영"
        '
        'FlowLayoutPanel19
        '
        Me.FlowLayoutPanel19.AutoSize = True
        Me.FlowLayoutPanel19.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel19.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel19.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel19.Name = "FlowLayoutPanel19"
        Me.FlowLayoutPanel19.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel19.TabIndex = 30
        '
        'pmOpen
        '
        Me.pmOpen.Manager = Me.BarManager
        Me.pmOpen.Name = "pmOpen"
        '
        'pmSave
        '
        Me.pmSave.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPmPcSave), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPmPcSaveAs), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPmServerSave)})
        Me.pmSave.Manager = Me.BarManager
        Me.pmSave.Name = "pmSave"
        '
        'pmMainInfo
        '
        Me.pmMainInfo.Manager = Me.BarManager
        Me.pmMainInfo.Name = "pmMainInfo"
        '
        'bg_quickMenu
        '
        Me.bg_quickMenu.BackColor = System.Drawing.Color.Transparent
        Me.bg_quickMenu.Controls.Add(Me.mnuFile)
        Me.bg_quickMenu.Controls.Add(Me.mnuRevisionTool)
        Me.bg_quickMenu.Controls.Add(Me.mnuOption)
        Me.bg_quickMenu.Controls.Add(Me.mnuADTool)
        Me.bg_quickMenu.Controls.Add(Me.mnuRevisionToolEtc)
        Me.bg_quickMenu.Controls.Add(Me.mnuLawCheck)
        Me.bg_quickMenu.Controls.Add(Me.mnuLawInfo)
        Me.bg_quickMenu.Controls.Add(Me.mnuRevisionProcess)
        Me.bg_quickMenu.Controls.Add(Me.mnuViewOtherCommand)
        Me.bg_quickMenu.Controls.Add(Me.FlowLayoutPanel18)
        Me.bg_quickMenu.Controls.Add(Me.mnuUpdatePGLawFiles)
        Me.bg_quickMenu.Controls.Add(Me.mnuWorkBatchJob)
        Me.bg_quickMenu.Controls.Add(Me.mnuViewAncDoc)
        Me.bg_quickMenu.Controls.Add(Me.mnuViewAutoDoc)
        Me.bg_quickMenu.Controls.Add(Me.MenuGroupControl2)
        Me.bg_quickMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bg_quickMenu.Location = New System.Drawing.Point(16, 26)
        Me.bg_quickMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.bg_quickMenu.Name = "bg_quickMenu"
        Me.bg_quickMenu.Size = New System.Drawing.Size(1932, 313)
        Me.bg_quickMenu.TabIndex = 8
        '
        'mnuFile
        '
        Me.mnuFile.Appearance.Options.UseFont = True
        Me.mnuFile.Appearance.Options.UseImage = True
        Me.mnuFile.AppearanceCaption.Options.UseFont = True
        Me.mnuFile.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuFile.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuFile.AppearanceCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.mnuFile.AutoSize = True
        Me.mnuFile.BaseOrder = 0
        Me.mnuFile.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuFile.Controls.Add(Me.FlowLayoutPanel5)
        Me.mnuFile.GroupType = MenuGroupControl.MenuGroupType.ComMon
        Me.mnuFile.IsFix = False
        Me.mnuFile.Location = New System.Drawing.Point(0, 0)
        Me.mnuFile.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.mnuFile.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuFile.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.ShowCaption = False
        Me.mnuFile.Size = New System.Drawing.Size(175, 55)
        Me.mnuFile.TabIndex = 23
        Me.mnuFile.Text = "파     일 (필수)"
        Me.mnuFile.UseGrd = True
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel5.Controls.Add(Me.btnFileNew)
        Me.FlowLayoutPanel5.Controls.Add(Me.btnFileOpen)
        Me.FlowLayoutPanel5.Controls.Add(Me.btnFileSave)
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(4, 1)
        Me.FlowLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(167, 50)
        Me.FlowLayoutPanel5.TabIndex = 15
        '
        'btnFileNew
        '
        Me.btnFileNew.AllowFocus = False
        Me.btnFileNew.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnFileNew.Appearance.Options.UseBackColor = True
        Me.btnFileNew.Appearance.Options.UseFont = True
        Me.btnFileNew.Appearance.Options.UseTextOptions = True
        Me.btnFileNew.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnFileNew.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnFileNew.ImageIndex = 17
        Me.btnFileNew.ImageList = Me.Img24
        Me.btnFileNew.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnFileNew.Location = New System.Drawing.Point(0, 0)
        Me.btnFileNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFileNew.Name = "btnFileNew"
        Me.btnFileNew.ShowArrowButton = False
        Me.btnFileNew.Size = New System.Drawing.Size(45, 50)
        Me.btnFileNew.TabIndex = 6
        Me.btnFileNew.Text = "신규"
        Me.btnFileNew.ToolTip = "신규"
        '
        'btnFileOpen
        '
        Me.btnFileOpen.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnFileOpen.Appearance.Options.UseBackColor = True
        Me.btnFileOpen.Appearance.Options.UseFont = True
        Me.btnFileOpen.Appearance.Options.UseTextOptions = True
        Me.btnFileOpen.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnFileOpen.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnFileOpen.DropDownControl = Me.pmOpen
        Me.btnFileOpen.ImageIndex = 18
        Me.btnFileOpen.ImageList = Me.Img24
        Me.btnFileOpen.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnFileOpen.Location = New System.Drawing.Point(48, 0)
        Me.btnFileOpen.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnFileOpen.Name = "btnFileOpen"
        Me.btnFileOpen.Size = New System.Drawing.Size(70, 50)
        Me.btnFileOpen.TabIndex = 4
        Me.btnFileOpen.Text = "불러오기"
        Me.btnFileOpen.ToolTip = "불러오기"
        '
        'btnFileSave
        '
        Me.btnFileSave.AllowFocus = False
        Me.btnFileSave.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnFileSave.Appearance.Options.UseBackColor = True
        Me.btnFileSave.Appearance.Options.UseFont = True
        Me.btnFileSave.Appearance.Options.UseTextOptions = True
        Me.btnFileSave.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnFileSave.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnFileSave.DropDownControl = Me.pmSave
        Me.btnFileSave.ImageIndex = 19
        Me.btnFileSave.ImageList = Me.Img24
        Me.btnFileSave.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnFileSave.Location = New System.Drawing.Point(121, 0)
        Me.btnFileSave.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFileSave.Name = "btnFileSave"
        Me.btnFileSave.Size = New System.Drawing.Size(46, 50)
        Me.btnFileSave.TabIndex = 5
        Me.btnFileSave.Text = "저장"
        Me.btnFileSave.ToolTip = "저장"
        '
        'mnuADTool
        '
        Me.mnuADTool.Appearance.Options.UseFont = True
        Me.mnuADTool.AppearanceCaption.Options.UseFont = True
        Me.mnuADTool.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuADTool.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuADTool.AutoSize = True
        Me.mnuADTool.BaseOrder = 10
        Me.mnuADTool.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuADTool.Controls.Add(Me.LabelControl7)
        Me.mnuADTool.Controls.Add(Me.FlowLayoutPanel21)
        Me.mnuADTool.Controls.Add(Me.FlowLayoutPanel20)
        Me.mnuADTool.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuADTool.IsFix = False
        Me.mnuADTool.Location = New System.Drawing.Point(694, 0)
        Me.mnuADTool.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuADTool.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuADTool.Name = "mnuADTool"
        Me.mnuADTool.ShowCaption = False
        Me.mnuADTool.Size = New System.Drawing.Size(183, 57)
        Me.mnuADTool.TabIndex = 22
        Me.mnuADTool.Text = "부칙편집"
        Me.mnuADTool.UseGrd = True
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl7.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl7.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl7.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl7.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl7.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl7.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(5, 53)
        Me.LabelControl7.TabIndex = 33
        Me.LabelControl7.Text = "부" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "칙" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "편" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "집"
        '
        'FlowLayoutPanel21
        '
        Me.FlowLayoutPanel21.AutoSize = True
        Me.FlowLayoutPanel21.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel21.Location = New System.Drawing.Point(7, 46)
        Me.FlowLayoutPanel21.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel21.Name = "FlowLayoutPanel21"
        Me.FlowLayoutPanel21.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel21.TabIndex = 32
        '
        'FlowLayoutPanel20
        '
        Me.FlowLayoutPanel20.AutoSize = True
        Me.FlowLayoutPanel20.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel20.Controls.Add(Me.btnEnDate)
        Me.FlowLayoutPanel20.Controls.Add(Me.btnTabeob_Revision)
        Me.FlowLayoutPanel20.Controls.Add(Me.btnPrevADRev)
        Me.FlowLayoutPanel20.Location = New System.Drawing.Point(7, 3)
        Me.FlowLayoutPanel20.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel20.Name = "FlowLayoutPanel20"
        Me.FlowLayoutPanel20.Size = New System.Drawing.Size(172, 50)
        Me.FlowLayoutPanel20.TabIndex = 30
        '
        'btnEnDate
        '
        Me.btnEnDate.AllowFocus = False
        Me.btnEnDate.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnEnDate.Appearance.Options.UseBackColor = True
        Me.btnEnDate.Appearance.Options.UseFont = True
        Me.btnEnDate.Appearance.Options.UseTextOptions = True
        Me.btnEnDate.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnEnDate.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnEnDate.Image = CType(resources.GetObject("btnEnDate.Image"), System.Drawing.Image)
        Me.btnEnDate.ImageIndex = 7
        Me.btnEnDate.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnEnDate.Location = New System.Drawing.Point(0, 0)
        Me.btnEnDate.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnEnDate.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEnDate.Name = "btnEnDate"
        Me.btnEnDate.Size = New System.Drawing.Size(41, 50)
        Me.btnEnDate.TabIndex = 31
        Me.btnEnDate.Text = "시행일"
        '
        'btnTabeob_Revision
        '
        Me.btnTabeob_Revision.AllowFocus = False
        Me.btnTabeob_Revision.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnTabeob_Revision.Appearance.Options.UseBackColor = True
        Me.btnTabeob_Revision.Appearance.Options.UseFont = True
        Me.btnTabeob_Revision.Appearance.Options.UseTextOptions = True
        Me.btnTabeob_Revision.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnTabeob_Revision.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnTabeob_Revision.Image = CType(resources.GetObject("btnTabeob_Revision.Image"), System.Drawing.Image)
        Me.btnTabeob_Revision.ImageIndex = 7
        Me.btnTabeob_Revision.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnTabeob_Revision.Location = New System.Drawing.Point(41, 0)
        Me.btnTabeob_Revision.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnTabeob_Revision.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabeob_Revision.Name = "btnTabeob_Revision"
        Me.btnTabeob_Revision.Size = New System.Drawing.Size(55, 50)
        Me.btnTabeob_Revision.TabIndex = 34
        Me.btnTabeob_Revision.Text = "타법개정"
        '
        'btnPrevADRev
        '
        Me.btnPrevADRev.AllowFocus = False
        Me.btnPrevADRev.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnPrevADRev.Appearance.Options.UseBackColor = True
        Me.btnPrevADRev.Appearance.Options.UseFont = True
        Me.btnPrevADRev.Appearance.Options.UseTextOptions = True
        Me.btnPrevADRev.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnPrevADRev.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnPrevADRev.DropDownControl = Me.pmLoadAD
        Me.btnPrevADRev.ImageIndex = 75
        Me.btnPrevADRev.ImageList = Me.Img24
        Me.btnPrevADRev.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnPrevADRev.Location = New System.Drawing.Point(96, 0)
        Me.btnPrevADRev.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPrevADRev.Name = "btnPrevADRev"
        Me.btnPrevADRev.Size = New System.Drawing.Size(76, 50)
        Me.btnPrevADRev.TabIndex = 39
        Me.btnPrevADRev.Text = "종전부칙"
        Me.btnPrevADRev.ToolTip = "종전부칙개정"
        '
        'mnuRevisionToolEtc
        '
        Me.mnuRevisionToolEtc.Appearance.Options.UseFont = True
        Me.mnuRevisionToolEtc.AppearanceCaption.Options.UseFont = True
        Me.mnuRevisionToolEtc.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuRevisionToolEtc.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuRevisionToolEtc.BaseOrder = 7
        Me.mnuRevisionToolEtc.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuRevisionToolEtc.Controls.Add(Me.btnSearchReferInfo)
        Me.mnuRevisionToolEtc.Controls.Add(Me.btnSearchReason)
        Me.mnuRevisionToolEtc.Controls.Add(Me.btnSearchDetail)
        Me.mnuRevisionToolEtc.Controls.Add(Me.LabelControl9)
        Me.mnuRevisionToolEtc.Controls.Add(Me.FlowLayoutPanel15)
        Me.mnuRevisionToolEtc.Controls.Add(Me.FlowLayoutPanel22)
        Me.mnuRevisionToolEtc.Controls.Add(Me.FlowLayoutPanel23)
        Me.mnuRevisionToolEtc.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuRevisionToolEtc.IsFix = False
        Me.mnuRevisionToolEtc.Location = New System.Drawing.Point(877, 0)
        Me.mnuRevisionToolEtc.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuRevisionToolEtc.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuRevisionToolEtc.Name = "mnuRevisionToolEtc"
        Me.mnuRevisionToolEtc.ShowCaption = False
        Me.mnuRevisionToolEtc.Size = New System.Drawing.Size(141, 57)
        Me.mnuRevisionToolEtc.TabIndex = 39
        Me.mnuRevisionToolEtc.Text = "검색도구"
        Me.mnuRevisionToolEtc.UseGrd = True
        '
        'btnSearchReferInfo
        '
        Me.btnSearchReferInfo.AllowFocus = False
        Me.btnSearchReferInfo.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchReferInfo.Appearance.Options.UseBackColor = True
        Me.btnSearchReferInfo.Appearance.Options.UseFont = True
        Me.btnSearchReferInfo.Appearance.Options.UseTextOptions = True
        Me.btnSearchReferInfo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnSearchReferInfo.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnSearchReferInfo.ImageIndex = 73
        Me.btnSearchReferInfo.ImageList = Me.Img24
        Me.btnSearchReferInfo.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnSearchReferInfo.Location = New System.Drawing.Point(65, 2)
        Me.btnSearchReferInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchReferInfo.Name = "btnSearchReferInfo"
        Me.btnSearchReferInfo.Size = New System.Drawing.Size(70, 50)
        Me.btnSearchReferInfo.TabIndex = 36
        Me.btnSearchReferInfo.Text = "연관정보"
        '
        'btnSearchReason
        '
        Me.btnSearchReason.AllowFocus = False
        Me.btnSearchReason.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchReason.Appearance.Options.UseBackColor = True
        Me.btnSearchReason.Appearance.Options.UseFont = True
        Me.btnSearchReason.Appearance.Options.UseTextOptions = True
        Me.btnSearchReason.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnSearchReason.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnSearchReason.ImageIndex = 73
        Me.btnSearchReason.ImageList = Me.Img24
        Me.btnSearchReason.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnSearchReason.Location = New System.Drawing.Point(64, 2)
        Me.btnSearchReason.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchReason.Name = "btnSearchReason"
        Me.btnSearchReason.Size = New System.Drawing.Size(75, 50)
        Me.btnSearchReason.TabIndex = 35
        Me.btnSearchReason.Text = "주요내용검색"
        Me.btnSearchReason.Visible = False
        '
        'btnSearchDetail
        '
        Me.btnSearchDetail.AllowFocus = False
        Me.btnSearchDetail.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchDetail.Appearance.Options.UseBackColor = True
        Me.btnSearchDetail.Appearance.Options.UseFont = True
        Me.btnSearchDetail.Appearance.Options.UseTextOptions = True
        Me.btnSearchDetail.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnSearchDetail.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnSearchDetail.ImageIndex = 80
        Me.btnSearchDetail.ImageList = Me.Img24
        Me.btnSearchDetail.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnSearchDetail.Location = New System.Drawing.Point(5, 3)
        Me.btnSearchDetail.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchDetail.Name = "btnSearchDetail"
        Me.btnSearchDetail.Size = New System.Drawing.Size(55, 50)
        Me.btnSearchDetail.TabIndex = 34
        Me.btnSearchDetail.Text = "법령검색"
        '
        'LabelControl9
        '
        Me.LabelControl9.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl9.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl9.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl9.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl9.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl9.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl9.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl9.MaximumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl9.MinimumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(5, 54)
        Me.LabelControl9.TabIndex = 33
        Me.LabelControl9.Text = "부" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "칙" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "편" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "집"
        '
        'FlowLayoutPanel15
        '
        Me.FlowLayoutPanel15.AutoSize = True
        Me.FlowLayoutPanel15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel15.Location = New System.Drawing.Point(7, 46)
        Me.FlowLayoutPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel15.Name = "FlowLayoutPanel15"
        Me.FlowLayoutPanel15.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel15.TabIndex = 32
        '
        'FlowLayoutPanel22
        '
        Me.FlowLayoutPanel22.AutoSize = True
        Me.FlowLayoutPanel22.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel22.Location = New System.Drawing.Point(7, 34)
        Me.FlowLayoutPanel22.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel22.Name = "FlowLayoutPanel22"
        Me.FlowLayoutPanel22.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel22.TabIndex = 31
        '
        'FlowLayoutPanel23
        '
        Me.FlowLayoutPanel23.AutoSize = True
        Me.FlowLayoutPanel23.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel23.Location = New System.Drawing.Point(7, 8)
        Me.FlowLayoutPanel23.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel23.Name = "FlowLayoutPanel23"
        Me.FlowLayoutPanel23.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel23.TabIndex = 30
        '
        'mnuLawCheck
        '
        Me.mnuLawCheck.Appearance.Options.UseFont = True
        Me.mnuLawCheck.AppearanceCaption.Options.UseFont = True
        Me.mnuLawCheck.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuLawCheck.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuLawCheck.AutoSize = True
        Me.mnuLawCheck.BaseOrder = 9
        Me.mnuLawCheck.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuLawCheck.Controls.Add(Me.FlowLayoutPanel7)
        Me.mnuLawCheck.Controls.Add(Me.LabelControl10)
        Me.mnuLawCheck.Controls.Add(Me.FlowLayoutPanel24)
        Me.mnuLawCheck.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuLawCheck.IsFix = False
        Me.mnuLawCheck.Location = New System.Drawing.Point(1018, 0)
        Me.mnuLawCheck.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuLawCheck.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuLawCheck.Name = "mnuLawCheck"
        Me.mnuLawCheck.ShowCaption = False
        Me.mnuLawCheck.Size = New System.Drawing.Size(189, 57)
        Me.mnuLawCheck.TabIndex = 40
        Me.mnuLawCheck.Text = "조문검토"
        Me.mnuLawCheck.UseGrd = True
        '
        'FlowLayoutPanel7
        '
        Me.FlowLayoutPanel7.AutoSize = True
        Me.FlowLayoutPanel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel7.Controls.Add(Me.btnStyling2)
        Me.FlowLayoutPanel7.Controls.Add(Me.btnJoCheckContents)
        Me.FlowLayoutPanel7.Controls.Add(Me.btnCheckWord)
        Me.FlowLayoutPanel7.Location = New System.Drawing.Point(10, 3)
        Me.FlowLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        Me.FlowLayoutPanel7.Size = New System.Drawing.Size(175, 50)
        Me.FlowLayoutPanel7.TabIndex = 35
        '
        'btnStyling2
        '
        Me.btnStyling2.AllowFocus = False
        Me.btnStyling2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnStyling2.Appearance.Options.UseBackColor = True
        Me.btnStyling2.Appearance.Options.UseFont = True
        Me.btnStyling2.Appearance.Options.UseTextOptions = True
        Me.btnStyling2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnStyling2.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnStyling2.ImageIndex = 41
        Me.btnStyling2.ImageList = Me.Img24
        Me.btnStyling2.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnStyling2.Location = New System.Drawing.Point(0, 0)
        Me.btnStyling2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnStyling2.Name = "btnStyling2"
        Me.btnStyling2.Size = New System.Drawing.Size(55, 50)
        Me.btnStyling2.TabIndex = 34
        Me.btnStyling2.Text = "스타일링"
        '
        'btnJoCheckContents
        '
        Me.btnJoCheckContents.AllowFocus = False
        Me.btnJoCheckContents.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnJoCheckContents.Appearance.Options.UseBackColor = True
        Me.btnJoCheckContents.Appearance.Options.UseFont = True
        Me.btnJoCheckContents.Appearance.Options.UseTextOptions = True
        Me.btnJoCheckContents.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnJoCheckContents.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnJoCheckContents.ImageIndex = 85
        Me.btnJoCheckContents.ImageList = Me.Img24
        Me.btnJoCheckContents.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnJoCheckContents.Location = New System.Drawing.Point(55, 0)
        Me.btnJoCheckContents.Margin = New System.Windows.Forms.Padding(0)
        Me.btnJoCheckContents.Name = "btnJoCheckContents"
        Me.btnJoCheckContents.Size = New System.Drawing.Size(60, 50)
        Me.btnJoCheckContents.TabIndex = 35
        Me.btnJoCheckContents.Text = "조문 검사"
        '
        'btnCheckWord
        '
        Me.btnCheckWord.AllowFocus = False
        Me.btnCheckWord.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnCheckWord.Appearance.Options.UseBackColor = True
        Me.btnCheckWord.Appearance.Options.UseFont = True
        Me.btnCheckWord.Appearance.Options.UseTextOptions = True
        Me.btnCheckWord.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnCheckWord.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnCheckWord.ImageIndex = 84
        Me.btnCheckWord.ImageList = Me.Img24
        Me.btnCheckWord.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnCheckWord.Location = New System.Drawing.Point(115, 0)
        Me.btnCheckWord.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCheckWord.Name = "btnCheckWord"
        Me.btnCheckWord.Size = New System.Drawing.Size(60, 50)
        Me.btnCheckWord.TabIndex = 36
        Me.btnCheckWord.Text = "용어 검사"
        Me.btnCheckWord.Visible = False
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl10.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl10.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl10.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl10.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl10.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl10.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl10.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl10.MaximumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl10.MinimumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(5, 54)
        Me.LabelControl10.TabIndex = 33
        Me.LabelControl10.Text = "부" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "칙" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "편" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "집"
        '
        'FlowLayoutPanel24
        '
        Me.FlowLayoutPanel24.AutoSize = True
        Me.FlowLayoutPanel24.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel24.Location = New System.Drawing.Point(7, 46)
        Me.FlowLayoutPanel24.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel24.Name = "FlowLayoutPanel24"
        Me.FlowLayoutPanel24.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel24.TabIndex = 32
        '
        'mnuLawInfo
        '
        Me.mnuLawInfo.Appearance.Options.UseFont = True
        Me.mnuLawInfo.AppearanceCaption.Options.UseFont = True
        Me.mnuLawInfo.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuLawInfo.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuLawInfo.AutoSize = True
        Me.mnuLawInfo.BaseOrder = 10
        Me.mnuLawInfo.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuLawInfo.Controls.Add(Me.LabelControl17)
        Me.mnuLawInfo.Controls.Add(Me.FlowLayoutPanel27)
        Me.mnuLawInfo.Controls.Add(Me.FlowLayoutPanel29)
        Me.mnuLawInfo.GroupType = MenuGroupControl.MenuGroupType.LawPG
        Me.mnuLawInfo.IsFix = True
        Me.mnuLawInfo.Location = New System.Drawing.Point(1207, 0)
        Me.mnuLawInfo.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuLawInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuLawInfo.Name = "mnuLawInfo"
        Me.mnuLawInfo.ShowCaption = False
        Me.mnuLawInfo.Size = New System.Drawing.Size(483, 62)
        Me.mnuLawInfo.TabIndex = 41
        Me.mnuLawInfo.Text = "공포정보 (필수)"
        Me.mnuLawInfo.UseGrd = True
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl17.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl17.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl17.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl17.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl17.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl17.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl17.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl17.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl17.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl17.MaximumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl17.MinimumSize = New System.Drawing.Size(5, 54)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(5, 54)
        Me.LabelControl17.TabIndex = 36
        Me.LabelControl17.Text = "부" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "칙" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "편" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "집"
        '
        'FlowLayoutPanel27
        '
        Me.FlowLayoutPanel27.AutoSize = True
        Me.FlowLayoutPanel27.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel27.Location = New System.Drawing.Point(7, 46)
        Me.FlowLayoutPanel27.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel27.Name = "FlowLayoutPanel27"
        Me.FlowLayoutPanel27.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel27.TabIndex = 32
        '
        'FlowLayoutPanel29
        '
        Me.FlowLayoutPanel29.AutoSize = True
        Me.FlowLayoutPanel29.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel29.Controls.Add(Me.btnAnalyzer)
        Me.FlowLayoutPanel29.Controls.Add(Me.btnLawPgAnalyzeInfo)
        Me.FlowLayoutPanel29.Controls.Add(Me.btnProcessPG)
        Me.FlowLayoutPanel29.Controls.Add(Me.btnProcessPGAll)
        Me.FlowLayoutPanel29.Controls.Add(Me.MenuGroupControl1)
        Me.FlowLayoutPanel29.Location = New System.Drawing.Point(7, 3)
        Me.FlowLayoutPanel29.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel29.Name = "FlowLayoutPanel29"
        Me.FlowLayoutPanel29.Size = New System.Drawing.Size(472, 55)
        Me.FlowLayoutPanel29.TabIndex = 30
        '
        'btnAnalyzer
        '
        Me.btnAnalyzer.AllowFocus = False
        Me.btnAnalyzer.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnAnalyzer.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnalyzer.Appearance.Options.UseBackColor = True
        Me.btnAnalyzer.Appearance.Options.UseFont = True
        Me.btnAnalyzer.Appearance.Options.UseTextOptions = True
        Me.btnAnalyzer.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnAnalyzer.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnAnalyzer.Image = CType(resources.GetObject("btnAnalyzer.Image"), System.Drawing.Image)
        Me.btnAnalyzer.ImageIndex = 59
        Me.btnAnalyzer.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnAnalyzer.Location = New System.Drawing.Point(0, 0)
        Me.btnAnalyzer.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAnalyzer.Name = "btnAnalyzer"
        Me.btnAnalyzer.Size = New System.Drawing.Size(55, 50)
        Me.btnAnalyzer.TabIndex = 39
        Me.btnAnalyzer.Text = "분석"
        '
        'btnLawPgAnalyzeInfo
        '
        Me.btnLawPgAnalyzeInfo.AllowFocus = False
        Me.btnLawPgAnalyzeInfo.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnLawPgAnalyzeInfo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLawPgAnalyzeInfo.Appearance.Options.UseBackColor = True
        Me.btnLawPgAnalyzeInfo.Appearance.Options.UseFont = True
        Me.btnLawPgAnalyzeInfo.Appearance.Options.UseTextOptions = True
        Me.btnLawPgAnalyzeInfo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnLawPgAnalyzeInfo.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnLawPgAnalyzeInfo.Image = CType(resources.GetObject("btnLawPgAnalyzeInfo.Image"), System.Drawing.Image)
        Me.btnLawPgAnalyzeInfo.ImageIndex = 59
        Me.btnLawPgAnalyzeInfo.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnLawPgAnalyzeInfo.Location = New System.Drawing.Point(55, 0)
        Me.btnLawPgAnalyzeInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLawPgAnalyzeInfo.Name = "btnLawPgAnalyzeInfo"
        Me.btnLawPgAnalyzeInfo.Size = New System.Drawing.Size(55, 50)
        Me.btnLawPgAnalyzeInfo.TabIndex = 49
        Me.btnLawPgAnalyzeInfo.Text = "수정"
        '
        'btnProcessPG
        '
        Me.btnProcessPG.AllowFocus = False
        Me.btnProcessPG.Appearance.BackColor = System.Drawing.Color.Transparent
    End Sub

End Class
