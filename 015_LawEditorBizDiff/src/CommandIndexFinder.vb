' Builds the index text of a revision command by walking the law parts of a RevCommandPart and
' joining their descriptions. getIndexCommand decides for each part whether it continues the
' previous one, using numbers, sibling links, table cells and the workspace order of attachment
' symbols. It then picks the revision area and calls makesIndexCommand, which gets one part's text
' from a descriptor chosen by view type. Runs of consecutive parts are collected and folded into
' single items, pairs or "first … last" ranges, and the result is joined with the connector texts
' and appended to the caller's StringBuilder. innn_last_lawi is carried from one loop pass to the
' next as the previous part, so the result depends on list order.
Imports System.Text
Imports LawEditor.Biz.Structure.LawCommonCd
Imports LawEditor.Biz.Structure.LawPartCommon
Imports LawEditor.Biz.Structure.RevisionCommonCd
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports System.Threading
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.TableCellUtils

''' <summary>
''' 개정命令 Indexデータの Generate -> classの Interface
''' </summary>
''' <remarks></remarks>
Public Class CommandIndexFinder
    ''' <summary>
    ''' Source of the workspace lists of attached files and forms; only the Part/Spare adjacency
    ''' checks and the connection checks read it, looking up symbols in list order.
    ''' </summary>
    Private m_rev_core_data As RevCoreData
    ''' <summary>
    ''' Handed unchanged to every index descriptor that makesIndexCommand builds.
    ''' </summary>
    Private m_last_revl_grp As RevCommandGroup
    Private m_revv_law_item As LawPart
    ''' <summary>
    ''' Chooses the descriptor class in makesIndexCommand and enables the attachment-symbol
    ''' connection checks in getIndexCommand.
    ''' </summary>
    Private m_view_type As LawViewType
    Private m_last_revl_desc As String
    ''' <summary>
    ''' Position of this command member; the note for the last revised item is added only when this
    ''' is 0 and the loop is on its first part.
    ''' </summary>
    Private m_part_mem_indx As Integer
    ''' <summary>
    ''' Passed only to ATFMIndexDescriptor, together with m_is_prsl_conn and the view type.
    ''' </summary>
    Private m_is_prsl_comp As Boolean
    Private m_is_prsl_conn As Boolean
    Private m_rev_part_cnt As Integer

    ''' <summary>
    ''' Copies the context into fields and computes nothing; all work happens later in
    ''' getIndexCommand and makesIndexCommand.
    ''' </summary>
    Public Sub New(ByVal innn_rev_core_data As RevCoreData, _
                   ByVal innn_last_revl_grp As RevCommandGroup, _
                   ByVal innn_rev_law_item As LawPart, _
                   ByVal innn_view_type As LawViewType, _
                   ByVal innn_part_mem_indx As Integer, _
                   ByVal innn_rev_part_cnt As Integer, _
                   ByVal is_prsl_comp As Boolean, _
                   ByVal innn_is_prsl_conn As Boolean)


        Me.m_rev_core_data = innn_rev_core_data
        Me.m_last_revl_grp = innn_last_revl_grp
        Me.m_view_type = innn_view_type
        Me.m_last_revl_desc = m_last_revl_desc
        Me.m_part_mem_indx = innn_part_mem_indx
        Me.m_rev_part_cnt = innn_rev_part_cnt
        Me.m_is_prsl_comp = is_prsl_comp
        Me.m_is_prsl_conn = innn_is_prsl_conn
    End Sub

    ''' <summary>
    ''' 개정命令 Indexデータの Generate
    ''' </summary>
    ''' <param name="innn_law_item"></param>
    ''' <param name="innn_mem_indx"></param>
    ''' <param name="innn_total"></param>
    ''' <param name="innn_last_lawi"></param>
    ''' <param name="innn_rev_type"></param>
    ''' <remarks>개정命令 Indexデータの Generate</remarks>
    Public Function makesIndexCommand(ByVal innn_law_item As LawPart, _
                                   ByVal innn_mem_indx As Integer, _
                                   ByVal innn_total As Integer, _
                                   ByVal innn_last_lawi As LawPart, _
                                   ByVal innn_rev_type As LawRevPartType, _
                                   ByVal innn_rev_area As LawRevPartArea, _
                                   ByVal skip_same_desc As Boolean, _
                                   ByVal has_mult_last_law As Boolean) As String
        ' Stays empty if the thread is aborted or interrupted before a descriptor returns its
        ' text.
        Dim indxDesc As String = ""
        Try
            Dim indexDescriptor As ICommonIndexDescriptor
            ' BodyTOC uses BodyIndexDescriptor and AttachedTable uses ADIndexDescriptor. Every
            ' other view type, including the attached file list and attached form views, uses
            ' ATFMIndexDescriptor, which is the only one that also gets the proposal flags and the
            ' view type.
            If Me.m_view_type = LawViewType.BodyTOC Then
                indexDescriptor = New BodyIndexDescriptor(Me.m_last_revl_grp, innn_law_item, innn_mem_indx, innn_total, innn_last_lawi, innn_rev_type, innn_rev_area, skip_same_desc, has_mult_last_law)
            ElseIf Me.m_view_type = LawViewType.AttachedTable Then
                indexDescriptor = New ADIndexDescriptor(Me.m_last_revl_grp, innn_law_item, innn_mem_indx, innn_total, innn_last_lawi, innn_rev_type, innn_rev_area, skip_same_desc, has_mult_last_law)
            Else
                indexDescriptor = New ATFMIndexDescriptor(Me.m_last_revl_grp, innn_law_item, innn_mem_indx, innn_total, innn_last_lawi, innn_rev_type, innn_rev_area, skip_same_desc, has_mult_last_law, Me.m_is_prsl_comp, Me.m_view_type, Me.m_is_prsl_conn)
            End If
            ' The three descriptors share ICommonIndexDescriptor, so the text for one part always
            ' comes from this single call, whichever class was built.
            indxDesc = indexDescriptor.getIndexDesc()
        Catch ex As ThreadAbortException
            Exit Try
        Catch ex As ThreadInterruptedException
            Exit Try
        Catch ex As Exception
            Throw ex
        End Try
        Return indxDesc
    End Function


    ''' <summary>
    ''' 개정命令 성생
    ''' </summary>
    ''' <param name="revCommandPart"></param>
    ''' <param name="innn_revl_sbr"></param>
    ''' <param name="innn_rev_type"></param>
    ''' <param name="isRevision"></param>
    ''' <param name="innn_last_lawi"></param>
    ''' <remarks></remarks>
    Friend Function getIndexCommand(ByVal revCommandPart As RevCommandPart, _
                           ByVal innn_revl_sbr As StringBuilder, _
                           ByVal innn_rev_type As LawRevPartType, _
                           ByVal isRevision As Boolean, _
                           ByVal innn_last_lawi As LawPart, _
                           ByVal has_mult_last_law As Boolean) As StringBuilder
        Try
            Dim result As String = ""
            Dim indexClass As String = ""
            ' result starts from the caller's builder text passed through getBlank; the joined
            ' index items are appended to it further down.
            result = LawEditor.FrameWork.Com.UtilString.getBlank(innn_revl_sbr.ToString(), False)

            'revCommand
            If revCommandPart.m_revv_law_list IsNot Nothing AndAlso revCommandPart.m_revv_law_list.Count > 0 Then
                Dim indexResultList As New List(Of String)
                Dim tmp_indx_rslt_list As New List(Of String)
                Dim rslt As String = ""
                Dim main_indx_desc As String = ""
                Dim main_indx_falg As Boolean = False


                ' main_indx_falg is set only when there are two or more parts, the first has an
                ' index type from 7 to 10, and no later part has a type in that range. Example:
                ' types [8, 12, 12] set it, and [8, 9] do not. When it is set, the first part's
                ' text is kept apart and the others are put in parentheses after it.
                If revCommandPart.m_revv_law_list.Count > 1 Then

                    If CType(revCommandPart.m_revv_law_list(0), LawPartDtl).m_indx_type < 11 And CType(revCommandPart.m_revv_law_list(0), LawPartDtl).m_indx_type >= 7 Then
                        main_indx_falg = True

                        For i As Integer = 1 To revCommandPart.m_revv_law_list.Count - 1

                            If CType(revCommandPart.m_revv_law_list(i), LawPartDtl).m_indx_type < 11 And CType(revCommandPart.m_revv_law_list(i), LawPartDtl).m_indx_type >= 7 Then
                                main_indx_falg = False
                                Exit For
                            End If
                        Next
                    End If
                End If

                Dim part_general As LawPart = Nothing
                ' Each pass compares part_general with innn_last_lawi, the part handled in the
                ' previous pass, or the caller's last part on the first pass.
                For iii_Law_Part = 0 To revCommandPart.m_revv_law_list.Count - 1
                    part_general = Nothing
                    part_general = revCommandPart.m_revv_law_list(iii_Law_Part)

                    '比較元이면
                    If isRevision Then
                        part_general = part_general.m_conn_lawi
                    End If

                    Dim part_list As List(Of LawPart)
                    ' Only later parts of a Changed command get this treatment.
                    If iii_Law_Part > 0 And revCommandPart.m_rev_type = LawRevPartType.Changed Then
                        part_list = part_general.getParentLawList(False, True)

                        If part_general.m_is_curr <> innn_last_lawi.m_is_curr AndAlso part_general.m_conn_lawi IsNot Nothing Then
                            part_list = part_general.m_conn_lawi.getParentLawList(False, True)
                        End If

                        ' A later body part equal to the previous part is skipped completely: it
                        ' adds no text, and innn_last_lawi is left unchanged.
                        If innn_last_lawi.m_ctxt_type = ContextType.BODY AndAlso part_general.Equals(innn_last_lawi) Then
                            Continue For
                        End If
                    End If

                    ' With no previous part, is_identical stays True but is_connect can never
                    ' become True, so the first part always starts a new run.
                    Dim is_connect As Boolean = False
                    Dim is_identical As Boolean = True
                    If innn_last_lawi IsNot Nothing Then

                        If part_general.m_ctxt_type = ContextType.BODY Then


                            ' Parts of different index types, such as an article after a
                            ' paragraph, never count as consecutive.
                            If (CType(part_general, LawPartDtl).m_indx_type <> CType(innn_last_lawi, LawPartDtl).m_indx_type) Then

                                is_identical = False
                            Else

                                Dim is_continue_number As Boolean = False
                                Dim next_lawi As LawPart = Nothing
                                next_lawi = innn_last_lawi.m_next_lawi
                                ' For additions, this walks forward from the previous part's next
                                ' sibling past siblings that carry a Deleted diff, at most 100
                                ' steps. Example: if last → A (deleted) → B, then next_lawi
                                ' becomes B. The result is used in the same-side check further
                                ' down.
                                If innn_rev_type = LawRevPartType.Added Then
                                    Dim indx_cnt As Integer = 0
                                    '次の indexを見つけ出す
                                    While next_lawi IsNot Nothing AndAlso indx_cnt < 100
                                        indx_cnt += 1
                                        If DiffUtils.hasDiffType(next_lawi, LawRevPartType.Deleted, LawRevPartArea.NONE, Nothing) = False Then
                                            Exit While
                                        End If
                                        next_lawi = next_lawi.m_next_lawi
                                    End While
                                Else

                                    ' Otherwise the main and sub numbers are compared. When both
                                    ' parts have connected parts, a current-side part uses its
                                    ' connected part's numbers, so both numbers come from the same
                                    ' side.
                                    Dim ippose_item_mno As Integer = CType(part_general, LawPartDtl).m_item_mno
                                    Dim ippose_item_sno As Integer = CType(part_general, LawPartDtl).m_item_sno

                                    Dim nipple_item_mno As Integer = CType(innn_last_lawi, LawPartDtl).m_item_mno
                                    Dim nipple_item_sno As Integer = CType(innn_last_lawi, LawPartDtl).m_item_sno


                                    If part_general.m_conn_lawi IsNot Nothing AndAlso innn_last_lawi.m_conn_lawi IsNot Nothing Then
                                        If part_general.m_is_curr = True Then
                                            ippose_item_mno = CType(part_general.m_conn_lawi, LawPartDtl).m_item_mno
                                            ippose_item_sno = CType(part_general.m_conn_lawi, LawPartDtl).m_item_sno
                                        End If


                                        If innn_last_lawi.m_is_curr = True Then
                                            nipple_item_mno = CType(innn_last_lawi.m_conn_lawi, LawPartDtl).m_item_mno
                                            nipple_item_sno = CType(innn_last_lawi.m_conn_lawi, LawPartDtl).m_item_sno
                                        End If
                                    End If

                                    ' Consecutive means the main number goes up by 1 with both sub
                                    ' numbers 0, as in 5 → 6, or the main number stays the same
                                    ' and the sub number goes up by 1 to a value above 0.
                                    ' Examples: 5-1 → 5-2, and also 5 → 5-1, where the sub number
                                    ' goes from 0 to 1.
                                    If (ippose_item_mno = nipple_item_mno + 1 And ippose_item_sno = 0 And nipple_item_sno = 0) _
                                        OrElse (ippose_item_mno = nipple_item_mno And ippose_item_sno > 0 And ippose_item_sno = nipple_item_sno + 1) Then
                                        is_continue_number = True
                                    End If
                                End If


                                ' When the numbers alone do not show a step, fallbacks are tried
                                ' in order: a sub-number step on the same side; the same step
                                ' through the connected part across sides; the next live sibling
                                ' being this part; and finally a main-number step through the
                                ' connected part. Only a failure of the last one reaches goto_x7;
                                ' every other path falls through to goto_x4.
                                If is_continue_number = False Then
                                    If (part_general.m_is_curr <> innn_last_lawi.m_is_curr) _
                                        OrElse (CType(part_general, LawPartDtl).m_item_mno <> CType(innn_last_lawi, LawPartDtl).m_item_mno) _
                                        OrElse (CType(part_general, LawPartDtl).m_item_sno <> CType(innn_last_lawi, LawPartDtl).m_item_sno + 1) _
                                        OrElse (CType(part_general, LawPartDtl).m_item_sno <= 0) Then
                                        If (part_general.m_is_curr = innn_last_lawi.m_is_curr) _
                                            OrElse (part_general.m_conn_lawi Is Nothing) _
                                            OrElse (CType(part_general.m_conn_lawi, LawPartDtl).m_item_mno <> CType(innn_last_lawi, LawPartDtl).m_item_mno) _
                                            OrElse (CType(part_general.m_conn_lawi, LawPartDtl).m_item_sno <> CType(innn_last_lawi, LawPartDtl).m_item_sno + 1) _
                                            OrElse (CType(part_general.m_conn_lawi, LawPartDtl).m_item_sno <= 0) Then
                                            ' Same side, the next live sibling found above is this
                                            ' part, and both parts are plain (sub 0) or both are
                                            ' sub-numbered: accepted as consecutive.
                                            If (part_general.m_is_curr = innn_last_lawi.m_is_curr) AndAlso (next_lawi IsNot Nothing AndAlso next_lawi.Equals(part_general)) _
                                                AndAlso (CType(part_general, LawPartDtl).m_item_sno = 0 And CType(innn_last_lawi, LawPartDtl).m_item_sno = 0 Or _
                                                     CType(part_general, LawPartDtl).m_item_sno > 0 And CType(innn_last_lawi, LawPartDtl).m_item_sno > 0) Then
                                                GoTo goto_x4
                                            End If
                                            If (part_general.m_is_curr = innn_last_lawi.m_is_curr) OrElse (part_general.m_conn_lawi Is Nothing) OrElse (CType(part_general.m_conn_lawi, LawPartDtl).m_item_mno <> CType(innn_last_lawi, LawPartDtl).m_item_mno + 1) OrElse (CType(part_general.m_conn_lawi, LawPartDtl).m_item_sno <> CType(innn_last_lawi, LawPartDtl).m_item_sno) OrElse (CType(part_general, LawPartDtl).m_item_sno <> 0) Then
                                                GoTo goto_x7
                                            End If
                                        End If
                                    End If
                                End If

