' Walks the revision command groups in order and writes each one into the command editor at its
' cursor, so every insertion begins where the previous step left the cursor. A group flagged as
' fixed has its ready-made HWP block placed after the nearest non-blank paragraph, followed by its
' content block recoloured blue. Any other group gets an instruction line whose tagged words are
' coloured red or blue, followed by one blue line or copied object for each law part of each
' command part. Images, tables and formulas are copied from the second editor through the system
' clipboard, which is cleared before each copied child and after each law part. The instruction
' line's list and paragraph are stored back into the group, and the progress bar advances once per
' group and once per command part while LoadingHelper.bFirstShow is set.
Option Explicit On

Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com


Partial Public Class HwpRevisedCommand

    ''' <summary>
    ''' A Nothing group list writes nothing. revHwpCtrl is the source editor for copied images,
    ''' tables and formulas. The fore/tail table branches check it for Nothing, but the Subheader
    ''' and Paragraph branches call it directly, so callers that reach those branches must pass it.
    ''' bITrans only decides whether each group's Contents text is appended at the end. Text, colour
    ''' and alignment all go into cmdHwpCtrl at its current cursor.
    ''' </summary>
    Public Sub getJoRevContHwp(ByVal revGroupList As List(Of RevCommandGroup), ByVal lawType As LawMainDataWorkType, ByRef cmdHwpCtrl As LEHwpEdit, Optional ByRef revHwpCtrl As LEHwpEdit = Nothing, Optional ByVal bITrans As Boolean = False)

        ' Paragraph index read after the probe move in the fixed branch. It is later compared with
        ' the paragraph the backward blank-skip lands on, to choose between appending a break in
        ' place and opening a new line.
        Dim ipos_para As Integer
        ' Scratch value holding the paragraph after ipos_para_end, rebuilt for each control
        ' tested.
        Dim isearched As Integer

        ' Shared list, paragraph and position triple that GetPos overwrites many times. Each read
        ' is meaningful only until the next GetPos or edit.
        Dim ipos_list2 As Integer
        Dim ipos_para2 As Integer
        Dim ipos_posi2 As Integer
        ' Paragraph where the cursor stands once the table, image and equation positions have been
        ' collected.
        Dim ipos_para_end As Integer

        Try
            ' Groups are handled strictly in list order, because each one writes at the cursor
            ' position left by the one before.
            If revGroupList Is Nothing = False Then

                For i As Integer = 0 To revGroupList.Count - 1

                    Dim revGroup As RevCommandGroup = Nothing
                    revGroup = revGroupList(i)

                    ' Advances once for every group, including groups skipped further down for a
                    ' blank instruction.
                    If LoadingHelper.bFirstShow = True Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If

                    ' Fixed groups insert prepared HWP data as a block. All other groups are
                    ' composed line by line from their instruction text and command parts.
                    If revGroup.m_is_fixed_revl Then
                        '読点コマンドを設置する場合
                        'ヘッダー部分、ヘッダー編集部分をコマンドに書く
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi2) '↓この上下の処理は何をやりたいのか？
                        cmdHwpCtrl.UtilHwp.MovePos(3)

                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para, ipos_posi2)

                        cmdHwpCtrl.UtilHwp.SetPos(ipos_list2, ipos_para2, ipos_posi2)

                        Dim para_text As String = ""
                        ' The table, image and equation collectors all add to this one list of
                        ' control positions, which the break insertion and the blank-skip loop
                        ' below both test.
                        Dim tblist As New List(Of HwpCtrlPos)
                        Dim eqedlist As New List(Of String)

                        cmdHwpCtrl.UtilHwp.getTbCtrlPos(tblist, True)
                        cmdHwpCtrl.UtilHwp.getImgCtrlPos(tblist, False)
                        cmdHwpCtrl.UtilHwp.getEqedCtrlPos(tblist, eqedlist, True)

                        ' Read after the collectors, so the control test compares against the
                        ' paragraph the cursor is on at that point.
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para_end, ipos_posi2)

                        ' Each control in the same list that sits on ipos_para_end or on the
                        ' paragraph after it adds one break at the paragraph end, keeping the
                        ' block off the object's line. For example, with ipos_para_end = 7,
                        ' controls at paragraphs 7 and 8 each add a break, but one at 9 adds none.
                        ' Two matching controls therefore add two breaks.
                        For Each ctrlPos As HwpCtrlPos In tblist

                            isearched = ipos_para_end
                            isearched += 1

                            If ctrlPos.List = ipos_list2 And (ctrlPos.Para = isearched Or ctrlPos.Para = ipos_para_end) Then
                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            End If
                        Next

                        cmdHwpCtrl.UtilHwp.MoveParaBegin()
                        cmdHwpCtrl.UtilHwp.GetTextPara(para_text)

                        ' Steps back one paragraph at a time over whitespace-only paragraphs. It
                        ' stops at the first one with text, or at one holding a collected object,
                        ' where it moves to the paragraph end and leaves the loop.
                        While para_text.Trim.Length = 0
                            If cmdHwpCtrl.UtilHwp.containsObject(tblist) = True Then
                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                Exit While
                            End If
                            cmdHwpCtrl.UtilHwp.MovePrevPara()
                            cmdHwpCtrl.UtilHwp.MoveParaBegin()
                            cmdHwpCtrl.UtilHwp.GetTextPara(para_text)
                        End While

                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi2)
                        cmdHwpCtrl.UtilHwp.GetTextPara(para_text)
                        ' If the landing paragraph has text and is the same paragraph recorded by
                        ' the probe move, the break is appended to it. Otherwise the cursor goes
                        ' to the start of the next paragraph. If that paragraph has text or an
                        ' object, a break is inserted and the cursor steps back, leaving an empty
                        ' paragraph to hold the block.
                        If para_text Is Nothing = False _
                            AndAlso para_text.Trim.Length > 0 _
                            AndAlso ipos_para = ipos_para2 Then
                            cmdHwpCtrl.UtilHwp.MoveParaEnd()
                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                        Else
                            cmdHwpCtrl.UtilHwp.MoveNextPara()
                            cmdHwpCtrl.UtilHwp.MoveParaBegin()
                            If cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 _
                                OrElse cmdHwpCtrl.UtilHwp.hasObjectInLine(-1) = True Then
                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                cmdHwpCtrl.UtilHwp.MovePrevPara()
                            End If
                        End If

                        ' The prepared block goes in at the cursor chosen above. The cursor ends
                        ' after it, and the steps below check whether text follows it on the same
                        ' paragraph.
                        cmdHwpCtrl.UtilHwp.InsertCommandHwpData(revGroup.m_revl_hwp_data)

                        ' The position right after the inserted block is compared with the
                        ' paragraph end. If they differ, text from the old paragraph trails the
                        ' block and a break pushes it onto its own line. For example, a block
                        ' ending at position 12 on a paragraph that ends at 20 gets a break at 12,
                        ' moving the last 8 positions down, and the cursor returns to 12.
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi2)

                        cmdHwpCtrl.UtilHwp.MoveParaEnd()

                        Dim ipos_posi_end As Integer
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi_end)
                        If ipos_posi2 <> ipos_posi_end Then
                            cmdHwpCtrl.UtilHwp.SetPos(ipos_list2, ipos_para2, ipos_posi2)
                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            cmdHwpCtrl.UtilHwp.SetPos(ipos_list2, ipos_para2, ipos_posi2)
                        End If

                        ' A separate editor loads the group's content data, so it can be selected
                        ' whole and turned blue without touching the selection or colour in
                        ' cmdHwpCtrl. The Finally block disposes it whether or not insertion
                        ' succeeds.
                        Dim hwpCtrl As New LEHwpEdit
                        Try
                            hwpCtrl.UtilHwp.SetData(revGroup.m_cont_hwp_data, False)
                            hwpCtrl.UtilHwp.SelectAll()
                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)

                            ' Content whose text is empty or whitespace is not inserted, and in
                            ' that case no break is added either.
                            If hwpCtrl.UtilHwp.GetText(False) Is Nothing = False _
                                AndAlso hwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                cmdHwpCtrl.UtilHwp.InsertCommandHwpData(hwpCtrl.UtilHwp.GetData(False))
                            End If

                        Catch ex As Exception
                            ' Passes the failure on after the Finally block has disposed the
                            ' temporary editor, so the outer handler sees it.
                            Throw ex
                        Finally
                            hwpCtrl.Dispose()
                        End Try


                        ' Resets the typing colour to black so later text in the command editor
                        ' does not inherit the blue of the pasted content.
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi2)

                        '文改正の場合
                    Else

                        ' A group with a blank instruction writes nothing at all: no break, no
                        ' stored position and no command parts.
                        If revGroup.m_rev_indi_sbr.ToString.Trim = "" Then
                            Continue For
                        End If

                        ' Opens a new paragraph and resets bold, applied style and colour before
                        ' the instruction text, so formatting left by the previous group does not
                        ' carry over.
                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                        cmdHwpCtrl.UtilHwp.setFontBold(False, "")
                        cmdHwpCtrl.UtilHwp.ApplyStyle(9, False)
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

                        '改正指示行の改正部分を抽出し、改正として書く

                        Dim rev_cont_list As List(Of LawWord) = LawUtil.getRevContWordList(revGroup.m_rev_indi_sbr.ToString, RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))

                        Dim rev_indi_str As String
                        ' Only the row-4 markers are removed from the displayed instruction. The
                        ' row-5 markers stay in the text, because the blue colouring below
                        ' searches for words wrapped in them.
                        rev_indi_str = revGroup.m_rev_indi_sbr.ToString.Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 0), "").Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 1), "")

                        ' An Args-type group with no command parts is treated as a title line and
                        ' centred. Every other group is left-aligned.
                        If revGroup.m_revl_indi_type = RevCommandDescType.Args And revGroup.m_revl_indi_list.Count = 0 Then
                            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                        Else
                            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                        End If

                        ' The title form finishes the current line left-aligned with a break, then
                        ' jumps to the start of the document. It writes the instruction there
                        ' centred at size 16 with its line breaks removed, so it stays one
                        ' paragraph, and then moves to the next paragraph.
                        If revGroup.m_revl_indi_type = RevCommandDescType.Args And revGroup.m_revl_indi_list.Count = 0 Then
                            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            cmdHwpCtrl.UtilHwp.MoveToBegin()
                            cmdHwpCtrl.UtilHwp.MoveParaBegin()
                            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                            cmdHwpCtrl.UtilHwp.setFontSize(16, "")
                            cmdHwpCtrl.UtilHwp.InsertText(rev_indi_str.Replace(vbCrLf, ""))
                            cmdHwpCtrl.UtilHwp.MoveNextPara()
                        Else
                            cmdHwpCtrl.UtilHwp.InsertText(rev_indi_str.Replace(vbCrLf, ""))
                        End If
                        cmdHwpCtrl.UtilHwp.MoveParaBegin()

                        ' The paragraph start read here is both the base for the red word offsets
                        ' and the position stored in the group.
                        cmdHwpCtrl.UtilHwp.GetPos(ipos_list2, ipos_para2, ipos_posi2)

                        '20150406 1インデント文字列の場合、グループ全体からそのインデント文字列に次退避
                        '２以降のインデント文字列の場合、個別のパートにそのインデント文字列に次退避
                        If revGroup.m_revl_indi_type = RevCommandDescType.Args And revGroup.m_revl_indi_list.Count = 0 Then
                            ' In the title form the cursor has already moved past the heading, so
                            ' the stored paragraph is one lower. For example, with the heading in
                            ' paragraph 0 and the cursor in paragraph 1, m_pos_para becomes 0.
                            revGroup.m_pos_list = ipos_list2
                            revGroup.m_pos_para = ipos_para2 - 1
                        Else
                            revGroup.m_pos_list = ipos_list2
                            revGroup.m_pos_para = ipos_para2
                        End If

                        ' Each marked word is selected by offset from the line start and coloured
                        ' red. For example, with the line starting at position 2, a word at m_posi
                        ' 5 of length 3 covers positions 7 to 10.
                        For Each ctnt_wrd In rev_cont_list
                            cmdHwpCtrl.UtilHwp.SelectText(ipos_para2, ipos_posi2 + ctnt_wrd.m_posi, ipos_para2, ipos_posi2 + ctnt_wrd.m_posi + ctnt_wrd.m_word.Length)
                            cmdHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                        Next
                        cmdHwpCtrl.UtilHwp.MoveParaBegin()

                        ' Words inside the row-5 markers are coloured blue by passing the marked
                        ' text itself, markers included, instead of a selection.
                        Dim rev_addenda_list As List(Of LawWord) = LawUtil.getRevContWordList(revGroup.m_rev_indi_sbr.ToString, RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))

                        For Each ctnt_wrd In rev_addenda_list
                            cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), RevisionResouce.REV_MARKTAG_PAIR(5, 0) & ctnt_wrd.m_word & RevisionResouce.REV_MARKTAG_PAIR(5, 1), False)
                        Next

                        '改正内容部分を書く
                        '項を書く

                        If revGroup.m_revl_indi_list Is Nothing = False Then

                            ' Each command part contributes its law parts in order. The cursor
                            ' simply continues from wherever the previous part left it.
                            For Each rev_indi As RevCommandPart In revGroup.m_revl_indi_list

                                If LoadingHelper.bFirstShow = True Then
                                    LoadingHelper.ProgressBarPerformStep("")
                                End If

                                ' Each law part of the command part is written, then followed by
                                ' the table and addenda handling further down.
                                For j As Integer = 0 To rev_indi.m_revv_law_list.Count - 1

                                    Dim v_LawPart As LawPart = Nothing

                                    v_LawPart = rev_indi.m_revv_law_list(j)

                                    ' Only deleted or newly given parts are written here.
                                    ' DeleteParagraph has its own branch below, and any other type
                                    ' writes no content for the part.
                                    If rev_indi.m_rev_type = LawRevPartType.DeleteLawPart OrElse rev_indi.m_rev_type = LawRevPartType.NEW_REVT Then

                                        ' The three fore/tail areas are excluded here because the
                                        ' table handling further down writes them.
                                        If rev_indi.m_rev_area <> LawRevPartArea.RevisedForeTailWord AndAlso _
                                            rev_indi.m_rev_area <> LawRevPartArea.RevisedForeTailText AndAlso _
                                            rev_indi.m_rev_area <> LawRevPartArea.RevisedTailWord Then

                                            Dim is_only_addi_seq As Boolean = True

                                            ' A new article caption writes nothing, so the
                                            ' RevisedArticleCaption branch below is reached only
                                            ' for deleted parts.
                                            If is_only_addi_seq = True And _
                                                (rev_indi.m_rev_area <> LawRevPartArea.RevisedArticleCaption Or rev_indi.m_rev_type <> LawRevPartType.NEW_REVT) Then


                                                ' Every part that gets here starts on a fresh line
                                                ' at the end of the current paragraph.
                                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                                                '1インデントの場合

                                                If rev_indi.m_rev_area = LawRevPartArea.RevisedArticleContents AndAlso v_LawPart.m_ctxt_cont IsNot Nothing AndAlso v_LawPart.m_ctxt_cont.Trim.Length > 0 Then

                                                    ' Article contents are indented with two spaces, and
                                                    ' the whole paragraph is coloured blue by selecting
                                                    ' it after insertion.
                                                    Dim v_text As String = v_LawPart.m_ctxt_cont.Trim
                                                    cmdHwpCtrl.UtilHwp.InsertText("  " & v_text)
                                                    cmdHwpCtrl.UtilHwp.SelectPara()

                                                    cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)

                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.RevisedArticleCaption Then
                                                    ' The caption text comes from m_indx_else, with the
                                                    ' same two-space indent and blue paragraph
                                                    ' colouring.
                                                    cmdHwpCtrl.UtilHwp.InsertText("  " & v_LawPart.m_indx_else)
                                                    cmdHwpCtrl.UtilHwp.SelectPara()

                                                    cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.RevisedSubheader Then

                                                    ' The empty line just opened is deleted and the
                                                    ' cursor returns to the end of the previous
                                                    ' paragraph. Each child then opens its own line when
                                                    ' it is pasted or written. The clipboard is cleared
                                                    ' before every child so a paste cannot reinsert the
                                                    ' previous child's copy. Images and tables are
                                                    ' selected as controls at offset 0 of their
                                                    ' paragraph, while formulas are copied as a whole
                                                    ' paragraph.
                                                    cmdHwpCtrl.UtilHwp.DeleteLine()
                                                    cmdHwpCtrl.UtilHwp.MovePrevPara()
                                                    cmdHwpCtrl.UtilHwp.MoveParaEnd()

                                                    For Each v_child In v_LawPart.m_child_list
                                                        Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                                        If v_child.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()

                                                        ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()

                                                        ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectPara()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()
                                                        Else
                                                            WriteRevIdxCont(v_child, lawType, LawViewType.None, cmdHwpCtrl, revHwpCtrl)
                                                        End If
                                                    Next

                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.Paragraph Then

                                                    ' The paragraph style follows the part's own index
                                                    ' type. The m_is_indx_symb_prn flag then decides
                                                    ' whether its content is written with the index text
                                                    ' prefix, or chosen from a fallback chain.
                                                    cmdHwpCtrl.UtilHwp.setHwpStyle(v_LawPart.m_indx_type, 0, LawViewType.None)

                                                    If v_LawPart.m_is_indx_symb_prn Then

                                                        If v_LawPart.m_ctxt_cont IsNot Nothing Then

                                                            Dim cont_str2 = v_LawPart.m_ctxt_cont.Trim

                                                            ' Content containing an img tag is handed to
                                                            ' setImageContentsToCommand instead of being typed
                                                            ' as text.
                                                            If cont_str2 IsNot Nothing AndAlso cont_str2.IndexOf("<img") >= 0 Then
                                                                Call setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, v_LawPart, LawRevPartArea.Paragraph)
                                                            Else
                                                                cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(v_LawPart.m_indx_type, 0) & cont_str2, RGB(0, 0, 255))
                                                            End If

                                                            For Each v_child In v_LawPart.m_child_list

                                                                If v_child.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                                    Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                                                    revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, v_child.m_pos_posi)
                                                                    revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                    revHwpCtrl.UtilHwp.Copy()
                                                                    cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                    cmdHwpCtrl.UtilHwp.Paste()

                                                                ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                                    Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                                                    ' Table children are located one paragraph after
                                                                    ' their recorded paragraph and extended to the whole
                                                                    ' table before copying. A break is added only when
                                                                    ' the current command paragraph already has text, so
                                                                    ' an empty line is reused.
                                                                    revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para + 1, v_child.m_pos_posi)
                                                                    revHwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                                                                    revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                    revHwpCtrl.UtilHwp.CopyClip()
                                                                    If cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                                                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                    End If
                                                                    cmdHwpCtrl.UtilHwp.PasteClip()

                                                                ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                                    Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                                                    ' Formula children are copied as their whole
                                                                    ' paragraph. As with tables, a break is added only
                                                                    ' after a non-blank line.
                                                                    revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, v_child.m_pos_posi)
                                                                    revHwpCtrl.UtilHwp.SelectPara()
                                                                    revHwpCtrl.UtilHwp.Copy()
                                                                    If cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                                                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                    End If
                                                                    cmdHwpCtrl.UtilHwp.Paste()

                                                                Else
                                                                    WriteRevIdxCont(v_child, lawType, LawViewType.None, cmdHwpCtrl, revHwpCtrl)
                                                                End If

                                                            Next

                                                        End If

                                                    Else
                                                        ' The text is taken from m_ctxt_cont, or from
                                                        ' m_indx_else if that is blank, or from m_indx_symb
                                                        ' for Number parts if both are blank. Each is
                                                        ' trimmed, so " 3 " becomes "3". Non-JO types also
                                                        ' pass through RemoveRevisionHistory. If all three
                                                        ' are blank the text stays empty.
                                                        Dim cont_str As String = ""

                                                        If Not v_LawPart.m_ctxt_cont Is Nothing AndAlso v_LawPart.m_ctxt_cont.Trim.Length > 0 Then
                                                            cont_str = v_LawPart.m_ctxt_cont.Trim
                                                        ElseIf Not v_LawPart.m_indx_else Is Nothing AndAlso v_LawPart.m_indx_else.Trim.Length > 0 Then
                                                            cont_str = v_LawPart.m_indx_else.Trim
                                                        ElseIf v_LawPart.m_indx_type = LawPartType.Number AndAlso Not v_LawPart.m_indx_symb Is Nothing AndAlso v_LawPart.m_indx_symb.Trim.Length > 0 Then
                                                            cont_str = v_LawPart.m_indx_symb.Trim
                                                        End If
                                                        If v_LawPart.m_indx_type <> LawPartType.JO Then
                                                            cont_str = IndexStyleUtil.RemoveRevisionHistory(cont_str, lawType, False)
                                                        End If
                                                        ' A part with no child list becomes a single blue
                                                        ' line made of its index text prefix and content.
                                                        If v_LawPart.m_child_list Is Nothing Then
                                                            cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(v_LawPart.m_indx_type, 0) & cont_str, RGB(0, 0, 255))

                                                        Else

                                                            ' Number parts with children are centred, and the
                                                            ' text line is written only when it is non-blank.
                                                            If v_LawPart.m_indx_type = LawPartType.Number Then
                                                                cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                                                            End If

                                                            If cont_str.Trim.Length > 0 Then
                                                                cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(v_LawPart.m_indx_type, 0) & cont_str, RGB(0, 0, 255))
                                                            End If

                                                            ' Table parts place the source cursor at the part's
                                                            ' paragraph start. A break is added first only when
                                                            ' the current command line has both text and an
                                                            ' object.
                                                            If v_LawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                                revHwpCtrl.UtilHwp.SetPos(v_LawPart.m_pos_list, v_LawPart.m_pos_para, 0)

                                                                If cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 _
                                                                    AndAlso cmdHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                                                                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                                    cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                End If

                                                                ' If the source line holds an object, that paragraph
                                                                ' is copied and pasted through the editor clipboard.
                                                                ' Otherwise the table data is gathered through
                                                                ' TableCellUtils, multi-row when the table part has
                                                                ' children, and the Paste that follows inserts
                                                                ' whatever the system clipboard then holds.
                                                                If revHwpCtrl.UtilHwp.hasObjectInLine(-1) = True Then
                                                                    revHwpCtrl.UtilHwp.SelectPara()
                                                                    revHwpCtrl.UtilHwp.CopyClip()
                                                                    cmdHwpCtrl.UtilHwp.PasteClip()

                                                                Else
                                                                    Dim tableLawPart As LawPart = TableCellUtils.getTablePart(v_LawPart)
                                                                    Dim contLawPart As LawPart = TableCellUtils.getTableFilsChildContents(tableLawPart)

                                                                    If contLawPart IsNot Nothing _
                                                                AndAlso contLawPart IsNot Nothing Then

                                                                        If tableLawPart IsNot Nothing AndAlso tableLawPart.m_child_list IsNot Nothing AndAlso tableLawPart.m_child_list.Count > 0 Then
                                                                            TableCellUtils.GetMultiRowData(revHwpCtrl, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi, tableLawPart)
                                                                        Else
                                                                            TableCellUtils.GetTableData(revHwpCtrl, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi)
                                                                        End If

                                                                    End If

                                                                    cmdHwpCtrl.UtilHwp.Paste()
                                                                    cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                End If

                                                            Else
                                                                ' Non-table parts with children write each child the
                                                                ' same way as the Subheader branch. The clipboard is
                                                                ' cleared before each one, and text children go
                                                                ' through WriteRevIdxCont.
                                                                For Each v_child In v_LawPart.m_child_list
                                                                    Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                                                    If v_child.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                                        revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                                        revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                        revHwpCtrl.UtilHwp.Copy()
                                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                        cmdHwpCtrl.UtilHwp.Paste()

                                                                    ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                                        revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                                        revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                        revHwpCtrl.UtilHwp.Copy()
                                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                        cmdHwpCtrl.UtilHwp.Paste()

                                                                    ElseIf v_child.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                                        revHwpCtrl.UtilHwp.MovePos(v_child.m_pos_list, v_child.m_pos_para, 0)
                                                                        revHwpCtrl.UtilHwp.SelectPara()
                                                                        revHwpCtrl.UtilHwp.Copy()
                                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                        cmdHwpCtrl.UtilHwp.Paste()

                                                                    Else
                                                                        WriteRevIdxCont(v_child, lawType, LawViewType.None, cmdHwpCtrl, revHwpCtrl)
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    End If


                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.Sentence Or _
                                                rev_indi.m_rev_area = LawRevPartArea.ForeAddr Or _
                                                rev_indi.m_rev_area = LawRevPartArea.PreviousText Or _
                                                rev_indi.m_rev_area = LawRevPartArea.TailingText Then
                                                    'text_str=PreviousText+text

                                                    cmdHwpCtrl.UtilHwp.setHwpStyle(LawPartType.Sentence, 0, LawViewType.None)

                                                    ' The text for this area is the part's tail text,
                                                    ' falling back to its Paragraph tail text when that
                                                    ' is blank, indented by two spaces and written in
                                                    ' blue.
                                                    Dim cont_str As String = ""
                                                    Dim text_str2 As String = ""
                                                    Dim text_str3 As String = ""

                                                    text_str2 = v_LawPart.getTailText(rev_indi.m_rev_area).Trim
                                                    If text_str2.Trim.Length = 0 Then
                                                        text_str2 = v_LawPart.getTailText(LawRevPartArea.Paragraph).Trim
                                                    End If
                                                    cont_str = "  "
                                                    text_str3 = cont_str & text_str2
                                                    cmdHwpCtrl.UtilHwp.InsertColorText(text_str3, RGB(0, 0, 255))

                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.Item Or rev_indi.m_rev_area = LawRevPartArea.SubTitle1 Then
                                                    'text_str=item_symbol+number+text

                                                    cmdHwpCtrl.UtilHwp.setHwpStyle(v_LawPart.m_indx_type, 0, LawViewType.None)
                                                    ' The part's m_indx_else is first reduced by
                                                    ' splitForeTailText, then trimmed and prefixed with
                                                    ' the index prefix for its type.
                                                    Dim cont_str As String = UtilString.splitForeTailText(v_LawPart.m_indx_else, True)
                                                    cont_str = IndexParser.ITEM_TYPE_INDT_ETC_TEXT(v_LawPart.m_indx_type) & cont_str.Trim
                                                    cmdHwpCtrl.UtilHwp.InsertColorText(cont_str, RGB(0, 0, 255))

                                                    '1incd以降の場合
                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.RevisedSecondIndent Then

                                                    ' m_indx_else is trimmed without a Nothing check, so
                                                    ' parts reaching this branch must carry it. Non-JO
                                                    ' types have the revision history removed before the
                                                    ' blue write.
                                                    cmdHwpCtrl.UtilHwp.setHwpStyle(v_LawPart.m_indx_type, 0, LawViewType.None)
                                                    Dim cont_str As String = v_LawPart.m_indx_else.Trim
                                                    If v_LawPart.m_indx_type <> LawPartType.JO Then
                                                        cont_str = IndexStyleUtil.RemoveRevisionHistory(cont_str, lawType, False)
                                                    End If

                                                    cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_ETC_TEXT(v_LawPart.m_indx_type) & cont_str, RGB(0, 0, 255))

                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.SUBL_ELSE Then
                                                    ' Its 각 호 외의 부분 given anew: the part's own text, without its 호.
                                                    cmdHwpCtrl.UtilHwp.setHwpStyle(v_LawPart.m_indx_type, 0, LawViewType.None)
                                                    ' m_ctxt_cont is trimmed without a Nothing check, so
                                                    ' this area expects the part to carry content text.
                                                    cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(v_LawPart.m_indx_type, 0) & v_LawPart.m_ctxt_cont.Trim, RGB(0, 0, 255))
                                                ElseIf rev_indi.m_rev_area = LawRevPartArea.SUB_LIST Then
                                                    ' Its 각 호 given anew: the parts under it, each on a line it opens (the one opened here is taken out).
                                                    Dim endList, endPara, endPos As Integer
                                                    ' Selecting from the end of the previous paragraph
                                                    ' to offset 0 of the next one and deleting it
                                                    ' removes the break just inserted. For example, if
                                                    ' the previous paragraph ends at paragraph 4,
                                                    ' position 10, the selection runs from 4:10 to 5:0.
                                                    cmdHwpCtrl.UtilHwp.MovePrevPara()
                                                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                    cmdHwpCtrl.UtilHwp.GetPos(endList, endPara, endPos)
                                                    cmdHwpCtrl.UtilHwp.SelectText(endPara, endPos, endPara + 1, 0)
                                                    cmdHwpCtrl.UtilHwp.Delete()
                                                    For Each v_child In v_LawPart.m_child_list
                                                        WriteRevIdxCont(v_child, lawType, LawViewType.None, cmdHwpCtrl, revHwpCtrl)
                                                    Next
                                                End If
                                            End If
                                        End If

                                    ElseIf rev_indi.m_rev_type = LawRevPartType.DeleteParagraph AndAlso v_LawPart.m_indx_type >= LawPartType.JO Then
                                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                                        cmdHwpCtrl.UtilHwp.setHwpStyle(v_LawPart.m_indx_type, 0, LawViewType.None)

                                        ' m_indx_else is trimmed without a Nothing check, so
                                        ' deleted paragraphs reaching this branch must carry it.
                                        Dim indx_else_str As String = v_LawPart.m_indx_else.Trim

                                        If v_LawPart.m_indx_type <> LawPartType.JO Then
                                            indx_else_str = IndexStyleUtil.RemoveRevisionHistory(indx_else_str, lawType, False)
                                        End If

                                        ' Text holding an img tag goes to
                                        ' setImageContentsToCommand under the RevisedSecondIndent
                                        ' area. Any other text is written in blue after the index
                                        ' prefix for its type.
                                        If indx_else_str IsNot Nothing AndAlso indx_else_str.IndexOf("<img") >= 0 Then
                                            Call setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, v_LawPart, LawRevPartArea.RevisedSecondIndent)
                                        Else
                                            cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_ETC_TEXT(v_LawPart.m_indx_type) & indx_else_str, RGB(0, 0, 255))
                                        End If

                                    End If

                                    ' Cleared after every law part, so the Paste calls in the
                                    ' table branches below and in the next part cannot reinsert
                                    ' this part's copy.
                                    Call LawEditor.FrameWork.Com.UtilContents.ClipboardClearData()
                                    '附則の部分
                                    If rev_indi.m_rev_type = LawRevPartType.NEW_REVT OrElse rev_indi.m_rev_type = LawRevPartType.DeleteLawPart Then

                                        ' The table lookups work on a clone of the law part,
                                        ' through its child list.
                                        Dim v_LawPart_addenda As LawPart = v_LawPart.Clone()

                                        If rev_indi.m_rev_area = LawRevPartArea.RevisedForeTailWord Then
                                            '（見出し名）表で改正の場合
                                            If Not revHwpCtrl Is Nothing Then

                                                ' The table child is searched with findTableArea
                                                ' first, then taken from the table part's child
                                                ' contents if the search finds nothing. Multi-row
                                                ' data is used when the table part has children, and
                                                ' single table data otherwise. The Paste inserts the
                                                ' current clipboard and then a break is added.
                                                Dim contLawPart As LawPart = v_LawPart_addenda.m_child_list.Find(AddressOf findTableArea)
                                                Dim val As String = ""
                                                Dim tableLawPart As LawPart = TableCellUtils.getTablePart(v_LawPart_addenda)
                                                If contLawPart Is Nothing Then
                                                    contLawPart = TableCellUtils.getTableFilsChildContents(tableLawPart)
                                                End If


                                                If contLawPart IsNot Nothing _
                                                    AndAlso contLawPart IsNot Nothing Then

                                                    If tableLawPart IsNot Nothing AndAlso tableLawPart.m_child_list IsNot Nothing AndAlso tableLawPart.m_child_list.Count > 0 Then
                                                        val = TableCellUtils.GetMultiRowData(revHwpCtrl, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi, tableLawPart)
                                                    Else
                                                        val = TableCellUtils.GetTableData(revHwpCtrl, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi)
                                                    End If
                                                End If

                                                cmdHwpCtrl.UtilHwp.Paste()
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                                            End If

                                        ElseIf rev_indi.m_rev_area = LawRevPartArea.RevisedForeTailText Then

                                            ' Like the fore-tail word case, this runs only when a
                                            ' source editor was passed, and reads row data from
                                            ' the table child found by findTableArea.
                                            If Not revHwpCtrl Is Nothing Then

                                                Dim contLawPart As LawPart = v_LawPart_addenda.m_child_list.Find(AddressOf findTableArea)
                                                Dim val As String = ""

                                                If contLawPart IsNot Nothing Then

                                                    val = TableCellUtils.GetRowData(revHwpCtrl, contLawPart, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi, -1)

                                                End If

                                                cmdHwpCtrl.UtilHwp.Paste()

                                                Dim ipos_listhd As Integer
                                                Dim ipos_paraId As Integer
                                                Dim ipos_posihd As Integer

                                                ' The position after the paste is saved and restored
                                                ' around SetCtrlObjectTreatAsCharAll, so the closing
                                                ' break lands where the pasted content ended.
                                                cmdHwpCtrl.UtilHwp.GetPos(ipos_listhd, ipos_paraId, ipos_posihd)
                                                cmdHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, True, False)
                                                cmdHwpCtrl.UtilHwp.SetPos(ipos_listhd, ipos_paraId, ipos_posihd)
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                '表に書く

                                            End If

                                        ElseIf rev_indi.m_rev_area = LawRevPartArea.RevisedTailWord AndAlso Not revHwpCtrl Is Nothing Then
                                            ' Tail words read a single cell, found with
                                            ' findCellname, before the same paste, treat-as-char
                                            ' and break sequence.
                                            Dim contLawPart As LawPart = v_LawPart_addenda.m_child_list.Find(AddressOf findCellname)
                                            Dim val As String = ""

                                            If contLawPart IsNot Nothing Then
                                                val = TableCellUtils.GetCellData(revHwpCtrl, contLawPart.m_pos_list, contLawPart.m_pos_para, contLawPart.m_pos_posi)
                                            End If

                                            cmdHwpCtrl.UtilHwp.Paste()

                                            Dim ipos_listhd As Integer
                                            Dim ipos_paraId As Integer
                                            Dim ipos_posihd As Integer

                                            cmdHwpCtrl.UtilHwp.GetPos(ipos_listhd, ipos_paraId, ipos_posihd)
                                            cmdHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, True, False)
                                            cmdHwpCtrl.UtilHwp.SetPos(ipos_listhd, ipos_paraId, ipos_posihd)
                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                        End If

                                    End If

                                Next


                            Next

                        End If


                        ' After all parts, the group's Contents text is appended in blue at the
                        ' end of the last paragraph, unless bITrans is set or the text is empty.
                        ' The colour then returns to black for the next group.
                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                        If bITrans = False AndAlso Not revGroup.Contents Is Nothing AndAlso revGroup.Contents.ToString <> "" Then

                            cmdHwpCtrl.UtilHwp.InsertColorText(revGroup.Contents.ToString, RGB(0, 0, 255))

                        End If
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                    End If
                Next
            End If

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            ' Any other exception is passed on. The thread interruption and abort cases above end
            ' the method without an error, leaving whatever was already written in the command
            ' editor.
            Throw ex
        End Try
    End Sub

End Class
