Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Windows.Forms

Public MustInherit Class AbstractAttached

    ''' <summary>
    ''' Optional revision context. Only its m_view_type is read, by DivideTablePart and
    ''' MakeNoSymbolLawPart. A Nothing value is handled there as view type One, or as the branch
    ''' taken when no context is present.
    ''' </summary>
    Private m_revCoreData As RevCoreData

    ''' <summary>
    ''' These are built once per process because an XmlSerializer constructed with an
    ''' XmlRootAttribute override generates a new serialisation assembly on every construction. The
    ''' root names TABLE, BORDERFILLLIST and CHARSHAPELIST must match the element names that
    ''' getTableObject, CreateBorderFillList and CreateCharShapeList cut out with ReadOuterXml, or
    ''' Deserialize rejects the root element.
    ''' </summary>
    Private Shared ReadOnly s_tableSerialiser As New System.Xml.Serialization.XmlSerializer(GetType(TableInfo), New Xml.Serialization.XmlRootAttribute("TABLE"))
    Private Shared ReadOnly s_borderFillSerialiser As New System.Xml.Serialization.XmlSerializer(GetType(BorderFillListInfo), New Xml.Serialization.XmlRootAttribute("BORDERFILLLIST"))
    Private Shared ReadOnly s_charShapeSerialiser As New System.Xml.Serialization.XmlSerializer(GetType(CharShapeListInfo), New Xml.Serialization.XmlRootAttribute("CHARSHAPELIST"))

    ''' <summary>
    ''' Per-paragraph hook that a subclass implements to turn one text line into LawPart nodes. The
    ''' ByRef arguments are the shared parsing state: nSort is the running sort index, inPreLaw is
    ''' the last placed part that the next part attaches relative to, lawParts is the flat output
    ''' list and mapIndexType is the per-type index record. DivideTablePart reads fixedParentPart
    ''' back after the call. For ordinary cell text it passes its titleYn flag in the skipTreeIndex
    ''' position.
    ''' </summary>
    Protected MustOverride Sub ProcessSentence(ByVal sentence As String, _
                                               ByRef nSort As Integer, _
                                               ByRef inPreLaw As LawPart, _
                                               ByRef fixedParentPart As LawPart, _
                                               ByRef appendixTable As AttachedTableDtl, _
                                               ByRef lawParts As List(Of LawPart), _
                                               ByVal positionInfo As HwpCtrlPos, _
                                               ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)), _
                                               Optional ByRef LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, _
                                               Optional ByVal isCurrentLaw As Boolean = True, _
                                               Optional ByVal isBody As Boolean = False, _
                                               Optional ByVal skipTreeIndex As Boolean = False)

    ''' <summary>
    ''' revCoreData may be Nothing; the parsing code falls back to defaults when it is.
    ''' </summary>
    Public Sub New(ByVal revCoreData As RevCoreData)
        m_revCoreData = revCoreData
    End Sub

    ''' <summary>
    ''' Compares and parses a current and a revised attached table. With skipSameContents set, it
    ''' returns Nothing when both versions have the same normalised text, the same image count and
    ''' pairwise equal images. Otherwise it returns an AttachedTable whose NowAttachedTable and
    ''' RevAttachedTable are built by MakeLawAttachedDtl.
    ''' </summary>
    Public Function MakeLawAttached(ByVal curAttached As String, ByVal revAttached As String, _
                                    ByVal lawKey As String, ByRef LawRevPartType As LawRevPartType, ByVal skipSameContents As Boolean) As AttachedTable

        Dim lawAttachedTable As AttachedTable = New AttachedTable
        Dim curAttachedString As String
        Dim curAttachedImageSize As Integer
        Dim revAttachedString As String
        Dim revAttachedImageSize As Integer

        Try
            '법령Key 설정
            lawAttachedTable.m_law_key = lawKey
            ' These two editors exist only for the equality check. They are disposed in the
            ' Finally below before any detail is built, and MakeLawAttachedDtl loads the raw
            ' strings into editors of its own.
            Dim tmpCurEditor As LEHwpEdit = New LEHwpEdit
            Dim tmpRevEditor As LEHwpEdit = New LEHwpEdit

            Try
                tmpCurEditor.UtilHwp.SetData(curAttached)
                tmpRevEditor.UtilHwp.SetData(revAttached)

                ' Both copies get the same treat-as-character setting before their text and image
                ' positions are read, so the two versions are measured under equal conditions.
                tmpCurEditor.UtilHwp.SetCtrlObjectTreatAsCharAll(True)
                tmpRevEditor.UtilHwp.SetCtrlObjectTreatAsCharAll(True)

                Dim tmpCurText As String = tmpCurEditor.UtilHwp.GetText()
                ' TrimToTextCompare followed by Trim gives the comparison form of each version's
                ' plain text. Only these strings, not the raw data, decide the text half of the
                ' equality test.
                curAttachedString = UtilString.TrimToTextCompare(tmpCurText).Trim()
                tmpCurText = tmpRevEditor.UtilHwp.GetText()
                revAttachedString = UtilString.TrimToTextCompare(tmpCurText).Trim()

                Dim curPos As List(Of HwpCtrlPos) = New List(Of HwpCtrlPos)
                Dim revPos As List(Of HwpCtrlPos) = New List(Of HwpCtrlPos)

                ' getImgCtrlPos fills the position list and returns a count; the check below
                ' compares these counts as the image size.
                curAttachedImageSize = tmpCurEditor.UtilHwp.getImgCtrlPos(curPos)
                revAttachedImageSize = tmpRevEditor.UtilHwp.getImgCtrlPos(revPos)

                '추가/수정 부칙 내용과 폐지 부칙 내용이 같은 경우 넘어간다.(출력에서만 해당)
                If skipSameContents And curAttachedString.Equals(revAttachedString) AndAlso curAttachedImageSize = revAttachedImageSize Then
                    If curAttachedImageSize = revAttachedImageSize Then

                        Dim isSkip As Boolean = True
                        ' Images are paired by their order in each position list: the i-th image
                        ' of the current version is compared with the i-th image of the revised
                        ' one.
                        For i As Integer = 0 To curPos.Count - 1
                            tmpCurEditor.UtilHwp.SetPos(curPos(i).List, curPos(i).Para, curPos(i).Pos)
                            tmpRevEditor.UtilHwp.SetPos(revPos(i).List, revPos(i).Para, revPos(i).Pos)

                            Dim currImageSize As Integer
                            Dim currImageBinary As String

                            Dim revImageSize As Integer
                            Dim revImageBinary As String

                            ' After SetPos places each cursor on its image control, getImageBinary
                            ' reports that image's size and content string.
                            tmpCurEditor.UtilHwp.getImageBinary(currImageSize, currImageBinary)
                            tmpRevEditor.UtilHwp.getImageBinary(revImageSize, revImageBinary)

                            ' A pair counts as different when the sizes differ, or when both
                            ' content strings exist and are unequal. If either string is Nothing,
                            ' only the size decides. One differing pair is enough to stop the loop
                            ' and build both details.
                            If currImageSize <> revImageSize OrElse (Not currImageBinary Is Nothing AndAlso Not revImageBinary Is Nothing AndAlso Not currImageBinary.Equals(revImageBinary)) Then
                                isSkip = False
                                Exit For
                            End If
                        Next

                        ' Returning Nothing here still runs the Finally, so both comparison
                        ' editors are disposed. Callers must handle a Nothing result.
                        If isSkip = True Then
                            Return Nothing
                        End If

                    Else
                        Return Nothing
                    End If
                End If

            Catch ex As System.Exception
                Throw ex
            Finally
                tmpCurEditor.Dispose()
                tmpRevEditor.Dispose()
            End Try

            ' The current version is always parsed as NON_REVT, with isCurrentLaw left True. The
            ' revised version receives the caller's LawRevPartType by reference and isCurrentLaw
            ' False, so a value changed while it is parsed is the one stored on the table below.
            lawAttachedTable.NowAttachedTable = Me.MakeLawAttachedDtl(curAttached, LawRevPartType:=LawRevPartType.NON_REVT)
            lawAttachedTable.RevAttachedTable = MakeLawAttachedDtl(revAttached, LawRevPartType:=LawRevPartType, isCurrentLaw:=False)

            '부칙 타입을 저정한다.
            lawAttachedTable.LawRevPartType = LawRevPartType
        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try
        ' This line is reached after a normal build and after a caught ThreadInterruptedException,
        ' which returns the partly filled table. A ThreadAbortException is raised again by the
        ' runtime at the end of its Catch, so it never gets here.
        Return lawAttachedTable
    End Function

    ''' <summary>
    ''' Parses one version into an AttachedTableDtl by walking its paragraphs from top to bottom.
    ''' For each paragraph it takes the page and line from a second editor copy and decides whether
    ''' the line is the index header; other text goes to ProcessSentence. If a table control sits in
    ''' that paragraph, it then parses the matching TableInfo through SetLogicalTableTree and
    ''' DivideTablePart. Tables are read from a temporary HWPML2X file under the application's hml
    ''' folder, which is deleted in the Finally.
    ''' </summary>
    Public Overridable Function MakeLawAttachedDtl(ByVal data As String, _
        Optional ByRef LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, Optional ByVal isCurrentLaw As Boolean = True, Optional ByVal skipTreeIndex As Boolean = False) As AttachedTableDtl


        Dim rtAttachedTableDtl As New AttachedTableDtl
        ' tmpHwp walks the paragraphs and supplies their text.
        Dim tmpHwp As LEHwpEdit = New LEHwpEdit
        ' tmpHwpCtrl2 holds a copy of the same data. It is saved to the temporary file, used for
        ' cursor positions and KeyIndicator, and has its memo controls removed by
        ' SetTablePosition; tmpHwp is left untouched.
        Dim tmpHwpCtrl2 As LEHwpEdit = New LEHwpEdit

        Dim tmpTableHwpPath As String = Nothing

        Dim curList As Long
        Dim curPara As Long
        Dim curPos As Long
        Dim maxList As Long
        Dim maxPara As Long
        Dim maxPos As Long

        Try
            Dim nSort As Integer
            Dim keySecCount As Integer
            Dim keySecNo As Integer
            Dim page As Integer
            Dim keyColNo As Integer
            Dim line As Integer
            Dim key_indi_pos As Integer
            Dim lCol As Short

            tmpHwp.UtilHwp.SetData(data)

            Dim sentence As String = ""
            Dim tmpSentence As String = ""
            Dim posList As New List(Of HwpCtrlPos)
            Dim mapPos As New Dictionary(Of Integer, List(Of Integer))
            Dim positionParaInfos As New List(Of HwpCtrlPos)
            ' positionParaInfos receives the control positions from getTbCtrlPos. The index of a
            ' position in this list is later used as the index into WorkTables, so both lists are
            ' taken to be in the same order.
            Dim tableCount As Integer = tmpHwp.UtilHwp.getTbCtrlPos(positionParaInfos, True)
            Dim imageCount As Integer = tmpHwp.UtilHwp.getImgCtrlPos(posList)
            Dim eqNum As Integer = tmpHwp.UtilHwp.getEqedCtrlPos(mapPos, tmpSentence)

            ' The final cursor position of the file is the loop's end marker. The walk stops only
            ' when the cursor reaches exactly this list, paragraph and position.
            tmpHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
            tmpHwp.UtilHwp.GetPos(maxList, maxPara, maxPos)

            tmpHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)
            tmpHwp.UtilHwp.GetPos(curList, curPara, curPos)

            Dim curHwpPos As New HwpCtrlPos

            curHwpPos.List = CInt(curList)
            curHwpPos.Para = CInt(curPara)
            curHwpPos.Pos = CInt(curPos)

            ' -1 can never equal a real position, so the first pass always skips the "did not
            ' advance" test.
            Dim next_curList As Long = -1
            Dim next_curPara As Long = -1
            Dim next_curPos As Long = -1

            ' inPreLaw starts as Nothing, which makes the first parsed part a top-level part.
            ' lawInOutParts and mapIndexType collect parts across every paragraph and table of
            ' this version.
            Dim inPreLaw As LawPart = Nothing
            Dim lawInOutParts As New List(Of LawPart)
            Dim mapIndexType As New Dictionary(Of String, List(Of LawPart))

            Dim WorkAttachedBodyXml As String
            Dim WorkTables As List(Of TableInfo)

            WorkAttachedBodyXml = ""
            ' The data is read back from tmpHwp and loaded into the second editor, so both editors
            ' hold the same content.
            WorkAttachedBodyXml = tmpHwp.UtilHwp.GetData()
            ' A fresh GUID on each call gives every temporary file a distinct name, for example
            ' for the current and the revised version parsed by MakeLawAttached.
            Dim tmpTableFileKey As String = Guid.NewGuid.ToString()

            Dim isTrue As Boolean
            tmpHwpCtrl2.UtilHwp.SetData(WorkAttachedBodyXml)

            ' The hml folder under the application start-up path is created on first use, because
            ' SaveAs below needs it to exist.
            If (Not IO.Directory.Exists(Application.StartupPath + "\hml")) Then
                IO.Directory.CreateDirectory(Application.StartupPath + "\hml")
            End If
            ' The copy is saved in HWPML2X form so that CreateAttachTableInfo,
            ' CreateBorderFillList and CreateCharShapeList can read the tables and their style
            ' lists as XML from this path.
            isTrue = tmpHwpCtrl2.UtilHwp.SaveAs(Application.StartupPath + "\hml\tb" + tmpTableFileKey + ".hml", "HWPML2X", "")

            tmpTableHwpPath = Application.StartupPath + "\hml\tb" + tmpTableFileKey + ".hml"

            ' WorkTables holds the outermost TABLE elements of the file in document order.
            ' SetTablesPosition then gives every cell paragraph its list, paragraph, page and line
            ' from tmpHwpCtrl2.
            WorkTables = CreateAttachTableInfo(tmpTableHwpPath)

            SetTablesPosition(WorkTables, tmpHwpCtrl2)

            Do

                ' The cursor did not leave the paragraph on the last move. At the file's final
                ' position the walk ends. Otherwise tmpHwp's cursor is placed again by stepping
                ' moveNextPara curPara times from the top, and this pass works on the same
                ' paragraph numbers.
                If curList = next_curList AndAlso curPara = next_curPara Then
                    'Para의 마지막 Pos이면
                    If curList = maxList AndAlso curPara = maxPara AndAlso curPos = maxPos Then
                        Exit Do
                    End If
                    tmpHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)

                    For i As Long = 0 To curPara - 1

                        tmpHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)

                    Next
                End If

                ' The position comes from tmpHwpCtrl2 at the start of the paragraph. KeyIndicator
                ' supplies the page, line and key position, and GetPos then overwrites the list,
                ' paragraph and offset in curHwpPos.
                tmpHwpCtrl2.UtilHwp.SetPos(CInt(curList), CInt(curPara), 0)
                tmpHwpCtrl2.UtilHwp.MoveParaBegin()

                Dim strKeyIndi As String = Nothing

                tmpHwpCtrl2.UtilHwp.KeyIndicator(keySecCount, keySecNo, page, keyColNo, line, key_indi_pos, lCol, strKeyIndi)

                curHwpPos.m_key_indi_pos = key_indi_pos
                curHwpPos.Page = page
                curHwpPos.Line = line

                tmpHwpCtrl2.UtilHwp.GetPos(curHwpPos.List, curHwpPos.Para, curHwpPos.Pos)

                Dim act_nSort As Integer = tmpHwp.UtilHwp.GetTextPara(sentence)

                ' headerText, cut to start at "[", is used only for the header test. The full trimmed line
                ' lineText is what SetIdxInfo stores.
                Dim lineText As String = sentence.Trim
                Dim headerText As String = lineText.Trim

                If Not headerText Is Nothing Then
                    If headerText.Contains("[") Then
                        ' Example: a trimmed line "note [X 1]" is tested as "[X 1]", while
                        ' lineText keeps "note [X 1]".
                        headerText = headerText.Substring(headerText.IndexOf("["))
                    End If

                End If

                Dim hasIndexCont As Boolean = False

                ' Once IdxCont is filled, no later line can become the index header. Only the
                ' first line that matches DOC_AT_FM_INDEX_SYMBOL is stored by SetIdxInfo; later
                ' matches go to ProcessSentence as ordinary text.
                If Not rtAttachedTableDtl Is Nothing AndAlso Not rtAttachedTableDtl.IdxCont Is Nothing AndAlso rtAttachedTableDtl.IdxCont.Trim.Length > 0 Then
                    hasIndexCont = True
                End If

                ' Both branches handle the paragraph's text first and any table anchored in the
                ' same paragraph second, so table parts follow the text that precedes them in
                ' lawInOutParts.
                If Regex.IsMatch(headerText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) And hasIndexCont = False Then
                    SetIdxInfo(rtAttachedTableDtl, lineText, curHwpPos)

                    ' GetControlPos looks for a table control at this list and paragraph; Nothing
                    ' means the paragraph holds no table.
                    Dim tmpHwpPos As HwpCtrlPos = LawUtil.GetControlPos(positionParaInfos, CInt(curList), CInt(curPara))

                    If Not tmpHwpPos Is Nothing Then
                        Dim workTable As TableInfo = GetTableInfo(tmpTableHwpPath, WorkTables, positionParaInfos.IndexOf(tmpHwpPos))
                        If Not workTable Is Nothing Then
                            ' SetLogicalTableTree must run first, because DivideTablePart only
                            ' turns LTable items into table parts once their PartsTree has been
                            ' built.
                            SetLogicalTableTree(workTable)
                            DivideTablePart(workTable.Items, nSort, inPreLaw, rtAttachedTableDtl, lawInOutParts, mapIndexType, LawRevPartType, isCurrentLaw)
                        End If
                    End If
                Else

                    ' Ordinary text gets no fixed parent; ProcessSentence places it relative to
                    ' inPreLaw and the shared state.
                    ProcessSentence(sentence, nSort, inPreLaw, Nothing, rtAttachedTableDtl, lawInOutParts, curHwpPos, mapIndexType, LawRevPartType, isCurrentLaw)

                    Dim workTable2 As TableInfo

                    Dim tmpTmHwPos As HwpCtrlPos = LawUtil.GetControlPos(positionParaInfos, CInt(curList), CInt(curPara))

                    If Not tmpTmHwPos Is Nothing Then
                        workTable2 = GetTableInfo(tmpTableHwpPath, WorkTables, positionParaInfos.IndexOf(tmpTmHwPos))
                        If Not workTable2 Is Nothing Then
                            SetLogicalTableTree(workTable2)
                            DivideTablePart(workTable2.Items, nSort, inPreLaw, rtAttachedTableDtl, lawInOutParts, mapIndexType, LawRevPartType, isCurrentLaw)
                        End If
                    End If

                End If

                ' The current position is saved before the move, so the next pass can tell whether
                ' moveNextPara actually reached a new paragraph.
                tmpHwp.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)

                next_curPara = curPara
                next_curList = curList
                next_curPos = curPos

                ' curHwpPos is one object reused for every paragraph. Anything that must keep a
                ' position copies it, as SetIdxInfo does.
                tmpHwp.UtilHwp.GetPos(curList, curPara, curPos)

                curHwpPos.List = CInt(curList)
                curHwpPos.Para = CInt(curPara)
                curHwpPos.Pos = CInt(curPos)
            Loop

            ' The loop ends only through Exit Do, so this assignment is reached only after the
            ' last paragraph.
            rtAttachedTableDtl.LawParts = lawInOutParts

            Return rtAttachedTableDtl

        Catch eTh As System.Threading.ThreadInterruptedException

        Catch eTh As System.Threading.ThreadAbortException

        Catch ex As System.Exception
            Throw ex
        Finally
            ' An interrupt caught above makes the function return Nothing. In every case the
            ' Finally disposes both editors and deletes the temporary file. When the failure came
            ' before the path was set, tmpTableHwpPath is Nothing and File.Exists returns False.
            If Not tmpHwp Is Nothing Then
                tmpHwp.Dispose()
                tmpHwp = Nothing
            End If
            tmpHwpCtrl2.Dispose()
            If System.IO.File.Exists(tmpTableHwpPath) Then
                System.IO.File.Delete(tmpTableHwpPath)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Fills in each table's paragraph positions from the editor copy. curList starts at 1 and is
    ''' passed by reference, so list numbers keep counting across tables and nested tables in
    ''' document order.
    ''' </summary>
    Public Sub SetTablesPosition(ByRef tableInfos As List(Of TableInfo), _
                                ByRef tmpHwpCtrl As LEHwpEdit)
        Dim curList As Long = 1
        For Each table As TableInfo In tableInfos
            SetTablePosition(table, curList, tmpHwpCtrl)

        Next
    End Sub

    ''' <summary>
    ''' Gives every cell paragraph of a table, and of the tables nested in it, a list and paragraph
    ''' number plus its page, line and key position. Each cell uses its own list number and numbers
    ''' its paragraphs from 0. Example: an outer cell at list 1 that holds a two-cell table gives
    ''' the inner cells lists 2 and 3, and the next outer cell gets list 4. This is because the
    ''' recursion advances curList once per inner cell and one step is taken back afterwards.
    ''' </summary>
    Protected Sub SetTablePosition(ByRef table As TableInfo, _
                                ByRef curList As Long, _
                                ByRef tmpHwpCtrl As LEHwpEdit)
        ' Memo controls are removed from this editor copy before any position is read here, and
        ' the call repeats for every nested table.
        tmpHwpCtrl.UtilHwp.removeAllMemoCtrl()
        For Each row As RowInfo In table.Rows
            For Each cell As CellInfo In row.Cells
                Dim curPara As Long = 0

                For Each para As ParaInfo In cell.ParaList.Paras
                    Try

                        ' A paragraph whose first text run holds a table is not positioned as
                        ' text. Its inner table is numbered by the recursive call, and the
                        ' paragraph gets a position only when that same run also carries a
                        ' picture.
                        If para.Texts.Count > 0 AndAlso Not para.Texts(0).Table Is Nothing Then

                            If Not para.Texts(0).PictureInfo Is Nothing Then
                                para.PositionInfo.List = curList
                                para.PositionInfo.Para = curPara
                                para.PositionInfo.Pos = 0
                            End If

                            curList += 1
                            SetTablePosition(para.Texts(0).Table, curList, tmpHwpCtrl)
                            curList -= 1
                        Else
                            ' Text paragraphs first receive the computed list and paragraph. The
                            ' cursor is then placed at the start of the paragraph so KeyIndicator
                            ' can report the page, line and key position.
                            para.PositionInfo.List = curList
                            para.PositionInfo.Para = curPara

                            tmpHwpCtrl.UtilHwp.SetPos(curList, curPara, 0)
                            tmpHwpCtrl.UtilHwp.MoveParaBegin()

                            Dim key_indi_sec_cnt As Integer, key_indi_sec_no As Integer, key_indi_page As Integer, key_indi_col As Integer, key_indi_lnum As Integer, key_indi_pos As Integer, key_indi_over As Short, strKeyIndi As String
                            strKeyIndi = Nothing
                            tmpHwpCtrl.UtilHwp.KeyIndicator(key_indi_sec_cnt, key_indi_sec_no, key_indi_page, key_indi_col, key_indi_lnum, key_indi_pos, key_indi_over, strKeyIndi)

                            para.PositionInfo.m_key_indi_pos = key_indi_pos
                            para.PositionInfo.Page = key_indi_page
                            para.PositionInfo.Line = key_indi_lnum

                            tmpHwpCtrl.UtilHwp.GetPos(para.PositionInfo.List, para.PositionInfo.Para, para.PositionInfo.Pos)
                            ' GetPos reporting list 0 and paragraph 0 is treated as the cursor not
                            ' reaching the cell. The computed list and paragraph are then
                            ' restored, and the key indicator position is used as the offset.
                            If para.PositionInfo.List = 0 And para.PositionInfo.Para = 0 Then
                                para.PositionInfo.List = curList
                                para.PositionInfo.Para = curPara
                                para.PositionInfo.Pos = key_indi_pos
                            End If
                        End If

                        ' curPara advances only when the paragraph finished without an exception.
                        ' A failure is logged, and the next paragraph is numbered with the same
                        ' value.
                        curPara += 1
                    Catch ex As System.Exception
                        UtilLog.DateLog(ex)
                    End Try
                Next
                curList += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the table at tableIndex with its style lists and regions filled in, or Nothing when
    ''' the index is past the end of the list. tableXml is the path of the temporary HWPML2X file,
    ''' and both style lists are read from that file again on every call. The caller uses the object
    ''' that MakeTableRegion returns.
    ''' </summary>
    Protected Function GetTableInfo(ByVal tableXml As String, _
                                    ByVal tableInfos As List(Of TableInfo), _
                                    ByVal tableIndex As Integer) As TableInfo
        If (tableInfos.Count > tableIndex) Then
            Dim resultInfo As TableInfo = tableInfos(tableIndex)
            resultInfo.BorderFillList = CreateBorderFillList(tableXml)
            resultInfo.CharShapeList = CreateCharShapeList(tableXml)
            resultInfo = MakeTableRegion(resultInfo)
            Return resultInfo
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a LogicalTableTree for every LTable item and runs header detection on it. For Complex
    ''' items it looks one level into the cells and does the same for the LTable items of tables
    ''' nested there. Tables nested inside LTable cells get their trees from MakeExpressionTree's
    ''' own recursion, without AnalsysHeaderCell.
    ''' </summary>
    Protected Overridable Sub SetLogicalTableTree(ByRef tableInfo As TableInfo)

        Try
            For i As Integer = 0 To tableInfo.Items.Count - 1
                Dim item As AttachDocumentPart = tableInfo.Items(i)
                If item.ContType = AttachPartType.Complex Then
                    For Each part As Object In item.Parts
                        Dim row As RowInfo = TryCast(part, RowInfo)
                        For Each cell As CellInfo In row.Cells
                            For Each para As ParaInfo In cell.ParaList.Paras
                                If para.Texts.Count > 0 Then
                                    Dim tmpTable As TableInfo = para.Texts(0).Table
                                    If (Not tmpTable Is Nothing) Then
                                        For Each tmpItem As AttachDocumentPart In tmpTable.Items
                                            If (tmpItem.ContType = AttachPartType.LTable) Then
                                                Dim expressionTree As LogicalTableTree
                                                ' ColCount is set on the tree after it is built and
                                                ' before AnalsysHeaderCell runs, because that method
                                                ' uses it in each cell's column test.
                                                expressionTree = MakeExpressionTree(tmpItem, CInt(tmpTable.ColCount), tmpTable.BorderFillList, tmpTable.CharShapeList)
                                                expressionTree.ColCount = CInt(tmpTable.ColCount)
                                                AnalsysHeaderCell(expressionTree)
                                                tmpItem.PartsTree = expressionTree
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        Next
                    Next
                ElseIf (item.ContType = AttachPartType.LTable) Then
                    Dim expressionTree As LogicalTableTree
                    expressionTree = MakeExpressionTree(item, CInt(tableInfo.ColCount), tableInfo.BorderFillList, tableInfo.CharShapeList)
                    expressionTree.ColCount = CInt(tableInfo.ColCount)
                    AnalsysHeaderCell(expressionTree)
                    item.PartsTree = expressionTree

                End If
            Next
        Catch eTh As System.Threading.ThreadInterruptedException

        Catch eTh As System.Threading.ThreadAbortException

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the named group of the first match only. When the pattern does not match, or the
    ''' group took no part in the match, the result is an empty string.
    ''' </summary>
    Protected Function GetMatchGroupByName(ByVal pattern As String, ByVal strng As String, _
                                           ByVal groupName As String) As String
        Dim r As New Regex(pattern)
        Dim tarMatch As Match
        Dim matchGroup As String = String.Empty

        tarMatch = r.Match(strng)

        If tarMatch.Success Then
            matchGroup = tarMatch.Groups(groupName).Value
        Else
            matchGroup = String.Empty
        End If
        Return matchGroup
    End Function

    'TITLE 문단이 있을 경우 문단 배열 0번째 문단으로 처리한다.
    Public Sub DivideTablePart(ByRef items As List(Of AttachDocumentPart), _
                                           ByRef nSort As Integer, _
                                           ByRef inPreLaw As LawPart, _
                                           ByRef appendixTable As AttachedTableDtl, _
                                           ByRef lawParts As List(Of LawPart), _
                                           ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)), _
                                           Optional ByRef LawRevPartType As LawRevPartType = LawRevPartType.NON_REVT, _
                                           Optional ByVal isCurrentLaw As Boolean = True, _
                                           Optional ByVal isBody As Boolean = False, _
                                           Optional ByVal skipTreeIndex As Boolean = False)

        ' Turns table items into LawPart nodes and shares nSort, inPreLaw, lawParts and
        ' mapIndexType with the caller. Complex items are walked row by row, cell by cell and
        ' paragraph by paragraph; their text goes to ProcessSentence and their images to
        ' getContentsPartList. Each LTable item becomes one LawTb with one LawTbCell per grid
        ' slot, and each cell's contents are placed under it. Nested tables recurse with the same
        ' state. A final pass moves parts marked with m_cell_uppr_lawi under the part they point
        ' to.
        Try
            Dim tbl_id As String = ""
            ' tbl_id defaults to the table id of the part placed before this call.
            If Not inPreLaw Is Nothing Then
                tbl_id = inPreLaw.m_tbl_id
            End If

            ' Without revision data the view type is One, which turns off the multi-paragraph
            ' delimiter check below.
            Dim viewType As LawViewType = LawViewType.One
            If Not m_revCoreData Is Nothing Then
                viewType = m_revCoreData.m_view_type
            End If

            For ti As Integer = 0 To items.Count - 1
                Dim item As AttachDocumentPart = items(ti)
                If (item.ContType = AttachPartType.Complex) Then
                    ' prevPartlaw lives for one Complex item. Once a "비고" line is met, it holds
                    ' inPreLaw as it stood after that line and is passed as fixedParentPart to
                    ' every later ProcessSentence call in the item.
                    Dim prevPartlaw As LawPart = Nothing
                    Try
                        For Each colPart As RowInfo In item.Parts
                            ' prevPart remembers the part produced by the first cell of the row,
                            ' so it can be linked to the second cell of a two-cell row.
                            Dim prevPart As LawPart = Nothing
                            For cellSeq As Integer = 0 To colPart.Cells.Count - 1
                                'row 링크 생성
                                Dim cellPart As CellInfo = colPart.Cells(cellSeq)
                                Dim comparisonCell As String = ""
                                Dim bInsertDelemeter As Boolean = False
                                ' In view Three, a cell with several paragraphs is checked for at
                                ' least two paragraphs that hold text. Each paragraph adds its
                                ' non-blank strings and then "#", and one pass of replacing "##"
                                ' with "#" folds single empty paragraphs. Example: paragraphs "A",
                                ' "", "B" give " A## B#", then " A# B#", which has two marks, so
                                ' bInsertDelemeter is True. Paragraphs "A", "" give " A##", then "
                                ' A#", which has one mark, so it stays False.
                                If viewType = LawViewType.Three And cellPart.ParaList.Paras.Count > 1 Then

                                    For Each cellPara As ParaInfo In cellPart.ParaList.Paras
                                        For Each cellText As TextInfo In cellPara.Texts
                                            For Each cellCont As String In cellText.Contents
                                                If (cellCont).Trim.Length > 0 Then
                                                    comparisonCell = comparisonCell & " " & cellCont
                                                End If
                                            Next
                                        Next
                                        comparisonCell = comparisonCell & "#"
                                    Next
                                    comparisonCell = comparisonCell.Replace("##", "#")
                                    If UtilString.containCount(comparisonCell, "#") > 1 Then
                                        bInsertDelemeter = True
                                    End If

                                End If
                                For k As Integer = 0 To cellPart.ParaList.Paras.Count - 1
                                    Dim para As ParaInfo = cellPart.ParaList.Paras(k)
                                    If para.Texts.Count > 0 AndAlso Not para.Texts(0).Table Is Nothing Then

                                        ' A paragraph holding a table recurses with the same
                                        ' shared state. isBody is not passed on, so nested tables
                                        ' are processed with isBody False.
                                        Me.DivideTablePart(para.Texts(0).Table.Items, nSort, inPreLaw, appendixTable, lawParts, mapIndexType, LawRevPartType, isCurrentLaw, skipTreeIndex:=skipTreeIndex)

                                    Else

                                        ' With skipTreeIndex set, the trimmed paragraph text goes
                                        ' straight to ProcessSentence, with no index detection,
                                        ' title test or image parts.
                                        If skipTreeIndex Then
                                            Me.ProcessSentence(para.ToString.Trim, nSort, inPreLaw, prevPartlaw, appendixTable, lawParts, _
                                                        para.PositionInfo, mapIndexType, LawRevPartType, _
                                                        isCurrentLaw, isBody, skipTreeIndex)
                                        Else

                                            Dim tmp As String = para.ToString

                                            Dim hasIndexCont As Boolean = False

                                            ' The index detection below runs only while IdxCont is
                                            ' still empty, and only on non-blank text.
                                            If Not appendixTable Is Nothing AndAlso Not appendixTable.IdxCont Is Nothing AndAlso appendixTable.IdxCont.Trim.Length > 0 Then
                                                hasIndexCont = True
                                            End If

                                            If (Not tmp Is Nothing) AndAlso tmp.Trim.Length > 0 AndAlso Not hasIndexCont Then
                                                ' A full index line only sets No and SubNo here; the
                                                ' text still goes to ProcessSentence below.
                                                If Regex.IsMatch(tmp.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) Then

                                                    LawUtil.DivAttachedTableNo(tmp.Trim, appendixTable.No, appendixTable.SubNo)

                                                ElseIf lawParts.Count = 0 AndAlso Regex.IsMatch(tmp.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID) Then

                                                    ' When nothing has been parsed yet and only the mid
                                                    ' pattern matches, the first match is used. tmp is
                                                    ' cut to start at the match, the first digit run
                                                    ' becomes No and the second becomes SubNo. Example:
                                                    ' a match "X 3-2" sets No to 3 and SubNo to 2, and a
                                                    ' match with a single digit run leaves SubNo
                                                    ' unchanged.
                                                    Dim matches As MatchCollection = Regex.Matches(tmp.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)

                                                    For mi As Integer = 0 To matches.Count - 1
                                                        Dim tmp_idx As String = matches(mi).Value

                                                        Dim no As MatchCollection = Regex.Matches(tmp_idx, "\d{1,}")
                                                        If tmp_idx.Length > 0 Then
                                                            If tmp.Contains(tmp_idx) Then
                                                                tmp = tmp.Substring(tmp.IndexOf(tmp_idx))
                                                            End If
                                                        End If

                                                        If no.Count > 0 Then
                                                            appendixTable.No = no(0).Value
                                                        End If

                                                        If no.Count > 1 Then
                                                            appendixTable.SubNo = no(1).Value
                                                        End If
                                                        Exit For
                                                    Next

                                                End If
                                            End If

                                            ' IdxFullCont keeps the first text seen while it is
                                            ' empty or blank, together with that text's position.
                                            ' A blank tmp leaves it blank, so a later paragraph
                                            ' can still fill it.
                                            If (appendixTable.IdxFullCont Is Nothing OrElse appendixTable.IdxFullCont.Trim.Length = 0) Then
                                                appendixTable.IdxFullCont = tmp
                                                appendixTable.IdxPosition = para.PositionInfo
                                            End If

                                            ' titleYn marks a title line and is passed in
                                            ' ProcessSentence's last argument. It is set for a
                                            ' cell split by the delimiter check, for a line ending
                                            ' in "관련)" that contains "(제" while nothing has been
                                            ' parsed, and for a line that starts with "(제" and
                                            ' ends in "관련)" right after the first part.
                                            Dim titleYn As Boolean = False

                                            If bInsertDelemeter Then
                                                titleYn = True
                                            ElseIf tmp.Length > 0 AndAlso lawParts.Count = 0 AndAlso tmp.Contains("(제") AndAlso tmp.EndsWith("관련)") Then
                                                titleYn = True
                                            ElseIf tmp.Length > 0 AndAlso lawParts.Count = 1 AndAlso tmp.Trim.StartsWith("(제") AndAlso tmp.Trim.EndsWith("관련)") Then
                                                titleYn = True

                                            End If
                                            Me.ProcessSentence(tmp, nSort, inPreLaw, prevPartlaw, appendixTable, lawParts, _
                                                        para.PositionInfo, mapIndexType, LawRevPartType, _
                                                        isCurrentLaw, isBody, titleYn)

                                            ' In a two-cell row, a part from the second cell that
                                            ' differs from the first cell's part gets
                                            ' m_cell_uppr_lawi pointing at the first cell's part.
                                            ' The final pass of this method moves it under that
                                            ' part and takes it out of lawParts.
                                            If cellSeq > 0 AndAlso colPart.Cells.Count = 2 AndAlso Not prevPart Is Nothing AndAlso Not prevPart.Equals(inPreLaw) Then
                                                inPreLaw.m_cell_uppr_lawi = prevPart
                                            End If

                                            If cellSeq = 0 AndAlso prevPart Is Nothing Then
                                                prevPart = inPreLaw
                                            End If

                                            ' Parts from any item after the first are flagged as
                                            ' table content and take that item's table id and row.
                                            If Not inPreLaw Is Nothing AndAlso ti > 0 Then
                                                inPreLaw.m_is_tbl_cont = True
                                                inPreLaw.m_tbl_id = item.m_tbl_id
                                                inPreLaw.m_tbl_row = item.row
                                            End If

                                            ' Pictures in the paragraph become ImageCode parts
                                            ' under inPreLaw. The cursor moves to the last of
                                            ' them, so the text that follows is placed after the
                                            ' images.
                                            Dim tmp_arr As List(Of LawPart) = Me.getContentsPartList(inPreLaw, para, nSort)

                                            If tmp_arr.Count > 0 Then
                                                lawParts.AddRange(tmp_arr)
                                                inPreLaw = tmp_arr(tmp_arr.Count - 1)
                                            End If

                                            ' Only the first "비고" line in the item sets
                                            ' prevPartlaw.
                                            If prevPartlaw Is Nothing AndAlso UnformalIndexParser.hasUnformalIndexType(tmp.Trim, "비고") Then
                                                prevPartlaw = inPreLaw
                                            End If
                                        End If

                                    End If

                                Next
                            Next
                        Next
                    Catch ex As System.Exception
                        ' A failure inside a Complex item is logged and the rest of that item is
                        ' skipped; the next item is still processed.
                        UtilLog.DateLog(ex)
                    End Try

                ElseIf (item.ContType = AttachPartType.LTable AndAlso Not item.PartsTree Is Nothing) Then
                    ' An LTable item becomes one LawTb node, and its cells follow as LawTbCell
                    ' nodes. Items without a PartsTree are skipped.
                    Dim lawTable As LawPart = New LawTb
                    Dim parentLawPart As LawPart

                    DirectCast(lawTable, LawTb).ColCount = item.PartsTree.ColCount

                    lawTable.m_child_list = New List(Of LawPart)
                    lawTable.m_ctxt_type = LawCommonCd.ContextType.TableCode
                    ' The table id is built from the previous part's id and the current sort
                    ' index. Example: m_tbl_id "T" and nSort 12 give "T_12". With no previous
                    ' part, the current tbl_id is kept.
                    If Not inPreLaw Is Nothing Then
                        tbl_id = inPreLaw.m_tbl_id & "_" & nSort
                    End If

                    ' When more than one part exists and the last one is not a title,
                    ' getParentPart may pick a better anchor for the table, and inPreLaw moves to
                    ' it.
                    If lawParts.Count > 1 AndAlso lawParts(lawParts.Count - 1).m_cont_type <> LawCommonCd.NoSymbolType.TitleCode Then
                        parentLawPart = IndexParser.getParentPart(lawParts(lawParts.Count - 1), lawTable)
                        If Not parentLawPart Is Nothing Then
                            inPreLaw = parentLawPart
                        End If
                    End If

                    ' With no anchor, the table is a top-level part at level 1.
                    If inPreLaw Is Nothing Then
                        lawTable.m_item_levl = 1
                        lawTable.m_pppp_lawi = Nothing
                        lawTable.m_ctxt_type = LawCommonCd.ContextType.TableCode
                        lawTable.m_is_top = True
                        lawTable.m_sort_indx = nSort
                    Else
                        ' After a table, no-symbol text, image or formula, the new table is that
                        ' part's sibling: it takes the same level, parent and top flag, and it is
                        ' added once to that parent's children.
                        If inPreLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode _
                            OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode _
                            OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.ImageCode _
                            OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
                            lawTable.m_item_levl = inPreLaw.m_item_levl
                            lawTable.m_pppp_lawi = inPreLaw.m_pppp_lawi
                            lawTable.m_is_top = inPreLaw.m_is_top
                            If Not lawTable.m_pppp_lawi Is Nothing _
                                AndAlso Not lawTable.m_pppp_lawi.m_child_list.Contains(lawTable) Then
                                lawTable.m_pppp_lawi.m_child_list.Add(lawTable)
                            End If

                        ElseIf inPreLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode And inPreLaw.m_indx_symb = "비고" Then

                        Else
                            ' Any other anchor makes the table its child one level deeper. The
                            ' exception is a "비고" unformal index anchor, for which no parent or
                            ' level is set.
                            lawTable.m_item_levl = inPreLaw.m_item_levl + 1
                            lawTable.m_pppp_lawi = inPreLaw
                            If Not lawTable.m_pppp_lawi Is Nothing _
                                AndAlso Not lawTable.m_pppp_lawi.m_child_list.Contains(lawTable) Then
                                lawTable.m_pppp_lawi.m_child_list.Add(lawTable)
                            End If
                        End If
                        lawTable.m_ctxt_type = LawCommonCd.ContextType.TableCode
                        lawTable.m_sort_indx = nSort

                    End If
                    ' The table is appended to lawParts and becomes the cursor, so the cells below
                    ' attach to it.
                    lawTable.m_tbl_id = tbl_id
                    lawParts.Add(lawTable)
                    inPreLaw = lawTable
                    nSort += 1

                    ' belowLaw keeps the table node. inPreLaw returns to it after the last grid
                    ' slot, so text after the table is placed relative to the table.
                    Dim belowLaw As LawPart = lawTable
                    ' fInsertRow counts the processed grid slots and is compared with
                    ' PartsTree.Cells.Count to detect the last one.
                    Dim fInsertRow As Integer = 0
                    Dim isHRowIndex As Boolean = False

                    Try
                        ' Slots are visited in MainKey order, row by row. Nothing slots were
                        ' sorted to the end by MakeExpressionTree and are skipped here.
                        For rowSeq As Integer = 0 To item.PartsTree.Cells.Count - 1
                            isHRowIndex = False

                            Dim cellPart As LogicalTableCell = item.PartsTree.Cells(rowSeq)

                            If cellPart Is Nothing Then
                                Continue For
                            End If

                            ' Index detection and the "비고" row test run only when the slot has at
                            ' least one paragraph with text.
                            If (Not item.Parts Is Nothing AndAlso item.Parts.Count > 0) AndAlso (Not cellPart Is Nothing AndAlso Not cellPart.Paras Is Nothing AndAlso cellPart.Paras.Count > 0) Then
                                If Not cellPart.Paras(0) Is Nothing _
                                    AndAlso Not cellPart.Paras(0).Texts Is Nothing AndAlso cellPart.Paras(0).Texts.Length > 0 _
                                    AndAlso Not cellPart.Paras(0).Texts Is Nothing Then

                                    Dim strTmp As String = cellPart.Paras(0).Texts

                                    Dim datSource As String = strTmp.Trim
                                    ' Unless skipTreeIndex is set, the text is cut to start at "["
                                    ' for the index test, as in MakeLawAttachedDtl.
                                    If Not skipTreeIndex AndAlso datSource IsNot Nothing AndAlso datSource.Contains("[") Then datSource = datSource.Substring(datSource.IndexOf("["))

                                    ' appendixTable.IdxCont <== 회색 박스 텍스트
                                    ' appendixTable.IdxCont 가 포함되어 있으면.. 아래 로직을 실행하지 않고 패스
                                    Dim hasIndexFullCont As Boolean = False
                                    If Not appendixTable Is Nothing AndAlso Not appendixTable.IdxCont Is Nothing AndAlso appendixTable.IdxCont.Trim.Length > 0 Then hasIndexFullCont = True


                                    ' A grid cell can supply IdxFullCont only while IdxFullCont is
                                    ' Nothing and IdxCont is empty; a blank string set by a
                                    ' Complex item blocks it. No and SubNo are parsed only when
                                    ' neither a title nor a number is set yet.
                                    If appendixTable.IdxFullCont Is Nothing AndAlso Regex.IsMatch(datSource, PatternDefined.DOC_AT_FM_INDEX_SYMBOL) And Not hasIndexFullCont Then
                                        If (appendixTable.Title Is Nothing) AndAlso appendixTable.No = 0 Then LawUtil.DivAttachedTableNo(datSource, appendixTable.No, appendixTable.SubNo)

                                        appendixTable.IdxFullCont = datSource
                                        appendixTable.IdxPosition = cellPart.Paras(0).PositionInfo
                                    End If

                                    ' strTmp becomes the first non-blank paragraph text of the
                                    ' cell and is used for the "비고" test.
                                    For pi As Integer = 0 To cellPart.Paras.Count - 1
                                        Dim tmpStr As String = cellPart.Paras(pi).Texts
                                        If Not tmpStr Is Nothing AndAlso tmpStr.Trim.Length > 0 Then
                                            strTmp = tmpStr.Trim
                                            Exit For
                                        End If
                                    Next


                                    ' A "비고" row is a cell that spans at least ColCount - 1
                                    ' columns. Example: in a 4-column table, a span of 3 or 4
                                    ' qualifies and a span of 2 does not. Such a row creates no
                                    ' LawTbCell; its paragraphs are parsed under the table's
                                    ' parent instead.
                                    If cellPart.ColSpan >= (item.PartsTree.ColCount - 1) AndAlso UnformalIndexParser.hasUnformalIndexType(strTmp, "비고") Then
                                        Dim prevPartLawPart As LawPart = belowLaw.m_pppp_lawi
                                        Dim addedTitlePart As LawPart = Nothing
                                        isHRowIndex = True
                                        ' Each non-blank paragraph is parsed in turn, and the last
                                        ' part it produces gets the paragraph's index within the
                                        ' cell as m_pos_para.
                                        For p As Integer = 0 To cellPart.Paras.Count - 1
                                            Dim part As String = cellPart.Paras(p).Texts
                                            If Not part Is Nothing AndAlso part.Trim.Length > 0 Then

                                                Dim titleString As String = ""

                                                If part.Trim.Length > 0 AndAlso UnformalIndexParser.hasUnformalIndexType(part, "비고") Then
                                                    Dim sIndexCont As String = part
                                                    Dim sOnlyCont As String = ""
                                                    ' When a paragraph holds the index name together
                                                    ' with more text, the first occurrence of the name
                                                    ' is removed to give titleString. The name is then
                                                    ' parsed on its own, and the rest may be parsed
                                                    ' afterwards as a separate line.
                                                    Dim indexInfo As SubIndexType = UnformalIndexParser.getUnformalIndexInfo(sIndexCont, sOnlyCont)

                                                    titleString = UtilString.ReplaceFirst(part, indexInfo.Name, "", 0)
                                                    If titleString.Trim.Length > 0 Then
                                                        part = indexInfo.Name
                                                    End If
                                                End If

                                                Me.ProcessSentence(part, nSort, prevPartLawPart, addedTitlePart, appendixTable, lawParts, _
                                                                    cellPart.Paras(0).PositionInfo, mapIndexType, LawRevPartType, _
                                                                   isCurrentLaw, isBody:=False, skipTreeIndex:=False)
                                                If lawParts.Count > 0 Then
                                                    lawParts(lawParts.Count - 1).m_pos_para = p
                                                End If
                                                ' The rest is parsed only when ProcessSentence left
                                                ' addedTitlePart Nothing. addedTitlePart then
                                                ' becomes prevPartLawPart, which ProcessSentence may
                                                ' have moved to the new part, and is passed as
                                                ' fixedParentPart. Before that, the paragraph's
                                                ' position is advanced by the name's length. This is
                                                ' Paras(0)'s own position object, so the change
                                                ' stays on that cell.
                                                If addedTitlePart Is Nothing Then
                                                    addedTitlePart = prevPartLawPart
                                                    If titleString.Trim.Length > 0 Then
                                                        cellPart.Paras(0).PositionInfo.Pos += part.Length
                                                        Me.ProcessSentence(titleString.Trim, nSort, prevPartLawPart, addedTitlePart, appendixTable, lawParts, _
                                                                            cellPart.Paras(0).PositionInfo, mapIndexType, LawRevPartType, _
                                                                            isCurrentLaw, isBody:=False, skipTreeIndex:=False)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                ElseIf Not cellPart.Paras(0).Items Is Nothing AndAlso cellPart.Paras(0).Items.Count > 0 Then
                                    Dim cellPara As LogicalTablParaInfo = cellPart.Paras(0)
                                    ' A first paragraph without text but with items is a nested
                                    ' table, which is parsed recursively with the same state.
                                    Me.DivideTablePart(cellPara.Items, nSort, inPreLaw, appendixTable, lawParts, mapIndexType, LawRevPartType, isCurrentLaw, skipTreeIndex:=skipTreeIndex)

                                End If
                            End If

                            ' A "비고" row only counts as a processed slot; on the last slot the
                            ' cursor returns to the table.
                            If Not skipTreeIndex AndAlso isHRowIndex <> False Then
                                fInsertRow += 1

                                If fInsertRow >= item.PartsTree.Cells.Count Then
                                    inPreLaw = belowLaw
                                End If
                            Else
                                ' Each LawTbCell gets a fresh index map, so index lookups for the
                                ' cell's text and nested items see only the parts recorded within
                                ' this cell.
                                Dim tmp_dic_map As New Dictionary(Of String, List(Of LawPart))
                                '셀 생성
                                lawTable = New LawTbCell

                                lawTable.m_child_list = New List(Of LawPart)

                                lawTable.m_tbl_id = tbl_id


                                Dim lawCell As LawTbCell = TryCast(lawTable, LawTbCell)

                                lawCell.m_ctxt_type = LawCommonCd.ContextType.CellCode

                                ' Where the cell goes depends on the cursor. After the table node,
                                ' the cell is its child one level deeper, though inPreLaw may move
                                ' to getParentPart's result. After a cell, it is that cell's
                                ' sibling. After anything else, it climbs from the cursor's parent
                                ' to the nearest enclosing cell, or to the top of the chain, and
                                ' takes that part's level and parent. When the cursor has no
                                ' parent, the level and parent stay unset.
                                If inPreLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                                    lawCell.m_item_levl = inPreLaw.m_item_levl + 1
                                    Dim temp_prev_part As LawPart = inPreLaw
                                    Dim prevParent As LawPart = IndexParser.getParentPart(inPreLaw, lawTable)
                                    If Not prevParent Is Nothing Then
                                        inPreLaw = prevParent
                                    End If
                                    lawCell.m_pppp_lawi = temp_prev_part
                                    If Not lawCell.m_pppp_lawi Is Nothing _
                                        AndAlso Not lawCell.m_pppp_lawi.m_child_list.Contains(lawCell) Then
                                        lawCell.m_pppp_lawi.m_child_list.Add(lawCell)
                                    End If

                                ElseIf inPreLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                                    lawCell.m_item_levl = inPreLaw.m_item_levl
                                    lawCell.m_pppp_lawi = inPreLaw.m_pppp_lawi
                                    If Not lawCell.m_pppp_lawi Is Nothing _
                                        AndAlso Not lawCell.m_pppp_lawi.m_child_list.Contains(lawCell) Then
                                        lawCell.m_pppp_lawi.m_child_list.Add(lawCell)
                                    End If
                                Else
                                    'TABLE ROOT 필요.
                                    Dim temp_prev_part As LawPart = inPreLaw.m_pppp_lawi
                                    If Not temp_prev_part Is Nothing Then
                                        While temp_prev_part.m_ctxt_type <> LawCommonCd.ContextType.CellCode
                                            If temp_prev_part.m_pppp_lawi Is Nothing Then
                                                Exit While
                                            Else
                                                temp_prev_part = temp_prev_part.m_pppp_lawi
                                            End If
                                        End While
                                        lawCell.m_item_levl = temp_prev_part.m_item_levl
                                        lawCell.m_pppp_lawi = temp_prev_part.m_pppp_lawi
                                        If Not lawCell.m_pppp_lawi Is Nothing AndAlso Not lawCell.m_pppp_lawi.m_child_list.Contains(lawCell) Then
                                            lawCell.m_pppp_lawi.m_child_list.Add(lawCell)
                                        End If
                                    End If

                                End If
                                ' The grid geometry from MakeExpressionTree is copied, so later
                                ' code can find neighbouring cells by MainKey and knows each
                                ' cell's spans.
                                Dim bIsHCellYn As Boolean = cellPart.HCellYN
                                lawCell.Index = cellPart.MainKey
                                lawCell.IsColSpan = cellPart.ComCellYN
                                lawCell.LeftCell = cellPart.LeftCell
                                lawCell.UpCell = cellPart.UpCell
                                lawCell.LeftMostCell = cellPart.LeftestCell
                                lawCell.TopCell = cellPart.TopCell
                                lawCell.ColSpan = cellPart.ColSpan
                                lawCell.RowSpan = cellPart.RowSpan
                                lawCell.m_tbl_id = tbl_id


                                If Not item Is Nothing Then
                                    lawCell.m_is_tbl_cont = True
                                    lawCell.m_tbl_row = item.row
                                End If

                                ' lastContLine is the highest line number among the cell's
                                ' paragraph positions, or 0 when none of them has a position.
                                If Not cellPart.Paras Is Nothing Then
                                    lawCell.ChildContCount = cellPart.Paras.Count

                                    If cellPart.Paras.Count > 0 Then
                                        Dim nLine As Integer = 0
                                        For Each linePara As LogicalTablParaInfo In cellPart.Paras
                                            If Not linePara.PositionInfo Is Nothing AndAlso (nLine < linePara.PositionInfo.Line) Then
                                                nLine = linePara.PositionInfo.Line
                                            End If
                                        Next
                                        lawCell.lastContLine = nLine
                                    End If
                                End If

                                If Not lawCell.m_pppp_lawi Is Nothing AndAlso Not lawCell.m_pppp_lawi.m_child_list.Contains(lawCell) Then
                                    lawCell.m_pppp_lawi.m_child_list.Add(lawCell)

                                End If

                                ' The cell takes the next sort index, and the contents placed
                                ' below it get later ones.
                                lawCell.m_sort_indx = nSort
                                lawTable = lawCell
                                nSort += 1
                                fInsertRow += 1

                                ' A slot with no paragraph list adds no content.
                                If cellPart.Paras Is Nothing Then
                                    If fInsertRow >= item.PartsTree.Cells.Count Then
                                        inPreLaw = belowLaw
                                    End If
                                Else
                                    ' The cell becomes the cursor so its contents attach under it.
                                    ' Images in the first paragraph of the cell's own content come
                                    ' first. The text paragraphs are parsed only when that step
                                    ' yields no image part.
                                    inPreLaw = lawTable
                                    Dim mTableContentArr As List(Of LawPart) = Nothing

                                    If (Not cellPart.CellCont Is Nothing AndAlso Not cellPart.CellCont.Paras Is Nothing) AndAlso cellPart.CellCont.Paras.Count > 0 Then
                                        mTableContentArr = Me.getContentsPartList(lawCell, cellPart.CellCont.Paras(0), nSort)
                                        If mTableContentArr.Count > 0 Then
                                            lawParts.AddRange(mTableContentArr)
                                            inPreLaw = mTableContentArr(mTableContentArr.Count - 1)
                                        End If
                                    End If

                                    If mTableContentArr Is Nothing OrElse mTableContentArr.Count = 0 Then
                                        For i As Integer = 0 To cellPart.Paras.Count - 1
                                            Dim para As LogicalTablParaInfo = cellPart.Paras(i)

                                            If Not para.Items Is Nothing Then
                                                ' Nested items are parsed with the cell as their
                                                ' cursor and with the cell's index map. Only
                                                ' skipTreeIndex is passed on, so LawRevPartType and
                                                ' isCurrentLaw take their defaults, and this
                                                ' method's own inPreLaw is not the variable passed.
                                                DivideTablePart(para.Items, nSort, CType(lawTable, LawPart), appendixTable, lawParts, tmp_dic_map, skipTreeIndex:=skipTreeIndex)
                                            Else
                                                Dim paraText As String = para.Texts
                                                ' While at most one part exists, the text is cut to
                                                ' start at "[", as is done for early header lines.
                                                If lawParts.Count <= 1 AndAlso paraText.Contains("[") Then paraText = paraText.Substring(paraText.IndexOf("["))
                                                Me.ProcessSentence(paraText, nSort, inPreLaw, Nothing, appendixTable, lawParts, _
                                                           para.PositionInfo, tmp_dic_map, LawRevPartType, isCurrentLaw, skipTreeIndex:=skipTreeIndex)

                                            End If

                                        Next
                                    End If

                                    ' After the last slot the cursor returns to the table node.
                                    If fInsertRow >= item.PartsTree.Cells.Count Then
                                        inPreLaw = belowLaw
                                    End If

                                    ' A cell keeps the grid's header flag only while the text of
                                    ' its non-cell children totals at most 50 characters and none
                                    ' of those children is an IndexCode part. Example: children of
                                    ' 30 and 25 characters reach 55, so IsHeader becomes False.
                                    If lawCell.m_child_list IsNot Nothing Then
                                        If lawCell.m_child_list.Count > 0 Then
                                            Dim strbuffer50 As String = ""
                                            For Each om As LawPart In lawCell.m_child_list

                                                If Not item Is Nothing Then
                                                    lawCell.m_is_tbl_cont = True
                                                    lawCell.m_tbl_id = tbl_id
                                                    lawCell.m_tbl_row = item.row
                                                End If

                                                If om.m_ctxt_type <> LawCommonCd.ContextType.CellCode Then
                                                    strbuffer50 = strbuffer50 + om.m_ctxt_cont

                                                    If strbuffer50.Length > 50 Then
                                                        bIsHCellYn = False
                                                        Exit For
                                                    End If
                                                End If

                                                If om.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                                                    bIsHCellYn = False
                                                    Exit For
                                                End If
                                            Next

                                        End If
                                    End If

                                    lawCell.IsHeader = bIsHCellYn

                                End If
                            End If

                        Next rowSeq
                    Catch ex As System.Exception
                        UtilLog.DateLog(ex)
                    End Try
                End If
            Next
            ' This pass runs at the end of every call, recursive calls included, over the whole
            ' shared lawParts. Walking backwards keeps RemoveAt from shifting entries not yet
            ' visited. Each marked part is put under its m_cell_uppr_lawi, and that part loses its
            ' own parent. The mark is then cleared and the part leaves lawParts, after which it is
            ' reachable only through the child list.
            Dim ki As Integer
            For ki = lawParts.Count - 1 To 0 Step -1
                Dim curPart As LawPart = lawParts(ki)
                If Not curPart.m_cell_uppr_lawi Is Nothing Then
                    If curPart.m_cell_uppr_lawi.m_child_list Is Nothing Then
                        curPart.m_cell_uppr_lawi.m_child_list = New List(Of LawPart)
                    End If
                    If Not curPart.m_cell_uppr_lawi.m_child_list.Contains(curPart) Then
                        curPart.m_pppp_lawi = Nothing
                        curPart.m_cell_uppr_lawi.m_child_list.Add(curPart)
                        curPart.m_pppp_lawi = curPart.m_cell_uppr_lawi
                        curPart.m_cell_uppr_lawi.m_pppp_lawi = Nothing
                        If Not curPart.m_pppp_lawi Is Nothing AndAlso Not curPart.m_pppp_lawi.m_child_list.Contains(curPart) Then
                            curPart.m_pppp_lawi.m_child_list.Add(curPart)
                        End If

                    End If
                    curPart.m_cell_uppr_lawi = Nothing
                    lawParts.RemoveAt(ki)
                End If
            Next

        Catch ex As System.Exception
            ' Any other failure is logged and swallowed, and the caller keeps whatever parts were
            ' built.
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes one ImageCode part per text run that carries a picture, all with the caller's nSort.
    ''' nSort is passed by value, so it is not advanced here. The parts are returned rather than
    ''' added to any list, but their parent links are set here. On failure the error is logged and
    ''' the parts made so far are returned.
    ''' </summary>
    Public Function getContentsPartList(ByVal parentPart As LawPart, ByVal para As ParaInfo, ByVal nSort As Integer) As List(Of LawPart)
        Dim tmpPartList As New List(Of LawPart)
        Try

            If Not para.Texts Is Nothing AndAlso para.Texts.Count > 0 Then

                For Each text As TextInfo In para.Texts

                    If Not text.PictureInfo Is Nothing Then
                        Dim tmpLawPart As LawPart = New LawPart
                        Dim tmpPictureInfo As PictureInfo = text.PictureInfo

                        If Not para.PositionInfo Is Nothing Then
                            tmpLawPart.m_pos_list = para.PositionInfo.List
                            tmpLawPart.m_pos_para = para.PositionInfo.Para
                            tmpLawPart.m_pos_posi = para.PositionInfo.Pos
                        End If

                        tmpLawPart.m_sort_indx = nSort
                        tmpLawPart.m_is_top = False
                        ' ImgVol holds the original width, and BinData holds the original size as
                        ' "width,height". Example: a 320 by 240 picture gives ImgVol 320 and
                        ' BinData "320,240".
                        tmpLawPart.ImgVol = tmpPictureInfo.ShapeComponent.OriWidth
                        tmpLawPart.BinData = tmpPictureInfo.ShapeComponent.OriWidth & "," & tmpPictureInfo.ShapeComponent.OriHeight
                        tmpLawPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode
                        tmpLawPart.m_cont_type = LawCommonCd.NoSymbolType.Contents
                        tmpLawPart.m_indx_type = LawPartType.NULL
                        tmpLawPart.m_is_exist_ori = True


                        If Not parentPart Is Nothing Then

                            If parentPart.m_child_list Is Nothing Then
                                parentPart.m_child_list = New List(Of LawPart)
                            End If

                            ' The part is first linked as parentPart's child, one level deeper.
                            tmpLawPart.m_item_levl = parentPart.m_item_levl + 1
                            tmpLawPart.m_pppp_lawi = parentPart

                            If Not tmpLawPart.m_pppp_lawi Is Nothing AndAlso Not tmpLawPart.m_pppp_lawi.m_child_list.Contains(tmpLawPart) Then
                                tmpLawPart.m_pppp_lawi.m_child_list.Add(tmpLawPart)
                            End If


                            ' Under a cell, index or unformal index, the part stays with
                            ' parentPart. Otherwise, when parentPart has a parent, m_pppp_lawi
                            ' moves to that grandparent and the part is added to the grandparent's
                            ' children too. It also remains in parentPart's child list from the
                            ' earlier add, at parentPart's level plus one.
                            If parentPart.m_ctxt_type = LawCommonCd.ContextType.CellCode _
                                OrElse Not parentPart Is Nothing AndAlso (parentPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse parentPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) Then
                                tmpLawPart.m_pppp_lawi = parentPart
                                If Not tmpLawPart.m_pppp_lawi Is Nothing AndAlso Not tmpLawPart.m_pppp_lawi.m_child_list.Contains(tmpLawPart) Then
                                    tmpLawPart.m_pppp_lawi.m_child_list.Add(tmpLawPart)
                                End If

                            ElseIf Not parentPart Is Nothing AndAlso Not parentPart.m_pppp_lawi Is Nothing Then

                                tmpLawPart.m_pppp_lawi = parentPart.m_pppp_lawi
                                If Not tmpLawPart.m_pppp_lawi Is Nothing AndAlso Not tmpLawPart.m_pppp_lawi.m_child_list.Contains(tmpLawPart) Then
                                    tmpLawPart.m_pppp_lawi.m_child_list.Add(tmpLawPart)
                                End If

                            End If
                        End If
                        tmpPartList.Add(tmpLawPart)
                    End If
                Next
            End If

        Catch ex As System.Exception
            UtilLog.DateLog(ex)
        End Try

        Return tmpPartList

    End Function

    '지정된 인덱스를 가지고 본문에서 검색해야 하므로 해당 부분에서 포함된 부칙을 분리함.
    '< 별표 1-1> -> 제목, 번호, 가지번호로 분리 
    Protected Overridable Sub SetIdxInfo(ByRef atTable As AttachedTableDtl, ByVal sCont As String, ByVal postionInfo As HwpCtrlPos)


        ' IdxFullCont keeps the raw line, while IdxCont and Idx are derived from it after
        ' RemoveRevisionHistory.
        atTable.IdxFullCont = sCont

        sCont = IndexStyleUtil.RemoveRevisionHistory(sCont)
        Dim index As String = sCont

        ' Idx is the last DOC_AT_FM_INDEX_SYMBOL match with its first character dropped, or the
        ' whole cleaned line when nothing matches. Example: a single match "<X 1>" gives "X 1>".
        Dim atIdxInfos As MatchCollection = Regex.Matches(sCont, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)
        For seq As Integer = 0 To atIdxInfos.Count - 1
            Dim atIdxInfo As String = atIdxInfos(seq).Value
            If atIdxInfo.Length > 0 Then
                index = atIdxInfo.Substring(1, atIdxInfo.Length - 1)
            End If
        Next

        atTable.Idx = index
        atTable.IdxCont = sCont
        ' The position is copied because the caller's HwpCtrlPos is a single object that
        ' MakeLawAttachedDtl reuses and overwrites for every paragraph.
        Dim positionInfo As HwpCtrlPos = New HwpCtrlPos
        positionInfo.List = postionInfo.List
        positionInfo.Para = postionInfo.Para
        positionInfo.Pos = postionInfo.Pos
        atTable.IdxPosition = positionInfo
        LawUtil.DivAttachedTableNo(sCont.Trim, atTable.No, atTable.SubNo)

    End Sub

    '인덱스 파트를 생성한다.
    Protected Sub MakeIndexLawPart(ByVal sentence As String, _
                                ByRef inLawPart As LawPart, _
                                ByRef fixedParantPart As LawPart, _
                                ByRef nSort As Integer, _
                                ByRef inPreLaw As LawPart, _
                                ByRef lawParts As List(Of LawPart), _
                                ByVal positionInfo As HwpCtrlPos, _
                                ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        '문장 파서 호출
        '------------------------------- 수정 2009.05.04 -------------------------
        Dim tmpLawPart As LawPart = IndexParser.PARSE_ITEM_CONT(sentence, LawPartType.NULL)
        '------------------------------ 종료 2009.05.04 --------------------------

        If Not tmpLawPart.m_child_list Is Nothing Then

            ' Parses an index sentence with IndexParser.PARSE_ITEM_CONT and places the result. A
            ' fixed parent is kept only if it passes two numbering checks; otherwise the part is
            ' placed through MakeIndexLawPartTree relative to inPreLaw. In both cases the part
            ' inherits table flags and is recorded in mapIndexType. inLawPart is replaced by
            ' reference with the parsed part, so the caller receives the new object.
            If tmpLawPart.m_child_list.Count > 0 Then

                For Each om As LawPart In tmpLawPart.m_child_list

                    ' Every child of the parsed part gets the sentence's position.
                    om.m_pos_list = positionInfo.List
                    om.m_pos_page = positionInfo.Page
                    om.m_pos_lnum = positionInfo.Line
                    om.m_pos_para = positionInfo.Para
                    om.m_pos_posi = positionInfo.Pos

                Next
            End If
        End If

        ' A first child that is a JO index is recorded in the map as well. CInt here and CStr
        ' below both give the numeric text of the enum value, so the keys agree.
        If Not tmpLawPart.m_child_list Is Nothing AndAlso tmpLawPart.m_child_list.Count > 0 AndAlso (tmpLawPart.m_child_list(0).m_ctxt_type = LawCommonCd.ContextType.IndexCode _
            AndAlso tmpLawPart.m_child_list(0).m_indx_type = LawPartType.JO) Then
            AddLawPartInMap(tmpLawPart.m_child_list(0), CInt(tmpLawPart.m_child_list(0).m_indx_type), mapIndexType)
        End If

        If Not tmpLawPart Is Nothing Then
            '문장파서 호출 후 해당 inLawPart로의 참조만 변경한다.
            inLawPart = tmpLawPart
        Else
            inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode
            inLawPart.m_indx_type = IndexParser.ITEM_TYPE(sentence)
        End If

        ' A fixed parent is dropped when its ancestor chain holds a part of the same kind numbered
        ' just before the new one, meaning a main number one lower, or the same main number with a
        ' smaller sub number, whose getBlank leading text equals the new part's. A differing text
        ' keeps the fixed parent. Only the nearest such part, searched from the end of the list,
        ' is compared.
        If Not fixedParantPart Is Nothing AndAlso Not fixedParantPart.m_child_list Is Nothing Then
            Dim pList As List(Of LawPart) = fixedParantPart.getParentLawList(False, True)
            For ii As Integer = pList.Count - 1 To 0 Step -1
                Dim tmpPart As LawPart = pList(ii)
                If tmpPart.m_ctxt_type = inLawPart.m_ctxt_type And tmpPart.m_indx_type = inLawPart.m_indx_type _
                    AndAlso (tmpPart.m_item_mno + 1 = inLawPart.m_item_mno Or _
                         tmpPart.m_item_mno = inLawPart.m_item_mno And tmpPart.m_item_sno < inLawPart.m_item_sno) Then

                    Dim word1 As String = UtilString.getBlank(tmpPart.m_ctxt_cont, True)
                    Dim word2 As String = UtilString.getBlank(inLawPart.m_ctxt_cont, True)

                    If word1 <> word2 Then
                        Exit For
                    Else
                        fixedParantPart = Nothing
                        Exit For
                    End If

                End If
            Next
            ' For a numbered index after the first, the fixed parent survives only if its
            ' last-part step list holds a predecessor of the same kind. Example: a new item 4
            ' keeps the fixed parent when an item 3 of the same kind is found; otherwise placement
            ' falls to MakeIndexLawPartTree.
            If Not fixedParantPart Is Nothing Then
                If inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso inLawPart.m_item_mno > 1 Then
                    '이전 부모의 마지막 항목을 찾아 포함 관계를 설정한다.
                    'aa.(1)~~~(3) 이 있을때 (4)번항목이 맞는지여부를 결정한다..
                    'ctxt_type, 그리고 인덱스 타입이 같은 것만 리스트에 담은다. ,비교하여 찾는다.
                    Dim stepList As List(Of LawPart) = fixedParantPart.getLastPartStepList(True)
                    Dim next_index_orNot As Boolean = False
                    For ii As Integer = stepList.Count - 1 To 0 Step -1
                        Dim cp As LawPart = stepList(ii)

                        If cp.m_ctxt_type = inLawPart.m_ctxt_type And cp.m_indx_type = inLawPart.m_indx_type Then
                            If cp.m_item_mno + 1 = inLawPart.m_item_mno OrElse _
                               cp.m_item_mno = inLawPart.m_item_mno And cp.m_item_sno < inLawPart.m_item_sno Then

                                next_index_orNot = True
                                Exit For
                            End If
                        End If

                    Next
                    If Not next_index_orNot Then
                        fixedParantPart = Nothing
                    End If
                End If
            End If
        End If

        ' With no fixed parent, a "비고" unformal index that directly precedes the sentence serves
        ' as one, so the items after a "비고" line hang under it.
        If fixedParantPart Is Nothing AndAlso Not inPreLaw Is Nothing AndAlso inPreLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode AndAlso inPreLaw.m_indx_symb.Equals("비고") Then
            fixedParantPart = inPreLaw
        End If


        If Not fixedParantPart Is Nothing Then

            '----------------------------------------- 수정  2009.03.13 Start -----------------------
            Dim ip As LawPart = IndexParser.getIndexParent(fixedParantPart, inLawPart)
            ' getIndexParent may choose a part inside the fixed parent; when it returns Nothing,
            ' the fixed parent itself becomes the parent.
            If ip Is Nothing Then
                ip = fixedParantPart
            End If
            '----------------------------------------- 수정  2009.03.13 End -------------------------

            inLawPart.m_pppp_lawi = ip
            If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
            End If

            inLawPart.m_pos_list = positionInfo.List
            inLawPart.m_pos_page = positionInfo.Page
            inLawPart.m_pos_lnum = positionInfo.Line
            inLawPart.m_pos_para = positionInfo.Para
            inLawPart.m_pos_posi = positionInfo.Pos

        Else
            ' MakeIndexLawPartTree may move the caller's inPreLaw, by reference, to the anchor it
            ' chose.
            MakeIndexLawPartTree(inLawPart.m_indx_type, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
        End If

        ' Parts created inside a table inherit the cursor's table flag, id and row.
        If Not inLawPart Is Nothing AndAlso Not inPreLaw Is Nothing Then
            If inPreLaw.m_is_tbl_cont Then
                inLawPart.m_is_tbl_cont = inPreLaw.m_is_tbl_cont
                inLawPart.m_tbl_id = inPreLaw.m_tbl_id
                inLawPart.m_tbl_row = inPreLaw.m_tbl_row

            End If

        End If

        AddLawPartInMap(inLawPart, CStr(inLawPart.m_indx_type), mapIndexType)


    End Sub

    ' 주어진 compPart 에서 inPart 이 포함된다면... true
    Public Function hasBeforePart(ByVal inPart As LawPart, ByVal compPart As LawPart) As Boolean
        ' Recursive test that returns True when compPart, or any part below it, follows inPart in
        ' numbering among parts of the same context and index type. Following means a main number
        ' one higher, or the same main number with a sub number above 0. Children are searched
        ' from last to first, and the first hit returns. Example: inPart 2 with a child numbered 3
        ' gives True, and so does 2 with a child 2 whose sub number is 1.
        If inPart.m_ctxt_type = compPart.m_ctxt_type And inPart.m_indx_type = compPart.m_indx_type Then
            If inPart.m_item_mno + 1 = compPart.m_item_mno OrElse inPart.m_item_mno = compPart.m_item_mno And (compPart.m_item_sno > 0) Then
                Return True
            End If
        End If

        If Not compPart.m_child_list Is Nothing AndAlso compPart.m_child_list.Count > 0 Then

            For i As Integer = compPart.m_child_list.Count - 1 To 0 Step -1
                Dim tPart As LawPart = compPart.m_child_list(i)
                If hasBeforePart(inPart, tPart) Then
                    Return True
                End If
            Next

        End If

        Return False
    End Function


    '일반텍스트의 비형식적인 인덱스 부분의 문장을 구분
    '비형식적 인덱스 파트를 만든다.
    Protected Sub MakeUnformalIndexLawPart(ByVal sentence As String, _
                                ByRef inLawPart As LawPart, _
                                ByRef fixedParantPart As LawPart, _
                                ByRef nSort As Integer, _
                                ByRef inPreLaw As LawPart, _
                                ByRef lawParts As List(Of LawPart), _
                                ByVal positionInfo As HwpCtrlPos, _
                                ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        ' Builds an unformal index part in place on inLawPart. UNFORMAL_ITEM_TYPE supplies the
        ' type, page flag, numbers, symbol and descriptions. Split types keep only the symbol text
        ' and parse the remainder as a child part, and table indexes take their numbers from the
        ' "<...>" text. The part is then placed under a fixed parent, at top level for a "쪽"
        ' description, or through MakeIndexLawPartTree, and is recorded in mapIndexType.
        Dim isPageIndex As Boolean
        Dim mainNum As Integer
        Dim subNum As Integer
        Dim sUnIdxSymb As String = String.Empty
        Dim sUnIdxDesc As String = String.Empty
        isPageIndex = False
        Dim sUnIdxDesc1 As String = ""
        Dim sUnIdxOSymb2 As String = ""

        Try
            Dim indexItemType As LawPartType = IndexParser.UNFORMAL_ITEM_TYPE(sentence, isPageIndex, mainNum, subNum, _
                                                                              sUnIdxSymb, sUnIdxDesc, sUnIdxDesc1, sUnIdxOSymb2)

            Dim remain As String = ""

            ' remain is the sentence with the first occurrence of the symbol removed, and it
            ' becomes empty when the symbol is absent.
            remain = UtilString.ReplaceFirst(sentence, sUnIdxSymb, "", 0)

            If sentence.IndexOf(sUnIdxSymb) < 0 Then
                ' 인덱스 심볼이 없는 경우
                remain = ""
            End If

            ' For the four split types, the content ends right after the symbol and the remainder
            ' becomes a child below. Example: the sentence "ab:cd" with symbol "ab" gives content
            ' "ab" and remain ":cd", from which "cd" is parsed.
            If indexItemType = LawPartType.SPLITE_VER_ARROW _
                Or indexItemType = LawPartType.SPLITE_VER_LEFT_ANGLE_BAR _
                Or indexItemType = LawPartType.SPLITE_VER_HBAR_LEFT_ANGLE_BAR _
                Or indexItemType = LawPartType.SPLITE_VER_HBAR Then

                inLawPart.m_ctxt_cont = sUnIdxSymb

                If sentence.IndexOf(sUnIdxSymb) >= 0 Then
                    inLawPart.m_ctxt_cont = sentence.Substring(0, sentence.IndexOf(sUnIdxSymb) + sUnIdxSymb.Length)
                End If
            Else
                ' Other types keep the full sentence, with the remainder, symbol and description
                ' stored separately.
                inLawPart.m_ctxt_cont = sentence
                inLawPart.m_indx_else = remain      ' remain 문자열
                inLawPart.m_indx_symb = sUnIdxSymb  ' sUnIdxSymb
                If sentence.IndexOf(sUnIdxSymb) >= 0 Then
                    inLawPart.m_indx_symb_desc = sUnIdxDesc
                End If
            End If

            ' A "기타" sentence that starts with its index name gets main and sub numbers of 0.
            If UnformalIndexParser.hasUnformalIndexType(sentence.Trim, "기타") Then
                Dim tmp As String = sentence.Trim
                Dim originalName As String = ""
                Dim unformalIndexInfo As SubIndexType = UnformalIndexParser.getUnformalIndexInfo(tmp, originalName)
                If sentence.Trim.StartsWith(unformalIndexInfo.Name) Then
                    mainNum = 0
                    subNum = 0
                    sentence = UtilString.ReplaceFirst(sentence, unformalIndexInfo.Name, "", 0).Trim
                End If

            ElseIf UnformalIndexParser.hasUnformalIndexType(sentence.Trim, "표인덱스") AndAlso sentence.Trim.StartsWith("<") AndAlso sentence.Trim.Contains(">") Then
                If sentence.Trim.StartsWith("<") AndAlso sentence.Trim.Contains(">") Then


                    ' For a table index, the main number is the first digit run before ">" and the
                    ' sub number is the first digit run after "-". Either keeps the parser's value
                    ' when no digits are found. Example: "<X 3-2> title" gives main 3, sub 2,
                    ' remain " title" and the description "표 3의2".
                    Dim tmpDesc As String = sentence.Substring(0, sentence.IndexOf(">"))

                    If Regex.IsMatch(tmpDesc, "\d{1,}") Then
                        Dim Mno As Match = Regex.Match(tmpDesc, "\d{1,}")
                        If Not Mno.Value Is Nothing AndAlso Mno.Value.Trim.Length > 0 AndAlso IsNumeric(Mno.Value) Then
                            mainNum = UtilString.toInt(Mno.Value)
                        End If
                    End If

                    If tmpDesc.Contains("-") Then

                        tmpDesc = tmpDesc.Substring(tmpDesc.IndexOf("-") + 1)

                        Dim Sno As Match = Regex.Match(tmpDesc, "\d{1,}")

                        If Not Sno.Value Is Nothing AndAlso Sno.Value.Trim.Length > 0 AndAlso IsNumeric(Sno.Value) Then
                            subNum = UtilString.toInt(Sno.Value)
                        End If
                    End If
                    remain = sentence.Substring(sentence.IndexOf(">") + 1)
                End If

                sUnIdxDesc = "표 " & mainNum
                If subNum > 0 Then
                    sUnIdxDesc = sUnIdxDesc & "의" & subNum
                End If

                inLawPart.m_item_mno = mainNum

            End If

            ' These are the parser's numbers unless a branch above replaced them.
            inLawPart.m_item_mno = mainNum
            inLawPart.m_item_sno = subNum


            ' The symbol and description fall back to the parser's values when they are still
            ' blank.
            If (inLawPart.m_indx_symb Is Nothing OrElse inLawPart.m_indx_symb.Trim.Length = 0) Then
                inLawPart.m_indx_symb = sUnIdxSymb
            End If

            If (inLawPart.m_indx_symb_desc Is Nothing OrElse inLawPart.m_indx_symb_desc.Trim.Length = 0) Then
                inLawPart.m_indx_symb_desc = sUnIdxDesc
            End If

            inLawPart.m_is_indx_symb_prn = True


            inLawPart.m_indx_type = indexItemType
            inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode
            inLawPart.m_is_page_indx = isPageIndex
            inLawPart.m_unfl_symb_desc = sUnIdxDesc1


            If Not inPreLaw Is Nothing AndAlso inPreLaw.m_is_tbl_cont Then
                inLawPart.m_is_tbl_cont = inPreLaw.m_is_tbl_cont
                inLawPart.m_tbl_id = inPreLaw.m_tbl_id
                inLawPart.m_tbl_row = inPreLaw.m_tbl_row
            End If

            ' Positions are stamped before placement so that the child built below can copy them.
            inLawPart.m_pos_list = positionInfo.List
            inLawPart.m_pos_page = positionInfo.Page
            inLawPart.m_pos_lnum = positionInfo.Line
            inLawPart.m_pos_para = positionInfo.Para
            inLawPart.m_pos_posi = positionInfo.Pos


            If indexItemType = LawPartType.SPLITE_VER_ARROW _
                            Or indexItemType = LawPartType.SPLITE_VER_LEFT_ANGLE_BAR _
                            Or indexItemType = LawPartType.SPLITE_VER_HBAR_LEFT_ANGLE_BAR _
                            Or indexItemType = LawPartType.SPLITE_VER_HBAR Then

                ' A leading ":" is dropped from the remainder before it is parsed. The resulting
                ' child is linked under inLawPart but is not added to lawParts or mapIndexType.
                If (remain.Trim.Length > 0 AndAlso remain.Trim().StartsWith(":")) Then
                    remain = remain.Trim.Substring(1)
                End If

                If remain.Trim.Length > 0 Then
                    Dim tmpLawPart As LawPart = IndexParser.PARSE_ITEM_CONT(remain, LawPartType.NULL)
                    tmpLawPart.m_pppp_lawi = inLawPart
                    tmpLawPart.m_pos_list = inLawPart.m_pos_list
                    tmpLawPart.m_pos_page = inLawPart.m_pos_page
                    tmpLawPart.m_pos_lnum = inLawPart.m_pos_lnum
                    tmpLawPart.m_pos_para = inLawPart.m_pos_para
                    tmpLawPart.m_pos_posi = inLawPart.m_pos_posi


                    If Not tmpLawPart.m_pppp_lawi Is Nothing AndAlso Not tmpLawPart.m_pppp_lawi.m_child_list.Contains(tmpLawPart) Then
                        tmpLawPart.m_pppp_lawi.m_child_list.Add(tmpLawPart)
                    End If

                End If

            End If


            ' A "쪽" description makes the part top-level at level 1 with no parent, and this takes
            ' precedence over any fixed parent.
            If sUnIdxDesc1.Equals("쪽") Then
                inLawPart.m_is_top = True
                inLawPart.m_item_levl = 1
                inLawPart.m_pppp_lawi = Nothing
            ElseIf Not fixedParantPart Is Nothing Then
                Dim ip As LawPart = IndexParser.getIndexParent(fixedParantPart, inLawPart)
                If ip Is Nothing Then
                    ip = fixedParantPart
                End If
                inLawPart.m_pppp_lawi = ip
                If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                    inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                End If
            Else

                MakeIndexLawPartTree(indexItemType, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)

            End If

            ' The part is recorded under the numeric text of its type, so SetParentIndexPart can
            ' later find the last part of this type.
            AddLawPartInMap(inLawPart, CStr(indexItemType), mapIndexType)

        Catch eTh As System.Threading.ThreadInterruptedException

        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Appends the part to the list kept for indexType, creating the list on first use; a Nothing
    ''' part is ignored. Entries are only appended, so the last entry of a list is the latest part
    ''' recorded under that key.
    ''' </summary>
    Protected Sub AddLawPartInMap(ByVal inLawPart As LawPart, ByVal indexType As String, _
                                ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        If Not inLawPart Is Nothing Then
            If mapIndexType.ContainsKey(indexType) Then
                Dim tarList As List(Of LawPart) = mapIndexType.Item(indexType)
                tarList.Add(inLawPart)
            Else
                Dim tmpArr As New List(Of LawPart)
                tmpArr.Add(inLawPart)
                mapIndexType.Add(indexType, tmpArr)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the part the current sort index and then advances nSort by one, so parts added this
    ''' way get consecutive indexes in list order. A Nothing part leaves both unchanged.
    ''' </summary>
    Protected Sub AddLawPartInParts(ByVal inLawPart As LawPart, _
                                   ByRef lawParts As List(Of LawPart), _
                                   ByRef nSort As Integer)
        If Not inLawPart Is Nothing Then
            inLawPart.m_sort_indx = nSort
            lawParts.Add(inLawPart)
            nSort = nSort + 1
        End If
    End Sub

    '이미지 파트를 만든다.
    Private Sub MakeImageLawPart()

    End Sub

    '수식 파서를 만든다.
    Private Sub MakeCalculationLawPart()

    End Sub

    ''' <summary>
    ''' Makes inLawPart a sibling of compareLaw: it takes the same level, parent and top flag, and
    ''' is added once to that parent's children.
    ''' </summary>
    Private Sub SetSameLevelPart(ByRef inLawPart As LawPart, ByRef compareLaw As LawPart)

        inLawPart.m_item_levl = compareLaw.m_item_levl
        inLawPart.m_pppp_lawi = compareLaw.m_pppp_lawi
        inLawPart.m_is_top = compareLaw.m_is_top
        If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
            inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
        End If

    End Sub

    ''' <summary>
    ''' Places a part when its position gives no nearer anchor. If the map holds no earlier part of
    ''' indexType, a part inside a table becomes a child of the enclosing cell. Outside a table it
    ''' becomes top-level at level 1, or a child of compareLaw when compareLaw is an unformal index.
    ''' If earlier parts exist, the new part becomes a sibling of the last one recorded.
    ''' </summary>
    Private Sub SetParentIndexPart(ByVal indexType As LawPartType, ByRef inLawPart As LawPart, ByRef compareLaw As LawPart, ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        If Not mapIndexType.ContainsKey(CStr(indexType)) Then
            Dim tmpLawCell As LawTbCell = Nothing
            If TableCellUtils.hasTablePart(compareLaw) Then
                tmpLawCell = TableCellUtils.getCellPart(compareLaw)
            End If
            If Not tmpLawCell Is Nothing Then
                inLawPart.m_item_levl = tmpLawCell.m_item_levl + 1
                inLawPart.m_is_top = False
                inLawPart.m_pppp_lawi = tmpLawCell

                If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                    inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                End If
            Else

                inLawPart.m_is_top = True
                inLawPart.m_item_levl = 1

                If compareLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                    inLawPart.m_item_levl = compareLaw.m_item_levl + 1
                    inLawPart.m_is_top = False
                    inLawPart.m_pppp_lawi = compareLaw
                    If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                        inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                    End If
                End If
            End If
        Else
            Dim referencedList As List(Of LawPart)
            Dim lawList As List(Of LawPart) = Nothing
            referencedList = Nothing

            If mapIndexType.ContainsKey(CStr(indexType)) Then
                lawList = mapIndexType.Item(CStr(indexType))
                referencedList = lawList
            Else

            End If
            ' With an empty list, the part is made top-level at level 1 but is still added under
            ' compareLaw's parent when compareLaw has one.
            If lawList Is Nothing OrElse (referencedList Is Nothing OrElse referencedList.Count = 0) Then
                inLawPart.m_is_top = True
                inLawPart.m_item_levl = 1

                If Not compareLaw.m_pppp_lawi Is Nothing AndAlso compareLaw.m_pppp_lawi.m_child_list Is Nothing Then
                    compareLaw.m_pppp_lawi.m_child_list = New List(Of LawPart)
                End If

                If Not compareLaw.m_pppp_lawi Is Nothing Then
                    inLawPart.m_pppp_lawi = compareLaw.m_pppp_lawi
                    compareLaw.m_pppp_lawi.m_child_list.Add(inLawPart)
                End If


            ElseIf Not referencedList Is Nothing AndAlso referencedList.Count > 0 Then
                Dim lastLawPart As LawPart = referencedList(referencedList.Count - 1)
                inLawPart.m_item_levl = lastLawPart.m_item_levl
                inLawPart.m_is_top = lastLawPart.m_is_top
                inLawPart.m_pppp_lawi = lastLawPart.m_pppp_lawi
                If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                    inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes inLawPart a child of compareLaw, one level deeper; a Nothing compareLaw changes
    ''' nothing.
    ''' </summary>
    Private Sub SetChildPart(ByRef inLawPart As LawPart, ByRef compareLaw As LawPart)
        If Not compareLaw Is Nothing Then
            inLawPart.m_item_levl = compareLaw.m_item_levl + 1
            inLawPart.m_pppp_lawi = compareLaw
            If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places a part whose index type equals the anchor's. First, outside tables, the anchor may be
    ''' swapped for a nearer ancestor numbered just before the new part. Then the LetterStartIndex
    ''' values decide: equal values make a sibling, a smaller anchor value makes a sibling or a
    ''' child depending on the numbers, and a larger anchor value hands the part to
    ''' SetParentIndexPart. compareLaw is ByRef, so a swap also moves the caller's anchor.
    ''' </summary>
    Private Sub SetSameIndexTypePartTree(ByVal indexType As LawPartType, ByRef inLawPart As LawPart, ByRef nSort As Integer, _
                                         ByRef compareLaw As LawPart, ByRef lawParts As List(Of LawPart), _
                                         ByVal positionInfo As HwpCtrlPos, ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        If Not TableCellUtils.hasTablePart(compareLaw) And indexType <> LawPartType.NULL Then
            Dim partList As List(Of LawPart) = compareLaw.getParentLawList(False, True)
            For ii As Integer = partList.Count - 1 To 0 Step -1
                Dim tmpPart As LawPart = partList(ii)
                If tmpPart.m_ctxt_type = inLawPart.m_ctxt_type And tmpPart.m_indx_type = inLawPart.m_indx_type _
                    And (tmpPart.m_item_mno + 1 = inLawPart.m_item_mno Or _
                         tmpPart.m_item_mno = inLawPart.m_item_mno And tmpPart.m_item_sno < inLawPart.m_item_sno) Then

                    ' When both the ancestor and the anchor itself precede the new part, the
                    ' ancestor is chosen only if its getBlank text equals the new part's and the
                    ' anchor's does not; otherwise the search goes on.
                    If compareLaw.m_item_mno + 1 = inLawPart.m_item_mno Or _
                        compareLaw.m_item_mno = inLawPart.m_item_mno And compareLaw.m_item_sno < inLawPart.m_item_sno Then

                        Dim compareWord2 As String
                        Dim compareWord1 As String

                        compareWord1 = UtilString.getBlank(tmpPart.m_ctxt_cont, True)
                        compareWord2 = UtilString.getBlank(compareLaw.m_ctxt_cont, True)

                        Dim word2 As String = UtilString.getBlank(inLawPart.m_ctxt_cont, True)

                        If (compareWord1 = word2 And compareWord2 <> word2) Then
                            compareLaw = tmpPart
                            Exit For
                        Else
                            Continue For
                        End If

                    Else
                        compareLaw = tmpPart
                        Exit For
                    End If

                End If

            Next
        End If

        ' With the same start, an IndexCode part becomes the sibling of its nearest same-type
        ' ancestor; otherwise it becomes the anchor's sibling.
        If compareLaw.LetterStartIndex = inLawPart.LetterStartIndex Then


            Dim partList As List(Of LawPart) = compareLaw.getParentLawList(False, True)
            Dim sameTypePart As LawPart = Nothing
            If inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso Not partList Is Nothing AndAlso partList.Count > 0 Then
                For ii As Integer = partList.Count - 1 To 0 Step -1
                    Dim tmpPart As LawPart = partList(ii)
                    If (tmpPart.m_ctxt_type = inLawPart.m_ctxt_type AndAlso tmpPart.m_indx_type = inLawPart.m_indx_type) Then
                        sameTypePart = tmpPart
                        Exit For
                    End If

                Next

            End If

            If Not sameTypePart Is Nothing Then
                SetSameLevelPart(inLawPart, sameTypePart)
            Else
                SetSameLevelPart(inLawPart, compareLaw)
            End If
        ElseIf compareLaw.LetterStartIndex < inLawPart.LetterStartIndex Then


            ' Here the anchor starts to the left of the new part. Example: anchor 3 sub 0 with new
            ' 3 sub 1 makes a child, and so do equal numbers. A new 4 after anchor 3, or a new sub
            ' number below the anchor's, makes a sibling.
            If compareLaw.m_item_mno < inLawPart.m_item_mno Then

                SetSameLevelPart(inLawPart, compareLaw)
            ElseIf compareLaw.m_item_mno = inLawPart.m_item_mno Then
                If compareLaw.m_item_sno < inLawPart.m_item_sno Then
                    SetChildPart(inLawPart, compareLaw)
                ElseIf compareLaw.m_item_sno = inLawPart.m_item_sno Then
                    SetChildPart(inLawPart, compareLaw)
                Else
                    SetSameLevelPart(inLawPart, compareLaw)
                End If
            Else
                SetSameLevelPart(inLawPart, compareLaw)

            End If
        Else
            ' Here the anchor starts to the right of the new part, so the part is placed through
            ' SetParentIndexPart.
            SetParentIndexPart(indexType, inLawPart, compareLaw, mapIndexType)
        End If

    End Sub

    ''' <summary>
    ''' Places a part whose index type differs from the anchor's. For an index part, it searches the
    ''' anchor's ancestor list from the end, stopping at a cell or table, for the nearest part of
    ''' the same type, and makes the new part that part's sibling unless the checks below reject it.
    ''' Otherwise the context types of the two parts decide between a sibling of the anchor, a child
    ''' of the anchor, and SetParentIndexPart.
    ''' </summary>
    Private Sub SetDifferentIndexTypePartTree(ByVal indexType As LawPartType, ByRef inLawPart As LawPart, ByRef nSort As Integer, _
                                              ByRef compareLaw As LawPart, ByRef lawParts As List(Of LawPart), _
                                              ByVal positionInfo As HwpCtrlPos, ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))
        Try

            Dim indexList As List(Of LawPart) = compareLaw.getParentLawList(True, True)
            For ii As Integer = indexList.Count - 1 To 0 Step -1

                Dim cp As LawPart = indexList(ii)

                If cp.m_ctxt_type = LawCommonCd.ContextType.CellCode _
                    OrElse cp.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
                    Exit For
                End If


                If inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then


                    If cp.m_ctxt_type = inLawPart.m_ctxt_type AndAlso inLawPart.m_indx_type = cp.m_indx_type Then
                        Dim istestYn As Boolean = True
                        Dim part As LawPart = indexList(indexList.Count - 1)
                        ' The last entry of the list is checked for a child of the same type. If
                        ' that child precedes the new part in numbering, the ancestor is rejected
                        ' when it does not also precede the new part, or when its getBlank text
                        ' differs from the new part's while the child's matches. Only the last
                        ' such child is compared.
                        If Not part.m_child_list Is Nothing AndAlso part.m_child_list.Count > 0 Then
                            For t As Integer = part.m_child_list.Count - 1 To 0 Step -1
                                Dim p As LawPart = part.m_child_list(t)

                                If p.m_ctxt_type = inLawPart.m_ctxt_type AndAlso inLawPart.m_indx_type = p.m_indx_type Then
                                    If Not (p.m_item_mno + 1 = inLawPart.m_item_mno _
                                             Or _
                                             p.m_item_mno = inLawPart.m_item_mno _
                                             And p.m_item_sno < inLawPart.m_item_sno) Then
                                        Exit For
                                    End If
                                    If cp.m_item_mno + 1 = inLawPart.m_item_mno Or _
                                        cp.m_item_mno = inLawPart.m_item_mno And cp.m_item_sno < inLawPart.m_item_sno Then

                                        Dim compareWord1 As String

                                        compareWord1 = UtilString.getBlank(cp.m_ctxt_cont, True)
                                        Dim word1 As String = UtilString.getBlank(p.m_ctxt_cont, True)

                                        Dim word2 As String = UtilString.getBlank(inLawPart.m_ctxt_cont, True)
                                        If (compareWord1 <> word2 And word1 = word2) Then
                                            istestYn = False
                                        End If

                                    Else
                                        istestYn = False
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        If Not cp.m_item_mno + 1 = inLawPart.m_item_mno And Not ( _
                            cp.m_item_mno = inLawPart.m_item_mno And cp.m_item_sno < inLawPart.m_item_sno) Then
                        Else
                            If (cp.m_item_mno > inLawPart.m_item_mno) _
                                OrElse (cp.m_item_mno = inLawPart.m_item_mno And cp.m_item_sno > inLawPart.m_item_sno) Then
                                istestYn = False
                            End If
                        End If
                        If Not istestYn Then
                            Continue For
                        End If

                        ' When the ancestor is accepted, the new part takes the ancestor's parent,
                        ' one level below that parent, or becomes top-level at level 1 when the
                        ' ancestor has no parent.
                        If Not cp.m_pppp_lawi Is Nothing Then
                            inLawPart.m_item_levl = cp.m_pppp_lawi.m_item_levl + 1
                            inLawPart.m_pppp_lawi = cp.m_pppp_lawi
                            If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                                inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                            End If

                        Else
                            inLawPart.m_item_levl = 1
                            inLawPart.m_is_top = True
                            inLawPart.m_pppp_lawi = Nothing
                        End If
                        Exit Sub

                    ElseIf inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then


                        Dim tmpChildType As RootIndexType = UnformalIndexParser.getUnformalIndexType(inLawPart.m_ctxt_cont)
                        Dim tmpParentType As RootIndexType = UnformalIndexParser.getUnformalIndexType(compareLaw.m_ctxt_cont)

                        If Not tmpChildType Is Nothing AndAlso Not tmpParentType Is Nothing AndAlso tmpChildType.typeDesc.Equals(tmpParentType.typeDesc) Then
                            If Not compareLaw.m_pppp_lawi Is Nothing Then
                                inLawPart.m_item_levl = compareLaw.m_pppp_lawi.m_item_levl + 1
                                inLawPart.m_pppp_lawi = compareLaw.m_pppp_lawi
                                If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                                    inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                                End If

                            Else
                                inLawPart.m_item_levl = 1
                                inLawPart.m_is_top = True
                                inLawPart.m_pppp_lawi = Nothing
                            End If
                            Exit Sub
                        End If

                        SetChildPart(inLawPart, compareLaw)
                        Exit Sub

                    End If
                End If
            Next

            ' When neither part is an index, the new part becomes the anchor's sibling, or becomes
            ' top-level when the anchor has no parent.
            If inLawPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode _
                And inLawPart.m_ctxt_type <> LawCommonCd.ContextType.UnformalIndexCode _
                And compareLaw.m_ctxt_type <> LawCommonCd.ContextType.IndexCode _
                And compareLaw.m_ctxt_type <> LawCommonCd.ContextType.UnformalIndexCode Then

                If Not compareLaw.m_pppp_lawi Is Nothing Then

                    inLawPart.m_item_levl = compareLaw.m_pppp_lawi.m_item_levl + 1
                    inLawPart.m_pppp_lawi = compareLaw.m_pppp_lawi
                    If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                        inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                    End If

                Else
                    inLawPart.m_item_levl = 1
                    inLawPart.m_is_top = True
                    inLawPart.m_pppp_lawi = Nothing
                End If
                Exit Sub
            ElseIf inLawPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode _
                And inLawPart.m_ctxt_type <> LawCommonCd.ContextType.UnformalIndexCode Then
                'Return 하위 파트

                SetChildPart(inLawPart, compareLaw)
                ' A non-index part after an index anchor has just been made the anchor's child.
                Exit Sub
            ElseIf compareLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
               Or compareLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then

                Dim bIsCont As Boolean

                bIsCont = False
                ' An unformal part first looks back through the ancestors for an unformal part of
                ' its own type, and becomes a child of that part's parent, so repeated unformal
                ' items stay at one level.
                If inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then

                    For ri As Integer = indexList.Count - 1 To 0 Step -1
                        Dim rPart As LawPart = indexList(ri)
                        If rPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                            AndAlso rPart.m_indx_type = inLawPart.m_indx_type Then
                            SetChildPart(inLawPart, rPart.m_pppp_lawi)
                            bIsCont = True
                            Exit For
                        End If
                    Next

                End If

                If bIsCont Then
                    Exit Sub
                End If


                ' Two unformal parts of the same type become siblings; any other pair makes the
                ' new part the anchor's child.
                If compareLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode AndAlso inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                    AndAlso compareLaw.m_indx_type = inLawPart.m_indx_type Then

                    If Not compareLaw.m_pppp_lawi Is Nothing Then
                        inLawPart.m_item_levl = compareLaw.m_pppp_lawi.m_item_levl + 1
                        inLawPart.m_pppp_lawi = compareLaw.m_pppp_lawi
                        If Not inLawPart.m_pppp_lawi Is Nothing AndAlso Not inLawPart.m_pppp_lawi.m_child_list.Contains(inLawPart) Then
                            inLawPart.m_pppp_lawi.m_child_list.Add(inLawPart)
                        End If
                    Else
                        inLawPart.m_item_levl = 1
                        inLawPart.m_is_top = True
                        inLawPart.m_pppp_lawi = Nothing
                    End If
                Else
                    SetChildPart(inLawPart, compareLaw)
                End If
                Exit Sub

            Else
                ' An index part after a non-index anchor is placed through SetParentIndexPart.
                SetParentIndexPart(indexType, inLawPart, compareLaw, mapIndexType)
            End If

        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Finds the anchor for a part that has no fixed parent and dispatches to the placement
    ''' helpers. inPreLaw is ByRef and is moved to the chosen anchor, which also moves the caller's
    ''' cursor. Every path ends by stamping the position on the part.
    ''' </summary>
    Private Sub MakeIndexLawPartTree(ByVal indexType As LawPartType, ByRef inLawPart As LawPart, _
                                   ByRef nSort As Integer, ByRef inPreLaw As LawPart, _
                                   ByRef lawParts As List(Of LawPart), _
                                   ByVal positionInfo As HwpCtrlPos, ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)))

        inLawPart.m_key_indi_pos = positionInfo.m_key_indi_pos

        ' With no previous part, the new part is top-level at level 1.
        If inPreLaw Is Nothing Then

            inLawPart.m_is_top = True
            inLawPart.m_item_levl = 1

            inLawPart.m_pos_list = positionInfo.List
            inLawPart.m_pos_page = positionInfo.Page
            inLawPart.m_pos_lnum = positionInfo.Line
            inLawPart.m_pos_para = positionInfo.Para
            inLawPart.m_pos_posi = positionInfo.Pos

            Return

        Else
            Dim prevKeyNamechk As LawPart = Nothing
            ' x is the index of the last TableCode entry in the cursor's ancestor list, or 0 when
            ' there is none. The anchor search looks only at the entries from there to the end of
            ' the list.
            Dim inPreLawList As List(Of LawPart) = inPreLaw.getParentLawList(True, True)

            Dim x As Integer = 0
            For idx As Integer = inPreLawList.Count - 1 To 0 Step -1
                If (inPreLawList(idx).m_ctxt_type = LawCommonCd.ContextType.TableCode) Then
                    x = idx
                    Exit For
                End If
            Next


            For idl As Integer = x To inPreLawList.Count - 1
                Dim ppart As LawPart = inPreLawList(idl)


                ' The scan stops at the first cell or no-symbol part. A cell becomes the anchor,
                ' while a no-symbol part leaves the anchor as it stood.
                If ppart.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                    inPreLaw = ppart
                    Exit For
                ElseIf ppart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                    Exit For
                ElseIf ppart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then

                    ' A "비고" unformal part becomes the anchor, but the scan goes on, so a later
                    ' match can still replace it.
                    If ppart.m_indx_symb.Equals("비고") Then
                        inPreLaw = ppart

                    ElseIf inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                        ' An unformal new part anchors on a part with the same root type. For
                        ' "기타", the index numbers must also match; otherwise that part is passed
                        ' over.
                        Dim prevType As RootIndexType = UnformalIndexParser.getUnformalIndexType(ppart.m_ctxt_cont)
                        Dim currType As RootIndexType = UnformalIndexParser.getUnformalIndexType(inLawPart.m_ctxt_cont)
                        If (currType IsNot Nothing) AndAlso (prevType IsNot Nothing) Then
                            If (prevType.ID = currType.ID) AndAlso (prevType.ID = "기타") Then
                                Dim onlyCont As String = ""
                                Dim idxInfo As SubIndexType = UnformalIndexParser.getUnformalIndexInfo(ppart.m_ctxt_cont, onlyCont)
                                onlyCont = ""
                                Dim currIdxInfo As SubIndexType = UnformalIndexParser.getUnformalIndexInfo(inLawPart.m_ctxt_cont, onlyCont)
                                If idxInfo.IndexNo <> currIdxInfo.IndexNo Then _
                                    GoTo goto_nextPart
                                inPreLaw = ppart
                                Exit For
                            ElseIf (prevType.ID = currType.ID) Then
                                inPreLaw = ppart
                                Exit For
                            End If

                        End If

                    End If

                End If

goto_nextPart:

                ' Parts that are not titles are remembered in prevKeyNamechk. An index ancestor of
                ' the new index part's own type makes that ancestor's parent the anchor, so the
                ' new part is placed as the ancestor's sibling.
                If ppart.m_cont_type <> LawCommonCd.NoSymbolType.TitleCode Then
                    prevKeyNamechk = ppart
                    If ppart.m_ctxt_type = LawCommonCd.ContextType.IndexCode AndAlso inLawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                        AndAlso inLawPart.m_indx_type = ppart.m_indx_type AndAlso Not ppart.m_pppp_lawi Is Nothing Then
                        inPreLaw = ppart.m_pppp_lawi
                        Exit For

                    ElseIf ppart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                        If inLawPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode Or inLawPart.m_indx_type <> ppart.m_indx_type Then
                            Continue For
                        End If
                    End If
                End If
            Next

            ' An index or unformal anchor dispatches by type: the same type goes to
            ' SetSameIndexTypePartTree and a different type to SetDifferentIndexTypePartTree. The
            ' exception is after a "비고" part, where a non-index part, or index item 1 with sub
            ' number 0, goes to the same-type routine.
            If inPreLaw.m_cont_type <> LawCommonCd.NoSymbolType.TitleCode Then
                If inPreLaw.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then
                    If inPreLaw.m_indx_type.Equals(indexType) Then
                        SetSameIndexTypePartTree(indexType, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                    Else
                        If Not prevKeyNamechk Is Nothing AndAlso Not prevKeyNamechk.m_indx_symb Is Nothing AndAlso prevKeyNamechk.m_indx_symb.Equals("비고") Then
                            If inLawPart.m_ctxt_type <> LawCommonCd.ContextType.IndexCode OrElse (inLawPart.m_item_mno = 1 AndAlso inLawPart.m_item_sno = 0) Then
                                SetSameIndexTypePartTree(indexType, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                            Else
                                SetDifferentIndexTypePartTree(indexType, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)

                            End If
                        Else
                            SetDifferentIndexTypePartTree(indexType, inLawPart, nSort, inPreLaw, lawParts, positionInfo, mapIndexType)
                        End If
                    End If
                    GoTo setPosition
                End If

            End If

            ' For a no-symbol anchor with no parent, the part is top-level. An index parent of the
            ' anchor is used for the dispatch. A cell, table, image or formula parent makes the
            ' part the no-symbol anchor's sibling.
            If inPreLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then


                Dim tmpPrefaceLaw As LawPart
                If inPreLaw.m_pppp_lawi Is Nothing Then

                    inLawPart.m_is_top = True
                    inLawPart.m_item_levl = 1

                ElseIf inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                    OrElse inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then


                    tmpPrefaceLaw = inPreLaw.m_pppp_lawi

                    If tmpPrefaceLaw.m_indx_type.Equals(indexType) Then
                        SetSameIndexTypePartTree(indexType, inLawPart, nSort, tmpPrefaceLaw, lawParts, positionInfo, mapIndexType)
                    Else
                        SetDifferentIndexTypePartTree(indexType, inLawPart, nSort, tmpPrefaceLaw, lawParts, positionInfo, mapIndexType)
                    End If

                ElseIf inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.CellCode _
                    OrElse inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.TableCode _
                        OrElse inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.ImageCode _
                        OrElse inPreLaw.m_pppp_lawi.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then

                    SetSameLevelPart(inLawPart, inPreLaw)

                End If

            ElseIf inPreLaw.m_ctxt_type = LawCommonCd.ContextType.CellCode Then
                'Return 하위 파트
                SetChildPart(inLawPart, inPreLaw)
            Else

                ' For any other anchor, the part is top-level when the anchor has no parent. With
                ' an index parent, a matching unformal symbol makes the part a sibling of that
                ' parent; otherwise the part is dispatched by type against it. A parent of any
                ' other kind leaves the level and parent unset.
                If inPreLaw.m_pppp_lawi Is Nothing Then
                    inLawPart.m_is_top = True
                    inLawPart.m_item_levl = 1
                Else
                    Dim nextList As LawPart = inPreLaw.m_pppp_lawi
                    Dim tmpPrefaceLaw As LawPart
                    If nextList.m_ctxt_type = LawCommonCd.ContextType.IndexCode _
                        OrElse nextList.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode Then

                        tmpPrefaceLaw = nextList
                        If tmpPrefaceLaw.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                            AndAlso inLawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                            AndAlso (Not tmpPrefaceLaw.m_indx_symb Is Nothing AndAlso Not inLawPart.m_indx_symb Is Nothing) _
                            AndAlso tmpPrefaceLaw.m_indx_symb.Equals(inLawPart.m_indx_symb) Then
                            SetSameLevelPart(inLawPart, tmpPrefaceLaw)
                        ElseIf tmpPrefaceLaw.m_indx_type.Equals(indexType) Then
                            SetSameIndexTypePartTree(indexType, inLawPart, nSort, tmpPrefaceLaw, lawParts, positionInfo, mapIndexType)
                        Else
                            SetDifferentIndexTypePartTree(indexType, inLawPart, nSort, tmpPrefaceLaw, lawParts, positionInfo, mapIndexType)
                        End If

                    End If
                End If
            End If
        End If
setPosition:
        ' The position is stamped on every path that reaches this label, including the jump from
        ' the dispatch above.
        inLawPart.m_pos_list = positionInfo.List
        inLawPart.m_pos_page = positionInfo.Page
        inLawPart.m_pos_lnum = positionInfo.Line
        inLawPart.m_pos_para = positionInfo.Para
        inLawPart.m_pos_posi = positionInfo.Pos


    End Sub


    ''' <summary>
    ''' Creates a no-symbol text part and places it relative to inPreLaw. It does not add the part
    ''' to lawParts or advance nSort; both are left to the caller.
    ''' </summary>
    Protected Function MakeNoSymbolLawPart(ByRef nSort As Integer, ByRef inPreLaw As LawPart, _
                                           ByRef lawParts As List(Of LawPart), _
                                           ByVal positionInfo As HwpCtrlPos, _
                                           ByVal sentence As String, _
                                           Optional ByVal skipTreeIndex As Boolean = False) As LawPart

        Dim noSymbolPart As LawPart = New LawPart

        Try
            noSymbolPart.m_child_list = New List(Of LawPart)
            noSymbolPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode

            noSymbolPart.m_ctxt_cont = sentence
            noSymbolPart.m_key_indi_pos = positionInfo.m_key_indi_pos
            '첫번째 No Sympbol Part가 전문인지 체크한다.
            If inPreLaw Is Nothing Then
                noSymbolPart.m_is_top = True

                noSymbolPart.m_pppp_lawi = inPreLaw
                If Not noSymbolPart.m_pppp_lawi Is Nothing AndAlso Not noSymbolPart.m_pppp_lawi.m_child_list.Contains(noSymbolPart) Then
                    noSymbolPart.m_pppp_lawi.m_child_list.Add(noSymbolPart)
                End If
                ' Example: the very first line of a version, with no cursor and no parts, gets
                ' level 0 and TitleCode; a later line with no cursor gets level 1.
                If (lawParts.Count = 0) Then
                    noSymbolPart.m_item_levl = 0
                    noSymbolPart.m_cont_type = LawCommonCd.NoSymbolType.TitleCode
                Else
                    noSymbolPart.m_item_levl = 1
                End If

                '채색비교의 경우 무조건 레벨 1로 한다.
            ElseIf lawParts.Count > 0 AndAlso lawParts(0).m_is_prsl_comp = True AndAlso Not TableCellUtils.hasTablePart(inPreLaw) Then
                ' If the first part is flagged m_is_prsl_comp, no-symbol text is always top level
                ' at level 1, unless it is in a table: a cell's text stays in its cell.
                noSymbolPart.m_is_top = True
                noSymbolPart.m_item_levl = 1

            ElseIf inPreLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode _
                OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.TableCode _
                    OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.ImageCode _
                    OrElse inPreLaw.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then

                ' After a no-symbol, table, image or formula part, the text is top-level at level
                ' 1 when the first part is flagged m_is_prsl_comp, or when the cursor has no
                ' parent and is not a title. Otherwise the text becomes the cursor's sibling.
                ' Example: text after a title line that has no parent becomes the title's sibling
                ' at level 0.
                If lawParts.Count > 0 AndAlso lawParts(0).m_is_prsl_comp OrElse _
                    inPreLaw.m_pppp_lawi Is Nothing And Not (inPreLaw.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso inPreLaw.m_cont_type = LawCommonCd.NoSymbolType.TitleCode) Then
                    noSymbolPart.m_is_top = True
                    noSymbolPart.m_item_levl = 1
                Else
                    SetSameLevelPart(noSymbolPart, inPreLaw)
                End If


            ElseIf Me.m_revCoreData Is Nothing OrElse Me.m_revCoreData.m_view_type = LawViewType.One OrElse (noSymbolPart.m_ctxt_type = LawCommonCd.ContextType.Null OrElse noSymbolPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode) Then
                ' The type test is met by the NoSymbolCode set above, so after any other kind of
                ' part the text becomes that part's child.
                SetChildPart(noSymbolPart, inPreLaw)

            End If

            ' Table flags are inherited from the cursor.
            If Not inPreLaw Is Nothing AndAlso inPreLaw.m_is_tbl_cont Then
                noSymbolPart.m_is_tbl_cont = inPreLaw.m_is_tbl_cont
                noSymbolPart.m_tbl_id = inPreLaw.m_tbl_id
                noSymbolPart.m_tbl_row = inPreLaw.m_tbl_row
            End If

            noSymbolPart.m_pos_list = positionInfo.List
            noSymbolPart.m_pos_para = positionInfo.Para
            noSymbolPart.m_pos_page = positionInfo.Page
            noSymbolPart.m_pos_lnum = positionInfo.Line
            noSymbolPart.m_pos_posi = positionInfo.Pos
        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try

        Return noSymbolPart
    End Function

    ''' <summary>
    ''' Expands a table's rows into a flat grid of colCount slots per row, indexed as row * colCount
    ''' + column. Each source cell fills ColSpan × RowSpan slots: the first holds the content and
    ''' points at itself as SeedCell, and the rest are ComCellYN slots that point at it. Each slot
    ''' also records its neighbours' keys and whether its source cell is in the first row.
    ''' </summary>
    Public Function MakeExpressionTree(ByVal logicalTable As AttachDocumentPart, _
                                       ByVal colCount As Integer, _
                                       ByVal boderFillList As BorderFillListInfo, _
                                       ByVal charShapeList As CharShapeListInfo) As LogicalTableTree
        Dim resultTree As New LogicalTableTree
        Dim logicalTableCells As New List(Of LogicalTableCell)

        '행 테이블의 첫번째 List주소 행부터, 첫번째 col주소의 행을 가져온다.
        Dim logicalTableRow As RowInfo = logicalTable.Parts(0)
        ' Row numbers are made relative to the first cell of the first row, so row 0 is the
        ' table's top row.
        Dim tableStartRow As Integer = logicalTableRow.Cells(0).RowAddr
        ' One empty slot per column per row is reserved up front, so slots can be assigned by
        ' address.
        For i As Integer = 0 To logicalTable.Parts.Count - 1
            '빈 행 추가
            For j As Integer = 0 To colCount - 1
                logicalTableCells.Add(Nothing)
            Next
        Next

        Try
            For Each rows As RowInfo In logicalTable.Parts

                For Each cellPart As CellInfo In rows.Cells
                    Dim tmpIdx As Integer
                    Dim cellSeq As Integer
                    Dim sCellExist As Boolean = False

                    Dim rowSeq As Integer = cellPart.RowAddr - tableStartRow
                    Dim colSeq As Integer = cellPart.ColAddr
                    ' Example: with colCount 3, a cell at row 0, column 1 spanning 2 columns fills
                    ' addresses 1 and 2, and a cell at row 1, column 0 spanning 2 rows fills
                    ' addresses 3 and 6.
                    Dim totalCellSeq As Integer = cellPart.ColSpan * cellPart.RowSpan
                    Dim spanCount As Integer = cellPart.ColSpan


                    '셀 분할을 고려해서. 셀번호를 계산한다.
                    For totalCellSeq2 As Integer = 0 To totalCellSeq - 1
                        Dim tmpCellPart As LogicalTableCell = New LogicalTableCell
                        '첫번째는 cellcontents 를 입력 나머지는 빈칸
                        Dim rowSeq2 As Integer = CInt(Math.Floor(totalCellSeq2 / spanCount) + rowSeq)
                        cellSeq = (totalCellSeq2 Mod spanCount) + colSeq
                        Dim totalCellAddr As Integer = (rowSeq2 * colCount) + cellSeq

                        ' allrowCount is the slot's row and row is its column, both derived from
                        ' the address. Example: address 5 in a 3-column grid is row 1, column 2,
                        ' giving LeftCell 4, LeftestCell 3, UpCell 2 and TopCell 2. In column 0,
                        ' LeftCell is the slot itself, and in row 0, UpCell is the slot itself.
                        Dim allrowCount As Integer = CInt(Math.Floor(totalCellAddr / colCount))
                        Dim row As Integer = totalCellAddr Mod colCount

                        If totalCellSeq2 = 0 Then

                            tmpCellPart.ColSpan = CType(cellPart.ColSpan, Integer)
                            tmpCellPart.RowSpan = CType(cellPart.RowSpan, Integer)
                            tmpCellPart.ComCellYN = False
                            tmpCellPart.CellCont = cellPart.ParaList

                            Dim mParaInfoArr As List(Of LogicalTablParaInfo) = New List(Of LogicalTablParaInfo)

                            For Each para As ParaInfo In cellPart.ParaList.Paras
                                ' A paragraph holding a table becomes a para entry that carries
                                ' the nested table's items, after trees are built for its LTable
                                ' items. No header analysis runs on those trees here.
                                If para.Texts.Count > 0 AndAlso Not para.Texts(0).Table Is Nothing Then
                                    Dim tmpTable As TableInfo = para.Texts(0).Table

                                    For Each tmpItem As AttachDocumentPart In tmpTable.Items

                                        If (tmpItem.ContType = AttachPartType.LTable) Then
                                            Dim expressionTree As LogicalTableTree
                                            expressionTree = MakeExpressionTree(tmpItem, CInt(tmpTable.ColCount), tmpTable.BorderFillList, tmpTable.CharShapeList)
                                            expressionTree.ColCount = CInt(tmpTable.ColCount)
                                            tmpItem.PartsTree = expressionTree

                                        End If
                                    Next

                                    Dim tableParaInfo As LogicalTablParaInfo = New LogicalTablParaInfo
                                    tableParaInfo.Items = tmpTable.Items

                                    mParaInfoArr.Add(tableParaInfo)

                                Else
                                    ' A text paragraph becomes one entry with its text and
                                    ' position. Text from drawing rectangles in the paragraph is
                                    ' added as further entries. A drawing paragraph's entry is
                                    ' added once for each non-empty string, with the strings
                                    ' joined into it.
                                    Dim textParaInfo As LogicalTablParaInfo = New LogicalTablParaInfo
                                    textParaInfo.PositionInfo = para.PositionInfo
                                    textParaInfo.Texts = para.ToString()
                                    mParaInfoArr.Add(textParaInfo)

                                    If para.Texts.Count > 0 Then

                                        For Each mContArr As TextInfo In para.Texts

                                            If Not mContArr.Rectangles Is Nothing AndAlso mContArr.Rectangles.Count > 0 Then

                                                For Each rect As RectangleInfo In mContArr.Rectangles
                                                    If Not rect.DrawingObject Is Nothing AndAlso Not rect.DrawingObject.DrawText Is Nothing AndAlso Not rect.DrawingObject.DrawText.ParaList Is Nothing AndAlso Not rect.DrawingObject.DrawText.ParaList.Paras Is Nothing Then
                                                        For Each mPara As ParaInfo In rect.DrawingObject.DrawText.ParaList.Paras
                                                            Dim mParaInfo As LogicalTablParaInfo = New LogicalTablParaInfo
                                                            For Each sText As TextInfo In mPara.Texts
                                                                For Each contentText As String In sText.Contents
                                                                    If Not sText.Contents Is Nothing AndAlso contentText.Length > 0 Then
                                                                        mParaInfo.PositionInfo = mPara.PositionInfo
                                                                        mParaInfo.Texts &= contentText
                                                                        mParaInfoArr.Add(mParaInfo)
                                                                    End If
                                                                Next
                                                            Next
                                                        Next
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            tmpCellPart.Paras = mParaInfoArr
                            tmpIdx = totalCellAddr
                            ' The seed slot points at itself, so code can always go from any slot
                            ' to its seed.
                            tmpCellPart.SeedCell = tmpCellPart

                        Else
                            tmpCellPart.ColSpan = 1
                            tmpCellPart.RowSpan = 1
                            tmpCellPart.ComCellYN = True

                            ' Covered slots find their seed by the seed's address, tmpIdx, which
                            ' was set on the first slot of the same cell.
                            tmpCellPart.SeedCell = logicalTableCells.Find(Function(ByVal compareCell As LogicalTableCell) _
                                compareCell IsNot Nothing AndAlso compareCell.MainKey = tmpIdx)

                        End If

                        tmpCellPart.MainKey = totalCellAddr

                        If row = 0 Then
                            tmpCellPart.LeftCell = allrowCount * colCount
                        Else
                            tmpCellPart.LeftCell = allrowCount * colCount + row - 1
                        End If
                        tmpCellPart.LeftestCell = allrowCount * colCount

                        If allrowCount = 0 Then
                            tmpCellPart.UpCell = row
                        Else
                            tmpCellPart.UpCell = (allrowCount - 1) * colCount + row
                        End If
                        tmpCellPart.TopCell = row
                        ' Addresses beyond the reserved grid, for example a row span that runs
                        ' past the last row, are not stored.
                        If logicalTableCells.Count > totalCellAddr Then

                            logicalTableCells(totalCellAddr) = tmpCellPart

                        End If

                        ' HCellYN starts True for every slot of a cell that begins in the first
                        ' row, covered slots included; AnalsysHeaderCell decides the rest.
                        If rowSeq = 0 Then
                            sCellExist = True
                        End If
                        tmpCellPart.HCellYN = sCellExist

                    Next
                Next

            Next

            ' Sorting by MainKey moves unfilled Nothing slots to the end. Filled slots were
            ' already in address order, so after the sort a list index equals MainKey only up to
            ' the first gap, which is why the code looks cells up by key.
            logicalTableCells.Sort(
       Function(ByVal src As LogicalTableCell, ByVal tar As LogicalTableCell) As Integer
           If src Is Nothing AndAlso tar Is Nothing Then
               Return 0
           ElseIf src Is Nothing Then
               Return 1
           ElseIf tar Is Nothing Then
               Return -1
           End If
           Return src.MainKey.CompareTo(tar.MainKey)
       End Function)

            resultTree.Cells = logicalTableCells
        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try
        Return resultTree

    End Function

    ''' <summary>
    ''' Marks header cells below the first row. A cell becomes a header when the seeds of its left
    ''' and upper neighbours are headers and either its column test passes, or the upper seed spans
    ''' more columns than the cell while the row's first seed spans one row. Covered slots then copy
    ''' their seed's flag.
    ''' </summary>
    Public Sub AnalsysHeaderCell(ByRef expressionTree As LogicalTableTree)
        Dim logicalTableCells As List(Of LogicalTableCell) = expressionTree.Cells
        Try

            Dim firstCell As LogicalTableCell = LogicalTableCellExtension.GetLogicalCellByKey(logicalTableCells, 0)
            If firstCell Is Nothing Then
                Exit Sub
            End If
            ' firstRowSpan is the row span of the cell at address 0 and serves as the bound in the
            ' column test.
            Dim seedCell As LogicalTableCell = firstCell.SeedCell
            '첫번째 행의 rowspan을 구한다.
            Dim firstRowSpan As Integer = seedCell.RowSpan

            '셀주소 부터 접근하여 알고리즘 수행한다.
            For Each curCell As LogicalTableCell In expressionTree.Cells
                Dim isHCellYn As Boolean = False

                If curCell Is Nothing Then
                    Continue For
                End If

                Dim leftCell As LogicalTableCell

                If curCell.HCellYN = False Then
                    ' In column 0, LeftCell is the cell itself, which is not yet a header here, so
                    ' first-column cells below the first row stay non-header.
                    If LogicalTableCellExtension.GetLogicalCellByKey(logicalTableCells, curCell.LeftCell) IsNot Nothing Then
                        leftCell = LogicalTableCellExtension.GetLogicalCellByKey(logicalTableCells, curCell.LeftCell)

                        Dim leftestCell As LogicalTableCell = LogicalTableCellExtension.GetLogicalCellByKey(logicalTableCells, curCell.LeftestCell)

                        Dim upCell As LogicalTableCell = LogicalTableCellExtension.GetLogicalCellByKey(logicalTableCells, curCell.UpCell)


                        ' Example: with ColCount 4, MainKey 5 gives ((5 + 1) mod 4) + 1 = 3, so
                        ' when firstRowSpan is 3 or more the cell qualifies by column.
                        Dim col As Integer = ((curCell.MainKey + 1) Mod expressionTree.ColCount) + 1

                        ' 1. 좌측 상단이 Bottom 과 일치한다.
                        If (leftestCell Is Nothing) Or (leftCell Is Nothing) Or (upCell Is Nothing) Then
                            isHCellYn = False
                        Else
                            leftestCell = leftestCell.SeedCell
                            leftCell = leftCell.SeedCell
                            upCell = upCell.SeedCell

                            If upCell.HCellYN = False Or leftCell.HCellYN = False Then

                                isHCellYn = False

                            ElseIf col <= firstRowSpan Then

                                isHCellYn = True
                            ElseIf upCell.ColSpan > curCell.ColSpan AndAlso leftestCell.RowSpan = 1 Then

                                isHCellYn = True

                            End If
                        End If
                        curCell.HCellYN = isHCellYn
                    End If
                End If

                ' A covered slot has no CellCont and takes its seed's final flag. The seed has a
                ' smaller MainKey, so its flag was already decided earlier in this loop.
                If curCell.CellCont Is Nothing Then
                    curCell.HCellYN = curCell.SeedCell.HCellYN
                End If
            Next


        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    Private Function IsHeader(ByVal curCell As LogicalTableCell, _
                             ByVal upCell As LogicalTableCell) As Boolean

        If upCell.HCellYN = False Then
            Return False
        End If

        If upCell.ColSpan > curCell.ColSpan Then
            Return True
        End If

        Return False
    End Function

    '아래는  테이블에 시점을 대비한 것. 좌/상, 좌, 상 순으로 
    Private Function IsHeader(ByVal curCell As LogicalTableCell, _
                             ByVal leftCell As LogicalTableCell, _
                             ByVal upCell As LogicalTableCell) As Boolean
        Dim headerYn As Boolean = False

        '// 좌 상단에 테이블을 인식하여 처리할 로직

        If leftCell.HCellYN = True AndAlso leftCell.RowSpan > curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then
                headerYn = True

            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then
                headerYn = True

            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then
                headerYn = True

            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then
                headerYn = True

            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If
            '무조건중첩헤더. 
        ElseIf leftCell.HCellYN = True AndAlso leftCell.RowSpan = curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then
                If leftCell.ColSpan > curCell.ColSpan Then
                    headerYn = True
                ElseIf leftCell.ColSpan = curCell.ColSpan Then
                    headerYn = True
                ElseIf leftCell.ColSpan < curCell.ColSpan Then

                End If

            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If

        ElseIf leftCell.HCellYN = True AndAlso leftCell.RowSpan < curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If

        ElseIf leftCell.HCellYN = False AndAlso leftCell.RowSpan > curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then
                headerYn = True
            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then

            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then


                headerYn = True
            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then
                headerYn = True
            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then

            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If


        ElseIf leftCell.HCellYN = False AndAlso leftCell.RowSpan = curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If

        ElseIf leftCell.HCellYN = False AndAlso leftCell.RowSpan < curCell.RowSpan Then

            If upCell.HCellYN = True AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = True AndAlso upCell.ColSpan < curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan > curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan = curCell.ColSpan Then


            ElseIf upCell.HCellYN = False AndAlso upCell.ColSpan < curCell.ColSpan Then


            End If

        End If

        Return headerYn
    End Function

    ''' <summary>
    ''' Region analysis is delegated entirely to AttachedTableRegionAnalyzer.Analsys.
    ''' </summary>
    Public Function MakeTableRegion(ByVal table As TableInfo) As TableInfo
        Return AttachedTableRegionAnalyzer.Analsys(table)
    End Function

    Public Shared Function XmlCorrect(ByVal BodyXml As String) As String

        For i As Integer = 100 To BodyXml.Length - 1

            Console.Write(":" & BodyXml.Chars(i))
            If i > 200 Then
                Exit For
            End If

        Next

        Return BodyXml

    End Function
    ''' <summary>
    ''' Reads every outermost TABLE element from the HWPML2X file at sTableXml into TableInfo
    ''' objects. If the file does not load as XML, it is loaded again through UtilContents.loadXml
    ''' and written back as that document's InnerXml, so the streaming reader below works on the
    ''' rewritten file.
    ''' </summary>
    Public Function CreateAttachTableInfo(ByVal sTableXml As String) As List(Of TableInfo)

        Dim xmldoc_ As XmlDocument = New XmlDocument
        Dim tables As List(Of TableInfo)

        ' With no XmlResolver set, external entities and DTDs are not fetched.
        xmldoc_.XmlResolver = Nothing
        Try

            xmldoc_.Load(sTableXml)

        Catch e As XmlException


            UtilContents.loadXml(xmldoc_, sTableXml)

            UtilFile.WriteFile(sTableXml, xmldoc_.InnerXml)


        End Try



        tables = New List(Of TableInfo)()

        Try
            ' An interrupt caught below returns the tables read so far.
            Using tReader As New XmlTextReader(sTableXml)
                tReader.WhitespaceHandling = WhitespaceHandling.All
                tReader.XmlResolver = Nothing
                getTableObject(tReader, tables)

            End Using
        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch exXml As System.Xml.XmlException
            Throw exXml
        Catch ex As System.Exception
            Throw ex
        Finally
        End Try


        Return tables
    End Function

    ''' <summary>
    ''' Returns all text content of the given XML, loaded through UtilContents.loadXml, with the
    ''' markup removed.
    ''' </summary>
    Public Function getTableInnerText(ByVal sTableXml As String) As String
        Dim sBodyCont As String = ""
        Dim xmldoc_ As XmlDocument = New XmlDocument


        Dim tables As List(Of TableInfo) = New List(Of TableInfo)
        sBodyCont = ""

        Try
            xmldoc_.XmlResolver = Nothing
            UtilContents.loadXml(xmldoc_, sTableXml)

            sBodyCont = xmldoc_.InnerText


        Catch eTh As System.Threading.ThreadInterruptedException
        Catch eTh As System.Threading.ThreadAbortException
        Catch ex As System.Exception
            Throw ex
        Finally
        End Try

        Return sBodyCont
    End Function

    ''' <summary>
    ''' Streams the document and collects its TABLE elements. ReadOuterXml consumes a whole element
    ''' and leaves the reader on the following node, so BINDATA, IMAGE and TABLE subtrees are passed
    ''' over in one step, and tables nested in a table are read as part of it. Every other node,
    ''' RECTANGLE included, is stepped into with Read, so tables inside drawings are still found.
    ''' </summary>
    Public Sub getTableObject(ByRef tReader As XmlTextReader, ByRef tables As List(Of TableInfo))

        tReader.Read()
        ' maxCount ends the loop after a little over a million passes, even if the reader stops
        ' advancing.
        Dim maxCount As Integer = 0
        While tReader.ReadState <> ReadState.EndOfFile


            Try
                ' A reader in the error state skips the current node and moves to its next
                ' attribute before carrying on.
                If tReader.ReadState = ReadState.Error Then
                    tReader.Skip()
                    tReader.MoveToNextAttribute()
                End If
                Dim reader As String = ""

                If tReader.Name = "RECTANGLE" Then
                    tReader.Read()
                ElseIf tReader.Name = "BINDATA" AndAlso tReader.NodeType = XmlNodeType.Element Then
                    reader = tReader.ReadOuterXml
                ElseIf tReader.Name = "IMAGE" Then
                    reader = tReader.ReadOuterXml

                ElseIf tReader.Name = "TABLE" AndAlso tReader.NodeType = XmlNodeType.Element Then
                    Dim tmpTable As TableInfo = New TableInfo
                    Try
                        reader = tReader.ReadOuterXml
                        ' Tab and line-break elements become real characters so they survive in
                        ' the text. The listed empty marker elements are removed, in plain or
                        ' attributed form, before deserialising.
                        reader = reader.Replace("<TAB />", vbTab)
                        reader = reader.Replace("<LINEBREAK />", vbLf)

                        Dim patternArr As String() = New String(1) {}

                        patternArr(0) = "<(FWSPACE|HYPEN|NBSPACE|TITLEMARK|MARKPENBEGIN|MARKPENEND)\s/>"
                        patternArr(1) = "<(FWSPACE|HYPEN|NBSPACE|TITLEMARK|MARKPENBEGIN|MARKPENEND)\s((\w+)(=""(\w+)""))*(\s)/>"


                        reader = UtilString.removePatterns(reader, patternArr)
                        ' An XML declaration is added unless the fragment already starts with
                        ' "<xml" or "<MXL".
                        If Not reader.Trim().StartsWith("<xml") And Not reader.Trim().StartsWith("<MXL") Then
                            reader = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no"" ?>" & reader
                        End If

                        Using tableStream As New XmlTextReader(New System.IO.StringReader(reader))
                            tableStream.WhitespaceHandling = WhitespaceHandling.All
                            tableStream.XmlResolver = Nothing
                            Dim tableSerialiser As System.Xml.Serialization.XmlSerializer = s_tableSerialiser



                            Try
                                tmpTable = CType(tableSerialiser.Deserialize(tableStream), TableInfo)
                                Dim oXML As New XmlDocument
                                oXML.XmlResolver = Nothing

                                ' IdxCont gets the table's whole inner text with double spaces
                                ' reduced, after correctXMLContents prepares the fragment for
                                ' loading.
                                reader = UtilString.correctXMLContents(reader)

                                UtilContents.loadXml(oXML, reader)

                                Dim sAttTest As String = oXML.InnerText

                                tmpTable.IdxCont = UtilString.TrimDblSpace(sAttTest)


                            Catch eTh As System.Threading.ThreadAbortException

                            Catch ex As System.Exception
                                UtilLog.DateLog(ex)
                            End Try

                            ' A table whose deserialisation failed is still added, as an empty
                            ' TableInfo or without IdxCont, so the entry count matches the number
                            ' of TABLE elements read.
                            tables.Add(tmpTable)
                        End Using

                    Catch exX As System.Exception
                        ' A failure outside deserialisation is logged and ends the scan, so tables
                        ' after it are not read.
                        UtilLog.DateLog(exX)
                        tReader.Read()
                        Exit While
                    End Try


                Else
                    tReader.Read()
                End If

                If (maxCount > 1000000) Then
                    Exit While

                End If
                maxCount = maxCount + 1

            Catch eX As System.Xml.XmlException
                ' XML errors propagate to CreateAttachTableInfo, which rethrows them; other
                ' failures are logged and the scan continues.
                Throw eX
            Catch exX As System.Exception
                UtilLog.DateLog(exX)

            End Try
        End While

    End Sub


    ''' <summary>
    ''' Scans the file at sTableXml for BORDERFILLLIST and deserialises it; if several exist, the
    ''' last one read wins. When none is found, or a step fails before any is read, an empty
    ''' BorderFillListInfo is returned. A failure after one has been read returns that one.
    ''' </summary>
    Public Function CreateBorderFillList(ByVal sTableXml As String) As BorderFillListInfo

        Dim borderFillList As New BorderFillListInfo
        Try

            Using tReader As New XmlTextReader(sTableXml)

                tReader.WhitespaceHandling = WhitespaceHandling.All
                tReader.XmlResolver = Nothing
                tReader.Read()
                While tReader.ReadState = ReadState.Interactive
                    If tReader.Name = "BORDERFILLLIST" AndAlso tReader.NodeType = XmlNodeType.Element Then
                        Dim reader As String = tReader.ReadOuterXml
                        Using tableStream As New XmlTextReader(New System.IO.StringReader(reader))
                            tableStream.WhitespaceHandling = WhitespaceHandling.All
                            tableStream.XmlResolver = Nothing
                            Dim tableSerialiser As System.Xml.Serialization.XmlSerializer = s_borderFillSerialiser
                            borderFillList = CType(tableSerialiser.Deserialize(tableStream), BorderFillListInfo)

                        End Using
                    Else
                        tReader.Read()
                    End If
                End While

            End Using
        Catch exX As System.Exception
            Dim sdsf1 As System.Exception = exX.InnerException
        End Try
        Return borderFillList

    End Function

    ''' <summary>
    ''' Uses the same scan as CreateBorderFillList for CHARSHAPELIST, with the same fallback to an
    ''' empty CharShapeListInfo.
    ''' </summary>
    Public Function CreateCharShapeList(ByVal sTableXml As String) As CharShapeListInfo

        Dim charShapeList As New CharShapeListInfo
        Try

            Using tReader As New XmlTextReader(sTableXml)
                tReader.WhitespaceHandling = WhitespaceHandling.All
                tReader.XmlResolver = Nothing
                tReader.Read()
                While tReader.ReadState = ReadState.Interactive
                    If tReader.Name = "CHARSHAPELIST" AndAlso tReader.NodeType = XmlNodeType.Element Then
                        Dim reader As String = tReader.ReadOuterXml
                        Using tableStream As New XmlTextReader(New System.IO.StringReader(reader))
                            tableStream.WhitespaceHandling = WhitespaceHandling.All
                            tableStream.XmlResolver = Nothing
                            Dim tableSerialiser As System.Xml.Serialization.XmlSerializer = s_charShapeSerialiser
                            charShapeList = CType(tableSerialiser.Deserialize(tableStream), CharShapeListInfo)

                        End Using
                    Else
                        tReader.Read()
                    End If
                End While
            End Using
        Catch exX As System.Exception
            Dim sdsf As System.Exception = exX.InnerException
        End Try
        Return charShapeList

    End Function


    ''' <summary>
    ''' Builds one document from paragraphs startPara to endPara of curHwpCtrl by copying each
    ''' paragraph's selected data into tmpHwp. When a table control sits at that list and paragraph
    ''' and the paragraph's text is unchanged after reloading, the selected control's data is
    ''' appended as well if it differs from the paragraph data. The cursor of curHwpCtrl ends one
    ''' paragraph past endPara.
    ''' </summary>
    Private Function GetMergeHwpData(ByVal curHwpCtrl As LEHwpEdit, ByVal curList As Integer, ByVal startPara As Integer, _
                                     ByVal endPara As Integer, ByVal tbList As List(Of HwpCtrlPos)) As String

        Dim nCtrlList As Integer
        Dim nCtrlPara As Integer
        Dim nCtrlPos As Integer
        Dim newSeparateLawData As String
        Dim tmpHwp As LEHwpEdit = New LEHwpEdit
        Dim tmpHwp2 As LEHwpEdit = New LEHwpEdit
        Dim firstPass As Boolean = True
        ' The data of a new, empty editor is the fallback content for a paragraph whose selection
        ' yields nothing.
        Dim tmpHwpCtrlStr As String = tmpHwp2.UtilHwp.GetData
        Dim sBodyCont As String
        Dim tmpHwpStr As String
        Try
            For i As Integer = startPara To endPara
                sBodyCont = tmpHwpCtrlStr
                curHwpCtrl.UtilHwp.HwpRun("Cancel")
                sBodyCont = GetSelectedData(curHwpCtrl, i, i)

                If sBodyCont Is Nothing Then
                    sBodyCont = tmpHwpCtrlStr
                End If

                tmpHwp2.UtilHwp.SetData(sBodyCont)
                Dim tmpHwp2Txt As String = tmpHwp2.UtilHwp.GetText
                ' isDiffText compares the paragraph's text as reloaded with the text read straight
                ' from the selection; the table step runs only when the two match.
                Dim tmpHwpCurTxt As String = GetSelectedText(curHwpCtrl, i, i)

                Dim isDiffText As Boolean = False

                If Not tmpHwp2Txt Is Nothing Then
                    isDiffText = Not tmpHwp2Txt.Trim.Equals(tmpHwpCurTxt.Trim)
                End If

                ' The first paragraph replaces tmpHwp's content, and later ones are inserted at
                ' its end.
                If i = startPara Then
                    tmpHwp.UtilHwp.SetData(sBodyCont)
                Else
                    tmpHwp.UtilHwp.MoveToEnd()
                    tmpHwp.UtilHwp.InsertDocument(sBodyCont, True)
                End If
                firstPass = False

                ' The cursor is put on paragraph i by stepping from the top before the control
                ' position is compared with it.
                curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)

                For idx As Integer = 0 To i - 1
                    curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
                Next

                tmpHwpStr = sBodyCont
                sBodyCont = Nothing

                Dim tmpTablePos As HwpCtrlPos = LawUtil.GetControlPos(tbList, curList, i)


                If Not tmpTablePos Is Nothing AndAlso Not isDiffText Then

                    curHwpCtrl.UtilHwp.GetPos(nCtrlList, nCtrlPara, nCtrlPos)
                    Trace.WriteLine(String.Format("list={0}, para={1}, pos={2}", nCtrlList, nCtrlPara, nCtrlPos))

                    ' If the control lies before the cursor in the same paragraph it is selected
                    ' backwards; otherwise it is selected forwards.
                    If tmpTablePos.Para = nCtrlPara AndAlso tmpTablePos.Pos < nCtrlPos Then
                        curHwpCtrl.UtilHwp.SelectCtrlReverse()
                    Else
                        curHwpCtrl.UtilHwp.SelectCtrlFront()
                    End If

                    curHwpCtrl.UtilHwp.GetPos(nCtrlList, nCtrlPara, nCtrlPos)
                    Try
                        sBodyCont = curHwpCtrl.UtilHwp.GetData(True)
                    Catch ex As System.Exception

                    End Try

                    curHwpCtrl.UtilHwp.HwpRun("Cancel")

                    If Not tmpHwpStr.Equals(sBodyCont) Then
                        If i = startPara Then
                            If firstPass Then
                                tmpHwp.UtilHwp.SetData(sBodyCont)
                            Else
                                tmpHwp.UtilHwp.MoveToEnd()
                                tmpHwp.UtilHwp.InsertDocument(sBodyCont)
                            End If
                        Else
                            tmpHwp.UtilHwp.MoveToEnd()
                            tmpHwp.UtilHwp.InsertDocument(sBodyCont)
                        End If
                    End If

                    firstPass = False


                    curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)

                    For idx As Integer = 0 To i - 1
                        curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
                    Next
                End If

            Next i
            curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile)
            For idx As Integer = 0 To endPara
                curHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara)
            Next
            newSeparateLawData = tmpHwp.UtilHwp.GetData

        Finally
            tmpHwp.Dispose()
            tmpHwp = Nothing

            tmpHwp2.Dispose()
            tmpHwp2 = Nothing


        End Try

        Return newSeparateLawData

    End Function

    ''' <summary>
    ''' Selects paragraphs startPara to endPara and returns their data, or Nothing when the call
    ''' fails. The Finally always runs Cancel to release the selection.
    ''' </summary>
    Private Function GetSelectedData(ByVal curHwpCtrl As LEHwpEdit, ByVal startPara As Integer, ByVal endPara As Integer) As String

        Dim newSeparateLawData As String = Nothing

        Try

            curHwpCtrl.UtilHwp.SelectBlock(startPara, endPara)
            newSeparateLawData = curHwpCtrl.UtilHwp.GetData(True)

        Catch ex As System.Exception
        Finally
            curHwpCtrl.UtilHwp.HwpRun("Cancel")

        End Try

        Return newSeparateLawData
    End Function

    ''' <summary>
    ''' Works the same way as GetSelectedData but returns the block's plain text.
    ''' </summary>
    Private Function GetSelectedText(ByVal curHwpCtrl As LEHwpEdit, ByVal startPara As Integer, ByVal endPara As Integer) As String

        Dim newSeparateLawData As String = Nothing

        Try

            curHwpCtrl.UtilHwp.SelectBlock(startPara, endPara)
            curHwpCtrl.UtilHwp.GetTextBlock(newSeparateLawData)


        Catch ex As System.Exception
        Finally
            curHwpCtrl.UtilHwp.HwpRun("Cancel")

        End Try

        Return newSeparateLawData
    End Function

End Class
