' Splits an HWP document into its main part and the attached tables (별표) and forms (별지 서식) it
' contains, and returns their contents through four parallel lists that the caller must pass in
' already created. A working editor first loads the whole document and scans its plain text line
' by line, collecting each attachment symbol and the title line that follows it. It then walks the
' paragraphs, and if needed further position entries, to record the paragraph where each symbol
' appears. Entries that were not located or share a start with the previous entry are dropped.
' Each remaining paragraph range is copied into a fresh editor with the source's page settings and
' stored as HWP data.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com

Partial Public Class HwpRevisedCommand
    ''' <summary>
    ''' 부속문서 및 서식문서를 분리하여 데이터 형태로 리턴한다.
    ''' 즉 전체 hwpData에서 부속문서 및 서식문서를 분리하는 함수.
    ''' </summary>
    ''' <param name="cmdHwpData">전체 hwpData</param>
    ''' <param name="atfmIndexDescList">부속문서 심볼의 텍스트 리스트(예 "[별표 2]")</param>
    ''' <param name="atfmContentsHwpDataList">부속문서 및 서식문서 내용 리스트</param>
    ''' <param name="titleDescList">부속문서 및 서식문서 제목 텍스트 리스트</param>
    ''' <param name="atfmStartPara">부속문서 및 서식문서의 시작점 para 인덱스.</param>
    ''' <returns>cmdHwpData</returns>
    Public Function devidedAttachedContents(ByVal cmdHwpData As String _
                                            , ByRef atfmIndexDescList As List(Of String) _
                                            , ByRef atfmContentsHwpDataList As List(Of String) _
                                            , ByRef titleDescList As List(Of String) _
                                            , ByRef atfmStartPara As List(Of Integer)) As String

        Dim DEBUG_FLAG As Boolean = False  ' 화면에 보이면서 확인하는 옵션이다.
        ' Working editor that holds the whole document for the full call; it is disposed in the
        ' outer Finally, including on the early return.
        Dim devidedAF As New LEHwpEdit
        Dim para_no_cur As Integer, para_no_end As Integer
        ' Raw symbol text exactly as matched, searched for in paragraphs later; its indices stay
        ' parallel to the four output lists.
        Dim retret As List(Of String) = New List(Of String)

        Dim titleCandi As String
        Dim keys() As String

        Try

            devidedAF.UtilHwp.SetData(cmdHwpData, False)
            devidedAF.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)

            Dim data_para_no_end As Integer, data_pos_no_cur As Integer
            Dim para_no_pos As Integer
            Dim chk_para_no As Integer, chk_pos_no As Integer
            ' The bottom-of-file position gives para_no_end, the last paragraph index, which
            ' bounds the first scan and ends the last extracted range.
            devidedAF.UtilHwp.GetPos(data_para_no_end, para_no_end, data_pos_no_cur)

            ' 공포문 및 제개정문에서 서식 심볼을 찾는다.
            Dim annoContents As String = devidedAF.UtilHwp.GetText(False)

            If annoContents Is Nothing Then
                Return cmdHwpData
            End If

            ' RemoveEmptyEntries drops blank lines, so the title search below looks only at the
            ' next non-empty line.
            keys = annoContents.Split(New String() {vbCr, vbLf, vbCrLf} _
                                      , StringSplitOptions.RemoveEmptyEntries)
            ' isFm stays True from a symbol match until a usable title is found for the latest
            ' entry.
            Dim isFm As Boolean = False
            Dim isAt As Boolean = False
            For Each key As String In keys

                Dim index_symbol_atfm As String = UtilString.RegExpReturnSubMatch(PatternDefined.DOC_AD_ATT_INDEX_SYMBOL_INDOC, key.Trim, 0, True)
                Dim index_symbol_at_len As String = UtilString.RegExpReturnSubMatch(PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC, key, 0, True)
                Dim index_symbol_fm_len As String = UtilString.RegExpReturnSubMatch(PatternDefined.DOC_FM_INDEX_SYMBOL_INDOC, key, 0, True)

                ' The line right after a combined-pattern match is skipped whole, so it is neither
                ' tested as a symbol nor taken as a title.
                If isAt Then
                    isAt = False
                    Continue For
                End If

                If index_symbol_atfm.Length > 0 Or _
                    index_symbol_at_len.Length > 0 Or _
                   index_symbol_fm_len.Length > 0 Then

                    Dim indexSymbol As String = ""
                    Dim indexSymbolInList As String = ""
                    Dim indexkey As String = ""

                    ' The combined pattern wins over the other two and is the only one matched
                    ' against the trimmed line; its text is kept unchanged.
                    If index_symbol_atfm.Length > 0 Then
                        indexSymbol = index_symbol_atfm
                        indexSymbolInList = index_symbol_atfm
                        indexkey = index_symbol_atfm
                        isAt = True

                    ElseIf index_symbol_at_len.Length > 0 Then
                        indexSymbol = index_symbol_at_len
                        ' Example: "[별표2]" leaves indexkey "2", giving "[별표 2]"; a bare "[별표]"
                        ' leaves an empty key and stays "[별표]".
                        indexkey = index_symbol_at_len.Replace("[", "").Replace("별표", "").Replace("]", "")
                        If indexkey.Trim.Length > 0 Then
                            indexSymbolInList = "[별표 " & indexkey & "]"
                        Else
                            indexSymbolInList = "[별표]"
                        End If

                    ElseIf index_symbol_fm_len.Length > 0 Then
                        indexSymbol = index_symbol_fm_len
                        ' Example: "[별지 제3호서식]" loses its spaces and markers, leaving "3호", then
                        ' is rebuilt as "[별지 제3호서식]".
                        indexkey = indexSymbol.Replace(" ", "")
                        indexkey = indexkey.Replace("[", "").Replace("별지", "").Replace("제", "").Replace("서식", "").Replace("]", "")
                        indexSymbolInList = "[별지 제" & indexkey & "서식]"

                    End If


                    retret.Add(indexSymbol)
                    indexSymbolInList = indexSymbolInList.Replace("[", "").Replace("]", "")
                    ' Brackets are stripped before storing, so the example above is stored as "별지
                    ' 제3호서식".
                    atfmIndexDescList.Add(indexSymbolInList.Trim)
                    atfmContentsHwpDataList.Add("")
                    titleDescList.Add("")
                    ' -1 marks a symbol not yet located; content and title start empty and are
                    ' filled in later.
                    atfmStartPara.Add(-1)
                    isFm = True


                ElseIf key.Trim.Length > 0 Then
                    ' With spaces removed, a line ending in "제호" is not taken as a title and the
                    ' title stays pending.
                    If isFm = True Then
                        ' 제호 가 아닌 경우.
                        If UtilString.replaceAll(key, " ", "").Trim.EndsWith("제호") = False _
                            Then
                            key = Replace(key, "&#8228;", "ㆍ")
                            titleCandi = key.Trim
                            If titleCandi.Contains("(") = True Then
                                ' Everything from the first "(" on is cut, so "사업계획서(제5조 관련)"
                                ' becomes "사업계획서".
                                titleCandi = titleCandi.Substring(0, titleCandi.IndexOf("(")).Trim
                            End If

                            ' A line starting with "(" is cut to nothing and rejected; isFm then
                            ' stays True and the next line is tried.
                            If titleCandi.Length > 0 And Not titleCandi.StartsWith("(") And titleDescList.Count > 0 Then
                                titleDescList.Item(titleDescList.Count - 1) = titleCandi
                                isFm = False
                            End If
                        End If
                    End If
                End If
            Next

            ' 부속문서 내용이 있으면 분리
            ' 서식문서 내용이 있으면 분리

            devidedAF.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)

            ' c caps the paragraph walk at about two million steps in case the end position is
            ' never reached.
            Dim c As Integer = 0
            Dim currKey As String = ""

            Dim index_key_start As Integer = -1

            Do
                devidedAF.UtilHwp.GetTextPara(currKey)
                index_key_start = -1
                devidedAF.UtilHwp.GetPos(data_para_no_end, para_no_pos, data_pos_no_cur)
                ' index_key_start receives the index of the matching retret entry; when several
                ' paragraphs match the same entry, the last one overwrites the start.
                If UtilString.contains(currKey, retret, False, False, index_key_start) Then
                    If index_key_start >= 0 Then
                        atfmStartPara(index_key_start) = para_no_pos
                    End If
                End If

                ' The exit test comes after recording, so the final paragraph is also checked.
                If c > 2000000 Or para_no_pos >= para_no_end Then
                    Exit Do
                End If
                c = c + 1
                devidedAF.UtilHwp.MoveNextPara()

            Loop

            c = 0
            ' data_para_no_end is reused from here as a counter for the first coordinate passed to
            ' SetPos.
            data_para_no_end = 0
            Do

                Dim testEnd As Boolean = True

                ' This second pass runs only while some entry is still at -1, and stops as soon as
                ' every entry has a start.
                For Each pos_FyNo_Start As Integer In atfmStartPara
                    If pos_FyNo_Start < 0 Then
                        testEnd = False
                        Exit For
                    End If
                Next

                If testEnd Then
                    Exit Do
                End If

                currKey = devidedAF.UtilHwp.GetParaText(-1)
                If UtilString.contains(currKey, retret, False, False, index_key_start) Then

                    If index_key_start >= 0 Then
                        devidedAF.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfLine)
                        devidedAF.UtilHwp.GetPos(Nothing, para_no_pos, data_pos_no_cur)
                        ' The paragraph index is read after moving to the end of the line and
                        ' stored as the start.
                        atfmStartPara(index_key_start) = para_no_pos
                    End If

                End If
                data_para_no_end = data_para_no_end + 1

                If Not devidedAF.UtilHwp.SetPos(data_para_no_end, 0, 0) Then
                    Exit Do
                End If

                devidedAF.UtilHwp.GetPos(para_no_cur, chk_para_no, chk_pos_no)
                ' The walk stops when SetPos fails, at 200000, or when the cursor does not land on
                ' the requested coordinate.
                If data_para_no_end >= 200000 Or para_no_cur <> data_para_no_end Then
                    Exit Do
                End If
            Loop


            ' Walking backwards keeps indices not yet visited valid after RemoveAt. Example:
            ' starts [5, 5, 12, -1] become [5, 12]. Index 0 is never removed, even at -1.
            If atfmStartPara.Count > 1 Then

                ' 시작점 이 -1 인 것은 제외시킴.
                ' 중복된 것은 제외시킨다. 거리로 따지면 거리가 0인 경우임..
                ' 단..  page 서식 보존을 쓰는 경우는 다르게 처리해야함..

                For cnt As Integer = atfmStartPara.Count - 1 To 1 Step -1

                    If atfmStartPara(cnt) = -1 Or atfmStartPara(cnt) = atfmStartPara(cnt - 1) Then
                        atfmStartPara.RemoveAt(cnt)
                        ' The parallel lists are trimmed only when they reach that index.
                        If atfmIndexDescList.Count > cnt Then
                            atfmIndexDescList.RemoveAt(cnt)
                        End If

                        If titleDescList.Count > cnt Then
                            titleDescList.RemoveAt(cnt)
                        End If

                        If atfmContentsHwpDataList.Count > cnt Then
                            atfmContentsHwpDataList.RemoveAt(cnt)
                        End If
                    End If

                Next

            End If

            ' 이제 추출
            For cnt As Integer = 0 To atfmStartPara.Count - 1

                Dim para_no_fm_start As Integer = atfmStartPara(cnt)
                Dim para_no_fm_end As Integer

                Dim pageNovSize As Integer
                Dim pageNovPosX As Integer
                Dim pageNovPosY As Integer
                Dim pageNovWidth As Integer
                Dim pageNovHeight As Integer
                Dim pageNovGutterType As Integer
                Dim pageNovGutter As Integer
                Dim pageNovundo_val1 As Integer
                Dim pageNovundo_val2 As Integer

                Dim pos1 As Integer

                If para_no_fm_start >= 0 Then
                    Dim typeForPageNovation As Integer = para_no_fm_start


                    ' Each range ends one paragraph before the next start; with starts [5, 12] and
                    ' para_no_end 40 the ranges are 5..11 and 12..40.
                    If cnt = atfmStartPara.Count - 1 Then
                        para_no_fm_end = para_no_end
                    Else
                        para_no_fm_end = atfmStartPara(cnt + 1) - 1
                    End If


                    devidedAF.UtilHwp.SetPos(0, para_no_fm_end, 0)
                    devidedAF.UtilHwp.MoveParaEnd()
                    ' Moving to the paragraph end re-reads para_no_fm_end from the cursor.
                    devidedAF.UtilHwp.GetPos(Nothing, para_no_fm_end, pos1)


                    ' Page settings at the end of the range are reapplied to the extracted copy so
                    ' it keeps the same page layout.
                    devidedAF.UtilHwp.getPageSizeInfo(pageNovSize, pageNovPosX, pageNovPosY, pageNovWidth, pageNovHeight, pageNovGutterType, pageNovGutter, pageNovundo_val1, pageNovundo_val2)

                    ' A fresh editor for each entry, disposed in the inner Finally.
                    Dim retdev As New LEHwpEdit


                    Try

                        If DEBUG_FLAG And devidedAF.UtilHwp.hasTableObjectInLine(para_no_fm_start, -1) Then

                            devidedAF.UtilHwp.SetPos(0, para_no_fm_start, 0)
                            devidedAF.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.movePrevLine)
                            devidedAF.UtilHwp.GetPos(data_para_no_end, para_no_pos, Nothing)


                            retdev.UtilHwp.SetData(TableCellUtils.GetTableData(devidedAF, data_para_no_end, para_no_pos, 0), False)

                        Else
                            Dim beforeBottomLine As String = Nothing

                            ' 제목을 넣어주지 않는 경우가 있음..
                            ' 이를 처리하기 위해서 제목을 찾아서 없으면 붙어줌..
                            devidedAF.UtilHwp.SelectBlock(para_no_fm_start, para_no_fm_end)
                            ' The selected text is used only to test whether the range is blank or
                            ' lacks the entry's title.
                            Dim annoSelText As String = devidedAF.UtilHwp.GetText(True)


                            ' IndexOf("") returns 0, so an entry whose title stayed empty never
                            ' triggers the title test.
                            If (para_no_fm_start > 0 AndAlso annoSelText.Trim.Length = 0) Or _
                                (cnt < titleDescList.Count AndAlso annoSelText.IndexOf(titleDescList(cnt)) < 0) Then

                                ' The whole document is saved first so it can be restored after
                                ' the temporary edit.
                                beforeBottomLine = devidedAF.UtilHwp.GetData(False)
                                devidedAF.UtilHwp.SetPos(0, para_no_fm_start - 1, 0)
                                devidedAF.UtilHwp.MoveParaEnd()
                                devidedAF.UtilHwp.InsertText(vbCrLf)
                                ' The line break adds an empty paragraph at para_no_fm_start,
                                ' pushing the original range down by one, so the selection is
                                ' widened to end + 1.
                                devidedAF.UtilHwp.SelectBlock(para_no_fm_start, para_no_fm_end + 1)

                            End If


                            retdev.UtilHwp.SetData(devidedAF.UtilHwp.GetData(True), False)
                            If beforeBottomLine IsNot Nothing Then
                                ' Restoring the saved data undoes the inserted paragraph, keeping
                                ' the paragraph indices of later entries valid.
                                devidedAF.UtilHwp.SetData(beforeBottomLine, False)

                            End If


                            ' If the copy has no text, the range is copied again one paragraph
                            ' shorter.
                            If retdev.UtilHwp.GetText(False) Is Nothing OrElse retdev.UtilHwp.GetText(False).Trim.Length = 0 Then
                                devidedAF.UtilHwp.SelectBlock(para_no_fm_start, para_no_fm_end - 1)
                                retdev.UtilHwp.SetData(devidedAF.UtilHwp.GetData(True), False)
                            End If

                        End If


                        retdev.UtilHwp.setPageSizeInfo(pageNovSize, pageNovPosX, pageNovPosY, pageNovWidth, pageNovHeight, pageNovGutterType, pageNovGutter, pageNovundo_val1, pageNovundo_val2, -1L)
                        ' The result goes into the slot that lines up with this entry's symbol and
                        ' title.
                        atfmContentsHwpDataList(cnt) = retdev.UtilHwp.GetData(False)
                    Catch ex As Exception
                        ' The exception is rethrown after retdev is disposed in Finally.
                        Throw ex
                    Finally
                        retdev.Dispose()
                    End Try
                End If
            Next


            ' The returned data is the working editor's document, which matches the input when
            ' every temporary edit was restored.
            cmdHwpData = devidedAF.UtilHwp.GetData(False)

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            ' Other errors are logged and rethrown; a thread interrupt or abort is swallowed, and
            ' cmdHwpData is then returned unchanged.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            devidedAF.Dispose()

        End Try

        Return cmdHwpData
    End Function
End Class
