' Formats the body text of a law document held in an LEHwpEdit control. It restyles paragraphs by
' index type, breaks a line where a following index symbol runs on inside it, renumbers index
' parts and re-underlines user-tracked revision text. StyleProcess parses the whole document,
' stores the parsed parts in revCoreData and writes the parser's styled data back. insertText
' places one paragraph and then calls updateStyle, which restyles the paragraph under the caret.
' updateNumberOrder walks every paragraph, using getFirstContainsIndex and getContainsIndex with
' parallel lists that record the enclosing index hierarchy. Most methods move the control's caret,
' so several of them save and restore the position they rely on.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Drawing

Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl


Imports Newtonsoft.Json

Imports LawEditor.Biz.Structure.View

Public Class StyleLawBodyImpl
    Inherits IDocumentStyle


    ''' <summary>
    ''' Work type that updateStyle uses to decide which revision-history text to strip. It stays BON
    ''' unless the constructor receives a non-null list, in which case it takes that list's
    ''' LawMainDataType.
    ''' </summary>
    Dim workspaceType As LawMainDataWorkType = LawMainDataWorkType.BON
    ''' <summary>
    ''' One TextCorrectUtil per object, created in the constructor; updateStyle uses it to apply
    ''' paragraph history tags.
    ''' </summary>
    Dim textCorrUtil As TextCorrectUtil

    ''' <summary>
    ''' Passes every argument to the base class and also assigns workspaceDataList here. With a
    ''' Nothing list, this constructor's own code skips the work type copy, so the BON default is
    ''' kept.
    ''' </summary>
    Public Sub New(ByVal workspaceDataList As LawViewMainList, ByVal lawViewType As LawViewType, _
                   ByVal lawWorkDetType As LawWorkDetType, ByVal OutDocumentType As OutDocumentType, Optional ByVal showLoading As Boolean = True)
        MyBase.New(workspaceDataList, lawViewType, lawWorkDetType, OutDocumentType, showLoading)
        Me.workspaceDataList = workspaceDataList

        If workspaceDataList IsNot Nothing Then
            workspaceType = workspaceDataList.LawMainDataType
        End If

        textCorrUtil = New TextCorrectUtil()
    End Sub

    ' 문서 스타일이 한번이라도 작업되었는지 확인한다.
    ' 1. 처음부터 스타일을 갖추어서 작업하고자 할때
    Friend Overrides Function hasStyled(ByRef HwpCtl As LEHwpEdit) As Boolean
        ' Samples only the start of the document and returns True as soon as a checked position
        ' has a style id from 1 to 9. The bound is the position reported after MovePos(3). The
        ' scan starts from MovePos(2) and advances with MovePos(10).
        Dim dataLength As Integer, indexPos As Integer
        Dim style_id As Integer

        HwpCtl.UtilHwp.MovePos(3)
        HwpCtl.UtilHwp.GetPos(Nothing, dataLength, Nothing)

        HwpCtl.UtilHwp.MovePos(2)
        Do While True
            HwpCtl.UtilHwp.GetPos(Nothing, indexPos, Nothing)

            style_id = UtilString.toInt(HwpCtl.UtilHwp.GetStyleHwpCtrl())

            If (style_id >= 1 And style_id < 10) Then
                Return True
            End If

            ' The scan gives up at position 20 or at the bound, whichever comes first. Example:
            ' with a bound of 5, the first checked position at 5 or above without a style id of 1
            ' to 9 returns False.
            If indexPos > 20 Or indexPos >= dataLength Then
                Return False
            Else
                HwpCtl.UtilHwp.MovePos(10)
            End If
        Loop
    End Function

    ''' <summary>
    ''' 문서에 스타일을 변경한다.
    ''' </summary>
    ''' <param name="bodyHwpCtrl">문서 스타일됨 컨트롤</param>
    ''' <returns>성공시 : true, 실패시 : false</returns>
    Public Overrides Function StyleProcess(ByRef bodyHwpCtrl As LEHwpEdit, ByVal WorkDetType As LawWorkDetType, Optional ByVal showLoading As Boolean = True) As Boolean
        Dim hwpDataRev As String

        ' The parser is built from revCoreData and the requested work type. parseContents returns
        ' the part tree and also leaves restyled document data in m_style_hwpd_ori, which replaces
        ' the data that was read for both jomun types.
        Dim parser As New HWPBodyDocParser(revCoreData, WorkDetType, LawViewType.None, OutDocumentType)
        hwpDataRev = bodyHwpCtrl.UtilHwp.GetData(False)
        Dim pLawPartList As List(Of LawPart) = parser.parseContents(hwpDataRev, True)

        ' For original text the parsed parts are stored as OriginalPart, and the container is
        ' created on first use. Any work type other than the two jomun types leaves revCoreData
        ' untouched and writes the unchanged data back.
        If WorkDetType = LawWorkDetType.OriginalJoMun Then
            If revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
            revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = pLawPartList

            hwpDataRev = parser.m_style_hwpd_ori
        ElseIf WorkDetType = LawWorkDetType.ModifiedJoMun Then

            ' For modified text, ModifiedPart is stored and the revision type is copied from the
            ' workspace list. User intents are then re-applied to the styled data through
            ' LawViewMainUtilRangeChange, which is disposed right after, before the data is
            ' written back.
            If revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts
            revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = pLawPartList
            revCoreData.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType

            hwpDataRev = parser.m_style_hwpd_ori

            Dim u As New LawViewMainUtilRangeChange(revCoreData.workspaceDataList.LawViewMainLawDataList)
            u.redrawAllIntent(hwpDataRev)
            u.Dispose()
        End If

        ' Writes the result into the caller's control. The underline removal below runs after this
        ' write, so it acts on the new data.
        bodyHwpCtrl.UtilHwp.SetData(hwpDataRev, False)

        ' 원문에서는 밑줄속성 제거.
        If WorkDetType = LawWorkDetType.OriginalJoMun Then
            ' 밑줄 속성 삭제
            bodyHwpCtrl.UtilHwp.setUnderLine(False, "ALL")
        End If

        If WorkDetType = LawWorkDetType.ModifiedJoMun Then
            ' 밑줄 속성 삭제
            bodyHwpCtrl.UtilHwp.setUnderLine(False, "ALL")
        End If

        ' Returns True on every path.
        Return True
    End Function


    ''' <summary>
    ''' Renumbers IndexCode parts level by level. Within one list, the first part of an index type
    ''' gets main number 1, and each later part of the same type gets one more than the last earlier
    ''' match; sub numbers reset to 0. Example: the types A, A, B, A in one list become 1, 2, 1, 3.
    ''' Child lists are renumbered by a recursive call that keeps its own list of earlier parts.
    ''' </summary>
    Public Sub autoCorrectJoIndex(ByRef pLawPartList As List(Of LawPart), isRoot As Boolean)
        Try
            Dim effectParaList As New List(Of LawPart)
            For Each curPart As LawPart In pLawPartList
                ' At the root only, parts with m_pppp_lawi set are skipped entirely, together with
                ' their children, because Continue For also bypasses the recursion.
                If isRoot And curPart.m_pppp_lawi IsNot Nothing Then
                    '부칙, 별표, 서식은 제외
                    Continue For
                End If
                If curPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    If effectParaList.Count = 0 Then
                        curPart.m_item_mno = 1
                        curPart.m_item_sno = 0
                    Else

                        Dim is_find As Boolean = False
                        ' The inner loop does not stop at the first match. The last matching part,
                        ' which holds the highest number so far, therefore sets the new number.
                        For Each prevIdx As LawPart In effectParaList
                            If curPart.m_indx_type = prevIdx.m_indx_type Then
                                curPart.m_item_mno = prevIdx.m_item_mno + 1
                                curPart.m_item_sno = 0
                                is_find = True
                            End If
                        Next
                        If Not is_find Then
                            curPart.m_item_mno = 1
                            curPart.m_item_sno = 0
                        End If
                    End If
                    ' The old symbol is kept so that only its first occurrence in the content is
                    ' swapped for the regenerated standard symbol. Content without the old symbol
                    ' keeps its text, while m_indx_symb is still updated.
                    Dim prevSymb As String = curPart.m_indx_symb

                    curPart.m_indx_symb = IndexParser.getIndexStandardSymbol(curPart.m_indx_type, curPart.m_item_mno, curPart.m_item_sno)
                    If curPart.m_ctxt_cont IsNot Nothing AndAlso curPart.m_ctxt_cont.Contains(prevSymb) Then
                        curPart.m_ctxt_cont = UtilString.ReplaceFirst(curPart.m_ctxt_cont, prevSymb, curPart.m_indx_symb)
                    End If
                    effectParaList.Add(curPart)

                End If
                If curPart.m_child_list IsNot Nothing AndAlso curPart.m_child_list.Count > 0 Then
                    Call autoCorrectJoIndex(curPart.m_child_list, False)
                End If
            Next
        Catch tex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Any failure is logged and swallowed, leaving the parts renumbered up to that point.
            ' A thread abort is caught without logging.
            Call UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Styles a data string off screen. The data is loaded into a new LEHwpEdit and all hyperlinks
    ''' are removed. Original or modified text then gets the full law style with images, and
    ''' modified text also gets its user intent underlines; SUPPORT text gets StyleRevCont. The
    ''' control's data is returned. Other work types only lose their hyperlinks.
    ''' </summary>
    Public Shared Function LawBonSimpleStyle(ByVal sHwpData As String, LawViewUserIntent As List(Of LawViewUserIntent), jomunType As LawWorkDetType) As String
        Dim ActionhwpCtrl As New LEHwpEdit

        Try
            ActionhwpCtrl.UtilHwp.SetData(sHwpData, False)
            ActionhwpCtrl.UtilHwp.removeAllHyperlink()

            If jomunType = LawWorkDetType.OriginalJoMun Or jomunType = LawWorkDetType.ModifiedJoMun Then
                Dim hwpUtilLawStyle As New UtilLawStyle(ActionhwpCtrl)
                hwpUtilLawStyle.lawHwpStyleWithImage()
                If jomunType = LawWorkDetType.ModifiedJoMun Then
                    redrawAllIntent(ActionhwpCtrl, LawViewUserIntent)
                End If
            ElseIf jomunType = LawWorkDetType.SUPPORT Then
                UtilLawStyle.StyleRevCont(ActionhwpCtrl)
            End If

            Return ActionhwpCtrl.UtilHwp.GetData(False)
        Catch tex As System.Threading.ThreadAbortException
        Catch tiex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Ordinary exceptions propagate to the caller, and the Finally block disposes the
            ' temporary control on every exit path.
            Throw ex

        Finally
            ActionhwpCtrl.Dispose()

        End Try

        ' Reached only when one of the two thread exceptions above is swallowed, so the caller
        ' gets an empty string instead of data.
        Return ""
    End Function

    ''' <summary>
    ''' String overload. It round-trips the data through a temporary control and writes the redrawn
    ''' data back into hwpData. Any exception is swallowed, and hwpData then keeps its original
    ''' value. Intents that no longer match are still removed from the caller's list by the control
    ''' overload.
    ''' </summary>
    Public Shared Sub redrawAllIntent(ByRef hwpData As String, LawViewUserIntent As List(Of LawViewUserIntent))
        Dim LEhwpCtrl As New LEHwpEdit
        Try
            LEhwpCtrl.UtilHwp.SetData(hwpData, False)

            redrawAllIntent(LEhwpCtrl, LawViewUserIntent)

            hwpData = LEhwpCtrl.UtilHwp.GetData(False)
        Catch ex As Exception

        Finally
            LEhwpCtrl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Underlines the revised text of each user intent whose revText still equals a trimmed
    ''' m_revv_data word in its part's diff list. Intents with no match are removed from the
    ''' caller's list, and their paragraph loses its underline. The list is walked from the end so
    ''' that RemoveAt does not shift entries still to be visited. The caret position read first is
    ''' restored at the end.
    ''' </summary>
    Public Shared Sub redrawAllIntent(ByRef hwpCtrl As LEHwpEdit, LawViewUserIntent As List(Of LawViewUserIntent))
        Dim curp As Integer, curl As Integer, curc As Integer
        Dim strcurl As Integer, strl As Integer, strc As Integer
        Dim linelength As Integer

        hwpCtrl.UtilHwp.GetPos(curp, curl, curc)

        If LawViewUserIntent IsNot Nothing Then

            Dim indexUserHistory As Integer
            For indexUserHistory = LawViewUserIntent.Count - 1 To 0 Step -1

                Dim LawViewUserIntent_comp As LawViewUserIntent = LawViewUserIntent(indexUserHistory)
                Dim is_find As Boolean = False
                ' An intent without modifiedContextPart, or whose part is not marked as a diff or
                ' has no diff properties, never matches and is always dropped.
                If LawViewUserIntent_comp.modifiedContextPart IsNot Nothing Then
                    Dim child_law_Part As LawPart = LawViewUserIntent_comp.modifiedContextPart

                    If child_law_Part.m_is_diff AndAlso Not child_law_Part.m_diff_prop_list Is Nothing AndAlso child_law_Part.m_diff_prop_list.Count > 0 Then
                        For Each prop In child_law_Part.m_diff_prop_list
                            If Not prop.wordChangeList Is Nothing AndAlso prop.wordChangeList.Count > 0 Then
                                For Each word In prop.wordChangeList
                                    If word.m_revv_data.Trim.Equals(LawViewUserIntent_comp.revText) Then
                                        is_find = True
                                        GoTo LABLE_END_PRPO
                                    End If
                                Next
                            End If
