' Wraps the embedded HWP control AxHwpCtrl1 with helpers for cursor positions, page setup,
' detecting objects near a paragraph, deleting blank lines, character colour, tables and fields.
' Most methods either run one named action through Run, or build an action with
' CreateAction/CreateSet, fill it with GetDefault, override a few items and call Execute, so any
' item not set keeps the control's default. Positions are (list, paragraph, position) triples read
' and written through GetPos/SetPos. Many helpers move the live cursor as a side effect, so
' callers must re-position afterwards if needed. Table helpers guarded by ParentCtrl act only when
' its ctrlid is "tbl".
Imports AxHWPCONTROLLib
Imports LawEditor.FrameWork.Com.Utils
Imports System.Runtime.InteropServices

Partial Public NotInheritable Class UtilHwpCtrl
    '등록양식문서 내용을 지정한 위치로 이동후 해당 테이블의 목록에 대한 페이지 설정
    ''' <summary>
    ''' Moves the cursor to the given list, paragraph and position, then applies the stored
    ''' template page settings there. Returns True once the action has executed.
    ''' </summary>
    Public Function SetPagedefFromTempletDoc(Optional ByVal nList As Integer = -1, Optional ByVal nPara As Integer = -1, Optional ByVal nPos As Integer = -1) As Boolean
        ' Returns False without touching the cursor only when all three coordinates are -1 or
        ' below; one non-negative value is enough to go on, e.g. (-1, 3, -1) is passed to SetPos
        ' as given.
        If nList <= -1 AndAlso nPara <= -1 AndAlso nPos <= -1 Then Return False

        Try
            AxHwpCtrl1.SetPos(nList, nPara, nPos)

            Dim HAction As HWPCONTROLLib.DHwpAction = AxHwpCtrl1.CreateAction("PageSetup")
            ' The "PageSetup" action takes a "SecDef" set; GetDefault fills it from the current
            ' settings so only the items set below change.
            Dim HParamSet As HWPCONTROLLib.DHwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")

            HAction.GetDefault(HParamSet)
            HParamSet.SetItem("ApplyTo", 2)
            Dim HParamPageDefSet As HWPCONTROLLib.DHwpParameterSet
            ' The margins belong to the nested "PageDef" set, not to the outer SecDef set, which
            ' gets its own ApplyTo value above.
            HParamPageDefSet = HParamSet.CreateItemSet("PageDef", "PageDef")
            With HParamPageDefSet
                ' Each length in _DefaultTempletPageDef is scaled by MMTOHWPUNIT before it is
                ' passed; GutterType, ApplyTo and ApplyClass are passed through unscaled.
                .SetItem("LeftMargin", _DefaultTempletPageDef.LeftMargin * MMTOHWPUNIT)
                .SetItem("RightMargin", _DefaultTempletPageDef.RightMargin * MMTOHWPUNIT)
                .SetItem("TopMargin", _DefaultTempletPageDef.TopMargin * MMTOHWPUNIT)
                .SetItem("BottomMargin", _DefaultTempletPageDef.BottomMargin * MMTOHWPUNIT)
                .SetItem("HeaderLen", _DefaultTempletPageDef.HeaderLen * MMTOHWPUNIT)
                .SetItem("FooterLen", _DefaultTempletPageDef.FooterLen * MMTOHWPUNIT)
                .SetItem("GutterLen", _DefaultTempletPageDef.GutterLen * MMTOHWPUNIT)
                .SetItem("GutterType", _DefaultTempletPageDef.GutterType)
                .SetItem("ApplyTo", _DefaultTempletPageDef.ApplyTo)
                .SetItem("ApplyClass", _DefaultTempletPageDef.ApplyClass)
            End With
            HAction.Execute(HParamSet)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when getImgCtrlPos adds at least one entry to a fresh list; unlike
    ''' hasObjectInLine, no paragraph filter is applied here. Thread interrupt and abort exceptions
    ''' are swallowed and give False; other exceptions are rethrown.
    ''' </summary>
    Public Function hasImageObjectInLine() As Boolean
        Try
            Dim imgCtrlPos As New List(Of HwpCtrlPos)
            getImgCtrlPos(imgCtrlPos, False)
            If imgCtrlPos.Count > 0 Then Return True
        Catch e As System.Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks tables, then images, then equations, all appended to one list, and stops at the first
    ''' kind that adds any entry. eqedScript is only passed through to getEqedCtrlPos. No exception
    ''' handling here.
    ''' </summary>
    Public Function hasObject() As Boolean
        hasObject = False

        Dim eqedScript As List(Of String) = Nothing
        Dim eqedCtrlPos As List(Of HwpCtrlPos) = Nothing

        eqedScript = New List(Of String)
        eqedCtrlPos = New List(Of HwpCtrlPos)
        getTbCtrlPos(eqedCtrlPos, True)
        If eqedCtrlPos.Count > 0 Then
            hasObject = True
        Else
            ' The list is still empty when this branch is reached, so the count tested next
            ' reflects images only.
            getImgCtrlPos(eqedCtrlPos, False)
            If eqedCtrlPos.Count > 0 Then
                hasObject = True
            Else
                getEqedCtrlPos(eqedCtrlPos, eqedScript, True)
                If eqedCtrlPos.Count > 0 Then
                    hasObject = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' 테이블 또는 이미지 또는 수식컨트롤이 존재하는지 검사
    ''' </summary>
    ''' <param name="nPara">검사할 문단번호</param>
    Public Function hasObjectInLine(Optional ByVal nPara As Integer = -1) As Boolean
        ' Collects tables, images and equations into one list and returns True when any entry has
        ' Para equal to nPara and List 0. A negative nPara is replaced by the cursor's paragraph;
        ' the list number read with it is not used, so the match always requires List 0. Thread
        ' interrupt or abort gives False.
        Try
            Dim eqedScript As New List(Of String)
            Dim eqedCtrlPos As New List(Of HwpCtrlPos)
            Dim nList, nPos As Integer
            If nPara < 0 Then GetPos(nList, nPara, nPos)


            getTbCtrlPos(eqedCtrlPos, True)
            getImgCtrlPos(eqedCtrlPos, False)
            getEqedCtrlPos(eqedCtrlPos, eqedScript, True)


            For Each ctrlPos As HwpCtrlPos In eqedCtrlPos
                If ctrlPos.Para = nPara And ctrlPos.List = 0 Then Return True
            Next
        Catch e As System.Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function

    Public Sub DeleteCrLf(Optional ByVal deleteAny As Boolean = False)
        '현재커서가 있는 문단의 문자열을 구하여 문자열이 존재하지 않으면(\r\n제외)
        Dim tmpStr As String
        Dim para As Integer

        ' The paragraph counts as blank when the text from GetParaText(-1) is empty after Trim;
        ' deleteAny deletes it regardless of content.
        tmpStr = GetParaText(-1)
        ' Literals passed to the ByRef list and pos parameters become temporaries, so only para is
        ' read back.
        GetPos(0, para, 0)
        If tmpStr.Trim.Length = 0 Or deleteAny Then
            '문단길이가 0이면
            SelectBlock(para, 0, para + 1, 0)
            Delete()
            SetPos(0, para, 0)
        End If
    End Sub

    Public Sub DeleteBlankPara()
        ' The two arguments bind to the (Integer, Boolean) overload: InsertCrLf 0 and LineUp True
        ' walk upward deleting empty lines, then after moving to the next paragraph LineUp False
        ' walks downward. No line breaks are re-inserted because InsertCrLf is 0.
        DeleteCrLf(0, True)
        MovePos(MOVE_POS_E.moveNextPara)
        DeleteCrLf(0, False)
    End Sub

    ''' <summary>
    ''' Removes consecutive empty lines around the cursor, upward when LineUp is True, downward
    ''' otherwise, then inserts InsertCrLf line breaks. It stops at a paragraph with text, next to a
    ''' table, image or equation, when the second value reported by KeyIndicator changes, when a
    ''' deletion removes more than whitespace, after the deletion cap, or at paragraph 0 when going
    ''' up.
    ''' </summary>
    Public Sub DeleteCrLf(ByVal InsertCrLf As Integer, Optional ByVal LineUp As Boolean = False)
        Dim curList, curPara, curPos, endPara As Integer
        Dim nList, nPara, nPos As Integer
        Dim nRow As Integer = 0
        Dim tmpStr As String = ""
        Dim idx, col, row, sRow As Integer
        Dim eqedCtrlPos As New List(Of HwpCtrlPos)
        Dim eqedScript As New List(Of String)

        ' This first collection only decides whether the object check inside the loop is needed at
        ' all.
        getTbCtrlPos(eqedCtrlPos, True)
        getImgCtrlPos(eqedCtrlPos, False)
        getEqedCtrlPos(eqedCtrlPos, eqedScript, True)

        Dim fld As String = ""
        ' The second value reported here is kept in idx and compared after each move with the same
        ' value in endPara.
        KeyIndicator(sRow, idx, row, col, curPos, curPara, curList, fld)


        Try
            AxHwpCtrl1.Run("Cancel")
            '문단의 내용이 존재하거나 테이블 및 이미지 컨트롤이 존재하면 리턴
            If GetParaText(-1).Trim.Length > 0 OrElse hasObjectInLine(-1) = True Then Return


            Do While True
                '문단을 위로 올림
                If LineUp Then MoveLineUp()

                '문단선두로 이동
                MoveParaBegin()
                '문단의 문자열을 구함
                GetTextPara(tmpStr)

                If tmpStr.Trim = "" Then
                    '테이블 및 이미지 컨트롤이 존재하면 리턴
                    If eqedCtrlPos.Count > 0 Then
                        eqedCtrlPos = New List(Of HwpCtrlPos)
                        Dim haveObject As Boolean = False
                        getTbCtrlPos(eqedCtrlPos, True)
                        getImgCtrlPos(eqedCtrlPos, False)
                        getEqedCtrlPos(eqedCtrlPos, eqedScript, True)

                        GetPos(nList, nPara, nPos)
                        For Each ctrlPos As HwpCtrlPos In eqedCtrlPos
                            Dim nearPara As Integer = nPara
                            If LineUp Then nearPara -= 1 Else nearPara += 1
                            If ctrlPos.List = nList And (ctrlPos.Para = nearPara Or ctrlPos.Para = nPara) Then
                                haveObject = True
                                Return
                            End If
                        Next
                    End If

                    KeyIndicator(sRow, endPara, row, col, curPos, curPara, curList, fld)

                    ' A changed value between the first and this call ends the loop before
                    ' anything is deleted.
                    If idx <> endPara Then
                        Return
                    End If

                    Dim memdata, orgText, newText As String
                    ' memdata is a snapshot from GetData(False); SetData(memdata, False) puts it
                    ' back to undo the DeleteLine below.
                    memdata = GetData(False)
                    '현재 문단의 단어수 구하기 - 이전 문단을 한줄더 이동해 보고 문단의 변화가 없으면 이전 문단으로 복귀
                    orgText = GetText(False)
                    DeleteLine()
                    '현재 문단의 단어수 구하기 - 이전 문단을 한줄더 이동해 보고 문단의 변화가 없으면 이전 문단으로 복귀
                    newText = GetText(False)

                    '이전문단값과 같으면 먼저 옮기기전 문단으로 복귀
                    If newText.Replace(vbCrLf, "").Trim.Length <> orgText.Replace(vbCrLf, "").Trim.Length Then
                        SetData(memdata, False)
                        Return
                    End If

                    GetPos(nList, nPara, nPos)

                    ' nRow counts kept deletions and is tested after the deletion, so the loop
                    ' ends after at most 102 deleted lines.
                    If nRow > 100 Then
                        Return
                    End If
                    nRow += 1

                    ' Going up from paragraph 0 there is nowhere further to move, so the walk
                    ' ends.
                    If LineUp And nPara < 1 Then Return
                Else
                    Return
                End If
            Loop
        Catch e As System.Threading.ThreadInterruptedException
        Catch e As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' Always leaves the cursor at the paragraph end when walking up or at its start
            ' otherwise, then inserts the breaks; an InsertCrLf of 0 or less inserts none.
            If LineUp Then
                MoveParaEnd()
            Else
                MoveParaBegin()
            End If

            For i As Integer = 1 To InsertCrLf
                InsertText(vbCrLf)
            Next
        End Try
    End Sub

    Public Sub InsertColorText(ByVal strData As String, ByVal textColor As Long)
        ' The CharShape action with only TextColor overridden sets the colour at the cursor, then
        ' the InsertText action types strData in that colour; no step here resets the colour
        ' afterwards.
        Dim HwpActionBlockBold As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("CharShape")

        Dim HwpParamSetBlockBold As HWPCONTROLLib.HwpParameterSet = HwpActionBlockBold.CreateSet()
        HwpActionBlockBold.GetDefault(HwpParamSetBlockBold)

        HwpParamSetBlockBold.SetItem("TextColor", textColor)

        HwpActionBlockBold.Execute(HwpParamSetBlockBold)

        Dim HwpActionBlockFillColor As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("InsertText")

        Dim HwpParamSetBlockFill As HWPCONTROLLib.HwpParameterSet = HwpActionBlockFillColor.CreateSet()
        HwpActionBlockFillColor.GetDefault(HwpParamSetBlockFill)

        HwpParamSetBlockFill.SetItem("Text", strData)

        HwpActionBlockFillColor.Execute(HwpParamSetBlockFill)
    End Sub
    ''' <summary>
    ''' 선택범위의 폰트색을 변경
    ''' </summary>
    ''' <param name="textColor">Macro 컬러 Long값</param>
    ''' <remarks></remarks>
    Public Sub InsertColor(ByVal textColor As Long)
        ' Same CharShape step that InsertColorText uses before typing; textColor is passed through
        ' unchanged as the TextColor item.
        Dim HwpActionBlockBold As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("CharShape")
        Dim HwpParamSetBlockBold As HWPCONTROLLib.HwpParameterSet = HwpActionBlockBold.CreateSet()

        HwpActionBlockBold.GetDefault(HwpParamSetBlockBold)
        HwpParamSetBlockBold.SetItem("TextColor", textColor)
        HwpActionBlockBold.Execute(HwpParamSetBlockBold)

    End Sub

    '블록 선택
    Public Function SelectText(ByVal spara As Integer, ByVal spos As Integer, ByVal epara As Integer, ByVal epos As Integer) As Boolean
        ' Takes no list argument, so the range is given only as paragraph and position pairs.
        Return AxHwpCtrl1.SelectText(spara, spos, epara, epos)
    End Function

    '현재 커서가 위치한 문단 선택
    Public Function SelectPara() As Boolean
        ' Moving to the paragraph end first makes GetPos report the end position; the cursor is
        ' left there after the selection.
        MoveParaEnd()
        Dim nList, nPara, nPos As Integer
        nList = 0
        nPos = 0
        GetPos(nList, nPara, nPos)
        Return AxHwpCtrl1.SelectText(nPara, 0, nPara, nPos)
    End Function

    '현재 커서가 위치한 셀의 문단선택
    Public Function SelectCellParas() As Boolean
        ' Walks forward paragraph by paragraph while the list stays the same and the paragraph
        ' number still changes, keeping the last paragraph of the starting list. Example: start in
        ' paragraph 3 of a cell holding paragraphs 3 to 5; the walk ends with cPara 5 and
        ' paragraphs 3 through the end of 5 are selected. Selection begins at the cursor's
        ' paragraph, not necessarily the cell's first.
        Dim clist, cPara As Integer
        Dim nPos As Integer
        Dim tmpoList, tmpoPara, nList, nPara As Integer
        '시작 문단번호 및 pos 정보를 구한다.
        GetPos(nList, nPara, 0)
        tmpoList = nList
        tmpoPara = nPara
        Do
            clist = tmpoList
            cPara = tmpoPara
            MoveNextPara()
            GetPos(tmpoList, tmpoPara, 0)
        Loop While clist = tmpoList AndAlso cPara <> tmpoPara
        tmpoList = clist
        tmpoPara = cPara

        ' A single paragraph is selected through SelectPara; a last paragraph before the start
        ' returns False.
        If tmpoList = nList And tmpoPara = nPara Then
            SetPos(nList, nPara, 0)
            Return SelectPara()
        ElseIf tmpoPara > nPara Then
            SetPos(nList, tmpoPara, 0)
            MoveParaEnd()
            GetPos(nList, tmpoPara, nPos)
            AxHwpCtrl1.SelectText(nPara, 0, tmpoPara, nPos)
            Return True
        End If
        Return False
    End Function

    '문단번호 얻기
    Public Function GetPara() As Integer
        ' List and position are read but discarded; only the paragraph number is returned.
        Dim nPara, nList, nPos As Integer
        nPara = 0
        nList = 0
        nPos = 0
        AxHwpCtrl1.GetPos(nList, nPara, nPos)
        Return nPara
    End Function

    '문단 끝 Pos 얻기
    Public Function getEndPos() As Integer
        ' Saves the position, moves to the paragraph end to read its offset, then restores the
        ' cursor. oList and oPara are overwritten by the second GetPos, so the restore relies on
        ' MoveParaEnd staying in the same paragraph.
        Dim nEndPos, oList, oPara, oPos As Integer
        AxHwpCtrl1.GetPos(oList, oPara, oPos)
        MoveParaEnd()
        AxHwpCtrl1.GetPos(oList, oPara, nEndPos)
        AxHwpCtrl1.SetPos(oList, oPara, oPos)
        Return nEndPos
    End Function

    '목록번호 얻기 
    Public Function GetList() As Integer
        Dim nList, nPara, nPos As Integer
        nList = 0
        nPara = 0
        nPos = 0
        AxHwpCtrl1.GetPos(nList, nPara, nPos)
        Return nList
    End Function

    '커서 위치 얻기 
    Public Sub GetPos(ByRef posi As ocx_posi_t)
        ' The structure is ByRef, so its list, para and posi fields are filled in the caller's
        ' copy.
        GetPos(posi.list, posi.para, posi.posi)
    End Sub

    Public Sub GetPos(ByRef list As Integer, ByRef para As Integer, Optional ByRef pos As Integer = 0)
        AxHwpCtrl1.GetPos(list, para, pos)
    End Sub

    '커서 위치 얻기 
    Public Function GetPos() As Integer
        ' Returns only the offset within the paragraph; list and paragraph are discarded.
        Dim list, para, pos As Integer
        AxHwpCtrl1.GetPos(list, para, pos)
        Return pos
    End Function

    '테이블 생성 
    Public Sub InsertTable(ByVal sTableName As String, ByVal nRows As Integer, ByVal nCols As Integer)
        ' Every row gets height 282 and every column width 4500; the TableProperties set is
        ' created but left at its defaults. After Execute, SetCurFieldName applies sTableName at
        ' the current position.
        Dim HwpActionMakeTable As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("TableCreate")
        Dim HwpParamSetCreateTable As HWPCONTROLLib.HwpParameterSet = HwpActionMakeTable.CreateSet()
        HwpActionMakeTable.GetDefault(HwpParamSetCreateTable)

        Dim HwpParamArrayWidth As HWPCONTROLLib.DHwpParameterArray
        HwpParamArrayWidth = HwpParamSetCreateTable.CreateItemArray("ColWidth", nCols)
        Dim HwpParamArrayHeight As HWPCONTROLLib.DHwpParameterArray
        HwpParamArrayHeight = HwpParamSetCreateTable.CreateItemArray("RowHeight", nRows)

        HwpParamSetCreateTable.SetItem("Rows", nRows)
        HwpParamSetCreateTable.SetItem("Cols", nCols)
        HwpParamSetCreateTable.CreateItemSet("TableProperties", "Table")

        Dim i, j As Integer
        ' As in the overload below, the width and height arrays are created after
        ' GetDefault.
        For i = CInt(0) To nRows - 1 Step 1
            HwpParamArrayHeight.SetItem(i, 282)
        Next i

        For j = CInt(0) To nCols - 1 Step 1
            HwpParamArrayWidth.SetItem(j, 4500)
        Next j
        HwpActionMakeTable.Execute(HwpParamSetCreateTable)
        AxHwpCtrl1.SetCurFieldName(sTableName)
    End Sub

    Public Sub InsertTable(ByVal sTableName As String, ByVal nRows As Integer, ByVal nCols As Integer, ByVal nDefRowHeight As Integer, ByVal nDefColWidth As Integer)
        ' Repeats nDefColWidth for every column, e.g. nCols 3 and 1000 give [1000, 1000, 1000],
        ' and delegates with TreatAsChar False and PageBreak 2.
        Dim widths As New List(Of Integer)
        For i As Integer = 0 To nCols - 1
            widths.Add(nDefColWidth)
        Next i
        InsertTable(sTableName, nRows, nCols, nDefRowHeight, widths, False, 2)
    End Sub

    '테이블 생성
    Public Sub InsertTable(ByVal sTableName As String, ByVal nRows As Integer, ByVal nCols As Integer, ByVal nDefRowHeight As Integer, ByVal nDefColWidths As List(Of Integer), ByVal TreatAsChar As Boolean, ByVal nPageBreak As Integer)
        'Table생성 액션
        Dim HwpActionMakeTable As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("TableCreate")
        ' nDefColWidths must hold at least nCols entries or the List indexer throws; nRows or
        ' nCols of 0 leave the loops empty. All four cell margins are fixed at 500.
        Dim HwpParamSetCreateTable As HWPCONTROLLib.HwpParameterSet = HwpActionMakeTable.CreateSet()
        Dim HwpParamArrayWidth, HwpParamArrayHeight As HWPCONTROLLib.HwpParameterArray
        HwpActionMakeTable.GetDefault(HwpParamSetCreateTable)
        HwpParamSetCreateTable.SetItem("Rows", nRows)
        HwpParamSetCreateTable.SetItem("Cols", nCols)

        HwpParamArrayHeight = HwpParamSetCreateTable.CreateItemArray("RowHeight", nRows)
        For i As Integer = 0 To nRows - 1
            HwpParamArrayHeight.SetItem(i, nDefRowHeight)
        Next i

        HwpParamArrayWidth = HwpParamSetCreateTable.CreateItemArray("ColWidth", nCols)
        For cidx As Integer = 0 To nCols - 1
            HwpParamArrayWidth.SetItem(cidx, nDefColWidths(cidx))
        Next

        Dim HwpParamTable As HWPCONTROLLib.HwpParameterSet = HwpParamSetCreateTable.CreateItemSet("TableProperties", "Table")

        HwpParamTable.SetItem("TreatAsChar", TreatAsChar) '글자처럼(문단 중간에 표 삽입 가능), 표의 라인등 양식이 조금 달라짐
        HwpParamTable.SetItem("PageBreak", nPageBreak) '0-나누지않음 ,1-셀단위,2-자동(문서의 제일 윗줄이 셀이 아니면 자동으로 셀단위로 바꾼다.)

        '배치 -> [간격] 설정 및 사이즈 결정
        HwpParamTable.SetItem("CellMarginLeft", 500)
        HwpParamTable.SetItem("CellMarginRight", 500)
        HwpParamTable.SetItem("CellMarginTop", 500)
        HwpParamTable.SetItem("CellMarginBottom", 500)
        'ParamSet에 있는 값대로 Table생성 
        HwpActionMakeTable.Execute(HwpParamSetCreateTable)
        AxHwpCtrl1.SetCurFieldName(sTableName)
    End Sub

    '셀 배경색설정 테이블 셀블록설정 후 호출
    Public Sub setCellBgcolor(ByVal bgcolor As Long)
        ' Meant to follow a cell block selection. WinBrushFaceColor is set only when both FillAttr
        ' and that item exist in the defaults; otherwise the action runs with its defaults
        ' unchanged. FillAttr is late-bound through Object.
        Try
            Dim Action As HWPCONTROLLib.HwpAction = Nothing
            Dim ParamSet As HWPCONTROLLib.HwpParameterSet = Nothing
            Action = AxHwpCtrl1.CreateAction("CellBorderFill")
            ParamSet = Action.CreateSet()
            Action.GetDefault(ParamSet)

            If ParamSet.ItemExist("FillAttr") Then
                Dim FillAttr As Object = ParamSet.Item("FillAttr")
                If FillAttr.ItemExist("WinBrushFaceColor") Then
                    FillAttr.setItem("WinBrushFaceColor", bgcolor)
                End If
            End If

            Action.Execute(ParamSet)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '행추가
    Public Sub AppendRow()
        ' Runs TableInsertLowerRow without the "tbl" check used by TableAppendRow; addLowerCell
        ' runs the same action.
        AxHwpCtrl1.Run("TableInsertLowerRow")
    End Sub

    '행 삭제
    Public Sub DeleteRow()
        AxHwpCtrl1.Run("TableDeleteRow")
    End Sub

    '표 열(셀) 내용
    Public Sub TableColumnContents(ByVal sTxt As String, Optional ByVal Align As AlignType = AlignType.Both)
        ' Only when the parent control is a table are the alignment and text applied; otherwise
        ' the call does nothing.
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                SetAlignType(Align, "")
                InsertText(sTxt)
            End If
        End If
    End Sub

    Public Sub MoveTableRightCell()
        AxHwpCtrl1.Run("TableRightCell")
    End Sub

    Public Sub MoveTableLeftCell()
        AxHwpCtrl1.Run("TableLeftCell")
    End Sub

    Public Sub CellBorderFill(Optional ByVal BorderTypeLeft As BORDER_TYPE = BORDER_TYPE.Solid, Optional ByVal BorderTypeRight As BORDER_TYPE = BORDER_TYPE.Solid, Optional ByVal BorderTypeTop As BORDER_TYPE = BORDER_TYPE.Solid, Optional ByVal BorderTypeBottom As BORDER_TYPE = BORDER_TYPE.Solid)
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                ' The current cell is selected as a block first so CellBorderFill acts on a cell
                ' block; each border type left unset keeps Solid.
                AxHwpCtrl1.Run("TableCellBlock")
                Dim act As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("CellBorderFill")
                Dim paramset As HWPCONTROLLib.HwpParameterSet = act.CreateSet()
                act.GetDefault(paramset)
                paramset.SetItem("BorderTypeLeft", BorderTypeLeft)
                paramset.SetItem("BorderTypeRight", BorderTypeRight)
                paramset.SetItem("BorderTypeTop", BorderTypeTop)
                paramset.SetItem("BorderTypeBottom", BorderTypeBottom)
                act.Execute(paramset)
            End If
        End If
    End Sub

    Public Sub TableAppendRow()
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                AxHwpCtrl1.Run("TableAppendRow")
            End If
        End If
    End Sub

    Public Sub MergeCols(ByVal nCols As Integer)
        'Cell선택 
        AxHwpCtrl1.Run("TableCellBlock")
        AxHwpCtrl1.Run("TableCellBlockExtend")
        For i As Integer = 0 To nCols - 1
            AxHwpCtrl1.Run("TableRightCell")
        Next
        'Cell병합 
        AxHwpCtrl1.Run("TableMergeCell")
        AxHwpCtrl1.Run("Cancel")
    End Sub

    Public Sub MergeRows(ByVal nRows As Integer)
        'Cell선택 
        AxHwpCtrl1.Run("TableCellBlock")
        AxHwpCtrl1.Run("TableCellBlockExtend")
        For i As Integer = 0 To nRows - 1
            AxHwpCtrl1.Run("TableLowerCell")
        Next
        'Cell병합 
        AxHwpCtrl1.Run("TableMergeCell")
    End Sub

    '다음셀이동 
    Public Sub NextCell(Optional ByVal toRight As Boolean = True)
        If toRight Then
            AxHwpCtrl1.Run("TableRightCell")
        Else
            AxHwpCtrl1.Run("TableLeftCell")
        End If
    End Sub

    Public Sub RightCellAppend()
        AxHwpCtrl1.Run("TableRightCellAppend")
    End Sub

    ''' <summary>
    ''' Each add* helper runs one named table action, and the action name says what is inserted: a
    ''' row above, a column right or left, or a row below.
    ''' </summary>
    Public Sub addUpperCell()
        AxHwpCtrl1.Run("TableInsertUpperRow")
    End Sub

    Public Sub addRightCell()
        AxHwpCtrl1.Run("TableInsertRightColumn")
    End Sub

    Public Sub addLeftCell()
        AxHwpCtrl1.Run("TableInsertLeftColumn")
    End Sub

    Public Sub addLowerCell()
        AxHwpCtrl1.Run("TableInsertLowerRow")
    End Sub

    Public Sub addTable()
        ' Runs TableMergeTable rather than creating a table; tables are created by InsertTable.
        AxHwpCtrl1.Run("TableMergeTable")
    End Sub

    '이전셀이동
    Public Sub PrevCell()
        AxHwpCtrl1.Run("TableLeftCell")
    End Sub

    '다음행이동
    Public Sub NextRowCell()
        AxHwpCtrl1.Run("TableLowerCell")
    End Sub

    '이전행이동
    Public Sub PrevRowCell()
        AxHwpCtrl1.Run("TableUpperCell")
    End Sub

    '현재셀 블록선택상태
    Public Sub TableCellBlock()
        AxHwpCtrl1.Run("TableCellBlock")
    End Sub

    '			/// <summary>
    '			///  열(column) 단위 연속 블럭 선택시작, (마우스클릭과 비슷)
    '			/// </summary>
    Public Sub TableCellBlockCol()
        AxHwpCtrl1.Run("TableCellBlockCol")
    End Sub

    '			/// <summary>
    '			///  절대 열(column)방향 연속 블럭 선택 확장, (마우스드레그와 비슷)
    '			/// </summary>
    Public Sub TableCellBlockExtendAbs()
        AxHwpCtrl1.Run("TableCellBlockExtendAbs")
    End Sub

    '			/// <summary>
    '			///  열(column)방향 연속 블럭 선택 확장, (ShifKey+방향키와 비슷)
    '			/// </summary>
    Public Sub TableCellBlockExtend()
        AxHwpCtrl1.Run("TableCellBlockExtend")
    End Sub

    '			/// <summary>
    '			///  현재 열(column)의 첫 번째 셀로
    '			/// </summary>
    Public Sub TableColBegin()
        AxHwpCtrl1.Run("TableColBegin")
    End Sub

    '			/// <summary>
    '			///  현재 열(column)의 마지막 번째 셀로
    '			/// </summary>
    Public Sub TableColEnd()
        AxHwpCtrl1.Run("TableColEnd")
    End Sub

    '			/// <summary>
    '			///  현재 열(column)에서 PageUp 이동
    '			/// </summary>
    Public Sub TableColPageUp()
        AxHwpCtrl1.Run("TableColPageUp")
    End Sub

    '			/// <summary>
    '			/// 현재 열(column)에서 지난 범위의 끝 셀로
    '			/// </summary>
    Public Sub TableColPageDown()
        AxHwpCtrl1.Run("TableColPageDown")
    End Sub

    '			/// <summary>
    '			/// 행(row) 단위 연속 블럭 선택시작
    '			/// </summary>
    Public Sub TableCellBlockRow()
        AxHwpCtrl1.Run("TableCellBlockRow")
    End Sub

    '세로정렬-상
    Public Sub TableVAlignTop()
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        ' TableVAlignTop, TableVAlignCenter and TableVAlignBottom each run their action only when
        ' the parent control is a table.
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                AxHwpCtrl1.Run("TableVAlignTop")
            End If
        End If
    End Sub

    '세로정렬-중
    Public Sub TableVAlignCenter()
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                AxHwpCtrl1.Run("TableVAlignCenter")
            End If
        End If
    End Sub

    '세로정렬-하
    Public Sub TableVAlignBottom()
        Dim oCtrl As HWPCONTROLLib.DHwpCtrlCode
        oCtrl = AxHwpCtrl1.ParentCtrl

        If Not (oCtrl Is Nothing) Then
            If oCtrl.ctrlid = "tbl" Then
                AxHwpCtrl1.Run("TableVAlignBottom")
            End If
        End If
    End Sub

    '셀 필드 이동 == 커서위치이동
    ''--지정된 필드 이름을 가진 필드로 커서 이동 및 블록화
    Public Function MoveToField(ByVal fieldname As String) As Boolean

        '해당 필드 미존재시 필드추가 및 이동안수행하도록 필드존재 체크
        If Not IsExistField(fieldname) Then Return False
        ' Differs from MoveToFieldSelect only in the last argument, False here and True there; a
        ' missing field returns False without calling the control.
        Return AxHwpCtrl1.MoveToField(fieldname, True, True, False)
    End Function

    Public Function MoveToFieldSelect(ByVal fieldname As String) As Boolean
        Dim blnResult As Boolean = False

        '해당 필드 미존재시 필드추가 및 이동안수행하도록 필드존재 체크
        If Not IsExistField(fieldname) Then
        Else
            ' An empty If branch leaves blnResult False when the field is missing.
            blnResult = AxHwpCtrl1.MoveToField(fieldname, True, True, True)
        End If

        Return blnResult
    End Function

    ''--하이어링크 필드 이동
    Public Function MoveToFieldGoTo(ByVal fieldname As String) As Boolean
        '해당 필드 미존재시 필드추가 및 이동안수행하도록 필드존재 체크
        If Not IsExistField(fieldname) Then Return False
        ' Uses MoveToFieldEx; MoveToFieldGoToSelect differs only in the last argument, True there.
        Return AxHwpCtrl1.MoveToFieldEx(fieldname, True, True, False)
    End Function

    Public Function MoveToFieldGoToSelect(ByVal fieldname As String) As Boolean
        Dim blnResult As Boolean = False

        '해당 필드 미존재시 필드추가 및 이동안수행하도록 필드존재 체크
        If Not IsExistField(fieldname) Then
        Else
            blnResult = AxHwpCtrl1.MoveToFieldEx(fieldname, True, True, True)
        End If

        Return blnResult
    End Function

End Class
