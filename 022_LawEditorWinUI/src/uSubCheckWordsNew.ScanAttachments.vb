' Finds every place where a correction pattern matches the text of the law documents open in the
' main form, and turns each match into a row of proposed wording. DataSetATFM works in two passes.
' First it runs each pattern from the correction table as a regular expression over each
' document's text. Each match, with its captured groups, goes into table3 unless it clashes with
' an earlier match in the same document. Then, for each stored match, it fills the captures into
' every replacement alternative listed in table2 and appends a display row to the newTable field.
' The shared fields Paraidx, nextCnt and RowColorChk are reset at the start, and RowColorChk
' alternates the row colour from one match to the next.
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.Utils.Frames
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Imports System.Text.RegularExpressions
Imports System.Globalization

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' The correction table supplies, per row, the changed word (column 0), the word to apply (1),
    ''' the regex pattern (2) and its capture-group count (3). table2 is looked up by its key
    ''' column: column 1 holds the slash-separated alternatives and column 2 is copied to output
    ''' column 16. table3 is cleared and refilled with the matches.
    ''' </summary>
    Private Sub DataSetATFM(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        Dim ChangeWords As String
        Dim sp As String = ""
        Dim k As Integer
        ChangeWords = "" : k = 0
        Paraidx = 0 : nextCnt = 0 : RowColorChk = False

        ' Any exception in either pass is caught and discarded, so newTable keeps only the rows
        ' added before the failure and the method returns normally.
        Try
            ' SubEtc documents come first and SubMain documents are appended after them, which
            ' fixes the order of matches in table3 and of rows in newTable.
            Dim lawTableList As List(Of LawViewMainLawDataSub) = CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.SubEtc, Nothing).GetLawDataList()
            lawTableList.AddRange(CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.SubMain, Nothing).GetLawDataList())

            '테이블 값 초기화
            table3.Rows.Clear()

            For Each row As LawViewMainLawDataSub In lawTableList
                If row.LawTitle.StartsWith("삭제") Then Continue For

                ' Only documents in the Init state are scanned, using the plain text of their
                ' default work detail.
                If row.LawViewDataFileStateType = LawViewDataFileStateType.Init Then
                    Dim WorkListHwp As String = UtilHwpCtrl.getHwpText(row.LawViewHwpData(LawWorkDetType.Default).HwpData) '문서 전체
                    '수정사항 테이블 한개의 행씩 돌리기
                    For i As Integer = 0 To table.Rows.Count - 1
                        Dim reg As MatchCollection = Nothing

                        '여기서 찾는 문자열은 수정사항 테이블에 있는 바낀단어 변수
                        sp = table.Rows(i).Item(2)
                        ' The progress bar advances once per pattern per document here, and once
                        ' per stored match in the second pass.
                        LoadingHelper.ProgressBarPerformStep("")
                        '문서내용에서 수정사항을 찾는다.
                        reg = Regex.Matches(WorkListHwp, sp)
                        If reg.Count > 0 Then
                            Dim wordsLength As Integer                          '적용 필요성 체크
                            Dim matchCount As Integer = 0
                            k = 0
                            Dim seg() As String
                            For r As Integer = 0 To reg.Count - 1   '찾은 단어 수만큼 반복
                                wordsLength = table.Rows(i).Item(3)
                                If wordsLength = 0 Then
                                    seg = Nothing
                                Else
                                    ' Match.Result returns "$j" literally when group j does not
                                    ' exist. In that case the element is left Nothing, because it
                                    ' contains "$".
                                    ReDim seg(wordsLength - 1)                  '괄호 단어에 대해 배열선언
                                    For j As Integer = 1 To wordsLength          '괄호갯수만큼 단어 저장
                                        ' A capture containing both parentheses is normalised:
                                        ' with "( 법 )", the inner text is stripped and trimmed,
                                        ' and "(법)" is stored.
                                        If reg(r).Result(String.Format("${0}", j)).Contains("(") And reg(r).Result(String.Format("${0}", j)).Contains(")") Then
                                            Dim t As String = reg(r).Result(String.Format("${0}", j))
                                            t = t.Replace("(", "").Replace(")", "").Trim()
                                            seg(j - 1) = "(" + t + ")"
                                        ElseIf Not reg(r).Result(String.Format("${0}", j)).Contains("$") Then
                                            seg(j - 1) = reg(r).Result(String.Format("${0}", j))
                                        End If
                                    Next
                                End If

                                Dim table3row As DataRow = table3.NewRow
                                table3row(0) = table.Rows(i).Item(0)                   '바뀐단어
                                table3row(1) = table.Rows(i).Item(1)                   '실제적용단어
                                ' The found text is stored trimmed, but column 5 keeps the
                                ' untrimmed match index. The overlap checks below combine these
                                ' two values.
                                table3row(2) = reg(r).Value.Trim                           '찾은단어
                                table3row(3) = 0                                       '변경유무
                                table3row(4) = 0                                       '임시로 0
                                table3row(5) = reg(r).Index                            '찾은 단어의 위치
                                table3row(6) = WorkListHwp                             '문서한행
                                table3row(7) = row.m_law_key
                                ' Without capture groups, the array holds the untrimmed whole
                                ' match as its single element, so later placeholder filling still
                                ' has one value.
                                If seg Is Nothing Then
                                    Dim s As String() = New String(0) {}
                                    s(0) = reg(r).Value
                                    table3row(9) = s
                                Else
                                    table3row(9) = seg                                 '추가한거 바뀔뒤에있는 조사 새로운 변수에 담기.

                                End If
                                table3row(10) = table.Rows(i).Item(2)       '색상변경을 위한 비교 텍스트
                                table3row(11) = 0                           '개정문만 있는원문열
                                table3row(12) = row.LawItemName             '본칙 또는 부칙
                                table3row(13) = False                       '본칙과 부칙에 일치하는 내용 있음
                                table3row(14) = uSubCheckWords.ComboBasicValue(table3row(0), table3row(1), table2)      '색상변경 초기화
                                table3row(15) = WorkListHwp                                      '본칙 부칙 조사

                                Dim stSameContainedCh As Boolean = False

                                ' A hit is dropped when an earlier row from the same document
                                ' (column 7) with the same item name (column 12) contains its found
                                ' text, is contained in it, or overlaps its span. Columns 3 and 4
                                ' are always 0 here.
                                For Each tempItem As Object In table3.Rows

                                    If tempItem.ItemArray(7).ToString() = table3row(7).ToString() And tempItem.ItemArray(12) = table3row(12).ToString() And tempItem.ItemArray(3) = table3row(3) And tempItem.ItemArray(4) = table3row(4) Then

                                        If tempItem.ItemArray(2).ToString.IndexOf(table3row(2)) > -1 Or table3row(2).ToString.IndexOf(tempItem.ItemArray(2)) > -1 Then
                                            stSameContainedCh = True
                                            Exit For
                                        ElseIf table3row(5) + Len(table3row(2)) - 1 > tempItem.ItemArray(5) And (tempItem.ItemArray(5) + Len(tempItem.ItemArray(2)) > table3row(5) Or table3row(5) + Len(table3row(2)) < tempItem.ItemArray(5)) Then
                                            stSameContainedCh = True
                                            Exit For
                                        ElseIf tempItem.ItemArray(5) + Len(tempItem.ItemArray(2)) - 1 > table3row(5) And (table3row(5) + Len(table3row(2)) > tempItem.ItemArray(5) Or tempItem.ItemArray(5) + Len(tempItem.ItemArray(2)) < table3row(5)) Then
                                            stSameContainedCh = True
                                            Exit For
                                        End If
                                    End If

                                Next

                                ' Earlier matches win. A pattern from a lower correction row, or
                                ' an earlier match of the same pattern, blocks later ones that
                                ' overlap it.
                                If stSameContainedCh = False Then
                                    table3.Rows.Add(table3row)
                                End If

                            Next
                        End If
                    Next
                End If
            Next


            '검증 결과 테이블에 담기
            For Each row As DataRow In table3.Rows '수정사항 테이블에서 decribe행 가져오기 찾은단어로
                LoadingHelper.ProgressBarPerformStep("")
                ' Single quotes are doubled so that the key is a valid string literal in the
                ' DataTable filter expression.
                Dim decribe As DataRow() = table2.Select(String.Format("key = '{0}'", row.Item(0).ToString().Replace("'", "''")))  ' 바뀐단어              table2.Select("key = '아니여'") key행이 바뀐단어니까 

                ' If no table2 row has this key, decribe(0) throws, and the outer Catch ends the
                ' whole second pass.
                Dim ChangeWord As String() = decribe(0)(1).ToString.Split("/"c)

                Dim Color As System.Drawing.Color

                '행 색상 바꾸기
                If RowColorChk = False Then
                    ' RowColorChk is reset to False at the start, so the first match is DarkGray
                    ' and colours alternate from there.
                    Color = Drawing.Color.DarkGray
                    RowColorChk = True
                Else
                    Color = Drawing.Color.White
                    RowColorChk = False
                End If

                Dim words As String = ""                           '문자열
                Dim NoneSplit As String = ""

                '인터넷거나 / 인터네트로니커 / 인터네트로니카
                For idxC As Integer = 0 To ChangeWord.Length - 1
                    Dim prewords As String() = ConvertRegex(ChangeWord(idxC).ToString, False)
                    ' DirectCast does not copy the array. Any in-place change to ChangeWordArr
                    ' below therefore carries over to later alternatives of the same match.
                    Dim ChangeWordArr As String() = DirectCast(row.Item("ChangeWordArr"), String())
                    Dim ChgLen As Integer = ChangeWordArr.Length

                    words = prewords(0)        'words에 문자열 저장

                    '&숫자&체크
                    Dim roughlyMarkCh As Boolean = False
                    ' This is true only when no element equals the empty string. Elements left
                    ' Nothing do not count as empty.
                    If Array.IndexOf(ChangeWordArr, "") = -1 Then
                        roughlyMarkCh = True
                    End If


                    ' Alternatives containing "×" skip placeholder filling and are built entirely
                    ' by UserFunction from the applied word and the document text.
                    If words.Contains("×") Then
                        words = UserFunction(row.Item(1).ToString, ChangeWord(idxC).ToString, row.Item(15).ToString)
                    ElseIf words.Contains("[") And words.Contains("<") = False Then
                        CreateFinalWord(row.Item(1).ToString, words, row.Item(2), words, ChgLen, ChangeWordArr)
                        Dim wordidx As MatchCollection = Regex.Matches(words, "\(\$(\d+)\)")      '단어앞에서 체크할 또는 위치
                        ChgLen = ChangeWordArr.Length          '바뀐단어의 길이
                        ' Fewer ($n) placeholders than captures is the case handled here.
                        If wordidx.Count < ChgLen Then
                            If roughlyMarkCh = True Then
                                If words.Contains("$") Then
                                    For i As Integer = 1 To ChgLen
                                        '데이터에 빈문자열이 첫번째아닌경우만 해당
                                        If ChangeWordArr(i - 1) = "」" And ChgLen > i Then
                                            ChangeWordArr(i - 1) = ChangeWordArr(i)
                                        End If
                                        words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i - 1))
                                    Next
                                End If
                            Else
                                ' When an empty capture exists, ($n) is still filled with capture
                                ' n: i = 0 fills ($1), and each later i fills ($i).
                                For i As Integer = 0 To ChgLen
                                    If i = 0 Then
                                        words = words.Replace(String.Format("(${0})", i + 1), ChangeWordArr(i))
                                    Else
                                        words = words.Replace("($" & i & ")", ChangeWordArr(i - 1))
                                    End If
                                Next

                            End If

                        ElseIf wordidx.Count = ChgLen Then
                            '단어에 연속되게 $에 숫자들어있을때 ex) (아니)(여니) 
                            For i As Integer = 1 To ChgLen
                                ' Placeholders are filled by their number. With "($2) 및 ($1)"
                                ' and captures {"A","B"}, ($2) gets "B" and ($1) gets "A".
                                words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i - 1))
                            Next

                        Else

                            ' In this branch ($i) takes capture i. A placeholder numbered past
                            ' the array length is left in place.
                            For i As Integer = 1 To ChgLen
                                For j As Integer = 0 To wordidx.Count - 1
                                    If wordidx(j).Result("$1") = i Then
                                        If ChangeWordArr.Length < i Then
                                            Continue For
                                        End If
                                        words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i - 1))
                                    End If
                                Next
                            Next

                        End If

                    ElseIf words.Contains("<") And Not (words.Contains("|<") Or words.Contains("<|")) Then
                        CreateFinalWord(row.Item(1).ToString, words, row.Item(2), words, ChgLen, ChangeWordArr)
                        For i As Integer = 0 To ChangeWordArr.Length - 1
                            '단어앞에서 체크할 또는 위치
                            words = words.Replace(String.Format("(${0})", i + 1), ChangeWordArr(i))
                        Next
                        ChoiceTwoWord(words)
                    Else
                        ' The number in prewords(1) is used directly as a zero-based index. With
                        ' prewords(1) = "2", ($2) receives ChangeWordArr(2), the third capture.
                        If prewords(0).Split("$"c).Length < ChgLen Then
                            words = words.Replace(String.Format("(${0})", prewords(1)), ChangeWordArr(CInt(prewords(1))))
                        End If

                        For i As Integer = 1 To ChgLen
                            ' A capture containing ":" hands its placeholder the following capture
                            ' instead, provided one exists.
                            If ChangeWordArr(i - 1) IsNot Nothing AndAlso ChangeWordArr(i - 1).IndexOf(":") > -1 And ChangeWordArr.Length > i Then
                                words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i))
                            Else
                                words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i - 1))
                            End If

                            words = words.Replace(String.Format("(${0})", i), ChangeWordArr(i - 1))
                        Next

                        If words.Contains("[") Then
                            CreateFinalWord(row.Item(1).ToString, words, row.Item(2), words, ChgLen, ChangeWordArr)
                        End If

                    End If

                    ' Multiple alternatives are joined as "A / B / ". The trailing separator is
                    ' removed after the loop.
                    If ChangeWord.Length = 1 Then
                        NoneSplit += String.Format("{0}", words.Trim)
                    Else
                        If idxC = 0 Then
                            NoneSplit += String.Format("{0} / ", words.Trim)
                        Else
                            NoneSplit += String.Format("{0} / ", words.Trim)
                        End If
                    End If
                Next

                ' Columns 1 and 2 both start as the found text. Column 15 temporarily holds the
                ' document text so that FindMatch can search it.
                Dim Callback As DataRow = newTable.NewRow
                Callback(0) = row.Item(0).ToString
                Callback(1) = row.Item(2).ToString
                Callback(2) = row.Item(2).ToString
                Callback(3) = row.Item(3).ToString
                Callback(4) = row.Item(4).ToString
                Callback(5) = row.Item(5).ToString
                Callback(6) = row.Item(6).ToString
                Callback(7) = row.Item(7).ToString
                Callback(15) = row.Item(15).ToString


                Callback(10) = String.Format("  {0}", row.Item(12).ToString) '본칙 부칙
                If (NoneSplit.Trim().EndsWith("/")) Then
                    ' The last two characters of the untrimmed string are removed. "A / B / "
                    ' becomes "A / B ", and Trim then gives "A / B".
                    NoneSplit = NoneSplit.Remove(NoneSplit.Length - 2, 2).Trim()
                End If
                Callback(11) = NoneSplit.Trim()
                ' The result is refined only when the applied word contains "<" and the result has
                ' parentheses but no unfilled placeholders. Results with an unfilled "($" are left
                ' untouched here.
                If row.ItemArray(1).IndexOf("<") > -1 And Callback(11).ToString.IndexOf("(") > -1 And Callback(11).ToString.IndexOf("($") = -1 Then
                    Callback(11) = CheckPostWords(Callback(11), row.ItemArray(1))
                    Callback(11) = FindMatch(Callback(15), row.ItemArray(10), Callback(11))
                ElseIf Callback(11).ToString.IndexOf("($") > -1 Then
                ElseIf Callback(11).ToString.IndexOf("|") > -1 Then

                    Callback(11) = FindMatch(Callback(15), row.ItemArray(10), NoneSplit.Trim())
                    Callback(11) = Callback(11).replace("\(", "(")
                End If

                ' A leading "(" is dropped from the found text and from each alternative of the
                ' result.
                If Callback(1).ToString.StartsWith("(") Then
                    Callback(1) = Callback(1).ToString.Substring(1)
                    Callback(2) = Callback(1)
                    Callback(11) = Callback(11).ToString.Substring(1).Replace("/ (", "/ ")
                ElseIf UnicodeCategory.OtherLetter = Char.GetUnicodeCategory(Callback(1).ToString.Trim()(Callback(1).ToString.Trim().Length - 1)) OrElse UnicodeCategory.LowercaseLetter = Char.GetUnicodeCategory(Callback(1).ToString.Trim()(Callback(1).ToString.Trim().Length - 1)) OrElse UnicodeCategory.DecimalDigitNumber = Char.GetUnicodeCategory(Callback(1).ToString.Trim()(Callback(1).ToString.Trim().Length - 1)) Then
                ElseIf Callback(1).ToString.Trim()(Callback(1).ToString.Trim().Length - 1) = "」" Or Callback(1).ToString.Trim()(Callback(1).ToString.Trim().Length - 1) = "』" Then
                Else
                    ' Found text ending in anything other than a letter, a digit, 」 or 』 loses its
                    ' final character; "법률," becomes "법률".
                    Callback(1) = Callback(1).ToString.Substring(0, Callback(1).ToString.Length - 1)
                    Callback(2) = Callback(1)
                End If

                If Callback(11).ToString.IndexOf("\") > 0 Then
                    ' Every copy of the two characters starting at the first backslash is removed,
                    ' so "A\(B" becomes "AB". A backslash at position 0 is ignored.
                    Callback(11) = Callback(11).ToString.Replace(Callback(11).ToString.Substring(Callback(11).ToString.IndexOf("\"), 2), "")
                End If

                Callback(14) = Color
                ' The document text in column 15 is overwritten with a status label here, after
                ' FindMatch has already used it.
                Callback(15) = "미확인"
                Callback(16) = decribe(0)(2).ToString
                Callback(17) = decribe(0)(1)
                Callback(19) = row.ItemArray(1)
                Callback(6) = row.Item(15).ToString

                ' A row is added only when the result has no leftover "($", "|" or "[" and differs
                ' from the found text. Unresolved or unchanged matches produce no row.
                If Callback(11).ToString.IndexOf("($") >= 0 Or Callback(11).ToString.IndexOf("|") >= 0 Or Callback(11).ToString.IndexOf("[") >= 0 Then
                ElseIf RTrim(Callback(2).ToString) = Callback(11).ToString Then
                Else
                    newTable.Rows.Add(Callback)
                End If

            Next
        Catch ex As Exception

        Finally
        End Try


    End Sub 'DataSetATFM

End Class