' The parts count as consecutive for now; for Part and Spare types the attachment order check
' below can still overturn this.
goto_x4:
                                is_identical = True

                                ' This While never loops, because every path in its body jumps to
                                ' goto_x5. It acts as a guarded block for Part and Spare types
                                ' only.
                                While (CType(part_general, LawPartDtl).m_indx_type = LawPartType.Part OrElse CType(part_general, LawPartDtl).m_indx_type = LawPartType.Spare)

                                    If CType(part_general, LawPartDtl).m_indx_symb Is Nothing Then
                                        GoTo goto_x5
                                    End If

                                    If CType(innn_last_lawi, LawPartDtl).m_indx_symb Is Nothing Then
                                        GoTo goto_x5
                                    End If

                                    If m_rev_core_data Is Nothing Then
                                        GoTo goto_x5
                                    End If

                                    If m_rev_core_data.workspaceDataList Is Nothing Then
                                        GoTo goto_x5
                                    End If

                                    If m_rev_core_data.workspaceDataList.LawViewMainLawDataList Is Nothing Then
                                        GoTo goto_x5
                                    End If

                                    ' Only parts without a parent are checked against the
                                    ' workspace list; parts inside a parent keep is_identical
                                    ' True.
                                    If part_general.m_pppp_lawi Is Nothing = False Then
                                        GoTo goto_x5
                                    End If

                                    Dim view_type As LawViewType = LawViewType.AttatchedFileList
                                    Dim last_symb As String = CType(innn_last_lawi, LawPartDtl).m_indx_symb
                                    Dim cur_symb As String = CType(part_general, LawPartDtl).m_indx_symb

                                    Dim av_lawData_list As List(Of LawViewMainLawDataSub) = Nothing
                                    ' From here the parts are consecutive only if the workspace
                                    ' list shows the current symbol directly after the last one.
                                    is_identical = False

                                    ' Spare types are looked up in the attached form list, so both
                                    ' symbols are normalised to that list's form. The 별지 제 and 서식
                                    ' text is removed and 서식 plus a space is put in front; for
                                    ' example, 별지 제N서식 becomes 서식 N.
                                    If CType(part_general, LawPartDtl).m_indx_type = LawPartType.Spare Then
                                        view_type = LawViewType.AttachedForm
                                        last_symb = "서식 " + last_symb.Replace("별지 제", "").Replace("서식", "")
                                        cur_symb = "서식 " + cur_symb.Replace("별지 제", "").Replace("서식", "")

                                    End If

                                    ' Neighbours are judged by their order in this workspace list,
                                    ' not by their numbers.
                                    av_lawData_list = m_rev_core_data.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(view_type, Nothing).GetLawDataList()


                                    ' The first entry equal to the last symbol decides the result:
                                    ' the next entry must equal the current symbol. If the last
                                    ' symbol is not found, or only at the end of the list,
                                    ' is_identical stays False.
                                    For lawIndx As Integer = 0 To av_lawData_list.Count - 1
                                        If last_symb.Equals(CType(av_lawData_list(lawIndx), LawViewMainLawDataSub).Current) Then
                                            If lawIndx < av_lawData_list.Count - 1 Then
                                                If cur_symb.Equals(CType(av_lawData_list(lawIndx + 1), LawViewMainLawDataSub).Current) Then
                                                    is_identical = True
                                                    GoTo goto_x5
                                                Else
                                                    GoTo goto_x5
                                                End If

                                            End If
                                        End If
                                    Next
                                    GoTo goto_x5

                                End While
                                ' Reached when the type is neither Part nor Spare, and it keeps
                                ' is_identical True.
                                GoTo goto_x5

