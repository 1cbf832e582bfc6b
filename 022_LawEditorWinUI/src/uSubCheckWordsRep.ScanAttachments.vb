' Scans the plain text of every law and sub-law in the main form's workspace for a list of regex
' patterns and turns each hit into a suggested replacement row. The first pass collects each
' pattern's matches and captures into table3 and drops repeated or overlapping hits. The second
' pass looks up each hit's slash-separated replacement templates in table2 by key, fills them from
' the captures through ConvertRegex, CreateFinalWord, UserFunction and ChoiceTwoWord, cleans the
' result and adds it to newTable. Paraidx, nextCnt and RowColorChk are reset on entry, and the
' loading progress bar is stepped throughout both passes.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports System.Data

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Resource

Imports LawEditor.FrameWork.Com.CallMessage
Imports LawEditor.FrameWork.Com.WordProcessor
Imports LawEditor.FrameWork.Com.LoadingHelper

Partial Public Class uSubCheckWordsRep : Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Each row of table is one pattern: column 0 is the key into table2, column 2 the regex and
    ''' column 3 its capture count, and columns 0 and 1 are copied through. table3 is cleared and
    ''' refilled as the hit list.
    ''' </summary>
    Private Sub DataSetATFM(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)

        Dim str As String = ""
        Dim Start As Integer = 0
        Paraidx = 0
        nextCnt = 0
        ' Starting False makes the first candidate DarkGray.
        RowColorChk = False

        Try
            Dim lawMainList As LawViewMainList = DirectCast(Me.ParentForm, frmMain).workspaceDataList
            Dim lawDataList As List(Of LawViewMainLawDataSub) = lawMainList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawDataList
            ' Laws come before sub-laws in this list, so hits in laws reach table3 first and win
            ' the duplicate check below.
            lawDataList.AddRange(lawMainList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.SubLaw, Nothing).GetLawDataList)

            table3.Rows.Clear()

            For Each law As LawViewMainLawDataSub In lawDataList
                Dim lawtext As String
                If law.LawTitle.StartsWith("삭제") Then Continue For
                ' Only entries whose state is DateFile are scanned, and titles with that prefix
                ' are skipped.
                If law.LawViewDataFileStateType = LawViewDataFileStateType.DateFile Then

                    ' Match indexes stored below are offsets into this extracted text.
                    lawtext = UtilHwpCtrl.getHwpText(law.LawViewHwpData(LawWorkDetType.default).HwpData)

                    For Idx As Integer = 0 To table.Rows.Count - 1

                        Dim Match As MatchCollection = Nothing
                        str = table.Rows(Idx)(2)
                        LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                        ' Each pattern runs against every law's text. An invalid pattern throws
                        ' here, and the outer Catch ends the whole scan.
                        Match = Regex.Matches(lawtext, str)

                        If Match.Count > 0 Then
                            Dim i As Integer = 0
                            Start = 0

                            For j As Integer = 0 To Match.Count - 1

                                ' A count of zero leaves groupstr as Nothing, so the whole match
                                ' becomes the single capture.
                                Dim group As Integer = table.Rows(Idx)(3)
                                Dim groupstr As String() = Nothing
                                If group <> 0 Then
                                    ReDim groupstr(group - 1)
                                    For k As Integer = 1 To group
                                        ' A capture containing both parentheses is normalized, for
                                        ' example " ( 3 ) " becomes "(3)".
                                        If (Match(j).Result(String.Format("${0}", k))).Contains("(") And Match(j).Result(String.Format("${0}", k)).Contains(")") Then
                                            Dim strNum As String = Match(j).Result(String.Format("${0}", k))
                                            strNum = strNum.Replace("(", "").Replace(")", "").Trim
                                            groupstr(k - 1) = "(" + strNum + ")"
                                        ElseIf Not (Match(j).Result(String.Format("${0}", k))).Contains("$") Then
                                            groupstr(k - 1) = Match(j).Result(String.Format("${0}", k))
                                        End If
                                    Next
                                End If

                                Dim NewRow As DataRow = table3.NewRow()
                                NewRow(0) = table.Rows(Idx)(0)
                                NewRow(1) = table.Rows(Idx)(1)
                                NewRow(2) = Match(j).Value.Trim()
                                NewRow(3) = 0
                                NewRow(4) = 0

                                NewRow(5) = Match(j).Index
                                NewRow(6) = lawtext
                                NewRow(7) = law.m_law_key

                                If groupstr Is Nothing Then
                                    Dim Arr(0) As String
                                    Arr(0) = Match(j).Value
                                    ' The untrimmed match value is stored here, while column 2
                                    ' holds the trimmed one.
                                    NewRow(9) = Arr
                                Else
                                    NewRow(9) = groupstr
                                End If

                                NewRow(10) = table.Rows(Idx)(2)
                                NewRow(11) = 0
                                NewRow(12) = law.LawItemName
                                NewRow(13) = False
                                NewRow(14) = uSubCheckWords.ComboBasicValue(NewRow(0), NewRow(1), table2)
                                NewRow(15) = lawtext

                                ' Duplicates are judged only against rows with the same item name
                                ' in column 12. Columns 3 and 4 are always 0 at this point, so
                                ' they never separate rows.
                                Dim AddFlag As Boolean = False
                                For Each r As Object In table3.Rows
                                    If r.ItemArray(12) = NewRow(12).ToString And r.ItemArray(3) = NewRow(3) And r.ItemArray(4) = NewRow(4) Then
                                        ' If either text contains the other, the new hit is
                                        ' dropped wherever it sits. Only the first occurrence of a
                                        ' given text per item name is kept, and earlier patterns
                                        ' take precedence.
                                        If r.ItemArray(2).ToString.IndexOf(NewRow(2).ToString) > -1 Or NewRow(2).ToString.IndexOf(r.ItemArray(2)) > -1 Then
                                            AddFlag = True
                                            Exit For
                                        ElseIf (NewRow(5) + Len(NewRow(2))) - 1 > r.ItemArray(5) And ((r.ItemArray(5) + Len(r.ItemArray(2))) > NewRow(5) Or (NewRow(5) + Len(NewRow(2))) < r.ItemArray(5)) Then
                                            AddFlag = True
                                            Exit For
                                        ElseIf (r.ItemArray(5) + Len(r.ItemArray(2))) - 1 > NewRow(5) And ((NewRow(5) + Len(NewRow(2))) > r.ItemArray(5) Or (r.ItemArray(5) + Len(r.ItemArray(2))) < NewRow(5)) Then
                                            AddFlag = True
                                            Exit For
                                        End If
                                    End If
                                Next

                                If Not AddFlag Then table3.Rows.Add(NewRow)
                            Next
                        End If
                    Next
                End If
            Next

            For Each r As DataRow In table3.Rows
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                ' If no table2 row has this key, Rows(0) throws. The Catch then shows the message
                ' and ends the pass, leaving rows already added to newTable in place.
                Dim Rows() As DataRow = table2.Select(String.Format("key = '{0}'", r(0)))
                Dim strbun As String() = (Rows(0)(1)).ToString().Split(New Char() {"/"c})
                Dim CreateWord As String
                Dim ColorChk As Color

                ' The colour toggles for every table3 row, including rows that are skipped later,
                ' so shading alternates by candidate.
                If RowColorChk = False Then
                    ColorChk = Color.DarkGray
                    RowColorChk = True
                Else
                    ColorChk = Color.White
                    RowColorChk = False
                End If

                Dim FinalWord As String = ""

                For Idx As Integer = 0 To strbun.Length - 1
                    ' word(0) is the template with "($n)" placeholders. word(1) is read as a
                    ' placeholder number in the last branch.
                    Dim word() As String = ConvertRegex(strbun(Idx).ToString(), False)
                    Dim rWordArr As String() = CType(r("ChangeWordArr"), String())
                    Dim Cnt As Integer = rWordArr.Length
                    Dim CreateFlag As Boolean = False
                    CreateWord = word(0)

                    ' CreateFlag is set only when no capture is an empty string. Nothing entries
                    ' do not count as empty.
                    If System.Array.IndexOf(rWordArr, "") = -1 Then CreateFlag = True
                    If CreateWord.Contains("×") Then
                        CreateWord = UserFunction(r(1).ToString(), strbun(Idx).ToString(), r(15).ToString())
                    ElseIf CreateWord.Contains("[") And Not CreateWord.Contains("<") Then
                        CreateFinalWord(r(1).ToString(), CreateWord, r(2), CreateWord, Cnt, rWordArr)
                        Dim ncol = System.Text.RegularExpressions.Regex.Matches(CreateWord, "\(\$(\d+)\)")
                        ' Cnt is read again after CreateFinalWord so the loops below use the
                        ' array's current length.
                        Cnt = rWordArr.Length

                        If ncol.Count < Cnt Then
                            If CreateFlag Then
                                If CreateWord.Contains("$") Then
                                    For I As Integer = 1 To Cnt
                                        ' A capture equal to "」" takes the value of the next
                                        ' capture, for example {"x","」","y"} fills "($2)" with
                                        ' "y".
                                        If rWordArr(I - 1) = "」" And Cnt > I Then
                                            rWordArr(I - 1) = rWordArr(I)
                                        End If
                                        CreateWord = CreateWord.Replace(String.Format("(${0})", I), rWordArr(I - 1))
                                    Next

                                End If
                            Else
                                ' With some capture empty, every placeholder is filled by its
                                ' number regardless of CreateFlag.
                                For i As Integer = 0 To Cnt - 1
                                    If i = 0 Then
                                        CreateWord = CreateWord.Replace(String.Format("(${0})", i + 1), rWordArr(i))
                                    Else
                                        CreateWord = CreateWord.Replace("($" & (i + 1) & ")", rWordArr(i))
                                    End If
                                Next
                            End If
                        Else
                            ' With equal counts, placeholders are filled by their number:
                            ' "($k)" gets the kth capture.
                            If ncol.Count = Cnt Then
                                For i As Integer = 1 To Cnt
                                    CreateWord = CreateWord.Replace(String.Format("(${0})", i), rWordArr(i - 1))
                                Next
                            Else
                                ' Otherwise "($i)" is filled from the ith capture, and
                                ' placeholders past the end of the array are left in place.
                                For i As Integer = 1 To Cnt
                                    For y As Integer = 0 To ncol.Count - 1
                                        If (ncol(y).Result("$1")) = i Then
                                            If rWordArr.Length < i Then Continue For
                                            CreateWord = CreateWord.Replace(String.Format("(${0})", i), rWordArr(i - 1))
                                        End If
                                    Next
                                Next
                            End If
                        End If

                    ElseIf CreateWord.Contains("<") And Not (CreateWord.Contains("|<") Or CreateWord.Contains("<|")) Then
                        CreateFinalWord(r(1).ToString(), CreateWord, r(2), CreateWord, Cnt, rWordArr)

                        ' All placeholders are filled by number before ChoiceTwoWord runs on the
                        ' result.
                        For i As Integer = 0 To rWordArr.Length - 1
                            CreateWord = CreateWord.Replace(String.Format("(${0})", i + 1), rWordArr(i))
                        Next
                        ChoiceTwoWord(CreateWord)

                    Else
                        Dim Checkword() As String = word(0).Split(New Char() {"$"c})
                        Dim wordCount As Integer = Checkword.Length

                        ' wordCount is the number of pieces around "$". When it is below the
                        ' capture count, placeholder word(1) gets the element at that same index,
                        ' for example "($2)" gets rWordArr(2).
                        If wordCount < Cnt Then
                            CreateWord = CreateWord.Replace(String.Format("(${0})", word(1)), rWordArr(word(1)))
                        End If

                        For i As Integer = 1 To Cnt
                            ' A capture containing ":" hands its placeholder the following capture
                            ' when one exists.
                            If rWordArr(i - 1).IndexOf(":") > -1 And rWordArr.Length > i Then
                                CreateWord = CreateWord.Replace(String.Format("(${0})", i), rWordArr(i))
                            Else
                                CreateWord = CreateWord.Replace(String.Format("(${0})", i), rWordArr(i - 1))
                            End If
                            ' This fills placeholder i with its own capture only if the line above
                            ' did not already replace it.
                            CreateWord = CreateWord.Replace(String.Format("(${0})", i), rWordArr(i - 1))
                        Next

                        If CreateWord.Contains("[") Then
                            ' Brackets left after substitution get a final CreateFinalWord pass.
                            CreateFinalWord(r(1).ToString(), CreateWord, r(2), CreateWord, Cnt, rWordArr)
                        End If

                    End If
                    ' A single template is appended bare, and several are each followed by " / ".
                    If strbun.Length = 1 Then
                        FinalWord += String.Format("{0}", CreateWord.Trim)
                    ElseIf Idx = 0 Then
                        FinalWord += String.Format("{0} / ", CreateWord.Trim)
                    Else
                        FinalWord += String.Format("{0} / ", CreateWord.Trim)
                    End If
                Next
                Dim NewRow As DataRow = newTable.NewRow()
                NewRow(0) = r(0).ToString()
                NewRow(1) = r(2).ToString()
                NewRow(2) = r(2).ToString()
                NewRow(3) = r(3).ToString()
                NewRow(4) = r(4).ToString()
                NewRow(5) = r(5).ToString()
                NewRow(6) = r(6).ToString()
                NewRow(7) = r(7).ToString()

                NewRow(15) = r(15).ToString()
                NewRow(10) = String.Format("  {0}", r(12).ToString)
                ' The trailing separator is cut from the untrimmed string, for example "A / B / "
                ' loses "/ " and trims to "A / B".
                If FinalWord.Trim.EndsWith("/") Then FinalWord = FinalWord.Remove(FinalWord.Length - 2, 2).Trim
                NewRow(11) = FinalWord.Trim

                ' A "<" in the column 1 value with a fully substituted result that still has "("
                ' goes through CheckPostWords and then FindMatch against the law text and regex.
                If r.ItemArray(1).IndexOf("<") > -1 And NewRow(11).ToString.IndexOf("(") > -1 And NewRow(11).ToString.IndexOf("($") = -1 Then
                    NewRow(11) = CheckPostWords(NewRow(11), r.ItemArray(1))
                    NewRow(11) = FindMatch(NewRow(15), r.ItemArray(10), NewRow(11))
                Else
                    If (NewRow(11).ToString.IndexOf("($") > -1) Then
                    ElseIf NewRow(11).ToString.IndexOf("|") > -1 Then
                        ' Results with "|" alternatives are resolved by FindMatch against the law
                        ' text, and escaped "\(" is restored to "(".
                        NewRow(11) = FindMatch(NewRow(15), r.ItemArray(10), FinalWord.Trim)
                        NewRow(11) = NewRow(11).replace("\(", "(")
                    End If
                End If

                ' A leading "(" is stripped from the matched text and from the suggestion, and "/
                ' (" separators lose their parenthesis.
                If NewRow(1).ToString.StartsWith("(") Then
                    NewRow(1) = NewRow(1).ToString.Substring(1)
                    NewRow(2) = NewRow(1)
                    NewRow(11) = NewRow(11).ToString.Substring(1).Replace("/ (", "/ ")
                ElseIf Char.GetUnicodeCategory(NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Then
                ElseIf Char.GetUnicodeCategory(NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1)) = Globalization.UnicodeCategory.LowercaseLetter Then
                ElseIf Char.GetUnicodeCategory(NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1)) = Globalization.UnicodeCategory.UppercaseLetter Then
                ElseIf Char.GetUnicodeCategory(NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1)) = Globalization.UnicodeCategory.DecimalDigitNumber Then
                ElseIf NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1) = "」" Or NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1) = "』" Or
                    NewRow(1).ToString.ToLower.Trim.EndsWith("no.") Or NewRow(1).ToString.ToLower.Trim.EndsWith(").") Or
                    NewRow(1).ToString.Trim()(NewRow(1).ToString.Trim.Length - 1) = ")" Then
                Else
                    ' Endings in a letter, digit, 」, 』, ")", ")." or "no." are kept. Any other
                    ' final character is removed, so "Act," becomes "Act".
                    NewRow(1) = NewRow(1).ToString.Substring(0, NewRow(1).ToString.Length - 1)
                    NewRow(2) = NewRow(1)
                End If

                ' When the first backslash is past position 0, every occurrence of that backslash
                ' plus its next character is removed, for example "a\.b" becomes "ab".
                If NewRow(11).ToString.IndexOf("\") > 0 Then
                    NewRow(11) = NewRow(11).ToString.Replace(NewRow(11).ToString.Substring(NewRow(11).ToString.IndexOf("\"), 2), "")
                End If

                NewRow(14) = ColorChk
                ' Every new row starts with this fixed status text.
                NewRow(15) = "미확인"
                NewRow(16) = Rows(0)(2).ToString()
                NewRow(17) = Rows(0)(1)
                NewRow(19) = r.ItemArray(1)
                NewRow(6) = r(15).ToString
                ' Suggestions that still hold a placeholder, an alternative or a bracket are
                ' discarded.
                If (NewRow(11).ToString.IndexOf("($") >= 0 Or NewRow(11).ToString.IndexOf("|") >= 0 Or NewRow(11).ToString.IndexOf("[") >= 0) Then Continue For
                ' A suggestion identical to the matched text proposes no change and is skipped.
                If RTrim(NewRow(2).ToString()) = NewRow(11).ToString() Then Continue For

                newTable.Rows.Add(NewRow)
            Next

        Catch ex As Exception
            ' Any failure in either pass only shows its message, and rows already added stay in
            ' table3 and newTable.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
