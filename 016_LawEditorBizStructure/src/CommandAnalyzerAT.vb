' Turns one amendment sentence, already split into word tokens, into revision command data, and
' then turns that data into command parts bound to law nodes whose root has type NAME_AT.
' parseCommand walks the tokens from left to right: closing tokens hand the gathered text to
' setRevPartData, particle tokens go to setPartRevFromWords or setPartRevToWords, index tokens go
' to parseIndex, and bare keywords set the revision type and area. parseIndex keeps its working
' state on the instance: the current and last index paths, the source and target index lists, and
' the from/to flag. Each index token therefore builds on the tokens before it in the same
' sentence. makesCommandGroup takes one RevRartCommandData and the m_uppr_pjjg_desc gathered while
' parsing, resolves each index text to a node, and adds the resulting parts to a RevCommandGroup.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.RevisionCompareDefine
Imports System.Text.RegularExpressions

''' <summary>
''' The parsing state this class reads and writes (m_rev_type, m_rev_area, the index lists and the
''' path lists) is declared in ICommandAnalyzer. parseCommand resets that state at the start of
''' every sentence, and parseIndex changes it token by token. The sentence must be parsed before
''' makesCommandGroup runs, because makesCommandGroup copies m_uppr_pjjg_desc into every part it
''' builds.
''' </summary>
Public Class CommandAnalyzerAT
    Inherits ICommandAnalyzer


    ''' <summary>
    ''' This constructor leaves m_curr_law_data and m_revv_law_data unset. parseIndex then skips the
    ''' node lookup for index ranges, which is guarded by m_curr_law_data IsNot Nothing, and falls
    ''' back to building the range from index text alone.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Both lists are stored as given. They are not copied. parseIndex later walks the current list
    ''' to expand ranges such as 제4항부터 제6항까지 into one entry per sibling node.
    ''' </summary>
    Public Sub New(currentLawList As List(Of LawPart), revisionLawList As List(Of LawPart))
        Me.m_curr_law_data = currentLawList
        Me.m_revv_law_data = revisionLawList
    End Sub

#Region "커맨드에 인덱스를 포함하고 있는지 확인"
    ''' <summary>
    ''' Returns True only when the trimmed token contains none of the listed markers and does not
    ''' end with a period. A token that holds quoted text, a position word, a deletion or creation
    ''' word, an area word or a title word is therefore not sent to parseIndex. For example, any
    ''' token ending with "." returns False whatever else it holds.
    ''' </summary>
    Public Function isIndexCommandPart(operStr As String) As Boolean

        operStr = operStr.Trim()

        Dim subjList As New List(Of String)
        ' The two Chr characters and the straight double quote mark quoted text. Listing all three
        ' means a token with quoted content is never read as an index, whether or not parseCommand
        ' has already replaced its straight quotes.
        subjList.Add(Chr(-24143)) '”
        subjList.Add(Chr(-24144)) '“
        subjList.Add("""")
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.PrePosition)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.NextPosition)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.AsBelow)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim()) '삭제 콤멘트의 경우 인덱스가 존재하나 본래의 인덱스를 구분자로 사용한다. 
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.InnerSelect)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.Title)

        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.TitleTail)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.TitleTail2)

        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached)
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.Creation) '부속서식과 같이 제1호가 개정된다고 할경우 해당호를 인터셉트할 필요가 있음.

        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.EachSelect)

        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.PartMain)  '본문
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.PartPre)  '전단
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.PartSub)  '단서
        subjList.Add(DOC_COMMAND_PRESERVED_TEXT.PartPreSentense)

        ' The token counts as a marker token if UtilString.contains finds any listed marker in it,
        ' or if it ends with a period.
        If UtilString.contains(operStr, subjList, False, False, -1) Or operStr.EndsWith(".") Then
            Return False
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Walks the tokens of one command sentence and returns m_revl_data_list, which is reset at the
    ''' start of each call. When commandOperList is Nothing, the list comes back empty. If an
    ''' exception is thrown, it is logged and whatever was built up to that point is returned.
    ''' commandDesc is the untokenised sentence. It is used to recover the exact original text of
    ''' each finished part, spacing included.
    ''' </summary>
    Public Overrides Function parseCommand(commandDesc As String, commandOperList As List(Of String)) As List(Of RevRartCommandData)

        Try

            ' Every state field is reset here because the instance keeps its state between calls.
            ' Without the reset, index paths, area flags and the accumulated m_uppr_pjjg_desc from
            ' the previous sentence would leak into this one.
            m_rev_type = LawRevPartType.NON_REVT
            Me.m_rev_area = LawRevPartArea.Undefined
            Me.m_ori_indx_data = New List(Of String)
            Me.m_mod_indx_data = New List(Of String)
            Me.m_bef_cont_list = New List(Of String)
            Me.m_aft_cont_list = New List(Of String)
            Me.m_next_ori_data = New List(Of LawPart)
            Me.m_prev_ori_data = New List(Of LawPart)

            Me.m_is_multi_indi = False
            Me.m_is_pjjg_indi = False
            ' Index tokens count as sources by default. parseIndex flips this flag to False after
            ' an object particle or a "로" form, so that later indexes go to the target list
            ' m_mod_indx_data.
            Me.m_is_from_indx = True
            Me.m_is_ins_frnt = False

            '같은 ~ 의 의 의미를 명확하게 두기 위하여 사용
            Me.m_uppr_same_indx_desc = ""

            Me.m_uppr_pjjg_desc = ""

            Me.m_rev_area_list = New List(Of LawRevPartArea)

            m_rev_last_indx_data = New List(Of String)
            m_rev_last_type_data = New List(Of LawPartType)

            m_rev_cur_indx_data = New List(Of String)
            m_rev_cur_type_data = New List(Of LawPartType)

            ' The cur and last path pairs hold the index parts of the most recent index token.
            ' parseIndex uses them to complete partial indexes such as a lone "제3항" or "같은 조".
            m_revl_data_list = New List(Of RevRartCommandData)

            Dim indexDesc As String = ""
            Dim lastIndexDesc As String = ""

            Dim foundIndex As Integer = 0
            If commandOperList Is Nothing Then
                Return m_revl_data_list
            End If

            ' m_valid_word_cnt counts recognised tokens and m_total_word_cnt counts all tokens
            ' since the last closing token. Both are cleared again when a part closes.
            m_valid_word_cnt = 0
            m_total_word_cnt = 0
            For idx As Integer = 0 To commandOperList.Count - 1
                m_total_word_cnt = m_total_word_cnt + 1
                Dim valid As Boolean = True
                Dim operStr As String = commandOperList(idx).Trim()

                Dim operNextStr As String = ""
                ' Collects every token since the last closing token, each with a leading space.
                ' This text is replaced by the exact slice of commandDesc just before it is handed
                ' to setRevPartData.
                lastIndexDesc = lastIndexDesc + " " + operStr

                ' One-token lookahead. On the last token it stays empty, so the checks against the
                ' next token simply fail there.
                If commandOperList.Count - 1 > idx Then
                    operNextStr = commandOperList(idx + 1)
                End If

                ' When a token starts with a straight double quote and holds at least two of them,
                ' the first quote becomes Chr(-24144). The occurrence picked by containCnt becomes
                ' Chr(-24143), so the token carries the same paired quote characters as pre-marked
                ' quoted text.
                Dim containCnt As Integer = UtilString.containCount(operStr, """")
                If operStr.Trim().StartsWith("""") And containCnt >= 2 Then
                    operStr = UtilString.ReplaceFirst(operStr, """", Chr(-24144), 0)
                    operStr = UtilString.ReplaceFirst(operStr, """", Chr(-24143), containCnt)
                End If

                ' A token ending with EndOf (with or without its period) or with ConnectWith_1 to
                ' ConnectWith_3 closes the current revision part.
                If operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.EndOf.Trim()) Or _
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.EndOf.Replace(".", "").Trim()) Or _
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1.Trim()) Or _
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2.Trim()) Or _
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_3.Trim()) Then

                    ' This applies to an InnerSelect part that has no source index of its own, has
                    ' non-empty before and after content lists of equal length, and follows an
                    ' earlier part in the sentence. Such a part reuses the last source index of
                    ' the previous part, so a follow-on word replacement applies to the same
                    ' provision.
                    If (Me.m_ori_indx_data.Count = 0 AndAlso Me.m_revl_data_list.Count > 0) Then
                        If Me.m_revl_data_list(Me.m_revl_data_list.Count - 1).m_indx_desc_ori_list.Count > 0 Then
                            If m_rev_type = LawRevPartType.InnerSelect Then
                                If m_bef_cont_list.Count > 0 AndAlso (m_bef_cont_list.Count = m_aft_cont_list.Count) Then
                                    m_ori_indx_data.Add(m_revl_data_list(Me.m_revl_data_list.Count - 1).m_indx_desc_ori_list( _
                                                            m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_ori_list.Count - 1))
                                End If
                            End If
                        End If
                    End If
                    ' Finds the closing token in commandDesc so that the exact sentence slice is
                    ' passed on. InStr is 1-based and foundIndex marks where the previous slice
                    ' ended. Example: a 10-character sentence with tokens of 4 and 5 characters
                    ' gives lastIndexDesc of 11 characters, a search start of 11-5-1=5 and a match
                    ' at 6. The slice length is then 6+5-0-1=10, the whole sentence, and
                    ' foundIndex becomes 11, past the separating space.
                    If lastIndexDesc.Length > operStr.Length Then
                        Dim matchIndex As Integer = InStr(foundIndex + lastIndexDesc.Length - operStr.Length - 1, commandDesc, operStr)

                        If matchIndex > 0 And matchIndex + operStr.Length - foundIndex > 0 And (commandDesc.Length >= matchIndex + operStr.Length - foundIndex - 1) Then
                            lastIndexDesc = commandDesc.Substring(foundIndex, matchIndex + operStr.Length - foundIndex - 1)
                            '나머지 부분을 제거 
                            foundIndex = matchIndex + operStr.Length
                        End If
                    End If
                    ' The closing token itself counts as a valid word before setRevPartData reads
                    ' the counters. Everything gathered for this part is then cleared, so the next
                    ' part starts with no inherited path.
                    m_valid_word_cnt = m_valid_word_cnt + 1
                    setRevPartData(operStr, lastIndexDesc)

                    lastIndexDesc = ""
                    indexDesc = ""
                    m_valid_word_cnt = 0
                    m_total_word_cnt = 0
                    m_rev_cur_indx_data = New List(Of String)
                    m_rev_cur_type_data = New List(Of LawPartType)

                    m_rev_last_indx_data = New List(Of String)
                    m_rev_last_type_data = New List(Of LawPartType)

                ElseIf operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa1.Trim()) Or operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa2.Trim()) Then

                    ' From-particle tokens are handed to setPartRevFromWords as they are. No index
                    ' parsing happens for them.
                    setPartRevFromWords(operStr)


                ElseIf operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim()) Or
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim()) Or
                    operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim() + ",") Or '로, 로서
                     operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim() + ",") Then

                    ' To-particle tokens, with or without a trailing comma, are handed to
                    ' setPartRevToWords.
                    setPartRevToWords(operStr)

                    ' When the to-particle token also ends with ConnectWith_part1 or
                    ' ConnectWith_part2, it closes a part just as the closing branch does. It
                    ' recovers the slice the same way, with the search starting one position
                    ' later. Unlike that branch, it keeps the counters and the index paths, so the
                    ' next part can still complete its indexes from them.
                    If operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_part1.Trim()) Or operStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.ConnectWith_part2.Trim()) Then

                        Dim matchIndex As Integer = InStr(foundIndex + lastIndexDesc.Length - operStr.Length, commandDesc, operStr)
                        If matchIndex > 0 And matchIndex + operStr.Length - foundIndex > 0 And (commandDesc.Length >= matchIndex + operStr.Length - foundIndex - 1) Then
                            lastIndexDesc = commandDesc.Substring(foundIndex, matchIndex + operStr.Length - foundIndex - 1)
                            '나머지 부분을 제거 
                            foundIndex = matchIndex + operStr.Length

                        End If
                        setRevPartData(operStr, lastIndexDesc)

                        lastIndexDesc = ""
                        indexDesc = ""

                    End If
                ElseIf isIndexCommandPart(operStr) Then '이것들이 존재하지 않으면서 인덱스는 조사하도록 건너뜀
                    '인덱스부분을 추출하여 파싱 처리
                    'operStr: @제2@조의2 @제1@항 까지를 삭제한다.
                    parseIndex(operStr, commandOperList, idx, indexDesc)

                ElseIf operStr.StartsWith(DOC_COMMAND_PRESERVED_TEXT.SameAs.Trim) Then
                    '같은 의 의 의 제2조 제1항의  를 삭제한다 와 같은 경우를 처리
                    Me.m_uppr_same_indx_desc = ""


                Else
                    '추가적인 처리가 필요한 커맨드 
                    If operStr = DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim Then
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.ConnectFrom.Trim() Then
                        Dim revFromWords As String = operStr.Substring(0, operStr.IndexOf(DOC_COMMAND_PRESERVED_TEXT.ConnectFrom))
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.ConnectUntil.Trim Then
                    ElseIf (idx < commandOperList.Count - 1 AndAlso
                         commandOperList(idx + 1) = DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd) Or
                        (idx < commandOperList.Count - 1 AndAlso
                        commandOperList(idx + 1) = DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd) Or
                        (idx < commandOperList.Count - 1 AndAlso
                        commandOperList(idx + 1) = DOC_COMMAND_PRESERVED_TEXT.ConnectFrom) Then
                        ' This token is an element of a list, because the next token is
                        ' ConnectLastAnd, ConnectMidAnd or ConnectFrom. Commas are stripped, the
                        ' area is set from the token's suffix or exact area word, and the token is
                        ' added to the target indexes only when IndexParser.isIndexPattern accepts
                        ' it.
                        Dim intAreaStr As String = operStr
                        intAreaStr = intAreaStr.Replace(",", "")
                        If intAreaStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim()) Then
                            m_rev_area = LawRevPartArea.SUBL_ELSE
                        ElseIf intAreaStr.EndsWith(DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim()) Then
                            m_rev_area = LawRevPartArea.ITEM_NO
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim Then
                            m_rev_area = LawRevPartArea.PART_MAIN
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim Then
                            m_rev_area = LawRevPartArea.PART_FRNT
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim Then
                            m_rev_area = LawRevPartArea.PART_COND
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim Then
                            m_rev_area = LawRevPartArea.PART_REAR
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim Or intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim Then
                            m_rev_area = LawRevPartArea.MAIN_REAR
                        ElseIf intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim Or intAreaStr = DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim Then
                            m_rev_area = LawRevPartArea.COND_REAR
                        End If
                        If IndexParser.isIndexPattern(intAreaStr) Then
                            m_mod_indx_data.Add(intAreaStr)
                        End If

                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.TitleTail.Trim Or operStr = DOC_COMMAND_PRESERVED_TEXT.TitleTail2.Trim Or operStr = DOC_COMMAND_PRESERVED_TEXT.PartTitle Then
                        ' A title-tail word normally means the heading itself is revised (NAME).
                        ' After a position word has set m_is_pjjg_indi, the area becomes None
                        ' instead.
                        If m_is_pjjg_indi Then
                            m_rev_area = LawRevPartArea.None
                        Else
                            m_rev_area = LawRevPartArea.NAME
                        End If

                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.Title.Trim Then
                        ' The Title marker goes into both index lists as-is. makesCommandGroup
                        ' recognises it by exact match and fills the part's texts from the first
                        ' original and modified contents instead of resolving an index pattern.
                        m_rev_type = LawRevPartType.PART_REVT
                        m_rev_area = LawRevPartArea.NAME
                        m_mod_indx_data.Add(DOC_COMMAND_PRESERVED_TEXT.Title)
                        m_ori_indx_data.Add(DOC_COMMAND_PRESERVED_TEXT.Title)
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.PrePosition.Trim Then
                        '앞에"
                        m_is_pjjg_indi = True
                        ' m_is_ins_frnt records whether the insertion goes before (PrePosition) or
                        ' after (NextPosition) the indexed part. Both words also set
                        ' m_is_pjjg_indi.
                        m_is_ins_frnt = True
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.NextPosition.Trim Then
                        '다음에"
                        m_is_pjjg_indi = True
                        m_is_ins_frnt = False
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.AsBelow.Trim Then
                        ICommandAnalyzer.renewRevPart(m_rev_type, m_rev_area)
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached.Trim Then
                        m_rev_type = LawRevPartType.PART_REVT
                        m_rev_area = LawRevPartArea.None

                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim Then
                        ' A deletion word sets DEL_REVT. It replaces the area only while the area
                        ' is still Undefined, so an area named earlier, such as PART_COND, is
                        ' kept.
                        m_rev_type = LawRevPartType.DEL_REVT
                        If m_rev_area = LawRevPartArea.Undefined Then
                            m_rev_area = LawRevPartArea.None
                        End If
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.InnerSelect.Trim Then
                        m_rev_type = LawRevPartType.InnerSelect
                    ElseIf operStr = DOC_COMMAND_PRESERVED_TEXT.Creation.Trim Then
                        m_rev_type = LawRevPartType.NEW_REVT
                    Else
                        ' An "each item" phrase such as "각 호" sets the area to SUBL_ELSE when this
                        ' token or the next one contains "외의", and to ITEM_NO otherwise. Any other
                        ' unrecognised token is not counted as valid. findRevArea still runs on
                        ' every token that reaches this branch.
                        If Regex.IsMatch(operStr, "(각\s(항|호|목|세호|세목|세세호|세세목))") Then
                            If operStr.Contains("외의") Or operNextStr.Contains("외의") Then
                                m_rev_area = LawRevPartArea.SUBL_ELSE
                            Else
                                m_rev_area = LawRevPartArea.ITEM_NO
                            End If
                        Else
                            valid = False
                        End If
                        ICommandAnalyzer.findRevArea(operStr, m_rev_area, Me.m_is_multi_indi)
                    End If

                End If
                If valid Then
                    m_valid_word_cnt = m_valid_word_cnt + 1
                End If
            Next
        Catch ex As Exception
            ' The exception is only logged. The caller receives the data built before the failure.
            UtilLog.DateLog(ex)
        End Try

        Return m_revl_data_list

    End Function