goto_x7:
                                is_identical = False

goto_x5:

                            End If

                            ' For Changed commands, consecutive parts are still kept apart when
                            ' their child diff areas differ, so that changes in different areas
                            ' are not merged into one range.
                            If is_identical = True And innn_rev_type = LawRevPartType.Changed Then
                                Dim last_diff_prop As DiffProps = DiffUtils.getDiffProp(part_general, innn_rev_type, LawRevPartArea.CHILDREN_ALL, False)
                                Dim curr_diff_prop As DiffProps = DiffUtils.getDiffProp(innn_last_lawi, innn_rev_type, LawRevPartArea.CHILDREN_ALL, False)
                                If last_diff_prop IsNot Nothing AndAlso curr_diff_prop IsNot Nothing AndAlso last_diff_prop.diffArea <> curr_diff_prop.diffArea Then
                                    is_identical = False
                                End If
                            End If

                        ElseIf part_general.m_ctxt_type = ContextType.TABLE Then
                            ' For table parts, continuity is judged on each part's first child
                            ' with content. When that child of the last part is on the other side,
                            ' its connected part is used instead.
                            Dim next_law_lawi As LawPart = TableCellUtils.firstChildContentsLaw(part_general, True)
                            Dim last_law_lawi As LawPart = TableCellUtils.firstChildContentsLaw(innn_last_lawi, True)
                            If last_law_lawi IsNot Nothing AndAlso next_law_lawi IsNot Nothing Then
                                If last_law_lawi.m_is_curr <> next_law_lawi.m_is_curr Then
                                    If last_law_lawi.m_conn_lawi IsNot Nothing Then
                                        last_law_lawi = last_law_lawi.m_conn_lawi
                                    End If
                                End If

                                ' This applies only when both table parts have sub number 0 and
                                ' their first children share a context. The children must then
                                ' step by main number (3 → 4) or by sub number within the same
                                ' main number (3-1 → 3-2); any other case clears is_identical. If
                                ' either child is missing, is_identical stays True.
                                If (CType(part_general, LawPartDtl).m_item_sno = 0 And CType(innn_last_lawi, LawPartDtl).m_item_sno = 0) _
                                    AndAlso (next_law_lawi.m_ctxt_type = last_law_lawi.m_ctxt_type) Then
                                    If CType(next_law_lawi, LawPartDtl).m_item_mno = CType(last_law_lawi, LawPartDtl).m_item_mno + 1 Then
                                        GoTo goto_x6
                                    ElseIf CType(next_law_lawi, LawPartDtl).m_item_mno = CType(last_law_lawi, LawPartDtl).m_item_mno And CType(next_law_lawi, LawPartDtl).m_item_sno = CType(last_law_lawi, LawPartDtl).m_item_sno + 1 Then
                                        GoTo goto_x6
                                    End If
                                End If
                                is_identical = False
                            End If

                        End If
                    End If

