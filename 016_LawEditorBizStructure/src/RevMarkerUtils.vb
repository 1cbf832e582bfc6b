' Builds revision descriptions of law text that carry inline revision marks. The setMark overloads
' either wrap a whole text, or find and wrap one occurrence of a substring, between the open and
' close tag of a mark type taken from RevisionResouce.REV_MARKTAG_PAIR. removeMark strips those
' tags and getMarkinList pulls out the tagged spans. GET_INDX_DESC turns a run of law parts into a
' current label and a revised label. getLawContentsDescWithMark walks a part and its children
' recursively, marking each text and collapsing runs of deleted children into one range line built
' by GET_INDX_DESC.
Imports LawEditor.FrameWork.Com

Public Class RevMarkerUtils

    ''' <summary>
    ''' Writes two labels through its ByRef arguments: rspv_curr from the parts' own symbols, and
    ''' rspv_revv from the symbols of their connected parts (m_conn_lawi), using the part's own
    ''' symbol where no connection is used. Only the first and last parts are read. Three or more
    ''' parts are joined with " ∼ ", exactly two with "ㆍ", and a single part is used alone. An empty
    ''' list returns with both arguments untouched. Where a symbol is not printed
    ''' (m_is_indx_symb_prn false), the incoming value is kept and then gets the indent prefix.
    ''' </summary>
    Public Shared Sub GET_INDX_DESC(ByVal law_list As List(Of LawPart), ByRef rspv_curr As String, ByRef rspv_revv As String)
        Try
            If law_list.Count = 0 Then
                Exit Sub
            End If
            Dim start_lawi As LawPart = Nothing
            Dim temp_desc_min As String = ""
            Dim temp_desc_max As String = ""
            Dim last_lawi As LawPart = Nothing
            Dim temp_desc_min_revv As String = ""
            Dim temp_desc_max_revv As String = ""
            Dim desc_mod As String = ""
            If law_list.Count > 2 Then
                start_lawi = law_list(0)
                last_lawi = law_list(law_list.Count - 1)
                desc_mod = " ∼ "
            ElseIf law_list.Count = 2 Then
                start_lawi = law_list(0)
                last_lawi = law_list(1)
                desc_mod = "ㆍ"
            Else
                start_lawi = law_list(0)
                last_lawi = law_list(0)
            End If

            ' Each of the two loops runs at most once, because every branch ends with Exit Do;
            ' this one serves lists of two or more parts and the next serves a single part. A
            ' change is marked only when the first part has a connection whose index differs
            ' (sameIndexAs false); the last part's connection is not tested.
            Do While start_lawi IsNot Nothing And law_list.Count >= 2
                If start_lawi.m_conn_lawi IsNot Nothing And Not start_lawi.sameIndexAs(start_lawi.m_conn_lawi) Then
                    ' For the revision add and delete index types, the periods are stripped before
                    ' marking and one period is put back outside each mark. A first symbol "1."
                    ' and a last symbol "3." therefore become mark("1") + "." + " ∼ " + mark("3")
                    ' + ".".
                    If start_lawi.m_indx_type = LawPartType.INDX_REV_DEL_TYPE Or start_lawi.m_indx_type = LawPartType.INDX_REV_ADD_TYPE Then
                        temp_desc_min = setMark(start_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."
                        temp_desc_max = setMark(last_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."

                        temp_desc_min_revv = temp_desc_min
                        temp_desc_max_revv = temp_desc_max

                        If start_lawi.m_conn_lawi IsNot Nothing Then
                            temp_desc_min_revv = setMark(start_lawi.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."
                        End If

                        If last_lawi.m_conn_lawi IsNot Nothing Then
                            temp_desc_max_revv = setMark(last_lawi.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."
                        End If
                    Else
                        ' Here the symbols are marked whole, period included, and only when
                        ' printed; an unprinted end stays an empty string inside the joined label.
                        If start_lawi.m_is_indx_symb_prn Then
                            temp_desc_min = setMark(start_lawi.m_indx_symb, RevMartType.Rev_Change, True, True)
                        End If
                        If last_lawi.m_is_indx_symb_prn Then
                            temp_desc_max = setMark(last_lawi.m_indx_symb, RevMartType.Rev_Change, True, True)
                        End If

                        temp_desc_min_revv = temp_desc_min
                        temp_desc_max_revv = temp_desc_max

                        If start_lawi.m_conn_lawi IsNot Nothing Then
                            temp_desc_min_revv = setMark(start_lawi.m_conn_lawi.m_indx_symb, RevMartType.Rev_Change, True, True)
                        End If

                        If last_lawi.m_conn_lawi IsNot Nothing Then
                            temp_desc_max_revv = setMark(last_lawi.m_conn_lawi.m_indx_symb, RevMartType.Rev_Change, True, True)
                        End If
                    End If

                    rspv_curr = temp_desc_min + desc_mod + temp_desc_max
                    rspv_revv = temp_desc_min_revv + desc_mod + temp_desc_max_revv

                    Exit Do
                Else
                    ' Unmarked case: the plain symbols are joined. The revised label uses the
                    ' connected symbols only when both ends have a connection, and otherwise uses
                    ' the parts' own symbols.
                    If start_lawi.m_is_indx_symb_prn Then
                        rspv_curr = start_lawi.m_indx_symb + desc_mod + last_lawi.m_indx_symb
                    End If

                    If start_lawi.m_conn_lawi IsNot Nothing AndAlso last_lawi.m_conn_lawi IsNot Nothing Then
                        If start_lawi.m_conn_lawi.m_is_indx_symb_prn Then
                            rspv_revv = start_lawi.m_conn_lawi.m_indx_symb + desc_mod + last_lawi.m_conn_lawi.m_indx_symb
                        End If
                    Else
                        If start_lawi.m_is_indx_symb_prn Then
                            rspv_revv = start_lawi.m_indx_symb + desc_mod + last_lawi.m_indx_symb
                        End If
                    End If


                    Exit Do

                End If
            Loop
            Do While start_lawi IsNot Nothing And law_list.Count < 2
                ' Single part: same test as above, but here the period is stripped and re-added
                ' for every index type, not only for the revision add and delete types.
                If start_lawi.m_conn_lawi IsNot Nothing And Not start_lawi.sameIndexAs(start_lawi.m_conn_lawi) Then
                    If start_lawi.m_is_indx_symb_prn Then
                        temp_desc_min = setMark(start_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."
                    End If

                    temp_desc_min_revv = temp_desc_min
                    If start_lawi.m_conn_lawi IsNot Nothing Then
                        If start_lawi.m_conn_lawi.m_is_indx_symb_prn Then
                            temp_desc_min_revv = setMark(start_lawi.m_conn_lawi.m_indx_symb.Replace(".", ""), RevMartType.Rev_Change, True, True) + "."
                        End If
                    End If

                    rspv_curr = temp_desc_min
                    rspv_revv = temp_desc_min_revv
                    Exit Do
                Else
                    ' Unmarked single part: the revised label is the connected part's symbol when
                    ' there is a connection, and the part's own symbol otherwise.
                    If start_lawi.m_is_indx_symb_prn Then
                        rspv_curr = start_lawi.m_indx_symb
                    End If
                    If start_lawi.m_conn_lawi IsNot Nothing Then
                        If start_lawi.m_conn_lawi.m_is_indx_symb_prn Then
                            rspv_revv = start_lawi.m_conn_lawi.m_indx_symb
                        End If

                    Else
                        If start_lawi.m_is_indx_symb_prn Then
                            rspv_revv = start_lawi.m_indx_symb
                        End If
                    End If
                    Exit Do
                End If
            Loop

            ' The indent prefix is added after the loops, so it applies to marked and unmarked
            ' labels alike. The first item of HA (항) copies the leading blanks of its own
            ' content when its connected item is also first, and otherwise gets the standard
            ' indent for its type.
            If start_lawi.m_indx_type = LawPartType.HA And start_lawi.m_item_mno = 1 Then
                If start_lawi.m_conn_lawi IsNot Nothing AndAlso start_lawi.m_conn_lawi.m_item_mno = 1 Then
                    rspv_curr = UtilString.getBlank(start_lawi.m_ctxt_cont, True) + rspv_curr
                Else
                    rspv_curr = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_indx_type, 0) + rspv_curr
                End If

            Else
                rspv_curr = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_indx_type, 0) + rspv_curr
            End If

            ' The revised label takes its indent from the connected part's type when a connection
            ' exists; with no connection it gets the standard indent of the part's own type.
            If start_lawi.m_conn_lawi IsNot Nothing Then
                If start_lawi.m_indx_type = LawPartType.HA And start_lawi.m_item_mno = 1 Then
                    If start_lawi.m_conn_lawi.m_item_mno = 1 Then
                        rspv_revv = UtilString.getBlank(start_lawi.m_conn_lawi.m_ctxt_cont, True) + rspv_revv
                    Else
                        rspv_revv = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_conn_lawi.m_indx_type, 0) + rspv_revv
                    End If

                Else
                    rspv_revv = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_conn_lawi.m_indx_type, 0) + rspv_revv
                End If
            Else
                If start_lawi.m_indx_type = LawPartType.HA And start_lawi.m_item_mno = 1 Then
                    If start_lawi.m_conn_lawi IsNot Nothing AndAlso start_lawi.m_conn_lawi.m_item_mno = 1 Then
                        rspv_revv = UtilString.getBlank(start_lawi.m_ctxt_cont, True) + rspv_revv
                    Else
                        rspv_revv = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_indx_type, 0) + rspv_revv
                    End If

                Else
                    rspv_revv = IndexParser.ITEM_TYPE_INDT_TEXT(start_lawi.m_indx_type, 0) + rspv_revv
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the start of m_ctxt_cont up to and including the index symbol, so leading blanks
    ''' come along: for content "  ① text" and symbol "①" it returns "  ①". If the symbol is not in
    ''' the text, m_indx_symb_desc is tried; failing that, as many leading characters as the symbol
    ''' is long are taken. Non-index parts and unprinted symbols give "".
    ''' </summary>
    Public Shared Function getLawSymbolWithMark(ByVal pLaw As LawPart) As String
        Dim lawSym As String = ""
        If pLaw Is Nothing Then Return ""
        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
            ' A Nothing symbol is replaced by "" on the part itself, so this call writes back to
            ' pLaw.
            If pLaw.m_indx_symb Is Nothing Then
                pLaw.m_indx_symb = ""
            End If
            If pLaw.m_is_indx_symb_prn And pLaw.m_ctxt_cont IsNot Nothing Then
                If pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb) >= 0 Then
                    lawSym = pLaw.m_ctxt_cont.Substring(0, pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb) + pLaw.m_indx_symb.Length)
                ElseIf pLaw.m_indx_symb_desc IsNot Nothing AndAlso pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb_desc) >= 0 Then
                    lawSym = pLaw.m_ctxt_cont.Substring(0, pLaw.m_ctxt_cont.IndexOf(pLaw.m_indx_symb_desc) + pLaw.m_indx_symb_desc.Length)
                Else
                    lawSym = pLaw.m_ctxt_cont.Substring(0, pLaw.m_indx_symb.Length)
                End If

            Else
                Return ""
            End If
        Else
            Return ""
        End If

        ' Only the first item of HA (항) whose symbol was inserted or deleted gets
        ' Rev_Change marks around the symbol.
        If pLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso pLaw.m_indx_type = LawPartType.HA AndAlso _
            pLaw.m_item_mno = 1 AndAlso pLaw.m_is_indx_symb_prn AndAlso _
            (DiffUtils.hasDiffType(pLaw, LawRevPartType.REV_SYMB_INSERT_TYPE) Or DiffUtils.hasDiffType(pLaw, LawRevPartType.REV_SYMB_DELETE_TYPE)) Then
            lawSym = setMark(lawSym, RevMartType.Rev_Change, True, True)
        End If
        Return lawSym
    End Function

    ''' <summary>
    ''' Builds the marked text of a part and, when inc_child is set, of its descendants, calling
    ''' itself with is_root False for each child that passes the filters. Table and cell parts yield
    ''' "". is_root is passed to setMark as its exceptBlank argument for several item types, so for
    ''' those types the blanks are trimmed and re-added outside the tags only at the root.
    ''' </summary>
    Public Shared Function getLawContentsDescWithMark(ByVal innn_lawi As LawPart, ByVal mark_type As RevMartType, Optional ByVal inc_self As Boolean = True, Optional ByVal inc_child As Boolean = True, Optional ByVal is_root As Boolean = True) As String
        Dim rspv_desc As String = ""
        If innn_lawi.m_ctxt_type = LawCommonCd.ContextType.TableCode Or innn_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
            Return ""
        End If
        Try
            Dim temp_context = ""
            If inc_self Then
                If innn_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    ' Index types below 11 and JO are marked whole after NTrim, with no newline
                    ' added.
                    If innn_lawi.m_indx_type < 11 Then
                        temp_context = setMark(UtilString.NTrim(innn_lawi.m_ctxt_cont), mark_type, True)
                    ElseIf innn_lawi.m_indx_type = LawPartType.JO Then
                        temp_context = setMark(UtilString.NTrim(innn_lawi.m_ctxt_cont), mark_type, True)
                    ElseIf innn_lawi.m_indx_type <= LawPartType.HA And innn_lawi.m_item_mno = 1 Then
                        temp_context = setMark(" " & UtilString.TrimLeft(innn_lawi.m_ctxt_cont), mark_type, is_root) + vbCrLf
                    ElseIf Not innn_lawi.m_is_exist_ori AndAlso innn_lawi.m_indx_else IsNot Nothing AndAlso UtilString.removeBlank(innn_lawi.m_indx_else).Equals("삭제") Then
                        temp_context = IndexParser.ITEM_TYPE_INDT_TEXT(innn_lawi.m_indx_type) + IndexParser.getLawSymbol(innn_lawi) + " 삭  제" + vbCrLf
                    ElseIf innn_lawi.m_indx_type = LawPartType.HA And innn_lawi.m_item_mno <= 1 Then
                        Dim lawSym As String = IndexParser.getLawSymbol(innn_lawi).Trim
                        Dim lawCont As String = IndexParser.getLawContents(innn_lawi)
                        lawCont = UtilString.NTrim(lawCont)
                        lawSym += lawCont
                        lawCont = setMark(lawSym, mark_type, is_root)

                        temp_context = lawCont + vbCrLf
                    Else
                        ' Remaining index parts: the indent for the type, then the trimmed symbol
                        ' and the NTrim'd contents marked together and trimmed, plus CRLF.
                        temp_context = IndexParser.ITEM_TYPE_INDT_TEXT(innn_lawi.m_indx_type)
                        Dim lawSym As String = IndexParser.getLawSymbol(innn_lawi).Trim
                        Dim lawCont As String = IndexParser.getLawContents(innn_lawi)
                        lawCont = UtilString.NTrim(lawCont)
                        lawSym += lawCont
                        lawCont = setMark(lawSym, mark_type, is_root)

                        temp_context += lawCont.Trim + vbCrLf
                    End If
                Else
                    Dim indx_typ As LawPartType = innn_lawi.m_indx_type
                    Dim lawi_list As List(Of LawPart)
                    ' For INDX_CHK_TYPE_9 the indent comes from an ancestor. Scanning
                    ' getParentLawList(False) from its end, the first entry of another type
                    ' supplies SUB_ITEM_TYPE of its type; if none is found, the part's own type is
                    ' kept.
                    If indx_typ = LawPartType.INDX_CHK_TYPE_9 Then
                        lawi_list = innn_lawi.getParentLawList(False)
                        For l_i As Integer = innn_lawi.getParentLawList(False).Count - 1 To 0 Step -1
                            Dim plaw_rspv As LawPart = Nothing
                            plaw_rspv = innn_lawi.getParentLawList(False)(l_i)
                            If plaw_rspv.m_indx_type <> LawPartType.INDX_CHK_TYPE_9 Then
                                indx_typ = IndexParser.SUB_ITEM_TYPE(plaw_rspv.m_indx_type)
                                Exit For
                            End If
                        Next
                    End If

                    Dim temp_ndx As String = IndexParser.ITEM_TYPE_INDT_TEXT(indx_typ)
                    Dim temp_cont As String = innn_lawi.m_ctxt_cont
                    ' Non-index text is TrimAll'd and marked with setMark's defaults, with no
                    ' newline.
                    temp_cont = UtilString.TrimAll(temp_cont)
                    temp_cont = setMark(temp_cont, mark_type)
                    temp_ndx += temp_cont
                    temp_context = temp_ndx
                End If

            End If
            ' Children are appended in list order. temp_sub_list buffers a run of deleted children
            ' so that the run is written as one range line, and rng_desc and rng_desc_rev receive
            ' GET_INDX_DESC's output for each run that is flushed.
            If inc_child AndAlso innn_lawi.m_child_list IsNot Nothing Then
                Dim temp_sub_list As List(Of LawPart) = Nothing

                temp_sub_list = New List(Of LawPart)
                Dim rng_desc = ""
                Dim rng_desc_rev As String = ""
                For Each lawi In innn_lawi.m_child_list

                    ' A child of type JO (조) ends processing of all remaining children.
                    If lawi.m_indx_type = LawPartType.JO Then
                        Exit For
                    End If
                    ' A child added in the revision (NEW_REVT) is left out of a current parent's
                    ' text, and a child deleted (DEL_REVT) is left out of an original parent's
                    ' text; the empty Then branch does the skipping.
                    If (innn_lawi.m_is_curr AndAlso DiffUtils.hasDiffType(lawi, LawRevPartType.NEW_REVT)) _
                        OrElse (Not innn_lawi.m_is_curr AndAlso DiffUtils.hasDiffType(lawi, LawRevPartType.DEL_REVT)) Then
                    Else
                        ' Children are also skipped when their connected counterpart is a current
                        ' part marked deleted, or an original part marked new.
                        If lawi.m_conn_lawi IsNot Nothing AndAlso lawi.m_conn_lawi.m_is_curr AndAlso DiffUtils.hasDiffType(lawi.m_conn_lawi, LawRevPartType.DEL_REVT) Then
                            Continue For

                        End If

                        If lawi.m_conn_lawi IsNot Nothing AndAlso Not lawi.m_conn_lawi.m_is_curr AndAlso DiffUtils.hasDiffType(lawi.m_conn_lawi, LawRevPartType.NEW_REVT) Then
                            Continue For

                        End If
                        ' Only children present in the current text or in the original are
                        ' written.
                        If lawi.m_is_curr OrElse lawi.m_is_exist_ori Then
                            temp_context = UtilString.NTrim(temp_context, False)
                            ' A child counts as deleted when m_indx_else is 삭제 or its content ends
                            ' with 삭제. Any other child jumps to a1, so a pending run is flushed
                            ' before that child is written.
                            If lawi.m_indx_else IsNot Nothing AndAlso lawi.m_indx_else.Trim = "삭제" Then

                            ElseIf lawi.m_ctxt_cont Is Nothing OrElse Not lawi.m_ctxt_cont.Trim.EndsWith("삭제") Then
                                GoTo a1

                            End If

                            ' A deleted current child is buffered instead of written only when the
                            ' parent has a JO-level REV_LABEL_TYPE difference; otherwise it falls
                            ' through and is written like any other child.
                            If lawi.m_is_curr AndAlso DiffUtils.hasDiffType(innn_lawi, LawPartType.JO, LawRevPartType.REV_LABEL_TYPE) Then
                                temp_sub_list.Add(lawi)
                                Continue For

                            End If
