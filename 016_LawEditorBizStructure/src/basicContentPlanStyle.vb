' Rewrites the paragraphs of a plan-style document held in an HWP editing control, giving each
' paragraph a numbered style and an indent that depend on its heading level. StyleProcess runs
' applyStyle on the loaded document and then reloads the control from its own data.
' applyStyleCommand runs the same steps on a temporary control built from a string. applyStyle
' walks the document one line at a time, classifying each line with IndexParser or
' UnformalIndexParser. The level of the last styled line and a per-pass map of unformal numbering
' patterns carry from one line to the next. At the end it sets the font and fixed page margins.
#Region "Imports"
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
#End Region

''' <summary>
''' Holds no fields of its own; workspaceDataList comes from the IDocumentStyle base and is read by
''' both styling entry points.
''' </summary>
Public Class basicContentPlanStyle
    Inherits IDocumentStyle

#Region "생성자"
    Public Sub New(ByVal workspaceDataList As LawViewMainList, lawViewType As LawViewType, lawWorkDetType As LawWorkDetType, OutDocumentType As OutDocumentType)
        MyBase.New(workspaceDataList, lawViewType, lawWorkDetType, OutDocumentType)
    End Sub
#End Region

#Region "스타일 생성 여부 확인"
    ''' <summary>
    ''' 스타일 생성 여부
    ''' </summary>
    ''' <param name="HwpCtl">한글 컨트롤</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overrides Function hasStyled(ByRef HwpCtl As LEHwpEdit) As Boolean
        ' Reports styling as present on every call, without looking at the control.
        Return True
    End Function
#End Region