goto_x6:

                    ' Case for a later, added, non-table part where both parts have connected
                    ' parts and this part has a previous sibling. It is connected only if that
                    ' sibling is the last part (on the revision side, compared through the
                    ' connected parts) and the numbering check above also passed.
                    If iii_Law_Part > 0 AndAlso innn_last_lawi IsNot Nothing AndAlso part_general.m_ctxt_type <> ContextType.TABLE AndAlso part_general.m_conn_lawi IsNot Nothing AndAlso innn_last_lawi.m_conn_lawi IsNot Nothing AndAlso part_general.m_prev_lawi IsNot Nothing AndAlso DiffUtils.hasDiffType(part_general, LawRevPartType.Added) Then

                        is_connect = True

                        If isRevision Then
                            If part_general.m_conn_lawi.m_prev_lawi Is Nothing OrElse part_general.m_conn_lawi.m_prev_lawi Is Nothing = False AndAlso Not part_general.m_conn_lawi.m_prev_lawi.Equals(innn_last_lawi.m_conn_lawi) Then
                                is_connect = False
                                GoTo goto_xx22
                            End If
                        Else
                            If part_general.m_prev_lawi Is Nothing OrElse part_general.m_prev_lawi Is Nothing = False AndAlso Not part_general.m_prev_lawi.Equals(innn_last_lawi) Then
                                is_connect = False
                                GoTo goto_xx22
                            End If
                        End If

                        If is_identical = False Then
                            is_connect = False
                        End If

                    Else
                        ' When the previous sibling compares equal to the last part and this part
                        ' is not inside a table, the connection follows is_identical directly and
                        ' the table checks below are skipped.
                        If iii_Law_Part > 0 AndAlso part_general.m_prev_lawi IsNot Nothing Then
                            If part_general.m_prev_lawi.compare(innn_last_lawi, False) = 0 Then

                                If part_general.m_pppp_lawi Is Nothing _
                                OrElse Not part_general.m_pppp_lawi.m_ctxt_type = ContextType.TABLE Then

                                    is_connect = True
                                    If is_identical Then
                                        GoTo goto_xx22
                                    End If
                                    is_connect = False

                                    GoTo goto_xx22
                                End If

                            End If
                        End If


                        ' For parts inside tables, the part is connected when its parent's
                        ' previous sibling matches the last part's parent's connected part. It is
                        ' also connected when both share the same parent and its previous sibling
                        ' equals the last part. Neither check looks at is_identical.
                        If iii_Law_Part > 0 AndAlso innn_last_lawi.m_pppp_lawi Is Nothing = False AndAlso part_general.m_pppp_lawi Is Nothing = False _
                            AndAlso part_general.m_pppp_lawi.m_prev_lawi IsNot Nothing AndAlso part_general.m_pppp_lawi.m_ctxt_type = ContextType.TABLE _
                            AndAlso part_general.m_pppp_lawi.m_prev_lawi.compare(innn_last_lawi.m_pppp_lawi.m_conn_lawi, False) = 0 Then

                            is_connect = True

                        ElseIf iii_Law_Part > 0 AndAlso innn_last_lawi.m_pppp_lawi Is Nothing = False AndAlso part_general.m_pppp_lawi Is Nothing = False _
                            AndAlso part_general.m_pppp_lawi.m_ctxt_type = ContextType.TABLE _
                            AndAlso part_general.m_pppp_lawi.compare(innn_last_lawi.m_pppp_lawi, False) = 0 _
                            AndAlso part_general.m_prev_lawi IsNot Nothing AndAlso part_general.m_prev_lawi.compare(innn_last_lawi, False) = 0 Then

                            is_connect = True

                        End If


                    End If

