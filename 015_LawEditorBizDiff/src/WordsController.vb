' Splits law texts into WordProps phrase lists, links the phrases two texts share, marks the rest
' as numbered difference groups and scores similarity. splitPatterns cuts text at spaces and at
' ↘…↙ segments, and setWordProp appends each phrase and tags the ones that overlap intent changes.
' connectTo and getMaxEqualsLocation recursively pair the longest similar runs through m_ref_word
' and m_ref_indx. connectSimularTo groups what stays unpaired, and the updateDiffRange, addDiff
' and connectToNext/connectToBefore steps widen, merge and renumber groups, keeping partners in
' step through updateRefWordDiffGroup. The getAccuracy overloads and calc*Count helpers score
' twice the matched count over the summed lengths.
Imports System.Threading
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure

''' <summary>
''' 単語Listの制御を行います。
''' Wordデータは「句読点」までを１つと見なします。
''' </summary>
Public Class WordsController

    ''' <summary>
    ''' Revision pairs whose revised text is swapped back to the current text before a second
    ''' similarity test in getMaxEqualsLocation. Its Count is read whenever the first test of a
    ''' phrase pair fails. An instance that runs that comparison therefore needs a list here, even
    ''' an empty one, rather than the Nothing default.
    ''' </summary>
    Dim m_rev_word_list As List(Of WordChanges)                         '修正単語一覧
    ''' <summary>
    ''' Only m_is_doc_diff is read from this object. When it is True, the run-extension test in
    ''' getMaxEqualsLocation compares phrases with their surrounding blanks kept instead of trimmed.
    ''' Nothing here means the trimmed comparison is used.
    ''' </summary>
    Dim m_rev_Data As RevCoreData
    ''' <summary>
    ''' [パブリック] コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal rev_data As RevCoreData, Optional ByVal innn_list As List(Of WordChanges) = Nothing)
        ' Both values are kept as references, so later changes to the passed list change what
        ' getMaxEqualsLocation substitutes.
        m_rev_word_list = innn_list
        m_rev_Data = rev_data
    End Sub



    ''' <summary>
    ''' Appends text with its separator as the next WordProps of wdpr_list and decides whether it
    ''' overlaps an intent change. The phrase's start offset in full_cont is taken as the summed
    ''' length of all phrase texts and separators already in the list. Phrases must therefore be
    ''' added in text order and carry their original separators for the offsets to line up. The
    ''' first intent change whose located span overlaps the phrase and whose fore-text flag matches
    ''' isForeText marks it, and later changes are not checked. Any exception is caught and dropped.
    ''' </summary>
    Public Shared Sub setWordProp(ByVal full_cont As String, ByRef wdpr_list As List(Of WordProps), ByVal text As String, ByVal seperator As String, ByVal intt_wchgs As List(Of WordChanges), ByVal isForeText As Boolean)
        Dim words As New WordProps
        Dim allLen As Integer = 0
        Dim allTextCont As String
        Dim bef_at_cnt As Integer = 0
        Try
            ' The loop body runs at most once: it leaves either through the Exit Do on a match or
            ' through the unconditional Exit Do after the scan, so it acts as a block that can
            ' stop early. A Nothing or empty change list skips intent tagging altogether.
            Do While Not (intt_wchgs Is Nothing) AndAlso (intt_wchgs.Count > 0)
                allTextCont = ""
                ''1-1.まず、データが追加済みの内容を作成
                For Each priv_word As WordProps In wdpr_list
                    allTextCont &= priv_word.m_phra_text & priv_word.m_sepr_char
                Next
                bef_at_cnt = 0
                allLen = 0
                ' bef_at_cnt is the phrase's start offset and allLen its end offset, exclusive.
                ' Example: earlier phrases "AB" with separator " " and "CDE" with separator ""
                ' give a 6-character prefix, so a 4-character text spans offsets 6 to 10.
                bef_at_cnt = allTextCont.Length
                allLen = allTextCont.Length + text.Length

                '●あとからIntentが発見された場合は、処理

                For inttt_idx As Integer = 0 To intt_wchgs.Count - 1
                    Dim intt_word As WordChanges = Nothing
                    Dim record_inttlen As Integer = 0
                    Dim inttext As String = ""
                    intt_word = intt_wchgs.Item(inttt_idx)

                    ' A negative stored offset is flipped to positive in place, so the shared
                    ' WordChanges object keeps the positive value for every later call.
                    If intt_word.m_bef_rev_cnt < 0 Then
                        intt_word.m_bef_rev_cnt = intt_word.m_bef_rev_cnt * -1
                    End If
                    record_inttlen = intt_word.m_bef_rev_cnt
                    inttext = intt_word.m_revv_data

                    ' The intent text is searched from its recorded offset. When the text after
                    ' that offset contains it and the area flag matches, the offset moves to that
                    ' occurrence, unless the trimmed remainder already begins with it. Example:
                    ' offset 5, text from there "xyQ", intent "Q" gives offset 5 + 2 = 7.
                    ' Otherwise the first occurrence anywhere in full_cont is used, which is -1
                    ' when the intent text is absent.
                    If full_cont.Length > record_inttlen AndAlso _
                        full_cont.Substring(record_inttlen).Contains(inttext) AndAlso isForeText = intt_word.m_is_frhd Then
                        If Not full_cont.Substring(record_inttlen).Trim.StartsWith(inttext) Then
                            record_inttlen += full_cont.Substring(record_inttlen).IndexOf(inttext)
                        End If
                    Else
                        record_inttlen = full_cont.IndexOf(inttext)
                    End If
                    '''''''''''''''''''''''

                    ''1-2. Intentの包括的な文字列及び調査する範囲を比べ、データ取得
                    If (bef_at_cnt - 1 < record_inttlen And allLen > record_inttlen - 1 Or _
                        bef_at_cnt - 1 < record_inttlen + inttext.Length - 1 And allLen > record_inttlen + inttext.Length - 1 Or _
                        bef_at_cnt > record_inttlen - 1 And allLen - 1 < record_inttlen + inttext.Length) And _
                        isForeText = intt_word.m_is_frhd Then

                        ' Reached when one of three overlaps holds between the phrase span and the
                        ' intent span: the intent starts inside the phrase, ends inside it, or
                        ' covers the whole phrase. Example: a phrase at 6–10 and an intent at 8
                        ' with length 5 pass the first test (5 < 8 and 10 > 7), so the phrase is
                        ' tagged.
                        words.m_has_intt = True
                        ' The stored index is 1-based, the change's position in intt_wchgs plus
                        ' one. updateDiffRange4Connect and updateDiffRange4Intent compare these
                        ' numbers to tell intent changes apart.
                        words.m_intt_indx = inttt_idx + 1
                        words.m_intt_text = inttext
                        Exit Do
                    End If
                Next
                Exit Do
            Loop

            ' Texts that are empty after trimming are not stored at all, so blank gaps never
            ' become phrases and m_indx stays equal to the phrase's position in wdpr_list.
            If text.Trim.Length > 0 Then
                words.m_is_frhd = isForeText
                words.m_indx = wdpr_list.Count
                words.m_sepr_char = seperator
                words.m_phra_text = text
                wdpr_list.Add(words)
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' [パブリック]　句読点分割を行ったリストを返却します。
    ''' </summary>
    ''' <param name="inStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function splitPatterns(ByVal inStr As String, ByVal patterns() As String, _
                                   ByVal isForeText As Boolean, _
                                   Optional ByVal isUnifyQuot As Boolean = True, _
                                   Optional ByVal allPartRevWordList As List(Of WordChanges) = Nothing, _
                                   Optional ByVal intentWordChanges As List(Of WordChanges) = Nothing) As List(Of WordProps)
        ' Builds the phrase list for inStr. The text is first marked up by
        ' UtilString.seperateWordsBy and seperateWordsWithLaw, then consumed piece by piece, each
        ' piece going through setWordProp with inStr as the offset base. A space ends a phrase,
        ' and the blank run after it becomes that phrase's separator. A ↘…↙ pair marks a segment
        ' kept as one phrase without its markers. A trailing period on the final phrase is
        ' dropped, and leftover markers are removed at the end. The returned list is new on every
        ' call and never Nothing.
        Dim outStr As String
        Dim removeTopBlankStr As String
        Dim outList As New List(Of WordProps)
        Dim word As New WordProps
        Dim work_list As New List(Of String)
        ' The current and revised texts of every partial revision are gathered without duplicates
        ' and handed to seperateWordsBy together with patterns. With no revision list, an empty
        ' list is passed.
        If Not allPartRevWordList Is Nothing Then
            For Each partRevWord As WordChanges In allPartRevWordList
                If Not work_list.Contains(partRevWord.m_curr_data) Then
                    work_list.Add(partRevWord.m_curr_data)
                End If
                If Not work_list.Contains(partRevWord.m_revv_data) Then
                    work_list.Add(partRevWord.m_revv_data)
                End If
            Next
        End If
        '2_01.分割文字を区切り文字に置換
        outStr = UtilString.seperateWordsBy(inStr, patterns, work_list, isUnifyQuot)

        '2_02.法令文の区切り処理
        outStr = UtilString.seperateWordsWithLaw(outStr)

        removeTopBlankStr = UtilString.NTrim(outStr, False)

        '3.先頭の空白を取り除く。
        Dim work_prop As String = UtilString.getBlank(removeTopBlankStr, True)

        ' A non-empty value returned by getBlank for the head of the text is offered to
        ' setWordProp as the first phrase with no separator. setWordProp itself drops it when it
        ' holds only blanks.
        If Not work_prop Is Nothing And work_prop.Length > 0 Then
            setWordProp(inStr, outList, work_prop, "", intentWordChanges, isForeText)
        End If
        removeTopBlankStr = UtilString.TrimAll(removeTopBlankStr)
        ' Every remainder seen at the top of the loop is kept here. Meeting the same remainder
        ' twice means a pass consumed nothing, and the loop stops instead of spinning.
        Dim context_chain As New List(Of String)

        Do While removeTopBlankStr.Contains(" ") Or _
                 removeTopBlankStr.Contains("↘") Or _
                 removeTopBlankStr.Contains("↙")
            '4.空白文字があるかチェック
            Dim spaceIdx As Integer = removeTopBlankStr.IndexOf(" ")

            Dim leaderIdx As Integer = removeTopBlankStr.IndexOf("↘")

            ' When both a space and a ↘ occur, whichever comes first decides the branch. With only
            ' a ↘, or only a ↙, the marker branch runs.
            Dim spaceisFirst As Boolean = False
            Dim visibleFlg As Boolean = True
            Dim blankStr As String = ""     '空白

            Dim systemBlank As String = ""

            If context_chain.Contains(removeTopBlankStr) Then
                Exit Do
            Else
                context_chain.Add(removeTopBlankStr)
            End If


            '最初にでてくるのはSpace文字か罫線文字かを判断
            If spaceIdx >= 0 And leaderIdx >= 0 Then
                If spaceIdx < leaderIdx Then
                    spaceisFirst = True
                End If
            ElseIf spaceIdx >= 0 Then
                spaceisFirst = True
            End If

            ' Space branch: the text before the first space becomes the phrase. The blank part
            ' that getBlank reports at the new head is cut off and kept as that phrase's
            ' separator.
            If spaceisFirst Then
                '5.空白位置までの文字取得
                systemBlank = removeTopBlankStr.Substring(0, spaceIdx)

                '6.空白までのtextファイル取出
                removeTopBlankStr = removeTopBlankStr.Substring(spaceIdx, removeTopBlankStr.Length - spaceIdx)

                blankStr = UtilString.getBlank(removeTopBlankStr, True)
                removeTopBlankStr = removeTopBlankStr.Substring(blankStr.Length, removeTopBlankStr.Length - blankStr.Length)
            Else
                ' A ↘ that is not at the head first splits off the text before it as a phrase of
                ' its own, with an empty separator.
                If leaderIdx > 0 Then
                    systemBlank = removeTopBlankStr.Substring(0, leaderIdx)
                    removeTopBlankStr = removeTopBlankStr.Substring(leaderIdx, removeTopBlankStr.Length - leaderIdx)
                    setWordProp(inStr, outList, systemBlank, "", intentWordChanges, isForeText)
                End If

                leaderIdx = removeTopBlankStr.IndexOf("↘")
                Dim leaderEndIdx As Integer = removeTopBlankStr.IndexOf("↙")

                ' With no closing ↙, this pass stores nothing and the remainder is not shortened.
                ' The repeat check then ends the loop on a following pass, and the text falls
                ' through to the final-phrase step, where the markers are removed.
                If leaderEndIdx < 0 Then
                    removeTopBlankStr.Replace("↘", "")
                    visibleFlg = False
                Else

                    ' The segment up to and including the first ↙ becomes the phrase once both
                    ' markers are stripped. Example: "↘CD↙ EF" gives phrase "CD", and the
                    ' remainder " EF" then loses its leading blank part as the separator.
                    systemBlank = removeTopBlankStr.Substring(0, leaderEndIdx + 1)


                    blankStr = ""


                    systemBlank = systemBlank.Replace("↘", "").Replace("↙", "")


                    removeTopBlankStr = removeTopBlankStr.Substring(leaderEndIdx + 1, removeTopBlankStr.Length - (leaderEndIdx + 1))
                    ' Only a remainder that starts with a space goes through getBlank. Otherwise
                    ' the marked phrase keeps an empty separator.
                    If removeTopBlankStr.StartsWith(" ") Then
                        blankStr = UtilString.getBlank(removeTopBlankStr, True)

                        removeTopBlankStr = removeTopBlankStr.Substring(blankStr.Length, removeTopBlankStr.Length - blankStr.Length)

                    End If
                End If
            End If
            ' Only passes that found a complete piece store it; the marker branch without a
            ' closing ↙ is the one that does not.
            If visibleFlg Then
                setWordProp(inStr, outList, systemBlank, blankStr, intentWordChanges, isForeText)
            End If
        Loop
        ' Whatever remains after the last space or marker becomes the final phrase with an empty
        ' separator. One trailing "." is dropped from it first; for example "FOO." becomes "FOO".
        If removeTopBlankStr.Length > 0 Then
            If removeTopBlankStr.EndsWith(".") Then
                removeTopBlankStr = removeTopBlankStr.Substring(0, removeTopBlankStr.Length - 1)
            End If
            setWordProp(inStr, outList, removeTopBlankStr, "", intentWordChanges, isForeText)
        End If
        ' Markers can survive inside phrases cut at spaces, so they are stripped from every phrase
        ' text here. Separators are left untouched, and the offsets setWordProp computed earlier
        ' are not redone.
        For Each wordProp As WordProps In outList
            wordProp.m_phra_text = wordProp.m_phra_text.Replace("↘", "")
            wordProp.m_phra_text = wordProp.m_phra_text.Replace("↙", "")
        Next
        Return outList
    End Function


