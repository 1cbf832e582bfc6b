' Classifies lines of Korean law text by their leading numbering marks, and converts between
' LawPartType values and their Korean labels, indentation strings and child levels. Symbol
' recognition reads the ordered lists and regex tables in PatternDefined. A mark's 1-based
' position in a list is its item number. INDEX_SYMBOL_PATTERNS_DESC is scanned in order, with
' INDEX_TEXT_PATTERNS_TYPE as its index-aligned result table, so reordering either table changes
' results. HEAD_ITEM_TYPE is the raw pattern classifier, ITEM_LIST_TYPE adds checks that reject
' running sentences, and HEAD_ITEM_CONT combines both before handing number extraction to ITEM_NO.
' Unmatched text falls back to PARSE_UNFORML_ITEM, and the members here are Shared and keep no
' state between calls.
Imports LawEditor.FrameWork.Com

Partial Public Class IndexParser

    ''' <summary>
    ''' 항 Symbol No를 반환한다.
    ''' </summary>
    Public Shared Function HANG_NO(ByVal innn_desc As String) As Integer
        ' Finds the 항 number in two ways. The first run of digits anywhere in the text wins, so
        ' "제12항" gives 12. Otherwise the first character is looked up in INDEX_GIHO_LIST_HANG and
        ' its 1-based position is returned. A result of 0 means neither way matched.
        Dim m As System.Text.RegularExpressions.Match
        Dim rsp_no As Integer = 0

        m = Nothing

        ' Spaces are removed everywhere, not only at the ends, so the character compared later is
        ' the first non-space character of the original text.
        innn_desc = innn_desc.Trim().Replace(" ", "")

        ' Regex.Match never returns Nothing; with no digits it returns an unsuccessful match whose
        ' Value is empty, which IsNumeric rejects, sending control on to the symbol lookup.
        m = System.Text.RegularExpressions.Regex.Match(innn_desc, "\d{1,}")

        ' The body runs at most once; the While serves only as a block that Exit While can leave
        ' as soon as one lookup succeeds.
        While Not m Is Nothing
            ' 아라비아숫자 항번호
            If IsNumeric(m.Value) Then
                rsp_no = UtilString.toInt(m.Value)
                Exit While
            End If

            ' 항 심볼 Parsing
            For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length - 1
                ' The text must not be empty after space removal, because Substring(0, 1) on an
                ' empty string raises an exception. Only one character is compared, so a list
                ' entry longer than one character cannot match here.
                If innn_desc.Trim().Substring(0, 1) = PatternDefined.INDEX_GIHO_LIST_HANG(i) Then
                    ' Example: a first character equal to the third list entry yields 3.
                    rsp_no = i + 1
                    Exit While
                End If
            Next

            Exit While
        End While

        Return rsp_no
    End Function


    ''' <summary>
    ''' Mok Symbol No를 반환한다.
    ''' </summary>
    Public Shared Function MOK_NO(ByVal innn_desc As String) As Integer
        ' Returns the 1-based position of the first INDEX_GIHO_LIST_MOK entry that the text starts
        ' with, either bare or preceded by "(", and 0 when none does. Because this is a prefix
        ' test, trailing text such as "." or ")" is ignored, and when one entry is a prefix of a
        ' later one the earlier entry wins.
        Dim rsp_no As Integer = 0

        innn_desc = innn_desc.Trim().Replace(" ", "")

        For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_MOK.Length - 1
            Dim tmp_mok_no As String = PatternDefined.INDEX_GIHO_LIST_MOK(i)
            Dim tmp_mok_no_full As String = "(" + tmp_mok_no

            ' Example: if the second list entry is X, both "X." and "(X)" start with a tested form
            ' and give 2.
            If innn_desc.Trim.StartsWith(tmp_mok_no) OrElse _
                 innn_desc.Trim.StartsWith(tmp_mok_no_full) Then
                rsp_no = i + 1
                Exit For
            End If
        Next

        Return rsp_no
    End Function


    ''' <summary>
    ''' Item의 Text(innn_desc) 속성의 Mok pattern을 가지고 있는지를 점검한다.(목패턴 해당여부 확인처리용도)
    ''' innn_desc 내용 표현시 공백제거처리를 한다.
    ''' Valid: "가."
    ''' </summary>
    Public Shared Function IS_MOK_ITEM(ByVal innn_desc As String) As Boolean
        ' Unlike MOK_NO, this needs an exact match of the whole space-free text against four forms
        ' of a list entry X: X, X), (X and (X). One trailing "목" is dropped first, so "(X)목"
        ' passes while "X. text" fails.
        Dim rsp_bool As Boolean = False

        rsp_bool = False

        innn_desc = innn_desc.Trim().Replace(" ", "")

        If innn_desc.EndsWith("목") Then
            innn_desc = innn_desc.Substring(0, innn_desc.Length - 1)
        End If
        ' 목 심볼 Parsing
        For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_MOK.Length - 1
            Dim tmp_mok As String = PatternDefined.INDEX_GIHO_LIST_MOK(i)
            Dim tmp_mok_full1 As String = tmp_mok + ")"
            Dim tmp_mok_full2 As String = "(" + tmp_mok
            Dim tmp_mok_full3 As String = "(" + tmp_mok + ")"
            ' The flag is raised before each comparison and lowered at the end of the iteration,
            ' so it is True after the loop only when an Exit For left it raised; an empty list
            ' leaves it False.
            rsp_bool = True

            If innn_desc.Trim.Equals(tmp_mok) Or _
                 innn_desc.Trim.Equals(tmp_mok_full1) Then
                Exit For
            End If
            If innn_desc.Trim.Equals(tmp_mok_full2) Or _
                innn_desc.Trim.Equals(tmp_mok_full3) Then
                Exit For
            End If
            rsp_bool = False
        Next i

        Return rsp_bool
    End Function

    ''' <summary>
    ''' 입력된 패턴의 값이 항의 패턴을 충족하는지 점검한다.
    ''' </summary>
    Public Shared Function IS_HANG_ITEM(ByVal innn_desc As String) As Boolean
        ' True only when the space-free text equals one whole INDEX_GIHO_LIST_HANG entry; unlike
        ' HANG_NO, digits and trailing text are not accepted.
        Dim rsp_bool As Boolean = False

        rsp_bool = False

        innn_desc = innn_desc.Trim().Replace(" ", "")


        ' 항 심볼 Parsing
        For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length() - 1

            If innn_desc.Trim.Equals(PatternDefined.INDEX_GIHO_LIST_HANG(i)) Then
                rsp_bool = True
                Exit For
            End If
        Next i

        Return rsp_bool
    End Function

    ''' <summary>
    ''' Spaces and every parenthesis are removed before the numeric test, so "(3)", "3)" and "3" all
    ''' count as 호 marks; anything VB IsNumeric accepts passes, not only plain digit runs.
    ''' </summary>
    Public Shared Function IS_HO_ITEM(ByVal innn_desc As String) As Boolean
        Dim rsp_bool As Boolean = False

        rsp_bool = False

        innn_desc = innn_desc.Trim().Replace(" ", "").Replace("(", "").Replace(")", "")


        ' 호 심볼 Parsing
        If IsNumeric(innn_desc) Then
            rsp_bool = True
        End If
        Return rsp_bool
    End Function


    ''' <summary>
    ''' ITEM Type에 대한 Korean Text 명을 제공한다.
    ''' </summary>
    Public Shared Function ITEM_TYPE_NAME(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType) As String
        ' Maps a LawPartType to the Korean label used in document text; types not listed, 0
        ' included, give an empty string. ITEM_ABBR_TYPE performs the reverse mapping.
        Dim rsp_name As String = ""

        rsp_name = ""

        Select Case innn_item_type
            Case LawPartType.PY      ' Item Type에 대한 Korean Document상에서 사용되는 속성명
                rsp_name = "편"
            Case LawPartType.JA
                rsp_name = "장"
            Case LawPartType.JE
                rsp_name = "절"
            Case LawPartType.GW
                rsp_name = "관"
            Case LawPartType.JO
                rsp_name = "조"
            Case LawPartType.HA
                rsp_name = "항"
            Case LawPartType.HO
                rsp_name = "호"
            Case LawPartType.MO
                rsp_name = "목"
            Case LawPartType.SHO
                rsp_name = "세호"
            Case LawPartType.SMO
                rsp_name = "세목"
            Case LawPartType.SSHO
                rsp_name = "세세호"
            Case LawPartType.SSMO
                rsp_name = "세세목"
            Case LawPartType.NAME_AD
                rsp_name = "부칙"
            Case LawPartType.NAME_AT
                rsp_name = "표"
            Case LawPartType.NAME_FM
                rsp_name = "서식"
        End Select
        Return rsp_name
    End Function

    ''' <summary>
    ''' ITEM Type에 대한 원문서(Original Word Document) Text를 제공한다.
    ''' </summary>
    Public Shared Function ITEM_ORI_TEXT_TYPE(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType) As String
        ' Same mapping as ITEM_TYPE_NAME except that PY through JO return the Chinese-character
        ' forms written in the source Word document; 항 and the levels below it, plus 부칙, 표 and 서식,
        ' are identical in both.
        Dim rsp_name As String = ""

        rsp_name = ""

        Select Case innn_item_type
            Case LawPartType.PY      '  Original Word Document상에서 표기되는 예약어
                rsp_name = "編"
            Case LawPartType.JA
                rsp_name = "章"
            Case LawPartType.JE
                rsp_name = "節"
            Case LawPartType.GW
                rsp_name = "款"
            Case LawPartType.JO
                rsp_name = "條"
            Case LawPartType.HA
                rsp_name = "항"
            Case LawPartType.HO
                rsp_name = "호"
            Case LawPartType.MO
                rsp_name = "목"
            Case LawPartType.SHO
                rsp_name = "세호"
            Case LawPartType.SMO
                rsp_name = "세목"
            Case LawPartType.SSHO
                rsp_name = "세세호"
            Case LawPartType.SSMO
                rsp_name = "세세목"
            Case LawPartType.NAME_AD
                rsp_name = "부칙"
            Case LawPartType.NAME_AT
                rsp_name = "표"
            Case LawPartType.NAME_FM
                rsp_name = "서식"
        End Select
        Return rsp_name
    End Function
    ''' <summary>
    ''' 기본 예약적인 약어에 해당하는 조문의 Type LawPartType로 반환하다.
    ''' </summary>
    ''' <returns>해당하지 않는 ITEM Type인 경우 0을 제공한다.</returns>
    Public Shared Function ITEM_ABBR_TYPE(ByVal innn_abr_desc As String) As LawEditor.FrameWork.Com.LawPartType
        ' Reverse of ITEM_TYPE_NAME: exact label text gives its type, and "별표" is accepted as an
        ' extra alias for NAME_AT. Labels with surrounding spaces, and unknown text, give 0.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0

        rsp_type = 0

        ' Nothing is turned into the empty string so the Select Case has a string to compare; it
        ' then matches no case and 0 is returned.
        If innn_abr_desc Is Nothing Then
            innn_abr_desc = ""
        End If

        Select Case innn_abr_desc
            Case "편"
                rsp_type = LawPartType.PY
            Case "장"
                rsp_type = LawPartType.JA
            Case "절"
                rsp_type = LawPartType.JE
            Case "관"
                rsp_type = LawPartType.GW
            Case "조"
                rsp_type = LawPartType.JO
            Case "항"
                rsp_type = LawPartType.HA
            Case "호"
                rsp_type = LawPartType.HO
            Case "목"
                rsp_type = LawPartType.MO
            Case "세호"
                rsp_type = LawPartType.SHO
            Case "세목"
                rsp_type = LawPartType.SMO
            Case "세세호"
                rsp_type = LawPartType.SSHO
            Case "세세목"
                rsp_type = LawPartType.SSMO
            Case "부칙"
                rsp_type = LawPartType.NAME_AD
            Case "표", "별표"
                rsp_type = LawPartType.NAME_AT
            Case "서식"
                rsp_type = LawPartType.NAME_FM
        End Select

        Return rsp_type
    End Function

    ''' <summary>
    ''' Builds the wider indentation used for 항 and below. The base comes from ITEM_TYPE_INDT_TEXT,
    ''' called without an item number, so 항 always gets two spaces. One extra space is then added
    ''' per level below 항. Example: MO gives 4 + 2 = 6 spaces and SSMO gives 12 + 6 = 18, while
    ''' other types get the base string unchanged.
    ''' </summary>
    Public Shared Function ITEM_TYPE_INDT_ETC_TEXT(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType) As String
        Dim rsp_chk_name As String
        Dim rsp_indt_name As String = ""

        rsp_chk_name = ""

        rsp_chk_name = ITEM_TYPE_INDT_TEXT(innn_item_type)

        ' 단계별(Indentation) 예약적인 글자수만큼 별도로 리턴함.
        Select Case innn_item_type
            Case LawPartType.HA
                rsp_indt_name = rsp_chk_name
            Case LawPartType.HO
                rsp_indt_name = rsp_chk_name + " "
            Case LawPartType.MO
                rsp_indt_name = rsp_chk_name + "  "
            Case LawPartType.SHO
                rsp_indt_name = rsp_chk_name + "   "
            Case LawPartType.SMO
                rsp_indt_name = rsp_chk_name + "    "
            Case LawPartType.SSHO
                rsp_indt_name = rsp_chk_name + "     "
            Case LawPartType.SSMO
                rsp_indt_name = rsp_chk_name + "      "
            Case Else
                rsp_indt_name = rsp_chk_name
        End Select
        Return rsp_indt_name
    End Function


    ''' <summary>
    ''' ITEM Type별 Indentation 글자수만큼 공백을 리턴한다.
    ''' [호출관련: ITEM_TYPE_INDT_ETC_TEXT]
    ''' </summary>
    ''' <param name="opt_item_no">제 1항 항번호 처리에 대한 분기목적으로 사용됨.</param>
    Public Shared Function ITEM_TYPE_INDT_TEXT(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType,
                                               Optional ByVal opt_item_no As Integer = 0) As String
        ' Returns the leading spaces for a level. 편 to 관 grow from 2 to 5, and 조 has none. 호 to
        ' 세세목 grow by two per level, from 2 to 12. Types not listed return an empty string.
        Dim rsp_indt_name As String = ""

        Select Case innn_item_type
            Case LawPartType.PY
                rsp_indt_name = "  "   '편 indentation은 2Byte
            Case LawPartType.JA
                rsp_indt_name = "   "  '장 indentation은 3Byte
            Case LawPartType.JE
                rsp_indt_name = "    " '절 indentation은 4Byte
            Case LawPartType.GW
                rsp_indt_name = "     " '관 indentation은 5Byte
            Case LawPartType.JO
                rsp_indt_name = "" '조 indentation은 0Byte
            Case LawPartType.HA
                ' 항번호는 제 1항 처리문제로 분기처리가 필요함.
                If opt_item_no = 1 Then
                    rsp_indt_name = " "
                Else
                    rsp_indt_name = "  " '항 indentation은 2Byte
                End If
            Case LawPartType.HO
                rsp_indt_name = "  " '호 indentation은 2Byte
            Case LawPartType.MO
                rsp_indt_name = "    " '목 indentation은 4Byte
            Case LawPartType.SHO
                rsp_indt_name = "      " '세호 indentation은 6Byte
            Case LawPartType.SMO '세목 indentation은 8Byte
                rsp_indt_name = "        "
            Case LawPartType.SSHO '세세호 indentation은 10Byte
                rsp_indt_name = "          "
            Case LawPartType.SSMO '세세목 indentation은 12Byte
                rsp_indt_name = "            "
        End Select
        Return rsp_indt_name
    End Function

    ''' <summary>
    ''' ITEM Type에 대한 하위 ITEM 단계의 ITEM LawPartType 반환
    ''' </summary>
    Public Shared Function SUB_ITEM_TYPE(ByVal innn_item_type As LawEditor.FrameWork.Com.LawPartType) As LawEditor.FrameWork.Com.LawPartType
        ' Returns the next lower level in the chain 편, 장, 절, 관, 조, 항, 호, 목, 세호, 세목, 세세호, 세세목. The
        ' result starts as the input, so SSMO and every type outside the chain map to themselves,
        ' and a loop that descends with this function stops changing at those types.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = innn_item_type

        '단계(Indentation) ITEM Type 
        Select Case innn_item_type
            Case LawPartType.PY
                rsp_type = LawPartType.JA
            Case LawPartType.JA
                rsp_type = LawPartType.JE
            Case LawPartType.JE
                rsp_type = LawPartType.GW
            Case LawPartType.GW
                rsp_type = LawPartType.JO
            Case LawPartType.JO
                rsp_type = LawPartType.HA
            Case LawPartType.HA
                rsp_type = LawPartType.HO
            Case LawPartType.HO
                rsp_type = LawPartType.MO
            Case LawPartType.MO
                rsp_type = LawPartType.SHO
            Case LawPartType.SHO
                rsp_type = LawPartType.SMO
            Case LawPartType.SMO
                rsp_type = LawPartType.SSHO
            Case LawPartType.SSHO
                rsp_type = LawPartType.SSMO
        End Select
        Return rsp_type
    End Function
    ''' <summary>
    ''' 부칙 안에 존재하는 조문의 하위 Type을 반환한다.
    ''' </summary>
    ''' <param name="innn_law_item">주어진 조문 Item Type</param>
    Public Shared Function ITEM_TYPE_EXIST_SUBL(ByVal innn_law_item As LawPart) As LawEditor.FrameWork.Com.LawPartType
        ' Only the first child's m_indx_type is read, and later children are not checked. A
        ' missing item, a missing child list or an empty list all give 0.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0

        '부칙 하위에 존재하는 Item Type 
        If innn_law_item Is Nothing Then
            rsp_type = 0
            Return rsp_type
        End If
        If innn_law_item.m_child_list Is Nothing Then
            rsp_type = 0
            Return rsp_type
        End If
        If innn_law_item.m_child_list.Count = 0 Then
            rsp_type = 0
            Return rsp_type
        End If

        rsp_type = innn_law_item.m_child_list(0).m_indx_type

        Return rsp_type
    End Function

    ''' <summary>
    ''' 기호 설명(INDEX_SYMBOL_TYPE_DESC)에 해당하는 LawPartType을 반환한다.
    ''' </summary>
    Public Shared Function ITEM_TYPE(ByVal innn_item_desc As String) As LawEditor.FrameWork.Com.LawPartType
        ' Looks up the trimmed description in INDEX_SYMBOL_TYPE_DESC and returns the entry at the
        ' same index of INDEX_TEXT_PATTERNS_TYPE, so the two arrays must stay index-aligned. No
        ' match gives 0, and a Nothing argument raises on Trim.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0
        For I As Integer = 0 To PatternDefined.INDEX_SYMBOL_TYPE_DESC.Length() - 1
            If innn_item_desc.Trim.Equals(PatternDefined.INDEX_SYMBOL_TYPE_DESC(I)) Then
                rsp_type = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(I)
                Exit For
            End If
        Next
        Return rsp_type
    End Function

    ''' <summary>
    ''' 입력된 Data의 패턴을 점검하여 LawPart에 수용가능한 LawPartType을 제공한다.
    ''' </summary>
    Public Shared Function ITEM_LIST_TYPE(ByVal innn_data As String) As LawEditor.FrameWork.Com.LawPartType
        ' Classifies a line by the first pattern in INDEX_SYMBOL_PATTERNS_DESC that matches
        ' anywhere in it. Three checks can turn the match into 0, meaning a plain sentence:
        ' trailing text after a 편 to 조 heading, a revision command ending in "한다.", and a 호 mark
        ' followed directly by a rule symbol. Classification starts from NoSubItem_type.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0

        Dim i As Integer
        Dim pattern_item_type As LawEditor.FrameWork.Com.LawPartType
        Dim remain_text As String
        Dim pattern_desc As String
        Dim tmp_type As LawEditor.FrameWork.Com.LawPartType
        Dim pat_match As System.Text.RegularExpressions.Match
        Dim trim_data As String
        Dim rev_parser As RevCommandParser

        rsp_type = 0

        Try
            pattern_item_type = 0
            remain_text = ""
            ' 디폴트는 Sub항목이 존재하지 않는 경우
            pattern_item_type = LawPartType.NoSubItem_type

            ' The marker is looked for only at the end, but Replace removes every occurrence of it
            ' before trailing whitespace is trimmed.
            If innn_data.EndsWith("<고정>") Then
                innn_data = UtilString.TrimRight(innn_data.Replace("<고정>", ""))
            End If

            ' 정의된 패턴을 사용하여 데이터를 점검한다.
            For i = 0 To PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1
                pat_match = Nothing
                trim_data = innn_data.Trim()
                pattern_desc = PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(i)

                If System.Text.RegularExpressions.Regex.IsMatch(trim_data, pattern_desc) Then
                    pat_match = System.Text.RegularExpressions.Regex.Match(trim_data, pattern_desc)

                    ' 해당패턴에 대한 문자열 뒤의 텍스트 데이터를 점검한다.
                    If PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i) >= LawPartType.PY AndAlso PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i) <= LawPartType.JO AndAlso _
                        Not pat_match Is Nothing AndAlso pat_match.Value.Length > 0 Then
                        remain_text = innn_data.Substring(innn_data.IndexOf(pat_match.Value) + pat_match.Value.Length)
                        If remain_text.Trim().Length > 0 AndAlso (Not remain_text.Trim.StartsWith("(") And _
                            Not remain_text.StartsWith(" ")) AndAlso Not remain_text.Trim.StartsWith("[") Then
                            ' 조번호에 대한 패턴이 매칭되었으나 문장으로 판정한다.
                            pattern_item_type = 0
                            Exit For
                        End If
                    End If

                    ' "한다."로 끝나는 경우 개정령 문장인지 점검한다.
                    tmp_type = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i)
                    ' Lines ending in "한다." may be revision commands;
                    ' RevCommandParser.getCommandType decides, and a LAW_REVISION result turns the
                    ' line into 0.
                    If innn_data.Trim().EndsWith("한다.") Then
                        rev_parser = New RevCommandParser()

                        ' "제11조제1항(..." 조번호로 체크됨. 예외처리케이스
                        If tmp_type = LawPartType.JO AndAlso Not pat_match Is Nothing AndAlso pat_match.Value.Length > 0 AndAlso innn_data.Trim.StartsWith(pat_match.Value & "(") AndAlso Not innn_data.Trim.StartsWith(pat_match.Value & "(종전의") Then
                            ' 개정령 포맷 문장 체크 예외처리
                        Else
                            ' Reached unless a 조 match is immediately followed by "(" other than
                            ' "(종전의"; those headings keep their 조 type even though they end in
                            ' "한다.".
                            If rev_parser.getCommandType(innn_data, Nothing) = RevCommandDescType.LAW_REVISION Then
                                pattern_item_type = 0
                                Exit For
                            End If
                        End If
                    End If

                    ' 각호 외의 부분에 정의된 문장에 대한 배제처리
                    If PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i) = LawPartType.HO AndAlso innn_data.Trim().IndexOf(pat_match.Value) = 0 Then
                        ' For a 호 mark at the very start of the trimmed line, the text after it is
                        ' examined. If that text is non-blank, does not begin with a space, and
                        ' its first character is classed RULES_SYMB by UtilString.checkCharType,
                        ' the line becomes 0.
                        remain_text = innn_data.Trim().Substring(pat_match.Value.Length)
                        If remain_text.Trim.Length > 0 AndAlso remain_text.IndexOf(" ") <> 0 AndAlso
                                (UtilString.checkCharType(remain_text.Substring(0, 1)) = CHAR_TYPE.RULES_SYMB) Then
                            pattern_item_type = 0
                            Exit For
                        End If
                    End If

                    ' Reached only when no check rejected the line; the matching pattern's type
                    ' becomes the result.
                    pattern_item_type = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i)
                    Exit For
                End If
            Next i

            ' 패턴이 매칭되지 않은 경우 비정형 항목을 점검한다.
            If pattern_item_type > 21 Then
                pattern_item_type = 0

                Dim pattern_duplicate As Boolean

                pattern_duplicate = False

                If PARSE_UNFORML_ITEM(innn_data, pattern_duplicate) = LawCommonCd.ContextType.UnformalIndexCode Then
                    pattern_item_type = LawPartType.UnformalIndexCode
                End If
            End If

            rsp_type = pattern_item_type

        Catch ex As Exception
            ' Exceptions, such as the one a Nothing argument raises on EndsWith, reach the caller.
            Throw ex
        End Try

        Return rsp_type
    End Function

    ''' <summary>
    ''' text 구문 중 조문에 대한 Symbol LawPartType을 반환하고, 
    ''' rsp_indx 인수를 전달받으면 Symbol명을 인수에 할당한다.
    ''' </summary>
    Public Shared Function HEAD_ITEM_TYPE(ByVal innn_data As String,
                                          Optional ByRef rsp_indx As String = Nothing) As LawEditor.FrameWork.Com.LawPartType
        ' Runs the same first-match scan as ITEM_LIST_TYPE but without the sentence, revision and
        ' 호 checks, so any line containing a symbol pattern is classed by it. The matched text is
        ' written to rsp_indx, which keeps its incoming value when nothing matches.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0

        Dim i As Integer
        Dim pattern_item_type As LawEditor.FrameWork.Com.LawPartType
        Dim remain_text As String
        Dim pattern_desc As String
        Dim pat_match As System.Text.RegularExpressions.Match

        rsp_type = 0

        Try
            pattern_item_type = 0
            remain_text = ""
            ' Parsing문자열 앞뒤 공백제거
            remain_text = innn_data.Trim()
            '디폴트는 Sub항목이 존재하지 않는 경우
            pattern_item_type = LawPartType.NoSubItem_type

            For i = 0 To PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1
                pat_match = Nothing
                pattern_desc = PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(i)
                If System.Text.RegularExpressions.Regex.IsMatch(remain_text, pattern_desc) Then
                    pat_match = System.Text.RegularExpressions.Regex.Match(remain_text, pattern_desc)
                    ' After a successful IsMatch, Regex.Match never returns Nothing, so this
                    ' branch runs for the first matching pattern.
                    If Not pat_match Is Nothing Then
                        rsp_indx = pat_match.Value
                        pattern_item_type = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i)
                        Exit For
                    End If

                End If
            Next

            ' 패턴이 매칭되지 않은 경우 비정형 항목을 점검한다.
            If pattern_item_type > 21 Then
                pattern_item_type = 0

                Dim pattern_duplicate1 As Boolean
                pattern_duplicate1 = False

                If PARSE_UNFORML_ITEM(innn_data, pattern_duplicate1) = LawCommonCd.ContextType.UnformalIndexCode Then
                    pattern_item_type = LawPartType.UnformalIndexCode
                End If
            End If

            rsp_type = pattern_item_type

        Catch ex As Exception
            Throw ex
        End Try

        Return rsp_type
    End Function

    ''' <summary>
    ''' Text 데이터에서 조문 문번호 및 subpart번호 구조체에 대한 조번호 구문을 실행한다.
    ''' 조문Text구문 전용
    ''' </summary>
    Public Shared Function HEAD_ITEM_CONT(ByVal innn_data As String,
                                          Optional ByRef rsp_numb As String = Nothing,
                                          Optional ByRef rsp_mno As Integer = -1,
                                          Optional ByRef rsp_sno As Integer = -1) As LawEditor.FrameWork.Com.LawPartType
        ' Classifies a 조문 line and extracts its numbers. HEAD_ITEM_TYPE gives the type and puts
        ' the symbol text in rsp_numb, ITEM_LIST_TYPE can override that with Jang_SubL_type, and
        ' ITEM_NO supplies the numbers returned through rsp_mno and rsp_sno. The LawPart built
        ' here is a local scratch object; only its m_indx_type leaves the method.
        Dim rsp_type As LawEditor.FrameWork.Com.LawPartType = 0
        Try
            Dim indx_conts As String
            ' Both numbers start at 0 and are copied out after ITEM_NO, so they come back as 0
            ' unless ITEM_NO sets them.
            Dim iMjNo As Integer = 0
            Dim iScNo As Integer = 0
            indx_conts = Nothing

            ' 조번호 구문
            '________
            indx_conts = innn_data.Trim()

            Dim tmp_item_block As LawPart
            tmp_item_block = New LawPart()
            tmp_item_block.m_ctxt_type = LawCommonCd.ContextType.IndexCode
            tmp_item_block.m_indx_type = HEAD_ITEM_TYPE(indx_conts, rsp_numb)

            ' rsp_indx Parser
            If indx_conts.IndexOf("<img ") = 0 Then
                tmp_item_block.m_ctxt_type = LawCommonCd.ContextType.ImageCode
            ElseIf tmp_item_block.m_indx_type = 0 Then
                tmp_item_block.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
            End If

            ''___ 
            '' 조문Indx 설정 
            ''____
            If Not indx_conts Is Nothing AndAlso tmp_item_block.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                tmp_item_block.m_indx_symb = indx_conts

                Dim st_pos = indx_conts.Trim().IndexOf("(")
                Dim et_pos = indx_conts.Trim().IndexOf(")")
                Dim dot_pos = indx_conts.Trim().IndexOf(".")
                Dim st_lawpoint_pos = indx_conts.Trim().IndexOf("<")
                Dim et_lawpoint_pos = indx_conts.Trim().IndexOf(">")

            End If

            ' 제1절 ,..... 1 관리의 특례 ...
            If ITEM_LIST_TYPE(indx_conts) = LawPartType.Jang_SubL_type Then
                tmp_item_block.m_item_mno = 1
                tmp_item_block.m_item_sno = 0
                tmp_item_block.m_ctxt_type = LawCommonCd.ContextType.IndexCode
                tmp_item_block.m_indx_type = LawPartType.Jang_SubL_type
                Return LawPartType.Jang_SubL_type
            End If

            ' 문번호 설정
            ITEM_NO(indx_conts, tmp_item_block.m_indx_type, iMjNo, iScNo)
            rsp_mno = iMjNo
            rsp_sno = iScNo

            ' The type comes from HEAD_ITEM_TYPE unless ITEM_NO changes it, not from the stricter
            ' ITEM_LIST_TYPE, so a line that ITEM_LIST_TYPE rejects as a sentence can still return
            ' a symbol type here.
            rsp_type = tmp_item_block.m_indx_type

        Catch ex As Exception

        End Try

        ' Exceptions are caught and discarded, so a failure returns the type reached so far, which
        ' is 0 if it happened before the assignment above.
        Return rsp_type
    End Function

End Class