goto_xx22:
                    ' 連番の判定
                    If is_connect = True Then
                        If part_general.m_prev_lawi IsNot Nothing Then

                            ' A connection found so far is checked again against workspace order,
                            ' but only for Part types in the attached file list view or Spare
                            ' types in the attached form view.
                            If (Me.m_view_type = LawViewType.AttatchedFileList And CType(part_general, LawPartDtl).m_indx_type = LawPartType.Part) _
                                OrElse (Me.m_view_type = LawViewType.AttachedForm And CType(part_general, LawPartDtl).m_indx_type = LawPartType.Spare) Then

                                Dim result_ex As String = ""
                                If Me.m_view_type = LawViewType.AttatchedFileList Then
                                    Dim av_lawData_list As List(Of LawViewMainLawDataSub) = Nothing
                                    av_lawData_list = m_rev_core_data.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AttatchedFileList, Nothing).GetLawDataList()
                                    ' result_ex holds the entry just before the current one. At
                                    ' this part's own entry, the connection is dropped when that
                                    ' earlier entry is not the previous sibling's symbol. If the
                                    ' part is the first entry (result_ex empty) or is not listed
                                    ' at all, the connection stands.
                                    For Each workspace_data_sub As LawViewMainLawDataSub In av_lawData_list

                                        If CType(part_general, LawPartDtl).m_indx_symb Is Nothing = False _
                                            AndAlso CType(part_general, LawPartDtl).m_indx_symb.Equals(workspace_data_sub.Current) Then

                                            If result_ex.Trim.Length > 0 AndAlso result_ex.Trim.Equals(CType(part_general.m_prev_lawi, LawPartDtl).m_indx_symb) = False Then
                                                is_connect = False

                                                GoTo goto_x23
                                            End If
                                            Exit For
                                        Else

                                            result_ex = workspace_data_sub.Current
                                        End If
                                    Next
                                    GoTo goto_xx23

                                End If

                                ' Same check for attached forms, with both symbols stripped of the
                                ' 별지 제 and 서식 text before comparing. Unlike the earlier check, no
                                ' 서식 prefix is added here.
                                If Me.m_view_type = LawViewType.AttachedForm Then
                                    Dim av_lawData_list As List(Of LawViewMainLawDataSub) = Nothing
                                    Dim dataxclass As String = CType(part_general, LawPartDtl).m_indx_symb
                                    If dataxclass IsNot Nothing Then dataxclass = dataxclass.Replace("별지 제", "").Replace("서식", "")
                                    av_lawData_list = m_rev_core_data.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AttachedForm, Nothing).GetLawDataList()
                                    For Each workspace_data_sub As LawViewMainLawDataSub In av_lawData_list

                                        If dataxclass IsNot Nothing AndAlso dataxclass.Equals(workspace_data_sub.Current) Then

                                            Dim last_sympl As String = CType(part_general.m_prev_lawi, LawPartDtl).m_indx_symb.Replace("별지 제", "")
                                            last_sympl = last_sympl.Replace("서식", "")

                                            If result_ex.Trim.Length > 0 AndAlso result_ex.Trim.Equals(last_sympl) = False Then
                                                is_connect = False

                                                GoTo goto_x23
                                            End If
                                            Exit For
                                        Else

                                            result_ex = workspace_data_sub.Current
                                        End If
                                    Next
                                    GoTo goto_xx23

                                End If
                            End If
                        End If
                    End If
