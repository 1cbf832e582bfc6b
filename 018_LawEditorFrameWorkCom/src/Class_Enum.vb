''' <summary>
''' Explicit values pin EF to 0 and TB to 1 regardless of member order.
''' </summary>
Public Enum EFListType
	EF = 0
	TB = 1
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ANCList] = TB    ' the 타법개정 rows of 수정's 법령목록 (uSubAncList), which SetPGLawEFList opens as 타법개정
	[Law] = EF    ' the 시행일 rows of the 법령 목록 (frmPGLawEFList), which SetPGLawEFList opens as 시행일
	[EFList] = EF
	[시행일] = EF
	[Tabeob] = TB
	[타법개정] = TB
End Enum
Public Enum CommandProcessType
	HasContents
	findContents
	removeContetns
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[BACKWARD]
	[FORWARD]
	[NONE]
	' The text with its revision notes taken off (UserIntentController.hasDeleteIntent: "삭제 <2026. 12. 1.>" is "삭제").
	[source_remove] = BACKWARD
End Enum

''' <summary>
''' NONE is last, so an unset variable of this type reads RevisionType, not NONE.
''' </summary>
Public Enum CommandRevisionType
	RevisionType
	RevisionArea
	PartCount
	Deletion
	Addition
	Movement
	NONE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[CHANGE]
	[MODIFY]
	[Move_And_Modify]
	[NONMODIFY]
	[NotModified]
	[NothingWord]
	' 015 RevisionAnalyzer.compareCommand's other results, each a row of the PG check (020 PGRevision): CHANGE when the parts
	' a command names differ in number from those of the command the new text gives, MODIFY when their area or article text differs
	[조문내용] = MODIFY
	[참조] = CHANGE
	[Add] = Addition
	[I] = Addition
	[DELETE] = Deletion
	[D] = Deletion
	[Move] = Movement
	[이동] = Movement
	[없음] = NONE
	' A command the new text gives again (RevisionAnalyzer.compareCommand) is no error of the PG check (PGRevision).
	[정상] = NONMODIFY
End Enum

''' <summary>
''' PG switches the LAWOpen and LAWSave dialog filters in UtilUI.FilterString.
''' </summary>
Public Enum LawMainDataWorkType
	Plan
	PG
	File
    Struct
    ObjectPart
	NONE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ADM_UPDATE]
	[ANNEXDOCUMENT]
	[BASIC]
	[BODY_OBJ_INDEX]
	[BON]
	[BeModified] = BON + 2
	[Converge]
	[Current]
	[CurrentLawData]
	[CurrentWKSP]
	[DeputyData]
	[HYANGGYE] = DeputyData + 2
	[LAWDOCUMENT]
	[LAW_BODY]
	[LAW_ETC]
	[Law3X]
	[Main]
	[Maintenance]
	[MeregeLawDoc]
	[NewCompare]
	[NewDoc]
	[No]
	[Normal]
	[ORIGIN]
	[ORIGINAL]
	[Proposer]
	[REV_CMD]
	[RealMaster] = PG    ' the PG work, whose own recent list 비우기 empties (022 frmMain.MenuDropDown l.319)
	[Registration] = REV_CMD + 2
	[Revision]
	[SUPP] = Revision + 2
	[Sub]
	[SubData]
	[TABEOB]
	[TEAM_COMMON]
	[TEXT]
	[TYPE_NONE]
	[UN_DEF]
	[Unknown]
	[Work]
	[WorkTypeOLD]
	[Work_Temp]
	[subsid] = Work_Temp + 2
	[기본]
	[법령초기배치]
	[법률]
	[현행법령]
	[Consult] = Plan    ' the 작성 work, whose draft opens with its 타법개정 tab where it holds other laws (022 MainViewWorker.OpenLawData l.291)
	[ViewOther] = 현행법령 + 2
	[PromulgationData] = PG
	[PromulagtionData] = PG
	[Promulgation] = PG
	[PromulgationLaw] = PG
	[공포문] = PG
	[공포문서] = PG
	[LAW_PG] = PG
	[PGWork] = PG
	[PG_WRITE] = PG
	[PgLaw] = PG
	[anc_law] = PG
	[법령안] = Plan
	[WorkTypeNewPLAN] = Plan
	[LAW] = Plan
	[Write] = Plan
	[RivisionLaw] = Plan    ' the 법령안 work, which frmMain.ViewMainUtilAction names for the mode button and opens on its 현행/개정 tab (l.101-109, 125, 153)
	[LAW_FILE] = File
	[KLawWork] = 0
	[PCLoadWork] = 1
	[NewWork] = 2
	[MainData] = LAW
	[DATA_NORMAL] = LAW    ' a draft, as 신규 and 불러오기 make it (frmMain's tab change fills the plan's document list for it)
	[BasREV] = LAW    ' a draft's plan, whose ribbon offers 법령안 종류 변환 (022 MainViewWorker l.55)
	[Make_Ad_Optional] = LAW
	[품질관리] = LAW
	[현장설명] = PG
	[GOBUpdate] = PG    ' a 공포안 in the PG work, which 저장 names "(공포안) …", adds to the PG recent list and offers to save to the center (022 MainViewWorker.SaveAndScreenInit l.74, 94, 209, 224)
	[Revision_Sub_Prof] = PG
	[ReviseEdit] = PG
	[lawTitle] = PG
	[modifyContent] = PG
End Enum

Public Enum LawTopType
	Law
	AL
	ADR
	ETC
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[AganOrg]
	[Attach]
	[BUBRIK]
	[BUNGYUNG]
	[CentralOrg]
	[Command]
	[Enforcement]
	[Guid]
	[LAW_CMT]
	[LM]
	[LN]
	[LOCALSTANDARD]
	[LawEditorProduct]
	[LawLimit]
	[LawOrder]
	[LawRule]
	[LawSelf]
	[LawsInfo]
	[MinistryOrg]
	[Org_Rule] = MinistryOrg + 2
	[Rules]
	[SCHOOLRULE]
	[STDREG]
	[대통령]
	[별표서식]
	[해외DB]
	[ADM] = AL
	[ADMINRULE] = AL
	[AdmRul] = AL
	[Adrule] = AL
	[AutonomyLaw] = ADR
	[HAENGJEONG] = AL
	[JACHYI] = ADR
	[Lsi] = Law
	[ORD] = ADR
	[ORDINANCE] = ADR
	[Ordin] = ADR
	[법령] = Law
	[자치법규] = ADR
	[법률] = Law
	' 022 MainViewWorker.LawContentButtons' 심사 전/심사 후 (법제처 심사): the 법령 whose plans convert to the national kinds
	' (부처법령안, 정부제출법률안, ...), beside the 자치법규 kind whose plans take the local names (자치단체법령안, 의회발의안)
	[MAIN] = Law
	[법률Val] = ETC
	[DECREE] = Law
	[Act] = Law
	[NATIONAL] = Law
	[National_Law] = Law
	[BUBRYUNG] = Law
	[NORMALLAW_0] = Law
	[LAWTOP_00] = Law
	[ADM_OR] = AL
	[AUT_ORD] = ADR
	[LOCAL] = ADR
	[LOCAL_LAW] = ADR
	[LOCALREGULATION_2] = ADR
	[RECALCD_3] = ETC
	[대통령령] = AL
	[총리부령] = ADR
	[orinance] = AL
	[RULE] = AL
	[None] = Law
	[ORDINANCE_1] = AL
	' 소관부처 of a 일괄처리 row (022 uDeptList): the central ministries, which 022 frmMain.updateCentralOrgList fetches for 법령
	[OGWANBO] = Law
End Enum

Public Enum LawType
	ACT
	PD
	OPM
	OM
	CIR
	ADR
	DT
	RL
	NC
	AM
	AL
	MO
	MR
	ETC
	PDDT
    PMDDT
    GL
    CSD
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[AD]
	[ADL]
	[AL010]
	[AL010_N]
	[AL010_P]
	[AL020]
	[AL030]
	[AL040]
	[Adm_rule_c]
	[Area_rule_c]
	[BU]
	[BUBRYUNG]
	[Bueng]
	[CITY_GUN_GU_BIDDING_RULE]
	[CITY_GUN_GU_ENFORCE_RULE]
	[CITY_GUN_GU_ORG_RULE]
	[COUNCIL]
	[Commis]
	[Contains]
	[DECREE_DEFAULT]
	[DEDIGATION]
	[DecreeOfStd] = DEDIGATION + 2
	[DecreeOfUse] = DecreeOfStd + 2
	[DecreeRegulation]
	[Decree_From_Governor]
	[Donghyang]
	[ELEC_COUNCIL]
	[ENFORCE_DECREE]
	[ENFORCE_DECREE_NEW_REVISION]
	[ENFORCE_DECREE_OLD_REVISION]
	[ENFORCE_DECREE_REVISION_MADE]
	[ENFORCE_RULE]
	[Enforcement_Rules] = ENFORCE_RULE + 2
	[Executive_Order]
	[GOOK_BU_RYUNG]
	[GOV_REG_CONT]
	[GYU_CHUI]
	[HEONBUP_GI_GWAN_GYU_CHUI]
	[Instruct]
	[Jocheaksin]
	[L]
	[L000]
	[L010]
	[L013]
	[L015]
	[L020]
	[LAW_TYPE_05] = L020 + 2
	[LAW_TYPE_07]
	[LawEVNEBEX]
	[LawMOIS]
	[Law_Enforcement]
	[N] = Law_Enforcement + 2
	[ORD]
	[Private]
	[REG_LICENSE]
	[REG_REGULATION]
	[REVISION_DECREE]
	[REVISION_RULE]
	[ROOT_TEMPLATE]
	[RevisionComp] = ROOT_TEMPLATE + 2
	[RevisionEnfrc]
	[RevisionPubNoti]
	[RevisionPubNotiCOMP]
	[RuleOfAdd]
	[RuleOfFormer]
	[SINGLE_LAW] = RuleOfFormer + 2
	[Siheng]
	' 관보게재문 (021 PGDocumentUtil.GetPgDocPath, 행정규칙 group): the rule of the 행정 group's 행정규칙 (Treaty), whose gazette
	' reads "행정규칙" as 규칙 (018 UtilContents.ConvertStrToLawType)
	[TrtRule] = MR
	[Undefine] = Siheng + 2
	[list_AL000]
	[list_DEFAULT_ORD]
	[list_L000]
	[list_L030]
	[ruleType]
	[국가법령]
	[규칙] = 국가법령 + 2
	[별표]
	[별표서식]
	[서식]
	[자치법규별지]
	[자치법규별표]
	[자치법규서식]
	[훈령예규별표서식]
	[법률] = ACT
	[대통령령] = PD
	[총리령] = OPM
	[부령] = OM
	' 관보게재문 (021 PGDocumentUtil.GetPgDocPath, its 법령 group: 법률, 부령, 대통령령, 총리령, 헌법): Rule is the 부령 (its l.706 "부령인경우",
	' 015 ANDiffProcess l.627 "<부처>령"), DecreeOfDet the 령 left beside DecreeOfSupple; PGDocumentFactory.GetPGDocument builds
	' them with PGDocumentLaw (whose 법규구분상세 names "총리령안") under its two 법령 names that no other line reads
	[RULE] = OM
	[DecreeOfDet] = OPM
	[감사원규칙] = OM
	[국제조약] = OPM
	[행정규칙] = AL
	[자치법규] = ADR
	[기타] = ETC
	[법] = ACT
	[Bub] = ACT
	[시행령] = PD
	[DAE_TONG_RYUNG] = PD
	[Presidential_Decree] = PD
	[DECREE] = PD
	' 관보게재문 (021 PGDocumentUtil.GetPgDocPath): a 령 of the 법령 group (its l.1252 reads it as 령) whose gazette
	' goes through 국무회의 as a 헌법's does
	[DecreeOfSupple] = PD
	[CHONG_LI_RYUNG] = OPM
	[Ministerial] = OM
	[OrderDepartment] = OM
	' 관보게재문 of 일괄처리 (022 frmPG.GetPgDocPath): the 부령 beside DECREE on PG_COM_001, as 021 PGDocumentUtil.GetPgDocPath
	' puts the 부령 (its l.706) beside the 법률
	[SECTOR] = OM
	' The 총리령 (the 시행규칙 that is not a 부령) beside ACT on PG_COM_002, its form worded by frmPG.updateField (국무총리 signs)
	[ENFORCE_SECTOR] = OPM
	[대법원규칙] = CIR
	[훈령] = DT
	[HOON_RYEONG] = DT
	[대통령훈령] = PDDT
	[국무총리훈령] = PMDDT
	[예규] = RL
	[YEA_GYU] = RL
	[고시] = AM
	[GO_SI] = AM
	[공고] = NC
	[KONG_GO] = NC
	[PublicNoti] = NC
	[지침] = GL
	[GuideLine] = GL
	[조례] = MO
	[JOR_LYE] = MO
	[Ordinance] = MO
	[LOCAL_Ordinrance] = MO
	[LOCAL_Rule] = MR
	[HEON_BEOP] = CSD
	[Constitution] = CSD
	[Const] = CSD
	[Law] = ACT
	[PE] = PD
	[HR] = OPM
	[REV_PRS] = OM
	[EnforcementOrder] = OM
	[TYPE_EXEC] = OM
	[SRESIDENTSOLUTION] = OM
	[CMD] = OM
	[SWRULE] = OM
	[LocalGov] = MR
	[MainLaw] = ACT
	' The kind whose plans convert among the four plan kinds, each with a 표지 but the 의원발의 one (022 MainViewWorker l.55-72,
	' 112-118, 134; 018 LawTypeDataUtil: 정부제출법률안 and 의원발의법률안 are a 법률's)
	[MUNIC] = ACT
	' Kinds that PC에서 불러오기 (022 uLoadPcEdit) offers by these names: 대통령령, 총리령, and 국회규칙 (its comment there), a 헌법기관규칙
	[President] = PD
	[OrderMinister] = OPM
	[People] = CIR
	' The kinds whose own abbreviation 016 ReferenceContentsChecker reads as this law ("영", "규칙"): a 대통령령, and the two
	' whose texts say "이 규칙" (018 UtilContents.LawSubTypeDesc: 총리령, 부령): a 부령 and a 총리령 (uLoadPcEdit's 행정 kind)
	[LAWORDE] = PD
	[LAWRULE] = OM
	[LAWADMINRULE] = OPM
	' The rest of PC에서 불러오기's kinds (022 uLoadPcEdit): under 법령 헌법, ahead of 법률 as every kind list has it; under 시행
	' the 시행규칙 beside 대통령령 (an Order is a 령: OrderMinister, OrderDepartment) and the president's other kind; under 행정
	' its own 행정규칙; None, the kind of a 기타 draft, which keeps its typed name for the readers of ETC (LawLawTypeEtcName)
	[Special] = CSD
	[OrderGeundaesik] = OPM
	[OrderBusiness] = OM
	[Royal] = PDDT
	[Treaty] = ADR
	[None] = ETC
End Enum

Public Enum LawOrgClassType
    OrgAss
    OrgCDM
    OrgLSG
    OrgCon
    OrgETC
End Enum

'공포안의 형태
Public Enum LawContentsPrintingType
    PLAN
    ANC
    KLAW
End Enum

Public Enum LawWorkDetType
	OriginalJoMun
	ModifiedJoMun
	RevisionCommand
	CompareTable
	LawContentPlan
	[HANGI_REVOCATION]
	[HOGI_REVOCATION]
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ACT] = ModifiedJoMun
	[AD] = RevisionCommand    ' the 부칙 view's 개정문, which 법령안작성 (022 MainViewWorker.getRevisedADData) makes from its 개정 pane (FULL) when no 실행 wrote it
	[ADD_BODY] = ModifiedJoMun
	[AD_IP] = ModifiedJoMun
	[AD_RE] = ModifiedJoMun
	[ALLDOCM] = RevisionCommand
	[APPLIED_DATA] = ModifiedJoMun
	[AS_IS] = OriginalJoMun
	[AS_IS_TOOL] = OriginalJoMun
	[ATFRW] = CompareTable    ' the 신ㆍ구조문대비표 that 실행 keeps on the body (신구조문대비표), which 법령안작성 puts into the plan
	[ATTACHED] = ModifiedJoMun
	[ATTACHED_TABLE] = ModifiedJoMun
	[AUTO] = 21    ' 016 ErrorDetector.detect's default (no pane named), apart from the 개정 pane that the 조문번호 순서검사 names
	[AdType] = ModifiedJoMun
	[AdminLaw] = ModifiedJoMun
	[AttachedTable] = OriginalJoMun
	[AttachedTableDoc] = ModifiedJoMun
	[BEFORE] = RevisionCommand
	[BOTH] = ModifiedJoMun
	[BasicLawClass] = ModifiedJoMun
	[Body] = ModifiedJoMun
	[Bulchik] = ModifiedJoMun
	[ByUnit] = ModifiedJoMun
	[Byulpyo] = LawContentPlan    ' the plan (법령안) that 저장하기(센터) uploads and reads its title, reasons and page counts from
	[CABINET] = ModifiedJoMun
	[CHA_CHA] = ModifiedJoMun
	[CHA_TO_BE] = ModifiedJoMun
	[CMD_CONTENTS] = RevisionCommand
	[CMMD] = RevisionCommand
	[COMPANY] = ModifiedJoMun
	[COMPARE] = CompareTable
	[COMPAREMODE] = CompareTable
	[CONTENTS] = ModifiedJoMun
	[CONTENT_EDITOR] = ModifiedJoMun
	[CTRL_LAWCONT] = ModifiedJoMun
	[CURRENT] = OriginalJoMun
	[CURR_ORIGIN] = OriginalJoMun
	[Change] = ModifiedJoMun
	[CheckHwpData] = ModifiedJoMun
	[CheckWord] = ModifiedJoMun
	[Context] = ModifiedJoMun
	[ContextApplyStyle] = ModifiedJoMun
	[CurLaw] = OriginalJoMun
	[CurrentMainConent] = ModifiedJoMun    ' 016 AttachedTableColoring: the 개정안 it colours blue ("개정안인 경우"), where a 신설 stands
	[DETAIL] = RevisionCommand    ' 결과저장's 제개정문 (LawWriteREV) starts from the body's 개정문, the one 분석 keeps as PLAN_REV
	[DOC_ADD_NEW] = ModifiedJoMun
	[DOC_ORIGIN_MODIFY] = ModifiedJoMun
	[DOC_PROMULGATION] = LawContentPlan
	[DOC_RAW_DATA] = OriginalJoMun
	[Dae] = OriginalJoMun
	[Default] = ModifiedJoMun
	[ERROR_CHECK] = ModifiedJoMun
	[Edit] = ModifiedJoMun
	[EditorPage] = ModifiedJoMun
	[FULL] = ModifiedJoMun
	[FinalHang] = LawContentPlan    ' the plan, whose 부칙 022 updateTabeobData takes as the 타법개정 law's new 부칙 (findNewADHwpData's bare 부칙 heading ends it)
	[FormFix] = ModifiedJoMun
	[Free] = ModifiedJoMun
	[GONGPO_BON] = LawContentPlan
	[Goso] = ModifiedJoMun
	[GwanBo] = LawContentPlan
	[HOBO] = ModifiedJoMun
	[HOGI_VIEW] = ModifiedJoMun
	[HOKA_COMMNET] = ModifiedJoMun
	[Head] = LawContentPlan
	[HeiseiKaiseiBefor] = OriginalJoMun
	[History] = RevisionCommand
	[HistoryPre] = CompareTable    ' the plan's slot that 022 updateTabeobData copies onto the 타법개정 law last: kept off its 본문 (ModifiedJoMun), which 타법개정 분석 reads
	[Hwp] = ModifiedJoMun
	[HwpData] = LawContentPlan    ' 016 HwpRevisedLawPlan: the plan that convertPlanDocTo converts and whose kinds it keeps (HwpData_gov, _assG, ...), as 021 PGDocumentUtil reads them
	[HwpEdit] = ModifiedJoMun
	[HwpEditOrigin] = OriginalJoMun
	[HwpFile] = ModifiedJoMun
	[HwpL] = ModifiedJoMun
	[HwpPromulgation] = LawContentPlan
	[INSERT] = ModifiedJoMun
	[ImportLaw] = LawContentPlan
	[IndexGenerating] = ModifiedJoMun
	[JUMUN_CMP_HWP] = ModifiedJoMun    ' the text in the 개정 pane: 시행일 reads the 부칙's 시행일 article from it, as 부칙에 반영 writes it there
	[JUMUN_HTML] = ModifiedJoMun
	[JUMUN_HWP] = ModifiedJoMun
	[KD1] = ModifiedJoMun
	[LAW_BON] = ModifiedJoMun
	[LAW_NOM] = ModifiedJoMun
	[LINE] = ModifiedJoMun
	[LIST] = CompareTable
	[LWDT_WORK] = ModifiedJoMun
	[Law] = ModifiedJoMun
	[LawANCDoc] = LawContentPlan
	[LawBon] = ModifiedJoMun
	[LawExplain] = LawContentPlan
	[LawModify] = ModifiedJoMun
	[LawPureMiyong] = OriginalJoMun
	[LawTotal] = ModifiedJoMun
	[ListOrgHonbun] = CompareTable
	[M] = ModifiedJoMun
	[MODIFIED] = ModifiedJoMun
	[MODIFIEDMODE] = ModifiedJoMun
	[MOD_LAW] = ModifiedJoMun
	[Main] = OriginalJoMun
	[ModData] = ModifiedJoMun
	[ModWork] = ModifiedJoMun
	[Modify] = ModifiedJoMun
	[NEW] = ModifiedJoMun
	[NEWCMP] = CompareTable
	[NEWLAWDOCM] = CompareTable
	[NEWORG] = OriginalJoMun
	[NEW_LAW] = ModifiedJoMun
	[NEW_RAW_DATA] = ModifiedJoMun
	[NONE] = ModifiedJoMun
	[NOTOPEN_4] = ModifiedJoMun
	[NOT_SET] = ModifiedJoMun
	[NULL] = ModifiedJoMun
	[NewHang] = RevisionCommand    ' the 타법개정 law's 개정문 (022 updateTabeobData), apart from the law's own text
	[NewHwpData] = ModifiedJoMun
	[NewLawContent] = LawContentPlan    ' the plan, whose parts and headings the document list goes to (022 LawUtilLawContent)
	[NewOrgLaw] = CompareTable
	[O] = OriginalJoMun
	[OLD_LAW] = OriginalJoMun
	[OPINION] = ModifiedJoMun
	[ORIGINAL] = OriginalJoMun
	[ORIGINALMODE] = OriginalJoMun
	[ORIGINAL_LEFT] = OriginalJoMun
	[ORIGINAL_RIGHT] = ModifiedJoMun
	[ORIGIN_DATA] = OriginalJoMun
	[ORI_DATA] = ModifiedJoMun    ' 016 ReferenceContentsChecker: the pane 참조조문 링크 설정 parses (APPLIED_DATA) and links, whose paragraphs its error rows name
	[Official] = OriginalJoMun
	[OldHwpData] = OriginalJoMun
	[One] = OriginalJoMun    ' the 현행 slot of a 별표/서식 the side list (022 uInnerBylList) downloads; Change takes its copy as the 개정
	[Org] = OriginalJoMun
	[OriginalView] = OriginalJoMun
	[PAGE_REASON] = LawContentPlan
	[PG_IP] = LawContentPlan
	[PLAIN_DATA] = ModifiedJoMun
	[PLAN_CON] = LawContentPlan
	[PLAN_REV] = RevisionCommand
	[PREV_ORIGIN] = ModifiedJoMun
	' 015 CommandFMMapper: the 서식's earlier file, fetched from the URL its row keeps beside the 현행 (017 LawViewDataUtilFM: ModifiedJoMun), as
	' CommandATMapper's PREV_ORIGIN; not the 공포문 pane (LawContentPlan)
	[PROPOSED] = ModifiedJoMun
	[Part] = ModifiedJoMun
	[PlainData] = ModifiedJoMun
	[Plan] = LawContentPlan
	[Promlgation] = ModifiedJoMun
	[REV] = ModifiedJoMun
	[REVCONT] = RevisionCommand
	[REVISION_DATA] = RevisionCommand
	[REVISION_LAW] = ModifiedJoMun
	[REV_CMD] = RevisionCommand
	[REV_CONT] = RevisionCommand
	[REV_ORI] = ModifiedJoMun
	[RevContLaw] = RevisionCommand
	[RevCurrent] = ModifiedJoMun
	[RevEtc] = ModifiedJoMun
	[RevLaw] = ModifiedJoMun
	[RevOrgData] = OriginalJoMun
	[Revdat] = RevisionCommand
	[Revise] = ModifiedJoMun
	[RevisedLawPlan] = LawContentPlan
	[RevisedTitle] = RevisionCommand
	[Revision] = ModifiedJoMun
	[RevisionCompare] = RevisionCommand
	[RevisionData] = ModifiedJoMun
	[RevisionMainContent] = OriginalJoMun    ' 016 AttachedTableColoring: the 현행안 it colours red ("현행안에 대한 색상처리"), where a 삭제 stands
	[SIMPLE] = ModifiedJoMun
	[SRC_ID_LINE] = ModifiedJoMun
	[SUBCMT] = ModifiedJoMun
	[SUPPORT] = ModifiedJoMun
	[Sentence] = ModifiedJoMun
	[TAB_GANJUP] = ModifiedJoMun
	[TAB_JO_LIST] = ModifiedJoMun
	[TARGET_LAW] = ModifiedJoMun
	[TRANS] = ModifiedJoMun
	[TREATY] = OriginalJoMun
	[Tabeob] = ModifiedJoMun
	[Table] = ModifiedJoMun
	[Title] = OriginalJoMun    ' the 현행 text: the ORG that DevidePlanDoc gives the first 시행일 only and PGDataCopy carries to the next; the Org url of ATFMDataCopy/ATFMDownLoad
	[VersionNew] = ModifiedJoMun
	[VersionOrg] = OriginalJoMun
	[WORKDATA] = RevisionCommand
	[WORKINGDATA] = ModifiedJoMun
	[WorkEasyLaw] = ModifiedJoMun
	[WorkNewHWP] = ModifiedJoMun
	[content] = ModifiedJoMun
	[lsb] = ModifiedJoMun
	[orgData] = ModifiedJoMun
	[syncAll] = ModifiedJoMun
	[syncBody] = ModifiedJoMun
	[word] = ModifiedJoMun
	[개정문] = RevisionCommand
	[교정문] = ModifiedJoMun
	[교정지] = ModifiedJoMun
	[단연결장案] = LawContentPlan    ' the 공포문 in the 공포 pane (PLAN_CON) that readPlanText finds not yet divided by 분석
	[법편집] = ModifiedJoMun
	[변경GLP] = ModifiedJoMun
	[본칙연혁案] = ModifiedJoMun
	[신구조문대비표] = CompareTable
	[연혁案] = ModifiedJoMun
	[원문] = OriginalJoMun
	[원본] = OriginalJoMun
	[작업중] = ModifiedJoMun
	[제개정이유案] = LawContentPlan
	[조문] = ModifiedJoMun
	[최초입법예고전문] = ModifiedJoMun
	[현행] = OriginalJoMun
	[현행법령] = OriginalJoMun
	[Ctrl] = OriginalJoMun
	[Sub] = ModifiedJoMun    ' 022 LawEditorDataBase: the 개정 pane of a 별표/서식 view, empty (with Ctrl, the 현행) where no 별표/서식 is open
	[Split] = CompareTable
	[All] = LawContentPlan
	[CompareAnn] = RevisionCommand
	[KaiseiAnn] = 7
	[KaiseiAnn2] = 8
	[KaiseiKijiAll] = 9
	[KaiseiKijiGou] = 10
	[KaiseiKijiJo] = 11
	[KaiseiKijiKou] = 12
	[Khm] = 13
	[aryNumChapter] = 14
	[LawOriginal] = LawContentPlan
	[RevHistory] = 15
	[표] = CompareTable
	[부칙] = 16
	[별표] = 17
	[화면전환] = 18
	[Standard] = 19
	[PG_RE] = 20
End Enum

Public Enum LawEditorType
    DS_EDITOR
    SS_EDITOR
    SE_EDITOR
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [Hybride]
    [Legacy]
    [LawContent] = DS_EDITOR
    [LawReview] = SS_EDITOR
End Enum

Public Enum QMarkType
	DQM
	SQM
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[PLAIN]
	[TEXT]
	[DoubleQ_StringMark] = DQM
	[SingleQ_StringMark] = SQM
End Enum
''' <summary>
''' Values run from 0, so NumberN equals N - 1. For example, Number10 is 9, Number15 is 14 and
''' SymbolLeft is 15.
''' </summary>
Public Enum LawSpecialChrType
	Number1
	Number2
	Number3
	Number4
	Number5
	Number6
	Number7
	Number8
	Number9
	Number10
	Number11
	Number12
	Number13
	Number14
	Number15
	SymbolLeft
	SymbolRight
	SymbolBoth
	Dot
	Wave
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[AEng] = Number14
	[Akor] = Number13
	[AlphaOrNumber] = Number12
	[Eng] = Number10
	[Kor] = Number9
	[Number] = Number1
	[OnlyKor] = Number15
	[OtherCenter] = SymbolBoth
	[OtherDot] = Dot
	[OtherLeft] = SymbolLeft
	[OtherRight] = SymbolRight
	[RoundEng] = Number7
	[RoundFormula] = Number11
	[RoundKor] = Number6
	[RoundNumber] = Number5
	[UnderOneSpace] = Number2
	[UnderThreeSpace] = Number4
	[UnderTwoSpace] = Number3
	[UpperRoundNumber] = Number8
End Enum

Public Enum LawContentIndexType
	Maincontents
	Suggest

	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[본문] = Maincontents
	[제개정이유] = Suggest
End Enum

Public Enum LawContentPlanType
	PlanTypeGov
	PlanTypeAssG
	PlanTypeAssC
	PlanTypeCou
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[AmndBefText]
	[AssCor]
	[AttachBefererence]
	[CPConcorT]
	[CPMinistries]
	[Cabinet_Office]
	[Default]
	[GouCor]
	[MainLaw]
	[Ministry]
	[NORMAL]
	[OrderMinister] = NORMAL + 2
	[PLAN]
	[PlanOriginal]
	[GOVERNMENT] = PlanTypeGov
	' the plan of a law that PC에서 불러오기 (022 uLoadPcEdit) or 신규 (uCreateNewEdit) gives no kind: 법령안 작성 builds it as the 안 (016 HwpRevisedLawPlan l.1238)
	[None] = PlanTypeGov
	[GovInit] = PlanTypeGov
	' the plan kinds 022 frmMain's document list (부처법령안, 정부제출법률안, 의원발의법률안, 국무회의공포안) and its menus PlanConvertTo* convert to, as 018 LawTypeDataUtil names them
	[ORDINANCEPLAN] = PlanTypeGov
	[FULLPLAN] = PlanTypeGov
	[AssInit] = PlanTypeAssG
	[GOVERNMENTPLAN] = PlanTypeAssG
	[CHANGECOMPARE] = PlanTypeAssG
	[CPAssembly] = PlanTypeAssG
	[MUNIC] = PlanTypeAssG    ' 022 MainViewWorker l.55-72: each kind hides its own conversion button (MUNIC: btnConvertPlanToAssG)
	[COMMITTEEPLAN] = PlanTypeAssC
	[PARTPLAN] = PlanTypeAssC
	[MUNIC_COUNCIL] = PlanTypeAssC    ' 의회발의안, paired with 의원발의법률안 (022 frmMain.LawDocListEvents l.70); no 표지, as the 의안 layouts have no cover (016 appendDefaultContext)
	[PROMULGATIONPLAN] = PlanTypeCou
	[PLANEXAMANNO] = PlanTypeCou
	[PROMULGATION] = PlanTypeCou    ' 공포안, paired with 국무회의공포안 (022 frmMain.LawDocListEvents l.72)
End Enum

''' <summary>
''' Err is 0, so an unset variable of this type reads as Err.
''' </summary>
Public Enum LawViewErrorGbType
	Err
	Warning
