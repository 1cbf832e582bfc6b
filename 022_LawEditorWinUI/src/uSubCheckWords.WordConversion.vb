' Shared helpers for a term-review control that work on law terms written in a marker notation,
' where ~ ∨ _ △ # - [ ] stand for word gaps, spaces, digits and bracketed alternatives.
' ComboBasicValue picks an entry from a "/"-separated list of basic words stored in a DataTable,
' and ChkFoundRow copies out the rows whose key appears in a list, after flagging them in column
' 13. ConvertRegex turns one marker term into either a regex pattern (pre-processing) or a
' replacement template with "($n)" placeholders (post-processing), and also returns a group count.
' CreateFinalWord then resolves the bracketed alternatives in a final replacement word against the
' matched text and narrows a caller-owned word array. The remaining members are a click handler
' that runs EzLawTerm and a check that refuses to continue while newTable is empty.
Imports LawEditor.Framework
Imports LawEditor.Framework.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.Parser
Imports DevExpress.XtraRichEdit.API.Native
Imports System.Text.RegularExpressions
Partial Public Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' 기본어 검토
    ''' </summary>
    ''' <param name="key">키값</param>
    ''' <param name="keyVal">용어집에서 찾은 이전말</param>
    Friend Shared Function ComboBasicValue(ByVal key As String, ByVal keyVal As String, ByVal table2 As DataTable)
        ' Doubling each apostrophe stops a key that contains ' from ending the filter's string
        ' literal. At least one row must match, otherwise dr(0) throws.
        Dim dr() As DataRow = table2.Select(String.Format("key = '{0}'", Replace(key, "'", "''")))
        ' Column 1 of the first matching row holds the whole list, for example "~∨의/~의 경우".
        Dim listVal As String = dr(0).Item(1).ToString '기본어 리스트값
        Dim listValArr As String() = listVal.Split("/") '폼에 발려올 인덱스의 기본어리스트
        Dim SetListVal As String = ""
        ' keyVal is trimmed here but the list entries below are not, so a list entry with
        ' surrounding spaces never matches.
        keyVal = Regex.Replace(keyVal, "~|∨|△", "").Trim '용어집에 등록된 이전말
        Dim listValLike As String
        ' There is no Exit For, so when several entries reduce to the same text the last one wins.
        ' Example: keyVal "~의" becomes "의", entry "~∨의" also becomes "의", and "~∨의" is returned
        ' with its markers intact.
        For i As Integer = 0 To listValArr.Length - 1
            '이전말에 ~나 ∨를 띄기때문에 지워서 비교한다.
            listValLike = Regex.Replace(listValArr(i), "~|∨|△", "") '기본어 리스트의 각각의 값
            If listValLike = keyVal Then '기본어 리스트의 각 값의 ~.∨제거한값이랑 ~.∨가 제거된 용어집이전말이 같으면
                SetListVal = listValArr(i)
            End If
        Next
        ' String.Split always returns at least one element, so listValArr(0) exists even when
        ' listVal is empty.
        If SetListVal = "" Then '값이 없으면 첫번째 기본사전리스트 들어감!
            SetListVal = listValArr(0)
        End If
        Return SetListVal
    End Function
    ''' <summary>
    ''' 과거,미래 검토 시 일치하는 행이 있는지 체크
    ''' 존재하면 체크해주고 newTable의 행을 리턴해준다.
    ''' </summary>
    Friend Shared Function ChkFoundRow(ByVal table As DataTable, ByVal ParentPart As List(Of String)) As DataTable
        ' DataRowCollection.Contains and Find search by primary key, so the table must have a
        ' primary key set or these calls throw.
        Dim rows As DataRowCollection = table.Rows
        Dim row As DataRow
        For i As Integer = 0 To ParentPart.Count - 1
            If rows.Contains(ParentPart(i)) Then
                row = rows.Find(ParentPart(i))
                ' Keys that are not found are ignored. The flag is never reset, so rows flagged by
                ' an earlier call are also copied below.
                row(13) = True
            End If
        Next
        Dim newTable As New DataTable
        ' Copy followed by Clear keeps the schema and primary key but drops the rows, giving an
        ' empty table of the same shape to fill with the flagged rows.
        newTable = table.Copy
        newTable.Clear()
        For Each row In table.Rows
            If row(13) = True Then
                Dim newRow As DataRow = newTable.NewRow
                ' The item array is cloned, so the rows added to newTable do not share their value
                ' array with the source rows.
                newRow.ItemArray = row.ItemArray.Clone
                newTable.Rows.Add(newRow)
            End If
        Next
        Return newTable
    End Function
    ''' <summary>
    ''' 전처리에서 공통,개별인 경우만 서로다른 경우에 정보셋을 만들기위한 정규식변환작업
    ''' </summary>
    ''' <param name="BeforeAfterChk">전처리의 경우 true, 후처리의 경우 false</param>
    ''' <returns>정규식 만들어진 스트링과 치환해야될 정규식개수 리턴(스트링배열 리턴)</returns>
    Friend Shared Function ConvertRegex(ByVal BeforeWord As String, ByVal BeforeAfterChk As Boolean) As String()
        ' 용어검토 체크 박스 클릭 후 우측 기준으로 검토가 소극적이라 규칙 변경 변경
        ' ex ) BeforeWord : 5년 이내의 자격정지
        '      FinalAfterWord : 5년 이상의 자격정지 이면 "필수 ( 5년(이상 로 변환되어야 함
        Dim tmpStr As String = ""
        Dim startIndex As Integer = 1
        Dim startIndexWord As String = ""
        Dim startSqure As Boolean = False
        Dim chkNull As Boolean = False '-일때 공백으로 바꾸므로 공백이 있는지 물어보는 변수!
        ' result(0) receives the built pattern or template, and result(1) receives the group count
        ' converted to a string.
        Dim result(1) As String
        Dim NotEqualCnt As Integer = 0
        Dim startIndexHan As String = ""
        Dim startChk As Boolean = False
        Dim eachStr As String
        Dim beforeWordStr As String
        ' A term that begins with ※ yields Nothing instead of an array, so callers have to check
        ' for it before indexing.
        If BeforeWord.StartsWith("※") Then
            Return Nothing
        End If
        ' Everything from the first ※ on is dropped. For example, "~의 ※참고" becomes "~의".
        If BeforeWord.Contains("※") Then
            BeforeWord = BeforeWord.Substring(0, BeforeWord.IndexOf("※")).Trim
        End If
        For chkWordIdx As Integer = 0 To BeforeWord.Length - 1
            ' Pre-processing builds a regex. For example, "~∨[이내|이상]의" becomes "(\w+)\s(이내|이상)의"
            ' with a count of 2.
            If BeforeAfterChk = True Then
                beforeWordStr = BeforeWord(chkWordIdx)
                Select Case beforeWordStr
                    Case "∨"
                        tmpStr = String.Format("{0}{1}", tmpStr, "\s")
                    Case "_"
                        tmpStr = String.Format("{0}{1}", tmpStr, "\s{1,}")
                    ' "-" emits nothing itself. It only marks the next "[" to be turned into a
                    ' negative lookahead, even when other characters stand in between.
                    Case "-"
                        chkNull = True
                    Case "~"
                        ' A ~ that follows another ~ matches any text. So "~~" becomes "(\w+)(.+)"
                        ' and counts 2.
                        If chkWordIdx <> 0 Then
                            Dim chkWordCode As Char = BeforeWord(chkWordIdx - 1)
                            If chkWordCode.ToString.Equals("~") Then
                                tmpStr = String.Format("{0}{1}", tmpStr, "(.+)")
                            Else
                                tmpStr = String.Format("{0}{1}", tmpStr, "(\w+)")
                            End If
                        Else
                            tmpStr = String.Format("{0}{1}", tmpStr, "(\w+)")
                        End If
                        NotEqualCnt += 1
                    Case "#"
                        tmpStr = String.Format("{0}{1}", tmpStr, "(\d)")
                        NotEqualCnt += 1
                    Case "△"
                        tmpStr = String.Format("{0}{1}", tmpStr, "(\d{1,})")
                        NotEqualCnt += 1
                    ' With "-" pending, "-[갑|을]" becomes "((?!(갑|을)))", meaning the position must
                    ' not be followed by either alternative. startSqure remembers to add the extra
                    ' closing parentheses at "]".
                    Case "["
                        tmpStr = String.Format("{0}{1}", tmpStr, "(")
                        NotEqualCnt += 1
                        If chkNull Then
                            startSqure = True
                            tmpStr = String.Format("{0}{1}", tmpStr, "(?!(")
                        End If
                        chkNull = False
                    Case "]"
                        tmpStr = String.Format("{0}{1}", tmpStr, ")")
                        If startSqure Then
                            tmpStr = String.Format("{0}{1}", tmpStr, "))")
                            startSqure = False
                        End If
                    Case "("
                        tmpStr = String.Format("{0}{1}", tmpStr, "\(")
                    Case ")"
                        tmpStr = String.Format("{0}{1}", tmpStr, "\)")
                    ' Other characters are copied without escaping, so "|" inside brackets still
                    ' acts as regex alternation.
                    Case Else
                        tmpStr = String.Format("{0}{1}", tmpStr, beforeWordStr)
                End Select
            Else '후처리 경우
                ' Post-processing builds a replacement template whose placeholders are numbered in
                ' order of appearance. For example, "~∨의 #호" becomes "($1) 의 ($2)호" with a count
                ' of 2.
                eachStr = BeforeWord(chkWordIdx)
                Select Case eachStr
                    '용어검토 체크 박스 클릭 후 우측 기준이 한마디로 미친듯이 등장하는데 이건수정해주세요 수정 수정수정
                    Case "∨" '후처리 ∨가 나올 경우 : 공백으로 변환해서 넣어준다.
                        If chkNull = False Then
                            tmpStr = String.Format("{0}{1}", tmpStr, " ")
                        End If
                    Case "~" '후처리 ~가 나올 경우
                        If chkNull = False Then
                            tmpStr = String.Format("{0}(${1})", tmpStr, startIndex)
                            NotEqualCnt += 1
                            startIndex += 1
                        End If
                    Case "#" '후처리 #가 나올 경우
                        tmpStr = String.Format("{0}(${1})", tmpStr, startIndex)
                        startIndex += 1
                        NotEqualCnt += 1
                    Case "△" '후처리 △가 나올 경우
                        If chkNull = False Then
                            tmpStr = String.Format("{0}(${1})", tmpStr, startIndex)
                            startIndex += 1
                            NotEqualCnt += 1
                        End If
                    ' Parentheses, brackets and angle brackets are copied literally, so bracketed
                    ' alternatives such as "[갑|을]" survive into the template unchanged.
                    Case "("
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case ")"
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case "["
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case "]"
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case "<"
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case ">"
                        tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                    Case Else
                        If chkNull = False Then
                            tmpStr = String.Format("{0}{1}", tmpStr, eachStr)
                        End If
                End Select
            End If
        Next
        ' The count only grows at the markers handled above, so a term without them returns "0".
        result(0) = tmpStr
        result(1) = NotEqualCnt
        Return result
    End Function

    ''' <summary>
    ''' Resolves bracketed alternatives in FinalAfterWord by finding which alternative of tmpStr
    ''' occurs in matchinWord and writing the alternative at the same position in resultStr. WordArr
    ''' is replaced by the entries that do not contain the chosen alternative, and WordArrIdx is
    ''' used only for the fallback placeholder.
    ''' </summary>
    Friend Shared Sub CreateFinalWord(ByVal tmpStr As String, ByVal resultStr As String, ByVal matchinWord As String, ByRef FinalAfterWord As String, ByVal WordArrIdx As Integer, ByRef WordArr As String())
        '후처리 변환된 단어의 정규식을 체크해서 최종 최종으로 바뀐 단어로 만들어준다.
        Try
            ' Everything below sits in a Try with an empty Catch. On any exception, WordArr keeps
            ' its incoming value while FinalAfterWord keeps whatever replacements were already
            ' made.
            Dim isReplace As Boolean = False
            Dim WordArrList As New List(Of String)
            ' Text from the first "-" on is ignored when choosing alternatives.
            If tmpStr.Contains("-") Then
                tmpStr = tmpStr.Substring(0, tmpStr.IndexOf("-"))
            End If
            ' Without "[", tmpStr must carry one parenthesised group. Example: tmpStr "(갑|을)",
            ' resultStr "[병|정]", and matchinWord contains "을", so "[병|정]" in FinalAfterWord
            ' becomes "정".
            If Not tmpStr.Contains("[") Then
                tmpStr = tmpStr.Substring(tmpStr.IndexOf("("), tmpStr.LastIndexOf(")") - tmpStr.IndexOf("(") + 1)
                Dim arrNewTmpStr As String = tmpStr.Replace("(", "").Replace(")", "")
                Dim tmpArr() As String = arrNewTmpStr.Split("|")
                ' resultStr is cut to the span from its first "[" to its last "]"; if either
                ' bracket is missing, Substring throws and the Catch takes over.
                resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                Dim arrNewResultStr As String = resultStr.Replace("[", "").Replace("]", "")
                Dim resultArr() As String = arrNewResultStr.Split("|")
                ' The first alternative found in matchinWord wins, and resultArr is indexed by the
                ' same position, so resultStr needs at least as many alternatives as tmpStr.
                For i As Integer = 0 To tmpArr.Length - 1
                    If matchinWord.Contains(tmpArr(i)) Then '매칭단어에 이전말이 포함되어 있다면
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, resultArr(i))
                        Exit For
                    End If
                Next
            Else
                '[]가 있는 경우는 앞에서 치환해준것이나 뒤에서 치환하니 []순서대로 안 들어가므로 따로 체크해줘야한다.
                If Regex.Matches(tmpStr, "\[").Count <> Regex.Matches(resultStr, "\[").Count Then
                    '용어검토 체크 박스 클릭 후 우측 기준이 한마디로 미친듯이 등장하는데 이건수정해주세요 수정 수정수정
                    '● AS-IS : 관서장, 소속기관의 장, 교육감 등") 단어의 기준으로 인해 단어가 사라지는 문제 TO-BE : ∨,~ 단어 삭제하도록 수정
                    tmpStr = Regex.Replace(tmpStr, "∨|△", " ").Replace("~", "").Trim
                    ' This branch handles differing "[" counts by splitting both strings into
                    ' per-bracket pieces, and after that it pairs the pieces by position.
                    Dim tmpList As New List(Of String)
                    Dim resultList As New List(Of String)
                    ' Example: after cleanup, "~[갑|을]∨[병|정]" becomes "[갑|을] [병|정]". Splitting
                    ' gives "", "갑|을] " and "병|정]", and only the last two reach tmpList.
                    Dim tmpArr() As String = tmpStr.Split("[")
                    Dim tmpArrIdx As Integer = 0
                    Dim resultArr() As String = resultStr.Split("[")
                    For mergeToken As Integer = 0 To tmpArr.Length - 1
                        If tmpArr(mergeToken) <> "" And tmpArr(mergeToken).Contains("]") Then '앞의 공백배열 방지
                            tmpList.Insert(tmpArrIdx, tmpArr(mergeToken))
                            tmpArrIdx += 1
                        End If
                    Next
                    Dim resultArrIdx As Integer = 0
                    ' Unlike tmpList, resultList keeps the leading piece before the first "[" even
                    ' if it has no "]". It drops only pieces that begin with "$".
                    For mergeToken As Integer = 0 To resultArr.Length - 1
                        ' [12] 에 "[", "]" 가 들어가면서 $ 으로 변환되는 문자열이 있다.
                        ' 검토 결과가 숫자로 변환되므로 시작 문자열이 $ 인 부분 skip 하도록 한다.
                        If Not resultArr(mergeToken).StartsWith("$") Then
                            resultList.Insert(resultArrIdx, resultArr(mergeToken))
                            resultArrIdx += 1
                        End If
                    Next
                    Dim bracketCnt As Integer = 0
                    Dim responseBracketCnt As Integer = 0
                    Dim totalChkCnt As Integer = 0
                    '[지자체] 훈령 용어검토 후 우측문자 클릭 후 선택시 오류 현상 
                    For initIdx As Integer = 0 To tmpList.Count - 1
                        If tmpList(initIdx).Contains("]") Then
                            bracketCnt += 1
                        End If
                    Next
                    For initIdx As Integer = 0 To resultList.Count - 1
                        If resultList(initIdx).Contains("]") Then
                            responseBracketCnt += 1
                        End If
                    Next
                    ' When tmpStr has more closing pieces than resultStr, the surplus is removed
                    ' from the front, so the last tokens of both stay aligned. When resultStr has
                    ' more, the difference is negative and nothing is removed.
                    If Not bracketCnt = responseBracketCnt Then
                        '[가 있는 친구들 제거
                        totalChkCnt = bracketCnt - responseBracketCnt
                        For removeIdx As Integer = 0 To totalChkCnt - 1
                            tmpList.RemoveAt(0)
                        Next
                    End If
                    For i As Integer = 0 To tmpList.Count - 1
                        If tmpList(i).Contains("]") Then
                            tmpStr = "[" & tmpList(i)
                            tmpStr = tmpStr.Substring(tmpStr.IndexOf("["), tmpStr.LastIndexOf("]") - tmpStr.IndexOf("[") + 1)
                            Dim arrNewTmpStr As String = tmpStr.Replace("[", "").Replace("]", "")
                            Dim tmpArr2() As String = arrNewTmpStr.Split("|")
                            ' When resultList(i) has no "]", resultStr keeps its previous value,
                            ' either the prior token or the whole incoming resultStr.
                            If resultList(i).Contains("]") Then
                                resultStr = "[" & resultList(i)
                            End If
                            resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                            Dim arrNewResultStr As String = resultStr.Replace("[", "").Replace("]", "")
                            Dim resultArr2() As String = arrNewResultStr.Split("|")
                            Dim LastTerm As String = ""
                            ' There is no Exit For, so the last alternative found in matchinWord
                            ' sets LastTerm. WordArrList is filled only once, at the first match
                            ' across all tokens.
                            For j As Integer = 0 To tmpArr2.Length - 1
                                If matchinWord.Contains(tmpArr2(j).TrimEnd()) Then '매칭단어에 이전말이 포함되어 있다면
                                    LastTerm = resultArr2(j)
                                    isReplace = True
                                    If WordArrList.Count = 0 Then
                                        For k As Integer = 0 To WordArr.Length - 1
                                            ' "($n)" placeholders are stripped before the
                                            ' containment test. For example, for "($1)호", every
                                            ' entry containing "호" is dropped, as are entries that
                                            ' are empty or equal to the alternative.
                                            If WordArr(k).Contains(Regex.Replace(resultArr2(j), "\(\$\d+\)", "").Trim()) Then
                                            ElseIf Not WordArr(k).Equals(resultArr2(j)) And Not WordArr(k) = "" Then
                                                WordArrList.Add(WordArr(k))
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            ' If no alternative of this token matched, LastTerm is still "", so
                            ' the bracket text is removed from FinalAfterWord.
                            FinalAfterWord = FinalAfterWord.Replace(resultStr, LastTerm)
                        End If
                    Next
                    ' The fallback placeholder replaces only the resultStr of the last processed
                    ' token.
                    If Not isReplace Then
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, String.Format("(${0})", WordArrIdx))
                    End If

                Else
                    Dim tmplst As New List(Of String)
                    Dim resultlst As New List(Of String)
                    ' The count is taken before the cleanup on the next line. That cleanup touches
                    ' only ∨, △ and ~, so bracket positions stay consistent.
                    Dim bracketCnt As Integer = Regex.Matches(tmpStr, "\[").Count
                    Dim bracketLastIdx As Integer = 0
                    Dim isSkipSearch As Boolean = False
                    tmpStr = Regex.Replace(tmpStr, "∨|△", " ").Replace("~", "").Trim
                    ' Brackets are extracted in order, each search starting after the previous
                    ' "]". For example, "[갑|을] 및 [병|정]" yields "[갑|을]" and "[병|정]". bracketLastIdx
                    ' is 0 only before the first extraction.
                    For makeToken As Integer = 0 To bracketCnt - 1
                        If bracketLastIdx = 0 Then
                            Dim makeStr As String = tmpStr.Substring(tmpStr.IndexOf("["), tmpStr.IndexOf("]") - tmpStr.IndexOf("[") + 1)
                            bracketLastIdx = tmpStr.IndexOf("[") + makeStr.Length
                            tmplst.Add(makeStr)
                        Else
                            Dim makeStr2 As String = tmpStr.Substring(tmpStr.IndexOf("[", bracketLastIdx), tmpStr.IndexOf("]", bracketLastIdx) - tmpStr.IndexOf("[", bracketLastIdx) + 1)
                            bracketLastIdx = tmpStr.IndexOf("[", bracketLastIdx) + makeStr2.Length
                            tmplst.Add(makeStr2)
                        End If
                    Next
                    bracketLastIdx = 0
                    bracketCnt = Regex.Matches(resultStr, "\[").Count 'bracketCnt에는 전처리에서 와주었던 []개수가 결국은 같아야한다.
                    For makeToken As Integer = 0 To bracketCnt - 1
                        If bracketLastIdx = 0 Then
                            Dim makeStr As String = resultStr.Substring(resultStr.IndexOf("["), resultStr.IndexOf("]") - resultStr.IndexOf("[") + 1)
                            bracketLastIdx = resultStr.IndexOf("[") + makeStr.Length
                            resultlst.Add(makeStr)
                        Else
                            Dim makeStr2 As String = resultStr.Substring(resultStr.IndexOf("[", bracketLastIdx), resultStr.IndexOf("]", bracketLastIdx) - resultStr.IndexOf("[", bracketLastIdx) + 1)
                            bracketLastIdx = resultStr.IndexOf("[", bracketLastIdx) + makeStr2.Length
                            resultlst.Add(makeStr2)
                        End If
                    Next
                    ' Splitting on "]" removes the closing brackets from the pieces. They are
                    ' added back below, to all pieces but the text after the last bracket, only
                    ' when resultTmpBracket is set.
                    Dim arrFinalSetAfterWord() As String = FinalAfterWord.Split("]")   '최종후처리단어
                    ' The words of the matched text are later indexed by token position, so the
                    ' i-th word pairs with the i-th bracket token.
                    Dim WordArrMatchingWord() As String = matchinWord.Split(" ") 'matchinWord를 공백기준으로 끊어놈
                    Dim resultTmpBracket As Boolean = False


                    ' The special handling applies only when there are several tokens and the
                    ' first is the law-unit list. resultTmpBracket is set if any two tokens are
                    ' identical.
                    If tmplst.Count > 1 Then
                        If tmplst(0).Equals("[편|장|절|관|조|항|호]") Then
                            '현재 []가   첨에 3개있다.  값이 똑같은것이 있을 경우 마지막에 ]빼주어야한다.
                            For checkIdx As Integer = 0 To tmplst.Count - 1
                                For checkforIdx As Integer = checkIdx + 1 To tmplst.Count - 1
                                    If tmplst(checkIdx).Equals(tmplst(checkforIdx)) Then
                                        resultTmpBracket = True
                                    End If
                                Next
                            Next
                            If resultTmpBracket Then
                                For adjustOneTokenIdx As Integer = 0 To arrFinalSetAfterWord.Length - 2
                                    If arrFinalSetAfterWord(adjustOneTokenIdx).Length > 0 Then '전처리 []가 아마 편장절관조항호 foreach Idx이 먹혀서 add된것같다
                                        arrFinalSetAfterWord(adjustOneTokenIdx) = arrFinalSetAfterWord(adjustOneTokenIdx) & "]"
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' tmplst and resultlst are paired by index. Their lengths agree because this
                    ' branch requires equal "[" counts.
                    For i As Integer = 0 To tmplst.Count - 1
                        Dim arrNewTmpStr As String = tmplst(i).Replace("[", "").Replace("]", "")
                        Dim tmpStrArr() As String = arrNewTmpStr.Split("|")
                        Dim arrNewResultStr As String = resultlst(i).Replace("[", "").Replace("]", "")
                        Dim resultStrArr() As String = arrNewResultStr.Split("|")
                        ' When the tokens differ, the first tmp alternative found in matchinWord
                        ' selects the result alternative at the same position.
                        If Not tmplst(i).Equals(resultlst(i)) Then
                            For j As Integer = 0 To tmpStrArr.Length - 1
                                If matchinWord.Contains(tmpStrArr(j).Trim) Then
                                    ' If the matched alternative reappears later in the result
                                    ' alternatives, this alternative is left unreplaced. isSkipSearch
                                    ' is reset before the skip, so later alternatives and tokens are
                                    ' still checked.
                                    For AfterFinalTokenIdx As Integer = j + 1 To tmpStrArr.Length - 1
                                        If tmpStrArr(j).Equals(resultStrArr(AfterFinalTokenIdx).Trim) Then
                                            isSkipSearch = True
                                            Exit For
                                        End If
                                    Next
                                    If isSkipSearch Then
                                        isSkipSearch = False
                                        GoTo Last
                                    End If
                                    ' String.Replace substitutes every occurrence of the result
                                    ' token in FinalAfterWord, not just the first.
                                    FinalAfterWord = FinalAfterWord.Replace(resultlst(i), resultStrArr(j))
                                    If WordArrList.Count = 0 Then
                                        For k As Integer = 0 To WordArr.Length - 1
                                            If WordArr(k).Contains(Regex.Replace(resultStrArr(j), "\(\$\d+\)", "").Trim) Then
                                            ElseIf Not WordArr(k).Equals(resultStrArr(j)) And Not WordArr(k) = "" Then
                                                WordArrList.Add(WordArr(k))
                                            End If
                                        Next
                                    End If
                                    Exit For
