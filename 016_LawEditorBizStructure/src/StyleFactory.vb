' Builds and drives the style controllers for one law view and work type. The constructor picks a
' StyleController through StyleUtilCreate, and for current or amended article text in the body or
' AD view it also builds a second, revision-command controller. updateStyleAll is the full pass:
' it opens the loading screen, then either styles the content plan directly and returns, or
' optionally splits a revision-command body before running the article-number check, styling with
' both controllers and running the article-content check. Both checks read body HWP data from the
' shared workspace list, ask the user through a Yes/No/Cancel dialog, and on Yes write reformatted
' HWP data back into that list.
Imports System.Windows.Forms
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com

Public Class StyleFactory


    Private LawViewType As LawEditor.FrameWork.Com.LawViewType
    Private LawWorkDetType As LawEditor.FrameWork.Com.LawWorkDetType
    Private workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList
    ''' <summary>
    ''' The False here is always overwritten by the constructor, whose optional parameter defaults
    ''' to True.
    ''' </summary>
    Private showLoading As Boolean = False
    Private OutDocumentType As FrameWork.Com.OutDocumentType

    Private styler As StyleController

    ''' <summary>
    ''' Stays Nothing unless the constructor built the revision-command controller; updateStyleAll
    ''' tests for that before styling with it.
    ''' </summary>
    Private stylerRc As StyleController


    Sub New(ByVal LawViewType As FrameWork.Com.LawViewType, _
            ByVal LawWorkDetType As FrameWork.Com.LawWorkDetType, _
            ByVal workspaceDataList As View.LawViewMainList,
            ByVal OutDocumentType As FrameWork.Com.OutDocumentType, Optional ByVal showLoading As Boolean = True)

        Me.LawViewType = LawViewType
        Me.LawWorkDetType = LawWorkDetType
        Me.workspaceDataList = workspaceDataList
        Me.showLoading = showLoading
        Me.OutDocumentType = OutDocumentType

        ' styler gets the given work type. stylerRc is built while the field reads REVCOMMAND and so
        ' gets the REVCOMMAND controller.
        styler = StyleUtilCreate()
        If LawWorkDetType = Com.LawWorkDetType.OriginalJoMun Or LawWorkDetType = Com.LawWorkDetType.ModifiedJoMun Then
            ' Any other view or work type leaves stylerRc Nothing.
            If LawViewType = Com.LawViewType.BODY Or LawViewType = Com.LawViewType.AD Then
                ' The field reads REVCOMMAND only while stylerRc is built; it then takes the
                ' constructor argument again, which the later checks of LawWorkDetType read.
                Me.LawWorkDetType = Com.LawWorkDetType.RevisionCommand
                stylerRc = StyleUtilCreate()
                Me.LawWorkDetType = LawWorkDetType
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only for the body view with current or amended articles. One detector tests the current
    ''' (OriginalJoMun) and amended (ModifiedJoMun) HWP data in turn, re-pointed by setData. If
    ''' either text has an article-numbering error, the user is asked once; on Yes only the text or
    ''' texts that had an error are reformed and stored back.
    ''' </summary>
    Public Sub checkIndexDescError()

        If Com.LoadingHelper.bFirstShow = -1 Then
            ' Loading 화면
            LoadingHelper.ProgressBarInitSecond(10, 80, 10)
            LoadingHelper.LoadingMessage("", "작성된 조문의 표준형식을 검사하고 있습니다.")
        End If

        ' Never changes, so each comparison against it below simply tests whether a result is
        ' True.
        Dim preIsNotHasErrorContextList As Boolean = False

        ' 본문에서만 조문 들여쓰기 오류 체크
        If (LawViewType = Com.LawViewType.BODY And (LawWorkDetType = Com.LawWorkDetType.ModifiedJoMun Or LawWorkDetType = Com.LawWorkDetType.OriginalJoMun)) Then
            If Com.LoadingHelper.bFirstShow = -1 Then
                ' Loading 화면
                LoadingHelper.ProgressBarPerformStep("")
            End If

            Dim idd As LawContentsErrorDetector
            Dim hwpidx As String

            Dim hwpidd As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.OriginalJoMun).HwpData
            hwpidx = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.ModifiedJoMun).HwpData

            idd = New LawContentsErrorDetector(hwpidd)

            If Com.LoadingHelper.bFirstShow <> 0 Then
                ' Loading 화면
                LoadingHelper.ProgressBarPerformStep("")
            End If

            Dim pre As Boolean = idd.hasIndexError()

            If Com.LoadingHelper.bFirstShow = -1 Then
                ' Loading 화면
                LoadingHelper.ProgressBarPerformStep("")
            End If

            Dim next2 As Boolean

            idd.setData(hwpidx)
            next2 = idd.hasIndexError()

            If Com.LoadingHelper.bFirstShow = -1 Then
                ' Loading 화면
                LoadingHelper.ProgressBarPerformStep("")
            End If


            ' Example: pre False and next2 True enters here, and on Yes only the amended text is
            ' reformed.
            If pre <> preIsNotHasErrorContextList Or next2 <> preIsNotHasErrorContextList Then
                Dim msg As String = ""

                If next2 <> preIsNotHasErrorContextList Then
                    ' When the amended text had the error, the detector is pointed back at the
                    ' current text before its descriptions are read for the message.
                    idd.setData(hwpidd)
                End If

                If Com.LoadingHelper.bFirstShow = -1 Then
                    ' Loading 화면
                    LoadingHelper.ProgressBarPerformStep(60, "")
                End If

                ' The message pairs the numbering format the detector found with the one it
                ' recommends.
                msg = "법령내용(" + idd.IndexErrorDesc + ")이 표준형식(" + idd.recommandIndexDesc + ")에 맞지않아 오류가 발생할 수 있습니다." + vbNewLine + vbNewLine + " 법령구조를 표준형식으로 변환하시겟습니까?"
                Dim rs As DialogResult = FrameWork.Com.MessageHelper.openMessageYesNoCancel(msg, "문장 오류")

                If rs = DialogResult.Yes Then

                    If Com.LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If


                    If pre <> preIsNotHasErrorContextList Then
                        ' setData is repeated before each reformIndexDesc because the detector may
                        ' still hold the other text from the earlier steps.
                        idd.setData(hwpidd)
                        idd.reformIndexDesc(True)
                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.OriginalJoMun).HwpData = idd.inHwpData
                    End If

                    If Com.LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If

                    If next2 <> preIsNotHasErrorContextList Then
                        idd.setData(hwpidx)
                        idd.reformIndexDesc(True)
                        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.ModifiedJoMun).HwpData = idd.inHwpData
                    End If

                    If Com.LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the amended body text for article content the error detector flags, using the main
    ''' controller's error detector as the reference. It reports the first error, and on Yes
    ''' reformats every listed error. It then drops the matching entries from that detector's error
    ''' data.
    ''' </summary>
    Public Sub checkContextDescError()

        ' 스타일러가 미리 만들어지지않았으면 스타일링을 진행하지않는다.
        If styler.getErrorDetector Is Nothing Then
            Return
        End If

        Dim ide As LawContentsErrorDetector

        Dim workspace As View.LawViewDataUtil = Nothing
        Dim sData As String = ""


        workspace = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Com.LawViewType.BODY, Nothing)
        sData = workspace.GetLawData("").LawViewHwpData(Com.LawWorkDetType.ModifiedJoMun).HwpData
        ' The detector is always built from the amended text, even when the factory's work type is
        ' OriginalJoMun.
        ide = New LawContentsErrorDetector(sData)

        ' AndAlso short-circuits, so hasContentsError runs only when the view and work type match.
        If LawViewType = Com.LawViewType.BODY AndAlso (LawWorkDetType = Com.LawWorkDetType.ModifiedJoMun Or LawWorkDetType = Com.LawWorkDetType.OriginalJoMun) _
            AndAlso ide.hasContentsError(styler.getErrorDetector) Then

            Dim selectedErrorLaw As OmitPartAndData = Nothing
            Dim selectedIdx As String
            Dim idxLawPart As LawPart = Nothing

            selectedIdx = ""

            ' Only the first error shapes the message; on Yes the whole list is reformed.
            selectedErrorLaw = ide.ContentsErrorList.Item(0)
            ' The previous part is the default location label, used when the error part has no
            ' parent or is the parent's first child.
            idxLawPart = selectedErrorLaw.errorLawPart.m_prev_lawi

            If Not selectedErrorLaw.errorLawPart.m_pppp_lawi Is Nothing Then
                Dim parentLawPart As LawPart = Nothing

                parentLawPart = selectedErrorLaw.errorLawPart.m_pppp_lawi

                ' Walks the siblings up to the error part, keeping the one just before it.
                ' Example: children A, B, C with the error on B gives A. If the error is on A, the
                ' loop exits at once and the default stays.
                For Each LawPartChild As LawPart In parentLawPart.m_child_list
                    If LawPartChild.Equals(selectedErrorLaw.errorLawPart) Then
                        Exit For
                    End If

                    idxLawPart = LawPartChild
                Next

                ' With neither a previous part nor an earlier sibling, the parent itself names the
                ' location.
                If idxLawPart Is Nothing Then idxLawPart = selectedErrorLaw.errorLawPart.m_pppp_lawi
                If ide.ContentsErrorList.Count > 1 Then
                    selectedIdx = selectedIdx + " 외 " + (ide.ContentsErrorList.Count - 1).ToString + "건"
                End If

                Dim tgtIdxDesc As String = ""
                Dim tgtDetailDesc As String = ""
                Dim tgtSymbol As String = ""
                Dim titleDesc As String = "개정"
                tgtIdxDesc = IndexParser.getFullIndexDesc(idxLawPart, False)
                ' The detail text and symbol come from the first index entry of the first error.
                tgtDetailDesc = IndexParser.getIndexDesc(selectedErrorLaw.indexNoList.Item(0).idxType, selectedErrorLaw.indexNoList.Item(0).idxno, selectedErrorLaw.indexNoList.Item(0).idxsubno)
                tgtSymbol = IndexParser.getIndexStandardSymbol(selectedErrorLaw.indexNoList.Item(0).idxType, selectedErrorLaw.indexNoList.Item(0).idxno, selectedErrorLaw.indexNoList.Item(0).idxsubno)

                ' The label reads 현행 for current text and 개정 otherwise.
                If LawWorkDetType = FrameWork.Com.LawWorkDetType.OriginalJoMun Then
                    titleDesc = "현행"
                End If


                Dim rs As DialogResult = DialogResult.No
                Dim msg As String

                ' The two getPostPosition calls differ only in their third argument, choosing the
                ' postposition for each of the two sentences.
                msg = "" + titleDesc + "본문 " + tgtIdxDesc + " 내용에 " + tgtDetailDesc + "(" + tgtSymbol + ")" + Com.UtilString.getPostPosition(tgtDetailDesc, Com.RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 1, False) + " 포함되어 있습니다." + vbNewLine + vbNewLine + tgtDetailDesc + "(" + tgtSymbol + ")" + Com.UtilString.getPostPosition(tgtDetailDesc, Com.RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False) + " 문장에서 분리 하겠습니까?"
                rs = FrameWork.Com.MessageHelper.openMessageYesNoCancel(msg, "문장 오류")

                If rs = DialogResult.Yes Then
                    Dim errorListBackUp As List(Of ErrorCollectData) = Nothing
                    ' The detector is reloaded with the amended text before reformContents
                    ' rewrites it.
                    ide.setData(sData)
                    ide.reformContents(ide.ContentsErrorList)
                    sData = ide.inHwpData
                    workspace.GetLawData("").LawViewHwpData(Com.LawWorkDetType.ModifiedJoMun).HwpData = sData
                    ' The main detector's error data is pruned below so that errors just reformed
                    ' are not kept.
                    errorListBackUp = styler.getErrorDetector.errorDataList

                    For Each omit As OmitPartAndData In ide.ContentsErrorList
                        ' Scans from the end and removes at most one entry per reformed error, the
                        ' last one whose LawData equals that error's part; entries without LawData
                        ' are skipped.
                        For tmpI As Integer = errorListBackUp.Count - 1 To 0 Step -1
                            Dim tmpError As ErrorCollectData = Nothing
                            tmpError = errorListBackUp.Item(tmpI)
                            If Not tmpError.LawData Is Nothing Then
                                If Not omit.errorLawPart Is Nothing Then
                                    If tmpError.LawData.Equals(omit.errorLawPart) Then
                                        errorListBackUp.RemoveAt(tmpI)
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' The pruned list is handed back to the main detector.
                    styler.getErrorDetector.decriptErrorDesc(errorListBackUp)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full styling pass behind a loading screen. The content-plan branch styles and stores the
    ''' plan text and returns before the Try. Every other work type runs, in order, the index check,
    ''' main and revision-command styling, and the content check. checkIndexDescError may rewrite
    ''' the body text, so it runs before styling.
    ''' </summary>
    Public Sub updateStyleAll()

        Dim dateBefore As DateTime = Now

        FrameWork.Com.LoadingHelper.NowLoading("스타일링", "본문내용을 스타일링하고 있습니다.", True, True)
        FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(5, "")

        ' Content plans bypass both controllers: the plan text is refreshed with the law's top
        ' type, type and revision type, styled by a fresh basicContentPlanStyle and written back.
        If Me.LawWorkDetType = FrameWork.Com.LawWorkDetType.LawContentPlan Then
            Dim ed As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.LawContentPlan).HwpData
            LawUtil.RefreshHwpFile(ed, Me.workspaceDataList.LawViewMainLawDataList.LawTopType, Me.workspaceDataList.LawViewMainLawDataList.LawType, Me.workspaceDataList.LawViewMainLawDataList.LawRevType)
            Dim sClass As basicContentPlanStyle

            sClass = New basicContentPlanStyle(Me.workspaceDataList, FrameWork.Com.LawViewType.BODY, FrameWork.Com.LawWorkDetType.LawContentPlan, FrameWork.Com.OutDocumentType.FULL)

            sClass.applyStyleCommand(ed)

            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(FrameWork.Com.LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.LawContentPlan).HwpData = ed

            ' This return happens before the Try, so the Finally's LoadingClose does not cover
            ' this path.
            Return

            ' 작업중인 문서가 개정문이라면
        ElseIf Me.workspaceDataList.LawMainDataType = FrameWork.Com.LawMainDataWorkType.REV_CMD And Me.LawWorkDetType = Com.LawWorkDetType.OriginalJoMun Then

            ' A revision-command document opened on current text is split by the main controller
            ' before any check or styling.
            FrameWork.Com.LoadingHelper.LoadingMessageFirst("개정문을 분리하고 있습니다.")

            styler.splitBody()
        End If

        FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(5, "")

        Try


            ' 조문번호 오류 체크는 본문만...
            FrameWork.Com.LoadingHelper.LoadingMessageFirst("조문번호 작성 오류를 검사하고 있습니다.")
            checkIndexDescError()

            FrameWork.Com.LoadingHelper.LoadingMessageFirst("스타일링을 진행하고 있습니다..")
            FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(20, "")

            ' 스타일 요소 배치
            styler.onStyle()

            ' The revision-command controller styles after the main one.
            If Not Me.stylerRc Is Nothing Then
                stylerRc.onStyle()
            End If

            FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(20, "")

            ' checkContextDescError returns at once when the main controller has no error
            ' detector.
            FrameWork.Com.LoadingHelper.LoadingMessageFirst("조문내용 작성 오류를 검사하고 있습니다..")
            FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(20, "")

            ' 조문내용 오류 체크는 본문만...            
            checkContextDescError()

            FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(10, "")
        Catch ex As Threading.ThreadAbortException

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Thread abort and interrupt exceptions are caught above, which ends the pass early;
            ' any other exception is rethrown, and the Finally still closes the loading screen.
            Throw ex

        Finally

            FrameWork.Com.LoadingHelper.LoadingClose()
        End Try

    End Sub

    ''' <summary>
    ''' These public members delegate to the main controller only; stylerRc is used only in
    ''' updateStyleAll.
    ''' </summary>
    Public Sub onStyle()

        styler.onStyle()

    End Sub

    Public Sub updateIndexOrder()

        styler.updateNumberOrder()

    End Sub

    ''' <summary>
    ''' onStyleHwp styles the given HWP string through the main controller and returns the result.
    ''' </summary>
    Public Function onStyleHwp(ByVal sData As String, Optional ByVal doSimple As Boolean = False) As String
        ' Passes the field, the work type the factory was built with.
        Return styler.onStyleHwp(sData, LawWorkDetType, doSimple)
    End Function

    Public Function setStyle(ByRef HwpCtl As FrameWork.HwpControl.LEHwpEdit, Optional ByVal indexType As FrameWork.Com.LawPartType = Com.LawPartType.NULL, Optional ByVal styleType As FrameWork.Com.ContextStyleType = Com.ContextStyleType.ANY) As Boolean

        Return styler.setStyle(HwpCtl, indexType, styleType)

    End Function

    Public Function addContents(ByRef HwpCtl As FrameWork.HwpControl.LEHwpEdit, ByVal inText As String, Optional ByVal styleType As FrameWork.Com.ContextStyleType = Com.ContextStyleType.ANY) As Boolean

        Return styler.addContents(HwpCtl, inText, styleType)

    End Function

    Public Function hasStyled() As Boolean

        Return styler.hasStyled

    End Function

    Public Sub splitBody()

        styler.splitBody()

    End Sub

    ''' <summary>
    ''' Chooses the controller from the fields, not from arguments, which is why the constructor
    ''' changes the field before its second call. Each call builds a new instance. Any non-BODY view
    ''' with article text gets the AD implementation. A work type with no case throws ExceptionLaw,
    ''' so the constructor throws too.
    ''' </summary>
    Public Function StyleUtilCreate() As StyleController

        Dim dTreeUtil As StyleController = Nothing

        Select Case LawWorkDetType
            Case FrameWork.Com.LawWorkDetType.OriginalJoMun, FrameWork.Com.LawWorkDetType.ModifiedJoMun
                If LawViewType = Com.LawViewType.BODY Then
                    dTreeUtil = New StyleLawBodyImpl(Me.workspaceDataList, LawViewType, LawWorkDetType, OutDocumentType, showLoading)
                Else
                    dTreeUtil = New StyleLawADImpl(Me.workspaceDataList, LawViewType, LawWorkDetType, OutDocumentType, showLoading)
                End If
            Case FrameWork.Com.LawWorkDetType.RevisionCommand
                dTreeUtil = New StyleRevCommandImpl(Me.workspaceDataList, LawViewType, LawWorkDetType, OutDocumentType, showLoading)
            Case FrameWork.Com.LawWorkDetType.LawContentPlan
                ' Content plans always use the FULL output type and take no loading flag.
                dTreeUtil = New basicContentPlanStyle(Me.workspaceDataList, LawViewType, LawWorkDetType, FrameWork.Com.OutDocumentType.FULL)
            Case Else
                dTreeUtil = Nothing
                Throw New FrameWork.Com.ExceptionLaw("스타일링 : 지원하지 않는 형식입니다.")
        End Select

        Return dTreeUtil

    End Function

End Class