#Region "커맨드내의 인덱스를 파싱 처리"
    ''' <summary>
    ''' Parses one index token and folds it into the sentence state. It extends or replaces the
    ''' current path, sets the revision type from the token's particle, and adds full index texts to
    ''' m_ori_indx_data or m_mod_indx_data depending on m_is_from_indx. It expands 까지 ranges and
    ''' substitutes (종전의 …) numbers. beforeIndexDesc is passed by reference. It carries the index
    ''' text to the next token while further index tokens follow, and is cleared when they stop.
    ''' </summary>
    Public Sub parseIndex(operStr As String, operStrList As List(Of String), curOperIdx As Integer, ByRef beforeIndexDesc As String)

        '기존 인덱스 설명 
        Dim lastIndexDesc As String = ""

        Dim nextOperStr As String = ""
        If operStrList.Count > curOperIdx + 1 Then
            nextOperStr = operStrList(curOperIdx + 1)
        End If

        ' A token ending in "((" loses one parenthesis before parsing.
        If operStr.EndsWith("((") Then
            operStr = operStr.Substring(0, operStr.Length - 1)
        End If


        ' Position tokens ending in "앞에" or "다음에" leave the state unchanged here.
        If operStr.EndsWith("앞에") Or operStr.EndsWith("다음에") Then
            Return
        ElseIf operStr.EndsWith("을") Or operStr.EndsWith("를") Or operStr.EndsWith("부터") Then
            If beforeIndexDesc.Trim().Length > 0 Then
                lastIndexDesc = beforeIndexDesc

                Dim lastIndexOper As String = beforeIndexDesc.Trim()

                If lastIndexOper.IndexOf(" ") > 0 Then
                    lastIndexOper = lastIndexOper.Substring(lastIndexOper.LastIndexOf(" ")).Trim()

                End If

                If IndexParser.getIndexLastType(lastIndexOper) >= LawPartType.JO Then
                    m_rev_type = LawRevPartType.NEW_REVT
                Else
                    m_rev_type = LawRevPartType.MOVE_REVT
                    m_is_from_indx = True
                End If
            Else
                ' With no previous index text, "부터" after "각각", or any token after "및", keeps the
                ' current type. Other tokens start a move from this index.
                If operStr.EndsWith("부터") AndAlso curOperIdx > 0 AndAlso operStrList(curOperIdx - 1).Equals("각각") Then
                    '무시
                ElseIf curOperIdx > 0 AndAlso operStrList(curOperIdx - 1).Equals("및") Then
                Else
                    '부터
                    m_rev_type = LawRevPartType.MOVE_REVT
                    m_is_from_indx = True
                End If
            End If
        ElseIf operStr.EndsWith("로") Or operStr.EndsWith("으로") Or operStr.EndsWith("로,") Or operStr.EndsWith("으로,") Then
            ' A "로" or "으로" ending, with or without a comma, marks this index as a move target, so
            ' it goes to the target list.
            m_rev_type = LawRevPartType.MOVE_REVT
            m_is_from_indx = False

        End If

        Dim currentIndexDataList As New List(Of String)
        Dim currentIndexTypeList As New List(Of LawPartType)

        Dim operStrBefore As New List(Of String)
        Dim beforeTypeList As New List(Of LawPartType)

        Dim sparratedIndexData As New List(Of String)
        Dim sparratedIndexTypeData As New List(Of LawPartType)

        Dim replacedIndexList As New List(Of String)

        Dim isStartTitle As Boolean = False

        ' indexDesc is the working copy of the token. It is rewritten below, while operStr keeps
        ' the original token for the suffix tests.
        Dim indexDesc As String = operStr

        '혹시 괄호안의 인덱스의 경우 호수를 제거하는 파싱 처리 시도
        indexDesc = indexDesc.Replace("제목 외의 부분", "제0항")

        ' Each "(종전의 …)" group is cut out of indexDesc and its inner index is saved in
        ' replacedIndexList. Example: "제3조(종전의 제2조)를" leaves indexDesc as "제3조를" and saves "제2조".
        ' If the first ")" begins a "))", the cut runs to the second parenthesis. The loop stops
        ' on an unclosed group.
        If indexDesc.Contains("(종전의 ") Then
            While indexDesc.Contains("(종전의 ")
                Dim startForm = indexDesc.IndexOf("(종전의 ")
                Dim foundIndex = UtilString.indexOf(indexDesc, ")", startForm)

                Dim tempIndexDesc = indexDesc.Substring(startForm, indexDesc.Length - startForm)

                If Not tempIndexDesc.Contains(")") Then
                    Exit While
                End If

                foundIndex = startForm + tempIndexDesc.IndexOf(")")

                If tempIndexDesc.IndexOf(")") = tempIndexDesc.IndexOf("))") Then
                    foundIndex = startForm + tempIndexDesc.IndexOf("))") + 1
                End If

                Dim tempSubIndexDesc = indexDesc.Substring(startForm, foundIndex - startForm)

                replacedIndexList.Add(tempSubIndexDesc.Replace("(종전의 ", "").Trim())

                indexDesc = indexDesc.Substring(0, startForm) + indexDesc.Substring(foundIndex + 1, indexDesc.Length - foundIndex - 1)

                ' If only an object particle remains after the cut, there is no index left to
                ' parse and the method ends.
                If indexDesc.Trim().Equals("을") Or indexDesc.Trim().Equals("를") Then
                    Return
                End If

            End While
        End If


        ' A "같은" (same) token names only the level it repeats, for example "같은 항에". The word after
        ' the last space, with any "에" removed, gives that level's type. indexDesc is then rebuilt
        ' from the last path up to and including that level. Parenthesised text is removed first
        ' so it does not hide the last word.
        If operStr.Trim().StartsWith("같은") AndAlso (currentIndexTypeList.Count = 0) Then

            Dim lastSubDocIndex As String = operStr
            '같은 제1조 제1항
            '같은 제3조 제1항 제1호의
            '"같은 제13조제4항제4호 단서 중 "제1항제4호에 따른 업무"는 "제1항제4호 및 제5호에 따른 업무"에서 "제2항제8호에 따른 업무"는 "제3항에 따른 업무" 로 한다."

            If operStr.IndexOf("(") >= 0 And UtilString.indexOf(operStr, ")", "(") > 0 Then
                lastSubDocIndex = operStr.Substring(0, operStr.IndexOf("("))
                lastSubDocIndex = lastSubDocIndex + operStr.Substring(UtilString.indexOf(operStr, ")", "(") + 1, operStr.Length - (UtilString.indexOf(operStr, ")", "(") + 1))

            End If

            Dim lastSubDocSubIndex As String = ""
            Dim lastSubDocSubIndexType As LawPartType = LawPartType.NULL

            If lastSubDocIndex.Trim().Contains(" ") Then

                lastSubDocSubIndex = lastSubDocIndex.Trim().Substring(lastSubDocIndex.Trim().LastIndexOf(" "), lastSubDocIndex.Trim().Length - lastSubDocIndex.Trim().LastIndexOf(" ")).Trim()
                If lastSubDocSubIndex.Trim().Length > 0 Then
                    If lastSubDocSubIndex.EndsWith("에") Then
                        lastSubDocSubIndex = lastSubDocSubIndex.Replace("에", "")
                    End If
                    lastSubDocSubIndexType = IndexParser.ITEM_ABBR_TYPE(lastSubDocSubIndex)
                End If

            End If


            indexDesc = ""
            ' The last path of this sentence is preferred. Only when it is empty is the last
            ' revised index of the previous command data parsed and used instead.
            If m_rev_last_type_data.Count > 0 Then
                For idx As Integer = 0 To m_rev_last_type_data.Count - 1
                    indexDesc = IndexParser.appendIndexTo(indexDesc, m_rev_last_indx_data(idx))
                    If m_rev_last_type_data(idx) = lastSubDocSubIndexType Then
                        Exit For
                    End If
                Next
            ElseIf m_revl_data_list.Count > 0 Then
                If m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_rev_list.Count > 0 Then

                    Dim m_prev_indx_data = New List(Of String)
                    Dim m_prev_indx_type_data = New List(Of LawPartType)
                    IndexParser.PARSE_ITEM_FROM_ROW(m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_rev_list( _
                        m_revl_data_list(m_revl_data_list.Count - 1).m_indx_desc_rev_list.Count - 1), m_prev_indx_data, m_prev_indx_type_data)
                    If m_prev_indx_type_data.Count > 0 Then
                        For idx As Integer = 0 To m_prev_indx_type_data.Count - 1
                            If idx >= m_prev_indx_type_data.Count Then
                                Exit For
                            End If
                            indexDesc = IndexParser.appendIndexTo(indexDesc, m_prev_indx_data(idx))

                            If m_prev_indx_type_data(idx) = lastSubDocSubIndexType Then
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

        End If

        ' A PartIndexEtcUnit token drops the last part of the current path and rebuilds the source
        ' index from the remaining parts. A space follows each part whose type lies outside
        ' PY..SSMO (편 to 세세목). Example: part A outside that band and part B inside it give "A B".
        If operStr.StartsWith(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit) AndAlso m_ori_indx_data.Count > 0 AndAlso m_rev_cur_indx_data.Count > 1 Then
            ' This removes the last part of m_rev_cur_indx_data. After parseIndex has run, this
            ' field and m_rev_last_indx_data point to the same list, so the last path loses that
            ' part too.
            m_rev_cur_indx_data.RemoveAt(m_rev_cur_indx_data.Count - 1)
            m_rev_cur_type_data.RemoveAt(m_rev_cur_type_data.Count - 1)
            Dim lastIndexPattern As String = ""
            For addedIdx As Integer = 0 To m_rev_cur_indx_data.Count - 1
                Dim tempStr As String = m_rev_cur_indx_data(addedIdx)
                lastIndexPattern = lastIndexPattern + tempStr
                If m_rev_cur_type_data.Count > addedIdx Then
                    If m_rev_cur_type_data(addedIdx) < LawPartType.PY Or m_rev_cur_type_data(addedIdx) > LawPartType.SSMO Then
                        lastIndexPattern = lastIndexPattern + " "
                    End If
                End If
            Next
            m_ori_indx_data.Clear()
            m_ori_indx_data.Add(lastIndexPattern)

            ' When the last path still has at least two parts, it also replaces the target list,
            ' and the method returns without updating the paths. With fewer parts, only the source
            ' list is rebuilt.
            If m_rev_last_indx_data.Count > 1 AndAlso m_rev_last_type_data.Count > 1 Then

                lastIndexPattern = ""

                For addedIdx As Integer = 0 To m_rev_last_indx_data.Count - 1
                    Dim tempStr As String = m_rev_last_indx_data(addedIdx)
                    lastIndexPattern = lastIndexPattern + tempStr
                    If m_rev_last_type_data.Count > addedIdx Then
                        If m_rev_last_type_data(addedIdx) < LawPartType.PY Or m_rev_last_type_data(addedIdx) > LawPartType.SSMO Then
                            lastIndexPattern = lastIndexPattern + " "
                        End If
                    End If
                Next

                m_mod_indx_data.Clear()
                m_mod_indx_data.Add(lastIndexPattern)
                Return
            End If
        Else

            '인덱스를 표시 문자열을 나누고
            '본문, 제목, 제목 외의부분 문자등을 추출 예) 제1조 제1항제0호 본문
            Dim parsedIndexData As New List(Of String)
            Dim parsedIndexTypeData As New List(Of LawPartType)
            ' Splits the index text into typed parts. Text that yields no parts is kept whole as
            ' one NULL-typed part, so the steps below always have at least one part to work with.
            IndexParser.PARSE_ITEM_FROM_ROW(indexDesc, parsedIndexData, parsedIndexTypeData)
            If parsedIndexData.Count = 0 Then
                parsedIndexData.Add(indexDesc)
                parsedIndexTypeData.Add(LawPartType.NULL)
            End If

            ' Keeps the leading parts of the current path until one has the same type as the new
            ' first part, then appends the new parts. Example: current [제2조, 제1항, 제3호] and new
            ' "제4호" give [제2조, 제1항, 제4호]. A NULL first type never stops the loop, so the whole
            ' current path is kept as the prefix.
            For addedIdx As Integer = 0 To m_rev_cur_type_data.Count - 1
                If m_rev_cur_type_data(addedIdx) = parsedIndexTypeData(0) And Not (parsedIndexTypeData(0) = LawPartType.NULL) Then
                    Exit For
                End If
                If m_rev_cur_indx_data.Count > addedIdx Then
                    currentIndexDataList.Add(m_rev_cur_indx_data(addedIdx))
                    currentIndexTypeList.Add(m_rev_cur_type_data(addedIdx))
                End If
            Next

            currentIndexDataList.AddRange(parsedIndexData)
            currentIndexTypeList.AddRange(parsedIndexTypeData)

            ' Parts in the Pjjg band (편 to 관, PY up to JO) are appended to m_uppr_pjjg_desc. This accumulates over the
            ' sentence and is reset only by parseCommand.
            If currentIndexTypeList IsNot Nothing AndAlso currentIndexTypeList.Count > 0 AndAlso currentIndexTypeList(0) < LawPartType.JO AndAlso currentIndexTypeList(0) >= LawPartType.PY AndAlso _
                (indexDesc.Trim().EndsWith("에") Or currentIndexTypeList(currentIndexTypeList.Count - 1) >= LawPartType.JO) Then
                ' Only the leading band parts (types from PY up to, but not including, JO) are
                ' appended. Deeper parts stay out of m_uppr_pjjg_desc.
                For addedIdx As Integer = 0 To currentIndexTypeList.Count - 1
                    If currentIndexTypeList(addedIdx) < LawPartType.JO AndAlso currentIndexTypeList(addedIdx) >= LawPartType.PY AndAlso currentIndexDataList.Count > addedIdx Then
                        m_uppr_pjjg_desc += currentIndexDataList(addedIdx)
                    End If
                Next
            End If

            '종전의 인덱스로 치환
            For Each replacedIndex As String In replacedIndexList
                ' Each saved (종전의 …) index replaces the parts of the path with matching types, in
                ' order. Example: path [제3조, 제1항] with saved "제2조" becomes [제2조, 제1항], so the
                ' lookup uses the former numbering.
                Dim replacedData As New List(Of String)
                Dim replacedTypeData As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(replacedIndex, replacedData, replacedTypeData)
                Dim replacedIdx As Integer = 0
                For addedIdx As Integer = 0 To currentIndexTypeList.Count - 1
                    If replacedIdx >= replacedTypeData.Count Then
                        Exit For
                    End If
                    If replacedTypeData.Count > replacedIdx AndAlso replacedData.Count > replacedIdx AndAlso currentIndexTypeList.Count > addedIdx AndAlso currentIndexTypeList(addedIdx) = replacedTypeData(replacedIdx) Then
                        currentIndexDataList(addedIdx) = replacedData(replacedIdx)
                        replacedIdx = replacedIdx + 1
                    End If
                Next
            Next

            ' isStartTitle is set when the path starts at JO or deeper, that is, at an article
            ' rather than at a 편 to 관 heading.
            If currentIndexTypeList IsNot Nothing AndAlso currentIndexTypeList.Count > 0 AndAlso currentIndexTypeList(0) >= LawPartType.JO Then
                isStartTitle = True
            End If


            '인덱스 파싱, 인덱스의 처리과정은 다음과 같다.
            'A. " “ 따옴표로 시작되는 경우 중첩되지 않게 처리
            'B. operStr에 인덱스를 찾은 곳에서 중첩된 인덱스 처리 "제1조 제1항 제0호 제1조제1항제2호 본문"

            If operStr.EndsWith("에") And isStartTitle Then
                ' A token ending in "에" that starts at an article is joined to the carried text,
                ' and the (종전의 …) groups are cut out again on the joined string. If the next token
                ' names an area (각 항, 본문, 단서 and so on), the index is final. Otherwise
                ' currentIndexDataList is emptied, the method stops at the count check below, and
                ' the index lives on only through beforeIndexDesc.
                indexDesc = beforeIndexDesc.Trim() + operStr

                indexDesc = indexDesc.Replace("제목 외의 부분", "제0항")
                If indexDesc.Contains("(종전의 ") Then
                    While indexDesc.Contains("(종전의 ")
                        Dim foundFormIndex = indexDesc.IndexOf("(종전의 ")

                        Dim foundIndex = UtilString.indexOf(indexDesc, ")", foundFormIndex)
                        Dim tempStr = indexDesc.Substring(foundFormIndex, indexDesc.Length - foundFormIndex)

                        If Not tempStr.Contains(")") Then
                            Exit While
                        End If

                        foundIndex = foundFormIndex + tempStr.IndexOf(")")

                        If tempStr.IndexOf(")") = tempStr.IndexOf("))") Then
                            foundIndex = foundFormIndex + tempStr.IndexOf("))") + 1
                        End If

                        Dim tempSubStr = indexDesc.Substring(foundFormIndex, foundIndex - foundFormIndex)
                        replacedIndexList.Add(tempSubStr.Replace("(종전의 ", "").Trim())

                        indexDesc = indexDesc.Substring(0, foundFormIndex) + indexDesc.Substring(foundIndex + 1, indexDesc.Length - foundIndex - 1)

                    End While
                End If

                If Regex.IsMatch(nextOperStr, "((각\s(항|호|목|세호|세목|세세호|세세목))|본문|단서|전단|후단|제목)") Then

                    isStartTitle = False
                Else
                    IndexParser.PARSE_ITEM_FROM_ROW(indexDesc, sparratedIndexData, sparratedIndexTypeData)

                    currentIndexDataList = New List(Of String)
                    operStrBefore = New List(Of String)
                End If
                ' Any index ending in "에" at article level places the later indexes on the target
                ' side.
                m_is_from_indx = False


            Else
                '같은을 선처리 '같은 제1조의 제1항의 ...
                If operStr.Trim().StartsWith("같은") AndAlso (currentIndexTypeList.Count = 0) Then

                    ' This variant takes the level from the whole trimmed token and prefixes the
                    ' matching part of the last path only when that level is recognised. An
                    ' unknown level adds nothing.
                    Dim lastSubDocIndex As String = ""
                    '"같은 제13조제4항제4호 단서 중 "제1항제4호에 따른 업무"는 "제1항제4호 및 제5호에 따른 업무"에서 "제2항제8호에 따른 업무"는 "제3항에 따른 업무" 로 한다."
                    Dim lastSubDocSubIndexType As LawPartType = LawPartType.NULL

                    If operStr.Trim().Contains(" ") Then
                        lastSubDocIndex = operStr.Trim().Substring(operStr.Trim().LastIndexOf(" "), operStr.Trim().Length - operStr.Trim().LastIndexOf(" ")).Trim()
                        If lastSubDocIndex.Trim().Length > 0 Then
                            lastSubDocSubIndexType = IndexParser.ITEM_ABBR_TYPE(lastSubDocIndex)
                        End If
                    End If

                    If lastSubDocSubIndexType <> LawPartType.NULL Then
                        For idx As Integer = 0 To m_rev_last_type_data.Count - 1
                            If m_rev_last_indx_data.Count > idx Then
                                currentIndexDataList.Add(m_rev_last_indx_data(idx))
                            End If
                            currentIndexTypeList.Add(m_rev_last_type_data(idx))
                            If m_rev_last_type_data(idx) = lastSubDocSubIndexType Then
                                Exit For
                            End If
                        Next

                    End If
                End If


            End If


            '필요한 재처리논리1
            '제1조제1항 => (종전의 제 1조 제2항의 제4조제1항제1호의2 중 )"자, 타 또는 검찰이, 경찰서장은"을
            '(종전의 제38조제1항제13호의2 중 )"자, 타 또는 검찰이, 경찰서장은"을 
            '제38조제1항제13호의2의 자, 타 또는 검찰이, 경찰서장은을 
            '파싱필요 : 
            '(1. "종전의 제38조제1항제13호의2 중 " "  까지로 "제38조제1항제13호의2"의 자, 타 또는 검찰이, 경찰서장은
            '(2. "자, 타 또는 검찰이, 경찰서장은" 까지를(로) "검찰총장, 군검찰총장,경찰청장"으로 + 


            If isIndexCommandPart(nextOperStr) Or nextOperStr.Trim() = DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim Then
                ' Runs when the next token is another index or the final "and". The carried text
                ' is extended so the next token can complete its index from it.
                Dim oldIndexTypeList As New List(Of LawPartType)
                Dim oldIndexDataList As New List(Of String)
                Dim currentIndexDataList2 As List(Of String) = New List(Of String)
                Dim currentIndexTypeList2 As List(Of LawPartType) = New List(Of LawPartType)

                IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, oldIndexDataList, oldIndexTypeList)
                IndexParser.PARSE_ITEM_FROM_ROW(indexDesc, currentIndexDataList2, currentIndexTypeList2)

                '중복해서 들어가는 부분
                '종전의 제4조 제1항 제1호의 2의 경우 첫번째 호에 해당하는 부분을 제거
                If oldIndexTypeList.Count > 0 And currentIndexTypeList2.Count > 0 AndAlso
                    oldIndexTypeList(oldIndexTypeList.Count - 1) >= LawPartType.PY AndAlso oldIndexTypeList(oldIndexTypeList.Count - 1) <= LawPartType.SSMO AndAlso
                    currentIndexTypeList2(currentIndexTypeList2.Count - 1) >= LawPartType.PY AndAlso currentIndexTypeList2(currentIndexTypeList2.Count - 1) <= LawPartType.SSMO Then

                    ' When both the old and the new text end in a band part (PY to SSMO), the old
                    ' parts before the new first type are kept. Band parts are joined without a
                    ' space and others are followed by one, then the new text is appended.
                    ' Example: "제4조제1항제1호" followed by "제2호" gives "제4조제1항제2호".
                    beforeIndexDesc = ""
                    For addedIdx As Integer = 0 To oldIndexTypeList.Count - 1
                        If oldIndexTypeList(addedIdx) = currentIndexTypeList2(0) Then
                            Exit For
                        End If
                        If oldIndexDataList.Count > addedIdx Then
                            If oldIndexTypeList(addedIdx) >= LawPartType.PY And oldIndexTypeList(addedIdx) <= LawPartType.SSMO Then
                                beforeIndexDesc += oldIndexDataList(addedIdx)
                            Else
                                beforeIndexDesc += oldIndexDataList(addedIdx) + " "
                            End If

                        End If

                    Next

                    beforeIndexDesc = beforeIndexDesc + indexDesc
                Else
                    beforeIndexDesc = beforeIndexDesc.Trim() + " " + indexDesc
                End If


            Else
                ' The next token is not part of an index, so nothing is carried forward.
                beforeIndexDesc = ""
            End If


            Dim isIndexChecked As Boolean = False

            ' Previous path parts are collected until one matches the new path's last type.
            ' Collection is skipped only when the new path starts at JO (조) or deeper and the
            ' previous one starts in the Pjjg band.
            If currentIndexTypeList Is Nothing OrElse currentIndexTypeList.Count <= 0 OrElse currentIndexTypeList(0) < LawPartType.JO OrElse _
                m_rev_last_type_data.Count <= 0 OrElse m_rev_last_type_data(0) >= LawPartType.JO OrElse m_rev_last_type_data(0) < LawPartType.PY Then
                ' Previous parts gathered here also build lastIndexDesc. The range expansion below
                ' puts that text in front of each sibling's own index text.
                For addedIdx As Integer = 0 To m_rev_last_type_data.Count - 1
                    Dim lastIndexType As LawPartType = m_rev_last_type_data(addedIdx)
                    If currentIndexTypeList.Count > 0 AndAlso lastIndexType = currentIndexTypeList(currentIndexTypeList.Count - 1) Then
                        '상위인덱스 존재
                        isIndexChecked = True
                        Exit For
                    End If
                    If m_rev_last_indx_data.Count > addedIdx Then
                        lastIndexDesc = lastIndexDesc + m_rev_last_indx_data(addedIdx)
                        operStrBefore.Add(m_rev_last_indx_data(addedIdx))
                        beforeTypeList.Add(lastIndexType)
                    End If
                Next
            End If

            ' No new parts means there is nothing to record. This includes the deferred "에" case
            ' above.
            If currentIndexDataList.Count = 0 Then
                Return
            End If

            ' The full path is the previous parts before the type of the new first part, followed
            ' by the new parts. Example: previous [제2조, 제1항] and new [제3항] give [제2조, 제3항].
            Dim prevIndxList As List(Of String) = operStrBefore
            Dim prevTypeList As List(Of LawPartType) = beforeTypeList

            operStrBefore = New List(Of String)
            beforeTypeList = New List(Of LawPartType)

            For addedIdx As Integer = 0 To prevTypeList.Count - 1
                If prevTypeList(addedIdx) = currentIndexTypeList(0) Then
                    Exit For
                End If
                If prevIndxList.Count > addedIdx Then
                    operStrBefore.Add(prevIndxList(addedIdx))
                    beforeTypeList.Add(prevTypeList(addedIdx))
                End If
            Next

            operStrBefore.AddRange(currentIndexDataList)
            beforeTypeList.AddRange(currentIndexTypeList)

            ' A 까지 token closes a range. Its start is the last path and its end is the path just
            ' built. Each node between them is emitted as its own index.
            If operStr.Trim().EndsWith("까지") Or operStr.Trim().EndsWith("까지를") Or operStr.Trim().EndsWith("까지로") Then

                Dim oldIndexPatternList As New List(Of String)
                If m_is_from_indx Then
                    For Each strItem As String In m_rev_last_indx_data
                        oldIndexPatternList.Add(strItem)
                    Next
                Else
                    For Each strItem As String In m_rev_last_indx_data
                        oldIndexPatternList.Add(strItem)
                    Next
                End If


                Dim lawPartData As LawPart = Nothing

                Dim modLawPartData As LawPart = Nothing

                ' When the current law list is present, both ends are looked up in it. The start
                ' is taken from the last path and the end from the new full path.
                If m_curr_law_data IsNot Nothing Then
                    lawPartData = DiffUtils.getLawPart(m_curr_law_data, oldIndexPatternList, True, False, False)

                    oldIndexPatternList = New List(Of String)

                    For Each temp In operStrBefore
                        oldIndexPatternList.Add(temp)
                    Next

                    modLawPartData = DiffUtils.getLawPart(m_curr_law_data, oldIndexPatternList, True, False, False)
                End If


                Dim targetLawiList As New List(Of LawPart)

                ' Only the side being filled is cleared. Sources are cleared for a from-range and
                ' targets for a to-range.
                If m_is_from_indx Then
                    m_ori_indx_data = New List(Of String)
                Else
                    m_mod_indx_data = New List(Of String)
                End If


                If lawPartData IsNot Nothing And modLawPartData IsNot Nothing Then

                    ' The walk covers the siblings of the start node: its parent's children, or
                    ' the top-level list when the node has no parent.
                    If lawPartData IsNot Nothing AndAlso lawPartData.m_pppp_lawi IsNot Nothing Then
                        targetLawiList = lawPartData.m_pppp_lawi.m_child_list

                    ElseIf m_curr_law_data IsNot Nothing Then
                        targetLawiList = m_curr_law_data
                    End If

                    Dim addStr As String = ""
                    Dim isIdxStartOn As Boolean = False

                    If m_curr_law_data IsNot Nothing Then
                        ' Walking starts at the start node and stops after the end node. Each
                        ' node's index text goes to the list matching the node's state. A current
                        ' node goes to the sources and, for a to-range, its connected revised node
                        ' goes to the targets. A non-current node goes to the targets and, for a
                        ' from-range, its connected node goes to the sources. A node without a
                        ' connection is used on both sides.
                        For Each lawiListData As LawPart In targetLawiList
                            If lawiListData.compare(lawPartData, False) = 0 Then
                                isIdxStartOn = True
                            End If

                            If isIdxStartOn Then
                                addStr = lastIndexDesc + IndexParser.getLawIndexDesc(lawiListData, False, False)
                                Dim addStrAr As List(Of String) = UtilString.getMatches(addStr, PatternDefined.INDX_TEXT_PTTN)
                                Dim tgtPjjgLaw As LawPart = DiffUtils.getLawPart(m_curr_law_data, addStrAr, False, False, False)
                                If tgtPjjgLaw.m_is_curr Then
                                    m_ori_indx_data.Add(addStr)
                                    If Not m_is_from_indx Then
                                        If tgtPjjgLaw.m_conn_lawi IsNot Nothing Then
                                            m_mod_indx_data.Add(lastIndexDesc + IndexParser.getLawIndexDesc(tgtPjjgLaw.m_conn_lawi, False, False))
                                        Else
                                            m_mod_indx_data.Add(addStr)
                                        End If
                                    End If
                                Else
                                    m_mod_indx_data.Add(addStr)
                                    If m_is_from_indx Then
                                        If tgtPjjgLaw.m_conn_lawi IsNot Nothing Then
                                            m_ori_indx_data.Add(lastIndexDesc + IndexParser.getLawIndexDesc(tgtPjjgLaw.m_conn_lawi, False, False))
                                        Else
                                            m_ori_indx_data.Add(addStr)
                                        End If
                                    End If
                                End If
                            End If

                            If lawiListData.compare(modLawPartData, False) = 0 Then
                                Exit For
                            End If
                        Next
                    End If
                Else
                    '변경된 노드 찾기실패
                    Dim beforeIndxPattern As String = ""
                    ' When either end cannot be found, the range is built from index text. The
                    ' last path without its final part becomes the common prefix, joined to the
                    ' last final part and to the new final part.
                    ' IndexParser.getIndexDescFromToList supplies the entries in between.
                    If m_rev_last_indx_data.Count > 1 Then
                        For idx As Integer = 0 To m_rev_last_indx_data.Count - 2
                            beforeIndxPattern = beforeIndxPattern + m_rev_last_indx_data(idx)
                        Next
                    End If
                    Dim oriIndxPattern As String = ""
                    Dim modIndxPattern As String = ""

                    If m_rev_last_indx_data.Count > 0 Then
                        oriIndxPattern = IndexParser.appendIndexTo(beforeIndxPattern, m_rev_last_indx_data(m_rev_last_indx_data.Count - 1))
                    End If

                    If operStrBefore.Count > 0 Then
                        modIndxPattern = IndexParser.appendIndexTo(beforeIndxPattern.Trim(), operStrBefore(operStrBefore.Count - 1))
                    End If

                    Dim indxDataList As List(Of String) = IndexParser.getIndexDescFromToList(oriIndxPattern, modIndxPattern)
                    For Each oriIndxPtt As String In indxDataList
                        ' Range entries skip the sources when the token ends in "까지로", and skip
                        ' the targets when the next token is "각각" or the token ends in "까지를".
                        If Not m_ori_indx_data.Contains(oriIndxPtt) And Not operStr.Trim().EndsWith("까지로") Then
                            m_ori_indx_data.Add(oriIndxPtt)
                        End If

                        If Not m_mod_indx_data.Contains(oriIndxPtt) And Not nextOperStr.Trim().Equals("각각") And Not operStr.Trim().EndsWith("까지를") Then
                            m_mod_indx_data.Add(oriIndxPtt)
                        End If
                    Next
                End If

            Else
                ' An index that only leads into the next token is not recorded. This covers an
                ' article-level "에" token, and a "같은 …에" token followed by a token that parses
                ' into index parts.
                Dim isChkContinueIndx As Boolean = False
                If operStr.EndsWith("에") And isStartTitle Then
                    isChkContinueIndx = True
                End If

                '같은을 후처리 '같은 제1조의 제1항에서 ...
                If operStr.StartsWith("같은") AndAlso operStr.EndsWith("에") AndAlso operStrList.Count > curOperIdx + 1 Then
                    Dim sparratedNextData As New List(Of String)
                    Dim sparratedNextTypeData As New List(Of LawPartType)
                    IndexParser.PARSE_ITEM_FROM_ROW(nextOperStr, sparratedNextData, sparratedNextTypeData)
                    If sparratedNextData.Count > 0 Then
                        isChkContinueIndx = True
                    End If
                End If

                If Not isChkContinueIndx Then

                    ' Joins the path. Two neighbouring band parts (PY to SSMO) are concatenated
                    ' directly and any other pair is separated by a space. Example: [제2조, 제1항]
                    ' gives "제2조제1항".
                    Dim addStr As String = ""
                    For addedIdx As Integer = 0 To operStrBefore.Count - 1
                        Dim resultStr As String = operStrBefore(addedIdx)
                        If beforeTypeList.Count > addedIdx And addedIdx > 0 Then
                            If (beforeTypeList(addedIdx - 1) >= LawPartType.PY And beforeTypeList(addedIdx - 1) <= LawPartType.SSMO) And
                                (beforeTypeList(addedIdx) >= LawPartType.PY And beforeTypeList(addedIdx) <= LawPartType.SSMO) Then
                                addStr = addStr + resultStr
                            Else
                                addStr = addStr + " " + resultStr
                            End If
                        Else
                            addStr = addStr + resultStr
                        End If
                    Next

                    If addStr.Trim().Length > 0 Then
                        ' Entries that the new text contains, such as an earlier "제2조" when
                        ' "제2조제1항" arrives, are removed before it is added. This keeps only the
                        ' most specific index on each side, with no duplicates.
                        If m_is_from_indx Then
                            For i As Integer = m_ori_indx_data.Count - 1 To 0 Step -1
                                If addStr.Contains(m_ori_indx_data(i)) Then
                                    m_ori_indx_data.RemoveAt(i)
                                End If
                            Next
                            If Not m_ori_indx_data.Contains(addStr) Then
                                m_ori_indx_data.Add(addStr)
                            End If
                        Else
                            For i As Integer = m_mod_indx_data.Count - 1 To 0 Step -1
                                If addStr.Contains(m_mod_indx_data(i)) Then
                                    m_mod_indx_data.RemoveAt(i)
                                End If
                            Next
                            If Not m_mod_indx_data.Contains(addStr) Then
                                m_mod_indx_data.Add(addStr)
                            End If
                        End If

                    End If
                End If

            End If

            ' The current and last paths now refer to the same list object. They stay shared until
            ' parseCommand gives each a new list.
            m_rev_cur_indx_data = operStrBefore
            m_rev_cur_type_data = beforeTypeList

            m_rev_last_indx_data = operStrBefore
            m_rev_last_type_data = beforeTypeList


            ' After an object particle, the indexes that follow in the sentence are move targets.
            If operStr.EndsWith("을") Or operStr.EndsWith("를") Then
                '제1조 제1항 중 제2항을 제3항으로 하고 제4항부터 제6항까지를 각각 제5항부터 제7항까지로 하며,
                m_is_from_indx = False

            End If

        End If

    End Sub
#End Region


#Region "커맨드 생성"

    '삭제의 경우 		
    'RevRartCommandData => Group
    '변경의 경우 
    '제1조 제2항 제1호  중 "검찰서장ㆍ군검찰부장"을 "검찰총장·검찰부장·군검찰부장""으로 하고  제4조 제1항부터 제5항까지 각각 개정하는 경우
    '→ table단위로 별도 처리해야 하고 변경된 내역 중 현행에 값이 있는 것을 추가시키는 조건이 필요

    'OCR AREA
    '일부금액에 대해서 색인은 다음과 같다.
    ' @제0조 @제1항  →  @제1표 @주   =>  @제0조 @제1항      @제2표 
    '  @제1호        @가목          @제1호        @라목 
    '                 @나목          @제2호        @가목 

    ' @제2표  * * *는 달라 진다.  => (제2호까지)5년       (제2호까지)15년 (초과 1년마다 4년 추가) 
    '  @제3호        @가목          @제1호        @라목 
    '                @나목           @나목             
    'when operation is only 호, 목 
    '              @가목         @제3조 제2항 제1호
    'when operation is Big Part;
    '본문 : 제1조 제2항 제1호

    '  @제4조 제2항 제3호 중 "부처의 장은"을 "관계 부처의 장은"으로 하고, 
    '          '부처의 (장은 => 관계 부처의 장은)
    '          '다시 분리 하여 보면, "관계 부처의 장은"으로 하고, {제0조 제2항 제0호 중 "부처의 장은"을 "관계 부처의 장은"으로 하고} @제4조  @제2항  @제3호 


    Public Overrides Sub makesCommandGroup(ByRef revGroup As RevCommandGroup, currentLawList As List(Of LawPart), revisionLawList As List(Of LawPart), RevRartCommandData As RevRartCommandData)
        ' Indexes are resolved from the original list by default. Creation and insertion switch to
        ' the revised list, because the new parts exist only in the revised text.
        Dim splitedIdxList As List(Of String) = RevRartCommandData.m_indx_desc_ori_list

        ' Nothing is added to the group when the original index list is empty. This holds even for
        ' creations that would read the revised list.
        If RevRartCommandData.m_indx_desc_ori_list.Count > 0 Then

            Dim RevCommandPart As New RevCommandPart

            ' The verb in lastOperStr overrides the parsed type. Deletion words give DEL_REVT, and
            ' creation or insertion words give NEW_REVT.
            If RevRartCommandData.lastOperStr.Contains("삭제") Then
                RevRartCommandData.m_rev_type = LawRevPartType.DEL_REVT
            ElseIf (RevRartCommandData.lastOperStr.Contains("신설") Or RevRartCommandData.lastOperStr.Contains("삽입")) Then
                RevRartCommandData.m_rev_type = LawRevPartType.NEW_REVT
                splitedIdxList = RevRartCommandData.m_indx_desc_rev_list
            End If
            If RevRartCommandData.m_rev_area = LawRevPartArea.Undefined Then
                RevRartCommandData.m_rev_area = LawRevPartArea.None
            End If
            RevCommandPart.m_indx_desc_list = New List(Of String)

            RevCommandPart.m_rev_type = RevRartCommandData.m_rev_type
            RevCommandPart.m_rev_area = RevRartCommandData.m_rev_area

            ' These law lists are assigned by reference. Adding to the part's next-list below also
            ' adds to the command data's list when that list exists.
            RevCommandPart.m_next_curr_law_list = RevRartCommandData.m_next_curr_law_list
            RevCommandPart.m_prev_curr_law_list = RevRartCommandData.m_prev_curr_law_list

            ' m_uppr_pjjg_desc comes from the instance, so it reflects the last sentence parsed by
            ' this analyzer.
            RevCommandPart.m_uppr_pjjg_desc = Me.m_uppr_pjjg_desc
            RevCommandPart.m_rev_indi = RevRartCommandData.m_revl_indi

            RevCommandPart.m_doc_type = CommandDocumentType.OCRContents

            If RevRartCommandData.lastOperStr.Contains("삽입") _
                AndAlso (RevRartCommandData.ModifiedContList IsNot Nothing And RevRartCommandData.ModifiedContList.Count > 0) Then

                '삽입의 경우 단순신설되는 내용이 한줄혹은 짧은 표단위로 수정되기 때문에 현행데이터는 등록되지 않고 개정데이터만이 등록된다.
                '@제100조의2 @제4항부터 @제8항까지를 각각 @제5항부터 @제9항까지로 하며, @제4항 및 @제5항을 각각 다음과 같이 신설한다.
                RevCommandPart.m_revv_data = RevRartCommandData.ModifiedContList(0)


            End If

            ' The Title marker is used as its only pattern. Any other text is split into index
            ' patterns by UtilString.getIndexPatternMatches.
            For Each indx_desc As String In splitedIdxList
                Dim offArticalIndexList As New List(Of String)
                If indx_desc.Equals(DOC_COMMAND_PRESERVED_TEXT.Title) Then
                    If Not offArticalIndexList.Contains(DOC_COMMAND_PRESERVED_TEXT.Title) Then
                        offArticalIndexList.Add(DOC_COMMAND_PRESERVED_TEXT.Title)
                    End If
                Else
                    offArticalIndexList = UtilString.getIndexPatternMatches(indx_desc)
                End If

                '개정의 경우
                '부칙 제3조는 ...
                '  제7조의2제3항, 제4항부터 제11항까지, 제10조, 제11조, 제12조제1항부터 제3항까지, 제13조, 제14조, 
                '  제14조의2, 제15조, 제16조제1항부터 제5항까지 및 제20조를 각각 다음과 같이 한다.
                '신설의 경우 
                '부칙 제3조는 다음과 같이 신설한다.

                Dim lawPartData As LawPart = Nothing
                If currentLawList IsNot Nothing Then
                    ' Create looks in the revised list and discards 편 to 관 nodes (PY up to JO), leaving them
                    ' unresolved. Both lookups are skipped when currentLawList is Nothing.
                    If RevRartCommandData.m_rev_type = LawRevPartType.NEW_REVT Then
                        lawPartData = DiffUtils.getLawPart(revisionLawList, offArticalIndexList, False, False, False)
                        If lawPartData IsNot Nothing AndAlso lawPartData.m_indx_type >= LawPartType.PY AndAlso _
                                                        lawPartData.m_indx_type < LawPartType.JO Then
                            lawPartData = Nothing
                        End If
                    Else
                        lawPartData = DiffUtils.getLawPart(currentLawList, offArticalIndexList, False, False, False)
                    End If
                End If
                ' A part outside a 별표 is not the one named: over the body's lists getLawPart drops the "별표 N" label and
                ' finds the body's 호 ("별표 1 제2호" as 제2조제2호). The part is left to CommandATMapper, which seeks it in the 별표.
                If lawPartData IsNot Nothing AndAlso lawPartData.getRootLaw.m_indx_type <> LawPartType.NAME_AT Then
                    lawPartData = Nothing
                End If

                ' A Title index turns the part into a PART_REVT. Empty texts are filled from the
                ' first original and modified contents, and the resolved node, if any, is added to
                ' the current list.
                If indx_desc.Equals(DOC_COMMAND_PRESERVED_TEXT.Title) Then
                    '제목의 경우 항의 앞에있는 제목임.
                    RevCommandPart.m_rev_type = LawRevPartType.PART_REVT
                    If RevCommandPart.m_curr_data Is Nothing OrElse RevCommandPart.m_curr_data.Trim().Length = 0 Then
                        If RevRartCommandData.OriginalContList.Count > 0 Then
                            RevCommandPart.m_curr_data = RevRartCommandData.OriginalContList(0)
                        End If
                    End If
                    If RevCommandPart.m_revv_data Is Nothing OrElse RevCommandPart.m_revv_data.Trim().Length = 0 Then
                        If RevRartCommandData.ModifiedContList.Count > 0 Then
                            RevCommandPart.m_revv_data = RevRartCommandData.ModifiedContList(0)
                        End If
                    End If

                    If lawPartData IsNot Nothing Then
                        If Not RevCommandPart.m_curr_law_list.Contains(lawPartData) Then
                            RevCommandPart.m_curr_law_list.Add(lawPartData)
                        End If
                    End If
                End If


                ' For a creation, the node returned by DiffUtils.getPreviousLawPart for this index
                ' in the revised list is stored as a neighbour in m_next_curr_law_list. This is
                ' skipped when currentLawList is Nothing.
                If RevRartCommandData.lastOperStr.Contains("신설") Then
                    If RevCommandPart.m_next_curr_law_list Is Nothing Then
                        RevCommandPart.m_next_curr_law_list = New List(Of LawPart)
                    End If
                    If currentLawList IsNot Nothing Then
                        Dim prevLawPartData As LawPart = DiffUtils.getPreviousLawPart(revisionLawList, indx_desc)
                        If Not prevLawPartData Is Nothing Then
                            If Not RevCommandPart.m_next_curr_law_list.Contains(prevLawPartData) Then
                                RevCommandPart.m_next_curr_law_list.Add(prevLawPartData)
                            End If
                        End If
                    End If
                End If

                ' A current node with a connected revised node is replaced by that revised node
                ' before routing. Move and delete branches may switch back when the node is not
                ' current.
                If Not lawPartData Is Nothing Then
                    If lawPartData.m_is_curr And Not lawPartData.m_conn_lawi Is Nothing Then
                        lawPartData = lawPartData.m_conn_lawi
                    End If

                    If RevRartCommandData.m_rev_type = LawRevPartType.InnerSelect And Not lawPartData.m_ctxt_cont Is Nothing Then

                        ' For a word replacement at article level, the first child is recorded
                        ' instead of the article. This happens when the original text is absent
                        ' from the article's own text, the article is an IndexCode context, its
                        ' first child has no parenthesised symbol and the area is not NAME. A
                        ' creation with area None records nothing.
                        If Not RevRartCommandData.OriginalContList Is Nothing AndAlso
                            RevRartCommandData.OriginalContList.Count > 0 AndAlso
                            Not lawPartData.m_ctxt_cont.Contains(RevRartCommandData.OriginalContList(0)) AndAlso
                            lawPartData.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso
                            lawPartData.m_indx_type = LawPartType.JO AndAlso
                            Not lawPartData.m_child_list Is Nothing AndAlso
                            lawPartData.m_child_list.Count > 0 AndAlso
                            Not lawPartData.m_child_list.Item(0).m_is_indx_symb_prn AndAlso
                            RevRartCommandData.m_rev_area <> LawRevPartArea.NAME Then
                            '부칙을 제외하는 코드

                            Dim flag As Integer = If(Not lawPartData.m_child_list.Item(0) Is Nothing AndAlso _
                                                     Not RevCommandPart.m_revv_law_list.Contains(lawPartData.m_child_list.Item(0)), 1, 0) _
                                                    And If(Not (RevCommandPart.m_rev_type = LawRevPartType.NEW_REVT And RevCommandPart.m_rev_area = LawRevPartArea.None), 1, 0)


                            If flag Then
                                RevCommandPart.m_revv_law_list.Add(lawPartData.m_child_list.Item(0))
                            End If

                        ElseIf (RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT) Or (RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT) Or (RevRartCommandData.m_rev_type = LawRevPartType.ItemMoveCopy) Then
                            If Not lawPartData.m_is_curr AndAlso Not lawPartData.m_conn_lawi Is Nothing Then
                                lawPartData = lawPartData.m_conn_lawi
                            End If
                            If Not lawPartData Is Nothing AndAlso Not RevCommandPart.m_curr_law_list.Contains(lawPartData) Then
                                RevCommandPart.m_curr_law_list.Add(lawPartData)
                            End If
                        Else
                            ' Any other InnerSelect node goes to the revised list, except for a
                            ' creation whose area is None.
                            If lawPartData.m_is_curr = True AndAlso Not lawPartData.m_conn_lawi Is Nothing Then
                                lawPartData = lawPartData.m_conn_lawi
                            End If
                            If Not lawPartData Is Nothing And Not RevCommandPart.m_revv_law_list.Contains(lawPartData) And Not (RevCommandPart.m_rev_type = LawRevPartType.NEW_REVT And RevCommandPart.m_rev_area = LawRevPartArea.None) Then
                                RevCommandPart.m_revv_law_list.Add(lawPartData)
                            End If
                        End If

                    ElseIf RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Or RevRartCommandData.m_rev_type = LawRevPartType.DEL_REVT Or _
                        RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Or RevRartCommandData.m_rev_type = LawRevPartType.ItemMoveCopy Then

                        ' Outside InnerSelect, moves, deletions and item copies record the current
                        ' node. Every other type records the revised node.
                        If Not lawPartData.m_is_curr AndAlso Not lawPartData.m_conn_lawi Is Nothing Then
                            lawPartData = lawPartData.m_conn_lawi
                        End If
                        If Not lawPartData Is Nothing AndAlso Not RevCommandPart.m_curr_law_list.Contains(lawPartData) Then
                            RevCommandPart.m_curr_law_list.Add(lawPartData)
                        End If

                    Else
                        If lawPartData.m_is_curr AndAlso Not lawPartData.m_conn_lawi Is Nothing Then
                            lawPartData = lawPartData.m_conn_lawi
                        End If
                        If Not lawPartData Is Nothing And Not RevCommandPart.m_revv_law_list.Contains(lawPartData) Then
                            RevCommandPart.m_revv_law_list.Add(lawPartData)
                        End If
                    End If
                End If

                ' Each index text is recorded once. The area is then reset from the first area
                ' word found in it. The part copied its area earlier, so this new value reaches
                ' only the command data, which the word changes below read.
                If Not RevCommandPart.m_indx_desc_list.Contains(indx_desc) Then
                    RevCommandPart.m_indx_desc_list.Add(indx_desc)
                End If
                If indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.SUBL_ELSE
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.ITEM_NO

                    '"본문/후단" ~ "항후단"을 "항단서 후단"으로 하는 경우등 "부분"이 겹쳐 표시되는 경우 처리 
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim()) Or indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.MAIN_REAR
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim()) Or indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.COND_REAR

                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_MAIN
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_FRNT
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_COND
                ElseIf indx_desc.Contains(DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_REAR
                End If
            Next

            ' The revised index texts become the part's move list, without duplicates.
            If RevRartCommandData.m_indx_desc_rev_list IsNot Nothing AndAlso RevRartCommandData.m_indx_desc_rev_list.Count > 0 Then
                For Each indx_desc As String In RevRartCommandData.m_indx_desc_rev_list
                    If Not RevCommandPart.m_indx_desc_move_list.Contains(indx_desc) Then
                        RevCommandPart.m_indx_desc_move_list.Add(indx_desc)
                    End If
                Next

            End If

            If RevRartCommandData.m_rev_area = LawRevPartArea.Undefined Then
                RevRartCommandData.m_rev_area = LawRevPartArea.None
            End If

            '변경의 경우 개개의 item별 관계로 묶여 있으므로 목과 같이 가장 하위 item별로 Grouping 처리
            If RevRartCommandData.m_rev_type = LawRevPartType.InnerSelect Then
                ' Pairs are matched by position. Original entries without a matching entry in
                ' ModifiedContList are not paired.
                If RevRartCommandData.OriginalContList.Count > 0 And RevRartCommandData.ModifiedContList.Count > 0 Then
                    ' When one side has nodes and the other is empty, the empty side is filled
                    ' from the connected nodes, so both the current and revised lists are
                    ' populated before the parts are built.
                    For idx = 0 To RevRartCommandData.OriginalContList.Count - 1
                        If RevRartCommandData.OriginalContList.Count <= idx Or RevRartCommandData.ModifiedContList.Count <= idx Then
                            Exit For
                        End If
                        If RevCommandPart.m_curr_law_list IsNot Nothing AndAlso RevCommandPart.m_curr_law_list.Count > 0 Then
                            If RevCommandPart.m_revv_law_list Is Nothing OrElse RevCommandPart.m_revv_law_list.Count = 0 Then
                                If RevCommandPart.m_revv_law_list Is Nothing Then
                                    RevCommandPart.m_revv_law_list = New List(Of LawPart)
                                End If
                                For Each currLawiData As LawPart In RevCommandPart.m_curr_law_list

                                    If currLawiData.m_conn_lawi IsNot Nothing AndAlso _
                                        Not RevCommandPart.m_revv_law_list.Contains(currLawiData.m_conn_lawi) Then
                                        RevCommandPart.m_revv_law_list.Add(currLawiData.m_conn_lawi)
                                    End If
                                Next
                            End If

                        End If

                        If RevCommandPart.m_revv_law_list IsNot Nothing AndAlso RevCommandPart.m_revv_law_list.Count > 0 Then
                            If RevCommandPart.m_curr_law_list Is Nothing OrElse RevCommandPart.m_curr_law_list.Count = 0 Then
                                If RevCommandPart.m_curr_law_list Is Nothing Then
                                    RevCommandPart.m_curr_law_list = New List(Of LawPart)
                                End If

                                For Each revvLawiData As LawPart In RevCommandPart.m_revv_law_list

                                    If revvLawiData.m_conn_lawi IsNot Nothing Then
                                        RevCommandPart.m_curr_law_list.Add(revvLawiData.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If

                        ' Builds one part per original/modified text pair. The parts share the
                        ' index and law lists of RevCommandPart by reference, and each carries its
                        ' own pair of texts.
                        Dim RevCommandPartTemp As New RevCommandPart

                        RevCommandPartTemp.m_indx_desc_list = RevCommandPart.m_indx_desc_list
                        RevCommandPartTemp.m_indx_desc_move_list = RevCommandPart.m_indx_desc_move_list

                        RevCommandPartTemp.m_indx_desc_list = RevCommandPart.m_indx_desc_list
                        RevCommandPartTemp.m_revv_law_list = RevCommandPart.m_revv_law_list
                        RevCommandPartTemp.m_curr_law_list = RevCommandPart.m_curr_law_list
                        RevCommandPartTemp.m_rev_area = RevCommandPart.m_rev_area
                        RevCommandPartTemp.m_rev_type = RevCommandPart.m_rev_type

                        RevCommandPartTemp.m_next_curr_law_list = RevCommandPart.m_next_curr_law_list

                        RevCommandPartTemp.m_curr_data = RevRartCommandData.OriginalContList(idx)
                        RevCommandPartTemp.m_revv_data = RevRartCommandData.ModifiedContList(idx)

                        RevCommandPartTemp.m_next_curr_desc_list = RevRartCommandData.m_next_curr_desc_list
                        RevCommandPartTemp.m_prev_curr_desc_list = RevRartCommandData.m_prev_curr_desc_list

                        RevCommandPartTemp.m_uppr_pjjg_desc = m_uppr_pjjg_desc

                        RevCommandPartTemp.m_is_multi = RevRartCommandData.m_is_multi
                        RevCommandPartTemp.m_rev_indi = RevRartCommandData.m_revl_indi
                        RevCommandPartTemp.m_doc_type = CommandDocumentType.OCRContents

                        If Not RevCommandPartTemp Is Nothing AndAlso Not revGroup.m_revl_indi_list.Contains(RevCommandPartTemp) Then
                            revGroup.m_revl_indi_list.Add(RevCommandPartTemp)
                        End If

                        ' Every revised node gets a diff record for this pair. For InnerSelect, a
                        ' WordChanges entry stores where the original text sits in the original
                        ' node and where it will sit in the revised text.
                        If RevCommandPartTemp.m_revv_law_list IsNot Nothing Then
                            For Each revviLaw In RevCommandPartTemp.m_revv_law_list
                                If revviLaw.m_diff_prop_list Is Nothing Then
                                    revviLaw.m_diff_prop_list = New List(Of DiffProps)
                                End If

                                If RevCommandPart.m_rev_type = LawRevPartType.InnerSelect Then
                                    Dim addedDiffProp As DiffProps = DiffUtils.getDiffProp(revviLaw, LawRevPartType.InnerSelect, RevCommandPart.m_rev_area, True)

                                    Dim wordChange As WordChanges = New WordChanges()
                                    wordChange.m_curr_data = RevRartCommandData.OriginalContList(idx)
                                    wordChange.m_revv_data = RevRartCommandData.ModifiedContList(idx)
                                    wordChange.m_is_multi = RevRartCommandData.m_is_multi

                                    Dim multi_num As Integer = 0
                                    Dim foundIdx As Integer = 0

                                    If Not revviLaw.m_conn_lawi Is Nothing AndAlso _
                                            Not revviLaw.m_conn_lawi.m_indx_else Is Nothing Then
                                        ' When the connected node is split into head and tail and
                                        ' the area is the rear or condition part, the position is
                                        ' the head length plus the position inside the tail.
                                        ' Length changes from earlier main- or front-part
                                        ' InnerSelect replacements on this node are then
                                        ' subtracted.
                                        If revviLaw.m_conn_lawi.m_hdtl_split AndAlso (RevRartCommandData.m_rev_area = LawRevPartArea.PART_REAR _
                                                                                        OrElse RevRartCommandData.m_rev_area = LawRevPartArea.PART_COND) Then
                                            foundIdx = revviLaw.m_conn_lawi.m_frhd_data.m_cont_data.Length + revviLaw.m_conn_lawi.getTailText(LawRevPartArea.None).IndexOf(wordChange.m_curr_data)

                                            multi_num = foundIdx
                                            For Each diffPropData As DiffProps In revviLaw.m_diff_prop_list
                                                If (diffPropData.diffArea = LawRevPartArea.PART_MAIN Or diffPropData.diffArea = LawRevPartArea.PART_FRNT) _
                                                    AndAlso diffPropData.m_rev_type = LawRevPartType.InnerSelect Then

                                                    For Each wordChangeData As WordChanges In diffPropData.wordChangeList
                                                        foundIdx = foundIdx - (wordChangeData.m_curr_data.Length - wordChangeData.m_revv_data.Length)
                                                    Next

                                                End If
                                            Next
                                        Else
                                            ' Otherwise the position is where the original text
                                            ' first appears in m_indx_else of the connected node.
                                            foundIdx = revviLaw.m_conn_lawi.m_indx_else.IndexOf(wordChange.m_curr_data)
                                            multi_num = foundIdx
                                        End If
                                    End If

                                    ' Earlier pairs of the same command shift the revised position
                                    ' by their length difference. Example: position 10 after an
                                    ' earlier pair "AB"→"ABCD" becomes 10-(2-4)=12.
                                    For idx2 As Integer = 0 To idx - 1
                                        foundIdx = foundIdx - (RevRartCommandData.OriginalContList(idx2).Length - RevRartCommandData.ModifiedContList(idx2).Length)
                                    Next

                                    wordChange.m_bef_ori_cnt = multi_num
                                    wordChange.m_bef_rev_cnt = foundIdx
                                    wordChange.m_rev_area = RevRartCommandData.m_rev_area

                                    If Not addedDiffProp Is Nothing AndAlso addedDiffProp.wordChangeList Is Nothing Then
                                        addedDiffProp.wordChangeList = New List(Of WordChanges)
                                    End If

                                    ' The word change is added to the diff record from
                                    ' getDiffProp. When there is no record, or the record already
                                    ' holds this change, addDiff receives it on the node and on
                                    ' the connected node instead.
                                    If Not addedDiffProp Is Nothing AndAlso Not addedDiffProp.wordChangeList.Contains(wordChange) Then
                                        addedDiffProp.wordChangeList.Add(wordChange)
                                    Else
                                        Dim wordChangeList As New List(Of WordChanges)
                                        If Not wordChange Is Nothing AndAlso Not wordChangeList.Contains(wordChange) Then
                                            wordChangeList.Add(wordChange)
                                        End If
                                        revviLaw.addDiff(RevCommandPart.m_rev_type, RevCommandPart.m_rev_area, wordChangeList)

                                        '하위 LawiData 를 찾아서, 처리 
                                        If Not revviLaw.m_conn_lawi Is Nothing Then
                                            revviLaw.m_conn_lawi.addDiff(RevCommandPart.m_rev_type, RevCommandPart.m_rev_area, wordChangeList)
                                        End If
                                    End If

                                Else
                                    ' Here the part type is no longer InnerSelect, for example
                                    ' after a Title index switched it to PART_REVT. The diff is
                                    ' then recorded with no word changes.
                                    revviLaw.addDiff(RevCommandPart.m_rev_type, RevCommandPart.m_rev_area, Nothing)

                                    If Not revviLaw.m_conn_lawi Is Nothing Then
                                        revviLaw.m_conn_lawi.addDiff(RevCommandPart.m_rev_type, RevCommandPart.m_rev_area, Nothing)
                                    End If

                                End If


                            Next
                        End If
                    Next

                End If

            Else
                ' Any other type produces the single part built above, added once to the group.
                If Not revGroup.m_revl_indi_list.Contains(RevCommandPart) Then
                    revGroup.m_revl_indi_list.Add(RevCommandPart)
                End If
            End If

        End If

    End Sub


#End Region
End Class
