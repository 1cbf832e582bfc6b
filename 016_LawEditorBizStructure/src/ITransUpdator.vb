' Applies parsed amendment commands to a law document open in one editor control (LEHwpEdit).
' create inserts new parts or tail and head text, delete removes them, move captures parts,
' deletes them and re-inserts them at their revised places, partRev replaces words, allRev
' rewrites whole parts, and updateUserIntents adds intent labels. Each public method walks the
' command part's revised law-part list, pairing it by index with the current list where both are
' used. It locates each part with HwpPositionController.findIndexPosition, which a subsidiary-law
' document overrides with the part's stored list and paragraph, and then edits at the editor's
' caret. Inserted fragments come from getHwpPartData, which cuts them out of the command group's
' stored data, or from makesModifiedHwpData, which rebuilds them from the part's text; both are
' styled and coloured blue. Every step depends on the caret left by the SetPos, GetPos and Move
' calls just before it, so calls must not be reordered.
Imports System.Threading
Imports System.Text.RegularExpressions

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

Class ITransUpdator

    ''' <summary>
    ''' The one editor every public method moves the caret in and edits; all positions read and set
    ''' here refer to its document.
    ''' </summary>
    Private inHwpCtrl As LEHwpEdit
    ''' <summary>
    ''' Command group given at construction; its DocumentType selects the subsidiary-law position
    ''' override, and its Contents supply the replacement text in the whole-revision helpers.
    ''' </summary>
    Private revGroupItem As RevCommandGroup
    ''' <summary>
    ''' Gives access to workspaceDataList, whose LawMainDataType switches the history-marker
    ''' handling in create and the history stripping in TransNewChild, and which the style factories
    ''' are built from.
    ''' </summary>
    Private revCoreData As RevCoreData
    ''' <summary>
    ''' View mode that TransAllRev and TransNewChild test: LawEdit makes them open new paragraphs
    ''' with InsertEnter and apply index styles, any other value makes them insert plain CRLF text.
    ''' </summary>
    Protected LawViewTypeWork As LawViewType = LawViewType.LawEdit

    Public Sub New(ByVal revCoreData As RevCoreData, ByVal inHwpCtrl As LEHwpEdit, ByVal revGroupItem As RevCommandGroup)
        Me.revCoreData = revCoreData
        Me.inHwpCtrl = inHwpCtrl
        Me.revGroupItem = revGroupItem
    End Sub

    ''' <summary>
    ''' Inserts each revised part of the command. Where the group's data holds an embedded object,
    ''' the fragment is cut out of the group's own data; otherwise it is rebuilt from the part's
    ''' text. The revision area then decides whether it goes in as a whole indexed part, at the
    ''' caret, or after the tail of a sentence.
    ''' </summary>
    Public Sub create(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart)

        Dim nHeadIndex As Integer
        Dim nParaIndex As Integer
        Dim nPosIndex As Integer
        Dim revAreaPosIndex As Integer
        Dim revParaIndex As Integer

        Try

            For revLawIndex As Integer = 0 To commandPart.m_revv_law_list.Count - 1

                Dim item As LawPart = commandPart.m_revv_law_list.Item(revLawIndex)

                ' The third position argument is the literal 0, so revParaIndex keeps its last
                ' value (0 on the first part) unless the subsidiary-law branch below reads it back
                ' from the caret.
                HwpPositionController.findIndexPosition(Me.inHwpCtrl, item, 0, nParaIndex, nPosIndex, revAreaPosIndex, False, True)

                ' Subsidiary-law parts with a stored paragraph are placed from
                ' m_pos_list/m_pos_para at column 0, and the caret position is read back into the
                ' indexes used later, replacing what findIndexPosition found.
                If Me.revGroupItem.DocumentType = CommandDocumentType.SubsidiaryLaw AndAlso item.m_pos_para > 0 Then
                    inHwpCtrl.UtilHwp.SetPos(item.m_pos_list, item.m_pos_para, 0)
                    inHwpCtrl.UtilHwp.GetPos(revParaIndex, nParaIndex, nPosIndex)
                End If


                ' rtn becomes True only when the group's data is non-empty, loads into a scratch
                ' editor without throwing and contains an object; a failed load is swallowed and
                ' leaves rtn False, so the fragment is rebuilt from text.
                Dim rtn As Boolean = False
                If Not revGroup Is Nothing AndAlso Not revGroup.m_cont_hwp_data Is Nothing Then

                    If revGroup.m_cont_hwp_data.Length > 0 Then
                        Using hwp As New LEHwpEdit
                            Try
                                hwp.UtilHwp.SetData(revGroup.m_cont_hwp_data, False)

                                If hwp.UtilHwp.hasObject() Then
                                    rtn = True
                                End If
                            Catch ex As Exception
                            End Try
                        End Using
                    End If
                End If


                Dim hwp_data As String = ""

                If rtn Then
                    hwp_data = getHwpPartData(revGroup.m_cont_hwp_data, item, commandPart.m_rev_area)
                Else
                    hwp_data = makesModifiedHwpData(item, commandPart.m_rev_area)

                End If

                Select Case commandPart.m_rev_area

                    Case LawRevPartArea.All
                        ' A part the command moves (its number taken by this new one) is written by the move.
                        If item Is Nothing OrElse DiffUtils.hasDiffType(item, LawRevPartType.MOVE_REVT) Then
                            Continue For
                        End If

                        ' A whole part goes in through insertIndexPart, which places it by its
                        ' index; the caret set above is not used for this case.
                        HwpPositionController.insertIndexPart(revGroup, commandPart, inHwpCtrl, item, hwp_data)

                    ' EtcPart and ArticleParagraph fragments are inserted at whatever position
                    ' findIndexPosition (or the subsidiary override) left the caret.
                    Case LawRevPartArea.EtcPart
                        inHwpCtrl.UtilHwp.InsertData(hwp_data)

                    Case LawRevPartArea.ArticleParagraph
                        inHwpCtrl.UtilHwp.InsertData(hwp_data)

                    ' Tail areas: the fragment is appended to the end of the part's paragraph but
                    ' in front of trailing "<...>" notes, so a history note stays last in the
                    ' paragraph.
                    Case LawRevPartArea.ArticleHangTail, LawRevPartArea.ArticleTail, LawRevPartArea.KryParaHangTail
                        inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, nPosIndex)
                        Dim tail_text As String = inHwpCtrl.UtilHwp.GetParaText(-1)

                        ' In NewCompare mode the caret is first placed just before the first
                        ' history marker GetContentsHistory finds, or at the paragraph end when it
                        ' finds none (a result of -1).
                        If Me.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.NewCompare Then

                            Dim strHeadCont As String = ""
                            inHwpCtrl.UtilHwp.GetTextPara(strHeadCont)
                            Dim headerIndex As Integer = GetContentsHistory(strHeadCont)
                            If headerIndex >= 0 Then
                                Me.inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, headerIndex)
                            Else
                                Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                                Me.inHwpCtrl.UtilHwp.GetPos(revParaIndex, nParaIndex, headerIndex)
                            End If
                        End If

                        ' The caret then goes to the paragraph end, and the loop below walks it
                        ' back over trailing bracketed notes.
                        inHwpCtrl.UtilHwp.MoveParaEnd()

                        '링크 밖에 위치했을때 처리 
                        Dim ncount As Integer = 0
                        Dim remainText As String = tail_text
                        ' Each pass strips the last "<...>" group from the right of the text and
                        ' places the caret at that group's "<", moved back by the length getBlank
                        ' reports for the remaining text, less one. For "Ab <x>" the first pass
                        ' leaves "Ab " and, when getBlank reports length 0, puts the caret at 3.
                        While remainText.Trim.EndsWith(">") And remainText.Contains("<")


                            nHeadIndex = remainText.LastIndexOf("<")

                            remainText = remainText.Substring(0, remainText.LastIndexOf("<"))
                            If nHeadIndex > 0 And LawEditor.FrameWork.Com.UtilString.getBlank(remainText, False).Length > 0 Then

                                nHeadIndex = nHeadIndex - LawEditor.FrameWork.Com.UtilString.getBlank(remainText, False).Length + 1
                            End If

                            inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, nHeadIndex)

                            ' After the fourth bracket group Exit Sub ends the whole method, so
                            ' later parts of the command are not inserted.
                            If ncount >= 3 Then
                                Exit Sub
                            Else
                                ncount = ncount + 1
                            End If
                        End While

                        ' The tail follows its sentence after one space; before trailing notes the caret already stands after a blank.
                        If ncount = 0 AndAlso Not tail_text.TrimEnd(ControlChars.Cr, ControlChars.Lf).EndsWith(" ") Then inHwpCtrl.UtilHwp.InsertText(" ")
                        inHwpCtrl.UtilHwp.InsertData(hwp_data)

                    ' Head of a paragraph in a sub-item: the caret is placed after the trailing
                    ' notes as for tails, then moved to the part's head text when that text
                    ' appears in the paragraph.
                    Case LawRevPartArea.KryParaHangHead
                        inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, nPosIndex)
                        Dim tail_text As String = inHwpCtrl.UtilHwp.GetParaText(-1)

                        If Me.revCoreData.workspaceDataList.LawMainDataType = LawMainDataWorkType.NewCompare Then

                            ' GetContentsHistory is run on the paragraph text itself here; a
                            ' negative result sends the caret to the paragraph end.
                            nHeadIndex = GetContentsHistory(tail_text)
                            If nHeadIndex >= 0 Then
                                Me.inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, nHeadIndex)
                            Else
                                Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                                Me.inHwpCtrl.UtilHwp.GetPos(revParaIndex, nParaIndex, nHeadIndex)
                            End If
                        End If

                        '링크 밖에 위치했을때 처리 
                        Dim ncount As Integer = 0
                        Dim remainText As String = tail_text

                        While remainText.Trim.EndsWith(">") And remainText.Contains("<")

                            nHeadIndex = remainText.LastIndexOf("<")

                            remainText = remainText.Substring(0, remainText.LastIndexOf("<"))
                            If nHeadIndex > 0 And LawEditor.FrameWork.Com.UtilString.getBlank(remainText, False).Length > 0 Then

                                nHeadIndex = nHeadIndex - LawEditor.FrameWork.Com.UtilString.getBlank(remainText, False).Length + 1
                            End If

                            inHwpCtrl.UtilHwp.SetPos(revParaIndex, nParaIndex, nHeadIndex)

                            If ncount >= 3 Then
                                Exit Sub
                            Else
                                ncount = ncount + 1
                            End If
                        End While

                        ' IndexOf > 0 means head text that starts the paragraph counts as absent,
                        ' and the fragment then goes at the paragraph end.
                        If tail_text.IndexOf(item.m_frhd_data.m_cont_data) > 0 Then
                            If Me.inHwpCtrl.UtilHwp.findText(item.m_frhd_data.m_cont_data, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") = True Then
                                inHwpCtrl.UtilHwp.GetPos(revParaIndex, nParaIndex, nHeadIndex)
                                ' After the forward search finds the head text, the caret is moved
                                ' right and then left before the insert.
                                inHwpCtrl.UtilHwp.MoveRight()
                                inHwpCtrl.UtilHwp.MoveLeft()
                            Else
                                inHwpCtrl.UtilHwp.MoveParaEnd()
                            End If
                        Else
                            inHwpCtrl.UtilHwp.MoveParaEnd()
                        End If
                        inHwpCtrl.UtilHwp.InsertData(hwp_data)
                    Case Else

                End Select

            Next

        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Removes each revised part or its tail or head text from the document; updateMove gates the
    ''' removal of whole parts.
    ''' </summary>
    Public Sub delete(ByVal commandPart As RevCommandPart, ByVal updateMove As Boolean)
        Dim curLawListIndex As Integer

        Dim delhc As LawPart
        Dim strTail As String


        Dim nHeadIndex As Integer
        Dim nParaIndex As Integer
        Dim nPosIndex As Integer
        Dim revParaIndex As Integer

        Try
            For curLawListIndex = 0 To commandPart.m_revv_law_list.Count - 1
                delhc = commandPart.m_revv_law_list.Item(curLawListIndex)

                ' Revised and current lists are paired by index; the first revised part with no
                ' current counterpart ends the method.
                If commandPart.m_curr_law_list.Count <= curLawListIndex Then
                    Return
                End If

                Select Case commandPart.m_rev_area
                    Case LawRevPartArea.All

                        ' Whole parts are deleted only when updateMove is True; otherwise they are
                        ' skipped.
                        If updateMove = False Then Continue For

                        If HwpPositionController.findIndexPosition(Me.inHwpCtrl, delhc, 0, 0, 0, 0, True, True) Then
                            ' Part types from BodyItem up to, but not including, AttachStatement
                            ' are deleted with the third argument False; all other types pass
                            ' True.
                            If (delhc.m_indx_type < LawPartType.AttachStatement AndAlso delhc.m_indx_type >= LawPartType.BodyItem) Then
                                HwpPositionController.deleteIndexPart(inHwpCtrl, delhc, False, True)
                            Else
                                HwpPositionController.deleteIndexPart(inHwpCtrl, delhc, True, True)
                            End If
                        End If

                    Case LawRevPartArea.ArticleHangTail, LawRevPartArea.ArticleTail, LawRevPartArea.KryParaHangHead, LawRevPartArea.KryParaHangTail

                        ' A part with two or more m_rrtl_list entries is searched twice: first in
                        ' the paragraph at its stored position, then in the paragraph
                        ' findIndexPosition locates.
                        If delhc.m_rrtl_list.Count >= 2 Then
                            inHwpCtrl.UtilHwp.SetPos(delhc.m_pos_list, delhc.m_pos_para, delhc.m_pos_posi)
                            inHwpCtrl.UtilHwp.MoveParaBegin()

                            Dim cont_text As String = inHwpCtrl.UtilHwp.GetParaText(-1)
                            strTail = delhc.getTailText(commandPart.m_rev_area)

                            ' The tail text of the connected part, when there is one, replaces the
                            ' part's own tail text.
                            If Not delhc.m_conn_lawi Is Nothing Then
                                strTail = delhc.m_conn_lawi.getTailText(commandPart.m_rev_area)
                            End If

                            ' The plain IndexOf check keeps findText from being called when the
                            ' text is absent; a successful find selects the text, and Delete
                            ' removes it.
                            If cont_text.IndexOf(strTail) >= 0 Then

                                If Me.inHwpCtrl.UtilHwp.findText(strTail, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

                                    inHwpCtrl.UtilHwp.Delete()
                                    Continue For
                                End If

                            End If

                            ' Second try: relocate the part and, for a subsidiary law with a
                            ' stored paragraph, override the position, then search the new
                            ' paragraph once more.
                            HwpPositionController.findIndexPosition(Me.inHwpCtrl, delhc, revParaIndex, nParaIndex, nPosIndex, nHeadIndex, True, True)

                            If Me.revGroupItem.DocumentType = CommandDocumentType.SubsidiaryLaw AndAlso delhc.m_pos_para > 0 Then
                                inHwpCtrl.UtilHwp.SetPos(delhc.m_pos_list, delhc.m_pos_para, 0)
                                inHwpCtrl.UtilHwp.GetPos(revParaIndex, nParaIndex, nPosIndex)
                            End If

                            cont_text = inHwpCtrl.UtilHwp.GetParaText(-1)


                            If cont_text.IndexOf(strTail) >= 0 Then

                                If Me.inHwpCtrl.UtilHwp.findText(strTail, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

                                    inHwpCtrl.UtilHwp.Delete()
                                End If

                            End If

                        Else

                            ' With fewer than two m_rrtl_list entries only the stored paragraph is
                            ' searched. An empty or blank tail is skipped, and the containment
                            ' test uses the trimmed tail while the search uses it untrimmed.
                            inHwpCtrl.UtilHwp.SetPos(delhc.m_pos_list, delhc.m_pos_para, delhc.m_pos_posi)
                            inHwpCtrl.UtilHwp.MoveParaBegin()

                            strTail = delhc.getTailText(commandPart.m_rev_area)

                            If Not delhc.m_conn_lawi Is Nothing Then
                                strTail = delhc.m_conn_lawi.getTailText(commandPart.m_rev_area)
                            End If

                            Dim cont_text As String = inHwpCtrl.UtilHwp.GetParaText(-1)
                            If strTail.Trim.Length > 0 AndAlso cont_text.IndexOf(strTail.Trim) >= 0 Then

                                If Me.inHwpCtrl.UtilHwp.findText(strTail, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then
                                    inHwpCtrl.UtilHwp.Delete()
                                End If
                            End If

                        End If

                    Case Else

                End Select

            Next

        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Moves parts in four passes over the same index pairing of current and revised lists: capture
    ''' each current part's fragment, delete each current part, insert each captured fragment at the
    ''' revised part's place, then delete leftovers queued in deleteBody.
    ''' </summary>
    Public Sub move(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart)
        Dim revAreaPosIndex As Integer

        Dim instBody As New List(Of String)
        Dim deleteBody As New List(Of LawPart)

        Try
            Dim nParaIndex As Integer
            Dim nPosIndex As Integer

            Dim IsPrint As Boolean

            For curLawIndex As Integer = 0 To commandPart.m_curr_law_list.Count - 1
                Dim curlawHang As LawPart = commandPart.m_curr_law_list.Item(curLawIndex)

                ' A current part without a revised counterpart stops the capture pass, so instBody
                ' never holds more entries than the revised list.
                If commandPart.m_revv_law_list.Count <= curLawIndex Then
                    Exit For
                End If

                Dim revldrp As LawPart = commandPart.m_revv_law_list.Item(curLawIndex)


                Dim isDefine As Boolean = HwpPositionController.findIndexPosition(Me.inHwpCtrl, curlawHang, 0, nParaIndex, nPosIndex, revAreaPosIndex, True, True)

                If Me.revGroupItem.DocumentType = CommandDocumentType.SubsidiaryLaw AndAlso curlawHang.m_pos_para > 0 Then
                    inHwpCtrl.UtilHwp.SetPos(curlawHang.m_pos_list, curlawHang.m_pos_para, 0)
                    inHwpCtrl.UtilHwp.GetPos(0, nParaIndex, nPosIndex)
                    isDefine = True
                End If

                ' Nothing is added for an unlocated part, so instBody stays index-aligned with the
                ' revised list and the insert pass skips that index.
                If Not isDefine Then
                    instBody.Add(Nothing)
                End If

                If isDefine Then

                    IsPrint = revldrp.m_is_indx_symb_prn

                    ' Only a first 항 (HA) item (m_item_mno <= 1, m_item_sno <= 0) keeps the
                    ' revised part's own symbol-print flag. Every other part is captured with its
                    ' index symbol printed.
                    If revldrp.m_indx_type = LawPartType.HA AndAlso revldrp.m_item_mno <= 1 AndAlso revldrp.m_item_sno <= 0 Then

                    Else
                        IsPrint = True
                    End If


                    inHwpCtrl.UtilHwp.SetPos(0, nParaIndex, nPosIndex)

                    ' The fragment is taken from the current part's position but formatted with
                    ' the revised part's type, numbers and print flag, so it carries the new
                    ' numbering when it is re-inserted.
                    instBody.Add(HwpPositionController.getHwpDataOnselected(inHwpCtrl, revldrp.m_indx_type, revldrp.m_item_mno, revldrp.m_item_sno, IsPrint))

                    '소속 항/목중 및 조문 소속 항중에 이동대상이 아닌 다른 항/목이 존재 할 경우  변경지점에서 삭제 측정
                    Dim similarity As LawPart = IndexParser.getSameIndex(curlawHang)
                    If similarity Is Nothing _
                        OrElse similarity.m_diff_prop_list Is Nothing _
                        OrElse similarity.m_diff_prop_list.Count = 0 Then

                        Dim hasDiff As Boolean = False
                        If Not curlawHang.m_pppp_lawi Is Nothing Then

                            For Each lstLawi As LawPart In curlawHang.m_pppp_lawi.m_child_list
                                If curlawHang.compare(lstLawi, False) = 0.0R Then

                                    hasDiff = True
                                    Exit For
                                End If
                            Next
                        End If

                        If hasDiff Then
                            deleteBody.Add(curlawHang)
                        End If
                    End If

                End If

            Next

            '이동 후 위치 계산
            For revLaIndex As Integer = 0 To commandPart.m_revv_law_list.Count - 1

                If commandPart.m_curr_law_list.Count <= revLaIndex Then
                    Exit For
                End If

                ' insert_flag stays False unless one of the four numbering tests below holds, and
                ' it is passed to deleteIndexPart.
                Dim insert_flag As Boolean = False ' 우선 False로 세팅

                Dim revLpa As LawPart = commandPart.m_revv_law_list.Item(revLaIndex)
                Dim revLpr As LawPart = revLpa.m_conn_lawi
                If revLpa Is Nothing = False Then

                    ' Numbers are compared as m_item_mno*100+m_item_sno, so the order holds only
                    ' while sub-numbers stay below 100. For connected part 3 (key 300) and revised
                    ' part 5-2 (key 502), 300 < 502 and the first test sets insert_flag.
                    If (revLpr.m_item_sno = 0 And revLpr.m_item_mno * 100 + revLpr.m_item_sno < revLpa.m_item_mno * 100 + revLpa.m_item_sno) Then

                    ElseIf (revLpr.m_item_sno = 0 And revLpr.m_item_mno * 100 + revLpr.m_item_sno > revLpa.m_item_mno * 100 + revLpa.m_item_sno And revLpr.m_next_lawi IsNot Nothing) Then

                    ElseIf (revLpr.m_item_mno = revLpa.m_item_mno And revLpr.m_item_sno > 0 And revLpr.m_item_sno < revLpa.m_item_sno) Then

                    ElseIf (revLpr.m_item_sno > 0 AndAlso revLpr.m_next_lawi IsNot Nothing AndAlso revLpr.m_item_mno = revLpr.m_next_lawi.m_item_mno) Then

                    Else
                        GoTo PASS_jo_ho_di_hang
                    End If
                    insert_flag = True

                End If