End Enum

Public Enum LawViewType
	BODY
	AD
	AT
	FM
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	' The structuring view of 016 KlawDocParser (a law built anew, with no pane of its own): no body parse is it.
	[Structure]
	' 016 HwpRevisedCommand.setRevisionTitle's 부칙 file, a name of the first commit's own beside VIEW_TYPE_AD (the 부칙 view, AD): no view is it.
	[VIEW_TYPE_AD_FILE]
	' 020 BackwardRevision's view of a 항/호/목 revision, whose 개정 takes the 개정문's 부칙: none of the four views is it.
	[Jo]
	' The view of the check panel's first branch (022 uSubModifiedDocCheck.fnCheckIndexOrder): its 부칙 check (addenda), which the
	' detector reads as AD (016 ErrorDetector.detect); the body check (bodyJo) takes the other one, which reads the draft's revision kind.
	[Editor] = AD
	[별표] = AT
	[본문] = BODY
	[부칙] = AD
	[서식] = FM
	[ADDV] = AD
	[ADVIEW] = AD
	[AD_DOC] = AD
	[AF] = BODY
	[AFFM] = FM
	[ALL_VIEW] = BODY
	[ANNEXDOC] = FM	' the 서식 view of 015 RevisionAnalyzer (FMDiffProcess, the 별지서식 list)
	[ANNEXTABLE] = AT
	[APPENDIX] = AD
	[AS_IS] = BODY
	[ATFM] = AT
	[ATFMView] = AT
	[ATFM_NEW] = AT
	[ATFM_ORG] = FM
	[ATLaw] = AT
	[ATT_CONTEXT_VIEW] = AT
	[ATT_FORM_VIEW] = FM
	[ATView] = AT
	[AT_FM_ATTACH] = FM	' 022 uSubModifiedDocCheck: the 서식 that join the 별표 (Attachment) in its list of attachments, parsed as documents (SetAttachedDocument)
	[AT_FM_REVISION] = AT
	[A_BEFER_LAW_VIEW] = AD
	[Addenda] = AD
	[Addendum] = AD
	[AdminRule] = AD
	[All] = BODY
	[ApView] = FM
	[Append] = AT
	[Article] = BODY
	[AttView] = AT
	[AttachBookForm] = FM
	[AttachForm] = FM
	[AttachPart] = FM	' the 서식 list of 020 PGRevision (its initAttachList and the 서식 pass of DataEtcProcess)
	[AttachedForm] = FM
	[AttachedList] = FM	' 016 IDocumentStyle.splitBody's list of the 별지 서식 (every form whose title does not start with 별표)
	[AttachedTable] = AT
	[Attachment] = AT
	[AttatchedFileList] = AT
	[BF] = BODY
	[BUCHIK] = AD
	[BYELAW] = AT
	[BY_AD] = AD
	[BY_CTXT] = BODY
	[BY_FM] = FM
	[BY_LA] = AT
	[Base] = BODY
	[BodyTOC] = BODY
	[BuChick] = AD
	[Bubmok] = FM	' 016 LawViewMainUtilRangeChange (자구재설정): the 서식 view, whose range names the 서식 (LawFMLastKey) and is found by its line
	[Bucheck] = AD
	[ButLaw] = BODY
	[Bydd] = AD
	[ByelpyoUnit] = AT
	[ByeolpyoView] = AT
	[Byla] = AT
	[Bylf] = FM
	[ByulPyo] = AT
	[CLA2] = BODY
	[CMDDATARIGHTTABLE] = BODY
	[CONST_LAW] = BODY
	[CONST_LAW_HANG] = BODY
	[CONST_LAW_JANG] = BODY
	[CONST_LAW_JO] = BODY
	[Command] = BODY
	[Compare] = BODY
	[CompareTable] = BODY
	[Con] = BODY
	[ConversionViewCode] = BODY
	[CreateReViewContent] = BODY
	[Current] = BODY
	[CurrentLaw_At] = AT
	[CurrentLaw_Fm] = FM
	[CurrentPromulgation] = BODY
	[CurrentView] = BODY
	[DEFAULT] = BODY
	[DIFF] = BODY
	[DOCUMENT] = AD    ' the 부칙 entry that the plan's and the 타법개정's addenda history (LawPGUtilComWork.AdPlanContents) adds
	[DocCompare] = BODY
	[EditView] = FM
	[FMLaw] = FM
	[FMView] = FM
	[First] = BODY
	[Form] = FM
	[FormUnit] = FM
	[FormView] = FM
	[HAENGJUNG] = BODY
	[HEAD_AD] = AD
	[HEAD_HEAD] = BODY
	[HISTORY] = BODY
	[HOGI_VIEW] = BODY
	[HWP] = BODY
	[HWP_ADD] = AD
	[HangmogData] = BODY
	[Honmun] = BODY
	[HtmlEditor] = BODY
	[InfoViewCode] = AD
	[InitView] = BODY
	[JO_VIEW] = BODY
	[JUNGJIN] = BODY
	[JoView] = BODY
	[JomunView] = AT
	[JUBCHICK] = AT	' the 별표 view of 016 HwpRevisedCommand.removeAndLocateOnCommands
	[KAKUTEI_KOUSIN] = BODY
	[KYUU_TAISYOU] = BODY
	[LAWBON] = BODY
	[LAWDATA] = BODY
	[LAWTMPT] = AD
	[LAWVIEW_ATTACHED] = AT
	[LAW_HONBUN] = BODY
	[LAW_VIEWTYPE_ATTACHED] = FM
	[LVW_ADDENDA_EDIT_TYPE] = AD
	[LVW_BYUL1_EDIT_TYPE] = AT
	[LVW_FROM_EDIT_TYPE] = FM
	[LVW_LAW_VIEW_MAIN_TYPE] = BODY
	[Law] = BODY
	[LawEdit] = BODY
	[LawMAData] = BODY
	[LawViewTypeJo] = BODY
	[LawViewTypeRev] = BODY
	[MAIN_LAW_VIEW] = BODY
	[MAPDY] = AT    ' the 별표 part of a 개정문 (016 CommandDocumentParser: a "별표 " command), whose quoted lines get no index style
	[MODIFIED] = BODY
	[MOD_NEW] = FM
	[MOD_ORI] = BODY
	[Main] = BODY
	[MainForm] = BODY
	[MainLaw] = BODY
	[MainLawView] = BODY
	[MainView] = BODY
	[NEW_LAW] = BODY
	[NEW_LAW_VIEW] = BODY
	[NEW_OLD] = AT
	[NOLAW] = BODY
	[NOMAL] = BODY
	[NONE_TYPE] = BODY
	[NORMAL] = BODY
	[NewsForm] = AD
	[None] = BODY
	[OLD_NEW] = BODY
	[ORIGIN] = BODY
	[ORIGINAL] = BODY
	[ORIGLAW] = BODY
	[OT_promulgation] = BODY
	[OldLaw] = AT    ' the 별표 rows of the PG work's 분석 (022 LawPGUtilComWork.AtAndFmAdd), which the 별표 tab and 업데이트 read under AT
	[OldNewCompare] = BODY
	[One] = BODY
	[OriginalView] = AD
	[PGALLVIEW_PG] = BODY
	[Plan] = BODY
	[PresentDB] = BODY
	[REVISIONDATA] = AD
	[REVISION_MAIN_DATA] = BODY
	[REVISION_STATE] = BODY
	[REVISION_SUB_DATA] = AD    ' 결과저장's 부칙 (savePG): the 부칙 that 분석 keeps under AD
	[REV_CREATE] = BODY
	[REV_VIEW] = AD    ' 016 HwpRevisedCommand.ADModified's 부칙 parse (ADDocumentParser), whose m_ad_docs it reads
	[RefJo] = BODY
	[Rev] = BODY
	[RevCheckView] = AD
	[RevComp] = BODY
	[RevCompare] = BODY
	[RevContCode] = BODY
	[RevFinalView] = BODY
	[RevMain] = BODY
	[RevOld] = BODY
	[RevTopView] = BODY
	[ReviewView] = BODY
	[Revision] = BODY
	[RevisionTable] = BODY
	[RevisionText] = BODY
	[RevisionTextTable] = BODY
	[SIN] = BODY
	[SINKYUU] = BODY
	[SIN_TAISYOU] = BODY
	[SUB_ATTACHED_TABLE] = AT
	[Sihang] = FM
	[SplitRevContSubCode] = BODY
	[SubEtc] = BODY
	[SubLaw] = BODY
	[SubMain] = BODY
	[TBL_VIEW] = AT
	[TYPE_AD] = AD
	[TYPE_EDITOR] = BODY
	[Tabcal] = AT
	[Tabel] = AT
	[TablePart] = AT
	[Three] = BODY
	[ThreeStageCompare] = BODY
	[Tree] = AT	' 016 LawViewMainUtilRangeChange (자구재설정): the 별표 view, whose range names the 별표 (LawATLastKey) and is found by its line
	[TuJuJo] = BODY
	[VIEW_00] = BODY
	[VIEW_04] = BODY
	[VIEW_168_LEFT] = AT
	[VIEW_169_LEFT] = FM
	[VIEW_TYPE_BODY_N_AD] = AD
	[VIEW_TYPE_NOTHING] = BODY
	[View] = BODY
	[ViewMainList] = BODY
	[View_PROV_PARA] = BODY
	[_NULL] = BODY
	[bodyJo] = BODY
	[enViewMain] = BODY
	[entire] = BODY
	[formFile] = FM
	[klaw_struct] = BODY
	[lawName] = BODY
	[online_view] = BODY
	[orgData] = BODY
	[table_view] = AT
	[개정법령] = BODY
	[개정조문] = BODY
	[법조문_별표] = AT
	[별지서식] = FM
	[별표별지] = AT
	[부칙_공포안] = FM
	[이상_개정서식] = FM
	[전부개정안] = BODY
	[주석법령] = BODY
	[체계_별지서식] = FM
	[체계_별표] = AT
	[현행] = BODY