#Region "制御　getMaxEqualsLocation"
    ''' <summary>
    ''' ■最大共通項を調べます。
    ''' </summary>
    ''' <param name="nowWordsList">起点Word要素</param>
    ''' <param name="revWordsList">終点Word要素</param>
    ''' <param name="now_from_idx">起点Word要素開始Index</param>
    ''' <param name="rev_from_idx">終点Word要素開始Index</param>
    ''' <remarks></remarks>
    Public Sub getMaxEqualsLocation(ByRef nowWordsList As List(Of WordProps), ByVal pIdx As Integer, _
                                  ByRef revWordsList As List(Of WordProps), ByVal compIdx As Integer, _
                                  ByRef now_from_idx As Integer, ByRef now_to_idx As Integer, _
                                  ByRef rev_from_idx As Integer, ByRef rev_to_idx As Integer, _
                                  ByVal accuracy As Integer)

        ' Tries every pairing of a phrase in nowWordsList with one in revWordsList as the start of
        ' a run. It keeps the longest run of consecutive pairs that DiffUtils.isSimularTo accepts
        ' at the given accuracy, then links both runs phrase by phrase. pIdx and compIdx are the
        ' positions of the two lists' first elements in the full lists, because connectTo passes
        ' sublists; m_ref_indx is therefore an index into the full partner list. The four ByRef
        ' outputs must come in as -1 for the "no run" exit to work, as connectTo arranges.
        Dim loop_cnt As Integer = 0
        Dim i As Integer = 0
        Dim fromTextStr As String
        Dim revTextStr As String

        Try
            For idx As Integer = 0 To nowWordsList.Count - 1
                i = 0

                For rev_idx As Integer = 0 To revWordsList.Count - 1
                    Dim become_equals As Boolean
                    ' Start pairs are compared with separators attached. If the test fails, it is
                    ' retried after every revised text in m_rev_word_list is replaced by its
                    ' current text in the rev phrase. The start pair must also lie in the same
                    ' text area according to isSameForeTextArea.
                    fromTextStr = nowWordsList(idx).m_phra_text
                    revTextStr = revWordsList(rev_idx).m_phra_text
                    fromTextStr &= nowWordsList(idx).m_sepr_char
                    revTextStr &= revWordsList(rev_idx).m_sepr_char

                    become_equals = DiffUtils.isSimularTo(fromTextStr, revTextStr, accuracy)

                    '■改正文字列一括変換
                    If become_equals = False AndAlso m_rev_word_list.Count > 0 Then
                        For Each rev_word As WordChanges In m_rev_word_list
                            revTextStr = UtilString.replaceAll(revTextStr, rev_word.m_revv_data, rev_word.m_curr_data)
                        Next
                        become_equals = DiffUtils.isSimularTo(fromTextStr, revTextStr, accuracy)
                    End If
                    '起点Word要素と終点Word要素が一致する要素を調べる。
                    If isSameForeTextArea(nowWordsList(idx), revWordsList(rev_idx)) And become_equals Then

                        ' i walks the following pairs, and whenever the loop ends, i equals the
                        ' number of matched pairs. An Exit For leaves i at the first failing
                        ' offset. A completed loop leaves it one past its bound, as Visual Basic
                        ' does, and a start at the last phrase never enters the body, so i stays
                        ' 1. Example: a now list of 5 with the start at 1 and all later pairs
                        ' similar ends with i = 4, covering indexes 1–4.
                        For i = 1 To nowWordsList.Count - idx - 1
                            ' Running off the end of revWordsList ends the run at the current i.
                            If rev_idx + i >= revWordsList.Count Then
                                Exit For
                            End If
                            fromTextStr = nowWordsList(idx + i).m_phra_text
                            revTextStr = revWordsList(rev_idx + i).m_phra_text

                            If idx + i < nowWordsList.Count Then
                                fromTextStr &= nowWordsList(idx + i).m_sepr_char
                            End If
                            If rev_idx + i < revWordsList.Count Then
                                revTextStr &= revWordsList(rev_idx + i).m_sepr_char
                            End If

                            become_equals = DiffUtils.isSimularTo(fromTextStr.Trim, revTextStr.Trim, accuracy)
                            ' In document-diff mode, the trimmed result is replaced by an
                            ' untrimmed comparison, so differences in surrounding blanks count
                            ' there.
                            If Not m_rev_Data Is Nothing AndAlso _
                                m_rev_Data.m_is_doc_diff Then
                                become_equals = DiffUtils.isSimularTo(fromTextStr, revTextStr, accuracy)
                            End If

                            '■起点、終点のWord要素が一致する場合、同一文字列が含む、終点分割要素より大きくなる、MAX文字列を取得
                            If rev_idx + i >= revWordsList.Count Then
                                Exit For
                            End If
                            ' Only for the last phrase of nowWordsList does become_equals decide;
                            ' a positive result lets the loop finish. Before that, the run
                            ' continues or stops on an untrimmed isSimularTo test.
                            If i = nowWordsList.Count - idx - 1 And become_equals Then
                            Else
                                If Not DiffUtils.isSimularTo(fromTextStr, revTextStr, accuracy) Then

                                    Exit For
                                End If
                            End If
                        Next
                        ' Only a strictly longer run replaces the stored one. Among runs of equal
                        ' length, the one starting earliest in nowWordsList, then earliest in
                        ' revWordsList, wins.
                        If i > loop_cnt Then
                            now_from_idx = idx
                            now_to_idx = idx + i - 1
                            rev_from_idx = rev_idx
                            rev_to_idx = rev_idx + i - 1
                            loop_cnt = i
                        End If
                    End If
                Next
            Next

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

        Try
            '■一致要素が取得できた場合、
            If now_from_idx < 0 Or rev_from_idx < 0 Or now_from_idx > now_to_idx Then
                Exit Sub
            End If

            '準備された要素内、一致したWord要素に原法、改正法それぞれの、参照要素を設定
            For i = now_from_idx To now_to_idx
                ' Phrase i of the now run pairs with local rev index i − now_from_idx +
                ' rev_from_idx, stored offset by compIdx. Example: now_from_idx 2, rev_from_idx 5
                ' and compIdx 10 give phrase 3 the value 10 + 3 − (2 − 5) = 16, linking it to
                ' revWordsList(6). m_acuracy records the threshold used; connectToNext and
                ' connectToBefore treat 100 as an exact match.
                nowWordsList(i).m_ref_indx = compIdx + i - (now_from_idx - rev_from_idx)
                nowWordsList(i).m_ref_word = revWordsList(nowWordsList(i).m_ref_indx - compIdx)
                revWordsList(nowWordsList(i).m_ref_indx - compIdx).m_ref_word = nowWordsList(i)
                nowWordsList(i).m_acuracy = accuracy

            Next
            For i = rev_from_idx To rev_to_idx
                ' The same linking is done from the rev side, offset by pIdx. The second loop
                ' rewrites the m_ref_word values the first loop set, with the same partners.
                revWordsList(i).m_ref_indx = pIdx + i - (rev_from_idx - now_from_idx)
                revWordsList(i).m_ref_word = nowWordsList(revWordsList(i).m_ref_indx - pIdx)
                nowWordsList(revWordsList(i).m_ref_indx - pIdx).m_ref_word = revWordsList(i)
                revWordsList(i).m_acuracy = accuracy

            Next

            '''''''''''''''


        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ■対象要素と、比較要素内容を比較し、共通項目を互いに紐付く。（再帰処理）
    ''' </summary>
    ''' <param name="pLawWordList">起点Word要素</param>
    ''' <param name="compLawWordList">終点Word要素</param>
    ''' <remarks></remarks>
    Public Sub connectTo(ByRef pLawWordList As List(Of WordProps), ByVal pIdx As Integer, _
                                   ByRef compLawWordList As List(Of WordProps), ByVal compIdx As Integer, _
                                   ByVal accuracy As Integer)

        ' Links the longest similar run found by getMaxEqualsLocation, then recurses on the parts
        ' before and after it, giving a chain of runs that never cross. GetRange copies the list
        ' but not the WordProps objects, so links set in a sublist land on the shared phrases.
        ' pIdx and compIdx carry each sublist's start offset, so m_ref_indx stays a full-list
        ' index. When the phrases just before both runs have different separators, the front
        ' recursion leaves those two phrases out; otherwise it takes everything before the run.
        Dim now_from_idx As Integer = -1
        Dim now_to_idx As Integer = -1
        Dim rev_from_idx As Integer = -1
        Dim rev_to_idx As Integer = -1
        '■起点と終点が一致要素が、参照要素を、相手の配列indexを参照する。
        getMaxEqualsLocation(pLawWordList, pIdx, compLawWordList, compIdx, _
                                 now_from_idx, now_to_idx, _
                                 rev_from_idx, rev_to_idx, _
                                 accuracy)
        ' Any -1 left means no run, and the recursion stops for this pair of sublists; empty
        ' sublists always end here. Example: A B C D against X B C Y gives the run B C at 1–2 on
        ' both sides, then A is compared with X, and D with Y at offsets 3 and 3.
        If now_from_idx < 0 Or now_to_idx < 0 Or rev_from_idx < 0 Or rev_to_idx < 0 Then Exit Sub

        '終わりのindexが始まりのindex以上の場合
        If (now_from_idx <= now_to_idx) And (rev_from_idx <= rev_to_idx) Then

            '■起点、終点両方に残り要素があった場合、
            If now_from_idx >= 0 AndAlso rev_from_idx >= 0 Then
                '■前方に共通項目が存在し、以前の共通項目が連続ではない場合、
                If now_from_idx > 0 AndAlso _
                        rev_from_idx > 0 AndAlso _
                        Not pLawWordList(now_from_idx - 1).m_sepr_char.Equals(compLawWordList(rev_from_idx - 1).m_sepr_char) Then

                    '■残される前方での連続する、ともに共通項目がない可能性があるため、整理する。
                    connectTo(pLawWordList.GetRange(0, now_from_idx - 1), pIdx, _
                              compLawWordList.GetRange(0, rev_from_idx - 1), compIdx, accuracy)

                Else
                    '■前方で、共通項目が終端から始まりの場合、終端に近い順に要素を抽出し、比較。
                    connectTo(pLawWordList.GetRange(0, now_from_idx), pIdx, _
                               compLawWordList.GetRange(0, rev_from_idx), compIdx, accuracy)

                End If

            End If

            '■後方の残り要素があった場合、再帰処理により要素を調べる。
            '■一致項目が連続でない場合（ただし、不一致項目が存在する場合はまだ連続していると仮定）
            If now_to_idx <= pLawWordList.Count - 1 AndAlso rev_to_idx <= compLawWordList.Count - 1 Then
                '■後方の対象要素リストを取得
                '■第一要素に要素が含まれる場合のみ
                connectTo(pLawWordList.GetRange(now_to_idx + 1, pLawWordList.Count - now_to_idx - 1), pIdx + now_to_idx + 1, _
                           compLawWordList.GetRange(rev_to_idx + 1, compLawWordList.Count - rev_to_idx - 1), compIdx + rev_to_idx + 1, accuracy)
            End If
        End If

    End Sub
#End Region


#Region "制御　connectSimularTo"
    ''' <summary>
    ''' ■相違要素を探す
    ''' </summary>
    ''' <param name="pLawWordList">起点Word要素</param>
    ''' <param name="compLawWordList">終点Word要素</param>
    ''' <remarks></remarks>
    Public Sub connectSimularTo(ByRef pLawWordList As List(Of WordProps), _
                                    ByRef compLawWordList As List(Of WordProps), _
                                     ByVal accuracy As Integer)

        ' After linking, walks pLawWordList and gives each stretch of unlinked phrases a
        ' difference group, marking the matching unlinked stretch of compLawWordList with the same
        ' group. now_from_idx and rev_from_idx hold the m_indx and m_ref_indx of the previous
        ' phrase, which are set at the end of each pass. Stretches of equal length are paired one
        ' to one with m_acuracy 0; otherwise they are matched again through connectTo. With
        ' accuracy 0, no phrase is marked, the counts can never be equal, and neither pairing nor
        ' re-matching happens.
        Dim now_from_idx As Integer = -1    '■起点要素の要素開始Index
        Dim rev_from_idx As Integer = -1    '■終点要素の要素開始Index
        Dim rev_idx As Integer              '■終点要素のIndex
        Dim diff_grp As Integer = 0         '■差異グループ
        Dim simWordDetail As WordProps
        Dim idx As Integer

        Try
            For pIDX As Integer = 0 To pLawWordList.Count - 1
                simWordDetail = pLawWordList(pIDX)
                '■起点要素が紐づかない場合のみ処理（紐づく場合はショートカット）
                If simWordDetail.m_ref_indx = -1 Then

                    ' The group number rises for every unlinked phrase, including skipped ones, so
                    ' numbers start at 1 and can have gaps; they only need to differ.
                    diff_grp = diff_grp + 1

                    ' Skipped when the previous phrase's partner is at or past the second-to-last
                    ' compared phrase, leaving no room after it. Also skipped when this phrase
                    ' already has a group, for example one set while marking an earlier stretch.
                    If rev_from_idx >= compLawWordList.Count - 1 Or simWordDetail.m_diff_grp >= 0 Then Continue For

                    ' Also skipped when the compared phrase right after the previous partner is
                    ' already linked, leaving no unlinked gap on that side.
                    If rev_from_idx >= 0 And compLawWordList(rev_from_idx + 1).m_ref_indx >= 0 Then Continue For

                    Dim tmp_now_to_idx As Integer = 0
                    Dim tmp_now_from_idx As Integer = 0
                    Dim tmp_rev_from_idx As Integer = 0
                    '■起点要素が紐づかない場合、相違要素をグループ化により、同色表示する

                    '■起点側rev_from_idxの実態は、rev_to_idxである。
                    If now_from_idx >= 0 AndAlso pLawWordList(now_from_idx).m_ref_indx >= 0 Then
                        ' tmp_now_to_idx is where the unlinked stretch starts in compLawWordList:
                        ' one past the previous phrase's partner, or 0 when the previous phrase is
                        ' not linked. m_indx is used as a list position here, which holds for
                        ' lists built by splitPatterns.
                        tmp_now_to_idx = pLawWordList(now_from_idx).m_ref_indx + 1
                    End If

                    ' Counts and marks the stretch from pIDX up to the next linked phrase. idx is
                    ' left at that linked phrase, or at Count, and the re-matching branch uses it
                    ' as the end of the stretch.
                    For idx = pIDX To pLawWordList.Count - 1
                        If pLawWordList(idx).m_ref_indx < 0 Then
                            tmp_now_from_idx = tmp_now_from_idx + 1
                        End If
                        If pLawWordList(idx).m_ref_indx >= 0 Then
                            Exit For
                        End If
                        If accuracy > 0 Then
                            pLawWordList(idx).m_is_diff = True
                            pLawWordList(idx).m_diff_grp = diff_grp

                            ' A linked next phrase is pulled into the group too when the compared
                            ' phrase just before its partner has the same trimmed text but a
                            ' different separator.
                            If pLawWordList.Count > idx + 1 AndAlso _
                                Not pLawWordList(idx + 1) Is Nothing AndAlso _
                                Not pLawWordList(idx + 1).m_is_diff AndAlso _
                                Not pLawWordList(idx + 1).m_ref_word Is Nothing AndAlso _
                                pLawWordList(idx + 1).m_ref_word.m_indx >= 1 AndAlso _
                                pLawWordList(idx).m_phra_text.Trim.Equals(compLawWordList(pLawWordList(idx + 1).m_ref_word.m_indx - 1).m_phra_text.Trim()) AndAlso _
                                Not pLawWordList(idx).m_sepr_char.Equals(compLawWordList(pLawWordList(idx + 1).m_ref_word.m_indx - 1).m_sepr_char) _
                                Then
                                pLawWordList(idx + 1).m_is_diff = True
                                pLawWordList(idx + 1).m_diff_grp = diff_grp

                            End If

                        End If
                    Next

                    ' The same is done on compLawWordList from tmp_now_to_idx. tmp_rev_from_idx
                    ' counts only marked phrases, and rev_idx stops at the next linked phrase or
                    ' at Count.
                    For rev_idx = tmp_now_to_idx To compLawWordList.Count - 1
                        If compLawWordList(rev_idx).m_ref_indx >= 0 Then Exit For
                        If accuracy > 0 Then
                            compLawWordList(rev_idx).m_is_diff = True
                            compLawWordList(rev_idx).m_diff_grp = diff_grp
                            tmp_rev_from_idx = tmp_rev_from_idx + 1

                        End If
                    Next
                    ' Equal lengths are paired by position. Example: previous phrase 0 linked to
                    ' 4, unlinked p1 and p2, and unlinked c5 and c6: p1 gets m_ref_indx 4 + 1 − 0
                    ' = 5 and p2 gets 6, while c5 gets 1 + 5 − 5 = 1 and c6 gets 2. Pairing needs
                    ' now_from_idx ≥ 0, so a stretch at the very start is marked but not paired.
                    If tmp_now_from_idx = tmp_rev_from_idx Then


                        '■起点、終点ともに不一致かつ、同じ差異区間の場合、
                        For idx = pIDX To pLawWordList.Count - 1
                            If pLawWordList(idx).m_ref_indx >= 0 Then Exit For
                            If now_from_idx >= 0 Then
                                pLawWordList(idx).m_acuracy = 0
                                pLawWordList(idx).m_ref_indx = pLawWordList(now_from_idx).m_ref_indx + idx - now_from_idx
                                pLawWordList(idx).m_ref_word = compLawWordList(pLawWordList(idx).m_ref_indx)
                                compLawWordList(pLawWordList(idx).m_ref_indx).m_ref_word = pLawWordList(idx)

                            End If
                        Next
                        For rev_idx = tmp_now_to_idx To compLawWordList.Count - 1

                            If compLawWordList(rev_idx).m_ref_indx >= 0 Then Exit For
                            If now_from_idx >= 0 And compLawWordList.Count > rev_idx Then
                                compLawWordList(rev_idx).m_acuracy = 0
                                compLawWordList(rev_idx).m_ref_indx = pIDX + rev_idx - tmp_now_to_idx
                                compLawWordList(rev_idx).m_ref_word = pLawWordList(compLawWordList(rev_idx).m_ref_indx)
                                pLawWordList(compLawWordList(rev_idx).m_ref_indx).m_ref_word = compLawWordList(rev_idx)

                            End If
                        Next

                    Else
                        '■上記以外の場合、相違する隣同士の項目で一致要素が改めて調べる
                        If accuracy > 0 _
                                And rev_from_idx >= 0 _
                                And pIDX > 0 _
                                And rev_idx > 0 _
                                And idx >= pIDX _
                                And rev_idx >= rev_from_idx - 1 Then
                            ' Unequal lengths: the two stretches are run through connectTo at a
                            ' fixed accuracy of 50. The comp offset rev_from_idx + 1 equals
                            ' tmp_now_to_idx when the previous phrase is linked.
                            connectTo(pLawWordList.GetRange(pIDX, idx - pIDX), pIDX, _
                                      compLawWordList.GetRange(tmp_now_to_idx, rev_idx - tmp_now_to_idx), rev_from_idx + 1, 50)
                        End If

                    End If

                End If

                ' This phrase, linked or not, becomes the previous phrase for the next pass.
                now_from_idx = simWordDetail.m_indx
                rev_from_idx = simWordDetail.m_ref_indx

            Next
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "制御　diffRange　 隣接する差異グループの統合"
    ''' <summary>
    ''' [パブリック] 隣り合う差異グループを前方の差異グループに統合します。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4Leaner(ByRef pLawWordList As List(Of WordProps), _
                                      ByRef compLawWordList As List(Of WordProps))
        ' Merges touching groups. Whenever two neighboring phrases of pLawWordList carry different
        ' non-negative groups, the later group is renamed to the earlier one, first in
        ' compLawWordList, then in pLawWordList. Because the loop runs forward, a chain such as 3,
        ' 5, 7 collapses to 3 step by step. updateRefWordDiffGroup renames only phrases marked
        ' m_is_diff, so unmarked phrases that still carry a group number keep it. Lists of one
        ' phrase or none are left alone.
        If pLawWordList.Count <= 1 Then Exit Sub

        For idx As Integer = 1 To pLawWordList.Count - 1
            Dim wordProp As WordProps = pLawWordList(idx)
            If pLawWordList(idx - 1).m_diff_grp >= 0 AndAlso _
                pLawWordList(idx).m_diff_grp >= 0 AndAlso _
                pLawWordList(idx - 1).m_diff_grp <> pLawWordList(idx).m_diff_grp Then
                updateRefWordDiffGroup(compLawWordList, wordProp.m_diff_grp, pLawWordList(idx - 1).m_diff_grp)
                updateRefWordDiffGroup(pLawWordList, wordProp.m_diff_grp, pLawWordList(idx - 1).m_diff_grp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' [パブリック] 差異グループに挟まれた単語、連続する差異グループを連結します。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4Connect(ByRef pLawWordList As List(Of WordProps), _
                                       ByRef compLawWordList As List(Of WordProps))
        ' Looks at each interior phrase, neither first nor last, and picks two groups to join. The
        ' first case is two neighboring intent phrases with different groups and intent indexes.
        ' The second is an unchanged phrase between two changed non-intent neighbors in the same
        ' area, which itself joins the earlier group. The third is a changed non-intent phrase
        ' followed by a changed non-intent phrase of another group. The later group, toGrp, is
        ' then renamed to fromGrp in each list, with partners marked changed as well.
        For idx As Integer = 0 To pLawWordList.Count - 1
            Dim wordProp As WordProps = Nothing
            wordProp = pLawWordList(idx)
            If idx > 0 AndAlso idx <> pLawWordList.Count - 1 Then
                Dim fromGrp As Integer = -1
                Dim toGrp As Integer = -1

                If pLawWordList(idx).m_has_intt Then
                    '■intentを含む差異グループが、次の別intentの差異グループと隣り合う場合
                    If wordProp.m_is_diff AndAlso _
                        idx < pLawWordList.Count - 1 AndAlso _
                        pLawWordList(idx + 1).m_is_diff AndAlso _
                        pLawWordList(idx + 1).m_has_intt AndAlso _
                        wordProp.m_diff_grp <> pLawWordList(idx + 1).m_diff_grp AndAlso _
                        wordProp.m_intt_indx <> pLawWordList(idx + 1).m_intt_indx Then
                        fromGrp = wordProp.m_diff_grp
                        toGrp = pLawWordList(idx + 1).m_diff_grp
                    End If
                ElseIf Not wordProp.m_is_diff AndAlso _
                    idx > 0 AndAlso _
                    pLawWordList(idx - 1).m_is_diff AndAlso _
                    Not pLawWordList(idx - 1).m_has_intt AndAlso _
                    idx < pLawWordList.Count - 1 AndAlso _
                    pLawWordList(idx + 1).m_is_diff AndAlso _
                    Not pLawWordList(idx + 1).m_has_intt AndAlso _
                    isSameForeTextArea(pLawWordList(idx - 1), pLawWordList(idx + 1)) Then
                    '■差異のない単語が前後の差異グループに挟まれる場合、前方の差異グループに含める
                    fromGrp = pLawWordList(idx - 1).m_diff_grp
                    toGrp = pLawWordList(idx + 1).m_diff_grp
                    ' The sandwiched phrase's partner joins the earlier group too. The rename call
                    ' with the phrase's own old group does nothing when that group is negative.
                    If Not wordProp.m_ref_word Is Nothing Then
                        wordProp.m_ref_word.m_is_diff = True
                        wordProp.m_ref_word.m_diff_grp = fromGrp
                        updateRefWordDiffGroup(compLawWordList, wordProp.m_diff_grp, fromGrp)
                    End If
                    pLawWordList(idx).m_is_diff = True
                    pLawWordList(idx).m_diff_grp = fromGrp
                ElseIf wordProp.m_is_diff AndAlso _
                    idx > 0 AndAlso _
                    pLawWordList(idx + 1).m_is_diff AndAlso _
                    Not pLawWordList(idx + 1).m_has_intt AndAlso _
                    wordProp.m_diff_grp <> pLawWordList(idx + 1).m_diff_grp Then
                    '■差異グループが、次の差異グループと隣り合う場合
                    fromGrp = wordProp.m_diff_grp
                    toGrp = pLawWordList(idx + 1).m_diff_grp
                End If

                ' The direct scan of each list stops right after the first block of toGrp ends,
                ' which grp_flg tracks. The updateRefWordDiffGroup calls for phrases with partners
                ' also rename every marked compared phrase of toGrp, wherever it lies.
                If fromGrp >= 0 And toGrp >= 0 Then
                    Dim grp_flg As Boolean = False
                    For p_idx As Integer = 0 To pLawWordList.Count - 1
                        If pLawWordList(p_idx).m_diff_grp = toGrp Then
                            If Not pLawWordList(p_idx).m_ref_word Is Nothing Then
                                pLawWordList(p_idx).m_ref_word.m_is_diff = True
                                pLawWordList(p_idx).m_ref_word.m_diff_grp = fromGrp
                                updateRefWordDiffGroup(compLawWordList, pLawWordList(p_idx).m_diff_grp, fromGrp)
                            End If
                            pLawWordList(p_idx).m_is_diff = True
                            pLawWordList(p_idx).m_diff_grp = fromGrp
                            grp_flg = True
                        ElseIf grp_flg Then
                            Exit For
                        End If
                    Next

                    grp_flg = False
                    For c_idx As Integer = 0 To compLawWordList.Count - 1
                        If compLawWordList(c_idx).m_diff_grp = toGrp Then
                            If Not compLawWordList(c_idx).m_ref_word Is Nothing Then
                                compLawWordList(c_idx).m_ref_word.m_is_diff = True
                                compLawWordList(c_idx).m_ref_word.m_diff_grp = fromGrp
                                updateRefWordDiffGroup(compLawWordList, compLawWordList(c_idx).m_diff_grp, fromGrp)
                            End If
                            compLawWordList(c_idx).m_is_diff = True
                            compLawWordList(c_idx).m_diff_grp = fromGrp
                            grp_flg = True
                        ElseIf grp_flg Then
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' [パブリック] 紐づく単語が１つもない場合、全単語を差異とします。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateAllDff(ByRef pLawWordList As List(Of WordProps), _
                            ByRef compLawWordList As List(Of WordProps))
        ' When no phrase of pLawWordList has a partner, every phrase of both lists is marked
        ' changed with group 1, so wholly different texts show as one difference. An empty
        ' pLawWordList leaves both lists unchanged.
        Dim hasRef_flg As Boolean = False
        For idx As Integer = 0 To pLawWordList.Count - 1
            Dim wordProp As WordProps = pLawWordList(idx)
            If Not wordProp.m_ref_word Is Nothing Then
                hasRef_flg = True
                Exit For
            End If
        Next

        If Not hasRef_flg And pLawWordList.Count > 0 Then
            For p_idx As Integer = 0 To pLawWordList.Count - 1
                Dim pWord As WordProps = pLawWordList(p_idx)
                pWord.m_is_diff = True
                pWord.m_diff_grp = 1
            Next
            For c_idx As Integer = 0 To compLawWordList.Count - 1
                Dim cWord As WordProps = compLawWordList(c_idx)
                cWord.m_is_diff = True
                cWord.m_diff_grp = 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' [パブリック] ２つの単語が同じ文章領域（柱書／号）にあるかを判定します。
    ''' </summary>
    ''' <param name="reqWordPro"></param>
    ''' <param name="compWordPro"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isSameForeTextArea(ByVal reqWordPro As WordProps, ByVal compWordPro As WordProps) As Boolean
        ' True when both phrases are in the fore text (m_is_frhd), or both are outside it with
        ' equal m_tail_rvar. Example: two tail phrases with different m_tail_rvar values give
        ' False, while two fore-text phrases give True whatever their m_tail_rvar.
        If reqWordPro.m_is_frhd = compWordPro.m_is_frhd AndAlso _
            (reqWordPro.m_is_frhd Or reqWordPro.m_tail_rvar = compWordPro.m_tail_rvar) Then
            Return True
        End If
        Return False
    End Function
