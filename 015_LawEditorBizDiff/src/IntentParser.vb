' Strips the user's revision marks from a tree of law parts and records what those marks asked
' for. parseIntent walks each list from last to first. For each part it turns the stored
' UserIntent entries into diffs on the part and reads a trailing mark with getIntentData. It fills
' in a move's source through GetMoveFromIndex, deletes the marks with removeIntents, drops parts
' left empty and then recurses into the children. getIntentData and removeIntents both depend on
' the pattern lists in PatternDefined. The shared hasIntent and addUserIntent read and write a
' part's intent list without any parser state.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util
Imports LawEditor.Biz.Structure.View


Public Class IntentParser

    Private m_rev_data As RevCoreData

    Public Sub New(revCoreData As RevCoreData)
        Me.m_rev_data = revCoreData
    End Sub

    ''' <summary>
    ''' 사용자 의도를 파싱한다. 
    ''' </summary>
    ''' <param name="revContextList">의도 블럭이 있는 개정문</param>
    ''' <remarks></remarks>
    Public Sub parseIntent(ByRef revContextList As List(Of LawPart))


        Try

            Dim indx As Integer
            Dim rev_indx_desc_without_intent As String
            Dim rev_ctxt_without_intent As String

            ' Walks the list from the end because a part whose text becomes empty is removed from
            ' this same list inside the loop; going backwards keeps the indices still to be
            ' visited valid.
            For indx = revContextList.Count - 1 To 0 Step -1

                rev_ctxt_without_intent = ""
                rev_indx_desc_without_intent = ""

                ' Every part that reaches the casts below must be a LawPartDtl, or CType throws
                ' and the exception leaves this method through the rethrow.
                Dim croot As LawPart = revContextList(indx)
                'SHEET 단위
                If Not croot.m_user_indt_list Is Nothing AndAlso croot.m_user_indt_list.Count > 0 Then

                    For Each tIntent As UserIntent In croot.m_user_indt_list

                        ' Maps each stored intent to a diff type and area. Additions aimed at one
                        ' area (main, proviso, front, latter, preamble, appendix) become ADD_ALL
                        ' with that area. EXT_ANDTR_INDX becomes EXT_PART on the latter area, and
                        ' unlisted types keep their own value with area NONE.
                        Dim revPartAreaType As LawRevPartArea = LawRevPartArea.NONE
                        Dim revPartType As LawRevPartType = tIntent.LawIntentRevPartType

                        Select Case tIntent.LawIntentRevPartType
                            Case LawRevPartType.EXT_ALL
                                revPartAreaType = LawRevPartArea.NONE
                            Case LawRevPartType.ADD_ALL
                                revPartAreaType = LawRevPartArea.NONE
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.EXT_ANDTR_INDX
                                revPartAreaType = LawRevPartArea.ANDTR_INDX
                                revPartType = LawRevPartType.EXT_PART
                            Case LawRevPartType.ADD_MAIN_INDX
                                revPartAreaType = LawRevPartArea.MAIN_INDX
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.ADD_DANSE_INDX
                                revPartAreaType = LawRevPartArea.DANSE_INDX
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.ADD_FRHD_INDX
                                revPartAreaType = LawRevPartArea.FRHD_INDX
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.ADD_ANDTR_INDX
                                revPartAreaType = LawRevPartArea.ANDTR_INDX
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.ADD_PRMBL_INDX
                                revPartAreaType = LawRevPartArea.PRMBL_INDX
                                revPartType = LawRevPartType.ADD_ALL
                            Case LawRevPartType.ADD_APPENDIX
                                revPartAreaType = LawRevPartArea.APPENDIX
                                revPartType = LawRevPartType.ADD_ALL
                        End Select
                        ' Only move, add and copy types produce a diff here; EXT_ALL, and the
                        ' EXT_PART made from EXT_ANDTR_INDX, fall through without a call to
                        ' addDiff.
                        If revPartType = LawRevPartType.MOVE_LINE_FROM Or revPartType = LawRevPartType.ADD_ALL _
                            Or revPartType = LawRevPartType.EXT_AREA_COPY Or revPartType = LawRevPartType.EXT_FILT_COPY Then
                            croot.addDiff(revPartType, revPartAreaType, Nothing)

                        End If
                    Next
                End If

                'intent of line
                '본문 : 삭제 비교시 사용자 의도 리턴.
                Dim revision_type As LawRevPartType
                Dim revPartAreaType_ As LawRevPartArea

                'indent 라인의 ctxt_cont = 원문내용, ctxt_intent = 사용자의도 
                If croot.m_ctxt_type = LawCommonCd.ContextType.HANG Then
                    ' For HANG parts both the text and m_indx_else are taken so that marks can be
                    ' stripped from both; other parts only have their text handled.
                    rev_ctxt_without_intent = CType(croot, LawPartDtl).m_ctxt_cont
                    rev_indx_desc_without_intent = CType(croot, LawPartDtl).m_indx_else
                Else

                    rev_ctxt_without_intent = CType(croot, LawPartDtl).m_ctxt_cont
                End If

                If Not CType(croot, LawPartDtl).m_indx_else Is Nothing AndAlso croot.m_ctxt_type = LawCommonCd.ContextType.HANG AndAlso (CType(croot, LawPartDtl).m_indx_else.Trim().Equals("삭제") Or CType(croot, LawPartDtl).m_indx_else.Trim().Equals("削除")) AndAlso Not croot.m_pppp_lawi Is Nothing AndAlso CType(croot, LawPartDtl).m_indx_type = LawPartType.LAW_PART_HANG Then

                    Dim isIndxSymbPrn = CType(croot, LawPartDtl).m_is_indx_symb_prn
                End If

                ' The mark is read from the part's raw text before anything is stripped, so
                ' getIntentData still sees the trailing bracketed word.
                If getIntentData(rev_ctxt_without_intent, revision_type, revPartAreaType_) Then

                    If croot.m_ctxt_type = LawCommonCd.ContextType.HANG Then

                        If revision_type = LawRevPartType.MOVE_LINE_FROM Then

                            ' For a move, the source location is written to the first
                            ' MOVE_LINE_FROM intent only: "본문" is stored as "제목 외의 부분", and
                            ' anything else is stored as found. An empty result leaves the intents
                            ' untouched.
                            Dim m_indx_from As String = GetMoveFromIndex(CType(croot, LawPartDtl).m_ctxt_cont)
                            If Not m_indx_from Is Nothing And m_indx_from.Length > 0 AndAlso Not croot.m_user_indt_list Is Nothing Then

                                For Each uIndent As UserIntent In croot.m_user_indt_list
                                    If uIndent.LawIntentRevPartType = LawRevPartType.MOVE_LINE_FROM Then

                                        If m_indx_from.Trim() = "본문" Then
                                            uIndent.refIndexDesc = "제목 외의 부분"
                                        Else
                                            uIndent.refIndexDesc = m_indx_from
                                        End If
                                        Exit For
                                    End If
                                Next

                            End If
                        End If

                        ' Marks are stripped from both the text and m_indx_else; only the stripped
                        ' text decides below whether the part stays.
                        rev_ctxt_without_intent = removeIntents(CType(croot, LawPartDtl).m_ctxt_cont)
                        If Not CType(croot, LawPartDtl).m_indx_else Is Nothing Then rev_indx_desc_without_intent = removeIntents(CType(croot, LawPartDtl).m_indx_else)

                        If rev_ctxt_without_intent.Trim().Length = 0 Then
                            ' The part leaves the list (and its parent's children) but is still
                            ' trimmed, stripped of revision history and has its children parsed below.
                            revContextList.Remove(croot)
                            If croot.m_pppp_lawi IsNot Nothing Then croot.m_pppp_lawi.m_child_list.Remove(croot)
                        End If
                        CType(croot, LawPartDtl).m_ctxt_cont = UtilString.TrimRight(rev_ctxt_without_intent)
                        If Not rev_indx_desc_without_intent Is Nothing Then CType(croot, LawPartDtl).m_indx_else = UtilString.TrimRight(rev_indx_desc_without_intent)
                    Else

                        ' Non-HANG parts only have their text stripped; m_indx_else is left as it
                        ' is, apart from the revision history step below.
                        rev_ctxt_without_intent = removeIntents(CType(croot, LawPartDtl).m_ctxt_cont)
                        If rev_ctxt_without_intent.Trim().Length = 0 Then
                            ' A line that is only the user's mark ("[전문개정]") leaves the text: the list
                            ' walked here is flat, and the part stays no child of the part it follows.
                            revContextList.Remove(croot)
                            If croot.m_pppp_lawi IsNot Nothing Then croot.m_pppp_lawi.m_child_list.Remove(croot)
                        End If
                        CType(croot, LawPartDtl).m_ctxt_cont = UtilString.TrimRight(rev_ctxt_without_intent)

                    End If

                End If

                'revision history  
                If Not CType(croot, LawPartDtl).m_ctxt_cont Is Nothing Then
                    ' Revision history is removed from every part, whether or not it carried a
                    ' mark.
                    CType(croot, LawPartDtl).m_ctxt_cont = UtilString.removeRevisionHistory(CType(croot, LawPartDtl).m_ctxt_cont)
                End If

                If Not CType(croot, LawPartDtl).m_indx_else Is Nothing Then
                    CType(croot, LawPartDtl).m_indx_else = UtilString.removeRevisionHistory(CType(croot, LawPartDtl).m_indx_else)
                End If

                'END SHEET 단위


                'DOCUMENT LEVEL 
                If Not croot.m_child_list Is Nothing AndAlso croot.m_child_list.Count > 0 Then
                    ' Children are parsed after the parent's own text is final, recursively, with
                    ' the child list passed as revContextList.
                    parseIntent(croot.m_child_list)
                End If
                'END DOCUMENT LEVEL 

            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the trimmed text ends with a word from INTNT_PTTN_LIST followed by "]" or
    ''' "&gt;". The first matching word in list order wins. Its position in the list decides
    ''' revision_type, and the text just before the word decides revArea.
    ''' </summary>
    Public Function getIntentData(inStr As String, ByRef revision_type As LawRevPartType, ByRef revArea As LawRevPartArea) As Boolean

        Dim result As Boolean = False

        Try

            '[  ] 입력 값 추가
            For index As Integer = 0 To PatternDefined.INTNT_PTTN_LIST.Length - 1
                Dim intentWord As String = ""
                intentWord = PatternDefined.INTNT_PTTN_LIST.GetValue(index)
                If UtilString.TrimAll(inStr).EndsWith(intentWord & "]") Or UtilString.TrimAll(inStr).EndsWith(intentWord & ">") Then
                    '지정영역 초기화 ....
                    revArea = LawRevPartArea.NONE

                    Dim intentMark1 As String = "[" & intentWord & "]"
                    Dim intentMark2 As String = "<" & intentWord & ">"

                    Dim intentMark3 As String = "전단 " & intentWord & "]"
                    Dim intentMark4 As String = "전단 " & intentWord & ">"

                    Dim intentMark5 As String = "본문 " & intentWord & "]"
                    Dim intentMark6 As String = "본문 " & intentWord & ">"

                    Dim intentMark7 As String = "단서 " & intentWord & "]"
                    Dim intentMark8 As String = "단서 " & intentWord & ">"

                    Dim intentMark9 As String = "후단 " & intentWord & "]"
                    Dim intentMark10 As String = "후단 " & intentWord & ">"

                    '전문 or 편명 (제목)
                    Dim intentMark11 As String = "외 " & intentWord & "]"
                    Dim intentMark12 As String = "외 " & intentWord & ">"

                    ' The tests run in order and the first hit sets the area: the bracketed word
                    ' alone gives NONE, "전단 " gives FRHD_INDX, "본문 " MAIN_INDX, "단서 " DANSE_INDX,
                    ' "후단 " ANDTR_INDX and "외 " PRMBL_INDX.
                    If UtilString.TrimAll(inStr).EndsWith(intentMark1) Or UtilString.TrimAll(inStr).EndsWith(intentMark2) Then
                        revArea = LawRevPartArea.NONE
                    ElseIf UtilString.TrimAll(inStr).EndsWith(intentMark3) Or UtilString.TrimAll(inStr).EndsWith(intentMark4) Then
                        revArea = LawRevPartArea.FRHD_INDX
                    ElseIf UtilString.TrimAll(inStr).EndsWith(intentMark5) Or UtilString.TrimAll(inStr).EndsWith(intentMark6) Then
                        revArea = LawRevPartArea.MAIN_INDX
                    ElseIf UtilString.TrimAll(inStr).EndsWith(intentMark7) Or UtilString.TrimAll(inStr).EndsWith(intentMark8) Then
                        revArea = LawRevPartArea.DANSE_INDX
                    ElseIf UtilString.TrimAll(inStr).EndsWith(intentMark9) Or UtilString.TrimAll(inStr).EndsWith(intentMark10) Then
                        revArea = LawRevPartArea.ANDTR_INDX
                        '전문 or 편명 (제목)
                    ElseIf UtilString.TrimAll(inStr).EndsWith(intentMark11) Or UtilString.TrimAll(inStr).EndsWith(intentMark12) Then
                        revArea = LawRevPartArea.PRMBL_INDX
                    End If
                    ' Only list positions 0 to 3 set revision_type. A match at any later position
                    ' still returns True but leaves revision_type as the caller passed it.
                    Select Case index
                        Case 2 '전부개정
                            revision_type = LawRevPartType.EXT_ALL
                        Case 0 '일부개정
                            revision_type = LawRevPartType.EXT_PART
                        Case 1 '신설
                            revision_type = LawRevPartType.ADD_ALL
                        Case 3 '이동
                            revision_type = LawRevPartType.MOVE_LINE_FROM
                    End Select
                    result = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Applies each entry of INTENT_PATTERN_USER_FORCED_LIST as a regular expression, in list
    ''' order, deleting every match. Each pattern works on the output of the one before, so the
    ''' order of the list can change the result. Regex.Replace throws on a Nothing input.
    ''' </summary>
    Public Function removeIntents(intentStr As String) As String


        Dim result As String = ""
        Dim resultStr As String = ""

        resultStr = intentStr

        For Each item In PatternDefined.INTENT_PATTERN_USER_FORCED_LIST
            Dim curstr As String = item
            resultStr = System.Text.RegularExpressions.Regex.Replace(resultStr, curstr, "")
        Next

        result = resultStr

        Return result

    End Function

    ''' <summary>
    ''' Reads the first "&lt;종전의 ... 에서 이동&gt;" mark in the text and returns the trimmed words
    ''' between "종전의" and "에서", or "" when there is no such mark. In .NET, "\&lt;" and "\&gt;" match
    ''' literal angle brackets.
    ''' </summary>
    Public Function GetMoveFromIndex(intentStr As String) As String

        Dim result As String = ""

        result = ""
        If System.Text.RegularExpressions.Regex.IsMatch(intentStr, "\<종전의 (.)+에서 이동\>") Then

            Dim mcollection As System.Text.RegularExpressions.MatchCollection = Nothing

            mcollection = System.Text.RegularExpressions.Regex.Matches(intentStr, "\<종전의 (.)+에서 이동\>")

            Dim i As Integer

            For i = 0 To mcollection.Count - 1
                Dim matchStr As String = ""
                Dim fromIndex As String = ""
                matchStr = mcollection(i).Value
                ' The start skips "종전의" and the space after it (4 characters), and the end is the
                ' first "에서" in the match. For "<종전의 제3조에서 이동>" this yields "제3조". Because (.)+ is
                ' greedy, two marks on one line form a single match that runs to the last "에서
                ' 이동>".
                fromIndex = matchStr.Substring(matchStr.IndexOf("종전의") + 4, matchStr.IndexOf("에서") - (matchStr.IndexOf("종전의") + 4))
                result = fromIndex.Trim()

                Exit For
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Without a requested type, any intent at all gives True. With a type, a matching WORD_CHANGE
    ''' intent that carries word changes goes through the area and word-accuracy checks below. Any
    ''' other matching intent counts only when the requested area is NONE.
    ''' </summary>
    Public Shared Function hasIntent(pLaw As LawPart, Optional revision_type As LawRevPartType = LawRevPartType.NONE,
                                     Optional revision_area As LawRevPartArea = LawRevPartArea.NONE) As Boolean

        If pLaw.m_user_indt_list Is Nothing OrElse pLaw.m_user_indt_list.Count = 0 Then
            Return False
        End If
        If revision_type = LawRevPartType.NONE Then
            Return True
        End If
        Dim result As Boolean = False
        ' The loop stops at the first intent that settles the answer. A WORD_CHANGE intent that
        ' passes the area check but finds no qualifying word lets the loop go on to later intents.
        For Each indt In pLaw.m_user_indt_list
            If indt.LawIntentRevPartType = revision_type Then


                If indt.LawIntentRevPartType = LawRevPartType.WORD_CHANGE AndAlso Not indt.wordChangeList Is Nothing AndAlso indt.wordChangeList.Count > 0 Then


                    Dim validArea As Boolean = False
                    ' Area NONE accepts any word change. Otherwise a change with m_is_frhd True
                    ' fits MAIN_INDX or FRHD_INDX, and one with False fits DANSE_INDX, ANDTR_INDX,
                    ' GANJI or ADDT_TITLE. And binds tighter than Or, so each half of the test
                    ' pairs one flag value with its areas.
                    If revision_area = LawRevPartArea.NONE Then
                        validArea = True
                    Else
                        For Each wc In indt.wordChangeList
                            If wc.m_is_frhd = True And (revision_area = LawRevPartArea.MAIN_INDX Or revision_area = LawRevPartArea.FRHD_INDX) _
                                Or wc.m_is_frhd = False And (revision_area = LawRevPartArea.DANSE_INDX Or revision_area = LawRevPartArea.ANDTR_INDX _
                                                             Or revision_area = LawRevPartArea.GANJI Or revision_area = LawRevPartArea.ADDT_TITLE) Then
                                validArea = True
                                Exit For
                            End If
                        Next
                    End If
                    If validArea Then
                        ' A word with an intent, its own or through m_ref_word, counts when it or
                        ' any word in its m_diff_grp group from getWordGroupList has accuracy
                        ' below 100.
                        For Each w_prop In pLaw.m_word_prop_list
                            If w_prop.m_has_intt OrElse (Not w_prop.m_ref_word Is Nothing AndAlso w_prop.m_ref_word.m_has_intt) Then
                                ''첫번째 단어만 단독 옮긴 단어의 화살표 교정문제 해결 : 옮긴 단어의 화살표가 두번 출력되는 문제
                                ''그룹 전체로 했더니 서브규칙에서 부분의도 선택 후 적용 취소해도 적용상태로 되어있음.
                                If w_prop.m_acuracy < 100 Then
                                    Return True
                                End If
                                Dim w_props_group As List(Of WordProps) = Nothing
                                Dim covtrler = New WordsController(Nothing, Nothing)
                                w_props_group = covtrler.getWordGroupList(pLaw.m_word_prop_list, w_prop.m_diff_grp)
                                If Not w_props_group Is Nothing AndAlso w_props_group.Count > 0 Then
                                    For Each w_propItem In w_props_group
                                        If w_propItem.m_acuracy < 100 Then
                                            Return True
                                        End If
                                    Next
                                End If

                            End If
                        Next


                        ' In the connected part, a word under 100 also counts when a direct
                        ' neighbour in the same diff group has a reference word with an intent.
                        ' The j > 0 and last-index checks keep the neighbour lookups inside the
                        ' list.
                        If Not pLaw.m_conn_lawi Is Nothing Then
                            For j As Integer = 0 To pLaw.m_conn_lawi.m_word_prop_list.Count - 1
                                Dim w_prop_tmp_1 As WordProps = Nothing
                                w_prop_tmp_1 = pLaw.m_conn_lawi.m_word_prop_list(j)

                                If w_prop_tmp_1.m_acuracy < 100 Then
                                    If j > 0 Then
                                        Dim w_prop_tmp_0 As WordProps = Nothing
                                        w_prop_tmp_0 = pLaw.m_conn_lawi.m_word_prop_list(j - 1)
                                        If w_prop_tmp_1.m_diff_grp = w_prop_tmp_0.m_diff_grp Then
                                            If Not w_prop_tmp_0.m_ref_word Is Nothing AndAlso w_prop_tmp_0.m_ref_word.m_has_intt Then
                                                Return True
                                            End If
                                        End If
                                    End If
                                    If j < pLaw.m_conn_lawi.m_word_prop_list.Count - 1 Then
                                        Dim w_prop_tmp_2 As WordProps = Nothing
                                        w_prop_tmp_2 = pLaw.m_conn_lawi.m_word_prop_list(j + 1)
                                        If w_prop_tmp_1.m_diff_grp = w_prop_tmp_2.m_diff_grp Then
                                            If Not w_prop_tmp_2.m_ref_word Is Nothing AndAlso w_prop_tmp_2.m_ref_word.m_has_intt Then
                                                Return True
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' For example, asking for DANSE_INDX when every change has m_is_frhd True
                        ' leaves validArea False, and the method returns False at once without
                        ' looking at later intents.
                        Return False
                    End If
                Else

                    If revision_area = LawRevPartArea.NONE Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Replaces every intent of rev_type on pLaw with one new intent and creates the list if
    ''' needed, so afterwards the list holds exactly one entry of that type. Exceptions are logged
    ''' and not thrown, so after a failure the list stays as far as the work got.
    ''' </summary>
    Public Shared Sub addUserIntent(ByRef pLaw As LawPart, rev_type As LawRevPartType, Optional curLawPart As LawPart = Nothing)
        Try
            If pLaw Is Nothing Then
                Exit Sub
            End If
            If pLaw.m_user_indt_list Is Nothing Then
                pLaw.m_user_indt_list = New List(Of UserIntent)
            Else
                Dim tmplaw_indt As UserIntent = Nothing
                ' Removal runs from the end so that RemoveAt does not shift entries still to be
                ' checked.
                For indx = pLaw.m_user_indt_list.Count - 1 To 0 Step -1
                    tmplaw_indt = Nothing
                    tmplaw_indt = pLaw.m_user_indt_list(indx)
                    If tmplaw_indt.LawIntentRevPartType = rev_type Then
                        pLaw.m_user_indt_list.RemoveAt(indx)
                    End If
                Next
            End If
            Dim uIndent As UserIntent = New UserIntent
            ' When curLawPart is given it must be a LawPartDtl; its m_indx_symb becomes the
            ' reference text of the new intent.
            If Not curLawPart Is Nothing Then
                uIndent.nowLawPart = curLawPart
                uIndent.refIndexDesc = CType(curLawPart, LawPartDtl).m_indx_symb
            End If
            uIndent.LawIntentRevPartType = rev_type
            pLaw.m_user_indt_list.Add(uIndent)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub


End Class
