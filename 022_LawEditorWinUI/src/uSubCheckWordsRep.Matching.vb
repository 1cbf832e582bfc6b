' Resolves which wording of a replacement pattern fits a matched text and marks the matched words
' in the HWP editor. SetUnderlineAll copies the original-view document into a temporary editor,
' finds each word listed in newTable, toggles a red underline on it and writes the document back.
' FindMatch splits a before-pattern into literal runs and parenthesized "a|b" groups and aligns
' each with a region of every "/"-separated replacement pattern. CheckReplacePosition then fills
' in each region's text, picking for each group the alternative that occurs in Content and taking
' the alternative at the same index from the replacement. ChkAbbreviation turns "[*...*]" markers
' into such groups from a shared table, and CheckPostWords settles a group from the text before
' it.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions
Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Nothing is done when there are no found rows, or when the underline state already equals
    ''' value, so repeated calls with the same value are cheap.
    ''' </summary>
    Public Sub SetUnderlineAll(value As Boolean)
        If newTable.Rows.Count = 0 Or gv_findWordList.RowCount = 0 Then
            Exit Sub
        End If
        ' The flag is updated before the editor work starts, so a later call with the same value
        ' returns early even if this pass throws.
        If bSetUnderline = value Then
            Exit Sub
        End If

        Dim hwp As LEHwpEdit = New LEHwpEdit()
        bSetUnderline = value
        Try
            ' Edits happen on a temporary LEHwpEdit loaded with the original view's data; the
            ' visible editor is changed only once, by the write-back after the loop.
            hwp.UtilHwp.SetData((CType(Me.ParentForm, frmMain)).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OriginalView).UtilHwp.GetData(False), False)
            For Each row As DataRow In newTable.Rows
                ' Each row stores a list, paragraph and position, and the search is limited to the
                ' current paragraph, so only the occurrence at that spot is marked.
                hwp.UtilHwp.SetPos(CInt(row("nList")), CInt(row("nPara")), CInt(row("nPos")))
                hwp.UtilHwp.MoveCurrentCaret()
                ' Rows whose column 15 reads "변경완료" are looked up by the user's chosen text, and
                ' all others by val2.
                hwp.UtilHwp.findText2(IIf(row(15) = "변경완료", row("UserSelection"), row("val2")), UtilHwpCtrl.SEARCH_DIRECTION.ALL, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARAGRAPH, "")
                If value = True Then
                    hwp.UtilHwp.setUnderLineWithColor(True, RGB(255, 0, 0))
                Else
                    hwp.UtilHwp.setUnderLineWithColor(False, ConsoleColor.Black)
                End If
            Next
            ' Writes the whole edited document back into the original view in one step.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OriginalView).UtilHwp.SetData(hwp.UtilHwp.GetData(False), False)

        Catch ex As Exception
            Throw ex
        Finally
            hwp.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Escapes a bracket or parenthesis only when it stands alone between pipes, e.g. "a|(|b"
    ''' becomes "a|\(|b"; brackets inside longer alternatives stay as they are.
    ''' </summary>
    Private Function ChkMetaChars(ByVal strText As String) As String

        Return strText.Replace("|{|", "|\{|").Replace("|}|", "|\}|").Replace("|[|", "|\[|").Replace("|]|", "|\]|").Replace("|(|", "|\(|").Replace("|)|", "|\)|")

    End Function

    ''' <summary>
    ''' Text not starting with "[*" comes back unchanged, as does a marker whose key is not in the
    ''' table.
    ''' </summary>
    Private Function ChkAbbreviation(ByVal BefText As String) As String
        Dim strTemp As String
        Dim i As Integer
        Dim intCount As Integer

        If Not BefText.StartsWith("[*") Then
            Return BefText
        End If

        '/ check object name /*누구*/----------------------------------------------------------------------
        intCount = Regex.Matches(BefText, "\[\*.+?\-.+?\*\]").Count
        ' A marker with a hyphen between "[*" and "*]" yields an empty string instead of an
        ' expansion.
        If intCount > 0 Then
            Return ""
        End If

        ' Abbr is read as key/value pairs, and the first key found anywhere in the text wins; an
        ' odd last entry is never read.
        For i = LBound(LawEditorProgramInfo.Abbr) To UBound(LawEditorProgramInfo.Abbr) - 1 Step 2
            If BefText.IndexOf(LawEditorProgramInfo.Abbr(i)) >= 0 Then
                strTemp = LawEditorProgramInfo.Abbr(i + 1)
                strTemp = ChkMetaChars(strTemp)
                strTemp = strTemp.Replace("^", " ") '/ 스페이스 치환
                ' The value's first and last characters are replaced by parentheses after "^"
                ' becomes a space, e.g. "{x^|y}" gives "(x |y)".
                strTemp = "(" & strTemp.Substring(1, strTemp.Length - 2) & ")" '/ 괄호 추가
                Return strTemp
            End If
        Next
        Return BefText

    End Function


    ''' <summary>
    ''' Any exception in the loop returns ReplaceWordArray unchanged, so a bad pattern falls back to
    ''' the raw replacement text.
    ''' </summary>
    Private Function FindMatch(ByVal Content As String, ByVal BeforeWord As String, ByVal ReplaceWordArray As String) As String
        ' Plain replacements without alternatives or groups need no alignment.
        If ReplaceWordArray.IndexOf("|") = -1 And ReplaceWordArray.IndexOf(")") = -1 Then
            Return ReplaceWordArray
        End If

        Dim tmpStr As String = ""
        Dim i As Integer
        Dim inParCnt As Integer
        Dim prevWordPos As Integer
        Dim startMatchWordPos As Integer
        Dim prevInParPos As Integer
        Dim j As Integer
        Dim inParCnt2 As Integer
        Dim tmpMatchPosition As Integer
        Dim tmpPosition As Integer

        ' Each entry describes one segment of BeforeWord: (0) its text, (1) and (2) where it lies
        ' in BeforeWord, (3) the resolved replacement text, (4) its start in ReplaceWord and (5)
        ' its length there. All are stored as strings and converted when compared.
        Dim MatchWordBW()() As String
        Try
            ' tmpStr is not reset per pattern, so the results for all patterns build up in one
            ' string joined by " / ".
            For Each ReplaceWord As String In ReplaceWordArray.Split("/")
                i = 0 : j = 0 : inParCnt = 0
                inParCnt2 = 0 : prevInParPos = 0 : prevWordPos = 0
                tmpPosition = 0 : tmpMatchPosition = 0 : startMatchWordPos = 0
                ReDim MatchWordBW(-1)
                ' Walks BeforeWord keeping parenthesis depth, so a group ends only at the ")" that
                ' brings depth back to zero.
                For i = 0 To BeforeWord.Length - 1
                    If BeforeWord(i) = "(" Then
                        ' Escaped parentheses neither change depth nor start a segment.
                        If i > 0 AndAlso BeforeWord(i - 1) = "\" Then GoTo MokcheoListLoopFinished
                        If inParCnt = 0 Then prevInParPos = i
                        inParCnt += 1

                    ElseIf BeforeWord(i) = ")" Then
                        If i > 0 AndAlso BeforeWord(i - 1) = "\" Then GoTo MokcheoListLoopFinished

                        inParCnt -= 1
                    Else
                        ' prevInParPos is still 0 until the first group opens, so this branch only
                        ' fires at index 0 and records the literal text before the first "(".
                        If i = prevInParPos Then
                            ReDim Preserve MatchWordBW(UBound(MatchWordBW, 1) + 1)
                            MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                BeforeWord.Substring(prevInParPos, BeforeWord.IndexOf("(")),
                                prevInParPos,
                                BeforeWord.IndexOf("(", prevInParPos),
                                "",
                                0,
                                0
                            }
                        ElseIf i = prevWordPos Then
                            ' The first plain character after a group starts a literal segment
                            ' running to the next "(" or to the end.
                            ReDim Preserve MatchWordBW(UBound(MatchWordBW, 1) + 1)
                            If BeforeWord.IndexOf("(", prevWordPos) = -1 Then
                                MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                    BeforeWord.Substring(prevWordPos),
                                    prevWordPos,
                                    BeforeWord.Length,
                                    "",
                                    0,
                                    0
                                }
                            Else
                                MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                    BeforeWord.Substring(prevWordPos, BeforeWord.IndexOf("(", prevWordPos) - prevWordPos),
                                    prevWordPos,
                                    BeforeWord.IndexOf("(", prevWordPos),
                                    "",
                                    0,
                                    0
                                }
                            End If
                            ' Whichever ReplaceWord offset is still zero is filled from its
                            ' neighbour, so the new segment starts where the previous one ends.
                            If MatchWordBW.Length > 1 Then
                                If MatchWordBW(UBound(MatchWordBW, 1) - 1)(5) = 0 Then
                                    MatchWordBW(UBound(MatchWordBW, 1) - 1)(5) = MatchWordBW(UBound(MatchWordBW, 1))(4) - MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)
                                End If
                                If MatchWordBW(UBound(MatchWordBW, 1))(4) = 0 Then MatchWordBW(UBound(MatchWordBW, 1))(4) = CInt(MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)) + MatchWordBW(UBound(MatchWordBW, 1) - 1)(5)
                            End If
                        End If
                        GoTo MokcheoListLoopFinished
                    End If
                    ' A group has just closed. E.g. for BeforeWord "(a|b)c" and ReplaceWord
                    ' "(x|y)z" the group "(a|b)" gets offset 0 and length 5, and the later "c"
                    ' segment gets offset 5.
                    If inParCnt = 0 Then
                        ReDim Preserve MatchWordBW(UBound(MatchWordBW, 1) + 1)
                        ' The group is not found verbatim in ReplaceWord, so the next group in
                        ' ReplaceWord is searched from where the previous segment ended.
                        If ReplaceWord.IndexOf(BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos), tmpMatchPosition) = -1 Then
                            If MatchWordBW.Length = 1 Then
                                tmpPosition = 0
                            Else
                                tmpPosition = CInt(MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)) + MatchWordBW(UBound(MatchWordBW, 1) - 1)(5)
                            End If

                            ' Plain characters are skipped; only the first top-level group in
                            ' ReplaceWord is considered.
                            For j = tmpPosition To ReplaceWord.Length - 1

                                If ReplaceWord(j) = "(" Then
                                    If j > 0 AndAlso ReplaceWord(j - 1) = "\" Then GoTo toGoFinish
                                    If inParCnt2 = 0 Then tmpPosition = j
                                    inParCnt2 += 1
                                ElseIf ReplaceWord(j) = ")" Then
                                    If j > 0 AndAlso ReplaceWord(j - 1) = "\" Then GoTo toGoFinish
                                    inParCnt2 -= 1
                                Else
                                    GoTo toGoFinish
                                End If
                                If inParCnt2 = 0 Then
                                    ' That group is taken only if it has as many "|" alternatives
                                    ' as the before-group, so alternatives can be paired by index.
                                    If BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos).Split("|").Length = ReplaceWord.Substring(tmpPosition, j + 1 - tmpPosition).Split("|").Length Then
                                        MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                            BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos),
                                            prevInParPos,
                                            i + 1 - prevInParPos,
                                            "",
                                            tmpPosition,
                                            ReplaceWord.Substring(tmpPosition, j + 1 - tmpPosition).Length
                                        }
                                    End If
                                    ' Remembers where that group ends.
                                    tmpMatchPosition = j
                                    Exit For
                                End If
