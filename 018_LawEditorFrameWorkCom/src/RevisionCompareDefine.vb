''' <summary>
''' Groups the fixed Korean strings used to compare law texts and to compose revision sentences.
''' Each set is a nested class of Shared ReadOnly fields, and a two-column particle table sits at
''' the end. There are no methods and no mutable state; each nested class sets its values once, when
''' it is first touched. Some strings carry literal placeholder tokens (%1, ${}) or begin with a
''' character built by Chr, so anything matching or filling them must use the text exactly as
''' written.
''' </summary>
Public Class RevisionCompareDefine

#Region "[문서 비교 변환 Preserve]"

    ''' <summary>
    ''' Creation and Deletion keep two spaces between their syllables inside angle brackets, and
    ''' Ellipses does the same inside parentheses, so an exact-match test must use that spacing.
    ''' </summary>
    Public Class DOC_COMPARE_PRESERVED_TEXT
        ''' <summary>
        ''' Null is an empty string, not Nothing.
        ''' </summary>
        Public Shared ReadOnly Null As String = ""
        Public Shared ReadOnly Creation As String = "<신  설>"
        Public Shared ReadOnly Deletion As String = "<삭  제>"
        Public Shared ReadOnly Ellipses As String = "(생  략)"
        Public Shared ReadOnly Equal As String = "(현행과 같음)"    '조문 비교 흐름도대로 변환
        ''' <summary>
        ''' The %1 is a literal token in the text; nothing in this class replaces it.
        ''' </summary>
        Public Shared ReadOnly MovementPreview As String = "(현행 %1 같음)" '조문 비교 흐름도대로 변환
        ''' <summary>
        ''' Equal and MovementPreview both end with this text, so one EndsWith test against
        ''' EqualType matches either of them.
        ''' </summary>
        Public Shared ReadOnly EqualType As String = "같음)"    '이동 필드 속성을 PMS 전체 조문 비교 대문-소문 이동과 비교하여 내용부분에 현행과 같음 삽입을 위함.
    End Class

#End Region

