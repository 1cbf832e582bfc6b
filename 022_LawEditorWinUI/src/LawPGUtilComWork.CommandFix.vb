' Three editing passes over law documents held in LEHwpEdit controls. updateValidDateStr reads
' validity-period rows from the workspace's SubItemUnsang table, builds a bracketed 부칙 note for
' each row whose first target is an article, and appends it below that article unless a note with
' the same 부칙 prefix is already in its last paragraphs. AtFmCommandFixTool picks entries whose
' AS_IS_TOOL document is non-empty and hands each to AtFmCommandFix, which swaps the first AT or
' FM index symbol in it for its standard form and stores the result. RevCommandFixTool walks a
' document paragraph by paragraph: getBodyRevArea finds the trailing run of <...> and [...] tags,
' RevCommandFix normalizes it, and the result is written back in red. Every edit goes through the
' editor's cursor, so each call depends on where the previous one left it.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Newtonsoft.Json

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Imports LawEditor.Biz.Diff
Imports System.Web
Imports LawEditor.Util.Com
Imports Microsoft.VisualBasic.FileIO
Imports LawEditor.Util.Analyzer

Partial Public Class LawPGUtilComWork

#Region " 연혁 관리 - 개정연월일 자동 생성 "

    ''' <summary>
    ''' 유효기간 문구 자동생성 : 부칙의 유효기간 정보를 해당 조문의 마지막에 추가
    ''' </summary>
    ''' <param name="modifiedHwpCtrl">개정문</param>
    ''' <param name="revCoreData">개정관련정보</param>
    ''' <remarks></remarks>
    Public Sub updateValidDateStr(ByVal modifiedHwpCtrl As LEHwpEdit, ByVal revCoreData As RevCoreData)
        ' Each link of the chain is checked separately; if any is missing the document is left
        ' untouched.
        If IsNothing(revCoreData) Then Exit Sub
        If IsNothing(revCoreData.workspaceDataList) Then Exit Sub
        If IsNothing(revCoreData.workspaceDataList.LawViewMainLawDataList) Then Exit Sub
        If IsNothing(revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList) Then Exit Sub

        ' Each row describes one validity period: column 2 holds the comma-separated targets,
        ' column 3 the content text, column 4 the expiry date text and column 5 the governing
        ' provision.
        With revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.SubItemUnsang)
            If .Rows.Count > 0 Then
                Dim suNm As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)
                Dim effNm As String
                ' effNm is both the opening of every note and the marker searched for further down
                ' to detect a note from the same 부칙, so both uses must build it identically. For
                ' example, with pub_no 12 it reads "  [<suNm> 제12호(<pub_date>) 부칙 ".
                effNm = "  [" & suNm & " 제" & revCoreData.m_pub_no & "호(" & revCoreData.m_pub_date & ") 부칙 "

                Dim effDate As String = ""
                Dim itemStr As String = ""
                Dim itemCtsStr As String = ""
                Dim rowOrderStr As String = ""
                Dim effDateFormat As String = ""
                Dim revContent As String = ""

                Dim lawPaProcGp As LawPGUtilComWork = New LawPGUtilComWork()
                Dim returnEffDateYMD As DateTime

                For i As Integer = 0 To .Rows.Count - 1
                    rowOrderStr = .Rows(i)(1)
                    itemStr = .Rows(i)(2)
                    itemCtsStr = .Rows(i)(3)
                    effDateFormat = .Rows(i)(4)
                    revContent = .Rows(i)(5)

                    ' makeDateFormat turns the stored text into a DateTime, and the "yyyy년 M월 d일"
                    ' pattern prints month and day without leading zeros.
                    returnEffDateYMD = lawPaProcGp.makeDateFormat(effDateFormat)
                    effDate = returnEffDateYMD.ToString("yyyy년 M월 d일")

                    Dim supplementStr As String = effNm
                    ' A non-blank provision adds "<provision>의 규정에 의하여 " before the target, naming
                    ' the rule the validity comes from.
                    If revContent.Trim.Length > 0 Then
                        supplementStr &= revContent & "의 규정에 의하여 "
                    End If

                    ' Only the first comma-separated target decides whether a note is written and
                    ' supplies the sub-item text after "이 조". The remaining targets only change
                    ' which article the cursor is moved to.
                    Dim itemArr As String() = itemStr.Split(",")
                    If itemArr.Length > 0 Then
                        Dim itemTempList As New List(Of String)
                        Dim lawPartTypeTempList As New List(Of LawPartType)

                        '조배열변환
                        Call LawEditor.Biz.Structure.IndexParser.PARSE_ITEM_FROM_ROW(itemArr(0), itemTempList, lawPartTypeTempList)

                        ' Rows whose first target does not parse to an article (JO) are skipped
                        ' entirely, so no note is written for them.
                        If lawPartTypeTempList.Count > 0 And itemTempList.Count > 0 AndAlso lawPartTypeTempList(0) = LawPartType.JO Then
                            supplementStr &= " 이 조"

                            If lawPartTypeTempList.Count > 0 Then
                                Dim itemStr3 As String = ""
                                ' Starting at index 1 skips the article itself, which is already
                                ' written as "이 조". A part whose type lies in the HANG..MOK range
                                ' is glued on with no space, and any other part gets a space. For
                                ' example, items [article, 1항, 2호] with HANG and HO types become
                                ' "1항2호".
                                For idxJo As Integer = 1 To itemTempList.Count - 1
                                    If itemStr3.Length > 0 And lawPartTypeTempList.Count > idxJo AndAlso Not (lawPartTypeTempList(idxJo) >= LawPartType.HANG And lawPartTypeTempList(idxJo) <= LawPartType.MOK) Then
                                        itemStr3 &= " "
                                    End If
                                    itemStr3 &= itemTempList(idxJo)
                                Next

                                If itemStr3.Length > 0 Then
                                    supplementStr &= " " & itemStr3.Trim
                                End If

                            End If
                            '조문자열 재조합
                            If itemArr.Length > 1 Then
                                Dim itemStr2 As String
                                Dim itemTempList2 As List(Of String)
                                Dim lawPartTypeTempList2 As List(Of LawPartType)

                                ' Each later target is parsed and replaces the lists, so after
                                ' this loop they hold the parts of the last target. Only
                                ' itemTempList(0), the article looked up below, uses them; the
                                ' note text built above still comes from the first target.
                                For idxArr As Integer = 1 To itemArr.Length - 1
                                    itemStr2 = itemArr(idxArr)
                                    itemTempList2 = New List(Of String)
                                    '조배열변환
                                    Call LawEditor.Biz.Structure.IndexParser.PARSE_ITEM_FROM_ROW(itemStr2, itemTempList2, lawPartTypeTempList2)

                                    itemTempList.Clear()
                                    lawPartTypeTempList.Clear()

                                    For Each tempItem As String In itemTempList2
                                        itemTempList.Add(tempItem)
                                    Next
                                    For Each tempPartType As LawPartType In lawPartTypeTempList2
                                        lawPartTypeTempList.Add(tempPartType)
                                    Next
                                Next
                            End If
                            ' Three endings. A proviso starting with "단,", "단지," or "다만," is kept
                            ' whole after "까지 유효함. ". Other non-blank content limits the validity
                            ' to "the part about" it. Blank content makes the whole target valid
                            ' until the date. In the first and last forms the text from
                            ' UtilString.getPostPosition(…, 2) is attached directly to the target.
                            If itemCtsStr.Trim.StartsWith("단,") Or itemCtsStr.Trim.StartsWith("단지,") Or itemCtsStr.Trim.StartsWith("다만,") Then
                                supplementStr = supplementStr & UtilString.getPostPosition(supplementStr, 2) & " "
                                supplementStr = supplementStr & effDate & "까지 유효함. " & itemCtsStr & "]"
                            ElseIf itemCtsStr.Trim.Length > 0 Then
                                supplementStr &= "의 개정규정 중 "
                                supplementStr &= " " & itemCtsStr.Trim
                                supplementStr &= "에 대한 부분은 " & effDate & "까지 유효함]"
                            Else
                                supplementStr = supplementStr & UtilString.getPostPosition(supplementStr, 2) & " "
                                supplementStr &= effDate & "까지 유효함]"
                            End If

                            '추가된 조문이 존재하는지 체크
                            Dim itemStr4 As String = itemTempList.Item(0)
                            '찾으려는 조항목의 위치로 이동한다.
                            LawEditor.Biz.Structure.HwpPositionController.movePosToIndex(modifiedHwpCtrl, itemStr4)

                            '조문 찾기
                            Dim tempStr As String = modifiedHwpCtrl.UtilHwp.GetParaText()
                            ' The note is only written when the paragraph the cursor landed on
                            ' actually contains the index text; otherwise this row is skipped.
                            Dim idx As Integer = tempStr.IndexOf(itemStr4)

                            If idx >= 0 Then
                                '현재 단락
                                Dim currentPara As Integer = modifiedHwpCtrl.UtilHwp.GetPara()

                                '조문의 맨 마지막으로 이동
                                LawEditor.Biz.Structure.HwpPositionController.moveLastContents(modifiedHwpCtrl, LawPartType.JO)

                                ' The article's last paragraph is remembered because the backward
                                ' scan below moves the cursor away, and SetPos returns to it for
                                ' the insertion.
                                Dim lastPara As Integer = modifiedHwpCtrl.UtilHwp.GetPara()

                                '문서의 마지막 단락번호
                                Dim lastDocPara As Integer = modifiedHwpCtrl.UtilHwp.getLastPara()

                                Dim cntMovePrevPara As Integer = 0
                                Dim loopFlag As Boolean = True
                                Dim paraNum As Integer
                                ' Scans backward from the article's end for a paragraph already
                                ' containing effNm; a hit clears loopFlag, so running the method
                                ' again does not add a second note. The scan stops at the
                                ' article's first paragraph or once cntMovePrevPara exceeds 10, so
                                ' at most 12 paragraphs are checked and an older note farther up
                                ' is not seen.
                                Do While (True)
                                    paraNum = modifiedHwpCtrl.UtilHwp.GetPara()

                                    tempStr = modifiedHwpCtrl.UtilHwp.GetParaText()
                                    If tempStr.Length > 0 And tempStr.IndexOf(effNm) >= 0 Then
                                        loopFlag = False
                                        Exit Do
                                    End If
                                    If paraNum = currentPara Or cntMovePrevPara > 10 Then
                                        '너무 많은 단락 체크로 인한 GDI 이슈를 막기 위해 중단
                                        Exit Do
                                    End If
                                    cntMovePrevPara += 1
                                    modifiedHwpCtrl.UtilHwp.MovePrevPara()
                                Loop

                                If loopFlag = True Then
                                    ' Returns to the start of the article's last paragraph found
                                    ' before the scan.
                                    modifiedHwpCtrl.UtilHwp.SetPos(0, lastPara, 0)

                                    '빈단락이면 이전단락으로 이동함.
                                    tempStr = modifiedHwpCtrl.UtilHwp.GetParaText()
                                    ' Only one blank trailing paragraph is stepped over, so the
                                    ' note attaches to the last paragraph with text when the
                                    ' article ends in a single empty line.
                                    If tempStr.Trim.Length = 0 Then
                                        modifiedHwpCtrl.UtilHwp.MovePrevPara()
                                    End If
                                    modifiedHwpCtrl.UtilHwp.MoveParaEnd()

                                    ' The line break inserted at paragraph end opens a new
                                    ' paragraph, so the note sits on its own line below the
                                    ' article text.
                                    modifiedHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                    modifiedHwpCtrl.UtilHwp.InsertText(supplementStr)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End With
    End Sub

