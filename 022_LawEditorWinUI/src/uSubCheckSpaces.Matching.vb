' Matches a search pattern whose parenthesised groups hold "|"-separated alternatives against a
' replacement script, and builds the replacement text for the alternative that actually occurs in
' the content. FindMatch cuts the pattern into literal and group segments and pairs each with a
' span of the replacement script. CheckReplacePosition then uses regular expressions over the
' content to choose one alternative per group and writes the chosen replacement text into each
' segment, which FindMatch joins. CheckPostWords picks one of two alternatives in a word by the
' result of a string helper, and SelectChangeWords syncs the check boxes in GridView4 with the
' focused row of GridView3 before calling FindText.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.BizCommand.Common
Imports DevExpress.XtraRichEdit.API.Native
Imports LawEditor.FrameWork.CodeInfo
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraRichEdit
Imports System.Text.RegularExpressions

Partial Public Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl

''' <summary>
''' Returns one replacement string per "/"-separated script, joined by " / ", or ReplaceWordArray
''' unchanged when it has no group syntax or when anything throws.
''' </summary>
Private Function FindMatch(ByVal Content As String, ByVal BeforeWord As String, ByVal ReplaceWordArray As String) As String

    ' Without "|" or ")" there are no alternatives to resolve, so the script is returned as is.
    If ReplaceWordArray.IndexOf("|") = -1 And ReplaceWordArray.IndexOf(")") = -1 Then Return ReplaceWordArray

    Dim ReturnValue As String = ""
    Try


        ' Each script is parsed and resolved on its own, always against the same BeforeWord and
        ' Content.
        Dim ReplaceWordScripts() As String = ReplaceWordArray.Split("/"c)

        '/ 로 구분된 각 검색대상 반복
        For ScriptIndex As Integer = 0 To ReplaceWordScripts.Length - 1

            Dim ReplaceWord As String = ReplaceWordScripts(ScriptIndex)


            Dim j As Integer = 0
            Dim i As Integer = 0
            ' ParenthesisCount tracks group depth in BeforeWord, and OneTwo tracks it in
            ' ReplaceWord. TempStartPosition is where the next ReplaceWord search resumes, and
            ' MatchLength is the length of the last group found verbatim.
            Dim ParenthesisCount As Integer = 0
            Dim OneTwo As Integer = 0
            Dim LastStartPosition As Integer = 0
            Dim LastEndPosition As Integer = 0
            Dim StartPosition As Integer = 0
            Dim TempStartPosition As Integer = 0
            Dim MatchLength As Integer = 0

            ' Each entry holds six strings: segment text, its position in BeforeWord, its length,
            ' the chosen replacement (filled by CheckReplacePosition), and the start and length of
            ' the paired span in ReplaceWord. The numbers are stored as text and read back through
            ' CDbl or CInt.
            Dim MatchWordBW(-1)() As String

            For j = 0 To BeforeWord.Length - 1

                If BeforeWord(j) = "(" Then

                    ' An escaped "\(" skips the rest of the loop body, so it neither changes the
                    ' depth nor opens a segment.
                    If j > 0 AndAlso BeforeWord(j - 1) = "\" Then
                        Continue For
                    End If

                    If ParenthesisCount = 0 Then
                        LastStartPosition = j
                    End If


                    ParenthesisCount += 1

                ElseIf BeforeWord(j) = ")" Then

                    If j > 0 AndAlso BeforeWord(j - 1) = "\" Then
                        Continue For
                    End If

                    ParenthesisCount -= 1

                Else

                    ' LastStartPosition only ever points at an unescaped "(" or its initial 0, so
                    ' this branch fires for a leading literal at index 0. There the index of the
                    ' first "(" equals the literal's length, e.g. "가(이|가)" gives "가" with length
                    ' 1.
                    If j = LastStartPosition Then

                        ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)

                        MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, BeforeWord.IndexOf("(")), LastStartPosition, BeforeWord.IndexOf("(", LastStartPosition), "", 0, 0}

                    ElseIf j = LastEndPosition Then

                        ' This is the first literal character after a top-level group closes
                        ' (LastEndPosition is set right after the ")"), and its segment runs to
                        ' the next "(" or to the end.
                        ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)

                        If BeforeWord.IndexOf("(", LastEndPosition) = -1 Then
                            MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastEndPosition), LastEndPosition, BeforeWord.Length, "", 0, 0}
                        Else
                            MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastEndPosition, BeforeWord.IndexOf("(", LastEndPosition) - LastEndPosition), LastEndPosition, BeforeWord.IndexOf("(", LastEndPosition), "", 0, 0}
                        End If

                        ' Back-fill: a previous entry with replace length 0 gets the distance to
                        ' this entry's replace start, and a new entry at replace start 0 is placed
                        ' after the previous entry's span.
                        If MatchWordBW.Length > 1 Then
                            If CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5)) = 0 Then
                                MatchWordBW(UBound(MatchWordBW) - 1)(5) = CDbl(MatchWordBW(UBound(MatchWordBW))(4)) - CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(4))      ' 바로 이전 항목의 찾을 단어 길이 = 바로 다음 항목의 찾을 단어가 시작되는 위치 - 찾을 단어가 시작되는 위치

                            End If
                            If CDbl(MatchWordBW(UBound(MatchWordBW))(4)) = 0 Then
                                MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5))        ' 바로 이전 항목의 Length만큼 증가시킨다.( MatchWord이 안 "|"를 포함한 문자열 경우 index는 다를 수 있으므로 )
                            End If
                        End If

                    End If

                    ' All literal characters stop here, so only a parenthesis can reach the group
                    ' handling below.
                    Continue For
                End If

                ' Depth is back to 0 only right after the ")" that closes a top-level group.
                If ParenthesisCount = 0 Then

                    ReDim Preserve MatchWordBW(UBound(MatchWordBW) + 1)

                    ' If the whole group text, such as "(이|가)", is absent from ReplaceWord, the
                    ' matching group in ReplaceWord is looked up by structure instead.
                    If ReplaceWord.IndexOf(BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), TempStartPosition) = -1 Then        ' 괄호(...) 묶음에 해당하지 않으면 다음으로 진행

                        ' The scan starts after the previous entry's replacement span, or at 0 for
                        ' the first entry.
                        If MatchWordBW.Length = 1 Then StartPosition = 0 Else StartPosition = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5))     ' 바로 이전 항목의 Length만큼 증가시킨다.( MatchWord이 안 "|"를 포함한 문자열 경우 index는 다를 수 있으므로 )

                        For i = StartPosition To ReplaceWord.Length - 1

                            If ReplaceWord(i) = "(" Then

                                If i > 0 AndAlso ReplaceWord(i - 1) = "\" Then
                                    Continue For
                                End If

                                If OneTwo = 0 Then
                                    StartPosition = i
                                End If

                                OneTwo += 1

                            ElseIf ReplaceWord(i) = ")" Then

                                If i > 0 AndAlso ReplaceWord(i - 1) = "\" Then
                                    Continue For
                                End If

                                OneTwo -= 1

                            Else
                                Continue For
                            End If

                            If OneTwo = 0 Then
                                ' A ReplaceWord group is paired only when it has as many "|"
                                ' alternatives as the BeforeWord group. TempStartPosition moves to
                                ' its ")" and the scan stops either way.
                                If BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition).Split("|"c).Length = ReplaceWord.Substring(StartPosition, i + 1 - StartPosition).Split("|"c).Length Then

                                    MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), LastStartPosition, j + 1 - LastStartPosition, "", StartPosition, ReplaceWord.Substring(StartPosition, i + 1 - StartPosition).Length}
                                    ' 찾을 단어, 찾을 단어의 위치, 찾을 단어의 길이
                                    ' 바꿀 단어, 바꿀 단어의 위치 , 바꿀 단어의 길이
                                End If

                                TempStartPosition = i

                                Exit For
                            End If


                        Next i


                        ' When no group with the same count was found, the span falls back to the
                        ' tail after the last verbatim match, to the text before StartPosition, or
                        ' to the gap after the previous span.
                        If MatchWordBW(UBound(MatchWordBW)) Is Nothing Then

                            If ReplaceWord.Substring(StartPosition + MatchLength).IndexOf("(") = -1 Then

                                MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), LastStartPosition, j + 1 - LastStartPosition, "", StartPosition + MatchLength, ReplaceWord.Substring(StartPosition + MatchLength).Length}

                            ElseIf MatchWordBW.Length = 1 Then

                                MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), LastStartPosition, j + 1 - LastStartPosition, "", 0, StartPosition}

                            Else
                                MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), LastStartPosition, j + 1 - LastStartPosition, "", IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5))), StartPosition - IIf(MatchWordBW.Length = 1, 0, CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5)))}

                            End If

                        End If

                    Else

                        ' Trace: BeforeWord "가(이|가)" and ReplaceWord "나(이|가)" give StartPosition 1
                        ' and entry {"(이|가)",1,5,"",1,5}. The back-fill below then sets the "가"
                        ' entry's replace length to 1.
                        MatchLength = j + 1 - LastStartPosition
                        StartPosition = ReplaceWord.IndexOf(BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), TempStartPosition)
                        MatchWordBW(UBound(MatchWordBW)) = New String() {BeforeWord.Substring(LastStartPosition, j + 1 - LastStartPosition), LastStartPosition, MatchLength, "", StartPosition, MatchLength}

                    End If

                    If MatchWordBW.Length > 1 Then
                        If CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5)) = 0 Then
                            MatchWordBW(UBound(MatchWordBW) - 1)(5) = CDbl(MatchWordBW(UBound(MatchWordBW))(4)) - CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(4))      ' 바로 이전 항목의 
                            ' 찾을 단어 길이 = 바로 다음 항목의 찾을 단어가 시작되는 위치 - 찾을 단어가 시작되는 위치
                        End If
                        If CDbl(MatchWordBW(UBound(MatchWordBW))(4)) = 0 Then
                            MatchWordBW(UBound(MatchWordBW))(4) = CInt(MatchWordBW(UBound(MatchWordBW) - 1)(4)) + CDbl(MatchWordBW(UBound(MatchWordBW) - 1)(5))        ' 바로 이전 항목의 Length만큼 증가시킨다.( MatchWord이 안 "|"를 포함한 문자열 경우 index는 다를 수 있으므로 )
                        End If
                    End If


                    ' The next literal character after this group is recognised by this position.
                    LastEndPosition = j + 1

                End If

            Next j

            ' Must run after parsing, because it relies on the replace start and length of every
            ' entry to fill element 3.
            CheckReplacePosition(Content, MatchWordBW, ReplaceWord)

            Dim ScriptValue As String = ""
            For index As Integer = 0 To MatchWordBW.Length - 1
                ScriptValue += LTrim(MatchWordBW(index)(3))
            Next

            ' The last character is kept only if it is an OtherLetter character, such as a Hangul
            ' syllable, or ")"; any other last character is dropped. In the trace the result is
            ' "나" & "가" = "나가", which is kept.
            If Char.GetUnicodeCategory(ScriptValue.Chars(ScriptValue.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Or ScriptValue.Chars(ScriptValue.Length - 1) = ")" Then

            Else
                ScriptValue = ScriptValue.Substring(0, ScriptValue.Length - 1)
            End If

            ReturnValue += RTrim(ScriptValue) + " / "       ' / 뒤에 한칸 공백추가

        Next

        ' Removes the final " / ".
        Return ReturnValue.Substring(0, ReturnValue.Length - 3)
    Catch ex As Exception
        ' Any exception during parsing or resolution returns the original script list unchanged.
        Return ReplaceWordArray
    End Try

End Function

''' <summary>
''' Fills element 3 of every entry in place: literal entries copy their ReplaceWord span, and group
''' entries copy only the alternative that occurs in Content.
''' </summary>
Private Sub CheckReplacePosition(ByVal Content As String, ByRef MatchWordBW As String()(), ByVal ReplaceWord As String)

    Dim i As Integer
    Dim CheckReplaceString As String
    For i = 0 To MatchWordBW.Length - 1

        If MatchWordBW(i)(0).IndexOf("|") > -1 Then

            ' Strips the first and last characters, taking the group's own parentheses off, e.g.
            ' "(이|가)" becomes "이|가".
            CheckReplaceString = MatchWordBW(i)(0).Substring(1, Len(MatchWordBW(i)(0)) - 2)
            Dim k As Integer
            Dim MatchIndex As Integer = -1
            Dim MatchLength As Integer = 0
            Dim Before As String = ""
            Dim After As String = ""
            ' Before and After join the raw texts of the other entries. Because they go into a
            ' regex pattern, any groups among them act as regex alternations and match any of
            ' their alternatives.
            For l As Integer = 0 To i - 1
                Before += MatchWordBW(l)(0)
            Next

            For l As Integer = i + 1 To MatchWordBW.Length - 1
                After += MatchWordBW(l)(0)
            Next

            For k = 0 To CheckReplaceString.Split("|"c).Length - 1


                ' MatchLength starts at 0 and the loop exits on the first hit, so the first
                ' non-empty alternative whose pattern matches Content wins. Trace: Before "가" and
                ' Content containing "가가" select index 1.
                If Regex.Matches(Content, Before & CheckReplaceString.Split("|"c)(k) & After).Count > 0 And CheckReplaceString.Split("|"c)(k).Length > MatchLength Then
                    MatchIndex = k
                    MatchLength = CheckReplaceString.Split("|"c)(k).Length
                    Exit For
                End If
            Next

            If MatchIndex = -1 Then

                ' With no matching alternative the user is shown the content and script, and
                ' element 3 keeps its initial empty string.
                MsgBox("No Match" + vbNewLine + Content + vbNewLine + ReplaceWord)

            Else

                ' The replacement span is split by "|" and the alternative at the same index is
                ' taken, e.g. "(이|가)" at index 1 gives "가)".
                If MatchIndex >= 0 And ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5)).Split("|"c).Length > 1 Then

                    MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5)).Split("|"c)(MatchIndex)

                Else

                    MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5))

                End If
                ' Leftover outer parentheses from the split are removed unless they are escaped,
                ' so "가)" becomes "가".
                If MatchWordBW(i)(3).StartsWith("(") Then
                    If MatchWordBW(i)(3).Substring(1, 1) <> "\" Then
                        MatchWordBW(i)(3) = MatchWordBW(i)(3).Substring(1)
                    End If
                End If

                If MatchWordBW(i)(3).EndsWith(")") Then
                    If Not MatchWordBW(i)(3).EndsWith("\)") Then
                        MatchWordBW(i)(3) = MatchWordBW(i)(3).Substring(0, MatchWordBW(i)(3).Length - 1)
                    End If
                End If

            End If
        Else

            ' Segments without "|" copy their paired ReplaceWord span verbatim.
            MatchWordBW(i)(3) = ReplaceWord.Substring(MatchWordBW(i)(4), MatchWordBW(i)(5))

        End If

    Next

