' Rewrites FinalAfterWord, a string that has already had one replacement applied, by choosing
' options inside its bracketed "[a|b|c]" groups based on which pattern option occurs in
' matchinWord. It also narrows WordArr to the entries that do not match the chosen replacement.
' Three strategies exist: a parenthesised "(x|y)" pattern with a single replacement group; bracket
' patterns whose group count differs from the replacement; and index-paired bracket groups, with
' special handling for the "[편|장|절|관|조|항|호]" unit list. Both FinalAfterWord and WordArr are ByRef
' outputs, and the only ordering the method relies on is its own: groups are handled left to right
' and WordArr is assigned last.
Imports System.Text.RegularExpressions
Imports LawEditor.Util.LibUtil
Imports LawEditor.FrameWork
Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "미사용 메서드"
    ''' <summary>
    ''' 이동할 때 이동전과 이동후 단어를 가져온후 이단어와 같은 단어가 존재하는지의 유무를 결정
    ''' </summary>
    ''' <param name="tmpStr">검색문자열(단어)(부분)</param>
    ''' <param name="resultStr">치환문자열(단어)</param>
    ''' <param name="matchinWord">검색문자열</param>
    ''' <param name="FinalAfterWord">일단 치환된 문자열</param>
    ''' <param name="WordArrIdx">단어배열번호</param>
    ''' <param name="WordArr">전체단어배열</param>
    ''' <remarks></remarks>
    Private Sub CreateFinalWord(ByVal tmpStr As String, ByVal resultStr As String, ByVal matchinWord As String, ByRef FinalAfterWord As String, ByVal WordArrIdx As Integer, ByRef WordArr As String())
        ' Any exception, such as a Substring with a missing "(", "[" or "]", or an out-of-range
        ' index, is swallowed. WordArr then stays as passed in, and FinalAfterWord keeps whatever
        ' replacements were already made.
        Try
            Dim bFind As Boolean = False
            Dim arrTmpWord As String()
            ' Collects the WordArr entries that survive filtering. It is filled only on the first
            ' successful option choice, while it is still empty, and becomes the new WordArr at
            ' the end.
            Dim arrTmp As New List(Of String)
            Dim arrReTmpWord As String()

            Dim fixIdx As Integer

            ' Anything from the first "-" onward is dropped from the pattern before its groups are
            ' parsed.
            If tmpStr.Contains("-") Then
                tmpStr = tmpStr.Substring(0, tmpStr.IndexOf("-"))
            End If
            ' Parenthesis path. For example, "제(1|2)조-x" becomes "(1|2)", giving options "1" and
            ' "2". A resultStr "[A|B]" gives "A" and "B", and matchinWord "제2조" then replaces
            ' "[A|B]" with "B".
            If tmpStr.Contains("[") = False Then
                tmpStr = tmpStr.Substring(tmpStr.IndexOf("("), tmpStr.LastIndexOf(")") - tmpStr.IndexOf("(") + 1)
                Dim splitStr = tmpStr.Replace("(", "").Replace(")", "")
                arrTmpWord = splitStr.Split("|"c)

                ' resultStr is narrowed to the span from its first "[" to its last "]". This is
                ' the exact text that gets replaced in FinalAfterWord.
                resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                Dim splitStr2 = resultStr.Replace("[", "").Replace("]", "")
                arrReTmpWord = splitStr2.Split("|"c)

                ' Options are tested in order, and the first one contained in matchinWord wins.
                ' Its replacement is taken from the same index of the bracket group.
                For fixIdx = 0 To arrTmpWord.Length - 1
                    If matchinWord.Contains(arrTmpWord(fixIdx)) Then
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, arrReTmpWord(fixIdx))
                        Exit For
                    End If
                Next
            Else
                ' Taken when the pattern and replacement have different numbers of "[", and the
                ' pattern neither contains "[*" nor starts with "[~|~^]". Otherwise the
                ' index-paired path below is used.
                If Regex.Matches(tmpStr, "\[").Count <> Regex.Matches(resultStr, "\[").Count And (tmpStr.IndexOf("[*") = -1 And tmpStr.StartsWith("[~|~^]") = False) Then

                    ' The net effect is that "△" becomes a space, "~" is removed and both ends are
                    ' trimmed. The "^" anchor only inserts a leading space, which Trim removes
                    ' again.
                    tmpStr = Regex.Replace(tmpStr, "^|△", " ").Replace("~", "").Trim
                    Dim arrAfterTag As New List(Of String)
                    Dim arrBeforeTag As New List(Of String)
                    Dim n As Integer = 0
                    Dim m As Integer = 0

                    ' Splitting on "[" yields pieces like "a|b]tail". Only pieces holding a "]"
                    ' are kept as pattern groups, in order.
                    For Each setTmpStr As String In tmpStr.Split("["c)
                        If setTmpStr <> "" Then
                            If setTmpStr.Contains("]") Then
                                arrAfterTag.Insert(n, setTmpStr)
                                n += 1
                            End If
                        End If
                    Next
                    ' Replacement pieces beginning with "$" are skipped. The leading text before
                    ' the first "[" is kept even if it has no "]".
                    For Each setReTmpStr As String In resultStr.Split("["c)
                        If setReTmpStr.StartsWith("$") = False Then
                            arrBeforeTag.Insert(m, setReTmpStr)
                            m += 1
                        End If
                    Next

                    Dim AfnCnt As Integer = 0
                    Dim BefCnt As Integer = 0
                    Dim delValue As Integer = 0
                    For fixIdx = 0 To arrAfterTag.Count - 1

                        If arrAfterTag(fixIdx).Contains("]") Then
                            AfnCnt += 1
                        End If
                    Next


                    For fixIdx = 0 To arrBeforeTag.Count - 1

                        If arrBeforeTag(fixIdx).Contains("]") Then
                            BefCnt += 1
                        End If
                    Next

                    ' When the pattern has more groups than the replacement, the surplus is
                    ' removed from the front so the groups align from the end. For example, 3
                    ' pattern groups against 2 replacement groups drops the first pattern group. A
                    ' negative difference removes nothing.
                    If AfnCnt <> BefCnt Then

                        delValue = AfnCnt - BefCnt
                        For fixIdx = 0 To delValue - 1
                            arrAfterTag.Remove(arrAfterTag(0))
                        Next
                    End If

                    ' Each remaining pattern group is paired by index with the replacement piece
                    ' at the same position. If that piece has no "]", the previous resultStr is
                    ' reused.
                    For fixIdx = 0 To arrAfterTag.Count - 1

                        If arrAfterTag(fixIdx).Contains("]") Then
                            tmpStr = "[" & arrAfterTag(fixIdx)
                            tmpStr = tmpStr.Substring(tmpStr.IndexOf("["), tmpStr.LastIndexOf("]") - tmpStr.IndexOf("[") + 1)
                            Dim splitStr1 = tmpStr.Replace("[", "").Replace("]", "")
                            arrTmpWord = splitStr1.Split("|"c)
                            If arrBeforeTag(fixIdx).Contains("]") Then
                                resultStr = "[" & arrBeforeTag(fixIdx)
                            End If
                            resultStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.LastIndexOf("]") - resultStr.IndexOf("[") + 1)
                            Dim splitStr2 = resultStr.Replace("[", "").Replace("]", "")
                            arrReTmpWord = splitStr2.Split("|"c)

                            ' tmpStr is reset so that a group with no matching option is replaced
                            ' by an empty string.
                            tmpStr = ""

                            ' Every option is tested, with trailing spaces trimmed. A later match
                            ' overwrites tmpStr, so the last matching option supplies the
                            ' replacement.
                            For fixIdx2 = 0 To arrTmpWord.Length - 1
                                If matchinWord.Contains(arrTmpWord(fixIdx2).TrimEnd) Then
                                    tmpStr = arrReTmpWord(fixIdx2)
                                    bFind = True
                                    If arrTmp.Count = 0 Then
                                        For subWordArrIdx = 0 To WordArr.Length - 1
                                            ' WordArr entries that contain the chosen replacement
                                            ' are dropped, with "($n)" markers stripped and ends
                                            ' trimmed before comparing. Empty entries and exact
                                            ' matches are dropped as well.
                                            If WordArr(subWordArrIdx).Contains(Regex.Replace(arrReTmpWord(fixIdx2), "\(\$\d+\)", "").Trim) = True Then
                                                Continue For
                                            Else
                                                If WordArr(subWordArrIdx).Equals(arrReTmpWord(fixIdx2)) = False And WordArr(subWordArrIdx) <> "" Then
                                                    arrTmp.Add(WordArr(subWordArrIdx))
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            FinalAfterWord = FinalAfterWord.Replace(resultStr, tmpStr)
                        End If
                    Next
                    ' If no option matched in any group, FinalAfterWord is asked to replace the
                    ' last handled replacement group with a "($n)" marker built from WordArrIdx.
                    ' For example, WordArrIdx 3 gives "($3)".
                    If bFind = False Then
                        FinalAfterWord = FinalAfterWord.Replace(resultStr, String.Format("(${0})", WordArrIdx))
                    End If
                Else
                    Dim tmpAftr As New List(Of String)
                    Dim tmpBfr As New List(Of String)

                    ' The "[" count is taken before normalisation, which does not alter brackets,
                    ' and sets how many groups are extracted.
                    Dim CntA As Integer = Regex.Matches(tmpStr, "\[").Count
                    Dim localcnt As Integer = 0
                    Dim tmpTF As Boolean = False

                    tmpStr = Regex.Replace(tmpStr, "^|△", " ").Replace("~", "").Trim
                    ' Each iteration extracts the next "[...]" group, searching from localcnt, the
                    ' position just past the previous group. For example, "가[a|b]나[c]" yields
                    ' "[a|b]" and then "[c]".
                    For fixIdx = 0 To CntA - 1
                        Dim subStr1 As String
                        If localcnt = 0 Then
                            subStr1 = tmpStr.Substring(tmpStr.IndexOf("["), tmpStr.IndexOf("]") - tmpStr.IndexOf("[") + 1)
                            localcnt = tmpStr.IndexOf("[") + subStr1.Length
                            tmpAftr.Add(subStr1)
                        Else
                            subStr1 = tmpStr.Substring(tmpStr.IndexOf("[", localcnt), tmpStr.IndexOf("]", localcnt) - tmpStr.IndexOf("[", localcnt) + 1)
                            localcnt = tmpStr.IndexOf("[", localcnt) + subStr1.Length
                            tmpAftr.Add(subStr1)
                        End If

                    Next
                    localcnt = 0
                    CntA = Regex.Matches(resultStr, "\[").Count
                    ' A replacement with no "]" yields no groups, so the pairing loop below exits
                    ' at once.
                    If resultStr.IndexOf("]") = -1 Then
                        CntA = 0
                    End If

                    For fixIdx = 0 To CntA - 1
                        Dim subStr As String
                        If localcnt = 0 Then
                            subStr = resultStr.Substring(resultStr.IndexOf("["), resultStr.IndexOf("]") - resultStr.IndexOf("[") + 1)
                            localcnt = resultStr.IndexOf("[") + subStr.Length
                            tmpBfr.Add(subStr)
                        Else
                            subStr = resultStr.Substring(resultStr.IndexOf("[", localcnt), resultStr.IndexOf("]", localcnt) - resultStr.IndexOf("[", localcnt) + 1)
                            localcnt = resultStr.IndexOf("[", localcnt) + subStr.Length
                            tmpBfr.Add(subStr)
                        End If
                    Next

                    ' Splitting on "]" removes the closing brackets, giving one piece per group
                    ' that ends at that group. matchSplit holds the space-separated words of
                    ' matchinWord, indexed in step with the groups.
                    Dim strSplit() As String = FinalAfterWord.Split("]"c)
                    Dim matchSplit() As String = matchinWord.Split(" "c)
                    Dim eqstate As Boolean = False

                    ' The hierarchy-unit case applies only when there are several groups and the
                    ' first is exactly the unit list.
                    If tmpAftr.Count > 1 AndAlso tmpAftr(0).Equals("[편|장|절|관|조|항|호]") Then
                        For idx1 As Integer = 0 To tmpAftr.Count - 1
                            For idx2 As Integer = 1 To tmpAftr.Count - 1
                                If tmpAftr(idx1).Equals(tmpAftr(idx2)) Then
                                    eqstate = True
                                End If
                            Next
                        Next

                        ' Appending "]" to every non-empty piece except the last lets the pieces
                        ' rejoin into the original text. For example, "a[x]b" splits into "a[x"
                        ' and "b", then becomes "a[x]" and "b". It also lets a whole bracket group
                        ' be found inside a single piece.
                        If eqstate = True Then
                            For idx1 As Integer = 0 To strSplit.Length - 2
                                If strSplit(idx1).Length > 0 Then
                                    strSplit(idx1) = strSplit(idx1) & "]"
                                End If
                            Next
                        End If


                    End If

                    ' Groups are paired by index.
                    For idxArr As Integer = 0 To tmpAftr.Count - 1

                        If tmpBfr.Count = idxArr Then 'tmpAftr[?] > tmpBfr[?]
                            Exit For
                        End If

                        ' Options of the pattern group and the replacement group are compared by
                        ' position. For example, "[조|항]" gives "조" and "항".
                        Dim arrSplit1 As String() = tmpAftr(idxArr).Replace("[", "").Replace("]", "").Split("|"c)
                        Dim arrSplit2 As String() = tmpBfr(idxArr).Replace("[", "").Replace("]", "").Split("|"c)

                        If tmpAftr(idxArr).Equals(tmpBfr(idxArr)) = False Then 'tmpAftr[a|b|c] 와 tmpBfr[a|b|c]가 같지 않을 때

                            ' The first pattern option found in matchinWord is used, unless the
                            ' same text equals a replacement option at a later index. In that case
                            ' the next option is tried instead.
                            For fixrepTagIdxA = 0 To arrSplit1.Length - 1
                                If matchinWord.Contains(arrSplit1(fixrepTagIdxA).Trim) Then

                                    tmpTF = False
                                    For fixrepTagIdxB = fixrepTagIdxA + 1 To arrSplit1.Length - 1
                                        If arrSplit1(fixrepTagIdxA).Equals(arrSplit2(fixrepTagIdxB).Trim) Then

                                            tmpTF = True
                                            Exit For
                                        End If
                                    Next
                                    If tmpTF = True Then
                                        Continue For
                                    End If
                                    ' The whole replacement group is replaced everywhere in
                                    ' FinalAfterWord by the replacement option at the same index.
                                    FinalAfterWord = FinalAfterWord.Replace(tmpBfr(idxArr), arrSplit2(fixrepTagIdxA))

                                    If arrTmp.Count = 0 Then
                                        For subWordArrIdx = 0 To WordArr.Length - 1
                                            If WordArr(subWordArrIdx).Contains(Regex.Replace(arrSplit2(fixrepTagIdxA), "\(\$\d+\)", "").Trim) = True Then
                                                Continue For
                                            Else
                                                If WordArr(subWordArrIdx).Equals(arrSplit2(fixrepTagIdxA)) = False And WordArr(subWordArrIdx) <> "" Then
                                                    arrTmp.Add(WordArr(subWordArrIdx))
                                                End If
                                            End If
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                        Else ' tmpAftr[a|b|c] 와 tmpBfr[a|b|c]가 같을 때

                            If tmpAftr(idxArr).Equals(tmpBfr(idxArr)) = True Then

                                ' For unit lists, the edit is confined to this group's own piece
                                ' of strSplit. The option chosen is the first one whose
                                ' replacement text also occurs in the word of matchinWord with the
                                ' same index.
                                If tmpAftr.Count > 1 AndAlso tmpAftr(idxArr).Equals("[편|장|절|관|조|항|호]") Then
                                    For fixrepTagIdxA = 0 To arrSplit1.Length - 1

                                        If arrSplit1(fixrepTagIdxA).Contains(arrSplit2(fixrepTagIdxA)) = True And matchSplit(idxArr).Contains(arrSplit2(fixrepTagIdxA)) = True Then

                                            strSplit(idxArr) = strSplit(idxArr).Replace(tmpBfr(idxArr), arrSplit2(fixrepTagIdxA))
                                            If arrTmp.Count = 0 Then
                                                For subWordArrIdx = 0 To WordArr.Length - 1
                                                    ' Unlike the other filters, this one uses the chosen
                                                    ' replacement text exactly as it is, without
                                                    ' stripping "($n)" markers.
                                                    If WordArr(subWordArrIdx).Contains(arrSplit2(fixrepTagIdxA)) = True Then
                                                        Continue For
                                                    Else
                                                        If WordArr(subWordArrIdx).Equals(arrSplit2(fixrepTagIdxA)) = False And WordArr(subWordArrIdx) <> "" Then
                                                            arrTmp.Add(WordArr(subWordArrIdx))
                                                        End If
                                                    End If
                                                Next
                                            End If
                                            Exit For
                                        End If
                                    Next

                                    ' FinalAfterWord is rebuilt only after the last group, from
                                    ' all pieces.
                                    If idxArr = tmpAftr.Count - 1 Then
                                        FinalAfterWord = ""
                                        For idx3 As Integer = 0 To strSplit.Length - 1
                                            FinalAfterWord = FinalAfterWord & strSplit(idx3)
                                        Next

                                    End If

                                Else
                                    ' selIdx stays -1 when no option qualifies, in which case the
                                    ' lookup below throws and the catch ends the method.
                                    Dim selIdx As Integer = -1

                                    ' Among options whose pattern text contains the replacement
                                    ' text and whose replacement occurs in matchinWord, the
                                    ' longest wins. Ties go to the one appearing later in
                                    ' matchinWord. For example, with "조|항" and "제1조제2항", both are
                                    ' one character long and "항" sits later, so "항" is chosen.
                                    For chkIdx = 0 To arrSplit1.Length - 1
                                        If arrSplit1(chkIdx).Contains(arrSplit2(chkIdx)) = True And matchinWord.Contains(arrSplit2(chkIdx)) = True Then

                                            If selIdx = -1 Then
                                                selIdx = chkIdx
                                            Else
                                                If Len(arrSplit2(chkIdx)) > Len(arrSplit2(selIdx)) Then
                                                    selIdx = chkIdx
                                                ElseIf Len(arrSplit2(chkIdx)) = Len(arrSplit2(selIdx)) Then

                                                    If matchinWord.IndexOf(arrSplit2(selIdx)) < matchinWord.IndexOf(arrSplit2(chkIdx)) Then
                                                        selIdx = chkIdx
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next

                                    FinalAfterWord = FinalAfterWord.Replace(tmpBfr(idxArr), arrSplit2(selIdx))

                                    If arrTmp.Count = 0 Then
                                        For subWordArrIdx = 0 To WordArr.Length - 1
                                            ' This filter removes only entries exactly equal to
                                            ' the chosen option. Entries that merely contain it
                                            ' are kept, and empty entries are still skipped.
                                            If WordArr(subWordArrIdx).Equals(arrSplit2(selIdx)) = True Then
                                                Continue For
                                            Else
                                                If WordArr(subWordArrIdx).Equals(arrSplit2(selIdx)) = False And WordArr(subWordArrIdx) <> "" Then
                                                    arrTmp.Add(WordArr(subWordArrIdx))
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
            End If

            ' With arrTmp empty, this creates a zero-length array, so WordArr becomes empty
            ' whenever no option was chosen.
            Dim final As String() = New String(arrTmp.Count - 1) {}

            For fixIdx = 0 To arrTmp.Count - 1
                final(fixIdx) = arrTmp(fixIdx)
            Next

            ' WordArr is replaced only after all rewriting of FinalAfterWord has finished.
            WordArr = final
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