#End Region

#Region " AS-IS 개정명령 비교1 "

    ''' <summary>
    ''' as-is 개정명령 전처리
    ''' </summary>
    ''' <param name="revCoreData">revCoreDdata</param>
    ''' <remarks></remarks>
    Private Sub AtFmCommandFixTool(ByRef revCoreData As RevCoreData)

        ' Both loops use the same test (TMP_SUNGWHAN_AS_IS calls TMP_SUNGWHAN_APPEND), so only
        ' entries holding non-empty AS_IS_TOOL data are converted: append entries first, then
        ' AS_IS entries. bCopyToOriginal stays False, so each result goes back into AS_IS_TOOL.
        For Each jobject As LawViewMainLawDataSub In revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Append, Nothing).GetLawDataList().FindAll(AddressOf TMP_SUNGWHAN_APPEND)
            AtFmCommandFix(jobject)
        Next

        For Each jobject As LawViewMainLawDataSub In revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AS_IS, Nothing).GetLawDataList().FindAll(AddressOf TMP_SUNGWHAN_AS_IS)
            AtFmCommandFix(jobject)
        Next

    End Sub

    ''' <summary>
    ''' as-is 개정명령을 Tool로 변환
    ''' </summary>
    ''' <param name="rawData">해당조</param>
    ''' <remarks></remarks>
    Public Sub AtFmCommandFix(ByRef rawData As LawViewMainLawDataSub, Optional ByVal bCopyToOriginal As Boolean = False)
        ' This scratch editor belongs to this call alone and is disposed in Finally on every path,
        ' including the rethrow.
        Dim modifiedHwpCtrl As LEHwpEdit = New LEHwpEdit

        Try
            '임시 Hwp에 수정문 Set
            modifiedHwpCtrl.UtilHwp.SetData(rawData.LawViewHwpData(LawWorkDetType.AS_IS_TOOL).HwpData)

            '문서의 처음으로 이동
            modifiedHwpCtrl.UtilHwp.MovePos(2)
            Dim tempStr As String = modifiedHwpCtrl.UtilHwp.GetText

            Dim unsangItemsStr As String = ""
            Dim altPos As String
            Dim sRow As Integer
            Dim sCol As Integer
            Dim ePa As Integer

            modifiedHwpCtrl.UtilHwp.GetPos(sRow, sCol, ePa)

            ' Splitting on CR, LF and CRLF with RemoveEmptyEntries leaves one entry per non-blank
            ' line, in document order.
            For Each indexString As String In tempStr.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                ' A line qualifies when it contains an AT or an FM index symbol. AT is tested
                ' first, so a line holding both is handled as INDEX_UNSANG.
                If Regex.IsMatch(indexString, LawEditor.FrameWork.Com.PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Or Regex.IsMatch(indexString, LawEditor.FrameWork.Com.PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT) Then
                    Dim toolIdxStr As String = ""
                    Dim partType As LawPartType
                    Dim sJo As Integer
                    Dim sHang As Integer

                    If Regex.IsMatch(indexString, LawEditor.FrameWork.Com.PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Then
                        partType = LawPartType.INDEX_UNSANG
                        toolIdxStr = UtilString.getFirstMatch(indexString, LawEditor.FrameWork.Com.PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT)
                    Else
                        toolIdxStr = UtilString.getFirstMatch(indexString, LawEditor.FrameWork.Com.PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT)
                        partType = LawPartType.INDEX_FIXMSG
                    End If

                    modifiedHwpCtrl.UtilHwp.MovePos(2)
                    ' Each search starts again from the document start, so the hit is the first
                    ' occurrence of this symbol. Even when it is not found, the scan still ends
                    ' after this line.
                    If toolIdxStr.Length > 0 AndAlso modifiedHwpCtrl.UtilHwp.findText(toolIdxStr, UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.scopeAll, "") Then
                        ' ITEM_NO reads the article and paragraph numbers out of the symbol for
                        ' this part type, and getIndexStandardSymbol rebuilds the standard symbol
                        ' from them. A blank or missing result leaves the found text unchanged.
                        IndexParser.ITEM_NO(toolIdxStr, partType, sJo, sHang)
                        altPos = IndexParser.getIndexStandardSymbol(partType, sJo, sHang)

                        If Not IsNothing(altPos) AndAlso altPos.Trim.Length > 0 Then
                            ' The found symbol is deleted and the standard symbol is inserted at
                            ' the same place.
                            modifiedHwpCtrl.UtilHwp.Delete()
                            modifiedHwpCtrl.UtilHwp.InsertText(altPos)
                        End If
                    End If

                    '첫 번째 개정명령만 변환
                    Exit For
                End If
            Next

            ' With bCopyToOriginal the result goes to the AS_IS data, otherwise back to the
            ' AS_IS_TOOL data it was read from.
            If bCopyToOriginal = True Then
                rawData.LawViewHwpData(LawWorkDetType.AS_IS).HwpData = modifiedHwpCtrl.UtilHwp.GetData()
            Else
                rawData.LawViewHwpData(LawWorkDetType.AS_IS_TOOL).HwpData = modifiedHwpCtrl.UtilHwp.GetData()
            End If
        Catch e As System.Threading.ThreadInterruptedException
            ' On thread interruption or abort the method ends quietly before writing back, so the
            ' stored data keeps its previous contents. Any other exception goes to the caller
            ' after Finally has run.
            Exit Sub
        Catch e As System.Threading.ThreadAbortException
            Exit Sub
        Catch e As Exception
            Throw e
        Finally
            '수정문 오브젝트 해제
            modifiedHwpCtrl.Dispose()
        End Try
    End Sub

#End Region

#Region "개정내용 Refine Algorithm"

    ''' <summary>
    ''' Finds the run of trailing &lt;...&gt;/[...] groups at the end of a paragraph. It returns the
    ''' run start in revStPos, the trimmed text length in revEdPos and the run text in revStr.
    ''' revStPos is only assigned when a run is found, so callers must preset it to -1.
    ''' </summary>
    Private Sub getBodyRevArea(ByVal textPara As String, ByRef revStr As String, ByRef revStPos As Integer, ByRef revEdPos As Integer, ByRef bIsJo As Boolean)
        Dim textPara2 As String = RTrim(removeCrLf(textPara))
        ' A blank paragraph returns at once and leaves every ByRef output as the caller set it.
        If Trim(textPara2).Length <= 0 Then Exit Sub

        Dim revChar As New List(Of String)
        revChar.Add("<")
        revChar.Add("[")

        Dim revEdChar As New List(Of String)
        revEdChar.Add(">")
        revEdChar.Add("]")

        Dim rowNumStr As String
        Dim StartStrPos As Integer = -1

        Dim textStr As String

        ' A leading tag such as "<3>" is a row number, not revision info. StartStrPos is set just
        ' past its ">" (3 for "<3> text") so the loop below never takes it as a revision group.
        rowNumStr = UtilString.RegExpReturnSubMatch("<\d+?>", textPara2)

        If rowNumStr.Length > 0 And LTrim(textPara2).StartsWith(rowNumStr) Then
            StartStrPos = textPara2.IndexOf(">") + 1
        End If


        textStr = textPara2

        Dim edCharPos As Integer = textPara2.Length
        revEdPos = textPara2.Length
        ' Peels one group per pass from the right. For "text <A> [B]", the first pass cuts at "["
        ' leaving "text <A>", the second cuts at "<" leaving "text", and the loop stops because
        ' "text" ends in neither closer; revStPos becomes 4 and revStr " <A> [B]".
        Do While (textStr.EndsWith(revEdChar(0)) Or textStr.EndsWith(revEdChar(1)))
            Dim edCharIdx As Integer = -1
            If textStr.EndsWith(revEdChar(0)) Then
                edCharIdx = 0
            Else
                edCharIdx = 1
            End If

            edCharPos = textStr.LastIndexOf(revChar(edCharIdx))
            If edCharPos = -1 Then Exit Do
            ' The opener lies inside the row-number tag (for example a paragraph consisting only
            ' of "<3>"), so peeling stops there.
            If StartStrPos > edCharPos Then Exit Do
            textStr = RTrim(textPara.Substring(0, edCharPos))
            ' The start only moves while the remaining prefix lacks 본조신설. If the text before all
            ' groups contains it, revStPos is never set and the caller sees no revision area.
            If Not textStr.Contains("본조신설") Then
                revStPos = textStr.Length
            End If
        Loop

        If revStPos > -1 Then
            ' Positions come from the CR/LF-stripped, right-trimmed copy, while the text is cut
            ' from textPara. Because revEdPos is the trimmed length, trailing whitespace is left
            ' out of revStr.
            revStr = textPara.Substring(revStPos, revEdPos - revStPos)
        End If

        ' A paragraph that opens with "<" or "[" and has no row-number tag is treated as article
        ' level, which switches RevCommandFix to square brackets.
        If StartStrPos = -1 And (Trim(textPara2).StartsWith(revChar(0)) Or Trim(textPara2).StartsWith(revChar(1))) Then
            bIsJo = True
        End If

    End Sub

    ''' <summary>
    ''' 개정명령 보정
    ''' </summary>
    ''' <param name="revCmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RevCommandFix(ByRef revCmd As String, ByVal bIsJo As Boolean) As String
        ' Rebuilds a tag run into one normalized tag. Labelled dates collect in delStr, moved or
        ' former-position groups collect in addStr, and the two are joined at the end. revCmd is
        ' ByRef and loses its date-tag brackets in the caller's variable too.
        Dim revCmd2 As String

        ' Blank input returns "", which RevCommandFixTool takes as a request to delete the whole
        ' paragraph.
        If revCmd = Nothing OrElse UtilString.TrimAll(revCmd).Length = 0 Then Return ""

        ' 본조신설 markers are returned verbatim, without the blanks before them (the caller puts its own).
        If revCmd.Contains("본조신설") Then
            Return revCmd.Trim
        End If

        ' A tag holding only a date, "<D>" with D written as yyyy. m. d., loses its brackets, so
        ' after the split it becomes a bare date that continues the label before it.
        Dim reg As Regex = New Regex("\<\d{4}\.\s?\d{1,2}\.\s?\d{1,2}\.?\>")
        Dim mc As MatchCollection = reg.Matches(revCmd)
        If mc.Count > 0 Then
            Dim ma As Match
            Dim replaceV As String
            For Each ma In mc
                replaceV = ma.Value
                revCmd = revCmd.Replace(replaceV, replaceV.Replace("<", "").Replace(">", ""))
            Next
        End If

        ' Every bracket becomes a comma, so labelled groups and bare dates all end up as
        ' comma-separated items for the loop below.
        revCmd2 = Trim(revCmd.Replace("<", ",").Replace(">", ",").Replace("[", ",").Replace("]", ","))

        '<제8조 삭제 < 1995. 5. 15.> 로 보정>
        Dim delStr As String = ""
        Dim addStr As String = ""
        Dim revItem2 As String = ""

        ' A blank item, such as the gap between two adjacent groups, clears the pending 이동 text in
        ' revItem2, so it is only carried into the very next item.
        For Each item As String In revCmd2.Split(",")
            If Trim(item).Length = 0 Then
                revItem2 = ""
            Else
                Dim revItem As String = Trim(item)

                Dim dateStr As String = UtilString.RegExpReturnSubMatch("\d{4}\.\s?\d{1,2}\.\s?\d{1,2}\.?", revItem)
                Dim addStr2 As String = ""

                Dim dateDate As DateTime = Nothing
                Dim dateStr3 As String = ""

                If dateStr.Length > 0 Then

                    ' addStr2 is the label written before the date, such as "개정" in "개정 D".
                    ' dateStr3 reprints the date as "yyyy. M. d." so equal dates compare equal
                    ' whatever their spacing.
                    addStr2 = Trim(revItem.Substring(0, revItem.IndexOf(dateStr)))
                    dateDate = makeDateFormat(dateStr)
                    dateStr3 = dateDate.ToString("yyyy. M. d.")
                    ' 삭제 overrides everything gathered so far with "삭제 <date>" and clears addStr;
                    ' later items can still extend the result.
                    If revItem.StartsWith("삭제") Then
                        delStr = "삭제 <" & dateStr3 & ">"
                        addStr = ""
                    ElseIf (revItem.StartsWith("신설") Or
                        revItem.StartsWith("전문개정")) Then

                        ' 신설 and 전문개정 restart delStr with their own label and date, and only 신설
                        ' also drops the collected move groups.
                        delStr = addStr2 & " " & dateStr3

                        If Not revItem.StartsWith("전문개정") Then
                            addStr = ""
                        End If
                    ElseIf (revItem.StartsWith("종전") And revItem2.Length > 0) Or revItem.Contains("이동") Then

                        Dim addStr3 As String = ""
                        If revItem.StartsWith("종전") And revItem2.Length > 0 Then
                            ' For example, with bIsJo and pending text "X", the item "종전 Y D"
                            ' yields "[X, 종전 Y D]"; an identical group already in addStr is not
                            ' added twice.
                            addStr3 = IIf(bIsJo, "[", "<") & revItem2 & ", " & addStr2 & " " & dateStr3 & IIf(bIsJo, "]", ">")
                        ElseIf revItem.Contains("이동") Then
                            addStr3 = IIf(bIsJo, "[", "<") & addStr2 & " " & dateStr3 & IIf(bIsJo, "]", ">")
                        End If

                        If addStr.Contains(addStr3) = False Then
                            addStr &= addStr3
                        End If
                    Else
                        ' A bare date extends the current label. "<개정 D1, D2>" gives the items "개정
                        ' D1" and "D2", so delStr becomes "개정 D1, D2", and a date already present
                        ' is not repeated.
                        If revItem.StartsWith(dateStr) Then

                            If delStr.Length > 0 And Not delStr.Contains(dateStr3) Then
                                delStr &= ", " & dateStr3
                            ElseIf delStr.Length <= 0 Then
                                delStr = dateStr3
                            End If

                        Else
                            ' A label ending in 삭제, such as "제8조 삭제 D", collapses to "삭제 <D>" and
                            ' discards the move groups.
                            If addStr2.EndsWith("삭제") Then
                                delStr = "삭제 <" & dateStr3 & ">"
                                addStr = ""
                            Else
                                If delStr.Length = 0 Then

                                    delStr = addStr2 & " " & dateStr3
                                ElseIf delStr.Length > 0 And Not delStr.Contains(dateStr3) Then
                                    delStr &= ", " & dateStr3
                                End If
                            End If

                        End If

                    End If
                    ' Any dated item consumes the pending 이동 text, so it can only pair with the
                    ' item right after it.
                    revItem2 = ""
                Else
                    ' Outside article level, items without a date are dropped.
                    If bIsJo And dateStr.Length = 0 And revItem.Contains("이동") Then
                        'JO단위에서 날짜 없는 이동 문구는 다음 항목에서 사용
                        revItem2 = revItem
                    End If
                End If
            End If
        Next

        '[ ] 추가
        If delStr.Length > 0 Then
            ' Non-deletion results are wrapped in [ ] at article level and in < > otherwise, so
            ' "개정 D1, D2" becomes "<개정 D1, D2>". A 삭제 result already carries its own "<date>".
            If Not delStr.StartsWith("삭제") Then
                delStr = IIf(bIsJo, "[", "<") & delStr & IIf(bIsJo, "]", ">")
            End If
        End If

        If addStr.Trim.Length > 0 Then

            ' Move groups follow the main tag after a single space, or stand alone when there is
            ' no main tag.
            If delStr.Trim.Length > 0 Then
                delStr = UtilString.TrimRight(delStr) & " " & addStr.Trim
            Else
                delStr = addStr.Trim
            End If
        End If

        Return delStr
    End Function


    ''' <summary>
    ''' 한글문서의 [개정내용]부분의 패턴을 수정해준다.
    ''' </summary>
    ''' <param name="hwpCtrl">한글문서</param>
    ''' <remarks></remarks>
    Private Sub RevCommandFixTool(ByRef hwpCtrl As LEHwpEdit)

        ' Rewrites the tag run of every paragraph in place, colours it red and removes a doubled
        ' trailing 삭제. An exception inside one paragraph is swallowed so the walk goes on.
        If hwpCtrl Is Nothing Then Exit Sub

        Dim revTagStr As String = "  "
        Dim sRow As Integer
        Dim sCol As Integer
        Dim sPa As Integer
        Dim edRow As Integer
        Dim edCol As Integer
        Dim edPa As Integer
        Dim stCol As Integer

        ' The second value GetPos reports at the document end (edCol) and at the first paragraph
        ' start (stCol) bounds the loop. The loop runs edCol - stCol + 1 times; i itself is
        ' unused, and the cursor is advanced by MoveNextPara.
        hwpCtrl.UtilHwp.MovePos(3)
        hwpCtrl.UtilHwp.GetPos(edRow, edCol, edPa)

        hwpCtrl.UtilHwp.MovePos(2)
        hwpCtrl.UtilHwp.MoveParaBegin()
        hwpCtrl.UtilHwp.GetPos(edRow, stCol, edPa)

        Dim revCmdText As String
        Dim revCmdFixed As String

        Dim paraText As String
        Dim paraText2 As String
        Dim paraText3 As String
        Dim revPos As Integer
        Dim revPos2 As Integer
        Dim delPos As Integer
        Dim bIsJo As Boolean

        For i As Integer = stCol To edCol
            '각 단락별 처리
            hwpCtrl.UtilHwp.MoveParaBegin()
            ' In this method sCol serves as the paragraph and sPa as the character offset when
            ' text is selected below.
            hwpCtrl.UtilHwp.GetPos(sRow, sCol, sPa)

            paraText = ""
            hwpCtrl.UtilHwp.GetTextPara(paraText)

            revCmdText = ""
            ' These are reset each time because getBodyRevArea leaves them untouched when it finds
            ' nothing; revPos -1 means the paragraph has no tag run.
            revPos = -1
            revPos2 = -1
            bIsJo = False

            Try
                '삭제, 개정, rev 범위 찾기
                getBodyRevArea(paraText, revCmdText, revPos, revPos2, bIsJo)

                If revPos <> -1 Then
                    revCmdFixed = RevCommandFix(revCmdText, bIsJo)
                    Dim addSpace As Boolean = True
                    ' When the body already ends in 삭제 and the fixed tag also starts with 삭제,
                    ' revPos moves back two characters so the body's 삭제 is replaced rather than
                    ' repeated. When only one side has it, two spaces are put in front instead; in
                    ' both cases revTagStr is not added.
                    If RTrim(paraText.Substring(0, revPos)).EndsWith("삭제") Or revCmdFixed.StartsWith("삭제") Then
                        If RTrim(paraText.Substring(0, revPos)).EndsWith("삭제") And revCmdFixed.StartsWith("삭제") Then
                            revPos = RTrim(paraText.Substring(0, revPos)).Length - 2
                        ElseIf (RTrim(paraText.Substring(0, revPos)).EndsWith("삭제") And Not revCmdFixed.StartsWith("삭제")) _
                            Or (Not RTrim(paraText.Substring(0, revPos)).EndsWith("삭제") And revCmdFixed.StartsWith("삭제")) Then
                            revCmdFixed = "  " & revCmdFixed
                        End If
                        addSpace = False
                    End If

                    ' The offsets are relative to the paragraph text; adding sPa converts them to
                    ' positions the editor's selection uses.
                    revPos += sPa
                    revPos2 += sPa

                    hwpCtrl.UtilHwp.SelectText(sCol, revPos, sCol, revPos2)
                    ' An empty result removes the whole paragraph. Continue For skips the
                    ' MoveNextPara at the bottom of the loop.
                    If revCmdFixed.Trim.Length = 0 Then
                        '필요없으면 삭제
                        hwpCtrl.UtilHwp.deletePara()
                        hwpCtrl.UtilHwp.DeleteBlankPara()
                        Continue For
                    Else
                        hwpCtrl.UtilHwp.Delete()
                        ' revTagStr supplies the two-space gap between body and tag unless the 삭제
                        ' handling above already did.
                        hwpCtrl.UtilHwp.InsertText(IIf(addSpace, revTagStr, ""))
                        hwpCtrl.UtilHwp.InsertText(revCmdFixed)

                        ' The inserted text is searched forward from the paragraph start to select
                        ' it for formatting, so the first match gets the style.
                        hwpCtrl.UtilHwp.MoveParaBegin()
                        If hwpCtrl.UtilHwp.findText(revCmdFixed, UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.scopeAll, "") = True Then
                            hwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
                            hwpCtrl.UtilHwp.setFontSize(12)
                            ' Rewritten tags are marked in red at size 12.
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                        End If
                    End If
                Else
                    '삭제문만 나오는 경우 없애주는 부분
                    paraText2 = RTrim(removeCrLf(paraText))

                    ' Only a doubled ending is trimmed. For "제3조 삭제 삭제", paraText3 is "제3조 삭제" (6
                    ' characters), which itself ends in 삭제, so characters 6 to 9, the trailing "
                    ' 삭제", are deleted.
                    If paraText2.EndsWith("삭제") Then
                        paraText3 = RTrim(paraText2.Substring(0, paraText2.LastIndexOf("삭제")))
                        delPos = paraText3.Length

                        If RTrim(paraText2.Substring(0, delPos)).EndsWith("삭제") Then
                            hwpCtrl.UtilHwp.SelectText(sCol, delPos, sCol, paraText2.Length)
                            hwpCtrl.UtilHwp.Delete()
                        End If
                    End If
                End If
            Catch e As Exception
                '스킵
            End Try

            ' Reached even after a swallowed exception, so a failing paragraph is skipped, not
            ' retried.
            hwpCtrl.UtilHwp.MoveNextPara()
        Next

    End Sub

#End Region

    ''' <summary>as-is 개정명령 전처리 대상: as-is 개정명령(AS_IS_TOOL)이 든 별표/서식</summary>
    Private Function TMP_SUNGWHAN_APPEND(ByVal item As LawViewMainLawDataSub) As Boolean
        Dim data As LawViewHwpData = Nothing
        ' The dictionary is checked for Nothing first and read with TryGetValue, so entries
        ' without AS_IS_TOOL data or with empty data return False instead of throwing.
        Return item.LawViewHwpData IsNot Nothing AndAlso item.LawViewHwpData.TryGetValue(LawWorkDetType.AS_IS_TOOL, data) AndAlso Not String.IsNullOrEmpty(data.HwpData)
    End Function

    Private Function TMP_SUNGWHAN_AS_IS(ByVal item As LawViewMainLawDataSub) As Boolean
        ' AS_IS entries are filtered by exactly the same rule as append entries.
        Return TMP_SUNGWHAN_APPEND(item)
    End Function

End Class