toGoFinish:
                            Next

                            ' With no usable group, the segment takes either the rest of
                            ' ReplaceWord (when that tail has no "(") or the text between the
                            ' previous segment and tmpPosition.
                            If MatchWordBW(UBound(MatchWordBW, 1)) Is Nothing Then
                                If ReplaceWord.Length > tmpPosition + startMatchWordPos AndAlso ReplaceWord.Substring(tmpPosition + startMatchWordPos).IndexOf("(") = -1 Then
                                    MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                        BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos),
                                        prevInParPos,
                                        i + 1 - prevInParPos,
                                        "",
                                        tmpPosition + startMatchWordPos,
                                        ReplaceWord.Substring(tmpPosition + startMatchWordPos).Length
                                    }
                                Else
                                    If MatchWordBW.Length = 1 Then
                                        MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                            BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos),
                                            prevInParPos,
                                            i + 1 - prevInParPos,
                                            "",
                                            0,
                                            tmpPosition
                                        }
                                    Else
                                        MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                            BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos),
                                            prevInParPos,
                                            i + 1 - prevInParPos,
                                            "",
                                            IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)) + MatchWordBW(UBound(MatchWordBW, 1) - 1)(5)),
                                            tmpPosition - IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)) + MatchWordBW(UBound(MatchWordBW, 1) - 1)(5))
                                        }
                                    End If
                                End If
                            End If
                        Else
                            ' A group copied verbatim into ReplaceWord maps to its first
                            ' occurrence there, with the same length.
                            startMatchWordPos = i + 1 - prevInParPos
                            tmpPosition = ReplaceWord.IndexOf(BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos))
                            MatchWordBW(UBound(MatchWordBW, 1)) = New String() {
                                BeforeWord.Substring(prevInParPos, i + 1 - prevInParPos),
                                prevInParPos,
                                startMatchWordPos,
                                "",
                                tmpPosition,
                                startMatchWordPos
                            }
                        End If

                        If MatchWordBW.Length > 1 Then
                            If MatchWordBW(UBound(MatchWordBW, 1) - 1)(5) = 0 Then
                                MatchWordBW(UBound(MatchWordBW, 1) - 1)(5) = MatchWordBW(UBound(MatchWordBW, 1))(4) - MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)
                            End If
                            If MatchWordBW(UBound(MatchWordBW, 1))(4) = 0 Then MatchWordBW(UBound(MatchWordBW, 1))(4) = CInt(MatchWordBW(UBound(MatchWordBW, 1) - 1)(4)) + MatchWordBW(UBound(MatchWordBW, 1) - 1)(5)
                        End If
                        ' Marks where a literal segment may start after this group.
                        prevWordPos = i + 1
                    End If

