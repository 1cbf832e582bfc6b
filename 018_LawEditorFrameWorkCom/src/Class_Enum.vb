''' <summary>
''' Explicit values pin EF to 0 and TB to 1 regardless of member order.
''' </summary>
Public Enum EFListType
	EF = 0
	TB = 1
End Enum
Public Enum CommandProcessType
	HasContents
	findContents
	removeContetns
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
End Enum

Public Enum LawTopType
	Law
	AL
	ADR
	ETC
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
End Enum

Public Enum LawEditorType
    DS_EDITOR
    SS_EDITOR
    SE_EDITOR
End Enum

Public Enum QMarkType
	DQM
	SQM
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
End Enum

Public Enum LawContentIndexType
	Maincontents
	Suggest

End Enum

Public Enum LawContentPlanType
	PlanTypeGov
	PlanTypeAssG
	PlanTypeAssC
	PlanTypeCou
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
End Enum

Public Enum RevProcessType
	LAWDIFF
	COMMAND
	COMPARE
End Enum


Public Enum LawReviewType
	AlbeobReview
	JoMunReview
	LawNameReview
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
End Enum

Public Enum LawNetType
    INNER
    OUTSIDE
    NON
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
End Enum

Public Enum ErrorType
	Order
	Title
	Reference
	오류
	개정문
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
End Enum

Public Enum RevCommandDescType
	TITLE
	HEAD
	COMMAND
	CONTENTS
	ALL_PARTREV
	NONE
End Enum

Public Enum OutDocumentType
	FILE
	BODY
	AD
End Enum

Public Enum CHAR_TYPE
	ENGLIST
	KOREAN
	SPECIAL
	CHINA
	DIGIT
	ETC
End Enum

Public Enum STYLE_TYPE
	NEW_CONTENTS
	DIFF
	APPLY_REVISION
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
End Enum


Public Enum LawViewDataFileStateType
    Base
    NON
    DownLoad
End Enum


Public Enum planPageListType
	TITLE
	HEAD
	TAIL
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
End Enum