goto_x23:
goto_xx23:

                    ' A break ends the current run before this part's text is added, so this part
                    ' starts the next run. A run of 3 or more becomes one range item made of the
                    ' first text, ConnectFrom, the last text and ConnectUntil; a run of 2 stays
                    ' two items, and a run of 1 one item. Example: [A, B, C, D] becomes a single
                    ' range from A to D.
                    If is_connect = False Then

                        If indexResultList.Count >= 3 Then

                            indexClass = indexResultList(0) + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom + " " _
                                    + indexResultList(indexResultList.Count - 1) + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil

                            tmp_indx_rslt_list.Add(indexClass)

                        ElseIf indexResultList.Count = 2 Then

                            tmp_indx_rslt_list.Add(indexResultList(0))
                            tmp_indx_rslt_list.Add(indexResultList(1))

                        ElseIf indexResultList.Count = 1 Then

                            tmp_indx_rslt_list.Add(indexResultList(0))

                        End If

                        indexResultList = New List(Of String)

                    End If


                    Dim is_both_opened As Boolean = False
                    ' For additions, skip_same_desc is set for every part except the first part on
                    ' the revision side; for other types, for a later part of the command whose parent
                    ' has the index of the last part's parent.
                    If indexResultList.Count > 0 Or iii_Law_Part > 0 Or isRevision = False Then

                        ' For additions, every part except the first on the revision side is
                        ' marked, even a part that starts a new run.
                        If innn_rev_type = LawRevPartType.Added And (iii_Law_Part > 0 Or isRevision = False) Then
                            is_both_opened = True

                        ElseIf innn_rev_type <> LawRevPartType.Added And innn_last_lawi IsNot Nothing Then
                            If iii_Law_Part > 0 AndAlso innn_last_lawi.m_pppp_lawi IsNot Nothing AndAlso part_general.m_pppp_lawi IsNot Nothing Then
                                is_both_opened = innn_last_lawi.m_pppp_lawi.sameIndexAs(part_general.m_pppp_lawi)
                            End If
                        End If
                    End If

                    ' For a Segment command with no area whose previous-side part has added
                    ' children, the text is made from the connected current-side part instead.
                    If innn_rev_type = LawRevPartType.Segment AndAlso _
                        DiffUtils.hasChildDiffType(part_general, LawRevPartType.Added, LawRevPartArea.CHILDREN_ALL) AndAlso _
                        revCommandPart.m_rev_area = LawRevPartArea.NONE AndAlso _
                        part_general.m_is_curr = False AndAlso _
                        part_general.m_conn_lawi IsNot Nothing Then
                        part_general = part_general.m_conn_lawi
                    End If

                    ' The command's own area is the default; it is kept when the command has a
                    ' single part or when this part has no diff props.
                    Dim rev_area As LawRevPartArea = revCommandPart.m_rev_area

                    Try
                        ' With several parts, the area comes from this part's own diff props of
                        ' the command's type. For Changed, only props with a word change equal to
                        ' this command's data count. The last match wins, unless the matches differ
                        ' in kind (below).
                        If revCommandPart.m_revv_law_list.Count > 1 AndAlso _
                            part_general.m_diff_prop_list IsNot Nothing AndAlso _
                            part_general.m_diff_prop_list.Count > 0 Then

                            Dim AreaListTemp As New List(Of LawRevPartArea)
                            For Each m_diff_prop As DiffProps In part_general.m_diff_prop_list
                                If m_diff_prop IsNot Nothing AndAlso m_diff_prop.m_rev_type = innn_rev_type Then
                                    If innn_rev_type = LawRevPartType.Changed AndAlso m_diff_prop.wordChangeList IsNot Nothing AndAlso m_diff_prop.wordChangeList.Count > 0 Then
                                        For Each word_change As WordChanges In m_diff_prop.wordChangeList
                                            If word_change.m_curr_data = revCommandPart.m_curr_data AndAlso _
                                               word_change.m_revv_data = revCommandPart.m_revv_data Then

                                                rev_area = m_diff_prop.diffArea
                                                AreaListTemp.Add(rev_area)
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        rev_area = m_diff_prop.diffArea
                                        AreaListTemp.Add(rev_area)
                                    End If

                                End If
                            Next

                            ' When the area picked last is a table row, column, cell or parallel
                            ' area, mixed kinds are resolved here. If the matched areas include
                            ' both row/column and cell/parallel, the area becomes CHILDREN when
                            ' the part has children and its connected part is missing or also has
                            ' children, and NONE otherwise. Example: [ROW, CELL] on a part with
                            ' children gives CHILDREN. Without such a mix, the last area picked is
                            ' kept.
                            If AreaListTemp.Count > 0 AndAlso (rev_area = LawRevPartArea.ROW OrElse rev_area = LawRevPartArea.COLUMN OrElse rev_area = LawRevPartArea.CELL OrElse rev_area = LawRevPartArea.PARALLEL) Then
                                Dim have_row_col As Boolean = False
                                Dim have_cell As Boolean = False
                                For Each AreaTemp As LawRevPartArea In AreaListTemp
                                    If AreaTemp = LawRevPartArea.ROW OrElse AreaTemp = LawRevPartArea.COLUMN Then
                                        have_row_col = True
                                    ElseIf AreaTemp = LawRevPartArea.CELL OrElse AreaTemp = LawRevPartArea.PARALLEL Then
                                        have_cell = True
                                    End If
                                Next

                                If have_row_col AndAlso have_cell Then
                                    If part_general.m_child_list IsNot Nothing AndAlso part_general.m_child_list.Count > 0 Then
                                        If part_general.m_conn_lawi Is Nothing OrElse (part_general.m_conn_lawi.m_child_list IsNot Nothing AndAlso part_general.m_conn_lawi.m_child_list.Count > 0) Then
                                            rev_area = LawRevPartArea.CHILDREN
                                            GoTo goto_x21
                                        End If
                                    End If
                                    rev_area = LawRevPartArea.NONE
                                End If

                            ElseIf innn_rev_type = LawRevPartType.Changed AndAlso AreaListTemp.Exists(Function(AreaTemp) AreaTemp <> rev_area) Then
                                ' A word changed in pieces of different kinds (a 본문 and its 단서)
                                ' names the part whole, as the command's own area does with one part.
                                rev_area = revCommandPart.m_rev_area
                            End If
                        End If

