' Scans the context text of the current law, paragraph by paragraph, and collects layout errors
' into errorList_joContext. It checks for a lone first paragraph, revision histories written
' mid-text or with the wrong brackets, and sentences that already contain the following item's
' number. fnCheckJoContext loads the text into a private LEHwpEdit and parses each paragraph with
' IndexParser. It matches each paragraph against revCoreData's modified-part list to find the part
' that errors attach to, and skips multi-paragraph square-bracket history blocks.
' getFirstContainsIndex finds where a following index symbol appears inside one paragraph. The
' same queue lists go to it on every paragraph, so any state kept in them spans the whole
' document.
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

Partial Public Class uSubModifiedDocCheck
    Inherits UserControl

    Sub fnCheckJoContext()
        ' The editor belongs to this method alone and is disposed in the Finally block on every
        ' exit path, including the early Exit Sub returns.
        Dim hweditor_checkJoContext As New LEHwpEdit
        Try
            'load hwpfile
            Dim strHwpData As String
            ' Any view type other than Revision is read as Original when fetching data. ParentForm
            ' must be a frmMain, or the CType conversion throws.
            Dim curLawType As LawViewType = CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType
            If curLawType <> LawViewType.Revision Then
                curLawType = LawViewType.Original
            End If
            strHwpData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(curLawType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Context).HwpData

            hweditor_checkJoContext.UtilHwp.SetData(strHwpData, False)

            Dim st, ed As Integer
            Dim chkType As LawPartType

            ' The list is replaced before the early exits below, so callers see an empty list
            ' rather than results from an earlier run.
            errorList_joContext = New List(Of ErrorCollectData)

            Dim parent_law As LawPart = Nothing
            Dim cur_mno As Integer = 0

            If CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.Revision Then
                Exit Sub
            End If
            ' The modified-part list is required, because each parsed paragraph is matched against
            ' it to find its parent part.
            If Me.revCoreData.m_body_ctxt_data Is Nothing OrElse Me.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                Exit Sub
            End If
            revCoreData.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType

            ' paraEndCnt is the last paragraph index. It drives both the progress percentage and
            ' the end of the main loop.
            Dim paraEndCnt As Integer = hweditor_checkJoContext.UtilHwp.getLastPara
            Dim indent_dup_queue As New List(Of LawPartType)
            Dim pNo_queue As New List(Of Integer)
            Dim pSn_queue As New List(Of Integer)
            ' While historyStart is true, paragraphs belong to an open square-bracket history
            ' block and skip every check.
            Dim historyStart As Boolean = False

            Do While True
                Dim wbHeadStr As String = hweditor_checkJoContext.UtilHwp.GetParaText(-1).Trim
                Dim curParaCnt As Integer = hweditor_checkJoContext.UtilHwp.GetPara

                Dim curLawPart As LawPart

                curLawPart = IndexParser.PARSE_ITEM_CONT(wbHeadStr, LawPartType.nope)
                If paraEndCnt > 0 Then
                    ' Progress is the cursor paragraph over the last paragraph, e.g. paragraph 50
                    ' of 200 reports 25.
                    LoadingHelper.ProgressBarPerformStep(CInt(100 * (curParaCnt / paraEndCnt)), "")
                End If
                ' A paragraph that starts with "[" and has more "[" than "]" opens a history block
                ' that continues in later paragraphs.
                If wbHeadStr.Trim.IndexOf("[") = 0 Then
                    Dim histBraceStCnt As Integer = UtilString.containCount(wbHeadStr, "[")
                    Dim histBraceEndCnt As Integer = UtilString.containCount(wbHeadStr, "]")
                    If histBraceStCnt > histBraceEndCnt Then
                        ' Saves the cursor, then looks ahead about a hundred paragraphs or to the
                        ' end. historyStart is set only if some later line ends with "]" and has
                        ' more "]" than "[", e.g. "B]" after "[A".
                        hweditor_checkJoContext.UtilHwp.GetPos(st, curParaCnt, ed)
                        Dim loopCnt As Integer = 0
                        Do While True
                            Dim tmpHistItem As String = hweditor_checkJoContext.UtilHwp.GetParaText(-1)
                            If tmpHistItem.Trim.EndsWith("]") Then
                                histBraceStCnt = UtilString.containCount(tmpHistItem, "[")
                                histBraceEndCnt = UtilString.containCount(tmpHistItem, "]")
                                If histBraceStCnt < histBraceEndCnt Then
                                    historyStart = True
                                End If
                            End If
                            If loopCnt > 100 Or hweditor_checkJoContext.UtilHwp.GetPara >= paraEndCnt Then
                                Exit Do
                            Else
                                loopCnt += 1
                                hweditor_checkJoContext.UtilHwp.MoveNextPara()
                            End If
                        Loop
                        ' Restores the cursor so the main loop still visits every paragraph in
                        ' order.
                        hweditor_checkJoContext.UtilHwp.SetPos(st, curParaCnt, ed)
                    End If
                Else
                    ' Inside a block, a line ending in "]" with more closers than openers ends it.
                    ' Because the flag is cleared before the check below, that closing line is
                    ' itself checked, while the opening line and the lines in between are skipped.
                    If historyStart Then
                        If wbHeadStr.Trim.EndsWith("]") Then
                            Dim histBraceStCnt As Integer = UtilString.containCount(wbHeadStr, "[")
                            Dim histBraceEndCnt As Integer = UtilString.containCount(wbHeadStr, "]")
                            If histBraceStCnt < histBraceEndCnt Then
                                historyStart = False
                            End If

                        End If
                    End If
                End If

                If Not historyStart And wbHeadStr.Trim.Length > 0 Then
                    ' The first-paragraph rule applies only to a Normal context item numbered 1
                    ' with sub-number 0 whose root part is known. The empty Then branch skips all
                    ' other cases.
                    If parent_law Is Nothing OrElse parent_law.getRootLaw Is Nothing OrElse curLawPart.m_ctxt_type <> LawCommonCd.ContextType.Normal OrElse CType(curLawPart, LawPartDtl).m_indx_type <> LawPartType.context OrElse CType(curLawPart, LawPartDtl).m_item_mno <> 1 OrElse CType(curLawPart, LawPartDtl).m_item_sno <> 0 Then

                    Else
                        ' Counts the root's children numbered 1 or less. For example, children
                        ' numbered 1 and 2 give a count of 1, so the error is raised.
                        Dim hangCount As Integer = 0
                        For Each hang As LawPart In parent_law.getRootLaw.m_child_list
                            If CType(hang, LawPartDtl).m_item_mno <= 1 Then
                                hangCount += 1
                            End If
                        Next
                        If hangCount <= 1 Then
                            ' The reported position is one past the index symbol's offset in the
                            ' item's content.
                            addErrorToList(errorList_joContext, parent_law.getRootLaw, CheckProcessType.AUTO_CONFIRM, String.Concat("제1항(", CType(curLawPart, LawPartDtl).m_indx_symb, ")은 조 제목 다음에 기술되어야 합니다."), CType(curLawPart, LawPartDtl).m_ctxt_cont.IndexOf(CType(curLawPart, LawPartDtl).m_indx_symb) + 1, 0, True)
                        End If
                    End If
                    ' The search moves forward only, from cur_mno, and matches on context type,
                    ' index type, number and sub-number. Advancing cur_mno past a match makes a
                    ' repeated number match the next occurrence. The search stops at a Normal part
                    ' with index type 7 to 11, leaving the previous parent in place.
                    For lawp_idx = cur_mno To revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count - 1
                        Dim lawp As LawPart = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Item(lawp_idx)
                        If lawp.m_ctxt_type = curLawPart.m_ctxt_type And CType(lawp, LawPartDtl).m_indx_type = CType(curLawPart, LawPartDtl).m_indx_type And CType(lawp, LawPartDtl).m_item_mno = CType(curLawPart, LawPartDtl).m_item_mno And CType(lawp, LawPartDtl).m_item_sno = CType(curLawPart, LawPartDtl).m_item_sno Then
                            parent_law = lawp
                            cur_mno = lawp_idx + 1
                            Exit For
                        ElseIf lawp.m_ctxt_type = LawCommonCd.ContextType.Normal And CType(lawp, LawPartDtl).m_indx_type >= 7 And CType(lawp, LawPartDtl).m_indx_type <= 11 Then
                            Exit For
                        End If
                    Next
                    ' If the very first paragraphs find no match, the parsed part itself becomes
                    ' the parent.
                    If parent_law Is Nothing Then
                        parent_law = curLawPart
                    End If

                    hweditor_checkJoContext.UtilHwp.GetPos(st, curParaCnt, ed)
                    ' For a stdrev item whose content does not end with "]", any history match
                    ' inside it is reported against the root part. The content is then removed
                    ' from wbHeadStr so the later checks see only the remaining text.
                    If CType(curLawPart, LawPartDtl).m_indx_type = LawPartType.stdrev AndAlso Not CType(curLawPart, LawPartDtl).m_ctxt_cont.Trim.EndsWith("]") Then
                        Dim rev_matches As List(Of String) = UtilString.getMatches(CType(curLawPart, LawPartDtl).m_ctxt_cont, PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)
                        If rev_matches IsNot Nothing AndAlso rev_matches.Count > 0 Then
                            addErrorToList(errorList_joContext, parent_law.getRootLaw, CheckProcessType.AUTO_CONFIRM, "조문 내에 개정이력이 기술되어 있습니다. 조문 개정이력은 조문 마지막 줄에 기술하여야 합니다.", CType(curLawPart, LawPartDtl).m_ctxt_cont.IndexOf(rev_matches(0)), rev_matches(0).Length, True)
                        End If
                        If wbHeadStr.IndexOf(CType(curLawPart, LawPartDtl).m_ctxt_cont.Trim) >= 0 Then
                            wbHeadStr = wbHeadStr.Replace(CType(curLawPart, LawPartDtl).m_ctxt_cont.Trim, "").Trim
                        End If
                    End If
                    ' For an article-level paragraph, if removing every history match leaves
                    ' nothing, the line was history only. If it also does not start with "[", the
                    ' history lacks square brackets.
                    If curLawPart.m_ctxt_type = LawCommonCd.ContextType.Jo AndAlso wbHeadStr.Trim.Length > 0 Then

                        Dim jo_history_content = wbHeadStr
                        Dim rev_matches As List(Of String) = UtilString.getMatches(jo_history_content, PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)
                        If rev_matches IsNot Nothing AndAlso rev_matches.Count > 0 Then
                            For Each sRev As String In rev_matches
                                If jo_history_content.IndexOf(sRev) >= 0 Then
                                    jo_history_content = jo_history_content.Replace(sRev, "")
                                End If
                            Next
                            If jo_history_content.Trim.Length = 0 AndAlso wbHeadStr.Trim.IndexOf("[") <> 0 Then
                                addErrorToList(errorList_joContext, parent_law.getRootLaw, CheckProcessType.AUTO_CONFIRM, "조문의 개정이력은 ""["" 및 ""]""를 이용하여 기술해야 합니다.", 0, 0, True)

                            End If
                        End If
                        ' Strips the article content so only trailing text such as a history
                        ' remains for the checks below.
                        If wbHeadStr.IndexOf(CType(curLawPart, LawPartDtl).m_ctxt_cont.Trim) >= 0 Then
                            wbHeadStr = wbHeadStr.Replace(CType(curLawPart, LawPartDtl).m_ctxt_cont.Trim, "").Trim
                        End If
                    End If
                    ' Each history match becomes "@". For example, "A H B" becomes "A @ B", and
                    ' the non-blank B after "@" raises the mid-text error. "A H" becomes "A @",
                    ' and if the original line does not end with ">", the angle-bracket error is
                    ' raised.
                    Dim matchObjects As List(Of String) = UtilString.getMatches(wbHeadStr, PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)
                    If matchObjects IsNot Nothing AndAlso matchObjects.Count > 0 Then
                        Dim str_only_matched As String = wbHeadStr
                        For Each matchStr In matchObjects
                            If str_only_matched.IndexOf(matchStr) >= 0 Then
                                str_only_matched = str_only_matched.Replace(matchStr, "@")
                            End If
                        Next
                        str_only_matched = str_only_matched.Trim
                        ' Peels off trailing "<...>" groups one at a time, e.g. "A @ <x>" becomes
                        ' "A @", so a history already in angle brackets is not mistaken for text
                        ' after "@".
                        Do While str_only_matched.EndsWith(">") AndAlso str_only_matched.LastIndexOf("<") >= 0
                            str_only_matched = str_only_matched.Substring(0, str_only_matched.LastIndexOf("<")).Trim
                        Loop

                        If str_only_matched.IndexOf("@") >= 0 AndAlso str_only_matched.Substring(str_only_matched.IndexOf("@")).Replace("@", "").Trim.Length > 0 AndAlso Not str_only_matched.EndsWith("]") Then
                            addErrorToList(errorList_joContext, parent_law, CheckProcessType.AUTO_CONFIRM, "본문 내에 개정이력이 기술되어 있습니다. 개정이력은 본문 마지막에 기술하여야 합니다.", wbHeadStr.IndexOf(matchObjects(0)), matchObjects(0).Length, True)
                        ElseIf str_only_matched.Trim.EndsWith("@") AndAlso Not wbHeadStr.Trim.EndsWith(">") Then
                            addErrorToList(errorList_joContext, parent_law, CheckProcessType.AUTO_CONFIRM, "조문 이외의 개정이력은 ""<"" 및 "">""를 이용하여 기술해야 합니다.", wbHeadStr.IndexOf(matchObjects(0)), matchObjects(0).Length, True)
                        End If
                    End If

                    ' chkType, st_sym and next_idx are outputs of getFirstContainsIndex and are
                    ' reset for every paragraph.
                    chkType = 0
                    Dim next_idx As String = ""
                    Dim st_sym As Integer = 0

                    ' Re-reads the raw paragraph, because wbHeadStr may have had content removed
                    ' above.
                    Dim curParaText As String = hweditor_checkJoContext.UtilHwp.GetParaText(-1).Trim
                    getFirstContainsIndex(curParaText, chkType, st_sym, next_idx, indent_dup_queue, pNo_queue, pSn_queue)
                    If next_idx.Trim.Length > 0 Then
                        Dim preIndent As LawPartType = 0
                        Dim preNo As Integer
                        Dim preSn As Integer
                        IndexParser.getIndexInfo(next_idx, preIndent, preNo, preSn)

                        Dim isHyang As Boolean = True
                        Dim getParaHeadText As String = ""
                        Dim compIndexNo, compIndexSn As Integer
                        Dim indexStPosP, indexStPosLine, indexStPosChar As Integer
                        ' Looks ahead up to 101 paragraphs for how the found symbol really
                        ' continues, ignoring index types outside 7 to 18. A paragraph of the same
                        ' type that starts with next_idx, or a lower expected number, clears
                        ' isHyang. With chkType 11 or more, types 7 to 10 are passed over. A lower
                        ' type ends the search with isHyang still true.
                        For tryCnt As Integer = 0 To 100
                            hweditor_checkJoContext.UtilHwp.MoveNextPara()
                            hweditor_checkJoContext.UtilHwp.GetPos(indexStPosP, indexStPosLine, indexStPosChar)
                            getParaHeadText = hweditor_checkJoContext.UtilHwp.GetParaText(-1)
                            If getParaHeadText.Trim.Length > 0 Then
                                IndexParser.getIndexInfo(getParaHeadText, preIndent, compIndexNo, compIndexSn)
                                If preIndent > 18 Or preIndent < 7 Then
                                    Continue For
                                End If
                                If preIndent = chkType Then
                                    If getParaHeadText.Trim.IndexOf(next_idx) = 0 OrElse preSn > 0 OrElse preNo > compIndexNo Then
                                        isHyang = False
                                    End If
                                    Exit For
                                ElseIf chkType >= 11 And preIndent >= 7 AndAlso preIndent < 11 Then
                                    Continue For
                                ElseIf chkType > preIndent Then
                                    Exit For
                                End If

                            End If
                            ' Ends the look-ahead at the last paragraph so it never runs past the
                            ' document.
                            If indexStPosLine >= paraEndCnt Then
                                Exit For
                            End If
                        Next
                        ' Returns the cursor to the current paragraph before the main loop
                        ' advances.
                        hweditor_checkJoContext.UtilHwp.SetPos(st, curParaCnt, st_sym)
                        ' A found type above 18 or a parsed type below 7 is outside the checked
                        ' range, so no error is raised.
                        If chkType > 18 Or preIndent < 7 Then

                            isHyang = False
                        End If


                        If isHyang Then
                            ' The error span is the symbol's offset and length within wbHeadStr.
                            addErrorToList(errorList_joContext, parent_law, CheckProcessType.AUTO_CONFIRM, String.Concat("문장 내에 다음번호(""", next_idx, """) 내용이 포함되어 있습니다."), wbHeadStr.IndexOf(next_idx), next_idx.Length, True)
                        End If
                    End If
                End If

                ' The last paragraph is checked before the loop ends; otherwise the cursor moves
                ' one paragraph forward.
                If curParaCnt >= paraEndCnt Then
                    Exit Do
                End If
                hweditor_checkJoContext.UtilHwp.MoveNextPara()
            Loop

        Catch thEx As ThreadInterruptedException
        Catch thEx As ThreadAbortException
        Catch ex As Exception
            ' A thread interrupt or abort ends the check quietly; any other exception propagates
            ' to the caller.
            Throw ex
        Finally
            hweditor_checkJoContext.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Finds the first index symbol that appears after the start of one paragraph's text. It
    ''' returns its type, symbol and character position through the ByRef arguments, or clears the
    ''' type and symbol when none qualifies.
    ''' </summary>
    Sub getFirstContainsIndex(ByVal inText As String, ByRef nextFindIdxType As LawPartType, ByRef stPos As Integer, ByRef nextFindIdxSymbol As String, ByVal partType_queue As List(Of LawPartType), ByVal idxNo_queue As List(Of Integer), ByVal idxSn_queue As List(Of Integer))
        Try
            uSubJoCheckNumber.getContainsIndex(inText, nextFindIdxType, nextFindIdxSymbol, partType_queue, idxNo_queue, idxSn_queue)
            ' Occurrences of the symbol followed by "의" become "@", so a reference to that item is
            ' not counted. The following test clears the result when the symbol is then missing
            ' (-1) or sits at the very start (0).
            inText = UtilString.replaceAll(inText, nextFindIdxSymbol & "의", "@")
            If nextFindIdxSymbol.Trim.Length > 0 AndAlso inText.IndexOf(nextFindIdxSymbol) <= 0 Then

                nextFindIdxType = LawPartType.nope
                nextFindIdxSymbol = ""
                Exit Sub
            End If
            If nextFindIdxSymbol.Trim.Length > 0 Then
                '본문 앞쪽에 다음번호가 연달아서 있는 경우(예: "다.가.1")
                If inText.Trim.IndexOf(nextFindIdxSymbol) = 0 Then
                    nextFindIdxType = LawPartType.nope
                    nextFindIdxSymbol = ""
                End If

                Dim loopCnt As Integer = 0

                Dim preText As String = ""
                Dim preParsedText As String = ""

                ' Repeatedly asks getContainsIndex about the text before the current candidate,
                ' and takes any earlier symbol found past position 0. It stops when that prefix
                ' stops changing, when nothing is found, or after twelve rounds.
                Do While True
                    Dim preFindIdxType As LawPartType = 0
                    Dim preFindIdxSymbol As String = ""

                    preText = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))
                    If preText.Trim.Length = 0 Then
                        Exit Do
                    End If
                    uSubJoCheckNumber.getContainsIndex(preText, preFindIdxType, preFindIdxSymbol, partType_queue, idxNo_queue, idxSn_queue)
                    If Not preText.Equals(preParsedText) AndAlso preFindIdxSymbol IsNot Nothing AndAlso preFindIdxSymbol.Trim.Length <> 0 Then

                    Else
                        Exit Do
                    End If

                    preParsedText = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))
                    If preFindIdxSymbol.Trim.Length > 0 AndAlso inText.Trim.IndexOf(preFindIdxSymbol) > 0 Then
                        nextFindIdxType = preFindIdxType
                        nextFindIdxSymbol = preFindIdxSymbol
                    End If

                    If loopCnt > 10 Then
                        Exit Do
                    End If
                    loopCnt += 1
                Loop

                ' stPos starts at the first occurrence of the chosen symbol.
                stPos = inText.IndexOf(nextFindIdxSymbol)
                preText = inText.Substring(0, stPos)
                loopCnt = 0

                ' An occurrence left inside an unclosed "<", "[" or "(" is skipped. For example,
                ' "(see X" puts X inside parentheses, so the next occurrence is tried, up to five
                ' times. If none remains, the result is cleared.
                Do While preText.LastIndexOf("<") > preText.LastIndexOf(">") OrElse preText.LastIndexOf("[") > preText.LastIndexOf("]") OrElse preText.LastIndexOf("(") > preText.LastIndexOf(")")
                    stPos = inText.IndexOf(nextFindIdxSymbol, stPos + 1)
                    If stPos < 0 Then
                        nextFindIdxType = LawPartType.nope
                        nextFindIdxSymbol = ""
                        Exit Do
                    End If
                    preText = inText.Substring(0, stPos)
                    If loopCnt > 3 Then
                        Exit Do
                    End If
                    loopCnt += 1
                Loop

            End If
        Catch thEx As ThreadAbortException
        Catch thEx As ThreadInterruptedException
        Catch ex As Exception
            ' Same exception policy as fnCheckJoContext: thread interrupts and aborts are
            ' swallowed and anything else is rethrown.
            Throw ex
        End Try
    End Sub

End Class
