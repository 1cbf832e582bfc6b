' Builds HWP document strings for a law. LawWriteBODY pastes the existing body into a template and
' adds a title line when needed, a right-aligned "[시행 ...]" header and revision history lines.
' LawWriteREV joins the detail document with the revision command document, keeping only what
' comes before the revision document's first "[별표" or "[서식" heading. Each method reads its source
' into one LEHwpEdit, builds into another and disposes both in Finally. reformHwpDoc, called by
' LawWriteREV, trims blank paragraphs from both ends. Thread interrupt and abort exceptions are
' swallowed and the value held before the failure is returned; other exceptions propagate.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Partial Public Class LawPGUtilComWork


#Region " 문서 생성 "

    ''' <summary>
    ''' 문서를 생성한다.
    ''' </summary>
    ''' <param name="lawData"></param>
    ''' <param name="sData"></param>
    ''' <param name="currentDateStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LawWriteBODY(ByVal lawData As View.LawViewMainLawData, _
                                  ByVal sData As String, Optional ByVal currentDateStr As String = "") As String

        '기존 데이타 불러오기
        Dim lawHwp As String = sData

        ' Nothing or empty input is returned as is; an all-whitespace body is returned too,
        ' because Exit Try leaves lawHwp at sData.
        If Not sData Is Nothing And sData <> "" Then

            Dim strPara As String = ""
            Dim outHwp As New FrameWork.HwpControl.LEHwpEdit
            Dim inHwp As New LEHwpEdit

            Try

                ' Loaded here only to test for visible text before the template is opened.
                inHwp.UtilHwp.SetData(sData, False)

                Dim strLawHwp As String = inHwp.UtilHwp.GetText
                If UtilString.TrimAll(strLawHwp) = "" Then
                    Exit Try
                End If
                ' The output starts from the COM_TMPT_02 template in the document folder, and the
                ' body is pasted into it below.
                outHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_02))

                ' Reloaded so the DeleteCrLf calls at the position from MovePos(2) work on the
                ' unmodified body.
                inHwp.UtilHwp.SetData(sData, False)
                inHwp.UtilHwp.MovePos(2)
                inHwp.UtilHwp.DeleteCrLf()
                inHwp.UtilHwp.DeleteCrLf(0, False)

                inHwp.UtilHwp.GetTextPara(strPara)


                ' A body whose first paragraph opens like "제1조" gets no title; anything else,
                ' including a blank first paragraph, gets the law name and a paragraph break at
                ' the top of the output.
                If strPara.Trim.Length = 0 OrElse (Not strPara.Trim.StartsWith("제1")) Then
                    outHwp.UtilHwp.MovePos(2)
                    outHwp.UtilHwp.InsertText(lawData.LawName)
                    outHwp.UtilHwp.InsertEnter(True)
                End If

                ' The whole cleaned body goes through the clipboard and is pasted after a new line
                ' in the output.
                inHwp.UtilHwp.SelectAll()
                inHwp.UtilHwp.Copy()
                outHwp.UtilHwp.InsertText(vbCrLf)
                outHwp.UtilHwp.Paste()
                outHwp.UtilHwp.MovePos(2)

                outHwp.UtilHwp.SelectBlock(0, 0, 1, 0)
                outHwp.UtilHwp.Delete()

                outHwp.UtilHwp.MovePos(3)

                ''******************************************************************************
                ''개정이력 추가
                ''******************************************************************************
                Dim contRev As String = ""
                ' With a date, only LAW_REV rows whose Val6 equals that date as yyyyMMdd are kept,
                ' ordered by Val1; without one, all rows are ordered by Val6 then Val1.
                Dim dtRev As DataTable = lawData.LawViewLawDataList(LawViewDataListType.LAW_REV)
                Dim drl() As DataRow
                If Not String.IsNullOrEmpty(currentDateStr) Then
                    Dim dtConvert As DateTime = makeDateFormat(currentDateStr)
                    Dim strDateVal As String = dtConvert.ToString("yyyyMMdd")
                    drl = dtRev.Select("Val6 = '" & strDateVal & "'", "Val1 ASC")
                Else
                    drl = dtRev.Select("", "Val6 ASC, Val1 ASC")
                End If
                If drl.Length > 0 Then
                    Dim dr As DataRow
                    ' Each row adds one line made of its third and fourth columns joined by ", ",
                    ' with lines separated by CrLf; no rows leaves contRev empty and skips the
                    ' history block.
                    For Each dr In drl
                        If contRev.Length > 0 Then
                            contRev &= vbCrLf
                        End If
                        contRev = contRev & dr(2) & ", " & dr(3)
                    Next
                End If

                contRev = UtilString.NTrim(contRev)

                outHwp.UtilHwp.MovePos(2)
                outHwp.UtilHwp.MoveParaBegin()


                ' The paragraph at the cursor gets style 11, black, 12-point HYGodic.
                outHwp.UtilHwp.SelectPara()
                outHwp.UtilHwp.ApplyStyle(11)
                outHwp.UtilHwp.setFontColor(RGB(0, 0, 0))
                outHwp.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC)

                Dim strANCDate As String
                ' The "yyyy. M. d." format writes month and day without leading zeros.
                Dim dtANCDate As DateTime = makeDateFormat(lawData.LawANCDate)
                strANCDate = dtANCDate.ToString("yyyy. M. d.")

                Dim strCurrentDate As String
                Dim dtCurrentDate As DateTime = makeDateFormat(currentDateStr)
                strCurrentDate = dtCurrentDate.ToString("yyyy. M. d.")

                Dim strLawNameGubun As String = UtilContents.getLawSubTypeFullDesc(lawData.LawType, lawData.LawCPTOFINM, lawData.LawLawTypeEtcName)

                Dim strAnc As String = UtilString.NTrim(lawData.LawANCNO)
                ' The promulgation number is normalized, so "제00123호" becomes "00123", then "123",
                ' then "제123호"; an empty or all-zero number ends as "제호".
                strAnc = strAnc.Replace("제", "").Replace("호", "")

                Do While True
                    ' Each pass drops one leading zero, and the loop ends at the first non-zero
                    ' character or when the string is empty.
                    If strAnc.StartsWith("0") Then
                        strAnc = strAnc.Substring(1, strAnc.Length - 1)
                    Else
                        Exit Do
                    End If

                Loop
                strAnc = "제" & strAnc & "호"

                Dim LawRevTypeArray As Array = System.Enum.GetValues(GetType(LawRevType))
                ' The stored revision type is the enum value itself: GetValues holds every other name
                ' of a value too, so a position in it would name another type.
                Dim intRevCnt As LawRevType = CType(UtilString.toInt(lawData.LawRevType), LawRevType)
                ' REV_0 gives an empty revision label, so the header then ends in ", ]"; other
                ' values are looked up as REV_CNT text.
                Dim strRevType As String = IIf(intRevCnt = LawRevType.REV_0, "", UtilLawTypeNameCode.GetLawTypeData(intRevCnt, LawTypeDataUtil.TypeStringType.REV_CNT, True))

                ' Header form: "[시행 <date>] [<type> 제N호, <promulgation date>, <revision label>]".
                Dim outHeadAdd As String = "[시행 " & strCurrentDate & "] [" & strLawNameGubun & " " & strAnc & ", " & strANCDate & ", " & strRevType & "]"
                outHwp.UtilHwp.MoveParaEnd()

                ' The header gets its own new paragraph after the title, styled 12, blue, right
                ' aligned, 10-point ShinMyungjo.
                outHwp.UtilHwp.InsertEnter(True)
                outHwp.UtilHwp.InsertText(outHeadAdd)
                outHwp.UtilHwp.MoveParaBegin()
                outHwp.UtilHwp.SelectPara()
                outHwp.UtilHwp.ApplyStyle(12)
                outHwp.UtilHwp.setFontColor(RGB(0, 0, 255))
                outHwp.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Right)
                outHwp.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO)

                ' History is added only when non-blank text remains; the two breaks leave an empty
                ' paragraph before it, and it is set in black and justified.
                If Not contRev Is Nothing AndAlso contRev.Trim.Length > 0 Then

                    '2012-11-27 문서의 경우 12->13으로 변경됨.
                    outHwp.UtilHwp.MoveParaEnd()
                    outHwp.UtilHwp.InsertEnter(True)
                    outHwp.UtilHwp.InsertEnter(True)

                    outHwp.UtilHwp.ApplyStyle(13)
                    outHwp.UtilHwp.setFontColor(RGB(0, 0, 0))
                    outHwp.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Justify)
                    outHwp.UtilHwp.InsertText(UtilString.NTrim(contRev, True))
                End If

                ' After the header block a break is added, DeleteCrLf runs on the next paragraph
                ' and alignment is set back to left for what follows.
                outHwp.UtilHwp.MoveParaEnd()
                outHwp.UtilHwp.InsertEnter(True)
                outHwp.UtilHwp.MoveNextPara()
                outHwp.UtilHwp.DeleteCrLf(0, False)

                outHwp.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Left)

                ' One more paragraph break is appended at the end of the document before the
                ' cursor returns via MovePos(2).
                outHwp.UtilHwp.MovePos(3)
                outHwp.UtilHwp.MoveParaEnd()
                outHwp.UtilHwp.InsertEnter(True)

                outHwp.UtilHwp.MovePos(2)

                ' Tags are corrected on the finished output before GetData serializes it; lawHwp
                ' is replaced only here, so a swallowed thread exception leaves sData as the
                ' result.
                textCorrUtil.correctRevisionHistoryTags(outHwp)
                lawHwp = outHwp.UtilHwp.GetData()

            Catch tie As System.Threading.ThreadInterruptedException
            Catch tae As System.Threading.ThreadAbortException
            Catch ex As Exception
                ' Other exceptions propagate after Finally has disposed both controls.
                Throw ex
            Finally
                ' Runs on every path, including the Exit Try for a blank body.
                outHwp.Dispose()
                inHwp.Dispose()
            End Try
        End If

        Return lawHwp

    End Function

    ''' <summary>
    ''' 문서를 생성한다.
    ''' </summary>
    ''' <param name="lawData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LawWriteREV(ByVal lawData As View.LawViewMainLawData) As String

        ' Replaced by the output's GetData at the end; it keeps hwpData only when a thread
        ' interrupt or abort is swallowed before that.
        Dim hwpResult As String = ""

        Dim outHwp As New LEHwpEdit
        Dim inHwp As New LEHwpEdit

        Try
            ' The ALL_VIEW detail document is the base; when present it is loaded into outHwp and
            ' trimmed of blank paragraphs at both ends.
            Dim hwpData As String = lawData.LawViewLawSubUtil(LawViewType.ALL_VIEW).GetLawData().LawViewHwpData(LawWorkDetType.DETAIL).HwpData
            hwpResult = hwpData
            If Not hwpData Is Nothing And hwpData <> "" Then
                outHwp.UtilHwp.SetData(hwpData)

                '문서 정리
                reformHwpDoc(outHwp)
            End If


            ' The revision command document is appended only when it has visible text.
            Dim revData As String = lawData.LawViewLawSubUtil(LawViewType.ALL_VIEW).GetLawData().LawViewHwpDataRevisionCommand.HwpData
            If Not revData Is Nothing And revData <> "" Then

                inHwp.UtilHwp.SetData(revData)
                Dim strText As String = inHwp.UtilHwp.GetText()
                Dim trimText As String = UtilString.TrimAll(strText)

                If trimText.Length > 0 Then

                    Dim lineText As String = ""
                    Dim nLineBegin, nColBegin, nPara As Integer
                    ' nColBegin takes the second GetPos value at the MovePos(3) position and
                    ' tbLineBegin the same value at the start of the paragraph reached from
                    ' MovePos(2); the loop walks between them.
                    inHwp.UtilHwp.MovePos(3)
                    inHwp.UtilHwp.GetPos(nPara, nColBegin, nLineBegin)
                    inHwp.UtilHwp.MovePos(2)
                    inHwp.UtilHwp.MoveParaBegin()
                    Dim tbLineBegin, tbLineFromEnd As Integer
                    inHwp.UtilHwp.GetPos(nPara, tbLineBegin, nLineBegin)
                    Dim strTableTitle As String
                    Dim tbLineEnd, curLine As Integer
                    Dim tbParaEnd As Integer

                    ' Each pass reads the current paragraph and saves its position in tbParaEnd,
                    ' tbLineEnd and tbLineFromEnd, then restores it after any detour into a table.
                    For curLine = tbLineBegin To nColBegin
                        lineText = ""
                        inHwp.UtilHwp.MoveParaBegin()
                        inHwp.UtilHwp.GetTextPara(lineText)
                        inHwp.UtilHwp.GetPos(tbParaEnd, tbLineEnd, tbLineFromEnd)
                        lineText = UtilString.TrimAll(lineText)

                        ' A blank paragraph holding a table is judged by the table title text read
                        ' after MovePos(20) and MovePos(104), so a table titled "[별표..." also
                        ' counts as a heading.
                        If lineText = "" Then
                            If inHwp.UtilHwp.hasTableObjectInLine(curLine) Then
                                inHwp.UtilHwp.MovePos(20) ' To Table Title
                                inHwp.UtilHwp.MovePos(104)
                                strTableTitle = ""
                                inHwp.UtilHwp.GetTextPara(strTableTitle)
                                If strTableTitle <> "" Then
                                    lineText = UtilString.TrimAll(strTableTitle)
                                End If
                            End If
                        End If

                        inHwp.UtilHwp.SetPos(tbParaEnd, tbLineEnd, tbLineFromEnd)

                        ' At the first heading starting with "[별표" or "[서식", the block from
                        ' tbLineBegin to curLine - 1 is taken with GetData(True) and loaded back,
                        ' dropping that heading and everything after it.
                        If lineText.StartsWith("[별표") OrElse lineText.StartsWith("[서식") Then
                            inHwp.UtilHwp.SelectBlock(tbLineBegin, curLine - 1)
                            Dim hwpTable As String = inHwp.UtilHwp.GetData(True)
                            inHwp.UtilHwp.SetData(hwpTable)
                            Exit For
                        End If

                        ' Without a match the cursor moves on one paragraph; if nothing matches,
                        ' the document stays whole.
                        inHwp.UtilHwp.MoveNextPara()

                    Next

                    '문서 정리
                    reformHwpDoc(inHwp)

                    ' The trimmed revision document is inserted at the MovePos(3) position of the
                    ' output, after the detail document.
                    revData = inHwp.UtilHwp.GetData()

                    outHwp.UtilHwp.MovePos(3)
                    outHwp.UtilHwp.InsertData(revData)
                End If
            End If

            ' Runs over "ALL" with black and white on the output whether or not either part was
            ' present.
            outHwp.UtilHwp.rollOverSelection("ALL", RGB(0, 0, 0), RGB(255, 255, 255), False, False)
            hwpResult = outHwp.UtilHwp.GetData

        Catch tie As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            outHwp.Dispose()
            inHwp.Dispose()
        End Try

        Return hwpResult
    End Function

