' Builds and reads the text labels of hierarchical law parts: standard symbols and descriptions
' made from an item type, number and sub-number, joined index descriptions, short labels, and the
' combined text of a part and its descendants. Text is parsed into type and numbers by
' getIndexInfo and turned back into text by getIndexDesc or getIndexStandardSymbol, which
' ITEM_TYPE_ABBR_DESC also uses as a fallback. LAW_CONT_DESC, PURE_SUBL_CONT and ALL_SUBL_CONT
' recurse through m_child_list, and getIndexParent searches a root part's contents and then its
' ancestor list. Range tests such as PY..SSMO rely on the numeric order of the LawPartType values.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com

Partial Public Class IndexParser
    ''' <summary>
    ''' 두 항목문자열(색인항목얻은 전체문자열)을 붙인다. 붙이면서 중복되는 문자열은 제거함
    ''' </summary>
    ''' <param name="parentIndexDesc"></param>
    ''' <param name="childIndexDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function appendIndexDesc(ByVal parentIndexDesc As String, ByVal childIndexDesc As String) As String
        ' Holds the separator put between the two texts. It ends up empty only in the single case
        ' below where both joining items are index items; every other path sets one space.
        Dim sRet As String = ""
        Try
            ' An empty or blank parent returns the child exactly as given, even when the child is
            ' Nothing.
            If parentIndexDesc Is Nothing OrElse parentIndexDesc.Trim().Length = 0 Then
                Return childIndexDesc
            End If
            ' Avoids repeating text: if the trimmed parent already ends with the child, the parent
            ' comes back unchanged. For example, parent "제3조제1항" with child "제1항" returns the
            ' parent.
            If childIndexDesc Is Nothing OrElse childIndexDesc.Trim().Length = 0 OrElse parentIndexDesc.Trim().EndsWith(childIndexDesc) Then
                Return parentIndexDesc
            End If

            ' Only this working copy loses its "(종전의 ...)" spans. The final join at the end still
            ' uses the original parent text.
            Dim pParentIndexDec As String = parentIndexDesc

            ' Each pass cuts out one span from "(종전의" through the next ")". The loop stops when no
            ' such opening has a closing bracket after it. For example, "제5조(종전의 제4조)제2항" becomes
            ' "제5조제2항" before parsing.
            Do While pParentIndexDec.IndexOf("(종전의") >= 0 AndAlso pParentIndexDec.IndexOf(")", pParentIndexDec.IndexOf("(종전의")) > 0
                pParentIndexDec = pParentIndexDec.Substring(0, pParentIndexDec.IndexOf("(종전의")) & pParentIndexDec.Substring(pParentIndexDec.IndexOf(")", pParentIndexDec.IndexOf("(종전의")) + 1)
            Loop

            ' PARSE_ITEM_FROM_ROW fills parallel lists of item texts and item types. Only the
            ' parent's last entry and the child's first entry are compared below.
            Dim strArr_p As New List(Of String), intArr_p As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(pParentIndexDec, strArr_p, intArr_p)

            Dim strArr As New List(Of String), intArr As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(childIndexDesc, strArr, intArr)

            If strArr_p.Count <> 0 AndAlso strArr.Count <> 0 Then
                ' The space is dropped only when three things hold. The original parent must end
                ' with its last parsed item. The child must start with its first parsed item. Both
                ' of those items must be types in PY..SSMO. If either text parses to no items, a
                ' space is used.
                If parentIndexDesc.Trim().EndsWith(strArr_p(strArr_p.Count - 1).Trim()) Then
                    If childIndexDesc.Trim().IndexOf(strArr(0).Trim()) <> 0 Then
                        sRet = " "
                    Else
                        If (intArr_p(intArr_p.Count - 1) >= LawPartType.PY AndAlso _
                                intArr_p(intArr_p.Count - 1) <= LawPartType.SSMO) AndAlso _
                            (intArr(0) >= LawPartType.PY AndAlso _
                                intArr(0) <= LawPartType.SSMO) Then
                            sRet = ""
                        Else
                            sRet = " "
                        End If
                    End If
                Else
                    sRet = " "
                End If
            Else
                sRet = " "
            End If

        Catch ex As Exception
            Throw ex
        End Try
        ' The outer ends are trimmed, so the chosen separator is the only whitespace at the join.
        Return UtilString.TrimRight(parentIndexDesc) & sRet & UtilString.TrimLeft(childIndexDesc)
    End Function

    ''' <summary>
    ''' 조,장 등의 내부의 부모색인인항목을 찾는다.
    ''' </summary>
    ''' <param name="rootParentPart">최상위항목 </param>
    ''' <param name="inPart">찾을항목</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexParent(ByVal rootParentPart As LawPart, ByVal inPart As LawPart) As LawPart
        ' The root's contents list is scanned from its end, so the latest matching entry wins.
        Dim listInArticle As List(Of LawPart) = TableCellUtils.getChildContentsList(rootParentPart, -1, False)
        Dim ret As LawPart = Nothing

        '입력한 항목과 같은 유형에 상위항목이 있으면 반환한다.
        If listInArticle IsNot Nothing AndAlso listInArticle.Count > 0 Then
            ' Looks for the latest entry with the same context type and index type as inPart. That
            ' entry's parent becomes the first candidate.
            For l As Integer = listInArticle.Count - 1 To 0 Step -1
                If listInArticle(l).m_ctxt_type = inPart.m_ctxt_type AndAlso listInArticle(l).m_indx_type = inPart.m_indx_type Then
                    If listInArticle(l).m_pppp_lawi Is Nothing Then Exit For
                    ret = listInArticle(l).m_pppp_lawi

                    '상위항목에 같은 항목이 있는지 다시한번확인
                    For l1 As Integer = listInArticle.Count - 1 To 0 Step -1
                        If listInArticle(l1).m_ctxt_type = ret.m_ctxt_type AndAlso listInArticle(l1).m_indx_type = ret.m_indx_type Then
                            ret = listInArticle(l1)
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next

            ' With no usable match, the last entry of the contents list is returned.
            If ret Is Nothing Then
                ret = listInArticle(listInArticle.Count - 1)
            End If
        End If

        '조 다음에 번호가 없는 항목의 경우 상위목록중에 근접한 항목을 찾는다.
        If ret Is Nothing Then
            Dim pplist As List(Of LawPart) = rootParentPart.getParentLawList(False, True)
            For l As Integer = pplist.Count - 1 To 0 Step -1
                ' Context types must match. For IndexCode parts the index types must match too.
                ' The parent of the first hit from the end is returned, and that parent may be
                ' Nothing.
                If (inPart.m_ctxt_type = pplist(l).m_ctxt_type) _
                    AndAlso (inPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode OrElse inPart.m_indx_type = pplist(l).m_indx_type) Then
                    ret = pplist(l).m_pppp_lawi
                    Exit For
                End If
            Next
        End If
        Return ret
    End Function


    ''' <summary>
    ''' 전문에서 색인항목을 간략한 설명문을 얻는다.
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ITEM_TYPE_ABBR_DESC(ByVal innn_law_item As LawPart) As String
        ITEM_TYPE_ABBR_DESC = ""

        While innn_law_item IsNot Nothing

            '항목번호 없는 호의 경우 작성일자로 총칙으로 인식되어 날짜를 대신하는 경우에 사용한다.
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
               innn_law_item.m_indx_type = LawPartType.HA AndAlso _
               innn_law_item.m_item_mno = 1 AndAlso _
               innn_law_item.m_is_indx_symb_prn = False AndAlso _
               innn_law_item.m_pppp_lawi Is Nothing = False Then

                ' A first 항 with no printed symbol and with a parent is labelled by its parent
                ' instead. This substitution happens one level only.
                innn_law_item = innn_law_item.m_pppp_lawi
            End If

            ' Cells, tables and 부칙 names get fixed labels before any symbol or content is looked
            ' at.
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                Return "란"
            ElseIf innn_law_item.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                Return "표"
            ElseIf innn_law_item.m_indx_type = LawPartType.NAME_AD Then
                Return "부칙"
            End If

            '내용에서 검색해서 정한다.
            If String.IsNullOrEmpty(ITEM_TYPE_ABBR_DESC) = False Then Exit Function
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                ' Types SHO..SSMO use the stored symbol, then the symbol description, and finally
                ' a symbol built from the item numbers. Every other IndexCode type is labelled
                ' with its type name.
                If innn_law_item.m_indx_type >= LawPartType.SHO And innn_law_item.m_indx_type <= LawPartType.SSMO Then
                    If innn_law_item.m_indx_symb IsNot Nothing AndAlso innn_law_item.m_indx_symb.Length > 0 Then
                        Return innn_law_item.m_indx_symb
                    ElseIf innn_law_item.m_indx_symb_desc IsNot Nothing AndAlso innn_law_item.m_indx_symb_desc.Length > 0 Then
                        Return innn_law_item.m_indx_symb_desc
                    Else
                        Return getIndexStandardSymbol(innn_law_item.m_indx_type, innn_law_item.m_item_mno, innn_law_item.m_item_sno)
                    End If
                Else
                    Return ITEM_TYPE_NAME(innn_law_item.m_indx_type)
                End If
            ElseIf innn_law_item.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                ' Informal index items return their symbol description as stored, which may be
                ' Nothing.
                Return innn_law_item.m_indx_symb_desc
            ElseIf innn_law_item.m_indx_symb IsNot Nothing Then
                Return innn_law_item.m_indx_symb
            ElseIf innn_law_item.m_ctxt_cont IsNot Nothing AndAlso innn_law_item.m_ctxt_cont.Trim.Length < 20 Then
                Return innn_law_item.m_ctxt_cont
            End If
            Exit While
        End While
        Return ITEM_TYPE_ABBR_DESC
    End Function

    ''' <summary>
    ''' 법령일부의 내용을 계층별로 정리된 제목을 포함한 통합 텍스트로 얻는다.
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <param name="opt_inc_subl"></param>
    ''' <param name="opt_rev_type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function LAW_CONT_DESC(ByVal innn_law_item As LawPart, _
                                   Optional ByVal opt_inc_subl As Boolean = True, _
                                   Optional ByVal opt_rev_type As LawRevPartArea = LawRevPartArea.ALL _
                                   ) As String
        Dim p_ret As String = ""
        p_ret = "" : Dim sLawitem As String = ""

        LAW_CONT_DESC = "" : Dim sCont As String = ""

        ' The option chooses the source text. ALL uses the content, except that a PREV item uses
        ' its trimmed symbol. The name-head and promulgation-date areas use the front-head data.
        ' Any other area uses the tail text.
        If opt_rev_type = LawRevPartArea.ALL Then
            If innn_law_item.m_indx_type = LawPartType.PREV Then
                sCont = innn_law_item.m_indx_symb.Trim
            Else
                sCont = innn_law_item.m_ctxt_cont
            End If
        ElseIf opt_rev_type = LawRevPartArea.part_name_head Or opt_rev_type = LawRevPartArea.part_prom_date Then
            sCont = innn_law_item.m_frhd_data.m_cont_data
        Else

            sCont = innn_law_item.getTailText(LawRevPartArea.ALL)
        End If
        sCont = UtilString.NTrim(sCont, False)

        ' Types after Jo get the indent text for their type in front of their content, but the
        ' first 항 gets a single space instead.
        If innn_law_item.m_indx_type > LawPartType.Jo Then
            Dim ind_txt As String = ITEM_TYPE_INDT_TEXT(innn_law_item.m_indx_type, 0)
            If innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 Then
                ind_txt = " "
            End If
            sCont = ind_txt & sCont.Trim
        End If

        ' Only Jo lines have no trailing line break, so the first child's text follows on the same
        ' line. Non-index parts are indented by the kind of parent: one space under a PREV index
        ' part, two under a 부칙 name, and four otherwise.
        If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            If innn_law_item.m_indx_type = LawPartType.HA And innn_law_item.m_item_mno = 1 Then
                sLawitem = sCont & vbCrLf
            ElseIf innn_law_item.m_indx_type = LawPartType.Jo Then
                sLawitem = sCont
            ElseIf innn_law_item.m_indx_type > LawPartType.Jo Then
                sLawitem = ITEM_TYPE_INDT_TEXT(innn_law_item.m_indx_type, 0) & UtilString.TrimAll(sCont) & vbCrLf
            Else
                sLawitem = sCont & vbCrLf
            End If
        Else
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                innn_law_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                innn_law_item.m_pppp_lawi.m_indx_type = LawPartType.PREV Then
                sLawitem = Chr(32) & UtilString.TrimAll(sCont) & vbCrLf
            ElseIf innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                     innn_law_item.m_pppp_lawi.m_indx_type = LawPartType.NAME_AD Then
                sLawitem = Chr(32) & Chr(32) & UtilString.TrimAll(sCont) & vbCrLf
            Else
                sLawitem = Chr(32) & Chr(32) & Chr(32) & Chr(32) & UtilString.TrimAll(sCont) & vbCrLf
            End If
        End If

        Dim subl_ele As LawPart
        ' Children are rendered recursively with default options, whatever opt_rev_type is. Jo
        ' children are skipped along with their subtrees.
        If opt_inc_subl AndAlso innn_law_item.m_child_list IsNot Nothing Then
            For Each subl_ele In innn_law_item.m_child_list
                If subl_ele.m_indx_type <> LawPartType.Jo Then
                    Dim s1 As String = ""
                    Dim sContList As List(Of String) = Nothing, bIsAbbr As Boolean = False, sResult As String = ""
                    ' The child's text is rendered here first, in case the current text contains a
                    ' line that starts with "[".
                    s1 = UtilString.NTrim(LAW_CONT_DESC(subl_ele), False)
                    ' Non-blank lines are rebuilt one by one. The child's text is inserted before
                    ' the first line whose trimmed text starts with "[". Blank lines are dropped.
                    sContList = UtilString.split(sLawitem, vbCrLf, True)

                    For Each tstr As String In sContList
                        If tstr.Trim.Length <> 0 Then
                            ' Example: with current lines "A" and "[B]" and child text "C", the
                            ' rebuilt text is "A", CRLF, "C", CRLF, "[B]", CRLF. Later children
                            ' are inserted the same way, so they land after earlier children but
                            ' before that line.
                            If bIsAbbr = False And tstr.Trim.IndexOf("[") = 0 Then
                                bIsAbbr = True
                                If sResult.Trim.Length > 0 Then sResult += vbCrLf
                                sResult += s1
                            End If
                            If sResult.Trim.Length > 0 Then sResult += vbCrLf
                            sResult += tstr
                        End If
                    Next
                    If bIsAbbr Then
                        sLawitem = sResult & vbCrLf
                    Else
                        ' With no "[" line, the child's full rendering is appended, with its line
                        ' breaks kept.
                        sLawitem += LAW_CONT_DESC(subl_ele)
                    End If
                End If
            Next
        End If

        ' Nested results keep their breaks and indentation so the caller can concatenate them.
        ' Only the top item, which has no parent, is passed through NTrim.
        If innn_law_item.m_pppp_lawi IsNot Nothing Then
            p_ret = sLawitem
        Else
            p_ret = UtilString.NTrim(sLawitem, False)
        End If

        Return p_ret
    End Function


    ''' <summary>
    ''' 입력된 항목배열과 항목유형배열에 대해서 설명문(주로색인항목)을 구한다.
    ''' </summary>
    ''' <param name="innn_item_desc_list"></param>
    ''' <param name="innn_item_type_list"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ITEM_DESC_IN_REVL(ByRef innn_item_desc_list As List(Of String), _
                                             ByRef innn_item_type_list As List(Of LawPartType)) As String
        Dim sRet As String = "" : Dim nPos As Integer = 0

        ' Descriptions whose type is in PY..SSMO are concatenated with no separator. Positions
        ' past the end of the description list are skipped. Neither list is modified, even though
        ' both are passed ByRef.
        For iitem As Integer = nPos To innn_item_type_list.Count - 1
            If (innn_item_type_list(iitem) >= LawPartType.PY And innn_item_type_list(iitem) <= LawPartType.SSMO) AndAlso innn_item_desc_list.Count > iitem Then
                sRet += innn_item_desc_list(iitem)
            End If
        Next
        Return sRet
    End Function


    ''' <summary>
    ''' 자식항목들의 내용만 모아서 구한다.
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PURE_SUBL_CONT(ByVal innn_law_item As LawPart) As String
        Dim sRet = "" : Dim sMainCont As String = ""
        sMainCont = ""


        If innn_law_item IsNot Nothing AndAlso _
           innn_law_item.m_child_list IsNot Nothing AndAlso _
           innn_law_item.m_child_list.Count > 0 Then
            Dim sCont = ""
            For Each ichild As LawPart In innn_law_item.m_child_list
                sCont = ""
                ' A child without m_conn_lawi is skipped along with all its descendants.
                If ichild.m_conn_lawi Is Nothing Then Continue For
                sCont = PURE_SUBL_CONT(ichild)
                If sCont IsNot Nothing AndAlso sCont.Length > 0 Then


                    ' The space added here is trimmed away on the next line. The net result is the
                    ' children's texts joined by single spaces, behind a leading space.
                    If sMainCont.Trim.Length > 0 Then sMainCont = sMainCont & " "
                    sMainCont = sMainCont.Trim & " " & sCont.Trim

                End If
            Next
        End If

        ' The item's own content comes first. The first occurrence of its symbol is removed unless
        ' that would leave nothing. For example, content "1. abc" with symbol "1." gives " abc"
        ' when there is no child text.
        If innn_law_item.m_ctxt_cont IsNot Nothing AndAlso innn_law_item.m_ctxt_cont.Length > 0 Then
            Dim sCont1 = ""
            sCont1 = innn_law_item.m_ctxt_cont.Trim : Dim sCont2 = ""
            If innn_law_item.m_indx_symb IsNot Nothing Then
                sCont2 = ""
                sCont2 = UtilString.ReplaceFirst(sCont1, innn_law_item.m_indx_symb, "", 0)
                If sCont2.Trim.Length > 0 Then sCont1 = sCont2
            End If
            sMainCont = sCont1.Trim & " " & sMainCont.Trim
            ' A non-empty result always starts with one space, so results from sibling calls can
            ' be appended directly.
            If sMainCont.Trim.Length > 0 Then sMainCont = " " & sMainCont

        End If

        sRet = sMainCont
        Return sRet
    End Function



    ''' <summary>
    ''' 자식항목들의 내용만 모아서 구한다.
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ALL_SUBL_CONT(ByVal innn_law_item As LawPart, _
               Optional ByVal opt_rev_area As LawRevPartArea = LawRevPartArea.ALL, _
               Optional ByVal opt_skip_item_desc As Boolean = True) As String

        Dim sRet = "" : Dim sMainCont As String = ""
        sMainCont = ""


        If innn_law_item IsNot Nothing AndAlso _
           innn_law_item.m_child_list IsNot Nothing AndAlso _
           innn_law_item.m_child_list.Count > 0 Then
            Dim sCont = ""
            For Each ichild As LawPart In innn_law_item.m_child_list
                sCont = ""
                ' Unlike PURE_SUBL_CONT, every child is included, and both options are passed down
                ' the recursion.
                sCont = ALL_SUBL_CONT(ichild, opt_rev_area, opt_skip_item_desc)
                If sCont IsNot Nothing AndAlso sCont.Length > 0 Then
                    If sMainCont.Trim.Length > 0 Then sMainCont = sMainCont & " "


                    sMainCont = sMainCont.Trim & " " & sCont.Trim
                End If
            Next
        End If

        ' The item's own text is added only when m_ctxt_cont is non-empty, even for areas whose
        ' text comes from elsewhere.
        If innn_law_item.m_ctxt_cont IsNot Nothing AndAlso innn_law_item.m_ctxt_cont.Length > 0 Then
            If opt_rev_area = LawRevPartArea.ALL Then
                Dim sCont1 = ""
                sCont1 = innn_law_item.m_ctxt_cont.Trim : Dim sCont2 = ""

                ' With opt_skip_item_desc, the first occurrence of the symbol is removed from the
                ' content, but only if something remains afterwards.
                If opt_skip_item_desc AndAlso _
                   innn_law_item.m_indx_symb IsNot Nothing Then
                    sCont2 = ""
                    sCont2 = UtilString.ReplaceFirst(sCont1, innn_law_item.m_indx_symb, "", 0)
                    If sCont2.Trim.Length > 0 Then sCont1 = sCont2
                End If
                sMainCont = sCont1.Trim & " " & sMainCont.Trim
            ElseIf opt_rev_area = LawRevPartArea.part_name_head Or opt_rev_area = LawRevPartArea.part_prom_date Then
                ' The front-head data is put in front with no separating space, unlike the other
                ' two branches.
                sMainCont = innn_law_item.m_frhd_data.m_cont_data & sMainCont
            Else
                sMainCont = innn_law_item.getTailText(LawRevPartArea.ALL).Trim & " " & sMainCont.Trim
            End If

            If sMainCont.Trim.Length > 0 Then sMainCont = " " & sMainCont
        End If

        sRet = sMainCont
        Return sRet
    End Function

    ''' <summary>
    '''  입력된 텍스트에서 색인항목의 설명을 구한다.
    ''' </summary>
    ''' <param name="contents"></param>
    ''' <param name="idxType"></param>
    ''' <param name="idxNo_"></param>
    ''' <param name="idxSubno_"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexDesc(ByVal contents As String, _
                                  Optional ByRef idxType As LawPartType = Nothing, _
                                  Optional ByRef idxNo_ As Integer = Nothing, _
                                  Optional ByRef idxSubno_ As Integer = Nothing) As String
        ' The ByRef arguments receive the parsed type and numbers, which are then formatted.
        getIndexInfo(contents, idxType, idxNo_, idxSubno_)

        Return getIndexDesc(idxType, idxNo_, idxSubno_)
    End Function

    ''' <summary>
    ''' 색인항목유형,
    ''' </summary>
    ''' <param name="idxType"></param>
    ''' <param name="idxNo_"></param>
    ''' <param name="idxSubno_"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexDesc(ByVal idxType As LawPartType, ByVal idxNo_ As Integer, ByVal idxSubno_ As Integer) As String

        Dim Ret As String = ""

        ' Types PY..Ho read as "제" + number + type name. A positive sub-number adds "의" +
        ' sub-number, so number 3 with sub-number 2 gives "제3<name>의2". Here a sub-number of 1 is
        ' kept as "의1", unlike getIndexStandardSymbol.
        If idxType >= LawPartType.PY And idxType <= LawPartType.Ho Then
            Dim _type As LawPartType = idxType

            Ret = "제" & CStr(idxNo_) & ITEM_TYPE_NAME(idxType)
            If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)

        ElseIf idxType = LawPartType.MO Or _
               idxType = LawPartType.SMO Or _
               idxType = LawPartType.SSMO Then

            ' 목 symbols come from INDEX_GIHO_LIST_MOK at index number minus 1, so the number must
            ' be at least 1 and within the list. A number of 0 leaves the result empty.
            If idxType = LawPartType.MO And idxNo_ > 0 Then
                Ret = PatternDefined.INDEX_GIHO_LIST_MOK(idxNo_ - 1) & ITEM_TYPE_NAME(idxType)
                If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)
            ElseIf idxType = LawPartType.SMO And idxNo_ > 0 Then
                Ret = PatternDefined.INDEX_GIHO_LIST_MOK(idxNo_ - 1)
                If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)
                Ret = Ret & ")"
            ElseIf idxType = LawPartType.SSMO And idxNo_ > 0 Then
                Ret = "(" & PatternDefined.INDEX_GIHO_LIST_MOK(idxNo_ - 1)
                If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)
                Ret = Ret & ")"
            End If

        ElseIf idxType = LawPartType.SHO Or idxType = LawPartType.SSHO Then

            ' SHO becomes "N)" and SSHO becomes "(N)", with any "의M" placed inside the brackets.
            Ret = CStr(idxNo_)
            If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)
            If idxType = LawPartType.SHO Then
                Ret = Ret & ")"
            ElseIf idxType = LawPartType.SSHO Then
                Ret = "(" & Ret & ")"
            End If

        ElseIf idxType = LawPartType.NAME_AT Then
            Ret = "별표 " & CStr(idxNo_)
            If idxSubno_ > 0 Then Ret = Ret & "의" & CStr(idxSubno_)

        ElseIf idxType = LawPartType.NAME_FM Then

            Ret = "별지 제" & CStr(idxNo_)
            ' Forms read "별지 제N호서식" or, with a sub-number, "별지 제N호의M서식". Types not handled here
            ' return an empty string.
            If idxSubno_ > 0 Then Ret = Ret & "호의" & CStr(idxSubno_) Else Ret = Ret & "호"
            Ret = Ret & "서식"
        ElseIf idxType = LawPartType.PREV Then
            Ret = "전문"
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' 텍스트에서 색인항목의 표준기호를 구한다
    ''' </summary>
    ''' <param name="contents">색인항목을 포함한 텍스트</param>
    ''' <param name="idxType">색인항목의 유형</param>
    ''' <param name="idxNo_">색인번호</param>
    ''' <param name="idxSubno_">색인의항번호</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexSymbol(ByVal contents As String, _
                                 Optional ByRef idxType As LawPartType = Nothing, _
                                 Optional ByRef idxNo_ As Integer = Nothing, _
                                 Optional ByRef idxSubno_ As Integer = Nothing) As String
        ' Parsing runs only while idxType still has its default value. A caller-supplied type
        ' skips parsing and uses the numbers as given.
        If idxType = Nothing Then
            getIndexInfo(contents, idxType, idxNo_, idxSubno_)
        End If

        Return getIndexStandardSymbol(idxType, idxNo_, idxSubno_)
    End Function

    Public Shared Function getIndexNativeSymbol(ByVal indexContents As String, _
                                   Optional ByVal idxType As LawPartType = Nothing) As String
        Dim sRet As String = ""
        ' The patterns are tried in array order against the trimmed text. The first match returns
        ' its matched text. INDEX_TEXT_PATTERNS_TYPE is read at the same index, so the two arrays
        ' must stay aligned.
        For iInternal = 0 To PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1
            If Regex.IsMatch(indexContents.Trim, PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(iInternal)) Then
                ' A Jo pattern match when HA was requested gives the first 항 symbol if the text
                ' contains it anywhere, and an empty string otherwise.
                If PatternDefined.INDEX_TEXT_PATTERNS_TYPE(iInternal) = LawPartType.Jo And idxType = LawPartType.HA Then
                    If indexContents.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                        Return PatternDefined.INDEX_GIHO_LIST_HANG(0)
                    Else
                        Return ""
                    End If
                End If

                Dim tmatch As Match = Nothing
                tmatch = Regex.Match(indexContents.Trim, PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(iInternal))
                If tmatch IsNot Nothing AndAlso tmatch.Value.Length > 0 Then
                    Return tmatch.Value
                End If
            End If

        Next
        Return sRet
    End Function

    Public Shared Function getServerSavedIndexDesc(ByVal indexPart As LawPart) As String
        ' Produces "code=mno-sno". For example, a Jo with number 3 and sub-number 0 gives "4=3-0".
        ' A type not listed leaves ret as Nothing, which concatenates as empty and gives "=3-0".
        Dim ret As String

        Select Case indexPart.m_indx_type
            Case LawPartType.PY : ret = "0"
            Case LawPartType.JA : ret = "1"
            Case LawPartType.JE : ret = "2"
            Case LawPartType.GW : ret = "3"
            Case LawPartType.Jo : ret = "4"
            Case LawPartType.HA : ret = "5"
            Case LawPartType.Ho : ret = "6"
            Case LawPartType.MO : ret = "7"
            Case LawPartType.SHO : ret = "8"
            Case LawPartType.SMO : ret = "9"
            Case LawPartType.SSHO : ret = "10"
            Case LawPartType.SSMO : ret = "11"
            Case LawPartType.NAME_AD : ret = "12"
            Case LawPartType.NAME_AT : ret = "13"
            Case LawPartType.NAME_FM : ret = "14"
        End Select

        Return ret & "=" & indexPart.m_item_mno & "-" & indexPart.m_item_sno
    End Function


    ''' <summary>
    ''' 색인항목유형, 번호, 항번호로 표준화된 설명문을 구한다.
    ''' </summary>
    ''' <param name="indextType"></param>
    ''' <param name="no"></param>
    ''' <param name="subno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getIndexStandardSymbol(ByVal indextType As LawPartType, ByVal no As Integer, ByVal subno As Integer) As String
        Dim idxSymbol = ""
        ' A number of zero or less always yields an empty symbol.
        If no <= 0 Then Return idxSymbol
        ' A sub-number of 1 is treated as none, so "의1" is never produced here.
        If subno = 1 Then subno = 0

        If indextType <= LawPartType.Jo AndAlso indextType >= LawPartType.PY Then
            idxSymbol = "제" & CStr(no) & ITEM_TYPE_NAME(indextType)
            If subno > 0 Then idxSymbol = idxSymbol & "의" & CStr(subno)

        ElseIf indextType = LawPartType.HA Then

            ' The listed 항 symbols are used only up to 50 and are read at number minus 1. Larger
            ' numbers are written as "<N>".
            If no > 50 Then
                idxSymbol = "<" & CStr(no) & ">"
            Else
                idxSymbol = PatternDefined.INDEX_GIHO_LIST_HANG(no - 1)
            End If

        ElseIf indextType = LawPartType.Ho Or indextType = LawPartType.SHO Or indextType = LawPartType.SSHO Then
            idxSymbol = CStr(no) & ""
            If subno > 0 Then idxSymbol = idxSymbol & "의" & CStr(subno)
        ElseIf indextType = LawPartType.MO Or indextType = LawPartType.SMO Or indextType = LawPartType.SSMO Then
            idxSymbol = PatternDefined.INDEX_GIHO_LIST_MOK(no - 1)
            If subno > 0 Then idxSymbol = idxSymbol & "의" & CStr(subno)
        ElseIf indextType = LawPartType.NAME_AT Then
            idxSymbol = "별표 " & CStr(no)
            If subno > 0 Then idxSymbol = idxSymbol & "의" & CStr(subno)
        ElseIf indextType = LawPartType.NAME_FM Then

            idxSymbol = "별지 제" & CStr(no)
            If subno > 0 Then idxSymbol = idxSymbol & "호의" & CStr(subno) Else idxSymbol = idxSymbol & "호"
            idxSymbol = idxSymbol & "서식"
        ElseIf indextType = LawPartType.NAME_AD Then
            idxSymbol = "부칙 " & "제" & CStr(no) & "호"
            If subno > 0 Then idxSymbol = idxSymbol & "의" & CStr(subno)
        End If
        ' Type-specific endings are added last. Ho and MO end with ".", SHO and SMO with ")", and
        ' SSHO and SSMO are wrapped in brackets. For example, SSHO number 2 with sub-number 3
        ' gives "(2의3)", and Ho 4 with sub-number 1 gives "4.".
        If indextType = LawPartType.Ho Or indextType = LawPartType.MO Then
            idxSymbol = idxSymbol & "."
        ElseIf indextType = LawPartType.SHO Or indextType = LawPartType.SMO Then
            idxSymbol = idxSymbol & ")"
        ElseIf indextType = LawPartType.SSHO Or indextType = LawPartType.SSMO Then
            idxSymbol = "(" & idxSymbol & ")"
        End If

        Return idxSymbol
    End Function

    ''' <summary>
    ''' 색인여부를 확인하고 색인이면 색인항목을 구한다.
    ''' </summary>
    ''' <param name="indexDesc">입력텍스트</param>
    ''' <param name="indextType">색인확인유형</param>
    ''' <param name="no_">색인번호</param>
    ''' <param name="subno_">색인항번호</param>
    ''' <remarks></remarks>
    Public Shared Sub getIndexInfo(ByVal indexDesc As String, _
                               Optional ByRef indextType As LawPartType = Nothing, _
                               Optional ByRef no_ As Integer = Nothing, _
                               Optional ByRef subno_ As Integer = Nothing)
        ' The type must be found first, because ITEM_NO reads the numbers according to that type.
        indextType = ITEM_LIST_TYPE(indexDesc)
        ITEM_NO(indexDesc, indextType, no_, subno_)
    End Sub

End Class
