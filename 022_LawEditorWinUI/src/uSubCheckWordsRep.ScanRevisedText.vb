' Scans the revised body text of the current law document against a table of word rules, records
' every accepted regex match with its position in table3, and then turns each match into a grid
' row that proposes replacement wording. Control runs in three phases. The optional analyzer pass
' collects parent index descriptions. The rule-by-part matching loop filters and de-duplicates
' candidates. The final pass numbers the rows, fills each template's "($n)" placeholders from the
' captured values and binds newTable to gc_findWordList. The method shares the form-level fields
' Paraidx, nextCnt, RowColorChk and newTable, resetting the first three before scanning, and a
' loading dialog opened at the start is closed in Finally on every exit path.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports LawEditor.Biz.Structure
Imports DevExpress.XtraLayout
Imports System.Web.HttpServerUtility
Imports DevExpress.XtraTab
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports Newtonsoft.Json
Imports DevExpress.XtraRichEdit.API.Native
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Text.RegularExpressions
Imports System.Data
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports System.Globalization
Imports System.Web
Imports DevExpress.XtraRichEdit.API

Partial Public Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' The columns read from each table are: table holds rules (0 key, 1 pattern text, 2 regex, 3
    ''' capture count, 4 condition text); table2 is a lookup by key (1 templates separated by "/", 2
    ''' extra text); table3 receives one row per accepted match.
    ''' </summary>
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        Dim CurRowColor As Color '행의 색깔을 담당하는 Color 변수
        ' VB is case-insensitive, so the stCnt loop over templates further down uses this same
        ' variable; the error message in Catch reports whichever loop last set it.
        Dim stcnt As Integer

        ' Declared outside all loops, so the "page", "para" and "word" scope branches, which never
        ' assign it, reuse whatever region an earlier rule or part left here.
        Dim strsubPart As String = ""

        Try
            ' Filled only for the second target option, with the full index description of the
            ' first law entry of each individual revision command; it is later handed to
            ' ChkFoundRow.
            Dim ParentPartList As New List(Of String)
            ' Offset in the part text where the next column-15 snippet starts; reset for every
            ' part that has matches.
            Dim PreColumn15 As Integer
            Dim searchText As String

            FrameWork.Com.UtilLog.DateLog("<정비필요용어 순화 START>")
            FrameWork.Com.LoadingHelper.NowLoading("법령용어 검토", "개정본문에서 바꿀 말을 추출하고 있습니다.", False, False)

            ' Steps are performed once per analyzer group, once per rule row and once per table3
            ' row in the final pass.
            FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, (table.Rows.Count * 2) - 1, 1)

            Dim analyzer As ProcessBase


            ' The analyzer runs only for the second target option; for the other option
            ' ParentPartList stays empty and ChkFoundRow is not called.
            If rdoTarget.SelectedIndex = 1 Then '자치법규
                ' DirectCast requires ParentForm to be frmMain; otherwise the cast throws and the
                ' outer Catch shows the message.
                analyzer = ProcessFactory.AnalyzerUtilCreate(FrameWork.Com.LawAnalyzerType.autonomy, DirectCast(Me.ParentForm, frmMain).workspaceDataList, DirectCast(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList, FrameWork.Com.LawViewType.Law, FrameWork.Com.LawWorkDetType.None)

                ' AnalyzerExec must run before AzData.revCoreData is read below.
                analyzer.AnalyzerExec()

                ' With no groups, the method returns without touching the grid.
                ' Finally still closes the loading dialog.
                If analyzer.AzData.revCoreData.m_revl_grp_list.Count > 0 Then
                    For Each grp As RevCommandGroup In analyzer.AzData.revCoreData.m_revl_grp_list
                        FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")

                        ' Groups with no individual commands still consume a progress step but add
                        ' nothing.
                        If grp.m_revl_indi_list.Count = 0 Then
                            Continue For
                        End If

                        For stcnt = 0 To grp.m_revl_indi_list.Count - 1
                            ' Only element 0 of m_revv_law_list is used, so each individual
                            ' command is expected to carry at least one law entry.
                            Dim currentIndex As String = IndexParser.getFullIndexDesc(grp.m_revl_indi_list(stcnt).m_revv_law_list(0), False)
                            ParentPartList.Add(currentIndex)
                        Next
                    Next

                Else
                    ' Exit Sub inside Try still runs Finally, so the loading dialog closes, but
                    ' SetUnderlineAll is not called on this path.
                    Exit Sub
                End If
            End If

            ' Index description of the part that produced the last table3 candidate; it decides
            ' whether the offset search restarts or continues after the previous hit.
            Dim strPart As String = ""
            ' Offset of the previous candidate inside the same part; reset to 0 whenever a part
            ' has matches.
            Dim PreColumn5 As Integer = 0

            Paraidx = 0
            nextCnt = 0

            ' Drives the alternating row colors in the final pass; starting False makes the first
            ' displayed row DarkGray.
            RowColorChk = False

            ' A fresh RevCoreData is parsed for this scan; the loops below read its
            ' .m_body_ctxt_data.ModifiedPart.PartLawList.
            Dim newRevCoreData As New LawEditor.Biz.Structure.RevCoreData()

            With newRevCoreData

                Dim docuParser = .getDocumentParser(FrameWork.Com.LawWorkDetType.HOBO, FrameWork.Com.LawViewType.Law, True)
                Dim lawhwpData As LawViewHwpData = DirectCast(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(FrameWork.Com.LawWorkDetType.HOBO)
                ' The HOBO HWP data of the main law is parsed into the same RevCoreData whose
                ' parser was obtained above.
                docuParser.toObject(lawhwpData.HwpData, False, False)

                ' Its ID picks the length filter applied to each match in the Select Case below.
                Dim targetData As FrameWork.Com.ComboBoxData = CboAppMethod.SelectedItem

                ' Every rule is tested against every part, so table3 rows come out grouped by
                ' rule, then in part order.
                For stcnt = 0 To table.Rows.Count - 1

                    FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")

                    For Each part As LawEditor.Biz.Structure.LawPart In .m_body_ctxt_data.ModifiedPart.PartLawList

                        ' Parts with m_item_mno = 0 and parts without text are never matched.
                        If part.m_item_mno <> 0 Then
                            If part.m_ctxt_cont IsNot Nothing Then
                                Dim findCols As MatchCollection = Nothing
                                Dim subCol As String = table.Rows(stcnt).Item(1)
                                Dim wordCol As String = table.Rows(stcnt).Item(2)

                                ' A rule is conditional only when column 4 has "if ", " in " and
                                ' no "facts". All other rows are matched plainly.
                                If table.Rows(stcnt).Item(4).ToString().IndexOf("if ") > -1 And table.Rows(stcnt).Item(4).ToString().IndexOf("facts") < 0 Then
                                    If table.Rows(stcnt).Item(4).ToString().IndexOf(" in ") > -1 Then

                                        Dim textAreaInfo As String = table.Rows(stcnt).Item(4).ToString()
                                        Dim isApply As String


                                        ' Continue For here continues the part loop, so a part
                                        ' without the main pattern is skipped for this rule.
                                        findCols = Regex.Matches(part.m_ctxt_cont, table.Rows(stcnt).Item(2))

                                        If findCols.Count = 0 Then
                                            Continue For
                                        End If

                                        ' isApply is kept as the text of a Boolean and compared as
                                        ' text further down.
                                        isApply = True.ToString

                                        Dim direct As String
                                        ' The direction is read from the text after " in ": "in
                                        ' post" keeps the part of the sentence after the first
                                        ' match, "in pre" the part before it.
                                        If textAreaInfo.Substring(textAreaInfo.IndexOf(" in ")).Trim().StartsWith("in post") Then
                                            direct = "post"
                                        ElseIf textAreaInfo.Substring(textAreaInfo.IndexOf(" in ")).Trim().StartsWith("in pre") Then
                                            direct = "pre"
                                        Else
                                            direct = ""
                                        End If

                                        ' The scope suffix selects the region searched for the
                                        ' condition word: "docu" uses the string form of the part
                                        ' list, "sen" uses the part text cut by direction, and any
                                        ' unlisted suffix rejects the rule for this part.
                                        If textAreaInfo.EndsWith("docu") Then
                                            strsubPart = .m_body_ctxt_data.ModifiedPart.PartLawList.ToString()
                                        ElseIf textAreaInfo.EndsWith("page") Then
                                        ElseIf textAreaInfo.EndsWith("para") Then
                                        ElseIf textAreaInfo.EndsWith("sen") Then
                                            If direct = "post" Then
                                                ' Example: part text "ABCxyz" with the first match
                                                ' at index 3 gives "xyz" for post and "ABC" for pre.
                                                strsubPart = (part.m_ctxt_cont).Substring(findCols.Item(0).Index)
                                            ElseIf direct = "pre" Then
                                                strsubPart = (part.m_ctxt_cont).Substring(0, findCols.Item(0).Index)
                                            Else
                                                strsubPart = part.m_ctxt_cont
                                            End If

                                        ElseIf textAreaInfo.EndsWith("word") Then
                                        Else
                                            isApply = False.ToString

                                        End If

                                        If isApply = False.ToString Then
                                            Continue For
                                        End If

                                        ' The condition word sits between "if " and " in ".
                                        ' Example: "if abc in post sen" has " in " at index 6, so
                                        ' Substring(3, 3) gives "abc", which passes through
                                        ' ConvertIfRegEx before use as a pattern.
                                        Dim tmpSubCol As String = ConvertIfRegEx(textAreaInfo.Substring(3, textAreaInfo.IndexOf(" in ") - 3))

                                        Dim _tmpfindCols = Regex.Matches(strsubPart, tmpSubCol)

                                        ' The condition word must occur in the region; when it
                                        ' does, the matches found earlier in the part are the ones
                                        ' kept.
                                        If _tmpfindCols.Count = 0 Then
                                            Continue For
                                        End If
                                    Else
                                        findCols = Regex.Matches(part.m_ctxt_cont, wordCol)
                                    End If
                                Else
                                    findCols = Regex.Matches(part.m_ctxt_cont, wordCol)

                                End If

                                ' Each match of the current part is processed below; a GoTo
                                ' NextRow drops only that match.
                                If Not findCols.Count = 0 Then
                                    PreColumn15 = 0
                                    PreColumn5 = 0
                                    'select combo index
                                    For RowCnt As Integer = 0 To findCols.Count - 1
                                        Dim targetData_indx As String = targetData.ID

                                        ' ZeroSpace keeps a match only if, after trimming and
                                        ' removing commas, "(", ":" and "·", at least 3 characters
                                        ' remain; ZeroSpaceExcept needs 4; All keeps every match.
                                        ' Example: "a, b" becomes "a b" (3 characters), which
                                        ' passes ZeroSpace and fails ZeroSpaceExcept.
                                        Select Case targetData_indx
                                            Case CmdValue.All
                                            Case CmdValue.ZeroSpace

                                                If Not findCols(RowCnt).Value.Trim.Replace(",", "").Replace("(", "").Replace(":", "").Replace("·", "").Length >= 3 Then
                                                    GoTo NextRow
                                                End If

                                            Case CmdValue.ZeroSpaceExcept

                                                If Not findCols(RowCnt).Value.Trim.Replace(",", "").Replace("(", "").Replace(":", "").Replace("·", "").Length >= 4 Then
                                                    GoTo NextRow
                                                End If

                                        End Select

                                        If table.Rows(stcnt).Item(1).ToString().Trim.StartsWith("^") Then

                                            If Not Regex.IsMatch(part.m_ctxt_cont, "^(" & table.Rows(stcnt).Item(2) & ")") Then

                                            End If

                                        End If

                                        ' The test depends only on the part text, so a part that
                                        ' starts with whitespace, one or more ① characters and a
                                        ' character of the given range has all of its matches
                                        ' skipped.
                                        Dim applyRegex As String = "^(\s+)" & "(" & "①+\s?[ㄱ-힗])"

                                        If Regex.IsMatch(part.m_ctxt_cont, applyRegex) Then
                                            Continue For
                                        End If

                                        ' For rules whose regex contains "[", any part whose text
                                        ' matches the heading pattern below is excluded.
                                        If table.Rows(stcnt).Item(2).ToString().Contains("[") Then
                                            If Regex.IsMatch(part.m_ctxt_cont, "제(\d+)[편|장|절|관]") Then
                                                GoTo NextRow
                                            End If
                                        End If

                                        ' Column 3 gives how many capture groups to collect. A
                                        ' group containing both parentheses is normalised, for
                                        ' example " (abc )" becomes "(abc)". A group whose
                                        ' substitution still contains "$" (a group number the
                                        ' pattern lacks stays literal) leaves its slot Nothing.
                                        Dim findValuesCnt = CType(table.Rows(stcnt).Item(3), Integer)
                                        Dim findValues As String()
                                        If findValuesCnt = 0 Then
                                            findValues = Nothing
                                        Else
                                            findValues = New String(findValuesCnt - 1) {}
                                            For ii As Integer = 1 To findValuesCnt
                                                If findCols(RowCnt).Result(String.Format("${0}", ii)).Contains("(") And findCols(RowCnt).Result(String.Format("${0}", ii)).Contains(")") Then
                                                    Dim _tmpfindValues As String = findCols(RowCnt).Result(String.Format("${0}", ii))
                                                    _tmpfindValues = _tmpfindValues.Replace("(", "")
                                                    _tmpfindValues = _tmpfindValues.Replace(")", "")
                                                    _tmpfindValues = _tmpfindValues.Trim()
                                                    findValues(ii - 1) = "(" & _tmpfindValues & ")"
                                                Else
                                                    If Not findCols(RowCnt).Result(String.Format("${0}", ii)).Contains("$") Then
                                                        findValues(ii - 1) = findCols(RowCnt).Result(String.Format("${0}", ii))
                                                    End If
                                                End If
                                            Next
                                        End If


                                        ' Column layout of table3: 0 key, 1 pattern text, 2
                                        ' matched text, 3/4 list and paragraph positions, 5
                                        ' offset, 6 part text, 9 captured values, 10 rule regex,
                                        ' 11 sort index, 12 "index&offset", 13 flag, 14 combo
                                        ' value, 15 snippet; 7 and 8 are filled after the scan.
                                        Dim drTable As DataRow = table3.NewRow()
                                        drTable(0) = table.Rows(stcnt).Item(0)
                                        drTable(1) = table.Rows(stcnt).Item(1)
                                        drTable(2) = findCols(RowCnt).Value.Trim()
                                        drTable(3) = part.m_pos_list
                                        drTable(4) = part.m_pos_para

                                        ' Within the same part, the search resumes after the
                                        ' previous hit. Example: in "xx ab ab", the first "ab"
                                        ' gets 3; the next search starts at 3 + 2 = 5 and finds 6.
                                        If strPart = IndexParser.getFullIndexDesc(part, False) Then
                                            drTable(5) = UtilString.toInt(part.m_ctxt_cont.IndexOf(findCols(RowCnt).Value, PreColumn5 + findCols(RowCnt).Value.Length).ToString)
                                        Else
                                            drTable(5) = UtilString.toInt(part.m_ctxt_cont.IndexOf(findCols(RowCnt).Value))
                                        End If

                                        PreColumn5 = UtilString.toInt(drTable(5))
                                        drTable(6) = part.m_ctxt_cont

                                        ' A match is dropped when it starts after the first "「"
                                        ' and ends before the first "」", as in "ab" inside "「abc」"
                                        ' (1 + 2 = 3 < 4). Without a "」" in the text, the test
                                        ' never drops a match.
                                        If drTable(6).IndexOf("「") < drTable(5) And drTable(5) + Len(drTable(2)) < drTable(6).IndexOf("」") Then
                                            GoTo NextRow
                                        End If

                                        ' With no captures requested, the whole match becomes the
                                        ' single value used to fill placeholders later.
                                        If findValues Is Nothing Then
                                            Dim _tmpfindValues(0) As String
                                            _tmpfindValues(0) = findCols(RowCnt).Value
                                            drTable(9) = _tmpfindValues
                                        Else
                                            drTable(9) = findValues
                                        End If


                                        drTable(10) = table.Rows(stcnt).Item(2)
                                        drTable(11) = part.m_sort_indx
                                        ' The part of column 12 before "&" identifies the part for
                                        ' the duplicate check and is shown, indented, in newTable
                                        ' column 10.
                                        drTable(12) = IndexParser.getFullIndexDesc(part, False) & "&" & part.m_ctxt_cont.IndexOf(drTable(2))
                                        strPart = IndexParser.getFullIndexDesc(part, False)
                                        drTable(13) = False
                                        drTable(14) = uSubCheckWords.ComboBasicValue(drTable(0), drTable(1), table2)
                                        drTable(15) = part.m_ctxt_cont
                                        ' When a part has several matches, the snippet is cut to
                                        ' run from the previous end to this occurrence, and then
                                        ' cut again before the next occurrence of searchText.
                                        ' Example: in "p w q w", the first "w" gives "p w", then
                                        ' "p w q ", with the offset reset to 2 inside that
                                        ' snippet.
                                        If findCols.Count > 1 Then
                                            drTable(15) = drTable(15).ToString.Substring(PreColumn15, drTable(15).ToString.IndexOf(drTable(2), PreColumn15) + drTable(2).ToString.Length - PreColumn15)
                                            PreColumn15 = part.m_ctxt_cont.IndexOf(drTable(2), PreColumn15) + drTable(2).ToString.Length

                                            ' With several "[*" markers, searchText is the text
                                            ' between the first "*]" and the next "[*", for
                                            ' example "a[*x*]b[*y*]" gives "b"; with one marker it
                                            ' is the text before it, for example "ab[*x*]" gives
                                            ' "ab".
                                            If drTable(1).ToString.IndexOf("[*") >= 0 Then
                                                If Regex.Matches(drTable(1), "\[\*").Count > 1 Then '유보규정 동시 입력이 있는 경우(["첫번째 유보규정 policy는 무력화 됨"]으로 감싸짐)
                                                    Dim curString As String = drTable(1).ToString.Substring(drTable(1).ToString.IndexOf("*]") + 2)
                                                    searchText = curString.Substring(0, curString.IndexOf("[*"))
                                                Else
                                                    searchText = drTable(1).ToString.Substring(0, drTable(1).ToString.IndexOf("[*")) '기존 유보규정 찾
                                                End If
                                            Else
                                                searchText = drTable(2)  '기존 규정은 무시할 경우 찾기. 원문 기존 단어 찾기
                                            End If

                                            If part.m_ctxt_cont.IndexOf(searchText, PreColumn15) < 0 Then
                                                drTable(15) = part.m_ctxt_cont.Substring(part.m_ctxt_cont.IndexOf(drTable(15)))
                                            Else
                                                drTable(15) = part.m_ctxt_cont.Substring(part.m_ctxt_cont.IndexOf(drTable(15)), part.m_ctxt_cont.IndexOf(searchText, PreColumn15) - part.m_ctxt_cont.IndexOf(drTable(15))) '이중단어 찾기위한 부분
                                            End If

                                            drTable(5) = UtilString.toInt(drTable(15).IndexOf(findCols(RowCnt).Value))
                                        End If
                                        ' FindText looks for the word from this position in the paragraph, which holds the parts before this one (an article's title).
                                        drTable(5) = CInt(drTable(5)) + uSubModifiedDocCheck.partStart(.m_body_ctxt_data.ModifiedPart.PartLawList, part)
                                        ' A candidate is added only if no earlier row has the same
                                        ' index prefix and positions while containing, being
                                        ' contained in or overlapping it; any exception in the
                                        ' check also leaves the candidate out.
                                        Try
                                            Dim _applyDupData As Boolean = False
                                            For Each row As Object In table3.Rows
                                                If row.ItemArray(12).ToString.Substring(0, row.ItemArray(12).ToString.IndexOf("&")) = drTable(12).ToString.Substring(0, drTable(12).ToString.IndexOf("&")) And row.ItemArray(3) = drTable(3) And row.ItemArray(4) = drTable(4) Then
                                                    If row.ItemArray(2).ToString.IndexOf(drTable(2)) > -1 Or drTable(2).ToString.IndexOf(row.ItemArray(2)) > -1 Then
                                                        _applyDupData = True

                                                        Exit For
                                                    End If
                                                    ' Example: an existing hit at 5 with length 3 (5 to
                                                    ' 7) and a candidate at 6 with length 3 give 6 + 3 -
                                                    ' 1 = 8 > 5 and 5 + 3 = 8 > 6, so the candidate
                                                    ' counts as a duplicate.
                                                    If drTable(5) + Len(drTable(2)) - 1 > row.ItemArray(5) And (row.ItemArray(5) + Len(row.ItemArray(2)) > drTable(5) Or drTable(5) + Len(drTable(2)) < row.ItemArray(5)) Then
                                                        _applyDupData = True

                                                        Exit For
                                                    End If
                                                    If row.ItemArray(5) + Len(row.ItemArray(2)) - 1 > drTable(5) And (drTable(5) + Len(drTable(2)) > row.ItemArray(5) Or row.ItemArray(5) + Len(row.ItemArray(2)) < drTable(5)) Then
                                                        _applyDupData = True

                                                        Exit For
                                                    End If
                                                End If
                                            Next

                                            If Not _applyDupData Then table3.Rows.Add(drTable)
                                        Catch dupEx As Exception
                                        End Try

' Jump target for discarding the current match and moving on to the next one of the same part.
NextRow:
                                    Next
                                End If
                            End If
                        End If
                    Next
                Next

            End With

            ' Column 7 becomes a 0-based running number; column 8 counts up within each run of
            ' consecutive rows sharing column 1. Example: column-1 values A, A, B give 1, 2, 1.
            Dim CntStand As Integer = 0
            Dim cnt As Integer = 1

            For stcnt = 0 To table3.Rows.Count - 1
                table3.Rows(stcnt).Item(7) = CntStand
                CntStand = CntStand + 1  '순번이 생성됨
                If stcnt = table3.Rows.Count - 1 Then
                    table3.Rows(stcnt).Item(8) = cnt
                    Exit For
                End If
                If table3.Rows(stcnt).Item(1) = table3.Rows(stcnt + 1).Item(1) Then
                    table3.Rows(stcnt).Item(8) = cnt
                    cnt = cnt + 1
                Else
                    table3.Rows(stcnt).Item(8) = cnt
                    cnt = 1
                End If
            Next

            ' Runs after the numbering, and only for the second target option, with the index
            ' descriptions gathered from the analyzer.
            If rdoTarget.SelectedIndex = 1 Then ChkFoundRow(table3, ParentPartList)

            'newTable 만들어준다.
            newTable.Clear()

            ' With no matches, the search controls are disabled and the grid is not rebound, while
            ' newTable has already been cleared.
            If table3.Rows.Count = 0 Then
                CboSearchMethod.Enabled = False
                TxtSearchWord.Enabled = False
                btnSearch.Enabled = False

            Else

                CboSearchMethod.Enabled = True
                TxtSearchWord.Enabled = True
                btnSearch.Enabled = True

                For Each row As DataRow In table3.Rows

                    FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")

                    ' Single quotes are doubled for DataTable.Select filter syntax (key a'b
                    ' becomes 'a''b'); selectRow(0) assumes the key exists in table2, otherwise
                    ' the outer Catch reports the error.
                    Dim selectRow() As DataRow = table2.Select(String.Format("key = '{0}'", row.Item(0).ToString.Replace("'", "''")))
                    ' Each "/"-separated template yields one proposal; the proposals are joined
                    ' with " / ".
                    Dim valueRows() As String = selectRow(0).Item(1).ToString.Split("/"c)  '한행에 여러개 있을경우 점검


                    ' Colors alternate per table3 row, including rows later left out of newTable.
                    If Not RowColorChk Then
                        CurRowColor = Color.DarkGray
                        RowColorChk = True

                    Else
                        CurRowColor = Color.White
                        RowColorChk = False

                    End If

                    Dim newString As String = ""
                    For stCnt = 0 To valueRows.Length - 1
                        ' Element 0 of the converted result is the template to fill; element 1 is
                        ' used as a placeholder number in the last branch.
                        Dim findTxt As String() = ConvertRegex(valueRows(stCnt).ToString, False) '** ( , ) => \( \) 문제로 인해 Regex.Escape 사용
                        Dim finalWord As String() = row.Item("ChangeWordArr")

                        Dim finalWordCount = finalWord.Length
                        Dim tmpReplcVal = findTxt(0)
                        Dim hasEmptyWordsChk As Boolean = False

                        ' The flag is True when no captured value is an empty string; it chooses
                        ' between the two fill loops below.
                        If Array.IndexOf(finalWord, "") = -1 Then
                            hasEmptyWordsChk = True

                        End If

                        ' Templates with "×" go to UserFunction; templates with "[" but no "<" are
                        ' filled by comparing placeholder and value counts; templates with "<" but
                        ' no "|<" or "<|" are filled in order and passed to ChoiceTwoWord; all
                        ' others are filled directly.
                        If tmpReplcVal.Contains("×") Then
                            tmpReplcVal = UserFunction(row.Item(1).ToString, valueRows(stCnt).ToString(), row.Item(15).ToString)
                        ElseIf tmpReplcVal.Contains("[") And Not tmpReplcVal.Contains("<") Then
                            ' finalWordCount is re-read from finalWord.Length right after this
                            ' call, so the fill below uses the array as CreateFinalWord leaves it.
                            CreateFinalWord(row.Item(1).ToString, tmpReplcVal, row.Item(2), tmpReplcVal, finalWordCount, finalWord)

                            ' Counts the "($n)" placeholders in the template.
                            Dim matchGbn As MatchCollection = Regex.Matches(tmpReplcVal, "\(\$(\d+)\)")
                            finalWordCount = finalWord.Length

                            ' With fewer placeholders than values, values fill "($1)", "($2)" and
                            ' so on in order; in the first loop, a "」" value is first replaced by
                            ' the value after it.
                            If matchGbn.Count < finalWordCount Then
                                If hasEmptyWordsChk Then
                                    If tmpReplcVal.Contains("$") Then
                                        For CurStartCnt As Integer = 1 To finalWordCount
                                            If finalWord(CurStartCnt - 1) = "」" And finalWordCount > CurStartCnt Then finalWord(CurStartCnt - 1) = finalWord(CurStartCnt)
                                            tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", CurStartCnt), finalWord(CurStartCnt - 1))
                                        Next
                                    End If
                                Else '빼야할 용어가 배열안에 있을때..
                                    For CurStartCnt As Integer = 0 To finalWordCount - 1
                                        If CurStartCnt = 0 Then
                                            tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", CurStartCnt + 1), finalWord(CurStartCnt))
                                        Else
                                            tmpReplcVal = tmpReplcVal.Replace("($" & (CurStartCnt + 1) & ")", finalWord(CurStartCnt))
                                        End If
                                    Next
                                End If

                            ElseIf matchGbn.Count = finalWordCount Then
                                ' When the counts are equal, placeholders are filled by their
                                ' number. Example: with "($2) and ($1)" and values [x, y],
                                ' "($2)" receives y.
                                For j As Integer = 1 To finalWordCount
                                    tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", j), finalWord(j - 1))
                                Next
                            Else '괄호 개수보다 배열개수가 더 클 경우
                                ' With more placeholders than values, each placeholder numbered 1
                                ' to finalWordCount gets its value; higher numbers stay as "($n)",
                                ' which keeps the row out of newTable at the final check.
                                For i As Integer = 1 To finalWordCount
                                    For j As Integer = 0 To matchGbn.Count - 1
                                        If matchGbn(j).Result("$1") = i Then
                                            If finalWord.Length < i Then
                                                Continue For
                                            End If
                                            tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", i), finalWord(i - 1))
                                        End If
                                    Next
                                Next
                            End If
                        ElseIf tmpReplcVal.Contains("<") And Not (tmpReplcVal.Contains("|<") Or tmpReplcVal.Contains("<|")) Then
                            CreateFinalWord(row.Item(1).ToString, tmpReplcVal, row.Item(2), tmpReplcVal, finalWordCount, finalWord)

                            For i As Integer = 0 To finalWord.Length - 1
                                tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", i + 1), finalWord(i))
                            Next

                            ChoiceTwoWord(tmpReplcVal)
                        Else
                            ' findTxt(1) is used both as the placeholder number and as a
                            ' zero-based index, so "($2)" receives the third value.
                            If findTxt(0).Split("$"c).Length < finalWordCount Then
                                tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", findTxt(1)), finalWord(findTxt(1)))
                            End If

                            For i As Integer = 1 To finalWordCount
                                ' A value containing ":" is passed over and placeholder i takes
                                ' the value after it, when one exists.
                                If finalWord(i - 1).IndexOf(":") > -1 And finalWord.Length > i Then
                                    tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", i), finalWord(i))
                                Else
                                    tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", i), finalWord(i - 1))
                                End If
                                tmpReplcVal = tmpReplcVal.Replace(String.Format("(${0})", i), finalWord(i - 1))
                            Next

                            If tmpReplcVal.Contains("[") Then
                                CreateFinalWord(row.Item(1).ToString, tmpReplcVal, row.Item(2), tmpReplcVal, finalWordCount, finalWord)
                            End If
                        End If

                        ' Example: the proposals "a" and "b" build "a / b / ", and the trailing "/
                        ' " is removed further down, leaving "a / b".
                        If valueRows.Length = 1 Then
                            newString += String.Format("{0}", tmpReplcVal.Trim())
                        Else
                            If stCnt = 0 Then
                                newString += String.Format("{0} / ", tmpReplcVal.Trim())
                            Else
                                newString += String.Format("{0} / ", tmpReplcVal.Trim())
                            End If
                        End If
                    Next

                    ' Column 6 is overwritten with the snippet, and column 15 first holds the
                    ' snippet for FindMatch before being set to the status text.
                    Dim newRow As DataRow = newTable.NewRow
                    newRow.Item(0) = row.Item(0).ToString
                    newRow.Item(1) = row.Item(2).ToString
                    newRow.Item(2) = row.Item(2).ToString
                    newRow.Item(3) = row.Item(3).ToString
                    newRow.Item(4) = row.Item(4).ToString
                    newRow.Item(5) = row.Item(5).ToString
                    newRow.Item(6) = row.Item(6).ToString
                    newRow.Item(15) = row.Item(15).ToString

                    Dim indexSt As Integer
                    indexSt = row.Item(12).ToString.IndexOf("&")

                    newRow.Item(10) = String.Format("  {0}", row.Item(12).ToString.Substring(0, indexSt))

                    If Not newString.Trim.EndsWith("/") = True Then

                    Else
                        newString = newString.Remove(newString.Length - 2, 2).Trim

                    End If

                    newRow.Item(11) = newString.Trim
                    ' For a pattern text with "<" and a resolved proposal with "(", CheckPostWords
                    ' and then FindMatch against the snippet refine the proposal; proposals still
                    ' holding "($" are left as they are.
                    If row.ItemArray(1).IndexOf("<") > -1 And newRow.Item(11).ToString.IndexOf("(") > -1 And newRow.Item(11).ToString.IndexOf("($") = -1 Then
                        newRow.Item(11) = CheckPostWords(newRow.Item(11), row.ItemArray(1))
                        newRow.Item(11) = FindMatch(newRow.Item(15), row.ItemArray(10), newRow.Item(11))
                    ElseIf newRow.Item(11).ToString.IndexOf("($") > -1 Then
                    ElseIf newRow.Item(11).ToString.IndexOf("|") > -1 Then
                        newRow.Item(11) = FindMatch(newRow.Item(15), row.ItemArray(10), newString.Trim)
                        newRow.Item(11) = newRow.Item(11).replace("\(", "(")
                    End If

                    ' A leading "(" is removed from the matched text and from the proposal, for
                    ' example "(x / (y" becomes "x / y". A trailing letter, digit, closing quote,
                    ' "no.", ")." or ")" is kept; any other last character is dropped.
                    If newRow.Item(1).ToString.StartsWith("(") Then
                        newRow.Item(1) = newRow.Item(1).ToString.Substring(1)
                        newRow.Item(2) = newRow.Item(1)
                        newRow.Item(11) = newRow.Item(11).ToString.Substring(1).Replace("/ (", "/ ")
                    ElseIf Char.GetUnicodeCategory(newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1)) = System.Globalization.UnicodeCategory.OtherLetter Then
                    ElseIf Char.GetUnicodeCategory(newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1)) = System.Globalization.UnicodeCategory.LowercaseLetter Then
                    ElseIf Char.GetUnicodeCategory(newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1)) = System.Globalization.UnicodeCategory.UppercaseLetter Then
                    ElseIf Char.GetUnicodeCategory(newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1)) = System.Globalization.UnicodeCategory.DecimalDigitNumber Then
                    ElseIf newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1) = "」" Or newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1) = "』" Or newRow.Item(1).ToString.ToLower.Trim.EndsWith("no.") Or newRow.Item(1).ToString.ToLower.Trim.EndsWith(").") Or newRow.Item(1).ToString.Trim.Chars(newRow.Item(1).ToString.Trim.Length - 1) = ")" Then
                    Else
                        newRow.Item(1) = newRow.Item(1).ToString.Substring(0, newRow.Item(1).ToString.Length - 1)
                        newRow.Item(2) = newRow.Item(1)
                    End If

                    ' The first backslash and the character after it are removed wherever that
                    ' pair occurs, for example "a\(b" becomes "ab".
                    If newRow.Item(11).ToString.IndexOf("\") > 0 Then
                        newRow.Item(11) = newRow.Item(11).ToString.Replace(newRow.Item(11).ToString.Substring(newRow.Item(11).ToString.IndexOf("\"), 2), "")
                    End If

                    newRow.Item(14) = CurRowColor
                    newRow.Item(15) = "미확인"
                    newRow.Item(16) = selectRow(0).Item(2).ToString
                    newRow.Item(17) = selectRow(0).Item(1)
                    newRow.Item(19) = row.ItemArray(1)

                    newRow.Item(6) = row.Item(15).ToString

                    ' Rows whose proposal still holds "($", "|" or "[", or equals the matched
                    ' text, never reach newTable.
                    If newRow.Item(11).ToString.IndexOf("($") >= 0 Or newRow.Item(11).ToString.IndexOf("|") >= 0 Or newRow.Item(11).ToString.IndexOf("[") >= 0 Then
                    ElseIf RTrim(newRow.Item(2).ToString) = newRow.Item(11).ToString Then
                    Else
                        newTable.Rows.Add(newRow)
                    End If
                Next

                ' The table returned by CreateTable replaces newTable and becomes the grid source;
                ' setChoiceWord runs only after binding.
                newTable = CreateTable(newTable)
                gc_findWordList.DataSource = newTable
                setChoiceWord()
            End If

            ' Runs whether or not any match was found, but not after the early Exit Sub or an
            ' exception.
            SetUnderlineAll(True)
            FrameWork.Com.UtilLog.DateLog("<정비필요용어 순화 END>" & table3.Rows.Count.ToString)

        Catch ex As Exception
            MsgBox(stcnt.ToString & "/" & ex.Message)
        Finally
            ' Finally closes the loading dialog on every path, including the early Exit Sub and
            ' exceptions.
            FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
    End Sub

End Class
