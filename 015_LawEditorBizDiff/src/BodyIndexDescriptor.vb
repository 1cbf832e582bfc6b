' Builds the index text that opens a revision command for one changed law part, phrased relative
' to the part that came before it. The constructor stores the part, the previous part, the item's
' position, the revision type and area, and the skip and multi-last flags. getIndexDesc first
' finds a reference part pPar, which may be shared with the previous part. It then lifts pPar
' toward its parents under several item-level rules. Finally it joins a "same as" prefix, an upper
' index text and a move text, and passes them through the inherited helpers getCreationCommand,
' conjuctionCommandIndexes and getAdditionalExraCommand.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Partial Public Class BodyIndexDescriptor
    Inherits ICommonIndexDescriptor
    ''' <summary>
    ''' The previous command group; its m_rev_indi_sbr text is searched so that a former-index note
    ''' already written there is not written again.
    ''' </summary>
    Dim m_last_rgrp As RevCommandGroup
    Dim m_law_item As LawPart
    ''' <summary>
    ''' Position of this part among its siblings; any value above zero means an earlier sibling was
    ''' already described, and that changes both the prefix and the all-Ho handling.
    ''' </summary>
    Dim m_law_mem_indx As Integer
    Dim m_total As Integer
    ''' <summary>
    ''' The previously described part, or Nothing; every lookup of a shared index starts from it.
    ''' </summary>
    Dim m_last_law_item As LawPart
    Dim m_rev_type As LawRevPartType
    Dim m_rev_area As LawRevPartArea
    ''' <summary>
    ''' When True, no shared part is searched for, and the "same as" and upper index texts are not
    ''' built.
    ''' </summary>
    Dim m_skip_same As Boolean
    ''' <summary>
    ''' Only read when the shared part is an inserted item of the same index type; it then moves the
    ''' shared part one level up.
    ''' </summary>
    Dim m_has_multi_last As Boolean
    Sub New(ByVal last_rgrp As RevCommandGroup, ByVal law_item As LawPart, ByVal pIdx As Integer, ByVal total As Integer, _
            ByVal last_law As LawPart, ByVal rev_type As LawRevPartType, ByVal rev_area As LawRevPartArea, _
            ByVal skip_same As Boolean, ByVal has_multi_last As Boolean)
        m_last_rgrp = last_rgrp
        m_law_item = law_item
        m_law_mem_indx = pIdx
        m_total = total
        m_last_law_item = last_law
        m_rev_type = rev_type
        m_rev_area = rev_area
        m_skip_same = skip_same
        m_has_multi_last = has_multi_last
        ' m_view_type is inherited; descriptions from this class always use the normal view.
        m_view_type = LawViewType.Normal
    End Sub
    Public Overrides Function getIndexDesc() As String
        Dim same_abbr_desc As String
        Dim pPar As LawPart = Nothing
        Dim b_has_prec As Boolean
        Dim up_desc As String
        Dim move_desc As String
        Dim any_sameindexdesc As String
        Dim has_up_comma As Boolean
        Dim is_create As Boolean
        Dim upparent_cnt As Integer
        Dim add_quote As Boolean

        b_has_prec = False
        upparent_cnt = 0
        same_abbr_desc = ""
        add_quote = True
        ' An inserted part in the main area is described without quotes; every other combination
        ' starts with quotes on.
        If m_rev_type = LawRevPartType.Ins And m_rev_area = LawRevPartArea.Main Then add_quote = False
        Dim ar_flags As Integer
        ' ar_flags is 1 only for a Ho-level item. The casts to LawPartDtl assume that an Item
        ' context always holds a LawPartDtl.
        If m_law_item.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso CType(m_law_item, LawPartDtl).m_indx_type = LawPartType.Ho Then
            ar_flags = 1
        Else
            ar_flags = 0
        End If
        ' A renamed first Ho whose symbol is not parenthesised is described through its parent
        ' instead. The current side checks the item's own flag, and the former side checks its
        ' counterpart m_conn_lawi. This reassigns the field, so the new part is used for the rest
        ' of the call.
        If ar_flags = 1 And CType(m_law_item, LawPartDtl).m_item_mno = 1 And m_rev_type = LawRevPartType.Rnm Then
            If m_law_item.m_is_curr Then
                If CType(m_law_item, LawPartDtl).m_is_indx_symb_prn = False Then
                    m_law_item = m_law_item.m_pppp_lawi
                End If
            ElseIf Not m_law_item.m_conn_lawi Is Nothing Then
                If CType(m_law_item.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = False Then
                    m_law_item = m_law_item.m_pppp_lawi
                End If
            End If
        End If
        ' pPar becomes the part the current item shares with the previous one, as found by
        ' IndexParser.findSameIndex. It stays Nothing when there is no previous item or when
        ' skipping is on.
        If Not m_last_law_item Is Nothing AndAlso m_skip_same = False Then
            pPar = IndexParser.findSameIndex(m_law_item, m_last_law_item, upparent_cnt)

            ' When the shared part is an inserted item of the same index type as this item, and
            ' multi-last is set, the reference moves to its parent, or to Nothing at the top.
            If Not pPar Is Nothing AndAlso pPar.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso _
                m_law_item.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso _
                CType(pPar, LawPartDtl).m_indx_type = CType(m_law_item, LawPartDtl).m_indx_type AndAlso _
                (DiffUtils.hasDiffType(pPar, LawRevPartType.Ins)) AndAlso _
                    m_has_multi_last = True Then
                If Not pPar.m_pppp_lawi Is Nothing Then
                    pPar = pPar.m_pppp_lawi
                Else
                    pPar = Nothing
                End If
            End If
        End If
        ' A shared first Ho that is not inserted and has an unparenthesised symbol is never named
        ' by itself, so its parent is used.
        If Not pPar Is Nothing AndAlso _
            Not pPar.m_pppp_lawi Is Nothing AndAlso _
            pPar.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso _
            CType(pPar, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
            CType(pPar, LawPartDtl).m_item_mno = 1 AndAlso _
            CType(pPar, LawPartDtl).m_is_indx_symb_prn = False AndAlso _
            DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) = False Then
            pPar = pPar.m_pppp_lawi
        End If
        ' Further adjustment applies only when the shared part carries an insert, rename or delete
        ' difference.
        If (m_skip_same = False And (DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) Or _
                                    DiffUtils.hasDiffType(pPar, LawRevPartType.Rnm) Or _
                                    DiffUtils.hasDiffType(pPar, LawRevPartType.Del))) Then
            ' A non-inserted Ho whose counterpart has an unparenthesised symbol gives way to its
            ' parent.
            If Not pPar.m_pppp_lawi Is Nothing AndAlso _
                CType(pPar, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
                Not pPar.m_conn_lawi Is Nothing AndAlso _
                CType(pPar.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = False AndAlso _
                DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) = False Then
                pPar = pPar.m_pppp_lawi
            ElseIf m_rev_type = LawRevPartType.Ins Then
                If Not pPar Is Nothing AndAlso CType(m_law_item, LawPartDtl).m_indx_type = CType(pPar, LawPartDtl).m_indx_type Then
                    If Not m_last_law_item Is Nothing AndAlso Not m_last_law_item.m_conn_lawi Is Nothing Then
                        If (DiffUtils.hasDiffType(m_last_law_item, LawRevPartType.Ins) And m_last_law_item.sameIndexAs(m_law_item)) Or _
                            (DiffUtils.hasDiffType(m_last_law_item.m_conn_lawi, LawRevPartType.Ins) And _
                             m_last_law_item.m_conn_lawi.sameIndexAs(m_law_item)) Then
                            pPar = Nothing
                        End If
                    Else
                        pPar = Nothing
                    End If
                End If
            End If
        End If
        ' The lifting rules run again, but only when the current item has a parent, because a
        ' top-level item has nothing above it to describe.
        If Not pPar Is Nothing Then
            If Not m_law_item.m_pppp_lawi Is Nothing Then
                If Not pPar.m_pppp_lawi Is Nothing AndAlso _
                    pPar.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso _
                    CType(pPar, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
                    CType(pPar, LawPartDtl).m_item_mno = 1 AndAlso _
                    CType(pPar, LawPartDtl).m_is_indx_symb_prn = False AndAlso _
                    DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) = False Then
                    pPar = pPar.m_pppp_lawi
                ElseIf Not pPar.m_pppp_lawi Is Nothing AndAlso _
                    CType(pPar, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
                     DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) = True Then
                    Dim b1 As Boolean
                    Dim b2 As Boolean
                    b1 = CType(pPar, LawPartDtl).m_is_indx_symb_prn = False
                    b2 = Not pPar.m_conn_lawi Is Nothing AndAlso CType(pPar.m_conn_lawi, LawPartDtl).m_is_indx_symb_prn = False
                    If (b1 Or b2) Then
                        pPar = pPar.m_pppp_lawi

                    End If
                End If
            End If
            ' The prefix is built unless skipping is on, or unless this is an insert whose
            ' previous item is missing, has no counterpart, or shares this item's index.
            If m_skip_same = False And _
                Not (m_rev_type = LawRevPartType.Ins AndAlso (m_last_law_item Is Nothing OrElse m_last_law_item.m_conn_lawi Is Nothing OrElse m_last_law_item.sameIndexAs(m_law_item))) Then
                Dim s_is_total_diff_reverse As Boolean
                s_is_total_diff_reverse = True
                ' The prefix stays on (True) except in one case. That case needs a later sibling
                ' under the same parent as the previous item, where either both are the same part
                ' or both have main-area differences. The previous description already covers them
                ' then.
                If m_law_mem_indx > 0 AndAlso Not m_last_law_item Is Nothing AndAlso _
                    Not m_last_law_item.m_pppp_lawi Is Nothing AndAlso _
                    Not m_law_item.m_pppp_lawi Is Nothing AndAlso m_law_item.m_pppp_lawi.Equals(m_last_law_item.m_pppp_lawi) = True Then
                    If m_law_item.Equals(m_last_law_item) = True Then
                        s_is_total_diff_reverse = False
                    Else
                        If DiffUtils.hasDiffArea(m_law_item, LawRevPartArea.Main) = True Then
                            If DiffUtils.hasDiffArea(m_last_law_item, LawRevPartArea.Main) = True Then
                                s_is_total_diff_reverse = False
                            End If
                        End If
                    End If
                End If
                If s_is_total_diff_reverse Then
                    Dim preserved_str_abbr_desc As String = ""
                    Dim preserved_str_indexdesc As String = ""
                    ' The abbreviated type text of the shared part; when it is empty, no prefix is
                    ' made.
                    preserved_str_abbr_desc = IndexParser.ITEM_TYPE_ABBR_DESC(pPar)
                    ' An inserted shared part also gets a parenthesised former-index note, built
                    ' from the counterpart when pPar is on the former side.
                    If DiffUtils.hasDiffType(pPar, LawRevPartType.Ins) Then
                        If pPar.m_is_curr = False AndAlso Not pPar.m_conn_lawi Is Nothing Then
                            preserved_str_indexdesc = "(종전의 " & IndexParser.getLawIndexDesc(pPar.m_conn_lawi, False, True).Trim & ")"
                        Else
                            preserved_str_indexdesc = "(종전의 " & IndexParser.getLawIndexDesc(pPar, False, True).Trim & ")"
                        End If
                        ' The note is cleared if the last group's text already contains it, so it
                        ' appears only once per group.
                        If Not m_last_rgrp Is Nothing AndAlso m_last_rgrp.m_rev_indi_sbr.ToString.IndexOf(preserved_str_indexdesc) >= 0 Then
                            preserved_str_indexdesc = ""
                        End If
                    End If
                    If preserved_str_abbr_desc.Trim.Length > 0 Then
                        ' The result is SameAs, a space, the type text, the optional note and a
                        ' trailing space; later steps trim or extend that trailing space.
                        same_abbr_desc = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs & " " & preserved_str_abbr_desc & preserved_str_indexdesc & " "
                        If m_rev_type <> LawRevPartType.Delete Then
                            preserved_str_abbr_desc = preserved_str_abbr_desc & " "
                        End If
                    Else
                        m_skip_same = False
                    End If
                End If
            End If
        End If
        any_sameindexdesc = ""
        has_up_comma = False
        If m_skip_same = False Then
            If Not pPar Is Nothing Then
                ' upparent_cnt is reset to the depth of pPar (the size of its parent list) before
                ' each upper description is requested.
                upparent_cnt = pPar.getParentLawList(False, True).Count
            End If
            ' Revisions aimed at an upper-level area (Ho, Mok, Dan, Bu, Gan or article) describe
            ' the item itself. An unparenthesised first Ho with a shared part gets no upper text.
            If m_rev_area = LawRevPartArea.UpperHo Or m_rev_area = LawRevPartArea.UpperMok Or _
               m_rev_area = LawRevPartArea.UpperDan Or m_rev_area = LawRevPartArea.UpperBu Or _
               m_rev_area = LawRevPartArea.UpperGan Or m_rev_area = LawRevPartArea.UpperArt Then
                If Not pPar Is Nothing AndAlso _
                    m_law_item.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso CType(m_law_item, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso CType(m_law_item, LawPartDtl).m_item_mno = 1 AndAlso _
                    CType(m_law_item, LawPartDtl).m_is_indx_symb_prn = False Then
                ElseIf Not m_law_item.m_pppp_lawi Is Nothing And m_rev_area = LawRevPartArea.Body Then
                    any_sameindexdesc = IndexParser.getUpperIndexDesc(m_law_item.m_pppp_lawi, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, add_quote, False)
                    any_sameindexdesc = any_sameindexdesc.Trim
                    pPar = m_law_item.m_pppp_lawi
                Else
                    ' The upper text is built from the item, and pPar then becomes the item, so
                    ' later steps count depth from it.
                    any_sameindexdesc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, add_quote, False)
                    any_sameindexdesc = any_sameindexdesc.Trim
                    pPar = m_law_item
                End If
            Else
                ' For body-level areas the description starts from the parent. Nothing is added
                ' when the shared part exists and the parent is an unparenthesised first Ho.
                If Not m_law_item.m_pppp_lawi Is Nothing Then
                    If Not m_law_item.m_pppp_lawi Is Nothing AndAlso _
                    DiffUtils.hasDiffType(m_law_item.m_pppp_lawi, LawRevPartType.Ins) AndAlso _
                    m_law_item.m_pppp_lawi.m_is_curr AndAlso m_law_item.m_pppp_lawi.m_conn_lawi Is Nothing = False Then
                        ' An item without a counterpart of its own is described from its parent's
                        ' counterpart, that parent included.
                        any_sameindexdesc = IndexParser.getUpperIndexDesc(If(m_law_item.m_conn_lawi, m_law_item.m_pppp_lawi.m_conn_lawi), m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, m_law_item.m_conn_lawi Is Nothing, True, False)
                        any_sameindexdesc = any_sameindexdesc.Trim
                        pPar = m_law_item.m_pppp_lawi
                    ElseIf Not pPar Is Nothing AndAlso _
                    Not m_law_item.m_pppp_lawi Is Nothing AndAlso _
                    m_law_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.Item AndAlso _
                    CType(m_law_item.m_pppp_lawi, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
                    CType(m_law_item.m_pppp_lawi, LawPartDtl).m_item_mno = 1 AndAlso _
                    CType(m_law_item.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn = False Then
                    Else
                        ' When the parent is on the current side and has a counterpart, the item's
                        ' parent link itself is rewritten to that counterpart. This change stays
                        ' on the LawPart after this call returns.
                        If Not m_law_item.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso _
                            m_law_item.m_pppp_lawi.m_is_curr Then
                            m_law_item.m_pppp_lawi = m_law_item.m_pppp_lawi.m_conn_lawi
                        End If
                        ' With no shared part and a delete difference in the UpperEtc area, the
                        ' item is described from itself rather than from its parent.
                        If pPar Is Nothing And _
                            DiffUtils.hasDiffType(m_law_item, LawRevPartType.Delete, LawRevPartArea.UpperEtc, Nothing) Then
                            any_sameindexdesc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, True, False)
                            any_sameindexdesc = any_sameindexdesc.Trim
                            pPar = m_law_item
                        ElseIf pPar Is Nothing Or _
                                    DiffUtils.hasDiffType(m_law_item, LawRevPartType.Delete, LawRevPartArea.Main, Nothing) Or _
                                    DiffUtils.hasDiffType(m_law_item, LawRevPartType.Insert, LawRevPartArea.Main, Nothing) Or _
                                    DiffUtils.hasDiffType(m_law_item, LawRevPartType.Insert, LawRevPartArea.Reference, Nothing) Then
                            any_sameindexdesc = IndexParser.getUpperIndexDesc(m_law_item.m_pppp_lawi, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, True, False)
                            any_sameindexdesc = any_sameindexdesc.Trim
                            pPar = m_law_item.m_pppp_lawi
                        Else
                            ' Here pPar is never Nothing, because the previous branch caught that
                            ' case. The parent is described with the flag False. pPar moves to the
                            ' grandparent when the grandparent lies deeper (it has more ancestors
                            ' than pPar).
                            any_sameindexdesc = IndexParser.getUpperIndexDesc(m_law_item.m_pppp_lawi, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, False, True, False)
                            any_sameindexdesc = any_sameindexdesc.Trim
                            If Not m_law_item.m_pppp_lawi Is Nothing AndAlso Not m_law_item.m_pppp_lawi.m_pppp_lawi Is Nothing AndAlso _
                                pPar.getParentLawList(False, True).Count < m_law_item.m_pppp_lawi.m_pppp_lawi.getParentLawList(False, True).Count Then
                                pPar = m_law_item.m_pppp_lawi.m_pppp_lawi
                            End If
                        End If
                    End If
                End If
            End If
            If any_sameindexdesc Is Nothing = False AndAlso any_sameindexdesc.Trim.Length > 0 Then has_up_comma = True
            ' The prefix and the upper text are joined by a single space after trailing blanks are
            ' removed.
            If same_abbr_desc Is Nothing = False AndAlso same_abbr_desc.Trim.Length > 0 Then
                same_abbr_desc = UtilString.TrimRight(same_abbr_desc) & " "
            End If
            same_abbr_desc = same_abbr_desc & any_sameindexdesc
            ' Under a parent that is not an Item, the text is trimmed to exactly one trailing
            ' space.
            If Not m_law_item.m_pppp_lawi Is Nothing AndAlso _
                m_law_item.m_pppp_lawi.m_ctxt_type <> LawCommonCd.ContextType.Item Then
                same_abbr_desc = same_abbr_desc.Trim & " "
            End If
        End If
        b_has_prec = False
        ' getCreationCommand receives the prefix, the reference part, the depth and the skip flag
        ' built so far.
        b_has_prec = getCreationCommand(same_abbr_desc, m_law_item, m_rev_type, m_rev_area, LawViewType.Normal, add_quote, pPar, upparent_cnt, m_skip_same)

        ' Without a shared part, the parent becomes the reference, so the depth below is taken
        ' from it.
        If pPar Is Nothing And Not m_law_item.m_pppp_lawi Is Nothing Then
            pPar = m_law_item.m_pppp_lawi
        End If
        Dim parList3 As List(Of LawPart)
        If Not pPar Is Nothing Then
            parList3 = Nothing
            parList3 = pPar.getParentLawList(False, True)
            If Not parList3 Is Nothing Then
                upparent_cnt = pPar.getParentLawList(False, True).Count
            End If
        End If

        ' An inserted Item or Subitem1 with a parent is described relative to that parent. Its
        ' depth is its own ancestor count minus one; for example, 3 ancestors give 2.
        If (m_rev_type = LawRevPartType.Ins) And m_skip_same = False Then
            If m_law_item.m_ctxt_type = LawCommonCd.ContextType.Item Or m_law_item.m_ctxt_type = LawCommonCd.ContextType.Subitem1 Then
                If Not m_law_item.m_pppp_lawi Is Nothing Then
                    up_desc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, m_law_item.m_pppp_lawi, m_law_item.getParentLawList(False, True).Count - 1, LawCommonCd.ContextType.Base, False, add_quote, False)
                Else
                    up_desc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, False, add_quote, False)
                End If
            Else
                ' For other inserted parts, "의 " is appended to a non-empty prefix unless the
                ' prefix already ends in "에".
                If same_abbr_desc.Trim.EndsWith("에") = False And same_abbr_desc.Trim.Length > 0 Then
                    same_abbr_desc = UtilString.TrimRight(same_abbr_desc) & "의 "
                End If
                up_desc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, add_quote, False)
            End If
            ' A space is inserted before up_desc unless up_desc begins with "의", an upper text was
            ' already added, the prefix ends in a space, or the prefix is empty.
            If up_desc.Trim.StartsWith("의") = False And has_up_comma = False And same_abbr_desc.EndsWith(" ") = False _
                And same_abbr_desc.Length > 0 Then
                same_abbr_desc = same_abbr_desc & " "
            End If
            same_abbr_desc = same_abbr_desc & up_desc
        End If
        move_desc = ""
        ' VB's And binds tighter than Or, so this is true for any non-upper area, or when pPar
        ' exists and its index differs from the item's.
        If m_rev_area <> LawRevPartArea.UpperHo And _
            m_rev_area <> LawRevPartArea.UpperMok And _
            m_rev_area <> LawRevPartArea.UpperDan And _
            m_rev_area <> LawRevPartArea.UpperBu And _
            m_rev_area <> LawRevPartArea.UpperGan And _
            m_rev_area <> LawRevPartArea.UpperArt Or _
            (Not pPar Is Nothing AndAlso pPar.sameIndexAs(m_law_item) = False) Then
            ' Insert, which is distinct from Ins, always drops quotes in the move text.
            If m_rev_type = LawRevPartType.Insert Then add_quote = False
            is_create = True
            ' No creation wording is used when the reference is a Gan and the parent is an
            ' unparenthesised Ho.
            If Not pPar Is Nothing AndAlso CType(pPar, LawPartDtl).m_indx_type = LawPartType.Gan And _
                Not m_law_item.m_pppp_lawi Is Nothing AndAlso _
                CType(m_law_item.m_pppp_lawi, LawPartDtl).m_indx_type = LawPartType.Ho AndAlso _
                CType(m_law_item.m_pppp_lawi, LawPartDtl).m_is_indx_symb_prn = False Then
                is_create = False
            ElseIf Not m_law_item.m_conn_lawi Is Nothing AndAlso _
                    m_law_item.m_conn_lawi.m_child_list Is Nothing = False AndAlso _
                    m_law_item.m_conn_lawi.m_child_list.Count > 0 Then
                is_create = False
                Dim clawi1 As LawPart
                For Each clawi1 In m_law_item.m_conn_lawi.m_child_list
                    If clawi1.m_is_exist_ori Then
                        If CType(clawi1, LawPartDtl).m_indx_else Is Nothing = False AndAlso CType(clawi1, LawPartDtl).m_indx_else.Trim.Length > 0 AndAlso _
                        UtilString.removeBlank(CType(clawi1, LawPartDtl).m_indx_else).Trim.IndexOf("삭제") <> 0 AndAlso _
                        UtilString.removeBlank(CType(clawi1, LawPartDtl).m_indx_else).Trim.IndexOf("<") <> 0 Then
                            is_create = True
                            Exit For
                        End If
                    End If
                Next
            End If
            ' move_desc is empty whenever the area condition above fails.
            move_desc = IndexParser.getUpperIndexDesc(m_law_item, m_rev_type, pPar, upparent_cnt, LawCommonCd.ContextType.Base, True, add_quote, is_create)
        End If

        Dim oUtil As New RevisionOthrUtil
        ' When the whole new law consists of Ho items, the move text is dropped and " 각 호" is
        ' added to a non-empty prefix.
        If oUtil.isNewLawAllHo(m_law_item) = True Then
            ' They are named once, by the first of them.
            If m_law_mem_indx > 0 AndAlso m_last_law_item IsNot Nothing AndAlso m_last_law_item.m_pppp_lawi Is m_law_item.m_pppp_lawi Then Return ""
            move_desc = ""
            If same_abbr_desc.Length > 0 Then
                same_abbr_desc = same_abbr_desc & " 각 호"
            End If
        End If
        ' The prefix and the move text are combined, extra command text is added, and leading
        ' blanks are trimmed from the result.
        conjuctionCommandIndexes(same_abbr_desc, move_desc)
        getAdditionalExraCommand(m_law_item, same_abbr_desc, m_rev_type, m_rev_area, LawViewType.Normal)
        Return UtilString.TrimLeft(same_abbr_desc)
    End Function
    
End Class
