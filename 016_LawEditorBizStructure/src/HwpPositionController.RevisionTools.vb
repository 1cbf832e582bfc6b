Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The revision tools on the article or paragraph at the caret of an editor: move, exchange, and
''' the move, delete and full-revision marks. Each writes the mark that the analyzer reads back
''' as the user's intent (UserIntentController.setLawIntent, UserIntent.getIncludeIntentType):
''' "[...]" on a line of its own after an article, "&lt;...&gt;" at the end of a lower part.
''' </summary>
Partial Public NotInheritable Class HwpPositionController

    Private ReadOnly editHwp As LEHwpEdit

    ''' <summary>The tools for an editor; the menu command that asks for them does not change them.</summary>
    Public Sub New(ByVal hwpCtrl As LEHwpEdit, ByVal menuEventType As LawMenuEventType)
        Me.editHwp = hwpCtrl
    End Sub

    ''' <summary>
    ''' The number and branch number of the article (of the paragraph for HA) at the caret, and
    ''' the message that forbids a move there ("" when it may move). HA, the menu's item below the
    ''' article (captioned with the caret's level), becomes the caret's own level where that is a
    ''' 호, 목 or lower, with that part's number; a 항 is checked by its own marks only.
    ''' </summary>
    Public Function checkToMove(ByRef partType As LawPartType, ByRef curNo As Integer, ByRef curSubNo As Integer) As String
        Dim idx As HwpLawIdx = LawUtil.FindHwpIdx(editHwp, LawWorkDetType.OriginalJoMun)
        If idx Is Nothing OrElse idx.HwpJoNo <= 0 Then Return "이동할 조문에 커서를 두고 실행하십시오."
        If partType = LawPartType.HA AndAlso idx.HwpIdxType > LawPartType.HA AndAlso isLevel(idx.HwpIdxType) Then partType = idx.HwpIdxType
        curNo = If(partType = LawPartType.HA, Math.Max(idx.HwpHangNo, 1), If(partType > LawPartType.HA, idx.m_item_mno, idx.HwpJoNo))
        curSubNo = If(partType = LawPartType.HA, 0, If(partType > LawPartType.HA, idx.m_item_sno, idx.HwpJoSubNo))
        ' A 제1항 on its article's line carries its marks on that line; the other 항's below it are not its own.
        If partType = LawPartType.HA AndAlso idx.HwpIdxType = LawPartType.JO Then idx.IdxAllCont = idx.IdxCont
        Return orderMessage(idx, LawRevPartType.MOVE_REVT)
    End Function

    ''' <summary>
    ''' Marks the part at the caret as moved here from 제fromNo조(의fromSubNo), or from number
    ''' fromNo of its level below the article (제5항, 제5호, 가목); any other kind names the article itself.
    ''' </summary>
    Public Sub setMoveMark(ByVal partType As LawPartType, ByVal fromNo As Integer, ByVal fromSubNo As Integer)
        Dim idx As HwpLawIdx = LawUtil.FindHwpIdx(editHwp, LawWorkDetType.OriginalJoMun)
        If idx Is Nothing OrElse idx.HwpJoNo <= 0 Then Exit Sub
        Dim source As String
        If partType = LawPartType.JO Then
            source = IndexParser.getIndexStandardSymbol(LawPartType.JO, fromNo, fromSubNo)
        ElseIf partType > LawPartType.JO AndAlso isLevel(partType) Then
            source = IndexParser.getIndexDesc(partType, fromNo, fromSubNo)
        Else
            source = IndexParser.getIndexStandardSymbol(LawPartType.JO, idx.HwpJoNo, idx.HwpJoSubNo)
        End If
        writeMark(idx, partType = LawPartType.JO, "종전의 " & source & "에서 이동")
    End Sub

    ''' <summary>
    ''' Moves the part at the caret to number toNo (branch toSubNo) of its level: it takes the
    ''' place among its siblings that the number gives, is renumbered and marked as moved. A 항
    ''' that lands at 1 joins its article's line, from which a 제1항 there goes to a line of its own.
    ''' </summary>
    Public Sub setMove(ByVal partType As LawPartType, ByVal toNo As Integer, ByVal toSubNo As Integer)
        Dim part As PartAtCaret = findMovingPart(partType)
        If part Is Nothing Then Exit Sub
        Dim data As String = getPartData(part)
        If part.Offset > 0 Then
            ' The article's line keeps its head; the blank before the 항 goes with it.
            editHwp.UtilHwp.SelectBlock(part.Para, part.Offset - 1, part.LastPara)
            editHwp.UtilHwp.Delete()
        Else
            editHwp.UtilHwp.SelectBlock(part.Para, 0, part.LastPara)
            editHwp.UtilHwp.Delete()
            ' The emptied paragraph is joined with the next one.
            editHwp.UtilHwp.Delete()
        End If
        If part.Level = LawPartType.HA AndAlso toNo = 1 AndAlso toSubNo = 0 AndAlso part.ParentPara >= 0 Then
            Dim first As PartAtCaret = firstOnArticleLine(part.List, part.ParentPara, part.ParentPara)
            If first IsNot Nothing Then
                editHwp.UtilHwp.SelectText(first.Para, first.Offset - 1, first.Para, first.Offset)
                editHwp.UtilHwp.Delete()
                editHwp.UtilHwp.InsertEnter(True)
                editHwp.UtilHwp.InsertText(siblingBlanks(part.List, first.Para + 1, LawPartType.HA))
            End If
            editHwp.UtilHwp.SetPos(part.List, part.ParentPara, 0)
            editHwp.UtilHwp.MoveParaEnd()
            editHwp.UtilHwp.InsertText(" ")
        Else
            Dim target As Integer = siblingParaFor(part, toNo, toSubNo)
            editHwp.UtilHwp.SetPos(part.List, target, 0)
            If target > editHwp.UtilHwp.getLastPara() Then
                editHwp.UtilHwp.MoveToEnd()
                editHwp.UtilHwp.InsertEnter(True)
            Else
                editHwp.UtilHwp.InsertEnter(True)
                editHwp.UtilHwp.SetPos(part.List, target, 0)
            End If
        End If
        pastePart(part, data, toNo, toSubNo, part.No, part.SubNo)
    End Sub

    ''' <summary>
    ''' Exchanges the part at the caret with its sibling numbered toNo (branch toSubNo): each
    ''' takes the other's place and number and is marked as moved from its old number.
    ''' </summary>
    Public Sub SetMoveExchange(ByVal partType As LawPartType, ByVal toNo As Integer, ByVal toSubNo As Integer)
        Dim part As PartAtCaret = findMovingPart(partType)
        If part Is Nothing Then Exit Sub
        Dim other As PartAtCaret = Nothing
        If part.Level = LawPartType.HA AndAlso toNo = 1 AndAlso toSubNo = 0 Then other = firstOnArticleLine(part.List, part.ParentPara, part.ParentLastPara)
        If other Is Nothing Then
            Dim otherPara As Integer = findSiblingPara(part, toNo, toSubNo)
            If otherPara < 0 Then Exit Sub
            other = partAt(part.List, otherPara, part.Level)
        End If
        Dim partData As String = getPartData(part)
        Dim otherData As String = getPartData(other)
        ' The later of the two is replaced first, so the earlier one's paragraphs stay where they are.
        Dim first As PartAtCaret = If(other.Para > part.Para, other, part)
        Dim second As PartAtCaret = If(first Is other, part, other)
        replacePart(first, If(first Is other, partData, otherData), second.No, second.SubNo)
        replacePart(second, If(second Is other, partData, otherData), first.No, first.SubNo)
    End Sub

    ''' <summary>
    ''' Marks the part at the caret as deleted: its text after the number becomes "삭제". Only the
    ''' 단서 (area PART_COND, from "다만," on) or the 후단 (PART_REAR, from "이 경우" up to a 단서) goes
    ''' from its paragraph, as deleting it by hand does.
    ''' </summary>
    Public Sub setDeleteMark(ByVal partType As LawPartType, ByVal area As LawRevPartArea)
        Dim idx As HwpLawIdx = LawUtil.FindHwpIdx(editHwp, LawWorkDetType.OriginalJoMun)
        If idx Is Nothing OrElse UserIntentController.PreIntentChk(editHwp, idx, LawRevPartType.DEL_REVT) Then Exit Sub
        If area = LawRevPartArea.PART_COND OrElse area = LawRevPartArea.PART_REAR Then
            Dim proviso As String = "\s+(" & String.Join("|", DAN_START_WORDS) & ")"
            Dim found As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(editHwp.UtilHwp.GetParaText(idx.nHwpList, idx.nHwpPara).TrimEnd(),
                If(area = LawRevPartArea.PART_COND, proviso & ".*$", "\s+이 경우.*?(?=" & proviso & "|$)"))
            If Not found.Success Then Exit Sub
            editHwp.UtilHwp.SetPos(idx.nHwpList, idx.nHwpPara, 0)
            editHwp.UtilHwp.SelectBlock(idx.nHwpPara, found.Index, idx.nHwpPara, found.Index + found.Length)
            editHwp.UtilHwp.Delete()
            Exit Sub
        End If
        ' A 항 with the caret on its article's line is the 제1항 there.
        Dim part As PartAtCaret = If(partType = LawPartType.HA AndAlso idx.HwpIdxType = LawPartType.JO, findMovingPart(partType), findPart(If(partType = LawPartType.JO, LawPartType.JO, idx.HwpIdxType)))
        If part Is Nothing Then Exit Sub
        editHwp.UtilHwp.SetPos(part.List, part.Para, 0)
        Dim paraText As String = editHwp.UtilHwp.GetParaText(part.List, part.Para).Substring(part.Offset)
        Dim head As String = IndexParser.getIndexSymbol(paraText)
        Dim offset As Integer = headOffset(paraText, head)
        ' A paragraph with no index head (the title) has no part to delete.
        If offset < 0 Then Exit Sub
        editHwp.UtilHwp.SelectBlock(part.Para, part.Offset + offset + head.Length, part.LastPara)
        editHwp.UtilHwp.Delete()
        editHwp.UtilHwp.InsertText(" 삭제")
    End Sub

    ''' <summary>
    ''' Marks the part at the caret as revised in full, or only the area given: the piece before a
    ''' 단서 or 후단 (PART_FRNT) and the piece after it (PART_REAR), each named from its text by
    ''' UserIntentController (본문 or 전단, 단서 or 후단) as the menu's captions are, 단서 (PART_COND),
    ''' the part before its items (SUBL_ELSE) or the items (SUB_LIST).
    ''' </summary>
    Public Sub setAllRevMark(ByVal partType As LawPartType, ByVal area As LawRevPartArea)
        If area = LawRevPartArea.PART_FRNT Then UserIntentController.SetRangeBody(editHwp) : Exit Sub
        If area = LawRevPartArea.PART_REAR Then UserIntentController.SetRangeDanseo(editHwp) : Exit Sub
        Dim idx As HwpLawIdx = LawUtil.FindHwpIdx(editHwp, LawWorkDetType.OriginalJoMun)
        If idx Is Nothing OrElse UserIntentController.PreIntentChk(editHwp, idx, LawRevPartType.FULL_REVT) Then Exit Sub
        Dim text As String
        Select Case area
            Case LawRevPartArea.PART_COND : text = "단서 전문개정"
            Case LawRevPartArea.SUBL_ELSE : text = "각 호 외 전문개정"
            Case LawRevPartArea.SUB_LIST : text = "각 호 전문개정"
            Case Else : text = "전문개정"
        End Select
        writeMark(idx, partType = LawPartType.JO AndAlso text = "전문개정", text)
    End Sub

#Region "the part at the caret"

    ''' <summary>A part's level, numbers and paragraphs.</summary>
    Private Class PartAtCaret
        Public Level As LawPartType
        Public No As Integer
        Public SubNo As Integer
        Public List As Integer
        Public Para As Integer
        Public LastPara As Integer
        Public ParentPara As Integer
        Public ParentLastPara As Integer
        ''' <summary>Where the part's symbol stands in its paragraph: past 0 for the 제1항 on its article's line.</summary>
        Public Offset As Integer
    End Class

    ''' <summary>The message that the intent order forbids the revision order here, else "".</summary>
    Private Function orderMessage(ByVal idx As HwpLawIdx, ByVal order As LawRevPartType) As String
        Dim level As String = "0"
        Dim found As LawRevPartType = UserIntent.ChkRevOrder(idx, level, order)
        If found = LawRevPartType.NON_REVT OrElse found = LawRevPartType.PART_REVT Then Return ""
        Return UserIntentController.MakeRevOrderValidMsg(found, order, CInt(level))
    End Function

    ''' <summary>
    ''' Writes a mark in blue: on an article on a line of its own after the article, otherwise at
    ''' the end of the part's paragraph.
    ''' </summary>
    Private Sub writeMark(ByVal idx As HwpLawIdx, ByVal onArticle As Boolean, ByVal text As String)
        editHwp.UtilHwp.SetPos(idx.nHwpList, idx.nHwpPara, 0)
        If onArticle Then
            moveLastContents(editHwp, LawPartType.JO)
            editHwp.UtilHwp.InsertText(vbCrLf)
            editHwp.UtilHwp.InsertColorText("  [" & text & "]", RGB(0, 0, 255))
        Else
            editHwp.UtilHwp.MoveParaEnd()
            editHwp.UtilHwp.InsertColorText("  <" & text & ">", RGB(0, 0, 255))
        End If
    End Sub

    ''' <summary>The part of level partType that holds the caret, Nothing when there is none.</summary>
    Private Function findPart(ByVal partType As LawPartType) As PartAtCaret
        Dim list, para, pos As Integer
        editHwp.UtilHwp.GetPos(list, para, pos)
        For p As Integer = para To 0 Step -1
            Dim paraType As LawPartType = IndexParser.ITEM_LIST_TYPE(editHwp.UtilHwp.GetParaText(list, p))
            If paraType = partType Then Return partAt(list, p, partType)
            If isLevel(paraType) AndAlso paraType < partType Then Exit For
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The part of level partType that a move or exchange takes from the caret: for a 항, the
    ''' 제1항 on its article's line ("제3조(보관) ① …") where the caret is on that line or below it.
    ''' </summary>
    Private Function findMovingPart(ByVal partType As LawPartType) As PartAtCaret
        Dim part As PartAtCaret = findPart(partType)
        If part IsNot Nothing OrElse partType <> LawPartType.HA Then Return part
        Dim jo As PartAtCaret = findPart(LawPartType.JO)
        If jo Is Nothing Then Return Nothing
        Return firstOnArticleLine(jo.List, jo.Para, jo.LastPara)
    End Function

    ''' <summary>The 제1항 on the article's line at joPara, that ends by joLastPara; Nothing when the line holds none.</summary>
    Private Function firstOnArticleLine(ByVal list As Integer, ByVal joPara As Integer, ByVal joLastPara As Integer) As PartAtCaret
        If joPara < 0 Then Return Nothing
        Dim symbol As String = IndexParser.getIndexStandardSymbol(LawPartType.HA, 1, 0)
        Dim inline As Integer = editHwp.UtilHwp.GetParaText(list, joPara).IndexOf(" " & symbol & " ")
        If inline < 0 Then Return Nothing
        Dim part As New PartAtCaret With {.Level = LawPartType.HA, .No = 1, .List = list, .Para = joPara, .Offset = inline + 1, _
                                          .ParentPara = joPara, .ParentLastPara = joLastPara}
        editHwp.UtilHwp.SetPos(list, joPara, 0)
        moveLastContents(editHwp, LawPartType.HA)
        part.LastPara = editHwp.UtilHwp.GetPara()
        Return part
    End Function

    Private Function partAt(ByVal list As Integer, ByVal para As Integer, ByVal level As LawPartType) As PartAtCaret
        Dim part As New PartAtCaret With {.Level = level, .List = list, .Para = para}
        IndexParser.ITEM_NO(IndexParser.getIndexSymbol(editHwp.UtilHwp.GetParaText(list, para)), level, part.No, part.SubNo)
        editHwp.UtilHwp.SetPos(list, para, 0)
        moveLastContents(editHwp, level)
        part.LastPara = editHwp.UtilHwp.GetPara()
        ' The siblings lie between the parent's paragraph and the parent's end.
        part.ParentPara = -1
        For p As Integer = para - 1 To 0 Step -1
            Dim paraType As LawPartType = IndexParser.ITEM_LIST_TYPE(editHwp.UtilHwp.GetParaText(list, p))
            If isLevel(paraType) AndAlso paraType < level AndAlso paraType > LawPartType.NAME_AE Then part.ParentPara = p : Exit For
        Next
        part.ParentLastPara = editHwp.UtilHwp.getLastPara()
        If part.ParentPara >= 0 AndAlso level > LawPartType.JO Then
            editHwp.UtilHwp.SetPos(list, part.ParentPara, 0)
            moveLastContents(editHwp, IndexParser.ITEM_LIST_TYPE(editHwp.UtilHwp.GetParaText(list, part.ParentPara)))
            part.ParentLastPara = editHwp.UtilHwp.GetPara()
        End If
        Return part
    End Function

    ''' <summary>The paragraph of the sibling numbered no (branch subNo), -1 when there is none.</summary>
    Private Function findSiblingPara(ByVal part As PartAtCaret, ByVal no As Integer, ByVal subNo As Integer) As Integer
        For p As Integer = If(part.Level > LawPartType.JO, part.ParentPara + 1, 0) To part.ParentLastPara
            Dim text As String = editHwp.UtilHwp.GetParaText(part.List, p)
            If IndexParser.ITEM_LIST_TYPE(text) <> part.Level Then Continue For
            Dim pNo, pSubNo As Integer
            IndexParser.ITEM_NO(IndexParser.getIndexSymbol(text), part.Level, pNo, pSubNo)
            If pNo = no AndAlso pSubNo = subNo Then Return p
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Where a sibling numbered no (branch subNo) belongs, after the part's removal: before the
    ''' first sibling with a higher number, else after the last one.
    ''' </summary>
    Private Function siblingParaFor(ByVal part As PartAtCaret, ByVal no As Integer, ByVal subNo As Integer) As Integer
        Dim lastPara As Integer = editHwp.UtilHwp.getLastPara()
        Dim endPara As Integer = Math.Min(part.ParentLastPara - (part.LastPara - part.Para + If(part.Offset > 0, 0, 1)), lastPara)
        Dim afterLast As Integer = If(part.Level > LawPartType.JO, part.ParentPara + 1, 0)
        For p As Integer = afterLast To endPara
            Dim text As String = editHwp.UtilHwp.GetParaText(part.List, p)
            If IndexParser.ITEM_LIST_TYPE(text) <> part.Level Then Continue For
            Dim pNo, pSubNo As Integer
            IndexParser.ITEM_NO(IndexParser.getIndexSymbol(text), part.Level, pNo, pSubNo)
            If pNo > no OrElse (pNo = no AndAlso pSubNo > subNo) Then Return p
            editHwp.UtilHwp.SetPos(part.List, p, 0)
            moveLastContents(editHwp, part.Level)
            afterLast = editHwp.UtilHwp.GetPara() + 1
        Next
        Return Math.Min(afterLast, lastPara + 1)
    End Function

    ''' <summary>The blanks that begin the nearest other paragraph of the level under the same parent.</summary>
    Private Function siblingBlanks(ByVal list As Integer, ByVal para As Integer, ByVal level As LawPartType) As String
        For Each direction As Integer In {1, -1}
            Dim p As Integer = para + direction
            While p >= 0 AndAlso p <= editHwp.UtilHwp.getLastPara()
                Dim text As String = editHwp.UtilHwp.GetParaText(list, p)
                Dim paraType As LawPartType = IndexParser.ITEM_LIST_TYPE(text)
                If paraType = level Then Return text.Substring(0, text.Length - text.TrimStart().Length)
                If isLevel(paraType) AndAlso paraType < level Then Exit While
                p += direction
            End While
        Next
        Return ""
    End Function

    ''' <summary>The data of the part's paragraphs.</summary>
    Private Function getPartData(ByVal part As PartAtCaret) As String
        editHwp.UtilHwp.SelectBlock(part.Para, part.Offset, part.LastPara)
        Dim data As String = editHwp.UtilHwp.GetData(True)
        editHwp.UtilHwp.Cancel()
        Return data
    End Function

    ''' <summary>Puts the data of another part, numbered as this one, in place of this part.</summary>
    Private Sub replacePart(ByVal part As PartAtCaret, ByVal data As String, ByVal fromNo As Integer, ByVal fromSubNo As Integer)
        editHwp.UtilHwp.SelectBlock(part.Para, part.Offset, part.LastPara)
        editHwp.UtilHwp.Delete()
        editHwp.UtilHwp.SetPos(part.List, part.Para, part.Offset)
        pastePart(part, data, part.No, part.SubNo, fromNo, fromSubNo)
    End Sub

    ''' <summary>
    ''' Puts a part's data in the empty paragraph at the caret, or after the head of its article's
    ''' line, with its number changed from fromNo to toNo, and marks it as moved from its old number
    ''' where it carries no move mark yet.
    ''' </summary>
    Private Sub pastePart(ByVal part As PartAtCaret, ByVal data As String, ByVal toNo As Integer, ByVal toSubNo As Integer, _
                          ByVal fromNo As Integer, ByVal fromSubNo As Integer)
        Dim list, para, pos As Integer
        editHwp.UtilHwp.GetPos(list, para, pos)
        editHwp.UtilHwp.InsertData(data)
        Dim pasted As String = editHwp.UtilHwp.GetParaText(list, para).Substring(pos)
        If pos > 0 AndAlso pasted.Length > pasted.TrimStart().Length Then
            ' On the article's line the 항 keeps none of the blanks that began its own line.
            editHwp.UtilHwp.SelectText(para, pos, para, pos + pasted.Length - pasted.TrimStart().Length)
            editHwp.UtilHwp.Delete()
        ElseIf pos = 0 AndAlso pasted.Length = pasted.TrimStart().Length Then
            ' A 항 off its article's line begins with the blanks its siblings begin with ("  ② …").
            editHwp.UtilHwp.SetPos(list, para, 0)
            editHwp.UtilHwp.InsertText(siblingBlanks(list, para, part.Level))
        End If
        Dim oldSymbol As String = IndexParser.getIndexStandardSymbol(part.Level, fromNo, fromSubNo)
        Dim newSymbol As String = IndexParser.getIndexStandardSymbol(part.Level, toNo, toSubNo)
        Dim offset As Integer = headOffset(editHwp.UtilHwp.GetParaText(list, para).Substring(pos), oldSymbol)
        If offset >= 0 Then offset += pos
        If offset >= 0 AndAlso oldSymbol <> newSymbol Then
            editHwp.UtilHwp.SelectText(para, offset, para, offset + oldSymbol.Length)
            editHwp.UtilHwp.Delete()
            editHwp.UtilHwp.InsertText(newSymbol)
        End If
        ' A part moved before keeps its mark alone: that one names its number in the current law.
        editHwp.UtilHwp.SetPos(list, para, pos)
        If part.Level = LawPartType.JO Then moveLastContents(editHwp, LawPartType.JO)
        Dim markText As String = editHwp.UtilHwp.GetParaText(list, editHwp.UtilHwp.GetPara())
        If markText.Substring(If(part.Level = LawPartType.JO, 0, pos)).Contains(If(part.Level = LawPartType.JO, "[종전의 ", "<종전의 ")) Then Exit Sub
        Dim idx As New HwpLawIdx With {.nHwpList = list, .nHwpPara = para}
        writeMark(idx, part.Level = LawPartType.JO, "종전의 " & IndexParser.getIndexDesc(part.Level, fromNo, fromSubNo) & "에서 이동")
    End Sub

#End Region

End Class
