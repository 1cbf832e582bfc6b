' Wraps an HWP editor control for law documents. It classifies a paragraph's leading symbol as a
' law part, opens temporary HWP files, moves and edits by page, builds HWP data in short-lived
' LEHwpEdit instances, applies revision marks, renders page images and runs find sessions. The
' page methods share the control's caret as state: most read it with GetPos, walk paragraph by
' paragraph while watching KeyIndicator's page number, and then put it back with SetPos.
' getPageText relies on movePage, which relies on moveNextPage and getLastPara. A find session
' starts with BEG_FIND and ends with END_FIND.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports AxHWPCONTROLLib
Imports HWPCONTROLLib
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

Partial Public NotInheritable Class UtilHwpCtrl

    '==========================================================================================
    '
    '  초기화 관련
    '
    '==========================================================================================

    ''' <summary>
    ''' 문단이 조,항,호,목인지를 리턴한다
    ''' </summary>
    Public Function getIndexType(ByVal innnn_text As String) As LawPartType

        ' Stays NULL when no pattern matches, so NULL means "not a recognised law part".
        Dim rtn_type As LawPartType = LawPartType.NULL

        ' Patterns are tried in array order and the first match decides the result, so order in
        ' INDEX_SYMBOL_PATTERNS_DESC sets priority; INDEX_TEXT_PATTERNS_TYPE must line up index
        ' for index with it.
        For Index As Integer = 0 To PatternDefined.INDEX_SYMBOL_PATTERNS_DESC.Length - 1
            Dim symbol_pattern_desc As String = PatternDefined.INDEX_SYMBOL_PATTERNS_DESC(Index)
            If System.Text.RegularExpressions.Regex.IsMatch(innnn_text.Trim(), symbol_pattern_desc) Then
                Dim jo_hang_ho_mok As LawPartType = PatternDefined.INDEX_TEXT_PATTERNS_TYPE(Index)
                ' Only types from JO to MO inclusive get the check on what follows the symbol; any
                ' other matched type is accepted on the match alone.
                If jo_hang_ho_mok >= LawPartType.JO AndAlso jo_hang_ho_mok <= LawPartType.MO Then
                    Dim matched As Match = Nothing
                    matched = System.Text.RegularExpressions.Regex.Match(innnn_text.Trim(), symbol_pattern_desc)
                    If matched IsNot Nothing AndAlso matched.Value.Length > 0 Then
                        Dim is_strange As String = ""
                        ' Takes the rest of the untrimmed text after the first occurrence of the
                        ' matched symbol. Example: matched value "M" in "Mabc" leaves "abc".
                        is_strange = innnn_text.Substring(innnn_text.IndexOf(matched.Value) + matched.Value.Length)
                        ' An empty rest (symbol alone), or a rest starting with "(" or a space, is
                        ' accepted; anything else, like "abc" above, makes the text not a law
                        ' part.
                        If is_strange.Length > 0 AndAlso is_strange.StartsWith("(") = False And is_strange.StartsWith(" ") = False Then
                            rtn_type = LawPartType.NULL
                            ' Leaving here skips all later patterns, so a rejected early match is
                            ' not retried against other patterns.
                            Exit For
                        End If
                    End If
                End If
                ' Reached when the following-text check passed or did not apply.
                rtn_type = jo_hang_ho_mok
                Exit For
            End If
        Next

        Return rtn_type
    End Function

    ''' <summary>
    ''' first and second are compared with numbers, so first must parse as a number; third is only
    ''' used when WorkType is False.
    ''' </summary>
    Public Sub OpenHwpFile(ByVal hwpctrl As LEHwpEdit, ByVal first As String, ByVal second As String, Optional ByVal third As String = Nothing, Optional ByVal WorkType As Boolean = False)

        Dim pathFullName As String = ""

        ' For first 8, 10 or 4 the second part of the name is forced to 0, and for 12 or 14 to 1.
        ' Example: first "8", second "3", WorkType True gives "<HWP folder>\easyLaw_8_0.hwp.tmp".
        If first = 8 Or first = 10 Or first = 4 Then
            second = 0
        End If
        If first = 12 Or first = 14 Then
            second = 1
        End If
        If WorkType Then
            pathFullName = String.Format("{0}\easyLaw_{1}_{2}.hwp.tmp", UtilFolder.GetHWPFolder, first, second)
        Else
            pathFullName = String.Format("{0}\newJomun_{1}_{2}_{3}.hwp.tmp", UtilFolder.GetHWPFolder, first, second, third)
        End If
        ' The file is opened read-only, and the caret is moved to the start so later reads begin
        ' at the top.
        hwpctrl.UtilHwp.Open(pathFullName, OpenModeType.modeReadOnly, False)
        hwpctrl.UtilHwp.MoveToBegin()
        hwpctrl.UtilHwp.MoveCurrentCaret()
    End Sub


    '==========================================================================================
    '
    '  페이지 처리 관련
    '
    '==========================================================================================

    ''' <summary>
    ''' 문서의 마지막 문단을 리턴한다.
    ''' </summary>
    Public Function getLastPara() As Integer
        Dim Para As Integer
        Dim currPara As Integer
        Dim currPosi As Integer
        Dim currList As Integer

        ' Saves the caret so it can be put back after jumping to the bottom; callers keep their
        ' position.
        GetPos(currList, currPara, currPosi)
        MoveFileBottom()
        ' Only the paragraph index is needed here; the other outputs are passed as Nothing.
        GetPos(Nothing, Para, Nothing)
        SetPos(currList, currPara, currPosi)

        ' Caret is already restored, so only the index of the bottom paragraph is returned.
        getLastPara = Para
    End Function

    ''' <summary>
    ''' 문서의 마지막 페이지번호를 리턴한다.
    ''' </summary>
    Public Function getLastPageNo() As Integer
        Dim currPageNo As Integer = 0
        Dim currPara As Integer
        Dim currPosi As Integer
        Dim currList As Integer

        GetPos(currList, currPara, currPosi)
        MoveFileBottom()
        ' The third KeyIndicator output is the page number at the caret; read at the bottom it is
        ' the last page.
        KeyIndicator(Nothing, Nothing, currPageNo, Nothing, Nothing, Nothing, Nothing, "")
        SetPos(currList, currPara, currPosi)

        getLastPageNo = currPageNo
    End Function

    ''' <summary>
    ''' 현재 위치한 페이지번호를 리턴한다.
    ''' </summary>
    Public Function getPageNo() As Integer
        Dim currPageNo As Integer = 0
        ' Stays 0 if KeyIndicator does not report a page; movePrevPage treats 0 as a stop signal.
        KeyIndicator(Nothing, Nothing, currPageNo, Nothing, Nothing, Nothing, Nothing, "")
        getPageNo = currPageNo
    End Function

    ''' <summary>
    ''' 커서를 이전 페이지로 옮긴다. 이전 페이지가 존재하지 않으면 문서의 첫페이지로 옮긴다.
    ''' </summary>
    Public Sub movePrevPage()
        ' The page to leave is captured before the caret moves.
        Dim pageNo As Integer = getPageNo()
        Dim currPageNo As Integer = 0
        Dim currPage As Integer
        Dim i As Integer = 0
        Dim currPara As Integer
        Dim currPosi As Integer
        Dim currList As Integer
        Dim startList As Integer

        ' The saved position is not restored here; the caret is moved to the bottom and the loop
        ' walks backward from there.
        GetPos(startList, currPara, currPosi)
        MoveFileBottom()
        GetPos(currPage, Nothing, Nothing)

        Do While (1)
            ' The second GetPos output, a paragraph index, lands in currList, so the check below
            ' stops at paragraph 0.
            GetPos(Nothing, currList, Nothing)
            currPageNo = getPageNo()
            ' Once the walk reaches a paragraph two or more pages above the start page, one step
            ' forward lands on the first paragraph of the previous page. Example: starting on page
            ' 3, the walk stops on page 1 and steps into page 2.
            If currPageNo = 0 Or currPageNo < pageNo - 1 Then
                MoveNextPara()
                Exit Do
            End If
            ' At paragraph 0 the caret stays there, which gives the first page when no earlier
            ' page exists.
            If currList = 0 Then
                Exit Do
            End If
            i = i + 1
            MovePrevPara()
        Loop '문서의 첫문단까지
    End Sub

    ''' <summary>
    ''' 커서를 다음 페이지로 옮긴다. 다음 페이지가 존재하지 않으면 문서의 마지막 페이지로 옮긴다.
    ''' </summary>
    Public Sub moveNextPage()
        ' The start page is captured first; the walk goes forward until the page number differs.
        Dim pageNo As Integer = getPageNo()
        Dim currPageNo As Integer = 0
        Dim currPara As Integer
        Dim lastPara As Integer
        Dim movedPara As Integer
        Dim i As Integer = 0

        ' getLastPara restores the caret, so the walk below still starts from the current
        ' paragraph.
        lastPara = getLastPara()
        Dim currList As Integer
        Dim currPosi As Integer
        GetPos(currList, currPara, currPosi)

        Do While (1)
            GetPos(Nothing, movedPara, Nothing)
            currPageNo = getPageNo()
            ' Stops on the first paragraph of the next page, or at the last paragraph. i also caps
            ' the number of steps at lastPara, so the loop ends even if the index stops advancing.
            If currPageNo <> pageNo OrElse i >= lastPara OrElse movedPara >= lastPara Then
                Exit Do
            End If
            i = i + 1
            MoveNextPara()
        Loop
    End Sub

    ''' <summary>
    ''' 커서를 pageNo로 지정된 페이지로 옮긴다. pageNo를 지정하지 않으면 문서의 첫페이지로 옮긴다.
    ''' </summary>
    ''' <param name="toPageNo">이동할 페이지</param>
    Public Function movePage(Optional ByVal toPageNo As Integer = -1) As Integer
        '시스템오류및 무한로프방지를위한 이동 횟수 제한 
        Dim checkCnt As Integer = 0
        ' The caret's current page decides the direction: forward when the target is later,
        ' backward otherwise (including the same page and the default -1).
        Dim movedPageNo As Integer = getPageNo()
        Dim movedPara As Integer
        If movedPageNo < toPageNo Then
            Dim lastPara As Integer = getLastPara()
            Do While (1)
                GetPos(Nothing, movedPara, Nothing)
                movedPageNo = getPageNo()
                '입력조건 만족
                checkCnt = checkCnt + 1
                ' moveNextPage lands on the first paragraph of a page, so stepping back one
                ' paragraph leaves the caret on the last paragraph of the page before toPageNo.
                ' Example: from page 1 with toPageNo 3 it ends on the last paragraph of page 2.
                If toPageNo <= movedPageNo Then
                    MovePrevPara()
                    Exit Do
                End If
                ' On the last page the caret stays at the last paragraph, with no step back.
                If movedPara >= lastPara OrElse checkCnt > 1000000 Then
                    Exit Do
                End If
                moveNextPage()
            Loop
        Else
            Do While (1)
                GetPos(Nothing, movedPara, Nothing)
                movedPageNo = getPageNo()
                '입력조건 만족
                If toPageNo >= movedPageNo + 1 Then
                    MoveNextPara()
                    Exit Do
                End If
                checkCnt = checkCnt + 1
                ' The 1,000,000 cap bounds the walk if paragraph movement stops making progress.
                If movedPara = 0 OrElse checkCnt > 1000000 Then
                    Exit Do
                End If
                MovePrevPara()
            Loop
        End If
        ' The caret is left at the new position, and its paragraph index is returned.
        GetPos(Nothing, movedPara, Nothing)
        movePage = movedPara
    End Function

    ''' <summary>
    ''' 페이지의 문단 전체를 리턴한다.
    ''' </summary>
    ''' <param name="onlyFirstPara">해당페이지의 첫번째 문단만 가져온다.</param>
    ''' <returns>조회된 문단 StringList</returns>
    Function getPageText(Optional ByVal onlyFirstPara As Boolean = False) As String

        ' Holds the result; it stays empty when every attempt below finds no text.
        Dim strList As String = ""
        '@ 수정 : 2009-09-08 -----------------------------------------------------------
        Dim currPara As Integer
        Dim currPosi As Integer
        Dim currList As Integer

        ' Moving to the paragraph start first means the saved position, and so the restored caret,
        ' is the start of the paragraph rather than the original column.
        MoveParaBegin()
        '-----------------------------------------------------------------------------------

        GetPos(currList, currPara, currPosi)

        Dim pageNo As Integer = getPageNo()
        Dim currPageNo As Integer

        ' With the current page as target, movePage walks back and returns the index of the page's
        ' first paragraph, despite the variable's name.
        currPageNo = movePage(pageNo)

        Try
            ' Starts reading at position 0 of that first paragraph in list 0.
            SetPos(0, currPageNo, 0)
            Dim addcurrPara As Integer = currPara
            If onlyFirstPara Then
                ' In first-paragraph mode, non-blank text of that one paragraph is returned
                ' straight away after the caret is restored.
                strList = GetParaText(-1)
                If strList.Trim.Length > 0 Then
                    SetPos(currList, currPara, currPosi)
                    Return strList
                End If
            Else
                ' movePage on the next page number returns the last paragraph of this page, or the
                ' last paragraph of the document on the final page; the caret then goes back to
                ' the page start.
                addcurrPara = movePage(pageNo + 1)
                SetPos(0, currPageNo, 0)
            End If

            If hasObjectInLine(-1) = True Then
                ' Selects from the page's first paragraph up to the paragraph before addcurrPara
                ' and reads it as text.
                SelectBlock(currPageNo, CInt(addcurrPara - 1))
            Else
                SelectBlock(currPageNo, CInt(addcurrPara - 1))
            End If
            strList = GetText(True)


            ' If nothing was read, the range is widened to addcurrPara + 1, but only when that
            ' paragraph is still on the same page.
            If strList.Trim.Length = 0 Then
                SetPos(currList, addcurrPara, 0)
                Dim nextPageNo As Integer = getPageNo()
                If pageNo = nextPageNo Then
                    SelectBlock(currPageNo, 0, CInt(addcurrPara + 1), 0)
                    strList = GetText(True)
                End If
            End If
            ' Still empty: with the caret back on its own paragraph, a line holding an object is
            ' read with GetFirstTextInTable, and only in first-paragraph mode.
            If strList.Trim.Length = 0 Then
                SetPos(currList, currPara, currPosi)
                If hasObjectInLine(-1) = True Then
                    If onlyFirstPara Then
                        strList = GetFirstTextInTable()
                    End If
                End If
            End If
            ' In first-paragraph mode only the first line of whatever was collected is kept.
            If onlyFirstPara And strList.Trim.Length > 0 Then
                strList = UtilString.splitContents(strList, vbNewLine, True)(0)
            End If

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw (ex)
        End Try

        ' The caret goes back to the paragraph start saved at the top on every path except a
        ' rethrown error.
        SetPos(currList, currPara, currPosi)

        ' Last fallback: the caret's own paragraph is selected and read.
        If strList.Length = 0 Then
            SelectBlock(currPara, currPara + 1)
            strList = GetText(True)
            SetPos(currList, currPara, currPosi)
        End If

        If strList Is Nothing Then
            Return ""
        End If
        Return strList
    End Function

    ''' <summary>
    ''' 현재 페이지를 삭제한다.
    ''' </summary>
    Public Sub removeCurrPage()
        ' Works out the paragraph range of the caret's page, selects it and deletes it.
        Dim pageNo As Integer = getPageNo()
        Dim currPara As Integer
        Dim lastPara As Integer = getLastPara()
        Dim delStart As Integer = (-1)
        Dim delEnd As Integer = lastPara
        Dim pageEndPara As Integer
        Dim currPage As Integer
        Dim currList As Integer
        ' The second GetPos output, the paragraph index, goes into currPage, and the third, the
        ' position, goes into currPara.
        GetPos(currList, currPage, currPara)

        Dim tempPageEndPara As Integer
        '시스템오류및 무한로프방지를위한 이동 횟수 제한 
        Dim checkCnt As Integer = 0
        ' When the caret is in a list other than 0, MoveLeft steps out until list 0 is reached, at
        ' most about 1000 times. The paragraph reached there becomes the starting paragraph.
        If currList > 0 Then
            Do While (1)
                GetPos(currList, tempPageEndPara, currPara)
                If currList = 0 Then
                    GetPos(currList, currPage, currPara)
                    Exit Do
                End If
                '입력조건 만족
                If checkCnt > 1000 Then : Exit Do : End If
                checkCnt = checkCnt + 1
                MoveLeft()
            Loop
            checkCnt = 0
        End If
        ' Walks backward: delStart becomes one past the first paragraph found on another page, or
        ' 0 at the document start.
        Do While (1)
            pageEndPara = GetPara()
            If pageEndPara = 0 Then
                delStart = 0
                Exit Do
            ElseIf pageNo <> getPageNo() Then
                delStart = pageEndPara + 1
                Exit Do
            End If
            '입력조건 만족
            If checkCnt > 1000 Then : Exit Do : End If
            checkCnt = checkCnt + 1
            MovePrevPara()
        Loop
        ' Returns to the starting paragraph before scanning forward for the page end.
        MovePos(0, currPage, 0)
        checkCnt = 0
        ' Walks forward: delEnd becomes one before the first paragraph on another page, or
        ' lastPara when the page runs to the end.
        Do While (1)
            pageEndPara = GetPara()
            If pageNo <> getPageNo() Then
                delEnd = pageEndPara - 1
                Exit Do
            ElseIf pageEndPara >= lastPara Then
                delEnd = lastPara
                Exit Do
            End If
            '입력조건 만족
            If checkCnt > 1000 Then : Exit Do : End If
            checkCnt = checkCnt + 1
            MoveNextPara()
        Loop
        ' Nothing is deleted when the range is a single paragraph or the backward scan hit its
        ' cap. Example: a page spanning paragraphs 5 to 9 in a 20-paragraph document selects from
        ' the start of 5 to the start of 10.
        If delStart >= 0 And delStart < delEnd Then
            If delEnd < lastPara Then
                SelectBlock(delStart, 0, delEnd + 1, 0)
            Else
                ' On the last page the selection starts one paragraph earlier when the page is not
                ' the first. When the page is also the first, the selection runs from paragraph 0
                ' to the end of lastPara.
                If delStart > 0 Then
                    SelectBlock(delStart - 1, delEnd)
                Else
                    SelectBlock(delStart, 0, delEnd, -1)
                End If
            End If
            Delete()
        End If
    End Sub

    ''' <summary>
    ''' 문서중 빈페이지를 제거 한다.
    ''' </summary>
    Public Sub removeBlankPage()
        ' Walks the document paragraph by paragraph, finds pages with no text, object or table
        ' control, and deletes their paragraph range.
        Dim pageNo, ocx_para, curr_page, ocx_list, ocx_sect, ocx_line, ocx_colm, lastpara As Integer
        Dim spara, epara, ocx_posi As Long
        Dim revis As Integer
        Dim pageText As String = ""

        pageNo = -1
        lastpara = -1
        Dim isBlank As Boolean = False
        Dim ctrlList As New List(Of HwpCtrlPos)
        ' Collects table control positions; a paragraph holding one counts as content even when it
        ' has no text.
        getTbCtrlPos(ctrlList, True)

        MovePos(3)
        ' Records the starting page; lastpara gets the starting paragraph index from the GetPos
        ' below.
        KeyIndicator(ocx_list, ocx_sect, pageNo, ocx_para, ocx_line, ocx_colm, revis, "")
        GetPos(spara, lastpara, ocx_posi)

        Do
            ' spara receives the list number and epara the paragraph index, matching the List/Para
            ' comparison below.
            GetPos(spara, epara, ocx_posi)


            KeyIndicator(ocx_list, ocx_sect, curr_page, ocx_para, ocx_line, ocx_colm, revis, "")
            ' A page change closes the previous page. isBlank is set True when content is seen, so
            ' False means that page had none.
            If curr_page <> pageNo Then
                If lastpara > 0 And curr_page > 0 And isBlank = False Then

                    ' The data and text are kept before deleting so the change can be undone if
                    ' real content was removed.
                    Dim first_data As String = GetData(False)

                    Dim first_text As String = GetText(False)
                    MoveParaEnd()
                    GetPos(spara, epara, ocx_posi)

                    ' Deletes from the end of the current paragraph to the start of the paragraph
                    ' where the empty page began.
                    SelectBlock(epara, ocx_posi, lastpara, 0)
                    Delete()

                    Dim later_text As String = GetText(False)

                    ' Newlines are ignored in the comparison, so the deletion stands only if it
                    ' removed line breaks or spaces. Example: "A", blank line, "B" becoming "A",
                    ' "B" keeps the same length and is kept.
                    If later_text.Replace(vbNewLine, "").Trim.Length <> first_text.Replace(vbNewLine, "").Trim.Length Then
                        SetData(first_data, False)
                    End If


                End If
                ' The paragraph where the page changed becomes the reference for the next page.
                lastpara = epara
                pageNo = curr_page

                isBlank = False
            End If
            ' Any text, an object in the line, or a matching table control marks the current page
            ' as having content.
            pageText = GetParaText(-1)
            If pageText.Trim.Length > 0 Then
                isBlank = True
            Else
                If hasObjectInLine(-1) Then
                    isBlank = True
                Else
                    For Each pos As HwpCtrlPos In ctrlList
                        If pos.List = spara And pos.Para = epara Then
                            isBlank = True
                            Exit For
                        End If
                    Next
                End If
            End If


            ' The walk ends once paragraph 0 is processed.
            If epara = 0 Then
                Exit Do
            End If
            MovePos(11)
            MovePos(6)

        Loop
    End Sub

    Public Sub ShowGuildLines()
        ' The engine property set is read, changed and assigned back so the control picks up the
        ' change.
        Dim set_ As HwpParameterSet = AxHwpCtrl1.EngineProperties
        set_.SetItem("ShowGuildLines", 1)
        AxHwpCtrl1.EngineProperties = set_

    End Sub

    Public Sub ShowCtrlMask()
        AxHwpCtrl1.Run("ViewOptionCtrlMark")

    End Sub

    '====================================================================================================================='
    '               하이라이트 배경색 제거
    '
    '=====================================================================================================================' 
    Public Sub removeAllColoring()

        ' Recolours the whole document with black text on white through rollOverSelection, then
        ' cancels the selection.
        SelectAll()
        rollOverSelection("ALL", RGB(0, 0, 0), RGB(255, 255, 255), False, False, True, "")
        HwpRun("Cancel")
    End Sub

    ''' <summary>
    ''' Converts plain text to HWP data in a temporary editor; any error is swallowed and "" is
    ''' returned.
    ''' </summary>
    Public Shared Function getHwpData(ByVal innn As String) As String
        Dim hwpData As String = ""
        Dim tempEditor As LEHwpEdit = Nothing
        Try

            tempEditor = New LEHwpEdit
            tempEditor.UtilHwp.InsertText(innn)
            hwpData = tempEditor.UtilHwp.GetData(False)
        Catch ex As Exception

        Finally
            If Not tempEditor Is Nothing Then
                ' The temporary editor is always disposed, whether conversion succeeded or not.
                tempEditor.Dispose()
            End If
        End Try
        Return hwpData

    End Function

    ''' <summary>
    ''' Reverse of getHwpData: HWP data in, plain text out, with "" returned on error.
    ''' </summary>
    Public Shared Function getHwpText(ByVal innn As String) As String
        Dim hwpTextData As String = ""
        Dim tempEditor As LEHwpEdit = Nothing
        Try
            tempEditor = New LEHwpEdit
            tempEditor.UtilHwp.SetData(innn, False)
            hwpTextData = tempEditor.UtilHwp.GetText(False)
        Catch ex As Exception

        Finally
            If Not tempEditor Is Nothing Then
                tempEditor.Dispose()
            End If
        End Try
        Return hwpTextData

    End Function

    ''' <summary>
    ''' Appends HWP data to oriHwpData in a temporary editor and writes the result back through
    ''' ByRef.
    ''' </summary>
    Public Shared Sub appendHwpData(ByRef oriHwpData As String, ByVal addHwpData As String)
        Dim tempEditor As LEHwpEdit = Nothing
        Try
            Dim hwpText As String = ""
            tempEditor = New LEHwpEdit
            tempEditor.UtilHwp.SetData(oriHwpData, False)
            hwpText = tempEditor.UtilHwp.GetText(False)
            tempEditor.UtilHwp.MoveToEnd()
            ' A line break is added only when the last paragraph has text or an object, so
            ' appending after an empty trailing paragraph adds no extra blank line.
            If Not tempEditor.UtilHwp.GetParaText(-1).Trim.Length = 0 OrElse tempEditor.UtilHwp.hasObjectInLine(-1) Then
                tempEditor.UtilHwp.MoveParaEnd()
                tempEditor.UtilHwp.InsertText(vbNewLine)
            End If
            tempEditor.UtilHwp.InsertData(addHwpData)
            ' oriHwpData is assigned only after all steps succeed; on an error it is unchanged and
            ' the error reaches the caller.
            oriHwpData = tempEditor.UtilHwp.GetData(False)

        Catch ex As Exception
            Throw

        Finally
            If Not tempEditor Is Nothing Then
                tempEditor.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as appendHwpData, but the addition is inserted as plain text.
    ''' </summary>
    Public Shared Sub appendText(ByRef oriHwpData As String, ByVal addText As String)
        Dim tempEditor As LEHwpEdit = Nothing
        Try
            Dim hwpText As String = ""
            tempEditor = New LEHwpEdit
            tempEditor.UtilHwp.SetData(oriHwpData, False)
            hwpText = tempEditor.UtilHwp.GetText(False)
            tempEditor.UtilHwp.MoveToEnd()
            If Not tempEditor.UtilHwp.GetParaText(-1).Trim.Length = 0 OrElse tempEditor.UtilHwp.hasObjectInLine(-1) Then
                tempEditor.UtilHwp.MoveParaEnd()
                tempEditor.UtilHwp.InsertText(vbNewLine)
            End If
            tempEditor.UtilHwp.InsertText(addText)
            oriHwpData = tempEditor.UtilHwp.GetData(False)

        Catch ex As Exception
            Throw

        Finally
            If Not tempEditor Is Nothing Then
                tempEditor.Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Loads the data into a temporary editor and saves it to filePath. Returns False when the
    ''' thread is interrupted or aborted; other errors are rethrown.
    ''' </summary>
    Public Shared Function SaveAs(ByVal hwpData As String, ByVal filePath As String) As Boolean
        Dim rtnValue As Boolean = False
        rtnValue = False
        Dim tempEditor As LEHwpEdit = Nothing
        Try
            tempEditor = New LEHwpEdit
            tempEditor.UtilHwp.SetData(hwpData, False)
            rtnValue = tempEditor.UtilHwp.SaveAs(filePath)
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw (ex)
        Finally
            If Not tempEditor Is Nothing Then
                tempEditor.Dispose()
            End If
        End Try
        Return rtnValue

    End Function

    ''' <summary>
    ''' 적용할 개정마크형태를 정의합니다.
    ''' </summary>
    ''' <param name="markType">개정마크형태를 지정합니다.</param>
    ''' <param name="subText">개정이유</param>
    Public Sub setRevisionDef(ByVal markType As RevsionMarkType, Optional ByVal subText As String = Nothing)
        ' Without a control the call does nothing.
        If AxHwpCtrl1 Is Nothing Then
            Return
        End If
        Dim action_id As String = "InsertRevision"
        ' Maps each mark type to its action name; a value with no case keeps "InsertRevision".
        Select Case markType

            Case RevsionMarkType.ATTACH
                action_id = "InsertRevisionAttach"
            Case RevsionMarkType.CLIPPING
                action_id = "InsertRevisionClipping"
            Case RevsionMarkType.DELETE
                action_id = "InsertRevisionDelete"
            Case RevsionMarkType.HYPER_LINK
                action_id = "InsertRevisionHyperlink"
            Case RevsionMarkType.INSERT
                action_id = "InsertRevisionInsert"
            Case RevsionMarkType.MOVE_LEFT
                action_id = "InsertRevisionLeftMove"
            Case RevsionMarkType.LINE
                action_id = "InsertRevisionLine"
            Case RevsionMarkType.LINE_ATTACH
                action_id = "InsertRevisionLineAttach"
            Case RevsionMarkType.LINE_INSERT
                action_id = "InsertRevisionLineInsert"
            Case RevsionMarkType.LINE_LINK
                action_id = "InsertRevisionLineLink"
            Case RevsionMarkType.LINE_SEPARATE
                action_id = "InsertRevisionLineSeparate"
            Case RevsionMarkType.LINE_TRANSFER
                action_id = "InsertRevisionLineTransfer"
            Case RevsionMarkType.TRANSFER_SPLIT
                action_id = "InsertRevisionLineTransferSplit"
            Case RevsionMarkType.PRAISE
                action_id = "InsertRevisionPraise"
            Case RevsionMarkType.RIGHT_MOVE
                action_id = "InsertRevisionRightMove"
            Case RevsionMarkType.SAW_TOOTH
                action_id = "InsertRevisionSawTooth"
            Case RevsionMarkType.SIMPLE_CHANGE
                action_id = "InsertRevisionSimpleChange"
            Case RevsionMarkType.SPACE
                action_id = "InsertRevisionSpace"
            Case RevsionMarkType.SYMBOL
                action_id = "InsertRevisionSymbol"
            Case RevsionMarkType.THINKING
                action_id = "InsertRevisionThinking"
            Case RevsionMarkType.TRANSFER
                action_id = "InsertRevisionTransfer"
            Case RevsionMarkType.TRANSFERSPLIT
                action_id = "InsertRevisionTransferSplit"
        End Select
        Dim action As HWPCONTROLLib.DHwpAction = AxHwpCtrl1.CreateAction(action_id)
        Dim params As HWPCONTROLLib.DHwpParameterSet = action.CreateSet()
        action.GetDefault(params)
        ' The mark type's numeric value also goes in as SignType; SubText is set only when given.
        params.SetItem("SignType", CType(markType, RevsionMarkType))
        If Not subText Is Nothing Then
            params.SetItem("SubText", subText)
        End If
        action.Execute(params)
        params = Nothing
        action = Nothing
    End Sub

    Public Sub ConvertToHangul()
        Try
            ' The clipboard is cleared before the conversion action runs.
            Clipboard.Clear()
            AxHwpCtrl1.Run("ConvertToHangul")
            Dim hwpAct As HwpAction = CType(AxHwpCtrl1.CreateAction("ConvertToHangul"), HwpAction)
            Dim hwpPset As HwpParameterSet = CType(AxHwpCtrl1.CreateSet("ConvertToHangul"), HwpParameterSet)
            hwpAct.Execute(hwpPset)

        Catch ex As Exception
            UtilLog.DateLog(" [ ConvertToHangul ERROR]" & ex.Message)

        End Try
    End Sub


    '문서를 이미지로 저장합니다.
    Public Sub createImage(ByVal file_path As String)
        ' Copies the current document into a temporary editor and resizes the page to hold it all
        ' on one page, then saves that page as an image.
        Dim hwp_ctrl As New LEHwpEdit
        Try

            Dim pageLeft As Integer
            Dim pageRight As Integer
            Dim pageTop As Integer
            Dim pageBottom As Integer
            Dim pageHead As Integer
            Dim pageFoot As Integer
            Dim pageGutter As Integer
            Dim pageWidth As Integer
            Dim pageHeight As Integer
            getPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, pageWidth, pageHeight)


            ' Only this width is carried over from the current document; the other size values are
            ' replaced by the template's below.
            Dim imageWidth As Integer = (pageWidth - pageRight - pageTop)

            ' Opens the template file from the document folder in edit mode and inserts the
            ' current document's data after a line break.
            hwp_ctrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.IMG_CUT), OpenModeType.modeEditMode, False)
            hwp_ctrl.UtilHwp.InsertText(vbNewLine)
            hwp_ctrl.UtilHwp.InsertData(GetData(True))
            hwp_ctrl.UtilHwp.getPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, pageWidth, pageHeight)
            hwp_ctrl.UtilHwp.setPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, imageWidth, pageHeight, -1L)


            ' Starts from a height of one page times the page count so all content can fit on one
            ' page.
            pageHeight = pageHeight * hwp_ctrl.UtilHwp.PageCount
            hwp_ctrl.UtilHwp.setPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, imageWidth, pageHeight, -1L)

            Dim checkCnt As Integer = 0

            ' If everything fits, the height shrinks in steps of 100 until content spills onto a
            ' second page. Otherwise it grows until one page holds it. Each direction is capped at
            ' about 10,000 steps.
            If hwp_ctrl.UtilHwp.PageCount = 1 Then
                Do While (1)

                    pageHeight = pageHeight - 100
                    hwp_ctrl.UtilHwp.setPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, imageWidth, pageHeight, -1L)
                    If checkCnt > 10000 Then
                        Exit Do
                    End If
                    checkCnt = checkCnt + 1

                    If hwp_ctrl.UtilHwp.PageCount <> 1 Then
                        Exit Do
                    End If
                Loop
            Else
                Do While (1)
                    pageHeight = pageHeight + 100
                    hwp_ctrl.UtilHwp.setPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, imageWidth, pageHeight, -1L)
                    If checkCnt > 10000 Then
                        Exit Do
                    End If
                    checkCnt = checkCnt + 1

                    If hwp_ctrl.UtilHwp.PageCount = 1 Then
                        Exit Do
                    End If
                Loop
            End If
            ' Adding back one step gives a height that holds the content on one page. Example:
            ' shrinking until two pages appear, then adding 100, returns to the last height that
            ' held everything.
            pageHeight = pageHeight + 100
            hwp_ctrl.UtilHwp.setPageSizeInfo(pageLeft, pageRight, pageTop, pageBottom, pageHead, pageFoot, pageGutter, imageWidth, pageHeight, -1L)


            ' Errors are logged, and the temporary editor is disposed in every case.
            hwp_ctrl.UtilHwp.CreatePageImage(file_path)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            hwp_ctrl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 문서를 이미지로 저장합니다.
    ''' </summary>
    ''' <param name="file_path">저장할 파일 경로</param>
    ''' <returns>성공 유무</returns>
    Public Function CreatePageImage(ByVal file_path As String) As Boolean
        If AxHwpCtrl1 Is Nothing Then
            Return False
        End If
        ' Returns False without a control; otherwise the control's CreatePageImage result is
        ' returned, with fixed arguments and gif output.
        Return AxHwpCtrl1.CreatePageImage(file_path, 0, 96, 24, "gif")

    End Function


    ''' <summary>
    ''' 문서찾기(HWP를 찾기위한 로직으로 한글스펙이강함)
    ''' </summary>
    ''' <param name="find_parm">찾을 문자열</param>
    Public Function BEG_FIND(ByRef find_parm As ocx_act_t, Optional ByVal find_drct As SEARCH_DIRECTION = SEARCH_DIRECTION.down) As Boolean

        Dim rtn_bool As Boolean = False

        Try
            Cancel()
            ' The loop runs at most once; an empty find_text skips it and returns False.
            Do While find_parm.find_text.Length() > 0

                Dim find_key As String
                Dim find_direct As Integer

                ' The direction value is 1 for SEARCH_DIRECTION.up and 0 otherwise.
                If find_drct = SEARCH_DIRECTION.up Then
                    find_direct = 1
                    find_key = "BackwardFind"
                    find_key = "DocFindInit"
                Else
                    find_key = "ForwardFind"
                    find_key = "DocFindInit"
                    find_direct = 0
                End If

                Dim hact As HwpAction
                Dim parm As HwpParameterSet

                hact = AxHwpCtrl1.CreateAction(find_key)
                parm = CType(hact.CreateSet(), HwpParameterSet)
                hact.GetDefault(parm)

                ' The search is case-insensitive and uses regular expressions; replacement is off
                ' and messages are suppressed.
                parm.SetItem("FindString", find_parm.find_text)
                parm.SetItem("MatchCase", 0)
                parm.SetItem("AllWordForms", 0)
                parm.SetItem("SeveralWords", 0)
                parm.SetItem("UseWildCards", 0)
                parm.SetItem("WholeWordOnly", 0)
                parm.SetItem("ReplaceMode", 0)
                parm.SetItem("IgnoreFindString", 0)
                parm.SetItem("IgnoreReplaceString", 1)
                parm.SetItem("FindType", 1)
                parm.SetItem("IgnoreMessage", 1)
                parm.SetItem("Direction", find_direct)
                parm.SetItem("FindRegExp", 1)

                hact.Execute(parm)

                ' The action and parameter set go back to the caller through find_parm so the same
                ' search can be continued.
                find_parm.hact = hact
                find_parm.parm = parm

                rtn_bool = True
                Exit Do
            Loop

        Catch ex As Exception
            ' Errors are logged and False is returned.
            UtilLog.DateLog("FIND_TEXT() FAIL", ex)
        End Try

        Return rtn_bool
    End Function


    ''' <summary>
    ''' 빈문단을 삭제한다.
    ''' </summary>
    Public Sub DELETE_BLNK_PARA(Optional ByVal list As Integer = 0)

        Dim posi_st As ocx_posi_t
        Dim posi_vw As ocx_posi_t
        Dim posi_fh As ocx_posi_t

        Dim posi_ln As Integer
        Dim posi_doc As ocx_posi_t
        Dim turn As Long

        ' SHOW_CTRL returns the previous setting, which is restored at the end.
        turn = SHOW_CTRL(True)

        ' If the document end is in a different list than the requested one, the caret moves to
        ' the end of the requested list's first paragraph instead.
        MOVE_DOC_END(True, posi_doc)
        If posi_doc.list <> list Then
            SetPos(list, 0, 0)
            MOVE_PARA_END(True, posi_doc)
        End If

        posi_fh.list = posi_doc.list
        posi_fh.para = GET_LAST_PARA(posi_fh.list)
        posi_fh.posi = GET_LAST_POSI(posi_fh.list, posi_fh.para)

        posi_ln = 0
        MOVE_PARA_BEG(True, posi_st)
        MOVE_PARA_END(True, posi_vw)
        Dim last_pos_st As ocx_posi_t = posi_st
        Dim last_pos_fh As ocx_posi_t = posi_vw
        ' Continues while the start and end positions of the current paragraph match, up to 100
        ' rounds, pressing DeleteBack each time.
        Do While posi_st.posi = posi_vw.posi And posi_ln < 100

            If CInt(posi_vw.posi - posi_st.posi) <= 1 Then
                HwpRun("DeleteBack")
            End If
            MOVE_PARA_BEG(True, posi_st)
            MOVE_PARA_END(True, posi_vw)
            ' If neither position changed after a round, deleting made no progress and the loop
            ' stops.
            If posi_st.list = last_pos_st.list And posi_st.para = last_pos_st.para And posi_st.posi = last_pos_st.posi And _
                posi_vw.list = last_pos_fh.list And posi_vw.para = last_pos_fh.para And posi_vw.posi = last_pos_fh.posi Then

                Exit Do
            Else
                last_pos_st = posi_st
                last_pos_fh = posi_vw
            End If

            posi_ln = posi_ln + 1
        Loop

        turn = SHOW_CTRL(turn)

    End Sub

    ''' <summary>
    ''' 파일내 필드/북마크/앵커/책갈피 등의 컨트롤 데이터 삭제
    ''' </summary>
    Public Sub DELETE_UNRD_OBJS()

        ' Delegates the removal to _DELETE_UNRD_OBJS.
        _DELETE_UNRD_OBJS()
    End Sub

    ''' <summary>
    ''' 문서찾기를 종료한다.
    ''' </summary>
    Public Function END_FIND() As Boolean

        Dim rtn_bool As Boolean = False

        Try
            ' Cancels any selection and runs DocFindEnd to close a session opened by BEG_FIND.
            Cancel()
            Dim hact As HwpAction
            Dim parm As HwpParameterSet

            hact = AxHwpCtrl1.CreateAction("DocFindEnd")
            parm = CType(hact.CreateSet(), HwpParameterSet)
            hact.Execute(parm)
        Catch ex As Exception
            UtilLog.DateLog("FIND_END() FAIL", ex)
        End Try
        ' Returns False in every case; errors are only logged.
        Return rtn_bool
    End Function

End Class
