' Builds the side-by-side records for parts of a law that stay the same between the current and
' the revised text, and stores them in the shared m_rev_comp_list. setNoRevision starts from one
' part and collects the run of unchanged siblings that follows it. It splits that run into leading
' deleted, unchanged and trailing deleted groups, turns each group into a symbol range through
' RevMarkerUtils.GET_INDX_DESC, and passes it to printNoRevision, which adds the deletion,
' omission or same-as-current wording and records it. setAddDefault walks a part's parents,
' records each one that is not yet compared, and may first run setNoRevision on the head of an
' unchanged sibling chain. Checks through hasLawInCompare keep an already recorded part from being
' added again.
Option Strict Off
Option Explicit On

Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

Partial Public Class CompareDescriptor

    ''' <summary>
    ''' Builds the current and revised index-symbol text for a list of parts, writing it into the
    ''' two ByRef strings. The first and last parts become the ends of a range, and the indentation
    ''' prefix for the first part's type goes in front.
    ''' </summary>
    Public Sub getIndexListDesc(ByVal law_list As List(Of LawPart), ByRef save_desc_cur As String, ByRef save_desc_rev As String)
        Try
            ' On an empty list both ByRef strings keep whatever the caller passed in.
            If law_list.Count = 0 Then Return

            Dim sCurrFind, sRevFind As String
            Dim lawi_fst As LawPart = Nothing

            Dim curr_prmy_indx_symb_desc, rev_prmy_indx_symb_desc As String
            Dim lawi_last As LawPart = Nothing
            Dim sBetweenWord As String

            sCurrFind = ""
            sRevFind = ""
            curr_prmy_indx_symb_desc = ""
            rev_prmy_indx_symb_desc = ""
            sBetweenWord = ""
            ' Chooses the range ends and the joiner. With three or more parts only the first and
            ' last are shown, for example "1 ∼ 4". With two parts both are joined by "ㆍ". With one
            ' part it is both ends and there is no joiner.
            If law_list.Count > 2 Then
                lawi_fst = law_list.Item(0)
                lawi_last = law_list.Item(law_list.Count - 1)
                sBetweenWord = " ∼ "
            ElseIf law_list.Count = 2 Then
                lawi_fst = law_list.Item(0)
                lawi_last = law_list.Item(1)
                sBetweenWord = "ㆍ"
            Else
                lawi_fst = law_list.Item(0)
                lawi_last = law_list.Item(0)
            End If

            ' Runs at most once because of the Exit While at its end. It works as an If block for
            ' lists of two or more parts.
            While lawi_fst IsNot Nothing And law_list.Count >= 2
                ' Marked text is produced only when the first part has a connected counterpart
                ' whose index differs. Otherwise the plain symbols are used.
                If lawi_fst.m_conn_lawi IsNot Nothing And Not lawi_fst.sameIndexAs(lawi_fst.m_conn_lawi) Then
                    ' For bdi and bmok parts the dots are removed before marking and a single "."
                    ' is added after the mark. This keeps the dot outside the marked symbol.
                    If lawi_fst.m_indx_type = LawPartType.bdi Or lawi_fst.m_indx_type = LawPartType.bmok Then
                        sCurrFind = RevMarkerUtils.setMark(lawi_fst.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                        sRevFind = RevMarkerUtils.setMark(lawi_last.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                        curr_prmy_indx_symb_desc = sCurrFind
                        rev_prmy_indx_symb_desc = sRevFind
                        ' The revised side shows the connected parts' symbols. It falls back to
                        ' the current symbols when a part has no counterpart.
                        If lawi_fst.m_conn_lawi IsNot Nothing Then curr_prmy_indx_symb_desc = RevMarkerUtils.setMark(lawi_fst.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                        If lawi_last.m_conn_lawi IsNot Nothing Then rev_prmy_indx_symb_desc = RevMarkerUtils.setMark(lawi_last.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                    Else
                        ' For other types a symbol is used only when it is printable. A
                        ' non-printable end leaves its side empty, so the result may be just the
                        ' joiner.
                        If lawi_fst.m_is_indx_symb_prn Then
                            sCurrFind = RevMarkerUtils.setMark(lawi_fst.m_indx_symb, RevMartType.iIDX, True, True)
                        End If
                        If lawi_last.m_is_indx_symb_prn Then
                            sRevFind = RevMarkerUtils.setMark(lawi_last.m_indx_symb, RevMartType.iIDX, True, True)
                        End If
                        curr_prmy_indx_symb_desc = sCurrFind
                        rev_prmy_indx_symb_desc = sRevFind
                        If lawi_fst.m_conn_lawi IsNot Nothing Then curr_prmy_indx_symb_desc = RevMarkerUtils.setMark(lawi_fst.m_conn_lawi.m_indx_symb, RevMartType.iIDX, True, True)
                        If lawi_last.m_conn_lawi IsNot Nothing Then rev_prmy_indx_symb_desc = RevMarkerUtils.setMark(lawi_last.m_conn_lawi.m_indx_symb, RevMartType.iIDX, True, True)
                    End If

                    save_desc_cur = sCurrFind & sBetweenWord & sRevFind
                    save_desc_rev = curr_prmy_indx_symb_desc & sBetweenWord & rev_prmy_indx_symb_desc
                Else
                    ' When the index is unchanged, the plain unmarked symbols are joined.
                    ' save_desc_cur is written only if the first symbol is printable.
                    If lawi_fst.m_is_indx_symb_prn Then
                        save_desc_cur = lawi_fst.m_indx_symb & sBetweenWord & lawi_last.m_indx_symb
                    End If
                    ' The revised range uses the connected symbols only when both ends have a
                    ' counterpart. Otherwise it repeats the current range.
                    If lawi_fst.m_conn_lawi IsNot Nothing And lawi_last.m_conn_lawi IsNot Nothing Then
                        If lawi_fst.m_conn_lawi.m_is_indx_symb_prn Then
                            save_desc_rev = lawi_fst.m_conn_lawi.m_indx_symb & sBetweenWord & lawi_last.m_conn_lawi.m_indx_symb
                        End If
                    Else
                        If lawi_fst.m_is_indx_symb_prn Then
                            save_desc_rev = lawi_fst.m_indx_symb & sBetweenWord & lawi_last.m_indx_symb
                        End If
                    End If
                End If

                Exit While
            End While

            ' The same logic for a one-part list. Here the dot is always removed and added back,
            ' whatever the part type.
            While lawi_fst IsNot Nothing And law_list.Count < 2
                If lawi_fst.m_conn_lawi IsNot Nothing And Not lawi_fst.sameIndexAs(lawi_fst.m_conn_lawi) Then
                    If lawi_fst.m_is_indx_symb_prn Then
                        sCurrFind = RevMarkerUtils.setMark(lawi_fst.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                    End If
                    curr_prmy_indx_symb_desc = sCurrFind
                    If lawi_fst.m_conn_lawi IsNot Nothing Then
                        If lawi_fst.m_conn_lawi.m_is_indx_symb_prn Then
                            curr_prmy_indx_symb_desc = RevMarkerUtils.setMark(lawi_fst.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.iIDX, True, True) & "."
                        End If
                    End If

                    save_desc_cur = sCurrFind
                    save_desc_rev = curr_prmy_indx_symb_desc
                Else
                    If lawi_fst.m_is_indx_symb_prn Then
                        save_desc_cur = lawi_fst.m_indx_symb
                    End If
                    If lawi_fst.m_conn_lawi IsNot Nothing Then
                        If lawi_fst.m_conn_lawi.m_is_indx_symb_prn Then
                            save_desc_rev = lawi_fst.m_conn_lawi.m_indx_symb
                        End If
                    Else
                        If lawi_fst.m_is_indx_symb_prn Then
                            save_desc_rev = lawi_fst.m_indx_symb
                        End If
                    End If
                End If

                Exit While
            End While

            ' An item 1 of type mok whose counterpart is also item 1 gets a blank prefix taken
            ' from getBlank of its context text. Every other part gets the fixed indentation text
            ' for its index type.
            If lawi_fst.m_indx_type = LawPartType.mok And lawi_fst.m_item_mno = 1 AndAlso lawi_fst.m_conn_lawi IsNot Nothing _
                AndAlso lawi_fst.m_conn_lawi.m_item_mno = 1 Then
                save_desc_cur = UtilString.getBlank(lawi_fst.m_ctxt_cont, True) & save_desc_cur
            Else
                save_desc_cur = IndexParser.ITEM_TYPE_INDT_TEXT(lawi_fst.m_indx_type, 0) & save_desc_cur
            End If
            ' The revised prefix is taken from the counterpart's type or context when one exists.
            If lawi_fst.m_conn_lawi IsNot Nothing Then
                If lawi_fst.m_indx_type = LawPartType.mok And lawi_fst.m_item_mno = 1 AndAlso lawi_fst.m_conn_lawi.m_item_mno = 1 Then
                    save_desc_rev = UtilString.getBlank(lawi_fst.m_conn_lawi.m_ctxt_cont, True) & save_desc_rev
                Else
                    save_desc_rev = IndexParser.ITEM_TYPE_INDT_TEXT(lawi_fst.m_conn_lawi.m_indx_type, 0) & save_desc_rev
                End If
            Else
                ' With no connected part the mok test cannot pass in this branch, so the prefix
                ' always comes from the first part's own type.
                If lawi_fst.m_indx_type = LawPartType.mok And lawi_fst.m_item_mno = 1 AndAlso lawi_fst.m_conn_lawi IsNot Nothing _
                    AndAlso lawi_fst.m_conn_lawi.m_item_mno = 1 Then
                    save_desc_rev = UtilString.getBlank(lawi_fst.m_ctxt_cont, True) & save_desc_rev
                Else
                    save_desc_rev = IndexParser.ITEM_TYPE_INDT_TEXT(lawi_fst.m_indx_type, 0) & save_desc_rev
                End If
            End If

        Catch ex As Exception
            ' Any exception is rethrown to the caller; nothing is swallowed here.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Records each parent of a part as an add_del_s entry in m_rev_comp_list, unless the parent is
    ''' already compared. The parents come from getParentLawList(False, True).
    ''' </summary>
    Private Function setAddDefault(ByVal currLaw As LawPart)
        Try
            Dim rev_comp_list As New List(Of RevCompInfo)
            Dim rev_comp_infoxy As RevCompInfo

            ' A part from the revised side is swapped for its current-side counterpart so that
            ' lookups and parent walks use the current tree.
            If currLaw.m_is_curr = False And Not currLaw.m_conn_lawi Is Nothing Then
                currLaw = currLaw.m_conn_lawi
            End If

            If hasLawInCompare(currLaw) Then Return Nothing

            ' bracket is reset to True and the content strings are cleared for each parent.
            For Each pLaw As LawPart In currLaw.getParentLawList(False, True)
                Dim sCurCont As String = ""
                Dim sConnCont As String = ""

                Dim bracket As Boolean = True  '[]<==== bool instantiate

                ' Every branch here ends at logicStep. The only effect of these tests is whether
                ' bracket becomes False.
                If currLaw.m_is_diff = False Then
                    If currLaw.m_conn_lawi Is Nothing Then
                        GoTo logicStep   '<==== insdie loop logical block는 이런 형태로 변형 가능
                    Else
                        If Not currLaw.m_conn_lawi.m_is_diff Then GoTo logicStep '<==== 신규 성공판단 추가
                    End If
                End If

                If (hasDiffArea(currLaw, LawRevPartArea.cont)) Then GoTo logicStep

                ' bracket turns False only when the part or its counterpart differs, there is no
                ' content-area difference, and compare against the parent returns 0. Such a parent
                ' is skipped.
                If currLaw.compare(pLaw, False) = 0 Then
                    bracket = False  '<==== but at the bracket, bool default 값은 TRUE이므로 4번에 걸쳐 설정가능성 존재함, 다만 FALSE는 한번만, 어디서건 하단 IF AND절 관점에서 영향오는 것에 주의
                    GoTo logicStep
                End If

logicStep:
                If bracket And hasLawInCompare(pLaw) = False Then   '<==== 문자열 추출로직(수정자제)
                    ' Because And binds tighter than Or, this reads as (index type > 11 And mno >
                    ' 1) Or sno > 1. Such a parent is not the first among its siblings.
                    If pLaw.m_ctxt_type = 0 And (pLaw.m_indx_type > 11 And pLaw.m_item_mno > 1 Or pLaw.m_item_sno > 1) Then
                        Dim iLastprev As LawPart = pLaw.m_prev_lawi
                        Dim iLawi_list As New List(Of LawPart)
                        ' Walks back from the parent's previous sibling toward the head of the
                        ' chain. It stops on a part that differs or has a differing child, and on
                        ' any repeat, which ends a cyclic chain. It keeps a value only on reaching
                        ' the part that has no previous sibling.
                        Do
                            If iLastprev Is Nothing Then Exit Do
                            If iLastprev.m_prev_lawi Is Nothing Then Exit Do

                            If iLastprev.m_is_diff Or iLastprev.m_has_child_diff Then
                                iLastprev = Nothing
                                Exit Do
                            ElseIf iLawi_list.Contains(iLastprev) Then
                                iLastprev = Nothing
                                Exit Do
                            End If

                            iLawi_list.Add(iLastprev)
                            iLastprev = iLastprev.m_prev_lawi
                        Loop While True

                        ' The head itself is not tested inside the loop, so it is checked here
                        ' before its "same as current" rows are emitted through setNoRevision.
                        If iLastprev IsNot Nothing AndAlso Not iLastprev.m_is_diff AndAlso Not iLastprev.m_has_child_diff Then
                            setNoRevision(New RevCompInfo, iLastprev)
                        End If
                    End If

                    sCurCont = IndexParser.LAW_CONT_DESC(pLaw, False, LawRevPartArea.none)
                    ' In the online view, a jang part with a non-blank symbol description shows
                    ' that trimmed description on both sides.
                    If m_law_view_type = LawViewType.online_view AndAlso pLaw.m_indx_type = LawPartType.jang AndAlso pLaw.m_indx_symb_desc IsNot Nothing AndAlso pLaw.m_indx_symb_desc.Trim.Length > 0 Then
                        sCurCont = pLaw.m_indx_symb_desc.Trim
                        sConnCont = sCurCont
                    Else
                        ' The revised text comes from the counterpart if there is one, otherwise
                        ' from the parent itself. grp shows its raw context text. mok item 1 gets
                        ' a leading space and marked contents. article_title is left unmarked.
                        ' Every other type gets the indentation text plus the trimmed symbol and
                        ' marked contents.
                        If pLaw.m_conn_lawi IsNot Nothing Then
                            If pLaw.m_conn_lawi.m_indx_type = LawPartType.grp Then
                                sConnCont = pLaw.m_conn_lawi.m_ctxt_cont
                            ElseIf pLaw.m_conn_lawi.m_indx_type = LawPartType.mok And pLaw.m_conn_lawi.m_item_mno = 1 Then
                                sConnCont = " " & IndexParser.getLawSymbol(pLaw.m_conn_lawi) & RevMarkerUtils.setMark(IndexParser.getLawContents(pLaw.m_conn_lawi), RevMartType.iCONT, True, True)
                            ElseIf pLaw.m_conn_lawi.m_indx_type = LawPartType.article_title Then
                                sConnCont = IndexParser.getLawSymbol(pLaw.m_conn_lawi) & IndexParser.getLawContents(pLaw.m_conn_lawi)
                            Else
                                Dim contx As String
                                Dim full As String
                                contx = IndexParser.ITEM_TYPE_INDT_TEXT(pLaw.m_conn_lawi.m_indx_type, 0)
                                full = IndexParser.getLawSymbol(pLaw.m_conn_lawi) & RevMarkerUtils.setMark(IndexParser.getLawContents(pLaw.m_conn_lawi), RevMartType.iCONT, True, True)
                                sConnCont = contx & UtilString.TrimAll(full)
                            End If
                        Else
                            If pLaw.m_indx_type = LawPartType.grp Then
                                sConnCont = pLaw.m_ctxt_cont
                            ElseIf pLaw.m_indx_type = LawPartType.mok And pLaw.m_item_mno = 1 Then
                                sConnCont = " " & IndexParser.getLawSymbol(pLaw) & RevMarkerUtils.setMark(IndexParser.getLawContents(pLaw), RevMartType.iCONT, True, True)
                            ElseIf pLaw.m_indx_type = LawPartType.article_title Then
                                sConnCont = IndexParser.getLawSymbol(pLaw) & IndexParser.getLawContents(pLaw)
                            Else
                                Dim contx As String
                                Dim full As String
                                contx = IndexParser.ITEM_TYPE_INDT_TEXT(pLaw.m_indx_type, 0)
                                full = IndexParser.getLawSymbol(pLaw) & RevMarkerUtils.setMark(IndexParser.getLawContents(pLaw), RevMartType.iCONT, True, True)
                                sConnCont = contx & UtilString.TrimAll(full)
                            End If
                        End If
                    End If

                    ' Original is the parent and modified is its counterpart. When there is none
                    ' the parent fills both sides.
                    rev_comp_infoxy = New RevCompInfo
                    rev_comp_infoxy.addOriginalPart(pLaw)
                    If pLaw.m_conn_lawi IsNot Nothing Then
                        rev_comp_infoxy.addModifiedPart(pLaw.m_conn_lawi)
                    Else
                        rev_comp_infoxy.addModifiedPart(pLaw)
                    End If
                    rev_comp_infoxy.m_curr_cont = UtilString.NTrim(sCurCont, False)
                    rev_comp_infoxy.m_revv_cont = UtilString.NTrim(sConnCont, False)
                    rev_comp_infoxy.m_rev_type = LawRevPartType.add_del_s
                    ' The record is stored only for a parent that is unchanged or has a
                    ' content-area difference and is still not recorded. Storing goes to
                    ' m_rev_comp_list, not the local list that is returned.
                    If (pLaw.m_is_diff = False Or hasDiffArea(pLaw, LawRevPartArea.cont)) And Not hasLawInCompare(pLaw) Then
                        m_rev_comp_list.Add(rev_comp_infoxy)
                    End If
                End If
            Next

            Return rev_comp_list
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'bdae 신구법령 NoRevision 인경우 sebtence
    Public Sub printNoRevision(ByVal compareInfo As RevCompInfo, ByVal currLaw As LawPart, ByVal curFullCont As String, ByVal revFullCont As String, ByVal isDeleteRevMode As Boolean)
        ' Only parts with context type 0, index type other than 2 and content type other than 1 or
        ' 2 get the suffix wording. The strings are ByVal, so the suffixes change only local
        ' copies.
        If currLaw.m_ctxt_type = 0 And Not currLaw.m_indx_type = 2 And Not currLaw.m_cont_type = 1 And Not currLaw.m_cont_type = 2 Then
            ' In delete mode the current side ends with the deletion word and the revised side is
            ' emptied. Otherwise the current side is marked omitted and the revised side is marked
            ' as the same as current.
            If isDeleteRevMode Then
                curFullCont = UtilString.TrimRight(curFullCont) & " 삭  제"
            Else
                curFullCont = UtilString.TrimRight(curFullCont) & " (생  략)"
            End If

            If isDeleteRevMode Then
                revFullCont = ""
            Else
                revFullCont = UtilString.TrimRight(revFullCont) & " (현행과 같음)"
            End If

            compareInfo.addOriginalPart(currLaw)
            If currLaw.m_conn_lawi IsNot Nothing Then
                compareInfo.addModifiedPart(currLaw.m_conn_lawi)
            Else
                compareInfo.addModifiedPart(currLaw)
            End If

            compareInfo.m_curr_cont = UtilString.NTrim(curFullCont, False)
            compareInfo.m_revv_cont = UtilString.NTrim(revFullCont, False)
            compareInfo.m_rev_type = LawRevPartType.no_change_s

            ' Stored only when the part itself is unchanged and has a counterpart. A part missing
            ' from the revised text yields no row even though compareInfo was filled.
            If Not currLaw.m_is_diff AndAlso currLaw.m_conn_lawi IsNot Nothing Then
                Me.m_rev_comp_list.Add(compareInfo)
            End If

        ElseIf currLaw.m_ctxt_type = 2 Or currLaw.m_ctxt_type = 1 Then '현행과 같음 전체 일 경우
            ' For context types 1 and 2 the parent must have context type 0 and a no_change_s
            ' difference. Both the part and its counterpart must also have context text.
            If currLaw.m_pppp_lawi IsNot Nothing AndAlso currLaw.m_pppp_lawi.m_ctxt_type = 0 Then
                If hasDiffType(currLaw.m_pppp_lawi, LawRevPartType.no_change_s) Then
                    If currLaw.m_ctxt_cont IsNot Nothing Then
                        If currLaw.m_conn_lawi IsNot Nothing Then
                            If currLaw.m_conn_lawi.m_ctxt_cont IsNot Nothing Then

                                curFullCont = currLaw.m_ctxt_cont
                                revFullCont = currLaw.m_conn_lawi.m_ctxt_cont

                                Dim find_text As Boolean = False
                                If currLaw.m_pppp_lawi IsNot Nothing Then
                                    ' Searches the parent's no_change_s properties for a word
                                    ' change whose current text, trimmed, equals this part's
                                    ' context text. The inner Exit For leaves only the word loop,
                                    ' and the outer test ends the property loop.
                                    For Each diffed_prop As DiffProps In currLaw.m_pppp_lawi.m_diff_prop_list
                                        If diffed_prop.m_rev_type = LawRevPartType.no_change_s Then
                                            For Each word_change As WordChanges In diffed_prop.wordChangeList
                                                If word_change.m_curr_data.Trim = curFullCont.Trim Then
                                                    find_text = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        If find_text Then Exit For
                                    Next
                                End If

                                'find_text true means currLaw is change description in Changes it in pppp of currLaw
                                If find_text Then
                                    ' A match sends the part to getNosymbolAllRevision. The
                                    ' returned info replaces only the local compareInfo reference.
                                    compareInfo = Me.getNosymbolAllRevision(currLaw)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Emits the "same as current" and deletion rows for the run of unchanged siblings that begins
    ''' at one part. innn_comp_info is not read here.
    ''' </summary>
    Private Sub setNoRevision(ByRef innn_comp_info As RevCompInfo, ByVal innn_law_item As LawPart) '현행과 같음 레벨
        Try
            ' Revised-side parts are swapped for their current-side counterpart, as in
            ' setAddDefault.
            If Not innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then
                innn_law_item = innn_law_item.m_conn_lawi
            End If

            If hasLawInCompare(innn_law_item) Then Return

            'condition 추가 하지마시오
            If innn_law_item.m_pppp_lawi IsNot Nothing Then
                ' Continues only when the parent has a no_change_s difference and either lacks
                ' alter_s or has add_orgi or goto_orgi. Any other parent state returns without
                ' output.
                If hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.no_change_s, LawRevPartArea.none, Nothing) And (Not hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.alter_s) Or _
                    hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.add_orgi) Or hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.goto_orgi)) Then
                Else
                    Return
                End If
            End If

            ' An unchanged previous sibling that has a counterpart means this part is not the
            ' start of its run. Returning here stops one run from being emitted from each of its
            ' members.
            If innn_law_item.m_prev_lawi IsNot Nothing Then
                If Not innn_law_item.m_prev_lawi.m_is_diff AndAlso Not innn_law_item.m_prev_lawi.m_has_child_diff AndAlso innn_law_item.m_prev_lawi.m_conn_lawi IsNot Nothing Then
                    Return
                End If
            End If

            Dim save_desc_cur As String = ""
            Dim save_desc_rev As String = ""
            Dim iTemp As LawPart = Nothing
            Dim bIsDeleteRevMode As Boolean = False
            Dim lstTempLaw As New List(Of LawPart)

            iTemp = innn_law_item

            ' Delete mode is set when the else-index text is "삭제" or the context text ends with
            ' it.
            If iTemp.m_indx_else IsNot Nothing AndAlso iTemp.m_indx_else.Trim = "삭제" Then
            ElseIf iTemp.m_ctxt_cont IsNot Nothing AndAlso iTemp.m_ctxt_cont.Trim.EndsWith("삭제") Then
            Else
                GoTo skip_up
            End If
            bIsDeleteRevMode = True
skip_up:
            ' Collects the run: this part and its following siblings up to the first part that
            ' differs, has a differing child, or repeats. The list is empty only when the start
            ' part itself differs.
            While iTemp IsNot Nothing
                If iTemp.m_is_diff OrElse iTemp.m_has_child_diff OrElse lstTempLaw.Contains(iTemp) Then
                    Exit While
                End If

                lstTempLaw.Add(iTemp)
                iTemp = iTemp.m_next_lawi
            End While

            If lstTempLaw.Count = 0 Then Return

            Dim lstFULL_LISTT, lstDEL_LISTT, lstNO_REV_LISTT, lstNO_REV_LISTT_AFTER_DEL As New List(Of LawPart)
            ' Leading deleted parts are grouped only when the run's previous sibling exists and is
            ' unchanged. The group takes consecutive "삭제" parts from the start, and blanks are
            ' removed before comparing.
            If lstTempLaw(0).m_indx_else IsNot Nothing AndAlso UtilString.removeBlank(lstTempLaw(0).m_indx_else) = "삭제" Then
                If lstTempLaw(0).m_prev_lawi Is Nothing Then
                    GoTo same_sub
                ElseIf lstTempLaw(0).m_prev_lawi.m_is_diff Then
                    GoTo same_sub
                ElseIf lstTempLaw(0).m_prev_lawi.m_has_child_diff Then
                    GoTo same_sub
                End If
                Dim lawItem As LawPart = Nothing
                For iIndex As Integer = 0 To lstTempLaw.Count - 1
                    lawItem = lstTempLaw(iIndex)
                    If lawItem.m_indx_else Is Nothing OrElse UtilString.removeBlank(lawItem.m_indx_else) <> "삭제" Then
                        Exit For
                    End If
                    lstDEL_LISTT.Add(lawItem)
                Next
            End If
same_sub:
            If lstDEL_LISTT.Count < lstTempLaw.Count Then
                Dim bMeetExit As Boolean = False
                Dim lawItem As LawPart = Nothing
                ' Scans backward for trailing deleted parts. They count only when the run's last
                ' part has no next sibling, so a run that stops before a changed sibling leaves
                ' this list empty. The list is in reverse order.
                For iIndex As Integer = lstTempLaw.Count - 1 To lstDEL_LISTT.Count Step -1
                    lawItem = Nothing
                    lawItem = lstTempLaw(iIndex)
                    If lawItem.m_indx_else Is Nothing OrElse UtilString.removeBlank(lawItem.m_indx_else) <> "삭제" Then
                        Exit For
                    ElseIf lawItem.m_next_lawi Is Nothing Or bMeetExit Then
                        lstNO_REV_LISTT_AFTER_DEL.Add(lawItem)
                        bMeetExit = True
                    End If
                Next
            End If

            ' lstNO_REV_LISTT is still empty here, so this tests whether any non-deleted part
            ' remains. The middle part is taken up to the first part without a counterpart.
            If lstDEL_LISTT.Count + lstNO_REV_LISTT.Count < lstTempLaw.Count Then
                For iIndex As Integer = lstDEL_LISTT.Count To lstTempLaw.Count - lstNO_REV_LISTT_AFTER_DEL.Count - 1
                    Dim lawItem As LawPart = Nothing
                    lawItem = lstTempLaw(iIndex)
                    If lawItem.m_conn_lawi Is Nothing Then Exit For
                    lstNO_REV_LISTT.Add(lawItem)
                Next
                ' Moves deleted parts at the end of the middle part into lstFULL_LISTT, keeping
                ' their order. Example: middle [B, C(삭제), D(삭제)] leaves [B] and makes FULL [C, D].
                For iIndex As Integer = lstNO_REV_LISTT.Count - 1 To 0 Step -1
                    Dim lawItem As LawPart = Nothing
                    lawItem = lstNO_REV_LISTT(iIndex)
                    If UtilString.removeBlank(lawItem.m_indx_else) <> "삭제" Then Exit For
                    lstFULL_LISTT.Insert(0, lstNO_REV_LISTT(iIndex))
                    lstNO_REV_LISTT.RemoveAt(iIndex)
                Next
            End If
            If lstDEL_LISTT.Count > 0 Then
                ' The leading deleted range is printed only when something follows it in the
                ' chain.
                If lstDEL_LISTT(lstDEL_LISTT.Count - 1).m_next_lawi IsNot Nothing Then
                    RevMarkerUtils.GET_INDX_DESC(lstDEL_LISTT, save_desc_cur, save_desc_rev)
                    If save_desc_cur.Length > 0 Then
                        printNoRevision(New RevCompInfo(), innn_law_item, save_desc_cur, save_desc_rev, True) '<==== 삭제로 인식되기 때문에 True
                    End If
                End If
            End If
            ' Example run [A(삭제), B, C, D(삭제)] where D is last: A prints as deleted, B–C prints as
            ' same as current, and D is not printed because of this Return.
            If lstNO_REV_LISTT.Count > 0 Then
                RevMarkerUtils.GET_INDX_DESC(lstNO_REV_LISTT, save_desc_cur, save_desc_rev)
                If save_desc_cur.Length > 0 Then
                    printNoRevision(New RevCompInfo(), innn_law_item, save_desc_cur, save_desc_rev, False)
                End If

                If lstFULL_LISTT.Count > 0 Then
                    RevMarkerUtils.GET_INDX_DESC(lstFULL_LISTT, save_desc_cur, save_desc_rev)
                    If save_desc_cur.Length > 0 Then
                        printNoRevision(New RevCompInfo(), innn_law_item, save_desc_cur, save_desc_rev, True) '<==== 삭제로 인식되기 때문에 True
                    End If
                End If
                Return
            End If
            ' Runs at most once. Trailing deleted parts are printed only when the parent has
            ' exactly two children.
            While innn_law_item.m_pppp_lawi IsNot Nothing
                If innn_law_item.m_pppp_lawi.m_child_list.Count = 2 Then
                    RevMarkerUtils.GET_INDX_DESC(lstNO_REV_LISTT_AFTER_DEL, save_desc_cur, save_desc_rev)
                    If save_desc_cur.Length > 0 Then printNoRevision(New RevCompInfo(), innn_law_item, save_desc_cur, save_desc_rev, True)
                    Return
                End If
                Exit While
            End While
            If lstNO_REV_LISTT_AFTER_DEL.Count > 0 Then Return
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A missing part counts as already compared, so callers skip it.
    ''' </summary>
    Public Function hasParentLawInCompare(ByVal pLaw As LawPart) As Boolean
        If pLaw Is Nothing Then Return True

        Return hasLawInCompare(pLaw)
    End Function
End Class
