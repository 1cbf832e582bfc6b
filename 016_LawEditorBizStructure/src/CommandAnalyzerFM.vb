' Parses the instruction words of a full-revision amendment into revision-article records, then
' turns one record at a time into entries of a command group. parseCommand resets all shared
' instruction state and walks the word list. Location words go to parseIndex, which builds index
' code paths from the word and from the codes carried in m_rev_last_* and m_rev_cur_*. Keyword
' words set the revision type and area, and a word that ends an instruction hands the gathered
' text to setRevPartData. makesCommandGroup later takes one RevRartCommandData, finds the matching
' LawPart in the current or revised law list, and fills a RevCommandPart that it adds to the
' group. parseIndex reads state that parseCommand resets, so it is meant to run inside a
' parseCommand walk.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
''' <summary>
''' [CommandAnalyzerFM.vb]
''' FileName : CommandAnalyzerFM.vb
''' Remark : 전부개정시 개정지시를 분석하는 클래스
''' </summary>
''' <remarks></remarks>
Public Class CommandAnalyzerFM
    Inherits ICommandAnalyzer

    ''' <summary>
    ''' Leaves both law lists unset. parseIndex's range expansion reads m_curr_law_data and skips
    ''' its lookups when it is Nothing, falling back to a code-only range.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The current-law list is what parseIndex searches when it expands a range ending in 까지.
    ''' makesCommandGroup does not read these fields; it takes its own lists as arguments.
    ''' </summary>
    Public Sub New(ByVal currentLawList As List(Of LawPart), ByVal revisionLawList As List(Of LawPart))
        m_curr_law_data = currentLawList
        m_revv_law_data = revisionLawList
    End Sub

#Region "개정지시 분석메서드"

    ''' <summary>
    ''' 현재 커맨드부분이 개정지시 그룹의 일부인지 식별한다.
    ''' </summary>
    ''' <param name="operStr">분석하려는 커맨드 문자열</param>
    ''' <returns>개정지시의 일부인지 여부</returns>
    ''' <remarks></remarks>
    Public Function isIndexCommandPart(ByVal operStr As String) As Boolean
        ' Returns True only when UtilString.contains finds none of the markers below in the
        ' trimmed word and the word does not end with a period. parseCommand treats such a word as
        ' a location reference and sends it to parseIndex. Trimming first means trailing spaces do
        ' not hide a final period.
        operStr = operStr.Trim
        Dim comp_str As New List(Of String)
        ' These two characters are the ones parseCommand puts in place of a word's opening and
        ' closing double quotes. Together with the plain quote added next, they keep a quoted word
        ' from being taken as a location, whether or not the quotes were substituted.
        comp_str.Add(Chr(-24143))
        comp_str.Add(Chr(-24144))
        comp_str.Add("""")
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelow)

        ' Deletion is trimmed before it is added, so a word containing the bare keyword matches
        ' even when the constant carries spaces.
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.TitleTail)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Creation)
        comp_str.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EachSelect)
        ' Example: a word "제3조." ends with a period, so the result is False even though it holds
        ' no marker.
        Return Not (UtilString.contains(operStr, comp_str) Or operStr.EndsWith("."))
    End Function

    ''' <summary>
    ''' 개정지시 분석을 실행한다.
    ''' 각각의 지시문에 대한 정보들로 개정조문정보 데이터를 만듭니다. 
    ''' </summary>
    ''' <param name="commandDesc">지시문</param>
    ''' <param name="commandOperList">개정지시 단위 분석 데이터</param>
    ''' <returns>개정조문 데이터에 대한 리스트</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function parseCommand(ByVal commandDesc As String, ByVal commandOperList As List(Of String)) As List(Of RevRartCommandData)
        ' Every call starts from clean state. All fields shared with parseIndex and setRevPartData
        ' are reset here, so codes, areas and flags from an earlier command cannot leak into this
        ' one.
        m_rev_type = LawRevPartType.NON_REVT
        m_rev_area = LawRevPartArea.None
        m_ori_indx_data = New List(Of String)
        m_mod_indx_data = New List(Of String)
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
        m_rev_cur_indx_data = New List(Of String)
        m_rev_cur_type_data = New List(Of LawPartType)
        m_revl_data_list = New List(Of RevRartCommandData)
        ' Carries the location text of earlier words forward. parseIndex takes it ByRef, extends
        ' it while more location words follow, and clears it otherwise.
        Dim beforeIndexDesc As String = ""
        Dim operDesc = ""
        ' Offset in commandDesc where the current instruction's original text begins. It moves
        ' past each instruction as that instruction is closed.
        Dim startIdx As Integer = 0
        ' A Nothing word list yields the empty result list created above, not Nothing.
        If commandOperList Is Nothing Then
            Return m_revl_data_list
        End If
        m_valid_word_cnt = 0
        m_total_word_cnt = 0
        ' One pass over the words. Each word either closes an instruction, feeds a location to
        ' parseIndex, or changes the type, area or flags that the closing call will read.
        For j As Integer = 0 To commandOperList.Count - 1
            m_total_word_cnt += 1
            Dim isValidCommand As Boolean = True
            Dim tmpOperStr = commandOperList(j).Trim
            Dim tmpNextOperStr As String = ""
            ' operDesc rebuilds the instruction from trimmed words joined by single spaces, with a
            ' leading space. It is replaced by the exact source text when the instruction closes.
            operDesc = operDesc & " " & tmpOperStr
            ' The following word is kept so the fallback branch can look ahead for 외의. It stays
            ' empty on the last word.
            If commandOperList.Count - 1 > j Then
                tmpNextOperStr = commandOperList(j + 1)
            End If
            Dim dblCnt As Integer = UtilString.containCount(tmpOperStr, """")

            ' Only a word that starts with a quote and holds at least two quotes is changed. The
            ' first quote becomes one marker, and the quote that ReplaceFirst picks by the count
            ' dblCnt becomes the other. isIndexCommandPart then rejects the word.
            If tmpOperStr.Trim.StartsWith("""") And dblCnt >= 2 Then

                tmpOperStr = UtilString.ReplaceFirst(tmpOperStr, """", Chr(-24144), 0)
                tmpOperStr = UtilString.ReplaceFirst(tmpOperStr, """", Chr(-24143), dblCnt)
            End If

            ' A word ending with the end-of-instruction marker, with or without its period, or
            ' with one of the ConnectWith endings, closes the current instruction.
            If tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Trim) _
                Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Replace(".", "").Trim) _
                Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1.Trim) _
                Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2.Trim) _
                Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_3.Trim) Then

                m_valid_word_cnt += 1
                ' Replaces the space-joined text with the exact span of commandDesc. InStr is
                ' 1-based, so with startIdx 0 and a 5-character word found at position 11,
                ' Substring(0, 15) takes characters 0 to 14, ending with the word. startIdx then
                ' becomes 16, which also skips the one character after the word.
                If operDesc.Length > tmpOperStr.Length Then
                    Dim tmpIdx As Integer = InStr(operDesc.Length - tmpOperStr.Length, commandDesc, tmpOperStr)
                    ' The range checks keep Substring inside commandDesc. When the word is not
                    ' found, the space-joined operDesc is used as it stands.
                    If tmpIdx > 0 And tmpIdx + tmpOperStr.Length - startIdx > 0 And commandDesc.Length >= tmpIdx + tmpOperStr.Length - startIdx - 1 Then
                        operDesc = commandDesc.Substring(startIdx, tmpIdx + tmpOperStr.Length - startIdx - 1)
                        startIdx = tmpIdx + tmpOperStr.Length
                    End If
                End If
                ' The valid-word count is raised before setRevPartData reads it and is cleared
                ' right after it returns.
                m_valid_word_cnt += 1

                Me.setRevPartData(tmpOperStr, operDesc)
                ' Only the per-instruction accumulators are reset. m_rev_last_indx_data and
                ' m_rev_last_type_data survive, so a later 같은 reference or a range can still use
                ' the last location.
                operDesc = ""
                beforeIndexDesc = ""
                m_valid_word_cnt = 0
                m_total_word_cnt = 0
                m_rev_cur_indx_data = New List(Of String)
                m_rev_cur_type_data = New List(Of LawPartType)
            ElseIf tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa1.Trim) _
                    Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa2.Trim) Then
                ' Words ending with a "from" particle are handed to setPartRevFromWords; nothing
                ' else is done here.
                Me.setPartRevFromWords(tmpOperStr)
            ElseIf tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim) _
                    Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim) _
                    Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim & ",") _
                    Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim & ",") Then
                ' Words ending with a "to" particle, with or without a trailing comma, go to
                ' setPartRevToWords.
                Me.setPartRevToWords(tmpOperStr)
                ' If no codes were gathered yet, the current codes become the original side and
                ' the last codes become the modified side. After parseIndex these two lists are
                ' often the same list object.
                If m_ori_indx_data.Count = 0 AndAlso m_mod_indx_data.Count = 0 Then
                    For Each tmpData In m_rev_cur_indx_data
                        m_ori_indx_data.Add(tmpData)
                    Next
                    For Each tmpData In Me.m_rev_last_indx_data
                        m_mod_indx_data.Add(tmpData)
                    Next
                End If
                ' A to-word that also ends with a ConnectWith_part form closes the instruction
                ' too. It uses the same exact-text recovery as above, but there is no check on
                ' operDesc length, and the counters and current-code lists are not reset.
                If tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_part1.Trim) _
                    Or tmpOperStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_part2.Trim) Then
                    Dim tmpIdx As Integer = InStr(operDesc.Length - tmpOperStr.Length, commandDesc, tmpOperStr)
                    If tmpIdx > 0 And tmpIdx + tmpOperStr.Length - startIdx > 0 And commandDesc.Length >= tmpIdx + tmpOperStr.Length - startIdx - 1 Then
                        operDesc = commandDesc.Substring(startIdx, tmpIdx + tmpOperStr.Length - startIdx - 1)
                        startIdx = tmpIdx + tmpOperStr.Length
                    End If
                    Me.setRevPartData(tmpOperStr, operDesc)
                    operDesc = ""
                    beforeIndexDesc = ""

                End If
            ElseIf isIndexCommandPart(tmpOperStr) Then

                ' A trailing comma is dropped so parseIndex sees only the location and its
                ' particle.
                If tmpOperStr.EndsWith(",") Then
                    tmpOperStr = tmpOperStr.Substring(0, tmpOperStr.Length - 1)
                End If
                parseIndex(tmpOperStr, commandOperList, j, beforeIndexDesc)
            ElseIf tmpOperStr.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs.Trim) Then
                ' A word starting with SameAs clears the upper same-index text.
                m_uppr_same_indx_desc = ""
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim Then
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom.Trim Then
                Dim nextPart As String = tmpOperStr.Substring(0, tmpOperStr.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom))
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil.Trim Then
            ElseIf j < commandOperList.Count - 1 AndAlso (commandOperList(j + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd _
                                                            OrElse commandOperList(j + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd _
                                                            OrElse commandOperList(j + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom) Then


                Dim semmiTmpStr As String = tmpOperStr
                semmiTmpStr = semmiTmpStr.Replace(",", "")
                ' PartIndexEtcUnit is tested first, so a word with both unit endings gets
                ' SUBL_ELSE. The plain part keywords must match the whole word.
                If semmiTmpStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim) Then
                    m_rev_area = LawRevPartArea.SUBL_ELSE
                ElseIf semmiTmpStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim) Then
                    m_rev_area = LawRevPartArea.ITEM_NO
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim Then
                    m_rev_area = LawRevPartArea.PART_MAIN
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim Then
                    m_rev_area = LawRevPartArea.PART_FRNT
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim Then
                    m_rev_area = LawRevPartArea.SubItem
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim Then
                    m_rev_area = LawRevPartArea.PART_REAR
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim Or semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim Then
                    m_rev_area = LawRevPartArea.MAIN_REAR
                ElseIf semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim Or semmiTmpStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim Then
                    m_rev_area = LawRevPartArea.COND_REAR
                End If
                If IndexParser.isIndexPattern(semmiTmpStr) Then
                    m_mod_indx_data.Add(semmiTmpStr)
                End If
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.TitleTail.Trim Or tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitle Then
                ' A title tail after a before/after position word refers to an index unit;
                ' otherwise it refers to the name.
                If m_is_pjjg_indi Then
                    Me.m_rev_area = LawRevPartArea.IndexUnit
                Else
                    Me.m_rev_area = LawRevPartArea.NAME
                End If
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title.Trim Then
                ' A Title word marks a partial revision of the name. It puts the Title marker in
                ' both code lists; makesCommandGroup matches that exact marker later.
                m_rev_type = LawRevPartType.PART_REVT
                m_rev_area = LawRevPartArea.NAME
                m_mod_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                m_ori_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition.Trim Then
                ' Both position words set the position flag. m_is_ins_frnt records whether
                ' insertion goes before (True) or after (False).
                Me.m_is_pjjg_indi = True
                Me.m_is_ins_frnt = True
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition.Trim Then
                Me.m_is_pjjg_indi = True
                Me.m_is_ins_frnt = False
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelow.Trim Then
                ' Hands the current type and area to the shared helper when an AsBelow word is
                ' met.
                ICommandAnalyzer.renewRevPart(m_rev_type, m_rev_area)
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached.Trim Then
                ' The attached AsBelow form always means a partial revision of a whole index unit.
                Me.m_rev_type = LawRevPartType.PART_REVT
                Me.m_rev_area = LawRevPartArea.IndexUnit
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim Then
                ' Deletion keeps an area already chosen by earlier words and defaults to IndexUnit
                ' only when none was set.
                Me.m_rev_type = LawRevPartType.DEL_REVT
                If m_rev_area = LawRevPartArea.None Then
                    m_rev_area = LawRevPartArea.IndexUnit
                End If
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect.Trim Then
                Me.m_rev_type = LawRevPartType.InnerSelection
            ElseIf tmpOperStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Creation.Trim Then
                Me.m_rev_type = LawRevPartType.NEW_REVT
            Else
                ' Fallback: "각 항", "각 호" and similar mean every item at that level. 외의 in this
                ' word or the next one narrows the target to items other than those, giving
                ' SUBL_ELSE; otherwise the area is ITEM_NO.
                If System.Text.RegularExpressions.Regex.IsMatch(tmpOperStr, "(각\s(항|호|목|세호|세목|세세호|세세목))") Then
                    If tmpOperStr.Contains("외의") Or tmpNextOperStr.Contains("외의") Then
                        m_rev_area = LawRevPartArea.SUBL_ELSE
                    Else
                        m_rev_area = LawRevPartArea.ITEM_NO
                    End If
                Else
                    ' Other unrecognized words still go to findRevArea below but do not count as
                    ' valid words.
                    isValidCommand = False
                End If
                ICommandAnalyzer.findRevArea(tmpOperStr, Me.m_rev_area, Me.m_is_multi_indi)
            End If

            If isValidCommand Then m_valid_word_cnt += 1
        Next
        ' parseCommand adds no entries itself, so the list's content depends on what the helpers
        ' called in the loop put into m_revl_data_list.
        Return m_revl_data_list
    End Function

    ''' <summary>
    ''' 타 조문을 참조한 개정지시부분을 분석한다.
    ''' </summary>
    ''' <param name="operStr">분석할 지시문</param>
    ''' <param name="operStrList">전체 지시문 리스트</param>
    ''' <param name="curOperIdx">처리중인 지시문 리스트의 인덱스</param>
    ''' <param name="beforeIndexDesc">이전 지시문 문자열</param>
    ''' <remarks></remarks>
    Public Sub parseIndex(ByVal operStr As String, ByVal operStrList As List(Of String), ByVal curOperIdx As Integer, ByRef beforeIndexDesc As String)
        ' Set when the parsed location starts at 조 or deeper. Together with a final 에 it means the
        ' word only positions the words after it.
        Dim sameIdxOK As Boolean = False
        ' rcnt_* hold the codes parsed from this word. idx_his_list and typ_desc_cl hold the full
        ' path with the carried prefix. from_chg_* become the final path that is stored for later
        ' words.
        Dim rcnt_cod_list As New List(Of String)
        Dim rcnt_typ_list As New List(Of LawPartType)
        Dim idx_his_list As New List(Of String)
        Dim prev_desc As String = ""
        Dim from_ent_list As New List(Of String)
        Dim from_typ_list As New List(Of LawPartType)
        Dim from_chg_list As New List(Of String)
        Dim from_chg_typ_list As New List(Of LawPartType)
        Dim add_rem_frnt As Boolean = False
        Dim operStr_next As String = ""
        ' Next word, or empty at the end of the list. It decides carrying, 각각 handling and the 에
        ' positioning case.
        If operStrList.Count > curOperIdx + 1 Then operStr_next = operStrList(curOperIdx + 1)
        ' A doubled opening parenthesis at the end is cut to one before parsing.
        If operStr.EndsWith("((") Then
            operStr = operStr.Substring(0, operStr.Length - 1)
        End If

        '앞에 다음에는 무시한다.
        If operStr.EndsWith("앞에") Or operStr.EndsWith("다음에") Then Exit Sub

        ' An object or "from" ending with carried context uses that context as prefix, and makes
        ' the instruction a creation when the context ends at JO (조) or deeper. Without
        ' context the part is a move source, unless it directly follows "각각" (for "부터") or "및".
        If operStr.EndsWith("을") Or operStr.EndsWith("를") Or operStr.EndsWith("부터") Then
            If beforeIndexDesc.Trim.Length > 0 Then
                prev_desc = beforeIndexDesc
                If IndexParser.getIndexLastType(beforeIndexDesc) >= LawPartType.JO Then
                    Me.m_rev_type = LawRevPartType.NEW_REVT
                End If
            Else
                If operStr.EndsWith("부터") AndAlso curOperIdx > 0 AndAlso operStrList.Item(curOperIdx - 1).Equals("각각") Then
                    'Pass
                ElseIf curOperIdx > 0 AndAlso operStrList.Item(curOperIdx - 1).Equals("및") Then
                    'Pass
                Else
                    Me.m_rev_type = LawRevPartType.MOVE_REVT
                    Me.m_is_from_indx = True
                End If
            End If
        ElseIf operStr.EndsWith("로") Or operStr.EndsWith("으로") Or operStr.EndsWith("로,") Or operStr.EndsWith("으로,") Then
            Me.m_rev_type = LawRevPartType.MOVE_REVT
            Me.m_is_from_indx = False
        End If

        Dim typ_desc_cl As New List(Of LawPartType)
        Dim p_old_list As New List(Of String)
        Dim idx_r As String = operStr
        ' "제목 외의 부분" is rewritten as paragraph 0 so the index parser yields a code for it.
        idx_r = idx_r.Replace("제목 외의 부분", "제0항")

        ' Strips each "(종전의 …)" group out of the location and collects its content in p_old_list.
        ' Example: "제3조(종전의 제2조)에" leaves idx_r as "제3조에" and adds "제2조".
        If idx_r.Contains("(종전의 ") Then
            While idx_r.Contains("(종전의 ")
                Dim idxS As Integer = idx_r.IndexOf("(종전의 ")
                Dim idxE As Integer = Com.UtilString.indexOf(idx_r, ")", idxS)
                Dim tmpDesc As String = idx_r.Substring(idxS, idx_r.Length - idxS)

                If Not tmpDesc.Contains(")") Then Exit While
                idxE = idxS + tmpDesc.IndexOf(")")

                ' When the first ")" is the start of "))", the cut is moved one character on so an
                ' inner closing parenthesis stays inside the former text.
                If tmpDesc.IndexOf(")") = tmpDesc.IndexOf("))") Then
                    idxE = idxS + tmpDesc.IndexOf("))") + 1
                End If
                Dim targetStr As String = idx_r.Substring(idxS, idxE - idxS)
                p_old_list.Add(targetStr.Replace("(종전의 ", "").Trim)


                idx_r = idx_r.Substring(0, idxS) & idx_r.Substring(idxE + 1, idx_r.Length - idxE - 1)
            End While
        End If

        ' A 같은 word first has its parenthesized part removed. Its last word, with 에 removed, is
        ' looked up as an item abbreviation.
        If operStr.Trim.StartsWith("같은") Then
            If typ_desc_cl.Count = 0 Then
                Dim tmp_idx_r As String = operStr
                If operStr.IndexOf("(") >= 0 And Com.UtilString.indexOf(operStr, ")", "(") >= 0 Then
                    tmp_idx_r = operStr.Substring(0, operStr.IndexOf("("))
                    tmp_idx_r += operStr.Substring(Com.UtilString.indexOf(operStr, ")", "(") + 1, operStr.Length - (Com.UtilString.indexOf(operStr, ")", "(") + 1))
                End If
                '조문명만 있는경우
                Dim item_desc As String = ""
                Dim last_typ As New LawPartType
                If tmp_idx_r.Trim.Contains(" ") Then
                    item_desc = tmp_idx_r.Trim.Substring(tmp_idx_r.Trim.LastIndexOf(" "), tmp_idx_r.Trim.Length - tmp_idx_r.Trim.LastIndexOf(" ")).Trim
                    If item_desc.Trim.Length > 0 Then
                        If item_desc.EndsWith("에") Then item_desc = item_desc.Replace("에", "")
                        last_typ = IndexParser.ITEM_ABBR_TYPE(item_desc)
                    End If
                End If
                ' When the abbreviation resolves, the location is rebuilt from the last
                ' instruction's codes up to and including that type. Example: with last codes 제3조,
                ' 제2항, 제1호, if the word resolves to the type recorded for 제2항, idx_r becomes
                ' "제3조제2항".
                If Not last_typ = LawPartType.NULL Then
                    idx_r = ""
                    For a As Integer = 0 To m_rev_last_type_data.Count - 1
                        idx_r += m_rev_last_indx_data(a)
                        If m_rev_last_type_data(a) = last_typ Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        rcnt_cod_list = New List(Of String)
        rcnt_typ_list = New List(Of LawPartType)

        ' If the parser finds no code, the whole text is kept as one code of type NULL, so the
        ' first element of both lists can always be read.
        IndexParser.PARSE_ITEM_FROM_ROW(idx_r, rcnt_cod_list, rcnt_typ_list)
        If rcnt_cod_list.Count = 0 Then
            rcnt_cod_list.Add(idx_r)
            rcnt_typ_list.Add(LawPartType.NULL)
        End If
        ' Prefixes the current instruction's codes that sit above this word's first level.
        ' Example: current 제3조, 제2항 and a new 제4항 stop at the 항 entry and give 제3조, 제4항. A NULL
        ' first type never matches, so the whole current path is kept.
        For i As Integer = 0 To Me.m_rev_cur_type_data.Count - 1
            If m_rev_cur_type_data(i) = rcnt_typ_list(0) And Not rcnt_typ_list(0) = LawPartType.NULL Then
                Exit For
            Else
                If Me.m_rev_cur_indx_data.Count > i Then
                    idx_his_list.Add(m_rev_cur_indx_data(i))
                    typ_desc_cl.Add(m_rev_cur_type_data(i))
                End If
            End If
        Next
        idx_his_list.AddRange(rcnt_cod_list)
        typ_desc_cl.AddRange(rcnt_typ_list)
        If Not typ_desc_cl Is Nothing AndAlso typ_desc_cl.Count > 0 Then
            ' When the path starts at a 편-to-관 level and either the word ends with 에 or the path
            ' reaches 조 or deeper, its 편-to-관 codes are appended to m_uppr_pjjg_desc. That text
            ' builds up across words until parseCommand resets it.
            If typ_desc_cl(0) < LawPartType.JO AndAlso typ_desc_cl(0) >= LawPartType.PY Then
                If idx_r.Trim.EndsWith("에") Or typ_desc_cl(typ_desc_cl.Count - 1) >= LawPartType.JO Then
                    For a As Integer = 0 To typ_desc_cl.Count - 1
                        If typ_desc_cl(a) < LawPartType.JO AndAlso typ_desc_cl(a) >= LawPartType.PY AndAlso idx_his_list.Count > a Then
                            Me.m_uppr_pjjg_desc &= idx_his_list(a)
                        End If
                    Next
                End If
            End If
        End If
        ' Each former number replaces, in order, the path entries of the same type, so the path
        ' names the old numbering. Example: path 제3조 with former "제2조" becomes 제2조.
        For Each p_old In p_old_list
            rcnt_cod_list = New List(Of String)
            rcnt_typ_list = New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(p_old, rcnt_cod_list, rcnt_typ_list)
            Dim t_idx As Integer = 0
            For j As Integer = 0 To typ_desc_cl.Count - 1
                If t_idx >= rcnt_typ_list.Count Then
                    Exit For
                End If
                If rcnt_typ_list.Count > t_idx AndAlso rcnt_cod_list.Count > t_idx AndAlso typ_desc_cl.Count > j AndAlso typ_desc_cl(j) = rcnt_typ_list(t_idx) Then
                    idx_his_list(j) = rcnt_cod_list(t_idx)
                    t_idx += 1
                End If
            Next
        Next

        If Not typ_desc_cl Is Nothing AndAlso typ_desc_cl.Count > 0 Then
            If typ_desc_cl(0) >= LawPartType.JO Then
                sameIdxOK = True
            End If
        End If

        ' A 조-level location ending in 에 is re-read with the carried text in front, after the same
        ' former-number stripping as above. If only an object particle is left, nothing is
        ' recorded.
        If operStr.EndsWith("에") And sameIdxOK Then
            idx_r = beforeIndexDesc & operStr
            idx_r = idx_r.Replace("제목 외의 부분", "제0항")

            If idx_r.Contains("(종전의 ") Then
                While idx_r.Contains("(종전의 ")
                    Dim idxS As Integer = idx_r.IndexOf("(종전의 ")
                    Dim idxE As Integer = Com.UtilString.indexOf(idx_r, ")", idxS)
                    Dim tmpDesc As String = idx_r.Substring(idxS, idx_r.Length - idxS)
                    If Not tmpDesc.Contains(")") Then Exit While
                    idxE = idxS + tmpDesc.IndexOf(")")

                    If tmpDesc.IndexOf(")") = tmpDesc.IndexOf("))") Then
                        idxE = idxS + tmpDesc.IndexOf("))") + 1
                    End If
                    Dim targetStr As String = idx_r.Substring(idxS, idxE - idxS)
                    p_old_list.Add(targetStr.Replace("(종전의 ", "").Trim)

                    idx_r = idx_r.Substring(0, idxS) & idx_r.Substring(idxE + 1, idx_r.Length - idxE - 1)
                    If idx_r.Trim.Equals("을") Or idx_r.Trim.Equals("를") Then Exit Sub
                End While

            End If
            ' If the next word names an item scope or 본문/단서/전단/후단, this location is still
            ' recorded. Otherwise the path is emptied, so after the carrying step below the method
            ' returns without storing anything.
            If System.Text.RegularExpressions.Regex.IsMatch(operStr_next, "((각\s(항|호|목|세호|세목|세세호|세세목))|본문|단서|전단|후단)") Then
                sameIdxOK = False
            Else
                IndexParser.PARSE_ITEM_FROM_ROW(idx_r, from_ent_list, from_typ_list)
                For Each chg_itm In from_ent_list
                Next

                idx_his_list = New List(Of String)
                from_chg_list = New List(Of String)
            End If
            Me.m_is_from_indx = False
        Else
            If Not beforeIndexDesc Is Nothing AndAlso beforeIndexDesc.Trim.Length > 0 Then
            End If
            If operStr.Trim.StartsWith("같은") Then
                '조문명만 있는경우
                If typ_desc_cl.Count = 0 Then
                    Dim item_desc As String = ""
                    Dim last_typ As New LawPartType
                    If operStr.Trim.Contains(" ") Then
                        item_desc = operStr.Trim.Substring(operStr.Trim.LastIndexOf(" "), operStr.Trim.Length - operStr.Trim.LastIndexOf(" ")).Trim
                        If item_desc.Trim.Length > 0 Then
                            last_typ = IndexParser.ITEM_ABBR_TYPE(item_desc)
                        End If
                    End If
                    If Not last_typ = LawPartType.NULL Then
                        For a As Integer = 0 To m_rev_last_type_data.Count - 1
                            If m_rev_last_indx_data.Count > a Then
                                idx_his_list.Add(m_rev_last_indx_data(a))
                            End If
                            typ_desc_cl.Add(m_rev_last_type_data(a))
                            If m_rev_last_type_data(a) = last_typ Then
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If

        ' While another location or the final "and" follows, the location is carried in
        ' beforeIndexDesc; otherwise the carry ends.
        If isIndexCommandPart(operStr_next) Or operStr_next.Trim = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim Then
            Dim beforecodeList As New List(Of String)
            Dim beforetypeList As New List(Of LawPartType)
            Dim cur_cod_list As New List(Of String)
            Dim cur_typ_list As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, beforecodeList, beforetypeList)
            IndexParser.PARSE_ITEM_FROM_ROW(idx_r, cur_cod_list, cur_typ_list)
            ' When both the carried and the new location end at PY..SSMO levels (편 to 세세목), the carried
            ' codes are cut where the new first type starts. PY..SSMO codes are joined without
            ' spaces and other codes with one space; then the new text is appended.
            If beforetypeList.Count > 0 And cur_typ_list.Count > 0 AndAlso
                beforetypeList(beforetypeList.Count - 1) >= LawPartType.PY AndAlso beforetypeList(beforetypeList.Count - 1) <= LawPartType.SSMO AndAlso
                cur_typ_list(cur_typ_list.Count - 1) >= LawPartType.PY AndAlso cur_typ_list(cur_typ_list.Count - 1) <= LawPartType.SSMO Then
                ' Example: carried "제3조제2항" and new "제4항" cut the carried codes at the 항 level,
                ' leaving "제3조", then append "제4항" to give "제3조제4항".
                beforeIndexDesc = ""
                For c As Integer = 0 To beforetypeList.Count - 1
                    If beforetypeList(c) = cur_typ_list(0) Then Exit For
                    If beforecodeList.Count > c Then
                        If beforetypeList(c) >= LawPartType.PY AndAlso beforetypeList(c) <= LawPartType.SSMO Then
                            beforeIndexDesc &= beforecodeList(c)
                        Else
                            beforeIndexDesc &= beforecodeList(c) & " "
                        End If
                    End If
                Next

                beforeIndexDesc &= idx_r
            Else
                beforeIndexDesc = beforeIndexDesc.Trim & " " & idx_r
            End If
        Else
            beforeIndexDesc = ""
        End If

        add_rem_frnt = False
        ' A part starting at JO (조) or deeper, while the last instruction started at a PY..GW (편 to 관)
        ' level, takes no prefix from the last instruction. Otherwise the last instruction's codes
        ' above the part's first level become the prefix and extend prev_desc.
        If Not typ_desc_cl Is Nothing AndAlso typ_desc_cl.Count > 0 AndAlso typ_desc_cl(0) >= LawPartType.JO AndAlso
            m_rev_last_type_data.Count > 0 AndAlso m_rev_last_type_data(0) < LawPartType.JO AndAlso m_rev_last_type_data(0) >= LawPartType.PY Then
            'pass
        Else
            '이전 개정지시 동일부분 보존
            For h As Integer = 0 To m_rev_last_type_data.Count - 1
                Dim tmpTyp = m_rev_last_type_data(h)
                If typ_desc_cl.Count > 0 AndAlso tmpTyp = typ_desc_cl(0) Then
                    add_rem_frnt = True
                    Exit For
                Else
                    If Me.m_rev_last_indx_data.Count > h Then
                        prev_desc = prev_desc & m_rev_last_indx_data(h)
                        from_chg_list.Add(m_rev_last_indx_data(h))
                        from_chg_typ_list.Add(tmpTyp)
                    End If
                End If
            Next
        End If

        ' Nothing to record. The last and current codes stay as they were, though beforeIndexDesc
        ' may already be updated.
        If idx_his_list.Count = 0 Then
            Return
        End If

        '변경전 코드리스트를 생성한다.
        rcnt_cod_list = from_chg_list
        rcnt_typ_list = from_chg_typ_list

        from_chg_list = New List(Of String)
        from_chg_typ_list = New List(Of LawPartType)
        For i As Integer = 0 To rcnt_typ_list.Count - 1
            If rcnt_typ_list(i) = typ_desc_cl(0) Then Exit For
            If rcnt_cod_list.Count > i Then
                from_chg_list.Add(rcnt_cod_list(i))
                from_chg_typ_list.Add(rcnt_typ_list(i))
            End If
        Next
        from_chg_list.AddRange(idx_his_list)
        from_chg_typ_list.AddRange(typ_desc_cl)

        ' A 까지 ending closes a range. The last stored path is its start and this path is its end,
        ' in both from and to mode.
        If operStr.Trim.EndsWith("까지") Or operStr.Trim.EndsWith("까지를") Or operStr.Trim.EndsWith("까지로") Then
            Dim srch_lst As New List(Of String)
            Dim lst_idx As String = ""

            If Me.m_is_from_indx Then
                For Each dt In m_rev_last_indx_data
                    srch_lst.Add(dt)
                Next
            Else
                For Each dt In m_rev_last_indx_data
                    srch_lst.Add(dt)
                Next
            End If

            Dim frst_lawi As LawPart = Nothing
            Dim last_lawi As LawPart = Nothing
            ' Both ends are looked up in the current law. If either is missing, the code-only
            ' expansion below is used.
            If Not m_curr_law_data Is Nothing Then
                frst_lawi = DiffUtils.getLawPart(m_curr_law_data, srch_lst, True, False, False)
                srch_lst = New List(Of String)

                For Each chg_itm In from_chg_list
                    srch_lst.Add(chg_itm)
                Next

                last_lawi = DiffUtils.getLawPart(m_curr_law_data, srch_lst, True, False, False)
            End If

            Dim tmp_lawi_list As New List(Of LawPart)
            If Me.m_is_from_indx Then
            End If
            If Not frst_lawi Is Nothing And Not last_lawi Is Nothing Then
                ' Walks the siblings of the first part, or the top-level list when it has no
                ' parent, from the first part to the last part inclusive. If the last part is
                ' never met, the walk goes to the end of the list.
                If Not frst_lawi Is Nothing AndAlso Not frst_lawi.m_pppp_lawi Is Nothing Then
                    tmp_lawi_list = frst_lawi.m_pppp_lawi.m_child_list
                ElseIf Not m_curr_law_data Is Nothing Then
                    tmp_lawi_list = m_curr_law_data
                End If
                Dim start_chk As Boolean = False
                If Not m_curr_law_data Is Nothing Then
                    For Each tmp_lawi In tmp_lawi_list
                        If tmp_lawi.compare(frst_lawi) = 0 Then
                            start_chk = True
                        End If
                        If start_chk Then
                            Dim tmp_cont As String = ""
                            lst_idx = prev_desc & IndexParser.getLawIndexDesc(tmp_lawi)
                            tmp_cont = lst_idx
                            Dim tmp_srch_list As List(Of String) = UtilString.getMatches(tmp_cont, PatternDefined.INDX_TEXT_PTTN)
                            Dim tmp_srch_lawi As LawPart = DiffUtils.getLawPart(m_curr_law_data, tmp_srch_list)
                            ' A part missing from the current law, or marked current, goes to the
                            ' original list. In to mode its linked part's text, when present, goes
                            ' to the modified list. A part that is not current goes to the
                            ' modified list, and in from mode its linked part's text goes to the
                            ' original list.
                            If tmp_srch_lawi Is Nothing OrElse tmp_srch_lawi.m_is_curr Then
                                m_ori_indx_data.Add(lst_idx)
                                If Not m_is_from_indx Then
                                    If Not tmp_srch_lawi Is Nothing AndAlso Not tmp_srch_lawi.m_conn_lawi Is Nothing Then
                                        m_mod_indx_data.Add(prev_desc & IndexParser.getLawIndexDesc(tmp_srch_lawi.m_conn_lawi))
                                    Else
                                        m_mod_indx_data.Add(lst_idx)
                                    End If
                                End If
                            Else
                                m_mod_indx_data.Add(lst_idx)
                                If m_is_from_indx Then
                                    If Not tmp_srch_lawi.m_conn_lawi Is Nothing Then
                                        m_ori_indx_data.Add(prev_desc & IndexParser.getLawIndexDesc(tmp_srch_lawi.m_conn_lawi))
                                    Else
                                        m_ori_indx_data.Add(lst_idx)
                                    End If
                                End If
                            End If
                        End If
                        If tmp_lawi.compare(last_lawi) = 0 Then
                            Exit For
                        End If
                    Next
                End If
            Else
                ' Without both parts, the range is expanded by getIndexDescFromToList from the
                ' last code of the last path to the last code of this path.
                Dim prv_str As String = ""
                If m_rev_last_indx_data.Count > 1 Then
                    For m As Integer = 0 To m_rev_last_indx_data.Count - 2
                        prv_str = prv_str & m_rev_last_indx_data(m)
                    Next
                End If
                Dim idx_from As String = ""
                Dim idx_end As String = ""
                If m_rev_last_indx_data.Count > 0 Then idx_from = m_rev_last_indx_data(m_rev_last_indx_data.Count - 1)
                If from_chg_list.Count > 0 Then idx_end = from_chg_list(from_chg_list.Count - 1)
                Dim from_to_list As List(Of String) = IndexParser.getIndexDescFromToList(idx_from, idx_end)
                For Each codStr As String In from_to_list
                    ' Each code is added at most once. 까지로 skips the original list, and 까지를 or a
                    ' following 각각 skips the modified list.
                    If Not m_ori_indx_data.Contains(codStr) And Not operStr.Trim.EndsWith("까지로") Then
                        m_ori_indx_data.Add(codStr)
                    End If
                    If Not m_mod_indx_data.Contains(codStr) And Not operStr_next.Trim.Equals("각각") And Not operStr.Trim.EndsWith("까지를") Then
                        m_mod_indx_data.Add(codStr)
                    End If
                Next
            End If

        Else

            ' Set when this word only positions the next one: a 조-level 에 location, or a 같은 … 에
            ' word followed by a word that holds codes. Nothing is then added to either list.
            Dim need_next_type As Boolean = False

            If operStr.EndsWith("에") And sameIdxOK Then
                need_next_type = True
            End If

            If operStr.StartsWith("같은") AndAlso operStr.EndsWith("에") AndAlso operStrList.Count > curOperIdx + 1 Then
                Dim codlist As New List(Of String)
                Dim typelist As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(operStr_next, codlist, typelist)
                If codlist.Count > 0 Then
                    need_next_type = True
                End If
            End If
            If Not need_next_type Then
                Dim add_idx As String = ""

                ' Adjacent codes typed within PY..SSMO are joined without a space; all other
                ' codes are separated by one space.
                For i As Integer = 0 To from_chg_list.Count - 1
                    Dim tmp_cod = from_chg_list(i)
                    If from_chg_typ_list.Count > i And i > 0 Then
                        If from_chg_typ_list(i - 1) >= LawPartType.PY And from_chg_typ_list(i - 1) <= LawPartType.SSMO _
                        And from_chg_typ_list(i) >= LawPartType.PY And from_chg_typ_list(i) <= LawPartType.SSMO Then
                            add_idx = add_idx & tmp_cod
                        Else
                            add_idx = add_idx & " " & tmp_cod
                        End If
                    Else
                        add_idx = add_idx & tmp_cod
                    End If
                Next

                If add_idx.Trim.Length > 0 Then
                    ' In from mode the joined path goes to the original list once.
                    If Me.m_is_from_indx Then
                        For a As Integer = Me.m_ori_indx_data.Count - 1 To 0 Step -1
                        Next
                        If Not Me.m_ori_indx_data.Contains(add_idx) Then
                            m_ori_indx_data.Add(add_idx)

                        End If
                    Else
                        ' In to mode, modified entries contained in the new text are removed
                        ' first. Example: "제3조" is dropped when "제3조제2항" is added.
                        For a As Integer = Me.m_mod_indx_data.Count - 1 To 0 Step -1
                            If add_idx.Contains(m_mod_indx_data(a)) Then
                                m_mod_indx_data.RemoveAt(a)
                            End If
                        Next
                        If Not Me.m_mod_indx_data.Contains(add_idx) Then
                            m_mod_indx_data.Add(add_idx)

                        End If
                    End If
                End If
            End If
        End If

        ' Current and last codes now point to the same lists. parseCommand swaps in new current
        ' lists when an instruction closes, which leaves this path as the last path for later
        ' references.
        m_rev_cur_indx_data = from_chg_list
        m_rev_cur_type_data = from_chg_typ_list

        m_rev_last_indx_data = from_chg_list
        m_rev_last_type_data = from_chg_typ_list

        ' After an object particle, later words are treated as targets.
        If operStr.EndsWith("을") Or operStr.EndsWith("를") Then
            Me.m_is_from_indx = False
        End If
    End Sub

    ''' <summary>
    ''' 분석된 데이터로 개정지시를 수행하고 개정조문그룹을 생성한다.
    ''' </summary>
    ''' <param name="revGroup">개정지시 분석 결과를 적용할 개정조문 그룹</param>
    ''' <param name="RevRartCommandData">지시분석된 데이터</param>
    ''' <remarks></remarks>
    Public Overrides Sub makesCommandGroup(ByRef revGroup As RevCommandGroup, ByVal currentLawList As List(Of LawPart), ByVal revisionLawList As List(Of LawPart), ByVal RevRartCommandData As RevRartCommandData)
        ' Original descriptions are searched by default; creation and insertion switch to the
        ' revised descriptions below.
        Dim srch_indx As List(Of String) = RevRartCommandData.m_indx_desc_ori_list

        ' A record without original descriptions adds nothing to the group.
        If RevRartCommandData.m_indx_desc_ori_list.Count > 0 Then
            Dim tmp_indi As New RevCommandPart
            ' The last word overrides the parsed type: 삭제 means deletion, and 신설 or 삽입 means
            ' creation.
            If RevRartCommandData.lastOperStr.Contains("삭제") Then
                RevRartCommandData.m_rev_type = LawRevPartType.DEL_REVT
            ElseIf RevRartCommandData.lastOperStr.Contains("신설") Or RevRartCommandData.lastOperStr.Contains("삽입") Then
                RevRartCommandData.m_rev_type = LawRevPartType.NEW_REVT
                srch_indx = RevRartCommandData.m_indx_desc_rev_list
            End If
            If RevRartCommandData.m_rev_area = LawRevPartArea.None Then
                RevRartCommandData.m_rev_area = LawRevPartArea.IndexUnit
            End If

            ' tmp_indi takes the record's list references as they are and the analyzer's
            ' m_uppr_pjjg_desc, which is whatever the last parseCommand left.
            tmp_indi.m_indx_desc_list = New List(Of String)
            tmp_indi.m_rev_type = RevRartCommandData.m_rev_type
            tmp_indi.m_rev_area = RevRartCommandData.m_rev_area
            tmp_indi.m_next_curr_law_list = RevRartCommandData.m_next_curr_law_list
            tmp_indi.m_prev_curr_law_list = RevRartCommandData.m_prev_curr_law_list
            tmp_indi.m_next_curr_desc_list = RevRartCommandData.m_next_curr_desc_list
            tmp_indi.m_prev_curr_desc_list = RevRartCommandData.m_prev_curr_desc_list
            tmp_indi.m_uppr_pjjg_desc = m_uppr_pjjg_desc
            tmp_indi.m_rev_indi = RevRartCommandData.m_revl_indi
            tmp_indi.m_doc_type = CommandDocumentType.NAS
            ' For an insertion, the first modified text becomes the revised data.
            If RevRartCommandData.lastOperStr.Contains("삽입") Then
                If Not RevRartCommandData.ModifiedContList Is Nothing And RevRartCommandData.ModifiedContList.Count > 0 Then
                    tmp_indi.m_revv_data = RevRartCommandData.ModifiedContList(0)
                End If
            End If

            For Each indx_desc As String In srch_indx
                '개정 지시분석 내용 적용시 조문단위에서 실제 조문에 해당하는 조문의 위치를 찾는다.
                Dim tmp_idx_list As New List(Of String)    '조문색인정보의 LIst
                ' The Title marker is kept as a single search key; other descriptions are split
                ' into codes by getIndexPatternMatches.
                If indx_desc.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                    If Not tmp_idx_list.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                        tmp_idx_list.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                    End If
                Else
                    tmp_idx_list = UtilString.getIndexPatternMatches(indx_desc)
                End If

                Dim law_part As LawPart = Nothing
                If Not currentLawList Is Nothing Then '개정대상조문이 있을경우 해당조문을 추출한다.
                    ' For a creation the target comes from the revised law. Parts typed
                    ' PY up to JO (편 to 관) are dropped.
                    If RevRartCommandData.m_rev_type = LawRevPartType.NEW_REVT Then
                        law_part = DiffUtils.getLawPart(revisionLawList, tmp_idx_list)
                        If Not law_part Is Nothing AndAlso law_part.m_indx_type >= LawPartType.PY AndAlso law_part.m_indx_type < LawPartType.JO Then
                            law_part = Nothing
                        End If

                    Else
                        law_part = DiffUtils.getLawPart(currentLawList, tmp_idx_list)
                    End If
                End If
                ' A Title entry is always a partial revision. Its empty current and revised texts
                ' are filled from the first original and modified texts, and the found part goes
                ' to the current list.
                If indx_desc.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                    tmp_indi.m_rev_type = LawRevPartType.PART_REVT
                    If tmp_indi.m_curr_data Is Nothing OrElse tmp_indi.m_curr_data.Trim.Length = 0 Then
                        If RevRartCommandData.OriginalContList.Count > 0 Then
                            tmp_indi.m_curr_data = RevRartCommandData.OriginalContList(0)
                        End If
                    End If
                    If tmp_indi.m_revv_data Is Nothing OrElse tmp_indi.m_revv_data.Trim.Length = 0 Then
                        If RevRartCommandData.ModifiedContList.Count > 0 Then
                            tmp_indi.m_revv_data = RevRartCommandData.ModifiedContList(0)
                        End If
                    End If
                    If Not law_part Is Nothing Then
                        If Not tmp_indi.m_curr_law_list.Contains(law_part) Then
                            tmp_indi.m_curr_law_list.Add(law_part)
                        End If
                    End If
                End If
                ' For 신설, the part that comes before the description in the revised law is added
                ' to m_next_curr_law_list once.
                If RevRartCommandData.lastOperStr.Contains("신설") Then
                    If tmp_indi.m_next_curr_law_list Is Nothing Then
                        tmp_indi.m_next_curr_law_list = New List(Of LawPart)
                    End If
                    If Not currentLawList Is Nothing Then '개정대상조문이 있을경우 해당조문을 추출한다.
                        Dim prev_lawi As LawPart = DiffUtils.getPreviousLawPart(revisionLawList, indx_desc)
                        If Not prev_lawi Is Nothing Then
                            If Not tmp_indi.m_next_curr_law_list.Contains(prev_lawi) Then
                                tmp_indi.m_next_curr_law_list.Add(prev_lawi)
                            End If
                        End If
                    End If
                End If
                If Not law_part Is Nothing Then
                    ' A current part with a link is replaced by its linked part before it is
                    ' sorted into a list.
                    If law_part.m_is_curr And Not law_part.m_conn_lawi Is Nothing Then
                        law_part = law_part.m_conn_lawi
                    End If
                    If RevRartCommandData.m_rev_type = LawRevPartType.InnerSelection And Not law_part.m_ctxt_cont Is Nothing Then
                        ' Inner wording not found in the part's own text is attached to its first
                        ' child. This applies only when the part is a JO (조) index code,
                        ' that child is not marked m_is_indx_symb_prn and the area is not title
                        ' only.
                        If Not RevRartCommandData.OriginalContList Is Nothing AndAlso RevRartCommandData.OriginalContList.Count > 0 _
                            AndAlso Not law_part.m_ctxt_cont.Contains(RevRartCommandData.OriginalContList(0)) _
                            AndAlso law_part.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                            AndAlso law_part.m_indx_type = LawPartType.JO _
                            AndAlso Not law_part.m_child_list Is Nothing AndAlso law_part.m_child_list.Count > 0 _
                            AndAlso Not law_part.m_child_list(0).m_is_indx_symb_prn _
                            AndAlso Not RevRartCommandData.m_rev_area = LawRevPartArea.NAME Then
                            If Not law_part.m_child_list(0) Is Nothing AndAlso Not tmp_indi.m_revv_law_list.Contains(law_part.m_child_list(0)) _
                                AndAlso Not (tmp_indi.m_rev_type = LawRevPartType.NEW_REVT And tmp_indi.m_rev_area = LawRevPartArea.IndexUnit) Then
                                tmp_indi.m_revv_law_list.Add(law_part.m_child_list(0))
                            End If
                        ElseIf RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT _
                                Or RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT _
                                Or RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Then

                            If Not law_part.m_is_curr AndAlso Not law_part.m_conn_lawi Is Nothing Then
                                law_part = law_part.m_conn_lawi
                            End If
                            If Not law_part Is Nothing AndAlso Not tmp_indi.m_curr_law_list.Contains(law_part) Then
                                tmp_indi.m_curr_law_list.Add(law_part)
                            End If
                        Else
                            ' Other inner-selection cases add the revised-side part, except for a
                            ' creation of a whole index unit.
                            If law_part.m_is_curr AndAlso Not law_part.m_conn_lawi Is Nothing Then
                                law_part = law_part.m_conn_lawi
                            End If
                            If Not law_part Is Nothing And Not tmp_indi.m_revv_law_list.Contains(law_part) _
                                And Not (tmp_indi.m_rev_type = LawRevPartType.NEW_REVT And tmp_indi.m_rev_area = LawRevPartArea.IndexUnit) Then
                                tmp_indi.m_revv_law_list.Add(law_part)
                            End If
                        End If
                    ElseIf RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT _
                            Or RevRartCommandData.m_rev_type = LawRevPartType.DEL_REVT _
                            Or RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT _
                            Or RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Then
                        If Not law_part.m_is_curr AndAlso Not law_part.m_conn_lawi Is Nothing Then
                            law_part = law_part.m_conn_lawi
                        End If
                        If Not law_part Is Nothing AndAlso Not tmp_indi.m_curr_law_list.Contains(law_part) Then
                            tmp_indi.m_curr_law_list.Add(law_part)
                        End If
                    Else
                        ' All other types add the revised-side part to the revised list once.
                        If law_part.m_is_curr AndAlso Not law_part.m_conn_lawi Is Nothing Then
                            law_part = law_part.m_conn_lawi
                        End If
                        If Not law_part Is Nothing And Not tmp_indi.m_revv_law_list.Contains(law_part) Then
                            tmp_indi.m_revv_law_list.Add(law_part)
                        End If

                    End If
                End If
                If Not tmp_indi.m_indx_desc_list.Contains(indx_desc) Then
                    tmp_indi.m_indx_desc_list.Add(indx_desc)
                End If
                ' The area is re-read from each description in this order, so the MainPost and
                ' SubPost markers win over the plain PartMain and PartSub markers. This changes
                ' only the record; tmp_indi keeps the area copied earlier, while the word-change
                ' offsets below read the record's area.
                If indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.SUBL_ELSE
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.ITEM_NO
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim) Or indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.MAIN_REAR
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim) Or indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.COND_REAR
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_MAIN
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_FRNT
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.SubItem
                ElseIf indx_desc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_REAR
                End If
            Next

            ' Revised descriptions become the move list, without duplicates.
            If Not RevRartCommandData.m_indx_desc_rev_list Is Nothing AndAlso RevRartCommandData.m_indx_desc_rev_list.Count > 0 Then
                For Each indx_desc As String In RevRartCommandData.m_indx_desc_rev_list
                    If Not tmp_indi.m_indx_desc_move_list.Contains(indx_desc) Then
                        tmp_indi.m_indx_desc_move_list.Add(indx_desc)
                    End If
                Next
            End If

            If RevRartCommandData.m_rev_area = LawRevPartArea.None Then
                RevRartCommandData.m_rev_area = LawRevPartArea.IndexUnit
            End If

            ' Inner selection makes one RevCommandPart per pair of original and modified texts.
            ' The number of parts is the smaller of the two list counts.
            If RevRartCommandData.m_rev_type = LawRevPartType.InnerSelection Then
                If RevRartCommandData.OriginalContList.Count > 0 And RevRartCommandData.ModifiedContList.Count > 0 Then
                    For i As Integer = 0 To RevRartCommandData.OriginalContList.Count - 1
                        If RevRartCommandData.ModifiedContList.Count <= i Then Exit For
                        For Each revlaw In tmp_indi.m_revv_law_list
                            Dim indxww = revlaw.m_indx_else

                        Next
                        ' When only one side was found, the other side is filled from the links.
                        ' Example: current parts with linked revised parts give those revised
                        ' parts.
                        If Not tmp_indi.m_curr_law_list Is Nothing AndAlso tmp_indi.m_curr_law_list.Count > 0 Then
                            If tmp_indi.m_revv_law_list Is Nothing OrElse tmp_indi.m_revv_law_list.Count = 0 Then
                                If tmp_indi.m_revv_law_list Is Nothing Then tmp_indi.m_revv_law_list = New List(Of LawPart)
                                For Each currlaw In tmp_indi.m_curr_law_list
                                    If Not currlaw.m_conn_lawi Is Nothing AndAlso Not tmp_indi.m_revv_law_list.Contains(currlaw.m_conn_lawi) Then
                                        tmp_indi.m_revv_law_list.Add(currlaw.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If

                        If Not tmp_indi.m_revv_law_list Is Nothing AndAlso tmp_indi.m_revv_law_list.Count > 0 Then
                            If tmp_indi.m_curr_law_list Is Nothing OrElse tmp_indi.m_curr_law_list.Count = 0 Then
                                If tmp_indi.m_curr_law_list Is Nothing Then tmp_indi.m_curr_law_list = New List(Of LawPart)
                                For Each revlaw In tmp_indi.m_revv_law_list
                                    If Not revlaw.m_conn_lawi Is Nothing Then
                                        tmp_indi.m_curr_law_list.Add(revlaw.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If

                        ' cur_indi shares tmp_indi's lists rather than copying them, so every pair
                        ' points to the same part lists.
                        Dim cur_indi As New RevCommandPart

                        cur_indi.m_indx_desc_list = tmp_indi.m_indx_desc_list
                        cur_indi.m_indx_desc_move_list = tmp_indi.m_indx_desc_move_list
                        cur_indi.m_indx_desc_list = tmp_indi.m_indx_desc_list
                        cur_indi.m_revv_law_list = tmp_indi.m_revv_law_list
                        cur_indi.m_curr_law_list = tmp_indi.m_curr_law_list
                        cur_indi.m_rev_area = tmp_indi.m_rev_area
                        cur_indi.m_rev_type = tmp_indi.m_rev_type
                        cur_indi.m_next_curr_law_list = tmp_indi.m_next_curr_law_list
                        cur_indi.m_curr_data = RevRartCommandData.OriginalContList(i)
                        cur_indi.m_revv_data = RevRartCommandData.ModifiedContList(i)
                        cur_indi.m_uppr_pjjg_desc = m_uppr_pjjg_desc
                        cur_indi.m_is_multi = RevRartCommandData.m_is_multi
                        cur_indi.m_rev_indi = RevRartCommandData.m_revl_indi
                        cur_indi.m_doc_type = CommandDocumentType.NAS
                        If Not cur_indi Is Nothing AndAlso Not revGroup.m_revl_indi_list.Contains(cur_indi) Then
                            revGroup.m_revl_indi_list.Add(cur_indi)
                        End If
                        ' Each revised part gets a diff property, and for inner selection a word
                        ' change that records where the original text sits.
                        If Not cur_indi.m_revv_law_list Is Nothing Then
                            For Each tmp_revv As LawPart In cur_indi.m_revv_law_list
                                If tmp_revv.m_diff_prop_list Is Nothing Then
                                    tmp_revv.m_diff_prop_list = New List(Of DiffProps)
                                End If
                                Dim revv_newDp As Boolean = False
                                If tmp_indi.m_rev_type = LawRevPartType.InnerSelection Then
                                    Dim prop1 As DiffProps = DiffUtils.getDiffProp(tmp_revv, LawRevPartType.InnerSelection, tmp_indi.m_rev_area, True)
                                    Dim wd_cg As New WordChanges
                                    wd_cg.m_curr_data = RevRartCommandData.OriginalContList(i)
                                    wd_cg.m_revv_data = RevRartCommandData.ModifiedContList(i)
                                    wd_cg.m_is_multi = RevRartCommandData.m_is_multi
                                    Dim b_ori_cnt = 0
                                    Dim b_rev_cnt = 0
                                    If Not tmp_revv.m_conn_lawi Is Nothing AndAlso Not tmp_revv.m_conn_lawi.m_indx_else Is Nothing Then

                                        ' For a linked part split into head and tail, in the rear
                                        ' or sub-item area, the offset is the head length plus the
                                        ' text's position in the tail. Earlier inner changes in
                                        ' the main or front area then shift the revised offset by
                                        ' their length differences.
                                        If tmp_revv.m_conn_lawi.m_hdtl_split And (RevRartCommandData.m_rev_area = LawRevPartArea.PART_REAR Or _
                                        RevRartCommandData.m_rev_area = LawRevPartArea.SubItem) Then
                                            b_rev_cnt = tmp_revv.m_conn_lawi.m_frhd_data.m_cont_data.Length + _
                                                tmp_revv.m_conn_lawi.getTailText(LawRevPartArea.IndexUnit).IndexOf(wd_cg.m_curr_data)
                                            b_ori_cnt = b_rev_cnt

                                            For Each tmp_dp As DiffProps In tmp_revv.m_diff_prop_list
                                                If (tmp_dp.diffArea = LawRevPartArea.PART_MAIN Or tmp_dp.diffArea = LawRevPartArea.PART_FRNT) AndAlso tmp_dp.m_rev_type = LawRevPartType.InnerSelection Then
                                                    For Each tmp_wdcg As WordChanges In tmp_dp.wordChangeList
                                                        b_rev_cnt = b_rev_cnt - (tmp_wdcg.m_curr_data.Length - tmp_wdcg.m_revv_data.Length)
                                                    Next
                                                End If
                                            Next

                                        Else
                                            ' Otherwise the offset is the text's position in the
                                            ' linked part's m_indx_else. It stays 0 when there is
                                            ' no link with that text.
                                            b_rev_cnt = tmp_revv.m_conn_lawi.m_indx_else.IndexOf(wd_cg.m_curr_data)
                                            b_ori_cnt = b_rev_cnt
                                        End If
                                    End If
                                    ' Earlier pairs shift the revised offset by their length
                                    ' change. Example: an earlier pair ("가나", "가") makes an
                                    ' original offset of 10 become a revised offset of 9.
                                    For j As Integer = 0 To i - 1
                                        b_rev_cnt = b_rev_cnt - (RevRartCommandData.OriginalContList(j).Length - RevRartCommandData.ModifiedContList(j).Length)
                                    Next

                                    wd_cg.m_bef_ori_cnt = b_ori_cnt
                                    wd_cg.m_bef_rev_cnt = b_rev_cnt
                                    wd_cg.m_rev_area = RevRartCommandData.m_rev_area
                                    ' When getDiffProp gives a property, the change is appended to
                                    ' it. Otherwise addDiff creates one on the part and on its
                                    ' linked part.
                                    If Not prop1 Is Nothing AndAlso prop1.wordChangeList Is Nothing Then
                                        prop1.wordChangeList = New List(Of WordChanges)
                                    End If
                                    If Not prop1 Is Nothing AndAlso Not prop1.wordChangeList.Contains(wd_cg) Then
                                        prop1.wordChangeList.Add(wd_cg)
                                    Else
                                        Dim wordCgLst As New List(Of WordChanges)
                                        If Not wd_cg Is Nothing AndAlso Not wordCgLst.Contains(wd_cg) Then
                                            wordCgLst.Add(wd_cg)
                                        End If
                                        tmp_revv.addDiff(tmp_indi.m_rev_type, tmp_indi.m_rev_area, wordCgLst)
                                        If Not tmp_revv.m_conn_lawi Is Nothing Then
                                            tmp_revv.m_conn_lawi.addDiff(tmp_indi.m_rev_type, tmp_indi.m_rev_area, wordCgLst)
                                        End If
                                    End If

                                Else
                                    ' A type that changed away from inner selection, such as
                                    ' PART_REVT set for a title, records a diff without word
                                    ' changes.
                                    tmp_revv.addDiff(tmp_indi.m_rev_type, tmp_indi.m_rev_area, Nothing)
                                    If Not tmp_revv.m_conn_lawi Is Nothing Then
                                        tmp_revv.m_conn_lawi.addDiff(tmp_indi.m_rev_type, tmp_indi.m_rev_area, Nothing)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            ElseIf Not revGroup.m_revl_indi_list.Contains(tmp_indi) Then
                revGroup.m_revl_indi_list.Add(tmp_indi)
            End If
        End If
    End Sub
#End Region

End Class
