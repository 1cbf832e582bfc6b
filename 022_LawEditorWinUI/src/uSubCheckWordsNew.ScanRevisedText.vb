' Finds words in the revised law text that have replacement rules, and builds the suggestion grid
' from them. The rule rows in table are matched by regex against each modified part of the
' document text taken from the editor control. Each accepted match becomes a row in table3, and
' overlapping or nested matches are dropped. When rdoTarget index 1 is selected, an analyzer pass
' first collects the indexes of changed articles, and table3 is then checked against that list.
' Each table3 row's replacement templates from table2 are filled with the text kept from its
' match, and rows whose suggestion is complete and differs from the found text go into newTable,
' which is bound to GridControl3.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer

Partial Public Class uSubCheckWordsNew
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Uses these columns of table: 0 change number, 1 target word pattern, 2 regex, 3 group count,
    ''' 4 optional condition. Uses these columns of table2: key, "/"-separated replacements, and
    ''' term category. table3 is filled with the matches. Both loops reuse i, so the error box shows
    ''' whichever loop was running.
    ''' </summary>
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        Dim i As Integer
        Dim strFind As String = ""

        Try
            Dim oldNum As String
            Dim m_numList As New List(Of String)
            Dim itemValue As ComboBoxData, pcnt As Integer
            Dim m_word As String
            Dim coreData As RevCoreData
            Dim iIndex As Integer

            Dim getIF As String

            LawEditor.FrameWork.Com.UtilLog.DateLog("<정비필요용어 순화 START>")
            LoadingHelper.NowLoading("법령용어 검토", "개정본문에서 바꿀 말을 추출하고 있습니다.", False, False)
            ' The bar counts one step per rule row, one per analyzer group and one per found row.
            LoadingHelper.ProgressBarInitSecond(0, table.Rows.Count * 2 - 1, 1)


            ' The string "1" is converted implicitly for this test. The test at the end of the
            ' method compares with the integer 1.
            Dim bUseGisul As Boolean = rdoTarget.SelectedIndex = "1"
            If bUseGisul Then
                Dim anaExec As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.LAW_ARTICLE_GISUL_REV, CType(Me.ParentForm, frmMain).workspaceDataList, CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList, LawViewType.RevTopView, LawWorkDetType.Main)
                anaExec.AnalyzerExec()
                ' With no group the scan stops here. The grid keeps its previous rows, and
                ' Finally still closes the loading window.
                If anaExec.AzData.revCoreData.m_revl_grp_list.Count > 0 Then
                    For Each revGroup As RevCommandGroup In anaExec.AzData.revCoreData.m_revl_grp_list
                        LoadingHelper.ProgressBarPerformStep("")
                        If revGroup.m_revl_indi_list.Count = 0 Then
                            '개정-문자 명령 중에서 변경명령이 없으면
                            Continue For
                        End If

                        For i = 0 To revGroup.m_revl_indi_list.Count - 1
                            ' Only the first law of each change command is recorded. This list is
                            ' used only by ChkFoundRow further down.
                            Dim strFullIndex As String = IndexParser.getFullIndexDesc(revGroup.m_revl_indi_list(i).m_revv_law_list(0), False)
                            m_numList.Add(strFullIndex)
                        Next
                    Next
                Else '이부분에서 그냥 실행이 완료된다. ( m_revl_grp_list 값 = 0 일때 )
                    Exit Sub
                End If

            End If

            oldNum = ""  '제목 비교를 위한 변수
            iIndex = 0
            ' These are class fields shared with the rest of the control, and they are reset on
            ' every scan. RowColorChk drives the alternating row colours in the suggestion loop.
            Paraidx = 0 '현재 document의 paraidx
            nextCnt = 0
            RowColorChk = False


            ' 컨트롤에서 문서 내용을 긁어온다.

            HwpData = HwpCtrl.UtilHwp.GetData(False)


            coreData = New RevCoreData()
            ' The parsed text is read as a revision in the top view. Only ModifiedPart.PartLawList
            ' is scanned below.
            coreData.getDocumentParser(LawWorkDetType.Rev, LawViewType.RevTopView, True).toObject(HwpData, False, False)


            ' The selected item's ID picks the minimum match length that is enforced inside the
            ' match loop: 0 means no limit.
            itemValue = CboAppMethod.SelectedItem

            For i = 0 To table.Rows.Count - 1
                LoadingHelper.ProgressBarPerformStep("")

                ' Each rule is tried against every part, so a later rule can still find text that
                ' an earlier rule already claimed. The duplicate check then drops it.
                For Each partItem As LawPart In coreData.m_body_ctxt_data.ModifiedPart.PartLawList

                    ' Parts with item number 0 or with no text are never scanned.
                    If partItem.m_item_mno = 0 Then Continue For
                    If partItem.m_ctxt_cont Is Nothing Then Continue For

                    Dim pCollection As MatchCollection = Nothing
                    '변경대상 word

                    m_word = table.Rows(i).Item(1)
                    strFind = table.Rows(i).Item(2)

                    ' A conditional rule looks like "if 이다 in post sen". The condition is the text
                    ' from index 3 to " in ", here "이다". A word after "in" of "post" or "pre"
                    ' chooses the text after or before the first match. The last word chooses the
                    ' scope.
                    If table.Rows(i).Item(4).ToString.IndexOf("if") > -1 Then
                        If table.Rows(i).Item(4).ToString.IndexOf(" in ") > -1 Then
                            Dim compName = table.Rows(i).Item(4).ToString()
                            Dim strPosIf As String
                            Dim strFindIf As String = ""

                            ' The rule regex must match the part first, or the condition is not
                            ' evaluated at all.
                            pCollection = Regex.Matches(partItem.m_ctxt_cont, table.Rows(i).Item(2))

                            If pCollection.Count = 0 Then Continue For


                            getIF = True

                            strPosIf = If(compName.Substring(compName.IndexOf(" in ")).Trim().StartsWith("in post"), "post", If(compName.Substring(compName.IndexOf(" in ")).Trim().StartsWith("in pre"), "pre", ""))


                            If compName.EndsWith("docu") Then
                                ' The docu scope searches the part list's ToString text. The page,
                                ' para and word scopes leave the search text empty, so their
                                ' condition can only match an empty string.
                                strFindIf = coreData.m_body_ctxt_data.ModifiedPart.PartLawList.ToString
                            ElseIf compName.EndsWith("page") Then

                            ElseIf compName.EndsWith("para") Then

                            ElseIf compName.EndsWith("sen") Then
                                If strPosIf = "post" Then
                                    ' With post, the search text starts at the first match. With
                                    ' pre, it ends just before the first match. Otherwise the
                                    ' whole part is searched.
                                    strFindIf = partItem.m_ctxt_cont.Substring(pCollection(0).Index)
                                ElseIf strPosIf = "pre" Then
                                    strFindIf = partItem.m_ctxt_cont.Substring(0, pCollection(0).Index)
                                Else
                                    strFindIf = partItem.m_ctxt_cont
                                End If
                            ElseIf compName.EndsWith("word") Then

                            Else
                                ' A condition with any other scope word skips the part.
                                Continue For
                            End If

                            Dim reg As String = ConvertIfRegEx(compName.Substring(3, compName.IndexOf(" in ") - 3))
                            Dim resultPC = Regex.Matches(strFindIf, reg)

                            ' A part is skipped when the condition is not found in the chosen
                            ' text.
                            If resultPC.Count = 0 Then Continue For
                        Else
                            pCollection = Regex.Matches(partItem.m_ctxt_cont, strFind)
                        End If
                    Else
                        pCollection = Regex.Matches(partItem.m_ctxt_cont, strFind)
                    End If

                    If pCollection.Count = 0 Then Continue For


                    pcnt = 0
                    iIndex = 0
                    oldNum = ""

                    ' Continue For inside this loop moves on to the next match, not to the next
                    ' part.
                    For j = 0 To pCollection.Count - 1
                        Select Case itemValue.ID
                            Case 0

                            Case 1
                                ' Commas, opening brackets, colons and middle dots do not count
                                ' toward the length. For example, "가,나" counts 2, so ID 1 drops it
                                ' and ID 2 drops anything shorter than 4.
                                If pCollection(j).Value.Trim().Replace(",", "").Replace("(", "").Replace(":", "").Replace("·", "").Length < 3 Then
                                    Continue For
                                End If

                            Case 2
                                If pCollection(j).Value.Trim().Replace(",", "").Replace("(", "").Replace(":", "").Replace("·", "").Length < 4 Then
                                    Continue For
                                End If
                        End Select

                        If table.Rows(i).Item(1).ToString.Trim.StartsWith("^") Then
                            If Not Regex.IsMatch(partItem.m_ctxt_cont, "^(" & table.Rows(i).Item(2) & ")") Then

                            End If
                        End If

                        ' This test is on the whole part text, not on the match. A part that
                        ' starts with spaces, then ①, then a Hangul letter yields no rows at all.
                        Dim maeRe = "^(\s+)(①+\s?[ㄱ-힗])"
                        If Regex.IsMatch(partItem.m_ctxt_cont, maeRe) Then
                            Continue For
                        End If

                        ' Rules whose regex contains a bracket skip any part that has a heading
                        ' such as 제2장 or 제3절.
                        If table.Rows(i).Item(2).ToString.Contains("[") Then
                            If Regex.IsMatch(partItem.m_ctxt_cont, "제(\d+)[편|장|절|관]") Then
                                Continue For
                            End If
                        End If

                        Dim groupCnt As Integer = table.Rows(i).Item(3) ' 그룹의 수
                        ' arrKeepText is Nothing when the rule has no groups. In that case the
                        ' whole match is kept further down.
                        Dim arrKeepText = If(groupCnt = 0, Nothing, New String(groupCnt - 1) {})

                        '수정 1021 ($n) 숫자가 100 이상일때 오류 처리
                        For groupIndex = 1 To groupCnt
                            ' A group number that the regex lacks comes back from Result as the
                            ' literal "$n". That slot is left Nothing. Bracketed group text is
                            ' normalised: "( 가 )" becomes "(가)".
                            If pCollection(j).Result(String.Format("${0}", groupIndex)).Contains("(") And pCollection(j).Result(String.Format("${0}", groupIndex)).Contains(")") Then
                                Dim tmpStr As String = pCollection(j).Result(String.Format("${0}", groupIndex))
                                tmpStr = tmpStr.Replace("(", "").Replace(")", "").Trim()
                                arrKeepText(groupIndex - 1) = "(" + tmpStr + ")"
                            ElseIf pCollection(j).Result(String.Format("${0}", groupIndex)).Contains("$") = False Then
                                arrKeepText(groupIndex - 1) = pCollection(j).Result(String.Format("${0}", groupIndex))
                            End If

                        Next

                        Dim row = table3.NewRow()

                        row(0) = table.Rows(i).Item(0) 'changeno
                        row(1) = table.Rows(i).Item(1) '변경대상단어
                        row(2) = pCollection(j).Value.Trim() '변경대상 실제단어

                        row(3) = partItem.m_pos_list 'index...
                        row(4) = partItem.m_pos_para

                        If partItem.m_ctxt_cont.IndexOf("<") > 0 Then

                        Else

                            If partItem.m_ctxt_cont.IndexOf("<") > 0 Then

                            End If

                        End If

                        ' The first match in a part is searched from the start of the text. Each
                        ' later match is searched from the previous offset plus this match's
                        ' length, so a repeated word gets its next position. IndexOf gives -1 when
                        ' the text is not found.
                        If oldNum = String.Concat(IndexParser.getFullIndexDesc(partItem, False)) Then
                            row(5) = UtilString.toInt(partItem.m_ctxt_cont.IndexOf(pCollection(j).Value, iIndex + pCollection(j).Value.Length).ToString())
                        Else
                            row(5) = UtilString.toInt(partItem.m_ctxt_cont.IndexOf(pCollection(j).Value))
                        End If

                        iIndex = UtilString.toInt(row(5))

                        row(6) = partItem.m_ctxt_cont

                        ' Matches that fall inside the first 「…」 are skipped. For example, in
                        ' "「가나다라」" the match "나다" at offset 2 has length 2: 0 < 2 and 4 < 5, so it
                        ' is skipped.
                        If row(6).IndexOf("「") < row(5) And (row(5) + Len(row(2))) < row(6).IndexOf("」") Then
                            Continue For
                        End If

                        ' Column 9 always holds an array. It has one element, the full match, when
                        ' the rule has no groups.
                        If arrKeepText Is Nothing Then
                            Dim arrTmp As String() = New String(0) {}
                            arrTmp(0) = pCollection(j).Value
                            row(9) = arrTmp
                        Else
                            row(9) = arrKeepText
                        End If


                        row(10) = table.Rows(i).Item(2)
                        row(11) = partItem.m_sort_indx '정렬용

                        ' The key is the full index, "&", and the first position of the trimmed
                        ' match in the part. The part before "&" is used for duplicate checks and
                        ' for the index shown in the grid.
                        row(12) = String.Concat(IndexParser.getFullIndexDesc(partItem, False), "&", partItem.m_ctxt_cont.IndexOf(row(2))) '키

                        oldNum = String.Concat(IndexParser.getFullIndexDesc(partItem, False))

                        row(13) = False
                        row(14) = uSubCheckWords.ComboBasicValue(row(0), row(1), table2)
                        row(15) = partItem.m_ctxt_cont

                        '크기가 2일 때 index확인, 범위 추가 : pCollection.Count > 1
                        If pCollection.Count > 1 Then
                            row(15) = row(15).ToString.Substring(pcnt, row(15).ToString.IndexOf(row(2), pcnt) + row(2).ToString.Length - pcnt)

                            pcnt = partItem.m_ctxt_cont.IndexOf(row(2), pcnt) + row(2).ToString.Length

                            Dim strAsterisk As String

                            ' For a pattern with two or more "[*" markers, the anchor is the text
                            ' between the first "*]" and the next "[*". For a pattern with one
                            ' marker, the anchor is the text before it. For a pattern with none,
                            ' the anchor is the match itself.
                            If row(1).ToString.IndexOf("[*") >= 0 Then
                                If Regex.Matches(row(1), "\[\*").Count > 1 Then
                                    strAsterisk = row(1).ToString.Substring(row(1).ToString.IndexOf("*]") + 2)
                                    strAsterisk = strAsterisk.Substring(0, strAsterisk.IndexOf("[*"))
                                Else
                                    strAsterisk = row(1).ToString.Substring(0, row(1).ToString.IndexOf("[*"))
                                End If

                            Else
                                strAsterisk = row(2)
                            End If

                            If partItem.m_ctxt_cont.IndexOf(strAsterisk, pcnt) < 0 Then
                                row(15) = partItem.m_ctxt_cont.Substring(partItem.m_ctxt_cont.IndexOf(row(15)))
                            Else
                                row(15) = partItem.m_ctxt_cont.Substring(partItem.m_ctxt_cont.IndexOf(row(15)), partItem.m_ctxt_cont.IndexOf(strAsterisk, pcnt) - partItem.m_ctxt_cont.IndexOf(row(15)))
                            End If

                            row(5) = UtilString.toInt(row(15).IndexOf(pCollection(j).Value))
                        End If
                        ' FindText looks for the word from this position in the paragraph, which holds the parts before this one (an article's title).
                        row(5) = CInt(row(5)) + uSubModifiedDocCheck.partStart(coreData.m_body_ctxt_data.ModifiedPart.PartLawList, partItem)


                        Try
                            Dim addflag As Boolean = False

                            ' A row is dropped when an existing row has the same index, list
                            ' position and paragraph, and either text contains the other or their
                            ' offset spans overlap. Any exception in this check also drops the
                            ' row, because Add is skipped.
                            For Each obj In table3.Rows

                                If obj.ItemArray(12).ToString().Substring(0, obj.ItemArray(12).ToString().IndexOf("&")) = row(12).ToString().Substring(0, row(12).ToString().IndexOf("&")) And obj.ItemArray(3) = row(3) And obj.ItemArray(4) = row(4) Then

                                    If obj.ItemArray(2).ToString.IndexOf(row(2)) > -1 Or row(2).ToString.IndexOf(obj.ItemArray(2)) > -1 Then
                                        addflag = True
                                        Exit For
                                    ElseIf row(5) + Len(row(2)) - 1 > obj.ItemArray(5) And (obj.ItemArray(5) + Len(obj.ItemArray(2)) > row(5) Or row(5) + Len(row(2)) < obj.ItemArray(5)) Then
                                        addflag = True
                                        Exit For
                                    ElseIf obj.ItemArray(5) + Len(obj.ItemArray(2)) - 1 > row(5) And (row(5) + Len(row(2)) > obj.ItemArray(5) Or obj.ItemArray(5) + Len(obj.ItemArray(2)) < row(5)) Then
                                        addflag = True
                                        Exit For
                                    End If
                                End If

                            Next

                            If addflag = False Then
                                table3.Rows.Add(row)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                Next
            Next

            ' Column 7 gets a 0-based running number. Column 8 numbers the rows within each run of
            ' consecutive rows that share a target word. For example, words A, A, B give groups 1,
            ' 2, 1.
            Dim no As Integer = 0
            Dim group As Integer = 1

            For i = 0 To table3.Rows.Count - 1
                table3.Rows(i)(7) = no
                no += 1

                If i = table3.Rows.Count - 1 Then
                    table3.Rows(i)(8) = group
                    Exit For
                Else
                    If table3.Rows(i)(1) = table3.Rows(i + 1)(1) Then
                        table3.Rows(i)(8) = group
                        group += 1
                    Else
                        table3.Rows(i)(8) = group
                        group = 1
                    End If
                End If
            Next

            If rdoTarget.SelectedIndex = 1 Then
                ' Runs only in the analyzer mode, which is the only mode that fills m_numList.
                ChkFoundRow(table3, m_numList)
            End If

            ' newTable is a field reused by every scan, so earlier suggestions are removed first.
            newTable.Clear()

            If table3.Rows.Count = 0 Then
                ' The search controls are usable only when at least one match was found.
                CboSearchMethod.Enabled = False
                TxtSearchWord.Enabled = False
                LawBtnSearch.Enabled = False
            Else

                CboSearchMethod.Enabled = True
                TxtSearchWord.Enabled = True
                LawBtnSearch.Enabled = True


                For Each value As DataRow In table3.Rows
                    LoadingHelper.ProgressBarPerformStep("")

                    '' '=========================================================================================
                    '' '용어(정) 검색 및 데이터 입력
                    '' '=========================================================================================
                    Dim keyRows = table2.Select(String.Format("key = '{0}'", value(0)))

                    ' The change number must exist as a key in table2. If it does not, keyRows(0)
                    ' throws and the outer Catch reports it. Each "/"-separated entry is a
                    ' separate replacement template.
                    Dim SpltRow = keyRows(0)(1).ToString().Split("/"c)

                    Dim rowColor As Color
                    ' The colour alternates for every table3 row, including rows that are not
                    ' added to the grid later.
                    If RowColorChk = False Then
                        rowColor = Color.DarkGray
                        RowColorChk = True
                    Else
                        rowColor = Color.White
                        RowColorChk = False
                    End If

                    Dim rdata = ""
                    Dim rrdata = ""

                    For i = 0 To SpltRow.Length - 1

                        ' The first element of ConvertRegex's result is the template that gets
                        ' filled in. The later "$"-count step reads its second element as a
                        ' 0-based index into the kept texts.
                        Dim ConvertWord As String() = ConvertRegex(SpltRow(i).ToString(), False)

                        Dim changewordList = CType(value("ChangeWordArr"), String())

                        Dim wordListCnt As Integer = changewordList.Length

                        rdata = ConvertWord(0)

                        Dim deloko As Boolean = False

                        ' deloko is True unless one of the kept texts is an empty string. Nothing
                        ' slots do not count as empty.
                        If Array.IndexOf(changewordList, "") = -1 Then
                            deloko = True
                        End If


                        If rdata.Contains("×") Then
                            ' Templates containing × are built entirely by UserFunction from the
                            ' target pattern, the template and the snippet.
                            rdata = UserFunction(value(1).ToString(), SpltRow(i).ToString(), value(15).ToString())
                        ElseIf rdata.Contains("[") And Not rdata.Contains("<") Then 'aaa(xxx[bbb]ccc)

                            CreateFinalWord(value(1).ToString(), rdata, value(2), rdata, wordListCnt, changewordList)


                            Dim mc As MatchCollection = System.Text.RegularExpressions.Regex.Matches(rdata, "\(\$(\d+)\)")
                            ' The length is read again after CreateFinalWord, and the placeholder
                            ' count is compared with it.
                            wordListCnt = changewordList.Length

                            If mc.Count < wordListCnt Then

                                If deloko = True Then
                                    If rdata.Contains("$") Then
                                        For num = 1 To wordListCnt
                                            ' A kept "」" is replaced by the kept text after it.
                                            ' For example, ["」","가"] fills ($1) with "가".
                                            If changewordList(num - 1) = "」" And wordListCnt > num Then
                                                changewordList(num - 1) = changewordList(num)
                                            End If
                                            rdata = rdata.Replace(String.Format("(${0})", num), changewordList(num - 1))
                                        Next
                                    End If
                                Else
                                    For num = 0 To wordListCnt - 1
                                        If num = 0 Then
                                            rdata = rdata.Replace(String.Format("(${0})", num + 1), changewordList(num))

                                        Else
                                            rdata = rdata.Replace("($" & (num + 1) & ")", changewordList(num))
                                        End If
                                    Next
                                End If
                            ElseIf mc.Count = wordListCnt Then


                                ' Same count: placeholder n gets the n-th kept text. Example:
                                ' "($2)와 ($1)" with ["가","나"] gives "나와 가".
                                For num = 1 To wordListCnt
                                    rdata = rdata.Replace(String.Format("(${0})", num), changewordList(num - 1))
                                Next
                            Else
                                ' More placeholders than kept texts: placeholder n takes the n-th
                                ' kept text, and numbers past the list stay unreplaced.
                                For groupNum = 1 To wordListCnt
                                    For num = 0 To mc.Count - 1
                                        If CDbl(mc(num).Result("$1")) = groupNum Then
                                            If changewordList.Length < groupNum Then
                                                Continue For
                                            End If

                                            rdata = rdata.Replace(String.Format("(${0})", groupNum), changewordList(groupNum - 1))
                                        End If
                                    Next
                                Next
                            End If

                        ElseIf rdata.Contains("<") And Not (rdata.Contains("|<") Or rdata.Contains("<|")) Then

                            ' Angle-bracket templates get placeholders filled in order.
                            ' ChoiceTwoWord is then run on the result. Templates with "|<" or "<|"
                            ' fall through to the general branch instead.
                            CreateFinalWord(value(1).ToString(), rdata, value(2), rdata, wordListCnt, changewordList)


                            For num = 0 To changewordList.Length - 1
                                rdata = rdata.Replace(String.Format("(${0})", num + 1), changewordList(num))
                            Next

                            ChoiceTwoWord(rdata)

                        Else

                            '입니다 / ㄴ니다 / n니다
                            If ConvertWord(0).Split("$"c).Length < wordListCnt Then
                                '(n) == item count 와 코드를 맞추기 위해서 Replace 추가
                                rdata = rdata.Replace(String.Format("(${0})", ConvertWord(1)), changewordList(ConvertWord(1)))
                            End If

                            ' When a kept text contains ":" and another text follows it, the
                            ' placeholder takes the next kept text instead. The replacement that
                            ' follows repeats the normal fill and only affects placeholders that
                            ' are still left.
                            For num = 1 To wordListCnt
                                If changewordList(num - 1).IndexOf(":") > -1 And (changewordList.Length > num) Then


                                    rdata = rdata.Replace(String.Format("(${0})", num), changewordList(num))
                                Else

                                    rdata = rdata.Replace(String.Format("(${0})", num), changewordList(num - 1))
                                End If

                                rdata = rdata.Replace(String.Format("(${0})", num), changewordList(num - 1))
                            Next

                            '(14.2.27)냉동냉장일 때 2개의 [*]의 간격이 길어서 단어 추출에 오류가 있음 -> CreateFinalWord에서 처리

                            '(14.2.27)밀가루 반죽에 적용 => (부대조사)에 썼더니 발생한 버그.
                            If rdata.Contains("[") Then
                                ' Brackets still left after filling are resolved by a second
                                ' CreateFinalWord call.
                                CreateFinalWord(value(1).ToString(), rdata, value(2), rdata, wordListCnt, changewordList)
                            End If
                        End If

                        '==>위의 대상단어를 순화단어로 변환하는 과정은 끝.

                        If SpltRow.Length = 1 Then
                            ' Alternatives are joined as "a / b / ", and the trailing separator is
                            ' removed after the loop.
                            rrdata += String.Format("{0}", rdata.Trim())

                        ElseIf i = 0 Then
                            rrdata += String.Format("{0} / ", rdata.Trim())
                        Else
                            rrdata += String.Format("{0} / ", rdata.Trim())
                        End If


                    Next


                    Dim suggestionRow = newTable.NewRow()

                    suggestionRow(0) = value(0).ToString()

                    suggestionRow(1) = value(2).ToString()
                    suggestionRow(2) = value(2).ToString() '변경대상 단어 값(실제 검색된 값)


                    suggestionRow(3) = value(3).ToString()
                    suggestionRow(4) = value(4).ToString()
                    suggestionRow(5) = value(5).ToString()
                    suggestionRow(6) = value(6).ToString()
                    suggestionRow(15) = value(15).ToString()

                    ' szValue holds the position of "&" as text. The substring call converts it
                    ' back to a number.
                    Dim szValue As String = value(12).ToString().IndexOf("&")

                    suggestionRow(10) = String.Format("  {0}", value(12).ToString().Substring(0, szValue))

                    If rrdata.Trim().EndsWith("/") Then

                        ' For example, "가 / 나 / " has its last "/ " removed and becomes "가 / 나".
                        rrdata = rrdata.Remove(rrdata.Length - 2, 2).Trim()
                    End If

                    suggestionRow(11) = rrdata.Trim() '순화단어


                    ' For a pattern containing "<", a suggestion with brackets but no ($
                    ' placeholder goes through CheckPostWords. FindMatch then applies it against
                    ' the snippet and the rule regex.
                    If value.ItemArray(1).IndexOf("<") > -1 And suggestionRow(11).ToString().IndexOf("(") > -1 And suggestionRow(11).ToString().IndexOf("($") = -1 Then 'IF조건 변경단어 명령어 처리
                        suggestionRow(11) = CheckPostWords(suggestionRow(11), value.ItemArray(1))
                        suggestionRow(11) = FindMatch(suggestionRow(15), value.ItemArray(10), suggestionRow(11))
                    ElseIf suggestionRow(11).ToString().IndexOf("($") > -1 Then

                    ElseIf suggestionRow(11).ToString().IndexOf("|") > -1 Then
                        ' A suggestion that still has "|" alternatives is resolved against the
                        ' snippet, and escaped brackets are turned back into "(".
                        suggestionRow(11) = FindMatch(suggestionRow(15), value.ItemArray(10), rrdata.Trim())
                        suggestionRow(11) = suggestionRow(11).Replace("\(", "(")
                    End If

                    '앞의 ( 제거, 순화단어의 "어쨌든(하지만) / 무엇입니다" / 순화단어의 ( 제거
                    If suggestionRow(1).ToString().StartsWith("(") Then
                        ' A leading "(" is dropped from the found text, from the start of the
                        ' suggestion, and after each "/ " separator.
                        suggestionRow(1) = suggestionRow(1).ToString.Substring(1)
                        suggestionRow(2) = suggestionRow(1)
                        suggestionRow(11) = suggestionRow(11).ToString.Substring(1).Replace("/ (", "/ ")

                        ' ㄱ,ㄴ,ㄷ..../(미확인..), 어쨌든/(미확인..) 이면) 제거
                    ElseIf _
                        ((System.Char.GetUnicodeCategory(suggestionRow(1).ToString.Trim()(suggestionRow(1).ToString.Trim().Length - 1)) =
                          System.Globalization.UnicodeCategory.OtherLetter _
                          OrElse System.Char.GetUnicodeCategory(suggestionRow(1).ToString.Trim()(suggestionRow(1).ToString.Trim().Length - 1)) =
                          System.Globalization.UnicodeCategory.LowercaseLetter _
                          OrElse System.Char.GetUnicodeCategory(suggestionRow(1).ToString.Trim()(suggestionRow(1).ToString.Trim().Length - 1)) =
                          System.Globalization.UnicodeCategory.DecimalDigitNumber _
                         ) = False) _
                        AndAlso Not (suggestionRow(1).ToString.Trim().Chars(suggestionRow(1).ToString.Trim().Length - 1) = "」" Or suggestionRow(1).ToString.Trim().Chars(suggestionRow(1).ToString.Trim().Length - 1) = "』") Then
                        ' A trailing character that is not a letter or digit, such as "," in
                        ' "가나,", is trimmed from the found text unless it is 」 or 』.
                        suggestionRow(1) = suggestionRow(1).ToString.Substring(0, suggestionRow(1).ToString.Length - 1)
                        suggestionRow(2) = suggestionRow(1)
                    End If

                    '0316
                    If suggestionRow(11).ToString().IndexOf("\") > 0 Then
                        ' Every copy of the first two-character escape sequence is removed. For
                        ' example, "가\(나" becomes "가나".
                        suggestionRow(11) = suggestionRow(11).ToString.Replace(suggestionRow(11).ToString.Substring(suggestionRow(11).ToString.IndexOf("\"), 2), "")
                    End If

                    suggestionRow(14) = rowColor
                    ' Column 15 held the snippet, which FindMatch above has already used. The
                    ' snippet moves to column 6 below, and column 15 now holds the review status.
                    suggestionRow(15) = "미확인"
                    suggestionRow(16) = keyRows(0)(2).ToString() '용어 구분 보통명사,어미,외국어..
                    suggestionRow(17) = keyRows(0)(1) '대상단어에 해당하는 제목 여부(TBL_WORD[key])
                    suggestionRow(19) = value.ItemArray(1)

                    If suggestionRow(11).ToString.Split("/"c).Length = 2 Then
                        If ((suggestionRow(6).ToString.IndexOf(suggestionRow(11).ToString.Split("/"c)(0)) > 0) And suggestionRow(6).ToString.IndexOf(suggestionRow(11).ToString.Split("/"c)(1)) > 0) And (suggestionRow(11).ToString.Split("/"c)(1).IndexOf(suggestionRow(11).ToString.Split("/"c)(0).Trim()) >= 0 Or suggestionRow(11).ToString.Split("/"c)(0).IndexOf(suggestionRow(11).ToString.Split("/"c)(1).Trim()) >= 0) Then

                        End If
                    End If

                    suggestionRow(6) = value(15).ToString()

                    ' A suggestion is left out when it still holds a placeholder, "|" or "[", or
                    ' when it equals the found text. Only finished changes are listed.
                    If suggestionRow(11).ToString.IndexOf("($") >= 0 Or suggestionRow(11).ToString().IndexOf("|") >= 0 Or suggestionRow(11).ToString().IndexOf("[") >= 0 Then

                    ElseIf RTrim(suggestionRow(2).ToString()) = suggestionRow(11).ToString Then

                    Else
                        newTable.Rows.Add(suggestionRow)
                    End If

                Next

                ' The grid is bound to the table that CreateTable returns, and InsertSelectRow
                ' then runs on it.
                newTable = CreateTable(newTable)
                GridControl3.DataSource = newTable
                InsertSelectRow()
            End If

            ' SetUnderlineAll runs even when nothing was found. It is skipped only by the early
            ' exit in analyzer mode.
            SetUnderlineAll(True)

            UtilLog.DateLog("<정비필요용어 순화 END>" & table3.Rows().Count().ToString())

        Catch ex As Exception
            MsgBox(i.ToString + "/" + ex.Message)
        Finally
            ' Finally closes the loading window on every path, including that early exit and any
            ' error.
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
    End Sub

End Class
