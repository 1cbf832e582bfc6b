Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

''' <summary>
''' Compares the sentences of the current and the revised law, part by part, once the connectors
''' have paired the two trees: it sets aside the articles left as they were, numbers parts of the
''' same index, finds the changed words of each pair and records them as diffs, and tidies those
''' diffs for the instruction builders. RevisionAnalyzer.CommonProcess drives it.
''' </summary>
Public Class SentencesController

    Private m_rev_core_data As RevCoreData
    Private m_curr_law_list As List(Of LawPart)
    Private m_revv_law_list As List(Of LawPart)
    Private m_view_type As LawViewType
    Private m_is_doc_diff As Boolean
    Private m_word_diffed As New HashSet(Of LawPart)

    Public Sub New(ByVal revCoreData As RevCoreData, ByVal currLawList As List(Of LawPart), ByVal revvLawList As List(Of LawPart), _
                   ByVal viewType As LawViewType, ByVal isDocDiff As Boolean)
        m_rev_core_data = revCoreData
        m_curr_law_list = currLawList
        m_revv_law_list = revvLawList
        m_view_type = viewType
        m_is_doc_diff = isDocDiff
    End Sub

    ''' <summary>
    ''' A top-level revised part whose index and whole text equal those of an unpaired current part
    ''' is paired with it at rate 100, which keeps the pair out of the later pairing passes. With
    ''' isComp both trees are also marked m_is_skip_comp, so the word comparison passes them over.
    ''' </summary>
    Public Sub removePlain(ByVal isComp As Boolean)
        For Each revLaw As LawPart In m_revv_law_list
            If revLaw.m_conn_lawi IsNot Nothing Then Continue For
            Dim revText As String = ""
            revLaw.getAllText(revText)
            For Each currLaw As LawPart In m_curr_law_list
                If currLaw.m_conn_lawi IsNot Nothing OrElse Not currLaw.sameIndexAs(revLaw) Then Continue For
                Dim currText As String = ""
                currLaw.getAllText(currText)
                If Not currText.Equals(revText) Then Continue For
                revLaw.m_conn_lawi = currLaw
                currLaw.m_conn_lawi = revLaw
                revLaw.m_has_conn = True
                currLaw.m_has_conn = True
                revLaw.m_accur_rate = 100
                currLaw.m_accur_rate = 100
                If isComp Then
                    setSkip(revLaw)
                    setSkip(currLaw)
                End If
                Exit For
            Next
        Next
    End Sub

    Private Sub setSkip(ByVal lawPart As LawPart)
        lawPart.m_is_skip_comp = True
        If lawPart.m_child_list Is Nothing Then Return
        For Each child As LawPart In lawPart.m_child_list
            setSkip(child)
        Next
    End Sub

    ''' <summary>
    ''' Numbers siblings that share an index (context type, index type, number and sub-number) in
    ''' their order, 0 for the first, in m_same_indx_ordr, through the whole tree. The body's list holds
    ''' the 항 beside their articles: a part is counted among the children of its own parent.
    ''' </summary>
    Public Sub setIndexOrder(ByVal lawList As List(Of LawPart))
        If lawList Is Nothing Then Return
        For i As Integer = 0 To lawList.Count - 1
            Dim lawPart As LawPart = lawList(i)
            Dim ordr As Integer = 0
            For j As Integer = 0 To i - 1
                Dim prev As LawPart = lawList(j)
                If prev.m_ctxt_type = lawPart.m_ctxt_type AndAlso prev.m_indx_type = lawPart.m_indx_type AndAlso _
                    prev.m_item_mno = lawPart.m_item_mno AndAlso prev.m_item_sno = lawPart.m_item_sno AndAlso prev.m_pppp_lawi Is lawPart.m_pppp_lawi Then
                    ordr += 1
                End If
            Next
            lawPart.m_same_indx_ordr = ordr
            setIndexOrder(lawPart.m_child_list)
        Next
    End Sub

    ''' <summary>
    ''' Compares the words of each revised part with those of its current partner. Equal words
    ''' are linked, and each run of unlinked words between two links becomes one change group on
    ''' both sides; a run found on one side only takes the next linked pair (or the one before it)
    ''' into its group, so that both sides have text. A group that holds words of an intent's range (자구재설정, marked
    ''' by splitSentence) takes in the rest of that range. The rate of changed words is kept on both.
    ''' </summary>
    Public Sub compareTo(ByVal revvLawList As List(Of LawPart), ByVal wordChangeList As List(Of WordChanges))
        If revvLawList Is Nothing Then Return
        If wordChangeList Is Nothing Then wordChangeList = New List(Of WordChanges)
        For Each revLaw As LawPart In revvLawList
            If revLaw.m_is_skip_comp Then Continue For
            Dim currLaw As LawPart = revLaw.m_conn_lawi
            If currLaw IsNot Nothing AndAlso revLaw.m_word_prop_list IsNot Nothing AndAlso currLaw.m_word_prop_list IsNot Nothing Then
                Dim revWords As List(Of WordProps) = revLaw.m_word_prop_list
                Dim currWords As List(Of WordProps) = currLaw.m_word_prop_list
                DiffUtils.initWordList(revWords)
                DiffUtils.initWordList(currWords)
                Dim words As New WordsController(m_rev_core_data, wordChangeList)
                words.connectTo(revWords, 0, currWords, 0, 100)
                groupUnlinked(revWords, currWords)
                words.updateDiffRange4Leaner(revWords, currWords)
                words.updateDiffRange4Intent(revLaw, currWords)
                splitIntended(revWords, currWords, revLaw.m_user_indt_list)
                revLaw.m_word_diff_rate = words.calcDiffRate(revWords, currWords)
                currLaw.m_word_diff_rate = revLaw.m_word_diff_rate
            End If
            compareTo(revLaw.m_child_list, wordChangeList)
        Next
    End Sub

    ''' <summary>
    ''' A change group that holds several word pairs of the gazette's command (the ModifySentence intent that 020
    ''' PGRevision gives the part) is cut where each pair begins, alike on both sides, so that the command made again
    ''' from the new text gives a pair for each, as the gazette's, which PGRevision compares with it. A 자구재설정 range,
    ''' which names no current words, is no such pair.
    ''' </summary>
    Private Shared Sub splitIntended(ByVal revWords As List(Of WordProps), ByVal currWords As List(Of WordProps), ByVal intents As List(Of UserIntent))
        If intents Is Nothing Then Return
        Dim intended As List(Of WordChanges) = intents.Where(Function(u) u.LawIntentRevPartType = LawRevPartType.ModifySentence AndAlso u.wordChangeList IsNot Nothing).SelectMany(Function(u) u.wordChangeList).Where(Function(c) c.m_curr_data IsNot Nothing).ToList
        If intended.Count = 0 OrElse revWords.Count = 0 Then Return
        Dim nextGrp As Integer = revWords.Concat(currWords).Max(Function(w) w.m_diff_grp) + 1
        For Each grp As Integer In revWords.Where(Function(w) w.m_is_diff).Select(Function(w) w.m_diff_grp).Distinct.ToList
            ' A pair that adds words before an equal one ("“점검하여야”를 “정밀 점검하여야”로") takes that equal pair in.
            Dim revNext As Integer = revWords.FindLastIndex(Function(w) w.m_diff_grp = grp) + 1
            Dim currNext As Integer = currWords.FindLastIndex(Function(w) w.m_diff_grp = grp) + 1
            If revNext < revWords.Count AndAlso currNext < currWords.Count AndAlso revWords(revNext).m_ref_word Is currWords(currNext) AndAlso Not revWords(revNext).m_is_diff _
                AndAlso intended.Any(Function(c) c.m_curr_data.Trim = currWords(currNext).m_phra_text.Trim AndAlso c.m_revv_data.Trim.EndsWith(" " & revWords(revNext).m_phra_text.Trim)) Then
                revWords(revNext).m_diff_grp = grp
                currWords(currNext).m_diff_grp = grp
            End If
            Dim revCuts As List(Of List(Of WordProps)) = cutAtIntended(revWords.Where(Function(w) w.m_diff_grp = grp), intended.Select(Function(c) c.m_revv_data))
            Dim currCuts As List(Of List(Of WordProps)) = cutAtIntended(currWords.Where(Function(w) w.m_diff_grp = grp), intended.Select(Function(c) c.m_curr_data))
            If revCuts.Count < 2 OrElse revCuts.Count <> currCuts.Count Then Continue For
            For k As Integer = 1 To revCuts.Count - 1
                For Each word As WordProps In revCuts(k).Concat(currCuts(k))
                    word.m_diff_grp = nextGrp
                Next
                nextGrp += 1
            Next
        Next
    End Sub

    Private Shared Function cutAtIntended(ByVal words As IEnumerable(Of WordProps), ByVal texts As IEnumerable(Of String)) As List(Of List(Of WordProps))
        Dim cuts As New List(Of List(Of WordProps))
        For Each word As WordProps In words
            If cuts.Count = 0 OrElse texts.Any(Function(t) t.Trim.Split(" "c)(0) = word.m_phra_text.Trim) Then cuts.Add(New List(Of WordProps))
            cuts(cuts.Count - 1).Add(word)
        Next
        Return cuts
    End Function

    Private Sub groupUnlinked(ByVal revWords As List(Of WordProps), ByVal currWords As List(Of WordProps))
        Dim grp As Integer = -1
        Dim i As Integer = 0
        Dim j As Integer = 0
        While i < revWords.Count Or j < currWords.Count
            Dim ri As Integer = i
            While ri < revWords.Count AndAlso revWords(ri).m_ref_word Is Nothing
                ri += 1
            End While
            Dim cj As Integer = j
            While cj < currWords.Count AndAlso currWords(cj).m_ref_word Is Nothing
                cj += 1
            End While
            Dim linked As Boolean = ri < revWords.Count AndAlso cj < currWords.Count AndAlso revWords(ri).m_ref_word Is currWords(cj)
            If ri > i Or cj > j Then
                grp += 1
                markGroup(revWords, i, ri, grp)
                markGroup(currWords, j, cj, grp)
                If ri = i Or cj = j Then
                    ' One side only: the change takes the neighbouring equal pair with it.
                    If linked Then
                        markGroup(revWords, ri, ri + 1, grp)
                        markGroup(currWords, cj, cj + 1, grp)
                    ElseIf i > 0 AndAlso j > 0 Then
                        markGroup(revWords, i - 1, i, grp)
                        markGroup(currWords, j - 1, j, grp)
                    End If
                End If
            End If
            If linked Then
                i = ri + 1
                j = cj + 1
            Else
                ' Whatever is left past a link that does not match up is one more change.
                If ri < revWords.Count Or cj < currWords.Count Then
                    grp += 1
                    markGroup(revWords, ri, revWords.Count, grp)
                    markGroup(currWords, cj, currWords.Count, grp)
                End If
                Exit While
            End If
        End While
    End Sub

    Private Shared Sub markGroup(ByVal wordList As List(Of WordProps), ByVal fromIdx As Integer, ByVal toIdx As Integer, ByVal grp As Integer)
        For k As Integer = fromIdx To toIdx - 1
            wordList(k).m_is_diff = True
            wordList(k).m_diff_grp = grp
        Next
    End Sub

    ''' <summary>
    ''' Turns the change groups found by compareTo into word-change diffs on each revised part and its current partner:
    ''' one for the head text, one per tail area (단서, 후단, ...), and a whole addition or deletion
    ''' for a tail area found on one side only. A part left as "삭제" (the DeleteRow intent the connector gives it)
    ''' is deleted as a whole. The changes in
    ''' wordChangeList that apply to the whole law are applied first, so they are not repeated.
    ''' </summary>
    Public Sub diffWord(ByVal wordChangeList As List(Of WordChanges))
        diffWord(m_revv_law_list, wordChangeList)
    End Sub

    Private Sub diffWord(ByVal revvLawList As List(Of LawPart), ByVal wordChangeList As List(Of WordChanges))
        If revvLawList Is Nothing Then Return
        For Each revLaw As LawPart In revvLawList
            ' The list holds the 항 beside their articles too: a part met again is not compared twice
            ' (its change, counted twice, was worded as a change made in several places: "각각").
            If Not m_word_diffed.Add(revLaw) Then Continue For
            If isDeletedArticle(revLaw) Then
                ' Marked on the current article, which LawPart.addDiff copies onto this one: the
                ' connector's findDeletion then marks nothing below it (its 항 and 호 go with it).
                revLaw.m_conn_lawi.addDiff(LawRevPartType.DEL_REVT, LawRevPartArea.ALL, Nothing)
                revLaw.updateParentDiffStatus()
                Continue For
            End If
            ' An article the current text holds as "제3조 삭제 <2020. 1. 1.>" and given text again is added anew (신설), text and all.
            If revLaw.m_conn_lawi IsNot Nothing AndAlso isDeletedArticle(revLaw.m_conn_lawi, True) AndAlso Not isDeletedArticle(revLaw, True) Then
                revLaw.addDiff(LawRevPartType.NEW_REVT, LawRevPartArea.NONE, Nothing)
                revLaw.updateParentDiffStatus()
                Continue For
            End If
            ' A 별표 that ATDiffProcess gave as deleted or moved as a whole has that one sentence: its own text, the
            ' heading ("[별표 2] 삭제", "[별표 5]"), is no text to compare; what it holds still is. A part of the body moved
            ' (조문이동, 맞교환, 이동표시) keeps its words compared: a 단서 deleted or a word changed there has its sentence.
            If DiffUtils.hasDiffType(revLaw, LawRevPartType.DEL_REVT) OrElse DiffUtils.hasDiffType(revLaw, LawRevPartType.MOVE_REVT) AndAlso m_view_type <> LawViewType.BODY Then
                diffWord(revLaw.m_child_list, wordChangeList)
                Continue For
            End If
            ' A part the user marked "<각 호 전문개정>" gives its 각 호 anew, with no sentence of their own; one marked
            ' "<각 호 외 전문개정>" its 각 호 외의 부분, its 호 compared still (UserIntentController.setLawIntent's intents).
            If revLaw.m_pppp_lawi IsNot Nothing AndAlso revLaw.m_pppp_lawi.getParentLawList(False).Any(Function(p) IntentParser.hasIntent(p, LawRevPartType.Index_ALLTITLE_REVISION)) Then Continue For
            Dim givenArea As LawRevPartArea = If(IntentParser.hasIntent(revLaw, LawRevPartType.Index_ALLTITLE_REVISION), LawRevPartArea.SUB_LIST,
                If(IntentParser.hasIntent(revLaw, LawRevPartType.ExceptTitle_totalRevision), LawRevPartArea.SUBL_ELSE, LawRevPartArea.ALL))
            If givenArea <> LawRevPartArea.ALL AndAlso revLaw.m_conn_lawi IsNot Nothing Then
                revLaw.addDiff(LawRevPartType.FULL_REVT, givenArea, Nothing)
                revLaw.updateParentDiffStatus()
                If givenArea = LawRevPartArea.SUBL_ELSE Then diffWord(revLaw.m_child_list, wordChangeList)
                Continue For
            End If
            ' A part the user marked 전문개정 ("[전문개정]" under an article, "<전문개정>" after a 항) is
            ' given anew as a whole, with no sentence of its own for what it holds.
            Dim givenAnew As LawPart = revLaw
            While givenAnew IsNot Nothing AndAlso Not IntentParser.hasIntent(givenAnew, LawRevPartType.FULL_REVT)
                givenAnew = givenAnew.m_pppp_lawi
            End While
            If givenAnew IsNot Nothing Then
                If givenAnew Is revLaw AndAlso Not revLaw.m_is_skip_comp AndAlso revLaw.m_conn_lawi IsNot Nothing Then
                    revLaw.addDiff(LawRevPartType.FULL_REVT, LawRevPartArea.ALL, Nothing)
                    revLaw.updateParentDiffStatus()
                End If
                Continue For
            End If
            If Not revLaw.m_is_skip_comp AndAlso revLaw.m_conn_lawi IsNot Nothing AndAlso IntentParser.hasIntent(revLaw, LawRevPartType.DeleteRow) Then
                ' Marked on the current part, as a deleted article is, so that findDeletion marks nothing below it; the text of a deleted article goes with it.
                If Not DiffUtils.hasDiffType(revLaw.m_pppp_lawi, LawRevPartType.DEL_REVT) Then revLaw.m_conn_lawi.addDiff(LawRevPartType.DEL_REVT, LawRevPartArea.ALL, Nothing)
                revLaw.updateParentDiffStatus()
            ElseIf Not revLaw.m_is_skip_comp AndAlso revLaw.m_conn_lawi IsNot Nothing AndAlso revLaw.m_word_prop_list IsNot Nothing Then
                Dim headChanges As List(Of WordChanges) = DiffUtils.getWordChangeList(revLaw, True, wordChangeList, True)
                If headChanges.Count > 0 Then
                    Dim headArea As LawRevPartArea = LawRevPartArea.ALL
                    If revLaw.m_hdtl_split Then headArea = revLaw.m_frhd_data.m_hdtl_type
                    ' The head of an article or of a 편, 장, 절 or 관 is its title ("제3조의 제목"); that
                    ' of a 항 with 호 is its 각 호 외의 부분, the area LawPart.addDiff gives it.
                    If revLaw.m_indx_type >= LawPartType.PY AndAlso revLaw.m_indx_type <= LawPartType.JO Then headArea = LawRevPartArea.TITLE_PART
                    revLaw.addDiff(LawRevPartType.CHGW_REVT, headArea, headChanges)
                End If
                ' Each tail is compared with its partner's tail of the same area, so a change is
                ' credited to the tail it is in (the 후단 after a 단서 apart from the 단서), and named
                ' as the current text names it: a 후단 whose 단서 is deleted is its 본문 후단 (getTailData).
                For Each tail As TextSplitData In revLaw.m_rrtl_list
                    Dim partnerTail As TextSplitData = revLaw.m_conn_lawi.getTailData(tail.m_hdtl_type)
                    Dim inArea As List(Of WordChanges) = DiffUtils.getWordChangeList(partnerTail, tail, wordChangeList, True)
                    If inArea Is Nothing OrElse inArea.Count = 0 Then Continue For
                    inArea.ForEach(Sub(change) change.m_rev_area = partnerTail.m_hdtl_type)
                    revLaw.addDiff(LawRevPartType.CHGW_REVT, partnerTail.m_hdtl_type, inArea)
                Next
                addOrDeleteTails(revLaw)
                If revLaw.m_is_diff Then revLaw.updateParentDiffStatus()
                ' Its current partner carries the same word changes, as LawPart.addDiff gives one diff to both parts of a pair: the
                ' 현행's colouring reads them there (016 AttachedTableColoring), in 문서비교 too, where copyDiffPropsTo does not run.
                Dim wordDiffs As List(Of DiffProps) = If(revLaw.m_diff_prop_list, New List(Of DiffProps)).Where(Function(d) d.m_rev_type = LawRevPartType.CHGW_REVT).ToList
                If wordDiffs.Count > 0 Then
                    If revLaw.m_conn_lawi.m_diff_prop_list Is Nothing Then revLaw.m_conn_lawi.m_diff_prop_list = New List(Of DiffProps)
                    revLaw.m_conn_lawi.m_diff_prop_list.AddRange(wordDiffs.Except(revLaw.m_conn_lawi.m_diff_prop_list).ToList)
                    revLaw.m_conn_lawi.m_is_diff = True
                    revLaw.m_conn_lawi.updateParentDiffStatus()
                End If
            End If
            diffWord(revLaw.m_child_list, wordChangeList)
        Next
    End Sub

    ''' <summary>
    ''' An article left as "제8조 삭제" (its one unnumbered paragraph "삭제", which the connector gives
    ''' the DeleteRow intent) is deleted as a whole, as one whose lines are taken out. asWritten reads
    ''' the paragraph's own text "삭제" instead, as the current text keeps an article deleted before.
    ''' </summary>
    Private Shared Function isDeletedArticle(ByVal revLaw As LawPart, Optional ByVal asWritten As Boolean = False) As Boolean
        If revLaw.m_is_skip_comp OrElse revLaw.m_conn_lawi Is Nothing OrElse revLaw.m_indx_type <> LawPartType.JO _
            OrElse revLaw.m_child_list Is Nothing OrElse revLaw.m_child_list.Count <> 1 Then Return False
        Dim paragraph As LawPart = revLaw.m_child_list(0)
        Return Not CType(paragraph, LawPartDtl).m_is_indx_symb_prn AndAlso If(asWritten, UserIntentController.hasDeleteIntent(paragraph), IntentParser.hasIntent(paragraph, LawRevPartType.DeleteRow))
    End Function

    ''' <summary>
    ''' A tail area (단서, 후단, ...) that only the revised part has is added as a whole, one that
    ''' only its current partner has is deleted as a whole.
    ''' </summary>
    Private Shared Sub addOrDeleteTails(ByVal revLaw As LawPart)
        If revLaw.m_rrtl_list IsNot Nothing Then
            For Each tail As TextSplitData In revLaw.m_rrtl_list
                If revLaw.m_conn_lawi.getTailData(tail.m_hdtl_type) Is Nothing AndAlso Not DiffUtils.hasDiffType(revLaw, LawRevPartType.NEW_REVT, tail.m_hdtl_type) Then
                    revLaw.addDiff(LawRevPartType.NEW_REVT, tail.m_hdtl_type, Nothing)
                End If
            Next
        End If
        If revLaw.m_conn_lawi.m_rrtl_list IsNot Nothing Then
            For Each tail As TextSplitData In revLaw.m_conn_lawi.m_rrtl_list
                If revLaw.getTailData(tail.m_hdtl_type) Is Nothing AndAlso Not DiffUtils.hasDiffType(revLaw, LawRevPartType.DEL_REVT, tail.m_hdtl_type) Then
                    revLaw.addDiff(LawRevPartType.DEL_REVT, tail.m_hdtl_type, Nothing)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Before fixed instructions are merged, each word-change diff of a revised part is put in the
    ''' area its changes lie in: the head area when they are all in the head text, the tail area
    ''' when they are all in one tail.
    ''' </summary>
    Public Sub fixDiffArea(ByVal revvLawList As List(Of LawPart), ByVal viewType As LawViewType)
        If revvLawList Is Nothing Then Return
        For Each revLaw As LawPart In revvLawList
            If revLaw.m_hdtl_split AndAlso revLaw.m_diff_prop_list IsNot Nothing Then
                For Each diffProp As DiffProps In revLaw.m_diff_prop_list
                    If diffProp.m_rev_type <> LawRevPartType.CHGW_REVT OrElse diffProp.wordChangeList Is Nothing _
                        OrElse diffProp.wordChangeList.Count = 0 Then Continue For
                    Dim area As LawRevPartArea = diffProp.wordChangeList(0).m_rev_area
                    Dim oneArea As Boolean = True
                    For Each change As WordChanges In diffProp.wordChangeList
                        If change.m_rev_area <> area Then oneArea = False
                    Next
                    If oneArea Then diffProp.diffArea = area
                Next
            End If
            fixDiffArea(revLaw.m_child_list, viewType)
        Next
    End Sub

    ''' <summary>
    ''' Gives every part of both trees its enclosing 편, 장, 절 or 관 heading in m_pppp_pjjg: the
    ''' last heading before it in its list, or its parent's. A moved article can then be told
    ''' apart from one that stayed under the same heading.
    ''' </summary>
    Public Sub addPJJGMove(ByVal revvLawList As List(Of LawPart))
        setHeading(revvLawList, Nothing)
        setHeading(m_curr_law_list, Nothing)
    End Sub

    Private Shared Sub setHeading(ByVal lawList As List(Of LawPart), ByVal heading As LawPart)
        If lawList Is Nothing Then Return
        For Each lawPart As LawPart In lawList
            Select Case lawPart.m_indx_type
                Case LawPartType.PY, LawPartType.JA, LawPartType.JE, LawPartType.GW
                    heading = lawPart
                    lawPart.m_pppp_pjjg = Nothing
                Case Else
                    lawPart.m_pppp_pjjg = heading
            End Select
            setHeading(lawPart.m_child_list, lawPart.m_pppp_pjjg)
        Next
    End Sub

    ''' <summary>
    ''' Drops word changes that differ only in blanks, and the word-change diffs left empty.
    ''' </summary>
    Public Sub RefineWord()
        refineWord(m_revv_law_list)
        refineWord(m_curr_law_list)
    End Sub

    Private Shared Sub refineWord(ByVal lawList As List(Of LawPart))
        If lawList Is Nothing Then Return
        For Each lawPart As LawPart In lawList
            If lawPart.m_diff_prop_list IsNot Nothing Then
                For p As Integer = lawPart.m_diff_prop_list.Count - 1 To 0 Step -1
                    Dim diffProp As DiffProps = lawPart.m_diff_prop_list(p)
                    If diffProp.m_rev_type <> LawRevPartType.CHGW_REVT OrElse diffProp.wordChangeList Is Nothing Then Continue For
                    For w As Integer = diffProp.wordChangeList.Count - 1 To 0 Step -1
                        Dim change As WordChanges = diffProp.wordChangeList(w)
                        If noBlank(change.m_curr_data).Equals(noBlank(change.m_revv_data)) Then diffProp.wordChangeList.RemoveAt(w)
                    Next
                    If diffProp.wordChangeList.Count = 0 Then lawPart.m_diff_prop_list.RemoveAt(p)
                Next
                If lawPart.m_diff_prop_list.Count = 0 Then lawPart.m_is_diff = False
            End If
            refineWord(lawPart.m_child_list)
        Next
    End Sub

    Private Shared Function noBlank(ByVal text As String) As String
        If text Is Nothing Then Return ""
        Return System.Text.RegularExpressions.Regex.Replace(text, "\s", "")
    End Function

    ''' <summary>
    ''' Copies the diffs of each revised part to its current partner where the partner has no
    ''' diff the same as it, so that both sides show what changed, up to their parents.
    ''' </summary>
    Public Sub copyDiffPropsTo()
        copyDiffPropsTo(m_revv_law_list)
    End Sub

    Private Shared Sub copyDiffPropsTo(ByVal revvLawList As List(Of LawPart))
        If revvLawList Is Nothing Then Return
        For Each revLaw As LawPart In revvLawList
            Dim currLaw As LawPart = revLaw.m_conn_lawi
            If currLaw IsNot Nothing AndAlso revLaw.m_diff_prop_list IsNot Nothing AndAlso revLaw.m_diff_prop_list.Count > 0 Then
                If currLaw.m_diff_prop_list Is Nothing Then currLaw.m_diff_prop_list = New List(Of DiffProps)
                For Each diffProp As DiffProps In revLaw.m_diff_prop_list.ToArray()
                    ' The partner's own entry of the same diff (DiffUtils.insert gives a new part's copy one) gives way to
                    ' this one, so that a part a revision group takes through either side is taken once (RevisionGroupBuilder).
                    ' A copy is walked: a partner cloned from the part (LawPart.Clone) shares its list.
                    Dim own As Integer = currLaw.m_diff_prop_list.FindIndex(Function(d) d.sameAs(diffProp))
                    If own < 0 Then currLaw.m_diff_prop_list.Add(diffProp) Else currLaw.m_diff_prop_list(own) = diffProp
                Next
                currLaw.m_is_diff = True
                currLaw.m_has_child_diff = currLaw.m_has_child_diff Or revLaw.m_has_child_diff
                currLaw.updateParentDiffStatus()
            End If
            copyDiffPropsTo(revLaw.m_child_list)
        Next
    End Sub

    ''' <summary>
    ''' Takes out of the omitted parts (OmitModifiedLaw) those whose parent, or its partner, is
    ''' wholly revised, added or deleted: the parent's instruction already covers them.
    ''' </summary>
    Public Sub removeParentRevisedOmmit(ByVal revCoreData As RevCoreData)
        If revCoreData Is Nothing OrElse revCoreData.m_body_ctxt_data Is Nothing _
            OrElse revCoreData.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then Return
        Dim omitList As List(Of LawPart) = revCoreData.m_body_ctxt_data.OmitModifiedLaw
        For k As Integer = omitList.Count - 1 To 0 Step -1
            Dim parent As LawPart = omitList(k).m_pppp_lawi
            While parent IsNot Nothing
                If isWhollyRevised(parent) OrElse isWhollyRevised(parent.m_conn_lawi) Then
                    omitList.RemoveAt(k)
                    Exit While
                End If
                parent = parent.m_pppp_lawi
            End While
        Next
    End Sub

    Private Shared Function isWhollyRevised(ByVal lawPart As LawPart) As Boolean
        If lawPart Is Nothing OrElse lawPart.m_diff_prop_list Is Nothing Then Return False
        For Each diffProp As DiffProps In lawPart.m_diff_prop_list
            If (diffProp.m_rev_type = LawRevPartType.FULL_REVT Or diffProp.m_rev_type = LawRevPartType.NEW_REVT Or diffProp.m_rev_type = LawRevPartType.DEL_REVT) _
                AndAlso (diffProp.diffArea = LawRevPartArea.ALL Or diffProp.diffArea = LawRevPartArea.PART_MAIN) Then Return True
        Next
        Return False
    End Function
End Class
