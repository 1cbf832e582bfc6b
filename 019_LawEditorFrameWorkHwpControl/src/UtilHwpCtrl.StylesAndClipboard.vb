' Drives the HWP editing control (AxHwpCtrl1) for the law editor: it reads and sets character and
' paragraph shapes, maps law part types to numbered styles, copies and pastes content, searches
' text, and removes memo controls. Nearly every method acts at the control's current caret or
' selection, so the order of caret moves and selections matters. Cut and Copy store the selection
' in the shared LEHwpEditGlobal.ClipboardHwpData string, which Paste later inserts. CopyClip and
' PasteClip go through the Windows clipboard instead. InitScan must come before the text readers,
' which release the scan themselves.
Imports LawEditor.FrameWork.Com.UtilString

Imports LawEditor.FrameWork.Com

Partial Public NotInheritable Class UtilHwpCtrl


    '-->11.02.16
    Public Function hasFontBold() As Boolean
        Dim sKeyword As String = ""
        Dim rid As HWPCONTROLLib.DHwpAction
        Dim pset As HWPCONTROLLib.DHwpParameterSet

        ' GetDefault fills the set with the shape at the caret or selection, so only a Bold value
        ' of exactly "1" returns True; any other value returns False.
        rid = AxHwpCtrl1.CreateAction("CharShape")
        pset = rid.CreateSet()
        rid.GetDefault(pset)
        sKeyword = pset.Item("Bold")
        If sKeyword.Equals("1") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub changeParaShapeStyle(ByVal AlignType As Long, ByVal LineSpacing As Long, Optional ByVal scope As String = "", Optional ByVal Indentation As Long = 0)
        ' The test is case-sensitive: "ALL" selects the whole document from its start to its end,
        ' and any other value, including "all", selects only the current paragraph.
        If scope = "ALL" Then
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        Else
            AxHwpCtrl1.MovePos(MOVE_POS_E.moveStartOfPara, 0, 0)
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
        End If


        Dim rid As HWPCONTROLLib.DHwpAction
        Dim pset As HWPCONTROLLib.DHwpParameterSet
        rid = AxHwpCtrl1.CreateAction("ParagraphShape")
        pset = AxHwpCtrl1.CreateSet("ParaShape")
        ' GetDefault loads the current paragraph shape, so items not set below keep their values.
        ' Indentation is always written, so a caller that omits it resets indentation to 0.
        rid.GetDefault(pset)
        pset.SetItem("AlignType", AlignType)
        pset.SetItem("LineSpacingType", 0)

        pset.SetItem("LineSpacing", LineSpacing)
        pset.SetItem("Indentation", Indentation)

        rid.Execute(pset)
    End Sub

    '행간변경
    Public Sub setLineSpacing(ByVal LineSpacing As Long, Optional ByVal scope As String = "")
        ' "ALL" selects everything; any other non-blank scope is searched for from the top, and
        ' the method returns without a change if it is not found. An empty scope leaves the
        ' current caret or selection as the target.
        If scope = "ALL" Then
            SelectAll()
        ElseIf scope.Trim.Length > 0 Then
            If Not findText(scope, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top) Then Return
        End If

        Try
            Dim rid As HWPCONTROLLib.DHwpAction
            Dim pset As HWPCONTROLLib.DHwpParameterSet
            rid = AxHwpCtrl1.CreateAction("ParagraphShape")
            pset = AxHwpCtrl1.CreateSet("ParaShape")
            rid.GetDefault(pset)
            pset.SetItem("LineSpacingType", 0) '0 : 글자에 따라, 1 : 고정 값
            pset.SetItem("LineSpacing", LineSpacing)
            rid.Execute(pset)
        Catch ex As Exception
            Throw ex

        End Try

    End Sub


    '색인 자동서식 데이터(호/목/항) -> 스타일 적용

    ''' <summary>
    ''' 서식코드 적용
    ''' </summary>
    ''' <remarks>
    ''' 서식코드값
    '''  - 기본 : 0
    '''  - 제목 : 1
    '''  - 장절관후 : 2
    '''  - 조문내용 : 3 
    '''  - 1항 : 4
    '''  - 2항 : 5
    '''  - 3항 : 6
    '''  - 4항 : 7
    '''  - 5항 : 8
    '''  - 6항 : 9
    '''  - 7항 : 10
    '''  - 1호 : 11
    '''  - 2호 : 12
    '''  - 3호 : 13
    '''  - 4호 : 14
    '''  - 5호 : 15
    '''  - 6호 : 16
    '''  - 1목 : 18
    '''  - 2목 : 19
    '''  - 부칙 : 20
    '''  - 부칙내용 : 21
    ''' </remarks>
    Public Sub ApplyIndexStyle(ByVal joContents As String, ByVal indexType As Com.LawPartType)
        ' The length of the blank text that UtilString.getBlank returns serves as the indentation
        ' depth used in the bands below.
        Dim lBlankNum As Integer = UtilString.getBlank(joContents, True).Length

        Dim intStyleIdx As Integer = 1
        ' First pass maps the part type to a style index: the four SHO/SMO kinds give 10, NAME 1,
        ' JA 2, JE 3, GW 4, NAME_AD 5, JO 6, PCTX 7, HA 8, and anything else, NULL included, gives
        ' 9.
        Select Case indexType
            Case LawPartType.SHO, LawPartType.SMO, LawPartType.SSHO, LawPartType.SSMO
                intStyleIdx = 10
            Case LawPartType.NAME : intStyleIdx = 1
            Case LawPartType.JA : intStyleIdx = 2
            Case LawPartType.JE : intStyleIdx = 3
            Case LawPartType.GW : intStyleIdx = 4
            Case LawPartType.NAME_AD : intStyleIdx = 5
            Case LawPartType.JO : intStyleIdx = 6
            Case LawPartType.PCTX : intStyleIdx = 7
            Case LawPartType.HA : intStyleIdx = 8
            Case Else : intStyleIdx = 9
        End Select


        ' The second pass uses the enum's underlying order, and the blank count overrides the
        ' first-pass index: 0 blanks give 2, 2–3 give 3, 4–5 give 4, 6–7 give 5, and 8 or more
        ' give 6, each band with its listed type exclusions. A count of 1 matches no band.
        If (indexType = LawPartType.NULL Or indexType >= LawPartType.JA) Then
            If lBlankNum = 0 And Not indexType = LawPartType.NULL Then
                '부칙
                intStyleIdx = 2
            ElseIf lBlankNum >= 2 And lBlankNum < 4 And Not (indexType = LawPartType.JA Or indexType = LawPartType.JE) Then
                '1항
                intStyleIdx = 3
            ElseIf lBlankNum >= 4 And lBlankNum < 6 And Not (indexType = LawPartType.JE Or indexType = LawPartType.GW) Then
                '2항
                intStyleIdx = 4
            ElseIf lBlankNum >= 6 And lBlankNum < 8 And Not (indexType = LawPartType.JE Or indexType = LawPartType.GW) Then
                '3항
                intStyleIdx = 5
            ElseIf lBlankNum >= 8 And indexType <= LawPartType.NAME_AD Then
                '4항
                intStyleIdx = 6
            End If

            ' Example: a NULL part with 4 blanks starts at 9, the 4–5 band gives 4, and this line
            ' lowers it to 3. A NULL part with 1 blank goes from 9 to 8. A NULL part with 0 blanks
            ' stays at 9.
            If indexType = LawPartType.NULL And intStyleIdx > 1 And lBlankNum > 0 Then intStyleIdx -= 1

        End If

        ' Every path leaves the index at 1 or more, because the only decrement needs a value above
        ' 1.
        If intStyleIdx > 0 Then
            ApplyStyle(intStyleIdx)
        End If

    End Sub


    Public Sub ApplyStyle(ByVal intStyleIdx As Integer, Optional ByVal pbSel As Boolean = False)

        ' GetDefault puts the caret's current style index in "Apply".
        Dim rid As HWPCONTROLLib.DHwpAction = AxHwpCtrl1.CreateAction("Style")
        Dim pset As HWPCONTROLLib.DHwpParameterSet = rid.CreateSet()
        rid.GetDefault(pset)

        Dim lStyleIdx As Integer = pset.Item("Apply")


        ' When the wanted style is already current, style 0 is applied first, so the wanted style
        ' is then executed as a change rather than onto itself.
        If lStyleIdx = intStyleIdx Then
            pset.SetItem("Apply", 0)
            rid.Execute(pset)

            pset.SetItem("Apply", intStyleIdx)
            rid.Execute(pset)

        Else
            pset.SetItem("Apply", intStyleIdx)
            rid.Execute(pset)
        End If

    End Sub


    Public Sub removeStyleAll()
    End Sub

    '단순 제거가 아닌 한글 스타일에 지정된 서식으로 변경해줌
    Public Sub removeStyle()
        ' Reapplies each paragraph's own style over the whole document. Pass one records the
        ' styles, all paragraphs are then set to style 9, and pass two restores each recorded
        ' style in the same order.
        Dim nowList, nowPara, nowPos, lastPara As Integer
        Dim BasketList As New List(Of Integer)

        ' The last paragraph index is read at the bottom of the file. The loop below compares only
        ' paragraph numbers and ignores the list number.
        MovePos(MOVE_POS_E.moveBottomOfFile)
        GetPos(nowList, lastPara, nowPos)

        MovePos(MOVE_POS_E.moveTopOfFile)

Startwhile:
        MovePos(MOVE_POS_E.moveStartOfPara)
        ' Example: three paragraphs with styles 3, 0 and 5 give a BasketList of {3, 0, 5}.
        BasketList.Add(UtilString.toInt(GetStyleHwpCtrl))

        GetPos(nowList, nowPara, nowPos)

        If nowPara >= lastPara Then GoTo EndWhile
        MovePos(MOVE_POS_E.moveNextPara)

        GoTo Startwhile

EndWhile:
        SelectAll()
        ApplyStyle(9)

        MovePos(MOVE_POS_E.moveTopOfFile)

        ' Entries are consumed in the order they were recorded, one paragraph per entry, and
        ' negative entries are skipped. The caret still advances one paragraph for them.
        For Each styleIndex As Integer In BasketList
            If styleIndex >= 0 Then
                ApplyStyle(styleIndex)
            End If

            MovePos(MOVE_POS_E.moveNextPara)
        Next

    End Sub

    ''' <summary>
    ''' 잘라내기 작업
    ''' </summary>
    Public Sub Cut()
        UtilContents.ClipboardClearData()
        ' The shared string is emptied before GetData runs, so a failing GetData cannot leave the
        ' previous cut in place.
        LEHwpEditGlobal.ClipboardHwpData = String.Empty
        LEHwpEditGlobal.ClipboardHwpData = Me.GetData(True)

        ' The selection is deleted only after its data has been stored in ClipboardHwpData.
        Delete()
    End Sub

    ''' <summary>
    ''' 복사
    ''' </summary>
    Public Sub CopyClip()
        Try
            ' The Windows clipboard is cleared before the control's Copy action fills it.
            ' Thread-interruption exceptions are swallowed without logging, and any other
            ' exception is logged.
            System.Windows.Forms.Clipboard.Clear()
            AxHwpCtrl1.Run("Copy")
        Catch exTTE As Threading.ThreadInterruptedException
        Catch exTA As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(" [ ClipBoard Copy ERROR]" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 붙여넣기 후 클립보드 Clear
    ''' </summary>
    Public Function PasteClip() As Boolean
        Try
            ' A successful paste leaves the Windows clipboard empty. When a thread-interruption
            ' exception is swallowed, the function ends without a Return and so yields False.
            AxHwpCtrl1.Run("Paste")
            System.Windows.Forms.Clipboard.Clear()
            Return True
        Catch exTTE As Threading.ThreadInterruptedException
        Catch exTA As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(" [ ClipBoard Paste ERROR]" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 복사
    ''' </summary>
    Public Sub Copy()
        Try
            ' Fills only the shared string that Paste reads; the Windows clipboard is not touched.
            LEHwpEditGlobal.ClipboardHwpData = String.Empty
            LEHwpEditGlobal.ClipboardHwpData = Me.GetData(True)
        Catch exTTE As Threading.ThreadInterruptedException
        Catch exTA As Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(" [ ClipBoard Paste ERROR]" & ex.Message)
        End Try

    End Sub

    Public Sub Delete()
        AxHwpCtrl1.Run("Delete")
    End Sub

    Public Sub Paste()
        Dim nowList, nowPara, nowPos As Integer
        ' The caret is saved before any insertion, because the final caret position is computed
        ' from it.
        GetPos(nowList, nowPara, nowPos)

        ' A temporary editor loads the stored data only to measure where its content ends. It is
        ' disposed in Finally even when loading fails.
        Dim LEHE As New LEHwpEdit
        Dim lieListMoveToEnd As Integer
        Dim liParaMoveToEnd As Integer
        Dim liPosMoveToEnd As Integer

        Try
            LEHE.UtilHwp.SetData(LEHwpEditGlobal.ClipboardHwpData, False)
            LEHE.UtilHwp.MoveToEnd()
            LEHE.UtilHwp.GetPos(lieListMoveToEnd, liParaMoveToEnd, liPosMoveToEnd)
        Catch exTTE As Threading.ThreadInterruptedException
        Catch exTA As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            LEHE.Dispose()
        End Try

        ' Example: with the caret in paragraph 5 and stored content ending at paragraph 2, offset
        ' 7, the caret moves to paragraph 7, offset 7, before the move to the paragraph end. If a
        ' thread-interruption exception was swallowed above, both end values stay 0.
        InsertData(LEHwpEditGlobal.ClipboardHwpData)
        SetPos(nowList, nowPara + liParaMoveToEnd, liPosMoveToEnd)

        MoveParaEnd()
    End Sub

    Public Sub DeleteLine()
        ' After the line is deleted, Backspace removes one more character before the caret.
        AxHwpCtrl1.Run("DeleteLine")
        AxHwpCtrl1.Run("Backspace")
    End Sub

    Public Sub deletePara(Optional ByVal removeLine As Boolean = False)
        MoveParaBegin()

        Dim nowList As Integer
        Dim nowPara As Integer
        Dim nowPos As Integer

        Dim endList As Integer
        Dim endPara As Integer
        Dim endPos As Integer

        GetPos(nowList, nowPara, nowPos)

        ' The selection always starts at offset 0 of the paragraph, whatever GetPos returned.
        nowPos = 0

        ' With removeLine, a paragraph that is not the last is selected up to offset 0 of the next
        ' paragraph, so its break goes too. Without removeLine, only its text is selected and an
        ' empty paragraph remains.
        If removeLine = True Then
            If nowPara = getLastPara() Then
                MoveParaEnd()
                GetPos(endList, endPara, endPos)

                ' For the last paragraph, the start moves back to the end of the previous
                ' paragraph so that the preceding break is removed. Example: with paragraphs 0–4,
                ' deleting 4 selects from the end of 3 to the end of 4. A lone first paragraph
                ' loses only its text.
                If nowPara <= 0 Then
                Else
                    MovePrevPara()
                    MoveParaEnd()
                    GetPos(nowList, nowPara, nowPos)
                End If
            Else
                endPara = nowPara + 1
                endPos = 0
            End If

        Else
            MoveParaEnd()
            GetPos(endList, endPara, endPos)
        End If

        ' Only paragraph and offset numbers are passed here, so the list numbers read above are
        ' not used.
        SelectText(nowPara, nowPos, endPara, endPos)
        Delete()

    End Sub

    Public Sub InsertLine()
        AxHwpCtrl1.Run("InsertLine")
    End Sub

    Public Sub ReplaceAction(ByVal OldActID As String, ByVal NewActID As String)
        AxHwpCtrl1.ReplaceAction(OldActID, NewActID)
    End Sub

    Public Function getMunDanText_C() As String
        ' The scan is opened here and read once. hwpCtrlGetText_C already releases it, and it is
        ' released again afterwards.
        Dim ret As Boolean = AxHwpCtrl1.InitScan(0, 3, "", "", "", "") '본문에서만 찾는다.

        Dim retString As String = hwpCtrlGetText_C()

        AxHwpCtrl1.ReleaseScan()

        Return retString
    End Function

    Public Function hwpCtrlGetText_C(Optional ByRef bln As Boolean = False) As String

        Dim strText As String = ""
        Dim lRetCode As Integer
        Dim str2 As String
        ' Needs a scan opened by InitScan. The scan is released right after one GetTextPara call,
        ' so each call reads a single chunk.
        lRetCode = GetTextPara(strText)
        AxHwpCtrl1.ReleaseScan()
        If lRetCode = TEXT_RETURN_CODE.FAILURE_OR_END _
            Or lRetCode = TEXT_RETURN_CODE.START_OF_DOC _
            Or lRetCode = TEXT_RETURN_CODE.START_OF_LIST _
            Or lRetCode = TEXT_RETURN_CODE.START_OF_OUTLIST Then
        ElseIf lRetCode = TEXT_RETURN_CODE.NORMAL_STRING Then
            str2 = "일반 텍스트"
        ElseIf lRetCode = TEXT_RETURN_CODE.NEXT_PARA Then
            str2 = "다음 문단"
        ElseIf lRetCode = TEXT_RETURN_CODE.GOIN_CONTROL Then
            str2 = "제어문자 내부로 들어감"
            If bln Then
            End If
        ElseIf lRetCode = TEXT_RETURN_CODE.OUT_OF_CONTROL Then
            str2 = "제어문자를 빠져 나옴"
        Else
            str2 = "알수없음"
        End If

        ' Whatever text GetTextPara produced is returned, whatever the return code was.
        Return strText
    End Function


    ''' <summary>
    ''' 문자열 찾기.
    ''' </summary>
    ''' <param name="findStr">찾으려는 단어.</param>
    ''' <param name="searchMode">Delete 인 경우 TRIM안됨. 9999조타입:Delete 필요</param>
    ''' <returns>찾은 단어 있으면 True 반환.</returns>
    Public Function findText2(ByRef findStr As String, Optional ByRef searchDirection As SEARCH_DIRECTION = SEARCH_DIRECTION.down, Optional ByRef searchscope As SEARCH_SCOPE = SEARCH_SCOPE.Top, Optional ByRef searchMode As String = "") As Boolean
        Dim ret As Integer = 0
        Try

            Dim rid As HWPCONTROLLib.HwpAction
            Dim pset As HWPCONTROLLib.HwpParameterSet

            Dim strAction As String

            If searchDirection = SEARCH_DIRECTION.up Then
                strAction = "BackwardFind"
            Else
                strAction = "ForwardFind"
            End If

            rid = AxHwpCtrl1.CreateAction(strAction)
            pset = rid.CreateSet()
            rid.GetDefault(pset)


            ' findStr is ByRef, so the caller's string comes back with every CRLF and LF turned
            ' into CR.
            findStr = Replace(findStr, vbCrLf, vbCr)
            findStr = Replace(findStr, vbLf, vbCr)

            Dim finds() As String = Split(findStr & vbCr, vbCr)
            Dim idx As Integer
            For idx = 0 To UBound(finds) - 1

                If searchMode = "Delete" Then
                    pset.SetItem("FindString", finds(idx))
                Else
                    pset.SetItem("FindString", utilHwpCtrl.NTrimStr(finds(idx)))
                End If


                pset.SetItem("IgnoreMessage", 1)
                ret = rid.Execute(pset)

                ' With SEARCH_SCOPE.Top only the first line is searched. Otherwise the result
                ' comes from the last line executed.
                If searchscope = SEARCH_SCOPE.Top Then Exit For
            Next

            If ret > 0 Then
                findText2 = True
            Else
                findText2 = False
            End If


        Catch ex As Exception
            UtilLog.DateLog("HwpFindText Error", ex)
            findText2 = False
        End Try

    End Function

    Public Function findText(ByRef findStr As String, Optional ByRef searchDirection As SEARCH_DIRECTION = SEARCH_DIRECTION.down, Optional ByRef searchscope As SEARCH_SCOPE = SEARCH_SCOPE.Top, Optional ByRef searchMode As String = "") As Boolean
        If findStr Is Nothing OrElse findStr.Length = 0 Then Return False
        Dim ret As Integer = 0
        Try

            ' Any text containing "<img" is not searched: the current paragraph is selected and
            ' True is returned.
            If findStr.IndexOf("<img") >= 0 Then
                SelectPara()
                Return True
            End If


            Dim rid As HWPCONTROLLib.HwpAction
            Dim pset As HWPCONTROLLib.HwpParameterSet

            Dim strAction As String

            If searchDirection = SEARCH_DIRECTION.up Then
                strAction = "BackwardFind"
            Else
                strAction = "ForwardFind"
            End If

            rid = AxHwpCtrl1.CreateAction(strAction)
            pset = rid.CreateSet()

            Dim lList, lPara, curPos, paraStartPos As Integer
            GetPos(lList, lPara, curPos)

            ' Finds the paragraph's start offset and then restores the caret, so that curPos -
            ' paraStartPos gives the caret's offset within pText.
            MoveParaBegin()
            GetPos(lList, lPara, paraStartPos)
            SetPos(lList, lPara, curPos)

            Dim pText As String = GetParaText(-1)

            findStr = Replace(findStr, vbCrLf, vbCr)
            findStr = Replace(findStr, vbLf, vbCr)

            Dim finds() As String = Split(findStr & vbCr, vbCr)
            Dim idx As Integer
            Dim findLine As String
            For idx = 0 To UBound(finds) - 1

                findLine = utilHwpCtrl.NTrimStr(finds(idx))

                ' Blank lines are skipped. In "Delete" mode the untrimmed line is used after the
                ' blank check.
                If findLine.Trim.Length = 0 Then Continue For

                If searchMode = "Delete" Then
                    findLine = finds(idx)
                End If


                Dim startPos As Integer = -1

                ' The search starts at the caret's offset within the paragraph and runs only when
                ' that offset lies inside pText. Example: with paraStartPos 0 and curPos 4, "목적"
                ' in "제1조 목적" gives startPos 4.
                If pText.Trim.Length > 0 And pText.Contains(findLine) And pText.Length > (curPos - paraStartPos) And curPos >= paraStartPos Then
                    startPos = pText.IndexOf(findLine, curPos - paraStartPos)
                End If


                ' This in-paragraph path runs only when the line is found at or after the caret
                ' and the line holds no object.
                If pText.Contains(findLine) AndAlso startPos >= 0 AndAlso Not hasObjectInLine(-1) Then
                    If startPos <= 0 Then startPos = 0

                    Dim hyperLinkPosList As List(Of HwpCtrlPos) = getHyperlinkPos(lList, lPara, -1)
                    Dim hyperStartPos As Integer = paraStartPos + startPos
                    Dim hyperLastPos As Integer = hyperStartPos + findLine.Length

                    ' Each hyperlink before the match shifts both ends by 16, and each one inside
                    ' the match extends only the end. Example: one hyperlink at offset 2 and a
                    ' match at 10 give a start of paraStartPos + 26.
                    If hyperLinkPosList.Count > 0 Then
                        For Each tHwpCtrlPos As HwpCtrlPos In hyperLinkPosList
                            If tHwpCtrlPos.Pos < startPos Then
                                hyperStartPos += 16
                                hyperLastPos += 16
                            ElseIf tHwpCtrlPos.Pos >= startPos And tHwpCtrlPos.Pos <= (startPos + findLine.Length) Then
                                hyperLastPos += 16
                            End If
                        Next

                    End If

                    ' Line idx is expected in paragraph lPara + idx. The method returns True with
                    ' the block left selected only when the selected text equals the whole
                    ' normalized findStr.
                    If SelectBlock(lPara + idx, hyperStartPos, lPara + idx, hyperLastPos) Then
                        If GetText(True).Length > 0 And findStr.Equals(GetText(True)) Then 'GetText : 컨트롤 문자('<hyperlink>','</hyperlink>')가 삭제되기때문?
                            Return True
                        End If
                    End If

                    ' When the block check fails, the caret is restored and the control's own find
                    ' runs from it with Direction 2.
                    SetPos(lList, lPara, curPos)

                    pset.SetItem("FindString", findLine)
                    pset.SetItem("Direction", 2) '2 Alnum -> 2 NoNum
                    pset.SetItem("IgnoreMessage", 1)
                    ret = rid.Execute(pset)

                    If searchscope = SEARCH_SCOPE.Top Then Exit For
                ElseIf findLine.Length = 1 Or GetText(False).IndexOf(findLine) >= 0 Then 'GetText().IndexOf은 속도이슈 때문에 추가 -> 없는 경우 pset.Direction = 0 이 2이면 속도 느려짐(웹)
                    pset.SetItem("FindString", findLine)
                    pset.SetItem("Direction", 0) '2 Alnum -> 2 NoNum
                    pset.SetItem("IgnoreMessage", 1)
                    ret = rid.Execute(pset)

                    If searchscope = SEARCH_SCOPE.Top Then Exit For
                Else
                    pset.SetItem("FindString", findLine)
                    pset.SetItem("Direction", 0) '2 Alnum -> 2 NoNum
                    pset.SetItem("IgnoreMessage", 1)
                    ret = rid.Execute(pset)

                    If searchscope = SEARCH_SCOPE.Top Then Exit For
                End If


            Next

            If ret > 0 Then
                Return True
            Else
                ' When nothing matches, the caret returns to the starting paragraph and offset
                ' in its starting list.
                SetPos(lList, lPara, curPos)
                Return False

            End If


        Catch ex As Exception
            UtilLog.DateLog("HwpFindText Error", ex)
            Return False

        End Try

    End Function

    Public Shared Function NTrimStr(ByRef strOrg As String) As String
        Dim rtnStr As String = strOrg
        ' Removes CR, LF and CRLF in any mix, first from the end and then from the start, and
        ' leaves inner breaks alone. Example: CRLF & "abc" & LF & CR gives "abc". An empty string
        ' is returned unchanged.
        While Right(rtnStr, 2) = vbCrLf Or Right(rtnStr, 1) = vbLf Or Right(rtnStr, 1) = vbCr
            If Right(rtnStr, 2) = vbCrLf Then
                rtnStr = Mid(rtnStr, 1, Len(rtnStr) - 2)
            Else
                If Right(rtnStr, 1) = vbLf Then
                    rtnStr = Mid(rtnStr, 1, Len(rtnStr) - 1)
                Else
                    If Right(rtnStr, 1) = vbCr Then
                        rtnStr = Mid(rtnStr, 1, Len(rtnStr) - 1)
                    End If
                End If

            End If
        End While

        While Left(rtnStr, 2) = vbCrLf Or Left(rtnStr, 1) = vbCr Or Left(rtnStr, 1) = vbLf
            If Left(rtnStr, 2) = vbCrLf Then
                rtnStr = Mid(rtnStr, 3)
            Else
                If Left(rtnStr, 1) = vbCr Then
                    rtnStr = Mid(rtnStr, 2)
                Else
                    If Left(rtnStr, 1) = vbLf Then
                        rtnStr = Mid(rtnStr, 2)
                    End If
                End If
            End If
        End While

        NTrimStr = rtnStr
    End Function

    Public Sub InsertString(ByRef strText As String, Optional ByRef intStartPosition As INSERT_TEXT_START_POINT_TYPE = INSERT_TEXT_START_POINT_TYPE.BOTTOM_OF_DOC)
        Dim rid As HWPCONTROLLib.HwpAction
        Dim pset As HWPCONTROLLib.HwpParameterSet
        rid = AxHwpCtrl1.CreateAction("InsertText")
        pset = rid.CreateSet()
        rid.GetDefault(pset)

        pset.SetItem("Text", strText)

        ' Any value other than CURRENT_POSITION is passed straight to MovePos as a move type, so
        ' the enum's values must be the control's move codes. The default appends text at the
        ' bottom of the document.
        If intStartPosition <> INSERT_TEXT_START_POINT_TYPE.CURRENT_POSITION Then
            AxHwpCtrl1.MovePos(intStartPosition, 0, 0)
        End If

        rid.Execute(pset)

    End Sub

    Public Function GetFieldList() As String
        Dim list As String
        list = AxHwpCtrl1.GetFieldList()

        Return list
    End Function

    Public Sub removeAllMemoCtrl()
        Dim List As Integer
        Dim Para As Integer
        Dim Pos As Integer
        ' The caret is saved here and restored after the deletions.
        GetPos(List, Para, Pos)
        Dim pMemoList As New List(Of Integer)
        Dim pMemoParaList As New List(Of Integer)
        Dim pMemoPosList As New List(Of Integer)
        getMemoCtrlList(pMemoList, pMemoParaList, pMemoPosList)
        ' Memos are deleted from last to first, so removing a later memo does not shift the
        ' anchors still waiting to be deleted.
        For i As Integer = pMemoList.Count - 1 To 0 Step -1
            ' An index is used only when all three lists hold an entry for it.
            If pMemoParaList.Count > i And pMemoPosList.Count > i Then
                MovePos(pMemoList(i), pMemoParaList(i), pMemoPosList(i))
                DeleteFieldMemo()
            End If
        Next
        SetPos(List, Para, Pos)
    End Sub

    '메모 값 가져오기
    Public Sub getMemoCtrlList(ByVal pListList As List(Of Integer), _
                               ByVal pParaList As List(Of Integer), _
                               ByVal pPosList As List(Of Integer))

        ' Walks the document's control chain from HeadCtrl. Each control whose id is "%%me" adds
        ' its anchor's list, paragraph and offset to the three caller lists in parallel. The lists
        ' are appended to, not cleared.
        Dim ctrlCode As HWPCONTROLLib.DHwpCtrlCode = AxHwpCtrl1.HeadCtrl()
        Dim pSetCtr As HWPCONTROLLib.DHwpParameterSet
        Dim anchorPos As HWPCONTROLLib.DHwpParameterSet

        Dim sId As String
        Dim ii As Integer = 0
        While Not ctrlCode Is Nothing
            sId = ctrlCode.ctrlid
            If sId = "%%me" Then
                pSetCtr = ctrlCode.Properties()
                anchorPos = ctrlCode.GetAnchorPos(0)

                pListList.Add(CType(anchorPos.Item("List"), Integer))
                pParaList.Add(CType(anchorPos.Item("Para"), Integer))
                pPosList.Add(CType(anchorPos.Item("Pos"), Integer))
            End If
            ctrlCode = ctrlCode.Next()
            ' The counter check ends the walk after 10,002 controls even if more remain.
            If ii > 10000 Then
                Exit While
            End If
            ii += 1
        End While
    End Sub

    Public Sub DeleteFieldMemo()
        AxHwpCtrl1.Run("DeleteFieldMemo")
    End Sub

    Public Function InitScan(ByVal opt As Object, ByVal value As Object) As Boolean
        ' Only the option and range are passed through, with the other arguments empty; pair each
        ' call with releaseScan.
        Return AxHwpCtrl1.InitScan(opt, value, "", "", "", "")
    End Function

    Public Sub releaseScan()
        AxHwpCtrl1.ReleaseScan()
    End Sub

End Class
