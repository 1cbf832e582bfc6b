' Parses a tokenised Korean law-revision command whose targets follow a 부칙 or 附則 token, and turns
' each parsed clause into RevCommandPart entries tied to law-tree nodes. parseCommand resets the
' shared m_ fields and walks the tokens once. Keyword tokens set the revision type and area,
' index-like tokens go to parseIndex, which resolves them against the previous reference and adds
' them to the original or modified index list, and a clause-ending token passes the clause to
' setRevPartData. parseIndex keeps its last resolved reference in m_rev_last_indx_data and
' m_rev_last_type_data, so relative forms such as "같은 …" and "…까지" ranges depend on the tokens
' parsed before them. makesCommandGroup later takes one RevRartCommandData, finds its indexes in
' the current or revised LawPart lists, and adds one part to the group, or, for ALL_PARTS_MODI,
' one part per original/modified text pair with character offsets. It copies m_uppr_pjjg_desc, so
' it reflects the state left by the last parseCommand call.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com

''' <summary>
''' The methods share the m_ fields used here: parseCommand resets and fills them token by token,
''' parseIndex reads and extends them for each index token, and makesCommandGroup reads
''' m_uppr_pjjg_desc. An instance therefore carries one command's state at a time, and every
''' parseCommand call overwrites it.
''' </summary>
Public Class CommandAnalyzerAD
    Inherits ICommandAnalyzer
    ''' <summary>
    ''' Assigns neither law list. When m_curr_law_data is Nothing, a "까지" range in parseIndex is not
    ''' looked up in a law tree and is expanded from the index text alone by
    ''' IndexParser.getIndexDescFromToList.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Keeps references to both lists, not copies, so later changes to them are seen. innn_curr is
    ''' the tree that range tokens in parseIndex are resolved against; innn_revv is kept in
    ''' m_revv_law_data.
    ''' </summary>
    Public Sub New(ByVal innn_curr As List(Of LawPart), ByVal innn_revv As List(Of LawPart))
        m_curr_law_data = innn_curr
        m_revv_law_data = innn_revv
    End Sub
    ''' <summary>
    ''' Walks the tokens once, left to right. Each token either changes the analyzer's state (type,
    ''' area, position flags), adds index strings through parseIndex, or ends a clause; at each
    ''' clause end setRevPartData receives the closing token and the clause text cut from
    ''' commandDesc. The result is m_revl_data_list, which this method re-creates empty on every
    ''' call.
    ''' </summary>
    Public Overrides Function parseCommand(commandDesc As String, commandOperList As List(Of String)) As List(Of RevRartCommandData)
        ' All per-command state is reset first. PART_LINE serves as the "no area chosen yet"
        ' value: the Deletion branch below and makesCommandGroup both turn it into ORIGIN_DEFAULT.
        ' m_total_word_cnt is not reset here; only a clause end zeroes it.
        m_rev_type = LawRevPartType.NON_REVT
        m_rev_area = LawRevPartArea.PART_LINE
        m_ori_indx_data = New List(Of String)
        m_mod_indx_data = New List(Of String)
        m_move_bef_indx_data = New List(Of String)
        m_bef_cont_list = New List(Of String)
        m_aft_cont_list = New List(Of String)
        m_next_ori_data = New List(Of LawPart)
        m_prev_ori_data = New List(Of LawPart)
        m_is_multi_indi = False
        m_is_pjjg_indi = False
        ' Index tokens go to the original list by default; parseIndex sets this flag to False on
        ' 로/으로 and 을/를 endings, on container tokens and before a "(종전의 …)" token, so later
        ' references land in m_mod_indx_data.
        m_is_from_indx = True
        m_is_ins_frnt = False
        m_uppr_same_indx_desc = ""
        m_uppr_pjjg_desc = ""
        m_rev_area_list = New List(Of LawRevPartArea)
        m_rev_last_indx_data = New List(Of String)
        m_rev_last_type_data = New List(Of LawPartType)
        m_revl_data_list = New List(Of RevRartCommandData)
        ' sameIndexDesc holds "부칙 " plus the last 제…호 token met before the first 부칙 or 附則 token,
        ' e.g. tokens 제2호, 부칙 give "부칙 제2호". It is passed ByRef to parseIndex as the carried
        ' prefix, which may extend it, and it is emptied at every clause end.
        Dim sameIndexDesc As String = ""
        ' currOperCommandSubStr gathers the current clause's tokens. currOperCommandSubcurrentPos
        ' is where that clause begins in commandDesc; it is used both as a 0-based Substring start
        ' and as the 1-based InStr start of the next search.
        Dim currOperCommandSubStr As String = ""
        Dim currOperCommandSubcurrentPos As Integer = 0
        ' A Nothing token list yields the freshly emptied result list; the per-command fields
        ' above are still reset.
        If commandOperList Is Nothing Then
            Return m_revl_data_list
        End If
        m_valid_word_cnt = 0
        Try
            '부칙(시작점규정을{ 부칙 1조항 제2항 제1호 제1목 제2세목 및 제3세목의 일부를}삭제한다.
            Dim currOrdTestStr As String
            Dim multiDblQuatCnt As Integer
            Dim luppChk As Boolean = False
            Dim curPosition As Integer = 0
            For curPosition = 0 To commandOperList.Count - 1
                ' m_total_word_cnt counts every token, including the skipped leading ones, until
                ' the next clause end zeroes it.
                m_total_word_cnt += 1
                Dim valid_word_flag As Boolean = True
                Dim comOperWordStr As String = commandOperList(curPosition).Trim()
                ' Not binds tighter than Or, so this branch takes every token up to and including
                ' the first 부칙 or 附則, and after that only further 부칙/附則 tokens. Such tokens never
                ' reach the analysis below but still count as valid words.
                If Not luppChk Or comOperWordStr.Equals("부칙") Or comOperWordStr.Equals("附則") Then
                    ' And evaluates all three tests; the length check keeps a bare "제호" out. Only
                    ' a token that starts with 제 and ends with 호 is remembered as part of the 부칙
                    ' prefix.
                    If comOperWordStr.StartsWith("제") And comOperWordStr.EndsWith("호") And comOperWordStr.Length > 2 Then
                        sameIndexDesc = "부칙 " & comOperWordStr
                    End If
                    If comOperWordStr.Equals("부칙") Or comOperWordStr.Equals("附則") Then
                        luppChk = True
                    End If
                    m_valid_word_cnt += 1
                    Continue For
                End If
                currOrdTestStr = ""
                ' Every analysed token is appended with a leading space, e.g. tokens 제1항을 and
                ' 삭제한다. give " 제1항을 삭제한다."; at the clause end this rough text is replaced by the
                ' exact span of commandDesc when that span can be found.
                currOperCommandSubStr += " " & comOperWordStr
                ' currOrdTestStr is the raw next token, or empty at the last token; the "각 항"
                ' branch uses it to detect a following 외의.
                If commandOperList.Count - 1 > curPosition Then
                    currOrdTestStr = commandOperList(curPosition + 1)
                End If
                multiDblQuatCnt = UtilString.containCount(comOperWordStr, """")
                ' A token that starts with a double quote and holds at least two of them has two
                ' quotes swapped for the marker characters Chr(-24144) and Chr(-24143) through
                ' UtilString.ReplaceFirst, Chr(-24144) taking the leading one. makesCommandGroup
                ' turns both markers back into plain quotes when it searches law text.
                If comOperWordStr.Trim().StartsWith("""") And multiDblQuatCnt >= 2 Then
                    comOperWordStr = UtilString.ReplaceFirst(comOperWordStr, """", Chr(-24144), 0)
                    comOperWordStr = UtilString.ReplaceFirst(comOperWordStr, """", Chr(-24143), multiDblQuatCnt)
                End If
                ' A token ending with the EndOf text, with or without its period, or with any
                ' ConnectWith text closes a clause. The index lists are settled, the clause text
                ' is located in commandDesc, setRevPartData records the clause, and the per-clause
                ' counters and prefix are cleared.
                If comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf.Replace(".", "").Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_3.Trim()) Then
                    Try
                        ' When no original index was found but "(종전의 …)" parts produced rebuilt
                        ' old indexes in m_move_bef_indx_data, those become the originals.
                        If m_ori_indx_data.Count = 0 AndAlso m_move_bef_indx_data.Count > 0 Then
                            m_ori_indx_data.AddRange(m_move_bef_indx_data)
                        End If
                        ' As a last resort inside a 부칙 command, the remembered prefix such as "부칙
                        ' 제2호" becomes the only original.
                        If luppChk And m_ori_indx_data.Count = 0 And sameIndexDesc.Length > 0 Then
                            m_ori_indx_data.Add(sameIndexDesc)
                        End If
                        ' If there are more originals than modified entries, the modified list
                        ' becomes a copy of the originals, e.g. two originals and no modified
                        ' entry give the same two strings in both lists. Moves are excluded
                        ' because their modified list holds the destination indexes.
                        If m_ori_indx_data.Count > m_mod_indx_data.Count AndAlso m_rev_type <> LawRevPartType.MOVE_REVT Then
                            m_mod_indx_data.Clear()
                            m_mod_indx_data.AddRange(m_ori_indx_data)
                        End If
                        ' Two or more originals force ORIGIN_DEFAULT, replacing any narrower area
                        ' chosen by earlier tokens.
                        If m_ori_indx_data.Count >= 2 Then
                            m_rev_area = LawRevPartArea.ORIGIN_DEFAULT
                        End If
                        ' Only a clause that has tokens before the closing one is cut out of
                        ' commandDesc; double spaces left by the token joining are collapsed
                        ' first.
                        If currOperCommandSubStr.Length > comOperWordStr.Length Then
                            currOperCommandSubStr = currOperCommandSubStr.Replace("  ", " ")
                            If currOperCommandSubStr.Length > comOperWordStr.Length Then
                                Dim currOperFinalChk As Integer = 0
                                ' The end token is searched in commandDesc from the clause start,
                                ' and matches that lie inside quoted text are skipped, so a quoted
                                ' replacement containing the same ending word is not taken as the
                                ' clause end.
                                If currOperCommandSubcurrentPos > 0 Then
                                    Dim orignLoopCnt As Integer = 0
                                    Dim currOperRoopStartPos As Integer = currOperCommandSubcurrentPos
                                    While True
                                        ' InStr returns a 1-based position while Substring takes
                                        ' it as 0-based, so each remainder tested below starts one
                                        ' character after the first character of the match.
                                        currOperFinalChk = InStr(currOperRoopStartPos, commandDesc, comOperWordStr, vbBinaryCompare)
                                        If currOperFinalChk > commandDesc.Length Then
                                            currOperFinalChk = currOperRoopStartPos
                                            Exit While
                                        End If
                                        If commandDesc.Substring(currOperFinalChk).Contains(comOperWordStr) = False Then
                                            Exit While
                                        End If
                                        If (commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) = False AndAlso commandDesc.Substring(currOperFinalChk).Contains("""") = False) Then
                                            Exit While
                                        End If
                                        If currOperRoopStartPos = currOperFinalChk Then
                                            Exit While
                                        End If
                                        ' The search moves past the match when the remainder holds
                                        ' a Chr(-24143) with no Chr(-24144), or its first
                                        ' Chr(-24144) comes after its first Chr(-24143), or it
                                        ' holds an odd number of plain quotes, since the match
                                        ' then sits inside an open quotation. An even quote count,
                                        ' no quote marks at all, no progress, or the pass counter
                                        ' passing 10 ends the search, giving at most twelve
                                        ' passes.
                                        If ((commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) And commandDesc.Substring(currOperFinalChk).Contains(Chr(-24144)) = False) Or (commandDesc.Substring(currOperFinalChk).Contains(Chr(-24144)) And commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) And commandDesc.Substring(currOperFinalChk).IndexOf(Chr(-24144)) > commandDesc.Substring(currOperFinalChk).IndexOf(Chr(-24143)))) Then
                                            currOperRoopStartPos = currOperFinalChk + 1
                                        ElseIf commandDesc.Substring(currOperFinalChk).Contains("""") Then
                                            Dim mltDblQuatCnt As Integer = UtilString.containCount(commandDesc.Substring(currOperFinalChk), """")
                                            If mltDblQuatCnt Mod 2 = 0 Then
                                                Exit While
                                            End If
                                            currOperRoopStartPos = currOperFinalChk + 1
                                        Else
                                            Exit While
                                        End If
                                        If orignLoopCnt > 10 Then
                                            Exit While
                                        End If
                                        orignLoopCnt += 1
                                    End While
                                Else
                                    Dim orignLoopCnt As Integer = 0
                                    Dim currOperRoopStartPos As Integer = 1
                                    While True
                                        currOperFinalChk = InStr(currOperRoopStartPos, commandDesc, comOperWordStr, vbBinaryCompare)
                                        If currOperFinalChk > commandDesc.Length Then
                                            currOperFinalChk = currOperRoopStartPos
                                            Exit While
                                        End If
                                        If commandDesc.Substring(currOperFinalChk).Contains(comOperWordStr) = False Then
                                            Exit While
                                        End If
                                        If (commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) = False AndAlso commandDesc.Substring(currOperFinalChk).Contains("""") = False) Then
                                            Exit While
                                        End If
                                        If currOperRoopStartPos = currOperFinalChk Then
                                            Exit While
                                        End If
                                        If ((commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) And commandDesc.Substring(currOperFinalChk).Contains(Chr(-24144)) = False) Or (commandDesc.Substring(currOperFinalChk).Contains(Chr(-24144)) And commandDesc.Substring(currOperFinalChk).Contains(Chr(-24143)) And commandDesc.Substring(currOperFinalChk).IndexOf(Chr(-24144)) > commandDesc.Substring(currOperFinalChk).IndexOf(Chr(-24143)))) Then
                                            currOperRoopStartPos = currOperFinalChk + 1
                                        ElseIf commandDesc.Substring(currOperFinalChk).Contains("""") Then
                                            Dim mltDblQuatCnt As Integer = UtilString.containCount(commandDesc.Substring(currOperFinalChk), """")
                                            If mltDblQuatCnt Mod 2 = 0 Then
                                                Exit While
                                            End If
                                            currOperRoopStartPos = currOperFinalChk + 1
                                        Else
                                            Exit While
                                        End If
                                        If orignLoopCnt > 10 Then
                                            Exit While
                                        End If
                                        orignLoopCnt += 1
                                    End While
                                End If
                                ' The clause is commandDesc from the recorded start to the end of
                                ' the matched token, and the next clause starts just past it. E.g.
                                ' commandDesc "부칙 A를 삭제한다." with start 0 and token "삭제한다.": InStr
                                ' gives 7, the clause is Substring(0, 7 + 5 - 0 - 1), all 11
                                ' characters, and the next start is 12. If the bounds test fails,
                                ' the rough token text is kept.
                                If currOperFinalChk > 0 And currOperFinalChk + comOperWordStr.Length - currOperCommandSubcurrentPos > 0 And commandDesc.Length >= currOperFinalChk + comOperWordStr.Length - currOperCommandSubcurrentPos - 1 Then
                                    currOperCommandSubStr = commandDesc.Substring(currOperCommandSubcurrentPos, currOperFinalChk + comOperWordStr.Length - currOperCommandSubcurrentPos - 1)
                                    currOperCommandSubcurrentPos = currOperFinalChk + comOperWordStr.Length
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                    End Try
                    ' setRevPartData receives the closing token and the clause text; afterwards
                    ' the counters, the clause text and the 부칙 prefix start fresh for the next
                    ' clause.
                    m_valid_word_cnt += 1
                    setRevPartData(comOperWordStr, currOperCommandSubStr)
                    currOperCommandSubStr = ""
                    m_valid_word_cnt = 0
                    m_total_word_cnt = 0
                    sameIndexDesc = ""
                ElseIf comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa1.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFromJosa2.Trim()) Then
                    setPartRevFromWords(comOperWordStr)
                ElseIf comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim()) Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa1.Trim() + ",") Or comOperWordStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectToJosa2.Trim() + ",") Then
                    setPartRevToWords(comOperWordStr)
                ElseIf (comOperWordStr.Contains(Chr(-24144)) = False And comOperWordStr.Contains(Chr(-24143)) = False And comOperWordStr.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) = False) And (comOperWordStr.Contains("(") = False Or comOperWordStr.Contains("(종전의") And comOperWordStr.Contains(")") Or Regex.IsMatch(comOperWordStr, "(\d)(\))") Or Regex.IsMatch(comOperWordStr, "[" + PatternDefined.INDEX_SYMBOL_MOK_DESC + "](\))")) And (comOperWordStr.Contains(")") = False Or comOperWordStr.Contains("(종전의") And comOperWordStr.Contains(")") Or Regex.IsMatch(comOperWordStr, "(\d)(\))") Or Regex.IsMatch(comOperWordStr, "[" + PatternDefined.INDEX_SYMBOL_MOK_DESC + "](\))")) And (Regex.IsMatch(comOperWordStr, PatternDefined.INDX_TEXT_PTTN_IN_CMMD) Or Regex.IsMatch(comOperWordStr, PatternDefined.INDX_TEXT_SAME_PTTN) Or Regex.IsMatch(comOperWordStr, "((\d{1,}\))|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "]\)|\((\d{1,}\))|\(([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "]\))))+") Or comOperWordStr.Contains("제목 외의 부분") Or comOperWordStr.Contains("같은 부칙")) Then
                    parseIndex(comOperWordStr, commandOperList, curPosition, sameIndexDesc)
                ElseIf comOperWordStr.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs.Trim()) Then
                    m_uppr_same_indx_desc = ""
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd.Trim() Then
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom.Trim() Then
                    Dim indi As String = comOperWordStr.Substring(0, comOperWordStr.IndexOf(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom))
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectUntil.Trim() Then
                ElseIf (curPosition < commandOperList.Count - 1 AndAlso commandOperList(curPosition + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd) Or (curPosition < commandOperList.Count - 1 AndAlso commandOperList(curPosition + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectMidAnd) Or (curPosition < commandOperList.Count - 1 AndAlso commandOperList(curPosition + 1) = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectFrom) Then
                    Dim comOperWordStr2 As String = comOperWordStr
                    ' Commas are dropped first, so a listed item with a trailing comma matches the
                    ' same area word as it would without one.
                    comOperWordStr2 = comOperWordStr2.Replace(",", "")
                    ' The tests run in order and the first match wins: PartIndexEtcUnit is checked
                    ' before PartIndexUnit, and PartIndexUnit also matches anywhere inside the
                    ' token.
                    If comOperWordStr2.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim()) Then
                        m_rev_area = LawRevPartArea.SUBL_ELSE
                    ElseIf comOperWordStr2.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim()) Or comOperWordStr2.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim()) Then
                        m_rev_area = LawRevPartArea.SUB_LIST
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim() Then
                        m_rev_area = LawRevPartArea.PART_MAIN
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim() Then
                        m_rev_area = LawRevPartArea.PART_PREV
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim() Then
                        m_rev_area = LawRevPartArea.PART_SUBS
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim() Then
                        m_rev_area = LawRevPartArea.PART_AFTR
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim() Or comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim() Then
                        m_rev_area = LawRevPartArea.PART_MAIN_PAST
                    ElseIf comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim() Or comOperWordStr2 = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim() Then
                        m_rev_area = LawRevPartArea.PART_SUBS_PAST
                    End If
                    ' An index-shaped list item is added to the modified list only, not to the
                    ' originals.
                    If IndexParser.isIndexPattern(comOperWordStr2) Then
                        m_mod_indx_data.Add(comOperWordStr2)
                    End If
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.TitleTail.Trim() Or comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitle Then
                    If m_is_pjjg_indi = True Then
                        m_rev_area = LawRevPartArea.ORIGIN_DEFAULT
                    Else
                        m_rev_area = LawRevPartArea.NAME
                    End If
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun.Trim() Then
                    m_mod_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun)
                    m_ori_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Jeonmun)
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title.Trim() Then
                    m_rev_type = LawRevPartType.POPERTY_CHANGE
                    m_rev_area = LawRevPartArea.NAME
                    m_mod_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                    m_ori_indx_data.Add(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title)
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition.Trim() Then
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = True
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition.Trim() Then
                    m_is_pjjg_indi = True
                    m_is_ins_frnt = False
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelow.Trim() Then
                    renewRevPart(m_rev_type, m_rev_area)
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Deletion.Trim() Then
                    m_rev_type = LawRevPartType.PART_DELT
                    If m_rev_area = LawRevPartArea.PART_LINE Then
                        m_rev_area = LawRevPartArea.ORIGIN_DEFAULT
                    End If
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect.Trim() Then
                    m_rev_type = LawRevPartType.ALL_PARTS_MODI
                ElseIf comOperWordStr = RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Creation.Trim() Then
                    m_rev_type = LawRevPartType.PART_ADD
                Else
                    ' Tokens such as "각 호" select the per-item area: SUBL_ELSE when this token or
                    ' the next contains 외의, otherwise SUB_LIST.
                    If Regex.IsMatch(comOperWordStr, "(각\s(항|호|목|세호|세목|세세호|세세목))") Then
                        If comOperWordStr.Contains("외의") Or currOrdTestStr.Contains("외의") Then
                            m_rev_area = LawRevPartArea.SUBL_ELSE
                        Else
                            m_rev_area = LawRevPartArea.SUB_LIST
                        End If
                        If m_ori_indx_data.Count > 0 Then
                            Dim ori_word_list As New List(Of String)
                            Dim ori_type_list As New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(m_ori_indx_data.Count - 1), ori_word_list, ori_type_list)
                            ' If the last original ends at JO (조), "제1항" is appended so
                            ' that the per-item area has a paragraph to attach to.
                            If ori_type_list.Count > 0 AndAlso ori_type_list(ori_type_list.Count - 1) = LawPartType.JO Then
                                m_ori_indx_data(m_ori_indx_data.Count - 1) += "제1항"
                            End If
                        End If
                    Else
                        ' Unrecognised tokens do not count as valid words, but findRevArea still
                        ' sees every token that reaches this branch.
                        valid_word_flag = False
                    End If
                    findRevArea(comOperWordStr, m_rev_area, m_is_multi_indi)
                End If
                If valid_word_flag Then
                    m_valid_word_cnt += 1
                End If
            Next
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex3 As Threading.ThreadAbortException
        Catch exq As Exception
            ' Thread interruption ends parsing and returns the clauses recorded so far; for
            ' ThreadAbortException the runtime raises the exception again after its empty handler.
            ' Any other exception is logged and rethrown.
            UtilLog.DateLog(exq)
            Throw exq
        End Try
        Return m_revl_data_list
    End Function
    ''' <summary>
    ''' 대상조문 위치를 파악하는 메소드
    ''' 입력인자중 현재의 위치가 중요
    ''' </summary>
    ''' <param name="operStr">현재 위치</param>
    ''' <param name="operStrList">전체대상조문</param>
    ''' <param name="curOperIdx">현재대상의 인덱스</param>
    Public Sub parseIndex(ByVal operStr As String, ByVal operStrList As List(Of String), ByVal curOperIdx As Integer, ByRef beforeIndexDesc As String)
        Dim indxDescList, indxDescList2 As List(Of String)
        Dim curIndxDais As List(Of LawPartType)
        ' beforeIndxDesc is a local distinct from the ByRef beforeIndexDesc: it starts as the
        ' carried prefix only on the 을/를/부터 path, then collects inherited components and is put in
        ' front of every range member.
        Dim beforeIndxDesc As String = ""
        Dim beforeIndxDais As List(Of LawPartType)
        Dim afterIndxDais As List(Of LawPartType)
        Dim nextToken As String = ""
        Dim refIndxDescList As List(Of String)
        ' nextToken is the raw following token, or empty at the end; several rules below look
        ' ahead at it.
        If operStrList.Count > curOperIdx + 1 Then
            nextToken = operStrList(curOperIdx + 1)
        End If
        ' A trailing comma is removed, and a doubled opening bracket at the end is cut to one,
        ' before any particle test.
        If operStr.Trim().EndsWith(",") Then
            operStr = operStr.Trim().Substring(0, operStr.Trim().Length - 1)
        End If
        If operStr.EndsWith("((") Then
            operStr = operStr.Substring(0, operStr.Length - 1)
        End If
        ' Position words end the token's handling: no side is chosen, no index is recorded, and
        ' the last reference is kept.
        If operStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PrePosition) Or operStr.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.NextPosition) Then
            Exit Sub
        End If
        ' And binds tighter than Or: the branch runs for any 을 or 를 ending, but for 부터 only while
        ' no original has been recorded. With a carried prefix that prefix becomes the inherited
        ' start; after 각각 with 부터, or after 및, nothing changes; otherwise the token is the source
        ' of a move.
        If operStr.EndsWith("을") Or operStr.EndsWith("를") Or operStr.EndsWith("부터") And m_ori_indx_data.Count = 0 Then
            If beforeIndexDesc.Trim().Length > 0 Then
                beforeIndxDesc = beforeIndexDesc
                ' A carried prefix ending at JO (조) or deeper turns the command into an
                ' addition rather than a move.
                If IndexParser.getIndexLastType(beforeIndexDesc) >= LawPartType.JO Then
                    m_rev_type = LawRevPartType.PART_ADD
                End If
            ElseIf operStr.EndsWith("부터") AndAlso curOperIdx > 0 AndAlso operStrList(curOperIdx - 1).Equals("각각") Then
            ElseIf curOperIdx > 0 AndAlso operStrList(curOperIdx - 1).Equals("및") Then
            Else
                m_rev_type = LawRevPartType.MOVE_REVT
                m_is_from_indx = True
            End If
        ElseIf operStr.EndsWith("로") Or operStr.EndsWith("으로") Or operStr.EndsWith("로,") Or operStr.EndsWith("으로,") Then
            m_rev_type = LawRevPartType.MOVE_REVT
            m_is_from_indx = False
        End If
        indxDescList = New List(Of String)
        curIndxDais = New List(Of LawPartType)
        refIndxDescList = New List(Of String)
        afterIndxDais = New List(Of LawPartType)
        indxDescList2 = New List(Of String)
        beforeIndxDais = New List(Of LawPartType)
        ' strippedList collects the old indexes found inside "(종전의 …)" brackets; they overwrite
        ' matching components of the parsed reference further down.
        Dim strippedList As New List(Of String)
        ' nextChk marks a token that can frame the tokens after it, which the container branch
        ' below relies on.
        Dim nextChk As Boolean = False
        Dim indxDesc As String = operStr
        ' "제목 외의 부분" is rewritten as "제0항" so IndexParser treats it as an ordinary 항 numbered 0.
        indxDesc = indxDesc.Replace("제목 외의 부분", "제0항")
        ' Each "(종전의 X)" span is cut out and X kept. The span ends at the first ")" unless that
        ' bracket starts a "))", which extends it by one so a nested item stays whole. E.g.
        ' "제3호(종전의 제2호)를" leaves "제3호를" and keeps "제2호"; "가목(종전의 (1))에" keeps "(1)".
        If indxDesc.Contains("(종전의 ") Then    ''주로 법령명칭 변경시 종전의 명칭패턴 포함
            While indxDesc.Contains("(종전의 ")
                Dim currPos As Integer = indxDesc.IndexOf("(종전의 ")
                Dim nextPrntLoc As Integer = UtilString.indexOf(indxDesc, ")", currPos)
                Dim tmpStr3 As String = indxDesc.Substring(currPos, indxDesc.Length - currPos)
                If tmpStr3.Contains(")") = False Then
                    Exit While
                Else
                    nextPrntLoc = currPos + tmpStr3.IndexOf(")")
                End If
                If tmpStr3.IndexOf(")") = tmpStr3.IndexOf("))") Then
                    nextPrntLoc = currPos + tmpStr3.IndexOf("))") + 1
                End If
                Dim subIndi As String = indxDesc.Substring(currPos, nextPrntLoc - currPos)
                subIndi = subIndi.Replace("(종전의 ", "").Trim()

                strippedList.Add(subIndi)

                ' On the destination side (more modified entries than originals), an old index
                ' whose last level equals that of the last modified entry is rebuilt into a full
                ' index. E.g. if the last modified entry splits into 제5조 and 제3항 and the old part
                ' 제2항 has 제3항's level, the copy stops at 제3항 and 제5조제2항 is stored; parseCommand
                ' falls back to these entries when a clause ends with no originals.
                If m_mod_indx_data.Count > 0 AndAlso m_mod_indx_data.Count > m_ori_indx_data.Count Then
                    Dim subIndiDesc As String = subIndi
                    Dim subIndiType As LawPartType = IndexParser.getIndexLastType(subIndiDesc)
                    Dim prevIndiType As LawPartType = IndexParser.getIndexLastType(m_mod_indx_data(m_mod_indx_data.Count - 1))
                    If subIndiType = prevIndiType Then
                        Dim tmpListDesc As New List(Of String)
                        Dim tmpListType As New List(Of LawPartType)
                        Dim strr As String = ""
                        IndexParser.PARSE_ITEM_FROM_ROW(m_mod_indx_data(m_mod_indx_data.Count - 1), tmpListDesc, tmpListType)
                        For cnt As Integer = 0 To tmpListDesc.Count - 1
                            Dim subStr As String = tmpListDesc(cnt)
                            If tmpListType.Count > cnt AndAlso tmpListType(cnt) = subIndiType Then
                                Exit For
                            End If
                            strr += subStr
                        Next
                        strr += subIndi
                        m_move_bef_indx_data.Add(strr)
                    End If
                End If

                ' The bracket span and its closing bracket are removed, and a leftover that is
                ' only a particle (에, 을, 를) leaves no index text.
                If indxDesc.Length - nextPrntLoc - 1 > 0 AndAlso indxDesc.Length > nextPrntLoc - 1 Then

                    indxDesc = indxDesc.Substring(0, currPos) & indxDesc.Substring(nextPrntLoc + 1, indxDesc.Length - nextPrntLoc - 1)
                Else
                    indxDesc = indxDesc.Substring(0, currPos)
                End If
                If indxDesc.Trim() = "에" Or indxDesc.Trim() = "을" Or indxDesc.Trim() = "를" Then
                    indxDesc = ""
                End If
            End While
        End If
        ' A token starting with "같은" refers back. Any bracketed part is cut out, keeping the text
        ' after its closing ")" or "))", and the last word, minus 에, is mapped to a level by
        ' ITEM_ABBR_TYPE.
        If operStr.Trim().StartsWith("같은") AndAlso curIndxDais.Count = 0 Then    ''같은
            Dim indxDesc__ As String = operStr
            If operStr.IndexOf("(") >= 0 And UtilString.indexOf(operStr, ")", "(") > 0 Then
                indxDesc__ = operStr.Substring(0, operStr.IndexOf("("))
                Dim oper_chk As Integer = UtilString.indexOf(operStr, ")", "(")
                If UtilString.indexOf(operStr, ")", "(") = UtilString.indexOf(operStr, "))", "(") Then
                    oper_chk = UtilString.indexOf(operStr, "))", "(") + 1
                End If

                indxDesc__ += operStr.Substring(oper_chk + 1, operStr.Length - (oper_chk + 1))

            End If
            Dim last_cont_str As String = ""
            Dim last_ctxt_type As LawPartType = LawPartType.ORIGIN_DEFAULT
            If indxDesc__.Trim().Contains(" ") Then
                last_cont_str = indxDesc__.Trim().Substring(indxDesc__.Trim().LastIndexOf(" "), indxDesc__.Trim().Length - indxDesc__.Trim().LastIndexOf(" ")).Trim()
                If last_cont_str.Trim().Length > 0 Then
                    If last_cont_str.EndsWith("에") Then
                        last_cont_str = last_cont_str.Replace("에", "")
                    End If
                    last_ctxt_type = IndexParser.ITEM_ABBR_TYPE(last_cont_str)
                End If
            End If
            ' With a known level, indxDesc is rebuilt by copying components up to and including
            ' that level, taken from the last original, else from the last recorded clause's last
            ' revised index, else from the stored last reference. E.g. if the last original splits
            ' into 제5조, 제2항, 제3호 and the level is 제2항's, indxDesc becomes 제5조제2항. An unknown level
            ' leaves indxDesc as the token text.
            If last_ctxt_type <> LawPartType.ORIGIN_DEFAULT Then
                indxDesc = ""

                If m_ori_indx_data IsNot Nothing AndAlso m_ori_indx_data.Count > 0 Then
                    Dim parent_indx_desc As String = m_ori_indx_data(m_ori_indx_data.Count - 1)
                    Dim pare_indx_type_list As New List(Of LawPartType)
                    Dim pare_indx_desc_list As New List(Of String)
                    IndexParser.PARSE_ITEM_FROM_ROW(parent_indx_desc, pare_indx_desc_list, pare_indx_type_list)
                    For p_idx As Integer = 0 To pare_indx_desc_list.Count - 1
                        indxDesc += pare_indx_desc_list(p_idx)
                        If pare_indx_type_list(p_idx) = last_ctxt_type Then
                            Exit For
                        End If
                    Next
                End If
                If indxDesc.Length = 0 AndAlso m_revl_data_list IsNot Nothing AndAlso m_revl_data_list.Count > 0 Then
                    Dim last_data As RevRartCommandData = m_revl_data_list(m_revl_data_list.Count - 1)
                    If last_data.m_indx_desc_rev_list IsNot Nothing AndAlso last_data.m_indx_desc_rev_list.Count > 0 Then
                        Dim pare_indx_type_list As New List(Of LawPartType)
                        Dim pare_indx_desc_list As New List(Of String)
                        IndexParser.PARSE_ITEM_FROM_ROW(last_data.m_indx_desc_rev_list(last_data.m_indx_desc_rev_list.Count - 1), pare_indx_desc_list, pare_indx_type_list)
                        For p_idx As Integer = 0 To pare_indx_desc_list.Count - 1
                            indxDesc += pare_indx_desc_list(p_idx)
                            If pare_indx_type_list(p_idx) = last_ctxt_type Then
                                Exit For
                            End If
                        Next
                    End If
                End If
                If indxDesc.Length = 0 Then
                    For cnt As Integer = 0 To m_rev_last_type_data.Count - 1
                        indxDesc += m_rev_last_indx_data(cnt)
                        If m_rev_last_type_data(cnt) = last_ctxt_type Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' The final text is split into components and their levels; the two lists stay
        ' index-aligned for the steps below.
        IndexParser.PARSE_ITEM_FROM_ROW(indxDesc, indxDescList, curIndxDais)

        ' Components shallower than JO (조) are appended to m_uppr_pjjg_desc when the
        ' reference ends in "에" or reaches JO (조). The field is only cleared at the start
        ' of parseCommand, so it accumulates across tokens.
        If curIndxDais IsNot Nothing AndAlso curIndxDais.Count > 0 AndAlso curIndxDais(0) < LawPartType.JO AndAlso curIndxDais(0) >= LawPartType.PY AndAlso (indxDesc.Trim().EndsWith("에") Or curIndxDais(curIndxDais.Count - 1) >= LawPartType.JO) Then
            For cnt As Integer = 0 To curIndxDais.Count - 1
                If curIndxDais(cnt) < LawPartType.JO AndAlso curIndxDais(cnt) >= LawPartType.PY AndAlso indxDescList.Count > cnt Then
                    m_uppr_pjjg_desc += indxDescList(cnt)
                End If
            Next
        End If
        ' Components of the parsed reference are overwritten, in order, by old-index components of
        ' the same level. E.g. "제3호(종전의 제2호)를" is parsed as 제3호, and its component is then
        ' replaced by 제2호, so the recorded reference uses the bracketed numbering. Only the
        ' component list changes; indxDesc keeps the new text.
        For Each comOperWordStr2 As String In strippedList
            '다단계 종전의 항 단계 값 변환을 위한 로직처리에 적용시킨다.
            Dim ttmp_indxDescList As New List(Of String)
            Dim ttmp_curIndxDais As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(comOperWordStr2, ttmp_indxDescList, ttmp_curIndxDais)
            Dim cnt2 As Integer = 0
            For cnt As Integer = 0 To curIndxDais.Count - 1
                If cnt2 >= ttmp_curIndxDais.Count Then
                    Exit For
                End If
                If ttmp_curIndxDais.Count > cnt2 AndAlso ttmp_indxDescList.Count > cnt2 AndAlso curIndxDais.Count > cnt AndAlso curIndxDais(cnt) = ttmp_curIndxDais(cnt2) Then
                    indxDescList(cnt) = ttmp_indxDescList(cnt2)
                    cnt2 += 1
                End If
            Next
            '변환로직 처리완료 예시처리로직
            '예시 : 별표 7제2호가목(2)(라)의 단서 중 "같은 가목(2)(라)"를 "같은 가목(2)(마)"로 한다.
        Next
        If curIndxDais IsNot Nothing Then
            ' A reference starting at JO (조) or deeper, or the first token, may act as a
            ' container prefix for the following tokens.
            If curIndxDais.Count > 0 AndAlso (curIndxDais(0) >= LawPartType.JO Or curOperIdx = 0) Then
                nextChk = True
            End If
        End If
        ' A container token (not "같은", ending in 에, starting at JO or deeper, or the first token)
        ' extends the carried prefix with the components parsed from prefix plus token, and is
        ' itself not recorded, because intrst becomes True further down.
        If operStr.StartsWith("같은") = False And operStr.EndsWith("에") And nextChk = True Then
            indxDesc = beforeIndexDesc & operStr
            indxDesc = indxDesc.Replace("제목 외의 부분", "제0항")
            If indxDesc.Contains("(종전의 ") Then    ''주로 법령명칭 변경시 종전의 명칭패턴 포함
                While indxDesc.Contains("(종전의 ")
                    Dim stPos As Integer = indxDesc.IndexOf("(종전의 ")
                    Dim lastPos As Integer = UtilString.indexOf(indxDesc, ")", stPos)
                    Dim tmpStr3 As String = indxDesc.Substring(stPos, indxDesc.Length - stPos)
                    If tmpStr3.Contains(")") = False Then
                        Exit While
                    Else
                        lastPos = stPos + tmpStr3.IndexOf(")")
                    End If
                    If tmpStr3.IndexOf(")") = tmpStr3.IndexOf("))") Then
                        lastPos = stPos + tmpStr3.IndexOf("))") + 1
                    End If
                    Dim subIndi As String = indxDesc.Substring(stPos, lastPos - stPos)
                    strippedList.Add(subIndi.Replace("(종전의 ", "").Trim())
                    If indxDesc.Length - lastPos - 1 > 0 AndAlso indxDesc.Length > lastPos - 1 Then
                        indxDesc = indxDesc.Substring(0, stPos) & indxDesc.Substring(lastPos + 1, indxDesc.Length - lastPos - 1)
                    Else
                        indxDesc = indxDesc.Substring(0, stPos)
                    End If
                End While
            End If
            ' When the next token is a "각 항"-type word or one of 본문, 단서, 전단, 후단, the prefix is not
            ' extended and nextChk is cleared, so this token is recorded as an index itself.
            If Regex.IsMatch(nextToken, "((각\s(항|호|목|세호|세목|세세호|세세목))|본문|단서|전단|후단)") = True Then
                nextChk = False ''각각처리관련 임시처리
            Else
                IndexParser.PARSE_ITEM_FROM_ROW(indxDesc, indxDescList2, beforeIndxDais)
                For Each comOperWordStr2 As String In indxDescList2
                    beforeIndexDesc += comOperWordStr2
                Next
                refIndxDescList = New List(Of String)
                afterIndxDais = New List(Of LawPartType)
            End If
            ' From here on references go to the modified list until the move-source branch at the
            ' top of a later call sets the source side again.
            m_is_from_indx = False
        Else
            ' If the last parsed reference began at JO (조) and the carried prefix starts at
            ' another level, the stored components before that level are put in front of the
            ' prefix. The prefix is left unchanged when no stored level matches.
            If m_rev_last_indx_data IsNot Nothing AndAlso m_rev_last_indx_data.Count > 0 _
                AndAlso m_rev_last_type_data IsNot Nothing AndAlso m_rev_last_type_data.Count > 0 _
                AndAlso m_rev_last_type_data(0) = LawPartType.JO Then
                Dim pre_no_ana_ver_indx_desc_list As New List(Of String)
                Dim pre_no_ana_ver_indx_type_list As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, pre_no_ana_ver_indx_desc_list, pre_no_ana_ver_indx_type_list)
                Dim whether_use_rev_data As Boolean = True
                Dim rev_data_str As String = ""
                If pre_no_ana_ver_indx_type_list.Count > 0 Then
                    whether_use_rev_data = False
                    If pre_no_ana_ver_indx_type_list(0) <> LawPartType.JO Then
                        For rev_idx As Integer = 0 To m_rev_last_type_data.Count - 1
                            If m_rev_last_indx_data.Count <= rev_idx Then
                                Exit For
                            End If
                            If m_rev_last_type_data(rev_idx) = pre_no_ana_ver_indx_type_list(0) Then
                                whether_use_rev_data = True
                                Exit For
                            Else
                                rev_data_str += m_rev_last_indx_data(rev_idx)
                            End If
                        Next
                    End If
                End If
                If whether_use_rev_data And rev_data_str.Length > 0 Then
                    beforeIndexDesc = rev_data_str + beforeIndexDesc
                End If
            End If
            ' A 부칙/附則 prefix is not parsed into components; the recording step below writes it in
            ' front of the result as plain text instead.
            If beforeIndexDesc IsNot Nothing AndAlso beforeIndexDesc.Trim().Length > 0 AndAlso beforeIndexDesc.StartsWith("부칙") = False AndAlso beforeIndexDesc.StartsWith("附則") = False Then
                IndexParser.PARSE_ITEM_FROM_ROW(beforeIndexDesc, indxDescList, curIndxDais)
            End If
            ' A "같은 " token that yielded no components copies the stored last reference up to and
            ' including the level named by its last word.
            If operStr.Trim().StartsWith("같은 ") AndAlso curIndxDais.Count = 0 Then

                Dim last_cont_str As String = ""
                Dim last_ctxt_type As LawPartType = LawPartType.ORIGIN_DEFAULT
                If operStr.Trim().Contains(" ") Then
                    last_cont_str = operStr.Trim().Substring(operStr.Trim().LastIndexOf(" "), operStr.Trim().Length - operStr.Trim().LastIndexOf(" ")).Trim()
                    If last_cont_str.Trim().Length > 0 Then
                        last_ctxt_type = IndexParser.ITEM_ABBR_TYPE(last_cont_str)
                    End If
                End If
                If last_ctxt_type <> LawPartType.ORIGIN_DEFAULT Then

                    For cnt As Integer = 0 To m_rev_last_type_data.Count - 1
                        If m_rev_last_indx_data.Count > cnt Then
                            indxDescList.Add(m_rev_last_indx_data(cnt))
                        End If
                        curIndxDais.Add(m_rev_last_type_data(cnt))
                        If m_rev_last_type_data(cnt) = last_ctxt_type Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' Leading components of the previous reference are inherited until the current reference's
        ' first level is reached. This is skipped only when the current reference starts at
        ' JO (조) or deeper while the previous one started between PY (편) and below
        ' JO (조).
        If curIndxDais Is Nothing OrElse curIndxDais.Count <= 0 OrElse curIndxDais(0) < LawPartType.JO OrElse m_rev_last_type_data.Count <= 0 OrElse m_rev_last_type_data(0) >= LawPartType.JO OrElse m_rev_last_type_data(0) < LawPartType.PY Then

            ' Stored components are inherited until a stored level equals the current first level.
            ' E.g. if the previous reference was 제5조, 제2항 and the current token starts at 제3항's
            ' level, the loop stops at 제2항 and only 제5조 is inherited. An inherited component
            ' enters the result only if the current first level compares greater than the last
            ' level of the text inherited so far.
            For cnt As Integer = 0 To m_rev_last_type_data.Count - 1
                Dim rev_last_type As LawPartType = m_rev_last_type_data(cnt)
                If curIndxDais.Count > 0 AndAlso (rev_last_type = curIndxDais(0)) Then
                    Exit For
                End If
                If m_rev_last_indx_data.Count > cnt Then
                    beforeIndxDesc += m_rev_last_indx_data(cnt)
                    If curIndxDais.Count > 0 AndAlso beforeIndxDesc.Length > 0 AndAlso curIndxDais(0) > IndexParser.getIndexLastType(beforeIndxDesc) Then
                        refIndxDescList.Add(m_rev_last_indx_data(cnt))
                        afterIndxDais.Add(rev_last_type)
                    End If
                End If
            Next
        End If
        ' With no components nothing is recorded and the stored last reference is left as it was.
        If indxDescList.Count = 0 Then
            Exit Sub
        End If
        ' The reference is the inherited shallower components followed by the token's own
        ' components.
        refIndxDescList.AddRange(indxDescList)
        afterIndxDais.AddRange(curIndxDais)


        ' A 까지 token closes a range: its start is the previous reference (m_rev_last_indx_data,
        ' not yet overwritten) and its end is the reference just built. With a current law tree
        ' both ends are looked up and the nodes between them are listed; otherwise the range is
        ' expanded from the index text.
        If operStr.IndexOf("까지") >= 0 Then '''~숫자까지
            Dim replaceIndxDescList As New List(Of String)
            If m_is_from_indx Then    '''이동전 항목
                For Each comOperWordStr2 As String In m_rev_last_indx_data
                    replaceIndxDescList.Add(comOperWordStr2)
                Next
            Else
                For Each comOperWordStr2 As String In m_rev_last_indx_data
                    replaceIndxDescList.Add(comOperWordStr2)
                Next
            End If

            Dim fromIndxDesc, tillIndxDesc As LawPart
            Dim fromTillDesc As List(Of String)
            fromIndxDesc = Nothing
            tillIndxDesc = Nothing

            If m_curr_law_data IsNot Nothing Then
                fromIndxDesc = DiffUtils.getLawPart(m_curr_law_data, replaceIndxDescList, True, False, False)

                replaceIndxDescList = New List(Of String)
                For Each comOperWordStr2 As String In refIndxDescList
                    replaceIndxDescList.Add(comOperWordStr2)
                Next
                tillIndxDesc = DiffUtils.getLawPart(m_curr_law_data, replaceIndxDescList, True, False, False)
            End If

            Dim resultIndxList As New List(Of LawPart)

            If fromIndxDesc IsNot Nothing And tillIndxDesc IsNot Nothing Then

                ' Range members are taken from the start node's siblings (its parent's children),
                ' or from the top-level list when the start node has no parent.
                If fromIndxDesc IsNot Nothing AndAlso fromIndxDesc.m_pppp_lawi IsNot Nothing Then
                    resultIndxList = fromIndxDesc.m_pppp_lawi.m_child_list
                ElseIf m_curr_law_data IsNot Nothing Then
                    resultIndxList = m_curr_law_data
                End If
                Dim chkIsFRomIndx As Boolean = False
                If m_curr_law_data IsNot Nothing Then
                    ' Members run from the node equal to the start up to and including the end:
                    ' nodes before the start are skipped and the loop stops at the first node
                    ' comparing greater than the end. Each member's text is beforeIndxDesc plus
                    ' its own index text, so inherited upper levels are kept.
                    For Each currLW As LawPart In resultIndxList

                        If currLW.compare(fromIndxDesc, False) = 0 Then
                            chkIsFRomIndx = True
                        End If
                        If tillIndxDesc IsNot Nothing AndAlso currLW.compare(tillIndxDesc, False) > 0 Then
                            Exit For
                        End If

                        If chkIsFRomIndx Then
                            Dim resultStr As String = beforeIndxDesc & IndexParser.getLawIndexDesc(currLW, False, False)
                            fromTillDesc = UtilString.getMatches(resultStr, PatternDefined.INDX_TEXT_PTTN)
                            Dim tillIdx As LawPart = DiffUtils.getLawPart(m_curr_law_data, fromTillDesc, False, False, False)
                            ' A member resolved as a current-law node becomes an original (only
                            ' while no modified entry exists) and, on the destination side, adds
                            ' its linked counterpart's text, or its own when unlinked, as a
                            ' modified entry. Otherwise the text is a modified entry and, on the
                            ' source side, the counterpart's text, or its own, becomes an
                            ' original.
                            If tillIdx.m_is_curr Then
                                If m_ori_indx_data.Contains(resultStr) = False AndAlso m_mod_indx_data.Count = 0 Then
                                    m_ori_indx_data.Add(resultStr)
                                End If
                                If m_is_from_indx = False Then
                                    If tillIdx.m_conn_lawi IsNot Nothing Then
                                        Dim conRevIndxStr As String = beforeIndxDesc & IndexParser.getLawIndexDesc(tillIdx.m_conn_lawi, False, False)
                                        If m_mod_indx_data.Contains(conRevIndxStr) = False Then
                                            m_mod_indx_data.Add(conRevIndxStr)
                                        End If

                                    Else
                                        If m_mod_indx_data.Contains(resultStr) = False Then
                                            m_mod_indx_data.Add(resultStr)
                                        End If
                                    End If
                                End If
                            Else
                                If m_mod_indx_data.Contains(resultStr) = False Then
                                    m_mod_indx_data.Add(resultStr)
                                End If
                                If m_is_from_indx Then
                                    If tillIdx.m_conn_lawi IsNot Nothing Then    '''대상조문 개정전후 불일치
                                        Dim conRevIndxStr As String = beforeIndxDesc & IndexParser.getLawIndexDesc(tillIdx.m_conn_lawi, False, False)
                                        If m_ori_indx_data.Contains(conRevIndxStr) = False Then
                                            m_ori_indx_data.Add(conRevIndxStr)
                                        End If

                                    Else
                                        If m_ori_indx_data.Contains(resultStr) = False Then
                                            m_ori_indx_data.Add(resultStr)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                ' Without both tree hits, the start text (previous reference) and end text are
                ' joined and expanded by IndexParser.getIndexDescFromToList. Each result goes to
                ' the originals unless the raw token ends in 로, and to the modified list unless it
                ' ends in 를 or 을; e.g. a token ending 까지를 fills only the originals and one ending
                ' 까지로 only the modified list.
                Dim fromOriginStr As String = ""
                Dim tillOriginStr As String = ""
                For Each originStr As String In m_rev_last_indx_data
                    fromOriginStr += originStr
                Next
                For Each originStr As String In refIndxDescList
                    tillOriginStr += originStr
                Next
                Dim resultList As List(Of String) = IndexParser.getIndexDescFromToList(fromOriginStr, tillOriginStr)
                Dim frst As String = operStr
                If operStrList.Count > curOperIdx Then
                    frst = operStrList(curOperIdx)
                End If

                For Each fromTillStr As String In resultList
                    If m_ori_indx_data.Contains(fromTillStr) = False And frst.EndsWith("로") = False Then
                        m_ori_indx_data.Add(fromTillStr)
                    End If
                    If m_mod_indx_data.Contains(fromTillStr) = False And (frst.EndsWith("를") Or frst.EndsWith("을")) = False Then
                        m_mod_indx_data.Add(fromTillStr)
                    End If
                Next
            End If

        Else
            ' intrst True means the token only frames the next one and is not recorded: a
            ' container ending in 에, a "같은 …에" followed by a token that parses to a known level,
            ' or a "같은 " token followed by a token whose last level compares greater than this
            ' reference's last level.
            Dim intrst As Boolean = False
            If operStr.EndsWith("에") And nextChk = True Then
                intrst = True
            End If
            If operStr.StartsWith("같은") AndAlso operStr.EndsWith("에") AndAlso operStrList.Count > curOperIdx + 1 Then
                Dim nextIndexdesc As New List(Of String)
                Dim nextIndexdaisu As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(nextToken, nextIndexdesc, nextIndexdaisu)
                If nextIndexdaisu.Count > 0 AndAlso nextIndexdaisu(0) <> LawPartType.ORIGIN_DEFAULT Then
                    intrst = True
                Else
                    intrst = False
                End If
            ElseIf operStr.Trim().StartsWith("같은 ") And afterIndxDais.Count > 0 Then
                Dim nextIndexdesc As New List(Of String)
                Dim nextIndexdaisu As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(nextToken, nextIndexdesc, nextIndexdaisu)
                If nextIndexdaisu.Count > 0 AndAlso nextIndexdaisu(nextIndexdaisu.Count - 1) > afterIndxDais(afterIndxDais.Count - 1) Then
                    intrst = True
                End If
            End If
            If intrst = False Then
                Dim resultStr As String = ""
                ' A 부칙 prefix is written as plain text with spaces around the first component.
                ' E.g. prefix "부칙 제2호" and components 제1조, 제2항 give "부칙 제2호 제1조 제2항"; without such
                ' a prefix the components are joined with no spaces.
                If beforeIndexDesc.StartsWith("부칙") Or beforeIndexDesc.StartsWith("附則") Then
                    resultStr = beforeIndexDesc + " "
                End If
                For cnt As Integer = 0 To refIndxDescList.Count - 1
                    Dim refDesc As String = refIndxDescList(cnt)
                    If cnt = 1 And (resultStr.StartsWith("부칙") Or resultStr.StartsWith("附則")) Then
                        resultStr = resultStr.Trim() + " "
                    End If
                    resultStr += refDesc.Trim()
                Next
                If resultStr.Trim().Length > 0 Then
                    ' A following "(종전의 …)" token moves this reference to the destination side.
                    If nextToken.Trim().StartsWith("(종전의 ") Then
                        m_is_from_indx = False
                    End If
                    If m_is_from_indx Then
                        ' On the source side, when exactly one original exists and the previous
                        ' token ended in 에 or started with "같은 ", that original is dropped if its
                        ' last level differs from the new reference's last level, so a framing
                        ' reference gives way to the more precise one. The exception is a next
                        ' token "중" with a 각각 later in the list.
                        If curOperIdx > 0 AndAlso m_ori_indx_data.Count = 1 _
                            AndAlso (operStrList(curOperIdx - 1).Trim().EndsWith("에") Or operStrList(curOperIdx - 1).Trim().StartsWith("같은 ")) _
                            AndAlso (Not (nextToken = "중" And operStrList.IndexOf("각각") > curOperIdx) And m_ori_indx_data.Count > 0) Then
                            Dim ori_word_list As New List(Of String)
                            Dim ori_type_list As New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(m_ori_indx_data(m_ori_indx_data.Count - 1), ori_word_list, ori_type_list)
                            If afterIndxDais.Count <= 0 OrElse ori_type_list.Count <= 0 OrElse afterIndxDais(afterIndxDais.Count - 1) <> ori_type_list(ori_type_list.Count - 1) Then
                                m_ori_indx_data.Clear()
                            End If
                        End If
                        If m_ori_indx_data.Contains(resultStr) = False Then
                            m_ori_indx_data.Add(resultStr)
                        End If
                    Else
                        ' On the destination side a 부터 ending starts a new destination, so earlier
                        ' modified entries are cleared first.
                        If operStr.EndsWith("부터") Then
                            m_mod_indx_data.Clear()
                        End If
                        If m_mod_indx_data.Contains(resultStr) = False Then
                            m_mod_indx_data.Add(resultStr)
                        End If
                    End If
                End If
            End If
        End If
        ' These lists become the last reference for the next token. Each call builds new lists, so
        ' replacing the stored ones does not change lists read earlier.
        m_rev_last_indx_data = refIndxDescList
        m_rev_last_type_data = afterIndxDais
        ' After an object particle, later references in the same clause go to the modified list.
        If operStr.EndsWith("을") Or operStr.EndsWith("를") Then
            m_is_from_indx = False
        End If
    End Sub
    ''' <summary>
    ''' 법령개정명령 리스트를 파싱하고, 조문정보와 매칭시키는 메소드
    ''' </summary>
    Public Overrides Sub makesCommandGroup(ByRef revGroup As RevCommandGroup, ByVal currentLawList As List(Of LawPart), ByVal revisionLawList As List(Of LawPart), ByVal RevRartCommandData As RevRartCommandData)
        Dim oriIndxLIst As List(Of String)
        ' oriIndxLIst is the same list object as m_indx_desc_ori_list, so the "부칙" default added
        ' next is also seen through it.
        oriIndxLIst = RevRartCommandData.m_indx_desc_ori_list
        If RevRartCommandData.m_indx_desc_ori_list.Count = 0 Then
            RevRartCommandData.m_indx_desc_ori_list.Add("부칙")
        End If
        If RevRartCommandData.m_indx_desc_ori_list.Count > 0 Then
            Dim revPart = New RevCommandPart()
            ' lastOperStr overrides the parsed type, 삭제 checked first: 삭제 gives PART_DELT; 신설 or
            ' 삽입 gives PART_ADD, and additions then iterate m_indx_desc_rev_list and search the
            ' revised law list.
            If RevRartCommandData.lastOperStr.Contains("삭제") Then
                RevRartCommandData.m_rev_type = LawRevPartType.PART_DELT
            ElseIf RevRartCommandData.lastOperStr.Contains("신설") Or RevRartCommandData.lastOperStr.Contains("삽입") Then
                RevRartCommandData.m_rev_type = LawRevPartType.PART_ADD
                oriIndxLIst = RevRartCommandData.m_indx_desc_rev_list
            End If
            ' The PART_LINE default is turned into ORIGIN_DEFAULT before the area is copied onto
            ' the part.
            If RevRartCommandData.m_rev_area = LawRevPartArea.PART_LINE Then
                RevRartCommandData.m_rev_area = LawRevPartArea.ORIGIN_DEFAULT
            End If
            revPart.m_indx_desc_list = New List(Of String)
            revPart.m_rev_type = RevRartCommandData.m_rev_type
            revPart.m_rev_area = RevRartCommandData.m_rev_area
            ' These lists are shared with the record, not copied, so the 신설 step below adds to the
            ' record's own m_next_curr_law_list whenever that list already exists.
            revPart.m_next_curr_law_list = RevRartCommandData.m_next_curr_law_list
            revPart.m_prev_curr_law_list = RevRartCommandData.m_prev_curr_law_list
            revPart.m_next_curr_desc_list = RevRartCommandData.m_next_curr_desc_list
            revPart.m_prev_curr_desc_list = RevRartCommandData.m_prev_curr_desc_list
            revPart.m_uppr_pjjg_desc = m_uppr_pjjg_desc
            revPart.m_rev_indi = RevRartCommandData.m_revl_indi
            revPart.m_doc_type = CommandDocumentType.RevCommand
            ' For 삽입 the first modified text becomes the part's revised data.
            If RevRartCommandData.lastOperStr.Contains("삽입") AndAlso RevRartCommandData.ModifiedContList IsNot Nothing And RevRartCommandData.ModifiedContList.Count > 0 Then
                revPart.m_revv_data = RevRartCommandData.ModifiedContList(0)
            End If
            For Each indxDesc As String In oriIndxLIst
                Dim indxDescList As New List(Of String)
                Dim indxTypeList As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(indxDesc, indxDescList, indxTypeList)
                Dim ln As LawPart = Nothing
                If currentLawList IsNot Nothing Then
                    ' Nothing is looked up when currentLawList is Nothing, even for additions,
                    ' which would search revisionLawList.
                    If RevRartCommandData.m_rev_type = LawRevPartType.PART_ADD Then
                        ln = DiffUtils.getLawPart(revisionLawList, indxDescList, False, False, False)
                        ' For additions, a hit between PY (편) and below JO (조) is
                        ' discarded, so only deeper revised parts are used.
                        If ln IsNot Nothing AndAlso ln.m_indx_type >= LawPartType.PY AndAlso ln.m_indx_type < LawPartType.JO Then
                            ln = Nothing
                        End If
                    Else
                        ln = DiffUtils.getLawPart(currentLawList, indxDescList, False, False, False)
                    End If
                End If
                ''제목개정 
                If indxDesc.Equals(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.Title) Then
                    revPart.m_rev_type = LawRevPartType.POPERTY_CHANGE
                    If revPart.m_curr_data Is Nothing OrElse revPart.m_curr_data.Trim().Length = 0 Then
                        If RevRartCommandData.OriginalContList.Count > 0 Then
                            revPart.m_curr_data = RevRartCommandData.OriginalContList(0)
                        End If
                    End If
                    If revPart.m_revv_data Is Nothing OrElse revPart.m_revv_data.Trim().Length = 0 Then
                        If RevRartCommandData.ModifiedContList.Count > 0 Then
                            revPart.m_revv_data = RevRartCommandData.ModifiedContList(0)
                        End If
                    End If
                    If ln IsNot Nothing AndAlso Not revPart.m_curr_law_list.Contains(ln) Then
                        revPart.m_curr_law_list.Add(ln)
                    End If
                End If
                ' For a 신설 command the node preceding each index in the revised list is collected
                ' once into m_next_curr_law_list; this also requires currentLawList to be set.
                If RevRartCommandData.lastOperStr.Contains("신설") Then
                    If revPart.m_next_curr_law_list Is Nothing Then
                        revPart.m_next_curr_law_list = New List(Of LawPart)
                    End If
                    If currentLawList IsNot Nothing Then
                        Dim priLn As LawPart = DiffUtils.getPreviousLawPart(revisionLawList, indxDesc)
                        If priLn IsNot Nothing AndAlso Not revPart.m_next_curr_law_list.Contains(priLn) Then
                            revPart.m_next_curr_law_list.Add(priLn)
                        End If
                    End If
                End If
                ' A found node is routed by type: in-text edits (ALL_PARTS_MODI) and ordinary
                ' changes put revised nodes in m_revv_law_list, while moves and deletions put
                ' current nodes in m_curr_law_list. m_conn_lawi links a node to its counterpart
                ' and is followed to switch sides.
                If ln IsNot Nothing Then

                    If RevRartCommandData.m_rev_type = LawRevPartType.ALL_PARTS_MODI AndAlso RevRartCommandData.m_rev_area <> LawRevPartArea.NAME Then
                        ' A JO (조) part whose only child has m_is_indx_symb_prn False is
                        ' replaced by that child for in-text edits.
                        If ln.m_indx_type = LawPartType.JO AndAlso ln.m_child_list IsNot Nothing AndAlso ln.m_child_list.Count = 1 AndAlso ln.m_child_list(0).m_is_indx_symb_prn = False Then
                            ln = ln.m_child_list(0)
                        End If
                    End If
                    ' A current-law node is swapped for its linked counterpart first, so the
                    ' branches below mostly see revised nodes.
                    If ln.m_is_curr = True And ln.m_conn_lawi IsNot Nothing Then
                        ln = ln.m_conn_lawi
                    End If
                    If RevRartCommandData.m_rev_type = LawRevPartType.ALL_PARTS_MODI And ln.m_ctxt_cont IsNot Nothing Then

                        ' For an in-text edit whose original text is absent from a JO IndexCode
                        ' node that has an unsymbolled first child, that child becomes the revised
                        ' target instead. An addition in the ORIGIN_DEFAULT area is kept out of
                        ' the revised list on both paths.
                        If RevRartCommandData.OriginalContList IsNot Nothing AndAlso RevRartCommandData.OriginalContList.Count > 0 AndAlso ln.m_ctxt_cont.Contains(RevRartCommandData.OriginalContList(0)) = False AndAlso ln.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso ln.m_indx_type = LawPartType.JO AndAlso ln.m_child_list IsNot Nothing AndAlso ln.m_child_list.Count > 0 AndAlso ln.m_child_list(0).m_is_indx_symb_prn = False AndAlso RevRartCommandData.m_rev_area <> LawRevPartArea.NAME Then
                            If (ln.m_child_list(0) IsNot Nothing AndAlso revPart.m_revv_law_list.Contains(ln.m_child_list(0)) = False) _
                                AndAlso (revPart.m_rev_type <> LawRevPartType.PART_ADD Or revPart.m_rev_area <> LawRevPartArea.ORIGIN_DEFAULT) Then
                                revPart.m_revv_law_list.Add(ln.m_child_list(0))
                            End If
                        ElseIf RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Or RevRartCommandData.m_rev_type = LawRevPartType.PART_DEL_MOVE Or RevRartCommandData.m_rev_type = LawRevPartType.PART_DEL_MOVE_ADD Then
                            If ln.m_is_curr = False AndAlso ln.m_conn_lawi IsNot Nothing Then
                                ln = ln.m_conn_lawi
                            End If
                            If ln IsNot Nothing AndAlso revPart.m_curr_law_list.Contains(ln) = False Then
                                revPart.m_curr_law_list.Add(ln)
                            End If
                        Else
                            If ln.m_is_curr = True AndAlso ln.m_conn_lawi IsNot Nothing Then
                                ln = ln.m_conn_lawi
                            End If
                            If ln IsNot Nothing AndAlso revPart.m_revv_law_list.Contains(ln) = False AndAlso (revPart.m_rev_type <> LawRevPartType.PART_ADD Or revPart.m_rev_area <> LawRevPartArea.ORIGIN_DEFAULT) Then
                                revPart.m_revv_law_list.Add(ln)
                            End If
                        End If

                    ElseIf RevRartCommandData.m_rev_type = LawRevPartType.MOVE_REVT Or RevRartCommandData.m_rev_type = LawRevPartType.PART_DELT Or RevRartCommandData.m_rev_type = LawRevPartType.PART_DEL_MOVE Or RevRartCommandData.m_rev_type = LawRevPartType.PART_DEL_MOVE_ADD Then
                        If ln.m_is_curr = False AndAlso ln.m_conn_lawi IsNot Nothing Then
                            ln = ln.m_conn_lawi
                        End If
                        If ln IsNot Nothing AndAlso revPart.m_curr_law_list.Contains(ln) = False Then
                            revPart.m_curr_law_list.Add(ln)
                        End If
                    Else
                        If ln.m_is_curr = True AndAlso ln.m_conn_lawi IsNot Nothing Then
                            ln = ln.m_conn_lawi
                        End If
                        If ln IsNot Nothing AndAlso revPart.m_revv_law_list.Contains(ln) = False Then
                            revPart.m_revv_law_list.Add(ln)
                        End If
                    End If
                End If
                ' Each index text is listed once on the part.
                If revPart.m_indx_desc_list.Contains(indxDesc) = False Then
                    revPart.m_indx_desc_list.Add(indxDesc)
                End If
                ' The area is refined from the index text, first match winning, e.g. PartMainPost
                ' is tested before PartMain. It is written to the record after revPart.m_rev_area
                ' was copied, so it reaches later ALL_PARTS_MODI checks, the split test below and
                ' each WordChanges.m_rev_area, but not the area on revPart or the parts copied
                ' from it.
                If indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.SUBL_ELSE
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexUnit.Trim()) Or indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndex.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.SUB_LIST
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost.Trim()) Or indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_MAIN_PAST
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost.Trim()) Or indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_SUBS_PAST
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_MAIN
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_PREV
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_SUBS
                ElseIf indxDesc.Contains(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost.Trim()) Then
                    RevRartCommandData.m_rev_area = LawRevPartArea.PART_AFTR
                End If
            Next
            ' Revised index strings become the part's move list, each added once.
            If RevRartCommandData.m_indx_desc_rev_list IsNot Nothing AndAlso RevRartCommandData.m_indx_desc_rev_list.Count > 0 Then
                For Each indxDesc As String In RevRartCommandData.m_indx_desc_rev_list
                    If revPart.m_indx_desc_move_list.Contains(indxDesc) = False Then
                        revPart.m_indx_desc_move_list.Add(indxDesc)
                    End If
                Next
            End If
            If RevRartCommandData.m_rev_area = LawRevPartArea.PART_LINE Then
                RevRartCommandData.m_rev_area = LawRevPartArea.ORIGIN_DEFAULT
            End If
            ' Text pairs are taken by index up to the shorter list; an ALL_PARTS_MODI record
            ' lacking texts on either side adds no part at all.
            If RevRartCommandData.m_rev_type = LawRevPartType.ALL_PARTS_MODI Then
                If RevRartCommandData.OriginalContList.Count > 0 And RevRartCommandData.ModifiedContList.Count > 0 Then
                    For i As Integer = 0 To RevRartCommandData.OriginalContList.Count - 1
                        If RevRartCommandData.ModifiedContList.Count <= i Then
                            Exit For
                        End If

                        ' If only one side of the node lists is filled, the other is derived from
                        ' the linked counterparts; once the list holds any node, later pairs leave
                        ' it unchanged.
                        If revPart.m_curr_law_list IsNot Nothing AndAlso revPart.m_curr_law_list.Count > 0 Then
                            If revPart.m_revv_law_list Is Nothing OrElse revPart.m_revv_law_list.Count = 0 Then
                                If revPart.m_revv_law_list Is Nothing Then
                                    revPart.m_revv_law_list = New List(Of LawPart)
                                End If
                                For Each ln_curr As LawPart In revPart.m_curr_law_list
                                    If ln_curr.m_conn_lawi IsNot Nothing AndAlso revPart.m_revv_law_list.Contains(ln_curr.m_conn_lawi) = False Then
                                        revPart.m_revv_law_list.Add(ln_curr.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If
                        If revPart.m_revv_law_list IsNot Nothing AndAlso revPart.m_revv_law_list.Count > 0 Then
                            If revPart.m_curr_law_list Is Nothing OrElse revPart.m_curr_law_list.Count = 0 Then
                                If revPart.m_curr_law_list Is Nothing Then
                                    revPart.m_curr_law_list = New List(Of LawPart)
                                End If
                                For Each ln_revv As LawPart In revPart.m_revv_law_list
                                    If ln_revv.m_conn_lawi IsNot Nothing Then
                                        revPart.m_curr_law_list.Add(ln_revv.m_conn_lawi)
                                    End If
                                Next
                            End If
                        End If
                        ' Each pair gets its own part, sharing the node and index lists with
                        ' revPart but carrying that pair's two texts; the group receives it once.
                        Dim rp As New RevCommandPart()
                        rp.m_indx_desc_list = revPart.m_indx_desc_list
                        rp.m_indx_desc_move_list = revPart.m_indx_desc_move_list
                        rp.m_indx_desc_list = revPart.m_indx_desc_list
                        rp.m_revv_law_list = revPart.m_revv_law_list
                        rp.m_curr_law_list = revPart.m_curr_law_list
                        rp.m_rev_area = revPart.m_rev_area
                        rp.m_rev_type = revPart.m_rev_type
                        rp.m_next_curr_law_list = revPart.m_next_curr_law_list
                        rp.m_curr_data = RevRartCommandData.OriginalContList(i)
                        rp.m_revv_data = RevRartCommandData.ModifiedContList(i)
                        rp.m_uppr_pjjg_desc = m_uppr_pjjg_desc
                        rp.m_is_multi = RevRartCommandData.m_is_multi
                        rp.m_rev_indi = RevRartCommandData.m_revl_indi
                        rp.m_doc_type = CommandDocumentType.RevCommand
                        If rp IsNot Nothing AndAlso Not revGroup.m_revl_indi_list.Contains(rp) Then
                            revGroup.m_revl_indi_list.Add(rp)
                        End If
                        If rp.m_revv_law_list IsNot Nothing Then
                            ' Every revised node receives the pair's word change; while revPart's
                            ' type is ALL_PARTS_MODI, offsets into the counterpart's text are
                            ' computed for it.
                            For Each indxRev As LawPart In rp.m_revv_law_list
                                If indxRev.m_diff_prop_list Is Nothing Then
                                    indxRev.m_diff_prop_list = New List(Of DiffProps)()
                                End If
                                If revPart.m_rev_type = LawRevPartType.ALL_PARTS_MODI Then
                                    Dim dftProp As DiffProps = DiffUtils.getDiffProp(indxRev, LawRevPartType.ALL_PARTS_MODI, revPart.m_rev_area, True)
                                    Dim wordChange = New WordChanges()
                                    wordChange.m_curr_data = RevRartCommandData.OriginalContList(i)
                                    wordChange.m_revv_data = RevRartCommandData.ModifiedContList(i)
                                    wordChange.m_is_multi = RevRartCommandData.m_is_multi
                                    Dim befOriLength As Integer = 0
                                    Dim befRevVListLength As Integer = 0
                                    ' If the IndexCode node's own text lacks the original text and
                                    ' its first child is NoSymbolCode, the first such child
                                    ' containing the text becomes the target instead.
                                    If indxRev.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso revPart.m_rev_type = LawRevPartType.ALL_PARTS_MODI AndAlso revPart.m_rev_area = LawRevPartArea.ORIGIN_DEFAULT AndAlso indxRev.m_indx_else IsNot Nothing AndAlso indxRev.m_indx_else.Contains(wordChange.m_curr_data) = False AndAlso indxRev.m_child_list.Count > 0 AndAlso indxRev.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                                        For Each indxRev2 As LawPart In indxRev.m_child_list
                                            If indxRev2.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso indxRev2.m_ctxt_cont IsNot Nothing AndAlso indxRev2.m_ctxt_cont.Contains(wordChange.m_curr_data) Then
                                                indxRev = indxRev2
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' The offsets give where the original text starts in the
                                    ' counterpart's text. For a head/tail split counterpart edited
                                    ' in PART_AFTR or PART_SUBS, the offset is the head length
                                    ' plus the position in the tail text.
                                    If indxRev.m_conn_lawi IsNot Nothing AndAlso indxRev.m_conn_lawi.m_indx_else IsNot Nothing Then
                                        If indxRev.m_conn_lawi.m_hdtl_split = True And (RevRartCommandData.m_rev_area = LawRevPartArea.PART_AFTR Or RevRartCommandData.m_rev_area = LawRevPartArea.PART_SUBS) Then
                                            befRevVListLength += indxRev.m_conn_lawi.m_frhd_data.m_cont_data.Length + indxRev.m_conn_lawi.getTailText(LawRevPartArea.ORIGIN_DEFAULT).IndexOf(wordChange.m_curr_data)
                                            befOriLength = befRevVListLength
                                            For Each propDesc As DiffProps In indxRev.m_diff_prop_list
                                                ' The revised offset is shifted by edits already
                                                ' stored on the node. And binds tighter than Or, so
                                                ' every PART_MAIN edit counts, but PART_PREV edits
                                                ' count only when they are ALL_PARTS_MODI.
                                                If propDesc.diffArea = LawRevPartArea.PART_MAIN Or propDesc.diffArea = LawRevPartArea.PART_PREV AndAlso propDesc.m_rev_type = LawRevPartType.ALL_PARTS_MODI Then
                                                    For Each wordChangesDesc As WordChanges In propDesc.wordChangeList
                                                        befRevVListLength -= (wordChangesDesc.m_curr_data.Length - wordChangesDesc.m_revv_data.Length)
                                                    Next
                                                End If
                                            Next
                                        Else
                                            ' Otherwise the offset is the text's position in the
                                            ' counterpart's m_indx_else. If it is absent and the
                                            ' text has a plain double quote, the search is
                                            ' repeated after both marker characters are turned
                                            ' back into plain quotes.
                                            befRevVListLength = indxRev.m_conn_lawi.m_indx_else.IndexOf(wordChange.m_curr_data)
                                            If befRevVListLength = -1 Then
                                                If wordChange.m_curr_data.Contains(ChrW(34)) Then
                                                    Dim tmpstr As String = indxRev.m_conn_lawi.m_indx_else
                                                    tmpstr = tmpstr.Replace(Chr(-24144), """")
                                                    tmpstr = tmpstr.Replace(Chr(-24143), """")
                                                    befRevVListLength = tmpstr.IndexOf(wordChange.m_curr_data)
                                                End If
                                            End If
                                            befOriLength = befRevVListLength
                                        End If
                                    End If
                                    ' Earlier pairs of the same command change the text before
                                    ' this one, so their length differences move only the revised
                                    ' offset. If the text is found at 10 and the pair before
                                    ' replaced a 1-character text with a 2-character one, the
                                    ' revised offset becomes 10 - (1 - 2) = 11 while the original
                                    ' offset stays 10.
                                    For i2 As Integer = 0 To i - 1
                                        befRevVListLength -= (RevRartCommandData.OriginalContList(i2).Length - RevRartCommandData.ModifiedContList(i2).Length)
                                    Next
                                    ' A negative revised offset triggers a second search in the
                                    ' counterpart's text, starting at an index equal to the
                                    ' original text's length, with the same quote fallback; both
                                    ' offsets are reset from that hit and the shift is applied
                                    ' again.
                                    If befRevVListLength < 0 Then
                                        If indxRev.m_conn_lawi IsNot Nothing AndAlso indxRev.m_conn_lawi.m_indx_else IsNot Nothing AndAlso indxRev.m_conn_lawi.m_indx_else.Contains(wordChange.m_curr_data) = True Then
                                            befRevVListLength = indxRev.m_conn_lawi.m_indx_else.IndexOf(wordChange.m_curr_data, wordChange.m_curr_data.Length)
                                            If befRevVListLength = -1 Then
                                                If wordChange.m_curr_data.Contains(ChrW(34)) Then
                                                    Dim tmpstr As String = indxRev.m_conn_lawi.m_indx_else
                                                    tmpstr = tmpstr.Replace(Chr(-24144), """")
                                                    tmpstr = tmpstr.Replace(Chr(-24143), """")
                                                    befRevVListLength = tmpstr.IndexOf(wordChange.m_curr_data)
                                                End If
                                            End If
                                            befOriLength = befRevVListLength
                                            For i2 As Integer = 0 To i - 1
                                                befRevVListLength -= (RevRartCommandData.OriginalContList(i2).Length - RevRartCommandData.ModifiedContList(i2).Length)
                                            Next
                                        End If
                                    End If
                                    wordChange.m_bef_ori_cnt = befOriLength
                                    wordChange.m_bef_rev_cnt = befRevVListLength
                                    wordChange.m_rev_area = RevRartCommandData.m_rev_area
                                    If dftProp IsNot Nothing AndAlso dftProp.wordChangeList Is Nothing Then
                                        dftProp.wordChangeList = New List(Of WordChanges)()
                                    End If
                                    ' The word change joins the DiffProps from
                                    ' DiffUtils.getDiffProp when there is one that does not hold
                                    ' it yet; otherwise it is added through addDiff on the node
                                    ' and, unless DiffUtils.hasDiffType already finds it there, on
                                    ' the counterpart.
                                    If dftProp IsNot Nothing AndAlso Not dftProp.wordChangeList.Contains(wordChange) Then
                                        dftProp.wordChangeList.Add(wordChange)
                                    Else
                                        Dim ld As New List(Of WordChanges)
                                        If wordChange IsNot Nothing AndAlso ld.Contains(wordChange) = False Then
                                            ld.Add(wordChange)
                                        End If
                                        indxRev.addDiff(revPart.m_rev_type, revPart.m_rev_area, ld)
                                        If indxRev.m_conn_lawi IsNot Nothing AndAlso (DiffUtils.hasDiffType(indxRev.m_conn_lawi, revPart.m_rev_type, revPart.m_rev_area, wordChange) = False) Then
                                            indxRev.m_conn_lawi.addDiff(revPart.m_rev_type, revPart.m_rev_area, ld)
                                        End If
                                    End If
                                Else
                                    ' Reached when revPart's type is no longer ALL_PARTS_MODI, as
                                    ' after a Title index set POPERTY_CHANGE; the diff is then
                                    ' added to the node and its counterpart with no word list.
                                    indxRev.addDiff(revPart.m_rev_type, revPart.m_rev_area, Nothing)
                                    If indxRev.m_conn_lawi IsNot Nothing Then
                                        indxRev.m_conn_lawi.addDiff(revPart.m_rev_type, revPart.m_rev_area, Nothing)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Else
                ' Any other type yields the single part, added to the group once.
                If Not revGroup.m_revl_indi_list.Contains(revPart) Then
                    revGroup.m_revl_indi_list.Add(revPart)
                End If
            End If
        End If
    End Sub
End Class
