' Runs the revision-text generation command, first branching on whether the workspace holds main
' data or promulgation data and then on the menu event. For main data it builds a LawFileAnalyzer
' whose direction (AF-to-BF or BF-to-AF) depends on the menu event and the tab's bTabeob flag,
' then runs it. On a single execution in the AT or FM view it also checks table references against
' the body, logging one Reference error and showing a message when a problem is reported. For
' promulgation data it may style the current body first. It then runs either LawFileAnalyzerPG
' followed by revision-history and hyperlink updates, or the whole LawPGUtil pipeline with the
' menu and editor tabs disabled. IsSingleExec is copied from the editor tab on entry and cleared
' after the branches finish.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Partial Public Class frmMain : Inherits System.Windows.Forms.Form
    Implements LawEditor.FrameWork.Com.IFrmMain

#Region "시행령/시행규칙 개정문 생성"
    ''' <summary>
    ''' Only LawRevExec and LawRevExecActToAct do work in the inner Select blocks. For main data,
    ''' the AT/FM reload after the inner Select still runs for any other event value.
    ''' </summary>
    Public Sub RevExec(ByVal LawMenuType As LawMenuEventType) Implements IFrmMain.RevExec

        ' Copied here because the reference check below reads the form's IsSingleExec; it is reset
        ' at the end of the method.
        IsSingleExec = workspaceEditorTab.IsSingleExec
        Select Case workspaceDataList.LawMainDataType
            Case LawMainDataWorkType.MainData
                ' Both the edited text and the origin text are read as plain text only to test
                ' whether there is anything to process.
                Dim hwEdit As String = workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpEdit).UtilHwp.GetText
                Dim hwEditOrigin As String = workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpEditOrigin).UtilHwp.GetText

                ' In the BF or AF view, when both editors are blank the method returns at once.
                ' That return skips the reset at the end, so IsSingleExec keeps the tab's value.
                If (workspaceEditorTab.SelectLawViewType = LawViewType.BF Or workspaceEditorTab.SelectLawViewType = LawViewType.AF) And hwEdit.Trim = "" And hwEditOrigin.Trim = "" Then Return

                Select Case LawMenuType
                    Case LawEditor.FrameWork.Com.LawMenuEventType.LawRevExec

                        ' bTabeob True selects the AF-to-BF direction with no reference checks.
                        ' Otherwise the analyzer runs BF-to-AF and may be followed by the AT/FM
                        ' checks.
                        If workspaceEditorTab.bTabeob = True Then
                            Dim AyzAft As New LawFileAnalyzer(Me, LawEditor.FrameWork.Com.LawAnalyzerType.AnalyzerAFToBF, workspaceDataList _
                                                                              , workspaceEditorTab.LawEditorMain.LawViewMainLawData _
                                                                              , workspaceEditorTab.SelectLawViewType _
                                                                              , workspaceEditorTab.SelectlawWorkDetType)

                            AyzAft.AnalyzerWorkStart()

                        Else

                            Dim fileAnalyzer As New LawFileAnalyzer(Me, LawEditor.FrameWork.Com.LawAnalyzerType.AnalyzerBFToAF, workspaceDataList _
                                                                              , workspaceEditorTab.LawEditorMain.LawViewMainLawData _
                                                                              , workspaceEditorTab.SelectLawViewType _
                                                                              , workspaceEditorTab.SelectlawWorkDetType)

                            fileAnalyzer.AnalyzerWorkStart()

                            ' Reference checks run only for a single execution on main data while
                            ' the AT or FM view is selected.
                            If IsSingleExec = True And Not workspaceDataList Is Nothing _
                                And workspaceDataList.LawMainDataType = LawMainDataWorkType.MainData _
                                And (workspaceEditorTab.SelectLawViewType = LawViewType.AT Or workspaceEditorTab.SelectLawViewType = LawViewType.FM) Then

                                ' The key read from LawEditorMain for the current view is used
                                ' both to find the matching table entry and as the argument to
                                ' each checker.
                                Dim strLawKey As String = workspaceEditorTab.LawEditorMain(workspaceEditorTab.SelectLawViewType, True)
                                Dim referenceContentChecker As ReferenceContentsChecker = New ReferenceContentsChecker(workspaceDataList.LawViewMainLawDataList, workspaceEditorTab.SelectLawViewType)

                                If workspaceEditorTab.SelectLawViewType = LawViewType.AT Then
                                    ' hasAT starts True and hasATContents starts False. The check
                                    ' runs only if an entry with this key exists and its revision
                                    ' group list has items. With no matching entry, hasATContents
                                    ' stays False and the check is skipped.
                                    Dim hasAT As Boolean = True
                                    Dim hasATContents As Boolean = False

                                    ' Each AndAlso stops at the first Nothing in the analyzer's
                                    ' result chain, so a missing level simply skips the scan.
                                    If Not fileAnalyzer Is Nothing AndAlso Not fileAnalyzer.AzUtil Is Nothing AndAlso Not fileAnalyzer.AzUtil.AzData Is Nothing AndAlso Not fileAnalyzer.AzUtil.AzData.revCoreData Is Nothing AndAlso Not fileAnalyzer.AzUtil.AzData.revCoreData.m_byla_tbl_list Is Nothing Then
                                        For Each at As AttachedTable In fileAnalyzer.AzUtil.AzData.revCoreData.m_byla_tbl_list
                                            If at.m_law_key = strLawKey Then
                                                hasATContents = True
                                                If at.m_rev_grp_list Is Nothing OrElse at.m_rev_grp_list.Count = 0 Then
                                                    hasAT = False
                                                End If
                                                ' Only the first entry whose key matches is
                                                ' considered.
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    If hasATContents = True And hasAT = True Then
                                        Dim invalidATReference As String = referenceContentChecker.checkATReferenceOnBody(strLawKey)
                                        ' The checker's result is read as "number#message". For
                                        ' "3#text", pyeNo becomes "3" and refMsg becomes "text".
                                        ' Results that are blank or contain no '#' are ignored.
                                        If (Not invalidATReference Is Nothing) AndAlso invalidATReference.Trim.Length > 0 AndAlso invalidATReference.IndexOf("#") >= 0 Then
                                            Dim pyeNo As String = invalidATReference.Substring(0, invalidATReference.IndexOf("#"))
                                            Dim refMsg As String = invalidATReference.Substring(invalidATReference.IndexOf("#") + 1)
                                            ' Adds one Reference row with fixed code 1, position 0
                                            ' and HwpEditOrigin as the target, then shows the
                                            ' error view and a message box with the same text.
                                            workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.Reference, 1, "별표 관련조문 참조", pyeNo, refMsg, 0, LawWorkDetType.HwpEditOrigin, False, "")
                                            mainBackWorker.LawErrorView(ErrorType.Reference, False)
                                            FrameWork.Com.MessageHelper.openMessageBox(refMsg)
                                        End If
                                    End If

                                End If

                                If workspaceEditorTab.SelectLawViewType = LawViewType.FM Then
                                    ' Unlike the AT path there is no presence scan. The FM checker
                                    ' receives the origin control's full data (GetData, not
                                    ' GetText) together with the key.
                                    Dim hwAT As String = workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.HwpEditOrigin).UtilHwp.GetData
                                    Dim invalidFMReference As String = referenceContentChecker.checkFMReferenceOnBody(strLawKey, hwAT)
                                    If (Not invalidFMReference Is Nothing) AndAlso invalidFMReference.Trim.Length > 0 AndAlso invalidFMReference.IndexOf("#") >= 0 Then
                                        Dim pyeNo As String = invalidFMReference.Substring(0, invalidFMReference.IndexOf("#"))
                                        Dim refMsg As String = invalidFMReference.Substring(invalidFMReference.IndexOf("#") + 1)
                                        workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.Reference, 1, "별표 관련조문 참조", pyeNo, refMsg, 0, LawWorkDetType.HwpEditOrigin, False, "")
                                        mainBackWorker.LawErrorView(ErrorType.Reference, False)
                                        FrameWork.Com.MessageHelper.openMessageBox(refMsg)
                                    End If
                                End If
                            End If
                        End If

                    Case LawEditor.FrameWork.Com.LawMenuEventType.LawRevExecActToAct

                        ' On main data the act-to-act event always analyzes AF-to-BF, ignoring
                        ' bTabeob and running no reference checks.
                        Dim fileAnalyzer As New LawFileAnalyzer(Me, LawEditor.FrameWork.Com.LawAnalyzerType.AnalyzerAFToBF, workspaceDataList _
                                                                                    , workspaceEditorTab.LawEditorMain.LawViewMainLawData _
                                                                                    , workspaceEditorTab.SelectLawViewType _
                                                                                    , workspaceEditorTab.SelectlawWorkDetType)

                        fileAnalyzer.AnalyzerWorkStart()


                End Select
                ' After either menu event on main data, the AT and FM views reload their
                ' table/form list data.
                If workspaceEditorTab.SelectLawViewType = LawViewType.AT Or workspaceEditorTab.SelectLawViewType = LawViewType.FM Then

                    workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                End If

            Case LawMainDataWorkType.PromulagtionData

                Select Case LawMenuType
                    Case LawEditor.FrameWork.Com.LawMenuEventType.LawRevExec

                        ' hasStyled False means the current body has not been styled for
                        ' promulgation output yet.
                        Dim doStyle As StyleFactory = New StyleFactory(workspaceEditorTab.SelectLawViewType, workspaceEditorTab.SelectlawWorkDetType, workspaceDataList, OutDocumentType.PromulgationStyle, True)
                        If Not doStyle.hasStyled Then
                            Dim strMessage As String = "공포본문을 작성하기위해 현행본문 스타일링이 필요합니다." + ControlChars.NewLine _
                                                      + "진행하시겠습니까?"

                            ' Styling runs only if the dialog result equals DialogResult.Yes.
                            ' Whatever the answer, execution continues to the promulgation
                            ' analyzer below.
                            If FrameWork.Com.MessageHelper.openMessageYesNo(strMessage, "스타일링", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Yes Then
                                ' The body is split before styling, and only when the HwpEdit
                                ' detail is selected. The editors are then refreshed so the
                                ' analyzer sees the styled text.
                                If workspaceDataList.LawMainDataType = LawMainDataWorkType.PromulagtionData And workspaceEditorTab.SelectlawWorkDetType = LawWorkDetType.HwpEdit Then doStyle.splitBody()
                                doStyle.onStyle()
                                workspaceEditorTab.SetEditorDataAllReflesh(False)
                            End If
                        End If

                        ' The promulgation analyzer always works on the BF view and the
                        ' HwpPromulgation detail, whatever view is selected.
                        Dim fileAnalyzer As New LawFileAnalyzerPG(Me, LawEditor.FrameWork.Com.LawAnalyzerType.AnalyzerBFToAF, workspaceDataList _
                                                                           , workspaceEditorTab.LawEditorMain.LawViewMainLawData, LawViewType.BF, LawWorkDetType.HwpPromulgation)

                        fileAnalyzer.AnalyzerWorkStart()

                        ' The follow-up updates, with progress steps at 10, 20, 40, 60 and 80, run
                        ' only when the analysis was not cancelled.
                        If Not fileAnalyzer.IsWorkCanCel Then
                            LoadingHelper.ProgressBarPerformStepAddFirst(10)
                            LoadingHelper.NowLoading("공포정보 업데이트", "공포정보를 업데이트 중입니다.")

                            If workspaceEditorTab.SelectLawViewType = LawViewType.AT Or workspaceEditorTab.SelectLawViewType = LawViewType.FM Then

                                Dim DV As DataView
                                ' For AT/FM, the grid is rebound to a copy of the view's table
                                ' sorted by SortColumn and then Val8. ToTable gives the grid a new
                                ' DataTable holding the sorted rows.
                                DV = New DataView(workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(workspaceEditorTab.SelectLawViewType).GetLawDataTable())
                                DV.Sort = "SortColumn asc, Val8 asc"

                                workspaceEditorTab.LawEditorMain.UMainDocList.GrdArList.DataSource = DV.ToTable()

                            End If


                            ' One LawPGUtilComWork instance performs the revision-history and
                            ' hyperlink steps. The step at 20 only updates the progress display.
                            Dim pgutilComwork As LawPGUtilComWork = New LawPGUtilComWork

                            LoadingHelper.ProgressBarPerformStepAddFirst(20)
                            LoadingHelper.LoadingMessageFirst("연계 및 연혁 정보를 조회중입니다.")

                            LoadingHelper.ProgressBarPerformStepAddFirst(40)
                            LoadingHelper.LoadingMessageFirst("개정이력 정보를 처리중입니다.")
                            ' The revision history is appended using the current main law data and
                            ' the form's mainLawRootData.
                            pgutilComwork.appendRevHistoryToIndex(workspaceDataList, workspaceEditorTab.LawEditorMain.LawViewMainLawData, mainLawRootData)

                            LoadingHelper.ProgressBarPerformStepAddFirst(60)
                            LoadingHelper.LoadingMessageFirst("하이퍼링크 처리중입니다.")
                            pgutilComwork.setPGHyperLink(workspaceEditorTab.LawEditorMain.LawViewMainLawData, True)

                            LoadingHelper.ProgressBarPerformStepAddFirst(80)
                            ' The editors are refreshed after both updates, then the loading
                            ' display is closed.
                            workspaceEditorTab.SetEditorDataAllReflesh(False)

                            LoadingHelper.LoadingClose()
                        End If

                    Case LawEditor.FrameWork.Com.LawMenuEventType.LawRevExecActToAct

                        ' The loading display opens before the Try block so that the Finally block
                        ' can always close it.
                        LoadingHelper.NowLoading("일괄실행", "공포본문을 생성중입니다.", True, True)

                        ' The pipeline is built from the tab's own workspaceDataList plus the
                        ' current view, detail type and root data.
                        Dim PgUtil As LawPGUtil = New LawPGUtil(workspaceEditorTab.workspaceDataList, workspaceEditorTab.LawEditorMain.LawViewMainLawData, workspaceEditorTab.SelectLawViewType, workspaceEditorTab.SelectlawWorkDetType, mainLawRootData)

                        Try
                            ' The menu and editor tabs stay disabled while the steps run. The
                            ' Finally block re-enables them even when an exception escapes.
                            UMainMenu.Enabled = False
                            workspaceEditorTab.Enabled = False
                            ' Without threads, ProcessAllSteps runs inline and its root is always
                            ' taken. With threads, ThreadHelper waits for the run, and the root
                            ' and view are updated only when it was not cancelled.
                            If LawEditorProgramInfo.isPossibletoUseThread = False Then
                                PgUtil.ProcessAllSteps()
                                ' mainLawRootData is replaced by the root PgUtil built, and the
                                ' main view is then refreshed from the workspace data.
                                mainLawRootData = PgUtil.getLawRoot
                                OnLawViewMainUtilAction(workspaceDataList, False, "", False)
                            Else

                                Dim threadWorker As ThreadHelper = New ThreadHelper(Me, AddressOf PgUtil.ProcessAllSteps)
                                threadWorker.IsThreadWait = True
                                threadWorker.AnalyzerWorkStart()
                                If threadWorker.IsWorkCanCel = False Then
                                    mainLawRootData = PgUtil.getLawRoot
                                    OnLawViewMainUtilAction(workspaceDataList, False, "", False)
                                End If

                            End If

                            ' Usage logging and LawMemoryClose run in both modes, including after
                            ' a cancelled threaded run.
                            mainBackWorker.LogUsageHistory("DIFF")

                            mainBackWorker.LawMemoryClose()
                        Catch ex As ExceptionLaw
                            ' ExceptionLaw is rethrown unchanged. Any exception leaves through the
                            ' Finally block, which restores the UI.
                            Throw

                        Finally
                            UMainMenu.Enabled = True
                            workspaceEditorTab.Enabled = True
                            LoadingHelper.LoadingClose()
                        End Try

                End Select
        End Select

        ' Clears the flag so that later calls start without a single-execution state.
        IsSingleExec = False

    End Sub
#End Region


End Class
