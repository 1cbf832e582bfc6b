' Pairs every part of a revised law-part tree with a part of the original tree, then marks what
' was added, deleted, moved or renumbered. A pair is stored on both sides: m_conn_lawi points at
' the partner, m_has_conn flags the link, and m_accur_rate holds the WordsController.getAccuracy
' score that both parts share. The pairing methods go from strict to loose: existing links, move
' intents and same index (connectTo); identical sub-content (moveTo); text similarity
' (connectToSimular); position beside paired neighbours (connectToSameLocate). Each works only on
' parts still unpaired or weakly paired and recurses into the child lists of every pair.
' findCreation and findDeletion turn what stays unpaired into AddRow, DeleteRow, DeleteSentence
' and MoveSentence diffs, inserting parts into the other side's lists, while splitSentence builds
' the word lists and the m_subl_chgw_list text that moveTo and findDeletion compare.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
''' <summary>
''' Keeps no state beyond revCoreData and one MovingController built from it; every method works by
''' changing the LawPart trees it is handed. Each pass walks one list level and calls itself on the
''' two child lists of every linked pair, so a call on the roots covers whole trees.
''' connectToSameLocate and findDeletion log ordinary exceptions and go on. The other passes with a
''' Try block rethrow ordinary exceptions, and all of them end quietly on thread abort or interrupt.
''' </summary>
Public Class HierarchicalTreeConnector
    Inherits IConnectController

    ''' <summary>
    ''' Used by connectTo for getMoveIntentLaw, and by connectToSimular and connectToSameLocate for
    ''' findSimularTextOpLaw; connectTo and findDeletion also build a local MovingController of
    ''' their own for getSameIndexLaw.
    ''' </summary>
    Private diffMoving As MovingController

    ''' <summary>
    ''' Supplies the view type, m_is_doc_diff and m_body_ctxt_data that change how parts are paired
    ''' and marked; findDeletion receives a RevCoreData parameter of the same name, which hides this
    ''' field inside that method.
    ''' </summary>
    Private revCoreData As RevCoreData

    ''' <summary>
    ''' Both fields come from the same RevCoreData, so the shared MovingController works with the
    ''' same view settings as the passes in this class.
    ''' </summary>
    Public Sub New(ByVal revCoreData As RevCoreData)
        Me.revCoreData = revCoreData
        Me.diffMoving = New MovingController(revCoreData)
    End Sub

    ''' <summary>
    ''' Word-splits both trees: original roots get m_is_curr True, revised roots get False, and
    ''' splitSentence then descends into every child of a root it handles. A root whose
    ''' m_word_prop_list is already non-empty is skipped together with its whole subtree, so a
    ''' second call does no work on roots already split.
    ''' </summary>
    Public Overrides Sub splitSentenceToWordList(ByVal originalLawList As List(Of LawPart), ByVal modifiedLawList As List(Of LawPart), ByVal allPartRevWordList As List(Of WordChanges))
        Try
            For i As Integer = 0 To originalLawList.Count - 1
                Dim parentPart As LawPart = originalLawList(i)
                ' m_is_curr is written even for roots skipped below; splitSentence sets it again
                ' only on the parts it actually visits.
                parentPart.m_is_curr = True
                If (parentPart.m_word_prop_list Is Nothing OrElse parentPart.m_word_prop_list.Count = 0) Then
                    splitSentence(parentPart, True, allPartRevWordList)
                End If
            Next i

            For i As Integer = 0 To modifiedLawList.Count - 1
                Dim parentPart As LawPart = modifiedLawList(i)
                parentPart.m_is_curr = False
                If (parentPart.m_word_prop_list Is Nothing OrElse parentPart.m_word_prop_list.Count = 0) Then
                    splitSentence(parentPart, False, allPartRevWordList)
                End If
            Next i
        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prepares one part and, recursively, its whole subtree for word comparison. It refreshes
    ''' contents, stores the flattened sub-content in m_subl_chgw_list, adjusts the offsets of
    ''' sentence-modify intents, rewrites changed words on the revised side, and fills
    ''' m_word_prop_list from the head text and, for head/tail-split parts, from each tail entry.
    ''' Because it reads m_conn_lawi, the AddRow and DeleteRow marks for tail rows appear only when
    ''' the part already has a partner at the time of the call.
    ''' </summary>
    Public Sub splitSentence(ByRef lawPart As LawPart, ByVal is_curr As Boolean, ByVal allPartRevWordList As List(Of WordChanges))
        Try
            lawPart.m_is_curr = is_curr
            lawPart.updateContents()
            If lawPart.m_conn_lawi IsNot Nothing Then
                lawPart.m_conn_lawi.updateContents()
            End If
            ' moveTo and findDeletion call Trim on m_subl_chgw_list without a null check, so they
            ' rely on this line having run for every part they compare.
            lawPart.m_subl_chgw_list = IndexParser.ALL_SUBL_CONT(lawPart, LawRevPartArea.NONE, True)

            Dim revWordLiset As List(Of WordChanges) = Nothing
            Dim currContent As String
            Dim nVal As Integer

            ' Only intents of type ModifySentence with a non-empty wordChangeList take part; when
            ' several qualify, revWordLiset ends up holding the list of the last one.
            If Not lawPart.m_user_indt_list Is Nothing AndAlso lawPart.m_user_indt_list.Count > 0 Then
                For Each usrIntnt As UserIntent In lawPart.m_user_indt_list
                    If Not usrIntnt.wordChangeList Is Nothing _
                        AndAlso usrIntnt.wordChangeList.Count > 0 _
                        AndAlso usrIntnt.LawIntentRevPartType = LawRevPartType.ModifySentence Then
                        '逆順にワード毎
                        For i As Integer = usrIntnt.wordChangeList.Count - 1 To 0 Step -1
                            '今回の対象となる項目を取得する
                            Dim mWordChanges As WordChanges = usrIntnt.wordChangeList(i)
                            ' Walking from the last index lets RemoveAt(i) below drop an entry
                            ' without shifting any entry still to be visited. The text searched is
                            ' m_ctxt_cont, or m_indx_else whenever that holds non-blank text.
                            currContent = lawPart.m_ctxt_cont
                            '※条項の内容がない場合（前後空行で空白の場合）の対応
                            If Not String.IsNullOrEmpty(lawPart.m_indx_else) AndAlso
                                Not String.IsNullOrEmpty(lawPart.m_indx_else.Trim) Then
                                currContent = lawPart.m_indx_else
                            End If
                            ' m_bef_rev_cnt is used as a character offset of the changed word
                            ' within the part text: it is passed to InStr as a start position and
                            ' compared with the text length. Offsets below 2 skip the search and
                            ' go straight to the head/tail split below.
                            If currContent IsNot Nothing And mWordChanges.m_bef_rev_cnt >= 2 Then
                                'まず、変更対象のみ抽出する。
                                'chanegBeforeTextLength、chanegBeforeValはメソッドの引数のため、このワード毎に格納
                                'chanegBeforeTextLength　←　条項のトータルの長さから、今回のワードからの長さを引いた数
                                'chanegBeforeVal　←　条項内容から、覚え書きのtextを抽出する
                                Dim chanegBeforeTextLength As Integer = mWordChanges.m_bef_rev_cnt
                                If chanegBeforeTextLength > 0 Then
                                    ' An offset above 2 is pulled back by 2 before the search,
                                    ' while an offset of exactly 2 is kept, so the search starts
                                    ' at position 1 or later.
                                    If chanegBeforeTextLength > 2 Then
                                        chanegBeforeTextLength -= 2
                                    End If
                                    ' Searches downward for the highest start position from which
                                    ' InStr still finds m_revv_data in the trimmed text; nVal
                                    ' takes that position, or 0 when no start matches. The
                                    ' tmpBeforeTextLength > 0 test keeps InStr from being called
                                    ' with start 0, which it rejects. Example: offset 10 becomes
                                    ' 8; if the word occurs only at position 3, starts 8 down to 4
                                    ' find nothing, start 3 finds it, and nVal is 3.
                                    For tmpBeforeTextLength As Integer = chanegBeforeTextLength To 0 Step -1
                                        If tmpBeforeTextLength > 0 AndAlso InStr(tmpBeforeTextLength, currContent.Trim, mWordChanges.m_revv_data) > 0 Then
                                            nVal = tmpBeforeTextLength
                                            Exit For
                                        Else
                                            nVal = tmpBeforeTextLength
                                        End If
                                    Next

                                    ' The entry is removed from the intent's own list when the
                                    ' untrimmed text lacks the word or the stored offset exceeds
                                    ' the text length; otherwise the offset is replaced by the
                                    ' position found. Continue For moves on to the next entry, so
                                    ' a removed entry never reaches the head/tail adjustment.
                                    If Not currContent.Contains(mWordChanges.m_revv_data) _
                                                OrElse mWordChanges.m_bef_rev_cnt > currContent.Length _
                                                OrElse nVal < 0 Then
                                        usrIntnt.wordChangeList.RemoveAt(i)
                                        Continue For
                                    Else
                                        mWordChanges.m_bef_rev_cnt = nVal
                                    End If
                                End If
                            End If

                            ' Decides whether the offset lies in the head text (m_frhd_data) or in
                            ' the tail. With no tail text, or an offset shorter than the head, the
                            ' word is flagged as head; otherwise the head length is subtracted so
                            ' the offset counts from the start of the tail. Example: a
                            ' 20-character head and offset 25 give m_is_frhd False and offset 5.
                            ' Entries that skipped the search above are adjusted here too.
                            If (lawPart.getTailText(LawRevPartArea.NONE).Trim().Length = 0) Or
                                mWordChanges.m_bef_rev_cnt < lawPart.m_frhd_data.m_cont_data.Length Then
                                mWordChanges.m_is_frhd = True
                            Else
                                mWordChanges.m_bef_rev_cnt -= lawPart.m_frhd_data.m_cont_data.Length
                                mWordChanges.m_is_frhd = False
                            End If
                        Next

                        ' Each qualifying intent overwrites this, so the split below uses the word
                        ' changes of the last ModifySentence intent only.
                        revWordLiset = usrIntnt.wordChangeList
                    End If
                Next
            End If

            ' On the revised side only, and only for parts whose m_cont_type is not
            ' TYPE_NO_SYMBOL_NONE, every m_revv_data in the head and in each tail entry is
            ' replaced by m_curr_data before splitting. Replacements run in list order, so a later
            ' entry sees the text as already changed by earlier ones; original-side text is never
            ' rewritten here.
            If Not allPartRevWordList Is Nothing AndAlso allPartRevWordList.Count > 0 Then
                For Each wordChanges As WordChanges In allPartRevWordList
                    If Not is_curr AndAlso Not lawPart.m_cont_type = LawCommonCd.NoSymbolType.TYPE_NO_SYMBOL_NONE Then
                        lawPart.m_frhd_data.m_cont_data = UtilString.replaceAll(lawPart.m_frhd_data.m_cont_data, wordChanges.m_revv_data, wordChanges.m_curr_data)
                        For j As Integer = 0 To lawPart.m_rrtl_list.Count - 1
                            lawPart.m_rrtl_list(j).m_cont_data = UtilString.replaceAll(lawPart.m_rrtl_list(j).m_cont_data, wordChanges.m_revv_data, wordChanges.m_curr_data)
                        Next
                    End If
                Next
            End If

            If lawPart.m_word_prop_list Is Nothing Then
                lawPart.m_word_prop_list = New List(Of WordProps)
            End If
            ' The head is split with the third argument True, and each tail entry below with
            ' False; both splits receive the all-part change list and the intent list chosen
            ' above.
            lawPart.m_word_prop_list = WordsController.splitPatterns(lawPart.m_frhd_data.m_cont_data, PatternDefined.WORD_DEFINED_PATTERN_SEP, True, False, allPartRevWordList, revWordLiset)

            ' For a head/tail-split part, each tail entry gets its own word list, tagged with the
            ' entry's m_hdtl_type in m_tail_rvar, and those words are also appended after the head
            ' words in the part's own list. A partner that is not split this way leads to one
            ' DeleteRow diff keyed by the first tail entry's type.
            If lawPart.m_hdtl_split Then
                Dim subWordList As List(Of WordProps)
                For j As Integer = 0 To lawPart.m_rrtl_list.Count - 1
                    subWordList = Nothing
                    subWordList = WordsController.splitPatterns(lawPart.m_rrtl_list(j).m_cont_data, PatternDefined.WORD_DEFINED_PATTERN_SEP, False, False, allPartRevWordList, revWordLiset)
                    For Each wp As WordProps In subWordList
                        wp.m_tail_rvar = lawPart.m_rrtl_list(j).m_hdtl_type
                    Next
                    lawPart.m_rrtl_list(j).m_word_prop_list = subWordList
                    lawPart.m_word_prop_list.AddRange(subWordList)
                Next
                If lawPart.m_conn_lawi IsNot Nothing AndAlso
                    Not lawPart.m_conn_lawi.m_hdtl_split Then
                    lawPart.addDiff(LawRevPartType.DeleteRow, lawPart.m_rrtl_list(0).m_hdtl_type, Nothing)
                End If
            Else
                ' In the opposite case, an unsplit part whose partner is split gets one AddRow
                ' diff for each tail entry of the partner, keyed by that entry's m_hdtl_type.
                If lawPart.m_conn_lawi IsNot Nothing AndAlso
                        lawPart.m_conn_lawi.m_hdtl_split AndAlso
                        lawPart.m_conn_lawi.m_rrtl_list.Count > 0 Then
                    For j As Integer = 0 To lawPart.m_conn_lawi.m_rrtl_list.Count - 1
                        lawPart.addDiff(LawRevPartType.AddRow, lawPart.m_conn_lawi.m_rrtl_list(j).m_hdtl_type, Nothing)
                    Next
                End If
            End If

            ' Children receive the same side flag and change lists and are split whether or not
            ' they already hold words, unlike the roots in splitSentenceToWordList.
            If lawPart.m_child_list IsNot Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                For Each childPart As LawPart In lawPart.m_child_list
                    splitSentence(childPart, is_curr, allPartRevWordList)
                Next
            End If

        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' First and strictest pairing pass. For each revised part it keeps an existing link, follows a
    ''' MoveSentence user intent back to its original part, or looks for a same-index original, then
    ''' links the two both ways with a shared accuracy and recurses into their children. Only
    ''' top-level parts (no m_pppp_lawi) move the progress bar, within 10 to 30 percent, and only
    ''' while LoadingHelper.bFirstShow is set.
    ''' </summary>
    Public Overrides Sub connectTo(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), ByVal doLoading As Boolean)
        Dim moveCtrl As New MovingController(revCoreData)
        ' Only getAccuracy is used from this controller, on two parts or on two strings; the
        ' passes treat a score of 100 as a full match.
        Dim wordsController As New WordsController(revCoreData, Nothing)

        Dim loadedPercent As Integer = 0
        Try
            For n As Integer = 0 To modifiedLawList.Count - 1
                Dim newLaw As LawPart = modifiedLawList(n)
                If newLaw.m_pppp_lawi Is Nothing And LoadingHelper.bFirstShow Then
                    ' Example: with 4 revised roots, n = 2 gives 10 + 0.5 × 20 = 20; the bar is
                    ' stepped only when the value rises above the last one reported.
                    Dim loadingPercent = CInt(10 + (n / CDbl(modifiedLawList.Count)) * 20)
                    If loadedPercent < loadingPercent Then
                        LoadingHelper.ProgressBarPerformStep(loadingPercent, "")
                    End If
                    loadedPercent = loadingPercent
                End If

                Dim findOld As LawPart = Nothing
                Dim connected As Boolean = False
                ' An already linked part keeps its partner and findOld stays Nothing, so the
                ' linking block below is skipped and only the recursion into its children runs.
                ' Whenever findOld ends up set, newLaw therefore has no partner yet.
                If Not newLaw.m_conn_lawi Is Nothing Then
                    connected = True
                ElseIf IntentParser.hasIntent(newLaw, LawRevPartType.MoveSentence, LawRevPartArea.NONE) Then
                    ' When MovingController finds no move target, any MoveSentence diff on the
                    ' part is removed, connected stays False, and the part falls through to index
                    ' matching below.
                    If diffMoving.getMoveIntentLaw(newLaw) Is Nothing Then
                        If DiffUtils.hasDiffType(newLaw, LawRevPartType.MoveSentence) Then
                            DiffUtils.removeDiffType(newLaw, LawRevPartType.MoveSentence)
                        End If
                    Else
                        If Not newLaw.m_user_indt_list Is Nothing _
                                    AndAlso newLaw.m_user_indt_list.Count > 0 Then
                            ' Only the first MoveSentence intent is used. Its nowLawPart is taken
                            ' when it belongs to this level's original list; otherwise the
                            ' intent's refIndexDesc is looked up there. A hit adds a MoveSentence
                            ' diff and sets connected, which skips index matching but still
                            ' reaches the linking block. A miss removes the diff and leaves
                            ' connected False, so index matching below still runs.
                            For Each usrIntnt As UserIntent In newLaw.m_user_indt_list
                                If usrIntnt.LawIntentRevPartType = LawRevPartType.MoveSentence Then
                                    findOld = usrIntnt.nowLawPart
                                    If Not originalLawList.Contains(findOld) Then
                                        Dim listTmpNowLawPart As New List(Of String)
                                        listTmpNowLawPart.Add(usrIntnt.refIndexDesc)
                                        findOld = DiffUtils.getLawPart(originalLawList, listTmpNowLawPart, True, False, False)
                                    End If

                                    If findOld Is Nothing Then
                                        DiffUtils.removeDiffType(newLaw, LawRevPartType.MoveSentence)
                                    Else
                                        newLaw.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                        connected = True
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

                If connected = False Then

                    Dim root As LawPart = newLaw.getRootLaw
                    ' In a CompareTable view, or anywhere under a root of type TYPE_STR_BETUHYOU,
                    ' the part is matched by m_item_mno with the first unlinked original bearing
                    ' the same number. The match is kept only if both contents are non-null and
                    ' equal; otherwise MovingController.getSameIndexLaw supplies the candidate.
                    ' The range test compares m_item_mno with the list's Count, not with positions
                    ' in the list.
                    If revCoreData.m_view_type = LawViewType.CompareTable Or (Not root Is Nothing AndAlso root.m_indx_type = LawPartType.TYPE_STR_BETUHYOU) Then
                        If newLaw.m_item_mno >= 0 AndAlso originalLawList.Count > newLaw.m_item_mno Then
                            For Each oldLaw As LawPart In originalLawList
                                If newLaw.m_item_mno = oldLaw.m_item_mno And oldLaw.m_conn_lawi Is Nothing Then
                                    findOld = oldLaw
                                    Exit For
                                End If
                            Next

                            If (Not findOld Is Nothing) AndAlso Not newLaw.m_ctxt_cont Is Nothing AndAlso Not findOld.m_ctxt_cont Is Nothing AndAlso
                                findOld.m_ctxt_cont.Equals(newLaw.m_ctxt_cont) Then

                            Else
                                findOld = Nothing
                            End If
                        End If
                        If findOld Is Nothing Then
                            findOld = moveCtrl.getSameIndexLaw(originalLawList, newLaw, True)
                        End If
                    Else
                        ' 条項・項あるいは、章・節・款・目の覚書更新用
                        findOld = IndexParser.getSameIndex(originalLawList, newLaw)
                        ' Elsewhere IndexParser.getSameIndex gives the first candidate; when its
                        ' accuracy is below 100, the getSameIndexLaw candidate replaces it only if
                        ' strictly more accurate. Example: 80 against 90 takes the second, while
                        ' 85 against 85 keeps the first.
                        Dim accurRate As Double = wordsController.getAccuracy(newLaw, findOld, False)
                        If accurRate < 100 Then
                            Dim tmpCompLaw As LawPart = moveCtrl.getSameIndexLaw(originalLawList, newLaw, True)
                            Dim tmpCompLawRate As Double = wordsController.getAccuracy(newLaw, tmpCompLaw, False)
                            If tmpCompLawRate > accurRate Then
                                findOld = tmpCompLaw
                            End If
                        End If
                    End If

                    ' Last resort: the first revised part at a level whose original list holds
                    ' exactly one part of the same m_ctxt_type is paired with that part.
                    If findOld Is Nothing _
                         AndAlso n = 0 _
                         AndAlso Not originalLawList Is Nothing _
                         AndAlso originalLawList.Count = 1 _
                         AndAlso originalLawList(0).m_ctxt_type = newLaw.m_ctxt_type Then
                        findOld = originalLawList(0)
                    End If

                    ' findOld is passed ByRef, so setPJJGMovement can set this local to Nothing
                    ' and undo the match before the checks below.
                    setPJJGMovement(newLaw, findOld)
                End If

                ' In a 정원표, a first-column cell is paired only when its row title
                ' matches exactly. This also applies to move-intent pairings.
                If Not findOld Is Nothing And newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso newLaw.m_item_sno = 0 Then
                    '異なるセルに分割されても同じ位置なら移動があっても結び付ける
                    Dim isEmpCompareTable As Boolean
                    ' Row titles of both cells are trimmed and scored. The match is dropped only
                    ' when isEmpCompareTable holds for the revised cell, so cells in other tables
                    ' keep their match whatever the titles say.
                    Dim manpuTest As Double = wordsController.getAccuracy(TableCellUtils.getRowTitileContents(findOld, False).Trim, TableCellUtils.getRowTitileContents(newLaw, False).Trim, False)

                    isEmpCompareTable = TableCellUtils.isEmpCompareTable(newLaw)
                    If isEmpCompareTable AndAlso manpuTest < 100 Then
                        findOld = Nothing
                    End If
                End If

                If Not findOld Is Nothing Then
                    ' When the original already has a partner from an earlier iteration, that
                    ' partner is released (rate -1, flag and link cleared) before relinking, so no
                    ' two revised parts point at one original. The released part is not revisited
                    ' in this pass.
                    If findOld.m_has_conn AndAlso Not findOld.m_conn_lawi Is Nothing Then
                        findOld.m_conn_lawi.m_accur_rate = -1
                        findOld.m_conn_lawi.m_has_conn = False
                        findOld.m_conn_lawi.m_conn_lawi = Nothing
                    End If

                    ' The same accuracy is stored on both sides; later passes test m_accur_rate
                    ' against 100 (moveTo) and 67 (connectToSimular) to decide whether to search
                    ' again.
                    Dim bestAcc As Double = wordsController.getAccuracy(newLaw, findOld, False)
                    newLaw.m_has_conn = True
                    newLaw.m_conn_lawi = findOld
                    findOld.m_has_conn = True
                    findOld.m_conn_lawi = newLaw
                    newLaw.m_accur_rate = bestAcc
                    findOld.m_accur_rate = bestAcc

                    ' For a body part whose own trimmed m_indx_else holds delete wording while its
                    ' partner's does not, the part's intent list is replaced by a single DeleteRow
                    ' intent pointing at the partner; any earlier intents on the part are
                    ' discarded.
                    If newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                        Not newLaw.m_conn_lawi Is Nothing AndAlso
                        Not newLaw.m_indx_else Is Nothing AndAlso
                        Not newLaw.m_conn_lawi.m_indx_else Is Nothing AndAlso
                        UserIntentController.hasDeleteIntent(newLaw.m_indx_else.Trim) AndAlso Not UserIntentController.hasDeleteIntent(newLaw.m_conn_lawi.m_indx_else) Then
                        Dim deleteInt As New UserIntent
                        deleteInt.LawIntentRevPartType = LawRevPartType.DeleteRow
                        newLaw.m_user_indt_list = New List(Of UserIntent)
                        deleteInt.nowLawPart = newLaw.m_conn_lawi
                        newLaw.m_user_indt_list.Add(deleteInt)
                    End If
                End If

                ' Children are paired only beneath a linked pair, by passing the partner's child
                ' list as the original list and this part's child list as the revised one.
                If Not newLaw Is Nothing AndAlso
                        Not newLaw.m_child_list Is Nothing AndAlso
                        newLaw.m_child_list.Count > 0 AndAlso
                    Not newLaw.m_conn_lawi Is Nothing AndAlso
                    Not newLaw.m_conn_lawi.m_child_list Is Nothing Then
                    Me.connectTo(newLaw.m_conn_lawi.m_child_list, newLaw.m_child_list, False)
                End If
            Next
        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Second pass: gives parts that are unlinked, or linked below 100, a partner whose flattened
    ''' sub-content (m_subl_chgw_list) is identical. Parts with m_is_prsl_comp, a MoveSentence or
    ''' DeleteRow diff, or delete wording in their index text are left alone. A new link is made
    ''' only at accuracy exactly 100, and the existing links under both parts are then cleared so
    ''' the recursion can pair their children afresh. Progress runs from 30 to 40 percent when
    ''' doLoading is set.
    ''' </summary>
    Public Overrides Sub moveTo(ByRef originalLawList As List(Of LawPart), ByRef revisionLawList As List(Of LawPart), ByVal doLoading As Boolean)
        Dim wordsController As New WordsController(revCoreData, Nothing)

        Try
            For i As Integer = 0 To revisionLawList.Count - 1
                Dim interLaw As LawPart = revisionLawList(i)
                If interLaw.m_is_prsl_comp Then
                    Continue For
                End If

                If doLoading And LoadingHelper.bFirstShow Then
                    ' Example: 10 revised parts and i = 5 give 30 + 0.5 × 10 = 35.
                    Dim loadingPercent = CInt(30 + (i / CDbl(revisionLawList.Count)) * 10)
                    LoadingHelper.ProgressBarPerformStep(loadingPercent, "")
                End If

                ' The delete-wording test reads m_indx_else, falls back to m_ctxt_cont when that
                ' is blank, and uses an empty string as the last fallback.
                Dim str_indx_else As String = interLaw.m_indx_else
                If str_indx_else Is Nothing OrElse str_indx_else.Trim().Length = 0 Then
                    str_indx_else = interLaw.m_ctxt_cont
                End If
                If str_indx_else Is Nothing Then
                    str_indx_else = ""
                End If
                ' A part linked at exactly 100 is not searched again, but its children are still
                ' visited by the recursion at the end of the loop.
                If interLaw.m_conn_lawi Is Nothing OrElse interLaw.m_accur_rate <> 100 Then
                    If Not DiffUtils.hasDiffType(interLaw, LawRevPartType.MoveSentence) Then
                        If str_indx_else Is Nothing OrElse Not UserIntentController.hasDeleteIntent(str_indx_else.Trim) Then
                            '移動文言を削除した場合に、誤って追加の「－」が付かないように
                            If Not DiffUtils.hasDiffType(interLaw, LawRevPartType.DeleteRow, LawRevPartArea.NONE, Nothing) Then
                                Dim findOld As LawPart = Nothing
                                ' An original qualifies when it has the same context type, the
                                ' same index type for body parts, an identical trimmed
                                ' m_subl_chgw_list, no DeleteSentence intent, a partner without a
                                ' MoveSentence intent, and accuracy below 100; the first such
                                ' original in list order wins.
                                For Each oldLaw As LawPart In originalLawList
                                    If oldLaw.m_ctxt_type = interLaw.m_ctxt_type AndAlso
                                        (Not oldLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY Or oldLaw.m_indx_type = interLaw.m_indx_type) AndAlso
                                        oldLaw.m_subl_chgw_list.Trim.Equals(interLaw.m_subl_chgw_list.Trim) AndAlso
                                        Not IntentParser.hasIntent(oldLaw, LawRevPartType.DeleteSentence, LawRevPartArea.NONE) Then
                                        If Not (Not oldLaw.m_conn_lawi Is Nothing AndAlso IntentParser.hasIntent(oldLaw.m_conn_lawi, LawRevPartType.MoveSentence, LawRevPartArea.NONE)) Then
                                            If oldLaw.m_accur_rate < 100 Then
                                                If findOld Is Nothing OrElse findOld.m_ctxt_type = oldLaw.m_ctxt_type Then
                                                    findOld = oldLaw
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' Table cells without such a match get a second search: an
                                ' original cell whose first content child has the same trimmed
                                ' text, that has no DeleteSentence intent, and whose accuracy is
                                ' below 100.
                                If findOld Is Nothing AndAlso interLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then

                                    For Each oldLaw As LawPart In originalLawList
                                        If oldLaw.m_ctxt_type = interLaw.m_ctxt_type AndAlso Not TableCellUtils.firstChildContentsLaw(oldLaw, True) Is Nothing AndAlso Not TableCellUtils.firstChildContentsLaw(interLaw, True) Is Nothing AndAlso Not TableCellUtils.firstChildContentsLaw(oldLaw, True).m_ctxt_cont Is Nothing AndAlso Not TableCellUtils.firstChildContentsLaw(interLaw, True).m_ctxt_cont Is Nothing AndAlso TableCellUtils.firstChildContentsLaw(oldLaw, True).m_ctxt_cont.Trim.Equals(TableCellUtils.firstChildContentsLaw(interLaw, True).m_ctxt_cont.Trim) Then
                                            If Not IntentParser.hasIntent(oldLaw, LawRevPartType.DeleteSentence, LawRevPartArea.NONE) Then
                                                If oldLaw.m_accur_rate < 100 Then
                                                    findOld = oldLaw
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next

                                End If

                                ' setPJJGMovement may clear findOld here. For a table cell scoring
                                ' below 100, the score is taken again on the first content
                                ' children of both cells, so cells with equal first content can
                                ' still reach 100.
                                setPJJGMovement(interLaw, findOld)
                                Dim bestAcc As Double = wordsController.getAccuracy(interLaw, findOld, False)
                                If Not findOld Is Nothing AndAlso findOld.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso bestAcc <> 100 Then
                                    bestAcc = wordsController.getAccuracy(TableCellUtils.firstChildContentsLaw(interLaw, True), TableCellUtils.firstChildContentsLaw(findOld, True), False)
                                End If
                                ' Both previous partners are released with rate 0 before the new
                                ' link is set, so every link stays two-way.
                                If Not findOld Is Nothing AndAlso bestAcc = 100 Then
                                    'MOVESENTENCEの相手が別の条文に向いてしまった場合に、接続を解除する
                                    If findOld.m_has_conn AndAlso Not findOld.m_conn_lawi Is Nothing Then
                                        findOld.m_conn_lawi.m_accur_rate = 0
                                        findOld.m_conn_lawi.m_has_conn = False
                                        findOld.m_conn_lawi.m_conn_lawi = Nothing
                                    End If

                                    If interLaw.m_has_conn AndAlso Not interLaw.m_conn_lawi Is Nothing Then
                                        interLaw.m_conn_lawi.m_accur_rate = 0
                                        interLaw.m_conn_lawi.m_has_conn = False
                                        interLaw.m_conn_lawi.m_conn_lawi = Nothing
                                    End If

                                    interLaw.m_accur_rate = bestAcc
                                    findOld.m_accur_rate = bestAcc
                                    interLaw.m_has_conn = True
                                    interLaw.m_conn_lawi = findOld
                                    findOld.m_has_conn = True
                                    findOld.m_conn_lawi = interLaw

                                    '移動先で対象の条文が削除となっていた際に、move対象の子孫をクリアする
                                    If Not interLaw Is Nothing AndAlso Not interLaw.m_child_list Is Nothing Then
                                        ' Links held by descendants of either part were made
                                        ' against their old partners; clearChildConnect drops them
                                        ' so the recursion below pairs the children against the
                                        ' new partner's children.
                                        Me.clearChildConnect(interLaw.m_child_list)
                                    End If
                                    If Not findOld Is Nothing AndAlso Not findOld.m_child_list Is Nothing Then
                                        Me.clearChildConnect(findOld.m_child_list)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Recursion follows whatever link the part has now, whether made here or by an
                ' earlier pass, so children of unchanged pairs are searched too.
                If Not interLaw Is Nothing AndAlso
                        Not interLaw.m_conn_lawi Is Nothing AndAlso
                        Not interLaw.m_child_list Is Nothing AndAlso
                        Not interLaw.m_conn_lawi.m_child_list Is Nothing Then
                    Me.moveTo(interLaw.m_conn_lawi.m_child_list, interLaw.m_child_list, False)
                End If
            Next
        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Third pass, by text similarity: revisits parts that are unlinked or linked below 67.
    ''' Candidates come from a MoveSentence intent, from the same-index siblings of a part with a
    ''' DeleteSentence intent, or from MovingController.findSimularTextOpLaw. A candidate is taken
    ''' when its accuracy beats the current one and exceeds 66, or, for same-index candidates,
    ''' reaches 50. Progress runs from 40 to 65 percent when doLoading is set.
    ''' </summary>
    Public Overrides Sub connectToSimular(ByRef originalLawList As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart), ByVal doLoading As Boolean, Optional ByVal checkByChar As Boolean = False)
        Try
            Dim wordsController As New WordsController(revCoreData, Nothing)

            For n As Integer = 0 To modifiedLawList.Count - 1
                Dim newLaw As LawPart = modifiedLawList(n)

                If newLaw.m_is_prsl_comp Then
                    Continue For
                End If

                If doLoading And LoadingHelper.bFirstShow Then
                    ' Example: 4 revised parts and n = 2 give 40 + 0.5 × 25 = 52.5, which CInt
                    ' rounds to 52 (banker's rounding goes to the even integer).
                    Dim loadingPercent = CInt(40 + (n / CDbl(modifiedLawList.Count)) * 25)
                    LoadingHelper.ProgressBarPerformStep(loadingPercent, "")
                End If
                ' Reset for each part; set only when the candidate comes from same-index siblings
                ' or is the first unlinked table cell, which lowers the acceptance bar to 50.
                Dim is_best_same_index As Boolean = False
                Dim str_check_line As String = newLaw.m_indx_else
                If str_check_line Is Nothing OrElse str_check_line.Trim().Length = 0 Then
                    str_check_line = newLaw.m_ctxt_cont
                End If
                If str_check_line Is Nothing Then
                    str_check_line = ""
                End If
                ' Threshold 67 matches the acceptance test below, which needs more than 66: a link
                ' at 66 or lower is searched again, one at 67 or more is kept.
                If (newLaw.m_conn_lawi Is Nothing OrElse newLaw.m_accur_rate < 67) Then
                    ' Parts whose index text, or content when that is blank, carries delete
                    ' wording are skipped by the empty branch.
                    If Not str_check_line Is Nothing AndAlso UserIntentController.hasDeleteIntent(str_check_line.Trim) Then

                    Else
                        If Not DiffUtils.hasDiffType(newLaw, LawRevPartType.DeleteRow, LawRevPartArea.NONE, Nothing) Then
                            Dim findOld As LawPart = Nothing
                            If IntentParser.hasIntent(newLaw, LawRevPartType.MoveSentence, LawRevPartArea.NONE) Then
                                'MOVERSENTENCE が存在する場合は移動元の条文から移動先の条文を検索できる限り検索して探す。
                                '※MOVESENTENCEは存在するがMOVERSENTENCE_OTOIがないケースはまず存在しないが
                                'その場合はElse以降で移動先候補があればMOVESENTENCEが追加される。
                                If Not newLaw.m_user_indt_list Is Nothing AndAlso newLaw.m_user_indt_list.Count > 0 Then
                                    ' Each MoveSentence intent is tried in turn until one yields a
                                    ' part: its nowLawPart when set, or else the child of the
                                    ' parent's partner whose IndexParser.getIndexSymbolDesc equals
                                    ' the trimmed refIndexDesc. Unlike connectTo, nowLawPart is
                                    ' used even when it is not in this level's original list.
                                    For Each usrIntnt As UserIntent In newLaw.m_user_indt_list
                                        If usrIntnt.LawIntentRevPartType = LawRevPartType.MoveSentence Then
                                            If Not usrIntnt.nowLawPart Is Nothing Then
                                                findOld = usrIntnt.nowLawPart
                                            Else
                                                If Not newLaw.m_pppp_lawi Is Nothing AndAlso
                                                    Not newLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                                                    Not newLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso
                                                    Not usrIntnt.refIndexDesc Is Nothing AndAlso
                                                    usrIntnt.refIndexDesc.Trim.Length > 0 Then


                                                    ' A part whose parent has no partner, or an intent
                                                    ' with a blank refIndexDesc, finds nothing here.
                                                    For Each deeperLaw As LawPart In newLaw.m_pppp_lawi.m_conn_lawi.m_child_list
                                                        Dim innerIndexNm As String = IndexParser.getIndexSymbolDesc(deeperLaw, -1, -1)
                                                        If innerIndexNm.Equals(usrIntnt.refIndexDesc.Trim) Then
                                                            findOld = deeperLaw
                                                            Exit For
                                                        End If
                                                    Next

                                                End If
                                            End If

                                            If Not findOld Is Nothing Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            ElseIf IntentParser.hasIntent(newLaw, LawRevPartType.DeleteSentence, LawRevPartArea.NONE) AndAlso
                                Not originalLawList Is Nothing AndAlso originalLawList.Count > 0 Then
                                ' Only the first of the same-index siblings found from the first
                                ' original part is used.
                                Dim sameIndexCount As Integer = 0
                                Dim sameIndexList As List(Of LawPart) = IndexParser.findSameIndexSiblingList(originalLawList(0), newLaw, sameIndexCount)
                                If sameIndexList.Count > 0 Then
                                    findOld = sameIndexList(0)
                                    is_best_same_index = True
                                End If
                            Else

                                ' The similarity floor is 50, and 30 for articles. A table
                                ' cell with no similar match takes the first unlinked original
                                ' table cell.
                                findOld = diffMoving.findSimularTextOpLaw(newLaw, originalLawList, 50)
                                If findOld Is Nothing Then
                                    If newLaw.m_indx_type = LawPartType.TYPE_IMG_SYOU Then
                                        findOld = diffMoving.findSimularTextOpLaw(newLaw, originalLawList, 30)
                                    ElseIf newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                        ' The first unlinked original table cell is taken without
                                        ' scoring it first; is_best_same_index then lets a score
                                        ' of 50 or more accept it.
                                        For Each subLaw As LawPart In originalLawList
                                            If subLaw.m_conn_lawi Is Nothing AndAlso
                                                subLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                                findOld = subLaw
                                                is_best_same_index = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If

                                ' setPJJGMovement and the row-title check apply only to candidates
                                ' from this similarity search, not to those from intents or
                                ' same-index siblings. Here the row-title check covers every table
                                ' cell, not just the first column as in connectTo.
                                setPJJGMovement(newLaw, findOld)
                                If Not findOld Is Nothing And newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                    Dim isEmpCompareTable As Boolean
                                    Dim manpuTest As Double = wordsController.getAccuracy(TableCellUtils.getRowTitileContents(findOld, False).Trim, TableCellUtils.getRowTitileContents(newLaw, False).Trim, False)

                                    isEmpCompareTable = TableCellUtils.isEmpCompareTable(newLaw)
                                    If isEmpCompareTable AndAlso manpuTest < 100 Then
                                        findOld = Nothing
                                    End If
                                End If
                            End If

                            ' A weak score on the head text is recomputed on the body of all
                            ' sub-contents. Articles (TYPE_IMG_SYOU) with equal m_indx_else
                            ' get 20 points more, so a body score of 50 becomes 70 and passes
                            ' the 66 limit.
                            Dim accurRate As Double = wordsController.getAccuracy(newLaw, findOld, False)
                            If Not findOld Is Nothing AndAlso accurRate <= 66 Then
                                ' 項の判定で、頭書きで判定してたけどもうちょい内容にも目を向けよう
                                Dim tmpNewtxt As String = IndexParser.ALL_SUBL_CONT(newLaw, LawRevPartArea.BODY, True)
                                Dim tmpOldtxt As String = IndexParser.ALL_SUBL_CONT(findOld, LawRevPartArea.BODY, True)
                                accurRate = wordsController.getAccuracy(tmpNewtxt, tmpOldtxt, False)
                                If accurRate <= 66 Then
                                    If newLaw.m_indx_type = LawPartType.TYPE_IMG_SYOU AndAlso
                                        findOld.m_indx_type = LawPartType.TYPE_IMG_SYOU AndAlso
                                        Not newLaw.m_indx_else Is Nothing AndAlso
                                        Not findOld.m_indx_else Is Nothing AndAlso
                                        newLaw.m_indx_else.Equals(findOld.m_indx_else) _
                                        Then
                                        accurRate += 20
                                    End If
                                End If
                            End If
                            ' And binds tighter than Or, so a candidate passes if it beats the
                            ' current rate and exceeds 66, or if it is a same-index candidate
                            ' scoring at least 50. Example: a part linked at 60 is relinked to a
                            ' same-index candidate scoring 55, and a similarity candidate at 70
                            ' against a current 40 also passes.
                            If Not findOld Is Nothing AndAlso
                                    (accurRate > newLaw.m_accur_rate And accurRate > 66 Or is_best_same_index And accurRate >= 50) Then
                                ' An original whose current partner has a DeleteSentence intent is
                                ' never taken over, and picking the part's own current partner
                                ' again changes nothing.
                                If Not findOld.m_conn_lawi Is Nothing AndAlso
                                    IntentParser.hasIntent(findOld.m_conn_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE) Then
                                    ' 削除された条・項・号とはマッチさせない（誤マッチ防止）
                                ElseIf newLaw.m_conn_lawi Is Nothing OrElse newLaw.m_conn_lawi.Equals(findOld) = False Then
                                    ' Both old partners are released with rate 0, the new link and
                                    ' rate are set on both sides, and links under both parts are
                                    ' cleared for re-pairing by the recursion below.
                                    If findOld.m_has_conn AndAlso Not findOld.m_conn_lawi Is Nothing Then
                                        findOld.m_conn_lawi.m_accur_rate = 0
                                        findOld.m_conn_lawi.m_has_conn = False
                                        findOld.m_conn_lawi.m_conn_lawi = Nothing
                                    End If
                                    If newLaw.m_has_conn AndAlso Not newLaw.m_conn_lawi Is Nothing Then
                                        newLaw.m_conn_lawi.m_accur_rate = 0
                                        newLaw.m_conn_lawi.m_has_conn = False
                                        newLaw.m_conn_lawi.m_conn_lawi = Nothing
                                    End If
                                    newLaw.m_accur_rate = accurRate
                                    findOld.m_accur_rate = accurRate
                                    newLaw.m_has_conn = True
                                    newLaw.m_conn_lawi = findOld
                                    findOld.m_has_conn = True
                                    findOld.m_conn_lawi = newLaw
                                    '移動先で対象の条文が削除となっていた際に、move対象の子孫をクリアする
                                    If Not newLaw Is Nothing AndAlso Not newLaw.m_child_list Is Nothing Then
                                        Me.clearChildConnect(newLaw.m_child_list)
                                    End If
                                    If Not findOld Is Nothing AndAlso Not findOld.m_child_list Is Nothing Then
                                        Me.clearChildConnect(findOld.m_child_list)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Recursion runs under each link with doLoading False, so the bar moves only for
                ' the top level.
                If Not newLaw Is Nothing AndAlso
                        Not newLaw.m_conn_lawi Is Nothing AndAlso
                        Not newLaw.m_child_list Is Nothing AndAlso
                        Not newLaw.m_conn_lawi.m_child_list Is Nothing Then

                    Me.connectToSimular(newLaw.m_conn_lawi.m_child_list, newLaw.m_child_list, False, False)
                End If
            Next
        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Last pairing pass, by position: an unlinked part is matched to the original at the matching
    ''' place beside relatives that are already linked. Unlike the other passes, each part has its
    ''' own Try, so an exception is logged and the loop goes on with the next part. Links made here
    ''' do not write m_accur_rate.
    ''' </summary>
    Public Overrides Sub connectToSameLocate(ByRef originalLawList As List(Of LawPart),
                                             ByRef modifiedLawList As List(Of LawPart),
                                             ByVal doLoading As Boolean)
        Dim wordsController As New WordsController(revCoreData, Nothing)

        ' The loop bound is fixed at the start, so parts added to the list during the loop are not
        ' visited.
        For n As Integer = 0 To modifiedLawList.Count - 1
            Try
                Dim newLaw As LawPart = modifiedLawList(n)
                If newLaw.m_is_prsl_comp Then
                    Continue For
                End If

                Dim findOld As LawPart = Nothing
                If newLaw.m_conn_lawi Is Nothing Then
                    ' A first child (no m_prev_lawi) takes the first child of its parent's partner
                    ' when that child is still unlinked.
                    If newLaw.m_prev_lawi Is Nothing Then
                        If Not newLaw.m_pppp_lawi Is Nothing AndAlso
                            Not newLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                            Not newLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso
                            newLaw.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 AndAlso newLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0).m_conn_lawi Is Nothing Then

                            findOld = newLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0)
                        End If
                    Else
                        ' A later sibling takes the original right after its previous sibling's
                        ' partner, provided that original is unlinked and of the same context
                        ' type.
                        If Not newLaw.m_prev_lawi.m_conn_lawi Is Nothing AndAlso
                            Not newLaw.m_prev_lawi.m_conn_lawi.m_next_lawi Is Nothing AndAlso
                             newLaw.m_prev_lawi.m_conn_lawi.m_next_lawi.m_conn_lawi Is Nothing AndAlso
                             newLaw.m_ctxt_type = newLaw.m_prev_lawi.m_conn_lawi.m_next_lawi.m_ctxt_type Then
                            findOld = newLaw.m_prev_lawi.m_conn_lawi.m_next_lawi
                        Else
                            If Not newLaw.m_pppp_lawi Is Nothing AndAlso Not newLaw.m_pppp_lawi.m_conn_lawi Is Nothing Then

                                Dim listTemp As List(Of LawPart) = newLaw.m_pppp_lawi.m_conn_lawi.getNotconectedChildList(newLaw.m_ctxt_type)

                                If Not listTemp Is Nothing AndAlso listTemp.Count >= 1 Then
                                    ' Failing that, findSimularTextOpLaw with threshold 0 picks
                                    ' among the parent partner's children of the same context type
                                    ' that getNotconectedChildList returns.
                                    findOld = diffMoving.findSimularTextOpLaw(newLaw, listTemp, 0)
                                End If

                            End If
                        End If
                    End If

                    '新旧対照表の場合、元と同じインデックスしか対象にしない
                    If revCoreData.m_view_type = LawViewType.RevisionTable AndAlso
                    Not findOld Is Nothing AndAlso newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY Then
                        ' In a RevisionTable view a body candidate must also have the same index
                        ' type, m_item_mno and m_item_sno; any difference drops it.
                        If newLaw.m_indx_type <> findOld.m_indx_type OrElse
                        newLaw.m_item_mno <> findOld.m_item_mno OrElse
                        newLaw.m_item_sno <> findOld.m_item_sno Then
                            findOld = Nothing
                        End If
                    End If

                    ' setPJJGMovement may clear findOld through its ByRef parameter.
                    setPJJGMovement(newLaw, findOld)

                    'パターン２の直接編集モードの場合、パターン２の中でしか直結は見つけない。
                    If revCoreData.m_view_type = LawViewType.RevisionTextTable AndAlso
                        newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                        Not findOld Is Nothing AndAlso Not TableCellUtils.hasParentCellConnection(newLaw) Then

                        ' In a RevisionTextTable view a table cell is only matched here when
                        ' TableCellUtils.hasParentCellConnection holds for it.
                        findOld = Nothing
                    End If
                    Dim bestAcc As Double
                    'n条の場合は、条の内容が同じなら直結させない。
                    If Not findOld Is Nothing AndAlso findOld.m_ctxt_type = newLaw.m_ctxt_type AndAlso newLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then

                        Dim isEmpCompareTable As Boolean
                        ' A first-column candidate (m_item_sno 0) in a table for which
                        ' isEmpCompareTable holds is dropped unless the row titles score 100.
                        Dim manpuTest As Double = wordsController.getAccuracy(TableCellUtils.getRowTitileContents(findOld, False).Trim, TableCellUtils.getRowTitileContents(newLaw, False).Trim, False)

                        isEmpCompareTable = TableCellUtils.isEmpCompareTable(newLaw)
                        If isEmpCompareTable AndAlso findOld.m_item_sno = 0 AndAlso manpuTest < 100 Then
                            findOld = Nothing
                        End If

                        ' The first content children of both cells must then agree: same context
                        ' type, the same index type and numbers for body content, and the same
                        ' index symbol for ZENH content when both symbols are set.
                        Dim newChild1 As LawPart = TableCellUtils.firstChildContentsLaw(findOld, True)
                        Dim newChild2 As LawPart = TableCellUtils.firstChildContentsLaw(newLaw, True)
                        If Not newChild1 Is Nothing AndAlso Not newChild2 Is Nothing Then
                            If newChild1.m_ctxt_type <> newChild2.m_ctxt_type Then
                                findOld = Nothing
                            ElseIf newChild1.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                                (Not newChild1.m_indx_type = newChild2.m_indx_type Or Not newChild1.m_item_mno = newChild2.m_item_mno Or Not newChild1.m_item_sno = newChild2.m_item_sno) Then
                                findOld = Nothing
                            ElseIf newChild1.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZENH Then
                                If newChild1.m_indx_symb IsNot Nothing AndAlso newChild2.m_indx_symb IsNot Nothing AndAlso newChild1.m_indx_symb <> newChild2.m_indx_symb Then
                                    findOld = Nothing
                                End If
                            End If

                        End If
                    End If

                    '直結されている条項が移動してくるときは、書き換えない。
                    If Not findOld Is Nothing Then


                        ' The link is made when the inner parts from DiffUtils.getInnerLaw share a
                        ' context type and, for body content, an index type.
                        Dim frLaw As LawPart = DiffUtils.getInnerLaw(findOld)
                        Dim nwLaw As LawPart = DiffUtils.getInnerLaw(newLaw)

                        bestAcc = wordsController.getAccuracy(findOld, newLaw, False)
                        If Not frLaw Is Nothing AndAlso
                             frLaw.m_ctxt_type = nwLaw.m_ctxt_type AndAlso
                             (Not frLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY Or
                              frLaw.m_indx_type = nwLaw.m_indx_type) Then
                            newLaw.m_has_conn = True
                            newLaw.m_conn_lawi = findOld
                            findOld.m_has_conn = True
                            findOld.m_conn_lawi = newLaw
                        ElseIf revCoreData.m_view_type = LawViewType.RevisionTextTable AndAlso nwLaw.m_pppp_lawi IsNot Nothing AndAlso frLaw.m_pppp_lawi IsNot Nothing AndAlso
                                                frLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                                                frLaw.m_pppp_lawi.m_conn_lawi IsNot Nothing AndAlso
                                                frLaw.m_pppp_lawi.m_conn_lawi.Equals(nwLaw.m_pppp_lawi) Then
                            ' Failing that, in a RevisionTextTable view the pair is still linked
                            ' when the original's inner part lies in a table cell linked to the
                            ' revised inner part's parent and either inner part has KGKI context
                            ' type.
                            If frLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_KGKI OrElse
                                nwLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_KGKI Then
                                newLaw.m_has_conn = True
                                newLaw.m_conn_lawi = findOld
                                findOld.m_has_conn = True
                                findOld.m_conn_lawi = newLaw
                            End If
                        End If

                        '削除フラグなのに「一」がついてしまう
                        If Not newLaw Is Nothing AndAlso Not findOld Is Nothing AndAlso Not newLaw.m_conn_lawi Is Nothing AndAlso findOld.compare(newLaw.m_conn_lawi, False) = 0 Then
                        End If
                    End If
                End If
                ' Recursion into children happens for any linked part, including links made by
                ' earlier passes.
                If Not newLaw Is Nothing AndAlso
                         Not newLaw.m_conn_lawi Is Nothing AndAlso
                        Not newLaw.m_child_list Is Nothing AndAlso
                        Not newLaw.m_conn_lawi.m_child_list Is Nothing Then
                    Me.connectToSameLocate(newLaw.m_conn_lawi.m_child_list, newLaw.m_child_list, False)
                End If
            Catch ex As Exception
                LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Vetoes a proposed pair by setting the caller's variable to Nothing through the ByRef
    ''' tmpCompLaw; revLawPart is not changed. Only pairs with both index types from TYPE_STR_DAI up
    ''' to but excluding TYPE_IMG_SYOU are checked. Such a pair survives only if both are body
    ''' context with equal index type, m_item_mno and m_item_sno, and equal m_cell_uppr_indx when
    ''' both have one. Example: two body parts of one type numbered 3, with m_item_sno 0 and 1, are
    ''' split apart. A Nothing candidate, or a pair outside that range, passes unchanged.
    ''' </summary>
    Public Sub setPJJGMovement(ByRef revLawPart As LawPart, ByRef tmpCompLaw As LawPart)
        '追加・削除のLawPartと接続した時は接続を無効にする
        If tmpCompLaw Is Nothing Then
            Exit Sub
        End If

        '追加・削除同士が結び付かないようにする。
        If (revLawPart.m_indx_type < LawPartType.TYPE_IMG_SYOU And revLawPart.m_indx_type >= LawPartType.TYPE_STR_DAI And
                        tmpCompLaw.m_indx_type < LawPartType.TYPE_IMG_SYOU And tmpCompLaw.m_indx_type >= LawPartType.TYPE_STR_DAI) Then
            If (revLawPart.m_ctxt_type = tmpCompLaw.m_ctxt_type AndAlso revLawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY) AndAlso
            (revLawPart.m_indx_type = tmpCompLaw.m_indx_type AndAlso revLawPart.m_item_mno = tmpCompLaw.m_item_mno AndAlso revLawPart.m_item_sno = tmpCompLaw.m_item_sno) AndAlso
            (tmpCompLaw.m_cell_uppr_indx Is Nothing OrElse revLawPart.m_cell_uppr_indx Is Nothing OrElse revLawPart.m_cell_uppr_indx.Equals(tmpCompLaw.m_cell_uppr_indx)) Then

            Else
                tmpCompLaw = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recursively unlinks each linked part in the list, children first, setting m_accur_rate to -1
    ''' and clearing m_conn_lawi on both the part and its partner; m_has_conn is left as it was. An
    ''' unlinked part is skipped with its whole subtree, so linked parts below it keep their links.
    ''' A partner's own children are reached only when the caller also passes the partner's list, as
    ''' moveTo and connectToSimular do.
    ''' </summary>
    Public Sub clearChildConnect(ByRef pLawList As List(Of LawPart))
        For i As Integer = 0 To pLawList.Count - 1
            Dim newLaw As LawPart = pLawList(i)
            If Not newLaw Is Nothing Then
                If newLaw.m_conn_lawi Is Nothing Then
                    Continue For
                Else
                    If Not newLaw.m_child_list Is Nothing Then
                        Me.clearChildConnect(newLaw.m_child_list)
                    End If

                    If Not newLaw.m_conn_lawi Is Nothing Then
                        newLaw.m_conn_lawi.m_accur_rate = -1
                        newLaw.m_conn_lawi.m_conn_lawi = Nothing
                    End If
                    newLaw.m_accur_rate = -1
                    newLaw.m_conn_lawi = Nothing
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' 新規追加の印をつける
    ''' </summary>
    ''' <param name="innn_curr_list"></param>
    ''' <param name="modifiedLawList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub findCreation(ByVal innn_curr_list As List(Of LawPart), ByRef modifiedLawList As List(Of LawPart))
        ' Marks what the revised list adds relative to innn_curr_list, its original-side
        ' counterpart. A first loop tags renumbered parts with MoveSentence, turns some unlinked
        ' parts into deletion marks on a parent or cell, collects the remaining unlinked parts in
        ' this list, and recurses under linked parts. The second loop then either folds each
        ' collected part into a DeleteSentence mark on its parent or inserts it with an AddRow
        ' diff into the original-side list or a child list.
        Dim lawPartListForCheckTblInsert As New List(Of LawPart)
        Try
            For i As Integer = 0 To modifiedLawList.Count - 1
                Dim lawPart As LawPart = Nothing
                If i < modifiedLawList.Count Then
                    lawPart = modifiedLawList(i)
                    '上段全てにAddTextがある場合、下段全てに名づけをしない
                    If DiffUtils.hasDiffType(lawPart, LawRevPartType.DeleteRow, LawRevPartArea.NONE, Nothing) Then
                        Continue For
                    End If

                    Dim hasAddTextParent As Boolean = False
                    Dim isTblInsert As Boolean = False
                    ' Any ancestor marked AddRow, or whose 각 호 are given anew, or given anew as a whole above this part, already
                    ' covers this part, so nothing below it is marked again.
                    For Each pLaw As LawPart In lawPart.getParentLawList(False, True)
                        If DiffUtils.hasDiffType(pLaw, LawRevPartType.AddRow, LawRevPartArea.NONE, Nothing) OrElse DiffUtils.hasDiffType(pLaw, LawRevPartType.FULL_REVT, LawRevPartArea.SUB_LIST, Nothing) OrElse
                            pLaw IsNot lawPart AndAlso DiffUtils.hasDiffType(pLaw, LawRevPartType.FULL_REVT, LawRevPartArea.ALL, Nothing) Then
                            hasAddTextParent = True
                            Exit For
                        End If
                    Next
                    If hasAddTextParent Then
                        Continue For
                    End If

                    Dim creationLaw As Boolean = False
                    ' Body and ZENH parts linked to a part of the same index type but with a
                    ' different m_item_mno or m_item_sno, and with no MoveSentence diff yet, count
                    ' as renumbered and get a MoveSentence mark.
                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY Or
                        lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZENH Then
                        If Not lawPart.m_conn_lawi Is Nothing AndAlso
                            (lawPart.m_indx_type = lawPart.m_conn_lawi.m_indx_type _
                            And
                            (Not lawPart.m_item_mno = lawPart.m_conn_lawi.m_item_mno Or
                             Not lawPart.m_item_sno = lawPart.m_conn_lawi.m_item_sno) _
                            And
                            Not DiffUtils.hasDiffType(lawPart, LawRevPartType.MoveSentence)) Then

                            If lawPart.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                                    Not lawPart.m_conn_lawi Is Nothing AndAlso
                                    Not lawPart.m_pppp_lawi Is Nothing AndAlso
                                    lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then

                                If (lawPart.m_pppp_lawi.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                                    lawPart.m_pppp_lawi.m_item_mno = lawPart.m_conn_lawi.m_pppp_lawi.m_item_mno) And
                                    lawPart.m_pppp_lawi.m_item_sno = lawPart.m_conn_lawi.m_pppp_lawi.m_item_sno Then

                                    lawPart.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                    creationLaw = True
                                Else
                                    ' The parent cell's content parts are counted: cells sharing
                                    ' the first cell's index type push addSentenceCnt above 1 and
                                    ' the part itself is marked, otherwise the mark goes on the
                                    ' parent cell. Example: index types A, A, B give 2 and mark
                                    ' the part, while A, B give 1 and mark the cell.
                                    Dim cellList As List(Of LawPart) = TableCellUtils.getChildContentsList(lawPart.m_pppp_lawi, 100, False)
                                    Dim addSentenceCnt As Integer = 1
                                    Dim tmpIndexType As LawPartType = LawPartType.TYPE_NONE
                                    For Each cell As LawPart In cellList
                                        If cell.m_indx_type = tmpIndexType Then
                                            addSentenceCnt += 1
                                        End If
                                        If tmpIndexType = LawPartType.TYPE_NONE Then
                                            tmpIndexType = cell.m_indx_type
                                        End If
                                    Next

                                    If lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                                        addSentenceCnt > 1 Then
                                        lawPart.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                    Else
                                        lawPart.m_pppp_lawi.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                    End If

                                    creationLaw = True
                                End If
                            Else
                                lawPart.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                creationLaw = True
                            End If
                        End If

                        ' An unlinked part directly under a table cell is collected at once. An
                        ' unlinked part with a printed index symbol and no delete intent is
                        ' collected when it has content and a child list and either its wording
                        ' lacks delete wording or it has children. Collecting sets isTblInsert,
                        ' which stops the recursion into children at the end of the loop.
                        If lawPart.m_conn_lawi Is Nothing AndAlso Not lawPart.m_pppp_lawi Is Nothing AndAlso (lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL) Then
                            lawPartListForCheckTblInsert.Add(lawPart)
                            isTblInsert = True
                        ElseIf lawPart.m_conn_lawi Is Nothing And lawPart.m_is_indx_symb_prn And Not UserIntentController.hasDeleteIntent(lawPart) Then
                            If Not lawPart.m_ctxt_cont Is Nothing AndAlso Not lawPart.m_child_list Is Nothing Then
                                If (lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso Not lawPart.m_indx_else Is Nothing AndAlso Not UserIntentController.hasDeleteIntent(lawPart.m_indx_else.Trim)) Or
                                    (Not lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY And Not UserIntentController.hasDeleteIntent(lawPart.m_ctxt_cont.Trim)) Or
                                    lawPart.m_child_list.Count > 0 Then
                                    lawPartListForCheckTblInsert.Add(lawPart)
                                    isTblInsert = True
                                End If
                            End If


                        ElseIf lawPart.m_is_indx_symb_prn Then
                            ' A linked part with a printed symbol whose compare result is non-zero
                            ' and whose index type or numbers differ from its partner's gets a
                            ' MoveSentence mark, unless it was marked above.
                            Dim pLaw As LawPart = Nothing
                            pLaw = lawPart.m_conn_lawi
                            If Not pLaw Is Nothing Then

                                Dim accurRate As Double = 0
                                accurRate = lawPart.compare(pLaw, False)
                                If Not accurRate = 0 Then
                                    If Not (lawPart.m_indx_type = pLaw.m_indx_type And
                                        lawPart.m_item_mno = pLaw.m_item_mno And
                                        lawPart.m_item_sno = pLaw.m_item_sno) Then
                                        If Not creationLaw AndAlso Not DiffUtils.hasDiffType(lawPart, LawRevPartType.MoveSentence) Then
                                            lawPart.addDiff(LawRevPartType.MoveSentence, LawRevPartArea.NONE, Nothing)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ AndAlso
                        Not UserIntentController.hasDeleteIntent(lawPart) AndAlso
                        Not lawPart.m_child_list Is Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                        ' SYSJ parts with children and no delete intent: an unlinked one is
                        ' collected whole, while a linked one has its body children collected
                        ' instead.
                        If lawPart.m_conn_lawi Is Nothing Then
                            lawPartListForCheckTblInsert.Add(lawPart)
                        ElseIf Not lawPart.m_child_list Is Nothing Then
                            For Each child As LawPart In lawPart.m_child_list
                                If child.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY Then
                                    lawPartListForCheckTblInsert.Add(child)
                                    isTblInsert = True
                                End If
                            Next
                        End If
                    ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                        lawPart.m_conn_lawi Is Nothing AndAlso Not UserIntentController.hasDeleteIntent(lawPart) AndAlso
                        ((Not lawPart.m_child_list Is Nothing AndAlso lawPart.m_child_list.Count <> 0) OrElse
                         (Not lawPart.m_ctxt_cont Is Nothing AndAlso lawPart.m_ctxt_cont.Length > 0)) Then
                        ' Unlinked table cells with children or content are collected when they
                        ' are not blank and their parent has neither DeleteRow nor AddRow in area
                        ' RREV.
                        If Not DiffUtils.hasDiffType(lawPart.m_pppp_lawi, LawRevPartType.DeleteRow, LawRevPartArea.RREV, Nothing) And
                            Not DiffUtils.hasDiffType(lawPart.m_pppp_lawi, LawRevPartType.AddRow, LawRevPartArea.RREV, Nothing) Then
                            If Not TableCellUtils.isBlankCell(lawPart) Then
                                lawPartListForCheckTblInsert.Add(lawPart)
                                isTblInsert = True
                            End If
                        End If
                    ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZES1 Then
                        ' ZES1 and ZES2 parts are never collected. An unlinked ZES1 becomes a
                        ' DeleteSentence mark on its parent.
                        If Not lawPart.m_pppp_lawi Is Nothing And lawPart.m_conn_lawi Is Nothing Then
                            lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                            Continue For

                        End If
                    ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZES2 Then
                        ' An unlinked ZES2 marks its parent, or the grandparent when the parent is
                        ' a body TYPE_STR_JOU part without a printed symbol numbered 1 or less;
                        ' findDeletion applies the same rule to partners.
                        If Not lawPart.m_pppp_lawi Is Nothing And lawPart.m_conn_lawi Is Nothing Then
                            If lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                            lawPart.m_pppp_lawi.m_indx_type = LawPartType.TYPE_STR_JOU AndAlso
                            Not lawPart.m_pppp_lawi.m_is_indx_symb_prn AndAlso
                             lawPart.m_pppp_lawi.m_item_mno <= 1 Then
                                lawPart.m_pppp_lawi.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                Continue For
                            Else
                                lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                Continue For
                            End If
                        End If
                    Else
                        ' Any other unlinked part looks up its cell with
                        ' TableCellUtils.getCellPart. A non-blank table cell found this way is
                        ' marked itself: AddRow in RREV under a SYSJ parent, AddRow in RREVBIKOU
                        ' otherwise, or DeleteSentence in RREVBIKOU when the cell is linked. A
                        ' non-blank non-table cell part means the part is collected, and with no
                        ' cell or a blank one the part is collected only when its content or
                        ' m_subl_chgw_list is non-blank.
                        If Not lawPart Is Nothing And lawPart.m_conn_lawi Is Nothing Then
                            Dim findPlawiTypeZenh As LawPart = Nothing
                            findPlawiTypeZenh = TableCellUtils.getCellPart(lawPart.m_pppp_lawi)
                            'AddDiifしたのが直接編集モードで表の後に追加、仮編集モードで（空）の後に追加の場合
                            If Not findPlawiTypeZenh Is Nothing AndAlso Not TableCellUtils.isBlankCell(findPlawiTypeZenh) Then

                                If Not findPlawiTypeZenh Is Nothing AndAlso findPlawiTypeZenh.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                    If findPlawiTypeZenh.m_conn_lawi Is Nothing Then
                                        If findPlawiTypeZenh.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ Then
                                            findPlawiTypeZenh.addDiff(LawRevPartType.AddRow, LawRevPartArea.RREV, Nothing)
                                        Else
                                            findPlawiTypeZenh.addDiff(LawRevPartType.AddRow, LawRevPartArea.RREVBIKOU, Nothing)
                                        End If
                                    Else
                                        findPlawiTypeZenh.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.RREVBIKOU, Nothing)
                                    End If
                                    Continue For

                                Else
                                    lawPartListForCheckTblInsert.Add(lawPart)
                                    Continue For
                                End If
                            Else
                                If Not lawPart.m_ctxt_cont Is Nothing AndAlso
                                Not lawPart.m_ctxt_cont.Trim.Length = 0 OrElse
                                (Not lawPart.m_subl_chgw_list Is Nothing AndAlso Not lawPart.m_subl_chgw_list.Trim.Length = 0) Then
                                    lawPartListForCheckTblInsert.Add(lawPart)
                                End If
                            End If
                        End If
                    End If
                    ' Recursion pairs this part's children with its partner's children, only for
                    ' linked parts that did not set isTblInsert at their own level.
                    If Not isTblInsert And Not lawPart.m_child_list Is Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                        Dim conn_child_new As New List(Of LawPart)
                        If Not lawPart.m_conn_lawi Is Nothing Then
                            conn_child_new = lawPart.m_conn_lawi.m_child_list
                            Me.findCreation(conn_child_new, lawPart.m_child_list)
                        End If
                    End If
                End If

            Next
            ' Second loop: each collected part is handled by the first of the rules below that
            ' applies, then left.
            For findTableCnt As Integer = 0 To lawPartListForCheckTblInsert.Count - 1
                Dim lawPart As LawPart = Nothing
                If findTableCnt < lawPartListForCheckTblInsert.Count Then
                    lawPart = lawPartListForCheckTblInsert(findTableCnt)
                    ' Blank cells, RevisionText parts whose progenitor has number -1, articles
                    ' whose only child is delete wording, and parts under an all-revision area
                    ' get no mark.
                    If (lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso TableCellUtils.isBlankCell(lawPart)) Or
                        (revCoreData.m_view_type = LawViewType.RevisionText AndAlso lawPart.getProgenitor.m_item_mno = -1) Or
                    (lawPart.m_indx_type = LawPartType.TYPE_IMG_SYOU AndAlso Not lawPart.m_child_list Is Nothing AndAlso
                     lawPart.m_child_list.Count = 1 AndAlso Not lawPart.m_child_list(0).m_ctxt_cont Is Nothing AndAlso
                     UserIntentController.hasDeleteIntent(lawPart.m_child_list(0).m_ctxt_cont)) Or
                        lawPart.hasParentAllRevisionArea(0) Then
                    Else
                        ' Outside document-diff mode, or with no RevCoreData, a part whose parent
                        ' or parent's partner has a DeleteSentence intent adds no row. Instead the
                        ' parent and its partner receive DeleteSentence diffs, unless either one
                        ' already has one.
                        If revCoreData Is Nothing OrElse Not revCoreData.m_is_doc_diff Then
                            If (Not lawPart.m_pppp_lawi Is Nothing AndAlso IntentParser.hasIntent(lawPart.m_pppp_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE)) Or
                                (Not lawPart.m_pppp_lawi Is Nothing AndAlso
                                    Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                                    IntentParser.hasIntent(lawPart.m_pppp_lawi.m_conn_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE)) Then

                                If Not DiffUtils.hasDiffType(lawPart.m_pppp_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing) And
                                    Not (Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                                    DiffUtils.hasDiffType(lawPart.m_pppp_lawi.m_conn_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)) Then
                                    lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    If Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    End If
                                End If
                                Continue For
                            End If
                        End If

                        ' Also outside document-diff mode, a part that is not body, ZENH or table
                        ' content, under a linked parent without m_is_prsl_comp, marks the parent
                        ' with DeleteSentence instead. The area is RREVBIKOU for a table-cell
                        ' parent, ZBMK for a SYSJ parent, HEAD when the part's m_cont_type is
                        ' TYPE_NO_SYMBOL_SPACE, and NONE otherwise.
                        If revCoreData Is Nothing OrElse Not revCoreData.m_is_doc_diff Then
                            If Not lawPart.m_pppp_lawi Is Nothing AndAlso
                            Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                            lawPart.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                            lawPart.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_ZENH AndAlso
                            lawPart.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                                lawPart.m_pppp_lawi.m_is_prsl_comp = False Then
                                If lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                    lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.RREVBIKOU, Nothing)
                                    Continue For
                                ElseIf lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ Then
                                    lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.ZBMK, Nothing)
                                    Continue For
                                ElseIf lawPart.m_cont_type = LawCommonCd.NoSymbolType.TYPE_NO_SYMBOL_SPACE Then
                                    lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.HEAD, Nothing)
                                    Continue For
                                Else
                                    lawPart.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    Continue For
                                End If
                            End If
                        End If

                        Dim haveFrLaw As Boolean = False
                        If Not lawPart.m_pppp_lawi Is Nothing Then
                            haveFrLaw = lawPart.m_pppp_lawi.m_child_list.Contains(lawPart)
                        End If

                        ' Remaining parts are inserted as AddRow: top-level parts into
                        ' innn_curr_list, parts under an unlinked parent into that parent's own
                        ' children, and parts under a linked parent into the partner's children.
                        ' The area is RREV for table cells, ZBMK for SYSJ parts and NONE for
                        ' others; a partner without a child list gets nothing.
                        If lawPart.m_pppp_lawi Is Nothing Then
                            DiffUtils.insert(innn_curr_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.NONE, True, Nothing, True, True)
                        ElseIf lawPart.m_pppp_lawi.m_conn_lawi Is Nothing Then
                            If lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.RREV, True, lawPart.m_pppp_lawi, True, True)
                            ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ Then
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.ZBMK, True, lawPart.m_pppp_lawi, True, True)
                            Else
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.NONE, True, lawPart.m_pppp_lawi, True, True)
                            End If
                        Else
                            If lawPart.m_pppp_lawi Is Nothing Then
                            ElseIf lawPart.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing Then
                                Continue For
                            ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_conn_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.RREV, True, lawPart.m_pppp_lawi.m_conn_lawi, True, True)
                            ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ Then
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_conn_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.ZBMK, True, lawPart.m_pppp_lawi.m_conn_lawi, True, True)
                            Else
                                DiffUtils.insert(lawPart.m_pppp_lawi.m_conn_lawi.m_child_list, lawPart, LawRevPartType.AddRow, LawRevPartArea.NONE, True, lawPart.m_pppp_lawi.m_conn_lawi, True, True)
                            End If

                        End If
                    End If
                End If
            Next

        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of findCreation for the original side. It walks the original parts and turns
    ''' unlinked ones into DeleteRow inserts or DeleteSentence marks on the revised side. It also
    ''' marks changed index symbols and builds placeholders for moved or renumbered parts that have
    ''' no same-index revised part. Ordinary exceptions are logged, not rethrown, so a failure keeps
    ''' the marks made so far.
    ''' </summary>
    Public Overrides Sub findDeletion(ByRef revCoreData As RevCoreData,
            ByVal originalLawList As List(Of LawPart),
            ByRef modifiedLawList As List(Of LawPart))
        ' Placeholders built during this call's walk; each recursive call keeps its own list and
        ' inserts it near its own end.
        Dim omitModifiedLaw As New List(Of LawPart)
        ' Parts queued during the walk and handled after it, so inserts into the revised lists
        ' happen only once every part at this level has been examined.
        Dim lawPartListDeleteRow As New List(Of LawPart)
        Dim moveCtrl As New MovingController(revCoreData)
        Try
            For Each lawPart As LawPart In originalLawList
                ' Below a part whose 각 호, or which as a whole, is given anew nothing is taken out on its own, as findCreation adds nothing there.
                If lawPart.m_pppp_lawi IsNot Nothing AndAlso lawPart.m_pppp_lawi.getParentLawList(False).Any(Function(p) p.m_conn_lawi IsNot Nothing AndAlso
                    (DiffUtils.hasDiffType(p.m_conn_lawi, LawRevPartType.FULL_REVT, LawRevPartArea.SUB_LIST, Nothing) OrElse DiffUtils.hasDiffType(p.m_conn_lawi, LawRevPartType.FULL_REVT, LawRevPartArea.ALL, Nothing))) Then Continue For
                ' In a revision table with body context data, unlinked or renumbered parts at
                ' article level or below, with no same-index revised part, are recorded in
                ' OmitModifiedLaw.
                If revCoreData.m_view_type = LawViewType.RevisionTable AndAlso
                    Not revCoreData.m_body_ctxt_data Is Nothing AndAlso
                    lawPart.m_indx_type >= LawPartType.TYPE_IMG_SYOU Then

                    'まず条文のコネクトチェック
                    If lawPart.m_conn_lawi Is Nothing OrElse
                        Not (lawPart.m_item_mno = lawPart.m_conn_lawi.m_item_mno AndAlso lawPart.m_item_sno = lawPart.m_conn_lawi.m_item_sno) OrElse
                        ((lawPart.m_indx_type = LawPartType.TYPE_STR_JOU And lawPart.m_item_mno = 1 And lawPart.m_is_indx_symb_prn) And
                         (lawPart.m_conn_lawi.m_ctxt_cont Is Nothing OrElse lawPart.m_conn_lawi.m_ctxt_cont.Trim.Length = 0)) Then

                        ' Covers originals that are unlinked, linked with a different m_item_mno
                        ' or m_item_sno, or are article number 1 with a printed symbol whose
                        ' partner's content is blank; it goes on only when IndexParser finds no
                        ' same-index part in the revised list.
                        If Not IndexParser.hasSameIndexLaw(modifiedLawList, lawPart) Then
                            If revCoreData.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                                revCoreData.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                            End If
                            Dim hasNext As Boolean = False

                            Dim innerNextLawi As LawPart = lawPart.m_next_lawi
                            Dim cntChar As Integer = 0
                            If lawPart.m_indx_type <= LawPartType.TYPE_IMG_SYOU AndAlso lawPart.m_indx_type >= LawPartType.TYPE_STR_DAI Then
                                hasNext = True
                            Else
                                hasNext = True
                                While Not innerNextLawi Is Nothing
                                    If Not innerNextLawi.m_ctxt_cont Is Nothing Then
                                        If Not UserIntentController.hasDeleteIntent(innerNextLawi.m_ctxt_cont) Then
                                            hasNext = True
                                            Exit While
                                        End If
                                    End If
                                    innerNextLawi = innerNextLawi.m_next_lawi
                                    cntChar += 1
                                    If cntChar > 10 Then
                                        Exit While
                                    End If
                                End While
                            End If

                            If Not hasNext Then
                                Dim currLawPart As LawPart = lawPart.m_prev_lawi
                                While Not currLawPart Is Nothing AndAlso revCoreData.m_body_ctxt_data.OmitModifiedLaw.Contains(currLawPart)
                                    revCoreData.m_body_ctxt_data.OmitModifiedLaw.Remove(currLawPart)
                                    currLawPart = currLawPart.m_prev_lawi
                                End While
                            ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso lawPart.m_indx_type >= LawPartType.TYPE_IMG_SYOU Then
                                If Not revCoreData.m_body_ctxt_data.OmitModifiedLaw.Contains(lawPart) Then
                                    If Not lawPart.m_conn_lawi Is Nothing AndAlso
                                        (lawPart.m_item_mno <> lawPart.m_conn_lawi.m_item_mno OrElse lawPart.m_item_sno <> lawPart.m_conn_lawi.m_item_sno) Then
                                        ' And binds tighter than Or here. The partner is added
                                        ' when its m_item_sno is 0, the type is below article
                                        ' level, and either this part has a next sibling or
                                        ' its number comes first. For example, an original
                                        ' numbered 3 linked to revised 5 adds the partner, once: the flat top list and the
                                        ' walk into each article's children both reach a 항.
                                        If Not revCoreData.m_body_ctxt_data.OmitModifiedLaw.Contains(lawPart.m_conn_lawi) AndAlso lawPart.m_conn_lawi.m_item_sno = 0 AndAlso lawPart.m_indx_type > LawPartType.TYPE_IMG_SYOU AndAlso (lawPart.m_next_lawi IsNot Nothing OrElse (lawPart.m_item_mno < lawPart.m_conn_lawi.m_item_mno Or lawPart.m_item_mno = lawPart.m_conn_lawi.m_item_mno And lawPart.m_item_sno < lawPart.m_conn_lawi.m_item_sno)) Then
                                            revCoreData.m_body_ctxt_data.OmitModifiedLaw.Add(lawPart.m_conn_lawi)
                                        End If
                                    ElseIf Not (lawPart.m_indx_type = LawPartType.TYPE_STR_JOU AndAlso Not lawPart.m_pppp_lawi Is Nothing AndAlso
                                        Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso Not lawPart.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso lawPart.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 AndAlso
                                        Not lawPart.m_pppp_lawi.m_conn_lawi.m_child_list(0).m_is_indx_symb_prn) Then
                                        ' When the partner has the same numbers or is missing, the
                                        ' original itself is recorded, except an article whose
                                        ' parent's partner has a first child without a printed
                                        ' index symbol.
                                        revCoreData.m_body_ctxt_data.OmitModifiedLaw.Add(lawPart)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                If Not lawPart.m_conn_lawi Is Nothing AndAlso lawPart.m_conn_lawi.hasParentAllRevisionArea(0) Then
                End If

                ' Handles originals that are unlinked, and body articles (TYPE_STR_JOU) whose
                ' printed-symbol flag differs from their partner's; And and AndAlso bind tighter
                ' than OrElse, so the second case needs the link. Parts whose parent or higher
                ' ancestor has a DeleteRow diff are skipped through isDeleted.
                If lawPart.m_conn_lawi Is Nothing OrElse lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY And lawPart.m_indx_type = LawPartType.TYPE_STR_JOU AndAlso Not lawPart.m_conn_lawi Is Nothing AndAlso lawPart.m_is_indx_symb_prn <> lawPart.m_conn_lawi.m_is_indx_symb_prn Then
                    If Not isDeleted(lawPart.m_pppp_lawi) Then

                        ' ZES1 and ZES2 mirror findCreation but mark partners: the parent's
                        ' partner, or, for a ZES2 under a body article numbered 1 or less without
                        ' a printed symbol, the grandparent and its partner.
                        If lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZES1 Then
                            If Not lawPart.m_pppp_lawi Is Nothing AndAlso Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                Continue For
                            End If
                        ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_ZES2 Then
                            If Not lawPart.m_pppp_lawi Is Nothing AndAlso Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                If lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                                           lawPart.m_pppp_lawi.m_indx_type = LawPartType.TYPE_STR_JOU AndAlso
                                           Not lawPart.m_pppp_lawi.m_is_indx_symb_prn AndAlso
                                           lawPart.m_pppp_lawi.m_item_mno <= 1 Then

                                    lawPart.m_pppp_lawi.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    If Not lawPart.m_pppp_lawi.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                        lawPart.m_pppp_lawi.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    End If
                                Else
                                    If Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    End If

                                End If
                                Continue For
                            End If

                        ElseIf lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ AndAlso
                            (lawPart.m_child_list Is Nothing OrElse lawPart.m_child_list.Count = 0) Then

                        ElseIf lawPart.m_conn_lawi Is Nothing AndAlso lawPart.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                            ' An unlinked non-table part of KGKI type, under a linked parent whose
                            ' index type is neither TYPE_NONE nor TYPE_STR_BETUHYOU, marks the
                            ' parent's partner; any other unlinked non-table part is queued for
                            ' DeleteRow.
                            If Not lawPart.m_pppp_lawi Is Nothing AndAlso
                                    Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                            lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_KGKI AndAlso
                            lawPart.m_pppp_lawi.m_indx_type <> LawPartType.TYPE_NONE AndAlso
                            lawPart.m_pppp_lawi.m_indx_type <> LawPartType.TYPE_STR_BETUHYOU Then
                                ' For a table-cell parent, a blank partner cell gets DeleteRow and
                                ' a non-blank one DeleteSentence, both in area RREVBIKOU.
                                If lawPart.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                    If Not lawPart.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                                    TableCellUtils.isBlankCell(lawPart.m_pppp_lawi.m_conn_lawi) Then
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteRow, LawRevPartArea.RREVBIKOU, Nothing)
                                    Else
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.RREVBIKOU, Nothing)
                                    End If

                                Else

                                    ' 削除の直結がないときで移動元は集合行為の項だった場合表から外してる
                                    If revCoreData.m_view_type = LawViewType.RevisionText AndAlso
                                        lawPart.m_pppp_lawi.m_pppp_lawi Is Nothing AndAlso
                                        (lawPart.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing OrElse lawPart.m_pppp_lawi.m_conn_lawi.m_child_list.Count = 0) Then
                                        ' In a RevisionText view, a top-level parent whose partner
                                        ' has no children is deleted as a row; otherwise the
                                        ' partner gets DeleteSentence, in area HEAD for
                                        ' TYPE_NO_SYMBOL_SPACE content and NONE for the rest.
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteRow, LawRevPartArea.NONE, Nothing)
                                    ElseIf lawPart.m_cont_type = LawCommonCd.NoSymbolType.TYPE_NO_SYMBOL_SPACE Then
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.HEAD, Nothing)
                                    Else
                                        lawPart.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                                    End If
                                End If

                            Else
                                lawPartListDeleteRow.Add(lawPart)
                            End If
                        ElseIf Not lawPart.m_conn_lawi Is Nothing AndAlso
                                lawPart.m_indx_type = LawPartType.TYPE_STR_JOU AndAlso
                                Not lawPart.m_is_indx_symb_prn = lawPart.m_conn_lawi.m_is_indx_symb_prn Then
                            'index_symbに一致したときに要素が一つならDELETE_ROW,移動先がセルなら移動先セルにADD_ROWを付ける。
                            If lawPart.m_is_indx_symb_prn = False Then
                                ' An original article without a printed symbol whose partner has
                                ' one gives the partner DeleteIndexSymbol. The opposite case gives
                                ' AddIndexSymbol when the partner's content is non-blank, and
                                ' otherwise queues the original for DeleteRow if its sub-content
                                ' is non-blank.
                                lawPart.m_conn_lawi.addDiff(LawRevPartType.DeleteIndexSymbol, LawRevPartArea.NONE, Nothing)
                            Else
                                If Not Trim(lawPart.m_conn_lawi.m_ctxt_cont).Length = 0 Then
                                    lawPart.m_conn_lawi.addDiff(LawRevPartType.AddIndexSymbol, LawRevPartArea.NONE, Nothing)
                                ElseIf Not lawPart.m_subl_chgw_list.Trim.Length = 0 Then
                                    lawPartListDeleteRow.Add(lawPart)
                                End If
                            End If

                        Else
                            ' Parts with a blank m_subl_chgw_list get no mark here. If the
                            ' same-index revised part has a MoveSentence diff, the original is
                            ' queued, first receiving an empty diff list when it had none.
                            If Not lawPart.m_subl_chgw_list.Trim.Length = 0 Then
                                Dim findNew As LawPart = moveCtrl.getSameIndexLaw(modifiedLawList, lawPart, False)
                                If Not findNew Is Nothing And DiffUtils.hasDiffType(findNew, LawRevPartType.MoveSentence) Then
                                    If lawPart.m_diff_prop_list Is Nothing Then
                                        lawPart.m_diff_prop_list = New List(Of DiffProps)
                                    End If
                                    lawPartListDeleteRow.Add(lawPart)
                                Else
                                    ' Otherwise the nearest table cell is found, the part itself
                                    ' when it is one. A linked cell marks its partner in
                                    ' RREVBIKOU, with DeleteRow when the partner is blank and the
                                    ' cell is not, and with DeleteSentence otherwise; an unlinked
                                    ' cell, or a part outside any cell, is queued.
                                    Dim pTableCellLaw As LawPart
                                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                        pTableCellLaw = lawPart
                                    Else
                                        pTableCellLaw = lawPart.m_pppp_lawi
                                        While Not pTableCellLaw Is Nothing
                                            If pTableCellLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                                Exit While
                                            End If
                                            pTableCellLaw = pTableCellLaw.m_pppp_lawi
                                        End While
                                    End If

                                    If Not pTableCellLaw Is Nothing AndAlso pTableCellLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                        If Not pTableCellLaw.m_conn_lawi Is Nothing Then
                                            If Not pTableCellLaw.m_conn_lawi Is Nothing AndAlso
                                        TableCellUtils.isBlankCell(pTableCellLaw.m_conn_lawi) AndAlso
                                                Not TableCellUtils.isBlankCell(pTableCellLaw) Then
                                                pTableCellLaw.m_conn_lawi.addDiff(LawRevPartType.DeleteRow, LawRevPartArea.RREVBIKOU, Nothing)
                                            Else
                                                pTableCellLaw.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.RREVBIKOU, Nothing)
                                            End If
                                        Else
                                            lawPartListDeleteRow.Add(pTableCellLaw)
                                        End If
                                    Else
                                        lawPartListDeleteRow.Add(lawPart)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' A moved original (MoveSentence diff), or one linked to a different number, that
                ' is not the last of its siblings gets a placeholder when the revised list has no
                ' same-index part. The placeholder copies the index fields, sort key and
                ' m_same_indx_ordr, takes the partner's parent as its own, and shows only its
                ' index symbol as content.
                If Not lawPart Is Nothing Then
                    If Not lawPart.m_next_lawi Is Nothing Then
                        If DiffUtils.hasDiffType(lawPart, LawRevPartType.MoveSentence) OrElse
                            (Not lawPart.m_conn_lawi Is Nothing AndAlso
                            (lawPart.m_item_mno <> lawPart.m_conn_lawi.m_item_mno OrElse
                            lawPart.m_item_sno <> lawPart.m_conn_lawi.m_item_sno)) Then
                            Dim findNew As LawPart = moveCtrl.getSameIndexLaw(modifiedLawList, lawPart, False)
                            If findNew Is Nothing Then
                                findNew = New LawPart
                                ' Table cells get a LawTbCell placeholder and other parts a plain
                                ' LawPart; all fields are then filled the same way.
                                If lawPart.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                                    findNew = New LawTbCell
                                End If
                                findNew.m_ctxt_type = lawPart.m_ctxt_type
                                findNew.m_indx_type = lawPart.m_indx_type
                                findNew.m_item_mno = lawPart.m_item_mno
                                findNew.m_item_sno = lawPart.m_item_sno
                                findNew.m_indx_symb = lawPart.m_indx_symb
                                If Not lawPart.m_conn_lawi Is Nothing Then
                                    findNew.m_pppp_lawi = lawPart.m_conn_lawi.m_pppp_lawi
                                End If
                                findNew.m_sort_indx = lawPart.m_sort_indx
                                findNew.m_indx_else = ""
                                findNew.m_ctxt_cont = findNew.m_indx_symb
                                findNew.m_same_indx_ordr = lawPart.m_same_indx_ordr

                                omitModifiedLaw.Add(findNew)
                            End If
                        End If
                    End If
                End If

                ' Children are walked under each linked pair unless hasParentAllRevisionArea(0)
                ' holds for the partner.
                If Not lawPart.m_child_list Is Nothing AndAlso
                    lawPart.m_child_list.Count > 0 Then
                    If Not lawPart.m_conn_lawi Is Nothing Then
                        If Not lawPart.m_conn_lawi.m_child_list Is Nothing Then
                            If Not lawPart.m_conn_lawi.hasParentAllRevisionArea(0) Then
                                Me.findDeletion(revCoreData, lawPart.m_child_list, lawPart.m_conn_lawi.m_child_list)
                            End If
                        End If
                    End If
                End If
            Next

            ' Queued parts are skipped when they are blank table cells, lie under an all-revision
            ' area, or sit below an ancestor already marked DeleteRow.
            For Each deleteRowLaw As LawPart In lawPartListDeleteRow
                '追加項目や表の中で取消行となった場合も中段の罫線を消さない
                If (deleteRowLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                    TableCellUtils.isBlankCell(deleteRowLaw)) Or
                    deleteRowLaw.hasParentAllRevisionArea(0) Or isDeleted(deleteRowLaw.m_pppp_lawi) Then

                Else
                    ' When the parent or its partner has a DeleteSentence intent, no row is
                    ' inserted. Parent and partner get DeleteSentence diffs instead, only when the
                    ' partner exists and neither side has one yet.
                    If (Not deleteRowLaw.m_pppp_lawi Is Nothing AndAlso IntentParser.hasIntent(deleteRowLaw.m_pppp_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE)) Or
                        (Not deleteRowLaw.m_pppp_lawi Is Nothing AndAlso Not deleteRowLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso
                         IntentParser.hasIntent(deleteRowLaw.m_pppp_lawi.m_conn_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE)) Then
                        If Not DiffUtils.hasDiffType(deleteRowLaw.m_pppp_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing) _
                        And
                            (Not deleteRowLaw.m_pppp_lawi.m_conn_lawi Is Nothing _
                        AndAlso
                            Not DiffUtils.hasDiffType(deleteRowLaw.m_pppp_lawi.m_conn_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)) _
                    Then
                            Call deleteRowLaw.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                            If Not deleteRowLaw.m_pppp_lawi.m_conn_lawi Is Nothing Then
                                Call deleteRowLaw.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                            End If
                        End If
                    ElseIf Not deleteRowLaw.m_pppp_lawi Is Nothing AndAlso
                        Not deleteRowLaw.m_conn_lawi Is Nothing AndAlso
                    deleteRowLaw.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                    deleteRowLaw.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_ZENH AndAlso
                    deleteRowLaw.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL AndAlso
                        deleteRowLaw.m_pppp_lawi.m_ctxt_type <> LawCommonCd.ContextType.TYPE_CTXT_TABL Then


                        ' A linked queued part that is not body, ZENH or table content, under a
                        ' non-table parent, also becomes DeleteSentence marks on the parent and
                        ' the parent's partner.
                        deleteRowLaw.m_pppp_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                        If Not deleteRowLaw.m_pppp_lawi.m_conn_lawi Is Nothing Then
                            Call deleteRowLaw.m_pppp_lawi.m_conn_lawi.addDiff(LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing)
                        End If

                    ElseIf deleteRowLaw.m_pppp_lawi Is Nothing Then
                        ' Otherwise the part is inserted as DeleteRow: top-level parts into the
                        ' revised list, others into their parent partner's children with area RREV
                        ' for table cells and NONE for the rest. A SYSJ part in a RevisionTable
                        ' view inserts its parent as DeleteSentence, and in other views goes in
                        ' with area ZBMK. Nothing is inserted when the parent is unlinked or its
                        ' partner has no child list.
                        Call DiffUtils.insert(modifiedLawList, deleteRowLaw, LawRevPartType.DeleteRow, LawRevPartArea.NONE, False, Nothing, True, True)
                    ElseIf Not deleteRowLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso Not deleteRowLaw.m_pppp_lawi Is Nothing Then
                        If deleteRowLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing Then
                            Continue For
                        ElseIf deleteRowLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_TABL Then
                            Call DiffUtils.insert(deleteRowLaw.m_pppp_lawi.m_conn_lawi.m_child_list, deleteRowLaw, LawRevPartType.DeleteRow, LawRevPartArea.RREV, False, deleteRowLaw.m_pppp_lawi.m_conn_lawi, True, True)
                        ElseIf deleteRowLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_SYSJ Then
                            If revCoreData.m_view_type = LawViewType.RevisionTable Then
                                Call DiffUtils.insert(deleteRowLaw.m_pppp_lawi.m_conn_lawi.m_child_list, deleteRowLaw.m_pppp_lawi, LawRevPartType.DeleteSentence, LawRevPartArea.NONE, False, deleteRowLaw.m_pppp_lawi.m_conn_lawi, True, True)
                            Else
                                Call DiffUtils.insert(deleteRowLaw.m_pppp_lawi.m_conn_lawi.m_child_list, deleteRowLaw, LawRevPartType.DeleteRow, LawRevPartArea.ZBMK, False, deleteRowLaw.m_pppp_lawi.m_conn_lawi, True, True)
                            End If
                        Else
                            Call DiffUtils.insert(deleteRowLaw.m_pppp_lawi.m_conn_lawi.m_child_list, deleteRowLaw, LawRevPartType.DeleteRow, LawRevPartArea.NONE, False, deleteRowLaw.m_pppp_lawi.m_conn_lawi, True, True)
                        End If

                    End If
                End If
            Next

            ' Placeholders are inserted only in RevisionTable and RevisionText views; in any other
            ' view they are dropped.
            If revCoreData.m_view_type = LawViewType.RevisionTable Or
                revCoreData.m_view_type = LawViewType.RevisionText Then
                '参照条文ごと削除の場合に適切でない一か所DELETEROW表示の処理を止める
                For Each deleteRowLaw As LawPart In omitModifiedLaw
                    Dim isOmit As Boolean = False
                    If revCoreData.m_view_type = LawViewType.RevisionTable AndAlso
                        Not revCoreData.m_body_ctxt_data Is Nothing Then
                        Dim omitModifiedTmp As LawPart = IndexParser.getSameIndex(modifiedLawList, deleteRowLaw)
                        ' splitSentenceToWordList sets m_is_curr True on original parts and False
                        ' on revised ones, so a same-index hit with m_is_curr True is an
                        ' original-side part sitting in the revised list.
                        If Not omitModifiedTmp Is Nothing AndAlso omitModifiedTmp.m_is_curr = True Then

                        Else

                            If revCoreData.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                                revCoreData.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                            End If
                            If Not revCoreData.m_body_ctxt_data.OmitModifiedLaw.Contains(deleteRowLaw) Then

                                If deleteRowLaw.m_indx_type > LawPartType.TYPE_IMG_SYOU Then
                                    If deleteRowLaw.m_indx_type <= LawPartType.TYPE_IMG_SYOU AndAlso deleteRowLaw.m_indx_type >= LawPartType.TYPE_STR_DAI Then
                                        isOmit = True
                                    Else


                                        Dim innerNextLawi As LawPart = deleteRowLaw.m_next_lawi
                                        Dim cntChar As Integer = 0
                                        ' Checks at most 11 following siblings: cntChar reaches 11
                                        ' after the eleventh and ends the walk, unless a sibling
                                        ' without delete wording is found first.
                                        While Not innerNextLawi Is Nothing
                                            If Not innerNextLawi.m_ctxt_cont Is Nothing Then
                                                If Not UserIntentController.hasDeleteIntent(innerNextLawi.m_ctxt_cont) Then
                                                    isOmit = True
                                                    Exit While
                                                End If
                                            End If
                                            innerNextLawi = innerNextLawi.m_next_lawi
                                            cntChar += 1
                                            If cntChar > 10 Then
                                                Exit While
                                            End If
                                        End While
                                    End If
                                End If
                            End If
                        End If

                    End If
                    ' Every placeholder is inserted as DeleteRow at this level whatever isOmit
                    ' says; isOmit only decides the OmitModifiedLaw record below.
                    Call DiffUtils.insert(modifiedLawList, deleteRowLaw, LawRevPartType.DeleteRow, LawRevPartArea.NONE, False, Nothing, True, False)

                    ' With isOmit set, a placeholder without siblings is swapped for the first
                    ' same-index part in the revised list, and body parts at article level or
                    ' deeper are then recorded in OmitModifiedLaw.
                    If isOmit Then
                        If deleteRowLaw.m_next_lawi Is Nothing AndAlso deleteRowLaw.m_prev_lawi Is Nothing Then
                            Dim findsamelaws As List(Of LawPart) = IndexParser.findSameIndexLaw(modifiedLawList, deleteRowLaw, 0)
                            If Not findsamelaws Is Nothing AndAlso findsamelaws.Count > 0 Then
                                deleteRowLaw = findsamelaws(0)
                            End If
                        End If

                        If deleteRowLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso deleteRowLaw.m_indx_type >= LawPartType.TYPE_IMG_SYOU Then
                            revCoreData.m_body_ctxt_data.OmitModifiedLaw.Add(deleteRowLaw)
                        End If

                    End If
                Next


            End If




            ' Lifts a mark shared by all children to their parent. A revised body part at
            ' TYPE_STR_JOU or deeper with more than one child, whose first child has
            ' DeleteSentence or AddRow, gets that child's first diff type in area KMKG. This
            ' happens only when every child has that type and the first child's index type is
            ' beyond TYPE_IMG_TOU. Example: three children all marked AddRow give the parent
            ' AddRow in KMKG, and if one lacks it nothing is added.
            For Each parentLaw As LawPart In modifiedLawList
                If parentLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                    parentLaw.m_indx_type >= LawPartType.TYPE_STR_JOU AndAlso
                    Not parentLaw.m_child_list Is Nothing AndAlso parentLaw.m_child_list.Count > 1 AndAlso
                    parentLaw.m_has_child_diff AndAlso
                    parentLaw.m_child_list(0).m_is_diff AndAlso
                    parentLaw.m_child_list(0).m_diff_prop_list.Count > 0 Then
                    If DiffUtils.hasDiffType(parentLaw.m_child_list(0), LawRevPartType.DeleteSentence, LawRevPartArea.NONE, Nothing) OrElse
                        DiffUtils.hasDiffType(parentLaw.m_child_list(0), LawRevPartType.AddRow, LawRevPartArea.NONE, Nothing) Then

                        ' difType is the type of the first child's first diff, which can differ
                        ' from the two types tested above when that child has several diffs.
                        Dim difType As LawRevPartType = parentLaw.m_child_list(0).m_diff_prop_list(0).m_rev_type
                        Dim hasSameDiffAllChild As Boolean = False
                        ' hasSameDiffAllChild ends True only when no child fails, since the first
                        ' failing child resets it and leaves the loop.
                        For Each childChildPart As LawPart In parentLaw.m_child_list
                            If childChildPart.m_is_diff = False Or
                                 Not DiffUtils.hasDiffType(childChildPart, difType, LawRevPartArea.NONE, Nothing) Then
                                hasSameDiffAllChild = False
                                Exit For
                            Else
                                hasSameDiffAllChild = True
                            End If
                        Next
                        '前後空行の場合に文言が追加とならないように
                        If hasSameDiffAllChild AndAlso parentLaw.m_ctxt_type = LawCommonCd.ContextType.TYPE_CTXT_BODY AndAlso
                        Not parentLaw.m_child_list Is Nothing AndAlso parentLaw.m_child_list.Count > 0 AndAlso
                        parentLaw.m_child_list(0).m_indx_type > LawPartType.TYPE_IMG_TOU Then
                            parentLaw.addDiff(difType, LawRevPartArea.KMKG, Nothing)
                        End If

                    End If
                End If
            Next
        Catch e1 As System.Threading.ThreadAbortException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch e2 As System.Threading.ThreadInterruptedException
            '呼出し元でスレッドの強制終了する場合のExceptionは無視
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when this part or any ancestor has a DeleteRow diff in area NONE. Nothing
    ''' gives False; a part without a diff list is passed up to its parent. Null entries are
    ''' skipped, and the recursion ends at the root.
    ''' </summary>
    Public Function isDeleted(ByVal inLaw As LawPart) As Boolean
        If inLaw Is Nothing Then
            Return False
        End If
        For Each dfpro As DiffProps In If(inLaw.m_diff_prop_list, New List(Of DiffProps))
            If dfpro Is Nothing Then
                Continue For
            ElseIf dfpro.m_rev_type = LawRevPartType.DeleteRow And dfpro.diffArea = LawRevPartArea.NONE Then
                Return True
            End If
        Next
        Return isDeleted(inLaw.m_pppp_lawi)
    End Function
End Class
