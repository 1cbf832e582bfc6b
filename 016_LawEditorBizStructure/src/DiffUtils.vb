' Compares two versions of a law text and maintains the LawPart trees that hold them, through
' shared methods with no state of their own. Similarity is scored by taking the longest common run
' of phrases or characters and recursing on the remainders on each side, and groups of differing
' WordProps become WordChanges records with character offsets. DiffProps lookups often also
' consult the parent (m_pppp_lawi) of an HA part numbered 1 whose symbol is not printed. Label
' paths are resolved to parts, and parts are inserted into ordered lists while m_prev_lawi,
' m_next_lawi, m_sort_indx and the m_conn_lawi pairing between versions are kept in step.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class DiffUtils

    ''' <summary>
    ''' Scores how many phrases two lists share in order. It finds the longest run of consecutive
    ''' equal m_phra_text values, with the earliest run winning ties, then recurses on the parts
    ''' before the run on both sides and after it on both sides, adding the results. Example:
    ''' ["a","b","c"] against ["x","b","c"] gives a best run of 2 at index 1 on both sides; the left
    ''' parts ["a"] and ["x"] score 0 and nothing is left on the right, so the result is 2.
    ''' </summary>
    Public Shared Function calcEqualCount(ByVal innn_now_list As List(Of WordProps), ByVal rev_list As List(Of WordProps)) As Integer
        Dim equal_cnt As Integer
        ' The four bounds stay at -1 when no phrase matches at all, which makes the check before
        ' the recursive calls fail, so 0 is returned.
        Dim max_equal_oriFrom As Integer = -1
        Dim max_equal_oriTo As Integer = -1
        Dim max_equal_modFrom As Integer = -1
        Dim max_equal_modTo As Integer = -1
        Dim equl_cnt As Integer
        Dim cmpr_phra_text As String

        equal_cnt = 0
        equl_cnt = 0
        cmpr_phra_text = ""
        If innn_now_list IsNot Nothing AndAlso rev_list IsNot Nothing Then
            ' equl_cnt is reset for each starting phrase, while equal_cnt holds the best run
            ' length found so far and becomes the base of the returned score.
            For cur_indx As Integer = 0 To innn_now_list.Count - 1
                equl_cnt = 0
                For rev_indx As Integer = 0 To rev_list.Count - 1
                    cmpr_phra_text = innn_now_list(cur_indx).m_phra_text
                    If cmpr_phra_text.Equals(rev_list(rev_indx).m_phra_text) Then
                        ' When this loop ends early, equl_cnt is the offset of the first mismatch
                        ' or of the first position past rev_list, which equals the run length.
                        ' When it completes, VB leaves the counter one past the upper bound, which
                        ' is the number of phrases from cur_indx to the end. For the last phrase
                        ' the range is empty and equl_cnt stays 1.
                        For equl_cnt = 1 To innn_now_list.Count - cur_indx - 1
                            If rev_indx + equl_cnt >= rev_list.Count Then Exit For
                            If Not innn_now_list(cur_indx + equl_cnt).m_phra_text.Equals(rev_list(rev_indx + equl_cnt).m_phra_text) Then
                                Exit For
                            End If
                        Next
                        ' The strict comparison keeps the first run found among runs of equal
                        ' length: the lowest cur_indx, then the lowest rev_indx.
                        If equl_cnt > equal_cnt Then
                            max_equal_oriFrom = cur_indx
                            max_equal_oriTo = cur_indx + equl_cnt - 1
                            max_equal_modFrom = rev_indx
                            max_equal_modTo = rev_indx + equl_cnt - 1
                            equal_cnt = equl_cnt
                        End If
                    End If
                Next
            Next
            ' A best run that begins at a whitespace-only first phrase of innn_now_list counts one
            ' less, so a leading blank phrase does not add to the score. Example: [" ","b"]
            ' against [" ","b"] scores 1, not 2.
            If innn_now_list.Count > 0 AndAlso max_equal_oriFrom = 0 AndAlso innn_now_list(0).m_phra_text.Trim.Length = 0 Then
                equal_cnt -= 1
            End If
            ' Recursion needs valid bounds on both sides; with no match, the -1 values skip it.
            If max_equal_oriFrom >= 0 AndAlso max_equal_modFrom >= 0 AndAlso max_equal_oriFrom <= max_equal_oriTo AndAlso max_equal_modFrom <= max_equal_modTo Then
                If max_equal_oriFrom > 0 AndAlso max_equal_modFrom > 0 Then
                    ' The left remainders are compared only when both lists have phrases before
                    ' the run; a remainder on one side only has nothing to match.
                    equal_cnt += calcEqualCount(innn_now_list.GetRange(0, max_equal_oriFrom), rev_list.GetRange(0, max_equal_modFrom))
                End If
                ' Likewise, the right remainders need at least one phrase after the run on both
                ' sides; GetRange passes new lists holding just those phrases.
                If max_equal_oriTo < innn_now_list.Count - 1 AndAlso max_equal_modTo < rev_list.Count - 1 Then
                    equal_cnt += calcEqualCount(innn_now_list.GetRange(max_equal_oriTo + 1, innn_now_list.Count - max_equal_oriTo - 1), _
                                                rev_list.GetRange(max_equal_modTo + 1, rev_list.Count - max_equal_modTo - 1))
                End If
            End If
        End If
        Return equal_cnt
    End Function
    ''' <summary>
    ''' Builds one WordChanges per difference group found in innn_law_item.m_word_prop_list, pairing
    ''' this part's group text with the same group's text in its connected part m_conn_lawi. For
    ''' each new group id on a word flagged m_is_diff, this side's phrases plus separators become
    ''' m_revv_data and the connected side's become m_curr_data, with the character counts before
    ''' each as offsets. Earlier changes in all_revw_list are then applied to m_revv_data. The entry
    ''' is kept only if the two texts still differ and its m_is_frhd equals is_fore_text.
    ''' </summary>
    Public Shared Function getWordChangeList(ByVal innn_law_item As LawPart, ByVal is_fore_text As Boolean, all_revw_list As List(Of WordChanges), is_trim_cont As Boolean) As List(Of WordChanges)
        Dim revw_list As New List(Of WordChanges)
        Dim revw_item As New WordChanges
        Dim diff_grp_name As Integer
        Dim ori_revl_word As WordProps
        Dim rev_cnt As Integer
        Dim rev_str As String
        Dim has_sprn As Boolean
        Dim cmpr_rev_cnt As Integer
        Dim cmpr_rev_str As String
        Dim cmpr_and_revl_word As WordProps
        Dim rev_indx_str As String
        Dim indx_rev_intt As Integer
        Dim is_found_same_diff As Boolean
        Dim hasDiff As Boolean
        Dim indx As Integer
        Dim gap_yn As Boolean

        Try
            ' Nothing is produced unless both this part and its connected part have word lists; in
            ' that case the empty list is returned.
            If innn_law_item IsNot Nothing AndAlso innn_law_item.m_word_prop_list IsNot Nothing AndAlso _
                innn_law_item.m_conn_lawi IsNot Nothing AndAlso innn_law_item.m_conn_lawi.m_word_prop_list IsNot Nothing Then
                ' Only the last processed group id is remembered. Consecutive words of one group
                ' therefore yield one entry, while a group id that reappears after a different one
                ' is processed again. Example: groups 0, 0, 1, 0 on diff words give entries for 0,
                ' 1 and 0.
                diff_grp_name = -1
                For indx = 0 To innn_law_item.m_word_prop_list.Count - 1
                    ori_revl_word = innn_law_item.m_word_prop_list(indx)
                    If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_is_diff = True And Not ori_revl_word.m_diff_grp = diff_grp_name Then
                        rev_cnt = 0
                        cmpr_rev_cnt = 0
                        rev_str = ""
                        cmpr_rev_str = ""
                        hasDiff = False
                        is_found_same_diff = False
                        has_sprn = False
                        gap_yn = False
                        diff_grp_name = ori_revl_word.m_diff_grp
                        revw_item = New WordChanges
                        ' The offset on this side is seeded with the length of
                        ' UtilString.getBlank(m_indx_else, True), so m_indx_else contributes to
                        ' m_bef_rev_cnt before the word list is counted.
                        If innn_law_item.m_indx_else IsNot Nothing AndAlso innn_law_item.m_indx_else.Length > 0 Then
                            rev_cnt = UtilString.getBlank(innn_law_item.m_indx_else, True).Length
                        End If
                        ' Words before the group's first member add their phrase and separator
                        ' lengths to rev_cnt. Once the group has started, the first non-member
                        ' ends the scan, so only the group's first contiguous block is collected.
                        ' Members must also share m_is_frhd with the starting word, which keeps
                        ' head and tail words with the same group id apart.
                        For dndx As Integer = 0 To innn_law_item.m_word_prop_list.Count - 1
                            cmpr_and_revl_word = innn_law_item.m_word_prop_list(dndx)
                            If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_diff_grp = cmpr_and_revl_word.m_diff_grp And _
                                ori_revl_word.m_is_frhd = cmpr_and_revl_word.m_is_frhd Then
                                is_found_same_diff = True
                                rev_str = rev_str & cmpr_and_revl_word.m_phra_text & cmpr_and_revl_word.m_sepr_char
                                If cmpr_and_revl_word.m_acuracy < 100 Then hasDiff = True
                                ' The m_has_intt, m_intt_indx and m_intt_text values come from the
                                ' first member whose m_has_intt is True. Until one is found, each
                                ' member overwrites them, so when none is set the last member's
                                ' values are kept.
                                If Not has_sprn = True Then
                                    has_sprn = cmpr_and_revl_word.m_has_intt
                                    indx_rev_intt = cmpr_and_revl_word.m_intt_indx
                                    rev_indx_str = cmpr_and_revl_word.m_intt_text
                                End If
                            Else
                                If is_found_same_diff = True Then Exit For
                                rev_cnt += cmpr_and_revl_word.m_phra_text.Length + cmpr_and_revl_word.m_sepr_char.Length
                            End If
                        Next

                        ' When the part is split into head and tail, the area comes from
                        ' m_frhd_data for head words and from the first m_rrtl_list entry
                        ' otherwise. With an empty m_rrtl_list, the area keeps the value a new
                        ' WordChanges starts with.
                        If innn_law_item.m_hdtl_split Then
                            If ori_revl_word.m_is_frhd Then
                                revw_item.m_rev_area = innn_law_item.m_frhd_data.m_hdtl_type
                            Else
                                If (innn_law_item.m_rrtl_list.Count > 0) Then
                                    revw_item.m_rev_area = innn_law_item.m_rrtl_list(0).m_hdtl_type
                                End If
                            End If
                        Else
                            revw_item.m_rev_area = LawRevPartArea.None
                        End If

                        ' A group text starting with a space adds the length of
                        ' UtilString.getBlank(rev_str, True) to its offset; this happens before
                        ' the optional Trim below.
                        If rev_str.StartsWith(" ") Then rev_cnt += UtilString.getBlank(rev_str, True).Length
                        revw_item.m_is_frhd = ori_revl_word.m_is_frhd
                        revw_item.m_bef_rev_cnt = rev_cnt
                        revw_item.m_revv_data = rev_str
                        If is_trim_cont Then
                            revw_item.m_revv_data = revw_item.m_revv_data.Trim
                        End If
                        revw_item.m_has_intt = has_sprn
                        revw_item.m_intt_indx = indx_rev_intt
                        revw_item.m_intt_text = rev_indx_str

                        is_found_same_diff = False
                        ' The connected side is collected the same way, with its own seed from its
                        ' m_indx_else. is_found_same_diff is reset first so that the early exit
                        ' works for this second scan.
                        If innn_law_item.m_conn_lawi IsNot Nothing AndAlso _
                            innn_law_item.m_conn_lawi.m_indx_else IsNot Nothing AndAlso innn_law_item.m_conn_lawi.m_indx_else.Length > 0 Then

                            cmpr_rev_cnt = UtilString.getBlank(innn_law_item.m_conn_lawi.m_indx_else, True).Length
                        End If
                        For dndx As Integer = 0 To innn_law_item.m_conn_lawi.m_word_prop_list.Count - 1
                            cmpr_and_revl_word = innn_law_item.m_conn_lawi.m_word_prop_list(dndx)
                            If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_diff_grp = cmpr_and_revl_word.m_diff_grp And _
                                ori_revl_word.m_is_frhd = cmpr_and_revl_word.m_is_frhd Then
                                If cmpr_and_revl_word.m_acuracy < 100 Then gap_yn = True
                                is_found_same_diff = True
                                cmpr_rev_str = cmpr_rev_str & cmpr_and_revl_word.m_phra_text & cmpr_and_revl_word.m_sepr_char
                            Else
                                If is_found_same_diff = True Then Exit For
                                cmpr_rev_cnt += cmpr_and_revl_word.m_phra_text.Length + cmpr_and_revl_word.m_sepr_char.Length
                            End If
                        Next
                        ' The right trim is applied only when some text precedes the group on the
                        ' connected side, that is, when cmpr_rev_cnt is above 0 after the scan.
                        If cmpr_rev_cnt > 0 Then
                            cmpr_rev_str = UtilString.TrimRight(cmpr_rev_str)
                        End If
                        If cmpr_rev_str.StartsWith(" ") Then cmpr_rev_cnt += UtilString.getBlank(cmpr_rev_str, True).Length
                        revw_item.m_diff_grp = ori_revl_word.m_diff_grp
                        revw_item.m_bef_ori_cnt = cmpr_rev_cnt
                        revw_item.m_curr_data = cmpr_rev_str
                        If is_trim_cont Then
                            revw_item.m_curr_data = revw_item.m_curr_data.Trim
                        End If
                        ' Every change in all_revw_list is applied in list order through
                        ' UtilString.replaceAll, turning its m_curr_data into its m_revv_data, so
                        ' later replacements see the results of earlier ones. An item whose
                        ' modified text becomes equal to the current text this way is dropped
                        ' below.
                        If all_revw_list IsNot Nothing AndAlso all_revw_list.Count > 0 Then
                            For Each aitm As WordChanges In all_revw_list
                                revw_item.m_revv_data = UtilString.replaceAll(revw_item.m_revv_data, aitm.m_curr_data, aitm.m_revv_data)
                            Next
                        End If
                        ' With is_trim_cont, the comparison ignores surrounding whitespace;
                        ' otherwise it is exact. Example: " abc" against "abc" is dropped only
                        ' when trimming.
                        If (is_trim_cont And Not revw_item.m_revv_data.Trim.Equals(revw_item.m_curr_data.Trim)) Or _
                        (Not is_trim_cont And Not revw_item.m_revv_data.Equals(revw_item.m_curr_data)) Then
                            ' All groups are processed, but only those on the requested side, head
                            ' or not head, are returned.
                            If is_fore_text = ori_revl_word.m_is_frhd Then
                                revw_list.Add(revw_item)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            Throw ex3
        End Try
        ' A ThreadInterruptedException ends the work quietly and the entries built so far are
        ' returned. Other exceptions, apart from ThreadAbortException, are rethrown to the caller.
        Return revw_list
    End Function
    ''' <summary>
    ''' Uses the same grouping as the LawPart overload, with the sides the other way round:
    ''' oriSplitData's group text becomes m_curr_data and modSplitData's becomes m_revv_data. Both
    ''' offsets are shifted by their side's m_bndry_posi. There is no seed from m_indx_else, no head
    ''' or tail area, and no is_fore_text filter, so entries from both sides of the head split are
    ''' returned. Non-head words are also matched by m_tail_rvar.
    ''' </summary>
    Public Shared Function getWordChangeList(ByVal oriSplitData As TextSplitData, ByVal modSplitData As TextSplitData, _
                                             Optional ByVal allPartRevWordList As List(Of WordChanges) = Nothing, _
                                             Optional trimContents As Boolean = True) As List(Of WordChanges)
        Dim revw_list As New List(Of WordChanges)
        Dim revl_word_item As New WordChanges
        Dim diff_grp_name As Integer
        Dim ori_word_list As List(Of WordProps)
        Dim ori_revl_word_list As List(Of WordProps)
        Dim ori_revl_word As WordProps
        Dim rev_cnt As Integer
        Dim rev_str As String
        Dim has_sprn As Boolean
        Dim cmpr_rev_cnt As Integer
        Dim cmpr_rev_str As String
        Dim cmpr_and_revl_word As WordProps
        Dim rev_indx_str As String
        Dim indx_rev_intt As Integer
        Dim is_found_same_diff As Boolean
        Dim hasDiff As Boolean
        Dim indx As Integer
        Dim gap_yn As Boolean

        Try
            ' A missing input returns Nothing rather than an empty list, so callers must test for
            ' both.
            If oriSplitData Is Nothing OrElse modSplitData Is Nothing Then
                Return Nothing
            End If
            ' ori_revl_word_list holds the words of oriSplitData and ori_word_list holds those of
            ' modSplitData; group ids in the two lists are matched against each other.
            ori_revl_word_list = oriSplitData.m_word_prop_list
            ori_word_list = modSplitData.m_word_prop_list
            If ori_revl_word_list IsNot Nothing AndAlso ori_word_list IsNot Nothing Then
                diff_grp_name = -1
                For indx = 0 To ori_revl_word_list.Count - 1
                    ori_revl_word = ori_revl_word_list(indx)
                    If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_is_diff = True And Not ori_revl_word.m_diff_grp = diff_grp_name Then
                        rev_cnt = 0
                        cmpr_rev_cnt = 0
                        rev_str = ""
                        cmpr_rev_str = ""
                        hasDiff = False
                        is_found_same_diff = False
                        has_sprn = False
                        gap_yn = False
                        diff_grp_name = ori_revl_word.m_diff_grp
                        revl_word_item = New WordChanges
                        For dndx As Integer = 0 To ori_revl_word_list.Count - 1
                            cmpr_and_revl_word = ori_revl_word_list(dndx)
                            ' Outside the head, a member must also carry the same m_tail_rvar as
                            ' the starting word, so tail words of different tail areas that share
                            ' a group id are collected separately.
                            If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_diff_grp = cmpr_and_revl_word.m_diff_grp And _
                                ori_revl_word.m_is_frhd = cmpr_and_revl_word.m_is_frhd And (ori_revl_word.m_is_frhd Or ori_revl_word.m_tail_rvar = cmpr_and_revl_word.m_tail_rvar) Then
                                is_found_same_diff = True
                                rev_str = rev_str & cmpr_and_revl_word.m_phra_text & cmpr_and_revl_word.m_sepr_char
                                If cmpr_and_revl_word.m_acuracy < 100 Then hasDiff = True
                                If Not has_sprn = True Then
                                    has_sprn = cmpr_and_revl_word.m_has_intt
                                    indx_rev_intt = cmpr_and_revl_word.m_intt_indx
                                    rev_indx_str = cmpr_and_revl_word.m_intt_text
                                End If
                            Else
                                If is_found_same_diff = True Then Exit For
                                rev_cnt += cmpr_and_revl_word.m_phra_text.Length + cmpr_and_revl_word.m_sepr_char.Length
                            End If
                        Next
                        If rev_str.StartsWith(" ") Then rev_cnt += UtilString.getBlank(rev_str, True).Length
                        revl_word_item.m_is_frhd = ori_revl_word.m_is_frhd
                        ' The offset is relative to the whole text. Example: with m_bndry_posi 10
                        ' and 4 characters before the group, m_bef_ori_cnt is 14.
                        revl_word_item.m_bef_ori_cnt = oriSplitData.m_bndry_posi + rev_cnt
                        revl_word_item.m_curr_data = rev_str
                        If trimContents Then
                            revl_word_item.m_curr_data = revl_word_item.m_curr_data.Trim
                        End If
                        revl_word_item.m_has_intt = has_sprn
                        revl_word_item.m_intt_indx = indx_rev_intt
                        revl_word_item.m_intt_text = rev_indx_str
                        is_found_same_diff = False
                        For dndx As Integer = 0 To ori_word_list.Count - 1
                            cmpr_and_revl_word = ori_word_list(dndx)
                            ' On the modified side, a non-head member must have m_tail_rvar equal
                            ' to modSplitData.m_hdtl_type rather than to the starting word's
                            ' value. Only the tail area this split represents is read.
                            If ori_revl_word.m_diff_grp >= 0 And ori_revl_word.m_diff_grp = cmpr_and_revl_word.m_diff_grp And _
                                ori_revl_word.m_is_frhd = cmpr_and_revl_word.m_is_frhd And (ori_revl_word.m_is_frhd Or cmpr_and_revl_word.m_tail_rvar = modSplitData.m_hdtl_type) Then
                                If cmpr_and_revl_word.m_acuracy < 100 Then gap_yn = True
                                is_found_same_diff = True
                                cmpr_rev_str = cmpr_rev_str & cmpr_and_revl_word.m_phra_text & cmpr_and_revl_word.m_sepr_char
                            Else
                                If is_found_same_diff = True Then Exit For
                                cmpr_rev_cnt += cmpr_and_revl_word.m_phra_text.Length + cmpr_and_revl_word.m_sepr_char.Length
                            End If
                        Next
                        ' As in the other overload, trailing whitespace is trimmed only when text
                        ' precedes the group on this side.
                        If cmpr_rev_cnt > 0 Then
                            cmpr_rev_str = UtilString.TrimRight(cmpr_rev_str)
                        End If

                        If cmpr_rev_str.StartsWith(" ") Then cmpr_rev_cnt += UtilString.getBlank(cmpr_rev_str, True).Length
                        revl_word_item.m_diff_grp = ori_revl_word.m_diff_grp
                        ' Example: m_bndry_posi 20 and 3 characters before the group give
                        ' m_bef_rev_cnt 23.
                        revl_word_item.m_bef_rev_cnt = modSplitData.m_bndry_posi + cmpr_rev_cnt
                        revl_word_item.m_revv_data = cmpr_rev_str
                        If trimContents Then
                            revl_word_item.m_revv_data = revl_word_item.m_revv_data.Trim
                        End If
                        ' Previously found changes are applied to the modified text before the
                        ' comparison. A group whose modified text then equals the current text is
                        ' not reported.
                        If allPartRevWordList IsNot Nothing AndAlso allPartRevWordList.Count > 0 Then
                            For Each aitm As WordChanges In allPartRevWordList
                                revl_word_item.m_revv_data = UtilString.replaceAll(revl_word_item.m_revv_data, aitm.m_curr_data, aitm.m_revv_data)
                            Next
                        End If
                        If (trimContents And Not revl_word_item.m_revv_data.Trim.Equals(revl_word_item.m_curr_data.Trim)) Or _
                        (Not trimContents And Not revl_word_item.m_revv_data.Equals(revl_word_item.m_curr_data)) Then
                            revw_list.Add(revl_word_item)
                        End If

                    End If
                Next
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            Throw ex3
        End Try
        Return revw_list
    End Function
    ''' <summary>
    ''' Resets every WordProps before a new comparison. Each word gets its list position as m_indx,
    ''' accuracy -1, no reference word, no diff flag and group -1. A Nothing list is replaced by an
    ''' empty one, and because the parameter is ByRef the caller receives it.
    ''' </summary>
    Public Shared Sub initWordList(ByRef innn_word_list As List(Of WordProps))
        If innn_word_list Is Nothing Then
            innn_word_list = New List(Of WordProps)
        End If
        For indx As Integer = 0 To innn_word_list.Count - 1
            ' revl_word is the same object as the list entry, so the writes below change the
            ' listed words themselves.
            Dim revl_word As WordProps = Nothing
            revl_word = innn_word_list(indx)
            innn_word_list(indx).m_indx = indx
            innn_word_list(indx).m_phra_text = innn_word_list(indx).m_phra_text
            revl_word.m_acuracy = -1
            revl_word.m_indx = indx
            revl_word.m_ref_indx = -1
            revl_word.m_ref_word = Nothing
            revl_word.m_is_diff = False
            revl_word.m_diff_grp = -1
        Next
    End Sub
    ''' <summary>
    ''' Returns one more than the highest m_diff_grp among all words except the one at pIdx.
    ''' Example: groups [0, 2, -1] with pIdx 1 give 1, since group 2 is ignored. When every other
    ''' word has group -1 the result is 0, and an empty list gives -1.
    ''' </summary>
    Public Shared Function getNextDiffGroup(ByVal pLawWordList As List(Of WordProps), ByVal pIdx As Integer) As Integer
        Dim intDiffGrpNo As Integer = -1

        For indx As Integer = 0 To pLawWordList.Count - 1
            If (indx <> pIdx) Then
                ' Using >= rather than > lets a group equal to the current candidate push it up by
                ' one, so the candidate always ends as the maximum plus 1.
                If (pLawWordList(indx).m_diff_grp >= intDiffGrpNo) Then
                    intDiffGrpNo = pLawWordList(indx).m_diff_grp + 1
                End If
            End If
        Next

        Return intDiffGrpNo
    End Function
    ''' <summary>
    ''' Returns the first part whose context type is UnformalIndexCode and whose content type is
    ''' TitleCode, or Nothing when the list has none.
    ''' </summary>
    Public Shared Function getTitleLaw(ByVal innn_ctxt_list As List(Of LawPart)) As LawPart
        Dim title_law As LawPart = Nothing
        For Each aitm As LawPart In innn_ctxt_list
            If aitm.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode AndAlso aitm.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
                title_law = aitm
                Exit For
            End If
        Next
        Return title_law
    End Function
    ''' <summary>
    ''' Character-level counterpart of the list overload. It takes the longest common substring,
    ''' with ties going to the earliest, then recurses on the text before it and after it on both
    ''' sides. Example: "abcd" against "xbcy" finds "bc" (2 characters); the remainders "a"/"x" and
    ''' "d"/"y" score 0, so the result is 2. The While loop runs at most once and serves as a block
    ''' that is left with Exit While.
    ''' </summary>
    Public Shared Function calcEqualCount(ByVal innn_curr_word As String, ByVal innn_revv_word As String) As Integer
        Dim equal_cnt As Integer
        Dim max_equal_oriFrom As Integer
        Dim max_equal_oriTo As Integer
        Dim max_equal_modFrom As Integer
        Dim max_equal_modTo As Integer
        Dim equl_cnt As Integer
        Dim cmpr_word As String
        Dim org_word_left As String
        Dim mod_word_left As String

        equal_cnt = 0
        While innn_curr_word IsNot Nothing
            max_equal_oriFrom = 0
            max_equal_oriTo = 0
            max_equal_modFrom = 0
            max_equal_modTo = 0
            equl_cnt = 0
            cmpr_word = ""
            ' Text that begins with "<img" scores its own full length without any comparison, so
            ' such markup counts as equal.
            If innn_curr_word.IndexOf("<img") = 0 Then
                equal_cnt = innn_curr_word.Length
                Exit While
            End If
            For org_indx As Integer = 0 To innn_curr_word.Length - 1
                For msg_indx As Integer = 0 To innn_revv_word.Length - 1
                    cmpr_word = innn_curr_word.Substring(org_indx, 1)
                    If cmpr_word.Equals(innn_revv_word.Substring(msg_indx, 1)) Then
                        ' Unlike the list overload, the end bounds here are exclusive (start plus
                        ' run length). The loop exits at the first mismatch or at the end of
                        ' either string. For a one-character innn_revv_word the range is empty and
                        ' equl_cnt stays 1.
                        For equl_cnt = 1 To innn_revv_word.Length - 1
                            If org_indx + equl_cnt >= innn_curr_word.Length Or msg_indx + equl_cnt >= innn_revv_word.Length Then Exit For
                            cmpr_word = innn_curr_word.Substring(org_indx + equl_cnt, 1)
                            If Not cmpr_word.Equals(innn_revv_word.Substring(msg_indx + equl_cnt, 1)) Then
                                Exit For
                            End If
                        Next
                        If equl_cnt > equal_cnt Then
                            max_equal_oriFrom = org_indx
                            max_equal_oriTo = org_indx + equl_cnt
                            max_equal_modFrom = msg_indx
                            max_equal_modTo = msg_indx + equl_cnt
                            equal_cnt = equl_cnt
                        End If
                    End If
                Next
            Next
            ' With no common character the bounds stay 0, so these checks leave the loop and 0 is
            ' returned.
            If max_equal_oriFrom >= max_equal_oriTo Then Exit While
            If max_equal_modFrom >= max_equal_modTo Then Exit While

            ' The left remainders are compared only when both strings have at least one character
            ' before the run.
            If max_equal_oriFrom > 0 AndAlso max_equal_modFrom > 0 Then
                org_word_left = innn_curr_word.Substring(0, max_equal_oriFrom)
                mod_word_left = innn_revv_word.Substring(0, max_equal_modFrom)
                equal_cnt += calcEqualCount(org_word_left, mod_word_left)
            End If
            ' The right remainder is compared only when both texts have at least one character
            ' after the run.
            If max_equal_oriTo < innn_curr_word.Length AndAlso max_equal_modTo < innn_revv_word.Length Then
                ' Taking the substring from the exclusive end to the end of each string gives the
                ' right remainders for the recursive call.
                org_word_left = innn_curr_word.Substring(max_equal_oriTo, innn_curr_word.Length - max_equal_oriTo)
                mod_word_left = innn_revv_word.Substring(max_equal_modTo, innn_revv_word.Length - max_equal_modTo)
                equal_cnt += calcEqualCount(org_word_left, mod_word_left)
            End If
            Exit While

        End While
        Return equal_cnt
    End Function
    ''' <summary>
    ''' Makes every counterpart link two-way across the tree. For each part that has m_conn_lawi,
    ''' that counterpart's m_conn_lawi is set back to the part, replacing whatever it held. Children
    ''' are handled recursively, so the whole subtree is covered.
    ''' </summary>
    Public Shared Sub copyLawConnection(ByRef pLawPartList As List(Of LawPart))
        For Each williawp As LawPart In pLawPartList
            If williawp.m_conn_lawi IsNot Nothing Then
                williawp.m_conn_lawi.m_conn_lawi = williawp
            End If
            If williawp.m_child_list IsNot Nothing Then
                copyLawConnection(williawp.m_child_list)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks backward so that RemoveAt does not shift entries still to be visited. Parts with
    ''' m_is_exist_ori False, such as copies added by insert, are removed; all others clear their
    ''' own diff state through LawPart.clearDiff. Children are not visited here.
    ''' </summary>
    Public Shared Sub clearDiff(ByRef pPartList As List(Of LawPart))
        For Indx As Integer = pPartList.Count - 1 To 0 Step -1
            Dim aw_As As LawPart = pPartList(Indx)
            If Not aw_As.m_is_exist_ori Then
                pPartList.RemoveAt(Indx)
            Else
                aw_As.clearDiff()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Decides whether two strings are at least rate percent alike. Differing strings are first
    ''' normalized with CheckQMark.updatePlain and UtilString.updateSpecCharsText, and equal results
    ''' return True. A rate of 100 therefore means equal after normalization. A rev_word over 1000
    ''' characters is never scored; the nested loops of the character comparison grow with the
    ''' product of the two lengths.
    ''' </summary>
    Public Shared Function isSimularTo(ByVal now_word As String, ByVal rev_word As String, ByVal rate As Integer) As Boolean
        Dim equal_cnt As Integer
        Dim equal_rate As Integer
        Dim _isEqual As Boolean = False

        If Not now_word.Equals(rev_word) Then
            now_word = UtilString.updateSpecCharsText(CheckQMark.updatePlain(now_word), Nothing)
            rev_word = UtilString.updateSpecCharsText(CheckQMark.updatePlain(rev_word), Nothing)
        End If
        If now_word.Equals(rev_word) Then
            Return True
        End If
        If rate = 100 Or rev_word.Length > 1000 Then
            Return False
        End If
        equal_cnt = 0
        equal_rate = 0
        equal_cnt = calcEqualCount(now_word, rev_word)
        ' The percentage is the common character count over the longer length. The division yields
        ' a Double that is rounded to an integer on assignment, so 2 common characters out of 3
        ' give 67. Equal strings, including two empty ones, have already returned, so the divisor
        ' is never 0. Example: "abcd" against "xbcy" gives 50, which passes a rate of 50 but not
        ' 60.
        equal_rate = (100 * equal_cnt) / Math.Max(now_word.Length, rev_word.Length)
        If equal_rate >= rate Then
            _isEqual = True
        End If
        Return _isEqual
    End Function
    ''' <summary>
    ''' Looks for a move of innn_lawi among the parts that share an index with comp_lawi, or with
    ''' innn_lawi when comp_lawi is not given. The candidates come from
    ''' IndexParser.findSameIndexSiblingList. The While runs at most once.
    ''' </summary>
    Public Shared Function hasReceiveMove(ByVal innn_lawi As LawPart, Optional ByVal comp_lawi As LawPart = Nothing) As Boolean
        Dim find_same_siblist As List(Of LawPart)
        Dim find_same_law As LawPart
        Dim hasMove As Boolean = False

        While innn_lawi Is Nothing OrElse innn_lawi.m_conn_lawi Is Nothing
            find_same_siblist = Nothing
            If comp_lawi IsNot Nothing Then
                find_same_siblist = IndexParser.findSameIndexSiblingList(comp_lawi, comp_lawi.m_conn_lawi, 0)
            Else
                find_same_siblist = IndexParser.findSameIndexSiblingList(innn_lawi, innn_lawi.m_conn_lawi, 0)
            End If
            If find_same_siblist Is Nothing OrElse find_same_siblist.Count = 0 Then Exit While
            ' Only the first sibling that has a counterpart and a move-type diff decides the
            ' result; MVDL, MOVE and MVNW are folded together by hasDiffType. It counts as a move
            ' when the context type, the counterpart's index type and both numbers match
            ' innn_lawi. Otherwise the search continues recursively from that sibling.
            For Each find_same_law In find_same_siblist
                If find_same_law IsNot Nothing AndAlso _
                   find_same_law.m_conn_lawi IsNot Nothing AndAlso _
                   hasDiffType(find_same_law, LawRevPartType.MVDL_REVT) Then
                    If innn_lawi.m_ctxt_type = find_same_law.m_ctxt_type AndAlso _
                        innn_lawi.m_indx_type = find_same_law.m_conn_lawi.m_indx_type AndAlso _
                            innn_lawi.m_item_mno = find_same_law.m_item_mno AndAlso innn_lawi.m_item_sno = find_same_law.m_item_sno Then
                        hasMove = True
                    Else
                        hasMove = hasReceiveMove(innn_lawi, find_same_law)
                    End If
                    Exit While
                End If
            Next
            Exit While

        End While
        Return hasMove
    End Function
    ''' <summary>
    ''' Reports whether the part carries a diff of the given type. MOVE_REVT and MVNW_REVT are
    ''' folded into MVDL_REVT on both sides, so asking for any one of the three matches any of them.
    ''' A Nothing part or list gives False, and Nothing entries are skipped.
    ''' </summary>
    Public Shared Function hasDiffType(ByVal innn_lawi As LawPart, ByVal rev_type As LawRevPartType) As Boolean
        Dim has_diff As Boolean

        has_diff = False
        If innn_lawi IsNot Nothing AndAlso _
           innn_lawi.m_diff_prop_list IsNot Nothing AndAlso _
           innn_lawi.m_diff_prop_list.Count > 0 Then
            For Each aw_ptyp As DiffProps In innn_lawi.m_diff_prop_list
                If aw_ptyp Is Nothing Then Continue For
                Dim curr_revp_type As LawRevPartType = aw_ptyp.m_rev_type
                If curr_revp_type = LawRevPartType.MOVE_REVT Or curr_revp_type = LawRevPartType.MVNW_REVT Then
                    curr_revp_type = LawRevPartType.MVDL_REVT
                End If
                If rev_type = LawRevPartType.MOVE_REVT Or rev_type = LawRevPartType.MVNW_REVT Then
                    rev_type = LawRevPartType.MVDL_REVT
                End If
                If curr_revp_type = rev_type Then
                    has_diff = True
                    Exit For
                End If
            Next
        End If
        Return has_diff
    End Function
    ''' <summary>
    ''' Removes the first DiffProps whose type matches and reports whether one was removed. The
    ''' three move types are folded together as in hasDiffType.
    ''' </summary>
    Public Shared Function removeDiffType(ByVal innn_law_item As LawPart, ByVal innn_item_revt As LawRevPartType) As Boolean
        Dim removed As Boolean
        Dim revt_type As LawRevPartType

        removed = False
        If innn_law_item IsNot Nothing AndAlso _
            innn_law_item.m_diff_prop_list IsNot Nothing AndAlso _
            innn_law_item.m_diff_prop_list.Count > 0 Then

            For Each aw_ptyp As DiffProps In innn_law_item.m_diff_prop_list
                revt_type = LawRevPartType.Original
                If aw_ptyp Is Nothing Then Continue For
                revt_type = aw_ptyp.m_rev_type
                If revt_type = LawRevPartType.MOVE_REVT Or revt_type = LawRevPartType.MVNW_REVT Then
                    revt_type = LawRevPartType.MVDL_REVT
                End If
                If innn_item_revt = LawRevPartType.MOVE_REVT Or innn_item_revt = LawRevPartType.MVNW_REVT Then
                    innn_item_revt = LawRevPartType.MVDL_REVT
                End If
                If revt_type = innn_item_revt Then
                    ' The loop is left right after Remove, because continuing a For Each over a
                    ' list changed inside the loop would raise an exception on the next step.
                    innn_law_item.m_diff_prop_list.Remove(aw_ptyp)
                    removed = True
                    Exit For
                End If
            Next
        End If
        Return removed

    End Function
    ''' <summary>
    ''' Checks only direct children, not deeper descendants. Types are compared exactly, without
    ''' folding the move types. LawRevPartArea.ALL matches any area; otherwise the areas must be
    ''' equal, both be HeadTitle or HeadTitleApndx, or both be TailTitle or TailTitleApndx.
    ''' </summary>
    Public Shared Function hasChildDiffType(ByVal innn_law_item As LawPart, ByVal innn_rev_type As LawRevPartType, _
                                            Optional ByVal opt_rev_area As LawRevPartArea = LawRevPartArea.ALL) As Boolean
        Dim has_diff As Boolean

        has_diff = False
        While innn_law_item.m_child_list IsNot Nothing
            For Each child_law As LawPart In innn_law_item.m_child_list
                If child_law.m_diff_prop_list Is Nothing Then Continue For
                If child_law.m_diff_prop_list.Count < 1 Then Continue For
                For Each aw_ptyp As DiffProps In child_law.m_diff_prop_list
                    ' VB's And binds tighter than Or, so the area test reads as: ALL, or equal, or
                    ' both in the head pair, or both in the tail pair.
                    If (aw_ptyp.m_rev_type = innn_rev_type) AndAlso _
                       (opt_rev_area = LawRevPartArea.ALL Or opt_rev_area = aw_ptyp.diffArea Or _
                        (opt_rev_area = LawRevPartArea.HeadTitle Or opt_rev_area = LawRevPartArea.HeadTitleApndx) And _
                        (aw_ptyp.diffArea = LawRevPartArea.HeadTitle Or aw_ptyp.diffArea = LawRevPartArea.HeadTitleApndx) Or _
                        (opt_rev_area = LawRevPartArea.TailTitle Or opt_rev_area = LawRevPartArea.TailTitleApndx) And _
                        (aw_ptyp.diffArea = LawRevPartArea.TailTitle Or aw_ptyp.diffArea = LawRevPartArea.TailTitleApndx)) Then
                        has_diff = True
                        Exit While
                    End If
                Next
            Next
            Exit While

        End While
        Return has_diff
    End Function
    ''' <summary>
    ''' Counts the DiffProps of exactly the given type whose area equals opt_rev_area, or that have
    ''' any area when ALL is passed; the head and tail pairs are not merged here. With opt_inc_subl,
    ''' the counts of all descendants are added. Example: two matching entries on the part and one
    ''' on a child give 3 with opt_inc_subl and 2 without.
    ''' </summary>
    Public Shared Function hasDiffCount(ByVal innn_law_item As LawPart, ByVal innn_rev_type As LawRevPartType, _
                                            Optional ByVal opt_rev_area As LawRevPartArea = LawRevPartArea.ALL, _
                                            Optional opt_inc_subl As Boolean = False) As Integer
        Dim ptCnt As Integer = 0

        If innn_law_item.m_diff_prop_list IsNot Nothing Then
            For Each aw_ptyp As DiffProps In innn_law_item.m_diff_prop_list
                If (innn_rev_type = aw_ptyp.m_rev_type) And _
                   (opt_rev_area = LawRevPartArea.ALL OrElse opt_rev_area = aw_ptyp.diffArea) Then
                    ptCnt = ptCnt + 1
                End If
            Next
        End If
        If opt_inc_subl AndAlso innn_law_item.m_child_list IsNot Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
            For Each child_law As LawPart In innn_law_item.m_child_list
                ptCnt += hasDiffCount(child_law, innn_rev_type, opt_rev_area, opt_inc_subl)
            Next
        End If
        Return ptCnt
    End Function
    ''' <summary>
    ''' Works like hasChildDiffType but ignores the diff type. It is true when any direct child
    ''' carries a DiffProps in the requested area, using the same head and tail pairing.
    ''' </summary>
    Public Shared Function hasChildDiffArea(ByVal innn_lawi As LawPart, _
                                            ByVal innn_rev_area As LawRevPartArea) As Boolean
        Dim has_area As Boolean

        has_area = False
        While innn_lawi.m_child_list IsNot Nothing
            For Each child_law As LawPart In innn_lawi.m_child_list
                If child_law.m_diff_prop_list Is Nothing Then Continue For
                If child_law.m_diff_prop_list.Count < 1 Then Continue For
                For Each aw_ptyp As DiffProps In child_law.m_diff_prop_list
                    If (innn_rev_area = LawRevPartArea.ALL Or innn_rev_area = aw_ptyp.diffArea Or _
                        (innn_rev_area = LawRevPartArea.HeadTitle Or innn_rev_area = LawRevPartArea.HeadTitleApndx) And _
                        (aw_ptyp.diffArea = LawRevPartArea.HeadTitle Or aw_ptyp.diffArea = LawRevPartArea.HeadTitleApndx) Or _
                        (innn_rev_area = LawRevPartArea.TailTitle Or innn_rev_area = LawRevPartArea.TailTitleApndx) And _
                        (aw_ptyp.diffArea = LawRevPartArea.TailTitle Or aw_ptyp.diffArea = LawRevPartArea.TailTitleApndx)) Then
                        has_area = True
                        Exit While
                    End If
                Next
            Next
            Exit While

        End While
        Return has_area
    End Function
    ''' <summary>
    ''' Returns the DiffProps just before the first entry with exactly the given type and area.
    ''' Example: with entries A, B and C where B matches, A is returned; if A matches, the result is
    ''' Nothing. When nothing matches, the last non-Nothing entry is returned. Unless
    ''' opt_incno_prn_indx is set, an HA part numbered 1 with an unprinted symbol is first replaced
    ''' by its parent, and the parent's list is read.
    ''' </summary>
    Public Shared Function getBeforeDiffProp(ByVal innn_law_item As LawPart, _
                                             ByVal innn_rev_type As LawRevPartType, _
                                             ByVal innn_rev_area As LawRevPartArea, Optional ByVal opt_incno_prn_indx As Boolean = False) As DiffProps
        Dim diff_prop As DiffProps = Nothing

        If Not opt_incno_prn_indx AndAlso innn_law_item IsNot Nothing AndAlso _
            innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
            innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
            innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 AndAlso Not innn_law_item.m_is_indx_symb_prn Then
            innn_law_item = innn_law_item.m_pppp_lawi
        End If

        Dim bef_diff_prop As DiffProps = Nothing
        If innn_law_item IsNot Nothing AndAlso _
           innn_law_item.m_diff_prop_list IsNot Nothing AndAlso _
           innn_law_item.m_diff_prop_list.Count > 0 Then
            For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                If aw_var Is Nothing Then Continue For
                If aw_var.m_rev_type = innn_rev_type And innn_rev_area = aw_var.diffArea Then
                    Exit For
                End If
                ' Nothing entries are skipped before this assignment, so the result is always the
                ' last real entry seen.
                bef_diff_prop = aw_var
            Next
        End If
        diff_prop = bef_diff_prop
        Return diff_prop

    End Function
    ''' <summary>
    ''' Returns the first DiffProps of the given type whose area matches under the rules of
    ''' hasChildDiffType: ALL, equal, or within the head or tail pair. The part's own list is
    ''' searched first. Then, unless opt_inc_noprn_indx is set, an HA part numbered 1 without a
    ''' printed symbol moves to its parent, and the second search covers the parent. The While runs
    ''' at most once.
    ''' </summary>
    Public Shared Function getDiffProp(ByVal innn_law_item As LawPart, _
                                             ByVal innn_rev_type As LawRevPartType, _
                                             Optional ByVal innn_rev_area As LawRevPartArea = LawRevPartArea.ALL, Optional ByVal opt_inc_noprn_indx As Boolean = False) As DiffProps
        Dim diff_prop As DiffProps = Nothing

        diff_prop = Nothing
        While innn_law_item IsNot Nothing
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var Is Nothing Then Continue For
                    If aw_var.m_rev_type = innn_rev_type AndAlso _
                        (innn_rev_area = LawRevPartArea.ALL Or innn_rev_area = aw_var.diffArea Or _
                         (innn_rev_area = LawRevPartArea.HeadTitle Or innn_rev_area = LawRevPartArea.HeadTitleApndx) And _
                         (aw_var.diffArea = LawRevPartArea.HeadTitle Or aw_var.diffArea = LawRevPartArea.HeadTitleApndx) Or _
                         (innn_rev_area = LawRevPartArea.TailTitle Or innn_rev_area = LawRevPartArea.TailTitleApndx) And _
                         (aw_var.diffArea = LawRevPartArea.TailTitle Or aw_var.diffArea = LawRevPartArea.TailTitleApndx)) Then
                        diff_prop = aw_var
                        Exit While
                    End If
                Next
            End If
            If Not opt_inc_noprn_indx AndAlso innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 AndAlso Not innn_law_item.m_is_indx_symb_prn Then
                innn_law_item = innn_law_item.m_pppp_lawi
            End If
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var Is Nothing Then Continue For
                    If aw_var.m_rev_type = innn_rev_type AndAlso _
                        (innn_rev_area = LawRevPartArea.ALL Or innn_rev_area = aw_var.diffArea Or _
                         (innn_rev_area = LawRevPartArea.HeadTitle Or innn_rev_area = LawRevPartArea.HeadTitleApndx) And _
                         (aw_var.diffArea = LawRevPartArea.HeadTitle Or aw_var.diffArea = LawRevPartArea.HeadTitleApndx) Or _
                         (innn_rev_area = LawRevPartArea.TailTitle Or innn_rev_area = LawRevPartArea.TailTitleApndx) And _
                         (aw_var.diffArea = LawRevPartArea.TailTitle Or aw_var.diffArea = LawRevPartArea.TailTitleApndx)) Then
                        diff_prop = aw_var
                        Exit While
                    End If
                Next
            End If
            Exit While

        End While
        Return diff_prop

    End Function
    ''' <summary>
    ''' Returns the first DiffProps whose area matches, ignoring the type. TailTitle and
    ''' TailTitleAll are treated as interchangeable in both directions, and other areas must be
    ''' equal. For an unprinted HA part numbered 1, the parent is searched after the part itself.
    ''' </summary>
    Public Shared Function getDiffAreaProp(ByVal innn_law_item As LawPart, ByVal innn_rev_area As LawRevPartArea) As DiffProps
        Dim diff_prop As DiffProps = Nothing

        diff_prop = Nothing
        While innn_law_item IsNot Nothing
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var IsNot Nothing AndAlso aw_var.diffArea = innn_rev_area Then
                        diff_prop = aw_var
                        Exit While
                    End If
                    If aw_var IsNot Nothing AndAlso (aw_var.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_var.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle) Then
                        diff_prop = aw_var
                        Exit While
                    End If
                Next
            End If
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 AndAlso Not innn_law_item.m_is_indx_symb_prn Then
                innn_law_item = innn_law_item.m_pppp_lawi
            End If
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var IsNot Nothing AndAlso aw_var.diffArea = innn_rev_area Then
                        diff_prop = aw_var
                        Exit While
                    End If
                    If aw_var IsNot Nothing AndAlso (aw_var.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_var.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle) Then
                        diff_prop = aw_var
                        Exit While
                    End If
                Next
            End If
            Exit While

        End While
        Return diff_prop

    End Function
    ''' <summary>
    ''' Is true when the part, or the parent of an unprinted HA part numbered 1, has a DiffProps in
    ''' the given area. TailTitle and TailTitleAll are interchangeable.
    ''' </summary>
    Public Shared Function hasDiffArea(ByVal innn_law_item As LawPart, ByVal innn_rev_area As LawRevPartArea) As Boolean
        Dim has_diffArea As Boolean

        has_diffArea = False
        While innn_law_item IsNot Nothing
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var Is Nothing Then Continue For
                    If aw_var.diffArea = innn_rev_area Then
                        has_diffArea = True
                        Exit While
                    End If
                    If aw_var.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_var.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle Then
                        has_diffArea = True
                        Exit While
                    End If
                Next
            End If
            ' When HeadTitleAll is asked for, the part is not replaced by its parent, so only its
            ' own list counts.
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso _
                innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 AndAlso Not innn_law_item.m_is_indx_symb_prn AndAlso _
                Not innn_rev_area = LawRevPartArea.HeadTitleAll Then
                innn_law_item = innn_law_item.m_pppp_lawi
            End If
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_var As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_var Is Nothing Then Continue For
                    If aw_var.diffArea = innn_rev_area Then
                        has_diffArea = True
                        Exit While
                    End If
                    If aw_var.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_var.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle Then
                        has_diffArea = True
                        Exit While
                    End If
                Next
            End If
            Exit While

        End While
        Return has_diffArea

    End Function
    ''' <summary>
    ''' Collects the ancestors returned by getParentLawList(False, True) that carry a move-type diff
    ''' (MVDL, MOVE or MVNW). Only unused entries count unless is_inc_used is set. A parent is added
    ''' once per matching entry, so it can appear more than once.
    ''' </summary>
    Public Shared Function getMovedParentList(ByVal innn_law_item As LawPart, Optional ByVal is_inc_used As Boolean = False) As List(Of LawPart)
        Dim parent_list As List(Of LawPart) = Nothing
        parent_list = New List(Of LawPart)
        For Each parent_law As LawPart In innn_law_item.getParentLawList(False, True)
            If parent_law.m_diff_prop_list Is Nothing Then Continue For
            For Each rev_law As DiffProps In parent_law.m_diff_prop_list
                If (is_inc_used Or Not rev_law.isUsed) AndAlso (rev_law.m_rev_type = LawRevPartType.MVDL_REVT Or _
                    rev_law.m_rev_type = LawRevPartType.MOVE_REVT Or rev_law.m_rev_type = LawRevPartType.MVNW_REVT) Then
                    parent_list.Add(parent_law)
                End If
            Next
        Next
        Return parent_list
    End Function
    ''' <summary>
    ''' Checks for a DiffProps of exactly the given type whose area equals innn_rev_area, with
    ''' TailTitle and TailTitleAll interchangeable. For TextChange with innn_comp_wchg given, a
    ''' matching entry counts only when its wordChangeList holds a change on the same side
    ''' (m_is_frhd) with equal m_curr_data; otherwise the next entry is tried. For an unprinted HA
    ''' part numbered 1, the parent is searched after the part.
    ''' </summary>
    Public Shared Function hasDiffType(ByVal innn_law_item As LawPart, ByVal innn_rev_type As LawRevPartType, _
                                            ByVal innn_rev_area As LawRevPartArea, _
                                            Optional ByVal innn_comp_wchg As WordChanges = Nothing) As Boolean
        Dim has_diff As Boolean

        has_diff = False
        While innn_law_item IsNot Nothing
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_ptyp As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_ptyp Is Nothing Then Continue For
                    If (aw_ptyp.m_rev_type = innn_rev_type) And _
                       (aw_ptyp.diffArea = innn_rev_area Or _
                        aw_ptyp.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_ptyp.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle) Then
                        If innn_rev_type = LawRevPartType.TextChange And innn_comp_wchg IsNot Nothing Then
                            For Each ckw As WordChanges In aw_ptyp.wordChangeList
                                If ckw.m_is_frhd = innn_comp_wchg.m_is_frhd AndAlso ckw.m_curr_data.Equals(innn_comp_wchg.m_curr_data) Then
                                    has_diff = True
                                    Exit While
                                End If
                            Next
                            ' Continue For moves on to the next DiffProps, so one TextChange entry
                            ' without a matching word change does not end the search.
                            Continue For
                        End If
                        has_diff = True
                        Exit While
                    End If
                Next
            End If
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso Not innn_law_item.m_is_indx_symb_prn AndAlso _
                innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                innn_law_item.m_indx_type = LawPartType.HA AndAlso innn_law_item.m_item_mno = 1 AndAlso _
                innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                innn_law_item = innn_law_item.m_pppp_lawi
            End If
            If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
                For Each aw_ptyp As DiffProps In innn_law_item.m_diff_prop_list
                    If aw_ptyp Is Nothing Then Continue For
                    If (aw_ptyp.m_rev_type = innn_rev_type) And _
                       (aw_ptyp.diffArea = innn_rev_area Or _
                        aw_ptyp.diffArea = LawRevPartArea.TailTitle And innn_rev_area = LawRevPartArea.TailTitleAll Or _
                        aw_ptyp.diffArea = LawRevPartArea.TailTitleAll And innn_rev_area = LawRevPartArea.TailTitle) Then
                        If innn_rev_type = LawRevPartType.TextChange And innn_comp_wchg IsNot Nothing Then
                            For Each ckw As WordChanges In aw_ptyp.wordChangeList
                                If ckw.m_is_frhd = innn_comp_wchg.m_is_frhd AndAlso ckw.m_curr_data.Equals(innn_comp_wchg.m_curr_data) Then
                                    has_diff = True
                                    Exit While
                                End If
                            Next
                            Continue For
                        End If
                        has_diff = True
                        Exit While
                    End If
                Next
            End If
            Exit While

        End While
        Return has_diff
    End Function
    ''' <summary>
    ''' Checks the part and then its ancestors for a diff of revt_type, with the move types folded.
    ''' The walk up m_pppp_lawi continues only while each part's index type lies between PY and SSMO
    ''' in enum order and is not below base. It stops at the first part that has the diff.
    ''' </summary>
    Public Shared Function hasDiffType(ByVal innn_lawi As LawPart, ByVal base As LawPartType, ByVal revt_type As LawRevPartType) As Boolean
        Dim find_lawi As LawPart
        Dim hasDiff As Boolean
        Dim has_type As Boolean

        hasDiff = False
        find_lawi = innn_lawi
        hasDiff = hasDiffType(find_lawi, revt_type)
        While find_lawi IsNot Nothing And hasDiff = False
            has_type = False
            If find_lawi.m_indx_type < LawPartType.PY OrElse find_lawi.m_indx_type > LawPartType.SSMO Then Exit While
            has_type = hasDiffType(find_lawi, revt_type)
            ' This check comes after the lookup, but the result for an ancestor below base is
            ' discarded because the loop ends before it is used.
            If find_lawi.m_indx_type < base Then Exit While
            If has_type Then
                hasDiff = has_type
                Exit While
            End If
            find_lawi = find_lawi.m_pppp_lawi
        End While
        Return hasDiff
    End Function
    ''' <summary>
    ''' Walks the m_prev_lawi chain and returns the first predecessor whose index type is Jo, or
    ''' Nothing at the start of the chain. pass_indx_list stops the walk if the chain loops back on
    ''' itself.
    ''' </summary>
    Public Shared Function getPreviousJoIndex(ByVal innn_law_item As LawPart) As LawPart
        Dim jo_index As LawPart

        jo_index = Nothing
        Dim pass_indx_list As List(Of LawPart)
        pass_indx_list = New List(Of LawPart)
        While innn_law_item IsNot Nothing
            If pass_indx_list.Contains(innn_law_item) Then Exit While
            pass_indx_list.Add(innn_law_item)
            If innn_law_item.m_prev_lawi IsNot Nothing AndAlso innn_law_item.m_prev_lawi.m_indx_type = LawPartType.Jo Then
                jo_index = innn_law_item.m_prev_lawi
                Exit While
            End If
            innn_law_item = innn_law_item.m_prev_lawi
        End While
        Return jo_index
    End Function

    ''' <summary>
    ''' Returns the first entry for which sameIndexAs reports the same index as innn_law_item, or
    ''' Nothing.
    ''' </summary>
    Public Shared Function getIndexLaw(ByVal comp_law_list As List(Of LawPart), ByVal innn_law_item As LawPart) As LawPart
        Dim indx_law As LawPart
        Dim law_item As LawPart

        indx_law = Nothing
        For indx As Integer = 0 To comp_law_list.Count - 1
            law_item = Nothing
            law_item = comp_law_list(indx)
            If law_item.sameIndexAs(innn_law_item) Then
                indx_law = law_item
                Exit For
            End If
        Next
        Return indx_law
    End Function
    ''' <summary>
    ''' Adds to innn_adopt_law_list every part that matches the label path innn_indx_list, starting
    ''' at position innn_seek_mem_indx and descending one label per level. A part matches when
    ''' IndexParser.getLawIndexDesc returns the current label; at the last label, every matching
    ''' sibling is adopted. A path of only "제명" also adopts the title parts (NoSymbolCode with
    ''' TitleCode). is_curr_law is passed along but never read.
    ''' </summary>
    Public Shared Sub getLawPartList(ByVal innn_cur_law_list As List(Of LawPart), _
                                              ByVal innn_indx_list As List(Of String), _
                                              ByVal innn_seek_mem_indx As Integer, _
                                              ByVal innn_adopt_law_list As List(Of LawPart), _
                                              Optional ByVal is_curr_law As Boolean = True)

        While innn_cur_law_list IsNot Nothing
            If innn_indx_list.Count = 1 AndAlso innn_indx_list(0).Equals("제명") Then
                For Each myLaw As LawPart In innn_cur_law_list
                    If myLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso myLaw.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
                        innn_adopt_law_list.Add(myLaw)
                    End If
                Next
            End If

            For Each aw As LawPart In innn_cur_law_list
                ' An exhausted path ends the whole call, not just the handling of this part.
                If innn_indx_list IsNot Nothing Then
                    If innn_indx_list.Count = 0 Then
                        Exit Sub
                    ElseIf innn_indx_list.Count <= innn_seek_mem_indx Then
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

                ' An HA part numbered 1 without a printed symbol is looked through. It is adopted,
                ' and the search stops, when the current label is the last one and is "제1항".
                ' Otherwise its children are searched with the path advanced by one.
                If aw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                    aw.m_indx_type = LawPartType.HA AndAlso aw.m_item_mno = 1 AndAlso Not aw.m_is_indx_symb_prn Then
                    If innn_indx_list(innn_seek_mem_indx).Equals("제1항") And innn_indx_list.Count - 1 = innn_seek_mem_indx Then
                        innn_adopt_law_list.Add(aw)
                        Exit Sub
                    End If
                    getLawPartList(aw.m_child_list, innn_indx_list, innn_seek_mem_indx + 1, innn_adopt_law_list, True)
                    Continue For
                End If
                Dim law_desc As String = IndexParser.getLawIndexDesc(aw, False, False)
                If law_desc = innn_indx_list(innn_seek_mem_indx) Then
                    If innn_indx_list.Count - 1 = innn_seek_mem_indx Then
                        innn_adopt_law_list.Add(aw)
                        Continue For
                    End If
                    ' A matching part with no children while labels remain ends the call, so later
                    ' siblings are not examined.
                    If aw.m_child_list Is Nothing OrElse aw.m_child_list.Count = 0 Then Exit Sub
                    ' For a Jo whose single child has an unprinted symbol: when the next label is
                    ' "제1항", the Jo's children are searched, including that single child.
                    ' Otherwise the search goes straight into the child's own children.
                    If aw.m_indx_type = LawPartType.Jo And aw.m_child_list.Count = 1 And _
                    Not aw.m_child_list(0).m_is_indx_symb_prn Then
                        If innn_indx_list(innn_seek_mem_indx + 1).Equals("제1항") Then
                            getLawPartList(aw.m_child_list, innn_indx_list, innn_seek_mem_indx + 1, innn_adopt_law_list, True)
                        Else
                            getLawPartList(aw.m_child_list(0).m_child_list, innn_indx_list, innn_seek_mem_indx + 1, innn_adopt_law_list, True)
                        End If
                    Else
                        getLawPartList(aw.m_child_list, innn_indx_list, innn_seek_mem_indx + 1, innn_adopt_law_list, True)
                    End If
                    Continue For

                End If
            Next
            Exit While

        End While
    End Sub
    ''' <summary>
    ''' Returns the first part that matches the label path innn_indx_list. Each part in the list is
    ''' matched against the first label, which is then removed, and the rest is resolved in the
    ''' part's children; if that fails, the path is restored for the next part. If no part matches,
    ''' every part's children are searched with the same path. The caller's list can be changed.
    ''' opt_excpt_move and is_curr_law are passed through unchanged.
    ''' </summary>
    Public Shared Function getLawPart(ByVal innn_cur_law_list As List(Of LawPart), _
                                      ByVal innn_indx_list As List(Of String), _
                                      Optional ByVal is_curr_law As Boolean = True, _
                                      Optional ByVal is_excpt_new As Boolean = False, _
                                      Optional ByVal opt_excpt_move As Boolean = False) As LawPart
        Dim match_law As LawPart
        Dim has_jo_index As Boolean
        Dim law_desc As String
        Dim indx_list As List(Of String)
        Dim sel_type As LawPartType

        match_law = Nothing
        Try
            While innn_cur_law_list IsNot Nothing AndAlso innn_indx_list IsNot Nothing
                has_jo_index = False

                ' A Nothing first label ends the search with Nothing.
                If innn_indx_list.Count > 0 AndAlso innn_indx_list(0) Is Nothing Then
                    Exit While
                End If
                ' A path consisting only of "제명" returns the first title part (NoSymbolCode with
                ' TitleCode).
                If innn_indx_list.Count = 1 AndAlso innn_indx_list(0) IsNot Nothing AndAlso innn_indx_list(0).Equals("제명") Then
                    For Each akw As LawPart In innn_cur_law_list
                        If akw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso _
                            akw.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then
                            match_law = akw
                            Exit While
                        End If
                    Next
                End If

                ' Lists whose root part is of type Bu or Byul set has_jo_index. This skips the
                ' label filtering below and allows the looser prefix matching further down.
                If innn_cur_law_list.Count > 0 AndAlso (innn_cur_law_list(0).getRootLaw.m_indx_type = LawPartType.Bu OrElse innn_cur_law_list(0).getRootLaw.m_indx_type = LawPartType.Byul) Then
                    has_jo_index = True
                End If
                law_desc = ""
                If innn_indx_list.Count > 0 Then
                    ' When the last label's type is not Cont and is at or above Jo in enum order,
                    ' or is Together, only labels at or above Jo that are not Together are kept.
                    ' Lower labels in the path are dropped, provided at least one label remains.
                    sel_type = IndexParser.getIndexLastType(innn_indx_list(innn_indx_list.Count - 1))
                    If Not sel_type = LawPartType.Cont Then
                        If has_jo_index Then
                            GoTo NEXT_REV_INDX
                        End If
                        If sel_type >= LawPartType.Jo OrElse sel_type = LawPartType.Together Then
                            indx_list = New List(Of String)
                            For Each index_desc As String In innn_indx_list
                                sel_type = IndexParser.getIndexLastType(index_desc)
                                If sel_type >= LawPartType.Jo AndAlso sel_type <> LawPartType.Together Then
                                    indx_list.Add(index_desc)
                                    law_desc = ""
                                End If
                            Next
                            If indx_list.Count > 0 Then
                                ' Reassigning the parameter means later removals and restores act
                                ' on this new list and leave the caller's list unchanged. Without
                                ' filtering, the caller's list is the one that gets changed.
                                innn_indx_list = indx_list
                            End If
                        End If
                    End If
                End If


