' Scans the parsed document text for the terms in a review table and builds a grid of suggested
' replacements. DataSet3 can first run the revision analyzer to collect index descriptions of
' changed provisions. It then matches each term's regex against the text of each numbered law part
' and writes one table3 row per accepted hit. Next it numbers those rows and builds each hit's
' replacement text from the table2 words and the captured groups. The results go into newTable,
' are reordered by CreateTable and are bound to GridControl3. ChoiceTwoWord resolves a "<a|b>"
' choice left in a replacement.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraGrid.Columns
Imports System.Drawing
Imports System.Linq
Imports DevExpress.XtraEditors
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Diff
Partial Public Class uSubCheckWords
    Inherits DevExpress.XtraEditors.XtraUserControl

    '알법 검토
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        ' TargetText holds the regex for the current term and law part. It is declared outside the
        ' Try, and it is rebuilt for every pair.
        Dim TargetText As String = ""
        Try

            ' The target choice is checked twice. ID "1" runs the analyzer pass below, and it
            ' later sends table3 through ChkFoundRow together with changeStr.
            Dim ccObj As ComboBoxData = CboAppTarget.SelectedItem '적용대상
            ' This gets one index description for each individual revision across all revision
            ' groups. It is filled only when the analyzer pass runs.
            Dim changeStr As List(Of String) = New List(Of String)

            If ccObj.ID = "1" Then
                LoadingHelper.NowLoading("알법검토", "개정본문에서 검토해야할 용어를 추출하고 있습니다.", False, False)
                LoadingHelper.ProgressBarPerformStep("")

                ' The analyzer works on the main view of the workspace held by the parent frmMain,
                ' so this control must be hosted in that form.
                Dim azUtil = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.RevDiffCopy,
                                                               (CType(Me.ParentForm, frmMain).workspaceDataList),
                                                               (CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList),
                                                               LawViewType.MainView,
                                                               LawWorkDetType.None)

                LoadingHelper.ProgressBarPerformStep(40, "")
                azUtil.AnalyzerExec()
                ' The second progress bar counts revision groups, and it advances once per group
                ' in the loop.
                LoadingHelper.ProgressBarInitSecond(0, azUtil.AzData.revCoreData.m_revl_grp_list.Count, 1)

                ' With no revision groups the method returns here. No rows are built and
                ' the grid keeps its current data.
                If azUtil.AzData.revCoreData.m_revl_grp_list.Count > 0 Then
                    For Each grp As RevCommandGroup In azUtil.AzData.revCoreData.m_revl_grp_list
                        LoadingHelper.ProgressBarPerformStep("")
                        ' A group with no individual revisions adds nothing to changeStr.
                        If grp.m_revl_indi_list.Count = 0 Then
                        Else
                            For i As Integer = 0 To grp.m_revl_indi_list.Count - 1
                                ' Only the first law entry of each individual revision gives a
                                ' description, so that list is expected to hold at least one
                                ' entry.
                                Dim text = IndexParser.getFullIndexDesc(grp.m_revl_indi_list(i).m_revv_law_list(0), False)
                                changeStr.Add(text)
                            Next
                        End If

                    Next
                Else
                    Call LoadingHelper.LoadingClose()
                    Return
                End If
                LoadingHelper.LoadingClose()
            End If
            ' These track the previous hit, so that repeated hits in one paragraph get increasing
            ' offsets.
            Dim lastIndexDesc As String = ""
            Dim lastHitOffset As Integer = 0
            ' Resetting RowColorChk to False makes the first output row DarkGray.
            Paraidx = 0
            nextCnt = 0
            RowColorChk = False
            ' The replace button is disabled and grayed while a new result list is built.
            LbtnReplaceWord.Enabled = False
            LbtnReplaceWord.BackColor = Color.Gray
            UtilLog.DateLog("<정비필요용어 순화 START>")

            LoadingHelper.NowLoading("검토용어추출", "개정본문에서 검토해야할 용어를 추출하고 있습니다.", False, False)

            ' The current document is parsed into a fresh RevCoreData. Its
            ' ModifiedPart.PartLawList gives the law parts that are scanned.
            HwpData = HwpCtrl.UtilHwp.GetData(False)
            Dim bfCoreDataObj As New RevCoreData()
            bfCoreDataObj.getDocumentParser(LawWorkDetType.ModWork, LawViewType.MainView, True).toObject(HwpData, False, False)

            LoadingHelper.ProgressBarInitSecond(0, table2.Rows.Count - 1, 1)
            ' The method ID chooses both how the pattern is built and which hits the match filter
            ' keeps.
            Dim cmObj As ComboBoxData = CboAppMethod.SelectedItem '적용방법

            '본문
            For idx As Integer = 0 To table.Rows.Count - 1
                ' The progress bar steps once per term row. Its maximum comes from table2's row
                ' count.
                LoadingHelper.ProgressBarPerformStep("")
                '해당 본문 영역에서만..(?)
                For Each lawPart As LawPart In bfCoreDataObj.m_body_ctxt_data.ModifiedPart.PartLawList
                    '단문은 제외
                    If lawPart.m_item_mno <> 0 Then
                        ' A part whose text is Nothing gives no hits.
                        If lawPart.m_ctxt_cont IsNot Nothing Then
                            Dim Regms As MatchCollection = Nothing
                            Dim isSearchMethod1 As Boolean = False
                            Dim changeWord As String = ""

                            ' Columns of the term table: (0) is the key into table2, (1) is the
                            ' word, which may carry a leading "~" or "∨" marker, (2) is the regex,
                            ' and (3) is the number of capture groups.
                            TargetText = CStr(table.Rows(idx).ItemArray(2))

                            Dim tmpText As String = CStr(table.Rows(idx).ItemArray(1))

                            ' Methods 1 and 3 add "\s" before the pattern, so a hit must follow
                            ' whitespace. For these methods a word starting with "~" is skipped.
                            ' Continue For moves to the next law part, so such a term is skipped
                            ' in every part.
                            Select Case cmObj.ID
                                Case 0, 2, 4
                                    TargetText = CStr(table.Rows(idx).ItemArray(2))
                                Case 1
                                    If Not tmpText.StartsWith("~") Then
                                        TargetText = String.Format("{0}{1}", "\s", table.Rows(idx).ItemArray(2))
                                    Else
                                        Continue For
                                    End If

                                Case 3
                                    If Not tmpText.StartsWith("~") Then
                                        TargetText = String.Format("{0}{1}", "\s", table.Rows(idx).ItemArray(2))
                                    Else
                                        Continue For
                                    End If

                            End Select

                            ' Every part is searched with the term pattern. A pattern that is not
                            ' valid regex throws, and the outer Catch then shows the message.
                            Regms = Regex.Matches(lawPart.m_ctxt_cont, TargetText)
                            If Regms.Count <> 0 Then
                                ' The offset tracking restarts for each part that has hits.
                                lastHitOffset = 0
                                lastIndexDesc = ""
                                For matchCount As Integer = 0 To Regms.Count - 1
                                    ' Per-method filters on the trimmed hit. Methods 1 and 2 drop
                                    ' hits shorter than three characters, so "abcd" is kept and
                                    ' "ab" is dropped. Method 4 keeps only two-character hits.
                                    Select Case cmObj.ID
                                        Case 0
                                        Case 1, 2
                                            Dim iscount As Integer = Regms(matchCount).Value.Trim.Length
                                            If iscount < 3 Then
                                                Continue For
                                            End If
                                        Case 3
                                            ' For method 3, the first run of Hangul, digits or "/"
                                            ' in the pattern must be at most two characters long,
                                            ' and the trimmed hit must be at least two.
                                            Dim tempTarget As String = Regex.Match(TargetText, "[가-힣0-9/]+").Value
                                            If Not (tempTarget.Length <= 2 AndAlso Regms(matchCount).Value.Trim.Length >= 2) Then
                                                Continue For
                                            End If
                                        Case 4
                                            Dim tempTarget As String = Regms(matchCount).Value.Trim
                                            If tempTarget.Length <> 2 Then
                                                Continue For
                                            End If
                                    End Select
                                    '일반

                                    If table.Rows(idx).ItemArray(1).ToString.Trim.StartsWith("∨") Then
                                        ' With the "∨" marker, a hit counts only when the part's
                                        ' text starts with the term pattern.
                                        If Not Regex.IsMatch(lawPart.m_ctxt_cont, "^(" & table.Rows(idx).ItemArray(2) & ")") Then
                                            Continue For
                                        End If
                                    End If

                                    ' A part's text that starts with whitespace, one or more "①",
                                    ' an optional space and a Hangul letter gives no row.
                                    Dim pattern As String = "^(\s+)(①+\s?[ㄱ-힗])"
                                    Dim pattern3 As String = "제(\d+)[편|장|절|관]"
                                    If Regex.IsMatch(lawPart.m_ctxt_cont, pattern) Then
                                        '제목 일땐 안탐

                                    Else
                                        ' A pattern with "[" is dropped for parts whose text has a
                                        ' heading form such as "제3장", and for parts whose text has
                                        ' "(".
                                        If table.Rows(idx).ItemArray(2).ToString.Contains("[") Then
                                            If Regex.IsMatch(lawPart.m_ctxt_cont, pattern3) Then
                                                '제(\\d+)[편|장|절|관]
                                                Continue For
                                            End If
                                        End If
                                        If lawPart.m_ctxt_cont.Contains("(") And table.Rows(idx).ItemArray(2).ToString.Contains("[") Then
                                            Continue For
                                        End If

                                        '괄호 처리
                                        Dim cntBracket As Integer = table.Rows(idx).ItemArray(3)
                                        Dim ndText() As String
                                        ' With zero groups ndText stays Nothing. Otherwise it gets
                                        ' one slot per group, numbered 1 to cntBracket.
                                        If cntBracket = 0 Then
                                            ndText = Nothing
                                        Else
                                            Dim tmpBracketText(cntBracket - 1) As String
                                            ndText = tmpBracketText
                                            For i As Integer = 1 To cntBracket
                                                ' A group that has both parentheses is cleaned to
                                                ' one pair with trimmed inner text, so "( a )"
                                                ' becomes "(a)".
                                                If Regms(matchCount).Result(String.Format("${0}", i)).Contains("(") And Regms(matchCount).Result(String.Format("${0}", i)).Contains(")") Then
                                                    Dim tempStr = Regms(matchCount).Result(String.Format("${0}", i))
                                                    tempStr = tempStr.Replace("(", "").Replace(")", "").Trim
                                                    ndText(i - 1) = String.Format("({0})", tempStr)
                                                Else
                                                    ' A group result that still contains "$" is not
                                                    ' stored, so that slot stays Nothing.
                                                    If Not Regms(matchCount).Result(String.Format("${0}", i)).Contains("$") Then
                                                        ndText(i - 1) = Regms(matchCount).Result(String.Format("${0}", i))
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' A table3 row keeps the term key and word, the trimmed
                                        ' hit, the part's positions, the offset, the text, the
                                        ' captures, the pattern, the sort index and a combined
                                        ' locator.
                                        Dim dr As DataRow = table3.NewRow
                                        dr(0) = table.Rows(idx).ItemArray(0)
                                        dr(1) = table.Rows(idx).ItemArray(1)
                                        dr(2) = Regms(matchCount).Value.Trim
                                        dr(3) = lawPart.m_pos_list
                                        dr(4) = lawPart.m_pos_para

                                        ' Offsets are taken in the trimmed paragraph text. When
                                        ' the hit is in the same paragraph as the previous row,
                                        ' the search starts past lastHitOffset plus the match length so that a
                                        ' repeated word is not found again at the same place. lastHitOffset
                                        ' keeps the offset of the last hit.
                                        If lastIndexDesc = IndexParser.getFullIndexDesc(lawPart, False) Then
                                            ' Example: in the trimmed text "ab ab" with the hit
                                            ' "ab", the first row gets 0. The next search then
                                            ' starts at 0+2 and finds 3.
                                            dr(5) = UtilString.toInt(lawPart.m_ctxt_cont.Trim.IndexOf(Regms(matchCount).Value, lastHitOffset + Regms(matchCount).Value.Length))
                                            lastHitOffset = UtilString.toInt(dr(5))
                                        Else
                                            dr(5) = UtilString.toInt(lawPart.m_ctxt_cont.Trim.IndexOf(Regms(matchCount).Value))
                                            lastHitOffset = UtilString.toInt(dr(5))
                                        End If


                                        ' The full untrimmed text is kept for display and later
                                        ' replacement.
                                        dr(6) = lawPart.m_ctxt_cont

                                        ' With no capture groups, the capture array holds just the
                                        ' untrimmed hit, so later code always gets a non-empty
                                        ' array.
                                        If ndText Is Nothing Then
                                            Dim tempByr(0) As String
                                            tempByr(0) = Regms(matchCount).Value
                                            dr(9) = tempByr
                                        Else
                                            dr(9) = ndText
                                        End If
                                        dr(10) = table.Rows(idx).ItemArray(2)

                                        dr(11) = lawPart.m_sort_indx
                                        ' Column 12 joins the index description and the hit's
                                        ' first position in the untrimmed text with "&". Later
                                        ' this is split at that "&".
                                        dr(12) = IndexParser.getFullIndexDesc(lawPart, False) & "&" & lawPart.m_ctxt_cont.IndexOf(CStr(dr(2)))
                                        lastIndexDesc = IndexParser.getFullIndexDesc(lawPart, False)
                                        ' Column 14 takes the default choice that ComboBasicValue
                                        ' gives for this key and word from table2.
                                        dr(13) = False
                                        dr(14) = ComboBasicValue(dr(0), dr(1), table2)
                                        ' If the table rejects the row, the row is left out and
                                        ' the scan goes on.
                                        Try
                                            table3.Rows.Add(dr)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Next
                            End If

                        End If
                    End If

                Next
            Next
            LoadingHelper.LoadingClose()
            ' Column 7 gets a running number that starts at 0. Column 8 numbers the hits within
            ' each run of consecutive rows that have the same word. For the words A, A, B, column
            ' 8 is 1, 2, 1.
            Dim j As Integer = 0
            Dim seq As Integer = 1
            For idx As Integer = 0 To table3.Rows.Count - 1
                table3.Rows(idx)(7) = j
                j += 1
                If idx = table3.Rows.Count - 1 Then
                    table3.Rows(idx)(8) = seq
                    Exit For
                End If
                If table3.Rows(idx)(1) = table3.Rows(idx + 1)(1) Then
                    table3.Rows(idx)(8) = seq
                    seq += 1
                Else
                    table3.Rows(idx)(8) = seq
                    seq = 1
                End If
            Next
            '추가로 등록된 단어가 있으면.
            If ccObj.ID = 1 Then
                Dim dependentTable As New DataTable
                ' ChkFoundRow works on a copy, not on the rows just built.
                dependentTable = table3.Copy()
                table3 = ChkFoundRow(dependentTable, changeStr)
            End If
            ' newTable is emptied first, so an earlier scan's rows are never mixed in.
            newTable.Clear()
            '순화한 후 데이터
            If Not table3.Rows.Count = 0 Then
                For Each firstStep As DataRow In table3.Rows

                    ' The table2 row with the same key must exist. Its column 1 holds the
                    ' replacement words separated by "/", and each one gives a separate
                    ' suggestion.
                    Dim firstRowArr() As DataRow = table2.Select(String.Format("key = '{0}'", firstStep(0)))
                    Dim FirstwordArr() As String = firstRowArr(0)(1).ToString.Split("/"c) '바뀔 단어
                    Dim ChangeWordArr() As String
                    Dim bufferColor As Color
                    ' The row color switches between DarkGray and White for each hit, using the
                    ' RowColorChk field.
                    If Not Me.RowColorChk = True Then
                        bufferColor = Color.DarkGray
                        RowColorChk = True
                    Else
                        bufferColor = Color.White
                        RowColorChk = False
                    End If

                    Dim replaceWord As String = ""
                    Dim FinalAfterWord As String = ""

                    For i As Integer = 0 To FirstwordArr.Length - 1
                        ' ConvertRegex returns the replacement template in slot 0. The else branch
                        ' below also reads slot 1 as a placeholder number.
                        Dim regexStr() As String = ConvertRegex(FirstwordArr(i).ToString, False) '바뀔단어 정규식
                        If Not firstStep("ChangeWordArr") Is DBNull.Value Then
                            ChangeWordArr = CType(firstStep("ChangeWordArr"), String())
                        Else
                            ChangeWordArr = CType(firstStep("ChangeWordArr"), String())
                        End If

                        ' cntBracket here is the number of captures taken from the hit, not the
                        ' term's group count.
                        Dim cntBracket As Integer = ChangeWordArr.Length

                        replaceWord = regexStr(0)

                        Dim CheckContainsWord As Boolean = False
                        ' Array.IndexOf gives -1 when no capture is an empty string. In that case
                        ' CheckContainsWord is set.
                        Dim findStr As String = Array.IndexOf(ChangeWordArr, "")
                        If findStr = -1 Then       '정비필요용어 가운데 정비필요용어가 아닌 단어가 끼어 있을경우 

                            CheckContainsWord = True

                        End If

                        ' A template with a "[" class and no "<" choice is first processed by
                        ' CreateFinalWord. Then its "($n)" placeholders are filled with the
                        ' captures.
                        If replaceWord.Contains("["c) And (Not replaceWord.Contains("<"c)) Then


                            '대괄호 때문에 나눈거야
                            CreateFinalWord(firstStep(1).ToString, replaceWord, CStr(firstStep(2)), replaceWord, cntBracket, ChangeWordArr)

                            ' This counts the "($n)" placeholders left, so they can be compared
                            ' with the number of captures.
                            Dim Regms = Regex.Matches(replaceWord, "\(\$(\d+)\)") '((등록ㄱ))
                            cntBracket = ChangeWordArr.Length

                            ' With fewer placeholders than captures, the placeholders are filled
                            ' by number when there is no empty capture. Otherwise "($0)" also
                            ' takes the first capture.
                            If Regms.Count < cntBracket Then
                                If CheckContainsWord Then
                                    If replaceWord.Contains("$") Then
                                        For idx2 As Integer = 1 To cntBracket
                                            replaceWord = replaceWord.Replace(String.Format("(${0})", idx2), ChangeWordArr(idx2 - 1))
                                        Next
                                    End If
                                Else
                                    For idx2 As Integer = 0 To cntBracket
                                        If idx2 = 0 Then
                                            replaceWord = replaceWord.Replace(String.Format("(${0})", idx2), ChangeWordArr(idx2))
                                        Else
                                            replaceWord = replaceWord.Replace(String.Format("(${0})", idx2), ChangeWordArr(idx2 - 1))
                                        End If
                                    Next
                                End If

                            ElseIf Regms.Count = cntBracket Then
                                ' When the counts are equal, each "($k)" gets capture k.
                                For idx2 As Integer = 1 To cntBracket
                                    replaceWord = replaceWord.Replace(String.Format("(${0})", idx2), ChangeWordArr(idx2 - 1))
                                Next
                            Else
                                ' With more placeholders than captures, only the placeholders
                                ' numbered 1 to cntBracket are filled, and higher-numbered ones
                                ' stay in the text.
                                For Shrink As Integer = 1 To cntBracket
                                    For KK As Integer = 0 To Regms.Count - 1
                                        If CDbl(Regms(KK).Result("$1")) = Shrink Then
                                            replaceWord = replaceWord.Replace(String.Format("(${0})", Shrink), ChangeWordArr(Shrink - 1))
                                        End If
                                    Next
                                Next
                            End If
                        ElseIf replaceWord.Contains("<") Then
                            ' In a "<a|b>" template the placeholders are filled first. Then
                            ' ChoiceTwoWord keeps one alternative.
                            CreateFinalWord(firstStep(1).ToString, replaceWord, CStr(firstStep(2)), replaceWord, cntBracket, ChangeWordArr)
                            For idx2 As Integer = 0 To ChangeWordArr.Length - 1
                                replaceWord = replaceWord.Replace(String.Format("(${0})", CInt(idx2 + 1)), ChangeWordArr(idx2))
                            Next
                            ChoiceTwoWord(replaceWord)

                        Else
                            ' In a plain template, when the template has fewer "$" parts than
                            ' there are captures, the placeholder named in regexStr(1) is filled
                            ' first. It uses that number directly as the array index.
                            If regexStr(0).Split("$"c).Length < cntBracket Then
                                replaceWord = replaceWord.Replace(String.Format("(${0})", regexStr(1)), ChangeWordArr(CInt(regexStr(1))))
                            End If
                            For idx2 As Integer = 1 To cntBracket
                                replaceWord = replaceWord.Replace(String.Format("(${0})", idx2), ChangeWordArr(idx2 - 1))
                            Next
                            ' If a "[" is still left after the placeholders are filled, the
                            ' template goes through CreateFinalWord as well.
                            If replaceWord.Contains("[") Then
                                CreateFinalWord(firstStep(1).ToString, replaceWord, CStr(firstStep(2)), replaceWord, cntBracket, ChangeWordArr)
                            End If
                        End If
                        ' Several replacement words are joined with " / ". The trailing separator
                        ' is cut after the loop.
                        If FirstwordArr.Length = 1 Then '바뀔단어가 1개 일때
                            FinalAfterWord &= String.Format("{0}", replaceWord.Trim)
                        Else
                            If i = 0 Then '첫번째
                                FinalAfterWord &= String.Format("{0} / ", replaceWord.Trim)
                            Else
                                FinalAfterWord &= String.Format("{0} / ", replaceWord.Trim)
                            End If
                        End If

                    Next
                    '최종 데이터 지정
                    Dim dr As DataRow = newTable.NewRow
                    ' Columns 1 and 2 both take the matched text from table3 column 2.
                    dr(0) = firstStep(0).ToString '번호
                    dr(1) = firstStep(2).ToString '바뀔단어
                    dr(2) = firstStep(2).ToString '찾을 단어
                    dr(3) = firstStep(3).ToString
                    dr(4) = firstStep(4).ToString
                    dr(5) = firstStep(5).ToString
                    dr(6) = firstStep(6).ToString
                    ' Column 12 always holds "&", as built above, so the substring before it is
                    ' the part's index description.
                    Dim firstIdx As String = firstStep(12).ToString.IndexOf("&")
                    dr(10) = String.Format("  {0}", firstStep(12).ToString.Substring(0, CInt(firstIdx))) '항
                    ' For example, "A / B / " loses its last two characters, "/ ", and is trimmed
                    ' to "A / B".
                    If FinalAfterWord.Trim.EndsWith("/") Then
                        FinalAfterWord = FinalAfterWord.Remove(FinalAfterWord.Length - 2, 2).Trim
                    End If
                    dr(11) = FinalAfterWord.Trim '설명
                    dr(14) = bufferColor
                    ' Each new row starts with the status "미확인".
                    dr(15) = "미확인"

                    newTable.Rows.Add(dr)
                Next
                ' The rows are reordered by paragraph position before binding. The reordered table
                ' replaces the newTable field.
                newTable = CreateTable(newTable)
                GridControl3.DataSource = newTable

                '초기값 focused
                InsertSelectRow()
            End If
            UtilLog.DateLog("<정비필요용어 순화 END>")
        Catch ex As Exception
            ' Any failure closes the loading screen and shows the message. The grid keeps its
            ' previous data source.
            LoadingHelper.LoadingClose()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new table with the same schema and the rows sorted in ascending order by column 4,
    ''' which is read as an integer.
    ''' </summary>
    Friend Shared Function CreateTable(ByVal table As DataTable) As DataTable
        ' Select() with no filter returns every row in an array, which can be reordered without
        ' touching the table.
        Dim rows() As DataRow = table.Select
        CreateTable = table.Copy
        ' Copy then Clear keeps the columns and removes the data.
        CreateTable.Clear()
        For i As Integer = 0 To rows.Length - 1
            ' Bubble sort. It swaps only when the first value is strictly greater, so rows with
            ' equal keys keep their order. For example, 3, 1, 2 becomes 1, 2, 3.
            For j As Integer = 0 To rows.Length - 2 - i
                Dim cntfirst As Integer = UtilString.toInt(rows(j).ItemArray(4).ToString) '첫번째
                Dim cntsecond As Integer = UtilString.toInt(rows(j + 1).ItemArray(4).ToString) '두번째
                Dim temp As DataRow
                If cntfirst > cntsecond Then
                    temp = rows(j + 1)
                    rows(j + 1) = rows(j)
                    rows(j) = temp
                End If
            Next
        Next
        For Each row As DataRow In rows

            Dim dr As DataRow = CreateTable.NewRow
            ' The values are copied through ItemArray, because a DataRow that belongs to the
            ' source table cannot be added to another table.
            dr.ItemArray = row.ItemArray
            CreateTable.Rows.Add(dr)
        Next

    End Function


    ''' <summary>
    ''' This replaces the first "&lt;...&gt;" section of the text with one of its "|"-separated
    ''' alternatives. The text must contain "&lt;" followed by "&gt;".
    ''' </summary>
    Friend Shared Sub ChoiceTwoWord(ByRef FinalAfterWord As String)
        Dim pFirst As String = FinalAfterWord.Substring(0, FinalAfterWord.IndexOf("<"))
        ' The choice depends on the text before "<", as read by getLastThirdHangul.
        Dim firstStr As String = UtilString.getLastThirdHangul(pFirst)
        ' CheckStr is the text between "<" and ">". For "x<a|b>" it is "a|b".
        Dim CheckStr As String = FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Replace("<", "").Replace(">", "")
        Dim NullCheckArr() As String
        NullCheckArr = CheckStr.Split("|"c)
        ' If the helper yields no text, the second alternative is used, so at least two
        ' alternatives must be present. Otherwise the first one is used. Each occurrence of the
        ' same "<...>" text is replaced.
        If firstStr = "" Then
            FinalAfterWord = FinalAfterWord.Replace(FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Trim, NullCheckArr(1).Trim)
        Else
            FinalAfterWord = FinalAfterWord.Replace(FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Trim, NullCheckArr(0).Trim)
        End If

    End Sub

End Class