LABLE_END_PRPO:
                            ' The two GoTo jumps leave both nested loops as soon as one word
                            ' matches, so is_find carries the result straight to the removal test.
                            If is_find Then
                                GoTo END_FORM
                            End If
                        Next
                    End If
                End If
END_FORM:
                If Not is_find Then
                    LawViewUserIntent.RemoveAt(indexUserHistory)

                    ' The dropped intent's underline is cleared from column 0 of its stdPara.
                    hwpCtrl.UtilHwp.SetPos(0, LawViewUserIntent_comp.stdPara, 0)
                    hwpCtrl.UtilHwp.setUnderLine(False, "", True)
                    Continue For
                End If

                ' A positive stdPara lets the search start at a known paragraph and column.
                ' Otherwise the caret is placed by movetoLawpart and the column is estimated.
                If LawViewUserIntent_comp.stdPara > 0 Then

                    strc = LawViewUserIntent_comp.stdPos
                    ' For the first sub-title of an article, the search start skips the heading.
                    ' It moves by the parent part's content length when that is known; otherwise
                    ' it moves past the first ")" or, failing that, the first space of
                    ' fullContetnsText. Example: for the text "X(Y) rest" with stdPos 0, ")" is at
                    ' index 3, so the start becomes 4.
                    If LawViewUserIntent_comp.lawPartType = LawPartType.JOMUN_TITLE_SUB And LawViewUserIntent_comp.indexNo = 1 Then
                        If LawViewUserIntent_comp.modifiedContextPart IsNot Nothing AndAlso LawViewUserIntent_comp.modifiedContextPart.m_pppp_lawi IsNot Nothing AndAlso
                            LawViewUserIntent_comp.modifiedContextPart.m_pppp_lawi.m_ctxt_cont IsNot Nothing Then
                            strc += LawViewUserIntent_comp.modifiedContextPart.m_pppp_lawi.m_ctxt_cont.length
                        Else
                            If LawViewUserIntent_comp.fullContetnsText.Contains(")") Then
                                strc += LawViewUserIntent_comp.fullContetnsText.IndexOf(")") + 1
                            ElseIf LawViewUserIntent_comp.fullContetnsText.Contains(" ") Then
                                strc += LawViewUserIntent_comp.fullContetnsText.IndexOf(" ") + 1

                            End If
                        End If
                        ' If the shifted start runs past the text, or revText no longer appears
                        ' after it, the start falls back to stdPos.
                        If LawViewUserIntent_comp.fullContetnsText.Length < strc OrElse Not LawViewUserIntent_comp.fullContetnsText.Substring(strc).Contains(LawViewUserIntent_comp.revText) Then
                            strc = LawViewUserIntent_comp.stdPos
                        End If
                    End If

                    hwpCtrl.UtilHwp.SetPos(strcurl, LawViewUserIntent_comp.stdPara, strc)

                    ' The underline is drawn only when findText succeeds, so a revText that cannot
                    ' be found leaves the paragraph as it was.
                    If hwpCtrl.UtilHwp.findText(LawViewUserIntent_comp.revText) Then

                        hwpCtrl.UtilHwp.setUnderLine(True, "", False)
                    End If
                Else
                    UserIntentController.movetoLawpart(hwpCtrl, LawViewUserIntent_comp)

                    hwpCtrl.UtilHwp.GetPos(strcurl, strl, strc)

                    ' Without a paragraph number, the column is the length of indexDesc plus
                    ' revBeforeCharsCount, unless stdPos is positive, in which case stdPos is
                    ' used. Example: a 4-character indexDesc with 3 characters before the revision
                    ' gives column 7.
                    linelength = LawViewUserIntent_comp.indexDesc.Length + LawViewUserIntent_comp.revBeforeCharsCount
                    If LawViewUserIntent_comp.stdPos > 0 Then
                        linelength = LawViewUserIntent_comp.stdPos
                    End If

                    hwpCtrl.UtilHwp.SetPos(strcurl, strl, 0)
                    hwpCtrl.UtilHwp.SetPos(strcurl, strl, linelength)

                    hwpCtrl.UtilHwp.findText(LawViewUserIntent_comp.revText)

                    hwpCtrl.UtilHwp.setUnderLine(True, "", False)
                End If

            Next
        End If
        hwpCtrl.UtilHwp.SetPos(curp, curl, curc)
    End Sub

    ''' <summary>
    ''' 조문 단위 한줄을 스타일을 변경한다.
    ''' </summary>
    ''' <param name="reqHwpCtrl">변경 대상 컨트롤</param>
    ''' <param name="indexType">조문 구분</param>
    ''' <param name="styleType">변경 스타일 종류</param>
    ''' <returns>성공시 : true, 실패시 : false</returns>
    Friend Overrides Function updateStyle(ByRef reqHwpCtrl As LEHwpEdit, Optional ByVal indexType As LawPartType = LawEditor.FrameWork.Com.LawPartType.NULL, _
                                          Optional ByVal styleType As LawEditor.FrameWork.Com.ContextStyleType = LawEditor.FrameWork.Com.ContextStyleType.ANY) As Boolean
        ' Restyles the paragraph under the caret. REGUIDE, COMMENT and COMMENT_MAIN only set the
        ' style, font, colour and alignment, and TBL_IN and TBL_EN do nothing. Any other type
        ' rebuilds the paragraph text with the indentation of its index type and turns img tags
        ' into pictures. It then colours forced-intent matches, applies history tags and sets the
        ' heading font. Returns True on every path.
        Dim nowLIne As String
        Dim pIndexType As LawPartType
        Dim nowLineLevel As Integer
        Dim nowLPara As Integer
        Dim clearLPara As Integer

        Dim nowLineText As String

        Dim col_indx_no As Integer

        Dim image_src As String = ""

        nowLIne = reqHwpCtrl.UtilHwp.GetParaText()
        nowLPara = reqHwpCtrl.UtilHwp.GetPara()


        '2015.1.16
        If styleType = ContextStyleType.REGUIDE Then
            reqHwpCtrl.UtilHwp.MoveParaBegin()
            reqHwpCtrl.UtilHwp.SelectPara()

            reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.REGUIDE, LawWorkDetType.OriginalJoMun)
            reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
            reqHwpCtrl.UtilHwp.SetAlignType(3)

            reqHwpCtrl.UtilHwp.MoveParaBegin()
            reqHwpCtrl.UtilHwp.SelectPara()
            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)

        ElseIf styleType = ContextStyleType.COMMENT Then
            ' COMMENT paragraphs are blue and COMMENT_MAIN paragraphs are black. Both use 14-point
            ' SHINMYUNGJO, but they differ in alignment (3 against 2).
            reqHwpCtrl.UtilHwp.MoveParaBegin()
            reqHwpCtrl.UtilHwp.SelectPara()

            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO)

            reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
            reqHwpCtrl.UtilHwp.SetAlignType(3)

        ElseIf styleType = ContextStyleType.COMMENT_MAIN Then
            reqHwpCtrl.UtilHwp.MoveParaBegin()
            reqHwpCtrl.UtilHwp.SelectPara()

            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO)
            reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
            reqHwpCtrl.UtilHwp.SetAlignType(2)

        ElseIf styleType = ContextStyleType.TBL_IN Then
        ElseIf styleType = ContextStyleType.TBL_EN Then
        Else


            ' When hasObjectInLine(-1) reports an object, the paragraph is left exactly as it is.
            If (reqHwpCtrl.UtilHwp.hasObjectInLine(-1)) Then
                Return True
            End If

            '현재의 문단 위치에 해당하는 문장의 문단모양 및 스타일을 조절한다.
            If nowLIne.Trim.Length = 0 Then
                '문단이 공백인경우 문단 삭제
                clearLPara = reqHwpCtrl.UtilHwp.getLastPara()

                ' A blank paragraph gets style 0. It is deleted only when its index is above 2 and
                ' below the last paragraph, and only when the next paragraph's type is not between
                ' 7 and 10. Otherwise the blank paragraph stays.
                reqHwpCtrl.UtilHwp.setHwpStyle(0)

                If nowLPara > 2 And nowLPara < clearLPara Then
                    reqHwpCtrl.UtilHwp.MoveNextPara()
                    nowLineText = reqHwpCtrl.UtilHwp.GetParaText()
                    pIndexType = IndexParser.ITEM_LIST_TYPE(nowLineText)

                    '2013.10.23
                    If pIndexType >= 7 And pIndexType < 11 Then

                        reqHwpCtrl.UtilHwp.MovePos(0, nowLPara, 0)
                        reqHwpCtrl.UtilHwp.MovePrevPara()

                        Dim prevNowLIne As String
                        prevNowLIne = reqHwpCtrl.UtilHwp.GetParaText()
                        If prevNowLIne.Trim.Length > 0 Then
                        End If
                    Else
                        reqHwpCtrl.UtilHwp.MovePos(0, nowLPara, 0)
                        reqHwpCtrl.UtilHwp.deletePara(False)
                    End If

                End If
            Else

                ' Quote marks and special characters are normalised before any comparison. If the
                ' text becomes blank, the paragraph is deleted and the method stops.
                Dim indexContent As String
                indexContent = nowLIne

                '변환 문자 
                indexContent = CheckQMark.updatePlain(indexContent, QMarkType.SQM)
                indexContent = CheckQMark.updatePlain(indexContent, QMarkType.DQM)

                indexContent = TextCorrectUtil.updateSpecChars(indexContent)

                If indexContent.Trim().Length = 0 Then
                    '문단이 공백인경우 문단 삭제
                    reqHwpCtrl.UtilHwp.deletePara(True)
                    Return True
                End If

                pIndexType = LawPartType.NULL
                ' With no index type given, the method looks for the nearest earlier paragraph
                ' that parses as an index, at most 11 paragraphs back. The caret then returns to
                ' the start of the current paragraph. If nothing is found, pIndexType stays NULL.
                If indexType = LawPartType.NULL Then
                    Dim findindex As String = "", findx As Integer = 0

                    pIndexType = IndexParser.ITEM_LIST_TYPE(findindex)
                    Do While findindex.Trim.Length = 0 Or pIndexType = LawPartType.NULL

                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        findindex = reqHwpCtrl.UtilHwp.GetParaText()
                        pIndexType = IndexParser.ITEM_LIST_TYPE(findindex)
                        If pIndexType <> LawPartType.NULL Then
                            Exit Do
                        End If
                        findx = findx + 1
                        If findx > 10 Then
                            Exit Do
                        End If
                    Loop
                    reqHwpCtrl.UtilHwp.SetPos(0, nowLPara, 0)
                ElseIf (nowLPara > 3 And (indexType >= LawPartType.PY And indexType < LawPartType.JO)) Then

                    '2015.4.3
                    reqHwpCtrl.UtilHwp.MovePrevPara()
                    ' Applies to a heading from PY up to but not including JO, when the paragraph
                    ' index is above 3. If the previous paragraph has text and is not itself such
                    ' a heading, a break is added after it. nowLPara moves by one so it still
                    ' points at the same heading.
                    Dim prevLine As String = reqHwpCtrl.UtilHwp.GetParaText()
                    pIndexType = IndexParser.ITEM_LIST_TYPE(prevLine)
                    If prevLine.Trim.Length > 0 Then

                        If (pIndexType < LawPartType.PY Or pIndexType >= LawPartType.JO) Then
                            ''편,장,절,관  이전 문자열과 중복되면 문단 분리
                            reqHwpCtrl.UtilHwp.MoveParaEnd()
                            reqHwpCtrl.UtilHwp.InsertEnter(True)
                            nowLPara += 1
                        End If
                    End If

                    reqHwpCtrl.UtilHwp.SetPos(0, nowLPara, 0)
                End If

                Dim isNeedNewLineParaPrev As Boolean = False
                Dim isNeedNewLineParaSub As Boolean = False

                ' Applies only in a RevSupp body of an ARCHIV revision, and not to the line that
                ' ends with the fixed amendment phrase. A revision reason line is treated as JO
                ' and later styled JOMUN_TITLE_SUB. Every other line gets two extra leading spaces
                ' and the SUPPORT style.
                If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.BodyStyleType = STYLE_TYPE.RevSupp AndAlso _
                    revCoreData IsNot Nothing AndAlso revCoreData.m_rev_type = LawRevType.ARCHIV AndAlso Not indexContent.Trim.EndsWith("일부를 다음과 같이 개정한다.") Then
                    '개정이유
                    Dim cmdParser As New RevCommandParser
                    If cmdParser.getCommandType(indexContent) = RevCommandDescType.RESON Then
                        pIndexType = LawPartType.JO
                        isNeedNewLineParaSub = True
                    Else
                        isNeedNewLineParaPrev = True
                    End If
                End If

                Dim prevParName As Integer
                Dim strclevelstging As String

                ' Builds the indentation prefix. Bracketed lines and lines starting with [시행일 get
                ' two spaces. For an unspecified type the prefix is the level one below the
                ' nearest preceding index, so plain text sits under its heading; HA keeps its own
                ' level plus two spaces. For a given type, the level is read from the line itself.
                If indexType = LawPartType.NULL Then
                    If nowLIne.Trim.StartsWith("[") And nowLIne.Trim.EndsWith("]") Or nowLIne.Trim().StartsWith("[시행일") Then
                        indexContent = "  " & indexContent.Trim()
                    ElseIf pIndexType = LawPartType.BAEGYUNG_INDEX Then
                        indexContent = IndexParser.ITEM_TYPE_INDT_TEXT(indexType, 0) & indexContent.Trim()
                    ElseIf pIndexType = LawPartType.HA Then
                        indexContent = IndexParser.ITEM_TYPE_INDT_TEXT(pIndexType, 0) & "  " + indexContent.Trim()
                    Else
                        indexContent = IndexParser.ITEM_TYPE_INDT_TEXT(pIndexType + 1, 0) & indexContent.Trim()
                    End If
                Else
                    nowLineLevel = 0
                    strclevelstging = indexContent.Trim
                    prevParName = 0

                    IndexParser.getIndexInfo(strclevelstging, indexType, nowLineLevel, prevParName)

                    indexContent = IndexParser.ITEM_TYPE_INDT_TEXT(indexType, nowLineLevel) & indexContent.Trim
                End If

                If isNeedNewLineParaPrev Then

                    indexContent = "  " + indexContent
                End If

                Dim is_underLine As Boolean = False
                ' The paragraph is rewritten only when the rebuilt text differs from the original
                ' or contains an img tag. Otherwise its text is kept and only the styling below is
                ' applied.
                If (Not indexContent.Equals(nowLIne)) Or (indexContent.ToLower.Trim.IndexOf("<img") >= 0 Or indexContent.ToLower.Trim.IndexOf("</img>") >= 0) Then
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    reqHwpCtrl.UtilHwp.SelectPara()

                    If indexContent.ToLower.Trim.IndexOf("<img") >= 0 Then

                        ' Splits the text around each img tag: the text before the tag is
                        ' inserted, the attributes between "<img" and the next ">" are read, and
                        ' the loop continues on the rest. Example: "a<img id=12>b" inserts "a",
                        ' reads " id=12" and leaves "b".
                        Dim tmptext As String = indexContent
                        Dim frontt As String, backt As String, middle As String
                        Do While tmptext.ToLower.Trim.IndexOf("<img") >= 0 And tmptext.Trim.Contains(">")
                            frontt = tmptext.Substring(0, tmptext.ToLower.IndexOf("<img"))
                            backt = tmptext.Substring(tmptext.ToLower.IndexOf("<img") + 4)
                            middle = backt.Substring(0, backt.IndexOf(">"))
                            tmptext = backt.Substring(backt.IndexOf(">") + 1)


                            If frontt.Trim.Length > 0 Then
                                reqHwpCtrl.UtilHwp.InsertText(frontt)
                            End If
                            Dim image_No As String = ""
                            ' With an id attribute, the first run of digits in the attributes
                            ' becomes the image number. Only when there are no digits is the raw
                            ' value after "id=" used, cleaned of quote characters and trimmed.
                            If middle.IndexOf("id=") >= 0 Then

                                If Regex.IsMatch(middle, "\d{1,}") Then
                                    Dim reMatch As Match = Regex.Match(middle, "\d{1,}")
                                    If reMatch.Value IsNot Nothing AndAlso reMatch.Value.Trim.Length > 0 AndAlso IsNumeric(reMatch.Value) Then
                                        image_No = reMatch.Value
                                    End If
                                Else
                                    image_No = middle.Substring(middle.IndexOf("id=") + "id=".Length)
                                    image_No = image_No.Replace("""", "").Replace(Chr(-24143), "").Replace(Chr(-24144), "").Trim
                                End If
                                If image_No.Trim.Length > 0 Then
                                    ' A paragraph that is nothing but the image tag gets alignment
                                    ' 3 and is flagged, so the later alignment step keeps 3
                                    ' instead of 0.
                                    If indexContent.ToLower.Trim.IndexOf("<img") = 0 And indexContent.EndsWith(">") Then
                                        reqHwpCtrl.UtilHwp.SetAlignType(3)
                                        is_underLine = True
                                    End If
                                    ' The picture is fetched from the file download path under the
                                    ' product's base link, keyed by flSeq.
                                    image_src = ProductData.LINK_LAW_GO_KR & "/LSW/flDownload.do?flSeq=" & image_No

                                    If nowLIne.Trim.Length > 0 AndAlso Not nowLIne.Trim.IndexOf("<") = 0 Then
                                    End If


                                    reqHwpCtrl.UtilHwp.InsertPictureInText(image_src)
                                End If
                            ElseIf middle.IndexOf("src=") >= 0 Then
                                ' With a src attribute, quote characters are stripped, anything
                                ' before "http" is dropped, and the value is cut at the first
                                ' space, so trailing attributes are discarded.
                                image_src = middle.Substring(middle.IndexOf("src=") + "src=".Length)
                                image_src = image_src.Replace("""", "").Replace(Chr(-24143), "").Replace(Chr(-24144), "").Trim

                                If image_src.IndexOf("http") >= 0 Then
                                    image_src = image_src.Substring(image_src.IndexOf("http")).Trim
                                End If
                                If image_src.IndexOf(" ") > 0 Then
                                    image_src = image_src.Substring(0, image_src.IndexOf(" ")).Trim
                                End If


                                If image_src.Trim.Length > 0 Then
                                    If indexContent.ToLower.Trim.IndexOf("<img") = 0 And indexContent.EndsWith(">") Then
                                        reqHwpCtrl.UtilHwp.SetAlignType(3)
                                        is_underLine = True
                                    End If

                                    Dim image_width As Integer = -1, image_height As Integer = -1
                                    ' For an image inside running text, the picture is downloaded
                                    ' to a temp file so its size can be read. Download or read
                                    ' failures are only logged, and the picture is still inserted
                                    ' with the size left at -1.
                                    If nowLIne.Trim.Length > 0 AndAlso Not nowLIne.Trim.IndexOf("<") = 0 Then

                                        Try
                                            Dim tempImageFile As String = String.Format("{0}\temp_image", UtilFolder.GetTmpFolder())
                                            UtilHttpWeb.downloadImage(image_src, tempImageFile)
                                            If File.Exists(tempImageFile) Then

                                                Dim imageFile As System.Drawing.Image = System.Drawing.Image.FromFile(tempImageFile)
                                                If imageFile.Height <= 14 Then
                                                    image_width = imageFile.Width
                                                    image_height = imageFile.Height

                                                    ' An image no taller than 14 is scaled to height 4
                                                    ' with its width in proportion. The quotient is
                                                    ' rounded when it is stored. Example: 28 by 14
                                                    ' becomes 8 by 4, and 30 by 14 gives 120/14 = 8.57,
                                                    ' stored as 9.
                                                    image_width = image_width * 4 / image_height
                                                    image_height = 4
                                                End If

                                                imageFile.Dispose()

                                            End If

                                            File.Delete(tempImageFile)
                                        Catch ex As Exception
                                            UtilLog.DateLog(ex)
                                        End Try
                                    End If


                                    reqHwpCtrl.UtilHwp.InsertPictureInText(image_src, image_width, image_height)
                                End If
                            End If
                        Loop
                        ' Text after the last tag is inserted with closing tags removed. A
                        ' paragraph without img tags only has its closing tags removed before it
                        ' is inserted.
                        tmptext = tmptext.Replace("</img>", "")
                        If tmptext.Trim.Length > 0 Then
                            reqHwpCtrl.UtilHwp.InsertText(tmptext)
                        End If
                    Else
                        indexContent = indexContent.Replace("</img>", "")
                        reqHwpCtrl.UtilHwp.InsertText(indexContent)

                    End If
                End If

                reqHwpCtrl.UtilHwp.MoveParaBegin()
                reqHwpCtrl.UtilHwp.SelectPara()

                ' Chooses the paragraph style. The extra-indented RevSupp lines get SUPPORT
                ' variants, and a revision reason gets JOMUN_TITLE_SUB. Bracketed lines get the JO
                ' style, and everything else gets the detected or given index type with the
                ' OriginalJoMun variant.
                If indexType = LawPartType.NULL Then
                    If isNeedNewLineParaPrev Then
                        If nowLIne.Trim.StartsWith("[") And nowLIne.Trim.EndsWith("]") Or nowLIne.Trim().StartsWith("[시행일") Then
                            reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.JO, LawWorkDetType.SUPPORT)
                        Else
                            reqHwpCtrl.UtilHwp.setHwpStyle(pIndexType, LawWorkDetType.SUPPORT)
                        End If
                    ElseIf isNeedNewLineParaSub Then
                        reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.JOMUN_TITLE_SUB, LawWorkDetType.OriginalJoMun)
                    Else
                        If nowLIne.Trim.StartsWith("[") And nowLIne.Trim.EndsWith("]") Or nowLIne.Trim().StartsWith("[시행일") Then
                            reqHwpCtrl.UtilHwp.setHwpStyle(LawPartType.JO, LawWorkDetType.OriginalJoMun)
                        Else
                            reqHwpCtrl.UtilHwp.setHwpStyle(pIndexType, LawWorkDetType.OriginalJoMun)
                        End If
                    End If
                Else
                    If isNeedNewLineParaPrev Then
                        reqHwpCtrl.UtilHwp.setHwpStyle(indexType, LawWorkDetType.SUPPORT)
                    Else
                        reqHwpCtrl.UtilHwp.setHwpStyle(indexType, LawWorkDetType.OriginalJoMun)
                    End If
                End If
                reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO)
                reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))

                reqHwpCtrl.UtilHwp.SelectPara()
                ' Alignment is 3 for BAEGYUNG_INDEX or image-only paragraphs and 0 for everything
                ' else.
                If indexType = LawPartType.BAEGYUNG_INDEX Or is_underLine Then
                    reqHwpCtrl.UtilHwp.SetAlignType(3)
                Else
                    reqHwpCtrl.UtilHwp.SetAlignType(0)
                End If

                ' Revision history is removed only from the local copy indexContent, which is then
                ' searched for forced-intent patterns; this step does not change the paragraph
                ' itself. For BON work, RE_revHistory matches are removed from the copy as well.
                If workspaceType <> 0 Then
                    indexContent = IndexStyleUtil.RemoveRevisionHistory(indexContent, workspaceType)
                    If workspaceType = LawMainDataWorkType.BON Then
                        Dim matchs As MatchCollection = RE_revHistory.Matches(indexContent)
                        If matchs IsNot Nothing AndAlso matchs.Count > 0 Then
                            For Each match As Match In matchs
                                indexContent = indexContent.Replace(match.Value, "")
                            Next
                        End If
                    End If
                End If

                Dim is_value As Boolean = False

                ' Each forced-intent pattern is matched against the cleaned copy. Every match is
                ' searched for from the paragraph start and, when found, coloured red.
                For Each strRE As String In LawEditor.FrameWork.Com.PatternDefined.INTENT_PATTERN_USER_FORCED_LIST
                    Dim patern_regex As New Regex(strRE)
                    If patern_regex.IsMatch(indexContent) Then
                        Dim patern_matches As MatchCollection = patern_regex.Matches(indexContent)
                        For z As Integer = 0 To patern_matches.Count - 1
                            If indexContent.Contains(patern_matches.Item(z).Value) Then
                                reqHwpCtrl.UtilHwp.MoveParaBegin()
                                If reqHwpCtrl.UtilHwp.findText(patern_matches.Item(z).Value) Then
                                    reqHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                                    is_value = True
                                End If
                            End If
                        Next
                    End If
                Next

                ' History tags are applied only when no forced-intent text was coloured. An
                ' OutDocumentType of 0, or SUPP work, tags with True and the current output type.
                ' All other work tags with False and COMPARE.
                If Not is_value Then
                    If Me.OutDocumentType = 0 Then
                        textCorrUtil.updateParaHistoryTag(reqHwpCtrl, True, OutDocumentType)
                    Else
                        If revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.SUPP Then
                            textCorrUtil.updateParaHistoryTag(reqHwpCtrl, True, OutDocumentType)
                        Else
                            textCorrUtil.updateParaHistoryTag(reqHwpCtrl, False, OutDocumentType.COMPARE)
                        End If
                    End If
                End If

                Dim endline As Integer

                ' For heading types from PY to JO, and for BAEGYUNG_INDEX, the heading label is
                ' selected and set in 14-point HYGODIC. For JO, the label runs through the closing
                ' "]" or ")" when the text before the bracket, spaces removed, has at most 10
                ' characters and ends with 조 or 條 or contains 조의. Otherwise the label runs up to
                ' the first space.
                If ((indexType >= LawPartType.PY And indexType <= LawPartType.JO) Or indexType = LawPartType.BAEGYUNG_INDEX) Then
                    reqHwpCtrl.UtilHwp.MoveParaBegin()

                    col_indx_no = 0
                    reqHwpCtrl.UtilHwp.GetPos(Nothing, endline, col_indx_no)
                    nowLIne = reqHwpCtrl.UtilHwp.GetParaText()

                    If indexType = LawPartType.JO Then
                        Dim indexSymbol As String = IndexParser.getIndexSymbol((nowLIne), LawPartType.NULL, 0, 0)

                        If nowLIne.Contains("]") And nowLIne.Replace(" ", "").Trim.StartsWith(indexSymbol & "[") Then
                            If nowLIne.Contains("[") AndAlso nowLIne.Substring(0, nowLIne.IndexOf("[")).Replace(" ", "").Length <= 10 AndAlso (nowLIne.Substring(0, nowLIne.IndexOf("[")).Replace(" ", "").EndsWith("조") OrElse _
                                                            nowLIne.Substring(0, nowLIne.IndexOf("[")).Replace(" ", "").EndsWith("條") OrElse nowLIne.Substring(0, nowLIne.IndexOf("[")).Replace(" ", "").Contains("조의")) Then
                                reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf("]") + 1)
                            Else
                                If nowLIne.Contains(" ") Then
                                    reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf(" "))
                                End If
                            End If
                        ElseIf nowLIne.Contains(")") Then
                            ' Example: for "제3조(X) Y", the text before "(" is "제3조", which has 3
                            ' characters and ends with 조, so the block covers everything up to and
                            ' including ")".
                            If nowLIne.Contains("(") AndAlso nowLIne.Substring(0, nowLIne.IndexOf("(")).Replace(" ", "").Length <= 10 AndAlso (nowLIne.Substring(0, nowLIne.IndexOf("(")).Replace(" ", "").EndsWith("조") OrElse _
                                                            nowLIne.Substring(0, nowLIne.IndexOf("(")).Replace(" ", "").EndsWith("條") OrElse nowLIne.Substring(0, nowLIne.IndexOf("(")).Replace(" ", "").Contains("조의")) Then
                                reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf(")") + 1)
                            Else
                                If nowLIne.Contains(" ") Then
                                    reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf(" "))
                                End If
                            End If
                        ElseIf nowLIne.Contains(" ") Then
                            reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf(" "))
                        ElseIf nowLIne.Contains("삭제") Then
                            reqHwpCtrl.UtilHwp.SelectBlock(endline, col_indx_no, endline, col_indx_no + nowLIne.IndexOf("삭제"))
                        Else
                            reqHwpCtrl.UtilHwp.SelectPara()
                        End If
                    Else
                        ' Other heading types use only the text before the first "<" when there is
                        ' one, so anything from that tag onward keeps the body font.
                        If nowLIne.IndexOf("<") >= 0 Then
                            reqHwpCtrl.UtilHwp.SelectBlock(endline, 0, endline, nowLIne.IndexOf("<"))
                        Else
                            reqHwpCtrl.UtilHwp.SelectPara()
                        End If

                    End If

                    reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)

                End If

            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' 스타일 정보를 추가한다.
    ''' </summary>
    ''' <param name="reqHwpCtrl">스타일을 적용할 문서 컨트롤</param>
    ''' <param name="styleType">문단 종류</param>
    ''' <param name="inText">추가할 문단 내용</param>
    ''' <remarks>2015.1.16</remarks>
    Friend Overrides Function insertText(ByRef reqHwpCtrl As LEHwpEdit, _
                                         inText As String, _
                                         Optional styleType As ContextStyleType = 0) As Boolean

        ' Inserts one paragraph of text at the caret and styles it through updateStyle. REGUIDE,
        ' COMMENT, COMMENT_MAIN, TBL_IN and TBL_EN each have a fixed placement. Any other text is
        ' placed by its index type and may be appended to a preceding article heading. Every
        ' return in this method yields False.
        Dim clevel As Integer
        Dim subLevel As Integer

        Dim pIndexType As LawPartType
        Dim strp As Integer, strl As Integer, strc As Integer

        Dim curLine As String = reqHwpCtrl.UtilHwp.GetParaText()

        ' Blank or Nothing text is refused before the caret moves. The starting position is read
        ' only after the text has been trimmed.
        If inText Is Nothing OrElse inText.Trim.Length = 0 Then
            Return False
        End If
        inText = UtilString.NTrim(inText)

        reqHwpCtrl.UtilHwp.GetPos(strp, strl, strc)

        If inText.Trim.StartsWith("[") And inText.Contains(vbCrLf) Then
            inText = UtilString.NTrimAll(inText)
        End If


        pIndexType = 0
        ' REGUIDE text always goes at the top of the document. If the top paragraph holds other
        ' text, a break is inserted and the caret returns to the top so the guide gets its own
        ' paragraph. An empty document also gets a break after the guide.
        If styleType = ContextStyleType.REGUIDE Then

            reqHwpCtrl.UtilHwp.MoveFileTop()

            curLine = reqHwpCtrl.UtilHwp.GetParaText()
            If curLine.Trim.Length > 0 AndAlso Not curLine.Trim.Equals(inText.Trim) Then
                reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                reqHwpCtrl.UtilHwp.MoveFileTop()
            End If

            Dim indexEnterInsert As Boolean = False
            If reqHwpCtrl.UtilHwp.GetText().Trim.Length = 0 Then
                indexEnterInsert = True
            End If

            reqHwpCtrl.UtilHwp.InsertText(inText)


            updateStyle(reqHwpCtrl, LawPartType.REGUIDE, ContextStyleType.REGUIDE)

            If indexEnterInsert Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter(True)
            End If

        ElseIf styleType = ContextStyleType.COMMENT Then
            ' COMMENT and COMMENT_MAIN are rejected when revCoreData's workspace is not SUPP; with
            ' no revCoreData or no workspace list they proceed. A non-blank current paragraph
            ' first gets a new paragraph after it, and a break follows the inserted text.
            If revCoreData IsNot Nothing AndAlso revCoreData.workspaceDataList IsNot Nothing AndAlso _
                    revCoreData.workspaceDataList.LawMainDataType <> LawMainDataWorkType.SUPP Then
                Return False
            End If

            '다음줄이 공백이 아닌경우 공백개행추가 후 스타일 적용
            If curLine.Trim().Length > 0 Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter(True)
            End If

            reqHwpCtrl.UtilHwp.InsertText(inText)
            updateStyle(reqHwpCtrl, LawPartType.NULL, ContextStyleType.COMMENT)

            reqHwpCtrl.UtilHwp.MoveParaEnd()
            reqHwpCtrl.UtilHwp.InsertEnter(True)

        ElseIf styleType = ContextStyleType.COMMENT_MAIN Then
            If revCoreData IsNot Nothing AndAlso revCoreData.workspaceDataList IsNot Nothing AndAlso _
                    revCoreData.workspaceDataList.LawMainDataType <> LawMainDataWorkType.SUPP Then
                Return False
            End If

            If curLine.Trim().Length > 0 Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter(True)
            End If

            reqHwpCtrl.UtilHwp.InsertText(inText)
            updateStyle(reqHwpCtrl, LawPartType.NULL, ContextStyleType.COMMENT_MAIN)

            reqHwpCtrl.UtilHwp.MoveParaEnd()
            reqHwpCtrl.UtilHwp.InsertEnter(True)

        ElseIf styleType = ContextStyleType.TBL_IN Then
            ' Table content goes in through InsertData rather than InsertText. It starts on a new
            ' paragraph when the current one has text or an object. The following updateStyle call
            ' changes nothing for TBL_IN.
            If (curLine.Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine(-1)) Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter(True)
            End If

            reqHwpCtrl.UtilHwp.InsertData(inText)
            updateStyle(reqHwpCtrl, LawPartType.NULL, ContextStyleType.TBL_IN)

            reqHwpCtrl.UtilHwp.InsertEnter(True)

        ElseIf styleType = ContextStyleType.TBL_EN Then
            If curLine.Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                reqHwpCtrl.UtilHwp.InsertEnter(True)
            End If
            ' Table-end text starting with "[" gets the JOMUN_TITLE_SUB index style, and other
            ' text gets the HO style with two spaces. Both are inserted with two leading spaces,
            ' and the following updateStyle call changes nothing for TBL_EN.
            If inText.Trim.StartsWith("[") Then
                reqHwpCtrl.UtilHwp.ApplyIndexStyle("", LawPartType.JOMUN_TITLE_SUB)
                reqHwpCtrl.UtilHwp.InsertText("  " & inText)
            Else
                reqHwpCtrl.UtilHwp.ApplyIndexStyle("  ", LawPartType.HO)
                reqHwpCtrl.UtilHwp.InsertText("  " & inText)
            End If

            updateStyle(reqHwpCtrl, LawPartType.NULL, ContextStyleType.TBL_EN)

        Else
            If inText.Trim.Length > 0 Then

                inText = TextCorrectUtil.updateSpecChars(inText)

                '현재라인에서 인덱스 및 라인에 따른 전처리 작업
                IndexParser.getIndexInfo(inText, pIndexType, clevel, subLevel)

                ' A JO line is treated as not being an index (type 0) when its "(" is missing or
                ' lies after position 10 and the line starts with its own standard symbol followed
                ' by " 각".
                If pIndexType = LawPartType.JO And LawEditor.FrameWork.Com.UtilString.getBlank(inText, True).Length > 0 Then
                    '(\([\d| ]{1,}\))[조]{1}[의]{1}[\d| ]{1,}  1 번째 패턴 값에 () 없는 경우 문단 스타일 변경된 문단이 매번  삭제 됨.
                    If inText.IndexOf("(") < 0 OrElse inText.IndexOf("(") > 10 Then

                        Dim prevParName As String
                        prevParName = IndexParser.getIndexStandardSymbol(pIndexType, clevel, subLevel)

                        If inText.Trim.StartsWith(prevParName.Trim + " 각") Then
                            pIndexType = 0
                        End If
                    End If
                End If

                Dim findCnt As Integer
                findCnt = 0
                ' For index types from PY to HA, paragraphs are walked backwards, at most 11 steps
                ' and never past paragraph 0. The first paragraph with equal, non-zero counts of
                ' "[" and "]" ends the walk. One with unequal counts sets the type to 0. The caret
                ' is then restored before ITEM_NO is called.
                If styleType = ContextStyleType.ANY And pIndexType >= LawPartType.PY And pIndexType <= LawPartType.HA Then

                    While True
                        Dim text As String
                        Dim numbig As Integer, nomsmll As Integer
                        text = reqHwpCtrl.UtilHwp.GetParaText()
                        numbig = UtilString.containCount(text, "[")
                        nomsmll = UtilString.containCount(text, "]")

                        If numbig > 0 And numbig = nomsmll Then
                            Exit While
                        ElseIf numbig <> nomsmll Then
                            pIndexType = 0
                            Exit While
                        ElseIf findCnt > 10 Or reqHwpCtrl.UtilHwp.GetPara() = 0 Then
                            Exit While
                        End If

                        findCnt = findCnt + 1
                        reqHwpCtrl.UtilHwp.MovePrevPara()
                    End While

                    reqHwpCtrl.UtilHwp.SetPos(strp, strl, strc)
                    IndexParser.ITEM_NO(inText, pIndexType, clevel, subLevel)

                End If

                Dim isSubPara As Boolean = False, prevLine As String = ""
                ' Untyped text after the first paragraph may be a sub-paragraph. The current
                ' paragraph is checked, or the previous one if the current is blank. If it is a JO
                ' heading ending in ")", or a line under 7 characters starting with 제 and ending
                ' with 조, the caret moves to its end, the text becomes JOMUN_TITLE_SUB and
                ' isSubPara is set. Otherwise the caret moves to the next paragraph.
                If pIndexType = LawPartType.NULL AndAlso reqHwpCtrl.UtilHwp.GetPara > 0 Then

                    prevLine = reqHwpCtrl.UtilHwp.GetParaText().Trim()
                    If prevLine.Trim.Length = 0 Then
                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        prevLine = reqHwpCtrl.UtilHwp.GetParaText().Trim()
                    End If
                    Dim prevLineType As LawPartType

                    prevLineType = IndexParser.ITEM_LIST_TYPE(prevLine)

                    If prevLine.Trim.Length > 0 Then
                        If prevLine.Length > 0 AndAlso prevLineType = LawPartType.JO AndAlso prevLine.Trim.EndsWith(")") Then

                        ElseIf (prevLine.StartsWith("제")) AndAlso prevLine.Trim.EndsWith("조") AndAlso prevLine.Length < 7 Then
                        Else
                            GoTo LABLE_NOT_TIELE
                        End If
                        isSubPara = True

                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        pIndexType = LawPartType.JOMUN_TITLE_SUB
                        GoTo LABLE_MOVE_NO_PARA
                    End If
