' Applies parsed revision command groups to the law parts of a workspace by sending each command
' part to a composer for its kind of document. The constructor stores the shared core data, the
' current and revised context lists, and the caller's list of RevCommandGroup. parseRevGroup must
' run first, because it builds the four composers that mapToLaw chooses from. It then walks every
' group and part, picks a RefLawType for each position and calls mapToLaw. mapToLaw finds a
' revised-side and a current-side law part and passes them to the composer method for the part's
' revision type. A second pass splits attachment and form parts that name several revised laws
' into one group per law, and only then do the attachment and form composers set their map keys.
Imports System.Collections.Generic
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class CommandMapper
    ''' <summary>
    ''' The result groups being mapped. The list is handed to every composer and changed in place by
    ''' the split pass of parseRevGroup.
    ''' </summary>
    Dim m_rev_rslt_data As List(Of RevCommandGroup)
    Sub New(ByRef rev_core_data As RevCoreData,
            ByVal curr_ctxt_list As List(Of LawPart), ByVal revv_ctxt_list As List(Of LawPart),
            ByRef rev_rslt_data As List(Of RevCommandGroup))
        m_rev_rslt_data = New List(Of RevCommandGroup)
        ' The field points at the caller's list rather than a copy, so groups that parseRevGroup
        ' inserts and parts it moves are visible to whoever passed the list in.
        m_rev_rslt_data = rev_rslt_data
        m_curr_ctxt_list = curr_ctxt_list
        m_revv_ctxt_list = revv_ctxt_list
        m_rev_core_data = rev_core_data
    End Sub

    Dim m_rev_core_data As RevCoreData
    Dim m_curr_ctxt_list As List(Of LawPart)
    Dim m_revv_ctxt_list As List(Of LawPart)
    ''' <summary>
    ''' One composer for each kind of document: body, addition, attachment and form. All four are
    ''' rebuilt at the start of every parseRevGroup call and share the same core data and result
    ''' list.
    ''' </summary>
    Dim m_revl_cpsr_body As CommandBodyMapper
    Dim m_revl_cpsr_ad As CommandADMapper
    Dim m_revl_cpsr_at As CommandATMapper
    Dim m_revl_cpsr_fm As CommandFMMapper
    ''' <summary>
    ''' The composer chosen by the most recent mapToLaw call from the part's document type. The
    ''' field keeps its value between calls.
    ''' </summary>
    Dim m_revl_map_cpsr As ICommandMapComposer
    ''' <summary>
    ''' Runs the two passes over the shared result list. skipUpdteLawPart is passed unchanged to
    ''' every mapToLaw call, which copies it into the chosen composer's m_skip_upd_lawi.
    ''' </summary>
    Public Sub parseRevGroup(Optional ByVal skipUpdteLawPart As Boolean = False)
        Try
            ' The composers are created before the null check. The body and addition composers
            ' also receive both context lists; the attachment and form composers receive only the
            ' core data and the result list.
            m_revl_cpsr_body = New CommandBodyMapper(m_rev_core_data, m_curr_ctxt_list, m_revv_ctxt_list, m_rev_rslt_data)
            m_revl_cpsr_ad = New CommandADMapper(m_rev_core_data, m_curr_ctxt_list, m_revv_ctxt_list, m_rev_rslt_data)
            m_revl_cpsr_at = New CommandATMapper(m_rev_core_data, m_rev_rslt_data)
            m_revl_cpsr_fm = New CommandFMMapper(m_rev_core_data, m_rev_rslt_data)
            ' With no result list there is nothing to map, and no map keys are set.
            If m_rev_rslt_data Is Nothing Then Exit Sub
            ' Func_Name: parseRevGroup()
            ' Desc: 매핑 된 데이터 파싱
            Dim itm_cmnd_grp As RevCommandGroup
            For Each itm_cmnd_grp In m_rev_rslt_data
                ' Groups without parts are skipped and keep their indicator type.
                If itm_cmnd_grp.m_revl_indi_list IsNot Nothing AndAlso itm_cmnd_grp.m_revl_indi_list.Count > 0 Then
                    ' Stays True only if every part of the group has the type
                    ' LAW_IDU_POS_UPDATE_APPEND_SWING. A single part of any other type clears it.
                    Dim justOneMove As Boolean = True

                    For indx_mv_rev = 0 To itm_cmnd_grp.m_revl_indi_list.Count - 1
                        ' The content lines are rebuilt for each part. Lines that mapToLaw appends
                        ' for an insert therefore do not carry over to the next part, but they are
                        ' shared by all positions of the same part.
                        Dim revl_cont_list = LawEditor.FrameWork.Com.UtilString.split(itm_cmnd_grp.Contents.ToString(), vbLf, False)
                        If revl_cont_list.Count > 0 Then
                            ' Walks backwards so that RemoveAt does not shift lines not yet
                            ' checked. For example, three lines with a blank middle one leave two.
                            For indx_ctxt = revl_cont_list.Count - 1 To 0 Step -1
                                If revl_cont_list(indx_ctxt).Trim.Length = 0 Then
                                    revl_cont_list.RemoveAt(indx_ctxt)
                                End If
                            Next indx_ctxt
                        End If
                        Dim itm_cmnd_part As RevCommandPart = itm_cmnd_grp.m_revl_indi_list(indx_mv_rev)

                        ' A part is mapped through its revised law parts first, then through its
                        ' current ones. Both are skipped for inserts and moves whose area is
                        ' LAW_PART_NONE, which fall through to the index descriptions or the
                        ' neighbour lists. Each list entry becomes one mapToLaw call with its
                        ' position.
                        If (itm_cmnd_part.m_revv_law_list IsNot Nothing AndAlso itm_cmnd_part.m_revv_law_list.Count > 0) And Not ((itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_INSERT Or itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_MOVE) And itm_cmnd_part.m_rev_area = LawRevPartArea.LAW_PART_NONE) Then
                            For indx_mem2 = 0 To itm_cmnd_part.m_revv_law_list.Count - 1
                                mapToLaw(indx_mem2,
                                     itm_cmnd_grp, itm_cmnd_part,
                                     revl_cont_list, RefLawType.RevLawObj, skipUpdteLawPart)
                            Next
                        ElseIf (itm_cmnd_part.m_curr_law_list IsNot Nothing AndAlso itm_cmnd_part.m_curr_law_list.Count > 0) And Not ((itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_INSERT Or itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_MOVE) And itm_cmnd_part.m_rev_area = LawRevPartArea.LAW_PART_NONE) Then
                            For indx_mem2 = 0 To itm_cmnd_part.m_curr_law_list.Count - 1
                                mapToLaw(indx_mem2,
                                     itm_cmnd_grp, itm_cmnd_part,
                                     revl_cont_list, RefLawType.CurLawObj, skipUpdteLawPart)
                            Next
                        ElseIf itm_cmnd_part.m_indx_desc_list IsNot Nothing AndAlso itm_cmnd_part.m_indx_desc_list.Count > 0 Then
                            For indx_desc = 0 To itm_cmnd_part.m_indx_desc_list.Count - 1
                                Dim indx_desc_v = itm_cmnd_part.m_indx_desc_list(indx_desc)
                                ' Moves and deletions look up the description on the current side;
                                ' every other type looks it up on the revised side.
                                If itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_MOVE Or itm_cmnd_part.m_rev_type = LawRevPartType.LAW_IDU_DELETE Then
                                    mapToLaw(indx_desc,
                                             itm_cmnd_grp, itm_cmnd_part,
                                             revl_cont_list, RefLawType.CurLawDesc, skipUpdteLawPart)
                                Else
                                    mapToLaw(indx_desc,
                                             itm_cmnd_grp, itm_cmnd_part,
                                             revl_cont_list, RefLawType.RevLawDesc, skipUpdteLawPart)
                                End If
                            Next
                        Else
                            ' Fallback when the part has no law lists and no descriptions.
                            ' Positions come from the next-neighbour list, or from the
                            ' previous-neighbour list when the next one is empty.
                            Dim testMem2 = itm_cmnd_part.m_next_curr_law_list
                            If testMem2 Is Nothing OrElse testMem2.Count = 0 Then
                                testMem2 = itm_cmnd_part.m_prev_curr_law_list
                            End If
                            If testMem2 IsNot Nothing Then
                                ' Runs from the last position down and stops at the first position
                                ' with no matching index description. For example, three
                                ' neighbours with two descriptions stop at position 2 straight
                                ' away, so nothing is mapped.
                                For indx_mem2 = testMem2.Count - 1 To 0 Step -1
                                    Dim indx_desc_curr As String = ""
                                    If itm_cmnd_part.m_indx_desc_list IsNot Nothing AndAlso itm_cmnd_part.m_indx_desc_list.Count > indx_mem2 Then
                                        indx_desc_curr = itm_cmnd_part.m_indx_desc_list(indx_mem2)
                                    Else
                                        Exit For
                                    End If
                                    Dim lastIndxType As LawEditor.FrameWork.Com.LawPartType = IndexParser.getIndexLastType(indx_desc_curr)
                                    Dim indxNoInt As Integer = 0
                                    Dim indxNoSub As Integer = 0

                                    Dim indx_selec_itm_list = New List(Of String)
                                    Dim indx_selec_itm_type_list = New List(Of LawEditor.FrameWork.Com.LawPartType)

                                    Dim indx As String = indx_desc_curr
                                    IndexParser.PARSE_ITEM_FROM_ROW(indx_desc_curr,
                                                           indx_selec_itm_list, indx_selec_itm_type_list)

                                    If indx_selec_itm_list.Count > 0 Then
                                        IndexParser.ITEM_NO(indx_selec_itm_list(indx_selec_itm_list.Count - 1), lastIndxType, indxNoInt, indxNoSub)
                                        indx = IndexParser.getIndexStandardSymbol(lastIndxType, indxNoInt, indxNoSub)
                                    End If
                                    ' Only the position is passed on. For PrevNowCurDesc, mapToLaw
                                    ' reads the neighbour itself from m_next_curr_law_list.
                                    mapToLaw(indx_mem2,
                                         itm_cmnd_grp, itm_cmnd_part,
                                         revl_cont_list, RefLawType.PrevNowCurDesc, skipUpdteLawPart)
                                Next
                            End If
                        End If
                        If itm_cmnd_part.m_rev_type <> LawRevPartType.LAW_IDU_POS_UPDATE_APPEND_SWING Then
                            justOneMove = False
                        End If

                    Next
                    ' A group made up only of swing position updates is relabelled as a move
                    ' group.
                    If justOneMove = True Then
                        itm_cmnd_grp.m_revl_indi_type = RevCommandDescType.REVL_INDI_MOVE
                    End If
                End If
            Next

            ' The second pass runs backwards over the groups. Groups inserted at indx + 1
            ' therefore lie above the current index and are never visited again.
            For indx = m_rev_rslt_data.Count - 1 To 0 Step -1
                Dim itm_revl_grp = m_rev_rslt_data(indx)
                If itm_revl_grp.DocumentType = CommandDocumentType.LAW_DOC_ATTACHMENT Or itm_revl_grp.DocumentType = CommandDocumentType.LAW_DOC_FORM Then
                    ' Parts are also visited from the end, so removing the current part does not
                    ' disturb the indexes still to be visited.
                    For indx_pt = itm_revl_grp.m_revl_indi_list.Count - 1 To 0 Step -1
                        Dim itm_revl_part = itm_revl_grp.m_revl_indi_list(indx_pt)
                        ' Only update, insert or delete parts with area LAW_PART_NONE, with
                        ' m_has_root_rev set and with more than one revised law are split.
                        If (itm_revl_part.m_rev_type = LawRevPartType.LAW_IDU_UPDATE Or itm_revl_part.m_rev_type = LawRevPartType.LAW_IDU_INSERT Or itm_revl_part.m_rev_type = LawRevPartType.LAW_IDU_DELETE) And itm_revl_part.m_rev_area = LawRevPartArea.LAW_PART_NONE And itm_revl_part.m_has_root_rev = True AndAlso itm_revl_part.m_revv_law_list IsNot Nothing AndAlso itm_revl_part.m_revv_law_list.Count > 1 Then
                            ' Moves revised laws off from the end into their own groups until one
                            ' is left. With revised laws A, B, C: C goes to a new group at indx +
                            ' 1, B is then inserted at indx + 1 ahead of it, and the loop stops
                            ' with A left. The order becomes original, B, C.
                            For indx_law = itm_revl_part.m_revv_law_list.Count - 1 To 0 Step -1
                                Dim openDocLawi As LawPart = itm_revl_part.m_revv_law_list(indx_law)
                                If itm_revl_part.m_revv_law_list.Count = 1 Then
                                    Exit For
                                End If

                                ' Each split group copies the original's indicator, content and
                                ' document type, is marked REVL_INDI_MAP and holds one part with
                                ' m_has_root_rev set.
                                Dim new_revl_grp As New RevCommandGroup
                                new_revl_grp.m_revl_indi_type = RevCommandDescType.REVL_INDI_MAP
                                new_revl_grp.m_rev_indi_sbr = itm_revl_grp.m_rev_indi_sbr
                                new_revl_grp.Contents = itm_revl_grp.Contents
                                new_revl_grp.DocumentType = itm_revl_grp.DocumentType
                                new_revl_grp.m_revl_indi_list = New List(Of RevCommandPart)
                                Dim new_revl_part As New RevCommandPart
                                new_revl_part.m_curr_law_list = New List(Of LawPart)
                                new_revl_part.m_revv_law_list = New List(Of LawPart)
                                new_revl_part.m_indx_desc_list = New List(Of String)
                                new_revl_part.m_has_root_rev = True
                                ' Inserts skip this lookup, so their split parts carry no map key.
                                If itm_revl_part.m_rev_type = LawRevPartType.LAW_IDU_UPDATE Or itm_revl_part.m_rev_type = LawRevPartType.LAW_IDU_DELETE Then
                                    If itm_revl_grp.DocumentType = CommandDocumentType.LAW_DOC_ATTACHMENT Then
                                        ' For attachments, the law's index symbol must equal the
                                        ' Current label of an open attachment. The first match
                                        ' gives its law key to the new part, to the law and to the
                                        ' law's connected law.
                                        For Each itm_open_lawP In m_rev_core_data.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Attachment, Nothing).GetLawDataList

                                            If openDocLawi.m_indx_symb IsNot Nothing AndAlso openDocLawi.m_indx_symb.Equals(itm_open_lawP.Current) Then
                                                new_revl_part.m_map_key = itm_open_lawP.m_law_key
                                                If openDocLawi IsNot Nothing Then openDocLawi.m_map_key = itm_open_lawP.m_law_key
                                                If openDocLawi IsNot Nothing AndAlso openDocLawi.m_conn_lawi IsNot Nothing Then
                                                    openDocLawi.m_conn_lawi.m_map_key = itm_open_lawP.m_law_key
                                                End If
                                                Exit For
                                            End If
                                        Next

                                    Else
                                        For Each itm_open_lawP In m_rev_core_data.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Form, Nothing).GetLawDataList
                                            ' Forms are compared after removing the fixed texts
                                            ' from the symbol and a fixed text from the open
                                            ' form's Current label. A law with no index symbol
                                            ' ends the search without a key.
                                            If openDocLawi.m_indx_symb Is Nothing Then Exit For
                                            Dim openDocLawiSbrIndxSymb As String = openDocLawi.m_indx_symb.Replace("별지 제", "")
                                            openDocLawiSbrIndxSymb = openDocLawiSbrIndxSymb.Replace("서식", "")
                                            If openDocLawiSbrIndxSymb.Equals(itm_open_lawP.Current.Replace("서식 ", "")) Then
                                                new_revl_part.m_map_key = itm_open_lawP.m_law_key
                                                If openDocLawi IsNot Nothing Then openDocLawi.m_map_key = itm_open_lawP.m_law_key
                                                If openDocLawi IsNot Nothing AndAlso openDocLawi.m_conn_lawi IsNot Nothing Then
                                                    openDocLawi.m_conn_lawi.m_map_key = itm_open_lawP.m_law_key
                                                End If

                                                Exit For
                                            End If
                                        Next

                                    End If
                                End If
                                new_revl_part.m_rev_type = itm_revl_part.m_rev_type
                                new_revl_part.m_rev_area = itm_revl_part.m_rev_area
                                ' Current laws and index descriptions at the same position move
                                ' with the revised law when those lists are long enough. This
                                ' keeps the three lists aligned in both the original part and the
                                ' split part.
                                If itm_revl_part.m_curr_law_list.Count > indx_law Then
                                    new_revl_part.m_curr_law_list.Add(itm_revl_part.m_curr_law_list(indx_law))
                                    itm_revl_part.m_curr_law_list.RemoveAt(indx_law)
                                End If

                                If itm_revl_part.m_indx_desc_list.Count > indx_law Then
                                    new_revl_part.m_indx_desc_list.Add(itm_revl_part.m_indx_desc_list(indx_law))
                                    itm_revl_part.m_indx_desc_list.RemoveAt(indx_law)
                                End If
                                new_revl_part.m_revv_law_list.Add(openDocLawi)
                                itm_revl_part.m_revv_law_list.RemoveAt(indx_law)
                                new_revl_grp.m_revl_indi_list.Add(new_revl_part)
                                ' Inserting at indx + 1 places the new group right after its
                                ' source group; when the source is the last group, Add has the
                                ' same effect.
                                If indx < m_rev_rslt_data.Count - 1 Then

                                    m_rev_rslt_data.Insert(indx + 1, new_revl_grp)
                                Else
                                    m_rev_rslt_data.Add(new_revl_grp)
                                End If
                            Next

                            ' After splitting, the part keeps one revised law. If it is the
                            ' group's only part, the group stays as it is. Otherwise the part
                            ' leaves for its own group, inserted at indx + 1 ahead of the splits,
                            ' so the order becomes original, A, B, C.
                            If itm_revl_part.m_revv_law_list.Count = 1 Then
                                If itm_revl_grp.m_revl_indi_list.Count = 1 Then
                                    Exit For
                                Else
                                    itm_revl_grp.m_revl_indi_list.RemoveAt(indx_pt)
                                    Dim split_revl_grp = New RevCommandGroup
                                    split_revl_grp.m_revl_indi_type = RevCommandDescType.REVL_INDI_MAP
                                    split_revl_grp.m_rev_indi_sbr = itm_revl_grp.m_rev_indi_sbr
                                    split_revl_grp.Contents = itm_revl_grp.Contents
                                    split_revl_grp.DocumentType = itm_revl_grp.DocumentType
                                    split_revl_grp.m_revl_indi_list = New List(Of RevCommandPart)
                                    split_revl_grp.m_revl_indi_list.Add(itm_revl_part)
                                    If indx < m_rev_rslt_data.Count - 1 Then

                                        m_rev_rslt_data.Insert(indx + 1, split_revl_grp)
                                    Else
                                        m_rev_rslt_data.Add(split_revl_grp)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next

            ' Map keys are set only after all splitting, so the attachment and form composers see
            ' the final list of groups.
            m_revl_cpsr_at.setCommandMapKey()
            m_revl_cpsr_fm.setCommandMapKey()
        Catch ex1 As ThreadAbortException

        Catch ex2 As ThreadInterruptedException

        Catch ex3 As Exception
            ' Thread aborts and interrupts are caught above without being rethrown. An interrupt,
            ' including one rethrown by mapToLaw, therefore ends the parse quietly, while the
            ' runtime still re-raises an abort after its catch block. Any other exception
            ' propagates.
            Throw ex3
        End Try

    End Sub


    ''' <summary>
    ''' Maps one position of one command part onto law parts. It picks the composer for the part's
    ''' document type, finds a revised-side law (prev) and a current-side law (next) according to
    ''' innn_ref_type, and calls the composer method for the revision type. parseRevGroup must have
    ''' built the composers first. A document type that matches none of the four leaves the
    ''' previously chosen composer in place.
    ''' </summary>
    Public Sub mapToLaw(ByVal innn_mem_indx As Integer,
                  ByVal innn_revl_grp As RevCommandGroup, ByVal innn_revl_indi As RevCommandPart,
                    ByVal innn_cont_list As List(Of String), ByVal innn_ref_type As RefLawType,
                        Optional ByVal skip_upd_lawi As Boolean = False)
        Try
            Dim rev_cmmd_words_chng As WordChanges = Nothing
            Dim rslt_rev_indi_prev As LawPart = Nothing
            Dim rslt_rev_indi_next As LawPart = Nothing
            Dim indx_desc As String = ""
            Dim move_desc As String = ""

            Dim rev_cmmd_word_chng_list As List(Of WordChanges) = Nothing
            Dim isEtcToHang As Boolean = False
            Dim rev_cmmd_lawi As List(Of String) = Nothing
            Dim indx_select_itm_list As List(Of String) = Nothing
            Dim indx_select_itm_type_list As List(Of LawPartType) = Nothing
            Dim is_cnsr_hang As Boolean = False

            ' The word change carries the part's current text, revised text, area and type.
            rev_cmmd_words_chng = New WordChanges
            rev_cmmd_word_chng_list = New List(Of WordChanges)
            rev_cmmd_words_chng.m_curr_data = innn_revl_indi.m_curr_data
            rev_cmmd_words_chng.m_revv_data = innn_revl_indi.m_revv_data
            rev_cmmd_words_chng.m_rev_area = innn_revl_indi.m_rev_area
            rev_cmmd_words_chng.m_rev_type = innn_revl_indi.m_rev_type

            If innn_revl_indi.m_doc_type = CommandDocumentType.LAW_DOC_BODY Then
                m_revl_map_cpsr = m_revl_cpsr_body
            ElseIf innn_revl_indi.m_doc_type = CommandDocumentType.LAW_DOC_ADDITION Then
                m_revl_map_cpsr = m_revl_cpsr_ad
            ElseIf innn_revl_indi.m_doc_type = CommandDocumentType.LAW_DOC_ATTACHMENT Then
                m_revl_map_cpsr = m_revl_cpsr_at
            ElseIf innn_revl_indi.m_doc_type = CommandDocumentType.LAW_DOC_FORM Then
                m_revl_map_cpsr = m_revl_cpsr_fm
            End If

            If m_rev_core_data.workspaceDataList.LawMainDataType = LawMainDataWorkType.Revision Then
            Else
            End If
            ' The flag is set on every call, so it reflects the current call even when the
            ' composer is reused.
            m_revl_map_cpsr.m_skip_upd_lawi = skip_upd_lawi

            ' The list is new, so this check always adds, and the list holds only this one entry
            ' when it reaches setPartRevision.
            If rev_cmmd_word_chng_list IsNot Nothing Then
                If rev_cmmd_word_chng_list.Contains(rev_cmmd_words_chng) = False Then
                    rev_cmmd_word_chng_list.Add(rev_cmmd_words_chng)
                End If
            End If

            isEtcToHang = False
            ' These three types are the only ones for which getIndexPart receives True as its last
            ' argument.
            If innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_MOVE Or
                        innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_PREV_ETC_TO_ITM Or
                        innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_PREV_ITM_TO_ETC Then
                isEtcToHang = True
            End If

            ' PrevNowCurDesc reads only m_next_curr_law_list: next is the neighbour at this
            ' position and prev is its connected law. With no entry at this position, both stay
            ' Nothing.
            If innn_ref_type = RefLawType.PrevNowCurDesc AndAlso innn_revl_indi.m_next_curr_law_list IsNot Nothing AndAlso innn_revl_indi.m_next_curr_law_list.Count > innn_mem_indx Then
                rslt_rev_indi_prev = innn_revl_indi.m_next_curr_law_list(innn_mem_indx).m_conn_lawi
                rslt_rev_indi_next = innn_revl_indi.m_next_curr_law_list(innn_mem_indx)

            ElseIf innn_ref_type = RefLawType.RevLawDesc AndAlso innn_revl_indi.m_indx_desc_list IsNot Nothing AndAlso innn_revl_indi.m_indx_desc_list.Count > innn_mem_indx Then
                ' RevLawDesc finds the index description through the composer's pattern split and
                ' lookup, and fills only prev.
                rev_cmmd_lawi = m_revl_map_cpsr.splitIndexPattern(innn_revl_indi.m_indx_desc_list(innn_mem_indx))
                rslt_rev_indi_prev = m_revl_map_cpsr.getIndexPart(innn_revl_grp, innn_revl_indi, rev_cmmd_lawi, False, isEtcToHang)

            ElseIf innn_ref_type = RefLawType.CurLawDesc AndAlso innn_revl_indi.m_indx_desc_list IsNot Nothing AndAlso innn_revl_indi.m_indx_desc_list.Count > innn_mem_indx Then
                Dim indxTmp As String = ""
                indxTmp = innn_revl_indi.m_indx_desc_list(innn_mem_indx)
                rev_cmmd_lawi = m_revl_map_cpsr.splitIndexPattern(indxTmp)
                ' CurLawDesc first looks up the description. When the law found has a connected
                ' law, that law becomes next.
                rslt_rev_indi_prev = m_revl_map_cpsr.getIndexPart(innn_revl_grp, innn_revl_indi, rev_cmmd_lawi, False, isEtcToHang)

                If rslt_rev_indi_prev IsNot Nothing AndAlso rslt_rev_indi_prev.m_conn_lawi IsNot Nothing Then

                    rslt_rev_indi_next = rslt_rev_indi_prev.m_conn_lawi

                ElseIf rev_cmmd_lawi.Count > 0 Then
                    ' Without a connected law, next ends up as the result of parsing the last
                    ' piece of the split description with type None.
                    rev_cmmd_lawi = m_revl_map_cpsr.splitIndexPattern(indxTmp)
                    rslt_rev_indi_next = m_revl_map_cpsr.getIndexPart(innn_revl_grp, innn_revl_indi, rev_cmmd_lawi, True, isEtcToHang)
                    rslt_rev_indi_next = LawEditor.Biz.Structure.IndexParser.PARSE_ITEM_CONT(rev_cmmd_lawi(rev_cmmd_lawi.Count - 1), LawEditor.FrameWork.Com.LawPartType.None)
                End If
            Else

                ' Object references index straight into the part's own lists: revised laws fill
                ' prev and current laws fill next.
                If innn_ref_type = RefLawType.RevLawObj AndAlso innn_revl_indi.m_revv_law_list IsNot Nothing AndAlso innn_revl_indi.m_revv_law_list.Count > innn_mem_indx Then
                    rslt_rev_indi_prev = innn_revl_indi.m_revv_law_list(innn_mem_indx)
                End If
                If innn_ref_type = RefLawType.CurLawObj AndAlso innn_revl_indi.m_curr_law_list IsNot Nothing AndAlso innn_revl_indi.m_curr_law_list.Count > innn_mem_indx Then
                    rslt_rev_indi_next = innn_revl_indi.m_curr_law_list(innn_mem_indx)
                End If
            End If
            ' For body parts, prev is replaced by its match in the revised context list. Its
            ' parent chain is turned into index descriptions, which are looked up through
            ' DiffUtils.getLawPartList.
            If innn_revl_indi.m_doc_type = LawEditor.FrameWork.Com.CommandDocumentType.LAW_DOC_BODY And rslt_rev_indi_prev IsNot Nothing Then
                Dim parent_lawis_revv As List(Of LawPart) = Nothing
                Dim parent_lawis_indx_desc As List(Of String) = Nothing
                Dim parent_lawis_revv_ctxt As List(Of LawPart) = Nothing
                parent_lawis_revv = rslt_rev_indi_prev.getParentLawList(False, True)
                parent_lawis_indx_desc = New List(Of String)
                rev_cmmd_lawi = New List(Of String)
                For Each plawi In parent_lawis_revv
                    parent_lawis_indx_desc.Add(IndexParser.getLawIndexDesc(plawi, False, False))
                Next
                parent_lawis_revv_ctxt = New List(Of LawPart)
                DiffUtils.getLawPartList(m_revv_ctxt_list, parent_lawis_indx_desc, 0, parent_lawis_revv_ctxt, True)
                ' When several context parts match, those for which hasParentAllRevisionArea(0)
                ' holds are dropped from the end, but never the last one left. For example, three
                ' matches whose last two are flagged leave the first.
                If parent_lawis_revv_ctxt IsNot Nothing AndAlso parent_lawis_revv_ctxt.Count > 1 Then
                    For indx_parnt = parent_lawis_revv_ctxt.Count - 1 To 0 Step -1
                        Dim itm_parent As LawPart = Nothing
                        itm_parent = parent_lawis_revv_ctxt(indx_parnt)
                        If parent_lawis_revv_ctxt.Count = 1 Then
                            Exit For
                        End If
                        If itm_parent.hasParentAllRevisionArea(0) Then
                            parent_lawis_revv_ctxt.RemoveAt(indx_parnt)
                        End If
                    Next
                End If
                ' With no match, prev keeps the law found above.
                If parent_lawis_revv_ctxt.Count > 0 Then
                    rslt_rev_indi_prev = parent_lawis_revv_ctxt(0)
                End If
            End If
            ' A map key set on the part, such as one set by the split pass, is copied to prev and
            ' to its connected law.
            If rslt_rev_indi_prev IsNot Nothing AndAlso innn_revl_indi.m_map_key IsNot Nothing Then
                rslt_rev_indi_prev.m_map_key = innn_revl_indi.m_map_key
                If rslt_rev_indi_prev.m_conn_lawi IsNot Nothing Then
                    rslt_rev_indi_prev.m_conn_lawi.m_map_key = innn_revl_indi.m_map_key
                End If
            End If

            ' Normalises the two ends. Whenever a connected law exists, prev moves to the law
            ' whose m_is_curr is False and next moves to the one where it is True.
            If rslt_rev_indi_prev IsNot Nothing AndAlso rslt_rev_indi_prev.m_is_curr = True AndAlso rslt_rev_indi_prev.m_conn_lawi IsNot Nothing Then
                rslt_rev_indi_prev = rslt_rev_indi_prev.m_conn_lawi
            End If

            If rslt_rev_indi_next IsNot Nothing AndAlso rslt_rev_indi_next.m_is_curr = False AndAlso rslt_rev_indi_next.m_conn_lawi IsNot Nothing Then
                rslt_rev_indi_next = rslt_rev_indi_next.m_conn_lawi
            End If

            ' Both description lists must be non-null here. A missing entry leaves the string
            ' empty.
            If innn_revl_indi.m_indx_desc_list.Count > innn_mem_indx Then
                indx_desc = innn_revl_indi.m_indx_desc_list(innn_mem_indx)
            End If
            If innn_revl_indi.m_indx_desc_move_list.Count > innn_mem_indx Then
                move_desc = innn_revl_indi.m_indx_desc_move_list(innn_mem_indx)
            End If

            Dim indx As String = ""
            Dim lastIndxType As LawEditor.FrameWork.Com.LawPartType = LawEditor.FrameWork.Com.LawPartType.None

            ' The index type comes from the last parsed item of the description, or of the move
            ' description when the first is blank. With neither, it comes from prev's own index
            ' type.
            indx = indx_desc.Trim
            If indx.Length = 0 Then
                indx = move_desc.Trim
            End If
            If indx.Length > 0 Then
                indx_select_itm_list = New List(Of String)
                indx_select_itm_type_list = New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(indx, indx_select_itm_list, indx_select_itm_type_list)
                If indx_select_itm_type_list.Count > 0 Then
                    lastIndxType = indx_select_itm_type_list(indx_select_itm_list.Count - 1)
                End If
            ElseIf rslt_rev_indi_prev IsNot Nothing Then
                lastIndxType = rslt_rev_indi_prev.m_indx_type
            End If
            ' is_cnsr_hang holds for types from SUBITEM5 up to, but not including, ITEM in the
            ' numeric order of LawPartType.
            If lastIndxType < LawPartType.ITEM AndAlso lastIndxType >= LawPartType.SUBITEM5 Then
                is_cnsr_hang = True
            End If

            ' Revision and creation calls receive prev, the revised side. Deletion, movement and
            ' the two ETC conversions receive next, the current side.
            If innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_UPDATE Then

                ' For whole-part updates, the single text is the part's revised data, otherwise
                ' the group's full contents. If neither exists, the list is empty.
                If innn_revl_indi.m_rev_area = LawRevPartArea.LAW_PART_ALL Then
                    rev_cmmd_lawi = New List(Of String)
                    If rev_cmmd_words_chng.m_revv_data IsNot Nothing Then
                        rev_cmmd_lawi.Add(rev_cmmd_words_chng.m_revv_data)
                    ElseIf innn_revl_grp IsNot Nothing AndAlso innn_revl_grp.Contents IsNot Nothing Then
                        rev_cmmd_lawi.Add(innn_revl_grp.Contents.ToString)
                    End If

                    m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, rev_cmmd_lawi)

                ElseIf innn_revl_indi.m_rev_area = LawRevPartArea.LAW_PART_CNTNT Then

                    If rslt_rev_indi_prev IsNot Nothing AndAlso rslt_rev_indi_prev.m_child_list IsNot Nothing AndAlso rslt_rev_indi_prev.m_child_list.Count > 0 Then

                        m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)
                    Else

                        m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)
                    End If
                Else
                    m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)
                End If

            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_UPDATE_INSTRU_APPEND_SWINGHANG Then

                ' These instruction types, like a plain update, are all passed the group's
                ' non-blank content lines.
                m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)

            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_UPDATE_INSTRU_MOVE Then

                m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)

            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_UPDATE_PART_APPEND_SWING_HANG Then

                m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, innn_cont_list)
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_PREV_ITM_TO_ETC Then

                ' move_desc is the entry at this position in m_indx_desc_move_list, or empty if
                ' there is none.
                m_revl_map_cpsr.setEtcToHang(rslt_rev_indi_next, innn_revl_indi, move_desc)
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_PREV_ETC_TO_ITM Then

                m_revl_map_cpsr.setHangToEtc(rslt_rev_indi_next, innn_revl_indi, move_desc)
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_DELETE Then

                m_revl_map_cpsr.setDeletion(rslt_rev_indi_next, innn_revl_indi)
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_INSERT Then
                ' For index types in the is_cnsr_hang range, the part's revised data is added to
                ' the shared content list before creation. The addition remains for later
                ' positions of the same part.
                If is_cnsr_hang Then
                    If innn_revl_indi.m_revv_data IsNot Nothing Then
                        innn_cont_list.Add(innn_revl_indi.m_revv_data)
                    End If
                    m_revl_map_cpsr.setCreation(rslt_rev_indi_prev, innn_revl_grp, innn_revl_indi, innn_cont_list, innn_mem_indx, is_cnsr_hang)
                Else
                    m_revl_map_cpsr.setCreation(rslt_rev_indi_prev, innn_revl_grp, innn_revl_indi, innn_cont_list, innn_mem_indx, is_cnsr_hang)
                End If
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_MOVE Then

                m_revl_map_cpsr.setMovement(rslt_rev_indi_next, innn_revl_indi, move_desc)
            ElseIf innn_revl_indi.m_rev_type = LawRevPartType.LAW_IDU_POS_UPDATE_APPEND_SWING Then

                If innn_revl_indi.m_rev_area = LawRevPartArea.LAW_PART_ALL Then
                    ' A whole swing update on a body law whose index type lies between SUBITEM5
                    ' and ITEM inclusive goes through word-level revision. Anything else passes
                    ' its revised data to setAllRevision as a one-element list.
                    If rslt_rev_indi_prev IsNot Nothing AndAlso rslt_rev_indi_prev.m_ctxt_type = LawCommonCd.ContextType.BODY AndAlso rslt_rev_indi_prev.m_indx_type >= LawPartType.SUBITEM5 AndAlso rslt_rev_indi_prev.m_indx_type <= LawPartType.ITEM Then
                        m_revl_map_cpsr.setPartRevision(rslt_rev_indi_prev, innn_revl_indi, rev_cmmd_word_chng_list)

                    Else

                        rev_cmmd_lawi = New List(Of String)
                        rev_cmmd_lawi.Add(rev_cmmd_words_chng.m_revv_data)
                        m_revl_map_cpsr.setAllRevision(rslt_rev_indi_prev, innn_revl_indi, rev_cmmd_lawi)
                    End If
                Else
                    ' Swing updates with any other area always take the word-level path with the
                    ' single word change.
                    m_revl_map_cpsr.setPartRevision(rslt_rev_indi_prev, innn_revl_indi, rev_cmmd_word_chng_list)
                End If
            Else
            End If
        Catch ex1 As ThreadAbortException

        Catch ex2 As ThreadInterruptedException
            ' Interrupts are rethrown to the caller, aborts are caught without being rethrown, and
            ' all other exceptions propagate.
            Throw
        Catch ex3 As Exception
            Throw ex3
        End Try

    End Sub


    ''' <summary>
    ''' Selects how mapToLaw finds its law parts at a position. PrevNowCurDesc uses the
    ''' next-neighbour list, CurLawObj and RevLawObj use the part's current or revised laws
    ''' directly, and CurLawDesc and RevLawDesc look up the index description.
    ''' </summary>
    Public Enum RefLawType
        PrevNowCurDesc
        CurLawObj
        RevLawObj
        CurLawDesc
        RevLawDesc
    End Enum
End Class
