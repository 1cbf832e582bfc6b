' Turns one line of law text into a LawPart and links it into the tree built from earlier lines.
' NEW_CTXT_ITEM strips revision-history markup and tries the formal numbered-symbol parser. For
' unnumbered text it falls back to PARSE_UNFORML_ITEM and UNFORMAL_ITEM_TYPE, which match
' registered unformal index symbols such as table indexes. It then picks a parent by comparing
' index types with innn_pre_law_item and reports numbering-order problems through opt_err_code.
' Each time m_pppp_lawi is set, the item is also appended to that parent's m_child_list if it is
' not already there, so both directions of the link stay in step. SUB_ITEM_TYPE separately
' predicts the index type expected under a given item.
Option Strict Off
Imports System.Text.RegularExpressions
Imports System.Text
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class IndexParser


    ''' <summary>새로운 조문내용 파싱</summary>
    ''' <param name="innn_data">정비 문자열</param>
    ''' <param name="innn_pre_law_item">이전조문내용항목</param>
    ''' <param name="innn_subm_type">항목문자열의 내용적 유형</param>
    ''' <param name="opt_err_code"></param>
    ''' <returns>조문내용항목</returns>
    ''' <remarks></remarks>
    Public Shared Function NEW_CTXT_ITEM(ByVal innn_data As String, _
                                         Optional ByVal innn_pre_law_item As LawPart = Nothing, _
                                         Optional ByVal innn_subm_type As LawMainDataWorkType = Nothing, _
                                         Optional ByRef opt_err_code As Integer = 0) As LawPart

        'NoSymbolCode(번호가 없는 내용): 주어진 내용항목에 번호기호가 없는 경우.
        'IndexCode(번호가 있는 내용): 주어진 내용의 번호기호를 찾은 경우.
        'UnformalIndexCode(비정형 번호가 있는 내용): 주어진 내용의 번호가 비정형번호기호인 경우.

        Dim v_item_mno As Integer
        Dim v_item_sno As Integer
        Dim v_text As String

        ' Stays Nothing until the very end of the Try, so an exception logged by the Catch makes
        ' the function return Nothing rather than a half-built item.
        Dim v_item As LawPart = Nothing
        v_item = Nothing
        Dim ii As Integer
        Dim r As LawPart
        Dim v_data As String


        Dim indx_str As String
        Dim is_page_indx As Boolean = False
        Dim symb_grp_key As String = ""
        Dim is_symb_prn As String = ""
        Dim ref_indx_str As String = Nothing
        Try
            v_data = ""
            ' The cleaned copy is what gets parsed; the raw innn_data is kept untouched and is
            ' used later to look for the unformal symbol in the original text.
            v_data = UtilString.NTrim(UtilString.TrimRight(innn_data), False)
            ' Both revision-history passes run only when the text holds '<' or '['; text without
            ' either skips them entirely.
            If v_data.Contains("<") Or v_data.Contains("[") Then
                v_data = IndexStyleUtil.RemoveRevisionHistory(v_data, innn_subm_type, False)
                v_data = UtilString.removeRevisionHistory(v_data)
            End If


            ''null or empty data 일경우 처리 
            If v_data.Trim.Length = 0 Then
                ' A line that is empty once history is removed, for example one holding only a
                ' revision note, yields Nothing before any parsing or tree linking happens.
                Return Nothing
            End If

            ''index text parsing
            r = PARSE_ITEM_CONT(v_data, LawPartType.NULL)
            ' A line that is exactly "다." would otherwise come back as a numbered item; after a
            ' previous item whose type is set and below MO it is forced to plain unnumbered text
            ' instead.
            If v_data.Trim = "다." AndAlso innn_pre_law_item IsNot Nothing AndAlso innn_pre_law_item.m_indx_type < LawPartType.MO AndAlso innn_pre_law_item.m_indx_type <> LawPartType.NULL Then
                r.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                r.m_indx_type = LawPartType.NULL
            End If

            ''번호가 없는 경우

            If r.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                ' Unnumbered text gets a second chance as an unformal index; this returns
                ' UnformalIndexCode only when UNFORMAL_ITEM_TYPE finds a registered type for the
                ' text.
                Dim ctxt_type = PARSE_UNFORML_ITEM(v_data, False)
                ''
                If ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then

                    ' The ByRef outputs are reset so nothing from an earlier branch leaks into the
                    ' unformal lookup.
                    indx_str = String.Empty
                    ref_indx_str = String.Empty
                    is_page_indx = False
                    symb_grp_key = ""
                    is_symb_prn = ""

                    Dim ref_item_type As New LawPartType
                    ' Fills the main and sub numbers, the matched symbol name (indx_str), its
                    ' display name (ref_indx_str) and the group key, and returns the group's key
                    ' as a LawPartType.
                    ref_item_type = UNFORMAL_ITEM_TYPE(v_data, _
                                                            is_page_indx, _
                                                            v_item_mno, _
                                                            v_item_sno, _
                                                            indx_str, _
                                                            ref_indx_str, _
                                                            symb_grp_key)

                    ' Removes the first occurrence of the matched symbol name, leaving the text
                    ' that follows the symbol.
                    is_symb_prn = UtilString.ReplaceFirst(v_data, indx_str, "", 0)
                    r.m_ctxt_cont = v_data
                    ' From here indx_str holds the display name; it is what gets searched for in
                    ' the raw text further down.
                    indx_str = ref_indx_str
                    '복수개의 도표, 그림,
                    If UnformalIndexParser.hasUnformalIndexType(v_data.Trim, "기타") Then
                        ' For the "기타" group, when the text starts with the matched name, both
                        ' numbers are reset to 0 and the name is stripped from v_data; that
                        ' stripped v_data later becomes m_ctxt_cont.
                        Dim ori_type_name = ""
                        Dim unfl_indx_info = UnformalIndexParser.getUnformalIndexInfo(v_data.Trim, ori_type_name)
                        If v_data.Trim.StartsWith(unfl_indx_info.Name) Then
                            v_item_mno = 0
                            v_item_sno = 0
                            v_data = UtilString.ReplaceFirst(v_data, unfl_indx_info.Name, "", 0).Trim
                        End If
                    ElseIf UnformalIndexParser.hasUnformalIndexType(v_data.Trim, "표인덱스") AndAlso v_data.Trim.StartsWith("<") AndAlso v_data.Trim.Contains(">") Then
                        '##### 표인덱스의 경우 <표번호-표번호의일련번호> 형태로 정비되어 있으므로,
                        '#####  <표번호-표번호의일련번호> 형태를 '표 표번호의일련번호'로 변환하고 파싱한다. 2.15

                        If v_data.Trim.StartsWith("<") AndAlso v_data.Trim.Contains(">") Then

                            ''표번호 추출
                            Dim buf_indx_str As String = ""
                            ' Takes the text before the first '>'; for "<3-2>본문" this is "<3-2",
                            ' and its first digit run gives main number 3.
                            buf_indx_str = v_data.Substring(0, v_data.IndexOf(">"))
                            If Regex.IsMatch(buf_indx_str, "\d{1,}") Then
                                Dim v_mt As System.Text.RegularExpressions.Match
                                v_mt = Nothing
                                v_mt = Regex.Match(buf_indx_str, "\d{1,}")
                                If v_mt.Value IsNot Nothing AndAlso v_mt.Value.Trim.Length > 0 AndAlso IsNumeric(v_mt.Value) Then
                                    v_item_mno = UtilString.toInt(v_mt.Value)
                                End If
                            End If

                            ' The digits after the dash give the sub number; "<3-2" yields 2. With
                            ' no dash the sub number keeps the value from UNFORMAL_ITEM_TYPE.
                            If buf_indx_str.Contains("-") Then
                                buf_indx_str = buf_indx_str.Substring(buf_indx_str.IndexOf("-") + 1)
                                Dim v_mt As System.Text.RegularExpressions.Match
                                v_mt = Nothing
                                v_mt = Regex.Match(buf_indx_str, "\d{1,}")
                                If v_mt.Value IsNot Nothing AndAlso v_mt.Value.Trim.Length > 0 AndAlso IsNumeric(v_mt.Value) Then
                                    v_item_sno = UtilString.toInt(v_mt.Value)
                                End If
                            End If

                            ' Everything after the first '>' is kept as the remaining text, so
                            ' "<3-2>본문" leaves "본문".
                            is_symb_prn = v_data.Substring(v_data.IndexOf(">") + 1)
                        End If


                        ' Rebuilds the display symbol in the written form: main 3 and sub 2 give
                        ' "표 3의2", while sub 0 gives just "표 3".
                        ref_indx_str = "표 " & v_item_mno
                        If v_item_sno > 0 Then
                            ref_indx_str = ref_indx_str & "의" & v_item_sno
                        End If
                        r.m_item_mno = v_item_mno
                    End If


                    ' Whichever branch ran above, its numbers are copied onto the item here.
                    r.m_item_mno = v_item_mno
                    r.m_item_sno = v_item_sno

                    r.m_indx_symb = ref_indx_str
                    r.m_indx_else = is_symb_prn

                    ' True keeps the later IndexCode step from replacing m_ctxt_cont with
                    ' m_indx_else; the synthesized first-paragraph case below clears it.
                    r.m_is_indx_symb_prn = True

                    ''#### 정비문자열중에 비정형번호기호가 없으면
                    If innn_data.IndexOf(indx_str.Trim) < 0 Then
                        ''#### 비정형번호기호의 마지막 문자(온점(.)이나 닫는괄호)를 포함한다면,
                        If innn_data.IndexOf(indx_str.Trim.Substring(indx_str.Trim.Length - 1)) >= 0 Then
                            ' When the display name is not in the raw text but its last character
                            ' is, indx_str becomes the position just after that character,
                            ' converted to text under Option Strict Off. For example, "표 3"
                            ' against "<3-2>본문" finds "3" at index 1, so indx_str becomes "2".
                            indx_str = innn_data.IndexOf(indx_str.Trim.Substring(indx_str.Trim.Length - 1)) + 1

                        End If
                    End If

                    ' Copies the located symbol text, type, context type, page flag and group key
                    ' onto the item.
                    r.m_indx_symb_desc = indx_str
                    r.m_indx_type = ref_item_type


                    r.m_ctxt_type = ctxt_type
                    r.m_is_page_indx = is_page_indx
                    r.m_unfl_symb_desc = symb_grp_key
                End If
            ElseIf r.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                ''조번호가 없는 경우
                If r.m_item_mno = 0 Then
                    ' A numbered result with main number 0 is checked again as a row; if the row
                    ' parse also finds no number, the line is treated as unnumbered.
                    Dim v_row_str As String = ""
                    Dim v_type As LawPartType
                    Dim v_num1, v_num2 As Integer
                    PARSE_ITEM_FROM_ROW(v_data, v_row_str, v_type, v_num1, v_num2)
                    If v_num1 = 0 Then
                        r.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                        r.m_indx_type = LawPartType.NULL
                    End If
                End If
            End If

            ''##### 이전항목이 하위항목이 없는 조이고, 번호가 없는 항목이면 제1항으로 만든다.
            If innn_pre_law_item IsNot Nothing AndAlso _
                        innn_pre_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                        innn_pre_law_item.m_indx_type = LawPartType.Jo AndAlso _
                        innn_pre_law_item.m_child_list IsNot Nothing AndAlso _
                        innn_pre_law_item.m_child_list.Count = 0 AndAlso _
                        r.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                ' An unnumbered line right after a Jo whose child list exists but is empty becomes
                ' paragraph 1 (HA, number 1). Its symbol flag is cleared, so the next step takes
                ' its content from m_indx_else.
                r.m_ctxt_type = LawCommonCd.ContextType.IndexCode
                r.m_indx_type = LawPartType.HA
                r.m_item_mno = 1
                r.m_is_indx_symb_prn = False
            End If

            ' Normalizes a missing remainder to "" so m_ctxt_cont is never set to Nothing from it.
            If r.m_indx_else Is Nothing Then
                r.m_indx_else = ""
            End If
            If r.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                r.m_ctxt_type = LawCommonCd.ContextType.IndexCode
                ' For a formal numbered item the content is the text after the symbol; unformal
                ' symbols that set the flag keep their full text.
                If r.m_is_indx_symb_prn = False Then
                    r.m_ctxt_cont = r.m_indx_else
                End If
                r.m_cont_type = LawCommonCd.NoSymbolType.Contents
            Else
                ' With no previous item the line is treated as a top-level title at level 1.
                If innn_pre_law_item Is Nothing Then
                    r.m_is_top = True
                    r.m_item_levl = 1
                    r.m_cont_type = LawCommonCd.NoSymbolType.TitleCode
                ElseIf innn_pre_law_item Is Nothing Then
                    r.m_item_levl = 1
                    r.m_cont_type = LawCommonCd.NoSymbolType.Contents
                Else
                    ' After a JA item, an unnumbered line restarts at level 1 as a top item with
                    ' FullCode.
                    If innn_pre_law_item.m_indx_type = LawPartType.JA Then

                        r.m_is_top = True
                        r.m_item_levl = 1
                        r.m_cont_type = LawCommonCd.NoSymbolType.FullCode
                    Else
                        ' After unnumbered, image, table or formula content the line is a sibling:
                        ' same level and same parent as the previous item.
                        If innn_pre_law_item.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode OrElse
                           innn_pre_law_item.m_ctxt_type = LawCommonCd.ContextType.ImageCode OrElse
                           innn_pre_law_item.m_ctxt_type = LawCommonCd.ContextType.TableCode OrElse
                           innn_pre_law_item.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                            ''#### 이전항목과 같은 범주 
                            r.m_item_levl = innn_pre_law_item.m_item_levl
                            r.m_pppp_lawi = innn_pre_law_item.m_pppp_lawi
                            If r.m_pppp_lawi IsNot Nothing Then
                                ' Checking Contains before appendChild keeps the child list free
                                ' of duplicates when the same LawPart is linked more than once
                                ' during this call.
                                If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                    r.m_pppp_lawi.appendChild(r)
                                End If
                            End If
                        Else
                            '############################################################
                            ''#### 이전항목의 하위항목으로 간주
                            r.m_item_levl = innn_pre_law_item.m_item_levl + 1
                            ''########  이전항목이 부모로 설정

                            r.m_pppp_lawi = innn_pre_law_item
                            If r.m_pppp_lawi IsNot Nothing Then
                                If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                    r.m_pppp_lawi.appendChild(r)
                                End If
                            End If
                            '''############################################################

                        End If

                        r.m_cont_type = LawCommonCd.NoSymbolType.Contents
                    End If

                End If

                ' Unnumbered content always stores the cleaned text, including the version already
                ' stripped of a "기타" name.
                r.m_ctxt_cont = v_data

                If r.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
                    ''이미지  ~ 끝나는 행
                Else
                    ' Every non-IndexCode result except ImageCode, including UnformalIndexCode set
                    ' above, leaves as NoSymbolCode. The unformal details survive only in
                    ' m_indx_symb, m_unfl_symb_desc and the related fields.
                    r.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                End If
                r.m_indx_type = Nothing
            End If

            '#### 이전 항목의 유형보다 크다. LawPartType으로 비교
            v_text = ""
            ii = 0
            If innn_pre_law_item IsNot Nothing Then
                ' The previous type is stored as text under Option Strict Off because ChkUpper
                ' takes it in that form; with no previous item it stays "".
                v_text = innn_pre_law_item.m_indx_type
            End If

            ''####번호유형
            ii = LawUtil.ChkUpper(v_text, r.m_indx_type)
            ' Only numbered items that have a previous item get placed or order-checked in this
            ' block.
            If r.m_indx_type <> LawPartType.NULL And innn_pre_law_item IsNot Nothing Then
                ''이전항목이 있는 경우.  항목은 하위설정되고, 그외는 모두 이전항목의 레벨과 같다.


                If (r.m_indx_type < LawPartType.HA) Or (r.m_indx_type = LawPartType.JoSub) Then
                    ' Types below HA, and JoSub, get no parent here; only Jo is checked for
                    ' numbering order.
                    If r.m_indx_type = LawPartType.Jo Then
                        ''2.23
                        Dim pre_jo = LawUtil.FindJoLawPart(innn_pre_law_item)
                        If pre_jo IsNot Nothing Then
                            Dim d_mno = r.m_item_mno - pre_jo.m_item_mno
                            Dim d_sno = r.m_item_sno - pre_jo.m_item_sno
                            If d_mno > 1 Then
                                opt_err_code = 1
                            ElseIf d_mno = 1 Then
                                If r.m_item_sno > 0 Then opt_err_code = 1
                            ElseIf d_mno = 0 Then
                                If d_sno <> 1 Then
                                    If r.m_item_sno = 2 Then
                                        opt_err_code = 0
                                    ElseIf d_sno = 0 Then
                                        opt_err_code = 2
                                    Else
                                        opt_err_code = 1
                                    End If
                                End If

                            End If
                        End If
                    End If
                Else

                    ' Same type as the previous item: the same order check runs, without the d_mno
                    ' = 1 sub-number rule, and r becomes its sibling under the previous item's
                    ' parent. For example, item 3 after item 1 gives d_mno 2 and error 1.
                    If ii = 0 Then
                        ''같은 유형
                        Dim d_mno = r.m_item_mno - innn_pre_law_item.m_item_mno
                        Dim d_sno = r.m_item_sno - innn_pre_law_item.m_item_sno
                        If d_mno > 1 Then
                            opt_err_code = 1
                        ElseIf d_mno = 0 Then
                            If d_sno <> 1 Then
                                If r.m_item_sno = 2 Then
                                    opt_err_code = 0
                                ElseIf d_sno = 0 Then
                                    opt_err_code = 2
                                Else
                                    opt_err_code = 1
                                End If
                            End If
                        End If

                        r.m_pppp_lawi = innn_pre_law_item.m_pppp_lawi
                        If r.m_pppp_lawi IsNot Nothing Then
                            If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                r.m_pppp_lawi.appendChild(r)
                            End If
                        End If

                    Else

                        ' After unnumbered text, a numbered line looks through the previous item's
                        ' parent list from the last entry back. The first entry with a set type
                        ' smaller than r's becomes the parent. This is skipped when the previous
                        ' item's parent is a Jo with at most one child.
                        If innn_pre_law_item.m_indx_type = LawPartType.NULL And r.m_indx_type <> LawPartType.NULL And _
                                Not (innn_pre_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                                     innn_pre_law_item.m_pppp_lawi.m_indx_type = LawPartType.Jo AndAlso _
                                     innn_pre_law_item.m_pppp_lawi.m_child_list.Count <= 1) Then
                            Dim items As List(Of LawPart) = innn_pre_law_item.getParentLawList(False, True)

                            For ii = items.Count - 1 To 0 Step -1
                                If items(ii).m_indx_type <> LawPartType.NULL And items(ii).m_indx_type < r.m_indx_type Then
                                    r.m_pppp_lawi = items(ii)

                                    If r.m_pppp_lawi IsNot Nothing Then
                                        If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                            r.m_pppp_lawi.appendChild(r)
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        Else
                            ' A negative comparison means r is deeper, so the previous item
                            ' becomes its parent; a first child numbered other than 1 sets error
                            ' 1.
                            If ii < 0 Then


                                ''#####  번호순서 판단 - 바로아래 항목에서 항목번호가 
                                ''#####  그상위 항목의 번호와 같을 경우 오류(번호 순서 오류 0)
                                ''#####  이전 항목보다 번호가 같거나 큰 경우 오류
                                ''#####  정비대상이 하위항목이 없는 경우
                                ''#####   정비시작번호>1 이면, 번호순서 오류(1)


                                ''####################첫항목이 아닌데 1이 아닌 경우####################''
                                If r.m_item_mno <> 1 Then
                                    Try
                                        opt_err_code = 1
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' If the previous item already has a numbered first child within
                                ' the checked type range whose type is smaller than r's, that
                                ' child becomes the parent instead of the previous item.
                                If innn_pre_law_item IsNot Nothing AndAlso innn_pre_law_item.m_child_list.Count > 0 AndAlso innn_pre_law_item.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode And r.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                                    If innn_pre_law_item.m_child_list(0).m_indx_type >= 7 And r.m_indx_type <= 18 Then
                                        If innn_pre_law_item.m_child_list(0).m_indx_type < r.m_indx_type Then
                                            innn_pre_law_item = innn_pre_law_item.m_child_list(0)
                                        End If
                                    End If
                                End If

                                r.m_pppp_lawi = innn_pre_law_item
                                If r.m_pppp_lawi IsNot Nothing Then
                                    If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                        r.m_pppp_lawi.appendChild(r)
                                    End If
                                End If
                            Else
                                ' A positive comparison climbs from the previous item's parent.
                                ' When that parent's type differs from r's, it moves up at most ii
                                ' steps and stops one above the first ancestor of r's type; when
                                ' it equals r's type, it moves up once. With ii = 1 and no match,
                                ' the grandparent of the previous item becomes the parent.
                                Dim pppp_lawi As LawPart
                                pppp_lawi = innn_pre_law_item.m_pppp_lawi
                                If pppp_lawi IsNot Nothing Then
                                    If pppp_lawi.m_indx_type <> r.m_indx_type Then
                                        Dim nn = 0
                                        Dim ppp As LawPart
                                        For nn = 0 To ii - 1
                                            If pppp_lawi IsNot Nothing Then
                                                If pppp_lawi.m_indx_type = r.m_indx_type Then
                                                    ppp = pppp_lawi.m_pppp_lawi
                                                    pppp_lawi = ppp
                                                    Exit For
                                                End If
                                            End If
                                            ''
                                            If pppp_lawi IsNot Nothing Then
                                                ppp = pppp_lawi.m_pppp_lawi
                                                pppp_lawi = ppp
                                            End If
                                        Next
                                    Else
                                        ''같은 경우 상위로 이동
                                        Dim ppp As LawPart
                                        ppp = pppp_lawi.m_pppp_lawi
                                        pppp_lawi = ppp
                                    End If
                                End If


                                r.m_pppp_lawi = pppp_lawi
                                If r.m_pppp_lawi IsNot Nothing Then
                                    If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                        r.m_pppp_lawi.appendChild(r)
                                    End If
                                End If


                                ''############ 잘못된설정 조정
                                If pppp_lawi IsNot Nothing AndAlso r.m_item_levl <> pppp_lawi.m_item_levl + 1 Then
                                    ' Keeps the level consistent with the chosen parent, one below
                                    ' it, whatever level was set earlier.
                                    r.m_item_levl = pppp_lawi.m_item_levl + 1

                                End If
                            End If
                        End If
                    End If

                End If

            End If

            ''#### 2.3
            If innn_pre_law_item IsNot Nothing AndAlso _
                   r.m_ctxt_type = innn_pre_law_item.m_ctxt_type AndAlso _
                    innn_pre_law_item.m_indx_type <> 0 Then

                ' Applies when r has the same context type as the previous item and the
                ' previous type is not 0. The headings (편, 장, 절, 관: types from PY up to, but not
                ' including, Jo) get no parent reference.
                If r.m_indx_type < LawPartType.Jo AndAlso r.m_indx_type >= LawPartType.PY Then
                    If r.m_pppp_lawi IsNot Nothing Then
                        If r.m_pppp_lawi.m_child_list.Contains(r) Then
                            r.m_pppp_lawi.m_child_list.Remove(r)
                        End If
                    End If
                    r.m_pppp_lawi = Nothing
                ElseIf r.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    ' Same numbered type as the previous item: r is moved to the previous item's
                    ' parent, first leaving a different old parent's list.
                    If r.m_indx_type = innn_pre_law_item.m_indx_type Then
                        If r.m_pppp_lawi IsNot Nothing AndAlso r.m_pppp_lawi IsNot innn_pre_law_item.m_pppp_lawi Then r.m_pppp_lawi.m_child_list.Remove(r)
                        r.m_pppp_lawi = innn_pre_law_item.m_pppp_lawi


                        If r.m_pppp_lawi IsNot Nothing Then
                            If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                r.m_pppp_lawi.appendChild(r)
                            End If
                        End If
                    Else
                        ''항과 목, 목과 호, 호과 목 .. 혼용 

                        Dim items As List(Of LawPart) = Nothing
                        Dim is_found As Boolean = False
                        ' Mixed numbered types: the first IndexCode entry of r's type in the
                        ' previous item's parent list decides r's parent, which is that entry's
                        ' own parent.
                        items = innn_pre_law_item.getParentLawList(False, True)

                        For Each itm In items
                            If itm.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                    itm.m_indx_type = r.m_indx_type Then
                                If r.m_pppp_lawi IsNot Nothing AndAlso r.m_pppp_lawi IsNot itm.m_pppp_lawi Then r.m_pppp_lawi.m_child_list.Remove(r)
                                r.m_pppp_lawi = itm.m_pppp_lawi
                                If r.m_pppp_lawi IsNot Nothing Then
                                    If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                        r.m_pppp_lawi.appendChild(r)
                                    End If
                                End If
                                is_found = True
                                Exit For
                            End If
                        Next
                        ''#####  상위항목과 간격이 발생하는 경우 하위로 설정

                        If is_found = False AndAlso innn_pre_law_item.m_indx_type >= LawPartType.Jo AndAlso r.m_indx_type <> LawPartType.Jo Then
                            If r.m_pppp_lawi IsNot Nothing AndAlso r.m_pppp_lawi IsNot innn_pre_law_item Then r.m_pppp_lawi.m_child_list.Remove(r)
                            r.m_pppp_lawi = innn_pre_law_item
                            If r.m_pppp_lawi IsNot Nothing Then
                                If r.m_pppp_lawi.m_child_list.Contains(r) = False Then
                                    r.m_pppp_lawi.appendChild(r)
                                End If
                            End If
                        End If

                    End If

                End If
            End If

            ' Reached only when every step above succeeded; this is the only place the return
            ' value is set.
            v_item = r

        Catch ex As Exception
            ' Exceptions are logged and swallowed, so callers see Nothing instead of an error.
            UtilLog.DateLog(ex)
        End Try


        Return v_item
    End Function

    ''' <summary>주어진 문자열을 파싱하여 LawCommonCd.ContextType 값으로 반환</summary>
    ''' <param name="innn_text">정비 문자열</param>
    ''' <param name="is_page_indx">쪽번호 여부</param>
    ''' <returns>LawCommonCd.ContextType</returns>
    ''' <remarks></remarks>
    Public Shared Function PARSE_UNFORML_ITEM(ByVal innn_text As String, _
                                              ByRef is_page_indx As Boolean) As LawCommonCd.ContextType
        ' Starts as NoSymbolCode, which is also the result for any first type not listed in the
        ' cases below.
        Dim v_item_type As New LawCommonCd.ContextType : v_item_type = LawCommonCd.ContextType.NoSymbolCode
        Dim v_type, f_type As LawPartType
        Try

            ' The first index type found in the text decides whether an unformal lookup is needed
            ' at all.
            f_type = getIndexFirstType(innn_text)

            Select Case f_type
                ' Formal number types are reported as IndexCode straight away, without consulting
                ' the unformal list.
                Case LawPartType.Jo, LawPartType.HA, LawPartType.JO, LawPartType.MO, LawPartType.Ho, LawPartType.SMO, LawPartType.MO, LawPartType.Jou
                    v_item_type = LawCommonCd.ContextType.IndexCode

                Case LawPartType.JA
                    ' A JA start or no recognized type triggers the unformal lookup; any
                    ' registered match means UnformalIndexCode.
                    v_type = UNFORMAL_ITEM_TYPE(innn_text, is_page_indx)
                    If v_type <> LawPartType.NULL Then
                        v_item_type = LawCommonCd.ContextType.UnformalIndexCode
                    Else
                        v_item_type = LawCommonCd.ContextType.NoSymbolCode
                    End If
                Case LawPartType.NULL
                    ' Blank text skips the lookup and stays unnumbered.
                    If innn_text.Trim() = "" Then

                        v_item_type = LawCommonCd.ContextType.NoSymbolCode

                    Else
                        v_type = UNFORMAL_ITEM_TYPE(innn_text, is_page_indx)
                        If v_type <> LawPartType.NULL Then
                            v_item_type = LawCommonCd.ContextType.UnformalIndexCode
                        Else
                            v_item_type = LawCommonCd.ContextType.NoSymbolCode
                        End If

                    End If

            End Select
        Catch ex As Exception
            ' Unlike the other methods here, failures are passed on to the caller.
            Throw ex
        End Try

        Return v_item_type
    End Function

    Public Shared Function UNFORMAL_ITEM_TYPE(ByVal innn_text As String, _
                                              ByRef is_page_indx As Boolean, _
       Optional ByRef ref_item_mno As Integer = -1, _
       Optional ByRef ref_item_sno As Integer = -1, _
       Optional ByRef ref_item_name As String = Nothing, _
       Optional ByRef ref_disp_name As String = Nothing, _
       Optional ByRef ref_symb_grp_key As String = "", _
        Optional ByRef ref_ori_name As String = Nothing) As LawPartType

        ' NULL is the result for every path that exits the block without matching, and also for
        ' any swallowed exception.
        UNFORMAL_ITEM_TYPE = LawPartType.NULL
        ' The shared unformal index list is loaded on first use, so the first call may pay the
        ' loading cost.
        If LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then LawUtil.GetUnFormalIndexList()
        Dim v_item_type As New LawPartType : v_item_type = LawPartType.NULL
        Try

            ' The While runs at most once; every path leaves on the first pass, and it is used
            ' only so that Exit While can stop early.
            While innn_text IsNot Nothing AndAlso innn_text.Trim.Length > 0
                ' Text ending in "관련)" is never treated as an unformal index.
                If innn_text.Trim.EndsWith("관련)") Then ''예외
                    Exit While
                End If

                Dim indx As SubIndexType
                Dim root_type As RootIndexType

                root_type = UnformalIndexParser.getUnformalIndexType(UtilString.removeBlank(innn_text))
                ' When the blank-free text matches a group described as "쪽", blanks are removed
                ' for the rest of the lookup so spaced-out page markers still match.
                If root_type IsNot Nothing AndAlso root_type.typeDesc = "쪽" Then innn_text = UtilString.removeBlank(innn_text)

                indx = Nothing
                indx = UnformalIndexParser.getUnformalIndexInfo(innn_text, ref_ori_name)
                root_type = UnformalIndexParser.getUnformalIndexType(innn_text)

                ' No matching group means NULL, with the number and name outputs left as the
                ' caller passed them.
                If root_type Is Nothing Then
                    Exit While
                End If
                ' The group description, numbers, name and display name are written out before the
                ' final checks, so they are filled even when the result below is NULL.
                ref_symb_grp_key = root_type.typeDesc

                ref_item_mno = indx.IndexNo
                ref_item_sno = indx.IndexSubNo

                ref_item_name = indx.Name
                ref_disp_name = indx.DisplayName
                ' For the group with key 150, text that is only the name itself with nothing after
                ' it yields NULL.
                If innn_text.Trim.Equals(ref_item_name) AndAlso root_type.key = 150 Then Exit While

                ' The group's key is used directly as the LawPartType value.
                v_item_type = CType(root_type.key, LawPartType)
                Exit While
            End While

        Catch ex As Exception
        Finally

        End Try

        Return v_item_type
    End Function


    ''' <summary>SUB_ITEM_TYPE. 파라메타으로 주어진 항목의 다음 항목의 항목번호기호 유형을 추정한다. 예) '나목'-> '(1)' </summary>
    ''' <param name="innn_law_item">해당항목로</param>
    ''' <returns>LawPartType</returns>
    ''' <remarks></remarks>
    Public Shared Function SUB_ITEM_TYPE(ByVal innn_law_item As LawPart) As LawPartType   ' 주어진 항목의 하위항목의 종류를 리턴한다.
        ' NULL is returned when the item is Nothing, has no child list, or matches nothing and has
        ' no children.
        SUB_ITEM_TYPE = LawPartType.NULL

        ' The While runs at most once and is used only for early exits; an item without a child
        ' list returns NULL.
        While innn_law_item IsNot Nothing AndAlso innn_law_item.m_child_list IsNot Nothing

            '### 번호유형 가능성을 찾음.
            '### 현재 번호 유형에 따라. 다음번호유형을 찾아 낸다.
            Dim ii As Integer = 0
            Dim v_indx_type As New LawPartType
            ' Finds the item's own type in the ordered pattern table and returns the entry that
            ' follows it, so for a table holding X then Y, an X item gives Y.
            For ii = 0 To PatternDefined.INDEX_TEXT_PATTERNS_TYPE.Length - 1
                v_indx_type = LawPartType.NULL
                v_indx_type = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(ii)
                If v_indx_type = innn_law_item.m_indx_type Then

                    ''번호유형과 같은 것을 찾았으면, 다음 번호유형이 문서 전체에서는
                    ''리턴값유형이 된다.
                    If ii >= PatternDefined.INDEX_TEXT_PATTERNS_TYPE.Length - 1 Then
                        Exit For
                    End If

                    ''다음 번호 유형
                    SUB_ITEM_TYPE = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(ii + 1)
                    Exit While
                End If

            Next
            If innn_law_item.m_child_list.Count = 0 Then
                Exit While
            End If

            ''주어진 항목의 첫째 하위의 번호유형.
            SUB_ITEM_TYPE = innn_law_item.m_child_list(0).m_indx_type
            Exit While
        End While

    End Function

End Class