End Sub

''' <summary>
''' Only patterns containing "&lt;" are processed; the first "(x|y)" group in strWord is replaced by
''' x or y depending on whether getLastThirdHangul returns an empty string.
''' </summary>
Private Function CheckPostWords(ByVal strWord As String, ByVal strPattern As String) As String

    If strWord = "" Then
        Return strWord

    End If

    If strPattern.IndexOf("<") = -1 Then
        Return strWord
    End If

    ' The text before the first "(" is passed to the helper, and the alternatives between the
    ' first "(" and ")" are split by "|".
    Dim Word As String = strWord.Substring(0, strWord.IndexOf("("))
    Dim sFooter As String = FrameWork.Com.UtilString.getLastThirdHangul(Word)
    Dim DivWords() As String = strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Replace("(", "").Replace(")", "").Split("|"c)

    ' Trace: "책(은|는)" becomes "책는" on an empty helper result and "책은" otherwise. Replace swaps
    ' every occurrence of that group text.
    If sFooter = "" Then
        ' 없는 경우
        strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim, DivWords(1).Trim)

    Else
        ' 있는 경우
        strWord = strWord.Replace(strWord.Substring(strWord.IndexOf("("), strWord.IndexOf(")") - strWord.IndexOf("(") + 1).Trim, DivWords(0).Trim)
    End If


    Return strWord

End Function

Private Sub SelectChangeWords()
    ' The focused row of GridView3 is mapped to its data source row, so sorting or filtering in
    ' the view does not change which record is read.
    Dim DataRow As System.Data.DataRow = GridControl3.DataSource.Rows(GridView3.GetFocusedDataSourceRowIndex())

    ' Only rows in the "변경완료" state restore the earlier choice, checking exactly the GridView4
    ' rows whose ReplaceWord equals the saved UserSelection.
    If DataRow("state") = "변경완료" Then

        For i As Integer = 0 To GridView4.RowCount - 1
            If GridView4.GetRowCellValue(i, "ReplaceWord") = DataRow("UserSelection") Then
                GridView4.SetRowCellValue(i, "Checked", True)
            Else
                GridView4.SetRowCellValue(i, "Checked", False)
            End If

        Next

    End If

    ' FindText runs for every focused row, whether or not the check boxes were synced.
    FindText(True, DataRow)
End Sub

End Class
