' Builds and places the revision-command text of a law document held in an HWP editor.
' makesBundleRevCommand2 loads document data into its own editor and removes the old all-part
' revision block. It turns a comma list of "old->new:location|location" entries into one sentence
' each, leaving out locations already covered by changed parts, and writes the sentences with red
' old words and blue new words before returning the editor's data. findCommandPara and
' removeAndLocateOnCommands map a view type to a command context and ask getContPosHwp for the
' paragraph range of the existing commands; the latter deletes that range and returns where it
' began. addADToCommand writes 부칙 text into the revision document and then restyles the title and
' 부칙 headings.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class HwpRevisedCommand

#Region "멤버 변수"

#End Region

#Region "수정명령문 생성"

    ''' <summary>
    ''' Returns the edited document data. If the thread is interrupted or aborted it returns an
    ''' empty string. revGroupList supplies the changed parts that let some locations be left out of
    ''' each sentence.
    ''' </summary>
    Public Function makesBundleRevCommand2(sData As String, allRevWordIndexDescList As String, allPartRevWordList As List(Of String), revGroupList As List(Of RevCommandGroup)) As String
        Dim hwpNewEdit As LEHwpEdit = Nothing
        Dim revComendAllString As String
        Dim revComNewStringList As List(Of String)
        Dim revewWordList As List(Of String)
        Dim revGroupParts As List(Of RevCommandPart)
        Dim allPartRevWordDescList As List(Of String)
        Dim partRevCommandWord As String
        Dim partRevCommandDesc As String
        Dim row As Integer
        Dim termPosiParaList As List(Of LawPart)
        Dim termPosiParaList2 As List(Of LawPart)
        Dim termPosiParaList3 As List(Of LawPart)
        Dim termPosiParaList4 As List(Of LawPart)
        Dim termPosiParaList5 As List(Of LawPart)

        makesBundleRevCommand2 = ""
        Try
            hwpNewEdit = New LEHwpEdit
            ' All edits happen on this editor loaded from sData, and the result leaves only
            ' through GetData at the end.
            hwpNewEdit.UtilHwp.SetData(sData, False)

            Dim contBegIndex = 0
            Dim contEndIndex = -1
            ' getContPosHwp reports where the existing all-part revision text lies. When begin is
            ' not below end, as with the starting 0 and -1, nothing is deleted.
            Me.getContPosHwp(hwpNewEdit, RevionCommandContextType.ALLPART_REV, contBegIndex, contEndIndex, allPartRevWordList, Nothing)
            If contBegIndex < contEndIndex Then
                hwpNewEdit.UtilHwp.SelectBlock(contBegIndex, contEndIndex)
                hwpNewEdit.UtilHwp.Delete()
            End If

            revComendAllString = ""

            allPartRevWordDescList = Nothing
            revGroupParts = Nothing
            termPosiParaList = Nothing
            termPosiParaList2 = Nothing
            termPosiParaList3 = Nothing
            termPosiParaList4 = Nothing
            termPosiParaList5 = Nothing

            revGroupParts = New List(Of RevCommandPart)
            termPosiParaList = New List(Of LawPart)
            termPosiParaList2 = New List(Of LawPart)
            termPosiParaList3 = New List(Of LawPart)
            termPosiParaList4 = New List(Of LawPart)
            termPosiParaList5 = New List(Of LawPart)
            ' Each entry becomes at most one command sentence. Entries lacking either "->" or ":"
            ' are skipped below.
            allPartRevWordDescList = LawEditor.FrameWork.Com.UtilString.split(allRevWordIndexDescList, ",", False)

            ' Parts of every group go into one list, because the location filter below does not
            ' depend on which group a part came from.
            For Each revGroup As RevCommandGroup In revGroupList
                Call revGroupParts.AddRange(revGroup.m_revl_indi_list)
            Next

            ' Each current-law location of a word change, 전문개정 (FULL_REVT), 삭제 or 신설 part is put into one list by the area
            ' that changed. The Contains checks keep a location once even when several parts touch
            ' it. These lists decide which descriptions the word replacement need not name
            ' separately. A change in several 항 of an article, one with 호 (015 RevisionGroupBuilder's
            ' ただし書き及び罰, beside 本則 = HANG), goes with the whole 항; an article's title (TITLE_PART)
            ' with the "제N조 각 … 외의 부분" that 021 LawBundleRevisionUtil names an article by when its title holds the word.
            For Each revCommandPart As RevCommandPart In revGroupParts

                For Each termPosiPara As LawPart In revCommandPart.m_curr_law_list
                    ' Parts of these four types whose area is not one of the areas listed below go
                    ' into no list.
                    If revCommandPart.m_rev_type = LawRevPartType.CHGW_REVT Or revCommandPart.m_rev_type = LawRevPartType.FULL_REVT Or revCommandPart.m_rev_type = LawRevPartType.DEL_REVT Or revCommandPart.m_rev_type = LawRevPartType.NEW_REVT Then

                        If revCommandPart.m_rev_area = LawRevPartArea.HANG Or revCommandPart.m_rev_area = LawRevPartArea.ただし書き及び罰 Then '항 변경
                            If termPosiParaList.Contains(termPosiPara) = False Then
                                Call termPosiParaList.Add(termPosiPara)
                            End If
                        ElseIf revCommandPart.m_rev_area = LawRevPartArea.HO Or revCommandPart.m_rev_area = LawRevPartArea.JUN Then '호 변경
                            If termPosiParaList2.Contains(termPosiPara) = False Then
                                Call termPosiParaList2.Add(termPosiPara)
                            End If
                        ElseIf revCommandPart.m_rev_area = LawRevPartArea.MOK Or revCommandPart.m_rev_area = LawRevPartArea.GAMok Or revCommandPart.m_rev_area = LawRevPartArea.SEMOK Or revCommandPart.m_rev_area = LawRevPartArea.GASEMok Then
                            If termPosiParaList3.Contains(termPosiPara) = False Then
                                Call termPosiParaList3.Add(termPosiPara)
                            End If
                        ElseIf revCommandPart.m_rev_area = LawRevPartArea.GWANG Or revCommandPart.m_rev_area = LawRevPartArea.TITLE_PART Then
                            If termPosiParaList4.Contains(termPosiPara) = False Then
                                Call termPosiParaList4.Add(termPosiPara)
                            End If
                        ElseIf revCommandPart.m_rev_area = LawRevPartArea.JO Then
                            If termPosiParaList5.Contains(termPosiPara) = False Then
                                Call termPosiParaList5.Add(termPosiPara)
                            End If
                        End If

                    ElseIf revCommandPart.m_rev_type = LawRevPartType.ADD_JO Or revCommandPart.m_rev_area = LawRevPartArea.JO Then '조문추가
                        If termPosiParaList5.Contains(termPosiPara) = False Then
                            Call termPosiParaList5.Add(termPosiPara)
                        End If
                    End If
                Next
            Next

            ' Each description yields at most one line of revComendAllString. The lines are later
            ' split on NewLine and written one paragraph at a time.
            For index = 0 To allPartRevWordDescList.Count - 1
                partRevCommandDesc = "" '부분 문구 비교문.
                partRevCommandDesc = allPartRevWordDescList(index)

                If partRevCommandDesc.Contains("->") And partRevCommandDesc.Contains(":") Then

                    partRevCommandWord = "" '부분 수정문구
                    revewWordList = Nothing '수정될 문구 리스트
                    Dim oldRevWord As String = ""
                    Dim newRevWord As String = ""
                    Dim tempWordPart As String = ""
                    ' The text is cut at the first ":". For "A->B:X|Y", partRevCommandWord is
                    ' "A->B" and revewWordList is {X, Y}.
                    partRevCommandWord = partRevCommandDesc.Substring(0, partRevCommandDesc.IndexOf(":"))
                    revewWordList = LawEditor.FrameWork.Com.UtilString.split(partRevCommandDesc.Substring(partRevCommandDesc.IndexOf(":") + 1), "|", False)

                    ' Provided "->" comes before the first ":", the index taken from the whole
                    ' description is also valid in partRevCommandWord, which is its prefix. "A->B"
                    ' gives oldRevWord "A" and newRevWord "B".
                    oldRevWord = partRevCommandWord.Substring(0, partRevCommandDesc.IndexOf("->"))
                    newRevWord = partRevCommandWord.Substring(partRevCommandDesc.IndexOf("->") + 2)
                    ' The loop runs backwards so that RemoveAt on the current row never shifts a
                    ' row still to be visited. del_yn_2 keeps later filters off a row already
                    ' removed.
                    For row = revewWordList.Count - 1 To 0 Step -1
                        Dim tempWordPart2 As String
                        Dim del_yn_2 As Boolean
                        tempWordPart2 = ""
                        del_yn_2 = False
                        tempWordPart2 = revewWordList(row)

                        ' Blank locations are dropped first, so "A->B:X||Y" gives the same
                        ' sentence as "A->B:X|Y".
                        If (tempWordPart2.Trim.Length = 0) Then
                            revewWordList.RemoveAt(row)
                            del_yn_2 = True
                        End If

                        If del_yn_2 = False Then
                            ' A location is dropped when it contains the full index description of
                            ' a 항-level part, unless the text left after cutting the description
                            ' out starts with "의". If the description were "제3조", then "제3조제1항"
                            ' leaves "제1항" and is dropped, while "제3조의2" leaves "의2" and is kept.
                            For Each termPosiPara As LawPart In termPosiParaList
                                tempWordPart = IndexParser.getFullIndexDesc(termPosiPara, False)

                                If tempWordPart.Length > 0 Then
                                    If tempWordPart2.Contains(tempWordPart) Then
                                        If tempWordPart2.Replace(tempWordPart, "").Trim.StartsWith("의") = False Then '조 끝에 의부터 시작하면 해당 조를 표시한다.

                                            revewWordList.RemoveAt(row)
                                            del_yn_2 = True
                                            Exit For
                                        End If

                                    End If
                                End If
                            Next
                        End If

                        If del_yn_2 = False Then
                            '본문일 경우
                            For Each termPosiPara As LawPart In termPosiParaList2
                                tempWordPart = IndexParser.getFullIndexDesc(termPosiPara, False)

                                If tempWordPart2.Equals(tempWordPart & " 전단") Or tempWordPart2.Equals(tempWordPart & " 본문") Or ((tempWordPart2.StartsWith(tempWordPart & " 각 ") Or tempWordPart2.StartsWith(tempWordPart & " 제목 외의 ")) And (tempWordPart2.EndsWith(" 전단") Or tempWordPart2.EndsWith(" 본문"))) Then
                                    revewWordList.RemoveAt(row)
                                    del_yn_2 = True
                                    Exit For
                                End If

                            Next
                        End If

                        If del_yn_2 = False Then
                            '단서-일 경우

                            For Each termPosiPara As LawPart In termPosiParaList3
                                tempWordPart = IndexParser.getFullIndexDesc(termPosiPara, False)

                                ' This is the same rule for the MOK family of areas, using 후단 and
                                ' 단서 instead, and the 본문의 후단 and 단서의 후단 of a part with a 단서.
                                If tempWordPart2.Equals(tempWordPart & " 후단") Or tempWordPart2.Equals(tempWordPart & " 단서") Or tempWordPart2.Equals(tempWordPart & " 본문의 후단") Or tempWordPart2.Equals(tempWordPart & " 단서의 후단") Or ((tempWordPart2.StartsWith(tempWordPart & " 각 ") Or tempWordPart2.StartsWith(tempWordPart & " 제목 외의 ")) And (tempWordPart2.EndsWith(" 후단") Or tempWordPart2.EndsWith(" 단서"))) Then
                                    revewWordList.RemoveAt(row)
                                    del_yn_2 = True
                                    Exit For
                                End If

                            Next

                        End If

                        If del_yn_2 = False Then

                            ' For GWANG and TITLE_PART parts it is enough that the description
                            ' followed by " 각 " appears anywhere in the location.
                            For Each termPosiPara As LawPart In termPosiParaList4
                                tempWordPart = IndexParser.getFullIndexDesc(termPosiPara, False)

                                If tempWordPart2.Contains(tempWordPart & " 각 ") Then
                                    revewWordList.RemoveAt(row)
                                    del_yn_2 = True
                                    Exit For
                                End If
                            Next
                        End If

                        If del_yn_2 = False Then
                            ' For article-level parts the location must equal the description
                            ' exactly.
                            For Each termPosiPara As LawPart In termPosiParaList5
                                tempWordPart = IndexParser.getFullIndexDesc(termPosiPara, False)

                                If tempWordPart2.Equals(tempWordPart) Then
                                    ' If the description has no " 제목" and DiffUtils reports a
                                    ' PART_REVT change in the JO area for this part, this part
                                    ' does not drop the location and the next part is tried.
                                    If tempWordPart2.IndexOf(" 제목") < 0 Then
                                        If DiffUtils.hasDiffType(termPosiPara, LawRevPartType.PART_REVT, LawRevPartArea.JO, Nothing) = True Then
                                            Continue For
                                        End If
                                    End If

                                    Dim conn_word_orig As String

                                    ' Otherwise the location is dropped only when the connected
                                    ' law's m_indx_else, with each word-change value of its ADD_JO
                                    ' diffs replaced by "#", does not contain the new word. If
                                    ' m_conn_lawi or m_indx_else is Nothing, the location stays.
                                    ' For example, "…B…" with new word "B" keeps the location,
                                    ' unless that "B" came from an ADD_JO word change and was
                                    ' masked.
                                    If termPosiPara.m_conn_lawi Is Nothing = False Then

                                        If (termPosiPara.m_conn_lawi.m_indx_else Is Nothing = False) Then
                                            '조,항,목 구분이 있으면

                                            conn_word_orig = ""
                                            conn_word_orig = termPosiPara.m_conn_lawi.m_indx_else

                                            If termPosiPara.m_conn_lawi.m_diff_prop_list Is Nothing = False Then
                                                For Each diffProp As DiffProps In termPosiPara.m_conn_lawi.m_diff_prop_list
                                                    If diffProp.m_rev_type = LawRevPartType.ADD_JO Then
                                                        If diffProp.wordChangeList Is Nothing = False AndAlso diffProp.wordChangeList.Count > 0 Then
                                                            For Each wordChange In diffProp.wordChangeList
                                                                conn_word_orig = LawEditor.FrameWork.Com.UtilString.replaceAll(conn_word_orig, wordChange.m_revv_data, "#")
                                                            Next
                                                        End If
                                                    End If
                                                Next
                                            End If

                                            If conn_word_orig.Contains(newRevWord) = False Then
                                                revewWordList.RemoveAt(row)
                                                del_yn_2 = True
                                                Exit For
                                            End If

                                        End If
                                    End If

                                End If


                            Next

                        End If

                    Next

                    ' If every location of a description was dropped, that description adds
                    ' nothing and no line break is added for it.
                    If revewWordList.Count > 0 Then
                        Dim unitPartStr As String

                        unitPartStr = "" '앞부분 설정
                        If revComendAllString.Trim.Length > 0 Then
                            revComendAllString = revComendAllString & ControlChars.NewLine
                        End If

                        ' One location is used as it stands. Three locations X, Y, Z become "X, Y
                        ' ConnectLastAnd Z", kept in the order the description gave.
                        If revewWordList.Count = 1 Then '문구가 1개 이면
                            unitPartStr = revewWordList(0)
                        ElseIf revewWordList.Count >= 2 Then

                            For row = 0 To revewWordList.Count - 2
                                tempWordPart = revewWordList(row)
                                If unitPartStr.Trim.Length > 0 Then
                                    unitPartStr = unitPartStr & Global.Microsoft.VisualBasic.ChrW(44) & Global.Microsoft.VisualBasic.ChrW(32)
                                End If
                                unitPartStr = unitPartStr & tempWordPart
                            Next

                            unitPartStr = unitPartStr & Global.Microsoft.VisualBasic.ChrW(32) & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd & Global.Microsoft.VisualBasic.ChrW(32)
                            unitPartStr = unitPartStr & revewWordList(revewWordList.Count - 1)
                        End If

                        revComendAllString = revComendAllString & unitPartStr & Global.Microsoft.VisualBasic.ChrW(32)

                        If revComendAllString.Trim.Length > 0 Then
                            ' The sentence continues with InnerSelect, then the trimmed old word
                            ' in curly quotes followed by what getPostPosition returns for it with
                            ' index 0. Next comes EachSelect when three or more locations remain,
                            ' then the new word in curly quotes with its getPostPosition suffix
                            ' (index 4), then EndOf.
                            revComendAllString = revComendAllString & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.InnerSelect & Global.Microsoft.VisualBasic.ChrW(32)

                            revComendAllString = revComendAllString & ChrW(&H201C)
                            ' Mark-tag pair 4 wraps the old word and pair 5 wraps the new word, so
                            ' the writing loop below can find them again for coloring.
                            revComendAllString = revComendAllString & RevisionResouce.REV_MARKTAG_PAIR(4, 0)
                            revComendAllString = revComendAllString & LawEditor.FrameWork.Com.UtilString.TrimAll(oldRevWord)
                            revComendAllString = revComendAllString & RevisionResouce.REV_MARKTAG_PAIR(4, 1)
                            revComendAllString = revComendAllString & ChrW(&H201D)
                            revComendAllString = revComendAllString & LawEditor.FrameWork.Com.UtilString.getPostPosition(oldRevWord, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False) & Global.Microsoft.VisualBasic.ChrW(32)

                            ' With exactly two locations, EachSelect is not added.
                            If revewWordList.Count > 2 Then
                                revComendAllString = revComendAllString & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EachSelect & Global.Microsoft.VisualBasic.ChrW(32)
                            End If

                            revComendAllString = revComendAllString & ChrW(&H201C)
                            revComendAllString = revComendAllString & RevisionResouce.REV_MARKTAG_PAIR(5, 0)
                            revComendAllString = revComendAllString & newRevWord
                            revComendAllString = revComendAllString & RevisionResouce.REV_MARKTAG_PAIR(5, 1)
                            revComendAllString = revComendAllString & ChrW(&H201D)
                            revComendAllString = revComendAllString & LawEditor.FrameWork.Com.UtilString.getPostPosition(newRevWord, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False) & Global.Microsoft.VisualBasic.ChrW(32)

                            revComendAllString = revComendAllString & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf
                        End If
                    End If
                End If


            Next

            revComNewStringList = Nothing

            ' The caret goes to the start of the current paragraph and a break is inserted before
            ' the sentences are appended. DELETE_BLNK_PARA(0) runs once all lines are written.
            hwpNewEdit.UtilHwp.MoveParaBegin()
            hwpNewEdit.UtilHwp.InsertEnter(True)
            hwpNewEdit.UtilHwp.DeleteCrLf(0, True)

            revComNewStringList = LawEditor.FrameWork.Com.UtilString.split(revComendAllString, ControlChars.NewLine, False)

            For index = 0 To revComNewStringList.Count - 1
                Dim revStrUnit As String
                Dim businessRevCont As String
                Dim businessRevContList As List(Of LawWord)
                revStrUnit = ""
                revStrUnit = revComNewStringList(index)

                If revStrUnit.Trim.Length = 0 Then
                    Continue For
                End If
                ' Old-word positions are read from the tagged line. The pair-4 tags are then
                ' removed from the text to insert, while the pair-5 tags stay in it for now.
                businessRevContList = LawUtil.getRevContWordList(revStrUnit, RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))
                businessRevCont = revStrUnit.Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 0), "")
                businessRevCont = businessRevCont.Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 1), "")

                Dim ipara As Integer
                Dim ilist As Integer
                Dim icell As Integer
                hwpNewEdit.UtilHwp.MoveParaEnd()
                ' ipara, ilist and icell record where this line's text begins. The old-word
                ' offsets are added to icell, and the caret is reset from these values after the
                ' line.
                hwpNewEdit.UtilHwp.GetPos(ipara, ilist, icell)
                hwpNewEdit.UtilHwp.InsertText(businessRevCont.Trim)

                For Each oldRevWord As LawWord In businessRevContList
                    hwpNewEdit.UtilHwp.SelectText(ilist, icell + oldRevWord.m_posi, ilist, icell + oldRevWord.m_posi + oldRevWord.m_word.Length)

                    ' If the selection made by offset does not hold the old word, the word is
                    ' searched for downward from the top instead, and whatever is then selected is
                    ' colored red.
                    If hwpNewEdit.UtilHwp.GetText(True).IndexOf(oldRevWord.m_word) < 0 Then
                        hwpNewEdit.UtilHwp.findText(oldRevWord.m_word, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                    End If

                    hwpNewEdit.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                Next

                ' New words are colored by passing their tagged string to setFontColor. This
                ' relies on the pair-5 tags still being in the document, so it has to run before
                ' the tags are removed below.
                businessRevContList = LawUtil.getRevContWordList(revStrUnit, RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))

                For Each newRevWord As LawWord In businessRevContList
                    Dim stringTemp As String
                    stringTemp = RevisionResouce.REV_MARKTAG_PAIR(5, 0)
                    stringTemp = stringTemp & newRevWord.m_word
                    stringTemp = stringTemp & RevisionResouce.REV_MARKTAG_PAIR(5, 1)
                    hwpNewEdit.UtilHwp.setFontColor(RGB(0, 0, 255), stringTemp, False)
                Next

                hwpNewEdit.UtilHwp.MoveParaEnd()
                hwpNewEdit.UtilHwp.InsertEnter(True)



                '진하게 없애기
                For posiIndex As Integer = 0 To CInt(RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1)
                    ' REV_MARKTAG_PAIR has two columns, so Length / 2 is its row count. Every open
                    ' and close tag is cleared from the whole document after each line.
                    hwpNewEdit.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(posiIndex, 0), "", True)
                    hwpNewEdit.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(posiIndex, 1), "", True)
                Next
                ' The caret is placed at (ipara, ilist + 1, 0), one past the list recorded before
                ' this line was inserted, so the next line is appended there.
                hwpNewEdit.UtilHwp.SetPos(ipara, ilist + 1, 0)

            Next

            hwpNewEdit.UtilHwp.DELETE_BLNK_PARA(0)

            makesBundleRevCommand2 = hwpNewEdit.UtilHwp.GetData(False)

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Only exceptions other than thread interruption and abort reach this rethrow. Those
            ' two are swallowed, and the function then returns the empty string set at the start.
            ' Finally disposes the editor in every case.
            Throw ex
        Finally
            If hwpNewEdit Is Nothing = False Then
                hwpNewEdit.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' ref_beg_para and ref_end_para receive the command range from getContPosHwp. The result tells
    ''' whether that range is non-empty.
    ''' </summary>
    Public Function findCommandPara(ByRef ref_docx As LEHwpEdit, ByVal innn_view_type As LawViewType, ByVal innn_docm_subn As String, ByRef ref_beg_list As Integer, ByRef ref_beg_para As Integer, ByRef ref_end_list As Integer, ByRef ref_end_para As Integer, ByVal inn_revw_list As List(Of String)) As Boolean
        Dim revCommandContext As RevionCommandContextType

        findCommandPara = False
        ' BODY and any view type not listed keep DOCU_SUBJE_COMMAND, and FM maps to FM_REV.
        revCommandContext = RevionCommandContextType.DOCU_SUBJE_COMMAND
        If innn_view_type = LawViewType.BODY Then
            revCommandContext = RevionCommandContextType.DOCU_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.JO Then
            revCommandContext = RevionCommandContextType.JO_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.JUBCHICK Then
            revCommandContext = RevionCommandContextType.JUBCHICK_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.AD Then
            revCommandContext = RevionCommandContextType.AD_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.FM Then
            revCommandContext = RevionCommandContextType.FM_REV
        End If

        Me.getContPosHwp(ref_docx, revCommandContext, ref_beg_para, ref_end_para, inn_revw_list, Nothing)

        ' For example, begin 5 and end 5 gives False, and so does an end of -1. Begin 5 and end 9
        ' gives True.
        If ref_end_para < 0 Or ref_beg_para = ref_end_para Then
            findCommandPara = False
        Else
            findCommandPara = True
        End If

    End Function

    ''' <summary>
    ''' Returns the start paragraph that getContPosHwp reports, whether or not anything was deleted,
    ''' and leaves the caret placed next to it.
    ''' </summary>
    Public Function removeAndLocateOnCommands(ByRef ref_docx As LEHwpEdit, ByVal innn_view_type As LawViewType, ByVal inn_revw_list As List(Of String)) As Integer
        Dim revStartPara As Integer
        Dim revEndPara As Integer

        Dim revCommandContext As RevionCommandContextType

        revCommandContext = RevionCommandContextType.DOCU_SUBJE_COMMAND
        If innn_view_type = LawViewType.BODY Then
            revCommandContext = RevionCommandContextType.DOCU_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.JO Then
            revCommandContext = RevionCommandContextType.JO_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.JUBCHICK Then
            revCommandContext = RevionCommandContextType.JUBCHICK_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.AD Then
            revCommandContext = RevionCommandContextType.AD_SUBJE_COMMAND
        ElseIf innn_view_type = LawViewType.FM Then
            revCommandContext = RevionCommandContextType.FM_REV
        End If

        Me.getContPosHwp(ref_docx, revCommandContext, revStartPara, revEndPara, inn_revw_list, Nothing)

        If revStartPara < revEndPara Then
            ' The block runs from the start of revStartPara to the start of revEndPara, so
            ' paragraph revEndPara itself is kept.
            ref_docx.UtilHwp.SelectBlock(revStartPara, 0, revEndPara, 0)
            ref_docx.UtilHwp.Delete()
        End If
        '수정명령이 존재할 경우, 수정명령문 앞의 빈줄제거

        Dim posi_t As UtilHwpCtrl.ocx_posi_t '현재 위치

        ' When the commands are not at the top, the break between the previous paragraph's end and
        ' revStartPara is deleted and then entered again. The posi_t.para check skips this if the
        ' caret did not leave revStartPara.
        If revStartPara <> 0 Then
            ref_docx.UtilHwp.SetPos(0, revStartPara, 0)
            ref_docx.UtilHwp.MovePrevPara()
            ref_docx.UtilHwp.MoveParaEnd()
            ref_docx.UtilHwp.GetPos(posi_t)
            If posi_t.para <> revStartPara Then
                ref_docx.UtilHwp.SelectBlock(posi_t.para, posi_t.posi, revStartPara, 0)
                ref_docx.UtilHwp.Delete()

                ref_docx.UtilHwp.InsertEnter(True)
                ref_docx.UtilHwp.MovePrevPara()
                ref_docx.UtilHwp.GetPos(posi_t)
                ' The caret stays on the previous paragraph when it is blank and otherwise moves
                ' to the paragraph after it.
                If ref_docx.UtilHwp.isBlankLine(True) Then
                Else
                    ref_docx.UtilHwp.MoveNextPara()
                End If
            End If
        End If

        removeAndLocateOnCommands = revStartPara

    End Function

#End Region

#Region "AD(부칙) => 조문"

    ''' <summary>
    ''' AD(부칙) => 조문
    ''' </summary>
    Public Sub addADToCommand(ByVal innn_lvm_data As LawEditor.Biz.Structure.View.LawViewMainLawData, ByRef ref_docx As LEHwpEdit)
        Dim hwpNewEdit As LEHwpEdit = Nothing

        ' This is set first because getRevDocTitle below builds the title it searches for from
        ' m_docm_etcn.
        m_docm_etcn = innn_lvm_data.LawLawTypeEtcName

        Try
            Dim isModifiedAd As Boolean = False
            Dim reviseDocData As String = ""
            Dim adOldText As String = ""

            hwpNewEdit = New LEHwpEdit

            ' The document counts as already holding 부칙 when any line, trimmed, equals
            ' DOCUMENT_COMMAND_AD_TITLE. Text that is Nothing or blank counts as not holding it.
            reviseDocData = ref_docx.UtilHwp.GetText(False)

            If reviseDocData IsNot Nothing AndAlso reviseDocData.Trim.Length > 0 Then

                '수정문서에 법문구 개정문_부칙여부 체크
                Dim reviseAdLineData As String() = Nothing
                ' Splitting on CR, LF and CRLF with RemoveEmptyEntries gives each non-empty line
                ' whatever line ending is used.
                reviseAdLineData = reviseDocData.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                For Each adTextTemp As String In reviseAdLineData
                    If adTextTemp.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
                        isModifiedAd = True
                        Exit For
                    End If
                Next

            Else
                isModifiedAd = False
            End If

            If isModifiedAd = False Then
                '조문에 부칙을 추가할 경우 조문에 부칙이 없었을 경우

                '현재 조문 내용
                For Each termal_sub As LawEditor.Biz.Structure.View.LawViewMainLawDataSub In innn_lvm_data.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawDataList
                    '첫번째 조문을 가져온다.
                    hwpNewEdit.SetData(termal_sub.LawViewHwpData.Item(LawWorkDetType.OriginalJoMun).HwpData, False)
                    ' Only the first law data of the BODY view is loaded. If that list is empty,
                    ' hwpNewEdit stays empty when ADModified reads it.
                    Exit For
                Next
                '추가
                adOldText = Me.ADModified(hwpNewEdit.UtilHwp.GetData(False), False, innn_lvm_data, "")
                ' ADModified's result replaces the editor's content, and both editors then go to
                ' LawUtil.getCurAdContHwp.
                hwpNewEdit.SetData(adOldText, False)

                LawUtil.getCurAdContHwp(ref_docx, hwpNewEdit)

            Else
                '조문에 부칙의 내용이 있을 경우
                Dim hwpNewEdit_temp As LEHwpEdit = Nothing

                ' MoveCurAdCont has to leave the current 부칙 content selected, because the Delete
                ' that follows removes whatever is selected.
                Call LawUtil.MoveCurAdCont(ref_docx, LawUtil.getAllPartTermList(innn_lvm_data))

                '선택된 부칙의 내용 삭제
                ref_docx.UtilHwp.Delete()

                ' The new text is the BODY view's OriginalJoMun data fetched with an empty key. It
                ' is inserted as the plain text from GetText, so its own formatting is not carried
                ' over.
                Dim AdText As String = innn_lvm_data.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData


                Try
                    hwpNewEdit_temp = New LEHwpEdit

                    hwpNewEdit_temp.UtilHwp.SetData(AdText, False)


                    ref_docx.UtilHwp.DeleteCrLf(2, True)

                    ref_docx.UtilHwp.InsertText(hwpNewEdit_temp.UtilHwp.GetText(False))

                    ref_docx.UtilHwp.DeleteCrLf(0, True)


                Catch ex As Exception
                    Throw ex
                Finally
                    If hwpNewEdit_temp Is Nothing = False Then
                        hwpNewEdit_temp.Dispose()
                    End If
                End Try
            End If

            '법문구 개정문_부칙을 찾아서
            ref_docx.UtilHwp.findText(UtilContents.getRevDocTitle(m_law_name, m_docm_grp, m_docm_type, m_docm_etcn, m_rev_type, True), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            '글자크기 셋팅
            ref_docx.UtilHwp.setFontSize(16, "")
            ' The title found above is set to size 16, the DOCUMENT_TYPO_FONT_SHINMYUNGJO font,
            ' alignment type 3 and no bold. The empty string arguments make these calls act where
            ' findText left the selection.
            ref_docx.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
            ref_docx.UtilHwp.SetAlignType(3, "")
            ref_docx.UtilHwp.setFontBold(False, "")

            '부칙을 찾아서
            ref_docx.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            ' The 부칙 heading gets the same alignment and loses bold, but its size and font are not
            ' changed.
            ref_docx.UtilHwp.SetAlignType(3, "")
            ref_docx.UtilHwp.setFontBold(False, "")


            ref_docx.UtilHwp.MoveParaBegin()
            ' DeleteCrLf(1, True) runs from the start of the 부칙 heading's paragraph.
            ref_docx.UtilHwp.DeleteCrLf(1, True)

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interruption and abort end the method without an error, and other exceptions
            ' are rethrown. Finally disposes the editor in either case.
            Throw ex
        Finally
            If hwpNewEdit Is Nothing = False Then
                hwpNewEdit.Dispose()
            End If
            hwpNewEdit = Nothing
        End Try

    End Sub

#End Region

End Class
