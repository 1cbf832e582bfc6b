Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Places the caret on law parts in an HWP document and edits whole parts there. A part's
''' paragraph is its stored position (m_pos_list, m_pos_para) while that paragraph still begins
''' with the part's head (its index symbol, or the start of its text) and lies within the paragraphs
''' of the part's parent as found in the document. Otherwise it is the first
''' paragraph with that head after the paragraph of the part's parent. A part runs from its
''' paragraph to the paragraph before the next part of the same or a higher level.
''' </summary>
Partial Public NotInheritable Class HwpPositionController

    ''' <summary>
    ''' Finds the paragraph of lawPart. nList, nPara and nPos get its start and nContPos its last
    ''' paragraph. With moveCaret the caret is left at the start, otherwise it goes back. Without
    ''' searchDocument only the stored position is tried.
    ''' </summary>
    Public Shared Function findIndexPosition(ByVal hwpCtrl As LEHwpEdit, ByVal lawPart As LawPart, _
                                             Optional ByRef nList As Integer = 0, _
                                             Optional ByRef nPara As Integer = 0, _
                                             Optional ByRef nPos As Integer = 0, _
                                             Optional ByRef nContPos As Integer = 0, _
                                             Optional ByVal moveCaret As Boolean = False, _
                                             Optional ByVal searchDocument As Boolean = True) As Boolean
        If hwpCtrl Is Nothing OrElse lawPart Is Nothing Then Return False
        ' An unprinted paragraph (the 항 of an article without ①) stands in its article's paragraph.
        If Not lawPart.m_is_indx_symb_prn AndAlso lawPart.m_indx_type = LawPartType.HA AndAlso lawPart.m_pppp_lawi IsNot Nothing Then
            Return findIndexPosition(hwpCtrl, lawPart.m_pppp_lawi, nList, nPara, nPos, nContPos, moveCaret, searchDocument)
        End If

        Dim curList, curPara, curPos As Integer
        hwpCtrl.UtilHwp.GetPos(curList, curPara, curPos)

        Dim head As String = getPartHead(lawPart)
        Dim list As Integer = lawPart.m_pos_list
        Dim para As Integer = -1

        Dim stored As Boolean = head.Length > 0 AndAlso headOffset(hwpCtrl.UtilHwp.GetParaText(list, lawPart.m_pos_para), head) >= 0
        Dim parentList As Integer, parentPara As Integer = -1
        If searchDocument AndAlso head.Length > 0 Then
            Dim fromPara As Integer = 0
            Dim inline As Integer = -1
            If lawPart.m_pppp_lawi IsNot Nothing AndAlso _
                findIndexPosition(hwpCtrl, lawPart.m_pppp_lawi, parentList, parentPara, 0, 0, False, True) Then
                list = parentList
                fromPara = parentPara
                ' The first paragraph (항) of an article stands in the article's own paragraph: 제3조(보관) ① ...
                inline = hwpCtrl.UtilHwp.GetParaText(list, parentPara).IndexOf(" " & head & " ")
                ' The stored paragraph is taken only inside the parent found: earlier edits of this run may
                ' have moved the part and left another part's paragraph (제6조②) at its stored place.
                Dim parentType As LawPartType = lawPart.m_pppp_lawi.m_indx_type
                If lawPart.m_pos_para < parentPara OrElse lawPart.m_pos_list <> list Then stored = False
                For p As Integer = parentPara + 1 To lawPart.m_pos_para
                    If stored AndAlso isLevel(parentType) AndAlso startsPart(hwpCtrl.UtilHwp.GetParaText(list, p), parentType) Then stored = False
                Next
            End If
            para = If(stored, lawPart.m_pos_para, If(inline >= 0, parentPara, findHeadPara(hwpCtrl, list, fromPara, head)))
        ElseIf stored Then
            para = lawPart.m_pos_para
        End If

        If para >= 0 Then
            nList = list
            nPara = para
            nPos = 0
            hwpCtrl.UtilHwp.SetPos(list, para, 0)
            moveLastContents(hwpCtrl, lawPart.m_indx_type)
            nContPos = hwpCtrl.UtilHwp.GetPara()
        End If

        If para >= 0 AndAlso moveCaret Then
            hwpCtrl.UtilHwp.SetPos(nList, nPara, nPos)
        ElseIf para < 0 AndAlso parentPara >= 0 AndAlso lawPart.m_pos_list = parentList AndAlso lawPart.m_pos_para > parentPara Then
            ' A new part, not yet in the document, leaves the caret at the end of the sibling whose paragraph
            ' 016 DiffUtils.insertChildLaw gave it (the last one for a part added at the end), where it goes.
            hwpCtrl.UtilHwp.SetPos(parentList, lawPart.m_pos_para, 0)
            moveLastContents(hwpCtrl, lawPart.m_indx_type)
        Else
            hwpCtrl.UtilHwp.SetPos(curList, curPara, curPos)
        End If
        Return para >= 0
    End Function

    ''' <summary>
    ''' Moves the caret from the paragraph it is in to the end of the last paragraph before the next
    ''' part of level partType or higher; with NULL, before the next part of any level. Blank
    ''' paragraphs before the next part (as before a 부칙) are not the part's.
    ''' </summary>
    Public Shared Sub moveLastContents(ByVal hwpCtrl As LEHwpEdit, Optional ByVal partType As LawPartType = LawPartType.NULL)
        Dim list, para, pos As Integer
        hwpCtrl.UtilHwp.GetPos(list, para, pos)
        Dim startPara As Integer = para
        Dim lastPara As Integer = hwpCtrl.UtilHwp.getLastPara()
        While para < lastPara AndAlso Not startsPart(hwpCtrl.UtilHwp.GetParaText(list, para + 1), partType)
            para += 1
        End While
        While para > startPara AndAlso hwpCtrl.UtilHwp.GetParaText(list, para).Trim.Length = 0
            para -= 1
        End While
        hwpCtrl.UtilHwp.SetPos(list, para, 0)
        hwpCtrl.UtilHwp.MoveParaEnd()
    End Sub

    ''' <summary>
    ''' Inserts the document data of a new part in the place of its number where that stands as
    ''' "삭제" ("제5조 삭제"), else after the last part of its level and a lower number under its parent in
    ''' the document (a "제5조 삭제" too), else after the previous part that is in the document, or before
    ''' the next one. A moved part goes before the first one of the same or a higher number there.
    ''' </summary>
    Public Shared Sub insertIndexPart(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart, _
                                      ByVal hwpCtrl As LEHwpEdit, ByVal lawPart As LawPart, ByVal hwpData As String)
        Dim isMove As Boolean = lawPart.m_conn_lawi IsNot Nothing AndAlso (commandPart.m_rev_type = LawRevPartType.MOVE_REVT OrElse _
            commandPart.m_rev_type = LawRevPartType.MVNW_REVT OrElse commandPart.m_rev_type = LawRevPartType.MVDL_REVT)
        Dim list, fromPara As Integer
        Dim parent As LawPart = If(isMove, lawPart.m_conn_lawi.m_pppp_lawi, lawPart.m_pppp_lawi)
        Dim inParent As Boolean = parent IsNot Nothing AndAlso findIndexPosition(hwpCtrl, parent, list, fromPara, 0, 0, False, True)
        ' The new 호 of a part whose 각 호 are written anew (016 ITransUpdator.allRev's ArticleParagraph data) follow its own text.
        If DiffUtils.hasDiffType(lawPart, LawRevPartType.PARTITION_INSERTION, LawRevPartArea.ART_PARA) AndAlso findIndexPosition(hwpCtrl, lawPart, , , , , True, True) Then
            hwpCtrl.UtilHwp.MoveParaEnd() : hwpCtrl.UtilHwp.InsertEnter(True) : hwpCtrl.UtilHwp.InsertData(hwpData)
            Exit Sub
        End If
        Dim lastPara As Integer = -1
        For p As Integer = If(inParent, fromPara + 1, 0) To hwpCtrl.UtilHwp.getLastPara()
            Dim partType As LawPartType = Nothing
            Dim itemNo, itemSubNo As Integer
            Dim text As String = hwpCtrl.UtilHwp.GetParaText(list, p).Trim
            Dim symbol As String = IndexParser.getIndexSymbol(text, partType, itemNo, itemSubNo)
            If isLevel(partType) AndAlso partType < lawPart.m_indx_type AndAlso (inParent OrElse lastPara >= 0) Then Exit For
            If partType <> lawPart.m_indx_type Then Continue For
            Dim order As Integer = (itemNo * 100 + itemSubNo).CompareTo(lawPart.m_item_mno * 100 + lawPart.m_item_sno)
            If order < 0 Then
                lastPara = p
                Continue For
            End If
            hwpCtrl.UtilHwp.SetPos(list, p, 0)
            If order = 0 AndAlso text.StartsWith(symbol) AndAlso text.Substring(symbol.Length).Trim.StartsWith("삭제") Then
                moveLastContents(hwpCtrl, partType)
                hwpCtrl.UtilHwp.SelectBlock(p, 0, hwpCtrl.UtilHwp.GetPara())
                hwpCtrl.UtilHwp.Delete()
                hwpCtrl.UtilHwp.InsertData(hwpData)
                Exit Sub
            End If
            If Not isMove Then Exit For
            hwpCtrl.UtilHwp.InsertData(hwpData)
            hwpCtrl.UtilHwp.InsertEnter(True)
            Exit Sub
        Next
        If lastPara >= 0 Then
            hwpCtrl.UtilHwp.SetPos(list, lastPara, 0)
            moveLastContents(hwpCtrl, lawPart.m_indx_type)
            moveBeforeNotes(hwpCtrl, lawPart.m_indx_type)
            hwpCtrl.UtilHwp.InsertEnter(True)
            hwpCtrl.UtilHwp.InsertData(hwpData)
            Exit Sub
        End If
        Dim prevPart As LawPart = getValidPrevPhyPart(lawPart, True)
        If prevPart IsNot Nothing AndAlso findIndexPosition(hwpCtrl, prevPart, , , , , True, True) Then
            moveLastContents(hwpCtrl, If(prevPart Is lawPart.m_pppp_lawi, lawPart.m_indx_type, prevPart.m_indx_type))
            moveBeforeNotes(hwpCtrl, lawPart.m_indx_type)
            hwpCtrl.UtilHwp.InsertEnter(True)
            hwpCtrl.UtilHwp.InsertData(hwpData)
            Exit Sub
        End If

        Dim nextPart As LawPart = getValidNextPhyPart(lawPart, True)
        If nextPart IsNot Nothing AndAlso findIndexPosition(hwpCtrl, nextPart, , , , , True, True) Then
            hwpCtrl.UtilHwp.MoveParaBegin()
            hwpCtrl.UtilHwp.InsertData(hwpData)
            hwpCtrl.UtilHwp.InsertEnter(True)
        End If
    End Sub

    ''' <summary>
    ''' A part below an article goes before the article's notes ("[본조신설 …]", "[제4조에서 이동 …]"), which stay
    ''' its last lines: the caret steps back from the end of such note paragraphs to the end of the one before them.
    ''' </summary>
    Private Shared Sub moveBeforeNotes(ByVal hwpCtrl As LEHwpEdit, ByVal partType As LawPartType)
        If partType <= LawPartType.JO Then Exit Sub
        Dim list, para, pos As Integer
        hwpCtrl.UtilHwp.GetPos(list, para, pos)
        While para > 0 AndAlso hwpCtrl.UtilHwp.GetParaText(list, para).Trim.StartsWith("[")
            para -= 1
        End While
        hwpCtrl.UtilHwp.SetPos(list, para, 0)
        hwpCtrl.UtilHwp.MoveParaEnd()
    End Sub

    ''' <summary>
    ''' Deletes the paragraphs of a part. With leaveDeleted the part's symbol stays in their place
    ''' with "삭제" ("3. 삭제", "제5조 삭제"), as a deleted 조, 항 or 호 stays in the law text.
    ''' </summary>
    Public Shared Sub deleteIndexPart(ByVal hwpCtrl As LEHwpEdit, ByVal lawPart As LawPart, _
                                      ByVal leaveDeleted As Boolean, ByVal searchDocument As Boolean)
        Dim list, startPara, pos, endPara As Integer
        If Not findIndexPosition(hwpCtrl, lawPart, list, startPara, pos, endPara, True, searchDocument) Then Exit Sub
        ' A part whose 각 호 are written anew (015 CommandBodyMapper's ART_PARA) keeps its own text and its notes: its 호 give way.
        If DiffUtils.hasDiffType(lawPart, LawRevPartType.PARTITION_INSERTION, LawRevPartArea.ART_PARA) Then
            While endPara > startPara AndAlso hwpCtrl.UtilHwp.GetParaText(list, endPara).Trim.StartsWith("[")
                endPara -= 1
            End While
            If endPara > startPara Then hwpCtrl.UtilHwp.SelectBlockEtoE(startPara, endPara) : hwpCtrl.UtilHwp.Delete()
            Exit Sub
        End If

        If leaveDeleted Then
            ' What follows the head (an unprinted 항's is its article's) gives way to 삭제.
            Dim head As String = getPartHead(If(lawPart.m_is_indx_symb_prn OrElse lawPart.m_indx_type <> LawPartType.HA OrElse lawPart.m_pppp_lawi Is Nothing, lawPart, lawPart.m_pppp_lawi))
            Dim text As String = hwpCtrl.UtilHwp.GetParaText(list, startPara)
            Dim contPos As Integer = If(headOffset(text, head) >= 0, headOffset(text, head), text.IndexOf(" " & head & " ") + 1) + head.Length
            hwpCtrl.UtilHwp.SelectBlock(startPara, contPos, endPara)
            hwpCtrl.UtilHwp.Delete()
            hwpCtrl.UtilHwp.InsertText(" 삭제")
            Exit Sub
        End If
        hwpCtrl.UtilHwp.SelectBlock(startPara, 0, endPara)
        hwpCtrl.UtilHwp.Delete()
        ' The emptied paragraph is joined with the next one.
        hwpCtrl.UtilHwp.Delete()
    End Sub

    ''' <summary>
    ''' The document data of the part that starts at the caret, through its last paragraph. With
    ''' isPrint it begins with the symbol of indexType, itemNo and itemSubNo in place of the one it
    ''' has (a moved part takes its new number), without it the part's index symbol is left out.
    ''' The caret goes back afterwards.
    ''' </summary>
    Public Shared Function getHwpDataOnselected(ByVal hwpCtrl As LEHwpEdit, ByVal indexType As LawPartType, _
                                                ByVal itemNo As Integer, ByVal itemSubNo As Integer, ByVal isPrint As Boolean) As String
        Dim list, startPara, startPos As Integer
        hwpCtrl.UtilHwp.GetPos(list, startPara, startPos)

        Dim text As String = hwpCtrl.UtilHwp.GetParaText(list, startPara)
        Dim oldSymbol As String = IndexParser.getIndexSymbol(text)
        Dim oldOffset As Integer = headOffset(text, oldSymbol)
        Dim newHead As String = ""
        If isPrint AndAlso oldSymbol.Length > 0 AndAlso oldOffset >= 0 Then
            startPos = oldOffset + oldSymbol.Length
            newHead = text.Substring(0, oldOffset) & IndexParser.getIndexStandardSymbol(indexType, itemNo, itemSubNo)
        ElseIf Not isPrint Then
            Dim symbol As String = IndexParser.getIndexStandardSymbol(indexType, itemNo, itemSubNo)
            Dim offset As Integer = headOffset(hwpCtrl.UtilHwp.GetParaText(list, startPara), symbol)
            If symbol.Length > 0 AndAlso offset >= 0 Then startPos = offset + symbol.Length
        End If

        moveLastContents(hwpCtrl, indexType)
        Dim endPara As Integer = hwpCtrl.UtilHwp.GetPara()

        hwpCtrl.UtilHwp.SelectBlock(startPara, startPos, endPara)
        Dim data As String = hwpCtrl.UtilHwp.GetData(True)
        hwpCtrl.UtilHwp.Cancel()
        hwpCtrl.UtilHwp.SetPos(list, startPara, 0)
        If newHead.Length > 0 Then
            Using part As New LEHwpEdit
                part.UtilHwp.SetData(data)
                part.UtilHwp.MoveFileTop()
                part.UtilHwp.InsertText(newHead)
                data = part.UtilHwp.GetData()
            End Using
        End If
        Return data
    End Function

    ''' <summary>
    ''' The index path of the caret paragraph, from the highest level down: the description of the
    ''' nearest part of each level above the caret, e.g. {"제2장", "제5조", "제1항"}, as
    ''' LawViewMainUtilRangeChange adds "제1항" and DiffUtils.getLawPartList compares.
    ''' </summary>
    Public Shared Sub getCurIndexList(ByVal hwpCtrl As LEHwpEdit, ByRef indexDescList As List(Of String), _
                                      ByRef indexTypeList As List(Of LawPartType))
        Dim list, para, pos As Integer
        hwpCtrl.UtilHwp.GetPos(list, para, pos)

        Dim upperLevel As LawPartType = LawPartType.PCTX
        For p As Integer = para To 0 Step -1
            Dim text As String = hwpCtrl.UtilHwp.GetParaText(list, p)
            Dim partType As LawPartType = IndexParser.ITEM_LIST_TYPE(text)
            If isLevel(partType) AndAlso partType < upperLevel Then
                indexDescList.Insert(0, IndexParser.getIndexDesc(text))
                indexTypeList.Insert(0, partType)
                upperLevel = partType
            End If
        Next
    End Sub

    ''' <summary>
    ''' The text of the part at the end of an index path such as {"제3조", "제2항"}, each symbol
    ''' found within the part before it; "" when a symbol is not found.
    ''' </summary>
    Public Shared Function getIndexContents(ByVal hwpCtrl As LEHwpEdit, ByVal indexList As List(Of String)) As String
        Dim para As Integer = -1
        Dim partType As LawPartType = LawPartType.NULL
        For Each symbol As String In indexList
            para = findIndexPara(hwpCtrl, para, symbol.Trim, partType)
            If para < 0 Then Return ""
        Next

        Dim contents As New System.Text.StringBuilder(hwpCtrl.UtilHwp.GetParaText(0, para))
        Dim lastPara As Integer = hwpCtrl.UtilHwp.getLastPara()
        For p As Integer = para + 1 To lastPara
            Dim text As String = hwpCtrl.UtilHwp.GetParaText(0, p)
            If startsPart(text, partType) Then Exit For
            contents.Append(vbCrLf).Append(text)
        Next
        Return contents.ToString()
    End Function

    ''' <summary>
    ''' The paragraph where the part named symbol begins within the part at para of partType (the
    ''' whole document for -1), and partType then its type. A symbol is read as printed ("②") or
    ''' as cited ("제2항"); an article's first 항 may stand on the article's line ("제3조(…) ①").
    ''' </summary>
    Private Shared Function findIndexPara(ByVal hwpCtrl As LEHwpEdit, ByVal para As Integer, ByVal symbol As String, ByRef partType As LawPartType) As Integer
        If para >= 0 AndAlso partType = LawPartType.JO Then
            Dim first As String = IndexParser.getIndexNativeSymbol(hwpCtrl.UtilHwp.GetParaText(0, para), LawPartType.HA)
            If first.Length > 0 AndAlso (first = symbol OrElse IndexParser.getIndexDesc(first) = symbol) Then partType = LawPartType.HA : Return para
        End If
        For p As Integer = para + 1 To hwpCtrl.UtilHwp.getLastPara()
            Dim text As String = hwpCtrl.UtilHwp.GetParaText(0, p)
            If headOffset(text, symbol) >= 0 OrElse IndexParser.getIndexDesc(text) = symbol Then partType = IndexParser.ITEM_LIST_TYPE(text) : Return p
            If para >= 0 AndAlso startsPart(text, partType) Then Exit For
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Puts the caret at the first paragraph that begins with the index symbol indexDesc (e.g.
    ''' "제3조", "①"), searched from the top of the document, or from the caret paragraph without
    ''' fromTop; with toContents after the symbol. The caret stays when no paragraph begins so.
    ''' </summary>
    Public Shared Function movePosToIndex(ByVal hwpCtrl As LEHwpEdit, ByVal indexDesc As String, _
                                          Optional ByVal fromTop As Boolean = True, Optional ByVal toContents As Boolean = False) As Boolean
        Dim list, para, pos As Integer
        hwpCtrl.UtilHwp.GetPos(list, para, pos)
        Dim head As String = If(indexDesc, "").Trim
        If head.Length = 0 Then Return False
        Dim found As Integer = findHeadPara(hwpCtrl, list, If(fromTop, 0, para), head)
        If found < 0 Then Return False
        hwpCtrl.UtilHwp.SetPos(list, found, If(toContents, headOffset(hwpCtrl.UtilHwp.GetParaText(list, found), head) + head.Length, 0))
        Return True
    End Function

    ''' <summary>
    ''' Selects the part that starts at the caret paragraph, through its last paragraph.
    ''' </summary>
    Public Shared Sub blockCurrentIndex(ByVal hwpCtrl As LEHwpEdit)
        Dim list, startPara, pos As Integer
        hwpCtrl.UtilHwp.GetPos(list, startPara, pos)
        moveLastContents(hwpCtrl, IndexParser.ITEM_LIST_TYPE(hwpCtrl.UtilHwp.GetParaText(list, startPara)))
        hwpCtrl.UtilHwp.SelectBlock(startPara, 0, hwpCtrl.UtilHwp.GetPara())
    End Sub

    ''' <summary>
    ''' The next part after lawPart that is in the document (not deleted). With toUpper, when no
    ''' later sibling is left, the next part after the parent.
    ''' </summary>
    Public Shared Function getValidNextPhyPart(ByVal lawPart As LawPart, ByVal toUpper As Boolean) As LawPart
        Return getValidSibling(lawPart, toUpper, True)
    End Function

    ''' <summary>
    ''' The part before lawPart that is in the document (not deleted). With toUpper, when no earlier
    ''' sibling is left, the parent, whose paragraph comes before its children.
    ''' </summary>
    Public Shared Function getValidPrevPhyPart(ByVal lawPart As LawPart, ByVal toUpper As Boolean) As LawPart
        Return getValidSibling(lawPart, toUpper, False)
    End Function

    Private Shared Function getValidSibling(ByVal lawPart As LawPart, ByVal toUpper As Boolean, ByVal forward As Boolean) As LawPart
        Dim part As LawPart = lawPart
        While part IsNot Nothing
            Dim sibling As LawPart = If(forward, part.m_next_lawi, part.m_prev_lawi)
            While sibling IsNot Nothing AndAlso Not isPhysical(sibling)
                sibling = If(forward, sibling.m_next_lawi, sibling.m_prev_lawi)
            End While
            If sibling IsNot Nothing OrElse Not toUpper Then Return sibling
            part = part.m_pppp_lawi
            If Not forward AndAlso part IsNot Nothing AndAlso isPhysical(part) Then Return part
        End While
        Return Nothing
    End Function

    Private Shared Function isPhysical(ByVal lawPart As LawPart) As Boolean
        Return Not lawPart.m_is_del AndAlso Not DiffUtils.hasDiffType(lawPart, LawRevPartType.DEL_REVT)
    End Function

    ''' <summary>
    ''' The levels of the part hierarchy, 제명 and 별표/부칙 headings through 세세목.
    ''' </summary>
    Private Shared Function isLevel(ByVal partType As LawPartType) As Boolean
        Return partType >= LawPartType.NAME AndAlso partType <= LawPartType.SSMO
    End Function

    ''' <summary>
    ''' Whether a paragraph opens a part of level partType or higher (any level for NULL).
    ''' </summary>
    Private Shared Function startsPart(ByVal text As String, ByVal partType As LawPartType) As Boolean
        Dim paraType As LawPartType = IndexParser.ITEM_LIST_TYPE(text)
        Return isLevel(paraType) AndAlso (partType = LawPartType.NULL OrElse Not isLevel(partType) OrElse paraType <= partType)
    End Function

    ''' <summary>
    ''' The index symbol of an index part, otherwise the start of its text.
    ''' </summary>
    Private Shared Function getPartHead(ByVal lawPart As LawPart) As String
        ' A 별표's heading stands in brackets ("[별표 1]").
        If lawPart.m_indx_type = LawPartType.NAME_AT AndAlso lawPart.m_indx_symb IsNot Nothing AndAlso Not lawPart.m_indx_symb.Trim.StartsWith("[") AndAlso lawPart.m_indx_symb.Trim.Length > 0 Then Return "[" & lawPart.m_indx_symb.Trim & "]"
        If lawPart.m_indx_symb IsNot Nothing AndAlso lawPart.m_indx_symb.Trim.Length > 0 Then Return lawPart.m_indx_symb.Trim
        Dim text As String = If(lawPart.m_ctxt_cont, "").Trim
        Return If(text.Length > 20, text.Substring(0, 20), text)
    End Function

    ''' <summary>
    ''' Where head begins the paragraph text (after leading blanks), or -1. A head followed by "의"
    ''' or a digit is another number ("제3조" does not begin "제3조의2" or "제30조").
    ''' </summary>
    Private Shared Function headOffset(ByVal text As String, ByVal head As String) As Integer
        If text Is Nothing OrElse head.Length = 0 Then Return -1
        Dim offset As Integer = text.Length - text.TrimStart().Length
        If String.CompareOrdinal(text, offset, head, 0, head.Length) <> 0 Then Return -1
        Dim after As Integer = offset + head.Length
        If after < text.Length AndAlso (text(after) = "의"c OrElse Char.IsDigit(text(after))) Then Return -1
        Return offset
    End Function

    Private Shared Function findHeadPara(ByVal hwpCtrl As LEHwpEdit, ByVal list As Integer, ByVal fromPara As Integer, ByVal head As String) As Integer
        Dim lastPara As Integer = hwpCtrl.UtilHwp.getLastPara()
        For p As Integer = fromPara To lastPara
            If headOffset(hwpCtrl.UtilHwp.GetParaText(list, p), head) >= 0 Then Return p
        Next
        Return -1
    End Function

End Class
