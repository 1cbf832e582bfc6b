' Turns law parts into the index labels used when revision comparisons are printed, and parses
' such labels back into numbers, sort keys and standard symbols. getLawIndexDesc is the main
' formatter. It branches on context type and index type, then either walks the m_prev_lawi chain
' or the parent list, or reads the part's own number and symbol fields. Where the part carries
' diff properties, it asks DiffUtils and returns RevisionCompareDefine preserved-text markers
' instead of a plain label. It calls itself once on m_conn_lawi to add a "(종전의 …)" suffix. Every
' member is Shared and keeps no state, so calls can come in any order.
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions

Partial Public Class IndexParser


#Region "인덱스 제목 문자열 반환"

    ''' <summary>
    ''' Builds a label by joining the printed labels of the parent parts with the part's own label.
    ''' The optional no_ and subNo_ replace the part's own main and sub numbers; the default of -1
    ''' means the stored m_item_mno and m_item_sno are used.
    ''' </summary>
    Public Shared Function getIndexSymbolDesc(ByVal pLaw As LawPart, Optional ByVal no_ As Integer = -1, Optional ByVal subNo_ As Integer = -1) As String
        Dim symbolText As String = ""

        ' For an IndexCode part whose index type is 7 through 10, the precomputed m_cell_uppr_indx
        ' stands in for every parent label; only the part's own label is appended after it.
        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_indx_type < 11 AndAlso pLaw.m_indx_type >= 7 Then
            symbolText = pLaw.m_cell_uppr_indx
        Else

            ' Parents come in the order getParentLawList returns them, and labels are appended in
            ' that same order.
            Dim pl As List(Of LawPart) = pLaw.getParentLawList(True, True)

            If pl.Count > 0 Then
                For Each p As LawPart In pl

                    ' A parent is skipped when its symbol is not printed, and the loop moves on to
                    ' the next one. The walk stops at the first parent that has the same index
                    ' type as pLaw, so labels beyond that parent are never added.
                    If p.m_is_indx_symb_prn And pLaw.m_indx_type <> p.m_indx_type Then
                        symbolText &= getIndexDesc(p.m_indx_type, p.m_item_mno, p.m_item_sno)
                    Else
                        If pLaw.m_indx_type = p.m_indx_type Then Exit For
                    End If
                Next
            End If
        End If

        ' A negative argument means "not given", so an explicit 0 still overrides the stored
        ' number.
        If no_ < 0 Then no_ = pLaw.m_item_mno
        If subNo_ < 0 Then subNo_ = pLaw.m_item_sno

        ' If the part's own symbol is not printed, only the parent prefix is returned, which may
        ' be "".
        If pLaw.m_is_indx_symb_prn Then
            symbolText &= getIndexDesc(pLaw.m_indx_type, no_, subNo_)
        End If

        Return symbolText
    End Function

    ''' <summary>
    ''' 법령 인덱스 문자열(구문)
    ''' </summary>
    ''' <param name="pLaw"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getTableCellIndexDesc(ByVal pLaw As LawPart) As String
        Dim symbolText As String = ""

        ' Returns "" at once when pLaw is not inside a table, so callers can tell table cells from
        ' other parts.
        Dim pTable As LawTb = TableCellUtils.getTablePart(pLaw)

        If pTable Is Nothing Then Return ""

        ' Same shortcut as getIndexSymbolDesc: IndexCode parts of index type 7 through 10 use
        ' m_cell_uppr_indx directly.
        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_indx_type < 11 AndAlso pLaw.m_indx_type >= 7 Then
            symbolText = pLaw.m_cell_uppr_indx

        Else
            '1. 항번호 계산한다.
            Dim pl As List(Of LawPart) = pLaw.getParentLawList(True, True)

            If pl.Count > 0 Then
                Dim isPrint As Boolean = False

                For Each p As LawPart In pl

                    ' Only parents listed after the enclosing table contribute, because isPrint is
                    ' set after the check. The table itself and every part before it are therefore
                    ' left out.
                    If isPrint AndAlso p.m_is_indx_symb_prn AndAlso pLaw.m_indx_type <> p.m_indx_type Then
                        symbolText &= getIndexDesc(p.m_indx_type, p.m_item_mno, p.m_item_sno)
                    End If

                    If pTable.Equals(p) Then
                        isPrint = True
                    End If

                Next
            End If

            ' If no parent label was produced, an index or unformal index part falls back to its
            ' own m_indx_symb_desc, prefixed by m_cell_uppr_indx when that field is not blank.
            If symbolText.Trim.Length = 0 AndAlso (pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or pLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) Then
                symbolText = pLaw.m_indx_symb_desc

                If pLaw.m_cell_uppr_indx.Trim.Length > 0 Then
                    symbolText = pLaw.m_cell_uppr_indx & symbolText

                End If
            End If

        End If

        Return symbolText
    End Function

#End Region

#Region "인덱스 구문에서 조문제목 부분 제외하고 반환"

    ''' <summary>
    ''' 인덱스 구문으로부터 목차제목 제외한 인덱스 기호 반환
    ''' </summary>
    ''' <param name="pLawPart"></param>
    ''' <param name="printMoveIndex">(종전의 ???) 구문 인덱스 붙여 출력 여부</param>
    ''' <returns></returns>
    ''' <remarks>부칙 인덱스 구문은 ""로 반화된다.</remarks>
    Public Shared Function getLawIndexDesc(ByVal pLawPart As LawPart, Optional ByVal printMoveIndex As Boolean = False, Optional ByVal printEtcPrintYN As Boolean = False) As String
        Dim str As String = ""

        ' When printEtcPrintYN is off, an unprinted IndexCode part of type 12 with main number 1
        ' is replaced by its m_pppp_lawi, and that part's label is returned instead. The recursive
        ' call at the "(종전의" suffix sets printEtcPrintYN so this swap is not repeated.
        If Not printEtcPrintYN And Not (pLawPart Is Nothing) AndAlso pLawPart.m_pppp_lawi IsNot Nothing AndAlso pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLawPart.m_indx_type = 12 AndAlso pLawPart.m_item_mno = 1 AndAlso pLawPart.m_is_indx_symb_prn = False Then
            pLawPart = pLawPart.m_pppp_lawi
        End If

        If pLawPart Is Nothing Then Return ""

        ' Cell parts are handed entirely to TableCellUtils, with " " as the separator argument.
        If pLawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
            str = TableCellUtils.getCellIndexDesc(pLawPart, , True, " ")
        ElseIf pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            ' Unnumbered parts (main number 0 or less) of index types 7 through 18 get no label at
            ' all.
            If pLawPart.m_item_mno <= 0 And pLawPart.m_indx_type >= 7 And pLawPart.m_indx_type <= 18 Then Return ""

            If pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode And pLawPart.m_indx_type >= 7 And pLawPart.m_indx_type <= 11 Then
                ' indexOrder keeps the lowest index type seen so far. Each ancestor taken from the
                ' backward walk must therefore have a strictly lower type than the one taken
                ' before it, which yields one label per level from the outermost level inward.
                Dim indexOrder As LawPartType = pLawPart.m_indx_type
                Dim p_ As LawPart = pLawPart.m_prev_lawi
                Dim i_ As Integer = 0

                If pLawPart.m_indx_type < 11 Then

                    ' The loop stops at the first link that has no predecessor, so the head of the
                    ' chain is never inspected. The counter caps the walk at a little over 1000
                    ' steps.
                    While p_ IsNot Nothing AndAlso p_.m_prev_lawi IsNot Nothing
                        If p_.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso p_.m_indx_type < indexOrder AndAlso p_.m_indx_type >= 7 Then
                            indexOrder = p_.m_indx_type

                            If p_.m_item_sno > 0 Then
                                str = "의" & p_.m_item_sno & str
                            End If

                            ' Labels are prepended. For example, if the walk meets type 8 no. 2
                            ' and then type 7 no. 1, the prefix becomes "제1…제2…" before the part's
                            ' own "제n…" is appended.
                            str = "제" & p_.m_item_mno & ITEM_TYPE_ABBR_DESC(p_) & str
                        End If

                        i_ += 1
                        If i_ > 1000 Then
                            Exit While
                        End If

                        p_ = p_.m_prev_lawi
                    End While
                End If

                ' CurrLawDb에 누락된 인덱스 표시
                str = str & "제" & pLawPart.m_item_mno & ITEM_TYPE_ABBR_DESC(pLawPart)
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If


            ElseIf pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode And (pLawPart.m_indx_type = LawPartType.JO_SYMBOL Or pLawPart.m_indx_type = LawPartType.BY_AGO_BY_AGO_HANG) Then
                ' Ino 표시
                str = "제" & pLawPart.m_item_mno & ITEM_TYPE_ABBR_DESC(pLawPart)
                ' Parts of these types get only their own number, with no ancestor prefix: for
                ' example "제5" + abbreviation + "의2".
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
            ElseIf pLawPart.m_indx_type = LawPartType.HA Then
                ' hangCount counts children flagged m_is_exist_ori. It decides below whether the
                ' unit marker or the title marker is emitted.
                Dim hangCount As Integer = 0
                Dim bTitleEtc As Boolean = False
                Dim titleEtcString As String = ""

                For Each childLaw As LawPart In pLawPart.m_child_list
                    If childLaw.m_is_exist_ori Then
                        hangCount += 1
                    End If
                Next

                ' "종전의 ?3?의2(?제목등?)"
                If Not pLawPart.m_is_indx_symb_prn AndAlso pLawPart.m_item_mno = 1 AndAlso pLawPart.m_item_sno = 0 AndAlso pLawPart.m_pppp_lawi IsNot Nothing AndAlso pLawPart.m_pppp_lawi.m_indx_else IsNot Nothing AndAlso hangCount = 0 Then
                    ' An unprinted first item (no. 1, sub 0) with no existing children takes its
                    ' text from the m_pppp_lawi's m_indx_else. When m_pppp_lawi is not current,
                    ' the text comes from that part's m_conn_lawi instead.
                    If (pLawPart.m_pppp_lawi.m_is_curr) Then
                        titleEtcString = pLawPart.m_pppp_lawi.m_indx_else.Trim()

                    Else ' 종전
                        If pLawPart.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso pLawPart.m_pppp_lawi.m_conn_lawi.m_indx_else IsNot Nothing Then
                            titleEtcString = pLawPart.m_pppp_lawi.m_conn_lawi.m_indx_else.Trim()

                        End If
                    End If
                    ' bTitleEtc becomes true as soon as any text-revision word change has current
                    ' data that occurs inside that title text. Both loops stop at the first hit.
                    If pLawPart IsNot Nothing AndAlso pLawPart.m_diff_prop_list IsNot Nothing AndAlso pLawPart.m_diff_prop_list.Count > 0 Then
                        For Each diffProp As DiffProps In pLawPart.m_diff_prop_list
                            ' 자구삽입인 경우에만
                            If diffProp IsNot Nothing AndAlso diffProp.m_rev_type = LawRevPartType.TEXT_REVISION_TYPE AndAlso _
                                diffProp.wordChangeList IsNot Nothing Then
                                For Each wc As WordChanges In diffProp.wordChangeList
                                    If titleEtcString.Contains(wc.m_curr_data) Then
                                        bTitleEtc = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If bTitleEtc Then
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' An unprinted first item that is new, has an undefined index or is deleted gets a
                ' preserved-text marker instead of a number.
                If Not pLawPart.m_is_indx_symb_prn AndAlso pLawPart.m_item_mno = 1 AndAlso pLawPart.m_item_sno = 0 AndAlso (DiffUtils.hasDiffType(pLawPart, LawRevPartType.NEW_REVT, LawRevPartArea.ALL) Or DiffUtils.hasDiffType(pLawPart, LawRevPartType.Undifined_INDEX) Or DiffUtils.hasDiffType(pLawPart, LawRevPartType.DEL_REVT, LawRevPartArea.ALL)) Then
                    ' With existing children and no new-revision diff, the unit marker "각 호 …" is
                    ' used, unless the TITLE_ETC area changed. In that case str stays "".
                    If hangCount > 0 AndAlso Not DiffUtils.hasDiffType(pLawPart, LawRevPartType.NEW_REVT) Then

                        If Not DiffUtils.hasDiffArea(pLawPart, LawRevPartArea.TITLE_ETC) Then


                            str = "각 호 " + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit
                        End If
                    Else
                        str = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc
                    End If
                ElseIf bTitleEtc Then
                    ' A title-text word change found above is rendered through
                    ' getTitleEtcIndexDesc.
                    str = getTitleEtcIndexDesc(pLawPart)

                Else ' "제2조제2항"
                    ' Otherwise only a printed symbol yields "제n항"; an unprinted one leaves str as
                    ' "".
                    If pLawPart.m_is_indx_symb_prn Then
                        str = "제" & pLawPart.m_item_mno & "항"
                    End If
                End If

            ElseIf pLawPart.m_indx_type = LawPartType.MO Then
                ' INDEX_GIHO_LIST_MOK is indexed from zero, so main number 1 picks its first
                ' entry.
                str = LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_MOK(pLawPart.m_item_mno - 1) & ITEM_TYPE_ABBR_DESC(pLawPart)
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
            ElseIf pLawPart.m_indx_type = LawPartType.SHO Then
                ' Numeric items close with a parenthesis: no. 3 with sub 2 gives "3의2)". The SSHO
                ' branch below adds an opening parenthesis too, giving "(3의2)".
                str = pLawPart.m_item_mno
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
                str = str & ")"
            ElseIf pLawPart.m_indx_type = LawPartType.SMO Then
                str = LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_MOK(pLawPart.m_item_mno - 1)
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
                str = str & ")"
            ElseIf pLawPart.m_indx_type = LawPartType.SSHO Then
                str = "(" & pLawPart.m_item_mno
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
                str = str & ")"
            ElseIf pLawPart.m_indx_type = LawPartType.SSMO Then
                str = "(" & LawEditor.FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_MOK(pLawPart.m_item_mno - 1)
                If pLawPart.m_item_sno > 0 Then
                    str = str & "의" & pLawPart.m_item_sno
                End If
                str = str & ")"
            ElseIf pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLawPart.m_indx_type = LawPartType.PREV Then
                ' A preface-type index part is always labeled "전문".
                str = "전문"
            ElseIf pLawPart.m_indx_type = LawPartType.NAME_AT Then '별표번호
                ' The connected part's symbol is used as the base when it is non-null but blank
                ' after trimming. Its main number is added only if the base does not already end
                ' with it.
                If Not (pLawPart.m_conn_lawi Is Nothing) AndAlso Not (pLawPart.m_conn_lawi.m_indx_symb Is Nothing) AndAlso pLawPart.m_conn_lawi.m_indx_symb.Trim.Length = 0 Then
                    str = pLawPart.m_conn_lawi.m_indx_symb

                    If pLawPart.m_conn_lawi.m_item_mno > 0 Then
                        If (str.EndsWith(pLawPart.m_conn_lawi.m_item_mno) = True) Then
                            str = str
                        Else
                            str = str & " " & pLawPart.m_conn_lawi.m_item_mno
                        End If

                        If pLawPart.m_conn_lawi.m_item_sno > 0 Then
                            str = str & "의" & pLawPart.m_conn_lawi.m_item_sno
                        End If
                    End If
                ElseIf Not (pLawPart.m_indx_symb Is Nothing) Then
                    Dim symbStr As String = pLawPart.m_indx_symb
                    Dim itemStr As String = ""
                    If pLawPart.m_item_mno > 0 Then
                        itemStr = " " & pLawPart.m_item_mno
                        If pLawPart.m_item_sno > 0 Then
                            itemStr = itemStr & "의" & pLawPart.m_item_sno
                        End If
                    End If
                    ' If the symbol already ends with the number text, it is kept as is. For
                    ' example, "별표 3" with no. 3 matches " 3" and stays "별표 3"; otherwise the
                    ' label is rebuilt as "별표" plus that number text.
                    If symbStr.Trim.EndsWith(itemStr) = True Then
                        str &= symbStr
                    Else
                        str = str & "별표" & itemStr
                    End If
                Else
                    ' With no symbol and no positive main number, the label stays "" and becomes "
                    ' " after the trim below.
                    If pLawPart.m_item_mno > 0 Then
                        str = str & "별표 " & pLawPart.m_item_mno
                        If pLawPart.m_item_sno > 0 Then
                            str = str & "의" & pLawPart.m_item_sno
                        End If
                    End If
                End If

                ' Trailing whitespace is collapsed into exactly one space, which later
                ' concatenation relies on.
                str = UtilString.TrimRight(str) & " "

            ElseIf pLawPart.m_indx_type = LawPartType.NAME_FM Then
                ' A symbol is rebuilt only when a CHANGE_BODY_TYPE diff exists and the symbol is
                ' missing. For example, no. 2 with sub 1 gives "별지 제2호의1서식 ". Otherwise
                ' m_indx_symb is used unchanged.
                If DiffUtils.hasDiffType(pLawPart, LawRevPartType.CHANGE_BODY_TYPE, Nothing, Nothing) Then

                    If Not (pLawPart.m_indx_symb Is Nothing) Then
                        str = pLawPart.m_indx_symb
                    Else
                        str = str & "별지 제" & pLawPart.m_item_mno & "호"
                        If pLawPart.m_item_sno > 0 Then
                            str = str & "의" & pLawPart.m_item_sno
                        End If
                        str = str & "서식"
                    End If
                Else
                    str = pLawPart.m_indx_symb
                End If

                str = UtilString.TrimRight(str) & " "

            ElseIf pLawPart.m_indx_type = LawPartType.BY_AGO_CHUK Then
                ' Addenda labels keep a trailing space, as annex and form labels do.
                str = "부칙 제" & pLawPart.m_item_mno & "호 "
            End If

            If str.Trim.Length > 0 Then
                ' The suffix is added only to a non-empty label of a part that is not current, has
                ' a connected part and was newly added, has an undefined index or was moved. The
                ' connected part's label is produced with printMoveIndex off, so the suffix never
                ' nests.
                If printMoveIndex AndAlso Not pLawPart.m_is_curr AndAlso (Not (pLawPart.m_conn_lawi Is Nothing)) AndAlso (DiffUtils.hasDiffType(pLawPart, LawRevPartType.NEW_REVT, LawRevPartArea.ALL) Or DiffUtils.hasDiffType(pLawPart, LawRevPartType.Undifined_INDEX) Or DiffUtils.hasDiffType(pLawPart, LawRevPartType.MOVE_REVT)) Then
                    str = LawEditor.FrameWork.Com.UtilString.TrimRight(str) & "(종전의 " + getLawIndexDesc(pLawPart.m_conn_lawi, , True).Trim + ")"
                End If
            End If

        ElseIf pLawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso pLawPart.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
            ' Parts outside the index and cell contexts fall back in this order: title code "제명",
            ' addenda number, unformal description, raw symbol, symbol description, and finally
            ' "".
            str = "제명"
        ElseIf pLawPart.m_indx_type = LawPartType.BY_AGO_CHUK Then
            str = "부칙 제" & pLawPart.m_item_mno & "호 "
        ElseIf pLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode AndAlso pLawPart.m_indx_symb_desc IsNot Nothing AndAlso pLawPart.m_indx_symb_desc.Trim.Length > 0 Then
            str = pLawPart.m_indx_symb_desc
        ElseIf Not (pLawPart.m_indx_symb Is Nothing) AndAlso pLawPart.m_indx_symb.Trim.Length > 0 Then
            str = pLawPart.m_indx_symb
        ElseIf pLawPart.m_indx_symb_desc IsNot Nothing AndAlso pLawPart.m_indx_symb_desc.Trim.Length > 0 Then
            str = pLawPart.m_indx_symb_desc
        End If

        Return str
    End Function