' Flushing a run: GET_INDX_DESC joins the first and last buffered symbols. In the unmarked case,
' deleted items 2., 3. and 4. become one line of indent + "2. ∼ 4." + " 삭  제" plus CRLF, rather
' than three lines. Nothing is written if the label comes back empty.
a1:                         If temp_sub_list.Count > 0 Then
                                Dim temp_add As LawPart = temp_sub_list(0)

                                GET_INDX_DESC(temp_sub_list, rng_desc, rng_desc_rev)
                                If rng_desc.Length > 0 Then
                                    temp_context += vbCrLf
                                    temp_context += rng_desc
                                    temp_context += " 삭  제" + vbCrLf
                                End If
                                temp_sub_list.Clear()


                            End If
                            ' The first sub-item of HA (항) continues on the current line,
                            ' without a break.
                            If temp_context.Trim.Length > 0 And Not (lawi.m_indx_type = LawPartType.HA And lawi.m_item_mno = 1) Then
                                temp_context += vbCrLf
                            End If

                            ' The child is written with inc_self True, the same inc_child and
                            ' is_root False, so deeper descendants recurse the same way.
                            temp_context += getLawContentsDescWithMark(lawi, mark_type, True, inc_child, False)

                        End If

                    End If
                Next

                ' A run still buffered when the loop ends, including one cut short by a JO child,
                ' is flushed the same way.
                If temp_sub_list.Count > 0 Then
                    Dim temp_add As LawPart = temp_sub_list(0)
                    GET_INDX_DESC(temp_sub_list, rng_desc, rng_desc_rev)

                    If rng_desc.Length > 0 Then
                        temp_context += vbCrLf
                        temp_context += rng_desc
                        temp_context += " 삭  제" + vbCrLf
                    End If

                    temp_sub_list.Clear()
                End If
            End If
            rspv_desc = temp_context
        Catch ex As Exception
            Throw ex
        End Try

        Return rspv_desc
    End Function

    ''' <summary>' 지정된 위치(fromIndex) 이후에 처음으로 나타난 findText의 원문의 내용을 마크 태그로 표시
    ''' </summary>
    ''' <param name="findText">마킹 제외 원문 문자열</param>
    ''' <param name="markType">마크타입</param>
    ''' <param name="isMulti">문장전체에 다중 치환 여부</param>
    ''' <param name="indexFrom">치환 시작 index(isMultiText = FALSE인 경우 지정 )</param>
    Public Overloads Shared Function setMark(ByVal fullContents As String, ByVal findText As String _
                                             , ByVal markType As RevMartType, Optional ByVal isMulti As Boolean = False _
                                             , Optional ByVal indexFrom As Integer = 0) As String
        ' Returns fullContents unchanged in three cases: when findText is Nothing, when findText
        ' is still not found, or when the text already contains REV_MARKTEXT_FIX. Otherwise
        ' UtilString.Replace substitutes open tag + findText + close tag for the match.
        If findText Is Nothing Then Return fullContents
        Dim rtnVal As String = fullContents
        ' When findText is not found as given, the two special characters are replaced by a
        ' straight double quote in both strings before searching again. A match then returns the
        ' text with the replaced quotes, while no match returns the text as passed in.
        If Not fullContents.Contains(findText) Then
            If fullContents.Contains(Chr(-24144)) Or fullContents.Contains(Chr(-24143)) Then
                fullContents = UtilString.replaceAll(fullContents, Chr(-24144), """")
                fullContents = UtilString.replaceAll(fullContents, Chr(-24143), """")
            End If
            If findText.Contains(Chr(-24144)) Or findText.Contains(Chr(-24143)) Then
                findText = UtilString.replaceAll(findText, Chr(-24144), """")
                findText = UtilString.replaceAll(findText, Chr(-24143), """")
            End If
        End If
        ' An indexFrom at or past the end of the text is reset to 0, so the search starts from the
        ' beginning.
        If fullContents.Length <= indexFrom Then indexFrom = 0
        If fullContents.Length > indexFrom And fullContents.Contains(findText) Then
            If fullContents.Contains(RevisionResouce.REV_MARKTEXT_FIX) Then Return rtnVal
            Dim markText As String = ""
            If findText.Length > 0 Then
                markText = RevisionResouce.REV_MARKTAG_PAIR(markType, 0) & findText & RevisionResouce.REV_MARKTAG_PAIR(markType, 1)
            End If
            '불필요한 중복 마킹 제거
            If Not isMulti AndAlso indexFrom > 0 Then
                Try
                    Dim fromForeText As String = fullContents.Substring(0, indexFrom - 1)
                    Dim fromTailText As String = fullContents.Substring(indexFrom - 1)
                    Dim posOpenTag As Integer = indexFrom
                    Dim assure As Integer = 0
                    Do While fromTailText.IndexOf(findText) >= 0
                        fromTailText = fromTailText.Substring(fromTailText.IndexOf(findText))
                        If (fromTailText.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) >= 0 AndAlso fromTailText.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(markType, 0)) < 0) Or (fromTailText.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) >= 0 AndAlso fromTailText.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) < fromTailText.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(markType, 0))) Then
                            posOpenTag = fromForeText.LastIndexOf(findText)
                            If posOpenTag >= 0 Then
                                fromTailText = fromForeText.Substring(posOpenTag)
                                fromForeText = fromForeText.Substring(0, posOpenTag)
                            End If
                        ElseIf posOpenTag >= 0 And posOpenTag < indexFrom Then
                            indexFrom = posOpenTag
                            Exit Do
                        Else
                            Exit Do
                        End If
                        If assure > 3 And posOpenTag < 0 Then Exit Do
                        assure += 1
                    Loop
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
            End If
            rtnVal = UtilString.Replace(fullContents, findText, markText, isMulti, indexFrom)
        End If
        Return rtnVal
    End Function
    ''' <summary>
    ''' Wraps a whole text in the open and close tags of markType. Text that is exactly a tag, or
    ''' that already starts with the open tag and ends with the close tag, is returned as is;
    ''' Nothing or an empty string gives "".
    ''' </summary>
    Public Overloads Shared Function setMark(ByVal fullContents As String, ByVal markType As RevMartType, Optional ByVal exceptBlank As Boolean = True, Optional ByVal isSplitted As Boolean = True) As String
        Dim leadingBlank As String = ""
        Dim trailingBlank As String = ""
        Dim contentText As String = ""
        Dim rtn_text As String = ""
        If fullContents IsNot Nothing AndAlso (fullContents.Equals(RevisionResouce.REV_MARKTAG_PAIR(markType, 0)) _
            Or fullContents.Equals(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) _
             Or (fullContents.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 0)) And fullContents.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)))) Then
            Return fullContents
        End If
        If fullContents Is Nothing OrElse fullContents.Length = 0 Then
            Return ""
        End If
        ' A lone "." is never dashed as unchanged text.
        If fullContents.Equals(".") And markType = RevMartType.Rev_InsertText Then
            Return fullContents
        End If
        ' Leading and trailing blanks are saved here so that, with exceptBlank, they can be put
        ' back outside the tags: "  abc " becomes "  " + open + "abc" + close + " ".
        leadingBlank = UtilString.getBlank(fullContents, True)
        trailingBlank = UtilString.getBlank(fullContents, False)
        contentText = ""

        Dim fromTailText As String = ""
        Dim ForeTailText As String = ""
        fullContents = UtilString.NTrim(fullContents, False)
        fromTailText = UtilString.splitForeTailText(fullContents, True)
        ForeTailText = UtilString.splitForeTailText(fullContents, False)
        ' With isSplitted and Rev_InsertText, this branch applies when
        ' UtilString.splitForeTailText yields a second part holding a period after its first
        ' character. The first part is closed at its last period when it has one, and the second
        ' part is appended after a fresh open tag, so the two parts become separate spans.
        If isSplitted And markType = RevMartType.Rev_InsertText And ForeTailText.Length > 0 And ForeTailText.IndexOf(".") > 0 And (fromTailText.LastIndexOf(".") < fromTailText.Length) Then
            If fromTailText.IndexOf(".") >= 0 Then
                fullContents = fromTailText.Substring(0, fromTailText.LastIndexOf(".")) + RevisionResouce.REV_MARKTAG_PAIR(markType, 1) + _
                                    fromTailText.Substring(fromTailText.LastIndexOf(".") + 1, fromTailText.Length - fromTailText.LastIndexOf(".") - 1) + "."
            End If

            fullContents += UtilString.getBlank(ForeTailText, True) + RevisionResouce.REV_MARKTAG_PAIR(markType, 0) + UtilString.TrimLeft(ForeTailText)

        End If
        If exceptBlank Then
            fullContents = UtilString.TrimAll(fullContents)
        End If

        Dim temp_cont = ""

        ' For Rev_InsertText, a final period stays outside the mark when the character before it
        ' is not a digit: "text." becomes open + "text" + close + ".", while "2." is wrapped
        ' whole. In the period case, end tags of this type or of Rev_Change already present are
        ' not doubled; in the other case only tags of this type are checked.
        If markType = RevMartType.Rev_InsertText Then
            temp_cont = ""
            Dim temp_text = ""
            temp_text = UtilString.TrimAll(fullContents)

            If temp_text.Length >= 2 AndAlso temp_text.EndsWith(".") AndAlso Not IsNumeric(temp_text.Substring(temp_text.LastIndexOf(".") - 1, 1)) Then
                temp_cont = contentText & fullContents.Substring(0, fullContents.LastIndexOf("."))
                If Not temp_cont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 0)) And Not temp_cont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(RevMartType.Rev_Change, 0)) Then

                    contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 0)
                End If
                contentText &= temp_cont
                If Not temp_cont.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) And Not temp_cont.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(RevMartType.Rev_Change, 1)) Then

                    contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 1)
                End If
                contentText &= fullContents.Substring(fullContents.LastIndexOf("."), fullContents.Length - fullContents.LastIndexOf("."))
            Else
                temp_cont = fullContents
                If Not temp_cont.StartsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 0)) Then
                    contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 0)
                End If
                contentText &= temp_cont
                If Not temp_cont.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) Then
                    contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 1)
                End If
            End If
        Else
            ' Other mark types right-trim the text and add neither tag when it already ends with
            ' this type's close tag.
            temp_cont = UtilString.TrimRight(fullContents)

            If Not temp_cont.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) Then
                contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 0)
            End If

            contentText &= temp_cont

            If Not temp_cont.EndsWith(RevisionResouce.REV_MARKTAG_PAIR(markType, 1)) Then
                contentText &= RevisionResouce.REV_MARKTAG_PAIR(markType, 1)
            End If

        End If

        ' Without exceptBlank the saved blanks are not re-added.
        If exceptBlank Then
            temp_cont = contentText
            rtn_text = ""
            rtn_text &= leadingBlank
            rtn_text &= temp_cont
            rtn_text &= trailingBlank
        Else
            rtn_text = contentText
        End If
        Return rtn_text

    End Function

    ''' <summary>
    ''' Strips the open and close tags of every mark type, or only those of row markIdx when it is
    ''' given, treating REV_MARKTAG_PAIR as rows of open and close pairs. Empty tags are skipped,
    ''' and the loop stops after row markIdx.
    ''' </summary>
    Public Shared Function removeMark(ByVal contents As String, Optional ByVal markIdx As Integer = -1) As String
        Dim startIndx As Integer = 0
        For markCnt As Integer = startIndx To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1
            Dim tag_end As String = RevisionResouce.REV_MARKTAG_PAIR(markCnt, 1)
            Dim tag_stt As String = RevisionResouce.REV_MARKTAG_PAIR(markCnt, 0)
            If tag_stt.Length > 0 And (markIdx = -1 Or markCnt = markIdx) Then
                contents = contents.Replace(tag_stt, "")

            End If
            If tag_end.Length > 0 And (markIdx = -1 Or markCnt = markIdx) Then
                contents = contents.Replace(tag_end, "")
            End If
            If markCnt = markIdx Then Exit For
        Next
        Return contents
    End Function

    ''' <summary>
    ''' Collects, in order, the text between each open tag of markType and the next close tag after
    ''' it: open + "x" + close + "y" + open + "z" + close gives "x" and "z". It stops at an open tag
    ''' with no close tag after it, and also when the remaining text is as long as after the
    ''' previous match.
    ''' </summary>
    Public Shared Function getMarkinList(ByVal contents As String, ByVal markType As RevMartType) As List(Of String)
        Dim contList As List(Of String) = New List(Of String)
        Dim tagMark As String = RevisionResouce.REV_MARKTAG_PAIR(markType, 0)
        Dim tagMarkEnd As String = RevisionResouce.REV_MARKTAG_PAIR(markType, 1)
        Dim contCopy As String = ""

        Do While contents.Contains(tagMark)
            contents = contents.Substring(contents.IndexOf(tagMark) + tagMark.Length)
            If contents.Contains(tagMarkEnd) Then
                contList.Add(contents.Substring(0, contents.IndexOf(tagMarkEnd)))
                contents = contents.Substring(contents.IndexOf(tagMarkEnd) + tagMarkEnd.Length)
                If contCopy.Length = contents.Length Then Exit Do
                contCopy = contents
            Else
                Exit Do
            End If
        Loop

        Return contList
    End Function

End Class
