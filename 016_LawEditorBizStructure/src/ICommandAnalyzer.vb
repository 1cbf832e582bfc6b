' Holds the working state used while a revision sentence is taken apart, and turns each finished
' part into a RevRartCommandData record. Callers fill the public index lists, text lists, flags
' and area or type fields, partly through setPartRevFromWords and setPartRevToWords. They then
' call setRevPartData, which settles the type, trims and aligns the indexes, appends a record to
' m_revl_data_list and resets the per-record state. findRevArea and renewRevPart are shared
' helpers that work only on values passed by reference. makesCommandGroup must store the current
' law parts before setPartRevFromWords can look up neighbouring parts.
Imports LawEditor.FrameWork.Com

Public Class ICommandAnalyzer

    'No.33
    Public m_curr_law_data As List(Of LawPart)
    Public m_revv_law_data As List(Of LawPart)
    ''' <summary>
    ''' Revision type of the part being built; setRevPartData copies it into the record and then
    ''' sets it back to NON_REVT.
    ''' </summary>
    Public m_rev_type As LawRevPartType
    ''' <summary>
    ''' Area of the part being built; setRevPartData turns REVA_NOON into REVA_INVD before use and
    ''' restores REVA_NOON afterwards.
    ''' </summary>
    Public m_rev_area As LawRevPartArea
    ''' <summary>
    ''' Index descriptions of the text as it stands now; setRevPartData may strip a particle, drop
    ''' parent entries or add a paragraph part, then hands this list object itself to the record.
    ''' </summary>
    Public m_ori_indx_data As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Index descriptions of the target of the change, treated like the original list; when it is
    ''' empty at record time it is replaced by the original list.
    ''' </summary>
    Public m_mod_indx_data As List(Of String) = New List(Of String)
    Public m_move_bef_indx_data As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Text before the change, filled by setPartRevFromWords outside pjjg mode.
    ''' </summary>
    Public m_bef_cont_list As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Text after the change, filled by setPartRevToWords and by the pjjg branch of
    ''' setPartRevFromWords.
    ''' </summary>
    Public m_aft_cont_list As List(Of String) = New List(Of String)
    Public m_rev_area_list As List(Of LawRevPartArea) = New List(Of LawRevPartArea)
    '18.07.11 재설계
    Public m_next_ori_data As List(Of LawPart) = New List(Of LawPart)
    ''' <summary>
    ''' Neighbouring current law parts found in pjjg mode; the matching desc lists get the index
    ''' text even when no part is found, so a desc list can be longer than its part list.
    ''' </summary>
    Public m_prev_ori_data As List(Of LawPart) = New List(Of LawPart)
    Public m_next_ori_desc_data As List(Of String) = New List(Of String)
    Public m_prev_ori_desc_data As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Copied into each record as m_is_multi and reset to False after it.
    ''' </summary>
    Public m_is_multi_indi As Boolean = False
    ''' <summary>
    ''' Selects the pjjg branch of setPartRevFromWords; setRevPartData does not reset it.
    ''' </summary>
    Public m_is_pjjg_indi As Boolean = False
    Public m_is_from_indx As Boolean = True
    ''' <summary>
    ''' In pjjg mode, True makes the part at the original index the next neighbour; False looks up
    ''' the part before it instead. Not reset per record.
    ''' </summary>
    Public m_is_ins_frnt As Boolean = False
    Public m_uppr_same_indx_desc As String = ""
    '개정령의 최종 항 정보
    '18.06.28
    Public m_uppr_pjjg_desc As String = ""

    '18.09.13 현행 마지막 인덱스
    Public m_rev_last_indx_data As List(Of String) = New List(Of String)
    Public m_rev_last_type_data As List(Of LawPartType) = New List(Of LawPartType)

    Public m_rev_cur_indx_data As List(Of String) = New List(Of String)
    Public m_rev_cur_type_data As List(Of LawPartType) = New List(Of LawPartType)

    ''' <summary>
    ''' Every record built by setRevPartData is appended here; nothing in this class clears it.
    ''' </summary>
    Public m_revl_data_list As List(Of RevRartCommandData) = New List(Of RevRartCommandData)

    '단어 개수 세기용 전역변수
    '20180706
    Public m_valid_word_cnt As Integer = 0
    ''' <summary>
    ''' Both counts are copied into every record built until a caller changes them.
    ''' </summary>
    Public m_total_word_cnt As Integer = 0

    ''' <summary>
    ''' The base version ignores both arguments and returns the field itself, so records added later
    ''' also appear in the list a caller already holds.
    ''' </summary>
    Public Overridable Function parseCommand(commandDesc As String, commandOperList As List(Of String)) As List(Of RevRartCommandData)

        Return m_revl_data_list
    End Function

    '해당 함수는 커맨드 객체에서 오버라이드 된다.
    'No.3 makesCommandgroup
    Public Overridable Sub makesCommandGroup(ByRef innn_revg As RevCommandGroup, innn_curr As List(Of LawPart), innn_revv As List(Of LawPart), innn_revl As RevRartCommandData)
        ' Only the two law lists are kept here. setPartRevFromWords skips its neighbour lookups
        ' while m_curr_law_data is Nothing.
        m_curr_law_data = innn_curr
        m_revv_law_data = innn_revv
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: the 제0항 type checks must see the indexes before a paragraph
    ''' part is appended. The lists must reach the record before fresh lists replace them.
    ''' </summary>
    Public Sub setRevPartData(operStr As String, commandPartOperStr As String)


        ' A part that names only a target index is treated as changing that same index, so the
        ' original list borrows the first modified entry.
        If m_ori_indx_data.Count = 0 And m_mod_indx_data.Count > 0 Then
            m_ori_indx_data.Add(m_mod_indx_data(0))
        End If
        Dim revOp As New RevCommandPart
        '해당 개정데이터는 어떠한 개정유형의 개정문인가를 파악
        '개정유형이 개정, 폐지 등 일 경우 지표별 처리가 달라져야 함리.....
        Dim revDelimPosition As Integer = -1 '변경문 구분자 '로' or '를' 의 위치를 검색하기 위한 변수
        ' Delete is tested first, so text with both kinds of keyword counts as a deletion; with
        ' neither keyword the type already set, such as CHGW_REVT from setPartRevFromWords, stays.
        If operStr.Contains("삭제") Then
            m_rev_type = LawRevPartType.DEL_REVT
        ElseIf operStr.Contains("신설") Or operStr.Contains("삽입") Then
            m_rev_type = LawRevPartType.NEW_REVT
        Else
            '일반 조문 질의:수정에 대한  처리
        End If

        ' An area nobody set becomes INVD, which also makes both paragraph-part blocks below skip
        ' this record.
        If m_rev_area = LawRevPartArea.REVA_NOON Then
            '삭제의 경우 수정
            m_rev_area = LawRevPartArea.REVA_INVD
        End If

        Dim compItem As New RevRartCommandData
        '16.10.17 수정
        '원문으로 이전된 경우 처리
        If m_rev_type = LawRevPartType.REVT_RPLC Then
            If m_ori_indx_data.Count > 0 Then
                If m_ori_indx_data(m_ori_indx_data.Count - 1).EndsWith("을") Then
                    '종결 문자열 제거
                    m_ori_indx_data(m_ori_indx_data.Count - 1) = m_ori_indx_data(m_ori_indx_data.Count - 1).Substring(0, m_ori_indx_data(m_ori_indx_data.Count - 1).Length - 1)
                End If
                If m_ori_indx_data(m_ori_indx_data.Count - 1).EndsWith("를") Then
                    '종결 문자열 제거
                    m_ori_indx_data(m_ori_indx_data.Count - 1) = m_ori_indx_data(m_ori_indx_data.Count - 1).Substring(0, m_ori_indx_data(m_ori_indx_data.Count - 1).Length - 1)
                End If
            End If
            If m_mod_indx_data.Count > 0 Then
                ' 으로 is tested before 로 so both of its characters go; the 로 test then runs again
                ' on the shortened entry.
                If m_mod_indx_data(m_mod_indx_data.Count - 1).EndsWith("으로") Then
                    '종결 문자열 제거
                    m_mod_indx_data(m_mod_indx_data.Count - 1) = m_mod_indx_data(m_mod_indx_data.Count - 1).Substring(0, m_mod_indx_data(m_mod_indx_data.Count - 1).Length - 2)
                End If
                If m_mod_indx_data(m_mod_indx_data.Count - 1).EndsWith("로") Then
                    '종결 문자열 제거
                    m_mod_indx_data(m_mod_indx_data.Count - 1) = m_mod_indx_data(m_mod_indx_data.Count - 1).Substring(0, m_mod_indx_data(m_mod_indx_data.Count - 1).Length - 1)
                End If
            End If
        End If
        '수정지표에서 종결어로 지정되는 경우 예외처리
        If Not Text.RegularExpressions.Regex.IsMatch(commandPartOperStr, $"({INDX_TEXT_PTTN_PJJG}\(제)") And Not (m_rev_type = LawRevPartType.CHGW_REVT And commandPartOperStr.IndexOf(" 각각 ") > 0) And Not (m_ori_indx_data.Count = m_mod_indx_data.Count) And Not commandPartOperStr.Trim.EndsWith("로,") Then
            '인덱스 조정
            removeUpperIndexInSiblings(m_ori_indx_data)
            removeUpperIndexInSiblings(m_mod_indx_data)
        End If

        If Not (m_ori_indx_data Is Nothing) AndAlso m_ori_indx_data.Count > 0 Then
            ' Both 제0항 checks read the first entry and need REVT_RPLC, so once this one yields
            ' REVT_TPCH the modified check below cannot fire. A 제0항 appended further down comes
            ' too late to change the type.
            If m_ori_indx_data(0).Trim.EndsWith("제0항") And m_rev_type = LawRevPartType.REVT_RPLC Then
                m_rev_type = LawRevPartType.REVT_TPCH
            End If
        End If

        If Not (m_mod_indx_data Is Nothing) Then
            If m_mod_indx_data.Count = 0 Then
                ' From here both fields refer to one list, so a change to an entry shows on both
                ' sides and the record receives the same list twice.
                m_mod_indx_data = m_ori_indx_data
            ElseIf m_mod_indx_data.Count > 0 Then
                If m_mod_indx_data(0).Trim.EndsWith("제0항") And m_rev_type = LawRevPartType.REVT_RPLC Then
                    m_rev_type = LawRevPartType.REVT_DETH
                End If
            End If
        End If

        If Not (m_mod_indx_data Is Nothing) Then
            If m_mod_indx_data.Count = 1 Then
                '181023, 수정시 중간제목 있는 경우
                Dim ChckStrList As New List(Of String)
                Dim ChckTypeList As New List(Of LawPartType)
                '항 번확 제외 한번 더 분리 해봄
                IndexParser.PARSE_ITEM_FROM_ROW(m_mod_indx_data(0), ChckStrList, ChckTypeList)
                ' A lone index that parses to just a JO (조) part gets a paragraph part. It
                ' takes the original's second part when that part is an HA (항), or else "제0항".
                ' This is skipped for INVD, FRNT, SBLT and WHOL areas.
                If ChckTypeList.Count = 1 AndAlso ChckTypeList(0) = LawPartType.JO Then
                    '2018.11.01
                    If m_rev_area.Equals(LawRevPartArea.REVA_INVD) Or m_rev_area.Equals(LawRevPartArea.REVA_FRNT) Or m_rev_area.Equals(LawRevPartArea.REVA_SBLT) Or m_rev_area.Equals(LawRevPartArea.ALL) Then

                    Else
                        ChckStrList = New List(Of String)
                        ChckTypeList = New List(Of LawPartType)
                        If m_ori_indx_data IsNot Nothing AndAlso m_ori_indx_data.Count = 1 Then
                            IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(0), ChckStrList, ChckTypeList)
                        End If
                        If ChckTypeList.Count > 1 AndAlso ChckTypeList(1) = LawPartType.HA AndAlso ChckStrList.Count > 1 Then
                            '수정 중간제목에 대해서는 원본 제0호를 사용
                            m_mod_indx_data(0) = m_mod_indx_data(0) + ChckStrList(1)
                        Else
                            m_mod_indx_data(0) = m_mod_indx_data(0) + "제0항"
                        End If
                    End If

                End If
            End If
        End If

        ' Mirror of the block above, run after it. When that block gave a bare JO modified entry a
        ' paragraph part, a bare JO original here appends that same part if the parser types it
        ' HA, leaving both sides at one level.
        If Not (m_ori_indx_data Is Nothing) Then
            If m_ori_indx_data.Count = 1 Then
                '181023, 수정시 중간제목 있는 경우
                Dim ChckStrList As New List(Of String)
                Dim ChckTypeList As New List(Of LawPartType)
                '항 번확 제외 한번 더 분리 해봄
                IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(0), ChckStrList, ChckTypeList)
                If ChckTypeList.Count = 1 AndAlso ChckTypeList(0) = LawPartType.JO Then
                    If m_rev_area.Equals(LawRevPartArea.REVA_INVD) Or m_rev_area.Equals(LawRevPartArea.REVA_FRNT) Or m_rev_area.Equals(LawRevPartArea.REVA_SBLT) Or m_rev_area.Equals(LawRevPartArea.ALL) Then

                    Else
                        ChckStrList = New List(Of String)
                        ChckTypeList = New List(Of LawPartType)
                        If m_mod_indx_data IsNot Nothing AndAlso m_mod_indx_data.Count = 1 Then
                            IndexParser.PARSE_ITEM_FROM_ROW(m_mod_indx_data(0), ChckStrList, ChckTypeList)
                        End If
                        If ChckTypeList.Count > 1 AndAlso ChckTypeList(1) = LawPartType.HA AndAlso ChckStrList.Count > 1 Then
                            '수정 중간제목에 대해서는 원본 제0호를 사용
                            m_ori_indx_data(0) = m_ori_indx_data(0) + ChckStrList(1)
                        Else
                            m_ori_indx_data(0) = m_ori_indx_data(0) + "제0항"
                        End If
                    End If

                End If
            End If
        End If

        ' The record takes references to the field lists, not copies.
        compItem.validWordCount = m_valid_word_cnt
        compItem.totalWordCount = m_total_word_cnt
        compItem.lastOperStr = operStr
        compItem.m_rev_type = m_rev_type
        compItem.m_rev_area = m_rev_area
        compItem.m_indx_desc_ori_list = m_ori_indx_data
        compItem.m_indx_desc_rev_list = m_mod_indx_data
        compItem.m_rev_area_list = m_rev_area_list
        compItem.OriginalContList = m_bef_cont_list
        compItem.ModifiedContList = m_aft_cont_list
        compItem.m_next_curr_law_list = m_next_ori_data
        compItem.m_prev_curr_law_list = m_prev_ori_data
        compItem.m_next_curr_desc_list = m_next_ori_desc_data
        compItem.m_prev_curr_desc_list = m_prev_ori_desc_data
        compItem.m_uppr_pjjg_desc = m_uppr_pjjg_desc
        compItem.m_is_multi = m_is_multi_indi
        compItem.m_revl_indi = commandPartOperStr
        m_revl_data_list.Add(compItem)
        '지표 추출 후 초기화
        m_bef_cont_list = New List(Of String)
        m_aft_cont_list = New List(Of String)
        m_rev_area_list = New List(Of LawRevPartArea)
        m_mod_indx_data = New List(Of String)
        m_ori_indx_data = New List(Of String)
        m_next_ori_data = New List(Of LawPart)
        m_prev_ori_data = New List(Of LawPart)
        m_move_bef_indx_data = New List(Of String)
        m_next_ori_desc_data = New List(Of String)
        m_prev_ori_desc_data = New List(Of String)

        ' m_uppr_pjjg_desc, the word counts and m_is_pjjg_indi are not
        ' reset here. The next record gets the same values.
        m_rev_area = LawRevPartArea.REVA_NOON
        ' NON_REVT matches none of the type tests above, so the next record's type comes from the
        ' keywords, setPartRevFromWords or a value a caller assigns in between.
        m_rev_type = LawRevPartType.NON_REVT
        m_is_from_indx = True
        m_is_multi_indi = False
    End Sub


    '2019-06
#Region "Utils"

    '상위 라인에서 지정된 부모 조문 때문에 비롯된 인덱스 조정
    '해당 문제는 item.Count 속도 문제로 인해 list 적용
    Public Shared Sub removeUpperIndexInSiblings(ByRef inIndexDescList As List(Of String))

        ' With fewer than two entries there is no sibling to compare, so the list is left as is;
        ' the list itself must not be Nothing.
        If inIndexDescList.Count < 2 Then
            Exit Sub
        End If

        Dim current_lt As Integer
        Dim next_lt As Integer
        ' Zero means no type seen, and both type tests below need a nonzero type. These live
        ' outside the loop, so an entry whose parse yields no type keeps the previous entry's
        ' type.
        Dim current_lt_type As LawPartType = 0
        Dim next_lt_type As LawPartType = 0
        Dim target_index As New List(Of Integer)

        ' Walks backwards comparing each entry with the one after it, so target_index fills in
        ' descending order and each RemoveAt leaves the positions still pending unshifted.
        For idx As Integer = inIndexDescList.Count - 2 To 0 Step -1

            Dim current_lt_desc As New List(Of String)
            Dim current_lt_type_list As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(inIndexDescList(idx), current_lt_desc, current_lt_type_list)
            current_lt = current_lt_desc.Count
            If current_lt_type_list.Count > 0 Then
                current_lt_type = current_lt_type_list(0)
            End If
            Dim next_lt_desc As New List(Of String)
            Dim next_lt_type_list As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(inIndexDescList(idx + 1), next_lt_desc, next_lt_type_list)
            next_lt = next_lt_desc.Count
            If next_lt_type_list.Count > 0 Then
                next_lt_type = next_lt_type_list(0)
            End If

            ' This relies on the LawPartType order. An entry typed from PY (편) up to, but not
            ' including, JO (조) is dropped when the next entry is JO or deeper.
            If current_lt_type <> 0 AndAlso next_lt_type <> 0 AndAlso next_lt_type >= LawPartType.JO AndAlso current_lt_type < LawPartType.JO AndAlso current_lt_type >= LawPartType.PY Then
                '상위 타입의 전환 조정 - 항 -> 조
                target_index.Add(idx)
            ElseIf current_lt < next_lt Then
                ' An entry with fewer parts than the next is taken as its parent: if 제3조제2항 parses
                ' into a JO and an HA part, 제3조 at index 0 has 1 < 2 parts and is removed, leaving
                ' only 제3조제2항.
                target_index.Add(idx)
            End If

        Next

        '상위인덱스 제거
        For idx As Integer = 0 To target_index.Count - 1
            ' Guards against an index that is no longer inside the list.
            If inIndexDescList.Count > target_index(idx) Then
                inIndexDescList.RemoveAt(target_index(idx))
            End If
        Next
    End Sub

#End Region

#Region "개정문 성분의 처리"

    ''' <summary>
    ''' Either way the type becomes CHGW_REVT. In pjjg mode with no modified index yet, the text
    ''' goes to the after-content list; otherwise it goes to the before-content list.
    ''' </summary>
    Public Sub setPartRevFromWords(operStr As String)

        If m_is_pjjg_indi And m_mod_indx_data.Count = 0 Then
            '18.10.15 Pjjg 처리
            Dim innn_pjjg_indx_desc = IndexParser.getPJJGIndexDesc(operStr)
            If m_next_ori_data Is Nothing Then
                m_next_ori_data = New List(Of LawPart)
            End If
            If m_prev_ori_data Is Nothing Then
                m_prev_ori_data = New List(Of LawPart)
            End If
            If Not (m_ori_indx_data Is Nothing) And m_ori_indx_data.Count > 0 AndAlso m_curr_law_data IsNot Nothing Then
                ' The index text is added to the desc list even when the lookup returns Nothing.
                If m_is_ins_frnt Then
                    Dim next_ori_law_part As LawPart
                    Dim frnt_indx_list As New List(Of String)
                    Dim frnt_type_list As New List(Of LawPartType)
                    IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(0), frnt_indx_list, frnt_type_list)
                    next_ori_law_part = DiffUtils.getLawPart(m_curr_law_data, frnt_indx_list, True, False, False)
                    If next_ori_law_part IsNot Nothing Then
                        m_next_ori_data.Add(next_ori_law_part)
                    End If
                    m_next_ori_desc_data.Add(m_ori_indx_data(0))
                Else
                    Dim prev_ori_law_part As LawPart
                    prev_ori_law_part = DiffUtils.getPreviousLawPart(m_curr_law_data, m_ori_indx_data(0))
                    If prev_ori_law_part IsNot Nothing Then
                        m_prev_ori_data.Add(prev_ori_law_part)
                    End If
                    m_prev_ori_desc_data.Add(m_ori_indx_data(0))
                End If

            End If
            m_mod_indx_data = New List(Of String)
            m_ori_indx_data = New List(Of String)
            ' An empty pjjg index leaves both lists empty; when present it goes into two separate
            ' lists, so they do not share one object.
            If innn_pjjg_indx_desc.Length > 0 Then
                m_mod_indx_data.Add(innn_pjjg_indx_desc)
                m_ori_indx_data.Add(innn_pjjg_indx_desc)
            End If
            m_rev_type = LawRevPartType.CHGW_REVT
            ' Mark tags from rows 5 and 4 of REV_MARKTAG_PAIR are removed before the marked span
            ' is located, so their lengths do not shift the span.
            If operStr.Contains(REV_MARKTAG_PAIR(5, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(5, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 1), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 1), "")
            End If
            If operStr.Contains(Chr(-24144)) And operStr.Contains(Chr(-24143)) Then
                ' Keeps the text between the first opening mark and the last closing mark: opener
                ' at index 2 and closer at index 7 give start 3 and length 7 - 3 = 4. The last
                ' closer must follow the first opener, or Substring throws.
                m_aft_cont_list.Add(operStr.Substring(operStr.IndexOf(Chr(-24144)) + 1, operStr.LastIndexOf(Chr(-24143)) - (operStr.IndexOf(Chr(-24144)) + 1)))
            Else
                m_aft_cont_list.Add(operStr)
            End If
        Else
            ' Outside pjjg mode, or once a modified index exists, the text counts as content
            ' before the change.
            m_rev_type = LawRevPartType.CHGW_REVT
            If operStr.Contains(REV_MARKTAG_PAIR(5, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(5, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 1), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 1), "")
            End If
            If operStr.Contains(Chr(-24144)) And operStr.Contains(Chr(-24143)) Then
                Dim innn_indx_val As Integer = operStr.IndexOf(Chr(-24144)) + 1
                '수정 전 문자열 삭제 처리 시 마지막 문자 4바이트 이상 처리 에러 발생
                '.Net Framework이 Unicode만 지원하기 때문...
                Dim innn_lngt_val As Integer = operStr.LastIndexOf(Chr(-24143)) - (operStr.IndexOf(Chr(-24144)) + 1)
                Dim add_bef_cont_word As String = operStr.Substring(innn_indx_val, innn_lngt_val)
                m_bef_cont_list.Add(add_bef_cont_word)
            Else
                ' Without both marks the whole text, tags already removed, is stored.
                m_bef_cont_list.Add(operStr)
            End If

        End If

    End Sub

    '대상 문자열 정리
    Public Sub setPartRevToWords(operStr As String)
        ' Tags and endings are handled only when both marks are present; otherwise the text goes
        ' to the after-content list unchanged, tags and particles included.
        If operStr.Contains(Chr(-24144)) And operStr.Contains(Chr(-24143)) Then
            If operStr.Contains(REV_MARKTAG_PAIR(5, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(5, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(5, 1), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 0)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 0), "")
            End If
            If operStr.Contains(REV_MARKTAG_PAIR(4, 1)) Then
                operStr = operStr.Replace(REV_MARKTAG_PAIR(4, 1), "")
            End If
            ' Only the first matching ending is cut, tested in this order.
            If operStr.EndsWith("로") Then
                operStr = operStr.Substring(0, operStr.Length - 1)
            ElseIf operStr.EndsWith("로,") Then
                operStr = operStr.Substring(0, operStr.Length - 2)
            ElseIf operStr.EndsWith("으로") Then
                operStr = operStr.Substring(0, operStr.Length - 2)
            ElseIf operStr.EndsWith("으로,") Then
                operStr = operStr.Substring(0, operStr.Length - 3)
            End If
            Dim AftData As String
            ' Same span rule as in setPartRevFromWords: from the character after the first opening
            ' mark up to, but not including, the last closing mark.
            Dim StartPos As Integer = operStr.IndexOf(Chr(-24144)) + 1
            Dim EndPOS As Integer = operStr.LastIndexOf(Chr(-24143)) - StartPos
            AftData = operStr.Substring(StartPos, EndPOS)
            m_aft_cont_list.Add(AftData)
        Else
            m_aft_cont_list.Add(operStr)
        End If
    End Sub

    '문구 수정 단어 추출 후  타입정보 리뉴얼
    Public Shared Sub renewRevPart(ByRef RevPartType As LawRevPartType, ByRef RevPartArea As LawRevPartArea)

        ' The type becomes PART_REVT whatever the area. Areas named in the branches keep their
        ' value; any other area, REVA_NOON included, becomes REVA_INVD.
        RevPartType = LawRevPartType.PART_REVT

        If RevPartArea = LawRevPartArea.REVA_TPCH Or RevPartArea = LawRevPartArea.REVA_UPPR Then
        ElseIf RevPartArea = LawRevPartArea.REVA_PRNT Or RevPartArea = LawRevPartArea.PART_MAIN Then
            RevPartType = LawRevPartType.PART_REVT
        ElseIf RevPartArea = LawRevPartArea.REVA_PRLT Or RevPartArea = LawRevPartArea.PART_COND Or RevPartArea = LawRevPartArea.REVA_SUBP Or RevPartArea = LawRevPartArea.REVA_PTLT Then
            RevPartType = LawRevPartType.PART_REVT
        ElseIf RevPartArea = LawRevPartArea.REVA_FRNT Then
        ElseIf RevPartArea = LawRevPartArea.REVA_SBLT Or RevPartArea = LawRevPartArea.ALL Then
        Else
            RevPartArea = LawRevPartArea.REVA_INVD
        End If

    End Sub
#End Region

    '문구 수정 단어 추출 후  타입정보 리뉴얼
    Public Shared Sub findRevArea(indi_text As String, ByRef rsp_rnge As LawRevPartArea, ByRef rsp_multi As Boolean)

        ' Tests run in this order and the first match wins, so PartMainPost is tried before
        ' PartMain and PartIndexEtc before PartIndex. Prefix keys are trimmed before comparing;
        ' the two suffix keys in this first test are not.
        If indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc.Trim) Or indi_text.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainSub) Or indi_text.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPrePost) Then
            rsp_rnge = LawRevPartArea.REVA_TPCH
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndex.Trim()) Then
            rsp_rnge = LawRevPartArea.REVA_UPPR
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim()) Or indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim()) Then
            rsp_rnge = LawRevPartArea.REVA_SUBP
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim()) Or indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim()) Then
            rsp_rnge = LawRevPartArea.REVA_PTLT
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim()) Then
            rsp_rnge = LawRevPartArea.PART_MAIN
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim()) Then
            rsp_rnge = LawRevPartArea.REVA_PRNT
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim()) Then
            rsp_rnge = LawRevPartArea.PART_COND
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim()) Then
            rsp_rnge = LawRevPartArea.REVA_PRLT
        ElseIf indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InsertConnect.Trim()) Then
        Else
            ' Text starting with InsertConnect leaves both outputs alone. When nothing matches,
            ' rsp_rnge keeps the caller's value, and rsp_multi is only ever set to True here,
            ' never back to False.
            If indi_text.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EachSelect.Trim) Then
                rsp_multi = True
            End If
        End If

    End Sub


End Class
