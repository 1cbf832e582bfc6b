' Builds an AttachedTableDtl for an appendix table by walking an HWP document one paragraph at a
' time and classifying each paragraph as an index heading, an image line or ordinary text,
' collecting LawPart items as it goes. MakeLawAttachedDtl loads the data into two LEHwpEdit
' instances holding the same content: one is used to step through paragraphs, the other to read
' text and key-indicator positions. Tables are exported once to a temporary HWPML file, parsed
' into TableInfo objects and matched to paragraphs by the index of their table control. Heading
' paragraphs go through SetIdxInfo, other text goes through ProcessSentence (which may call
' MakeTitle), and matched tables get logical trees from SetLogicalTableTree before
' DivideTablePart. The index, title, headPos sort counter and preLps pointer are shared by all of
' these across the whole walk.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class AttachedTableCreator
    Inherits AbstractAttached

    ''' <summary>
    ''' Hands the optional revision data to AbstractAttached unchanged.
    ''' </summary>
    Public Sub New(Optional ByVal revCoreData As RevCoreData = Nothing)
        MyBase.New(revCoreData)
    End Sub

    ''' <summary>
    ''' Hwp파일을 읽어와서 법령의 구조도를 만들고 LawPart를 채운다
    ''' </summary>
    Public Overrides Function MakeLawAttachedDtl(ByVal data As String, Optional ByRef LawRevPartType As LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT, Optional ByVal isCurrentLaw As Boolean = True, Optional ByVal skipTreeIndex As Boolean = False) As AttachedTableDtl
        ' These receive the outputs of KeyIndicator on every pass; of them only eListDPosition is
        ' carried further, into m_key_indi_pos.
        Dim eListSecCnt As Integer
        Dim eListSecNo As Integer
        Dim eListPageNo As Integer
        Dim eListDNo As Integer = 0
        Dim eListDParaNo As Integer = 0
        Dim eListDPosition As Integer = 0
        Dim eListOver As Short

        ' Accumulates the index, title and finally the LawPart list; it is the value returned on
        ' success.
        Dim department As New AttachedTableDtl

        ' Two editors with identical content: this one moves the cursor paragraph by paragraph,
        ' while _tagetFullHwp is positioned to match it for text, KeyIndicator and the HWPML
        ' export.
        Dim _tgtHwpForImportTable As New LEHwpEdit()
        Dim _tagetFullHwp As New LEHwpEdit()
        Dim _sTableFileFullpath As String = ""
        Try
            ' The same raw data is never given to the second editor directly; it receives this
            ' editor's content after memos are removed below.
            _tgtHwpForImportTable.UtilHwp.SetData(data, False)
            Dim stxt As String = ""
            Dim eqedContent As String = ""
            Dim strContent As String
            Dim parsedContent As String
            Dim imgs As New List(Of HwpCtrlPos)
            Dim eqedCtrlPos As New Dictionary(Of Integer, List(Of Integer))
            Dim dics As New List(Of HwpCtrlPos)

            ' Memos are removed and objects set to treat-as-char before positions are collected,
            ' so the table, image and equation positions refer to the cleaned layout.
            _tgtHwpForImportTable.UtilHwp.removeAllMemoCtrl()
            _tgtHwpForImportTable.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
            ' dics holds the table control positions; a table's index in this list is later used
            ' to select its parsed TableInfo.
            _tgtHwpForImportTable.UtilHwp.getTbCtrlPos(dics, True)
            _tgtHwpForImportTable.UtilHwp.getImgCtrlPos(imgs, False)
            _tgtHwpForImportTable.UtilHwp.getEqedCtrlPos(eqedCtrlPos, eqedContent)

            Dim currentList As Long
            Dim currentPara As Long
            Dim currentPosition As Long

            Dim currentHwpCtrlPos As HwpCtrlPos
            Dim currentList2 As Long
            Dim currentPara2 As Long
            Dim currentPosition2 As Long

            ' The walk starts at the beginning of the first paragraph, and its position seeds
            ' currentList, currentPara and currentPosition.
            Call _tgtHwpForImportTable.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            Call _tgtHwpForImportTable.UtilHwp.MoveParaBegin()
            Call _tgtHwpForImportTable.UtilHwp.GetPos(currentList, currentPara, currentPosition)

            ' A single HwpCtrlPos object is reused and overwritten on every pass, so anything that
            ' must keep a position copies its fields instead of holding this reference.
            currentHwpCtrlPos = New HwpCtrlPos()
            currentHwpCtrlPos.List = currentList
            currentHwpCtrlPos.Para = currentPara
            currentHwpCtrlPos.Pos = currentPosition

            '이전 조문내의 이전 하위단락(Para)와 현재 단락을 비교하는변수.. 첫번째는 -1(비교하지않음)으로 시작.
            Dim prevList As Long = -1
            ' Starting at -1 means the first pass can never look like a paragraph that failed to
            ' advance.
            Dim prevPara As Long = -1
            Dim prevPosition As Long = -1

            Dim preLps As LawPart = Nothing
            ' Ordered list of every LawPart produced; it becomes department.LawParts once the walk
            ' ends.
            Dim treeItems As New List(Of LawPart)

            'LawPart와 목표(prevLps)의 맵
            Dim mapIndexType As New Dictionary(Of String, List(Of LawPart))

            Dim strAttachedTable As String = ""
            ' The cleaned content is copied into the second editor so both editors number lists
            ' and paragraphs the same way and SetPos below lands on the matching paragraph.
            strAttachedTable = _tgtHwpForImportTable.UtilHwp.GetData(False)
            Dim strModifiedFm As String = Guid.NewGuid().ToString()

            _tagetFullHwp.UtilHwp.SetData(strAttachedTable, False)
            _tagetFullHwp.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

            ' The position reached by MovePos(3) is kept as the stop marker for the loop, and the
            ' cursor is then returned to the top.
            Call _tgtHwpForImportTable.UtilHwp.MovePos(3)
            Call _tgtHwpForImportTable.UtilHwp.GetPos(currentList2, currentPara2, currentPosition2)
            Call _tgtHwpForImportTable.UtilHwp.MoveFileTop()

            ' Passed ByRef as the nSort counter to ProcessSentence and DivideTablePart, so it
            ' keeps counting across all paragraphs; it starts at 0.
            Dim headPos As Integer

            ' The hml folder under the application start path holds the temporary HWPML export and
            ' is created on first use.
            If Not Directory.Exists(Application.StartupPath + "\hml") Then
                Directory.CreateDirectory(Application.StartupPath + "\hml")
            End If
            ' A new GUID per call gives each export its own file name; the Finally block deletes
            ' it.
            _sTableFileFullpath = Application.StartupPath + "\hml\tb" + strModifiedFm + ".hml"

            ' The content is exported as HWPML2X so CreateAttachTableInfo can parse table
            ' structure from the file, and SetTablesPosition then ties each TableInfo to positions
            ' in the editor.
            _tagetFullHwp.UtilHwp.SaveAs(_sTableFileFullpath, "HWPML2X", "")

            Dim atPaTables As List(Of TableInfo) = Me.CreateAttachTableInfo(_sTableFileFullpath)
            Me.SetTablesPosition(atPaTables, _tagetFullHwp)
            '첨부파일 테이블 관련

            Do
                ' MoveNextPara leaves list and paragraph unchanged when it cannot advance; the
                ' loop ends only when that happens at the stored stop position, otherwise the
                ' cursor is rebuilt from the top by stepping currentPara times.
                If currentList = prevList AndAlso currentPara = prevPara Then
                    If currentList = currentList2 AndAlso currentPara = currentPara2 AndAlso currentPosition = currentPosition2 Then
                        Exit Do
                    End If
                    _tgtHwpForImportTable.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
                    For paraIdx As Long = 0 To currentPara - 1
                        _tgtHwpForImportTable.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
                    Next
                End If
                ' The second editor is aligned to the same list and paragraph at offset 0, so text
                ' and KeyIndicator describe the paragraph being processed.
                _tagetFullHwp.UtilHwp.SetPos(CInt(currentList), CInt(currentPara), 0)

                _tagetFullHwp.UtilHwp.MoveParaBegin()
                Dim keytype As String = Nothing
                ' The KeyIndicator position is saved on the shared HwpCtrlPos before GetPos
                ' refreshes its list, paragraph and offset from this editor.
                _tagetFullHwp.UtilHwp.KeyIndicator(eListSecCnt, eListSecNo, eListPageNo, eListDNo, eListDParaNo, eListDPosition, eListOver, keytype)
                currentHwpCtrlPos.m_key_indi_pos = eListDPosition
                _tagetFullHwp.UtilHwp.GetPos(currentHwpCtrlPos.List, currentHwpCtrlPos.Para, currentHwpCtrlPos.Pos)
                ' The raw paragraph text is kept in stxt because the image test and
                ' ProcessSentence use it untrimmed; strContent is the trimmed copy.
                stxt = _tagetFullHwp.UtilHwp.GetParaText(-1)
                strContent = stxt.Trim()
                parsedContent = strContent.Trim()

                If Not skipTreeIndex AndAlso parsedContent IsNot Nothing AndAlso parsedContent.Contains("[") Then
                    parsedContent = parsedContent.Substring(parsedContent.IndexOf("["))
                End If

                ' Once SetIdxInfo has stored a non-empty IdxCont, this flag is true on every later
                ' pass, so only the first heading that matches becomes the table index.
                Dim concentIndexExist As Boolean = False
                If department IsNot Nothing AndAlso department.IdxCont IsNot Nothing AndAlso department.IdxCont.Trim().Length > 0 Then
                    concentIndexExist = True
                End If

                ' Brace normalisation happens before the index patterns are tested, and the result
                ' is what gets stripped and stored as the index.
                Dim strReplaceBrace As String = UtilString.replaceStandardBrace(strContent)

                'index 패턴 검색
                If Not skipTreeIndex AndAlso Not concentIndexExist AndAlso (Regex.IsMatch(strReplaceBrace, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) Or
                                       (currentHwpCtrlPos.Para = 0 AndAlso Regex.IsMatch(strReplaceBrace, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID))) Then
                    ' Reached when tree indexing is on, no index is stored yet, and the text
                    ' matches DOC_AT_FM_INDEX_SYMBOL, or matches DOC_AT_FM_INDEX_SYMBOL_MID while
                    ' on paragraph 0.
                    Dim strOnlyIdxSym As String = ""
                    Try
                        ' Splits a heading such as "[별표 1] 수수료(제5조 관련) <개정>" into the part after
                        ' the first "]" (" 수수료") and the part from "(제" up to the first "<" ("(제5조
                        ' 관련) "), giving the title "수수료(제5조 관련)".
                        If strReplaceBrace IsNot Nothing AndAlso strReplaceBrace.IndexOf("(제") >= 0 AndAlso strReplaceBrace.IndexOf(" 관련)") > 0 Then
                            Dim beforeSym As String = strReplaceBrace.Substring(0, strReplaceBrace.IndexOf("(제"))
                            Dim afterSym As String = strReplaceBrace.Substring(strReplaceBrace.IndexOf("(제"))
                            If beforeSym.IndexOf("]") >= 0 Then
                                beforeSym = beforeSym.Substring(beforeSym.IndexOf("]") + 1)
                            End If
                            If afterSym.IndexOf("<") >= 0 Then
                                afterSym = afterSym.Substring(0, afterSym.IndexOf("<"))
                            End If
                            strOnlyIdxSym = beforeSym + afterSym
                            strOnlyIdxSym = strOnlyIdxSym.Trim()
                            ' The extracted title is removed from the heading, so in the example
                            ' only "[별표 1]  <개정>" reaches SetIdxInfo as the index text.
                            If strReplaceBrace.IndexOf(strOnlyIdxSym) >= 0 Then
                                strReplaceBrace = strReplaceBrace.Replace(strOnlyIdxSym, "")
                                If strOnlyIdxSym.Trim().Length > 0 Then
                                    If treeItems Is Nothing Then treeItems = New List(Of LawPart)()
                                    Dim lawPa As New LawPart()
                                    ' The title becomes a NoSymbolCode/TitleCode part and the new
                                    ' preLps, so parts built later hang beneath it.
                                    lawPa.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                                    lawPa.m_ctxt_cont = strOnlyIdxSym
                                    lawPa.m_indx_else = strOnlyIdxSym
                                    lawPa.m_cont_type = LawCommonCd.NoSymbolType.TitleCode
                                    lawPa.m_pos_list = currentHwpCtrlPos.List
                                    lawPa.m_pos_para = currentHwpCtrlPos.Para
                                    preLps = lawPa
                                    treeItems.Add(lawPa)
                                End If
                            Else
                                strOnlyIdxSym = ""
                            End If
                        End If
                    Catch ex As Exception
                        ' A failure while extracting the title is logged and the heading is still
                        ' stored as the index below.
                        UtilLog.DateLog(ex)
                    End Try

                    ' Stores the remaining heading text and a copy of the current position as the
                    ' table index; from the next pass on, concentIndexExist is true.
                    SetIdxInfo(department, strReplaceBrace, currentHwpCtrlPos)

                    ' Revision type is set only for a non-current law whose caller passed
                    ' something other than NON_REVT; the markers are checked in this order and
                    ' PART_REVT is the fallback.
                    If isCurrentLaw = False And LawRevPartType <> LawEditor.FrameWork.Com.LawRevPartType.NON_REVT Then
                        If strContent.Contains("<전문개정>") Then
                            LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT
                        ElseIf strContent.Contains("<신 설>") Then
                            LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.Arise
                        ElseIf strContent.Contains("<삭 제>") Then
                            LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT
                        ElseIf strContent.Contains("<종전의 ") Then
                            If LawRevPartType <> LawEditor.FrameWork.Com.LawRevPartType.Former Then
                                LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.Former
                            End If
                        Else
                            LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.PART_REVT
                        End If
                    End If

                    ' Looks for a table control at offset 0 of this paragraph; its index in dics
                    ' selects the matching TableInfo parsed from the HWPML file.
                    Dim curHead As HwpCtrlPos = LawUtil.GetControlPos(dics, currentList, currentPara, 0)
                    If curHead IsNot Nothing Then
                        Dim atPaTable As TableInfo = GetTableInfo(_sTableFileFullpath, atPaTables, dics.IndexOf(curHead))
                        If atPaTable IsNot Nothing Then
                            SetLogicalTableTree(atPaTable)
                            ' Logical trees are built first because DivideTablePart receives the
                            ' items with their PartsTree already set.
                            DivideTablePart(atPaTable.Items, headPos, preLps, department, treeItems, mapIndexType, LawRevPartType, isCurrentLaw, False, skipTreeIndex)
                        End If
                    End If

                ElseIf stxt.Trim().Length = 0 AndAlso _tgtHwpForImportTable.UtilHwp.hasImageObjectInLine() AndAlso Not _tgtHwpForImportTable.UtilHwp.hasTableObjectInLine(currentPara, -1) Then
                    ' Used when the paragraph has no text, holds an image and holds no table;
                    ' every image recorded at this list and paragraph becomes its own LawPart,
                    ' chained through preLps.
                    For Each imgInfo As HwpCtrlPos In imgs
                        If imgInfo.List = currentList And imgInfo.Para = currentPara Then
                            Dim lp As New LawPart()
                            lp.m_pos_list = imgInfo.List
                            lp.m_pos_para = imgInfo.Para
                            lp.m_pos_posi = imgInfo.Pos
                            ' The cursor is moved onto the image so getImageBinary reads that
                            ' image's size and bytes before they are attached to the part.
                            _tgtHwpForImportTable.UtilHwp.SetPos(imgInfo.List, imgInfo.Para, imgInfo.Pos)
                            _tgtHwpForImportTable.UtilHwp.getImageBinary(imgInfo.image_size, imgInfo.image_data)
                            lp.m_law_util.setPartImg(preLps, headPos, CInt(imgInfo.image_size), imgInfo.image_data)
                            treeItems.Add(lp)
                            preLps = lp
                        End If
                    Next
                Else
                    ' All other paragraphs go through ProcessSentence, which may update headPos,
                    ' preLps, the index, the title and the revision type through its ByRef
                    ' parameters.
                    ProcessSentence(stxt, headPos, preLps, Nothing, department, treeItems, currentHwpCtrlPos, mapIndexType, LawRevPartType, isCurrentLaw, False, skipTreeIndex)

                    ' A table anchored in an ordinary text paragraph is split the same way as one
                    ' under an index heading.
                    Dim curHead As HwpCtrlPos = LawUtil.GetControlPos(dics, currentList, currentPara, 0)
                    If curHead IsNot Nothing Then
                        Dim atPaTable As TableInfo = GetTableInfo(_sTableFileFullpath, atPaTables, dics.IndexOf(curHead))
                        If atPaTable IsNot Nothing Then
                            SetLogicalTableTree(atPaTable)
                            DivideTablePart(atPaTable.Items, headPos, preLps, department, treeItems, mapIndexType, LawRevPartType, isCurrentLaw, False, skipTreeIndex)
                        End If
                    End If
                End If

                ' Advances the navigation editor; whether it actually moved is detected on the
                ' next pass by comparing against prev.
                _tgtHwpForImportTable.UtilHwp.MoveNextPara()

                ' The old position is saved before reading the new one so the next pass can tell
                ' whether the cursor moved.
                prevPara = currentPara
                prevList = currentList
                prevPosition = currentPosition
                ' The shared HwpCtrlPos is refreshed here and again after KeyIndicator on the next
                ' pass.
                _tgtHwpForImportTable.UtilHwp.GetPos(currentList, currentPara, currentPosition)
                currentHwpCtrlPos.List = currentList
                currentHwpCtrlPos.Para = currentPara
                currentHwpCtrlPos.Pos = currentPosition
            Loop

            ' Every part collected in order is attached to the result.
            department.LawParts = treeItems
            Return department
        Catch tie As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Any other error is rethrown to the caller after Finally has run.
            Throw ex
        Finally
            ' Both editors are disposed whatever the outcome, and the temporary HWPML file is
            ' deleted if it was written.
            If _tgtHwpForImportTable IsNot Nothing Then
                CType(_tgtHwpForImportTable, Component).Dispose()
                _tgtHwpForImportTable = Nothing
            End If
            CType(_tagetFullHwp, Component).Dispose()
            If File.Exists(_sTableFileFullpath) Then
                File.Delete(_sTableFileFullpath)
            End If
        End Try
        ' Reached only when a thread interruption was caught, so that case yields Nothing instead
        ' of a result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a LogicalTableTree for every LTable part, either at the top level or in tables nested
    ''' one level inside Complex parts.
    ''' </summary>
    Protected Overrides Sub SetLogicalTableTree(ByRef tableInfo As TableInfo)

        ' Items are walked by index and each tree is written into the part's PartsTree in place.
        For this_idx As Integer = 0 To tableInfo.Items.Count - 1
            Dim part As AttachDocumentPart = tableInfo.Items(this_idx)
            ' For a Complex part every row, cell and paragraph is searched, and a nested table is
            ' taken only from the first text of a paragraph.
            If part.ContType = AttachPartType.Complex Then
                For Each objPart As Object In part.Parts
                    Dim row As RowInfo = TryCast(objPart, RowInfo)
                    For Each cellinfo As CellInfo In row.Cells
                        For Each para As ParaInfo In cellinfo.ParaList.Paras
                            ' Parts without text or whose first text holds no table are skipped.
                            If para.Texts.Count > 0 AndAlso para.Texts(0).Table IsNot Nothing Then
                                Dim atTable As TableInfo = para.Texts(0).Table
                                For Each sub_part As AttachDocumentPart In atTable.Items
                                    If sub_part.ContType = AttachPartType.LTable Then
                                        ' A nested table's tree uses the nested table's own column
                                        ' count, border fills and char shapes, not those of the
                                        ' outer table.
                                        Dim lTableTree As LogicalTableTree = MakeExpressionTree(sub_part, atTable.ColCount, atTable.BorderFillList, atTable.CharShapeList)
                                        ' ColCount is set on the tree as well, since
                                        ' MakeExpressionTree receives the column count but the
                                        ' tree's own value is assigned here.
                                        lTableTree.ColCount = CInt(atTable.ColCount)
                                        AnalsysHeaderCell(lTableTree)
                                        sub_part.PartsTree = lTableTree
                                    End If
                                Next
                            End If
                        Next
                    Next
                Next

            ElseIf part.ContType = AttachPartType.LTable Then
                ' A top-level LTable part uses the outer table's column count, border fills and
                ' char shapes.
                Dim lTableTree As LogicalTableTree = MakeExpressionTree(part, tableInfo.ColCount, tableInfo.BorderFillList, tableInfo.CharShapeList)
                lTableTree.ColCount = CInt(tableInfo.ColCount)
                AnalsysHeaderCell(lTableTree)
                part.PartsTree = lTableTree
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores a heading's text in the index fields of atTable and keeps a separate copy of its
    ''' position.
    ''' </summary>
    Protected Overrides Sub SetIdxInfo(ByRef atTable As AttachedTableDtl, ByVal sCont As String, ByVal postionInfo As HwpCtrlPos)
        ' IdxFullCont keeps the text as received, before revision history is removed.
        atTable.IdxFullCont = sCont
        ' IdxCont and the parsed Idx are derived from the text after RemoveRevisionHistory.
        sCont = IndexStyleUtil.RemoveRevisionHistory(sCont, LawMainDataWorkType.None, False)
        Dim strParsedIdx As String = sCont
        ' With no DOC_AT_FM_INDEX_SYMBOL_MID match, Idx stays the whole cleaned text; with several
        ' matches, the last one wins.
        Dim mc As MatchCollection = Regex.Matches(sCont, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)
        Dim strMid As String
        For imC As Integer = 0 To mc.Count - 1
            strMid = mc.Item(imC).Value
            If strMid.Length > 0 Then
                ' Drops the first character of the match and then every square bracket, so a match
                ' "[별표 1]" yields "별표 1".
                strParsedIdx = strMid.Substring(1, strMid.Length - 1)
            End If
            strParsedIdx = strParsedIdx.Replace("[", "").Replace("]", "")
        Next
        atTable.Idx = strParsedIdx
        atTable.IdxCont = sCont

        ' A new HwpCtrlPos is filled field by field because the caller's object is overwritten on
        ' the next paragraph; sharing it would move the stored index position.
        Dim hwpCtrlPos As New HwpCtrlPos()
        hwpCtrlPos.List = postionInfo.List
        hwpCtrlPos.Para = postionInfo.Para
        hwpCtrlPos.Pos = postionInfo.Pos
        hwpCtrlPos.Page = postionInfo.Page
        hwpCtrlPos.Line = postionInfo.Line
        hwpCtrlPos.m_key_indi_pos = postionInfo.m_key_indi_pos
        atTable.IdxPosition = hwpCtrlPos
        ' The trimmed cleaned text is handed to LawUtil.DivAttachedTableNo together with
        ' atTable.No and atTable.SubNo.
        LawUtil.DivAttachedTableNo(sCont.Trim(), atTable.No, atTable.SubNo)
    End Sub

    ''' <summary>
    ''' 첨부파일테이블 문장처리
    ''' </summary>
    ''' <param name="sentence"></param>
    ''' <param name="nSort"></param>
    ''' <param name="inPreLaw"></param>
    ''' <param name="fixedParentPart"></param>
    ''' <param name="appendixTable"></param>
    ''' <param name="lawParts"></param>
    ''' <param name="positionInfo"></param>
    ''' <param name="mapIndexType"></param>
    ''' <param name="LawRevPartType"></param>
    ''' <param name="isCurrentLaw"></param>
    ''' <param name="isBody"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ProcessSentence(sentence As String, ByRef nSort As Integer, ByRef inPreLaw As LawPart, ByRef fixedParentPart As LawPart, ByRef appendixTable As AttachedTableDtl, ByRef lawParts As System.Collections.Generic.List(Of LawPart), positionInfo As HwpCtrlPos, ByRef mapIndexType As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of LawPart)), Optional ByRef LawRevPartType As LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.NON_REVT, Optional isCurrentLaw As Boolean = True, Optional isBody As Boolean = False, Optional ByVal skipTreeIndex As Boolean = False)
        ' Classifies one non-table paragraph and either builds a LawPart, stores it as the index
        ' or title, or leaves the parts unchanged.
        Try
            Dim strContent As String = sentence.Trim()
            Dim lpLaw As LawPart = Nothing
            ' An empty or blank sentence creates no part and skips straight to the staffing-table
            ' check after the Select.
            Select Case strContent
                Case ""
                    Exit Select
                Case Else
                    'idx를 찾아서 리턴(없으면 null)
                    Dim lpMatchItem As Object
                    Dim bIsTable As Boolean = False
                    ' With skipTreeIndex set, the parser is bypassed and every sentence is treated
                    ' as NoSymbolCode text.
                    If skipTreeIndex = False Then
                        lpMatchItem = IndexParser.PARSE_UNFORML_ITEM(sentence.Trim(), bIsTable)
                    Else
                        lpMatchItem = LawCommonCd.ContextType.NoSymbolCode
                    End If

                    ' bIsTable is set by PARSE_UNFORML_ITEM and is later copied into
                    ' m_is_page_indx of the new part.
                    If lpMatchItem = LawCommonCd.ContextType.IndexCode Then

                        lpLaw = New LawPart()

                        MakeIndexLawPart(sentence, lpLaw, fixedParentPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                    ElseIf lpMatchItem = LawCommonCd.ContextType.UnformalIndexCode And Not (inPreLaw IsNot Nothing AndAlso inPreLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode) Then

                        ' UnformalIndexCode is built the same way whether or not the previous part
                        ' is a cell.
                        lpLaw = New LawPart()

                        MakeUnformalIndexLawPart(sentence, lpLaw, fixedParentPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                    ElseIf lpMatchItem = LawCommonCd.ContextType.UnformalIndexCode Then

                        lpLaw = New LawPart()

                        MakeUnformalIndexLawPart(sentence, lpLaw, fixedParentPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                    Else

                        ' In skip mode no index or title detection is done and every sentence
                        ' becomes a no-symbol part.
                        If skipTreeIndex Then
                            lpLaw = MakeNoSymbolLawPart(nSort, inPreLaw, lawParts, positionInfo, sentence, skipTreeIndex)
                        Else

                            ' A title counts as present if the table already has a non-empty
                            ' Title, or if some part is a level-0 TitleCode or a NoSymbolCode
                            ' TitleCode.
                            Dim bHasTitle As Boolean = False

                            'x제x조가 Title이 없이 첨부파일이 있는 경우 (별지[0])이 있는경우 title이 없으나 첨부파일을 찍어낸다..
                            If appendixTable.Title IsNot Nothing AndAlso appendixTable.Title.Trim().Length > 0 Then
                                bHasTitle = True
                            Else
                                For Each lp As LawPart In lawParts
                                    '-- 별표를 찾아본다(현재 별표위에 다른 Item(조문이 존재할 수 있기때문...)
                                    If (lp.m_item_levl = 0 And lp.m_cont_type = LawCommonCd.NoSymbolType.TitleCode) Or (lp.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode And lp.m_cont_type = LawCommonCd.NoSymbolType.TitleCode) Then
                                        ' Only the first title part found is examined; if its text
                                        ' before "(" ends with "정원표", only the first entry of
                                        ' lawParts gets m_is_prsl_comp.
                                        bHasTitle = True

                                        Dim titleText As String = lp.m_ctxt_cont
                                        If titleText IsNot Nothing AndAlso titleText.IndexOf("(") > 0 Then
                                            titleText = titleText.Substring(0, titleText.IndexOf("(")).Trim()
                                        End If
                                        If lawParts.Count > 0 AndAlso titleText IsNot Nothing AndAlso titleText.EndsWith("정원표") Then
                                            For Each p As LawPart In lawParts
                                                p.m_is_prsl_comp = True
                                                Exit For
                                            Next
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Index detection looks only at the text from the first "[" on, so a
                            ' prefix before the bracket does not stop a match.
                            Dim strReplaceBrace As String = strContent.Trim()
                            'index 패턴 검색
                            If Not skipTreeIndex AndAlso strReplaceBrace IsNot Nothing AndAlso strReplaceBrace.Contains("[") Then
                                strReplaceBrace = strReplaceBrace.Substring(strReplaceBrace.IndexOf("["))
                            End If

                            ' As in MakeLawAttachedDtl, only the first matching heading becomes
                            ' the index; later matches fall through to the title or text branches.
                            Dim concentIndexExist2 As Boolean = False
                            If appendixTable IsNot Nothing AndAlso appendixTable.IdxCont IsNot Nothing AndAlso appendixTable.IdxCont.Trim().Length > 0 Then
                                concentIndexExist2 = True
                            End If

                            If Regex.IsMatch(strReplaceBrace, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) AndAlso Not concentIndexExist2 Then
                                ' Same revision-marker precedence as in MakeLawAttachedDtl except
                                ' that "<신 설>" is tested after "<삭 제>" and "<종전의 ".
                                If isCurrentLaw = False And LawRevPartType <> LawEditor.FrameWork.Com.LawRevPartType.NON_REVT Then
                                    If strContent.Contains("<전문개정>") Then
                                        LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.FULL_REVT
                                    ElseIf strContent.Contains("<삭 제>") Then
                                        LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.DEL_REVT
                                    ElseIf strContent.Contains("<종전의 ") Then
                                        If LawRevPartType <> LawEditor.FrameWork.Com.LawRevPartType.Former Then
                                            LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.Former
                                        End If
                                    ElseIf strContent.Contains("<신 설>") Then
                                        LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.Arise
                                    Else
                                        LawRevPartType = LawEditor.FrameWork.Com.LawRevPartType.PART_REVT
                                    End If
                                End If
                                ' An index heading creates no LawPart here; lpLaw stays Nothing.
                                SetIdxInfo(appendixTable, strReplaceBrace, positionInfo)
                            ElseIf Not bHasTitle OrElse (sentence.Trim().IndexOf("(") > 0 AndAlso sentence.EndsWith("관련)")) Then
                                ' Used when there is no title yet, or when the sentence has "("
                                ' after its first character and ends with "관련)", so a later title
                                ' of that form is recorded again.
                                MakeTitle(sentence, appendixTable, positionInfo)

                                ' The title part copies the full position, including the
                                ' KeyIndicator position, and holds the whole sentence as its text.
                                Dim tmpLp As New LawPart()
                                tmpLp.m_item_levl = 0
                                tmpLp.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                                tmpLp.m_cont_type = LawCommonCd.NoSymbolType.TitleCode
                                tmpLp.m_pos_list = positionInfo.List
                                tmpLp.m_pos_para = positionInfo.Para
                                tmpLp.m_pos_posi = positionInfo.Pos
                                tmpLp.m_pos_page = positionInfo.Page
                                tmpLp.m_pos_lnum = positionInfo.Line
                                tmpLp.m_key_indi_pos = positionInfo.m_key_indi_pos
                                tmpLp.m_ctxt_cont = sentence

                                ' Every existing part moves down one sort index so the title can
                                ' take index 0.
                                For Each lawItem As LawPart In lawParts
                                    lawItem.m_sort_indx = lawItem.m_sort_indx + 1
                                Next

                                tmpLp.m_sort_indx = 0
                                ' After a cell, the title is appended and linked as a child of
                                ' that cell; otherwise it is inserted at the front of the list.
                                If inPreLaw IsNot Nothing AndAlso inPreLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                    lawParts.Add(tmpLp)
                                    tmpLp.m_pppp_lawi = inPreLaw
                                    If tmpLp.m_pppp_lawi IsNot Nothing AndAlso Not tmpLp.m_pppp_lawi.m_child_list.Contains(tmpLp) Then
                                        tmpLp.m_pppp_lawi.m_child_list.Add(tmpLp)
                                    End If
                                Else
                                    lawParts.Insert(0, tmpLp)
                                End If

                                ' nSort moves on even though lpLaw stays Nothing for a title.
                                nSort = nSort + 1
                                bHasTitle = True
                            Else

                                lpLaw = MakeNoSymbolLawPart(nSort, inPreLaw, lawParts, positionInfo, sentence, skipTreeIndex)

                            End If
                        End If
                    End If

                    ' Called on every non-empty path, including the index and title paths where
                    ' lpLaw is Nothing.
                    AddLawPartInParts(lpLaw, lawParts, nSort)

                    ' The previous-part pointer moves on only for a new part in tree mode; it
                    ' becomes the first child if there is one, so the next sentence attaches under
                    ' it.
                    If Not skipTreeIndex AndAlso lpLaw IsNot Nothing Then

                        lpLaw.m_is_page_indx = bIsTable

                        '-- 포인터 처리
                        If lpLaw.m_child_list IsNot Nothing AndAlso lpLaw.m_child_list.Count > 0 Then
                            inPreLaw = lpLaw.m_child_list(0)
                        Else
                            inPreLaw = lpLaw
                        End If
                    End If
            End Select

            ' The staffing-table check uses only the text before the first "(", and only when "("
            ' is past the first character.
            Dim subStrContent As String = strContent
            If subStrContent IsNot Nothing AndAlso subStrContent.IndexOf("(") > 0 Then
                subStrContent = subStrContent.Substring(0, subStrContent.IndexOf("(")).Trim()
            End If

            ' With one or two parts and a sentence whose leading text ends with "정원표", every part
            ' so far is flagged m_is_prsl_comp.
            If lawParts.Count > 0 AndAlso lawParts.Count < 3 AndAlso subStrContent IsNot Nothing AndAlso subStrContent.EndsWith("정원표") Then
                For Each lp As LawPart In lawParts
                    lp.m_is_prsl_comp = True
                Next
            End If

        Catch tie As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Other exceptions are rethrown; thread interruption or abort ends the sentence
            ' without further work.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Records a title sentence on the table along with a copy of its position.
    ''' </summary>
    Private Sub MakeTitle(ByVal sText As String, ByRef appendixTable As AttachedTableDtl, ByVal positionInfo As HwpCtrlPos)
        Dim postitleInfo As New HwpCtrlPos()
        postitleInfo.List = positionInfo.List
        postitleInfo.Para = positionInfo.Para
        postitleInfo.Pos = positionInfo.Pos
        postitleInfo.Page = positionInfo.Page
        postitleInfo.Line = positionInfo.Line

        ' Title is the trimmed text before the first "(" and is set only when "(" is past the
        ' first character; otherwise any earlier Title stays.
        If sText.IndexOf("(") > 0 Then
            appendixTable.Title = sText.Substring(0, sText.IndexOf("(")).Trim()
        End If

        ' TitleCont always keeps the full sentence, and TitlePosition gets the copied list,
        ' paragraph, offset, page and line without the KeyIndicator position.
        appendixTable.TitleCont = sText
        appendixTable.TitlePosition = postitleInfo

    End Sub

End Class