#Region "[개정유형 정의]"
    Public Class DOC_COMMAND_REV_TYPE
        Public Shared ReadOnly PartRev As String = "일부개정"
        Public Shared ReadOnly AllRev As String = "전부개정"
        Public Shared ReadOnly Repealed As String = "폐지"
        Public Shared ReadOnly Create As String = "신설"
    End Class

    ''' <summary>
    ''' Field names repeat those of DOC_COMMAND_REV_TYPE (PartRev, AllRev, Repealed, Create), so a
    ''' revision type can be paired with its sentence ending by name; CsdRev has no counterpart
    ''' there.
    ''' </summary>
    Public Class DOC_COMMAND_TAIL_DESC
        Public Shared ReadOnly PartRev As String = "일부를 다음과 같이 개정한다."
        Public Shared ReadOnly AllRev As String = "전부를 다음과 같이 개정한다."
        Public Shared ReadOnly Repealed As String = "폐지한다."
        Public Shared ReadOnly Create As String = "신설한다."
        Public Shared ReadOnly CsdRev As String = "중 다음과 같이 개정한다."
    End Class
#End Region

#Region "[문서 및 개정문 변환 Preserved]"

    ''' <summary>
    ''' Sentence fragments for building revision text: connectors, position words, part names and
    ''' particle endings.
    ''' </summary>
    Public Class DOC_COMMAND_PRESERVED_TEXT
        Public Shared ReadOnly EndOf As String = "한다."
        Public Shared ReadOnly ConnectWith_1 As String = "하며,"
        Public Shared ReadOnly ConnectWith_2 As String = "하고,"
        Public Shared ReadOnly ConnectWith_3 As String = "하여"
        ''' <summary>
        ''' These fields, and the ConnectFromJosa/ConnectToJosa fields below, begin with
        ''' Chr(-24143), the closing member of the Chr(-24144)/Chr(-24143) pair in SymbolDefined's
        ''' bracket tables, so each attaches a particle after that closing bracket. Chr with a
        ''' negative argument is resolved through the current ANSI code page, unlike ChrW.
        ''' </summary>
        Public Shared ReadOnly ConnectWith_part1 As String = Chr(-24143) & "으로,"
        Public Shared ReadOnly ConnectWith_part2 As String = Chr(-24143) & "로,"
        Public Shared ReadOnly ConnectFrom As String = "부터"
        Public Shared ReadOnly ConnectUntil As String = "까지"
        Public Shared ReadOnly ConnectLastAnd As String = "및"
        Public Shared ReadOnly ConnectMidAnd As String = ","

        Public Shared ReadOnly TitleTail As String = "의 제목"
        Public Shared ReadOnly TitleTail2 As String = "제목을"
        Public Shared ReadOnly Title As String = "제명"
        Public Shared ReadOnly Jeonmun As String = "전문"
        Public Shared ReadOnly PrePosition As String = "앞에"
        Public Shared ReadOnly NextPosition As String = "다음에"

        Public Shared ReadOnly PrePositionEx As String = "앞의"
        Public Shared ReadOnly NextPositionEx As String = "다음의"

        Public Shared ReadOnly AsBelow As String = "다음과 같이"
        Public Shared ReadOnly AsBelowAttached As String = "별지와 같이"
        Public Shared ReadOnly SameAs As String = "같은"

        Public Shared ReadOnly InsertConnect As String = "에"
        Public Shared ReadOnly InnerSelect As String = "중"
        Public Shared ReadOnly EachSelect As String = "각각"

        Public Shared ReadOnly Deletion As String = "삭제"
        Public Shared ReadOnly Creation As String = "신설"
        Public Shared ReadOnly Insertion As String = "삽입"
        Public Shared ReadOnly Movement As String = "삽입"
        Public Shared ReadOnly AllRev As String = "전부개정"

        ''' <summary>
        ''' PartAll is empty, so appending it adds no part label.
        ''' </summary>
        Public Shared ReadOnly PartAll As String = ""
        Public Shared ReadOnly PartCell As String = "셀"
        Public Shared ReadOnly PartRow As String = "줄"
        Public Shared ReadOnly PartTable As String = "표"
        Public Shared ReadOnly PartImage As String = "그림"
        Public Shared ReadOnly PartCalc As String = "계산식"

        ''' <summary>
        ''' The ${} in PartIndexEtc and PartIndex is a literal token; nothing here fills it.
        ''' </summary>
        Public Shared ReadOnly PartIndexEtc As String = "각 ${} 외의 부분"
        Public Shared ReadOnly PartIndexEtcUnit As String = "외의 부분"
        Public Shared ReadOnly PartIndex As String = "각 ${}"
        Public Shared ReadOnly PartTitleEtc As String = "제목 외의 부분"
        Public Shared ReadOnly PartIndexUnit As String = "부분"

        Public Shared ReadOnly PartMain As String = "본문"
        Public Shared ReadOnly PartPre As String = "전단"
        Public Shared ReadOnly PartSub As String = "단서"
        Public Shared ReadOnly PartPost As String = "후단"

        Public Shared ReadOnly PartMainPost As String = "본문의 후단"
        Public Shared ReadOnly PartSubPost As String = "단서의 후단"

        ''' <summary>
        ''' These differ from PartMainPost and PartSubPost only in the particle after the first
        ''' word, 에 instead of 의.
        ''' </summary>
        Public Shared ReadOnly PartMainPostNew As String = "본문에 후단"
        Public Shared ReadOnly PartSubPostNew As String = "단서에 후단"

        Public Shared ReadOnly PartMainSub As String = "본문 및 단서"
        Public Shared ReadOnly PartPrePost As String = "전단 및 후단"
        Public Shared ReadOnly PartTitle As String = "제목"

        Public Shared ReadOnly PartIndexNo As String = "번호"
        Public Shared ReadOnly PartIndexNoAndTitle As String = "번호 및 제목"
        ''' <summary>
        ''' PartPreSentense holds the same text as Jeonmun.
        ''' </summary>
        Public Shared ReadOnly PartPreSentense As String = "전문"

        ''' <summary>
        ''' The Josa1 forms end in 을 and 으로, and the Josa2 forms end in 를 and 로. This is the same
        ''' split as column 1 versus column 0 of APPEND_JOSA_TRANS_PAIR.
        ''' </summary>
        Public Shared ReadOnly ConnectFromJosa1 As String = Chr(-24143) & "을"
        Public Shared ReadOnly ConnectFromJosa2 As String = Chr(-24143) & "를"
        Public Shared ReadOnly ConnectToJosa1 As String = Chr(-24143) & "으로"
        Public Shared ReadOnly ConnectToJosa2 As String = Chr(-24143) & "로"
    End Class

#End Region

#Region "[조문비교 흐름도의 공백]"
    ''' <summary>
    ''' Widths are three spaces for Seho, Semok and Mok, two for Ho and Hang, and none for Jo.
    ''' </summary>
    Public Class INDEX_HEAD_BLANK
        Public Shared ReadOnly Seho As String = "   "
        Public Shared ReadOnly Semok As String = "   "
        Public Shared ReadOnly Mok As String = "   "
        Public Shared ReadOnly Ho As String = "  "
        Public Shared ReadOnly Hang As String = "  "
        Public Shared ReadOnly Jo As String = ""
    End Class
#End Region

    ''' <summary>
    ''' Seven rows by two columns, read as (i, 0) and (i, 1); for example, (4, 0) is "로" and (4, 1)
    ''' is "으로". Row 4's "로" is a prefix of rows 5 and 6 ("로부터", "로서"), so a prefix test on row 4
    ''' alone also hits those rows.
    ''' </summary>
    Public Shared ReadOnly APPEND_JOSA_TRANS_PAIR(,) As String = {
                                                               {"를", "을"}, _
                                                               {"가", "이"}, _
                                                               {"는", "은"}, _
                                                               {"와", "과"}, _
                                                               {"로", "으로"}, _
                                                               {"로부터", "으로부터"}, _
                                                               {"로서", "으로서"} _
                                                                }

End Class