#End Region

    '''''''''''''''''''''''''''''''''''''''''''''''''
    ''''' ＊diffRangeを再度確認、更新 ''''''''''''''''


#Region "制御　diffRange　 00_updateDiffRange4SameWords"
    ''' <summary>
    ''' [パブリック]　同じText内容がある場合、Rangeを最長まで伸ばします。（Diffの調整される処理）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4SameWords(ByRef compLaw As LawPart)
        ' For each changed non-intent phrase, checks whether its group text occurs more than once
        ' in the context. The context is the fore text or the Jikou tail text, or the unchanged
        ' phrases when that context is blank. If so, the group is widened by neighbors outside it.
        ' nearNoneRevWordP is the next such phrase (isNext True) and nearNoneRevWordN the previous
        ' one. Each added neighbor brings its partner, and a neighbor already in a group has that
        ' group renamed into this one. Later phrases of the same group are checked again with the
        ' widened text.
        Dim pLawWordList As List(Of WordProps) = compLaw.m_word_prop_list
        Dim diff_text As String
        Dim repWordGroup As Integer = -1
        diff_text = ""

        If Not compLaw.m_word_prop_list Is Nothing Then

            For idx As Integer = 0 To compLaw.m_word_prop_list.Count - 1
                Dim pWord As WordProps = compLaw.m_word_prop_list(idx)

                ' A blank group text is skipped, so groups made only of blanks are never widened.
                If pWord.m_is_diff And Not pWord.m_has_intt Then
                    diff_text = getWordGroupText(compLaw.m_word_prop_list, pWord.m_diff_grp)
                    If diff_text Is Nothing OrElse diff_text.Trim.Length = 0 Then
                        Continue For
                    End If

                    Dim more_flg As Boolean = False
                    Dim context_text As String = ""
                    If pWord.m_is_frhd Then
                        context_text = compLaw.m_frhd_data.m_cont_data
                    Else
                        context_text = compLaw.getTailText(LawRevPartArea.Jikou)
                    End If
                    If context_text.Trim.Length > 0 Then
                        Dim countWords As Integer = UtilString.containCount(context_text, diff_text)
                        If countWords > 1 Then
                            more_flg = True
                        End If
                    Else
                        more_flg = hasSameWords(compLaw.m_word_prop_list, diff_text, pWord.m_is_frhd)
                    End If


                    If more_flg Then

                        Dim nearNoneRevWordP As WordProps = getNearNoneRevWord(compLaw.m_word_prop_list, idx, True)
                        Dim nearNoneRevWordN As WordProps = getNearNoneRevWord(compLaw.m_word_prop_list, idx, False)
                        Dim isNextWord As Boolean = False
                        repWordGroup = pWord.m_diff_grp

                        ' The next outside phrase is the first choice. It is passed over when it
                        ' starts with BRACE_PAIR_SINGLE_OPEN, unless the previous outside phrase
                        ' ends with BRACE_PAIR_SINGLE_CLOSE. In that case the jump to
                        ' diff_end_flg1 tries the previous phrase instead.
                        If Not nearNoneRevWordP Is Nothing Then
                            '# 所定の文字列をMATCH

                            If Not nearNoneRevWordN Is Nothing AndAlso UtilString.endsWith(nearNoneRevWordN.m_phra_text.Trim, SymbolDefined.BRACE_PAIR_SINGLE_CLOSE) Then
                            ElseIf UtilString.startsWith(nearNoneRevWordP.m_phra_text.Trim, SymbolDefined.BRACE_PAIR_SINGLE_OPEN) Then
                                GoTo diff_end_flg1
                            End If
                            ' Adding the next phrase ends this step through diff_end_flg2, so only
                            ' one neighbor is added here; isNextWord records that the added one
                            ' was the next phrase.
                            If Not nearNoneRevWordP.m_ref_word Is Nothing Then
                                nearNoneRevWordP.m_ref_word.m_is_diff = True
                                nearNoneRevWordP.m_ref_word.m_diff_grp = repWordGroup
                                If Not nearNoneRevWordP.m_diff_grp < 0 Then
                                    updateRefWordDiffGroup(compLaw.m_word_prop_list, nearNoneRevWordP.m_diff_grp, repWordGroup)
                                End If
                            End If
                            nearNoneRevWordP.m_is_diff = True
                            nearNoneRevWordP.m_diff_grp = repWordGroup

                            diff_text = getWordGroupText(compLaw.m_word_prop_list, repWordGroup)
                            isNextWord = True
                            GoTo diff_end_flg2

                        End If
diff_end_flg1:
                        ' Reached when there is no next outside phrase or it was passed over; the
                        ' previous outside phrase joins instead.
                        If Not nearNoneRevWordN Is Nothing Then
                            If Not nearNoneRevWordN.m_ref_word Is Nothing Then
                                nearNoneRevWordN.m_ref_word.m_is_diff = True
                                nearNoneRevWordN.m_ref_word.m_diff_grp = repWordGroup
                                If Not nearNoneRevWordN.m_diff_grp < 0 Then
                                    updateRefWordDiffGroup(compLaw.m_word_prop_list, nearNoneRevWordN.m_diff_grp, repWordGroup)
                                End If
                            End If
                            nearNoneRevWordN.m_is_diff = True
                            nearNoneRevWordN.m_diff_grp = repWordGroup
                            diff_text = getWordGroupText(compLaw.m_word_prop_list, repWordGroup)

                        End If