#Region "스타일 적용"
    ''' <summary>
    ''' 지정한 한글 컨트롤에 스타일 적용 
    ''' </summary>
    ''' <param name="HwpCtl">한글 컨트롤</param>
    ''' <returns>성공여부</returns>
    ''' <remarks></remarks>
    Public Overrides Function StyleProcess(ByRef HwpCtl As LEHwpEdit, ByVal WorkDetType As LawWorkDetType, Optional ByVal showLoading As Boolean = True) As Boolean

        '작업 상태를 Display 한다.
        Call LoadingHelper.ProgressBarPerformStep(30, "")

        ' With no workspace data the line pass is skipped, but the reload below still runs.
        If Not Me.workspaceDataList Is Nothing Then
            Me.applyStyle(HwpCtl)
        End If

        ' Serialises the control's content and loads it back into the same control. The result of
        ' the round trip is not inspected, and the function returns True whether or not applyStyle
        ' ran.
        Dim body As String = HwpCtl.UtilHwp.GetData(False) '개체 조정용
        HwpCtl.UtilHwp.SetData(body, False)
        Return True
    End Function

    ''' <summary>
    ''' 법령코멘트에서 선택된 부분의 문단서식을 지정한다.
    ''' </summary>
    ''' <param name="cmdHwpData">한글문서</param>
    ''' <remarks></remarks>
    Public Sub applyStyleCommand(ByRef cmdHwpData As String)
        ' The temporary control isolates the caller's string from any open document; it is
        ' disposed in the Finally block on every path.
        Dim lecHwpCmtData As New LEHwpEdit
        Try
            lecHwpCmtData.UtilHwp.SetData(cmdHwpData, False)

            ' A fresh instance sharing this workspace data does the styling, so the view, work and
            ' output settings passed here are the ones that run, not this instance's.
            Dim cmtStyle As New basicContentPlanStyle(Me.workspaceDataList, LawViewType.InitView, LawWorkDetType.IndexGenerating, OutDocumentType.Word)
            cmtStyle.StyleProcess(lecHwpCmtData, LawWorkDetType.ContextApplyStyle, True)
            ' The ByRef argument is replaced only after styling completes; an abort or interrupt
            ' before this point returns with the input string unchanged.
            cmdHwpData = lecHwpCmtData.UtilHwp.GetData(False)
        Catch ex As System.Threading.ThreadAbortException
            Return
        Catch ex As Threading.ThreadInterruptedException
            Return
        Catch ex As Exception
            Throw ex
        Finally
            lecHwpCmtData.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Styles each line in place, from the line where the "1." search lands until the caret stops
    ''' moving or the number-placeholder line is reached. Each styled paragraph is selected, its
    ''' text is reread and re-inserted trimmed under a style number, and then the caret returns to
    ''' the saved line start.
    ''' </summary>
    Public Sub applyStyle(ByRef reqHwpCtrl As LEHwpEdit)

        Dim currentLineText As String '현재 라인 본문

        ' 페이지 설정 정보를 가져온다.

        Dim nPaperDirection As Long
        Dim nOriTopDifference As Long
        Dim nOriLeftDifference As Long
        Dim nOriRightDifference As Long
        Dim nOriBottomDifference As Long
        Dim nOriLeftBindingOffset As Long
        Dim nOriTopBindingOffset As Long
        Dim nOriHeaderOffset As Long
        Dim nOriFooterOffset As Long

        Dim posLine As Long
        Dim posVPara As Long
        Dim posPos As Long
        Dim beforeTotalLine As Long
        Dim prevPosVPara As Long

        Dim prevLawType As LawPartType
        Dim currentNumberType As LawPartType

        ' The unformal index list is shared and loaded lazily, before any line is classified.
        If LawCommonShared.LawUnFormalIndexList Is Nothing OrElse LawCommonShared.LawUnFormalIndexList.IndexList Is Nothing Then
            LawUtil.GetUnFormalIndexList()
        End If

        ' Only nPaperDirection from this read survives; every margin and offset is replaced with a
        ' fixed value before setPageSizeInfo.
        reqHwpCtrl.UtilHwp.getPageSizeInfo(nPaperDirection, nOriTopDifference, nOriLeftDifference, nOriRightDifference, nOriBottomDifference, nOriLeftBindingOffset, nOriTopBindingOffset, nOriHeaderOffset, nOriFooterOffset)

        Dim cilRowPara As String = ""

        ' Maps an unformal numbering pattern name to the level it was first given. It is cleared
        ' on each formal heading and on each unnumbered line, so a mapping lasts only across a run
        ' of unformal-numbered lines.
        Dim patInsertList As New Dictionary(Of String, LawPartType)

        reqHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile)
        reqHwpCtrl.UtilHwp.GetPos(posPos, posLine, posVPara)


        Dim topLine As Long '첫번째 줄 

        ' The search starts from the end of the file and goes upward; the pass then begins at
        ' column zero of the line where the caret lands.
        reqHwpCtrl.UtilHwp.findText("1.", UtilHwpCtrl.SEARCH_DIRECTION.up, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
        reqHwpCtrl.UtilHwp.GetPos(posPos, posLine, posVPara)
        reqHwpCtrl.UtilHwp.SetPos(0, posLine, 0)
        '첫째 라인 번호 : 이 값이 바뀌면 처리를 종료한다. 
        topLine = -1

        currentLineText = ""
        Dim firFlag As Boolean = True

        ' topLine begins at -1 so the first pass always runs. Later, the loop ends once moving to
        ' the end of a line leaves posLine equal to the line recorded before the move.
        While topLine <> posLine
            ' 종료 조건 : 첫째줄 번호가 바뀐 경우

            ' 현재 라인 번호 : 첫줄 번호가 바뀌지 않은 경우 반복

            reqHwpCtrl.UtilHwp.GetTextPara(currentLineText)

            Dim SearchTerminatorText As String
            Dim SearchFields As String

            ' A blank line still reaches the caret advance at the label below, so skipping it
            ' cannot stall the loop.
            If currentLineText = ControlChars.CrLf Then '빈줄은 Skip 
                GoTo ContinueMacroAutomation
            End If
            SearchFields = workspaceDataList.LawViewMainLawDataList.LawCPTOFINM
            SearchTerminatorText = Me.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName

            ' Reaching the line that holds the number placeholder ends the pass; lines below it
            ' are never styled.
            If currentLineText.Trim().Contains("제        호") Then
                Exit While
            End If

            Dim appliPara As LawPartType = IndexParser.getIndexFirstType(currentLineText)
            Dim ctrlLine As Long '본문 라인
            Dim ctrlPara As Long  '본문 문단
            Dim ctrlPos As Long '본문 문단
            Call reqHwpCtrl.UtilHwp.GetPos(ctrlPos, ctrlLine, ctrlPara)

            ' A SubTitle1 line is styled here with style 27 on every pass. While firFlag is still
            ' True, the Select below selects the same paragraph again and restyles it with 24.
            If appliPara = LawPartType.SubTitle1 Then

                prevLawType = appliPara
                Call CommonApply(reqHwpCtrl, currentLineText)
                reqHwpCtrl.UtilHwp.ApplyStyle(27, False)
                reqHwpCtrl.UtilHwp.InsertText(currentLineText.Trim())

                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

            End If
            ' Levels and indents used throughout: SubTitle1 24, SubTitle2 25, Paragraph1 26 with 2
            ' spaces, Paragraph2 27 with 4, Paragraph3 28 with 6, Paragraph4 29 with 8.
            If firFlag Then
                Select Case appliPara
                    Case LawPartType.SubTitle1
                        patInsertList.Clear()

                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(24, False)
                        reqHwpCtrl.UtilHwp.InsertText(currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                        ' Once a title does not end with an entry of
                        ' DOCUMENT_PLAN_TITLE_STYLE_LIST, firFlag stays False for the rest of the
                        ' pass. After that, only the SubTitle1 branch above restyles lines.
                        If UtilString.endsWith(currentLineText.Trim(), ContentsDefined.DOCUMENT_PLAN_TITLE_STYLE_LIST) Then
                            firFlag = True
                        Else
                            firFlag = False
                        End If

                    Case LawPartType.SubTitle2
                        patInsertList.Clear()
                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(25, False)
                        reqHwpCtrl.UtilHwp.InsertText(currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                    Case LawPartType.Paragraph1
                        patInsertList.Clear()
                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(26, False)
                        reqHwpCtrl.UtilHwp.InsertText(Space(2) + currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                    Case LawPartType.Paragraph2
                        patInsertList.Clear()
                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(27, False)
                        reqHwpCtrl.UtilHwp.InsertText(Space(4) + currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                    Case LawPartType.Paragraph3
                        patInsertList.Clear()
                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(28, False)
                        reqHwpCtrl.UtilHwp.InsertText(Space(6) + currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                    Case LawPartType.Paragraph4
                        patInsertList.Clear()
                        prevLawType = appliPara
                        Call CommonApply(reqHwpCtrl, currentLineText)
                        reqHwpCtrl.UtilHwp.ApplyStyle(29, False)
                        reqHwpCtrl.UtilHwp.InsertText(Space(8) + currentLineText.Trim())

                        reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                    Case Else
                        ' Other lines are either unnumbered continuations or carry an unformal
                        ' number pattern.
                        reqHwpCtrl.UtilHwp.GetPos(ctrlPos, ctrlLine, ctrlPara)
                        Dim illText As String = currentLineText.Trim()
                        Dim indexName As String = ""

                        Dim patFlag As SubIndexType = UnformalIndexParser.getUnformalIndexInfo(illText, indexName)
                        ' An unnumbered line takes the style of the level last seen. After a
                        ' SubTitle1 it gets style 24 with a 2-space indent, unlike the heading
                        ' itself. If prevLawType matches none of the cases, the line is left as it
                        ' is.
                        If patFlag Is Nothing Then
                            patInsertList.Clear()
                            Select Case prevLawType
                                Case LawPartType.SubTitle1  ' 편에 해당하는 경우
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(24, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(2) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                                Case LawPartType.SubTitle2
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(25, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(0) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                                Case LawPartType.Paragraph1
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(26, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(2) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                                Case LawPartType.Paragraph2
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(27, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(4) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                                Case LawPartType.Paragraph3
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(28, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(6) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                                Case LawPartType.Paragraph4
                                    Call CommonApply(reqHwpCtrl, currentLineText)
                                    reqHwpCtrl.UtilHwp.ApplyStyle(29, False)
                                    reqHwpCtrl.UtilHwp.InsertText(Space(8) + currentLineText.Trim())
                                    reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)
                            End Select
                            ' Leaves the outer Select, so the pattern lookup below never runs with
                            ' a Nothing patFlag.
                            Exit Select
                        End If
                        reqHwpCtrl.UtilHwp.GetPos(ctrlPos, ctrlLine, ctrlPara)

                        ' A pattern seen earlier in the current run keeps its first level. For
                        ' example, if a pattern first met after a Paragraph1 line was mapped to
                        ' Paragraph2, a later line with that pattern gets style 27 and 4 spaces
                        ' again, even when prevLawType has changed meanwhile.
                        If patInsertList.ContainsKey(patFlag.Name) Then
                            For Each keypair As KeyValuePair(Of String, LawPartType) In patInsertList
                                If keypair.Key.ToString() = patFlag.Name Then
                                    currentNumberType = CType(keypair.Value, LawPartType)
                                End If
                            Next

                        Else
                            'Save To At Dictonary
                            Dim keyArray As Array = [Enum].GetValues(GetType(LawPartType)).Cast(Of LawPartType)().Distinct().ToArray()
                            ' A new numbering pattern nests one level below prevLawType. The
                            ' array holds each value once (names of one level share it), so the
                            ' index is the enum value plus one, the next level. If prevLawType is
                            ' the last member, the index falls outside the array.
                            currentNumberType = CType(keyArray(UtilString.toInt(CStr(prevLawType + 1))), LawPartType)

                            ' Records the level chosen for this pattern so that later lines with
                            ' the same pattern reuse it.
                            patInsertList.Add(patFlag.Name, currentNumberType)
                        End If

                        '동일하면 직전 번호 다음번호를, 상이하면 상위번호 다음번호를 지정
                        Select Case currentNumberType
                            ' Only levels SubTitle2 through Paragraph4 are styled. If the mapping
                            ' yields SubTitle1 or another value, the line is left as it is and
                            ' prevLawType stays unchanged.
                            Case LawPartType.SubTitle2
                                Call CommonApply(reqHwpCtrl, currentLineText)
                                reqHwpCtrl.UtilHwp.ApplyStyle(25, False)
                                reqHwpCtrl.UtilHwp.InsertText(Space(0) + currentLineText.Trim())
                                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                                ' The level just applied becomes the base for the next new pattern
                                ' and for following unnumbered lines.
                                prevLawType = currentNumberType

                            Case LawPartType.Paragraph1
                                Call CommonApply(reqHwpCtrl, currentLineText)
                                reqHwpCtrl.UtilHwp.ApplyStyle(26, False)
                                reqHwpCtrl.UtilHwp.InsertText(Space(2) + currentLineText.Trim())
                                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                                prevLawType = currentNumberType

                            Case LawPartType.Paragraph2
                                Call CommonApply(reqHwpCtrl, currentLineText)
                                reqHwpCtrl.UtilHwp.ApplyStyle(27, False)
                                reqHwpCtrl.UtilHwp.InsertText(Space(4) + currentLineText.Trim())
                                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                                prevLawType = currentNumberType
                            Case LawPartType.Paragraph3
                                Call CommonApply(reqHwpCtrl, currentLineText)
                                reqHwpCtrl.UtilHwp.ApplyStyle(28, False)
                                reqHwpCtrl.UtilHwp.InsertText(Space(6) + currentLineText.Trim())
                                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                                prevLawType = currentNumberType
                            Case LawPartType.Paragraph4
                                Call CommonApply(reqHwpCtrl, currentLineText)
                                reqHwpCtrl.UtilHwp.ApplyStyle(29, False)
                                reqHwpCtrl.UtilHwp.InsertText(Space(8) + currentLineText.Trim())
                                reqHwpCtrl.UtilHwp.SetPos(ctrlPos, ctrlLine, ctrlPara)

                                prevLawType = currentNumberType
                        End Select

                End Select

            End If

ContinueMacroAutomation:


            ' The GetPos values written into beforeTotalLine, topLine and prevPosVPara are
            ' discarded: topLine is overwritten at once with the line recorded before this step.
            reqHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveEndOfLine, 0, 0)
            reqHwpCtrl.UtilHwp.GetPos(beforeTotalLine, topLine, prevPosVPara)

            topLine = posLine
            Call reqHwpCtrl.UtilHwp.GetPos(posPos, posLine, posVPara)

        End While

        ' Applied once after the pass, with the font constant and the arguments given here.
        Call reqHwpCtrl.UtilHwp.hwpCtrlSetFontFace(ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 0, True, "")

        ' 페이지 설정
        nOriTopDifference = 7087
        ' These fixed margins and offsets replace whatever the document had; the final -1L
        ' argument is passed through as it stands.
        nOriLeftDifference = 7087
        nOriRightDifference = 4535
        nOriBottomDifference = 4535
        nOriLeftBindingOffset = 3600
        nOriTopBindingOffset = 3600
        nOriHeaderOffset = 59528
        nOriFooterOffset = 84189

        reqHwpCtrl.UtilHwp.setPageSizeInfo(nPaperDirection, nOriTopDifference, nOriLeftDifference, nOriRightDifference, nOriBottomDifference, nOriLeftBindingOffset, nOriTopBindingOffset, nOriHeaderOffset, nOriFooterOffset, -1L)

    End Sub
#End Region

#Region "개정문 내부 실행 함수"

    ''' <summary>
    ''' Selects the current paragraph from its start to its end and copies the selected text into
    ''' sText. Because sText is ByRef, the caller's currentLineText becomes the block text, and the
    ''' caller's next ApplyStyle and InsertText work on that selection.
    ''' </summary>
    Private Sub CommonApply(ByRef HwpCtl As LEHwpEdit, ByRef sText As String)

        HwpCtl.UtilHwp.MoveParaBegin()
        HwpCtl.UtilHwp.HwpRun("Select")
        HwpCtl.UtilHwp.MoveParaEnd()

        HwpCtl.UtilHwp.GetTextBlock(sText)

    End Sub


