' Parses one line of law text into a LawPart: it strips a leading scheduled-command prefix,
' classifies the line as image, unnumbered text or numbered item, and splits the item symbol from
' the text after it. Helpers run in a fixed order: getIndexInfo types the line, ITEM_LIST_TYPE
' catches image-list items, ITEM_NO reads the numbers, and getIndexStandardSymbol builds the
' canonical symbol that replaces the written one, which is kept in m_indx_symb_desc. For an
' article (JO) line the parse also builds a cloned first-paragraph child and links it back to the
' article. CONTEXT_TYPE reuses the whole parse only to report the context type.
Imports LawEditor.FrameWork.Com
Partial Public Class IndexParser

#Region "ParseItemCont(innn_data, opt_item_type)"
    ''' <summary>
    ''' Returns a new LawPart built from innn_data; an exception thrown by any step is rethrown, and
    ''' for numbered types whose number was never read it becomes a zero-number error.
    ''' </summary>
    Public Shared Function PARSE_ITEM_CONT(ByVal innn_data As String, Optional ByVal opt_item_type As LawPartType = Nothing) As LawPart
        Dim m_indx_ret As New LawPart
        Dim item_mno As Int32 = 0
        Dim item_sno As Int32 = 0
        m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.IndexCode
        Try
            Dim innn_1stmatch As String = Nothing
            Dim fore_sch_prfx_cmmd As String = Nothing
            innn_1stmatch = innn_data
            ' The matched prefix is removed everywhere it occurs in the working copy, but
            ' innn_data itself keeps it, and later steps still read innn_data.
            fore_sch_prfx_cmmd = UtilString.getFirstMatch(innn_1stmatch, FrameWork.Com.PatternDefined.PTTN_FORE_SCHEDULED_CMMD_PREFIX)
            If fore_sch_prfx_cmmd.Trim.Length > 0 Then
                innn_1stmatch = innn_1stmatch.Replace(fore_sch_prfx_cmmd, "")
            End If
            ' For an enum, Nothing is its zero value, so passing the member whose value is 0
            ' behaves as if no type was given and getIndexInfo decides.
            If opt_item_type = Nothing Then
                getIndexInfo(innn_1stmatch, m_indx_ret.m_indx_type, 0, 0)
            Else
                m_indx_ret.m_indx_type = opt_item_type
            End If

            ' The image test runs first, so a line starting with "<img " is ImageCode even if
            ' getIndexInfo typed it as NULL.
            If innn_1stmatch.IndexOf("<img ") = 0 Then
                m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.ImageCode
            ElseIf m_indx_ret.m_indx_type = LawPartType.NULL Then
                m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
            End If
            ' Starts with the whole text as the symbol and shortens it by type. Each separator
            ' must sit at index 1 to 9 of the trimmed text, so one at index 0 or at 10 or later
            ' falls through to the next rule.
            If innn_1stmatch IsNot Nothing _
                AndAlso m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                m_indx_ret.m_indx_symb = innn_1stmatch
                Dim iPosOfig As Int32 = innn_1stmatch.Trim.IndexOf("(")
                Dim iPosOfig2 As Int32 = innn_1stmatch.Trim.IndexOf(")")
                Dim iPosOfig3 As Int32 = innn_1stmatch.Trim.IndexOf(".")
                Dim iPosOfig4 As Int32 = innn_1stmatch.Trim.IndexOf("<")
                Dim iPosOfig5 As Int32 = innn_1stmatch.Trim.IndexOf(">")

                ' Example: for JO text "A3(Title) body", "(" is at index 2, so the symbol becomes
                ' "A3" with the parenthesis excluded.
                If m_indx_ret.m_indx_type = LawPartType.JO And iPosOfig > 0 And iPosOfig < 10 Then
                    m_indx_ret.m_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf("(")).Trim
                ElseIf (m_indx_ret.m_indx_type = LawPartType.MO Or m_indx_ret.m_indx_type = LawPartType.HO) And iPosOfig3 > 0 And iPosOfig3 < 10 Then
                    ' For MO and HO the dot is kept: "1. text" gives "1.".
                    m_indx_ret.m_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(".") + 1).Trim
                ElseIf (m_indx_ret.m_indx_type = LawPartType.SMO Or m_indx_ret.m_indx_type = LawPartType.SSMO Or m_indx_ret.m_indx_type = LawPartType.SHO Or m_indx_ret.m_indx_type = LawPartType.SSHO) _
                    And iPosOfig2 > 0 And iPosOfig2 < 10 Then
                    ' The closing parenthesis is kept, so "1) text" gives "1)".
                    m_indx_ret.m_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(")") + 1).Trim
                ElseIf m_indx_ret.m_indx_type = LawPartType.HA And iPosOfig4 = 0 And iPosOfig5 > 0 Then
                    ' An HA symbol written as "<...>" at the very start keeps its brackets and is
                    ' not trimmed again.
                    m_indx_ret.m_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(">") + 1)
                ElseIf innn_1stmatch.Trim.Contains(" ") Then
                    m_indx_ret.m_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(" ")).Trim
                End If

            End If
            ' An IndxImg result returns at once with numbers 1 and 0 and IndexCode, overriding any
            ' ImageCode or NoSymbolCode set above and skipping symbol normalisation and
            ' m_indx_else.
            opt_item_type = ITEM_LIST_TYPE(innn_1stmatch.Trim)
            If opt_item_type = LawPartType.IndxImg Then
                m_indx_ret.m_item_mno = 1
                m_indx_ret.m_item_sno = 0
                m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.IndexCode
                m_indx_ret.m_indx_type = LawPartType.IndxImg
                Return m_indx_ret
            End If
            ' item_mno and item_sno stay 0 unless ITEM_NO sets them; the catch block below relies
            ' on that.
            ITEM_NO(innn_1stmatch, m_indx_ret.m_indx_type, item_mno, item_sno)


            ' The symbol as written is saved before it is replaced by the standard form built from
            ' the type and numbers.
            m_indx_ret.m_indx_symb_desc = m_indx_ret.m_indx_symb
            m_indx_ret.m_indx_symb = getIndexStandardSymbol(m_indx_ret.m_indx_type, item_mno, item_sno)


            ' Picks the written form. Example: standard "1)" with data "(1) abc" does not start
            ' with "1)", but its last character ")" is found at index 2, so the written form
            ' becomes "(1)".
            If innn_data.Trim.IndexOf(m_indx_ret.m_indx_symb.Trim) = 0 Then
                m_indx_ret.m_indx_symb_desc = m_indx_ret.m_indx_symb
            ElseIf innn_data.Trim.IndexOf(m_indx_ret.m_indx_symb.Trim.Substring(m_indx_ret.m_indx_symb.Trim.Length - 1)) >= 0 Then
                m_indx_ret.m_indx_symb_desc = innn_data.Substring(0, innn_data.IndexOf(m_indx_ret.m_indx_symb.Trim.Substring(m_indx_ret.m_indx_symb.Trim.Length - 1)) + 1).Trim
            End If

            m_indx_ret.m_item_mno = item_mno
            m_indx_ret.m_item_sno = item_sno

            ' If neither form begins the line, the written form becomes the first N characters of
            ' the text, N being the standard symbol's length.
            If innn_1stmatch.Trim.IndexOf(m_indx_ret.m_indx_symb.Trim) <> 0 AndAlso innn_1stmatch.Trim.IndexOf(m_indx_ret.m_indx_symb_desc.Trim) <> 0 AndAlso innn_1stmatch.Trim.Length >= m_indx_ret.m_indx_symb.Trim.Length Then
                m_indx_ret.m_indx_symb_desc = innn_1stmatch.Trim.Substring(0, m_indx_ret.m_indx_symb.Trim.Length)
            End If
            m_indx_ret.m_is_indx_symb_prn = True
            ' m_indx_else is the text after the first ordinal match of the symbol, untrimmed: "1.
            ' abc" with symbol "1." gives " abc".
            If m_indx_ret.m_indx_symb.Length > 0 Then
                If innn_1stmatch.Contains(m_indx_ret.m_indx_symb) Then
                    Dim ipos1 As Int32 = innn_1stmatch.IndexOf(m_indx_ret.m_indx_symb, StringComparison.Ordinal)
                    Dim ipos2 As Int32 = ipos1 + m_indx_ret.m_indx_symb.Length
                    m_indx_ret.m_indx_else = innn_1stmatch.Substring(ipos2)
                ElseIf innn_1stmatch.Contains(m_indx_ret.m_indx_symb_desc) Then
                    Dim ipos1 As Int32 = innn_1stmatch.IndexOf(m_indx_ret.m_indx_symb_desc, StringComparison.Ordinal)
                    Dim ipos2 As Int32 = ipos1 + m_indx_ret.m_indx_symb_desc.Length
                    m_indx_ret.m_indx_else = innn_1stmatch.Substring(ipos2)
                ElseIf m_indx_ret.m_indx_type = LawPartType.HA AndAlso innn_1stmatch.Trim.IndexOf("<") = 0 AndAlso innn_1stmatch.Trim.IndexOf(">") > 0 Then
                    Dim first1index As String = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(">") + 1)
                    Dim ipos1 As Int32 = innn_1stmatch.IndexOf(first1index)
                    Dim ipos2 As Int32 = ipos1 + first1index.Length
                    m_indx_ret.m_indx_else = innn_1stmatch.Substring(ipos2)
                Else
                    If innn_1stmatch.IndexOf(CStr(m_indx_ret.m_indx_symb.Length)) >= 0 Then
                        m_indx_ret.m_indx_else = innn_1stmatch.Trim.Substring(m_indx_ret.m_indx_symb.Trim.Length)
                    ElseIf innn_1stmatch.IndexOf(" ") >= 0 Then
                        m_indx_ret.m_indx_else = innn_1stmatch.Trim.Substring(innn_1stmatch.Trim.IndexOf(" ") + 1)
                    End If
                End If
            Else
                ' With an empty standard symbol the whole line counts as body text.
                m_indx_ret.m_indx_else = innn_1stmatch
            End If
            m_indx_ret.m_ctxt_cont = innn_1stmatch
            m_indx_ret.m_is_exist_ori = True

            If m_indx_ret.m_indx_type = LawPartType.HA And m_indx_ret.m_item_mno = 1 And m_indx_ret.m_item_sno = 0 And Not innn_1stmatch.Contains("") Then
                m_indx_ret.m_is_indx_symb_prn = False
            End If
            ' An article line is split into its heading and a first paragraph, which becomes the
            ' article's only child.
            If m_indx_ret.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso m_indx_ret.m_indx_type = LawPartType.JO Then
                Dim sub_para_indx_symb As String = ""
                Dim sub_para_ctxt_cont As String = ""
                ' The child starts as a copy of the article's fields and is then overwritten
                ' below.
                Dim sub_para_indx_clon As LawPart = CType(m_indx_ret.Clone(), LawPart)
                ' The marker must not be the last character, so some paragraph text always follows
                ' it.
                If innn_1stmatch.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) AndAlso innn_1stmatch.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1 < innn_1stmatch.Length Then
                    sub_para_indx_symb = innn_1stmatch.Substring(0, innn_1stmatch.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))).Trim()
                    ' Without a parenthesised title the article keeps no text of its own.
                    If sub_para_indx_symb.IndexOf("(") < 0 Then
                        m_indx_ret.m_indx_else = ""
                    End If
                    sub_para_ctxt_cont = innn_1stmatch.Substring(innn_1stmatch.IndexOf(sub_para_indx_symb) + sub_para_indx_symb.Length)
                    sub_para_indx_clon.m_ctxt_cont = sub_para_ctxt_cont
                    ' Skips one character from the start of the marker to get the paragraph body.
                    sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont.Substring(sub_para_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1)
                Else
                    ' Parenthesised title case: "A3(Title) text" gives heading "A3(Title)" and
                    ' content " text". The child hides its symbol because no paragraph symbol was
                    ' written.
                    If innn_1stmatch.IndexOf(")") >= 0 AndAlso innn_1stmatch.IndexOf(")") + 1 <= innn_1stmatch.Length Then
                        If innn_1stmatch.Replace(m_indx_ret.m_indx_symb, "").Trim.StartsWith("(") OrElse innn_1stmatch.Trim.Substring(m_indx_ret.m_indx_symb.Length).Trim.StartsWith("(") Then
                            sub_para_indx_symb = innn_1stmatch.Substring(0, innn_1stmatch.IndexOf(")") + 1)
                            sub_para_ctxt_cont = innn_1stmatch.Substring(innn_1stmatch.IndexOf(")") + 1)
                            sub_para_indx_clon.m_is_indx_symb_prn = False
                            sub_para_indx_clon.m_ctxt_cont = sub_para_ctxt_cont
                            sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont
                            If sub_para_ctxt_cont.Trim.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) = 0 Then
                                sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont.Substring(sub_para_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1)
                            End If
                            ' Jumps past the bracket and space cases so only the first matching
                            ' form is used.
                            GoTo after_if_else
                        End If
                    End If
                    ' Same split as above for a title written in square brackets.
                    If innn_1stmatch.Contains("]") AndAlso innn_1stmatch.IndexOf("]") + 1 <= innn_1stmatch.Length Then
                        If innn_1stmatch.Replace(m_indx_ret.m_indx_symb, "").Trim.StartsWith("[") OrElse innn_1stmatch.Trim.Substring(m_indx_ret.m_indx_symb.Length).Trim.StartsWith("[") Then
                            sub_para_indx_symb = innn_1stmatch.Substring(0, innn_1stmatch.IndexOf("]") + 1)
                            sub_para_ctxt_cont = innn_1stmatch.Substring(innn_1stmatch.IndexOf("]") + 1)
                            sub_para_indx_clon.m_is_indx_symb_prn = False
                            sub_para_indx_clon.m_ctxt_cont = sub_para_ctxt_cont
                            sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont
                            If sub_para_ctxt_cont.Trim.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) = 0 Then
                                sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont.Substring(sub_para_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1)
                            End If
                            GoTo after_if_else
                        End If
                    End If
                    ' Plain case: the heading ends at the first space of the trimmed text.
                    If innn_1stmatch.Trim.Contains(" ") Then
                        sub_para_indx_symb = innn_1stmatch.Trim.Substring(0, innn_1stmatch.Trim.IndexOf(" "))
                        sub_para_ctxt_cont = innn_1stmatch.Trim.Substring(innn_1stmatch.Trim.IndexOf(" ") + 1)
                        If sub_para_indx_symb.IndexOf("(") < 0 Then
                            m_indx_ret.m_indx_else = ""
                        End If
                        sub_para_indx_clon.m_is_indx_symb_prn = False
                        sub_para_indx_clon.m_ctxt_cont = sub_para_ctxt_cont
                        sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont
                        If sub_para_ctxt_cont.Trim.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) = 0 Then
                            sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont.Substring(sub_para_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1)
                        End If
                    End If
                End If