goto_x21:

                        ' A multi-part Changed command whose area is a row or column is looked at
                        ' again. The first matching prop with word changes in a cell-type area
                        ' (cell, parallel, row-cell or column-cell) decides the area. If one of
                        ' its word changes matches the command data, the area becomes CHILDREN
                        ' when the part has children and NONE when it has none. If none matches,
                        ' the row or column area is kept, because the search stops after that
                        ' first cell-type prop either way.
                        Dim is_deep_DiffProp_area As Boolean = False
                        If innn_rev_type = LawRevPartType.Changed AndAlso revCommandPart.m_is_multi Then
                            If rev_area = LawRevPartArea.ROW OrElse rev_area = LawRevPartArea.COLUMN Then
                                If part_general.m_diff_prop_list IsNot Nothing AndAlso part_general.m_diff_prop_list.Count > 0 Then
                                    For Each m_diff_prop As DiffProps In part_general.m_diff_prop_list
                                        If m_diff_prop IsNot Nothing AndAlso m_diff_prop.m_rev_type = innn_rev_type Then
                                            If m_diff_prop.wordChangeList IsNot Nothing AndAlso m_diff_prop.wordChangeList.Count > 0 Then

                                                If m_diff_prop.diffArea = LawRevPartArea.CELL OrElse m_diff_prop.diffArea = LawRevPartArea.PARALLEL _
                                                   OrElse m_diff_prop.diffArea = LawRevPartArea.ROW_CELL OrElse m_diff_prop.diffArea = LawRevPartArea.COLUMN_CELL Then

                                                    For Each word_change As WordChanges In m_diff_prop.wordChangeList
                                                        If word_change.m_curr_data = revCommandPart.m_curr_data AndAlso _
                                                                      word_change.m_revv_data = revCommandPart.m_revv_data Then

                                                            If part_general.m_child_list IsNot Nothing AndAlso part_general.m_child_list.Count > 0 Then
                                                                rev_area = LawRevPartArea.CHILDREN
                                                                GoTo goto_x22
                                                            End If
                                                            rev_area = LawRevPartArea.NONE
                                                            GoTo goto_x22

                                                        End If
                                                    Next
                                                    GoTo goto_x22

                                                End If

                                            End If
                                        End If
                                    Next
                                End If
                            End If

                        End If

