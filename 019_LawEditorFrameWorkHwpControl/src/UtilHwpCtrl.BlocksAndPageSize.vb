' Wraps the HWP ActiveX control held in AxHwpCtrl1 with helpers for character formatting, find and
' replace, block selection by paragraph and position, page setup, and applying numbered styles by
' law part type. Most helpers follow one pattern: create a named action, load its parameter set
' with GetDefault so unset items keep their current values, overwrite a few items, then Execute.
' The replace helpers branch on hwpProgramVersion_major and hand newer versions to replaceText10.
' The caret and the current selection inside the control are the shared state. Many helpers move
' them as a side effect, and only some save and restore the caret around their work.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.LawEditorProgramInfo

Imports AxHWPCONTROLLib

Partial Public NotInheritable Class UtilHwpCtrl


    ''' <summary>
    ''' Applies text color, shade color and, optionally, bold and underline to the current
    ''' selection, or to the whole document when selMode is "ALL". GetDefault loads the current
    ''' character shape, so any item not set here keeps its value. When changeStyle is False, bold
    ''' and underline are left alone. Bold is only ever switched on here, never off, while underline
    ''' is always written as 1 or 0.
    ''' </summary>
    Public Sub rollOverSelection(ByVal selMode As String, ByVal textColor As Long, ByVal ShadeColor As Long, Optional ByVal bold As Boolean = False, Optional ByVal underline As Boolean = False, Optional ByVal changeStyle As Boolean = True, Optional applyMode As String = "")

        If selMode = "ALL" Then
            ' Select starts a block at the document start, and MoveDocEnd then extends it to the
            ' end, so the action below covers every character.
            AxHwpCtrl1.Run("MoveDocBegin")
            AxHwpCtrl1.Run("Select")
            AxHwpCtrl1.Run("MoveDocEnd")
        End If
        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("CharShape")
        Dim HwpDes As HWPCONTROLLib.HwpParameterSet = HwpAct.CreateSet()
        HwpAct.GetDefault(HwpDes)

        HwpDes.SetItem("TextColor", textColor)
        HwpDes.SetItem("ShadeColor", ShadeColor)

        ' applyMode "defaultStyle" writes the same ShadeColor value that was already set above.
        If applyMode = "defaultStyle" Then
            HwpDes.SetItem("ShadeColor", ShadeColor)
        End If

        If changeStyle = True Then
            If bold = True Then
                HwpDes.SetItem("Bold", 1)
            End If

            If underline = True Then
                HwpDes.SetItem("UnderlineType", 1)
            Else
                HwpDes.SetItem("UnderlineType", 0)
            End If
        End If

        HwpAct.Execute(HwpDes)

        HwpAct = Nothing : HwpDes = Nothing


    End Sub

    ''' <summary>
    ''' On versions above 90, only findStr, repStr, bold and underline reach replaceText10, so
    ''' fSize, fontFace, fontFaceType and LatinYN have no effect there. On older versions, a
    ''' FindReplace set with a nested ReplaceCharShape item set is run through AllReplace, so every
    ''' match gets both the new text and the new character shape.
    ''' </summary>
    Public Sub AllReplaceCharShape(ByVal findStr As String, ByVal repStr As String, ByVal fSize As Long,
                                   Optional ByVal fontFace As String = "바탕", Optional fontFaceType As Integer = 1, Optional LatinYN As Boolean = True,
                                   Optional ByVal bold As Boolean = False, Optional ByVal underline As Boolean = False)
        If hwpProgramVersion_major > 90 Then
            replaceText10(findStr, repStr, True, bold, underline, -1)

        Else

            Dim ExecReplace As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("ExecReplace")
            Dim AllReplace As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("AllReplace")
            Dim ReplaceSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("FindReplace")

            ReplaceSet.SetItem("FindString", findStr)
            ReplaceSet.SetItem("ReplaceString", repStr)
            ReplaceSet.SetItem("IgnoreMessage", True)
            Dim CharShapeSet As HWPCONTROLLib.HwpParameterSet = ReplaceSet.CreateItemSet("ReplaceCharShape", "CharShape")

            ' Height is written as fSize times 100, so fSize 10 becomes 1000.
            CharShapeSet.SetItem("Height", fSize * 100)
            CharShapeSet.SetItem("FaceNameHangul", fontFace)

            ' With LatinYN False, only the Hangul face and font type are put into the replace
            ' shape, and the other script slots are not written.
            If LatinYN = True Then
                CharShapeSet.SetItem("FaceNameLatin", fontFace)
                CharShapeSet.SetItem("FaceNameHanja", fontFace)
                CharShapeSet.SetItem("FaceNameJapanese", fontFace)
                CharShapeSet.SetItem("FaceNameOther", fontFace)
                CharShapeSet.SetItem("FaceNameSymbol", fontFace)
                CharShapeSet.SetItem("FaceNameUser", fontFace)
            End If

            ' CByte throws an OverflowException for fontFaceType values outside 0 to 255, before
            ' anything is executed.
            CharShapeSet.SetItem("FontTypeHangul", CByte(fontFaceType))

            If LatinYN = True Then
                CharShapeSet.SetItem("FontTypeLatin", CByte(fontFaceType))
                CharShapeSet.SetItem("FontTypeHanja", CByte(fontFaceType))
                CharShapeSet.SetItem("FontTypeJapanese", CByte(fontFaceType))
                CharShapeSet.SetItem("FontTypeOther", CByte(fontFaceType))
                CharShapeSet.SetItem("FontTypeSymbol", CByte(fontFaceType))
                CharShapeSet.SetItem("FontTypeUser", CByte(fontFaceType))
            End If

            If bold = True Then
                CharShapeSet.SetItem("Bold", CByte(1))
            Else
                CharShapeSet.SetItem("Bold", CByte(0))
            End If

            If underline = True Then
                CharShapeSet.SetItem("UnderlineType", CByte(1))
            Else
                CharShapeSet.SetItem("UnderlineType", CByte(0))
            End If

            AllReplace.Execute(ReplaceSet)


        End If

    End Sub

    ''' <summary>
    ''' 글자모양
    ''' </summary>
    ''' <param name="fSize"></param>
    ''' <param name="fontFace"></param>
    ''' <param name="fontFaceType"></param>
    ''' <param name="LatinYN"></param>
    ''' <param name="bold"></param>
    ''' <param name="underline"></param>
    ''' <remarks></remarks>
    Public Sub hwpSetFont(ByVal fSize As Long, Optional ByVal fontFace As String = "바탕", Optional ByVal fontFaceType As Integer = 1, Optional ByVal LatinYN As Boolean = True,
                          Optional ByVal bold As Boolean = False, Optional ByVal underline As Boolean = False, Optional ByVal scope As String = "")


        ' Cancel runs before the CharShape action is built, and the shape is then applied with
        ' GetDefault values overwritten by the size, faces, bold and underline given here. Unlike
        ' rollOverSelection, bold and underline are always written, so False actively turns them
        ' off.
        AxHwpCtrl1.Run("Cancel")
        Dim HwpAct As HWPCONTROLLib.DHwpAction = AxHwpCtrl1.CreateAction("CharShape")
        Dim HwpDes As HWPCONTROLLib.DHwpParameterSet = HwpAct.CreateSet()

        HwpAct.GetDefault(HwpDes)

        HwpDes.SetItem("Height", fSize * 100)
        HwpDes.SetItem("FaceNameHangul", fontFace)

        If LatinYN = True Then
            HwpDes.SetItem("FaceNameLatin", fontFace)
            HwpDes.SetItem("FaceNameHanja", fontFace)
            HwpDes.SetItem("FaceNameJapanese", fontFace)
            HwpDes.SetItem("FaceNameOther", fontFace)
            HwpDes.SetItem("FaceNameSymbol", fontFace)
            HwpDes.SetItem("FaceNameUser", fontFace)
        End If

        HwpDes.SetItem("FontTypeHangul", CByte(fontFaceType))

        If LatinYN = True Then
            HwpDes.SetItem("FontTypeLatin", CByte(fontFaceType))
            HwpDes.SetItem("FontTypeHanja", CByte(fontFaceType))
            HwpDes.SetItem("FontTypeJapanese", CByte(fontFaceType))
            HwpDes.SetItem("FontTypeOther", CByte(fontFaceType))
            HwpDes.SetItem("FontTypeSymbol", CByte(fontFaceType))
            HwpDes.SetItem("FontTypeUser", CByte(fontFaceType))
        End If

        If bold = True Then
            HwpDes.SetItem("Bold", CByte(1))
        Else
            HwpDes.SetItem("Bold", CByte(0))
        End If

        If underline = True Then
            HwpDes.SetItem("UnderlineType", CByte(1))
        Else
            HwpDes.SetItem("UnderlineType", CByte(0))
        End If

        HwpAct.Execute(HwpDes)

        HwpDes = Nothing
        HwpAct = Nothing

        ' scope "ALL" does not select anything. It only cancels again and parks the caret at the
        ' document start after the shape is applied, so a caller wanting the whole document must
        ' select it first, for example with SelectAll.
        If scope = "ALL" Then
            AxHwpCtrl1.Run("Cancel")
            AxHwpCtrl1.Run("MoveDocBegin")
        End If

    End Sub

    ''' <summary>
    ''' Passes the caller's ByRef variables straight to the control's KeyIndicator, so the section
    ''' count, section, printed page, column, line, position and overwrite state come back through
    ''' them, and the control's result is returned.
    ''' </summary>
    Public Function KeyIndicator(ByRef seccnt As Integer, ByRef secno As Integer, ByRef prnpageno As Integer, ByRef colno As Integer, ByRef line As Integer, ByRef pos As Integer, ByRef over As Short, Optional ByRef ctrlname As String = Nothing)
        Dim rtn As Boolean = False
        Dim sctrlname As String
        ' When ctrlname is Nothing, a local string receives the control name instead, so the
        ' caller's argument stays Nothing.
        If ctrlname IsNot Nothing Then
            rtn = AxHwpCtrl1.KeyIndicator(seccnt, secno, prnpageno, colno, line, pos, over, ctrlname)
        Else
            rtn = AxHwpCtrl1.KeyIndicator(seccnt, secno, prnpageno, colno, line, pos, over, sctrlname)
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Reads the current section's page settings through the PageSetup action's defaults. Values
    ''' are returned exactly as the control stores them, with no unit conversion, unlike
    ''' SetHwpPaperWidth, which converts from millimetres.
    ''' </summary>
    Public Sub getPageSizeInfo(ByRef Landscape As Integer, ByRef LeftMargin As Integer, ByRef RightMargin As Integer, ByRef TopMargin As Integer, ByRef BottomMargin As Integer, ByRef HeaderLen As Integer, ByRef FooterLen As Integer, ByRef PaperWidth As Integer, ByRef PaperHeight As Integer)
        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim secDefSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        Dim pageDefSet As HWPCONTROLLib.HwpParameterSet = secDefSet.CreateItemSet("PageDef", "PageDef")
        HwpAct.GetDefault(secDefSet)
        ' GetDefault fills secDefSet, so the PageDef item is re-read from it; the item set created
        ' just above is replaced.
        pageDefSet = secDefSet.Item("PageDef")
        Landscape = pageDefSet.Item("Landscape")
        LeftMargin = pageDefSet.Item("LeftMargin")
        RightMargin = pageDefSet.Item("RightMargin")
        TopMargin = pageDefSet.Item("TopMargin")
        BottomMargin = pageDefSet.Item("BottomMargin")
        HeaderLen = pageDefSet.Item("HeaderLen")
        FooterLen = pageDefSet.Item("FooterLen")
        PaperWidth = pageDefSet.Item("PaperWidth")
        PaperHeight = pageDefSet.Item("PaperHeight")
    End Sub



    ''' <summary>
    ''' Loads the current SecDef first, so items other than the nine PageDef fields keep their
    ''' values, then overwrites all nine fields with the arguments. Values go in unconverted, so
    ''' they must already be in the control's own units, as getPageSizeInfo returns them.
    ''' </summary>
    Public Sub setPageSizeInfo(ByVal Landscape As Integer, ByVal LeftMargin As Integer, ByVal RightMargin As Integer, ByVal TopMargin As Integer, ByVal BottomMargin As Integer, ByVal HeaderLen As Integer, ByVal FooterLen As Integer, ByVal PaperWidth As Integer, ByVal PaperHeight As Integer, Optional pApplyTo As Long = -1)

        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim secDefSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        Dim pageDefSet As HWPCONTROLLib.HwpParameterSet = secDefSet.CreateItemSet("PageDef", "PageDef")

        HwpAct.GetDefault(secDefSet)
        pageDefSet = secDefSet.Item("PageDef")
        pageDefSet.SetItem("Landscape", Landscape)
        pageDefSet.SetItem("LeftMargin", LeftMargin)
        pageDefSet.SetItem("RightMargin", RightMargin)
        pageDefSet.SetItem("TopMargin", TopMargin)
        pageDefSet.SetItem("BottomMargin", BottomMargin)
        pageDefSet.SetItem("HeaderLen", HeaderLen)
        pageDefSet.SetItem("FooterLen", FooterLen)
        pageDefSet.SetItem("PaperWidth", PaperWidth)
        pageDefSet.SetItem("PaperHeight", PaperHeight)
        ' -1 marks "not given" and falls back to the ApplyTo value 2.
        If pApplyTo = -1 Then
            secDefSet.SetItem("ApplyTo", 2L) '구역 포함 문서 전체
        Else
            secDefSet.SetItem("ApplyTo", pApplyTo)
        End If

        HwpAct.Execute(secDefSet)

    End Sub

    Public Sub setPageDefInfo(ByVal ctrl As HWPCONTROLLib.HwpCtrl, ByVal pPageDef As psPageDef, Optional pApplyTo As Long = -1)


    End Sub

    Public Function getPageDefInfo(ByVal ctrl As HWPCONTROLLib.HwpCtrl) As psPageDef

    End Function

    ''' <summary>
    ''' The HeaderFooterDelete action runs twice: first by name through Run, then through Execute
    ''' with a freshly created, unfilled SecDef set.
    ''' </summary>
    Public Sub HeaderFooterDelete()
        AxHwpCtrl1.Run("HeaderFooterDelete")
        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("HeaderFooterDelete")
        Dim HwpDes As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        HwpAct.Execute(HwpDes)

    End Sub

    ''' <summary>
    ''' 전체 선택
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectAll()
        AxHwpCtrl1.Run("SelectAll")
    End Sub

    ''' <summary>
    ''' 모든 문자열 찾아서 음영색 칠하기
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <param name="textColor"></param>
    ''' <remarks></remarks>
    Public Sub AllShadeColor(ByVal sText As String, textColor As System.ConsoleColor)
        ' Finds each occurrence of sText from the caret downward and shades it, stopping when a
        ' search leaves the caret no further down than the previous stop. Only paragraph and
        ' position are compared, never the list. Example: a match ending at para 3 pos 5 is shaded
        ' because 0 < 3; one at para 3 pos 12 is shaded because 5 < 12; a search that leaves the
        ' caret at para 1 ends the loop.
        Dim startPos As Integer = 0
        Dim startPara As Integer = 0
        Dim startList As Integer = 0
        Dim endPos As Integer = 0
        Dim endPara As Integer = 0
        Dim endList As Integer = 0

        MoveToBegin()

        Do While (True)

            findText(sText, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
            GetPos(endList, endPara, endPos)

            If startPara < endPara Then
                'Step1. star pos check
                GetPos(startList, startPara, startPos)
                'Step2. end pos check
                setShadeColor(textColor, "")
            Else
                If startPara = endPara And startPos < endPos Then
                    'Step1. star pos check
                    GetPos(startList, startPara, startPos)
                    'Step2. end pos check
                    setShadeColor(textColor, "")
                Else
                    Exit Do
                End If
            End If

        Loop
        MoveCurrentCaret()

    End Sub

    ''' <summary>
    ''' 모든 문자열 글자색 변경
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <param name="textColor"></param>
    ''' <remarks></remarks>
    Public Sub AllSetFontColor(ByVal sText As String, textColor As System.ConsoleColor)
        ' Same search loop and stopping rule as AllShadeColor, but each match gets setFontColor
        ' with False as its third argument instead of a shade.
        Dim startPos As Integer = 0
        Dim startPara As Integer = 0
        Dim startList As Integer = 0
        Dim endPos As Integer = 0
        Dim endPara As Integer = 0
        Dim endList As Integer = 0

        MoveToBegin()

        Do While (True)

            findText(sText, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "")
            GetPos(endList, endPara, endPos)

            If startPara < endPara Then
                'Step1. star pos check
                GetPos(startList, startPara, startPos)
                'Step2. end pos check
                setFontColor(textColor, "", False)
            Else
                If startPara = endPara And startPos < endPos Then
                    'Step1. star pos check
                    GetPos(startList, startPara, startPos)
                    'Step2. end pos check
                    setFontColor(textColor, "", False)
                Else
                    Exit Do
                End If
            End If

        Loop
        MoveCurrentCaret()
    End Sub

    ''' <summary>
    ''' 문자열 변경
    ''' </summary>
    ''' <param name="findStr"></param>
    ''' <param name="repStr"></param>
    ''' <remarks></remarks>
    Public Sub ReplaceString(ByVal findStr As String, ByVal repStr As String)
        ' On versions above 90 this delegates to replaceText10 with all formatting flags False.
        ' Otherwise AllReplace replaces every occurrence without a character shape, with
        ' SeveralWords off.
        If hwpProgramVersion_major > 90 Then
            replaceText10(findStr, repStr, False, False, False, -1)
        Else

            Dim ExecReplace As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("ExecReplace")
            Dim AllReplace As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("AllReplace")
            Dim ReplaceSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("FindReplace")

            ReplaceSet.SetItem("FindString", findStr)
            ReplaceSet.SetItem("ReplaceString", repStr)
            ReplaceSet.SetItem("IgnoreMessage", True)
            ReplaceSet.SetItem("SeveralWords", False)
            AllReplace.Execute(ReplaceSet)
        End If


    End Sub

    ''' <summary>
    ''' Replace One String
    ''' </summary>
    ''' <param name="findStr"></param>
    ''' <param name="repStr"></param>
    ''' <remarks></remarks>
    Public Sub ReplaceOneString(ByVal findStr As String, ByVal repStr As String)

        ' On versions above 90 this makes the same replaceText10 call as ReplaceString, so the two
        ' methods behave identically there. Only older versions use ExecReplace with ReplaceMode
        ' True instead of AllReplace.
        If hwpProgramVersion_major > 90 Then
            replaceText10(findStr, repStr, False, False, False, -1)
        Else

            Dim ExecReplace As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("ExecReplace")
            Dim ReplaceSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("FindReplace")

            ReplaceSet.SetItem("FindString", findStr)
            ReplaceSet.SetItem("ReplaceString", repStr)
            ReplaceSet.SetItem("IgnoreMessage", True)
            ReplaceSet.SetItem("SeveralWords", False)
            ReplaceSet.SetItem("ReplaceMode", True)

            ExecReplace.Execute(ReplaceSet)

        End If

    End Sub

    Public Sub SelectCtrlFront()
        AxHwpCtrl1.Run("SelectCtrlFront")
    End Sub

    Public Sub SelectCtrlReverse()
        AxHwpCtrl1.Run("SelectCtrlReverse")
    End Sub



    ''' <summary>
    ''' 블록 처리
    ''' </summary>
    ''' <param name="stPara"></param>
    ''' <param name="edPara"></param>
    ''' <remarks></remarks>
    Public Sub SelectBlock(ByVal stPara As Integer, ByVal edPara As Integer)

        ' The caret is moved to the start of edPara in list 0 before getEndPos is evaluated, so
        ' the end position comes from that paragraph. The block always runs from position 0 of
        ' stPara.
        Call AxHwpCtrl1.SetPos(0, edPara, 0)
        Call AxHwpCtrl1.SelectText(stPara, 0, edPara, getEndPos())

    End Sub

    ''' <summary>
    ''' 블럭처리 수정 (2010년 4월 13일)
    ''' </summary>
    ''' <param name="stPara"></param>
    ''' <param name="stPos"></param>
    ''' <param name="edPara"></param>
    ''' <param name="edPos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectBlock(ByVal stPara As Integer, stPos As Integer, ByVal edPara As Integer, Optional edPos As Integer = -1) As Boolean
        ' Selects from (stPara, stPos) to (edPara, edPos) and returns the control's SelectText
        ' result. A negative edPos means "end of edPara" and is resolved by moving the caret
        ' there. The caret is moved and not restored.
        Dim iTmp As Integer
        Dim iList As Integer
        Dim iPara As Integer
        Dim iPos As Integer

        GetPos(iList, iPara, iPos)
        ' In list 0, an end paragraph past the last one is clamped only when stPara < edPara and
        ' the caret's paragraph is nonzero, since iPara is tested as a Boolean. Example: last para
        ' 8, request 2 to 12, caret in para 3 gives edPara 8 with edPos re-resolved to that
        ' paragraph's end.
        If iList = 0 Then   '첫번째 셀
            iTmp = getLastPara()
            If (edPara > iTmp And stPara < edPara) And iPara Then
                edPara = iTmp
                edPos = -1
            End If

        End If


        ' For a selection starting at (0, 0), the start position is replaced with the position
        ' MoveParaBegin leaves in the caret's paragraph. The literal arguments to GetPos discard
        ' the list and paragraph it returns.
        If (stPos = 0 And stPara = 0) Then
            '문서의 시작점이면
            MoveParaBegin()
            Call GetPos(0, 0, stPos)
            If stPos > 20 Then '들여쓰기가 20보다 크면 0으로 변환.
                stPos = 0
            End If
        End If

        If edPos < 0 Then

            ' The end is resolved in the list that held the caret on entry. If edPara is empty,
            ' the position read is 0, edPos stays negative, and the negative value is passed to
            ' SelectText as it is.
            SetPos(iList, edPara, 0)
            Call MoveParaEnd()


            GetPos(iList, iPara, iPos)
            If iPos > 0 Then
                edPos = iPos
            End If
        End If

        Return AxHwpCtrl1.SelectText(stPara, stPos, edPara, edPos)

    End Function

    ''' <summary>
    ''' 블록처리 : end to end
    ''' </summary>
    ''' <param name="stPara"></param>
    ''' <param name="edPara"></param>
    ''' <remarks></remarks>
    Public Sub SelectBlockEtoE(ByVal stPara As Integer, ByVal edPara As Integer)
        ' Selects from the end of stPara to the end of edPara in the caret's list, and puts the
        ' caret back before selecting. Example: stPara 2 ending at pos 15 and edPara 5 ending at
        ' pos 30 give SelectText(2, 15, 5, 30).
        Dim cPara As Integer
        Dim cPos As Integer

        Dim stList As Integer
        Dim stPos As Integer
        Dim endPos As Integer

        AxHwpCtrl1.GetPos(stList, cPara, cPos)
        AxHwpCtrl1.SetPos(stList, stPara, 0)
        MoveParaEnd()

        ' GetPos also rewrites stPara and edPara with the paragraph the caret reached after
        ' MoveParaEnd.
        AxHwpCtrl1.GetPos(stList, stPara, stPos)
        AxHwpCtrl1.SetPos(stList, edPara, 0)
        MoveParaEnd()

        AxHwpCtrl1.GetPos(stList, edPara, endPos)
        AxHwpCtrl1.SetPos(stList, cPara, cPos)

        AxHwpCtrl1.SelectText(stPara, stPos, edPara, endPos)

    End Sub

    ''' <summary>
    ''' 문서 스타일링.
    ''' </summary>
    ''' <param name="inLawPartType"></param>
    ''' <param name="inLawWorkDetType"></param>
    ''' <remarks></remarks>
    Public Sub setHwpStyle(ByVal inLawPartType As LawEditor.FrameWork.Com.LawPartType, Optional ByVal inLawWorkDetType As LawEditor.FrameWork.Com.LawWorkDetType = LawEditor.FrameWork.Com.LawWorkDetType.CompareTable, Optional ByVal viewType As LawEditor.FrameWork.Com.LawViewType = Nothing)

        ' Picks a style number by work type and part type, then calls ApplyStyle with False. For
        ' content plans the part types map to 11 through 19, and anything else, PY included, falls
        ' back to 19.
        If inLawWorkDetType = LawWorkDetType.LawContentPlan Then
            If inLawPartType = LawPartType.JA Then
                ApplyStyle(11, False)
            ElseIf inLawPartType = LawPartType.JE Then
                ApplyStyle(12, False)
            ElseIf inLawPartType = LawPartType.GW Then
                ApplyStyle(13, False)
            ElseIf inLawPartType = LawPartType.JO Then
                ApplyStyle(14, False)
            ElseIf inLawPartType = LawPartType.PCTX Then
                ApplyStyle(15, False)
            ElseIf inLawPartType = LawPartType.HA Then
                ApplyStyle(16, False)
            ElseIf inLawPartType = LawPartType.HO Then
                ApplyStyle(17, False)
            ElseIf inLawPartType = LawPartType.MO Then
                ApplyStyle(18, False)
            ElseIf inLawPartType = LawPartType.NAME_AD Then
                ApplyStyle(19, False)
            Else
                ApplyStyle(19, False) '부칙. 
            End If

        Else
            '편집뷰
            If viewType = LawViewType.FM Or inLawWorkDetType = LawWorkDetType.RevisionCommand Then
                Select Case inLawPartType
                    Case LawPartType.PY
                        ApplyStyle(22, False)
                    ' These cases compare the part type against raw numeric enum values 11 to 18
                    ' rather than named members, mapping them to styles 23 to 29. PY and 11 both
                    ' map to style 22, and any other value maps to 30.
                    Case 11 : ApplyStyle(22, False)
                    Case 12 : ApplyStyle(23, False)
                    Case 13 : ApplyStyle(24, False)
                    Case 14 : ApplyStyle(25, False)
                    Case 15 : ApplyStyle(26, False)
                    Case 16 : ApplyStyle(27, False)
                    Case 17 : ApplyStyle(28, False)
                    Case 18 : ApplyStyle(29, False)
                    Case Else : ApplyStyle(30, False)
                End Select
            Else
                ' Default editing view: PY maps to 10, the named part types map to 1 through 9,
                ' and any other value shares 9 with NAME_AD.
                Select Case inLawPartType
                    Case LawPartType.PY
                        ApplyStyle(10, False)
                    Case LawPartType.JA : ApplyStyle(1, False)
                    Case LawPartType.JE : ApplyStyle(2, False)
                    Case LawPartType.GW : ApplyStyle(3, False)
                    Case LawPartType.JO : ApplyStyle(4, False)
                    Case LawPartType.PCTX : ApplyStyle(5, False)
                    Case LawPartType.HA : ApplyStyle(6, False)
                    Case LawPartType.HO : ApplyStyle(7, False)
                    Case LawPartType.MO : ApplyStyle(8, False)
                    Case LawPartType.NAME_AD : ApplyStyle(9, False)
                    Case Else : ApplyStyle(9, False)
                End Select
            End If
        End If

    End Sub


    Public Function GetSelectedPos(ByRef slist As Integer, ByRef spara As Integer, ByRef spos As Integer, ByRef elist As Integer, ByRef epara As Integer, ByRef epos As Integer) As Boolean

        ' Returns the selection's start and end list, paragraph and position through the ByRef
        ' arguments, together with the control's Boolean result.
        Return AxHwpCtrl1.GetSelectedPos(slist, spara, spos, elist, epara, epos)

    End Function

    ''' <summary>
    ''' 문서의 공백문단을 제거한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removeBlank(ByVal removePre As Boolean, ByVal removePost As Boolean)

        ' Leading blanks are removed first. removePreBlank restores the caret afterwards, so
        ' removePostBlank then works on the same paragraph.
        If removePre = True Then
            removePreBlank()
        End If

        If removePost = True Then
            removePostBlank()
        End If
    End Sub

    ''' <summary>
    ''' 앞 공백문단 제거
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removePreBlank()
        ' Deletes whitespace characters at the start of the caret's paragraph one at a time, then
        ' restores the caret to its saved list, paragraph and position. If characters were
        ' deleted, that saved position now falls on text that has shifted left.
        Dim curList As Integer
        Dim curPara As Integer
        Dim curPos As Integer

        Dim startPara As Integer
        Dim startPos As Integer
        Dim sText As String = ""
        Dim getText As String

        GetPos(curList, curPara, curPos)

        MoveParaBegin()
        Call GetPos(curList, startPara, startPos)
        getText = GetParaText(-1)

        Do While (getText.Length > 0)
            ' Each pass selects the single character at the paragraph start. After Delete, the
            ' next character slides into that same position, so startPos never changes.
            SelectText(startPara, startPos, startPara, startPos + 1)
            GetTextBlock(sText)

            If sText.Trim = "" Then
                Delete()
            Else
                MoveParaBegin()
                Exit Do
            End If

            getText = GetParaText(-1)
        Loop

        SetPos(curList, curPara, curPos)
    End Sub

    ''' <summary>
    ''' 뒤 공백 문단 제거
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub removePostBlank()
        ' Deletes whitespace characters at the end of the caret's paragraph, working backwards
        ' from its end, and leaves the caret at the paragraph end. An empty paragraph, whose end
        ' position is 0, is left untouched.
        Dim iList As Integer
        Dim iPara As Integer
        Dim iPos As Integer

        Dim startPara As Integer
        Dim endPos As Integer

        Dim sText As String = ""


        MoveParaEnd()
        GetPos(iList, iPara, iPos)
        If iPos = 0 Then Exit Sub

        startPara = iPara
        endPos = iPos

        ' Example: "abc  " ends at pos 5. Chars 4 to 5 and then 3 to 4 are blank and deleted, then
        ' 2 to 3 is "c" and the loop stops. After each Delete the end position is re-read from the
        ' caret.
        Do While (endPos > 0)
            SelectText(startPara, endPos - 1, startPara, endPos)
            GetTextBlock(sText)

            If sText.Trim = "" Then
                Delete()
                GetPos(iList, startPara, endPos)
            Else
                MoveParaEnd()
                Exit Do
            End If
        Loop
        MoveParaEnd()
    End Sub


    ''' <summary>
    ''' 내용앞에 공백문단이 존재하는 경우 공백문단 수를 리턴
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getBlankCount(Optional ByVal getFirst As Boolean = False) As Integer
        ' Works on character positions within the caret's paragraph, not paragraph counts. The end
        ' position goes into endPara. If the trimmed paragraph text is empty, the whole end
        ' position is returned. Otherwise the trimmed text is searched for and the caret position
        ' after the find is used, returned directly when getFirst is True, or subtracted from the
        ' end position and clamped at 0 when it is False. If the search fails, the result is 0.
        Dim iCount As Integer

        Dim iList As Integer
        Dim iPara As Integer
        Dim iPos As Integer

        Dim endPara As Integer
        Dim getText As String

        iCount = 0
        GetPos(iList, iPara, iPos)

        MoveParaEnd()
        GetPos(iList, iPara, endPara)
        getText = GetParaText(-1).Trim()

        If getText.Length = 0 Then
            iCount = endPara
        Else

            If findText(getText, SEARCH_DIRECTION.down, SEARCH_SCOPE.Top, "") = True Then
                GetPos(iList, iPara, iCount)

                If getFirst = False Then
                    iCount = endPara - iCount
                    If iCount < 0 Then iCount = 0
                End If
            End If
        End If

        ' The saved in-paragraph position iPos is restored, but iList and iPara hold whatever the
        ' latest GetPos wrote, not the values saved on entry.
        SetPos(iList, iPara, iPos)
        Return iCount
    End Function

    ''' <summary>
    ''' PaperWidth is a millimetre string. CType throws InvalidCastException for non-numeric text,
    ''' and the value is scaled by MMTOHWPUNIT and converted with toInt. Every other page setting
    ''' keeps its current value from GetDefault.
    ''' </summary>
    Public Sub SetHwpPaperWidth(ByVal PaperWidth As String)
        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim secDefSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        Dim pageDefSet As HWPCONTROLLib.HwpParameterSet = secDefSet.CreateItemSet("PageDef", "PageDef")
        HwpAct.GetDefault(secDefSet)
        pageDefSet = secDefSet.Item("PageDef")
        pageDefSet.SetItem("PaperWidth", [Com].UtilString.toInt(MMTOHWPUNIT * CType(PaperWidth, Double)))
        secDefSet.SetItem("ApplyTo", 2) '구역 포함 문서 전체
        HwpAct.Execute(secDefSet)

    End Sub

    ''' <summary>
    ''' Only Landscape is changed, after toInt converts the string. The other page settings come
    ''' from GetDefault and are applied to the whole document with ApplyTo 2.
    ''' </summary>
    Public Sub SetHwpPaperLandscape(ByVal Landscape As String)
        Dim HwpAct As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("PageSetup")
        Dim secDefSet As HWPCONTROLLib.HwpParameterSet = AxHwpCtrl1.CreateSet("SecDef")
        Dim pageDefSet As HWPCONTROLLib.HwpParameterSet = secDefSet.CreateItemSet("PageDef", "PageDef")
        HwpAct.GetDefault(secDefSet)
        pageDefSet = secDefSet.Item("PageDef")
        pageDefSet.SetItem("Landscape", [Com].UtilString.toInt(Landscape))
        secDefSet.SetItem("ApplyTo", 2) '구역 포함 문서 전체
        HwpAct.Execute(secDefSet)

    End Sub


End Class