' Every branch, and the case where none matched and the content is still empty, meets here.
after_if_else:
                Dim sub_para_indx_symb_stndr As String = ""
                Dim sub_para_i_indx_type As LawPartType
                Dim sub_para_i_item_mno As Int32
                Dim sub_para_i_item_sno As Int32
                ' The paragraph content is parsed on its own to see whether it starts with an
                ' explicit paragraph number.
                getIndexInfo(sub_para_ctxt_cont.Trim, sub_para_i_indx_type, sub_para_i_item_mno, sub_para_i_item_sno)
                sub_para_indx_symb_stndr = getIndexStandardSymbol(sub_para_i_indx_type, sub_para_i_item_mno, sub_para_i_item_sno)
                ' Only an explicit paragraph numbered above 1 that begins the content replaces the
                ' default. Paragraph 1, or any other start, keeps the implicit first paragraph.
                If sub_para_i_indx_type = LawPartType.HA AndAlso sub_para_i_item_mno > 1 AndAlso sub_para_ctxt_cont.Trim.StartsWith(sub_para_indx_symb_stndr) Then
                    sub_para_indx_clon.m_indx_symb = sub_para_indx_symb_stndr
                    sub_para_indx_clon.m_indx_symb_desc = sub_para_indx_symb_stndr
                    sub_para_indx_clon.m_indx_type = LawPartType.HA
                    sub_para_indx_clon.m_item_mno = sub_para_i_item_mno
                    sub_para_indx_clon.m_item_sno = sub_para_i_item_sno
                    ' The body starts one character past where the standard symbol begins.
                    sub_para_indx_clon.m_indx_else = sub_para_ctxt_cont.Substring(sub_para_ctxt_cont.IndexOf(sub_para_indx_symb_stndr) + 1).Trim
                    sub_para_indx_clon.m_is_indx_symb_prn = True
                Else
                    ' Default: an implicit paragraph 1 whose symbol is the marker; its m_indx_else
                    ' keeps whatever the branch above set.
                    sub_para_indx_clon.m_indx_symb = PatternDefined.INDEX_GIHO_LIST_HANG(0)
                    sub_para_indx_clon.m_indx_symb_desc = PatternDefined.INDEX_GIHO_LIST_HANG(0)
                    sub_para_indx_clon.m_indx_type = LawPartType.HA
                    sub_para_indx_clon.m_item_mno = 1
                    sub_para_indx_clon.m_item_sno = 0
                End If
                ' No child is attached when the content is empty, though m_indx_else changes made
                ' above remain.
                If sub_para_ctxt_cont.Trim.Length > 0 Then

                    If sub_para_indx_symb.Trim.Trim.Length > 0 Then
                        m_indx_ret.m_ctxt_cont = sub_para_indx_symb.Trim
                    End If
                    ' The article's own text becomes the heading minus its symbol, such as the
                    ' "(Title)" part, found by the standard form, then the written form, then by
                    ' length.
                    If sub_para_indx_symb.Contains(m_indx_ret.m_indx_symb) Then
                        m_indx_ret.m_indx_else = UtilString.ReplaceFirst(sub_para_indx_symb, m_indx_ret.m_indx_symb, "", 0).Trim
                    ElseIf sub_para_indx_symb.Length > m_indx_ret.m_indx_symb.Length Then
                        If sub_para_indx_symb.IndexOf(m_indx_ret.m_indx_symb_desc) > 0 Then
                            m_indx_ret.m_indx_else = sub_para_indx_symb.Substring(sub_para_indx_symb.IndexOf(m_indx_ret.m_indx_symb_desc) + m_indx_ret.m_indx_symb_desc.Length).Trim
                        ElseIf sub_para_indx_symb.IndexOf(m_indx_ret.m_indx_symb) > 0 Then
                            m_indx_ret.m_indx_else = sub_para_indx_symb.Substring(sub_para_indx_symb.IndexOf(m_indx_ret.m_indx_symb) + m_indx_ret.m_indx_symb.Length).Trim
                        Else
                            m_indx_ret.m_indx_else = sub_para_indx_symb.Substring(m_indx_ret.m_indx_symb.Length).Trim
                        End If
                    End If

                    ' Any earlier child list on the article is replaced, so the paragraph child is
                    ' its only child.
                    m_indx_ret.m_child_list = New List(Of LawPart)
                    sub_para_indx_clon.m_child_list = New List(Of LawPart)
                    sub_para_indx_clon.m_user_indt_list = New List(Of UserIntent)
                    m_indx_ret.m_child_list.Add(sub_para_indx_clon)
                    sub_para_indx_clon.m_pppp_lawi = m_indx_ret
                    ' The child was already added above, so this check stops it being added a
                    ' second time.
                    If sub_para_indx_clon.m_pppp_lawi IsNot Nothing Then
                        If Not sub_para_indx_clon.m_pppp_lawi.m_child_list.Contains(sub_para_indx_clon) Then
                            sub_para_indx_clon.m_pppp_lawi.m_child_list.Add(sub_para_indx_clon)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' item_mno is still 0 if the failure came before ITEM_NO set it, so any early failure
            ' on these numbered types is reported as a zero-number error.
            If item_mno = 0 AndAlso (m_indx_ret.m_indx_type = LawPartType.IndxHangHo Or m_indx_ret.m_indx_type = LawPartType.IndxJomok Or m_indx_ret.m_indx_type = LawPartType.MO Or m_indx_ret.m_indx_type = LawPartType.Indx_Go Or _
                    m_indx_ret.m_indx_type = LawPartType.JO Or m_indx_ret.m_indx_type = LawPartType.HA Or m_indx_ret.m_indx_type = LawPartType.MO Or m_indx_ret.m_indx_type = LawPartType.HO Or _
                    m_indx_ret.m_indx_type = LawPartType.SMO Or m_indx_ret.m_indx_type = LawPartType.SHO Or m_indx_ret.m_indx_type = LawPartType.SSHO) Then

                ' Message built from the display name of the item type, stating that the type
                ' cannot take number zero.
                Throw New Exception(String.Format("{0}에는 0 {0}가 올 수 없습니다.", ITEM_TYPE_NAME(m_indx_ret.m_indx_type)))
            Else
                Throw ex
            End If

        End Try
        Return m_indx_ret
    End Function
#End Region

    ''' <summary>
    ''' Runs the full parse, including the article split and its exceptions, and keeps only the
    ''' context type.
    ''' </summary>
    Public Shared Function CONTEXT_TYPE(ByVal innn_data As String) As LawCommonCd.ContextType
        Dim m_indx_ret As LawPart = Nothing
        m_indx_ret = PARSE_ITEM_CONT(innn_data)
        Return m_indx_ret.m_ctxt_type
    End Function


End Class
