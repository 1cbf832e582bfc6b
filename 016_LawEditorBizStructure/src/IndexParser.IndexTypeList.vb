' Classifies table-of-contents rows into LawPartType values and pulls their main and sub numbers
' out of the text. PARSE_ITEM_FROM_ROW finds the first symbol pattern that matches at the start of
' a row. It then passes the row and its type to ITEM_NO for the numbers, and passes the type and
' numbers to getIndexStandardSymbol for the normalized text. getIndexFirstType decides a type from
' the row's leading token by its own rules, falling back to the list form of PARSE_ITEM_FROM_ROW,
' and the other getters read the first or last entry of that list parse. The renewIndexTypeList
' overloads update a caller-owned pair of parallel desc and type lists, cutting back stored
' entries by enum comparison as new rows arrive.
Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions

Partial Public Class IndexParser


    ''' <summary>
    ''' 목차의 줄단위 문자열을 받아서 문자열을 해석한다. 
    ''' </summary>
    ''' <param name="indexContents"></param>
    ''' <param name="indexDesc">정형화된 목차 문자열</param>
    ''' <param name="pIndexType">항목의 타입</param>
    ''' <param name="no_"></param>
    ''' <param name="subno_"></param>
    ''' <remarks></remarks>
    Public Shared Sub PARSE_ITEM_FROM_ROW(ByVal indexContents As String, ByRef indexDesc As String, ByRef pIndexType As LawEditor.FrameWork.Com.LawPartType, Optional ByRef no_ As Integer = 0, Optional ByRef subno_ As Integer = 0)
        ' A row that is rejected or matches no pattern leaves indexDesc, pIndexType, no_ and
        ' subno_ exactly as the caller passed them, so callers must preset them.
        Try

            '정형화된 목차로 변환
            Dim pattern As String

            '한글자와 숫자아닌 문자가 섞여 있으면 안됨 - 예) " 파1"
            If indexContents.Trim.Contains(" ") AndAlso indexContents.Trim.Substring(0, indexContents.Trim.IndexOf(" ")).Length < 20 Or indexContents.Trim.Length > 20 Then
                ' AndAlso binds tighter than Or, so the test reads (has a space AndAlso first
                ' token under 20) Or longer than 20. Any inner space exits, since a first token of
                ' 20 or more plus the space already makes the row longer than 20. Only rows of at
                ' most 20 characters with no inner space go on: "제1조" continues, "제1조 목적" stops.
                Exit Sub
            End If


            ' Patterns are tried in array order and the first one that matches at the row's start
            ' wins, so an earlier, more general pattern shadows later ones.
            For i As Integer = 0 To PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1
                pattern = PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(i)
                If Regex.IsMatch(indexContents.Trim, pattern) Then
                    '문장의 첫부분이 패턴에 맞아야 한다.
                    '그렇지 않으면 중간에 패턴이 있으면 엉뚱하게 번호를 부여한다.
                    Dim matchStrFirst As String = Regex.Match(indexContents, pattern).Value

                    ' A pattern that matches only inside the row, after other text, fails this
                    ' start test and the loop moves on to the next pattern.
                    If indexContents.Trim.StartsWith(matchStrFirst) Then
                        '타입결정
                        pIndexType = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i)
                        ' pIndexType was taken from INDEX_TEXT_PATTERNS_TYPE at the same index i
                        ' as INDEX_SYMBOL_PATTERNS_DESC, so the two arrays must stay aligned entry
                        ' for entry. ITEM_NO resets no_ and subno_ before filling them, so caller
                        ' presets are lost from here on.
                        ITEM_NO(indexContents, pIndexType, no_, subno_)
                        ' getIndexStandardSymbol receives only the type and the two numbers, not
                        ' the row text.
                        indexDesc = getIndexStandardSymbol(pIndexType, no_, subno_)
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 목차의 마지막과 같은 문자열을 해석한다. 
    ''' </summary>
    ''' <param name="indexDesc">정형화된 목차 문자열</param>
    ''' <remarks></remarks>
    Public Shared Function getIndexLastType(ByVal indexDesc As String) As LawPartType
        If indexDesc Is Nothing Then
            indexDesc = ""
        End If
        Dim orgIndexDesc As String = indexDesc

        Dim pIndexDescList As New List(Of String)
        Dim pIndexTypeList As New List(Of LawPartType)
        ' This is the list form of PARSE_ITEM_FROM_ROW, read from the end: where one row yields
        ' several entries, the last one decides, while getIndexFirstType and getIndexFirstDesc
        ' read entry 0.
        PARSE_ITEM_FROM_ROW(orgIndexDesc, pIndexDescList, pIndexTypeList)
        If pIndexTypeList.Count > 0 Then
            Return pIndexTypeList(pIndexTypeList.Count - 1)
        Else
            Return LawPartType.NULL
        End If

    End Function


    ''' <summary>
    ''' 목차의 첫번째와 같은 문자열을 해석한다. 
    ''' </summary>
    ''' <param name="indexDesc">정형화된 목차 문자열</param>
    Public Shared Function getIndexFirstType(ByVal indexDesc As String) As LawPartType
        '목차문자열이 없으면
        If indexDesc Is Nothing OrElse indexDesc.Trim.Length = 0 Then Return LawPartType.NULL

        '개정이력일 세팅방어 코드 추가
        Dim r As Regex = New Regex(PatternDefined.REVISION_HISTORY_DATE_PATTERN)

        ' Only a REVISION_HISTORY_DATE_PATTERN match at the very start of the trimmed row makes it
        ' NULL; a match later in the row lets classification go on.
        Dim mc As MatchCollection = r.Matches(indexDesc)

        If mc IsNot Nothing AndAlso mc.Count > 0 Then
            For Each m As Match In mc
                If indexDesc.Trim.StartsWith(m.Value.Trim) Then
                    Return LawPartType.NULL
                End If
            Next
        End If

        Dim indexTexts As String = indexDesc.Trim

        '첫번째 스페이스까지로 한정한다.
        If indexTexts.Trim.Contains(" ") Then
            ' InStr is 1-based, so the cut keeps the first space: "제1조 목적" becomes "제1조 " with a
            ' trailing blank, which the Trim calls below ignore.
            indexTexts = indexTexts.Trim.Substring(0, InStr(indexTexts.Trim, " "))
        End If
        If indexTexts.Trim.Contains(" ") Then
            indexTexts = indexTexts.Trim.Substring(0, InStr(indexTexts.Trim, " "))
        ElseIf indexTexts.Contains(".") Then
            '괄호 제외
            Dim replaceTexts As String = indexTexts
            ' Runs such as "3.1.2" or "1.23" (digits, a dot, then at least two more digits) are
            ' removed from a copy so their inner dots are not taken as the terminator. "3.1.2"
            ' leaves nothing and the row is NULL, while "1." has no such run and keeps its dot.
            If Regex.IsMatch(indexTexts, "\d{1,}\.\d{1,}(\.)?\d{1,}?(\.)?") Then
                Dim numberMatches As MatchCollection = Regex.Matches(replaceTexts, "\d{1,}\.\d{1,}(\.)?\d{1,}?(\.)?")
                For i1 As Integer = 0 To numberMatches.Count - 1
                    replaceTexts = replaceTexts.Replace(numberMatches(i1).Value, "")
                Next
            End If
            If replaceTexts.Length > 0 AndAlso replaceTexts.Contains(".") Then
                ' The cut is measured on the uncut text, so its first dot counts even when it sat
                ' inside a removed run: "1.12가." leaves "가." after removal and is then cut to
                ' "1.".
                indexTexts = indexTexts.Trim.Substring(0, indexTexts.Trim.IndexOf(".") + 1)
            Else
                Return LawPartType.NULL
            End If
        ElseIf indexTexts.Contains(")") Then
            ' A token with no dot but a ")" is cut just past its first ")", so "1)목적" is judged as
            ' "1)".
            indexTexts = indexTexts.Trim.Substring(0, indexTexts.Trim.IndexOf(")") + 1)
        End If

        ' A 제 token is tested against only the first seven INDEX_TEXT_PATTERNS_DESC entries, each
        ' returning the type at the same index. If none matches, no Return runs and control
        ' reaches the PARSE_ITEM_FROM_ROW fallback at the end.
        If indexTexts.Trim.StartsWith("제") Then
            '제n장, 제n조, ...
            For i As Integer = 0 To 6
                Dim pattern As String = PatternDefined.INDEX_TEXT_PATTERNS_DESC(i)
                If Regex.IsMatch(indexTexts, pattern) Then
                    Return PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i)
                End If
            Next
        ElseIf indexTexts.Trim.EndsWith(".") Then
            '1. 2.....
            If Regex.IsMatch(indexTexts.Trim, "^\d{1,}") Then  'startwith 숫자로 시작하면
                ' numberText is the token up to its first dot. With 의, dots and spaces removed,
                ' "3의2." gives "32" and is HO, while "3가." gives "3가" and is NULL.
                Dim numberText As String = indexTexts.Substring(0, indexTexts.IndexOf(".") + 1)
                Dim restText As String = indexDesc.Substring(indexTexts.IndexOf(".") + 1)
                numberText = numberText.Replace("의", "").Replace(".", "").Replace(" ", "").Trim
                If IsNumeric(numberText) Then
                    Return LawPartType.HO
                Else
                    Return LawPartType.NULL
                End If
            Else
                ''가. 나...
                '숫자가 아닌 문자
                If Regex.IsMatch(indexTexts.Trim, "^[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "]") Then
                    ' INDEX_SYMBOL_MOK_DESC sits inside [ ], so each of its characters is one
                    ' allowed first character; the rest of the token is not checked.
                    Return LawPartType.MO
                Else
                    Return LawPartType.NULL
                End If
            End If
        ElseIf indexTexts.Trim.EndsWith(")") Then
            ' The leading "(" separates the parenthesized forms from the bare ones, and within
            ' each, a digit anywhere in the token picks the number path before the symbol path is
            ' tried.
            If indexTexts.Trim.StartsWith("(") Then
                '(1),(2)....
                If Regex.IsMatch(indexTexts, "\d{1,}") Then
                    ' After removing 의, both parentheses and spaces, "(2의3)" gives "23" and is
                    ' SSHO, while "(2가)" gives "2가" and is NULL.
                    Dim numberText As String = indexTexts.Substring(0, indexTexts.IndexOf(")") + 1)
                    numberText = numberText.Replace("의", "").Replace("(", "").Replace(")", "").Replace(" ", "").Trim
                    If IsNumeric(numberText) Then
                        Return LawPartType.SSHO
                    Else
                        Return LawPartType.NULL
                    End If
                ElseIf Regex.IsMatch(indexTexts.Trim, "^(\()[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](\))") Then
                    ' This form needs exactly one symbol character between "(" and ")" at the
                    ' token's start.
                    Return LawPartType.SSMO
                Else
                    Return LawPartType.NULL
                End If
            Else
                '1), 2).... or 가), 나)...
                If Regex.IsMatch(indexTexts.Trim, "\d{1,}") Then
                    ' The same number test without the "(": "1)" gives "1" and "1의2)" gives "12",
                    ' and both are SHO.
                    Dim numberText As String = indexTexts.Substring(0, indexTexts.IndexOf(")") + 1)
                    numberText = numberText.Replace("의", "").Replace(")", "").Replace(" ", "").Trim
                    If IsNumeric(numberText) Then
                        Return LawPartType.SHO
                    Else
                        Return LawPartType.NULL
                    End If
                ElseIf Regex.IsMatch(indexTexts.Trim, "^[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](\))") Then
                    Return LawPartType.SMO
                Else
                    Return LawPartType.NULL
                End If
            End If
        ElseIf UtilString.startsWith(indexTexts, PatternDefined.INDEX_GIHO_LIST_HANG) Then
            '①...  
            Return LawPartType.HA
        ElseIf indexTexts.StartsWith("별표") Then
            ' These name checks come after the punctuation cases, so a token such as "별표1." is
            ' already settled by the dot branch.
            Return LawPartType.NAME_AT
        ElseIf indexTexts.StartsWith("서식") Or indexTexts.StartsWith("별지") Then
            Return LawPartType.NAME_FM
        ElseIf indexTexts.Trim.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun) Then
            Return LawPartType.PREV
        End If

        Dim pIndexDescList As New List(Of String)
        Dim pIndexTypeList As New List(Of LawPartType)
        ' Reached only when the 제 branch found no pattern or no earlier case applied. The
        ' shortened token, not the full row, is parsed, and its first type is returned.
        PARSE_ITEM_FROM_ROW(indexTexts, pIndexDescList, pIndexTypeList)
        If pIndexTypeList.Count > 0 Then
            Return pIndexTypeList(0)
        Else
            Return LawPartType.NULL
        End If
    End Function


    ''' <summary>
    ''' 처음에 나오는 목차를 찾아서 문자열로 반환한다
    ''' </summary>
    ''' <param name="indexDesc">정형화된 목차 문자열</param>
    ''' <returns></returns>
    Public Shared Function getIndexFirstDesc(ByVal indexDesc As String) As String
        Dim pIndexDescList As New List(Of String)
        Dim pIndexTypeList As New List(Of LawPartType)
        '2. 밑줄리스트 타입변환
        PARSE_ITEM_FROM_ROW(indexDesc, pIndexDescList, pIndexTypeList)

        ' The count is read from the type list but the value from the desc list, so both must be
        ' filled together. With no parse, the input comes back unchanged.
        If pIndexTypeList.Count > 0 Then
            Return pIndexDescList(0)
        Else
            Return indexDesc
        End If
    End Function

    ''' <summary>
    ''' 목차타입 리스트에서 하나의 열을 추가할때 타입이 숫자보다 큰 인덱스를 가진 타입인 경우 삭제한다
    ''' </summary>
    ''' <param name="pIndexDescList">기존 IndexDesc 리스트</param>
    ''' <param name="pIndexTypeList">기존 IndexType 리스트</param>
    ''' <param name="newIndexDesc">새로운  IndexDesc</param>
    Public Shared Sub renewIndexTypeList(ByRef pIndexDescList As List(Of String), ByRef pIndexTypeList As List(Of LawPartType), ByVal newIndexDesc As String)
        ' The new row is parsed into fresh lists, so the stored lists are touched only after the
        ' comparison below.
        Dim pNewIndexDescList As New List(Of String)
        Dim pNewIndexTypeList As New List(Of LawPartType)
        '2. 밑줄리스트 타입변환
        PARSE_ITEM_FROM_ROW(newIndexDesc, pNewIndexDescList, pNewIndexTypeList)


        ' An empty stored list simply takes the parsed row, whatever its type.
        If pIndexTypeList.Count > 0 Then
            If pNewIndexTypeList.Count > 0 Then
                Dim matcheIndex = -1
                For i = 0 To pIndexTypeList.Count - 1
                    ' This compares enum values and keeps the first position at or above the new
                    ' type. With stored values 1, 5, 3 and a new 4, the match is
                    ' position 1, leaving only 1. With 1, 3, 5 and a new 3, the 3 and the 5 are removed.
                    If pIndexTypeList(i) >= pNewIndexTypeList(0) Then
                        matcheIndex = i
                        ' Exit For makes this the first such position; the two-list overload keeps
                        ' scanning and uses the last one.
                        Exit For
                    End If
                Next
                If matcheIndex >= 0 Then
                    ' This branch trims, then adds the new row. The desc list is
                    ' checked separately because it may be shorter than the type list.
                    For i = pIndexTypeList.Count - 1 To matcheIndex Step -1
                        pIndexTypeList.RemoveAt(i)
                        If pIndexDescList.Count > i Then
                            pIndexDescList.RemoveAt(i)
                        End If
                    Next
                    ' Afterwards every stored type before the appended block is lower than the
                    ' block's first type, because the cut started at the first entry that was not.
                    pIndexDescList.AddRange(pNewIndexDescList)
                    pIndexTypeList.AddRange(pNewIndexTypeList)
                Else
                    ' Here no stored type is at or above the new one, so the parsed row is
                    ' appended. If the new row parses to nothing, both lists stay as they are.
                    pIndexDescList.AddRange(pNewIndexDescList)
                    pIndexTypeList.AddRange(pNewIndexTypeList)
                End If
            End If
        Else
            pIndexDescList.AddRange(pNewIndexDescList)
            pIndexTypeList.AddRange(pNewIndexTypeList)
        End If


    End Sub

    ''' <summary>
    ''' 목차타입 리스트에서 하나의 열을 추가할때 타입이 숫자보다 큰 인덱스를 가진 타입인 경우 삭제한다
    ''' </summary>
    ''' <param name="pIndexDescList">기존 IndexDesc 리스트</param>
    ''' <param name="pIndexTypeList">기존 IndexType 리스트</param>
    ''' <param name="newIndexDescList">새로운  IndexDesc 리스트</param>
    Public Shared Sub renewIndexTypeList(ByRef pIndexDescList As List(Of String), ByRef pIndexTypeList As List(Of LawPartType), ByVal newIndexDescList As List(Of String), ByVal newIndexTypeList As List(Of LawPartType))

        ' Unlike the single-row overload, trimming adds nothing here. Only the first new type is
        ' compared, and an empty stored list takes the new lists whole.
        If pIndexTypeList.Count > 0 Then
            ' An empty new type list leaves the stored lists untouched.
            If newIndexTypeList.Count > 0 Then
                Dim matcheIndex = -1
                For i = 0 To pIndexTypeList.Count - 1
                    ' With no Exit For, matcheIndex ends at the last position at or above the new
                    ' type. Stored 1, 3, 5 with a new 3 marks positions 1 and 2, so only the 5 is
                    ' removed, leaving 1 and 3; the single-row overload would leave only 1. Stored
                    ' 1, 5, 3 with a new 4 cuts from position 1, leaving 1.
                    If pIndexTypeList(i) >= newIndexTypeList(0) Then
                        matcheIndex = i
                    End If
                Next
                If matcheIndex >= 0 Then
                    For i = pIndexTypeList.Count - 1 To matcheIndex Step -1
                        pIndexTypeList.RemoveAt(i)
                        If pIndexDescList.Count > i Then
                            pIndexDescList.RemoveAt(i)
                        End If
                    Next
                Else
                    pIndexDescList.AddRange(newIndexDescList)
                    pIndexTypeList.AddRange(newIndexTypeList)
                End If
            End If
        Else
            pIndexDescList.AddRange(newIndexDescList)
            pIndexTypeList.AddRange(newIndexTypeList)
        End If


    End Sub



    ''' <summary>
    ''' 목차내용으로 부터 항목번호, 호번호를 가져온다
    ''' </summary>
    ''' <param name="innn_desc">목차표시</param>
    ''' <remarks>호수는 목차를 규칙에 맞게 만들어주면 된다
    ''' 제1호의1, 제2호의2 형태로 나타낸다.
    ''' 목표, 목전,...은 숫자만 가져온다
    ''' 그외에는 숫자가 없으면 1을 리턴
    ''' </remarks>
    Public Shared Sub ITEM_NO(ByVal innn_desc As String, ByVal item_type As LawPartType, ByRef no_ As Integer, ByRef subno_ As Integer)

        Try
            ' Both outputs start at 0, so a blank description, and any type not handled below,
            ' ends with 0 and 0.
            no_ = 0
            subno_ = 0
            If innn_desc Is Nothing OrElse innn_desc.Trim.Length = 0 Then
                Exit Sub
            End If
            ' innn_desc is trimmed here, so the Trim calls and index lookups below all work on the
            ' same text.
            innn_desc = innn_desc.Trim

            ' The BU_CHOO..BO_MOK range relies on the declaration order of LawPartType. Reordering
            ' the enum changes which types take this path. A 부칙 heading (NAME_AD) is numbered by
            ' its digits too, named alone, as a range from it would take NAME_FM with it.
            If (item_type <= LawPartType.BO_MOK AndAlso item_type >= LawPartType.BU_CHOO) _
                OrElse item_type = LawPartType.NAME_AD _
                OrElse item_type = LawPartType.HO _
                OrElse item_type = LawPartType.SHO _
                OrElse item_type = LawPartType.SSHO Then
                Dim m As Match = Nothing
                ' Only the first digit run is the main number: "제12조의3" gives 12 here, and the 3
                ' is read below as the sub number.
                m = Regex.Match(innn_desc, "\d{1,}")

                '숫자 못찾으면 1
                no_ = 1

                If m IsNot Nothing Then

                    Dim noStr As String = m.Value
                    ' Regex.Match returns an unsuccessful match whose Value is empty, not Nothing,
                    ' so a description without digits keeps no_ at 1.
                    If noStr IsNot Nothing AndAlso noStr.Trim.Length > 0 AndAlso IsNumeric(noStr) Then
                        no_ = UtilString.toInt(noStr)
                    End If


                    If item_type >= LawPartType.BU_CHOO AndAlso item_type <= LawPartType.BO_MOK Then
                        ' no_ is an Integer, so the prefix check uses its plain decimal form:
                        ' "제03" gives no_ 3 but fails StartsWith("제3"), and subno_ stays 0.
                        If innn_desc.Trim.StartsWith("제" & no_) Then
                            ' The sub number needs the exact text 제, then no_, then the name from
                            ' ITEM_TYPE_NAME, then 의, followed by digits; those trailing digits
                            ' become subno_.
                            Dim checkStr As String = ITEM_TYPE_NAME(item_type) & "의"
                            m = Regex.Match(innn_desc, "제" & no_ & checkStr & "\d{1,}")
                            If innn_desc.Trim.StartsWith("제" & no_ & checkStr) And Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("제" & no_ & checkStr, "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("제" & no_ & checkStr, ""))
                                End If
                            End If
                        ElseIf innn_desc.Trim.StartsWith("第" & no_) Then
                            ' The same rule for the 第 prefix, with the name taken from
                            ' ITEM_ORI_TEXT_TYPE.
                            Dim checkStr As String = ITEM_ORI_TEXT_TYPE(item_type) & "의"
                            m = Regex.Match(innn_desc, "第" & no_ & checkStr & "\d{1,}")
                            If innn_desc.Trim.StartsWith("第" & no_ & checkStr) And Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("第" & no_ & checkStr, "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("第" & no_ & checkStr, ""))
                                End If
                            End If
                        End If
                    ElseIf innn_desc.Trim.StartsWith("제" & no_ & "호의") And item_type = LawPartType.HO Then
                        '제n호 (HO)
                        If innn_desc.Contains(".") And innn_desc.Contains("의") AndAlso innn_desc.IndexOf(".") < innn_desc.IndexOf("의") Then
                            '목차 앞부분에서 의가 나올때 - 숫자로 간주
                            m = Regex.Match(innn_desc, "의\d{1,}")
                            If Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("의", "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("의", ""))
                                End If
                            End If
                        ElseIf innn_desc.Trim.StartsWith("제" & noStr & "호의") Then
                            ' "제3호의2" leaves "2" and gives subno_ 2. Any trailing text, as in
                            ' "제3호의2 목적", makes the remainder non-numeric, and subno_ stays 0.
                            Dim remains As String = innn_desc.Trim.Substring(("제" & noStr & "호의").Length, innn_desc.Trim.Length - ("제" & noStr & "호의").Length)
                            If IsNumeric(remains) Then
                                subno_ = UtilString.toInt(remains)
                            End If
                        ElseIf innn_desc.Contains(" ") And innn_desc.Contains("의") AndAlso innn_desc.IndexOf(" ") > innn_desc.IndexOf("의") Then
                            '목차 앞부분에서 의가 나올때 - 숫자로 간주
                            m = Regex.Match(innn_desc, "의\d{1,}")
                            If Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("의", "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("의", ""))
                                End If
                            End If
                        Else
                            subno_ = 0
                        End If
                    ElseIf innn_desc.Contains("의") And item_type = LawPartType.HO Then
                        '제n호 (HO)
                        If innn_desc.Contains(".") And innn_desc.Contains("의") AndAlso innn_desc.IndexOf(".") > innn_desc.IndexOf("의") Then
                            '목차 앞부분에서 의가 나올때 - 숫자로 간주
                            m = Regex.Match(innn_desc, "의\d{1,}")
                            ' Here 의 comes before the dot: "3의2." matches "의2" and gives subno_ 2.
                            ' Only the first 의 followed by digits is used.
                            If Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("의", "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("의", ""))
                                End If
                            End If
                        Else
                            subno_ = 0
                        End If

                    ElseIf innn_desc.Contains("의") And (item_type = LawPartType.SHO Or item_type = LawPartType.SSHO) Then
                        '의가 끝에 있으면 숫자로 간주한다.
                        If innn_desc.Contains(")") And innn_desc.Contains("의") AndAlso innn_desc.IndexOf(")") > innn_desc.IndexOf("의") Then
                            '목차 앞부분에서 의가 나올때 - 숫자로 간주
                            m = Regex.Match(innn_desc, "의\d{1,}")
                            ' Here 의 comes before the ")": "1의2)" and "(1의2)" both give subno_ 2.
                            If Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("의", "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("의", ""))
                                End If
                            End If
                        ElseIf innn_desc.Contains(" ") And innn_desc.Contains("의") AndAlso innn_desc.IndexOf(" ") > innn_desc.IndexOf("의") Then
                            '목차 앞부분에서 의가 나올때 - 숫자로 간주
                            m = Regex.Match(innn_desc, "의\d{1,}")
                            ' Without a ")" after 의, a space after it serves the same purpose, as
                            ' in "1의2 목적".
                            If Not m Is Nothing Then
                                If IsNumeric(m.Value.Replace("의", "")) Then
                                    subno_ = UtilString.toInt(m.Value.Replace("의", ""))
                                End If
                            End If
                        Else
                            subno_ = 0
                        End If
                    Else
                        subno_ = 0
                    End If
                    ' Every type in the numbered group leaves here, so none of them reaches the
                    ' later branches.
                    Exit Sub

                End If
            ElseIf item_type = LawPartType.HA Then
                '+----------------------------------------
                '|항번호 결정 : 숫자, ①,... 순서로 찾는다.
                '+----------------------------------------
                For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length - 1
                    ' Position i in INDEX_GIHO_LIST_HANG gives number i + 1. An entry matches as
                    ' the first character, or as "(" plus the entry in the first two characters;
                    ' the second form needs more than two characters.
                    If innn_desc.Trim.Substring(0, 1) = PatternDefined.INDEX_GIHO_LIST_HANG(i) Or (innn_desc.Trim.Length > 2 AndAlso innn_desc.Trim.Substring(0, 2).Equals("(" & PatternDefined.INDEX_GIHO_LIST_HANG(i))) Then
                        no_ = i + 1
                        Exit For
                    End If
                Next
                If innn_desc.Trim.StartsWith("제") Then
                    '제5항
                    Dim m As Match = Regex.Match(innn_desc, "\d{1,}")
                    If Not m Is Nothing Then
                        Dim no_substr As String = m.Value
                        ' The 제 form overrides any symbol match, but only when the first digit run
                        ' is followed by 항: "제05항" gives 5, while "제5조" keeps whatever the loop
                        ' set.
                        If IsNumeric(no_substr) And innn_desc.Trim.StartsWith("제" & m.Value & "항") Then
                            no_ = UtilString.toInt(m.Value)
                        End If
                    End If
                ElseIf no_ = 0 AndAlso innn_desc.Trim.StartsWith("<") AndAlso innn_desc.Contains(">") Then
                    '<5>
                    Dim m As Match = Regex.Match(innn_desc, "\d{1,}")
                    ' The <n> form is tried only when no symbol matched, and it gives 1 when no
                    ' digits follow.
                    no_ = 1
                    If Not m Is Nothing Then
                        Dim no_substr As String = m.Value
                        If no_substr IsNot Nothing AndAlso no_substr.Trim.Length > 0 AndAlso IsNumeric(no_substr) Then
                            no_ = UtilString.toInt(m.Value)
                        End If
                    End If
                End If

                ' An HA row still at 0 here becomes 1.
                If no_ = 0 Then
                    no_ = 1
                    Exit Sub
                End If
            ElseIf item_type = LawPartType.MO Or item_type = LawPartType.SMO Or item_type = LawPartType.SSMO Then
                '가 나 다 라 - 숫자가 아님에 주의
                For i As Integer = 0 To PatternDefined.INDEX_GIHO_LIST_MOK.Length - 1
                    ' StartsWith allows multi-character entries, and the first entry in list order
                    ' that prefixes the text sets no_. An unmatched symbol leaves no_ at 0, since
                    ' nothing in this branch defaults it.
                    If innn_desc.Trim.StartsWith(PatternDefined.INDEX_GIHO_LIST_MOK(i)) Or innn_desc.Trim.StartsWith("(" & PatternDefined.INDEX_GIHO_LIST_MOK(i)) Then
                        no_ = i + 1
                        Exit For
                    End If
                Next
                ' Only MO takes the dot form. The ")" form below has no type test, so it serves
                ' SMO and SSMO, and also MO when the dot test fails.
                If item_type = LawPartType.MO AndAlso innn_desc.Contains("의") AndAlso innn_desc.Contains(".") AndAlso innn_desc.Trim.IndexOf("의") < innn_desc.Trim.IndexOf(".") Then
                    '목차 앞부분에서 의가 나올때 - 숫자로 간주
                    Dim chk As String = innn_desc.Substring(innn_desc.IndexOf("의") + 1, innn_desc.Length - (innn_desc.IndexOf("의") + 1))
                    ' chk is everything after the first 의, cut at its first dot. With a symbol X,
                    ' "X의2." gives "2" and subno_ 2, while "X의2가." gives "2가" and leaves subno_ 0.
                    If chk.IndexOf(".") > 0 Then
                        chk = chk.Substring(0, chk.IndexOf("."))
                    End If
                    If IsNumeric(chk) Then
                        subno_ = UtilString.toInt(chk)
                        Exit Sub
                    End If
                ElseIf innn_desc.Contains("의") AndAlso innn_desc.Contains(")") AndAlso innn_desc.Trim.IndexOf("의") < innn_desc.Trim.IndexOf(")") Then
                    '목차 앞부분에서 의가 나올때 - 숫자로 간주
                    Dim chk As String = innn_desc.Substring(innn_desc.IndexOf("의") + 1, innn_desc.Length - (innn_desc.IndexOf("의") + 1))
                    ' The same cut at the first ")": "(X의3)" gives "3" and subno_ 3.
                    If chk.IndexOf(")") > 0 Then
                        chk = chk.Substring(0, chk.IndexOf(")"))
                    End If
                    If IsNumeric(chk) Then
                        subno_ = UtilString.toInt(chk)
                        Exit Sub
                    End If
                End If

            ElseIf item_type = LawPartType.NAME_AT Or item_type = LawPartType.NAME_FM Or item_type = LawPartType.NAME_AE Then
                ' The type's own pattern is tried first, then the FM pattern, then the attach
                ' pattern, so a row can take its numbers from a pattern of another kind.
                Dim srchPattern As String = ""
                If item_type = LawPartType.NAME_AT Then
                    srchPattern = PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT
                ElseIf item_type = LawPartType.NAME_FM Then
                    srchPattern = PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT
                ElseIf item_type = LawPartType.NAME_AE Then
                    srchPattern = PatternDefined.DOC_ATTACH_INDEX_SYMBOL_INTEXT
                End If

                Dim pattern As String = srchPattern

                If Regex.IsMatch(innn_desc, pattern) Then
                    Dim mc As MatchCollection = Regex.Matches(innn_desc, pattern)
                    ' The first match holding digits decides: its first digit run becomes no_ and
                    ' its second, if any, becomes subno_, with the strings converted to Integer on
                    ' assignment. Matches without digits are skipped, and if none has digits, both
                    ' stay 0.
                    For i As Integer = 0 To mc.Count - 1
                        Dim fstr As String = mc(i).Value
                        Dim mc_no As MatchCollection = Regex.Matches(fstr, "\d{1,}")
                        If mc_no.Count > 0 Then
                            no_ = mc_no(0).Value
                            If mc_no.Count > 1 Then
                                subno_ = mc_no(1).Value
                            End If
                            Exit For
                        End If
                    Next
                    Exit Sub
                ElseIf Regex.IsMatch(innn_desc, PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT) Then
                    Dim mc As MatchCollection = Regex.Matches(innn_desc, PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT)
                    For i As Integer = 0 To mc.Count - 1
                        Dim fstr As String = mc(i).Value
                        Dim mc_no As MatchCollection = Regex.Matches(fstr, "\d{1,}")
                        If mc_no.Count > 0 Then
                            no_ = mc_no(0).Value
                            If mc_no.Count > 1 Then
                                subno_ = mc_no(1).Value
                            End If
                            Exit For
                        End If
                    Next
                    Exit Sub
                ElseIf Regex.IsMatch(innn_desc, PatternDefined.DOC_ATTACH_INDEX_SYMBOL_INTEXT) Then
                    Dim mc As MatchCollection = Regex.Matches(innn_desc, PatternDefined.DOC_ATTACH_INDEX_SYMBOL_INTEXT)
                    For i As Integer = 0 To mc.Count - 1
                        Dim fstr As String = mc(i).Value
                        Dim mc_no As MatchCollection = Regex.Matches(fstr, "\d{1,}")
                        If mc_no.Count > 0 Then
                            no_ = mc_no(0).Value
                            If mc_no.Count > 1 Then
                                subno_ = mc_no(1).Value
                            End If
                            Exit For
                        End If
                    Next
                    Exit Sub
                End If
            ElseIf item_type = LawPartType.JA Then
                ' JA takes only the first digit run as no_. subno_ stays 0, and a description
                ' without digits leaves no_ at 0.
                Dim mc_no As MatchCollection = Regex.Matches(innn_desc, "\d{1,}")
                If mc_no.Count > 0 Then
                    no_ = mc_no(0).Value
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
