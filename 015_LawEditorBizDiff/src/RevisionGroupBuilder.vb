' Groups the differences between two parallel lists of LawPart trees into an ordered list of
' RevCommandGroup, each holding RevCommandPart entries. rebuild walks m_ctxt_list and, for each
' item whose m_conn_lawi side has differences, calls splitRevision. splitRevision follows moves,
' neighbouring siblings and children, and passes each unused DiffProps to addRevisionPart.
' addRevisionPart either extends the last part or opens a new one, calling makesNew to close the
' group being built. The shared state is the current part, the current group, the finished list
' and each DiffProps' isUsed flag. Afterwards rebuild splits oversized groups, reorders them and
' merges neighbours.
Imports LawEditor.Biz.[Structure]
Imports LawEditor.FrameWork.Com

Public Class RevisionGroupBuilder

    ''' <summary>改正ブロックリスト</summary>
    Private m_rev_indi_grp_list As New List(Of RevCommandGroup)

    ''' <summary>直近の改正ブロック</summary>
    Private m_rev_indi_grp As New RevCommandGroup

    ''' <summary>改正単位</summary>
    Private m_rev_indi As New RevCommandPart

    ''' <summary>比較元文字列リスト</summary>
    Private m_comp_ctxt_list As New List(Of LawPart)

    ''' <summary>比較対象文字列リスト</summary>
    Private m_ctxt_list As New List(Of LawPart)

    ''' <summary>改正括弧を作成するかどうかの判定フラグ</summary>
    Private m_is_prsl_comp As Boolean = False

    ''' <summary>改正括弧を出力する設定かどうかのフラグ</summary>
    Private m_is_revl_bdr As Boolean = False

    ''' <summary>表示タイプ(新旧/新対照/旧対照）</summary>
    Private m_law_view_type As FrameWork.Com.LawViewType

    ''' <summary>直近の改正タイプ</summary>
    Private m_last_rev_Type As LawRevPartType

    ''' <summary>直近の改正エリア</summary>
    Private m_last_rev_area As LawRevPartArea

    ''' <summary>コアデータ</summary>
    Private m_rev_core_data As RevCoreData

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="innn_rev_core_data">改正情報</param>
    ''' <param name="innn_ctxt_list">比較元文字列リスト</param>
    ''' <param name="innn_comp_ctxt_list">比較対象文字列リスト</param>
    ''' <param name="innn_view_type">表示モード</param>
    ''' <param name="is_revl_bldr">改正括弧を出力する設定かどうか</param>
    ''' <remarks></remarks>
    Sub New(ByVal innn_rev_core_data As RevCoreData, ByVal innn_ctxt_list As List(Of LawPart), ByVal innn_comp_ctxt_list As List(Of LawPart), ByVal innn_view_type As FrameWork.Com.LawViewType, Optional ByVal is_revl_bldr As Boolean = True)
        m_comp_ctxt_list = innn_comp_ctxt_list
        m_ctxt_list = innn_ctxt_list
        m_law_view_type = innn_view_type
        m_is_revl_bdr = is_revl_bldr
        m_rev_core_data = innn_rev_core_data
        ' The flags must be cleared here because splitRevision and addRevisionPart skip any
        ' DiffProps already marked used. Lists left over from an earlier run would otherwise yield
        ' no parts at all.
        clearUsage(innn_ctxt_list)
        clearUsage(innn_comp_ctxt_list)
    End Sub

    ''' <summary>
    ''' 文字リストのuseをclearする
    ''' </summary>
    ''' <param name="innn_ctxt_list">文字リスト</param>
    ''' <remarks></remarks>
    Public Sub clearUsage(ByVal innn_ctxt_list As List(Of LawPart))
        ' Walks the list recursively and resets isUsed on every DiffProps it reaches. An item with
        ' no DiffProps list is skipped, but its children are still considered.
        For Each law_item As LawPart In innn_ctxt_list
            If law_item.m_diff_prop_list IsNot Nothing Then

                For Each diff_prop As DiffProps In law_item.m_diff_prop_list
                    diff_prop.isUsed = False
                Next
            End If
            ' Descends only when the item reports m_has_child_diff. Flags on the children of an
            ' item without that flag are left as they are.
            If law_item.m_has_child_diff And law_item.m_child_list IsNot Nothing Then
                clearUsage(law_item.m_child_list)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 改正情報をグループ化(既存メソッド)
    ''' </summary>
    ''' <param name="is_splt">改正情報を分割するかどうか</param>
    ''' <remarks></remarks>
    Public Function rebuild(Optional ByVal is_splt As Boolean = False) As List(Of RevCommandGroup)
        Try

            ' Each top-level item may close the current group first. All gathering of parts
            ' happens in splitRevision, which appends to the shared current group and part.
            For i As Integer = 0 To m_ctxt_list.Count - 1
                Dim ctxt_item As LawPart = Nothing
                ctxt_item = m_ctxt_list.Item(i)
                m_is_prsl_comp = False
                ' m_is_prsl_comp is reset for every item and computed only in the KYUU_TAISYOU
                ' view. In every other view it stays False.
                If m_law_view_type = FrameWork.Com.LawViewType.KYUU_TAISYOU Then
                    m_is_prsl_comp = TableCellUtils.isEmpCompareTable(ctxt_item)
                End If
                ' A 類型なし item, or a 本則 item whose index type is 7 through 10, closes the current
                ' group before its own changes are gathered.
                If DirectCast(ctxt_item, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.類型なし Then
                    makesNew() '類型なしから類型ありへ切り替える場合
                ElseIf CInt(DirectCast(ctxt_item, LawPartDtl).m_indx_type) < 11 And CInt(DirectCast(ctxt_item, LawPartDtl).m_indx_type) >= 7 And ctxt_item.m_ctxt_type = LawCommonCd.ContextType.本則 Then
                    makesNew() '項以下を追加する場合
                End If

                ' If splitting is requested or revision brackets are off, every top-level item
                ' closes the group before it. makesNew drops a group whose current part has no
                ' revised law, so back-to-back closes add nothing empty.
                If is_splt Or Not m_is_revl_bdr Then
                    '改正情報を分割する場合
                    makesNew()
                End If

                ' Applies to a 目 item that follows a part which already holds a revised law. The
                ' group continues if the current part is a 本則 change whose type the item also
                ' carries in 本則. In every other case a new group starts.
                If DirectCast(ctxt_item, LawPartDtl).m_indx_type = LawPartType.目 AndAlso getLastLaw() IsNot Nothing Then
                    If ctxt_item.m_is_diff Or ctxt_item.m_has_child_diff Then
                        '目タイプの改正語句を検索
                        If m_rev_indi IsNot Nothing AndAlso m_rev_indi.m_rev_area = LawRevPartArea.本則 _
                            AndAlso hasDiffProp(ctxt_item, m_rev_indi.m_rev_type, m_rev_indi.m_rev_area) Then

                            ' Even in the continuing case, a 全部改正 or 項目名変更 current part closes the
                            ' group if any part in the group has one of those two types.
                            If m_rev_indi.m_rev_type <> LawRevPartType.削除 AndAlso (m_rev_indi.m_rev_type = LawRevPartType.全部改正 Or _
                                 m_rev_indi.m_rev_type = LawRevPartType.項目名変更) Then
                                Dim has_new_add As Boolean = False
                                If m_rev_indi_grp.m_revl_indi_list IsNot Nothing Then
                                    For Each revl_part As RevCommandPart In m_rev_indi_grp.m_revl_indi_list
                                        If revl_part.m_rev_type = LawRevPartType.全部改正 Or revl_part.m_rev_type = LawRevPartType.項目名変更 Then
                                            has_new_add = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If has_new_add Then
                                    makesNew() '項目削除もしくは全部改正の場合
                                End If

                            End If

                        Else
                            makesNew()
                        End If
                    End If

                End If
                '追加改正情報を登録
                If ctxt_item.m_conn_lawi IsNot Nothing AndAlso (ctxt_item.m_conn_lawi.m_has_child_diff _
                    Or ctxt_item.m_conn_lawi.m_is_diff) Then

                    ' Each top-level item gets a fresh seek list. Visits recorded while expanding
                    ' one item therefore never block another item, while the isUsed flags still
                    ' stop a change from being registered twice.
                    Dim ref_seek_list As New List(Of LawPart)
                    splitRevision(ctxt_item, ref_seek_list, True, LawRevPartType.未定義)
                End If

            Next

            ' Flushes the group still being built. makesNew keeps it only if the current part
            ' holds a revised law.
            If m_rev_indi_grp.m_revl_indi_list IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list.Count > 0 Then
                makesNew()
            End If
            ' Walks backwards, so replacing one group at index k by several never shifts the
            ' groups still to be visited. Example: with maxCommandCount 10, a group of 14 parts at
            ' index 2 that divides into two groups occupies indices 2 and 3, and the loop
            ' continues at index 1.
            For k As Integer = m_rev_indi_grp_list.Count - 1 To 0 Step -1
                Dim rev_indi_grp As RevCommandGroup = Nothing
                rev_indi_grp = m_rev_indi_grp_list(k)
                If rev_indi_grp.m_revl_indi_list.Count > LawEditorProgramInfo.LawUserInfo.maxCommandCount Then
                    '指定された数をオーバーした改正情報の場合

                    Dim cmd_grp_devd As List(Of RevCommandGroup) = Nothing
                    ' Groups are only divided when they exceed maxCommandCount. The returned list
                    ' replaces the group only when it holds more than one group, so a Nothing
                    ' result or a single group leaves the original untouched.
                    cmd_grp_devd = devideCommandGroup(rev_indi_grp)
                    If cmd_grp_devd IsNot Nothing AndAlso cmd_grp_devd.Count > 1 Then
                        m_rev_indi_grp_list.RemoveAt(k)
                        m_rev_indi_grp_list.InsertRange(k, cmd_grp_devd)
                    End If
                End If
            Next

            '改正情報を別条に移動した場合
            If m_is_revl_bdr AndAlso m_rev_indi_grp_list.Count >= 2 Then
                For i As Integer = m_rev_indi_grp_list.Count - 2 To 0 Step -1
                    Try

                        Dim move_next_revl_grp As RevCommandGroup = Nothing
                        Dim is_other_group_move As Boolean = False
                        Dim beg_move_law As LawPart = Nothing
                        move_next_revl_grp = m_rev_indi_grp_list(i)
                        For Each revl_part As RevCommandPart In move_next_revl_grp.m_revl_indi_list
                            If revl_part.m_rev_type = LawRevPartType.新規追加 Then
                                is_other_group_move = True
                                Exit For
                            End If
                        Next
                        ' A group holding any 新規追加 part stays where it is.
                        If is_other_group_move Then
                            Continue For
                        End If
                        ' The first revised law of the group's first part stands for the whole
                        ' group. A group without one is never moved.
                        If move_next_revl_grp.m_revl_indi_list IsNot Nothing AndAlso move_next_revl_grp.m_revl_indi_list.Count > 0 _
                            AndAlso move_next_revl_grp.m_revl_indi_list.Item(0).m_revv_law_list IsNot Nothing _
                            AndAlso move_next_revl_grp.m_revl_indi_list.Item(0).m_revv_law_list.Count > 0 Then
                            beg_move_law = move_next_revl_grp.m_revl_indi_list.Item(0).m_revv_law_list.Item(0)
                        End If


                        If beg_move_law IsNot Nothing AndAlso beg_move_law.getRootLaw IsNot Nothing _
                            AndAlso beg_move_law.getRootLaw.m_ctxt_type = LawCommonCd.ContextType.本則 Then

                            ' The scan continues while the next group's first root has the same
                            ' context and index type, is a different object, and gets a positive
                            ' result from compare against it. It ends at the first group that
                            ' fails these tests. Groups whose first part has no revised law are
                            ' passed over without ending the scan. min_diff keeps the last group
                            ' that qualified.
                            Dim min_diff As Integer = -1
                            Dim next_insr_grou As RevCommandGroup = Nothing
                            For k As Integer = i + 1 To m_rev_indi_grp_list.Count - 1
                                Dim move_next_group As RevCommandGroup = Nothing
                                move_next_group = m_rev_indi_grp_list.Item(k)
                                If move_next_group.m_revl_indi_list.Item(0).m_revv_law_list IsNot Nothing _
                                    AndAlso move_next_group.m_revl_indi_list.Item(0).m_revv_law_list.Count > 0 Then
                                    Dim next_move_law As LawPart = Nothing
                                    next_move_law = move_next_group.m_revl_indi_list.Item(0).m_revv_law_list.Item(0)
                                    If beg_move_law.getRootLaw.m_ctxt_type <> next_move_law.getRootLaw.m_ctxt_type OrElse _
                                        DirectCast(beg_move_law.getRootLaw, LawPartDtl).m_indx_type <> DirectCast(next_move_law.getRootLaw, LawPartDtl).m_indx_type OrElse Not beg_move_law.getRootLaw.compare(next_move_law.getRootLaw, False) > 0 OrElse beg_move_law.Equals(next_move_law) Then
                                        '後にある改正単位が本則でないかもしくは
                                        '現在の移動改正単位より別条の場合はbreakする
                                        Exit For
                                    End If
                                    min_diff = k
                                    next_insr_grou = move_next_group
                                End If
                            Next
                            ' Example: groups G0 to G3, where G0's root compares positive against
                            ' the roots of G1 and G2 but not G3. The scan sets min_diff to 2.
                            ' After RemoveAt(0) the list is G1, G2, G3, and inserting at 2 gives
                            ' G1, G2, G0, G3. The index shift caused by the removal is what places
                            ' the group right after the last qualifying one.
                            If min_diff > 0 Then
                                Dim move_next_group_splt As RevCommandGroup = Nothing
                                move_next_group_splt = move_next_revl_grp
                                m_rev_indi_grp_list.RemoveAt(i)
                                ' If the last group in the list qualified, min_diff equals the
                                ' shortened count, so the group is appended instead.
                                If min_diff < m_rev_indi_grp_list.Count Then
                                    m_rev_indi_grp_list.Insert(min_diff, move_next_group_splt)
                                Else
                                    m_rev_indi_grp_list.Add(move_next_group_splt)
                                End If
                            End If

                        End If
                    Catch ex As Exception
                        Throw ex
                    End Try
                Next
            End If

            ' Works from the last group down, comparing each group with the one before it.
            ' Removing an emptied group at k never disturbs index k-1, and parts moved into k-1
            ' take part when k-1 is compared with k-2 on the next step.
            If True Or m_law_view_type = FrameWork.Com.LawViewType.KYUU_TAISYOU Or m_law_view_type = FrameWork.Com.LawViewType.SIN Then
                For k As Integer = m_rev_indi_grp_list.Count - 1 To 0 Step -1
                    '同条かどうか関わらず連結する場合
                    Try
                        Dim cur_rev_grp As RevCommandGroup = Nothing
                        Dim oth_rev_grp As RevCommandGroup = Nothing
                        cur_rev_grp = m_rev_indi_grp_list(k)
                        If k > 0 Then
                            oth_rev_grp = m_rev_indi_grp_list(k - 1)
                        End If

                        ' The first group has no predecessor and is left alone, as is any group
                        ' that follows an empty one.
                        If oth_rev_grp IsNot Nothing AndAlso oth_rev_grp.m_revl_indi_list.Count > 0 Then

                            ' Only the tail part of the earlier group is a merge candidate. A
                            ' moved part becomes the new tail, so a chain of matching parts can
                            ' move one after another.
                            Dim prev_add_revl_grp As RevCommandPart = oth_rev_grp.m_revl_indi_list(oth_rev_grp.m_revl_indi_list.Count - 1)
                            Dim remove_revl_lst As New List(Of Integer)
                            For i As Integer = 0 To cur_rev_grp.m_revl_indi_list.Count - 1
                                Dim cur_revl_part As RevCommandPart = Nothing
                                Dim is_rsn As Boolean = False
                                cur_revl_part = cur_rev_grp.m_revl_indi_list.Item(i)
                                ' The Do loop runs at most once and serves as a breakable block. A
                                ' pair qualifies only when both parts are in 本則, at least one of
                                ' them is 新規追加, the later part is 新規追加 or 全部改正, and the earlier
                                ' part is 新規追加 or 削除.
                                Do While prev_add_revl_grp IsNot Nothing
                                    If prev_add_revl_grp.m_rev_area <> LawRevPartArea.本則 Then
                                        Exit Do
                                    End If
                                    If Not cur_revl_part.m_rev_type = LawRevPartType.新規追加 And Not prev_add_revl_grp.m_rev_type = LawRevPartType.新規追加 Then
                                        Exit Do
                                    End If
                                    If cur_revl_part.m_rev_area <> LawRevPartArea.本則 Then
                                        Exit Do
                                    End If
                                    If Not cur_revl_part.m_rev_type = LawRevPartType.新規追加 And Not cur_revl_part.m_rev_type = LawRevPartType.全部改正 Then
                                        Exit Do
                                    End If
                                    If Not prev_add_revl_grp.m_rev_type = LawRevPartType.新規追加 And Not prev_add_revl_grp.m_rev_type = LawRevPartType.削除 Then
                                        Exit Do
                                    End If
                                    is_rsn = False
                                    ' Revised laws match when their index types agree and their
                                    ' main and sub numbers agree directly, or through m_conn_lawi
                                    ' on either side or both. Example: an earlier 削除 part on a law
                                    ' numbered 3/0 and a later 新規追加 part whose law's m_conn_lawi
                                    ' is 3/0 at the same index type are joined.
                                    For Each cur_law As LawPart In cur_revl_part.m_revv_law_list
                                        For Each oth_law As LawPart In prev_add_revl_grp.m_revv_law_list
                                            If DirectCast(cur_law, LawPartDtl).m_indx_type = DirectCast(oth_law, LawPartDtl).m_indx_type Then
                                                If (DirectCast(cur_law, LawPartDtl).m_item_mno = DirectCast(oth_law, LawPartDtl).m_item_mno AndAlso DirectCast(cur_law, LawPartDtl).m_item_sno = DirectCast(oth_law, LawPartDtl).m_item_sno) _
                                                    OrElse (DirectCast(cur_law.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(oth_law, LawPartDtl).m_item_mno AndAlso DirectCast(cur_law.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(oth_law, LawPartDtl).m_item_sno _
                                                     OrElse (DirectCast(cur_law, LawPartDtl).m_item_mno = DirectCast(oth_law.m_conn_lawi, LawPartDtl).m_item_mno AndAlso DirectCast(cur_law, LawPartDtl).m_item_sno = DirectCast(oth_law.m_conn_lawi, LawPartDtl).m_item_sno _
                                                         OrElse DirectCast(cur_law.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(oth_law.m_conn_lawi, LawPartDtl).m_item_mno AndAlso DirectCast(cur_law.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(oth_law.m_conn_lawi, LawPartDtl).m_item_sno)) Then
                                                    If oth_law.m_pppp_lawi IsNot Nothing _
                                                        AndAlso cur_law.m_pppp_lawi IsNot Nothing _
                                                        AndAlso Not oth_law.m_pppp_lawi.Equals(cur_law.m_pppp_lawi) Then
                                                        ' A pair whose laws both have m_pppp_lawi set to
                                                        ' different objects is rejected. Continue For moves
                                                        ' on to the earlier part's next law, not to the next
                                                        ' part.
                                                        Continue For
                                                    End If
                                                    is_rsn = True
                                                    oth_rev_grp.m_revl_indi_list.Add(cur_revl_part)
                                                    remove_revl_lst.Add(i)
                                                    prev_add_revl_grp = cur_revl_part
                                                    GoTo Done
                                                End If
                                            End If
                                        Next
                                    Next
Done:
                                    ' The match sets is_rsn, and the GoTo skips the remaining law
                                    ' pairs of this part.
                                    If is_rsn Then
                                        Exit Do
                                    End If
                                    Exit Do

                                Loop
                                ' Only a leading run of parts moves. The first part of the later
                                ' group that finds no match stops the scan, and the parts after it
                                ' stay where they are even if they would match.
                                If Not is_rsn Then
                                    Exit For
                                End If
                            Next

                            ' Removal runs from the highest recorded index down, so the smaller
                            ' recorded indices stay valid.
                            For i As Integer = remove_revl_lst.Count - 1 To 0 Step -1
                                Dim ind As Integer = 0
                                ind = remove_revl_lst.Item(i)
                                cur_rev_grp.m_revl_indi_list.RemoveAt(ind)
                            Next

                            ' A later group whose every part moved into the earlier one is removed
                            ' entirely.
                            If cur_rev_grp.m_revl_indi_list.Count = 0 Then
                                m_rev_indi_grp_list.RemoveAt(k)
                            End If

                        End If
                    Catch ex As Exception
                        Throw ex
                    End Try
                Next

            End If

        Catch ex As Exception
            ' Any failure is logged and the list is returned as far as it was built. Some of the
            ' post-processing steps above may then not have been applied.
            UtilLog.DateLog(ex)
        End Try
        Return m_rev_indi_grp_list
    End Function

    ''' <summary>
    ''' 改正情報を分割する
    ''' </summary>
    ''' <param name="innn_revl_grp">改正情報作成単位</param>
    ''' <remarks></remarks>
    Public Function devideCommandGroup(ByVal innn_revl_grp As RevCommandGroup) As List(Of RevCommandGroup)
        ' Divides one oversized group into groups made of whole runs. A run is a sequence of
        ' consecutive parts whose first revised laws share the same ancestor at index type 7
        ' through 12. Runs are never cut, so a single run larger than maxCommandCount remains one
        ' group.
        Dim devd_grp_rslt As New List(Of RevCommandGroup)
        Dim beg_law_part As LawPart = Nothing
        Dim tgt_ocr As Integer = innn_revl_grp.m_revl_indi_list.Count

        ' Returns Nothing for a group smaller than maxCommandCount. A group exactly at the limit
        ' is still processed, and the result may then be that group alone.
        If tgt_ocr < LawEditorProgramInfo.LawUserInfo.maxCommandCount Then
            Return Nothing
        End If

        Try

            Dim revi_grp_lst As New List(Of RevCommandPart)
            Dim revi_grp_sp_lst As New List(Of List(Of RevCommandPart))
            For Each revi_part As RevCommandPart In innn_revl_grp.m_revl_indi_list
                ' 現在の結合するか判定単位
                Dim law_part As LawPart = Nothing

                ' A new run starts whenever the ancestor differs from the one remembered for the
                ' previous part, or when there is no previous ancestor.
                Dim is_new_grp As Boolean = False
                If revi_part.m_revv_law_list IsNot Nothing AndAlso revi_part.m_revv_law_list.Count > 0 Then
                    Dim valu_part As LawPart = Nothing
                    valu_part = revi_part.m_revv_law_list.Item(0)

                    ' The ancestor used is the last entry of the returned parent list whose index
                    ' type lies in 7 through 12. Two parts share a run only if these ancestors
                    ' agree in index type, main number and sub number.
                    For Each prnt_law As LawPart In valu_part.getParentLawList(False, True)
                        If CInt(DirectCast(prnt_law, LawPartDtl).m_indx_type) >= 7 _
                            AndAlso CInt(DirectCast(prnt_law, LawPartDtl).m_indx_type) <= 12 Then
                            law_part = prnt_law
                        End If
                    Next
                    If beg_law_part IsNot Nothing Then
                        If DirectCast(beg_law_part, LawPartDtl).m_indx_type = DirectCast(law_part, LawPartDtl).m_indx_type _
                            And DirectCast(beg_law_part, LawPartDtl).m_item_mno = DirectCast(law_part, LawPartDtl).m_item_mno _
                            And DirectCast(beg_law_part, LawPartDtl).m_item_sno = DirectCast(law_part, LawPartDtl).m_item_sno Then
                        Else
                            is_new_grp = True
                        End If
                    Else
                        is_new_grp = True
                    End If
                ElseIf revi_grp_lst.Count > 0 Then
                    is_new_grp = True
                End If
                ' 前と比較し結合する場合はリストに追加
                If is_new_grp And revi_grp_lst.Count > 0 Then
                    revi_grp_sp_lst.Add(revi_grp_lst)
                    revi_grp_lst = New List(Of RevCommandPart)
                End If
                revi_grp_lst.Add(revi_part)
                beg_law_part = law_part
            Next
            If revi_grp_lst.Count > 0 Then
                revi_grp_sp_lst.Add(revi_grp_lst)
            End If

            ' Packs the runs greedily in order. remin_ocr counts the parts not yet placed,
            ' including the run currently being examined.
            Dim remin_ocr As Integer = 0
            Dim devi_grp As RevCommandGroup = Nothing
            remin_ocr = tgt_ocr
            devi_grp = New RevCommandGroup()

            For Each revl_pr_lst As List(Of RevCommandPart) In revi_grp_sp_lst
                Dim bef_Dvd As Boolean = False

                ' The current group is closed before a run in two cases. The first is when adding
                ' the run would exceed maxCommandCount. The second is when the group already has
                ' minCommandCount parts, adding the run would go past that minimum, and fewer than
                ' minCommandCount parts would remain afterwards. Example with max 10, min 4 and
                ' runs of 3, 3, 3, 3: the first two runs make 6, and the third would leave only 3.
                ' The group of 6 is closed, giving groups of 6 and 6 instead of 9 and 3.
                If devi_grp.m_revl_indi_list.Count + revl_pr_lst.Count > LawEditorProgramInfo.LawUserInfo.maxCommandCount Then
                    '指定された数をオーバーする場合
                    bef_Dvd = True
                ElseIf devi_grp.m_revl_indi_list.Count >= LawEditorProgramInfo.LawUserInfo.minCommandCount And remin_ocr >= LawEditorProgramInfo.LawUserInfo.minCommandCount Then
                    '指定された数をオーバーしていない場合
                    If (devi_grp.m_revl_indi_list.Count + revl_pr_lst.Count) > LawEditorProgramInfo.LawUserInfo.minCommandCount AndAlso (remin_ocr - revl_pr_lst.Count) < LawEditorProgramInfo.LawUserInfo.minCommandCount Then
                        bef_Dvd = True
                    End If
                End If

                ' No empty group is ever produced. A group with no parts simply takes the next
                ' run, however large that run is.
                If bef_Dvd And devi_grp.m_revl_indi_list.Count > 0 Then
                    devd_grp_rslt.Add(devi_grp)
                    devi_grp = New RevCommandGroup
                End If
                devi_grp.m_revl_indi_list.AddRange(revl_pr_lst)
                remin_ocr -= revl_pr_lst.Count
            Next
            '改正条に同一の端数の場合に連結
            If devi_grp.m_revl_indi_list.Count > 0 And Not devd_grp_rslt.Contains(devi_grp) Then
                devd_grp_rslt.Add(devi_grp)
            End If

        Catch ex As Exception
            ' On failure the caller receives Nothing and keeps the undivided group.
            UtilLog.DateLog(ex)
            Return Nothing
        End Try
        Return devd_grp_rslt
    End Function

    ''' <summary>
    ''' 改正情報リストを改正タイプ、改正エリア単位に分割する
    ''' </summary>
    ''' <param name="innn_law_item">改正情報を検索する単位</param>
    ''' <param name="ref_seek_list">検索済みのリスト</param>
    ''' <param name="innn_subl_diff">子以下の項目も検索を行うかどうか</param>
    ''' <param name="opt_req_revt">検索する改正タイプ</param>
    ''' <remarks></remarks>
    Public Sub splitRevision(ByVal innn_law_item As LawPart, ByRef ref_seek_list As List(Of LawPart), ByVal innn_subl_diff As Boolean, Optional ByVal opt_req_revt As LawRevPartType = LawRevPartType.未定義)

        ' Registers every unused DiffProps reachable from this item: its own changes, paired moves
        ' among same-index siblings, neighbouring additions and deletions, and finally its
        ' children. ref_seek_list records visits so that recursion ends. The isUsed flag on each
        ' DiffProps keeps a change from being registered twice.
        If innn_law_item Is Nothing Then
            Exit Sub
        End If

        ' A revisit goes on only while the item still has an unused DiffProps or reports child
        ' differences. A fully consumed item stops here. Each allowed visit appends the item to
        ' the list again.
        If ref_seek_list.Contains(innn_law_item) AndAlso innn_law_item.m_diff_prop_list IsNot Nothing Then
            Dim is_continue As Boolean = False '選択した改正タイプの以外のDiffPropがある場合はtrue
            For Each difd_prop As DiffProps In innn_law_item.m_diff_prop_list
                If Not difd_prop.isUsed Then
                    is_continue = True
                    Exit For
                End If
            Next
            If Not is_continue And Not innn_law_item.m_has_child_diff Then
                Exit Sub
            End If
        End If

        ' The item is recorded before the m_conn_lawi check, so an item without one still counts
        ' as visited.
        ref_seek_list.Add(innn_law_item)

        ' An item with no m_conn_lawi has no counterpart to compare against. The method ends here,
        ' before any children are visited.
        If innn_law_item.m_conn_lawi Is Nothing Then
            Exit Sub
        End If
        ' From here on the item is taken from its m_is_curr side, while the DiffProps are read
        ' from its m_conn_lawi. addRevisionPart is called with the item and a prop taken from that
        ' list.
        If Not innn_law_item.m_is_curr Then
            innn_law_item = innn_law_item.m_conn_lawi
        End If

        If innn_law_item.m_conn_lawi IsNot Nothing AndAlso innn_law_item.m_conn_lawi.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_conn_lawi.m_diff_prop_list.Count > 0 Then

            Dim is_diff_lawi_begin As Boolean = False
            ' is_diff_lawi_begin marks 本則 items of index type 7 through 10. It enables the
            ' look-ahead over the 目 entries that follow, and it closes the group once all props
            ' are handled.
            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.本則 And CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) < 11 And CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) >= 7 Then
                is_diff_lawi_begin = True
            End If
            For Each diff_prop As DiffProps In innn_law_item.m_conn_lawi.m_diff_prop_list

                ' A used prop was already registered, either by an earlier visit or by a
                ' neighbour's move handling, so nothing below runs for it.
                If diff_prop.isUsed Then
                Else
                    ' opt_req_revt limits this visit to one revision type. The value 未定義 accepts
                    ' every type.
                    If opt_req_revt <> LawRevPartType.未定義 AndAlso opt_req_revt <> diff_prop.m_rev_type Then
                    Else
                        ' Runs when the item's own first DiffProps is 項目名変更, 全部改正 or 削除. The 目
                        ' entries directly after the item are gathered while each one carries that
                        ' type in 本則. Only if the chain ends at a non-目 entry or at the end of the
                        ' siblings, with at least one entry gathered, are the item and all
                        ' gathered entries put into a single part. A chain cut short by a
                        ' non-matching 目 registers nothing here.
                        If is_diff_lawi_begin AndAlso innn_law_item.m_next_lawi IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 _
                            AndAlso (innn_law_item.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.項目名変更 Or innn_law_item.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.全部改正 Or innn_law_item.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.削除) Then

                            '直後に目レベルの改正情報があるかどうかをチェックする
                            Dim law_item_chk As LawPart = Nothing
                            Dim has_add_itm_law As Boolean = False
                            Dim cmp_rev_type As LawRevPartType = LawRevPartType.未定義
                            Dim prnt As New List(Of LawPart)
                            Dim chk_rev_typ As New List(Of LawPart)

                            cmp_rev_type = innn_law_item.m_diff_prop_list.Item(0).m_rev_type
                            law_item_chk = innn_law_item.m_next_lawi
                            ' When the next sibling has the same index as the item, the look-ahead
                            ' starts one sibling further on.
                            If law_item_chk.sameIndexAs(innn_law_item) AndAlso law_item_chk.m_next_lawi IsNot Nothing Then
                                law_item_chk = law_item_chk.m_next_lawi
                            End If


                            If law_item_chk IsNot Nothing Then
                                Do While True
                                    If law_item_chk Is Nothing OrElse DirectCast(law_item_chk, LawPartDtl).m_indx_type <> LawPartType.目 Then
                                        has_add_itm_law = True
                                        Exit Do
                                    End If

                                    ' prnt guards against a sibling chain that leads back to an
                                    ' entry already seen.
                                    If prnt.Contains(law_item_chk) Then
                                        Exit Do
                                    End If
                                    If law_item_chk.m_is_diff AndAlso law_item_chk.m_diff_prop_list.Count > 0 Then
                                        If DiffUtils.hasDiffType(law_item_chk, cmp_rev_type, LawRevPartArea.本則, Nothing) Then
                                            chk_rev_typ.Add(law_item_chk)
                                            prnt.Add(law_item_chk)
                                        Else
                                            Exit Do
                                        End If
                                    Else
                                        Exit Do
                                    End If
                                    law_item_chk = law_item_chk.m_next_lawi
                                Loop
                            End If

                            ' has_add_itm_law is True only when the walk reached a non-目 entry or
                            ' ran out of siblings.
                            If has_add_itm_law AndAlso chk_rev_typ.Count > 0 Then

                                ' addRevisionPart opens or extends a part for the item. The part's
                                ' type and area are then forced, so the gathered 目 entries
                                ' appended directly below join the same 本則 change without passing
                                ' through addRevisionPart's merge rules.
                                addRevisionPart(innn_law_item, DiffUtils.getDiffProp(innn_law_item, cmp_rev_type, LawRevPartArea.未定義, False))
                                m_rev_indi.m_rev_type = cmp_rev_type
                                m_rev_indi.m_rev_area = LawRevPartArea.本則
                                For Each law_add_item As LawPart In chk_rev_typ
                                    m_rev_indi.m_curr_law_list.Add(law_add_item)
                                    m_rev_indi.m_revv_law_list.Add(law_add_item.m_conn_lawi)
                                    DiffUtils.getDiffProp(law_add_item, cmp_rev_type, LawRevPartArea.未定義, False).isUsed = True
                                Next
                            End If

                        ElseIf diff_prop.m_rev_type = LawRevPartType.全部改正 And (m_is_revl_bdr Or CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) > 11 AndAlso CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) <= 18) Then
                            '移動改正の場合
                            Dim has_nwin_sb As Boolean = False
                            ' Applies to a 全部改正 when revision brackets are on, or when the index
                            ' type is 12 through 18. The first same-index sibling that carries
                            ' 新規追加 is processed first, limited to that type and without its
                            ' children. This registers the addition side of the pair ahead of this
                            ' change's own registration further down.
                            Dim nwin_sb_law As LawPart = Nothing
                            Dim all_the_seme As List(Of LawPart) = Nothing
                            Dim find_sn_in_ind As Integer = 0
                            all_the_seme = IndexParser.findSameIndexSiblingList(innn_law_item, innn_law_item.m_conn_lawi, find_sn_in_ind)
                            For Each sme As LawPart In all_the_seme
                                If DiffUtils.hasDiffType(sme, LawRevPartType.新規追加) Then
                                    has_nwin_sb = True
                                    nwin_sb_law = sme
                                    Exit For
                                End If
                            Next
                            ' Only one sibling is followed, namely the first one found with an
                            ' addition.
                            If has_nwin_sb Then
                                splitRevision(nwin_sb_law, ref_seek_list, False, LawRevPartType.新規追加)
                            End If
                        ElseIf diff_prop.m_rev_type = LawRevPartType.新規追加 And (m_is_revl_bdr Or CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) > 11 AndAlso CInt(DirectCast(innn_law_item, LawPartDtl).m_indx_type) <= 18) Then
                            ' 子書き
                            Dim scndi_fnd_law As LawPart = Nothing
                            Dim scnd_law_dif As List(Of LawPart) = Nothing
                            Dim scnd_law As New List(Of LawPart)
                            Dim scnd_chk_han As LawPart = Nothing
                            Dim prev_bef_law As LawPart = Nothing
                            Dim rsl_seek_law As New List(Of LawPart)
                            Dim chk_law_list As New List(Of LawPart)
                            scnd_chk_han = innn_law_item.m_next_lawi
                            prev_bef_law = innn_law_item.m_prev_lawi
                            ' Pairing through hasReceiveMove is attempted only for 本則 items.
                            If innn_law_item.m_ctxt_type = LawCommonCd.ContextType.本則 Then
                                If DiffUtils.hasReceiveMove(innn_law_item, Nothing) Then
                                    '移動改正先の設定
                                    Dim find_index As Integer = 0
                                    Dim all_same_inde As List(Of LawPart) = Nothing
                                    all_same_inde = IndexParser.findSameIndexSiblingList(innn_law_item, innn_law_item.m_conn_lawi, find_index)
                                    If all_same_inde.Count > 0 Then
                                        scndi_fnd_law = all_same_inde(0)
                                    End If
                                    ' The first same-index sibling is the partner only if all of
                                    ' these hold: it is an addition or a 本則 deletion, it is in the
                                    ' same context as the item's m_conn_lawi, its own m_conn_lawi
                                    ' has the item's index type, and the item's m_conn_lawi
                                    ' carries the partner's main and sub numbers.
                                    If scndi_fnd_law IsNot Nothing AndAlso scndi_fnd_law.m_conn_lawi IsNot Nothing _
                                        AndAlso (DiffUtils.hasDiffType(scndi_fnd_law, LawRevPartType.新規追加) Or DiffUtils.hasDiffType(scndi_fnd_law, LawRevPartType.削除, LawRevPartArea.本則, Nothing)) _
                                        AndAlso innn_law_item.m_conn_lawi.m_ctxt_type = scndi_fnd_law.m_ctxt_type _
                                        AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type = DirectCast(scndi_fnd_law.m_conn_lawi, LawPartDtl).m_indx_type _
                                        AndAlso DirectCast(innn_law_item.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(scndi_fnd_law, LawPartDtl).m_item_mno _
                                        AndAlso DirectCast(innn_law_item.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(scndi_fnd_law, LawPartDtl).m_item_sno Then
                                        Dim scnd_del_tex As DiffProps = Nothing
                                        Dim scnd_ara_not As DiffProps = Nothing
                                        scnd_del_tex = DiffUtils.getDiffProp(scndi_fnd_law, LawRevPartType.新規追加, LawRevPartArea.未定義, False)
                                        scnd_ara_not = DiffUtils.getDiffProp(scndi_fnd_law, LawRevPartType.削除, LawRevPartArea.本則, False)
                                        If scnd_del_tex IsNot Nothing AndAlso scnd_del_tex.isUsed = False Then
                                            If Not rsl_seek_law.Contains(scndi_fnd_law) Then
                                                rsl_seek_law.Add(scndi_fnd_law)
                                            End If
                                        End If
                                        ' The partner's unused 本則 deletion is registered at once,
                                        ' ahead of the additions gathered below.
                                        If scnd_ara_not IsNot Nothing AndAlso scnd_ara_not.isUsed = False Then
                                            addRevisionPart(scndi_fnd_law, scnd_ara_not)
                                            scnd_law.Add(scnd_chk_han)
                                        End If
                                    End If
                                End If
                            End If
                            ' Walks backwards over consecutive changed siblings. An unchanged
                            ' sibling, or a sibling already seen, ends the walk. Siblings in
                            ' another context, or in 本則 at another index type, are passed over
                            ' without ending it. Additions are inserted at the front, so
                            ' rsl_seek_law stays in document order.
                            While prev_bef_law IsNot Nothing
                                If chk_law_list.Contains(prev_bef_law) Then
                                    '重複した場合
                                    Exit While
                                Else
                                    chk_law_list.Add(prev_bef_law)
                                End If
                                If prev_bef_law.m_is_diff = False Then
                                    '改正情報が見つからない場合
                                    Exit While
                                End If

                                ' Within 本則 only siblings at the item's index type take part. In
                                ' other contexts, matching context is enough.
                                If innn_law_item.m_ctxt_type = prev_bef_law.m_ctxt_type And Not (innn_law_item.m_ctxt_type = LawCommonCd.ContextType.本則 AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type <> DirectCast(prev_bef_law, LawPartDtl).m_indx_type) Then
                                    Dim scnd_fnd_dat As DiffProps = Nothing
                                    Dim scnd_fnd_area As DiffProps = Nothing
                                    scnd_fnd_area = DiffUtils.getDiffProp(prev_bef_law, LawRevPartType.新規追加, LawRevPartArea.未定義, False)
                                    scnd_fnd_dat = DiffUtils.getDiffProp(prev_bef_law, LawRevPartType.削除, LawRevPartArea.本則, False)
                                    If scnd_fnd_area IsNot Nothing Then
                                        If scnd_fnd_area.isUsed = False Then
                                            If Not rsl_seek_law.Contains(prev_bef_law) Then
                                                rsl_seek_law.Insert(0, prev_bef_law)
                                            End If
                                        End If
                                    End If

                                    ' A deletion is taken only when it shares an index with the
                                    ' item, with a collected entry, or with such an entry's
                                    ' m_conn_lawi. Any other unused deletion ends the walk, so
                                    ' unrelated deletions do not join this move.
                                    If scnd_fnd_dat IsNot Nothing Then
                                        '左にいく
                                        If scnd_fnd_dat.isUsed = False Then
                                            Dim set_prev As Boolean = False
                                            If innn_law_item.sameIndexAs(prev_bef_law) Then
                                                set_prev = True
                                            Else
                                                For Each sco_rNO As LawPart In rsl_seek_law
                                                    If sco_rNO.sameIndexAs(prev_bef_law) OrElse sco_rNO.m_conn_lawi IsNot Nothing AndAlso sco_rNO.m_conn_lawi.sameIndexAs(prev_bef_law) Then
                                                        set_prev = True
                                                    End If
                                                Next
                                            End If
                                            If set_prev = False Then

                                                Exit While
                                            Else
                                                addRevisionPart(prev_bef_law, scnd_fnd_dat)
                                            End If

                                        End If
                                    End If
                                End If
                                prev_bef_law = prev_bef_law.m_prev_lawi
                            End While
                            ' The additions found before the item are registered now, with
                            ' is_beg_new True, so the first of them may open a new part after a
                            ' preceding addition. The list is then emptied for the forward walk.
                            If rsl_seek_law.Count > 0 Then
                                addCommandMoveList(rsl_seek_law, innn_law_item, True)
                                rsl_seek_law.Clear()
                            End If
                            chk_law_list = New List(Of LawPart)
                            ' Forward walk that mirrors the one above, with two differences. A
                            ' sibling in another context, or in 本則 at another index type, ends
                            ' this walk instead of being passed over. Additions are appended
                            ' rather than inserted at the front.
                            While scnd_chk_han IsNot Nothing
                                If chk_law_list.Contains(scnd_chk_han) Then
                                    '重複した場合
                                    Exit While
                                Else
                                    chk_law_list.Add(scnd_chk_han)
                                End If

                                If scnd_chk_han.m_is_diff = True Then
                                Else
                                    '改正情報が見つからない場合
                                    Exit While
                                End If

                                If innn_law_item.m_ctxt_type = scnd_chk_han.m_ctxt_type And Not (innn_law_item.m_ctxt_type = LawCommonCd.ContextType.本則 AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type <> DirectCast(scnd_chk_han, LawPartDtl).m_indx_type) Then
                                Else
                                    Exit While
                                End If
                                Dim scnd_fnd_dta As DiffProps = Nothing
                                Dim scnd_fnd_area As DiffProps = Nothing
                                scnd_fnd_area = DiffUtils.getDiffProp(scnd_chk_han, LawRevPartType.新規追加, LawRevPartArea.未定義, False)
                                scnd_fnd_dta = DiffUtils.getDiffProp(scnd_chk_han, LawRevPartType.削除, LawRevPartArea.本則, False)
                                If scnd_fnd_area IsNot Nothing Then
                                    If scnd_fnd_area.isUsed = False Then
                                        If Not rsl_seek_law.Contains(scnd_chk_han) Then
                                            rsl_seek_law.Add(scnd_chk_han)
                                        End If
                                    End If
                                End If
                                If scnd_fnd_dta IsNot Nothing Then
                                    If scnd_fnd_dta.isUsed = False Then
                                        Dim set_next As Boolean = False
                                        If innn_law_item.sameIndexAs(scnd_chk_han) Then
                                            set_next = True
                                        Else
                                            '見つけたデータが見つけたデータに順次入っているデータが、すでに登録されたデータと同じインデックスであれば追加する。
                                            For Each sco_rNO As LawPart In rsl_seek_law
                                                If sco_rNO.sameIndexAs(scnd_chk_han) OrElse sco_rNO.m_conn_lawi IsNot Nothing AndAlso sco_rNO.m_conn_lawi.sameIndexAs(scnd_chk_han) Then
                                                    set_next = True
                                                End If
                                            Next
                                        End If
                                        If set_next = False Then
                                            Exit While
                                        End If
                                        addRevisionPart(scnd_chk_han, scnd_fnd_dta)
                                    End If
                                End If
                                scnd_chk_han = scnd_chk_han.m_next_lawi
                            End While
                            Dim fnd_scn_var As Integer = 0
                            ' When the item has same-index siblings, it is handled as a moved
                            ' entry: the item heads rsl_seek_law and getConnectedMoveList follows
                            ' every entry to further pairs. ref_seek_list is replaced by a new
                            ' list here. Because the parameter is ByRef, the caller's variable
                            ' receives the new list too.
                            scnd_law_dif = IndexParser.findSameIndexSiblingList(innn_law_item, innn_law_item.m_conn_lawi, fnd_scn_var)
                            If scnd_law_dif.Count > 0 Then
                                ref_seek_list = New List(Of LawPart)
                                If Not rsl_seek_law.Contains(innn_law_item) Then
                                    rsl_seek_law.Insert(0, innn_law_item)
                                End If
                                ' The item's addition goes with the moves (addCommandMoveList registers the entry of the
                                ' current copy, which DiffUtils.insert gives an entry of its own): its new part's is not
                                ' registered a second time below.
                                diff_prop.isUsed = True
                                ' A copy is iterated because getConnectedMoveList appends to
                                ' rsl_seek_law, and changing a List while a For Each runs over it
                                ' throws.
                                Dim scnd_rslt As List(Of LawPart) = Nothing
                                scnd_rslt = New List(Of LawPart)
                                For Each bnd_entr_rst As LawPart In rsl_seek_law
                                    scnd_rslt.Add(bnd_entr_rst)
                                Next
                                For Each rsl_sec_sct As LawPart In scnd_rslt
                                    getConnectedMoveList(rsl_sec_sct, rsl_seek_law, ref_seek_list)
                                Next
                            Else
                                ' Without same-index siblings, the addition is registered on its
                                ' own.
                                addRevisionPart(innn_law_item, diff_prop)
                                diff_prop.isUsed = True
                            End If

                            ' addCommandMoveList also inserts the item at the front of
                            ' rsl_seek_law when it is absent, so the loop below covers the item as
                            ' well.
                            If rsl_seek_law.Count > 0 Then
                                addCommandMoveList(rsl_seek_law, innn_law_item, False)
                            End If

                            ' For each collected entry, the method looks at the same-index
                            ' siblings of the entry's m_conn_lawi. Only siblings whose parent
                            ' m_indx_symb_desc text equals the entry's take part, and a missing
                            ' text counts as empty. Each such sibling's unused 本則 全部改正 is
                            ' registered, followed by the 全部改正 changes on later siblings.
                            For i As Integer = 0 To rsl_seek_law.Count - 1
                                Dim reg_adre_law As LawPart = Nothing
                                reg_adre_law = rsl_seek_law.Item(i)
                                If reg_adre_law.m_conn_lawi IsNot Nothing Then
                                    Dim move_chld_law As List(Of LawPart) = Nothing
                                    Dim oppose_after_add_prop As DiffProps = Nothing '登録したDiffProps
                                    Dim oppose_after_add_text As String = ""
                                    Dim move_add_law_text As String = ""
                                    Dim move_find_ind As Integer = 0
                                    move_chld_law = IndexParser.findSameIndexSiblingList(reg_adre_law.m_conn_lawi, reg_adre_law, move_find_ind)
                                    If move_chld_law IsNot Nothing AndAlso move_chld_law.Count > 0 Then
                                        For Each move_add_law As LawPart In move_chld_law
                                            Dim oppose_have_next As LawPart = Nothing
                                            oppose_after_add_text = ""
                                            move_add_law_text = ""
                                            If reg_adre_law.m_pppp_pjjg IsNot Nothing AndAlso DirectCast(reg_adre_law.m_pppp_pjjg, LawPartDtl).m_indx_symb_desc IsNot Nothing Then
                                                oppose_after_add_text = DirectCast(reg_adre_law.m_pppp_pjjg, LawPartDtl).m_indx_symb_desc
                                            End If
                                            If move_add_law.m_pppp_pjjg IsNot Nothing AndAlso DirectCast(move_add_law.m_pppp_pjjg, LawPartDtl).m_indx_symb_desc IsNot Nothing Then
                                                move_add_law_text = DirectCast(move_add_law.m_pppp_pjjg, LawPartDtl).m_indx_symb_desc
                                            End If
                                            ' Siblings under a differently labelled parent belong
                                            ' to another move and are skipped.
                                            If oppose_after_add_text <> move_add_law_text Then
                                                Continue For
                                            End If

                                            oppose_have_next = move_add_law.m_next_lawi
                                            oppose_after_add_prop = DiffUtils.getDiffProp(move_add_law, LawRevPartType.全部改正, LawRevPartArea.本則, False)

                                            If oppose_after_add_prop IsNot Nothing AndAlso oppose_after_add_prop.isUsed = False Then
                                                addRevisionPart(move_add_law, oppose_after_add_prop)
                                                oppose_after_add_prop.isUsed = True
                                                chk_law_list = New List(Of LawPart)
                                                While oppose_have_next IsNot Nothing
                                                    If chk_law_list.Contains(oppose_have_next) Then
                                                        '重複した場合
                                                        Exit While
                                                    Else
                                                        chk_law_list.Add(oppose_have_next)
                                                    End If
                                                    ' The trailing walk stops below index type 11, or
                                                    ' once compare against the entry's m_conn_lawi turns
                                                    ' positive.
                                                    If oppose_have_next Is Nothing OrElse CInt(DirectCast(oppose_have_next, LawPartDtl).m_indx_type) < 11 Then
                                                        '追加された限定の場合
                                                        Exit While
                                                    End If
                                                    If oppose_have_next.compare(reg_adre_law.m_conn_lawi, False) > 0 Then
                                                        Exit While
                                                    End If
                                                    If DiffUtils.hasDiffType(oppose_have_next, LawRevPartType.全部改正, LawRevPartArea.本則, Nothing) Then
                                                        oppose_after_add_prop = DiffUtils.getDiffProp(oppose_have_next, LawRevPartType.全部改正, LawRevPartArea.本則, False)
                                                        If oppose_after_add_prop IsNot Nothing AndAlso oppose_after_add_prop.isUsed = False Then
                                                            addRevisionPart(oppose_have_next, oppose_after_add_prop)
                                                            oppose_after_add_prop.isUsed = True
                                                        End If
                                                    End If

                                                    oppose_have_next = oppose_have_next.m_next_lawi
                                                End While
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                            ' A 目 addition in 本則 that formed a move closes the group, so the
                            ' changes that follow start a new one.
                            If rsl_seek_law.Count > 0 AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type = LawPartType.目 AndAlso innn_law_item.m_ctxt_type = LawCommonCd.ContextType.本則 Then
                                '目が追加された場合
                                makesNew()
                            End If

                        End If

                    End If


                    ' Word-level changes become one part per WordChanges entry, each carrying its
                    ' own before and after text and multi flag. addRevisionPart may merge
                    ' identical ones into a single multi-place part.
                    If diff_prop.m_rev_type = LawRevPartType.一部改正 AndAlso diff_prop.wordChangeList IsNot Nothing Then
                        For Each wrd_chgs_frst As WordChanges In diff_prop.wordChangeList
                            addRevisionPart(innn_law_item, diff_prop, wrd_chgs_frst.m_curr_data, wrd_chgs_frst.m_revv_data, wrd_chgs_frst.m_is_multi)
                        Next
                        diff_prop.isUsed = True
                    ElseIf Not diff_prop.isUsed Then
                        Dim fnd_othr_lw As LawPart = Nothing
                        ' Without revision brackets, a 新規追加 first pulls in earlier siblings on the
                        ' m_conn_lawi side. It takes those that carry exactly one unused 本則 全部改正
                        ' and for which compare against the item is negative. The walk covers at
                        ' most 101 siblings and stops at the first such prop already used.
                        If Not m_is_revl_bdr AndAlso innn_law_item.m_conn_lawi IsNot Nothing AndAlso diff_prop.m_rev_type = LawRevPartType.新規追加 AndAlso Not ref_seek_list.Contains(innn_law_item) Then
                            Dim find_inde As Integer = 0
                            Dim prev_law As LawPart = Nothing
                            Dim rslt_find As New List(Of LawPart)
                            prev_law = innn_law_item.m_conn_lawi.m_prev_lawi
                            Do While True
                                If prev_law Is Nothing Or find_inde > 100 Then
                                    Exit Do
                                Else
                                    ' Siblings without m_conn_lawi, or with any other kind of
                                    ' props, are passed over without ending the walk.
                                    If prev_law.m_conn_lawi Is Nothing Then

                                    ElseIf prev_law.m_diff_prop_list IsNot Nothing AndAlso prev_law.m_diff_prop_list.Count = 1 AndAlso prev_law.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.全部改正 AndAlso prev_law.m_diff_prop_list.Item(0).diffArea = LawRevPartArea.本則 Then
                                        If prev_law.compare(innn_law_item, False) >= 0 Then
                                            Exit Do
                                        Else
                                            If prev_law.m_diff_prop_list.Item(0).isUsed Then
                                                Exit Do
                                            Else
                                                rslt_find.Add(prev_law.m_conn_lawi)
                                            End If
                                        End If
                                    End If
                                End If
                                find_inde += 1
                                prev_law = prev_law.m_prev_lawi
                            Loop
                            ' rslt_find holds the nearest sibling first, so iterating it backwards
                            ' processes the siblings in document order, ahead of this addition.
                            For i As Integer = rslt_find.Count - 1 To 0 Step -1
                                splitRevision(rslt_find.Item(i), ref_seek_list, innn_subl_diff, LawRevPartType.未定義)
                            Next
                        ElseIf Not m_is_revl_bdr AndAlso innn_law_item.m_conn_lawi IsNot Nothing AndAlso diff_prop.m_rev_type = LawRevPartType.全部改正 AndAlso Not ref_seek_list.Contains(innn_law_item) Then

                            ' This is the 全部改正 counterpart of the walk above. Later siblings that
                            ' compare positive against the item and carry exactly one 本則 新規追加 are
                            ' gathered, stopping at one already used. They are processed farthest
                            ' first, before this change is registered.
                            Dim find_inde As Integer = 0
                            Dim next_law As LawPart = Nothing
                            Dim rslt_find As New List(Of LawPart)
                            next_law = innn_law_item.m_conn_lawi.m_next_lawi
                            Do While True
                                If next_law Is Nothing Or find_inde > 100 Then
                                    Exit Do
                                Else
                                    If next_law.m_conn_lawi IsNot Nothing AndAlso next_law.compare(innn_law_item, False) > 0 _
                                        AndAlso next_law.m_diff_prop_list IsNot Nothing AndAlso next_law.m_diff_prop_list.Count = 1 AndAlso next_law.m_diff_prop_list.Item(0).diffArea = LawRevPartArea.本則 AndAlso next_law.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.新規追加 Then
                                        If next_law.m_diff_prop_list.Item(0).isUsed Then
                                            Exit Do
                                        Else
                                            rslt_find.Add(next_law.m_conn_lawi)
                                        End If
                                    End If

                                End If
                                find_inde += 1
                                next_law = next_law.m_next_lawi
                            Loop
                            For i As Integer = rslt_find.Count - 1 To 0 Step -1
                                splitRevision(rslt_find.Item(i), ref_seek_list, innn_subl_diff, LawRevPartType.未定義)
                            Next
                        ElseIf Not m_is_revl_bdr And diff_prop.m_rev_type = LawRevPartType.新規追加 Then
                            '後方に一部改正、新規追加がある場合

                            If DiffUtils.findOtherDiffInSameIndex(innn_law_item.m_conn_lawi, innn_law_item, fnd_othr_lw, LawRevPartType.全部改正, LawRevPartArea.本則) Then
                                ' Otherwise, a 新規追加 without revision brackets first processes
                                ' another 本則 全部改正 at the same index, searched from the m_conn_lawi
                                ' side.
                                splitRevision(fnd_othr_lw, ref_seek_list, innn_subl_diff, LawRevPartType.未定義)
                            End If


                        End If


                        ' The prop is registered after any related changes pulled in above, so
                        ' those changes land earlier in the group.
                        addRevisionPart(innn_law_item, diff_prop)
                        diff_prop.isUsed = True
                        ' VB's And binds tighter than Or here, so the follow-up applies to any
                        ' 新規追加 and to a 削除 in 本則. An addition then processes a same-index 本則 全部改正
                        ' found from the item's side. When revision brackets are on, a 本則 deletion
                        ' processes a same-index 本則 addition found from the m_conn_lawi side.
                        If innn_law_item.m_conn_lawi IsNot Nothing AndAlso (diff_prop.m_rev_type = LawRevPartType.新規追加 Or diff_prop.m_rev_type = LawRevPartType.削除 And diff_prop.diffArea = LawRevPartArea.本則) Then
                            If diff_prop.m_rev_type = LawRevPartType.新規追加 AndAlso DiffUtils.findOtherDiffInSameIndex(innn_law_item, innn_law_item.m_conn_lawi, fnd_othr_lw, LawRevPartType.全部改正, LawRevPartArea.本則) Then
                                '前方に一部改正がある場合
                                splitRevision(fnd_othr_lw, ref_seek_list, innn_subl_diff, LawRevPartType.未定義)
                            ElseIf m_is_revl_bdr And diff_prop.m_rev_type = LawRevPartType.削除 And diff_prop.diffArea = LawRevPartArea.本則 AndAlso DiffUtils.findOtherDiffInSameIndex(innn_law_item.m_conn_lawi, innn_law_item, fnd_othr_lw, LawRevPartType.新規追加, LawRevPartArea.本則) Then
                                '後方に新規追加がある場合
                                splitRevision(fnd_othr_lw, ref_seek_list, innn_subl_diff, LawRevPartType.未定義)
                            End If

                        End If
                    End If

                End If
            Next

            ' Closes the group after a 本則 item of index type 7 through 10. In the SINKYUU view it
            ' also closes after a 類型なし item in 別表 context, because And is evaluated before Or.
            If is_diff_lawi_begin Or m_law_view_type = FrameWork.Com.LawViewType.SINKYUU And innn_law_item.m_ctxt_type = LawCommonCd.ContextType.別表 And DirectCast(innn_law_item, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.類型なし Then
                makesNew()
            End If

        End If

        ' Children are visited only when the m_conn_lawi side reports child differences. Each
        ' child starts without a type filter, whatever filter this visit used.
        If innn_law_item.m_conn_lawi IsNot Nothing AndAlso innn_law_item.m_conn_lawi.m_has_child_diff AndAlso innn_law_item.m_child_list IsNot Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
            If Not innn_law_item.m_is_curr AndAlso innn_law_item.m_conn_lawi IsNot Nothing Then
                innn_law_item = innn_law_item.m_conn_lawi
            End If
            For select_sho As Integer = 0 To innn_law_item.m_child_list.Count - 1
                Dim fir_sho_ele As LawPart = Nothing
                fir_sho_ele = innn_law_item.m_child_list.Item(select_sho)
                splitRevision(fir_sho_ele, ref_seek_list, True, LawRevPartType.未定義)

            Next
        End If

    End Sub


    ''' <summary>
    ''' 移動条文改正情報をグループ化する
    ''' </summary>
    ''' <param name="innn_move_list">移動条文改正リスト</param>
    ''' <param name="innn_law_item">現在のラッパーとなる単位</param>
    ''' <param name="is_beg_new">移動対象が最初となり、改行する場合はtrue</param>
    ''' <remarks></remarks>
    Public Sub addCommandMoveList(ByVal innn_move_list As List(Of LawPart), ByVal innn_law_item As LawPart, ByVal is_beg_new As Boolean)

        ' Registers the first 新規追加 prop of each entry in a move list. An empty list does nothing.
        If innn_move_list.Count <= 0 Then
            Exit Sub
        End If

        Dim non_devid_lins As Boolean = False
        Try
            ' Lists with more than three entries take the split path, where splitLinearMovedRev
            ' cuts the entries into runs and every run after the first opens a new part. The loop
            ' below counts consecutive entries that follow the previous one on their own side and
            ' also on their m_conn_lawi side.
            If innn_move_list.Count > 3 Then
                non_devid_lins = True
                Dim nm_otpt_ct As Integer = 0
                Dim bef_src As LawPart = Nothing
                Dim bef_sarf As Boolean = False
                For o_x As Integer = 0 To innn_move_list.Count - 1
                    Dim law_chck As LawPart = Nothing
                    law_chck = innn_move_list.Item(o_x)
                    If nm_otpt_ct < 3 Then

                        If bef_src IsNot Nothing AndAlso bef_src.m_next_lawi IsNot Nothing AndAlso bef_src.m_conn_lawi IsNot Nothing AndAlso bef_src.m_conn_lawi.m_next_lawi IsNot Nothing AndAlso law_chck.m_conn_lawi IsNot Nothing AndAlso bef_src.m_next_lawi.Equals(law_chck) AndAlso bef_src.m_conn_lawi.m_next_lawi.Equals(law_chck.m_conn_lawi) Then
                            nm_otpt_ct += 1
                            If nm_otpt_ct >= 3 And bef_sarf Then
                                non_devid_lins = True
                            End If
                        ElseIf bef_src IsNot Nothing Then
                            bef_sarf = True
                        End If
                        bef_src = law_chck
                    End If
                Next
            End If
            If non_devid_lins Then
                ' The wrapping item is put first so it is split along with the moved entries. The
                ' list object is shared with the caller, so the caller sees the insertion.
                If Not innn_move_list.Contains(innn_law_item) Then
                    innn_move_list.Insert(0, innn_law_item)
                End If


                Dim mve_spt_lie As List(Of List(Of LawPart)) = Nothing
                mve_spt_lie = splitLinearMovedRev(innn_move_list)

                If mve_spt_lie Is Nothing OrElse mve_spt_lie.Count = 0 Then
                    non_devid_lins = False
                Else
                    Dim is_kpas_noblk As Boolean = False

                    ' is_kpas_noblk is False for the first entry of the first run and True for the
                    ' first entry of every later run, so each later run opens a new part. Example:
                    ' for runs [a, b] and [c], a and b are registered without forcing, and c with
                    ' a forced new part.
                    For Each mve_spt_li As List(Of LawPart) In mve_spt_lie
                        For Each law_item As LawPart In mve_spt_li
                            ' Only the first 新規追加 prop of an entry is used. Entries without one
                            ' are skipped, and they leave the forcing flag unchanged.
                            For Each diff_prop As DiffProps In law_item.m_diff_prop_list
                                If diff_prop.m_rev_type = LawRevPartType.新規追加 Then

                                    addRevisionPart(law_item, diff_prop, , , , is_kpas_noblk)
                                    is_kpas_noblk = False
                                    GoTo Done
                                End If
                            Next
Done:
                        Next
                        is_kpas_noblk = True
                    Next
                End If
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        ' This path handles short lists, and lists where splitting produced nothing. Entries are
        ' registered in order. Only the first entry may force a new part, and only when is_beg_new
        ' is set and the current group's last part is already a 新規追加.
        If Not non_devid_lins Then
            For i As Integer = 0 To innn_move_list.Count - 1
                Dim move_item As LawPart = innn_move_list.Item(i)
                For Each diff_prop As DiffProps In move_item.m_diff_prop_list
                    If diff_prop.m_rev_type = LawRevPartType.新規追加 Then
                        If is_beg_new AndAlso i = 0 AndAlso m_rev_indi_grp IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list.Count > 0 _
                            AndAlso m_rev_indi_grp.m_revl_indi_list.Item(m_rev_indi_grp.m_revl_indi_list.Count - 1).m_rev_type = LawRevPartType.新規追加 Then
                            '移動対象が最初となり、改行する場合
                            addRevisionPart(move_item, diff_prop, , , , True)
                        Else
                            addRevisionPart(move_item, diff_prop)
                        End If

                        GoTo Done2
                    End If
                Next
Done2:
            Next
            ' On this path the wrapping item is added to the front of the caller's list after
            ' registration, so the item itself is not registered by this call.
            If Not innn_move_list.Contains(innn_law_item) Then
                innn_move_list.Insert(0, innn_law_item)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 移動改正情報リストを複数のリストに分ける
    ''' </summary>
    ''' <param name="innn_move_law_list">移動文字リスト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function splitLinearMovedRev(ByVal innn_move_law_list As List(Of LawPart)) As List(Of List(Of LawPart))
        ' Cuts a move list into runs of entries that follow one another on both sides. Nothing is
        ' returned if anything fails.
        Dim rslt_mov_lin As List(Of List(Of LawPart)) = Nothing
        Try

            Dim rslt_move_spl As List(Of List(Of LawPart)) = Nothing
            Dim beg_law As LawPart = Nothing
            Dim temp_law_list As List(Of LawPart) = Nothing
            rslt_move_spl = New List(Of List(Of LawPart))
            temp_law_list = New List(Of LawPart)

            For select_no As Integer = 0 To innn_move_law_list.Count - 1
                Dim itm_lwe As LawPart = Nothing
                Dim itm_bdww As LawPart = Nothing
                Dim insr_neg As LawPart = Nothing
                itm_lwe = innn_move_law_list(select_no)

                ' 始まりがどこの移動かを見つける
                If beg_law IsNot Nothing AndAlso beg_law.m_next_lawi IsNot Nothing AndAlso beg_law.m_conn_lawi IsNot Nothing AndAlso beg_law.m_conn_lawi.m_next_lawi IsNot Nothing Then
                    itm_bdww = beg_law.m_conn_lawi.m_next_lawi
                End If
                ' 一番直近のマスクとは関係ないDiffPropを求める
                If beg_law IsNot Nothing AndAlso beg_law.m_next_lawi IsNot Nothing Then
                    Dim cut_each_bef As Integer = 0
                    insr_neg = beg_law.m_next_lawi
                    Do While insr_neg IsNot Nothing AndAlso cut_each_bef < 100
                        If DiffUtils.hasDiffType(insr_neg, LawRevPartType.全部改正, LawRevPartArea.本則, Nothing) = False And DiffUtils.hasDiffType(insr_neg, LawRevPartType.全部改正, LawRevPartArea.別表, Nothing) = False Then
                            Exit Do
                        End If
                        cut_each_bef += 1
                        insr_neg = insr_neg.m_next_lawi
                        If DiffUtils.hasDiffType(insr_neg, LawRevPartType.新規追加) Then
                            '離れた場合
                            Exit Do
                        End If
                    Loop
                End If

                ' The first entry always extends the current run, as does any entry that receives
                ' a move.
                If temp_law_list.Count = 0 Or DiffUtils.hasReceiveMove(itm_lwe, Nothing) Then
                    temp_law_list.Add(itm_lwe)
                ElseIf beg_law IsNot Nothing AndAlso itm_bdww IsNot Nothing AndAlso itm_lwe.m_conn_lawi IsNot Nothing AndAlso insr_neg IsNot Nothing AndAlso insr_neg.Equals(itm_lwe) AndAlso itm_bdww.Equals(itm_lwe.m_conn_lawi) Then
                    '直前の単位とは関係ない改正情報であり直近の一致する条の移動単位の場合
                    If (DirectCast(beg_law, LawPartDtl).m_item_sno = 0 And DirectCast(itm_lwe, LawPartDtl).m_item_sno = 0) _
                            Or (DirectCast(beg_law, LawPartDtl).m_item_sno > 0 And DirectCast(itm_lwe, LawPartDtl).m_item_sno > 0) Then
                        temp_law_list.Add(itm_lwe)
                    Else
                        addMoveSplitList(rslt_move_spl, temp_law_list)
                        temp_law_list = New List(Of LawPart)
                        temp_law_list.Add(itm_lwe)
                    End If
                Else
                    addMoveSplitList(rslt_move_spl, temp_law_list)
                    temp_law_list = New List(Of LawPart)
                    temp_law_list.Add(itm_lwe)
                End If

                beg_law = itm_lwe
            Next

            If temp_law_list.Count >= 0 Then
                addMoveSplitList(rslt_move_spl, temp_law_list)
            End If
            rslt_mov_lin = rslt_move_spl


        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        Return rslt_mov_lin
    End Function

    ''' <summary>
    ''' 移動している法令単位のリストを複数のリストに分ける
    ''' </summary>
    ''' <param name="innn_move_splt_list">移動条文リスト</param>
    ''' <param name="innn_addd_list">追加する移動条文リスト</param>
    ''' <remarks></remarks>
    Public Sub addMoveSplitList(ByVal innn_move_splt_list As List(Of List(Of LawPart)), ByVal innn_addd_list As List(Of LawPart))
        ' Inserts the run before an existing run that contains an entry whose m_conn_lawi matches
        ' one of the new run's laws by index type, main number and sub number. Otherwise the run
        ' is appended. Example: for existing runs [[x]], where x's m_conn_lawi is 3/0, a new run
        ' [y] with y at 3/0 of the same index type gives [[y], [x]].
        Dim find_in_index As Integer = -1
        For select_no As Integer = 0 To innn_move_splt_list.Count - 1
            Dim Sele_law_list As List(Of LawPart) = Nothing
            Sele_law_list = innn_move_splt_list(select_no)
            For Each law_part As LawPart In Sele_law_list
                If law_part.m_conn_lawi IsNot Nothing Then
                    For Each add_law_part As LawPart In innn_addd_list
                        If DirectCast(law_part.m_conn_lawi, LawPartDtl).m_indx_type = DirectCast(add_law_part, LawPartDtl).m_indx_type AndAlso DirectCast(law_part.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(add_law_part, LawPartDtl).m_item_mno AndAlso DirectCast(law_part.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(add_law_part, LawPartDtl).m_item_sno Then
                            find_in_index = select_no
                            GoTo lu_done
                        End If

                    Next
                End If

lu_done:
                If find_in_index >= 0 Then Exit For
            Next

        Next
        ' After a match, later runs are checked only through their first entry, and a match there
        ' moves the insert position to that run.
        If find_in_index >= 0 Then
            innn_move_splt_list.Insert(find_in_index, innn_addd_list)
        Else
            innn_move_splt_list.Add(innn_addd_list)
        End If
    End Sub

    ''' <summary>
    ''' 対となる移動がある場合移動対象のリストに加える
    ''' </summary>
    ''' <param name="ref_move_law_item">移動文字単位</param>
    ''' <param name="ref_move_law_list">移動文字リスト</param>
    ''' <param name="innn_seek_law_list">検索済みの単位リスト</param>
    ''' <remarks></remarks>
    Public Sub getConnectedMoveList(ByRef ref_move_law_item As LawPart, ByRef ref_move_law_list As List(Of LawPart), ByRef innn_seek_law_list As List(Of LawPart))
        ' Follows a chain of moves. From an entry it finds the same-index sibling that pairs with
        ' it, adds that sibling to the move list and recurses from it, and registers the deletions
        ' that sit with it.
        Try
            Dim aft_move_law As LawPart = Nothing
            Dim all_slb_ind_lst As List(Of LawPart) = Nothing
            Dim find_index As Integer = 0
            all_slb_ind_lst = IndexParser.findSameIndexSiblingList(ref_move_law_item, ref_move_law_item.m_conn_lawi, find_index)

            If all_slb_ind_lst.Count > 0 Then
                aft_move_law = all_slb_ind_lst(0)
            End If

            ' The seek list stops cycles, so an entry is followed at most once per list. The
            ' sibling lookup above still runs for an entry that is already known.
            If innn_seek_law_list.Contains(ref_move_law_item) Then
                Exit Sub
            End If
            innn_seek_law_list.Add(ref_move_law_item)
            ' The sibling pairs with the entry when all of these hold: it carries an addition or a
            ' 本則 deletion, it lies in the same context as the entry's m_conn_lawi, its own
            ' m_conn_lawi has the entry's index type, and it bears the main and sub numbers of the
            ' entry's m_conn_lawi.
            If aft_move_law IsNot Nothing AndAlso aft_move_law.m_conn_lawi IsNot Nothing _
                AndAlso (DiffUtils.hasDiffType(aft_move_law, LawRevPartType.新規追加) Or DiffUtils.hasDiffType(aft_move_law, LawRevPartType.削除, LawRevPartArea.本則, Nothing)) _
                AndAlso ref_move_law_item.m_conn_lawi.m_ctxt_type = aft_move_law.m_ctxt_type AndAlso CInt(DirectCast(ref_move_law_item, LawPartDtl).m_indx_type) = CInt(DirectCast(aft_move_law.m_conn_lawi, LawPartDtl).m_indx_type) AndAlso DirectCast(ref_move_law_item.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(aft_move_law, LawPartDtl).m_item_mno AndAlso DirectCast(ref_move_law_item.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(aft_move_law, LawPartDtl).m_item_sno Then
                Dim aftr_move_propo As DiffProps = Nothing
                Dim befr_move_propo As DiffProps = Nothing
                Dim next_aft_law_han As LawPart = Nothing
                aftr_move_propo = DiffUtils.getDiffProp(aft_move_law, LawRevPartType.新規追加, LawRevPartArea.未定義, False)
                befr_move_propo = DiffUtils.getDiffProp(aft_move_law, LawRevPartType.削除, LawRevPartArea.本則, False)


                ' An unused addition that is not yet in the list joins it and is then followed in
                ' turn, so chained moves collect into one list.
                If aftr_move_propo IsNot Nothing AndAlso aftr_move_propo.isUsed = False AndAlso Not ref_move_law_list.Contains(aft_move_law) Then
                    ref_move_law_list.Add(aft_move_law)
                    getConnectedMoveList(aft_move_law, ref_move_law_list, innn_seek_law_list)
                End If
                ' The partner's unused deletion is registered on its own, whether or not its
                ' addition was followed.
                If befr_move_propo IsNot Nothing AndAlso befr_move_propo.isUsed = False Then
                    addRevisionPart(aft_move_law, befr_move_propo)
                End If
                ' Next, the consecutive siblings after the partner that carry an unused 本則
                ' deletion and no addition are registered, up to about a hundred of them. The
                ' first sibling that fails any of these tests ends the walk.
                next_aft_law_han = aft_move_law.m_next_lawi
                Dim cunt_next As Integer = 0
                Do While next_aft_law_han IsNot Nothing
                    If DiffUtils.hasDiffType(next_aft_law_han, LawRevPartType.新規追加) = True OrElse DiffUtils.hasDiffType(next_aft_law_han, LawRevPartType.削除, LawRevPartArea.本則, Nothing) = False Then
                        Exit Do
                    End If
                    befr_move_propo = DiffUtils.getDiffProp(next_aft_law_han, LawRevPartType.削除, LawRevPartArea.本則, False)
                    If cunt_next > 100 Then
                        Exit Do
                    End If
                    If befr_move_propo Is Nothing Then
                        Exit Do
                    End If
                    If befr_move_propo.isUsed Then
                        Exit Do
                    End If
                    addRevisionPart(next_aft_law_han, befr_move_propo)

                    next_aft_law_han = next_aft_law_han.m_next_lawi
                    cunt_next += 1
                Loop
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions are swallowed by the handlers above. Every
            ' other exception propagates to the caller.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Diffプロパティの指定された改正タイプが存在するかどうかを判定する
    ''' </summary>
    ''' <param name="innn_law_item">対象情報を検索する単位</param>
    ''' <param name="rev_type">検索する改正タイプ</param>
    ''' <param name="rev_area">指定された領域</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hasDiffProp(ByVal innn_law_item As LawPart, ByVal rev_type As LawRevPartType, ByVal rev_area As LawRevPartArea) As Boolean
        ' Type and area must match within the same DiffProps. An item whose list is null or empty
        ' yields False. isUsed is not consulted.
        Dim has_diff_pr As Boolean = False
        If innn_law_item.m_diff_prop_list IsNot Nothing AndAlso innn_law_item.m_diff_prop_list.Count > 0 Then
            For Each diff_prop As DiffProps In innn_law_item.m_diff_prop_list
                If diff_prop.m_rev_type = rev_type And diff_prop.diffArea = rev_area Then
                    has_diff_pr = True
                    Exit For
                End If
            Next
        End If

        Return has_diff_pr
    End Function


    ''' <summary>
    ''' 直前の改正法令単位を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getLastLaw() As LawPart
        ' Reads only the current part m_rev_indi. Right after makesNew it returns Nothing until a
        ' new part is opened.
        Dim last_not_null As LawPart = Nothing
        If m_rev_indi.m_revv_law_list IsNot Nothing AndAlso m_rev_indi.m_revv_law_list.Count > 0 Then
            last_not_null = m_rev_indi.m_revv_law_list.Item(m_rev_indi.m_revv_law_list.Count - 1)
        End If
        Return last_not_null
    End Function


    ''' <summary>
    ''' 改正タイプ単位に分けられたリストをグループで分割する
    ''' </summary>
    ''' <param name="innn_curr_lawi">現在の条文構造単位</param>
    ''' <param name="innn_diff_prop">改正情報</param>
    ''' <param name="innn_bef_text">改正前文字列</param>
    ''' <param name="innn_aft_text">改正後文字列</param>
    ''' <param name="is_multi">複数箇所の改正の場合はTrue</param>
    ''' <param name="is_new_add_revl">改正情報を新しく作成する場合true</param>
    ''' <remarks></remarks>
    Public Sub addRevisionPart(ByVal innn_curr_lawi As LawPart, ByVal innn_diff_prop As DiffProps, Optional ByVal innn_bef_text As String = "", Optional ByVal innn_aft_text As String = "", Optional ByVal is_multi As Boolean = False, Optional ByVal is_new_add_revl As Boolean = False)
        ' Decides whether a DiffProps extends the last part (is_makes_new False) or opens a new
        ' one, and whether a new part also needs a new group. The baseline cpr_revl_cmnd is the
        ' last revised law of the last part in the current group. When the current group is empty,
        ' it comes from the last finished group instead.
        Try

            Dim is_makes_new As Boolean = True
            Dim is_in_same_law As Boolean = True
            Dim ctxt_type As LawCommonCd.ContextType
            Dim cpr_area_typ As LawRevPartArea
            Dim cpr_revl_typ As LawRevPartType
            Dim cpr_revl_cmnd As LawPart
            Dim last_revl_part As RevCommandPart = Nothing
            Dim aftr_move_law As LawPart = Nothing
            Dim last_revl_grp As RevCommandGroup = Nothing
            cpr_revl_cmnd = Nothing
            ctxt_type = innn_curr_lawi.m_ctxt_type
            cpr_revl_typ = innn_diff_prop.m_rev_type
            cpr_area_typ = innn_diff_prop.diffArea
            aftr_move_law = innn_curr_lawi
            ' The prop is marked used before anything else. An early exit or a failure below
            ' therefore still keeps it from being registered again.
            innn_diff_prop.isUsed = True

            ' A 本則 deletion whose m_indx_else is blank and which has no children is dropped
            ' without creating a part.
            If innn_curr_lawi IsNot Nothing AndAlso cpr_revl_typ = LawRevPartType.削除 AndAlso ctxt_type = LawCommonCd.ContextType.本則 _
                AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_indx_else IsNot Nothing _
                AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_indx_else.Trim.Length = 0 _
                AndAlso innn_curr_lawi.m_child_list.Count = 0 Then
                Exit Sub
            End If

            ' innn_curr_lawi is switched to its m_conn_lawi when it is not the m_is_curr side.
            ' aftr_move_law becomes the m_conn_lawi of the resulting item when that item is
            ' m_is_curr. Otherwise it stays the law that was passed in.
            If Not innn_curr_lawi.m_is_curr AndAlso innn_curr_lawi.m_conn_lawi IsNot Nothing Then
                innn_curr_lawi = innn_curr_lawi.m_conn_lawi
            End If
            If innn_curr_lawi.m_is_curr AndAlso innn_curr_lawi.m_conn_lawi IsNot Nothing Then
                aftr_move_law = innn_curr_lawi.m_conn_lawi
            End If

            If m_rev_indi_grp IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list.Count > 0 Then
                last_revl_grp = m_rev_indi_grp
            ElseIf m_rev_indi_grp_list IsNot Nothing AndAlso m_rev_indi_grp_list.Count > 0 Then
                last_revl_grp = m_rev_indi_grp_list(m_rev_indi_grp_list.Count - 1)
            End If

            ' Single-pass Do loop used as a breakable block to read the baseline part and law.
            Do While last_revl_grp IsNot Nothing
                If last_revl_grp.m_revl_indi_list Is Nothing Then
                    Exit Do
                End If
                If last_revl_grp.m_revl_indi_list.Count < 1 Then
                    Exit Do
                End If
                last_revl_part = last_revl_grp.m_revl_indi_list.Item(last_revl_grp.m_revl_indi_list.Count - 1)
                If last_revl_part.m_revv_law_list IsNot Nothing AndAlso last_revl_part.m_revv_law_list.Count > 0 Then
                    cpr_revl_cmnd = last_revl_part.m_revv_law_list.Item(last_revl_part.m_revv_law_list.Count - 1)
                    Exit Do
                End If
                Exit Do
            Loop

            If cpr_revl_cmnd IsNot Nothing AndAlso last_revl_part IsNot Nothing Then
                If last_revl_part.m_revv_law_list IsNot Nothing AndAlso last_revl_part.m_revv_law_list.Count > 0 Then
                    cpr_revl_cmnd = last_revl_part.m_revv_law_list.Item(last_revl_part.m_revv_law_list.Count - 1)
                    ' When the item's parent is in table context, it stays in the same law as the
                    ' previous one only in two cases. Either their m_ctxt_cont texts are equal, or
                    ' they share a parent and their first content children in 本則 are adjacent.
                    ' Adjacent means the same index type with a main number one higher, or the
                    ' same main number with a sub number one higher. Example: previous child 4/0
                    ' and new child 5/0 are adjacent, while 4/0 and 6/0 are not.
                    If (cpr_revl_cmnd.m_pppp_lawi IsNot Nothing AndAlso innn_curr_lawi.m_pppp_lawi IsNot Nothing AndAlso innn_curr_lawi.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.表) _
                        And Not (DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont IsNot Nothing AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont = DirectCast(cpr_revl_cmnd, LawPartDtl).m_ctxt_cont) Then
                        Dim is_same_sb1 As LawPart = Nothing
                        Dim is_same_sb2 As LawPart = Nothing
                        is_same_sb1 = TableCellUtils.firstChildContentsLaw(innn_curr_lawi, True)
                        is_same_sb2 = TableCellUtils.firstChildContentsLaw(cpr_revl_cmnd, True)
                        If (innn_curr_lawi.m_pppp_lawi.Equals(cpr_revl_cmnd.m_pppp_lawi) Or innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso innn_curr_lawi.m_conn_lawi.m_pppp_lawi.Equals(cpr_revl_cmnd.m_pppp_lawi)) _
                            AndAlso is_same_sb1 IsNot Nothing AndAlso is_same_sb2 IsNot Nothing AndAlso is_same_sb1.m_ctxt_type = is_same_sb2.m_ctxt_type AndAlso is_same_sb2.m_ctxt_type = LawCommonCd.ContextType.本則 _
                            AndAlso DirectCast(is_same_sb1, LawPartDtl).m_indx_type = DirectCast(is_same_sb2, LawPartDtl).m_indx_type _
                            AndAlso (DirectCast(is_same_sb1, LawPartDtl).m_item_mno = DirectCast(is_same_sb2, LawPartDtl).m_item_mno + 1 Or DirectCast(is_same_sb1, LawPartDtl).m_item_mno = DirectCast(is_same_sb2, LawPartDtl).m_item_mno And DirectCast(is_same_sb1, LawPartDtl).m_item_sno = DirectCast(is_same_sb2, LawPartDtl).m_item_sno + 1) Then

                        Else
                            is_in_same_law = False
                        End If

                    End If
                    ' Different progenitors always mean different laws, which rules out the
                    ' multi-place merge below.
                    If Not cpr_revl_cmnd.getProgenitor.Equals(aftr_move_law.getProgenitor) Then
                        is_in_same_law = False
                    End If


                End If
                ' The baseline is also taken from its m_is_curr side before the type comparisons.
                If Not cpr_revl_cmnd.m_is_curr AndAlso cpr_revl_cmnd.m_conn_lawi IsNot Nothing Then
                    cpr_revl_cmnd = cpr_revl_cmnd.m_conn_lawi
                End If

                ' Identical 一部改正 word changes in the same law merge into the previous part as a
                ' multi-place change. In 本則 this needs IndexParser.findSameIndex to return a law
                ' of index type 11 or above. Outside 本則, the merge always happens.
                If is_in_same_law And cpr_revl_typ = LawRevPartType.一部改正 And last_revl_part.m_rev_type = cpr_revl_typ _
                    And last_revl_part.m_curr_data = innn_bef_text And last_revl_part.m_revv_data = innn_aft_text Then

                    '複数箇所改正かを判定する
                    If innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 Then
                        Dim fnd_differd_ind As Integer = 0
                        Dim sme_ind_law As LawPart = Nothing
                        sme_ind_law = IndexParser.findSameIndex(innn_curr_lawi, cpr_revl_cmnd, fnd_differd_ind)
                        If sme_ind_law IsNot Nothing AndAlso CInt(DirectCast(sme_ind_law, LawPartDtl).m_indx_type) >= 11 Then
                            is_multi = True
                            last_revl_part.m_is_multi = True
                            is_makes_new = False
                        End If
                    Else
                        is_multi = True
                        last_revl_part.m_is_multi = True
                        is_makes_new = False

                    End If

                    ' In SINKYUU, when such a merge spans two areas, both areas are rewritten.
                    ' They become ただし書き及び罰 if the item has children and its m_conn_lawi either has
                    ' children or is missing. Otherwise they become 本則.
                    If last_revl_part.m_is_multi And Not last_revl_part.m_rev_area = cpr_area_typ And m_law_view_type = FrameWork.Com.LawViewType.SINKYUU Then
                        If innn_curr_lawi.m_child_list IsNot Nothing AndAlso innn_curr_lawi.m_child_list.Count > 0 _
                            AndAlso (innn_curr_lawi.m_conn_lawi Is Nothing OrElse innn_curr_lawi.m_conn_lawi.m_child_list IsNot Nothing AndAlso innn_curr_lawi.m_conn_lawi.m_child_list.Count > 0) Then
                            '子がある場合
                            last_revl_part.m_rev_area = LawRevPartArea.ただし書き及び罰
                            cpr_area_typ = LawRevPartArea.ただし書き及び罰
                        Else
                            last_revl_part.m_rev_area = LawRevPartArea.本則
                            cpr_area_typ = LawRevPartArea.本則
                        End If
                    End If

                ElseIf innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 Then

                    If last_revl_part.m_rev_type = cpr_revl_typ AndAlso last_revl_part.m_rev_area = cpr_area_typ AndAlso Not (last_revl_part.m_rev_area = LawRevPartArea.ただし書き及び罰 Or last_revl_part.m_rev_area = LawRevPartArea.参考様式 _
                       Or last_revl_part.m_rev_area = LawRevPartArea.附則様式 Or last_revl_part.m_rev_area = LawRevPartArea.附則表 Or last_revl_part.m_rev_area = LawRevPartArea.附則別表 _
                       Or last_revl_part.m_rev_area = LawRevPartArea.附則別例 Or last_revl_part.m_rev_area = LawRevPartArea.別記) _
                       AndAlso cpr_revl_cmnd.m_ctxt_type = innn_curr_lawi.m_ctxt_type _
                            AndAlso innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 _
                            AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = DirectCast(cpr_revl_cmnd, LawPartDtl).m_indx_type Then
                        ' 前回と法令区分は同じ場合

                        If m_law_view_type = LawViewType.KYUU_TAISYOU AndAlso innn_curr_lawi.m_is_curr <> cpr_revl_cmnd.m_is_curr AndAlso cpr_revl_cmnd.m_conn_lawi IsNot Nothing Then
                            ' In KYUU_TAISYOU, the baseline is switched to the item's side before
                            ' the parent comparison.
                            cpr_revl_cmnd = cpr_revl_cmnd.m_conn_lawi
                        End If
                        ' A 本則 item continues the part only when type, area and index type match,
                        ' the area is not one of those listed, and the parents compare equal or
                        ' the baseline has no parent.
                        If cpr_revl_cmnd.m_pppp_lawi Is Nothing OrElse (cpr_revl_cmnd.m_pppp_lawi IsNot Nothing AndAlso innn_curr_lawi.m_pppp_lawi IsNot Nothing AndAlso cpr_revl_cmnd.m_pppp_lawi.compare(innn_curr_lawi.m_pppp_lawi, False) = 0) Then

                            ' VB's And binds tighter than Or. This accepts last types 新規追加, 削除,
                            ' 全部改正 and 改正文 in any area, and 項目名変更 only outside 見出し.
                            If last_revl_part.m_rev_type = LawRevPartType.新規追加 Or last_revl_part.m_rev_type = LawRevPartType.削除 Or last_revl_part.m_rev_type = LawRevPartType.全部改正 Or last_revl_part.m_rev_type = LawRevPartType.改正文 _
                                   Or last_revl_part.m_rev_type = LawRevPartType.項目名変更 _
                                   And Not (last_revl_part.m_rev_area = LawRevPartArea.見出し) Then
                                '改正の設定

                                If DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.目 Then

                                    ' For 目 items, a 全部改正 that follows an item of index type 7
                                    ' through 10 sets is_new_item to False when the last part does
                                    ' not start at such an index type. A merge then follows if
                                    ' type, area and index type match and is_new_item holds. It
                                    ' also follows if m_cell_uppr_indx matches while is_new_item
                                    ' holds, or if both m_cell_uppr_indx values are blank whatever
                                    ' is_new_item is.
                                    Dim is_new_item As Boolean = True

                                    If cpr_revl_typ = LawRevPartType.全部改正 Then
                                        If last_revl_part.m_revv_law_list Is Nothing OrElse last_revl_part.m_revv_law_list.Count <= 0 OrElse CInt(DirectCast(last_revl_part.m_revv_law_list(0), LawPartDtl).m_indx_type) >= 11 OrElse CInt(DirectCast(last_revl_part.m_revv_law_list(0), LawPartDtl).m_indx_type) < 7 Then
                                            If innn_curr_lawi.m_prev_lawi IsNot Nothing AndAlso CInt(DirectCast(innn_curr_lawi.m_prev_lawi, LawPartDtl).m_indx_type) < 11 AndAlso CInt(DirectCast(innn_curr_lawi.m_prev_lawi, LawPartDtl).m_indx_type) >= 7 Then
                                                is_new_item = False
                                            End If
                                        End If
                                    End If
                                    If cpr_area_typ = last_revl_part.m_rev_area And cpr_revl_typ = last_revl_part.m_rev_type And DirectCast(cpr_revl_cmnd, LawPartDtl).m_indx_type = DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type Then
                                        If is_new_item = True Then
                                            is_makes_new = False
                                        End If
                                    End If

                                    If is_new_item AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_cell_uppr_indx IsNot Nothing AndAlso DirectCast(cpr_revl_cmnd, LawPartDtl).m_cell_uppr_indx IsNot Nothing AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_cell_uppr_indx = DirectCast(cpr_revl_cmnd, LawPartDtl).m_cell_uppr_indx Then
                                        is_makes_new = False
                                    ElseIf (DirectCast(cpr_revl_cmnd, LawPartDtl).m_cell_uppr_indx Is Nothing OrElse DirectCast(cpr_revl_cmnd, LawPartDtl).m_cell_uppr_indx.Trim.Length = 0) And (DirectCast(innn_curr_lawi, LawPartDtl).m_cell_uppr_indx Is Nothing OrElse DirectCast(innn_curr_lawi, LawPartDtl).m_cell_uppr_indx.Trim.Length = 0) Then
                                        is_makes_new = False
                                    End If

                                ElseIf Not (m_law_view_type = LawViewType.KYUU_TAISYOU And innn_curr_lawi.m_pppp_lawi IsNot Nothing AndAlso cpr_revl_cmnd.m_pppp_lawi IsNot Nothing AndAlso Not innn_curr_lawi.m_pppp_lawi.Equals(cpr_revl_cmnd.m_pppp_lawi)) Then
                                    ' 子への追記で同じ処理が行うため
                                    '親区分がある場合で新規追加する親区分が同じでなければ追加する必要がある。
                                    '新旧の場合目レベルにおける項目を追加する場合不要
                                    is_makes_new = False
                                End If
                            End If
                        End If
                    End If
                ElseIf innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.表 Then

                    ' A table item continues the part only with matching type, area, context and
                    ' sub number, and the parents must compare equal.
                    If last_revl_part.m_rev_type = cpr_revl_typ AndAlso last_revl_part.m_rev_area = cpr_area_typ AndAlso cpr_revl_cmnd.m_ctxt_type = innn_curr_lawi.m_ctxt_type AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_item_sno = DirectCast(cpr_revl_cmnd, LawPartDtl).m_item_sno Then

                        ' Single-pass block: each Exit Do leaves is_makes_new at whatever value it
                        ' holds at that moment.
                        Do While cpr_revl_cmnd.m_pppp_lawi IsNot Nothing
                            If innn_curr_lawi.m_pppp_lawi Is Nothing OrElse Not cpr_revl_cmnd.m_pppp_lawi.compare(innn_curr_lawi.m_pppp_lawi, False) = 0 Then
                                Exit Do
                            End If

                            If last_revl_part.m_rev_type = LawRevPartType.新規追加 Or last_revl_part.m_rev_type = LawRevPartType.削除 Or last_revl_part.m_rev_type = LawRevPartType.全部改正 Or last_revl_part.m_rev_type = LawRevPartType.改正文 _
                            Or last_revl_part.m_rev_type = LawRevPartType.項目名変更 _
                            And Not (last_revl_part.m_rev_area = LawRevPartArea.見出し) Then
                            Else
                                Exit Do
                            End If
                            is_makes_new = False

                            Dim cur_law_tble As LawPart = Nothing
                            Dim rev_law_tble As LawPart = Nothing
                            ' When both first content children are found, a new part is still
                            ' opened unless the items both have sub number 0 and either the
                            ' children are adjacent or the area is 別表 with consecutive item main
                            ' numbers. Example: children 2/0 then 3/0 merge, while 2/0 then 4/0
                            ' split.
                            cur_law_tble = TableCellUtils.firstChildContentsLaw(innn_curr_lawi, True)
                            rev_law_tble = TableCellUtils.firstChildContentsLaw(cpr_revl_cmnd, True)

                            If rev_law_tble IsNot Nothing AndAlso cur_law_tble IsNot Nothing Then
                                If rev_law_tble.m_is_curr <> cur_law_tble.m_is_curr AndAlso rev_law_tble.m_conn_lawi IsNot Nothing Then
                                    rev_law_tble = rev_law_tble.m_conn_lawi
                                End If

                                If DirectCast(innn_curr_lawi, LawPartDtl).m_item_sno = 0 And DirectCast(cpr_revl_cmnd, LawPartDtl).m_item_sno = 0 AndAlso cur_law_tble.m_ctxt_type = rev_law_tble.m_ctxt_type Then
                                    If DirectCast(cur_law_tble, LawPartDtl).m_item_mno = DirectCast(rev_law_tble, LawPartDtl).m_item_mno + 1 Then
                                        Exit Do
                                    End If
                                    If DirectCast(cur_law_tble, LawPartDtl).m_item_mno = DirectCast(rev_law_tble, LawPartDtl).m_item_mno And DirectCast(cur_law_tble, LawPartDtl).m_item_sno = DirectCast(rev_law_tble, LawPartDtl).m_item_sno + 1 Then
                                        Exit Do
                                    End If

                                    '註釈挿入できない事象に対応
                                    If innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.表 AndAlso cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.表 AndAlso last_revl_part.m_rev_type = cpr_revl_typ AndAlso last_revl_part.m_rev_area = cpr_area_typ AndAlso cpr_area_typ = LawRevPartArea.別表 AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_item_mno = DirectCast(cpr_revl_cmnd, LawPartDtl).m_item_mno + 1 Then
                                        Exit Do
                                    End If
                                End If
                                ' Reached only when no adjacency exit applied. A missing first
                                ' content child on either side leaves the merge in place.
                                is_makes_new = True
                            End If

                            Exit Do
                        Loop
                    End If
                End If
            End If


            ' A 全部改正, 削除, 改正文 or 項目名変更 on a 本則 item of index type 7 through 10 opens a part in a
            ' new group. The exception is when the baseline law is that same item, or the
            ' baseline's m_conn_lawi is.
            If innn_curr_lawi IsNot Nothing AndAlso innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 AndAlso CInt(DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type) < 11 AndAlso CInt(DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type) >= 7 AndAlso (innn_diff_prop.m_rev_type = LawRevPartType.全部改正 Or innn_diff_prop.m_rev_type = LawRevPartType.削除 Or innn_diff_prop.m_rev_type = LawRevPartType.改正文 Or innn_diff_prop.m_rev_type = LawRevPartType.項目名変更) Then
                '改正項目が項以下の場合
                If cpr_revl_cmnd Is Nothing OrElse Not (cpr_revl_cmnd.Equals(innn_curr_lawi) OrElse (cpr_revl_cmnd.m_conn_lawi IsNot Nothing AndAlso cpr_revl_cmnd.m_conn_lawi.Equals(innn_curr_lawi))) Then
                    makesNew()
                    is_makes_new = True
                End If
            End If

            ' A 호 deleted or added with all its siblings joins the part of the one before it: they are the "각 호" it deletes or adds.
            If (cpr_revl_typ = LawRevPartType.削除 Or cpr_revl_typ = LawRevPartType.新規追加) AndAlso cpr_revl_cmnd IsNot Nothing AndAlso cpr_revl_cmnd.m_pppp_lawi Is innn_curr_lawi.m_pppp_lawi _
                AndAlso New LawEditor.Util.Com.RevisionOthrUtil().isNewLawAllHo(innn_curr_lawi) Then is_makes_new = False
            ' From here on a new part is created. The checks below only decide whether makesNew
            ' closes the current group first.
            If is_new_add_revl Or is_makes_new Then
                'アペンドするかどうかを判定
                Dim sel_revl_grp As RevCommandGroup = Nothing
                Dim aftr_move_root_law As LawPart = Nothing
                If m_rev_indi_grp IsNot Nothing Then
                    sel_revl_grp = m_rev_indi_grp
                ElseIf m_rev_indi_grp_list.Count > 0 Then
                    sel_revl_grp = m_rev_indi_grp_list(m_rev_indi_grp_list.Count - 1)
                Else
                    sel_revl_grp = New RevCommandGroup
                End If
                '同じ条にある移動対象の場合は新規作成しない
                Dim root_list_lst As List(Of LawPart) = Nothing
                root_list_lst = New List(Of LawPart)
                ' has_same_move becomes True when the new item's root law compares equal to the
                ' root of any revised law already in the current group, either directly or through
                ' both m_conn_lawi links. Roots are gathered in the SINKYUU and SIN_TAISYOU views.
                ' They are also gathered when the last part is neither a 全部改正 nor a 項目名変更 outside
                ' 見出し.
                If (m_law_view_type = FrameWork.Com.LawViewType.SINKYUU OrElse m_law_view_type = FrameWork.Com.LawViewType.SIN_TAISYOU _
                    OrElse Not (last_revl_part Is Nothing OrElse (last_revl_part.m_rev_type = LawRevPartType.項目名変更 And last_revl_part.m_rev_area <> LawRevPartArea.見出し) OrElse last_revl_part.m_rev_type = LawRevPartType.全部改正)) _
                    And sel_revl_grp IsNot Nothing AndAlso sel_revl_grp.m_revl_indi_list IsNot Nothing Then
                    For Each revl_part_m As RevCommandPart In sel_revl_grp.m_revl_indi_list
                        If revl_part_m.m_revv_law_list IsNot Nothing Then
                            For Each rev_law As LawPart In revl_part_m.m_revv_law_list
                                If Not root_list_lst.Contains(rev_law.getRootLaw) Then
                                    root_list_lst.Add(rev_law.getRootLaw)
                                End If
                            Next
                        End If
                    Next
                End If
                ' An empty root list leaves has_same_move False.
                aftr_move_root_law = innn_curr_lawi.getRootLaw
                Dim has_same_move As Boolean = False
                For Each lw_wt As LawPart In root_list_lst
                    If lw_wt.compare(aftr_move_root_law, False) = 0 OrElse (lw_wt.m_conn_lawi IsNot Nothing AndAlso aftr_move_root_law.m_conn_lawi IsNot Nothing AndAlso lw_wt.m_conn_lawi.compare(aftr_move_root_law.m_conn_lawi, False) = 0) Then
                        has_same_move = True
                        Exit For
                    End If
                Next

                ' For 本則 changes on a 別表 or 附則 item, has_same_move is also set when the item's
                ' m_conn_lawi matches a revised law of the last part, or that law's m_conn_lawi,
                ' by index type, main number and sub number.
                If cpr_area_typ = LawRevPartArea.本則 AndAlso (cpr_revl_typ = LawRevPartType.新規追加 Or cpr_revl_typ = LawRevPartType.全部改正 Or cpr_revl_typ = LawRevPartType.項目名変更 Or cpr_revl_typ = LawRevPartType.改正文 Or cpr_revl_typ = LawRevPartType.削除) AndAlso (DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.別表 Or DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type = LawPartType.附則) AndAlso last_revl_part IsNot Nothing Then
                    For Each rev_law As LawPart In last_revl_part.m_revv_law_list
                        If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_type = DirectCast(rev_law, LawPartDtl).m_indx_type AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(rev_law, LawPartDtl).m_item_mno AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(rev_law, LawPartDtl).m_item_sno Then
                            has_same_move = True
                            Exit For
                        Else
                            If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso rev_law.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_type = DirectCast(rev_law.m_conn_lawi, LawPartDtl).m_indx_type AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(rev_law.m_conn_lawi, LawPartDtl).m_item_mno AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(rev_law.m_conn_lawi, LawPartDtl).m_item_sno Then
                                has_same_move = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' SINKYUU split: the latest part in the current group of type 改正文, 全部改正, or 項目名変更
                ' outside 見出し is located. If that part does not nest the new item, the parts after
                ' it move to a fresh group and the rest of the group is finished.
                If m_law_view_type = FrameWork.Com.LawViewType.SINKYUU AndAlso cpr_revl_cmnd IsNot Nothing AndAlso _
                    innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 AndAlso (cpr_area_typ <> LawRevPartArea.見出し And cpr_area_typ <> LawRevPartArea.附則 _
                    And (cpr_revl_typ = LawRevPartType.項目名変更 Or cpr_revl_typ = LawRevPartType.改正文 Or cpr_revl_typ = LawRevPartType.全部改正)) Then
                    '新旧の場合

                    Dim last_diff_typ_is As Boolean = False
                    Dim diff_typ_ind As Integer = 0

                    Try
                        If m_rev_indi_grp IsNot Nothing AndAlso m_rev_indi_grp.m_revl_indi_list IsNot Nothing _
                                AndAlso m_rev_indi_grp.m_revl_indi_list.Count > 0 Then
                            For rev_i As Integer = m_rev_indi_grp.m_revl_indi_list.Count - 1 To 0 Step -1
                                Dim is_law_prom As RevCommandPart = Nothing
                                is_law_prom = m_rev_indi_grp.m_revl_indi_list.Item(rev_i)
                                If is_law_prom.m_revv_law_list IsNot Nothing AndAlso is_law_prom.m_revv_law_list.Count > 0 _
                                    AndAlso (is_law_prom.m_rev_type = LawRevPartType.項目名変更 And is_law_prom.m_rev_area <> LawRevPartArea.見出し _
                                    Or is_law_prom.m_rev_type = LawRevPartType.改正文 Or is_law_prom.m_rev_type = LawRevPartType.全部改正) Then
                                    ' Nesting requires that both areas are 本則 or 附則, and that both
                                    ' index types lie in 7 through 18 with the found law's not
                                    ' lower than the item's. At equal index types the found law
                                    ' must share the item's parent, and at a deeper index type it
                                    ' must have that parent among its ancestors, directly or
                                    ' through m_conn_lawi. Failing the area or index tests sets
                                    ' the split flag.
                                    If (is_law_prom.m_rev_area = LawRevPartArea.本則 Or is_law_prom.m_rev_area = LawRevPartArea.附則) _
                                        And (cpr_area_typ = LawRevPartArea.本則 Or cpr_area_typ = LawRevPartArea.附則) Then

                                        Dim last_item_rev As LawPart = Nothing
                                        last_item_rev = is_law_prom.m_revv_law_list.Item(is_law_prom.m_revv_law_list.Count - 1)
                                        If CInt(DirectCast(last_item_rev, LawPartDtl).m_indx_type) >= 7 And CInt(DirectCast(last_item_rev, LawPartDtl).m_indx_type) <= 18 _
                                            And CInt(DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type) >= 7 And CInt(DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type) <= 18 _
                                            And DirectCast(last_item_rev, LawPartDtl).m_indx_type >= DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type Then

                                            If DirectCast(last_item_rev, LawPartDtl).m_indx_type = DirectCast(innn_curr_lawi, LawPartDtl).m_indx_type Then
                                                If last_item_rev.m_pppp_lawi IsNot Nothing AndAlso innn_curr_lawi.m_pppp_lawi IsNot Nothing Then
                                                    If last_item_rev.m_pppp_lawi.Equals(innn_curr_lawi.m_pppp_lawi) Or (last_item_rev.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso last_item_rev.m_pppp_lawi.m_conn_lawi.Equals(innn_curr_lawi.m_pppp_lawi)) Then
                                                        last_diff_typ_is = False
                                                    Else
                                                        last_diff_typ_is = True
                                                    End If

                                                End If
                                            ElseIf last_item_rev.m_pppp_lawi IsNot Nothing AndAlso innn_curr_lawi.m_pppp_lawi IsNot Nothing Then
                                                Dim chk_for_can As List(Of LawPart) = Nothing
                                                chk_for_can = last_item_rev.getParentLawList(False, True)
                                                last_diff_typ_is = True
                                                For Each ck_eac_l As LawPart In chk_for_can
                                                    If ck_eac_l.Equals(innn_curr_lawi.m_pppp_lawi) Or (ck_eac_l.m_conn_lawi IsNot Nothing AndAlso ck_eac_l.m_conn_lawi.Equals(innn_curr_lawi.m_pppp_lawi)) Then
                                                        last_diff_typ_is = False
                                                    End If

                                                Next
                                            End If

                                        Else
                                            last_diff_typ_is = True
                                        End If
                                    Else
                                        last_diff_typ_is = True
                                    End If
                                    diff_typ_ind = rev_i
                                    Exit For
                                End If
                            Next
                        End If

                        ' Example: the current group holds P0 (全部改正), P1 and P2, and P0 is found
                        ' and does not nest the new item. The group keeps only P0 and is finished,
                        ' while P1 and P2 continue in the new current group. m_rev_indi is not
                        ' changed.
                        If last_diff_typ_is And diff_typ_ind >= 0 Then
                            Dim split_last_chng As RevCommandGroup = Nothing
                            split_last_chng = New RevCommandGroup
                            split_last_chng.m_revl_indi_list = New List(Of RevCommandPart)
                            For del_rev_i As Integer = m_rev_indi_grp.m_revl_indi_list.Count - 1 To diff_typ_ind + 1 Step -1

                                Dim cut_rev_get As RevCommandPart = Nothing
                                cut_rev_get = m_rev_indi_grp.m_revl_indi_list.Item(del_rev_i)
                                m_rev_indi_grp.m_revl_indi_list.RemoveAt(del_rev_i)
                                split_last_chng.m_revl_indi_list.Insert(0, cut_rev_get)
                            Next
                            m_rev_indi_grp_list.Add(m_rev_indi_grp)
                            m_rev_indi_grp = split_last_chng
                        End If
                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                    End Try
                End If
                ' For a 項目名変更, 改正文 or 全部改正, only the latest part of those types in the group is
                ' checked. The group closes if the new area is 附則, 見出し or ただし書き及び罰, or lies in the
                ' enum range 附則様式 through 別記. It also closes if that part's area is ただし書き及び罰 or
                ' lies in that range.
                If cpr_revl_typ = LawRevPartType.項目名変更 Or cpr_revl_typ = LawRevPartType.改正文 Or cpr_revl_typ = LawRevPartType.全部改正 Then
                    For j As Integer = m_rev_indi_grp.m_revl_indi_list.Count - 1 To 0 Step -1
                        Dim get_curr_rev_part As RevCommandPart = Nothing
                        get_curr_rev_part = m_rev_indi_grp.m_revl_indi_list.Item(j)
                        If get_curr_rev_part.m_rev_type = LawRevPartType.項目名変更 Or get_curr_rev_part.m_rev_type = LawRevPartType.改正文 Or get_curr_rev_part.m_rev_type = LawRevPartType.全部改正 Then
                            If cpr_area_typ = LawRevPartArea.附則 Or cpr_area_typ = LawRevPartArea.見出し Or cpr_area_typ = LawRevPartArea.ただし書き及び罰 Or (cpr_area_typ >= LawRevPartArea.附則様式 And cpr_area_typ <= LawRevPartArea.別記) Then
                                makesNew()

                            ElseIf get_curr_rev_part.m_rev_area = LawRevPartArea.ただし書き及び罰 Or (get_curr_rev_part.m_rev_area >= LawRevPartArea.附則様式 And get_curr_rev_part.m_rev_area <= LawRevPartArea.別記) Then
                                makesNew()
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Applies when the previous call registered a 項目名変更 outside 見出し, a 改正文 or a 全部改正,
                ' and both laws are in 本則. A new change outside 見出し then closes the group if any
                ' part of those types in it has one of the listed areas, or if the new change is
                ' itself of those types in a listed area.
                If cpr_revl_cmnd IsNot Nothing AndAlso innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 AndAlso cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.本則 _
                    AndAlso (m_last_rev_Type = LawRevPartType.項目名変更 And m_last_rev_area <> LawRevPartArea.見出し Or m_last_rev_Type = LawRevPartType.改正文 Or m_last_rev_Type = LawRevPartType.全部改正) Then

                    If cpr_area_typ <> LawRevPartArea.見出し Then


                        For j As Integer = m_rev_indi_grp.m_revl_indi_list.Count - 1 To 0 Step -1
                            Dim get_curr_rev_part As RevCommandPart = Nothing
                            get_curr_rev_part = m_rev_indi_grp.m_revl_indi_list.Item(j)
                            If (get_curr_rev_part.m_rev_type = LawRevPartType.項目名変更 Or get_curr_rev_part.m_rev_type = LawRevPartType.改正文 Or get_curr_rev_part.m_rev_type = LawRevPartType.全部改正) _
                                AndAlso (get_curr_rev_part.m_rev_area = LawRevPartArea.ただし書き及び罰 Or get_curr_rev_part.m_rev_area = LawRevPartArea.参考様式 _
                                    Or get_curr_rev_part.m_rev_area = LawRevPartArea.附則様式 Or get_curr_rev_part.m_rev_area = LawRevPartArea.附則表 _
                                    Or get_curr_rev_part.m_rev_area = LawRevPartArea.附則別表 _
                                    Or get_curr_rev_part.m_rev_area = LawRevPartArea.附則別例 Or get_curr_rev_part.m_rev_area = LawRevPartArea.別記) Then
                                makesNew()
                                Exit For
                            End If
                        Next


                        If (cpr_revl_typ = LawRevPartType.項目名変更 Or cpr_revl_typ = LawRevPartType.改正文 Or cpr_revl_typ = LawRevPartType.全部改正) _
                            AndAlso (cpr_area_typ = LawRevPartArea.ただし書き及び罰 Or cpr_area_typ = LawRevPartArea.参考様式 Or cpr_area_typ = LawRevPartArea.附則様式 _
                                Or cpr_area_typ = LawRevPartArea.附則表 Or cpr_area_typ = LawRevPartArea.附則別表 _
                                Or last_revl_part.m_rev_area = LawRevPartArea.附則別例 Or last_revl_part.m_rev_area = LawRevPartArea.別記) Then
                            makesNew()
                        End If
                    End If
                Else

                    ' A 新規追加 right after a 削除 of the same position keeps the group. This needs the
                    ' same area, parents that are equal or missing, and the item's m_conn_lawi
                    ' matching the baseline's index type, main number and sub number.
                    If cpr_revl_cmnd IsNot Nothing AndAlso last_revl_part.m_rev_type = LawRevPartType.削除 AndAlso cpr_revl_typ = LawRevPartType.新規追加 AndAlso last_revl_part.m_rev_area = cpr_area_typ AndAlso innn_curr_lawi.m_conn_lawi IsNot Nothing _
                        AndAlso (innn_curr_lawi.m_pppp_lawi Is Nothing OrElse cpr_revl_cmnd.m_pppp_lawi Is Nothing OrElse innn_curr_lawi.m_pppp_lawi.Equals(cpr_revl_cmnd.m_pppp_lawi)) _
                        AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_type = DirectCast(cpr_revl_cmnd, LawPartDtl).m_indx_type AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_mno = DirectCast(cpr_revl_cmnd, LawPartDtl).m_item_mno AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_item_sno = DirectCast(cpr_revl_cmnd, LawPartDtl).m_item_sno Then

                    ElseIf cpr_revl_cmnd IsNot Nothing AndAlso last_revl_part IsNot Nothing AndAlso last_revl_part.m_rev_type = LawRevPartType.新規追加 AndAlso cpr_revl_typ = LawRevPartType.全部改正 AndAlso cpr_area_typ = LawRevPartArea.本則 Then
                        ' A 本則 全部改正 after a 新規追加 part keeps the group only when that part already
                        ' holds a law at the item's index, or when the item belongs to the same
                        ' move.
                        Dim has_add_area As Boolean = False
                        For Each last_law As LawPart In last_revl_part.m_curr_law_list
                            If last_law.sameIndexAs(innn_curr_lawi) Then
                                has_add_area = True
                                Exit For
                            End If
                        Next
                        If Not has_add_area And Not has_same_move Then
                            makesNew()
                        End If
                    Else
                        '追加改正もしくは全部改正の改正前に新規追加がない場合
                        If cpr_revl_cmnd IsNot Nothing AndAlso Not cpr_revl_cmnd.getProgenitor.m_is_prsl_comp _
                            AndAlso (cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.付録 OrElse cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.別記 OrElse cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.様式 OrElse cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.表 OrElse cpr_revl_cmnd.m_ctxt_type = LawCommonCd.ContextType.別表 _
                                OrElse innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.付録 OrElse innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.別記 OrElse innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.様式 OrElse innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.表 OrElse innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.別表) _
                            AndAlso (m_last_rev_Type = LawRevPartType.項目名変更 Or m_last_rev_Type = LawRevPartType.全部改正) Then
                            ' Closes the group when a 付録, 別記, 様式, 表 or 別表 law is involved on
                            ' either side, the baseline progenitor's m_is_prsl_comp is False, and
                            ' the previous call registered a 項目名変更 or 全部改正.
                            makesNew()
                        ElseIf Not has_same_move Then

                            ' Otherwise, a change outside the same move closes the group, unless
                            ' the baseline has a parent and its progenitor's m_is_prsl_comp is
                            ' True.
                            If cpr_revl_cmnd Is Nothing OrElse cpr_revl_cmnd.m_pppp_lawi Is Nothing OrElse Not cpr_revl_cmnd.getProgenitor.m_is_prsl_comp Then
                                makesNew()
                            End If
                        End If
                    End If
                End If
                ' The new part starts with the item as its first current law and the item's
                ' m_conn_lawi as its first revised law.
                m_rev_indi = New RevCommandPart
                m_rev_indi.m_revv_law_list = New List(Of LawPart)
                m_rev_indi.m_curr_law_list.Add(innn_curr_lawi)
                If innn_curr_lawi.m_conn_lawi IsNot Nothing Then
                    If Not m_rev_indi.m_revv_law_list.Contains(innn_curr_lawi.m_conn_lawi) Then
                        m_rev_indi.m_revv_law_list.Add(innn_curr_lawi.m_conn_lawi)
                    End If
                End If
                m_rev_indi.m_rev_type = cpr_revl_typ
                m_rev_indi.m_rev_area = cpr_area_typ

                '条名改正の場合
                If cpr_revl_typ = LawRevPartType.項目名変更 And cpr_area_typ = LawRevPartArea.見出し Then
                    ' A 見出し rename takes its texts from the laws themselves, starting from empty
                    ' strings, and ignores the text parameters.
                    m_rev_indi.m_curr_data = ""
                    m_rev_indi.m_revv_data = ""
                    ' In KYUU_TAISYOU, a 類型なし item with changed children becomes one whole-text
                    ' change. Each side's m_ctxt_cont is joined with its children's, the item's
                    ' m_has_child_diff is cleared, and the children's props are marked used, so
                    ' later visits register nothing for them.
                    If m_law_view_type = LawViewType.KYUU_TAISYOU AndAlso innn_curr_lawi.m_child_list IsNot Nothing AndAlso innn_curr_lawi.m_child_list.Count > 0 AndAlso innn_curr_lawi.m_has_child_diff AndAlso DirectCast(innn_curr_lawi, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.類型なし Then

                        m_rev_indi.m_curr_data = DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont
                        m_rev_indi.m_revv_data = DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_ctxt_cont
                        innn_curr_lawi.m_has_child_diff = False
                        For Each ch_lw_cnd As LawPart In innn_curr_lawi.m_conn_lawi.m_child_list
                            m_rev_indi.m_revv_data &= DirectCast(ch_lw_cnd, LawPartDtl).m_ctxt_cont
                        Next
                        For Each ch_lw_cnd As LawPart In innn_curr_lawi.m_child_list
                            m_rev_indi.m_curr_data &= DirectCast(ch_lw_cnd, LawPartDtl).m_ctxt_cont
                            For Each diff_prp As DiffProps In ch_lw_cnd.m_diff_prop_list
                                diff_prp.isUsed = True
                            Next
                        Next
                        GoTo Done
                    End If

                    ' Otherwise m_indx_else supplies the texts for 本則 and 附則 items, and
                    ' m_ctxt_cont supplies them for other items. Texts are trimmed unless the core
                    ' data marks a document diff.
                    If DirectCast(innn_curr_lawi, LawPartDtl).m_indx_else IsNot Nothing AndAlso (innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.本則 Or innn_curr_lawi.m_ctxt_type = LawCommonCd.ContextType.附則) Then
                        m_rev_indi.m_curr_data = DirectCast(innn_curr_lawi, LawPartDtl).m_indx_else.Trim
                        If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_else IsNot Nothing Then
                            m_rev_indi.m_revv_data = DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_else.Trim
                        End If

                        If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.m_is_doc_diff Then
                            m_rev_indi.m_curr_data = DirectCast(innn_curr_lawi, LawPartDtl).m_indx_else
                            If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_else IsNot Nothing Then
                                m_rev_indi.m_revv_data = DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_indx_else
                            End If
                        End If
                    ElseIf DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont IsNot Nothing Then
                        m_rev_indi.m_curr_data = DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont.Trim
                        If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_ctxt_cont IsNot Nothing Then
                            m_rev_indi.m_revv_data = DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_ctxt_cont.Trim
                        End If

                        If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.m_is_doc_diff Then
                            m_rev_indi.m_curr_data = DirectCast(innn_curr_lawi, LawPartDtl).m_ctxt_cont
                            If innn_curr_lawi.m_conn_lawi IsNot Nothing AndAlso DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_ctxt_cont IsNot Nothing Then
                                m_rev_indi.m_revv_data = DirectCast(innn_curr_lawi.m_conn_lawi, LawPartDtl).m_ctxt_cont
                            End If
                        End If


                    End If
                Else
                    ' Texts passed in are trimmed by the same rule. Empty defaults give empty
                    ' texts.
                    m_rev_indi.m_curr_data = innn_bef_text.Trim
                    m_rev_indi.m_revv_data = innn_aft_text.Trim

                    If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.m_is_doc_diff Then
                        m_rev_indi.m_curr_data = innn_bef_text
                        m_rev_indi.m_revv_data = innn_aft_text

                    End If

                End If
Done:
                ' This creates the group's part list if it is missing, before the part is added.
                If m_rev_indi_grp.m_revl_indi_list Is Nothing Then
                    '最初のDiffProps
                    m_rev_indi_grp.m_revl_indi_list = New List(Of RevCommandPart)
                End If

                '見出しの場合条を設定
                Dim apnd_cont As LawPart = Nothing
                ' Climbs m_pppp_lawi to the top ancestor, with a visited list that guards against
                ' cycles. The ancestor found is used for the group index set below.
                apnd_cont = innn_curr_lawi
                Dim aend_law_test As New List(Of LawPart)
                Do While apnd_cont.m_pppp_lawi IsNot Nothing
                    If aend_law_test.Contains(apnd_cont) Then
                        Exit Do
                    End If
                    aend_law_test.Add(apnd_cont)
                    apnd_cont = apnd_cont.m_pppp_lawi
                Loop
                ' m_grp_indx is overwritten by every new part, so it reflects the latest part's
                ' top ancestor. That is its main number in SIN_TAISYOU and in AD, where the top is
                ' the addendum's root holding the number that ADDiffProcess.postProcess matches
                ' with "제…호", and its page position in the other views.
                If m_law_view_type = FrameWork.Com.LawViewType.SIN_TAISYOU OrElse m_law_view_type = FrameWork.Com.LawViewType.AD Then
                    m_rev_indi_grp.m_grp_indx = DirectCast(apnd_cont, LawPartDtl).m_item_mno
                Else
                    m_rev_indi_grp.m_grp_indx = apnd_cont.m_pos_page
                End If
                m_rev_indi_grp.m_revl_indi_list.Add(m_rev_indi)
            Else
                ' Merge path. The item joins last_revl_part, which belongs to a finished group
                ' when the current group is empty, and m_rev_indi is left as it was. A revised law
                ' already in the part is not added twice.
                last_revl_part.m_curr_law_list.Add(innn_curr_lawi)
                If innn_curr_lawi.m_conn_lawi IsNot Nothing Then
                    If Not last_revl_part.m_revv_law_list.Contains(innn_curr_lawi.m_conn_lawi) Then
                        last_revl_part.m_revv_law_list.Add(innn_curr_lawi.m_conn_lawi)


                        ' For additions, the revised laws are reordered by selection sort on the
                        ' main number, then the sub number, of each law's m_conn_lawi. Example:
                        ' m_conn_lawi numbers 5/0, 3/0, 4/2 come out as 3/0, 4/2, 5/0.
                        If cpr_revl_typ = LawRevPartType.新規追加 And last_revl_part.m_revv_law_list.Count > 1 Then
                            Dim count_begg As Integer = 0
                            Dim nxt_begg As LawPart = Nothing
                            nxt_begg = last_revl_part.m_revv_law_list(0)

                            For i As Integer = 0 To last_revl_part.m_revv_law_list.Count - 1
                                count_begg = i
                                For j As Integer = i + 1 To last_revl_part.m_revv_law_list.Count - 1
                                    If CType(last_revl_part.m_revv_law_list(j).m_conn_lawi, LawPartDtl).m_item_mno < CType(last_revl_part.m_revv_law_list(count_begg).m_conn_lawi, LawPartDtl).m_item_mno _
                                        Or (CType(last_revl_part.m_revv_law_list(j).m_conn_lawi, LawPartDtl).m_item_mno = CType(last_revl_part.m_revv_law_list(count_begg).m_conn_lawi, LawPartDtl).m_item_mno _
                                         And CType(last_revl_part.m_revv_law_list(j).m_conn_lawi, LawPartDtl).m_item_sno < CType(last_revl_part.m_revv_law_list(count_begg).m_conn_lawi, LawPartDtl).m_item_sno) Then
                                        count_begg = j
                                    End If
                                Next
                                nxt_begg = last_revl_part.m_revv_law_list(count_begg)
                                last_revl_part.m_revv_law_list(count_begg) = last_revl_part.m_revv_law_list(i)
                                last_revl_part.m_revv_law_list(i) = nxt_begg
                            Next
                        End If
                    End If
                End If
            End If

            '最後に改正をした条を設定
            m_last_rev_Type = cpr_revl_typ
            ' Together with the type set just before, this is recorded for the next call's
            ' group-closing checks. An early exit above leaves the previous values in place.
            m_last_rev_area = cpr_area_typ
        Catch ex As Exception
            ' Failures are logged and swallowed. The prop stays marked used even if no part was
            ' created for it.
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' グループを細分化しリストに加える
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub makesNew()
        ' A group is kept only when the current part has a revised law. Otherwise it is discarded
        ' together with any parts it holds, so back-to-back calls never add an empty group. Kept
        ' groups are marked 現在の改正情報 before they are appended.
        If Not m_rev_indi.m_revv_law_list Is Nothing AndAlso m_rev_indi.m_revv_law_list.Count > 0 Then
            m_rev_indi_grp.m_revl_indi_type = RevCommandDescType.現在の改正情報
            m_rev_indi_grp_list.Add(m_rev_indi_grp)

        End If
        ' A fresh group and part, each with an empty list, so the callers can append to them
        ' without null checks.
        m_rev_indi_grp = New RevCommandGroup
        m_rev_indi_grp.m_revl_indi_list = New List(Of RevCommandPart)
        m_rev_indi = New RevCommandPart
        m_rev_indi.m_revv_law_list = New List(Of LawPart)
    End Sub

End Class