NEXT_REV_INDX:

                For indx As Integer = 0 To innn_cur_law_list.Count - 1
                    Dim up_ctxt_law As LawPart = Nothing
                    up_ctxt_law = innn_cur_law_list(indx)

                    ' An empty path ends the search without a match.
                    If innn_indx_list.Count = 0 Then Exit While
                    ' An unprinted first paragraph is looked through when the path does not end in
                    ' a paragraph label ("항"). A leading "제1항" or "제0항" is dropped if more labels
                    ' follow, and the result of searching its children is final for this list. Only
                    ' the list's first part is such a paragraph: in an article's child list; in the
                    ' flat list of a whole law the first article's unprinted paragraph is not it.
                    If indx = 0 AndAlso up_ctxt_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                       up_ctxt_law.m_indx_type = LawPartType.HA AndAlso _
                       up_ctxt_law.m_item_mno = 1 AndAlso Not up_ctxt_law.m_is_indx_symb_prn AndAlso _
                       Not innn_indx_list(innn_indx_list.Count - 1).EndsWith("항") Then
                        If innn_indx_list.Count > 1 AndAlso (innn_indx_list(0).Equals("제1항") Or innn_indx_list(0).Equals("제0항")) Then
                            innn_indx_list.RemoveAt(0)
                        End If

                        match_law = getLawPart(up_ctxt_law.m_child_list, innn_indx_list, is_curr_law, is_excpt_new, opt_excpt_move)
                        Exit While
                    End If
                    ' For a part with a move-type diff, the label is read from its counterpart
                    ' m_conn_lawi.
                    Dim rev_up_ctxt_law As LawPart = Nothing
                    rev_up_ctxt_law = up_ctxt_law
                    If hasDiffType(up_ctxt_law, LawRevPartType.MVDL_REVT) Then
                        rev_up_ctxt_law = up_ctxt_law.m_conn_lawi
                    End If
                    ' A sole "제0항" label, or an unprinted HA part numbered 1 with sub number 0, is
                    ' compared as "제1항".
                    If innn_indx_list.Count = 1 AndAlso innn_indx_list(0).EndsWith("제0항") Then
                        law_desc = "제1항"
                    ElseIf rev_up_ctxt_law.m_indx_type = LawPartType.HA AndAlso rev_up_ctxt_law.m_item_mno = 1 AndAlso _
                        rev_up_ctxt_law.m_item_sno = 0 AndAlso Not rev_up_ctxt_law.m_is_indx_symb_prn Then
                        law_desc = "제1항"
                    Else
                        law_desc = IndexParser.getLawIndexDesc(rev_up_ctxt_law, False, False)
                    End If

                    ' A part matches when its label ends with the first path label, with "제0항"
                    ' read as "제1항". Under has_jo_index, it also matches when the first path label
                    ' starts with the part's label or with its m_ctxt_cont. The empty branches
                    ' accept those cases, and only the Else skips the part.
                    If Not (law_desc.Trim.Length > 0 And law_desc.Trim.EndsWith(innn_indx_list(0).Replace("제0항", "제1항").Trim)) Then
                        If has_jo_index = True AndAlso _
                            law_desc.Trim.Length > 0 AndAlso _
                            innn_indx_list(0).StartsWith(law_desc.Trim) Then
                        ElseIf has_jo_index = True AndAlso rev_up_ctxt_law IsNot Nothing AndAlso rev_up_ctxt_law.m_ctxt_cont IsNot Nothing AndAlso rev_up_ctxt_law.m_ctxt_cont.Trim.Length > 0 AndAlso innn_indx_list(0).StartsWith(rev_up_ctxt_law.m_ctxt_cont.Trim) Then
                        Else
                            Continue For
                        End If
                    End If
                    ' When a part with a TextCont diff in area None is followed by a sibling
                    ' carrying the same label, the part is skipped so that the following sibling
                    ' is the one matched.
                    If hasDiffType(up_ctxt_law, LawRevPartType.TextCont, LawRevPartArea.None) AndAlso indx < innn_cur_law_list.Count - 1 Then
                        Dim next_law As LawPart = Nothing
                        next_law = innn_cur_law_list(indx + 1)
                        If innn_indx_list.Count = 1 AndAlso innn_indx_list(0).EndsWith("제0항") Then
                            law_desc = "제1항"
                        ElseIf next_law.m_indx_type = LawPartType.HA AndAlso next_law.m_item_mno = 1 AndAlso _
                            next_law.m_item_sno = 0 AndAlso Not next_law.m_is_indx_symb_prn Then
                            law_desc = "제1항"
                        Else
                            law_desc = IndexParser.getLawIndexDesc(next_law, False, False)
                        End If

                        If law_desc.EndsWith(innn_indx_list(0).Replace("제0항", "제1항")) Then
                            Continue For
                        End If
                    End If
                    ' A copy of the path is kept so it can be restored below if descending into
                    ' this part finds nothing.
                    Dim seek_indx_list As List(Of String)
                    seek_indx_list = New List(Of String)
                    For Each cur_indx_desc As String In innn_indx_list
                        seek_indx_list.Add(cur_indx_desc)
                    Next
                    ' Parts with a NEW_REVT diff are not matched here, and with is_excpt_new set
                    ' no part is matched here at all. Such parts can still be reached through the
                    ' child search after this loop.
                    If is_excpt_new = False And Not hasDiffType(up_ctxt_law, LawRevPartType.NEW_REVT) Then
                        innn_indx_list.RemoveAt(0)
                        ' When the consumed label was the last one, the part itself is the match.
                        If innn_indx_list.Count = 0 Then
                            match_law = up_ctxt_law
                            Exit While
                        End If
                        If up_ctxt_law.m_child_list Is Nothing OrElse up_ctxt_law.m_child_list.Count = 0 Then
                            Continue For
                        End If
                        Dim find_match As LawPart
                        find_match = Nothing
                        ' A Jo with a single unprinted child, on a path that does not end in "항",
                        ' is searched twice. The first search covers its child list, where the
                        ' unprinted paragraph is looked through; the second covers that child's
                        ' own children directly.
                        If up_ctxt_law.m_indx_type = LawPartType.Jo And up_ctxt_law.m_child_list.Count = 1 And _
                            Not up_ctxt_law.m_child_list(0).m_is_indx_symb_prn AndAlso _
                            innn_indx_list.Count > 0 AndAlso Not innn_indx_list(innn_indx_list.Count - 1).EndsWith("항") Then
                            find_match = getLawPart(up_ctxt_law.m_child_list, innn_indx_list, is_curr_law, is_excpt_new, opt_excpt_move)
                            If find_match Is Nothing Then
                                find_match = getLawPart(up_ctxt_law.m_child_list(0).m_child_list, innn_indx_list, is_curr_law, is_excpt_new, opt_excpt_move)
                            End If
                        Else
                            find_match = getLawPart(up_ctxt_law.m_child_list, innn_indx_list, is_curr_law, is_excpt_new, opt_excpt_move)
                        End If

                        If find_match IsNot Nothing Then
                            match_law = find_match
                            Exit While
                        End If
                        ' The path is restored in place, keeping the same list object that
                        ' recursive calls and the caller may share.
                        innn_indx_list.Clear()
                        For Each cur_indx_desc As String In seek_indx_list
                            innn_indx_list.Add(cur_indx_desc)
                        Next
                    End If
                Next
                ' This is the fallback when no part of this list matched: the first match found in
                ' any part's children, in list order, is returned.
                For indx As Integer = 0 To innn_cur_law_list.Count - 1
                    Dim sub_match As LawPart = Nothing
                    sub_match = getLawPart(innn_cur_law_list(indx).m_child_list, innn_indx_list, is_curr_law, is_excpt_new, opt_excpt_move)
                    If sub_match IsNot Nothing Then
                        match_law = sub_match
                        Exit While
                    End If
                Next
                Exit While

            End While
        Catch ex As Exception
            ' Exceptions are logged through UtilLog.DateLog, and the search ends with whatever
            ' match_law holds.
            UtilLog.DateLog(ex)
        End Try
        Return match_law
    End Function
    ''' <summary>
    ''' Parses innn_item_desc into labels and types, then returns the part at that path or the
    ''' nearest part before where it would be. The search starts from the siblings of the first
    ''' listed part that has a counterpart, taken from its parent's child list. It starts from
    ''' innn_law_list itself when no such part exists or the part has no parent.
    ''' </summary>
    Public Shared Function getPreviousLawPart(ByVal innn_law_list As List(Of LawPart), _
                                              ByVal innn_item_desc As String) As LawPart
        Dim find_law As LawPart
        Dim item_desc_list As List(Of String)
        Dim item_type_list As List(Of LawPartType)
        Dim jo_law As LawPart
        Dim show_law As LawPart

        find_law = Nothing
        While innn_law_list IsNot Nothing
            item_desc_list = New List(Of String)
            item_type_list = New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(innn_item_desc, item_desc_list, item_type_list)
            jo_law = Nothing
            For Each show_law In innn_law_list
                If show_law.m_conn_lawi IsNot Nothing Then
                    jo_law = show_law
                    Exit For
                End If
            Next
            If jo_law IsNot Nothing AndAlso jo_law.m_pppp_lawi IsNot Nothing Then
                find_law = getPreviousLawPart(jo_law.m_pppp_lawi.m_child_list, item_desc_list, item_type_list)
            Else
                find_law = getPreviousLawPart(innn_law_list, item_desc_list, item_type_list)
            End If
            Exit While
        End While
        Return find_law
    End Function
    ''' <summary>
    ''' Resolves the labels one level at a time, consuming item_desc_list and item_type_list, so
    ''' both lists are changed. For the last label, parts of the same type are compared by number:
    ''' the first part numbered above it ends the scan, and the part remembered before it is
    ''' returned. Example: looking for 3 among 1, 2 and 4 returns 2. An empty path returns Nothing,
    ''' and when no higher-numbered part is found the remembered part is returned.
    ''' </summary>
    Public Shared Function getPreviousLawPart(ByVal rnge_law_list As List(Of LawPart), _
                                               ByVal item_desc_list As List(Of String), _
                                              ByVal item_type_list As List(Of LawPartType)) As LawPart
        Dim disp_law As LawPart = Nothing
        Dim diff_law As LawPart

        While rnge_law_list IsNot Nothing
            Dim pre_law_list_law As LawPart
            Dim is_find_next As Boolean

            pre_law_list_law = Nothing
            is_find_next = False
            For Each show_lawp As LawPart In rnge_law_list
                If item_desc_list Is Nothing OrElse item_desc_list.Count = 0 Then
                    disp_law = Nothing
                    Exit While
                End If
                If show_lawp.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                    If item_type_list.Count = 1 And item_desc_list.Count = 1 And item_type_list(0) = show_lawp.m_indx_type Then
                        Dim desc_number As Integer = 0
                        Dim desc_sub_number As Integer = 0
                        ' IndexParser.ITEM_NO fills desc_number and desc_sub_number from the
                        ' label. A part counts as later when its main number is higher, or equal
                        ' with a higher sub number.
                        IndexParser.ITEM_NO(item_desc_list(0), item_type_list(0), desc_number, desc_sub_number)
                        If show_lawp.m_item_mno > desc_number Or (show_lawp.m_item_mno = desc_number And show_lawp.m_item_sno > desc_sub_number) Then
                            disp_law = pre_law_list_law
                            is_find_next = True
                            Exit While
                        Else
                            pre_law_list_law = show_lawp
                        End If
                    End If
                    ' An unprinted first paragraph is searched through getLawPart with the
                    ' remaining labels.
                    ' An unprinted first paragraph is looked through as getLawPart does: only as the
                    ' list's first part (an article's child list), not within a whole law's flat list.
                    If show_lawp Is rnge_law_list(0) AndAlso show_lawp.m_indx_type = LawPartType.HA AndAlso show_lawp.m_item_mno = 1 AndAlso Not show_lawp.m_is_indx_symb_prn Then
                        disp_law = getLawPart(show_lawp.m_child_list, item_desc_list, True, False, False)
                        is_find_next = True
                    Else
                        diff_law = show_lawp
                        ' For a part of the current version that has a counterpart, the label is
                        ' read from the counterpart, so the path is matched against the other
                        ' version's numbering.
                        If show_lawp.m_is_curr AndAlso show_lawp.m_conn_lawi IsNot Nothing Then
                            diff_law = show_lawp.m_conn_lawi
                        End If
                        Dim law_desc As String = IndexParser.getLawIndexDesc(diff_law, False, False)
                        If law_desc.Equals(item_desc_list(0)) Then
                            item_desc_list.RemoveAt(0)
                            item_type_list.RemoveAt(0)
                            If item_desc_list.Count = 0 Then
                                disp_law = show_lawp
                            Else
                                If show_lawp.m_child_list IsNot Nothing AndAlso show_lawp.m_child_list.Count > 0 Then
                                    ' A Jo with a single unprinted child is skipped over, and the
                                    ' remaining labels are resolved in that child's children.
                                    If show_lawp.m_indx_type = LawPartType.Jo And show_lawp.m_child_list.Count = 1 And _
                                        Not show_lawp.m_child_list(0).m_is_indx_symb_prn Then
                                        disp_law = getPreviousLawPart(show_lawp.m_child_list(0).m_child_list, item_desc_list, item_type_list)
                                    Else
                                        disp_law = getPreviousLawPart(show_lawp.m_child_list, item_desc_list, item_type_list)
                                    End If
                                Else
                                    disp_law = Nothing
                                End If
                            End If
                            is_find_next = True
                        End If
                    End If
                    If is_find_next Then
                        Exit While
                    End If
                    ' Once a same-type part has been remembered, each later index part replaces
                    ' it, so the part just before the stopping point is the one returned.
                    If pre_law_list_law IsNot Nothing AndAlso Not pre_law_list_law.Equals(show_lawp) Then
                        pre_law_list_law = show_lawp
                    End If
                End If
            Next
            If is_find_next Then Exit While
            disp_law = pre_law_list_law
            Exit While
        End While
        Return disp_law


    End Function
    ''' <summary>
    ''' Follows the last child down the tree and returns the deepest one reached. The descent ends
    ''' at a table part, at a part without children, or after 100 levels. Example: A with children B
    ''' and C, where C has child D, returns D. A Nothing item returns Nothing.
    ''' </summary>
    Public Shared Function getLastChildPart(ByVal innn_law_item As LawPart, _
                                        Optional ByVal opt_try_cnt As Integer = 0) As LawPart
        Dim ch_law As LawPart = Nothing

        ch_law = innn_law_item
        While innn_law_item IsNot Nothing
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.TableCode Then Exit While
            If innn_law_item.m_child_list Is Nothing Then Exit While
            If innn_law_item.m_child_list.Count = 0 OrElse opt_try_cnt > 100 Then Exit While
            opt_try_cnt = opt_try_cnt + 1
            ch_law = getLastChildPart(innn_law_item.m_child_list(innn_law_item.m_child_list.Count - 1), opt_try_cnt)
            Exit While
        End While
        Return ch_law
    End Function
    ''' <summary>
    ''' Looks for another part carrying the diff among the parts that share an index with comp_lawi
    ''' and innn_lawi, as found by IndexParser.findSameIndexSiblingList. innn_lawi itself is
    ''' skipped, and the first hit is returned in rsp_same. With ALL, the folded-type check is tried
    ''' first; the type-and-area check of the other overload is tried for every part.
    ''' </summary>
    Public Shared Function findOtherDiffInSameIndex(ByVal comp_lawi As LawPart, ByVal innn_lawi As LawPart, ByRef rsp_same As LawPart, _
                                                    ByVal rev_type As LawRevPartType, Optional ByVal rev_area As LawRevPartArea = LawRevPartArea.ALL) As Boolean
        Dim same_lawp_list As List(Of LawPart) = Nothing
        Dim has_same_diff As Boolean

        has_same_diff = False
        same_lawp_list = IndexParser.findSameIndexSiblingList(comp_lawi, innn_lawi, 0)
        For Each aw_lawp As LawPart In same_lawp_list
            If innn_lawi.Equals(aw_lawp) Then Continue For
            If rev_area = LawRevPartArea.ALL Then
                If hasDiffType(aw_lawp, rev_type) Then
                    rsp_same = aw_lawp
                    has_same_diff = True
                    Exit For
                End If
            End If

            If hasDiffType(aw_lawp, rev_type, rev_area) Then
                rsp_same = aw_lawp
                has_same_diff = True
                Exit For
            End If
        Next
        Return has_same_diff
    End Function
    ''' <summary>
    ''' Is true when the part has any diff of a type other than rev_type, with the three move types
    ''' folded together. When an area other than ALL is given, any diff in that area also counts,
    ''' whatever its type. Example: a part with only a TextCont diff gives False for TextCont with
    ''' ALL and True for NEW_REVT.
    ''' </summary>
    Public Shared Function hasOtherDiff(ByVal innnn_lawi As LawPart, _
                                        ByVal rev_type As LawRevPartType, Optional ByVal rev_area As LawRevPartArea = LawRevPartArea.ALL) As Boolean
        Dim has_diff As Boolean

        has_diff = False
        If rev_type = LawRevPartType.MOVE_REVT Or rev_type = LawRevPartType.MVNW_REVT Then
            rev_type = LawRevPartType.MVDL_REVT
        End If
        For Each aw_ptyp As DiffProps In innnn_lawi.m_diff_prop_list
            Dim curr_revp_type As LawRevPartType = LawRevPartType.NON_REVT
            curr_revp_type = aw_ptyp.m_rev_type
            If curr_revp_type = LawRevPartType.MOVE_REVT Or curr_revp_type = LawRevPartType.MVNW_REVT Then
                curr_revp_type = LawRevPartType.MVDL_REVT
            End If
            If (Not curr_revp_type = rev_type) Or _
               (Not rev_area = LawRevPartArea.ALL And rev_area = aw_ptyp.diffArea) Then
                has_diff = True
                Exit For
            End If
        Next
        Return has_diff
    End Function
    ''' <summary>
    ''' For a cell part, returns the context type of its first direct child that is not a cell.
    ''' Otherwise, or when every child is a cell, it returns the part's own type. Only one level is
    ''' examined.
    ''' </summary>
    Public Shared Function getInnerContextType(ByVal innn_law_item As LawPart) As LawCommonCd.ContextType
        Dim ctxt_type As LawCommonCd.ContextType

        ctxt_type = innn_law_item.m_ctxt_type
        While innn_law_item.m_ctxt_type = LawCommonCd.ContextType.CellCode
            If innn_law_item.m_child_list Is Nothing Then Exit While
            For Each ch_law As LawPart In innn_law_item.m_child_list
                If Not ch_law.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    ctxt_type = ch_law.m_ctxt_type
                    Exit While
                End If
            Next
            Exit While
        End While
        Return ctxt_type
    End Function
    ''' <summary>
    ''' Returns the first direct child of a cell part that is not itself a cell. The part itself is
    ''' returned when it is not a cell, has no children, or has only cell children.
    ''' </summary>
    Public Shared Function getInnerLaw(ByVal innn_law_item As LawPart) As LawPart
        Dim ctxt_law As LawPart

        ctxt_law = innn_law_item
        While innn_law_item IsNot Nothing AndAlso innn_law_item.m_ctxt_type = LawCommonCd.ContextType.CellCode
            If innn_law_item.m_child_list Is Nothing Then Exit While
            For Each ch_law As LawPart In innn_law_item.m_child_list
                If Not ch_law.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    ctxt_law = ch_law
                    Exit While
                End If
            Next
            Exit While
        End While
        Return ctxt_law
    End Function
    ''' <summary>
    ''' Inserts innn_law_item into the ordered flat list innn_law_list and links it to its
    ''' neighbours through m_prev_lawi, m_next_lawi and m_sort_indx; a part already in the list is
    ''' left alone. The position is normally before the first part of the same type numbered at or
    ''' above it. innn_uppr_pjjg_desc names the enclosing group part (between PY and Jo in enum
    ''' order) that the item belongs under, and innn_next_jo_desc names the Jo that should follow
    ''' it. Exceptions other than thread interrupt or abort are rethrown.
    ''' </summary>
    Public Shared Sub insertLaw(ByRef innn_law_list As List(Of LawPart), _
                                ByVal innn_law_item As LawPart, _
                                Optional ByVal innn_uppr_pjjg_desc As String = "", Optional ByVal innn_next_jo_desc As String = "")
        Dim uper_indx As Integer
        Dim in_smb_list As Boolean
        Dim jo_law As LawPart = Nothing
        Dim dummy_law As LawPart
        Dim cur_cel_indx_desc As String
        Dim ins_cell_indx As List(Of String)
        Dim ins_type_list As List(Of LawPartType)
        Dim chk_cell_indx As List(Of String)
        Dim chk_type_list As List(Of LawPartType)
        Dim max_end_indx As Integer

        Try

            Dim indx_type As LawPartType
            Dim indx_mno As Integer
            Dim indx_sno As Integer
            jo_law = Nothing
            ' For an item that is itself a group part, its own symbol is removed from the group
            ' description when the description ends with it, so the description names only the
            ' levels above.
            If innn_law_item.m_indx_type >= LawPartType.PY AndAlso innn_law_item.m_indx_type < LawPartType.Jo AndAlso _
               innn_uppr_pjjg_desc.Trim.Length > 0 AndAlso innn_law_item.m_indx_symb IsNot Nothing AndAlso innn_law_item.m_indx_symb.Length > 0 AndAlso _
               innn_uppr_pjjg_desc.EndsWith(innn_law_item.m_indx_symb) Then

                innn_uppr_pjjg_desc = innn_uppr_pjjg_desc.Replace(innn_law_item.m_indx_symb, "")
            End If
            If Not innn_law_list.Contains(innn_law_item) Then
                uper_indx = -1
                in_smb_list = False
                max_end_indx = 0
                ' The For bound is fixed when the loop starts, so a reduced max_end_indx takes
                ' effect only through the explicit check at the top of each step.
                max_end_indx = innn_law_list.Count
                For indx As Integer = 0 To max_end_indx - 1
                    Dim cmp_law As LawPart = Nothing
                    cmp_law = innn_law_list(indx)
                    If indx >= max_end_indx Then Exit For
                    If cmp_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        ' While scanning group headers, the header whose full description equals
                        ' innn_uppr_pjjg_desc sets in_smb_list. The first header after it that
                        ' ends the item's place then sets the insertion point.
                        If innn_uppr_pjjg_desc IsNot Nothing AndAlso innn_uppr_pjjg_desc.Trim.Length > 0 AndAlso _
                            cmp_law.m_indx_type >= LawPartType.PY AndAlso cmp_law.m_indx_type < LawPartType.Jo Then
                            If innn_uppr_pjjg_desc.Equals(IndexParser.getFullIndexDesc(cmp_law, False)) Then
                                in_smb_list = True
                            ElseIf in_smb_list Then
                                ' For a Jo item, the scan continues past a header whose next Jo,
                                ' from IndexParser.getNextJoIndex, is numbered at or below the
                                ' item. The insertion point is the first header whose next Jo is
                                ' numbered above the item, or that has no next Jo.
                                If innn_law_item.m_indx_type = LawPartType.Jo Then
                                    jo_law = IndexParser.getNextJoIndex(cmp_law)
                                    If jo_law IsNot Nothing AndAlso innn_law_item.m_item_mno >= jo_law.m_item_mno AndAlso _
                                        (Not (innn_law_item.m_item_mno = jo_law.m_item_mno And innn_law_item.m_item_sno < jo_law.m_item_sno)) Then
                                    Else
                                        uper_indx = indx
                                        Exit For
                                    End If
                                ElseIf innn_law_item.m_indx_type >= LawPartType.PY AndAlso innn_law_item.m_indx_type < LawPartType.Jo Then
                                    ' For a group item, the position is before a header of a lower
                                    ' enum type, or before a same-type header numbered at or above
                                    ' the item.
                                    If cmp_law.m_indx_type < innn_law_item.m_indx_type Then
                                        uper_indx = indx
                                        Exit For
                                    ElseIf cmp_law.m_indx_type = innn_law_item.m_indx_type AndAlso (cmp_law.m_item_mno > innn_law_item.m_item_mno OrElse (cmp_law.m_item_mno = innn_law_item.m_item_mno And cmp_law.m_item_sno >= innn_law_item.m_item_sno)) Then
                                        uper_indx = indx
                                        Exit For
                                    ElseIf innn_next_jo_desc.Trim.Length > 0 Then
                                        IndexParser.getIndexInfo(innn_next_jo_desc, indx_type, indx_mno, indx_sno)
                                        If Not (indx_type = LawPartType.Jo And cmp_law.m_indx_type = indx_type AndAlso _
                                                    (cmp_law.m_item_mno > indx_mno OrElse (cmp_law.m_item_mno = indx_mno And cmp_law.m_item_sno >= indx_sno))) Then
                                            Continue For
                                        End If
                                        uper_indx = indx
                                        Exit For
                                    Else
                                        uper_indx = indx
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                        ' General rule: the first same-type part numbered at or above the item
                        ' becomes the position, with sub numbers breaking ties. Example: Jo parts
                        ' numbered 1, 2 and 4, with an item numbered 3, give position 2, before 4.
                        If cmp_law.m_indx_type = innn_law_item.m_indx_type AndAlso (cmp_law.m_item_mno > innn_law_item.m_item_mno OrElse (cmp_law.m_item_mno = innn_law_item.m_item_mno And cmp_law.m_item_sno >= innn_law_item.m_item_sno)) Then
                            uper_indx = indx
                            If cmp_law.m_indx_type >= LawPartType.PY And cmp_law.m_indx_type < LawPartType.Jo Then
                                in_smb_list = True
                                ' For a group match, the item's and the found part's
                                ' m_cell_uppr_indx are parsed and compared label by label up to
                                ' the item's own type. Any difference in type or label clears
                                ' in_smb_list.
                                If innn_law_item.m_cell_uppr_indx IsNot Nothing AndAlso innn_law_item.m_cell_uppr_indx.Trim.Length > 0 Then
                                    chk_cell_indx = New List(Of String)
                                    chk_type_list = New List(Of LawPartType)
                                    ins_cell_indx = New List(Of String)
                                    ins_type_list = New List(Of LawPartType)

                                    IndexParser.PARSE_ITEM_FROM_ROW(innn_law_item.m_cell_uppr_indx.Trim, chk_cell_indx, chk_type_list)
                                    IndexParser.PARSE_ITEM_FROM_ROW(cmp_law.m_cell_uppr_indx.Trim, ins_cell_indx, ins_type_list)
                                    For cel_indx As Integer = 0 To ins_type_list.Count - 1
                                        If ins_type_list(cel_indx) = innn_law_item.m_indx_type Then Exit For
                                        If chk_type_list.Count <= cel_indx OrElse ins_cell_indx.Count <= cel_indx Then
                                            in_smb_list = False
                                            Exit For
                                        ElseIf ins_type_list(cel_indx) = chk_type_list(cel_indx) Then
                                            If Not ins_cell_indx(cel_indx) = chk_cell_indx(cel_indx) Then
                                                in_smb_list = False
                                                Exit For
                                            End If
                                        Else
                                            in_smb_list = False
                                            Exit For
                                        End If
                                    Next
                                End If
                            ElseIf indx > 0 Then
                                ' Without a group description, the group headers before a Jo-level
                                ' match are walked back until one matches the item's
                                ' m_cell_uppr_indx. indx and max_end_indx are reduced for each
                                ' header passed.
                                If innn_uppr_pjjg_desc Is Nothing OrElse innn_uppr_pjjg_desc.Trim.Length = 0 Then
                                    If cmp_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso cmp_law.m_indx_type >= LawPartType.Jo AndAlso cmp_law.m_indx_type <= LawPartType.SSMO Then
                                        Dim upper_law As LawPart = Nothing
                                        upper_law = cmp_law.m_prev_lawi
                                        Do While upper_law IsNot Nothing AndAlso _
                                                 upper_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                                 upper_law.m_indx_type >= LawPartType.PY AndAlso upper_law.m_indx_type < LawPartType.Jo
                                            cur_cel_indx_desc = IndexParser.getFullIndexDesc(upper_law, False)
                                            If innn_law_item.m_cell_uppr_indx IsNot Nothing AndAlso innn_law_item.m_cell_uppr_indx.EndsWith(cur_cel_indx_desc) Then
                                                Exit For
                                            Else
                                                indx -= 1
                                                max_end_indx -= 1
                                            End If
                                            upper_law = upper_law.m_prev_lawi
                                        Loop
                                    End If
                                End If
                                If indx > 0 AndAlso _
                                   cmp_law.m_cell_uppr_indx IsNot Nothing AndAlso cmp_law.m_cell_uppr_indx.Trim.Length > 0 AndAlso _
                                    cmp_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso cmp_law.m_indx_type >= LawPartType.Jo AndAlso cmp_law.m_indx_type <= LawPartType.SSMO AndAlso _
                                    cmp_law.m_cell_uppr_indx.Equals(innn_law_item.m_cell_uppr_indx) Then
                                    Exit For
                                End If
                                ' With a group description, a part whose m_cell_uppr_indx equals
                                ' it ends the scan. Otherwise predecessors are walked back to the
                                ' first one with the item's context and index type, reducing indx
                                ' and max_end_indx at each step.
                                If innn_uppr_pjjg_desc IsNot Nothing AndAlso innn_uppr_pjjg_desc.Trim.Length > 0 Then
                                    If cmp_law.m_cell_uppr_indx IsNot Nothing AndAlso cmp_law.m_cell_uppr_indx.Trim.Equals(innn_uppr_pjjg_desc.Trim) Then Exit For
                                    Dim find_law_i As LawPart = Nothing
                                    find_law_i = cmp_law.m_prev_lawi
                                    Do While find_law_i IsNot Nothing
                                        indx -= 1
                                        max_end_indx -= 1
                                        If find_law_i IsNot Nothing AndAlso _
                                           find_law_i.m_ctxt_type = innn_law_item.m_ctxt_type AndAlso _
                                           find_law_i.m_indx_type = innn_law_item.m_indx_type Then
                                            Exit Do
                                        Else
                                            find_law_i = find_law_i.m_prev_lawi
                                        End If
                                    Loop
                                End If

                            End If
                            Exit For
                        ElseIf cmp_law.m_indx_type = innn_law_item.m_indx_type Then
                            ' A lower-numbered part of the same type moves the candidate position
                            ' just past it, so with no higher part the item lands after the last
                            ' lower one.
                            uper_indx = indx + 1
                            Continue For
                        ElseIf (Not innn_law_item.m_indx_type >= LawPartType.PY OrElse Not innn_law_item.m_indx_type < LawPartType.Jo) AndAlso _
                         (in_smb_list Or (innn_uppr_pjjg_desc Is Nothing OrElse innn_uppr_pjjg_desc.Trim.Length = 0)) Then
                            If innn_next_jo_desc.Trim.Length < 0 Then
                                Continue For
                            End If
                            IndexParser.getIndexInfo(innn_next_jo_desc, indx_type, indx_mno, indx_sno)
                            ' For items outside the group range that are inside the target group
                            ' or have no group description, a Jo numbered above innn_next_jo_desc
                            ' sets the position.
                            If indx_type = LawPartType.Jo AndAlso cmp_law.m_indx_type = indx_type AndAlso _
                                    (cmp_law.m_item_mno > indx_mno OrElse (cmp_law.m_item_mno = indx_mno And cmp_law.m_item_sno > indx_sno)) Then
                                uper_indx = indx
                                Exit For
                            End If
                        End If
                    End If
                Next
                If uper_indx >= 0 Then
                    If uper_indx < innn_law_list.Count Then
                        dummy_law = innn_law_list(uper_indx)
                        ' A new item is placed after a moved part with the same index. A moved
                        ' item whose position holds a new part with the same index moves one
                        ' position earlier.
                        If hasDiffType(innn_law_item, LawRevPartType.NEW_REVT) AndAlso hasDiffType(dummy_law, LawRevPartType.MVDL_REVT) Then
                            If dummy_law.m_is_curr AndAlso dummy_law.sameIndexAs(innn_law_item) OrElse _
                                Not dummy_law.m_is_curr AndAlso dummy_law.sameIndexAs(innn_law_item) Then
                                uper_indx += 1
                                GoTo FIND_END_INDX
                            End If
                        End If
                        If uper_indx > 0 AndAlso hasDiffType(innn_law_item, LawRevPartType.MVDL_REVT) AndAlso hasDiffType(dummy_law, LawRevPartType.NEW_REVT) Then
                            If innn_law_item.m_is_curr AndAlso innn_law_item.sameIndexAs(dummy_law) OrElse _
                                Not innn_law_item.m_is_curr AndAlso innn_law_item.sameIndexAs(dummy_law) Then
                                uper_indx -= 1
                            End If
                        End If
                    End If
FIND_END_INDX:
                    If innn_law_list.Count > uper_indx Then
                        ' The item gets a sort index one below the part it goes before, and other
                        ' parts are not renumbered. Example: a following part with m_sort_indx 10
                        ' gives the item 9.
                        innn_law_item.m_sort_indx = innn_law_list(uper_indx).m_sort_indx - 1
                    End If
                    ' The part before the insertion point becomes the item's predecessor and
                    ' points forward to it.
                    If uper_indx > 0 Then
                        innn_law_item.m_prev_lawi = innn_law_list(uper_indx - 1)
                        innn_law_list(uper_indx - 1).m_next_lawi = innn_law_item
                    End If
                    If uper_indx < innn_law_list.Count Then
                        ' This applies when the part just before the position is a group header
                        ' and no group description was given. m_next_lawi is the part at the
                        ' position only if the item's m_cell_uppr_indx ends with that header's
                        ' description. Otherwise it is found by stepping back over parts at or
                        ' above Jo while they agree with m_prev_lawi and are numbered below the
                        ' item.
                        If innn_uppr_pjjg_desc.Trim.Length = 0 AndAlso uper_indx > 0 AndAlso innn_law_list(uper_indx - 1).m_indx_type >= LawPartType.PY AndAlso _
                           innn_law_list(uper_indx - 1).m_indx_type < LawPartType.Jo Then
                            cur_cel_indx_desc = IndexParser.getFullIndexDesc(innn_law_list(uper_indx - 1), False)
                            If innn_law_item.m_cell_uppr_indx IsNot Nothing AndAlso innn_law_item.m_cell_uppr_indx.EndsWith(cur_cel_indx_desc) Then
                                innn_law_item.m_next_lawi = innn_law_list(uper_indx)
                            Else
                                Dim find_indx2 As Integer = 0
                                Dim next_law As LawPart = Nothing
                                While uper_indx > find_indx2 AndAlso innn_law_list(uper_indx - find_indx2) IsNot Nothing AndAlso _
                                       innn_law_list(uper_indx - find_indx2).m_indx_type >= LawPartType.Jo
                                    next_law = innn_law_list(uper_indx - find_indx2 - 1)
                                    If innn_law_item.m_prev_lawi IsNot Nothing Then
                                        If Not next_law.Equals(innn_law_item.m_prev_lawi) Then
                                            Exit While
                                        Else
                                            If next_law.m_indx_type = innn_law_item.m_indx_type AndAlso _
                                               next_law.m_item_mno > innn_law_item.m_item_mno OrElse _
                                               next_law.m_item_mno = innn_law_item.m_item_mno And next_law.m_item_sno >= innn_law_item.m_item_sno Then
                                                Exit While
                                            End If
                                            If next_law.m_indx_type < innn_law_item.m_indx_type AndAlso (uper_indx - find_indx2 - 1) <= 1 Then
                                                Exit While
                                            End If
                                        End If
                                    End If
                                    find_indx2 += 1
                                End While
                                innn_law_item.m_next_lawi = innn_law_list(uper_indx - find_indx2)
                            End If
                        Else
                            innn_law_item.m_next_lawi = innn_law_list(uper_indx)
                        End If
                        ' The part at the position always gets the item as its predecessor,
                        ' whichever part was chosen as m_next_lawi.
                        innn_law_list(uper_indx).m_prev_lawi = innn_law_item
                    Else
                        innn_law_item.m_next_lawi = Nothing
                    End If
                    innn_law_list.Insert(uper_indx, innn_law_item)
                Else
                    ' When no position was found, the item is appended: it follows the last part
                    ' and gets that part's sort index plus 1.
                    If innn_law_list.Count > 0 Then
                        innn_law_item.m_prev_lawi = innn_law_list(innn_law_list.Count - 1)
                        innn_law_list(innn_law_list.Count - 1).m_next_lawi = innn_law_item
                        innn_law_item.m_sort_indx = innn_law_list(innn_law_list.Count - 1).m_sort_indx + 1
                    End If
                    If innn_law_item IsNot Nothing Then
                        innn_law_list.Add(innn_law_item)
                    End If
                End If
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            Throw ex3
        End Try

    End Sub
    ''' <summary>
    ''' Places inLaw among the children of revParentLaw in number order. The position is the first
    ''' child of the same type numbered at or above inLaw. When inDiffType is NEW_REVT or the child
    ''' has a move-type diff, a same-type child with the same main number and a lower sub number
    ''' also qualifies. The position sets m_sort_indx and the sibling links. m_pos_list and
    ''' m_pos_para are copied from the child inLaw goes before, else from the last child or the
    ''' parent. A Nothing parent does nothing.
    ''' </summary>
    Public Shared Sub insertChildLaw(ByRef revParentLaw As LawPart, ByVal inLaw As LawPart, Optional ByVal inDiffType As LawRevPartType = LawRevPartType.NEW_REVT)
        Dim findIdx As Integer
        Dim dummyLaw As LawPart

        If revParentLaw Is Nothing Then Return

        If revParentLaw.m_child_list Is Nothing Then
            revParentLaw.m_child_list = New List(Of LawPart)
        End If

        Try
            If Not revParentLaw.m_child_list.Contains(inLaw) Then
                findIdx = -1
                For indx As Integer = 0 To revParentLaw.m_child_list.Count - 1
                    Dim cmpLaw As LawPart

                    cmpLaw = revParentLaw.m_child_list(indx)
                    If cmpLaw.m_indx_type = inLaw.m_indx_type AndAlso (cmpLaw.m_item_mno > inLaw.m_item_mno OrElse _
                                                        (cmpLaw.m_item_mno = inLaw.m_item_mno AndAlso cmpLaw.m_item_sno >= inLaw.m_item_sno)) Then
                        findIdx = indx
                        Exit For
                    ElseIf cmpLaw.m_indx_type = inLaw.m_indx_type AndAlso (inDiffType = LawRevPartType.NEW_REVT OrElse _
                                                        hasDiffType(cmpLaw, LawRevPartType.MVDL_REVT) OrElse _
                                                        hasDiffType(cmpLaw, LawRevPartType.MOVE_REVT) OrElse _
                                                        hasDiffType(cmpLaw, LawRevPartType.MVNW_REVT)) AndAlso _
                                                        (cmpLaw.m_item_mno >= inLaw.m_item_mno OrElse (cmpLaw.m_item_mno = inLaw.m_item_mno _
                                                                        AndAlso cmpLaw.m_item_sno >= inLaw.m_item_sno)) Then
                        findIdx = indx
                        Exit For
                    End If
                Next
                If findIdx >= 0 Then
                    ' m_sort_indx here is the child-list index, not a value derived from a
                    ' neighbour's sort index as in insertLaw.
                    inLaw.m_sort_indx = findIdx
                    If findIdx > 0 Then
                        inLaw.m_prev_lawi = revParentLaw.m_child_list(findIdx - 1)
                        revParentLaw.m_child_list(findIdx - 1).m_next_lawi = inLaw
                    End If
                    If findIdx < revParentLaw.m_child_list.Count Then
                        inLaw.m_next_lawi = revParentLaw.m_child_list(findIdx)
                        revParentLaw.m_child_list(findIdx).m_prev_lawi = inLaw
                    End If

                    If revParentLaw.m_child_list.Count > 0 Then
                        inLaw.m_pos_list = revParentLaw.m_child_list(findIdx).m_pos_list
                        inLaw.m_pos_para = revParentLaw.m_child_list(findIdx).m_pos_para
                    Else
                        inLaw.m_pos_list = revParentLaw.m_pos_list
                        inLaw.m_pos_para = revParentLaw.m_pos_para
                    End If
                Else
                    If revParentLaw.m_child_list.Count > 0 Then
                        revParentLaw.m_child_list(revParentLaw.m_child_list.Count - 1).m_next_lawi = inLaw
                        inLaw.m_prev_lawi = revParentLaw.m_child_list(revParentLaw.m_child_list.Count - 1)
                    End If

                    inLaw.m_sort_indx = revParentLaw.m_child_list.Count
                    If revParentLaw.m_child_list.Count > 0 Then
                        inLaw.m_pos_list = revParentLaw.m_child_list(revParentLaw.m_child_list.Count - 1).m_pos_list
                        inLaw.m_pos_para = revParentLaw.m_child_list(revParentLaw.m_child_list.Count - 1).m_pos_para
                    Else
                        inLaw.m_pos_list = revParentLaw.m_pos_list
                        inLaw.m_pos_para = revParentLaw.m_pos_para
                    End If
                End If
                ' dummyLaw is the child at the position; it is used to detect a placeholder with
                ' the same numbers.
                dummyLaw = Nothing
                If findIdx >= 0 Then
                    dummyLaw = revParentLaw.m_child_list(findIdx)
                End If
                inLaw.m_pppp_lawi = revParentLaw
                If dummyLaw IsNot Nothing AndAlso dummyLaw.m_item_mno = inLaw.m_item_mno AndAlso dummyLaw.m_item_sno = inLaw.m_item_sno AndAlso _
                    dummyLaw.m_indx_else IsNot Nothing Then

                    ' A same-numbered child whose m_indx_else is blank, or reads "삭제" after
                    ' UtilString.removeBlank, is replaced in place by inLaw. inLaw takes over its
                    ' list slot and its next link.
                    If UtilString.removeBlank(dummyLaw.m_indx_else).Equals("삭제") OrElse UtilString.removeBlank(dummyLaw.m_indx_else).Trim.Length = 0 Then
                        revParentLaw.m_child_list(findIdx) = inLaw
                        inLaw.m_next_lawi = dummyLaw.m_next_lawi
                        If dummyLaw.m_next_lawi IsNot Nothing Then dummyLaw.m_next_lawi.m_prev_lawi = inLaw
                        Exit Sub
                    End If
                End If

                ' Otherwise the child list entry is added through appendChild, and the computed
                ' position is recorded only in m_sort_indx and the links.
                If inLaw.m_pppp_lawi IsNot Nothing AndAlso Not inLaw.m_pppp_lawi.m_child_list.Contains(inLaw) Then
                    inLaw.m_pppp_lawi.appendChild(inLaw)
                End If
            End If
        Catch ex1 As Exception
            Throw ex1
        End Try
    End Sub
    ''' <summary>
    ''' Adds a clone of innn_law_item to innn_ctxt_list, the other version's list, as a new part,
    ''' and links it to its neighbours and, through parentLaw, to its parent. The clone is marked
    ''' current or not by isCurrentLaw, and also printed, new and absent from the original. Both the
    ''' source and the clone then get the diff revType/revPart, and with addConnectLaw they become
    ''' each other's counterparts. findFromNext selects the position searches that follow the
    ''' source's own neighbours; otherwise the position comes from LawPart.compare.
    ''' </summary>
    Public Shared Sub insert(ByRef innn_ctxt_list As List(Of LawPart), _
                                   ByVal innn_law_item As LawPart, ByVal revType As LawRevPartType, ByVal revPart As LawRevPartArea, ByVal isCurrentLaw As Boolean, _
                                   Optional ByRef parentLaw As LawPart = Nothing, _
                                   Optional ByVal addConnectLaw As Boolean = True, _
                                   Optional ByVal findFromNext As Boolean = False)
        Dim prev_law As LawPart
        Dim uppr_indx As Integer
        Dim is_find_indx As Boolean
        Dim copy_law As LawPart
        Dim lAWp As LawPart
        Dim next_pre_law As LawPart
        Dim prev As LawPart
        Dim nxtLaw As LawPart
        Dim processedPrevCnt As Integer
        Dim prev_law_list As List(Of LawPart)
        Dim prevLawPart As LawPart
        Dim procLaw As LawPart
        Dim chk_end_indx As Integer

        prev_law = Nothing
        Try
            ' Nothing is added when the source's parent reports hasParentAllRevisionArea(0).
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso innn_law_item.m_pppp_lawi.hasParentAllRevisionArea(0) Then
                Exit Sub
            End If

            uppr_indx = -1
            ' For a TextCont change in area None to an index part whose content ends in "삭제",
            ' nothing is added when the list already holds a part that compares equal to it.
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                revType = LawRevPartType.TextCont AndAlso revPart = LawRevPartArea.None AndAlso _
                innn_law_item.m_ctxt_cont IsNot Nothing AndAlso innn_law_item.m_ctxt_cont.Trim.EndsWith("삭제") Then
                For ixdx As Integer = 0 To innn_ctxt_list.Count - 1
                    If innn_ctxt_list(ixdx).compare(innn_law_item, False) = 0 Then
                        Exit Sub
                    End If
                Next
            End If
            ' The clone's neighbour links are cleared so that it does not point into the source's
            ' list; copyIndex is then called from the source onto the clone.
            copy_law = innn_law_item.Clone
            copy_law.m_next_lawi = Nothing
            copy_law.m_prev_lawi = Nothing
            innn_law_item.copyIndex(copy_law)
            prev_law = Nothing
            is_find_indx = False
            If findFromNext Then
                If innn_ctxt_list.Count = 0 Then
                    ' An empty list leaves uppr_indx at -1, and the clone is added at the end
                    ' further down.
                    uppr_indx = -1
                ElseIf innn_law_item.m_prev_lawi Is Nothing Then
                    ' A source with no predecessor goes first, before the list's first part.
                    nxtLaw = innn_ctxt_list(0)
                    If nxtLaw IsNot Nothing Then
                        nxtLaw.m_prev_lawi = copy_law
                        copy_law.m_prev_lawi = Nothing
                        copy_law.m_next_lawi = nxtLaw
                        is_find_indx = True
                    End If
                    uppr_indx = 0
                ElseIf innn_law_item.m_next_lawi Is Nothing Then
                    ' A source with no successor is linked after the list's last part. uppr_indx
                    ' ends as the index of the last same-type part whose compare result is at or
                    ' above 0, or as Count + 2 when there is none, which is later capped at Count.
                    ' Example: 5 parts and no match give 7, capped to 5.
                    lAWp = innn_ctxt_list(innn_ctxt_list.Count - 1)
                    lAWp.m_next_lawi = copy_law
                    copy_law.m_prev_lawi = lAWp
                    copy_law.m_next_lawi = Nothing
                    uppr_indx = innn_ctxt_list.Count + 1
                    For pre_indx As Integer = 0 To innn_ctxt_list.Count - 1
                        Dim idxLaw As LawPart = Nothing
                        idxLaw = innn_ctxt_list(pre_indx)
                        If idxLaw.m_indx_type = innn_law_item.m_indx_type AndAlso idxLaw.compare(innn_law_item, False) >= 0 Then
                            uppr_indx = pre_indx - 1
                        End If
                    Next
                    uppr_indx += 1
                    is_find_indx = True
                ElseIf revType = LawRevPartType.NEW_REVT AndAlso innn_law_item.m_indx_type >= LawPartType.PY AndAlso innn_law_item.m_indx_type < LawPartType.Jo Then
                    ' A new group-type source follows its own successors, with a guard against
                    ' loops. For the first successor that has a counterpart, the clone takes the
                    ' position of the first same-type index part in the list that is numbered at
                    ' or after that successor and exists in the original.
                    next_pre_law = innn_law_item.m_next_lawi
                    prev_law_list = New List(Of LawPart)
                    Do While next_pre_law IsNot Nothing
                        If prev_law_list.Contains(next_pre_law) Then Exit Do
                        prev_law_list.Add(next_pre_law)
                        Dim indx_type As LawPartType
                        Dim indx_mno As Integer
                        Dim indx_sno As Integer

                        indx_type = next_pre_law.m_indx_type
                        indx_mno = next_pre_law.m_item_mno
                        indx_sno = next_pre_law.m_item_sno
                        ' VB reads this as isCurrentLaw = (m_is_curr = False), which is true when
                        ' the two flags differ; in that case the counterpart's numbers are used.
                        If isCurrentLaw = next_pre_law.m_is_curr = False AndAlso next_pre_law.m_conn_lawi IsNot Nothing Then
                            indx_type = next_pre_law.m_conn_lawi.m_indx_type
                            indx_mno = next_pre_law.m_conn_lawi.m_item_mno
                            indx_sno = next_pre_law.m_conn_lawi.m_item_sno
                        End If
                        If next_pre_law.m_conn_lawi IsNot Nothing Then
                            For idx2 As Integer = 0 To innn_ctxt_list.Count - 1
                                Dim aw As LawPart = Nothing
                                aw = innn_ctxt_list(idx2)
                                If aw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                    innn_law_item.m_next_lawi.m_ctxt_type = aw.m_ctxt_type AndAlso _
                                    indx_type = aw.m_indx_type AndAlso _
                                    (indx_mno < aw.m_item_mno OrElse (indx_mno = aw.m_item_mno And indx_sno <= aw.m_item_sno)) AndAlso aw.m_is_exist_ori Then
                                    uppr_indx = idx2
                                    is_find_indx = True
                                    Exit For
                                End If
                            Next
                            If is_find_indx Then
                                Exit Do
                            End If
                        End If

                        next_pre_law = next_pre_law.m_next_lawi
                    Loop
                Else
                    ' Default search: walks back through the source's predecessors, with a loop
                    ' guard, to the first one that has a counterpart, and places the clone after
                    ' that predecessor's position in the list.
                    prev = innn_law_item.m_prev_lawi
                    prev_law_list = New List(Of LawPart)
                    Do While prev IsNot Nothing
                        If prev_law_list.Contains(prev) Then Exit Do

                        prev_law_list.Add(prev)

                        If prev.m_conn_lawi IsNot Nothing Then
                            uppr_indx = -1
                            For idx As Integer = 0 To innn_ctxt_list.Count - 1
                                procLaw = innn_ctxt_list(idx)

                                ' The predecessor is found in the list either as itself or as its
                                ' counterpart.
                                If (prev.Equals(procLaw) OrElse (prev.m_conn_lawi IsNot Nothing AndAlso prev.m_conn_lawi.Equals(procLaw))) Then

                                    prev = innn_ctxt_list(idx)
                                    uppr_indx = idx
                                    Exit For

                                ElseIf idx < innn_ctxt_list.Count - 1 AndAlso _
                                    innn_ctxt_list(idx + 1).m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso innn_ctxt_list(idx + 1).m_ctxt_type = innn_law_item.m_ctxt_type AndAlso _
                                    innn_ctxt_list(idx + 1).m_indx_type = innn_law_item.m_indx_type AndAlso _
                                    (innn_ctxt_list(idx + 1).m_item_mno < innn_law_item.m_item_mno Or _
                                     innn_ctxt_list(idx + 1).m_item_mno = innn_law_item.m_item_mno And innn_ctxt_list(idx + 1).m_item_sno <= innn_law_item.m_item_sno) Then
                                    Continue For


                                ElseIf procLaw.Equals(prev.m_conn_lawi) And Not hasDiffType(prev, LawRevPartType.MVDL_REVT) Then
                                    ' A list entry that is the predecessor's counterpart is taken
                                    ' only when the predecessor has no move-type diff.
                                    uppr_indx = idx
                                    Exit For

                                ElseIf procLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso _
                                    innn_law_item.m_ctxt_type = procLaw.m_ctxt_type AndAlso innn_law_item.m_indx_type = procLaw.m_indx_type Then

                                    If idx = innn_ctxt_list.Count - 1 OrElse innn_ctxt_list(idx + 1).m_indx_type = innn_law_item.m_indx_type Then
                                        ' This applies to a same-type part that is last in the
                                        ' list or followed by another part of the same type. A new
                                        ' item goes after a part numbered at or below it, and
                                        ' other items go after a part numbered strictly below it;
                                        ' in each case one of the two numbers must be equal.
                                        If (revType = LawRevPartType.NEW_REVT) And (innn_law_item.m_item_mno >= procLaw.m_item_mno And innn_law_item.m_item_sno = procLaw.m_item_sno Or _
                                             innn_law_item.m_item_mno = procLaw.m_item_mno And innn_law_item.m_item_sno >= procLaw.m_item_sno) Or _
                                           (Not revType = LawRevPartType.NEW_REVT) And _
                                            (innn_law_item.m_item_mno > procLaw.m_item_mno And innn_law_item.m_item_sno = procLaw.m_item_sno Or _
                                            innn_law_item.m_item_mno = procLaw.m_item_mno And innn_law_item.m_item_sno > procLaw.m_item_sno) Then
                                            prev = innn_ctxt_list(idx)
                                            uppr_indx = idx
                                            ' When the found part has the same numbers as the
                                            ' item, and its counterpart has a higher main number
                                            ' or identical numbers, the position moves back by one
                                            ' to the part before it.
                                            If idx > 0 And innn_law_item.m_item_mno = procLaw.m_item_mno And innn_law_item.m_item_sno = procLaw.m_item_sno And _
                                               procLaw.m_conn_lawi IsNot Nothing AndAlso (procLaw.m_item_mno < procLaw.m_conn_lawi.m_item_mno OrElse procLaw.m_item_mno = procLaw.m_conn_lawi.m_item_mno And procLaw.m_item_sno = procLaw.m_conn_lawi.m_item_sno) Then
                                                prev = innn_ctxt_list(idx - 1)
                                                uppr_indx = idx - 1
                                                Exit For
                                            End If

                                            If Not idx = innn_ctxt_list.Count - 1 Then
                                                Exit For
                                            End If
                                            prev = innn_ctxt_list(innn_ctxt_list.Count - 1)
                                            uppr_indx = idx + 1
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            ' With no position found, the clone goes after the list's last part.
                            If uppr_indx < 0 Then
                                prev = innn_ctxt_list(innn_ctxt_list.Count - 1)
                                uppr_indx = innn_ctxt_list.Count - 1
                            End If

                            ' The clone is linked after the predecessor's counterpart, or after
                            ' the list part itself for NEW_REVT.
                            prevLawPart = prev.m_conn_lawi

                            If revType = LawRevPartType.NEW_REVT Then
                                prevLawPart = prev
                            End If
                            If Not prevLawPart Is Nothing Then
                                processedPrevCnt = 0
                                ' The anchor moves forward while it has a successor and a
                                ' counterpart, and it or its counterpart carries a move-type diff.
                                ' It stops before the first following part with the clone's
                                ' context and type that is numbered above the clone. At most seven
                                ' steps are taken.
                                Do While prevLawPart.m_next_lawi IsNot Nothing AndAlso _
                                    prevLawPart.m_conn_lawi IsNot Nothing AndAlso _
                                    (hasDiffType(prevLawPart.m_conn_lawi, LawRevPartType.MVDL_REVT) Or hasDiffType(prevLawPart, LawRevPartType.MVDL_REVT))

                                    If Not (copy_law.m_ctxt_type <> prevLawPart.m_next_lawi.m_ctxt_type Or _
                                        copy_law.m_indx_type <> prevLawPart.m_next_lawi.m_indx_type Or _
                                        copy_law.m_item_mno >= prevLawPart.m_next_lawi.m_item_mno Or _
                                        copy_law.m_item_mno = prevLawPart.m_next_lawi.m_item_mno And _
                                                copy_law.m_item_sno >= prevLawPart.m_next_lawi.m_item_sno) Then
                                        Exit Do
                                    End If
                                    prevLawPart = prevLawPart.m_next_lawi
                                    If processedPrevCnt > 5 Then Exit Do
                                    processedPrevCnt += 1
                                Loop
                                If prevLawPart.m_conn_lawi Is Nothing AndAlso hasDiffType(prevLawPart.m_conn_lawi, LawRevPartType.MVDL_REVT) Then
                                    prevLawPart.m_next_lawi = copy_law
                                    copy_law.m_prev_lawi = prevLawPart
                                    copy_law.m_next_lawi = prevLawPart.m_next_lawi
                                    uppr_indx += 1
                                ElseIf TableCellUtils.hasTablePart(copy_law) Then
                                    ' For a clone that contains a table, the anchor moves forward
                                    ' until the next part's first content part has the clone's
                                    ' context and type and a higher main number than the clone's
                                    ' first content part. processedLaws stops repeated visits.
                                    Dim firstContentsLaw As LawPart = TableCellUtils.firstChildContentsLaw(copy_law, True)
                                    Dim veryFirstContentsLaw As LawPart
                                    Dim processedLaws As List(Of LawPart) = New List(Of LawPart)

                                    While Not firstContentsLaw Is Nothing AndAlso Not prevLawPart Is Nothing

                                        veryFirstContentsLaw = TableCellUtils.firstChildContentsLaw(prevLawPart.m_next_lawi, True)

                                        If processedLaws.Contains(veryFirstContentsLaw) Then
                                            Exit While
                                        End If
                                        processedLaws.Add(veryFirstContentsLaw)

                                        If Not veryFirstContentsLaw Is Nothing AndAlso _
                                           firstContentsLaw.m_ctxt_type = veryFirstContentsLaw.m_ctxt_type AndAlso _
                                           firstContentsLaw.m_indx_type = veryFirstContentsLaw.m_indx_type AndAlso _
                                           firstContentsLaw.m_item_mno < veryFirstContentsLaw.m_item_mno Then
                                            Exit While
                                        End If

                                        If prevLawPart.m_next_lawi Is Nothing Then
                                            Exit While
                                        Else
                                            prevLawPart = prevLawPart.m_next_lawi
                                        End If

                                    End While
                                    ' The clone is spliced in after prevLawPart: the former
                                    ' successor's back link is pointed at the clone before the
                                    ' forward link is replaced.
                                    copy_law.m_prev_lawi = prevLawPart
                                    If prevLawPart.m_next_lawi IsNot Nothing Then
                                        prevLawPart.m_next_lawi.m_prev_lawi = copy_law
                                    End If
                                    copy_law.m_next_lawi = prevLawPart.m_next_lawi
                                    prevLawPart.m_next_lawi = copy_law

                                Else
                                    copy_law.m_prev_lawi = prevLawPart
                                    If prevLawPart.m_next_lawi IsNot Nothing Then
                                        prevLawPart.m_next_lawi.m_prev_lawi = copy_law
                                    End If
                                    copy_law.m_next_lawi = prevLawPart.m_next_lawi
                                    prevLawPart.m_next_lawi = copy_law
                                End If
                                is_find_indx = True
                                Exit Do
                            End If
                        End If
                        prev = prev.m_prev_lawi

                    Loop
                    ' The clone goes one position after the found predecessor.
                    uppr_indx += 1
                End If
            Else
                ' Ordered search: the clone goes before the first part that compares after it or
                ' equal to it. A negative comparison with that part's counterpart overrides the
                ' part's own result. uppr_indx ends one past the last part ordered before the
                ' clone. Example: results +, +, - give position 2, and a first result of - gives
                ' 0.
                For indx As Integer = 0 To innn_ctxt_list.Count - 1
                    Dim comp_law As LawPart
                    Dim comp_sort_indx As Integer

                    comp_law = innn_ctxt_list(indx)
                    comp_sort_indx = innn_law_item.compare(comp_law, True)
                    If comp_law.m_conn_lawi IsNot Nothing Then
                        chk_end_indx = innn_law_item.compare(comp_law.m_conn_lawi, True)
                        If chk_end_indx < 0 Then
                            comp_sort_indx = chk_end_indx
                        End If
                    End If
                    If comp_sort_indx < 0 Then
                        copy_law.m_next_lawi = comp_law
                        comp_law.m_prev_lawi = copy_law
                        copy_law.m_next_lawi = comp_law
                        If prev_law IsNot Nothing Then
                            copy_law.m_prev_lawi = prev_law
                            prev_law.m_next_lawi = copy_law
                        End If
                        is_find_indx = True
                        Exit For
                    ElseIf comp_sort_indx = 0 Then
                        copy_law.m_next_lawi = comp_law
                        comp_law.m_prev_lawi = copy_law
                        copy_law.m_next_lawi = comp_law
                        If prev_law IsNot Nothing Then
                            copy_law.m_prev_lawi = prev_law
                            prev_law.m_next_lawi = copy_law
                        End If
                        is_find_indx = True
                        Exit For
                    Else
                        prev_law = comp_law
                        uppr_indx = indx
                    End If
                Next
                uppr_indx += 1
            End If
            ' When no position was found, the clone is linked after the last part and appended at
            ' index Count.
            If is_find_indx = False And innn_ctxt_list.Count > 0 Then
                prev_law = innn_ctxt_list(innn_ctxt_list.Count - 1)
                copy_law.m_prev_lawi = prev_law
                prev_law.m_next_lawi = copy_law
                If prev_law.m_prev_lawi IsNot Nothing Then
                    prev_law.m_prev_lawi.m_next_lawi = prev_law
                End If
                uppr_indx = innn_ctxt_list.Count

            End If
            ' The same index is used for the parent's child list; when it is negative or not below
            ' that list's count, the clone is appended instead.
            If parentLaw IsNot Nothing Then
                copy_law.m_pppp_lawi = parentLaw
                If copy_law.m_pppp_lawi IsNot Nothing AndAlso Not copy_law.m_pppp_lawi.m_child_list.Contains(copy_law) Then
                    If uppr_indx >= 0 AndAlso copy_law.m_pppp_lawi.m_child_list.Count > uppr_indx Then
                        copy_law.m_pppp_lawi.m_child_list.Insert(uppr_indx, copy_law)
                    Else
                        copy_law.m_pppp_lawi.m_child_list.Add(copy_law)
                    End If
                End If
            End If
            copy_law.m_is_curr = isCurrentLaw
            copy_law.m_is_indx_symb_prn = True
            copy_law.m_is_new_yn = True
            ' For TextCont, the work stops here when the source, or the single child of a Jo
            ' source, has m_ctxt_cont or m_indx_else reading "삭제" without blanks. The clone is
            ' then linked to its neighbours and parent, but it carries no diff and is not put in
            ' innn_ctxt_list.
            If revType = LawRevPartType.TextCont Then
                If innn_law_item.m_ctxt_cont IsNot Nothing AndAlso UtilString.removeBlank(innn_law_item.m_ctxt_cont) = "삭제" Then
                    Exit Sub
                End If
                If innn_law_item.m_indx_else IsNot Nothing AndAlso UtilString.removeBlank(innn_law_item.m_indx_else) = "삭제" Then
                    Exit Sub
                End If
                If innn_law_item.m_indx_type = LawPartType.Jo AndAlso innn_law_item.m_child_list IsNot Nothing AndAlso innn_law_item.m_child_list.Count = 1 Then
                    If innn_law_item.m_child_list(0).m_ctxt_cont IsNot Nothing AndAlso UtilString.removeBlank(innn_law_item.m_child_list(0).m_ctxt_cont) = "삭제" Then
                        Exit Sub
                    End If
                    If innn_law_item.m_child_list(0).m_indx_else IsNot Nothing AndAlso UtilString.removeBlank(innn_law_item.m_child_list(0).m_indx_else) = "삭제" Then
                        Exit Sub
                    End If
                End If
            End If
            ' The source gets its diff before the parent checks, so it is marked even when the
            ' checks below stop the work.
            innn_law_item.addDiff(revType, revPart, Nothing)
            ' When the parent, or the parent's counterpart, already has a TextCont or NEW_REVT
            ' diff in area None, the clone gets no diff and no counterpart link, and it is not put
            ' into the list.
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso (hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.TextCont, LawRevPartArea.None) Or _
                                                    hasDiffType(innn_law_item.m_pppp_lawi, LawRevPartType.NEW_REVT, LawRevPartArea.None)) Then
                Exit Sub
            End If
            If innn_law_item.m_pppp_lawi IsNot Nothing AndAlso innn_law_item.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso _
                (hasDiffType(innn_law_item.m_pppp_lawi.m_conn_lawi, LawRevPartType.TextCont, LawRevPartArea.None) Or _
                hasDiffType(innn_law_item.m_pppp_lawi.m_conn_lawi, LawRevPartType.NEW_REVT, LawRevPartArea.None)) Then
                Exit Sub
            End If

            copy_law.addDiff(revType, revPart, Nothing)

            ' Without addConnectLaw, the clone and the source stay unpaired, although both carry
            ' the diff.
            If addConnectLaw Then
                copy_law.m_conn_lawi = innn_law_item
                innn_law_item.m_conn_lawi = copy_law
            End If
            ' Positions past the end, such as Count + 2 from the no-successor case, are capped so
            ' that Insert stays in range.
            If uppr_indx > innn_ctxt_list.Count Then uppr_indx = innn_ctxt_list.Count
            If copy_law.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso copy_law.GetType().ToString = GetType(LawTbCell).ToString Then
                copy_law.m_ctxt_type = LawCommonCd.ContextType.CellCode
            End If
            ' clearDiff later removes parts with this flag, which undoes the insertions made here.
            copy_law.m_is_exist_ori = False
            If Not innn_ctxt_list.Contains(copy_law) Then
                If uppr_indx >= 0 Then
                    innn_ctxt_list.Insert(uppr_indx, copy_law)
                Else
                    innn_ctxt_list.Add(copy_law)
                End If
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            Throw ex3
        End Try

    End Sub
    ''' <summary>
    ''' Only the group's first entry is used: its first revised part, else the counterpart of its
    ''' first current part, else Nothing.
    ''' </summary>
    Public Shared Function getFirstLawInRevGroup(ByVal fix_revl_grp As RevCommandGroup) As LawPart
        Dim first_law As LawPart

        first_law = Nothing
        If fix_revl_grp.m_revl_indi_list IsNot Nothing AndAlso fix_revl_grp.m_revl_indi_list.Count > 0 Then
            If fix_revl_grp.m_revl_indi_list(0).m_revv_law_list IsNot Nothing AndAlso _
                fix_revl_grp.m_revl_indi_list(0).m_revv_law_list.Count > 0 Then
                first_law = fix_revl_grp.m_revl_indi_list(0).m_revv_law_list(0)
            ElseIf fix_revl_grp.m_revl_indi_list(0).m_curr_law_list IsNot Nothing AndAlso _
                    fix_revl_grp.m_revl_indi_list(0).m_curr_law_list.Count > 0 AndAlso _
                    fix_revl_grp.m_revl_indi_list(0).m_curr_law_list(0).m_conn_lawi IsNot Nothing Then
                first_law = fix_revl_grp.m_revl_indi_list(0).m_curr_law_list(0).m_conn_lawi
            End If
        End If
        Return first_law
    End Function
    ''' <summary>
    ''' Returns the distinct non-blank m_map_key values in order of first appearance. They come from
    ''' groups of the given document type, or from all groups when documentType is None.
    ''' </summary>
    Public Shared Function getMapKeyList(ByVal revGroupList As List(Of RevCommandGroup), Optional ByVal documentType As CommandDocumentType = CommandDocumentType.None) As List(Of String)
        Dim mapKeyList As List(Of String)

        mapKeyList = New List(Of String)
        For Each revgrp As RevCommandGroup In revGroupList
            Dim revlList As List(Of RevCommandPart) = revgrp.m_revl_indi_list
            For Each revl As RevCommandPart In revlList
                If (documentType = CommandDocumentType.None OrElse revgrp.DocumentType = documentType) AndAlso revl.m_map_key IsNot Nothing AndAlso revl.m_map_key.Trim.Length > 0 AndAlso _
                    mapKeyList.FindIndex(Function(x) x = revl.m_map_key) = -1 Then
                    mapKeyList.Add(revl.m_map_key)
                End If
            Next
        Next
        Return mapKeyList

    End Function
    ''' <summary>
    ''' Rebuilds pLaw's children from text rows. Collection starts at the row whose parsed symbol
    ''' equals pLaw.m_indx_symb, or at the first row when makesChildren is set. It stops at a later
    ''' row with a type whose value is at most pLaw's. The first collected row fills in the current
    ''' part itself; each later row is parsed into a new part and attached as a child, a sibling, or
    ''' under a higher ancestor according to its type. With makesChildren, an intermediate child of
    ''' IndexParser.SUB_ITEM_TYPE is created first and receives the rows.
    ''' </summary>
    Public Shared Sub createNewLawContents(ByVal pLaw As LawPart, ByRef contentsList As List(Of String), Optional makesChildren As Boolean = False)
        Dim parentLaw As LawPart
        Dim tailIndex As Integer
        Dim jo_yn As Boolean
        Dim top_yn As Boolean
        Dim indx_smbl As String
        Dim rev_desc As String

        parentLaw = pLaw
        tailIndex = -1

        indx_smbl = ""
        top_yn = False
        jo_yn = True
        If pLaw Is Nothing Then Exit Sub
        indx_smbl = pLaw.m_indx_symb

        ' pLaw's existing children are discarded before the rebuild.
        pLaw.m_child_list = New List(Of LawPart)
        Dim aw As LawPart
        If makesChildren Then
            aw = New LawPart
            aw.m_indx_type = IndexParser.SUB_ITEM_TYPE(pLaw)
            aw.m_is_exist_ori = True
            aw.m_pppp_lawi = pLaw
            pLaw.appendChild(aw)
            parentLaw = aw
        End If
        For indx As Integer = 0 To contentsList.Count - 1
            Dim row_indx_smbl As String
            Dim rev_indx_type As LawPartType
            Dim row_one_desc As String
            Dim sub_law As LawPart
            rev_desc = contentsList(indx)
            row_indx_smbl = ""
            ' The first row is skipped when there are at least two rows, the row has no index
            ' type, and pLaw's content already ends with it.
            If indx = 0 AndAlso contentsList.Count >= 2 AndAlso _
                IndexParser.ITEM_TYPE(rev_desc) = LawPartType.NULL AndAlso _
                pLaw.m_ctxt_cont IsNot Nothing AndAlso rev_desc.Trim.Length > 0 AndAlso _
                pLaw.m_ctxt_cont.Trim.EndsWith(rev_desc.Trim) Then
                Continue For
            End If
            rev_indx_type = LawPartType.NULL
            row_one_desc = rev_desc.Trim
            ' row_one_desc is the first token. It is the text before "(" when "(" appears after
            ' the first character and before the first space, and otherwise the text before the
            ' first space. Example: "12(x) y" yields "12", and "ab cd" yields "ab".
            If rev_desc.Contains("(") AndAlso rev_desc.Contains(" ") AndAlso rev_desc.Trim.IndexOf("(") > 0 AndAlso rev_desc.Trim.IndexOf("(") < rev_desc.Trim.IndexOf(" ") Then
                row_one_desc = row_one_desc.Substring(0, row_one_desc.IndexOf("("))
            ElseIf row_one_desc.Contains(" ") Then
                row_one_desc = row_one_desc.Substring(0, row_one_desc.IndexOf(" "))
            End If
            Dim bunho As Integer = 0
            Dim subNo As Integer = 0
            IndexParser.PARSE_ITEM_FROM_ROW(row_one_desc, row_indx_smbl, rev_indx_type, bunho, subNo)
            If makesChildren Then
                top_yn = True

            ElseIf indx_smbl IsNot Nothing AndAlso indx_smbl.Equals(row_indx_smbl) Then
                top_yn = True

            ElseIf top_yn = True And Not rev_indx_type = LawPartType.NULL AndAlso pLaw.m_indx_type >= rev_indx_type Then
                ' Once collection has started, a row at or above pLaw's level ends the loop; rows
                ' before the start are skipped by the next check.
                Exit For
            End If
            If Not top_yn Then Continue For
            ' 제항 인덱스 처리
            If jo_yn And parentLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso parentLaw.m_indx_type = LawPartType.Jo Then
                Dim left_jo_indx As String
                Dim right_jo_indx As String
                Dim jo_law As LawPart
                left_jo_indx = ""
                right_jo_indx = ""
                ' A Jo row is split after the first ")" or at the first space. The left part
                ' becomes the Jo's m_ctxt_cont and, without its symbol, its m_indx_else. The right
                ' part is parsed into a single HA child, which receives the later rows. Example:
                ' "X(y) rest" splits into "X(y)" and " rest"; when the split is at a space, both
                ' halves keep that space.
                If rev_desc.Contains(")") Then
                    left_jo_indx = rev_desc.Substring(0, rev_desc.IndexOf(")") + 1)
                    right_jo_indx = rev_desc.Substring(rev_desc.IndexOf(")") + 1, rev_desc.Length - (rev_desc.IndexOf(")") + 1))
                ElseIf rev_desc.Contains(" ") Then
                    left_jo_indx = rev_desc.Substring(0, rev_desc.IndexOf(" ") + 1)
                    right_jo_indx = rev_desc.Substring(rev_desc.IndexOf(" "), rev_desc.Length - rev_desc.IndexOf(" "))
                Else
                    left_jo_indx = rev_desc
                End If
                parentLaw.m_indx_else = UtilString.ReplaceFirst(left_jo_indx, IndexParser.getLawSymbol(parentLaw), "", 0)
                parentLaw.m_ctxt_cont = left_jo_indx
                jo_law = IndexParser.PARSE_ITEM_CONT(right_jo_indx, LawPartType.HA)
                jo_law.m_is_curr = False
                parentLaw.m_child_list = New List(Of LawPart)
                If Not parentLaw.m_child_list.Contains(jo_law) Then
                    parentLaw.appendChild(jo_law)
                    jo_law.m_pppp_lawi = parentLaw
                End If
                parentLaw = jo_law
            Else
                ' For other parts, the first row becomes m_ctxt_cont, and the number and standard
                ' symbol are parsed from it.
                If jo_yn Then
                    parentLaw.m_ctxt_cont = rev_desc
                    parentLaw.m_indx_else = UtilString.ReplaceFirst(rev_desc, IndexParser.getLawSymbol(parentLaw), "", 0)
                    IndexParser.ITEM_NO(rev_desc, parentLaw.m_indx_type, parentLaw.m_item_mno, parentLaw.m_item_sno)
                    parentLaw.m_indx_symb = IndexParser.getIndexStandardSymbol(parentLaw.m_indx_type, parentLaw.m_item_mno, parentLaw.m_item_sno)
                Else
                    sub_law = IndexParser.PARSE_ITEM_CONT(rev_desc, LawPartType.NULL)
                    sub_law.m_is_curr = False
                    If parentLaw.m_child_list Is Nothing Then
                        parentLaw.m_child_list = New List(Of LawPart)
                    End If
                    ' A row of the current part's type becomes its sibling: it is appended to the
                    ' current part's parent, after that parent's last child.
                    If parentLaw.m_indx_type = sub_law.m_indx_type Then
                        If parentLaw.m_pppp_lawi IsNot Nothing AndAlso _
                            parentLaw.m_pppp_lawi.m_child_list IsNot Nothing AndAlso _
                            Not parentLaw.m_pppp_lawi.m_child_list.Contains(sub_law) Then
                            If parentLaw.m_pppp_lawi.m_child_list.Count > 0 Then
                                sub_law.m_prev_lawi = parentLaw.m_pppp_lawi.m_child_list(parentLaw.m_pppp_lawi.m_child_list.Count - 1)
                                parentLaw.m_pppp_lawi.m_child_list(parentLaw.m_pppp_lawi.m_child_list.Count - 1).m_next_lawi = sub_law
                            End If
                            sub_law.m_pppp_lawi = parentLaw.m_pppp_lawi
                            parentLaw.m_pppp_lawi.appendChild(sub_law)
                        End If
                    ElseIf parentLaw.m_child_list IsNot Nothing AndAlso Not parentLaw.m_child_list.Contains(sub_law) Then
                        ' A row whose type value is below the current part's first moves up to the
                        ' nearest part with a still lower type value, searched from the end of
                        ' getParentLawList(False, True), and is attached there.
                        If parentLaw.m_indx_type > sub_law.m_indx_type Then
                            Dim parent_law_list As List(Of LawPart)
                            parent_law_list = parentLaw.getParentLawList(False, True)
                            For jndx As Integer = parent_law_list.Count - 1 To 0 Step -1
                                If parent_law_list(jndx).m_indx_type < sub_law.m_indx_type Then
                                    parentLaw = parent_law_list(jndx)
                                    Exit For
                                End If
                            Next
                        End If
                        If parentLaw.m_child_list.Count > 0 Then
                            sub_law.m_prev_lawi = parentLaw.m_child_list(parentLaw.m_child_list.Count - 1)
                            parentLaw.m_child_list(parentLaw.m_child_list.Count - 1).m_next_lawi = sub_law
                        End If
                        ' A Jo row is linked after the last child but is not appended and gets no
                        ' parent; it still becomes the current part.
                        If sub_law.m_indx_type <> LawPartType.Jo Then
                            parentLaw.appendChild(sub_law)
                            sub_law.m_pppp_lawi = parentLaw
                        End If
                    End If
                    parentLaw = sub_law
                End If
            End If
            ' jo_yn is cleared after the first collected row, so only that row fills in the
            ' current part.
            jo_yn = False
        Next
        If tailIndex >= 0 Then
            For undx As Integer = tailIndex To 0 Step -1
                contentsList.RemoveAt(undx)
            Next
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds m_prev_lawi and m_next_lawi from list order for every index part in the tree and
    ''' returns how many links were set. Errors are logged through UtilLog.DateLog, and the count so
    ''' far is returned.
    ''' </summary>
    Public Shared Function RENEW_REL_LAW(ByVal innn_law_list As List(Of LawPart)) As Integer
        Dim proc_cnt As Integer

        proc_cnt = 0
        Try
            While innn_law_list IsNot Nothing AndAlso innn_law_list.Count > 0
                ' Both directions are renewed for each top-level part, and each helper then
                ' recurses into the children itself.
                For Each law_item As LawPart In innn_law_list
                    proc_cnt += _RENEW_PREV_LAW(law_item, innn_law_list)
                    proc_cnt += _RENEW_NEXT_LAW(law_item, innn_law_list)
                Next
                Exit While
            End While
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
        End Try
        Return proc_cnt
    End Function
    ''' <summary>
    ''' Applies UtilString.replaceAll to m_ctxt_cont and m_indx_else of each part whose m_ctxt_cont
    ''' contains originalText, then to all children depth-first. With isMulti, the walk stops after
    ''' the first changed part and returns True. Without it, the whole tree is processed and False
    ''' is returned even when text was replaced. m_indx_else changes only on parts whose m_ctxt_cont
    ''' contains the text. A Nothing or empty originalText returns False.
    ''' </summary>
    Public Shared Overloads Function replaceText(ByRef pLawPart As LawPart, ByVal originalText As String, ByVal modifiedText As String, Optional ByVal isMulti As Boolean = False) As Boolean
        Dim lawp As LawPart
        Dim testPart As LawPart

        If pLawPart Is Nothing Then

            Return False
        End If
        Try
            If originalText Is Nothing OrElse originalText.Length = 0 Then
                Return False
            End If
            If pLawPart.m_ctxt_cont IsNot Nothing AndAlso pLawPart.m_ctxt_cont.Contains(originalText) Then
                If Not pLawPart.m_ctxt_cont Is Nothing Then
                    pLawPart.m_ctxt_cont = UtilString.replaceAll(pLawPart.m_ctxt_cont, originalText, modifiedText)
                End If
                If Not pLawPart.m_indx_else Is Nothing Then
                    pLawPart.m_indx_else = UtilString.replaceAll(pLawPart.m_indx_else, originalText, modifiedText)
                End If
                If isMulti Then
                    Return True
                End If
            End If
            If pLawPart.m_child_list IsNot Nothing AndAlso pLawPart.m_child_list.Count > 0 Then
                For Each testPart In pLawPart.m_child_list
                    lawp = testPart
                    If replaceText(lawp, originalText, modifiedText, isMulti) Then
                        Return True
                    End If
                Next
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As System.Exception
            Throw ex3
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Sets m_next_lawi to the entry right after the part in rnge_law_list, found by Equals, and
    ''' adds 1 for each link set. The last entry keeps whatever m_next_lawi it had. Lists of one
    ''' entry and non-index parts are skipped, though their children are still processed
    ''' recursively.
    ''' </summary>
    Private Shared Function _RENEW_NEXT_LAW(ByRef innn_law_item As LawPart, ByVal rnge_law_list As List(Of LawPart)) As Integer
        Dim five_pre_law As LawPart
        Dim prev_law As LawPart
        Dim prev_index As Integer
        Dim is_found_jang As Boolean
        Dim law_proc_cnt As Integer
        Dim law_list As List(Of LawPart)

        law_proc_cnt = 0
        Try
            If rnge_law_list IsNot Nothing AndAlso rnge_law_list.Count > 1 AndAlso innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                five_pre_law = Nothing
                prev_index = 0
                is_found_jang = False
                prev_index = rnge_law_list.Count
                ' The scan runs forward: is_found_jang turns on at the part, and the following
                ' entry is taken as its successor.
                For indx As Integer = 0 To rnge_law_list.Count - 1
                    prev_law = rnge_law_list(indx)
                    If is_found_jang Then
                        five_pre_law = prev_law
                        Exit For
                    ElseIf prev_law.Equals(innn_law_item) Then
                        is_found_jang = True
                    End If
                Next
                If five_pre_law IsNot Nothing Then
                    innn_law_item.m_next_lawi = five_pre_law
                    law_proc_cnt += 1
                End If
            End If
            law_list = Nothing
            law_list = innn_law_item.m_child_list
            If law_list IsNot Nothing AndAlso law_list.Count > 0 Then
                For Each law_item As LawPart In law_list
                    law_proc_cnt += _RENEW_NEXT_LAW(law_item, law_list)
                Next
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
        End Try
        Return law_proc_cnt
    End Function
    ''' <summary>
    ''' Mirror of _RENEW_NEXT_LAW: it scans backward and sets m_prev_lawi to the entry right before
    ''' the part. The first entry keeps its old m_prev_lawi.
    ''' </summary>
    Private Shared Function _RENEW_PREV_LAW(ByRef innn_law_item As LawPart, ByVal rnge_law_list As List(Of LawPart)) As Integer
        Dim five_pre_law As LawPart
        Dim prev_law As LawPart
        Dim prev_index As Integer
        Dim is_found_jang As Boolean
        Dim law_proc_cnt As Integer

        law_proc_cnt = 0
        Try
            If rnge_law_list IsNot Nothing AndAlso rnge_law_list.Count > 1 AndAlso innn_law_item.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                five_pre_law = Nothing
                prev_index = 0
                is_found_jang = False
                prev_index = rnge_law_list.Count
                For indx As Integer = prev_index - 1 To 0 Step -1
                    prev_law = rnge_law_list(indx)
                    If is_found_jang Then
                        five_pre_law = prev_law
                        Exit For
                    ElseIf prev_law.Equals(innn_law_item) Then
                        is_found_jang = True
                    End If
                Next
                If five_pre_law IsNot Nothing Then
                    innn_law_item.m_prev_lawi = five_pre_law
                    law_proc_cnt += 1
                End If
            End If
            Dim law_list As List(Of LawPart)
            law_list = Nothing
            law_list = innn_law_item.m_child_list
            If law_list IsNot Nothing AndAlso law_list.Count > 0 Then
                For Each law_item As LawPart In law_list
                    law_proc_cnt += _RENEW_PREV_LAW(law_item, law_list)
                Next
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
        End Try
        Return law_proc_cnt
    End Function

End Class
