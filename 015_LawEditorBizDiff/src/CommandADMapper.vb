' Maps parsed revision commands onto two parallel trees of law parts: the current text
' (m_ori_ctxt_list) and the revised text (m_mod_ctxt_list). getIndexPart resolves a command's
' index description to a part, switching both context lists to a LawAD document's lists when its
' m_pub_no matches. The set* methods then rewrite, create, delete or move that part. Each keeps
' paired parts cross-linked through m_conn_lawi and records them in the command part's
' m_revv_law_list and m_curr_law_list. Because getIndexPart replaces the shared context lists, it
' must run before the set* calls that insert into or search those lists.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure

Public Class CommandADMapper
    Inherits ICommandMapComposer

    ''' <summary>
    ''' Stores the lists by reference, so inserts and removals done later by setCreation and
    ''' setMovement land in the caller's lists, until getIndexPart swaps the fields to a LawAD
    ''' document's lists.
    ''' </summary>
    Public Sub New(ByRef revCoreData As RevCoreData, ByVal originalContextList As List(Of LawPart), ByVal modifiedContextList As List(Of LawPart),
                   ByRef revResultDataList As List(Of RevCommandGroup))

        m_ori_ctxt_list = originalContextList
        m_mod_ctxt_list = modifiedContextList
        m_rev_rslt_data = revResultDataList
        m_rev_core_data = revCoreData

    End Sub

    ''' <summary>
    ''' Uses the same splitter that setCreation and setMovement apply to index descriptions, so all
    ''' of them cut descriptions into elements the same way.
    ''' </summary>
    Public Overrides Function splitIndexPattern(ByVal indexdesc As String) As List(Of String)

        Return UtilString.getIndexPatternMatches(indexdesc)

    End Function
    ''' <summary>
    ''' The first element of splitIndexList locates the target: a 제N호 token and a number are taken
    ''' from it, and the element is removed. The token selects a LawAD document, and the number
    ''' selects an article whose children are searched with the remaining elements. The caller's
    ''' list is shortened, because the removal acts on the passed List object. The result is Nothing
    ''' when no step matches.
    ''' </summary>
    Public Overrides Function getIndexPart(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart, ByVal splitIndexList As List(Of String),
                                           ByVal isCurrent As Boolean, Optional exceptMove As Boolean = False) As LawPart
        Dim retLaw As LawPart = Nothing
        ' 조문색인
        Dim mno As Integer = 0 ' 항
        Dim hmno As String = "" ' 호
        ' A missing or empty path gets a single placeholder element, so index 0 below always
        ' exists. That element holds no 제…호 text, so the token then comes from
        ' commandPart.m_rev_indi.
        If splitIndexList Is Nothing Then
            splitIndexList = New List(Of String)
        End If
        If splitIndexList.Count = 0 Then
            splitIndexList.Add("부칙")
        End If
        '색인데이타로 등록
        If splitIndexList IsNot Nothing AndAlso splitIndexList.Count > 0 Then
            ' Fallback order: a strict digits-only 제N호 in the first element, then the loose greedy
            ' 제…호 form, then the same two patterns on m_rev_indi. For example, "제 12 호" fails the
            ' strict pattern but is captured whole by the loose one.
            hmno = splitIndexList(0)
            hmno = UtilString.getFirstMatch(hmno, "(제\d{1,}호)") '제n호만 있는 경우
            If hmno Is Nothing OrElse hmno.Trim.Length = 0 Then
                hmno = UtilString.getFirstMatch(splitIndexList(0), "(제(.)*호)") '제n호  복합이 나옴
            End If
            If hmno Is Nothing OrElse hmno.Trim.Length = 0 Then
                hmno = UtilString.getFirstMatch(commandPart.m_rev_indi, "(제\d{1,}호)") '제n호만 있는 경우
            End If
            If hmno Is Nothing OrElse hmno.Trim.Length = 0 Then
                hmno = UtilString.getFirstMatch(commandPart.m_rev_indi, "(제(.)*호)") '제n호  복합이 나옴
            End If
            ' Taken from the same first element, before it is removed; it is compared with
            ' m_item_mno in the searches below.
            mno = UtilString.getMatchFirstDigit(splitIndexList(0)) ' 항
            ' The remaining elements form the path below the article, used by
            ' DiffUtils.getLawPart.
            splitIndexList.RemoveAt(0)
            ' 법령개정문 부칙분석
            If m_rev_core_data.m_ad_docs IsNot Nothing AndAlso m_rev_core_data.m_ad_docs.Count > 0 Then
                Dim adLaw As LawAD
                For Each adLaw In m_rev_core_data.m_ad_docs
                    ' Exact string comparison, so a token captured by the loose pattern with extra
                    ' text or spaces will not select a document.
                    If adLaw.m_pub_no = hmno Then
                        ' These assignments persist in the mapper's fields, so every later call on
                        ' this instance works on this document's current and revised lists.
                        m_ori_ctxt_list = adLaw.NowLawPartList
                        m_mod_ctxt_list = adLaw.RevLawPartList
                        ' 개정법령색인 설정
                        retLaw = DiffUtils.getLawPart(adLaw.RevLawPartList, splitIndexList, True, False, False)
                        ' 매칭에 모두 실패하고 개정법령 조문이 하나뿐이면 그 조문을 return 한다.
                        If retLaw Is Nothing AndAlso adLaw.RevLawPartList.Count = 1 Then
                            ' When the path matches nothing and the document revises a single
                            ' article, that article is returned without running the searches
                            ' below.
                            Return adLaw.RevLawPartList(0)
                        End If
                        ' Only the first document with a matching m_pub_no is used. Its retLaw
                        ' survives only if the search below finds no article whose number equals
                        ' mno, because a match there overwrites retLaw.
                        Exit For
                    End If
                Next
            End If
        End If
        ' 현행개정문 색인
        If isCurrent Then
            Dim curLaw As LawPart
            '조문색인에서 찾기
            For Each curLaw In m_ori_ctxt_list
                ' The first article whose m_item_mno equals mno wins. Its children are searched
                ' with the leftover path elements.
                If curLaw.m_item_mno = mno Then
                    ' 검색색인으로 색인부여 -> 조문에 색인부여
                    retLaw = DiffUtils.getLawPart(curLaw.m_child_list, splitIndexList, True, False, False)
                    Exit For
                End If
            Next
        Else
            ' 신구문에서 찾기
            Dim revLaw As LawPart
            For Each revLaw In m_mod_ctxt_list
                ' An article also matches when its text contains the token padded by spaces. For
                ' example, token "제5호" matches content containing " 제5호 ".
                If (revLaw.m_item_mno = mno) OrElse
               (revLaw.m_ctxt_cont IsNot Nothing AndAlso revLaw.m_ctxt_cont.IndexOf(" " & hmno & " ") >= 0) Then
                    ' With path elements left, the search descends into the children. With none
                    ' left, the first child is returned directly.
                    If splitIndexList.Count > 0 Then
                        retLaw = DiffUtils.getLawPart(revLaw.m_child_list, splitIndexList, True, False, False)
                    Else
                        '찾은 조문색인 밑에것이 호일 것이다.revLaw -> child_list
                        If revLaw.m_child_list.Count > 0 Then
                            Return revLaw.m_child_list(0)
                        End If
                    End If
                    Exit For
                End If
            Next
        End If
        ' This is the AD lookup result, the article search result, or Nothing.
        Return retLaw
    End Function
    ''' <summary>
    ''' Applies a partial text replacement of m_curr_data by m_revv_data to the area named by
    ''' m_rev_area, then registers the part and marks it with an rreg diff. revLaw is ByRef, so the
    ''' caller sees any redirection to a child or a connected part.
    ''' </summary>
    Public Overrides Sub setPartRevision(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal wordChangeList As List(Of WordChanges))

        ' Without a target, nothing is changed or recorded.
        If revLaw Is Nothing Then Exit Sub
        ' Seeds the revised list with the part as passed, before any redirection below, so the
        ' article-level part is kept even when the edit lands on its child.
        If commandPart.m_revv_law_list.Count = 0 Then
            commandPart.m_revv_law_list.Add(revLaw)
        End If
        ' For an article-level (ht) part, the edit moves to its first child when that child prints
        ' no index symbol of its own. The etc and hdln areas address the article itself, so they
        ' keep it.
        If revLaw.m_indx_type = LawPartType.ht Then
            If Not commandPart.m_rev_area = LawRevPartArea.etc AndAlso revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso
                Not revLaw.m_child_list(0).m_is_indx_symb_prn AndAlso
                Not commandPart.m_rev_area = LawRevPartArea.hdln Then

                revLaw = revLaw.m_child_list(0)
            End If
        End If
        Dim curLaw As LawPart
        ' When no current-side parts are known yet, they are derived from the m_conn_lawi links of
        ' the revised-side parts.
        If commandPart.m_curr_law_list Is Nothing OrElse commandPart.m_curr_law_list.Count = 0 Then
            If commandPart.m_revv_law_list IsNot Nothing AndAlso
                commandPart.m_revv_law_list.Count > 0 Then
                If commandPart.m_curr_law_list Is Nothing Then commandPart.m_curr_law_list = New List(Of LawPart)
                For Each curLaw In commandPart.m_revv_law_list
                    If Not curLaw.m_conn_lawi Is Nothing Then
                        commandPart.m_curr_law_list.Add(curLaw.m_conn_lawi)
                    End If
                Next
            End If
        End If
        ' Cached strings shared by the replacing branches. The hdln index branch reads the same
        ' fields directly.
        Dim s_cur_data As String = commandPart.m_curr_data
        Dim s_rev_data As String = commandPart.m_revv_data
        Select Case commandPart.m_rev_area
            Case LawRevPartArea.ntnc   ' 제목 외의 부분
                ' Only indexed parts are edited here. Both m_indx_else and m_ctxt_cont receive the
                ' same replacement so the two texts stay in step.
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.indx Then

                    ' The same first-child redirection as above, repeated for parts that reached
                    ' this point as ht.
                    If revLaw.m_indx_type = LawPartType.ht Then
                        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso
                            Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                            revLaw.m_child_list(0).m_indx_else = UtilString.Replace(revLaw.m_child_list(0).m_indx_else, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                            revLaw.m_child_list(0).m_ctxt_cont = UtilString.Replace(revLaw.m_child_list(0).m_ctxt_cont, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                        End If
                    Else
                        revLaw.m_indx_else = UtilString.Replace(revLaw.m_indx_else, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                    End If
                End If
            Case LawRevPartArea.frhd_ntnc ' 전단부의 제목 외의 부분
                ' Performs the same replacement as the ntnc branch above.
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.indx Then

                    If revLaw.m_indx_type = LawPartType.ht Then
                        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso
                            Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                            revLaw.m_child_list(0).m_indx_else = UtilString.Replace(revLaw.m_child_list(0).m_indx_else, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                            revLaw.m_child_list(0).m_ctxt_cont = UtilString.Replace(revLaw.m_child_list(0).m_ctxt_cont, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                        End If
                    Else
                        revLaw.m_indx_else = UtilString.Replace(revLaw.m_indx_else, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                    End If
                End If
            ' Leaves the text untouched; the part is still registered below.
            Case LawRevPartArea.missing
            Case LawRevPartArea.frhd_body  ' 전단부의 본문
                ' Only parts split into head and tail change. The head text is replaced, and both
                ' full texts are rebuilt as head plus the ntnc tail from getTailText, with
                ' m_ctxt_cont prefixed by the part's symbol.
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.hdyn_frhd_body   ' 개정문 이전의 본문
                ' Performs the same head replacement and rebuild as the frhd_body branch.
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.sale ' 시행
                ' No replacement is made. The full texts are rebuilt from the current head and
                ' tail, then updateContents refreshes the part.
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)

                    revLaw.updateContents()
                End If
            Case LawRevPartArea.hdyn   ' 개정문의 범위
                ' Performs the same rebuild and refresh as the sale branch, without any
                ' replacement.
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)

                    revLaw.updateContents()
                End If
            Case LawRevPartArea.hdln
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.indx Then


                    ' Relies on the LawPartType ordering: types from sw through ht get a
                    ' String.Replace of every occurrence, ignoring m_is_multi, so their symbol
                    ' prefix survives. Any other type has its whole text set to m_revv_data.
                    If (revLaw.m_indx_type <= LawPartType.ht And revLaw.m_indx_type >= LawPartType.sw) Then
                        revLaw.m_indx_else = revLaw.m_indx_else.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                        revLaw.m_ctxt_cont = revLaw.m_ctxt_cont.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                    Else
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = commandPart.m_revv_data
                    End If
                ElseIf revLaw.m_ctxt_type = LawCommonCd.ContextType.nosy Then ' 부칙표지
                    ' For a symbol-less part, only a pplm-type heading is edited, and only
                    ' m_ctxt_cont changes.
                    If revLaw.m_cont_type = LawCommonCd.NoSymbolType.pplm Then
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, s_cur_data, s_rev_data, commandPart.m_is_multi, 0)
                    End If
                End If
        End Select
        ' Normalises to the revised-side part, then registers it and its counterpart. The Contains
        ' checks keep both lists free of duplicates when several commands hit the same part.
        If Not revLaw Is Nothing Then
            If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If Not commandPart.m_revv_law_list.Contains(revLaw) Then commandPart.m_revv_law_list.Add(revLaw)
            If Not revLaw.m_conn_lawi Is Nothing AndAlso
                Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
            ' The rreg diff is added at most once per part, however many partial replacements
            ' reach it.
            If Not LawEditor.Biz.Structure.DiffUtils.hasDiffType(revLaw, LawRevPartType.rreg) Then
                revLaw.addDiff(LawRevPartType.rreg, commandPart.m_rev_area, wordChangeList)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the whole text of the area named by m_rev_area with contentsList joined by line
    ''' feeds, then registers the part. revLaw is ByVal here, so any redirection below stays local
    ''' to this method.
    ''' </summary>
    Public Overrides Sub setAllRevision(ByVal revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal contentsList As List(Of String))
        '시행                            AD 시행일자 설정
        If contentsList Is Nothing Or revLaw Is Nothing Then Exit Sub
        If commandPart.m_curr_law_list Is Nothing Then
            commandPart.m_curr_law_list = New List(Of LawPart)
        End If
        ' Seeds the current list with the part itself when it is current-side, otherwise with its
        ' counterpart.
        If commandPart.m_curr_law_list.Count = 0 Then
            If revLaw.m_is_curr Then
                commandPart.m_curr_law_list.Add(revLaw)
            Else
                If Not revLaw.m_conn_lawi Is Nothing Then
                    commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                End If
            End If
        End If
        Dim str_cont As String = ""
        Dim i As Integer
        Dim s_cont As String
        i = 0
        ' Joins the lines with vbLf and no trailing separator. For example, {"a","b","c"} gives
        ' "a" & vbLf & "b" & vbLf & "c", and an empty list gives "".
        For Each s_cont In contentsList
            If i > 0 Then str_cont += vbLf
            str_cont += s_cont
            i += 1
        Next
        ' Redirects an ht part to its unprinted first child, except for ntnc, which rebuilds the
        ' article's children itself.
        If Not commandPart.m_rev_area = LawRevPartArea.ntnc AndAlso revLaw.m_indx_type = LawPartType.ht AndAlso
            revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
            revLaw = revLaw.m_child_list(0)
        End If
        Dim wrk_law As LawPart
        Select Case commandPart.m_rev_area ' 세부부분영역
            Case LawRevPartArea.ntnc ' 제목외의부분
                If Not revLaw Is Nothing AndAlso Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                    ' Children are removed from the end so RemoveAt never shifts an index still to
                    ' be visited. createNewLawContents then rebuilds them from contentsList.
                    For i = revLaw.m_child_list.Count - 1 To 0 Step -1
                        revLaw.m_child_list.RemoveAt(i)
                    Next
                End If
                If Not contentsList Is Nothing Then
                    LawEditor.Biz.Structure.DiffUtils.createNewLawContents(revLaw, contentsList, False)
                End If
            Case LawRevPartArea.frhd_ntnc ' 전단부의 제목 외의 부분
                If Not revLaw Is Nothing AndAlso revLaw.m_ctxt_type = LawCommonCd.ContextType.indx Then
                    ' When the new text already begins with the part's symbol, everything up to
                    ' the end of its first occurrence is cut. The symbol is then prefixed exactly
                    ' once, so it is never doubled.
                    Dim full_ntnc As String = IndexParser.getLawSymbol(revLaw)
                    If str_cont.Trim.StartsWith(full_ntnc.Trim) Then
                        str_cont = str_cont.Substring(str_cont.IndexOf(full_ntnc.Trim) + full_ntnc.Trim.Length,
                                                      str_cont.Length - str_cont.IndexOf(full_ntnc.Trim) - full_ntnc.Trim.Length)
                    End If

                    revLaw.m_indx_else = str_cont
                    revLaw.m_ctxt_cont = full_ntnc & str_cont
                End If
            Case LawRevPartArea.missing  ' 빠진 부분
                ' Builds the missing contents with the True flag, then relabels the command as
                ' ntnc and rebuilds its revised list and index descriptions from the generated
                ' children. This is why m_rev_area differs after this call.
                LawEditor.Biz.Structure.DiffUtils.createNewLawContents(revLaw, contentsList, True)
                commandPart.m_rev_area = LawRevPartArea.ntnc
                commandPart.m_revv_law_list = New List(Of LawPart)
                commandPart.m_indx_desc_list = New List(Of String)
                If revLaw.m_child_list IsNot Nothing Then
                    For Each wrk_law In revLaw.m_child_list
                        ' Each generated child is marked reg. Its full index description is added
                        ' once, by comparing the text.
                        wrk_law.addDiff(LawRevPartType.reg, LawRevPartArea.ntnc, Nothing)
                        If Not commandPart.m_revv_law_list.Contains(wrk_law) Then commandPart.m_revv_law_list.Add(wrk_law)
                        If Not commandPart.m_indx_desc_list.Contains(IndexParser.getFullIndexDesc(wrk_law, False)) Then
                            commandPart.m_indx_desc_list.Add(IndexParser.getFullIndexDesc(wrk_law, False))
                        End If
                        If Not wrk_law.m_conn_lawi Is Nothing Then
                            If Not commandPart.m_curr_law_list.Contains(wrk_law.m_conn_lawi) Then
                                commandPart.m_curr_law_list.Add(wrk_law.m_conn_lawi)
                            End If
                        End If
                    Next
                End If
            Case LawRevPartArea.frhd_body ' 전단부의 본문
                ' Replaces the head wholesale with the joined text, then rebuilds both full texts
                ' with the existing tail.
                If Not revLaw Is Nothing AndAlso revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = str_cont
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.hdyn_frhd_body ' 개정문 이전의 본문
                ' Performs the same wholesale head replacement as frhd_body.
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = str_cont
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.sale ' 본문에서 시행
                ' Only rebuilds the texts from head and tail. Unlike setPartRevision,
                ' updateContents is not called here.
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.hdyn   ' 본문에서 개정문의 범위
                ' Performs the same rebuild as the sale branch.
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.ntnc)
                End If
            Case LawRevPartArea.hdln  ' 제목
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.indx Then
                    ' Types from sw through ht keep their symbol before the new heading. Other
                    ' indexed types take the heading as their whole text.
                    If (revLaw.m_indx_type <= LawPartType.ht And revLaw.m_indx_type >= LawPartType.sw) Then
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & commandPart.m_revv_data
                    Else
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = commandPart.m_revv_data
                    End If
                Else
                    ' A part without an index gets only m_ctxt_cont set.
                    revLaw.m_ctxt_cont = commandPart.m_revv_data
                End If
        End Select
        If commandPart.m_revv_law_list Is Nothing Then
            commandPart.m_revv_law_list = New List(Of LawPart)
        End If
        ' When nothing is registered yet, the revised-side part is added: the part itself if it is
        ' not current-side, otherwise its counterpart.
        If commandPart.m_revv_law_list.Count = 0 Then
            If revLaw.m_is_curr = False AndAlso Not commandPart.m_revv_law_list.Contains(revLaw) Then
                commandPart.m_revv_law_list.Add(revLaw)
            ElseIf Not revLaw.m_conn_lawi Is Nothing AndAlso Not commandPart.m_revv_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_revv_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
        If Not revLaw Is Nothing Then
            ' The diff goes on the revised-side counterpart when the part is current-side and
            ' linked, so diffs gather on the revised tree.
            If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            Else
                revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            End If
        End If
        ' Normalises to the revised-side part and registers both sides without duplicates.
        If Not revLaw Is Nothing Then
            If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If Not commandPart.m_revv_law_list.Contains(revLaw) Then commandPart.m_revv_law_list.Add(revLaw)
            If Not revLaw.m_conn_lawi Is Nothing AndAlso
                Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Inserts new text. For ntnc, a new part is built from the command's index description, cloned
    ''' as its current-side twin and spliced into both trees. For sale and hdyn, an existing part's
    ''' tail is appended. For missing, contents are generated as in setAllRevision. revLaw is ByRef,
    ''' so the caller receives the resolved part.
    ''' </summary>
    Public Overrides Sub setCreation(ByRef revLaw As LawPart, ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart, ByRef contentsList As List(Of String), ByVal lawIdx As Integer, ByVal isNew As Boolean)
        If contentsList Is Nothing Then Exit Sub
        ' 추가
        Dim i As Integer, n_item_mno As Integer, n_item_sno As Integer
        ' Parts already flagged add are dropped before a new ntnc insertion. The loop runs
        ' backwards so RemoveAt does not skip entries.
        If Not commandPart.m_revv_law_list Is Nothing AndAlso commandPart.m_revv_law_list.Count > 0 AndAlso commandPart.m_rev_area = LawRevPartArea.ntnc Then
            For i = commandPart.m_revv_law_list.Count - 1 To 0 Step -1
                Dim wrkLaw As LawPart = commandPart.m_revv_law_list(i)
                If LawEditor.Biz.Structure.DiffUtils.hasDiffType(wrkLaw, LawRevPartType.add) Then
                    commandPart.m_revv_law_list.RemoveAt(i)
                End If
            Next
        End If
        ' For areas other than ntnc, the target is first the lawIdx-th registered part, then the
        ' lawIdx-th index description looked up in the revised list. If both fail, the method
        ' stops.
        If revLaw Is Nothing AndAlso commandPart.m_rev_area <> LawRevPartArea.ntnc Then
            If Not commandPart.m_revv_law_list Is Nothing AndAlso commandPart.m_revv_law_list.Count > lawIdx Then
                revLaw = commandPart.m_revv_law_list(lawIdx)
            ElseIf Not commandPart.m_indx_desc_list Is Nothing AndAlso commandPart.m_indx_desc_list.Count > lawIdx Then
                Dim index_desc_strLst As New List(Of String)
                Dim index_desc_pttyLst As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_list(lawIdx), index_desc_strLst, index_desc_pttyLst)
                revLaw = LawEditor.Biz.Structure.DiffUtils.getLawPart(Me.m_mod_ctxt_list, index_desc_strLst, True, False, False)
            End If
            If revLaw Is Nothing Then Exit Sub
        End If
        Dim rev_contet As String = ""
        If (contentsList.Count > 0) And (contentsList.Count > lawIdx) Then
            rev_contet = contentsList(lawIdx)
        End If
        ' 세부부분영역별 추가 설정
        Select Case commandPart.m_rev_area
            Case LawRevPartArea.ntnc
                Dim law_index As String
                Dim tmpNewLaw As New LawPart
                Dim index_desc_strLst As New List(Of String)
                Dim index_desc_pttyLst As New List(Of LawPartType)
                ' Uses the lawIdx-th description, or the last one when lawIdx is past the end. For
                ' example, with 2 descriptions and lawIdx 3, index 1 is parsed.
                If commandPart.m_indx_desc_list.Count > lawIdx Then
                    IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_list(lawIdx), index_desc_strLst, index_desc_pttyLst)
                Else
                    IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_list(commandPart.m_indx_desc_list.Count - 1), index_desc_strLst, index_desc_pttyLst)
                End If
                Dim lastPt As LawPartType
                If index_desc_strLst.Count > 0 Then
                    ' Only the last index element defines the new part. ITEM_NO fills n_item_mno
                    ' and n_item_sno from it, and the standard symbol is built from type and
                    ' numbers.
                    law_index = index_desc_strLst(index_desc_strLst.Count - 1)   ' 마지막색인
                    lastPt = index_desc_pttyLst(index_desc_pttyLst.Count - 1)
                    IndexParser.ITEM_NO(law_index, lastPt, n_item_mno, n_item_sno)
                    tmpNewLaw.m_ctxt_type = LawCommonCd.ContextType.indx
                    tmpNewLaw.m_indx_type = lastPt
                    tmpNewLaw.m_item_mno = n_item_mno
                    tmpNewLaw.m_item_sno = n_item_sno
                    tmpNewLaw.m_indx_symb = IndexParser.getIndexStandardSymbol(lastPt, n_item_mno, n_item_sno)
                    tmpNewLaw.m_is_indx_symb_prn = True
                End If
                ' The text comes from the whole contentsList, not only the lawIdx-th entry.
                LawEditor.Biz.Structure.DiffUtils.createNewLawContents(tmpNewLaw, contentsList, False)
                tmpNewLaw.m_is_curr = False

                ' 현행법령에 매핑
                Dim currLaw As LawPart = tmpNewLaw.Clone
                currLaw.m_is_curr = True
                If Not currLaw Is Nothing Then
                    tmpNewLaw.m_conn_lawi = currLaw
                    currLaw.m_conn_lawi = tmpNewLaw
                    currLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                    If Not commandPart.m_curr_law_list.Contains(currLaw) Then commandPart.m_curr_law_list.Add(currLaw)
                End If
                ' 조항호목 부분 신구문 위치 찾기
                If tmpNewLaw.m_indx_type > LawPartType.ht Then
                    Dim parent_law As LawPart = Nothing
                    Dim wrk_desc As List(Of String) = UtilString.getIndexPatternMatches(commandPart.m_indx_desc_list(Math.Min(lawIdx, commandPart.m_indx_desc_list.Count - 1)))
                    If wrk_desc.Count > 0 Then
                        wrk_desc.RemoveAt(wrk_desc.Count - 1)
                        parent_law = LawEditor.Biz.Structure.DiffUtils.getLawPart(m_mod_ctxt_list, wrk_desc, True, False, False)
                    End If
                    If parent_law Is Nothing Then
                        Exit Sub
                    End If
                    If parent_law.m_child_list Is Nothing Then
                        Exit Sub
                    End If
                    ' A mok placed directly under an article goes under the article's first child
                    ' instead.
                    If tmpNewLaw.m_indx_type = LawPartType.mok AndAlso parent_law.m_indx_type = LawPartType.ht AndAlso
                        parent_law.m_child_list IsNot Nothing AndAlso parent_law.m_child_list.Count > 0 Then
                        parent_law = parent_law.m_child_list(0)
                    End If
                    If parent_law.m_child_list Is Nothing Then parent_law.m_child_list = New List(Of LawPart)
                    ' The current-side twin hangs under the parent's counterpart, and the new part
                    ' is inserted into both children lists with the move type.
                    currLaw.m_pppp_lawi = parent_law.m_conn_lawi
                    LawEditor.Biz.Structure.DiffUtils.insertChildLaw(parent_law, tmpNewLaw, LawRevPartType.move)
                    LawEditor.Biz.Structure.DiffUtils.insertChildLaw(parent_law.m_conn_lawi, currLaw, LawRevPartType.move)
                ElseIf Not commandPart.m_prev_curr_law_list Is Nothing AndAlso commandPart.m_prev_curr_law_list.Count > 0 Then
                    ' 선행조문 뒤에 연결
                    Dim prev_lawi As LawPart = commandPart.m_prev_curr_law_list(0) ' 이전법령
                    ' Forces the predecessor to its current-side twin. It then splices currLaw
                    ' into the prev/next chain after it and inserts it right after it in
                    ' m_ori_ctxt_list, or appends it when the predecessor is last.
                    If prev_lawi.m_is_curr = False And Not prev_lawi.m_conn_lawi Is Nothing Then
                        prev_lawi = prev_lawi.m_conn_lawi
                    End If
                    If Not prev_lawi.m_next_lawi Is Nothing Then
                        prev_lawi.m_next_lawi.m_prev_lawi = currLaw
                    End If
                    currLaw.m_next_lawi = prev_lawi.m_next_lawi
                    prev_lawi.m_next_lawi = currLaw
                    currLaw.m_prev_lawi = prev_lawi

                    For i = 0 To m_ori_ctxt_list.Count - 1
                        Dim una As LawPart = m_ori_ctxt_list(i)
                        If una.Equals(prev_lawi) Then
                            If i < m_ori_ctxt_list.Count - 1 Then
                                m_ori_ctxt_list.Insert(i + 1, currLaw)
                            Else
                                m_ori_ctxt_list.Add(currLaw)
                            End If
                            Exit For
                        End If
                    Next

                    ' Switches to the predecessor's revised-side twin and repeats the splice and
                    ' list insertion for tmpNewLaw in m_mod_ctxt_list.
                    If prev_lawi.m_is_curr = True AndAlso Not prev_lawi.m_conn_lawi Is Nothing Then
                        prev_lawi = prev_lawi.m_conn_lawi
                    End If
                    If Not prev_lawi.m_next_lawi Is Nothing Then
                        prev_lawi.m_next_lawi.m_prev_lawi = tmpNewLaw
                    End If
                    tmpNewLaw.m_next_lawi = prev_lawi.m_next_lawi
                    prev_lawi.m_next_lawi = tmpNewLaw
                    tmpNewLaw.m_prev_lawi = prev_lawi
                    For i = 0 To m_mod_ctxt_list.Count - 1
                        Dim una As LawPart = m_mod_ctxt_list(i)
                        If una.Equals(prev_lawi) Then
                            If i < m_mod_ctxt_list.Count - 1 Then
                                m_mod_ctxt_list.Insert(i + 1, tmpNewLaw)
                            Else
                                m_mod_ctxt_list.Add(tmpNewLaw)
                            End If
                            Exit For
                        End If
                    Next
                ElseIf Not commandPart.m_next_curr_law_list Is Nothing AndAlso commandPart.m_next_curr_law_list.Count > 0 Then
                    ' 후행조문 앞에 연결
                    Dim next_lawi As LawPart = commandPart.m_next_curr_law_list(0)
                    ' Mirrors the predecessor case: currLaw is placed just before the current-side
                    ' successor in the chain and in m_ori_ctxt_list.
                    If next_lawi.m_is_curr = False AndAlso Not next_lawi.m_conn_lawi Is Nothing Then
                        next_lawi = next_lawi.m_conn_lawi
                    End If
                    If Not next_lawi.m_prev_lawi Is Nothing Then
                        next_lawi.m_prev_lawi.m_next_lawi = currLaw
                    End If
                    currLaw.m_prev_lawi = next_lawi.m_prev_lawi
                    currLaw.m_next_lawi = next_lawi
                    next_lawi.m_prev_lawi = currLaw
                    For i = 0 To m_ori_ctxt_list.Count - 1
                        Dim una As LawPart = m_ori_ctxt_list(i)
                        If una.Equals(next_lawi) Then
                            m_ori_ctxt_list.Insert(i, currLaw)
                            Exit For
                        End If
                    Next
                    ' Switches to the successor's revised-side twin and inserts tmpNewLaw before
                    ' it.
                    If next_lawi.m_is_curr = True AndAlso Not next_lawi.m_conn_lawi Is Nothing Then
                        next_lawi = next_lawi.m_conn_lawi
                    End If
                    If Not next_lawi.m_prev_lawi Is Nothing Then
                        next_lawi.m_prev_lawi.m_next_lawi = tmpNewLaw
                    End If
                    tmpNewLaw.m_prev_lawi = next_lawi.m_prev_lawi
                    tmpNewLaw.m_next_lawi = next_lawi
                    next_lawi.m_prev_lawi = tmpNewLaw
                    For i = 0 To m_mod_ctxt_list.Count - 1
                        Dim una As LawPart = m_mod_ctxt_list(i)
                        If una.Equals(next_lawi) Then
                            m_mod_ctxt_list.Insert(i, tmpNewLaw)
                            Exit For
                        End If
                    Next
                Else
                    ' Without a neighbour to anchor to, placement is left to insertLaw using
                    ' m_uppr_pjjg_desc, on both lists.
                    LawEditor.Biz.Structure.DiffUtils.insertLaw(m_mod_ctxt_list, tmpNewLaw, commandPart.m_uppr_pjjg_desc, "")
                    LawEditor.Biz.Structure.DiffUtils.insertLaw(m_ori_ctxt_list, currLaw, commandPart.m_uppr_pjjg_desc, "")
                End If
                tmpNewLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                If Not commandPart.m_revv_law_list.Contains(tmpNewLaw) Then commandPart.m_revv_law_list.Add(tmpNewLaw)
            Case LawRevPartArea.sale  ' 시행
                ' Redirects to an article's unprinted first child, marks the part as split and
                ' appends the ntnc tail to both full texts.
                If revLaw.m_indx_type = LawPartType.ht And Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = True
                revLaw.m_indx_else = revLaw.m_indx_else & revLaw.getTailText(LawRevPartArea.ntnc)
                revLaw.m_ctxt_cont = revLaw.m_ctxt_cont & revLaw.getTailText(LawRevPartArea.ntnc)
                ' The diff goes on the revised side, as in setAllRevision, before updateContents
                ' refreshes the part.
                If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                    revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                Else
                    revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                End If
                revLaw.updateContents()
            Case LawRevPartArea.hdyn ' 개정문의 범위
                ' Performs the same append and refresh as the sale branch, with an additional null
                ' check on revLaw.
                If Not revLaw Is Nothing AndAlso revLaw.m_indx_type = LawPartType.ht AndAlso Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = True
                revLaw.m_indx_else = revLaw.m_indx_else & revLaw.getTailText(LawRevPartArea.ntnc)
                revLaw.m_ctxt_cont = revLaw.m_ctxt_cont & revLaw.getTailText(LawRevPartArea.ntnc)
                If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                    revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                Else
                    revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                End If
                revLaw.updateContents()
            Case LawRevPartArea.missing  ' 기존에 없는 전체 신설
                ' Performs the same regeneration and relabelling as the missing branch of
                ' setAllRevision, but each child is marked addall instead of reg.
                LawEditor.Biz.Structure.DiffUtils.createNewLawContents(revLaw, contentsList, True)
                commandPart.m_rev_area = LawRevPartArea.ntnc
                commandPart.m_revv_law_list = New List(Of LawPart)
                commandPart.m_indx_desc_list = New List(Of String)
                If revLaw.m_child_list IsNot Nothing Then
                    For Each una As LawPart In revLaw.m_child_list
                        una.addDiff(LawRevPartType.addall, LawRevPartArea.ntnc, Nothing)
                        If Not commandPart.m_revv_law_list.Contains(una) Then commandPart.m_revv_law_list.Add(una)
                        If Not commandPart.m_indx_desc_list.Contains(IndexParser.getFullIndexDesc(una, False)) Then
                            commandPart.m_indx_desc_list.Add(IndexParser.getFullIndexDesc(una, False))
                        End If
                        If Not una.m_conn_lawi Is Nothing Then
                            If Not commandPart.m_curr_law_list.Contains(una.m_conn_lawi) Then
                                commandPart.m_curr_law_list.Add(una.m_conn_lawi)
                            End If
                        End If
                    Next
                End If
        End Select
        ' Normalises to the revised-side part and registers both sides without duplicates.
        If Not revLaw Is Nothing Then
            If revLaw.m_is_curr AndAlso Not revLaw.m_conn_lawi Is Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If Not commandPart.m_revv_law_list.Contains(revLaw) Then commandPart.m_revv_law_list.Add(revLaw)
            If Not revLaw.m_conn_lawi Is Nothing AndAlso Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records a deletion on the revised counterpart when one is linked. For sale and hdyn it also
    ''' un-splits the part, leaving only the head text and dropping the tail.
    ''' </summary>
    Public Overrides Sub setDeletion(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart)
        If curLaw Is Nothing Then Exit Sub
        Dim wrkLaw As LawPart = curLaw
        If Not curLaw.m_conn_lawi Is Nothing Then wrkLaw = curLaw.m_conn_lawi
        ' 세부부분영역별 삭제 설정
        Select Case commandPart.m_rev_area
            Case LawRevPartArea.ntnc
                'Do Nothing
                If Not wrkLaw.m_child_list Is Nothing Then
                End If
            Case LawRevPartArea.sale
                ' An ht part is redirected to its first child here without checking
                ' m_is_indx_symb_prn.
                If wrkLaw.m_indx_type = LawPartType.ht And Not wrkLaw.m_child_list Is Nothing AndAlso wrkLaw.m_child_list.Count > 0 Then
                    wrkLaw = wrkLaw.m_child_list(0)
                End If
                wrkLaw.m_hdtl_split = False
                wrkLaw.m_indx_else = wrkLaw.m_frhd_data.m_cont_data
                wrkLaw.m_ctxt_cont = IndexParser.getLawSymbol(wrkLaw) & wrkLaw.m_frhd_data.m_cont_data
            Case LawRevPartArea.hdyn ' 개정문의 범위
                If wrkLaw.m_indx_type = LawPartType.ht And Not wrkLaw.m_child_list Is Nothing AndAlso wrkLaw.m_child_list.Count > 0 Then
                    wrkLaw = wrkLaw.m_child_list(0)
                End If
                wrkLaw.m_hdtl_split = False
                wrkLaw.m_indx_else = wrkLaw.m_frhd_data.m_cont_data
                wrkLaw.m_ctxt_cont = IndexParser.getLawSymbol(wrkLaw) & wrkLaw.m_frhd_data.m_cont_data

        End Select
        ' When curLaw has no counterpart and was not redirected, wrkLaw is curLaw itself. The
        ' check below then keeps it from getting the same diff twice.
        wrkLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
        If Not LawEditor.Biz.Structure.DiffUtils.hasDiffType(curLaw, commandPart.m_rev_type, commandPart.m_rev_area, Nothing) Then
            curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
        End If
        ' Normalises to the revised-side part and registers both sides without duplicates.
        If Not wrkLaw Is Nothing Then
            If wrkLaw.m_is_curr AndAlso Not wrkLaw.m_conn_lawi Is Nothing Then
                wrkLaw = wrkLaw.m_conn_lawi
            End If
            If Not commandPart.m_revv_law_list.Contains(wrkLaw) Then commandPart.m_revv_law_list.Add(wrkLaw)
            If Not wrkLaw.m_conn_lawi Is Nothing AndAlso
                Not commandPart.m_curr_law_list.Contains(wrkLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(wrkLaw.m_conn_lawi)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Renumbers a part to the last index in moveIndexDesc and reinserts it at its new position.
    ''' curLaw becomes the current-side part and newLaw its revised-side twin, and the two are
    ''' linked at the end.
    ''' </summary>
    Public Overrides Sub setMovement(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        If Not curLaw Is Nothing Then
            ' 이동
            If moveIndexDesc.Trim.Length = 0 Then Exit Sub
            If curLaw.m_is_curr = False AndAlso Not curLaw.m_conn_lawi Is Nothing Then
                curLaw = curLaw.m_conn_lawi
            End If
            Dim index_desc_wrkLst As List(Of String) = UtilString.getIndexPatternMatches(moveIndexDesc)
            ' Only the last element of the target path supplies the new type and numbers.
            Dim index_desc_wrkPty As LawPartType = IndexParser.getIndexLastType(index_desc_wrkLst(index_desc_wrkLst.Count - 1))
            Dim mno_keep As Integer, hmno_keep As Integer
            IndexParser.ITEM_NO(index_desc_wrkLst(index_desc_wrkLst.Count - 1), index_desc_wrkPty, mno_keep, hmno_keep)
            Dim newLaw As LawPart = Nothing
            ' An existing counterpart is reused. Otherwise a revised-side part with the same type
            ' and numbers is searched for: from the top of the revised list for types sw through
            ' ht, or among the children of the parent's counterpart.
            If Not curLaw.m_conn_lawi Is Nothing Then
                newLaw = curLaw.m_conn_lawi
            Else
                Dim same_laws As New List(Of LawPart)
                If curLaw.m_pppp_lawi Is Nothing Then
                    If curLaw.m_indx_type >= LawPartType.sw AndAlso curLaw.m_indx_type <= LawPartType.ht Then
                        same_laws = IndexParser.findSameIndexLaw(m_mod_ctxt_list(0), curLaw.m_indx_type,
                                                                                 curLaw.m_item_mno, curLaw.m_item_sno)
                    End If
                ElseIf Not curLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                    Not curLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso curLaw.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 Then
                    same_laws = IndexParser.findSameIndexLaw(curLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0), curLaw.m_indx_type,
                                                             curLaw.m_item_mno, curLaw.m_item_sno)
                ElseIf Not curLaw.m_conn_lawi Is Nothing Then
                    same_laws = IndexParser.findSameIndexLaw(curLaw.m_conn_lawi, curLaw.m_indx_type,
                                                                            curLaw.m_item_mno, curLaw.m_item_sno)

                End If

                ' Prefers the last candidate without an ntnc add diff, and otherwise the last
                ' candidate. For example, {A(add), B, C(add)} yields B.
                If same_laws.Count > 0 Then
                    newLaw = same_laws(same_laws.Count - 1)
                    For Each una As LawPart In same_laws
                        If Not LawEditor.Biz.Structure.DiffUtils.hasDiffType(una, LawRevPartType.add, LawRevPartArea.ntnc, Nothing) Then
                            newLaw = una
                        End If
                    Next
                Else
                    newLaw = curLaw
                    If Not curLaw.m_conn_lawi Is Nothing Then
                        newLaw = curLaw.m_conn_lawi
                    End If
                    ' With no candidate found, the part itself is used and its text is rebuilt
                    ' from its symbol and its m_indx_else.
                    newLaw.m_ctxt_cont = curLaw.m_indx_symb & curLaw.m_indx_else
                End If
            End If
            ' Unlinks newLaw from its sibling chain. Its own prev/next pointers are left for
            ' insertLaw or insertChildLaw to reset.
            If Not newLaw.m_next_lawi Is Nothing Then
                newLaw.m_next_lawi.m_prev_lawi = newLaw.m_prev_lawi
            End If
            If Not newLaw.m_prev_lawi Is Nothing Then
                newLaw.m_prev_lawi.m_next_lawi = newLaw.m_next_lawi
            End If
            '순서없는 것을 1번
            If newLaw.m_indx_type = LawPartType.pplm AndAlso mno_keep = 0 Then
                mno_keep = 1
                newLaw.m_is_indx_symb_prn = False
            End If
            newLaw.m_item_mno = mno_keep
            newLaw.m_item_sno = hmno_keep
            newLaw.m_indx_symb = IndexParser.getIndexStandardSymbol(newLaw.m_indx_type, mno_keep, hmno_keep)
            ' A move_hang_etc move makes sure the text starts with the first hang symbol and marks
            ' the symbol as printed.
            If commandPart.m_rev_type = LawRevPartType.move_hang_etc Then
                If Not newLaw.m_ctxt_cont.Trim().StartsWith(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                    newLaw.m_ctxt_cont = " " & PatternDefined.INDEX_GIHO_LIST_HANG(0) & " " & newLaw.m_ctxt_cont.Trim()
                End If
                newLaw.m_is_indx_symb_prn = True
            End If
            If Not newLaw.m_ctxt_cont Is Nothing Then
                ' Swaps only the first occurrence of the old symbol for the new one, so the same
                ' symbol later in the body text is untouched.
                newLaw.m_ctxt_cont = UtilString.ReplaceFirst(newLaw.m_ctxt_cont, curLaw.m_indx_symb, newLaw.m_indx_symb, 0)
            End If
            ' For ht and above, the part is reinserted into m_mod_ctxt_list at its new index. When
            ' the original list has no part with that index and m_skip_upd_lawi is off, it is kept
            ' in OmitModifiedLaw. Together with the test below, only ht-type parts are added.
            If newLaw.m_indx_type <= LawPartType.ht Then ' 목금지
                '이동한 조문을 개정법령의 위치에 다시 넣는다.
                m_mod_ctxt_list.Remove(newLaw)
                LawEditor.Biz.Structure.DiffUtils.insertLaw(m_mod_ctxt_list, newLaw, commandPart.m_uppr_pjjg_desc, "")
                Dim o_ori_list As List(Of LawPart) = LawEditor.Biz.Structure.IndexParser.findSameIndexLaw(m_ori_ctxt_list, newLaw, 0)
                If Not m_skip_upd_lawi AndAlso (o_ori_list Is Nothing OrElse o_ori_list.Count = 0) Then
                    ' 이동되는 조항이 원문에 없는 색인이면 소멸조문 목록에 보유한다.
                    If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    End If
                    If newLaw.m_ctxt_type = LawCommonCd.ContextType.indx AndAlso newLaw.m_indx_type >= LawPartType.ht Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(newLaw)
                    End If
                End If
            Else '목포함
                ' Below ht, the part is reordered within its parent's children. A part without a
                ' parent is left where it is.
                If newLaw.m_pppp_lawi Is Nothing Then
                    ' 원조문이 없는 경우 즉, 첨부에만 추가된 경우.
                    Exit Sub
                End If
                newLaw.m_pppp_lawi.m_child_list.Remove(newLaw)
                LawEditor.Biz.Structure.DiffUtils.insertChildLaw(newLaw.m_pppp_lawi, newLaw, LawRevPartType.move)
                ' 원조문 비교
                Dim o_ori_list As List(Of LawPart) = LawEditor.Biz.Structure.IndexParser.findSameIndexLaw(newLaw.m_pppp_lawi.m_conn_lawi.m_child_list, newLaw, 0)
                ' The duplicate check compares against the children of the parent's counterpart,
                ' not the whole original list.
                If Not m_skip_upd_lawi And (o_ori_list Is Nothing OrElse o_ori_list.Count = 0) Then
                    If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    End If
                    ' 목포함
                    m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(newLaw)
                End If
            End If
            ' 위아래연결 curLaw <-> newLaw
            curLaw.m_conn_lawi = newLaw
            newLaw.m_conn_lawi = curLaw
            curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            If Not LawEditor.Biz.Structure.DiffUtils.hasDiffType(newLaw, commandPart.m_rev_type, commandPart.m_rev_area, Nothing) Then
                newLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            End If
            ' Normalises to the revised-side part and registers both sides without duplicates.
            If Not newLaw Is Nothing Then
                If newLaw.m_is_curr AndAlso Not newLaw.m_conn_lawi Is Nothing Then
                    newLaw = newLaw.m_conn_lawi
                End If
                If Not commandPart.m_revv_law_list.Contains(newLaw) Then commandPart.m_revv_law_list.Add(newLaw)
                If Not newLaw.m_conn_lawi Is Nothing AndAlso Not commandPart.m_curr_law_list.Contains(newLaw.m_conn_lawi) Then
                    commandPart.m_curr_law_list.Add(newLaw.m_conn_lawi)
                End If
            End If
        End If
    End Sub
    Public Overrides Sub setEtcToHang(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        ' Rewrites 제1항 and 제0항 into the same phrase used for the ntnc area before moving. For
        ' example, "제3조제1항" becomes "제3조 제목 외의 부분".
        moveIndexDesc = moveIndexDesc.Replace("제1항", " 제목 외의 부분").Trim()
        moveIndexDesc = moveIndexDesc.Replace("제0항", " 제목 외의 부분").Trim()
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub
    ''' <summary>
    ''' Delegates the move unchanged; all numbering and placement is decided by setMovement.
    ''' </summary>
    Public Overrides Sub setHangToEtc(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub
End Class