End Enum


Public Enum RevMartindex
	OPEN
	CLOSE
End Enum

''' <summary>
''' NONE is 0 and is therefore the default value.
''' </summary>
Public Enum RevMartType
	NONE
	DASH
	UNDER
	BLANK
	RED
	BLUE
	TEXT
	FILE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[DASH_MARKER] = DASH
	[문자열] = TEXT
	[ITEMS] = UNDER
	[ADV_REV_PART] = UNDER
	[Rev_Change] = UNDER
	[iIDX] = UNDER
	' 015 CompareDescriptor.setMovement: the text of a moved part that the move leaves as it was (its title, or all of it), plain on the
	' revised side as on the current one; the 대비표 (016 HwpRevisedCompareTable.setRevCont) pairs each underline of a revised cell with a
	' marked piece of the current cell, and loses the end of the row when the revised cell has one more.
	[NEW_REV_PART] = NONE
	[ADD_MARK_ALL] = UNDER
	[LawRevMark] = DASH
	' 016 RevMarkerUtils.setMark keeps a lone or trailing "." out of its tags: 015 CompareDescriptor.getTextWithExtraDash dashes the
	' unchanged text with it, and the 대비표 (016 HwpRevisedCompareTable.setRevCont) writes that period after the dashes.
	[Rev_InsertText] = DASH
	[Added] = DASH
	[Modified] = UNDER
	[Deleted] = UNDER
	[DELETE] = UNDER
	[INSERT] = UNDER
	[신설] = UNDER
	[삭제] = DASH
	[변경전] = UNDER
	[PREPROCESS_MODIFY_BEFORE] = UNDER
	[PREPROCESS_MODIFY_AFTER] = UNDER
	' 015 CompareDescriptor setCreation marks new text and its tags ("<신  설>", "<단서 신설>") with it as setDeletion marks deleted ones
	' with Deleted: the 대비표 (016 HwpRevisedCompareTable.setRevCont) underlines UNDER spans and writes others plain.
	[LawRevTagMark] = UNDER
	[PART_STATE] = BLANK
	[REMOVE_MARK] = NONE
	[NO_REFLECT] = UNDER
	[iCONT] = NONE
End Enum

Public Enum RevProcessType
	LAWDIFF
	COMMAND
	COMPARE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ADDITIONAL_PROVISION_REVISION]
	[FIX_CMM]
	[NONE]
	[TYPE_NONE]
	[WORDRenewal]
End Enum


Public Enum LawReviewType
	AlbeobReview
	JoMunReview
	LawNameReview
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[Asterisk]
	[CHECK_EASY_STD]
	[DanGu]
	[DanGuSave]
	[GNS]
	[KnowLawReview]
	[PMD]
	[RevFormatType]
	[SubCheckWord]
	[정보체계]
	[reviewCheckJomun] = JoMunReview
End Enum

Public Enum LawAnalyzerType
    FileNew
    Revision
    RevisionAll
    RevisionTabeob
    RevisionBatch
    DevidePlan
    DocDiff
    COMP_DOC1
    COMP_DOC2
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [All] = FileNew    ' readPlanText's run on the 공포문 it has divided, as 분석's PgFile
    [AllChck] = COMP_DOC2 + 2
    [LAWDATA] = COMP_DOC2 + 4
    [LawFile] = COMP_DOC2 + 6
    [NOMALMAL]
    [RevDiffCopy]
    [SakuseiHantei] = COMP_DOC2 + 10
    [SakuseiIdouHantei]
    [Sinsuldae]
    [TOBE]
    [TSourceCombHantei]
    [TSourceDisplayIdo]
    [TSourceHirohITemonoHantei]
    [TSourceTaseiHantei]
    [_2ndAnalyze]
    [_3rdAnalyze]
    [개정문]
    [구조분석]
    [문서작성]
    [일괄데이타기본정보취득] = 32
    [일시만들기]
    [전체신구조문대비표생성]
    [DIFF_COMPARE] = COMP_DOC1
    [DOCUMENT_CTRL] = COMP_DOC1
    [PRECEDENT] = COMP_DOC1
    [문서비교생성] = COMP_DOC1
    [DIFF_COMPARE_MANUAL] = COMP_DOC2
    [DICTIONARY] = COMP_DOC2
    [문서비교취소] = COMP_DOC2
    [FILE_NEW] = FileNew
    [MainList] = FileNew
    [FORWARD_REVI] = Revision
    [EasyLaw] = Revision    ' the 신설·개정 target of 한자찾기, 띄어쓰기 (RevUtil) and 용어검토 (LAW_ARTICLE_GISUL_REV): the articles the draft revises, as autonomy
    [RevUtil] = Revision
    [LAW_ARTICLE_GISUL_REV] = Revision
    [ALL_REVI] = RevisionAll
    [하선] = Revision    ' 실행 and 전체실행, the runs whose 개정문 gets the 일괄변경 lines (ForwardManager)
    [새로구문] = RevisionAll
    [OTHER_REVI] = RevisionTabeob
    [BATCH_REVI] = RevisionBatch
    [DEVIDE_PLAND] = DevidePlan
    [DOCU_COMP] = DocDiff
    [신규법령오픈] = FileNew
    [DocumentForms] = FileNew
    [타법개정] = RevisionTabeob
    [LawCompare] = DocDiff
    [COMPARE] = DocDiff
    [Forward] = Revision
    [MODIFY] = Revision
    [EDITOR] = Revision
    [autonomy] = Revision
    [NON] = FileNew
    [NEW_Input_DB_Main_timerMain_Sub] = FileNew
    [AnalyzerBFToAF] = Revision
    [AnalyzerAFToBF] = RevisionAll    ' 전체실행 (RevExec's LawRevExecActToAct): the whole draft's revision, ALL_REVI
    [TotalPost] = Revision    ' 실행: the first of the runs whose workspace AnalyzerWorkStart saves (TotalPost to Sinsuldae)
    [TotalApp] = RevisionAll    ' RevExec's AnalyzerAFToBF (실행 in the 타법개정 tab, 전체실행): marks the law run (LawIsExec) for 부칙에반영
    [PgFile] = FileNew    ' the 공포문 that 분석 divided, opened as a new PG draft (AnalyzerPGUtilCreate's FILE_NEW)
End Enum


''' <summary>
''' Members are numbered implicitly from FileNew = 0. The section comments do not affect numbering.
''' Inserting or reordering a member shifts the value of every later member.
''' </summary>
Public Enum LawMenuEventType
    'File 
    FileNew
    FileNewPG
    FileNewTest
	FileOpen
    FileOpenListDel
    FileOpenListNotExistDel
    FileOpenServerFileOpen
	FileSave
    FileSavePc
    FileSaveAsPC
    FileSaveServer_popSelect
    FileSaveServer_main

    'Work
    WorkWinAT
    WorkWinFM
    WorkWinLawList
    WorkWinTerm
    JomunInsert
    JomunDelete
    'Option
    OptStyling
    OptHwpTool
    reorderAttaches
    OptionEtc
    OptionEtcConvertToHangul
    OptionEtcSpellingCheck
    OptAlbeobReview
    OptLawNameReview
    pastDateCalculator
    OptSchTool
    OptSchReplaceTool

    'revision
    RevisionProProcess2
    RevisionProProcess
    RevisionProProcessAll

    RevisionToolNewJomun
    RevisionToolNewHang
    RevisionToolForceToMove
    RevisionToolUpdateToMove
    RevisionToolForceToExchange
    RevisionToolUpdateToAllRev
    RevisionToolRangeJomun
    RevisionToolRangeIndex
    RevisionToolRangeBody
    RevisionToolRangeDanseo
    RevisionToolRangeIndexEach
    RevisionToolRangeIndexEtc
    RevisionToolRangeTitleEtc
    RevisionToolUpdateToDelete
    RevisionToolUpdateToDeleteDanseo
    RevisionToolUpdateToDeletePost
    RevisionToolBatchChange
    RevisionToolRangeChange

    'special character

    SpecialChrNumber
    SpecialChrEtc
    SpecialChrSymbol
    SpecialTableInsert
    SpecialImgInsert
    SpecialEquationInsert
    SpecialHorPaper
    SpecialVerPaper

    'DocumentCreator

    DocCreateFw
    DocCreatePg
    DocCreatePgBatch
    
    DocCreateAD
    DocCreateLaw

    PlanConvertToGov
    PlanConvertToAssG
    PlanConvertToAssC
    PlanConvertToCou

    DocCreate3Dan
    DocUpdatePGFiles

    ADEnDate
    ADTabeob_Revision
    ADPrevADRev
    ADPrevADRevAll

    ATFMNew
    ATFMAddMore
    ATFMDel
    ATFMMove
    ATFMMoveExchange
    ATFMTotalRevision

    ATFMRemove
    ATFMRemoveAll
    ATFMCancel
    ATFMRefresh

	TbarLogin
	TbarInfo

	Test1
	Test2

	setLawInfo
	setUserInfo
	setFwPgInfo
	setCommandInfo

    SearchDetail
    SearchAD
    SearchReason
    SearchCommand
    SearchBeReferOtherLaw

	RelTaIndexPop
	MakingGuide

	CreateContents

	checkNumber
	CheckContents
	CheckReferList
	DocSaveAll
	LawSave
    DocCompare
	CheckReferOtherLaw
	CheckSpecialChr
	CheckReferInfo
	CheckWord

	openLmSts

	ValidDate
	InfoANC
	InfoModifiedLaw
	InfoHistory
	InfoLink
	InfoLinkInsert
	InfoLinkDel
	LawPgAnalyzeInfo
	LawPgEfList
	LawPgAnalyzer


	ModeChange
	CheckTermRefine
	CheckJoMunOrder
	DataAlbeobStan
	DataLawStan
	DataLawStan2
	DataLawStan3
	DataLawStan4
	DataOrdinGuide
	HyperLinkDel
	HyperLinkSet
	LawToPGCreate
    ErrorReport
    BatchJob
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ATFMEdit]
	[ApplyResult]
	[BracketRevisionOpen]
	[CmdEndcustom]
	[CmdHistoryRafresh]
	[CmdMainDebugPrint]
	[CmdMainDell]
	[CmdMainGroupList]
	[CmdMainOldSchool]
	[CmdMainOldSchoolSave]
	[CreateDoc]
	[LawBaseTerm]
	[LawConnectToATFM]
	[LawJomunReview]
	[LawMasterSchInfo]
	[LawNewDateFlow]
	[LawNewOldCompare]
	[LawReports]
	[LawRevisionDocumentMngnt]
	[LawShortChange]
	[Make_DelegateText]
	[Make_Reason]
	[Make_RevText]
	[NewProject]
	[OpenOriginalCompare]
	[ResearchCheck]
	[btnADSamechangeAnc]
	[btnADanc]
	[btnADcutAnc]
	[btnAdDivisionOrganMerge]
	[btnEditPointNewDanSeueoNewTypeHangInsert]
	[btnEditPointNewDanSueo]
	[btnEditPointNewHangInsert]
	[btnEditPointNewHwangNumberInsert]
	[btnEditPointNewMockInsert]
	[btnEditPointNewTypeInsert]
	[btnInsertTable]
	[btnListAppend]
	[btnLwUpJomunDRevIns]
	[btnOldNewVersion]
	[btnPreView]
	[btnUnionColumns]
	[btnYangSikStampingInsert]
	[btnadOldDataSend]
	[cmdCorrectContactPG]
	[cmdCorrectHisoryPG]
	[cmdMainAstMove_Del]
	[cmdMainBlockView]
	[cmdMainColor]
	[cmdMainConvert]
	[cmdMainCurrentLawView]
	[cmdMainEleAdMoveEleRev]
	[cmdMainGuNewView]
	[cmdMainOpendialAlign]
	[cmdMainPrint]
	[cmdMainRegist]
	[cmdMainReloadOrgLawfile]
	[cmdMainSearch]
	[cmdMainSearchList]
	[cmdMainSpaceView]
	[cmdMainTableForm]
	[cmdProperty]
	[cmdViewWebLinkPG]
	[lbcFWTaAddData]
	[sDocmentSch]
	[tabJoMunATMoveWork]
	[tabJoMunText]
	[ConvertPlanToCOU] = PlanConvertToCou
	[LAW_AUTHORREV_HANG] = RevisionToolRangeIndex
	[LAW_AUTHORREV_JO] = RevisionToolRangeJomun
	[LAW_AUTHORREV_JO_PART] = RevisionToolRangeBody
	[LEFT_MOVE] = RevisionToolForceToMove
	[LEFT_MOVE_EXCHANGE] = RevisionToolForceToExchange
	[LEFT_MOVE_MARK] = RevisionToolUpdateToMove
	[LawInfo] = setLawInfo
	[LawRevExec] = RevisionProProcess
	[LawRevExecActToAct] = RevisionProProcessAll
	[MenuSearchNReplaceF11] = OptSchTool
	[NEW_PROMU] = FileNewPG
	[NOT_SET] = FileNew
	[RevEfDate] = RevisionProProcess
	[ServerSave] = FileSaveServer_main
	[Styling2] = OptStyling
	[btnPmOpenListDel] = FileOpenListDel
	[btnPmOpenListNotExistDel] = FileOpenListNotExistDel
	[btnPmServerFileOpen] = FileOpenServerFileOpen
	[w_GuideFile001] = DataAlbeobStan
	[w_GuideFile002] = DataLawStan
	[w_GuideFile003] = DataOrdinGuide
	[w_GuideFile006] = DataLawStan2
	[w_GuideFile007] = DataLawStan3
	[w_GuideFile008] = DataLawStan4

End Enum


''' <summary>
''' HWPIdle is 0, so an uninitialized status of this type reads as idle.
''' </summary>
Public Enum HWPWorkType
	HWPIdle
	HWPLOAD
	HWPLoadFromServer
	HWPSAVE
	HWPSaveToServer
