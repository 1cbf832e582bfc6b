' Builds, once, the regular-expression texts and lookup tables used to recognise the parts of
' Korean statute text: numbering markers for 편 through 세세목, amendment intent notes such as 신설, 삭제,
' 전문개정 and 이동, references to other provisions or laws, attachment labels such as 별표 and 별지,
' addendum titles, effective-date phrases and revision-history notes. Every value lives in a
' Shared field of a NotInheritable class and is assigned in the Shared constructor. Many patterns
' there are concatenated from ones assigned earlier, so the order of the assignments is a
' dependency order. Several arrays are parallel and are meant to be read with the same index.
Imports LawEditor.FrameWork.Com.RevisionCompareDefine

''' <summary>
''' 입법 검토 보고서를 기반으로 포함되는 패턴들은 신설 
''' 신설은 second
''' 일부개정은 first
''' 전부개정은 second
''' 종전에서 이동은 third
''' 삭제는 second
''' 위 1차 패턴에서 하나 선택되면, 제목 전문 본문의 후단 각 (항|호|목|세호|세목|세세호|세세목)(\s?)+(외)? 단서의 후단 이 있는지 본다. 
''' index^&^value^&^type^&^pattern^&^first;intentString^&&&definedIntent^&^first;second_third
''' </summary>
''' <remarks></remarks>

Public NotInheritable Class PatternDefined
	''' <summary>
	''' Declared without an As clause, so this and the other untyped fields below are Object; the
	''' values assigned are still strings and concatenate into the larger patterns as strings.
	''' </summary>
	Public Shared ReadOnly G_SPEC_CHAR_LIST

	''' <summary>
	''' Each *_OPEN or *_CLOSE value is a one-character regex class; type 1 covers square-style
	''' brackets in ASCII, full-width, 【】 and 〔〕 forms, so "[본조신설]" and "【본조신설】" fit the same
	''' pattern.
	''' </summary>
	Public Shared ReadOnly PTTN_BRC_TYPE1_OPEN '대 괄호 1
	Public Shared ReadOnly PTTN_BRC_TYPE1_CLOSE '대 괄호 1
	''' <summary>
	''' The same closing set as an alternation without the surrounding class brackets, so it can be
	''' spliced inside a negated class, as the 본조신설/종전의 history pattern does with "[^(" &amp; this
	''' &amp; ")]".
	''' </summary>
	Public Shared ReadOnly PTTN_BRC_TYPE1_CLOSE_STRIP '대 괄호 1

	''' <summary>
	''' Type 2 covers only the angle brackets "&lt;" and "〈"; type 3 is the union of round, curly
	''' and angle brackets with every type 1 bracket.
	''' </summary>
	Public Shared ReadOnly PTTN_BRC_TYPE2_OPEN '대 괄호 2
	Public Shared ReadOnly PTTN_BRC_TYPE2_CLOSE '대 괄호 2

	Public Shared ReadOnly PTTN_BRC_TYPE3_OPEN '대 괄호 3
	Public Shared ReadOnly PTTN_BRC_TYPE3_CLOSE '대 괄호 3

	''' <summary>
	''' Besides opening brackets, the class also admits a space, a comma and the middle dot "ㆍ".
	''' </summary>
	Public Shared ReadOnly PTTN_START_CHAR_QUOTE_OPEN '문서의 첫번째 문자로 시작하는 문자들

	''' <summary>
	''' SPECIAL CHARACTER의 타이포 문제 때문에 대부분 사람들이 입력할 수 있는 특수문자는 포함되지 않았다.
	''' </summary>
	''' <remarks></remarks>
	Public Shared ReadOnly INTENT_PATTERN_USER_FORCED_LIST() As String

	Public Shared ReadOnly INTENT_PTTN_NEW_CONTENTS '신설
	Public Shared ReadOnly INTENT_PTTN_ALL_REV '전문개정 인텐트
	Public Shared ReadOnly INTENT_PTTN_PART_REV '부분개정 인텐트
	Public Shared ReadOnly INTENT_PTTN_ETC_REV '부분개정 인텐트
	Public Shared ReadOnly INTENT_PTTN_INDEX_REV '부분개정 인텐트

	Public Shared ReadOnly INTENT_PTTN_MOVE '종전에서 이동 인텐트
	Public Shared ReadOnly INTENT_PTTN_JO_MOVE_FROM '종전에서 이동 인텐트 , 조
	Public Shared ReadOnly INTENT_PTTN_DEL 'also 삭제

	Public Shared ReadOnly FORE_TEXT_SPLIT_PATTERN As String 'split value intent, value pattern intent 
	Public Shared ReadOnly FORE_TEXT_SPLIT_PATTERN2 As String 'split value intent, value pattern intent 

	''' <summary>
	''' Both lists map a position to an ordinal: index 0 is the first paragraph or item, so "③" sits
	''' at index 2, and so does "다".
	''' </summary>
	Public Shared ReadOnly INDEX_GIHO_LIST_HANG() As String 'index value hang list
	Public Shared ReadOnly INDEX_GIHO_LIST_MOK() As String 'index value mok list
	Public Shared ReadOnly INDEX_GIHO_LIST_MOK_ABBR() As String 'index value mok list //가 나 다
	Public Shared ReadOnly INTNT_PTTN_LIST() As String
	Public Shared ReadOnly INTNT_PTTN_INNR_LIST() As String
	Public Shared ReadOnly INTNT_PTTN_DELM_LIST() As String

	Public Shared ReadOnly PTTN_CTXT_ATTACH_TYPE_AT_FM As String
	Public Shared ReadOnly PTTN_CTXT_ATTACH_TYPE_ETC As String
	Public Shared ReadOnly PTTN_CTXT_ATTACH_TYPE As String

	Public Shared ReadOnly DOC_AT_FM_INDEX_SYMBOL As String
	Public Shared ReadOnly DOC_AT_FM_INDEX_SYMBOL_MID As String
	Public Shared ReadOnly DOC_AT_INDEX_SYMBOL_INTEXT As String
	Public Shared ReadOnly DOC_FM_INDEX_SYMBOL_INTEXT As String
	Public Shared ReadOnly DOC_ATTACH_INDEX_SYMBOL_INTEXT As String

	''' <summary>
	''' Unlike their neighbours these two are neither ReadOnly nor typed, so any code can reassign
	''' them after the constructor has set them.
	''' </summary>
	Public Shared DOC_AT_INDEX_SYMBOL_TABLE
	Public Shared DOC_FM_INDEX_SYMBOL_TABLE

	Public Shared ReadOnly DOC_ATFM_INDEX_SYMBOL_INTEXT As String
	Public Shared ReadOnly DOC_AD_INDEX_SYMBOL_INTEXT As String
	Public Shared ReadOnly DOC_AD_ATT_INDEX_SYMBOL_INDOC As String

	Public Shared ReadOnly DOC_AT_INDEX_SYMBOL_INDOC As String
	Public Shared ReadOnly DOC_FM_INDEX_SYMBOL_INDOC As String
	Public Shared ReadOnly DOC_ATFM_INDEX_SYMBOL_INDOC As String

	Public Shared ReadOnly INDEX_SYMBOL_HANG_DESC As String
	Public Shared ReadOnly INDEX_SYMBOL_MOK_DESC As String
	Public Shared ReadOnly INDEX_SYMBOL_MOK_DESC_ABBR As String
	Public Shared ReadOnly INDEX_SYMBOL_HANG_PATTERN As String
	Public Shared ReadOnly INDEX_SYMBOL_MOK_PATTERN As String

	Public Shared ReadOnly INDX_PTTN_IN_CMMD_AT_FM_ADDINDX As String

	Public Shared ReadOnly CMMD_PTTN_ABBR_INDX As String
	Public Shared ReadOnly PTTN_CTXT_INDX_SAME_FORE As String
	Public Shared ReadOnly PTTN_CTXT_INDX_CONJECTION As String

	Public Shared ReadOnly PTTN_CTXT_INDX_SUBLAW_ABBR As String
	Public Shared ReadOnly PTTN_CTXT_INDX_LAW_ABBR As String
	Public Shared ReadOnly PTTN_CTXT_SAMELAW_ABBR As String

	Public Shared ReadOnly INDX_TEXT_PTTN_PJJG As String
	Public Shared ReadOnly INDX_TEXT_PTTN_INDX_ETC As String
	Public Shared ReadOnly INDX_TEXT_PTTN_INDX_SPIT As String
	Public Shared ReadOnly INDX_TEXT_PTTN As String
	Public Shared ReadOnly INDX_TEXT_PTTN_IN_CMMD As String
	Public Shared ReadOnly INDX_TEXT_PTTN_IN_CMMD_AT_FM As String
	Public Shared ReadOnly INDX_TEXT_SAME_PTTN As String

	Public Shared ReadOnly REFER_TO_ABBRESSIVE_TEXT_PTTN As String
	Public Shared ReadOnly PTTN_LAW_NAME As String
	Public Shared ReadOnly PTTN_CTXT_INDX_SAME_TAIL As String
	Public Shared ReadOnly PTTN_CTXT_INDX_SKIP As String
	Public Shared ReadOnly PTTN_CTXT_REFER_INDX As String
	Public Shared ReadOnly PTTN_CTXT_REFER_CNTS As String

	Public Shared ReadOnly PTTN_FORE_SCHEDULED_CMMD_PREFIX As String

	Public Shared ReadOnly COMMAND_PATTERN_ALL_DEFINED() As String
	Public Shared ReadOnly CMMD_PTTN_REMOVAL_DEFINED() As String

	''' <summary>
	''' Not ReadOnly, so the array reference itself can be replaced after construction.
	''' </summary>
	Public Shared XML_INVALID_CHAR_LIST() As String

	Public Shared ReadOnly INDEX_SYMBOL_TYPE_DESC() As String
	Public Shared ReadOnly INDEX_SYMBOL_PATTERNS_DESC() As String
	Public Shared ReadOnly INDEX_TEXT_PATTERNS_DESC() As String
	Public Shared ReadOnly INDX_SYMBL_ERROR_PTTNS_DESC() As String
	Public Shared ReadOnly INDEX_SYMBOL_SUB_NUMBER_DIV_CHAR() As String
	Public Shared ReadOnly INDEX_TEXT_PATTERNS_TYPE() As LawPartType

	Public Shared ReadOnly WORD_DEFINED_PATTERN_SEP() As String
	Public Shared ReadOnly WORD_DEFINED_STR_SEP() As String
	Public Shared ReadOnly DAN_START_WORDS() As String

	''' <summary>
	''' Friend, so these tables are visible only inside this assembly.
	''' </summary>
	Friend Shared ReadOnly HANGUL_FIRST() As Integer '초성
	Friend Shared ReadOnly HANGUL_SECOND() As Integer '중앙
	Friend Shared ReadOnly HANGUL_THIRD() As Integer '종성

	Public Shared ReadOnly DATE_YMD_PATTERN_LIST() As String
	'제2012-0020호
	Public Shared ReadOnly REV_PLAN_GUIDE_COMMAND_ST As String

	Public Shared ReadOnly AD_TITLE_NEW_APPENDIX As String
	Public Shared ReadOnly AD_TITLE_ANC_APPENDIX As String
	Public Shared ReadOnly AD_TITLE_OTHERLAW_REVISION As String
	Public Shared ReadOnly AD_TITLE_OTHERLAW_REPEALED As String
	Public Shared ReadOnly AD_TITLE_OTHERLAW_RELATION As String

	Public Shared ReadOnly AD_VALID_DATE_CONTENTS_PRE_SKIP As String
	Public Shared ReadOnly AD_VALID_DATE_CONTENTS_CONNECT As String
	Public Shared ReadOnly AD_VALID_DATE_CONTENTS_DATE_FIX As String
	Public Shared ReadOnly AD_VALID_DATE_CONTENTS_DATE_DEGREE As String
	Public Shared ReadOnly AD_VALID_DATE_CONTENTS_TAIL_TYPE_1 As String

	Public Shared ReadOnly BODY_HEAD_TEXT_PATTERN As String

	Public Shared ReadOnly REVISION_HISTORY_DATE_PATTERN As String
	Public Shared ReadOnly REVISION_HISTORY_FULL_PATTERN As String
	Public Shared ReadOnly REVISION_HISTORY_ANY_PATTERN As String
	Public Shared ReadOnly REVISION_HISTORY_COMMAND_PATTERN As String
	Public Shared ReadOnly REVISION_HISTORY_CONTENTS_DELETE() As String

	Public Shared ReadOnly HTML_TAG_CONTENTS_LIST() As String
	Public Shared ReadOnly REVISION_HISTORY_CONTENTS_OPTION() As String

	Public Shared ReadOnly PG_EFYD_CNTS_SPLIT_PTTN As String
	Public Shared ReadOnly PG_EFYD_DESC_PTTN_ANCVAL As String
	Public Shared ReadOnly PG_EFYD_DESC_PTTN_ANC2 As String
	Public Shared ReadOnly PG_EFYD_DESC_PTTN_ANC As String
	Public Shared ReadOnly PG_EFYD_DESC_PTTN_SP As String

	''' <summary>
	''' Shared patterns for one numbered level each, in Hangul and Chinese-character spellings; each
	''' *Sub variant also requires a trailing sub number, which it captures in its second group.
	''' </summary>
	Structure INDEX_PATTERN
		''' <summary>
		''' For "제12조의3", patternJo matches "제12조" while patternJoSub matches the whole text and
		''' captures "3"; patternJoSub never matches a bare "제12조", since no digit follows 조 however
		''' the regex backtracks.
		''' </summary>
		Public Shared patternJo As String = "([제|第]\d{1,}[조|條])"
		Public Shared patternJoSub As String = "([제|第]\d{1,}[조|條][의|ノ]*(\d{1,}))"
		Public Shared patternRevHang As String = "([제|第]\d{1,}[항])"
		Public Shared patternRevHo As String = "([제|第]\d{1,}[호])"
		Public Shared patternRevHoSub As String = "([제|第]\d{1,}[호][의|ノ]*(\d{1,}))"

		''' <summary>
		''' Reads the outer class's field; touching that Shared member runs the outer Shared
		''' constructor first, so the value is set. Untyped, hence Object; it matches one item
		''' syllable followed by 목, e.g. "다목".
		''' </summary>
		Public Shared patternRevMok = "[" & INDEX_SYMBOL_MOK_DESC & "][목]"
		''' <summary>
		''' One digit and one period, so in "12." it matches only "2.".
		''' </summary>
		Public Shared patternHo = "(\d\.{1})"

		Public Shared patternFyun As String = "([제|第]\d{1,}[편|編])"
		Public Shared patternFyunSub As String = "([제|第]\d{1,}[편|編][의|ノ]*(\d{1,}))"
		Public Shared patternJang As String = "([제|第]\d{1,}[장|章])"
		Public Shared patternJangSub As String = "([제|第]\d{1,}[장|章][의|ノ]*(\d{1,}))"
		Public Shared patternJerl As String = "([제|第]\d{1,}[절|節])"
		Public Shared patternJerlSub As String = "([제|第]\d{1,}[절|節][의|ノ]*(\d{1,}))"
		Public Shared patternKwan As String = "([제|第]\d{1,}[관|款])"
		Public Shared patternKwanSub As String = "([제|第]\d{1,}[관|款][의|ノ]*(\d{1,}))"
	End Structure

	''' <summary>
	''' call topic index 용.
	''' </summary>
	''' <remarks></remarks>
	Public Enum INTENT_TYPE_INDEX As Integer
		''' <summary>
		''' Explicit values 0 to 3 keep each member's numeric value stable regardless of declaration
		''' order.
		''' </summary>
		CREATION = 0
		DELETION = 1
		ALLREVISION = 2
		MOVE = 3
	End Enum

	''' <summary>
	''' Runs once, before the first use of any Shared member of the class. A field read here before
	''' its own assignment is still Nothing, and Nothing &amp; "x" yields "x", so moving an
	''' assignment above one it depends on silently drops part of a pattern instead of failing.
	''' </summary>
	Shared Sub New()
		' VB string literals have no escape sequences, so every backslash here is a literal
		' character and not a regex escape.
		G_SPEC_CHAR_LIST = " {}[](),./<>?;\':\\|∼`!@#$%^&*_+-="

		PTTN_BRC_TYPE1_OPEN = "[［|\[|【|〔]"
		PTTN_BRC_TYPE1_CLOSE = "[］|\]|】|〕]"
		PTTN_BRC_TYPE1_CLOSE_STRIP = "］|\]|】|〕"

		PTTN_BRC_TYPE2_OPEN = "[\<|\〈]"
		PTTN_BRC_TYPE2_CLOSE = "[\>|\〉]"
		PTTN_BRC_TYPE3_OPEN = "[\(|\{|\<|\〈|［|\[|【|〔]"
		PTTN_BRC_TYPE3_CLOSE = "[\)|\}|\>|\〉|］|\]|】|〕]"
		PTTN_START_CHAR_QUOTE_OPEN = "[ |\(|\{|\<|\〈|［|\[|【|〔|,|ㆍ]"

		' Five explicit intent notes: "[본조신설]" in a square-style bracket, 전문개정 or "종전의 ... 에서 이동"
		' in any type 3 bracket, and angle-bracketed partial notes such as "<각 호 외 전문개정>" or "<단서
		' 전문개정>".
		INTENT_PATTERN_USER_FORCED_LIST = _
			New String() { _
			PTTN_BRC_TYPE1_OPEN & "본조신설" & PTTN_BRC_TYPE1_CLOSE, _
			PTTN_BRC_TYPE3_OPEN & "전문개정" & PTTN_BRC_TYPE3_CLOSE, _
			PTTN_BRC_TYPE3_OPEN & "종전의 (.)+에서 이동" & PTTN_BRC_TYPE3_CLOSE, _
			PTTN_BRC_TYPE2_OPEN & "각 (항|호|목|세호|세목|세세호|세세목)(\s)?(외)? 전문개정" & PTTN_BRC_TYPE2_CLOSE, _
			PTTN_BRC_TYPE2_OPEN & "(본문의 후단|단서의 후단|전단|본문|후단|단서) 전문개정" & PTTN_BRC_TYPE2_CLOSE _
			}

		' Either "[본조신설]" in a type 1 bracket or "<신설>" in a type 2 bracket; the outer group makes
		' the "|" split the two bracketed forms as wholes.
		INTENT_PTTN_NEW_CONTENTS = "(" & PTTN_BRC_TYPE1_OPEN & "본조신설" & PTTN_BRC_TYPE1_CLOSE & "|" & PTTN_BRC_TYPE2_OPEN & "신설" & PTTN_BRC_TYPE2_CLOSE & ")"
		INTENT_PTTN_ALL_REV = "전문개정"
		' Matches partial notes such as "단서의 후단 전문개정"; INTENT_PTTN_ALL_REV is the bare word, so it
		' also matches inside each of these longer notes.
		INTENT_PTTN_PART_REV = "(본문의 후단|단서의 후단|전단|본문|후단|단서) 전문개정"
		' Requires 외: "각 호 외 전문개정" matches this pattern, while the next one, which has no 외,
		' matches "각 호 전문개정" but not the 외 form.
		INTENT_PTTN_ETC_REV = "각 (항|호|목|세호|세목|세세호|세세목)(\s)*외 전문개정"
		INTENT_PTTN_INDEX_REV = "각(\s)*(항|호|목|세호|세목|세세호|세세목) 전문개정"
		' (.)+ is greedy, so in "종전의 제3조에서 이동" it takes "제3조" by backtracking to the last "에서 이동";
		' the optional (의\d{1,})? group can stay empty because (.)+ already spans such text.
		INTENT_PTTN_MOVE = "종전의 (.)+(의\d{1,})?에서 이동"
		' Starts with a type 1 bracket but has no closing part, e.g. "[제5조의2에서 이동"; 조+ also
		' accepts a repeated 조.
		INTENT_PTTN_JO_MOVE_FROM = PTTN_BRC_TYPE1_OPEN & "제\d{1,}조+(의\d{1,})?에서 이동"
		INTENT_PTTN_DEL = "삭제"

		' A non-space character, a period and one whitespace or non-digit character, then one or
		' more angle-bracket groups such as " <신설> 가"; the bracketed class inside lists \s and \S,
		' so any character may stand before the closing ">".
		FORE_TEXT_SPLIT_PATTERN = "[^\s][\.][\s\D]((\s)*[\<]+[(\s)*(\S)*]*>(\s)*(\S))+"
		' A non-space character and a period, then every following whitespace or non-digit
		' character, so in "한다. 제2조" it matches "다. 제" and stops at the digit.
		FORE_TEXT_SPLIT_PATTERN2 = "\S\.[\s\D]*"

		' Fifty circled numbers, ① to ㊿; a paragraph's ordinal is its index plus one.
		INDEX_GIHO_LIST_HANG = New String() {"①", "②", "③", "④", "⑤", "⑥", "⑦", "⑧", "⑨", "⑩", "⑪", "⑫", "⑬", "⑭", "⑮", "⑯", "⑰", "⑱", "⑲", "⑳", "㉑", "㉒", "㉓", "㉔", "㉕", "㉖", "㉗", "㉘", "㉙", "㉚", "㉛", "㉜", "㉝", "㉞", "㉟", "㊱", "㊲", "㊳", "㊴", "㊵", "㊶", "㊷", "㊸", "㊹", "㊺", "㊻", "㊼", "㊽", "㊾", "㊿"}

		' 140 item syllables: the fourteen base consonants combined with ㅏ, then ㅓ, ㅗ, ㅜ, ㅡ, ㅣ, ㅑ,
		' ㅕ, ㅛ and ㅠ, so "하" is the 14th item and "거" the 15th.
		INDEX_GIHO_LIST_MOK = New String() {"가", "나", "다", "라", "마", "바", "사", "아", "자", "차", "카", "타", "파", "하", "거", "너", "더", "러", "머", "버", "서", "어", "저", "처", "커", "터", "퍼", "허", "고", "노", "도", "로", "모", "보", "소", "오", "조", "초", "코", "토", "포", "호", "구", "누", "두", "루", "무", "부", "수", "우", "주", "추", "쿠", "투", "푸", "후", "그", "느", "드", "르", "므", "브", "스", "으", "즈", "츠", "크", "트", "프", "흐", "기", "니", "디", "리", "미", "비", "시", "이", "지", "치", "키", "티", "피", "히", "갸", "냐", "댜", "랴", "먀", "뱌", "샤", "야", "쟈", "챠", "캬", "탸", "퍄", "햐", "겨", "녀", "뎌", "려", "며", "벼", "셔", "여", "져", "쳐", "켜", "텨", "펴", "혀", "교", "뇨", "됴", "료", "묘", "뵤", "쇼", "요", "죠", "쵸", "쿄", "툐", "표", "효", "규", "뉴", "듀", "류", "뮤", "뷰", "슈", "유", "쥬", "츄", "큐", "튜", "퓨", "휴"}

		' The first 84 entries of the full list, i.e. the six rows with ㅏ, ㅓ, ㅗ, ㅜ, ㅡ and ㅣ; the
		' two lists agree index for index up to "히".
		INDEX_GIHO_LIST_MOK_ABBR = New String() {"가", "나", "다", "라", "마", "바", "사", "아", "자", "차", "카", "타", "파", "하", "거", "너", "더", "러", "머", "버", "서", "어", "저", "처", "커", "터", "퍼", "허", "고", "노", "도", "로", "모", "보", "소", "오", "조", "초", "코", "토", "포", "호", "구", "누", "두", "루", "무", "부", "수", "우", "주", "추", "쿠", "투", "푸", "후", "그", "느", "드", "르", "므", "브", "스", "으", "즈", "츠", "크", "트", "프", "흐", "기", "니", "디", "리", "미", "비", "시", "이", "지", "치", "키", "티", "피", "히"}

		' Top-level intent words; the inner list swaps 전문개정 for the shorter 개정 and adds "부터 이동".
		INTNT_PTTN_LIST = New String() {"신설", "삭제", "전문개정", "에서 이동"}
		INTNT_PTTN_INNR_LIST = New String() {"신설", "삭제", "개정", "에서 이동", "부터 이동"}
		' Deletion markers in plain, square and angle forms, in Hangul and Chinese characters; the
		' brackets are ordinary characters of each string.
		INTNT_PTTN_DELM_LIST = New String() {"삭제", "[삭제]", "<삭제>", "削除", "[削除]", "<削除>"}

		PTTN_CTXT_ATTACH_TYPE_AT_FM = "별표|서식|별지"
		PTTN_CTXT_ATTACH_TYPE_ETC = "별도|부록|별책|규칙|별첨|붙임|양식|부속서"
		' 별표, 서식 and 별지 come first, then the other attachment words; this combined list is what
		' the attachment-label patterns below embed.
		PTTN_CTXT_ATTACH_TYPE = PTTN_CTXT_ATTACH_TYPE_AT_FM & "|" & PTTN_CTXT_ATTACH_TYPE_ETC

		'symbol 기준
		DOC_AT_FM_INDEX_SYMBOL = "^((^" & PTTN_BRC_TYPE1_OPEN & "(" & PTTN_CTXT_ATTACH_TYPE & "))(\s)*(제)?(\d{1,})?(((호)?(의|-)\d{1,})?(호(\s)?서식|호)?)?)"
		' Unlike the anchored form above, this one can match mid-text and leaves the closing
		' bracket optional; "[별지 제3호서식]" gives 별지, then "제3", then "호서식" through the (호(\s)?서식|호)
		' branch.
		DOC_AT_FM_INDEX_SYMBOL_MID = "(" & PTTN_BRC_TYPE1_OPEN & "(" & PTTN_CTXT_ATTACH_TYPE & ")(\s)*(제)?(\d{1,})?(((호)?(의|-)\d{1,})?(호(\s)?서식|호)?)?(" & PTTN_BRC_TYPE1_CLOSE & ")?)"

		'intext case
		DOC_AT_INDEX_SYMBOL_INTEXT = "\s*별표\s*(\d{1,}(\s*(의|-)\s*(\d{1,}))?)?"
		' Three spellings of a form label: "별지 제1호 서식" with an optional 의 or - sub number, "별지서식"
		' with an optional number, and a bare "서식 3의2".
		DOC_FM_INDEX_SYMBOL_INTEXT = "((\s*별지\s*제(\d{1,})(호)?((의|-)(\d{1,}))?(호)?\s*서식\s*)|별지서식(\s*(\d{1,})(호)?((의|-)(\d{1,}))?)?|서식(\s*(\d{1,})(호)?((의|-)\d{1,}(호)?)?)?)"
		' Other attachment kinds with an optional number and a sub number joined by 호의, 의 or -,
		' e.g. "부록 2-1".
		DOC_ATTACH_INDEX_SYMBOL_INTEXT = "\s*(" & PTTN_CTXT_ATTACH_TYPE_ETC & ")\s*(\d{1,}(\s*(호의|의|-)\s*(\d{1,}))?)?"

		' The greedy ([\s\S]*) prefix makes the named group Table capture the last table label in
		' the text rather than the first.
		DOC_AT_INDEX_SYMBOL_TABLE = "([\s\S]*)(?<Table>" & PTTN_BRC_TYPE1_OPEN & DOC_AT_INDEX_SYMBOL_INTEXT & "\s*" & PTTN_BRC_TYPE1_CLOSE & "?)"
		' The same last-occurrence capture for forms or other attachments; the form branch needs
		' an opening type 1 bracket, the other-attachment branch does not, and \s*\S* lets one
		' more non-space run join the capture before the optional closing bracket.
		DOC_FM_INDEX_SYMBOL_TABLE = "([\s\S]*)(?<Table>(" & DOC_ATTACH_INDEX_SYMBOL_INTEXT & "|" & PTTN_BRC_TYPE1_OPEN & DOC_FM_INDEX_SYMBOL_INTEXT & ")" & "\s*\S*" & PTTN_BRC_TYPE1_CLOSE & "?)"

		DOC_ATFM_INDEX_SYMBOL_INTEXT = "(" & DOC_AT_INDEX_SYMBOL_INTEXT & "|" & DOC_FM_INDEX_SYMBOL_INTEXT & ")"
		' An addendum number such as "부칙 제3호"; the digits are group 2.
		DOC_AD_INDEX_SYMBOL_INTEXT = "(부칙\s*제(\d{1,})호)"
		' Anchored at both ends, so only a whole string such as "별지 4", with exactly one space,
		' matches.
		DOC_AD_ATT_INDEX_SYMBOL_INDOC = "^별지 \d{1,}$"

		' The *_INDOC forms put the in-text labels after a type 1 opening bracket; the AT and FM
		' forms leave the closing bracket optional, while the combined ATFM form requires it.
		DOC_AT_INDEX_SYMBOL_INDOC = PTTN_BRC_TYPE1_OPEN & DOC_AT_INDEX_SYMBOL_INTEXT & PTTN_BRC_TYPE1_CLOSE & "?"
		DOC_FM_INDEX_SYMBOL_INDOC = PTTN_BRC_TYPE1_OPEN & DOC_FM_INDEX_SYMBOL_INTEXT & PTTN_BRC_TYPE1_CLOSE & "?"
		DOC_ATFM_INDEX_SYMBOL_INDOC = PTTN_BRC_TYPE1_OPEN & "(" & DOC_AT_INDEX_SYMBOL_INTEXT & "|" & DOC_FM_INDEX_SYMBOL_INTEXT & ")" & PTTN_BRC_TYPE1_CLOSE

		'raw value를 보았을 때 who attach who type에 따른 pattern 1. 별표1 2. 별지 제1호 서식	
		INDEX_SYMBOL_HANG_DESC = "①|②|③|④|⑤|⑥|⑦|⑧|⑨|⑩|⑪|⑫|⑬|⑭|⑮|⑯|⑰|⑱|⑲|⑳|㉑|㉒|㉓|㉔|㉕|㉖|㉗|㉘|㉙|㉚|㉛|㉜|㉝|㉞|㉟|㊱|㊲|㊳|㊴|㊵|㊶|㊷|㊸|㊹|㊺|㊻|㊼|㊽|㊾|㊿"
		' The same 140 syllables as INDEX_GIHO_LIST_MOK joined with "|"; every pattern in this
		' file embeds it inside [...], where it acts as a class of single syllables.
		INDEX_SYMBOL_MOK_DESC = "가|나|다|라|마|바|사|아|자|차|카|타|파|하|거|너|더|러|머|버|서|어|저|처|커|터|퍼|허|고|노|도|로|모|보|소|오|조|초|코|토|포|호|구|누|두|루|무|부|수|우|주|추|쿠|투|푸|후|그|느|드|르|므|브|스|으|즈|츠|크|트|프|흐|기|니|디|리|미|비|시|이|지|치|키|티|피|히|갸|냐|댜|랴|먀|뱌|샤|야|쟈|챠|캬|탸|퍄|햐|겨|녀|뎌|려|며|벼|셔|여|져|쳐|켜|텨|펴|혀|교|뇨|됴|료|묘|뵤|쇼|요|죠|쵸|쿄|툐|표|효|규|뉴|듀|류|뮤|뷰|슈|유|쥬|츄|큐|튜|퓨|휴"
		INDEX_SYMBOL_MOK_DESC_ABBR = "가|나|다|라|마|바|사|아|자|차|카|타|파|하|거|너|더|러|머|버|서|어|저|처|커|터|퍼|허|고|노|도|로|모|보|소|오|조|초|코|토|포|호|구|누|두|루|무|부|수|우|주|추|쿠|투|푸|후|그|느|드|르|므|브|스|으|즈|츠|크|트|프|흐|기|니|디|리|미|비|시|이|지|치|키|티|피|히"
		' Up to six leading spaces, then a circled number or an angle-bracketed number, so "  ③
		' 내용" and "<12>" both match.
		INDEX_SYMBOL_HANG_PATTERN = "(^[ ]{0,6}(" & INDEX_SYMBOL_HANG_DESC & "|<(\d{1,})*>))"
		' An item line such as "가." after at most six spaces; the period is required.
		INDEX_SYMBOL_MOK_PATTERN = "(^[ ]{0,6}([" & INDEX_SYMBOL_MOK_DESC & "])\.)"
		' Optional tail after an attachment label, e.g. " 제2호가목"; the 호 part and the 목 part may
		' each be absent.
		INDX_PTTN_IN_CMMD_AT_FM_ADDINDX = "(\s(제\d{1,}호(의\d{1,})?)?([" & INDEX_SYMBOL_MOK_DESC & "]목)?)?"

		' Unit suffixes that may follow a number in a reference; compound units such as 세호 and the
		' Chinese-character forms are separate alternatives.
		CMMD_PTTN_ABBR_INDX = "편|장|절|관|조|항|호|목|세호|세목|세세호|세세목|표|서식|編|章|節|款|條"

		PTTN_CTXT_INDX_SAME_FORE = "동|同|같은"
		' Connectors between consecutive references, e.g. "및 ", "부터 ", "까지," and the middle dot.
		PTTN_CTXT_INDX_CONJECTION = "또는|및(\s)?|부터(\s)?|또는|까지(,)?|내지|\,|ㆍ|~"

		PTTN_CTXT_INDX_SUBLAW_ABBR = "시행령|施行令|시행규칙|施行規則|세칙|조례|훈령"
		PTTN_CTXT_INDX_LAW_ABBR = "법|法|영|令|규칙|規則|세칙|조례|훈령"

		' Joins a 동/同/같은 word and a law-kind word with optional spaces, so both "같은 법 " and "동법"
		' match.
		PTTN_CTXT_SAMELAW_ABBR = "(((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)(" & PTTN_CTXT_INDX_LAW_ABBR & ")\s?)"

		' Upper divisions only, 편 to 관 and their Chinese forms, e.g. "제2장의3".
		INDX_TEXT_PTTN_PJJG = "((제|第)(\d{1,})(편|장|절|관|編|章|節|款)(의\d{1,})?)"

		' Matches "각 호 외의 부분" or "제목 외의 부분", and also the forms without "외의", e.g. "제목 부분".
		INDX_TEXT_PTTN_INDX_ETC = "(각\s(항|호|목|세호|세목|세세호|세세목)|제목)\s(외의\s)?부분"
		' Longer alternatives come before shorter ones because .NET takes the first alternative
		' that succeeds; where this list ends a pattern as an optional tail, "제3조 본문 및 단서" keeps
		' the whole tail instead of stopping at "본문".
		INDX_TEXT_PTTN_INDX_SPIT = "본문 및 단서|전단 및 후단|본문에 후단|단서에 후단|본문의 후단|단서의 후단|본문|단서|전단|후단"

		' One or more numbered units run together, so "제3조제1항제2호" is a single match, or an item
		' form such as "가목".
		INDX_TEXT_PTTN = "(((제|第)(\d{1,})(" & CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|(([" & INDEX_SYMBOL_MOK_DESC & "])(목|세목|세세목)))+"
		' A reference inside an amendment command: an optional "같은 조 " prefix, numbered units or
		' item forms, an optional "(종전의 제3항)" note after each, then optional 외의 부분 and 본문/단서
		' tails; "같은 조 제2항(종전의 제3항) 본문" matches as a whole.
		INDX_TEXT_PTTN_IN_CMMD = "((((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)((" & CMMD_PTTN_ABBR_INDX & ")(에)?\s))?((((제|第|\()(\d{1,})(編|章|節|款|條|편|장|절|관|조|항|호))|(([" & INDEX_SYMBOL_MOK_DESC & "])(목|세목|세세목|\))))(의(\d{1,}))?(\((종전의 (제)?(\()?((\d{1,})|([" & INDEX_SYMBOL_MOK_DESC & "]))(조|항|호|목|\))(의(\d{1,}))?\))+)?)+(\s" & INDX_TEXT_PTTN_INDX_ETC & ")?(\s" & INDX_TEXT_PTTN_INDX_SPIT & ")?)"
		' Either "별표 3" or "별표 제3의2", or "별지 제1호서식", followed by INDX_PTTN_IN_CMMD_AT_FM_ADDINDX,
		' so "별지 제1호서식 제2호가목" is one match.
		INDX_TEXT_PTTN_IN_CMMD_AT_FM = "((별표(\s)?)((제)?\d{1,}(의\d{1,})?)?|((별지\s)(제\d{1,}?호(의\d{1,})?\s*서식)))" & INDX_PTTN_IN_CMMD_AT_FM_ADDINDX
		' A repeated reference such as "같은 항 단서" or "동조 본문": a 동/同/같은 prefix and a unit word, then
		' optional 외의 부분 and 본문/단서 tails.
		INDX_TEXT_SAME_PTTN = "((((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)((" & CMMD_PTTN_ABBR_INDX & ")(\s)?))((\s각\s(항|호|목|세호|세목|세세호|세세목)\s외의\s부분)?(\s본문(에|의) 후단|단서(에|의) 후단|본문|단서|전단|후단)?)?)"

		'이하 "통계조사구" 및 "조사구"라 한다
		'"버스전용차로"(이하 "버스전용차로"라 한다)
		REFER_TO_ABBRESSIVE_TEXT_PTTN = "(\(\s*이하\s*[""|" & Chr(-24144) & "][\S]+[""|" & Chr(-24143) & "][이]?라\s*한다\s*(.)?\s*\))"

		' Greedy, so on a line with two quoted law names it spans from the first 「 to the last 」.
		PTTN_LAW_NAME = "「.*」"
		PTTN_CTXT_INDX_SAME_TAIL = "(" & CMMD_PTTN_ABBR_INDX & ")"

		' Words that may precede a reference number without being a law name, e.g. "대통령령 " before
		' "제10조".
		PTTN_CTXT_INDX_SKIP = "(부령|총리령|대통령령|부칙|법률|번호)"
		' A whole reference with its context: an optional prefix (a same-law phrase, a law-kind
		' word and a space, a 「law name」 with an optional (이하 ...라 한다) note, or a skipped word),
		' an optional parenthetical, an optional "같은 조" phrase, the reference body, then optional
		' 외의 부분, 본문/단서 and connector tails. For "같은 법 제3조제1항 및 ", "같은 법 " fills the prefix,
		' INDX_TEXT_PTTN takes "제3조제1항" and the connector tail takes " 및 ".
		PTTN_CTXT_REFER_INDX = "(((" & PTTN_CTXT_SAMELAW_ABBR & ")|(" & PTTN_CTXT_INDX_LAW_ABBR & ")\s|" & PTTN_LAW_NAME & "\s?(" & REFER_TO_ABBRESSIVE_TEXT_PTTN & ")?\s?|" & PTTN_CTXT_INDX_SKIP & "\s)?(\(.+?\))?(((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)" & PTTN_CTXT_INDX_SAME_TAIL & "(\s)?)?(" & PTTN_LAW_NAME & "\s?|((" & PTTN_CTXT_INDX_SUBLAW_ABBR & ")\s?)?" & INDX_TEXT_PTTN & "|(" & PTTN_CTXT_INDX_SUBLAW_ABBR & ")\s?|" & INDX_TEXT_PTTN_IN_CMMD_AT_FM & "|별표)(\s" & INDX_TEXT_PTTN_INDX_ETC & ")?(\s" & INDX_TEXT_PTTN_INDX_SPIT & ")?(\s?(" & PTTN_CTXT_INDX_CONJECTION & ")(\s)?)?)"
		' E.g. "대통령령으로 정하는" or "법에서 정한"; \w+?령 also covers other decree names ending in 령.
		PTTN_CTXT_REFER_CNTS = "(법|령|영|대통령령|규칙|조례|\w+?령)(으?로|에서) (정하는|정한)"
		' Heading of an amending act, e.g. "법률 제100호 도로법 일부개정법률 ", anchored at the start and
		' ending with one whitespace; (.)+ is greedy, so the name runs to the last place where the
		' tail fits.
		PTTN_FORE_SCHEDULED_CMMD_PREFIX = "^(법률|대통령령|총리령|(\w)+부령)\s(제\d{1,}호)\s(.)+\s(일부|전부)?(개정)(법률|령|규칙)\s"

		' In the String.Format entry, {{1,}} is doubled so Format emits the regex quantifier {1,}
		' instead of reading a placeholder; {0}, {1} and {2} receive the same-fore words, the unit
		' suffixes and the item syllables. The last three entries are the in-text attachment
		' labels, which is why those are assigned above.
		COMMAND_PATTERN_ALL_DEFINED = New String() _
																				{"(\(종전의 (" & PTTN_CTXT_ATTACH_TYPE & ") *(제\d{1,}|\d{1,})?(호)?(의\d{1,})?\s*(서식|양식)?\))", "(\(종전의 제목 외의 부분\))", "((편|장|절|관|조|항|호|목|세호|세목|세세호|세세목) 번호 및 제목)", "((편|장|절|관|조|항|호|목|세호|세목|세세호|세세목) 번호)", "(단서를|후단을)\s(단서로|후단으로)\s하여", "(별지와 같이)", "((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)(별표|표|서식|부칙)", "(" & INDX_TEXT_PTTN_INDX_SPIT & ")*", "(" & INDX_TEXT_PTTN_PJJG & ")*", "((" & PTTN_CTXT_ATTACH_TYPE & ") *(제\d{1,}|\d{1,})?(호)?(의\d{1,})?\s*(서식|양식)?)", "(\((종전의\s)(제목\s외의\s부분|각 (" & CMMD_PTTN_ABBR_INDX & ") 외의 부분|((제|\()?((\d{1,})|([" & INDEX_SYMBOL_MOK_DESC & "]))(조|항|호|목|\))(의(\d{1,}))?))\))", "(다음과 같이|제목\s외의\s부분|각\s(" & CMMD_PTTN_ABBR_INDX & ")\s외의\s부분|((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)((편|장|절|관|조|항|호|목|세호|세목|세세호|세세목))(에)?)", "(\s외의\s부분(에)?)", _
																				String.Format("(((({0})\s?)(({1}))(에)?(\s))?(((제\d{{1,}})(편|장|절|관|조|항|호)(의\d{{1,}})?)|([{2}]목)|(\()?(\d{{1,}}|[{2}])(\)))+(\(종전의\s(제|\(|\()?(\d{{1,}}|[{2}])(편|장|절|관|조|항|호|목|\))(의\d{{1,}})?(\))?\))?(\s각\s({1})\s외의\s부분)?)", PTTN_CTXT_INDX_SAME_FORE, CMMD_PTTN_ABBR_INDX, INDEX_SYMBOL_MOK_DESC), _
																				"(각\s(항|호|목|세호|세목|세세호|세세목))", _
																				"(종전의 (제)?(\d{1,})(조|항|호|세호|세세호)+(의\d{1,})?)", _
																				DOC_AT_INDEX_SYMBOL_INTEXT, _
																				DOC_FM_INDEX_SYMBOL_INTEXT, _
																				DOC_ATTACH_INDEX_SYMBOL_INTEXT}
		' One pattern for a parenthesised former-number note such as "(종전의 제2항)" or "(종전의 제목 외의
		' 부분)"; a broader entry of COMMAND_PATTERN_ALL_DEFINED also accepts "각 ... 외의 부분" inside
		' the same note.
		CMMD_PTTN_REMOVAL_DEFINED = New String() {"(\(종전의\s(제목\s외의\s부분|((제|\()?((\d{1,})|([" & INDEX_SYMBOL_MOK_DESC & "]))(조|항|호|목|\))(의(\d{1,}))?))\))"}
		' Every control character from 0x00 to 0x1F except tab (0x09), line feed (0x0A) and
		' carriage return (0x0D), which XML 1.0 permits, plus four further code points given in
		' decimal; 0x0F is present, only listed out of sequence.
		XML_INVALID_CHAR_LIST = New String() {CStr(ChrW(&H0)), CStr(ChrW(&H1)), CStr(ChrW(&H2)), CStr(ChrW(&H3)), CStr(ChrW(&H4)), CStr(ChrW(&H5)), CStr(ChrW(&H6)), CStr(ChrW(&H7)), CStr(ChrW(&H8)), CStr(ChrW(&HB)), CStr(ChrW(&HC)), CStr(ChrW(&HE)), CStr(ChrW(&H10)), CStr(ChrW(&H11)), CStr(ChrW(&H12)), CStr(ChrW(&H13)), CStr(ChrW(&H14)), CStr(ChrW(&H15)), CStr(ChrW(&H16)), CStr(ChrW(&H17)), CStr(ChrW(&H18)), CStr(ChrW(&H19)), CStr(ChrW(&HF)), CStr(ChrW(&H1A)), CStr(ChrW(&H1B)), CStr(ChrW(&H1C)), CStr(ChrW(&H1D)), CStr(ChrW(&H1E)), CStr(ChrW(&H1F)), CStr(ChrW(56194)), CStr(ChrW(56403)), CStr(ChrW(56402)), CStr(ChrW(65279))}

		' Twelve unit words in hierarchy order, lining up with the first twelve entries of
		' INDEX_SYMBOL_PATTERNS_DESC and INDEX_TEXT_PATTERNS_TYPE.
		INDEX_SYMBOL_TYPE_DESC = New String() {"편", "장", "절", "관", "조", "항", "호", "목", "세호", "세목", "세세호", "세세목"}
		' Nineteen line-start patterns parallel to INDEX_TEXT_PATTERNS_DESC and
		' INDEX_TEXT_PATTERNS_TYPE: the levels 편 to 세세목, then 제목 외의 부분, 별표, 별지, other attachments,
		' 부칙 headings, a 전문 line and 각 ... 외의 부분. A 호 line looks like "3.", a 세호 line like "3)"
		' and a 세세호 line like "(3)".
		INDEX_SYMBOL_PATTERNS_DESC = New String() _
																				{"(^([제|第]\d{1,}[편|編])+(의\d{1,})?)", _
																					"(^([제|第]\d{1,}[장|章])+(의\d{1,})?)", _
																					"(^([제|第]\d{1,}[절|節])+(의\d{1,})?)", _
																					"(^([제|第]\d{1,}[관|款])+(의\d{1,})?)", _
																					"(^([제|第]\d{1,}[조|條])+(의\d{1,})?)", _
																					"(^(([" & INDEX_SYMBOL_HANG_DESC & "])|(<\d{1,}>))(의(\d{1,}))?)", _
																					"(^(\d{1,})+(의\d{1,})?(\.))", _
																					"(^([" & INDEX_SYMBOL_MOK_DESC & "])(의\d{1,})?(\.))", _
																					"(^(\d{1,})+(의\d{1,})?(\)))", _
																					"(^([" & INDEX_SYMBOL_MOK_DESC & "])(의\d{1,})?(\)))", _
																					"(^(\()+(\d{1,})+(의\d{1,})?(\)))", _
																					"(^(\()+([" & INDEX_SYMBOL_MOK_DESC & "])(의\d{1,})?(\))+)", _
																					"^제목\s외의\s부분", _
																					"(^(별표\s*(\d{1,}(-\d{1,})?)?)(의\d{1,})?)", _
																					"(^((별지 제\d{1,}(-\d{1,})?호)(의\d{1,})?\s*(서식))|별지서식)", _
																					"(^(" & PTTN_CTXT_ATTACH_TYPE_ETC & "\s*(\d{1,})?)(의\d{1,})?)", _
																					"(附\s*則|부\s*칙)(\s*?\(.+?\))?\s*?<.+?>", _
																					"^(전(\s)*문|前(\s)*文)(\s)*$", _
																					"(각\s(항|호|목|세호|세목|세세호|세세목)|제목)\s(외의\s)?부분"}
		' The same nineteen slots for references in running text: levels are unanchored and
		' spelled with their unit word, e.g. "제2항" and "가목" instead of "②" and "가.", while the
		' other-attachment and 전문 entries keep their ^ anchor.
		INDEX_TEXT_PATTERNS_DESC = New String() _
																				{"(([제|第]\d{1,}[편|編])+(의\d{1,})?)", _
																					"(([제|第]\d{1,}[장|章])+(의\d{1,})?)", _
																					"(([제|第]\d{1,}[절|節])+(의\d{1,})?)", _
																					"(([제|第]\d{1,}[관|款])+(의\d{1,})?)", _
																					"(([제|第]\d{1,}[조|條])+(의\d{1,})?)", _
																					"(([제|第]\d{1,}항)+(의\d{1,})?)", _
																					"(([제|第]\d{1,}호)+(의\d{1,})?)", _
																					"(([" & INDEX_SYMBOL_MOK_DESC & "]목)(의\d{1,})?)", _
																					"((\d{1,})+(의\d{1,})?(\))+)", _
																					"(([" & INDEX_SYMBOL_MOK_DESC & "])(의\d{1,})?(\))+)", _
																					"((\()+(\d{1,})+(의\d{1,})?(\))+)", _
																					"((\()+([" & INDEX_SYMBOL_MOK_DESC & "])(의\d{1,})?(\))+)", _
																					"제목\s외의\s부분", _
																					"((별표\s*(\d{1,}(-\d{1,})?)?)(의\d{1,})?)", _
																					"(((별지 제\d{1,}(-\d{1,})?호)(의\d{1,})?\s*(서식))|별지서식)", _
																					"(^(" & PTTN_CTXT_ATTACH_TYPE_ETC & "\s*(\d{1,})?)(의\d{1,})?)", _
																					"(附則|부칙)(\s*?\(.+?\))?\s*?<.+?>", _
																					"^(전(\s)*문|前(\s)*文)", _
																					"(각\s(항|호|목|세호|세목|세세호|세세목)|제목)\s(외의\s)?부분"}

		' Twelve lenient variants of the first twelve symbol patterns that accept spaces, an
		' optional 제 and dash or 의 sub numbers, e.g. "3 - 1." for a 호 line or "제 3 조의2 (" for an
		' article, which needs the opening parenthesis; slot 5 matches only a literal run of ten
		' "#".
		INDX_SYMBL_ERROR_PTTNS_DESC = New String() _
																				{"(^((제|第)?(\s)*\d{1,}((의|–|-)(\s)*\d{1,})?(\s)*(편|編))+(((\s)*의|–|-)?\d{1,})?)", _
																					"(^((제|第)?(\s)*\d{1,}((의|–|-)(\s)*\d{1,})?(\s)*(장|章))+(((\s)*의|–|-)?\d{1,})?)", _
																					"(^((제|第)?(\s)*\d{1,}((의|–|-)(\s)*\d{1,})?(\s)*(절|節))+(((\s)*의|–|-)?\d{1,})?)", _
																					"(^((제|第)?(\s)*\d{1,}((의|–|-)(\s)*\d{1,})?(\s)*(관|款))+(((\s)*의|–|-)?\d{1,})?)", _
																					"(^((제|第)?(\s)*\d{1,}((의|–|-)(\s)*\d{1,})?(\s)*(조|條))+(((\s)*의|–|-)?\d{1,})?(\s)*(\())", _
																					"##########", _
																					"(^(\d{1,})+((\s)*(-|–|호|호의|의)(\s)*\d{1,})?(\s)*(\.)+)", _
																					"(^([" & INDEX_SYMBOL_MOK_DESC & "])((\s)*(–|-|목의|목|의)(\s)*\d{1,})?(\s)*(\.)+)", _
																					"(^(\d{1,})+((\s)*(-|–|호|호의|의)(\s)*\d{1,})?(\s)*(\))+)", _
																					"(^([" & INDEX_SYMBOL_MOK_DESC & "])((\s)*(–|-|목의|목|의)(\s)*\d{1,})?(\s)*(\))+)", _
																					"(^(\((\s)*)+(\d{1,})+((\s)*(-|–|호|호의|의)(\s)*\d{1,})?(\s)*(\))+)", _
																					"(^(\((\s)*)+([" & INDEX_SYMBOL_MOK_DESC & "])((\s)*(–|-|목의|목|의)(\s)*\d{1,})?(\s)*(\))+)"}

		' Characters that can separate a main number from its sub number or unit: hyphen, en dash,
		' 의, the single-character units 편 to 목 with their Chinese forms, and a closing
		' parenthesis.
		INDEX_SYMBOL_SUB_NUMBER_DIV_CHAR = New String() {"-", "–", "의", "편", "장", "절", "관", "조", "編", "章", "節", "款", "條", "항", "호", "목", ")"}

		' Index i holds the part type of slot i in the two nineteen-entry pattern arrays; slot 12,
		' 제목 외의 부분, maps to HA like the 항 slot, and the final 각 ... 외의 부분 slot maps to NULL.
		INDEX_TEXT_PATTERNS_TYPE = New LawPartType() {LawPartType.PY, LawPartType.JA, LawPartType.JE, LawPartType.GW, LawPartType.JO, LawPartType.HA, LawPartType.HO, LawPartType.MO, LawPartType.SHO, LawPartType.SMO, LawPartType.SSHO, LawPartType.SSMO, LawPartType.HA, LawPartType.NAME_AT, LawPartType.NAME_FM, LawPartType.NAME_AE, LawPartType.NAME_AD, LawPartType.PREV, LawPartType.NULL}

		' Word-level token patterns: attachment labels, dates such as "2012년 3월 1일" or "3월 1일",
		' inline img tags with an id of up to five digits, runs of two or more spaces, 외의 부분
		' phrases and law-prefixed references such as "동법 시행령 제3조".
		WORD_DEFINED_PATTERN_SEP = New String() {"((" & PTTN_CTXT_ATTACH_TYPE & ") *제?(\d{1,})+호?의?(\d{1,})?(서식|양식)?)", "((\d{4,4}(년|年)\s*)?\d{1,2}(월|月)\s*\d{1,2}(일|日))", "<img id=\d{1,5} data=""(\S)+"" />", "([ ]{2,})", "(제목\s외의\s부분|\s각\s(" & CMMD_PTTN_ABBR_INDX & ")|\s각\s(" & CMMD_PTTN_ABBR_INDX & ") (외의 )?부분)", "((((" & PTTN_CTXT_INDX_SAME_FORE & ")\s?)?(법\s|동법\s|영\s|등록령\s)(시행령\s|시행규칙\s)?)(제?((\d{1,})|([" & INDEX_SYMBOL_MOK_DESC & "]))(조|항|호|목|세호|세목|세세호|세세목)(의(\d{1,}))*)+)", "(^(법|영) (제?((\d{1,})|([" & INDEX_SYMBOL_MOK_DESC & "]))(조|항|호|목|세목)(의(\d{1,}))*)+)"}
		WORD_DEFINED_STR_SEP = New String() {"하고자 하는 사람은", "하고자 하는 자는"}
		' Proviso openers, each including its comma, with the Chinese-character form as well.
		DAN_START_WORDS = New String() {"다만,", "그러나,", "단,", "但,"}

		' Sizes 19, 21 and 28 match the initial, medial and final counts of Unicode Hangul
		' syllable composition; the finals start with 0, the slot for a syllable without a final.
		HANGUL_FIRST = New Integer() {12593, 12594, 12596, 12599, 12600, 12601, 12609, 12610, 12611, 12613, 12614, 12615, 12616, 12617, 12618, 12619, 12620, 12621, 12622}
		HANGUL_SECOND = New Integer() {12623, 12624, 12625, 12626, 12627, 12628, 12629, 12630, 12631, 12632, 12633, 12634, 12635, 12636, 12637, 12638, 12639, 12640, 12641, 12642, 12643}
		HANGUL_THIRD = New Integer() {0, 12593, 12594, 12595, 12596, 12597, 12598, 12599, 12601, 12602, 12603, 12604, 12605, 12606, 12607, 12608, 12609, 12610, 12612, 12613, 12614, 12615, 12616, 12618, 12619, 12620, 12621, 12622}

		' The first entry needs a 19xx or 20xx year and two-digit month and day joined by hyphens;
		' in the next three the unescaped "." matches any one character, so "2012.3.1" and
		' "2012/3/1" both fit the second. The last allows a two-digit year, spaces and separators
		' from ".", "·", "ㆍ", "-" or "/".
		DATE_YMD_PATTERN_LIST = New String() {"(19|20)\d{2}-(0[1-9]|1[012])-(0[1-9]|[12][0-9]|3[0-1])", "(19|20)\d{2}.(0?[1-9]|1[012]).(0?[1-9]|[12][0-9]|3[0-1])", "\d{2}.(0?[1-9]|1[012]).(0?[1-9]|[12][0-9]|3[0-1])", "(19|20)\d{2}.\s([1-9]|1[012]).\s([1-9]|[12][0-9]|3[0-1]).", "([1|2][9|0][0-9][0-9]|[0-9][0-9])[\s]*[.|·|ㆍ|-|/|.]?[\s]*([0][1-9]|[1|2][0-9]|[1-9])[\s]*[.|·|ㆍ|-|/|.]?[\s]*([0][1-9]|[1|2][0-9]|3[0-1]|[1-9])[\s]*[.|·|ㆍ|-|/|.]?"}

		' A non-digit prefix, a space, 제 or 第, then anything up to 호 or 號 at the very end, e.g.
		' "훈령 제15호".
		REV_PLAN_GUIDE_COMMAND_ST = "(\D)+(\s)(제|第)(\s)*(.)*(\s)*(호|號)$"

		' Only a bare 부칙 heading matches, with spaces allowed around and between the syllables;
		' the next form drops the end anchor, so "부칙 <제100호>" matches it but not this one.
		AD_TITLE_NEW_APPENDIX = "^(\s)*(부|附)(\s)*(칙|則)(\s)*$"
		AD_TITLE_ANC_APPENDIX = "^(\s)*(부|附)(\s)*(칙|則)(\s)*"
		' Parenthesised addendum sub-headings such as "(다른 법률의 개정)", "(다른 법률의 폐지)" and "(다른 법률과의
		' 관계)"; \w+? stops at the first 의 or 와/과 that lets the rest match.
		AD_TITLE_OTHERLAW_REVISION = "(\((\s)*다른(\s)*\w+?의(\s)*(개정|改正)(\s)*\))"

		AD_TITLE_OTHERLAW_REPEALED = "(\((\s)*다른(\s)*\w+?의(\s)*(폐지|廢止)(\s)*\))"
		AD_TITLE_OTHERLAW_RELATION = "(\((\s)*다른(\s)*\w+?(와|과)의(\s)*관계(\s)*\))"

		' A sentence opening such as "이 법은" or "이 규칙은", anchored to the start.
		AD_VALID_DATE_CONTENTS_PRE_SKIP = "^(이 (법|영|규칙|규정|예규|지시|조례|명령|훈령|고시|공고|지침)(은|는))"
		AD_VALID_DATE_CONTENTS_CONNECT = "(효력을 가(지고|지며|진다))"

		' An end date such as "2015년 12월 31일까지" or, without the year, "12월 31일까지".
		AD_VALID_DATE_CONTENTS_DATE_FIX = "(\d{4,4}(년|年)\s*)?\d{1,2}(월|月)\s*\d{1,2}(일|日)까지"

		' A duration counted from enforcement or promulgation, e.g. "시행일부터 3년간" or "공포 후 6개월까지".
		AD_VALID_DATE_CONTENTS_DATE_DEGREE = "(시행|공포)(일로부터|일\s*부터|\s*후) ((\d{1,}년\s*)?(\d{1,}(개)?월\s*)?(\d{1,}일)?)(간|까지|이 되는 날까지)"

		AD_VALID_DATE_CONTENTS_TAIL_TYPE_1 = "개정규정 중 \w+?에 관한 부분은"

		' A heading line such as "[시행2015.1.1.]"; (\S)* allows no spaces inside, so "[시행 2015. 1.
		' 1.]" does not match.
		BODY_HEAD_TEXT_PATTERN = "^\[시행(\S)*\]$"

		' One date with an optional leading comma, spaces and quote mark, a four- or two-digit
		' year, month and day, and an optional trailing separator; "2012. 3. 1." and "’12.3.1"
		' both match.
		REVISION_HISTORY_DATE_PATTERN = "[,]?[\s]*[‘|'|’]?([1|2][9|0][0-9][0-9]|[0-9][0-9])[\s]*[.|·|ㆍ|-|/|.][\s]*([0][1-9]|[1|2][0-9]|[1-9])[\s]*[.|·|ㆍ|-|/|.][\s]*([0][1-9]|[1|2][0-9]|3[0-1]|[1-9])[.|·|ㆍ|-|/|.]?"

		' A bracketed history note whose optional keyword is followed directly by optional dates,
		' bare or inside <>, e.g. "[개정 2012.3.1.]" or "<신설 2012. 3. 1.>".
		REVISION_HISTORY_FULL_PATTERN = "" & PTTN_BRC_TYPE3_OPEN & "[\s]*(시행일( )?:|전문개정 |全文改正|일부개정|본조신설|本條新設|제목변경|제목개정|개정|신설|改正|新設|종전 제[\S]*[은|는] [\S]*[으로|로] 이동[\s]*|제[\S]*에서 이동|제[\S]*에서 이동[\s]*,[\s]*종전 제[\S]*[은|는] [\S]*[으로|로] 이동?|[조|항|호|목] 이동)?[\s]*(<[\s]*(" & REVISION_HISTORY_DATE_PATTERN & ")*[\s]*\>|(" & REVISION_HISTORY_DATE_PATTERN & ")*)" & PTTN_BRC_TYPE3_CLOSE & ""
		' Same shape, but the keyword is required and (.)* lets other words, such as a law number,
		' sit between it and the date.
		REVISION_HISTORY_ANY_PATTERN = "" & PTTN_BRC_TYPE3_OPEN & "[\s]*(시행일( )?:|전문개정 |全文改正|일부개정|본조신설|本條新設|제목변경|제목개정|개정|신설|改正|新設|종전 제[\S]*[은|는] [\S]*[으로|로] 이동[\s]*|제[\S]*에서 이동|제[\S]*에서 이동[\s]*,[\s]*종전 제[\S]*[은|는] [\S]*[으로|로] 이동?|[조|항|호|목] 이동)[\s]*(.)*[\s]*(<[\s]*(" & REVISION_HISTORY_DATE_PATTERN & ")*[\s]*\>|(" & REVISION_HISTORY_DATE_PATTERN & ")*)" & PTTN_BRC_TYPE3_CLOSE & ""

		' Keyword alternatives for revision notes; the (본)?(조|항|...) *(신설|개정) branch covers forms
		' such as "본조신설" and "단서 개정".
		REVISION_HISTORY_COMMAND_PATTERN = "(단서 *신설|일부|시행일|일부개정|제목|개정|신설|신규|(본)?(조|항|호|목|본문(의|에) 후단|단서(의|에) 후단|전단|본문|후단|단서) *(신설|개정)|삭제|端緖新設|改正|新設|削除)"
		' Deletion notes in either order: "<삭제 2012.3.1.>" with the date inside the bracket, or
		' "삭제 <2012.3.1.>" with it after.
		REVISION_HISTORY_CONTENTS_DELETE = New String() {"[<|\(][삭|削](\s)*[제|除](\s)*[^>|^\)]*[>|\)]", "[삭|削](\s)*[제|除] *[<|\(][^>|^\)]*[>|\)]"}
		' Opening tags match up to the first ">", attributes included, in all-lower or all-upper
		' case only; the last entry matches an HTML comment up to its first ">".
		HTML_TAG_CONTENTS_LIST = New String() {"<(IMG) *[^>]*>", "</(IMG)>", "<(p|P) *[^>]*>", "</(p|P)>", "<(html|HTML) *[^>]*>", "</(html|HTML)>", "<(font|FONT) *[^>]*>", "</(font|FONT)>", "<(meta|META) *[^>]*>", "</(meta|META)>", "<(style|STYLE) *[^>]*>", "</(style|STYLE)>", "<(script|SCRIPT) *[^>]*>", "</(script|SCRIPT)>", "<(div|DIV) *[^>]*>", "</(div|DIV)>", "<(span|SPAN) *[^>]*>", "</(span|SPAN)>", "<(ul|UL) *[^>]*>", "</(ul|UL)>", "<(li|LI) *[^>]*>", "</(li|LI)>", "<(a|A) *[^>]*>", "</(a|A)>", "<(br|BR) *[^>]*>", "</(br|BR)>", "<!-- *[^>]*>"}
		' History-note shapes: an omission marker such as "<%생략:별표1%>", moved-from notes,
		' keyword-and-date notes, bare trailing dates in (), <> or 〈〉, and finally
		' REVISION_HISTORY_FULL_PATTERN, which therefore must be assigned before this array. Most
		' entries end with $, so they match a note only at the end of the text.
		REVISION_HISTORY_CONTENTS_OPTION = New String() _
																				{"<%생략:(" & PTTN_CTXT_ATTACH_TYPE & ")\d{1,}(의\d{1,})?%>", _
																				PTTN_BRC_TYPE3_OPEN & "종전(의)? 제[\S]*에서 이동(\s)*(\<)?" & REVISION_HISTORY_DATE_PATTERN & "(\>)?" & PTTN_BRC_TYPE3_CLOSE, _
																				PTTN_BRC_TYPE3_OPEN & "(" & REVISION_HISTORY_COMMAND_PATTERN & " " & REVISION_HISTORY_DATE_PATTERN & "(,(\s)?)?)+" & PTTN_BRC_TYPE3_CLOSE & "$", _
																				PTTN_BRC_TYPE3_OPEN & "" & REVISION_HISTORY_COMMAND_PATTERN & "[0-9|.|,| ]+" & "" & PTTN_BRC_TYPE3_CLOSE & "$", _
																				PTTN_BRC_TYPE3_OPEN & "(개정|본조 *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|삭제|改正|新設|削除)[0-9|.| ]*" & PTTN_BRC_TYPE3_CLOSE & "$", _
																				PTTN_BRC_TYPE3_OPEN & "((본조|각 *호) *전[문|부] *개정|본조 *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|전[문|부] *신설|改正|新設|削除)[0-9|.|,| ]+" & PTTN_BRC_TYPE1_CLOSE & "$", _
																				PTTN_BRC_TYPE1_OPEN & "(후단 *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|전[문|부] *신설|改正|新設)[0-9|.| ]*" & PTTN_BRC_TYPE1_CLOSE & "$", _
																				PTTN_BRC_TYPE1_OPEN & "([조|항|호|목|세호|세목] *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|전[문|부] *신설|改正|新設|削除)[0-9|.|,| ]+" & PTTN_BRC_TYPE1_CLOSE & "$", _
																				PTTN_BRC_TYPE1_OPEN & "(본조 *전[문|부] *개정|본조 *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|전[문|부] *신설|改正|新設|削除)[0-9|.|,| ]+\］$", _
																				PTTN_BRC_TYPE1_OPEN & "(본조 *전[문|부] *개정|본조 *신설|신설|본항 *개정|본조 *개정|전[문|부] *개정|전[문|부] *개정|전[문|부] *신설|改正|新設|削除)[0-9|.|,| ]+" & PTTN_BRC_TYPE1_CLOSE & "(.)*$", _
																				PTTN_BRC_TYPE1_OPEN & "본조 *신설 *[^(" & PTTN_BRC_TYPE1_CLOSE_STRIP & ")]*" & PTTN_BRC_TYPE1_CLOSE & " *" & PTTN_BRC_TYPE1_OPEN & "종전의 *[^(" & PTTN_BRC_TYPE1_CLOSE_STRIP & ")]*" & PTTN_BRC_TYPE1_CLOSE & "$", _
																				PTTN_BRC_TYPE1_OPEN & "제목 *개정([^\)])+" & PTTN_BRC_TYPE1_CLOSE & "$", _
																				"\([0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}\)$", _
																				"<[0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}>$", _
																				"〈[0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}〉$", _
																				"\([0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}(\.)*([^\)])*\)$", _
																				"<[0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}(\.)*([^>])*>$", _
																				"〈[0-9]{4}\.[0-9]{1,2}\.[0-9]{1,2}(\.)*([^〉])*〉$", _
																				"\([0-9]{4}\.[ |0-9]{1,2}\.[ |0-9]{1,2}(\.)*([^\)])*\)$", _
																				"<[0-9]{4}\.[ |0-9]{1,2}\.[ |0-9]{1,2}(\.)*([^>])*>$", _
																				"<( )*[0-9]{4}( )*[.|\.]( )*[ |0-9]{1,2}( )*[.|\.]( )*[ |0-9]{1,2}( )*[.|\.]*( )*([^>])*>$", _
																				"〈[0-9]{4}\.[ |0-9]{1,2}\.[ |0-9]{1,2}(\.)*([^〉])*〉$", _
																				"<( )*개정(( )*([0-9]{4}[ㆍ|\.][ |0-9]{1,2}[ㆍ|\.][ |0-9]{1,2}([,|\.| ])*))*([^>])*>", _
																				"<제[\s]?[\d{1,}]*[\s]?호,[^>]*>", _
																				"<\d{1,}. \d{1,}. *[^>]*>", _
																				REVISION_HISTORY_FULL_PATTERN}
		' Joins three members of DOC_COMMAND_PRESERVED_TEXT, from the imported
		' RevisionCompareDefine, into one grouped alternation.
		PG_EFYD_CNTS_SPLIT_PTTN = "(" & DOC_COMMAND_PRESERVED_TEXT.EndOf & "|" & DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1 & "|" & DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2 & ")"
		' Lead phrase of a period counted from promulgation or issuance, e.g. "공포 후 " or "공포한 날로부터
		' "; the next pattern appends optional year, month and day counts, so "공포 후 6개월" matches
		' it.
		PG_EFYD_DESC_PTTN_ANCVAL = "(공포|발령)(\s?후|한 날로\s?부터|일로\s?부터)\s?"
		PG_EFYD_DESC_PTTN_ANC2 = "(" & PG_EFYD_DESC_PTTN_ANCVAL & "\s*(\d{1,}년)?(\s*\d{1,}(개)?월)?(\s*\d{1,}일)?)"
		' Plain "공포한 날" or "발령한 날", with no count after it.
		PG_EFYD_DESC_PTTN_ANC = "(공포|발령)한 날"
		' A calendar date with or without the year, e.g. "2015년 1월 1일" or "3월 1일".
		PG_EFYD_DESC_PTTN_SP = "(\d{4}년( )*\d{1,2}월( )*\d{1,2}일|\d{1,2}월( )*\d{1,2}일)"
	End Sub
End Class
