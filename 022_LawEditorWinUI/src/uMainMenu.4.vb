Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Gives each menu, toolbar and popup item its command through its Tag, then attaches one of
    ''' the shared handlers. AddHandler adds a new subscription every time it runs, so calling this
    ''' method twice would make each click run its command twice. Call it once per control instance.
    ''' </summary>
    Private Sub SetMenuType()
        btnModeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefModify
        '글 입력/수정 Tag지정
        menu_barModeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefModify

        ' These buttons have a drop-down part, and all of them open it through the same handler.
        ' Each one also gets a Click handler below, so the button face and the drop-down arrow go
        ' to separate handlers.
        AddHandler btnFileOpen.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnFileSave.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateToAllRev.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnForceMoveTo.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateToDelete.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnUpdateMoveFrom.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl
        AddHandler btnForceExchange.ShowDropDownControl, AddressOf btnMenu_ShowDropDownControl

        '파일 메뉴버튼
        btnFileNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNew
        ' The popup entry reuses FileNew, the same value as btnFileNew, while PG creation and test
        ' creation each have their own value.
        btnPmLawNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNew
        btnPmPGNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNewPG
        menu_barLawNewTest.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FileNewTest
        btnFileOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OpenDlg
        btnPmOpenListDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OpenListDel
        btnPmOpenListNotExistDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDelete
        btnPmServerFileOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadDomain
        btnFileSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SaveDlg
        btnPmPcSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Save
        btnPmPcSaveAs.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SaveAs
        btnPmServerSave.Tag = LawEditor.FrameWork.Com.LawMenuEventType.oServerSave

        ' Bar items raise ItemClick with a different event-argument type from the Click of editor
        ' buttons, so they go to btnBar_ItemClick and not btnMenu_Click. A new item must be wired
        ' to the handler that matches its kind, with its Tag set in this method.
        AddHandler menu_barLawNewTest.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnFileNew.Click, AddressOf btnMenu_Click
        AddHandler btnFileOpen.Click, AddressOf btnMenu_Click
        AddHandler btnFileSave.Click, AddressOf btnMenu_Click


        '입력메뉴 버튼
        btnSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialChr
        btnTableInsert.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InsertTable
        ' These numbering and symbol popup items carry LawSpecialChrType values, not
        ' LawMenuEventType. Any code that reads Tag on these items must check which enum it holds
        ' before casting it.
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

        AddHandler btnSpecialChr.Click, AddressOf btnMenu_Click
        AddHandler btnTableInsert.Click, AddressOf btnMenu_Click


        btnPmNewJomun.Tag = LawEditor.FrameWork.Com.LawMenuEventType.NewJomun
        btnPmNewHang.Tag = LawEditor.FrameWork.Com.LawMenuEventType.NewHang
        btnForceMoveTo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDelete_Refer
        btnUpdateMoveFrom.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDone_Refer
        btnForceExchange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sExchange
        btnUpdateToDelete.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDone_Delete
        btnUpdateToAllRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDone
        btnPmRangeJomun.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeJo
        btnPmRangeHang.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeHang
        btnPmRangeBody.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeBody
        btnPmRangeDanseo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeDanseo
        btnPmRangeEach.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeEach
        btnPmRangeIndexEtc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeIndexEtc
        btnPmRangeTitleEtc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RefSetRangeTitleEtc
        btnpdateAllChanges.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCorrection
        btnRangeChange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sRangeChange

        AddHandler btnpdateAllChanges.Click, AddressOf btnMenu_Click
        AddHandler btnRangeChange.Click, AddressOf btnMenu_Click
        AddHandler btnForceMoveTo.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateMoveFrom.Click, AddressOf btnMenu_Click
        AddHandler btnForceExchange.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateToDelete.Click, AddressOf btnMenu_Click
        AddHandler btnUpdateToAllRev.Click, AddressOf btnMenu_Click

        ''개정 메뉴버튼
        btnReorderAttaches.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ReorderAttaches
        ' btnStyling2 and menu_barStyling share FormatSet.
        btnStyling2.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FormatSet
        btnHwpTool.Tag = LawEditor.FrameWork.Com.LawMenuEventType.HwpTask

        AddHandler btnReorderAttaches.Click, AddressOf btnMenu_Click
        AddHandler btnStyling2.Click, AddressOf btnMenu_Click
        AddHandler btnHwpTool.Click, AddressOf btnMenu_Click

        ' The toolbar, PG and popup buttons share DiffProcess and DiffProcessALL, so each group
        ' starts the same command from different places. Changing one enum value here affects only
        ' the one control it is assigned to.
        btnDiffProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcess
        btnProcessPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcess
        btnDiffProcessALL.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcessALL
        btnProcessPGAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcessALL
        btnPmExec.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcess
        btnPmExecAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcessALL
        AddHandler btnDiffProcess.Click, AddressOf btnMenu_Click
        AddHandler btnProcessPG.Click, AddressOf btnMenu_Click
        AddHandler btnDiffProcessALL.Click, AddressOf btnMenu_Click
        AddHandler btnProcessPGAll.Click, AddressOf btnMenu_Click

        btnFwDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FwDocCreate
        btnPgDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PgDocCreate
        btnPgDocBatch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchPgDocCreate
        ' btnADDocCreate and btnBatchDocCreate carry the same BatchDocCreate value, as does
        ' mnuViewOtherCommand further down.
        btnADDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchDocCreate
        btnBatchDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchDocCreate
        btnConvertPlanToCou.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ConvertPlanToCou
        btnConvertPlanToGov.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ConvertPlanToGov
        btnConvertPlanToAssG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ConvertPlanToFwGov
        btnConvertPlanToAssC.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ConvertPlanToFwCou
        btnUpdatePlanDoc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanDoc
        btnSwitchWorksToPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.WorkConvertToPg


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
        ' This handler is attached before btnWorkBatchJob gets its Tag further down. That order
        ' works because no click can be processed on the UI thread until this method returns. Keep
        ' the Tag assignment inside this same method.
        AddHandler btnWorkBatchJob.Click, AddressOf btnMenu_Click

        btnUpdatePGLawFiles.Tag = LawEditor.FrameWork.Com.LawMenuEventType.UpdatePgLawFiles
        btnWorkBatchJob.Tag = LawEditor.FrameWork.Com.LawMenuEventType.WorkBatchJob
        btnEnDate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.EnDate
        btnTabeob_Revision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OpenNewAD
        ' The toolbar button and the bar item both map to LoadADRecent. barBtnLoadADAll is the
        ' only item in this method mapped to LoadADAll.
        btnPrevADRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadADRecent
        barBtnLoadADRecent.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadADRecent
        barBtnLoadADAll.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadADAll

        AddHandler btnEnDate.Click, AddressOf btnMenu_Click
        AddHandler btnPrevADRev.Click, AddressOf btnMenu_Click
        AddHandler barBtnLoadADRecent.ItemClick, AddressOf btnBar_ItemClick
        AddHandler barBtnLoadADAll.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnTabeob_Revision.Click, AddressOf btnMenu_Click
        btnSearchDetail.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDocmentSchD
        btnSearchReferInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchReferInfo
        btnSearchReason.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sSearchReSourceAll
        btnCheckWord.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sAlbeobReview
        btnJoCheckContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCreateJoContent
        btnDocCompare.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCompOld
        btnBarCheckJoMunOrder.Tag = LawEditor.FrameWork.Com.LawMenuEventType.JoMunOrder
        btnBarCheckSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCheckSpecialChr
        ' btnCheckWord already got a Tag a few lines up. This later assignment replaces it, so
        ' sCheckWord is the value the button holds after this method. Swapping the two lines
        ' changes which command the button runs.
        btnCheckWord.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCheckWord

        btnInfoANC.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoANC
        btnInfoModifiedLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoBoCheck
        btnInfoHistory.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoHistory
        btnInfolink.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InfoLink
        btnInfolinkInsert.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Infolink_Insert
        btnInfolinkDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Infolink_Del
        btnLawPgAnalyzeInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.AnalysisLawSet

        ' Both analyzer buttons carry LmsToPg, so they start the same command.
        btnAnalyzer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LmsToPg
        btnAnalyzeAncPG.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LmsToPg
        ' Login and logout both carry LoginStart, so the Tag alone does not tell the two buttons
        ' apart.
        btnLogin.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoginStart
        btnLogout.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoginStart
        btnErrorReport.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ErrorReportWrite
        AddHandler btnErrorReport.Click, AddressOf btnMenu_Click

        ' btnBarJomunReview and btnBarCheckRefer get a handler here but no Tag. Their Tag is
        ' whatever it was before this call.
        AddHandler btnBarJomunReview.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnUpdatePGLawFiles.Click, AddressOf btnMenu_Click
        AddHandler btnBarCheckRefer.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnBarCheckSpecialChr.ItemClick, AddressOf btnBar_ItemClick
        AddHandler btnBarCheckJoMunOrder.ItemClick, AddressOf btnBar_ItemClick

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

        btnLawInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawInfoPop
        ' mnuUpdatePGLawFiles shares UpdatePgLawFiles with btnUpdatePGLawFiles above.
        mnuUpdatePGLawFiles.Tag = LawEditor.FrameWork.Com.LawMenuEventType.UpdatePgLawFiles

        menu_barLawSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDocmentSch
        ' menu_barDocSch shares sDocmentSchD with btnSearchDetail, while menu_barLawSch uses the
        ' separate sDocmentSch.
        menu_barDocSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sDocmentSchD
        menu_barSearchAD.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sSelectSource
        menu_barSearchCommand.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sSelectCommand
        ' Same value as btnSearchReason, so the menu entry and the button run one command.
        menu_barSearchReason.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sSearchReSourceAll
        menu_barCheckReferOtherLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCheckReferOtherLaw
        menu_barSearchBeReferOtherLaw.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SearchBeReferOtherLaw
        menu_relTaIndexPop.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sRelTaIndex
        menu_barMakingGuide.Tag = LawEditor.FrameWork.Com.LawMenuEventType.MakingGuide
        menu_barCreateContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCreateContent
        ' Both check-contents bar items map to sCreateJoContent, the same value as
        ' btnJoCheckContents, so all three start one command.
        menu_barCheckJoContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCreateJoContent
        menu_barCheckContents.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCreateJoContent
        menu_barCheckReferences.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sExtractReferInfo
        menu_barHyperLinkDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.RemoveHyperLink
        menu_barHyperLinkSet.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SettingHyperLink
        menu_barAlbeobReview.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sAlbeobReview
        menu_barLmStsOpen.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LmStsViewOpen
        ' menu_barTermRefine maps to sCheckWord, the value btnCheckWord ends up with.
        menu_barTermRefine.Tag = LawEditor.FrameWork.Com.LawMenuEventType.sCheckWord

        'sTAG 설정 시작
        mnuViewOtherCommand.Tag = LawEditor.FrameWork.Com.LawMenuEventType.BatchDocCreate
        mnuWorkBatchJob.Tag = LawEditor.FrameWork.Com.LawMenuEventType.WorkBatchJob
        ' The File menu entries repeat the values of the matching popup buttons: OpenDlg,
        ' LoadDomain, Save, SaveAs and oServerSave.
        menu_barFileOpenPc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OpenDlg
        menu_barFileOpenServer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadDomain
        menu_barFileSavePc.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Save
        menu_barSaveAs.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SaveAs
        menu_barFileSaveServer.Tag = LawEditor.FrameWork.Com.LawMenuEventType.oServerSave

        menu_barLawInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawInfo
        menu_barUserInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.UserInfo
        menu_barFwPgInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FwPgInfo
        menu_barSetCommandInfo.Tag = LawEditor.FrameWork.Com.LawMenuEventType.CommandInfo
        menu_barLogin.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoginStart

        menu_barOptSch.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OptionSch
        menu_barSchReplace.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SchReplace
        ' Same FormatSet value as btnStyling2, so the toolbar and the menu both start the
        ' formatting command.
        menu_barStyling.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FormatSet
        menu_barConvertToHangul.Tag = LawEditor.FrameWork.Com.LawMenuEventType.ConvertToHangul

        ' menu_barInsertTable and menu_barInsertSpecialChr repeat the InsertTable and SpecialChr
        ' values of the input buttons above.
        menu_barInsertTable.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InsertTable
        menu_barInsertImg.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InsertImg
        menu_barInsertFormula.Tag = LawEditor.FrameWork.Com.LawMenuEventType.InsertFormula
        menu_barInsertSpecialChr.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpecialChr
        menu_barHorPaper.Tag = LawEditor.FrameWork.Com.LawMenuEventType.HorPaper
        menu_barVerPaper.Tag = LawEditor.FrameWork.Com.LawMenuEventType.VerPaper

        ' The menu entries for the enforcement date and the attached-form revision use the same
        ' values as btnEnDate and btnTabeob_Revision.
        menu_barEnDate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.EnDate
        menu_barTabeob_Revision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OpenNewAD

        menu_barPrevADRev.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LoadADRecent
        menu_barATFMNew.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Tabeob_New
        menu_barATFMDel.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Tabeob_Del
        menu_barATFMTotalRevision.Tag = LawEditor.FrameWork.Com.LawMenuEventType.TabeobAllRev
        menu_barATFMMove.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Tabeob_Move
        menu_barATFMMoveExchange.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Tabeob_MoveExchange
        ' menu_barProcess uses DiffProcess like the toolbar buttons, while menu_barBodyProcess
        ' uses the separate Process value.
        menu_barProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.DiffProcess
        menu_barBodyProcess.Tag = LawEditor.FrameWork.Com.LawMenuEventType.Process

        menu_barLawDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PlanDoc
        ' The FwDocCreate and PgDocCreate entries repeat the toolbar values. menu_barLawDocCreate
        ' uses PlanDoc, the same value as btnUpdatePlanDoc.
        menu_barFwDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.FwDocCreate
        menu_barPgDocCreate.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PgDocCreate
        ' menu_barAlbeobReview already received a Tag further up. This assignment runs later and
        ' replaces it, so AlbeobReview is the value the item holds when btnBar_ItemClick is
        ' reached.
        menu_barAlbeobReview.Tag = LawEditor.FrameWork.Com.LawMenuEventType.AlbeobReview
        menu_barPmSpellingCheck.Tag = LawEditor.FrameWork.Com.LawMenuEventType.SpellCheck
        menu_pastDateCalculator.Tag = LawEditor.FrameWork.Com.LawMenuEventType.PastDate
        menu_barAlbeobStan.Tag = LawEditor.FrameWork.Com.LawMenuEventType.AlbeobStan
        menu_barLawStan.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawStan
        menu_barLawStan2.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawStan2
        menu_barLawStan3.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawStan3
        menu_barLawStan4.Tag = LawEditor.FrameWork.Com.LawMenuEventType.LawStan4
        menu_barOrdinGuide.Tag = LawEditor.FrameWork.Com.LawMenuEventType.OrdinGuide
        'sTAG 설정 종료

        AddHandler menu_barDocSch.ItemClick, AddressOf btnBar_ItemClick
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
        AddHandler menu_barProcess.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barBodyProcess.ItemClick, AddressOf btnBar_ItemClick

        AddHandler menu_barLawDocCreate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFwDocCreate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barPgDocCreate.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barAlbeobReview.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barPmSpellingCheck.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_pastDateCalculator.ItemClick, AddressOf btnBar_ItemClick

        ' These items get no Tag in this method, so btnBar_ItemClick sees whatever Tag they
        ' already had before this call.
        AddHandler menu_barQuestion.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barDataInfo.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barSysReqI.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barFunction.ItemClick, AddressOf btnBar_ItemClick
        AddHandler menu_barConfig.ItemClick, AddressOf btnBar_ItemClick
    End Sub

End Class