LABLE_NOT_TIELE:
                    reqHwpCtrl.UtilHwp.MoveNextPara()
                End If

LABLE_MOVE_NO_PARA:
                ' For bracketed text, text starting with [시행일, or a first-level sub-title, blank
                ' paragraphs before the caret are skipped (at most 11) to find prevLine. For the
                ' bracketed cases the caret then returns to where it was.
                If (inText.Trim().StartsWith("[") And inText.EndsWith("]")) Or (inText.Trim().StartsWith("[시행일")) Or (pIndexType = LawPartType.JOMUN_TITLE_SUB And clevel = 1) Then

                    Dim prevPara As Integer, prevLineNo As Integer, prevLineCol As Integer

                    reqHwpCtrl.UtilHwp.GetPos(prevPara, prevLineNo, prevLineCol)

                    prevLine = reqHwpCtrl.UtilHwp.GetParaText()
                    findCnt = 0
                    Do While prevLine.Trim.Length = 0

                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        prevLine = reqHwpCtrl.UtilHwp.GetParaText()
                        findCnt = findCnt + 1

                        If findCnt > 10 Then
                            Exit Do
                        End If

                    Loop
                    If (inText.Trim().StartsWith("[") And inText.EndsWith("]")) Or (inText.Trim().StartsWith("[시행일")) Then
                        reqHwpCtrl.UtilHwp.SetPos(prevPara, prevLineNo, prevLineCol)
                    End If

                End If

                Dim is_BlankPara_insert As Integer, nexit_is_BlankPara_insert As Integer

                If inText.Trim.StartsWith("[") And inText.Trim.EndsWith("]") OrElse inText.Trim().StartsWith("[시행일") Then
                    is_BlankPara_insert = 1
                Else
                    is_BlankPara_insert = 0
                End If
                If prevLine.Trim.StartsWith("[") And prevLine.Trim.EndsWith("]") OrElse prevLine.Trim().StartsWith("[시행일") Then
                    nexit_is_BlankPara_insert = 1
                Else
                    nexit_is_BlankPara_insert = 0
                End If

                ' The two flags are 0 or 1 and are combined with a bitwise And, so this branch
                ' runs only when both the new text and prevLine are bracketed. The text then gets
                ' its own paragraph with one leading space and is styled with an unspecified type.
                If is_BlankPara_insert And nexit_is_BlankPara_insert Then
                    If reqHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                    End If
                    reqHwpCtrl.UtilHwp.InsertText(" " & inText)

                    updateStyle(reqHwpCtrl, LawPartType.NULL)

                    '문단이 조문인경우 조문의 문단수가 1 인경우 문단 삽입후 조문단위 스타일 적용
                ElseIf ((pIndexType = LawPartType.JOMUN_TITLE_SUB And clevel <= 1) Or isSubPara) Then

                    Dim colNumber As Integer, colSNumber As Integer, strPos As Integer

                    If prevLine.Trim.Length = 0 Then
                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        prevLine = reqHwpCtrl.UtilHwp.GetParaText()
                    End If

                    If IndexParser.ITEM_LIST_TYPE(prevLine) = LawPartType.JO AndAlso (prevLine.Trim.EndsWith(")") Or prevLine.Trim.EndsWith("]")) OrElse _
                        (prevLine.Trim.StartsWith("제") Or prevLine.Trim.StartsWith("第")) AndAlso (prevLine.Trim.EndsWith("조") Or prevLine.Trim.EndsWith("條")) AndAlso prevLine.Trim.Length < 7 Then

                        reqHwpCtrl.UtilHwp.MoveParaEnd()

                        reqHwpCtrl.UtilHwp.GetPos(strPos, colNumber, colSNumber)
                        reqHwpCtrl.UtilHwp.InsertText(" " & inText)

                        updateStyle(reqHwpCtrl, LawPartType.JO)
                    Else
                        reqHwpCtrl.UtilHwp.SetPos(strp, strl, strc)
                        reqHwpCtrl.UtilHwp.InsertText("  " & inText)

                        updateStyle(reqHwpCtrl, LawPartType.JOMUN_TITLE_SUB)
                    End If

                    reqHwpCtrl.UtilHwp.MoveNextPara()

                Else

                    ' General case: a new paragraph is opened when the current one has text or an
                    ' object. For headings from PY up to JO, an extra break is added after the
                    ' previous paragraph when it has text (or the start line was 0) and it is not
                    ' such a heading itself.
                    If curLine.Trim.Length > 0 OrElse reqHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                        reqHwpCtrl.UtilHwp.MoveParaEnd()
                        reqHwpCtrl.UtilHwp.InsertEnter(True)
                    End If

                    Dim prevParaType As LawPartType = LawPartType.NULL
                    If pIndexType >= LawPartType.PY AndAlso pIndexType < LawPartType.JO Then
                        reqHwpCtrl.UtilHwp.MovePrevPara()
                        Dim prevParaText As String = reqHwpCtrl.UtilHwp.GetParaText()
                        prevParaType = IndexParser.ITEM_LIST_TYPE(prevParaText)
                        If prevParaText.Trim.Length > 0 Or strl = 0 Then
                            If prevParaType < LawPartType.PY OrElse prevParaType >= LawPartType.JO Then
                                ''편,장,절,관  이전 문자열과 중복되면 문단 분리
                                reqHwpCtrl.UtilHwp.MoveParaEnd()
                                reqHwpCtrl.UtilHwp.InsertEnter(True)
                            End If
                        End If
                        reqHwpCtrl.UtilHwp.MoveNextPara()
                    End If

                    If inText.Trim.Length = 0 Then
                        reqHwpCtrl.UtilHwp.SetPos(strp, strl, 0)
                        Return False
                    End If

                    ' Bracketed text placed into an empty paragraph starts at the paragraph
                    ' beginning with two spaces. Anything else is inserted at the caret as given.
                    If (inText.Trim().StartsWith("[") And inText.Trim.EndsWith("]")) AndAlso reqHwpCtrl.UtilHwp.GetParaText().Trim.Length = 0 Then
                        reqHwpCtrl.UtilHwp.MoveParaBegin()
                        reqHwpCtrl.UtilHwp.InsertText("  " & inText.Trim)
                    Else
                        reqHwpCtrl.UtilHwp.InsertText(inText)
                    End If

                    updateStyle(reqHwpCtrl, pIndexType)
                End If

            End If

        End If

        ' Unless the text was a first-level sub-title, a paragraph break follows, so the next
        ' insertion starts on a new paragraph.
        If Not (pIndexType = LawPartType.JOMUN_TITLE_SUB And clevel <= 1) Then
            reqHwpCtrl.UtilHwp.MoveParaEnd()
            reqHwpCtrl.UtilHwp.InsertEnter(True)
        End If

        Return False
    End Function

    ''' <summary>
    ''' 문서 전체 번호 정리
    ''' </summary>
    ''' <param name="reqHwpCtl">문서 전체 번호 정리할 문서</param>
    ''' <returns>성공시 : true, 실패시 : false</returns>
    Friend Overrides Function updateNumberOrder(ByRef reqHwpCtl As LEHwpEdit) As Boolean
        ' Walks the document paragraph by paragraph, starting from the position given by
        ' MovePos(2). In each line it looks for a later index symbol that runs on inside the same
        ' line. If the lines ahead show that the symbol does not already start a paragraph, the
        ' line is broken there, and the new paragraph is styled and padded. The hierarchy lists
        ' are then updated, progress moves from 10 up to about 95, and the loading view is closed
        ' on exit.
        Dim strp As Integer, strc As Integer

        Dim nowLine As String
        Dim jomunindx1 As Integer
        Dim nowParclevel As Integer, nowParclevelTmp As Integer
        Dim nowLineType As LawPartType

        ' Four parallel lists that share one index. They hold the type of each open index level,
        ' its item number, the fourth output of getIndexInfo and the paragraph where it appeared.
        ' Entries are always added or removed at the same position in all four lists.
        Dim prevIndxType As New List(Of LawPartType)
        Dim prevIdxRange As New List(Of Integer)
        Dim prevIdxNo As New List(Of Integer)
        Dim prevIdxSNo As New List(Of Integer)

        Dim lastPara As Integer = reqHwpCtl.UtilHwp.getLastPara()

        Dim insertIndex As Integer
        Dim diffType As LawPartType

        Dim diffIndex_s As Integer
        Dim diffType_s As LawPartType
        Dim ParClevel As Integer
        Dim ctntSymbolstr As String

        Dim nextPosP As Integer, nextPara As Integer, nextPosC As Integer
        Dim nextIdxNo As Integer, nextIdxSNo As Integer


        Dim loopcnt As Integer = 0
        reqHwpCtl.UtilHwp.MovePos(2)

        Try
            LoadingHelper.ProgressBarPerformStepAdd(10, "")

            Dim prev_per_int As Integer = 0, per_int As Integer = 0

            Do While True
                If lastPara > 0 Then

                    ' nowParclevel still holds the previous paragraph index at this point.
                    ' Example: paragraph 50 of 100 gives 42.5, which is stored as 42 by banker's
                    ' rounding and reported as 52.
                    per_int = ((nowParclevel * 85) / lastPara)
                    If prev_per_int <> per_int Then
                        LoadingHelper.ProgressBarPerformStepAdd(10 + per_int, "")
                    End If
                    prev_per_int = per_int
                End If


                reqHwpCtl.UtilHwp.MoveParaBegin()
                reqHwpCtl.UtilHwp.GetPos(strp, nowParclevel, strc)
                nowLine = reqHwpCtl.UtilHwp.GetParaText()

                nowLineType = LawPartType.NULL
                ' The type and numbers of the index at the start of the line. NULL means the
                ' paragraph is plain text and will not update the hierarchy lists.
                IndexParser.getIndexInfo(nowLine, nowLineType, jomunindx1, nowParclevelTmp)

                '라인에서 포함된 인덱스 및 문단위치 set
                diffType = LawPartType.NULL
                ctntSymbolstr = ""
                insertIndex = 0

                ' Finds an index symbol inside the line, not at its start, that continues the
                ' current hierarchy. insertIndex receives its column, and a negative value is
                ' reset to 0 after the caret has been placed.
                getFirstContainsIndex(nowLine, diffType, insertIndex, ctntSymbolstr, prevIndxType, prevIdxNo, prevIdxSNo)


                reqHwpCtl.UtilHwp.SetPos(strp, nowParclevel, insertIndex)

                If insertIndex < 0 Then
                    insertIndex = 0
                End If


                If ctntSymbolstr.Trim.Length > 0 Then

                    diffType_s = LawPartType.NULL

                    ' Looks ahead up to 100 paragraphs to decide whether to split. Lines typed
                    ' outside PY..HA are skipped, and for a found type of JO or above, so are
                    ' lines typed PY up to JO. A line of a smaller type value keeps the split.
                    IndexParser.getIndexInfo(ctntSymbolstr, diffType_s, diffIndex_s, ParClevel)

                    '2014.6.24
                    Dim isinsert As Boolean = True
                    Dim nexttext As String = ""
                    Dim valueCount As Integer = 0
                    Do While True
                        If reqHwpCtl.UtilHwp.GetPara() = reqHwpCtl.UtilHwp.getLastPara Then
                            Exit Do
                        End If
                        reqHwpCtl.UtilHwp.MoveNextPara()

                        reqHwpCtl.UtilHwp.GetPos(nextPosP, nextPara, nextPosC)
                        nexttext = reqHwpCtl.UtilHwp.GetParaText()

                        If nexttext.Trim.Length > 0 Then
                            IndexParser.getIndexInfo(nexttext, diffType_s, nextIdxNo, nextIdxSNo)
                            If diffType_s > LawPartType.HA Or diffType_s < LawPartType.PY Then
                                GoTo LABLE_CONTINUE_IS_BREAK
                            End If

                            ' A same-type line cancels the split when it starts with the symbol
                            ' itself. It also cancels it when the symbol's level value is above 0,
                            ' or when the symbol's number is greater than the line's number.
                            ' Example: a symbol numbered 3, with a later line numbered 4 that
                            ' starts differently, keeps the split.
                            If diffType_s = diffType Then
                                If nexttext.Trim.IndexOf(ctntSymbolstr) <> 0 AndAlso ParClevel <= 0 AndAlso diffIndex_s <= nextIdxNo Then
                                    Exit Do
                                End If
                                isinsert = False
                                Exit Do
                            ElseIf (diffType >= LawPartType.JO And diffType_s < LawPartType.JO And diffType_s >= LawPartType.PY) Then
                                GoTo LABLE_CONTINUE_IS_BREAK

                            ElseIf diffType > diffType_s Then
                                Exit Do

                            End If
                        End If

                        If nextPara >= lastPara Then
                            Exit Do
                        End If

LABLE_CONTINUE_IS_BREAK:
                        valueCount += 1
                        If valueCount > 100 Then
                            Exit Do
                        End If

                    Loop
                    reqHwpCtl.UtilHwp.SetPos(strp, nowParclevel, insertIndex)
                    If diffType > LawPartType.HA Or diffType_s < LawPartType.PY Then
                        isinsert = False
                    End If

                    If isinsert Then

                        ' The break goes in at the found symbol, so the symbol starts a new
                        ' paragraph styled with its type. For headings up to JO, the label is set
                        ' in 12-point HYGODIC: up to ")" if "(" lies within the first 10
                        ' characters, else up to 조, else up to the first space.
                        If reqHwpCtl.UtilHwp.findText(ctntSymbolstr) Then
                            reqHwpCtl.UtilHwp.MoveLeft()
                            reqHwpCtl.UtilHwp.MoveRight()

                            reqHwpCtl.UtilHwp.InsertText(vbCrLf)


                            Dim blank10 As String = UtilString.getBlank(reqHwpCtl.UtilHwp.GetParaText(), True)
                            Dim nowcontent As String = IndexParser.ITEM_TYPE_INDT_TEXT(diffType, 0)

                            reqHwpCtl.UtilHwp.setHwpStyle(diffType)

                            If diffType >= LawPartType.PY And diffType <= LawPartType.JO Then
                                reqHwpCtl.UtilHwp.MoveParaBegin()
                                nexttext = reqHwpCtl.UtilHwp.GetParaText()

                                If diffType <= LawPartType.JO Then
                                    If nexttext.IndexOf("(") > 0 And nexttext.IndexOf("(") < 10 And nexttext.IndexOf(")") > nexttext.IndexOf("(") Then
                                        reqHwpCtl.UtilHwp.findText(nexttext.Substring(0, nexttext.IndexOf(")") + 1))
                                    ElseIf nexttext.Trim.IndexOf("조") > 0 Then
                                        reqHwpCtl.UtilHwp.findText(nexttext.Substring(0, nexttext.IndexOf("조")))
                                    ElseIf nexttext.Trim.IndexOf(" ") > 0 Then
                                        reqHwpCtl.UtilHwp.findText(nexttext.Trim.Substring(0, nexttext.Trim.IndexOf(" ")))
                                    Else
                                        reqHwpCtl.UtilHwp.SelectPara()
                                    End If
                                Else
                                    reqHwpCtl.UtilHwp.SelectPara()
                                End If
                                reqHwpCtl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)
                            End If
                            ' Pads with spaces until the leading blank run matches the indentation
                            ' for the type. Example: an indentation of 4 characters with 2
                            ' existing blanks inserts 2 spaces.
                            If nowcontent.Length > blank10.Length Then

                                For diffContentIndex As Integer = 0 To (nowcontent.Length - blank10.Length - 1)
                                    reqHwpCtl.UtilHwp.InsertText(" ")
                                Next

                            End If

                            ' Steps back one paragraph, so that the MoveNextPara at the end of the
                            ' loop lands on the new paragraph and it is examined as well.
                            reqHwpCtl.UtilHwp.MovePrevPara()

                        End If
                    End If
                End If


                '2015.5.26 조 처리 수정 
                If nowLineType >= LawPartType.PY And nowLineType <= LawPartType.HA Then

                    diffType_s = -1

                    '전단계 조 번호 sort 유지
                    If prevIndxType.Count > 0 Then
                        For idx = 0 To prevIndxType.Count - 1
                            diffType = prevIndxType(idx)
                            If nowLineType <= diffType Then
                                If nowLineType >= LawPartType.PY And nowLineType < LawPartType.JO Then
                                    diffType_s = idx
                                End If

                                For sortIndex = prevIndxType.Count - 1 To 0 Step -1

                                    If nowLineType >= LawPartType.PY And nowLineType < LawPartType.JO Then

                                        '상위파트와 관계있는경우 
                                        If prevIndxType(sortIndex) = LawPartType.JO Then
                                            Continue For
                                        End If
                                    ElseIf prevIndxType(sortIndex) = nowLineType Then
                                        '같은 이전 타입종류에 포함된것이 있으면 삭제후 종료.

                                        prevIndxType.RemoveAt(sortIndex)
                                        prevIdxRange.RemoveAt(sortIndex)
                                        prevIdxNo.RemoveAt(sortIndex)
                                        prevIdxSNo.RemoveAt(sortIndex)
                                        Exit For

                                    ElseIf prevIndxType(sortIndex) <= nowLineType Then
                                        Continue For
                                    End If

                                    '이전타입보다 큰경우 삭제
                                    prevIndxType.RemoveAt(sortIndex)
                                    prevIdxRange.RemoveAt(sortIndex)
                                    prevIdxNo.RemoveAt(sortIndex)
                                    prevIdxSNo.RemoveAt(sortIndex)

                                Next
                                Exit For
                            End If
                        Next

                    End If

                    ' A heading whose position was recorded is inserted there; anything else is
                    ' pushed at the end. A JO line that contains the first INDEX_GIHO_LIST_HANG
                    ' symbol after its start also pushes a JOMUN_TITLE_SUB entry numbered 1.
                    If diffType_s >= 0 Then
                        prevIndxType.Insert(diffType_s, nowLineType)
                        prevIdxRange.Insert(diffType_s, jomunindx1)
                        prevIdxNo.Insert(diffType_s, nowParclevelTmp)
                        prevIdxSNo.Insert(diffType_s, nowParclevel)
                    Else
                        prevIndxType.Add(nowLineType)
                        prevIdxRange.Add(jomunindx1)
                        prevIdxNo.Add(nowParclevelTmp)
                        prevIdxSNo.Add(nowParclevel)

                        If nowLineType = LawPartType.JO AndAlso nowLine.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) > 0 Then
                            prevIndxType.Add(LawPartType.JOMUN_TITLE_SUB)
                            prevIdxRange.Add(1)
                            prevIdxNo.Add(0)
                            prevIdxSNo.Add(nowParclevel)
                        End If

                    End If

                End If

                ' The last paragraph is re-read every round because splitting adds paragraphs. The
                ' loop also stops once it has run more than lastPara + 20 rounds.
                lastPara = reqHwpCtl.UtilHwp.getLastPara()
                If loopcnt > lastPara + 20 Or nowParclevel >= lastPara Then
                    Exit Do
                End If
                loopcnt = loopcnt + 1

                reqHwpCtl.UtilHwp.MoveNextPara()
            Loop

            reqHwpCtl.UtilHwp.MovePos(2)

        Catch tex As System.Threading.ThreadAbortException

        Catch tiex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Other exceptions are logged and rethrown, while thread abort and interrupt are
            ' caught silently. LoadingClose runs in every case.
            UtilLog.DateLog(ex)

            Throw ex
        Finally
            LoadingHelper.LoadingClose()

        End Try

        Return True
    End Function

    ' 문자열내 포함된 인덱스 심볼 추출
    ' nextFindIdxType 문자열내 찾은 인덱스 종류
    ' 스타일상 붙어있는 문자열중 인덱스 추출
    Public Sub getFirstContainsIndex(ByVal inText As String, ByRef nextFindIdxType As LawPartType, ByRef stPos As Integer, ByRef nextFindIdxSymbol As String, _
                                     partType_queue As List(Of LawPartType), idxNo_queue As List(Of Integer), idxSn_queue As List(Of Integer))

        ' Reports, through the ByRef arguments, the type, column and symbol of an index symbol
        ' found inside inText. A symbol at column 0, or none at all, is cleared, and so is one
        ' preceded only by blanks, which leaves the column at 0. Otherwise the prefix before the
        ' symbol is searched again, for up to 12 rounds, and a symbol found inside that prefix
        ' replaces it.
        Try
            getContainsIndex(inText, nextFindIdxType, nextFindIdxSymbol, partType_queue, idxNo_queue, idxSn_queue)
            If nextFindIdxSymbol.Trim.Length > 0 AndAlso inText.IndexOf(nextFindIdxSymbol) <= 0 Then
                '해당 문자열 시작에 인덱스 심볼 없는경우 삭제
                nextFindIdxType = LawPartType.NULL
                nextFindIdxSymbol = ""
                Exit Sub
            ElseIf nextFindIdxSymbol.Trim.Length > 0 Then
                If inText.Trim.IndexOf(nextFindIdxSymbol) = 0 Then
                    nextFindIdxType = LawPartType.NULL
                    nextFindIdxSymbol = ""
                End If

                '인텐트 인식하기위해 사전에 구분선 정리
                Dim freindx As Integer = 0, fromIndexOf As String = "", validIntext As String = ""
                Dim tmpValue As LawPartType = LawPartType.NULL, tmpSymbol As String = ""
                Do While True
                    tmpValue = LawPartType.NULL
                    tmpSymbol = ""
                    validIntext = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))

                    If validIntext.Trim.Length = 0 Then
                        Exit Do
                    End If
                    getContainsIndex(validIntext, tmpValue, tmpSymbol, partType_queue, idxNo_queue, idxSn_queue)
                    If validIntext.Equals(fromIndexOf) Then
                        Exit Do
                    End If
                    If (tmpSymbol Is Nothing) Then
                        Exit Do
                    End If

                    If tmpSymbol.Trim.Length = 0 Then Exit Do

                    fromIndexOf = inText.Substring(0, inText.IndexOf(nextFindIdxSymbol))
                    If tmpSymbol.Trim.Length > 0 AndAlso inText.Trim.IndexOf(tmpSymbol) > 0 Then
                        nextFindIdxType = tmpValue
                        nextFindIdxSymbol = tmpSymbol
                    End If
                    If freindx > 10 Then
                        Exit Do
                    End If
                    freindx = freindx + 1
                Loop


                stPos = inText.IndexOf(nextFindIdxSymbol)
                validIntext = inText.Substring(0, stPos)

                freindx = 0


                ' Rejects an occurrence that sits after an unclosed <, [ or ( and tries the next
                ' occurrence, up to five times; running out clears the result. Example: in "a (b
                ' 2. c) 2. d", the first "2. " follows an open "(", so the second one is taken.
                Do While validIntext.LastIndexOf("<") > validIntext.LastIndexOf(">") OrElse validIntext.LastIndexOf("[") > validIntext.LastIndexOf("]") OrElse validIntext.LastIndexOf("(") > validIntext.LastIndexOf(")")
                    stPos = inText.IndexOf(nextFindIdxSymbol, stPos + 1)
                    If stPos < 0 Then
                        nextFindIdxType = LawPartType.NULL
                        nextFindIdxSymbol = ""
                        Exit Do
                    End If
                    validIntext = inText.Substring(0, stPos)
                    If freindx > 3 Then
                        Exit Do
                    End If
                    freindx = freindx + 1
                Loop

            End If
        Catch tex As System.Threading.ThreadAbortException
        Catch tiex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' 문자열내 포함된 인덱스 문자열 추출
    ' 인덱스 추출 조건 
    ' 1. 앞에 문자열이 있는 경우 --> 앞에 문자열이 [ or < or ( or 공백이 아닌경우
    ' inText : 문자열
    ' nextFindIdxType : 문자열 내 인덱스 종류
    ' nextFindIdxSymbol : 문자열 내 인덱스 문자열
    ' partType_queue : 편,장,절,관,조의 우선순위 
    ' idxNo_queue : 편,장,절,관,조 번호
    ' idxSn_queue : 편,장,절,관 세부번호
    Public Sub getContainsIndex(ByVal inText As String, ByRef nextFindIdxType As LawPartType, ByRef nextFindIdxSymbol As String, _
                                 partType_queue As List(Of LawPartType), idxNo_queue As List(Of Integer), idxSn_queue As List(Of Integer))
        ' Parses the index at the start of inText and looks for the symbol that would come next in
        ' the same text: the next number, the next sub-number or the first child symbol. Each
        ' counts only after position 0 and directly behind a space, ".", ">" or "]". Queue
        ' ancestors are checked first. A line whose type is outside PY..HA leaves the outputs
        ' unchanged.
        Try

            Dim pn As Integer, ps As Integer
            Dim findType As LawPartType, findSymbol As String

            Dim clevel As LawPartType

            Dim tCntntSm_pn_p1 As String, tCntntSm_pn_ps_p1 As String
            Dim tvPn As LawPartType, pnSymb As String

            Dim tCntntSm_grp_pnv As String

            findType = LawPartType.NULL
            IndexParser.getIndexInfo(inText, findType, pn, ps)

            findSymbol = IndexParser.getIndexStandardSymbol(findType, pn, 0)

            If (findType >= LawPartType.PY And findType <= LawPartType.HA) Then

                ' The same-type candidates are number pn+1, and sub-number ps+1, or sub-number 2
                ' when the line has none (ps is 0). Example: pn 3 with ps 0 gives (4,0) and (3,2).
                tCntntSm_pn_p1 = IndexParser.getIndexStandardSymbol(findType, pn + 1, 0)
                tCntntSm_pn_ps_p1 = IndexParser.getIndexStandardSymbol(findType, pn, ps + 1)

                If ps = 0 Then
                    tCntntSm_pn_ps_p1 = IndexParser.getIndexStandardSymbol(findType, pn, 2)
                End If

                ' For a heading from PY up to but not including JO, the candidates follow the
                ' first JO entry in the queue, so the article numbering continues across headings.
                If partType_queue.Count > 0 Then
                    If findType >= LawPartType.PY AndAlso findType < LawPartType.JO Then
                        For i = 0 To partType_queue.Count - 1
                            clevel = partType_queue(i)
                            If clevel = LawPartType.JO Then
                                tCntntSm_pn_p1 = IndexParser.getIndexStandardSymbol(LawPartType.JO, idxNo_queue(i) + 1, 0)
                                tCntntSm_pn_ps_p1 = IndexParser.getIndexStandardSymbol(LawPartType.JO, idxNo_queue(i), idxSn_queue(i) + 1)
                                If ps = 0 Then
                                    tCntntSm_pn_ps_p1 = IndexParser.getIndexStandardSymbol(LawPartType.JO, idxNo_queue(i), 2)
                                End If

                                Exit For
                            End If


                        Next
                    End If
                End If

                ' A sub-number candidate equal to the line's own symbol is dropped.
                If findSymbol.Equals(tCntntSm_pn_ps_p1) Then
                    tCntntSm_pn_ps_p1 = ""
                End If

                tvPn = IndexParser.SUB_ITEM_TYPE(findType)
                pnSymb = IndexParser.getIndexStandardSymbol(tvPn, 1, 0)

                ' When a heading line has no child symbol preceded by a space, fallback labels are
                ' tested in order. Each test overrides the one before, so the last label missing
                ' from the text decides; whenever " 제1관" is missing, GW wins.
                If (findType >= LawPartType.PY And findType < LawPartType.JO AndAlso inText.Trim.IndexOf(" " + pnSymb) < 0) Then
                    'sobon 장절관편 조건에 해당 없는경우
                    If inText.Trim.IndexOf(" 제1편") < 0 Then
                        tvPn = LawPartType.PY
                        pnSymb = "제1편 "
                    End If
                    If inText.Trim.IndexOf(" 제1장") < 0 Then
                        tvPn = LawPartType.JA
                        pnSymb = "제1장 "
                    End If

                    If inText.Trim.IndexOf(" 제1절") < 0 Then
                        tvPn = LawPartType.JE
                        pnSymb = "제1절 "
                    End If

                    If inText.Trim.IndexOf(" 제1관") < 0 Then
                        tvPn = LawPartType.GW
                        pnSymb = "제1관 "
                    End If


                ElseIf findType = LawPartType.JO Then
                    'pn => 조문의 경우 
                    pnSymb = IndexParser.getIndexStandardSymbol(tvPn, 2, 0)
                    If inText.Trim.IndexOf(pnSymb) < 0 Then
                        pnSymb = "1. "
                        tvPn = LawPartType.HO
                    ElseIf inText.Trim.IndexOf(pnSymb) > 0 And inText.Trim.IndexOf(pnSymb) < inText.Trim.IndexOf(pnSymb) Then

                        tCntntSm_grp_pnv = inText.Trim.Substring(0, inText.Trim.IndexOf(pnSymb))

                        If tCntntSm_grp_pnv.LastIndexOf("<") <= tCntntSm_grp_pnv.LastIndexOf(">") AndAlso tCntntSm_grp_pnv.LastIndexOf("[") <= tCntntSm_grp_pnv.LastIndexOf("]") AndAlso tCntntSm_grp_pnv.LastIndexOf("(") <= tCntntSm_grp_pnv.LastIndexOf(")") Then
                            pnSymb = "1. "
                            tvPn = LawPartType.HO
                        End If

                    End If

                End If

                ' An HO candidate is kept only if one of its occurrences is not enclosed. After
                ' each occurrence, the rest of the text is checked for a ">", "]" or ")" with no
                ' opener before it; the first occurrence without one makes the candidate valid.
                ' Example: in "x (1. y)", the only occurrence is followed by ")" with no "(", so
                ' the candidate is cleared.
                If tvPn = LawPartType.HO And inText.Trim.IndexOf(pnSymb) > 0 Then

                    '조 번호 순차적으로 증가 유지
                    '순환을 하는 이유 : 이전 상위값을 알아야 목번호 기준을 정할수 있음.

                    Dim sliceTxt As String, prevTxt As String, validv As Boolean, cntrv As Integer

                    sliceTxt = inText
                    prevTxt = ""
                    validv = True

                    cntrv = 0
                    Do While sliceTxt.IndexOf(pnSymb) > 0
                        sliceTxt = sliceTxt.Substring(sliceTxt.IndexOf(pnSymb) + 1)

                        If sliceTxt.Length = 0 Then
                            Exit Do
                        End If
                        If sliceTxt.Equals(prevTxt) Then
                            Exit Do

                        End If
                        prevTxt = sliceTxt

                        '그 앞에 () [] <> 존재유무
                        If Not (sliceTxt.IndexOf(">") >= 0 And Not (sliceTxt.IndexOf("<") >= 0 AndAlso sliceTxt.IndexOf(">") >= sliceTxt.IndexOf("<"))) _
                            AndAlso Not (sliceTxt.IndexOf("]") >= 0 And Not (sliceTxt.IndexOf("[") >= 0 AndAlso sliceTxt.IndexOf("]") >= sliceTxt.IndexOf("["))) _
                            AndAlso Not (sliceTxt.IndexOf(")") >= 0 And Not (sliceTxt.IndexOf("(") >= 0 AndAlso sliceTxt.IndexOf(")") >= sliceTxt.IndexOf("(")) _
                                         ) Then

                            validv = True
                            Exit Do
                        End If
                        validv = False

                        If cntrv > 10 Then

                            Exit Do
                        End If
                        cntrv = cntrv + 1
                    Loop

                    If Not validv Then
                        pnSymb = ""
                        tvPn = 0


                    End If

                End If

                ' Queue entries with a type value below the found type are checked in order. For
                ' each, its next sub-number (2 when its sub-number is 0) and its next number are
                ' looked up after position 0, and the first hit returns at once. Example: an entry
                ' numbered 5 with sub-number 0 checks (5,2), then (6,0).
                If partType_queue.Count > 0 Then

                    For i = 0 To partType_queue.Count - 1
                        Dim tcntntSm As LawPartType

                        tcntntSm = partType_queue(i)
                        If tcntntSm >= findType Then
                            Exit For
                        End If

                        Dim pIndv As Integer, pvSndn As String, pvSns As String

                        pIndv = idxSn_queue(i) + 1
                        If pIndv = 1 Then
                            pIndv = 2
                        End If

                        pvSndn = IndexParser.getIndexStandardSymbol(tcntntSm, idxNo_queue(i), pIndv)
                        pvSns = IndexParser.getIndexStandardSymbol(tcntntSm, idxNo_queue(i) + 1, 0)

                        If inText.Trim.IndexOf(pvSndn) > 0 Then
                            nextFindIdxSymbol = pvSndn
                            nextFindIdxType = tcntntSm
                            Exit Sub

                        ElseIf inText.Trim.IndexOf(pvSns) > 0 Then
                            nextFindIdxSymbol = pvSns
                            nextFindIdxType = tcntntSm
                            Exit Sub

                        End If

                    Next
                End If

                ' The final choice goes by priority: next number, next sub-number, then child
                ' symbol. If none of them matches, the outputs keep the values they had on entry.
                If (tCntntSm_pn_p1.Trim.Length > 0 AndAlso (inText.IndexOf(" " + tCntntSm_pn_p1) > 0 Or inText.IndexOf("." + tCntntSm_pn_p1) > 0 Or inText.IndexOf(">" + tCntntSm_pn_p1) > 0 Or inText.IndexOf("]" + tCntntSm_pn_p1) > 0)) Then
                    nextFindIdxSymbol = tCntntSm_pn_p1
                    nextFindIdxType = findType

                ElseIf tCntntSm_pn_ps_p1.Trim.Length > 0 AndAlso (inText.IndexOf(" " + tCntntSm_pn_ps_p1) > 0 Or inText.IndexOf("." + tCntntSm_pn_ps_p1) > 0 Or inText.IndexOf(">" + tCntntSm_pn_ps_p1) > 0 Or inText.IndexOf("]" + tCntntSm_pn_ps_p1) > 0) Then
                    nextFindIdxSymbol = tCntntSm_pn_ps_p1
                    nextFindIdxType = findType
                ElseIf pnSymb.Trim.Length > 0 AndAlso (inText.IndexOf(" " + pnSymb) > 0 Or inText.IndexOf("." + pnSymb) > 0 Or inText.IndexOf(">" + pnSymb) > 0 Or inText.IndexOf("]" + pnSymb) > 0) Then
                    nextFindIdxSymbol = pnSymb
                    nextFindIdxType = tvPn

                End If
            End If

        Catch tex As System.Threading.ThreadAbortException
        Catch tiex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Exceptions are rethrown, while thread abort and interrupt are swallowed and leave
            ' the outputs as they were set so far.
            Throw ex

        End Try

    End Sub
End Class
