Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        '
        'BarReview
        '
        Me.BarReview.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barMakingGuide), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barCreateContents), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barCheckJoContents), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarCheckJoMunOrder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarCheckSpecialChr), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barHyperLinkSet, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barHyperLinkDel), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barAlbeobReview, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barTermRefine), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barPmSpellingCheck), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLmStsOpen), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barStyling, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_pastDateCalculator)})
        Me.BarReview.Name = "BarReview"
        '
        'menu_barMakingGuide
        '
        Me.menu_barMakingGuide.AppearanceDisabled.Options.UseFont = True
        Me.menu_barMakingGuide.Caption = "입안·심사 기준 검색"
        Me.menu_barMakingGuide.Id = 162
        Me.menu_barMakingGuide.ImageIndex = 72
        Me.menu_barMakingGuide.Name = "menu_barMakingGuide"
        '
        'menu_barCreateContents
        '
        Me.menu_barCreateContents.AppearanceDisabled.Options.UseFont = True
        Me.menu_barCreateContents.Caption = "조문 입법례"
        Me.menu_barCreateContents.Id = 171
        Me.menu_barCreateContents.ImageIndex = 90
        Me.menu_barCreateContents.Name = "menu_barCreateContents"
        '
        'menu_barCheckJoContents
        '
        Me.menu_barCheckJoContents.Caption = "조문 검사"
        Me.menu_barCheckJoContents.Id = 202
        Me.menu_barCheckJoContents.ImageIndex = 20
        Me.menu_barCheckJoContents.Name = "menu_barCheckJoContents"
        '
        'menu_barHyperLinkSet
        '
        Me.menu_barHyperLinkSet.AppearanceDisabled.Options.UseFont = True
        Me.menu_barHyperLinkSet.Caption = "참조조문 링크 설정"
        Me.menu_barHyperLinkSet.Id = 183
        Me.menu_barHyperLinkSet.Name = "menu_barHyperLinkSet"
        '
        'menu_barHyperLinkDel
        '
        Me.menu_barHyperLinkDel.AppearanceDisabled.Options.UseFont = True
        Me.menu_barHyperLinkDel.Caption = "참조조문 링크 해제"
        Me.menu_barHyperLinkDel.Id = 173
        Me.menu_barHyperLinkDel.Name = "menu_barHyperLinkDel"
        '
        'menu_barAlbeobReview
        '
        Me.menu_barAlbeobReview.AppearanceDisabled.Options.UseFont = True
        Me.menu_barAlbeobReview.Caption = "용어정비기준 검사"
        Me.menu_barAlbeobReview.Id = 112
        Me.menu_barAlbeobReview.ImageIndex = 72
        Me.menu_barAlbeobReview.Name = "menu_barAlbeobReview"
        '
        'menu_barTermRefine
        '
        Me.menu_barTermRefine.AppearanceDisabled.Options.UseFont = True
        Me.menu_barTermRefine.Caption = "법령 용어검토"
        Me.menu_barTermRefine.Id = 160
        Me.menu_barTermRefine.ImageIndex = 20
        Me.menu_barTermRefine.Name = "menu_barTermRefine"
        '
        'menu_barPmSpellingCheck
        '
        Me.menu_barPmSpellingCheck.AppearanceDisabled.Options.UseFont = True
        Me.menu_barPmSpellingCheck.Caption = "한글 맞춤법 검사"
        Me.menu_barPmSpellingCheck.Id = 114
        Me.menu_barPmSpellingCheck.ImageIndex = 22
        Me.menu_barPmSpellingCheck.Name = "menu_barPmSpellingCheck"
        '
        'menu_barLmStsOpen
        '
        Me.menu_barLmStsOpen.Caption = "법령정비의견"
        Me.menu_barLmStsOpen.Enabled = False
        Me.menu_barLmStsOpen.Id = 201
        Me.menu_barLmStsOpen.Name = "menu_barLmStsOpen"
        '
        'menu_barStyling
        '
        Me.menu_barStyling.Caption = "스타일링"
        Me.menu_barStyling.Id = 70
        Me.menu_barStyling.ImageIndex = 45
        Me.menu_barStyling.Name = "menu_barStyling"
        '
        'menu_pastDateCalculator
        '
        Me.menu_pastDateCalculator.Caption = "경과한 날 계산기"
        Me.menu_pastDateCalculator.Id = 192
        Me.menu_pastDateCalculator.Name = "menu_pastDateCalculator"
        '
        'BarDocSch
        '
        Me.BarDocSch.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarDocSch.Appearance.Options.UseFont = True
        Me.BarDocSch.AppearanceDisabled.Options.UseFont = True
        Me.BarDocSch.Caption = "법령검색"
        Me.BarDocSch.Enabled = False
        Me.BarDocSch.Id = 177
        Me.BarDocSch.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawSch), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barDocSch), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSearchAD), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSearchReason), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSearchCommand), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barCheckReferOtherLaw, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSearchBeReferOtherLaw), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_relTaIndexPop, True)})
        Me.BarDocSch.Name = "BarDocSch"
        '
        'menu_barLawSch
        '
        Me.menu_barLawSch.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLawSch.Caption = "법령 검색"
        Me.menu_barLawSch.Id = 178
        Me.menu_barLawSch.ImageIndex = 69
        Me.menu_barLawSch.Name = "menu_barLawSch"
        '
        'menu_barDocSch
        '
        Me.menu_barDocSch.AppearanceDisabled.Options.UseFont = True
        Me.menu_barDocSch.Caption = "조문패턴 검색"
        Me.menu_barDocSch.Id = 179
        Me.menu_barDocSch.ImageIndex = 72
        Me.menu_barDocSch.Name = "menu_barDocSch"
        '
        'menu_barSearchAD
        '
        Me.menu_barSearchAD.Caption = "부칙 검색"
        Me.menu_barSearchAD.Id = 198
        Me.menu_barSearchAD.Name = "menu_barSearchAD"
        '
        'menu_barSearchReason
        '
        Me.menu_barSearchReason.AppearanceDisabled.Options.UseFont = True
        Me.menu_barSearchReason.Caption = "주요내용 검색"
        Me.menu_barSearchReason.Id = 185
        Me.menu_barSearchReason.ImageIndex = 91
        Me.menu_barSearchReason.Name = "menu_barSearchReason"
        '
        'menu_barSearchCommand
        '
        Me.menu_barSearchCommand.Caption = "개정문 검색"
        Me.menu_barSearchCommand.Id = 197
        Me.menu_barSearchCommand.Name = "menu_barSearchCommand"
        '
        'menu_barCheckReferOtherLaw
        '
        Me.menu_barCheckReferOtherLaw.Caption = "인용조문 검색(타법)"
        Me.menu_barCheckReferOtherLaw.Id = 181
        Me.menu_barCheckReferOtherLaw.Name = "menu_barCheckReferOtherLaw"
        '
        'menu_barSearchBeReferOtherLaw
        '
        Me.menu_barSearchBeReferOtherLaw.Caption = "피인용조문 검색"
        Me.menu_barSearchBeReferOtherLaw.Id = 196
        Me.menu_barSearchBeReferOtherLaw.Name = "menu_barSearchBeReferOtherLaw"
        '
        'menu_relTaIndexPop
        '
        Me.menu_relTaIndexPop.Caption = "조문별 연관법령 정보"
        Me.menu_relTaIndexPop.Id = 200
        Me.menu_relTaIndexPop.Name = "menu_relTaIndexPop"
        '
        'BarData
        '
        Me.BarData.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarData.Appearance.Options.UseFont = True
        Me.BarData.Caption = "자료실"
        Me.BarData.Id = 168
        Me.BarData.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barAlbeobStan), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawStan, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawStan2), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawStan3), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawStan4), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barOrdinGuide, True)})
        Me.BarData.Name = "BarData"
        '
        'menu_barAlbeobStan
        '
        Me.menu_barAlbeobStan.AppearanceDisabled.Options.UseFont = True
        Me.menu_barAlbeobStan.Caption = "알법정비기준"
        Me.menu_barAlbeobStan.Enabled = False
        Me.menu_barAlbeobStan.Id = 169
        Me.menu_barAlbeobStan.Name = "menu_barAlbeobStan"
        '
        'menu_barLawStan
        '
        Me.menu_barLawStan.Caption = "법령입안심사기준"
        Me.menu_barLawStan.Enabled = False
        Me.menu_barLawStan.Id = 170
        Me.menu_barLawStan.Name = "menu_barLawStan"
        '
        'menu_barLawStan2
        '
        Me.menu_barLawStan2.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLawStan2.Caption = "법령입안심사기준검토자료집 Ⅱ"
        Me.menu_barLawStan2.Enabled = False
        Me.menu_barLawStan2.Id = 174
        Me.menu_barLawStan2.Name = "menu_barLawStan2"
        '
        'menu_barLawStan3
        '
        Me.menu_barLawStan3.Caption = "법령입안심사기준검토자료집 III"
        Me.menu_barLawStan3.Enabled = False
        Me.menu_barLawStan3.Id = 175
        Me.menu_barLawStan3.Name = "menu_barLawStan3"
        '
        'menu_barLawStan4
        '
        Me.menu_barLawStan4.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLawStan4.Caption = "법령입안심사기준검토자료집 Ⅳ"
        Me.menu_barLawStan4.Enabled = False
        Me.menu_barLawStan4.Id = 176
        Me.menu_barLawStan4.Name = "menu_barLawStan4"
        '
        'menu_barOrdinGuide
        '
        Me.menu_barOrdinGuide.Caption = "자치법규입안길라잡이"
        Me.menu_barOrdinGuide.Enabled = False
        Me.menu_barOrdinGuide.Id = 204
        Me.menu_barOrdinGuide.Name = "menu_barOrdinGuide"
        '
        'BarHelp
        '
        Me.BarHelp.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.BarHelp.Appearance.Options.UseFont = True
        Me.BarHelp.AppearanceDisabled.Options.UseFont = True
        Me.BarHelp.Caption = "도움말"
        Me.BarHelp.Id = 115
        Me.BarHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barConfig), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barQuestion), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barDataInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barSysReqI), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barFunction), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barRequestMakingInfoSend), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barUpdateHistory, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLawNewTest, True), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barHomepage), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barPoll), New DevExpress.XtraBars.LinkPersistInfo(Me.menu_barLEVersionPopup, True)})
        Me.BarHelp.Name = "BarHelp"
        '
        'menu_barConfig
        '
        Me.menu_barConfig.Caption = "편집탭 설정"
        Me.menu_barConfig.Id = 139
        Me.menu_barConfig.ImageIndex = 57
        Me.menu_barConfig.Name = "menu_barConfig"
        '
        'menu_barQuestion
        '
        Me.menu_barQuestion.AppearanceDisabled.Options.UseFont = True
        Me.menu_barQuestion.Caption = "질의/답변"
        Me.menu_barQuestion.Enabled = False
        Me.menu_barQuestion.Id = 116
        Me.menu_barQuestion.ImageIndex = 56
        Me.menu_barQuestion.Name = "menu_barQuestion"
        '
        'menu_barDataInfo
        '
        Me.menu_barDataInfo.AppearanceDisabled.Options.UseFont = True
        Me.menu_barDataInfo.Caption = "시스템 자료실"
        Me.menu_barDataInfo.Enabled = False
        Me.menu_barDataInfo.Id = 117
        Me.menu_barDataInfo.ImageIndex = 55
        Me.menu_barDataInfo.Name = "menu_barDataInfo"
        '
        'menu_barSysReqI
        '
        Me.menu_barSysReqI.AppearanceDisabled.Options.UseFont = True
        Me.menu_barSysReqI.Caption = "시스템 요구사양"
        Me.menu_barSysReqI.Enabled = False
        Me.menu_barSysReqI.Id = 917
        Me.menu_barSysReqI.ImageIndex = 55
        Me.menu_barSysReqI.Name = "menu_barSysReqI"
        '
        'menu_barFunction
        '
        Me.menu_barFunction.Caption = "시스템오류신고"
        Me.menu_barFunction.Enabled = False
        Me.menu_barFunction.Id = 118
        Me.menu_barFunction.ImageIndex = 92
        Me.menu_barFunction.Name = "menu_barFunction"
        Me.menu_barFunction.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'menu_barRequestMakingInfoSend
        '
        Me.menu_barRequestMakingInfoSend.AppearanceDisabled.Options.UseFont = True
        Me.menu_barRequestMakingInfoSend.Caption = "입법정보 발송 신청"
        Me.menu_barRequestMakingInfoSend.Enabled = False
        Me.menu_barRequestMakingInfoSend.Id = 182
        Me.menu_barRequestMakingInfoSend.Name = "menu_barRequestMakingInfoSend"
        '
        'menu_barUpdateHistory
        '
        Me.menu_barUpdateHistory.AppearanceDisabled.Options.UseFont = True
        Me.menu_barUpdateHistory.Caption = "업데이트 이력"
        Me.menu_barUpdateHistory.Enabled = False
        Me.menu_barUpdateHistory.Id = 166
        Me.menu_barUpdateHistory.Name = "menu_barUpdateHistory"
        '
        'menu_barLawNewTest
        '
        Me.menu_barLawNewTest.AppearanceDisabled.Options.UseFont = True
        Me.menu_barLawNewTest.Caption = "테스트(법령안작성)"
        Me.menu_barLawNewTest.Id = 172
        Me.menu_barLawNewTest.Name = "menu_barLawNewTest"
        '
        'menu_barHomepage
        '
        Me.menu_barHomepage.AppearanceDisabled.Options.UseFont = True
        Me.menu_barHomepage.Caption = "정부입법지원센터"
        Me.menu_barHomepage.Enabled = False
        Me.menu_barHomepage.Id = 147
        Me.menu_barHomepage.Name = "menu_barHomepage"
        '
        'menu_barPoll
        '
        Me.menu_barPoll.AppearanceDisabled.Options.UseFont = True
        Me.menu_barPoll.Caption = "법령안편집기 만족도조사"
        Me.menu_barPoll.Enabled = False
        Me.menu_barPoll.Id = 184
        Me.menu_barPoll.Name = "menu_barPoll"
        '
        'menu_barLEVersionPopup
        '
        Me.menu_barLEVersionPopup.Caption = "법령안편집기 정보"
        Me.menu_barLEVersionPopup.Id = 150
        Me.menu_barLEVersionPopup.Name = "menu_barLEVersionPopup"
        '
        'btnModeChange
        '
        Me.btnModeChange.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnModeChange.AppearanceDisabled.Options.UseFont = True
        Me.btnModeChange.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btnModeChange.Caption = "공포법령 작성"
        Me.btnModeChange.Id = 157
        Me.btnModeChange.ImageIndex = 68
        Me.btnModeChange.Name = "btnModeChange"
        Me.btnModeChange.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.BarStaticItem1.Appearance.Options.UseFont = True
        Me.BarStaticItem1.AppearanceDisabled.Options.UseFont = True
        Me.BarStaticItem1.Caption = "     "
        Me.BarStaticItem1.Id = 159
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'stLoginNm
        '
        Me.stLoginNm.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.stLoginNm.AppearanceDisabled.Options.UseFont = True
        Me.stLoginNm.Caption = "홍길동"
        Me.stLoginNm.Id = 152
        Me.stLoginNm.Name = "stLoginNm"
        Me.stLoginNm.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'btnLogin
        '
        Me.btnLogin.Appearance.Options.UseFont = True
        Me.btnLogin.Caption = "로그인"
        Me.btnLogin.Enabled = False
        Me.btnLogin.Id = 153
        Me.btnLogin.ImageIndex = 66
        Me.btnLogin.Name = "btnLogin"
        '
        'btnLogout
        '
        Me.btnLogout.Appearance.Options.UseFont = True
        Me.btnLogout.AppearanceDisabled.Options.UseFont = True
        Me.btnLogout.Caption = "로그아웃"
        Me.btnLogout.Id = 154
        Me.btnLogout.ImageIndex = 67
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnLawInfo
        '
        Me.btnLawInfo.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnLawInfo.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLawInfo.Appearance.Options.UseFont = True
        Me.btnLawInfo.AppearanceDisabled.Options.UseFont = True
        Me.btnLawInfo.Caption = "법령안 정보"
        Me.btnLawInfo.Id = 120
        Me.btnLawInfo.ImageIndex = 59
        Me.btnLawInfo.Name = "btnLawInfo"
        '
        'btnConfig
        '
        Me.btnConfig.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnConfig.Appearance.Options.UseFont = True
        Me.btnConfig.AppearanceDisabled.Options.UseFont = True
        Me.btnConfig.Caption = "설정"
        Me.btnConfig.Id = 121
        Me.btnConfig.ImageIndex = 60
        Me.btnConfig.Name = "btnConfig"
        '
        'btnQuestion
        '
        Me.btnQuestion.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnQuestion.Appearance.Options.UseFont = True
        Me.btnQuestion.Caption = "질문하기"
        Me.btnQuestion.Enabled = False
        Me.btnQuestion.Id = 122
        Me.btnQuestion.ImageIndex = 61
        Me.btnQuestion.Name = "btnQuestion"
        '
        'btnExit
        '
        Me.btnExit.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnExit.Appearance.Options.UseFont = True
        Me.btnExit.AppearanceDisabled.Options.UseFont = True
        Me.btnExit.Caption = "프로그램 종료"
        Me.btnExit.Id = 119
        Me.btnExit.ImageIndex = 62
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'barDockControlTop
        '
        Me.barDockControlTop.Appearance.Options.UseFont = True
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1948, 26)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.Appearance.Options.UseFont = True
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 339)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1948, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.Appearance.Options.UseFont = True
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 26)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 313)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.Appearance.Options.UseFont = True
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1948, 26)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 313)
        '
        'btnPmOpenListDel
        '
        Me.btnPmOpenListDel.Appearance.Options.UseFont = True
        Me.btnPmOpenListDel.AppearanceDisabled.Options.UseFont = True
        Me.btnPmOpenListDel.Caption = "최근 목록 지우기"
        Me.btnPmOpenListDel.Id = 0
        Me.btnPmOpenListDel.Name = "btnPmOpenListDel"
        '
        'btnPmOpenListNotExistDel
        '
        Me.btnPmOpenListNotExistDel.Appearance.Options.UseFont = True
        Me.btnPmOpenListNotExistDel.AppearanceDisabled.Options.UseFont = True
        Me.btnPmOpenListNotExistDel.Caption = "미존재 목록 지우기"
        Me.btnPmOpenListNotExistDel.Id = 1
        Me.btnPmOpenListNotExistDel.Name = "btnPmOpenListNotExistDel"
        '
        'btnPmServerFileOpen
        '
        Me.btnPmServerFileOpen.Appearance.Options.UseFont = True
        Me.btnPmServerFileOpen.AppearanceDisabled.Options.UseFont = True
        Me.btnPmServerFileOpen.Caption = "서버에서 불러오기"
        Me.btnPmServerFileOpen.Enabled = False
        Me.btnPmServerFileOpen.Id = 2
        Me.btnPmServerFileOpen.Name = "btnPmServerFileOpen"
        '
        'BarLinkContainerItem1
        '
        Me.BarLinkContainerItem1.Appearance.Options.UseFont = True
        Me.BarLinkContainerItem1.AppearanceDisabled.Options.UseFont = True
        Me.BarLinkContainerItem1.Caption = "최근 목록"
        Me.BarLinkContainerItem1.Id = 3
        Me.BarLinkContainerItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem4)})
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Appearance.Options.UseFont = True
        Me.BarButtonItem4.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem4.Caption = "BarButtonItem4"
        Me.BarButtonItem4.Id = 5
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'btnPmOpenList
        '
        Me.btnPmOpenList.Appearance.Options.UseFont = True
        Me.btnPmOpenList.AppearanceDisabled.Options.UseFont = True
        Me.btnPmOpenList.Caption = "최근 사용 목록"
        Me.btnPmOpenList.Id = 4
        Me.btnPmOpenList.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem68)})
        Me.btnPmOpenList.Name = "btnPmOpenList"
        '
        'BarButtonItem68
        '
        Me.BarButtonItem68.Appearance.Options.UseFont = True
        Me.BarButtonItem68.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem68.Caption = "BarButtonItem68"
        Me.BarButtonItem68.Id = 132
        Me.BarButtonItem68.Name = "BarButtonItem68"
        '
        'BarButtonItem5
        '
        Me.BarButtonItem5.Appearance.Options.UseFont = True
        Me.BarButtonItem5.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem5.Caption = "법령1"
        Me.BarButtonItem5.Id = 6
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        Me.BarButtonItem6.Appearance.Options.UseFont = True
        Me.BarButtonItem6.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem6.Caption = "법령2"
        Me.BarButtonItem6.Id = 7
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'btnPmServerSave
        '
        Me.btnPmServerSave.Appearance.Options.UseFont = True
        Me.btnPmServerSave.AppearanceDisabled.Options.UseFont = True
        Me.btnPmServerSave.Caption = "서버 저장하기"
        Me.btnPmServerSave.Enabled = False
        Me.btnPmServerSave.Id = 8
        Me.btnPmServerSave.Name = "btnPmServerSave"
        '
        'btnPmPcSave
        '
        Me.btnPmPcSave.Appearance.Options.UseFont = True
        Me.btnPmPcSave.AppearanceDisabled.Options.UseFont = True
        Me.btnPmPcSave.Caption = "PC 저장하기"
        Me.btnPmPcSave.Id = 9
        Me.btnPmPcSave.Name = "btnPmPcSave"
        '
        'btnPm1Number
        '
        Me.btnPm1Number.Appearance.Options.UseFont = True
        Me.btnPm1Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm1Number.Caption = "① (제1항)"
        Me.btnPm1Number.Id = 10
        Me.btnPm1Number.Name = "btnPm1Number"
        '
        'btnPm2Number
        '
        Me.btnPm2Number.Appearance.Options.UseFont = True
        Me.btnPm2Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm2Number.Caption = "② (제2항)"
        Me.btnPm2Number.Id = 11
        Me.btnPm2Number.Name = "btnPm2Number"
        '
        'btnPm3Number
        '
        Me.btnPm3Number.Appearance.Options.UseFont = True
        Me.btnPm3Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm3Number.Caption = "③ (제3항)"
        Me.btnPm3Number.Id = 12
        Me.btnPm3Number.Name = "btnPm3Number"
        '
        'btnPm4Number
        '
        Me.btnPm4Number.Appearance.Options.UseFont = True
        Me.btnPm4Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm4Number.Caption = "④ (제4항)"
        Me.btnPm4Number.Id = 13
        Me.btnPm4Number.Name = "btnPm4Number"
        '
        'btnPm5Number
        '
        Me.btnPm5Number.Appearance.Options.UseFont = True
        Me.btnPm5Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm5Number.Caption = "⑤ (제5항)"
        Me.btnPm5Number.Id = 14
        Me.btnPm5Number.Name = "btnPm5Number"
        '
        'btnPm6Number
        '
        Me.btnPm6Number.Appearance.Options.UseFont = True
        Me.btnPm6Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm6Number.Caption = "⑥ (제6항)"
        Me.btnPm6Number.Id = 15
        Me.btnPm6Number.Name = "btnPm6Number"
        '
        'btnPm7Number
        '
        Me.btnPm7Number.Appearance.Options.UseFont = True
        Me.btnPm7Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm7Number.Caption = "⑦ (제7항)"
        Me.btnPm7Number.Id = 16
        Me.btnPm7Number.Name = "btnPm7Number"
        '
        'btnPm8Number
        '
        Me.btnPm8Number.Appearance.Options.UseFont = True
        Me.btnPm8Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm8Number.Caption = "⑧ (제8항)"
        Me.btnPm8Number.Id = 17
        Me.btnPm8Number.Name = "btnPm8Number"
        '
        'btnPm9Number
        '
        Me.btnPm9Number.Appearance.Options.UseFont = True
        Me.btnPm9Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm9Number.Caption = "⑨ (제9항)"
        Me.btnPm9Number.Id = 18
        Me.btnPm9Number.Name = "btnPm9Number"
        '
        'btnPm10Number
        '
        Me.btnPm10Number.Appearance.Options.UseFont = True
        Me.btnPm10Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm10Number.Caption = "⑩ (제10항)"
        Me.btnPm10Number.Id = 19
        Me.btnPm10Number.Name = "btnPm10Number"
        '
        'btnPm11Number
        '
        Me.btnPm11Number.Appearance.Options.UseFont = True
        Me.btnPm11Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm11Number.Caption = "⑪ (제11항)"
        Me.btnPm11Number.Id = 20
        Me.btnPm11Number.Name = "btnPm11Number"
        '
        'btnPm12Number
        '
        Me.btnPm12Number.Appearance.Options.UseFont = True
        Me.btnPm12Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm12Number.Caption = "⑫ (제12항)"
        Me.btnPm12Number.Id = 21
        Me.btnPm12Number.Name = "btnPm12Number"
        '
        'btnPm13Number
        '
        Me.btnPm13Number.Appearance.Options.UseFont = True
        Me.btnPm13Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm13Number.Caption = "⑬ (제13항)"
        Me.btnPm13Number.Id = 22
        Me.btnPm13Number.Name = "btnPm13Number"
        '
        'btnPm14Number
        '
        Me.btnPm14Number.Appearance.Options.UseFont = True
        Me.btnPm14Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm14Number.Caption = "⑭ (제14항)"
        Me.btnPm14Number.Id = 23
        Me.btnPm14Number.Name = "btnPm14Number"
        '
        'btnPm15Number
        '
        Me.btnPm15Number.Appearance.Options.UseFont = True
        Me.btnPm15Number.AppearanceDisabled.Options.UseFont = True
        Me.btnPm15Number.Caption = "⑮ (제15항)"
        Me.btnPm15Number.Id = 24
        Me.btnPm15Number.Name = "btnPm15Number"
        '
        'btnPmSymbolLeft
        '
        Me.btnPmSymbolLeft.Appearance.Options.UseFont = True
        Me.btnPmSymbolLeft.AppearanceDisabled.Options.UseFont = True
        Me.btnPmSymbolLeft.Caption = "「 (왼쪽 낫)"
        Me.btnPmSymbolLeft.Id = 25
        Me.btnPmSymbolLeft.Name = "btnPmSymbolLeft"
        '
        'btnPmSymbolRight
        '
        Me.btnPmSymbolRight.Appearance.Options.UseFont = True
        Me.btnPmSymbolRight.AppearanceDisabled.Options.UseFont = True
        Me.btnPmSymbolRight.Caption = "」 (오른쪽 낫)"
        Me.btnPmSymbolRight.Id = 26
        Me.btnPmSymbolRight.Name = "btnPmSymbolRight"
        '
        'btnPmSymbolBoth
        '
        Me.btnPmSymbolBoth.Appearance.Options.UseFont = True
        Me.btnPmSymbolBoth.AppearanceDisabled.Options.UseFont = True
        Me.btnPmSymbolBoth.Caption = "「」 (양쪽 낫)"
        Me.btnPmSymbolBoth.Id = 27
        Me.btnPmSymbolBoth.Name = "btnPmSymbolBoth"
        '
        'btnPmDot
        '
        Me.btnPmDot.Appearance.Options.UseFont = True
        Me.btnPmDot.AppearanceDisabled.Options.UseFont = True
        Me.btnPmDot.Caption = "ㆍ (가운데 점)"
        Me.btnPmDot.Id = 28
        Me.btnPmDot.Name = "btnPmDot"
        '
        'btnPmRangeJomun
        '
        Me.btnPmRangeJomun.Appearance.Options.UseFont = True
        Me.btnPmRangeJomun.AppearanceDisabled.Options.UseFont = True
        Me.btnPmRangeJomun.Caption = "조문"
        Me.btnPmRangeJomun.Id = 31
        Me.btnPmRangeJomun.Name = "btnPmRangeJomun"
        '
        'btnPmRangeHang
        '
        Me.btnPmRangeHang.Appearance.Options.UseFont = True
        Me.btnPmRangeHang.AppearanceDisabled.Options.UseFont = True
        Me.btnPmRangeHang.Caption = "항"
        Me.btnPmRangeHang.Id = 32
        Me.btnPmRangeHang.Name = "btnPmRangeHang"
        '
        'btnPmRangeBody
        '
        Me.btnPmRangeBody.Appearance.Options.UseFont = True
        Me.btnPmRangeBody.AppearanceDisabled.Options.UseFont = True
        Me.btnPmRangeBody.Caption = "본문"
        Me.btnPmRangeBody.Id = 33
        Me.btnPmRangeBody.Name = "btnPmRangeBody"
        '
        'btnPmRangeDanseo
        '
        Me.btnPmRangeDanseo.Appearance.Options.UseFont = True
        Me.btnPmRangeDanseo.AppearanceDisabled.Options.UseFont = True
        Me.btnPmRangeDanseo.Caption = "단서"
        Me.btnPmRangeDanseo.Id = 34
        Me.btnPmRangeDanseo.Name = "btnPmRangeDanseo"
        '
        'btnPmRangeEach
        '
        Me.btnPmRangeEach.Appearance.Options.UseFont = True
        Me.btnPmRangeEach.AppearanceDisabled.Options.UseFont = True
        Me.btnPmRangeEach.Caption = "각 호"
        Me.btnPmRangeEach.Id = 35
        Me.btnPmRangeEach.Name = "btnPmRangeEach"
        '
        'btnPmRangeIndexEtc
        '
        Me.btnPmRangeIndexEtc.Appearance.Options.UseFont = True
        Me.btnPmRangeIndexEtc.Caption = "각 호외"
        Me.btnPmRangeIndexEtc.Id = 36
        Me.btnPmRangeIndexEtc.Name = "btnPmRangeIndexEtc"
        '
        'btnPmJaguRange
        '
        Me.btnPmJaguRange.Appearance.Options.UseFont = True
        Me.btnPmJaguRange.AppearanceDisabled.Options.UseFont = True
        Me.btnPmJaguRange.Caption = "범위설정"
        Me.btnPmJaguRange.Id = 37
        Me.btnPmJaguRange.Name = "btnPmJaguRange"
        '
        'btnPmJaguBatch
        '
        Me.btnPmJaguBatch.Appearance.Options.UseFont = True
        Me.btnPmJaguBatch.AppearanceDisabled.Options.UseFont = True
        Me.btnPmJaguBatch.Caption = "일괄 자구변경"
        Me.btnPmJaguBatch.Id = 38
        Me.btnPmJaguBatch.Name = "btnPmJaguBatch"
        '
        'btnPmNewJomun
        '
        Me.btnPmNewJomun.Appearance.Options.UseFont = True
        Me.btnPmNewJomun.AppearanceDisabled.Options.UseFont = True
        Me.btnPmNewJomun.Caption = "조문"
        Me.btnPmNewJomun.Id = 39
        Me.btnPmNewJomun.Name = "btnPmNewJomun"
        '
        'btnPmNewHang
        '
        Me.btnPmNewHang.Appearance.Options.UseFont = True
        Me.btnPmNewHang.AppearanceDisabled.Options.UseFont = True
        Me.btnPmNewHang.Caption = "항"
        Me.btnPmNewHang.Id = 40
        Me.btnPmNewHang.Name = "btnPmNewHang"
        '
        'btnPmDelJomun
        '
        Me.btnPmDelJomun.Appearance.Options.UseFont = True
        Me.btnPmDelJomun.AppearanceDisabled.Options.UseFont = True
        Me.btnPmDelJomun.Caption = "조문"
        Me.btnPmDelJomun.Id = 41
        Me.btnPmDelJomun.Name = "btnPmDelJomun"
        '
        'btnPmDelHnag
        '
        Me.btnPmDelHnag.Appearance.Options.UseFont = True
        Me.btnPmDelHnag.AppearanceDisabled.Options.UseFont = True
        Me.btnPmDelHnag.Caption = "항"
        Me.btnPmDelHnag.Id = 42
        Me.btnPmDelHnag.Name = "btnPmDelHnag"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Appearance.Options.UseFont = True
        Me.BarSubItem2.AppearanceDisabled.Options.UseFont = True
        Me.BarSubItem2.Caption = "화면구성"
        Me.BarSubItem2.Id = 58
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem13), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem14), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem15), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem16), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem17)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BarButtonItem13
        '
        Me.BarButtonItem13.Appearance.Options.UseFont = True
        Me.BarButtonItem13.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem13.Caption = "현행/개정법령+개정문"
        Me.BarButtonItem13.Id = 59
        Me.BarButtonItem13.Name = "BarButtonItem13"
        '
        'BarButtonItem14
        '
        Me.BarButtonItem14.Appearance.Options.UseFont = True
        Me.BarButtonItem14.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem14.Caption = "개정문+현행/개정법령"
        Me.BarButtonItem14.Id = 60
        Me.BarButtonItem14.Name = "BarButtonItem14"
        '
        'BarButtonItem15
        '
        Me.BarButtonItem15.Appearance.Options.UseFont = True
        Me.BarButtonItem15.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem15.Caption = "대비표+현행/개정법령"
        Me.BarButtonItem15.Id = 61
        Me.BarButtonItem15.Name = "BarButtonItem15"
        '
        'BarButtonItem16
        '
        Me.BarButtonItem16.Appearance.Options.UseFont = True
        Me.BarButtonItem16.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem16.Caption = "개정문+대비표"
        Me.BarButtonItem16.Id = 62
        Me.BarButtonItem16.Name = "BarButtonItem16"
        '
        'BarButtonItem17
        '
        Me.BarButtonItem17.Appearance.Options.UseFont = True
        Me.BarButtonItem17.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem17.Caption = "대비표+개정문"
        Me.BarButtonItem17.Id = 63
        Me.BarButtonItem17.Name = "BarButtonItem17"
        '
        'BarButtonItem20
        '
        Me.BarButtonItem20.Appearance.Options.UseFont = True
        Me.BarButtonItem20.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem20.Caption = "특수문자 변경"
        Me.BarButtonItem20.Id = 67
        Me.BarButtonItem20.Name = "BarButtonItem20"
        '
        'BarButtonItem21
        '
        Me.BarButtonItem21.Appearance.Options.UseFont = True
        Me.BarButtonItem21.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem21.Caption = "법령구조"
        Me.BarButtonItem21.Id = 68
        Me.BarButtonItem21.Name = "BarButtonItem21"
        '
        'btnBarInsertSymbol
        '
        Me.btnBarInsertSymbol.Appearance.Options.UseFont = True
        Me.btnBarInsertSymbol.AppearanceDisabled.Options.UseFont = True
        Me.btnBarInsertSymbol.Caption = "특수문자"
        Me.btnBarInsertSymbol.Id = 84
        Me.btnBarInsertSymbol.ImageIndex = 40
        Me.btnBarInsertSymbol.Name = "btnBarInsertSymbol"
        '
        'BarButtonItem38
        '
        Me.BarButtonItem38.Appearance.Options.UseFont = True
        Me.BarButtonItem38.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem38.Caption = "적용례"
        Me.BarButtonItem38.Id = 90
        Me.BarButtonItem38.Name = "BarButtonItem38"
        '
        'BarButtonItem39
        '
        Me.BarButtonItem39.Appearance.Options.UseFont = True
        Me.BarButtonItem39.AppearanceDisabled.Options.UseFont = True
        Me.BarButtonItem39.Caption = "특례"
        Me.BarButtonItem39.Id = 91
        Me.BarButtonItem39.Name = "BarButtonItem39"
        '
        'BarButtonItem40
        '
        Me.BarButtonItem40.Appearance.Options.UseFont = True

    End Sub

End Class