MokcheoListLoopFinished:
                Next
                ' Fills column (3) of each segment before the texts are joined.
                CheckReplacePosition(Content, MatchWordBW, ReplaceWord)

                For i = 0 To UBound(MatchWordBW, 1)
                    tmpStr += LTrim(MatchWordBW(i)(3))
                Next
                ' The last character is dropped unless it is an OtherLetter character, such as a
                ' Hangul syllable, or ")".
                If Char.GetUnicodeCategory(tmpStr(tmpStr.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Or tmpStr(tmpStr.Length - 1) = ")" Then
                Else
                    tmpStr = tmpStr.Substring(0, tmpStr.Length - 1)
                End If
                tmpStr = RTrim(tmpStr) + " / "
            Next
            ' Removes the final " / ", e.g. "A / B / " becomes "A / B".
            Return tmpStr.Substring(0, tmpStr.Length - 3)
        Catch ex As Exception
            ' Also reached when tmpStr ends up empty, since indexing its last character then
            ' throws.
            Return ReplaceWordArray
        End Try


    End Function

    ''' <summary>
    ''' Segment texts are used as regex fragments, so the neighbouring groups act as alternations
    ''' when a candidate is tested. Regex errors are rethrown, and FindMatch then returns its raw
    ''' input.
    ''' </summary>
    Private Sub CheckReplacePosition(ByVal Content As String, ByRef MatchWordBW()() As String, ByVal ReplaceWord As String)
        Dim maxLength As Integer
        Dim findLongWord As Integer = -1

        Dim underWord As String
        Dim upWord As String

        Dim underArr() As String

        Try
            For j As Integer = 0 To UBound(MatchWordBW, 1)
                If MatchWordBW(j)(0).IndexOf("|") > -1 Then

                    ' Drops the group's outer parentheses and splits it into alternatives.
                    underArr = MatchWordBW(j)(0).Substring(1, Len(MatchWordBW(j)(0)) - 2).Split("|")
                    findLongWord = -1 : maxLength = 0
                    upWord = "" : underWord = ""
                    For k As Integer = 0 To j - 1
                        upWord += MatchWordBW(k)(0)
                    Next

                    For k As Integer = j + 1 To UBound(MatchWordBW, 1)
                        underWord += MatchWordBW(k)(0)
                    Next

                    For i As Integer = LBound(underArr) To UBound(underArr)
                        ' The first alternative that matches Content exactly once, with its
                        ' neighbours, is chosen at once. E.g. with Content holding "ac" once,
                        ' "(a|b)c" chooses index 0.
                        If Regex.Matches(Content, upWord & underArr(i) & underWord).Count = 1 And underArr(i).Length > maxLength Then
                            findLongWord = i : maxLength = underArr(i).Length
                            Exit For

                        ElseIf Regex.Matches(Content, upWord & underArr(i) & underWord).Count > 1 And underArr(i).Length > maxLength Then

                            ' On several matches, Content is cut before the second one, and the
                            ' alternative counts as found if one match remains. The cut also holds
                            ' for later alternatives and segments in this call.
                            Content = Content.Substring(0, Regex.Matches(Content, upWord & underArr(i) & underWord)(1).Index)

                            If Regex.Matches(Content, upWord & underArr(i) & underWord).Count = 1 And underArr(i).Length > maxLength Then
                                findLongWord = i : maxLength = underArr(i).Length
                            End If
                        End If
                    Next

                    ' If no alternative was found or the length is negative, (3) keeps its empty
                    ' value.
                    If findLongWord = -1 Or CDbl(MatchWordBW(j)(5)) < 0 Then
                    Else
                        If findLongWord >= 0 And ReplaceWord.Substring(CInt(MatchWordBW(j)(4)), CInt(MatchWordBW(j)(5))).Split("|").Length > 1 Then
                            ' Takes the replacement alternative with the same index, so "(x|y)"
                            ' with index 0 gives "(x", and the "(" is stripped below.
                            MatchWordBW(j)(3) = ReplaceWord.Substring(CInt(MatchWordBW(j)(4)), CInt(MatchWordBW(j)(5))).Split("|")(findLongWord)

                            ' For the "[*조사1*]" abbreviation, the choice is passed through
                            ' CheckAndReplacePostWord together with the previous segment's text,
                            ' and only the part after that text is kept.
                            If MatchWordBW(j)(0) = ChkAbbreviation("[*조사1*]") Then
                                MatchWordBW(j)(3) = MatchWordBW(j)(3).Trim()
                                If j > 0 Then MatchWordBW(j)(3) = CheckAndReplacePostWord(MatchWordBW(j - 1)(3) + MatchWordBW(j)(3)).Replace(MatchWordBW(j - 1)(3), "")
                            End If

                        Else
                            MatchWordBW(j)(3) = ReplaceWord.Substring(CInt(MatchWordBW(j)(4)), CInt(MatchWordBW(j)(5)))
                        End If

                        ' Strips group parentheses left on the chosen piece, but keeps escaped
                        ' ones.
                        If MatchWordBW(j)(3).StartsWith("(") Then
                            If MatchWordBW(j)(3).Substring(1, 1) <> "\" Then MatchWordBW(j)(3) = MatchWordBW(j)(3).Substring(1)
                        End If
                        If MatchWordBW(j)(3).EndsWith(")") Then
                            If Not MatchWordBW(j)(3).EndsWith("\)") Then MatchWordBW(j)(3) = MatchWordBW(j)(3).Substring(0, MatchWordBW(j)(3).Length - 1)
                        End If
                    End If
                Else
                    ' Literal segments copy their mapped slice of ReplaceWord unchanged.
                    MatchWordBW(j)(3) = ReplaceWord.Substring(CInt(MatchWordBW(j)(4)), CInt(MatchWordBW(j)(5)))
                End If
            Next
        Catch ex1 As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Returns strWord unchanged when it is empty or when strPattern has no "&lt;".
    ''' </summary>
    Private Function CheckPostWords(strWord As String, strPattern As String) As String
        Dim strHangul As String
        Dim strTmpWord As String
        Dim arrWord As String()

        If strWord = "" Then
            Return strWord
        End If

        If strPattern.IndexOf("<") = -1 Then
            Return strWord
        End If

        ' Assumes strWord has "(" followed by ")"; without "(" the Substring length is -1 and
        ' throws.
        strTmpWord = strWord.Substring(0, strWord.IndexOf("("))
        strHangul = UtilString.getLastThirdHangul(strTmpWord)

        arrWord = strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Replace("(", "").Replace(")", "").Split("|")

        ' One alternative replaces the group directly. Otherwise an empty result from
        ' getLastThirdHangul picks the second alternative and any other result the first, e.g.
        ' "X(a|b)" becomes "Xb" or "Xa".
        If arrWord.Length = 1 Then
            strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim(), arrWord(0).Trim())
        ElseIf strHangul = "" Then
            strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim(), arrWord(1).Trim())
        Else
            strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim(), arrWord(0).Trim())
        End If

        Return strWord
    End Function


End Class
