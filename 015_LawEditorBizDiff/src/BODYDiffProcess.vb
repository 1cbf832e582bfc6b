' Prepares and finishes the body-text part of a law revision comparison, working on one shared
' RevCoreData. preProcess copies the original and modified part lists into m_ori_law_list and
' m_rev_law_list, takes the document name from a leading DOC entry, and normalises both trees
' through renew. postProcess reads those lists. For other-tab data it first merges duplicate
' deletion commands in CHANGE_PHRASE groups, then passes the groups to CommandDescriptor, splices
' them into m_rev_data.m_revl_grp_list and can build the comparison table. addCommandGroup places
' fixed revision groups whose text starts with "제" into a caller's group list, ordered by their
' law parts.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com


Partial Public Class BODYDiffProcess
    Inherits LawEditor.Biz.Diff.IDocRevProcess



    ''' <summary>
    ''' The constructor keeps the caller's RevCoreData object, so every change made by these methods
    ''' lands on that same shared object.
    ''' </summary>
    Private m_rev_data As RevCoreData

    Public Sub New(ByRef innn_data As RevCoreData)
        m_rev_data = innn_data
    End Sub

    '전처리
    Public Overrides Sub preProcess()
        Try
            ' Exit While at the end means this loop body runs at most once; it acts as a guarded
            ' block that does nothing when OriginalPart is Nothing.
            While m_rev_data.m_body_ctxt_data.OriginalPart IsNot Nothing
                ' Empty lists replace Nothing here so that the AddRange calls below never receive
                ' Nothing.
                If m_rev_data.m_body_ctxt_data.OriginalPart.PartLawList Is Nothing Then
                    m_rev_data.m_body_ctxt_data.OriginalPart.PartLawList = New List(Of LawPart)
                End If

                If m_rev_data.m_body_ctxt_data.ModifiedPart IsNot Nothing AndAlso m_rev_data.m_body_ctxt_data.ModifiedPart.PartLawList Is Nothing Then
                    m_rev_data.m_body_ctxt_data.ModifiedPart.PartLawList = New List(Of LawPart)
                End If

                ' AddRange appends to whatever m_ori_law_list already holds rather than replacing
                ' it.
                m_ori_law_list.AddRange(m_rev_data.m_body_ctxt_data.OriginalPart.PartLawList)
                If m_ori_law_list IsNot Nothing AndAlso m_ori_law_list.Count > 0 Then
                    ' The document name is set only when the first original entry is a DOC context
                    ' whose content type is WORD; its text is trimmed before it is stored.
                    If m_ori_law_list(0).m_ctxt_type = LawCommonCd.ContextType.DOC Then
                        If CType(m_ori_law_list(0), LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.WORD Then
                            m_rev_data.m_doc_name = CType(m_ori_law_list(0), LawPartDtl).m_ctxt_cont.Trim
                        End If
                    End If
                End If

                ' When there is no modified part, the original part is used in its place, so both
                ' lists are filled from the same part objects.
                If m_rev_data.m_body_ctxt_data.ModifiedPart Is Nothing Then
                    m_rev_data.m_body_ctxt_data.ModifiedPart = m_rev_data.m_body_ctxt_data.OriginalPart
                End If

                m_rev_law_list.AddRange(m_rev_data.m_body_ctxt_data.ModifiedPart.PartLawList)

                ' renew changes the LawPart objects in place, so both trees are normalised before
                ' postProcess compares them.
                renew(m_ori_law_list)
                renew(m_rev_law_list)

                Exit While
            End While

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Exception
            ' Thread abort and interrupt exceptions are caught above and dropped; any other
            ' exception is rethrown to the caller.
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' The override is empty, so calling it on this class changes nothing.
    ''' </summary>
    Public Overrides Sub updateAllRevision()

    End Sub

    ''' <summary>
    ''' Walks a part tree depth first, handling each node before its children. TABLE parts lose
    ''' their blank rows. WORD parts indexed as CANCEL_PARA_NO whose text IndexParser classifies as
    ''' ITEM_LIST_PARA_NO are marked NOT_SAVE.
    ''' </summary>
    Public Sub renew(ByVal law_list As List(Of LawPart))


        Dim law_data As LawPart
        For Each law_data In law_list
            If law_data.m_ctxt_type = LawCommonCd.ContextType.TABLE Then
                TableCellUtils.RemoveBlankRow(law_data)
            End If

            If law_data.m_ctxt_type = LawCommonCd.ContextType.WORD Then
                If CType(law_data, LawPartDtl).m_ctxt_cont IsNot Nothing Then
                    If CType(law_data, LawPartDtl).m_indx_type = LawPartType.CANCEL_PARA_NO Then
                        Dim iil_type As LawPartType = LawPartType.CANCEL_PARA_NO
                        iil_type = IndexParser.ITEM_LIST_TYPE(CType(law_data, LawPartDtl).m_ctxt_cont)
                        If iil_type = LawPartType.ITEM_LIST_PARA_NO Then
                            CType(law_data, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.NOT_SAVE
                        End If
                    End If
                End If
            End If

            If law_data.m_child_list IsNot Nothing AndAlso law_data.m_child_list.Count > 0 Then
                renew(law_data.m_child_list)
            End If
        Next
    End Sub

    '후처리
    Public Overrides Sub postProcess(ByVal rev_grp_list As List(Of RevCommandGroup), Optional ByVal is_make_rtbl As Boolean = True)
        Dim i As Integer, j As Integer, k As Integer
        Dim command_descriptor As CommandDescriptor = Nothing

        Try
            ' Duplicate deletions are merged only when the data comes from the other tab.
            If m_rev_data.m_is_othr_tab Then
                Try
                    For i = 0 To rev_grp_list.Count - 1
                        Dim rev_grp As RevCommandGroup = Nothing
                        Dim md_cnd_ls As List(Of RevCommandPart) = Nothing

                        rev_grp = rev_grp_list(i)
                        ' Only non-empty CHANGE_PHRASE groups are scanned for duplicates.
                        If rev_grp.m_revl_indi_type <> RevCommandDescType.CHANGE_PHRASE Or rev_grp.m_revl_indi_list.Count = 0 Then
                            Continue For
                        End If

                        ' Merged parts are collected here and removed only after the j loop, so
                        ' removal never shifts the indices the loop is still visiting.
                        md_cnd_ls = New List(Of RevCommandPart)
                        For j = 0 To rev_grp.m_revl_indi_list.Count - 1
                            Dim rev_cmnd_prt1 As RevCommandPart = Nothing

                            rev_cmnd_prt1 = rev_grp.m_revl_indi_list(j)
                            ' Each deletion absorbs every later deletion with the same m_curr_data
                            ' and m_revv_data. For example, if a group holds deletions A, B and C,
                            ' and A and C match, then C's lists are appended to A, A is marked
                            ' multi, and C is removed afterwards.
                            If rev_cmnd_prt1.m_rev_type = LawRevPartType.deletion Then
                                For k = j + 1 To rev_grp.m_revl_indi_list.Count - 1
                                    Dim rev_cmnd_prt2 As RevCommandPart = Nothing

                                    rev_cmnd_prt2 = rev_grp.m_revl_indi_list(k)
                                    If rev_cmnd_prt2.m_rev_type = LawRevPartType.deletion And
                                        rev_cmnd_prt1.m_curr_data = rev_cmnd_prt2.m_curr_data And rev_cmnd_prt1.m_revv_data = rev_cmnd_prt2.m_revv_data Then
                                        md_cnd_ls.Add(rev_cmnd_prt2)

                                        rev_cmnd_prt1.m_is_multi = True
                                        rev_cmnd_prt1.m_revv_law_list.AddRange(rev_cmnd_prt2.m_revv_law_list)
                                        rev_cmnd_prt1.m_indx_desc_move_list.AddRange(rev_cmnd_prt2.m_indx_desc_move_list)
                                        rev_cmnd_prt1.m_curr_law_list.AddRange(rev_cmnd_prt2.m_curr_law_list)
                                        rev_cmnd_prt1.m_prev_curr_law_list.AddRange(rev_cmnd_prt2.m_prev_curr_law_list)
                                        rev_cmnd_prt1.m_indx_desc_list.AddRange(rev_cmnd_prt2.m_indx_desc_list)
                                    End If
                                Next

                                ' rml_cndl grows across the whole k loop. List.Remove returns
                                ' False for items a group does not hold, so each later group loses
                                ' only its own matches.
                                Dim rml_cndl As List(Of RevCommandPart) = Nothing
                                rml_cndl = New List(Of RevCommandPart)
                                ' Later groups are searched whatever their type. A group left
                                ' empty by these removals is skipped at the type check when the
                                ' outer loop reaches it.
                                For k = i + 1 To rev_grp_list.Count - 1
                                    Dim rev_grp_n As RevCommandGroup = Nothing

                                    rev_grp_n = rev_grp_list(k)
                                    For Each rev_cmnd_prt2 As RevCommandPart In rev_grp_n.m_revl_indi_list
                                        If rev_cmnd_prt2.m_rev_type = LawRevPartType.deletion And
                                            rev_cmnd_prt1.m_curr_data = rev_cmnd_prt2.m_curr_data And rev_cmnd_prt1.m_revv_data = rev_cmnd_prt2.m_revv_data Then
                                            rml_cndl.Add(rev_cmnd_prt2)

                                            rev_cmnd_prt1.m_is_multi = True
                                            rev_cmnd_prt1.m_revv_law_list.AddRange(rev_cmnd_prt2.m_revv_law_list)
                                            rev_cmnd_prt1.m_indx_desc_move_list.AddRange(rev_cmnd_prt2.m_indx_desc_move_list)
                                            rev_cmnd_prt1.m_curr_law_list.AddRange(rev_cmnd_prt2.m_curr_law_list)
                                            rev_cmnd_prt1.m_prev_curr_law_list.AddRange(rev_cmnd_prt2.m_prev_curr_law_list)
                                            rev_cmnd_prt1.m_indx_desc_list.AddRange(rev_cmnd_prt2.m_indx_desc_list)
                                        End If
                                    Next

                                    ' Removal waits until the For Each over the same list has
                                    ' finished, because changing a list during For Each throws.
                                    For Each rev_cmnd_prt2 As RevCommandPart In rml_cndl
                                        rev_grp_n.m_revl_indi_list.Remove(rev_cmnd_prt2)
                                    Next
                                Next
                            End If
                        Next

                        For Each rev_cmnd_prt1 As RevCommandPart In md_cnd_ls
                            rev_grp.m_revl_indi_list.Remove(rev_cmnd_prt1)
                        Next
                    Next
                Catch ex As System.Threading.ThreadInterruptedException

                Catch ex As System.Threading.ThreadAbortException

                Catch ex As System.Exception
                    Throw ex
                End Try
            End If

            command_descriptor = Nothing
            ' CommandDescriptor parses the merged groups against the original list before they are
            ' spliced into the shared group list.
            command_descriptor = New CommandDescriptor(m_rev_data, rev_grp_list, m_ori_law_list)
            command_descriptor.parseDiff()

            Dim n_indx As Integer = -1
            ' This walks backward so that RemoveAt never shifts an index still to be visited, and
            ' n_indx ends at the lowest removed position. For example, if items 3 and 1 of five
            ' are removed, n_indx is 1, and the new groups go in where the first removed group
            ' stood.
            For k = m_rev_data.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim prev_rev_grp As RevCommandGroup = Nothing
                prev_rev_grp = m_rev_data.m_revl_grp_list(k)
                If prev_rev_grp.m_revl_indi_type = RevCommandDescType.CHANGE_PHRASE And
                    prev_rev_grp.RevProcessType = RevProcessType.WORDRenewal And prev_rev_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("제") Then

                    m_rev_data.m_revl_grp_list.RemoveAt(k)
                    n_indx = k
                End If
            Next
            ' If nothing was removed, n_indx stays -1 and the new groups are appended at the end.
            If n_indx < 0 OrElse n_indx > m_rev_data.m_revl_grp_list.Count Then
                m_rev_data.m_revl_grp_list.AddRange(rev_grp_list)
            Else
                m_rev_data.m_revl_grp_list.InsertRange(n_indx, rev_grp_list)
            End If
            m_rev_data.m_body_ctxt_data.m_rev_grp_list = rev_grp_list

            ' Progress and message updates happen only while the first loading display is active.
            If LoadingHelper.bFirstShow = True Then
                LoadingHelper.ProgressBarPerformStep(80, "")
            End If

            If LoadingHelper.bFirstShow = True Then
                LoadingHelper.LoadingMessage("", "개정항목을 비교하여 신구조문대비표를 구성하고 있습니다.")
            End If

            ' The comparison table is built from the two preProcess lists: RevisionGroupBuilder
            ' rebuilds the groups, then CompareDescriptor parses them in NORMAL view and its list
            ' becomes RevisionCompareList.
            If is_make_rtbl Then
                Dim rev_grp_builder As RevisionGroupBuilder = Nothing
                Dim d_rev_grp_list As List(Of RevCommandGroup) = Nothing
                Dim rev_compr As CompareDescriptor = Nothing

                rev_grp_builder = New RevisionGroupBuilder(m_rev_data, m_ori_law_list, m_rev_law_list, m_rev_data.m_view_type, False)
                d_rev_grp_list = rev_grp_builder.rebuild(False)

                rev_compr = New CompareDescriptor(m_ori_law_list, d_rev_grp_list, LawViewType.NORMAL)
                rev_compr.parseRevLaw()
                m_rev_data.m_body_ctxt_data.RevisionCompareList = rev_compr.m_rev_comp_list
            End If
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub


    '거래종료 후처리
    Public Overrides Sub addCommandGroup(ByRef ref_rgrp_list As List(Of RevCommandGroup), ByVal innn_comp_rgrp_list As List(Of RevCommandGroup))
        Dim rev_cmmd_grp As RevCommandGroup = Nothing
        Dim law_part As LawPart = Nothing
        Dim org_indx As Integer = Nothing
        Dim org_lvl As Integer = Nothing
        Dim org_type As LawPartType = Nothing
        Dim rev_grp As RevCommandGroup = Nothing
        Dim rev_grp_law As LawPart = Nothing
        Dim cln_rev_grp_law As LawPart = Nothing
        Dim is_add As Boolean = False

        ' Only fixed groups whose text starts with "제" are marked fixed and placed.
        For Each rev_cmmd_grp In m_fxed_revl_grps
            If rev_cmmd_grp.m_rev_indi_sbr.ToString.StartsWith("제") = False Then
                Continue For
            End If

            rev_cmmd_grp.m_is_fixed_revl = True

            law_part = Nothing
            law_part = DiffUtils.getFirstLawInRevGroup(rev_cmmd_grp)

            If law_part Is Nothing _
                AndAlso rev_cmmd_grp.m_revl_indi_list(0).m_indx_desc_list IsNot Nothing _
                AndAlso rev_cmmd_grp.m_revl_indi_list(0).m_indx_desc_list.Count > 0 Then

                IndexParser.getIndexInfo(rev_cmmd_grp.m_revl_indi_list(0).m_indx_desc_list(0), org_type, org_indx, org_lvl)
            End If

            ' Groups with no first law part are never inserted. Ordering uses the part returned by
            ' getProgenitor, not the first part itself.
            If law_part IsNot Nothing AndAlso rev_cmmd_grp.m_rev_indi_sbr.ToString.Trim.StartsWith("제") AndAlso ref_rgrp_list IsNot Nothing Then
                is_add = False
                law_part = law_part.getProgenitor
                ' The new group goes before the first listed group whose progenitor sorts after
                ' it. When m_conn_lawi is present, it is the value compared. On equal positions
                ' the group also goes first, unless the listed group is non-fixed and carries an
                ' addition; such groups are passed over, so the fixed group lands after them.
                For i As Integer = 0 To ref_rgrp_list.Count - 1
                    rev_grp = Nothing
                    rev_grp_law = Nothing
                    rev_grp = ref_rgrp_list(i)
                    rev_grp_law = DiffUtils.getFirstLawInRevGroup(rev_grp)

                    If rev_grp_law IsNot Nothing Then
                        cln_rev_grp_law = Nothing
                        cln_rev_grp_law = rev_grp_law.getProgenitor

                        If law_part IsNot Nothing AndAlso cln_rev_grp_law IsNot Nothing _
                            AndAlso cln_rev_grp_law.m_conn_lawi IsNot Nothing Then

                            If cln_rev_grp_law.m_conn_lawi.compare(law_part) = 0 Then
                                If rev_grp.m_is_fixed_revl = False AndAlso
                                        DiffUtils.hasDiffType(rev_grp_law, LawRevPartType.addition) Then
                                    Continue For
                                End If

                                ' Exit For follows every Insert at once, so the index shifted by
                                ' the insert is never read.
                                ref_rgrp_list.Insert(i, rev_cmmd_grp)

                                is_add = True
                                Exit For
                            ElseIf cln_rev_grp_law.m_conn_lawi.compare(law_part) > 0 Then
                                ref_rgrp_list.Insert(i, rev_cmmd_grp)

                                is_add = True
                                Exit For
                            End If
                        ElseIf cln_rev_grp_law.compare(law_part) > 0 Then
                            ref_rgrp_list.Insert(i, rev_cmmd_grp)

                            is_add = True
                            Exit For
                        End If
                    End If
                Next

                ' When no later position was found, including when the list is empty, the group is
                ' appended at the end.
                If is_add = False Then
                    ref_rgrp_list.Add(rev_cmmd_grp)
                End If
            End If
        Next
    End Sub
End Class
