' Finds terms that need refinement in the revised law text and builds grid rows proposing a
' replacement for each hit. DataSet3 parses the HWP body into article parts, runs every term
' pattern from the term table as a regular expression over each part, filters the hits by the
' selected application method and by context rules, and stores them with their positions and
' captured groups in the result table. When the target combo's ID is "1", a law comparison runs
' first to collect article titles, and the results are later narrowed with ChkFoundRow. Each hit
' is then expanded into replacement text from the alternatives in the second table, written to the
' form-level newTable, ordered by paragraph through CreateTable and bound to GridControl3.
' ChoiceTwoWord resolves a "<a|b>" choice left in a built word. Paraidx, nextCnt and RowColorChk
' are form state that DataSet3 resets, and it disables the replace-word button.
#Region " Imports "

Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Framework.Resource
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Diff
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Text.RegularExpressions
Imports DevExpress.XtraRichEdit.API.Native
Imports Newtonsoft.Json
Imports AxHWPCONTROLLib
Imports HWPCONTROLLib
Imports DevExpress.Data


#End Region

Partial Public Class frmSentenceExamine
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Member Field(Constant Field) Area "

#End Region

#Region "정비필요용어 순화 START"

    ''' <summary>
    ''' table holds the term patterns (column 1 key, column 2 regex, column 3 capture-group count),
    ''' table2 maps a key to its "/"-separated replacement alternatives, and table3 receives the raw
    ''' hits. Because table3 is ByRef, the caller sees the table returned by ChkFoundRow rather than
    ''' the one it passed in. SubListTable is not read here.
    ''' </summary>
    Private Sub DataSet3(ByRef table As System.Data.DataTable, ByRef table2 As System.Data.DataTable, ByRef table3 As System.Data.DataTable, ByRef SubListTable As DataTable)

        Try
            Dim strVal As String = ""
            ' ComboApp is read again near the end of the method, where the same ID decides whether
            ' the hits are filtered against compareList.
            Dim ComboApp As ComboBoxData = CType(CboAppTarget.SelectedItem, ComboBoxData)

            Dim compareList As New List(Of String)

            ' The comparison result is only needed to filter the hits later. compareList collects
            ' the full index description of the first law entry of each individual revision
            ' command.
            If ComboApp.ID = "1" Then
                LoadingHelper.NowLoading("알법검토", "개정본문에서 검토해야할 용어를 추출하고 있습니다.")
                LoadingHelper.ProgressBarPerformStep()

                Dim oProcessClass As ProcessBase

                '2018 지방선거 해결방안
                oProcessClass = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.LawCompare, frmMain.workspaceDataList, frmMain.workspaceDataList.LawViewMainLawDataList, LawViewType.RevOld, LawWorkDetType.Rev)

                LoadingHelper.ProgressBarPerformStep(40)
                oProcessClass.AnalyzerExec()
                ' The second progress bar counts one step per revision command group, and the loop
                ' below performs those steps.
                LoadingHelper.ProgressBarInitSecond(0, oProcessClass.AzData.revCoreData.m_revl_grp_list.Count, 1)

                If oProcessClass.AzData.revCoreData.m_revl_grp_list.Count > 0 Then

                    For Each cmg As RevCommandGroup In oProcessClass.AzData.revCoreData.m_revl_grp_list
                        LoadingHelper.ProgressBarPerformStep()
                        If cmg.m_revl_indi_list.Count = 0 Then
                            Continue For
                        End If

                        For iCount As Integer = 0 To (cmg.m_revl_indi_list.Count - 1)
                            Dim strTitle As String = IndexParser.getFullIndexDesc(cmg.m_revl_indi_list(iCount).m_revv_law_list(0), False)
                            compareList.Add(strTitle)
                        Next
                    Next


                Else
                    ' With no revision groups the method exits here, so table3, newTable and the
                    ' grid are left unchanged and the form state below is not reset.
                    LoadingHelper.LoadingClose()
                    Exit Sub
                End If

                LoadingHelper.LoadingClose()
            End If


            Dim prevname As String = ""
            Dim ArrIndex As Integer = 0
            ' These are reset before every extraction, so a run made after replacement words were
            ' applied starts from the first row again and its colour alternation starts with
            ' DarkGray.
            Paraidx = 0
            nextCnt = 0
            RowColorChk = False

            ' The replace button stays disabled and grey until other code enables it. This method
            ' never enables it.
            LbtnReplaceWord.Enabled = False
            LbtnReplaceWord.BackColor = Color.Gray

            '변경단어적용 이후 다시 정비필요 용어 만들 경우 초기화

            Call UtilLog.DateLog("<정비필요용어 순화 START>")

            LoadingHelper.NowLoading("검토용어추출", "개정본문에서 검토해야할 용어를 추출하고 있습니다.")

            '2018 지방선거
            Dim CurData As String
            ' HwpData is the current document text. It is parsed as a revised body so that its
            ' ModifiedPart.PartLawList yields one entry per article part with its text and
            ' positions.
            CurData = HwpData

            Dim crdData As New RevCoreData()
            crdData.getDocumentParser(LawWorkDetType.Rev, LawViewType.RevOld, True).toObject(CurData, True)

            ' The range is sized from table2, but the loop below steps once per row of table, so
            ' the bar tracks the term rows only approximately.
            LoadingHelper.ProgressBarInitSecond(0, table2.Rows.Count - 1, 1)
            Dim method As ComboBoxData = CType(CboAppMethod.SelectedItem, ComboBoxData)
            ' Every term row is tested against every article part, so the hits in table3 are
            ' grouped by term first and, within a term, appear in article order.
            For table1Index = 0 To table.Rows.Count - 1
                '조문 수만큼 Progressbar Step
                LoadingHelper.ProgressBarPerformStep()

                '조문 내용만 뽑아 놈
                For Each modifiedPartList In crdData.m_body_ctxt_data.ModifiedPart.PartLawList

                    ' Parts whose m_item_mno is 0 or whose text is Nothing are never searched.
                    If modifiedPartList.m_item_mno = 0 Then Continue For
                    If modifiedPartList.m_ctxt_cont Is Nothing Then
                        Continue For
                    Else
                        Dim matchData As MatchCollection = Nothing
                        Dim partAndUnitFlag As Boolean = False
                        Dim subfixText As String = ""

                        ' strVal is rebuilt from column 2 for each part, so the "\s" prefix added
                        ' below never builds up across iterations.
                        strVal = table.Rows(table1Index).Item(2)
                        Dim key As String = table.Rows(table1Index).Item(1)

                        ' Include and SubfixWord require whitespace before the term by prefixing
                        ' "\s", which makes the matched value start with a space (trimmed later).
                        ' Keys starting with "~" are skipped entirely for these two methods.
                        Select Case method.ID

                            Case CStr(UtilEnum.em_MethodCD.Eq), CStr(UtilEnum.em_MethodCD.OnlyEq), CStr(UtilEnum.em_MethodCD.NoEq)
                                strVal = table.Rows(table1Index).Item(2)
                            Case CStr(UtilEnum.em_MethodCD.StartWord)
                                strVal = table.Rows(table1Index).Item(2)
                            Case CStr(UtilEnum.em_MethodCD.Include)
                                If key.StartsWith("~") = False Then
                                    strVal = String.Format("{0}{1}", "\s", table.Rows(table1Index).Item(2))
                                Else
                                    Continue For
                                End If
                            Case CStr(UtilEnum.em_MethodCD.SubfixWord)
                                If key.StartsWith("~") = False Then
                                    strVal = String.Format("{0}{1}", "\s", table.Rows(table1Index).Item(2))
                                Else
                                    Continue For
                                End If
                            Case Else

                        End Select
                        ' A "-" in the pattern marks a trailing exclusion. Only the text before
                        ' the first "-" is searched. For example, "ABC-D" searches "ABC", and the
                        ' part is later rejected if it matches "D".
                        If table.Rows(table1Index).Item(2).ToString.Contains("-") = True Then
                            partAndUnitFlag = True
                            subfixText = strVal.Substring(strVal.IndexOf("-"), strVal.Length - strVal.IndexOf("-"))
                            matchData = Regex.Matches(modifiedPartList.m_ctxt_cont, strVal.Replace(subfixText, ""))

                        Else
                            '정규표현식을 실행한다.
                            matchData = Regex.Matches(modifiedPartList.m_ctxt_cont, strVal)

                        End If


                        ' Each hit passes the following filters in order, and any filter that
                        ' fails drops only that hit. For example, under StartWord a hit that trims
                        ' to one character is dropped, and under SubfixWord only hits that trim to
                        ' exactly two characters are kept.
                        If Not matchData.Count = 0 Then

                            For i = 0 To matchData.Count - 1
                                Select Case method.ID
                                    Case CStr(UtilEnum.em_MethodCD.Eq)
                                    Case CStr(UtilEnum.em_MethodCD.OnlyEq), CStr(UtilEnum.em_MethodCD.Include)
                                        If matchData(i).Value.Trim.Length < 3 Then Continue For
                                    Case CStr(UtilEnum.em_MethodCD.StartWord)
                                        If matchData(i).Value.Trim.Length < 2 Then Continue For
                                    Case CStr(UtilEnum.em_MethodCD.SubfixWord)
                                        If matchData(i).Value.Trim.Length <> 2 Then Continue For
                                End Select
                                ' A key starting with "∨" accepts the hit only when the whole part
                                ' text begins with the term pattern.
                                If table.Rows(table1Index).Item(1).ToString.Trim.StartsWith("∨") = True Then
                                    If Regex.IsMatch(modifiedPartList.m_ctxt_cont, "^(" & table.Rows(table1Index).Item(2) & ")") = False Then Continue For
                                End If
                                ' This rejects parts that begin with whitespace followed by one or
                                ' more "①" and a Hangul syllable.
                                Dim subhang As String = "^(\s+)(①+\s?[ㄱ-힗])"
                                If Regex.IsMatch(modifiedPartList.m_ctxt_cont, subhang) Then Continue For
                                ' Patterns containing "[" are not applied to parts that contain
                                ' "제" followed by digits and a 편/장/절/관 unit, nor, per the next
                                ' line, to parts containing "(".
                                If table.Rows(table1Index).Item(2).ToString.Contains("[") = True Then
                                    If Regex.IsMatch(modifiedPartList.m_ctxt_cont, "제(\d+)[편|장|절|관]") Then Continue For
                                End If

                                If modifiedPartList.m_ctxt_cont.Contains("(") And table.Rows(table1Index).Item(2).ToString.Contains("[") Then Continue For
                                If partAndUnitFlag = True Then
                                    If Regex.IsMatch(modifiedPartList.m_ctxt_cont, subfixText.Replace("-", "")) Then Continue For
                                End If
                                ' Column 3 gives how many capture groups to copy out. A group that
                                ' contains both parentheses is normalised: " ( 가 ) " becomes
                                ' "(가)". Zero means the whole match is used instead.
                                Dim resultCnt As Integer = CInt(table.Rows(table1Index).Item(3))
                                Dim resultword() As String
                                If resultCnt = 0 Then
                                    resultword = Nothing
                                Else
                                    ReDim resultword(resultCnt - 1)
                                    For idx = 1 To resultCnt
                                        If matchData(i).Result(String.Format("${0}", idx)).Contains("(") And matchData(i).Result(String.Format("${0}", idx)).Contains(")") Then
                                            Dim tempStr As String = matchData(i).Result(String.Format("${0}", idx))
                                            tempStr = tempStr.Replace("(", "").Replace(")", "").Trim
                                            resultword(idx - 1) = "(" & tempStr & ")"
                                        Else
                                            resultword(idx - 1) = matchData(i).Result(String.Format("${0}", idx))
                                        End If
                                    Next idx
                                End If

                                Dim resultRow As DataRow

                                resultRow = table3.NewRow

                                ' Columns 7 and 8 are left empty here and are filled in by the
                                ' numbering loop after extraction.
                                resultRow.Item(0) = table.Rows(table1Index).Item(0)
                                resultRow.Item(1) = table.Rows(table1Index).Item(1)
                                resultRow.Item(2) = matchData(i).Value.Trim
                                resultRow.Item(3) = modifiedPartList.m_pos_list
                                resultRow.Item(4) = modifiedPartList.m_pos_para
                                ' Column 5 is the match offset within the trimmed article text.
                                ' Within the same article, the search starts at this match's own
                                ' position, so repeated occurrences get their own offsets.
                                If prevname = IndexParser.getFullIndexDesc(modifiedPartList, False) Then
                                    Dim trimmedCont As String = modifiedPartList.m_ctxt_cont.Trim
                                    ' The match index is shifted by the length of the leading
                                    ' whitespace and clamped, so the search runs in the trimmed
                                    ' text. For example, with text "  AB AB", the second hit is at
                                    ' index 5. The text has 2 leading spaces, so matchStart is 3,
                                    ' and "AB AB".IndexOf("AB", 3) gives 3.
                                    Dim matchStart As Integer = Math.Min(Math.Max(0, matchData(i).Index - (modifiedPartList.m_ctxt_cont.Length - modifiedPartList.m_ctxt_cont.TrimStart.Length)), trimmedCont.Length)
                                    resultRow.Item(5) = UtilString.toInt(trimmedCont.IndexOf(matchData(i).Value, matchStart))
                                    ArrIndex = UtilString.toInt(resultRow.Item(5))
                                Else
                                    ' For the first hit in an article, the first occurrence in the
                                    ' trimmed text is recorded. prevname carries over between term
                                    ' rows, so a later term hitting the same article also uses the
                                    ' positional search.
                                    resultRow.Item(5) = UtilString.toInt(modifiedPartList.m_ctxt_cont.Trim.IndexOf(matchData(i).Value))
                                    ArrIndex = UtilString.toInt(resultRow.Item(5))
                                End If

                                resultRow.Item(6) = modifiedPartList.m_ctxt_cont
                                ' Column 9 always holds a String array, either the captured groups
                                ' or the single raw match. The expansion loop reads it back as
                                ' ChangeWordArr.
                                If resultword Is Nothing Then
                                    Dim Arrword(0) As String
                                    Arrword(0) = matchData(i).Value
                                    resultRow.Item(9) = Arrword
                                Else
                                    resultRow.Item(9) = resultword
                                End If
                                resultRow.Item(10) = table.Rows(table1Index).Item(2)
                                resultRow.Item(11) = modifiedPartList.m_sort_indx

                                ' Column 12 joins the article description and the untrimmed offset
                                ' with "&". Only the part before "&" is used later for newTable
                                ' column 10.
                                resultRow.Item(12) = IndexParser.getFullIndexDesc(modifiedPartList, False) & "&" & modifiedPartList.m_ctxt_cont.IndexOf(CStr(resultRow.Item(2)))
                                prevname = IndexParser.getFullIndexDesc(modifiedPartList, False)
                                resultRow.Item(13) = False
                                ' If adding the row throws, for example on a constraint of table3,
                                ' only that hit is dropped and extraction continues.
                                resultRow.Item(14) = ComboBasicValue(CStr(resultRow.Item(0)), CStr(resultRow.Item(1)))

                                Try
                                    table3.Rows.Add(resultRow)
                                Catch ex As Exception
                                    Continue For
                                End Try

                            Next

                        End If
                    End If 'ctxt_cont가 null이 아니면

                Next modifiedPartList

            Next table1Index

            LoadingHelper.LoadingClose()

            ''2018 지방선거 해결방안
            Dim rowSeq As Integer = 0
            Dim startIdx As Integer = 1

            rowSeq = 0
            startIdx = 1

            ' Column 7 gets a running sequence from 0. Column 8 numbers consecutive rows that
            ' share a key (column 1), restarting at 1 when the key changes. For example, keys A,
            ' A, B give 1, 2, 1.
            For i As Integer = 0 To table3.Rows.Count - 1
                table3.Rows(i).Item(7) = rowSeq
                rowSeq += 1
                If i = table3.Rows.Count - 1 Then
                    table3.Rows(i).Item(8) = startIdx
                    Exit For
                End If

                If table3.Rows(i).Item(1) = table3.Rows(i + 1).Item(1) Then
                    table3.Rows(i).Item(8) = startIdx
                    startIdx += 1
                Else
                    table3.Rows(i).Item(8) = startIdx
                    startIdx = 1
                End If
            Next

            ' This runs only when the comparison above produced compareList. The copy is passed to
            ' ChkFoundRow, and table3 is replaced by its result.
            If CDbl(ComboApp.ID) = 1 Then

                Dim copy3 As New System.Data.DataTable

                copy3 = table3.Copy()
                table3 = ChkFoundRow(copy3, compareList)

            End If

            ' newTable is form-level, so it is emptied even when there are no hits. In that case
            ' the grid keeps its previous data source.
            newTable.Clear()

            If table3.Rows.Count <> 0 Then
                Dim Words() As String
                For Each row As DataRow In table3.Rows
                    ' The first table2 row whose key equals the hit's column 0 supplies the
                    ' alternatives. An unmatched key makes select3table2(0) throw, which ends the
                    ' whole method in the Catch.
                    Dim select3table2() As DataRow = table2.Select(String.Format("key = '{0}'", row.Item(0)))
                    Words = select3table2(0).Item(1).ToString().Split("/")
                    '************* 열당 배경 색 설정  ******************
                    Dim rowBackColor As Drawing.Color

                    ' The colour flips for every hit, so adjacent grid rows alternate DarkGray and
                    ' LightGray.
                    If Me.RowColorChk = False Then
                        rowBackColor = Color.DarkGray
                        Me.RowColorChk = True
                    Else
                        rowBackColor = Color.LightGray
                        Me.RowColorChk = False
                    End If

                    '****************************************************
                    Dim strAfter As String = ""
                    Dim FinalWord As String = ""
                    For i As Integer = 0 To Words.Length - 1
                        ' body(0) is the replacement template for this alternative, with "($n)"
                        ' placeholders. In the plain branch below, body(1) is read as a group
                        ' index.
                        Dim body As String() = ConvertRegex(Words(i).ToString, False)
                        Dim ChangeWordArr() As String
                        Dim subfixWord As String = ""           ' "" 처리 용
                        If row.Item("ChangeWordArr") Is DBNull.Value Then
                            ChangeWordArr = CType(row.Item("ChangeWordArr"), String())
                        Else
                            ChangeWordArr = CType(row.Item("ChangeWordArr"), String())
                        End If

                        ' With one captured word, its last character is the suffix. Otherwise the
                        ' last character of the element at this alternative's index i is used, so
                        ' there must be at least as many captured words as alternatives.
                        If ChangeWordArr.Length = 1 Then
                            If ChangeWordArr(0).Length > 0 Then subfixWord = ChangeWordArr(0).Substring(ChangeWordArr(0).Length - 1, 1)
                        Else
                            If ChangeWordArr(i).Trim.Length > 0 Then subfixWord = ChangeWordArr(i).Trim.Substring(ChangeWordArr(i).Trim.Length - 1, 1)
                        End If

                        Dim CntChangeWord As Integer = ChangeWordArr.Length
                        FinalWord = body(0)
                        ' chkflag marks that some captured word is empty, which switches the
                        ' placeholder numbering used below.
                        Dim chkflag As Boolean = False

                        'if changeword 배열에 "" 가 존재하면
                        If Array.IndexOf(ChangeWordArr, "") <> -1 Then chkflag = True


                        ' Templates with "[" but no "<" are built by CreateFinalWord first. The
                        ' remaining "($n)" placeholders are then filled in.
                        If FinalWord.Contains("[") And Not FinalWord.Contains("<") Then
                            CreateFinalWord(row.Item(1).ToString, FinalWord, CStr(row.Item(2)), FinalWord, CntChangeWord, subfixWord)

                            Dim groupMatches As MatchCollection = Regex.Matches(FinalWord, "\(\$(\d+)\)")
                            ' When the template has fewer placeholders than captured words,
                            ' numbering is 1-based ($1 takes element 0) if a captured word is
                            ' empty. Otherwise ($0) takes element 0 and ($k) takes element k-1.
                            If groupMatches.Count < CntChangeWord Then
                                If chkflag Then
                                    For idx As Integer = 1 To CntChangeWord
                                        FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx - 1))
                                    Next
                                Else
                                    For idx As Integer = 0 To CntChangeWord - 1
                                        If idx = 0 Then
                                            FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx))
                                        Else
                                            FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx - 1))
                                        End If

                                    Next
                                End If

                            Else
                                ' Otherwise each placeholder ($n) that is present takes element n
                                ' directly, that is, 0-based.
                                For idx As Integer = 0 To CntChangeWord
                                    For i1 As Integer = 0 To groupMatches.Count - 1
                                        If CDbl(groupMatches(i1).Result("$1")) = idx Then
                                            FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx))
                                        End If
                                    Next
                                Next
                            End If

                        Else
                            ' For a "<...>" choice, ($1) to ($n-1) take element n, and ($0) is not
                            ' filled. The choice is then resolved by ChoiceTwoWord.
                            If FinalWord.Contains("<") Then
                                For idx As Integer = 1 To CntChangeWord - 1
                                    FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx))
                                Next
                                ChoiceTwoWord(FinalWord)

                            Else
                                '$를 기준으로 Split

                                Dim wordrr() As String = body(0).Split("$")
                                ' If the template has fewer "$" pieces than captured words, the
                                ' placeholder named by body(1) is filled first with that element.
                                ' The loop then maps ($1) to ($n) onto elements 0 to n-1.
                                If wordrr.Length < CntChangeWord Then
                                    FinalWord = FinalWord.Replace(String.Format("(${0})", body(1)), ChangeWordArr(CInt(body(1))))
                                End If
                                For idx As Integer = 1 To CntChangeWord
                                    FinalWord = FinalWord.Replace(String.Format("(${0})", idx), ChangeWordArr(idx - 1))
                                Next
                                If FinalWord.Contains("[") Then
                                    CreateFinalWord(row.Item(1).ToString, FinalWord, CStr(row.Item(2)), FinalWord, CntChangeWord, subfixWord)
                                End If
                            End If
                        End If

                        ' Each alternative is followed by " / " unless there is only one
                        ' alternative. The trailing separator is removed after the loop.
                        If (Words.Count = 1) Then
                            strAfter += String.Format("{0}", FinalWord.Trim())
                        ElseIf (i = 0) Then
                            strAfter += String.Format("{0} / ", FinalWord.Trim())
                        Else
                            strAfter += String.Format("{0} / ", FinalWord.Trim())
                        End If
                    Next

                    Dim dr As DataRow
                    dr = newTable.NewRow()
                    dr.Item(0) = row.Item(0).ToString
                    dr.Item(1) = row.Item(2).ToString
                    dr.Item(2) = row.Item(2).ToString
                    dr.Item(3) = row.Item(3).ToString
                    dr.Item(4) = row.Item(4).ToString
                    dr.Item(5) = row.Item(5).ToString
                    dr.Item(6) = row.Item(6).ToString

                    '2018 지방선거 해결방안
                    Dim strArr As String = row.Item(12).ToString.IndexOf("&")
                    ' Column 10 shows the article description indented by two spaces, and column
                    ' 11 the joined replacement text. For example, "A / B / " becomes "A / B".
                    dr.Item(10) = String.Format("  {0}", row.Item(12).ToString.Substring(0, CInt(strArr)))

                    If strAfter.Trim.EndsWith("/") = True Then
                        strAfter = strAfter.Remove(strAfter.Length - 2, 2).Trim
                    End If
                    dr.Item(11) = strAfter.Trim
                    dr.Item(14) = rowBackColor
                    ' Every new row starts with the status text "미확인".
                    dr.Item(15) = "미확인"

                    newTable.Rows.Add(dr)
                Next

                ' The grid receives the rows reordered by paragraph position (column 4).
                newTable = CreateTable(newTable)

                Me.GridControl3.DataSource = newTable

                ' InsertSelectRow runs only after the grid has been bound to the new table.
                Call InsertSelectRow()

            End If

            Call UtilLog.DateLog("<정비필요용어 순화 END>")

        Catch ex As Exception
            ' Any failure closes the loading dialog, which may still be open, and shows only the
            ' exception message. Rows already added to table3 or newTable remain.
            Call LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a new table with the same schema and the rows ordered ascending by column 4,
    ''' converted with UtilString.toInt.
    ''' </summary>
    Private Function CreateTable(ByVal table As DataTable) As DataTable

        Dim foundedDataRows As DataRow() = table.Select()
        Dim resultTable As DataTable = table.Copy()
        resultTable.Clear()

        Dim LNum As Integer
        Dim RNum As Integer

        ' This is a bubble sort that swaps only when the left value is strictly greater. Rows with
        ' equal positions therefore keep their input order. For example, positions 3, 1, 3 become
        ' 1, 3, 3, and the two 3s keep their relative order.
        For i As Integer = 0 To foundedDataRows.Length - 1
            For j As Integer = 0 To foundedDataRows.Length - 2 - i
                LNum = UtilString.toInt(foundedDataRows(j).ItemArray(4))
                RNum = UtilString.toInt(foundedDataRows(j + 1).ItemArray(4))
                If LNum > RNum Then
                    Dim cgTemp As DataRow
                    cgTemp = foundedDataRows(j + 1)
                    foundedDataRows(j + 1) = foundedDataRows(j)
                    foundedDataRows(j) = cgTemp

                End If
            Next
        Next

        ' The values are copied into new rows because a DataRow cannot be added to a second table.
        ' The input table itself is not changed.
        For Each oRow As DataRow In foundedDataRows
            Dim insertRow As DataRow = resultTable.NewRow()
            insertRow.ItemArray = oRow.ItemArray
            resultTable.Rows.Add(insertRow)
        Next

        Return resultTable
    End Function
    ''' <summary>
    ''' Replaces the first "&lt;a|b&gt;" segment in FinalAfterWord, and every identical copy of it,
    ''' with one alternative. The text must contain "&lt;" and a later "&gt;", and the choice needs
    ''' two parts separated by "|".
    ''' </summary>
    Private Sub ChoiceTwoWord(ByRef FinalAfterWord As String)
        Dim s1 As String = FinalAfterWord.Substring(0, FinalAfterWord.IndexOf("<"))
        Dim s2 As String = UtilString.getLastThirdHangul(s1)
        ' s3 is the text between the first "<" and the first ">", split on "|". For example,
        ' "X<a|b>Y" gives a and b.
        Dim s3 As String = FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Replace("<", "").Replace(">", "")
        Dim arr() As String = s3.Split("|")
        ' When getLastThirdHangul returns "" for the text before "<", the second alternative is
        ' used, otherwise the first. For example, "X<a|b>Y" becomes "XbY" in the empty case.
        If s2 = "" Then
            FinalAfterWord = FinalAfterWord.Replace(FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Trim(), arr(1).Trim)
        Else
            FinalAfterWord = FinalAfterWord.Replace(FinalAfterWord.Substring(FinalAfterWord.IndexOf("<"), FinalAfterWord.IndexOf(">") - FinalAfterWord.IndexOf("<") + 1).Trim(), arr(0).Trim)
        End If
    End Sub

#End Region

End Class
