' Cuts the addendum (부칙) section out of HWP law documents and rebuilds it with a generated header
' and history text. It also collects separate-table (별표) entries from revision command lines.
' Every method works on a temporary LEHwpEdit document that is filled with SetData or Open, edited
' by position, and read back with GetData. The results are stored on a LawViewMainLawData, either
' in its LawViewHwpData slots or through LawDataAdd. In each method, thread interrupt and abort
' exceptions are swallowed and any other exception is rethrown.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class LawPGUtilComWork

#Region "별표, 부칙 표 - DataTable"

#Region "별표"
    ''' <summary>
    ''' Turns one revision command line into entries of the workspace's separate-table list: a table
    ''' command adds a new named entry, and a GWAN command appends its text to the entry added last.
    ''' </summary>
    Private Sub parseAdOtherLaw(ByVal inputStr As String, ByVal workspaceDataList As LawViewMainList)
        Try
            Dim lawOtherList As List(Of LawViewMainLawData)
            ' The list is created and attached to the workspace on first use, so later calls
            ' append to the same instance.
            lawOtherList = workspaceDataList.LawViewMainDataListTabeob
            If lawOtherList Is Nothing Then
                lawOtherList = New List(Of LawViewMainLawData)
                workspaceDataList.LawViewMainDataListTabeob = lawOtherList
            End If

            ' Looks for an article reference such as 제3조(목적) anywhere in the raw line.
            Dim adStr As String = UtilString.RegExpReturnSubMatch("제\d+?조\([\w|\s]+?\)", inputStr)

            ' Once the list has at least one entry, a line that cites an article is left alone and
            ' the method returns without adding or changing anything.
            If lawOtherList.Count > 0 And adStr.Length > 0 Then
                inputStr = "STEP:SKIP"
                Exit Sub
            End If
            Dim cmdStr As String
            ' Keeps only the text after the first closing parenthesis, left-trimmed, or the whole
            ' line when it has none, and then removes line breaks; this is the command text that
            ' is classified and stored.
            cmdStr = RemoveCrLf(CType(IIf(inputStr.Contains(")"), LTrim(inputStr.Substring(inputStr.IndexOf(")") + 1)), inputStr), String))

            Dim detector As New Biz.Structure.RevCommandParser
            Select Case detector.getCommandType(cmdStr)
                Case RevCommandDescType.TABELOB
                    ' The lookahead takes the word-and-space run that stops right before a space
                    ' followed by the PartRev tail text, so the tail itself is not part of the
                    ' name.
                    Dim tabeobRgx As String = "[\w|\s]+?(?= " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev & ")"
                    Dim tabeobNo As String = UtilString.RegExpReturnSubMatch(tabeobRgx, cmdStr)
                    ' Fallback for names the regex cannot capture: when a 「 appears after position
                    ' 0 and the tail text also appears, the span from 「 up to the tail becomes the
                    ' name.
                    If tabeobNo = "" AndAlso cmdStr.IndexOf("「") > 0 AndAlso cmdStr.IndexOf(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev) > 0 Then
                        tabeobNo = cmdStr.Substring(0, cmdStr.IndexOf(RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev))
                        tabeobNo = tabeobNo.Substring(tabeobNo.IndexOf("「"))
                    End If
                    ' The corner brackets are stripped so that names compare equal whether or not
                    ' they were quoted.
                    tabeobNo = Trim(tabeobNo.Replace("「", "").Replace("」", ""))
                    If tabeobNo <> "" Then
                        Dim isEx As Boolean = False
                        For Each subLaw As LawViewMainLawData In lawOtherList
                            ' Names are compared after trimming, so the same table named twice
                            ' yields only one entry.
                            If subLaw.LawName.Trim.Equals(tabeobNo.Trim) Then
                                isEx = True
                                Exit For
                            End If
                        Next
                        If isEx = False Then
                            Dim addTbOB As New LawViewMainLawData
                            addTbOB.LawName = tabeobNo
                            ' The entry is registered with body label 본문1 before its HWP content
                            ' exists.
                            addTbOB.LawViewLawSubUtil().LawDataAdd(tabeobNo, "본문1")
                            Using utilHwp As New LEHwpEdit
                                Try
                                    ' The new entry's DOC_ORIGIN_MODIFY content is a fresh
                                    ' document holding only the name followed by the tail text.
                                    utilHwp.UtilHwp.InsertText(tabeobNo & " " & RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev)
                                    addTbOB.LawViewLawSubUtil().GetLawData().LawViewHwpData(LawWorkDetType.DOC_ORIGIN_MODIFY).HwpData = utilHwp.UtilHwp.GetData(False)
                                    ' The entry is added only after its HWP data has been built,
                                    ' so a failed HWP step leaves the list unchanged.
                                    lawOtherList.Add(addTbOB)
                                Catch ex As Threading.ThreadInterruptedException
                                Catch ex As Threading.ThreadAbortException
                                Catch ex As Exception
                                    Throw ex
                                End Try
                            End Using
                        End If
                    End If
                ' Continuation lines always go to the last entry in the list, so a GWAN line must
                ' follow the table line it belongs to.
                Case RevCommandDescType.GWAN
                    If lawOtherList.Count > 0 Then
                        Dim oneTbOB As LawViewMainLawData = lawOtherList(lawOtherList.Count - 1)
                        If Not oneTbOB.LawViewLawSubUtil().GetLawData() Is Nothing Then
                            Dim hwpOriginData As String = oneTbOB.LawViewLawSubUtil().GetLawData().LawViewHwpData(LawWorkDetType.DOC_ORIGIN_MODIFY).HwpData
                            Using utilHwp As New LEHwpEdit
                                Try
                                    utilHwp.UtilHwp.SetData(hwpOriginData)
                                    ' The existing content is read back as plain text, the command
                                    ' is added on a new line, and the document is rewritten from
                                    ' that text, so any formatting the content had is not carried
                                    ' over.
                                    hwpOriginData = utilHwp.UtilHwp.GetText(False) & vbCrLf & cmdStr
                                    utilHwp.UtilHwp.Clear()
                                    utilHwp.UtilHwp.InsertText(hwpOriginData)
                                    oneTbOB.LawViewLawSubUtil().GetLawData().LawViewHwpData(LawWorkDetType.DOC_ORIGIN_MODIFY).HwpData = utilHwp.UtilHwp.GetData(False)
                                Catch ex As Threading.ThreadInterruptedException
                                Catch ex As Threading.ThreadAbortException
                                Catch ex As Exception
                                    Throw ex
                                End Try
                            End Using
                        End If
                    End If

            End Select
        Catch ex As Threading.ThreadInterruptedException
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the addendum document for a plan: it extracts the addendum block from the
    ''' promulgation text, puts a generated header and history lines above it, styles the result and
    ''' registers it under the label 부칙. It returns False when no block can be extracted.
    ''' </summary>
    Public Function updateAdHIstoryPlanContents(ByVal workViewData As LawViewMainLawData) As Boolean
        Dim tmpLawRevGwanPlan As String = workViewData.LawName
        Dim tmpLawANCNO As String = workViewData.LawANCNO
        Dim tmpLawANCDate As String = workViewData.LawANCDate
        Dim adNewHwpData As String = ""

        Using orgHwpUtil As New LEHwpEdit
            Try
                ' 공포문 내용에서 부칙 입력을 요청할 때
                ' 문서 전체 데이터에서 부칙 내용을 잘라 주어야 한다.
                orgHwpUtil.UtilHwp.SetData(workViewData.LawViewLawSubUtil().GetLawData().LawViewHwpData(LawWorkDetType.DOC_PROMULGATION).HwpData)
                ' getPlanAdNewHwpData shows its own message and returns False when the document
                ' has no addendum; this method then stops without adding data.
                If Me.getPlanAdNewHwpData(orgHwpUtil.UtilHwp.GetData(), adNewHwpData) = False Then
                    Return False
                End If
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        If adNewHwpData = "" Then
            Return False
        End If

        If tmpLawANCDate.Length > 0 Then
            Dim tmpLawANCDateAD As DateTime = makeDateFormat(tmpLawANCDate)
            ' The notice date is rewritten as year, month and day, each followed by a period, with
            ' no leading zeros on month or day, ready for the <제…호, …> header.
            tmpLawANCDate = tmpLawANCDateAD.ToString("yyyy. M. d.")
        End If

        Using utilHwp As New LEHwpEdit
            Try
                Dim adLawStr As String = ""
                utilHwp.UtilHwp.SetData(adNewHwpData)


                If workViewData Is Nothing Then
                    utilHwp.UtilHwp.SetPos(0, 0, 0)
                    utilHwp.UtilHwp.deletePara()
                    adLawStr = "<제" & tmpLawANCNO & "호, " & tmpLawANCDate & ">"
                Else
                    Dim prevPara As String = ""
                    ' Paragraph 1 of the extracted block is read, and its text up to and including
                    ' the first period is kept; when the text has no period, the kept text is
                    ' empty.
                    utilHwp.UtilHwp.SetPos(0, 1, 0)
                    utilHwp.UtilHwp.GetTextPara(prevPara)
                    prevPara = prevPara.Substring(0, prevPara.IndexOf(".") + 1)
                    ' The block is replaced by an empty first paragraph followed by the kept text,
                    ' which frees paragraph 0 for the header.
                    utilHwp.UtilHwp.Clear()
                    utilHwp.UtilHwp.InsertEnter()
                    utilHwp.UtilHwp.InsertText(prevPara)
                    adLawStr = "(" & tmpLawRevGwanPlan & ") <제" & tmpLawANCNO & "호, " & tmpLawANCDate & ">"
                End If

                utilHwp.UtilHwp.SetPos(0, 0, 0)
                ' The header reads 부칙, then the law name in parentheses, then the notice number
                ' and date in angle brackets.
                utilHwp.UtilHwp.InsertText("부칙 " & adLawStr)
                ' Only the first two characters, the word 부칙, get the heading font.
                utilHwp.UtilHwp.SelectText(0, 0, 0, 2)
                utilHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True)

                Dim adLSID As String = ""
                If workViewData Is Nothing Then
                    adLSID = workViewData.LawLSID
                Else
                    adLSID = workViewData.LawLSID
                End If

                Dim adCreateUtil As New Util.Com.ADCreateUtil(workViewData)
                Dim adHistoryContents As String = adCreateUtil.getADHistoryContents()
                ' A new empty paragraph is opened at the top and the history text is written into
                ' it, so the history lines end up above the header.
                utilHwp.UtilHwp.SetPos(0, 0, 0)
                utilHwp.UtilHwp.InsertEnter()
                utilHwp.UtilHwp.SetPos(0, 0, 0)
                utilHwp.UtilHwp.InsertText(adHistoryContents)

                ' 스타일 적용
                Dim adTotalData = Biz.Structure.LawUtil.LawAdStyle(utilHwp.UtilHwp.GetData(), LawWorkDetType.DOC_ADD_NEW, adLSID, True)
                workViewData.LawViewLawSubUtil(LawViewType.DOCUMENT).LawDataAdd("", "부칙", True, adTotalData)
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Plain-document variant: it builds the history lines from a template and styles them. It
    ''' stores them as both the 부칙 data and the promulgation text, then appends the given addendum
    ''' block and stores the full result as DOC_ADD_NEW. It returns True unless an exception other
    ''' than a thread interrupt or abort is raised.
    ''' </summary>
    Public Function updateAdHIstoryPlainContents(ByVal workspaceDataList As LawViewMainList, ByVal workViewData As LawViewMainLawData, _
                                                 ByVal adNewHwpData As String) As Boolean

        Using utilHwp As New LEHwpEdit
            Try
                ' Starts from the shared template file in the document folder instead of an empty
                ' document.
                utilHwp.UtilHwp.Open(UtilFolder.GetDocFolder & "\" & FrameWork.Resource.RFiles.COM_TMPT_01)

                Dim adCreateUtil As New Util.Com.ADCreateUtil(workViewData)
                Dim adHistoryContents As String = adCreateUtil.getADHistoryContents()
                utilHwp.UtilHwp.InsertText(adHistoryContents)


                Dim resutLawParserListDetail As New Biz.Structure.StyleLawADImpl(workspaceDataList, LawViewType.DOCUMENT, LawWorkDetType.DOC_PROMULGATION, OutDocumentType.RESVIEW_COMPARE)
                utilHwp.UtilHwp.SetData(CType(resutLawParserListDetail, Biz.Structure.IDocumentStyle).onStyleHwp(utilHwp.UtilHwp.GetData(), LawWorkDetType.DOC_PROMULGATION))

                ' 스타일 적용
                workViewData.LawViewLawSubUtil(LawViewType.DOCUMENT).LawDataAdd("", "부칙", True, utilHwp.UtilHwp.GetData())
                ' 공포문 내에 부칙 내용 입력. 플레인 문서는 부칙내용이 공포문에 존재한다.
                workViewData.LawViewLawSubUtil(LawViewType.DOCUMENT).GetLawData().LawViewHwpData(LawWorkDetType.DOC_PROMULGATION).HwpData = utilHwp.UtilHwp.GetData(False)

                ' 마지막 줄의 데이터가 문자열, 개체가 있는 경우 한줄 띄운다.
                utilHwp.UtilHwp.MoveFileEnd()
                ' When the last paragraph has text or an object, it is closed with an extra line
                ' break so the blank line below is really empty.
                If utilHwp.UtilHwp.GetParaText().Trim.Length > 0 OrElse utilHwp.UtilHwp.hasObjectInLine() Then
                    utilHwp.UtilHwp.MoveParaEnd()
                    utilHwp.UtilHwp.InsertText(vbCrLf)
                End If

                ' 한줄 띄운 뒤 부칙 내용 붙여넣기
                utilHwp.UtilHwp.InsertText(vbCrLf)

                utilHwp.UtilHwp.appendHwpData(adNewHwpData)
                ' DOC_ADD_NEW holds the history text, a blank line and then the pasted addendum
                ' block.
                workViewData.LawViewLawSubUtil(LawViewType.DOCUMENT).GetLawData().LawViewHwpData(LawWorkDetType.DOC_ADD_NEW).HwpData = utilHwp.UtilHwp.GetData()

            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Finds the addendum block in a plan document and returns it as HWP data through adNewHwpData.
    ''' It also reports the first and last paragraph, the addendum paragraph and the stop paragraph
    ''' before 개정이유 through the ByRef arguments. It returns False, after showing a message, when no
    ''' addendum is found.
    ''' </summary>
    Public Function getPlanAdNewHwpData(ByVal planHwpData As String, Optional ByRef adNewHwpData As String = Nothing, Optional ByRef adPara As Integer = 0,
                                        Optional ByRef stPara As Integer = 0, Optional ByRef edPara As Integer = 0, Optional ByRef revReasonPara As Integer = 0)
        ' 부칙++****
        Using hwpUtil As New LEHwpEdit
            Try
                hwpUtil.UtilHwp.SetData(planHwpData)
                hwpUtil.UtilHwp.MovePos(2)
                ' stPara and edPara record the paragraph numbers at the start and end of the
                ' document; later positions are clamped to edPara.
                hwpUtil.UtilHwp.GetPos(0, stPara, 0)
                hwpUtil.UtilHwp.MovePos(3)  ' MOVE_END_OF_FILE
                hwpUtil.UtilHwp.GetPos(0, edPara, 0)

                ' 부칙이 있는 위치를 찾는다.(문자열, 개체 모두 같은 위치를 구한다.)
                ' 부칙이 없을 경우에는 문서 마지막 위치의 값을 그대로 가지고 있다가
                ' 부칙 문자열일 경우는 부칙이 있는 위치
                ' 부칙 개체일 경우는 부칙이 있는 위치의 이전 줄을 이전 위치로 가진다.
                ' 결과 : 부칙이 없는 경우는 이전위치와 시작위치가 같다. 문자열, 개체인 경우는 서로 다르다.
                Dim adParaPrev As Integer = -1
                Dim setContext As New Biz.Structure.HwpRevisedCommand
                ' Asks for the PLAN_AD context positions; adPara is the addendum start, and
                ' adParaPrev is the end used for the selection block.
                setContext.getContPosHwp(hwpUtil, FrameWork.Com.RevionCommandContextType.PLAN_AD, adPara, adParaPrev)
                If adPara > edPara Then
                    adPara = edPara
                End If
                If adParaPrev > edPara Then
                    adParaPrev = edPara
                End If

                ' A start clamped to the last paragraph means the addendum was not found.
                If adPara = edPara Then
                    ' 부칙이 없다는 경고 메세지
                    MessageHelper.openMessageBox("공포문 문서에 부칙내용이 없습니다." & vbCrLf & "문서 내용을 확인해 주세요.")
                    Return False
                End If

                Dim adSearchPos As Integer = 0
                hwpUtil.UtilHwp.MovePos(2)   ' MOVE_DOC_BEGIN
                hwpUtil.UtilHwp.findText("개정이유", 2, 1)
                ' The caret position after the search gives the paragraph of 개정이유, and stepping
                ' back one makes the block end just above that heading.
                hwpUtil.UtilHwp.GetPos(adSearchPos, revReasonPara, 0)
                ' 부칙에서 개정이유 위치의 이전줄 블록 지정
                If revReasonPara > 0 Then revReasonPara -= 1

                ' When the search leaves paragraph 0, list indices 0 through 2000 are tried in
                ' turn, looking for a first paragraph whose trimmed text ends with 개정이유; the scan
                ' stops at index 2000.
                If revReasonPara = 0 Then
                    adSearchPos = 0
                    Dim adReasonContent As String = ""
                    While (True)
                        hwpUtil.UtilHwp.SetPos(adSearchPos, 0, 0)
                        hwpUtil.UtilHwp.GetTextPara(adReasonContent)
                        If adReasonContent.Trim.EndsWith("개정이유") Then
                            hwpUtil.UtilHwp.GetPos(adSearchPos, revReasonPara, 0)
                            Exit While
                        End If
                        If adSearchPos = 2000 Then
                            Exit While
                        End If
                        adSearchPos += 1
                    End While
                    ' When the heading was found in a list after index 0 and still reports
                    ' paragraph 0, the end of that parent list is used, minus one.
                    If adSearchPos <> 2000 And adSearchPos > 0 AndAlso revReasonPara = 0 Then
                        hwpUtil.UtilHwp.MovePos(26) ' MOVE_PARENT_LIST_END
                        hwpUtil.UtilHwp.GetPos(adSearchPos, revReasonPara, 0)
                        revReasonPara -= 1
                    End If
                End If
                ' 개정이유에 대한 위치 판단. 
                ' 1. 없을 경우 문서 마지막 줄 위치로 설정 : revReasonPara == 0
                ' 2. 부칙에 개정이유가 부칙내용보다 뒤에 따로 있을 경우 : revReasonPara == -1
                ' 부칙 페이지안에 개정이유가 존재할 경우 값을 그대로 설정한다.
                If revReasonPara = 0 Or revReasonPara = -1 Then
                    revReasonPara = edPara
                End If

                ' 부칙내용과 개정이유 사이의 문자열이 있을 경우 블럭지정을 개정이유 위 줄로 수정
                hwpUtil.UtilHwp.SelectBlock(adPara, CType(IIf(adParaPrev > revReasonPara, revReasonPara, adParaPrev), Integer))

                ' 새로운 부칙
                adNewHwpData = hwpUtil.UtilHwp.GetData(True)

            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Returns in adData only the addendum part of a document, from its 부칙 or 附則 header line up to
    ''' the paragraph before the PLAN_AD position. adData is an empty string when no header is
    ''' found.
    ''' </summary>
    Public Sub AdInLawPlanPCLoad(ByVal sData As String, Optional ByRef adData As String = Nothing)
        Using hwpUtil As New LEHwpEdit
            Try
                hwpUtil.UtilHwp.SetData(sData)

                ' 문서에서 부칙 시작위치를 찾는다.
                Dim startPara As Long
                Dim AdPara As Long
                Dim EndPara As Long
                Dim subPara As Long
                Dim endSubPara As Long

                hwpUtil.UtilHwp.MovePos(3)
                ' AdPara receives the paragraph number of the document end and is used as the
                ' upper bound of the scan.
                hwpUtil.UtilHwp.GetPos(EndPara, AdPara, subPara)


                hwpUtil.UtilHwp.MovePos(2)
                hwpUtil.UtilHwp.GetPos(startPara, endSubPara, subPara)
                Dim sppa As String = ""
                Dim adSPara As Long = -1
                Dim cond As Long = AdPara
                ' Reads paragraphs one at a time from the first to the last, moving the caret
                ' forward after each one; i therefore tracks the caret's paragraph.
                For i As Integer = endSubPara To AdPara

                    hwpUtil.UtilHwp.GetTextPara(sppa)
                    Dim tmpSppa As String = Trim(sppa)
                    ' A header matches when 부칙 or 附則 is followed by an optional parenthesized part
                    ' and then an angle-bracket part, as in 부칙 (법명) <제12호, …>; only the first
                    ' match counts.
                    Dim adSame As String = UtilString.RegExpReturnSubMatch("(附則|부칙)(\s*?\(.+?\))?\s*?<.+?>", tmpSppa)
                    If adSame.Length > 0 Then
                        adSPara = i
                        Exit For
                    End If
                    hwpUtil.UtilHwp.MoveNextPara()
                Next i
                hwpUtil.UtilHwp.MovePos(2)

                If adSPara <= -1 Then
                    adData = ""
                    Exit Sub
                End If

                ' 부칙 내용만 잘라서 반환한다.
                Dim setContext2 As New Biz.Structure.HwpRevisedCommand
                ' startPara and subPara are reused here to hold the PLAN_AD positions.
                setContext2.getContPosHwp(hwpUtil, FrameWork.Com.RevionCommandContextType.PLAN_AD, startPara, subPara)
                ' The PLAN_AD position ends the block only when it lies after the header;
                ' otherwise the block runs to the document end.
                If startPara > adSPara Then
                    cond = startPara
                End If
                ' The block stops one paragraph before its end point; for example, a header at 12
                ' with PLAN_AD at 30 selects 12 to 29.
                hwpUtil.UtilHwp.SelectBlock(adSPara, cond - 1)
                adData = hwpUtil.UtilHwp.GetData(True)

            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            End Try
        End Using
    End Sub
#End Region
#End Region

End Class