End Enum

Public Enum LawViewDataListType
	ErrorPopList
	ProcessList
    TermList
	BundleRevisionTermList
    RangeList
	LawTabeobList
	LawJoMunList
	LawPGTelList
	LawPGHistoryList
	LawPGLink
	LawPGEFDate
	LawPGValidDate
	LawPGRevisionInfo
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[AD] = LawPGEFDate
	[ALL] = 14
	[ChangeList] = 16
	[CurLawAmendment]
	[Dae] = LawPGLink    ' the 연결정보 rows that 결과저장 sends to the server (LawPGUtilComWork.insertPGLink)
	[ListConstitutionResult] = 19
	[PGData] = LawPGEFDate    ' the 시행일 rows, whose date before the chosen one MainViewWorker.PGDataCopy copies the law text from
	[RevWord] = ListConstitutionResult + 2
	[SubItemUnsang]
	[TermUnitList]
	[fileExchanges] = LawPGEFDate
	[law_RFEMDDate] = 26
	[개정문]
	[ItemDiff] = ErrorPopList
	[ErrorView] = ErrorPopList
	[LawAnalyzeError] = ErrorPopList
	[ItemDiffNoDelList] = ErrorPopList
	[MODIFIED] = ErrorPopList
	[NONE] = ErrorPopList
	[MainTreeList] = ErrorPopList
	[OtherLaw] = LawTabeobList
	[OtherLawList] = LawTabeobList
	[RevisionLawAdd] = LawTabeobList
	[RelRevLw] = LawTabeobList
	[ComparingTablesBook] = LawTabeobList
	[ARTICLE] = LawJoMunList
	[LAW_OLD_JO] = LawJoMunList
	[PHONE_DATA] = LawPGTelList
	[law_Contact] = LawPGTelList
	[HISTORY_DATA] = LawPGHistoryList
	[HistoryDB] = LawPGHistoryList
	[LawRevs] = LawPGEFDate
	[LawLink] = LawTabeobList    ' the 타법개정 법령목록 (RelRevLw), whose row (Val5 = LSID) a 타법's run marks 완료 in Val9
	[LawLinkageTable] = LawPGLink
	[LawPGLinkList] = LawPGLink
	[linkinfo] = LawPGLink
	[CONNECT_INFOR] = LawPGLink
	[참조_연결정보_목록] = LawPGLink
	[EFYD] = LawPGEFDate
	[EFFF_YD] = LawPGEFDate
	[EFList] = LawPGEFDate
	[EffectDay] = LawPGEFDate
	[LawEFDate] = LawPGEFDate
	[LawPGDate] = LawPGEFDate
	[LawPGJomun] = LawPGEFDate
	[EFF_DATE_DLG] = LawPGEFDate
	[개정된시행일리스트] = LawPGEFDate
	[부칙별_기본정보_목록_및_시행일자_항목] = LawPGValidDate
	[FORM_FOLDER] = LawPGEFDate
	[LH05] = LawPGEFDate
	[LawValidDate] = LawPGValidDate
	[LAW_REV] = LawPGTelList
	[Head] = ErrorPopList
	[UserBundleRevision] = BundleRevisionTermList
	[RelRevWord] = BundleRevisionTermList    ' the terms 일괄변경 changes, which 타법개정 marks and replaces in the other law
	[BUNDLE_CTXT] = BundleRevisionTermList    ' the terms 일괄변경 changes, whose 개정문 lines 실행 writes after the others (ForwardManager)
End Enum


Public Enum LawRevType
    ENACTMENT
    REVISION
    PARTREVISION
    ALLREVISION
    REPEALED
    BATCHREVISION
    BATCHREPEALED
    PARTREPEALEENACTMENT
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [AD]
    [ALL]
    [ALLAREPEAL]
    [ALLNEW]
    [ARCHIV]
    [ASSEMBLY]
    [CANCELLATION]
    [CHAPPEND]
    [CMT_BOMUN]
    [CMT_BOMUN_OLD]
    [CORRECTION]
    [CitOrd]
    [Commandinclude]
    [Current_Law_Sogan]
    [DELETE]
    [DIFF]
    [DIFF_INT]
    [ET_IK]
    [FormOriSa]
    [Frame]
    [INIT]
    [JAE_GAEJEONG_PART_ALL]
    [LAW_REV_TYPE_ADDENDUM]
    [LAW_REV_TYPE_ENFORCEMENT_DECREE_REV]
    [LawRevTypeLib]
    [MODIFY]
    [Make]
    [MocCode]
    [N]
    [NEWLY]
    [NEW_ALL]
    [NEW_ANOTHER]
    [NOPAGE]
    [NoneCode]
    [OtherDiffTabeob]
    [OtherRev]
    [Pro]
    [PubR]
    [REVIESEDETIRE]
    [REV_0]
    [REV_ANOTHER]
    [REV_INTEGRATE]
    [REV_REPEAL]
    [REV_TYPE_00]
    [REV_TYPE_MOD]
    [Resolution]
    [RevTabeob]
    [SHINKYUU_TAISHOU_HYOU]
    [TAISYOHOU] = SHINKYUU_TAISHOU_HYOU + 2
    [TILT]
    [UnknownCode]
    [conf]
    [enKindPost]
    [lngjob]
    [revplan]
    [tabeobRev]
    [법률]
    [알수없음]
    [제개정문]
    [ENACT] = ENACTMENT
    [Reg] = ENACTMENT
    [NEWENACTMENT] = ENACTMENT
    [제정] = ENACTMENT
    [Legislation] = ENACTMENT
    [SHINKI] = ENACTMENT
    [New_Act] = ENACTMENT
    [REV] = PARTREVISION
    [개정문] = PARTREVISION
    [PARTAMENDMENT] = PARTREVISION
    [PARTIAL_REVISION] = PARTREVISION
    [PART_REV] = PARTREVISION
    [PartRev] = PARTREVISION
    [REV_PART] = PARTREVISION
    [Revised_Partial] = PARTREVISION
    [일부개정] = PARTREVISION
    [NORMAL_REV] = PARTREVISION
    [TABEOB] = PARTREVISION    ' 타법개정 추가 (frmRevisionLwAdd): the other law's part revision, run as 개정문 (ForwardManager), "일부를 다음과 같이 개정한다"
    [ALLAMEND] = ALLREVISION
    [AllRev] = ALLREVISION
    [LAW] = ALLREVISION
    [CompleteRev] = REPEALED
    [GeneralRevise] = ALLREVISION
    [REV_ALL] = ALLREVISION
    [Revised_All] = ALLREVISION
    [WHOLE_REV] = ALLREVISION
    [전부개정] = ALLREVISION
    [ABOLISH] = REPEALED
    [ABOLITION] = REPEALED
    [Disuse] = REPEALED
    [DISCARD] = REPEALED
    [HAISHI] = REPEALED
    [Repeal_Act] = REPEALED
    [폐지] = REPEALED
    [Del] = REPEALED
    [AllAdd] = REPEALED
    [ScattCode] = REPEALED    ' 폐지 (HwpRevisedCommand getNewRevContDtl): "…을 폐지한다."
    [일괄처리] = BATCHREVISION
    [ENFD] = BATCHREVISION
    [MINMOV] = BATCHREPEALED
    [폐지제정] = PARTREPEALEENACTMENT
    [None] = PARTREPEALEENACTMENT
    [OTHER] = PARTREPEALEENACTMENT
End Enum

Public Enum LawNetType
    INNER
    OUTSIDE
    NON
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [DOEUM]
    [NATIONWIDE_SERVICE]
    [Standalone]
    [Survey]
    [WORK]
    [ZalvavelTest]
    [mois]
    [교육청네트워크]
    [법제처]
    [Innernet] = INNER
    [Internal] = INNER
    [Internet] = OUTSIDE
    [IntraNet] = INNER
    [Lawmaking] = INNER
    [None] = NON
    [PollLawmaking] = OUTSIDE
    [TYPE_NONE] = NON
    [내부] = INNER
    [오프라인] = NON
    [외부] = OUTSIDE
End Enum