goto_x22:

                        ' The part's position and the part count let the descriptor know where
                        ' this part sits in the command, and is_both_opened is passed on as
                        ' skip_same_desc.
                        rslt = makesIndexCommand(part_general, iii_Law_Part, revCommandPart.m_revv_law_list.Count, innn_last_lawi, innn_rev_type, rev_area, is_both_opened, has_mult_last_law)

                        ' The main-index part's text is kept in main_indx_desc and cleared here,
                        ' so it never joins a run; it is put in front of the parenthesised list at
                        ' the end.
                        If main_indx_falg = True AndAlso CType(part_general, LawPartDtl).m_indx_type < 11 AndAlso CType(part_general, LawPartDtl).m_indx_type >= 7 Then
                            main_indx_desc = rslt
                            rslt = ""
                        End If
                    Catch ex As ThreadAbortException
                        Exit Try
                    Catch ex As ThreadInterruptedException
                        Exit Try
                    Catch ex As Exception
                        Throw ex
                    End Try

                    '最後の改正項の注記
                    If iii_Law_Part = 0 And m_part_mem_indx = 0 Then
                        If part_general.m_ctxt_type = ContextType.BODY AndAlso CType(part_general, LawPartDtl).m_indx_type = LawPartType.Document Then
                            If innn_rev_type = LawRevPartType.Deleted Or innn_rev_type = LawRevPartType.Added Then
                                If revCommandPart.m_rev_area = LawRevPartArea.NONE Then
                                    Dim rev_start_lawi As LawPart = revCommandPart.m_revv_law_list(0)
                                    Dim rev_last_lawi As LawPart = revCommandPart.m_revv_law_list(revCommandPart.m_revv_law_list.Count - 1)
                                    If part_general.m_is_curr = True Then
                                        rev_start_lawi = revCommandPart.m_curr_law_list(0)
                                        rev_last_lawi = revCommandPart.m_curr_law_list(revCommandPart.m_curr_law_list.Count - 1)
                                    End If

                                    Dim connect_flag As Boolean = False
                                    ' A neighbour before the range with an index type from 7 to 10
                                    ' counts only for deletions; a neighbour after it counts for
                                    ' both additions and deletions.
                                    If rev_start_lawi.m_prev_lawi IsNot Nothing AndAlso rev_start_lawi.m_prev_lawi.m_ctxt_type = ContextType.BODY AndAlso CType(rev_start_lawi.m_prev_lawi, LawPartDtl).m_indx_type < 11 AndAlso CType(rev_start_lawi.m_prev_lawi, LawPartDtl).m_indx_type >= 7 _
                                                AndAlso innn_rev_type <> LawRevPartType.Added Then
                                        connect_flag = True
                                    End If

                                    If rev_last_lawi.m_next_lawi IsNot Nothing AndAlso rev_last_lawi.m_next_lawi.m_ctxt_type = ContextType.BODY AndAlso CType(rev_last_lawi.m_next_lawi, LawPartDtl).m_indx_type < 11 AndAlso CType(rev_last_lawi.m_next_lawi, LawPartDtl).m_indx_type >= 7 Then
                                        connect_flag = True
                                    End If

                                    ' For a deletion, the part's m_cell_uppr_indx is put in front
                                    ' of the text with 에 and a space. For an added part, it is put
                                    ' in front only when it differs from the connected part's
                                    ' value.
                                    If connect_flag = True Then
                                        If innn_rev_type = LawRevPartType.Deleted And revCommandPart.m_rev_area = LawRevPartArea.NONE Then
                                            rslt = CType(part_general, LawPartDtl).m_cell_uppr_indx + "에 " + rslt
                                        ElseIf DiffUtils.hasDiffType(part_general, LawRevPartType.Added, LawRevPartArea.NONE, Nothing) = True AndAlso CType(part_general, LawPartDtl).m_cell_uppr_indx <> CType(part_general.m_conn_lawi, LawPartDtl).m_cell_uppr_indx Then
                                            rslt = CType(part_general, LawPartDtl).m_cell_uppr_indx + rslt

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Only non-empty text from a part without the HaveIndex content type joins the
                    ' current run. Either way the part becomes innn_last_lawi, so a part without
                    ' text is still used as the previous part in the next comparison.
                    If (main_indx_falg = False OrElse CType(part_general, LawPartDtl).m_indx_type >= 11 OrElse CType(part_general, LawPartDtl).m_indx_type < 7) Then

                        If rslt.Trim.Length > 0 AndAlso CType(part_general, LawPartDtl).m_cont_type <> NoSymbolType.HaveIndex Then
                            indexResultList.Add(rslt)

                            innn_last_lawi = part_general

                            Continue For
                        End If
                    End If

                    innn_last_lawi = part_general
                Next

                ' The last open run is folded with the same 1, 2 and 3-or-more rule used at each
                ' break; here the range end is also trimmed.
                Dim indexResultSub As String = ""
                Dim indexResultSubx As String = ""
                If indexResultList.Count >= 3 Then
                    indexResultSub = indexResultList(0)
                    indexResultSubx = indexResultList(indexResultList.Count - 1)

                    indexClass = indexResultSub + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom + " " _
                        + indexResultSubx.Trim + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil
                    tmp_indx_rslt_list.Add(indexClass)

                ElseIf indexResultList.Count = 2 Then
                    indexResultSub = indexResultList(0)
                    indexResultSubx = indexResultList(1)
                    tmp_indx_rslt_list.Add(indexResultSub)
                    tmp_indx_rslt_list.Add(indexResultSubx)

                ElseIf indexResultList Is Nothing = False AndAlso indexResultList.Count = 1 Then
                    indexResultSub = indexResultList(0)
                    tmp_indx_rslt_list.Add(indexResultSub)
                End If

                ' Items are joined as in a list. Two become "A ConnectLastAnd B". Three or more
                ' use ConnectMidAnd between the middle items and ConnectLastAnd before the last.
                ' Example: [A, B, C] gives "A" + ConnectMidAnd + " B" + " " + ConnectLastAnd + "
                ' C".
                If tmp_indx_rslt_list.Count = 1 Then
                    result += tmp_indx_rslt_list(0)

                ElseIf tmp_indx_rslt_list.Count = 2 Then
                    result += tmp_indx_rslt_list(0)
                    If result.EndsWith(" ") = False Then
                        result = result + " "
                    End If
                    result = result + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd + " "
                    result = result + tmp_indx_rslt_list(1).Trim()

                ElseIf tmp_indx_rslt_list.Count > 2 Then
                    For i As Integer = 0 To tmp_indx_rslt_list.Count - 1
                        If i > 0 Then
                            If i = tmp_indx_rslt_list.Count - 1 Then
                                If result.EndsWith(" ") = False Then
                                    result = result + " "
                                End If
                                result = result + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd + " "
                            Else
                                ' Trailing blanks are removed before ConnectMidAnd, so the
                                ' connector follows the previous item directly, while
                                ' ConnectLastAnd always has a space before it.
                                result = UtilString.TrimRight(result)
                                result = result + RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd + " "
                            End If
                        End If
                        result = result + tmp_indx_rslt_list(i)
                    Next
                End If

                ' In the main-index form a new builder is returned: the caller's text, the main
                ' part's text, then all other items in parentheses. The caller's builder is not
                ' changed.
                If main_indx_falg = True Then
                    Dim result_all As String = innn_revl_sbr.ToString + main_indx_desc + "(" + result.Trim + ")"
                    Return New StringBuilder(result_all)
                End If

            End If

            If innn_revl_sbr Is Nothing Then
                innn_revl_sbr = New StringBuilder()
            End If

            ' A non-blank builder gets exactly one space and then the trimmed result. A blank
            ' builder is replaced by the untrimmed result, which already begins with the builder
            ' text taken at the start.
            If innn_revl_sbr.ToString().Trim().Length > 0 Then
                If innn_revl_sbr.ToString().EndsWith(" ") = False Then
                    innn_revl_sbr.Append(" ")
                End If
                innn_revl_sbr.Append(result.Trim())
            Else
                innn_revl_sbr = New StringBuilder(result)
            End If
            Return innn_revl_sbr
        Catch ex As ThreadAbortException
            Exit Try
        Catch ex As ThreadInterruptedException
            Exit Try
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