diff_end_flg2:

                        more_flg = False
                        context_text = ""
                        If pWord.m_is_frhd Then
                            context_text = compLaw.m_frhd_data.m_cont_data
                        Else
                            context_text = compLaw.getTailText(LawRevPartArea.Jikou)
                        End If
                        If context_text.Trim.Length > 0 Then
                            Dim countWords As Integer = UtilString.containCount(context_text, diff_text)
                            If countWords > 1 Then
                                more_flg = True
                            End If
                        Else
                            more_flg = hasSameWords(compLaw.m_word_prop_list, diff_text, pWord.m_is_frhd)
                        End If

                        ' A second round runs when the widened text still occurs among unchanged
                        ' phrases of the area and a next outside phrase exists. The next phrase
                        ' joins if it was not added yet; otherwise the previous one does.
                        If hasSameWords(compLaw.m_word_prop_list, diff_text, pWord.m_is_frhd) AndAlso Not nearNoneRevWordP Is Nothing Then
                            If Not isNextWord Then
                                If Not nearNoneRevWordP.m_ref_word Is Nothing Then
                                    nearNoneRevWordP.m_ref_word.m_is_diff = True
                                    nearNoneRevWordP.m_ref_word.m_diff_grp = repWordGroup
                                    If Not nearNoneRevWordP.m_diff_grp < 0 Then
                                        updateRefWordDiffGroup(compLaw.m_word_prop_list, nearNoneRevWordP.m_diff_grp, repWordGroup)
                                    End If
                                End If
                                nearNoneRevWordP.m_is_diff = True
                                nearNoneRevWordP.m_diff_grp = repWordGroup

                                diff_text = getWordGroupText(compLaw.m_word_prop_list, repWordGroup)
                            ElseIf Not nearNoneRevWordN Is Nothing Then
                                If Not nearNoneRevWordN.m_ref_word Is Nothing Then
                                    nearNoneRevWordN.m_ref_word.m_is_diff = True
                                    nearNoneRevWordN.m_ref_word.m_diff_grp = repWordGroup
                                    If Not nearNoneRevWordN.m_diff_grp < 0 Then
                                        updateRefWordDiffGroup(compLaw.m_word_prop_list, nearNoneRevWordN.m_diff_grp, repWordGroup)

                                    End If

                                End If
                                nearNoneRevWordN.m_is_diff = True
                                nearNoneRevWordN.m_diff_grp = repWordGroup
                                ' From the third phrase on, the outside phrase before index idx −
                                ' 1 also joins. Its partner is always marked when present. Its old
                                ' group is renamed into repWordGroup only when its separator is
                                ' empty and nearNoneRevWordN has a partner.
                                If idx > 1 Then
                                    Dim prefix_idx As WordProps = getNearNoneRevWord(compLaw.m_word_prop_list, idx - 1, False)
                                    If Not prefix_idx Is Nothing Then
                                        If prefix_idx.m_sepr_char.Length = 0 AndAlso Not nearNoneRevWordN Is Nothing AndAlso Not nearNoneRevWordN.m_ref_word Is Nothing AndAlso _
                                            Not prefix_idx.m_ref_word Is Nothing Then
                                            prefix_idx.m_ref_word.m_is_diff = True
                                            prefix_idx.m_ref_word.m_diff_grp = repWordGroup
                                            If Not prefix_idx.m_diff_grp < 0 Then
                                                updateRefWordDiffGroup(compLaw.m_word_prop_list, prefix_idx.m_diff_grp, repWordGroup)

                                            End If
                                        End If
                                        prefix_idx.m_is_diff = True
                                        prefix_idx.m_diff_grp = repWordGroup
                                        If Not prefix_idx Is Nothing AndAlso Not prefix_idx.m_ref_word Is Nothing Then
                                            prefix_idx.m_ref_word.m_is_diff = True
                                            prefix_idx.m_ref_word.m_diff_grp = repWordGroup
                                        End If
                                    End If
                                End If

                                diff_text = getWordGroupText(compLaw.m_word_prop_list, repWordGroup)

                            End If
                            ' Third round: if the text is still found, the next outside phrase
                            ' also joins, looked up anew from the group that has now been widened.
                            If hasSameWords(compLaw.m_word_prop_list, diff_text, pWord.m_is_frhd) Then
                                nearNoneRevWordP = getNearNoneRevWord(compLaw.m_word_prop_list, idx, True)
                                If Not nearNoneRevWordP Is Nothing Then
                                    If Not nearNoneRevWordP.m_ref_word Is Nothing Then
                                        nearNoneRevWordP.m_ref_word.m_is_diff = True
                                        nearNoneRevWordP.m_ref_word.m_diff_grp = repWordGroup
                                        If Not nearNoneRevWordP.m_diff_grp < 0 Then
                                            updateRefWordDiffGroup(compLaw.m_word_prop_list, nearNoneRevWordP.m_diff_grp, repWordGroup)

                                        End If
                                    End If
                                    nearNoneRevWordP.m_is_diff = True
                                    nearNoneRevWordP.m_diff_grp = repWordGroup

                                End If
                            End If

                        End If
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region "制御　diffRange　 01_addDiffRange"
    ''' <summary>
    ''' [パブリック] Diff要素を加える（Diffの調整される処理）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub addDiffRange(ByRef revWordList As List(Of WordProps), ByVal compWordList As List(Of WordProps))
        ' At the first phrase of each group block in revWordList, reads the compared list's text
        ' for that group. When that text is blank, the group number goes to the nearest unchanged,
        ' non-blank, linked phrase after it, or failing that before it, and to that phrase's
        ' partner. Only m_diff_grp is set; m_is_diff stays False, so getWordGroupText still leaves
        ' those phrases out.
        Dim currGrp As Integer = -1
        Dim nextIdx As WordProps
        Dim beforeIdx As WordProps
        For idx As Integer = 0 To revWordList.Count - 1
            Dim wordProp As WordProps = revWordList(idx)
            Dim equal_flg As Boolean = False
            '■Blank Text要素探し
            If wordProp.m_is_diff And Not wordProp.m_diff_grp < 0 And Not wordProp.m_diff_grp = currGrp Then
                '■Differential区別とBlank Text要素で、未初期化の場合、
                currGrp = wordProp.m_diff_grp
                ' currGrp makes this check run once per block. Unchanged phrases in between do not
                ' reset it, but a group number that returns after another group is checked again.
                Dim grpTextString As String = getWordGroupText(compWordList, currGrp)
                If grpTextString.Trim.Length = 0 Then

                    ''' For DiffGroupに空白グループがある場合、簡易な解析を行う             ''''

                    equal_flg = False
                    '■DiffGroupがTextがない場合、次段階行に詳細なTextがあれば、優先的に設定を行う
                    For n_idx As Integer = idx + 1 To revWordList.Count - 1
                        nextIdx = revWordList(n_idx)
                        If Not nextIdx Is Nothing AndAlso Not nextIdx.m_is_diff AndAlso nextIdx.m_phra_text.Trim.Length > 0 AndAlso Not nextIdx.m_ref_word Is Nothing Then
                            nextIdx.m_diff_grp = currGrp
                            nextIdx.m_ref_word.m_diff_grp = currGrp
                            equal_flg = True

                            Exit For

                        End If
                    Next
                    '■次行でDiffGroup名を置換できない場合、前行の差異Text内容を調べる
                    If Not equal_flg And idx > 0 Then
                        ' The backward search runs only when no later phrase qualified, and it
                        ' takes the nearest earlier one.
                        For b_idx As Integer = idx - 1 To 0 Step -1
                            beforeIdx = revWordList(b_idx)
                            If Not beforeIdx Is Nothing AndAlso Not beforeIdx.m_is_diff AndAlso beforeIdx.m_phra_text.Trim.Length > 0 AndAlso Not beforeIdx.m_ref_word Is Nothing Then
                                '■既存差異Text数が無い場合かつ、比較指標の相手が存在で相手の差異Textに詳細なTextがある場合、上書き
                                beforeIdx.m_diff_grp = currGrp
                                beforeIdx.m_ref_word.m_diff_grp = currGrp
                                equal_flg = True
                                Exit For
                            End If
                        Next

                    End If
                End If

            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' [パブリック]　（Diffの調整される処理）
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <remarks></remarks>
    Public Sub addDiffWords(ByRef pWordList As List(Of WordProps))
        ' Two widenings in one pass. First, an unchanged, linked, non-intent phrase joins the next
        ' phrase's group with its partner when it has no "<img", its separator is not a single
        ' space, and the next phrase is changed and in the same area. Second, at a changed
        ' phrase's boundary, when one side ends with the closing bracket 」 and the other parses as
        ' a law part reference through IndexParser.PARSE_ITEM_FROM_ROW, the two sides share one
        ' group. Exceptions are caught and dropped, which ends the pass.
        Try
            For idx As Integer = 0 To pWordList.Count - 1
                Dim pItem As WordProps = pWordList(idx)

                If Not pItem.m_has_intt AndAlso _
                Not pItem.m_is_diff AndAlso _
                    Not pItem.m_ref_word Is Nothing AndAlso _
                    pItem.m_phra_text.IndexOf("<img") < 0 AndAlso _
            idx < pWordList.Count - 1 AndAlso _
            pWordList(idx + 1).m_is_diff AndAlso Not pItem.m_sepr_char.Equals(" ") AndAlso _
            isSameForeTextArea(pWordList(idx), pWordList(idx + 1)) Then

                    ' The phrase is handled before its successor, so each change boundary pulls in
                    ' at most the one phrase directly before it.
                    pItem.m_is_diff = True
                    pItem.m_diff_grp = pWordList(idx + 1).m_diff_grp

                    pItem.m_ref_word.m_is_diff = True
                    pItem.m_ref_word.m_diff_grp = pWordList(idx + 1).m_diff_grp

                ElseIf pItem.m_is_diff Then
                    ' Forward case: this changed phrase ends with 」, and the next phrase is in
                    ' another group and the same area. When the next phrase parses as a reference,
                    ' a grouped next phrase has its group renamed into this one (marked phrases
                    ' only). An ungrouped next phrase takes this phrase's flag and group, and so
                    ' does its partner.
                    If pItem.m_phra_text.EndsWith("」") AndAlso _
                        idx < pWordList.Count - 1 AndAlso _
                        pItem.m_diff_grp <> pWordList(idx + 1).m_diff_grp AndAlso _
                        isSameForeTextArea(pItem, pWordList(idx + 1)) Then

                        Dim nextWord As WordProps = pWordList(idx + 1)
                        Dim citeTest As String = nextWord.m_phra_text
                        Dim inntrtrtr_idx As Integer = 0
                        Dim innree_idx As Integer = 0
                        Dim rtrrtr As String
                        Dim type As LawPartType
                        ' rtrrtr and type receive the parsed reference text and kind; only a
                        ' non-blank text with a kind other than NONE counts as a reference.
                        IndexParser.PARSE_ITEM_FROM_ROW(citeTest, rtrrtr, type, inntrtrtr_idx, innree_idx)
                        If Not rtrrtr Is Nothing AndAlso rtrrtr.Trim.Length > 0 AndAlso _
                            type <> LawPartType.NONE Then

                            If pWordList(idx + 1).m_diff_grp >= 0 Then
                                updateRefWordDiffGroup(pWordList, nextWord.m_diff_grp, pItem.m_diff_grp)
                            Else
                                nextWord.m_is_diff = pItem.m_is_diff
                                nextWord.m_diff_grp = pItem.m_diff_grp
                                If Not nextWord.m_ref_word Is Nothing Then
                                    nextWord.m_ref_word.m_is_diff = pItem.m_is_diff
                                    nextWord.m_ref_word.m_diff_grp = pItem.m_diff_grp
                                End If
                            End If
                        End If
                    End If
                    ' Backward case: the previous phrase is in another group and the same area and
                    ' ends with 」, and this phrase parses as a reference. The previous phrase's
                    ' group is then renamed into this one, or an ungrouped previous phrase takes
                    ' this group directly.
                    If idx > 0 AndAlso pItem.m_diff_grp <> pWordList(idx - 1).m_diff_grp AndAlso _
                        isSameForeTextArea(pItem, pWordList(idx - 1)) Then

                        Dim beforeWord As WordProps = pWordList(idx - 1)
                        Dim citeTest As String = pItem.m_phra_text
                        Dim inntrtrtr_idx As Integer = 0
                        Dim innree_idx As Integer = 0
                        Dim rtrrtr As String
                        Dim type As LawPartType
                        IndexParser.PARSE_ITEM_FROM_ROW(citeTest, rtrrtr, type, inntrtrtr_idx, innree_idx)

                        If beforeWord.m_phra_text.EndsWith("」") AndAlso _
                            Not rtrrtr Is Nothing AndAlso rtrrtr.Trim.Length > 0 AndAlso _
                            type <> LawPartType.NONE Then

                            If beforeWord.m_diff_grp >= 0 Then
                                updateRefWordDiffGroup(pWordList, beforeWord.m_diff_grp, pItem.m_diff_grp)
                            Else
                                beforeWord.m_is_diff = pItem.m_is_diff
                                beforeWord.m_diff_grp = pItem.m_diff_grp
                                If Not beforeWord.m_ref_word Is Nothing Then
                                    beforeWord.m_ref_word.m_is_diff = pItem.m_is_diff
                                    beforeWord.m_ref_word.m_diff_grp = pItem.m_diff_grp
                                End If
                            End If
                        End If
                    End If


                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' [パブリック]　Intentを含む差異グループの範囲を調整します。
    ''' </summary>
    ''' <param name="revLaw"></param>
    ''' <param name="compLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4Intent(ByRef revLaw As LawPart, ByRef compLawWordList As List(Of WordProps))

        '■Diff処理
        If Not revLaw Is Nothing Then
            '■改正法制の場合
            If revLaw.m_word_prop_list Is Nothing Then Exit Sub
            ' For each intent phrase that starts a new group in revLaw's list, reshapes that group
            ' around the intent. The first block of the group is split into linked phrases before
            ' the intent, the intent phrases, and phrases after it. A before or after part holding
            ' a real change (m_is_diff with accuracy below 100) moves to a fresh number from
            ' DiffUtils.getNextDiffGroup. Every phrase with the same intent index is then pulled
            ' into the intent's group, with partners, or lacking one, the matching group of
            ' m_conn_lawi. A missing or empty list ends the method at once.
            If revLaw.m_word_prop_list.Count = 0 Then Exit Sub
            Dim inttWordPropsList As List(Of WordProps) = New List(Of WordProps)
            ' beforeDiffGroup starts at -2, so the first intent phrase always counts as new, even
            ' with group -1. Afterwards it holds the group just handled, and further phrases of
            ' that group are skipped.
            Dim beforeDiffGroup As Integer = -2
            Dim intentIdx As Integer = -1
            ''■改正法制
            ''■単語一覧を調べる
            For idx As Integer = 0 To revLaw.m_word_prop_list.Count - 1
                Dim intt_word As WordProps = revLaw.m_word_prop_list(idx)
                If intt_word.m_has_intt And Not beforeDiffGroup = intt_word.m_diff_grp Then
                    Dim prev_exclud_flg As Boolean = True
                    For prv_idx As Integer = idx - 1 To 0 Step -1
                        Dim pre_item As WordProps = revLaw.m_word_prop_list(prv_idx)
                        If pre_item.m_phra_text.Trim.Length > 0 AndAlso pre_item.m_acuracy < 100 AndAlso _
                        (Not (pre_item.m_intt_indx = intt_word.m_intt_indx) Or Not pre_item.m_has_intt) Then
                            If Not pre_item.m_is_diff Then
                                Exit For
                            Else
                                prev_exclud_flg = False
                                Exit For
                            End If

                        End If
                    Next
                    '■intentがあり、且つ、Diff組が連続しない場合、
                    beforeDiffGroup = intt_word.m_diff_grp
                    ' An intent phrase without a positive group borrows the group of the first
                    ' later phrase with the same intent index and a positive group. If none
                    ' exists, the value is kept, and the final renaming step is skipped when that
                    ' value is negative.
                    If beforeDiffGroup <= 0 Then
                        For m_idx As Integer = idx + 1 To revLaw.m_word_prop_list.Count - 1
                            Dim mid_item As WordProps = revLaw.m_word_prop_list(m_idx)
                            If mid_item.m_has_intt And _
                                mid_item.m_intt_indx = intt_word.m_intt_indx And _
                                mid_item.m_diff_grp > 0 Then
                                beforeDiffGroup = mid_item.m_diff_grp
                                Exit For
                            End If
                        Next
                    End If
                    intentIdx = intt_word.m_intt_indx

                    Dim is_same_Text As Boolean = False

                    '''''''''''''''(改正law)''''
                    '■改正Lawの対象となる同一intentIdxでグループ化されるWordPropsリスト
                    Dim s_revWordList As List(Of WordProps) = getWordGroupList(revLaw.m_word_prop_list, beforeDiffGroup)
                    '■同じintent要素を含む、Diffを含む要素リスト、
                    '■同じintent要素を含まない、Diffを含む要素リスト、
                    '■同じintent要素を含む、Diffを含む要素リスト

                    Dim pre_sameIntt_vs_diffText_list As New List(Of WordProps)
                    Dim pre_sameIntt_vs_Othe_list As New List(Of WordProps)

                    Dim after_revWordList As New List(Of WordProps)

                    Dim is_differencePrev_flg As Boolean = False
                    Dim is_differenceAfter_flg As Boolean = False
                    ' Phrases before the first same-intent phrase go to the before part only when
                    ' they have a partner; later non-intent phrases all go to the after part. The
                    ' two flags record whether each part holds a changed phrase with accuracy
                    ' below 100.
                    For Each s_idxWord As WordProps In s_revWordList
                        If s_idxWord.m_has_intt And _
                            s_idxWord.m_intt_indx = intentIdx Then
                            is_same_Text = True
                            pre_sameIntt_vs_diffText_list.Add(s_idxWord)

                        Else
                            If is_same_Text Then
                                If s_idxWord.m_is_diff And s_idxWord.m_acuracy < 100 Then is_differenceAfter_flg = True
                                after_revWordList.Add(s_idxWord)
                            Else
                                If Not s_idxWord.m_ref_word Is Nothing Then
                                    If s_idxWord.m_is_diff And s_idxWord.m_acuracy < 100 Then is_differencePrev_flg = True
                                    pre_sameIntt_vs_Othe_list.Add(s_idxWord)
                                End If
                            End If

                        End If
                    Next

                    ' A before part with a real change is given its own group, partners included,
                    ' which separates it from the intent's group.
                    If pre_sameIntt_vs_Othe_list.Count > 0 And is_differencePrev_flg Then
                        Dim n_diff_grp As Integer = DiffUtils.getNextDiffGroup(revLaw.m_word_prop_list, idx)
                        For pre_grp As Integer = 0 To pre_sameIntt_vs_Othe_list.Count - 1
                            Dim w_item As WordProps = pre_sameIntt_vs_Othe_list(pre_grp)
                            If is_differencePrev_flg Then
                                If Not w_item.m_ref_word Is Nothing Then
                                    w_item.m_ref_word.m_diff_grp = n_diff_grp

                                End If
                                w_item.m_diff_grp = n_diff_grp

                            Else
                                w_item.m_is_diff = False
                                w_item.m_diff_grp = -1
                                If Not w_item.m_ref_word Is Nothing Then
                                    w_item.m_ref_word.m_is_diff = False
                                    w_item.m_ref_word.m_diff_grp = -1
                                End If
                            End If
                        Next
                    End If

                    If after_revWordList.Count > 0 And is_differenceAfter_flg Then
                        Dim n_diff_grp As Integer = DiffUtils.getNextDiffGroup(revLaw.m_word_prop_list, idx)
                        For aft_grp As Integer = 0 To after_revWordList.Count - 1
                            Dim w_item As WordProps = after_revWordList(aft_grp)
                            If is_differenceAfter_flg Then
                                ' In the after part only phrases with a partner are renumbered; a
                                ' phrase without one keeps the intent's group.
                                If Not w_item.m_ref_word Is Nothing Then
                                    w_item.m_ref_word.m_diff_grp = n_diff_grp
                                    w_item.m_diff_grp = n_diff_grp
                                End If
                            Else
                                w_item.m_is_diff = False
                                w_item.m_diff_grp = -1
                                If Not w_item.m_ref_word Is Nothing Then
                                    w_item.m_ref_word.m_is_diff = False
                                    w_item.m_ref_word.m_diff_grp = -1
                                End If
                            End If

                        Next
                    End If

                    '''''''

                    For r_idx As Integer = 0 To revLaw.m_word_prop_list.Count - 1
                        Dim revItemProp As WordProps = revLaw.m_word_prop_list(r_idx)
                        ' Each phrase with this intent index but another group joins
                        ' beforeDiffGroup and is marked changed and intent. Its partner follows,
                        ' and all marked compared phrases of its old group are renamed as well.
                        If revItemProp.m_has_intt AndAlso revItemProp.m_intt_indx = intentIdx AndAlso Not revItemProp.m_diff_grp = beforeDiffGroup AndAlso beforeDiffGroup >= 0 Then
                            If Not revItemProp.m_ref_word Is Nothing Then
                                revItemProp.m_ref_word.m_diff_grp = beforeDiffGroup
                                revItemProp.m_ref_word.m_is_diff = True
                                revItemProp.m_ref_word.m_has_intt = True

                                updateRefWordDiffGroup(compLawWordList, revItemProp.m_diff_grp, beforeDiffGroup)
                            ElseIf revItemProp.m_diff_grp >= 0 AndAlso _
                                Not revLaw.m_conn_lawi Is Nothing AndAlso _
                                Not revLaw.m_conn_lawi.m_word_prop_list Is Nothing Then
                                ' Without a partner, the phrases of the connected law part that
                                ' carry the old group are moved into beforeDiffGroup and marked as
                                ' intent instead.
                                For Each item As WordProps In revLaw.m_conn_lawi.m_word_prop_list
                                    If item.m_diff_grp = revItemProp.m_diff_grp Then
                                        item.m_diff_grp = beforeDiffGroup
                                        item.m_is_diff = True
                                        item.m_has_intt = True
                                    End If
                                Next

                            End If
                            revItemProp.m_diff_grp = beforeDiffGroup
                            revItemProp.m_is_diff = True
                            revItemProp.m_has_intt = True

                        End If
                    Next

                    If idx > 0 Then
                        Dim fWord As WordProps = revLaw.m_word_prop_list(idx - 1)
                        If Not fWord.m_has_intt OrElse Not fWord.m_intt_indx = intt_word.m_intt_indx Then
                            If Not revLaw.m_is_curr And Not revLaw.m_conn_lawi Is Nothing Then
                                If Not fWord Is Nothing AndAlso Not fWord.m_ref_word Is Nothing Then
                                    Dim cntStr As String = fWord.m_phra_text
                                    Dim citeStr As String = fWord.m_ref_word.m_phra_text
                                    removeAttachedJosa(cntStr, citeStr)
                                    If UtilString.containCount(DirectCast(revLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont, cntStr) = 1 Then
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If

            Next
        End If

    End Sub


#Region "制御　diffRange　 04_updateDiffGroup"
    ''' <summary>
    ''' [パブリック] 差異Group属性の更新
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffGroup(ByRef pWordList As List(Of WordProps))
        ' Copies m_is_diff and m_diff_grp from each changed phrase to its partner when they
        ' differ. Unchanged phrases are never copied from, so a partner that is already marked
        ' changed stays marked.
        For idx As Integer = 0 To pWordList.Count - 1
            Dim n_word As WordProps = pWordList(idx)

            If n_word.m_is_diff AndAlso Not n_word.m_ref_word Is Nothing AndAlso (Not n_word.m_is_diff = n_word.m_ref_word.m_is_diff OrElse _
               Not n_word.m_diff_grp = n_word.m_ref_word.m_diff_grp) Then
                n_word.m_ref_word.m_is_diff = n_word.m_is_diff
                n_word.m_ref_word.m_diff_grp = n_word.m_diff_grp
            End If
        Next
    End Sub
#End Region

#Region "制御　存在しないGroup／Word取得 getNearNoneRevWord"
    ''' <summary>
    '''  [パブリック] 対象となる単語に対し、最も近い差異グループ外の単語を取得します。
    '''  （指定がない場合、近くにあるOtherGroupを返却します。）
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <param name="startIdx">処理を開始するキーとなる単語indexとなります。</param>
    ''' <param name="isNext">指定なし、または、Trueの場合、次行以降を参照します。Falseの場合、前行のWord要素を参照します。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNearNoneRevWord(ByVal pWordList As List(Of WordProps), ByVal startIdx As Integer, _
                                       Optional ByVal isNext As Boolean = True, _
                                       Optional ByVal stepCount As Integer = 1) As WordProps

        ' Walks from startIdx in the chosen direction and returns the stepCount-th phrase whose
        ' group differs from the start phrase's group, or Nothing at the list end. Forward, the
        ' walk starts at startIdx itself, which never counts; backward, it starts at startIdx − 1,
        ' and startIdx 0 returns Nothing. Example: groups [2, 2, −1, 3] from startIdx 0 give index
        ' 2 for stepCount 1 and index 3 for stepCount 2.
        Dim diffGroup As Integer = pWordList(startIdx).m_diff_grp
        Dim st_idx As Integer = 0
        If isNext Then
            For idx As Integer = startIdx To pWordList.Count - 1
                Dim idxWord As WordProps = pWordList(idx)
                If Not diffGroup = idxWord.m_diff_grp Then
                    st_idx = st_idx + 1
                    If st_idx = stepCount Then
                        Return idxWord
                    End If
                End If
            Next
        ElseIf startIdx > 0 Then
            For idx As Integer = startIdx - 1 To 0 Step -1
                Dim idxWord As WordProps = pWordList(idx)
                If Not diffGroup = idxWord.m_diff_grp Then
                    st_idx = st_idx + 1
                    If st_idx = stepCount Then
                        Return idxWord
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' [パブリック] 同じ差異グループにおけるText内容を取得します。
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <param name="revGroup"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getWordGroupText(ByVal pWordList As List(Of WordProps), _
                                     ByVal revGroup As Integer) As String

        ' Joins the text and separator of the first contiguous run of changed phrases in revGroup
        ' and trims the result; scanning stops at the first phrase after the run. Example: "A"+" "
        ' in group 4, "B"+"" in group 4, unchanged "C", then "D" in group 4 give "A B". No match
        ' gives an empty result.
        Dim start_flg As Boolean = False
        Dim rtnString As String = ""
        For Each iWord As WordProps In pWordList
            If iWord.m_is_diff And revGroup = iWord.m_diff_grp Then
                rtnString &= iWord.m_phra_text & iWord.m_sepr_char
                start_flg = True
            ElseIf start_flg Then
                Exit For
            End If
        Next
        Return rtnString.Trim
    End Function

    ''' <summary>
    ''' [パブリック] 同じ差異グループの単語一覧を取得します。
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <param name="revGroup"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getWordGroupList(ByVal pWordList As List(Of WordProps), _
                                     ByVal revGroup As Integer) As List(Of WordProps)
        ' Like getWordGroupText but returns the phrases of the first contiguous run, and does not
        ' require m_is_diff, so unchanged phrases carrying the number are included.
        Dim start_flg As Boolean = False
        Dim rtnList As New List(Of WordProps)
        For Each iWord As WordProps In pWordList
            If revGroup = iWord.m_diff_grp Then
                rtnList.Add(iWord)
                start_flg = True
            ElseIf start_flg Then
                Exit For
            End If
        Next
        Return rtnList
    End Function
    ''' <summary>
    ''' [パブリック] 同じ単語が含まれるかどうかを判定します。
    ''' </summary>
    ''' <param name="pWordList"></param>
    ''' <param name="revGroupText"></param>
    ''' <param name="isForeText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hasSameWords(ByVal pWordList As List(Of WordProps), _
                                 ByVal revGroupText As String, _
                                 ByVal isForeText As Boolean) As Boolean

        ' Scans unchanged phrases while building a running text of consecutive ones. Returns True
        ' as soon as the trimmed running text contains revGroupText while the current phrase is in
        ' the area given by isForeText. A changed phrase clears the running text, and so does a
        ' running text that is no longer a prefix of revGroupText. Example: target "B C" over
        ' unchanged "A", "B", "C" with space separators: "A" is dropped, "B " is kept as a prefix,
        ' and "B C " contains the target, giving True.
        Dim same_flg As Boolean
        Dim rtStr As String = ""
        If pWordList Is Nothing Then Return False
        For Each iWord As WordProps In pWordList
            If Not iWord.m_is_diff Then
                rtStr &= iWord.m_phra_text & iWord.m_sepr_char
                If rtStr.Trim.Contains(revGroupText) And iWord.m_is_frhd = isForeText Then
                    same_flg = True
                    Exit For
                Else
                    If Not revGroupText.StartsWith(rtStr.Trim) Then
                        rtStr = ""
                    End If
                End If
            Else
                rtStr = ""
            End If
        Next
        Return same_flg
    End Function



#Region "制御　diffRange　 02_updateDiffRange4Addition"

    ''' <summary>
    ''' [パブリック]　Diffについて追加の制御を行います。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4Addition(ByRef pLawWordList As List(Of WordProps), ByRef compLawWordList As List(Of WordProps))
        ' Handles phrases next to a change that end with an entry of
        ' WordsDefined.RELATIVE_L_AND_R_LIST2, or contain one from either list, and spreads the
        ' change over the phrase and its unchanged neighbors in the same area, with partners.
        ' revGroup is taken from the phrase's own group, then the previous phrase's, then the next
        ' phrase's, and a later choice wins when it is set. An unchanged phrase that follows a
        ' BRACE_PAIR_SINGLE_CLOSE ending, or precedes a BRACE_PAIR_SINGLE_OPEN start, is left as
        ' it is.
        Dim currGrp As Integer = -1
        For idx As Integer = 0 To pLawWordList.Count - 1
            Dim wordProp As WordProps = pLawWordList(idx)
            Dim addFlga As Boolean = False                      '■True＝対象単語に改正がかぶさる

            Dim beflag_flg As Boolean = False                  '■True＝前の単語に改正がかぶさる
            Dim aftflag_flg As Boolean = False                  '■True＝後の単語に改正がかぶさる
            Dim revGroup As Integer = -1
            ' Ending case: both this phrase and the next one must be changed, and revGroup is then
            ' this phrase's group.
            If UtilString.endsWith(pLawWordList(idx).m_phra_text, FrameWork.Com.WordsDefined.RELATIVE_L_AND_R_LIST2) Then
                '■対象文字列の終端が改正範囲を示す場合、
                If wordProp.m_is_diff And _
                 (idx <> pLawWordList.Count - 1 AndAlso pLawWordList(idx + 1).m_is_diff) Then        'かっこが改正法にしかない場合、原法に+1しない
                    revGroup = wordProp.m_diff_grp
                    If idx <> pLawWordList.Count - 1 AndAlso Not pLawWordList(idx + 1).m_is_diff Then
                        aftflag_flg = True
                    End If
                End If
            ElseIf UtilString.contains(wordProp.m_phra_text, FrameWork.Com.WordsDefined.RELATIVE_L_AND_R_LIST, False) Or
                UtilString.contains(wordProp.m_phra_text, FrameWork.Com.WordsDefined.RELATIVE_L_AND_R_LIST2, False) Then
                '■改正がかかる対象文字列が改正範囲を示す文字列を含む場合、
                If (idx > 0 AndAlso pLawWordList(idx - 1).m_is_diff) Or _
                (idx <> pLawWordList.Count - 1 AndAlso pLawWordList(idx + 1).m_is_diff) Then

                    ' Containing case, reached when a neighbor is changed. An unchanged phrase is
                    ' flagged to join (addFlga), and unchanged neighbors are flagged as well.
                    ' Example: previous phrase changed in group 6, this phrase unchanged, next
                    ' phrase unchanged with group −1: revGroup is 6, and the phrase joins group 6.
                    ' Its next neighbor joins too when non-blank and in the same area.
                    If Not wordProp.m_is_diff Then
                        addFlga = True
                    Else
                        revGroup = wordProp.m_diff_grp
                    End If
                    If idx > 0 AndAlso Not pLawWordList(idx - 1).m_is_diff Then
                        beflag_flg = True
                    ElseIf idx > 0 Then
                        revGroup = pLawWordList(idx - 1).m_diff_grp
                    End If
                    If idx <> pLawWordList.Count - 1 AndAlso Not pLawWordList(idx + 1).m_is_diff Then
                        aftflag_flg = True
                        If pLawWordList(idx + 1).m_diff_grp >= 0 Then revGroup = pLawWordList(idx + 1).m_diff_grp
                    End If
                End If
            End If

            If Not wordProp.m_is_diff AndAlso _
                ((idx > 0 AndAlso UtilString.endsWith(pLawWordList(idx - 1).m_phra_text, FrameWork.Com.SymbolDefined.BRACE_PAIR_SINGLE_CLOSE)) OrElse _
            (idx <> pLawWordList.Count - 1 AndAlso UtilString.startsWith(pLawWordList(idx + 1).m_phra_text, FrameWork.Com.SymbolDefined.BRACE_PAIR_SINGLE_OPEN))) Then
                beflag_flg = False
                aftflag_flg = False
                revGroup = -1
            End If

            ' Neighbors join only when they are non-blank and in the same area as the phrase.
            If revGroup >= 0 Then
                Dim prevdiff As Boolean = False                  '■True＝連続的に改正がかぶさる
                Dim aftdiff As Boolean = False                   '■True＝連続的に改正がかぶさる
                '■改正がかかる対象の前行または、後行が改正範囲を示す場合、

                If idx > 0 AndAlso pLawWordList(idx - 1).m_phra_text.Trim.Length > 0 Then
                    If isSameForeTextArea(pLawWordList(idx), pLawWordList(idx - 1)) And pLawWordList(idx - 1).m_phra_text.Trim.Length > 0 Then
                        prevdiff = True
                    End If
                End If
                If idx < pLawWordList.Count - 1 AndAlso pLawWordList(idx + 1).m_phra_text.Trim.Length > 0 Then
                    If isSameForeTextArea(pLawWordList(idx), pLawWordList(idx + 1)) And pLawWordList(idx + 1).m_phra_text.Trim.Length > 0 Then
                        aftdiff = True

                    End If
                End If

                If idx > 0 And beflag_flg And prevdiff Then
                    '■直前の要素が一致しない場合
                    pLawWordList(idx - 1).m_is_diff = True
                    pLawWordList(idx - 1).m_diff_grp = revGroup
                    If Not pLawWordList(idx - 1).m_ref_word Is Nothing Then
                        pLawWordList(idx - 1).m_ref_word.m_is_diff = True
                        pLawWordList(idx - 1).m_ref_word.m_diff_grp = revGroup
                    End If
                End If

                If addFlga Then

                    If Not wordProp.m_ref_word Is Nothing Then
                        wordProp.m_ref_word.m_diff_grp = revGroup
                        wordProp.m_ref_word.m_is_diff = True
                        updateRefWordDiffGroup(compLawWordList, wordProp.m_diff_grp, revGroup)
                    End If
                    wordProp.m_diff_grp = revGroup
                    wordProp.m_is_diff = True

                End If

                If aftflag_flg And aftdiff Then
                    If pLawWordList.Count > idx + 1 Then
                        pLawWordList(idx + 1).m_is_diff = True
                        pLawWordList(idx + 1).m_diff_grp = revGroup
                        If Not pLawWordList(idx + 1).m_ref_word Is Nothing Then
                            pLawWordList(idx + 1).m_ref_word.m_is_diff = True
                            pLawWordList(idx + 1).m_ref_word.m_diff_grp = revGroup
                        End If
                    End If

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' [パブリック] 単語の前方または後方を検索し、相違を連結させます。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <param name="index"></param>
    ''' <param name="diffGroup"></param>
    ''' <param name="moveCount"></param>
    ''' <remarks></remarks>
    Public Sub connectToNext(ByRef pLawWordList As List(Of WordProps), _
                             ByRef compLawWordList As List(Of WordProps), _
                             ByVal index As Integer, ByVal diffGroup As Integer, ByVal moveCount As Integer)
        ' Extends diffGroup forward from index by at most one phrase, index itself included. The
        ' first phrase with accuracy 0 to 99, or an unchanged one with accuracy 100, joins with
        ' its partner, and the method returns. A changed exact match stops everything, and another
        ' group's phrase ends the walk. When the previous phrase is non-blank and in the same area
        ' (isBefore), connectToBefore may take over. moveCount grows on each hand-over, and
        ' connectToNext hands over only while moveCount is at most 2, so the mutual calls end.
        Dim isBefore As Boolean = False
        If index > 0 AndAlso pLawWordList(index - 1).m_phra_text.Trim.Length > 0 Then
            If isSameForeTextArea(pLawWordList(index), pLawWordList(index - 1)) Then
                isBefore = True
            End If
        End If
        If index < 0 Then Exit Sub

        ' Early hand-overs at moveCount 1: the phrase is last in the list, or the next phrase
        ' opens with a tag from BRACE_PAIR_GROUP as UtilString.hasOpenTagWithStart tests. These
        ' calls do not stop the forward walk below.
        If moveCount < 2 Then
            If isBefore And index = pLawWordList.Count - 1 Then
                connectToBefore(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
            ElseIf isBefore AndAlso _
                UtilString.hasOpenTagWithStart(pLawWordList(index + 1).m_phra_text, SymbolDefined.BRACE_PAIR_GROUP) Then
                connectToBefore(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
            End If
        End If

        For idx As Integer = index To pLawWordList.Count - 1
            Dim intentflg As Boolean = False
            If pLawWordList(idx).m_has_intt OrElse _
                (Not pLawWordList(idx).m_ref_word Is Nothing AndAlso pLawWordList(idx).m_ref_word.m_has_intt) Then
                intentflg = True
            End If
            ' A changed phrase matched at accuracy 100 ends the method with nothing added.
            If pLawWordList(idx).m_is_diff AndAlso _
              pLawWordList(idx).m_acuracy = 100 Then Exit Sub

            If pLawWordList(idx).m_is_diff AndAlso _
              Not pLawWordList(idx).m_diff_grp = diffGroup Then Exit For

            ' A SYMBOL_CONNECT_SEP at the end of this phrase, or at the start of the next, sends
            ' the extension backward instead, unless an intent is involved on either side of the
            ' link.
            If isBefore And moveCount <= 2 And _
                UtilString.endsWith(pLawWordList(idx).m_phra_text, SymbolDefined.SYMBOL_CONNECT_SEP) And Not intentflg Then
                connectToBefore(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
                Exit For
            End If

            If isBefore And moveCount <= 2 And Not idx = pLawWordList.Count - 1 AndAlso _
                UtilString.startsWith(pLawWordList(idx + 1).m_phra_text, SymbolDefined.SYMBOL_CONNECT_SEP) AndAlso _
                 index > 0 AndAlso pLawWordList(index - 1).m_phra_text.Trim.Length > 0 AndAlso _
                isSameForeTextArea(pLawWordList(index), pLawWordList(index - 1)) And Not intentflg Then

                connectToBefore(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
                Exit For
            End If

            If pLawWordList(idx).m_acuracy < 100 And Not pLawWordList(idx).m_acuracy < 0 Then
                If Not pLawWordList(idx).m_ref_word Is Nothing Then
                    '■参照側を単語の属性を更新
                    pLawWordList(idx).m_ref_word.m_diff_grp = diffGroup
                    pLawWordList(idx).m_ref_word.m_is_diff = True
                    updateRefWordDiffGroup(compLawWordList, pLawWordList(idx).m_diff_grp, diffGroup)
                End If
                pLawWordList(idx).m_diff_grp = diffGroup
                pLawWordList(idx).m_is_diff = True
                Exit Sub

            ElseIf Not pLawWordList(idx).m_is_diff AndAlso pLawWordList(idx).m_acuracy = 100 Then
                '■次の要素は、一致する要素のため、その次のクラスをループする
                If Not pLawWordList(idx).m_ref_word Is Nothing Then
                    '■参照側を単語の属性を更新
                    pLawWordList(idx).m_ref_word.m_diff_grp = diffGroup
                    pLawWordList(idx).m_ref_word.m_is_diff = True
                    updateRefWordDiffGroup(compLawWordList, pLawWordList(idx).m_diff_grp, diffGroup)
                End If
                pLawWordList(idx).m_diff_grp = diffGroup
                pLawWordList(idx).m_is_diff = True
                Exit Sub
            End If
        Next
        ' If nothing joined and moveCount is below 2, the backward direction is tried once.
        If isBefore And moveCount < 2 Then connectToBefore(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)

    End Sub

    ''' <summary>
    ''' [パブリック] 単語の前方または後方を検索し、相違を連結させます。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <param name="index"></param>
    ''' <param name="diffGroup"></param>
    ''' <param name="moveCount"></param>
    ''' <remarks></remarks>
    Public Sub connectToBefore(ByRef pLawWordList As List(Of WordProps), _
                             ByRef compLawWordList As List(Of WordProps), _
                             ByVal index As Integer, ByVal diffGroup As Integer, ByVal moveCount As Integer)
        ' Mirror of connectToNext, walking backward from index. It stops at a changed exact match,
        ' ends the walk at another group's phrase, and hands over forward at a SYMBOL_CONNECT_SEP
        ' boundary. Otherwise it adds the first unchanged phrase with m_acuracy 100, with its
        ' partner, to diffGroup. isNext needs the next phrase to be non-blank and in the same
        ' area. With it, a start at index 0, or after a phrase ending in a closing tag of
        ' BRACE_PAIR_GROUP, first calls connectToNext with moveCount raised by one.
        Dim isNext As Boolean = False

        If index < pLawWordList.Count - 1 AndAlso pLawWordList(index + 1).m_phra_text.Trim.Length > 0 Then
            If isSameForeTextArea(pLawWordList(index), pLawWordList(index + 1)) Then
                isNext = True
            End If
        End If

        If isNext And index <= 0 Then
            connectToNext(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
        ElseIf isNext AndAlso index > 0 AndAlso _
            UtilString.hasCloseTagWithEnd(pLawWordList(index - 1).m_phra_text, SymbolDefined.BRACE_PAIR_GROUP) Then

            connectToNext(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
        End If

        For idx As Integer = index To 0 Step -1

            Dim intentflg As Boolean = False
            If pLawWordList(idx).m_has_intt OrElse _
                 (Not pLawWordList(idx).m_ref_word Is Nothing AndAlso pLawWordList(idx).m_ref_word.m_has_intt) Then
                intentflg = True
            End If

            If pLawWordList(idx).m_is_diff AndAlso _
                    pLawWordList(idx).m_acuracy = 100 Then Exit Sub
            If pLawWordList(idx).m_is_diff AndAlso _
              Not pLawWordList(idx).m_diff_grp = diffGroup Then Exit For

            If isNext AndAlso moveCount <= 2 AndAlso _
                UtilString.startsWith(pLawWordList(idx).m_phra_text, SymbolDefined.SYMBOL_CONNECT_SEP) AndAlso Not intentflg Then
                connectToNext(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
                Exit For
            End If

            If isNext AndAlso moveCount <= 2 AndAlso idx > 0 AndAlso _
                UtilString.endsWith(pLawWordList(idx - 1).m_phra_text, SymbolDefined.SYMBOL_CONNECT_SEP) AndAlso Not intentflg Then
                connectToNext(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
                Exit For
            End If

            If pLawWordList(idx).m_acuracy = 100 Then
                If Not pLawWordList(idx).m_ref_word Is Nothing Then
                    '■参照側を単語の属性を更新
                    pLawWordList(idx).m_ref_word.m_diff_grp = diffGroup
                    pLawWordList(idx).m_ref_word.m_is_diff = True
                    updateRefWordDiffGroup(compLawWordList, pLawWordList(idx).m_diff_grp, diffGroup)
                End If
                pLawWordList(idx).m_diff_grp = diffGroup
                pLawWordList(idx).m_is_diff = True
                Exit Sub
            End If
        Next
        ' If nothing joined and moveCount is below 2, the forward direction is tried once.
        If isNext And moveCount < 2 Then connectToNext(pLawWordList, compLawWordList, index, diffGroup, moveCount + 1)
    End Sub
#End Region

    ''' <summary>
    ''' [パブリック]　差異Group属性を更新します。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="fromDiffGroup"></param>
    ''' <param name="toDiffGroup"></param>
    ''' <remarks></remarks>
    Public Sub updateRefWordDiffGroup(ByRef pLawWordList As List(Of WordProps), _
                                     ByVal fromDiffGroup As Integer, _
                                     ByVal toDiffGroup As Integer)

        ' Renames fromDiffGroup to toDiffGroup on every changed phrase of the list and on their
        ' partners. Partners keep their own m_is_diff, and unchanged phrases carrying the number
        ' are not touched. A Nothing list, or a negative group on either side, does nothing.
        ' Example: marked phrases of group 5 become group 3, and so do their partners.
        If pLawWordList Is Nothing Or fromDiffGroup < 0 Or toDiffGroup < 0 Then Exit Sub
        For n_idx As Integer = 0 To pLawWordList.Count - 1
            Dim word As WordProps = pLawWordList(n_idx)

            If word.m_is_diff And word.m_diff_grp = fromDiffGroup Then
                word.m_diff_grp = toDiffGroup
                If Not word.m_ref_word Is Nothing Then
                    word.m_ref_word.m_diff_grp = toDiffGroup
                End If
            End If
        Next
    End Sub


#Region "制御　diffRange　 00_updateDiffRange4Ommit"
    ''' <summary>
    ''' [パブリック] Diff範囲を更新
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <remarks></remarks>
    Public Sub updateDiffRange4Ommit(ByRef pLawWordList As List(Of WordProps), _
                                     ByRef compLawWordList As List(Of WordProps))

        ' Handles phrases found on this side only, with no partner and no group. Each non-blank
        ' one gets a group, and the group is extended to a neighbor. A changed neighbor in the
        ' same area is searched at idx+1, idx+2, idx−1 and idx−2, in that order, and its group is
        ' reused; at distance two, the phrase in between joins too. Without such a neighbor, a
        ' fresh number from DiffUtils.getNextDiffGroup is used, and connectToNext or
        ' connectToBefore extends it. When the compared list has no phrase of that group, a nearby
        ' linked phrase in the same area is given it, with its partner.
        Dim beforeIdx As Integer = -1
        For idx As Integer = 0 To pLawWordList.Count - 1

            Dim wordProp As WordProps = Nothing
            wordProp = pLawWordList(idx)
            Dim beforeGroupIdx As Integer = -1
            Dim hasDiffGroupFlg As Boolean
            Dim beforeGroupFlg As Boolean

            ''''（１）対象Indexで、（改正文字列無、差異Range外）の場合、Diffを付加する''/////////
            If wordProp.m_ref_word Is Nothing And wordProp.m_diff_grp < 0 Then
                ' A fresh group number is taken first and is replaced when a changed neighbor
                ' lends its group.
                beforeGroupIdx = DiffUtils.getNextDiffGroup(pLawWordList, idx)
                hasDiffGroupFlg = False
                beforeGroupFlg = False

                '■条件01　前行の単語存在：前行Useの場合、前行のDiffGroupを照合する
                If idx > 0 AndAlso pLawWordList(idx - 1).m_phra_text.Trim.Length > 0 AndAlso _
                 isSameForeTextArea(pLawWordList(idx), pLawWordList(idx - 1)) Then

                    beforeGroupFlg = True
                End If

                '■条件02　後行の単語存在：後行Useの場合、前行のDiffGroupを照合する
                If idx < pLawWordList.Count - 1 AndAlso _
                    pLawWordList(idx + 1).m_phra_text.Trim.Length > 0 AndAlso _
                    isSameForeTextArea(pLawWordList(idx), pLawWordList(idx + 1)) Then

                    ' A non-blank next phrase in the same area that is an intent, or whose partner
                    ' is one, cancels the backward preference held in beforeGroupFlg.
                    hasDiffGroupFlg = True

                    If pLawWordList(idx + 1).m_has_intt Then
                        beforeGroupFlg = False
                    End If
                    If Not pLawWordList(idx + 1).m_ref_word Is Nothing AndAlso pLawWordList(idx + 1).m_ref_word.m_has_intt Then
                        beforeGroupFlg = False

                    End If
                End If

                Dim befItem As WordProps = Nothing

                Dim aftItem As WordProps = Nothing

                If idx < pLawWordList.Count - 1 AndAlso pLawWordList(idx + 1).m_is_diff AndAlso isSameForeTextArea(pLawWordList(idx), pLawWordList(idx + 1)) Then
                    '■後要素Differential、Diff前処理=後方
                    befItem = pLawWordList(idx + 1) '■後要素
                ElseIf idx < pLawWordList.Count - 2 AndAlso pLawWordList(idx + 2).m_is_diff AndAlso isSameForeTextArea(pLawWordList(idx), pLawWordList(idx + 2)) Then
                    befItem = pLawWordList(idx + 2)
                    aftItem = pLawWordList(idx + 1)
                ElseIf idx > 0 AndAlso pLawWordList(idx - 1).m_is_diff AndAlso isSameForeTextArea(pLawWordList(idx), pLawWordList(idx - 1)) Then
                    '■前要素Differential、Diff前処理=前方
                    befItem = pLawWordList(idx - 1) '■前要素
                ElseIf idx > 1 AndAlso pLawWordList(idx - 2).m_is_diff AndAlso isSameForeTextArea(pLawWordList(idx), pLawWordList(idx - 2)) Then
                    befItem = pLawWordList(idx - 2)
                    aftItem = pLawWordList(idx - 1)
                End If

                ' The reused neighbor's partner is marked with the group as well.
                If Not befItem Is Nothing Then
                    beforeGroupIdx = befItem.m_diff_grp
                    If Not befItem.m_ref_word Is Nothing Then
                        befItem.m_ref_word.m_diff_grp = beforeGroupIdx
                        befItem.m_ref_word.m_is_diff = True
                    End If
                Else
                    Dim beforeFlg As Boolean = False

                    ' Direction when no changed neighbor exists. Forward when
                    ' UtilString.getLastThirdHangul returns "ㄴ" for the phrase text. Otherwise
                    ' forward when the first later phrase with a partner has an intent partner, or
                    ' when the previous phrase ends with a particle according to hasAttachedJosa.
                    ' In all other cases, backward if beforeGroupFlg is set, else forward.
                    Dim llc_t_n As String = UtilString.getLastThirdHangul(wordProp.m_phra_text)
                    If Not llc_t_n Is Nothing AndAlso llc_t_n = "ㄴ" Then

                        '■差異を含む場合（以降の要素に1つでも改正単語要素がある場合、後方検索)
                        beforeFlg = True

                    Else

                        '■後処理「ない場合」はここに来る。
                        For aftIdx As Integer = idx To pLawWordList.Count - 1
                            If Not pLawWordList(aftIdx).m_ref_word Is Nothing Then
                                If pLawWordList(aftIdx).m_ref_word.m_has_intt = False Then
                                    Exit For
                                Else
                                    beforeFlg = True
                                    Exit For
                                End If

                            End If
                        Next
                    End If


                    '■条件03  前行の文字列に助詞が後置される場合

                    If Not beforeFlg AndAlso idx > 0 Then

                        Dim beforeStr As String = pLawWordList(idx - 1).m_phra_text
                        If hasAttachedJosa(beforeStr) Then
                            beforeFlg = True
                        End If
                    End If
                    ' The phrase's m_indx is passed as the start position, which equals its list
                    ' position for lists built by splitPatterns.
                    If beforeFlg Then
                        '■条件5により、前方向検索
                        connectToNext(pLawWordList, compLawWordList, wordProp.m_indx, beforeGroupIdx, 1)
                    Else
                        If beforeGroupFlg Then
                            '■条件00により、前方向検索
                            connectToBefore(pLawWordList, compLawWordList, wordProp.m_indx, beforeGroupIdx, 1)
                        Else
                            '■条件02,3により、後方向検索
                            connectToNext(pLawWordList, compLawWordList, wordProp.m_indx, beforeGroupIdx, 1)
                        End If
                    End If
                End If
                If Not aftItem Is Nothing Then
                    If Not aftItem.m_ref_word Is Nothing Then
                        aftItem.m_ref_word.m_diff_grp = beforeGroupIdx
                        aftItem.m_ref_word.m_is_diff = True
                    End If
                    aftItem.m_is_diff = True
                    aftItem.m_diff_grp = beforeGroupIdx

                End If

                If Not wordProp.m_ref_word Is Nothing Then
                    '■条件04によるDiff付加
                    wordProp.m_ref_word.m_diff_grp = beforeGroupIdx
                    wordProp.m_ref_word.m_is_diff = True

                    updateRefWordDiffGroup(compLawWordList, wordProp.m_diff_grp, beforeGroupIdx)

                End If

                ' Blank phrases are not marked, though the neighbor search above still ran for
                ' them.
                If Not wordProp Is Nothing AndAlso Not wordProp.m_phra_text Is Nothing AndAlso wordProp.m_phra_text.Trim.Length > 0 Then
                    wordProp.m_diff_grp = beforeGroupIdx
                    wordProp.m_is_diff = True

                    ' getWordGroupList on the compared list finds nothing when the group number is
                    ' new there. In that case the first linked phrase after this one, or else the
                    ' last linked one before it, takes the group with its partner if it lies in
                    ' the same area.
                    Dim befSameWordList As List(Of WordProps) = getWordGroupList(compLawWordList, beforeGroupIdx)
                    Dim testWordsData As WordProps = Nothing
                    If befSameWordList Is Nothing OrElse befSameWordList.Count = 0 Then
                        For t_idx As Integer = idx + 1 To pLawWordList.Count - 1
                            If Not pLawWordList(t_idx) Is Nothing And Not pLawWordList(t_idx).m_ref_word Is Nothing Then
                                testWordsData = pLawWordList(t_idx)
                                Exit For
                            End If
                        Next
                        If testWordsData Is Nothing And idx > 0 Then
                            For t_idx As Integer = idx - 1 To 0 Step -1
                                If Not pLawWordList(t_idx) Is Nothing And Not pLawWordList(t_idx).m_ref_word Is Nothing Then
                                    testWordsData = pLawWordList(t_idx)
                                    Exit For
                                End If
                            Next
                        End If

                        If Not testWordsData Is Nothing AndAlso isSameForeTextArea(testWordsData, wordProp) Then
                            testWordsData.m_diff_grp = beforeGroupIdx
                            testWordsData.m_is_diff = True

                            testWordsData.m_ref_word.m_diff_grp = beforeGroupIdx
                            testWordsData.m_ref_word.m_is_diff = True
                        End If

                    End If
                End If


            End If
            beforeIdx = wordProp.m_indx
        Next
    End Sub

#End Region

#Region "制御　単語の差異率　getDiffRate"
    ''' <summary>
    ''' [パブリック] 単語の差異率を算出します。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <param name="compLawWordList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function calcDiffRate(ByRef pLawWordList As List(Of WordProps), _
                                 ByRef compLawWordList As List(Of WordProps), _
                                 Optional ByVal isForeText As Boolean = True, _
                                 Optional ByVal isTailText As Boolean = True) As Double
        ' Gives the share of changed words in percent over both lists. Each non-blank phrase
        ' counts its spaces as words, plus one when its separator is a single space or it is its
        ' list's last phrase. A changed phrase adds its spaces plus one to the changed count.
        ' isForeText and isTailText select which areas count. Example: each list holds "A B"
        ' (changed, separator " ") and a last phrase "C", giving 3 words and 2 changed per list,
        ' so the rate is 4 / 6 × 100 ≈ 66.7.
        Dim pLaw_all_count As Integer = 0
        Dim cLaw_all_count As Integer = 0
        Dim pLaw_rev_count As Integer = 0
        Dim cLaw_rev_count As Integer = 0
        Dim pLaw_word_cnt As Integer
        Dim cLaw_word_cnt As Integer
        Dim diffRate As Double

        For idx1 As Integer = 0 To pLawWordList.Count - 1
            Dim pWord As WordProps = pLawWordList(idx1)
            pLaw_word_cnt = UtilString.containCount(pWord.m_phra_text, " ")

            If pWord.m_phra_text.Trim.Length > 0 Then

                If isForeText And pWord.m_is_frhd Or isTailText And Not pWord.m_is_frhd Then
                    pLaw_all_count = pLaw_all_count + pLaw_word_cnt
                    If pWord.m_sepr_char.Equals(" ") Or idx1 = pLawWordList.Count - 1 Then
                        pLaw_all_count = pLaw_all_count + 1
                    End If

                End If
                If pWord.m_is_diff And pWord.m_phra_text.Trim.Length > 0 And (isForeText And isTailText Or isForeText And pWord.m_is_frhd Or isTailText And Not pWord.m_is_frhd) Then
                    pLaw_rev_count = pLaw_rev_count + pLaw_word_cnt + 1

                End If

            End If
        Next
        For idx2 As Integer = 0 To compLawWordList.Count - 1
            Dim cWord As WordProps = compLawWordList(idx2)

            cLaw_word_cnt = UtilString.containCount(cWord.m_phra_text, " ")
            If cWord.m_phra_text.Trim.Length > 0 Then
                If isForeText And cWord.m_is_frhd Or isTailText And Not cWord.m_is_frhd Then

                    cLaw_all_count = cLaw_all_count + cLaw_word_cnt
                    If cWord.m_sepr_char.Equals(" ") Or idx2 = compLawWordList.Count - 1 Then

                        cLaw_all_count = cLaw_all_count + 1
                    End If

                End If
                If cWord.m_is_diff And cWord.m_phra_text.Trim.Length > 0 And (isForeText And isTailText Or isForeText And cWord.m_is_frhd Or isTailText And Not cWord.m_is_frhd) Then
                    cLaw_rev_count = cLaw_rev_count + cLaw_word_cnt + 1
                End If
            End If
        Next
        ' Empty lists, or no changed words, give 0 before any division takes place.
        If pLawWordList.Count + compLawWordList.Count = 0 _
        Or pLaw_rev_count + cLaw_rev_count = 0 Then Return 0

        diffRate = ((pLaw_rev_count + cLaw_rev_count) / _
                (pLaw_all_count + cLaw_all_count)) * 100

        ' A positive result is raised to 100 when neither list has more than one phrase; in every
        ' other case the computed rate is returned.
        If Math.Max(pLawWordList.Count, compLawWordList.Count) <= 1 And diffRate > 0 Then   '■文章毎の単語の総数が1個の場合
            Return 100
        ElseIf Math.Max(pLawWordList.Count, compLawWordList.Count) = 2 And diffRate > 0 Then
            Return diffRate
        End If
        Return diffRate

    End Function

    ''' <summary>
    ''' [パブリック] 単語の差異数を算出します。
    ''' </summary>
    ''' <param name="pLawWordList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function diffWordCount(ByRef pLawWordList As List(Of WordProps), _
                                 Optional ByVal isForeText As Boolean = True, _
                                 Optional ByVal isTailText As Boolean = True) As Double

        ' Counts changed blocks, not words: a non-blank changed phrase in a selected area adds one
        ' whenever its group differs from the last counted group. Unchanged phrases do not reset
        ' that memory, so groups 2, unchanged, 2 count once, while 2, 3, 2 count three times.
        Dim revDiffCount As Integer = 0
        Dim startGrp As Integer = -1
        Dim spaceCount As Integer
        For Each pWord As WordProps In pLawWordList
            spaceCount = UtilString.containCount(pWord.m_phra_text, " ")
            If pWord.m_phra_text.Trim.Length > 0 AndAlso Not startGrp = pWord.m_diff_grp Then
                If pWord.m_is_diff And pWord.m_phra_text.Trim.Length > 0 Then
                    If (isForeText And isTailText) Or (isForeText And pWord.m_is_frhd Or isTailText And Not pWord.m_is_frhd) Then
                        revDiffCount += 1
                        startGrp = pWord.m_diff_grp
                    End If

                End If
            End If
        Next
        Return revDiffCount
    End Function
#End Region

#Region "制御　後置される助詞有無確認 hasAttachedJosa"


    ''' <summary>
    ''' [パブリック] 対象文字列の末尾に、接続時に削除される助詞が後置されているかを判定します。
    ''' </summary>
    ''' <param name="text"></param>
    ''' <remarks></remarks>
    Public Shared Function hasAttachedJosa(ByRef text As String) As Boolean
        ' True when the text ends with an entry of WordsDefined.CONNECT_REMOVE_PARTICLE_LIST other
        ' than "," and "."; Nothing or blank text gives False. The ByRef text is only read.
        If text Is Nothing OrElse text.Trim.Length = 0 Then Return False
        Dim char_t As String
        For Each char_t In WordsDefined.CONNECT_REMOVE_PARTICLE_LIST
            If Not char_t = "," And Not char_t = "." And text.EndsWith(char_t) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region


    ''' <summary>
    ''' [パブリック] 対象文字列が接続する文字列によって、連結する場合、後置される助詞を削除します。
    ''' </summary>
    ''' <param name="before_text"></param>
    ''' <param name="after_text"></param>
    ''' <remarks></remarks>
    Public Shared Sub removeAttachedJosa(ByRef before_text As String, ByRef after_text As String)
        ' Trims a shared ending from two texts in place. If both end with "." or both with ",",
        ' and each is longer than one character, that last character is dropped from both and the
        ' method stops. Otherwise both must be longer than two characters. Then the first
        ' particle-list entry that ends both texts, not right after a space and with text left
        ' before it, is removed from the trimmed texts. Example: "ABp" and "XYp" with an entry "p"
        ' become "AB" and "XY".
        If before_text Is Nothing OrElse after_text Is Nothing OrElse before_text.Trim.Length = 0 OrElse Not after_text.TrimEnd().Length > 0 Then Exit Sub

        If before_text.Length > 1 AndAlso after_text.Length > 1 AndAlso _
            (before_text.EndsWith(".") And after_text.EndsWith(".") OrElse _
            before_text.EndsWith(",") And after_text.EndsWith(",")) Then
            before_text = before_text.Substring(0, before_text.Length - 1)

            after_text = after_text.Substring(0, after_text.Length - 1)
            Exit Sub
        End If
        If Not before_text.Length > 2 Or Not after_text.Length > 2 Then Exit Sub
        Dim char_t As String

        Dim bef_trimJosa_text As String
        Dim aft_trimJosa_text As String
        Dim array_bef_trimJosa_text() As String
        Dim array_aft_trimJosa_text() As String

        For Each char_t In WordsDefined.CONNECT_REMOVE_PARTICLE_LIST
            ' A before text ending with an entry of CONNECT_REMOVE_EXCEPT_LIST skips every
            ' particle, so nothing is removed for it.
            If UtilString.endsWith(before_text, WordsDefined.CONNECT_REMOVE_EXCEPT_LIST) Then Continue For

            If before_text.Trim.Length > char_t.Length AndAlso after_text.Trim.Length > char_t.Length AndAlso before_text.Trim.EndsWith(char_t) AndAlso _
                 Not before_text.Trim.EndsWith(" " & char_t) AndAlso after_text.EndsWith(char_t) AndAlso Not after_text.Trim.EndsWith(" " & char_t) Then

                bef_trimJosa_text = before_text.Trim.Substring(0, before_text.Trim.Length - char_t.Length)
                aft_trimJosa_text = after_text.Trim.Substring(0, after_text.Trim.Length - char_t.Length)

                array_bef_trimJosa_text = bef_trimJosa_text.Split(" "c)
                array_aft_trimJosa_text = aft_trimJosa_text.Split(" "c)

                If (array_bef_trimJosa_text.Length > 1 Or array_bef_trimJosa_text(array_bef_trimJosa_text.Length - 1).Length >= 1) And _
                    (array_aft_trimJosa_text.Length > 1 Or array_aft_trimJosa_text(array_aft_trimJosa_text.Length - 1).Length >= 1) Then

                    before_text = bef_trimJosa_text
                    after_text = aft_trimJosa_text
                    Exit Sub
                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' ■特殊文字等を削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub removeSpecialExtraChars(ByVal pLaw As LawPart, ByRef wordChange As WordChanges)
        ' Narrows a change pair by cutting text both sides share around brackets, one pair of
        ' SymbolDefined.BRACE_PAIR_GROUP at a time. That is a two-column table of open and close
        ' symbols, so half its Length is the row count. Each pass splits currStr into the text
        ' before the opening bracket, the bracketed part, and the text after a lone closing
        ' bracket. It then tries to cut a shared prefix, a shared leading bracket part, a shared
        ' tail, a shared trailing bracket part and single matching brackets. The result is written
        ' back only when both sides stay non-blank and still differ, with both offsets advanced by
        ' the cut prefix length.
        Dim currStr As String = ""
        Dim revStr As String = ""
        Dim curr_text As String = ""
        Dim befo_count As Integer = 0
        Dim after_count As Integer = 0
        Dim rtrrtr As String = Nothing
        Dim type As LawPartType = Nothing

        Try
            If wordChange Is Nothing OrElse wordChange.m_curr_data Is Nothing OrElse wordChange.m_revv_data Is Nothing OrElse _
               wordChange.m_curr_data.Trim.Length = 0 OrElse Not wordChange.m_revv_data.TrimEnd().Length > 0 Then Exit Sub

            '■助詞等を除外するデータがある場合、取り除く
            currStr = wordChange.m_curr_data
            revStr = wordChange.m_revv_data
            ' For a part that is not current and has a connected part, the connected part's
            ' context text is used to judge whether brackets close.
            If Not pLaw.m_is_curr AndAlso Not pLaw.m_conn_lawi Is Nothing Then

                pLaw = pLaw.m_conn_lawi
            End If
            If Not DirectCast(pLaw, LawPartDtl).m_ctxt_cont Is Nothing Then
                curr_text = DirectCast(pLaw, LawPartDtl).m_ctxt_cont
            End If

            ' Table and ITAKU contexts use m_indx_else instead of m_ctxt_cont.
            If pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE OrElse pLaw.m_ctxt_type = LawCommonCd.ContextType.ITAKU_TYPE Then
                curr_text = DirectCast(pLaw, LawPartDtl).m_indx_else
            End If

            '■距離でリクエストされたInput文字列（RealData）＋調整された調査範囲文字列（現行）で一致確認をする
            For j As Integer = 0 To CInt(SymbolDefined.BRACE_PAIR_GROUP.Length / 2 - 1)
                Dim from_brace As String = ""
                Dim to_brace As String = ""
                Dim only_in_text As String = ""
                Dim in_curly_text As String = ""
                Dim oic_njnj As String = ""

                from_brace = SymbolDefined.BRACE_PAIR_GROUP(j, 0)
                to_brace = SymbolDefined.BRACE_PAIR_GROUP(j, 1)

                ' With an opening bracket, the text before it becomes only_in_text. The bracketed
                ' part runs to the first closing bracket after it, or to the end of currStr when
                ' the context shows the bracket closes later. An opening bracket whose close
                ' appears nowhere after currStr in the context skips this pair.
                If currStr.Contains(from_brace) Then
                    only_in_text = currStr.Substring(0, currStr.IndexOf(from_brace))

                    If currStr.Contains(to_brace) AndAlso currStr.IndexOf(from_brace) < currStr.IndexOf(to_brace) Then
                        in_curly_text = currStr.Substring(currStr.IndexOf(from_brace), _
                                                          (currStr.IndexOf(to_brace) + 1) - currStr.IndexOf(from_brace))
                    ElseIf curr_text.Contains(currStr) AndAlso curr_text.IndexOf(currStr) >= 0 AndAlso _
                                Not curr_text.Substring(curr_text.IndexOf(currStr)).Contains(to_brace) Then
                        '■現行の対象、（〜から、）中途半端な項目は無視する
                        Continue For
                    Else
                        '■法令文末の場合
                        in_curly_text = currStr.Substring(currStr.IndexOf(from_brace), currStr.Length - currStr.IndexOf(from_brace))
                    End If
                ElseIf currStr.Contains(to_brace) Then
                    '・文頭で括弧閉じ の場合、curr_text.IndexOf(from_brace)を使用

                    If curr_text.Contains(currStr) AndAlso curr_text.Length > curr_text.IndexOf(currStr) AndAlso _
                        Not curr_text.Substring(0, curr_text.IndexOf(currStr)).Contains(from_brace) Then
                        ' A closing bracket without an opening one in currStr skips the pair when
                        ' the context before currStr holds no opening bracket. Otherwise, the text
                        ' after the close becomes oic_njnj and the text up to it becomes the
                        ' bracketed part.
                        Continue For

                    End If
                    oic_njnj = currStr.Substring(currStr.IndexOf(to_brace) + 1, currStr.Length - (currStr.IndexOf(to_brace) + 1))
                    in_curly_text = currStr.Substring(0, currStr.IndexOf(to_brace) + 1)
                End If

                '■ORIGINAL_REMOVE：括弧閉じ後が条項号等の引用の場合、対象外とする
                If currStr.Contains(to_brace) Then
                    ' A bracket part ending with 」 whose following text parses as a law part
                    ' reference is left alone for this pair.
                    If in_curly_text.EndsWith("」") Then
                        Dim orgCite As String = currStr.Substring(currStr.IndexOf(to_brace) + 1, currStr.Length - (currStr.IndexOf(to_brace) + 1))
                        Dim added_t_idx As Integer = 0
                        Dim added_id_idx As Integer = 0
                        IndexParser.PARSE_ITEM_FROM_ROW(orgCite, rtrrtr, type, added_t_idx, added_id_idx)

                        If Not rtrrtr Is Nothing AndAlso rtrrtr.Trim.Length > 0 AndAlso _
                            type <> LawPartType.NONE Then
                            Continue For

                        End If
                    End If
                End If

                '■QUALIFICATION_REMOVE：括弧前の共通文字列を取り除く
                Select Case True
                    ' Shared prefix: it must be non-blank, and both texts must start with it plus
                    ' the opening bracket; it is cut and both results are trimmed. Example, with
                    ' "(" as the pair's opening symbol: "AB(x)" and "AB(y)" become "(x)" and
                    ' "(y)", and befo_count becomes 2.
                    Case only_in_text.Length > 0
                        Dim startText As String = only_in_text & from_brace

                        If only_in_text.Trim.Length < 1 Then
                            Exit Select
                        End If
                        If Not currStr.StartsWith(startText) Then
                            Exit Select
                        End If
                        If Not revStr.StartsWith(startText) Then
                            Exit Select
                        End If

                        startText = currStr.Substring(only_in_text.Length, _
                                                       currStr.Length - only_in_text.Length)
                        Dim startRevText As String = revStr.Substring(only_in_text.Length, _
                                                  revStr.Length - only_in_text.Length)
                        If startText.StartsWith(" ") AndAlso startRevText.StartsWith(" ") Then

                        ElseIf startText.StartsWith(" ") OrElse startRevText.StartsWith(" ") Then
                            Exit Select
                        End If
                        currStr = startText.Trim
                        revStr = startRevText.Trim
                        befo_count = only_in_text.Length
                End Select

                '■INNER_DOUBLE_REMOVE：先頭の括弧内の共通文字列を取り除く
                Select Case True
                    ' Shared leading bracket part, used when nothing precedes the bracket. Both
                    ' texts must start with it and keep more than one non-blank character after
                    ' it, and the remainders must both or neither start with a space. befo_count
                    ' becomes its length.
                    Case only_in_text.Length = 0
                        If in_curly_text.Trim.Length <= 0 Then
                            Exit Select
                        End If
                        If Not currStr.StartsWith(in_curly_text) Then
                            Exit Select
                        End If
                        If Not revStr.StartsWith(in_curly_text) Then
                            Exit Select
                        End If

                        Dim tmpCurrStr As String = currStr.Substring(in_curly_text.Length, _
                                                       currStr.Length - in_curly_text.Length)
                        Dim tmpRevStr As String = revStr.Substring(in_curly_text.Length, _
                                                       revStr.Length - in_curly_text.Length)
                        If tmpCurrStr.Trim.Length <= 1 OrElse tmpRevStr.Trim.Length <= 1 Then
                            Exit Select
                        End If
                        If tmpCurrStr.StartsWith(" ") AndAlso tmpRevStr.StartsWith(" ") Then

                        ElseIf tmpCurrStr.StartsWith(" ") OrElse tmpRevStr.StartsWith(" ") Then
                            Exit Select
                        End If
                        currStr = tmpCurrStr.Trim
                        revStr = tmpRevStr.Trim
                        befo_count = in_curly_text.Length
                End Select

                '■CLOSE_T_BRACE_REMOVE：括弧閉じ後の共通文字列を取り除く
                Select Case True
                    ' Shared tail after the close: when both texts end with the close plus that
                    ' tail, currStr is cut to the prefix and bracket-part length, and revStr loses
                    ' the tail's length.
                    Case oic_njnj.Trim.Length > 0
                        Dim end_CompText As String = to_brace & oic_njnj
                        If Not currStr.EndsWith(end_CompText) Then
                            Exit Select
                        End If
                        If Not revStr.EndsWith(end_CompText) Then
                            Exit Select
                        End If
                        currStr = currStr.Substring(0, only_in_text.Length + in_curly_text.Length).Trim
                        revStr = revStr.Substring(0, revStr.Length - oic_njnj.Length).Trim
                        after_count = oic_njnj.Length + 1
                End Select

                '■単一括弧処理
                Select Case True
                    ' Without a tail, a bracket part that ends both texts is cut, and currStr
                    ' keeps only its prefix length.
                    Case oic_njnj.Trim.Length = 0
                        If only_in_text.Length < 1 OrElse in_curly_text.Trim.Length < 1 OrElse _
                            currStr.Length < only_in_text.Length OrElse _
                            revStr.Length < revStr.Length - in_curly_text.Length Then
                            Exit Select
                        End If
                        If Not currStr.EndsWith(in_curly_text) Then
                            Exit Select
                        End If
                        If Not revStr.EndsWith(in_curly_text) Then
                            Exit Select
                        End If
                        currStr = currStr.Substring(0, only_in_text.Length).Trim
                        revStr = revStr.Substring(0, revStr.Length - in_curly_text.Length).Trim
                        after_count = in_curly_text.Length + 1
                End Select

                '■先頭の開き括弧の除去
                Select Case True
                    ' A leading opening bracket without a close in currStr is dropped when both
                    ' texts begin with the same character, and befo_count rises by one.
                    Case currStr.StartsWith(from_brace)
                        If currStr.Contains(to_brace) Then
                            Exit Select
                        End If
                        If revStr.Length < 1 OrElse currStr.Length < currStr.Length - 1 Then
                            Exit Select
                        End If
                        If Not currStr.Substring(0, 1).Equals(revStr.Substring(0, 1)) Then
                            Exit Select
                        End If
                        currStr = currStr.Substring(1, currStr.Length - 1)
                        revStr = revStr.Substring(1, revStr.Length - 1)
                        befo_count = befo_count + 1
                End Select

                '■末尾の閉じ括弧の除去
                Select Case True
                    ' A trailing closing bracket without an opening one in currStr is dropped when
                    ' both texts have equal length and the same last character.
                    Case currStr.EndsWith(to_brace)
                        If currStr.Contains(from_brace) Then
                            Exit Select
                        End If
                        If currStr.Length <> revStr.Length Then
                            Exit Select
                        End If
                        Dim currLastChar As String = currStr.Substring(currStr.Length - 1)
                        Dim revLastChar As String = revStr.Substring(revStr.Length - 1)
                        If Not currLastChar.Equals(revLastChar) Then
                            Exit Select
                        End If
                        currStr = currStr.Substring(0, currStr.Length - 1)
                        revStr = revStr.Substring(0, revStr.Length - 1)
                End Select

            Next

            If currStr.Trim.Length > 0 And revStr.Trim.Length > 0 Then
                If Not currStr.Trim.Equals(revStr.Trim) Then
                    wordChange.m_curr_data = currStr
                    wordChange.m_revv_data = revStr
                    ' Only befo_count moves the offsets; cuts at the end leave the start positions
                    ' as they are.
                    wordChange.m_bef_ori_cnt = wordChange.m_bef_ori_cnt + befo_count      '原法側カウントへの達
                    wordChange.m_bef_rev_cnt = wordChange.m_bef_rev_cnt + befo_count      '改正法側カウントへの達


                End If
            End If

        Catch ex As ThreadAbortException

        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' [パブリック] Intent文字列の前後にある共通文字列を削除します。
    ''' </summary>
    ''' <param name="wordChange"></param>
    ''' <remarks></remarks>
    Public Shared Sub removeIntentExtraChars(ByRef wordChange As WordChanges)
        ' Cuts from a change pair what both sides share around the intent text inside the revised
        ' text. The revised text before the intent's first occurrence is removed from both when
        ' the current text starts with it, and both offsets move forward by its length. The
        ' revised text after the intent is removed from both when the current text ends with it;
        ' otherwise removeAttachedJosa trims a shared particle. Example: revised "ABQCD", intent
        ' "Q", current "ABXCD": the prefix "AB" is cut (offsets +2), then the tail "CD", leaving
        ' "X" and "Q".
        If wordChange Is Nothing OrElse wordChange.m_curr_data Is Nothing OrElse wordChange.m_revv_data Is Nothing OrElse _
           wordChange.m_curr_data.Trim.Length = 0 OrElse Not wordChange.m_revv_data.TrimEnd().Length > 0 Then Exit Sub

        Dim inrrtr_until_ext As String = ""
        Dim inrrtr_after_text As String = ""
        If wordChange.m_revv_data.Contains(wordChange.m_intt_text) _
            And wordChange.m_revv_data.Length >= wordChange.m_intt_text.Length Then

            inrrtr_until_ext = wordChange.m_revv_data.Substring(0, wordChange.m_revv_data.IndexOf(wordChange.m_intt_text))
            If inrrtr_until_ext.Length > 0 And wordChange.m_curr_data.StartsWith(inrrtr_until_ext) Then
                wordChange.m_curr_data = wordChange.m_curr_data.Substring(inrrtr_until_ext.Length, wordChange.m_curr_data.Length - inrrtr_until_ext.Length)
                wordChange.m_revv_data = wordChange.m_revv_data.Substring(inrrtr_until_ext.Length, wordChange.m_revv_data.Length - inrrtr_until_ext.Length)
                wordChange.m_bef_ori_cnt = wordChange.m_bef_ori_cnt + inrrtr_until_ext.Length
                wordChange.m_bef_rev_cnt = wordChange.m_bef_rev_cnt + inrrtr_until_ext.Length

            End If

            ' The intent's position is looked up again after the prefix cut, so idx_r and len_r
            ' refer to the shortened revised text.
            Dim idx_r As Integer = wordChange.m_revv_data.IndexOf(wordChange.m_intt_text) + wordChange.m_intt_text.Length
            Dim len_r As Integer = wordChange.m_revv_data.Length - (wordChange.m_revv_data.IndexOf(wordChange.m_intt_text) + wordChange.m_intt_text.Length)

            inrrtr_after_text = wordChange.m_revv_data.Substring(idx_r, len_r)
            If inrrtr_after_text.Length > 0 Then
                If wordChange.m_curr_data.EndsWith(inrrtr_after_text) Then

                    wordChange.m_curr_data = wordChange.m_curr_data.Substring(0, wordChange.m_curr_data.Length - inrrtr_after_text.Length)
                    wordChange.m_revv_data = wordChange.m_revv_data.Substring(0, wordChange.m_revv_data.Length - inrrtr_after_text.Length)

                Else
                    removeAttachedJosa(wordChange.m_curr_data, wordChange.m_revv_data)

                End If

            End If

        End If
    End Sub

#Region "制御　改訂中処理 Attached"

    ''' <summary>
    ''' [パブリック] 助詞削除のため、特殊な方法で置換・削除を制御を行います。
    ''' </summary>
    ''' <param name="pLaw"></param>
    ''' <param name="wordChange"></param>
    ''' <remarks></remarks>
    Public Shared Sub revisionSpecialChars(ByRef pLaw As LawPart, ByRef wordChange As WordChanges)

        '■■同名項目データがある場合、置換文字列を探す
        '■"AA"の"BB"→"CC"まで
        Dim before_indx_text As String
        ' Widens a change pair to a whole bracketed stretch when brackets around the change hold
        ' many differences. Both context texts are split at the recorded offsets into the text
        ' before the change, the change itself, and the text after it. For each bracket pair with
        ' distinct symbols, an opening bracket before the change and a close after it, with enough
        ' changed phrases inside according to getSpecCharsInnerDiffCount, replace the pair with
        ' the text inside the brackets. Errors inside the block are caught and dropped.
        Dim indx_prop As String
        Dim curr_word As String = wordChange.m_curr_data
        Dim prev_word As String = wordChange.m_revv_data
        Dim befo_count As Integer = wordChange.m_bef_ori_cnt
        Dim after_count As Integer = wordChange.m_bef_rev_cnt
        Dim befe_text As String
        Dim afte_text As String
        Dim diffstart_text As String
        Dim fror_text As String
        Dim braceFrom As String
        Dim braceTo As String

        Dim befo_a_cnt As Integer
        Dim befo_r_cnt As Integer
        Dim afte_a_cnt As Integer
        Dim afte_r_cnt As Integer
        ' Runs only for a part that has a connected part. A part that is not current is replaced
        ' by its connected part before the texts are read, and because pLaw is ByRef, the caller's
        ' variable is replaced too.
        If Not pLaw.m_conn_lawi Is Nothing Then
            If curr_word Is Nothing OrElse prev_word Is Nothing OrElse _
               curr_word.Trim.Length = 0 OrElse Not prev_word.TrimEnd().Length > 0 Then Exit Sub

            If Not pLaw.m_is_curr AndAlso Not pLaw.m_conn_lawi Is Nothing Then
                pLaw = pLaw.m_conn_lawi
            End If

            ' Offsets of 0 are read as 1, so the text before the change holds at least one
            ' character.
            If befo_count = 0 Then befo_count = 1
            If after_count = 0 Then after_count = 1

            indx_prop = ""

            before_indx_text = ""
            '■対象要素が表形式の場合、Indx以外の文字列を対象とする
            If pLaw.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE Then
                before_indx_text = DirectCast(pLaw, LawPartDtl).m_indx_else
            Else
                before_indx_text = DirectCast(pLaw, LawPartDtl).m_ctxt_cont
            End If
            If pLaw.m_conn_lawi.m_ctxt_type = LawCommonCd.ContextType.TABLE_TYPE Then
                indx_prop = DirectCast(pLaw.m_conn_lawi, LawPartDtl).m_indx_else
            Else
                indx_prop = DirectCast(pLaw.m_conn_lawi, LawPartDtl).m_ctxt_cont
            End If

            If Not before_indx_text Is Nothing AndAlso Not indx_prop Is Nothing Then
                Try
                    ' The change must end inside both context texts; negative offsets are then
                    ' clamped to 0. Example: a 20-character context with offset 5 and a change of
                    ' 8 gives a 5-character before part, the 8-character change and a 7-character
                    ' after part.
                    If before_indx_text.Length > befo_count + curr_word.Length _
                    AndAlso indx_prop.Length > after_count + prev_word.Length AndAlso _
                    before_indx_text.Length > before_indx_text.Length - (befo_count + curr_word.Length) AndAlso _
                    indx_prop.Length > indx_prop.Length - (after_count + prev_word.Length) Then

                        If befo_count < 0 Then
                            befo_count = 0
                        End If
                        If after_count < 0 Then
                            after_count = 0
                        End If

                        befe_text = before_indx_text.Substring(0, befo_count)
                        diffstart_text = before_indx_text.Substring(befo_count + curr_word.Length, before_indx_text.Length - (befo_count + curr_word.Length))
                        afte_text = indx_prop.Substring(0, after_count)
                        fror_text = indx_prop.Substring(after_count + prev_word.Length, indx_prop.Length - (after_count + prev_word.Length))

                        '■カッコタイプ数分の処理を行う。
                        For i As Integer = 0 To CInt(SymbolDefined.BRACE_PAIR_GROUP.Length / 2 - 1)
                            ' Each pair with distinct symbols is tried; a pair whose two symbols
                            ' are equal is skipped.
                            braceFrom = SymbolDefined.BRACE_PAIR_GROUP(i, 0)
                            braceTo = SymbolDefined.BRACE_PAIR_GROUP(i, 1)
                            '■括弧が異なる場合のみ
                            If Not braceFrom = braceTo Then

                                '■要素内（条文）に含まれるべき括弧要素「○」がある場合を想定。
                                If (befe_text.Contains(braceFrom) Or curr_word.Contains(braceFrom)) And _
                                    (diffstart_text.Contains(braceTo) Or curr_word.Contains(braceTo)) Then

                                    '■changeWordと前要素かの判断
                                    If (curr_word.Contains(braceTo) And curr_word.LastIndexOf(braceFrom) < curr_word.LastIndexOf(braceTo)) Then
                                        '■対象文字列が前要素の場合、後で追加される文字列と重複しない

                                        Continue For

                                    End If

                                    ' For Jikou, BunMae, BunGo and Tadashigaki changes, the pair
                                    ' is skipped when the last opening bracket before the change
                                    ' lies within the fore text's length.
                                    If wordChange.m_rev_area = LawRevPartArea.Jikou OrElse _
                                        wordChange.m_rev_area = LawRevPartArea.BunMae Or _
                                        wordChange.m_rev_area = LawRevPartArea.BunGo Or _
                                        wordChange.m_rev_area = LawRevPartArea.Tadashigaki Then

                                        If Not pLaw.m_frhd_data.m_cont_data Is Nothing AndAlso _
                                         befe_text.LastIndexOf(braceFrom) <= pLaw.m_frhd_data.m_cont_data.Length Then
                                            Continue For
                                        End If

                                    End If

                                    ' No opening bracket before the change, but a closing bracket
                                    ' inside it after its last opening one. If the revised text
                                    ' also has an opening bracket and both texts agree up to their
                                    ' last opening bracket, pairs after the first one cut both
                                    ' texts to what follows that bracket. The first pair (i = 0)
                                    ' leaves them as they are.
                                    If (Not befe_text.Contains(braceFrom) And curr_word.IndexOf(braceTo) And curr_word.LastIndexOf(braceFrom) < curr_word.LastIndexOf(braceTo)) Then

                                        If prev_word.Contains(braceFrom) Then
                                            If prev_word.Substring(0, prev_word.LastIndexOf(braceFrom)) = curr_word.Substring(0, curr_word.LastIndexOf(braceFrom)) Then
                                                '■語句の先行文字列が同値の場合
                                                '■先行部分をdiffstart_text文に充て、対象文字範囲を調整する。
                                                If i = 0 Then
                                                    If diffstart_text.Contains(braceTo) AndAlso fror_text.Contains(braceTo) Then

                                                        Continue For
                                                    End If

                                                Else
                                                    curr_word = curr_word.Substring(curr_word.LastIndexOf(braceFrom) + 1, curr_word.Length - (curr_word.LastIndexOf(braceFrom) + 1))
                                                    prev_word = prev_word.Substring(prev_word.LastIndexOf(braceFrom) + 1, prev_word.Length - (prev_word.LastIndexOf(braceFrom) + 1))


                                                End If

                                            End If

                                        End If
                                        Continue For

                                    ElseIf befe_text.Contains(braceFrom) And _
                                        (befe_text.Contains(braceTo) Or befe_text.LastIndexOf(braceFrom) < befe_text.LastIndexOf(braceTo)) Then

                                        '■２）修正要素、かつ、フラグが連続する
                                        If curr_word.Contains(braceTo) Or curr_word.Contains(braceFrom) _
                                         Or prev_word.Contains(braceTo) Or prev_word.Contains(braceFrom) Then Continue For

                                        '■対象の要素内（条文）の閉じる括弧、開くカッコ両方が同条文内に含まれた場合、
                                        If Not diffstart_text.Contains(braceTo) Or diffstart_text.Contains(braceFrom) And diffstart_text.IndexOf(braceFrom) < diffstart_text.IndexOf(braceTo) _
                                        Or (Not fror_text.Contains(braceTo) Or fror_text.Contains(braceFrom) And fror_text.IndexOf(braceFrom) < fror_text.IndexOf(braceTo)) Then Continue For

                                        ' Counts are taken on both sides. Widening needs at least
                                        ' three changed phrases inside the span on either side, or
                                        ' a changed-to-spanned ratio in percent above
                                        ' LawUserInfo.partToAllRevRate. Example: 2 and 1 changed
                                        ' phrases over spans of 4 and 6 give (2 + 1) × 100 / 10 =
                                        ' 30, which is compared with that rate.
                                        If getSpecCharsInnerDiffCount(pLaw, wordChange.m_diff_grp, braceFrom, braceTo, befo_a_cnt, afte_r_cnt) Then
                                            If getSpecCharsInnerDiffCount(pLaw.m_conn_lawi, wordChange.m_diff_grp, braceFrom, braceTo, befo_r_cnt, afte_a_cnt) Then
                                                If afte_r_cnt >= 3 Or afte_a_cnt >= 3 Or _
                                                    ((afte_r_cnt + afte_a_cnt) * 100) / (befo_a_cnt + befo_r_cnt) > LawEditorProgramInfo.LawUserInfo.partToAllRevRate Then
                                                    ' The widened texts run from just after the last
                                                    ' opening bracket of the before part to just before
                                                    ' the first closing bracket of the after part. They
                                                    ' are adopted only when each is found in its own
                                                    ' before part.
                                                    Dim curr_range_text As String = befe_text.Substring(befe_text.LastIndexOf(braceFrom) + 1) & curr_word & diffstart_text.Substring(0, diffstart_text.IndexOf(braceTo))
                                                    Dim prev_range_text As String = afte_text.Substring(afte_text.LastIndexOf(braceFrom) + 1) & prev_word & fror_text.Substring(0, fror_text.IndexOf(braceTo))

                                                    If befe_text.IndexOf(curr_range_text) >= 0 And afte_text.IndexOf(prev_range_text) >= 0 Then

                                                        curr_word = curr_range_text
                                                        prev_word = prev_range_text
                                                    End If
                                                End If
                                            End If

                                        End If

                                    End If
                                End If

                            End If
                        Next
                        wordChange.m_curr_data = curr_word
                        wordChange.m_revv_data = prev_word

                    End If

                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
#End Region


#Region "制御　改正法内での上位にある同じ年月の下位文章において、差異、最長スパンの取得 getLengthByRevOrder"
    ''' <summary>
    ''' [パブリック] 改正法内での上位にある同じ年月の下位文章における、差異のあるスパンを取得します。
    ''' </summary>
    ''' <param name="pLaw"></param>
    ''' <param name="diffGroup"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSpecCharsInnerDiffCount(ByRef pLaw As LawPart, diffGroup As Integer, ByVal sFrom As String, ByVal sTo As String, ByRef wordAllCount As Integer, ByRef wordDiffCount As Integer) As Boolean
        ' Finds the bracket span around the first changed phrase of group diffGroup: the nearest
        ' phrase at or before it containing sFrom, and the first at or after it containing
        ' sTo. wordAllCount is to minus from, while wordDiffCount counts changed phrases with
        ' both ends included. Returns False when any phrase in the span has an intent.
        ' Otherwise it returns True, also when no span is found, and the ByRef counts then
        ' keep their input values.
        Dim to_ny_idx As Integer
        ' from_ny_idx and to_ny_idx start at 0, so when no sFrom phrase lies at or before the
        ' first changed one, the span begins at the head of the list.
        Dim from_ny_idx As Integer
        Dim has_specChard As Boolean = False
        For n As Integer = 0 To pLaw.m_word_prop_list.Count - 1
            Dim word_prop As WordProps = pLaw.m_word_prop_list(n)
            If Not has_specChard And word_prop.m_is_diff And word_prop.m_diff_grp = diffGroup Then
                has_specChard = True
                For s_l_idx As Integer = n To 0 Step -1
                    Dim sp_wd_pr As WordProps = pLaw.m_word_prop_list(s_l_idx)
                    If sp_wd_pr.m_phra_text.Contains(sFrom) Then
                        from_ny_idx = s_l_idx
                        Exit For
                    End If
                Next
            End If
            If has_specChard Then
                For i As Integer = n To pLaw.m_word_prop_list.Count - 1
                    Dim proWord As WordProps = pLaw.m_word_prop_list(i)
                    If proWord.m_phra_text.Contains(sTo) Then
                        to_ny_idx = i
                        Exit For
                    End If


                Next

                ' A closing phrase found at index 0 counts as not found, so the outer loop keeps
                ' searching forward from each later phrase.
                If to_ny_idx > 0 Then Exit For


            End If


        Next

        If from_ny_idx < to_ny_idx And from_ny_idx >= 0 And to_ny_idx < pLaw.m_word_prop_list.Count Then
            wordAllCount = to_ny_idx - from_ny_idx
            wordDiffCount = 0
            For i As Integer = from_ny_idx To to_ny_idx
                Dim d_word_prop As WordProps = pLaw.m_word_prop_list(i)
                ' An intent inside the span returns False after wordAllCount has been set and
                ' wordDiffCount has been partly counted.
                If d_word_prop.m_has_intt Then Return False

                If d_word_prop.m_is_diff Then
                    wordDiffCount += 1

                End If
            Next

        End If
        Return True

    End Function
#End Region


#Region "制御　類似度の取得"

    ''' <summary>
    ''' [パブリック] （法令単位）原法令のもっとも類似性のある文字列位置を案内する。
    ''' </summary>
    ''' <param name="fromLawPart">起点法令。</param>
    ''' <param name="toLawPart">条文を取得する法令オブジェクト。</param>
    ''' <param name="checkByChar">文字単位を判定し、条文を取得する場合、TRUE。デフォルトはFALSE。</param>
    ''' <remarks>対象法令に全一致要素があった場合、その位置を返却。存在しない場合、最大の類似度を案内する。</remarks>
    Public Function getAccuracy(ByVal fromLawPart As LawPart, _
                                ByVal toLawPart As LawPart, _
                                Optional ByVal checkByChar As Boolean = False) As Double
        ' Compares the two parts' m_subl_chgw_list values in the same checkByChar mode. A score
        ' below 66 is lifted to 67 when the fore texts score above 66, so close fore texts alone
        ' lift the result just past 66. A score of exactly 66 on the fore text does not lift it.
        ' Either part being Nothing gives −1.
        If fromLawPart Is Nothing OrElse toLawPart Is Nothing Then
            Return -1
        End If
        getAccuracy = getAccuracy(fromLawPart.m_subl_chgw_list, toLawPart.m_subl_chgw_list, checkByChar)
        If getAccuracy < 66 Then
            Dim frhd_Acc As Double = getAccuracy(fromLawPart.m_frhd_data.m_cont_data, _
                                                 toLawPart.m_frhd_data.m_cont_data, _
                                                 checkByChar)
            If frhd_Acc > 66 Then getAccuracy = 67

        End If
    End Function
    ''' <summary>
    ''' [パブリック] 類似度マックス獲得
    ''' </summary>
    ''' <param name="fromText"></param>
    ''' <param name="toText"></param>
    ''' <param name="checkByChar"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAccuracy(ByVal fromText As String, _
                                ByVal toText As String, _
                                Optional ByVal checkByChar As Boolean = False) As Double
        Dim rtnDbl As Double = -1
        ' Each text is cut to its first 3000 characters before comparing, which bounds the work of
        ' the pairwise run searches below.
        If fromText.Length > 3000 Then fromText = fromText.Substring(0, 3000)
        If toText.Length > 3000 Then toText = toText.Substring(0, 3000)

        ' checkByChar compares characters. Otherwise, both texts are split into phrases with
        ' WORD_DEFINED_PATTERN_SEP and compared phrase by phrase.
        If checkByChar Then
            '■文字列単位の比較
            rtnDbl = getCharAccuracy(fromText, toText)

        Else
            '■単語単位の比較
            Dim frCont As List(Of WordProps) = splitPatterns(fromText, FrameWork.Com.PatternDefined.WORD_DEFINED_PATTERN_SEP, True)
            Dim toCont As List(Of WordProps) = splitPatterns(toText, FrameWork.Com.PatternDefined.WORD_DEFINED_PATTERN_SEP, True)
            ' Two empty phrase lists give −1 rather than a score, so "nothing to compare" is told
            ' apart from "no match".
            If Not frCont Is Nothing AndAlso Not toCont Is Nothing AndAlso frCont.Count = 0 AndAlso toCont.Count = 0 Then
                rtnDbl = -1
            Else
                rtnDbl = getAccuracy(frCont, toCont)
            End If


        End If
        Return rtnDbl
    End Function


    ''' <summary>
    ''' [パブリック] 類似度マックス獲得
    ''' </summary>
    ''' <param name="originalWordsList"></param>
    ''' <param name="compareWordsList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAccuracy(ByVal originalWordsList As List(Of WordProps), _
                                ByVal compareWordsList As List(Of WordProps)) As Double
        ' The score is 100 × 2 × matched phrases ÷ the phrase count of both lists, where a blank
        ' first phrase is not counted. Example: 4 and 6 phrases with 3 matched give 600 ÷ 10 = 60.
        ' A Nothing list gives 0, and two lists with nothing to count give −1.
        If originalWordsList Is Nothing Or compareWordsList Is Nothing Then Return 0

        ' hasLast True makes separators part of each compared phrase, except on the last phrase of
        ' each list.
        Dim samCount As Integer = calcEqualCount(originalWordsList, compareWordsList, True)

        Dim oriLen As Integer = originalWordsList.Count
        Dim cmpLen As Integer = compareWordsList.Count
        If originalWordsList.Count > 0 AndAlso originalWordsList(0).m_phra_text.Trim.Length = 0 Then
            oriLen = oriLen - 1
        End If
        If compareWordsList.Count > 0 AndAlso compareWordsList(0).m_phra_text.Trim.Length = 0 Then
            cmpLen = cmpLen - 1
        End If


        If oriLen + cmpLen = 0 Then Return -1
        Return (100 * (samCount * 2)) / (oriLen + cmpLen)
    End Function
    ''' <summary>
    ''' [パブリック] 一致する単語数を算出します。
    ''' </summary>
    ''' <param name="originalWordsList"></param>
    ''' <param name="compareWordsList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function calcEqualCount(ByVal originalWordsList As List(Of WordProps), _
                                ByVal compareWordsList As List(Of WordProps), _
                                ByVal hasLast As Boolean) As Integer
        ' Counts matched phrases by taking the longest run of equal phrases, then recursing on the
        ' parts before and after it on both sides, so matches never cross. With hasLast True,
        ' phrases are compared as text plus separator, except each list's last phrase. The front
        ' recursion always ignores separators. Example: A B C D against X B C D gives the run B C
        ' D of length 3, with nothing before it to match, so the total is 3.
        Dim ret As Integer
        Dim from_idx As Integer = -1
        Dim to_idx As Integer = -1
        Dim fromComp_idx As Integer = -1
        Dim toComp_idx As Integer = -1
        ret = 0
        Dim jdx As Integer = 0
        Dim compStrita As String
        Dim oriStrita As String
        Try
            If Not originalWordsList Is Nothing AndAlso Not compareWordsList Is Nothing Then
                For idx As Integer = 0 To originalWordsList.Count - 1
                    jdx = 0
                    Try
                        For idx2 As Integer = 0 To compareWordsList.Count - 1
                            oriStrita = originalWordsList(idx).m_phra_text
                            compStrita = compareWordsList(idx2).m_phra_text
                            If idx < originalWordsList.Count - 1 Then
                                If hasLast Then
                                    oriStrita &= originalWordsList(idx).m_sepr_char
                                End If
                            End If
                            If idx2 < compareWordsList.Count - 1 Then
                                If hasLast Then
                                    compStrita &= compareWordsList(idx2).m_sepr_char
                                End If
                            End If

                            ' On a first equal pair the run is extended, and jdx ends as the run
                            ' length, as i does in getMaxEqualsLocation. An exit leaves jdx at the
                            ' first unequal offset, a finished loop leaves it one past the bound,
                            ' and a start at the last phrase leaves it at 1.
                            If oriStrita.Equals(compStrita) Then
                                For jdx = 1 To originalWordsList.Count - idx - 1
                                    If idx2 + jdx >= compareWordsList.Count Then
                                        Exit For
                                    End If
                                    oriStrita = originalWordsList(idx + jdx).m_phra_text
                                    compStrita = compareWordsList(idx2 + jdx).m_phra_text


                                    If idx + jdx < originalWordsList.Count - 1 Then
                                        If hasLast Then
                                            oriStrita &= originalWordsList(idx + jdx).m_sepr_char
                                        End If

                                    End If
                                    If idx2 + jdx < compareWordsList.Count - 1 Then
                                        If hasLast Then
                                            compStrita &= compareWordsList(idx2 + jdx).m_sepr_char
                                        End If
                                    End If
                                    If idx2 + jdx >= compareWordsList.Count Then
                                        Exit For

                                    End If
                                    If Not oriStrita.Equals(compStrita) Then
                                        Exit For

                                    End If
                                Next
                                ' Only a strictly longer run replaces the stored one, so the first
                                ' longest run found is kept.
                                If jdx > ret Then
                                    from_idx = idx
                                    to_idx = idx + jdx - 1
                                    fromComp_idx = idx2
                                    toComp_idx = idx2 + jdx - 1
                                    ret = jdx

                                End If
                            End If
                        Next
                    Catch ex As ThreadAbortException
                    Catch ex As ThreadInterruptedException
                    Catch ex As Exception
                        Throw ex
                    End Try

                Next
                ' A blank first phrase at the start of the run is not counted as a match.
                If originalWordsList.Count > 0 _
                 AndAlso originalWordsList(0).m_phra_text.Trim.Length = 0 _
                 AndAlso from_idx = 0 Then
                    ret = ret - 1
                End If
                If from_idx >= 0 AndAlso fromComp_idx >= 0 AndAlso from_idx <= to_idx AndAlso fromComp_idx <= toComp_idx Then
                    If from_idx > 0 AndAlso fromComp_idx > 0 Then
                        ' The front parts stop one phrase short of the run on each side
                        ' (GetRange(0, from − 1)), so the phrases right before the run are left
                        ' out of the count.
                        ret = ret + calcEqualCount(originalWordsList.GetRange(0, from_idx - 1), compareWordsList.GetRange(0, fromComp_idx - 1), False)
                    End If
                    If to_idx < originalWordsList.Count - 1 AndAlso toComp_idx < compareWordsList.Count - 1 Then
                        ' The back parts are compared with the caller's hasLast setting.
                        ret = ret + calcEqualCount(originalWordsList.GetRange(to_idx + 1, originalWordsList.Count - to_idx - 1), _
                                                   compareWordsList.GetRange(toComp_idx + 1, compareWordsList.Count - toComp_idx - 1), hasLast)

                    End If
                End If


            End If

        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
        Return ret

    End Function


    ''' <summary>
    ''' [パブリック] 類似度マックス獲得（文字単位）
    ''' </summary>
    ''' <param name="originalText"></param>
    ''' <param name="compareText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getCharAccuracy(ByVal originalText As String, _
                                ByVal compareText As String) As Double

        ' Scores characters the same way, as 100 × 2 × matched ÷ the sum of both lengths. An empty
        ' or Nothing text gives 0.
        If originalText Is Nothing OrElse originalText.Length = 0 OrElse compareText Is Nothing OrElse compareText.Length = 0 Then Return 0

        Dim samCount As Integer = calcEqualCharsCount(originalText, compareText)
        Return (100 * (samCount * 2)) / (originalText.Length + compareText.Length)


    End Function


    ''' <summary>
    ''' [パブリック] 一致する文字数を算出します。
    ''' </summary>
    ''' <param name="originalText"></param>
    ''' <param name="compareText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function calcEqualCharsCount(ByVal originalText As String, _
                                       ByVal compareText As String) As Integer
        ' Uses the same longest-run-then-recurse scheme as calcEqualCount, one character at a
        ' time. Example: "abXcd" against "abYcd": the first longest run is "ab" (the later "cd" is
        ' not longer), then "Xcd" against "Ycd" gives "cd", for a total of 4.
        If originalText Is Nothing OrElse originalText.Length = 0 OrElse compareText Is Nothing OrElse compareText.Length = 0 Then Return 0

        Dim ret As Integer
        Dim from_idx As Integer = -1
        Dim to_idx As Integer = -1
        Dim fromComp_idx As Integer = -1
        Dim toComp_idx As Integer = -1
        ret = 0
        Dim jdx As Integer = 0
        Dim compStrita As String
        Dim oriStrita As String
        Dim fromtext As String
        Dim totext As String
        Try
            For idx As Integer = 0 To originalText.Length - 1
                jdx = 0
                Try
                    For idx2 As Integer = 0 To compareText.Length - 1
                        oriStrita = originalText.Substring(idx, 1)
                        compStrita = compareText.Substring(idx2, 1)

                        If oriStrita.Equals(compStrita) Then
                            For jdx = 1 To originalText.Length - idx - 1
                                If idx2 + jdx >= compareText.Length Then
                                    Exit For
                                End If
                                oriStrita = originalText.Substring(idx + jdx, 1)
                                compStrita = compareText.Substring(idx2 + jdx, 1)
                                If idx2 + jdx > compareText.Length - 1 Then
                                    Exit For

                                End If
                                If Not oriStrita.Equals(compStrita) Then
                                    Exit For

                                End If
                            Next
                            If jdx > ret Then
                                from_idx = idx
                                to_idx = idx + jdx - 1
                                fromComp_idx = idx2
                                toComp_idx = idx2 + jdx - 1
                                ret = jdx

                            End If
                        End If
                    Next
                Catch ex As ThreadAbortException
                Catch ex As ThreadInterruptedException
                Catch ex As Exception
                    Throw ex
                End Try

            Next
            If originalText.Length > 0 _
             AndAlso originalText.Substring(0, 1).Length = 0 _
             AndAlso from_idx = 0 Then
                ret = ret - 1
            End If
            If from_idx >= 0 AndAlso fromComp_idx >= 0 AndAlso from_idx <= to_idx AndAlso fromComp_idx <= toComp_idx Then
                If from_idx > 0 AndAlso fromComp_idx > 0 Then
                    ' The front strings end one character before the run on each side, so the
                    ' characters right before the run are left out of the count.
                    fromtext = originalText.Substring(0, from_idx - 1)
                    totext = compareText.Substring(0, fromComp_idx - 1)
                    ret = ret + calcEqualCharsCount(fromtext, totext)
                End If
                If to_idx < originalText.Length - 1 AndAlso toComp_idx < compareText.Length - 1 Then
                    fromtext = originalText.Substring(to_idx + 1, originalText.Length - to_idx - 1)
                    totext = compareText.Substring(toComp_idx + 1, compareText.Length - toComp_idx - 1)
                    ret = ret + calcEqualCharsCount(fromtext, totext)

                End If
            End If
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
        Return ret
    End Function


