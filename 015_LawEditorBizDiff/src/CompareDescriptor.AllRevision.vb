' Builds the before and after text for a law part that a revision replaces as a whole, and stores
' the pair on a RevCompInfo as a SUBSTITUTE entry. setAllRevision picks one branch by the revision
' area. Each branch composes "out" (current text) from the part and "out_after" (revised text)
' from its connected part, with marks from RevMarkerUtils. Some branches call getPartRevision for
' the neighbouring area and flag that area's substitute diff props as used. All paths then reach a
' shared tail that may append the omission and same-as-current markers, registers the original and
' modified parts, trims both texts and writes them.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.util.com

Partial Public Class CompareDescriptor

#Region " 현행 법령 사이에서 찾은 것을 대치 "

    ''' <summary>
    ''' Fills compareInfo in place with the current and revised text of currLaw for diffArea.
    ''' currLaw is a ByVal reference, so reassigning it below does not change the caller's variable.
    ''' </summary>
    Private Sub setAllRevision(ByRef compareInfo As RevCompInfo, ByVal currLaw As LawPart, ByVal diffArea As LawRevPartArea)
        Try
            ' A part that is not on the current-law side but has a connected part is swapped for
            ' that connected part. Every branch below can then read current text from currLaw, and
            ' revised text from currLaw.m_conn_lawi or from currLaw again when there is no
            ' connection.
            If currLaw.m_is_curr = False Then
                If currLaw.m_conn_lawi IsNot Nothing Then
                    currLaw = CType(currLaw.m_conn_lawi, LawPart)
                End If
            End If

            ' If diffArea matches none of the branches, both strings stay empty and reach goto_out
            ' that way.
            Dim out As String = ""
            Dim out_after As String = ""

            ' A part whose 각 호 외의 부분 (SUBL_ELSE) is given anew shows that text alone on each side, marked; one whose
            ' 각 호 (SUB_LIST) are, its text as it stands and the 호 marked under it.
            If diffArea = LawRevPartArea.SUBL_ELSE Or diffArea = LawRevPartArea.SUB_LIST Then
                ' Element 0 is currLaw and element 1 is its connected part, falling back to
                ' currLaw itself. Under SUB_LIST the part's own text uses mark type NONE and each
                ' entry of that side's m_child_list is appended marked ITEMS. Under SUBL_ELSE only
                ' the part's text is produced, marked ITEMS.
                Dim sides As String() = {currLaw, If(currLaw.m_conn_lawi, currLaw)}.Select(Function(side) RevMarkerUtils.getLawContentsDescWithMark(side, If(diffArea = LawRevPartArea.SUB_LIST, RevMartType.NONE, RevMartType.ITEMS), True, False) &
                    If(diffArea = LawRevPartArea.SUB_LIST, String.Concat(side.m_child_list.Select(Function(c) RevMarkerUtils.getLawContentsDescWithMark(c, RevMartType.ITEMS, True, True))), "")).ToArray()
                out = sides(0)
                out_after = sides(1)
                GoTo goto_out
            End If
            ' NONE is ALL (018 LawRevPartArea): a part given anew shows whole on each side.
            If diffArea = LawRevPartArea.ALL Or diffArea = LawRevPartArea.VIEW_HD Then
                ' ret is passed as True to every getLawContentsDescWithMark call in this branch.
                ' ret2 starts False and is tested only after it has been handed to
                ' getAbbrIndexTypeDesc.
                Dim ret2 As Boolean = False
                Dim ret As Boolean = True
                Dim is_all_symbol_need As String = [Structure].IndexParser.getAbbrIndexTypeDesc(currLaw, ret2)
                ' Each side makes the same three-way choice. An ADD_TYPE part with m_item_mno 1
                ' gets one space before its marked text. Otherwise, when ret2 came back True, the
                ' side is two spaces plus the abbreviated description in angle brackets, e.g. "
                ' <" + desc + ">". Otherwise it is the marked text itself.
                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1 Then
                    ' The current side is NTrim'med, while the revised side is TrimLeft'ed in the
                    ' first case and left as returned in the third.
                    out = " " + UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.ITEMS, ret, True, True), False)
                ElseIf ret2 = True Then
                    out = "  <" + is_all_symbol_need + ">"
                Else
                    out = UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.ITEMS, ret, True, True), False)
                End If
                If currLaw.m_conn_lawi IsNot Nothing Then
                    If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1 Then
                        out_after = " " + UtilString.TrimLeft(RevMarkerUtils.getLawContentsDescWithMark(currLaw.m_conn_lawi, RevMartType.ITEMS, ret, True, True))
                    ElseIf ret2 = True Then
                        out_after = "  <" + is_all_symbol_need + ">"
                    Else
                        out_after = RevMarkerUtils.getLawContentsDescWithMark(currLaw.m_conn_lawi, RevMartType.ITEMS, ret, True, True)
                    End If
                Else
                    ' With no connected part, the revised side is the current part's full marked
                    ' text, without the ADD_TYPE or ret2 variants used above.
                    out_after = RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.ITEMS, ret, True, True)
                End If
                GoTo goto_out
            End If

            If diffArea = LawRevPartArea.SECT_INDX_CONT Or diffArea = LawRevPartArea.SECT_INDX Then
                ' When the heading area is substituted, the content area goes into the same
                ' output. getPartRevision is asked for SECT_CONT of this part, and its m_curr_cont
                ' / m_revv_cont are spliced in after the symbol and head text.
                Dim subs As RevCompInfo = Me.getPartRevision(currLaw, LawRevPartArea.SECT_CONT, True)
                ' Substitute props for SECT_CONT, GOVR, HDCT and HDLM are flagged isUsed because
                ' their content is already folded into this output. Null entries and other
                ' revision types are left untouched.
                If currLaw.m_diff_prop_list IsNot Nothing Then
                    For Each idp As DiffProps In currLaw.m_diff_prop_list
                        If (idp IsNot Nothing) AndAlso idp.m_rev_type = LawRevPartType.PART_SUBSTITUTE Then
                            If (idp.diffArea = LawRevPartArea.SECT_CONT Or idp.diffArea = LawRevPartArea.GOVR Or idp.diffArea = LawRevPartArea.HDCT Or idp.diffArea = LawRevPartArea.HDLM) Then
                                idp.isUsed = True
                            End If
                        End If
                    Next
                End If

                ' The leading text is one space for an ADD_TYPE part whose m_item_mno is 1.
                ' Otherwise it is what ITEM_TYPE_INDT_TEXT returns for the part's index type with
                ' 0 as the second argument. The same rule repeats in the later branches.
                If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                    out = " "
                Else
                    out = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                End If

                ' The current side is the leading text + TrimLeft of (marked symbol + head content
                ' m_frhd_data.m_cont_data marked ITEMS + plain current content from subs).
                ' TrimLeft acts only on that concatenation, so the leading text itself survives.
                out += UtilString.TrimLeft(RevMarkerUtils.getLawSymbolWithMark(currLaw) + _
                       RevMarkerUtils.setMark(currLaw.m_frhd_data.m_cont_data, RevMartType.ITEMS, True, True) + _
                       subs.m_curr_cont)

                If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                    out_after = " "
                Else
                    out_after = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                End If
                ' The revised side takes the symbol and head content from the connected part when
                ' one exists. It then appends subs' revised content with ADD_MARK_ALL, so the
                ' revised text carries a full add mark where the current side stays plain.
                If currLaw.m_conn_lawi IsNot Nothing Then
                    out_after += UtilString.TrimLeft((RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)) + _
                                 RevMarkerUtils.setMark(currLaw.m_conn_lawi.m_frhd_data.m_cont_data, RevMartType.ITEMS, True, True))
                Else
                    out_after += UtilString.TrimLeft((RevMarkerUtils.getLawSymbolWithMark(currLaw)) + _
                                 RevMarkerUtils.setMark(currLaw.m_frhd_data.m_cont_data, RevMartType.ITEMS, True, True))
                End If
                out_after += RevMarkerUtils.setMark(subs.m_revv_cont, RevMartType.ADD_MARK_ALL, True, True)
                ' Each m_rrtl_list entry adds another area, chosen by its m_hdtl_type, through
                ' getPartRevision. Current and revised pieces are appended as a pair, so a skip
                ' affects both sides. For example, if out already ends with "A." and
                ' subs1.m_curr_cont is "A.", neither side gets that piece.
                For Each rrtl As TextSplitData In currLaw.m_rrtl_list
                    Dim subs1 As RevCompInfo = Me.getPartRevision(currLaw, rrtl.m_hdtl_type, True)
                    ''!중복 문장이 있는지 확인
                    If Not out.EndsWith(subs1.m_curr_cont) Then
                        out += subs1.m_curr_cont
                        out_after += RevMarkerUtils.setMark(subs1.m_revv_cont, RevMartType.ADD_MARK_ALL, True, True)
                    End If

                Next
                GoTo goto_out
            End If
            If diffArea = LawRevPartArea.SECT_CONT Or diffArea = LawRevPartArea.GOVR Or diffArea = LawRevPartArea.HDCT Or diffArea = LawRevPartArea.HDLM Then
                ' This branch mirrors the one above for a substituted content area.
                ' getPartRevision fetches SECT_INDX, and the SECT_INDX / SECT_INDX_CONT substitute
                ' props are flagged isUsed.
                Dim subs As RevCompInfo = Me.getPartRevision(currLaw, LawRevPartArea.SECT_INDX, True)
                For Each idp As DiffProps In currLaw.m_diff_prop_list
                    If (idp IsNot Nothing) AndAlso idp.m_rev_type = LawRevPartType.PART_SUBSTITUTE Then
                        If idp.diffArea = LawRevPartArea.SECT_INDX Or idp.diffArea = LawRevPartArea.SECT_INDX_CONT Then
                            idp.isUsed = True
                        End If
                    End If
                Next
                If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                    out = " "
                Else
                    out = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                End If
                ' The current side is the leading text + trimmed symbol + plain index text from
                ' subs + the whole part's tail text (getTailText with ALL) marked ITEMS. Here the
                ' index piece sits before the marked tail rather than after a head.
                out += RevMarkerUtils.getLawSymbolWithMark(currLaw).Trim + _
                       subs.m_curr_cont + _
                       RevMarkerUtils.setMark(currLaw.getTailText(LawRevPartArea.ALL), RevMartType.ITEMS, True, True)

                If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                    out_after = " "
                Else
                    out_after = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                End If

                ' The revised side places subs' revised index text, fully add-marked, between the
                ' symbol and the tail. Symbol and tail come from the connected part when there is
                ' one.
                If currLaw.m_conn_lawi IsNot Nothing Then
                    out_after += RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi).Trim + _
                                 RevMarkerUtils.setMark(subs.m_revv_cont, RevMartType.ADD_MARK_ALL, True, True) + _
                                 RevMarkerUtils.setMark(currLaw.m_conn_lawi.getTailText(LawRevPartArea.ALL), RevMartType.ITEMS, True, True)
                Else
                    out_after += RevMarkerUtils.getLawSymbolWithMark(currLaw).Trim + _
                                 RevMarkerUtils.setMark(subs.m_revv_cont, RevMartType.ADD_MARK_ALL, True, True) + _
                                 RevMarkerUtils.setMark(currLaw.getTailText(LawRevPartArea.ALL), RevMartType.ITEMS, True, True)
                End If

                GoTo goto_out
            End If

            If diffArea = LawRevPartArea.CONTENTS_INDX Then
                Dim work_curr_cont As String = ""
                Dim work_revv_cont As String = ""
                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ARTICLE Then
                    ''! 조건부 색인 
                    work_curr_cont = [Structure].IndexParser.LAW_CONT_DESC(currLaw, False, LawRevPartArea.ALL)
                    If currLaw.m_conn_lawi IsNot Nothing Then
                        work_revv_cont = [Structure].IndexParser.LAW_CONT_DESC(currLaw.m_conn_lawi, False, LawRevPartArea.ALL)
                    Else
                        work_revv_cont = [Structure].IndexParser.LAW_CONT_DESC(currLaw, False, LawRevPartArea.ALL)
                    End If
                Else
                    ''!내용 정보 우선 처리 
                    If currLaw.m_ctxt_type = LawCommonCd.ContextType.GOVR Then
                        work_curr_cont = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                        work_curr_cont += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            work_revv_cont = RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)
                            work_revv_cont += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw.m_conn_lawi), RevMartType.ITEMS, True, True)
                        Else
                            work_revv_cont = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                            work_revv_cont += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                        End If
                    Else
                        work_curr_cont = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            work_revv_cont = RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            work_revv_cont = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        End If
                    End If

                    If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                        out = " "
                    Else
                        out = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                    End If

                    If (CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ADD_TYPE And CType(currLaw, LawPartDtl).m_item_mno = 1) Then
                        out_after = " "
                    Else
                        out_after = [Structure].IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                    End If

                    ' Both work strings are TrimLeft'ed before being appended after the leading
                    ' text, so their own leading blanks do not add to it.
                    out += UtilString.TrimLeft(work_curr_cont)
                    out_after += UtilString.TrimLeft(work_revv_cont)
                End If

                GoTo goto_out
            End If

            If diffArea = LawRevPartArea.ORIGIN Or diffArea = LawRevPartArea.EXAMPLE Or diffArea = LawRevPartArea.EXPL Then
                ' For KEY_INFO, the current side is m_ctxt_cont marked ITEMS. The revised side is
                ' marked only when the part has an EXPL diff area; otherwise it is the bare
                ' m_ctxt_cont of the connected part or of currLaw.
                If currLaw.m_ctxt_type = LawCommonCd.ContextType.KEY_INFO Then
                    out = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)

                    ''! 문장 설명이 사라진 경우 처리
                    If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            out_after = RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            out_after = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        End If
                    Else
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            out_after = CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont
                        Else
                            out_after = CType(currLaw, LawPartDtl).m_ctxt_cont
                        End If

                    End If

                ElseIf currLaw.m_ctxt_type = LawCommonCd.ContextType.GOVR And _
                    CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ARTICLE Then '' 조문 처리 
                    ' For an article heading, an ADD revision or an EXAMPLE area marks the symbol.
                    ' An ORIGIN area replaces the symbol with marked m_ctxt_cont. Otherwise the
                    ' symbol appears unmarked.
                    If DiffUtils.hasDiffType(currLaw, LawRevPartType.ADD, LawRevPartArea.ALL, Nothing) Or DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                        out = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw), RevMartType.ITEMS, True, True)
                    ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                        out = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                    Else
                        out = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                    End If

                    ' For an article body, EXPL marks the contents, and ORIGIN adds nothing
                    ' because the replaced title is copied into the heading. Otherwise the
                    ' contents appear plain. Worked case: with only ORIGIN, out is marked
                    ' m_ctxt_cont alone; with only EXPL, out is the unmarked symbol followed by
                    ' the marked contents.
                    If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                        out += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                    ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                        ''제목이 대치되어 원문과 대치영역에 복사된 건.
                        out += ""
                    Else
                        out += [Structure].IndexParser.getLawContents(currLaw)
                    End If


                    ' The revised side applies the same tests, still asked of currLaw. It reads
                    ' symbol, m_ctxt_cont and contents from the connected part when present.
                    If currLaw.m_conn_lawi IsNot Nothing Then
                        If DiffUtils.hasDiffType(currLaw, LawRevPartType.ADD, LawRevPartArea.ALL, Nothing) Or DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                            out_after = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            out_after = RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            out_after = RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)
                        End If

                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                            out_after += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw.m_conn_lawi), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            '''제목이 대치되어 원문과 대치영역에 복사된 건.
                        Else
                            out_after += [Structure].IndexParser.getLawContents(currLaw.m_conn_lawi)
                        End If

                    Else
                        ' With no connected part, the revised side is built from currLaw exactly
                        ' as the current side was, so both come out identical.
                        If DiffUtils.hasDiffType(currLaw, LawRevPartType.ADD, LawRevPartArea.ALL, Nothing) Or DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                            out_after = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            out_after = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            out_after = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                        End If

                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                            out_after += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            ''제목이 대치되어 원문과 대치영역에 복사된 건.
                        Else
                            out_after += [Structure].IndexParser.getLawContents(currLaw)
                        End If


                    End If
                ElseIf currLaw.m_ctxt_type = LawCommonCd.ContextType.GOVR And _
                    CType(currLaw, LawPartDtl).m_indx_type < LawPartType.ARTICLE Then ''편 ~ 목 
                    ' Parts whose index type is below ARTICLE skip the ADD test. EXAMPLE marks the
                    ' symbol, ORIGIN shows marked m_ctxt_cont, and EXPL shows the symbol unmarked
                    ' because the contents carry the mark. With none of these, the symbol itself
                    ' is marked.
                    If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                        out = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw), RevMartType.ITEMS, True, True)
                    ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                        out += RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                    ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                        out += RevMarkerUtils.getLawSymbolWithMark(currLaw)
                    Else
                        out += RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw), RevMartType.ITEMS, True, True)
                    End If

                    If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                        out += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                    ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                        ''제목이 대치되어 원문과 대치영역에 복사된 건.
                    Else
                        out += [Structure].IndexParser.getLawContents(currLaw)
                    End If

                    ' On the revised side, any case other than EXAMPLE or ORIGIN shows the symbol
                    ' unmarked, and the body follows the same EXPL / ORIGIN / plain rule as the
                    ' current side.
                    If currLaw.m_conn_lawi IsNot Nothing Then
                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                            out_after = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            out_after = RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            out_after = RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)
                        End If

                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                            out_after += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw.m_conn_lawi), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            '''제목이 대치되어 원문과 대치영역에 복사된 건.
                        Else
                            out_after += [Structure].IndexParser.getLawContents(currLaw.m_conn_lawi)
                        End If


                    Else
                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXAMPLE) Then
                            out_after = RevMarkerUtils.setMark(RevMarkerUtils.getLawSymbolWithMark(currLaw), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            out_after = RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_ctxt_cont, RevMartType.ITEMS, True, True)
                        Else
                            out_after = RevMarkerUtils.getLawSymbolWithMark(currLaw)
                        End If


                        If DiffUtils.hasDiffArea(currLaw, LawRevPartArea.EXPL) Then
                            out_after += RevMarkerUtils.setMark([Structure].IndexParser.getLawContents(currLaw), RevMartType.ITEMS, True, True)
                        ElseIf DiffUtils.hasDiffArea(currLaw, LawRevPartArea.ORIGIN) Then
                            '''제목이 대치되어 원문과 대치영역에 복사된 건.
                        Else
                            out_after += [Structure].IndexParser.getLawContents(currLaw)
                        End If
                    End If
                End If

                GoTo goto_out
            End If

goto_out:

            ''! 생략 처리 
            If out.Contains("(생  략)") = False Then
                ' The markers are added only when out does not already contain "(생  략)". The part
                ' must be a GOVR-context article with no child diff and no SUBSTITUTE diff of its
                ' own, with exactly one child whose m_is_indx_symb_prn is False. Then trailing
                ' blanks are trimmed from both sides and " (생  략)" and " (현행과 같음)" are appended.
                ' For example, such an article whose single child is unchanged ends as "... (생
                ' 략)" against "... (현행과 같음)".
                If currLaw.m_ctxt_type = LawCommonCd.ContextType.GOVR AndAlso _
                   CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ARTICLE AndAlso _
                   currLaw.m_has_child_diff = False AndAlso _
                   DiffUtils.hasDiffType(currLaw, LawRevPartType.SUBSTITUTE, LawRevPartArea.ALL, Nothing) = False AndAlso _
                   currLaw.m_child_list IsNot Nothing AndAlso _
                   currLaw.m_child_list.Count = 1 AndAlso _
                   CType(currLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn = False Then
                    out = UtilString.TrimRight(out) + " (생  략)"
                    out_after = UtilString.TrimRight(out_after) + " (현행과 같음)"
                End If
            End If
            ' The current part is registered as original, and its connected part (or the current
            ' part again) as modified. This is the same pairing used to build the two texts.
            compareInfo.addOriginalPart(currLaw)
            If currLaw.m_conn_lawi IsNot Nothing Then
                compareInfo.addModifiedPart(currLaw.m_conn_lawi)
            Else
                compareInfo.addModifiedPart(currLaw)
            End If
            ' The current text gets TrimRight after NTrim with False; the revised text gets NTrim
            ' only.
            compareInfo.m_curr_cont = UtilString.TrimRight(UtilString.NTrim(out, False))
            compareInfo.m_revv_cont = UtilString.NTrim(out_after, False)
            ' The entry is typed SUBSTITUTE whichever area branch produced the text, including the
            ' case where no branch matched.
            compareInfo.m_rev_type = LawRevPartType.SUBSTITUTE
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