#End Region


#Region "법령코멘트 - 일단 사용하지 않음"
    ''' <summary>
    ''' The body has no Return, so it yields the Boolean default, False, for any arguments.
    ''' </summary>
    Friend Overrides Function updateStyle(ByRef HwpCtl As LEHwpEdit, Optional ByVal indexType As LawPartType = Nothing, Optional ByVal styleType As LawEditor.FrameWork.Com.ContextStyleType = Nothing) As Boolean
    End Function


    ''' <summary>
    ''' 스타일 적용 여부
    ''' </summary>
    ''' <param name="HwpCtl">한글 컨트롤</param>
    ''' <param name="inText">스타일을 반영할 텍스트</param>
    ''' <param name="styleType">스타일 반영할 문단 타입(참조 타입 : bodyNumberType, titleNumberType</param>
    ''' <returns>적용 성공 여부</returns>
    ''' <remarks></remarks>
    Friend Overrides Function insertText(ByRef HwpCtl As LEHwpEdit, ByVal inText As String, Optional ByVal styleType As LawEditor.FrameWork.Com.ContextStyleType = Nothing) As Boolean
        ' Reports failure for every input without touching the control.
        Return False

    End Function

#End Region


    ''' <summary>
    ''' The body has no Return and so yields False; no numbering is changed.
    ''' </summary>
    Friend Overrides Function updateNumberOrder(ByRef bodyHwpCtrl As LEHwpEdit) As Boolean
    End Function
End Class