PASS_jo_ho_di_hang:
                ' The current part at the same index is deleted here, before any fragment is
                ' inserted, so fragments are not placed into text that is about to be removed.
                HwpPositionController.deleteIndexPart(inHwpCtrl, commandPart.m_curr_law_list.Item(revLaIndex), insert_flag, True)

            Next

            For revIndex As Integer = 0 To commandPart.m_revv_law_list.Count - 1

                If commandPart.m_revv_law_list.Count <= revIndex Then
                    Exit For
                End If

                ' A part that could not be located has no captured fragment, so no insert happens
                ' for it.
                If instBody.Count > revIndex AndAlso instBody.Item(revIndex) IsNot Nothing Then
                    HwpPositionController.insertIndexPart(revGroup, commandPart, inHwpCtrl, commandPart.m_revv_law_list.Item(revIndex), instBody.Item(revIndex))
                End If
            Next

            ' Queued parts are deleted only at type HA or deeper; shallower types leave delString
            ' False and are kept.
            For Each lhd As LawPart In deleteBody

                Dim delString As Boolean = False

                If lhd.m_indx_type >= LawPartType.HA Then
                    Dim nextlhd As LawPart = lhd.m_next_lawi

                    Dim ncount As Integer = 0
                    While nextlhd IsNot Nothing

                        ' The walk over following siblings stops at the first one that is not a
                        ' diff or lacks a whole-part delete diff; that sibling survives, so the
                        ' queued part is deleted.
                        If nextlhd.m_is_diff = False Or DiffUtils.hasDiffType(nextlhd, LawRevPartType.DEL_REVT, LawRevPartArea.All, Nothing) = False Then
                            delString = True
                            Exit While
                        Else
                            ' A following new part with a higher main number, or a sibling with
                            ' the same main number and a higher sub-number, also marks the queued
                            ' part for deletion.
                            If (DiffUtils.hasDiffType(nextlhd, LawRevPartType.NEW_REVT) = True AndAlso nextlhd.m_item_mno > lhd.m_item_mno) _
                                    Or (nextlhd.m_item_mno = lhd.m_item_mno And nextlhd.m_item_sno > lhd.m_item_sno) Then

                                delString = True
                                Exit While
                            End If
                        End If

                        ' The sibling walk ends after about a hundred steps even when no deciding
                        ' sibling was found; delString then stays False.
                        If ncount > 100 Then
                            Exit While
                        Else
                            ncount = ncount + 1
                        End If

                        nextlhd = nextlhd.m_next_lawi
                    End While

                End If

                ' The part is relocated before deletion because the earlier deletes and inserts
                ' have shifted paragraph positions.
                If delString Then
                    HwpPositionController.findIndexPosition(Me.inHwpCtrl, lhd, 0, 0, 0, 0, False, True)
                    HwpPositionController.deleteIndexPart(inHwpCtrl, lhd, True, True)

                End If

            Next

        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the command's current words (m_curr_data) with the revised words (m_revv_data)
    ''' inside each revised part. A part is edited only when one of its Update diffs has a word
    ''' change whose current text equals the command's; the edit is limited to a window from a start
    ''' position to an end position inside the part.
    ''' </summary>
    Public Sub partRev(ByVal commandPart As RevCommandPart)
        Dim nSameStartIndex As Integer
        Dim nLastNParaIndex As Integer
        Dim nFromParaIndex As Integer
        Dim nFindParaIndex As Integer
        Dim nLastIdx As Integer
        Dim nCurParaIndex As Integer
        Dim nFindPosIndex As Integer
        Dim nRevLastIdx As Integer

        Dim curData As String = commandPart.m_curr_data
        Dim revData As String = commandPart.m_revv_data

        Dim bIsMulti As Boolean = commandPart.m_is_multi

        ' nPrevIndex, nWriteParaIndex, nTxtOffset and bIsWrite are set outside the part loop, so
        ' the match count and the last write position carry over from one part to the next.
        Dim nPrevIndex As Integer = 0
        Dim nWriteParaIndex As Integer = 0
        Dim nTxtOffset As Integer = 0

        Dim bIsWrite As Boolean = False

        Dim bIsSameStart As Boolean
        Dim revArea As LawRevPartArea


        Try

            For Each lawItem As LawPart In commandPart.m_revv_law_list

                bIsSameStart = False

                revArea = commandPart.m_rev_area
                ' The caret starts at column 0 of the paragraph findIndexPosition returns, or of
                ' the part's stored paragraph when the part is not found.
                If HwpPositionController.findIndexPosition(Me.inHwpCtrl, lawItem, 0, nFromParaIndex, nCurParaIndex, 0, True, True) Then
                    Me.inHwpCtrl.UtilHwp.SetPos(lawItem.m_pos_list, nFromParaIndex, 0)
                Else
                    Me.inHwpCtrl.UtilHwp.SetPos(lawItem.m_pos_list, lawItem.m_pos_para, 0)
                End If

                If commandPart.m_doc_type = CommandDocumentType.SubsidiaryLaw AndAlso lawItem.m_pos_para > 0 Then
                    inHwpCtrl.UtilHwp.SetPos(lawItem.m_pos_list, lawItem.m_pos_para, 0)
                    inHwpCtrl.UtilHwp.GetPos(0, nFromParaIndex, nCurParaIndex)
                End If

                ' The matching word change also supplies the multi flag and, through its
                ' DiffProps, the area that replaces the command's area for this part.
                If Not lawItem.m_diff_prop_list Is Nothing AndAlso lawItem.m_diff_prop_list.Count > 0 Then
                    For Each difht As DiffProps In lawItem.m_diff_prop_list

                        If difht.m_rev_type = LawRevPartType.Update And difht.wordChangeList Is Nothing = False Then

                            For Each wChanges As WordChanges In difht.wordChangeList
                                If wChanges.m_curr_data = curData Then
                                    bIsSameStart = True
                                    bIsMulti = wChanges.m_is_multi
                                    Exit For
                                End If
                            Next

                            If bIsSameStart Then
                                revArea = difht.diffArea
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' nSameStartIndex/nFromParaIndex/nCurParaIndex form the window start and
                ' nLastNParaIndex/nLastIdx/nRevLastIdx its end; lastIndexStr keeps the start
                ' paragraph's text for the column tests below.
                If bIsSameStart = True Then
                    Me.inHwpCtrl.UtilHwp.GetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)
                    Dim lastIndexStr As String = Me.inHwpCtrl.UtilHwp.GetParaText(-1)
                    Dim partType As LawPartType = lawItem.m_indx_type
                    HwpPositionController.moveLastContents(inHwpCtrl, partType)
                    Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nLastIdx, nFindPosIndex)

                    ' For a multi change the end paragraph is raised to at least the start
                    ' paragraph, and the caret returns to the start.
                    If bIsMulti = True Then
                        If nLastIdx < nFromParaIndex Then
                            nLastIdx = nFromParaIndex
                        End If

                        Me.inHwpCtrl.UtilHwp.SetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)

                        ''자동검색에 의거한 동일문장 변경시 커서에 가장 가까운 문장이 아닌 임의의 첫번째 문장이 변경되는 issue 발생 
                        ''length()가 reqDataText와 같은 동일문장이 존재시 임의의 첫번째 문장에 커서를 위치 시킴
                    ElseIf UtilString.containCount(lastIndexStr, curData) > 1 AndAlso commandPart.m_revv_law_list.Count > 0 Then

                        ' When the words occur more than once in the paragraph, the start column
                        ' becomes m_bef_rev_cnt of the first revised part's Head Update word
                        ' change that has the same current and revised text, which picks the right
                        ' occurrence instead of the first. Failures are only logged.
                        Try
                            Dim laLawPart As LawPart = commandPart.m_revv_law_list(0)
                            Dim ldfht As DiffProps = DiffUtils.getDiffProp(laLawPart, LawRevPartType.Update, LawRevPartArea.Head, True)

                            If ldfht IsNot Nothing AndAlso ldfht.wordChangeList.Count > 0 Then
                                For Each lwch As WordChanges In ldfht.wordChangeList
                                    If lwch.m_curr_data.Equals(curData) AndAlso lwch.m_revv_data.Equals(revData) Then

                                        nCurParaIndex = lwch.m_bef_rev_cnt
                                        Exit For
                                    End If
                                Next

                            End If

                        Catch ex As Exception
                            UtilLog.DateLog(ex)
                        End Try

                    End If

                    ' Default end: the end of the start paragraph.
                    Me.inHwpCtrl.UtilHwp.SetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)
                    Me.inHwpCtrl.UtilHwp.MoveParaEnd()

                    Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nLastIdx, nRevLastIdx)

                    partType = lawItem.m_indx_type

                    ' For a whole-part area the end is pushed to the end of the part's last
                    ' contents.
                    If revArea = LawRevPartArea.All Then
                        HwpPositionController.moveLastContents(inHwpCtrl, partType)
                        Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                        Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nLastIdx, nRevLastIdx)
                    ElseIf lawItem.m_indx_type = LawPartType.AttachStatement And revArea = LawRevPartArea.AppendixName Then

                        ' For an appendix name the end column is the first ")" when one exists
                        ' after column 0, otherwise the first blank; for "A 1) x" the blank is at
                        ' 1 and ")" at 3, so the column is 3. At list 0, paragraph 0 it is raised
                        ' by 16.
                        Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nLastIdx, nFindPosIndex)
                        If lastIndexStr.IndexOf(" ") > 0 Then
                            nRevLastIdx = lastIndexStr.IndexOf(" ")
                        End If
                        If lastIndexStr.IndexOf(")") > 0 Then
                            nRevLastIdx = lastIndexStr.IndexOf(")")
                        End If

                        If nSameStartIndex = 0 And nFromParaIndex = 0 Then
                            nRevLastIdx += 16
                        End If

                    ElseIf revArea = LawRevPartArea.ArticleParagraph Then

                        ' For ArticleParagraph the end is the end of the part's contents and the
                        ' start moves to the next paragraph, leaving the start paragraph out of
                        ' the window.
                        HwpPositionController.moveLastContents(inHwpCtrl, partType)
                        Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                        Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nLastIdx, nRevLastIdx)

                        Me.inHwpCtrl.UtilHwp.SetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)
                        Me.inHwpCtrl.UtilHwp.MoveNextPara()
                        Me.inHwpCtrl.UtilHwp.GetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)
                    End If

                    '전단에 사람이 있는 수정시 처리 
                    If lawItem.m_indx_type = LawPartType.HA And lawItem.m_item_mno = 1 Then
                        ' For the first HA item the start column is computed from lastIndexStr as
                        ' for appendix names above: first ")" otherwise first blank, plus 16 at
                        ' list 0, paragraph 0.
                        Me.inHwpCtrl.UtilHwp.SetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)

                        If lastIndexStr.IndexOf(" ") > 0 Then
                            nCurParaIndex = lastIndexStr.IndexOf(" ")
                        End If
                        If lastIndexStr.IndexOf(")") > 0 Then
                            nCurParaIndex = lastIndexStr.IndexOf(")")
                        End If

                        If nSameStartIndex = 0 And nFromParaIndex = 0 Then
                            nCurParaIndex += 16
                        End If
                    End If

                    If commandPart.m_rev_area = LawRevPartArea.ArticleHead Or commandPart.m_rev_area = LawRevPartArea.ArticleHangHead Then

                        If commandPart.m_revv_law_list.Count > 0 Then
                            ' For head areas the end column is the index symbol's length plus the
                            ' head text's length plus one; with a 1-character symbol and a
                            ' 10-character head it is 12. For the first HA item the parent's
                            ' context length is added.
                            nRevLastIdx = (commandPart.m_revv_law_list(0).m_indx_symb.Length + commandPart.m_revv_law_list(0).m_frhd_data.m_cont_data.Length + 1)

                            If commandPart.m_revv_law_list(0).m_indx_type = LawPartType.HA AndAlso commandPart.m_revv_law_list(0).m_item_mno = 1 Then
                                Dim parantLaw As LawPart = commandPart.m_revv_law_list(0).m_pppp_lawi
                                If Not parantLaw Is Nothing Then
                                    nRevLastIdx = nRevLastIdx + parantLaw.m_ctxt_cont.Length
                                End If
                            End If
                        Else
                            If commandPart.m_curr_law_list.Count > 0 Then
                                nRevLastIdx = (commandPart.m_curr_law_list(0).m_indx_symb.Length + commandPart.m_curr_law_list(0).m_frhd_data.m_cont_data.Length + 1)

                                If commandPart.m_curr_law_list(0).m_indx_type = LawPartType.HA AndAlso commandPart.m_curr_law_list(0).m_item_mno = 1 Then
                                    Dim parantLaw As LawPart = commandPart.m_curr_law_list(0).m_pppp_lawi
                                    If Not parantLaw Is Nothing Then
                                        nRevLastIdx = nRevLastIdx + parantLaw.m_ctxt_cont.Length
                                    End If
                                End If
                            End If

                        End If

                    ElseIf commandPart.m_rev_area = LawRevPartArea.ArticleHangTail Or commandPart.m_rev_area = LawRevPartArea.ArticleTail Or commandPart.m_rev_area = LawRevPartArea.KryParaHangHead Or commandPart.m_rev_area = LawRevPartArea.KryParaHangTail Then
                        ' For tail areas the same sum becomes the start column, so matches inside
                        ' the symbol and head are skipped.
                        If commandPart.m_revv_law_list.Count > 0 Then
                            nCurParaIndex = (commandPart.m_revv_law_list(0).m_indx_symb.Length + commandPart.m_revv_law_list(0).m_frhd_data.m_cont_data.Length + 1)
                        Else
                            If commandPart.m_curr_law_list.Count > 0 Then
                                nCurParaIndex = (commandPart.m_curr_law_list(0).m_indx_symb.Length + commandPart.m_curr_law_list(0).m_frhd_data.m_cont_data.Length + 1)
                            End If

                        End If

                    End If

                    ' When the current words are longer than the revised ones, the end column
                    ' grows by the difference; replacing "abcd" with "ab" adds 2.
                    If curData.Length > revData.Length Then
                        nRevLastIdx += (curData.Length - revData.Length)
                    End If

                    Me.inHwpCtrl.UtilHwp.SetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)

                    ' Each forward search within the current paragraph selects the next occurrence
                    ' of the current words and leaves the caret after it.
                    Do While Me.inHwpCtrl.UtilHwp.findText(curData, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

                        nPrevIndex += 1

                        Me.inHwpCtrl.UtilHwp.GetPos(nLastNParaIndex, nFindParaIndex, nFindPosIndex)

                        ' Branch taken after more than 1000 matches in total, or for a multi
                        ' change whose match lies before the window start, or for a match past the
                        ' window end.
                        If nPrevIndex > 1000 _
                            Or bIsMulti And (nFromParaIndex > nFindParaIndex Or nFromParaIndex = nFindParaIndex And nCurParaIndex + 2 > nFindPosIndex) _
                            Or (nLastIdx < nFindParaIndex Or nLastIdx = nFindParaIndex And nRevLastIdx + 2 < nFindPosIndex) Then

                            ' The out-of-window match is left unchanged, and the loop stops, when
                            ' the start paragraph still contains the words, when the part has no
                            ' children, or when its first child is index text.
                            If lastIndexStr.IndexOf(curData) >= 0 OrElse lawItem.m_child_list.Count <= 0 OrElse lawItem.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                                Exit Do
                            End If

                            ' Otherwise the out-of-window match is replaced, the new words are
                            ' found again from the match position and coloured with cRevColorMod,
                            ' and the loop stops.
                            Me.inHwpCtrl.UtilHwp.InsertText(revData)
                            Me.inHwpCtrl.UtilHwp.SetPos(nLastNParaIndex, nFindParaIndex, nFindPosIndex)

                            If Me.inHwpCtrl.UtilHwp.findText(revData, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then
                                Me.inHwpCtrl.UtilHwp.setFontColor(LawComGlobal.cRevColorMod, "", False)
                            End If

                            Exit Do

                        ElseIf nFindParaIndex = nLastIdx And nFindParaIndex < nFromParaIndex Or nFindParaIndex > nLastIdx Then
                            Exit Do
                        ElseIf nFindParaIndex = nLastIdx And nFindParaIndex > nLastIdx Then
                            Exit Do
                        End If

                        ''다건 수정시 line변경에 의한 첫번째 문장 반복 언급 방지

                        If nFindPosIndex > (curData.Length + 1) Then
                            nFindPosIndex = nFindPosIndex - curData.Length - 1
                        End If

                        ' A match is skipped when a write already happened in the same paragraph
                        ' and the match lies before the end of that write, or past a positive end
                        ' column. This keeps a multi change from rewriting text it has just
                        ' inserted.
                        If Not (bIsWrite And nWriteParaIndex = nFindParaIndex And (nTxtOffset > nFindPosIndex Or nRevLastIdx > 0 And nRevLastIdx < nFindPosIndex)) Then

                            Me.inHwpCtrl.UtilHwp.InsertText(revData)
                            Me.inHwpCtrl.UtilHwp.SetPos(nLastNParaIndex, nFindParaIndex, nFindPosIndex)

                            '수정된 위치 초기화
                            nWriteParaIndex = nFindParaIndex
                            ' nTxtOffset marks the end of the new text, so the caret resumes after
                            ' it and the next search does not find the replacement again.
                            nTxtOffset = nFindPosIndex + revData.Length
                            If Not Me.inHwpCtrl.UtilHwp.findText(revData, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then
                                Exit Do
                            End If

                            Me.inHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                            Me.inHwpCtrl.UtilHwp.setShadeColor(RGB(255, 255, 255), "")

                            bIsWrite = True
                            Me.inHwpCtrl.UtilHwp.setFontColor(LawComGlobal.cRevColorMod, "", False)
                            ' Underline and shading are cleared and the modification colour is
                            ' applied to the found new text; Cancel then drops the selection
                            ' before the caret is moved past the write.
                            Me.inHwpCtrl.UtilHwp.Cancel()
                            Me.inHwpCtrl.UtilHwp.SetPos(nLastNParaIndex, nFindParaIndex, nTxtOffset)

                            If Not bIsMulti Then
                                Exit Do
                            End If

                            ' For a multi change the window start moves to the caret after the
                            ' last write, so the multi test at the top of the loop judges later
                            ' matches from there.
                            Me.inHwpCtrl.UtilHwp.GetPos(nSameStartIndex, nFromParaIndex, nCurParaIndex)
                        End If
                    Loop

                End If

            Next

            Exit Sub

        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each revised part in full. Head and tail areas and appendix titles get the group's
    ''' contents written into the part's paragraph by the TransAllRev helpers; other areas replace
    ''' the indexed part with a rebuilt fragment or, for EtcPart, replace its body text.
    ''' </summary>
    Public Sub allRev(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart)
        Dim bIndIn As Boolean

        Dim repLawPart As LawPart
        Dim paraIndex As Integer
        Dim childPart As LawPart
        Dim posIndex As Integer

        Try

            For revLawIndex As Integer = 0 To commandPart.m_revv_law_list.Count - 1

                childPart = commandPart.m_revv_law_list.Item(revLawIndex)

                repLawPart = Nothing
                '표가 안바뀌는 경우 해당 셀 자체 수정에서는 최상위 셀 항목을 찾아 
                '위치를 찾아야 한다.
                If childPart.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse _
                    childPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    ' A table or cell part is handled through the first child with contents that
                    ' TableCellUtils returns for it, falling back to the part itself when none is
                    ' returned.
                    repLawPart = TableCellUtils.firstChildContentsLaw(childPart, True)
                End If

                If repLawPart Is Nothing Then
                    repLawPart = childPart
                End If

                ' The caret starts at the top of the part's list before the search, so
                ' findIndexPosition looks from the start of that list.
                inHwpCtrl.UtilHwp.SetPos(repLawPart.m_pos_list, 0, 0)
                bIndIn = True
                If HwpPositionController.findIndexPosition(Me.inHwpCtrl, repLawPart, 0, paraIndex, posIndex, 0, True, True) = False Then
                    bIndIn = False
                End If

                If commandPart.m_doc_type = CommandDocumentType.SubsidiaryLaw AndAlso repLawPart.m_pos_para > 0 Then
                    inHwpCtrl.UtilHwp.SetPos(repLawPart.m_pos_list, repLawPart.m_pos_para, 0)
                    inHwpCtrl.UtilHwp.GetPos(0, paraIndex, posIndex)
                End If


                ' The intent label ("  <...전문개정>", "  [...전문개정]" or the EtcPart text) is built
                ' once per part and passed to the helpers.
                Dim allRevCont As String = TransAllRevCont(commandPart, repLawPart)
                Select Case commandPart.m_rev_area

                    Case LawRevPartArea.ArticleHangTail, LawRevPartArea.ArticleTail, LawRevPartArea.KryParaHangHead, LawRevPartArea.KryParaHangTail

                        ' Tail areas search for the connected part's full tail text; head areas
                        ' search for its head text; appendix titles search for its context text.
                        TransAllRevPreAfter(Me.inHwpCtrl, repLawPart.m_conn_lawi.getTailText(LawRevPartArea.All), Me.revGroupItem, allRevCont, commandPart.m_rev_area)

                    Case LawRevPartArea.ArticleHead, LawRevPartArea.ArticleHangHead

                        TransAllRevPreAfter(Me.inHwpCtrl, repLawPart.m_conn_lawi.m_frhd_data.m_cont_data, Me.revGroupItem, allRevCont, commandPart.m_rev_area)

                    Case LawRevPartArea.AppendixTitle

                        TransAllRevIndexNoAndTitle(Me.inHwpCtrl, repLawPart.m_conn_lawi.m_ctxt_cont, Me.revGroupItem, allRevCont, commandPart.m_rev_area)

                    Case Else

                        '썸데이터에 PP가 들어가서 수정된 상태 
                        '이 상태에서 CC모드로 한번더 들어가서 수정하게 되면 소단위가 반복해서 들어가는 오류가 생김 
                        '그래서 필터링 추가 

                        If repLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                            AndAlso Not repLawPart.m_pppp_lawi Is Nothing _
                            AndAlso Not repLawPart.m_pppp_lawi.m_conn_lawi Is Nothing _
                            AndAlso commandPart.m_rev_indi.IndexOf("각 " & IndexParser.ITEM_TYPE_ABBR_DESC(childPart) & "를 다음과 같이") > 0 Then
                            '조항개정 항목 개정 

                            If revLawIndex = 0 Then

                                ' When the indication names each sub-item to be rewritten, the
                                ' first part clears every child of the parent's connected part,
                                ' from last to first, and every part then inserts its rebuilt
                                ' fragment.
                                For contindx As Integer = repLawPart.m_pppp_lawi.m_conn_lawi.m_child_list.Count - 1 To 0 Step -1

                                    HwpPositionController.deleteIndexPart(inHwpCtrl, repLawPart.m_pppp_lawi.m_conn_lawi.m_child_list.Item(contindx), False, False)

                                Next

                            End If

                            HwpPositionController.insertIndexPart(revGroup, commandPart, inHwpCtrl, repLawPart, makesModifiedHwpData(repLawPart, commandPart.m_rev_area))
                        Else

                            ' EtcPart replaces only the body text after the index symbol through
                            ' TransAllRevEtcIndex; any other area deletes the part and inserts a
                            ' rebuilt fragment.
                            If commandPart.m_rev_area = LawRevPartArea.EtcPart Then
                                TransAllRevEtcIndex(Me.inHwpCtrl, repLawPart, Me.revGroupItem, allRevCont)

                            Else
                                HwpPositionController.deleteIndexPart(inHwpCtrl, repLawPart, False, True)
                                HwpPositionController.insertIndexPart(revGroup, commandPart, inHwpCtrl, repLawPart, makesModifiedHwpData(repLawPart, commandPart.m_rev_area))
                            End If

                        End If

                End Select

                ' Colours are re-applied over the whole document after each part.
                UserIntentController.ContentColorStyle(Me.inHwpCtrl, LawWorkDetType.All)

            Next

        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns editor data for the revised part, cut from the command group's contents data. Head,
    ''' tail and EtcPart areas return the contents unchanged. ArticleParagraph concatenates each
    ''' child's piece. Indexed parts get the paragraph run from their own index line up to the next
    ''' index of the same or a higher level, restyled and coloured blue.
    ''' </summary>
    Function getHwpPartData(contentsHwpData As String, ByVal pLawPart As LawPart, ByVal revArea As LawRevPartArea) As String
        Dim HBody As New LEHwpEdit(), revHwp As New LEHwpEdit()

        Dim revStart, revLast, nStartPara As Integer
        Dim repeatCnt As Integer = 0

        Dim rtRevHwpData As String

        Try
            ' The output editor starts from the shared template file in the document folder, so
            ' inserted pieces take its page setup.
            revHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)

            HBody.UtilHwp.SetData(contentsHwpData, False)

            ' Contents with no text and no object are treated as empty, and the fragment is
            ' rebuilt from the part's text instead.
            If HBody.UtilHwp.GetText(False).Trim.Length = 0 And HBody.UtilHwp.hasObject() = False Then
                rtRevHwpData = makesModifiedHwpData(pLawPart, revArea)
                GoTo PASS_RTRNDATA
            End If

            Select Case revArea

                Case LawEditor.FrameWork.Com.LawRevPartArea.ArticleHead, LawEditor.FrameWork.Com.LawRevPartArea.ArticleHangHead
                    rtRevHwpData = contentsHwpData
                    GoTo PASS_RTRNDATA

                Case LawEditor.FrameWork.Com.LawRevPartArea.ArticleHangTail, LawEditor.FrameWork.Com.LawRevPartArea.ArticleTail
                    rtRevHwpData = contentsHwpData
                    GoTo PASS_RTRNDATA

                Case LawEditor.FrameWork.Com.LawRevPartArea.EtcPart
                    rtRevHwpData = contentsHwpData
                    GoTo PASS_RTRNDATA

                Case LawEditor.FrameWork.Com.LawRevPartArea.ArticleParagraph
                    ' Each child is cut by a recursive call with the All area, which opens and
                    ' disposes its own pair of editors; the pieces are inserted one after another.
                    If Not pLawPart.m_child_list Is Nothing AndAlso pLawPart.m_child_list.Count > 0 Then
                        For Each item As LawPart In pLawPart.m_child_list
                            revHwp.UtilHwp.InsertData(getHwpPartData(contentsHwpData, item, LawRevPartArea.All))
                        Next
                    End If

                Case Else

                    nStartPara = -1
                    revLast = HBody.UtilHwp.getLastPara()
                    Dim partType As LawPartType, nItemNo As Integer, nSubItemNo As Integer

                    ' Paragraphs are scanned from the caret. The one whose type, main number and
                    ' sub-number equal the part's starts the block; a later one with a non-NULL
                    ' type at the same or a higher level (a type value not above the part's) ends
                    ' it, and that range is copied.
                    If pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        Do
                            revStart = HBody.UtilHwp.GetPara()
                            IndexParser.getIndexInfo(HBody.UtilHwp.GetParaText(-1), partType, nItemNo, nSubItemNo)

                            If partType = pLawPart.m_indx_type And nItemNo = pLawPart.m_item_mno And nSubItemNo = pLawPart.m_item_sno Then
                                nStartPara = revStart
                            ElseIf nStartPara >= 0 And partType <= pLawPart.m_indx_type And partType <> LawPartType.NULL Then

                                HBody.UtilHwp.SelectBlock(nStartPara, revStart)

                                revHwp.UtilHwp.InsertData(HBody.UtilHwp.GetData(True))
                                Exit Do
                            End If

                            ' When no end index appears within 1000 paragraphs or by the last
                            ' paragraph, the block runs to the current paragraph, starting from
                            ' paragraph 0 if the part's own index line was never seen.
                            If repeatCnt > 1000 Or revStart >= revLast Then
                                If nStartPara < 0 Then
                                    nStartPara = 0
                                End If

                                HBody.UtilHwp.SelectBlock(nStartPara, revStart)

                                revHwp.UtilHwp.InsertData(HBody.UtilHwp.GetData(True))
                                Exit Do
                            End If

                            repeatCnt = repeatCnt + 1
                            HBody.UtilHwp.MoveNextPara()
                        Loop
                    Else
                        ' Parts that are not index text return the contents unchanged.
                        rtRevHwpData = contentsHwpData
                        GoTo PASS_RTRNDATA
                    End If

            End Select

            Dim styleMng As StyleFactory = Nothing
            Dim workspaceList As LawViewMainList = Nothing

            If Not Me.revCoreData Is Nothing Then
                workspaceList = Me.revCoreData.workspaceDataList
            End If

            ' Each paragraph of the output is styled by the item type parsed from its text, capped
            ' at about 1000 paragraphs, and the whole text is then coloured blue.
            styleMng = New StyleFactory(LawViewType.LawEdit, LawWorkDetType.All, workspaceList, OutDocumentType.ISO32, False)

            revLast = revHwp.UtilHwp.getLastPara()

            revHwp.UtilHwp.MoveFileTop()

            repeatCnt = 0

            Do

                styleMng.setStyle(revHwp, IndexParser.ITEM_LIST_TYPE(revHwp.UtilHwp.GetParaText(-1)), ContextStyleType.ANY)

                revStart = revHwp.UtilHwp.GetPara()

                If repeatCnt > 1000 Then
                    Exit Do
                ElseIf revStart < revLast Then
                    repeatCnt = repeatCnt + 1
                    revHwp.UtilHwp.MoveNextPara()
                Else
                    Exit Do
                End If
            Loop

            revHwp.UtilHwp.SelectAll()
            revHwp.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
            rtRevHwpData = revHwp.UtilHwp.GetData(False)
            GoTo PASS_RTRNDATA


        Catch ex0 As ThreadInterruptedException

        Catch ex1 As ThreadAbortException

        Catch ex As Exception

            Throw ex

        Finally

            ' Both editors are disposed on every exit, including the GoTo jumps to PASS_RTRNDATA,
            ' because leaving the Try block runs Finally first.
            HBody.Dispose()

            revHwp.Dispose()

        End Try

        ' Reached only when a thread-interrupt or thread-abort exception was caught, in which case
        ' the fragment is rebuilt from text.
        Return makesModifiedHwpData(pLawPart, revArea)

PASS_RTRNDATA:

        Return rtRevHwpData
    End Function

    ''' <summary>
    ''' Builds editor data from the part's own text for the given area, styles it for whole parts
    ''' and paragraph lists, colours it blue, and appends a red whole-revision label when the part
    ''' carries an AllRev diff. Returns "" when anything throws, after logging.
    ''' </summary>
    Function makesModifiedHwpData(ByVal pLawPart As LawPart, ByVal revArea As LawRevPartArea) As String
        Dim revHang As String = ""

        Dim revHwp As New LEHwpEdit()

        Try
            ' The editor is first opened empty, then the shared template file is opened in edit
            ' mode, so the text goes into the template's document.
            revHwp.UtilHwp.Open("", UtilHwpCtrl.OpenModeType.modeEditMode, False)
            revHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)

            revHang = ""
            Dim tempData As String

            Select Case revArea

                Case LawRevPartArea.ArticleHead, LawRevPartArea.ArticleHangHead

                    revHang = pLawPart.m_frhd_data.m_cont_data

                Case LawRevPartArea.ArticleHangTail, LawRevPartArea.ArticleTail,
                    LawRevPartArea.KryParaHangHead, LawRevPartArea.KryParaHangTail

                    ' Tail areas use the tail text with all blanks trimmed, falling back to the
                    ' trimmed head text when the tail is blank.
                    tempData = pLawPart.getTailText(revArea)
                    revHang = UtilString.TrimAll(tempData)

                    If revHang.Trim.Length = 0 Then
                        revHang = UtilString.TrimAll(pLawPart.m_frhd_data.m_cont_data)
                    End If

                Case LawRevPartArea.EtcPart

                    revHang = pLawPart.m_ctxt_cont

                Case LawRevPartArea.ArticleParagraph
                    If Not pLawPart.m_child_list Is Nothing Then
                        For Each pl As LawPart In pLawPart.m_child_list
                            ' Children are joined by CRLF, with no leading or trailing break (an index child's text ends with its own).
                            If revHang.Length > 0 Then
                                revHang = revHang & vbCrLf
                            End If
                            revHang = revHang & IndexParser.LAW_CONT_DESC(pl, True, LawRevPartArea.All).TrimEnd(ControlChars.Cr, ControlChars.Lf)
                        Next
                    End If

                Case Else

                    revHang = IndexParser.LAW_CONT_DESC(pLawPart, True, LawRevPartArea.All)


            End Select

            ' The text is NTrim-ed before insertion, and the paragraph scan below styles each
            ' resulting line as one paragraph.
            revHang = UtilString.NTrim(revHang, False)

            revHwp.UtilHwp.InsertText(revHang)

            ' Only whole parts and paragraph lists are styled per paragraph; head, tail and
            ' EtcPart text keeps the template's default style.
            If revArea = LawRevPartArea.ArticleParagraph Or revArea = LawRevPartArea.All Then
                Dim styleMng As StyleFactory = Nothing
                Dim workspaceList As LawViewMainList = Nothing

                If Not Me.revCoreData Is Nothing Then
                    workspaceList = Me.revCoreData.workspaceDataList
                End If

                styleMng = New StyleFactory(LawViewType.LawEdit, LawWorkDetType.All, workspaceList, OutDocumentType.ISO32, False)

                revHwp.UtilHwp.MoveFileTop()

                Dim lastPara As Integer = revHwp.UtilHwp.getLastPara()

                Do

                    styleMng.setStyle(revHwp, IndexParser.ITEM_LIST_TYPE(revHwp.UtilHwp.GetParaText(-1)), ContextStyleType.ANY)
                    If revHwp.UtilHwp.GetPara() >= lastPara Then
                        Exit Do
                    Else
                        revHwp.UtilHwp.MoveNextPara()
                    End If

                Loop
            End If


            ' MoveContentEnd leaves the caret after the text, where the attach-statement label is
            ' appended.
            revHwp.UtilHwp.SelectAll()
            revHwp.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
            revHwp.UtilHwp.MoveContentEnd(False)

            ' A part written anew carries the kind of its command (renewRevPart, setAllRevision), AllRev.
            If DiffUtils.hasDiffType(pLawPart, LawRevPartType.AllRev, revArea, Nothing) Then

                ' An attach statement gets "[전문개정]" on a new line after its last paragraph, found
                ' again and coloured red.
                If pLawPart.m_indx_type = LawPartType.AttachStatement Then
                    Dim insertText As String = vbCrLf & "  [전문개정]"
                    revHwp.UtilHwp.MoveParaEnd()
                    revHwp.UtilHwp.InsertText(insertText)
                    revHwp.UtilHwp.MoveParaBegin()
                    revHwp.UtilHwp.findText(insertText, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")
                    revHwp.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                Else

                    Dim strTypo As String = ""
                    Dim strItem As String = ""

                    ' For EtcPart and ArticleParagraph the label names the first child's
                    ' abbreviated index type, as in "각 <type> 외 " or "각 <type> ".
                    If (revArea = LawRevPartArea.EtcPart Or revArea = LawRevPartArea.ArticleParagraph) AndAlso pLawPart.m_child_list.Count > 0 Then
                        Dim childLawPart As LawPart = pLawPart.m_child_list(0)
                        Dim bIsPrint As Boolean = False

                        strItem = IndexParser.getAbbrIndexTypeDesc(childLawPart, bIsPrint)

                    End If


                    If revArea = LawRevPartArea.ArticleHead Then
                        strTypo = "본문 "
                    ElseIf revArea = LawRevPartArea.ArticleHangHead Then
                        strTypo = "전단 "
                    ElseIf revArea = LawRevPartArea.ArticleHangTail Then
                        strTypo = "단서 "
                    ElseIf revArea = LawRevPartArea.ArticleTail Then
                        strTypo = "후단 "
                    ElseIf revArea = LawRevPartArea.EtcPart Then
                        strTypo = "각 " & strItem & " 외 "

                    ElseIf revArea = LawRevPartArea.ArticleParagraph Then
                        strTypo = "각 " & strItem & " "
                    End If

                    ' Example: an ArticleTail revision yields "  <후단 전문개정>"; areas not listed give
                    ' "  <전문개정>".
                    Dim insertText As String = "  <" & strTypo & "전문개정>"
                    revHwp.UtilHwp.MoveFileTop()

                    Dim bcnt As String = 0
                    ' The label goes on the first non-blank paragraph; at most four blank
                    ' paragraphs are skipped, and the scan also stops at the last paragraph.
                    While (revHwp.UtilHwp.GetParaText(-1).Trim.Length = 0)
                        If bcnt > 3 Or revHwp.UtilHwp.GetPara() = revHwp.UtilHwp.getLastPara() Then
                            Exit While
                        End If

                        bcnt += 1
                        revHwp.UtilHwp.MoveNextPara()
                    End While

                    revHwp.UtilHwp.MoveParaEnd()
                    revHwp.UtilHwp.InsertText(insertText)
                    revHwp.UtilHwp.MoveParaBegin()
                    revHwp.UtilHwp.findText(insertText, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")
                    revHwp.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)

                End If
            End If

            ' GetData runs before Finally disposes the editor, so the returned data is taken while
            ' the editor is still open.
            Return revHwp.UtilHwp.GetData(False)

        Catch ex As Exception

            UtilLog.DateLog(ex)

        Finally

            revHwp.Dispose()

        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Builds the intent label for a whole-part rewrite. EtcPart returns LawUtil.getEtcAllRev's
    ''' text unchanged; other areas wrap the area word in "  [...전문개정]" for attach statements or "
    ''' &lt;...전문개정&gt;" otherwise. An area without a word gives "  &lt;전문개정&gt;".
    ''' </summary>
    Protected Function TransAllRevCont(ByVal RevCommandPart As RevCommandPart, ByVal LawPart As LawPart) As String
        Dim rtstring As String = ""
        Dim reqstring As String = ""

        Select Case RevCommandPart.m_rev_area

            Case LawRevPartArea.EtcPart

                reqstring = LawUtil.getEtcAllRev(LawPart.m_indx_type, True)

            Case LawRevPartArea.ArticleHead
                reqstring = "본문 "
            Case LawRevPartArea.ArticleTail
                reqstring = "후단 "
            Case LawRevPartArea.ArticleHangHead
                reqstring = "전단 "
            Case LawRevPartArea.ArticleHangTail
                reqstring = "단서 "

        End Select

        If RevCommandPart.m_rev_area = LawRevPartArea.EtcPart Then
            rtstring = reqstring
        Else

            If LawPart.m_indx_type = LawPartType.AttachStatement Then
                rtstring = String.Format("  [{0}전문개정]", reqstring)
            Else
                rtstring = String.Format("  <{0}전문개정>", reqstring)
            End If
        End If

        Return rtstring
    End Function

    ''' <summary>
    ''' Replaces the found text in the current paragraph with the group's trimmed contents and sets
    ''' the paragraph from column 0 to the end of the inserted text in blue, size 14, HY gothic
    ''' font.
    ''' </summary>
    Protected Sub TransAllRevIndexNoAndTitle(ByVal reqHwpCtrl As LEHwpEdit, ByVal findText As String, ByVal revGroupItem As RevCommandGroup, ByVal AllRevCont As String, ByVal RevPartArea As LawRevPartArea)
        reqHwpCtrl.UtilHwp.MoveParaBegin()

        Dim bFind As Boolean


        Dim ahead, apos, aposition As Integer

        reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

        ' The search selects the found text, so the InsertText below replaces it.
        bFind = reqHwpCtrl.UtilHwp.findText(findText, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")


        '신구개정 비교표에서 호번호 개정  (호번호) (소제목) 한경우에 대한 처리 
        If Not bFind Then
            ' Fallback for head and tail areas: search for the head or tail piece that
            ' splitForeTailText takes from the paragraph. Other areas, AppendixTitle included, get
            ' no second search and change nothing when the first search fails.
            reqHwpCtrl.UtilHwp.SetPos(ahead, apos, aposition)
            Dim cont_text As String = reqHwpCtrl.UtilHwp.GetParaText(-1)

            If RevPartArea = LawRevPartArea.ArticleHead OrElse RevPartArea = LawRevPartArea.ArticleHangHead Then
                Dim headString As String = UtilString.splitForeTailText(cont_text, True)

                bFind = reqHwpCtrl.UtilHwp.findText(headString, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

            ElseIf RevPartArea = LawRevPartArea.ArticleHangTail OrElse RevPartArea = LawRevPartArea.ArticleTail Or RevPartArea = LawRevPartArea.KryParaHangHead Or RevPartArea = LawRevPartArea.KryParaHangTail Then

                Dim tailString As String = UtilString.splitForeTailText(cont_text, False)

                bFind = reqHwpCtrl.UtilHwp.findText(tailString, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

            End If

        End If

        If bFind = True Then
            reqHwpCtrl.UtilHwp.InsertText(revGroupItem.Contents.ToString.Trim)

            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

            Dim fc As Integer = aposition

            ' The font call is made twice, the second time with the contents text as its last
            ' argument.
            reqHwpCtrl.UtilHwp.SelectBlock(apos, 0, apos, fc)
            '타자스타일만 지정
            reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")

            '기존형식때문에 다시 추가
            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, revGroupItem.Contents.ToString.Trim)

        End If

    End Sub

    ''' <summary>
    ''' Replaces the found head or tail text with the group's contents, colours the new text blue,
    ''' and appends the intent label plus, outside the KryPara areas, a red "&lt;...전문개정&gt;" label
    ''' when that label is not already in the paragraph.
    ''' </summary>
    Protected Sub TransAllRevPreAfter(ByVal reqHwpCtrl As LEHwpEdit, ByVal findText As String, ByVal revGroupItem As RevCommandGroup, ByVal AllRevCont As String, ByVal RevPartArea As LawRevPartArea)

        reqHwpCtrl.UtilHwp.MoveParaBegin()

        Dim ahead, apos, aposition As Integer
        Dim bFind As Boolean

        reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

        ' The search starts at the paragraph start and stays within the paragraph; a failure falls
        ' back to the head or tail piece splitForeTailText returns for head and tail areas.
        bFind = reqHwpCtrl.UtilHwp.findText(findText, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

        If Not bFind Then

            reqHwpCtrl.UtilHwp.SetPos(ahead, apos, aposition)
            Dim cont_text As String = reqHwpCtrl.UtilHwp.GetParaText(-1)

            If RevPartArea = LawRevPartArea.ArticleHead OrElse RevPartArea = LawRevPartArea.ArticleHangHead Then
                Dim headString As String = UtilString.splitForeTailText(cont_text, True)

                bFind = reqHwpCtrl.UtilHwp.findText(headString, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

            ElseIf RevPartArea = LawRevPartArea.ArticleHangTail OrElse RevPartArea = LawRevPartArea.ArticleTail Or RevPartArea = LawRevPartArea.KryParaHangHead Or RevPartArea = LawRevPartArea.KryParaHangTail Then

                Dim tailString As String = UtilString.splitForeTailText(cont_text, False)

                bFind = reqHwpCtrl.UtilHwp.findText(tailString, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")

            End If

        End If

        If bFind = True Then

            Dim strContName As String = revGroupItem.Contents.ToString.Trim

            ' For multi-line contents the first line with no index symbol (parsed type NULL) is
            ' used for head and tail areas; when every line is indexed, the full trimmed contents
            ' are inserted.
            If strContName.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries).Length > 0 Then

                Dim idxType As LawPartType
                Dim nItemNo As Integer
                Dim nSubItemNo As Integer

                bFind = False
                For Each tmpItem As String In strContName.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    idxType = LawPartType.NULL


                    IndexParser.getIndexInfo(tmpItem, idxType, nItemNo, nSubItemNo)

                    If idxType = LawPartType.NULL Then

                        If RevPartArea = LawRevPartArea.ArticleHead OrElse RevPartArea = LawRevPartArea.ArticleHangHead Then
                            strContName = tmpItem.Trim
                            Exit For
                        ElseIf RevPartArea = LawRevPartArea.ArticleHangTail OrElse RevPartArea = LawRevPartArea.ArticleTail Or RevPartArea = LawRevPartArea.KryParaHangHead Or RevPartArea = LawRevPartArea.KryParaHangTail Then
                            strContName = tmpItem.Trim
                            Exit For
                        End If

                    End If

                Next

            End If

            ' The new text goes in after one space; the selection then runs from the caret column
            ' minus the text's length up to the caret, so the added space stays uncoloured.
            reqHwpCtrl.UtilHwp.InsertText(" " & strContName)


            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

            Dim fc As Integer = aposition
            aposition -= strContName.Length
            reqHwpCtrl.UtilHwp.MoveParaBegin()

            reqHwpCtrl.UtilHwp.SelectBlock(apos, aposition, apos, fc)

            reqHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)

            ' The intent label is appended at the paragraph end only when the paragraph does not
            ' already contain it.
            reqHwpCtrl.UtilHwp.MoveParaEnd()

            '중복체크
            If reqHwpCtrl.UtilHwp.GetParaText(-1).IndexOf(AllRevCont) < 0 Then

                reqHwpCtrl.UtilHwp.InsertColorText(AllRevCont, LawComGlobal.cRevColorUserIntent)
            End If


            Dim revString As String = ""

            ' The red label is not added for KryPara areas. For head and tail areas of non-attach
            ' parts, the label TransAllRevCont built has the same "<...전문개정>" text, so once it has
            ' been appended this check finds it and nothing more is added.
            If RevPartArea <> LawRevPartArea.KryParaHangHead And RevPartArea <> LawRevPartArea.KryParaHangTail Then

                If RevPartArea = LawRevPartArea.ArticleHead Then
                    revString = "본문 "
                ElseIf RevPartArea = LawRevPartArea.ArticleHangHead Then
                    revString = "전단 "
                ElseIf RevPartArea = LawRevPartArea.ArticleHangTail Then
                    revString = "단서 "
                ElseIf RevPartArea = LawRevPartArea.ArticleTail Then
                    revString = "후단 "
                End If

                Dim insertText As String = "<" & revString & "전문개정>"

                ' After the red label is coloured, the selection returns to the inserted contents.
                If reqHwpCtrl.UtilHwp.GetParaText(-1).IndexOf(insertText) < 0 Then
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                    reqHwpCtrl.UtilHwp.InsertText(insertText)
                    reqHwpCtrl.UtilHwp.MoveParaBegin()
                    reqHwpCtrl.UtilHwp.findText(insertText, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "")
                    reqHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                    reqHwpCtrl.UtilHwp.SelectText(apos, aposition, apos, fc)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Replaces the body text of an indexed part with the first non-blank line of the group's
    ''' contents. The start column comes from the part's printed index symbol, the connected part's
    ''' text, the part's own text, or, for an unnumbered first HA item, the first "]", ")" or blank.
    ''' The new text is coloured, and the intent label is appended when missing.
    ''' </summary>
    Protected Sub TransAllRevEtcIndex(ByVal reqHwpCtrl As LEHwpEdit, ByVal revPart As LawPart, ByVal revGroupItem As RevCommandGroup, ByVal AllRevCont As String)
        Dim ahead, apos, aposition As Integer
        Dim leng As Integer
        reqHwpCtrl.UtilHwp.MoveParaBegin()

        ' leng holds the paragraph at the start, so a symbol found in another paragraph can be
        ' told apart below.
        reqHwpCtrl.UtilHwp.GetPos(ahead, leng, aposition)
        apos = leng

        Dim revContent As String = revGroupItem.Contents.ToString.Trim

        Dim constList As List(Of String)

        ' Only the first line of multi-line contents is written; blank or missing lines leave the
        ' whole trimmed contents.
        constList = UtilString.split(revContent, vbCrLf, True)

        If Not constList Is Nothing AndAlso constList.Count > 0 Then
            If constList(0).Trim.Length > 0 Then
                revContent = constList(0)
            End If
        End If

        If Not revPart.m_indx_symb Is Nothing AndAlso revPart.m_indx_symb.Length > 0 AndAlso revPart.m_is_indx_symb_prn = True _
            AndAlso reqHwpCtrl.UtilHwp.findText(revPart.m_indx_symb, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

            ' When the symbol match is not in the start paragraph, the caret goes to the part's
            ' stored position, the part is relocated if that paragraph lacks the symbol, and the
            ' symbol is searched again.
            If apos <> leng Then

                reqHwpCtrl.UtilHwp.SetPos(revPart.m_pos_list, revPart.m_pos_para, 0)

                If revPart.m_is_indx_symb_prn = True Then


                    Dim contents As String = reqHwpCtrl.UtilHwp.GetParaText(-1)
                    If contents.IndexOf(revPart.m_indx_symb) < 0 Then

                        If HwpPositionController.findIndexPosition(reqHwpCtrl, revPart, ahead, apos, 0, 0, True, True) Then
                            reqHwpCtrl.UtilHwp.SetPos(ahead, apos, 0)
                        End If

                        If revGroupItem.DocumentType = CommandDocumentType.SubsidiaryLaw AndAlso revPart.m_pos_para > 0 Then
                            inHwpCtrl.UtilHwp.SetPos(revPart.m_pos_list, revPart.m_pos_para, 0)
                            inHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

                        End If

                    End If
                    If reqHwpCtrl.UtilHwp.findText(revPart.m_indx_symb, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") = True Then
                        reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

                        reqHwpCtrl.UtilHwp.Cancel()

                        ' When the paragraph does not start with the symbol and the text from the
                        ' found column starts with it, the caret is moved right by the symbol's
                        ' length to land after it.
                        If contents.IndexOf(revPart.m_indx_symb) > 0 AndAlso contents.Length > aposition AndAlso contents.Substring(aposition).Trim.IndexOf(revPart.m_indx_symb) = 0 Then
                            For prev As Integer = 0 To revPart.m_indx_symb.Length - 1
                                reqHwpCtrl.UtilHwp.MoveRight()
                            Next
                        End If

                    End If

                End If

            End If

            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)
            ' The symbol kept before the caret is not written again from the command's line ("② …").
            If Microsoft.VisualBasic.Left(reqHwpCtrl.UtilHwp.GetParaText(-1), aposition).TrimEnd().EndsWith(revPart.m_indx_symb) AndAlso revContent.StartsWith(revPart.m_indx_symb) Then revContent = revContent.Substring(revPart.m_indx_symb.Length)
            ' Column -1 selects to the paragraph end, so everything after the caret is replaced by
            ' the new text.
            reqHwpCtrl.UtilHwp.SelectBlock(apos, aposition, apos, -1)
            reqHwpCtrl.UtilHwp.InsertText(revContent)

        ElseIf Not revPart.m_conn_lawi Is Nothing AndAlso Not revPart.m_conn_lawi.m_ctxt_cont Is Nothing AndAlso revPart.m_conn_lawi.m_ctxt_cont.Trim.Length > 0 _
            AndAlso reqHwpCtrl.UtilHwp.findText(revPart.m_conn_lawi.m_ctxt_cont.Trim, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

            ' The found connected text is deleted, and the new text goes in at the same column.
            reqHwpCtrl.UtilHwp.Delete()
            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)
            reqHwpCtrl.UtilHwp.InsertText(revContent)

        ElseIf Not revPart.m_ctxt_cont Is Nothing AndAlso revPart.m_ctxt_cont.Trim.Length > 0 _
            AndAlso reqHwpCtrl.UtilHwp.findText(revPart.m_ctxt_cont.Trim, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

            reqHwpCtrl.UtilHwp.Delete()
            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)
            reqHwpCtrl.UtilHwp.InsertText(revContent)

        ElseIf revPart.m_is_indx_symb_prn = False AndAlso revPart.m_indx_type = LawPartType.HA AndAlso revPart.m_item_mno = 1 Then
            ' For an unnumbered first HA item without a found m_indx_else, the text after the
            ' first "]", else ")", else blank is selected; for "X] old" the selection starts at
            ' column 2. Otherwise the caret goes to the paragraph end.
            Dim tailText As String = reqHwpCtrl.UtilHwp.GetParaText(-1)

            If Not revPart.m_conn_lawi Is Nothing AndAlso Not revPart.m_indx_else Is Nothing AndAlso reqHwpCtrl.UtilHwp.findText(revPart.m_conn_lawi.m_indx_else, UtilHwpCtrl.SEARCH_DIRECTION.FORWARD, UtilHwpCtrl.SEARCH_SCOPE.CUR_PARA_ONLY, "") Then

            Else
                If tailText.IndexOf("]") > 0 Then
                    reqHwpCtrl.UtilHwp.SelectBlock(apos, tailText.IndexOf("]") + 1, apos, -1)
                ElseIf tailText.IndexOf(")") > 0 Then
                    reqHwpCtrl.UtilHwp.SelectBlock(apos, tailText.IndexOf(")") + 1, apos, -1)
                ElseIf tailText.IndexOf(" ") > 0 Then
                    reqHwpCtrl.UtilHwp.SelectBlock(apos, tailText.IndexOf(" ") + 1, apos, -1)
                Else
                    reqHwpCtrl.UtilHwp.MoveParaEnd()
                End If
            End If


            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

            reqHwpCtrl.UtilHwp.InsertText(revContent)

        End If

        ' The text from the start column to the paragraph end is selected and coloured with the
        ' modification colour, whichever branch wrote it.
        reqHwpCtrl.UtilHwp.SelectBlock(apos, aposition, apos, -1)
        reqHwpCtrl.UtilHwp.setFontColor(LawComGlobal.cRevColorMod, "", False)
        reqHwpCtrl.UtilHwp.MoveParaEnd()

        ' No branch matched: revContent is not written, but the colour and label steps still run
        ' at the last positions read.
        If reqHwpCtrl.UtilHwp.GetParaText(-1).IndexOf(AllRevCont) < 0 Then
            reqHwpCtrl.UtilHwp.InsertColorText(AllRevCont, LawComGlobal.cRevColorUserIntent)
        End If

        reqHwpCtrl.UtilHwp.SelectText(apos, aposition, apos, -1)

    End Sub

    ''' <summary>
    ''' Writes a part afresh over its existing index block: selects and deletes the block, writes
    ''' the symbol with its else-text (or the full text when moved), appends every child
    ''' recursively, adds the intent label, and selects the written range.
    ''' </summary>
    Protected Sub TransAllRev(ByVal reqHwpCtrl As LEHwpEdit, ByVal revPart As LawPart, ByVal bMove As Boolean, ByVal AllRevCont As String, ByVal RevPartArea As LawRevPartArea)
        Dim tHead As String = ""

        Dim ahead, apos, aposition As Integer
        Dim nahead, napos, naposition As Integer

        ' For the first HA item an unprinted symbol is replaced by the parent's context text and a
        ' space, written in front of the new text.
        If revPart.m_indx_type = LawPartType.HA And revPart.m_item_mno = 1 Then

            LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, True, False)

            If revPart.m_is_indx_symb_prn = False Then
                tHead = revPart.m_pppp_lawi.m_ctxt_cont & " "
            End If

        Else
            LawUtil.SelectBlockIdxCont(reqHwpCtrl, False, False, False)
        End If

        Dim revCont As String = "" ' 이전 반복전 수정된 내용
        ' A "<종전의" note after the start of the old text is kept, with a leading space, and written
        ' again in front of the new label.
        revCont = reqHwpCtrl.UtilHwp.GetText(True)
        If Not revCont Is Nothing AndAlso revCont.IndexOf("<종전의") > 0 Then
            revCont = " " & revCont.Substring(revCont.IndexOf("<종전의"), revCont.Length - revCont.IndexOf("<종전의"))
        Else
            revCont = ""
        End If


        reqHwpCtrl.UtilHwp.Delete()

        If Not tHead.Trim = "" Then
            reqHwpCtrl.UtilHwp.InsertText(tHead)
        End If

        reqHwpCtrl.UtilHwp.GetPos(nahead, napos, naposition)

        ' Without a move the connected part's symbol and the part's m_indx_else are written; with
        ' a move the part's own trimmed context is written.
        If bMove = False Then

            reqHwpCtrl.UtilHwp.InsertText(revPart.m_conn_lawi.m_indx_symb & revPart.m_indx_else.TrimEnd())

        Else

            reqHwpCtrl.UtilHwp.InsertText(revPart.m_ctxt_cont.Trim)

        End If

        ' The end position is read after the part's own text; for areas other than EtcPart it is
        ' read again after the children, so EtcPart's final selection leaves the children out.
        reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)

        For Each lawi As LawPart In revPart.m_child_list
            TransNewChild(reqHwpCtrl, lawi)
        Next

        If RevPartArea <> LawRevPartArea.EtcPart Then
            reqHwpCtrl.UtilHwp.GetPos(ahead, apos, aposition)
        End If


        ' The label is written only in the LawEdit view and not for appendix-name heads. Attach
        ' statements get it on a new paragraph; other parts get it at the end of the first written
        ' paragraph.
        If Me.LawViewTypeWork = LawViewType.LawEdit And Not revPart.m_frhd_data.m_hdtl_type = LawRevPartArea.AppendixName Then

            If revPart.m_indx_type = LawPartType.AttachStatement Then
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                If LawViewTypeWork = LawViewType.LawEdit Then
                    reqHwpCtrl.UtilHwp.InsertEnter(True)
                Else
                    reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
                End If

                If reqHwpCtrl.UtilHwp.GetParaText(-1).IndexOf(AllRevCont) < 0 Then
                    reqHwpCtrl.UtilHwp.InsertColorText(revCont & AllRevCont, LawComGlobal.cRevColorUserIntent)
                End If
            Else

                reqHwpCtrl.UtilHwp.SetPos(nahead, napos, naposition)
                reqHwpCtrl.UtilHwp.MoveParaEnd()
                If reqHwpCtrl.UtilHwp.GetParaText(-1).IndexOf(AllRevCont) < 0 Then
                    reqHwpCtrl.UtilHwp.InsertColorText(revCont & AllRevCont, LawComGlobal.cRevColorUserIntent)
                End If
            End If

        End If

        ' An attach statement's context text gets the size-14 HY gothic font.
        If revPart.m_indx_type = LawPartType.AttachStatement Then
            reqHwpCtrl.UtilHwp.SetPos(nahead, napos, naposition)
            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, revPart.m_ctxt_cont)
        End If

        ' Replaced heads get the parent's paragraph style in the LawEdit view and the same font as
        ' attach statements.
        If tHead.Trim <> "" Then

            reqHwpCtrl.UtilHwp.MoveParaBegin()

            If LawViewTypeWork = LawViewType.LawEdit Then
                reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(revPart.m_pppp_lawi), False)
            End If

            '시행령 별지서식  
            reqHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, tHead)
        End If

        ' The final selection spans from the first written character to the recorded end.
        reqHwpCtrl.UtilHwp.SelectText(napos, naposition, apos, aposition)


    End Sub

    ''' <summary>
    ''' Appends a child part and, depth first, all of its descendants, so they come out in tree
    ''' order.
    ''' </summary>
    Private Sub TransNewChild(ByVal reqHwpCtrl As LEHwpEdit, ByVal LawPart As LawPart)

        Dim tHead As String = ""

        ' The first HA item continues the current paragraph after a space; other parts start a new
        ' paragraph with their type's indent text in the LawEdit view, or a plain CRLF in other
        ' views.
        If LawPart.m_indx_type = LawPartType.HA And LawPart.m_item_mno = 1 Then

            tHead = " "

        ElseIf LawViewTypeWork = LawViewType.LawEdit Then

            reqHwpCtrl.UtilHwp.InsertEnter(True)
            tHead = IndexParser.ITEM_TYPE_INDT_TEXT(LawPart.m_indx_type, 0)

        Else
            reqHwpCtrl.UtilHwp.InsertText(vbCrLf)
        End If

        If LawViewTypeWork = LawViewType.LawEdit Then
            reqHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(LawPart), False)
        End If

        ' Revision-history text is removed from the child's content, following the workspace's
        ' data type, before it is written.
        reqHwpCtrl.UtilHwp.InsertText(tHead & IndexStyleUtil.RemoveRevisionHistory(LawPart.m_ctxt_cont.Trim(), Me.revCoreData.workspaceDataList.LawMainDataType, False))

        For Each lawi As LawPart In LawPart.m_child_list
            TransNewChild(reqHwpCtrl, lawi)
        Next

    End Sub

    ''' <summary>
    ''' Adds an intent label to attach statements only. The label is "[전문개정]" for full revisions
    ''' outside appendix contents and title, or the insert intent string of the connected part. It
    ''' is skipped when the article's last paragraph already contains it. An empty paragraph gets it
    ''' inline after two spaces; otherwise it goes on a new line after the article's last paragraph.
    ''' </summary>
    Public Sub updateUserIntents(ByVal commandPart As RevCommandPart)
        Dim intentText As String
        Dim revLawPart As LawPart

        Dim ahead, apos, aposition As Integer
        Dim pbIsBlank As Boolean = False

        If commandPart.m_revv_law_list Is Nothing Then '없을경우 처리 
            Return
        End If

        For Each revLawPart In commandPart.m_revv_law_list

            If revLawPart.m_indx_type <> LawPartType.AttachStatement Then
                Continue For
            End If

            intentText = ""

            ' A part given anew ("제4조를 다음과 같이 한다.") is of the kind the analysers give it (renewRevPart), AllRev.
            If commandPart.m_rev_type = LawRevPartType.AllRev And commandPart.m_rev_area <> LawRevPartArea.AppendixContents And commandPart.m_rev_area <> LawRevPartArea.AppendixTitle Then
                intentText = "[전문개정]"
            ElseIf commandPart.m_rev_type = LawRevPartType.NEW_REVT AndAlso Not revLawPart.m_conn_lawi Is Nothing Then

                ' A new attach statement uses the intent string for its connected part's type and
                ' numbers, but only when the part can be located.
                If HwpPositionController.findIndexPosition(inHwpCtrl, revLawPart, 0, ahead, apos, aposition, True, True) = True Then

                    intentText = UserIntent.GetIntentString(LawRevPartType.NEW_REVT, LawRevPartArea.All, revLawPart.m_conn_lawi.m_indx_type, _
                                                                revLawPart.m_conn_lawi.m_item_mno, revLawPart.m_conn_lawi.m_item_sno, True)

                End If
            End If

            ' Blank or whitespace-only intents are dropped here, so no empty label is written.
            intentText = UtilString.NTrim(intentText, True).Trim

            If intentText.Trim.Length > 0 Then

                If HwpPositionController.findIndexPosition(Me.inHwpCtrl, revLawPart, 0, ahead, apos, aposition, True, True) Then

                    ' The caret goes to column 0 of the paragraph findIndexPosition reported, and
                    ' the duplicate check reads that paragraph's trimmed text.
                    Me.inHwpCtrl.UtilHwp.SetPos(0, ahead, 0)

                    Dim headText As String = Me.inHwpCtrl.UtilHwp.GetParaText(-1).Trim

                    If headText.IndexOf(intentText) < 0 Then
                        If headText.Length = 0 Then
                            Me.inHwpCtrl.UtilHwp.InsertText("  " + intentText)
                        ElseIf pbIsBlank = True And headText.StartsWith("[") Then
                            Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                            Me.inHwpCtrl.UtilHwp.InsertText(" " + intentText)
                        Else
                            Me.inHwpCtrl.UtilHwp.MoveParaEnd()
                            Me.inHwpCtrl.UtilHwp.InsertText(vbCrLf + "  " + intentText)
                        End If
                    End If

                End If


            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the column just before the first history marker the pattern matches ("&lt;개정",
    ''' "&lt;신설", or "&lt;" followed by digits). For "Text &lt;12&gt;" the match is at 5 and the
    ''' result is 4. No match, or a match at column 0, gives -1, which the callers treat as "go to
    ''' the paragraph end".
    ''' </summary>
    Private Function GetContentsHistory(Contents As String) As Integer
        Dim nIndex As Integer

        Dim Pattern As String = "<개정|<신설|<\d{1,}"
        ' Regex.Match reports Index 0 when nothing matches, so subtracting one yields -1 for that
        ' case.
        nIndex = System.Text.RegularExpressions.Regex.Match(Contents, Pattern).Index - 1

        Return nIndex

    End Function


End Class
