' Corrects an HWP document string and returns the edited data. Check runs the 「 pass once, then
' repeats the 」 pass until it stops merging 시행령 or 시행규칙. CheckDaAndDot adds a missing period to
' paragraphs ending in 다, and TitleChk puts a law name at the top when the first paragraph is not
' a title. Each works on its own LEHwpEdit loaded from the string.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Public Class CheckSymbolUtil
    Public Function Check(ByVal sData As String, Optional ByVal viewLoading As Boolean = True) As String
        Dim checkSB As New CheckSymbolLeft
        sData = checkSB.Check(sData, viewLoading)
        Dim checkSB2 As New CheckSymbolRight
        sData = checkSB2.Check(sData, viewLoading)

        ' Each Check clears IsReCheck first, so this loop ends once a pass makes no merge.
        Do While checkSB2.IsReCheck
            sData = checkSB2.Check(sData, viewLoading)
        Loop

        Return sData
    End Function

    Private Function CheckDaAndDot(ByVal sData As String, Optional ByVal viewLoading As Boolean = True) As String
        Dim toPara As Integer
        Dim toPos As Integer
        Dim enPos As Integer
        Dim toLen As Integer

        Using reqHwpCtrl As New LEHwpEdit
            Try
                With reqHwpCtrl
                    .UtilHwp.SetData(sData, False)
                    .UtilHwp.MoveToEnd()
                    ' GetPos fills list, paragraph and character, so toPos holds the list and
                    ' enPos the last paragraph index; toPara starts at 0 and tracks the current
                    ' paragraph.
                    .UtilHwp.GetPos(toPos, enPos, toLen)

                    .UtilHwp.MoveToBegin()

                    If viewLoading And LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarInitSecond(0, enPos, 1)
                        LoadingHelper.LoadingMessage("", "마침표를 교정합니다.")
                    End If

                    Do
                        Dim rTxt As String = ""

                        If viewLoading And LoadingHelper.bFirstShow = -1 Then
                            LoadingHelper.ProgressBarPerformStep(toPara, "")
                        End If

                        .UtilHwp.GetTextPara(rTxt)
                        rTxt = rTxt.TrimEnd

                        ' Only trimmed text ending in 다 without a period qualifies, and an
                        ' IndexCode item with index type below HA is left alone.
                        If rTxt.EndsWith("다.") = False And rTxt.EndsWith("다") = True Then
                            Dim iLen = rTxt.Length()
                            Dim lawitem As LawPart = IndexParser.PARSE_ITEM_CONT(rTxt, LawPartType.NULL)

                            If lawitem.m_ctxt_type <> LawCommonCd.ContextType.IndexCode OrElse lawitem.m_indx_type >= LawPartType.HA Then
                                ' The period goes at the trimmed length, ahead of trailing blanks:
                                ' for "계약한다  " the length is 4 and the period lands at 4.
                                .UtilHwp.SetPos(toPos, toPara, iLen)
                                .UtilHwp.InsertText(".")
                            End If
                        End If

                        ' Testing before moving processes the last paragraph once, then stops.
                        If toPara = enPos Then Exit Do
                        .UtilHwp.MoveNextPara()
                        .UtilHwp.GetPos(toPos, toPara, toLen)
                    Loop

                    sData = .UtilHwp.GetData(False)
                End With
            Catch ex As Threading.ThreadAbortException
            Catch ex1 As Threading.ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        Return sData
    End Function

    Public Function TitleChk(ByVal sData As String, ByVal LawName As String) As String
        Dim toPara As Integer
        Dim toPos As Integer
        Dim enPos As Integer
        Dim toLen As Integer

        Using reqHwpCtrl As New LEHwpEdit
            Try
                With reqHwpCtrl
                    .UtilHwp.SetData(sData, False)
                    .UtilHwp.MoveToEnd()
                    ' enPos is the last paragraph index; a one-paragraph document makes it 0, the
                    ' loop never runs and no name is inserted.
                    .UtilHwp.GetPos(toPos, enPos, toLen)

                    .UtilHwp.MoveToBegin()

                    Do While toPara <> enPos
                        Dim rTxt As String = ""
                        .UtilHwp.GetTextPara(rTxt)
                        rTxt = rTxt.Trim

                        Dim lawitem As LawPart = IndexParser.PARSE_ITEM_CONT(rTxt, LawPartType.NULL)

                        If toPara > 0 Then
                            Select Case lawitem.m_ctxt_type
                                Case LawCommonCd.ContextType.IndexCode
                                Case Else
                                    .UtilHwp.Cancel()
                                    .UtilHwp.MoveParaBegin()
                                    For i As Integer = 0 To toPara - 1
                                        .UtilHwp.MovePrevPara()
                                    Next
                                    .UtilHwp.InsertText(LawName)
                                    sData = .UtilHwp.GetData(False)
                                    Exit Do
                            End Select
                        Else
                            ' A non-empty first paragraph parsed as NoSymbolCode or TitleCode
                            ' counts as an existing title, so nothing is inserted.
                            If toPara = 0 And (rTxt <> "") And (lawitem.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Or lawitem.m_cont_type = LawCommonCd.NoSymbolType.TitleCode) Then
                                Exit Do
                            Else
                                ' Two breaks go before the first paragraph and the name is typed
                                ' at the very start, leaving an empty paragraph between name and
                                ' old text.
                                If toPara = 0 And (lawitem.m_ctxt_type <> LawCommonCd.ContextType.NoSymbolCode And lawitem.m_cont_type <> LawCommonCd.NoSymbolType.TitleCode) Then
                                    .UtilHwp.MoveParaBegin()
                                    .UtilHwp.InsertEnter(True)
                                    .UtilHwp.InsertEnter(True)
                                    .UtilHwp.MoveToBegin()
                                    .UtilHwp.InsertText(LawName)
                                    Exit Do
                                Else
                                    ' Reached for an empty first paragraph that parses as
                                    ' NoSymbolCode or TitleCode; the name is typed into it.
                                    .UtilHwp.InsertText(LawName)
                                    Exit Do
                                End If
                            End If
                        End If

                        .UtilHwp.MoveNextPara()
                        .UtilHwp.GetPos(toPos, toPara, toLen)
                    Loop

                    sData = .UtilHwp.GetData(False)
                End With

            Catch ex As Threading.ThreadAbortException
            Catch ex1 As Threading.ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            End Try
        End Using

        Return sData
    End Function

End Class
