' Reformats an HWP legal document and rebuilds its AD content through one scratch editor or the
' caller's editor. StyleProcess sends the whole document through HWPADDocParser and loads the
' styled result back. rebuildADHwpData works on a private copy and shortens or splits paragraphs
' that revise other laws or join several indices. updateStyle re-indents, restyles and sets fonts
' for the paragraph under the caret, and insertText adds new paragraphs at the caret before
' calling it. The constructor sets workspaceType and the two helper parsers, and every editing
' method works from the current caret position, so callers must place the cursor first.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text
Imports System.Text.RegularExpressions

Public Class StyleLawADImpl : Inherits IDocumentStyle

    ''' <summary>
    ''' Read only by updateStyle. It stays at the enum default when the constructor receives no
    ''' workspace list.
    ''' </summary>
    Private workspaceType As LawMainDataWorkType = Nothing
    ''' <summary>
    ''' Created once in the constructor and used by updateStyle to classify BODY_REVDESC paragraphs
    ''' through getCommandType.
    ''' </summary>
    Private RevCommandParseUtil As RevCommandParser
    ''' <summary>
    ''' Instance helper used for the per-paragraph history tag at the end of updateStyle.
    ''' updateSpecChars is called on the type itself instead.
    ''' </summary>
    Private textCorrUtil As TextCorrectUtil

    Sub New(workspaceDataList As View.LawViewMainList,
            lawViewType As LawViewType,
            lawWorkDetType As LawWorkDetType,
            OutDocumentType As OutDocumentType,
            Optional ByVal showLoading As Boolean = True)

        MyBase.New(workspaceDataList, lawViewType, lawWorkDetType, OutDocumentType, showLoading)
        Me.workspaceDataList = workspaceDataList
        If Not workspaceDataList Is Nothing Then
            ' The workspace type is copied only when a list is given, so a Nothing list leaves
            ' workspaceType at its default without throwing.
            Me.workspaceType = workspaceDataList.LawMainDataType
        End If

        Me.RevCommandParseUtil = New RevCommandParser()
        Me.textCorrUtil = New TextCorrectUtil()
    End Sub

    ''' <summary>
    ''' Scans paragraphs from the caret and reports whether any has a style number from 1 through 9.
    ''' The paragraph index read after the first MovePos call is the upper bound. The scan also ends
    ''' once it passes paragraph index 20, so only the head of the document is checked.
    ''' </summary>
    Friend Overrides Function hasStyled(ByRef reqHwpCtrl As LEHwpEdit) As Boolean
        reqHwpCtrl.UtilHwp.MovePos(3)
        Dim paraFin As Integer, para As Integer = Nothing, columnPos As Integer = Nothing, currentPara As Integer
        ' Only the second output matters here: it fills paraFin, which the loop compares against.
        ' para and columnPos are overwritten on every pass.
        reqHwpCtrl.UtilHwp.GetPos(para, paraFin, columnPos)

        reqHwpCtrl.UtilHwp.MovePos(2)
        While True
            Dim styleNum As Integer
            reqHwpCtrl.UtilHwp.GetPos(para, currentPara, columnPos)
            styleNum = UtilString.toInt(reqHwpCtrl.UtilHwp.GetStyleHwpCtrl)
            ' A number in 1..9 ends the scan at once. For example, styles 0, 0, 4 on three
            ' paragraphs return True on the third.
            If styleNum >= 1 And styleNum < 10 Then
                Return True
            End If
            ' This is tested after the style check, so the paragraph that first exceeds index 20,
            ' or sits at paraFin, is still examined before the loop exits.
            If currentPara > 20 Or currentPara >= paraFin Then
                Exit While
            End If
            reqHwpCtrl.UtilHwp.MovePos(10)
        End While
        Return False
    End Function

    ''' <summary>
    ''' 문서 포맷 적용
    ''' </summary>
    ''' <param name="HwpCtl"></param>
    ''' <remarks></remarks>
    Public Overrides Function StyleProcess(ByRef HwpCtl As LEHwpEdit, WorkDetType As LawWorkDetType, Optional ByVal showLoading As Boolean = True) As Boolean
        ' Takes the entire current document as one data string. The parser receives this string,
        ' not the editor.
        Dim AdHwpData As String = HwpCtl.UtilHwp.GetData()

        Dim adParser As KlawDocParser
        ' View and output type are fixed to OLD_NEW and OUT_DOCUMENT_HGROUP here, whatever the
        ' constructor received. Only WorkDetType comes from the caller.
        adParser = New HWPADDocParser(revCoreData,
                                      WorkDetType,
                                      LawViewType.OLD_NEW,
                                      OutDocumentType.OUT_DOCUMENT_HGROUP)

        adParser.parseContents(AdHwpData)
        ' Replaces the editor's whole content with the parser's styled output, so any caret
        ' position held before this call no longer applies.
        HwpCtl.UtilHwp.SetData(adParser.m_style_hwpd_ori, False)
        HwpCtl.UtilHwp.MoveFileTop()

        ' If the first paragraph of the reloaded document is blank, DeleteCrLf(0) is applied to
        ' it. The method returns True unless an exception escapes.
        If HwpCtl.UtilHwp.GetParaText().Trim.Length = 0 Then
            HwpCtl.UtilHwp.DeleteCrLf(0)
        End If

        Return True
    End Function

    ''' <summary>
    ''' 문서계층 h그룹에서 AD 문서 재구성에 사용 
    ''' </summary>
    ''' <param name="reqAdHwpData"></param>
    ''' <param name="WorkDetType"></param>
    Public Function rebuildADHwpData(reqAdHwpData As String,
                                     WorkDetType As LawWorkDetType,
                                     Optional otherText As String = "",
                                     Optional PGOptional As Boolean = False) As String
        ' A private editor holds the copy being rebuilt. Using disposes it on every exit path, and
        ' the caller's editor is never touched.
        Using adHwpCtl As LEHwpEdit = New LEHwpEdit
            Dim m_adDocParsedHwpHTML As String = ""

            Try
                adHwpCtl.UtilHwp.SetData(reqAdHwpData)

                Dim lastPara As Integer = adHwpCtl.UtilHwp.getLastPara()
                Dim pCnt As Integer = 0
                ' Holds the item type of the first paragraph after the document start or after
                ' each 부칙 heading. Later paragraphs of the same type are tested for the other-law
                ' marker.
                Dim startAdRevText As LawPartType = Nothing
                ' While True, following paragraphs belong to another law's revision block and are
                ' removed, unless the work type is ADD_BODY.
                Dim processOtherRevTextDelete As Boolean = False

                adHwpCtl.UtilHwp.MoveFileTop()

                While True
                    Dim eachParaText As String = adHwpCtl.UtilHwp.GetParaText(-1)
                    Dim blankRemovedText As String = UtilString.removeBlank(eachParaText).Trim
                    Dim currentPara As Integer = adHwpCtl.UtilHwp.GetPara()
                    ' The item type is computed from the raw paragraph text, so leading spacing
                    ' may affect classification. The blank-free copy is used only for the marker
                    ' tests.
                    Dim itemType As LawPartType = IndexParser.ITEM_LIST_TYPE(eachParaText)

                    If adHwpCtl.UtilHwp.hasObjectInLine() Then
                        adHwpCtl.UtilHwp.SelectPara()
                    End If

                    ' A heading starting with 부칙 or 附則, once blanks are removed, resets both
                    ' trackers, so each addendum is judged on its own.
                    If blankRemovedText.IndexOf("부칙") = 0 Or blankRemovedText.IndexOf("附則") = 0 Then
                        processOtherRevTextDelete = False
                        startAdRevText = Nothing
                    Else
                        If startAdRevText = Nothing Then
                            startAdRevText = itemType
                        Else
                            ' Only a paragraph of the reference item type that contains "(다른" can
                            ' open or close a block. "(다른" inside other item types is ignored.
                            If (startAdRevText = itemType AndAlso blankRemovedText.IndexOf("(다른") >= 0) Then
                                ' Example: "② (다른 법률의 개정) 갑법 일부를 …". The blank-free text contains
                                ' "개정)" after position 0, so deletion mode starts. Outside
                                ' ADD_BODY, everything after the first ")" is replaced, leaving "②
                                ' (다른 법률의 개정) 생략".
                                If blankRemovedText.IndexOf("개정)") > 0 Or blankRemovedText.IndexOf("改正)") > 0 Then
                                    processOtherRevTextDelete = True                                        ' 다른법 개정문 존재시 삭제처리
                                    If WorkDetType <> LawWorkDetType.ADD_BODY Then
                                        Dim cnt2 = eachParaText.IndexOf(")") + 1
                                        adHwpCtl.UtilHwp.SelectBlock(currentPara, cnt2, currentPara, -1)
                                        adHwpCtl.UtilHwp.Delete()
                                        adHwpCtl.UtilHwp.InsertText(" 생략")
                                    End If
                                Else
                                    ' The same-type marker without "개정)" or "改正)" ends any
                                    ' deletion block already in progress.
                                    processOtherRevTextDelete = False
                                End If

                            End If
                        End If
                    End If

                    ' ADD_BODY only tracks state. Deletion and index splitting both happen only
                    ' for the other work types.
                    If WorkDetType <> LawWorkDetType.ADD_BODY Then
                        If processOtherRevTextDelete = True Then     'AD문서에서 다른법의 개정문인 경우 삭제
                            ' The marker paragraph itself, which still contains "(다른", and a
                            ' paragraph equal to the AD title constant are kept inside a block.
                            If blankRemovedText.IndexOf("(다른") < 0 And Not eachParaText.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                                ' Selects from the start of this paragraph to the start of the
                                ' next one, so the whole paragraph goes and the following one
                                ' moves up. Stepping back makes MoveNextPara land on that
                                ' moved paragraph, and lastPara is read again because the
                                ' document is now shorter. currentPara steps back with each
                                ' paragraph removed, so a moved-up last paragraph is still
                                ' read; the last paragraph itself is only emptied.
                                adHwpCtl.UtilHwp.SelectBlock(currentPara, 0, currentPara + 1, 0)
                                adHwpCtl.UtilHwp.Delete()
                                adHwpCtl.UtilHwp.MovePrevPara()
                                currentPara -= lastPara - adHwpCtl.UtilHwp.getLastPara()
                                lastPara = adHwpCtl.UtilHwp.getLastPara()
                            End If
                        Else
                            ' Splits a paragraph whose index part is joined by the conjunction
                            ' pattern into one paragraph per index. Example with match m on "Xm Y
                            ' 본문": text2 is "X" and text1 is "Y 본문", so text3 is "본문", and
                            ' includingText becomes "XmY". Indices I1 and I2 then yield "I1 본문"
                            ' and "I2 본문".
                            If PGOptional Then
                                If UtilString.hasMatches(eachParaText, PatternDefined.PTTN_CTXT_INDX_CONJECTION) Then
                                    Dim beforeGiho As String = UtilString.getFirstMatch(eachParaText, PatternDefined.PTTN_CTXT_INDX_CONJECTION)
                                    Dim text1 As String
                                    Dim text2 As String
                                    Dim text3 As String

                                    If beforeGiho.Trim.Length > 0 Then
                                        text2 = eachParaText.Substring(0, eachParaText.IndexOf(beforeGiho)).Trim
                                        text1 = eachParaText.Substring(eachParaText.IndexOf(beforeGiho) + beforeGiho.Length).Trim
                                        text3 = ""

                                        ' The split happens only when text2 is a single word (no
                                        ' space) and text1 has a word followed by more text.
                                        ' Otherwise the paragraph is left as it is.
                                        If text1.IndexOf(" ") > 0 And text2.Length > 0 And text2.IndexOf(" ") < 0 Then
                                            text3 = text1.Substring(text1.IndexOf(" ")).Trim

                                            If text3.Length > 0 Then
                                                Dim newIndexList As List(Of String) = New List(Of String)
                                                Dim newIndexPosList As List(Of Integer) = New List(Of Integer)

                                                text1 = text1.Substring(0, text1.IndexOf(" ")).Trim
                                                Dim includingText As String = eachParaText.Substring(0, eachParaText.IndexOf(text1) + text1.Length)
                                                ' Fills both lists from the index portion alone, so
                                                ' the trailing body text never adds indices.
                                                IndexParser.getIncludedIndiesList(includingText, newIndexList, newIndexPosList, True, True)

                                                If newIndexList.Count > 0 Then
                                                    ' Selecting the whole paragraph makes the first
                                                    ' InsertText replace it. Later inserts add the
                                                    ' remaining lines after it.
                                                    adHwpCtl.UtilHwp.SelectBlock(currentPara, 0, currentPara, -1)

                                                    For idx = 0 To newIndexList.Count - 1
                                                        Dim newIndex As String = newIndexList(idx)
                                                        adHwpCtl.UtilHwp.InsertText(newIndex + " " + text3)
                                                        If idx < newIndexList.Count - 1 Then
                                                            adHwpCtl.UtilHwp.InsertText(vbCrLf)
                                                        End If
                                                    Next
                                                    ' Paragraphs were added, so the end bound is re-read
                                                    ' to keep the loop's stop test in step with the
                                                    ' longer document.
                                                    lastPara = adHwpCtl.UtilHwp.getLastPara()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' currentPara is the index read at the top of the pass. The one-million pass
                    ' cap stops the loop if the caret stops advancing.
                    If pCnt > 1000000 Or currentPara >= lastPara Then
                        Exit While
                    End If

                    pCnt += 1
                    adHwpCtl.UtilHwp.MoveNextPara()
                End While

                ' The result is read only after the loop completes. If GetData is never reached,
                ' the method returns the empty string set above.
                m_adDocParsedHwpHTML = adHwpCtl.UtilHwp.GetData()
            Catch tae As System.Threading.ThreadAbortException
            Catch thie As System.Threading.ThreadInterruptedException
            Catch ex As Exception
                UtilLog.DateLog(ex)
                ' Other exceptions are logged before being raised again to the caller, and the
                ' scratch editor is still disposed by Using.
                Throw ex
            End Try

            Return m_adDocParsedHwpHTML
        End Using
    End Function

    ''' <summary>
    ''' 현재 item type과 처리할 index type 비교처리
    ''' </summary>
    ''' <param name="reqHwpCtrl"></param>
    ''' <param name="indexType"></param>
    ''' <param name="styleType"></param>
    ''' <returns></returns>
    Friend Overrides Function updateStyle(ByRef reqHwpCtrl As LEHwpEdit, Optional indexType As LawPartType = Nothing, Optional styleType As ContextStyleType = Nothing) As Boolean
        ' Everything below edits the paragraph under the caret. paraNum records its index so the
        ' caret can be restored after looking at earlier paragraphs.
        Dim eachText As String = reqHwpCtrl.UtilHwp.GetParaText()
        Dim paraNum As Integer = reqHwpCtrl.UtilHwp.GetPara()

        Dim isAttachRevTextPara As Boolean = False
        Try
            ' styleType is passed by value, so reclassifying a HA part-revision sentence as
            ' CONTENTS changes only this call. A REPLACE_TEXT command sentence is marked as an
            ' attached revision-text paragraph instead.
            If eachText.Trim.EndsWith("한다.") And styleType = ContextStyleType.BODY_REVDESC Then
                If indexType = LawPartType.HA And eachText.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) Then
                    styleType = ContextStyleType.CONTENTS
                Else
                    If RevCommandParseUtil.getCommandType(eachText) = RevCommandDescType.REPLACE_TEXT Then
                        isAttachRevTextPara = True
                    End If
                End If
            End If

            ' An AD title matching AD_TITLE_ANC_APPENDIX gets the BUCHICK_MAIN style, black text
            ' and justified alignment. Only the title portion then gets the 14-point HYGODIC font.
            If styleType = ContextStyleType.AD_TITLE AndAlso Regex.IsMatch(eachText.Trim, PatternDefined.AD_TITLE_ANC_APPENDIX) Then
                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.SelectPara()
                reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.BUCHICK_MAIN)
                reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
                reqHwpCtrl.UtilHwp.SelectPara()
                reqHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both)
                reqHwpCtrl.UtilHwp.MoveParaBegin()

                Dim regexBCMain As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(PatternDefined.AD_TITLE_ANC_APPENDIX)
                Dim matcheBCMain As System.Text.RegularExpressions.MatchCollection = regexBCMain.Matches(eachText)
                If matcheBCMain.Count > 0 AndAlso matcheBCMain(0).Value.Trim.Length > 0 Then
                    reqHwpCtrl.UtilHwp.MoveParaBegin()

                    ' On success the font goes to whatever findText left selected. On failure the
                    ' whole paragraph is used.
                    If Not reqHwpCtrl.UtilHwp.findText(matcheBCMain(0).Value.Trim) Then
                        reqHwpCtrl.UtilHwp.SelectPara()
                    End If
                ElseIf eachText.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                    ' If there is no title match, the selection runs from the paragraph start up
                    ' to the first HANG index symbol.
                    reqHwpCtrl.UtilHwp.SelectBlock(paraNum, 0, paraNum, eachText.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)))
                Else
                    reqHwpCtrl.UtilHwp.SelectPara()
                End If

                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)

            Else
                If eachText.ToUpper.Trim.StartsWith("<IMG") And eachText.Trim.Contains(">") And eachText.ToUpper.Trim.Contains("ID=") Then
                    Dim textData As String = eachText.Substring(0, eachText.IndexOf(">"))
                End If

                Dim newText As String = eachText

                If workspaceType <> LawMainDataWorkType.HYANGGYE Then
                End If

                ' Normalising before the comparison at the end means a paragraph that only
                ' differed in these characters is rewritten.
                newText = CheckQMark.updatePlain(newText)
                newText = TextCorrectUtil.updateSpecChars(newText)

                Dim revType As RevCommandDescType = RevCommandDescType.REPLACE_DELETE

                If styleType = ContextStyleType.BODY_REVDESC Then
                    revType = RevCommandParseUtil.getCommandType(newText)
                End If

                ' A paragraph that is empty after normalising is deleted. The method returns
                ' without styling it or updating the history tag.
                If newText.Trim.Length = 0 Then
                    reqHwpCtrl.UtilHwp.deletePara()
                    Return True
                End If

                Dim indexTypeUpdated As LawPartType = LawPartType.PART

                ' A PART paragraph has no index of its own, so it borrows one from the nearest
                ' earlier paragraph that is non-blank and not PART. The search starts from an
                ' empty text, so it always steps back at least once, and at most 11 times.
                If indexType = LawPartType.PART Then
                    Dim beforeIndexText As String = ""
                    Dim msgBoxCnt As Integer = 0
                    indexTypeUpdated = IndexParser.ITEM_LIST_TYPE(beforeIndexText)

                    While beforeIndexText.Trim.Length = 0 Or indexTypeUpdated = LawPartType.PART
                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        beforeIndexText = reqHwpCtrl.UtilHwp.GetParaText()
                        indexTypeUpdated = IndexParser.ITEM_LIST_TYPE(beforeIndexText)
                        msgBoxCnt += 1

                        If msgBoxCnt > 10 Then Exit While
                    End While

                    ' Returns the caret to the paragraph being styled after the backward search.
                    reqHwpCtrl.UtilHwp.SetPos(0, paraNum, 0)

                ElseIf paraNum > 3 AndAlso indexType >= LawPartType.HO AndAlso indexType < LawPartType.MO Then
                    reqHwpCtrl.UtilHwp.MovePrevPara()
                    Dim beforeIndexText As String = reqHwpCtrl.UtilHwp.GetParaText()
                    indexTypeUpdated = IndexParser.ITEM_LIST_TYPE(beforeIndexText)

                    If beforeIndexText.Trim.Length > 0 AndAlso (indexTypeUpdated < LawPartType.HO Or indexTypeUpdated >= LawPartType.MO) Then
                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        reqHwpCtrl.UtilHwp.InsertEnter()

                        paraNum += 1
                    End If

                    reqHwpCtrl.UtilHwp.SetPos(0, paraNum, 0)
                End If

                ' Existing leading spacing is stripped so the indent prefix chosen below is
                ' applied fresh rather than added on top.
                newText = UtilString.NTrim(newText)
                newText = newText.Trim

                If styleType = ContextStyleType.BODY_REVDESC And isAttachRevTextPara Then
                    newText = "  " + newText

                ElseIf indexType = LawPartType.PART Then
                    If indexTypeUpdated = LawPartType.NAME_AT Then
                        newText = IndexParser.ITEM_TYPE_INDT_TEXT(indexType) + newText
                    ElseIf indexTypeUpdated = LawPartType.SUB_ITEM Then
                        newText = IndexParser.ITEM_TYPE_INDT_TEXT(indexTypeUpdated) + "  " + newText
                    Else
                        newText = IndexParser.ITEM_TYPE_INDT_TEXT(indexTypeUpdated + 1) + newText
                    End If
                Else
                    newText = IndexParser.ITEM_TYPE_INDT_TEXT(indexType) + newText
                End If

                ' A revision-description paragraph gets two extra leading spaces on top of its
                ' index indent. An attached one gets only the two spaces from the branch above.
                If styleType = ContextStyleType.BODY_REVDESC And Not isAttachRevTextPara Then
                    newText = "  " + newText
                End If

                ' Compared against the original text so an unchanged paragraph is not retyped.
                If Not newText.Equals(eachText) Then
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    reqHwpCtrl.UtilHwp.SelectPara()
                    reqHwpCtrl.UtilHwp.InsertText(newText)
                End If

                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.SelectPara()

                ' Revision descriptions use the OLD_NEW style variants, and an attached revision
                ' text is styled as PART. Other paragraphs use the plain style of their own or
                ' borrowed type.
                If styleType = ContextStyleType.BODY_REVDESC Then
                    If isAttachRevTextPara Then
                        reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.PART, LawWorkDetType.NONE, LawViewType.OLD_NEW)
                    Else
                        If indexType = LawPartType.PART Then
                            reqHwpCtrl.UtilHwp.setHwpStyle(indexTypeUpdated, LawWorkDetType.NONE, LawViewType.OLD_NEW)
                        Else
                            reqHwpCtrl.UtilHwp.setHwpStyle(indexType, LawWorkDetType.NONE, LawViewType.OLD_NEW)
                        End If
                    End If
                Else
                    If indexType = LawPartType.PART Then
                        reqHwpCtrl.UtilHwp.setHwpStyle(indexTypeUpdated)
                    Else
                        reqHwpCtrl.UtilHwp.setHwpStyle(indexType)
                    End If
                End If

                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO)
                reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
                reqHwpCtrl.UtilHwp.SelectPara()
                reqHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both)

                ' After the body font, the leading index of HO through MO (inclusive) and NAME_AT
                ' paragraphs is set in HYGODIC.
                If styleType <> ContextStyleType.BODY_REVDESC Then
                    Dim isCheckList As Boolean = False

                    If indexType >= LawPartType.HO And indexType <= LawPartType.MO Then
                        isCheckList = True
                    End If

                    If isCheckList Or indexType = LawPartType.NAME_AT Then
                        reqHwpCtrl.UtilHwp.MoveParaBegin()

                        Dim t As Integer = 0
                        reqHwpCtrl.UtilHwp.GetPos(0, paraNum, t)

                        ' The MO index ends at the first ")" inclusive, else before the first
                        ' space, else before "삭제". For "1) 내용" the block covers t to t+2, which is
                        ' "1)". Offsets come from the text read at entry.
                        If indexType = LawPartType.MO Then
                            If eachText.Contains(")") Then
                                reqHwpCtrl.UtilHwp.SelectBlock(paraNum, t, paraNum, t + eachText.IndexOf(")") + 1)
                            ElseIf eachText.Contains(" ") Then
                                reqHwpCtrl.UtilHwp.SelectBlock(paraNum, t, paraNum, t + eachText.IndexOf(" "))
                            ElseIf eachText.Contains("삭제") Then
                                reqHwpCtrl.UtilHwp.SelectBlock(paraNum, t, paraNum, t + eachText.IndexOf("삭제"))
                            Else
                                reqHwpCtrl.UtilHwp.SelectPara()
                            End If
                        Else
                            reqHwpCtrl.UtilHwp.SelectPara()
                        End If

                        reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)
                    End If
                End If

            End If

            ' A history tag is written for every paragraph that reaches here, title or body. Any
            ' output type other than CLAUSE is tagged as HGROUP.
            If OutDocumentType = FrameWork.Com.OutDocumentType.OUT_DOCUMENT_CLAUSE Then
                textCorrUtil.updateParaHistoryTag(reqHwpCtrl, False, OutDocumentType)
            Else
                textCorrUtil.updateParaHistoryTag(reqHwpCtrl, False, FrameWork.Com.OutDocumentType.OUT_DOCUMENT_HGROUP)
            End If
        Catch tae As System.Threading.ThreadAbortException
        Catch thie As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

        ' True is returned for every completed call, so callers cannot tell from it which branch
        ' ran.
        Return True
    End Function

    ''' <summary>
    ''' Inserts inText at the caret as new paragraph content and styles it through updateStyle.
    ''' Every path returns False, including the early return on blank input.
    ''' </summary>
    Friend Overrides Function insertText(ByRef reqHwpCtrl As LEHwpEdit,
                                         inText As String,
                                         Optional styleType As ContextStyleType = Nothing) As Boolean
        Dim originalText As String = reqHwpCtrl.UtilHwp.GetParaText()
        Dim textIndexTypeUpdated As LawPartType = LawPartType.PART
        Dim origialHang As Integer
        Dim origialText As Integer
        Dim origialLine As Integer
        Dim t As Integer
        Dim p As Integer

        ' The second value is the paragraph index (origialText). It is used both for the HA
        ' restore and for the index-3 test below.
        reqHwpCtrl.UtilHwp.GetPos(origialHang, origialText, origialLine)
        textIndexTypeUpdated = LawPartType.PART

        If inText.Trim.Length = 0 Then
            Return False
        End If

        ' Titles get blank separator paragraphs: one, or two if the title does not start with 부칙.
        ' If the current paragraph has text, a paragraph break is added first, before the blank
        ' ones.
        If Regex.IsMatch(inText.Trim, PatternDefined.AD_TITLE_ANC_APPENDIX) Then
            If originalText.Trim.Length > 0 Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter()
            End If

            reqHwpCtrl.UtilHwp.InsertEnter()

            If inText.Trim.StartsWith("부칙") Or inText.StartsWith("附則") Then
                reqHwpCtrl.UtilHwp.InsertText(inText.Trim)
            Else
                reqHwpCtrl.UtilHwp.InsertEnter()
                reqHwpCtrl.UtilHwp.InsertText(inText.Trim)
            End If

            ' Styles the title through the AD_TITLE branch, so only its title portion receives the
            ' heading font.
            updateStyle(reqHwpCtrl, LawPartType.BUCHICK_MAIN, ContextStyleType.AD_TITLE)

            reqHwpCtrl.UtilHwp.MoveParaEnd()

            If Not inText.Trim.StartsWith("부칙") And Not inText.StartsWith("附則") Then
                reqHwpCtrl.UtilHwp.InsertEnter()
            End If

        Else
            inText = TextCorrectUtil.updateSpecChars(inText)

            ' ITEM_NO fills t and p from the normalised text. Only t is tested below.
            textIndexTypeUpdated = IndexParser.ITEM_LIST_TYPE(inText)
            IndexParser.ITEM_NO(inText, textIndexTypeUpdated, t, p)

            ' A HA item for which ITEM_NO sets t to 1 continues the nearest non-blank earlier
            ' paragraph. The search skips at most 11 blank paragraphs.
            If textIndexTypeUpdated = LawPartType.HA And t = 1 Then
                Dim ct As String = reqHwpCtrl.UtilHwp.GetParaText()
                Dim cc As Integer = 0

                While ct.Trim.Length = 0
                    reqHwpCtrl.UtilHwp.MovePrevPara()
                    ct = reqHwpCtrl.UtilHwp.GetParaText()
                    cc += 1
                    If cc > 10 Then Exit While
                End While

                ' After a MO paragraph, the item is appended to the end of that paragraph after
                ' one space and restyled as MO. Otherwise it goes back to the recorded caret
                ' position with a two-space lead and is styled as HA.
                If IndexParser.ITEM_LIST_TYPE(ct) = LawPartType.MO Then
                    Dim c0, c1, c2 As Integer

                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.GetPos(c0, c1, c2)
                    reqHwpCtrl.UtilHwp.InsertText(" " + inText)

                    updateStyle(reqHwpCtrl, LawPartType.MO)
                Else
                    reqHwpCtrl.UtilHwp.SetPos(origialHang, origialText, origialLine)
                    reqHwpCtrl.UtilHwp.InsertText("  " + inText)

                    updateStyle(reqHwpCtrl, LawPartType.HA)
                End If

                reqHwpCtrl.UtilHwp.MoveNextPara()

            Else
                ' A paragraph that already holds text or an inline object is kept whole, and the
                ' item starts on a new paragraph after it.
                If originalText.Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine Then
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.InsertEnter()
                End If

                Dim beforeIndexType As LawPartType = LawPartType.PART
                ' Repeats updateStyle's separator rule for HO up to but not including MO, using
                ' the paragraph index from before any Enter was added. MoveNextPara returns the
                ' caret to the new, still-empty paragraph.
                If origialText > 3 AndAlso textIndexTypeUpdated >= LawPartType.HO AndAlso textIndexTypeUpdated < LawPartType.MO Then
                    reqHwpCtrl.UtilHwp.MovePrevPara()
                    Dim beforeIndexText As String = reqHwpCtrl.UtilHwp.GetParaText()
                    beforeIndexType = IndexParser.ITEM_LIST_TYPE(beforeIndexText)

                    If beforeIndexText.Trim.Length > 0 AndAlso (beforeIndexType < LawPartType.HO Or beforeIndexType >= LawPartType.MO) Then
                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        reqHwpCtrl.UtilHwp.InsertEnter()
                    End If

                    reqHwpCtrl.UtilHwp.MoveNextPara()
                End If

                reqHwpCtrl.UtilHwp.InsertText(inText)

                ' updateStyle will re-check the separator rule on this paragraph and then set its
                ' indent, style and fonts.
                updateStyle(reqHwpCtrl, textIndexTypeUpdated, styleType)

            End If
        End If

        ' A trailing paragraph break leaves the caret on a fresh paragraph for the next insert.
        ' The HA continuation case is left without one.
        If Not (textIndexTypeUpdated = LawPartType.HA And t = 1) Then
            reqHwpCtrl.UtilHwp.MoveParaEnd()
            reqHwpCtrl.UtilHwp.InsertEnter()
        End If

        Return False
    End Function

    Friend Overrides Function updateNumberOrder(ByRef bodyHwpCtrl As LEHwpEdit) As Boolean

    End Function

End Class
