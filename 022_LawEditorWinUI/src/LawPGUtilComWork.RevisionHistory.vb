' Builds revision-history labels for law parts and writes them into HWP documents held by
' LEHwpEdit controls. makeRevString turns a revision command part, plus its original and modified
' parts, into a label followed by the revision date string. updateBodyRevisionHistory first
' rewrites the history attached to moved parts, then handles the modified part. For an article it
' queues the entry in the joRevParaIndex, joRevCommandDesc and joRevPartList lists, which are kept
' parallel and ordered by paragraph; for other parts it appends an angle-bracketed label to the
' paragraph directly. updateATFMRevisionHistory loads separately stored document data into a
' temporary control, locates the target paragraph, merges the new label with any existing one and
' stores the data back.
Imports LawEditor.Biz.[Structure]
Imports LawEditor.Biz.[Structure].View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class LawPGUtilComWork

    ''' <summary>
    ''' Returns a String boxed as Object, so callers convert it with CStr. A body MOVE yields a
    ''' "moved from" text plus an optional previous-location clause. Other body revisions get a
    ''' label chosen by document type and revision type, and any other area gets "제목변경" or "개정".
    ''' Every branch appends the date after one space, so a body DELETE comes out as a space
    ''' followed by the date.
    ''' </summary>
    Private Function makeRevString(revPart As RevCommandPart, oriPart As LawPart, modiPart As LawPart, revDtStr As String) As Object

        Dim resultHistory As String = ""

        ' 항목 이동.
        If revPart.m_rev_area = LawRevPartArea.BODY And revPart.m_rev_type = LawRevPartType.MOVE Then
            ' Holds the description of the moved part's connected index, which becomes the "에서 이동"
            ' source.
            Dim modiLeftPara As String = ""

            Dim pre As String = "", post As String = ""

            'modiPart      = 옮겨진 위치
            'oriPart       = 옮길 대상

            If modiPart IsNot Nothing AndAlso modiPart.m_conn_lawi IsNot Nothing Then IndexParser.getLawIndexDesc(modiPart.m_conn_lawi)

            pre = ""
            post = ""

            '이동전 '항'
            pre = IndexParser.getLawIndexDesc(modiPart)

            If modiPart IsNot Nothing AndAlso modiPart.m_conn_lawi IsNot Nothing Then
                modiLeftPara = IndexParser.getLawIndexDesc(modiPart.m_conn_lawi)
            End If

            ' With no modified part, as updateBodyRevisionHistory passes for moved items, the
            ' original part and its connected index supply pre and post. modiLeftPara is still
            ' empty here, so it falls back to the original's own description.
            If modiPart Is Nothing AndAlso oriPart IsNot Nothing Then
                pre = IndexParser.getLawIndexDesc(oriPart)
                If oriPart.m_conn_lawi IsNot Nothing Then
                    post = IndexParser.getLawIndexDesc(oriPart.m_conn_lawi)
                End If

                If modiLeftPara.Trim.Length = 0 Then
                    modiLeftPara = IndexParser.getLawIndexDesc(oriPart)
                End If

            Else
                ' For a modified article, pre and post are replaced by the matching original from
                ' getSameIndex and that original's connected index, when both exist.
                If modiPart.m_indx_type = LawPartType.ARTICLE Then
                    If modiPart IsNot Nothing AndAlso modiPart.m_conn_lawi IsNot Nothing Then
                        modiLeftPara = IndexParser.getLawIndexDesc(modiPart.m_conn_lawi)
                    End If

                    Dim sameLeft As LawPart = IndexParser.getSameIndex(modiPart)
                    If sameLeft IsNot Nothing AndAlso sameLeft.m_conn_lawi IsNot Nothing Then
                        pre = IndexParser.getLawIndexDesc(sameLeft)
                        post = IndexParser.getLawIndexDesc(sameLeft.m_conn_lawi)
                    End If

                End If

            End If

            ' The "에서 이동" prefix is written only when a modified part exists; otherwise the label
            ' starts with the ", 종전" clause.
            If modiPart IsNot Nothing Then
                resultHistory = String.Format("{0}에서 이동", modiLeftPara)
            End If

            ' The previous-location clause is added only when a connected location was found and
            ' it differs from pre. Each word is followed by the particle that
            ' UtilString.getPostPosition picks for it, using modes 2 and 4.
            If (post.Length > 0 And (Not pre.Equals(post))) Then
                resultHistory += String.Format(", 종전 {0}{1} {2}{3} 이동", pre, UtilString.getPostPosition(pre, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False), post, UtilString.getPostPosition(post, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False))
            End If


            resultHistory = String.Format("{0} {1}", resultHistory, revDtStr)

        ElseIf revPart.m_rev_area = LawRevPartArea.BODY Then

            ' "신설" is used for an insert with a root revision in the two listed document types.
            ' The body's parts (APPEND) get the label of their kind, other parts "개정".
            If ((revPart.m_doc_type = CommandDocumentType.JOSEON_1 Or revPart.m_doc_type = CommandDocumentType.JONGGEON_2) And revPart.m_rev_type = LawRevPartType.INSERT) AndAlso (revPart.m_has_root_rev) Then
                resultHistory = "신설"
            ElseIf revPart.m_rev_type = LawRevPartType.DELETE Then
                ' A deletion carries no label, leaving only the date after the shared format
                ' below.
                resultHistory = ""
            ElseIf revPart.m_doc_type = CommandDocumentType.APPEND Then
                resultHistory = CStr(getRevPartTypeString(revPart))
            Else
                resultHistory = "개정"
            End If

            resultHistory = String.Format("{0} {1}", resultHistory, revDtStr)

        Else

            ' Only an article whose title area changed gets the title-change label; a missing
            ' modified part also falls through to "개정".
            If modiPart IsNot Nothing AndAlso modiPart.m_indx_type = LawPartType.ARTICLE And revPart.m_rev_area = LawRevPartArea.TITLE Then
                resultHistory = "제목변경"
            Else
                resultHistory = "개정"
            End If

            resultHistory = String.Format("{0} {1}", resultHistory, revDtStr)

        End If

        Return resultHistory
    End Function

    ''' <summary>
    ''' Runs in two phases. The caret position saved at entry is restored between them, so phase two
    ''' starts from the caller's location. revStr is the label for modiPart, while revDtStr is used
    ''' only to build labels for moved items.
    ''' </summary>
    Public Sub updateBodyRevisionHistory(ByRef revCtrl As LEHwpEdit, RevCommandPart As RevCommandPart, modiPart As LawPart, revStr As String, revDtStr As String)
        Dim prevText = ""
        '1. 변경된 항목 중간항목의 변경정보를 모두 적는다.
        Dim nowLawPosY, nowLawPosX As Integer
        revCtrl.UtilHwp.GetPos(0, nowLawPosY, nowLawPosX)

        If RevCommandPart.m_rev_type = LawRevPartType.MOVE AndAlso RevCommandPart.m_curr_law_list IsNot Nothing Then
            For Each Part In RevCommandPart.m_curr_law_list
                Dim oriPart = IndexParser.getSameIndex(Part)
                ' A moved part gets a move label only when it has no original or its original has
                ' no recorded property differences.
                If oriPart Is Nothing OrElse oriPart.m_diff_prop_list Is Nothing OrElse oriPart.m_diff_prop_list.Count = 0 Then
                    ' Passing the current part as the original and Nothing as the modified part
                    ' sends makeRevString down its no-modified-part branch.
                    Dim itemDesc As String = CStr(makeRevString(RevCommandPart, Part, Nothing, revDtStr))
                    Dim line As Integer = 0
                    Dim outCtl = revCtrl, outPart = Part, outPosY = 0, outPosX = 0
                    ' If the index cannot be found, line falls back to the part's stored paragraph
                    ' only when an original exists. Otherwise the part is skipped.
                    If HwpPositionController.findIndexPosition(outCtl, outPart, 0, outPosY, outPosX, 0, True, True) Then
                        ' On success, the caret paragraph of the searched control becomes the
                        ' target line.
                        outCtl.UtilHwp.GetPos(0, line, 0)
                    Else
                        If oriPart IsNot Nothing Then
                            line = Part.m_pos_para
                        Else
                            Continue For
                        End If
                    End If

                    '메모가 있으면 제거
                    revCtrl.UtilHwp.MoveParaBegin()
                    revCtrl.UtilHwp.GetTextPara(prevText)
                    prevText = removeCrLf(prevText)
                    Dim prevText2 As String = RTrim(removeCrLf(prevText))
                    ' An existing trailing "<...>" on the paragraph is treated as old history. The
                    ' block from its last "<" to the end of the paragraph on the target line is
                    ' selected and deleted.
                    If prevText.Contains("<") AndAlso prevText.Trim.EndsWith(">") Then
                        revCtrl.UtilHwp.MoveParaBegin()

                        revCtrl.UtilHwp.findText("<", UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.document)

                        revCtrl.UtilHwp.SelectBlock(line, prevText.LastIndexOf("<"), line, prevText.Length)
                        revCtrl.UtilHwp.Delete()
                    End If

                    ' Paragraphs that follow and begin with "[" are bracketed article histories.
                    ' Each one is deleted until a paragraph without "[" appears; the counter stops
                    ' the loop after at most 21 passes.
                    Dim emptyLineIdx As Integer = 0
                    revCtrl.UtilHwp.MoveNextPara()

                    Do While (True)
                        revCtrl.UtilHwp.MoveParaBegin()
                        revCtrl.UtilHwp.GetTextPara(prevText)
                        emptyLineIdx += 1
                        If prevText.Trim().StartsWith("[") Then
                            revCtrl.UtilHwp.deletePara(False)
                            revCtrl.UtilHwp.DeleteBlankPara()
                        End If
                        If (emptyLineIdx) > 20 Or Not prevText.Trim().StartsWith("[") Then
                            Exit Do
                        End If
                    Loop

                    ' Returns to the end of the target line and strips trailing blanks so the new
                    ' label follows the text directly.
                    revCtrl.UtilHwp.SetPos(0, line, 0)
                    revCtrl.UtilHwp.MoveParaEnd()

                    revCtrl.UtilHwp.removePostBlank()

                    ' An article gets its label on a new paragraph in square brackets. Other parts
                    ' get it inline in angle brackets after two spaces.
                    If Part.m_indx_type = LawPartType.ARTICLE Then
                        Dim colCurr As Integer = 0
                        revCtrl.UtilHwp.GetPos(0, line, colCurr)
                        revCtrl.UtilHwp.InsertEnter(True)

                        revCtrl.UtilHwp.InsertText("  [" & itemDesc & "]")
                    Else
                        revCtrl.UtilHwp.InsertText("  <" & itemDesc & ">")
                    End If
                End If
            Next
        End If

        revCtrl.UtilHwp.SetPos(0, nowLawPosY, nowLawPosX)

        Dim isNum_ As Boolean = False

        '2. 그후 바로 이어서 개정이력을 입력한다.
        If modiPart.m_indx_type = LawPartType.ARTICLE Then
            isNum_ = True
        End If
        Dim line2 As Integer
        Dim outCtl2 = revCtrl, outPart2 = modiPart, outPosY2 = 0, outPosX2 = 0
        ' If modiPart cannot be located, the index symbol is logged and nothing is written or
        ' queued.
        If Not HwpPositionController.findIndexPosition(outCtl2, outPart2, 0, line2, outPosY2, 0, False, True) Then
            UtilLog.DateLog("[개정이력] 다음을 찾을 수 없습니다 : " & modiPart.m_indx_symb)
            Exit Sub
        End If

        revCtrl.UtilHwp.SetPos(0, line2, 0)

        ' For an article, line2 is re-read after moving to the article's last contents, so the
        ' history follows the whole article.
        If modiPart.m_indx_type = LawPartType.ARTICLE Then
            HwpPositionController.moveLastContents(revCtrl, modiPart.m_indx_type)
            revCtrl.UtilHwp.GetPos(0, line2, 0)
        End If

        ' Article histories are queued, not written. The new entry is inserted before the first
        ' queued index that is greater than or equal to line2. Example: queued [5, 12, 30] and
        ' line2 = 12 inserts at position 1, giving [5, 12, 12, 30]; line2 = 40 appends. All three
        ' lists get the same index so they stay aligned.
        If isNum_ Then
            Dim idxFind As Integer = -1
            For idx As Integer = 0 To joRevParaIndex.Count - 1
                If line2 <= joRevParaIndex(idx) Then
                    idxFind = idx
                    Exit For
                End If
            Next

            If idxFind >= 0 Then
                joRevParaIndex.Insert(idxFind, line2)
                joRevCommandDesc.Insert(idxFind, revStr)
                joRevPartList.Insert(idxFind, modiPart)
            Else
                joRevParaIndex.Add(line2)
                joRevCommandDesc.Add(revStr)
                joRevPartList.Add(modiPart)
            End If
        Else
            ' A non-article part found at paragraph 0 is skipped unless the revision is a title
            ' change.
            If RevCommandPart.m_rev_area <> LawRevPartArea.TITLE AndAlso line2 = 0 Then
                Exit Sub
            End If

            revCtrl.UtilHwp.MoveParaBegin()
            revCtrl.UtilHwp.GetTextPara(prevText)
            prevText = removeCrLf(prevText)
            Dim prevText2 As String = RTrim(removeCrLf(prevText))

            ' The column right after the last visible character, so trailing whitespace stays
            ' behind the label.
            Dim colCurr As Integer = prevText2.Length
            revCtrl.UtilHwp.SetPos(0, line2, colCurr)
            revCtrl.UtilHwp.InsertText("  <" & revStr.Trim & ">")
        End If


    End Sub

    ' 부칙(apnd)과 별표양식(ATFM)의 경우에는 저장방식이 달라서 인덱스 기반이 아닌 루틴이 필요하다.
    Public Sub updateATFMRevisionHistory(rawData As LawViewMainLawDataSub, RevCommandPart As RevCommandPart, revStr As String, revDtStr As String, docName As String)
        ' Edits a temporary control loaded with rawData's TARGET_LAW data and stores it back only
        ' at the end, so every early Exit Sub leaves rawData unchanged. The method returns early
        ' when the file state isn't NORMAL, when the document already contains revStr, or when the
        ' located paragraph already contains revDtStr.
        Using hwpCtrl As New LEHwpEdit()

            Dim startList As Integer, startLine As Integer, startCol As Integer
            Dim resultText As String = ""

        Try

            If rawData.LawViewDataFileStateType <> LawViewDataFileStateType.NORMAL Then Exit Sub

            hwpCtrl.UtilHwp.Clear()
            hwpCtrl.UtilHwp.SetData(rawData.LawViewHwpData(LawWorkDetType.TARGET_LAW).HwpData)
            hwpCtrl.UtilHwp.MovePos(2)

            Dim cnt As Integer = 0

            If hwpCtrl.UtilHwp.GetText().IndexOf(revStr) >= 0 Then
                Exit Sub
            End If

            ' The paragraph is first looked up by the bracketed document name, and its column is
            ' kept in startCol to offset the later selection.
            Dim findDoc = hwpCtrl.UtilHwp.findText("[" & docName & "]", UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.document)

            If findDoc = True Then
                hwpCtrl.UtilHwp.Cancel()
                hwpCtrl.UtilHwp.GetPos(startList, startLine, startCol)
            Else

                ' Fallback: from the top of the file, blank paragraphs are skipped up to a limit
                ' until text or an embedded object is found. startCol stays 0 on this path.
                hwpCtrl.UtilHwp.MoveFileTop()
                Do While (hwpCtrl.UtilHwp.GetParaText().Trim.Length = 0)
                    If hwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Or hwpCtrl.UtilHwp.hasObjectInLine() Or cnt > 10 Then
                        Exit Do
                    End If
                    hwpCtrl.UtilHwp.MoveNextPara()
                    cnt += 1
                Loop

                If hwpCtrl.UtilHwp.GetParaText().Trim.Length > 0 Then
                    hwpCtrl.UtilHwp.MoveParaEnd()
                ElseIf hwpCtrl.UtilHwp.hasObjectInLine() Then
                    hwpCtrl.UtilHwp.SetPos(1, 0, 0)
                    hwpCtrl.UtilHwp.MoveParaEnd()
                End If
                hwpCtrl.UtilHwp.GetPos(0, startLine, 0)
            End If


            hwpCtrl.UtilHwp.GetTextPara(resultText)


            If resultText.Contains(revDtStr) Then Exit Sub

            Dim rblr As String = RTrim(removeCrLf(resultText))

            Dim startIdx As Integer = 0
            Dim endIdx As Integer = 0
            Dim testText As String = ""

            ' Each case below sets the span of rblr to replace, from startIdx to endIdx, and the
            ' final revStr. testText stays empty when no span is replaced.
            If RevCommandPart.m_has_root_rev And RevCommandPart.m_rev_area = LawRevPartArea.BODY And RevCommandPart.m_rev_type = LawRevPartType.DELETE Then
                If Not revStr.Contains("<") And Not revStr.Contains("<") Then
                    revStr = "삭제 <" & revStr.Trim & ">"
                End If

                ' For these two view types, a paragraph holding bracketed text is searched for as
                ' a whole and removed, so the deletion label takes its place.
                If rawData.LawViewType = LawViewType.JUNGJIN Or rawData.LawViewType = LawViewType.HAENGJUNG Then
                    If rblr.Contains("<") And rblr.Contains(">") Then
                        Dim findResult = hwpCtrl.UtilHwp.findText(rblr, UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.document)
                        If findResult = True Then hwpCtrl.UtilHwp.Delete()
                    End If
                Else


                    If rblr.Contains("<") And rblr.Contains(">") Then
                        startIdx = rblr.LastIndexOf("<")
                        endIdx = rblr.LastIndexOf(">") + 1
                        ' Example: rblr "A <x>" gives startIdx 2 and endIdx 5, so testText is "x"
                        ' and the span covers "<x>" including both brackets.
                        testText = rblr.Substring(startIdx + 1, endIdx - startIdx - 2)
                    Else
                        startIdx = rblr.Length
                        endIdx = rblr.Length
                        revStr = " " & revStr
                    End If
                End If
            ElseIf RevCommandPart.m_has_root_rev And RevCommandPart.m_rev_area = LawRevPartArea.BODY And RevCommandPart.m_rev_type = LawRevPartType.INSERT Then
                ' When the paragraph already has a bracket, the span is only the text inside it,
                ' so the brackets are kept and their content is replaced by revStr.
                If rblr.Contains("<") And rblr.Contains(">") Then
                    startIdx = rblr.LastIndexOf("<") + 1
                    endIdx = rblr.LastIndexOf(">")
                    testText = rblr.Substring(startIdx, endIdx - startIdx)
                Else
                    startIdx = rblr.Length
                    endIdx = rblr.Length
                    revStr = " <" & revStr & ">"
                End If
            Else
                ' Other revisions merge the existing history with the new label, joined by ", "
                ' and passed to RevCommandFix. The span is then widened by one on each side to
                ' include the brackets. Example: "제1조 <개정 A>" gives testText "개정 A" and a span
                ' from 4 to 10.
                If rblr.Contains("<") And rblr.Contains(">") Then
                    startIdx = rblr.LastIndexOf("<") + 1
                    endIdx = rblr.LastIndexOf(">")
                    testText = rblr.Substring(startIdx, endIdx - startIdx)
                    revStr = testText & ", " & revStr
                    revStr = RevCommandFix(revStr, False)
                    startIdx = startIdx - 1
                    endIdx = endIdx + 1
                Else
                    startIdx = rblr.Length
                    endIdx = rblr.Length
                    revStr = " <" & revStr & ">"
                End If

            End If

            ' Text is replaced only when existing bracketed text was found. If the line holds an
            ' embedded object, the bracketed text is found by search instead of by column.
            If testText.Trim.Length > 0 Then
                startIdx = startIdx + startCol
                endIdx = endIdx + startCol

                If hwpCtrl.UtilHwp.hasObjectInLine() Then
                    hwpCtrl.UtilHwp.findText("<" & testText & ">", UtilHwpCtrl.SEARCH_DIRECTION.forward, UtilHwpCtrl.SEARCH_SCOPE.document)
                Else
                    hwpCtrl.UtilHwp.SelectText(startLine, startIdx, startLine, endIdx)
                End If
                hwpCtrl.UtilHwp.Delete()
            End If

            ' Inserted at the caret, which is either where the deletion left it or at the
            ' paragraph end reached earlier.
            hwpCtrl.UtilHwp.InsertText(revStr)


            hwpCtrl.UtilHwp.MoveParaBegin()
            ' The caret goes back to the paragraph start before the inserted text is colored with
            ' &HFF0000.
            hwpCtrl.UtilHwp.setFontColor(&HFF0000, revStr)

            ' Writing the data back is the only step that changes rawData.
            rawData.LawViewHwpData(LawWorkDetType.TARGET_LAW).HwpData = hwpCtrl.UtilHwp.GetData()

        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interruption and abort exceptions are caught without action, leaving rawData
            ' unchanged; any other exception is rethrown.
            Throw ex
        End Try

        End Using
    End Sub

End Class
