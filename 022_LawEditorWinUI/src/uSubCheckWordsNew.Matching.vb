' Underlines replaced words in the Hwp document and builds display-ready replacement text for a
' check-word rule. SetUnderlineAll copies the document into a second editor, visits each recorded
' hit in newTable, toggles its underline, then copies the document back. FindMatch cuts the
' before-word pattern into literal runs and parenthesized alternative groups and records, for each
' "/"-separated replacement, where each run's counterpart lies. CheckReplacePosition then picks
' the alternative actually present in the content. ChkAbbreviation and ChkMetaChars turn
' abbreviation tokens into regex groups, and CheckPostWords chooses one alternative of a
' parenthesized group.
Imports LawEditor.FrameWork.Com
Imports System.Drawing
Imports LawEditor.FrameWork.Util
Imports LawEditor.FrameWork.Com.Dialog
Imports System.Text.RegularExpressions
Imports DevExpress.XtraGrid

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Applies (value True, red) or clears (value False) the underline on every word recorded in
    ''' newTable, working on a copy of the document and writing the whole document back at the end.
    ''' </summary>
    Public Sub SetUnderlineAll(ByVal value As Boolean)
        ' Nothing is done when there are no recorded hits or the grid shows no rows, and
        ' bSetUnderline is then left unchanged.
        If newTable.Rows.Count = 0 Or GridView3.RowCount = 0 Then
            Exit Sub
        End If
        ' bSetUnderline remembers the last applied state, so repeated calls with the same value
        ' skip the whole document round trip.
        If bSetUnderline = value Then
            Exit Sub
        End If
        ' A separate editor instance is used so the caret moves and searches happen off the
        ' visible control; it must be disposed after its data is copied back.
        Dim hwpEdit As New FrameWork.HwpControl.LEHwpEdit()
        ' The flag is set before the loop, so it already reflects the requested state even if a
        ' row's search fails.
        bSetUnderline = value

        ' Loads the current document into the working editor; the positions stored in newTable
        ' refer to this content.
        hwpEdit.UtilHwp.SetData(HwpCtrl.UtilHwp.GetData(False), False)

        ' newTable => list, para, pos, val1, val2, UserSelection
        For Each dr As DataRow In newTable.Rows
            ' Each row carries the list, paragraph and position where its word was found, and the
            ' search starts from there.
            hwpEdit.UtilHwp.SetPos(dr.Item("nList"), dr.Item("nPara"), dr.Item("nPos"))
            hwpEdit.UtilHwp.MoveCurrentCaret()
            ' Column 15 holds the row status; when it is "변경완료" the text now in the document is
            ' the user's chosen word, otherwise val2 is searched. The found text becomes the
            ' selection that the underline call below acts on.
            hwpEdit.UtilHwp.findText2(CType(IIf(dr.Item(15) = "변경완료", dr.Item("UserSelection"), dr.Item("val2")), String), _
                FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.DOWN, _
                FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.BODY_SCOPE, "")
            If value Then
                hwpEdit.UtilHwp.setUnderLineWithColor(True, RGB(255, 0, 0))
            Else
                hwpEdit.UtilHwp.setUnderLineWithColor(False, ConsoleColor.Black)
            End If
        Next

        ' Writes the edited document back into the visible control in one step, replacing its
        ' content.
        HwpCtrl.UtilHwp.SetData(hwpEdit.UtilHwp.GetData(False), False)
        hwpEdit.Dispose()
    End Sub

#Region "언더라인 설정"

