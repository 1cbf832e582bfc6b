' Connects the main menu's toolbar buttons, popup entries and menu bar items to a few shared
' handlers, and stores in each control's Tag the command value it stands for. Most Tags are
' LawMenuEventType values, but the numbered and symbol special-character popup buttons carry
' LawSpecialChrType values. Plain buttons reach btnMenu_Click through Click, and bar items reach
' btnBar_ItemClick through ItemClick. Seven drop-down buttons also reach
' btnMenu_ShowDropDownControl. Because the handlers are shared, the sender and its Tag are what
' separates one control from another, and many controls carry the same value so one command can
' start from several places.
Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Call this once. AddHandler adds a new subscription without checking for an existing one, so
    ''' a second call would make each click run its handler twice. No click can be handled until
    ''' this method returns, so inside it the order of Tag assignments and AddHandler calls does not
    ''' change behavior.
    ''' </summary>
    Private Sub SetMenuType()
        ' btnModeChange is wired through ItemClick below, so it is a bar item like
        ' menu_barModeChange. Both carry ModeChange and reach btnBar_ItemClick.
        btnModeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ModeChange
        '글 입력/수정 Tag지정
        menu_barModeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ModeChange
        AddHandler btnModeChange.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barModeChange.ItemClick, AddressOf btnBar_ItemClick

        ' These seven drop-down buttons share one ShowDropDownControl handler, which gets each
        ' button as sender. btnFileOpen, btnFileSave and the five revision buttons also get a
        ' Click subscription further down, so showing the drop-down and a plain click reach
        ' different handlers.
        AddHandler btnFileOpen.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnFileSave.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateToAllRev.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnForceMoveTo.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateToDelete.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateMoveFrom.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnForceExchange.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl

        '파일 메뉴버튼
        btnFileNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNew
        ' btnPmLawNew repeats FileNew from btnFileNew, while the PG and test variants get values
        ' of their own. This method attaches no handler to btnPmLawNew or btnPmPGNew.
        btnPmLawNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNew
        btnPmPGNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNewPG
        ' menu_barLawNewTest is a bar item, so its handler is attached through ItemClick rather
        ' than Click.
        menu_barLawNewTest.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNewTest
        btnFileOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpen
        ' FileOpenListDel and FileOpenListNotExistDel are separate from FileOpen, so each popup
        ' action can be told apart by its Tag alone.
        btnPmOpenListDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpenListDel
        btnPmOpenListNotExistDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpenListNotExistDel
        btnPmServerFileOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpenServerFileOpen
        btnFileSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSave
        btnPmPcSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSavePc
        btnPmPcSaveAs.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSaveAsPC
        ' The popup server save uses FileSaveServer_popSelect, and the File menu's server save
        ' uses FileSaveServer_main, so these two can be told apart by Tag. The two PC save pairs
        ' share their values.
        btnPmServerSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSaveServer_popSelect

        AddHandler menu_barLawNewTest.ItemClick, AddressOf btnBar_ItemClick
        ' Only the three top-level file buttons get Click here. The btnPm file entries above
        ' receive a Tag but no handler in this method.
        AddHandler btnFileNew.Click, AddressOf btnMenu_Click
        AddHandler btnFileOpen.Click, AddressOf btnMenu_Click
        AddHandler btnFileSave.Click, AddressOf btnMenu_Click


        '입력메뉴 버튼
        btnSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialChrSymbol
        btnTableInsert.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialTableInsert
        ' From here to btnPmDot the Tag holds a LawSpecialChrType rather than a LawMenuEventType.
        ' Tag is typed Object, so the boxed value keeps its enum type, and code reading these Tags
        ' must treat them as LawSpecialChrType.
        btnPm1Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.Number
        btnPm2Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.UnderOneSpace
        btnPm3Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.UnderTwoSpace
        btnPm4Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.UnderThreeSpace
        btnPm5Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.RoundNumber
        btnPm6Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.RoundKor
        btnPm7Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.RoundEng
        btnPm8Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.UpperRoundNumber
        btnPm9Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.Kor
        btnPm10Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.Eng
        btnPm11Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.RoundFormula
        btnPm12Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.AlphaOrNumber
        btnPm13Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.Akor
        btnPm14Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.AEng
        btnPm15Number.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.OnlyKor
        btnPmSymbolLeft.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.OtherLeft
        btnPmSymbolRight.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.OtherRight
        btnPmSymbolBoth.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.OtherCenter
        btnPmDot.Tag = LawEditor.FrameWork.Com.LawSpecialChrType.OtherDot

        ' Only the two input toolbar buttons are subscribed. The numbered and symbol popup buttons
        ' above get only their Tags in this method.
        AddHandler btnSpecialChr.Click, AddressOf btnMenu_Click
        AddHandler btnTableInsert.Click, AddressOf btnMenu_Click


        ' btnPmNewJomun and btnPmNewHang get Tags but no handler here. The five buttons from
        ' btnForceMoveTo to btnUpdateToAllRev are subscribed both to Click below and to
        ' ShowDropDownControl above.
        btnPmNewJomun.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolNewJomun
        btnPmNewHang.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolNewHang
        btnForceMoveTo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolForceToMove
        btnUpdateMoveFrom.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolUpdateToMove
        btnForceExchange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolForceToExchange
        btnUpdateToDelete.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolUpdateToDelete
        btnUpdateToAllRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolUpdateToAllRev
        btnPmRangeJomun.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeJomun
        ' btnPmRangeHang maps to RevisionToolRangeIndex and btnPmRangeEach maps to
        ' RevisionToolRangeIndexEach. The enum names differ from the button names, so trace a
        ' command by its enum value.
        btnPmRangeHang.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeIndex
        btnPmRangeBody.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeBody
        btnPmRangeDanseo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeDanseo
        btnPmRangeEach.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeIndexEach
        btnPmRangeIndexEtc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeIndexEtc
        btnPmRangeTitleEtc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeTitleEtc
        ' btnpdateAllChanges and btnRangeChange are the only Click-wired buttons in this group
        ' that have no drop-down handler.
        btnpdateAllChanges.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolBatchChange
        btnRangeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionToolRangeChange

        AddHandler btnpdateAllChanges.Click, AddressOf btnMenu_Click
        AddHandler btnRangeChange.Click, AddressOf btnMenu_Click
        AddHandler btnForceMoveTo.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateMoveFrom.Click, AddressOf btnMenu_Click
        AddHandler btnForceExchange.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateToDelete.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateToAllRev.Click, AddressOf btnMenu_Click

        ''개정 메뉴버튼
        btnReorderAttaches.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ReorderAttaches
        ' btnStyling2 and menu_barStyling share OptStyling.
        btnStyling2.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptStyling
        btnHwpTool.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptHwpTool

        AddHandler btnReorderAttaches.Click, AddressOf btnMenu_Click
        AddHandler btnStyling2.Click, AddressOf btnMenu_Click
        AddHandler btnHwpTool.Click, AddressOf btnMenu_Click

        ' The toolbar, PG and popup buttons share RevisionProProcess and RevisionProProcessAll, so each group
        ' starts the same command from different places. Changing one enum value here affects only
        ' the one control it is assigned to.
        btnDiffProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcess
        btnProcessPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcess
        btnDiffProcessALL.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcessAll
        btnProcessPGAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcessAll
        btnPmExec.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcess
        btnPmExecAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcessAll
        ' The four toolbar process buttons use Click. The popup entries btnPmExec and btnPmExecAll
        ' are bar items and use ItemClick, so one command value reaches two different handlers
        ' depending on where it was started.
        AddHandler btnDiffProcess.Click, AddressOf btnMenu_Click
        AddHandler btnProcessPG.Click, AddressOf btnMenu_Click
        AddHandler btnDiffProcessALL.Click, AddressOf btnMenu_Click
        AddHandler btnProcessPGAll.Click, AddressOf btnMenu_Click
        AddHandler btnPmExec.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnPmExecAll.ItemClick, AddressOf btnBar_ItemClick

        ' Each doc-create and plan-convert button below gets its own Click subscription. The four
        ' PlanConvertTo values are distinct, one per button.
        btnFwDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateFw
        btnPgDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreatePg
        btnPgDocBatch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreatePgBatch
        ' btnADDocCreate and btnBatchDocCreate carry the same DocCreateAD value, as does
        ' mnuViewOtherCommand further down.
        btnADDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateAD
        btnBatchDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateAD
        btnConvertPlanToCou.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanConvertToCou
        btnConvertPlanToGov.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanConvertToGov
        btnConvertPlanToAssG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanConvertToAssG
        btnConvertPlanToAssC.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanConvertToAssC
        btnUpdatePlanDoc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateLaw
        ' btnSwitchWorksToPG carries LawPgEfList, a value no other control in this method uses.
        btnSwitchWorksToPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawPgEfList


        AddHandler btnFwDocCreate.Click, AddressOf btnMenu_Click
        AddHandler btnPgDocCreate.Click, AddressOf btnMenu_Click
        AddHandler btnPgDocBatch.Click, AddressOf btnMenu_Click
        AddHandler btnADDocCreate.Click, AddressOf btnMenu_Click
        AddHandler btnBatchDocCreate.Click, AddressOf btnMenu_Click
        AddHandler btnUpdatePlanDoc.Click, AddressOf btnMenu_Click
        AddHandler btnConvertPlanToCou.Click, AddressOf btnMenu_Click
        AddHandler btnConvertPlanToGov.Click, AddressOf btnMenu_Click
        AddHandler btnConvertPlanToAssG.Click, AddressOf btnMenu_Click
        AddHandler btnConvertPlanToAssC.Click, AddressOf btnMenu_Click
        AddHandler btnSwitchWorksToPG.Click, AddressOf btnMenu_Click
        ' btnWorkBatchJob is subscribed here before its Tag is set a few lines down. That order
        ' has no effect, because both steps finish before any click can be handled.
        AddHandler btnWorkBatchJob.Click, AddressOf btnMenu_Click

        ' btnUpdatePGLawFiles gets its Click subscription further down, after the check and search
        ' Tags.
        btnUpdatePGLawFiles.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocUpdatePGFiles
        btnWorkBatchJob.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchJob
        ' ADEnDate and ADTabeob_Revision are repeated later on menu_barEnDate and
        ' menu_barTabeob_Revision. Those two reach btnBar_ItemClick, while these buttons reach
        ' btnMenu_Click.
        btnEnDate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADEnDate
        btnTabeob_Revision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADTabeob_Revision
        ' The toolbar button and the bar item both map to ADPrevADRev. barBtnLoadADAll is the
        ' only item in this method mapped to ADPrevADRevAll.
        btnPrevADRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADPrevADRev
        barBtnLoadADRecent.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADPrevADRev
        barBtnLoadADAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADPrevADRevAll

        AddHandler btnEnDate.Click, AddressOf btnMenu_Click
        AddHandler btnPrevADRev.Click, AddressOf btnMenu_Click
        AddHandler barBtnLoadADRecent.ItemClick, AddressOf btnBar_ItemClick
        AddHandler barBtnLoadADAll.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnTabeob_Revision.Click, AddressOf btnMenu_Click
        ' btnSearchReferInfo carries CheckReferInfo, not a Search value, so search by that enum
        ' name when tracing what the button runs.
        btnSearchDetail.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchDetail
        btnSearchReferInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckReferInfo
        btnSearchReason.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchReason
        btnCheckWord.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptAlbeobReview
        btnJoCheckContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckContents
        btnDocCompare.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCompare
        ' The two btnBar check items are bar items, and their subscriptions below go through
        ' ItemClick, not Click.
        btnBarCheckJoMunOrder.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckJoMunOrder
        btnBarCheckSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckSpecialChr
        ' btnCheckWord already got a Tag a few lines up. This later assignment replaces it, so
        ' CheckWord is the value the button holds after this method. Swapping the two lines
        ' changes which command the button runs.
        btnCheckWord.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckWord

        ' Each Info value, and LawPgAnalyzeInfo, is used by exactly one control in this method.
        btnInfoANC.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoANC
        btnInfoModifiedLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoModifiedLaw
        btnInfoHistory.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoHistory
        btnInfolink.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoLink
        btnInfolinkInsert.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoLinkInsert
        btnInfolinkDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoLinkDel
        btnLawPgAnalyzeInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawPgAnalyzeInfo

        ' Both analyzer buttons carry LawPgAnalyzer, so they start the same command.
        btnAnalyzer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawPgAnalyzer
        btnAnalyzeAncPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawPgAnalyzer
        ' Login and logout both carry TbarLogin, so the Tag alone does not tell the two buttons
        ' apart.
        btnLogin.Tag = LawEditor.FrameWork.Com.LawMenuEventType.TbarLogin
        ' menu_barLogin later gets the same TbarLogin value. No handler is attached to any of
        ' these three controls in this method.
        btnLogout.Tag = LawEditor.FrameWork.Com.LawMenuEventType.TbarLogin
        btnErrorReport.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ErrorReport
        AddHandler btnErrorReport.Click, AddressOf btnMenu_Click

        ' btnBarJomunReview and btnBarCheckRefer get an ItemClick subscription but no Tag in this
        ' method, so btnBar_ItemClick receives them with whatever Tag they hold at click time.
        AddHandler btnBarJomunReview.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnUpdatePGLawFiles.Click, AddressOf btnMenu_Click
        AddHandler btnBarCheckRefer.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnBarCheckSpecialChr.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnBarCheckJoMunOrder.ItemClick, AddressOf btnBar_ItemClick

        ' Each of these Click subscriptions matches a button tagged above. btnCheckWord is
        ' subscribed after its final CheckWord Tag is in place.
        AddHandler btnSearchDetail.Click, AddressOf btnMenu_Click
        AddHandler btnSearchReferInfo.Click, AddressOf btnMenu_Click
        AddHandler btnSearchReason.Click, AddressOf btnMenu_Click
        AddHandler btnDocCompare.Click, AddressOf btnMenu_Click
        AddHandler btnCheckWord.Click, AddressOf btnMenu_Click
        AddHandler btnJoCheckContents.Click, AddressOf btnMenu_Click
        AddHandler btnInfoANC.Click, AddressOf btnMenu_Click
        AddHandler btnInfoModifiedLaw.Click, AddressOf btnMenu_Click
        AddHandler btnInfoHistory.Click, AddressOf btnMenu_Click
        AddHandler btnInfolink.Click, AddressOf btnMenu_Click
        AddHandler btnInfolinkInsert.Click, AddressOf btnMenu_Click
        AddHandler btnInfolinkDel.Click, AddressOf btnMenu_Click
        AddHandler btnAnalyzer.Click, AddressOf btnMenu_Click
        AddHandler btnAnalyzeAncPG.Click, AddressOf btnMenu_Click
        AddHandler btnLawPgAnalyzeInfo.Click, AddressOf btnMenu_Click

        ' btnLawInfo gets TbarInfo, a value no other control here uses, and this method attaches
        ' no handler to it.
        btnLawInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.TbarInfo
        ' mnuUpdatePGLawFiles shares DocUpdatePGFiles with btnUpdatePGLawFiles above.
        mnuUpdatePGLawFiles.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocUpdatePGFiles

        menu_barLawSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDocmentSch
        ' menu_barDocSch shares SearchDetail with btnSearchDetail, while menu_barLawSch uses the
        ' separate sDocmentSch.
        menu_barDocSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchDetail
        ' Each of these search and check bar items gets its ItemClick subscription in the block
        ' further down.
        menu_barSearchAD.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchAD
        menu_barSearchCommand.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchCommand
        menu_barSearchReason.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchReason
        menu_barCheckReferOtherLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckReferOtherLaw
        menu_barSearchBeReferOtherLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchBeReferOtherLaw
        menu_relTaIndexPop.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RelTaIndexPop
        menu_barMakingGuide.Tag = LawEditor.FrameWork.Com.LawMenuEventType.MakingGuide
        menu_barCreateContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CreateContents
        ' Both check-contents bar items map to CheckContents, the same value as
        ' btnJoCheckContents, so all three start one command.
        menu_barCheckJoContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckContents
        menu_barCheckContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckContents
        ' CheckReferList is a different value from the CheckReferInfo on btnSearchReferInfo.
        menu_barCheckReferences.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckReferList
        menu_barHyperLinkDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.HyperLinkDel
        menu_barHyperLinkSet.Tag = LawEditor.FrameWork.Com.LawMenuEventType.HyperLinkSet
        ' After this method, OptAlbeobReview is held only by menu_barAlbeobReview, because
        ' btnCheckWord's earlier OptAlbeobReview is replaced by CheckWord.
        menu_barAlbeobReview.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptAlbeobReview
        menu_barLmStsOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.openLmSts
        ' menu_barTermRefine maps to CheckWord, the value btnCheckWord ends up with.
        menu_barTermRefine.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CheckWord

        'sTAG 설정 시작
        mnuViewOtherCommand.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateAD
        mnuWorkBatchJob.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchJob
        ' The File menu entries repeat the values of the matching popup buttons: FileOpen,
        ' FileOpenServerFileOpen, FileSavePc and FileSaveAsPC; the server save is FileSaveServer_main.
        menu_barFileOpenPc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpen
        menu_barFileOpenServer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileOpenServerFileOpen
        menu_barFileSavePc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSavePc
        menu_barSaveAs.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSaveAsPC
        menu_barFileSaveServer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileSaveServer_main

        ' Each of the four set values is used only by its one menu item here.
        menu_barLawInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.setLawInfo
        menu_barUserInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.setUserInfo
        menu_barFwPgInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.setFwPgInfo
        menu_barSetCommandInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.setCommandInfo
        menu_barLogin.Tag = LawEditor.FrameWork.Com.LawMenuEventType.TbarLogin

        ' OptSchTool and OptSchReplaceTool each belong to a single menu item.
        menu_barOptSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptSchTool
        menu_barSchReplace.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptSchReplaceTool
        ' Same OptStyling value as btnStyling2, so the toolbar and the menu both start the
        ' formatting command.
        menu_barStyling.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptStyling
        menu_barConvertToHangul.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptionEtcConvertToHangul

        ' menu_barInsertTable and menu_barInsertSpecialChr repeat the SpecialTableInsert and SpecialChrSymbol
        ' values of the input buttons above.
        menu_barInsertTable.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialTableInsert
        ' SpecialImgInsert, SpecialEquationInsert, SpecialHorPaper and SpecialVerPaper have no
        ' toolbar counterpart in this method.
        menu_barInsertImg.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialImgInsert
        menu_barInsertFormula.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialEquationInsert
        menu_barInsertSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialChrSymbol
        menu_barHorPaper.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialHorPaper
        menu_barVerPaper.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialVerPaper

        ' These carry the same values as btnEnDate and btnTabeob_Revision but are bar items, so
        ' they reach btnBar_ItemClick.
        menu_barEnDate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADEnDate
        menu_barTabeob_Revision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADTabeob_Revision

        ' This is the third control with ADPrevADRev, after btnPrevADRev and barBtnLoadADRecent.
        menu_barPrevADRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ADPrevADRev
        ' Each ATFM value appears only on its one menu item, and all five get ItemClick
        ' subscriptions below.
        menu_barATFMNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ATFMNew
        menu_barATFMDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ATFMDel
        menu_barATFMTotalRevision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ATFMTotalRevision
        menu_barATFMMove.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ATFMMove
        menu_barATFMMoveExchange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ATFMMoveExchange
        ' menu_barProcess uses RevisionProProcess like the toolbar buttons, while menu_barBodyProcess
        ' uses the separate RevisionProProcess2 value.
        menu_barProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcess
        menu_barBodyProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RevisionProProcess2

        menu_barLawDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateLaw
        ' The DocCreateFw and DocCreatePg entries repeat the toolbar values. menu_barLawDocCreate
        ' uses DocCreateLaw, the same value as btnUpdatePlanDoc.
        menu_barFwDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreateFw
        menu_barPgDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DocCreatePg
        ' menu_barAlbeobReview already received a Tag further up. This assignment runs later and
        ' replaces it, so OptAlbeobReview is the value the item holds when btnBar_ItemClick is
        ' reached.
        menu_barAlbeobReview.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptAlbeobReview
        ' From here to the end of the tagging, each value belongs to exactly one menu item.
        menu_barPmSpellingCheck.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptionEtcSpellingCheck
        menu_pastDateCalculator.Tag = LawEditor.FrameWork.Com.LawMenuEventType.pastDateCalculator
        menu_barAlbeobStan.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataAlbeobStan
        ' DataLawStan2 to DataLawStan4 match menu_barLawStan2 to menu_barLawStan4 one to one.
        menu_barLawStan.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataLawStan
        menu_barLawStan2.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataLawStan2
        menu_barLawStan3.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataLawStan3
        menu_barLawStan4.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataLawStan4
        menu_barOrdinGuide.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DataOrdinGuide
        'sTAG 설정 종료

        AddHandler menu_barDocSch.ItemClick, AddressOf btnBar_ItemClick
        ' This block subscribes the search, check and data menu items tagged above. Every one of
        ' them goes to btnBar_ItemClick.
        AddHandler menu_barLawSch.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSearchAD.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSearchCommand.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSearchReason.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barCheckReferOtherLaw.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSearchBeReferOtherLaw.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_relTaIndexPop.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barMakingGuide.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barCreateContents.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barCheckJoContents.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barCheckContents.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barCheckReferences.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barTermRefine.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barHyperLinkDel.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barHyperLinkSet.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barAlbeobStan.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLawStan.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLawStan2.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLawStan3.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLawStan4.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barOrdinGuide.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLmStsOpen.ItemClick, AddressOf btnBar_ItemClick

        ' The File menu items reach btnBar_ItemClick. btnFileOpen, which shares FileOpen with
        ' menu_barFileOpenPc, reaches btnMenu_Click, so FileOpen arrives through both handlers.
        AddHandler menu_barFileOpenPc.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFileOpenServer.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFileSavePc.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSaveAs.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFileSaveServer.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barLawInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barUserInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFwPgInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSetCommandInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barOptSch.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSchReplace.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barStyling.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barConvertToHangul.ItemClick, AddressOf btnBar_ItemClick
        ' The insert items repeat SpecialTableInsert and SpecialChrSymbol from btnTableInsert and
        ' btnSpecialChr. Those two commands therefore reach both btnMenu_Click and
        ' btnBar_ItemClick.
        AddHandler menu_barInsertTable.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barInsertImg.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barInsertFormula.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barInsertSpecialChr.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barHorPaper.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barVerPaper.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barEnDate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barTabeob_Revision.ItemClick, AddressOf btnBar_ItemClick

        AddHandler menu_barPrevADRev.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barATFMNew.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barATFMDel.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barATFMTotalRevision.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barATFMMove.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barATFMMoveExchange.ItemClick, AddressOf btnBar_ItemClick
        ' menu_barProcess sends RevisionProProcess through btnBar_ItemClick, while btnDiffProcess
        ' and btnProcessPG send the same value through btnMenu_Click.
        AddHandler menu_barProcess.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barBodyProcess.ItemClick, AddressOf btnBar_ItemClick

        AddHandler menu_barLawDocCreate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFwDocCreate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barPgDocCreate.ItemClick, AddressOf btnBar_ItemClick
        ' menu_barAlbeobReview is subscribed once, so the two Tag assignments above do not add a
        ' second handler call.
        AddHandler menu_barAlbeobReview.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barPmSpellingCheck.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_pastDateCalculator.ItemClick, AddressOf btnBar_ItemClick

        ' These five items get an ItemClick subscription but no Tag in this method, so
        ' btnBar_ItemClick sees whatever Tag they hold at click time.
        AddHandler menu_barQuestion.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barDataInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSysReqI.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFunction.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barConfig.ItemClick, AddressOf btnBar_ItemClick
    End Sub

End Class
