' Writes the revision-history statements of a list of revision groups into the command HWP area
' `cmdHwpCtrl`, and can copy pre-revision content out of the source area `revHwpCtrl`. Each group
' with a non-blank statement gets either its stored HWP fragment, or a styled statement paragraph
' whose marked words are coloured red and blue. After that, each pre-revision or archived part of
' the group is written in blue, or copied in when it is an image, table, formula or table row or
' cell. Every insert lands at the current caret of `cmdHwpCtrl`, so the order of the calls decides
' the layout of the output. The copy steps share the clipboard with the source area. The caret
' position saved last for a group later places the style of that group's new context item. The
' three `Find` predicates at the end pick the table, header-cell and value-cell children of a
' table revision.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
' 개정이력 관련 Command 생성 관련 소스
Partial Public Class HwpRevisedCommand

    ''' <summary>
    ''' 개정이력원문 Command 생성
    ''' </summary>
    ''' <param name="LawViewType">정보보기 구분</param>
    ''' <param name="revContList">개정이력 List(Source)</param>
    ''' <param name="lawType">정보Type</param>
    ''' <param name="cmdHwpCtrl">조문내용구조의 개정이력문 영역</param>
    ''' <param name="revHwpCtrl">원문 한글 영역</param>
    ''' <remarks></remarks>
    Public Sub getRevContHwp(ByVal LawViewType As FrameWork.Com.LawViewType, _
                                  ByVal revContList As List(Of RevCommandGroup), _
                                  ByVal lawType As FrameWork.Com.LawMainDataWorkType, _
                                  ByRef cmdHwpCtrl As LEHwpEdit, _
                                  Optional ByRef revHwpCtrl As LEHwpEdit = Nothing)
        ' A null list writes nothing and also skips the final object pass at the end of this
        ' block. An empty list still reaches that pass.
        If Not revContList Is Nothing Then

            Dim i As Integer = 0

            For i = 0 To revContList.Count - 1

                Dim revCont As RevCommandGroup = revContList.Item(i)

                ' Groups whose statement is blank after trimming produce no output at all, not
                ' even a paragraph break.
                If revCont.m_rev_indi_sbr.ToString().Trim() = "" Then
                    Continue For
                End If

                ' These locals are declared inside the loop, so each group starts fresh. The saved
                ' position ends up as whatever `GetPos` call ran last for this group, and that
                ' value is used by the context-item step near the end of the loop body.
                Dim bodyText As String = ""
                Dim rowpos As Integer
                Dim colpos As Integer
                Dim htmlposy As Integer
                Dim rowcount As Integer

                cmdHwpCtrl.UtilHwp.GetPos(rowpos, colpos, htmlposy) '개정이력항목에 제목이 있으면 제목을 지워버리는 문제발생
                ' If the caret's line holds an embedded object, the caret moves to the paragraph
                ' end and a new paragraph is opened, so the entry is not written into the line
                ' that holds the object.
                If cmdHwpCtrl.UtilHwp.hasObjectInLine(colpos) Then
                    '현재 줄에 객체가 있다면 
                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                    cmdHwpCtrl.UtilHwp.InsertEnter(True)
                End If

                ' The column slot is now read into `rowcount`, and that variable is used as the
                ' second position coordinate from here on. The caret is saved and then restored
                ' around the paragraph-text read, so the read leaves the insertion point
                ' unchanged.
                cmdHwpCtrl.UtilHwp.GetPos(rowpos, rowcount, htmlposy)
                cmdHwpCtrl.UtilHwp.GetTextPara(bodyText)
                cmdHwpCtrl.UtilHwp.SetPos(rowpos, rowcount, htmlposy)

                ' Fixed revision with stored HWP data: the stored fragment is inserted as it is,
                ' and no statement styling or marker colouring is done.
                If revCont.m_is_fixed_revl AndAlso Not revCont.m_revl_hwp_data Is Nothing AndAlso revCont.m_revl_hwp_data.Trim.Length > 0 Then
                    cmdHwpCtrl.UtilHwp.InsertCommandHwpData(revCont.m_revl_hwp_data)

                    Dim strRevlText As String = UtilHwpCtrl.getHwpText(revCont.m_cont_hwp_data)
                    ' The content fragment is appended only when the statement does not contain
                    ' the phrase "별지와 같이" after its first character. `IndexOf` returns -1 when the
                    ' phrase is absent and 0 when it is at the start, and both pass this test. A
                    ' statement such as "…을 별지와 같이 한다" gives an index above 0, so the content is
                    ' skipped.
                    If revCont.m_rev_indi_sbr Is Nothing OrElse revCont.m_rev_indi_sbr.ToString.Length = 0 OrElse (revCont.m_rev_indi_sbr.ToString.IndexOf("별지와 같이") <= 0) Then
                        ' When the content has no plain text after trimming, nothing is added.
                        ' Otherwise a line break is written and then the content fragment, so the
                        ' content sits on its own line under the statement.
                        If strRevlText Is Nothing OrElse strRevlText.Trim.Length = 0 Then

                        Else
                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                            cmdHwpCtrl.UtilHwp.InsertCommandHwpData(revCont.m_cont_hwp_data)
                        End If
                    End If
                    ' The colour is reset to black and a paragraph is closed, so the next group or
                    ' part starts in a clean black paragraph.
                    cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
                    cmdHwpCtrl.UtilHwp.InsertEnter(True)
                Else
                    Dim bInsertText As Boolean = False

                    ' If the current paragraph already holds text or an object, a break is made
                    ' first, so the statement never merges into existing content.
                    If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 OrElse cmdHwpCtrl.UtilHwp.hasObjectInLine() Then
                        cmdHwpCtrl.UtilHwp.InsertEnter(True)
                        ' Into the empty paragraph the break opened: before the text the caret stood at the start of, or
                        ' the one it now stands in after the last entry's statement.
                        If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then cmdHwpCtrl.UtilHwp.MovePrevPara()
                    Else
                        bInsertText = True
                    End If
                    ' Style 9 is applied to the target paragraph here, before the font settings
                    ' below, and again once the statement text is in place.
                    cmdHwpCtrl.UtilHwp.ApplyStyle(9)

                    ' Collects the words enclosed by the marker pair at row 4 of
                    ' `REV_MARKTAG_PAIR`. The loop further down finds each of these words in the
                    ' document and colours it red.
                    Dim revContsList As List(Of LawWord) = LawUtil.getRevContWordList(revCont.m_rev_indi_sbr.ToString(), RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))

                    Dim strRevContStaringTexts As String = revCont.m_rev_indi_sbr.ToString()
                    ' A group with no description type and no revision parts is written centred,
                    ' in 16-point bold. Any other group is written left-aligned in 14-point
                    ' regular. The same test later closes the centred paragraph.
                    If revCont.m_revl_indi_type = RevCommandDescType.None And revCont.m_revl_indi_list.Count = 0 Then
                        cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.CENTER)
                        cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
                        cmdHwpCtrl.UtilHwp.setFontSize(16)
                        '관련 개정이력 제목 bold 처리
                        cmdHwpCtrl.UtilHwp.setFontBold(True)
                    Else
                        cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT)
                        cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2)
                        cmdHwpCtrl.UtilHwp.setFontSize(14)
                        cmdHwpCtrl.UtilHwp.setFontBold(False)
                    End If

                    cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))

                    ' This is checked a second time because the caret may still stand in a
                    ' non-empty paragraph. The statement then starts on a fresh line rather than
                    ' continuing the existing text.
                    If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Or cmdHwpCtrl.UtilHwp.hasObjectInLine() Then 'CheckModify 큰수 수정된 로직
                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                    End If
                    ' Line breaks are removed from the statement so it stays one paragraph. Its
                    ' marker tags are kept, because the colour searches below look for tag + word
                    ' + tag.
                    cmdHwpCtrl.UtilHwp.InsertText(strRevContStaringTexts.Replace(vbCrLf, ""))
                    ' The whole paragraph is selected and style 9 is reapplied, so the style
                    ' covers all of the statement that was just inserted. The caret then goes to
                    ' the paragraph end, which is the position saved next.
                    cmdHwpCtrl.UtilHwp.MoveParaBegin()
                    cmdHwpCtrl.UtilHwp.SelectPara()
                    cmdHwpCtrl.UtilHwp.ApplyStyle(9)
                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                    '개정이력문 색상 RED 처리
                    cmdHwpCtrl.UtilHwp.GetPos(rowpos, rowcount, htmlposy)
                    ' The search starts at the paragraph beginning. Each `findText` downward is
                    ' followed by `setFontColor`, so every tagged word, tags included, is coloured
                    ' red in the order the words appear.
                    cmdHwpCtrl.UtilHwp.MoveParaBegin()
                    For Each revContsWord As LawWord In revContsList
                        cmdHwpCtrl.UtilHwp.findText(RevisionResouce.REV_MARKTAG_PAIR(4, 0) & revContsWord.m_word & RevisionResouce.REV_MARKTAG_PAIR(4, 1), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top)
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                    Next
                    ' The caret returns to the paragraph start before the second pass, so the
                    ' search for the date words (marker row 5, coloured blue) scans the statement
                    ' again from its beginning.
                    cmdHwpCtrl.UtilHwp.MoveParaBegin()
                    '개정일자문 색상 BLUE 처리
                    Dim rev_date_list As List(Of LawWord) = LawUtil.getRevContWordList(revCont.m_rev_indi_sbr.ToString(), RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                    For Each revDateWord As LawWord In rev_date_list
                        cmdHwpCtrl.UtilHwp.findText(RevisionResouce.REV_MARKTAG_PAIR(5, 0) & revDateWord.m_word & RevisionResouce.REV_MARKTAG_PAIR(5, 1), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top)
                        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                    Next
                    ' The caret goes back to the paragraph end saved before the colour passes, so
                    ' later inserts continue after the statement and not after the last match.
                    cmdHwpCtrl.UtilHwp.SetPos(rowpos, rowcount, htmlposy)

                End If

                ' For a centred group, a break ends the statement paragraph and 0 is passed to
                ' `SetAlignType`, so the centring does not carry into the following content.
                If revCont.m_revl_indi_type = RevCommandDescType.None And revCont.m_revl_indi_list.Count = 0 Then
                    cmdHwpCtrl.UtilHwp.InsertEnter(True)
                    cmdHwpCtrl.UtilHwp.SetAlignType(0)
                End If

                ' Each revision part in each revision part group is handled by at most one of two
                ' blocks. Pre-revision and archived parts outside the table-name areas, and
                ' revised-content parts, go to the first block. Table-name areas of pre-revision
                ' and archived groups go to the table block further down.
                If Not revCont.m_revl_indi_list Is Nothing Then
                    For Each revLawGrp As RevCommandPart In revCont.m_revl_indi_list
                        For Each revLawPart As LawPart In revLawGrp.m_revv_law_list
                            If revLawGrp.m_rev_type = LawRevPartType.ARCH OrElse revLawGrp.m_rev_type = LawRevPartType.RVSN_BEFR Then
                                If revLawGrp.m_rev_area <> LawRevPartArea.TABLE_NAME_ROW AndAlso _
                                    revLawGrp.m_rev_area <> LawRevPartArea.TABLE_NAME_ROW_NAME AndAlso revLawGrp.m_rev_area <> LawRevPartArea.TABLE_NAME_ROW_VALUE Then

                                    Dim bNextLineFirst As Boolean
                                    ' Only parts with no index type, or with an index type deeper
                                    ' than `Detail_Sub_Item`, are written here, and never those in
                                    ' the item-number area. Every written part starts in its own
                                    ' paragraph.
                                    If (revLawPart.m_indx_type = LawPartType.NULL Or revLawPart.m_indx_type > LawPartType.Detail_Sub_Item) And Not revLawGrp.m_rev_area = LawRevPartArea.ITEM_NO Then
                                        'IsParentLine
                                        If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 OrElse cmdHwpCtrl.UtilHwp.hasObjectInLine() Then
                                            cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                            cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                        End If
                                        ' `bNextLineFirst` becomes true when any child lies in a
                                        ' different list from the part. For example, a part in
                                        ' list 0 with a child in list 3 gives true. Such a part is
                                        ' then pasted as a whole instead of being written as text.
                                        bNextLineFirst = False
                                        If Not revLawPart.m_child_list Is Nothing AndAlso revLawPart.m_child_list.Count > 0 Then
                                            For Each childPart As LawPart In revLawPart.m_child_list
                                                If Not revLawPart.m_pos_list = childPart.m_pos_list Then
                                                    bNextLineFirst = True
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        ' Base article area: the insert style for the part's index
                                        ' type is applied first. After that, the part goes down
                                        ' one of four paths: a single-content table cell, a part
                                        ' with children in another list, a part that prints its
                                        ' index symbol, or the default text path.
                                        If revLawGrp.m_rev_area = LawRevPartArea.BASE_ARTICLE Then
                                            cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.INSERT, LawViewType.entire)
                                            '별표 TypeCode2 원문복사후 붙여넣기
                                            '별표삽입 항목에 cell 로우코드 처리 추가(2011-06-01)
                                            If TableCellUtils.hasTablePart(revLawPart) AndAlso revLawPart.m_child_list IsNot Nothing AndAlso revLawPart.m_child_list.Count > 0 _
                                                AndAlso revLawPart.m_pppp_lawi IsNot Nothing AndAlso revLawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso TableCellUtils.getChildContentsCount(revLawPart.m_pppp_lawi) = 1 AndAlso TableCellUtils.firstChildContentsLaw(revLawPart.m_pppp_lawi, True).Equals(revLawPart) Then
                                                ' This path is taken when the part is the only and
                                                ' first content of the table cell above it. The
                                                ' Boolean result of `GetMultiRowData` chooses the
                                                ' paste. When it is true, `PasteClip` is tried, and
                                                ' if that fails the source selection is copied and
                                                ' pasted. When it is false, the clipboard is pasted
                                                ' directly.
                                                Dim Multi As Boolean = TableCellUtils.GetMultiRowData(revHwpCtrl, revLawPart)
                                                If Multi Then
                                                    If Not cmdHwpCtrl.UtilHwp.PasteClip() Then
                                                        revHwpCtrl.UtilHwp.Copy()
                                                        cmdHwpCtrl.UtilHwp.Paste()
                                                    End If
                                                Else
                                                    cmdHwpCtrl.UtilHwp.Paste()
                                                End If
                                                ' A paragraph is closed after the pasted content, so
                                                ' the next part starts on a new line.
                                                cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                            ElseIf bNextLineFirst Then
                                                ' Same paste choice as the table-cell path, used for
                                                ' parts whose children lie in another list.
                                                Dim Multi As Boolean = TableCellUtils.GetMultiRowData(revHwpCtrl, revLawPart)
                                                If Multi Then
                                                    If Not cmdHwpCtrl.UtilHwp.PasteClip() Then
                                                        revHwpCtrl.UtilHwp.Copy()
                                                        cmdHwpCtrl.UtilHwp.Paste()
                                                    End If
                                                Else
                                                    cmdHwpCtrl.UtilHwp.Paste()
                                                End If
                                                cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                            ElseIf revLawPart.m_is_indx_symb_prn Then
                                                If Not revLawPart.m_ctxt_cont Is Nothing Then
                                                    ' In article and edit views, insertion is left to
                                                    ' `ATFMContextInsert`. In other views, content
                                                    ' containing an `<img` tag goes through the image
                                                    ' routine, and any other content is written as blue
                                                    ' text.
                                                    If LawViewType = FrameWork.Com.LawViewType.JomunView Or _
                                                            LawViewType = FrameWork.Com.LawViewType.EditView Then
                                                        ATFMContextInsert(revLawPart, cmdHwpCtrl, revHwpCtrl)
                                                    Else
                                                        If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                            setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                        Else
                                                            Dim strContText As String = revLawPart.m_ctxt_cont.Trim()
                                                            ' Revision-history marks are removed from the text,
                                                            ' except for index-code parts of type
                                                            ' `Detail_Sub_Y_Item`, which keep their text as it
                                                            ' is. The indent prefix for the index type is put in
                                                            ' front of the text.
                                                            If Not (revLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso revLawPart.m_indx_type = LawPartType.Detail_Sub_Y_Item) Then
                                                                strContText = IndexStyleUtil.RemoveRevisionHistory(strContText, lawType)
                                                            End If
                                                            cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type) + strContText, RGB(0, 0, 255))
                                                        End If
                                                    End If


                                                    ' Children are expanded only when the part's list
                                                    ' position is 0 or less. Images, tables and formulas
                                                    ' are copied from the source area. Every other kind
                                                    ' of child is written through `WriteRevIdxCont`.
                                                    If revLawPart.m_pos_list <= 0 AndAlso Not revLawPart.m_child_list Is Nothing Then
                                                        For Each chdPart As LawPart In revLawPart.m_child_list
                                                            If chdPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                                ' Image child: the caret goes to the child's list
                                                                ' and paragraph at offset 0, the control before it
                                                                ' is selected and copied, and it is pasted after a
                                                                ' line break.
                                                                revHwpCtrl.UtilHwp.MovePos(chdPart.m_pos_list, chdPart.m_pos_para, 0)
                                                                revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                revHwpCtrl.UtilHwp.Copy()
                                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                cmdHwpCtrl.UtilHwp.Paste()
                                                            ElseIf chdPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                                ' Table child: the copy position is taken from up to
                                                                ' two levels down the first-child chain, and stops
                                                                ' early when a level has no children. For example,
                                                                ' table, then row, then cell gives the cell's list,
                                                                ' paragraph and offset.
                                                                Dim lawTablePart As LawPart = chdPart
                                                                If Not chdPart.m_child_list Is Nothing AndAlso chdPart.m_child_list.Count > 0 Then
                                                                    lawTablePart = chdPart.m_child_list.Item(0)
                                                                    If Not lawTablePart.m_child_list Is Nothing AndAlso lawTablePart.m_child_list.Count > 0 Then
                                                                        lawTablePart = lawTablePart.m_child_list.Item(0)
                                                                    End If
                                                                End If
                                                                ' The clipboard is cleared before the table is
                                                                ' copied, so the paste below cannot bring in content
                                                                ' left over from an earlier copy.
                                                                UtilContents.ClipboardClearData()
                                                                revHwpCtrl.UtilHwp.SetPos(lawTablePart.m_pos_list, lawTablePart.m_pos_para, lawTablePart.m_pos_posi)
                                                                revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                                revHwpCtrl.UtilHwp.Copy()
                                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                cmdHwpCtrl.UtilHwp.Paste()
                                                            ElseIf chdPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                                ' Formula child: the whole source paragraph is
                                                                ' selected and copied, not just a control.
                                                                revHwpCtrl.UtilHwp.MovePos(chdPart.m_pos_list, chdPart.m_pos_para, 0)
                                                                revHwpCtrl.UtilHwp.SelectPara()
                                                                revHwpCtrl.UtilHwp.Copy()
                                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                                cmdHwpCtrl.UtilHwp.Paste()
                                                            Else
                                                                ' Every child that is not an image, table or formula
                                                                ' is written through `WriteRevIdxCont` with the same
                                                                ' view, law type and both areas.
                                                                WriteRevIdxCont(chdPart, lawType, LawViewType, cmdHwpCtrl, revHwpCtrl)
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            Else
                                                ' Leaf part in the other views: the parent's text
                                                ' comes directly before the part's own text, both in
                                                ' blue after the indent prefix, with no separator
                                                ' between them. Each text has its revision history
                                                ' removed under the same `Detail_Sub_Y_Item`
                                                ' exception.
                                                If revLawPart.m_child_list Is Nothing Then
                                                    If LawViewType = FrameWork.Com.LawViewType.JomunView Or _
                                                            LawViewType = FrameWork.Com.LawViewType.EditView Then
                                                        ATFMContextInsert(revLawPart, cmdHwpCtrl, revHwpCtrl)
                                                    Else
                                                        If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                            setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                        Else
                                                            Dim strParentContText As String = revLawPart.m_ctxt_cont.Trim()
                                                            If Not (revLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso revLawPart.m_indx_type = LawPartType.Detail_Sub_Y_Item) Then
                                                                strParentContText = IndexStyleUtil.RemoveRevisionHistory(strParentContText, lawType)
                                                            End If

                                                            Dim strParentHaengText As String = revLawPart.m_pppp_lawi.m_ctxt_cont.Trim()
                                                            If Not (revLawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso revLawPart.m_pppp_lawi.m_indx_type = LawPartType.Detail_Sub_Y_Item) Then
                                                                strParentHaengText = IndexStyleUtil.RemoveRevisionHistory(strParentHaengText, lawType)
                                                            End If
                                                            cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type) + strParentHaengText + strParentContText, RGB(0, 0, 255))
                                                        End If
                                                    End If
                                                Else
                                                    ' Part with children: its own text is written first,
                                                    ' with revision history removed in every case here.
                                                    ' Its children are written after it in list order.
                                                    If Not revLawPart.m_ctxt_cont Is Nothing Then
                                                        If LawViewType = FrameWork.Com.LawViewType.JomunView Or _
                                                            LawViewType = FrameWork.Com.LawViewType.EditView Then
                                                            ATFMContextInsert(revLawPart, cmdHwpCtrl, revHwpCtrl)
                                                        Else
                                                            If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                                setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                            Else
                                                                cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type) + IndexStyleUtil.RemoveRevisionHistory(revLawPart.m_ctxt_cont.Trim(), lawType), RGB(0, 0, 255))
                                                            End If
                                                        End If
                                                    End If
                                                    ' Same child handling as above, with one difference:
                                                    ' a table child is copied from its own list and
                                                    ' paragraph at offset 0, without going down to its
                                                    ' first cell and without clearing the clipboard.
                                                    For Each chdLawPart As LawPart In revLawPart.m_child_list
                                                        If chdLawPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(chdLawPart.m_pos_list, chdLawPart.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()
                                                        ElseIf chdLawPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(chdLawPart.m_pos_list, chdLawPart.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()
                                                        ElseIf chdLawPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                            revHwpCtrl.UtilHwp.MovePos(chdLawPart.m_pos_list, chdLawPart.m_pos_para, 0)
                                                            revHwpCtrl.UtilHwp.SelectPara()
                                                            revHwpCtrl.UtilHwp.Copy()
                                                            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                            cmdHwpCtrl.UtilHwp.Paste()
                                                        Else
                                                            WriteRevIdxCont(chdLawPart, lawType, LawViewType, cmdHwpCtrl, revHwpCtrl)
                                                        End If
                                                    Next
                                                End If
                                            End If

                                        ElseIf revLawGrp.m_rev_area = LawRevPartArea.BASE_ARTICLE_TITLE Then
                                            ' Article title area: the part's own text is never
                                            ' written, only its children are. They are copied or
                                            ' written as in the base article paths, and the table
                                            ' child goes down to its first cell and clears the
                                            ' clipboard first.
                                            If Not revLawPart.m_ctxt_cont Is Nothing Then
                                                For Each childPart As LawPart In revLawPart.m_child_list
                                                    If childPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                                                        revHwpCtrl.UtilHwp.MovePos(childPart.m_pos_list, childPart.m_pos_para, 0)
                                                        revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                        revHwpCtrl.UtilHwp.Copy()
                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                        cmdHwpCtrl.UtilHwp.Paste()
                                                    ElseIf childPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                                        Dim lawTablePart As LawPart = childPart
                                                        If Not childPart.m_child_list Is Nothing AndAlso childPart.m_child_list.Count > 0 Then
                                                            lawTablePart = childPart.m_child_list.Item(0)
                                                            If Not lawTablePart.m_child_list Is Nothing AndAlso lawTablePart.m_child_list.Count > 0 Then
                                                                lawTablePart = lawTablePart.m_child_list.Item(0)
                                                            End If
                                                        End If
                                                        UtilContents.ClipboardClearData()
                                                        revHwpCtrl.UtilHwp.SetPos(lawTablePart.m_pos_list, lawTablePart.m_pos_para, lawTablePart.m_pos_posi)
                                                        revHwpCtrl.UtilHwp.SelectCtrlReverse()
                                                        revHwpCtrl.UtilHwp.Copy()
                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                        cmdHwpCtrl.UtilHwp.Paste()
                                                    ElseIf childPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                                                        revHwpCtrl.UtilHwp.MovePos(childPart.m_pos_list, childPart.m_pos_para, 0)
                                                        revHwpCtrl.UtilHwp.SelectPara()
                                                        revHwpCtrl.UtilHwp.Copy()
                                                        cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                                        cmdHwpCtrl.UtilHwp.Paste()
                                                    Else
                                                        WriteRevIdxCont(childPart, lawType, LawViewType, cmdHwpCtrl, revHwpCtrl)
                                                    End If
                                                Next
                                            End If

                                        Else
                                            ' `iCase1Case2` only merges the two case areas into
                                            ' one flag, which the next test uses.
                                            Dim iCase1Case2 As Integer = 0

                                            If revLawGrp.m_rev_area = LawRevPartArea.CASE_ITEM1 OrElse _
                                            revLawGrp.m_rev_area = LawRevPartArea.CASE_ITEM2 Then
                                                iCase1Case2 = 1
                                            End If

                                            ' Case, addition and remark items are written as the
                                            ' result of `splitForeTailText` with `False`. The
                                            ' proviso items below call the same helper with
                                            ' `True`. Neither path adds an indent prefix or
                                            ' removes revision history.
                                            If iCase1Case2 = 1 OrElse revLawGrp.m_rev_area = LawRevPartArea.ADDITION_ITEM _
                                                OrElse revLawGrp.m_rev_area = LawRevPartArea.REMARK_ITEM Then

                                                cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.INSERT, LawViewType.entire)

                                                If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                    setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                Else
                                                    Dim strItemHangTexts As String = UtilString.splitForeTailText(revLawPart.m_ctxt_cont, False)
                                                    cmdHwpCtrl.UtilHwp.InsertColorText(strItemHangTexts, RGB(0, 0, 255))
                                                End If

                                            ElseIf revLawGrp.m_rev_area = LawRevPartArea.PROVISO_ITEM1 OrElse revLawGrp.m_rev_area = LawRevPartArea.PROVISO_ITEM2 Then
                                                ' Proviso items get the insert style for their index
                                                ' type and then the text from `splitForeTailText`
                                                ' with `True`, in blue. Content with an `<img` tag
                                                ' goes through the image routine instead.
                                                cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.INSERT, LawViewType.entire)

                                                If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                    setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                Else
                                                    Dim strProviHangTexts As String = UtilString.splitForeTailText(revLawPart.m_ctxt_cont, True)
                                                    cmdHwpCtrl.UtilHwp.InsertColorText(strProviHangTexts, RGB(0, 0, 255))
                                                End If
                                            ElseIf revLawGrp.m_rev_area = LawRevPartArea.PARAGRAPH_HEAD_HANG_BODY Then
                                                ' Paragraph head, hang and body area: revision
                                                ' history is removed under the `Detail_Sub_Y_Item`
                                                ' exception. An item whose `m_item_mno` is 1 is
                                                ' written without the indent prefix, and every other
                                                ' item gets it.
                                                cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.INSERT, LawViewType.entire)
                                                If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                                    setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, revLawGrp.m_rev_area)
                                                Else
                                                    Dim strContText As String = revLawPart.m_ctxt_cont.Trim()
                                                    If Not (revLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso revLawPart.m_indx_type = LawPartType.Detail_Sub_Y_Item) Then
                                                        strContText = IndexStyleUtil.RemoveRevisionHistory(strContText, lawType)
                                                    End If
                                                    If revLawPart.m_item_mno = 1 Then
                                                        cmdHwpCtrl.UtilHwp.InsertColorText(strContText, RGB(0, 0, 255))
                                                    Else
                                                        cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type) + strContText, RGB(0, 0, 255))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            ElseIf revLawGrp.m_rev_type = LawRevPartType.RVSN_CONT AndAlso (revLawPart.m_indx_type > LawPartType.Detail_Sub_Item) Then
                                ' Revised-content parts deeper than `Detail_Sub_Item` always start
                                ' a new paragraph at the current paragraph's end. Their images go
                                ' through the image routine with the paragraph-head area. An item
                                ' numbered 1 skips the indent prefix, as above, but revision
                                ' history is removed in every case.
                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                cmdHwpCtrl.UtilHwp.setHwpStyle(revLawPart.m_indx_type, LawWorkDetType.INSERT, LawViewType.entire)
                                If revLawPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
                                    setImageContentsToCommand(revHwpCtrl, cmdHwpCtrl, revLawPart, LawRevPartArea.PARAGRAPH_HEAD_HANG_BODY)
                                Else
                                    If revLawPart.m_item_mno = 1 Then
                                        cmdHwpCtrl.UtilHwp.InsertColorText(IndexStyleUtil.RemoveRevisionHistory(revLawPart.m_ctxt_cont.Trim(), lawType), RGB(0, 0, 255))
                                    Else
                                        cmdHwpCtrl.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revLawPart.m_indx_type) + _
                                                                           IndexStyleUtil.RemoveRevisionHistory(revLawPart.m_ctxt_cont.Trim(), lawType), RGB(0, 0, 255))
                                    End If

                                End If
                            End If

                            '표영역내의 내용은 insert 명령에서 행 삽입, 레벨 다운을 위한 명령에서 처리한다.
                            If revLawGrp.m_rev_type = LawRevPartType.RVSN_BEFR OrElse revLawGrp.m_rev_type = LawRevPartType.ARCH Then '개정이전
                                ' The table block works on a clone of the part, so the `Find`
                                ' lookups below read the clone's child list.
                                Dim tmpLawPart As LawPart = DirectCast(revLawPart.Clone, LawPart)
                                If revLawGrp.m_rev_area = LawRevPartArea.TABLE_NAME_ROW Then
                                    ' Every table path needs the source area. When `revHwpCtrl` is
                                    ' Nothing, the table areas are skipped without writing
                                    ' anything.
                                    If Not revHwpCtrl Is Nothing Then
                                        ' `Find` returns the first table child, or Nothing. When
                                        ' there is none, the first contents under the part's table
                                        ' are used instead.
                                        Dim tmpLawPartChild As LawPart = tmpLawPart.m_child_list.Find(AddressOf findTableArea)
                                        Dim MultiTable As String = ""
                                        Dim LawPartTable As LawPart = TableCellUtils.getTablePart(tmpLawPart)
                                        If tmpLawPartChild Is Nothing Then
                                            tmpLawPartChild = TableCellUtils.getTableFilsChildContents(LawPartTable)
                                        End If
                                        If Not tmpLawPartChild Is Nothing Then
                                            '다중행 복사
                                            If Not LawPartTable Is Nothing AndAlso Not LawPartTable.m_child_list Is Nothing AndAlso LawPartTable.m_child_list.Count > 0 Then
                                                ' A table part with children is read through the
                                                ' multi-row overload of `GetMultiRowData`. A table
                                                ' part with no children is read as a single table
                                                ' from the child's list, paragraph and offset.
                                                MultiTable = TableCellUtils.GetMultiRowData(revHwpCtrl, tmpLawPartChild.m_pos_list, tmpLawPartChild.m_pos_para, tmpLawPartChild.m_pos_posi, LawPartTable)
                                            Else
                                                MultiTable = TableCellUtils.GetTableData(revHwpCtrl, tmpLawPartChild.m_pos_list, tmpLawPartChild.m_pos_para, tmpLawPartChild.m_pos_posi)
                                            End If

                                            ' A new line is started only when the current
                                            ' paragraph holds text, so the table is never pasted
                                            ' into the middle of existing text.
                                            If cmdHwpCtrl.UtilHwp.GetParaText.Trim.Length > 0 Then
                                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                            End If
                                            ' `PasteClip` is tried first. If it fails, the current
                                            ' selection in the source area is copied and pasted. A
                                            ' paragraph break always follows the table.
                                            If Not cmdHwpCtrl.UtilHwp.PasteClip() Then
                                                revHwpCtrl.UtilHwp.Copy()
                                                cmdHwpCtrl.UtilHwp.Paste()
                                            End If
                                            cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                        End If
                                    End If
                                ElseIf revLawGrp.m_rev_area = LawRevPartArea.TABLE_NAME_ROW_NAME Then
                                    If Not revHwpCtrl Is Nothing Then
                                        Dim tmpLawPartCellName As LawPart = tmpLawPart.m_child_list.Find(AddressOf findCellname)
                                        Dim Rowname As String = ""
                                        ' The caret is saved into the shared position variables
                                        ' before the row is read. This saved position, not the one
                                        ' after the statement, is what the context-item step below
                                        ' uses for this group.
                                        If Not tmpLawPartCellName Is Nothing Then
                                            '다중행 복사
                                            cmdHwpCtrl.UtilHwp.GetPos(rowpos, rowcount, htmlposy)

                                            Dim lawPartCell As LawTbCell = TableCellUtils.getCellPart(tmpLawPartCellName)   '원문 복사에서의 삽입은 row삽입을 하지않아 상위셀이 없을 수 있음. row삽입이 되어있는지  lawpartcell.cell_psi_copy로 판단하지않는 경우 값이 null혹은 empty일 경우 오류가 날 수 있음.
                                            ' The depth starts at 0 and is filled in by
                                            ' `getChildCellDepth` for the cell. It is passed to
                                            ' `GetRowData` together with the header cell's list,
                                            ' paragraph and offset.
                                            Dim depth As Integer = 0
                                            TableCellUtils.getChildCellDepth(lawPartCell, depth)

                                            Rowname = TableCellUtils.GetRowData(revHwpCtrl, lawPartCell, tmpLawPartCellName.m_pos_list, tmpLawPartCellName.m_pos_para, tmpLawPartCellName.m_pos_posi, depth)
                                            If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                            End If
                                            ' This path pastes only through `PasteClip` and has no
                                            ' fallback copy from the source area. A paragraph
                                            ' break is made after it either way.
                                            cmdHwpCtrl.UtilHwp.PasteClip()
                                            cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                        End If
                                    End If
                                ElseIf revLawGrp.m_rev_area = LawRevPartArea.TABLE_NAME_ROW_VALUE Then
                                    If Not revHwpCtrl Is Nothing Then
                                        ' The value cell is the first child cell that is not a
                                        ' header. Its data is read through `GetCellData` at the
                                        ' cell's position and pasted with the same fallback as the
                                        ' table path.
                                        Dim tmpLawPartCellValue As LawPart = tmpLawPart.m_child_list.Find(AddressOf findValue)
                                        Dim cellData As String = ""
                                        If Not tmpLawPartCellValue Is Nothing Then
                                            cellData = TableCellUtils.GetCellData(revHwpCtrl, tmpLawPartCellValue.m_pos_list, tmpLawPartCellValue.m_pos_para, tmpLawPartCellValue.m_pos_posi)
                                            If cmdHwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                                                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                                                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
                                            End If
                                            If Not cmdHwpCtrl.UtilHwp.PasteClip() Then
                                                revHwpCtrl.UtilHwp.Copy()
                                                cmdHwpCtrl.UtilHwp.Paste()
                                            End If
                                            cmdHwpCtrl.UtilHwp.InsertEnter(True)
                                        End If
                                    End If
                                End If
                            End If

                        Next
                    Next
                End If

                ' When the group has contents, they are parsed into a new context item. The item's
                ' position is set from the caret saved last for this group, which is after the
                ' statement, or after the header-row read when one ran. The style derived from
                ' that item is then applied at the caret.
                If Not (revCont.Contents Is Nothing) AndAlso Not (revCont.Contents.ToString() = "") Then 'Generic 제거--> ToString()으로 수정
                    Dim newCtxt As LawPart = IndexParser.NEW_CTXT_ITEM(revCont.Contents.ToString().Trim)
                    If Not newCtxt Is Nothing Then
                        newCtxt.m_pos_list = rowpos
                        newCtxt.m_pos_para = rowcount
                        newCtxt.m_pos_posi = htmlposy
                        cmdHwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(newCtxt))
                    End If
                End If
                '사용자입력 개정이력 처리
                If Not revCont.m_is_fixed_revl Then
                    ' Only groups that are not fixed need this reset. Fixed groups were already
                    ' set back to black right after their fragment was inserted.
                    cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
                End If

            Next

            ' Runs once, after all groups are written, and covers every control object in the
            ' command area, including objects that were there before this call.
            cmdHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(False, True)
        End If
    End Sub

    ''' <summary>
    ''' Predicates for the table areas of a 표 revision: the table itself, a header (name) cell and
    ''' a value cell.
    ''' </summary>
    Private Function findTableArea(ByVal part As LawPart) As Boolean
        ' Used with `List.Find`, which returns the first child that matches, or Nothing when none
        ' does.
        Return part.m_ctxt_type = LawCommonCd.ContextType.TableCode
    End Function

    Private Function findCellname(ByVal part As LawPart) As Boolean
        ' `AndAlso` tests the context type before the `DirectCast`, so only cell-code parts are
        ' cast to `LawTbCell`. A header cell matches here.
        Return part.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso DirectCast(part, LawTbCell).IsHeader
    End Function

    Private Function findValue(ByVal part As LawPart) As Boolean
        ' Matches cell-code parts that are not headers, meaning value cells. The cast is guarded
        ' by the type test, as in `findCellname`.
        Return part.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso Not DirectCast(part, LawTbCell).IsHeader
    End Function
End Class