''' <summary>
''' NULL is an ordinary member name here, with value 0 and the default.
''' </summary>
Public Enum LawPartType
    NULL
    NAME
    NAME_AT
    NAME_AD
    NAME_FM
    NAME_AE
    DIFF
    PY
    JA
    JE
    GW
    JO
    HA
    HO
    MO
    SHO
    SMO
    SSHO
    SSMO
    GEN
    PREV
    PCTX
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [ADD_TYPE]
    [APND_SPPL_GANA]
    [APPENDIX]
    [ARTC_TITL]
    [ATTACH]
    [ATTCH_FILE_TITL]
    [Addi]
    [BAEGYUNG_INDEX]
    [BAN_PARAGRAPH]
    [BOO_BY_PYO]
    [BO_MOK] = JO    ' 016 IndexParser.ITEM_NO numbers BU_CHOO..BO_MOK by their digits: 편 to 조 (a range from NAME_AD, 부칙, would take NAME_FM with it and lose a 서식's "의M"; ITEM_NO names NAME_AD alone)
    [BU] = BOO_BY_PYO + 2
    [BUCHICK_MOK]
    [BUCHIK_ITEM]
    [BU_CHOO] = PY
    [BYLAW] = BUCHIK_ITEM + 2
    [BYLAW_SUB_TITLE]
    [BYULDO]
    [BYULGEUP]
    [BY_AGO_CHUK] = NAME_AD    ' 016 IndexParser.getLawIndexDesc: "부칙 제N호"
    [BY_CHUNAGEHANG] = BYULGEUP + 2
    [BuChikSubJomun_cont_HANG]
    [Bu_Sub]
    [Byul]
    [CANCEL_PARA_NO]
    [CBODY_JO_CODE]
    [CELL_UNFL]
    [CLAUSE]
    [CLOSE_HANG_HANG_CHILD]
    [CTXT]
    [Comm]
    [Cont]
    [Cont_S2]
    [DOT_INDEX]
    [DUM]
    [Dan]
    [DetailGiho]
    [Detail_Sub_Y_Item]
    [Document]
    [GMOK]
    [Gan]
    [GiheoInMok]
    [HANG_INDEX_PREFIX]
    [HEAD_FORE_MATR_NUMB]
    [HOBEE]
    [I]
    [INDEX_FIXMSG]
    [INDEX_ITEM_NO]
    [INDEX_ITEM_SUB]
    [INDEX_AREA]
    [INDEX_UNSANG] = INDEX_AREA + 2
    [INDX_REV_ADD_TYPE]
    [INDX_REV_DEL_TYPE]
    [IP_MUN_NBR]
    [ITEM_Gana_Han]
    [ADITEM_EUI_Han]
    [ITEM_LIST]
    [ITEM_LIST_PARA_NO]
    [IndexPrevNote]
    [IndexSe]
    [IndxAl3pha]
    [IndxAl3pha2]
    [IndxAn3ga]
    [IndxGana]
    [IndxHangHo]
    [IndxImg]
    [IndxJomok]
    [IndxKor]
    [IndxKor2]
    [IndxSubPara]
    [Indx_Go]
    [IngiheoInMok]
    [J]
    [JANGJEUL_INDEX]
    [JEOLGWAN_INDEX]
    [JMOK_DOT_INDEX]
    [JOMUN_TITLE_SUB]
    [JO_SUB_TITLE]
    [JO_SYMBOL] = HO
    [JUN_BOO_CHICK] = 106
    [JUP_RULE]
    [Jang_SubL_type]
    [Jeolgabeul]
    [JoItem]
    [JoSub]
    [KryPara]
    [L]
    [LAWCLAUSES]
    [LAW_CONTENT_SUB]
    [LAW_KibyoID]
    [LAW_AppdxItem]
    [LAW_Prov]
    [LAW_image800]
    [LawPart]
    [MAIN_PART]
    [MOK_INDEX_PREFIX]
    [MUN]
    [MaxItem]
    [MokList]
    [Moked]
    [NO_ITEM]
    [NULL_NULL_UNFL]
    [NUMBER_MUN_LIST_OR_HANG]
    [NoSubItem_type]
    [Number]
    [OMok]
    [OMokN]
    [ONLYTEXT]
    [OPEN_JO_BODY]
    [CLOSE_MOK_DESC]
    [ORIGIN_DEFAULT]
    [PAREN_GIHO]
    [PAREN_START_GIHO]
    [PAREN_START_SYMBOL]
    [PAREN_SYMBOL]
    [PART_ADD] = NAME_AD    ' a 부칙 heading, as ITEM_LIST_TYPE types it (022 uReferCheckOtherLaw.getSelectedReferData)
    [PART_CONT] = PAREN_SYMBOL + 2
    [PART_TYPE_CHUI]
    [PART_TYPE_GANJI]
    [PART_TYPE_HOGI]
    [PART_TYPE_KEY]
    [PART_TYPE_MOKI]
    [PART_TYPE_MUYK]
    [PART_TYPE_NO_SYMB]
    [PART_TYPE_NO_SYMB2_SUB_NO_ITEM_TEXT_TABLE]
    [PART_TYPE_NO_SYMB2_REV_HIST]
    [PART_TYPE_RVSE_IDST_LAWI] = JO    ' 016 ReferenceContentsChecker (first commit l.1220): the parent whose text (an article's title) its first 항 follows
    [PART_TYPE_RVSE_IDST_LAWI_ISST_CHUL] = HA    ' there, at l.1620 and l.1937: the 항 (its first, with no printed symbol, an article's text without ①)
    [PART_TYPE_SUBI] = PART_TYPE_NO_SYMB2_REV_HIST + 3
    [PATREV]
    [PATREV_CONT]
    [PHRASE_LAST_TYPE]
    [PREM_HEAD_ARTI_INTR_NUMB]
    [PRGP_CIRCLE_NO]
    [PRGP_NO]
    [ARTICLE_NO]
    [PRGP_S_BLANK]
    [PUNKT]
    [Paragraph1]
    [Paragraph2]
    [Paragraph3]
    [Paragraph4]
    [Part]
    [Pjjg_mok]
    [ProvItemCode]
    [REGUIDE]
    [RE_ITEM_CODE]
    [RE_TABLE_CODE]
    [RightSeparator]
    [Row]
    [SECT_HO_LIST] = HO    ' 015 CompareDescriptor.setMovement: a level whose symbol ends in "." (호 "1.", 목 "가."), whose number is marked and its dot set after the mark
    [SEQ_ITEM_LVL0] = Row + 2
    [SEQ_ITEM_LVL6]
    [SPC_SUB]
    [SPLITE_VER_ARROW]
    [SPLITE_VER_HBAR]
    [SPLITE_VER_HBAR_LEFT_ANGLE_BAR]
    [SPLITE_VER_LEFT_ANGLE_BAR]
    [SUBITEM2_COLON]
    [SUBITEM5]
    [SUBITEM_TITLE]
    [SUB_BYLN_ITEM]
    [SUB_HANG]
    [SUB_HANG_CODE]
    [SUB_HO_LIST] = MO    ' there, the 목 ("가.")
    [SUB_ITEM] = SUB_HANG_CODE + 2
    [SUB_ITEM1]
    [SUB_ITEM9]
    [Sentence]
    [Sntn]
    [Spare]
    [Spec]
    [StartArticle]
    [StartBubu] = NAME_AD    ' 016 LawViewMainUtilRangeChange (자구재설정): the 부칙 at the head of a range's path, which replaces the 부칙 heading's entry (ITEM_LIST_TYPE's NAME_AD)
    [StartItemArticle] = JO    ' 016 LawViewMainUtilRangeChange (자구재설정): the article line, as ITEM_LIST_TYPE and getCurIndexList type it
    [StartItemFunc] = NAME_FM    ' there, the 서식 view: ITEM_NO/getIndexDesc read the form's name as "별지 제N호서식"
    [StartItemSubFunc] = HA    ' there, an article's first 항 with no number ("제1항"), which redrawAllIntent reads as 12
    [StartNonItem] = NULL    ' there, a line with no item number: ITEM_LIST_TYPE's 0, PARSE_ITEM_CONT's "no type given"
    [Structure_At] = StartArticle + 6
    [SuRyi]
    [SubHangCode]
    [SubItem]
    [SubItem2]
    [SubItem3]
    [SubItem4]
    [SubItem8]
    [SubTitle1]
    [SubTitle2]
    [TB_ETC]
    [TEMP_TEXT]
    [TIT_TITLE]
    [TYPE_IMG_TOU] = 221
    [TYPE_STR_DAI] = PY    ' 015 HierarchicalTreeConnector.setPJJGMovement (l.898): the 편장절관, from the 편 up to the 조 (TYPE_IMG_SYOU), as 015 CompareAnalyzer's PYEON <= type < JO
    [TYPE_SYJM] = TYPE_IMG_TOU + 3
    [TableIndex]
    [Together]
    [TypeCham]
    [TypeIp]
    [UnFormalIndex]
    [UnformalIndexCode]
    [UnformalType]
    [WON_SYMBOL]
    [_13_RM_HANGNO]
    [_15_RM_JOKNO]
    [_17_RM_HANGNO]
    [_19_RM_MOKNO]
    [addi_type_dunit]
    [after_item]
    [after_module]
    [apnd_hsmk_name]
    [article_title]
    [bdi]
    [bmok]
    ' 015 CompareDescriptor.setDeletion: a 항 (the first one set without indent, as IndexParser.ITEM_TYPE_INDT_TEXT sets 제1항), and the
    ' items of an article's text from it to the last (항, 호, 목 and below), whose deleted piece keeps its row beside another change of the part.
    [cls_hmok_name] = HA
    [context] = bmok + 2
    [deep_addi_pro_type]
    [grp]
    [hmok_name] = HA
    [jomak_name] = SSMO
    [letter] = grp + 3
    ' 016 ReverseConverter.insertDeletionMarkInBody's levels below the 항, styles 3 to 8 with the indents IndexParser.ITEM_TYPE_INDT_TEXT gives: 호 to 세세목.
    [m_label_mok] = HO
    [m_coment_body] = SMO
    ' 016 ReverseConverter's 항 and 조: the first 항 (hang 1) stands on its article's line, so it is found as that article with hang 0 and
    ' its words lie past the article's text; a deleted 항's text starts at its symbol.
    [m_label_home] = HA
    [m_label_mok_sub] = SSMO
    [m_part] = JO
    [pplm] = letter + 5
    [sihang]
    [stdrev]
    [subsid_item] = NAME_AD    ' 016 HWPADDocParser.parseTexts: a 부칙 heading, as ITEM_LIST_TYPE types it, takes the 조 that follow it as its children
    [subsid_item_item] = stdrev + 2
    [supply_rule_type]
    [sw]
    [ht]
    [table_rown]
    [관_조]
    [카나하위]
    [항목]
    [Gwan] = GW
    [HANG] = HA
    [JANG] = JA
    [TYPE_IMG_SYOU] = JO    ' 015 HierarchicalTreeConnector: findDeletion marks "삭제" for a part from the 조 down taken out (>=), at the old number of one below the 조 moved (>); setPJJGMovement's 편장절관 lie under it (l.898)
    [Jul] = JE
    [MOK] = MO
    [NONE] = NULL
    [PYEON] = PY
    [Pyun] = PY
    [관] = GW
    [목] = MO
    [세목] = SMO
    [장] = JA
    [절] = JE
    [조] = JO
    [항] = HA
    [호] = HO
    ' The last level named with 제 (frmRevisionMove: 제1호, but 가목).
    [전] = HO
    [ARTICLE] = JO
    [INDEX_JO] = JO
    [JOMUN] = NAME_FM    ' 015 CommandFMMapper: a whole 서식's root (FMDiffProcess gives it TYPE_FM), which sets m_has_root_rev (setDeletion etc.) and is the node setCreation builds
    [JO_LINE] = JO
    [LPT_JO] = JO
    [JomunDae_cont] = JO
    [SubJomun_cont] = JO
    [BuChikJomun_cont] = JO
    [BuChikSubJomun_cont] = JO
    [TYPE_STR_JOU] = JO
    [Jou] = JO
    [UNIT_ARTICLE] = JO
    [LAWITEM_LEVEL3_JO] = JO
    [Jumun] = JO
    [ITEM_SENTENCE] = JO
    [HANG_LINE] = HA
    [INDEX_HANG] = HA
    [LAW_PART_HANG] = HA
    [PART_HANG] = HA
    [PARA] = HA
    [TIT_PARAGRAPH] = HA
    [LAWITEM_LEVEL4_HANG] = HA
    [IP_HANG_NBR] = HA
    [PARA_INDX_NUMB] = HA
    [항번] = HA
    ' The 항 level in 015 ICommonIndexDescriptor: an article's one unnumbered 항 is a TITLE_ETC under PROVISO (= JO), and a part under it (a 호) is named "각 호 외의 부분".
    [TITLE_ETC] = HA
    [HO_LINE] = HO
    [SUBPARA] = HO
    [TIT_SUBPARAGRAPH] = HO
    [LAW_SUB_PARAGRAPH] = HO
    [m_label_ho] = SSHO
    [HoUnit] = HO
    [BY_AGO_BY_AGO_HANG] = HO
    [PROVISO] = JO
    [AttachStatement] = JO
    [MOK_LINE] = MO
    [INDEX_MOK] = MO
    [PART_MOK] = PY
    [TIT_ITEM] = MO
    [PT목] = JO
    [목번] = MO
    [目] = MO
    [PT세목] = JO
    [Detail_Sub_Item] = DIFF
    [CHANG] = JA
    [Chapt] = JA
    [TIT_CHAPTER] = JA
    [chapt_type] = JA
    [Pjjg_jang] = JA
    [Section] = JE
    [TIT_SECTION] = JE
    [제편] = PY
    [LAW_None] = NULL
    [TYPE_NONE] = NULL
    [INDEX_NONE] = NULL
    [Undefined] = NULL
    [INIT] = NULL
    [invalid_part_type] = NULL
    [nope] = NULL
    [OTHERCONTENT] = NULL    ' applyADContents' level before the 부칙's first item: the type ITEM_LIST_TYPE gives a line that is no item
    [SPECIAL] = HA
    [JEMOK] = NAME
    [Title] = NAME
    [ATTACHED_TABLE] = NAME_AT
    [AttachTable] = NAME_AT
    [LAW_ATTACHED_TABLE] = NAME_AT
    [INDEX_SYMB] = NAME_AT    ' 015 CommandATMapper: a whole 별표's root (ATDiffProcess.renewLaw gives it LAW_ATTACHED_TABLE), which sets m_has_root_rev (l.1036, 1322, 1385, 1575) and is the symbol node setCreation builds ("별표 N" by getIndexStandardSymbol)
    [별표] = NAME_AT
    [別表] = NAME_AT
    [TYPE_STR_BETUHYOU] = NAME_AT
    [tabel] = NAME_AT
    [BL] = NAME_AT
    ' The heading part of a 별표's tree (015 ATDiffProcess.renewLaw), under which 016 TableCellUtils.getRowTitileContents takes a part's row.
    [IndexPart] = NAME_AT
    [Addendum] = NAME_AD
    [附則] = NAME_AD
    [SUPL] = NAME_AD
    [TypeBu] = NAME_AD
    [AD_INDEX] = NAME_AD
    [IndexAD] = NAME_AD
    [BUCHICK_MAIN] = NAME_AD
    [Form] = NAME_FM
    [TYPE_FM] = NAME_FM
    [서식] = NAME_FM
    [별지] = NAME_FM
    [FM_GO] = NAME_FM
    [BodyItem] = PY
    [PART_TYPE_CONT] = PCTX    ' a type no parse gives a part: ReferenceContentsChecker.getReferContentsList skips every title line (a law's title is no citation)
    [LEVEL_5] = NAME_AE
    [LEVEL_6] = DIFF
    [LEVEL_7] = PY
    [LEVEL_8] = JA
    [LEVEL_9] = JE
    [LEVEL_10] = GW
    [LEVEL_11] = JO
    [LEVEL_12] = HA
    [LEVEL_13] = HO
    [LEVEL_14] = MO
    [LEVEL_15] = SHO
    [LEVEL_16] = SMO
    [INDX_CHK_TYPE_0] = NULL
    [INDX_CHK_TYPE_4] = NAME_FM
    [INDX_CHK_TYPE_9] = JE
    [ITEM] = MO
    [SUB_NO] = HO
    [SUBSUB_NO] = SHO
    [SUBSUB_ITEM] = SMO
    [SUBSUBSUB_NO] = SSHO
    [SUBSUBSUB_ITEM] = SSMO
    [Whak] = SSMO
    [LAW_INDEX_DT] = JO
    [LAW_INDEX_DD] = HA
    [SINGLE_CONTENTS] = JO
    [BPART] = SSMO
    [HangTitle] = HA
    [MokTitle] = MO
    [PART_MUN] = JO
    [ItemCode] = HA
    [PART_GWMOK] = GW
    [INDEX_BOBY_CONT] = HA
    [m_label_mok_hangul] = MO
    [m_label_mok_dot] = SHO
    [Title_Law] = NULL
End Enum

''' <summary>
''' ALL is 0, so an unset area reads as ALL.
''' </summary>
Public Enum LawRevPartArea
    ALL     '전체
    NAME    '제명
    NAME_ELSE '개정제명
    SUBL_ELSE
    ITEM_NO  '법령조문번호
    ITEM_NMNO  '법령조문번호, 제명
    SUB_LIST
    PART_MAIN  '조문내용
    PART_FRNT 
    PART_COND '단서조항
    PART_REAR
    MAIN_REAR
    COND_REAR
    TBL_FULL
    TBL_ROW
    TBL_CELL
    XXXX
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [ADDT]
    [ADDT_TITLE]
    [AFT_JO]
    [AFT_LAW]
    [ANDTR_INDX]
    [APPENDIX]
    [AREA_ADSP]
    [ART_HANG]
    ' The 전단 (PART_FRNT) that 015 CommandBodyMapper writes anew or changes in a split part's head.
    [ART_TITLE_SECTION] = PART_FRNT
    [ATTACHED] = 26
    [After_Line_Delete]
    [After_Paragraph_Change]
    [After_Paragraph_Delete]
    ' 016 AttachedTableColoring.NewContentColoring's 전체 조문: a 신설 of a whole part (a new 별표 호) has the area ALL. The next name keeps its value.
    [AllCode] = ALL
    [AppendixContents] = 31
    [AppendixName]
    [AppendixTitle]
    ' 016 ITransUpdator's 전단 (its note <전단 전문개정>).
    [ArticleHangHead] = PART_FRNT
    [ArticleHangTail] = PART_COND
    ' 016 ITransUpdator's 본문 (its note <본문 전문개정>).
    [ArticleHead] = PART_MAIN
    ' 016 ITransUpdator's 각 호 (its note <각 호 전문개정>), as Indx below.
    [ArticleParagraph] = SUB_LIST
    ' The 후단 of a part, as 016 ITransUpdator names it (<후단 전문개정>): the area the analysers give a 후단 (ICommandAnalyzer.findRevArea's
    ' REVA_PRLT, CommandAnalyzerBody's PART_REAR), the mapper changes (015 CommandBodyMapper LAST_REVISE_SECTION) and LawPart.updateContents
    ' names MTTR_TAIL.
    [ArticleTail] = PART_REAR
    [BACK_LIST] = 39
    [BASE_ARTICLE_TITLE]
    [BODY_HANG] = 42
    [BODY_JO]
    [Before_Line_Delete]
    [Before_Paragraph_Change]
    [Before_Paragraph_Delete]
    [BodySub]
    [BunGo]
    [BunMae]
    [CHECK_DOC]
    [CHILDREN]
    [CHILDREN_ALL]
    [COLUMN]
    [COLUMN_CELL]
    [COMMON]
    [CONTENTS]
    [CONTENTS_INDX]
    [CONTEXT]
    [CONTEXT_ALL]
    [CONTEXT_DTL]
    [CONTEXT_SYMBOL]
    [CONTEXT_TOWN]
    [CONT_FRST]
    [CONT_HEAD]
    [DANSE_INDX]
    [DANW_CONT]
    [DAN_CONT]
    [DAN_HEADER]
    [DEL_CHILD]
    [DEL_ENTIRELY]
    [DEL_EXC_ONLY]
    [ELSE_LEFT_TEXT]
    [ETC_JO]
    [EXAMPLE]
    [EXPL]
    ' 016 ITransUpdator's 각 호 외의 부분 (its note <각 호 외 전문개정>), beside ArticleParagraph (각 호): the area the analysers give it.
    [EtcPart] = SUBL_ELSE
    [FRHD_INDX] = 77
    [FRONT_LIST]
    [FormerSub]
    ' 016 HwpRevisedCommand.makesBundleRevCommand2 sorts the comparison's parts by these areas and drops the 일괄변경 line of a piece
    ' that a part already amends: HANG a paragraph whole, GWANG its 각 호 외의 부분, HO/JUN its 본문/전단, MOK and the rest its 단서/후단.
    [GAMok] = PART_REAR
    [GANJI] = 81
    [GASEMok] = COND_REAR
    [GEUN] = 83
    [GOVR]
    [GWANG] = SUBL_ELSE
    [HANG] = ALL
    [HANGNAME] = 87
    [HANG_JNM]
    [HDCT]
    [HDLM]
    [HEAD]
    [HO] = PART_MAIN
    [HOGNAME] = 93
    [HeadTitle]
    [HeadTitleAll]
    [HeadTitleApndx]
    ' 016 CommandAnalyzerBody's 각 호 외의 부분 ("각 호 외의 부분을", "외의 부분"), beside Indx (각 호), as findRevArea's REVA_TPCH.
    [Header] = SUBL_ELSE
    [INS_CHILD] = 98
    [INS_INC_CONT_ONLY]
    [INS_INC_NOPERIOD_ONLY]
    [Item] = INS_INC_NOPERIOD_ONLY + 2
    [JNM]
    [JO]
    [JO_GYE]
    [JO_JI]
    [JO_MOK]
    [JO_TITLE_NOR]
    [JO_TITLE_REV]
    [JUN] = CONT_HEAD
    [Jikou] = 111
    [KMKG]
    [KryParaHangHead]
    [KryParaHangTail]
    [LAST_REVISE_SECTION] = PART_REAR
    [LAST_TITLE_SECTION] = PART_COND
    [LAW_CONT] = 117
    [LAW_PART_ALL]
    [LAW_PART_CNTNT]
    [LAW_PART_NONE]
    [LIST]
    [LRPA_ATTACH]
    [LawContCode]
    [LawContExCode]
    [MAIN_INDX]
    [MODIFY_BEFORE]
    [MOK] = PART_COND
    [MOONJANG_REV] = 128
    [MOVE]
    [MOVE_BEBS]
    [MOVE_BOTH]
    [Main]
    [Mix]
    [MokCode]
    [NO]
    [NONE_PART]
    [NORMAL]
    [NULL]
    [NoArea]
    [OLD]
    [ORIGIN]
    [ORIGIN_DEFAULT]
    [PARAGRAPH_HEAD_HANG_BODY]
    [PARALLEL]
    [PARA_TITLE_SECTION]
    [PART]
    [PART_AFTR]
    [PART_LINE]
    [PART_MAIN_PAST]
    ' The kinds of text that 016 LawPart.updateContents writes to a split part's head and first tail, as 021
    ' LawBundleRevisionUtil words them (본문의 후단, 후단, 전단, 단서, 단서의 후단), as 015 ICommonIndexDescriptor's names below do.
    [PART_MAIN_POST] = MAIN_REAR
    [PART_NONE] = 151
    [PART_POST] = PART_REAR
    [PART_PRE] = CONT_HEAD
    [PART_PREV] = 154
    [PART_SUB] = PART_COND
    [PART_SUBS] = 156
    [PART_SUBS_PAST]
    [PART_SUB_POST] = COND_REAR
    [PART_TITLE] = 159
    [PART_TITLE_SECTION]
    [PLUGGED]
    [PRE_JO]
    [PRE_LAW]
    [PRMBL_INDX]
    [REVA_INVD] = ALL
    [REVA_NOON] = 166
    [REVA_PRLT] = PART_REAR
    ' 016 ICommandAnalyzer.findRevArea's 전단 ("전단을", "전단 중").
    [REVA_PRNT] = PART_FRNT
    ' 016 ICommandAnalyzer's area kept at a lone 조 (no 항 put under it), which no analyser writes: not the 전단 above.
    [REVA_FRNT] = 168
    [REVA_PTLT] = 169
    [REVA_SBLT]
    [REVA_SUBP]
    ' 016 ICommandAnalyzer.findRevArea's "각 ${} 외의 부분", which renewRevPart keeps beside REVA_UPPR (각 ${}): 018 UtilContents words SUBL_ELSE so.
    [REVA_TPCH] = SUBL_ELSE
    ' The 각 호 that 016 ICommandAnalyzer.renewRevPart keeps for "다음과 같이 한다" (findRevArea's "각 ${}"): the analysers' Indx, SUB_LIST.
    [REVA_UPPR] = SUB_LIST
    [REVISED] = 174
    [REVISED_AFTER]
    [REVISED_BEFORE]
    [REVISION_ARTICLE_SUB_NO]
    [REVISION_HEAD_ITEM_MAIN_NO]
    [REVISION_HEAD_ITEM_MAIN_POST_NO]
    [REVISION_HEAD_ITEM_SUB_NO]
    [REVISION_HEAD_ITEM_SUB_POST_NO]
    [REVISION_SAME_AREA] = ALL    ' 015 CommandATMapper's whole unit (a 호 or 별표 rewritten, deleted, its tail read by getTailText's ALL), the area CommandAnalyzerAT gives a command that names no part
    [REVISION_SAME_AREA_PRE_POST] = REVISION_HEAD_ITEM_SUB_POST_NO + 2
    [REVISION_TITLE]
    [REV_BACK_PART]
    [REV_BODY_PART]
    ' The pieces after the head of a split part (016 LawPart.updateContents: 단서, 후단, 본문의 후단, 단서의 후단), whose
    ' word changes 015 CompareDescriptor.getPartRevision marks in that tail text.
    [REV_CTAI_CONTEXT] = COND_REAR
    [REV_ETSE_PART] = REV_BODY_PART + 2
    [REV_FRONT_PART]
    [REV_INDEX_INTENT_TERM]
    [REV_LAW_PARA_CONTN_AP] = PART_REAR
    [REV_LAW_PROV_CONTN] = PART_COND
    ' The head of a split part before a 단서 (016 LawPart.updateContents: MTTR_HEAD, the 본문), whose changes
    ' 015 CompareDescriptor.getPartRevision keeps out of the tail text.
    [REV_LAW_PROV_HEADER] = PART_MAIN
    [REV_LAW_TITLE] = REV_INDEX_INTENT_TERM + 5
    [REV_PART_INTENT_TERM]
    [REV_PREF_CONT] = MAIN_REAR
    [ROAD_TITLE_SECTION] = REV_PART_INTENT_TERM + 2
    [ROW_CELL]
    [RREV]
    [RREVBIKOU]
    [Reference]
    [RevisedArticleCaption]
    [RevisedArticleContents]
    [RevisedForeTailText]
    [RevisedForeTailWord]
    [RevisedSecondIndent]
    [RevisedSubheader]
    [RevisedTailWord]
    [RevisionSentence]
    [SC_FORE_LEFT_ALLTEXT]
    [SC_FORE_LEFT_TEXT]
    [SC_FORE_RIGHT_TEXT]
    [SECT_CONT]
    [SECT_INDX]
    [SECT_INDX_CONT]
    [SEMOK] = MAIN_REAR
    [SIdi_] = 218
    [SUP_JO]
    [SYMBOL]
    [SangWiJe]
    [Segment]
    [SubItem]
    [SubTitle1]
    [TABLE_CAPTION]
    [TABLE_FORM]
    [TABLE_IMAGE]
    [TABLE_JOIN]
    [TABLE_NAME_ROW]
    [TABLE_NAME_ROW_NAME]
    [TABLE_NAME_ROW_VALUE]
    [TABLE_TITLE]
    [TAIL_CONT]
    [TITLE]
    [TITLE_ETC]
    [TYPE_NONE] = ALL	' the area of a 서식 that 015 FMDiffProcess marks whole, as ATDiffProcess marks a 별표 with NONE
    [TailTitle] = TITLE_ETC + 3
    [TailTitleAll]
    [TailTitleApndx]
    [UNDEFINED]
    [UpperArt]
    ' The 후단 (PART_REAR), 본문의 후단 (MAIN_REAR) and 단서의 후단 (COND_REAR) that 015 SentencesController gives a new tail, as
    ' UpperDan its 단서: BodyIndexDescriptor then names the part the tail goes "in" ("제1조제1항에 후단을", "제1조제1항 본문에 후단을").
    ' UpperEtc and UpperMok keep their values.
    [UpperBu] = PART_REAR
    [UpperEtc] = UpperArt + 2
    [UpperGan] = MAIN_REAR
    [UpperHo] = COND_REAR
    [UpperMok] = UpperEtc + 3
    [VIEW_HD]
    [WORDCHANGE]
    [ZBMK]
    [art_afff]
    [art_beff]
    [art_body]
    [cont]
    [etc]
    [frhd_body]
    [frhd_ntnc]
    ' 015 CompareDescriptor: beside the head (hang_hotr_text), the area whose word change the row of a split part or of its deleted
    ' 단서/후단 shows in that head, so that no second row is made of it: the whole part, where the amended part has no 단서/후단 left.
    [hang_apnd_tile_text] = ALL
    [hang_name] = frhd_ntnc + 2
    ' 015 CompareDescriptor (getCompareContents, setDeletion): beside the 단서 (hang_sub_prov_text), the 후단 (hang_sub_suffix_text)
    ' and the 단서의 후단 (hang_sub_decs_text), the piece of a split part that setDeletion re-adds first: the 본문의 후단 before a 단서.
    [hang_sub_apnd_text] = MAIN_REAR
    [hang_subl_text] = hang_name + 2
    [hdln]
    [hdyn]
    [hdyn_frhd_body]
    [index_symb]
    [item_afff]
    [item_beff]
    [item_body]
    [lk_All]
    [lk_Entire]
    [lk_Hangul]
    [lk_Lint]
    [lk_Lobok]
    [lk_None]
    [lk_title]
    ' 016 ReverseConverter's whole part (AllRevBomunColor, NewContentBomunColor): the area a part given anew or added as a whole has
    ' (015 RevisionGroupBuilder's 本則, SentencesController.diffWord's ALL).
    [m_all_law] = ALL
    [m_bef_ctxt_cont] = lk_title + 2
    [m_bef_revo_cont]
    [m_child_list]
    [m_ctxt_cont]
    [m_frhd_data]
    [m_indx_symb_desc]
    [m_part_desc]
    [m_part_title]
    [m_prov_org]
    [m_prov_title]
    [m_tail_only]
    [missing]
    [move_to]
    [ntnc]
    [part_name_head]
    [part_prom_date]
    [sale]
    [sub_item_body]
    [subject]
    [ただし書き及び罰]
    [別表]
    [別記]
    [参考様式]
    [見出し]
    [附則]
    [附則別例]
    [附則別表]
    [附則様式]
    [附則表]
    [내용]
    [목번호]
    [전문]
    [제목]
    [조제목]
    [항번호]
    [호번호]

    ' 015 CommandBodyMapper's 각 호 (written anew, its 호 rebuilt): the analysers' Indx.
    [ART_PARA] = SUB_LIST
    [AllArea] = ALL
    [BODY] = ALL
    [Whole] = ALL
    [REVISION_ALL_AREA] = ALL
    [조번호] = ITEM_NO
    [본문] = PART_MAIN
    [MAIN_PART] = PART_MAIN
    [Tadashigaki] = PART_COND
    [TABLE_ROW] = TBL_ROW
    [ROW] = TBL_ROW
    [TABLE_CELL] = TBL_CELL
    [CELL] = TBL_CELL
    [LAWNAME] = NAME
    ' The title of an article, written "제3조의 제목" (016 ICommonIndexDescriptor): the area of a changed title.
    [TITLE_PART] = NAME
    ' The text of a part before the parts under it (016 LawPart.addDiff): a 항's 각 호 외의 부분, as 018 UtilContents words SUBL_ELSE.
    [CONT_NAME] = SUBL_ELSE
    ' The 각 호 (각 항, 각 목) of a part that 016 CommandAnalyzerBody gives a command ("제2조 각 호를"), apart from its 번호 (Indx_No):
    ' 018 UtilContents words SUB_LIST "각 ${}".
    [Indx] = SUB_LIST
    ' The whole text of a part in the 대비표 (015 CompareDescriptor getPartRevision): its head and tails together.
    [REV_LAW_ALL] = ALL
    [ART_HANG_NUMBER] = ITEM_NO
    [ART_BODY_CONTENTS] = PART_MAIN
    [ART_LAST_TITLE] = ITEM_NMNO
    [本則] = ALL
    [hang_text] = ALL
    [NONE] = ALL
    [未定義] = ALL
    [TOTAL] = ALL
    [SUB_PART] = PART_COND
    [MAIN_PART_HEAD] = PART_MAIN
    [PREP_PART] = CONT_HEAD
    [POST_PART] = PART_REAR
    [SUB_PART_DETAIL] = COND_REAR
    [hang_sub_prov_text] = PART_COND
    [hang_sub_suffix_text] = PART_REAR
    [hang_sub_decs_text] = COND_REAR
    ' The head of a split part with a 후단 and no 단서 (016 LawPart.updateContents: CONT_HEAD, the 전단) is REV_LAW_PARA_HEADER;
    ' 015 CompareDescriptor asks getPartRevision for a head under hang_hotr_text and DEL_INC_ONLY, the same head area.
    [hang_hotr_text] = CONT_HEAD
    [DEL_INC_ONLY] = CONT_HEAD
    [INS_INC_ONLY] = PART_COND
    [REV_LAW_PARA_HEADER] = CONT_HEAD
    [UpperDan] = PART_COND
    [MAIN_PART_DETAIL] = MAIN_REAR
    [INS_EXC_ONLY] = PART_REAR
    [BASE_ARTICLE] = ALL
    [CASE_ITEM1] = PART_COND
    [CASE_ITEM2] = PART_REAR
    [ADDITION_ITEM] = MAIN_REAR
    [REMARK_ITEM] = COND_REAR
    [PROVISO_ITEM1] = PART_MAIN
    [PROVISO_ITEM2] = PART_FRNT
    [Paragraph] = ALL
    [Sentence] = PART_COND
    [TailingText] = PART_REAR
    [PreviousText] = MAIN_REAR
    [ForeAddr] = COND_REAR
    [ART] = ALL
    ' The pieces of a split part as 016 LawPart.updateContents names them, each the member 018 UtilContents words so:
    ' the 본문 before a 단서, the 단서, a 후단, the 본문의 후단 before a 단서 and the 단서의 후단.
    [MTTR_HEAD] = PART_MAIN
    [DAN_HEAD] = PART_COND
    [MTTR_TAIL] = PART_REAR
    [DAN_TAIL] = MAIN_REAR
    [HANG_TAIL] = COND_REAR
    ' 016 CommandAnalyzerFM's area of a 서식 command that names no part (the whole unit), where CommandAnalyzerAT's line for
    ' line the same gives None: 015 RevisionAnalyzer.compareCommand finds it the area of the command the 서식 gives again.
    [IndexUnit] = None
End Enum


Public Enum LawRevPartType
    CHGW_REVT
    FULL_REVT '전체개정
    DEL_REVT '삭제
    NEW_REVT '신설
    MOVE_REVT '이동
    MVNW_REVT
    MVDL_REVT

    ''' <summary>
    ''' The blank line does not restart numbering. NON_REVT is 7, following MVDL_REVT at 6.
    ''' </summary>
    NON_REVT '미개정
    PART_REVT '일부개정
    MAIN_FULL
    COND_FULL
    FRNT_FULL
    REAR_FULL
    ETC_FULL

    FRNT_DEL
    REAR_DEL
    FRNT_NEW
    REAR_NEW
    INDX_REV0
    INDX_REV1
    ANY_REVT
    TEMP
    TEMP_NEW
    SUBL_REVT

    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [AD]
    [ADDD_WORD_CHGS]
    [ADD_ALL]
    [ADD_ANDTR_INDX]
    [ADD_APPENDIX]
    [ADD_DANSE_INDX]
    [ADD_FRHD_INDX]
    [ADD_JO]
    [ADD_MAIN_INDX]
    [ADD_PRMBL_INDX]
    [ADV_REV_PART]
    [ALL]
    [ALL_PARTS_MODI]
    [ANNOTATION_TYPE]
    [APPEND]
    [APPEND_PART]
    [AREA_ANNOTATION_TYPE]
    [AREA_DELETED_TYPE]
    [AREA_MODIFIED_SECOND_TYPE]
    [AREA_MODIFIED_TYPE]
    [ARTP_JO]
    [ATTACHED_LIST]
    [AUTH_AEXT]
    [AUTH_REPE]
    [AddIndexSymbol]
    [Added]
    [Amdt] = 51
    ' A 별표 whose heading reads "<신 설>" (016 AttachedTableCreator), as AttachedDocumentMaker marks a new 서식 NEW_REVT.
    [Arise] = NEW_REVT
    [BYLA] = Amdt + 2
    [BundleRevision]
    [Byul1_Move]
    [Byul2_Move]
    [CHANGE_BODY_TYPE]
    [CHANGE_CONTENTS]
    [CHANGE_PART]
    ' 015 CompareDescriptor.setMovement's own change of a moved part (a word changed in it), written in the move's row.
    [CHANGE_SYMB] = CHGW_REVT
    [CHANGE_SYMB_LIST] = CHANGE_PART + 2
    [CODE_MODIFY]
    [CONTENTS]
    ' A part under a new number (016 LawPart: its counterpart holds the old one), which no whole-part revision wipes or blocks the parts under:
    ' the 이동 (MOVE) that 015 ATDiffProcess records on a moved 별표, so that an edit of one of its 호 keeps its sentence.
    [CURR_NUMB] = MOVE_REVT
    ' A word change (일부개정 of words), as 015 CommandIndexFinder reads the type of a part's sentence and its diff props.
    [Changed] = CHGW_REVT
    [Context] = CONTENTS + 3
    [Copy]
    [Creation_Basis]
    [Currnet]
    ' A current 별표/서식 amended in parts (022 LawUtilAsterLisk: one taken from a 한글 file, or given back by 취소 or a second 전문개정), as
    ' PC load's split ones: 015 FMDiffProcess gives it no revision of the whole 서식, so an edit gets its own sentence.
    [CurrnetModify] = MainParts
    [DEFINEFULL] = Currnet + 2
    [Delegation]
    [DeleteIndexSymbol]
    ' A part given anew (신설): 015 ATFMIndexDescriptor, the 서식 view's index words, reads it with area NONE as ADIndexDescriptor reads NEW_LAW, and a new part's words carry no "(종전의 …)".
    [END_TITLE_DIFF] = NEW_REVT
    [ETC_REV] = DeleteIndexSymbol + 2
    [EXT_ALL]
    [EXT_ANDTR_INDX]
    [EXT_AREA_COPY]
    [EXT_FILT_COPY]
    [EXT_PART]
    ' The range of 자구재설정 (016 LawViewMainUtilRangeChange.mapPartToIntent), which 015 HierarchicalTreeConnector.splitSentence
    ' reads as ModifySentence, the word changes an intent gives its part.
    [Elements] = CHGW_REVT
    [Etc] = EXT_PART + 2
    [FORMER_AD]
    [Former] = 85
    [ItemMoveCopy] = 88
    [Jo] = 90
    [Jomun]
    [LAW_IDU_PREV_ETC_TO_ITM]
    [LAW_IDU_PREV_ITM_TO_ETC]
    [LAW_IDU_UPDATE_INSTRU_APPEND_SWINGHANG]
    [LAW_IDU_UPDATE_INSTRU_MOVE]
    [LAW_IDU_UPDATE_PART_APPEND_SWING_HANG]
    ' 016 BodyDocumentParser.updateColoring's kinds of a compared part: one given anew as a whole (015 SentencesController.diffWord's
    ' FULL_REVT, "제3조를 다음과 같이 한다"), coloured whole, and one whose words changed (its CHGW_REVT with the changed words).
    [LET_CONT_C] = FULL_REVT
    [LET_CONT_INSERT] = CHGW_REVT
    ' The same kind in 016 LawUtil.getADBomunHwp, the 부칙 view's colouring after 실행: a 부칙's changed words (PartRevBomunColor).
    [MOONJANG_REV] = CHGW_REVT
    [LOC_MOD] = LAW_IDU_UPDATE_PART_APPEND_SWING_HANG + 3
    [LRPT_INS_DEL]
    [LawRevPartTypeWord]
    [MARK]
    [MDFY_AFTR]
    [MDFY_BEFR]
    [MODIFIED_LEGI_TITLE]
    [MODIFIED_SOURCE]
    [MOD_ALL]
    [MOK3]
    [MOK4]
    [MOVE_DESTINATION]
    ' updateColoring's part under a new number (the MOVE_REVT that 015 RevisionGroupBuilder takes from 016 DiffUtils' move), marked by MoveBomunColor.
    [MOVE_IN_DESC] = MOVE_REVT
    [MOVE_LINE_FROM] = MOVE_DESTINATION + 2
    [MUN_TE_CHA]
    [MainLaw]
    [MainParts]
    [Moum] = MainParts + 2
    [MovementAJustText]
    [MovementAfterAjustText]
    ' A part given anew (015 ADIndexDescriptor, the 별표 view's index words), which the analysers mark NEW_REVT (신설).
    [NEW_LAW] = NEW_REVT
    [NewDoc] = MovementAfterAjustText + 2
    [OLD]
    [ORG]
    [Original]
    [PART_ADD]
    [PART_DELT]
    [PART_DEL_MOVE]
    [PART_DEL_MOVE_ADD]
    [PART_SUBSTITUTE]
    [POPERTY_CHANGE]
    [Part]
    [Project]
    [RENAME]
    [RENEW]
    [RENEWED]
    [REP]
    ' A 별표 given anew as a whole ("별지와 같이 한다", 015 ATDiffProcess's fixed command and whole-table diff), whose parts keep no revision.
    [REPLACE] = FULL_REVT
    [REVISION] = REP + 2
    [REVISION_AFTER]
    [REVISION_DOCKEY]
    [REVISION_MODIFY]
    [REVISION_MOVE_INTO]
    [REVISION_ORDER]
    [REVISION_SIDE_LINE]
    [REVISION_STR_LINE]
    [REVT_DETH]
    [REVT_RPLC]
    [REVT_TPCH]
    [REV_CONTEXT]
    [REV_LABEL_TYPE]
    [REV_SYMB_DELETE_TYPE]
    [REV_SYMB_INSERT_TYPE]
    [REV_TYPE_ADD_BYULPYOJI]
    [REV_TYPE_ADD_JOMOON]
    [RE_TABLE_CODE]
    [RNM]
    [RVSN_CONT]
    [Remove]
    [RevPrev]
    [RevWord]
    [ReviseHangPresence]
    [ReviseItemExisted]
    [ReviseModifed]
    [Revision_etc]
    [SOJAE_DELETE] = 168
    [ST_ATAG_DEL]
    [ST_ETAG_NEW]
    [ST_ETAG_OLD]
    [ST_STAG_DEL]
    [ST_STAG_MOD_NEW]
    [ST_STAG_MOD_OLD]
    [ST_STAG_NEW]
    [SUBR]
    [SUBSTITUTE]
    [SVUBR]
    [Segment]
    [Setted]
    [ShinsulKey]
    [SubSub_Hang]
    [Sub_Jo]
    [TBL_ROW_INSERT]
    [TEXT_REVISION_TYPE]
    [TITLE]
    [TOTAL_RULE_CHANGE]
    [TOTAL_RULE_NEW]
    [TRASH]
    [TermList]
    [TextChange]
    [TextCont]
    [Tranposition_New_Create]
    [Transfer_Rest]
    ' The part written "을 다음과 같이 한다" (CommandDescriptor's setAllRevision), a 별표's by "별지와 같이".
    [Transfer_To] = PART_REVT
    ' 016 IndexParser.getLawIndexDesc's unnumbered first 항 whose index is given (its two reads): the analysers mark it moved (MOVE_REVT), so its 종전 index reads "제목 외의 부분".
    [Undifined_INDEX] = MOVE_REVT
    [WORD_CHANGE] = Transfer_Rest + 3
    [add_del_s]
    [add_orgi]
    [addall]
    [addition]
    [alter_s]
    [at_klaw_doc]
    [c_doc]
    [delete_line]
    [dispapp]
    [goto_orgi]
    [insert_line]
    [move_hang_etc]
    [new_revision]
    [refresh]
    [reg]
    [rreg]
    [sentence]
    [step_current]
    [step_subtitle]
    [term]
    [改正文]
    [未定義]
    [項目名変更]
    ' A 서식 given anew (015 FMDiffProcess, "별지와 같이 신설한다"), as ATDiffProcess marks a new 별표 NEW.
    [가2_PART_ADD] = NEW_REVT
    [관련법령] = 項目名変更 + 2
    ' A 별표 or 서식 that a run did not open (020 ForwardManager.makesDummyATFM), whose type 020 ProcessManager.DataEtc writes back
    ' onto its row: the row stays 미개정, and its later edit is compared line by line as that of a row opened before.
    [기타] = NON_REVT
    [나6_PART_MOVE] = 관련법령 + 3
    [나6_TO_DELETED_PART]
    [나7_OMITTED_TO_BASIC]
    ' A 서식 taken out (015 FMDiffProcess, "별지 제N호서식을 삭제한다"), as ATDiffProcess marks a deleted 별표 DEL.
    [다4_PART_DEL] = DEL_REVT
    [별표除외] = 나7_OMITTED_TO_BASIC + 2
    ' A 별표/서식 of the law as the server gives it (022 uKlawSearchEdit.AtAndFmAdd, the rows the 별표 tab fetches), not yet
    ' revised, as the link-opened draft's rows (LawUtilNewCreate): 015 ATDiffProcess gives it no revision of the whole 별표.
    [별표서식] = NON_REVT
    ' 016 AttachedTableUserIntent.InsertDescrition's answer when 전문개정 is taken back (022 LawUtilAsterLisk.AsterriskList_AllModify):
    ' a moved 별표/서식 ("<종전의") goes back to 이동, another to its 현행 (CurrnetModify).
    [별표을변경] = MOVE_REVT
    [별표을추가] = CurrnetModify
    [부칙] = 별표除외 + 3
    [카텍고리없음]
    [타법개정]
    [합쳐짐] = 타법개정 + 2
    ' The 개정문 writer (016 HwpRevisedCommand) brings the text of these after their sentence; no 삭제 (DEL_REVT) is one of them.
    [DeleteParagraph]
    ' 015 HierarchicalTreeConnector's mark on a part that stays when a line under it is added (findCreation) or taken out
    ' (findDeletion), beside that line's own AddRow/DeleteRow: no deletion of the part, so no sentence of its own.
    [DeleteSentence]
    ' The 별표 전문개정 of the list (022 AsterriskList_AllModify), which the list shows as <전문개정>.
    [AllModify] = FULL_REVT
    [全部改正] = FULL_REVT
    [whole_revision] = FULL_REVT
    ' getRevPartTypeString's kinds (022 LawPGUtilComWork.TabeobData), at the values its comments give them.
    [renewal_revision] = PART_REVT
    [delete_set] = ETC_FULL
    [나1_FULL_REV] = FULL_REVT
    [Content_total_revision] = MAIN_FULL
    ' The writer brings the text of a part given anew ("제9조를 다음과 같이 한다.") with that of a new one (NEW_REVT).
    [DeleteLawPart] = FULL_REVT
    ' The updaters' (016 ITransBase) kind of a part written "다음과 같이 한다", which the analysers (renewRevPart) type PART_REVT.
    [AllRev] = PART_REVT
    [DEL] = DEL_REVT
    [DELETE] = DEL_REVT
    [Deleted] = DEL_REVT
    [Deletion] = DEL_REVT
    [削除] = DEL_REVT
    [삭제] = DEL_REVT
    [REVISION_DELETE] = DEL_REVT
    [명령_삭제] = DEL_REVT
    [NEW] = NEW_REVT
    [Shinsul] = NEW_REVT
    [신설] = NEW_REVT
    [新規追加] = NEW_REVT
    [INS] = NEW_REVT
    [INSERT] = NEW_REVT
    [INSERTED] = NEW_REVT
    [INSERTION] = NEW_REVT
    [Created] = NEW_REVT
    [Creation] = NEW_REVT
    [CRE] = NEW_REVT
    [REVISION_INSERT] = NEW_REVT
    [REVISION_CREATION] = NEW_REVT
    [명령_추가] = NEW_REVT
    [명령_삽입] = NEW_REVT
    [MOVE] = MOVE_REVT
    [MOV] = MOVE_REVT
    [MOVEMENT] = MOVE_REVT
    [이동] = MOVE_REVT
    [REVISION_MOVE] = MOVE_REVT
    [NONE] = NON_REVT
    [NO_REVISION] = NON_REVT
    [no_change_s] = NON_REVT
    [一部改正] = CHGW_REVT
    ' A 서식 under a new number (015 FMDiffProcess, its whole-서식 diff and intent), as ATDiffProcess marks a moved 별표 MOVE.
    [나4_PART_REV] = MOVE_REVT
    ' 015 FMDiffProcess's 서식 with no change of its own as a whole, which it marks line by line: the one PC-loaded (022 uLoadPcEdit).
    [나5_PART_NONE] = MainParts
    ' The 별표 that 020 ForwardManager.ATFMCmdConAdd brings whole after the 개정문, as its sentence reads "별표 1을 별지와 같이 한다."
    ' (015 ATDiffProcess's REPLACE, a 전문개정's whole-table diff); an amended one (MOD) gets its changes part by part, and no 별지.
    [단순개정] = FULL_REVT
    [PARTITION_DELETION] = DEL_REVT
    [PARTITION_INSERTION] = NEW_REVT
    [PARTITION_PRESERVATION] = NON_REVT
    [Front_Part] = FRNT_FULL
    [Back_Part] = REAR_FULL
    [Move_Number] = MOVE_REVT
    [UnfixedRevision] = NON_REVT
    [OnlyTextRevision] = PART_REVT
    [REV_EXACT_PART] = FULL_REVT
    [REV_FRONT_PART] = FRNT_FULL
    [REV_BODY_PART] = MAIN_FULL
    [REV_BACK_PART] = REAR_FULL
    [REV_ETSE_PART] = ETC_FULL
    [REV_ETTT_PART] = COND_FULL
    [ExceptTitle_totalRevision] = COND_FULL
    [REV_INDX_PART] = SUBL_REVT
    [Index_ALLTITLE_REVISION] = SUBL_REVT
    [ELSE_PART] = NON_REVT
    [ComeOn_NoChage] = CHGW_REVT
    [Modify] = FULL_REVT
    [AddRow] = NEW_REVT
    [DeleteRow] = DEL_REVT
    [MoveSentence] = MOVE_REVT
    [Transposition] = MOVE_REVT
    [PARTITION_MODIFICATION] = CHGW_REVT
    [Adjust] = CHGW_REVT
    [Revise] = FULL_REVT
    [Update] = CHGW_REVT
    [Add] = NEW_REVT
    [AREA_INSERTED_TYPE] = NEW_REVT
    [ARCH] = NEW_REVT
    [RVSN_BEFR] = FULL_REVT
    [LAW_IDU_UPDATE] = PART_REVT
    [LAW_IDU_INSERT] = NEW_REVT
    [LAW_IDU_DELETE] = DEL_REVT
    [LAW_IDU_MOVE] = MOVE_REVT
    [LAW_IDU_POS_UPDATE_APPEND_SWING] = CHGW_REVT
    [CHANGE] = CHGW_REVT
    [BUCHIK] = CHGW_REVT
    [DAE] = PART_REVT
    ' A 별표 amended in place (016 AttachedTableCreator's 일부개정), which 015 ATDiffProcess compares part by part.
    [MOD] = PART_REVT
    ' A part whose words changed, as 015 EmpCompareDescriptor counts it in the 신ㆍ구정원대비표 (the word-change diff).
    [Modified] = CHGW_REVT
    ' A command line's moves, the parts that have both a source and a target index (RevCommandParser.getCommandType).
    [JANG] = MOVE_REVT
    [SECTION] = MVNW_REVT
    [FREE] = MVDL_REVT
    ' The word change of a 별표 or 서식 part (016 CommandAnalyzerAT/FM: "중", then the words it changes), which their
    ' makesCommandGroup splits into a part a word pair.
    [InnerSelect] = CHGW_REVT
    [InnerSelection] = CHGW_REVT
    ' The word changes of a gazette's command, given with the part they change as the user's intent (020 PGRevision, the
    ' part's Change diff): 015 HierarchicalTreeConnector.splitSentence keeps each a word of its own, so that the command
    ' made again from the new text gives a pair for each, as the gazette's.
    [ModifySentence] = CHGW_REVT
    ' 020 ProcessManager.initAttachList's 별표/서식 row of the PG work, its title taken off (the same lines as 022
    ' LawUtilAsterLisk's, which give CurrnetModify): amended in parts, with no revision of the whole 서식 (015 FMDiffProcess).
    [타이틀삭제] = CurrnetModify
End Enum


Public Enum IndexErrorType
	OMITTED
	DUPLICATED
	INDEX_ORDER
	INDEX_PRINT
    INDEX_HIERARCHY
	NO_CONTENTS
	HAS_SUB_NO
	HAS_MONO_CHILD
	DELETED
	HAS_USER_INTENT
	CUSTOM
    ETC
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ERROR_TYPE_1]
	[ListNumberError]
	[NoTxt]
	[TitleSort]
	[deleteContentOfBaseExistence]
	[disabledGanjiIndex]
	[division]
	[divisionOfBaseIsRepobmlic]
	[existChildContentAndPart]
	[unleastRevision]
	[unleast_second]
	[wrongRevision]
	[wrongStructure]
End Enum

Public Enum ErrorType
	Order
	Title
	Reference
	오류
	개정문
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[NONE]
	[INPROPER_ORDER_MSG]
	[STYLING] = Order
	[Style] = Order
	[OrderError] = Order
	[TitleError] = Title
	[ReferenceError] = Reference
	[INDEX_REFERENCE] = Reference
	[All] = Order
End Enum


Public Enum USER_PUBLISH_FIELD_TYPE
	'결재선
	EfFirstName
	EfSecondName
    SetCommittee
	AgendaFirstJob
	AgendaFirstName

	EfThirdApparatus
    EfThirdSpot
	EfThirdName
    AgendaDept
    AgendaPhone
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[EfAname]
	[EfFrontName]
End Enum


''' <summary>
''' NONE is last, so an unset variable reads ALL, not NONE.
''' </summary>
Public Enum RevionPlanContextType
	ALL   '전체
	ASS_HEAD '자치법규위원회헤드
	TITLE
	BODY     '본문
    BODY_REASON
    BODY_REASON_PG '제안이유 및 주요내용
    BODY_SUMMARY
	BODY_SUGGEST
	COMMAND_ST
	COMMAND
	COMMAND_ENT
	COMMAND_ALL_CHG
	APPENDIX '별첨문서
	APPENDIX_CMD '부칙
	ATTACHED
	ATTACHED_TABLE
	ATTACHED_FORM
	ATTACHED_ETC	'기타 첨부파일.
	COMPARE		'신구조문대비표
	COMPARE_EMP	'대비표 비어있음.
	TAIL  	'엔딩
	ASS_TAIL	'담당자.
	NONE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[App_type_form]
	[BDForm_PGSummary]
	[BDForm_Sub]
	[BDRule_Sub]
	[ByLaw_Reason]
	[ByLaw_Rev_Sub]
	[ByLaw_Sub]
	[ByLaw_Summary]
	[Bylaw_RevDoc]
	[ContAddProvBeg]
	[ContAmndNext]
	[ContAttacheBeg]
	[ContAttacheRefBeg]
	[ContinueDep]
	[InstDeleted_Sub]
	[MainLaw_Rev_Sub]
	[Mainlaw_Reason]
	[Mainlaw_RevDoc]
	[Mainlaw_Sub]
	[Mainlaw_Summary]
	[Overtitled_Reason]
	[Overtitled_Summary]
	[PART_REV_COND]
	[PrefixOnly_PGCommandEnt]
	[PrefixOnly_PGReferencedLaw]
	[PrefixOnly_PGSummary]
	[PrefixOnly_ReasonAndSummary]
	' The RC_ names the document list reads are with the kinds below; those left here keep their values.
	[RC_152] = PrefixOnly_ReasonAndSummary + 5
	[RC_COVER] = RC_152 + 3
	[RC_JE_EI_MU_1] = RC_COVER + 3
	[RC_JE_EI_MU_2]
	[Requested_Reason] = RC_JE_EI_MU_2 + 2
	[SIZE]
	[Subtitled_Reason]
	[Subtitled_ReasonAndSummary]
	[Subtitled_Summary]
	[Suppliment]
	[Suppliment_Sub]
	[_제개정이유]
	[_표지]
	[개정요약개정문]
	[개정요약부칙]
	[개정요약부칙요약]
	[개정요약서문]
	[대조조문서식]
	[목차]
	[법안제목_부가부_개정명]
	[법안제목_시행일자_개정명]
	[별표서식]
	[부칙서식]
	[서명부]
	[소관부처의견]
	[수신]
	[신구정원대비표]
	[신설개정필요조문]
	[신소주완]
	[입법예고개정이유]
	[입안부서정보]
	[제안사유]
	[조문내용체계도]
	[표제부]
	[표지부]
	[신구조문대비표]
	[COMPARE_TABLE] = COMPARE    ' the 신ㆍ구조문대비표 that analyzePlanDoc moves to (PlanDocumentParser), searched as COMPARE
	[G_COMPARE_TABLE]
	[부칙]
	[_부칙]
	[_제개정문]
	[제안이유]
	[본문]
	[ALL_CONTEXT]
	[RC_ALL]
	[_별표]
	[관련서식]
	[PrefixOnly_Reason] = BODY_REASON
	[BDForm_Reason] = BODY_REASON
	[개정이유개정이유] = BODY_REASON
	[PrefixOnly_PGReason] = BODY_REASON_PG
	[BDForm_PGReason] = BODY_REASON_PG
	[개정이유개정이유PG] = BODY_REASON_PG
	[PrefixOnly_Summary] = BODY_SUMMARY
	[BDForm_Summary] = BODY_SUMMARY
	[개정요지] = BODY_SUMMARY
	[HwpText_CommandEnt] = 법안제목_시행일자_개정명    ' the 관보게재문 and 입법예고문 (PGDocumentLaw) put it in place of *^개정문^*, as [개정문] below
	[CMD_Ent] = 법안제목_시행일자_개정명    ' the same for a 행정규칙/훈령/조례 draft: PGDocumentADR and PGDocumentAL (제개정안) fill *^개정문^* and *^개정안^* with it
	[제개정안] = 법안제목_시행일자_개정명
	' The sections analyzePlanDoc (PlanDocumentParser) takes from a 공포안, sought with the headings that getSrchList gives them:
	[PLAN_CONTENT] = BODY    ' the law text, from its number line to the 부칙
	[PLAN_CONTENT_SUB] = TITLE    ' the same from the law's name, where no 제안이유 comes before it
	[PROVISION] = APPENDIX_CMD    ' the 부칙
	[ATTRACH_FILE] = 별표서식    ' the 별표 and 별지
	[G_REGULATION_PART] = 입안부서정보    ' the 〈 의안 소관 부서명 block at its end
	[개정문] = 법안제목_시행일자_개정명    ' the law text with its 부칙 and attachments, that the gazette (frmPG) and the notice (frmFW) put in place of *^개정문^*
	' Names that getContentsLocation (HwpRevisedLawPlan) knows under its Case labels:
	[RevisionReason] = 제안이유    ' 저장하기(센터) (WorkspaceLsiServerSave) uploads it as lawinfo.xml's 제안이유
	[MAIN_CONTENTS] = BODY_SUMMARY    ' and this as its 주요내용
	[개정이유_및_주요내용] = BODY_SUMMARY    ' the 관보게재문 (frmPG.updateField) puts it in place of *^주요내용^*: the section under a heading that ends in 주요내용, one combined with the reason or not
	[주요내용] = BODY_SUMMARY    ' the notice (frmFW), in place of *^이유내용^*
	[개정이유_정부제외] = 입법예고개정이유    ' the 관보게재문 of a 대통령령 whose plan has no reason the BODY_REASON search finds: a 개정·제정·폐지이유, not a 제안이유
	' The parts calculagePlanIndicateList (HwpRevisedLawPlan) finds in a plan, under the names the document list (022 MainViewWorker.LawContentButtons) sorts them by:
	[HEAD_CONTENT] = 수신    ' the 제안공문
	[TAIL_CONTENT] = 서명부
	[LAST_CHANGE_REASON] = 제안이유
	[CHANGE_CONTENT] = BODY
	[SUB_REV] = APPENDIX_CMD
	[DIAGRAM_CONTENT] = ATTACHED_TABLE
	[FORM_CONTENT] = ATTACHED_FORM
	[DIFF_DOC_CONTENT] = COMPARE
	[DIFF_GARDEN_CONTENT] = 신구정원대비표
	[DEPART_CONTENT] = 입안부서정보
	' The parts the document list's ▼ lists and goes to (022 LawUtilLawContent, by the entry's text), sought by moveContents as the entries' kinds above:
	[RC_JE_EI_REASON] = 제안이유    ' 제ㆍ개정이유 및 주요내용
	[RC_JE_EI_MU] = BODY    ' 제ㆍ개정문
	[RC_151] = APPENDIX_CMD    ' 부칙
	[RC_101] = COMPARE    ' 신구조문대비표
	[RC_102] = 신구정원대비표
	[RC_103] = 입안부서정보    ' 소관부서
	[RC_ITEM_END] = ATTACHED_TABLE    ' 별표
	[RC_BYULJI_SIKIK] = ATTACHED_FORM    ' 별지서식
	[RC_BYULPYUN] = 별표서식    ' the 별표 and 별지 that follow a part
End Enum


''' <summary>
''' NONE is last here too, so the default is TITLE.
''' </summary>
Public Enum RevionCommandContextType
	TITLE
	HEADER
	BODY_REV '본문
	AT_REV
	FM_REV
	ALLPART_REV
	AD_REV
	AD_NEW
	AD_LIST
	ATTACHED
	ATTACHED_AT
	ATTACHED_FM
	ATTACHED_ETC	'기타 첨부파일.
	REV_REASON
	NONE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ADUPTATION_DATE_PROVISION]
	[ADUPTATION_PROVISION]
	[AD_SUBJE_COMMAND]
	[CTXT_FORM]
	[Contents_Cmd]
	[REV_CMD_CTX_TYPE_ADDENDUM]
	[REV_CMD_CTX_TYPE_ARTICLE_CONTENTS]
	[REV_CMD_CTX_TYPE_ARTICLE_CONTENTS_PRE]
	[REV_CMD_CTX_TYPE_ARTICLE_REVISION]
	[REV_CMD_CTX_TYPE_TABEOB]
	[REV_COMMAND_TREATY_CONTENTS_BODY]
	[Rev]
	[TargetFinish]
	[TargetStart]
	[cmdParaList]
	[주석_관련뉴스]
	[주석_별표] = AT_REV	' where 020 ForwardManager.getATComamndHwpData puts a 별표's sentences after the first: the end of the 별표 block, before the 별지 sentences
	[주석_본문] = 주석_관련뉴스 + 2
	[주석_서식] = FM_REV	' the same for a 서식: the end of the 별지 block
	[BuChick] = AD_REV
	[BuChik] = AD_REV
	[ByeoLpyo] = ATTACHED
	[별지] = ATTACHED	' 016 IDocumentStyle.splitBody's search for the 별표 and 별지 서식 pages: getContentsLocation's DOCUMENT_REVW_ORG branch
	[DOCUMENT_REVW_LAWPLAN_PROC] = AD_REV
	[DOCUMENT_START] = TITLE
	[DOCUMENT_REVW_LAWPLAN] = HEADER
	[DOCUMENT_REVW_LAWPLAN_EXPLAIN] = FM_REV
	[DOCUMENT_REVW_ORG] = ATTACHED
	[DOCUMENT_REVW_ORG_LAWPLAN_EXPLAIN] = REV_REASON
	[DOCUMENT_REVW_PROVISION] = AD_NEW
	[DOCUMENT_REVW_PROVISION_TITLECHANGE] = AD_LIST
	[DOCUMENT_REVW_PROV_LAWS] = BODY_REV
	[DOCUMENT_REVW_APPEND_CONTENT] = AT_REV
	[DOCUMENT_REVW_APPEND_EXPLAIN] = ALLPART_REV
	[DOCU_SUBJE_COMMAND] = BODY_REV
	[JO_SUBJE_COMMAND] = BODY_REV
	[JUBCHICK_SUBJE_COMMAND] = AT_REV	' the 별표 view's block of a 개정문, from its first line that starts with "별표" (getContPosHwp's APPEND_CONTENT)
	[PLAN_AD] = AD_LIST	' the 부칙 title of a 공포문, found by getContPosHwp's PROVISION_TITLECHANGE branch
	[Supplementary] = AD_LIST	' 016 ITransAD's block of the 부칙 view's 개정: from its last "부칙" title to the end (the same branch)
End Enum

Public Enum RevCommandDescType
	TITLE
	HEAD
	COMMAND
	CONTENTS
	ALL_PARTREV
	NONE
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ARTICLE]
	[ARTICLE_COMMAND]
	[ATTACHED_CONTENT]
	[CHANGE_PHRASE]
	[CMD_BODY]
	[CMD_DEL]
	[ETC_COMMAND]
	[GWAN]
	[HWP]
	[Index]
	[JOMUN_DECL_NOLAW]
	[LAW_REV_NAME]
	[LAW_REV_NOT]
	[LawName]
	[MAIN]
	[N]
	[New_Designated]
	[Normal]
	[ONLY_DESC]
	[PROVISION]
	[REPLACE_DELETE]
	[RESON]
	[REVL_INDI_MAP]
	[REVL_INDI_MOVE]
	[REV_REASON]
	[SUBTITLE_CMD]
	[TABELOB]
	[THIS_KIND_AN]
	[TYPE_FM_OPER]
	[TitleEnd]
	[descByRev]
	[descNormal]
	[revCmdByContent]
	[現在の改正情報]
	[전체개정]
	[revCmdIsContent] = COMMAND
	[FORE_SCHEDULED] = COMMAND
	[CommandDesc] = COMMAND
	[LAW_REVISION] = COMMAND
	[REPLACE_TEXT] = COMMAND
	[ONLY_TAJUL_IDEOB] = HEAD
	[Args] = TITLE	' the title group getJoRevContHwp writes as the centred heading at the top (setRevlTitleContents makes it TITLE)
End Enum

Public Enum OutDocumentType
	FILE
	BODY
	AD
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ALL_INDEX]
	[Analyze]
	[CLS]
	[COMPARE]
	[CTXT_REVISEDCOMPARE_HEAD]
	[Common]
	[Default]
	[DiffData]
	[Edit]
	[FULL]
	[HWP]
	[HwpEdit]
	[HwpType]
	[ISO32]
	[LIKEHWP]
	[MergeCompare]
	[NEWCONTDOCUMENT]
	[NONE]
	[OLD_DATA]
	[OLD_NEW]
	[OTHER_BODY]
	[OUT_DOCUMENT_CLAUSE]
	[OUT_DOCUMENT_HGROUP]
	[PromulgationStyle]
	[RESVIEW_COMPARE]
	[Word]
	[g1]
	[g2]
	[신구법]
	[전체]
	[조문국민보고용]
End Enum

Public Enum CHAR_TYPE
	ENGLIST
	KOREAN
	SPECIAL
	CHINA
	DIGIT
	ETC
	CHAR_HALF_NUM
	CHAR_OPERATOR
	CHAR_KAKKO_START
	RULES_SYMB
	KOR = KOREAN
	[Char] = KOREAN
End Enum

Public Enum STYLE_TYPE
	NEW_CONTENTS
	DIFF
	APPLY_REVISION
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[RevSupp]
	[STYLE_B]
	[STYLE_I]
End Enum


Public Enum ContextStyleType
	ANY
	CONTENTS
	BODY_TITLE
	BODY_HEADER
	BODY_ADMIN
	BODY_HWPDATA
	BODY_REVDESC
	AD_TITLE
	AD_COMMAND
	COMMAND_TITLE
	COMMAND_HEADER
	COMMAND_COMMAND
	COMMAND_CONTENTS
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[COMMENT]
	[COMMENT_MAIN]
	[REGUIDE]
	[TBL_EN]
	[TBL_IN]
	[XL_본문표_텍스트가운데_정렬]
	[addi_type]
	[subsid]
	[supple_item]
End Enum

Public Enum HashAlgorithmType
    MD5
    SHA1
    SHA256
End Enum

Public Enum CheckProcessType
  NUMBER
  CONTENTS
  REFERENCE
  BLANK
  TITLE
  ABBR

  ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
  [AUTO_CONFIRM]
  [Point_Check]
  [조문검사]
  [조문번호] = NUMBER
  [띄어쓰기] = BLANK
  [인용조문] = REFERENCE
  [제목순서] = TITLE
  [단축용어] = ABBR
  [CHECK_ABBRESS] = ABBR
End Enum


Public Enum AttachedTableCommand
   CreatNew
   Del
   Move

End Enum


Public Enum TextCompareType

    ''' <summary>
    ''' Performs a case-sensitive comparison between two texts.
    ''' </summary>
    EQUALS


    ''' <summary>
    ''' Performs a case-sensitive check whether one text contains
    ''' another one.
    ''' </summary>
    CONTAINS


    ''' <summary>
    ''' Performs a case-sensitive check whether one text contains
    ''' another one.
    ''' </summary>
    CONTAINS_First

    ''' <summary>
    ''' Checks whether a text starts with a desired substring,
    ''' honoring the letters case.
    ''' </summary>
    STARTS


    ''' <summary>
    ''' Checks whether a text ends with a desired substring,
    ''' honoring the letters case.
    ''' </summary>
    ENDS

    ''' <summary>
    ''' Performs a case-sensitive check whether one text contains
    ''' another one using a regular expression.
    ''' </summary>
    MATCHES
End Enum

Public Enum LawViewDataFileType
	Hwp
	Xml

	NoExist
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[CHANGE_PART]
	[Empty]
	[FileReal]
	[Form]
	[HWP_FILE]
	[HWP_View]
	[HwpFile]
	[Klaw]
	[None]
	[Revision]
	[TEXT]
	[TEXT_H]
End Enum


Public Enum LawViewDataFileStateType
    Base
    NON
    DownLoad
    ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
    [ATFM]
    ' A 별표/서식 written new or taken from a file (022 LawUtilAsterLisk): its text is at hand, as a downloaded one's (020 ForwardManager.StructCreateRevATFM).
    [Charter] = Base
    [Create] = ATFM + 2
    [DateFile] = Create + 3
    [Empty]
    [FileAdd]
    [FileDel]
    [FileDelete]
    [FileNormal]
    [HwpFile] = Base
    [Init] = FileNormal + 3
    [LAWSELF]
    [NEW] = LAWSELF + 3
    [New_생성]
    [Newly]
    [No]
    [ORI] = No + 2
    [Upload]
    [비다운로드] = Upload + 2
    [아카이빙] = 비다운로드 + 2
    [없음]
    [원본]
    [입력]
    [작업중]
    [초기값]
    [Normal] = Base
    [다운로드] = Base
    [Nothing] = DownLoad
    [WebUrl] = DownLoad
    [noLoadDrive] = DownLoad
    [nodata] = NON
    [None] = Base
    [Null] = Base
    [NoFile] = NON
    [FileUpload] = DownLoad
    [PDF] = NON
    [LoadCOM1] = DownLoad
    [NoLoad] = NON
    [Hwp] = Base
    [XML] = Base
    ' 020 ProcessManager.initAttachList (업데이트, 실행) keeps a server 별표/서식 at hand (fetched: Normal) as 변경 while a command
    ' names it, which 연혁관리 notes (022 LawPGUtilComWork.updateATFMRevisionHistory, NORMAL only) and PGRevision.DataEtcProcess
    ' compares (Modify); every other one it leaves as 수정, a file on the server (DownLoad), which 일괄개정 (021
    ' LawBundleRevisionUtil, Normal only) leaves alone (one never fetched keeps no text, which 결과저장 writes not) and 015
    ' CommandATMapper/FMMapper fetch when a command names it.
    [변경] = Base
    [Modify] = 변경
    [수정] = DownLoad
    ' A center draft's 별표/서식, stored with its paths alone (022 LawUtilNewCreate): the 별표 list fetches it as a gazette's (uInnerBylList).
    [Match] = DownLoad
    ' A 별표/서식 on the server that a command names: 015 CommandATMapper / CommandFMMapper fetch it and leave it at hand (Normal).
    [DOWNLOAD_SUCCESS_WRONG_INDX] = DownLoad
    [HwpConvert] = DownLoad
    [DOWNLOAD_NOT] = Base
    [NoControl] = Base
End Enum


Public Enum planPageListType
	TITLE
	HEAD
	TAIL
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[HardPageView]
	[ShowAssHead] = HEAD
	[ShowAssTail] = TAIL
End Enum


Public Enum CommandDocumentType
	TITLE
	HEADER
	BODY_REV
	AD_REV
	AT_REV
	FM_REV
	AD_NEW
	AT_ATT
	FM_ATT
	' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
	[ATTACHED_FORM]
	[ATTACHED_TABLE]
	[Attach]
	[BONMUN]
	[Body]
	[ByelpyoUnit]
	[Byla_CmdParts]
	[Byla_CmdTable]
	[Byla_CmdText]
	[CMD_DOC_LAW]
	[CmdFomlt]
	[CmdMapdy]
	[FormUnit] = CmdMapdy + 2
	[JONGGEON_2]
	[JOSEON_1]
	[Jo]
	[MainForm_Rev_Detail]
	[None] = MainForm_Rev_Detail + 2
	[RevCommand] = MainForm_Rev_Detail + 4
	[Sihang]
	[SubsidiaryLaw]
	[Tabel] = SubsidiaryLaw + 2
	[LAW_DOC_BODY] = BODY_REV
	[LAW_DOC_ADDITION] = AD_REV
	[LAW_DOC_ATTACHMENT] = AT_REV
	[LAW_DOC_FORM] = FM_REV
	[LAW] = BODY_REV
	' The body's parts, whose notes LawPGUtilComWork.makeRevString labels by their kind (신설, 본조신설, 전문개정, 개정).
	[APPEND] = BODY_REV
	[BYUL_1] = AT_REV
	[BYUL_3] = FM_REV
	' The parts of a 별표 and of a 서식 command (016 CommandAnalyzerAT, CommandAnalyzerFM), which 015 CommandMapper hands to the
	' 별표/서식 mapper and 연혁관리 (022 LawPGUtilComWork.RevHistoryIndex) notes in the 별표/서식.
	[OCRContents] = AT_REV
	[NAS] = FM_REV
	' The 별표 command's groups (016 RevCommandParser), to whose parts 015 CommandATMapper.setCommandMapKey gives their 별표's key.
	[DOCUMENT_AT] = AT_REV
	' The 서식 command's groups, to whose parts 015 CommandFMMapper.setCommandMapKey gives their 서식's key.
	[TABLE] = FM_REV
End Enum

''' <summary>
''' The result of parsing a sentence for its index: NoError (0) when it parsed.
''' </summary>
Public Enum QuestionCd
	NoError
End Enum
