' Applies parsed revision commands to two linked law-part trees: the original ("current") context
' list and the modified one, where each part points to its partner through m_conn_lawi. Each
' override handles one kind of command: word substitution, whole-content replacement, creation of
' a new part or appended section text, deletion, and renumbering or moving. Most of them follow
' the same sequence. They pick the target part, often stepping from an INDEX_HANG part to its
' first child when that child's symbol is not printed. They then rewrite the composed strings
' m_indx_else and m_ctxt_cont and record a diff with addDiff. Finally they propagate diff status
' to the parents and register the modified-side part in m_revv_law_list and its partner in
' m_curr_law_list. Creation and movement also splice parts into the shared context lists and
' prev/next chains, so the order of commands changes the trees later commands see.
Imports System.Threading
Imports LawEditor.Biz.Structure.DiffUtils
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.Log
Imports LawEditor.FrameWork.Com.LawPartType
Imports LawEditor.FrameWork.Com.LawRevPartArea
Imports LawEditor.FrameWork.Com.LawRevPartType
Imports LawEditor.Biz.Structure.IndexParser
Imports LawEditor.Biz.Structure.IndexStyleUtil

''' <summary>
''' Every target-selecting override takes the part ByRef and may reassign it (to a child, a sibling
''' or the partner), so the caller's variable points at whatever part was finally edited.
''' </summary>
Public Class CommandBodyMapper
    Inherits ICommandMapComposer
    ''' <summary>
    ''' Keeps the caller's list objects rather than copies, so the insertions and removals done by
    ''' setCreation and setMovement show up in the lists the caller holds. m_rev_core_data is used
    ''' later to collect moved parts in OmitModifiedLaw.
    ''' </summary>
    Public Sub New(ByRef revCoreData As RevCoreData,
                   ByVal originalContextList As List(Of LawPart),
                   ByVal modifiedContextList As List(Of LawPart),
                   ByRef revResultDataList As List(Of RevCommandGroup))
        m_ori_ctxt_list = originalContextList
        m_mod_ctxt_list = modifiedContextList
        m_rev_rslt_data = revResultDataList
        m_rev_core_data = revCoreData
    End Sub

    ''' <summary>
    ''' Uses the same splitter that setCreation and setMovement call directly, so index descriptions
    ''' are tokenised the same way everywhere in this class.
    ''' </summary>
    Public Overrides Function splitIndexPattern(ByVal indexdesc As String) As List(Of String)
        Return UtilString.getIndexPatternMatches(indexdesc)
    End Function
    ''' <summary>
    ''' Looks up the part described by the split index tokens. It searches first in the list that
    ''' matches isCurrent (original when True, modified when False), and falls back to the other
    ''' list if nothing is found. revGroup and commandPart are not read here.
    ''' </summary>
    Public Overrides Function getIndexPart(ByVal revGroup As RevCommandGroup,
                                           ByVal commandPart As RevCommandPart,
                                           ByVal splitIndexList As List(Of String),
                                           ByVal isCurrent As Boolean,
                                           Optional ByVal exceptMove As Boolean = False) As LawPart
        Dim curLaw As LawPart = Nothing
        If isCurrent Then
            ' The fourth argument to getLawPart is always False in this class; exceptMove is
            ' passed through unchanged.
            curLaw = DiffUtils.getLawPart(m_ori_ctxt_list, splitIndexList, isCurrent, False, exceptMove)
        Else
            curLaw = DiffUtils.getLawPart(m_mod_ctxt_list, splitIndexList, isCurrent, False, exceptMove)
        End If
        ' The fallback runs only with at least one index token. With an empty token list the first
        ' lookup's result, possibly Nothing, is returned as is.
        If curLaw Is Nothing AndAlso splitIndexList.Count > 0 Then
            If isCurrent Then
                curLaw = DiffUtils.getLawPart(m_mod_ctxt_list, splitIndexList, isCurrent, False, exceptMove)
            Else
                curLaw = DiffUtils.getLawPart(m_ori_ctxt_list, splitIndexList, isCurrent, False, exceptMove)
            End If
            ' A hit in the other list is swapped for its partner when it has one, so the caller
            ' gets a part from the side it asked for; a part with no partner is returned from the
            ' other side.
            If Not IsNothing(curLaw) AndAlso Not curLaw.m_conn_lawi Is Nothing Then
                curLaw = curLaw.m_conn_lawi
            End If
        End If
        Return curLaw
    End Function

    ''' <summary>
    ''' 조문 데이타의 내용을 수정한다.
    ''' </summary>
    Public Overrides Sub setPartRevision(ByRef revLaw As LawPart,
                                         ByVal commandPart As RevCommandPart,
                                         ByVal wordChangeList As List(Of WordChanges))
        ' Replaces the command's m_curr_data with m_revv_data inside the area named by m_rev_area.
        ' It then marks the part changed and lists it in the command. Because revLaw is ByRef, the
        ' caller ends up holding the part actually edited, which may be a child or the
        ' modified-side partner. Any exception is logged and swallowed, so edits made before the
        ' failure stay in place.
        Try
            ' A missing target leaves the command untouched; nothing is added to either list and
            ' no diff is recorded.
            If revLaw Is Nothing Then
                Return
            End If
            ' The incoming part seeds the revised list only when it is empty, so the loop below
            ' has something to derive current-side parts from.
            If commandPart.m_revv_law_list.Count = 0 Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If
            ' For an INDEX_HANG part whose first child carries an unprinted symbol, the text lives
            ' in that child, so the edit moves down to it. ART_HANG_NUMBER keeps the part itself.
            ' LAWNAME, ART_BODY_CONTENTS and ART_LAST_TITLE also keep it because they rewrite the
            ' part's own symbol or whole content.
            If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG And commandPart.m_rev_area <> ART_HANG_NUMBER _
            AndAlso Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 _
            AndAlso Not DirectCast(revLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                If commandPart.m_rev_area <> LAWNAME AndAlso _
                commandPart.m_rev_area <> ART_BODY_CONTENTS AndAlso _
                commandPart.m_rev_area <> ART_LAST_TITLE Then
                    revLaw = revLaw.m_child_list(0)
                End If
            End If
            ' When the command has no current-side parts yet, they are filled from the partners of
            ' the revised parts, skipping duplicates through containsIn. Revised parts without a
            ' partner add nothing.
            If commandPart.m_curr_law_list Is Nothing OrElse commandPart.m_curr_law_list.Count = 0 Then
                If Not commandPart.m_revv_law_list Is Nothing AndAlso commandPart.m_revv_law_list.Count > 0 Then
                    If commandPart.m_curr_law_list Is Nothing Then commandPart.m_curr_law_list = New List(Of LawPart)
                    For Each revv As LawPart In commandPart.m_revv_law_list
                        If Not revv.m_conn_lawi Is Nothing AndAlso revv.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                            commandPart.m_curr_law_list.Add(revv.m_conn_lawi)
                        End If
                    Next
                End If
            End If
            Dim strCurr As String = commandPart.m_curr_data
            Dim strRevv As String = commandPart.m_revv_data
            Dim revArea As LawRevPartArea = commandPart.m_rev_area
            ' Title and revision-section areas address text that exists separately only after
            ' head/tail splitting. Without the split flag they fall back to a plain ART
            ' substitution over the whole text. And/Or here are non-short-circuit, so every
            ' comparison is evaluated.
            If revLaw.m_hdtl_split = False _
            And (revArea = LawRevPartArea.ROAD_TITLE_SECTION Or _
                 revArea = LawRevPartArea.ART_TITLE_SECTION Or _
                 revArea = LawRevPartArea.LAST_REVISE_SECTION Or _
                 revArea = LawRevPartArea.LAST_TITLE_SECTION Or _
                 revArea = LawRevPartArea.PART_TITLE_SECTION Or _
                 revArea = LawRevPartArea.PARA_TITLE_SECTION) Then
                revArea = LawRevPartArea.ART
            End If
            Select Case revArea
                Case ART  '조문내용이 수정되는 경우
                    ' Only JO-type parts get text changes in the ART branch. Other context types
                    ' skip the edit but still receive the diff marking after the Select.
                    If revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then ' PART 조문은 제외
                        ' For an INDEX_HANG part, the substitution is applied to the first child's
                        ' head text, m_indx_else and m_ctxt_cont when that child's symbol is not
                        ' printed. It is then applied to the part's own strings as well.
                        If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG Then
                            If Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso Not DirectCast(revLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                                revLaw.m_child_list(0).m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_child_list(0).m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                                If revLaw.m_child_list(0).m_frhd_data.m_cont_data.IndexOf(strCurr) < 0 Or commandPart.m_is_multi = True Then ' 조문내용에 문자가 존재하지 않거나 전체 변경하라는 커맨드
                                End If

                                DirectCast(revLaw.m_child_list(0), LawPartDtl).m_indx_else = UtilString.Replace(DirectCast(revLaw.m_child_list(0), LawPartDtl).m_indx_else, strCurr, strRevv, commandPart.m_is_multi, 0)
                                DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                            End If
                            ' String.Replace from the .NET library replaces every occurrence, so
                            ' the part's own strings are fully substituted regardless of
                            ' m_is_multi. The child's strings above go through UtilString.Replace
                            ' with the flag.
                            DirectCast(revLaw, LawPartDtl).m_indx_else = DirectCast(revLaw, LawPartDtl).m_indx_else.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = DirectCast(revLaw, LawPartDtl).m_ctxt_cont.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                            ' updateContents runs after all three strings are edited so the part's
                            ' derived content reflects the new text.
                            revLaw.updateContents()
                        Else
                            ' If the part's own text lacks the word and its first child is a
                            ' KAETARGET entry, the search moves into the KAETARGET children. The
                            ' first child containing the word is edited and becomes revLaw, so it
                            ' is what gets registered below.
                            If Not DirectCast(revLaw, LawPartDtl).m_ctxt_cont Is Nothing _
                            AndAlso Not DirectCast(revLaw, LawPartDtl).m_ctxt_cont.Contains(strCurr) _
                            AndAlso Not revLaw.m_child_list Is Nothing _
                            AndAlso revLaw.m_child_list.Count > 0 _
                            AndAlso revLaw.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.KAETARGET Then ' 동입한 단어가 존재하지않을경우 하위 개정문검색
                                For Each revc As LawPart In revLaw.m_child_list
                                    If revc.m_ctxt_type = LawCommonCd.ContextType.KAETARGET _
                                    AndAlso Not DirectCast(revc, LawPartDtl).m_ctxt_cont Is Nothing _
                                    AndAlso DirectCast(revc, LawPartDtl).m_ctxt_cont.Contains(strCurr) Then
                                        If Not revc.m_frhd_data.m_cont_data Is Nothing Then
                                            revc.m_frhd_data.m_cont_data = UtilString.Replace(revc.m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                                        End If
                                        ' Tail segments in m_rrtl_list are rewritten only when the
                                        ' first child's head no longer contains the word, or all
                                        ' occurrences were requested. The child must also have ART
                                        ' tail text. Otherwise the tail is left as it was.
                                        If revLaw.m_child_list.Count > 0 _
                                        AndAlso (revLaw.m_child_list(0).m_frhd_data.m_cont_data.IndexOf(strCurr) < 0 Or commandPart.m_is_multi = True) _
                                        AndAlso Not revc.getTailText(LawRevPartArea.ART) Is Nothing Then
                                            For Each hDtl As TextSplitData In revc.m_rrtl_list
                                                hDtl.m_cont_data = UtilString.Replace(hDtl.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                                            Next
                                        End If
                                        If Not DirectCast(revc, LawPartDtl).m_indx_else Is Nothing Then
                                            DirectCast(revc, LawPartDtl).m_indx_else = UtilString.Replace(DirectCast(revc, LawPartDtl).m_indx_else, strCurr, strRevv, commandPart.m_is_multi, 0)
                                        End If
                                        DirectCast(revc, LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revc, LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                                        revLaw = revc
                                        Exit For
                                    End If
                                Next
                            Else
                                ' Ordinary part: the number of occurrences of the word in the head
                                ' text decides whether an earlier record is needed to pick which
                                ' occurrence to change.
                                Dim countNum As Integer
                                Dim revisedsubjectString As Boolean = False
                                countNum = UtilString.containCount(revLaw.m_frhd_data.m_cont_data, strCurr)
                                Try
                                    ' A single replacement with several candidates is ambiguous.
                                    ' For example, countNum 2 with m_is_multi False consults the
                                    ' part's earlier PARTITION_MODIFICATION record, while countNum
                                    ' 1 goes straight to the plain replacement below.
                                    If commandPart.m_is_multi = False AndAlso countNum > 1 Then
                                        Dim diffProp As DiffProps = DiffUtils.getDiffProp(revLaw, PARTITION_MODIFICATION, LawRevPartArea.NONE, True) ' 이전 개정사항들을 조회함
                                        If Not diffProp Is Nothing AndAlso diffProp.wordChangeList.Count > 0 Then
                                            For Each wordChg As WordChanges In diffProp.wordChangeList
                                                ' Only an earlier word change with exactly the same
                                                ' from/to pair is used. Its m_bef_rev_cnt is passed
                                                ' as ReplaceFirst's count argument for the head,
                                                ' m_indx_else and m_ctxt_cont alike, and the first
                                                ' matching record ends the search.
                                                If wordChg.m_curr_data.Equals(strCurr) AndAlso wordChg.m_revv_data.Equals(strRevv) Then
                                                    revLaw.m_frhd_data.m_cont_data = UtilString.ReplaceFirst(revLaw.m_frhd_data.m_cont_data, strCurr, strRevv, wordChg.m_bef_rev_cnt)
                                                    If revLaw.m_child_list.Count > 0 Then
                                                        Dim changed As Boolean = revLaw.m_child_list(0).m_frhd_data.m_cont_data.IndexOf(strCurr) < 0 Or commandPart.m_is_multi = True
                                                    End If
                                                    DirectCast(revLaw, LawPartDtl).m_indx_else = UtilString.ReplaceFirst(DirectCast(revLaw, LawPartDtl).m_indx_else, strCurr, strRevv, wordChg.m_bef_rev_cnt)
                                                    DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.ReplaceFirst(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, strCurr, strRevv, wordChg.m_bef_rev_cnt)
                                                    revisedsubjectString = True
                                                    revLaw.updateContents()
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' A failure during the history lookup is logged and, unless
                                    ' revisedsubjectString was already set, execution continues
                                    ' into the plain replacement below.
                                    UtilLog.DateLog(ex)
                                End Try
                                ' Default path when no history record was applied: the same
                                ' UtilString.Replace with m_is_multi over head text, m_indx_else
                                ' and m_ctxt_cont, followed by updateContents.
                                If Not revisedsubjectString Then
                                    revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                                    If revLaw.m_child_list.Count > 0 Then
                                        Dim changed As Boolean = revLaw.m_child_list(0).m_frhd_data.m_cont_data.IndexOf(strCurr) < 0 Or commandPart.m_is_multi = True
                                    End If
                                    DirectCast(revLaw, LawPartDtl).m_indx_else = UtilString.Replace(DirectCast(revLaw, LawPartDtl).m_indx_else, strCurr, strRevv, commandPart.m_is_multi, 0)
                                    DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                                    revLaw.updateContents()
                                End If
                            End If
                        End If
                    End If
                    ' An "all occurrences" request on a genuine ART command also recurses into
                    ' each child. The test uses the command's own m_rev_area, not the local
                    ' revArea, so title-section commands that fell back to ART do not recurse.
                    ' Each recursive call also appends the child to m_revv_law_list.
                    If commandPart.m_is_multi = True And Not revLaw.m_child_list Is Nothing And commandPart.m_rev_area = LawRevPartArea.ART Then
                        If revLaw.m_child_list.Count > 0 Then
                            Dim exist As Boolean = False
                            ' If any child is already in the revised list, the children are taken
                            ' as handled and recursion is skipped, so a child is not substituted
                            ' twice.
                            For Each rev As LawPart In commandPart.m_revv_law_list
                                If revLaw.m_child_list.Contains(rev) Then
                                    exist = True
                                    Exit For
                                End If
                            Next
                            If Not exist Then
                                For Each revc As LawPart In revLaw.m_child_list
                                    setPartRevision(revc, commandPart, wordChangeList)
                                Next
                            End If
                        End If
                    End If
                ' ART_HANG edits the first child of an INDEX_HANG part only when its symbol is
                ' unprinted; an INDEX_HANG part whose first child has a printed symbol gets no
                ' text change. Other JO parts are edited directly. updateContents runs for every
                ' JO part.
                Case ART_HANG
                    If revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then ' PART 조문은 제외
                        If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG Then
                            If Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                                If Not DirectCast(revLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                                    revLaw.m_child_list(0).m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_child_list(0).m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                                    DirectCast(revLaw.m_child_list(0), LawPartDtl).m_indx_else = UtilString.Replace(DirectCast(revLaw.m_child_list(0), LawPartDtl).m_indx_else, strCurr, strRevv, commandPart.m_is_multi, 0)
                                    DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                                End If
                            End If
                        Else
                            revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                            DirectCast(revLaw, LawPartDtl).m_indx_else = UtilString.Replace(DirectCast(revLaw, LawPartDtl).m_indx_else, strCurr, strRevv, commandPart.m_is_multi, 0)
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                        End If
                        revLaw.updateContents()
                    End If
                ' ART_PARA changes no text here, but the part still receives the modification diff
                ' and list registration after the Select.
                Case ART_PARA
                    ' do nothing
                Case ART_BODY_CONTENTS
                    ' Works from wordChangeList(0) instead of the command's strings and only when
                    ' the trimmed content begins with that word. Example: content "A. text" with
                    ' change "A." to "B." becomes "B. text" and the symbol description becomes
                    ' "B.".
                    If Not wordChangeList Is Nothing AndAlso wordChangeList.Count > 0 Then
                        If DirectCast(revLaw, LawPartDtl).m_ctxt_cont.Trim.IndexOf(wordChangeList(0).m_curr_data) = 0 Then
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.ReplaceFirst(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, wordChangeList(0).m_curr_data, wordChangeList(0).m_revv_data, 0)
                            DirectCast(revLaw, LawPartDtl).m_indx_symb_desc = wordChangeList(0).m_revv_data
                        End If
                    End If
                ' Head text is substituted, then m_indx_else is rebuilt as head plus the ART tail
                ' text, and m_ctxt_cont the same with getLawSymbol in front. This branch does not
                ' call updateContents.
                Case ROAD_TITLE_SECTION, ART_TITLE_SECTION
                    If revLaw.m_hdtl_split = True Then
                        revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                        DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                    End If
                ' Only tail segments whose m_hdtl_type equals the command's area are substituted.
                ' Both composed strings are then rebuilt from head, ART tail text and the law
                ' symbol.
                Case LAST_TITLE_SECTION, LAST_REVISE_SECTION, PART_TITLE_SECTION, PARA_TITLE_SECTION
                    If revLaw.m_hdtl_split = True Then
                        For Each hDtl As TextSplitData In revLaw.m_rrtl_list
                            If hDtl.m_hdtl_type = revArea Then
                                hDtl.m_cont_data = UtilString.Replace(hDtl.m_cont_data, strCurr, strRevv, commandPart.m_is_multi, 0)
                            End If
                        Next
                        DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        revLaw.updateContents()
                    End If
                Case LAWNAME
                    ' JO parts with m_indx_type in the range 7 to 11 get a String.Replace of every
                    ' occurrence. Any other JO part has both strings overwritten by m_revv_data.
                    If revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then ' 법령명은 JO 타입
                        If DirectCast(revLaw, LawPartDtl).m_indx_type <= 11 And DirectCast(revLaw, LawPartDtl).m_indx_type >= 7 Then ' 조/항/호/목
                            DirectCast(revLaw, LawPartDtl).m_indx_else = DirectCast(revLaw, LawPartDtl).m_indx_else.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = DirectCast(revLaw, LawPartDtl).m_ctxt_cont.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                        Else
                            DirectCast(revLaw, LawPartDtl).m_indx_else = commandPart.m_revv_data
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = commandPart.m_revv_data
                        End If
                    ElseIf revLaw.m_ctxt_type = LawCommonCd.ContextType.KAETARGET Then ' 부칙 의 에외사항은 일단 서식을 이해하지못하므로 통으로 변환.
                        If DirectCast(revLaw, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.BODY Then
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.Replace(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, strCurr, strRevv, commandPart.m_is_multi, 0)
                        End If
                    End If
            End Select
            ' A current-side part is swapped for its partner so the revised list holds
            ' modified-side parts. The partner of the final part is then added to the current
            ' list, with duplicates skipped.
            If Not revLaw Is Nothing Then
                If revLaw.m_is_curr = True And Not revLaw.m_conn_lawi Is Nothing Then 'CurrentContexts list 가 들어오면 ReviseContexts로 전환해준다.
                    revLaw = revLaw.m_conn_lawi
                End If
                If revLaw.containsIn(commandPart.m_revv_law_list) = False Then
                    commandPart.m_revv_law_list.Add(revLaw)
                End If
                If Not revLaw.m_conn_lawi Is Nothing AndAlso revLaw.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                    commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                End If
            End If
            ' Marking the part changed and propagating the status upward runs for every area,
            ' including those that changed no text.
            If revLaw.m_is_diff = False Then
                revLaw.m_is_diff = True
            End If
            If revLaw.m_is_diff Then
                revLaw.updateParentDiffStatus()
            End If
            ' The PARTITION_MODIFICATION diff is added once per part and records revArea, which
            ' may be ART after the title-section fallback, together with the word-change list.
            If hasDiffType(revLaw, PARTITION_MODIFICATION) = False Then revLaw.addDiff(PARTITION_MODIFICATION, revArea, wordChangeList) '이항목에 수정사항이 있다는 표시를한다.
        Catch ex As Exception
            ' Errors are logged and not rethrown, unlike setAllRevision and setCreation, so
            ' callers cannot tell a failed substitution from a successful one.
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces a part's whole content (or one section of it) with the lines in contentsList. The
    ''' edit is made on the area given by the command. The part is then registered under the command
    ''' the same way setPartRevision does. A Nothing list or part returns immediately with nothing
    ''' recorded.
    ''' </summary>
    Public Overrides Sub setAllRevision(ByVal revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal contentsList As List(Of String))
        If contentsList Is Nothing Or revLaw Is Nothing Then Return
        Dim revCont As String
        Try

            ' An empty current list is seeded with either the part itself, when it is the current
            ' side, or its partner. This gives the command a current-side reference before revLaw
            ' is redirected below.
            If commandPart.m_curr_law_list Is Nothing Then commandPart.m_curr_law_list = New List(Of LawPart)
            If commandPart.m_curr_law_list.Count = 0 Then
                If revLaw.m_is_curr AndAlso revLaw.containsIn(commandPart.m_curr_law_list) = False Then ' 본문 CurrentContexts list 에 보냄.
                    commandPart.m_curr_law_list.Add(revLaw)
                ElseIf Not revLaw.m_conn_lawi Is Nothing AndAlso revLaw.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                    commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                End If
            End If
            ' The lines are joined with line feeds. For example, ["a", "b"] becomes "a" & vbLf &
            ' "b", and an empty list gives "".
            revCont = ""
            For Each revcc As String In contentsList
                If revCont.Length > 0 Then revCont = revCont + vbLf
                revCont = revCont + revcc
            Next
            ' Same child redirection as in setPartRevision. The excluded areas are ART,
            ' ART_BODY_CONTENTS and ART_LAST_TITLE, which replace the part's own structure or
            ' symbol.
            If commandPart.m_rev_area <> ART And commandPart.m_rev_area <> ART_BODY_CONTENTS And commandPart.m_rev_area <> ART_LAST_TITLE _
          AndAlso DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG AndAlso Not revLaw.m_child_list Is Nothing _
          AndAlso revLaw.m_child_list.Count > 0 AndAlso Not DirectCast(revLaw.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                revLaw = revLaw.m_child_list(0)
            End If
            Dim allrevised As Boolean = False
            Dim revArea As LawRevPartArea = commandPart.m_rev_area
            ' Section areas without head/tail splitting are treated as a full ART replacement,
            ' just as setPartRevision does.
            If revLaw.m_hdtl_split = False _
            And (revArea = LawRevPartArea.ROAD_TITLE_SECTION Or _
                 revArea = LawRevPartArea.ART_TITLE_SECTION Or _
                 revArea = LawRevPartArea.LAST_TITLE_SECTION Or _
                 revArea = LawRevPartArea.LAST_REVISE_SECTION Or _
                 revArea = LawRevPartArea.PART_TITLE_SECTION Or _
                 revArea = LawRevPartArea.PARA_TITLE_SECTION) Then
                revArea = LawRevPartArea.ART
            End If

            If False And revArea = ART And commandPart.m_rev_indi.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc) Then
                revArea = LawRevPartArea.ART_HANG
                If Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                    commandPart.m_rev_area = LawRevPartArea.ART_HANG
                End If
            End If
            Select Case revArea
                Case ART  '조문내용이 수정되는 경우
                    ' ART discards every existing child and rebuilds the part from the content
                    ' lines through createNewLawContents with False. This is the non-paragraph
                    ' mode, unlike the True used for ART_PARA below.
                    If Not revLaw Is Nothing AndAlso Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                        For i As Integer = revLaw.m_child_list.Count - 1 To 0 Step -1
                            revLaw.m_child_list.RemoveAt(i)
                        Next
                    End If
                    If Not contentsList Is Nothing Then
                        If Not revLaw.m_child_list Is Nothing Then revLaw.m_child_list.Clear()
                        createNewLawContents(revLaw, contentsList, False)
                    End If
                Case ART_HANG ' 본문정보를 수정하고 body_contents로 수정한 효과를 낸다.
                    ' ART_HANG rewrites only JO parts. The joined text loses a leading copy of the
                    ' part's symbol, and the rest becomes m_indx_else. m_ctxt_cont becomes the
                    ' symbol, a space and that rest.
                    If Not revLaw Is Nothing AndAlso revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then 'JO
                        Dim lawSymb As String = getLawSymbol(revLaw)
                        ' Substring starts right after the end of the symbol. The symbol is
                        ' removed whole: "X abc" becomes "abc" after Trim.
                        If revCont.Trim.StartsWith(lawSymb.Trim) Then revCont = revCont.Substring(revCont.IndexOf(lawSymb.Trim) + lawSymb.Trim.Length, revCont.Length - revCont.IndexOf(lawSymb.Trim) - lawSymb.Trim.Length)
                        ' If the text does not start with the symbol it is kept whole. For
                        ' example, symbol "S" and text "abc" give m_indx_else "abc" and
                        ' m_ctxt_cont "S abc".
                        DirectCast(revLaw, LawPartDtl).m_indx_else = revCont.Trim
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = lawSymb + " " + revCont.Trim
                    End If
                Case ART_PARA
                    ' ART_PARA rebuilds in paragraph mode and resets the command's three lists so
                    ' they refer only to this part. It also sets allrevised, which skips the
                    ' generic registration at the end of the method.
                    allrevised = True
                    createNewLawContents(revLaw, contentsList, True)
                    commandPart.m_revv_law_list = New List(Of LawPart)
                    commandPart.m_indx_desc_list = New List(Of String)
                    commandPart.m_curr_law_list = New List(Of LawPart)
                    If Not revLaw.m_child_list Is Nothing Then
                        ' The reset lists are refilled only when the rebuilt part has a child
                        ' list; otherwise the command ends with all three lists empty.
                        revLaw.addDiff(PARTITION_INSERTION, ART_PARA, Nothing)

                        commandPart.m_indx_desc_list.Add(getFullIndexDesc(revLaw, False))
                        commandPart.m_revv_law_list.Add(revLaw)
                        If Not revLaw.m_conn_lawi Is Nothing Then
                            commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                        End If
                    End If

                Case ART_LAST_TITLE
                    ' ART_LAST_TITLE replaces the whole text and then splits it into a symbol and
                    ' the rest. The Nothing test below is always passed after Trim; only the
                    ' length check matters.
                    revCont = revCont.Trim
                    If Not revCont Is Nothing AndAlso revCont.Trim.Length > 0 Then
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = revCont
                    End If
                    Dim indx_else As String = ""
                    Dim symbol As String = ""
                    ' For INDEX_HANG the split is at the first "(" when it is past position 0,
                    ' otherwise at the first space. For example, "AB(CD) EF" gives symbol "AB" and
                    ' rest "(CD) EF", and "AB CD" gives "AB" and "CD".
                    If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG Then '항일 경우 ??
                        If revCont.IndexOf("(") > 0 Then
                            symbol = revCont.Substring(0, revCont.IndexOf("(")).Trim
                            indx_else = revCont.Substring(revCont.IndexOf("(")).Trim
                        Else
                            If revCont.IndexOf(" ") > 0 Then
                                symbol = revCont.Substring(0, revCont.IndexOf(" ")).Trim
                                indx_else = revCont.Substring(revCont.IndexOf(" ")).Trim
                            End If
                        End If
                    ElseIf DirectCast(revLaw, LawPartDtl).m_indx_type < INDEX_HANG And DirectCast(revLaw, LawPartDtl).m_indx_type >= INDEX_JO Then
                        If revCont.IndexOf(" ") > 0 Then
                            symbol = revCont.Substring(0, revCont.IndexOf(" ")).Trim
                            indx_else = revCont.Substring(revCont.IndexOf(" ")).Trim
                        End If
                    End If
                    ' Empty pieces do not overwrite anything, so an unsplit text changes only
                    ' m_ctxt_cont and keeps the old symbol description and head.
                    If symbol.Trim.Length > 0 Then
                        DirectCast(revLaw, LawPartDtl).m_indx_symb_desc = symbol
                    End If
                    If indx_else.Trim.Length > 0 Then
                        revLaw.m_frhd_data.m_cont_data = indx_else
                        DirectCast(revLaw, LawPartDtl).m_indx_else = indx_else
                    End If
                Case ROAD_TITLE_SECTION
                    If Not revLaw Is Nothing AndAlso revLaw.m_hdtl_split = True Then
                        ' The title section becomes the new head text with a single leading space
                        ' (Chr(32)). The composed strings are then rebuilt as head plus ART tail,
                        ' with getLawSymbol in front for m_ctxt_cont. Parts without head/tail
                        ' splitting are not reached here because they were moved to ART above.
                        revLaw.m_frhd_data.m_cont_data = Chr(32) + revCont.Trim
                        DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                    End If
                ' Same rebuild as ROAD_TITLE_SECTION, followed by updateContents.
                Case ART_TITLE_SECTION
                    If revLaw.m_hdtl_split = True Then
                        revLaw.m_frhd_data.m_cont_data = Chr(32) + revCont.Trim
                        DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        revLaw.updateContents()
                    End If
                Case LAST_TITLE_SECTION
                    If revLaw.m_hdtl_split = True Then
                        ' Non-blank content is appended directly after the head as the new tail,
                        ' untrimmed and without a separator. Blank content restores the existing
                        ' ART tail text. Only the composed strings change here; m_rrtl_list is not
                        ' edited.
                        If revCont.Trim.Length > 0 Then
                            DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revCont
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revCont
                        Else
                            DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        End If
                        revLaw.updateContents()
                    End If
                ' Same rules as LAST_TITLE_SECTION: non-blank content becomes the tail after the
                ' head, blank content falls back to the existing tail text.
                Case LAST_REVISE_SECTION
                    If revLaw.m_hdtl_split = True Then
                        If revCont.Trim.Length > 0 Then
                            DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revCont
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revCont
                        Else
                            DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data + revLaw.getTailText(LawRevPartArea.ART)
                        End If
                        revLaw.updateContents()
                    End If
                Case LAWNAME
                    ' JO parts with m_indx_type 7 to 11 keep their symbol and take m_revv_data as
                    ' the rest. Other JO parts take m_revv_data whole, or, when it is Nothing, the
                    ' joined lines with a leading symbol removed.
                    If revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then ' 법령명은 JO 타입
                        If DirectCast(revLaw, LawPartDtl).m_indx_type <= 11 And DirectCast(revLaw, LawPartDtl).m_indx_type >= 7 Then ' 조/항/호/목
                            DirectCast(revLaw, LawPartDtl).m_indx_else = commandPart.m_revv_data
                            DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + commandPart.m_revv_data
                        Else
                            If Not commandPart.m_revv_data Is Nothing Then
                                DirectCast(revLaw, LawPartDtl).m_indx_else = commandPart.m_revv_data
                                DirectCast(revLaw, LawPartDtl).m_ctxt_cont = commandPart.m_revv_data
                            Else
                                If Not revLaw Is Nothing AndAlso revLaw.m_ctxt_type = LawCommonCd.ContextType.JO Then
                                    Dim lawSymb As String = getLawSymbol(revLaw)
                                    If revCont.Trim.StartsWith(lawSymb.Trim) Then revCont = revCont.Substring(revCont.IndexOf(lawSymb.Trim) + lawSymb.Trim.Length, revCont.Length - revCont.IndexOf(lawSymb.Trim) - lawSymb.Trim.Length)
                                    DirectCast(revLaw, LawPartDtl).m_indx_else = revCont.Trim
                                    DirectCast(revLaw, LawPartDtl).m_ctxt_cont = lawSymb + " " + revCont.Trim
                                End If
                            End If
                        End If
                    Else ' 부칙 의 에외사항은 일단 서식을 이해하지못하므로 통으로 변환.
                        ' Non-JO parts have m_ctxt_cont replaced wholesale by m_revv_data, leaving
                        ' m_indx_else unchanged.
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = commandPart.m_revv_data
                    End If
            End Select
            ' If the partner's trimmed text ends with ">" and the rewritten text does not, the
            ' partner's trailing piece from its last "<" onward is appended after NTrim of both.
            ' For example, partner "old <x>" and new text "new" give "new<x>".
            If Not revLaw.m_conn_lawi Is Nothing AndAlso Not DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont Is Nothing _
            AndAlso DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont.Trim.EndsWith(">") = True _
            And DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont.Trim.Contains(">") = True _
            And DirectCast(revLaw, LawPartDtl).m_ctxt_cont.Trim.EndsWith(">") = False Then
                Dim revStr As String
                revStr = DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont.Substring(DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont.LastIndexOf("<"))
                If Not revStr Is Nothing AndAlso revStr.Length > 0 Then
                    DirectCast(revLaw, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, False) + UtilString.NTrim(revStr, False)
                End If
            End If
            ' The revised list may be Nothing when this method is reached directly, so it is
            ' created before the registration below.
            If commandPart.m_revv_law_list Is Nothing Then commandPart.m_revv_law_list = New List(Of LawPart)
            If Not revLaw Is Nothing Then
                ' The diff goes on the modified side: a current-side part with a partner records
                ' it on the partner, and every other part records it on itself.
                If revLaw.m_is_curr And Not revLaw.m_conn_lawi Is Nothing Then ' 본문 CurrentContexts list 에 보냄.
                    revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                Else
                    revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                End If
            End If

            ' ART_PARA already rebuilt the command's lists, so only the other areas normalise to
            ' the modified side, propagate diff status and register here.
            If Not revLaw Is Nothing And allrevised = False Then
                If revLaw.m_is_curr And Not revLaw.m_conn_lawi Is Nothing Then ' 본문 CurrentContexts list 에 보냄.
                    revLaw = revLaw.m_conn_lawi
                End If
                If revLaw.m_is_diff Then
                    revLaw.updateParentDiffStatus()
                End If
                If revLaw.containsIn(commandPart.m_revv_law_list) = False Then commandPart.m_revv_law_list.Add(revLaw)
                If Not revLaw.m_conn_lawi Is Nothing AndAlso revLaw.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                    commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                End If
            End If
        Catch e As ThreadAbortException
        Catch e As ThreadInterruptedException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Handles insertion commands. For ART it builds a new part pair and links it into the trees;
    ''' for the section areas it appends the chosen content line to an existing part; for ART_PARA
    ''' it rebuilds the part into child items. innn_mem_indx selects which of the command's index
    ''' descriptions, revised parts and content lines this call uses.
    ''' </summary>
    Public Overrides Sub setCreation(ByRef innn_law_item As LawPart, ByVal innn_revl_grp As RevCommandGroup, ByVal innn_revl_item As RevCommandPart, ByRef innn_cont_list As List(Of String), ByVal innn_mem_indx As Integer, ByVal is_new As Boolean)
        Try
            ' With no content lines nothing is created or recorded.
            If innn_cont_list Is Nothing Then Return
            Dim indx_type As LawPartType
            Dim indx_mno, indx_sno As Integer
            Dim parent_desc As String = ""
            If Not innn_revl_item.m_revv_law_list Is Nothing AndAlso innn_revl_item.m_revv_law_list.Count > 0 AndAlso innn_revl_item.m_rev_area = LawRevPartArea.ART Then
                ' Runs backwards so RemoveAt does not shift unvisited entries. Drops revised items
                ' already marked deleted or moved away (the number the new one takes), or whose text
                ' (without revision history and blanks) ends with "삭제". A paragraph item with a
                ' single child is judged by that child.
                For i As Integer = innn_revl_item.m_revv_law_list.Count - 1 To 0 Step -1
                    ' Each pass reads one revised entry by position; removals inside the loop
                    ' never affect entries not yet visited because the index only decreases.
                    Dim revLaw As LawPart = Nothing
                    Dim rev_cont As String = ""
                    revLaw = innn_revl_item.m_revv_law_list(i)
                    parent_desc = IndexStyleUtil.RemoveRevisionHistory(DirectCast(revLaw, LawPartDtl).m_ctxt_cont, LawMainDataWorkType.NONE, False)
                    rev_cont = UtilString.removeBlank(parent_desc)
                    If DiffUtils.hasDiffType(revLaw, DELETION) OrElse DiffUtils.hasDiffType(revLaw, MOVE_REVT) Then ' 경우에 따라서 조문과 동일한 개정대상법이 들어오는 경우가 있음. 그 경우 조문이나 항의 존재유무에 따라서 설정해준다.
                        innn_revl_item.m_revv_law_list.RemoveAt(i)
                    ElseIf innn_revl_item.m_rev_area = LawRevPartArea.ART AndAlso DirectCast(revLaw, LawPartDtl).m_ctxt_cont IsNot Nothing AndAlso _
                           rev_cont.EndsWith("삭제") Then
                        innn_revl_item.m_revv_law_list.RemoveAt(i)
                    ElseIf innn_revl_item.m_rev_area = LawRevPartArea.ART AndAlso revLaw.m_ctxt_type = LawCommonCd.ContextType.JO AndAlso DirectCast(revLaw, LawPartDtl).m_indx_type = LawPartType.INDEX_HANG AndAlso revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count = 1 AndAlso revLaw.m_child_list(0) IsNot Nothing Then
                        rev_cont = ""
                        If DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont IsNot Nothing Then
                            parent_desc = DirectCast(revLaw.m_child_list(0), LawPartDtl).m_ctxt_cont
                            parent_desc = IndexStyleUtil.RemoveRevisionHistory(parent_desc, LawMainDataWorkType.NONE, False)
                            rev_cont = UtilString.removeBlank(parent_desc)
                        End If
                        If rev_cont.EndsWith("삭제") Then
                            innn_revl_item.m_revv_law_list.RemoveAt(i)
                        End If
                    End If
                Next
            End If
            ' Non-ART commands need an existing part to extend. It is taken from the revised list
            ' at innn_mem_indx or, failing that, by parsing the move-description entry at that
            ' index and looking it up in the modified list. If none is found, the method returns
            ' with nothing changed.
            If innn_law_item Is Nothing AndAlso innn_revl_item.m_rev_area <> ART Then
                If Not innn_revl_item.m_revv_law_list Is Nothing AndAlso innn_revl_item.m_revv_law_list.Count > innn_mem_indx Then
                    innn_law_item = innn_revl_item.m_revv_law_list(innn_mem_indx)
                ElseIf Not innn_revl_item.m_indx_desc_list Is Nothing AndAlso innn_revl_item.m_indx_desc_list.Count > innn_mem_indx Then
                    Dim idx_cont_list As List(Of String) = New List(Of String)
                    Dim idx_type_list As New List(Of LawPartType)
                    parent_desc = innn_revl_item.m_indx_desc_move_list(innn_mem_indx)
                    PARSE_ITEM_FROM_ROW(parent_desc, idx_cont_list, idx_type_list)
                    innn_law_item = DiffUtils.getLawPart(m_mod_ctxt_list, idx_cont_list, True, False, False)
                End If
                If innn_law_item Is Nothing Then Return
            End If


            ' nextCont is the content line to append or insert. It stays "" when there are no more
            ' lines than innn_mem_indx.
            Dim nextCont As String = ""
            If innn_cont_list.Count > 0 And innn_cont_list.Count > innn_mem_indx Then  ' 모든내용이 다음조문으로 옮겨갔을 경우.
                ' When other commands precede this one in the group, the content line is chosen by
                ' counting. The count is the number of earlier commands that are
                ' PARTITION_INSERTION or PARTITION_DELETION outside LAWNAME. A command that is
                ' first in its group, or not found in it, uses the line at innn_mem_indx directly.
                If innn_revl_grp.m_revl_indi_list.Count > 0 AndAlso innn_revl_grp.m_revl_indi_list.IndexOf(innn_revl_item) > 0 Then
                    Dim diffCnt As Integer = 0
                    For validc As Integer = 0 To innn_revl_grp.m_revl_indi_list.IndexOf(innn_revl_item) - 1
                        If innn_revl_grp.m_revl_indi_list(validc).m_rev_area <> LAWNAME _
                        And (innn_revl_grp.m_revl_indi_list(validc).m_rev_type = PARTITION_INSERTION _
                          Or innn_revl_grp.m_revl_indi_list(validc).m_rev_type = PARTITION_DELETION) Then
                            diffCnt = diffCnt + 1
                        End If
                    Next
                    ' The count is raised by one and decreased for each unnumbered line (outside
                    ' ART and ART_PARA) or each line numbered like the first revised part. The
                    ' line that brings it to zero is used. For example, one earlier insertion
                    ' gives 2; two unnumbered lines bring it to 0 and the second line is chosen.
                    If diffCnt > 0 Then
                        diffCnt = diffCnt + 1
                        For Each cntstr As String In innn_cont_list
                            indx_type = LawPartType.NONE
                            getIndexDesc(cntstr, indx_type, indx_mno, indx_sno)
                            If indx_type = LawPartType.NONE And Not innn_revl_item.m_rev_area = ART And Not innn_revl_item.m_rev_area = ART_PARA Then
                                diffCnt = diffCnt - 1
                            ElseIf Not innn_revl_item.m_revv_law_list Is Nothing AndAlso innn_revl_item.m_revv_law_list.Count > 0 AndAlso indx_type = DirectCast(innn_revl_item.m_revv_law_list(0), LawPartDtl).m_indx_type AndAlso indx_mno = DirectCast(innn_revl_item.m_revv_law_list(0), LawPartDtl).m_item_mno AndAlso indx_sno = DirectCast(innn_revl_item.m_revv_law_list(0), LawPartDtl).m_item_sno Then
                                diffCnt = diffCnt - 1
                            End If
                            If diffCnt = 0 Then
                                nextCont = cntstr
                                Exit For
                            End If
                        Next
                    End If
                Else
                    nextCont = innn_cont_list(innn_mem_indx)
                End If

                ' When counting never reaches zero, or there were no earlier insertions or
                ' deletions, the line at innn_mem_indx is used.
                If nextCont.Length = 0 Then nextCont = innn_cont_list(innn_mem_indx)
            End If

            Select Case innn_revl_item.m_rev_area
                Case ART '조문내용이 수정되는 경우
                    '항번추가/변경의 경우 예로 별표의 항번을 변경할 경우 현재, 변경전내용이 없으므로 해당 조문 하위에 insert 시킨다
                    Dim new_law_item As New LawPart
                    ' The new part's type and numbers come from the last token of the index
                    ' description at innn_mem_indx. If there are fewer descriptions than that, the
                    ' last description is used.
                    Dim all_indx_type As LawPartType
                    Dim new_mno, new_sno As Integer
                    Dim indx_symb As String
                    Dim idx_cont_list As New List(Of String)
                    Dim indx_type_list As New List(Of LawPartType)
                    If innn_revl_item.m_indx_desc_list.Count > innn_mem_indx Then
                        PARSE_ITEM_FROM_ROW(innn_revl_item.m_indx_desc_list(innn_mem_indx), idx_cont_list, indx_type_list)
                    Else
                        PARSE_ITEM_FROM_ROW(innn_revl_item.m_indx_desc_list(innn_revl_item.m_indx_desc_list.Count - 1), idx_cont_list, indx_type_list)
                    End If

                    ' With m_skip_upd_lawi set and a target given, the existing part is reused as
                    ' the modified-side item instead of building a new one; only its current-side
                    ' twin is created below.
                    If m_skip_upd_lawi AndAlso Not innn_law_item Is Nothing Then
                        new_law_item = innn_law_item
                    Else
                        If idx_cont_list.Count > 0 Then
                            indx_symb = idx_cont_list(idx_cont_list.Count - 1)
                            all_indx_type = indx_type_list(indx_type_list.Count - 1)
                            ' ITEM_NO fills new_mno and new_sno from the last token. Both
                            ' m_indx_symb and m_indx_symb_desc get the standard symbol for those
                            ' numbers, and the part is marked as absent from the original.
                            IndexParser.ITEM_NO(indx_symb, all_indx_type, new_mno, new_sno)
                            new_law_item.m_ctxt_type = LawCommonCd.ContextType.JO
                            DirectCast(new_law_item, LawPartDtl).m_indx_type = all_indx_type
                            DirectCast(new_law_item, LawPartDtl).m_item_mno = new_mno
                            DirectCast(new_law_item, LawPartDtl).m_item_sno = new_sno
                            DirectCast(new_law_item, LawPartDtl).m_indx_symb = getIndexStandardSymbol(all_indx_type, new_mno, new_sno)
                            DirectCast(new_law_item, LawPartDtl).m_indx_symb_desc = getIndexStandardSymbol(all_indx_type, new_mno, new_sno)
                            DirectCast(new_law_item, LawPartDtl).m_is_indx_symb_prn = True
                            new_law_item.m_is_exist_ori = False
                            DirectCast(new_law_item, LawPartDtl).m_cell_uppr_indx = innn_revl_item.m_uppr_pjjg_desc
                            ' A new part of a type from INDEX_JO up to below INDEX_HANG with
                            ' several content lines checks its second line. If that line is an
                            ' INDEX_HANG item, its standard symbol is stored as the next
                            ' description, unless the command already has next information. That
                            ' stored value feeds the placement steps below.
                            If innn_cont_list.Count > 1 AndAlso DirectCast(new_law_item, LawPartDtl).m_indx_type >= INDEX_JO _
                                   AndAlso DirectCast(new_law_item, LawPartDtl).m_indx_type < INDEX_HANG Then
                                If innn_revl_item.m_next_curr_law_list Is Nothing OrElse innn_revl_item.m_next_curr_law_list.Count = 0 Then
                                    If innn_revl_item.m_next_curr_desc_list Is Nothing OrElse innn_revl_item.m_next_curr_desc_list.Count = 0 Then
                                        getIndexInfo(innn_cont_list(1), all_indx_type, new_mno, new_sno)
                                        If all_indx_type = LawPartType.INDEX_HANG Then
                                            If innn_revl_item.m_next_curr_desc_list Is Nothing Then innn_revl_item.m_next_curr_desc_list = New List(Of String)
                                            innn_revl_item.m_next_curr_desc_list.Add(getIndexStandardSymbol(all_indx_type, new_mno, new_sno))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' The part's content is built from all content lines in non-paragraph mode
                        ' and it is marked as the modified side (m_is_curr False).
                        createNewLawContents(new_law_item, innn_cont_list, False)
                        new_law_item.m_is_curr = False
                    End If

                    Dim new_law_orig As LawPart
                    ' The current-side twin is a clone, so both start with identical content. The
                    ' two are linked through m_conn_lawi, and the twin carries the command's diff
                    ' and is added to the current list.
                    new_law_orig = DirectCast(new_law_item.Clone(), LawPart)
                    new_law_orig.m_is_curr = True
                    new_law_item.setExistInOriginal(True, True)
                    new_law_orig.setExistInOriginal(False, False)
                    If Not new_law_orig Is Nothing Then
                        new_law_item.m_conn_lawi = new_law_orig
                        new_law_orig.m_conn_lawi = new_law_item
                        new_law_orig.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                        If new_law_orig.containsIn(innn_revl_item.m_curr_law_list) = False Then
                            innn_revl_item.m_curr_law_list.Add(new_law_orig)
                        End If
                    End If
                    ' A new part of INDEX_HANG type or deeper is placed under a parent. The parent
                    ' is found by dropping the last index token: tokens ["A", "B", "C"] search for
                    ' ["A", "B"] in the modified list. Without a parent or its child list the
                    ' method returns before the diff and registration steps.
                    If DirectCast(new_law_item, LawPartDtl).m_indx_type >= INDEX_HANG Then ' 법률 제4879호 부칙 부터 조번호보다 항/호/목이 변경될 경우발생.
                        '조문이 신설될 경우 조문의 존재유무를 확인하여 설정해준다.
                        Dim pre_law_item As LawPart = Nothing
                        Dim pre_cont_list As List(Of String) = UtilString.getIndexPatternMatches(innn_revl_item.m_indx_desc_list(Math.Min(innn_mem_indx, innn_revl_item.m_indx_desc_list.Count - 1)))
                        If pre_cont_list.Count > 0 Then
                            pre_cont_list.RemoveAt(pre_cont_list.Count - 1)
                            pre_law_item = DiffUtils.getLawPart(m_mod_ctxt_list, pre_cont_list, True, False, False)
                        End If
                        If pre_law_item Is Nothing OrElse pre_law_item.m_child_list Is Nothing Then Return
                        ' A new INDEX_MOK part whose parent is an INDEX_HANG part with children is
                        ' placed under that parent's first child instead.
                        If DirectCast(new_law_item, LawPartDtl).m_indx_type = LawPartType.INDEX_MOK AndAlso DirectCast(pre_law_item, LawPartDtl).m_indx_type = LawPartType.INDEX_HANG AndAlso Not pre_law_item.m_child_list Is Nothing AndAlso pre_law_item.m_child_list.Count > 0 Then
                            pre_law_item = pre_law_item.m_child_list(0)
                        End If
                        If pre_law_item.m_child_list Is Nothing Then pre_law_item.m_child_list = New List(Of LawPart)

                        ' The twin is attached under the parent's partner. The new modified-side
                        ' part is inserted under the parent itself unless m_skip_upd_lawi is set,
                        ' because in that case the existing part is already in place.
                        new_law_orig.m_pppp_lawi = pre_law_item.m_conn_lawi
                        If Not m_skip_upd_lawi Then
                            DiffUtils.insertChildLaw(pre_law_item, new_law_item, LawRevPartType.INSERTION)
                        End If
                        DiffUtils.insertChildLaw(pre_law_item.m_conn_lawi, new_law_orig, LawRevPartType.INSERTION)
                        new_law_item.updateParentDiffStatus()
                    Else
                        ' When the command names a preceding part, the new pair goes directly
                        ' after it. The current-side twin is spliced into that part's prev/next
                        ' chain and m_ori_ctxt_list first; the modified side follows unless
                        ' m_skip_upd_lawi is set.
                        If Not innn_revl_item.m_prev_curr_law_list Is Nothing AndAlso innn_revl_item.m_prev_curr_law_list.Count > 0 Then
                            Dim config_law As LawPart
                            config_law = innn_revl_item.m_prev_curr_law_list(0)
                            ' The anchor is normalised to the current side first, because the twin
                            ' belongs to the original tree.
                            If Not config_law.m_is_curr And Not config_law.m_conn_lawi Is Nothing Then
                                config_law = config_law.m_conn_lawi
                            End If
                            If Not config_law.m_next_lawi Is Nothing Then
                                config_law.m_next_lawi.m_prev_lawi = new_law_orig
                            End If
                            new_law_orig.m_next_lawi = config_law.m_next_lawi
                            config_law.m_next_lawi = new_law_orig
                            new_law_orig.m_prev_lawi = config_law
                            ' The list position is found with Equals. Insert at i + 1 keeps the
                            ' twin right after the anchor, and an anchor at the end gets an Add
                            ' guarded against duplicates. An anchor not in the list leaves the
                            ' twin linked in the chain but not added to the list.
                            For i As Integer = 0 To m_ori_ctxt_list.Count - 1
                                Dim curlaw As LawPart
                                curlaw = m_ori_ctxt_list(i)
                                If curlaw.Equals(config_law) Then
                                    If i < m_ori_ctxt_list.Count - 1 Then
                                        m_ori_ctxt_list.Insert(i + 1, new_law_orig)
                                    Else
                                        If new_law_orig.containsIn(m_ori_ctxt_list) = False Then
                                            m_ori_ctxt_list.Add(new_law_orig)
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next ' 기존 법령의 다음 법령자리에 위치 시킴
                            If Not m_skip_upd_lawi Then
                                ' The anchor switches to its modified-side partner so the new item
                                ' is placed in the modified tree at the matching spot.
                                If config_law.m_is_curr And Not config_law.m_conn_lawi Is Nothing Then
                                    config_law = config_law.m_conn_lawi
                                End If
                                If Not config_law.m_next_lawi Is Nothing Then
                                    config_law.m_next_lawi.m_prev_lawi = new_law_item
                                End If
                                new_law_item.m_next_lawi = config_law.m_next_lawi
                                config_law.m_next_lawi = new_law_item
                                new_law_item.m_prev_lawi = config_law
                                For i As Integer = 0 To m_mod_ctxt_list.Count - 1
                                    Dim curlaw As LawPart
                                    curlaw = m_mod_ctxt_list(i)
                                    If curlaw.Equals(config_law) Then
                                        If i < m_mod_ctxt_list.Count - 1 Then
                                            m_mod_ctxt_list.Insert(i + 1, new_law_item)
                                        Else
                                            If new_law_item.containsIn(m_mod_ctxt_list) = False Then
                                                m_mod_ctxt_list.Add(new_law_item)
                                            End If
                                        End If
                                        Exit For
                                    End If
                                Next ' 기존 법령의 다음 법령자리에 위치 시킴
                            End If
                        Else
                            ' When next-part information exists and the command text contains
                            ' "앞에", the pair is inserted in front of that next part instead of
                            ' being placed by insertLaw.
                            If (Not innn_revl_item.m_next_curr_law_list Is Nothing AndAlso innn_revl_item.m_next_curr_law_list.Count > 0 _
                                Or
                            (Not innn_revl_item.m_next_curr_desc_list Is Nothing AndAlso innn_revl_item.m_next_curr_desc_list.Count > 0)) _
                            AndAlso innn_revl_item.m_rev_indi.Contains("앞에") Then
                                Dim next_item As LawPart = Nothing
                                If Not innn_revl_item.m_next_curr_law_list Is Nothing AndAlso innn_revl_item.m_next_curr_law_list.Count > 0 Then
                                    next_item = innn_revl_item.m_next_curr_law_list(0)
                                    ' A known next part whose new sibling is from INDEX_JO up to
                                    ' below INDEX_HANG is re-resolved by index from its partner,
                                    ' and the first match found by findSameIndexLaw is used.
                                    If DirectCast(new_law_orig, LawPartDtl).m_indx_type >= LawPartType.INDEX_JO _
                                   AndAlso DirectCast(new_law_orig, LawPartDtl).m_indx_type < LawPartType.INDEX_HANG _
                                   AndAlso Not next_item.m_conn_lawi Is Nothing Then '이전상태가 항 올라은 호는 항번호가 조번호이기때문이다.
                                        Dim all_law_list As List(Of LawPart)
                                        all_law_list = IndexParser.findSameIndexLaw(next_item.m_conn_lawi, _
                                                                        DirectCast(next_item, LawPartDtl).m_indx_type, _
                                                                        DirectCast(next_item, LawPartDtl).m_item_mno, _
                                                                        DirectCast(next_item, LawPartDtl).m_item_sno)
                                        If Not all_law_list Is Nothing AndAlso all_law_list.Count > 0 Then next_item = all_law_list(0)
                                    End If
                                Else
                                    ' Without a known next part, the stored next description is
                                    ' parsed into type and numbers and searched from the target
                                    ' part. If there is no target, or no match, no placement
                                    ' happens.
                                    Dim next_indx_type As LawPartType = LawPartType.NONE
                                    Dim all_mno, all_sno As Integer

                                    getIndexInfo(innn_revl_item.m_next_curr_desc_list(0), next_indx_type, all_mno, all_sno)
                                    If Not innn_law_item Is Nothing Then
                                        Dim all_law_list As List(Of LawPart)
                                        all_law_list = IndexParser.findSameIndexLaw(innn_law_item, next_indx_type, all_mno, all_sno)
                                        If Not all_law_list Is Nothing AndAlso all_law_list.Count > 0 Then next_item = all_law_list(0)
                                    End If
                                End If
                                If Not next_item Is Nothing Then
                                    ' The next part is normalised to the current side for the
                                    ' twin, and the twin is spliced just before it. It is also
                                    ' inserted in m_ori_ctxt_list at the next part's index.
                                    If next_item.m_is_curr = False And Not next_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                                        next_item = next_item.m_conn_lawi
                                    End If
                                    If Not next_item.m_prev_lawi Is Nothing Then
                                        next_item.m_prev_lawi.m_next_lawi = new_law_orig
                                    End If
                                    new_law_orig.m_prev_lawi = next_item.m_prev_lawi
                                    new_law_orig.m_next_lawi = next_item
                                    next_item.m_prev_lawi = new_law_orig
                                    For i As Integer = 0 To m_ori_ctxt_list.Count - 1
                                        Dim curlaw As LawPart
                                        curlaw = m_ori_ctxt_list(i)
                                        If curlaw.Equals(next_item) Then
                                            m_ori_ctxt_list.Insert(i, new_law_orig)
                                            Exit For
                                        End If
                                    Next ' 기존 법령의 다음 법령자리에 위치 시킴
                                    ' The next part then switches to its modified-side partner so
                                    ' the new item is spliced in front of it and inserted into
                                    ' m_mod_ctxt_list at its index.
                                    If next_item.m_is_curr And Not next_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                                        next_item = next_item.m_conn_lawi
                                    End If
                                    If Not next_item.m_prev_lawi Is Nothing Then
                                        next_item.m_prev_lawi.m_next_lawi = new_law_item
                                    End If
                                    new_law_item.m_prev_lawi = next_item.m_prev_lawi
                                    new_law_item.m_next_lawi = next_item
                                    next_item.m_prev_lawi = new_law_item
                                    For i As Integer = 0 To m_mod_ctxt_list.Count - 1
                                        Dim curlaw As LawPart
                                        curlaw = m_mod_ctxt_list(i)
                                        If curlaw.Equals(next_item) Then
                                            m_mod_ctxt_list.Insert(i, new_law_item)
                                            Exit For
                                        End If
                                    Next ' 기존 법령의 다음 법령자리에 위치 시킴
                                End If
                            Else ' 일괄정비에서 생긴 추가 조문에 대한 처리.
                                ' The parts are placed with insertLaw using the command's upper
                                ' description and, when present, the next description, both in the
                                ' modified and the original list.
                                Dim all_indx_desc As String = ""
                                If Not innn_revl_item.m_next_curr_desc_list Is Nothing AndAlso innn_revl_item.m_next_curr_desc_list.Count > 0 Then
                                    '일단, 다음조문으로 넣는다.
                                    all_indx_desc = innn_revl_item.m_next_curr_desc_list(0)
                                End If
                                insertLaw(m_mod_ctxt_list, new_law_item, innn_revl_item.m_uppr_pjjg_desc, all_indx_desc)
                                insertLaw(m_ori_ctxt_list, new_law_orig, innn_revl_item.m_uppr_pjjg_desc, all_indx_desc)
                            End If
                        End If
                    End If
                    ' The new modified-side part gets the command's diff, is added to the revised
                    ' list once, and propagates its changed status upward.
                    new_law_item.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    If new_law_item.containsIn(innn_revl_item.m_revv_law_list) = False Then
                        innn_revl_item.m_revv_law_list.Add(new_law_item)
                    End If
                    If new_law_item.m_is_diff Then
                        new_law_item.updateParentDiffStatus()
                    End If
                Case LAST_TITLE_SECTION
                    ' Same first-child redirection for INDEX_HANG as in the other methods. The
                    ' part is then marked head/tail split so the appended text is treated as a
                    ' separate section.
                    If DirectCast(innn_law_item, LawPartDtl).m_indx_type = INDEX_HANG And Not innn_law_item.m_child_list Is Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
                        If Not DirectCast(innn_law_item.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                            innn_law_item = innn_law_item.m_child_list(0)
                        End If
                    End If
                    innn_law_item.m_hdtl_split = True
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_indx_else, False)
                    ' Unless the text already ends in ".", ",", ">" or ")", a period is added
                    ' before the new line is appended. For example, m_indx_else "abc" with
                    ' nextCont "def" becomes "abc. def".
                    If DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(".") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(",") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(">") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(")") = False Then
                        DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.TrimRight(DirectCast(innn_law_item, LawPartDtl).m_indx_else) + "."
                    End If
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = DirectCast(innn_law_item, LawPartDtl).m_indx_else + Chr(32) + nextCont
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont, False)
                    If DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(".") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(",") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(">") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(")") = False Then
                        DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.TrimRight(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont) + "."
                    End If
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont + nextCont
                    ' After the update, the diff is recorded on the modified side: on the partner
                    ' for a current-side part, otherwise on the part itself.
                    innn_law_item.updateContents()
                    If innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                        innn_law_item.m_conn_lawi.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    Else
                        innn_law_item.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    End If
                Case LAST_REVISE_SECTION
                    ' Same steps as LAST_TITLE_SECTION. Here the INDEX_HANG test first checks that
                    ' a target exists.
                    If Not innn_law_item Is Nothing AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type = INDEX_HANG AndAlso Not innn_law_item.m_child_list Is Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
                        If Not DirectCast(innn_law_item.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                            innn_law_item = innn_law_item.m_child_list(0)
                        End If
                    End If
                    innn_law_item.m_hdtl_split = True
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_indx_else, False)
                    If DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(".") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(",") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(">") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_indx_else.Trim.EndsWith(")") = False Then
                        DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.TrimRight(DirectCast(innn_law_item, LawPartDtl).m_indx_else) + "."
                    End If
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = DirectCast(innn_law_item, LawPartDtl).m_indx_else + Chr(32) + nextCont
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont, False)
                    If DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(".") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(",") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(">") = False _
                 And DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Trim.EndsWith(")") = False Then
                        DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.TrimRight(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont) + "."
                    End If
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont + nextCont
                    innn_law_item.updateContents()
                    If innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                        innn_law_item.m_conn_lawi.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    Else
                        innn_law_item.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    End If
                ' The new line is inserted right after the head text in both composed strings. For
                ' example, m_indx_else "HEAD" with head "HEAD" gives insert position 4, equal to
                ' the length, so the result is "HEAD " plus nextCont.
                Case PART_TITLE_SECTION
                    If Not innn_law_item Is Nothing AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type = INDEX_HANG AndAlso Not innn_law_item.m_child_list Is Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
                        If Not DirectCast(innn_law_item.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                            innn_law_item = innn_law_item.m_child_list(0)
                        End If
                    End If
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_indx_else, False)
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont, False)
                    innn_law_item.m_hdtl_split = True
                    Dim insertPos As Integer
                    insertPos = DirectCast(innn_law_item, LawPartDtl).m_indx_else.IndexOf(innn_law_item.m_frhd_data.m_cont_data)
                    If insertPos >= 0 Then
                        insertPos = insertPos + innn_law_item.m_frhd_data.m_cont_data.Length
                        If DirectCast(innn_law_item, LawPartDtl).m_indx_else.Length <= insertPos Then
                            DirectCast(innn_law_item, LawPartDtl).m_indx_else = DirectCast(innn_law_item, LawPartDtl).m_indx_else.Substring(0, insertPos) + " " + nextCont
                        Else
                            DirectCast(innn_law_item, LawPartDtl).m_indx_else = DirectCast(innn_law_item, LawPartDtl).m_indx_else.Substring(0, insertPos) + " " + nextCont + DirectCast(innn_law_item, LawPartDtl).m_indx_else.Substring(insertPos + 1)
                        End If
                    Else
                        ' Head text not found in the string: the new line is appended at the end
                        ' after a space instead.
                        DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_indx_else, False) + " " + nextCont
                    End If
                    insertPos = DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.IndexOf(innn_law_item.m_frhd_data.m_cont_data)
                    If insertPos >= 0 Then
                        insertPos = insertPos + innn_law_item.m_frhd_data.m_cont_data.Length
                        If DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Length <= insertPos Then
                            DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Substring(0, insertPos) + " " + nextCont
                        Else
                            DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Substring(0, insertPos) + " " + nextCont + DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont.Substring(insertPos + 1)
                        End If
                    Else
                        DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont, False) + " " + nextCont
                    End If
                    innn_law_item.updateContents()
                    If innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                        innn_law_item.m_conn_lawi.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    Else
                        innn_law_item.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    End If
                ' The new line is appended after a space to both composed strings, with no
                ' punctuation check.
                Case PARA_TITLE_SECTION
                    If Not innn_law_item Is Nothing AndAlso DirectCast(innn_law_item, LawPartDtl).m_indx_type = INDEX_HANG AndAlso Not innn_law_item.m_child_list Is Nothing AndAlso innn_law_item.m_child_list.Count > 0 Then
                        If Not DirectCast(innn_law_item.m_child_list(0), LawPartDtl).m_is_indx_symb_prn Then ' 법률 제10277호 부터 항번호만 변경은 예외
                            innn_law_item = innn_law_item.m_child_list(0)
                        End If
                    End If
                    innn_law_item.m_hdtl_split = True
                    DirectCast(innn_law_item, LawPartDtl).m_indx_else = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_indx_else, False) + " " + nextCont
                    ' mantis 0010093: 제목변경내용 본문에 미적용 현상관련
                    DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont = UtilString.NTrim(DirectCast(innn_law_item, LawPartDtl).m_ctxt_cont, False) + " " + nextCont
                    ' Unlike the title and revision sections, the paragraph section appends
                    ' without adding a period, then updates and records the diff on the modified
                    ' side.
                    innn_law_item.updateContents()
                    If innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                        innn_law_item.m_conn_lawi.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    Else
                        innn_law_item.addDiff(innn_revl_item.m_rev_type, innn_revl_item.m_rev_area, Nothing)
                    End If
                Case ART_PARA
                    ' The part is rebuilt in paragraph mode, and the command itself is switched to
                    ' ART with fresh revised and description lists. Later users of the command see
                    ' it as an ART command.
                    createNewLawContents(innn_law_item, innn_cont_list, True)
                    innn_revl_item.m_rev_area = ART '본문개정으로 전환되므로.
                    innn_revl_item.m_revv_law_list = New List(Of LawPart)
                    innn_revl_item.m_indx_desc_list = New List(Of String)
                    If Not innn_law_item.m_child_list Is Nothing Then
                        ' orignal list 의 설정
                        If Not innn_law_item.m_conn_lawi Is Nothing Then
                            ' The partner's children are cleared so that they can be rebuilt as
                            ' one twin per new child below.
                            innn_law_item.m_conn_lawi.m_child_list.Clear()
                        End If
                        For Each orgValue As LawPart In innn_law_item.m_child_list
                            ' Each new child is recorded as a PARTITION_DELETION of ART and added
                            ' to the revised list. Its full index description goes into the
                            ' description list, and its partner, if any, into the current list.
                            orgValue.addDiff(PARTITION_DELETION, ART, Nothing)
                            orgValue.setExistInOriginal(True, True)
                            If orgValue.containsIn(innn_revl_item.m_revv_law_list) = False Then innn_revl_item.m_revv_law_list.Add(orgValue)
                            If innn_revl_item.m_indx_desc_list.Contains(getFullIndexDesc(orgValue, False)) = False Then
                                innn_revl_item.m_indx_desc_list.Add(getFullIndexDesc(orgValue, True))
                            End If
                            If Not orgValue.m_conn_lawi Is Nothing AndAlso orgValue.m_conn_lawi.containsIn(innn_revl_item.m_curr_law_list) = False Then
                                innn_revl_item.m_curr_law_list.Add(orgValue.m_conn_lawi)
                            End If

                            If Not innn_law_item.m_conn_lawi Is Nothing Then ' 동일항목의 신구법대비표에 사용될 개정사항 생성.
                                ' For each child a current-side clone is created and linked both
                                ' ways. It is added under the target's partner and chained to the
                                ' previously added twin through m_prev_lawi and m_next_lawi.
                                Dim mcdc_lawi As LawPart = DirectCast(orgValue.Clone, LawPart)
                                mcdc_lawi.m_is_curr = True
                                mcdc_lawi.setExistInOriginal(True, True)
                                orgValue.m_conn_lawi = mcdc_lawi
                                mcdc_lawi.m_conn_lawi = orgValue
                                innn_law_item.m_conn_lawi.m_child_list.Add(mcdc_lawi)
                                mcdc_lawi.m_pppp_lawi = innn_law_item.m_conn_lawi
                                If innn_law_item.m_conn_lawi.m_child_list.Count > 1 Then
                                    innn_law_item.m_conn_lawi.m_child_list(innn_law_item.m_conn_lawi.m_child_list.Count - 2).m_next_lawi = mcdc_lawi
                                    mcdc_lawi.m_prev_lawi = innn_law_item.m_conn_lawi.m_child_list(innn_law_item.m_conn_lawi.m_child_list.Count - 2)
                                End If
                                mcdc_lawi.updateParentDiffStatus()
                            End If
                        Next
                        ' The target becomes the first rebuilt child, so the final registration
                        ' below works on that child.
                        If innn_law_item.m_child_list.Count > 0 Then
                            innn_law_item = innn_law_item.m_child_list(0)
                        End If
                    End If
            End Select
            ' Final step for all areas: the target is normalised to the modified side and its diff
            ' status is propagated. It joins the revised list only if it carries a
            ' PARTITION_DELETION of ART. Its partner joins the current list only when either side
            ' carries PARTITION_DELETION.
            If Not innn_law_item Is Nothing Then
                If innn_law_item.m_is_curr And Not innn_law_item.m_conn_lawi Is Nothing Then 'CurrentContexts list 에 보냄.
                    innn_law_item = innn_law_item.m_conn_lawi
                End If
                If innn_law_item.m_is_diff Then
                    innn_law_item.updateParentDiffStatus()
                End If
                If innn_law_item.containsIn(innn_revl_item.m_revv_law_list) = False _
            AndAlso hasDiffType(innn_law_item, PARTITION_DELETION, ART, Nothing) Then innn_revl_item.m_revv_law_list.Add(innn_law_item)
                If Not innn_law_item.m_conn_lawi Is Nothing AndAlso innn_law_item.m_conn_lawi.containsIn(innn_revl_item.m_curr_law_list) = False _
           AndAlso (hasDiffType(innn_law_item.m_conn_lawi, PARTITION_DELETION) Or hasDiffType(innn_law_item, PARTITION_DELETION)) Then innn_revl_item.m_curr_law_list.Add(innn_law_item.m_conn_lawi)
            End If
        Catch e As ThreadAbortException
        Catch e As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Records a deletion command. Section areas rewrite the composed text, ART_PARA fans out to
    ''' the children, and other areas only record the diff. The edit happens on the partner when one
    ''' exists.
    ''' </summary>
    Public Overrides Sub setDeletion(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart)
        If curLaw Is Nothing Then Return
        Dim revLaw As LawPart = curLaw
        If Not curLaw.m_conn_lawi Is Nothing Then
            revLaw = curLaw.m_conn_lawi
        End If
        Select Case commandPart.m_rev_area
            Case ART
                If Not revLaw.m_child_list Is Nothing Then ' 조(조의x)
                End If
            ' ART_PARA changes the command's area to ART for good, then deletes each child through
            ' a recursive call. It returns without marking curLaw itself. The loop runs over a
            ' copy so it is unaffected if the child list changes during recursion.
            Case ART_PARA ' 각 호의 삭제: 호마다 삭제한다 (본문삭제로 전환).
                commandPart.m_rev_area = ART
                If Not curLaw.m_child_list Is Nothing Then
                    For Each itemLaw As LawPart In curLaw.m_child_list.ToArray()
                        setDeletion(itemLaw, commandPart)
                    Next
                End If
                Return
            Case LAST_TITLE_SECTION
                ' The INDEX_HANG redirection here does not check m_is_indx_symb_prn, so any first
                ' child is used. The split flag is cleared and the text falls back to the head
                ' alone, dropping the tail.
                If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG _
                And Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = False
                DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data
                DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data
            Case LAST_REVISE_SECTION
                ' Same as LAST_TITLE_SECTION: the tail is dropped and the part returns to unsplit
                ' head text.
                If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG _
                And Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = False
                DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data
                DirectCast(revLaw, LawPartDtl).m_ctxt_cont = getLawSymbol(revLaw) + revLaw.m_frhd_data.m_cont_data
            Case PART_TITLE_SECTION, PARA_TITLE_SECTION
                ' The strings are rebuilt from the head plus every tail segment whose type differs
                ' from the deleted area, joined by spaces. For example, segments T1 (deleted area)
                ' and T2 give head + " T2". m_ctxt_cont starts with m_indx_symb_desc rather than
                ' getLawSymbol.
                If DirectCast(revLaw, LawPartDtl).m_indx_type = INDEX_HANG _
                And Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                    revLaw = revLaw.m_child_list(0)
                End If
                DirectCast(revLaw, LawPartDtl).m_indx_else = revLaw.m_frhd_data.m_cont_data
                DirectCast(revLaw, LawPartDtl).m_ctxt_cont = DirectCast(revLaw, LawPartDtl).m_indx_symb_desc + " " + revLaw.m_frhd_data.m_cont_data
                For Each hDtl As TextSplitData In revLaw.m_rrtl_list
                    If hDtl.m_hdtl_type <> commandPart.m_rev_area Then
                        DirectCast(revLaw, LawPartDtl).m_indx_else = DirectCast(revLaw, LawPartDtl).m_indx_else + Chr(32) + hDtl.m_cont_data
                        DirectCast(revLaw, LawPartDtl).m_ctxt_cont = DirectCast(revLaw, LawPartDtl).m_ctxt_cont + Chr(32) + hDtl.m_cont_data
                    End If
                Next
        End Select
        ' If the diff cannot be found on revLaw afterwards, it is added to curLaw as well, so at
        ' least one of the pair carries the deletion.
        revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing) '이항목에 수정사항이 있다는 표시를한다.
        If hasDiffType(revLaw, commandPart.m_rev_type, commandPart.m_rev_area, Nothing) = False Then curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
        ' Same final registration as the other commands: normalise to the modified side, propagate
        ' diff status, and add to the revised and current lists without duplicates.
        If Not revLaw Is Nothing Then
            If revLaw.m_is_curr And Not revLaw.m_conn_lawi Is Nothing Then ' 본문 CurrentContexts list 에 보냄.
                revLaw = revLaw.m_conn_lawi
            End If
            If revLaw.m_is_diff Then
                revLaw.updateParentDiffStatus()
            End If
            If revLaw.containsIn(commandPart.m_revv_law_list) = False Then commandPart.m_revv_law_list.Add(revLaw)
            If Not revLaw.m_conn_lawi Is Nothing AndAlso revLaw.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renumbers a part to the index in moveIndexDesc and repositions it: the modified-side
    ''' counterpart is found, renumbered, unlinked and reinserted by order. curLaw (ByRef) and the
    ''' counterpart are then linked as partners and both get the command's diff. A blank description
    ''' or missing part returns without change.
    ''' </summary>
    Public Overrides Sub setMovement(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        Try
            If curLaw Is Nothing OrElse moveIndexDesc.Trim.Length = 0 Then Return
            ' curLaw is normalised to the current side. A description that yields no index tokens
            ' makes the indexing below fail, and that exception is rethrown to the caller.
            If Not curLaw.m_is_curr And Not curLaw.m_conn_lawi Is Nothing Then
                curLaw = curLaw.m_conn_lawi
            End If
            Dim idcs As List(Of String) = UtilString.getIndexPatternMatches(moveIndexDesc)
            Dim indx_type As LawPartType = getIndexLastType(idcs(idcs.Count - 1))
            Dim all_indx_mno, all_indx_sno As Integer
            IndexParser.ITEM_NO(idcs(idcs.Count - 1), indx_type, all_indx_mno, all_indx_sno)
            Dim config_law As LawPart = Nothing
            ' An existing partner is the part to move; otherwise the counterpart is searched by
            ' curLaw's current type and numbers.
            If Not curLaw.m_conn_lawi Is Nothing Then
                config_law = curLaw.m_conn_lawi
            Else
                Dim all_item_list As New List(Of LawPart)
                If curLaw.m_pppp_lawi Is Nothing Then
                    ' A top-level part of type INDEX_JO to INDEX_HANG is searched from the first
                    ' entry of the modified list. A child part is searched from the first child of
                    ' its parent's partner, or from its own partner.
                    If DirectCast(curLaw, LawPartDtl).m_indx_type >= INDEX_JO AndAlso DirectCast(curLaw, LawPartDtl).m_indx_type <= INDEX_HANG AndAlso Not m_mod_ctxt_list Is Nothing AndAlso m_mod_ctxt_list.Count > 0 Then
                        all_item_list = IndexParser.findSameIndexLaw(m_mod_ctxt_list(0), DirectCast(curLaw, LawPartDtl).m_indx_type, DirectCast(curLaw, LawPartDtl).m_item_mno, DirectCast(curLaw, LawPartDtl).m_item_sno)
                    End If
                Else
                    If Not curLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso Not curLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso curLaw.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 Then
                        all_item_list = IndexParser.findSameIndexLaw(curLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0), DirectCast(curLaw, LawPartDtl).m_indx_type, DirectCast(curLaw, LawPartDtl).m_item_mno, DirectCast(curLaw, LawPartDtl).m_item_sno)
                    ElseIf Not curLaw.m_conn_lawi Is Nothing Then
                        all_item_list = IndexParser.findSameIndexLaw(curLaw.m_conn_lawi, DirectCast(curLaw, LawPartDtl).m_indx_type, DirectCast(curLaw, LawPartDtl).m_item_mno, DirectCast(curLaw, LawPartDtl).m_item_sno)
                    End If
                End If
                ' Of several candidates, the last one not marked as ART deletion wins, and the
                ' last candidate is used if all are deleted. For example, [A deleted, B, C
                ' deleted] picks B.
                If all_item_list.Count > 0 Then
                    config_law = all_item_list(all_item_list.Count - 1)
                    For Each tmp_law As LawPart In all_item_list
                        If Not hasDiffType(tmp_law, DELETION, ART, Nothing) Then
                            config_law = tmp_law
                        End If
                    Next
                Else
                    ' With no candidate, the part itself is moved. Its text is rebuilt as old
                    ' symbol plus m_indx_else so the symbol replacement further down can find the
                    ' old symbol.
                    config_law = curLaw
                    If Not curLaw.m_conn_lawi Is Nothing Then config_law = curLaw.m_conn_lawi

                    DirectCast(config_law, LawPartDtl).m_ctxt_cont = DirectCast(curLaw, LawPartDtl).m_indx_symb + DirectCast(curLaw, LawPartDtl).m_indx_else
                End If
            End If
            ' The part is removed from its sibling chain by joining its neighbours. Its own links
            ' are cleared further down, before reinsertion.
            If Not config_law.m_next_lawi Is Nothing Then
                config_law.m_next_lawi.m_prev_lawi = config_law.m_prev_lawi
            End If
            If Not config_law.m_prev_lawi Is Nothing Then
                config_law.m_prev_lawi.m_next_lawi = config_law.m_next_lawi
            End If
            '첨자 있음변화
            If DirectCast(config_law, LawPartDtl).m_indx_type = INDEX_BOBY_CONT Then '법률 제4879호 부칙 개정량에서 1. => 제목 외의 부분으로 문단표시됨.
                ' For INDEX_BOBY_CONT parts, a target number of 0 becomes 1 with the symbol
                ' hidden. The symbol is also hidden when both sides are first items and the target
                ' number is at most 1 while curLaw prints its symbol.
                If all_indx_mno = 0 Then
                    all_indx_mno = 1
                    DirectCast(config_law, LawPartDtl).m_is_indx_symb_prn = False
                End If
                If DirectCast(config_law, LawPartDtl).m_item_mno = 1 AndAlso DirectCast(curLaw, LawPartDtl).m_indx_type = INDEX_BOBY_CONT AndAlso DirectCast(curLaw, LawPartDtl).m_item_mno = 1 AndAlso all_indx_mno <= 1 AndAlso DirectCast(curLaw, LawPartDtl).m_is_indx_symb_prn Then
                    DirectCast(config_law, LawPartDtl).m_is_indx_symb_prn = False
                End If
            End If
            ' The part takes the new numbers, and both m_indx_symb and m_indx_symb_desc take the
            ' standard symbol for its unchanged type.
            DirectCast(config_law, LawPartDtl).m_item_mno = all_indx_mno
            DirectCast(config_law, LawPartDtl).m_item_sno = all_indx_sno
            DirectCast(config_law, LawPartDtl).m_indx_symb = getIndexStandardSymbol(DirectCast(config_law, LawPartDtl).m_indx_type, all_indx_mno, all_indx_sno)
            DirectCast(config_law, LawPartDtl).m_indx_symb_desc = getIndexStandardSymbol(DirectCast(config_law, LawPartDtl).m_indx_type, all_indx_mno, all_indx_sno)
            ' A PARTITION_PRESERVATION move makes sure the text starts with the first entry of
            ' PatternDefined.INDEX_GIHO_LIST_HANG, surrounded by spaces, and forces the symbol to
            ' be printed.
            If commandPart.m_rev_type = PARTITION_PRESERVATION Then
                If Not DirectCast(config_law, LawPartDtl).m_ctxt_cont.Trim.StartsWith(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then DirectCast(config_law, LawPartDtl).m_ctxt_cont = " " + PatternDefined.INDEX_GIHO_LIST_HANG(0) + " " + DirectCast(config_law, LawPartDtl).m_ctxt_cont.Trim
                DirectCast(config_law, LawPartDtl).m_is_indx_symb_prn = True
            End If
            ' If the text does not already start with the new symbol, the first occurrence of
            ' curLaw's old symbol is replaced with it. For example, old "S1" and new "S2" turn "S1
            ' text" into "S2 text".
            If Not DirectCast(config_law, LawPartDtl).m_ctxt_cont Is Nothing AndAlso Not DirectCast(config_law, LawPartDtl).m_ctxt_cont.Trim.StartsWith(DirectCast(config_law, LawPartDtl).m_indx_symb) Then
                DirectCast(config_law, LawPartDtl).m_ctxt_cont = UtilString.ReplaceFirst(DirectCast(config_law, LawPartDtl).m_ctxt_cont, DirectCast(curLaw, LawPartDtl).m_indx_symb, DirectCast(config_law, LawPartDtl).m_indx_symb, 0)
            End If
            config_law.m_prev_lawi = Nothing
            config_law.m_next_lawi = Nothing
            '첨자있음변화 끝
            If DirectCast(config_law, LawPartDtl).m_indx_type <= LawPartType.INDEX_HANG Then
                ' Parts of type INDEX_HANG or above are re-placed in the modified list through
                ' insertLaw. If no part there then shares curLaw's index and m_skip_upd_lawi is
                ' off, the moved part is recorded once in OmitModifiedLaw.
                m_mod_ctxt_list.Remove(config_law)
                insertLaw(m_mod_ctxt_list, config_law, commandPart.m_uppr_pjjg_desc, "")
                Dim same_list As List(Of LawPart) = IndexParser.findSameIndexLaw(m_mod_ctxt_list, curLaw, 0)
                If m_skip_upd_lawi = False And (same_list Is Nothing OrElse same_list.Count = 0) Then
                    If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    If config_law.containsIn(m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw) = False Then
                        m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(config_law)
                    End If
                End If
            Else
                ' Deeper parts are reordered within their parent's children through
                ' insertChildLaw. A part without a parent returns here, before partner linking and
                ' diff marking.
                If config_law.m_pppp_lawi Is Nothing Then Return
                config_law.m_pppp_lawi.m_child_list.Remove(config_law)
                insertChildLaw(config_law.m_pppp_lawi, config_law, LawRevPartType.INSERTION)
                ' The same OmitModifiedLaw check is applied among the siblings. It runs only when
                ' the parent has a partner and m_skip_upd_lawi is off.
                If m_skip_upd_lawi = False And Not config_law.m_pppp_lawi.m_conn_lawi Is Nothing Then
                    Dim same_child_list As List(Of LawPart) = IndexParser.findSameIndexLaw(config_law.m_pppp_lawi.m_child_list, curLaw, 0)
                    If same_child_list Is Nothing OrElse same_child_list.Count = 0 Then
                        If m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                        If config_law.containsIn(m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw) = False Then
                            m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(config_law)
                        End If
                    End If
                End If
            End If
            ' The moved part and curLaw become each other's partners, both carry the command's
            ' diff, and the modified-side one is registered in the command's lists.
            curLaw.m_conn_lawi = config_law
            config_law.m_conn_lawi = curLaw
            curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing) '이항목에 수정사항이 있다는 표시를한다.
            config_law.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing) '이항목에 수정사항이 있다는 표시를한다.
            If Not config_law Is Nothing Then
                If config_law.m_is_curr And Not config_law.m_conn_lawi Is Nothing Then ' 본문 CurrentContexts list 에 보냄.
                    config_law = config_law.m_conn_lawi
                End If
                If config_law.m_is_diff Then
                    config_law.updateParentDiffStatus()
                End If
                If config_law.containsIn(commandPart.m_revv_law_list) = False Then commandPart.m_revv_law_list.Add(config_law)
                If Not config_law.m_conn_lawi Is Nothing AndAlso config_law.m_conn_lawi.containsIn(commandPart.m_curr_law_list) = False Then
                    commandPart.m_curr_law_list.Add(config_law.m_conn_lawi)
                End If
            End If
        Catch e As ThreadAbortException
        Catch e As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the target description so "제1항" and "제0항" become " 제목 외의 부분" and trims it, then
    ''' performs an ordinary move. For example, "X제1항" becomes "X 제목 외의 부분".
    ''' </summary>
    Public Overrides Sub setEtcToHang(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        moveIndexDesc = moveIndexDesc.Replace("제1항", " 제목 외의 부분").Trim
        moveIndexDesc = moveIndexDesc.Replace("제0항", " 제목 외의 부분").Trim
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub

    Public Overrides Sub setHangToEtc(ByRef curLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal moveIndexDesc As String)
        ' Passes the description to setMovement unchanged.
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub
End Class
