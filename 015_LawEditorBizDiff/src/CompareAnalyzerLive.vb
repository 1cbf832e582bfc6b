' Turns a prepared list of comparison rows, each holding a current text and a revised text, into
' revision records on the linked original and modified LawPart trees. The constructor only keeps
' references to the caller's RevCoreData, both LawPart lists and the RevCompInfo list, so every
' later change lands in those same objects; analyze is the single entry point and runs after
' construction. analyze first splits single-line article rows in two, then walks the rows in
' order. As it goes it keeps a stack of index descriptions that places each row under the headings
' seen before it, and it finds the matching LawPart with DiffUtils.getLawPart. It classifies each
' row as a creation, deletion, whole rewrite, renumbering, or a number added or removed. Each
' result, plus any word-level changes gathered as WordChanges, goes through updateCompareContents
' to a set* method, which rewrites text fields, inserts or moves parts, and records the change
' with addDiff on the part and its m_conn_lawi twin.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Holds no state beyond the four references handed to the constructor; analyze mutates
''' m_rev_comp_list (inserted split rows, stripped markers) and, through the set* methods, the two
''' LawPart lists and m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.
''' </summary>
Public Class CompareAnalyzerLive

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 개정요약 분석모듈
    ' 현재버전의 하나의 조문단위(조제목-삭제)를 전체비교의  비교내용에 입력되어 있는 개정내용을 구조화하고,
    ' 이후에 작성된 개정모두 버전(개정요약)의 개정위치면 표시 및 개정내용을 분석하여 조문단위에 설정하는 클래스.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '개정요약 원본
    Private m_rev_core_data As RevCoreData

    '기존버전 조문정보 목록
    Private m_ori_ctxt_list As List(Of LawPart)

    '개정모두버전 조문정보 목록
    Private m_mod_ctxt_list As List(Of LawPart)

    '개정요약 전처리정보 목록
    Private m_rev_comp_list As List(Of RevCompInfo)

    ''' <summary>
    ''' Stores the arguments as they are, without null checks or copies of the lists. Only a Nothing
    ''' m_rev_comp_list is guarded later, in analyze. The other three must be set whenever a row
    ''' reaches a title check, a lookup or a move.
    ''' </summary>
    Public Sub New(ByRef inn_rev_core_data As RevCoreData, ByVal innn_curr_ctxt_list As List(Of LawPart), ByVal innn_revv_ctxt_list As List(Of LawPart), ByVal innn_rev_comp_list As List(Of RevCompInfo))
        '-----------------------------------------------------------------
        'Constructor : 개정요약 분석모듈 
        '-----------------------------------------------------------------

        '개정요약 원본
        m_rev_core_data = inn_rev_core_data

        '기존버전 조문정보 목록
        m_ori_ctxt_list = innn_curr_ctxt_list

        '개정모두버전 조문정보 목록
        m_mod_ctxt_list = innn_revv_ctxt_list

        '개정요약 전처리정보 목록
        m_rev_comp_list = innn_rev_comp_list

    End Sub

    ''' <summary>
    ''' Runs in two passes over m_rev_comp_list. The first pass splits rows. The second locates each
    ''' row in the law structure, classifies it, and applies the result through
    ''' updateCompareContents. Rows are edited in place, so the stored list no longer holds the text
    ''' as first supplied.
    ''' </summary>
    Public Sub analyze()

        '-----------------------------------------------------------------
        ' 개정요약 분석
        '-----------------------------------------------------------------


        If m_rev_comp_list Is Nothing Then Exit Sub


        ' Type of the previous non-blank row, used further down to treat an unindexed row that
        ' follows an article as a paragraph.
        Dim p_curr_cont_type As LawPartType
        ' Revised-side path stack: one index description per level, from the top level down to the
        ' most recent row. It is carried from row to row, so each row is located relative to the
        ' headings before it.
        Dim p_insert_diff_list As List(Of String)
        ' Level (LawPartType) of each entry in the two path stacks; kept parallel to them by
        ' index, so all three lists are pushed and trimmed together.
        Dim p_insert_diff_indx As List(Of LawPartType)
        ' Current-side twin of p_insert_diff_list, holding the description parsed from the current
        ' text at each level; used to find the part in m_ori_ctxt_list.
        Dim p_diss_diff_list As List(Of String)

        ' Walks backwards so that a split-off row inserted at lii_0 + 1 never shifts the rows
        ' still to be visited, which all have smaller indexes; the inserted row itself is not
        ' revisited in this pass.
        For lii_0 As Integer = m_rev_comp_list.Count - 1 To 0 Step -1
            Dim p_rev_part_info = m_rev_comp_list(lii_0)
            ' The row's level is read from the current text first and from the revised text only
            ' when the current text carries no index.
            Dim p_rev_part_type = IndexParser.getIndexFirstType(p_rev_part_info.m_curr_cont)  '현재내용 첫번째 색인정보 분석
            If p_rev_part_type = LawPartType.NULL Then
                p_rev_part_type = IndexParser.getIndexFirstType(p_rev_part_info.m_revv_cont)  '개정내용 첫번째 색인정보 분석
            End If

            ' Only article-level rows that fit on one line on both sides are candidates for
            ' splitting; multi-line rows are left whole.
            If p_rev_part_type = LawPartType.JO And Not UtilString.NTrim(p_rev_part_info.m_curr_cont, False).Contains(ControlChars.CrLf) And Not UtilString.NTrim(p_rev_part_info.m_revv_cont, False).Contains(ControlChars.CrLf) Then
                '현재조문 항 내에 하나의 조가 더 있는 경우 조로 분리
                Dim p_div_marker = ""
                ' The split falls after the first ")" when both sides have a "(" before their
                ' first ")". For a current text "A(B) C" the row keeps "A(B)" and the new row gets
                ' " C". The same is done on the revised side.
                If p_rev_part_info.m_curr_cont.IndexOf(")") >= 0 And p_rev_part_info.m_curr_cont.IndexOf("(") >= 0 And p_rev_part_info.m_curr_cont.IndexOf(")") > p_rev_part_info.m_curr_cont.IndexOf("(") And
                    p_rev_part_info.m_revv_cont.Contains(")") And p_rev_part_info.m_revv_cont.Contains("(") And p_rev_part_info.m_revv_cont.IndexOf(")") > p_rev_part_info.m_revv_cont.IndexOf("(") Then
                    p_div_marker = ")"
                ElseIf p_rev_part_info.m_curr_cont.Trim.Contains(" ") And p_rev_part_info.m_revv_cont.Trim.Contains(" ") Then
                    p_div_marker = " "
                End If

                ' An empty marker means neither rule matched, and the row stays as it is.
                If p_div_marker.Length > 0 Then
                    Dim p_new_rev_info As New RevCompInfo
                    ' The tail pieces are cut out before the row is truncated in the next two
                    ' lines; in the other order the text after the marker would already be gone.
                    p_new_rev_info.m_curr_cont = p_rev_part_info.m_curr_cont.Substring(p_rev_part_info.m_curr_cont.IndexOf(p_div_marker) + 1)
                    p_new_rev_info.m_revv_cont = p_rev_part_info.m_revv_cont.Substring(p_rev_part_info.m_revv_cont.IndexOf(p_div_marker) + 1)
                    ' Length is IndexOf + 1, so the marker character stays at the end of the head
                    ' piece that remains in this row.
                    p_rev_part_info.m_curr_cont = p_rev_part_info.m_curr_cont.Substring(0, p_rev_part_info.m_curr_cont.IndexOf(p_div_marker) + 1)
                    p_rev_part_info.m_revv_cont = p_rev_part_info.m_revv_cont.Substring(0, p_rev_part_info.m_revv_cont.IndexOf(p_div_marker) + 1)

                    ' Both branches put the new row directly after the one it was split from; its
                    ' remaining RevCompInfo fields keep their defaults.
                    If lii_0 = m_rev_comp_list.Count - 1 Then
                        m_rev_comp_list.Add(p_new_rev_info)                 ' 리스트에 추가하고
                    Else
                        m_rev_comp_list.Insert(lii_0 + 1, p_new_rev_info)   ' 리스트에 삽입하고
                    End If
                End If
            End If
        Next
        ' The path stacks start empty once, before the second pass, and are not reset between
        ' rows.
        p_insert_diff_list = New List(Of String)
        p_diss_diff_list = New List(Of String)
        p_insert_diff_indx = New List(Of LawPartType)

        p_curr_cont_type = LawPartType.NULL
        Dim i_start_item_idx As Integer = 0

        ' The upper bound is evaluated once at loop entry; this pass adds no rows, so every row,
        ' split ones included, is visited exactly once.
        For lii_0 As Integer = i_start_item_idx To m_rev_comp_list.Count - 1
            Dim p_rev_part_info = m_rev_comp_list(lii_0)
            Dim p_curr_lawi_state As String = ""
            Dim p_revv_mark_cont As String = ""
            Dim p_mod_cont_desc = p_rev_part_info.m_revv_cont
            Dim p_new_curr_lawi As List(Of String) = New List(Of String)
            Dim p_new_curr_cont_desc = ""
            Dim p_new_revv_cont_desc = ""
            ' A row starts as a plain modification with no area and keeps that unless one of the
            ' tests below reclassifies it.
            Dim p_item_rev_type = LawRevPartType.MOD
            Dim p_item_rev_area = LawRevPartArea.NULL

            ' Rows with blank current text are skipped entirely. They do not touch the path stacks
            ' or p_curr_cont_type.
            If p_rev_part_info.m_curr_cont.Trim.Length = 0 Then
                '현재내용이 없는 경우에는 확인하지 않음

            Else
                ' Comparison markers are stripped with mode 1 from both texts before index
                ' parsing; the -1 mode used in later checks is a separate call on the already
                ' stripped text.
                p_rev_part_info.m_curr_cont = RevMarkerUtils.removeMark(p_rev_part_info.m_curr_cont, 1)  '현재내용 비교표시 정보 삭제
                p_rev_part_info.m_revv_cont = RevMarkerUtils.removeMark(p_rev_part_info.m_revv_cont, 1)  '개정내용 비교표시 정보 삭제

                ' When the current text opens with a part-state tag, the first tagged segment is
                ' replaced by its bare content. This applies if the row is a part from CHANG to
                ' MOK, by enum order, or if that marker is "<신  설>".
                If p_rev_part_info.m_curr_cont.Trim.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(RevMartType.PART_STATE, 0)) Then '현재내용이 조문상태 비교표시로 시작
                    Dim p_marker_list = RevMarkerUtils.getMarkinList(p_rev_part_info.m_curr_cont, RevMartType.PART_STATE)   '비교표시 내용 목록정보
                    If p_marker_list.Count > 0 Then
                        Dim p_item_type = IndexParser.getIndexFirstType(RevMarkerUtils.removeMark(p_rev_part_info.m_curr_cont, -1))
                        If (p_item_type >= LawPartType.CHANG And p_item_type <= LawPartType.MOK) Or p_marker_list(0).Trim.Equals("<신  설>") Then '조문상태 비교표시인 경우 비교표시 앞으로 이동
                            p_rev_part_info.m_curr_cont = UtilString.ReplaceFirst(p_rev_part_info.m_curr_cont, RevMarkerUtils.setMark(p_marker_list(0), RevMartType.PART_STATE, True, True), p_marker_list(0), 0)
                        End If
                    End If
                End If

                ' Same unwrapping for the revised side, where the special marker is "<삭  제>"
                ' instead of "<신  설>".
                If p_rev_part_info.m_revv_cont.Trim.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(RevMartType.PART_STATE, 0)) Then '개정내용이 조문상태 비교표시로 시작
                    Dim p_marker_list = RevMarkerUtils.getMarkinList(p_rev_part_info.m_revv_cont, RevMartType.PART_STATE)   '비교표시 내용 목록정보
                    If p_marker_list.Count > 0 Then
                        Dim p_item_type = IndexParser.getIndexFirstType(RevMarkerUtils.removeMark(p_rev_part_info.m_revv_cont, -1))
                        If (p_item_type >= LawPartType.CHANG And p_item_type <= LawPartType.MOK) Or p_marker_list(0).Trim.Equals("<삭  제>") Then '조문상태 비교표시인 경우 비교표시 앞으로 이동
                            p_rev_part_info.m_revv_cont = UtilString.ReplaceFirst(p_rev_part_info.m_revv_cont, RevMarkerUtils.setMark(p_marker_list(0), RevMartType.PART_STATE, True, True), p_marker_list(0), 0)
                        End If
                    End If
                End If

                ' Recomputed after the marker handling above, because the texts may have changed;
                ' again current text first, revised text as fallback.
                Dim p_curr_cont_type2 = IndexParser.getIndexFirstType(p_rev_part_info.m_curr_cont)   '조문 내용 첫번째 색인정보 분석
                If p_curr_cont_type2 = LawPartType.NULL Then
                    '현재내용에 색인정보가 없는경우 개정내용의 색인정보
                    p_curr_cont_type2 = IndexParser.getIndexFirstType(p_rev_part_info.m_revv_cont)
                End If

                Dim p_chidx_item_no As Integer
                Dim p_einhang_item_no As Integer

                ' ITEM_NO fills the main and sub number by reference. Both sides are parsed with
                ' the same level p_curr_cont_type2, so a number change is detected only within one
                ' level.
                IndexParser.ITEM_NO(p_rev_part_info.m_curr_cont, p_curr_cont_type2, p_chidx_item_no, p_einhang_item_no)

                Dim p_chidx_item_no0 As Integer
                Dim p_einhang_item_no0 As Integer

                IndexParser.ITEM_NO(p_rev_part_info.m_revv_cont, p_curr_cont_type2, p_chidx_item_no0, p_einhang_item_no0)

                ' Standard symbols rebuilt from the parsed numbers; they are later stripped from
                ' the texts and tested for presence to tell renumbering from added or removed
                ' numbers.
                Dim p_curr_lawi_skey = IndexParser.getIndexStandardSymbol(p_curr_cont_type2, p_chidx_item_no, p_einhang_item_no)
                Dim p_revv_lawi_skey = IndexParser.getIndexStandardSymbol(p_curr_cont_type2, p_chidx_item_no0, p_einhang_item_no0)

                Dim p_item_mno As Integer
                Dim p_item_sno As Integer

                IndexParser.ITEM_NO(p_rev_part_info.m_revv_cont, p_curr_cont_type2, p_item_mno, p_item_sno)

                If p_curr_cont_type2 = LawPartType.NULL Then
                    p_curr_cont_type2 = IndexParser.getIndexFirstType(p_rev_part_info.m_curr_cont)
                    IndexParser.ITEM_NO(p_rev_part_info.m_curr_cont, p_curr_cont_type2, p_item_mno, p_item_sno)
                End If

                ' Index descriptions for this row on each side; these are what get pushed onto, or
                ' replaced in, the path stacks.
                p_new_curr_cont_desc = IndexParser.getIndexDesc(p_curr_cont_type2, p_chidx_item_no, p_einhang_item_no)
                p_new_revv_cont_desc = IndexParser.getIndexDesc(p_curr_cont_type2, p_chidx_item_no0, p_einhang_item_no0)

                Dim p_delete_chk As Boolean = False
                ' -2 means leave the path stacks alone. -1 means clear them completely. A value k
                ' keeps entries 0..k and removes the rest.
                Dim p_delete_idx As Integer = -2

                p_revv_mark_cont = ""
                p_curr_lawi_state = ""

                ' Walks the path from the top. Entries of a higher level (smaller type value) are
                ' appended to the mark strings. An entry of the same level is overwritten with
                ' this row's descriptions. A deeper entry cuts the path just before it. Example:
                ' path [JO a, HANG b] and a HANG row c gives prefix a, replaces b with c, and
                ' keeps the path [JO a, HANG c]. A JO row d replaces a and drops b.
                For lii_1 As Integer = 0 To p_insert_diff_list.Count - 1
                    If p_insert_diff_indx(lii_1) < p_curr_cont_type2 Then
                        '??? 상위색인일경우 구 색인정보
                        p_revv_mark_cont = p_revv_mark_cont + p_insert_diff_list(lii_1)
                        ' The count guard protects against the current-side list being shorter,
                        ' though both lists are pushed together at the push step below.
                        If p_diss_diff_list.Count > lii_1 Then
                            p_curr_lawi_state = p_curr_lawi_state + p_diss_diff_list(lii_1)
                        End If
                    Else
                        If p_insert_diff_indx(lii_1) = p_curr_cont_type2 Then
                            '??? 같은색인 일 경우 구색인정보 삭제
                            p_insert_diff_list(lii_1) = p_new_revv_cont_desc
                            If p_diss_diff_list.Count > lii_1 Then
                                p_diss_diff_list(lii_1) = p_new_curr_cont_desc
                            End If
                            ' The same-level entry is kept (already replaced) and everything after
                            ' it removed; p_delete_chk also stops the row being pushed again.
                            p_delete_idx = lii_1
                            p_delete_chk = True
                            Exit For
                        Else
                            ' Deeper entries belong to a previous branch, so everything from this
                            ' index down is dropped and the row is pushed afterwards.
                            p_delete_idx = lii_1 - 1
                            Exit For
                        End If
                    End If
                Next

                ' All three stacks are trimmed from the end down to p_delete_idx + 1, which keeps
                ' them the same length.
                If p_delete_idx >= -1 Then
                    '??? 같은색인이나 하위 색인정보 삭제
                    For lii_1 As Integer = p_insert_diff_list.Count - 1 To p_delete_idx + 1 Step -1
                        p_insert_diff_list.RemoveAt(lii_1)
                    Next
                    For lii_1 As Integer = p_insert_diff_indx.Count - 1 To p_delete_idx + 1 Step -1
                        p_insert_diff_indx.RemoveAt(lii_1)
                    Next
                    For lii_1 As Integer = p_diss_diff_list.Count - 1 To p_delete_idx + 1 Step -1
                        p_diss_diff_list.RemoveAt(lii_1)
                    Next
                End If
                ' The mark strings end with this row's own description, giving a full path such as
                ' prefix(a) + c for the lookups and the CRE and RNM targets.
                p_curr_lawi_state = p_curr_lawi_state + p_new_curr_cont_desc
                p_revv_mark_cont = p_revv_mark_cont + p_new_revv_cont_desc

                ' A row is pushed only when it did not overwrite a same-level entry and its
                ' revised description is not blank; in both branches the level pushed equals
                ' p_curr_cont_type2.
                If p_delete_chk = False And p_new_revv_cont_desc.Trim().Length > 0 Then
                    '??? 색인이나 개정내용만 신설대상 정보로 추가
                    If p_curr_cont_type2 = LawPartType.JO And p_rev_part_info.m_curr_cont.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                        p_insert_diff_indx.Add(LawPartType.JO)
                    Else
                        p_insert_diff_indx.Add(p_curr_cont_type2)
                    End If
                    p_insert_diff_list.Add(p_new_revv_cont_desc)
                    p_diss_diff_list.Add(p_new_curr_cont_desc)
                End If

                ' A row with no index whose trimmed current text equals the document name is taken
                ' as the title. Its mark strings become "제명" and its area NO, which the
                ' classification below turns into a whole rewrite.
                If p_curr_cont_type2 = LawPartType.NULL AndAlso m_rev_core_data.m_doc_name.Trim().Equals(p_rev_part_info.m_curr_cont.Trim()) Then  ' 제명문자열 조문제목 특수처리
                    p_revv_mark_cont = "제명"
                    p_curr_lawi_state = "제명"
                    p_item_rev_area = LawRevPartArea.NO
                End If

                ' Revised content without its leading index symbol, with only the first occurrence
                ' removed; used as the new text for every dispatched type except CRE.
                Dim p_revv_cont_text = UtilString.ReplaceFirst(p_rev_part_info.m_revv_cont.Trim, p_revv_lawi_skey, "", 0).Trim

                Dim p_new_revv_law_state As LawPart = DiffUtils.getLawPart(m_mod_ctxt_list, p_insert_diff_list, False, True, False)
                ' The part found on the original side is the target of every update for this row;
                ' it may be Nothing, which each set* method checks for itself.
                Dim p_new_curr_law_state As LawPart = DiffUtils.getLawPart(m_ori_ctxt_list, p_diss_diff_list, True, True, False)

                ' Classification takes the first test that matches: creation marker, deletion
                ' marker, title, renumbering, then number added or removed for paragraphs.
                If RevMarkerUtils.removeMark(p_rev_part_info.m_curr_cont, -1).Trim.Equals("<신  설>") Then   '현재내용이 <신  설>인 경우
                    p_item_rev_type = LawRevPartType.CRE
                    p_item_rev_area = LawRevPartArea.NULL
                ElseIf RevMarkerUtils.removeMark(p_rev_part_info.m_revv_cont, -1).Trim.Equals("<삭  제>") Then   '개정내용이 <삭  제>인 경우
                    p_item_rev_type = LawRevPartType.DEL
                    p_item_rev_area = LawRevPartArea.NULL
                ElseIf p_revv_mark_cont.Equals("제명") Then   '개정타입이 제명인경우
                    p_item_rev_type = LawRevPartType.MOD_ALL
                    p_item_rev_area = LawRevPartArea.NO

                ElseIf p_chidx_item_no >= 0 And p_chidx_item_no0 > 0 And (p_chidx_item_no <> p_chidx_item_no0 Or p_einhang_item_no <> p_einhang_item_no0) And
                    p_rev_part_info.m_curr_cont.Contains(p_curr_lawi_skey) And p_rev_part_info.m_revv_cont.Contains(p_revv_lawi_skey) Then
                    '??? 개정내용의 번호가 현재내용과 다른경우 이동으로 판단
                    p_item_rev_type = LawRevPartType.RNM
                    p_item_rev_area = LawRevPartArea.NULL
                ElseIf p_curr_cont_type2 = LawPartType.HANG And Not (p_rev_part_info.m_curr_cont.Contains(p_curr_lawi_skey)) And p_rev_part_info.m_revv_cont.Contains(p_revv_lawi_skey) Then
                    p_item_rev_type = LawRevPartType.MOK4  ' 번호 추가정보 이동
                    p_item_rev_area = LawRevPartArea.NULL
                ElseIf p_curr_cont_type2 = LawPartType.HANG And p_rev_part_info.m_curr_cont.Contains(p_curr_lawi_skey) And Not (p_rev_part_info.m_revv_cont.Contains(p_revv_lawi_skey)) Then
                    p_item_rev_type = LawRevPartType.MOK3 ' 번호 삭제
                    p_item_rev_area = LawRevPartArea.NULL
                End If

                ' An unindexed row right after an article row is treated as that article's
                ' paragraph. Its numbers then decide MOK3 (current > 0, revised 0) or MOK4
                ' (current 0, revised > 0), overriding the type chosen above.
                If p_curr_cont_type = LawPartType.JO AndAlso p_curr_cont_type2 = LawPartType.NULL Then
                    '??? 이전조문이 조문이고 본조문이 기타인 경우
                    p_curr_cont_type2 = LawPartType.HANG

                    If p_chidx_item_no > 0 And p_chidx_item_no0 = 0 Then
                        p_item_rev_type = LawRevPartType.MOK3
                        p_item_rev_area = LawRevPartArea.NULL
                    ElseIf p_chidx_item_no = 0 And p_chidx_item_no0 > 0 Then

                        p_item_rev_type = LawRevPartType.MOK4
                        p_item_rev_area = LawRevPartArea.NULL
                    End If
                End If

                ' Every type except plain MOD is applied once here. CRE without an area gets the
                ' full trimmed revised text, including its symbol, because setCreation builds a
                ' new part from it; the others get the symbol-stripped text.
                If p_item_rev_type <> LawRevPartType.MOD Then
                    If p_item_rev_type = LawRevPartType.CRE And p_item_rev_area = LawRevPartArea.NULL Then
                        updateCompareContents(p_new_curr_law_state, p_item_rev_type, p_item_rev_area, p_revv_mark_cont, p_rev_part_info.m_revv_cont.Trim, "")
                    Else
                        updateCompareContents(p_new_curr_law_state, p_item_rev_type, p_item_rev_area, p_revv_mark_cont, p_revv_cont_text, "")
                    End If
                End If
                ' Renumbered rows and rows with a number added or removed still get a content
                ' comparison unless the current text contains "(생  략)". The type is reset to MOD
                ' for this stage.
                If (p_item_rev_type = LawRevPartType.RNM Or p_item_rev_type = LawRevPartType.MOD Or p_item_rev_type = LawRevPartType.MOK3 Or
                    p_item_rev_type = LawRevPartType.MOK4) And Not p_rev_part_info.m_curr_cont.Contains("(생  략)") Then

                    p_item_rev_type = LawRevPartType.MOD
                    p_item_rev_area = LawRevPartArea.NULL
                    Dim p_word_change_info As List(Of WordChanges) = New List(Of WordChanges)
                    Dim p_curr_cont_fore As String = p_rev_part_info.m_curr_cont
                    Dim p_curr_cont_tail As String = ""
                    Dim p_rev_cont_fore As String = p_rev_part_info.m_revv_cont
                    Dim p_rev_cont_tail As String = ""
                    ' Default areas: the current body is DAN_CONT and the revised tail TAIL_CONT;
                    ' both switch to DAN_HEADER and DANW_CONT when a tail begins with one of
                    ' PatternDefined.DAN_START_WORDS.
                    Dim p_curr_cont_sort_type As LawRevPartArea = LawRevPartArea.DAN_CONT
                    Dim p_rev_cont_sort_type As LawRevPartArea = LawRevPartArea.TAIL_CONT
                    ' Only parts below article level are split into body and tail; for articles
                    ' and above the body is the whole text and the tail stays empty.
                    If p_curr_cont_type2 > LawPartType.JO Then
                        p_curr_cont_fore = UtilString.splitForeTailText(p_rev_part_info.m_curr_cont, True)
                        p_curr_cont_tail = UtilString.splitForeTailText(p_rev_part_info.m_curr_cont, False)

                        p_rev_cont_fore = UtilString.splitForeTailText(p_rev_part_info.m_revv_cont, True)
                        p_rev_cont_tail = UtilString.splitForeTailText(p_rev_part_info.m_revv_cont, False)

                        ' A tail made of a single "<...>" marker does not count; the current tail
                        ' is checked first, and the revised tail only when the current one is
                        ' blank or a marker.
                        If p_curr_cont_tail.Trim.Length > 0 And Not (p_curr_cont_tail.Trim.StartsWith("<") And p_curr_cont_tail.Trim.EndsWith(">")) Then

                            If UtilString.startsWith(RevMarkerUtils.removeMark(p_curr_cont_tail.Trim, -1), PatternDefined.DAN_START_WORDS) Then
                                p_curr_cont_sort_type = LawRevPartArea.DAN_HEADER
                                p_rev_cont_sort_type = LawRevPartArea.DANW_CONT
                            End If
                        ElseIf p_rev_cont_tail.Trim.Length > 0 And Not (p_rev_cont_tail.Trim.StartsWith("<") And p_rev_cont_tail.Trim.EndsWith(">")) Then   '개정내용 조문상태 비교표시인 경우 분류불가로 처리
                            If UtilString.startsWith(RevMarkerUtils.removeMark(p_rev_cont_tail.Trim, -1), PatternDefined.DAN_START_WORDS) Then
                                p_curr_cont_sort_type = LawRevPartArea.DAN_HEADER
                                p_rev_cont_sort_type = LawRevPartArea.DANW_CONT
                            End If
                        End If
                    End If

                    ' Bodies with their symbols removed (first occurrence), used for the blank and
                    ' "--" tests below.
                    Dim p_new_curr_cont As String = UtilString.ReplaceFirst(p_curr_cont_fore, p_curr_lawi_skey, "", 0).Trim
                    Dim p_new_rev_cont As String = UtilString.ReplaceFirst(p_rev_cont_fore, p_revv_lawi_skey, "", 0).Trim

                    ' For parts from CHANG to JO, any difference in the text produces one whole
                    ' rewrite of the number and heading area with the full texts.
                    If p_curr_cont_type2 <= LawPartType.JO And p_curr_cont_type2 >= LawPartType.CHANG And Not p_curr_cont_fore = p_rev_cont_fore Then
                        addDiffInfo(p_word_change_info, LawRevPartType.MOD_ALL, LawRevPartArea.NO, p_rev_part_info.m_curr_cont, p_rev_part_info.m_revv_cont)
                    ElseIf p_curr_cont_type2 > LawPartType.JO Then
                        ' And binds tighter than Or here. The test is (current tail present And
                        ' revised tail blank) Or either tail-deletion marker, and it records a
                        ' deletion of the tail area.
                        If p_curr_cont_tail.Trim.Length > 0 And p_rev_cont_tail.Trim.Length = 0 Or p_rev_cont_tail.Contains("<단서 삭제>") Or p_rev_cont_tail.Contains("<후단 삭제>") Then

                            addDiffInfo(p_word_change_info, LawRevPartType.DEL, p_rev_cont_sort_type, "", "")
                        ElseIf p_curr_cont_tail.Trim.Length = 0 And p_rev_cont_tail.Trim.Length > 0 Or p_curr_cont_tail.Contains("<단서 신설>") Or p_curr_cont_tail.Contains("<후단 신설>") Then
                            addDiffInfo(p_word_change_info, LawRevPartType.CRE, p_rev_cont_sort_type, "", "")
                        ElseIf Not p_rev_part_info.m_revv_cont.Contains("--") Then
                            addDiffInfo(p_word_change_info, LawRevPartType.MOD_ALL, LawRevPartArea.NULL, p_rev_part_info.m_curr_cont, p_rev_part_info.m_revv_cont)
                        ElseIf p_new_curr_cont.Trim.Length > 0 And p_rev_cont_fore.Trim.Length > 0 And Not p_rev_cont_fore.Contains("--") Then  ' 삭제가 동일한 경우에도 --인 경우 체크 2024.06.03
                            addDiffInfo(p_word_change_info, LawRevPartType.MOD_ALL, p_curr_cont_sort_type, "", "")
                        ElseIf p_curr_cont_tail.Trim.Length > 0 And p_new_rev_cont.Trim.Length > 0 And Not p_new_rev_cont.Contains("--") Then   ' 삭제가 동일한 경우에도 --인 경우 체크 2024.06.03
                            addDiffInfo(p_word_change_info, LawRevPartType.MOD_ALL, p_rev_cont_sort_type, "", "")
                        End If


                        ' When the revised body contains "--", part-state markers of both bodies
                        ' are paired by position. Only the first min(current count, revised count)
                        ' pairs become local edits. The area is the body area only when both sides
                        ' have a tail.
                        If p_new_rev_cont.Contains("--") Then
                            Dim p_ori_marker_list As List(Of String) = RevMarkerUtils.getMarkinList(p_new_curr_cont, RevMartType.PART_STATE)  '현재버전 비교표시 목록
                            Dim p_mod_marker_list As List(Of String) = RevMarkerUtils.getMarkinList(p_new_rev_cont, RevMartType.PART_STATE)   '개정버전 비교표시 목록

                            For lii_top As Integer = 0 To p_ori_marker_list.Count - 1
                                Dim p_ori_marker_str = p_ori_marker_list(lii_top)  '현재버전 비교표시
                                If p_mod_marker_list.Count > lii_top Then          '개정버전 비교표시가 존재하는 경우
                                    Dim p_mod_marker_str = p_mod_marker_list(lii_top) '개정버전 비교표시

                                    If p_curr_cont_tail.Trim.Length > 0 And p_rev_cont_tail.Trim.Length > 0 Then '기존종결부, 개정종결부 모두 존재하는 경우 단서부 내용변경 처리
                                        addDiffInfo(p_word_change_info, LawRevPartType.LOC_MOD, p_curr_cont_sort_type, p_ori_marker_str, p_mod_marker_str)
                                    Else
                                        addDiffInfo(p_word_change_info, LawRevPartType.LOC_MOD, LawRevPartArea.NULL, p_ori_marker_str, p_mod_marker_str)
                                    End If
                                End If
                            Next
                        End If

                        ' The same positional pairing runs for the tails, always with the revised
                        ' tail area.
                        If p_rev_cont_tail.Contains("--") Then
                            Dim p_ori_marker_list2 As List(Of String) = RevMarkerUtils.getMarkinList(p_curr_cont_tail, RevMartType.PART_STATE)   '현재버전 후단부 비교표시 목록
                            Dim p_mod_marker_list2 As List(Of String) = RevMarkerUtils.getMarkinList(p_rev_cont_tail, RevMartType.PART_STATE)   '개정버전 후단부 비교표시 목록

                            For lii_fin As Integer = 0 To p_ori_marker_list2.Count - 1      '현재버전 후단부 비교표시 목록 수만큼 반복
                                Dim p_ori_marker_str = p_ori_marker_list2(lii_fin)   '현재버전 후단부 비교표시 추출
                                If p_mod_marker_list2.Count > lii_fin Then           '개정버전 목록수가 현재버전 목록수보다 크면
                                    Dim p_mod_marker_str = p_mod_marker_list2(lii_fin)   '개정버전 후단부 비교표시 추출
                                    addDiffInfo(p_word_change_info, LawRevPartType.LOC_MOD, p_rev_cont_sort_type, p_ori_marker_str, p_mod_marker_str)
                                End If
                            Next
                        End If
                    End If

                    ' Each collected change is applied in order to the same target part; note the
                    ' argument order, revised data first and current data second, matching
                    ' updateCompareContents.
                    If p_word_change_info.Count > 0 Then

                        p_item_rev_type = p_word_change_info(0).m_rev_type
                        For Each p_word_chg_row As WordChanges In p_word_change_info    '단위칸 변경사항 목록을 읽기위해 For 
                            updateCompareContents(p_new_curr_law_state, p_word_chg_row.m_rev_type, p_word_chg_row.m_rev_area, p_revv_mark_cont, p_word_chg_row.m_revv_data, p_word_chg_row.m_curr_data)
                        Next
                    End If
                End If
                ' Stored only for non-blank rows, so a skipped row does not break the
                ' article-then-paragraph rule for the row after it.
                p_curr_cont_type = p_curr_cont_type2
            End If
        Next


    End Sub

    ''' <summary>
    ''' Removes every "-" and "." and trims the result; for example "1-2." becomes "12".
    ''' </summary>
    Public Function removeDashChars(ByVal instr As String) As String
        Dim lsp_ret = ""
        lsp_ret = UtilString.replaceAll(UtilString.replaceAll(instr, "-", ""), ".", "").Trim
        Return lsp_ret
    End Function
    ''' <summary>
    ''' Appends one WordChanges entry carrying the type, area, current text and revised text; the
    ''' texts default to empty strings.
    ''' </summary>
    Public Sub addDiffInfo(ByRef rsp_rev_revl_list As List(Of WordChanges), ByVal innn_item_rev_type As LawRevPartType, ByVal innn_item_rev_ara As LawRevPartArea, Optional ByVal innn_ori_cont As String = "", Optional ByVal innn_rev_cont As String = "")

        Dim lsp_rev_segment_info As New WordChanges

        lsp_rev_segment_info = New WordChanges
        lsp_rev_segment_info.m_rev_type = innn_item_rev_type    '개정타입             
        lsp_rev_segment_info.m_rev_area = innn_item_rev_ara         '개정영역           
        lsp_rev_segment_info.m_curr_data = innn_ori_cont            '현재내용        
        lsp_rev_segment_info.m_revv_data = innn_rev_cont            '개정내용        
        rsp_rev_revl_list.Add(lsp_rev_segment_info)

    End Sub

    ' 조문 전체 비교를 통해 작성된 비교내용을 개정정보로 변환 작업
    ' 조문에 개정구조를 정의하는것이 아니라 사전에 조문에 개정 없이 변경사항이 보이는 경우(일예로 강제로 변경한 경우) 변경한 결과를
    ' 개정구조로 변환하는 과정임.
    Public Sub updateCompareContents(ByVal innn_curr_law_item As LawPart,
                                     ByVal innn_item_rev_type As LawRevPartType,
                                     ByVal innn_item_rev_area As LawRevPartArea,
                                     ByVal innnn_dst_item_desc As String,
                                     Optional ByVal innn_mod_cont_desc As String = "",
                                     Optional ByVal innn_ori_cont_desc As String = "")

        ' A whole rewrite with multi-line text on a part that has children is redirected to
        ' CONT_FRST, whatever area was passed. setAllRevision then rewrites the part's own text
        ' instead of rebuilding its children.
        If Not innn_curr_law_item Is Nothing AndAlso innn_item_rev_type = LawRevPartType.MOD_ALL AndAlso UtilString.NTrim(innn_mod_cont_desc.Trim, False).Contains(ControlChars.CrLf) _
            AndAlso Not innn_curr_law_item.m_child_list Is Nothing AndAlso innn_curr_law_item.m_child_list.Count > 0 Then
            innn_item_rev_area = LawRevPartArea.CONT_FRST
        End If
        ' Types not listed here, plain MOD among them, fall through without any change.
        Select Case innn_item_rev_type
            Case LawRevPartType.LOC_MOD
                'innn_curr_law_item 조문을 innn_mod_cont_desc내용으로 수정
                setPartRevision(innn_curr_law_item, innn_item_rev_area, innn_ori_cont_desc, innn_mod_cont_desc, False)
            Case LawRevPartType.MOD_ALL
                '전건삭제개정
                'innn_curr_law_item 조문을 innn_mod_cont_desc내용으로 전체 수정
                setAllRevision(innn_curr_law_item, innn_item_rev_area, innn_mod_cont_desc)
            Case LawRevPartType.DEL
                '조문 삭제 처리
                setDeletion(innn_curr_law_item, innn_item_rev_area)
            Case LawRevPartType.CRE
                '조문 신설 처리
                setCreation(innn_curr_law_item, innn_item_rev_area, innnn_dst_item_desc, innn_mod_cont_desc)
            Case LawRevPartType.RNM
                setMovement(innn_curr_law_item, innnn_dst_item_desc, LawRevPartType.RNM)     ' 개정번호 이동 처리
            Case LawRevPartType.MOK3
                setMovementTo0(innn_curr_law_item, innnn_dst_item_desc) ' 개정이동 처리(번호 삭제)
            Case LawRevPartType.MOK4
                setMovementTo1(innn_curr_law_item, innnn_dst_item_desc) ' 개정이동 처리(번호 추가)
        End Select


    End Sub

    ' 조문에 개정정보를 수정하여 조문 내용을 수정하는 것.

    Private Sub setPartRevision(ByVal curLaw As LawPart,
                                ByVal RevPartArea As LawRevPartArea,
                                ByVal originalText As String,
                                ByVal modifiedText As String,
                                ByVal isMulti As Boolean)
        Try
            ' Edits are applied to the linked twin (m_conn_lawi), not the part passed in; without
            ' a part or a twin nothing happens.
            If curLaw Is Nothing OrElse curLaw.m_conn_lawi Is Nothing Then Exit Sub
            Dim p_curr_law As LawPart = curLaw.m_conn_lawi

            ' An article whose first child is an unnumbered paragraph keeps its text in that
            ' child, so edits other than JNM and NO go to the child.
            If p_curr_law.m_indx_type = LawPartType.JO And RevPartArea <> LawRevPartArea.JNM _
                    AndAlso Not p_curr_law.m_child_list Is Nothing _
                    AndAlso p_curr_law.m_child_list.Count > 0 AndAlso p_curr_law.m_child_list(0).m_is_indx_symb_prn = False AndAlso RevPartArea <> LawRevPartArea.NO Then
                p_curr_law = p_curr_law.m_child_list(0)  ' 번호 없는 항단위 변경
            End If
            Select Case RevPartArea
                ' For the whole-part area the replacement runs on both m_indx_else and m_ctxt_cont
                ' so the two stay in step; only INDEX_GROUP parts are touched.
                Case LawRevPartArea.NULL
                    ' 조문 전체에 대한 개정내역, 조문을 새로운 내용의 조문으로 변환
                    If p_curr_law.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP Then
                        If p_curr_law.m_indx_type = LawPartType.JO Then
                            If Not p_curr_law.m_child_list Is Nothing AndAlso p_curr_law.m_child_list.Count > 0 AndAlso p_curr_law.m_child_list(0).m_is_indx_symb_prn = False Then
                                p_curr_law.m_child_list(0).m_indx_else = UtilString.Replace(p_curr_law.m_child_list(0).m_indx_else, originalText, modifiedText, isMulti, 0)
                                p_curr_law.m_child_list(0).m_ctxt_cont = UtilString.Replace(p_curr_law.m_child_list(0).m_ctxt_cont, originalText, modifiedText, isMulti, 0)
                            End If
                        Else
                            p_curr_law.m_indx_else = UtilString.Replace(p_curr_law.m_indx_else, originalText, modifiedText, isMulti, 0)
                            p_curr_law.m_ctxt_cont = UtilString.Replace(p_curr_law.m_ctxt_cont, originalText, modifiedText, isMulti, 0)
                        End If


                    End If
                ' CONT_FRST is handled exactly like the whole-part area: the replacement goes into
                ' the unnumbered first paragraph of an article, or into the part itself.
                Case LawRevPartArea.CONT_FRST
                    If p_curr_law.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP Then
                        If p_curr_law.m_indx_type = LawPartType.JO Then
                            If Not p_curr_law.m_child_list Is Nothing AndAlso p_curr_law.m_child_list.Count > 0 AndAlso p_curr_law.m_child_list(0).m_is_indx_symb_prn = False Then
                                p_curr_law.m_child_list(0).m_indx_else = UtilString.Replace(p_curr_law.m_child_list(0).m_indx_else, originalText, modifiedText, isMulti, 0)
                                p_curr_law.m_child_list(0).m_ctxt_cont = UtilString.Replace(p_curr_law.m_child_list(0).m_ctxt_cont, originalText, modifiedText, isMulti, 0)
                            End If

                        Else

                            p_curr_law.m_indx_else = UtilString.Replace(p_curr_law.m_indx_else, originalText, modifiedText, isMulti, 0)
                            p_curr_law.m_ctxt_cont = UtilString.Replace(p_curr_law.m_ctxt_cont, originalText, modifiedText, isMulti, 0)
                        End If
                    End If
                ' Paragraph-heading edits make no text change here; only the diff below is
                ' recorded.
                Case LawRevPartArea.HANG_JNM
                ' With a body/tail split, the replacement goes into the body (m_frhd_data), and
                ' both text fields are rebuilt. m_indx_else becomes body + tail, and m_ctxt_cont
                ' becomes symbol + body + tail.
                Case LawRevPartArea.DAN_HEADER  '단 앞부분
                    If p_curr_law.m_hdtl_split = True Then
                        p_curr_law.m_frhd_data.m_cont_data = UtilString.Replace(p_curr_law.m_frhd_data.m_cont_data, originalText, modifiedText, isMulti, 0)
                        p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                    End If
                ' Same as DAN_HEADER: replace in the body, then rebuild both fields from body and
                ' tail.
                Case LawRevPartArea.DAN_CONT  '단내용
                    If p_curr_law.m_hdtl_split = True Then
                        p_curr_law.m_frhd_data.m_cont_data = UtilString.Replace(p_curr_law.m_frhd_data.m_cont_data, originalText, modifiedText, isMulti, 0)
                        p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                    End If
                ' Tail areas apply no replacement themselves. They rebuild both fields from the
                ' current body and getTailText, then call updateContents.
                Case LawRevPartArea.DANW_CONT  '단후내용
                    If p_curr_law.m_hdtl_split = True Then
                        p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.updateContents()
                    End If
                ' Same rebuild as DANW_CONT for the tail area.
                Case LawRevPartArea.TAIL_CONT
                    If p_curr_law.m_hdtl_split = True Then
                        p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data + p_curr_law.getTailText(LawRevPartArea.NULL)
                        p_curr_law.updateContents()
                    End If
                ' For levels from CHANG to JO, every occurrence is replaced with String.Replace.
                ' For lower levels the whole text becomes modifiedText. Non-index rules change
                ' m_ctxt_cont only, and only for BU_CHK content.
                Case LawRevPartArea.NO   ' p_item_type  번호
                    If p_curr_law.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP Then ' 조제목내용도 여기속함
                        If p_curr_law.m_indx_type <= LawPartType.JO And p_curr_law.m_indx_type >= LawPartType.CHANG Then
                            p_curr_law.m_indx_else = p_curr_law.m_indx_else.Replace(originalText, modifiedText)
                            p_curr_law.m_ctxt_cont = p_curr_law.m_ctxt_cont.Replace(originalText, modifiedText)
                        Else
                            p_curr_law.m_indx_else = modifiedText
                            p_curr_law.m_ctxt_cont = modifiedText
                        End If

                    ElseIf p_curr_law.m_ctxt_type = LawCommonCd.ContextType.NO_SYMB_RUL Then
                        If p_curr_law.m_cont_type = LawCommonCd.NoSymbolType.BU_CHK Then
                            p_curr_law.m_ctxt_cont = UtilString.Replace(p_curr_law.m_ctxt_cont, originalText, modifiedText, isMulti, 0)
                        End If
                    End If
            End Select

            ' Whatever the area, one WordChanges holding the original and modified text is
            ' recorded as LOC_MOD on the edited part and again on that part's own m_conn_lawi.
            Dim p_change_info = New List(Of WordChanges)   '변경사항 목록

            Dim p_word_chg_row As New WordChanges
            p_word_chg_row.m_curr_data = originalText
            p_word_chg_row.m_revv_data = modifiedText
            p_change_info.Add(p_word_chg_row)
            p_curr_law.addDiff(LawRevPartType.LOC_MOD, RevPartArea, p_change_info)         '변경사항 추가
            p_curr_law.m_conn_lawi.addDiff(LawRevPartType.LOC_MOD, RevPartArea, p_change_info)         '변경사항 추가

        Catch ex As Exception
            ' Any exception is logged with the method name and swallowed; edits already made
            ' before the failure stay in place.
            UtilLog.DateLog(" ERROR - CompareAnalyzerLive.setPartRevision")

        End Try
    End Sub

    Private Sub setAllRevision(ByVal curLaw As LawPart, ByVal RevPartArea As LawRevPartArea, ByVal newContentsDesc As String)
        Try
            ' A missing part or blank text ends the call before anything changes or any diff is
            ' recorded.
            If curLaw Is Nothing Then Exit Sub
            If newContentsDesc Is Nothing OrElse newContentsDesc.Trim.Length = 0 Then Exit Sub

            Dim p_mod_cont_state_str = ""
            ' Rejoins the lines with Lf instead of CrLf. For example, "a" CrLf "b" becomes "a" Lf
            ' "b". Used by the areas that write the text directly.
            For Each p_each_str In UtilString.split(newContentsDesc, ControlChars.CrLf, False)
                If p_mod_cont_state_str.Length > 0 Then
                    p_mod_cont_state_str = p_mod_cont_state_str + ControlChars.Lf
                End If
                p_mod_cont_state_str = p_mod_cont_state_str + p_each_str
            Next
            ' For every area except the whole part, an article with an unnumbered first paragraph
            ' is edited through that paragraph.
            If Not RevPartArea = LawRevPartArea.NULL AndAlso curLaw.m_indx_type = LawPartType.JO AndAlso Not curLaw.m_child_list Is Nothing _
                AndAlso curLaw.m_child_list.Count > 0 AndAlso curLaw.m_child_list(0).m_is_indx_symb_prn = False Then
                curLaw = curLaw.m_child_list(0)
            End If
            Select Case RevPartArea
                Case LawRevPartArea.NULL
                    ' 조문 전체에 대한 개정내역, 조문을 새로운 내용의 조문으로 변환
                    If Not curLaw Is Nothing AndAlso Not curLaw.m_child_list Is Nothing AndAlso curLaw.m_child_list.Count > 0 Then
                        ' The whole part is rebuilt: children are removed from the end so indexes
                        ' stay valid, and createNewLawContents builds new content from the
                        ' CrLf-separated lines.
                        For lii_0 As Integer = curLaw.m_child_list.Count - 1 To 0 Step -1
                            curLaw.m_child_list.RemoveAt(lii_0)
                        Next
                    End If
                    DiffUtils.createNewLawContents(curLaw, UtilString.split(newContentsDesc, ControlChars.CrLf, False), False)

                Case LawRevPartArea.CONT_FRST
                    If Not curLaw Is Nothing Then

                        If curLaw.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP Then
                            Dim p_lawsymbole = IndexParser.getLawSymbol(curLaw)
                            ' A leading copy of the part's own symbol is cut off so it is not
                            ' doubled. With symbol "S" and text "S abc", m_indx_else becomes "
                            ' abc" and m_ctxt_cont "S" + " abc".
                            If p_mod_cont_state_str.Trim.StartsWith(p_lawsymbole.Trim) Then
                                p_mod_cont_state_str = p_mod_cont_state_str.Substring(p_mod_cont_state_str.IndexOf(p_lawsymbole.Trim) + p_lawsymbole.Trim.Length, p_mod_cont_state_str.Length - p_mod_cont_state_str.IndexOf(p_lawsymbole.Trim) - p_lawsymbole.Trim.Length)
                            End If
                            Dim p_new_cont_txt = p_lawsymbole + p_mod_cont_state_str
                            curLaw.m_indx_else = p_mod_cont_state_str
                            curLaw.m_ctxt_cont = p_new_cont_txt
                        End If

                    End If
                Case LawRevPartArea.HANG_JNM
                    ' Paragraph-heading rewrites build contents from the lines with the final flag
                    ' True, without clearing existing children first.
                    DiffUtils.createNewLawContents(curLaw, UtilString.split(newContentsDesc, ControlChars.CrLf, False), True)
                Case LawRevPartArea.DAN_HEADER  '단 앞부분
                    If Not curLaw Is Nothing AndAlso curLaw.m_hdtl_split = True Then
                        ' The joined text replaces the body, and both fields are rebuilt as body +
                        ' tail, with the symbol in front for m_ctxt_cont.
                        curLaw.m_frhd_data.m_cont_data = p_mod_cont_state_str
                        curLaw.m_indx_else = curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                        curLaw.m_ctxt_cont = IndexParser.getLawSymbol(curLaw) + curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                    End If
                Case LawRevPartArea.DAN_CONT  '단내용
                    If curLaw.m_hdtl_split = True Then
                        curLaw.m_frhd_data.m_cont_data = p_mod_cont_state_str
                        curLaw.m_indx_else = curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                        curLaw.m_ctxt_cont = IndexParser.getLawSymbol(curLaw) + curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                    End If
                ' Tail areas only rebuild both fields from the present body and tail; the new text
                ' is not written here.
                Case LawRevPartArea.DANW_CONT  '단후내용
                    If curLaw.m_hdtl_split = True Then
                        curLaw.m_indx_else = curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                        curLaw.m_ctxt_cont = IndexParser.getLawSymbol(curLaw) + curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                    End If
                Case LawRevPartArea.TAIL_CONT
                    If curLaw.m_hdtl_split = True Then
                        curLaw.m_indx_else = curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                        curLaw.m_ctxt_cont = IndexParser.getLawSymbol(curLaw) + curLaw.m_frhd_data.m_cont_data + curLaw.getTailText(LawRevPartArea.NULL)
                    End If
                Case LawRevPartArea.NO   ' p_item_type  번호
                    ' The number area uses the raw text, CrLf kept. Levels from CHANG to JO keep
                    ' their symbol in front of m_ctxt_cont; lower levels and non-index parts take
                    ' the text as it is.
                    If curLaw.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP Then
                        If curLaw.m_indx_type <= LawPartType.JO And curLaw.m_indx_type >= LawPartType.CHANG Then
                            curLaw.m_indx_else = newContentsDesc
                            curLaw.m_ctxt_cont = IndexParser.getLawSymbol(curLaw) + newContentsDesc
                        Else
                            curLaw.m_indx_else = newContentsDesc
                            curLaw.m_ctxt_cont = newContentsDesc
                        End If

                    Else
                        curLaw.m_ctxt_cont = newContentsDesc
                    End If
            End Select
            ' When the twin's text ends with a ">" marker and this part's text does not, the
            ' twin's trailing segment from its last "<" is appended. For example, twin "x <m>" and
            ' part "y" give "y<m>".
            If Not curLaw.m_conn_lawi Is Nothing AndAlso Not curLaw.m_conn_lawi.m_ctxt_cont Is Nothing AndAlso
                        (curLaw.m_conn_lawi.m_ctxt_cont.Trim.EndsWith(">") And curLaw.m_conn_lawi.m_ctxt_cont.Trim.Contains(">") And Not _
                    curLaw.m_ctxt_cont.Trim.EndsWith(">")) Then    '정방향 조문번호끝에 비교표시 존재 정방향 상태 비교표시 보완 V_1.5
                Dim p_marker_str = curLaw.m_conn_lawi.m_ctxt_cont.Substring(curLaw.m_conn_lawi.m_ctxt_cont.LastIndexOf("<"))
                If Not p_marker_str Is Nothing AndAlso p_marker_str.Length > 0 Then
                    curLaw.m_ctxt_cont = UtilString.NTrim(curLaw.m_ctxt_cont, False) + UtilString.NTrim(p_marker_str, False)
                End If
            End If
            If Not curLaw Is Nothing Then
                ' The MOD_ALL diff goes on the twin for a current-side part that has one,
                ' otherwise on the part itself; no change data is attached.
                If curLaw.m_is_curr And Not curLaw.m_conn_lawi Is Nothing Then
                    curLaw.m_conn_lawi.addDiff(LawRevPartType.MOD_ALL, RevPartArea, Nothing)         '변경사항 추가
                Else
                    curLaw.addDiff(LawRevPartType.MOD_ALL, RevPartArea, Nothing)         '변경사항 추가
                End If
            End If
        Catch ex As Exception
            UtilLog.DateLog(" ERROR - CompareAnalyzerLive.setAllRevision")
        End Try
    End Sub

    Private Sub setCreation(ByVal curLaw As LawPart, ByVal RevPartArea As LawRevPartArea, ByVal targetIndexDesc As String, ByVal newContentsDesc As String)
        ' Only a Nothing text stops the call; an empty string still proceeds.
        If newContentsDesc Is Nothing Then Exit Sub

        ' Every area except the whole part needs an existing part. A whole-part creation builds
        ' its own part and may start from Nothing.
        If Not RevPartArea = LawRevPartArea.NULL And curLaw Is Nothing Then Exit Sub

        Try
            Select Case RevPartArea
                Case LawRevPartArea.NULL '조문신설
                    Dim p_new_law = New LawPart()
                    Dim p_item_list As List(Of String) = New List(Of String)
                    Dim p_item_type_list As List(Of LawPartType) = New List(Of LawPartType)
                    Dim p_item_desc As String
                    Dim p_term_type As LawPartType
                    Dim p_item_mno As Integer = 0
                    Dim p_item_sno As Integer = 0

                    ' targetIndexDesc is the row's path string; its last parsed item is the new
                    ' part's own level and number, with the symbol printed. If nothing parses, the
                    ' new part keeps its default index fields.
                    IndexParser.PARSE_ITEM_FROM_ROW(targetIndexDesc, p_item_list, p_item_type_list)

                    If (p_item_list.Count > 0) Then
                        p_item_desc = p_item_list(p_item_list.Count - 1)
                        p_term_type = p_item_type_list(p_item_type_list.Count - 1)
                        IndexParser.ITEM_NO(p_item_desc, p_term_type, p_item_mno, p_item_sno)

                        p_new_law.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP
                        p_new_law.m_indx_type = p_term_type
                        p_new_law.m_item_mno = p_item_mno
                        p_new_law.m_item_sno = p_item_sno
                        p_new_law.m_indx_symb = IndexParser.getIndexStandardSymbol(p_term_type, p_item_mno, p_item_sno)
                        p_new_law.m_is_indx_symb_prn = True
                    End If

                    ' The content is built before cloning, so the clone starts from the same
                    ' content.
                    DiffUtils.createNewLawContents(p_new_law, UtilString.split(newContentsDesc, ControlChars.CrLf, False), False)
                    ' p_new_law is the modified-side part (m_is_curr False). The clone becomes the
                    ' current-side part (m_is_curr True). The two are linked to each other through
                    ' m_conn_lawi.
                    p_new_law.m_is_curr = False

                    curLaw = p_new_law.Clone

                    curLaw.m_is_curr = True
                    If Not curLaw Is Nothing Then
                        p_new_law.m_conn_lawi = curLaw
                        curLaw.m_conn_lawi = p_new_law
                        curLaw.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)         '변경사항 추가
                    End If

                    ' Below article level the parent is found by dropping the last index from the
                    ' path and looking the rest up in m_mod_ctxt_list. Without a parent, or with a
                    ' parent that has no child list, the call ends before inserting or recording
                    ' the modified-side diff.
                    If p_new_law.m_indx_type > LawPartType.JO Then
                        Dim p_indx_lawi As LawPart = Nothing
                        Dim p_curr_list2 = UtilString.getIndexPatternMatches(targetIndexDesc)

                        If p_curr_list2.Count > 0 Then
                            p_curr_list2.RemoveAt(p_curr_list2.Count - 1)

                            p_indx_lawi = DiffUtils.getLawPart(m_mod_ctxt_list, p_curr_list2, True, False, False)

                        End If
                        If p_indx_lawi Is Nothing OrElse p_indx_lawi.m_child_list Is Nothing Then
                            Exit Sub
                        ElseIf p_new_law.m_indx_type = LawPartType.HO AndAlso p_indx_lawi.m_indx_type = LawPartType.JO _
                                AndAlso Not p_indx_lawi.m_child_list Is Nothing AndAlso p_indx_lawi.m_child_list.Count > 0 Then
                            p_indx_lawi = p_indx_lawi.m_child_list(0)
                        End If
                        If p_indx_lawi.m_child_list Is Nothing Then p_indx_lawi.m_child_list = New List(Of LawPart)
                        ' The modified-side part goes under the parent, and the current-side clone
                        ' under the parent's twin.
                        DiffUtils.insertChildLaw(p_indx_lawi, p_new_law, LawRevPartType.CRE)
                        DiffUtils.insertChildLaw(p_indx_lawi.m_conn_lawi, curLaw, LawRevPartType.CRE)
                    Else
                        ' Articles and higher levels are inserted into both top-level lists with
                        ' empty position descriptions.
                        DiffUtils.insertLaw(m_mod_ctxt_list, p_new_law, "", "")
                        DiffUtils.insertLaw(m_ori_ctxt_list, curLaw, "", "")
                    End If

                    p_new_law.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)
                ' Tail creation ignores newContentsDesc. It sets the split flag and appends the
                ' part's own getTailText, after a space, to both text fields, then calls
                ' updateContents. The article's unnumbered first paragraph is used when there is
                ' one.
                Case LawRevPartArea.DANW_CONT  '단내용신설 / 조문단위 단신설 처리 : 단서랑 후단신설
                    If curLaw.m_indx_type = LawPartType.JO And Not curLaw.m_child_list Is Nothing _
                            AndAlso curLaw.m_child_list.Count > 0 AndAlso curLaw.m_child_list(0).m_is_indx_symb_prn = False Then
                        curLaw = curLaw.m_child_list(0)
                    End If
                    curLaw.m_hdtl_split = True
                    curLaw.m_indx_else = UtilString.NTrim(curLaw.m_indx_else, False) + " " + UtilString.NTrim(curLaw.getTailText(LawRevPartArea.NULL).Trim, False)
                    curLaw.m_ctxt_cont = UtilString.NTrim(curLaw.m_ctxt_cont, False) + " " + UtilString.NTrim(curLaw.getTailText(LawRevPartArea.NULL).Trim, False)
                    curLaw.updateContents()
                    ' As in setAllRevision, a current-side part records the diff on its twin, and
                    ' any other part records it on itself.
                    If curLaw.m_is_curr And Not curLaw.m_conn_lawi Is Nothing Then
                        curLaw.m_conn_lawi.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)         '변경사항 추가
                    Else
                        curLaw.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)         '변경사항 추가
                    End If
                ' Same steps as DANW_CONT, with an extra null check before the paragraph redirect.
                Case LawRevPartArea.TAIL_CONT   '본문후단내용신설
                    If Not curLaw Is Nothing AndAlso curLaw.m_indx_type = LawPartType.JO AndAlso Not curLaw.m_child_list Is Nothing _
                            AndAlso curLaw.m_child_list.Count > 0 AndAlso curLaw.m_child_list(0).m_is_indx_symb_prn = False Then
                        curLaw = curLaw.m_child_list(0)
                    End If
                    curLaw.m_hdtl_split = True
                    curLaw.m_indx_else = UtilString.NTrim(curLaw.m_indx_else, False) + " " + UtilString.NTrim(curLaw.getTailText(LawRevPartArea.NULL).Trim, False)
                    curLaw.m_ctxt_cont = UtilString.NTrim(curLaw.m_ctxt_cont, False) + " " + UtilString.NTrim(curLaw.getTailText(LawRevPartArea.NULL).Trim, False)
                    curLaw.updateContents()
                    If curLaw.m_is_curr And Not curLaw.m_conn_lawi Is Nothing Then
                        curLaw.m_conn_lawi.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)         '변경사항 추가
                    Else
                        curLaw.addDiff(LawRevPartType.CRE, RevPartArea, Nothing)         '변경사항 추가
                    End If
                Case LawRevPartArea.HANG_JNM
                    ' Builds paragraph-heading contents from the lines with the final flag True.
                    DiffUtils.createNewLawContents(curLaw, UtilString.split(newContentsDesc, ControlChars.CrLf, False), True)
                ' These areas are accepted but change nothing and record no diff.
                Case LawRevPartArea.NO   ' p_item_type  번호
                Case LawRevPartArea.CONT_FRST
                Case LawRevPartArea.DAN_HEADER  '단 앞부분
                Case LawRevPartArea.DAN_CONT  '단내용
            End Select

        Catch ex As Exception
            UtilLog.DateLog(" ERROR - CompareAnalyzerLive.setCreation")

        End Try

    End Sub

    Private Sub setDeletion(ByVal curLaw As LawPart, ByVal diffArea As LawRevPartArea)
        If curLaw Is Nothing Then Exit Sub

        Try
            ' Deletion works on the twin when there is one, otherwise on the part passed in.
            Dim p_curr_law As LawPart = curLaw
            If Not curLaw.m_conn_lawi Is Nothing Then
                p_curr_law = curLaw.m_conn_lawi
            End If
            Select Case diffArea
                ' Deleting a whole part changes no text or structure here; only the diffs below
                ' mark it.
                Case LawRevPartArea.NULL
                    If Not p_curr_law.m_child_list Is Nothing Then
                    End If
                Case LawRevPartArea.DANW_CONT
                    ' For an article, the first child is used whenever the article has any child,
                    ' with no check on whether its symbol is printed. The split flag is then
                    ' cleared and both fields are reduced to the body, with the symbol in front
                    ' for m_ctxt_cont.
                    If p_curr_law.m_indx_type = LawPartType.JO And Not p_curr_law.m_child_list Is Nothing AndAlso p_curr_law.m_child_list.Count > 0 Then
                        p_curr_law = p_curr_law.m_child_list(0)
                    End If
                    p_curr_law.m_hdtl_split = False
                    p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data
                    p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data
                Case LawRevPartArea.TAIL_CONT
                    If p_curr_law.m_indx_type = LawPartType.JO And Not p_curr_law.m_child_list Is Nothing AndAlso p_curr_law.m_child_list.Count > 0 Then
                        p_curr_law = p_curr_law.m_child_list(0)
                    End If
                    p_curr_law.m_hdtl_split = False
                    p_curr_law.m_indx_else = p_curr_law.m_frhd_data.m_cont_data
                    p_curr_law.m_ctxt_cont = IndexParser.getLawSymbol(p_curr_law) + p_curr_law.m_frhd_data.m_cont_data
            End Select

            ' The DEL diff is recorded on the edited part and on the part passed in.
            p_curr_law.addDiff(LawRevPartType.DEL, diffArea, Nothing)         '변경사항 추가
            curLaw.addDiff(LawRevPartType.DEL, diffArea, Nothing)         '변경사항 추가
        Catch ex As Exception
            UtilLog.DateLog(" ERROR - CompareAnalyzerLive.setDeletion")

        End Try
    End Sub

    Private Sub setMovement(ByVal curLaw As LawPart, ByVal moveIndexDesc As String, Optional ByVal RevPartType As LawRevPartType = LawRevPartType.RNM)
        If curLaw Is Nothing Then Exit Sub

        '순서는 이동대상 조문 찾아서, 라인단위 이동 이행.
        Try
            ' The new numbering comes from the last index in the destination path. An empty path
            ' raises an exception that is caught and logged at the end.
            Dim p_curr_list = UtilString.getIndexPatternMatches(moveIndexDesc)
            Dim p_item_type = IndexParser.getIndexLastType(p_curr_list(p_curr_list.Count - 1))
            Dim p_item_no As Integer = 0
            Dim p_einhang_item_no As Integer = 0

            IndexParser.ITEM_NO(p_curr_list(p_curr_list.Count - 1), p_item_type, p_item_no, p_einhang_item_no)

            Dim p_mov_lawi As LawPart = Nothing
            Dim rep_assort_lawis As List(Of LawPart) = New List(Of LawPart)
            ' Candidates with the same level and numbers as curLaw are searched in one of three
            ' places, tried in order. The first is from the first top-level modified part, for an
            ' unparented part from CHANG to JO. The second is from the parent twin's first child.
            ' The third is from curLaw's own twin.
            If curLaw.m_pppp_lawi Is Nothing Then ' 항인경우에는 m_pppp_lawi항목이 없는 경우가 발생하므로 아래 로직을 태워야 한다.
                If curLaw.m_indx_type >= LawPartType.CHANG AndAlso curLaw.m_indx_type <= LawPartType.JO Then   '??? 조번호정보포함
                    rep_assort_lawis = IndexParser.findSameIndexLaw(m_mod_ctxt_list(0), curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
                End If

            ElseIf Not curLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                    Not curLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso curLaw.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 Then

                rep_assort_lawis = IndexParser.findSameIndexLaw(curLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0), curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
            ElseIf Not curLaw.m_conn_lawi Is Nothing Then
                rep_assort_lawis = IndexParser.findSameIndexLaw(curLaw.m_conn_lawi, curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
            End If
            ' The pick is the last candidate that has no RNM diff yet, or the last candidate when
            ' all have one. Example: [A with RNM, B, C with RNM] picks B.
            If rep_assort_lawis.Count > 0 Then
                p_mov_lawi = rep_assort_lawis(rep_assort_lawis.Count - 1)
                For Each op_temp_lawi As LawPart In rep_assort_lawis
                    If Not DiffUtils.hasDiffType(op_temp_lawi, LawRevPartType.RNM, LawRevPartArea.NULL, Nothing) Then
                        p_mov_lawi = op_temp_lawi
                    End If
                Next
            Else
                ' With no candidate, the twin (or curLaw itself) is moved, and its text is reset
                ' to curLaw's symbol plus body.
                p_mov_lawi = curLaw
                If Not curLaw.m_conn_lawi Is Nothing Then
                    p_mov_lawi = curLaw.m_conn_lawi
                End If
                p_mov_lawi.m_ctxt_cont = curLaw.m_indx_symb + curLaw.m_indx_else
            End If

            ' Unlinks the part from its sibling chain by joining its neighbours; the part's own
            ' m_prev_lawi and m_next_lawi are left as they were.
            If Not p_mov_lawi.m_next_lawi Is Nothing Then
                p_mov_lawi.m_next_lawi.m_prev_lawi = p_mov_lawi.m_prev_lawi
            End If
            If Not p_mov_lawi.m_prev_lawi Is Nothing Then
                p_mov_lawi.m_prev_lawi.m_next_lawi = p_mov_lawi.m_next_lawi
            End If


            ' A paragraph moved to number 0 becomes number 1 with its symbol hidden.
            If p_mov_lawi.m_indx_type = LawPartType.HANG AndAlso p_item_no = 0 Then
                p_item_no = 1
                p_mov_lawi.m_is_indx_symb_prn = False
            End If

            p_mov_lawi.m_item_mno = p_item_no
            p_mov_lawi.m_item_sno = p_einhang_item_no
            ' The symbol is regenerated from the new numbers before the text is adjusted below.
            p_mov_lawi.m_indx_symb = IndexParser.getIndexStandardSymbol(p_mov_lawi.m_indx_type, p_item_no, p_einhang_item_no)     ' 색인기호 재설정

            If RevPartType = LawRevPartType.MOK4 Then
                ' Adding a number puts the new symbol in front when the text does not already
                ' start with it. Symbol "S" and text "abc" give " S abc".
                If Not p_mov_lawi.m_ctxt_cont.Trim.StartsWith(p_mov_lawi.m_indx_symb) Then
                    p_mov_lawi.m_ctxt_cont = " " + p_mov_lawi.m_indx_symb + " " + p_mov_lawi.m_ctxt_cont.Trim
                    p_mov_lawi.m_is_indx_symb_prn = True
                End If
                p_mov_lawi.m_is_indx_symb_prn = True
            ElseIf RevPartType = LawRevPartType.MOK3 Then

                ' Removing a number keeps the text from the first occurrence of the symbol onward
                ' and marks the symbol as not printed.
                If p_mov_lawi.m_ctxt_cont.Trim.Contains(p_mov_lawi.m_indx_symb) Then
                    p_mov_lawi.m_ctxt_cont = p_mov_lawi.m_ctxt_cont.Substring(p_mov_lawi.m_ctxt_cont.IndexOf(p_mov_lawi.m_indx_symb))
                    p_mov_lawi.m_is_indx_symb_prn = False
                End If

            End If

            If Not p_mov_lawi.m_ctxt_cont Is Nothing Then
                ' The old symbol is swapped for the new one at its first occurrence. With old "S1"
                ' and new "S2", "S1 abc" becomes "S2 abc".
                p_mov_lawi.m_ctxt_cont = UtilString.ReplaceFirst(p_mov_lawi.m_ctxt_cont, curLaw.m_indx_symb, p_mov_lawi.m_indx_symb, 0)
            End If

            '색인이동의 경우 이동대상 색인 취득 처리
            If p_mov_lawi.m_indx_type <= LawPartType.JO Then '이동대상 항목 조문인 경우
                ' Articles and higher are taken out of the top-level list and re-inserted by
                ' DiffUtils.insertLaw with an empty position description.
                m_mod_ctxt_list.Remove(p_mov_lawi)      '조문목록에서 이동하려는 대상 삭제

                Dim p_new_indx_desc As String = ""
                DiffUtils.insertLaw(m_mod_ctxt_list, p_mov_lawi, p_new_indx_desc, "")         '조문목록에서 새로운위치 색인과 같은 위치에 이동대상 삽입
                Dim p_new_law = IndexParser.findSameIndexLaw(m_ori_ctxt_list, p_mov_lawi, 0)
                ' When the original list has no part with the same index, a moved INDEX_GROUP
                ' article is added to OmitModifiedLaw; the list is created on first use.
                If p_new_law Is Nothing OrElse p_new_law.Count = 0 Then
                    If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    If p_mov_lawi.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP AndAlso p_mov_lawi.m_indx_type >= LawPartType.JO Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(p_mov_lawi)
                    End If
                End If

            Else
                ' A lower-level part without a parent is left unmoved and unlinked, and no diff is
                ' recorded.
                If p_mov_lawi.m_pppp_lawi Is Nothing Then Exit Sub
                ' The part is removed from its parent's children and re-inserted there by
                ' insertChildLaw, then looked up among the children of the parent's twin.
                p_mov_lawi.m_pppp_lawi.m_child_list.Remove(p_mov_lawi)      '조문목록에서 이동하려는 대상 삭제
                DiffUtils.insertChildLaw(p_mov_lawi.m_pppp_lawi, p_mov_lawi, LawRevPartType.MOD)         '조문목록에서 새로운위치 색인과 같은 위치에 이동대상 삽입
                Dim p_new_law = IndexParser.findSameIndexLaw(p_mov_lawi.m_pppp_lawi.m_conn_lawi.m_child_list, p_mov_lawi, 0)  '원본조문에서 데이터 찾기
                If p_new_law Is Nothing OrElse p_new_law.Count = 0 Then
                    If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    If p_mov_lawi.m_ctxt_type = LawCommonCd.ContextType.INDEX_GROUP AndAlso p_mov_lawi.m_indx_type >= LawPartType.JO Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(p_mov_lawi)    '수정본에서 원본조문을 찾지 못하면 삭제 조문목록에 갱신처리
                    End If
                End If
            End If

            ' The moved part and curLaw are linked both ways. Both get an RNM diff, whether the
            ' call came as RNM, MOK3 or MOK4.
            curLaw.m_conn_lawi = p_mov_lawi
            p_mov_lawi.m_conn_lawi = curLaw

            curLaw.addDiff(LawRevPartType.RNM, LawRevPartArea.NULL, Nothing)
            p_mov_lawi.addDiff(LawRevPartType.RNM, LawRevPartArea.NULL, Nothing)
        Catch ex As Exception
            UtilLog.DateLog(" ERROR - CompareAnalyzerLive.setMovement")

        End Try
    End Sub

    ''' <summary>
    ''' Number-removal moves reuse setMovement with MOK3, which hides the symbol.
    ''' </summary>
    Private Sub setMovementTo0(ByVal curLaw As LawPart, ByVal moveIndexDesc As String)
        '번호 삭제 이동
        setMovement(curLaw, moveIndexDesc, LawRevPartType.MOK3)
    End Sub

    ''' <summary>
    ''' Number-addition moves reuse setMovement with MOK4, which prefixes the new symbol.
    ''' </summary>
    Private Sub setMovementTo1(ByVal curLaw As LawPart, ByVal moveIndexDesc As String)
        '번호 추가 이동
        setMovement(curLaw, moveIndexDesc, LawRevPartType.MOK4)
    End Sub

End Class