#End Region

#Region "색인 정렬을 위한 인덱스 숫자만 가진 문자열 반환"

    ''' <summary>
    ''' Builds a text sort key: a two-digit category followed by the first two numbers found, padded
    ''' to four and three digits. If getMatchDigits yields 3 and 2 for "제3조의2", the key is "00" +
    ''' "0003" + "002" = "000003002".
    ''' </summary>
    Public Shared Function getIndexOrder(ByVal indexDesc As String) As String
        Dim numberStr As String = "00"
        Dim no1_ As String = "0000"
        Dim no2_ As String = "000"

        Dim matchList As List(Of Integer) = UtilString.getMatchDigits(indexDesc)

        ' Text starting with "제" keeps category "00". Addenda, annexed tables, forms and
        ' everything else sort after it as 10, 20, 30 and 40.
        If indexDesc.IndexOf("제") = 0 Then
        Else
            If indexDesc.IndexOf("부칙") = 0 Then
                numberStr = "10"
            ElseIf indexDesc.IndexOf("별표") = 0 Then
                numberStr = "20"
            ElseIf indexDesc.IndexOf("별지") >= 0 OrElse indexDesc.IndexOf("서식") >= 0 Then
                numberStr = "30"
            Else
                numberStr = "40"
            End If
        End If

        If matchList.Count > 0 Then
            ' The fields are left-padded with "0" to 4 and 3 characters, and the key is
            ' compared as text.
            no1_ = matchList(0).ToString().PadLeft(4, "0"c)
        End If

        ' A third or later number is ignored, so "제3조의2제1항" and "제3조의2" get the same key.
        If matchList.Count > 1 Then
            no2_ = matchList(1).ToString().PadLeft(3, "0"c)
        End If

        Return numberStr & no1_ & no2_
    End Function

#End Region

#Region "부칙 및 별표 순서 정렬을 위한 간격 맞추기"

    ''' <summary>
    ''' 별표, 별지, 서식 간격 통일
    ''' </summary>
    ''' <param name="indexDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fixAttIndexDesc(ByVal indexDesc As String) As String
        ' Rewrites annex and form labels into one spacing from the numbers found. If digits 5 and
        ' 2 are found in "별표5의2", the result is "별표 5의2". If 4 is found in a form label, the
        ' result is "별지 제4호서식".
        Dim fixedString As String = indexDesc
        Dim matchList As List(Of Integer) = UtilString.getMatchDigits(indexDesc)

        If fixedString.IndexOf("별표") = 0 Then
            If matchList IsNot Nothing AndAlso matchList.Count > 0 Then
                fixedString = "별표 " & matchList(0)
                If matchList.Count > 1 Then
                    fixedString = fixedString & "의" & matchList(1)
                End If
            Else
                ' An annex or form label with no digits collapses to the bare word. Text of any
                ' other kind is returned only trimmed.
                fixedString = "별표"
            End If

        ElseIf fixedString.IndexOf("별지") >= 0 OrElse fixedString.IndexOf("서식") >= 0 Then

            If matchList IsNot Nothing AndAlso matchList.Count > 0 Then
                fixedString = "별지 제" & matchList(0)
                If matchList.Count > 1 Then
                    fixedString = fixedString & "의" & matchList(1)
                End If

                fixedString = fixedString & "호서식"
            Else
                fixedString = "별지서식"
            End If

        End If

        Return fixedString.Trim
    End Function


    ' pLwerPart.m_pppp_lawi.m_indx_else의 내용으로 ... 부분을 대체하여 출력하도록 한다.
    Public Shared Function getTitleEtcIndexDesc(ByVal pLawPart As LawPart) As String
        ' Applies only to an unprinted first HA item whose m_pppp_lawi is a JO index part; for any
        ' other part the result is "".
        If pLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso
            pLawPart.m_indx_type = LawPartType.HA AndAlso
            pLawPart.m_item_mno = 1 AndAlso
            pLawPart.m_is_indx_symb_prn = False AndAlso
            pLawPart.m_pppp_lawi IsNot Nothing AndAlso
            pLawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso
            pLawPart.m_pppp_lawi.m_indx_type = LawPartType.JO Then
            ' A change in the PART_TITLE area of m_pppp_lawi returns the title marker without
            ' checking individual word changes.
            If pLawPart.m_pppp_lawi.m_diff_prop_list IsNot Nothing AndAlso pLawPart.m_pppp_lawi.m_diff_prop_list.Count > 0 Then
                If DiffUtils.hasDiffArea(pLawPart.m_pppp_lawi, LawRevPartArea.PART_TITLE) Then
                    Return RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc
                End If
            End If
            Dim key As String = pLawPart.m_pppp_lawi.m_indx_else
            Dim keyValue As String

            ' Otherwise the marker is returned when any text-revision word change's current data
            ' is contained in m_pppp_lawi's m_indx_else.
            For Each diffProp As DiffProps In pLawPart.m_diff_prop_list
                If diffProp.m_rev_type = LawRevPartType.TEXT_REVISION_TYPE AndAlso
                    (Not (diffProp.wordChangeList Is Nothing)) AndAlso diffProp.wordChangeList.Count > 0 Then

                    For Each wc As WordChanges In diffProp.wordChangeList
                        keyValue = wc.m_curr_data

                        If key.Contains(keyValue) Then
                            Return RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc
                        End If
                    Next
                End If
            Next
        End If

        Return ""

    End Function



#End Region

#Region "제O조의2 -> 제O조의3"

    ''' <summary>
    ''' 제O조의n -> 제O조의(n+1)
    ''' </summary>
    ''' <param name="indexDesc">제O조의n</param>
    ''' <returns>제O조의(n+1)</returns>
    ''' <remarks></remarks>
    Public Shared Function getNextIndexOther(ByVal indexDesc As String) As String
        ' Returns "" when the text has no "조의". Otherwise it keeps everything up to and including
        ' "조의" and appends the following number plus one.
        Dim index_ As Integer = indexDesc.IndexOf("조의")
        Dim nextIndexStr As String

        If index_ < 0 Then Return ""
        index_ += 2

        nextIndexStr = indexDesc.Substring(0, index_)
        ' The character class matches a single "조" or "의" followed by digits. For "제3조의2" the
        ' first such match is "의2", so the result is "제3조의3".
        Dim indexOtherMatch As String = System.Text.RegularExpressions.Regex.Match(indexDesc, "[조의](\d{1,})").Result("$1")

        If indexOtherMatch.Length > 0 Then
            nextIndexStr &= UtilString.toInt(indexOtherMatch) + 1
        End If
        Return nextIndexStr
    End Function

#End Region

#Region "인덱스 구문 판단 및 인덱스 부분 문자열 추출"

    ''' <summary>
    ''' 인덱스 패턴여부 판단
    ''' </summary>
    ''' <param name="inStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isIndexPattern(ByVal inStr As String) As Boolean
        Dim indexPtterns() As String = {"((\d{1,})+(의\d{1,})?(\))+)", "(([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])+(의\d{1,})?(\))+)", "((\()(\d{1,})+(의\d{1,})?(\))+)", "((\()([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])+(의\d{1,})?(\))+)"}
        Dim indexList As New List(Of String)
        Dim tempStr As String = inStr

        ' Returns true as soon as any pattern in INDEX_SYMBOL_PATTERNS_DESC matches; scanning from
        ' the end does not change the result.
        For i_ = LawEditor.FrameWork.Com.PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1 To 0 Step -1
            Dim para_body_text_find As String = LawEditor.FrameWork.Com.PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(i_)

            If System.Text.RegularExpressions.Regex.IsMatch(inStr, para_body_text_find) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' 내용에서 법령 인덱스 부분 제외한 나머지 문자열 반환
    ''' </summary>
    ''' <param name="indexDesc">인덱스 문자열</param>
    ''' <returns>인덱스 부분 제외한 나머지 문자열</returns>
    ''' <remarks></remarks>
    Public Shared Function getLawSymbol(ByVal indexDesc As String) As String
        Dim range_find_ As String
        Dim sPartType As LawPartType
        Dim extractText As String = ""
        Dim pureIndexDesc As String = ""

        ' Only the text before the first space of the trimmed input is matched. Input without an
        ' inner space is matched untrimmed, and Nothing is matched as "".
        If indexDesc IsNot Nothing Then
            pureIndexDesc = indexDesc
            If indexDesc.Trim.Contains(" ") Then
                pureIndexDesc = indexDesc.Trim.Substring(0, indexDesc.Trim.IndexOf(" "))
            End If
        End If

        ' Every pattern is tried, and a later match overwrites an earlier one. The last matching
        ' pattern therefore decides both the extracted text and its part type.
        For i_ As Integer = 0 To LawEditor.FrameWork.Com.PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1

            range_find_ = LawEditor.FrameWork.Com.PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(i_)
            If System.Text.RegularExpressions.Regex.IsMatch(pureIndexDesc, range_find_) Then
                extractText = System.Text.RegularExpressions.Regex.Match(pureIndexDesc, range_find_).Value
                sPartType = LawEditor.FrameWork.Com.PatternDefined.INDEX_TEXT_PATTERNS_TYPE(i_)
            End If
        Next


        If extractText IsNot Nothing AndAlso extractText.Length > 0 Then
            Dim itemNO_ As Integer = 0
            Dim itemSNO_ As Integer = 0

            ' ITEM_NO parses the main and sub numbers out of the matched text by reference.
            ' getIndexStandardSymbol then rebuilds the symbol in standard form.
            Call ITEM_NO(extractText, sPartType, itemNO_, itemSNO_)

            Return getIndexStandardSymbol(sPartType, itemNO_, itemSNO_)
        End If

        Return ""
    End Function

    'IMS1.10.15001.130613.S
    Public Shared Function getPJJGIndexDesc(ByVal str As String) As String
        ' Returns the first match of the INDX_TEXT_PTTN_PJJG pattern, or "" when nothing matches.
        Dim indexDesc As String = ""
        If System.Text.RegularExpressions.Regex.IsMatch(str, LawEditor.FrameWork.Com.PatternDefined.INDX_TEXT_PTTN_PJJG) Then
            indexDesc = System.Text.RegularExpressions.Regex.Match(str, LawEditor.FrameWork.Com.PatternDefined.INDX_TEXT_PTTN_PJJG).Value
        End If

        Return indexDesc
    End Function

    ''' <summary>
    ''' 인덱스 제목 떼고 법령내용 리턴
    ''' </summary>
    ''' <param name="pLaw"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getLawContents(ByVal pLaw As LawPart) As String
        Dim lawContents As String = Nothing

        ' Only a printed IndexCode symbol is stripped; every other case returns m_ctxt_cont
        ' unchanged.
        If (pLaw IsNot Nothing) AndAlso pLaw.m_ctxt_cont IsNot Nothing AndAlso (pLaw.m_indx_symb IsNot Nothing) AndAlso pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            If pLaw.m_is_indx_symb_prn Then
                Dim start_ As Integer = pLaw.m_indx_symb.Length

                ' Body text starts right after the first occurrence of m_indx_symb, or else after
                ' m_indx_symb_desc. If neither is found, the cut falls back to the length of
                ' m_indx_symb.
                If pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb) >= 0 Then
                    start_ = pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb) + pLaw.m_indx_symb.Length
                ElseIf (pLaw.m_indx_symb_desc IsNot Nothing) AndAlso pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb_desc) >= 0 Then
                    start_ = pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb_desc) + pLaw.m_indx_symb_desc.Length
                End If

                ' When nothing follows the cut point, the result is Nothing rather than "".
                If pLaw.m_ctxt_cont.Length > start_ Then
                    lawContents = pLaw.m_ctxt_cont.Substring(start_, pLaw.m_ctxt_cont.Length - start_)
                End If
            Else
                lawContents = pLaw.m_ctxt_cont
            End If
        Else
            lawContents = pLaw.m_ctxt_cont
        End If

        Return lawContents
    End Function
    'IMS1.10.15001.130613.E

#End Region

#Region " - 유형별 계산"

    ''' <summary>
    ''' Picks a short type label for a part. It first checks whether the m_pppp_lawi's text
    ''' announces a formula, table or image, then looks at the part's own context type. isObjectPart
    ''' reports whether the result is one of the object markers.
    ''' </summary>
    Public Shared Function getAbbrIndexTypeDesc(ByVal reqPart As LawPart, ByRef isObjectPart As Boolean) As String
        Dim titleStr As String = ""

        Try
            isObjectPart = False

            ' Without an m_pppp_lawi, the result is "" even for table, image or formula parts.
            If reqPart.m_pppp_lawi Is Nothing Then Return ""

            ' IndexOf must be greater than 0, so a phrase at the very start of the text is not
            ' counted. Formula phrases are tested before table and image phrases.
            If reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음 계산식") > 0 OrElse _
                reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음의 계산식") > 0 OrElse _
                reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음 산식") > 0 OrElse _
                reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음의 산식") > 0 Then

                titleStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartCalc
                isObjectPart = True
            ElseIf reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음 표") > 0 OrElse _
                    reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음의 표") > 0 Then

                titleStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTable
                isObjectPart = True
            ElseIf reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음 이미지") > 0 OrElse _
                    reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음의 이미지") > 0 OrElse _
                    reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음 그림") > 0 OrElse _
                    reqPart.m_pppp_lawi.m_ctxt_cont.IndexOf("다음의 그림") > 0 Then

                titleStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartImage
                isObjectPart = True
            ElseIf reqPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode And reqPart.m_is_indx_symb_prn Then
                ' A printed IndexCode part returns its type name; unformal parts return their raw
                ' symbol, which may be Nothing.
                Return ITEM_TYPE_NAME(reqPart.m_indx_type)
            ElseIf reqPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                Return reqPart.m_indx_symb
            ElseIf reqPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                isObjectPart = True
                Return RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTable
            ElseIf reqPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                isObjectPart = True
                Return RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartImage
            ElseIf reqPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                isObjectPart = True
                Return RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartCalc
            End If

        Catch ex As Exception
            ' The exception is logged and then thrown again, so callers still see the failure.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return titleStr
    End Function

#End Region

End Class