#End Region

#Region "追加"

    ''' <summary>
    ''' 単語類似度マックス獲得(類似度算出用)
    ''' </summary>
    ''' <param name="original_text">比較対象(原法)素データ</param>
    ''' <param name="compare_text">比較対象(改正法)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getWordsAccuracy(ByVal original_text As String, _
                                     ByVal compare_text As String) As Double

        Dim samCount As Integer = 0
        Dim accuracy As Double
        Dim originalText_len As Integer
        Dim compareText_len As Integer

        'SPACEの連続を詰める
        original_text = UtilString.TrimDblSpace(original_text.Trim)
        ' After trimming, both texts pass through UtilString.TrimDblSpace before counting, so the
        ' lengths in the score are those of the processed texts.
        compare_text = UtilString.TrimDblSpace(compare_text.Trim)
        samCount = calcWordsEqualCount(original_text, compare_text)

        accuracy = 0.0
        If original_text Is Nothing Or compare_text Is Nothing Then
            accuracy = 0.0
        Else
            originalText_len = original_text.Length
            compareText_len = compare_text.Length

            If originalText_len + compareText_len = 0 Then Return -1
            ' Example: "ab c" against "ab d" match 3 characters ("ab "), giving 100 × 2 × 3 ÷ 8 =
            ' 75.
            accuracy = (100 * (samCount * 2)) / (originalText_len + compareText_len)
        End If

        Return accuracy
    End Function

    ''' <summary>
    ''' [パブリック] 類似度マックス獲得(単語類似度算出用)
    ''' Spaceあるところで分けて単語として取り扱う。
    ''' </summary>
    ''' <param name="original_text"></param>
    ''' <param name="compare_text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function calcWordsEqualCount(ByVal original_text As String, _
                                       ByVal compare_text As String) As Integer
        ' Compares one character at a time, like calcEqualCharsCount. Its front recursion,
        ' however, keeps the characters right before the run (Substring(0, from_idx)), so for the
        ' same texts it can count more than calcEqualCharsCount. Nothing input gives 0.
        Dim ret As Integer
        Dim from_idx As Integer = -1
        Dim to_idx As Integer = -1
        Dim fromComp_idx As Integer = -1
        Dim toComp_idx As Integer = -1
        ret = 0
        Dim jdx As Integer = 0

        If original_text Is Nothing Or compare_text Is Nothing Then
        Else
            For idx As Integer = 0 To original_text.Length - 1
                jdx = 0

                For idx2 As Integer = 0 To compare_text.Length - 1
                    If original_text.Substring(idx, 1).Equals(compare_text.Substring(idx2, 1)) Then

                        For jdx = 1 To original_text.Length - idx - 1
                            If idx2 + jdx >= compare_text.Length Then
                                Exit For
                            End If

                            If Not original_text.Substring(idx + jdx, 1).Equals(compare_text.Substring(idx2 + jdx, 1)) Then
                                Exit For
                            End If
                        Next

                        If jdx > ret Then
                            from_idx = idx
                            to_idx = idx + jdx - 1
                            fromComp_idx = idx2
                            toComp_idx = idx2 + jdx - 1
                            ret = jdx
                        End If
                    End If
                Next
            Next

            If original_text.Length > 0 _
             AndAlso original_text.Substring(0, 1).Length = 0 _
             AndAlso from_idx = 0 Then
                ret = ret - 1
            End If

            If from_idx >= 0 AndAlso fromComp_idx >= 0 AndAlso from_idx <= to_idx AndAlso fromComp_idx <= toComp_idx Then
                If from_idx > 0 AndAlso fromComp_idx > 0 Then
                    ret = ret + calcWordsEqualCount(original_text.Substring(0, from_idx), _
                                                    compare_text.Substring(0, fromComp_idx))
                End If

                If to_idx < original_text.Length - 1 AndAlso toComp_idx < compare_text.Length - 1 Then
                    ret = ret + calcWordsEqualCount(original_text.Substring(to_idx + 1, original_text.Length - to_idx - 1), _
                                                    compare_text.Substring(toComp_idx + 1, compare_text.Length - toComp_idx - 1))
                End If
            End If

        End If
        Return ret

    End Function

#End Region

End Class
