' Scans the numbered parts of the revised body text for the terms in a term table and fills the
' review grid with each hit and its suggested replacement. When the target combo's ID is "1", a
' revision analysis first collects the location description of each individual revision, and the
' hits are later passed with that list to ChkFoundRow. Each term row's regex runs over each
' numbered part, and matches that pass the method filters and the overlap check become rows of
' table3. Those rows are numbered and then expanded, using the replacement alternatives in table2,
' into rows of the newTable field bound to GridControl3. The fields Paraidx, nextCnt, RowColorChk
' and HwpData are reset or overwritten on every run, and because table3 is ByRef the caller may
' get back a different table than it passed.
Imports System.Text.RegularExpressions
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports LawEditor.Biz
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Analyzer.Data.Writing
Imports LawEditor.Util.Com

Imports LawEditor.Biz.[Structure]

Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Expects term rows with key, term text, regex pattern and capture-group count in columns 0 to
    ''' 3, and table2 rows with a "key" column, the slash-separated replacement alternatives in
    ''' column 1 and a further value in column 2.
    ''' </summary>
    Private Sub DataSet3(ByRef table As DataTable, ByRef table2 As DataTable, ByRef table3 As DataTable, ByRef SubListTable As DataTable)
        ' i is shared by the term loop, the numbering loop and the alternatives loop, so the
        ' number the outer Catch reports is whatever the loop that last ran left in it.
        Dim i As Integer
        Dim ChangeWord As String = ""
        Try


            Dim AppTarget As FrameWork.Com.ComboBoxData
            AppTarget = CboAppTarget.SelectedItem
            Dim list As New List(Of String)

            ' Only target "1" runs the revision analysis; the list it fills is used again at the
            ' ChkFoundRow step after numbering.
            If AppTarget.ID = "1" Then
                LoadingHelper.NowLoading("알법검토", "개정본문에서 검토해야할 용어를 추출하고 있습니다.", False, False)
                LoadingHelper.ProgressBarPerformStep("")
                ' The analyzer works over the workspace's main law data in the revision-main view;
                ' after AnalyzerExec its revision groups hold the individual revisions read below.
                Dim analyzer As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.EasyLaw, CType(Me.ParentForm, frmMain).workspaceDataList, CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList, LawViewType.RevMain, LawWorkDetType.Current)
                LoadingHelper.ProgressBarPerformStep(40, "")
                analyzer.AnalyzerExec()
                ' One progress step per revision group, taken at the top of each group's
                ' iteration.
                LoadingHelper.ProgressBarInitSecond(0, analyzer.AzData.revCoreData.m_revl_grp_list.Count, 1)
                ' With no revision group, the method returns here and the grid is left as it was.
                If analyzer.AzData.revCoreData.m_revl_grp_list.Count > 0 Then
                    For Each revGroup As RevCommandGroup In analyzer.AzData.revCoreData.m_revl_grp_list
                        LoadingHelper.ProgressBarPerformStep("")
                        If revGroup.m_revl_indi_list.Count = 0 Then
                        Else
                            For i = 0 To revGroup.m_revl_indi_list.Count - 1
                                ' Each individual revision adds the full index description of its
                                ' first law entry, so list holds one description per revision, in
                                ' group order, with duplicates kept.
                                Dim indexDesc As String = IndexParser.getFullIndexDesc(revGroup.m_revl_indi_list(i).m_revv_law_list(0), False)
                                list.Add(indexDesc)
                            Next
                        End If
                    Next
                Else
                    LoadingHelper.LoadingClose()
                    Exit Sub
                End If
                LoadingHelper.LoadingClose()
            End If

            ' lastIdx carries the offset of the previous hit, so repeated matches in one part are
            ' located one after another instead of all at the first occurrence.
            Dim lastIdx As Integer = 0
            ' These fields outlive a run, so they are reset here; RowColorChk starting False makes
            ' the first grid row dark gray.
            Paraidx = 0
            nextCnt = 0
            RowColorChk = False

            ' 1. 법률명은 빼고 조사만 추출 시작.
            UtilLog.DateLog("<정비필요용어 순화 START>")
            LoadingHelper.NowLoading("용어/표현 검토", "개정본문에서 바꿀 말을 추출하고 있습니다.", False, False)
            ' The current document data is stored in the HwpData field and parsed into a fresh
            ' RevCoreData next, so hits reflect the text as it is at the time of the run.
            Me.HwpData = HwpCtrl.UtilHwp.GetData(False)

            Dim coreData As New RevCoreData()

            coreData.getDocumentParser(LawWorkDetType.RevCurrent, LawViewType.RevMain, True).toObject(Me.HwpData, False, False)
            ' Sized as twice the number of term rows, while the term loop steps once per term and
            ' the output loop once per hit, so the bar's fill is only approximate.
            LoadingHelper.ProgressBarInitSecond(0, (table.Rows.Count * 2) - 1, 1)


            ' The comparison method sets the minimum trimmed match length: none for AND, 3 for
            ' BoundaryAND, 4 for Phrase.
            Dim AppMethod As FrameWork.Com.ComboBoxData = CboAppMethod.SelectedItem

            ' Terms form the outer loop and parts the inner one, so table3 receives hits grouped
            ' by term in table order, which the numbering after the loops depends on.
            For i = 0 To table.Rows.Count - 1

                LoadingHelper.ProgressBarPerformStep("")
                For Each partPrint As LawPart In coreData.m_body_ctxt_data.ModifiedPart.PartLawList

                    ' Only parts with a nonzero m_item_mno and non-null text are searched.
                    If (DirectCast(partPrint, LawPartDtl)).m_item_mno <> 0 Then

                        If Not (DirectCast(partPrint, LawPartDtl)).m_ctxt_cont Is Nothing Then


                            Dim matches As MatchCollection = Nothing

                            Dim addStr As Boolean = False
                            Dim addString As String = ""
                            ' Column 1 is the term as written, with any [*...*] or <...> markers;
                            ' column 2 is the regex actually matched, and column 3 says how many
                            ' capture groups to read back.
                            Dim m_one_word As String = table.Rows(i)(1)
                            Dim m_two_word As String = table.Rows(i)(2)
                            Dim m_three_word() As String
                            Dim cntIdx As Integer

                            matches = Regex.Matches((DirectCast(partPrint, LawPartDtl)).m_ctxt_cont, m_two_word)

                            If matches.Count <> 0 Then
                                ' FirstmListIndex moves forward through the part text as
                                ' successive matches of this term are cut into context snippets
                                ' below.
                                Dim FirstmListIndex As Integer = 0
                                lastIdx = 0
                                ' ChangeWord is cleared for each part that has matches, so the
                                ' first match in a part is always located from offset 0.
                                ChangeWord = ""

                                For j As Integer = 0 To matches.Count - 1

                                    ' A match that is too short jumps to nextt, which skips only
                                    ' that match.
                                    Select Case AppMethod.ID
                                        Case FrameWork.Com.CompareWordMethodType.AND
                                        Case FrameWork.Com.CompareWordMethodType.BoundaryAND

                                            If matches(j).Value.Trim.Length < 3 Then
                                                GoTo nextt
                                            End If
                                        Case FrameWork.Com.CompareWordMethodType.Phrase

                                            If matches(j).Value.Trim.Length < 4 Then
                                                GoTo nextt
                                            End If

                                    End Select
                                    If table.Rows(i)(1).ToString.Trim().StartsWith("^") Then
                                        If Not Regex.IsMatch(DirectCast(partPrint, LawPartDtl).m_ctxt_cont, "^(" & table.Rows(i)(2) & ")") Then
                                        End If
                                    End If


                                    ' This test depends only on the part text, so in a part that
                                    ' begins with whitespace, ① and a Hangul letter, every match
                                    ' is skipped.
                                    If Regex.IsMatch(DirectCast(partPrint, LawPartDtl).m_ctxt_cont, "^(\s+)(①+\s?[ㄱ-힗])") Then GoTo nextt
                                    '조문 찾아가는 길 때문에 적용한 필터
                                    If table.Rows(i)(2).ToString.Contains("[") Then
                                        ' For bracketed patterns, parts that mention a heading
                                        ' such as 제3장 (제, digits, then 편, 장, 절 or 관) are skipped.
                                        If Regex.IsMatch(DirectCast(partPrint, LawPartDtl).m_ctxt_cont, "제(\d+)[편|장|절|관]") Then GoTo nextt

                                    End If

                                    '조를 찾는데 조사가 괄호로 된 (의)( 의 ) (의) 같은거는 제외
                                    If (DirectCast(partPrint, LawPartDtl).m_ctxt_cont).Contains("(") And table.Rows(i)(2).ToString.Contains("[") Then GoTo nextt


                                    ' When column 3 is zero, no captures are kept, and the
                                    ' untrimmed match value later becomes a one-element capture
                                    ' array.
                                    cntIdx = table.Rows(i)(3)

                                    If cntIdx = 0 Then
                                        m_three_word = Nothing
                                    Else
                                        ReDim m_three_word(cntIdx - 1)

                                        ' Result("$n") returns group n's text; a group number the
                                        ' pattern lacks comes back as the literal "$n", which the
                                        ' "$" test rejects, so that slot stays Nothing. A
                                        ' parenthesized capture is normalized, so "( 의 )" becomes
                                        ' "(의)".
                                        For cnt As Integer = 1 To cntIdx

                                            If matches.Item(j).Result(String.Format("${0}", cnt)).Contains("(") And matches.Item(j).Result(String.Format("${0}", cnt)).Contains(")") Then

                                                Dim MBuf As String = matches.Item(j).Result(String.Format("${0}", cnt))
                                                MBuf = MBuf.Replace("(", "").Replace(")", "").Trim
                                                m_three_word(cnt - 1) = String.Concat("(", MBuf, ")")
                                            Else
                                                If Not matches.Item(j).Result(String.Format("${0}", cnt)).Contains("$") Then
                                                    m_three_word(cnt - 1) = matches.Item(j).Result(String.Format("${0}", cnt))
                                                End If
                                            End If


                                        Next
                                    End If

                                    ' A hit row holds key, term text, trimmed match, list and
                                    ' paragraph positions, offset, part text, captures (9),
                                    ' pattern (10), sort index, location key (12), a False flag,
                                    ' the ComboBasicValue result and the context snippet (15);
                                    ' columns 7 and 8 are filled by the numbering loop.
                                    Dim row As DataRow = table3.NewRow
                                    row(0) = table.Rows(i)(0)
                                    row(1) = table.Rows(i)(1)
                                    row(2) = matches.Item(j).Value.Trim
                                    row(3) = (DirectCast(partPrint, LawPartDtl)).m_pos_list
                                    row(4) = (DirectCast(partPrint, LawPartDtl)).m_pos_para

                                    ' When this hit is in the same part as the previous one, the
                                    ' search resumes after it. In "갑의 을의 병" with two matches of
                                    ' "의", the first is found at 1, lastIdx becomes 1, and the
                                    ' second search starts at 2 and finds 4.
                                    If ChangeWord = IndexParser.getFullIndexDesc(DirectCast(partPrint, LawPartDtl), False) Then
                                        row(5) = LawEditor.FrameWork.Com.UtilString.toInt((DirectCast(partPrint, LawPartDtl)).m_ctxt_cont.IndexOf(matches.Item(j).Value, lastIdx + matches.Item(j).Value.Length).ToString)

                                    Else
                                        row(5) = LawEditor.FrameWork.Com.UtilString.toInt((DirectCast(partPrint, LawPartDtl)).m_ctxt_cont.IndexOf(matches.Item(j).Value))
                                    End If
                                    lastIdx = LawEditor.FrameWork.Com.UtilString.toInt((row(5)))

                                    row(6) = (DirectCast(partPrint, LawPartDtl)).m_ctxt_cont
                                    If m_three_word Is Nothing Then
                                        Dim m_three_wordw(0) As String
                                        m_three_wordw(0) = matches.Item(j).Value
                                        row(9) = m_three_wordw
                                    Else
                                        row(9) = m_three_word
                                    End If

                                    row(10) = table.Rows(i)(2)

                                    row(11) = partPrint.m_sort_indx

                                    ' Column 12 has the form location&offset; the text before "&"
                                    ' identifies the part, is used by the overlap check and is
                                    ' shown in the grid's location column. Its offset is the first
                                    ' occurrence of the trimmed match, not the one in column 5.
                                    row(12) = IndexParser.getFullIndexDesc(DirectCast(partPrint, LawPartDtl), False) & "&" & (DirectCast(partPrint, LawPartDtl)).m_ctxt_cont.IndexOf(row(2))


                                    ChangeWord = IndexParser.getFullIndexDesc(DirectCast(partPrint, LawPartDtl), False)
                                    row(13) = False
                                    row(14) = uSubCheckWords.ComboBasicValue(row(0), row(1), table2)
                                    row(15) = DirectCast(partPrint, LawPartDtl).m_ctxt_cont


                                    ' When a part has several matches, each hit gets its own slice
                                    ' of the text. For "갑의 을의 병" with match "의" and no [* marker,
                                    ' the first hit gets "갑의 을", which stops before the next "의",
                                    ' and the second gets " 을의 병", which runs from the end of the
                                    ' first match to the end.
                                    If matches.Count > 1 Then
                                        row(15) = row(15).ToString.Substring(FirstmListIndex, row(15).ToString.IndexOf(row(2), FirstmListIndex) + row(2).ToString.Length - FirstmListIndex)
                                        FirstmListIndex = DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(row(2), FirstmListIndex) + row(2).ToString.Length
                                        Dim WordFront As String
                                        ' WordFront is the fixed text that begins the next hit.
                                        ' With one [* marker it is the part of the term before the
                                        ' marker; with more, it is the text between the first *]
                                        ' and the next [*.
                                        If row(1).ToString.IndexOf("[*") >= 0 Then
                                            If Regex.Matches(row(1), "\[\*").Count > 1 Then
                                                WordFront = row(1).ToString.Substring(row(1).ToString.IndexOf("*]") + 2)
                                                WordFront = WordFront.Substring(0, WordFront.IndexOf("[*"))
                                            Else
                                                WordFront = row(1).ToString.Substring(0, row(1).ToString.IndexOf("[*"))
                                            End If

                                        Else
                                            WordFront = row(2)
                                        End If
                                        '중복매칭 제거위해 했던것
                                        If DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(WordFront, FirstmListIndex) < 0 Then
                                            row(15) = DirectCast(partPrint, LawPartDtl).m_ctxt_cont.Substring(DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(row(15)))
                                        Else
                                            row(15) = DirectCast(partPrint, LawPartDtl).m_ctxt_cont.Substring(DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(row(15)), DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(WordFront, FirstmListIndex) - DirectCast(partPrint, LawPartDtl).m_ctxt_cont.IndexOf(row(15)))
                                        End If

                                    End If
                                    ' Any exception during the comparison is swallowed and leaves
                                    ' this hit out.
                                    Try
                                        Dim AddrowSwitch As Boolean = False
                                        ' A hit is dropped when an earlier hit in the same part
                                        ' (same location text and list and paragraph positions)
                                        ' has text containing this one or contained in it, or when
                                        ' their character ranges overlap; since terms run in table
                                        ' order, earlier term rows win.
                                        For Each rowtmp In table3.Rows
                                            If rowtmp.ItemArray(12).ToString.Substring(0, rowtmp.ItemArray(12).ToString.IndexOf("&")) = row(12).ToString.Substring(0, row(12).ToString.IndexOf("&")) And rowtmp.ItemArray(3) = row(3) And rowtmp.ItemArray(4) = row(4) Then

                                                If rowtmp.ItemArray(2).ToString.IndexOf(row(2)) > -1 Or row(2).ToString.IndexOf(rowtmp.ItemArray(2)) > -1 Then
                                                    AddrowSwitch = True
                                                    Exit For
                                                End If
                                                If row(5) + Len(row(2)) - 1 > rowtmp.ItemArray(5) And (rowtmp.ItemArray(5) + Len(rowtmp.ItemArray(2)) > row(5) Or row(5) + Len(row(2)) < rowtmp.ItemArray(5)) Then
                                                    AddrowSwitch = True
                                                    Exit For
                                                End If

                                                If rowtmp.ItemArray(5) + Len(rowtmp.ItemArray(2)) - 1 > row(5) And (row(5) + Len(row(2)) > rowtmp.ItemArray(5) Or rowtmp.ItemArray(5) + Len(rowtmp.ItemArray(2)) < row(5)) Then
                                                    AddrowSwitch = True
                                                    Exit For
                                                End If

                                            End If
                                        Next
                                        If AddrowSwitch = False Then
                                            table3.Rows.Add(row)
                                        End If

                                    Catch ex As Exception

                                    End Try

nextt:
                                Next

                            End If
                        End If
                    End If

                Next

            Next

            ' Column 7 is a running number from 0 over all hits. Column 8 counts from 1 within
            ' each run of consecutive hits with the same term text, so terms A, A, B get 1, 2, 1.
            Dim shnum As Integer = 0
            Dim shIdx As Integer = 1
            For i = 0 To table3.Rows.Count - 1
                table3.Rows(i)(7) = shnum
                shnum = shnum + 1
                If i = table3.Rows.Count - 1 Then
                    table3.Rows(i)(8) = shIdx
                    Exit For
                End If

                If (table3.Rows(i)(1) = table3.Rows(i + 1)(1)) Then
                    table3.Rows(i)(8) = shIdx
                    shIdx = shIdx + 1
                Else
                    table3.Rows(i)(8) = shIdx
                    shIdx = 1
                End If
            Next

            ' Because table3 is ByRef, the caller's variable is replaced by the table that
            ' ChkFoundRow returns for a copy of the hits and the revision list; the final log line
            ' counts that table.
            If AppTarget.ID = 1 Then

                Dim dt As New DataTable
                dt = table3.Copy
                table3 = ChkFoundRow(dt, list)

            End If
            ' The search controls are enabled only when at least one hit exists.
            newTable.Clear()
            If table3.Rows.Count = 0 Then
                CboSearchMethod.Enabled = False

                TxtSearchWord.Enabled = False
                LawBtnSearch.Enabled = False
            Else
                CboSearchMethod.Enabled = True
                TxtSearchWord.Enabled = True
                LawBtnSearch.Enabled = True
                For Each row As DataRow In table3.Rows
                    LoadingHelper.ProgressBarPerformStep("")

                    ' The term key links the hit to its table2 row. If no row matches, subRow(0)
                    ' throws and the outer Catch ends the run.
                    Dim subRow As DataRow() = table2.Select(String.Format("key = '{0}'", row(0)))
                    Dim SplitText As String() = subRow(0)(1).ToString.Split("/")
                    Dim FinText As String = ""

                    Dim ChangeColor As Color
                    ' Colors alternate once per hit in table3, including hits that are later
                    ' skipped or not added, so two rows shown next to each other can share a
                    ' color.
                    If RowColorChk = False Then
                        ChangeColor = Color.DarkGray

                        RowColorChk = True

                    Else
                        ChangeColor = Color.White
                        RowColorChk = False

                    End If

                    Dim ChangeWordFin As String = ""
                    For i = 0 To SplitText.Length - 1
                        Dim ChIndexWordtmp As String
                        ChIndexWordtmp = SplitText(i).ToString
                        ' ConvertRegex turns one alternative into replacement text in element 0;
                        ' element 1 is used only by the last branch below.
                        Dim ChangeFTW As String() = ConvertRegex(ChIndexWordtmp, False)
                        Dim dtArry As String() = row("ChangeWordArr")

                        Dim ChaindexCnt As Integer = dtArry.Length

                        ChangeWordFin = ChangeFTW(0)

                        Dim ChaindexSwitch As Boolean = False

                        ' ChaindexSwitch is True only when no capture came back as an empty
                        ' string.
                        If Array.IndexOf(dtArry, "") = -1 Then ChaindexSwitch = True

                        '순화단어에 [*...*] ==> (매핑변수...) 변환
                        If ChangeWordFin.Contains("[") And Not ChangeWordFin.Contains("<") Then

                            ' Bracket markers in the replacement are expanded by CreateFinalWord
                            ' against the term text and the match; the ($n) tokens left over are
                            ' then counted and filled from the captures.
                            CreateFinalWord(row(1).ToString, ChangeWordFin, row(2), ChangeWordFin, ChaindexCnt, dtArry)
                            Dim resultCollection As MatchCollection = Nothing

                            resultCollection = Regex.Matches(ChangeWordFin, "\(\$(\d+)\)")
                            ' Read again after CreateFinalWord, which receives the capture array.
                            ChaindexCnt = dtArry.Length


                            ' With fewer tokens than captures, each ($k) is replaced by capture k;
                            ' a Nothing capture makes String.Replace delete its token.
                            If resultCollection.Count < ChaindexCnt Then
                                If ChaindexSwitch = True Then
                                    If ChangeWordFin.Contains("$") Then
                                        For i_ As Integer = 1 To ChaindexCnt
                                            ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", i_), dtArry(i_ - 1))
                                        Next
                                    End If

                                Else
                                    For i_tmp As Integer = 0 To ChaindexCnt - 1
                                        If i_tmp = 0 Then
                                            ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", i_tmp + 1), dtArry(i_tmp))
                                        Else
                                            ChangeWordFin = ChangeWordFin.Replace("(" & "$" & (i_tmp + 1) & ")", dtArry(i_tmp))
                                        End If

                                    Next

                                End If

                            Else

                                ' When the counts match, tokens are filled by number. With
                                ' "($2) ($1)" and captures {"가","나"}, "($2)" becomes
                                ' "나" and "($1)" becomes "가".
                                If resultCollection.Count = ChaindexCnt Then
                                    For j As Integer = 1 To ChaindexCnt
                                        ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", j), dtArry(j - 1))
                                    Next


                                Else
                                    ' With more tokens than captures, only tokens numbered up to
                                    ' the capture count are filled; higher-numbered ones stay as
                                    ' "($n)", and the final check keeps that row out of the grid.
                                    For cnt As Integer = 1 To ChaindexCnt

                                        For resultIdx As Integer = 0 To resultCollection.Count - 1
                                            If resultCollection.Item(resultIdx).Result("$1") = cnt Then
                                                If dtArry.Length < cnt Then Continue For
                                                ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", cnt), dtArry(cnt - 1))
                                            End If
                                        Next

                                    Next
                                End If

                            End If
                            '순화단어에 <*|*> ==> <콤마단어> ==> . ==> 치환된 부분 찾아서( (매핑변수...)..은 일단 걍 온점 매핑시키고 , ==> 표에 넣을때에 보여주는 word(1)의 내용엔 )조문과 매칭시킴
                        ElseIf ChangeWordFin.Contains("<") And Not (ChangeWordFin.Contains("|<") Or ChangeWordFin.Contains("<|")) Then
                            ' Angle-bracket alternatives with no "|" beside a bracket are
                            ' expanded, all tokens are filled in order, and the result goes to
                            ' ChoiceTwoWord.
                            CreateFinalWord(row(1).ToString, ChangeWordFin, row(2), ChangeWordFin, ChaindexCnt, dtArry)

                            For dtArrycnt As Integer = 0 To dtArry.Length - 1
                                ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", dtArrycnt + 1), dtArry(dtArrycnt))
                            Next

                            ChoiceTwoWord(ChangeWordFin)

                        Else

                            ' Split("$").Length is one more than the number of "$" signs. When it
                            ' is below the capture count, the token named by ConvertRegex's second
                            ' element is filled first, then all numbered tokens in order, and any
                            ' bracket still left is expanded afterwards.
                            If ChangeFTW(0).Split("$").Length < ChaindexCnt Then
                                ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", ChangeFTW(1)), dtArry(ChangeFTW(1)))
                            End If

                            For i_2 As Integer = 1 To ChaindexCnt
                                ChangeWordFin = ChangeWordFin.Replace(String.Format("(${0})", i_2), dtArry(i_2 - 1))
                            Next
                            If ChangeWordFin.Contains("[") Then
                                CreateFinalWord(row(1).ToString, ChangeWordFin, row(2), ChangeWordFin, ChaindexCnt, dtArry)
                            End If
                        End If
                        ' A single alternative is used as is; several are joined with " / ", which
                        ' leaves a trailing separator that is removed below.
                        If SplitText.Length = 1 Then

                            FinText = FinText & String.Format("{0}", ChangeWordFin.Trim)

                        Else
                            If i = 0 Then
                                FinText = FinText & String.Format("{0} / ", ChangeWordFin.Trim)
                            Else
                                FinText = FinText & String.Format("{0} / ", ChangeWordFin.Trim)
                            End If
                        End If


                    Next


                    ' Columns 1 and 2 both start as the matched text. Column 6 starts as the full
                    ' part text and switches to the snippet only after the containment test below
                    ' has used the full text.
                    Dim sRow As DataRow = newTable.NewRow

                    sRow(0) = row(0).ToString
                    sRow(1) = row(2).ToString
                    sRow(2) = row(2).ToString
                    sRow(3) = row(3).ToString
                    sRow(4) = row(4).ToString
                    sRow(5) = row(5).ToString
                    sRow(6) = row(6).ToString
                    sRow(15) = row(15).ToString

                    ' Column 10 shows the location part of the column-12 key, indented by two
                    ' spaces.
                    Dim tmpstrIdx As String = row(12).ToString.IndexOf("&")
                    sRow(10) = String.Format("  {0}", (row(12).ToString.Substring(0, tmpstrIdx)))
                    ' Removes the trailing separator: "가 / 나 / " ends in "/" once trimmed, so its
                    ' last two characters "/ " are removed and the rest is trimmed, giving "가 /
                    ' 나".
                    If FinText.Trim.EndsWith("/") Then FinText = FinText.Remove(FinText.Length - 2, 2).Trim
                    sRow(11) = FinText.Trim

                    ' For angle-bracket terms whose replacement has parentheses but no unfilled
                    ' token, the text goes through CheckPostWords and then FindMatch with the
                    ' snippet, which is still in sRow(15) here; this must run before column 15 is
                    ' overwritten with the status text.
                    If row.ItemArray(1).IndexOf("<") > -1 And (sRow(11).ToString.IndexOf("(") > -1) And (sRow(11).ToString.IndexOf("($") = -1) Then
                        sRow(11) = CheckPostWords(sRow(11), row.ItemArray(1))
                        sRow(11) = FindMatch(sRow(15), row.ItemArray(10), sRow(11))
                    Else
                        If sRow(11).ToString.IndexOf("($") > -1 Then
                        Else
                            ' Replacements that contain "|" choices are passed to FindMatch with
                            ' the snippet and the pattern.
                            If sRow(11).ToString.IndexOf("|") > -1 Then
                                sRow(11) = FindMatch(sRow(15), row.ItemArray(10), FinText.Trim)
                            End If
                        End If
                    End If


                    ' Hangul and Hanja letters are OtherLetter. When the match ends in anything
                    ' else, its last character is removed from columns 1 and 2, so "법률)" becomes
                    ' "법률".
                    If Char.GetUnicodeCategory(sRow(1).ToString.Trim().Chars(sRow(1).ToString.Trim.Length - 1)) = Globalization.UnicodeCategory.OtherLetter Then
                    Else
                        sRow(1) = (sRow(1).ToString.Substring(0, sRow(1).ToString.Length - 1))
                        sRow(2) = sRow(1)
                    End If

                    ' Removes the two characters that start at the first backslash, along with
                    ' every other occurrence of that same pair; a backslash at position 0 is left
                    ' in place.
                    If sRow(11).ToString.IndexOf("\") > 0 Then
                        sRow(11) = sRow(11).ToString.Replace(sRow(11).ToString.Substring(sRow(11).ToString.IndexOf("\"), 2), "") '"제2\조제1 \\항"
                    End If

                    sRow(14) = ChangeColor
                    ' From here on, column 15 holds the review status, so the snippet is no longer
                    ' in sRow.
                    sRow(15) = "미확인"
                    ' Columns 16 and 17 keep the table2 row's column-2 value and its raw
                    ' alternatives string; column 19 keeps the term text.
                    sRow(16) = subRow(0)(2).ToString
                    sRow(17) = subRow(0)(1)

                    sRow(19) = row.ItemArray(1)

                    ' With exactly two alternatives, the hit is not shown when one alternative
                    ' contains the other and both already occur in the part text after its first
                    ' character.
                    If sRow(11).ToString.Split("/").Length = 2 Then
                        If sRow(6).ToString.IndexOf(sRow(11).ToString.Split("/")(0)) > 0 _
                            And sRow(6).ToString.IndexOf(sRow(11).ToString.Split("/")(1)) > 0 _
                            And (sRow(11).ToString.Split("/")(1).IndexOf(sRow(11).ToString.Split("/")(0).Trim) >= 0 Or _
                                 sRow(11).ToString.Split("/")(0).IndexOf(sRow(11).ToString.Split("/")(1).Trim) >= 0) Then Continue For

                    End If

                    sRow(6) = row(15).ToString

                    ' Only rows whose tokens are all filled and that have no unresolved "|" choice
                    ' are added.
                    If sRow(11).ToString.IndexOf("($") >= 0 Or sRow(11).ToString.IndexOf("|") >= 0 Then


                    Else

                        newTable.Rows.Add(sRow)

                    End If
                Next
                '2. 개정문 (table2), 테이블 3 비교 
                newTable = CreateTable(newTable)
                ' newTable is replaced by the table CreateTable builds from it before binding, so
                ' the grid shows that result rather than the rows added above.
                GridControl3.DataSource = newTable
                InsertSelectRow()
            End If

            ' The loading dialog is also closed in the Catch, so it never stays open after a
            ' failure.
            LoadingHelper.LoadingClose()
            UtilLog.DateLog("<정비필요용어 순화 END>" & table3.Rows.Count.ToString)
        Catch ex As Exception
            ' Any failure ends the whole run with a message showing i and the error; hits already
            ' written to table3 or newTable stay there.
            MsgBox(i.ToString & "/" & ex.Message)
            UtilLog.DateLog("<정비필요용어 순화 오류>" & i.ToString & "/" & ex.Message)
            LoadingHelper.LoadingClose()
        End Try

    End Sub

End Class
