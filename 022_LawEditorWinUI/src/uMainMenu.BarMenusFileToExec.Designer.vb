Partial Public Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uMainMenu))
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(46, 0)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel2.TabIndex = 7
        '
        'btnReorderAttaches
        '
        Me.btnReorderAttaches.AllowFocus = False
        Me.btnReorderAttaches.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnReorderAttaches.Appearance.Options.UseBackColor = True
        Me.btnReorderAttaches.Appearance.Options.UseFont = True
        Me.btnReorderAttaches.Appearance.Options.UseTextOptions = True
        Me.btnReorderAttaches.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnReorderAttaches.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnReorderAttaches.ImageIndex = 41
        Me.btnReorderAttaches.ImageList = Me.Img24
        Me.btnReorderAttaches.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnReorderAttaches.Location = New System.Drawing.Point(109, 0)
        Me.btnReorderAttaches.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReorderAttaches.Name = "btnReorderAttaches"
        Me.btnReorderAttaches.Size = New System.Drawing.Size(56, 50)
        Me.btnReorderAttaches.TabIndex = 0
        Me.btnReorderAttaches.Text = "번호교정"
        Me.btnReorderAttaches.ToolTip = "번호교정"
        Me.btnReorderAttaches.Visible = False
        '
        'Img32
        '
        Me.Img32.ImageSize = New System.Drawing.Size(32, 32)
        Me.Img32.ImageStream = CType(resources.GetObject("Img32.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.Img32.Images.SetKeyName(0, "32_icon_01.png")
        Me.Img32.Images.SetKeyName(1, "32_icon_02.png")
        Me.Img32.Images.SetKeyName(2, "32_icon_03.png")
        Me.Img32.Images.SetKeyName(3, "32_icon_04.png")
        Me.Img32.Images.SetKeyName(4, "32_icon_05.png")
        Me.Img32.Images.SetKeyName(5, "32_icon_06.png")
        Me.Img32.Images.SetKeyName(6, "01.png")
        Me.Img32.Images.SetKeyName(7, "20170412_i_01.png")
        Me.Img32.Images.SetKeyName(8, "3224.png")
        '
        'pmOptionEtc
        '
        Me.pmOptionEtc.Manager = Me.BarManager
        Me.pmOptionEtc.Name = "pmOptionEtc"
        '
        'BarManager
        '
        Me.BarManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager.DockControls.Add(Me.barDockControlTop)
        Me.BarManager.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager.DockControls.Add(Me.barDockControlRight)
        Me.BarManager.Form = Me
        Me.BarManager.Images = Me.Img16
        Me.BarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnPmOpenListDel, Me.btnPmOpenListNotExistDel, Me.btnPmServerFileOpen, Me.BarLinkContainerItem1, Me.btnPmOpenList, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarButtonItem6, Me.btnPmServerSave, Me.btnPmPcSave, Me.btnPm1Number, Me.btnPm2Number, Me.btnPm3Number, Me.btnPm4Number, Me.btnPm5Number, Me.btnPm6Number, Me.btnPm7Number, Me.btnPm8Number, Me.btnPm9Number, Me.btnPm10Number, Me.btnPm11Number, Me.btnPm12Number, Me.btnPm13Number, Me.btnPm14Number, Me.btnPm15Number, Me.btnPmSymbolLeft, Me.btnPmSymbolRight, Me.btnPmSymbolBoth, Me.btnPmDot, Me.btnPmRangeJomun, Me.btnPmRangeHang, Me.btnPmRangeBody, Me.btnPmRangeDanseo, Me.btnPmRangeEach, Me.btnPmRangeIndexEtc, Me.btnPmJaguRange, Me.btnPmJaguBatch, Me.btnPmNewJomun, Me.btnPmNewHang, Me.btnPmDelJomun, Me.btnPmDelHnag, Me.BarLawInfo, Me.menu_barLogin, Me.menu_barUserInfo, Me.menu_barFwPgInfo, Me.menu_barLawInfo, Me.BarFile, Me.menu_barFileOpenPc, Me.menu_barFileOpenServer, Me.menu_barFileSavePc, Me.menu_barFileSaveServer, Me.menu_barSaveAs, Me.BarSubItem2, Me.BarButtonItem13, Me.BarButtonItem14, Me.BarButtonItem15, Me.BarButtonItem16, Me.BarButtonItem17, Me.BarEdit, Me.menu_barOptSch, Me.menu_barSchReplace, Me.BarButtonItem20, Me.BarButtonItem21, Me.menu_barJomunView, Me.menu_barStyling, Me.menu_barConvertToHangul, Me.BarJoMunEdit, Me.menu_barFixPartArea, Me.menu_barFixAllRev, Me.menu_barFixNewContents, Me.menu_barFixRemove, Me.menu_barFixMove, Me.menu_barFixExchange, Me.menu_barFixAllPartArea, Me.BarInsert, Me.menu_barInsertTable, Me.menu_barInsertImg, Me.menu_barInsertFormula, Me.btnBarInsertSymbol, Me.menu_barInsertSpecialChr, Me.BarADEdit, Me.menu_barEnDate, Me.BarButtonItem38, Me.BarButtonItem39, Me.BarButtonItem40, Me.BarButtonItem41, Me.menu_barTabeob_Revision, Me.BarButtonItem43, Me.menu_barPrevADRev, Me.BarATFMEdit, Me.BarButtonItem45, Me.menu_barATFMNew, Me.menu_barATFMDel, Me.menu_barATFMTotalRevision, Me.menu_barATFMMove, Me.menu_barATFMMoveExchange, Me.BarExec, Me.menu_barProcess, Me.menu_barBodyProcess, Me.menu_barLawDocCreate, Me.menu_barFwDocCreate, Me.menu_barPgDocCreate, Me.BarReview, Me.menu_barAlbeobReview, Me.btnBarJomunReview, Me.menu_barPmSpellingCheck, Me.BarHelp, Me.menu_barQuestion, Me.menu_barDataInfo, Me.menu_barSysReqI, Me.menu_barFunction, Me.btnExit, Me.btnLawInfo, Me.btnConfig, Me.btnQuestion, Me.BarButtonItem62, Me.BarButtonItem63, Me.BarButtonItem64, Me.BarButtonItem65, Me.BarButtonItem66, Me.BarLinkContainerItem2, Me.BarButtonItem67, Me.BarListItem1, Me.BarButtonItem68, Me.BarSubItem11, Me.btnPmPcSaveAs, Me.menu_barSaveHWP, Me.menu_barHorPaper, Me.menu_barVerPaper, Me.BarButtonItem71, Me.menu_barConfig, Me.menu_barBtnExit, Me.BarToolbarsListItem1, Me.BarListItem2, Me.BarSubItem1, Me.BarLinkContainerItem3, Me.BarButtonItem1, Me.BarButtonItem2, Me.menu_barHomepage, Me.btnPmExec, Me.btnPmExecAll, Me.menu_barLEVersionPopup, Me.BarListItem3, Me.stLoginNm, Me.btnLogin, Me.btnLogout, Me.btnPmLawNew, Me.btnPmPGNew, Me.btnModeChange, Me.BarStaticItem1, Me.menu_barTermRefine, Me.menu_barCheckContents, Me.menu_barMakingGuide, Me.btnBarCheckJoMunOrder, Me.btnBarCheckRefer, Me.btnBarCheckSpecialChr, Me.menu_barUpdateHistory, Me.BarButtonItem3, Me.BarData, Me.menu_barAlbeobStan, Me.menu_barLawStan, Me.menu_barCreateContents, Me.menu_barLawNewTest, Me.menu_barHyperLinkDel, Me.menu_barLawStan2, Me.menu_barLawStan3, Me.menu_barLawStan4, Me.BarDocSch, Me.menu_barLawSch, Me.menu_barDocSch, Me.menu_barSearchReason, Me.menu_barModeChange, Me.menu_barCheckReferOtherLaw, Me.menu_barRequestMakingInfoSend, Me.menu_barHyperLinkSet, Me.menu_barPoll, Me.barBtnLoadADAll, Me.barBtnLoadADRecent, Me.btnPmRangeTitleEtc, Me.menu_pastDateCalculator, Me.menu_barSetCommandInfo, Me.menu_barSearchBeReferOtherLaw, Me.menu_barSearchCommand, Me.menu_barSearchAD, Me.menu_barRelTaIndex, Me.menu_relTaIndexPop, Me.menu_barLmStsOpen, Me.menu_barCheckJoContents, Me.menu_barCheckReferences, Me.menu_barOrdinGuide})
        Me.BarManager.LargeImages = Me.Img24
        Me.BarManager.MainMenu = Me.Bar1
        Me.BarManager.MaxItemId = 205
        Me.BarManager.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1})
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.LightBlue
        Me.Bar1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.Appearance.Options.UseFont = True
        Me.Bar1.Appearance.Options.UseImage = True
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarFile), New DevExpress.XtraBars.LinkPersistInfo(Me.BarLawInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.BarEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.BarInsert), New DevExpress.XtraBars.LinkPersistInfo(Me.BarJoMunEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.BarADEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.BarATFMEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.BarExec), New DevExpress.XtraBars.LinkPersistInfo(Me.BarReview), New DevExpress.XtraBars.LinkPersistInfo(Me.BarDocSch), New DevExpress.XtraBars.LinkPersistInfo(Me.BarData), New DevExpress.XtraBars.LinkPersistInfo(Me.BarHelp), New DevExpress.XtraBars.LinkPersistInfo(Me.btnModeChange), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.stLoginNm), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLogin), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLogout), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLawInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnConfig), New DevExpress.XtraBars.LinkPersistInfo(Me.btnQuestion), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExit)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Custom 2"
        '
        'BarFile
        '
        Me.BarFile.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarFile.Appearance.Options.UseFont = True
        Me.BarFile.AppearanceDisabled.Options.UseFont = True
        Me.BarFile.Caption = "파일"
        Me.BarFile.Id = 51
        Me.BarFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFileOpenPc), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFileOpenServer), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFileSavePc, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFileSaveServer), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSaveAs), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.menu_barSaveHWP, False), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barBtnExit, True)})
        Me.BarFile.Name = "BarFile"
        '
        'menu_barFileOpenPc
        '
        Me.menu_barFileOpenPc.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFileOpenPc.Caption = "불러오기(PC)"
        Me.menu_barFileOpenPc.Id = 52
        Me.menu_barFileOpenPc.ImageIndex = 14
        Me.menu_barFileOpenPc.Name = "menu_barFileOpenPc"
        '
        'menu_barFileOpenServer
        '
        Me.menu_barFileOpenServer.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFileOpenServer.Caption = "불러오기(센터)"
        Me.menu_barFileOpenServer.Enabled = False
        Me.menu_barFileOpenServer.Id = 53
        Me.menu_barFileOpenServer.ImageIndex = 15
        Me.menu_barFileOpenServer.Name = "menu_barFileOpenServer"
        '
        'menu_barFileSavePc
        '
        Me.menu_barFileSavePc.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFileSavePc.Caption = "저장하기(PC)"
        Me.menu_barFileSavePc.Id = 54
        Me.menu_barFileSavePc.ImageIndex = 16
        Me.menu_barFileSavePc.Name = "menu_barFileSavePc"
        '
        'menu_barFileSaveServer
        '
        Me.menu_barFileSaveServer.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFileSaveServer.Caption = "저장하기(센터) "
        Me.menu_barFileSaveServer.Enabled = False
        Me.menu_barFileSaveServer.Id = 55
        Me.menu_barFileSaveServer.ImageIndex = 17
        Me.menu_barFileSaveServer.Name = "menu_barFileSaveServer"
        '
        'menu_barSaveAs
        '
        Me.menu_barSaveAs.AppearanceDisabled.Options.UseFont = True
        Me.menu_barSaveAs.Caption = "다른이름으로 저장하기"
        Me.menu_barSaveAs.Id = 56
        Me.menu_barSaveAs.ImageIndex = 18
        Me.menu_barSaveAs.Name = "menu_barSaveAs"
        '
        'menu_barSaveHWP
        '
        Me.menu_barSaveHWP.AppearanceDisabled.Options.UseFont = True
        Me.menu_barSaveHWP.Caption = "한글문서 저장하기"
        Me.menu_barSaveHWP.Id = 135
        Me.menu_barSaveHWP.ImageIndex = 19
        Me.menu_barSaveHWP.Name = "menu_barSaveHWP"
        '
        'menu_barBtnExit
        '
        Me.menu_barBtnExit.AppearanceDisabled.Options.UseFont = True
        Me.menu_barBtnExit.Caption = "종료"
        Me.menu_barBtnExit.Id = 140
        Me.menu_barBtnExit.ImageIndex = 62
        Me.menu_barBtnExit.Name = "menu_barBtnExit"
        '
        'BarLawInfo
        '
        Me.BarLawInfo.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarLawInfo.Appearance.Options.UseFont = True
        Me.BarLawInfo.AppearanceDisabled.Options.UseFont = True
        Me.BarLawInfo.Caption = "법안정보"
        Me.BarLawInfo.Id = 45
        Me.BarLawInfo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barUserInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFwPgInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSetCommandInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLogin, True)})
        Me.BarLawInfo.MenuAppearance.Menu.Options.UseFont = True
        Me.BarLawInfo.MenuAppearance.MenuBar.Options.UseFont = True
        Me.BarLawInfo.MenuAppearance.MenuCaption.Options.UseFont = True
        Me.BarLawInfo.MenuAppearance.SideStrip.Options.UseFont = True
        Me.BarLawInfo.MenuAppearance.SideStripNonRecent.Options.UseFont = True
        Me.BarLawInfo.Name = "BarLawInfo"
        '
        'menu_barUserInfo
        '
        Me.menu_barUserInfo.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barUserInfo.Appearance.Options.UseFont = True
        Me.menu_barUserInfo.AppearanceDisabled.Options.UseFont = True
        Me.menu_barUserInfo.Caption = "사용자"
        Me.menu_barUserInfo.Id = 48
        Me.menu_barUserInfo.ImageIndex = 49
        Me.menu_barUserInfo.Name = "menu_barUserInfo"
        '
        'menu_barLawInfo
        '
        Me.menu_barLawInfo.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barLawInfo.Appearance.Options.UseFont = True
        Me.menu_barLawInfo.Caption = "법령정보"
        Me.menu_barLawInfo.Id = 50
        Me.menu_barLawInfo.ImageIndex = 51
        Me.menu_barLawInfo.Name = "menu_barLawInfo"
        '
        'menu_barFwPgInfo
        '
        Me.menu_barFwPgInfo.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFwPgInfo.Appearance.Options.UseFont = True
        Me.menu_barFwPgInfo.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFwPgInfo.Caption = "제출(공포)자"
        Me.menu_barFwPgInfo.Id = 49
        Me.menu_barFwPgInfo.ImageIndex = 103
        Me.menu_barFwPgInfo.Name = "menu_barFwPgInfo"
        '
        'menu_barSetCommandInfo
        '
        Me.menu_barSetCommandInfo.Caption = "개정문 설정"
        Me.menu_barSetCommandInfo.Id = 193
        Me.menu_barSetCommandInfo.Name = "menu_barSetCommandInfo"
        '
        'menu_barLogin
        '
        Me.menu_barLogin.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barLogin.Appearance.Options.UseFont = True
        Me.menu_barLogin.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLogin.Caption = "사용자 로그아웃"
        Me.menu_barLogin.Id = 47
        Me.menu_barLogin.ImageIndex = 48
        Me.menu_barLogin.Name = "menu_barLogin"
        '
        'BarEdit
        '
        Me.BarEdit.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarEdit.Appearance.Options.UseFont = True
        Me.BarEdit.AppearanceDisabled.Options.UseFont = True
        Me.BarEdit.Caption = "편집"
        Me.BarEdit.Id = 64
        Me.BarEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barOptSch), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSchReplace), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barConvertToHangul), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.menu_barJomunView, False)})
        Me.BarEdit.Name = "BarEdit"
        '
        'menu_barOptSch
        '
        Me.menu_barOptSch.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barOptSch.Appearance.Options.UseFont = True
        Me.menu_barOptSch.AppearanceDisabled.Options.UseFont = True
        Me.menu_barOptSch.Caption = "찾아/바꾸기"
        Me.menu_barOptSch.Id = 65
        Me.menu_barOptSch.ImageIndex = 43
        Me.menu_barOptSch.Name = "menu_barOptSch"
        '
        'menu_barSchReplace
        '
        Me.menu_barSchReplace.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barSchReplace.Appearance.Options.UseFont = True
        Me.menu_barSchReplace.AppearanceDisabled.Options.UseFont = True
        Me.menu_barSchReplace.Caption = "찾아 바꾸기"
        Me.menu_barSchReplace.Id = 66
        Me.menu_barSchReplace.ImageIndex = 44
        Me.menu_barSchReplace.Name = "menu_barSchReplace"
        Me.menu_barSchReplace.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'menu_barConvertToHangul
        '
        Me.menu_barConvertToHangul.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barConvertToHangul.Appearance.Options.UseFont = True
        Me.menu_barConvertToHangul.AppearanceDisabled.Options.UseFont = True
        Me.menu_barConvertToHangul.Caption = "한글로 바꾸기"
        Me.menu_barConvertToHangul.Id = 71
        Me.menu_barConvertToHangul.ImageIndex = 46
        Me.menu_barConvertToHangul.Name = "menu_barConvertToHangul"
        '
        'menu_barJomunView
        '
        Me.menu_barJomunView.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barJomunView.Appearance.Options.UseFont = True
        Me.menu_barJomunView.AppearanceDisabled.Options.UseFont = True
        Me.menu_barJomunView.Caption = "개정조문만 보기"
        Me.menu_barJomunView.Id = 69
        Me.menu_barJomunView.ImageIndex = 47
        Me.menu_barJomunView.Name = "menu_barJomunView"
        '
        'BarInsert
        '
        Me.BarInsert.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarInsert.Appearance.Options.UseFont = True
        Me.BarInsert.AppearanceDisabled.Options.UseFont = True
        Me.BarInsert.Caption = "삽입"
        Me.BarInsert.Id = 80
        Me.BarInsert.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barInsertTable), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barInsertImg), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barInsertFormula), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barInsertSpecialChr), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barHorPaper, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barVerPaper)})
        Me.BarInsert.Name = "BarInsert"
        '
        'menu_barInsertTable
        '
        Me.menu_barInsertTable.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barInsertTable.Appearance.Options.UseFont = True
        Me.menu_barInsertTable.AppearanceDisabled.Options.UseFont = True
        Me.menu_barInsertTable.Caption = "표(테이블)"
        Me.menu_barInsertTable.Id = 81
        Me.menu_barInsertTable.ImageIndex = 36
        Me.menu_barInsertTable.Name = "menu_barInsertTable"
        '
        'menu_barInsertImg
        '
        Me.menu_barInsertImg.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barInsertImg.Appearance.Options.UseFont = True
        Me.menu_barInsertImg.AppearanceDisabled.Options.UseFont = True
        Me.menu_barInsertImg.Caption = "이미지(그림)"
        Me.menu_barInsertImg.Id = 82
        Me.menu_barInsertImg.ImageIndex = 37
        Me.menu_barInsertImg.Name = "menu_barInsertImg"
        '
        'menu_barInsertFormula
        '
        Me.menu_barInsertFormula.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barInsertFormula.Appearance.Options.UseFont = True
        Me.menu_barInsertFormula.AppearanceDisabled.Options.UseFont = True
        Me.menu_barInsertFormula.Caption = "계산식"
        Me.menu_barInsertFormula.Id = 83
        Me.menu_barInsertFormula.ImageIndex = 38
        Me.menu_barInsertFormula.Name = "menu_barInsertFormula"
        '
        'menu_barInsertSpecialChr
        '
        Me.menu_barInsertSpecialChr.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barInsertSpecialChr.Appearance.Options.UseFont = True
        Me.menu_barInsertSpecialChr.AppearanceDisabled.Options.UseFont = True
        Me.menu_barInsertSpecialChr.Caption = "기호"
        Me.menu_barInsertSpecialChr.Id = 85
        Me.menu_barInsertSpecialChr.ImageIndex = 4
        Me.menu_barInsertSpecialChr.Name = "menu_barInsertSpecialChr"
        '
        'menu_barHorPaper
        '
        Me.menu_barHorPaper.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barHorPaper.Appearance.Options.UseFont = True
        Me.menu_barHorPaper.AppearanceDisabled.Options.UseFont = True
        Me.menu_barHorPaper.Caption = "가로 편집 용지"
        Me.menu_barHorPaper.Id = 136
        Me.menu_barHorPaper.ImageIndex = 41
        Me.menu_barHorPaper.Name = "menu_barHorPaper"
        '
        'menu_barVerPaper
        '
        Me.menu_barVerPaper.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barVerPaper.Appearance.Options.UseFont = True
        Me.menu_barVerPaper.AppearanceDisabled.Options.UseFont = True
        Me.menu_barVerPaper.Caption = "세로 편집 용지"
        Me.menu_barVerPaper.Id = 137
        Me.menu_barVerPaper.ImageIndex = 42
        Me.menu_barVerPaper.Name = "menu_barVerPaper"
        '
        'BarJoMunEdit
        '
        Me.BarJoMunEdit.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarJoMunEdit.Appearance.Options.UseFont = True
        Me.BarJoMunEdit.AppearanceDisabled.Options.UseFont = True
        Me.BarJoMunEdit.Caption = "조문편집"
        Me.BarJoMunEdit.Id = 72
        Me.BarJoMunEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixPartArea), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixAllRev), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixNewContents), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixRemove), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixMove), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixExchange), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFixAllPartArea)})
        Me.BarJoMunEdit.Name = "BarJoMunEdit"
        Me.BarJoMunEdit.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'menu_barFixPartArea
        '
        Me.menu_barFixPartArea.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixPartArea.Appearance.Options.UseFont = True
        Me.menu_barFixPartArea.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixPartArea.Caption = "자구재설정"
        Me.menu_barFixPartArea.Id = 73
        Me.menu_barFixPartArea.ImageIndex = 34
        Me.menu_barFixPartArea.Name = "menu_barFixPartArea"
        '
        'menu_barFixAllRev
        '
        Me.menu_barFixAllRev.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixAllRev.Appearance.Options.UseFont = True
        Me.menu_barFixAllRev.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixAllRev.Caption = "전문개정"
        Me.menu_barFixAllRev.Id = 74
        Me.menu_barFixAllRev.ImageIndex = 31
        Me.menu_barFixAllRev.Name = "menu_barFixAllRev"
        '
        'menu_barFixNewContents
        '
        Me.menu_barFixNewContents.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixNewContents.Appearance.Options.UseFont = True
        Me.menu_barFixNewContents.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixNewContents.Caption = "신설"
        Me.menu_barFixNewContents.Id = 75
        Me.menu_barFixNewContents.ImageIndex = 29
        Me.menu_barFixNewContents.Name = "menu_barFixNewContents"
        '
        'menu_barFixRemove
        '
        Me.menu_barFixRemove.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixRemove.Appearance.Options.UseFont = True
        Me.menu_barFixRemove.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixRemove.Caption = "삭제"
        Me.menu_barFixRemove.Id = 76
        Me.menu_barFixRemove.ImageIndex = 30
        Me.menu_barFixRemove.Name = "menu_barFixRemove"
        '
        'menu_barFixMove
        '
        Me.menu_barFixMove.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixMove.Appearance.Options.UseFont = True
        Me.menu_barFixMove.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixMove.Caption = "이동"
        Me.menu_barFixMove.Id = 77
        Me.menu_barFixMove.ImageIndex = 32
        Me.menu_barFixMove.Name = "menu_barFixMove"
        '
        'menu_barFixExchange
        '
        Me.menu_barFixExchange.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixExchange.Appearance.Options.UseFont = True
        Me.menu_barFixExchange.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixExchange.Caption = "맞교환"
        Me.menu_barFixExchange.Id = 78
        Me.menu_barFixExchange.ImageIndex = 33
        Me.menu_barFixExchange.Name = "menu_barFixExchange"
        '
        'menu_barFixAllPartArea
        '
        Me.menu_barFixAllPartArea.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barFixAllPartArea.Appearance.Options.UseFont = True
        Me.menu_barFixAllPartArea.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFixAllPartArea.Caption = "일괄자구 변경"
        Me.menu_barFixAllPartArea.Id = 79
        Me.menu_barFixAllPartArea.ImageIndex = 35
        Me.menu_barFixAllPartArea.Name = "menu_barFixAllPartArea"
        '
        'BarADEdit
        '
        Me.BarADEdit.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarADEdit.Appearance.Options.UseFont = True
        Me.BarADEdit.Caption = "부칙편집"
        Me.BarADEdit.Id = 88
        Me.BarADEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barEnDate), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barTabeob_Revision), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barPrevADRev)})
        Me.BarADEdit.Name = "BarADEdit"
        '
        'menu_barEnDate
        '
        Me.menu_barEnDate.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barEnDate.Appearance.Options.UseFont = True
        Me.menu_barEnDate.AppearanceDisabled.Options.UseFont = True
        Me.menu_barEnDate.Caption = "시행일"
        Me.menu_barEnDate.Id = 89
        Me.menu_barEnDate.Name = "menu_barEnDate"
        '
        'menu_barTabeob_Revision
        '
        Me.menu_barTabeob_Revision.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barTabeob_Revision.Appearance.Options.UseFont = True
        Me.menu_barTabeob_Revision.AppearanceDisabled.Options.UseFont = True
        Me.menu_barTabeob_Revision.Caption = "타법개정"
        Me.menu_barTabeob_Revision.Id = 94
        Me.menu_barTabeob_Revision.Name = "menu_barTabeob_Revision"
        '
        'menu_barPrevADRev
        '
        Me.menu_barPrevADRev.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.menu_barPrevADRev.Appearance.Options.UseFont = True
        Me.menu_barPrevADRev.AppearanceDisabled.Options.UseFont = True
        Me.menu_barPrevADRev.Caption = "종전 부칙 개정"
        Me.menu_barPrevADRev.Id = 96
        Me.menu_barPrevADRev.Name = "menu_barPrevADRev"
        '
        'BarATFMEdit
        '
        Me.BarATFMEdit.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarATFMEdit.Appearance.Options.UseFont = True
        Me.BarATFMEdit.AppearanceDisabled.Options.UseFont = True
        Me.BarATFMEdit.Caption = "별표편집"
        Me.BarATFMEdit.Id = 97
        Me.BarATFMEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barATFMNew), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barATFMDel), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barATFMMove), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barATFMMoveExchange), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barATFMTotalRevision)})
        Me.BarATFMEdit.Name = "BarATFMEdit"
        '
        'menu_barATFMNew
        '
        Me.menu_barATFMNew.AppearanceDisabled.Options.UseFont = True
        Me.menu_barATFMNew.Caption = "별표 신설"
        Me.menu_barATFMNew.Id = 99
        Me.menu_barATFMNew.ImageIndex = 29
        Me.menu_barATFMNew.Name = "menu_barATFMNew"
        '
        'menu_barATFMDel
        '
        Me.menu_barATFMDel.AppearanceDisabled.Options.UseFont = True
        Me.menu_barATFMDel.Caption = "삭제"
        Me.menu_barATFMDel.Id = 100
        Me.menu_barATFMDel.ImageIndex = 30
        Me.menu_barATFMDel.Name = "menu_barATFMDel"
        '
        'menu_barATFMMove
        '
        Me.menu_barATFMMove.AppearanceDisabled.Options.UseFont = True
        Me.menu_barATFMMove.Caption = "별표 이동"
        Me.menu_barATFMMove.Id = 102
        Me.menu_barATFMMove.ImageIndex = 32
        Me.menu_barATFMMove.Name = "menu_barATFMMove"
        '
        'menu_barATFMMoveExchange
        '
        Me.menu_barATFMMoveExchange.AppearanceDisabled.Options.UseFont = True
        Me.menu_barATFMMoveExchange.Caption = "맞교환"
        Me.menu_barATFMMoveExchange.Id = 103
        Me.menu_barATFMMoveExchange.ImageIndex = 33
        Me.menu_barATFMMoveExchange.Name = "menu_barATFMMoveExchange"
        '
        'menu_barATFMTotalRevision
        '
        Me.menu_barATFMTotalRevision.AppearanceDisabled.Options.UseFont = True
        Me.menu_barATFMTotalRevision.Caption = "전문 개정"
        Me.menu_barATFMTotalRevision.Id = 101
        Me.menu_barATFMTotalRevision.ImageIndex = 31
        Me.menu_barATFMTotalRevision.Name = "menu_barATFMTotalRevision"
        '
        'BarExec
        '
        Me.BarExec.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarExec.Appearance.Options.UseFont = True
        Me.BarExec.AppearanceDisabled.Options.UseFont = True
        Me.BarExec.Caption = "실행/작성"
        Me.BarExec.Id = 104
        Me.BarExec.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barProcess), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barBodyProcess), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawDocCreate), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFwDocCreate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barPgDocCreate), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barModeChange, True)})
        Me.BarExec.Name = "BarExec"
        '
        'menu_barProcess
        '
        Me.menu_barProcess.AppearanceDisabled.Options.UseFont = True
        Me.menu_barProcess.Caption = "실행 (개정문/대비표 생성)"
        Me.menu_barProcess.Id = 105
        Me.menu_barProcess.Name = "menu_barProcess"
        '
        'menu_barBodyProcess
        '
        Me.menu_barBodyProcess.AppearanceDisabled.Options.UseFont = True
        Me.menu_barBodyProcess.Caption = "실행 (본문 생성)"
        Me.menu_barBodyProcess.Id = 106
        Me.menu_barBodyProcess.ImageIndex = 27
        Me.menu_barBodyProcess.Name = "menu_barBodyProcess"
        Me.menu_barBodyProcess.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'menu_barLawDocCreate
        '
        Me.menu_barLawDocCreate.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLawDocCreate.Caption = "법령안 작성"
        Me.menu_barLawDocCreate.Id = 107
        Me.menu_barLawDocCreate.ImageIndex = 58
        Me.menu_barLawDocCreate.Name = "menu_barLawDocCreate"
        '
        'menu_barFwDocCreate
        '
        Me.menu_barFwDocCreate.AppearanceDisabled.Options.UseFont = True
        Me.menu_barFwDocCreate.Caption = "입법예고문 작성"
        Me.menu_barFwDocCreate.Id = 108
        Me.menu_barFwDocCreate.ImageIndex = 24
        Me.menu_barFwDocCreate.Name = "menu_barFwDocCreate"
        '
        'menu_barPgDocCreate
        '
        Me.menu_barPgDocCreate.AppearanceDisabled.Options.UseFont = True
        Me.menu_barPgDocCreate.Caption = "관보게재문 작성"
        Me.menu_barPgDocCreate.Id = 109
        Me.menu_barPgDocCreate.ImageIndex = 23
        Me.menu_barPgDocCreate.Name = "menu_barPgDocCreate"
        '
        'menu_barModeChange
        '
        Me.menu_barModeChange.AppearanceDisabled.Options.UseFont = True
        Me.menu_barModeChange.Caption = "공포법령 업데이트(관보내용 현행화)"
        Me.menu_barModeChange.Id = 180
        Me.menu_barModeChange.ImageIndex = 96
        Me.menu_barModeChange.Name = "menu_barModeChange"
        '
        'BarReview
        '
        Me.BarReview.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarReview.Appearance.Options.UseFont = True
        Me.BarReview.Caption = "검토/검사"
        Me.BarReview.Id = 111
    End Sub


End Class
