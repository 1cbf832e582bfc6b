' Rebuilds an HWP revision-command document so that several word substitutions become one bundled
' command text. makesBundleRevCommand loads sData into an editor and deletes the block found by
' getContPosHwp. It sorts the law parts of every revision part in revGroupList into five buckets
' by revision type and area. It then parses each "A->B:loc1|loc2" entry of allRevWordIndexDescList
' and drops the locations that a bucketed part already covers. The remaining locations become
' command sentences, which are inserted with the old word in red and the new word in blue, and the
' document data is returned.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.RevisionCompareDefine
Imports LawEditor.FrameWork.Tool
Imports LawEditor.FrameWork.Data
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.[Structure].Area

Partial Public Class HwpRevisedCommand

#Region "전체 개정묶음 명령어 만들기"

    ''' <summary>
    ''' 전체 개정묶음 명령어 만들기
    ''' </summary>
    Public Function makesBundleRevCommand(sData As String, allRevWordIndexDescList As String, allPartRevWordList As List(Of String), revGroupList As List(Of RevCommandGroup)) As String


        ' Stays empty unless the whole body finishes, so an interrupted or aborted thread yields
        ' "" to the caller.
        makesBundleRevCommand = ""

        ' The editor only lives for this call; everything read or written goes through hwp.UtilHwp
        ' inside this block.
        Using hwp As New FrameWork.HwpControl.LEHwpEdit

            '초기화
            hwp.UtilHwp.SetData(sData, False)

            '처리된 부분 처리
            Dim start_block As Integer = 0
            Dim end_block As Integer = -1
            ' start_block and end_block come back from getContPosHwp; if they stay at 0 and -1, or
            ' the start is not below the end, the delete below is skipped.
            getContPosHwp(hwp, RevionCommandContextType.BODY_REV, start_block, end_block, allPartRevWordList, Nothing)

            ' Removes the already-processed body-revision block before the new command text is
            ' appended.
            If start_block < end_block Then
                hwp.UtilHwp.SelectBlock(start_block, end_block)
                hwp.UtilHwp.Delete()
            End If


            '한글 커맨드 문서의 마지막에 추가될 명령어 문자열
            Dim allRevCommandString As String = ""

            '한글 커맨드를 추가할 부분에 해당하는  index 저장
            Dim allRevWordIndexDescArr As List(Of String) = Nothing

            '전체 개정단어 리스트
            Dim allRevWordList As List(Of RevCommandPart) = Nothing

            ' Five buckets of law parts, filled from the revision parts below, each matched later
            ' against location texts with its own rule: arr1 by containment, arr2 by front-part
            ' suffixes, arr3 by rear-part and proviso suffixes, arr4 by "각", arr5 by exact match.
            Dim arr1 As List(Of LawPart) = Nothing
            Dim arr2 As List(Of LawPart) = Nothing
            Dim arr3 As List(Of LawPart) = Nothing
            Dim arr4 As List(Of LawPart) = Nothing
            Dim arr5 As List(Of LawPart) = Nothing

            Try


                allRevWordList = New List(Of RevCommandPart)
                arr1 = New List(Of LawPart)
                arr2 = New List(Of LawPart)
                arr3 = New List(Of LawPart)
                arr4 = New List(Of LawPart)
                arr5 = New List(Of LawPart)

                '1. 개정명령어의 단어 분리
                allRevWordIndexDescArr = UtilString.split(allRevWordIndexDescList, ",", False)

                ' Flattens the individual revision parts of every group, so group boundaries play
                ' no further role.
                For Each rev_group In revGroupList
                    allRevWordList.AddRange(rev_group.m_revl_indi_list)
                Next


                For Each revWordStruct As RevCommandPart In allRevWordList


                    For Each lawp As LawPart In revWordStruct.m_curr_law_list



                        ' New and partial revisions are bucketed by area; an area outside the
                        ' listed ones puts the part in no bucket.
                        If revWordStruct.m_rev_type = LawRevPartType.NEW_REVT Or revWordStruct.m_rev_type = LawRevPartType.PART_REVT Then

                            If revWordStruct.m_rev_area = LawRevPartArea.art_body Then

                                ' The Contains checks keep each LawPart at most once per bucket,
                                ' although one part can appear in several buckets when several
                                ' revision parts name it.
                                If Not arr1.Contains(lawp) Then
                                    arr1.Add(lawp)
                                End If

                            ElseIf revWordStruct.m_rev_area = LawRevPartArea.item_body Or _
                                    revWordStruct.m_rev_area = LawRevPartArea.sub_item_body Then

                                If Not arr2.Contains(lawp) Then
                                    arr2.Add(lawp)
                                End If

                            ElseIf revWordStruct.m_rev_area = LawRevPartArea.item_afff Or _
                                   revWordStruct.m_rev_area = LawRevPartArea.art_afff Or _
                                    revWordStruct.m_rev_area = LawRevPartArea.item_beff Or _
                                    revWordStruct.m_rev_area = LawRevPartArea.art_beff Then

                                If Not arr3.Contains(lawp) Then
                                    arr3.Add(lawp)
                                End If

                            ElseIf revWordStruct.m_rev_area = LawRevPartArea.item Or _
                                    revWordStruct.m_rev_area = LawRevPartArea.item Then

                                If Not arr4.Contains(lawp) Then
                                    arr4.Add(lawp)
                                End If

                            ElseIf revWordStruct.m_rev_area = LawRevPartArea.ALL Then

                                If Not arr5.Contains(lawp) Then
                                    arr5.Add(lawp)
                                End If

                            End If

                        ElseIf revWordStruct.m_rev_type = LawRevPartType.DEL_REVT Or _
                                revWordStruct.m_rev_area = LawRevPartArea.ALL Then

                            ' Reached for deletions of any area, and for area ALL when the type is
                            ' neither new nor partial; all of these share the exact-match bucket.
                            If Not arr5.Contains(lawp) Then
                                arr5.Add(lawp)
                            End If

                        End If

                    Next

                Next


                ' written_cnt counts only the entries that actually produce text, while m walks
                ' every entry including skipped ones.
                Dim m As Integer = 0
                Dim written_cnt As Integer = 0
                Dim last_conn As String = ""
                Dim indexWord As String = ""
                For m = 0 To allRevWordIndexDescArr.Count - 1

                    indexWord = ""
                    indexWord = allRevWordIndexDescArr(m)
                    ' Entries without both "->" and ":" add nothing to the text, but m still
                    ' counts them. Only written entries count for the connective choice below.
                    If indexWord.Contains("->") And indexWord.Contains(":") Then



                        '숫자 목차-> 숫자 목차
                        Dim iddxd As String = ""
                        Dim string_arr As List(Of String) = Nothing

                        '개정될명령어 문자열
                        Dim conver_word1 As String = ""

                        '개정될명령어변환 문자열
                        Dim conver_word2 As String = ""



                        Dim current_work_string As String = ""

                        Dim idxd As String = ""


                        ' The text before the first ":" holds the word pair, and the text after it
                        ' holds the "|"-separated location list. For example, "A->B:X|Y" gives
                        ' conver_word1 "A", conver_word2 "B" and locations X and Y.
                        iddxd = indexWord.Substring(0, indexWord.IndexOf(":"))

                        string_arr = UtilString.split(indexWord.Substring(indexWord.IndexOf(":") + 1), "|", False)
                        ' The "->" offsets are taken from indexWord, so they fall inside iddxd
                        ' only when the arrow comes before the first colon.
                        conver_word1 = iddxd.Substring(0, indexWord.IndexOf("->"))

                        conver_word2 = iddxd.Substring(indexWord.IndexOf("->") + 2)


                        ' Walks backwards so RemoveAt(i) shifts only items already visited;
                        ' pass_next makes each location removed at most once.
                        For i As Integer = string_arr.Count - 1 To 0 Step -1

                            idxd = ""
                            Dim pass_next As Boolean = False
                            idxd = string_arr(i)


                            ' Blank pieces, such as one after a trailing "|", are dropped before
                            ' any bucket is tested.
                            If idxd.Trim.Length = 0 Then

                                string_arr.RemoveAt(i)
                                pass_next = True


                            End If

                            If Not pass_next Then
                                '목차(각목)이 있고 목찰이 문자열에 있는지 확인 하자

                                'arr1
                                For Each lp As LawPart In arr1

                                    current_work_string = ""
                                    current_work_string = IndexParser.getFullIndexDesc(lp, False)

                                    ' A location containing an article-body part's index is
                                    ' dropped, unless the text left after cutting that index
                                    ' starts with "의". This keeps a longer index that merely
                                    ' begins with the shorter one.
                                    If current_work_string.Length > 0 AndAlso idxd.Contains(current_work_string) AndAlso Not idxd.Replace(current_work_string, "").Trim.StartsWith("의") Then
                                        string_arr.RemoveAt(i)
                                        pass_next = True
                                        Exit For
                                    End If

                                Next

                            End If

                            If Not pass_next Then

                                'arr2
                                For Each lp As LawPart In arr2


                                    current_work_string = ""
                                    current_work_string = IndexParser.getFullIndexDesc(lp, False)

                                    ' Front-part or main-text locations are covered either
                                    ' exactly, for example "<index> 전단", or as an "각"/"제목 외의"
                                    ' phrase under that index ending in 전단 or 본문.
                                    If idxd.Equals(current_work_string & " 전단") OrElse
                                        idxd.Equals(current_work_string & " 본문") OrElse
                                        ((idxd.StartsWith(current_work_string & " 각 ") OrElse idxd.StartsWith(current_work_string & " 제목 외의 ")) And (idxd.EndsWith(" 전단") OrElse idxd.EndsWith(" 본문"))) Then
                                        string_arr.RemoveAt(i)
                                        pass_next = True
                                        Exit For
                                    End If


                                Next

                            End If

                            If Not pass_next Then

                                'arr3
                                For Each lp As LawPart In arr3

                                    current_work_string = ""
                                    current_work_string = IndexParser.getFullIndexDesc(lp, False)

                                    ' Same pattern as the front-part check, but for 후단 or 단서
                                    ' endings, matching the before/after areas bucketed into arr3.
                                    If idxd.Equals(current_work_string & " 후단") OrElse
                                        idxd.Equals(current_work_string & " 단서") OrElse
                                        ((idxd.StartsWith(current_work_string & " 각 ") OrElse idxd.StartsWith(current_work_string & " 제목 외의 ")) And (idxd.EndsWith(" 후단") OrElse idxd.EndsWith(" 단서"))) Then

                                        string_arr.RemoveAt(i)
                                        pass_next = True
                                        Exit For
                                    End If


                                Next
                            End If

                            If Not pass_next Then

                                'arr4
                                For Each lp As LawPart In arr4

                                    current_work_string = ""
                                    current_work_string = IndexParser.getFullIndexDesc(lp, False)

                                    ' Any location that mentions this index followed by " 각 " is
                                    ' covered, wherever that phrase appears in the text.
                                    If idxd.Contains(current_work_string & " 각 ") Then

                                        string_arr.RemoveAt(i)
                                        pass_next = True
                                        Exit For
                                    End If


                                Next
                            End If

                            If Not pass_next Then

                                'arr5
                                For Each lp As LawPart In arr5

                                    current_work_string = ""
                                    current_work_string = IndexParser.getFullIndexDesc(lp, False)

                                    ' Only an exact index match is considered here, and the part
                                    ' can still keep the location through the checks below.
                                    If idxd.Equals(current_work_string) Then

                                        '전체 단어 제외
                                        If idxd.IndexOf(" 제목") < 0 AndAlso DiffUtils.hasDiffType(lp, LawRevPartType.NEW_REVT, LawRevPartArea.ALL, Nothing) Then
                                            ' A part that is wholly new does not cover a location
                                            ' without " 제목"; the next part in arr5 is tried
                                            ' instead.
                                            Continue For
                                        End If

                                        ' Without connected law info or its alternate index text,
                                        ' this part keeps the location.
                                        If lp.m_conn_lawi Is Nothing OrElse lp.m_conn_lawi.m_indx_else Is Nothing Then

                                        Else

                                            Dim changeTarget As String = ""


                                            changeTarget = lp.m_conn_lawi.m_indx_else

                                            If lp.m_conn_lawi.m_diff_prop_list Is Nothing Then

                                            Else

                                                ' Old words of deletion diffs are masked with "#" so
                                                ' they cannot satisfy the new-word check below.
                                                For Each dp As DiffProps In lp.m_conn_lawi.m_diff_prop_list
                                                    If dp.m_rev_type = LawRevPartType.DEL_REVT AndAlso dp.wordChangeList IsNot Nothing AndAlso dp.wordChangeList.Count > 0 Then

                                                        For Each wc As WordChanges In dp.wordChangeList
                                                            changeTarget = UtilString.replaceAll(changeTarget, wc.m_revv_data, "#")
                                                        Next
                                                    End If
                                                Next

                                            End If

                                            ' If the connected text, after masking, does not
                                            ' contain the new word, the location is dropped from
                                            ' the command.
                                            If Not changeTarget.Contains(conver_word2) Then


                                                string_arr.RemoveAt(i)
                                                pass_next = True
                                                Exit For
                                            End If

                                        End If

                                    End If


                                Next
                            End If

                        Next


                        ' Entries whose locations were all dropped add no sentence and leave
                        ' last_conn unchanged.
                        If string_arr.Count > 0 Then


                            Dim sDesc As String = ""

                            If allRevCommandString.Trim.Length > 0 Then
                                allRevCommandString += vbCrLf
                            End If

                            ' Locations are joined as "X, Y ConnectLastAnd Z"; for example, three
                            ' locations give two comma-joined ones and then the last after
                            ' ConnectLastAnd.
                            If string_arr.Count = 1 Then
                                sDesc = string_arr(0)
                            ElseIf string_arr.Count >= 2 Then
                                For j As Integer = 0 To string_arr.Count - 2
                                    iddxd = string_arr(j)

                                    If sDesc.Trim.Length > 0 Then
                                        sDesc += ", "
                                    End If

                                    sDesc += iddxd


                                Next
                                ' Fires only for two or more locations, so a single location never
                                ' gets the closing conjunction.
                                sDesc += " " & DOC_COMMAND_PRESERVED_TEXT.ConnectLastAnd & " "
                                sDesc += string_arr(string_arr.Count - 1)
                            End If

                            allRevCommandString += sDesc & " "


                            If allRevCommandString.Trim.Length > 0 Then
                                ' The old word is wrapped in the row-4 marker pair and the new
                                ' word in the row-5 pair; these markers are how the insertion loop
                                ' later finds the words to color.
                                allRevCommandString += DOC_COMMAND_PRESERVED_TEXT.InnerSelect & " "
                                allRevCommandString += "“"
                                allRevCommandString += RevisionResouce.REV_MARKTAG_PAIR(4, 0)
                                allRevCommandString += UtilString.TrimAll(conver_word1)


                                allRevCommandString += RevisionResouce.REV_MARKTAG_PAIR(4, 1)
                                allRevCommandString += "”"
                                ' The particle after each quoted word is chosen by getPostPosition
                                ' from the word itself, with index 0 for the old word and index 4
                                ' for the new one.
                                allRevCommandString += UtilString.getPostPosition(conver_word1, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False) & " "
                                ' EachSelect is added only for three or more locations; two
                                ' locations do not get it.
                                If string_arr.Count > 2 Then
                                    allRevCommandString += DOC_COMMAND_PRESERVED_TEXT.EachSelect & " "
                                End If
                                allRevCommandString += "“"
                                allRevCommandString += RevisionResouce.REV_MARKTAG_PAIR(5, 0)
                                allRevCommandString += conver_word2

                                allRevCommandString += RevisionResouce.REV_MARKTAG_PAIR(5, 1)
                                allRevCommandString += "”"
                                allRevCommandString += UtilString.getPostPosition(conver_word2, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False) & " "
                                ' The last written entry ends with EndOf. Earlier written entries
                                ' alternate ConnectWith_1 for odd and ConnectWith_2 for even count.
                                If m = allRevWordIndexDescArr.Count - 1 Then
                                    allRevCommandString += DOC_COMMAND_PRESERVED_TEXT.EndOf
                                Else
                                    If written_cnt Mod 2 = 1 Then
                                        last_conn = DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1 & " "
                                    Else
                                        last_conn = DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2 & " "
                                    End If
                                    allRevCommandString += last_conn
                                End If
                                ' Counts from zero, so the first written entry gets ConnectWith_2,
                                ' the second ConnectWith_1, the third ConnectWith_2 again.
                                written_cnt += 1

                            End If


                        End If
                    End If
                Next


                ' When the final entry was skipped, the text ends with the connector of the last
                ' written entry, which is cut off and replaced by EndOf. For example, with three
                ' entries and the third fully covered, the second's connector becomes EndOf.
                If last_conn.Length > 0 AndAlso Not allRevCommandString.EndsWith(DOC_COMMAND_PRESERVED_TEXT.EndOf) Then
                    allRevCommandString = allRevCommandString.Substring(0, allRevCommandString.Length - last_conn.Length) & DOC_COMMAND_PRESERVED_TEXT.EndOf
                End If

                Dim table_arrr As List(Of String) = Nothing

                ' These calls reset the insertion point and line breaks before the command lines
                ' are written.
                hwp.UtilHwp.MoveParaBegin()
                hwp.UtilHwp.InsertEnter(True)
                hwp.UtilHwp.DeleteCrLf(0, True)


                ' Each written entry was separated by vbCrLf above, so every piece here is one
                ' entry's sentence.
                table_arrr = UtilString.split(allRevCommandString, vbCrLf, False)

                For k As Integer = 0 To table_arrr.Count - 1

                    Dim sString As String = ""
                    sString = table_arrr(k)
                    Dim convert_bef_word_list As List(Of LawWord)
                    Dim convert_word As String = ""
                    If sString.Trim.Length = 0 Then


                    Else
                        ' The old-word positions are read from the tagged line before the row-4
                        ' markers are stripped; the coloring below offsets them from where this
                        ' line is inserted.
                        convert_bef_word_list = LawUtil.getRevContWordList(sString, RevisionResouce.REV_MARKTAG_PAIR(4, 0), RevisionResouce.REV_MARKTAG_PAIR(4, 1))

                        ' Only the row-4 markers are stripped here; the row-5 markers stay in the
                        ' inserted text because the blue coloring searches for them.
                        convert_word = sString.Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 0), "")
                        convert_word = convert_word.Replace(RevisionResouce.REV_MARKTAG_PAIR(4, 1), "")


                        hwp.UtilHwp.MoveParaEnd()
                        ' Lines after the first are appended to the same paragraph, separated by
                        ' one space.
                        If k > 0 Then
                            hwp.UtilHwp.InsertText(" ")

                        End If
                        Dim start_list As Integer = 0
                        Dim start_para As Integer = 0
                        Dim start_pos As Integer = 0

                        ' Records where this line starts, so word offsets can be turned into
                        ' document selections.
                        hwp.UtilHwp.GetPos(start_list, start_para, start_pos)


                        hwp.UtilHwp.InsertText(convert_word.Trim)
                        '변경됐단어 빨간색
                        For Each wo As LawWord In convert_bef_word_list

                            ' Selects the old word by its offset within the inserted text.
                            hwp.UtilHwp.SelectText(start_para, start_pos + wo.m_posi, start_para, start_pos + wo.m_posi + wo.m_word.Length)

                            ' If the offset selection does not contain the word, a text search
                            ' selects it instead, so red still lands on the word.
                            If hwp.UtilHwp.GetText(True).IndexOf(wo.m_word) < 0 Then

                                hwp.UtilHwp.findText(wo.m_word, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

                            End If
                            ' Applies red to whatever is selected at this point.
                            hwp.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                        Next


                        Dim change_list As List(Of LawWord) = Nothing
                        ' New words are colored by searching for their tagged form, not by offset,
                        ' so this must run before the marker removal below.
                        change_list = LawUtil.getRevContWordList(sString, RevisionResouce.REV_MARKTAG_PAIR(5, 0), RevisionResouce.REV_MARKTAG_PAIR(5, 1))
                        Dim change_word As String = ""

                        For Each wo As LawWord In change_list
                            change_word = ""


                            change_word += RevisionResouce.REV_MARKTAG_PAIR(5, 0)
                            change_word += wo.m_word
                            change_word += RevisionResouce.REV_MARKTAG_PAIR(5, 1)

                            ' The search text includes the row-5 markers, which are still present
                            ' in the document at this point.
                            hwp.UtilHwp.setFontColor(RGB(0, 0, 255), change_word, False)


                        Next

                        ' Moves to the paragraph end and adds a break after this line's coloring
                        ' is done.
                        hwp.UtilHwp.MoveParaEnd()
                        hwp.UtilHwp.InsertEnter(True)

                        ' REV_MARKTAG_PAIR has two columns, so Length / 2 is its row count; for
                        ' example, 12 elements give rows 0 to 5, and every marker in the document
                        ' is removed.
                        For li As Integer = 0 To CInt(RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1)
                            hwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(li, 0), "", True)
                            hwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(li, 1), "", True)
                        Next

                    End If

                Next

                ' Reached only when every line was inserted and cleaned, so a partly built
                ' document is never returned.
                makesBundleRevCommand = hwp.UtilHwp.GetData(False)

            Catch tie As System.Threading.ThreadInterruptedException
                '아무작업도 수행하지 않는다.

            Catch tae As System.Threading.ThreadAbortException
                '아무작업도 수행하지 않는다.

            Catch ex As Exception
                ' Other failures propagate to the caller, while the thread interruption and abort
                ' handlers above swallow theirs and leave the empty result.
                Throw ex
            End Try

        End Using

    End Function

#End Region


End Class
