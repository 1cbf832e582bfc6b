' Scans the revised body of the document open in the HWP control for terms that need rewording,
' then fills the review grid with one suggestion row per hit. Term rows supply regular
' expressions. Each modified paragraph is matched against them, and the hits are collected in
' table3, with overlapping hits in the same paragraph dropped. When the target combo ID is "1",
' the revision analyzer first collects the locations the revision touches, and ChkFoundRow then
' receives those locations together with a copy of table3. Replacement templates from table2 turn
' each hit into suggestion text. The rows that survive are bound to GridControl3 and TreeList1.
' The method shares the fields Paraidx, nextCnt, RowColorChk, HwpData and newTable with the rest
' of the class.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Partial Public Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "용어/표현/알법용어 검토"
    ''' <summary>
    ''' Reads term rows from table (column 0 id, 1 key, 2 regex pattern, 3 capture-group count),
    ''' finds templates in table2 by its key column, and collects hits in table3. table3 is ByRef
    ''' and may be replaced by ChkFoundRow's result, so the caller sees the replacement. The final
    ''' grid rows go into the newTable field.
    ''' </summary>
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        Dim i As Integer
        ' The single Catch reports i, which is reused by several loops, so the number shown is
        ' whichever loop index was last assigned before the failure.
        Try
            Dim j As Integer
            Dim strWord As String
            ' ID "1" is checked as a string here and again as a Double near the end, and both
            ' checks select the same path.
            Dim WordCombo As ComboBoxData = CType(Me.CboAppTarget.SelectedItem, ComboBoxData)
            Dim TmpList As New List(Of String)

            If WordCombo.ID = "1" Then
                LawEditor.FrameWork.Com.LoadingHelper.NowLoading("알법검토", "개정본문에서 검토해야할 용어를 추출하고 있습니다.")
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                Dim AzUtil As LawEditor.Util.Analyzer.ProcessBase
                ' The analyzer runs over the main law data of the parent frmMain workspace in the
                ' current revision view, and its revision groups give the revised locations.
                AzUtil = LawEditor.Util.Analyzer.ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.RevUtil, CType(Me.ParentForm, frmMain).workspaceDataList, CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList, LawViewType.RevMain, LawWorkDetType.Current)

                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep(40, "")
                AzUtil.AnalyzerExec()

                ' The second progress bar has one step per revision group.
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, AzUtil.AzData.revCoreData.m_revl_grp_list.Count, 1)
                ' With no revision group, the loading window is closed and the method returns
                ' before the grid is touched.
                If AzUtil.AzData.revCoreData.m_revl_grp_list.Count > 0 Then
                    For Each rGroupData As RevCommandGroup In AzUtil.AzData.revCoreData.m_revl_grp_list
                        LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                        If rGroupData.m_revl_indi_list.Count = 0 Then Continue For
                        For i = 0 To rGroupData.m_revl_indi_list.Count - 1
                            ' Only the first law of each individual revision is described, and the
                            ' descriptions are kept in TmpList for ChkFoundRow later.
                            Dim tmpG As String = IndexParser.getFullIndexDesc(rGroupData.m_revl_indi_list(i).m_revv_law_list(0), False)
                            TmpList.Add(tmpG)
                        Next
                    Next
                Else
                    LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
                    Exit Sub
                End If

                LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
            End If

            Dim strTmp As String = ""
            Dim intpos As Integer = 0

            ' RowColorChk starts at False, so the first grid row built below is DarkGray and the
            ' colours then alternate.
            Me.Paraidx = 0
            Me.nextCnt = 0
            Me.RowColorChk = False

            UtilLog.DateLog("<정비필요용어 순화 START>")
            LawEditor.FrameWork.Com.LoadingHelper.NowLoading("용어/표현 검토", "개정본문에서 바꿀 말을 추출하고 있습니다.", True)

            ' The whole document text is re-read from the HWP control and parsed with the revision
            ' parser, and only its ModifiedPart paragraphs are scanned.
            HwpData = HwpCtrl.UtilHwp.GetData
            Dim coreData As New RevCoreData()
            coreData.getDocumentParser(LawWorkDetType.Rev).toObject(HwpData)


            ' The maximum counts one step per term row here plus roughly one per hit in the
            ' grid-building loop.
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarInitSecond(0, table.Rows.Count * 2 - 1, 1)
            Dim CboCombo As ComboBoxData = CType(Me.CboAppMethod.SelectedItem, ComboBoxData)
            For i = 0 To table.Rows.Count - 1
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                ' The term loop is outside the paragraph loop, so all hits of one term are added
                ' before the next term's hits. As a result, earlier terms take precedence in the
                ' overlap check, and the per-key numbering sees each key's rows together.
                For Each partData As LawPart In coreData.m_body_ctxt_data.ModifiedPart.PartLawList

                    ' Every part is cast to LawPartDtl, so a part of another type throws and ends
                    ' the whole scan through the outer Catch. Parts whose item number is 0 or that
                    ' have no content are skipped.
                    If DirectCast(partData, LawPartDtl).m_item_mno <> 0 Then
                        If DirectCast(partData, LawPartDtl).m_ctxt_cont IsNot Nothing Then
                            Dim regm As MatchCollection = Nothing
                            Dim checkpost As Boolean = False
                            Dim postword As String = ""

                            Dim key As String = table.Rows(i)(1)
                            strWord = table.Rows(i)(2)

                            ' Text is cut before the first marker found, and the markers are
                            ' tested in the order written. For example, "내용<개정 2020>" leaves "내용",
                            ' so amendment notes are never matched.
                            Dim goodText As String = DirectCast(partData, LawPartDtl).m_ctxt_cont
                            If DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("<개정") > -1 Then
                                goodText = DirectCast(partData, LawPartDtl).m_ctxt_cont.Substring(0, DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("<개정"))
                            ElseIf DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("[본조신설") > -1 Then
                                goodText = DirectCast(partData, LawPartDtl).m_ctxt_cont.Substring(0, DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("[본조신설"))
                            ElseIf DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("[전문개정") > -1 Then
                                goodText = DirectCast(partData, LawPartDtl).m_ctxt_cont.Substring(0, DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("[전문개정"))
                            ElseIf DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("<신설") > -1 Then
                                goodText = DirectCast(partData, LawPartDtl).m_ctxt_cont.Substring(0, DirectCast(partData, LawPartDtl).m_ctxt_cont.IndexOf("<신설"))
                            End If

                            ' The term's column 2 text is used directly as a regular expression
                            ' pattern.
                            regm = Regex.Matches(goodText, strWord)

                            If regm.Count <> 0 Then
                                j = -1
                                intpos = 0
                                For x As Integer = 0 To regm.Count - 1
                                    ' FullWord keeps every match. Word2 drops matches shorter than
                                    ' 3 characters after trimming, and Word3 drops those shorter
                                    ' than 4, so under Word2 a 2-character match such as "기간" is
                                    ' skipped.
                                    Select Case CboCombo.ID
                                        Case LawEditor.FrameWork.Com.LawLocalSearchType.FullWord
                                        Case LawEditor.FrameWork.Com.LawLocalSearchType.Word2
                                            If regm(x).Value.Trim.Length < 3 Then
                                                Continue For
                                            End If
                                        Case LawEditor.FrameWork.Com.LawLocalSearchType.Word3
                                            If regm(x).Value.Trim.Length < 4 Then
                                                Continue For
                                            End If
                                    End Select

                                    ' This test looks at the whole paragraph, not the match, so a
                                    ' paragraph opening with whitespace, ① and a Hangul letter has
                                    ' all of its matches skipped.
                                    Dim chkH = "^(\s+)(①+\s?[ㄱ-힗])"
                                    If Regex.IsMatch(goodText, chkH) Then Continue For
                                    ' Patterns containing "[" are not applied to paragraphs that
                                    ' hold a 제N편/장/절/관 style heading, nor to any paragraph
                                    ' containing "(".
                                    If table.Rows(i)(2).ToString.Contains("[") Then
                                        If Regex.IsMatch(goodText, "제(\d+)[편|장|절|관]") Then Continue For
                                    End If
                                    If goodText.Contains("(") And table.Rows(i)(2).ToString.Contains("[") Then Continue For

                                    If checkpost = True Then
                                        If Regex.IsMatch(regm(x).Value, postword.Replace("-", "")) Then Continue For
                                    End If

                                    ' Column 3 gives how many capture groups to copy. Group n is
                                    ' read through Result("$n"), which .NET returns as the literal
                                    ' "$n" when the group does not exist, and such entries stay
                                    ' Nothing in the array.
                                    Dim groupLen As Integer = CType(table.Rows(i)(3), Integer)
                                    Dim group() As String
                                    If groupLen = 0 Then
                                        group = Nothing
                                    Else
                                        ReDim group(groupLen - 1)

                                        For z As Integer = 1 To groupLen
                                            ' A group holding both parentheses is normalised to
                                            ' one pair, for example "((가))" becomes "(가)".
                                            If regm(x).Result(String.Format("${0}", z)).Contains("(") = True And regm(x).Result(String.Format("${0}", z)).Contains(")") = True Then
                                                Dim changeWord As String = regm(x).Result(String.Format("${0}", z))
                                                changeWord = changeWord.Replace("(", "").Replace(")", "")
                                                group(z - 1) = "(" & changeWord & ")"
                                            Else
                                                If regm(x).Result(String.Format("${0}", z)).Contains("$") = False Then
                                                    group(z - 1) = regm(x).Result(String.Format("${0}", z))
                                                End If
                                            End If
                                        Next
                                    End If

                                    ' Each hit becomes a table3 row holding the term id and key,
                                    ' the matched text, the list and paragraph positions, the
                                    ' offset, the paragraph text, the captured groups, the
                                    ' pattern, the sort index and a "paragraph&offset" key.
                                    Dim tmpRow As DataRow = table3.NewRow

                                    tmpRow(0) = table.Rows(i)(0)
                                    tmpRow(1) = table.Rows(i)(1)
                                    tmpRow(2) = regm(x).Value
                                    tmpRow(3) = partData.m_pos_list
                                    tmpRow(4) = partData.m_pos_para


                                    '단락의 전체가 매칭되는 경우에 IndexOf가 계속 잘못되는 것을 방지하기 위하여... 
                                    If strTmp = IndexParser.getFullIndexDesc(partData, False) AndAlso j >= 0 Then
                                        ' In the same paragraph after an earlier hit, the search
                                        ' resumes past it. For example, with "가 및 가" the first "가"
                                        ' gets 0 and the second is searched from 1 and gets 4.
                                        tmpRow.Item(5) = LawEditor.FrameWork.Com.UtilString.toInt(goodText.Trim.IndexOf(regm(x).Value, j + regm(x).Value.Length).ToString)
                                    Else
                                        tmpRow.Item(5) = LawEditor.FrameWork.Com.UtilString.toInt(goodText.Trim.IndexOf(regm(x).Value))
                                    End If
                                    ' j is reset to -1 for each paragraph's matches, so resumed
                                    ' searching happens only between hits of one term in one
                                    ' paragraph.
                                    j = LawEditor.FrameWork.Com.UtilString.toInt(tmpRow.Item(5))

                                    tmpRow.Item(6) = goodText
                                    If group Is Nothing Then
                                        Dim groups(0) As String
                                        groups(0) = regm(x).Value
                                        tmpRow.Item(9) = groups
                                    Else
                                        tmpRow.Item(9) = group
                                    End If
                                    tmpRow.Item(10) = table.Rows(i)(2)
                                    tmpRow.Item(11) = partData.m_sort_indx
                                    ' The part before "&" is the paragraph description that the
                                    ' duplicate check and the grid use. The offset after it comes
                                    ' from the untrimmed text, unlike column 5.
                                    tmpRow.Item(12) = IndexParser.getFullIndexDesc(partData, False) & "&" & goodText.IndexOf(tmpRow.Item(2))
                                    strTmp = IndexParser.getFullIndexDesc(partData, False)
                                    tmpRow.Item(13) = False
                                    tmpRow.Item(14) = uSubCheckWords.ComboBasicValue(CType(tmpRow.Item(0), String), CType(tmpRow.Item(1), String), table2)

                                    tmpRow.Item(15) = goodText
                                    ' With several matches, column 15 becomes the stretch from the
                                    ' end of the previous counted match up to just before the next
                                    ' occurrence. In "A가B가C" the first row gets "A가B" and the
                                    ' second "B가C". Skipped matches do not advance intpos.
                                    If regm.Count > 1 Then
                                        tmpRow.Item(15) = tmpRow.Item(15).ToString.Substring(intpos, CType(tmpRow.Item(15).ToString.IndexOf(tmpRow(2), intpos) + tmpRow(2).ToString.Length - intpos, Integer))
                                        intpos = CType(goodText.IndexOf(tmpRow(2), intpos) + tmpRow(2).ToString.Length, Integer)

                                        If goodText.IndexOf(tmpRow(2), intpos) < 0 Then
                                            tmpRow.Item(15) = goodText.Substring(CType(goodText.IndexOf(tmpRow.Item(15)), Integer))
                                        Else
                                            tmpRow.Item(15) = goodText.Substring(CType(goodText.IndexOf(tmpRow.Item(15)), Integer), CType(goodText.IndexOf(tmpRow(2), intpos) - goodText.IndexOf(tmpRow.Item(15)), Integer))
                                        End If
                                    End If

                                    ' The new row is dropped if it duplicates or overlaps an
                                    ' earlier hit in the same paragraph. Because Add sits inside
                                    ' this Try, any exception during the comparison also silently
                                    ' drops the row.
                                    Try
                                        Dim checktxt As Boolean = False
                                        For Each drow As Object In table3.Rows
                                            ' Rows are compared only when they share the paragraph
                                            ' description and both position fields.
                                            If drow.ItemArray(12).ToString.Substring(0, drow.ItemArray(12).ToString.IndexOf("&")) = tmpRow(12).ToString.Substring(0, tmpRow(12).ToString.IndexOf("&")) And drow.ItemArray(3) = tmpRow(3) And drow.ItemArray(4) = tmpRow(4) Then
                                                ' Hits of the same key at different offsets are
                                                ' kept, because they are separate occurrences.
                                                ' Otherwise, one text containing the other counts as
                                                ' a duplicate.
                                                If Not (drow.ItemArray(1) = tmpRow(1) And drow.ItemArray(5) <> tmpRow(5)) Then
                                                    If drow.ItemArray(2).ToString.IndexOf(tmpRow(2)) > -1 Or tmpRow(2).ToString.IndexOf(drow.ItemArray(2)) > -1 Then
                                                        checktxt = True
                                                        Exit For
                                                    End If

                                                    ' Overlapping spans count as duplicates. For
                                                    ' example, an existing hit at 5 of length 3 (5–7)
                                                    ' and a new hit at 6 of length 2 overlap, since 7 >
                                                    ' 5 and 8 > 6.
                                                    If tmpRow(5) + Len(tmpRow(2)) - 1 > drow.ItemArray(5) And (drow.ItemArray(5) + Len(drow.ItemArray(2)) > tmpRow(5) Or tmpRow(5) + Len(tmpRow(2)) < drow.ItemArray(5)) Then
                                                        checktxt = True
                                                        Exit For
                                                    End If

                                                    If drow.ItemArray(5) + Len(drow.ItemArray(2)) - 1 > tmpRow(5) And (tmpRow(5) + Len(tmpRow(2)) > drow.ItemArray(5) Or drow.ItemArray(5) + Len(drow.ItemArray(2)) < tmpRow(5)) Then
                                                        checktxt = True
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next

                                        If Not checktxt Then
                                            table3.Rows.Add(tmpRow)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If
                        End If
                    End If
                Next

            Next

            ' Column 7 is a running index from 0, and column 8 numbers consecutive rows sharing a
            ' key from 1. Keys A, A, B get 1, 2, 1.
            Dim oldOne As Integer = 0
            Dim newOne As Integer = 1
            For i = 0 To table3.Rows.Count - 1
                table3.Rows(i).Item(7) = oldOne
                oldOne += 1

                If i = table3.Rows.Count - 1 Then
                    table3.Rows(i).Item(8) = newOne
                    Exit For
                ElseIf table3.Rows(i)(1) = table3.Rows(i + 1)(1) Then
                    table3.Rows(i).Item(8) = newOne
                    newOne += 1
                Else
                    table3.Rows(i).Item(8) = newOne
                    newOne = 1
                End If


            Next


            ' ChkFoundRow receives a copy of table3 and the revised-location list, and its result
            ' replaces table3.
            If CType(WordCombo.ID, Double) = 1 Then
                Dim table3Copy As New DataTable
                table3Copy = table3.Copy
                table3 = ChkFoundRow(table3Copy, TmpList)
            End If

            ' Search controls are enabled only when at least one hit exists.
            newTable.Clear()
            If table3.Rows.Count = 0 Then
                Me.CboSearchMethod.Enabled = False
                Me.TxtSearchWord.Enabled = False
                Me.LawBtnSearch.Enabled = False

            Else
                Me.CboSearchMethod.Enabled = True
                Me.TxtSearchWord.Enabled = True
                Me.LawBtnSearch.Enabled = True

                '용어 치환에 필요한 데이터소스3을 완성시킨다
                For Each chk As DataRow In table3.Rows

                    LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")

                    ' The first table2 row with the term id is used. If no row matches, row(0)
                    ' throws and the outer Catch ends the build.
                    Dim row As DataRow() = table2.Select(String.Format("key = '{0}'", chk(0)))
                    ' Column 1 holds "/"-separated alternatives, and each produces one suggestion.
                    Dim strKeys() As String = row(0)(1).ToString.Split("/"c)

                    Dim rowColor As Color
                    ' Colours toggle for every table3 row, including rows that are later filtered
                    ' out, so neighbouring visible rows can share a colour.
                    If RowColorChk = False Then
                        rowColor = Color.DarkGray
                        RowColorChk = True
                    Else
                        rowColor = Color.White
                        RowColorChk = False
                    End If


                    Dim ConvertTxt As String = ""

                    Dim tmpForCharacterVerify As String = ""

                    For i = 0 To strKeys.Length - 1

                        ' ChangeTxt(0) is the template text, and ChangeTxt(1) is a number used
                        ' below as a count and an index offset.
                        Dim ChangeTxt() As String = ConvertRegex(strKeys(i).ToString)
                        Dim ListOfChangeWord() As String = CType(chk.Item("ChangeWordArr"), String())
                        Dim Count As Integer = ListOfChangeWord.Length
                        ConvertTxt = ChangeTxt(0)

                        Dim isExistBlank As Boolean = False
                        ' Despite its name, the flag is True only when no captured group equals
                        ' the empty string.
                        If System.Array.IndexOf(Of String)(ListOfChangeWord, "") = -1 Then
                            isExistBlank = True
                        End If

                        '임시코드
                        If ConvertTxt.Contains("[") And Not (ConvertTxt.Contains("<")) And _
                            Regex.Matches(ConvertTxt, "\[").Count = Count - CType(ChangeTxt(1), Double) Then
                            ' Brackets and parentheses are filled left to right with successive
                            ' captured groups. For example, with "[A](B)" and {"x","y"}, "[A]"
                            ' becomes "x", then "(B)" becomes "y", giving "xy".
                            If Regex.Matches(ConvertTxt, "\(|\[").Count = Count Then
                                Dim tmpTxt As String = ConvertTxt
                                For tt As Integer = 0 To (Count - 1)
                                    If tmpTxt.IndexOf("(") = -1 And tmpTxt.IndexOf("[") = -1 Then
                                        Exit For
                                    End If

                                    If tmpTxt.IndexOf("[") = -1 Then
                                        tmpTxt = tmpTxt.Substring(0, tmpTxt.IndexOf("(")) & ListOfChangeWord(tt) & tmpTxt.Substring(tmpTxt.IndexOf(")") + 1)
                                    ElseIf tmpTxt.IndexOf("(") = -1 Then
                                        tmpTxt = tmpTxt.Substring(0, tmpTxt.IndexOf("[")) & ListOfChangeWord(tt) & tmpTxt.Substring(tmpTxt.IndexOf("]") + 1)
                                    Else
                                        If tmpTxt.IndexOf("[") < tmpTxt.IndexOf("(") Then
                                            tmpTxt = tmpTxt.Substring(0, tmpTxt.IndexOf("[")) & ListOfChangeWord(tt) & tmpTxt.Substring(tmpTxt.IndexOf("]") + 1)
                                        Else
                                            tmpTxt = tmpTxt.Substring(0, tmpTxt.IndexOf("(")) & ListOfChangeWord(tt) & tmpTxt.Substring(tmpTxt.IndexOf(")") + 1)
                                        End If
                                    End If
                                Next
                                ConvertTxt = tmpTxt
                            Else
                                ' "($n)" placeholders are filled first. Each remaining "[...]"
                                ' span is then replaced, and every identical copy of that span
                                ' changes at once, using groups from index ChangeTxt(1) onward.
                                If ConvertTxt.Contains("$") Then
                                    For cv As Integer = 1 To Count
                                        ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv), ListOfChangeWord(cv - 1))
                                    Next
                                End If

                                Dim start As Integer = CType(ChangeTxt(1), Integer)
                                Dim Comparewords As Integer = CType(Count - ChangeTxt(1), Integer)
                                For pp As Integer = start To Comparewords
                                    If ConvertTxt.IndexOf("[") = -1 Then
                                        Exit For
                                    Else
                                        ConvertTxt = ConvertTxt.Replace(ConvertTxt.Substring(ConvertTxt.IndexOf("["), ConvertTxt.IndexOf("]") - ConvertTxt.IndexOf("[") + 1), ListOfChangeWord(pp))
                                    End If
                                Next
                            End If
                        Else
                            If ConvertTxt.Contains("[") And Not (ConvertTxt.Contains("<")) Then
                                ' CreateFinalWord receives the template twice, along with the key,
                                ' the matched text, the count and the groups.
                                CreateFinalWord(chk(1).ToString, ConvertTxt, chk(2), ConvertTxt, Count, ListOfChangeWord)

                                Dim regChk As MatchCollection = Regex.Matches(ConvertTxt, "\(\$(\d+)\)")
                                ' Count is read again from the group array after CreateFinalWord
                                ' has run.
                                Count = ListOfChangeWord.Length

                                '$값 없이 [] 대괄호로 되어있음
                                If regChk.Count < Count Then
                                    ' Both branches replace "($1)" to "($Count)" with groups 0 to
                                    ' Count-1, but the first does so only if a "$" is present.
                                    If isExistBlank Then
                                        If ConvertTxt.Contains("$") Then
                                            For cv As Integer = 1 To Count
                                                ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv), ListOfChangeWord(cv - 1))
                                            Next
                                        End If
                                    Else
                                        For cv As Integer = 0 To Count - 1
                                            If cv = 0 Then
                                                ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv + 1), ListOfChangeWord(cv))
                                            Else
                                                ConvertTxt = ConvertTxt.Replace("($" & (cv + 1) & ")", ListOfChangeWord(cv))
                                            End If

                                        Next
                                    End If
                                ElseIf regChk.Count = Count Then
                                    For cv As Integer = 1 To Count
                                        ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv), ListOfChangeWord(cv - 1))
                                    Next
                                Else
                                    ' When there are more placeholders than groups, only numbers
                                    ' from 1 to Count are filled, and higher numbers remain for
                                    ' the filter below.
                                    For cv As Integer = 1 To Count
                                        For tt As Integer = 0 To regChk.Count - 1
                                            If CType(regChk(tt).Result("$1"), Double) = cv Then
                                                ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv), ListOfChangeWord(cv - 1))
                                            End If
                                        Next
                                    Next
                                End If
                            Else
                                If strKeys(i).ToString.IndexOf("<") > -1 Then
                                    CreateFinalWord(chk(1).ToString, ConvertTxt, chk(2), ConvertTxt, Count, ListOfChangeWord)
                                    For z As Integer = 0 To ListOfChangeWord.Length - 1
                                        ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", z + 1), ListOfChangeWord(z))
                                    Next
                                    '용어(표현)치환 팝업에서 관공서가 O로 체크되어 있어서, '' 으로 불러와 지는 경우 해당함. 때문에 2019년 규정은 월에 대해 '월이내'로 변경해도 되는 경우이지만. 다른 명사에 대해서는 '일정기간 이내'이 되어야 함.
                                    ChoiceTwoWord(ConvertTxt)
                                Else
                                    ' When the template has fewer "$" pieces than groups, the
                                    ' placeholder numbered ChangeTxt(1) takes the group at that
                                    ' same zero-based index first.
                                    If ChangeTxt(0).Split("$"c).Length < Count Then
                                        ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", ChangeTxt(1)), ListOfChangeWord(CType(ChangeTxt(1), Integer)))
                                    End If
                                    ' For matches starting with "2019", placeholder n takes group
                                    ' n instead of n-1. With groups {"2019","3"}, "($1)" gets "3".
                                    Dim definedAutoIdx As Integer = If(chk(2).ToString.StartsWith("2019"), 1, 0)
                                    For cv As Integer = 1 To Count - definedAutoIdx
                                        ConvertTxt = ConvertTxt.Replace(String.Format("(${0})", cv), ListOfChangeWord(cv - 1 + definedAutoIdx))
                                    Next
                                    If ConvertTxt.Contains("[") = True Then
                                        CreateFinalWord(chk(1).ToString, ConvertTxt, chk(2), ConvertTxt, Count, ListOfChangeWord)
                                    End If
                                End If
                            End If
                        End If

                        ' Suggestions are joined as "a / b / ", and the trailing separator is
                        ' removed after the loop.
                        tmpForCharacterVerify &= String.Format("{0} / ", ConvertTxt.Trim)
                    Next

                    Dim tRow As DataRow = newTable.NewRow
                    tRow(0) = chk(0).ToString '단락번호
                    ' Column 1 shows the match without one leading space, while column 2 keeps it
                    ' unchanged.
                    If chk(2).ToString.Substring(0, 1) = " " Then '원문결과
                        tRow(1) = chk(2).ToString.Substring(1)
                    Else
                        tRow(1) = chk(2).ToString
                    End If
                    tRow(2) = chk(2).ToString '변환결과

                    tRow(3) = chk(3).ToString '리스트번호
                    tRow(4) = chk(4).ToString '단락번호
                    tRow(5) = chk(5).ToString '위치
                    tRow(6) = chk(6).ToString '결과
                    tRow(15) = chk(15).ToString '결과

                    ' The "&" position is held as a String and converted implicitly by Substring.
                    Dim POS As String = chk(12).ToString.IndexOf("&")

                    tRow(10) = String.Format("  {0}", chk(12).ToString.Substring(0, POS))
                    ' "a / b / " loses its last two characters and is trimmed to "a / b".
                    tmpForCharacterVerify = tmpForCharacterVerify.Remove(tmpForCharacterVerify.Length - 2, 2).Trim()
                    tRow(11) = tmpForCharacterVerify.Trim '표현결과

                    ' FindMatch reads column 15 as the snippet, so these calls must stay before
                    ' column 15 is overwritten below.
                    If chk.ItemArray(1).IndexOf("<") > -1 And tRow(11).ToString.IndexOf("(") > -1 And tRow(11).ToString.IndexOf("($") = -1 Then
                        '다음 단계에서 쓰임, 빈그룹을 뽑아냄
                        tRow(11) = CheckPostWords(CType(tRow(11), String), CType(chk.ItemArray(1), String))
                        tRow(11) = FindMatch(CType(tRow(15), String), CType(chk.ItemArray(10), String), CType(tRow(11), String))
                    ElseIf tRow(11).ToString.IndexOf("($") > -1 Then
                    ElseIf tRow(11).ToString.IndexOf("|") > -1 Then
                        tRow(11) = FindMatch(CType(tRow(15), String), CType(chk.ItemArray(10), String), tmpForCharacterVerify.Trim)
                    End If

                    ' The first backslash and the character after it are removed from the
                    ' suggestion, along with every identical two-character pair. A backslash at
                    ' position 0 is left as it is.
                    If tRow(11).ToString.IndexOf("\") > 0 Then
                        tRow(11) = tRow(11).ToString.Replace(tRow(11).ToString.Substring(tRow(11).ToString.IndexOf("\"), 2), "")
                    End If

                    tRow(14) = rowColor
                    ' The snippet is replaced by the status text shown in the grid.
                    tRow(15) = "미확인"
                    tRow(16) = row(0)(2).ToString

                    tRow(17) = row(0)(1)

                    tRow(19) = chk.ItemArray(1)
                    ' With exactly two alternatives, the row is dropped if both appear after the
                    ' start of the paragraph and one contains the other.
                    If tRow(11).ToString.Split("/"c).Length = 2 Then
                        If (tRow(6).ToString.IndexOf(tRow(11).ToString.Split("/"c)(0)) > 0 And tRow(6).ToString.IndexOf(tRow(11).ToString.Split("/"c)(1)) > 0) And _
                            (tRow(11).ToString.Split("/"c)(1).IndexOf(tRow(11).ToString.Split("/"c)(0).Trim) >= 0 Or tRow(11).ToString.Split("/"c)(0).IndexOf(tRow(11).ToString.Split("/"c)(1).Trim) >= 0) Then
                            Continue For
                        End If
                    End If

                    ' Rows are added only if they have no unfilled "($" or "[", their key string
                    ' is not one of the listed patterns, and the suggestion differs from the
                    ' original text.
                    If tRow(11).ToString.IndexOf("($") >= 0 Or tRow(11).ToString.IndexOf("[") >= 0 Or tRow(11).ToString.IndexOf("($") >= 0 Then
                    ElseIf tRow(17).ToString = "~^내지^~" Or tRow(17).ToString = "^제#~ " Or tRow(17).ToString = "제#조([목적|정의|벌칙])" _
                        Or tRow(17).ToString = "^第#~ " Or _
                        tRow(17).ToString = "^별지 제#호의#서식 " Or _
                        tRow(17).ToString = "^별지 제{#|#^|^#|^#^}호의#서식 제# " Or _
                        tRow(17).ToString = "제#[편|장|절|관|조]" Or _
                        tRow(17).ToString = "#[년|월|일|명|명|시간|개|마리|절반|과반수|원]^이상^#[년|월|일|명|명|시간|개|마리|절반|과반수|원]^이하" Or _
                        tRow(17).ToString = "^별지 제{#|#^|^#|^#^}호서식 제# " Or _
                        tRow(17).ToString = "^별지 서식 제{#|#^|^#|^#^}호 " Or _
                        tRow(17).ToString = "^별표^# " Or _
                        tRow(17).ToString = "^별표^#의# " Or _
                        tRow(17).ToString = "~:^~" Then
                    ElseIf tRow(1).ToString <> tRow(11).ToString Then
                        newTable.Rows.Add(tRow)
                    End If
                Next

                'Grid Control에 Bind한다.
                newTable = CreateTable(newTable)
                ' The same table feeds both the grid and the tree.
                Me.GridControl3.DataSource = newTable
                Me.TreeList1.DataSource = newTable
                InsertSelectRow()
            End If

            ' The loading window opened for the term scan is closed on both the success and the
            ' failure path.
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
            UtilLog.DateLog("<정비필요용어 순화 END>" & table3.Rows.Count.ToString)

        Catch ex As Exception
            ' The message box shows the last loop index with the error text, and the same text is
            ' logged.
            MsgBox(i.ToString & "/" & ex.Message)
            UtilLog.DateLog("<정비필요용어 순화 오류>" & i.ToString & "/" & ex.Message)
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
    End Sub
#End Region

End Class
