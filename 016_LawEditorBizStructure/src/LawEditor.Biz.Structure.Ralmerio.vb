' Maps law part kinds to numeric style sequence numbers, and strips or extracts revision-history
' text from law content strings using the regex lists in PatternDefined. getHwpStyleSeq turns a
' part, or its type, into a number from 1 to 10, with 9 as the fallback. manageRevisionHistory
' sends text through pattern lists in order: it rewrites or removes matches, or in NONE mode
' returns the first non-blank submatch. findRevisionHistory and RemoveHTMLTag call it, or its
' helper updateRevisionHistory, with a fixed mode. RemoveRevisionHistory and getRevisionHistory
' share one line-by-line pipeline: split lines, drop tag patterns, cut trailing history, then
' apply delete patterns.
Imports System.Threading
Imports LawEditor.FrameWork.Com

Imports System.Text.RegularExpressions

Public Class IndexStyleUtil

    ''' <summary>
    ''' A null part gets the fallback 9. A HA part whose m_item_mno is 1 gets 1, the JO value,
    ''' instead of the HA value 2. Every other part defers to the type overload.
    ''' </summary>
    Public Shared Function getHwpStyleSeq(LawPart As LawPart) As Integer

        If LawPart Is Nothing Then Return 9

        If LawPart.m_indx_type = LawPartType.HA And LawPart.m_item_mno = 1 Then
            Return 1
        End If

        Return getHwpStyleSeq(LawPart.m_indx_type)
    End Function

    Public Shared Function getHwpStyleSeq(idxType As LawPartType) As Integer

        ' A fixed table from part type to sequence number. HO, MO, BU and MUN share 10, JO through
        ' PY run 1 to 8, and any other type gets 9, the same value the part overload returns for
        ' Nothing.
        Select Case idxType
            Case LawPartType.HO, LawPartType.MO, LawPartType.BU, LawPartType.MUN
                Return 10
            Case LawPartType.JO
                Return 1
            Case LawPartType.HA
                Return 2
            Case LawPartType.SUB_HANG
                Return 3
            Case LawPartType.JA
                Return 4
            Case LawPartType.JE
                Return 5
            Case LawPartType.GW
                Return 6
            Case LawPartType.DUM
                Return 7
            Case LawPartType.PY
                Return 8
            Case Else
                Return 9
        End Select

    End Function

