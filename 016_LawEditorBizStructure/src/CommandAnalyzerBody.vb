' Turns the word list of one law-amendment command on a statute body into revision records, and
' later turns one such record into revision parts with word-level diffs. parseCommand walks the
' words once and sends each to exactly one branch by its ending or by a reserved phrase. Index
' words go to parseIndex, which completes partial, '같은 …', '(종전의 …)' and '까지' range words into
' full index strings: source indices go to m_ori_indx_data and target indices to m_mod_indx_data,
' as m_is_from_indx decides. A clause-ending word hands the collected state and the clause's own
' text to setRevPartData. All of this state lives in instance fields that parseCommand resets on
' entry, so calls on one analyzer must not overlap. makesCommandGroup takes one record, finds its
' parts in the current and revised law trees, adds RevCommandPart entries to the group and records
' each word change, with its character positions, on the matching LawPart.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com

''' <summary>
''' Every field used here is instance state shared by parseCommand, parseIndex and
''' makesCommandGroup. parseIndex reads values that parseCommand left from earlier words of the same
''' command, such as m_rev_last_indx_data, m_ori_indx_data and m_revl_data_list, so its result
''' depends on being called in word order from parseCommand's loop.
''' </summary>
Public Class CommandAnalyzerBody : Inherits ICommandAnalyzer

    ''' <summary>
    ''' Leaves m_curr_law_data unset. Without a current law tree, parseIndex skips the lookup of
    ''' '까지' range ends and always expands ranges with IndexParser.getIndexDescFromToList.
    ''' makesCommandGroup takes its trees from its own arguments, so it is unaffected.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps both law trees for later calls. parseIndex uses m_curr_law_data to find the ends of a
    ''' '까지' range and the linked part (m_conn_lawi) of each part inside it. The revised tree is
    ''' kept in m_revv_law_data.
    ''' </summary>
    Sub New(innn_curr_data As List(Of LawPart), innn_revv_data As List(Of LawPart))
        MyBase.New()

        m_curr_law_data = innn_curr_data
        m_revv_law_data = innn_revv_data
    End Sub

    ''' <summary>
    ''' innn_revl_indi is the whole command text, read only to recover each clause's exact wording;
    ''' innn_oper_list is the same command split into words. A Nothing word list returns the freshly
    ''' emptied record list. A thread interrupt or abort ends the walk quietly and returns the
    ''' records collected so far. Any other exception is logged and rethrown.
    ''' </summary>
    Public Overrides Function parseCommand(innn_revl_indi As String, innn_oper_list As List(Of String)) As List(Of RevRartCommandData)

        ' The type, area, index lists, before/after content lists and flags are rebuilt here, so
        ' nothing carries over from the previous command. m_is_from_indx starts True, so the first
        ' bare index word is recorded as a source index.
        m_rev_type = LawRevPartType.NON_REVT
        m_rev_area = LawRevPartArea.None

        m_ori_indx_data = New List(Of String)
        m_mod_indx_data = New List(Of String)
        m_move_bef_indx_data = New List(Of String)
        m_bef_cont_list = New List(Of String)
        m_aft_cont_list = New List(Of String)
        m_next_ori_data = New List(Of LawPart)
        m_prev_ori_data = New List(Of LawPart)

        m_is_multi_indi = False
        m_is_pjjg_indi = False
        m_is_from_indx = True
        m_is_ins_frnt = False
        m_uppr_same_indx_desc = ""
        m_uppr_pjjg_desc = ""
        m_rev_area_list = New List(Of LawRevPartArea)
        m_rev_last_indx_data = New List(Of String)
        m_rev_last_type_data = New List(Of LawPartType)

        m_revl_data_list = New List(Of RevRartCommandData)

        ' Checked only after the reset, so even a Nothing word list leaves the analyzer in a clean
        ' state.
        If innn_oper_list Is Nothing Then
            Return m_revl_data_list
        End If

        ' m_valid_word_cnt counts the accepted words of the current clause; it is reset at every
        ' clause end below.
        m_valid_word_cnt = 0

        Try

            Dim last_innn_indx_str = ""
            ' total_word_str joins the clause's trimmed words with single spaces. At the clause
            ' end it is replaced, when the word can be found, by the exact clause text cut out of
            ' innn_revl_indi.
            Dim total_word_str = ""

            ' Passed ByRef to parseIndex, which appends the segments of container words ending in
            ' '에'. Later index words of the same clause are completed from it. It is cleared at
            ' every clause end.
            Dim before_cont_text = ""
            ' 0-based offset in innn_revl_indi where the next clause's text starts. It only moves
            ' forward as clauses end, so clause texts never overlap.
            Dim last_bef_text_idx As Integer = 0
            Dim last_innn_increase = ""

            ' Each word enters exactly one branch of the If/ElseIf chain below, in order. A
            ' clause-ending word is therefore never also parsed as an index, and where two tests
            ' could both match, the earlier one wins.
            For idx As Integer = 0 To innn_oper_list.Count - 1
                Dim is_valid_word_indi = True

                Dim next_word = ""
                Dim cur_word = ""
                Dim cur_point_cnt = 0

                ' Counts the words since the last clause end; reset together with the clause text.
                m_total_word_cnt += 1

                cur_word = innn_oper_list(idx).Trim
                total_word_str = total_word_str & " " & cur_word

                ' next_word is the untrimmed following word, or "" at the last word. The '각 항'
                ' branch looks ahead with it for '외의'.
                If innn_oper_list.Count - 1 > idx Then
                    next_word = innn_oper_list(idx + 1)
                End If

                cur_point_cnt = UtilString.containCount(cur_word, """")

                ' A word that starts with a straight double quote and holds at least two of them
                ' is quoted text. Its first quote becomes the marker Chr(-24144), and
                ' UtilString.ReplaceFirst, given the quote count, swaps a quote for Chr(-24143). A
                ' quoted word then fails the index test below, which rejects any word holding
                ' either marker.
                If cur_word.Trim.StartsWith("""") And (cur_point_cnt >= 2) Then
                    cur_word = UtilString.ReplaceFirst(cur_word, """", Chr(-24144), 0)
                    cur_word = UtilString.ReplaceFirst(cur_word, """", Chr(-24143), cur_point_cnt)
                End If

                ' A word closes a command clause when it ends with EndOf (with or without its
                ' period), ConnectWith_1 or ConnectWith_2. It also closes one when it ends with
                ' ConnectWith_3 and does not start with PartSub or PartPost. Words that do start
                ' with PartSub or PartPost and end with ConnectWith_3 fall through to a later
                ' branch that only sets the area.
                If cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Trim) _
                    Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Replace(".", "").Trim) _
                    Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1.Trim) _
                    Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2.Trim) _
                    Or (cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub) <> 0 _
                        AndAlso cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost) <> 0 _
                        AndAlso cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_3.Trim)) Then

                    ' If completing the indices or recovering the clause text fails, the error is
                    ' logged. The clause is still emitted below, with the lists and total_word_str
                    ' as they stand at that moment.
                    Try
                        ' A word change after "하고," or "하며," that names no index ("…로 하고, “C”를 “D”로 한다.") is
                        ' made in the places of the clause before it, as CommandAnalyzerAT does.
                        If m_ori_indx_data.Count = 0 AndAlso m_revl_data_list.Count > 0 AndAlso m_bef_cont_list.Count > 0 AndAlso m_bef_cont_list.Count = m_aft_cont_list.Count Then
                            m_ori_indx_data.AddRange(m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_ori_list)
                        End If
                        ' With no source index yet but '(종전의 …)' indices recorded by parseIndex,
                        ' the sources are rebuilt from m_move_bef_indx_data.
                        If (m_ori_indx_data.Count = 0) And (m_move_bef_indx_data.Count > 0) Then
                            ' When there are more targets than before-move indices, one source is
                            ' built per target. It starts with the first before-move index, and
                            ' each target adds only its segments that come after its segment of
                            ' the before-move index's last type. Example: a before-move index
                            ' ending in type T and a target with segments a, b, c, where b has
                            ' type T, give the before-move index followed by c. A target with no
                            ' type-T segment gives the before-move index alone.
                            If m_mod_indx_data.Count > m_move_bef_indx_data.Count Then
                                Dim type_cnt_list = New List(Of String)
                                Dim type_data_list = New List(Of LawPartType)
                                IndexParser.PARSE_ITEM_FROM_ROW(m_move_bef_indx_data.Item(0), type_cnt_list, type_data_list)

                                If type_data_list.Count > 0 Then
                                    For Each mod_indi In m_mod_indx_data
                                        Dim mdfy_type_cnt_list = New List(Of String)
                                        Dim mdfy_type_data_list = New List(Of LawPartType)
                                        IndexParser.PARSE_ITEM_FROM_ROW(mod_indi, mdfy_type_cnt_list, mdfy_type_data_list)
                                        Dim mdfy_ori_indi = ""
                                        Dim is_begin_flag = False
                                        mdfy_ori_indi = m_move_bef_indx_data.Item(0)
                                        For type_idx = 0 To mdfy_type_data_list.Count - 1
                                            Dim mdfy_pjjg_type_data = LawPartType.NULL
                                            mdfy_pjjg_type_data = mdfy_type_data_list(type_idx)

                                            If mdfy_pjjg_type_data = type_data_list(type_data_list.Count - 1) Then
                                                is_begin_flag = True
                                            ElseIf is_begin_flag Then
                                                If mdfy_type_cnt_list.Count > type_idx Then
                                                    mdfy_ori_indi = mdfy_ori_indi & mdfy_type_cnt_list(type_idx)
                                                End If
                                            End If
                                        Next
                                        m_ori_indx_data.Add(mdfy_ori_indi)
                                    Next
                                Else
                                    ' If the first before-move index yields no segments, each
                                    ' target is copied as its own source.
                                    For Each mod_indi In m_mod_indx_data
                                        m_ori_indx_data.Add(mod_indi)
                                    Next
                                End If
                            Else
                                ' With no more targets than before-move indices, the before-move
                                ' indices are used as the sources unchanged.
                                m_ori_indx_data.AddRange(m_move_bef_indx_data)
                            End If
                        End If

                        ' For every type except a move, a clause with more sources than targets
                        ' has its target list replaced by a copy of the sources, so the change
                        ' applies in the places it names. A move keeps its own target list, even
                        ' when that list is shorter.
                        If m_ori_indx_data.Count > m_mod_indx_data.Count Then
                            If m_rev_type <> LawRevPartType.MOVE_REVT Then
                                m_mod_indx_data.Clear()
                                m_mod_indx_data.AddRange(m_ori_indx_data)
                            End If
                        End If

                        ' Two or more source places make the area ALL, overriding any part area
                        ' set by earlier words of the clause.
                        If m_ori_indx_data.Count >= 2 Then
                            m_rev_area = LawRevPartArea.ALL
                        End If
                        '현재 명령어에 앞에 문구가 포함되어 있을경우 해당 문구영역을 찾아서 현재 명령어 텍스트 앞에 붙여준다. 
                        If total_word_str.Length > cur_word.Length Then
                            Dim pos As Integer = 0
                            Dim infin_cnt = 0
                            Dim pos_val = 0
                            ' Collapses double spaces left by empty words, so the length test
                            ' compares against the joined words.
                            total_word_str = total_word_str.Replace("  ", " ")
                            If total_word_str.Length > cur_word.Length Then
                                pos = 0
                                ' The search starts at last_bef_text_idx once an earlier clause
                                ' has ended, and at position 1 otherwise. This keeps a repeat of
                                ' cur_word inside an earlier clause from being found again. The
                                ' two loops differ only in this start.
                                If last_bef_text_idx > 0 Then
                                    infin_cnt = 0
                                    pos_val = last_bef_text_idx
                                    Do
                                        ' InStr returns a 1-based position, so Substring(pos)
                                        ' starts one character after the first character of the
                                        ' match; all the tests below read that tail.
                                        pos = InStr(pos_val, innn_revl_indi, cur_word)
                                        If pos > innn_revl_indi.Length Then
                                            pos = pos_val
                                            Exit Do
                                        End If
                                        ' No further occurrence of cur_word follows this match, so
                                        ' it is kept.
                                        If innn_revl_indi.Substring(pos).Contains(cur_word) = False Then
                                            Exit Do
                                        End If
                                        ' With neither a closing marker nor a straight quote after
                                        ' the match, the match cannot sit inside a quotation, so
                                        ' it is kept.
                                        If innn_revl_indi.Substring(pos).Contains(Chr(-24143)) = False Then
                                            If (innn_revl_indi.Substring(pos).Contains("""") = False) Then
                                                Exit Do
                                            End If
                                        End If
                                        ' The search made no progress since the last attempt, so
                                        ' it stops instead of looping on the same match.
                                        If pos_val = pos Then Exit Do
                                        ' The match lies inside a quotation when a closing marker
                                        ' follows with no opening marker after it, or when the
                                        ' first opening marker comes after the first closing one.
                                        ' The search then moves one character past the match and
                                        ' tries again.
                                        If (innn_revl_indi.Substring(pos).Contains(Chr(-24143)) And (Not innn_revl_indi.Substring(pos).Contains(Chr(-24144)))) _
                                            Or (innn_revl_indi.Substring(pos).Contains(Chr(-24144)) And innn_revl_indi.Substring(pos).Contains(Chr(-24143)) _
                                                    And (innn_revl_indi.Substring(pos).IndexOf(Chr(-24144)) > innn_revl_indi.Substring(pos).IndexOf(Chr(-24143)))) Then
                                            pos_val = pos + 1
                                        Else
                                            If (innn_revl_indi.Substring(pos).Contains("""")) Then
                                                cur_point_cnt = UtilString.containCount(innn_revl_indi.Substring(pos), """")
                                                ' With straight quotes in the tail, an even count
                                                ' means the match is outside any quotation and is
                                                ' kept. An odd count means it is inside one, so the
                                                ' search moves on.
                                                If cur_point_cnt Mod 2 = 0 Then Exit Do
                                                pos_val = pos + 1
                                            Else
                                                Exit Do
                                            End If
                                        End If
                                        ' Limits the search to twelve passes, even when quotations
                                        ' keep matching.
                                        If infin_cnt > 10 Then Exit Do
                                        infin_cnt += 1
                                    Loop
                                Else
                                    infin_cnt = 0
                                    pos_val = 1
                                    Do
                                        pos = InStr(pos_val, innn_revl_indi, cur_word)
                                        If pos > innn_revl_indi.Length Then
                                            pos = pos_val
                                            Exit Do
                                        End If
                                        If innn_revl_indi.Substring(pos).Contains(cur_word) = False Then
                                            Exit Do
                                        End If
                                        If innn_revl_indi.Substring(pos).Contains(Chr(-24143)) = False Then
                                            If (innn_revl_indi.Substring(pos).Contains("""") = False) Then
                                                Exit Do
                                            End If
                                        End If
                                        If pos_val = pos Then Exit Do
                                        If (innn_revl_indi.Substring(pos).Contains(Chr(-24143)) And (Not innn_revl_indi.Substring(pos).Contains(Chr(-24144)))) _
                                            Or (innn_revl_indi.Substring(pos).Contains(Chr(-24144)) And innn_revl_indi.Substring(pos).Contains(Chr(-24143)) _
                                                    And (innn_revl_indi.Substring(pos).IndexOf(Chr(-24144)) > innn_revl_indi.Substring(pos).IndexOf(Chr(-24143)))) Then
                                            pos_val = pos + 1
                                        Else
                                            If (innn_revl_indi.Substring(pos).Contains("""")) Then
                                                cur_point_cnt = UtilString.containCount(innn_revl_indi.Substring(pos), """")
                                                If cur_point_cnt Mod 2 = 0 Then Exit Do
                                                pos_val = pos + 1
                                            Else
                                                Exit Do
                                            End If
                                        End If
                                        If infin_cnt > 10 Then Exit Do
                                        infin_cnt += 1
                                    Loop
                                End If

                                ' The clause text runs from last_bef_text_idx to the end of the
                                ' match. Example: last_bef_text_idx 0, a match at 1-based position
                                ' 11 and a 4-character cur_word give Substring(0, 14), which ends
                                ' on the word's last character. The next clause then starts at
                                ' offset 15, skipping the separator after the word. If the word
                                ' was not found (pos 0), the joined words are kept.
                                If (pos > 0) And ((pos + cur_word.Length - last_bef_text_idx) > 0) And (innn_revl_indi.Length >= pos + cur_word.Length - last_bef_text_idx - 1) Then
                                    total_word_str = innn_revl_indi.Substring(last_bef_text_idx, pos + cur_word.Length - last_bef_text_idx - 1)
                                    last_bef_text_idx = pos + cur_word.Length
                                End If
                            End If
                        End If

                    Catch ex As Exception
                        Call UtilLog.DateLog(ex)
                    End Try

                    ' The clause-ending word itself counts, and setRevPartData receives it
                    ' together with the clause text. The clause text, the before-context and both
                    ' word counters then start again for the next clause.
                    m_valid_word_cnt += 1
                    '하나의 신.구문형식이 시작된다. 
                    setRevPartData(cur_word, total_word_str)
                    total_word_str = ""
                    before_cont_text = ""
                    m_valid_word_cnt = 0
                    m_total_word_cnt = 0

                ElseIf (cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa1.Trim) _
                        Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa2.Trim)) Then

                    ' Words ending in ConnectFromJosa1 or ConnectFromJosa2 are tested before the
                    ' index branch, so they are never read as indices and go to
                    ' setPartRevFromWords as they are.
                    setPartRevFromWords(cur_word)

                ElseIf (cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim) _
                        Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim) _
                        Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim & ",") _
                        Or cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim & ",")) Then

                    ' ConnectToJosa forms, with or without a trailing comma, are likewise handled
                    ' by setPartRevToWords before the index test.
                    setPartRevToWords(cur_word)

                ElseIf Not (cur_word.Contains(Chr(-24144))) And
                        Not (cur_word.Contains(Chr(-24143))) And
                        Not (cur_word.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)) And
                        (Not cur_word.Contains("(") _
                            Or (cur_word.Contains("(종전의") And cur_word.Contains(")")) _
                            Or Regex.IsMatch(cur_word, "(\d)(\))") _
                            Or Regex.IsMatch(cur_word, "[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](\))")) _
                        And (Not cur_word.Contains(")") _
                            Or (cur_word.Contains("(종전의") And cur_word.Contains(")")) _
                            Or Regex.IsMatch(cur_word, "(\d)(\))") _
                            Or Regex.IsMatch(cur_word, "[" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](\))")) _
                        And (Regex.IsMatch(cur_word, PatternDefined.INDX_TEXT_PTTN_IN_CMMD) Or Regex.IsMatch(cur_word, PatternDefined.INDX_TEXT_SAME_PTTN) _
                            Or Regex.IsMatch(cur_word, "((\d{1,}\))|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "]\)|\((\d{1,}\))|\(([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "]\))))+") _
                            Or (cur_word.Contains("제목 외의 부분"))) Then
                    ' A word reaches here as an index when it holds no quote marker and is not
                    ' Title. It must have no parenthesis, unless it is a '(종전의 …)' form or an item
                    ' closed by ')' after a digit or an INDEX_SYMBOL_MOK_DESC character. It must
                    ' also match an index pattern or contain '제목 외의 부분'. before_cont_text is
                    ' passed ByRef so parseIndex can extend it.
                    Call parseIndex(cur_word, innn_oper_list, idx, before_cont_text)

                ElseIf cur_word.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs.Trim) Then
                    ' A SameAs word only clears m_uppr_same_indx_desc; it is still counted as a
                    ' valid word.
                    m_uppr_same_indx_desc = ""

                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim Then

                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom.Trim Then
                    last_innn_increase = cur_word.Substring(0, cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom))
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil.Trim Then

                ElseIf ((idx < innn_oper_list.Count - 1) AndAlso innn_oper_list(idx + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd) _
                        Or ((idx < innn_oper_list.Count - 1) AndAlso innn_oper_list(idx + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd) _
                        Or ((idx < innn_oper_list.Count - 1) AndAlso innn_oper_list(idx + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom) Then

                    ' A word followed by ConnectLastAnd, ConnectMidAnd or ConnectFrom is a list
                    ' member. Its commas are removed before testing, so 'X,' and 'X' read the
                    ' same.
                    Dim test_cmmd = ""
                    test_cmmd = cur_word
                    test_cmmd = test_cmmd.Replace(",", "")

                    ' The area tests run in order and the first match wins. Endings
                    ' PartIndexEtcUnit, PartMainSub or PartPrePost give Header. Then PartIndexUnit
                    ' anywhere in the word gives Indx. After that, only exact part names set their
                    ' own areas.
                    If (test_cmmd.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim) _
                        Or test_cmmd.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainSub) _
                        Or test_cmmd.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPrePost)) Then
                        m_rev_area = LawRevPartArea.Header
                    ElseIf test_cmmd.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim) _
                        Or test_cmmd.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim) Then
                        m_rev_area = LawRevPartArea.Indx
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim Then
                        m_rev_area = LawRevPartArea.PART_MAIN
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim Then
                        m_rev_area = LawRevPartArea.PART_FRNT
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim Then
                        m_rev_area = LawRevPartArea.PART_COND
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim Then
                        m_rev_area = LawRevPartArea.PART_REAR
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim _
                            Or test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim Then
                        m_rev_area = LawRevPartArea.MAIN_REAR
                    ElseIf test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim Or test_cmmd = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim Then
                        m_rev_area = LawRevPartArea.COND_REAR
                    End If

                    ' Only words that IndexParser still accepts as an index join the targets, so a
                    ' list member that names only an area adds no index.
                    If IndexParser.isIndexPattern(test_cmmd) Then
                        m_mod_indx_data.Add(test_cmmd)
                    End If

                ElseIf cur_word.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim) Then
                    ' A standalone PartIndexEtcUnit word makes the last source index refer to its
                    ' container. When that index has more than one segment, the source list is
                    ' reduced to that index alone, with its last segment's text removed by
                    ' UtilString.ReplaceFirst. Example: segments a, b, c leave a & b as the only
                    ' source. A one-segment index is left as it is, and the area becomes Header
                    ' either way.
                    If m_ori_indx_data IsNot Nothing AndAlso m_ori_indx_data.Count > 0 Then
                        Dim lst_indx_tmp = ""
                        Dim tmp_type_cd_list = New List(Of String)
                        Dim tmp_type_data_list = New List(Of LawPartType)
                        lst_indx_tmp = m_ori_indx_data(m_ori_indx_data.Count - 1)

                        IndexParser.PARSE_ITEM_FROM_ROW(lst_indx_tmp, tmp_type_cd_list, tmp_type_data_list)
                        If tmp_type_cd_list.Count > 1 Then
                            m_ori_indx_data.Clear()
                            last_innn_indx_str = UtilString.ReplaceFirst(lst_indx_tmp, tmp_type_cd_list(tmp_type_cd_list.Count - 1), "", 0)
                            m_ori_indx_data.Add(last_innn_indx_str)
                        End If
                    End If

                    m_rev_area = LawRevPartArea.Header
                ElseIf cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexNoAndTitle) >= 0 Then
                    ' Tested by containment and before PartIndexNo, so any word containing
                    ' PartIndexNoAndTitle gets ITEM_NMNO rather than ITEM_NO.
                    m_rev_area = LawRevPartArea.ITEM_NMNO
                ElseIf cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexNo) >= 0 Then
                    ' An index-number word also forces the type to Change.
                    m_rev_area = LawRevPartArea.ITEM_NO
                    m_rev_type = LawRevPartType.Change
                ElseIf (cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.TitleTail.Trim) _
                    Or cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitle Then
                    ' TitleTail or PartTitle covers the whole part (ALL) after a PrePosition or
                    ' NextPosition word has set m_is_pjjg_indi; otherwise it covers only the NAME
                    ' area.
                    If m_is_pjjg_indi Then
                        m_rev_area = LawRevPartArea.ALL
                    Else
                        m_rev_area = LawRevPartArea.NAME
                    End If
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun.Trim Then
                    ' Jeonmun is recorded as both source and target, so it travels through
                    ' setRevPartData like a real index.
                    m_mod_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun)
                    m_ori_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun)
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title.Trim Then
                    ' Title is stored as both source and target. makesCommandGroup recognises such
                    ' entries by equality with this same constant and treats them as a Project
                    ' revision.
                    m_rev_type = LawRevPartType.Project
                    m_rev_area = LawRevPartArea.NAME
                    m_mod_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                    m_ori_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition.Trim Then
                    ' PrePosition and PrePositionEx set insertion in front (m_is_ins_frnt True),
                    ' and NextPosition and NextPositionEx set it behind. All four set
                    ' m_is_pjjg_indi, which the TitleTail branch reads.
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = True
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition.Trim Then
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = False
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePositionEx.Trim Then
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = True
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPositionEx.Trim Then
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = False
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelow.Trim Then
                    Call ICommandAnalyzer.renewRevPart(m_rev_type, m_rev_area)
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim Then
                    ' Deletion sets the type and sets the area to ALL only when no area has been
                    ' named yet; an area given by an earlier word is kept.
                    m_rev_type = LawRevPartType.DEL_REVT
                    If m_rev_area = LawRevPartArea.None Then m_rev_area = LawRevPartArea.ALL
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect.Trim Then
                    m_rev_type = LawRevPartType.Change
                ElseIf cur_word = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Creation.Trim Then
                    m_rev_type = LawRevPartType.NEW_REVT
                ElseIf ((cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub) = 0) _
                    Or (cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost) = 0)) _
                    AndAlso (cur_word.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_3.Trim)) Then
                    ' Words starting with PartSub or PartPost and ending with ConnectWith_3, which
                    ' the clause-end test excludes, only set the condition or rear area. PartSub
                    ' is tested first.
                    If (cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub) = 0) Then
                        m_rev_area = LawRevPartArea.PART_COND
                    ElseIf (cur_word.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost) = 0) Then
                        m_rev_area = LawRevPartArea.PART_REAR
                    End If
                Else
                    ' For '각 항', '각 호' and similar words, '외의' in this word or the next one makes
                    ' the area Header; otherwise the area is Indx.
                    If Regex.IsMatch(cur_word, "(각\s(항|호|목|세호|세목|세세호|세세목))") Then
                        If (cur_word.Contains("외의") Or next_word.Contains("외의")) Then
                            m_rev_area = LawRevPartArea.Header
                        Else
                            m_rev_area = LawRevPartArea.Indx
                        End If

                        ' If the last source index ends in a JO segment, '제1항' is appended to it
                        ' in place; otherwise the source list is left unchanged.
                        If m_ori_indx_data.Count > 0 Then
                            Dim type_cnt_list = New List(Of String)
                            Dim type_data_list = New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data.Item(m_ori_indx_data.Count - 1), type_cnt_list, type_data_list)
                            If (type_data_list.Count > 0) Then
                                If (type_data_list(type_data_list.Count - 1) = LawPartType.JO) Then
                                    m_ori_indx_data.Item(m_ori_indx_data.Count - 1) = m_ori_indx_data.Item(m_ori_indx_data.Count - 1) & "제1항"
                                End If
                            End If
                        End If
                    Else
                        ' Any other word counts as not valid. findRevArea still examines it, like
                        ' the '각 …' words, for an area and for m_is_multi_indi.
                        is_valid_word_indi = False
                    End If

                    Call ICommandAnalyzer.findRevArea(cur_word, m_rev_area, m_is_multi_indi)
                End If

                ' Only valid words are counted toward the clause.
                If is_valid_word_indi Then
                    m_valid_word_cnt += 1
                End If
            Next
        Catch ex1 As Threading.ThreadInterruptedException
            ''정지...
        Catch ex2 As Threading.ThreadAbortException
            ''정지...
        Catch ex As Exception
            ' Logged here, then rethrown to the caller.
            Call UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return m_revl_data_list
    End Function

    ''' <summary>
    ''' Resolves one index word into full index strings. It sets the type and direction from the
    ''' word's ending, strips '(종전의 …)' parts into before-move indices, completes partial and '같은 …'
    ''' words from earlier indices, adds missing upper segments and expands '까지' ranges. The result
    ''' goes to m_ori_indx_data or m_mod_indx_data according to m_is_from_indx. m_rev_last_indx_data
    ''' and m_rev_last_type_data keep the full segments for the next call, and beforeIndexDesc
    ''' carries container context between words.
    ''' </summary>
    Sub parseIndex(ByVal operStr As String, operStrList As List(Of String), curOperIdx As Integer, ByRef beforeIndexDesc As String)
        Try
            Dim last_kyojeong_type = ""
            Dim afterIndexDesc = ""
            Dim nextWord = ""
            ' nextWord is "" for the last word, so every look-ahead test below fails safely there.
            If operStrList.Count > curOperIdx + 1 Then
                nextWord = operStrList(curOperIdx + 1)
            End If
            ' A trailing comma is removed, and a '((' at the end loses one '('.
            If operStr.Trim.EndsWith(",") Then
                operStr = operStr.Trim.Substring(0, operStr.Trim.Length - 1)
            End If
            If operStr.EndsWith("((") Then
                operStr = operStr.Substring(0, operStr.Length - 1)
            End If


            ' Words ending in PrePosition or NextPosition add no index.
            If operStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition) Or operStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition) Then
                Exit Sub
            End If

            ' Endings 을 and 를 mark the object of the clause. '부터' counts the same way, but only
            ' while there is no source index yet.
            If (operStr.EndsWith("을") Or operStr.EndsWith("를") Or (operStr.EndsWith("부터") And m_ori_indx_data.Count = 0)) Then
                '만약 제정문 삭제 또는 대체의 경우 
                If beforeIndexDesc.Trim.Length > 0 Then
                    ' With context from an earlier '…에' word, that context becomes the prefix
                    ' last_kyojeong_type. A context whose last type value is 11 or more makes the
                    ' type NEW_REVT.
                    last_kyojeong_type = beforeIndexDesc
                    If IndexParser.getIndexLastType(beforeIndexDesc) >= 11 Then
                        '항 이후의 조문, 항, 호, 목 인덱스의 경우 신설은 파트 신설과 다르다. 
                        m_rev_type = LawRevPartType.NEW_REVT
                    End If
                Else
                    ' Without context, the word starts a move from this index. The exceptions are
                    ' '부터' right after '각각' and any word right after '및', which leave the type and
                    ' direction as they were.
                    If (operStr.EndsWith("부터")) AndAlso curOperIdx > 0 AndAlso (operStrList(curOperIdx - 1).Equals("각각")) Then
                    ElseIf (curOperIdx > 0) AndAlso (operStrList(curOperIdx - 1).Equals("및")) Then
                    Else
                        m_rev_type = LawRevPartType.MOVE_REVT
                        m_is_from_indx = True
                    End If
                End If
            ElseIf (operStr.EndsWith("로") Or operStr.EndsWith("으로") Or operStr.EndsWith("로,") Or operStr.EndsWith("으로,")) Then
                ' Endings 로 and 으로 name the destination, so the type becomes a move and this index
                ' becomes a target.
                m_rev_type = LawRevPartType.MOVE_REVT
                m_is_from_indx = False
            End If

            Dim type_cnt_list = New List(Of String)
            Dim type_data_list = New List(Of LawPartType)

            Dim tmp_type_cd_list = New List(Of String)
            Dim tmp_type_data_list = New List(Of LawPartType)
            Dim word_type_cnt_list = New List(Of String)
            Dim word_type_data_list = New List(Of LawPartType)
            Dim before_text_list = New List(Of String)

            Dim is_next_curr_indi As Boolean = False

            Dim cur_word_str = operStr
            ' '제목 외의 부분' is rewritten as '제0항' so that the parser reads it as a numbered segment.
            cur_word_str = cur_word_str.Replace("제목 외의 부분", "제0항")

            ' Each '(종전의 X)' is cut out of the word and X is added to before_text_list. If the
            ' rest of the word is only a particle (에, 의, 을 or 를), the word is emptied. The loop
            ' stops at a '(종전의 ' that has no closing parenthesis.
            If cur_word_str.Contains("(종전의 ") Then
                While cur_word_str.Contains("(종전의 ")
                    Dim start_idx = cur_word_str.IndexOf("(종전의 ")
                    Dim end_idx = UtilString.indexOf(cur_word_str, ")", start_idx)
                    Dim tmp_str = cur_word_str.Substring(start_idx, cur_word_str.Length - start_idx)
                    If tmp_str.Contains(")") = False Then Exit While

                    end_idx = start_idx + tmp_str.IndexOf(")")
                    ' When the first ')' begins a '))', the end moves one character further, so X
                    ' keeps its own ')'. An example is an item written as '1)' inside the
                    ' parentheses.
                    If tmp_str.IndexOf(")") = tmp_str.IndexOf("))") Then
                        end_idx = start_idx + tmp_str.IndexOf("))") + 1
                    End If

                    Dim kyojeong_desc = cur_word_str.Substring(start_idx, end_idx - start_idx)
                    kyojeong_desc = kyojeong_desc.Replace("(종전의 ", "").Trim
                    before_text_list.Add(kyojeong_desc)

                    ' While targets outnumber sources and X ends with the same type as the last
                    ' target, a before-move index is built. It is the last target's segments
                    ' before its first segment of X's last type, followed by X. Example: target
                    ' segments a, b, c, with c of type T, and an X of type T give a & b & X.
                    If m_mod_indx_data.Count > 0 AndAlso m_mod_indx_data.Count > m_ori_indx_data.Count Then
                        Dim kyojeong_last_type = IndexParser.getIndexLastType(kyojeong_desc)
                        Dim mod_list_last_type = IndexParser.getIndexLastType(m_mod_indx_data(m_mod_indx_data.Count - 1))

                        If kyojeong_last_type = mod_list_last_type Then
                            Dim type_cnt_list1 = New List(Of String)
                            Dim type_data_list1 = New List(Of LawPartType)
                            Dim move_bef_desc = ""

                            IndexParser.PARSE_ITEM_FROM_ROW(m_mod_indx_data(m_mod_indx_data.Count - 1), type_cnt_list1, type_data_list1)


                            For type_loop1 = 0 To type_cnt_list1.Count - 1
                                Dim modify_type_cnt = type_cnt_list1(type_loop1)

                                If type_data_list1.Count > type_loop1 AndAlso type_data_list1(type_loop1) = kyojeong_last_type Then
                                    Exit For
                                Else
                                    move_bef_desc = move_bef_desc & modify_type_cnt
                                End If

                            Next
                            move_bef_desc = move_bef_desc & kyojeong_desc
                            m_move_bef_indx_data.Add(move_bef_desc)
                        End If
                    End If

                    ' The text after the closing parenthesis is joined back on. If nothing follows
                    ' it, only the text before the parenthesis remains.
                    If cur_word_str.Length - end_idx - 1 > 0 AndAlso cur_word_str.Length > end_idx - 1 Then
                        cur_word_str = cur_word_str.Substring(0, start_idx) & cur_word_str.Substring(end_idx + 1, cur_word_str.Length - end_idx - 1)
                    Else
                        cur_word_str = cur_word_str.Substring(0, start_idx)
                    End If
                    If cur_word_str.Trim = "에" Or cur_word_str.Trim = "의" Or cur_word_str.Trim = "을" Or cur_word_str.Trim = "를" Then
                        cur_word_str = ""
                    End If
                End While
            End If

            '같은 ~ 단어의 인덱스는 직전 인덱스 코드를 찾아서 추가해 준다. 
            If operStr.Trim.StartsWith("같은") AndAlso type_data_list.Count = 0 Then

                ' For a '같은 …' word, any parenthesised part is removed first. The last
                ' space-separated token, with '에' removed, is mapped to an item type by
                ' IndexParser.ITEM_ABBR_TYPE.
                Dim last_indx_desc = operStr
                If (operStr.IndexOf("(") >= 0) And (UtilString.indexOf(operStr, ")", "(") > 0) Then
                    last_indx_desc = operStr.Substring(0, operStr.IndexOf("("))
                    Dim end_idx = UtilString.indexOf(operStr, ")", "(")
                    If UtilString.indexOf(operStr, ")", "(") = UtilString.indexOf(operStr, "))", "(") Then
                        end_idx = UtilString.indexOf(operStr, "))", "(") + 1
                    End If
                    last_indx_desc = last_indx_desc & operStr.Substring(UtilString.indexOf(operStr, ")", "(") + 1, operStr.Length - (end_idx + 1))
                End If

                Dim last_indx_str = ""
                Dim last_item_type = LawPartType.NULL
                If last_indx_desc.Trim.Contains(" ") Then
                    last_indx_str = last_indx_desc.Trim.Substring(last_indx_desc.Trim.LastIndexOf(" "), last_indx_desc.Trim.Length - last_indx_desc.Trim.LastIndexOf(" ")).Trim
                    If last_indx_str.Trim.Length > 0 Then
                        If last_indx_str.EndsWith("에") Then
                            last_indx_str = last_indx_str.Replace("에", "")
                        End If
                        last_item_type = IndexParser.ITEM_ABBR_TYPE(last_indx_str)

                    End If
                End If

                ' The index is rebuilt from an earlier one, copied segment by segment up to and
                ' including the named type. The sources are tried in turn: the last source index,
                ' then the last record's source (or else revised) index, then the previous word's
                ' full segments. Example: earlier segments a, b, c of types A, B, C and a word
                ' naming B give a & b.
                If last_item_type <> LawPartType.NULL Then
                    cur_word_str = ""
                    If m_ori_indx_data IsNot Nothing AndAlso m_ori_indx_data.Count > 0 Then
                        Dim mcm_str As String = m_ori_indx_data(m_ori_indx_data.Count - 1)
                        Dim ori_type_cnt_list = New List(Of String)
                        Dim ori_type_data_list = New List(Of LawPartType)

                        IndexParser.PARSE_ITEM_FROM_ROW(mcm_str, ori_type_cnt_list, ori_type_data_list)
                        For idx = 0 To ori_type_cnt_list.Count - 1
                            cur_word_str = cur_word_str & ori_type_cnt_list(idx)
                            If ori_type_data_list(idx) = last_item_type Then Exit For
                        Next
                    End If

                    If cur_word_str.Length = 0 AndAlso m_revl_data_list IsNot Nothing AndAlso m_revl_data_list.Count > 0 Then
                        Dim revl_data = m_revl_data_list(m_revl_data_list.Count - 1)
                        Dim type_cnt_list2 = New List(Of String)
                        Dim type_data_list2 = New List(Of LawPartType)
                        If revl_data.m_indx_desc_ori_list IsNot Nothing AndAlso revl_data.m_indx_desc_ori_list.Count > 0 Then
                            IndexParser.PARSE_ITEM_FROM_ROW(revl_data.m_indx_desc_ori_list(revl_data.m_indx_desc_ori_list.Count - 1), type_cnt_list2, type_data_list2)
                        ElseIf revl_data.m_indx_desc_rev_list IsNot Nothing AndAlso revl_data.m_indx_desc_rev_list.Count > 0 Then
                            IndexParser.PARSE_ITEM_FROM_ROW(revl_data.m_indx_desc_rev_list(revl_data.m_indx_desc_rev_list.Count - 1), type_cnt_list2, type_data_list2)
                        End If
                        For idx2 = 0 To type_cnt_list2.Count - 1
                            cur_word_str = cur_word_str & type_cnt_list2(idx2)
                            If type_data_list2(idx2) = last_item_type Then Exit For
                        Next
                    End If

                    If cur_word_str.Length = 0 Then
                        For idx = 0 To m_rev_last_type_data.Count - 1
                            cur_word_str = cur_word_str & m_rev_last_indx_data(idx)
                            If m_rev_last_type_data(idx) = last_item_type Then Exit For
                        Next
                    End If


                End If
            End If

            Call IndexParser.PARSE_ITEM_FROM_ROW(cur_word_str, type_cnt_list, type_data_list)
            ' When the word begins in the PY-to-JO type range and either ends in '에' or reaches JO
            ' or beyond, its leading segments in that range are appended to m_uppr_pjjg_desc.
            ' makesCommandGroup copies this value onto each part it builds.
            If type_data_list IsNot Nothing AndAlso type_data_list.Count > 0 AndAlso type_data_list(0) < LawPartType.JO AndAlso type_data_list(0) >= LawPartType.PY AndAlso (cur_word_str.Trim.EndsWith("에") Or type_data_list(type_data_list.Count - 1) >= LawPartType.JO) Then
                For idx As Integer = 0 To type_data_list.Count - 1
                    If type_data_list(idx) < LawPartType.JO AndAlso type_data_list(idx) >= LawPartType.PY AndAlso type_cnt_list.Count > idx Then
                        m_uppr_pjjg_desc = m_uppr_pjjg_desc & type_cnt_list(idx)
                    End If
                Next
            End If

            ' Each '(종전의 …)' index then overrides segments of the word. Walking the word's
            ' segments in order, each segment whose type equals the next unused type of the
            ' parenthesised index takes that segment's text. Example: word segments a (type A) and
            ' b (type B) with a parenthesised x (type B) become a and x.
            For Each kyojeong_desc In before_text_list
                Dim kyo_type_list = New List(Of String)
                Dim kyo_type_data_list = New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(kyojeong_desc, kyo_type_list, kyo_type_data_list)

                Dim kyo_idx = 0
                For idx = 0 To type_data_list.Count - 1
                    If kyo_idx >= kyo_type_data_list.Count Then Exit For
                    If kyo_type_data_list.Count > kyo_idx _
                        AndAlso kyo_type_list.Count > kyo_idx _
                        AndAlso type_data_list.Count > idx _
                        AndAlso type_data_list(idx) = kyo_type_data_list(kyo_idx) Then
                        type_cnt_list(idx) = kyo_type_list(kyo_idx)
                        kyo_idx += 1
                    End If
                Next
            Next

            '맨 처음에 "항 제제목 외의 부분에" 와 같은 형태의 문구인 경우 현행에 표시한다.
            If type_data_list IsNot Nothing AndAlso type_data_list.Count > 0 AndAlso (type_data_list(0) >= LawPartType.JO Or curOperIdx = 0) Then
                ' The word can act as context for the words after it when it starts at JO or
                ' beyond, or when it is the first word of the command.
                is_next_curr_indi = True
            End If

            ' A context word ending in '에' (and not starting with '같은') is not recorded as an
            ' index. Instead, beforeIndexDesc plus the word is cleaned of '제목 외의 부분' and '(종전의 …)'
            ' as above, parsed, and its segments are appended to beforeIndexDesc.
            If (Not operStr.StartsWith("같은")) And operStr.EndsWith("에") And is_next_curr_indi Then

                cur_word_str = beforeIndexDesc + operStr
                cur_word_str = cur_word_str.Replace("제목 외의 부분", "제0항")

                If cur_word_str.Contains("(종전의 ") Then
                    While cur_word_str.Contains("(종전의 ")
                        Dim start_idx = cur_word_str.IndexOf("(종전의 ")
                        Dim end_idx = UtilString.indexOf(cur_word_str, ")", start_idx)
                        Dim tmp_str = cur_word_str.Substring(start_idx, cur_word_str.Length - start_idx)
                        If tmp_str.Contains(")") = False Then Exit While

                        end_idx = start_idx + tmp_str.IndexOf(")")
                        If tmp_str.IndexOf(")") = tmp_str.IndexOf("))") Then
                            end_idx = start_idx + tmp_str.IndexOf("))")
                        End If

                        Dim kyojeong_desc = cur_word_str.Substring(start_idx, end_idx - start_idx)
                        before_text_list.Add(kyojeong_desc.Replace("(종전의 ", "").Trim)

                        If end_idx + 1 <= cur_word_str.Length - end_idx - 2 AndAlso cur_word_str.Length > end_idx - 2 Then
                            cur_word_str = cur_word_str.Substring(0, start_idx) + cur_word_str.Substring(end_idx + 1, cur_word_str.Length - end_idx - 2)
                        Else
                            cur_word_str = cur_word_str.Substring(0, start_idx)
                        End If
                    End While
                End If

                ' If the next word narrows the place to '각 항', 본문, 단서, 전단 or 후단, this word is not
                ' kept as context. It is recorded as an index further down instead.
                If (Regex.IsMatch(nextWord, "((각\s(항|호|목|세호|세목|세세호|세세목))|본문|단서|전단|후단)")) Then
                    is_next_curr_indi = False
                Else


                    Call IndexParser.PARSE_ITEM_FROM_ROW(cur_word_str, word_type_cnt_list, word_type_data_list)

                    For Each cnt_desc In word_type_cnt_list
                        beforeIndexDesc = beforeIndexDesc & cnt_desc
                    Next

                    tmp_type_cd_list = New List(Of String)
                    tmp_type_data_list = New List(Of LawPartType)
                End If
                ' After a context word, the index words that follow are recorded on the target
                ' side, unless a later word sets m_is_from_indx again.
                m_is_from_indx = False
            Else
                ' When the previous full index started with a JO segment and the context does not,
                ' the context is prefixed with the previous segments that come before the first
                ' one of the context's first type. Example: previous segments a (JO) and b (type
                ' B) with a context starting with type B give a followed by the context. If no
                ' segment of that type is found, no prefix is added.
                If m_rev_last_indx_data IsNot Nothing AndAlso m_rev_last_indx_data.Count > 0 AndAlso m_rev_last_type_data IsNot Nothing AndAlso m_rev_last_type_data.Count > 0 AndAlso m_rev_last_type_data(0) = LawPartType.JO Then
                    Dim type_cnt_list2 = New List(Of String)
                    Dim type_data_list2 = New List(Of LawPartType)

                    IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, type_cnt_list2, type_data_list2)

                    Dim is_prefix_indi = True
                    Dim prefx_str = ""
                    If type_data_list2.Count > 0 Then
                        is_prefix_indi = False
                        If type_data_list2(0) <> LawPartType.JO Then
                            For prefx_idx = 0 To m_rev_last_type_data.Count - 1
                                If m_rev_last_indx_data.Count <= prefx_idx Then Exit For
                                If m_rev_last_type_data(prefx_idx) = type_data_list2(0) Then
                                    is_prefix_indi = True
                                    Exit For
                                Else
                                    prefx_str = prefx_str & m_rev_last_indx_data(prefx_idx)
                                End If
                            Next
                        End If
                    End If

                    If is_prefix_indi = True And prefx_str.Length > 0 Then
                        beforeIndexDesc = prefx_str + beforeIndexDesc
                    End If
                End If

                ' The context's segments are parsed into the same lists that hold the word's
                ' segments.
                If beforeIndexDesc IsNot Nothing AndAlso beforeIndexDesc.Trim.Length > 0 Then
                    IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, type_cnt_list, type_data_list)
                End If

                ' A '같은 …' word that still has no segments takes the earlier index's segments up
                ' to the named type. They come from the last source index, or from the previous
                ' word when there is no source yet.
                If operStr.Trim.StartsWith("같은 ") AndAlso type_data_list.Count = 0 Then
                    Dim last_indx_str = ""
                    Dim last_item_type = LawPartType.NULL
                    If operStr.Trim.Contains(" ") Then
                        last_indx_str = operStr.Trim.Substring(operStr.Trim.LastIndexOf(" "), operStr.Trim.Length - operStr.Trim.LastIndexOf(" ")).Trim
                        If last_indx_str.Trim.Length > 0 Then
                            last_item_type = IndexParser.ITEM_ABBR_TYPE(last_indx_str)

                        End If
                    End If

                    If last_item_type <> LawPartType.NULL Then
                        If m_ori_indx_data.Count > 0 Then
                            Dim ori_type_cnt_list = New List(Of String)
                            Dim ori_type_data_list = New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(m_ori_indx_data.Count - 1), ori_type_cnt_list, ori_type_data_list)

                            For idx2 = 0 To ori_type_data_list.Count - 1
                                If ori_type_cnt_list.Count > idx2 Then
                                    type_cnt_list.Add(ori_type_cnt_list(idx2))
                                End If
                                type_data_list.Add(ori_type_data_list(idx2))
                                If ori_type_data_list(idx2) = last_item_type Then
                                    Exit For
                                End If
                            Next
                        Else
                            For idx2 = 0 To m_rev_last_type_data.Count - 1
                                If m_rev_last_indx_data.Count > idx2 Then
                                    type_cnt_list.Add(m_rev_last_indx_data(idx2))
                                End If
                                type_data_list.Add(m_rev_last_type_data(idx2))
                                If m_rev_last_type_data(idx2) = last_item_type Then
                                    Exit For
                                End If
                            Next
                        End If

                    End If
                End If
            End If


            ' Missing upper segments are prefixed, except when the word starts at JO or beyond
            ' while the previous word started in the PY-to-JO range. The prefix is taken from the
            ' last source index, or from the previous word when there is none. That index's
            ' segments are walked until one has the word's first type, and each is kept while the
            ' word's first type is greater than the last type of the text built so far. Example:
            ' previous a (A), b (B), c (C), a word starting with type C, and A and B below C give
            ' the prefix a, b.
            If type_data_list Is Nothing OrElse type_data_list.Count <= 0 OrElse type_data_list(0) < LawPartType.JO OrElse m_rev_last_type_data.Count <= 0 OrElse m_rev_last_type_data(0) >= LawPartType.JO OrElse m_rev_last_type_data(0) < LawPartType.PY Then
                If (m_ori_indx_data.Count > 0) Then
                    Dim ori_type_cd_list = New List(Of String)
                    Dim ori_type_data_list = New List(Of LawPartType)
                    IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(m_ori_indx_data.Count - 1), ori_type_cd_list, ori_type_data_list)

                    For idx As Integer = 0 To ori_type_data_list.Count - 1
                        If type_data_list.Count > 0 AndAlso ori_type_data_list(idx) = type_data_list(0) Then Exit For
                        If ori_type_cd_list.Count > idx Then
                            last_kyojeong_type = last_kyojeong_type & ori_type_cd_list(idx)
                            If type_data_list.Count > 0 _
                                AndAlso last_kyojeong_type.Length > 0 _
                                AndAlso type_data_list(0) > IndexParser.getIndexLastType(last_kyojeong_type) Then
                                tmp_type_cd_list.Add(ori_type_cd_list(idx))
                                tmp_type_data_list.Add(ori_type_data_list(idx))
                            End If
                        End If
                    Next
                Else
                    For idx As Integer = 0 To m_rev_last_type_data.Count - 1
                        If type_data_list.Count > 0 AndAlso m_rev_last_type_data(idx) = type_data_list(0) Then Exit For
                        If m_rev_last_indx_data.Count > idx Then
                            last_kyojeong_type = last_kyojeong_type & m_rev_last_indx_data(idx)
                            If type_data_list.Count > 0 _
                                AndAlso last_kyojeong_type.Length > 0 _
                                AndAlso type_data_list(0) > IndexParser.getIndexLastType(last_kyojeong_type) Then
                                tmp_type_cd_list.Add(m_rev_last_indx_data(idx))
                                tmp_type_data_list.Add(m_rev_last_type_data(idx))
                            End If
                        End If
                    Next
                End If

            End If


            ' A word that yields no segments records nothing and leaves the previous word's data
            ' in place.
            If type_cnt_list.Count = 0 Then
                Exit Sub
            Else

                ' The tmp lists now hold the full index: the prefix followed by the word's own
                ' segments.
                tmp_type_cd_list.AddRange(type_cnt_list)
                tmp_type_data_list.AddRange(type_data_list)

                ' A '까지' word closes a range that starts at the previous word's full index and
                ' ends at this one.
                If operStr.IndexOf("까지") >= 0 Then
                    Dim from_indx_list = New List(Of String)
                    If m_is_from_indx Then
                        For Each type_cnd In m_rev_last_indx_data
                            from_indx_list.Add(type_cnd)
                        Next
                    Else
                        For Each type_cnd In m_rev_last_indx_data
                            from_indx_list.Add(type_cnd)
                        Next
                    End If

                    Dim from_indx_law_part As LawPart = Nothing
                    Dim to_indx_law_part As LawPart = Nothing

                    ' Both ends of the range are looked up in the current law tree.
                    If m_curr_law_data IsNot Nothing Then
                        from_indx_law_part = DiffUtils.getLawPart(m_curr_law_data, from_indx_list, True, False, False)

                        from_indx_list = New List(Of String)
                        For Each type_cnd In tmp_type_cd_list
                            from_indx_list.Add(type_cnd)
                        Next
                        to_indx_law_part = DiffUtils.getLawPart(m_curr_law_data, from_indx_list, True, False, False)
                    End If

                    Dim curr_law_list As New List(Of LawPart)
                    If m_is_from_indx Then

                    ElseIf curOperIdx > 2 AndAlso operStrList(curOperIdx - 2).Trim.Equals("각각") Then
                        ' A target-side range that comes two words after '각각' replaces the targets
                        ' collected so far.
                        m_mod_indx_data = New List(Of String)
                    End If

                    ' When both ends are found, the walk covers the siblings of the start part, or
                    ' the top-level list if it has no parent. Parts before the start part are
                    ' skipped, and the walk stops at the first part that compares greater than the
                    ' end. Each part in range is rebuilt as prefix plus its own index text and
                    ' looked up again.
                    If from_indx_law_part IsNot Nothing And to_indx_law_part IsNot Nothing Then
                        If from_indx_law_part IsNot Nothing AndAlso from_indx_law_part.m_pppp_lawi IsNot Nothing Then
                            curr_law_list = from_indx_law_part.m_pppp_lawi.m_child_list
                        ElseIf m_curr_law_data IsNot Nothing Then
                            curr_law_list = m_curr_law_data
                        End If
                        Dim is_from_compare As Boolean = False

                        If m_curr_law_data IsNot Nothing Then
                            For Each curr_law In curr_law_list
                                If curr_law.compare(from_indx_law_part, False) = 0 Then
                                    is_from_compare = True
                                End If
                                If (Not to_indx_law_part Is Nothing) AndAlso curr_law.compare(to_indx_law_part, False) > 0 Then
                                    Exit For
                                End If

                                If is_from_compare Then
                                    Dim uncertain_indx_str = last_kyojeong_type & IndexParser.getLawIndexDesc(curr_law, False, False)
                                    Dim uncertain_indx_list = UtilString.getMatches(uncertain_indx_str, PatternDefined.INDX_TEXT_PTTN)
                                    Dim uncertain_law_part = DiffUtils.getLawPart(Me.m_curr_law_data, uncertain_indx_list, False, False, False)

                                    ' A part marked current goes to the sources, once, and only
                                    ' while there are no targets. On the target side, its linked
                                    ' part, or the part itself when it has none, goes to the
                                    ' targets.
                                    If uncertain_law_part IsNot Nothing AndAlso uncertain_law_part.m_is_curr Then
                                        If m_ori_indx_data.Contains(uncertain_indx_str) = False AndAlso m_mod_indx_data.Count = 0 Then
                                            m_ori_indx_data.Add(uncertain_indx_str)
                                        End If
                                        If (Not m_is_from_indx) Then
                                            If uncertain_law_part.m_conn_lawi IsNot Nothing Then
                                                Dim uncertain_indx_str2 = last_kyojeong_type & IndexParser.getLawIndexDesc(uncertain_law_part.m_conn_lawi, False, False)
                                                If m_mod_indx_data.Contains(uncertain_indx_str2) = False Then
                                                    m_mod_indx_data.Add(uncertain_indx_str2)
                                                End If
                                            ElseIf m_mod_indx_data.Contains(uncertain_indx_str) = False Then
                                                m_mod_indx_data.Add(uncertain_indx_str)
                                            End If
                                        End If
                                    Else
                                        ' A part not marked current goes to the targets. On the
                                        ' source side, its linked part, or the part itself when it
                                        ' has none, also goes to the sources.
                                        If m_mod_indx_data.Contains(uncertain_indx_str) = False Then
                                            m_mod_indx_data.Add(uncertain_indx_str)
                                        End If
                                        If m_is_from_indx Then
                                            If uncertain_law_part IsNot Nothing AndAlso uncertain_law_part.m_conn_lawi IsNot Nothing Then
                                                Dim uncertain_indx_str2 = last_kyojeong_type & IndexParser.getLawIndexDesc(uncertain_law_part.m_conn_lawi, False, False)
                                                If m_ori_indx_data.Contains(uncertain_indx_str2) = False Then
                                                    m_ori_indx_data.Add(uncertain_indx_str2)
                                                End If
                                            ElseIf m_ori_indx_data.Contains(uncertain_indx_str) = False Then
                                                m_ori_indx_data.Add(uncertain_indx_str)
                                            End If
                                        End If
                                    End If

                                End If
                                If curr_law.compare(to_indx_law_part, False) = 0 Then
                                End If
                            Next
                        End If
                    Else
                        ' Without both ends in the current tree, the range is expanded by
                        ' IndexParser.getIndexDescFromToList from the previous word's full index
                        ' to this one.
                        Dim from_str = ""
                        If m_rev_last_indx_data.Count > 1 Then
                            For last_cnt = 0 To m_rev_last_indx_data.Count - 2
                                from_str = from_str & m_rev_last_indx_data(last_cnt)
                            Next
                        End If

                        Dim from_word = ""
                        Dim to_word = ""
                        For Each last_word In m_rev_last_indx_data
                            from_word = from_word & last_word
                        Next
                        For Each last_word In tmp_type_cd_list
                            to_word = to_word & last_word
                        Next

                        Dim from_words = IndexParser.getIndexDescFromToList(from_word, to_word)
                        Dim next_word_list = operStr

                        If operStrList.Count > curOperIdx Then
                            next_word_list = operStrList(curOperIdx)
                        End If

                        next_word_list = next_word_list.Trim
                        For Each from_word2 In from_words
                            from_word2 = from_word2.Trim
                            ' next_word_list is the current word, trimmed. Each expanded index
                            ' goes to the sources unless the word ends in '로', and to the targets
                            ' unless it ends in 을 or 를, with duplicates skipped.
                            If m_ori_indx_data.Contains(from_word2) = False And next_word_list.EndsWith("로") = False Then
                                m_ori_indx_data.Add(from_word2)
                            End If
                            If m_mod_indx_data.Contains(from_word2) = False And (next_word_list.EndsWith("를") Or next_word_list.EndsWith("을")) = False Then
                                m_mod_indx_data.Add(from_word2)
                            End If

                        Next
                    End If
                Else
                    ' A single index is normally recorded. It is not recorded when it is a '…에'
                    ' context word, a '같은 …에' word followed by an index word, or a '같은 …' word
                    ' followed by a word whose last type is greater than this index's last type.
                    Dim is_next_add_chck = False
                    If (operStr.EndsWith("에") AndAlso is_next_curr_indi) Then
                        is_next_add_chck = True
                    End If
                    If operStr.StartsWith("같은") AndAlso operStr.EndsWith("에") AndAlso operStrList.Count > curOperIdx + 1 Then
                        Dim next_word_type_idx = New List(Of String)
                        Dim next_word_type_val = New List(Of LawPartType)

                        Call IndexParser.PARSE_ITEM_FROM_ROW(nextWord, next_word_type_idx, next_word_type_val)

                        If next_word_type_val.Count > 0 AndAlso next_word_type_val(0) <> LawPartType.NULL Then
                            is_next_add_chck = True
                        Else
                            is_next_add_chck = False
                        End If
                    ElseIf operStr.Trim.StartsWith("같은 ") AndAlso tmp_type_data_list.Count > 0 Then
                        '"같은 세목의 경우 바로 앞에 세목이 있는지 확인한다. 
                        Dim next_word_type_idx = New List(Of String)
                        Dim next_word_type_val = New List(Of LawPartType)

                        Call IndexParser.PARSE_ITEM_FROM_ROW(nextWord, next_word_type_idx, next_word_type_val)

                        If next_word_type_val.Count > 0 AndAlso next_word_type_val(next_word_type_val.Count - 1) > tmp_type_data_list(tmp_type_data_list.Count - 1) Then
                            is_next_add_chck = True
                        End If
                    End If
                    If (is_next_add_chck = False) Then
                        Dim innnn_str = ""
                        For Each cur_cnt In tmp_type_cd_list
                            innnn_str = innnn_str & cur_cnt
                        Next

                        If innnn_str.Trim.Length > 0 Then
                            ''20150909 현행에 있을 경우..
                            If nextWord.Trim.StartsWith("(종전의 ") Then
                                ' An index followed by '(종전의 …' is recorded on the target side.
                                m_is_from_indx = False
                            End If
                            ' Source side. Exactly one source must already exist, and the previous
                            ' word must have ended in '에' or started with '같은 '. The word must
                            ' also not be followed by '중' with '각각' later in the command. When all
                            ' this holds and that source's last type differs from this index's
                            ' last type, the source is dropped before this index is added.
                            If m_is_from_indx Then
                                Dim indx_type_list = New List(Of String)
                                Dim indx_data_list = New List(Of LawPartType)
                                If curOperIdx > 0 _
                                        AndAlso m_ori_indx_data.Count = 1 _
                                                AndAlso (operStrList(curOperIdx - 1).Trim.EndsWith("에") Or operStrList(curOperIdx - 1).Trim.StartsWith("같은 ")) _
                                                AndAlso (Not (nextWord = "중" And operStrList.IndexOf("각각") > curOperIdx)) _
                                                AndAlso (m_ori_indx_data.Count > 0) Then

                                    IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(m_ori_indx_data.Count - 1), indx_type_list, indx_data_list)

                                    If tmp_type_data_list.Count <= 0 _
                                        OrElse indx_data_list.Count <= 0 _
                                        OrElse tmp_type_data_list(tmp_type_data_list.Count - 1) <> indx_data_list(indx_data_list.Count - 1) Then
                                        m_ori_indx_data.Clear()
                                    End If
                                End If


                                ' After a '같은 …' word, the index is rebuilt from the last record's
                                ' final source index: its segments up to the type named by the
                                ' '같은' word, followed by this index's segments after that type.
                                ' Example: record segments a, b (type B), c and index segments x,
                                ' y (type B), z, with '같은' naming B, give a & b & z. Any failure
                                ' is logged, and innnn_str stays as joined.
                                Try

                                    If m_revl_data_list IsNot Nothing AndAlso m_revl_data_list.Count > 0 _
                                            AndAlso m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_ori_list.Count > 0 _
                                            AndAlso operStrList.Count > 0 _
                                            AndAlso operStrList(curOperIdx - 1).IndexOf("같은 ") = 0 Then
                                        Dim last_indx_str = operStrList(curOperIdx - 1)
                                        Dim last_item_type = LawPartType.NULL
                                        If last_indx_str.Trim.Contains(" ") Then
                                            Dim last_indx_str_val = last_indx_str.Trim.Substring(last_indx_str.Trim.LastIndexOf(" "), last_indx_str.Trim.Length - last_indx_str.Trim.LastIndexOf(" ")).Trim
                                            If last_indx_str_val.Trim.Length > 0 Then
                                                last_item_type = IndexParser.ITEM_ABBR_TYPE(last_indx_str_val)
                                            End If
                                        End If

                                        If last_item_type <> LawPartType.NULL Then
                                            Dim ori_type_cnt_list = New List(Of String)
                                            Dim ori_type_data_list = New List(Of LawPartType)

                                            IndexParser.PARSE_ITEM_FROM_ROW(m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_ori_list(m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_ori_list.Count - 1), ori_type_cnt_list, ori_type_data_list)

                                            Dim tmp_type_cnt = ""
                                            Dim has_last_type = False
                                            For idx2 = 0 To ori_type_data_list.Count - 1
                                                If ori_type_cnt_list.Count > idx2 Then
                                                    tmp_type_cnt = tmp_type_cnt & ori_type_cnt_list(idx2)
                                                End If
                                                If ori_type_data_list(idx2) = last_item_type Then
                                                    has_last_type = True
                                                    Exit For
                                                End If
                                            Next
                                            If has_last_type Then
                                                indx_type_list = New List(Of String)
                                                indx_data_list = New List(Of LawPartType)
                                                IndexParser.PARSE_ITEM_FROM_ROW(innnn_str, indx_type_list, indx_data_list)
                                                has_last_type = False
                                                For idx2 = 0 To indx_data_list.Count - 1
                                                    If indx_data_list(idx2) = last_item_type Then
                                                        has_last_type = True
                                                    ElseIf has_last_type Then
                                                        tmp_type_cnt = tmp_type_cnt & indx_type_list(idx2)
                                                    End If
                                                Next
                                                If has_last_type AndAlso tmp_type_cnt.Trim.Length > 0 Then
                                                    innnn_str = tmp_type_cnt
                                                End If
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    Call UtilLog.DateLog(ex)
                                End Try
                                If (m_ori_indx_data.Contains(innnn_str) = False) Then
                                    m_ori_indx_data.Add(innnn_str)
                                End If
                            Else

                                ' Target side: the joined index is added once.
                                If m_mod_indx_data.Contains(innnn_str) = False Then
                                    m_mod_indx_data.Add(innnn_str)
                                End If
                            End If
                        End If
                    End If
                End If
                ' The full segments of this word become the reference for the next index word,
                ' whether or not this word was recorded.
                m_rev_last_indx_data = tmp_type_cd_list
                m_rev_last_type_data = tmp_type_data_list

                ' After an object word, the direction switches to the target side for the words
                ' that follow.
                If operStr.EndsWith("을") Or operStr.EndsWith("를") Then
                    m_is_from_indx = False
                End If

                If m_curr_law_data IsNot Nothing AndAlso m_curr_law_data.Count > 0 Then
                    If nextWord.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition) Then

                    ElseIf nextWord.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition) Then

                    End If
                End If
            End If
        Catch ex As Exception
            ' Rethrown to parseCommand, which logs it and rethrows it again.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds revision parts from one record. It picks the source or revised index strings
    ''' according to the command's last word and finds the matching LawPart for each. For a
    ''' non-change type it adds one RevCommandPart to innn_rev_grp. For Change it adds one part per
    ''' original/modified content pair and records a word change, with its original and revised
    ''' positions, on every revised law part.
    ''' </summary>
    Public Overrides Sub makesCommandGroup(ByRef innn_rev_grp As RevCommandGroup, innn_curr_data As List(Of LawPart), innn_revv_data As List(Of LawPart), innn_revl_data As RevRartCommandData)
        ' Filled by IndexParser.getIndexInfo and compared with the previous sibling's numbers to
        ' confirm a position-based lookup.
        Dim item_mno As Integer
        Dim item_sno As Integer
        Try
            Dim indx_desc_list As List(Of String) = Nothing
            Dim indx_type = LawPartType.NULL
            Dim next_desc_list As List(Of String) = Nothing
            Dim gap_cnt = 0
            Dim indx_else_text = ""

            indx_desc_list = innn_revl_data.m_indx_desc_ori_list
            ' A record without source indices adds nothing to the group.
            If innn_revl_data.m_indx_desc_ori_list.Count > 0 Then
                Dim rev_part As RevCommandPart = Nothing
                ' The last word decides the type: '삭제' means delete, and '신설' or '삽입' means new.
                ' For a new revision outside the PART_MAIN to COND_REAR range, the revised index
                ' list is used, because new parts are looked up in the revised tree below.
                If innn_revl_data.lastOperStr.Contains("삭제") Then
                    innn_revl_data.m_rev_type = LawRevPartType.DEL_REVT
                ElseIf innn_revl_data.lastOperStr.Contains("신설") Or innn_revl_data.lastOperStr.Contains("삽입") Then
                    innn_revl_data.m_rev_type = LawRevPartType.NEW_REVT
                    If Not (innn_revl_data.m_rev_area >= LawRevPartArea.PART_MAIN And innn_revl_data.m_rev_area <= LawRevPartArea.COND_REAR) Then
                        indx_desc_list = innn_revl_data.m_indx_desc_rev_list
                    End If
                End If

                ' With no area named, the record covers the whole part.
                If innn_revl_data.m_rev_area = LawRevPartArea.None Then
                    innn_revl_data.m_rev_area = LawRevPartArea.ALL
                End If

                ' With more than one revised index, and the first one ending in the PY-to-JO
                ' range, that first index replaces m_uppr_pjjg_desc as gathered by parseIndex.
                If innn_revl_data.m_indx_desc_rev_list IsNot Nothing AndAlso innn_revl_data.m_indx_desc_rev_list.Count > 1 Then
                    indx_type = IndexParser.getIndexLastType(innn_revl_data.m_indx_desc_rev_list(0))
                    If indx_type >= LawPartType.PY AndAlso indx_type < LawPartType.JO Then
                        m_uppr_pjjg_desc = innn_revl_data.m_indx_desc_rev_list(0)
                    End If
                End If

                ' The part copies the record's type, area, neighbour lists and command text. Type
                ' and area can still change below.
                rev_part = New RevCommandPart
                rev_part.m_indx_desc_list = New List(Of String)
                rev_part.m_rev_type = innn_revl_data.m_rev_type
                rev_part.m_rev_area = innn_revl_data.m_rev_area
                rev_part.m_next_curr_law_list = innn_revl_data.m_next_curr_law_list
                rev_part.m_prev_curr_law_list = innn_revl_data.m_prev_curr_law_list
                rev_part.m_next_curr_desc_list = innn_revl_data.m_next_curr_desc_list
                rev_part.m_prev_curr_desc_list = innn_revl_data.m_prev_curr_desc_list
                rev_part.m_uppr_pjjg_desc = m_uppr_pjjg_desc
                rev_part.m_rev_indi = innn_revl_data.m_revl_indi
                rev_part.m_doc_type = CommandDocumentType.BODY_REV

                ' For '삽입', the first modified content becomes the part's revised text.
                If innn_revl_data.lastOperStr.Contains("삽입") AndAlso (Not (innn_revl_data.ModifiedContList Is Nothing) And innn_revl_data.ModifiedContList.Count > 0) Then
                    rev_part.m_revv_data = innn_revl_data.ModifiedContList(0)
                End If

                For Each indx_desc In indx_desc_list
                    Dim indx_item_list As List(Of String) = Nothing
                    Dim law_part As LawPart = Nothing
                    Dim is_prev_found = False
                    indx_item_list = New List(Of String)
                    ' Title entries are matched by equality and used as they are. Other entries
                    ' are split into index pieces by UtilString.getIndexPatternMatches.
                    If indx_desc.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                        If Not indx_item_list.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                            indx_item_list.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                        End If
                    Else
                        indx_item_list = UtilString.getIndexPatternMatches(indx_desc)
                    End If

                    If innn_curr_data IsNot Nothing Then
                        ' New parts are searched for in the revised tree, and a hit in the
                        ' PY-to-JO range is discarded.
                        If innn_revl_data.m_rev_type = LawRevPartType.NEW_REVT Then
                            law_part = DiffUtils.getLawPart(innn_revv_data, indx_item_list, False, False, False)
                            If law_part IsNot Nothing AndAlso law_part.m_indx_type >= LawPartType.PY AndAlso law_part.m_indx_type < LawPartType.JO Then
                                law_part = Nothing
                            End If
                        Else
                            ' For other types, the type and numbers of the first revised index are
                            ' read. When that index lies in the PY-to-JO range and a following
                            ' current part is named, the part just before it is taken, but only if
                            ' its type and both numbers match.
                            IndexParser.getIndexInfo(innn_revl_data.m_indx_desc_rev_list(0), indx_type, item_mno, item_sno)
                            is_prev_found = False
                            If indx_type >= LawPartType.PY AndAlso indx_type < LawPartType.JO _
                                AndAlso innn_revl_data.m_next_curr_desc_list IsNot Nothing _
                                AndAlso innn_revl_data.m_next_curr_desc_list.Count > 0 _
                                AndAlso innn_revl_data.m_next_curr_desc_list(0).Length > 0 Then
                                next_desc_list = New List(Of String)
                                next_desc_list.Add(innn_revl_data.m_next_curr_desc_list(0))
                                law_part = DiffUtils.getLawPart(innn_curr_data, next_desc_list, False, False, False)
                                If law_part IsNot Nothing AndAlso law_part.m_prev_lawi IsNot Nothing _
                                    AndAlso law_part.m_prev_lawi.m_item_mno = item_mno _
                                    AndAlso law_part.m_prev_lawi.m_item_sno = item_sno _
                                    AndAlso law_part.m_prev_lawi.m_indx_type = indx_type Then
                                    law_part = law_part.m_prev_lawi
                                    is_prev_found = True
                                Else
                                    law_part = Nothing
                                End If
                            End If

                            ' Otherwise the index is looked up directly in the current tree. A HA
                            ' part is replaced by its parent when the area is ITEM_NO or
                            ' ITEM_NMNO.
                            If Not is_prev_found Then
                                law_part = DiffUtils.getLawPart(innn_curr_data, indx_item_list, False, False, False)
                                If law_part IsNot Nothing AndAlso law_part.m_indx_type = LawPartType.HA AndAlso law_part.m_pppp_lawi IsNot Nothing _
                                    AndAlso (rev_part.m_rev_area = LawRevPartArea.ITEM_NO Or rev_part.m_rev_area = LawRevPartArea.ITEM_NMNO) Then
                                    law_part = law_part.m_pppp_lawi
                                End If
                            End If
                        End If
                    End If

                    ' A Title entry makes the part a Project revision. It takes the first original
                    ' and modified contents when it has none, and adds the found part to
                    ' m_curr_law_list once.
                    If indx_desc.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                        rev_part.m_rev_type = LawRevPartType.Project
                        If rev_part.m_curr_data Is Nothing OrElse rev_part.m_curr_data.Trim.Length = 0 Then
                            If innn_revl_data.OriginalContList.Count > 0 Then
                                rev_part.m_curr_data = innn_revl_data.OriginalContList(0)
                            End If
                        End If
                        If rev_part.m_revv_data Is Nothing OrElse rev_part.m_revv_data.Trim.Length = 0 Then
                            If innn_revl_data.ModifiedContList.Count > 0 Then
                                rev_part.m_revv_data = innn_revl_data.ModifiedContList(0)
                            End If
                        End If
                        If law_part IsNot Nothing AndAlso Not rev_part.m_curr_law_list.Contains(law_part) Then
                            rev_part.m_curr_law_list.Add(law_part)
                        End If
                    End If

                    ' For '신설', the part that precedes the index in the revised tree is added to
                    ' m_next_curr_law_list once.
                    If innn_revl_data.lastOperStr.Contains("신설") Then
                        If rev_part.m_next_curr_law_list Is Nothing Then
                            rev_part.m_next_curr_law_list = New List(Of LawPart)
                        End If
                        If innn_curr_data IsNot Nothing Then
                            Dim prev_law_part As LawPart = Nothing
                            prev_law_part = DiffUtils.getPreviousLawPart(innn_revv_data, indx_desc)
                            If prev_law_part IsNot Nothing AndAlso Not rev_part.m_next_curr_law_list.Contains(prev_law_part) Then
                                rev_part.m_next_curr_law_list.Add(prev_law_part)
                            End If
                        End If
                    End If

                    If law_part IsNot Nothing Then
                        ' For a change not aimed at the name or the item number, a JO part with
                        ' exactly one child whose m_is_indx_symb_prn is False is replaced by that
                        ' child, so the change lands in the child's text.
                        If innn_revl_data.m_rev_type = LawRevPartType.Change _
                            And Not (innn_revl_data.m_rev_area = LawRevPartArea.NAME) _
                            And Not (rev_part.m_rev_area = LawRevPartArea.ITEM_NO) _
                            And Not (rev_part.m_rev_area = LawRevPartArea.ITEM_NMNO) _
                            AndAlso law_part.m_indx_type = LawPartType.JO _
                            AndAlso law_part.m_child_list IsNot Nothing _
                            AndAlso law_part.m_child_list.Count = 1 _
                            AndAlso Not law_part.m_child_list(0).m_is_indx_symb_prn Then
                            law_part = law_part.m_child_list(0)
                        End If

                        ' A current part with a linked part is switched to the linked part here.
                        ' The branches below switch back where they need the current side.
                        If law_part.m_is_curr And Not (law_part.m_conn_lawi Is Nothing) Then
                            law_part = law_part.m_conn_lawi
                        End If

                        ' For a Change whose part has context text, a JO part with IndexCode
                        ' context that lacks the first original content adds its first child to
                        ' the revised list, except for NEW_REVT with ALL. Any other Change part
                        ' adds itself, on its linked side if it is current.
                        If innn_revl_data.m_rev_type = LawRevPartType.Change And Not (law_part.m_ctxt_cont Is Nothing) Then
                            If innn_revl_data.OriginalContList IsNot Nothing _
                                AndAlso innn_revl_data.m_rev_area <> LawRevPartArea.NAME _
                                AndAlso innn_revl_data.OriginalContList.Count > 0 _
                                AndAlso law_part.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                                AndAlso law_part.m_indx_type = LawPartType.JO _
                                AndAlso law_part.m_child_list IsNot Nothing _
                                AndAlso law_part.m_child_list.Count > 0 _
                                AndAlso Not law_part.m_child_list(0).m_is_indx_symb_prn _
                                AndAlso Not law_part.m_ctxt_cont.Contains(innn_revl_data.OriginalContList(0)) Then
                                If (law_part.m_child_list(0) IsNot Nothing AndAlso Not rev_part.m_revv_law_list.Contains(law_part.m_child_list(0))) _
                                    And Not (rev_part.m_rev_type = LawRevPartType.NEW_REVT And rev_part.m_rev_area = LawRevPartArea.ALL) Then
                                    rev_part.m_revv_law_list.Add(law_part.m_child_list(0))
                                End If
                            ElseIf innn_revl_data.m_rev_type = LawRevPartType.MOVE_REVT _
                                Or innn_revl_data.m_rev_type = LawRevPartType.MVDL_REVT _
                                Or innn_revl_data.m_rev_type = LawRevPartType.MVNW_REVT Then
                                If Not law_part.m_is_curr AndAlso law_part.m_conn_lawi IsNot Nothing Then
                                    law_part = law_part.m_conn_lawi
                                End If
                                If law_part IsNot Nothing AndAlso Not rev_part.m_curr_law_list.Contains(law_part) Then
                                    rev_part.m_curr_law_list.Add(law_part)
                                End If
                            Else
                                If law_part.m_is_curr AndAlso law_part.m_conn_lawi IsNot Nothing Then
                                    law_part = law_part.m_conn_lawi
                                End If
                                If Not (law_part Is Nothing) _
                                    And Not rev_part.m_revv_law_list.Contains(law_part) _
                                    And Not (rev_part.m_rev_type = LawRevPartType.NEW_REVT And rev_part.m_rev_area = LawRevPartArea.ALL) Then
                                    rev_part.m_revv_law_list.Add(law_part)
                                End If
                            End If
                        ElseIf innn_revl_data.m_rev_type = LawRevPartType.MOVE_REVT _
                            Or innn_revl_data.m_rev_type = LawRevPartType.DEL_REVT _
                            Or innn_revl_data.m_rev_type = LawRevPartType.MVDL_REVT _
                            Or innn_revl_data.m_rev_type = LawRevPartType.MVNW_REVT Then
                            ' Moves and deletions work on the current text, so a part not marked
                            ' current is swapped for its linked part and added to m_curr_law_list
                            ' once.
                            If Not law_part.m_is_curr AndAlso law_part.m_conn_lawi IsNot Nothing Then
                                law_part = law_part.m_conn_lawi
                            End If
                            If law_part IsNot Nothing AndAlso Not rev_part.m_curr_law_list.Contains(law_part) Then
                                rev_part.m_curr_law_list.Add(law_part)
                            End If
                        Else
                            ' All other types, including a Change whose part has no context text,
                            ' add the revised-side part to m_revv_law_list once.
                            If law_part.m_is_curr AndAlso law_part.m_conn_lawi IsNot Nothing Then
                                law_part = law_part.m_conn_lawi
                            End If
                            If Not (law_part Is Nothing) And Not rev_part.m_revv_law_list.Contains(law_part) Then
                                rev_part.m_revv_law_list.Add(law_part)
                            End If
                        End If
                    End If

                    ' Each index string is kept once on the part, in the order met.
                    If Not rev_part.m_indx_desc_list.Contains(indx_desc) Then
                        rev_part.m_indx_desc_list.Add(indx_desc)
                    End If

                    ' The record's area is updated from the index text. The tests run in order and
                    ' the first match wins, with the PartMainPost and PartSubPost forms checked
                    ' before PartMain and PartSub. rev_part already holds a copy of the area, so
                    ' this affects only later reads of innn_revl_data, such as the area given to
                    ' word changes.
                    If indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.Header
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim) _
                        Or indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndex.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.Indx
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim) _
                        Or indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.MAIN_REAR
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim) _
                        Or indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.COND_REAR
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.PART_MAIN
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.PART_FRNT
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.PART_COND
                    ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim) Then
                        innn_revl_data.m_rev_area = LawRevPartArea.PART_REAR
                    End If
                Next

                ' The revised indices are copied once into the move list.
                If innn_revl_data.m_indx_desc_rev_list IsNot Nothing AndAlso innn_revl_data.m_indx_desc_rev_list.Count > 0 Then
                    For Each move_desc In innn_revl_data.m_indx_desc_rev_list
                        If Not rev_part.m_indx_desc_move_list.Contains(move_desc) Then
                            rev_part.m_indx_desc_move_list.Add(move_desc)
                        End If
                    Next
                End If

                If innn_revl_data.m_rev_area = LawRevPartArea.None Then
                    innn_revl_data.m_rev_area = LawRevPartArea.ALL
                End If

                ' Every type except Change adds this single part to the group, once.
                If innn_revl_data.m_rev_type <> LawRevPartType.Change Then
                    If Not innn_rev_grp.m_revl_indi_list.Contains(rev_part) Then
                        innn_rev_grp.m_revl_indi_list.Add(rev_part)
                    End If
                End If

                ' Change needs at least one original and one modified content. The pairs are taken
                ' by index, up to the length of the shorter list.
                If innn_revl_data.m_rev_type = LawRevPartType.Change Then
                    If innn_revl_data.OriginalContList.Count < 1 Or innn_revl_data.ModifiedContList.Count < 1 Then
                        Exit Sub
                    End If

                    For cont_idx As Integer = 0 To innn_revl_data.OriginalContList.Count - 1
                        If innn_revl_data.ModifiedContList.Count <= cont_idx Then
                            Exit For
                        End If

                        ' If only one of the current and revised part lists is filled, the other
                        ' is filled from the linked parts, so that both sides are known.
                        If rev_part.m_curr_law_list IsNot Nothing AndAlso rev_part.m_curr_law_list.Count > 0 Then
                            If rev_part.m_revv_law_list Is Nothing OrElse rev_part.m_revv_law_list.Count = 0 Then
                                If rev_part.m_revv_law_list Is Nothing Then
                                    rev_part.m_revv_law_list = New List(Of LawPart)
                                End If
                                For Each curr_law In rev_part.m_curr_law_list
                                    If curr_law.m_conn_lawi IsNot Nothing AndAlso Not rev_part.m_revv_law_list.Contains(curr_law.m_conn_lawi) Then
                                        rev_part.m_revv_law_list.Add(curr_law.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If

                        If rev_part.m_revv_law_list IsNot Nothing AndAlso rev_part.m_revv_law_list.Count > 0 Then
                            If rev_part.m_curr_law_list Is Nothing OrElse rev_part.m_curr_law_list.Count = 0 Then
                                If rev_part.m_curr_law_list Is Nothing Then
                                    rev_part.m_curr_law_list = New List(Of LawPart)
                                End If
                                For Each revv_law In rev_part.m_revv_law_list
                                    If revv_law.m_conn_lawi IsNot Nothing Then
                                        rev_part.m_curr_law_list.Add(revv_law.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If

                        ' One part per content pair. It shares rev_part's lists and carries that
                        ' pair's original and modified text.
                        Dim cont_part As RevCommandPart = Nothing
                        cont_part = New RevCommandPart
                        cont_part.m_indx_desc_list = rev_part.m_indx_desc_list
                        cont_part.m_indx_desc_move_list = rev_part.m_indx_desc_move_list
                        cont_part.m_indx_desc_list = rev_part.m_indx_desc_list
                        cont_part.m_revv_law_list = rev_part.m_revv_law_list
                        cont_part.m_curr_law_list = rev_part.m_curr_law_list
                        cont_part.m_rev_area = rev_part.m_rev_area
                        cont_part.m_rev_type = rev_part.m_rev_type
                        cont_part.m_next_curr_law_list = rev_part.m_next_curr_law_list
                        cont_part.m_curr_data = innn_revl_data.OriginalContList(cont_idx)
                        cont_part.m_revv_data = innn_revl_data.ModifiedContList(cont_idx)
                        cont_part.m_uppr_pjjg_desc = m_uppr_pjjg_desc
                        cont_part.m_is_multi = innn_revl_data.m_is_multi
                        cont_part.m_rev_indi = innn_revl_data.m_revl_indi
                        cont_part.m_doc_type = CommandDocumentType.BODY_REV

                        If cont_part IsNot Nothing AndAlso Not innn_rev_grp.m_revl_indi_list.Contains(cont_part) Then
                            innn_rev_grp.m_revl_indi_list.Add(cont_part)
                        End If

                        ' Each revised part gets a word change for this pair. When rev_part became
                        ' a Project through a Title entry, a bare diff without word changes is
                        ' added instead.
                        If cont_part.m_revv_law_list IsNot Nothing Then
                            For Each diff_law In cont_part.m_revv_law_list
                                If diff_law.m_diff_prop_list Is Nothing Then
                                    diff_law.m_diff_prop_list = New List(Of DiffProps)
                                End If

                                If rev_part.m_rev_type = LawRevPartType.Change Then
                                    Dim diff_prop As DiffProps = Nothing
                                    Dim word_change As WordChanges = Nothing
                                    Dim ori_pos As Integer = 0
                                    Dim rev_pos As Integer = 0

                                    ' The part's Change diff for this area, obtained through
                                    ' DiffUtils.getDiffProp, collects the word changes of all
                                    ' pairs.
                                    diff_prop = DiffUtils.getDiffProp(diff_law, LawRevPartType.Change, rev_part.m_rev_area, True)
                                    word_change = New WordChanges
                                    word_change.m_curr_data = innn_revl_data.OriginalContList(cont_idx)
                                    word_change.m_revv_data = innn_revl_data.ModifiedContList(cont_idx)
                                    word_change.m_is_multi = innn_revl_data.m_is_multi

                                    ' When the whole part is being changed, its leading text lacks
                                    ' the original content and its first child has no symbol, the
                                    ' child whose text contains that content receives the change
                                    ' instead.
                                    If diff_law.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                                        AndAlso rev_part.m_rev_type = LawRevPartType.Change _
                                        AndAlso rev_part.m_rev_area = LawRevPartArea.ALL _
                                        AndAlso diff_law.m_indx_else IsNot Nothing _
                                        AndAlso Not diff_law.m_indx_else.Contains(word_change.m_curr_data) _
                                        AndAlso diff_law.m_child_list.Count > 0 _
                                        AndAlso diff_law.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                                        For Each child_law In diff_law.m_child_list
                                            If child_law.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode _
                                                AndAlso child_law.m_ctxt_cont IsNot Nothing _
                                                AndAlso child_law.m_ctxt_cont.Contains(word_change.m_curr_data) Then
                                                diff_law = child_law
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' Positions are measured in the linked part's text, starting
                                    ' from 0. Without a linked part, or when the linked part has
                                    ' no m_indx_else, both positions start at 0.
                                    If diff_law.m_conn_lawi IsNot Nothing Then
                                        Dim head_text = ""
                                        Dim tail_text = ""
                                        head_text = diff_law.m_conn_lawi.m_frhd_data.m_cont_data
                                        tail_text = diff_law.m_conn_lawi.getTailText(LawRevPartArea.ALL)
                                        If diff_law.m_conn_lawi.m_indx_else IsNot Nothing Then
                                            ' With the head and tail split and the area PART_REAR
                                            ' or PART_COND, the original position is the head
                                            ' length plus the content's offset in the tail.
                                            ' Earlier Change word changes shift the revised
                                            ' position by their length differences. An earlier
                                            ' change in another area that covers the position
                                            ' moves the search to the next occurrence in the tail
                                            ' after it. Example: a 10-character head and a tail
                                            ' offset of 5 give 15, and an earlier front change
                                            ' from 3 characters to 1 gives a revised position of
                                            ' 13.
                                            If diff_law.m_conn_lawi.m_hdtl_split And (innn_revl_data.m_rev_area = LawRevPartArea.PART_REAR Or innn_revl_data.m_rev_area = LawRevPartArea.PART_COND) Then
                                                Dim shift_cnt = 0
                                                ori_pos = head_text.Length + tail_text.IndexOf(word_change.m_curr_data)
                                                rev_pos = ori_pos
                                                Try
                                                    For Each prev_diff In diff_law.m_diff_prop_list
                                                        If prev_diff.m_rev_type = LawRevPartType.Change Then
                                                            If prev_diff.diffArea = LawRevPartArea.PART_MAIN Or prev_diff.diffArea = LawRevPartArea.PART_FRNT Then
                                                                For Each prev_word In prev_diff.wordChangeList
                                                                    shift_cnt += prev_word.m_curr_data.Length - prev_word.m_revv_data.Length
                                                                Next
                                                            Else
                                                                For Each prev_word In prev_diff.wordChangeList
                                                                    shift_cnt += prev_word.m_curr_data.Length - prev_word.m_revv_data.Length
                                                                    If prev_word.m_bef_ori_cnt <= ori_pos AndAlso prev_word.m_bef_ori_cnt + prev_word.m_curr_data.Length >= ori_pos Then
                                                                        gap_cnt = prev_word.m_bef_ori_cnt + prev_word.m_curr_data.Length - head_text.Length
                                                                        gap_cnt = tail_text.IndexOf(word_change.m_curr_data, gap_cnt)
                                                                        If gap_cnt + tail_text.IndexOf(word_change.m_curr_data) > rev_pos Then
                                                                            ori_pos = head_text.Length + gap_cnt
                                                                        End If
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    Next
                                                Catch ex As Exception
                                                    Call UtilLog.DateLog(ex)
                                                End Try
                                                rev_pos = ori_pos - shift_cnt
                                            Else
                                                ' Otherwise the position is the content's offset in
                                                ' m_indx_else. If it is not found and the content
                                                ' contains a quote, the search is retried with both
                                                ' markers turned into straight quotes. The original
                                                ' and revised positions start equal.
                                                rev_pos = diff_law.m_conn_lawi.m_indx_else.IndexOf(word_change.m_curr_data)
                                                If rev_pos = -1 AndAlso word_change.m_curr_data.Contains("""") Then
                                                    indx_else_text = diff_law.m_conn_lawi.m_indx_else
                                                    indx_else_text = indx_else_text.Replace(Chr(-24144), """")
                                                    indx_else_text = indx_else_text.Replace(Chr(-24143), """")
                                                    rev_pos = indx_else_text.IndexOf(word_change.m_curr_data)
                                                End If
                                                ori_pos = rev_pos
                                            End If
                                        End If
                                    End If

                                    ' Earlier content pairs of the same command shift the revised
                                    ' position, each subtracting its original length minus its
                                    ' modified length. Example: an earlier pair shortening 5
                                    ' characters to 2 moves rev_pos back by 3.
                                    For prev_idx As Integer = 0 To cont_idx - 1
                                        gap_cnt = innn_revl_data.OriginalContList(prev_idx).Length - innn_revl_data.ModifiedContList(prev_idx).Length
                                        rev_pos = rev_pos - gap_cnt
                                    Next

                                    ' A negative result, when the content does occur in
                                    ' m_indx_else, is recomputed by searching from an offset equal
                                    ' to the content's length. The same quote retry and the same
                                    ' pair shifts are applied.
                                    If rev_pos < 0 AndAlso diff_law.m_conn_lawi IsNot Nothing _
                                        AndAlso diff_law.m_conn_lawi.m_indx_else IsNot Nothing _
                                        AndAlso diff_law.m_conn_lawi.m_indx_else.Contains(word_change.m_curr_data) Then
                                        rev_pos = diff_law.m_conn_lawi.m_indx_else.IndexOf(word_change.m_curr_data, word_change.m_curr_data.Length)
                                        If rev_pos = -1 AndAlso word_change.m_curr_data.Contains("""") Then
                                            indx_else_text = diff_law.m_conn_lawi.m_indx_else
                                            indx_else_text = indx_else_text.Replace(Chr(-24144), """")
                                            indx_else_text = indx_else_text.Replace(Chr(-24143), """")
                                            rev_pos = indx_else_text.IndexOf(word_change.m_curr_data)
                                        End If
                                        ori_pos = rev_pos
                                        For prev_idx As Integer = 0 To cont_idx - 1
                                            gap_cnt = innn_revl_data.OriginalContList(prev_idx).Length - innn_revl_data.ModifiedContList(prev_idx).Length
                                            rev_pos = rev_pos - gap_cnt
                                        Next
                                    End If

                                    ' Both positions and the record's current area are stored on
                                    ' the change.
                                    word_change.m_bef_ori_cnt = ori_pos
                                    word_change.m_bef_rev_cnt = rev_pos
                                    word_change.m_rev_area = innn_revl_data.m_rev_area

                                    If diff_prop IsNot Nothing AndAlso diff_prop.wordChangeList Is Nothing Then
                                        diff_prop.wordChangeList = New List(Of WordChanges)
                                    End If

                                    ' When a diff was found, the change joins its list once.
                                    ' Otherwise a new Change diff holding the change is added to
                                    ' the part, and also to its linked part unless
                                    ' DiffUtils.hasDiffType already reports such a diff.
                                    If diff_prop IsNot Nothing AndAlso Not diff_prop.wordChangeList.Contains(word_change) Then
                                        diff_prop.wordChangeList.Add(word_change)
                                    Else
                                        Dim word_change_list As List(Of WordChanges) = Nothing
                                        word_change_list = New List(Of WordChanges)
                                        If word_change IsNot Nothing AndAlso Not word_change_list.Contains(word_change) Then
                                            word_change_list.Add(word_change)
                                        End If
                                        diff_law.addDiff(rev_part.m_rev_type, rev_part.m_rev_area, word_change_list)
                                        If Not (diff_law.m_conn_lawi Is Nothing) And Not DiffUtils.hasDiffType(diff_law, rev_part.m_rev_type, rev_part.m_rev_area, word_change) Then
                                            diff_law.m_conn_lawi.addDiff(rev_part.m_rev_type, rev_part.m_rev_area, word_change_list)
                                        End If
                                    End If
                                Else
                                    ' For a Project, or any other non-change revision reaching
                                    ' here, a diff without word changes is added to the part and
                                    ' to its linked part.
                                    diff_law.addDiff(rev_part.m_rev_type, rev_part.m_rev_area, Nothing)
                                    If diff_law.m_conn_lawi IsNot Nothing Then
                                        diff_law.m_conn_lawi.addDiff(rev_part.m_rev_type, rev_part.m_rev_area, Nothing)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Catch ex1 As Threading.ThreadInterruptedException
            ''정지...
        Catch ex2 As Threading.ThreadAbortException
            ''정지...
        Catch ex As Exception
            ' Rethrown to the caller; thread interrupts and aborts above are swallowed, leaving
            ' the group as built so far.
            Throw ex
        End Try
    End Sub

End Class
