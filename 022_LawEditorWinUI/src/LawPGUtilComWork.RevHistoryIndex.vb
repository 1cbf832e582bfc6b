' Writes revision-history notes into the law body held by the view data, then adds the
' promulgation notation to the newest addenda heading. appendRevHistoryToIndex flattens the
' revision command parts of revCoreData. It sends LAW parts to updateBodyRevisionHistory, and
' matches BYUL_1 and BYUL_3 parts to a sub-document by symbol before calling
' updateATFMRevisionHistory. The fields joRevParaIndex, joRevCommandDesc and joRevPartList are
' reset here and filled while the parts are processed; a second pass walks them from last to first
' and places each note beside its article in a scratch HWP editor. The edited addenda and body are
' then written back to the work HWP data, and the main view is marked as executed.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Utils

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff.RevOldCmp
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.WinUI.WorkSpace

Partial Public Class LawPGUtilComWork

#Region "   개정문에 개정이력을 개정문에 추가합니다. "

    ''' <summary>
    ''' 개정문에 개정이력을 개정문에 추가합니다.
    ''' </summary>
    Public Sub appendRevHistoryToIndex(ByRef LawViewList As LawViewMainList, ByRef LawViewData As LawViewMainLawData, _
                                       ByVal revCoreData As RevCoreData)
        ' GetPos fills these with the cursor's list, paragraph and position. Only the paragraph
        ' value (selectionStartCtrlPara) is used later, as the row of the article's last text
        ' line.
        Dim selectionStartPoint As Integer, selectionEndPoint As Integer, selectionStartCtrlPara As Integer
        Try

            Dim srcOriLaw As LawPart = Nothing

            Dim revDesc As String
            ' Notes are dated with the selected effective date, formatted as year, unpadded month
            ' and unpadded day, each followed by a period. The addenda heading below uses the
            ' promulgation date instead.
            Dim revDate As Date = Me.makeDateFormat(LawViewList.LawViewMainLawDataList.LawSelectEFDate)
            Dim revDateDesc As String = revDate.ToString("yyyy. M. d.")

            ' The first law of the original part is passed to every makeRevString call. With no
            ' original law there is nothing to describe, so the method returns before isExec is
            ' set.
            If revCoreData.m_body_ctxt_data.OriginalPart.PartLawList IsNot Nothing Then
                If revCoreData.m_body_ctxt_data.OriginalPart.PartLawList.Count > 0 Then
                    srcOriLaw = revCoreData.m_body_ctxt_data.OriginalPart.PartLawList.Item(0)
                Else
                    Return
                End If
            Else
                Return
            End If
            ' Runs on revCoreData before the groups are read, so any change it makes to the
            ' revision groups shows up in the flattened list.
            AtFmCommandFixTool(revCoreData)

            ' All groups are flattened into one ordered list, so parts are handled in group order
            ' and then in their order inside each group. Groups whose individual list is Nothing
            ' add nothing.
            Dim partList As List(Of RevCommandPart) = New List(Of RevCommandPart)

            If revCoreData.m_revl_grp_list IsNot Nothing AndAlso revCoreData.m_revl_grp_list.Count > 0 Then

                LoadingHelper.ProgressBarInitSecond(0, partList.Count + 16, 1)
                LoadingHelper.LoadingMessage("", "개정이력 정보를 처리중입니다.")

                For Each rgrp As RevCommandGroup In revCoreData.m_revl_grp_list
                    If rgrp.m_revl_indi_list IsNot Nothing Then
                        For Each partRevl As RevCommandPart In rgrp.m_revl_indi_list
                            partList.Add(partRevl)
                        Next
                    End If
                Next

                Dim biWhaBody As LEHwpEdit

                Dim commandDesc As String

                biWhaBody = New LEHwpEdit
                Try

                    ' The main view's work HWP data is loaded into a private editor. The view data
                    ' changes only when the result is written back at the end, so an exception
                    ' before that leaves the body as it was.
                    biWhaBody.UtilHwp.SetData(LawViewData.LawViewLawSubUtil(LawViewType.LVW_LAW_VIEW_MAIN_TYPE, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LWDT_WORK).HwpData, False)

                    ' Hyperlinks are removed before any paragraph text is read or compared, so
                    ' link fields do not affect the text searches below.
                    biWhaBody.UtilHwp.removeAllHyperlink()

                    ' These three lists are parallel and indexed alike: the paragraph where a note
                    ' belongs, the note text and the article part. Nothing in this method appends
                    ' to them, so they are filled during the part loop.
                    joRevParaIndex = New List(Of Integer)
                    joRevCommandDesc = New List(Of String)
                    joRevPartList = New List(Of LawPart)

                    For rcpidx As Integer = 0 To partList.Count - 1
                        Dim revpart As RevCommandPart = partList.Item(rcpidx)

                        ' LAW parts edit the body directly. Every other document type is matched
                        ' against a list of sub-documents instead.
                        If revpart.m_doc_type = CommandDocumentType.LAW Then

                            ' Attachment-area parts of a law document get no note here.
                            If revpart.m_rev_area = LawRevPartArea.LRPA_ATTACH Then
                                Continue For
                            End If

                            For Each revvLaw As LawPart In revpart.m_revv_law_list
                                revDesc = makeRevString(revpart, srcOriLaw, revvLaw, revDateDesc)

                                updateBodyRevisionHistory(biWhaBody, revpart, revvLaw, revDesc, revDateDesc)
                            Next
                        Else
                            ' lvLawList is set only for BYUL_1 and BYUL_3. For any other non-LAW
                            ' type it stays Nothing, so makeRevString still runs but no
                            ' sub-document is updated.
                            Dim lvLawList As List(Of LawViewMainLawDataSub) = Nothing

                            If revpart.m_doc_type = CommandDocumentType.BYUL_1 Then
                                lvLawList = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LVW_BYUL1_EDIT_TYPE, Nothing).GetLawDataList()
                            End If

                            If revpart.m_doc_type = CommandDocumentType.BYUL_3 Then
                                lvLawList = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LVW_FROM_EDIT_TYPE, Nothing).GetLawDataList()
                            End If

                            ' With no revised law parts, the part is located by the symbol of its
                            ' index instead of by a progenitor part.
                            If revpart.m_revv_law_list Is Nothing OrElse revpart.m_revv_law_list.Count = 0 Then

                                ' If the parsed symbol is blank, the first recorded index
                                ' description is used as the symbol.
                                Dim indexSymbol As String = IndexParser.getIndexNativeSymbol(revpart.m_rev_indi, LawPartType.LPT_JO)
                                If indexSymbol.Trim.Length = 0 AndAlso revpart.m_indx_desc_list.Count > 0 Then
                                    indexSymbol = revpart.m_indx_desc_list.Item(0)
                                End If

                                revDesc = makeRevString(revpart, srcOriLaw, Nothing, revDateDesc)

                                If lvLawList IsNot Nothing Then

                                    ' Each sub-document's symbol is picked in order: Current, then
                                    ' LawItemName, then LawItemEtc. A later source is taken only
                                    ' while the symbol is empty or starts with "<".
                                    For Each byulLaw As LawViewMainLawDataSub In lvLawList
                                        Dim byulSymbol As String = ""
                                        If String.IsNullOrEmpty(byulLaw.Current) = False Then
                                            byulSymbol = byulLaw.Current
                                        End If
                                        If byulSymbol.Length = 0 Or byulSymbol.StartsWith("<") Then
                                            If String.IsNullOrEmpty(byulLaw.LawItemName) = False Then
                                                byulSymbol = byulLaw.LawItemName
                                            End If
                                        End If

                                        If byulLaw.LawItemEtc IsNot Nothing AndAlso (byulSymbol.Length = 0 Or byulSymbol.StartsWith("<")) Then
                                            byulSymbol = byulLaw.LawItemEtc
                                        End If
                                        ' For BYUL_3 the second space-separated word is rebuilt
                                        ' into a form name. For example, a value whose second word
                                        ' is 1호 becomes 별지 제1호서식.
                                        If revpart.m_doc_type = CommandDocumentType.BYUL_3 Then
                                            If byulSymbol.Split(" "c).Length >= 2 Then
                                                byulSymbol = "별지 제" + byulSymbol.Split(" "c)(1).Trim + "서식"
                                            End If
                                        End If

                                        ' A match also accepts the sub-document symbol with 호서식
                                        ' shortened to 서식. Only the first matching sub-document is
                                        ' updated, and it is passed the part's own index symbol.
                                        If byulSymbol Is Nothing = False AndAlso (indexSymbol.Equals(byulSymbol) _
                                                                                  Or indexSymbol.Equals(byulSymbol.Replace("호서식", "서식"))) Then

                                            updateATFMRevisionHistory(byulLaw, revpart, revDesc, revDateDesc, indexSymbol)

                                            Exit For
                                        End If
                                    Next
                                End If

                            Else

                                For Each revvLaw As LawPart In revpart.m_revv_law_list

                                    revDesc = makeRevString(revpart, srcOriLaw, revvLaw, revDateDesc)

                                    ' Matching uses the progenitor of the revised part, and the
                                    ' diff type is checked on the progenitor's root law.
                                    Dim tmpProgenitor As LawPart = revvLaw.getProgenitor

                                    If lvLawList IsNot Nothing Then

                                        For Each byulLaw As LawViewMainLawDataSub In lvLawList
                                            Dim byulSymbol As String = ""
                                            ' When the root law has an insert/delete diff,
                                            ' LawItemEtc is tried before Current. After that, the
                                            ' same fallbacks apply as in the branch above.
                                            If DiffUtils.hasDiffType(tmpProgenitor.getRootLaw, LawRevPartType.LRPT_INS_DEL) AndAlso String.IsNullOrEmpty(byulLaw.LawItemEtc) = False Then
                                                byulSymbol = byulLaw.LawItemEtc
                                            Else
                                                If String.IsNullOrEmpty(byulLaw.Current) = False Then
                                                    byulSymbol = byulLaw.Current
                                                End If
                                            End If

                                            If byulSymbol.Length = 0 Or byulSymbol.StartsWith("<") Then
                                                If String.IsNullOrEmpty(byulLaw.LawItemName) = False Then
                                                    byulSymbol = byulLaw.LawItemName
                                                End If
                                            End If

                                            If byulLaw.LawItemEtc IsNot Nothing AndAlso (byulSymbol.Length = 0 Or byulSymbol.StartsWith("<")) Then
                                                byulSymbol = byulLaw.LawItemEtc
                                            End If
                                            If revpart.m_doc_type = CommandDocumentType.BYUL_3 Then
                                                If byulSymbol.Split(" "c).Length >= 2 Then
                                                    byulSymbol = "별지 제" + byulSymbol.Split(" "c)(1).Trim + "서식"
                                                End If
                                            End If

                                            ' A sub-document is skipped unless the progenitor's
                                            ' index symbol equals its symbol. The comparison is
                                            ' tried as written, with 호서식 shortened to 서식, and with
                                            ' blanks removed in both.
                                            If byulSymbol Is Nothing = False AndAlso (tmpProgenitor.m_indx_symb Is Nothing = False) Then
                                                If (tmpProgenitor.m_indx_symb.Equals(byulSymbol) _
                                                    Or tmpProgenitor.m_indx_symb.Equals(byulSymbol.Replace("호서식", "서식"))) = False _
                                                    AndAlso (UtilString.removeBlank(tmpProgenitor.m_indx_symb).Equals(UtilString.removeBlank(byulSymbol)) _
                                                    Or UtilString.removeBlank(tmpProgenitor.m_indx_symb).Equals(UtilString.removeBlank(byulSymbol.Replace("호서식", "서식")))) = False Then
                                                    Continue For
                                                End If
                                                ' Unlike the branch without revised parts, this call
                                                ' passes the sub-document's symbol, not the part's
                                                ' symbol.
                                                updateATFMRevisionHistory(byulLaw, revpart, revDesc, revDateDesc, byulSymbol)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    Next

                    LoadingHelper.ProgressBarPerformStep("")

                    Dim paraString As String = ""
                    Dim isbodyTitle As Integer

                    ' Notes are placed from the last recorded paragraph to the first. Inserting an
                    ' Enter or deleting a paragraph shifts only the paragraphs after the edit, so
                    ' the indices still to be processed stay valid.
                    For ptcnt As Integer = joRevParaIndex.Count - 1 To 0 Step -1

                        Dim jopartLaw As LawPart = joRevPartList.Item(ptcnt)
                        Dim paraIdx As Integer = joRevParaIndex.Item(ptcnt)
                        paraString = ""

                        ' The cursor goes to the recorded paragraph and the article block is
                        ' selected from there. After MoveParaEnd, GetPos records the paragraph
                        ' where that block ends.
                        biWhaBody.UtilHwp.SetPos(0, paraIdx, 0)
                        biWhaBody.UtilHwp.MoveParaBegin()
                        LawUtil.SelectBlockIdxCont(biWhaBody, False, False, False)
                        biWhaBody.UtilHwp.MoveParaEnd()

                        biWhaBody.UtilHwp.GetPos(selectionStartPoint, selectionStartCtrlPara, selectionEndPoint)

                        ' isbodyTitle is -1 when no note line exists. It is 0 when the note line
                        ' is the paragraph found here, and 1 when it is the following paragraph.
                        isbodyTitle = -1
                        Dim pcnt As Integer = 0

                        biWhaBody.UtilHwp.MoveParaBegin()
                        biWhaBody.UtilHwp.GetTextPara(paraString)

                        ' Walks back over trailing blank paragraphs to the last one with text.
                        ' GetPos runs at the top of each pass, so selectionStartCtrlPara follows
                        ' the cursor.
                        While paraString.Trim.Length = 0
                            biWhaBody.UtilHwp.GetPos(selectionStartPoint, selectionStartCtrlPara, selectionEndPoint)
                            pcnt += 1
                            biWhaBody.UtilHwp.MoveParaBegin()
                            biWhaBody.UtilHwp.GetTextPara(paraString)

                            ' The walk stops at the first paragraph, after 20 passes, at a
                            ' paragraph with text, or at a line holding an embedded object. In the
                            ' last three cases the paragraph found may still be blank.
                            If selectionStartCtrlPara = 0 _
                                    Or pcnt > 20 _
                                    Or paraString.Trim.Length > 0 _
                                    Or biWhaBody.UtilHwp.hasObjectInLine(-1) = True _
                                    Then
                                Exit While
                            End If

                            biWhaBody.UtilHwp.MovePrevPara()

                        End While

                        Dim bodyIndexSymbol As String = RTrim(removeCrLf(paraString))

                        ' A line starting with "<" or "[" is already a note line, and a deleted
                        ' article's line ends with 삭제. In either case the note goes on this
                        ' paragraph.
                        If Trim(paraString).StartsWith("<") Or Trim(paraString).StartsWith("[") Or bodyIndexSymbol.EndsWith("삭제") Or bodyIndexSymbol.Contains("조 삭제 <") Then
                            isbodyTitle = 0
                        Else
                            ' Otherwise the next paragraph is checked for a note line. From here
                            ' on, paraString holds that next paragraph's text, even when
                            ' isbodyTitle stays -1.
                            biWhaBody.UtilHwp.MoveNextPara()
                            biWhaBody.UtilHwp.GetTextPara(paraString)

                            If Trim(paraString).StartsWith("<") Or Trim(paraString).StartsWith("[") Then
                                isbodyTitle = 1
                            End If

                        End If

                        ' A note already on the article's note line (연혁관리 run again after 업데이트) is not
                        ' written again, nor the 개정 of a new article whose 본조신설 carries this date.
                        commandDesc = joRevCommandDesc.Item(ptcnt)
                        If isbodyTitle <> -1 AndAlso (paraString.Contains("[" + commandDesc + "]") OrElse paraString.Contains("[본조신설 " + revDateDesc + "]")) Then
                            Continue For
                        End If

                        ' tmpInsString holds a move note, built only when the article's same-index
                        ' part is linked to an inserted or deleted article whose full index
                        ' description differs from this one's.
                        Dim tmpInsString As String = ""
                        Dim moveNoteParaRemoved As Boolean = False

                        If jopartLaw Is Nothing = False Then

                            Dim samepartLaw As LawPart = IndexParser.getSameIndex(jopartLaw)

                            If samepartLaw IsNot Nothing AndAlso _
                                samepartLaw.m_conn_lawi IsNot Nothing AndAlso _
                                DiffUtils.hasDiffType(samepartLaw, LawRevPartType.LRPT_INS_DEL) Then

                                Dim jofullDesc As String = IndexParser.getFullIndexDesc(jopartLaw, False)
                                Dim orgfullDesc As String = IndexParser.getFullIndexDesc(samepartLaw.m_conn_lawi, False)

                                If jofullDesc.Equals(orgfullDesc) = False Then

                                    ' This produces 종전 {old} {new} 이동, with a postpositional
                                    ' particle after each description taken from
                                    ' APPEND_JOSA_TRANS_PAIR. For example, descriptions 제5조 and
                                    ' 제7조 give 종전 제5조 and 제7조, each followed by its particle, then
                                    ' 이동.
                                    tmpInsString = String.Format("종전 {0}{1} {2}{3} 이동", _
                                                                      jofullDesc, UtilString.getPostPosition(jofullDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False), _
                                                                      orgfullDesc, UtilString.getPostPosition(orgfullDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False))

                                End If

                            End If



                            ' A move note already written by an earlier run is removed from the
                            ' note line or from the line after it, so it is rewritten only once
                            ' below. moveNoteParaRemoved records the first case so the 본조신설 branch
                            ' does not delete again.
                            biWhaBody.UtilHwp.MoveNextPara()
                            Dim nextParaStr As String = biWhaBody.UtilHwp.GetParaText(-1)

                            If paraString.Contains("[" + tmpInsString + "]") AndAlso tmpInsString.Trim.Length > 0 Then
                                biWhaBody.UtilHwp.MovePrevPara()
                                biWhaBody.UtilHwp.deletePara(False)
                                biWhaBody.UtilHwp.DeleteBlankPara()
                                moveNoteParaRemoved = True


                            ElseIf nextParaStr.Contains("[" + tmpInsString + "]") AndAlso tmpInsString.Trim.Length > 0 Then

                                ' The cursor is on the next paragraph here, so that paragraph is
                                ' the one deleted.
                                biWhaBody.UtilHwp.deletePara(False)
                                biWhaBody.UtilHwp.DeleteBlankPara()
                                biWhaBody.UtilHwp.MovePrevPara()
                            End If

                            biWhaBody.UtilHwp.MovePrevPara()

                        End If


                        commandDesc = joRevCommandDesc.Item(ptcnt)

                        ' From here each note is written at an absolute position on the note line,
                        ' row selectionStartCtrlPara + isbodyTitle, rather than relative to the
                        ' cursor.
                        If isbodyTitle <> -1 Then

                            ' Deleted-article lines always arrive with isbodyTitle = 0, so the
                            ' note is appended right after the trimmed text of the deletion line
                            ' itself.
                            If bodyIndexSymbol.EndsWith("삭제") Or bodyIndexSymbol.Contains("조 삭제 <") Then

                                Dim bodyStrLen As Integer = bodyIndexSymbol.Length

                                biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara + isbodyTitle, bodyStrLen)
                                biWhaBody.UtilHwp.InsertText("[" + commandDesc + "]")

                                biWhaBody.UtilHwp.MoveParaBegin()
                                ' Every added note paragraph is set to 12-point 신명조 in red (RGB
                                ' 255, 0, 0), as in the other branches.
                                biWhaBody.UtilHwp.SelectPara()
                                biWhaBody.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                                biWhaBody.UtilHwp.setFontSize(12, "")
                                biWhaBody.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                            Else
                                If bodyIndexSymbol.EndsWith("삭제") Or bodyIndexSymbol.Contains("조 삭제 <") Then
                                    Continue For
                                End If

                                ' In this branch the note line always starts with "[" or "<", so
                                ' splitChar is set. lastPosition is the last closing bracket of
                                ' that kind on the line.
                                Dim splitChar As String = ""
                                Dim lastPosition As Integer = 0
                                If Trim(paraString).StartsWith("[") Then
                                    splitChar = "]"
                                End If
                                If Trim(paraString).StartsWith("<") Then
                                    splitChar = ">"
                                End If
                                If splitChar.Length Then
                                    lastPosition = paraString.LastIndexOf(splitChar)
                                End If

                                ' A move note gets its own paragraph at the end of the article's
                                ' content, not a place inside the existing note line.
                                If commandDesc.Contains("이동") Then
                                    ' If the article cannot be found by its index, the cursor
                                    ' falls back to just after the note line's last bracket. It
                                    ' goes to the paragraph end when the note row is past the
                                    ' document's last paragraph.
                                    If jopartLaw IsNot Nothing AndAlso HwpPositionController.findIndexPosition(biWhaBody, jopartLaw, 0, 0, 0, 0, True, True) Then
                                        biWhaBody.UtilHwp.MoveParaEnd()
                                    Else
                                        biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara + isbodyTitle, lastPosition + 1)

                                        Dim tmpStr As String = biWhaBody.UtilHwp.GetParaText(-1)
                                        Dim laeFPG As Integer = biWhaBody.UtilHwp.getLastPara()
                                        If selectionStartCtrlPara + isbodyTitle > laeFPG Then
                                            biWhaBody.UtilHwp.MoveParaEnd()
                                        End If

                                    End If
                                    HwpPositionController.moveLastContents(biWhaBody, LawPartType.LPT_JO)

                                    ' A new paragraph is opened only when the last content line
                                    ' has text. A blank line is reused from its start.
                                    If biWhaBody.UtilHwp.GetParaText(-1).Trim().Length > 0 Then
                                        biWhaBody.UtilHwp.MoveParaEnd()
                                        biWhaBody.UtilHwp.InsertEnter(True)

                                    Else
                                        biWhaBody.UtilHwp.MoveParaBegin()
                                    End If
                                    biWhaBody.UtilHwp.InsertText("  [" + commandDesc + "]")

                                    biWhaBody.UtilHwp.MoveParaBegin()
                                    biWhaBody.UtilHwp.SelectPara()
                                    biWhaBody.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                                    biWhaBody.UtilHwp.setFontSize(12, "")
                                    biWhaBody.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                                Else

                                    ' For a new article, any earlier move note is removed again. A
                                    ' line break is then inserted where it stood.
                                    If commandDesc.Contains("본조신설") Then

                                        If tmpInsString.Trim.Length > 0 Then
                                            Dim nextParaStr As String = ""
                                            biWhaBody.UtilHwp.MoveNextPara()
                                            biWhaBody.UtilHwp.GetTextPara(nextParaStr)

                                            If paraString.Contains(tmpInsString) AndAlso Not moveNoteParaRemoved Then
                                                biWhaBody.UtilHwp.MovePrevPara()
                                                biWhaBody.UtilHwp.deletePara(False)
                                                biWhaBody.UtilHwp.DeleteBlankPara()
                                                biWhaBody.UtilHwp.MovePrevPara()
                                                biWhaBody.UtilHwp.InsertText(vbCrLf)

                                            ElseIf nextParaStr.Contains(tmpInsString) Then
                                                biWhaBody.UtilHwp.deletePara(False)
                                                biWhaBody.UtilHwp.DeleteBlankPara()
                                                biWhaBody.UtilHwp.MovePrevPara()
                                                biWhaBody.UtilHwp.MovePrevPara()

                                                biWhaBody.UtilHwp.InsertText(vbCrLf)
                                            End If

                                        End If


                                        ' The note is inserted after the note line's closing
                                        ' bracket. When a move note applies, a second bracket
                                        ' follows, with 본조신설 replaced by the move text.
                                        biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara + isbodyTitle, lastPosition + 1)
                                        biWhaBody.UtilHwp.InsertText("  [" + commandDesc + "]")
                                        If jopartLaw IsNot Nothing AndAlso tmpInsString.Length > 0 Then

                                            Dim samepartLaw As LawPart = IndexParser.getSameIndex(jopartLaw)

                                            If samepartLaw IsNot Nothing AndAlso _
                                                samepartLaw.m_conn_lawi IsNot Nothing AndAlso _
                                                DiffUtils.hasDiffType(samepartLaw, LawRevPartType.LRPT_INS_DEL) Then

                                                biWhaBody.UtilHwp.InsertText("  [" + commandDesc.Replace("본조신설", tmpInsString) + "]")

                                            End If
                                        End If

                                        biWhaBody.UtilHwp.MoveParaBegin()
                                        biWhaBody.UtilHwp.SelectPara()
                                        biWhaBody.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                                        biWhaBody.UtilHwp.setFontSize(12, "")
                                        biWhaBody.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                                    Else
                                        ' The cursor is placed on the closing bracket, so text
                                        ' inserted here lands inside the bracket, before it.
                                        biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara + isbodyTitle, lastPosition)

                                        Dim label As String = If(paraString.Contains("[본조신설]"), "[본조신설]", "[전문개정]")
                                        ' Both labels are six characters long, so IndexOf + 5
                                        ' lands just before "]". This turns [본조신설] into [본조신설
                                        ' date].
                                        If paraString.Contains(label) Then
                                            ' 업데이트's label of a new article or of one given anew (ITransUpdator.updateUserIntents)
                                            ' takes this 공포's date: the article's own note.
                                            biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara + isbodyTitle, paraString.IndexOf(label) + 5)
                                            biWhaBody.UtilHwp.InsertText(" " + revDateDesc)
                                        ElseIf paraString.Contains("본조신설") Then
                                            ' postString is the text after the bracket that closes
                                            ' the 본조신설 note. If other notes follow it, this note
                                            ' is added inside the last bracket, after a comma.
                                            ' Otherwise it goes at the line end as a separate
                                            ' bracket.
                                            Dim postString As String = paraString.Substring(paraString.IndexOf(splitChar, paraString.IndexOf("본조신설")) + 1)
                                            If postString.Trim.Length > 0 Then
                                                biWhaBody.UtilHwp.InsertText(", " + joRevCommandDesc.Item(ptcnt))
                                            Else
                                                biWhaBody.UtilHwp.MoveParaEnd()
                                                biWhaBody.UtilHwp.InsertText(" [" + joRevCommandDesc.Item(ptcnt) + "]")
                                            End If
                                        Else
                                            ' Any other note line, such as an existing amendment
                                            ' list, gets this note added after a comma, just
                                            ' before its last closing bracket.
                                            biWhaBody.UtilHwp.InsertText(", " + joRevCommandDesc.Item(ptcnt))
                                        End If

                                        biWhaBody.UtilHwp.MoveParaBegin()
                                        biWhaBody.UtilHwp.SelectPara()
                                        biWhaBody.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                                        biWhaBody.UtilHwp.setFontSize(12, "")
                                        biWhaBody.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                                    End If
                                End If

                            End If

                        Else

                            ' With no note line, a new paragraph is opened after the article's
                            ' last text line and the note is written there, followed by a move
                            ' note when one applies.
                            biWhaBody.UtilHwp.SetPos(0, selectionStartCtrlPara, 0)
                            biWhaBody.UtilHwp.MoveParaEnd()
                            biWhaBody.UtilHwp.InsertEnter(True)
                            biWhaBody.UtilHwp.InsertText("[" + joRevCommandDesc.Item(ptcnt) + "]")
                            If tmpInsString.Trim.Length > 0 AndAlso commandDesc.Contains("본조신설") Then
                                biWhaBody.UtilHwp.InsertText("  [" + commandDesc.Replace("본조신설", tmpInsString) + "]")
                            End If
                            biWhaBody.UtilHwp.MoveParaBegin()
                            biWhaBody.UtilHwp.SelectPara()
                            biWhaBody.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                            biWhaBody.UtilHwp.setFontSize(12, "")
                            biWhaBody.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                        End If

                    Next

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.LoadingMessage("", "개정이력 정보를 교정중입니다.")


                    ' Runs on the body after every note is placed and before the addenda and
                    ' valid-date steps.
                    RevCommandFixTool(biWhaBody)

                    LoadingHelper.ProgressBarPerformStep("")


                    ' The addenda are edited in a separate editor. Errors there are logged without
                    ' being rethrown, so the body is still written back.
                    Using biWhaAddenda As New LEHwpEdit
                        Try

                            Dim revCommand As New HwpRevisedCommand

                            biWhaAddenda.UtilHwp.SetData(LawViewData.LawViewLawSubUtil(LawViewType.LVW_ADDENDA_EDIT_TYPE, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LWDT_WORK).HwpData, False)
                            ' Walks up from the bottom to the nearest paragraph that starts with
                            ' 부칙 once blanks are removed. That is the last addenda heading in the
                            ' document.
                            biWhaAddenda.UtilHwp.MoveFileBottom()

                            While True
                                Dim addendaStr As String = biWhaAddenda.UtilHwp.GetParaText(-1)
                                If UtilString.removeBlank(addendaStr).Trim.StartsWith("부칙") Then
                                    ' Only a bare 부칙 heading gets the notation. A heading that
                                    ' already has text after 부칙 is left as it is, and the walk
                                    ' ends either way.
                                    If UtilString.removeBlank(addendaStr).Trim = "부칙" Then

                                        Dim lawtypeString As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)
                                        Dim lawNumber As String = revCoreData.workspaceDataList.LawViewMainLawDataList.LawANCNO
                                        ' A bare number is wrapped into the ordinal form. For
                                        ' example, 1234 becomes 제1234호.
                                        If lawNumber.Trim.StartsWith("제") = False Then
                                            lawNumber = "제" + lawNumber + "호"
                                        End If

                                        ' The heading carries the 공포일, as the earlier 부칙 do; the notes above carry revDateDesc.
                                        Dim ancDateDesc As String = Me.makeDateFormat(revCoreData.workspaceDataList.LawViewMainLawDataList.LawANCDate).ToString("yyyy. M. d.")
                                        Dim revCommandStr As String = " <" + lawtypeString + " " + lawNumber + ", " + ancDateDesc + ">"

                                        ' The notation is built and coloured red in a third
                                        ' editor. Its data is then inserted at the end of the
                                        ' heading, so only the inserted text carries that
                                        ' formatting.
                                        Using biwhaCommand As New LEHwpEdit
                                            Try
                                                biwhaCommand.UtilHwp.InsertText(revCommandStr)
                                                biwhaCommand.UtilHwp.SelectAll()
                                                biwhaCommand.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                                                biwhaCommand.UtilHwp.setFontSize(12, "")
                                                biwhaCommand.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                                                biWhaAddenda.UtilHwp.MoveParaEnd()
                                                ' The addenda data is written back to the view data
                                                ' only when a bare heading was found and stamped.
                                                biWhaAddenda.UtilHwp.InsertData(biwhaCommand.UtilHwp.GetData(False))
                                            Catch ex As Exception
                                                UtilLog.DateLog(ex)
                                            End Try
                                        End Using

                                        '개정문단을 부칙에 추가합니다.
                                        LawViewData.LawViewLawSubUtil(LawViewType.LVW_ADDENDA_EDIT_TYPE, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LWDT_WORK).HwpData = biWhaAddenda.UtilHwp.GetData(False)

                                    End If

                                    Exit While
                                Else
                                    ' The walk stops at the first paragraph when no 부칙 heading
                                    ' exists.
                                    If biWhaAddenda.UtilHwp.GetPara = 0 Then
                                        Exit While
                                    End If
                                    biWhaAddenda.UtilHwp.MovePrevPara()
                                    Continue While
                                End If
                            End While
                        Catch ex As Exception
                            UtilLog.DateLog(ex)
                        End Try
                    End Using

                    ' Runs on the finished body before it is stored.
                    updateValidDateStr(biWhaBody, revCoreData)

                    LoadingHelper.ProgressBarPerformStep("")
                    ' The body is stored only here. If an interruption or exception happens
                    ' earlier, the work HWP data keeps its old content.
                    LawViewData.LawViewLawSubUtil(LawViewType.LVW_LAW_VIEW_MAIN_TYPE, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LWDT_WORK).HwpData = biWhaBody.UtilHwp.GetData(False)

                Catch ex As Threading.ThreadInterruptedException
                Catch ex As Threading.ThreadAbortException
                Catch ex As Exception
                    ' Any other exception leaves this method through the outer handler, which logs
                    ' it. Because of that, isExec is not set.
                    Throw ex
                Finally
                    ' The body editor is disposed on every path, including the silent interruption
                    ' cases.
                    biWhaBody.Dispose()
                End Try
            Else
                ' No revision groups means the promulgation body has not been analysed. The user
                ' is told to run that analysis, and isExec is still set below.
                MessageBox.Show("공포본문 분석 실행이 필요합니다.", "법령안편집기")
            End If
            ' Reached after both branches. It is skipped by the early returns above and by any
            ' exception that is rethrown.
            LawViewList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LVW_LAW_VIEW_MAIN_TYPE, Nothing).GetLawData("").isExec = True
        Catch ex As Exception
            ' All failures end here, are logged and are not passed on to the caller.
            UtilLog.DateLog(ex)
        End Try
    End Sub

#End Region


End Class