#Region "개정문 처리 관련 함수 "

    ''' <summary>
    ''' 개정문 삭제 처리 
    ''' </summary>
    ''' <param name="pattern"></param>
    ''' <param name="text"></param>
    ''' <param name="processType"></param>
    ''' <returns></returns>
    ''' <remarks>'2015.06.10</remarks>
    Public Shared Function updateRevisionHistory(pattern As String, ByRef text As String, processType As FrameWork.Com.CommandProcessType)

        '추가 
        If processType = CommandProcessType.BACKWARD Then
            ' In BACKWARD and FORWARD modes every branch removes all matches of pattern from text,
            ' so the "삭제" check does not change the outcome. The function has no As clause, so its
            ' result is Object and callers assign it into String variables.
            If text.Contains("삭제") Then
                Return UtilString.RegExpReplace(pattern, text, "")
            Else
                Return UtilString.RegExpReplace(pattern, text, "")
            End If
        ElseIf processType = CommandProcessType.FORWARD Then
            Return UtilString.RegExpReplace(pattern, text, "")
        Else
            ' Any other mode, such as NONE from findRevisionHistory, leaves text untouched and
            ' returns submatch 0 of the pattern through RegExpReturnSubMatch.
            Return UtilString.RegExpReturnSubMatch(pattern, text, 0, True)
        End If

    End Function

    ''' <summary>
    ''' 개정이력처리 관련 함수 
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <param name="processType"></param>
    ''' <param name="bStyling"></param>
    ''' <returns></returns>
    ''' <remarks>'2015.06.10</remarks>
    Public Shared Function manageRevisionHistory(sText As String, processType As FrameWork.Com.CommandProcessType, bStyling As Boolean, Optional ByVal lawType As FrameWork.Com.LawMainDataWorkType = FrameWork.Com.LawMainDataWorkType.Converge) As String

        ' Blank or whitespace-only input returns "" before any pattern is tried.
        If sText Is Nothing OrElse sText.Trim.Length = 0 Then Return ""

        Dim sRtnText, sBefore As String, i As Integer
        ' sRtnText starts as the input, so in BACKWARD mode a text that matches no pattern comes
        ' back unchanged.
        sRtnText = sText

        Try

            '추가  , 삭제
            If processType = CommandProcessType.BACKWARD Then
                '개정이력삭제 
                If False And lawType = FrameWork.Com.LawMainDataWorkType.Converge Then
                    Dim arrSearchText As String
                    For Each arrSearchText In PatternDefined.REVISION_HISTORY_CONTENTS_OPTION
                        If UtilString.hasMatches(sText, arrSearchText) Then
                            '개정문 내용아니면 처리 
                            If UtilString.getMatches(sText, PatternDefined.INTENT_PATTERN_USER_FORCED_LIST).Count = 0 Then
                                sRtnText = updateRevisionHistory(arrSearchText, sText, processType)
                                If processType = CommandProcessType.BACKWARD Then
                                    sText = sRtnText
                                End If
                            End If
                        End If
                    Next
                End If

                '개정문 삭제 처리 
                For Each arrSearchText As String In PatternDefined.REVISION_HISTORY_CONTENTS_DELETE
                    ' Each delete pattern is tried in turn. A match is acted on only when the
                    ' trimmed text ends with it, meaning the history sits at the end. All matches
                    ' of that pattern then become "삭제", and sText is updated so the next pattern
                    ' sees the rewritten text.
                    If UtilString.hasMatches(sText, arrSearchText) Then

                        Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(sText, arrSearchText)
                        For k As Integer = 0 To matches.Count - 1
                            sBefore = matches(k).Value
                            '개정문 제대로 인식된 경우 
                            If Not (sBefore Is Nothing) AndAlso sBefore.Length > 0 AndAlso sText.Trim.EndsWith(sBefore) Then
                                sRtnText = CType(UtilString.RegExpReplace(arrSearchText, sText, "삭제"), String)
                                If processType = CommandProcessType.BACKWARD Then
                                    sText = sRtnText
                                End If
                                ' Exit For leaves only the match loop; the outer loop continues
                                ' with the next delete pattern.
                                Exit For
                            End If
                        Next

                    End If
                Next
            Else
                ' Outside BACKWARD mode the result starts empty. In FORWARD mode sText is never
                ' reassigned, so each matching option pattern is applied to the original text, and
                ' sRtnText ends as the result of the last one.
                sRtnText = ""
                For Each sIdxPattern As String In PatternDefined.REVISION_HISTORY_CONTENTS_OPTION
                    If UtilString.hasMatches(sText, sIdxPattern) Then
                        sRtnText = updateRevisionHistory(sIdxPattern, sText, processType)
                        If processType = CommandProcessType.BACKWARD Then
                            sText = sRtnText
                        End If
                        ' In NONE mode the first pattern giving a non-blank submatch is returned
                        ' at once, and later patterns, including the HTML list, are skipped.
                        If processType = CommandProcessType.NONE And sRtnText IsNot Nothing AndAlso sRtnText.Trim.Length > 0 Then
                            Return sRtnText
                        End If
                    End If
                Next
            End If

            '2015.09.23-  개선된 로직 적용[html tag제거 로직]
            For Each sIdxPattern As String In PatternDefined.HTML_TAG_CONTENTS_LIST
                ' Tag patterns run after the history step in every mode. In BACKWARD they strip
                ' tags from the already rewritten text; in NONE they are a second place to find a
                ' submatch.
                If UtilString.hasMatches(sText, sIdxPattern) Then

                    sRtnText = updateRevisionHistory(sIdxPattern, sText, processType)
                    If processType = CommandProcessType.BACKWARD Then
                        sText = sRtnText
                    End If
                    If processType = CommandProcessType.NONE And sRtnText IsNot Nothing AndAlso sRtnText.Trim.Length > 0 Then
                        Return sRtnText
                    End If
                End If
            Next

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

        ' Also reached after a ThreadInterruptedException is caught above without rethrow, so the
        ' caller then gets whatever sRtnText held at that point.
        Return sRtnText

    End Function

    ''' <summary>
    ''' tag제거 
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <remarks></remarks>
    Public Shared Sub RemoveHTMLTag(ByRef sText As String)

        ' Starting at 1 skips the first entry of HTML_TAG_CONTENTS_LIST, as the per-line tag loops
        ' below also do. Each remaining pattern removes all its matches from sText in place
        ' through BACKWARD mode.
        Dim nSrc As Integer = 1
        For nIdx As Integer = nSrc To PatternDefined.HTML_TAG_CONTENTS_LIST.Length - 1

            Dim sIdxPattern As String = PatternDefined.HTML_TAG_CONTENTS_LIST(nIdx)

            '2015.08.31- span tag 관련문자 제거 
            If UtilString.hasMatches(sText, sIdxPattern) Then
                sText = updateRevisionHistory(sIdxPattern, sText, CommandProcessType.BACKWARD)
            End If
        Next

    End Sub

    ''' <summary>
    ''' 개정문 처리 관련 로직 
    ''' </summary>
    ''' <param name="sContText"></param>
    ''' <param name="bStyling"></param>
    ''' <remarks>'2015.06.11</remarks>
    Public Shared Function RemoveRevisionHistory(ByVal sContText As String, Optional ByVal lawType As LawMainDataWorkType = Nothing, Optional bStyling As Boolean = False) As String

        Dim sText, sNewText As String, i As Integer
        Dim arrText As String()

        Dim newS = sContText
        '개정문 여러줄인 경우 1줄 남기고 처리 한다 
        arrText = newS.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        sNewText = ""
        ' The separators include CR and LF alone, and RemoveEmptyEntries drops the gaps they
        ' leave. Each remaining line is handled on its own and rejoined with CRLF, so LF-only
        ' input comes back CRLF-separated.
        For i = 0 To arrText.Length - 1

            sText = arrText(i)
            If sText.Trim.Length = 0 Then Continue For

            '2015.10.08 추가 
            If UtilString.isMatches(sText, PatternDefined.HTML_TAG_CONTENTS_LIST) Then

                '조문은 태그에 조문번호 문자열이 있음 
                For j As Integer = 1 To PatternDefined.HTML_TAG_CONTENTS_LIST.Length - 1
                    ' For a tagged line, the text of the first match of each pattern is removed by
                    ' plain Replace. This deletes every copy of that exact string, but other,
                    ' different matches of the same pattern stay.
                    Dim arrSearchText = PatternDefined.HTML_TAG_CONTENTS_LIST(j)
                    If UtilString.hasMatches(sText, arrSearchText) Then
                        Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(sText, arrSearchText)
                        sText = sText.Replace(matches(0).Value, "")
                    End If
                Next

            End If

            ' The history pattern is anchored with "$" against the trimmed line, so only a block
            ' that ends the line is found.
            Dim sLastHistoryString As String = UtilString.getFirstMatch(sText.Trim, PatternDefined.REVISION_HISTORY_ANY_PATTERN & "$")
            Dim cnt As Integer = 0
            Do While sLastHistoryString.Trim.Length > 0
                Dim sStartChar As String = sLastHistoryString.Trim.Substring(0, 1)
                Dim sEndChar As String = sLastHistoryString.Trim.Substring(sLastHistoryString.Length - 1, 1)
                '첫번째문자보다 나중에 나온 마지막문자가 나온경우 닫기문자에 해당하는 문자열만 제한 
                If sLastHistoryString.LastIndexOf(sStartChar) > 0 And sLastHistoryString.IndexOf(sEndChar) > 0 And sLastHistoryString.LastIndexOf(sStartChar) > sLastHistoryString.IndexOf(sEndChar) Then
                    sLastHistoryString = sLastHistoryString.Substring(0, sLastHistoryString.IndexOf(sEndChar) + 1)
                End If

                ' Replace removes every occurrence of the block text in the line, not only the
                ' trailing one.
                sText = sText.Replace(sLastHistoryString, "")
                ' The check runs after each removal, so at most seven trailing blocks (cnt 0 to 6)
                ' are removed from one line.
                If cnt > 5 Then Exit Do
                cnt += 1
                sLastHistoryString = UtilString.getFirstMatch(sText.Trim, PatternDefined.REVISION_HISTORY_ANY_PATTERN & "$")

            Loop

            '개정문 추가 부분 제거 
            Dim sTmpTarget As String = sText
            ' Only the first delete pattern that matches is used, because of the Exit For below.
            ' sTmp holds the line with that pattern's first match replaced by "#@#".
            For Each sIdxPattern As String In PatternDefined.REVISION_HISTORY_CONTENTS_DELETE
                If UtilString.hasMatches(sTmpTarget, sIdxPattern) Then

                    Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(sTmpTarget, sIdxPattern)
                    If matches.Count <= 0 Then Exit For

                    Dim sTmp As String = sTmpTarget.Replace(matches(0).Value, "#@#")
                    '날짜 패턴 있는 경우 
                    If UtilString.hasMatches(sTmpTarget, PatternDefined.REVISION_HISTORY_DATE_PATTERN) Then
                        Dim dateMatches As MatchCollection
                        dateMatches = System.Text.RegularExpressions.Regex.Matches(sTmpTarget, PatternDefined.REVISION_HISTORY_DATE_PATTERN)
                        If dateMatches.Count > 0 Then

                            Dim idxType As LawPartType, item_no As Integer, sub_no As Integer
                            Call IndexParser.getIndexInfo(sTmpTarget, idxType, item_no, sub_no)
                            Dim sIdxName As String = IndexParser.getIndexStandardSymbol(idxType, item_no, sub_no)
                            Dim sDateName As String = dateMatches(0).Value
                            sTmpTarget = "삭제 <" & sDateName & ">"
                            If sIdxName IsNot Nothing AndAlso sIdxName.Trim.Length > 0 Then
                                If sText.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                                    ' The substring keeps everything up to and including the first
                                    ' character of INDEX_GIHO_LIST_HANG(0).
                                    sTmpTarget = sText.Substring(0, sText.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1) & " " & sTmpTarget
                                Else
                                    sTmpTarget = sIdxName & " " & sTmpTarget
                                End If
                            End If
                        End If
                    ElseIf UtilString.hasMatches(sTmpTarget, "\<[삭|削]") Then
                        ' With no date, a "<" followed by 삭 or 削 makes everything from the last
                        ' "<" onward become "삭제". The character class also admits "|".
                        sTmpTarget = sTmpTarget.Substring(0, sTmpTarget.LastIndexOf("<")) & "삭제"
                    ElseIf UtilString.hasMatches(sTmpTarget, "\([삭|削]") Then
                        ' Same rule for "(": the tail from the last "(" is replaced with "삭제".
                        sTmpTarget = sTmpTarget.Substring(0, sTmpTarget.LastIndexOf("(")) & "삭제"
                    ElseIf UtilString.hasMatches(sTmpTarget, "\([삭|削]") Then
                        sTmpTarget = sTmpTarget.Substring(0, sTmpTarget.LastIndexOf("(")) & "삭제"
                    End If

                    If sTmpTarget.IndexOf("#@#") >= 0 Then
                        sTmpTarget = sTmp.Replace("#@#", sTmpTarget)
                    End If
                    Exit For
                End If
            Next

            ' A line with no matching delete pattern is kept as it stands after the tag and
            ' trailing-history removal.
            If sNewText.Length > 0 Then sNewText &= vbCrLf
            sNewText &= sTmpTarget
        Next
        sContText = sNewText
        If lawType = LawMainDataWorkType.SubData Or lawType = LawMainDataWorkType.DeputyData Then Return sNewText
        ' Every path returns sNewText, so lawType and bStyling do not change the result.
        Return sNewText
    End Function

    ''' <summary>
    ''' Runs the same per-line pipeline as RemoveRevisionHistory but returns collected strings in
    ''' discovery order. It keeps the first match of each tag pattern from index 1, and the first
    ''' date match of the first matching delete pattern. The rebuilt sNewText is built but not
    ''' returned.
    ''' </summary>
    Public Shared Function getRevisionHistory(ByVal sContText As String) As List(Of String)

        Dim sText, sNewText As String, i As Integer
        Dim arrText As String()

        Dim rltn As New List(Of String)

        Dim newS = sContText
        '개정문 여러줄인 경우 1줄 남기고 처리 한다 
        arrText = newS.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        sNewText = ""
        For i = 0 To arrText.Length - 1

            sText = arrText(i)
            If sText.Trim.Length = 0 Then Continue For

            '2015.10.08 추가 
            If UtilString.isMatches(sText, PatternDefined.HTML_TAG_CONTENTS_LIST) Then

                '조문은 태그에 조문번호 문자열이 있음 
                For j As Integer = 1 To PatternDefined.HTML_TAG_CONTENTS_LIST.Length - 1
                    Dim arrSearchText = PatternDefined.HTML_TAG_CONTENTS_LIST(j)
                    If UtilString.hasMatches(sText, arrSearchText) Then
                        Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(sText, arrSearchText)
                        ' Contains keeps each collected string once even when it appears on
                        ' several lines.
                        If Not rltn.Contains(matches(0).Value) Then rltn.Add(matches(0).Value)
                    End If
                Next

            End If

            Dim sLastHistoryString As String = UtilString.getFirstMatch(sText.Trim, PatternDefined.REVISION_HISTORY_ANY_PATTERN & "$")
            ' Unlike RemoveRevisionHistory, only one trailing history block is cut per line here.
            If sLastHistoryString.Trim.Length > 0 Then
                sText = sText.Replace(sLastHistoryString, "")
            End If

            '개정문 추가 부분 제거 
            Dim sTmpTarget As String = sText
            For Each sIdxPattern As String In PatternDefined.REVISION_HISTORY_CONTENTS_DELETE
                If UtilString.hasMatches(sTmpTarget, sIdxPattern) Then

                    Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(sTmpTarget, sIdxPattern)
                    If matches.Count <= 0 Then Exit For

                    Dim sTmp As String = sTmpTarget.Replace(matches(0).Value, "#@#")
                    '날짜 패턴 있는 경우 
                    If UtilString.hasMatches(sTmpTarget, PatternDefined.REVISION_HISTORY_DATE_PATTERN) Then
                        Dim dateMatches As MatchCollection
                        dateMatches = System.Text.RegularExpressions.Regex.Matches(sTmpTarget, PatternDefined.REVISION_HISTORY_DATE_PATTERN)
                        If dateMatches.Count > 0 Then

                            ' Only the first date match is recorded, even when the line holds
                            ' several dates.
                            If Not rltn.Contains(dateMatches(0).Value) Then rltn.Add(dateMatches(0).Value)

                        End If
                    End If

                    If sTmpTarget.IndexOf("#@#") >= 0 Then
                        sTmpTarget = sTmp.Replace("#@#", sTmpTarget)
                    End If
                    Exit For
                End If
            Next

            If sNewText.Length > 0 Then sNewText &= vbCrLf
            sNewText &= sTmpTarget
        Next

        Return rltn
    End Function

    ''' <summary>
    ''' Runs NONE mode with the default Converge type. It returns the first non-blank submatch from
    ''' the option patterns, then from the tag patterns, or "" when nothing is found.
    ''' </summary>
    Public Shared Function findRevisionHistory(ByVal sText As String) As String

        Return manageRevisionHistory(sText, CommandProcessType.NONE, False)
    End Function

#End Region


End Class
