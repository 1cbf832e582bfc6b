' Builds the revision-reason command text for each revision group in the list handed to the
' constructor, and writes it back into those groups and their items. parseDiff walks the groups.
' For every group that has items, it resets the per-group cursor, calls makesDiffCommand to emit
' phrases item by item, then calls makesNew to close the sentence. Each phrase goes through
' addCommand, which appends it both to the group's m_rev_indi_sbr and to the current item's
' m_rev_indi. Index and connector phrases come from getIndexCommand through CommandIndexFinder,
' and quoted before/after pairs come from getPartRevionCommand. The setters share the fields
' m_last_rev_grp, m_part_indx, m_rev_law_item, m_rev_parn_cnt and m_is_prsl_comp, which
' makesDiffCommand sets before each call, so the setters only give correct output in that order.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

''' <summary>
''' One instance carries the cursor for one pass over its list. The public setters read that cursor
''' rather than taking arguments, so calling one outside makesDiffCommand uses whatever item the
''' cursor last pointed at.
''' </summary>
Public Class CommandDescriptor
#Region "멤버변수"
    ''' <summary>
    ''' 개정사유는 현재행까지 작성되어 있다.
    ''' 처리행부터 편집
    ''' </summary>
    Private m_last_rev_grp As RevCommandGroup

    ''' <summary>
    ''' 현재 행 인덱스
    ''' </summary>
    Private m_part_indx As Integer = -1

    ''' <summary>
    ''' First element of the current item's m_revv_law_list, set by makesDiffCommand before each
    ''' setter runs. Every setter and getIndexCommand reads it as "the part being described".
    ''' </summary>
    Private m_rev_law_item As LawPart

    ''' <summary>
    ''' 분류 아이템 카운트
    ''' </summary>
    Private m_rev_parn_cnt As Integer = 0

    ''' <summary>
    ''' 개정사항 결과 목록
    ''' </summary>
    Private m_rev_rslt_list As List(Of RevCommandGroup) = New List(Of RevCommandGroup)

    ''' <summary>
    ''' 개정요약의 조문단위의 핵심 구조체
    ''' </summary>
    Private m_rev_core_data As RevCoreData

    Private m_curr_law_list As List(Of LawPart)

    ''' <summary>
    ''' Copied once from the core data at construction. It selects between the Current, Revision,
    ''' OldNewCompare and ThreeStageCompare phrasings in the setters.
    ''' </summary>
    Private m_law_view_type As LawEditor.FrameWork.Com.LawViewType

    ''' <summary>
    ''' 개정사유 작성 시 '라, 바'가 있는 경우 부속요소를 포함하는 경우
    ''' </summary>
    Private m_is_prsl_comp As Boolean = False

    ''' <summary>
    ''' 개정사유 작성시 개정사항이 연결되어서 개정되는 경우
    ''' </summary>
    Private m_is_prsl_conn As Boolean = False
#End Region
#Region "메서드"
    ''' <summary>
    ''' The result list is kept by reference. Its groups and items are changed in place by
    ''' parseDiff, and nothing is generated until parseDiff is called.
    ''' </summary>
    Public Sub New(ByVal innn_rev_core_data As RevCoreData,
                   ByRef innn_rev_rslt_data As List(Of RevCommandGroup),
                   ByVal innn_curr_list As List(Of LawPart))
        m_rev_rslt_list = innn_rev_rslt_data
        m_curr_law_list = innn_curr_list

        m_rev_core_data = innn_rev_core_data
        ' Being an enum value, this is a copy, so a later change to m_view_type on the core data
        ' does not reach this instance.
        m_law_view_type = innn_rev_core_data.m_view_type

    End Sub
    ''' <summary>
    ''' 개정사유 명령어를 파싱
    ''' </summary>
    Public Sub parseDiff()
        Dim rev_grpi As RevCommandGroup
        Try

            ' Groups whose item list is Nothing or empty are skipped and keep whatever
            ' m_rev_indi_sbr they already had.
            For indx As Integer = 0 To m_rev_rslt_list.Count - 1

                rev_grpi = Nothing
                rev_grpi = m_rev_rslt_list(indx)

                If (Not rev_grpi.m_revl_indi_list Is Nothing) _
                                AndAlso rev_grpi.m_revl_indi_list.Count > 0 Then

                    ' Per-group reset. m_rev_parn_cnt drives the alternation between ConnectWith_1
                    ' and ConnectWith_2 in getIndexCommand, so each group must start counting from
                    ' zero.
                    m_last_rev_grp = rev_grpi
                    m_part_indx = 0
                    m_rev_parn_cnt = 0

                    ' Seeded with a single space rather than left empty. addCommand treats a
                    ' whitespace-only builder as empty: it replaces it and strips the leading
                    ' spaces of the first phrase, so the sentence never begins with a blank.
                    rev_grpi.m_rev_indi_sbr = New Text.StringBuilder
                    rev_grpi.m_rev_indi_sbr.Append(" ")

                    ' Every item is made eligible again. setPartRevision later marks merged
                    ' follower items as printed so that makesDiffCommand skips them.
                    For jjj As Integer = 0 To m_last_rev_grp.m_revl_indi_list.Count - 1
                        m_last_rev_grp.m_revl_indi_list(jjj).m_is_prn_out = False
                    Next

                    ' The returned builder is not used here; all output reaches the group through
                    ' addCommand side effects.
                    makesDiffCommand()

                    ' makesNew terminates the text on the item at m_part_indx, which after
                    ' makesDiffCommand is the last item it processed.
                    makesNew()

                End If
            Next

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions are caught above without a rethrow here. Any
            ' other exception propagates out and leaves the groups handled so far already
            ' modified.
            Throw ex
        Finally


        End Try
    End Sub

    ''' <summary>
    ''' 각각의 개정분류에 대한 검증도구 명령어를 생성
    ''' </summary>
    Public Function makesDiffCommand() As Text.StringBuilder
        Dim result_Sbr As New Text.StringBuilder
        Try

            Dim revl_item As RevCommandPart

            ' First pass runs backwards over the list and removes ComeOn_NoChage items whose
            ' before or revised text is Nothing or blank. Walking from the end keeps Remove from
            ' shifting indices not yet visited. Example: [Modify, NoChange("", "x"), NoChange("a",
            ' "b")] becomes [Modify, NoChange("a", "b")].
            If m_last_rev_grp.m_revl_indi_list.Count > 0 Then
                For i As Integer = m_last_rev_grp.m_revl_indi_list.Count - 1 To 0 Step -1

                    revl_item = m_last_rev_grp.m_revl_indi_list(i)

                    If revl_item.m_rev_type = LawRevPartType.ComeOn_NoChage Then
                        If Not revl_item.m_curr_data Is Nothing AndAlso
                           Not revl_item.m_revv_data Is Nothing AndAlso
                           revl_item.m_curr_data.Trim() <> "" AndAlso
                               revl_item.m_revv_data.Trim() <> "" Then
                        Else
                            ' List.Remove drops the first element equal to revl_item, which
                            ' shortens the list that the second loop and m_part_indx index into.
                            m_last_rev_grp.m_revl_indi_list.Remove(revl_item)
                        End If

                    End If
                Next
            End If

            For i As Integer = 0 To m_last_rev_grp.m_revl_indi_list.Count - 1

                revl_item = Nothing
                ' m_part_indx tracks the loop index, so addCommand, hasMultiLaw and
                ' getIndexCommand all work on this item while its setter runs.
                m_part_indx = i

                revl_item = m_last_rev_grp.m_revl_indi_list(i)

                ' Items already printed by a merge, and items with no revised law parts, are
                ' skipped entirely and do not advance m_rev_parn_cnt.
                If revl_item.m_is_prn_out = False AndAlso
                            Not revl_item.m_revv_law_list Is Nothing AndAlso
                                revl_item.m_revv_law_list.Count > 0 Then

                    Dim is_pjjg_rev As Boolean = False


                    ' Only the first revised part drives the choice of phrasing; the other parts
                    ' in the list are consulted only through hasMultiLaw and is_pjjg_rev.
                    m_rev_law_item = revl_item.m_revv_law_list(0)
                    '근거규정 여부 체크
                    m_is_prsl_comp = False
                    If m_law_view_type = LawViewType.OldNewCompare Then
                        m_is_prsl_comp = TableCellUtils.isEmpCompareTable(m_rev_law_item)
                    End If

                    ' is_pjjg_rev is set when the first part is a LawPart whose index type is from
                    ' Pyeon up to but not including Jo, and no part in the list is Jo or beyond.
                    ' Example: [Jang, Jeol] gives True; [Jang, Jo] gives False.
                    If m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.LawPart And
                                        m_rev_law_item.m_indx_type < LawPartType.Jo And
                                        m_rev_law_item.m_indx_type >= LawPartType.Pyeon Then

                        is_pjjg_rev = True
                        For Each crev As LawPart In revl_item.m_revv_law_list
                            If crev.m_indx_type >= LawPartType.Jo Then
                                is_pjjg_rev = False
                                Exit For
                            End If
                        Next
                    End If

                    Select Case revl_item.m_rev_type

                        Case LawRevPartType.Modify '변경

                            ' Nothing is normalised to an empty string so that the Trim calls in
                            ' the branches below cannot fail on a missing text.
                            If m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data Is Nothing Then m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data = ""
                            If m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data Is Nothing Then m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data = ""

                            ' For cancelled content (sign or text), a blank side causes both sides
                            ' to be replaced: the before text from the connected part's
                            ' m_ctxt_cont and the after text from this part's m_ctxt_cont. This
                            ' path dereferences m_conn_lawi unguarded, so it needs a connected
                            ' part.
                            If m_rev_law_item.m_cont_type = LawCommonCd.NoSymbolType.Cancel_Sign Or
                               m_rev_law_item.m_cont_type = LawCommonCd.NoSymbolType.Cancel_Text Then
                                If m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data.Trim.Length = 0 _
                                    Or m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data.Trim.Length = 0 Then
                                    m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data = m_rev_law_item.m_conn_lawi.m_ctxt_cont
                                    m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data = m_rev_law_item.m_ctxt_cont

                                End If

                                ' In the old/new comparison view, a part that has children and a
                                ' non-empty m_subl_chgw_list uses that string instead. This
                                ' overrides the m_ctxt_cont fill above, separately for the current
                                ' side and the revised side.
                                If m_law_view_type = LawViewType.OldNewCompare Then
                                    If Not m_rev_law_item.m_conn_lawi.m_child_list Is Nothing _
                                                           AndAlso m_rev_law_item.m_conn_lawi.m_child_list.Count > 0 AndAlso
                                                           Not m_rev_law_item.m_conn_lawi.m_subl_chgw_list Is Nothing AndAlso m_rev_law_item.m_conn_lawi.m_subl_chgw_list.Length > 0 Then

                                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data = m_rev_law_item.m_conn_lawi.m_subl_chgw_list
                                    End If

                                    If Not m_rev_law_item.m_child_list Is Nothing _
                                        AndAlso m_rev_law_item.m_child_list.Count > 0 AndAlso
                                        Not m_rev_law_item.m_subl_chgw_list Is Nothing AndAlso m_rev_law_item.m_subl_chgw_list.Length > 0 Then

                                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data = m_rev_law_item.m_subl_chgw_list
                                    End If
                                End If
                                setTitleAllRevision()

                            ElseIf revl_item.m_rev_area = LawRevPartArea.lk_Hangul Then

                                ' For the index-symbol area, a blank side is refilled from
                                ' m_indx_symb_desc. The before text is taken only when a connected
                                ' part exists; otherwise the existing before text is kept.
                                If m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data.Trim.Length = 0 _
                                Or m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data.Trim.Length = 0 Then

                                    If Not m_rev_law_item.m_conn_lawi Is Nothing Then
                                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data = m_rev_law_item.m_conn_lawi.m_indx_symb_desc
                                    End If
                                    m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data = m_rev_law_item.m_indx_symb_desc

                                End If
                                setPartRevision()
                            ElseIf is_pjjg_rev Then
                                ' Heading-level changes (Pyeon up to Jo, with no Jo in the list)
                                ' take the dedicated PJJG phrasing, which starts its own sentence
                                ' through makesNew.
                                setPJJGRevision()

                            ElseIf m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                                revl_item.m_rev_area = LawRevPartArea.lk_title Then
                                '제목부분이 해당되는 경우
                                setIndexNoAndTitleRevision()
                            ElseIf m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                                m_rev_law_item.m_indx_type = LawPartType.Jo AndAlso
                                   revl_item.m_rev_area = LawRevPartArea.lk_All Then
                                ' A whole-Jo change that is not a cancellation and not in the
                                ' title or index area is phrased by setTitleAllRevision; any other
                                ' Modify falls through to setAllRevision.
                                setTitleAllRevision()

                            Else
                                setAllRevision()
                            End If

                        ' Transfer_To, Transfer_Rest and Delegation share the setAllRevision
                        ' phrasing with generic Modify.
                        Case LawRevPartType.Transfer_To '~으로 변경

                            setAllRevision()
                        Case LawRevPartType.Transfer_Rest ' ~ 로

                            setAllRevision()
                        Case LawRevPartType.Delegation '위임

                            setAllRevision()

                        ' Copy, Tranposition_New_Create and Transposition all use setMovement,
                        ' which describes a source index and a destination index.
                        Case LawRevPartType.Copy '복사

                            setMovement()

                        Case LawRevPartType.Tranposition_New_Create '이동(New creation)

                            setMovement()

                        Case LawRevPartType.Deletion '삭제

                            ' Deletion and Creation use the heading-level variants under the same
                            ' is_pjjg_rev rule as Modify.
                            If is_pjjg_rev Then
                                setPJJGDeletion()
                            Else
                                setDeletion()
                            End If

                        Case LawRevPartType.Creation '신설
                            If is_pjjg_rev Then
                                setPJJGCreation()
                            Else
                                setCreation()
                            End If

                            ' The item's type is rewritten only after its text has been emitted,
                            ' so Creation_Basis affects later readers of the item and not the
                            ' phrase just built.
                            If m_is_prsl_comp = True Then
                                revl_item.m_rev_type = LawRevPartType.Creation_Basis
                            End If

                        Case LawRevPartType.Transposition '이동

                            setMovement()

                        Case LawRevPartType.ComeOn_NoChage '변경없음

                            ' In the current-law view, a cancelled addendum note with no change is
                            ' phrased as a title part; every other no-change item goes to
                            ' setPartRevision.
                            If m_law_view_type = LawViewType.Current AndAlso
                               m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.AdNote And
                               m_rev_law_item.m_cont_type = LawCommonCd.NoSymbolType.Cancel_Sign Then

                                setTitlePartRevision()
                            Else
                                ' The removal pass at the top guarantees non-blank before and
                                ' revised text for ComeOn_NoChage items, so these Trim calls
                                ' cannot meet Nothing.
                                If revl_item.m_rev_area = LawRevPartArea.lk_Hangul AndAlso
                                     (m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data.Trim.Length = 0 _
                                     Or m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data.Trim.Length = 0) Then

                                    If Not m_rev_law_item.m_conn_lawi Is Nothing Then
                                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data = m_rev_law_item.m_conn_lawi.m_indx_symb_desc
                                    End If
                                    m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data = m_rev_law_item.m_indx_symb_desc
                                End If

                                setPartRevision()
                            End If

                    End Select

                    ' The counter is bumped for every processed item. setMovement and setDeletion
                    ' subtract one when they emit nothing, so an empty item leaves the count
                    ' unchanged.
                    m_rev_parn_cnt += 1
                    revl_item.m_is_prn_out = True

                    ' The current item was just marked printed, so this effectively asks whether
                    ' any later item is still unprinted. When none is, the loop exits with
                    ' m_part_indx still on this item for makesNew.
                    If hasMoreContents(m_last_rev_grp.m_revl_indi_list, i) = True Then

                    Else
                        Exit For
                    End If

                End If
            Next

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally


        End Try

        Return result_Sbr
    End Function


    ''' <summary>
    ''' hangno comes from the revised part when it is not the current-law side, otherwise from its
    ''' connected part. It stays 0 unless m_rev_law_item is a Hang, so m_item_mno 2 yields "제2항으로 "
    ''' and a non-Hang yields "제0항으로 ".
    ''' </summary>
    Public Sub setEtcToHang()
        Dim hangno As Integer = 0
        '<삭제>
        '개정사유에 명령어
        If Not m_rev_law_item Is Nothing Then
            If m_rev_law_item.m_indx_type = LawPartType.Hang Then

                '아이템 항번호
                If m_rev_law_item.m_is_curr = False Then
                    hangno = m_rev_law_item.m_item_mno
                ElseIf Not m_rev_law_item.m_conn_lawi Is Nothing Then
                    hangno = m_rev_law_item.m_conn_lawi.m_item_mno
                End If
            End If
        End If
        addCommand(" 제목 외의 부분을 제" & hangno & "항으로 ")

    End Sub


    ''' <summary>
    ''' Mirror of setEtcToHang with the m_is_curr test inverted. The paragraph number precedes the
    ''' fixed text, so m_item_mno 4 yields "제4항을 제목 외의 부분으로 ".
    ''' </summary>
    Public Sub setHangToEtc()
        Dim hangno As Integer = 0
        '<신설>
        '개정사유에 명령어
        If Not m_rev_law_item Is Nothing Then
            If m_rev_law_item.m_indx_type = LawPartType.Hang Then

                '아이템 항번호
                If m_rev_law_item.m_is_curr = True Then
                    hangno = m_rev_law_item.m_item_mno
                ElseIf Not m_rev_law_item.m_conn_lawi Is Nothing Then
                    hangno = m_rev_law_item.m_conn_lawi.m_item_mno
                End If
            End If
        End If
        addCommand("제" & hangno & "항을 제목 외의 부분으로 ")

    End Sub

    ''' <summary>
    ''' 제목부분
    ''' </summary>
    Public Sub setTitlePartRevision()
        ' Title keyword, then the quoted before/after pair of the current item. No index phrase
        ' and no each-select marker are emitted.
        addCommand(DOC_COMMAND_PRESERVED_TEXT.Title & " ")
        '개정사항 해당 문장 명령어
        Dim before_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data
        Dim after_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data

        Dim rev_data As String = getPartRevionCommand(before_text, after_text, False).ToString()
        '명령어
        addCommand(rev_data)

    End Sub

#Region "개정사유 명령어 생성"

    ''' <summary>
    ''' is_all_revt only suppresses the InnerSelect marker after the index phrase; the before/after
    ''' pair and the follower merge behave the same either way.
    ''' </summary>
    Public Sub setPartRevision(Optional ByVal is_all_revt As Boolean = False)

        Try
            ' Counts items with before and revised text, scanning from the first item. The scan
            ' stops at the first item whose first revised part sits directly under a table cell.
            Dim multiRevisionCount As Integer = 0
            Dim rev_data As String = ""

            '멀티개정 및 타법명령어 처리
            For i As Integer = 0 To m_last_rev_grp.m_revl_indi_list.Count - 1

                Dim curr_rev_item As RevCommandPart = Nothing
                Dim revv_law_item As LawPart = Nothing

                curr_rev_item = m_last_rev_grp.m_revl_indi_list(i)
                If curr_rev_item.m_revv_law_list IsNot Nothing AndAlso curr_rev_item.m_revv_law_list.Count > 0 Then
                    revv_law_item = curr_rev_item.m_revv_law_list(0)
                End If


                If Not curr_rev_item.m_curr_data Is Nothing AndAlso
                   curr_rev_item.m_curr_data.Length <> 0 AndAlso
                   Not curr_rev_item.m_revv_data Is Nothing AndAlso
                   curr_rev_item.m_curr_data.Length <> 0 Then

                    If Not revv_law_item Is Nothing AndAlso
                       Not revv_law_item.m_pppp_lawi Is Nothing AndAlso
                       revv_law_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TblCell Then

                        ''부속요소인 경우 멀티명령어 처리 skip 
                        Exit For

                    Else

                        multiRevisionCount += 1

                    End If

                End If
            Next

            Dim revl_nowPart_type As LawRevPartType = Nothing
            ' The index phrase is requested as ComeOn_NoChage whatever the item's real type. In
            ' the m_is_prsl_comp case this is what makes getIndexCommand choose ConnectMidAnd.
            revl_nowPart_type = LawRevPartType.ComeOn_NoChage
            Dim revl_item As RevCommandPart = Nothing
            revl_item = m_last_rev_grp.m_revl_indi_list(m_part_indx)
            If m_law_view_type = LawViewType.OldNewCompare Then

                If revl_item.m_curr_law_list.Count = 1 Then
                    Dim law_item As LawPart = revl_item.m_curr_law_list(0)
                    If law_item.m_ctxt_type = LawCommonCd.ContextType.TblCell AndAlso
                        law_item.m_child_list IsNot Nothing AndAlso law_item.m_child_list.Count > 0 Then

                        Dim ctxt_curr As String = ""
                        For Each subitem As LawPart In law_item.m_child_list
                            If subitem.m_ctxt_type <> LawCommonCd.ContextType.TblCell Then
                                ctxt_curr &= subitem.m_subl_chgw_list.Trim
                            End If
                        Next
                    End If
                End If
            End If

            Dim indx_Sbr As System.Text.StringBuilder = Nothing
            Dim rev_message As String = ""
            ' getIndexCommand can return a builder with an empty string; the Nothing guard keeps
            ' rev_message as "" in that case.
            indx_Sbr = getIndexCommand(revl_nowPart_type)
            If Not indx_Sbr Is Nothing Then
                rev_message = indx_Sbr.ToString
            End If
            '색인한 관련사항
            addCommand(rev_message)

            ' For a single Pyeon-to-Jo part, "의" plus either the abbreviated type and PartIndexNo
            ' (when the index-symbol area changed) or PartTitle is added. This is skipped when the
            ' index phrase already ends with PartTitle, so the title word is not doubled.
            If Not m_rev_law_item Is Nothing AndAlso m_rev_law_item.m_indx_type >= LawPartType.Pyeon _
                AndAlso m_rev_law_item.m_indx_type <= LawPartType.Jo AndAlso
                revl_item.m_revv_law_list.Count = 1 AndAlso
                Not rev_message.Trim.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartTitle) Then
                addCommand("의")
                addCommand(" ")
                If DiffUtils.hasDiffArea(m_rev_law_item, LawRevPartArea.lk_Hangul) Then
                    Dim hasTitle As Boolean = False
                    Dim idxType As String = ""
                    idxType = IndexParser.getAbbrIndexTypeDesc(m_rev_law_item, hasTitle)
                    addCommand(idxType & " ")
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.PartIndexNo)
                Else
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.PartTitle)
                End If
                addCommand(" ")
            Else
                addCommand(" ")
            End If

            '관련사항 이후
            If rev_message.Replace(",", "").Trim.Length > 0 And Not m_is_prsl_comp Then
                '항수 : 있음(O), 없음(X)
                If is_all_revt OrElse (m_rev_law_item.m_indx_type = LawPartType.Jo AndAlso
                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data.Trim.StartsWith("(") And
                        m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data.Trim.EndsWith(")")) Then
                    addCommand(" ")
                Else
                    If Not DiffUtils.hasDiffArea(m_rev_law_item, LawRevPartArea.lk_Hangul) Then
                        addCommand(DOC_COMMAND_PRESERVED_TEXT.InnerSelect & " ")
                    End If
                End If
            End If


            '개정사항 해당 문장 명령어
            Dim before_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data
            Dim after_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data

            ' The item's own m_is_multi decides whether EachSelect sits between the two quotes;
            ' merged followers below always pass False.
            rev_data = getPartRevionCommand(before_text, after_text, m_last_rev_grp.m_revl_indi_list(m_part_indx).m_is_multi).ToString()
            '명령어
            addCommand(rev_data)

            ' Followers are merged only when the current item has a single effective part and is
            ' not the last item in the list.
            If hasMultiLaw() = True OrElse m_part_indx = m_last_rev_grp.m_revl_indi_list.Count - 1 Then

            Else

                'next item
                For jjj As Integer = m_part_indx + 1 To m_last_rev_grp.m_revl_indi_list.Count - 1

                    Dim curr_rev_item As RevCommandPart = Nothing

                    curr_rev_item = m_last_rev_grp.m_revl_indi_list(jjj)

                    ' Followers with a blank or missing text are passed over without ending the
                    ' scan.
                    If Not curr_rev_item.m_curr_data Is Nothing AndAlso
                       curr_rev_item.m_curr_data.Length <> 0 AndAlso
                       Not curr_rev_item.m_revv_data Is Nothing AndAlso
                       curr_rev_item.m_revv_data.Length <> 0 Then

                        ' The scan ends at the first follower that has other than one revised
                        ' part, or that differs in type, area, part (by Equals) or context type
                        ' from the current item.
                        If curr_rev_item.m_revv_law_list.Count = 1 AndAlso
                             curr_rev_item.m_rev_type = revl_item.m_rev_type AndAlso
                             curr_rev_item.m_rev_area = revl_item.m_rev_area AndAlso
                             curr_rev_item.m_revv_law_list(0).Equals(m_rev_law_item) = True AndAlso
                             curr_rev_item.m_revv_law_list(0).m_ctxt_type = m_rev_law_item.m_ctxt_type Then

                            If (curr_rev_item.m_revv_law_list(0).m_ctxt_type = m_rev_law_item.m_ctxt_type) Then
                                ' AndAlso binds tighter than OrElse, so the index types must match
                                ' and then either both parts sit under a Bu_Sub LawPart, or the
                                ' follower is a LawPart with the same m_item_mno and m_item_sno.
                                If curr_rev_item.m_revv_law_list(0).m_indx_type = m_rev_law_item.m_indx_type AndAlso
                                    (Not curr_rev_item.m_revv_law_list(0).m_pppp_lawi Is Nothing AndAlso
                                curr_rev_item.m_revv_law_list(0).m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                                curr_rev_item.m_revv_law_list(0).m_pppp_lawi.m_indx_type = LawPartType.Bu_Sub AndAlso
                                                Not m_rev_law_item.m_pppp_lawi Is Nothing AndAlso
                                                m_rev_law_item.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                                                m_rev_law_item.m_pppp_lawi.m_indx_type = LawPartType.Bu_Sub _
                                    OrElse
                                    curr_rev_item.m_revv_law_list(0).m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                                        curr_rev_item.m_revv_law_list(0).m_item_mno = m_rev_law_item.m_item_mno AndAlso
                                        curr_rev_item.m_revv_law_list(0).m_item_sno = m_rev_law_item.m_item_sno) Then

                                    ' The trailing space is dropped so the comma attaches directly
                                    ' to the previous quote.
                                    If m_last_rev_grp.m_rev_indi_sbr.ToString.EndsWith(" ") Then
                                        m_last_rev_grp.m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
                                    End If
                                    ' The merged text goes to the leading item's m_rev_indi,
                                    ' because m_part_indx still points at it; the follower's own
                                    ' m_rev_indi is not touched.
                                    addCommand(", ")

                                    '개정사항 해당 문장 명령어
                                    before_text = curr_rev_item.m_curr_data
                                    after_text = curr_rev_item.m_revv_data

                                    rev_data = getPartRevionCommand(before_text, after_text, False).ToString()
                                    '명령어
                                    addCommand(rev_data)
                                    ' Marking the follower printed makes makesDiffCommand skip it,
                                    ' so it neither emits a second phrase nor advances
                                    ' m_rev_parn_cnt.
                                    curr_rev_item.m_is_prn_out = True
                                End If

                            Else

                                addCommand(", ")

                                '개정사항 해당 문장 명령어
                                before_text = curr_rev_item.m_curr_data
                                after_text = curr_rev_item.m_revv_data

                                rev_data = getPartRevionCommand(before_text, after_text, False).ToString()
                                '명령어
                                addCommand(rev_data)
                                curr_rev_item.m_is_prn_out = True
                            End If

                        Else
                            Exit For
                        End If

                    End If
                Next


            End If

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 전부/일부개정시
    ''' </summary>
    Public Sub setAllRevision()
        Dim indx_sbr As String = ""
        Dim rev_text As String = ""

        ' The index phrase is right-trimmed so the particle appended next attaches to it directly.
        indx_sbr = getIndexCommand(LawRevPartType.Modify).ToString
        addCommand(UtilString.TrimRight(indx_sbr))


        '제1조, 제2조제1항, 제3조제1항제3호

        rev_text = m_last_rev_grp.m_rev_indi_sbr.ToString

        ' The particle is chosen from the whole group text accumulated so far, which by now ends
        ' with the index phrase. getPostPosition returns only the particle, not the text.
        rev_text = ContextContentsUtil.getPostPosition(rev_text, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
        addCommand(rev_text)

        Dim diff_param As DiffProps
        '1. 개정법령 확인
        '2. 현재법령 확인 
        'nn조 개정 => nn조n호 개정
        diff_param = Nothing
        ' The diff properties for the whole part decide whether the header/tail split case below
        ' applies.
        diff_param = DiffUtils.getDiffProp(m_rev_law_item, LawRevPartType.Modify, LawRevPartArea.lk_Entire, False)

        ' This case applies when both sides are split into header and tail, but the first
        ' m_rrtl_list entries differ in m_hdtl_type and the diff area lies between lk_Lint and
        ' lk_Lobok. The area description plus krRO particle, " 하여 " and AsBelow are emitted, and
        ' the method returns early without EachSelect.
        If (Not m_rev_law_item.m_conn_lawi Is Nothing _
            AndAlso m_rev_law_item.m_hdtl_split = True _
            AndAlso m_rev_law_item.m_conn_lawi.m_hdtl_split = True _
            AndAlso m_rev_law_item.m_rrtl_list.Count > 0 _
            AndAlso m_rev_law_item.m_conn_lawi.m_rrtl_list.Count > 0 _
            AndAlso Not m_rev_law_item.m_rrtl_list(0).m_hdtl_type = m_rev_law_item.m_conn_lawi.m_rrtl_list(0).m_hdtl_type) AndAlso Not diff_param Is Nothing Then

            If (diff_param.diffArea >= LawRevPartArea.lk_Lint AndAlso diff_param.diffArea <= LawRevPartArea.lk_Lobok) Then

                Dim centerName As String = ""
                centerName = UtilContents.getRevisionAreaDesc(m_rev_law_item.m_rrtl_list(0).m_hdtl_type, "")
                indx_sbr = ContextContentsUtil.getPostPosition(centerName, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krRO)
                indx_sbr = centerName & indx_sbr & " 하여 "
                addCommand(indx_sbr)

                addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelow & " ")
                Return
            End If

        End If

        '각각 선택
        If hasMultiLaw() Then
            addCommand(DOC_COMMAND_PRESERVED_TEXT.EachSelect & " ")
        End If

        ' AsBelow is used in the current-law view or for a part that has a parent; a top-level
        ' part in the other views gets AsBelowAttached.
        If m_law_view_type = LawViewType.Current Or Not m_rev_law_item.m_pppp_lawi Is Nothing Then
            addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelow & " ")
        Else
            addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached & " ")
        End If

    End Sub

    Public Sub setIndexNoAndTitleRevision()
        Dim indx_sbr As String = ""
        Dim hasTitle As Boolean = False
        Dim rev_tarType As String = ""

        ' Index phrase plus "의", then the abbreviated type with PartIndexNo, and " 및 " PartTitle
        ' only when the title is modified as well.
        indx_sbr = getIndexCommand(LawRevPartType.Modify).ToString
        addCommand(UtilString.TrimRight(indx_sbr) & "의 ")

        rev_tarType = IndexParser.getAbbrIndexTypeDesc(m_rev_law_item, hasTitle)
        addCommand(rev_tarType & " ")
        addCommand(DOC_COMMAND_PRESERVED_TEXT.PartIndexNo)
        If DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Modify, LawRevPartArea.lk_title, Nothing) Then
            indx_sbr = " 및 " & DOC_COMMAND_PRESERVED_TEXT.PartTitle
            addCommand(indx_sbr)
        End If

        ' The particle again follows the full accumulated text, so it matches whichever word was
        ' appended last.
        indx_sbr = m_last_rev_grp.m_rev_indi_sbr.ToString
        indx_sbr = ContextContentsUtil.getPostPosition(indx_sbr, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
        addCommand(indx_sbr)
        addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelow & " ")

    End Sub

    Public Sub setTitleAllRevision()
        ' The Do/Exit Do runs the body at most once and only when the index-symbol area has no
        ' diff; when it does, nothing is emitted for this item.
        Do While (DiffUtils.hasDiffArea(m_rev_law_item, LawRevPartArea.lk_Hangul) = False)

            Dim indx_part As String
            Dim rev_data As String = ""
            '"제n조제n항제n호n목"
            If m_law_view_type = LawViewType.Current Or m_law_view_type = LawViewType.Revision Then
                If Not m_rev_law_item Is Nothing AndAlso m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.AdNote AndAlso
                    m_rev_law_item.m_cont_type = LawCommonCd.NoSymbolType.Cancel_Sign Then

                    indx_part = getIndexCommand(LawRevPartType.Modify).ToString
                    addCommand(indx_part)

                    If m_law_view_type = LawViewType.Current Then
                        addCommand(DOC_COMMAND_PRESERVED_TEXT.Title & " ")
                    Else
                        Dim rootLaw As LawPart = m_rev_law_item.getRootLaw()
                        If Not rootLaw Is Nothing AndAlso Not rootLaw.m_ctxt_cont Is Nothing Then
                            addCommand(rootLaw.m_ctxt_cont & " ")
                        Else
                            addCommand("부칙 ")
                        End If
                    End If


                ElseIf Not m_rev_law_item Is Nothing AndAlso m_rev_law_item.m_ctxt_type = LawCommonCd.ContextType.LawPart AndAlso
                    m_rev_law_item.m_indx_type <= LawPartType.Jo Then
                    '목,호,항이 아닌 조문, 장, 절 등
                    indx_part = getIndexCommand(LawRevPartType.Modify).ToString
                    addCommand(UtilString.TrimRight(indx_part))

                    Dim bIsTitleTail As Boolean = indx_part.Trim().EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartTitle)
                    If bIsTitleTail = False AndAlso m_rev_law_item.m_indx_type <= LawPartType.Jo AndAlso m_rev_law_item.m_indx_type >= LawPartType.Pyeon Then
                        addCommand("의 ")

                        addCommand(DOC_COMMAND_PRESERVED_TEXT.PartTitle)
                        addCommand(" ")
                    Else
                        addCommand(" ")
                    End If

                Else
                    ' The third argument makes getIndexCommand return only the connector, leaving
                    ' the index wording to the Title or root text that follows.
                    indx_part = getIndexCommand(LawRevPartType.Modify, , True).ToString
                    addCommand(indx_part)

                    If m_law_view_type = LawViewType.Current Then
                        addCommand(DOC_COMMAND_PRESERVED_TEXT.Title & " ")
                    Else
                        Dim rootLaw As LawPart = Nothing
                        rootLaw = m_rev_law_item.getRootLaw()
                        If Not rootLaw Is Nothing AndAlso Not rootLaw.m_ctxt_cont Is Nothing Then
                            addCommand(rootLaw.m_ctxt_cont & " ")
                        Else
                            addCommand("부칙 ")
                        End If
                    End If

                End If

            ElseIf m_law_view_type = LawViewType.OldNewCompare Then ' new/old 비교표
                ' The comparison views emit only the connector, then the upper index description
                ' built from the first entry of getParentLawList(False, True), or from Nothing
                ' when that list is empty.
                indx_part = getIndexCommand(LawRevPartType.Modify, , True).ToString
                addCommand(indx_part)

                '상위항목 숫자
                Dim uppIdx_ctxt As String = ""
                If Not m_rev_law_item.getParentLawList(False, True) Is Nothing AndAlso m_rev_law_item.getParentLawList(False, True).Count > 0 Then
                    uppIdx_ctxt = IndexParser.getUpperIndexDesc(m_rev_law_item, LawRevPartType.Modify, m_rev_law_item.getParentLawList(False, True)(0), -1, LawCommonCd.ContextType.AdNote, True, False, False)
                Else
                    uppIdx_ctxt = IndexParser.getUpperIndexDesc(m_rev_law_item, LawRevPartType.Modify, Nothing, -1, LawCommonCd.ContextType.AdNote, True, False, False)
                End If

                addCommand(UtilString.TrimRight(uppIdx_ctxt) & " ")

                ' InnerSelect follows when the part has children without a child diff, and for a
                ' childless part (or one with a child diff) only when its content is cancelled
                ' text.
                If m_rev_law_item.m_child_list Is Nothing OrElse m_rev_law_item.m_child_list.Count <= 0 OrElse
                    m_rev_law_item.m_has_child_diff = True Then
                    If m_rev_law_item.m_cont_type = LawCommonCd.NoSymbolType.Cancel_Text Then
                        addCommand(DOC_COMMAND_PRESERVED_TEXT.InnerSelect & " ")
                    End If

                Else
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.InnerSelect & " ")
                End If
            ElseIf m_law_view_type = LawViewType.ThreeStageCompare Then

                ' Same as the old/new comparison branch but without InnerSelect, and without
                ' right-trimming the upper index text.
                indx_part = getIndexCommand(LawRevPartType.Modify, , True).ToString
                addCommand(indx_part)

                '상위항목 숫자
                Dim uppIdx_ctxt As String = ""
                If Not m_rev_law_item.getParentLawList(False, True) Is Nothing AndAlso m_rev_law_item.getParentLawList(False, True).Count > 0 Then
                    uppIdx_ctxt = IndexParser.getUpperIndexDesc(m_rev_law_item, LawRevPartType.Modify, m_rev_law_item.getParentLawList(False, True)(0), -1, LawCommonCd.ContextType.AdNote, True, False, False)
                Else
                    uppIdx_ctxt = IndexParser.getUpperIndexDesc(m_rev_law_item, LawRevPartType.Modify, Nothing, -1, LawCommonCd.ContextType.AdNote, True, False, False)
                End If

                addCommand(uppIdx_ctxt & " ")
            End If

            ' Every branch ends with the quoted before/after pair of the current item.
            Dim before_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_curr_data
            Dim after_text As String = m_last_rev_grp.m_revl_indi_list(m_part_indx).m_revv_data

            rev_data = getPartRevionCommand(before_text, after_text, False).ToString()
            '명령어
            addCommand(rev_data)

            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' 이동 시
    ''' </summary>
    Private Sub setMovement()
        '<이동, 타법이동>
        '현재조문에 명령어
        Dim indx_part As String = ""
        Dim indx_data As String = ""

        ' With isRevision True, getIndexCommand may prefix a connector and describes the source.
        ' The second call, without it, takes the transposition branch: there the last law is the
        ' connected part of the item's last revised part, and no connector is built.
        indx_part = getIndexCommand(LawRevPartType.Transposition, True).ToString

        If indx_part.EndsWith(" ") Then
            indx_part = UtilString.TrimRight(indx_part)
        End If
        indx_data = getIndexCommand(LawRevPartType.Transposition).ToString.Trim

        ' An empty destination cancels the whole phrase, and the counter is decremented to undo
        ' the increment makesDiffCommand adds afterwards.
        If indx_data.Trim.Length = 0 Then
            m_rev_parn_cnt -= 1
            Exit Sub
        End If
        addCommand(indx_part)

        ' The source gets a krEUL particle and the destination a krRO particle, with EachSelect
        ' between them when several parts move.
        indx_part = ContextContentsUtil.getPostPosition(indx_part, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
        addCommand(indx_part)

        If hasMultiLaw() Then
            addCommand(DOC_COMMAND_PRESERVED_TEXT.EachSelect & " ")
        End If

        addCommand(indx_data)

        indx_part = ContextContentsUtil.getPostPosition(indx_data, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krRO) & " "
        addCommand(indx_part)

    End Sub
#End Region

#Region "개정사유 명령어 생성 – 삭제"
    Public Sub setDeletion()
        '<삭제>
        '개정사유에 명령어
        If m_rev_law_item.m_conn_lawi Is Nothing Then
            ' A deletion needs the connected current-law part. Without it nothing is emitted and
            ' the counter is decremented to undo the increment that follows.
            m_rev_parn_cnt -= 1
            Exit Sub
        End If

        Dim indx_part As String = ""
        Dim rev_now As Boolean = False

        '근거규정 여부 체크
        If m_is_prsl_comp = True Then
            rev_now = True
        End If

        ' When the part also has a Transposition diff, the index is requested in revision mode
        ' regardless of m_is_prsl_comp.
        If DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Transposition) Then
            indx_part = getIndexCommand(LawRevPartType.Deletion, True).ToString
        Else
            indx_part = getIndexCommand(LawRevPartType.Deletion, rev_now).ToString
        End If
        addCommand(indx_part)


        ' The trailing space is removed so the particle chosen from the accumulated text attaches
        ' to it without a gap.
        If m_last_rev_grp.m_rev_indi_sbr.ToString.EndsWith(" ") Then
            m_last_rev_grp.m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
        End If

        indx_part = ContextContentsUtil.getPostPosition(m_last_rev_grp.m_rev_indi_sbr.ToString, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
        addCommand(indx_part)

        '각각선택을 표시 (not for the 각 호 deleted together, as setCreation)
        If hasMultiLaw() AndAlso Not New LawEditor.Util.Com.RevisionOthrUtil().isNewLawAllHo(m_rev_law_item) Then
            addCommand(DOC_COMMAND_PRESERVED_TEXT.EachSelect & " ")
        End If

        ''nn 삭제되었다. 
        addCommand(DOC_COMMAND_PRESERVED_TEXT.Deletion)

    End Sub
#End Region

#Region "개정사유 명령어 생성 – 신설"

    ''' <summary>
    ''' [신설의 경우]
    ''' 변경이 있는 경우
    ''' 이동/삭제/신설을 제외한
    ''' rev_area lk_all  및 lk_title 
    ''' </summary>
    Public Function setCreation() As System.Text.StringBuilder

        ' The returned builder stays empty; all output is produced through addCommand.
        Dim result_Sbr As System.Text.StringBuilder = Nothing
        result_Sbr = New System.Text.StringBuilder

        Try
            Dim indx_sbr As String = ""
            Dim indx_part As String = ""

            indx_part = getIndexCommand(LawRevPartType.Creation).ToString
            addCommand(indx_part)

            ' In the m_is_prsl_comp case, only the index, particle and Creation are emitted, with
            ' no EachSelect and no AsBelow wording.
            If m_is_prsl_comp = True Then
                ' The group builder is rebuilt without trailing spaces so the krEUL particle
                ' follows the index text directly.
                m_last_rev_grp.m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
                indx_sbr = m_last_rev_grp.m_rev_indi_sbr.ToString
                indx_sbr = ContextContentsUtil.getPostPosition(indx_sbr, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
                addCommand(indx_sbr)

                addCommand(DOC_COMMAND_PRESERVED_TEXT.Creation)

                If DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Modify) _
                    OrElse
                    DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Creation) _
                    OrElse
                    DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Deletion) _
               Then

                End If
            Else
                m_last_rev_grp.m_rev_indi_sbr = New Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
                indx_sbr = m_last_rev_grp.m_rev_indi_sbr.ToString
                indx_sbr = ContextContentsUtil.getPostPosition(indx_sbr, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
                addCommand(indx_sbr)

                Dim rev_utill As New LawEditor.Util.Com.RevisionOthrUtil
                ' When isNewLawAllHo holds for the part, EachSelect is omitted even for several
                ' parts.
                If rev_utill.isNewLawAllHo(m_rev_law_item) = True Then

                Else
                    If hasMultiLaw() Then
                        addCommand(DOC_COMMAND_PRESERVED_TEXT.EachSelect & " ")
                    End If
                End If

                ' The same AsBelow or AsBelowAttached choice as in setAllRevision applies.
                If m_law_view_type = LawViewType.Current Or Not m_rev_law_item.m_pppp_lawi Is Nothing Then
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelow & " ")
                Else
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached & " ")
                End If

                addCommand(DOC_COMMAND_PRESERVED_TEXT.Creation)

            End If
        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally

        End Try

        Return result_Sbr
    End Function
#End Region

#End Region

#Region "개정사유 반영로직 관련"

    ''' <summary>
    ''' Closes the current sentence. EndOf is appended to the group text and to the item at
    ''' m_part_indx, but only when the group text is not blank, so calling it before anything was
    ''' emitted does nothing.
    ''' </summary>
    Public Sub makesNew()
        If Not m_last_rev_grp Is Nothing Then
            If m_last_rev_grp.m_rev_indi_sbr.ToString.Trim.Length > 0 Then

                m_last_rev_grp.m_rev_indi_sbr.Append(DOC_COMMAND_PRESERVED_TEXT.EndOf)

                Dim rev_data As RevCommandPart = Nothing
                rev_data = m_last_rev_grp.m_revl_indi_list(m_part_indx)

                rev_data.m_rev_indi &= DOC_COMMAND_PRESERVED_TEXT.EndOf

                ' Nothing assigned to an Integer is 0, so the connector alternation restarts for
                ' the next sentence.
                m_rev_parn_cnt = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the group text is still blank, the builder is replaced and the phrase's leading spaces
    ''' are removed, so the sentence starts with a word.
    ''' </summary>
    Public Sub addCommand(ByVal innn_revl As String)

        If m_last_rev_grp.m_rev_indi_sbr.ToString.Trim.Length = 0 Then
            m_last_rev_grp.m_rev_indi_sbr = New System.Text.StringBuilder
            If innn_revl.StartsWith(" ") Then
                innn_revl = UtilString.TrimLeft(innn_revl)
            End If
        End If

        ' Leading and trailing runs of spaces collapse to one. A leading space is then dropped
        ' when the text already ends with one. Example: text "A " plus " B  " gives " B ", then "B
        ' ", so the result is "A B ".
        If innn_revl.StartsWith(" ") Then
            innn_revl = " " & UtilString.TrimLeft(innn_revl)
        End If

        If innn_revl.EndsWith(" ") Then
            innn_revl = UtilString.TrimRight(innn_revl) & " "
        End If

        If m_last_rev_grp.m_rev_indi_sbr.ToString.EndsWith(" ") AndAlso
            innn_revl.StartsWith(" ") Then

            innn_revl = UtilString.TrimLeft(innn_revl)
        End If


        Dim rev_data As RevCommandPart = Nothing
        rev_data = m_last_rev_grp.m_revl_indi_list(m_part_indx)

        Dim ConnectWith_1 As String = DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1
        Dim ConnectWith_2 As String = DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2

        ' A phrase starting with ConnectWith_1 or ConnectWith_2 is split between items. The
        ' connector is appended to the previous item's m_rev_indi, and the rest replaces (not
        ' extends) the current item's m_rev_indi.
        If innn_revl.StartsWith(ConnectWith_1) Or innn_revl.StartsWith(ConnectWith_2) Then

            ' For the first item, or a single-item list, a connector-led phrase does not reach any
            ' item's m_rev_indi; it is added only to the group text below.
            If m_part_indx > 0 And m_last_rev_grp.m_revl_indi_list.Count > 1 Then

                Dim rsltv_rev_data As RevCommandPart = Nothing
                rsltv_rev_data = m_last_rev_grp.m_revl_indi_list(m_part_indx - 1)

                If innn_revl.StartsWith(ConnectWith_1) Then
                    rsltv_rev_data.m_rev_indi &= ConnectWith_1
                    rev_data.m_rev_indi = UtilString.TrimLeft(UtilString.ReplaceFirst(innn_revl, ConnectWith_1, "", 0))
                ElseIf innn_revl.StartsWith(ConnectWith_2) Then
                    rsltv_rev_data.m_rev_indi &= ConnectWith_2
                    rev_data.m_rev_indi = UtilString.TrimLeft(UtilString.ReplaceFirst(innn_revl, ConnectWith_2, "", 0))
                End If
            End If
        Else
            rev_data.m_rev_indi &= innn_revl
        End If

        If Not m_last_rev_grp Is Nothing Then
            ' The group text always receives the whole phrase, connector included, unlike the
            ' per-item texts above.
            m_last_rev_grp.m_rev_indi_sbr.Append(innn_revl)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any item from fromindex to the end is not yet printed, and False when
    ''' fromindex is at or past Count. Example: flags [True, True, False] from index 1 gives True.
    ''' </summary>
    Public Function hasMoreContents(ByVal rev_list As List(Of RevCommandPart),
                                    ByVal fromindex As Integer) As Boolean
        Dim has_more As Boolean = False

        Do While fromindex < rev_list.Count
            For i As Integer = fromindex To rev_list.Count - 1
                If rev_list(i).m_is_prn_out = False Then
                    has_more = True
                    Exit Do
                End If
            Next
            Exit Do
        Loop

        Return has_more
    End Function

    ''' <summary>
    ''' Returns the last revised part of the item before m_part_indx. It returns Nothing at the
    ''' first item or when that item has no revised parts.
    ''' </summary>
    Public Function getlastindexLaw() As LawPart
        Dim result As LawPart = Nothing

        If m_part_indx > 0 Then
            Dim rev_data As RevCommandPart = Nothing
            rev_data = m_last_rev_grp.m_revl_indi_list(m_part_indx - 1)

            If Not rev_data Is Nothing AndAlso
               Not rev_data.m_revv_law_list Is Nothing AndAlso
               rev_data.m_revv_law_list.Count > 0 Then

                result = rev_data.m_revv_law_list(rev_data.m_revv_law_list.Count - 1)

            End If
        End If

        Return result

    End Function


    ''' <summary>
    ''' 멀티 조문
    ''' 1 따로 개정사항이 존재 한다면 return true
    ''' </summary>
    Public Function hasMultiLaw() As Boolean
        Dim result As Boolean = False

        result = False

        Dim rev_data As RevCommandPart = Nothing
        rev_data = m_last_rev_grp.m_revl_indi_list(m_part_indx)

        If rev_data.m_revv_law_list Is Nothing = False AndAlso
            rev_data.m_revv_law_list.Count > 1 Then

            result = True
            If rev_data.m_revv_law_list(0).m_indx_type < LawPartType.Jo And
                rev_data.m_revv_law_list(0).m_indx_type >= LawPartType.Pyeon Then
                result = False
                For i As Integer = 1 To rev_data.m_revv_law_list.Count - 1
                    If rev_data.m_revv_law_list(i).m_indx_type >= LawPartType.Jo Then
                        result = True
                        Exit For
                    End If
                Next
            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' dropUnpairedMarks runs first and rewrites both texts by reference, so the quotes and both
    ''' particles all use the reduced text.
    ''' </summary>
    Private Function getPartRevionCommand(ByVal before_text As String, ByVal after_text As String, ByVal isMulti As Boolean) As System.Text.StringBuilder
        Dim result_Sbr As System.Text.StringBuilder = Nothing
        result_Sbr = New System.Text.StringBuilder
        Dim rev_text As String = ""
        dropUnpairedMarks(before_text, after_text)

        ' Before text uses the row 4 mark tags and after text the row 5 tags, each fully trimmed
        ' and wrapped in the ChrW quote characters.
        rev_text = ChrW(&H201C) & RevisionResouce.REV_MARKTAG_PAIR(4, 0) & UtilString.TrimAll(before_text) & RevisionResouce.REV_MARKTAG_PAIR(4, 1) & ChrW(&H201D)
        result_Sbr.Append(rev_text)

        ' Particles are chosen from the texts themselves: krEUL after the before text, krRO after
        ' the after text. EachSelect sits between the two quotes when isMulti is set.
        rev_text = ContextContentsUtil.getPostPosition(before_text, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " "
        result_Sbr.Append(rev_text)

        If isMulti Then
            result_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.EachSelect & " ")
        End If

        rev_text = ChrW(&H201C) & RevisionResouce.REV_MARKTAG_PAIR(5, 0) & UtilString.TrimAll(after_text) & RevisionResouce.REV_MARKTAG_PAIR(5, 1) & ChrW(&H201D)
        result_Sbr.Append(rev_text)

        rev_text = ContextContentsUtil.getPostPosition(after_text, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krRO)
        result_Sbr.Append(rev_text)
        result_Sbr.Append(" ")

        Return result_Sbr
    End Function

    ''' <summary>
    ''' A bracket or quote mark at the start or the end of both changed pieces whose pair stands
    ''' outside them is left out of their quotation: “책무”, not “책무)”, for "(운영자의 책무)".
    ''' </summary>
    Private Shared Sub dropUnpairedMarks(ByRef before_text As String, ByRef after_text As String)
        ' Each pair index is checked once against both texts, start before end, and at most one
        ' end is stripped per pair. Each pass reads the already-reduced texts, so marks of several
        ' pairs can be removed in turn.
        For indx As Integer = 0 To SymbolDefined.BRACE_PAIR_SINGLE_OPEN.Length - 1
            Dim open As String = SymbolDefined.BRACE_PAIR_SINGLE_OPEN(indx), close As String = SymbolDefined.BRACE_PAIR_SINGLE_CLOSE(indx)
            Dim before As String = before_text.Trim, after As String = after_text.Trim
            ' Split counts occurrences, with a length one more than the count. A mark is surplus
            ' when it occurs more often than its partner, and texts of one character are never
            ' stripped. Example with "(" and ")": "책무)" has Split(")") length 2 and Split("(")
            ' length 1, so it is surplus.
            Dim surplus = Function(text As String, mark As String, other As String) text.Length > 1 AndAlso text.Split(mark).Length > text.Split(other).Length
            If before.StartsWith(open) AndAlso after.StartsWith(open) AndAlso surplus(before, open, close) AndAlso surplus(after, open, close) Then
                before_text = before.Substring(open.Length)
                after_text = after.Substring(open.Length)
            ElseIf before.EndsWith(close) AndAlso after.EndsWith(close) AndAlso surplus(before, close, open) AndAlso surplus(after, close, open) Then
                before_text = before.Substring(0, before.Length - close.Length)
                after_text = after.Substring(0, after.Length - close.Length)
            End If
        Next
    End Sub

    Private Sub setPJJGRevision()
        ' A heading-level change starts its own sentence, so the text built so far is closed
        ' first.
        makesNew()

        Dim revv_text As String
        Dim curr_text As String
        Dim indx_desc As String = ""
        Dim hasTitle As Boolean
        Dim part_text As String
        Dim prefix_text As String = ""

        ' The index description comes from IndexParser directly, so no connector from
        ' getIndexCommand precedes it.
        indx_desc = IndexParser.getLawIndexDesc(m_rev_law_item, False, False)
        addCommand(prefix_text & indx_desc & "의 ")

        curr_text = ""
        revv_text = ""
        part_text = ""
        hasTitle = False

        ' Three cases: an index-symbol change quotes m_indx_symb_desc under PartIndexNo; a title
        ' change quotes m_ctxt_cont under PartIndexNo and PartTitle; anything else quotes
        ' m_indx_else under PartTitle. A missing text stays "".
        If DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Modify, LawRevPartArea.lk_Hangul, Nothing) Then
            part_text = IndexParser.getAbbrIndexTypeDesc(m_rev_law_item, hasTitle) & " "
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_conn_lawi Is Nothing AndAlso
               Not m_rev_law_item.m_conn_lawi.m_indx_symb_desc Is Nothing Then
                curr_text = m_rev_law_item.m_conn_lawi.m_indx_symb_desc.Trim
            End If
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_indx_symb_desc Is Nothing Then
                revv_text = m_rev_law_item.m_indx_symb_desc.Trim
            End If
            part_text = part_text & DOC_COMMAND_PRESERVED_TEXT.PartIndexNo & " "

        ElseIf DiffUtils.hasDiffType(m_rev_law_item, LawRevPartType.Modify, LawRevPartArea.lk_title, Nothing) Then
            part_text = IndexParser.getAbbrIndexTypeDesc(m_rev_law_item, hasTitle) & " "
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_conn_lawi Is Nothing AndAlso
               Not m_rev_law_item.m_conn_lawi.m_ctxt_cont Is Nothing Then
                curr_text = m_rev_law_item.m_conn_lawi.m_ctxt_cont.Trim
            End If
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_ctxt_cont Is Nothing Then
                revv_text = m_rev_law_item.m_ctxt_cont.Trim
            End If
            part_text = part_text & DOC_COMMAND_PRESERVED_TEXT.PartIndexNo & " 및 " & DOC_COMMAND_PRESERVED_TEXT.PartTitle & " "

        Else
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_conn_lawi Is Nothing AndAlso
               Not m_rev_law_item.m_conn_lawi.m_indx_else Is Nothing Then
                curr_text = m_rev_law_item.m_conn_lawi.m_indx_else.Trim
            End If
            If Not m_rev_law_item Is Nothing AndAlso Not m_rev_law_item.m_indx_else Is Nothing Then
                revv_text = m_rev_law_item.m_indx_else.Trim
            End If
            part_text = DOC_COMMAND_PRESERVED_TEXT.PartTitle & " "
        End If

        addCommand(part_text)
        addCommand(getPartRevionCommand(curr_text, revv_text, False).ToString)
    End Sub

    ''' <summary>
    ''' The position is described relative to the next Jo, skipping forward along m_next_lawi to the
    ''' first one with m_is_exist_ori. If the chain ends first, the last Jo reached is used anyway.
    ''' </summary>
    Private Sub setPJJGCreation()
        Dim indx_desc As String
        Dim jo_item As LawPart = Nothing

        indx_desc = ""
        jo_item = IndexParser.getNextJoIndex(m_rev_law_item)
        If Not jo_item Is Nothing Then
            Do While Not jo_item.m_is_exist_ori
                If jo_item.m_next_lawi Is Nothing Then
                    Exit Do
                End If
                jo_item = jo_item.m_next_lawi
            Loop

            ' A next Jo that is itself newly created cannot anchor the position, so indx_desc
            ' stays empty and the previous Jo is tried instead.
            If Not DiffUtils.hasDiffType(jo_item, LawRevPartType.Creation, LawRevPartArea.lk_None, Nothing) Then
                indx_desc = IndexParser.getLawIndexDesc(jo_item, False, False)
            End If
        End If

        ' makesNew runs after the lookups but before the first addCommand, so this creation always
        ' opens a new sentence.
        makesNew()

        ' With a next Jo the phrase reads index plus PrePosition; otherwise previous Jo plus
        ' NextPosition. With neither, no position phrase is written.
        If indx_desc.Length > 0 Then
            addCommand(indx_desc & " ")
            addCommand(DOC_COMMAND_PRESERVED_TEXT.PrePosition & " ")
        Else
            jo_item = DiffUtils.getPreviousJoIndex(m_rev_law_item)
            If Not jo_item Is Nothing Then
                indx_desc = IndexParser.getLawIndexDesc(jo_item, False, False)
                If indx_desc.Length > 0 Then
                    addCommand(indx_desc & " ")
                    addCommand(DOC_COMMAND_PRESERVED_TEXT.NextPosition & " ")
                End If
            End If
        End If

        addCommand(IndexParser.ITEM_TYPE_NAME(m_rev_law_item.m_indx_type) & " ")
        addCommand(DOC_COMMAND_PRESERVED_TEXT.PartIndexNoAndTitle)
        addCommand(ContextContentsUtil.getPostPosition(DOC_COMMAND_PRESERVED_TEXT.PartIndexNoAndTitle, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " ")
        addCommand(DOC_COMMAND_PRESERVED_TEXT.AsBelow & " ")
        addCommand(DOC_COMMAND_PRESERVED_TEXT.Creation)
    End Sub

    ''' <summary>
    ''' Positions are found from the connected current-law part, since the deleted part no longer
    ''' exists on the revised side; m_conn_lawi is required here.
    ''' </summary>
    Private Sub setPJJGDeletion()
        Dim indx_desc As String
        Dim jo_item As LawPart = Nothing

        ' The candidate is the next Jo with m_is_exist_ori, or else the connected part's next
        ' sibling, or else the connected part itself.
        jo_item = IndexParser.getNextJoIndex(m_rev_law_item.m_conn_lawi)
        If Not jo_item Is Nothing Then
            Do While Not jo_item.m_is_exist_ori
                If jo_item.m_next_lawi Is Nothing Then
                    Exit Do
                End If
                jo_item = jo_item.m_next_lawi
            Loop
        ElseIf Not m_rev_law_item.m_conn_lawi.m_next_lawi Is Nothing Then
            jo_item = m_rev_law_item.m_conn_lawi.m_next_lawi
        Else
            jo_item = m_rev_law_item.m_conn_lawi
        End If

        indx_desc = IndexParser.getLawIndexDesc(jo_item, False, False)

        makesNew()

        ' An empty description falls back to the previous Jo with NextPositionEx. If that is also
        ' missing, a bare space and NextPositionEx are still emitted.
        If indx_desc.Length > 0 Then
            addCommand(indx_desc & " ")
            addCommand(DOC_COMMAND_PRESERVED_TEXT.PrePositionEx & " ")
        ElseIf Not jo_item Is Nothing Then
            jo_item = DiffUtils.getPreviousJoIndex(jo_item)
            If Not jo_item Is Nothing Then
                indx_desc = IndexParser.getLawIndexDesc(jo_item, False, False)
            End If
            addCommand(indx_desc & " ")
            addCommand(DOC_COMMAND_PRESERVED_TEXT.NextPositionEx & " ")
        End If

        ' The deleted text is the connected part's m_ctxt_cont, quoted with the row 4 tags and
        ' followed by its krEUL particle and Deletion.
        Me.addCommand(ChrW(&H201C) & RevisionResouce.REV_MARKTAG_PAIR(4, 0) & UtilString.TrimAll(m_rev_law_item.m_conn_lawi.m_ctxt_cont) & RevisionResouce.REV_MARKTAG_PAIR(4, 1) & ChrW(&H201D))
        addCommand(ContextContentsUtil.getPostPosition(m_rev_law_item.m_conn_lawi.m_ctxt_cont, APPEND_JOSA_TRANS_PAIR, ContextContentsUtil.enumJosaType.krEUL) & " ")
        addCommand(DOC_COMMAND_PRESERVED_TEXT.Deletion)
    End Sub

    Public Function getIndexCommand(ByVal innn_rev_type As LawRevPartType,
                                    Optional ByVal isRevision As Boolean = False,
                                    Optional ByVal opt_need_only_conj As Boolean = False) As System.Text.StringBuilder
        Dim result_Sbr As System.Text.StringBuilder = Nothing
        Dim is_multi As Boolean
        Dim index_finder As CommandIndexFinder = Nothing
        Dim last_law As LawPart
        Dim conj_Sbr As New System.Text.StringBuilder

        last_law = Nothing
        is_multi = False
        Dim curr_rev_item As RevCommandPart = Nothing

        ' The finder is built from the fields as they stand at this call, so the cursor and
        ' counter must already be set for the current item.
        index_finder = New CommandIndexFinder(m_rev_core_data, m_last_rev_grp, m_rev_law_item, m_law_view_type, m_part_indx, m_rev_parn_cnt, m_is_prsl_comp, m_is_prsl_comp)
        curr_rev_item = m_last_rev_grp.m_revl_indi_list(m_part_indx)

        Try
            ' A connector is built only after the first item, for every type except Transposition
            ' unless isRevision is set. It also needs a previous item with revised parts and
            ' non-blank group text.
            If m_part_indx > 0 And (Not innn_rev_type = LawRevPartType.Transposition Or isRevision) Then
                Dim prev_rev_item As RevCommandPart = Nothing
                prev_rev_item = m_last_rev_grp.m_revl_indi_list(m_part_indx - 1)

                If Not prev_rev_item Is Nothing AndAlso
                   Not prev_rev_item.m_revv_law_list Is Nothing AndAlso
                   prev_rev_item.m_revv_law_list.Count > 0 And
                   m_last_rev_grp.m_rev_indi_sbr.ToString.Trim.Length > 0 Then

                    ' The previous item's last revised part and its part count become the last_law
                    ' and is_multi hints passed to the finder.
                    last_law = prev_rev_item.m_revv_law_list(prev_rev_item.m_revv_law_list.Count - 1)
                    If prev_rev_item.m_revv_law_list.Count > 1 Then
                        is_multi = True
                    End If

                    ' With m_is_prsl_comp, a ComeOn_NoChage request gets ConnectMidAnd after
                    ' trimming the group text. Other requests alternate on the counter: even gives
                    ' ConnectWith_1 and odd gives ConnectWith_2, e.g. 1 gives ConnectWith_2 and 2
                    ' gives ConnectWith_1.
                    If m_is_prsl_comp Then
                        If innn_rev_type = LawRevPartType.ComeOn_NoChage And m_is_prsl_comp Then
                            If m_last_rev_grp.m_rev_indi_sbr.ToString.EndsWith(" ") Then
                                m_last_rev_grp.m_rev_indi_sbr = New System.Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
                            End If
                            conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd & " ")
                        ElseIf m_rev_parn_cnt Mod 2 = 0 Then
                            conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1 & " ")
                        Else
                            conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2 & " ")
                        End If
                    Else
                        ' Without m_is_prsl_comp, ConnectMidAnd is used when the current part
                        ' equals the previous item's last part, types and areas match, the current
                        ' type is ComeOn_NoChage and the part counts are equal (or a list is
                        ' missing). Otherwise the same even/odd alternation applies.
                        If Not last_law Is Nothing AndAlso m_rev_law_item.Equals(last_law) And
                           prev_rev_item.m_rev_type = curr_rev_item.m_rev_type And
                           prev_rev_item.m_rev_area = curr_rev_item.m_rev_area And
                           curr_rev_item.m_rev_type = LawRevPartType.ComeOn_NoChage AndAlso
                           (prev_rev_item.m_revv_law_list Is Nothing OrElse
                            curr_rev_item.m_revv_law_list Is Nothing OrElse
                            prev_rev_item.m_revv_law_list.Count = curr_rev_item.m_revv_law_list.Count) Then

                            If m_last_rev_grp.m_rev_indi_sbr.ToString.EndsWith(" ") Then
                                m_last_rev_grp.m_rev_indi_sbr = New System.Text.StringBuilder(UtilString.TrimRight(m_last_rev_grp.m_rev_indi_sbr.ToString))
                            End If
                            conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd & " ")

                        ElseIf m_part_indx > 0 Then
                            If m_rev_parn_cnt Mod 2 = 0 Then
                                conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1 & " ")
                            Else
                                conj_Sbr.Append(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2 & " ")
                            End If
                        End If
                    End If
                End If

            ElseIf innn_rev_type = LawRevPartType.Transposition And Not isRevision Then
                Dim now_rev_item As RevCommandPart = Nothing
                now_rev_item = m_last_rev_grp.m_revl_indi_list(m_part_indx)
                last_law = now_rev_item.m_revv_law_list(now_rev_item.m_revv_law_list.Count - 1).m_conn_lawi
                If now_rev_item.m_revv_law_list.Count > 1 Then
                    is_multi = True
                End If
            End If

            ' opt_need_only_conj returns just the connector and skips the finder. Otherwise a
            ' Nothing result from the finder becomes an empty builder, so callers can call
            ' ToString safely.
            If opt_need_only_conj Then
                result_Sbr = conj_Sbr
            Else
                Dim indx_Sbr As System.Text.StringBuilder = Nothing
                indx_Sbr = index_finder.getIndexCommand(curr_rev_item, conj_Sbr, innn_rev_type, isRevision, last_law, is_multi)
                If indx_Sbr Is Nothing Then
                    indx_Sbr = New System.Text.StringBuilder("")
                End If
                result_Sbr = indx_Sbr
            End If

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

        Return result_Sbr
    End Function

#End Region

End Class
