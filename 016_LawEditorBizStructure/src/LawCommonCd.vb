Option Explicit On



''' <summary>
''' Shared enumerations. Every member has an explicit value, so an unset variable of any of these
''' types holds 0.
''' </summary>
Public Class LawCommonCd


#Region "Enum"


    ''' <summary>
    ''' 문활성화 컨텍스트의 유형
    ''' </summary>
    Public Enum ContextType

        IndexCode = 0        ' 조문색인 코드
        UnformalIndexCode = 1        ' 비정형 색인코드
        NoSymbolCode = 2        ' 표시없는색인코드
        ImageCode = 3        ' 그림코드
        FormulaCode = 4        ' 수식코드
        TableCode = 5        ' 표코드
        CellCode = 6        ' 셀코드
        ''' <summary>
        ''' Null is the member with value 7, not the default; an unset ContextType is IndexCode (0).
        ''' </summary>
        Null = 7
        ' The 부칙 and the 별표/서식 are parts of the document, not kinds of text: no part has these.
        [Addenda]
        [Attach]
        ' The part 015 FMDiffProcess.renewLaw keeps out of a 서식's tree, read there only: no part is given it, so each line of a 서식 joins the tree.
        [TYPE_NOTE]
        ' 015 HierarchicalTreeConnector's ZES1/ZES2, read there only (findCreation, findDeletion): no parse gives a part these, so an unlinked line of text is no ZES part.
        [TYPE_CTXT_ZES1]
        [TYPE_CTXT_ZES2]
        ' Names the other parts use for the kinds above.
        [CTXT] = NoSymbolCode
        [CONTXT] = NoSymbolCode
        [Normal] = NoSymbolCode
        [일반] = NoSymbolCode
        [문단] = NoSymbolCode
        [Body_targetSentence] = NoSymbolCode
        [ALIN] = NoSymbolCode
        [CHANGED] = NoSymbolCode
        [JOMUN] = IndexCode
        [Jo] = IndexCode
        [STR_CHAPTER] = IndexCode
        [STR_SUBTITLE] = IndexCode
        [TABLE] = TableCode
        [TABLE_CTXT] = TableCode
        [TABLE_TYPE] = TableCode
        [CONTEXT_TB] = TableCode
        [表] = TableCode
        [TABLE_SEGEE] = TableCode
        [別表] = TableCode
        ' 015 EmpCompareDescriptor's level whose children (a row's first cell each) are the rows of a 신ㆍ구정원대비표.
        [TYPE_MOK] = TableCode
        [TABLE_CELL_TYPE] = CellCode
        [TB_CELL] = CellCode
        [TYPE_CELL] = CellCode
        [TYPE_TABLE_CELL] = CellCode
        [TblCell] = CellCode
        [tableCell] = CellCode
        [CONTEXT_CELL] = CellCode
        ' 015 HierarchicalTreeConnector's table cell (it makes a LawTbCell for one and asks isBlankCell of it).
        [TYPE_CTXT_TABL] = CellCode
        [TYPE_CTXT_SYSJ] = FormulaCode
        [ARTICLE] = IndexCode
        [JO_CTXT] = IndexCode
        [HANG] = IndexCode
        [HANG_CTXT] = IndexCode
        [PARAGRAPH] = IndexCode
        [Item] = IndexCode
        [Subitem1] = IndexCode
        [CHAPTER_CTXT] = IndexCode
        [CONTEXT_INDX] = IndexCode
        [INDEX_GROUP] = IndexCode
        [indx] = IndexCode
        [LawPart] = IndexCode
        [Joubun] = IndexCode
        [TYPE_SYMB] = IndexCode
        [JO_GYE] = IndexCode
        [첫항] = IndexCode
        [BAN_PARAGRAPH_CTXT] = IndexCode
        [附則] = IndexCode
        [SUPPLY] = IndexCode
        [BODY] = IndexCode
        [TYPE_CTXT_BODY] = IndexCode
        [NORMAL_ELEMENT] = NoSymbolCode
        [OPTEXT_ELEMENT] = UnformalIndexCode
        [conti] = NoSymbolCode
        [nosy] = NoSymbolCode
        [NO_SYMB_RUL] = NoSymbolCode
        [WORD] = NoSymbolCode
        [FREE_CONTENT] = NoSymbolCode
        [TYPE_CONM] = NoSymbolCode
        [AdNote] = NoSymbolCode
        [title] = IndexCode
        ' The heading FMDiffProcess.renewLaw makes a 서식's root (별지 제1호서식), an indexed part as a 별표's title, so the sentence names it.
        [TYPE_NULL] = IndexCode
        [TITLE_STYLE] = NoSymbolCode
        [notTitle] = NoSymbolCode
        [本則] = IndexCode
        [전문] = NoSymbolCode
        [DOC] = NoSymbolCode
        [DOC_NAME] = NoSymbolCode
        [KEY_INFO] = NoSymbolCode
        [SAMPLE_TEXT_TYPE] = NoSymbolCode
        [TYPE_CTXT_KGKI] = NoSymbolCode
        [TYPE_CTXT_ZENH] = NoSymbolCode
        [付録] = NoSymbolCode
        [別記] = NoSymbolCode
        [様式] = NoSymbolCode
        [GOVR] = NoSymbolCode
        [ITAKU_TYPE] = NoSymbolCode
        [KAETARGET] = NoSymbolCode
        [SOJAE] = NoSymbolCode
        [CONTEXT_AREA] = NoSymbolCode
        [TOP] = Null
        [Base] = Null

    End Enum


    ''' <summary>
    ''' 표시없는 색인 존재 유형
    ''' </summary>
    Public Enum NoSymbolType
        Contents = 0                '내용
        TitleCode = 1               '제목
        SubTitleCode = 2            '부제목
        FullCode = 3                '전체
        BiGoCode = 4                '비고
        UnitCode = 5                '단위
        ' Kinds the other parts read or set that have no counterpart above: each its own value.
        [類型なし]
        [Cancel_Sign]
        [Cancel_Text]
        [TYPE_NO_SYMBOL_SPACE]
        [TYPE_CONT]
        [TABLE_NOSYMBOL_NULL]
        [OPTEXT_SENT]
        [NORMAL_SENT]
        [conti]
        [WORD]
        [TYPE_NO_SYMBOL_NONE]
        [SpecialChars]
        [None_symbol]
        [NOT_SAVE]
        [MIJUNG]
        [HaveIndex]
        [BU_CHK]
        [BODY]
        [pplm]
        ' Names for the kinds above.
        [NoSymbol] = Contents
        [TITLE] = TitleCode
        [SUBTITLE] = SubTitleCode

    End Enum

    Public Enum AdType
        NoAd = 0            '부칙조문없음
        ExeDt = 1           '시행일
        ExamCase = 2        '경과조치
        SpecialCase = 3     '특례
        Interim = 4         '잠정
        ExpiryDate = 5      '유효시한
        TabeobDel = 6       '타 법령 개정
        TabeobRev = 7       '타 법령 폐지
        TabeobRelation = 8  '타 법령과의 관계
    End Enum

    Public Enum SaveImageType
        Url
        Binary
        LocalUrl
    End Enum

    Public Enum ProcessType As Integer
        RevisionJoMun = 0
        RevisionContent = 1
        DiffTable = 2
    End Enum

    Public Enum FormulaType
        Str = 0
        Int = 1
        GroupValue = 2
    End Enum

#End Region

End Class