Last:
                                End If
                            Next
                        Else
                            ' When the tokens are identical, the alternative that actually occurs
                            ' in the matched text is written in place of the bracket.
                            If tmplst(i).Equals(resultlst(i)) Then
                                If tmplst.Count > 1 AndAlso tmplst(i).Equals("[편|장|절|관|조|항|호]") Then
                                    For changeToken As Integer = 0 To tmpStrArr.Length - 1
                                        ' Example: tokens "[편|장|절|관|조|항|호]" twice and matchinWord
                                        ' "제1조 제2항". For i=0, the word "제1조" contains "조", so the
                                        ' token in piece 0 becomes "조".
                                        If tmpStrArr(changeToken).Contains(resultStrArr(changeToken)) And WordArrMatchingWord(i).Contains(resultStrArr(changeToken)) Then
                                            '전처리에서 인식된 대상과 후처리에서 인식된 대상이 같을때
                                            arrFinalSetAfterWord(i) = arrFinalSetAfterWord(i).Replace(tmplst(i), resultStrArr(changeToken))
                                            If WordArrList.Count = 0 Then
                                                For k As Integer = 0 To WordArr.Length - 1
                                                    If WordArr(k).Contains(resultStrArr(changeToken)) Then
                                                    ElseIf Not WordArr(k).Equals(resultStrArr(changeToken)) And Not WordArr(k) = "" Then
                                                        WordArrList.Add(WordArr(k))
                                                    End If
                                                Next
                                            End If
                                            Exit For
                                        End If
                                    Next
                                    ' The "]"-split pieces are rejoined only after the last token.
                                    ' All pieces are kept, including text after the last bracket.
                                    If i = tmplst.Count - 1 Then
                                        FinalAfterWord = ""
                                        For joinIdx As Integer = 0 To arrFinalSetAfterWord.Length - 1
                                            FinalAfterWord = FinalAfterWord & arrFinalSetAfterWord(joinIdx)
                                        Next
                                    End If
                                Else
                                    ' For other identical tokens, the first alternative found
                                    ' anywhere in matchinWord is used. Every occurrence of the
                                    ' token is replaced.
                                    For changeToken As Integer = 0 To tmpStrArr.Length - 1
                                        If tmpStrArr(changeToken).Contains(resultStrArr(changeToken)) And matchinWord.Contains(resultStrArr(changeToken)) Then
                                            FinalAfterWord = FinalAfterWord.Replace(tmplst(i), resultStrArr(changeToken))
                                            If WordArrList.Count = 0 Then
                                                For k As Integer = 0 To WordArr.Length - 1
                                                    If WordArr(k).Contains(resultStrArr(changeToken)) Then
                                                    ElseIf Not WordArr(k).Equals(resultStrArr(changeToken)) And Not WordArr(k) = "" Then
                                                        WordArrList.Add(WordArr(k))
                                                    End If
                                                Next
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If

                    Next
                End If
            End If
            ' An empty list gives an upper bound of -1, which is a zero-length array. So WordArr
            ' comes back empty whenever no alternative matched, and always in the branch without
            ' "[".
            Dim ChangeNewWordArr(WordArrList.Count - 1) As String
            For i As Integer = 0 To WordArrList.Count - 1
                ChangeNewWordArr(i) = WordArrList(i)
            Next
            WordArr = ChangeNewWordArr
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows a message and returns DialogResult.No while the control's newTable has no rows;
    ''' otherwise it returns DialogResult.OK.
    ''' </summary>
    Private Function chkTableCount()
        '후처리에서 사용할 경우.
        Dim msg As DialogResult
        '아무것도 체크되어있지않다면!
        If Me.newTable.Rows.Count = 0 Then
            MessageHelper.openMessageBox("검토진행을 먼저 클릭해주시기 바랍니다.")
            msg = DialogResult.No
        Else
            msg = DialogResult.OK
        End If
        Return msg
    End Function

    ''' <summary>
    ''' Clicking LawBtn7 runs EzLawTerm.
    ''' </summary>
    Private Sub LbtnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LawBtn7.Click
        EzLawTerm()
    End Sub
End Class
