' Checks how paragraph and item numbers are recognised in a law body that is loaded into an HWP
' editor, and collects the problems it finds in errorList_joContext. fnCheckJoContext walks the
' editor paragraph by paragraph up to the last paragraph index and parses each line with
' IndexParser. It matches each parsed line, in order, against revCoreData's
' ModifiedPart.PartLawList, and the matched part becomes the owner of errors for the text that
' follows. It also checks where revision histories are placed, tracks open bracket blocks, and
' uses getFirstContainsIndex to find a later item number written inside a sentence. The inner
' scans move the editor cursor and put it back with GetPos/SetPos, so the main loop's own
' MoveNextPara stays in step.
Partial Public Class uSubJoCheckNumber : Inherits UserControl

    ''' <summary>
    ''' Supplies both the HWP body of the law and its revision type; it must be set before
    ''' fnCheckJoContext runs, or the first member access fails.
    ''' </summary>
    Private workspaceDataList As Biz.Structure.View.LawViewMainList



    ''' <summary>
    ''' procCurrentStep only feeds the "[step/total]" loading message. Errors are rebuilt from
    ''' scratch on each call, so running it twice leaves only the latest result.
    ''' </summary>
    Public Sub fnCheckJoContext(ByVal procCurrentStep As Integer)
        ' The editor is a scratch copy that holds the loaded body; Using disposes it on every
        ' exit, including the early Exit Sub.
        Using hwpCtrl As New FrameWork.HwpControl.LEHwpEdit
            Try
                '2. 조문번호 요소 부분의 오류 검사 및 제목과의 일관성 검사
                Dim lawViewType As FrameWork.Com.LawViewType = CType(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType, FrameWork.Com.LawViewType)

                '20160212
                ' - 개정문은 LawViewType이 Law로 들어오기 때문에 제개정 로직이 제대로 동작하지 않음.
                ' - 개정문은 개정문으로 들어 올 수 있게 수정.
                If lawViewType <> FrameWork.Com.LawViewType.Rev Then
                    ' Every view type except Rev is read as Law, so the body is always fetched
                    ' from either the Law or the Rev data.
                    lawViewType = FrameWork.Com.LawViewType.Law
                End If
                ' Takes the CTRL_LAWCONT HWP data of the single law entry fetched with an empty
                ' key; this is the text that every later paragraph read comes from.
                Dim modLawHwp As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(lawViewType, Nothing).GetLawData("").LawViewHwpData(FrameWork.Com.LawWorkDetType.CTRL_LAWCONT).HwpData

                ' Loading replaces the editor contents, so all following GetPara/GetParaText calls
                ' refer to this body.
                hwpCtrl.UtilHwp.SetData(modLawHwp, False)

                FrameWork.Com.LoadingHelper.LoadingMessageFirst(String.Format("[{0}/{1} 단계]조문번호 인식 오류검사를 진행하고 있습니다.", procCurrentStep, procTotalStep))

                '조문번호 인식 오류 목록을 초기화 한다.
                errorList_joContext = New List(Of Biz.Structure.ErrorCollectData)

                ' For a Rev view the branch is empty, so the error list stays empty and only the
                ' type labelling and progress step below run.
                If CType(CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType, FrameWork.Com.LawViewType) = FrameWork.Com.LawViewType.Rev Then

                Else
                    ' Without a parsed body and its ModifiedPart there is nothing to match
                    ' against, so the check ends before any paragraph is read.
                    If revCoreData.m_body_ctxt_data Is Nothing OrElse revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                        Exit Sub
                    End If

                    '1.1. 조문번호 요소 부분의 오류 검사 및 제목과의 일관성 검사 - 파싱 및 필수 항목 확인
                    revCoreData.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType

                    ' The last paragraph index is both the loop's stop mark and the denominator of
                    ' the progress percentage, e.g. paragraph 30 of 120 reports 25.
                    Dim startPara As Integer = hwpCtrl.UtilHwp.getLastPara()
                    ' Cursor into PartLawList: matching only searches from here onward, so parts
                    ' are consumed in document order and never matched twice.
                    Dim startLookIndexNo As Integer = 0
                    Dim parentLawPart As Biz.Structure.LawPart = Nothing
                    ' These three lists are passed on every call to getFirstContainsIndex and
                    ' through it to getContainsIndex, so whatever they hold carries over from one
                    ' paragraph to the next.
                    Dim linkTypeQ As New List(Of FrameWork.Com.LawPartType)
                    Dim linkNoQ As New List(Of Integer)
                    Dim linkSnQ As New List(Of Integer)
                    ' True while the walk is inside a "[ ... ]" block that spans several
                    ' paragraphs; such paragraphs are skipped by all numbering checks.
                    Dim isChkBracket As Boolean = False

                    Dim subRuleCheckCount As Integer = 0
                    Dim belowStartNo As Integer

                    Do While True
                        Dim context As String = hwpCtrl.UtilHwp.GetParaText(-1).Trim()
                        Dim curPara As Integer = hwpCtrl.UtilHwp.GetPara()
                        ' Parsed as context text; the result is cast to LawPartDtl throughout, so
                        ' the parser is expected to return that subtype.
                        Dim la As Biz.Structure.LawPart = Biz.Structure.IndexParser.PARSE_ITEM_CONT(context, FrameWork.Com.LawPartType.CTXT)

                        ' Guards the division when the body has a single paragraph at index 0.
                        If startPara > 0 Then
                            FrameWork.Com.LoadingHelper.ProgressBarPerformStep(CInt(100 * (curPara / startPara)), "")
                        End If

                        ' A paragraph that opens with "[" and has more "[" than "]", e.g. "[별표 1"
                        ' with no close, starts a look-ahead for the line that closes it.
                        If context.Trim().IndexOf("[") = 0 Then
                            Dim gholhoStartCnt As Integer = FrameWork.Com.UtilString.containCount(context, "[")
                            Dim gholhoEndCnt As Integer = FrameWork.Com.UtilString.containCount(context, "]")

                            If gholhoStartCnt > gholhoEndCnt Then
                                Dim curPosIdx As Integer = 0
                                Dim posList As Integer
                                Dim posPara As Integer
                                Dim posPos As Integer
                                hwpCtrl.UtilHwp.GetPos(posList, posPara, posPos)

                                ' Scans at most 101 following paragraphs. A line ending with "]"
                                ' that has more closing than opening brackets marks the block, so
                                ' the following paragraphs are treated as bracketed until that
                                ' closing line is reached.
                                Do While True
                                    Dim loopCtxt As String = hwpCtrl.UtilHwp.GetParaText(-1)

                                    If loopCtxt.Trim().EndsWith("]") Then
                                        gholhoStartCnt = FrameWork.Com.UtilString.containCount(loopCtxt, "[")
                                        gholhoEndCnt = FrameWork.Com.UtilString.containCount(loopCtxt, "]")

                                        If gholhoStartCnt < gholhoEndCnt Then
                                            isChkBracket = True
                                        End If
                                    End If

                                    If curPosIdx > 100 Or hwpCtrl.UtilHwp.GetPara() >= startPara Then
                                        Exit Do
                                    End If

                                    curPosIdx += 1
                                    hwpCtrl.UtilHwp.MoveNextPara()
                                Loop

                                ' Returns the cursor to the opening paragraph, because the main
                                ' loop advances by one paragraph from here.
                                hwpCtrl.UtilHwp.SetPos(posList, posPara, posPos)
                            End If
                        ElseIf isChkBracket Then
                            ' Leaves the bracketed state only on a line that ends with "]" and
                            ' closes more brackets than it opens.
                            If context.Trim().EndsWith("]") Then
                                Dim gholhoStartCnt As Integer = FrameWork.Com.UtilString.containCount(context, "[")
                                Dim gholhoEndCnt As Integer = FrameWork.Com.UtilString.containCount(context, "]")

                                If gholhoStartCnt < gholhoEndCnt Then
                                    isChkBracket = False
                                End If
                            End If
                        End If

                        ' Empty lines and bracketed blocks are not checked and do not move the
                        ' PartLawList cursor.
                        If Not isChkBracket And context.Trim().Length > 0 Then
                            If FrameWork.Com.UtilString.removeBlank(context) = "<아래>" Then
                                belowStartNo = 1
                            End If

                            ' The error branch is the Else: it runs only when a part has already
                            ' been matched with a root, and the current line is circled paragraph
                            ' ① (number 1, sub-number 0) of plain context type.
                            If parentLawPart Is Nothing OrElse parentLawPart.getRootLaw() Is Nothing OrElse la.m_ctxt_type <> Biz.Structure.LawCommonCd.ContextType.CTXT OrElse CType(la, Biz.Structure.LawPartDtl).m_indx_type <> FrameWork.Com.LawPartType.PRGP_CIRCLE_NO OrElse CType(la, Biz.Structure.LawPartDtl).m_item_mno <> 1 OrElse CType(la, Biz.Structure.LawPartDtl).m_item_sno <> 0 Then
                            Else
                                '조문 내 제N항이 없고, 항이 하나 이상 존재할 경우
                                Dim chkHangCnt As Integer = 0
                                ' Counts the root's children numbered 1 or lower. One or none
                                ' means this ① is the first paragraph the article has, yet it came
                                ' after other text.
                                For Each laSub As Biz.Structure.LawPart In parentLawPart.getRootLaw().m_child_list
                                    If CType(laSub, Biz.Structure.LawPartDtl).m_item_mno <= 1 Then
                                        chkHangCnt = chkHangCnt + 1
                                    End If
                                Next

                                ' The error column is one past the symbol's offset in the content,
                                ' e.g. symbol at index 0 gives column 1.
                                If chkHangCnt <= 1 Then
                                    addErrorToList(errorList_joContext, parentLawPart.getRootLaw(), "조문번호 인식", "제1항(" & CType(la, Biz.Structure.LawPartDtl).m_indx_symb & ")은 조 제목 다음에 기술되어야 합니다.", CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.IndexOf(CType(la, Biz.Structure.LawPartDtl).m_indx_symb) + 1, 0)
                                End If

                            End If

                            ' Looks ahead for a part with the same context type, index type,
                            ' number and sub-number. On a hit it becomes the current owner and the
                            ' cursor moves past it.
                            For chkIdx As Integer = startLookIndexNo To revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count - 1
                                Dim tSubLaw As Biz.Structure.LawPart = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList(chkIdx)

                                If tSubLaw.m_ctxt_type = la.m_ctxt_type And _
                                    CType(tSubLaw, Biz.Structure.LawPartDtl).m_indx_type = CType(la, Biz.Structure.LawPartDtl).m_indx_type And _
                                    CType(tSubLaw, Biz.Structure.LawPartDtl).m_item_mno = CType(la, Biz.Structure.LawPartDtl).m_item_mno And _
                                    CType(tSubLaw, Biz.Structure.LawPartDtl).m_item_sno = CType(la, Biz.Structure.LawPartDtl).m_item_sno Then
                                    parentLawPart = tSubLaw
                                    startLookIndexNo = chkIdx + 1
                                    Exit For

                                ElseIf tSubLaw.m_ctxt_type = Biz.Structure.LawCommonCd.ContextType.CTXT And CType(tSubLaw, Biz.Structure.LawPartDtl).m_indx_type >= FrameWork.Com.LawPartType.PRGP_NO And CType(tSubLaw, Biz.Structure.LawPartDtl).m_indx_type <= FrameWork.Com.LawPartType.ARTICLE_NO Then
                                    Exit For
                                End If

                            Next

                            ' Before the first match, the parsed line itself owns any errors;
                            ' after that the last matched part keeps ownership.
                            If parentLawPart Is Nothing Then
                                parentLawPart = la
                            End If

                            Dim _posList As Integer
                            Dim _posPara As Integer
                            Dim _posPos As Integer
                            ' Stores where the owner was last seen. The column is kept aside to
                            ' restore the cursor after the next-number scan.
                            hwpCtrl.UtilHwp.GetPos(_posList, _posPara, _posPos)

                            parentLawPart.m_pos_list = _posList
                            parentLawPart.m_pos_para = _posPara

                            ' For an article line without a closing "]", a revision history
                            ' written inside the article content is reported at the offset of its
                            ' first match.
                            If CType(la, Biz.Structure.LawPartDtl).m_indx_type = FrameWork.Com.LawPartType.ARTICLE_NO AndAlso _
                             Not CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.Trim().EndsWith("]") Then

                                Dim gaejungList As List(Of String) = FrameWork.Com.UtilString.getMatches(CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont, FrameWork.Com.PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)
                                If gaejungList IsNot Nothing AndAlso gaejungList.Count > 0 Then
                                    addErrorToList(errorList_joContext, parentLawPart.getRootLaw(), "조문번호 인식", "조문 내에 개정이력이 기술되어 있습니다. 조문 개정이력은 조문 마지막 줄에 기술하여야 합니다.", CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.IndexOf(gaejungList(0)), gaejungList(0).Length)
                                End If

                                ' Removes the article content from the line, so the checks below
                                ' look only at what follows it.
                                If context.IndexOf(CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.Trim()) >= 0 Then
                                    context = context.Replace(CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.Trim(), "").Trim()
                                End If
                            End If

                            ' For an ALIN line, if the line is nothing but revision-history text
                            ' and does not start with "[", the history lacks the required
                            ' brackets.
                            If la.m_ctxt_type = Biz.Structure.LawCommonCd.ContextType.ALIN AndAlso context.Trim().Length > 0 Then
                                Dim originContext As String = context
                                Dim _gaejung As List(Of String) = FrameWork.Com.UtilString.getMatches(originContext, FrameWork.Com.PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)

                                If _gaejung IsNot Nothing AndAlso _gaejung.Count > 0 Then
                                    For Each gJungStr As String In _gaejung
                                        If originContext.IndexOf(gJungStr) >= 0 Then
                                            originContext = originContext.Replace(gJungStr, "")
                                        End If
                                    Next

                                    If originContext.Trim.Length = 0 AndAlso context.Trim.IndexOf("[") <> 0 Then
                                        addErrorToList(errorList_joContext, parentLawPart.getRootLaw(), "조문번호 인식", "조문의 개정이력은 ""["" 및 ""]""를 이용하여 기술해야 합니다.", 0, 0)
                                    End If
                                End If

                                If context.IndexOf(CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.Trim()) >= 0 Then
                                    context = context.Replace(CType(la, Biz.Structure.LawPartDtl).m_ctxt_cont.Trim(), "").Trim()
                                End If
                            End If

                            ' Each revision-history match is replaced by "@", and trailing "<...>"
                            ' groups are peeled off, so "@" shows where the histories sit in the
                            ' remaining text.
                            Dim gaejungArr As List(Of String) = FrameWork.Com.UtilString.getMatches(context, FrameWork.Com.PatternDefined.REVISION_HISTORY_CONTENTS_OPTION)
                            If gaejungArr IsNot Nothing AndAlso gaejungArr.Count > 0 Then
                                Dim tmpCtxt As String = context

                                For Each gJungStr As String In gaejungArr
                                    If tmpCtxt.IndexOf(gJungStr) >= 0 Then
                                        tmpCtxt = tmpCtxt.Replace(gJungStr, "@")
                                    End If
                                Next

                                tmpCtxt = tmpCtxt.Trim()

                                ' e.g. "본문 @ <a> <b>" becomes "본문 @" after two passes; the loop
                                ' stops once no "<" remains or the text no longer ends with ">".
                                Do While tmpCtxt.EndsWith(">") AndAlso tmpCtxt.LastIndexOf("<") >= 0
                                    tmpCtxt = tmpCtxt.Substring(0, tmpCtxt.LastIndexOf("<")).Trim()
                                Loop

                                ' Text still following the first "@" means a history is not at the
                                ' end. A final "@" on a line that does not end in ">" means the
                                ' history is not wrapped in "<" ">".
                                If tmpCtxt.IndexOf("@") >= 0 AndAlso tmpCtxt.Substring(tmpCtxt.IndexOf("@")).Replace("@", "").Trim().Length > 0 Then
                                    addErrorToList(errorList_joContext, parentLawPart, "조문번호 인식", "본문 내에 개정이력이 기술되어 있습니다. 개정이력은 본문 마지막에 기술하여야 합니다.", context.IndexOf(gaejungArr(0)), gaejungArr(0).Length)
                                ElseIf tmpCtxt.Trim.EndsWith("@") AndAlso Not context.Trim.EndsWith(">") Then
                                    addErrorToList(errorList_joContext, parentLawPart, "조문번호 인식", "조문 이외의 개정이력은 ""<"" 및 "">""를 이용하여 기술해야 합니다.", context.IndexOf(gaejungArr(0)), gaejungArr(0).Length)
                                End If

                            End If

                            ' getFirstContainsIndex fills the type, symbol and start column of an
                            ' item number written inside the line, e.g. a "2." inside a sentence.
                            ' An empty symbol means none was found.
                            Dim foundIdxType As String = ""
                            Dim posIdxType As FrameWork.Com.LawPartType = Nothing
                            Dim pos As Integer = 0

                            '조문 항 목 이상의 번호 N호, (N) 등의 포함 여부를 확인한다.
                            Dim orgCtxt As String = hwpCtrl.UtilHwp.GetParaText(-1).Trim()
                            Dim foundIsNotType As FrameWork.Com.LawPartType
                            ' The unmodified paragraph text is used, because context may already
                            ' have had content and histories removed.
                            getFirstContainsIndex(orgCtxt, posIdxType, pos, foundIdxType, linkTypeQ, linkNoQ, linkSnQ)

                            '.조문 항 목 이상에서 다음 번호가 포함되어 있는 경우 오류 목록에 추가.
                            If foundIdxType.Trim.Length > 0 Then
                                foundIsNotType = Nothing
                                Dim tmpIdxNo As Integer
                                Dim tmpIdxSN As Integer
                                ' The found symbol is parsed on its own to get its number and
                                ' sub-number for the comparison below.
                                Biz.Structure.IndexParser.getIndexInfo(foundIdxType, foundIsNotType, tmpIdxNo, tmpIdxSN)

                                Dim isAvailable As Boolean = True
                                Dim tmpIsNotMatchType As String = ""
                                Dim tmpMatchNo As Integer
                                Dim tmpMatchSN As Integer

                                ' Looks ahead up to 101 paragraphs for the next heading of the
                                ' same type. Lines whose type is outside PRGP_NO..PRGP_S_BLANK are
                                ' skipped.
                                For idx As Integer = 0 To 100
                                    hwpCtrl.UtilHwp.MoveNextPara()

                                    Dim curpos_list As Integer
                                    Dim curpos_para As Integer
                                    Dim curpos_pos As Integer
                                    hwpCtrl.UtilHwp.GetPos(curpos_list, curpos_para, curpos_pos)

                                    tmpIsNotMatchType = hwpCtrl.UtilHwp.GetParaText(-1)

                                    If tmpIsNotMatchType.Trim.Length > 0 Then
                                        Biz.Structure.IndexParser.getIndexInfo(tmpIsNotMatchType, foundIsNotType, tmpMatchNo, tmpMatchSN)

                                        If foundIsNotType > FrameWork.Com.LawPartType.PRGP_S_BLANK Or foundIsNotType < FrameWork.Com.LawPartType.PRGP_NO Then
                                            Continue For
                                        End If

                                        ' Decides from the next heading of the same type. No error
                                        ' if that heading starts with the found symbol, if the
                                        ' found symbol has a sub-number, or if its number is
                                        ' larger than the heading's. Otherwise the embedded number
                                        ' is flagged.
                                        If foundIsNotType = posIdxType Then
                                            If tmpIsNotMatchType.Trim().IndexOf(foundIdxType) = 0 OrElse tmpIdxSN > 0 OrElse Not (tmpIdxNo <= tmpMatchNo) Then
                                                isAvailable = False
                                            End If
                                            Exit For
                                        ElseIf posIdxType >= FrameWork.Com.LawPartType.ARTICLE_NO And foundIsNotType >= FrameWork.Com.LawPartType.PRGP_NO AndAlso foundIsNotType < FrameWork.Com.LawPartType.ARTICLE_NO Then
                                            Continue For
                                        ElseIf posIdxType > foundIsNotType Then
                                            Exit For
                                        End If
                                    End If

                                    ' The scan does not go past the last paragraph.
                                    If curpos_para >= startPara Then
                                        Exit For
                                    End If
                                Next
                                ' Restores list and paragraph, but uses the symbol's column rather
                                ' than the saved one.
                                hwpCtrl.UtilHwp.SetPos(_posList, _posPara, pos)

                                ' Types above PRGP_S_BLANK, or a last parsed type below PRGP_NO,
                                ' are never reported.
                                If posIdxType > FrameWork.Com.LawPartType.PRGP_S_BLANK Or foundIsNotType < FrameWork.Com.LawPartType.PRGP_NO Then
                                    isAvailable = False
                                End If

                                If isAvailable Then
                                    addErrorToList(errorList_joContext, parentLawPart, "조문번호 인식", "문장 내에 다음번호(""" & foundIdxType & """) 내용이 포함되어 있습니다.", context.IndexOf(foundIdxType), foundIdxType.Length)
                                End If
                            End If
                        End If

                        ' Ends after the last paragraph has been processed; the scans above have
                        ' already put the cursor back on curPara, so this step moves exactly one
                        ' paragraph.
                        If curPara >= startPara Then
                            Exit Do
                        Else
                            hwpCtrl.UtilHwp.MoveNextPara()
                        End If
                    Loop
                End If

                ' Every error of this stage gets the same category label, whichever check produced
                ' it.
                For Each err As Biz.Structure.ErrorCollectData In errorList_joContext
                    err.errorTypedesc = "조문번호 인식 오류"
                Next

                '.조문번호 인식 후 진행률 증가.
                FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(CInt(80 / procTotalStep), "")
            Catch tie As Threading.ThreadInterruptedException
            Catch tae As Threading.ThreadAbortException
            Catch e As Exception
                Throw e
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Finds the first item number written inside inText that is not at its start, and returns its
    ''' type, symbol and start column. Relies on getContainsIndex for the actual recognition; the
    ''' queues are passed through to it unchanged.
    ''' </summary>
    Public Sub getFirstContainsIndex(ByVal inText As String, ByRef nextFindIdxType As FrameWork.Com.LawPartType, ByRef stPos As Integer, ByRef nextFindIdxSymbol As String, ByVal partType_queue As List(Of FrameWork.Com.LawPartType), ByVal idxNo_queue As List(Of Integer), ByVal idxSn_queue As List(Of Integer))
        Try
            getContainsIndex(inText, nextFindIdxType, nextFindIdxSymbol, partType_queue, idxNo_queue, idxSn_queue)

            ' Forms such as "2의" are masked as "@", so a branch number written as text is not
            ' taken as the symbol itself.
            inText = FrameWork.Com.UtilString.replaceAll(inText, nextFindIdxSymbol + "의", "@")

            ' A symbol that is missing from the masked text, or that opens it, is the line's own
            ' heading and not an embedded number, so the result is cleared.
            If nextFindIdxSymbol.Trim.Length > 0 AndAlso inText.IndexOf(nextFindIdxSymbol) <= 0 Then
                nextFindIdxType = Nothing
                nextFindIdxSymbol = ""
            ElseIf nextFindIdxSymbol.Trim.Length > 0 Then
                ' Also clears a symbol that is only preceded by blanks. With the symbol empty,
                ' IndexOf returns 0 and the loop below stops at once.
                If inText.Trim.IndexOf(nextFindIdxSymbol) = 0 Then
                    nextFindIdxType = Nothing
                    nextFindIdxSymbol = ""
                End If

                Dim loopCount As Integer = 0
                Dim preFoundIndex As String = ""
                Dim tmpCtxt As String = ""

                ' Repeatedly searches the text before the current symbol, moving left to an
                ' earlier symbol each time, so the earliest embedded number wins; at most 12
                ' passes.
                While True
                    Dim tmpIdxType As FrameWork.Com.LawPartType = Nothing
                    Dim tmpFoundIdxStr As String = ""

                    ' The prefix ends just before the symbol; an empty prefix means the symbol is
                    ' already at the start.
                    tmpCtxt = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))

                    If tmpCtxt.Trim.Length = 0 Then
                        Exit While
                    End If

                    getContainsIndex(tmpCtxt, tmpIdxType, tmpFoundIdxStr, partType_queue, idxNo_queue, idxSn_queue)

                    ' Stops when no earlier number is found, or when the prefix did not change,
                    ' which would repeat the same search.
                    If tmpCtxt.Equals(preFoundIndex) OrElse tmpFoundIdxStr Is Nothing OrElse tmpFoundIdxStr.Trim.Length = 0 Then
                        Exit While
                    Else
                        preFoundIndex = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))

                        ' An earlier number is adopted only if it is not at the start of the
                        ' trimmed text.
                        If tmpFoundIdxStr.Trim.Length > 0 AndAlso inText.Trim.IndexOf(tmpFoundIdxStr) > 0 Then
                            nextFindIdxType = tmpIdxType
                            nextFindIdxSymbol = tmpFoundIdxStr
                        End If
                    End If

                    If loopCount > 10 Then
                        Exit While
                    Else
                        loopCount = loopCount + 1
                    End If
                End While

                ' stPos is taken in the masked text, where each "의"-form has been shortened to
                ' "@", so it can differ from the offset in the original line.
                stPos = inText.IndexOf(nextFindIdxSymbol)
                tmpCtxt = inText.Substring(0, stPos)

                loopCount = 0
                ' While the prefix leaves a "<", "[" or "(" open, the symbol is inside a history
                ' or parenthesis, so the next occurrence is tried. If there is none, the result is
                ' cleared and stPos stays -1.
                While (tmpCtxt.LastIndexOf("<") > tmpCtxt.LastIndexOf(">")) OrElse (tmpCtxt.LastIndexOf("[") > tmpCtxt.LastIndexOf("]")) OrElse (tmpCtxt.LastIndexOf("(") > tmpCtxt.LastIndexOf(")"))
                    stPos = inText.IndexOf(nextFindIdxSymbol, stPos + 1)
                    If stPos < 0 Then
                        nextFindIdxType = Nothing
                        nextFindIdxSymbol = ""
                        Exit While
                    Else
                        tmpCtxt = inText.Substring(0, stPos)
                    End If

                    ' At most five further occurrences are tried; after that stPos keeps the last
                    ' one found, even if it is still inside brackets.
                    If loopCount > 3 Then
                        Exit While
                    End If

                    loopCount = loopCount + 1
                End While
            End If
        Catch tae As Threading.ThreadAbortException
        Catch tie As Threading.ThreadInterruptedException
        Catch e As Exception
            Throw e
        End Try
    End Sub
End Class