#End Region

    ''' <summary>
    ''' Hwp문서 끝, 첫 엔터 제거
    ''' </summary>
    ''' <param name="editHwpCtrl"></param>
    ''' <param name="bLastEnter"></param>
    ''' <remarks></remarks>
    Private Sub reformHwpDoc(ByRef editHwpCtrl As FrameWork.HwpControl.LEHwpEdit, Optional ByVal bLastEnter As Boolean = True)
        Dim text As String
        text = editHwpCtrl.UtilHwp.GetText
        ' A document without visible text is left unchanged and gets no trailing break.
        If UtilString.TrimAll(text).Length = 0 Then
            Exit Sub
        End If

        Dim strPara As String = ""
        Dim nStartPoint, nLine, nPara, nEndPoint As Integer
        Dim nFirstLine As Integer
        ' nPara takes the second GetPos value at the MovePos(3) position and nStartPoint the same
        ' value at the start of the paragraph reached from MovePos(2); both scans run between
        ' them.
        editHwpCtrl.UtilHwp.MovePos(3)
        editHwpCtrl.UtilHwp.GetPos(nLine, nPara, nEndPoint)
        editHwpCtrl.UtilHwp.MovePos(2)
        editHwpCtrl.UtilHwp.MoveParaBegin()
        editHwpCtrl.UtilHwp.GetPos(nLine, nStartPoint, nEndPoint)

        Dim nChkLine As Integer
        ' Forward scan: nFirstLine becomes the first index with non-blank text and stays 0 if none
        ' is found.
        For nChkLine = nStartPoint To nPara
            editHwpCtrl.UtilHwp.SetPos(nLine, nChkLine, nEndPoint)
            editHwpCtrl.UtilHwp.GetTextPara(strPara)
            If UtilString.TrimAll(strPara).Length > 0 Then
                nFirstLine = nChkLine
                Exit For
            End If
        Next

        Dim nOrgEndPoint As Integer = nPara
        ' Backward scan from the original end: nPara becomes the last non-blank index, or keeps
        ' the end value if none is found.
        For nChkLine = nOrgEndPoint To nStartPoint Step -1
            editHwpCtrl.UtilHwp.SetPos(0, nChkLine, 0)
            editHwpCtrl.UtilHwp.GetTextPara(strPara)
            If UtilString.TrimAll(strPara).Length > 0 Then
                nPara = nChkLine
                Exit For
            End If
        Next

        ' The document is replaced by the span from nFirstLine to nPara, so for paragraphs 0 to 5
        ' with 0, 1 and 5 blank, paragraphs 2 through 4 remain.
        editHwpCtrl.UtilHwp.SelectBlock(nFirstLine, nPara)
        Dim sData As String = editHwpCtrl.UtilHwp.GetData(True)

        editHwpCtrl.UtilHwp.SetData(sData)

        ' By default one paragraph break follows the trimmed content; passing False leaves the
        ' last kept paragraph at the end.
        If bLastEnter = True Then
            editHwpCtrl.UtilHwp.MovePos(3)
            editHwpCtrl.UtilHwp.MoveParaEnd()
            editHwpCtrl.UtilHwp.InsertEnter(True)
        End If
    End Sub
End Class
