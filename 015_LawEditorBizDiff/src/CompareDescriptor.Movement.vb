' Builds one comparison-table row for a law part whose revision is a movement, filling compareInfo
' with the current-law column text (currDesc) and the revised column text (revvDesc). setMovement
' first switches to the current-side part through m_conn_lawi and resolves the index symbols for
' both sides. It then takes one of three paths. The first path writes out the index symbol and the
' trailing index text when there are child diffs, or a changed index symbol with at most two diff
' props. The second path marks up changed content when other diffs or child diffs exist. The third
' path writes a condensed "(생  략)" / "(현행 … 같음)" row, scanning forward through m_next_lawi to
' group consecutive moved parts; same-index parts with an unused CHANGE_PART move_to prop there
' become separate creation rows in m_rev_comp_list through setCreation. Each path registers the
' original and modified parts on compareInfo, and the final texts are NTrim-ed and tagged
' MOVEMENT.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Partial Public Class CompareDescriptor

#Region "이동 비교"
    ''' <summary>
    ''' compareInfo is filled in place: its two content texts, its rev type and its part lists.
    ''' currLaw is the moved part, and its m_conn_lawi, when present, is the counterpart on the
    ''' other side. Every path below casts currLaw and m_conn_lawi to LawPartDtl, so both must be
    ''' LawPartDtl instances.
    ''' </summary>
    Private Sub setMovement(ByRef compareInfo As LawEditor.Biz.Structure.RevCompInfo, currLaw As LawEditor.Biz.Structure.LawPart)


        ' When currLaw is not the current-side part but is linked to one, the rest of the method
        ' works from the linked current-side part. m_conn_lawi then refers back to the
        ' revised-side counterpart.
        If Not currLaw.m_is_curr And Not currLaw.m_conn_lawi Is Nothing Then
            '이동했는지 확인
            currLaw = currLaw.m_conn_lawi
        End If

        ' Text for the current-law column, built up piece by piece in the branches below and
        ' stored into compareInfo.m_curr_cont at the end.
        Dim currDesc As String = ""

        ' Text for the revised column, stored into compareInfo.m_revv_cont at the end. Several
        ' branches fall back to a single space so that it is not empty.
        Dim revvDesc As String = ""

        'Category1 : "이동"
        'Category2 : "다른 차수"
        'Category3 : "무관한 Part 간 비교 후 추가 개정문 작성"
        Dim josa_i As String = ""

        '현재 조문 원문 색인이 없으면 하위에 개정이 있는 경우
        '상위계층개정이 아니면 항상 색기호를 출력해야 한다
        Dim currIndxSymb As String
        ' Index symbol of the revised-side counterpart. It stays empty when there is no
        ' m_conn_lawi, and in that case the branches reuse currIndxSymb for the revised side.
        Dim revvIndxSymb As String
        ' Reference text placed after the index symbol or inside the "(현행 … 같음)" wording. Which
        ' value it holds depends on the branch that filled it last.
        Dim afterContents As String

        afterContents = ""

        ' True when hasOtherDiff reports that currLaw has diffs besides the movement. It selects
        ' between the marked-up path and the condensed "(생  략)" path below.
        Dim hasOtherChibefAndho As Boolean = False

        hasOtherChibefAndho = hasOtherDiff(currLaw, LawRevPartType.MOVEMENT)

        'Set up 2014-06-26
        'Change from (m_indx_symb)-->(m_indx_symb_desc)
        '"제2조(정의) ... "를 "제2조의 순번-3"에서 "제2조의 순번-2"로 이동 
        '자 ->나목로 이동되는 경우 정확한 indx_symb_desc를 추출해야함.
        '안그랬다가 나가면 가짜, 가. 가나다 숫자로는 (2)번째이지만 인덱스가 나목로로 나와서 나오는 index가 나목로.
        '추후, 이동 전의 위치가 자목이고 이동후 위치가 나목로인 경우 케이스에서 가짜, 나목로로 기재되어 이상해진다.
        currIndxSymb = CType(currLaw, LawPartDtl).m_indx_symb

        ' Prefers the trimmed m_indx_symb_desc over the raw m_indx_symb whenever it has non-blank
        ' text, so the symbol reflects the part's actual position after the move.
        If CType(currLaw, LawPartDtl).m_indx_symb_desc IsNot Nothing AndAlso CType(currLaw, LawPartDtl).m_indx_symb_desc.Trim.Length > 0 Then
            currIndxSymb = CType(currLaw, LawPartDtl).m_indx_symb_desc.Trim
        End If

        revvIndxSymb = ""

        ' Resolves the revised-side symbol with the same preference, taking the trimmed
        ' description first and the raw symbol otherwise.
        If currLaw.m_conn_lawi IsNot Nothing Then
            revvIndxSymb = CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_symb
            If CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_symb_desc IsNot Nothing AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_symb_desc.Trim.Length > 0 Then
                revvIndxSymb = CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_symb_desc.Trim
            End If
        End If

        '하위 계층 차이가 있거나 개정정보가 두건 이하이면서 별표이면 원문색인을 별표로 출력해야 한다
        'Category1 : "이동"
        'Category2 : "다른 차수"
        'Category3 : "무관한 Part 간 비교 후 추가 개정문 작성"
        If hasChildDiff(currLaw) Or currLaw.m_diff_prop_list.Count <= 2 And DiffUtils.hasDiffArea(currLaw, LawRevPartArea.index_symb) Then
            '(2014-10-03,Set up)
            '별표 비교에서도 조문 비교처럼 색기호 뒤에 (사이 공백)처리 필요	
            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 Then
                ' This is the first path, entered when hasChildDiff is true or when there are at
                ' most two diff props and an index_symb diff area; And binds tighter than Or in
                ' that test. For the first entry of an item list (m_item_mno 1, m_item_sno 0), the
                ' leading text comes from getBlank on the content. The revised side becomes a
                ' single space when it has no counterpart or its blank is empty.
                currDesc = UtilString.getBlank(CType(currLaw, LawPartDtl).m_ctxt_cont, True)
                If currLaw.m_conn_lawi IsNot Nothing Then
                    revvDesc = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True)

                    If revvDesc.Length = 0 Then revvDesc = " "
                Else
                    revvDesc = " "
                End If
            Else
                ' Any other part type is led by the indent text IndexParser gives for its index
                ' type at level 0. Without a counterpart, the revised side reuses currLaw's type.
                currDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                If currLaw.m_conn_lawi IsNot Nothing Then
                    revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type, 0)
                Else
                    revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                End If
            End If

            ' The index symbol is appended, marked as ADV_REV_PART, only when m_is_indx_symb_prn
            ' is set. For SECT_HO_LIST and SUB_HO_LIST the periods are stripped before marking and
            ' one period is added after the mark. So a symbol "3." becomes setMark("3") & ".",
            ' which keeps the period outside the marked span.
            If CType(currLaw, LawPartDtl).m_is_indx_symb_prn = True Then
                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                    currDesc += RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                Else
                    currDesc += RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                End If
            End If

            If currLaw.m_conn_lawi IsNot Nothing Then
                If CType(currLaw.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = True Then
                    ' The period handling on the revised side is decided by currLaw's index type,
                    ' not the counterpart's, while the print flag and the symbol come from the
                    ' counterpart.
                    If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                        revvDesc += RevMarkerUtils.setMark(revvIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                    Else
                        revvDesc += RevMarkerUtils.setMark(revvIndxSymb, RevMartType.ADV_REV_PART, True, True)
                    End If
                End If
            Else
                ' Without a counterpart, the revised side repeats the current symbol, subject to
                ' currLaw's own print flag.
                If CType(currLaw, LawPartDtl).m_is_indx_symb_prn = True Then
                    If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                        revvDesc += RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                    Else
                        revvDesc += RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                    End If

                End If
            End If

            If currLaw.m_conn_lawi IsNot Nothing Then
                afterContents = IndexParser.getLawIndexDesc(currLaw, False, False)
            Else
                ' Without a counterpart, each MOVEMENT, CHANGE_SYMB_LIST or APPEND_PART diff prop
                ' replaces revvDesc outright with the marked symbol taken from its refIndexDesc.
                ' This discards the indent and symbol built above, and when several props match,
                ' the last one in m_diff_prop_list wins.
                For Each oDiffProp As DiffProps In currLaw.m_diff_prop_list
                    If oDiffProp.m_rev_type = LawRevPartType.MOVEMENT OrElse oDiffProp.m_rev_type = LawRevPartType.CHANGE_SYMB_LIST OrElse oDiffProp.m_rev_type = LawRevPartType.APPEND_PART Then
                        Dim strTmpIndxSymb As String = IndexParser.getLawSymbol(oDiffProp.refIndexDesc)
                        If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                            revvDesc = RevMarkerUtils.setMark(strTmpIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                        Else
                            revvDesc = RevMarkerUtils.setMark(strTmpIndxSymb, RevMartType.ADV_REV_PART, True, True)
                        End If
                    End If
                Next
            End If

            ' For TEMP_TEXT, m_indx_else is appended unmarked to both sides. Otherwise the current
            ' side stays plain and the revised side gets m_indx_else marked NEW_REV_PART, taken
            ' from the counterpart when there is one.
            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT Then
                currDesc += CType(currLaw, LawPartDtl).m_indx_else

                If currLaw.m_conn_lawi IsNot Nothing Then
                    revvDesc += CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_else
                Else
                    revvDesc += CType(currLaw, LawPartDtl).m_indx_else
                End If
            Else
                If hasOtherChibefAndho Then
                    currDesc += CType(currLaw, LawPartDtl).m_indx_else

                    If currLaw.m_conn_lawi IsNot Nothing Then
                        revvDesc += RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_else, RevMartType.NEW_REV_PART, True, True)
                    Else
                        revvDesc += RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_indx_else, RevMartType.NEW_REV_PART, True, True)
                    End If
                Else
                    currDesc += CType(currLaw, LawPartDtl).m_indx_else

                    If currLaw.m_conn_lawi IsNot Nothing Then
                        revvDesc += RevMarkerUtils.setMark(CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_else, RevMartType.NEW_REV_PART, True, True)
                    Else
                        revvDesc += RevMarkerUtils.setMark(CType(currLaw, LawPartDtl).m_indx_else, RevMartType.NEW_REV_PART, True, True)
                    End If
                End If
            End If

            ' The current-side part is always the original. The modified part is the counterpart,
            ' or currLaw itself when no counterpart exists.
            compareInfo.addOriginalPart(currLaw)
            If currLaw.m_conn_lawi IsNot Nothing Then
                compareInfo.addModifiedPart(currLaw.m_conn_lawi)
            Else
                compareInfo.addModifiedPart(currLaw)
            End If
        Else
            ' Working variables for the second and third paths. They are used mainly by the
            ' forward scan that groups consecutive moved parts.
            Dim currLaw2nd As LawPart
            Dim partRevInfo As RevCompInfo
            Dim compareInfo2nd As RevCompInfo
            Dim src_list As List(Of LawPart)
            Dim filter_list3 As LawPart
            Dim afterLaw As LawPart
            Dim afterLaw2nd As List(Of LawPart)
            Dim processedList As List(Of LawPart)
            Dim currLaw3rd As LawPart
            Dim afterLaw3rd As LawPart
            Dim processedList3rd As List(Of LawPart)

            '하위계층에 개정이 있는 경우에는 생략처리
            If hasOtherChibefAndho OrElse currLaw.m_has_child_diff Then

                ' Unlike the first path, the blank prefix is used here only when the counterpart,
                ' if any, is also a first item entry. m_item_mno is tested with <= 1, so a zero
                ' also qualifies.
                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno <= 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 AndAlso (currLaw.m_conn_lawi Is Nothing OrElse CType(currLaw.m_conn_lawi, LawPartDtl).m_item_mno <= 1 AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_item_sno = 0) Then
                    currDesc = UtilString.getBlank(CType(currLaw, LawPartDtl).m_ctxt_cont, True)

                    If currLaw.m_conn_lawi IsNot Nothing Then
                        revvDesc = UtilString.getBlank(CType(currLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, True)
                        If revvDesc.Length = 0 Then revvDesc = " "
                    Else
                        revvDesc = " "
                    End If

                Else
                    currDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                    If currLaw.m_conn_lawi IsNot Nothing Then
                        revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type, 0)
                    Else
                        revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0)
                    End If
                End If

                ' When the part carries an ADV_REV_PART diff, both sides receive the full content
                ' with its revision marks from getLawContentsDescWithMark. The current side is
                ' also NTrim-ed before the final Trim.
                If DiffUtils.hasDiffType(currLaw, LawRevPartType.ADV_REV_PART, LawRevPartArea.NONE, Nothing) Then
                    currDesc += UtilString.NTrim(RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.ADV_REV_PART, True, True, True), False).Trim

                    If currLaw.m_conn_lawi IsNot Nothing Then
                        revvDesc += RevMarkerUtils.getLawContentsDescWithMark(currLaw.m_conn_lawi, RevMartType.ADV_REV_PART, True, True, True).Trim
                    Else
                        revvDesc += RevMarkerUtils.getLawContentsDescWithMark(currLaw, RevMartType.ADV_REV_PART, True, True, True).Trim
                    End If
                Else
                    '2014-06-20, Set up
                    '조문이 (개정전-> 개정후)로 이동

                    For Each oDiffProp As DiffProps In currLaw.m_diff_prop_list
                        ' Without ADV_REV_PART, each CHANGE_SYMB prop is flagged isUsed, the same
                        ' flag that getDiffProp results are checked against further down for
                        ' move_to props.
                        If oDiffProp IsNot Nothing AndAlso oDiffProp.m_rev_type = LawRevPartType.CHANGE_SYMB Then
                            oDiffProp.isUsed = True
                        End If
                    Next

                    ' Appends the symbols exactly as in the first path: the current symbol is
                    ' appended when printed, the counterpart's symbol is appended when the
                    ' counterpart prints it, and currIndxSymb is reused without a counterpart.
                    If CType(currLaw, LawPartDtl).m_is_indx_symb_prn Then
                        If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                            currDesc += RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                        Else
                            currDesc += RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                        End If
                    End If

                    If currLaw IsNot Nothing Then
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            If CType(currLaw.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = True Then
                                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                                    revvDesc += RevMarkerUtils.setMark(revvIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                                Else
                                    revvDesc += RevMarkerUtils.setMark(revvIndxSymb, RevMartType.ADV_REV_PART, True, True)
                                End If
                            End If
                        Else
                            If CType(currLaw, LawPartDtl).m_is_indx_symb_prn Then
                                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                                    revvDesc += RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                                Else
                                    revvDesc += RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                                End If
                            End If
                        End If
                    End If

                    ' With an ADV_REV_PART or CHANGE_SYMB diff, the text after the symbol is taken
                    ' from getPartRevision's rendered contents rather than from m_indx_else. Both
                    ' hasDiffType calls are evaluated because Or does not short-circuit.
                    If DiffUtils.hasDiffType(currLaw, LawRevPartType.ADV_REV_PART) Or DiffUtils.hasDiffType(currLaw, LawRevPartType.CHANGE_SYMB) Then
                        '2014-10-28, Set up
                        '이동되는 조문의 가지번호를 알아야 한다
                        '장,절,관의 이동인 경우 현행 지번이 초기화되면 안된다
                        partRevInfo = getPartRevision(currLaw, LawRevPartArea.NONE, True)

                        '이후 변화가 실제 이후변화가 발생하여야 지번이 출력되어야 한다
                        afterContents = ""

                        ' Strips the leading symbol from the rendered current text. If the marked
                        ' form of currIndxSymb occurs, its first occurrence is removed; otherwise
                        ' the first plain occurrence is removed. A second pass then removes one
                        ' more plain occurrence left at the front after trimming.
                        If partRevInfo.m_curr_cont.Contains(RevMarkerUtils.setMark(currIndxSymb, currIndxSymb, RevMartType.ADV_REV_PART, False, 0)) Then
                            afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(partRevInfo.m_curr_cont), RevMarkerUtils.setMark(currIndxSymb, currIndxSymb, RevMartType.ADV_REV_PART, False, 0), "", 0)
                        Else
                            afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(partRevInfo.m_curr_cont), currIndxSymb, "", 0)
                        End If

                        '지번 이라는 것이 있더라도 그것이 개정문에 포함되어 있지 않을 수 있다
                        '즉, 개정문에 포함되지 않는 조문의 지번은 처리에서 제외하여야 한다
                        afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(afterContents), currIndxSymb, "", 0)

                        ' TEMP_TEXT joins the text directly. Other types get exactly one space.
                        ' For example, "  ① " with " body " gives "  ① body".
                        If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT Then
                            currDesc = UtilString.TrimRight(currDesc) & afterContents
                        Else
                            currDesc = UtilString.TrimRight(currDesc) & " " & afterContents.Trim
                        End If

                        ' The revised side is rebuilt the same way from m_revv_cont and
                        ' revvIndxSymb, but only when a counterpart exists. Without one, revvDesc
                        ' keeps only its indent and symbol.
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            afterContents = ""

                            If partRevInfo.m_revv_cont.Contains(RevMarkerUtils.setMark(revvIndxSymb, revvIndxSymb, RevMartType.ADV_REV_PART, False, 0)) Then
                                afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(partRevInfo.m_revv_cont), RevMarkerUtils.setMark(revvIndxSymb, revvIndxSymb, RevMartType.ADV_REV_PART, False, 0), "", 0)
                            Else
                                afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(partRevInfo.m_revv_cont), revvIndxSymb, "", 0)
                            End If

                            If currLaw.m_conn_lawi IsNot Nothing Then
                                afterContents = UtilString.ReplaceFirst(UtilString.TrimLeft(afterContents), revvIndxSymb, "", 0)
                            End If

                            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT Then
                                revvDesc = UtilString.TrimRight(revvDesc) & afterContents
                            Else
                                revvDesc = UtilString.TrimRight(revvDesc) & " " & afterContents.Trim
                            End If
                        End If
                    Else
                        '(2014-09-02, Set up)
                        '한건에서 여러건으로 이동되는 경우 조문제목이 있더라도
                        '생략처리후 현행과 같음 처리에서 제외한다
                        If hasOtherChibefAndho = False Then

                            ' Only when there are no other diffs does this path add the remaining
                            ' text. The current side gets plain m_indx_else. The revised side gets
                            ' m_indx_else plainly for TEMP_TEXT, and otherwise the full contents
                            ' from getLawContents marked NEW_REV_PART.
                            currDesc += CType(currLaw, LawPartDtl).m_indx_else

                            If currLaw.m_conn_lawi IsNot Nothing Then

                                If CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT Then
                                    revvDesc += CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_else
                                ElseIf CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_item_mno = 1 Then
                                    revvDesc += RevMarkerUtils.setMark(IndexParser.getLawContents(currLaw.m_conn_lawi), RevMartType.NEW_REV_PART, True, True)
                                Else
                                    revvDesc += RevMarkerUtils.setMark(IndexParser.getLawContents(currLaw.m_conn_lawi), RevMartType.NEW_REV_PART, True, True)
                                End If
                            Else
                                If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT Then
                                    revvDesc += CType(currLaw, LawPartDtl).m_indx_else
                                ElseIf CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 Then
                                    revvDesc += RevMarkerUtils.setMark(IndexParser.getLawContents(currLaw), RevMartType.NEW_REV_PART, True, True)
                                Else
                                    revvDesc += RevMarkerUtils.setMark(IndexParser.getLawContents(currLaw), RevMartType.NEW_REV_PART, True, True)
                                End If
                            End If
                        End If
                    End If
                End If

                ' The parts are registered the same way as in the first path.
                compareInfo.addOriginalPart(currLaw)
                If currLaw.m_conn_lawi IsNot Nothing Then
                    compareInfo.addModifiedPart(currLaw.m_conn_lawi)
                Else
                    compareInfo.addModifiedPart(currLaw)
                End If

            Else
                ' This is the condensed path, for a plain movement with no other diffs and no
                ' child diffs. The marked symbol replaces currDesc instead of being appended, and
                ' the indent is prefixed later.
                If CType(currLaw, LawPartDtl).m_is_indx_symb_prn = True Then
                    If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                        currDesc = RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."
                    Else
                        currDesc = RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                    End If
                End If

                ' src_list collects the run of consecutive moved parts, and processedList stops
                ' the outer scan from revisiting a part. afterLaw2nd queues same-index parts that
                ' still need their own creation rows. filter_list3 holds the part examined in the
                ' previous pass.
                src_list = New List(Of LawPart)

                filter_list3 = Nothing

                processedList = New List(Of LawPart)

                afterLaw2nd = New List(Of LawPart)

                afterLaw = currLaw
                '2014-10-28, Set up
                '연이어 이동되는 경우 뒤의 조문의 이동을 처리하여야 한다
                While afterLaw IsNot Nothing OrElse processedList.Contains(afterLaw)

                    ' Ends the scan as soon as a part comes round a second time, so a cycle in the
                    ' next links cannot loop forever.
                    If processedList.Contains(afterLaw) Then Exit While

                    processedList.Add(afterLaw)

                    currLaw2nd = Nothing

                    ' currLaw2nd is reset on each pass before findOtherDiffInSameIndex is called
                    ' with the previous part and its counterpart for a CHANGE_PART. The scan stops
                    ' when that search succeeds, the part found is not yet in the comparison and
                    ' nothing has been collected.
                    If filter_list3 IsNot Nothing AndAlso DiffUtils.findOtherDiffInSameIndex(filter_list3.m_conn_lawi, filter_list3, currLaw2nd, LawRevPartType.CHANGE_PART, LawRevPartArea.NONE) = True AndAlso hasLawInCompare(currLaw2nd) = False AndAlso src_list.Count = 0 Then
                        Exit While
                    End If


                    processedList3rd = New List(Of LawPart)

                    currLaw3rd = Nothing

                    ' Starting at the counterpart of the previous part, currLaw3rd walks forward
                    ' over next parts that carry CHANGE_CONTENTS. It stops on the first part
                    ' without that diff or on the last part of the chain, and that part is
                    ' compared against afterLaw.m_conn_lawi below.
                    If filter_list3 IsNot Nothing AndAlso filter_list3.m_conn_lawi IsNot Nothing Then
                        '2014-10-31, Set up
                        '이동의 개정유형이 있고 해당이동의 기존위치에 다른 이동이 없고 현재 이동이 상위 계층 이동이면 이동조문에 포함시킨다
                        currLaw3rd = filter_list3.m_conn_lawi

                        While (currLaw3rd IsNot Nothing AndAlso currLaw3rd.m_next_lawi IsNot Nothing)

                            currLaw3rd = currLaw3rd.m_next_lawi

                            If currLaw3rd.m_next_lawi Is Nothing Then Exit While

                            If processedList3rd.Contains(currLaw3rd) Then Exit While

                            If DiffUtils.hasDiffType(currLaw3rd, LawRevPartType.CHANGE_CONTENTS, LawRevPartArea.NONE, Nothing) = False Then Exit While

                            'Category1 : "이동"
                            'Category2 : "다른 차수"
                            'Category3 : "무관한 Part 간 비교 후 추가 개정문 작성"
                            processedList3rd.Add(afterLaw)

                        End While

                    End If

                    ' canContinue is true only for a part with a MOVEMENT diff. It is cleared when
                    ' the part has other diffs and no CHANGE_PART counterpart is found at the same
                    ' index (a throwaway LawPart is passed for that search). It is also cleared
                    ' when the part has child diffs, already appears in the comparison as a
                    ' MOVEMENT, or has a counterpart different from currLaw3rd. AndAlso binds
                    ' tighter than OrElse in that test.
                    Dim canContinue As Boolean = False

                    If DiffUtils.hasDiffType(afterLaw, LawRevPartType.MOVEMENT) Then
                        canContinue = True

                        If hasOtherDiff(afterLaw, LawRevPartType.MOVEMENT) Then
                            Dim tmpAftLaw As LawPart = afterLaw.m_conn_lawi
                            Dim tmpBefLaw As LawPart = afterLaw
                            Dim tmtLawPart As LawPart = New LawPart()
                            If DiffUtils.findOtherDiffInSameIndex(tmpAftLaw, tmpBefLaw, tmtLawPart, LawRevPartType.CHANGE_PART, LawRevPartArea.NONE) = False Then
                                canContinue = False
                            End If
                        End If

                        If canContinue AndAlso (hasChildDiff(afterLaw) OrElse hasLawInCompareAndRevType(afterLaw, LawRevPartType.MOVEMENT) OrElse currLaw3rd IsNot Nothing AndAlso afterLaw.m_conn_lawi IsNot Nothing AndAlso currLaw3rd.Equals(afterLaw.m_conn_lawi) = False) Then
                            canContinue = False
                        End If

                    End If

                    ' The first part is always collected. After that, a part that cannot continue
                    ' ends the run.
                    If canContinue = False AndAlso src_list.Count > 0 Then
                        Exit While
                    End If

                    ' Each candidate is normalised to its current-side part, as currLaw was at the
                    ' start.
                    If afterLaw.m_is_curr = False AndAlso afterLaw.m_conn_lawi IsNot Nothing Then
                        afterLaw = afterLaw.m_conn_lawi
                    End If

                    filter_list3 = afterLaw

                    ' Stops when a same-index CHANGE_CONTENTS counterpart is found that is not in
                    ' the comparison and has no CHANGE_CONTENTS diff of its own.
                    If DiffUtils.findOtherDiffInSameIndex(afterLaw, afterLaw.m_conn_lawi, currLaw2nd, LawRevPartType.CHANGE_CONTENTS, LawRevPartArea.NONE) = True AndAlso hasLawInCompare(currLaw2nd) = False AndAlso DiffUtils.hasDiffType(currLaw2nd, LawRevPartType.CHANGE_CONTENTS, LawRevPartArea.NONE, Nothing) = False Then
                        Exit While
                    End If

                    ' Stops at a part with child diffs, or at one already collected whose
                    ' counterpart is missing or not collected.
                    If afterLaw.m_has_child_diff OrElse (src_list.Contains(afterLaw) AndAlso (afterLaw.m_conn_lawi Is Nothing OrElse src_list.Contains(afterLaw.m_conn_lawi) = False)) Then
                        Exit While
                    End If

                    ' When the part at the same index has a CHANGE_PART whose move_to prop is not
                    ' yet used, that part is queued for a separate creation row.
                    afterLaw3rd = IndexParser.getSameIndex(afterLaw)

                    If afterLaw3rd IsNot Nothing AndAlso DiffUtils.hasDiffType(afterLaw3rd, LawRevPartType.CHANGE_PART, LawRevPartArea.NONE, Nothing) Then

                        Dim oDiffProp As DiffProps = DiffUtils.getDiffProp(afterLaw3rd, LawRevPartType.CHANGE_PART, LawRevPartArea.move_to, False)

                        If oDiffProp IsNot Nothing AndAlso oDiffProp.isUsed = False Then
                            afterLaw2nd.Add(afterLaw3rd)
                        End If
                    End If

                    src_list.Add(afterLaw)

                    ' The run ends at the last part of the chain.
                    If afterLaw.m_next_lawi Is Nothing Then Exit While

                    'Category1 : "이동"
                    'Category2 : "다른 차수"
                    'Category3 : "무관한 Part 간 비교 후 추가 개정문 작성"
                    Dim alreadyFoundAfterLaw As New List(Of LawPart)
                    ' This inner walk chooses the next candidate. It skips forward while the next
                    ' parts carry CHANGE_PART and are not yet seen, and it stops on the first part
                    ' without CHANGE_PART or on the last part of the chain. For example, with
                    ' A→B→C→D where only B has CHANGE_PART, a pass on A moves on to C.
                    While afterLaw IsNot Nothing
                        afterLaw = afterLaw.m_next_lawi

                        If afterLaw.m_next_lawi Is Nothing Then Exit While

                        If alreadyFoundAfterLaw.Contains(afterLaw) Then Exit While

                        If DiffUtils.hasDiffType(afterLaw, LawRevPartType.CHANGE_PART, LawRevPartArea.NONE, Nothing) = False Then Exit While

                        alreadyFoundAfterLaw.Add(afterLaw)
                    End While


                End While

                ' Two or more collected parts are written as one consecutive movement. One part
                ' falls through to the single-part wording below.
                If src_list.Count > 1 Then
                    '연이어 이동
                    If afterLaw2nd.Count > 0 Then
                        ' Each queued same-index part gets its own row from setCreation. The row
                        ' is added to m_rev_comp_list only when it has text, and only then is its
                        ' move_to prop flagged isUsed, so it is not queued again.
                        For Each oLawPart As LawPart In afterLaw2nd

                            compareInfo2nd = New RevCompInfo

                            setCreation(compareInfo2nd, oLawPart, LawRevPartArea.NONE)

                            If compareInfo2nd IsNot Nothing AndAlso compareInfo2nd.m_curr_cont IsNot Nothing AndAlso (compareInfo2nd.m_curr_cont.Length > 0 Or compareInfo2nd.m_revv_cont.Length > 0) Then
                                compareInfo2nd.m_curr_cont = UtilString.NTrim(compareInfo2nd.m_curr_cont, False)
                                compareInfo2nd.m_revv_cont = UtilString.NTrim(compareInfo2nd.m_revv_cont, False)

                                m_rev_comp_list.Add(compareInfo2nd)

                                Dim oDiffProp As DiffProps = DiffUtils.getDiffProp(oLawPart, LawRevPartType.CHANGE_PART, LawRevPartArea.move_to, False)

                                If oDiffProp IsNot Nothing Then
                                    oDiffProp.isUsed = True
                                End If
                            End If
                        Next
                    End If

                    ' The run and both description strings are passed to
                    ' RevMarkerUtils.GET_INDX_DESC before the range wording is appended.
                    RevMarkerUtils.GET_INDX_DESC(src_list, currDesc, revvDesc)

                    If src_list.Count > 0 Then

                        Dim prevIndxDesc As String
                        Dim lastIndxDesc As String

                        ' The first and last collected parts give the bounds used in the "same as
                        ' current" wording.
                        prevIndxDesc = IndexParser.getLawIndexDesc(src_list(0), False, False)
                        lastIndxDesc = IndexParser.getLawIndexDesc(src_list(src_list.Count - 1), False, False)

                        currDesc = UtilString.TrimRight(currDesc) & " (생  략)"

                        ' Three or more parts use "(현행 first부터 last까지와 같음)" ("same as current,
                        ' first through last"). Two parts use "(현행 first 및 last…같음)" ("first and
                        ' last"), with the particle returned by getPostPosition for the last
                        ' description.
                        If src_list.Count > 2 Then
                            revvDesc = UtilString.TrimRight(revvDesc) & " (현행 " & prevIndxDesc & "부터 " & lastIndxDesc & "까지와 같음)"
                        ElseIf src_list.Count = 2 Then
                            josa_i = UtilString.getPostPosition(lastIndxDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False)

                            revvDesc = UtilString.TrimRight(revvDesc) & " (현행 " & prevIndxDesc & " 및 " & lastIndxDesc & josa_i & " 같음)"
                        ElseIf src_list.Count = 1 Then
                            josa_i = UtilString.getPostPosition(prevIndxDesc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False)

                            revvDesc = UtilString.TrimRight(revvDesc) & " (현행 " & afterContents & josa_i & " 같음)"
                        End If

                        ' Each collected part is added to the current list as its current-side
                        ' part. Its counterpart, or the part itself when there is none, is added
                        ' to the revised list.
                        For Each oLawPart As LawPart In src_list

                            If oLawPart.m_is_curr = False AndAlso oLawPart.m_conn_lawi IsNot Nothing Then
                                oLawPart = oLawPart.m_conn_lawi
                            End If

                            compareInfo.m_curr_law_list.Add(oLawPart)

                            If oLawPart.m_conn_lawi IsNot Nothing Then
                                compareInfo.m_revv_law_list.Add(CType(oLawPart.m_conn_lawi, LawPart))
                            Else
                                compareInfo.m_revv_law_list.Add(oLawPart)
                            End If

                        Next

                    End If

                Else
                    ' Prefixes the current side. When both sides are first item entries, the
                    ' prefix is one space. When there is no counterpart and currLaw is a first
                    ' item entry, the prefix is the blank from getBlank. Otherwise it is the
                    ' indent text for the index type.
                    If currLaw.m_conn_lawi IsNot Nothing AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 Then
                        currDesc = " " & UtilString.TrimLeft(currDesc)
                    ElseIf currLaw.m_conn_lawi Is Nothing AndAlso CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 Then
                        currDesc = UtilString.getBlank(CType(currLaw, LawPartDtl).m_ctxt_cont, True) & currDesc
                    Else
                        currDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & currDesc
                    End If

                    ' When currDesc has visible text, " (생  략)" follows its right-trimmed form.
                    ' When it is only blank, the marker is appended directly, so the leading blank
                    ' is kept.
                    If currDesc.Trim.Length > 0 Then
                        currDesc = UtilString.TrimRight(currDesc) & " (생  략)"
                    Else
                        currDesc = currDesc & "(생  략)"
                    End If

                    ' The revised symbol replaces revvDesc rather than being appended, with the
                    ' same period handling keyed on currLaw's index type.
                    If currLaw.m_conn_lawi IsNot Nothing Then

                        If CType(currLaw.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = True Then
                            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                                revvDesc = RevMarkerUtils.setMark(revvIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."

                            Else
                                revvDesc = RevMarkerUtils.setMark(revvIndxSymb, RevMartType.ADV_REV_PART, True, True)
                            End If
                        End If
                    Else
                        If CType(currLaw, LawPartDtl).m_is_indx_symb_prn = True Then
                            If CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SECT_HO_LIST OrElse CType(currLaw, LawPartDtl).m_indx_type = LawPartType.SUB_HO_LIST Then
                                revvDesc = RevMarkerUtils.setMark(currIndxSymb.Replace(".", ""), RevMartType.ADV_REV_PART, True, True) & "."

                            Else
                                revvDesc = RevMarkerUtils.setMark(currIndxSymb, RevMartType.ADV_REV_PART, True, True)
                            End If
                        End If

                    End If

                    ' A normal-context first item entry whose symbol is not printed, and which
                    ' carries MOVEMENT or CHANGE_SYMB_LIST, is referred to as "제목 외의 부분" ("the
                    ' part other than the title"). Every other case uses the index description of
                    ' currLaw.
                    If currLaw.m_ctxt_type = LawCommonCd.ContextType.Normal AndAlso CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_is_indx_symb_prn = False AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 And (DiffUtils.hasDiffType(currLaw, LawRevPartType.MOVEMENT) Or DiffUtils.hasDiffType(currLaw, LawRevPartType.CHANGE_SYMB_LIST)) Then
                        afterContents = "제목 외의 부분"

                    Else
                        afterContents = IndexParser.getLawIndexDesc(currLaw, False, False)
                    End If

                    ' Without a counterpart, the revised symbol is replaced by the symbol from
                    ' refIndexDesc of each matching prop, and the last match wins. No period
                    ' handling is done here.
                    If currLaw.m_conn_lawi Is Nothing Then
                        For Each oDiffProp As DiffProps In currLaw.m_diff_prop_list
                            If oDiffProp.m_rev_type = LawRevPartType.MOVEMENT OrElse oDiffProp.m_rev_type = LawRevPartType.APPEND_PART OrElse oDiffProp.m_rev_type = LawRevPartType.CHANGE_SYMB_LIST Then
                                Dim strTmpIndxSymb As String = IndexParser.getLawSymbol(oDiffProp.refIndexDesc)
                                revvDesc = RevMarkerUtils.setMark(strTmpIndxSymb, RevMartType.ADV_REV_PART, True, True)
                            End If
                        Next
                    End If

                    ' The particle is chosen for afterContents, the text it directly follows in
                    ' the final wording.
                    josa_i = UtilString.getPostPosition(afterContents, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False)

                    ' Prefixes the revised side. When both sides are first item entries the prefix
                    ' is one space; when only currLaw is, the indent text is used. Without a
                    ' counterpart, a first item entry gets the getBlank prefix; every other case
                    ' gets the indent for the counterpart's or currLaw's type.
                    If currLaw.m_conn_lawi IsNot Nothing AndAlso CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 Then

                        If CType(currLaw.m_conn_lawi, LawPartDtl).m_item_mno = 1 And CType(currLaw.m_conn_lawi, LawPartDtl).m_item_sno = 0 Then
                            revvDesc = " " & revvDesc
                        Else
                            revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & revvDesc
                        End If
                    ElseIf currLaw.m_conn_lawi Is Nothing AndAlso CType(currLaw, LawPartDtl).m_indx_type = LawPartType.ITEM_LIST AndAlso CType(currLaw, LawPartDtl).m_item_mno = 1 AndAlso CType(currLaw, LawPartDtl).m_item_sno = 0 Then
                        revvDesc = UtilString.getBlank(CType(currLaw, LawPartDtl).m_ctxt_cont, True) & revvDesc
                    Else
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw.m_conn_lawi, LawPartDtl).m_indx_type, 0) & revvDesc
                        Else
                            revvDesc = IndexParser.ITEM_TYPE_INDT_TEXT(CType(currLaw, LawPartDtl).m_indx_type, 0) & revvDesc
                        End If
                    End If

                    ' When getBlank on revvDesc with False returns an empty string, a space is
                    ' added before the parenthesised wording.
                    If UtilString.getBlank(revvDesc, False).Length = 0 Then
                        revvDesc = revvDesc & " "
                    End If

                    ' Completes the row, for example "(현행 afterContents와 같음)" ("same as current
                    ' afterContents").
                    revvDesc = revvDesc & "(현행 " & afterContents & josa_i & " 같음)"

                End If

                ' All single-part and run cases register currLaw and its counterpart, or currLaw
                ' itself, in the same way as the other paths.
                compareInfo.addOriginalPart(currLaw)
                If currLaw.m_conn_lawi IsNot Nothing Then
                    compareInfo.addModifiedPart(currLaw.m_conn_lawi)
                Else
                    compareInfo.addModifiedPart(currLaw)
                End If

            End If

        End If

        '2016-07-04 동일한 조문의 다른차수끼리 비교시 양쪽에 조문이 존재하면서 하위계층개정이 없으면 조문을 생략된것으로 처리한다
        If currDesc.Contains("(생  략)") = False AndAlso currLaw.m_has_child_diff = False AndAlso DiffUtils.hasDiffType(currLaw, LawRevPartType.ADV_REV_PART, LawRevPartArea.NONE, Nothing) = False AndAlso currLaw.m_ctxt_type = LawCommonCd.ContextType.Normal AndAlso CType(currLaw, LawPartDtl).m_indx_type = LawPartType.TEMP_TEXT AndAlso currLaw.m_child_list IsNot Nothing AndAlso currLaw.m_child_list.Count = 1 AndAlso CType(currLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn = False Then
            ' Applies to every path. A normal-context TEMP_TEXT part that is not already omitted,
            ' has no child diffs and no ADV_REV_PART, and has exactly one child whose symbol is
            ' not printed is marked "(생  략)" on the current side and "(현행과 같음)" ("same as
            ' current") on the revised side.
            currDesc = UtilString.TrimRight(currDesc) & " (생  략)"
            revvDesc = UtilString.TrimRight(revvDesc) & " (현행과 같음)"
        End If

        ' Both texts are NTrim-ed only here, after every branch has run, and the row type is
        ' always MOVEMENT whatever path built it.
        compareInfo.m_curr_cont = UtilString.NTrim(currDesc, False)
        compareInfo.m_revv_cont = UtilString.NTrim(revvDesc, False)
        compareInfo.m_rev_type = LawRevPartType.MOVEMENT
    End Sub
#End Region

End Class