#Region "문자열을 찾아 변환하는 함수"
    ''' <summary>
    ''' Escapes a bracket or parenthesis that stands alone as a "|"-delimited alternative, e.g.
    ''' "|(|" becomes "|\(|", so it is matched literally inside a regex group.
    ''' </summary>
    Private Function ChkMetaChars(ByVal strText As String) As String
        Return strText.Replace("|{|", "|\{|").Replace("|}|", "|\}|").Replace("|[|", "|\[|").Replace("|]|", "|\]|").Replace("|(|", "|\(|").Replace("|)|", "|\)|")
    End Function

    ''' <summary>
    ''' Turns an abbreviation token beginning with "[*" into a regex alternative group. Any other
    ''' text is returned unchanged.
    ''' </summary>
    Private Function ChkAbbreviation(ByVal BefText As String) As String
        If BefText.StartsWith("[*") = False Then Return BefText


        ' A token containing a "[*...-...*]" form is not expanded and yields an empty string.
        If Regex.Matches(BefText, "\[\*.+?\-.+?\*\]").Count > 0 Then Return ""
        ' Abbr is read as key/value pairs at even/odd indices; the first key found anywhere in the
        ' text wins.
        For i As Integer = LBound(LawEditorProgramInfo.Abbr) To UBound(LawEditorProgramInfo.Abbr) - 1 Step 2
            If BefText.IndexOf(LawEditorProgramInfo.Abbr(i)) >= 0 Then
                Dim Aft As String = LawEditorProgramInfo.Abbr(i + 1)
                Aft = ChkMetaChars(Aft).Replace("^", " ")
                ' The value's first and last characters are replaced by parentheses, e.g. "xa|bx"
                ' becomes "(a|b)"; "^" has already become a space.
                Aft = "(" & Aft.Substring(1, Aft.Length - 2) & ")"
                Return Aft

            End If
        Next
        Return BefText
    End Function
    ''' <summary>
    ''' Rebuilds each "/"-separated replacement so that every parenthesized alternative group is
    ''' reduced to the single alternative matching Content. A replacement with no "|" and no ")" has
    ''' no groups and is returned as is.
    ''' </summary>
    Private Function FindMatch(ByVal Content As String, ByVal BeforeWord As String, ByVal ReplaceWordArray As String) As String
        If (ReplaceWordArray.IndexOf("|") = -1) And (ReplaceWordArray.IndexOf(")") = -1) Then
            Return ReplaceWordArray
        End If

        Dim tmpReplWord As String = ""
        Try
            ' Rows of MatchWordBW hold: 0 the before-pattern segment, 1 its start, 2 its length or
            ' end, 3 the chosen replacement text, 4 the start and 5 the length of the matching
            ' slice in WsplitBW.
            For Each WsplitBW As String In ReplaceWordArray.Split("/")
                Dim nStrPos As Integer = 0   'BeforeWord에 (,)의 위치를 확인하여 Replace 단어의 위치를 파악하기 위해 변수 선언
                Dim nMatchCount As Integer = 0
                Dim nSCnt As Integer = 0 ' ( Count
                Dim nStartPostin As Integer = 0
                Dim nPrePos As Integer = 0
                Dim nReplacePos As Integer = 0
                Dim nWsplitPos As Integer = 0
                Dim nWordLen As Integer = 0
                Dim nQuestion As Integer = 0

                Dim MatchWordBW(-1)() As String
                '언더라인 설정을 위해 Replace단어 나눔 / OOO 방법 OO이 언더라인 위치 저장      BS : Befor Start
                For i As Integer = 0 To BeforeWord.Length - 1
                    '(의 시작과 종료를 확인하여 IF 위치를 찾아 그 안의 단어를 파악하여 Replace단어를 찾음 , 앞의 ( 는 찾지 않으며 
                    If BeforeWord(i) = "(" Then
                        ' An escaped "\(" or "\)" is literal text and does not open or close a
                        ' group.
                        If i > 0 AndAlso BeforeWord(i - 1) = "\" Then Continue For
                        If nSCnt = 0 Then nStartPostin = i  '앞의  ( 위치 확인 
                        nSCnt += 1
                    ElseIf BeforeWord(i) = ")" Then
                        If i > 0 AndAlso BeforeWord(i - 1) = "\" Then Continue For
                        nSCnt -= 1
                    Else
                        ' Only reached at index 0 when the pattern starts with a literal run;
                        ' records the prefix up to the first "(".
                        If i = nStartPostin Then '마지막 ( ~ )까지
                            ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
                            MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, BeforeWord.IndexOf("(")), nStartPostin, BeforeWord.IndexOf("(", nStartPostin), "", 0, 0}
                        ElseIf i = nPrePos Then '언더라인 위치 배열에 저장
                            ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
                            If BeforeWord.IndexOf("(", nPrePos) = -1 Then
                                MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nPrePos), nPrePos, BeforeWord.Length, "", 0, 0}
                            Else
                                MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nPrePos, BeforeWord.IndexOf("(", nPrePos) - nPrePos), nPrePos, BeforeWord.IndexOf("(", nPrePos), "", 0, 0}
                            End If
                            ' A zero length (5) on the previous row is filled from the distance to
                            ' this row's start, and a zero start (4) here continues after the
                            ' previous slice. For example, previous start 0 and this start 4 give
                            ' the previous row length 4.
                            If MatchWordBW.Length > 1 Then
                                If MatchWordBW(UBound(MatchWordBW) - 1)(5) = 0 Then MatchWordBW(UBound(MatchWordBW) - 1)(5) = MatchWordBW(UBound(MatchWordBW))(4) - MatchWordBW(UBound(MatchWordBW) - 1)(4)
                                If MatchWordBW(UBound(MatchWordBW))(4) = 0 Then MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
                            End If
                        End If
                        Continue For
                    End If
                    ' Reached when a ")" closes the outermost group; the group text including its
                    ' parentheses spans nStartPostin..i.
                    If nSCnt = 0 Then
                        ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)
                        ' The group is not found verbatim in the replacement (searching from
                        ' nMatchCount), so the next balanced group after the previous slice is
                        ' located instead.
                        If WsplitBW.IndexOf(BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nMatchCount) = -1 Then
                            If MatchWordBW.Length = 1 Then
                                nReplacePos = 0
                            Else
                                nReplacePos = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
                            End If
                            For j As Integer = nReplacePos To WsplitBW.Length - 1  'Replace단어를 앞에서부터 찾아 위치를 찾음
                                If WsplitBW(j) = "(" Then
                                    If j > 0 AndAlso WsplitBW(j - 1) = "\" Then Continue For
                                    If nQuestion = 0 Then nReplacePos = j  '앞의  ( 위치 확인 
                                    nQuestion += 1
                                ElseIf WsplitBW(j) = ")" Then
                                    If j > 0 AndAlso WsplitBW(j - 1) = "\" Then Continue For
                                    nQuestion -= 1
                                Else
                                    Continue For
                                End If
                                If nQuestion = 0 Then
                                    ' The replacement group is accepted only if it has as many "|"
                                    ' alternatives as the before group, so alternatives can be
                                    ' paired by index.
                                    If BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin).Split("|").Length = WsplitBW.Substring(nReplacePos, j + 1 - nReplacePos).Split("|").Length Then
                                        MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nStartPostin, i + 1 - nStartPostin, "", nReplacePos, WsplitBW.Substring(nReplacePos, j + 1 - nReplacePos).Length}
                                    End If
                                    nMatchCount = j
                                    Exit For
                                End If
                            Next
                            ' No group was paired. The row maps to the remaining tail if no "("
                            ' follows, or otherwise to the span between the previous slice and
                            ' nReplacePos.
                            If MatchWordBW(UBound(MatchWordBW)) Is Nothing Then
                                If WsplitBW.Length > nReplacePos + nWordLen AndAlso WsplitBW.Substring(nReplacePos + nWordLen).IndexOf("(") = -1 Then
                                    '포함된 단어 중 Replace단어에 저장되지 않은 단어가 포함되어 있을 경우 (0 입력)
                                    MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nStartPostin, i + 1 - nStartPostin, "", nReplacePos + nWordLen, WsplitBW.Substring(nReplacePos + nWordLen).Length}
                                ElseIf MatchWordBW.Length = 1 Then
                                    MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nStartPostin, i + 1 - nStartPostin, "", 0, nReplacePos}
                                Else
                                    MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nStartPostin, i + 1 - nStartPostin, "", IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)), nReplacePos - IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5))}
                                End If
                            End If
                        Else
                            ' The group appears verbatim in the replacement; its position is taken
                            ' from the first occurrence in WsplitBW.
                            nWordLen = i + 1 - nStartPostin
                            nReplacePos = WsplitBW.IndexOf(BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin))
                            MatchWordBW(UBound(MatchWordBW)) = {BeforeWord.Substring(nStartPostin, i + 1 - nStartPostin), nStartPostin, nWordLen, "", nReplacePos, nWordLen}
                        End If
                        If MatchWordBW.Length > 1 Then
                            If MatchWordBW(UBound(MatchWordBW) - 1)(5) = 0 Then MatchWordBW(UBound(MatchWordBW) - 1)(5) = MatchWordBW(UBound(MatchWordBW))(4) - MatchWordBW(UBound(MatchWordBW) - 1)(4)
                            If MatchWordBW(UBound(MatchWordBW))(4) = 0 Then MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + MatchWordBW(UBound(MatchWordBW) - 1)(5)
                        End If
                        nPrePos = i + 1
                    End If
                Next
                '언더라인 매칭 확인

                Call CheckReplacePosition(Content, MatchWordBW, WsplitBW)
                '언더라인 설정을 위해 Replace단어 나눔
                For i As Integer = 0 To MatchWordBW.Length - 1
                    ' The picked pieces are concatenated in pattern order; a row left with an
                    ' empty replacement contributes nothing.
                    tmpReplWord += LTrim(MatchWordBW(i)(3))
                Next

                '************************ */끝에 임으로 */를 붙여줌(이전함수에서 찾은 단어가 붙어서 찾아지기 때문)

                If Char.GetUnicodeCategory(tmpReplWord(tmpReplWord.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Or tmpReplWord(tmpReplWord.Length - 1) = ")" Then
                Else
                    ' A trailing character that is neither a letter such as Hangul nor ")" is
                    ' dropped. An empty result makes the index throw, which the Catch turns into
                    ' returning the input unchanged.
                    tmpReplWord = tmpReplWord.Substring(0, tmpReplWord.Length - 1)
                End If
                tmpReplWord = RTrim(tmpReplWord) & " / "

                '************************ */끝에 임으로 */를 붙여줌(이전함수에서 찾은 단어가 붙어서 찾아지기 때문)

            Next
            ' This drops the final " / " separator.
            Return tmpReplWord.Substring(0, tmpReplWord.Length - 3)

        Catch ex As Exception
            ' Any failure here or in CheckReplacePosition, which rethrows, falls back to the
            ' unmodified replacement text.
            Return ReplaceWordArray
        End Try

    End Function

    ''' <summary>
    ''' Fills column 3 of each row. For a group row it tests each before-alternative in context (all
    ''' other segments concatenated around it as a regex) against Content and takes the replacement
    ''' alternative with the same index.
    ''' </summary>
    Private Sub CheckReplacePosition(ByVal Content As String, ByRef MatchWordBW()() As String, ByVal ReplaceWord As String)
        Try
            For i As Integer = 0 To MatchWordBW.Length - 1
                '입력문자가 |로 구분되었을 경우
                If MatchWordBW(i)(0).IndexOf("|") > -1 Then
                    '변경후 단어가 저장된 배열
                    Dim SplBefWord() As String = MatchWordBW(i)(0).Substring(1, Len(MatchWordBW(i)(0)) - 2).Split("|")
                    ' Stays -1 when no alternative is matched, which leaves the row's replacement
                    ' empty.
                    Dim nTextPos As Integer = -1

                    Dim sBef As String = ""
                    Dim sAft As String = ""

                    For j As Integer = 0 To i - 1
                        sBef += MatchWordBW(j)(0)
                    Next
                    For j As Integer = i + 1 To MatchWordBW.Length - 1
                        sAft += MatchWordBW(j)(0)
                    Next

                    Dim nMatchLen As Integer = 0

                    For j As Integer = LBound(SplBefWord) To UBound(SplBefWord)
                        '변경후단어에 문서에 찾아진 단어가 있을 경우 저장
                        '찾아진 단어가 2번 이상 일 경우 앞에서 부터 변경후 단어가 있는지 확인
                        '문서에 2번 있을 경우 앞에서 부터 확인하여 첫번째와 같으면 둘다 찾아진게 아닌것으로 확인

                        If Regex.Matches(Content, sBef & SplBefWord(j) & sAft).Count = 1 And SplBefWord(j).Length > nMatchLen Then
                            nTextPos = j
                            nMatchLen = SplBefWord(j).Length
                            Exit For
                        ElseIf Regex.Matches(Content, sBef & SplBefWord(j) & sAft).Count > 1 And SplBefWord(j).Length > nMatchLen Then
                            '찾아진 단어가 2번 이상 저장되어 있을 경우
                            Content = Content.Substring(0, Regex.Matches(Content, sBef & SplBefWord(j) & sAft)(1).Index)
                            If Regex.Matches(Content, sBef & SplBefWord(j) & sAft).Count = 1 And SplBefWord(j).Length > nMatchLen Then
                                nTextPos = j
                                nMatchLen = SplBefWord(j).Length
                            End If
                        End If
                    Next

                    ' Skips unmatched groups and rows whose computed slice length is negative.
                    If nTextPos = -1 Or MatchWordBW(i)(5) < 0 Then Continue For
                    If nTextPos >= 0 And ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5)).Split("|").Length > 1 Then
                        ' The slice is split on "|" and the alternative at the matched index is
                        ' taken, e.g. "(가|나)" at index 0 gives "(가"; the leading "(" is stripped
                        ' below.
                        MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5)).Split("|")(nTextPos)
                        ' For the group that ChkAbbreviation builds from "[*조사1*]", the chosen
                        ' text is trimmed and re-derived from the preceding piece through
                        ' CheckAndReplacePostWord, then the preceding piece's text is removed
                        ' again.
                        If MatchWordBW(i)(0) = ChkAbbreviation("[*조사1*]") Then
                            MatchWordBW(i)(3) = CType(MatchWordBW(i)(3), String).Trim

                            If i > 0 Then
                                MatchWordBW(i)(3) = CheckAndReplacePostWord(MatchWordBW(i - 1)(3) & MatchWordBW(i)(3)).Replace(MatchWordBW(i - 1)(3), "")
                            End If
                        End If
                    Else
                        MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5))
                    End If
                    ' Removes a group's leftover outer parenthesis unless it is an escaped literal
                    ' "\(" or "\)".
                    If CType(MatchWordBW(i)(3), String).StartsWith("(") Then
                        If CType(MatchWordBW(i)(3), String).Substring(1, 1) <> "\" Then
                            MatchWordBW(i)(3) = CType(MatchWordBW(i)(3), String).Substring(1)
                        End If
                    End If

                    If CType(MatchWordBW(i)(3), String).EndsWith(")") Then
                        If Not CType(MatchWordBW(i)(3), String).EndsWith("\)") Then
                            MatchWordBW(i)(3) = CType(MatchWordBW(i)(3), String).Substring(0, CType(MatchWordBW(i)(3), String).Length - 1)
                        End If
                    End If

                Else
                    ' Literal runs are copied straight from their slice of the replacement.
                    MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5))
                End If

            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Chooses one alternative of the first "(...)" group in strWord, but only when the pattern
    ''' contains "&lt;". strWord must hold a "(" with a ")" after it, otherwise Substring throws.
    ''' </summary>
    Private Function CheckPostWords(ByVal strWord As String, ByVal strPattern As String) As String
        If strWord = "" Then Return strWord
        If strPattern.IndexOf("<") = -1 Then Return strWord

        Dim strPostHan As String
        '조사1* 일때 변경전단어는 조사1에 해당하는 " 가", " 를"...
        '변경후단어는 "-" 또는 "있음"
        '따라서 변경전 단어보다 변경후단어가 무조건 1자가 더 많음
        strPostHan = strWord.Substring(0, strWord.IndexOf("("))
        ' The text before the group is passed to UtilString.getLastThirdHangul, and whether the
        ' result is empty decides which alternative is used.
        strPostHan = UtilString.getLastThirdHangul(strPostHan)

        Dim arrPostWord() As String


        arrPostWord = strWord.Substring(strWord.IndexOf("("), _
            (strWord.IndexOf(")") - strWord.IndexOf("(") + 1)).Replace("(", "").Replace(")", "").Split("|")

        ' With a single alternative the group is simply unwrapped, e.g. "책(이)" becomes "책이".
        ' Replace swaps every occurrence of the group text.
        If arrPostWord.Length = 1 Then
            strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), _
            (strWord.IndexOf(")") - strWord.IndexOf("(") + 1)).Trim, arrPostWord(0).Trim)

        Else
            ' An empty result picks the second alternative and a non-empty one the first. With
            ' "책(이|가)" that gives "책가" or "책이".
            If strPostHan = "" Then
                strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), _
                    (strWord.IndexOf(")") - strWord.IndexOf("(") + 1)).Trim, arrPostWord(1).Trim)
            Else
                strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), _
                           (strWord.IndexOf(")") - strWord.IndexOf("(") + 1)).Trim, arrPostWord(0).Trim)
            End If

        End If
        Return strWord

    End Function

#End Region

#End Region

End Class
