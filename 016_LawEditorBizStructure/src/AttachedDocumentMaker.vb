' Turns one attached document's HWP data into an AttachedTableDtl that holds its index heading and
' a flat list of LawPart entries. The data is loaded into two editors: tempHwp is walked paragraph
' by paragraph for text, and linHwp gives page and position details and is exported once as an
' HWPML file to build the table list. The walk shares a running sort number, the previous LawPart,
' the part list and mapIndexType across ProcessSentence and DivideTablePart. The first paragraph
' that matches the index pattern goes to SetIdxInfo, and tables found at a paragraph get logical
' trees from SetLogicalTableTree before being split into parts.
Imports System.IO
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com

Public Class AttachedDocumentMaker
    Inherits AbstractAttached


    ''' <summary>
    ''' Returns curAppendix with LawParts filled in. If the thread is interrupted or aborted, the
    ''' exception is swallowed and Nothing is returned because result is only set after the walk
    ''' ends. Any other exception is rethrown after the Finally block has disposed both editors and
    ''' deleted the temporary HML file.
    ''' </summary>
    Public Overrides Function MakeLawAttachedDtl(ByVal data As String, Optional ByRef LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal isCurrentLaw As Boolean = True, Optional ByVal skipTreeIndex As [Boolean] = False) As AttachedTableDtl
        ' Current caret position in tempHwp (list, paragraph, position). The paraEnd trio holds
        ' the end-of-file position that ends the walk.
        Dim paralist As Long, parapara As Long, parapos As Long
        Dim paraEndParalist As Long, paraEndParaPara As Long, paraEndParaPos As Long
        Dim index As Integer
        Dim columnnum As Integer, rownum As Integer
        Dim linenum As Short
        Dim ypos As Integer, pagenum As Integer, secnum As Integer, pgnum As Integer
        Dim backCtrlStr As String = Nothing
        Dim result As AttachedTableDtl = Nothing
        ' Collects the heading data and, at the end, the part list. It is the value returned by
        ' the method.
        Dim curAppendix As New AttachedTableDtl()

        ' Used to step through paragraphs and read their text.
        Dim tempHwp As New LEHwpEdit()

        ' Holds a copy of the same content, used for page lookups, positions and the HWPML export,
        ' so the caret in tempHwp is never moved for those.
        Dim linHwp As New LEHwpEdit()
        Try

            Dim moveResult As Boolean
            tempHwp.UtilHwp.SetData(data, False)
            Dim lawParts As List(Of LawPart)
            Dim paraText As String = "" ' 문장 내용
            Dim linText As String = ""
            Dim ctrlPosList As List(Of HwpCtrlPos) = New List(Of HwpCtrlPos)
            Dim eqedCtrlMap As Dictionary(Of Integer, List(Of Integer)) = New Dictionary(Of Integer, List(Of Integer))()
            '도표초기화 
            Dim tblCtrlPosList As List(Of HwpCtrlPos)
            '첨부문서 기존 도표 위치 가져옴
            tblCtrlPosList = New List(Of HwpCtrlPos)


            ' The order of table positions in this list is what GetTableInfo later receives as the
            ' table's ordinal, through IndexOf.
            Dim tableCount As Integer = tempHwp.UtilHwp.getTbCtrlPos(tblCtrlPosList, True)
            '첨부문서 기존 이미지 위치 가져옴
            Dim imageCount As Integer = tempHwp.UtilHwp.getImgCtrlPos(ctrlPosList, False)

            ' Image and equation positions are gathered into ctrlPosList and eqedCtrlMap alongside
            ' the table positions.
            Dim eqedCount As Integer = tempHwp.UtilHwp.getEqedCtrlPos(eqedCtrlMap, linText)
            '첨부문서='문서 전체의 끝으로 이동
            tempHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            ' When moveNextPara can no longer advance, the caret stays here, and the loop compares
            ' against this position to stop.
            tempHwp.UtilHwp.GetPos(paraEndParalist, paraEndParaPara, paraEndParaPos)

            '첨부문서='문서 전체의 처음으로 이동
            tempHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            tempHwp.UtilHwp.GetPos(paralist, parapara, parapos)

            Dim postionInfo As HwpCtrlPos = New HwpCtrlPos()
            postionInfo.List = paralist
            postionInfo.Para = parapara
            postionInfo.Pos = parapos

            ' The previous iteration's position. Starting at -1 keeps the first pass from looking
            ' like a stalled move.
            Dim prseParaList As Long = -1
            Dim prseParaPara As Long = -1
            Dim prseParaPos As Long = -1

            Dim preLaw As LawPart = Nothing

            lawParts = New List(Of LawPart)()
            ' Passed by reference through every part builder so that they share one index-type map
            ' for the whole document.
            Dim mapIndexType As Dictionary(Of String, List(Of LawPart)) = New Dictionary(Of String, List(Of LawPart))()

            Dim text As String = ""

            ' Round-trips tempHwp's content into linHwp so both editors address the same lists and
            ' paragraphs.
            text = tempHwp.UtilHwp.GetData(False)
            Dim guid As String = System.Guid.NewGuid().ToString()
            linHwp.UtilHwp.SetData(text, False)

            '-------------------- 전문 table 가져오기 start

            If (Not System.IO.Directory.Exists(System.Windows.Forms.Application.StartupPath + "\hml")) Then
                System _
                    .IO _
                    .Directory _
                    .CreateDirectory(System.Windows.Forms.Application.StartupPath + "\hml")
            End If

            ' A fresh GUID gives each call its own file name. backCtrlStr keeps the path so the
            ' Finally block can delete the file.
            moveResult = linHwp.UtilHwp.SaveAs(System.Windows.Forms.Application.StartupPath + "\hml\tb" + guid + ".hml", "HWPML2X", "")

            Dim hmlPath = System.Windows.Forms.Application.StartupPath + "\hml\tb" + guid + ".hml"
            backCtrlStr = hmlPath
            '첨부문서 도표 리스트 만듬 (전문 순으로 리스트만듬)
            Dim tableInfoList As List(Of TableInfo) = CreateAttachTableInfo(hmlPath)

            '첨부문서의 도표에 위치 정보 입력
            SetTablesPosition(tableInfoList, linHwp)

            ' Each pass handles one paragraph and then advances. A stalled move means the list and
            ' paragraph are unchanged from the last pass, with the position not compared. At the
            ' exact end position the walk stops. Otherwise tempHwp is sent back to the top of the
            ' file and moved forward parapara times, realigning it to paragraph number parapara.
            ' For example, stuck at paragraph 5 gives five moveNextPara calls, and that paragraph
            ' is then handled again.
            While (True)

                If (paralist = prseParaList AndAlso parapara = prseParaPara) Then
                    If (paralist = paraEndParalist AndAlso parapara = paraEndParaPara AndAlso parapos = paraEndParaPos) Then
                        Exit While
                    Else
                        tempHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
                        Dim paraIndex As Long
                        For paraIndex = 0 To parapara - 1
                            tempHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                        Next
                    End If
                End If

                ' linHwp is placed at the start of the same paragraph so that KeyIndicator reports
                ' that paragraph's page. postionInfo then takes linHwp's paragraph-start position,
                ' not tempHwp's caret.
                linHwp.UtilHwp.SetPos(paralist, parapara, 0)
                '패러그래프 머리로 이동
                linHwp.UtilHwp.MoveParaBegin()

                Dim jagun As String = Nothing

                Call _
                      linHwp.UtilHwp.KeyIndicator(secnum, pgnum, ypos, columnnum, _
                                               rownum, pagenum, linenum, jagun)

                postionInfo.m_key_indi_pos = pagenum

                linHwp.UtilHwp.GetPos(postionInfo.List, postionInfo.Para, postionInfo.Pos)

                ' Reads the text of the paragraph under tempHwp's caret into paraText.
                Dim totalText As Integer = tempHwp.UtilHwp.GetTextPara(paraText)

                Dim paraTrimText As String = paraText.Trim

                ' Once a heading has set IdxCont, later paragraphs that match the index pattern go
                ' to ProcessSentence instead of replacing the heading.
                Dim isPass As Boolean = False
                If (curAppendix IsNot Nothing AndAlso curAppendix.IdxCont IsNot Nothing AndAlso curAppendix.IdxCont.Trim().Length > 0) Then

                    isPass = True
                End If


                Dim replaceEtcBrace = UtilString.replaceStandardBrace(paraTrimText)
                ' Braces are normalised and tabs turned into spaces before matching, so variant
                ' brackets or tab spacing still match the heading pattern.
                If (UtilString.hasMatches(Trim(Replace(replaceEtcBrace, vbTab, " ")), PatternDefined.DOC_FM_INDEX_SYMBOL_TABLE) And Not (isPass)) Then

                    SetIdxInfo(curAppendix, replaceEtcBrace, postionInfo)

                    ' Only a table whose control sits at position 0 of this paragraph is treated
                    ' as belonging to it.
                    Dim tblPos As HwpCtrlPos = LawUtil.GetControlPos(tblCtrlPosList, paralist,
                                                                         parapara, 0)

                    If (tblPos IsNot Nothing) Then

                        Dim curTableInfo As TableInfo = GetTableInfo(backCtrlStr, tableInfoList, tblCtrlPosList.IndexOf(tblPos))

                        Dim tblIdx As Integer = tblCtrlPosList.IndexOf(tblPos)

                        If (curTableInfo IsNot Nothing) Then
                            SetLogicalTableTree(curTableInfo)

                            DivideTablePart(curTableInfo.Items, index, preLaw, curAppendix, lawParts, mapIndexType, LawRevPartType, True, False, skipTreeIndex)
                        End If

                    End If


                Else
                    ' Ordinary paragraphs become parts first. A table anchored at the same
                    ' paragraph is then split into parts after them, so its parts follow the
                    ' sentence in sort order.
                    ProcessSentence(paraText, index, preLaw, Nothing, curAppendix, lawParts, postionInfo, mapIndexType, LawRevPartType, True, False, skipTreeIndex)

                    Dim tblPos As HwpCtrlPos = LawUtil.GetControlPos(tblCtrlPosList, paralist,
                                                                                 parapara, 0)
                    If (tblPos IsNot Nothing) Then
                        Dim curTableInfo As TableInfo = GetTableInfo(backCtrlStr, tableInfoList, tblCtrlPosList.IndexOf(tblPos))

                        If (curTableInfo IsNot Nothing) Then

                            SetLogicalTableTree(curTableInfo)
                            DivideTablePart(curTableInfo.Items, index, preLaw, curAppendix, lawParts, mapIndexType, LawRevPartType, True, False, skipTreeIndex)
                        End If
                    End If

                End If

                ' The old position is saved before reading the new one, so the next pass can tell
                ' whether the move advanced.
                tempHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                '문단 끝
                prseParaPara = parapara
                '리스트끝
                prseParaList = paralist
                '캐럿 위치
                prseParaPos = parapos
                tempHwp.UtilHwp.GetPos(paralist, parapara, parapos)

                ' The same HwpCtrlPos object is reused for every paragraph, so anything that keeps
                ' it must copy its fields, as SetIdxInfo does.
                postionInfo.List = paralist
                postionInfo.Para = parapara
                postionInfo.Pos = parapos
            End While
            ' Fallback for when Idx is still Nothing but heading text was recorded. It uses the
            ' first non-empty match of DOC_AT_FM_INDEX_SYMBOL.
            If (curAppendix.Idx Is Nothing AndAlso curAppendix.IdxFullCont IsNot Nothing AndAlso curAppendix.IdxFullCont.Trim().Length > 0) Then
                Dim idxMacthes As MatchCollection = Regex.Matches(curAppendix.IdxFullCont, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)
                For idxIndex As Integer = 0 To idxMacthes.Count - 1
                    Dim mathesStr As String = idxMacthes(idxIndex).Value
                    If (mathesStr.Length > 0) Then
                        ' Drops the match's first character and trims the rest. A 5-character
                        ' match keeps its last 4 characters before trimming.
                        curAppendix.Idx = mathesStr.Substring(1, mathesStr.Length - 1).Trim()
                        ' Both spellings are folded into "별지서식". The loop stops after the first
                        ' non-empty match in either case.
                        If (curAppendix.Idx.Trim = "별지" OrElse curAppendix.Idx.Trim = "별지 서식") Then
                            curAppendix.Idx = "별지서식"
                            Exit For
                        End If
                        Exit For
                    End If
                Next

            End If

            curAppendix.LawParts = lawParts
            result = curAppendix

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' backCtrlStr is Nothing if the failure came before the export, and File.Exists
            ' returns False for Nothing, so no delete is tried.
            If (tempHwp IsNot Nothing) Then
                tempHwp.Dispose()
                tempHwp = Nothing
            End If


            linHwp.Dispose()
            If (File.Exists(backCtrlStr)) Then
                File.Delete(backCtrlStr)
            End If
        End Try
        Return result

    End Function

    ''=========================================================================================================================
    ''<summary>
    ''1.2.2 (신)구조체 생성 - 첨부문서
    ''첨부문서 구조체 를 생성한다.
    ''</summary>
    ''<param name="sCont">첨부 문서 번호 명 내용</param>
    ''=========================================================================================================================
    Protected Overrides Sub SetIdxInfo(ByRef atTable As AttachedTableDtl, ByVal sCont As String, ByVal postionInfo As HwpCtrlPos)
        '첨부문서의 내용은 수정하지 않도록 한다.

        atTable.IdxFullCont = sCont

        ' IdxFullCont keeps the raw text, and every value below is derived from the text after
        ' RemoveRevisionHistory.
        sCont = IndexStyleUtil.RemoveRevisionHistory(sCont, Nothing, False)


        ' Title is the text between the first "[" and the last "]". For "[A 1] x": start 0, last
        ' 4, length 4, so the title is "A 1". Without "]", or with "]" not after "[" by at least
        ' two characters, the text after the "[" is taken. With no "[", start is -1 and the whole
        ' string is taken.
        Dim start As Integer = sCont.IndexOfAny("[")
        Dim last As Integer = sCont.LastIndexOfAny("]")
        Dim length As Integer = last - start
        Dim strTitle As String = ""

        If (last > 0 And length > 1) Then
            strTitle = sCont.Substring(start + 1, length - 1)
        Else
            strTitle = sCont.Substring(start + 1)
        End If

        atTable.Idx = strTitle
        atTable.IdxCont = sCont

        Dim conv_idx_cont As String = sCont.Trim()

        ' Text before the first "[" is cut away before number parsing, so digits ahead of the
        ' bracket cannot be read as the number.
        If (conv_idx_cont IsNot Nothing AndAlso conv_idx_cont.Contains("[")) Then
            conv_idx_cont = conv_idx_cont.Substring(conv_idx_cont.IndexOf("["))
        End If

        If (Regex.IsMatch(conv_idx_cont, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)) Then

            Dim mathces As MatchCollection = Regex.Matches(conv_idx_cont, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)
            ' In each match, the first run of digits becomes No and the second becomes SubNo. A
            ' match with digit runs "12" and "3" gives No "12" and SubNo "3". Later matches
            ' overwrite earlier ones.
            For i As Integer = 0 To mathces.Count - 1
                Dim value As String = mathces(i).Value
                Dim valueMaches As MatchCollection = Regex.Matches(value, "\d{1,}")
                If (valueMaches.Count > 0) Then
                    atTable.No = valueMaches(0).Value
                End If

                If (valueMaches.Count > 1) Then
                    atTable.SubNo = valueMaches(1).Value
                End If
            Next
        End If


        ' A copy is stored because the caller keeps overwriting the fields of the object it passed
        ' in for each later paragraph.
        Dim newPositionInfo As HwpCtrlPos = New HwpCtrlPos()
        newPositionInfo.List = postionInfo.List
        newPositionInfo.Para = postionInfo.Para
        newPositionInfo.Pos = postionInfo.Pos

        newPositionInfo.m_key_indi_pos = postionInfo.m_key_indi_pos
        atTable.IdxPosition = newPositionInfo
    End Sub

    ''' <summary>
    ''' Builds a LogicalTableTree for every LTable item, using the column count, border fills and
    ''' char shapes of the table that owns it. For Complex items, the walk covers rows, cells and
    ''' paragraphs, and looks at a table nested in each paragraph's first text. That nested table's
    ''' LTable items get trees built from the nested table's own settings. Tables nested deeper than
    ''' one level are not visited. Thread interrupts and aborts are swallowed, and other exceptions
    ''' are rethrown.
    ''' </summary>
    Protected Overrides Sub SetLogicalTableTree(ByRef tableInfo As TableInfo)
        Dim index As Integer
        Try

            For index = 0 To tableInfo.Items.Count - 1
                Dim curAppendix As AttachDocumentPart = tableInfo.Items(index)


                If (curAppendix.ContType = AttachPartType.Complex) Then
                    For Each part As Object In curAppendix.Parts
                        Dim row As RowInfo = TryCast(part, RowInfo)
                        For Each cell As CellInfo In row.Cells
                            For Each para As ParaInfo In cell.ParaList.Paras

                                If (para.Texts.Count > 0 AndAlso para.Texts(0).Table IsNot Nothing) Then
                                    Dim curTable As TableInfo = para.Texts(0).Table
                                    For Each attachPart As AttachDocumentPart In curTable.Items
                                        If (attachPart.ContType = AttachPartType.LTable) Then
                                            Dim currDtl As LogicalTableTree = MakeExpressionTree(attachPart, curTable.ColCount, curTable.BorderFillList, curTable.CharShapeList)
                                            currDtl.ColCount = curTable.ColCount
                                            attachPart.PartsTree = currDtl
                                        End If
                                    Next
                                End If
                            Next

                        Next
                    Next
                ElseIf (curAppendix.ContType = AttachPartType.LTable) Then

                    Dim currDtl As LogicalTableTree = MakeExpressionTree(curAppendix, tableInfo.ColCount, tableInfo.BorderFillList, tableInfo.CharShapeList)
                    currDtl.ColCount = tableInfo.ColCount
                    curAppendix.PartsTree = currDtl
                End If

            Next
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

     ''' <summary>
     ''' Turns one paragraph into at most one LawPart, adds it to lawParts through AddLawPartInParts
     ''' and advances nSort. A Nothing or blank sentence adds nothing. Outside skip mode, the added
     ''' part becomes inPreLaw for the next call.
     ''' </summary>
     Protected Overrides Sub ProcessSentence(ByVal sentence As String, ByRef nSort As Integer, ByRef inPreLaw As  _
         LawPart, ByRef fixedParentPart As LawPart, ByRef appendixTable As AttachedTableDtl, ByRef lawParts As  _
         List(Of LawPart), ByVal positionInfo As HwpCtrlPos, ByRef mapIndexType As Dictionary(Of  _
          String, List(Of LawPart)), Optional ByRef LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal isCurrentLaw As [Boolean] = True, Optional ByVal isBody As [Boolean] = False, Optional ByVal skipTreeIndex As [Boolean] = False)
        ' 문장 문단 설정

        Try

            If (sentence Is Nothing) Then
                sentence = ""
            End If
            Dim paraText As String = sentence.Trim()

            Dim part As LawPart = Nothing

            If (paraText <> "") Then


                Dim isPageIndx As Boolean = False

                Dim strParaText As String = sentence.Trim()

                ' For the first paragraph of the body (list 1 or below, paragraph 0), only the
                ' text inside the first bracket pair is classified, so "[A 1] x" is parsed as "A
                ' 1". The builders still receive the full sentence.
                If (positionInfo.List <= 1 And positionInfo.Para = 0 And strParaText IsNot Nothing AndAlso strParaText.Contains("[") AndAlso strParaText.Contains("]") AndAlso strParaText.IndexOf("[") + 1 < strParaText.IndexOf("]")) Then
                    ' 본문의 첫번째 문단
                    strParaText = strParaText.Substring(strParaText.IndexOf("[") + 1, strParaText.IndexOf("]") - (strParaText.IndexOf("[") + 1))
                End If

                ' ###############
                ' 현재 문단의 내부 index형태 판단
                ' ###############
                Dim conType As LawCommonCd.ContextType = IndexParser.PARSE_UNFORML_ITEM(strParaText, isPageIndx)


                ' Skip mode forces every paragraph into a no-symbol part, with no index
                ' classification.
                If (skipTreeIndex) Then
                    conType = LawCommonCd.ContextType.NoSymbolCode
                Else
                    conType = IndexParser.PARSE_UNFORML_ITEM(strParaText, isPageIndx)

                End If


                If (skipTreeIndex = True) Then
                    part = MakeNoSymbolLawPart(nSort, inPreLaw, lawParts, positionInfo, sentence, skipTreeIndex)
                Else
                    ' Paragraphs classified as index codes, formal or unformal, each get a new
                    ' LawPart filled by the matching builder. Everything else is checked as a
                    ' possible heading or becomes a no-symbol part.
                    If (conType = LawCommonCd.ContextType.IndexCode) Then
                        ' 현재 문단이 내부index 코드이면

                        ' part 구조체 생성
                        part = New LawPart()
                        MakeIndexLawPart(sentence, part, fixedParentPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)

                    ElseIf (conType = LawCommonCd.ContextType.UnformalIndexCode) Then
                        ' 현재 문단이 비정형 내부index 코드이면

                        ' part 구조체 생성
                        part = New LawPart()
                        MakeUnformalIndexLawPart(sentence, part, fixedParentPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                    Else
                        Dim preLawTitle As Boolean = False
                        For Each part1 As LawPart In lawParts
                            If (part1.m_item_levl = 0 And part1.m_cont_type = LawCommonCd.NoSymbolType.TitleCode) Then
                                preLawTitle = True
                                Exit For
                            End If
                        Next

                        Dim isPass As Boolean = False
                        If (appendixTable IsNot Nothing AndAlso appendixTable.IdxCont IsNot Nothing AndAlso appendixTable.IdxCont.Trim().Length > 0) Then
                            '첨부문서의 시작을 찾았으면

                            isPass = True
                        End If

                        Dim replaceEtcBrace = UtilString.replaceStandardBrace(paraText)
                        ' A first heading match records the heading and only advances nSort, so no
                        ' part is created for the heading line.
                        If (UtilString.hasMatches(Trim(Replace(replaceEtcBrace, vbTab, " ")), PatternDefined.DOC_FM_INDEX_SYMBOL_TABLE) And Not (isPass)) Then

                            SetIdxInfo(appendixTable, replaceEtcBrace, positionInfo)

                            ' The revision type is only updated for a non-current law that already
                            ' has a revision type. MakeLawAttachedDtl passes True for
                            ' isCurrentLaw, so this branch does not run on that path. The marker
                            ' found in the text picks the type, and any heading without one of the
                            ' three markers becomes NEW_REVT. The type is passed ByRef, so the
                            ' caller sees the change.
                            If (Not (isCurrentLaw) And LawRevPartType <> LawRevPartType.NON_REVT) Then

                                If (paraText.Contains("<전문개정>")) Then
                                    LawRevPartType = CType(LawRevPartType.FULL_REVT, LawRevPartType)
                                ElseIf (paraText.Contains("<삭 제>")) Then
                                    LawRevPartType = CType(LawRevPartType.DEL_REVT, LawRevPartType)
                                ElseIf (paraText.Contains("<종전의 ")) Then
                                    If (LawRevPartType <> LawRevPartType.RevPrev) Then
                                        LawRevPartType = LawRevPartType.RevPrev
                                    End If
                                Else
                                    LawRevPartType = CType(LawRevPartType.NEW_REVT, LawRevPartType)
                                End If
                            End If

                            nSort = nSort + 1
                        Else
                            part = MakeNoSymbolLawPart(nSort, inPreLaw, lawParts, positionInfo, sentence, skipTreeIndex)
                        End If

                        ' A part that follows a table-continuation part takes on that part's table
                        ' id and row, so consecutive paragraphs stay tied to the same table row.
                        If (part IsNot Nothing AndAlso inPreLaw IsNot Nothing AndAlso inPreLaw.m_is_tbl_cont) Then

                            part.m_is_tbl_cont = inPreLaw.m_is_tbl_cont
                            part.m_tbl_id = inPreLaw.m_tbl_id
                            part.m_tbl_row = inPreLaw.m_tbl_row

                        End If


                    End If
                End If


                If (Not (part Is Nothing)) Then
                    part.m_is_page_indx = isPageIndx
                    AddLawPartInParts(part, lawParts, nSort)

                    ' In skip mode inPreLaw is left unchanged, so later parts keep referring to
                    ' the last part added before skipping began.
                    If (Not skipTreeIndex) Then
                        inPreLaw = part
                    End If

                End If

            End If
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Hands revCoreData to the base class unchanged.
    ''' </summary>
    Public Sub New(revCoreData As RevCoreData)
        MyBase.New(revCoreData)
    End Sub


End Class
