' Breaks Korean index descriptions into ordered pieces, each tagged with a LawPartType, and uses
' those pieces to test, complete and extract index references. PARSE_ITEM_FROM_ROW does the core
' work: it fills two parallel lists, one of texts and one of types, which every other method here
' reads, either directly or through updateIndexDescWithsLast. IS_ITEM_TYPE and
' FULL_ITEM_DESC_BY_BEF compare the first or last parsed piece of one or two descriptions.
' getIncludedIndiesList scans a sentence with regexes, treats the last entry already in the
' caller's list as the parent of each new match, and completes or expands each match against that
' parent. HAS_IMAGE_IN_SUBL is a separate recursive search of a LawPart tree.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Partial Public Class IndexParser

    ''' <summary>
    ''' Returns True when the trimmed text starts with the text of one parsed piece whose type lies
    ''' in JO through HA, or is NAME_AD or NAME_AT when opt_inc_byln is set. is_start tests the
    ''' first piece and otherwise the last piece is tested. The While block runs once and is left
    ''' with Exit While, and an empty parse gives False.
    ''' </summary>
    Public Shared Function IS_ITEM_TYPE(innn_item_desc As String, is_start As Boolean, Optional opt_inc_byln As Boolean = False) As Boolean

        Dim r_val As Boolean = False
        r_val = False

        Dim tmp_class_desc_list As List(Of String) = New List(Of String)
        Dim tmplaw_part_type_list As List(Of LawPartType) = New List(Of LawPartType)

        ' Fresh lists are passed because PARSE_ITEM_FROM_ROW only appends and inserts and never
        ' clears what it is given.
        PARSE_ITEM_FROM_ROW(innn_item_desc, tmp_class_desc_list, tmplaw_part_type_list)
        While tmplaw_part_type_list.Count > 0 AndAlso tmp_class_desc_list.Count > 0

            ' With is_start set, every path leaves the loop inside this block, so the last-piece
            ' check below runs only when is_start is False.
            If is_start = True Then
                If innn_item_desc.Trim.StartsWith( _
                                        tmp_class_desc_list(0)) = False Then
                    Exit While
                End If

                ' JO through HA is a range over enum values, so adding or reordering LawPartType
                ' members between them changes what counts as a match here.
                If Not (( _
                                            (tmplaw_part_type_list(0) >= LawPartType.JO AndAlso _
                                             tmplaw_part_type_list(0) <= LawPartType.HA) OrElse _
                    (opt_inc_byln AndAlso (tmplaw_part_type_list(0) = LawPartType.NAME_AD _
                                            OrElse tmplaw_part_type_list(0) = LawPartType.NAME_AT)))) Then
                    Exit While
                End If
                r_val = True
                Exit While
            End If

            ' For a one-piece parse the first and last piece are the same entry, so both modes
            ' test it the same way.
            If innn_item_desc.Trim.StartsWith( _
                                        tmp_class_desc_list(tmp_class_desc_list.Count - 1)) Then
                If Not ((tmplaw_part_type_list(tmplaw_part_type_list.Count - 1) >= LawPartType.JO AndAlso _
                                             tmplaw_part_type_list(tmplaw_part_type_list.Count - 1) <= LawPartType.HA) OrElse _
                        (opt_inc_byln AndAlso _
                         (tmplaw_part_type_list(tmplaw_part_type_list.Count - 1) = LawPartType.NAME_AD _
                                            OrElse tmplaw_part_type_list(tmplaw_part_type_list.Count - 1) = LawPartType.NAME_AT))) Then
                    Exit While
                End If
                r_val = True
                Exit While
            End If

            Exit While
        End While

        Return r_val
    End Function
    ''' <summary>
    ''' parse Item value divided assued different type of paragraph
    ''' </summary>
    Public Shared Sub PARSE_ITEM_FROM_ROW(innn_item_desc_ori As String, _
                                          ByRef ref_type_desc_list As List(Of String), _
                                          ByRef ref_item_type_list As List(Of LawPartType))

        ' Appends to the caller's two lists in step, one text and one LawPartType per piece.
        ' Entries the lists already hold take part in the ordered inserts below. Any exception is
        ' logged with UtilLog.DateLog and swallowed, so the lists can come back partly filled.
        Try


            Dim pattern As String
            Dim result As String = ""
            Dim tmpStr As String = ""
            Dim part_prefix As String = ""
            Dim part_suffix As String = ""
            Dim item_desc As String = innn_item_desc_ori
            item_desc = item_desc.Trim

            ' IndexOf > 0 requires some text before " 부분". When "각 " or "제목 " comes before it,
            ' everything from that marker through " 부분" is cut out; the +3 skips the space and the
            ' two syllables.
            If item_desc.IndexOf(" 부분") > 0 Then
                ',해당 행에 “ 부분” 이 존재하는 경우
                If item_desc.IndexOf("각 ") >= 0 AndAlso item_desc.IndexOf(" 부분") > item_desc.IndexOf("각 ") Then
                    '(뒷부분에 “각 ”이 “ 부분” 앞에 존재한다면, 해당 문자열 제거하고 index생성
                    part_prefix = item_desc.Substring(0, item_desc.IndexOf("각 "))
                    ' Example: "제3조 각 호 부분 중" gives the prefix "제3조 " and the suffix " 중", so
                    ' item_desc becomes "제3조  중".
                    part_suffix = item_desc.Substring(item_desc.IndexOf(" 부분") + 3)
                    item_desc = part_prefix & part_suffix
                ElseIf item_desc.IndexOf("제목 ") >= 0 AndAlso item_desc.IndexOf(" 부분") > item_desc.IndexOf("제목 ") Then
                    '(뒷부분에 “제목 ”이 “ 부분” 앞에 존재한다면, 해당 문자열 제거하고 index생성
                    part_prefix = item_desc.Substring(0, item_desc.IndexOf("제목 "))
                    part_suffix = item_desc.Substring(item_desc.IndexOf(" 부분") + 3)
                    item_desc = part_prefix & part_suffix
                End If
            End If

            Dim current_and_parents_desc As String = ""

            current_and_parents_desc = item_desc.Trim

            pattern = ""
            result = ""

            result = current_and_parents_desc.Trim


            ' Prefix handling runs only when the text holds a space. The branches either narrow
            ' result, peel a leading piece into the lists first (the 부칙 and 같은 cases), or record
            ' the whole text as NAME_AT and return at once.
            If UtilString.containCount(current_and_parents_desc.Trim, " ") > 0 Then

                'item index text is divided by space value
                If result.StartsWith("[별표") = True Or _
                    result.StartsWith("[별지") = True Or _
                    result.StartsWith("[서식") = True Then
                    '"[별표" or "[별지" or "[서식"로 시작하는 경우 
                    result = UtilString.subNStr(current_and_parents_desc.Trim, " ", 2)

                ElseIf result.StartsWith("부칙 제") = True And result.Contains("호") Then
                    '부칙일 경우 
                    result = result.Substring(0, result.IndexOf("호") + 1)
                    ' The text up to and including the first "호" becomes a NAME_AD entry and is
                    ' cut from the front, so the pattern loop sees only the remainder.
                    ref_type_desc_list.Add(result.Trim)
                    ref_item_type_list.Add(LawPartType.NAME_AD)
                    current_and_parents_desc = current_and_parents_desc.Substring(result.Length).Trim
                    result = current_and_parents_desc
                ElseIf result.StartsWith("같은 ") = True Then
                    ' The piece returned by UtilString.subNStr is recorded with type NULL, and its
                    ' length is cut from the front, which takes that piece to be where the text
                    ' starts.
                    result = UtilString.subNStr(current_and_parents_desc.Trim, " ", 2).Trim

                    ref_type_desc_list.Add(result.Trim)
                    ref_item_type_list.Add(LawPartType.NULL)
                    current_and_parents_desc = current_and_parents_desc.Substring(result.Length).Trim
                    result = current_and_parents_desc
                ElseIf current_and_parents_desc.StartsWith("각 ") Then

                ElseIf Regex.IsMatch(current_and_parents_desc, PatternDefined.INDX_TEXT_PTTN_IN_CMMD_AT_FM) Then
                    '"[별표","[별지","[서식"로 시작하는 경우 까지의 문자열로 idex 생성
                ElseIf result.StartsWith("별책") Or _
                    result.StartsWith("부록") Or _
                    result.StartsWith("별지") Or _
                    result.StartsWith("부도") Or _
                    result.StartsWith("서식") Then
                    '별책,부록,별지,부도,서식의 경우,해당 문자열을 제거하지 않고 넘긴다
                    '[별지 제1호서식]서식 신청서
                    '결과:[별지 제1호서식] <-index
                    '  [별지 제1호서식]서식 <-index
                    result = current_and_parents_desc.Trim

                    ref_type_desc_list.Add(result)
                    ref_item_type_list.Add(LawPartType.NAME_AT)
                    Exit Sub
                Else
                    ' In any other spaced text, result becomes the piece subNStr gives for index
                    ' 0.
                    result = UtilString.subNStr(current_and_parents_desc.Trim, " ", 0).Trim
                End If
            End If


            Dim is_add_type = False

            ' Patterns are tried from the last array entry to the first.
            ' INDEX_TEXT_PATTERNS_TYPE(k) gives the type for pattern k, and each pattern
            ' contributes at most its first match.
            For k = PatternDefined.INDEX_TEXT_PATTERNS_DESC.Length - 1 To 0 Step -1

                pattern = ""
                pattern = PatternDefined.INDEX_TEXT_PATTERNS_DESC(k)

                If Regex.IsMatch(result.Trim, pattern) = True Then
                    is_add_type = False

                    ' The check is tied to position 7 in the pattern array, so reordering
                    ' INDEX_TEXT_PATTERNS_DESC changes which pattern it guards.
                    If (k = 7 And result.Trim.StartsWith("제목")) Then
                        '제목변경에서 제목의 경우는 넘어가도록 함 
                        Continue For
                    End If

                    ' The matched text replaces current_and_parents_desc, and its first occurrence
                    ' is removed from result, so patterns tried later cannot match those same
                    ' characters again.
                    current_and_parents_desc = Regex.Match(result, pattern).Value
                    result = UtilString.ReplaceFirst(result, current_and_parents_desc, "", 0).Trim

                    ' Inserting before the first entry with a greater type keeps the lists in
                    ' ascending type order, whatever order the patterns hit in. Example: entries
                    ' typed A and C, with A < B < C, and a new B give A, B, C. An entry equal to
                    ' the enum default (Nothing) is never chosen as the insert point.
                    If ref_item_type_list.Count > 0 Then
                        Dim tmp_type As LawPartType = Nothing

                        For i = 0 To ref_item_type_list.Count - 1
                            tmp_type = Nothing
                            tmp_type = ref_item_type_list(i)

                            If tmp_type <> Nothing AndAlso tmp_type > PatternDefined.INDEX_TEXT_PATTERNS_TYPE(k) Then
                                is_add_type = True
                                ref_type_desc_list.Insert(i, current_and_parents_desc)
                                ref_item_type_list.Insert(i, PatternDefined.INDEX_TEXT_PATTERNS_TYPE(k))
                                Exit For
                            End If
                        Next
                    End If
                    If is_add_type = False Then

                        ' When the matched text appears again later in what is left of result, the
                        ' words before that later occurrence become a NULL entry. A leading "에 "
                        ' and a trailing "에" are dropped first, and a blank leftover adds nothing.
                        If result.IndexOf(current_and_parents_desc) > 0 AndAlso result.Trim.StartsWith(current_and_parents_desc) = False Then
                            ',idx의 가장 앞부분에 존재하지 않는다면, idx 앞부분의 문자열을 index로 생성
                            tmpStr = result.Substring(0, result.IndexOf(current_and_parents_desc)).Trim

                            If tmpStr.StartsWith("에 ") Then
                                tmpStr = tmpStr.Substring(2, tmpStr.Length - 2).Trim
                            End If
                            If tmpStr.EndsWith("에") Then
                                tmpStr = tmpStr.Substring(0, tmpStr.Length - 1).Trim
                            End If
                            If tmpStr.Trim.Length > 0 Then
                                ',문자가 존재한다면, idx에 추가, 존재하지 않는다면, idx 추가안함
                                ref_type_desc_list.Add(tmpStr)
                                ref_item_type_list.Add(LawPartType.NULL)
                            End If
                        End If

                        ' Reached only when no insert happened, so a new piece goes at the end
                        ' when the lists were empty or when no existing type ranks above it.
                        ref_type_desc_list.Add(current_and_parents_desc)
                        ref_item_type_list.Add(PatternDefined.INDEX_TEXT_PATTERNS_TYPE(k))
                    End If
                End If
            Next

            ' When nothing matched, current_and_parents_desc still holds the text left after
            ' prefix handling, and it is kept whole as a single NULL entry unless it is blank.
            If ref_type_desc_list.Count = 0 Then
                If current_and_parents_desc.Trim.Length > 0 Then
                    ',idx에 문자열들이없고, 문자열이 존재하거나
                    ',문자열에서 조사들을 제거하고, 문자열이 존재한다면, idx에 추가,존재하지않는다면, 추가안함
                    ref_type_desc_list.Add(current_and_parents_desc.Trim)
                    ref_item_type_list.Add(LawPartType.NULL)

                End If
                Exit Sub
            Else

                'find sub title and divide to more item index
                '소제목을 찾아 idx를 더 나눈다

                Dim item_index_list As List(Of Integer) = New List(Of Integer)
                Dim item_text_list As List(Of String) = New List(Of String)
                Dim rest_str As String = ""
                Dim tmp_index_desc As String = ""
                Dim rest_part_index_desc As String = ""

                ' rest_str starts from the text after the 부분 cut, not from the pieces peeled off
                ' above, so the gaps between recorded pieces can be found in it.
                rest_str = item_desc.Trim

                ' Walks rest_str left to right in list order. Any text in front of an entry's
                ' first occurrence is noted as a new NULL entry for that index, and the scan
                ' resumes after the entry. An entry that is not found is skipped and leaves
                ' rest_str unchanged.
                For i = 0 To ref_type_desc_list.Count - 1
                    tmp_index_desc = ref_type_desc_list(i)
                    If rest_str.IndexOf(tmp_index_desc) >= 0 Then
                        rest_part_index_desc = rest_str.Substring(0, rest_str.IndexOf(tmp_index_desc)).Trim
                        If rest_part_index_desc.Length > 0 Then
                            item_index_list.Add(i)
                            item_text_list.Add(rest_part_index_desc)
                        End If
                        rest_str = rest_str.Substring(rest_str.IndexOf(tmp_index_desc) + tmp_index_desc.Length).Trim
                    End If
                Next

                ' Inserting from the highest recorded index down keeps each lower recorded index
                ' pointing at the entry it was taken for. Example: gaps noted before entries 1 and
                ' 3 are inserted at 3 first, then at 1.
                For j = item_text_list.Count - 1 To 0 Step -1
                    ref_type_desc_list.Insert(item_index_list(j), item_text_list(j))
                    ref_item_type_list.Insert(item_index_list(j), LawPartType.NULL)
                Next

                'last try get index 
                '마지막으로 idx를 가져오기 시도
                Dim tmpEnd() As String = {"에", "부터", "까지", "까지를", "까지로", "을", "를", "및", "과",
                                          "을", "를", "으로", "로", "란", ",", "의"}
                ' Whatever follows the last found entry is kept as a final NULL entry, unless
                ' UtilString.contains reports one of the tmpEnd particles in it.
                If rest_str.Trim.Length > 0 AndAlso Not UtilString.contains(rest_str.Trim, tmpEnd, False) Then
                    ref_type_desc_list.Add(rest_str.Trim)
                    ref_item_type_list.Add(LawPartType.NULL)
                End If
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub
    'current_and_parents_desc 이전 idx에 조부모idx가 포함되었다면, 조부모idx부터 값을 가진다.
    Public Shared Function FULL_ITEM_DESC_BY_BEF(innn_req_item_desc As String, innn_bef_item_desc As String) As String
        ' Completes a request description with the leading pieces of the previous description. The
        ' result is Nothing for a Nothing request. The request comes back unchanged when it starts
        ' with 별지 or 별표, when either parse is empty or ends outside JO..HA, or when no previous
        ' piece shares the request's first type.
        Dim r_val As String = ""
        r_val = innn_req_item_desc

        While innn_req_item_desc IsNot Nothing
            If innn_req_item_desc.StartsWith("별지") Or innn_req_item_desc.StartsWith("별표") Then
                '별지,별표로 등장하는 index 의 경우, 이전 index와 연동하지 않도록 한다. 
                Exit While
            End If

            Dim tmp_item_desc As String = ""

            tmp_item_desc = innn_req_item_desc
            Dim tmp_type_desc_list As List(Of String) = Nothing
            Dim tmp_item_type_list As List(Of LawPartType) = Nothing
            Dim bef_type_desc_list As List(Of String) = Nothing
            Dim bef_item_type_list As List(Of LawPartType) = Nothing

            tmp_type_desc_list = New List(Of String)
            tmp_item_type_list = New List(Of LawPartType)


            bef_type_desc_list = New List(Of String)
            bef_item_type_list = New List(Of LawPartType)

            ' Unless the request starts with "별", the previous description loses its first
            ' space-separated word before it is parsed.
            If innn_req_item_desc.StartsWith("별") = False And innn_bef_item_desc.Trim.Contains(" ") Then
                innn_bef_item_desc = innn_bef_item_desc.Substring(innn_bef_item_desc.IndexOf(" ")).Trim
            End If

            IndexParser.PARSE_ITEM_FROM_ROW(tmp_item_desc, tmp_type_desc_list, tmp_item_type_list)
            IndexParser.PARSE_ITEM_FROM_ROW(innn_bef_item_desc, bef_type_desc_list, bef_item_type_list)

            If tmp_item_type_list.Count > 0 And bef_item_type_list.Count > 0 AndAlso _
                        (tmp_item_type_list(tmp_item_type_list.Count - 1) >= LawPartType.JO And _
                        tmp_item_type_list(tmp_item_type_list.Count - 1) <= LawPartType.HA) AndAlso _
                        (bef_item_type_list(bef_item_type_list.Count - 1) >= LawPartType.JO And _
                        bef_item_type_list(bef_item_type_list.Count - 1) <= LawPartType.HA) Then

                Dim is_determined As Boolean = False
                tmp_item_desc = ""
                '앞의 idx내역이 포함된다면, 앞의 idx내역을 먼저 그리고, idx 표시
                For i = 0 To bef_item_type_list.Count - 1

                    If bef_item_type_list(i) = tmp_item_type_list(0) Then
                        is_determined = True
                        Exit For
                    End If

                    If bef_type_desc_list.Count > i Then

                        If bef_item_type_list(i) >= LawPartType.JO And bef_item_type_list(i) <= LawPartType.HA Then
                            tmp_item_desc += bef_type_desc_list(i)
                        Else
                            tmp_item_desc += bef_type_desc_list(i) & " "
                        End If
                    End If
                Next

                If is_determined = False Then
                    Exit While
                End If
                'idx 문자가입력되었을 경우
                tmp_item_desc += innn_req_item_desc

            End If

            r_val = tmp_item_desc
            Exit While
        End While

        Return r_val

    End Function
    ''' <summary>
    ''' Depth-first search that is True as soon as this part, or any part reachable through
    ''' m_child_list, has ContextType.ImageCode. Nothing gives False, and so does a part without
    ''' that type and without children. The Exit While inside the For Each ends the whole search
    ''' early.
    ''' </summary>
    Public Shared Function HAS_IMAGE_IN_SUBL(innn_law_item As LawPart) As Boolean

        Dim r_val As Boolean = False

        r_val = False

        While innn_law_item IsNot Nothing

            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                r_val = True
                Exit While
            End If

            If innn_law_item.m_child_list Is Nothing Then
                Exit While
            End If

            For Each tmplaw_part In innn_law_item.m_child_list
                If HAS_IMAGE_IN_SUBL(tmplaw_part) = True Then
                    r_val = True
                    Exit While
                End If
            Next

            Exit While
        End While

        Return r_val
    End Function
    'get sub element list when inStr is complex sentence
    '문장이 복합적일 경우, 하위 문장(idx패턴)을 포함시킨다.(하나의 idx문장안에 여러개의 idx가 존재한다면, 그것을 분리해서 리턴)
    Public Shared Function getIncludedIndiesList(inStr As String, ByRef matchIndexDescList As List(Of String), matchIndexPosList As List(Of Integer), Optional needOnlyIndex As Boolean = False, Optional addBetweenIndex As Boolean = True) As List(Of String)

        ' Finds each reference in inStr with regexes. For every entry it adds to
        ' matchIndexDescList, it adds the position to matchIndexPosList and the raw matched text
        ' to the returned list. The last non-blank entry already in matchIndexDescList, including
        ' entries the caller put there, acts as the parent of each match. Entries already present
        ' are not added again. needOnlyIndex limits matching to PTTN_CTXT_REFER_INDX.
        Dim resultIdiesConnectionList As New List(Of String)

        Dim matchesConnectionIndex As Regex

        If needOnlyIndex = True Then
            matchesConnectionIndex = New Regex(PatternDefined.PTTN_CTXT_REFER_INDX)
        Else
            matchesConnectionIndex = New Regex(PatternDefined.PTTN_CTXT_REFER_INDX & "|" & PatternDefined.PTTN_CTXT_REFER_CNTS)
        End If
        ' Matches only prefixes anchored at the start: a PTTN_CTXT_INDX_SAME_FORE phrase with a
        ' law abbreviation and an optional sub-law abbreviation, a law name, INDX_TEXT_SAME_PTTN,
        ' or a law abbreviation followed by whitespace. It splits such a prefix off a parent or
        ' current index.
        Dim matchesMinPositions As New Regex("(^((" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE & ")(\s?(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & "))(\s?(" & PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR & "))?\s?)|^(" & PatternDefined.PTTN_LAW_NAME & ")|^(" & PatternDefined.INDX_TEXT_SAME_PTTN & ")|^(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & "\s))")
        If inStr IsNot Nothing AndAlso matchesConnectionIndex.IsMatch(inStr) Then

            Dim matches As MatchCollection = matchesConnectionIndex.Matches(inStr)

            ' curPos marks where the unconsumed part of inStr starts. The gap text between curPos
            ' and the next match drives the completion checks below.
            Dim curPos As Integer = 0
            Dim matchIndex As String = ""
            Dim matchText As String = ""

            Dim tmpMinPos As Integer

            Dim parentIndexDesc As String = ""

            Dim currentIndexDesc As String = ""

            Dim originMinPosition As Integer
            originMinPosition = 0
            For i = 0 To matches.Count - 1

                matchIndex = matches(i).Value.Trim
                matchText = matches(i).Value.Trim

                currentIndexDesc = ""

                Dim subParentIndexDesc As String = ""
                Dim tmpIndex As String = ""
                Dim tmpRestTxt As String
                Dim parentIndexType As LawPartType = LawPartType.NULL
                Dim currentIndexType As LawPartType = LawPartType.NULL

                tmpMinPos = -1
                ' originMinPosition is the end of this match's first occurrence at or after
                ' curPos. tmpMinPos is its first occurrence anywhere in inStr, so a match text
                ' that already appeared earlier records that earlier position.
                originMinPosition = curPos + inStr.Substring(curPos).IndexOf(matchText) + matchText.Length

                tmpMinPos = inStr.IndexOf(matchText)

                If UtilString.containCount(inStr, matchText) > 1 Then
                End If


                'remove conjuction from the end of index(conjuction measn ,과,와,및,또는....) separator such as comma(,)
                '콤마와 같은 구분자 다음에 오는 조사를 idx의 끝에서 제거
                Dim conjunctionMatches As New Regex("(" & PatternDefined.PTTN_CTXT_INDX_CONJECTION & ")$")
                ' Only the end is trimmed here: the text is cut at the last occurrence of the
                ' first conjunction match.
                If matchIndex IsNot Nothing AndAlso conjunctionMatches.IsMatch(matchIndex) Then

                    Dim conjunctions As MatchCollection = conjunctionMatches.Matches(matchIndex)

                    If conjunctions IsNot Nothing AndAlso conjunctions.Count > 0 Then
                        matchIndex = matchIndex.Substring(0, matchIndex.LastIndexOf(conjunctions(0).Value)).Trim
                    End If

                End If


                If matchIndex IsNot Nothing Then

                    'conjunctions and cmmd words , subl name ,law abbr are in index, remove conjunctions and cmmd words
                    '만약 해당 idx에 조사와 cmmd단어 ,하위법 명칭,법명약칭 존재면,제거한다. 

                    If hasConjuction(matches(i).Value.Trim) = True Then
                        Dim tmpAttch As String
                        tmpAttch = ""

                        ' Text up to and including the BRACE_PAIR_SEP(0, 1) symbol is set aside,
                        ' so stripping conjunctions at the start touches only the part after it;
                        ' the set-aside text is then put back in front.
                        If matchIndex.IndexOf(SymbolDefined.BRACE_PAIR_SEP(0, 1)) > 0 Then
                            tmpAttch = matchIndex.Substring(0, matchIndex.IndexOf(SymbolDefined.BRACE_PAIR_SEP(0, 1)) + 1)
                            matchIndex = matchIndex.Substring(matchIndex.IndexOf(SymbolDefined.BRACE_PAIR_SEP(0, 1)) + 1)
                        End If

                        matchIndex = UtilString.removeMatches(matchIndex, "(^(" & PatternDefined.PTTN_CTXT_INDX_CONJECTION & ")|(" & PatternDefined.PTTN_CTXT_INDX_CONJECTION & ")$)")
                        If tmpAttch.Trim.Length > 0 Then
                            matchIndex = tmpAttch & matchIndex
                        End If
                    End If

                    ' parentIndexDesc is declared outside the loop. When the list is empty or its
                    ' last entry is blank, it keeps the previous round's value (empty on the first
                    ' round) and this block is skipped, but the range check below can still use
                    ' it.
                    If matchIndexDescList.Count > 0 AndAlso (matchIndexDescList(matchIndexDescList.Count - 1).Trim.Length > 0) Then
                        parentIndexDesc = matchIndexDescList(matchIndexDescList.Count - 1).Trim

                        Dim has_law_abbr As Boolean = False
                        Dim is_im_law_abbr As Boolean = False

                        ' has_law_abbr is evaluated only from the second match on.
                        If i > 0 Then

                            If UtilString.hasMatches(parentIndexDesc, "^(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & ")") = True OrElse _
                            parentIndexDesc.StartsWith("「") Then

                                has_law_abbr = True
                            End If
                        End If


                        If UtilString.hasMatches(matchIndex, "^(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & ")") = True OrElse _
                            matchIndex.StartsWith("「") Then
                            is_im_law_abbr = True
                        End If


                        ' The longest prefix match is split off the parent. subParentIndexDesc is
                        ' then rebuilt as the parent's text in front of what remains, which keeps
                        ' the original spacing for re-attaching below.
                        If is_im_law_abbr = False AndAlso _
                            matchesMinPositions.IsMatch(parentIndexDesc) = True Then

                            Dim tmpResultList As MatchCollection = matchesMinPositions.Matches(parentIndexDesc)

                            Dim tmpParentIndexDesc As String = ""
                            For sk = 0 To tmpResultList.Count - 1
                                tmpParentIndexDesc = tmpResultList(sk).Value.Trim
                                If tmpParentIndexDesc.Trim.Length > subParentIndexDesc.Trim.Length Then
                                    subParentIndexDesc = tmpParentIndexDesc
                                End If
                            Next

                            If subParentIndexDesc.Length > 0 AndAlso parentIndexDesc.StartsWith(subParentIndexDesc) Then
                                Dim upParentIndexDesc As String = parentIndexDesc
                                parentIndexDesc = UtilString.ReplaceFirst(parentIndexDesc, subParentIndexDesc.Trim, "", 0).Trim
                                If upParentIndexDesc.IndexOf(parentIndexDesc) >= 0 Then
                                    subParentIndexDesc = upParentIndexDesc.Substring(0, upParentIndexDesc.IndexOf(parentIndexDesc))
                                End If
                            End If

                        End If

                        ' The first non-empty prefix match is removed from the current index, so
                        ' only the current index's own levels are compared with the parent.
                        If is_im_law_abbr = False AndAlso _
                            matchesMinPositions.IsMatch(matchIndex) = True Then
                            Dim tmpResultList As MatchCollection = matchesMinPositions.Matches(matchIndex)

                            For sk = 0 To tmpResultList.Count - 1
                                tmpIndex = tmpResultList(sk).Value.Trim
                                If String.IsNullOrEmpty(tmpIndex.Trim) = False Then

                                    matchIndex = UtilString.ReplaceFirst(matchIndex, tmpIndex.Trim, "", 0).Trim
                                    Exit For
                                End If
                            Next
                        End If

                        ' Both types come from getIndexLastType. When no parent was found they
                        ' stay NULL, and the equal-type range check further down then compares
                        ' NULL with NULL.
                        parentIndexType = getIndexLastType(parentIndexDesc)
                        currentIndexType = getIndexLastType(matchIndex)

                        ' Comparison binds tighter than Not, so this reads as "current type is not
                        ' ITEM, or is BYLAW". If it holds and the parent is ITEM or BYLAW, a
                        ' current type above SUB_BYLN_ITEM (목: ITEM to it join with no blank, as in
                        ' FULL_ITEM_DESC_BY_BEF) up to PART drops this match entirely.
                        ' Nothing is added for it, and curPos moves past it.
                        If Not currentIndexType = LawPartType.JO Or _
                            currentIndexType = LawPartType.NAME_AD Then

                            If parentIndexType = LawPartType.JO Or _
                                parentIndexType = LawPartType.NAME_AD Then
                                If currentIndexType > LawPartType.MO And _
                                    currentIndexType <= LawPartType.SSMO Then
                                    curPos = originMinPosition
                                    Continue For
                                End If
                            End If
                        End If
                        ' updateIndexDescWithsLast returns the match completed with the parent's
                        ' higher pieces. It returns "" when the parent ends in a NAME_AT..NAME_AE
                        ' piece, and in that case matchIndex is never replaced below.
                        currentIndexDesc = updateIndexDescWithsLast(parentIndexDesc, matchIndex)

                        tmpRestTxt = inStr.Substring(curPos)

                        ' tmpIndex is the gap between curPos and this match. It is tested below
                        ' for connecting phrases.
                        tmpIndex = tmpRestTxt.Substring(0, tmpRestTxt.IndexOf(matchText))

                        'while value exists into parenthese, remove it 
                        Do While tmpIndex.IndexOf("(") >= 0 AndAlso _
                            tmpIndex.IndexOf(")") >= tmpIndex.IndexOf("(") AndAlso _
                            UtilString.containCount(tmpIndex, "(") = _
                            UtilString.containCount(tmpIndex, ")")

                            ' Each round cuts from the first "(" to the first ")", and the loop
                            ' stops once the counts differ or no pair is left. Example:
                            ' "x(a)y(b)z" becomes "xy(b)z" and then "xyz".
                            tmpIndex = tmpIndex.Substring(0, tmpIndex.IndexOf("(")) & tmpIndex.Substring(tmpIndex.IndexOf(")") + 1).Trim
                        Loop

                        ' From the second match on, the match becomes its completed form when it
                        ' starts with a same-fore phrase or the gap holds one of the listed "에
                        ' 따라"-style phrases. Beyond that, the parent must start with a law
                        ' abbreviation (and the match must not start with the same-fore phrase),
                        ' or the gap must be 8 or more characters. A match carrying the same-fore
                        ' phrase, a law abbreviation and a sub-law abbreviation together is left
                        ' as is.
                        If i > 0 AndAlso String.IsNullOrEmpty(currentIndexDesc) = False AndAlso currentIndexDesc.Length > 0 Then
                            If UtilString.hasMatches(matchText, "^(" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE & ")") OrElse
                                            (tmpIndex.IndexOf("에 따라") >= 0 _
                                            OrElse tmpIndex.IndexOf("의 규정에 의") >= 0 _
                                            OrElse tmpIndex.IndexOf("의 규정에 따 ") >= 0 _
                                            OrElse tmpIndex.IndexOf("에 따른") >= 0) Then

                                If (has_law_abbr = True AndAlso UtilString.hasMatches(matchText.Trim, "^" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE) = False) _
                                    OrElse tmpIndex.Length >= 8 Then

                                    If UtilString.hasMatches(matchText.Trim, "^((" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE & ")(\s?(" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & "))(\s?(" & PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR & ")))") = False Then
                                        matchIndex = currentIndexDesc
                                        If subParentIndexDesc.Length > 0 Then
                                            matchIndex = subParentIndexDesc & matchIndex
                                        End If
                                    End If
                                End If
                            End If

                        End If

                    End If

                    'end if for checking sub law abbr and title of amend law

                End If

                ' curPos moves past this match unless the next ")" comes before an existing next
                ' "(", as when the match sits inside a parenthesis. In that case the following gap
                ' still starts before the parenthesis.
                tmpRestTxt = inStr.Substring(originMinPosition)

                If tmpRestTxt.IndexOf(")") < 0 OrElse tmpRestTxt.IndexOf(")") > tmpRestTxt.IndexOf("(") Then
                    curPos = originMinPosition
                End If

                Dim is_added As Boolean = True

                ' A match ending in "까지" (commas ignored) whose type equals the parent's is
                ' expanded. getIndexDescFromToList gives the pieces between parent and current,
                ' and each is prefixed with parentIndexDesc and added with this match's position.
                ' When that list is non-empty, the match itself is not added separately.
                If addBetweenIndex = True AndAlso parentIndexDesc.Length > 0 AndAlso parentIndexDesc.Trim.Length > 0 AndAlso matches(i).Value.Replace(",", "").Trim.EndsWith("까지") AndAlso _
                     parentIndexType = currentIndexType Then

                    If currentIndexDesc.Trim.Length = 0 Then
                        currentIndexDesc = matchIndex
                    End If

                    'check add type
                    Dim tmpList = getIndexDescFromToList(parentIndexDesc, currentIndexDesc)
                    If tmpList.Count > 0 Then
                        Dim currrentIndexText As String = ""
                        For j = 0 To tmpList.Count - 1

                            currrentIndexText = tmpList(j)
                            currrentIndexText = parentIndexDesc & currrentIndexText

                            If matchIndexDescList.Contains(currrentIndexText) = False Then
                                matchIndexDescList.Add(currrentIndexText)
                                matchIndexPosList.Add(tmpMinPos)
                                ' Every expanded entry except the last repeats the previous
                                ' connection text, when there is one; the last entry gets this
                                ' match's text. This keeps the three lists growing by the same
                                ' count.
                                If resultIdiesConnectionList.Count > 0 And Not j = tmpList.Count - 1 Then
                                    resultIdiesConnectionList.Add(resultIdiesConnectionList(resultIdiesConnectionList.Count - 1))
                                Else
                                    resultIdiesConnectionList.Add(matchText)
                                End If
                            End If
                        Next
                        is_added = False
                    End If
                End If
                ' The index is cut at the first "부터", so the next match ending in "까지" can take it
                ' as its parent for range expansion.
                If matchIndex.Replace(",", "").Trim.EndsWith("부터") Then
                    matchIndex = matchIndex.Substring(0, matchIndex.IndexOf("부터")).Trim
                End If
                ' Each entry added here also gets its position and raw match text. A reference
                ' that is already in matchIndexDescList adds nothing.
                If is_added AndAlso matchIndexDescList.Contains(matchIndex) = False Then
                    matchIndexDescList.Add(matchIndex)
                    matchIndexPosList.Add(tmpMinPos)
                    resultIdiesConnectionList.Add(matchText)
                End If

            Next

        End If

        Return resultIdiesConnectionList
    End Function
    ''' <summary>
    ''' Completes currentIndexDesc with the leading pieces of parentIndexDesc. Step one handles a
    ''' current text that opens with a PTTN_CTXT_INDX_SAME_FORE phrase and a CMMD_PTTN_ABBR_INDX
    ''' word: ITEM_ABBR_TYPE gives that word's type, which selects how many parent pieces replace
    ''' the phrase. Step two puts in front the parent pieces ranking below the current text's first
    ''' type.
    ''' </summary>
    Public Shared Function updateIndexDescWithsLast(parentIndexDesc As String, currentIndexDesc As String) As String

        Dim grandParentClassDescList As List(Of String) = New List(Of String)
        Dim parentClassDescList As List(Of String) = New List(Of String)

        Dim grandParentlawPartTypeList As List(Of LawPartType) = New List(Of LawPartType)
        Dim parentlawPartTypeList As List(Of LawPartType) = New List(Of LawPartType)

        Dim lastParentAttachCmmdExp As String = ""

        Dim grandParenetIndexDesc As String = ""

        ' The pattern is anchored at the start and requires whitespace after the abbreviation
        ' word, so that word is the last space-separated token of any match.
        lastParentAttachCmmdExp = "^((" & PatternDefined.PTTN_CTXT_INDX_SAME_FORE & ")\s+(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")\s)"

        grandParenetIndexDesc = currentIndexDesc

        Try
            PARSE_ITEM_FROM_ROW(parentIndexDesc, grandParentClassDescList,
                                grandParentlawPartTypeList)

            If grandParentClassDescList.Count > 0 And grandParentlawPartTypeList.Count > 0 Then

                Dim lastLevelCmmdClassDesc As String = UtilString.getFirstMatch(grandParenetIndexDesc, lastParentAttachCmmdExp)

                Dim obtainedUpperType As LawPartType

                If lastLevelCmmdClassDesc IsNot Nothing AndAlso lastLevelCmmdClassDesc.Length > 0 Then
                    ' The type is read from the text after the last space of the trimmed match,
                    ' which is the abbreviation word.
                    obtainedUpperType = ITEM_ABBR_TYPE(lastLevelCmmdClassDesc.Trim.Substring(lastLevelCmmdClassDesc.Trim.LastIndexOf(" ")).Trim)

                    If grandParentlawPartTypeList.Contains(obtainedUpperType) Then
                        Dim indexPrefix As String = ""

                        ' Parent pieces are copied up to and including the first one of the
                        ' obtained type. JO..SSMO pieces join with no blank, and others take a
                        ' trailing space.
                        For i = 0 To grandParentClassDescList.Count - 1
                            If grandParentlawPartTypeList.Count > i Then

                                If Not grandParentlawPartTypeList(i) = obtainedUpperType Then
                                    indexPrefix += grandParentClassDescList(i)
                                    If Not (grandParentlawPartTypeList(i) >= LawPartType.JO AndAlso grandParentlawPartTypeList(i) <= LawPartType.SSMO) Then
                                        indexPrefix += " "
                                    End If
                                ElseIf grandParentlawPartTypeList(i) = obtainedUpperType Then
                                    indexPrefix += grandParentClassDescList(i)

                                    If (grandParentlawPartTypeList(i) >= LawPartType.JO AndAlso grandParentlawPartTypeList(i) <= LawPartType.SSMO) Then
                                    Else

                                        indexPrefix += " "
                                        Exit For
                                    End If
                                    Exit For
                                End If
                            End If
                        Next

                        If indexPrefix.Length > 0 Then
                            ' Replace removes every occurrence of the matched opening phrase, and
                            ' the parent prefix is then put in front.
                            grandParenetIndexDesc = grandParenetIndexDesc.Replace(lastLevelCmmdClassDesc, "").Trim
                            grandParenetIndexDesc = indexPrefix & grandParenetIndexDesc
                        End If

                    End If
                End If


                ' A parent whose last piece lies in NAME_AT..NAME_AE yields "", even when step one
                ' already built a prefix.
                If grandParentlawPartTypeList.Count > 0 AndAlso _
                    (grandParentlawPartTypeList(grandParentlawPartTypeList.Count - 1) >= LawPartType.NAME_AT _
                        And grandParentlawPartTypeList(grandParentlawPartTypeList.Count - 1) <= LawPartType.NAME_AE) Then

                    Return ""
                End If

                ' The text, possibly rewritten by step one, is parsed again to find its first
                ' type.
                PARSE_ITEM_FROM_ROW(grandParenetIndexDesc, parentClassDescList, parentlawPartTypeList)

                ' Prefixing happens only when the current text's first type is greater than the
                ' parent's first type and is not BYLAW_SUB_TITLE. Copying stops at the first
                ' parent piece that is not below it. Example: parent pieces typed T1 < T2 < T3 and
                ' a current first type T2 put parent piece T1 in front.
                If parentClassDescList.Count > 0 And parentlawPartTypeList.Count > 0 AndAlso _
                    grandParentlawPartTypeList(0) < parentlawPartTypeList(0) AndAlso _
                    Not parentlawPartTypeList(0) = LawPartType.BYLAW_SUB_TITLE Then

                    Dim indexPrefix As String = ""

                    For i = 0 To grandParentClassDescList.Count - 1
                        If grandParentlawPartTypeList.Count > i Then
                            If grandParentlawPartTypeList(i) >= parentlawPartTypeList(0) Then
                                Exit For
                            End If

                            indexPrefix += grandParentClassDescList(i)

                            If Not (grandParentlawPartTypeList(i) >= LawPartType.JO AndAlso grandParentlawPartTypeList(i) <= LawPartType.SSMO) Then

                                indexPrefix += " "
                            End If
                        End If
                    Next

                    If indexPrefix.Length > 0 Then
                        grandParenetIndexDesc = indexPrefix & grandParenetIndexDesc
                    End If
                End If
            End If

        Catch ex As Exception
            ' Exceptions raised by ITEM_ABBR_TYPE or the string handling here reach the caller,
            ' while PARSE_ITEM_FROM_ROW catches and logs its own.
            Throw ex
        End Try

        Return grandParenetIndexDesc
    End Function

End Class
