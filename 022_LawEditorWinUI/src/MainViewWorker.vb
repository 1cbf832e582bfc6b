' Builds the main form's side list of law-document buttons and the plan-conversion menu buttons
' from the loaded law's type and plan kind, and merges the AD data, revision commands and
' comparison data into the head document. LawContentLoad and LawContentButtons read
' frmMain.workspaceDataList and the selected HWP control, add buttons in a fixed order, then
' refresh every editor tab. applyRevionToPlan first saves all editors, then calls
' getRevisedADData, which returns the stored HEAD_AD text or generates and stores it when blank,
' and writes the merged result back into the HEAD_HEAD Head slot before refreshing. Every method
' works through the frmMain given to the constructor, so a workspace must already be loaded;
' failures are logged, not rethrown.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Basic
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class MainViewWorker

    ''' <summary>
    ''' The form whose workspace data, editor tab and menu every method reads and writes; it is set
    ''' once in the constructor and never replaced.
    ''' </summary>
    Private frmMain As frmMain
    Public Property m_req_file_path As String

    Public Sub New(ByVal frmMain As frmMain)
        Me.frmMain = frmMain

        ' The text-correction helper is created together with the worker, so it exists before any
        ' of the worker's methods run.
        textCorrUtil = New TextCorrectUtil
    End Sub


    ''' <summary>
    ''' Forwards isNew unchanged; it only reaches SetEditorDataAllReflesh at the end of
    ''' LawContentButtons.
    ''' </summary>
    Public Sub LawContentLoad(ByVal isNew As Boolean)
        Call LawContentButtons(isNew)
    End Sub

    ''' <summary>
    ''' Rebuilds the document panel from scratch: the top cover or proposal button, then the review,
    ''' conversion and plan-kind buttons, then one button per entry of calList, and finally the
    ''' signature sheet. isNew is passed to the final refresh. Any exception is logged and skips the
    ''' refresh, so the panel can stay partly built.
    ''' </summary>
    Public Sub LawContentButtons(ByVal isNew As Boolean)
        Try

            Dim sendMainLawList As LawViewMainList = Nothing
            Dim sSubLawTitle As String = ""
            Dim checkExist As Boolean = False, CompCheck As Boolean = False
            Dim ContentText As String = ""
            Dim formCount As Integer, diagramCount As Integer

            sendMainLawList = frmMain.workspaceDataList

            ' The caret is moved to the start before the paragraph text is read below, so that
            ' read does not depend on where the caret was left.
            frmMain.workspaceEditorTab.GetSelectedHwpControl.UtilHwp.MoveToBegin()
            ' Despite its name, sSubLawTitle holds the whole HWP data of the Head slot of
            ' HEAD_HEAD; it is the input that calculagePlanIndicateList analyses.
            sSubLawTitle = sendMainLawList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HEAD_HEAD, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.Head).HwpData
            checkExist = False
            ' All four conversion buttons are hidden first and re-shown only for a MUNIC law in
            ' BasREV work, so any other law leaves them hidden.
            frmMain.UMainMenu.btnConvertPlanToCou.Visible = False
            frmMain.UMainMenu.btnConvertPlanToAssG.Visible = False
            frmMain.UMainMenu.btnConvertPlanToAssC.Visible = False
            frmMain.UMainMenu.btnConvertPlanToGov.Visible = False

            ContentText = frmMain.workspaceEditorTab.GetSelectedHwpControl.UtilHwp.GetParaText(-1).Trim

            If ((sendMainLawList.LawViewMainLawDataList.LawType = LawType.MUNIC) And (sendMainLawList.LawMainDataType = LawMainDataWorkType.BasREV)) Then
                ' Each plan kind shows three of the four buttons and leaves one hidden: GOVERNMENT
                ' hides Gov, MUNIC hides AssG, MUNIC_COUNCIL hides AssC and PROMULGATION hides
                ' Cou. Any other kind shows none.
                Select Case sendMainLawList.LawViewMainLawDataList.LawContentPlanType
                    Case LawContentPlanType.GOVERNMENT
                        frmMain.UMainMenu.btnConvertPlanToAssG.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToAssC.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToCou.Visible = True
                    Case LawContentPlanType.MUNIC
                        frmMain.UMainMenu.btnConvertPlanToAssC.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToGov.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToCou.Visible = True
                    Case LawContentPlanType.MUNIC_COUNCIL
                        frmMain.UMainMenu.btnConvertPlanToAssG.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToGov.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToCou.Visible = True
                    Case LawContentPlanType.PROMULGATION
                        frmMain.UMainMenu.btnConvertPlanToAssG.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToAssC.Visible = True
                        frmMain.UMainMenu.btnConvertPlanToGov.Visible = True
                End Select
            End If
            CompCheck = True
            If CompCheck = True Then
                ' This plan object only gets the plan kind and law name, because it is used here
                ' just to compute the list of document parts.
                Dim planRev = New HwpRevisedLawPlan(frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType, frmMain.workspaceDataList.LawViewMainLawDataList.LawName, Nothing, Nothing, "", Nothing, "")
                Dim CompareTypeList As List(Of RevionPlanContextType) = New List(Of RevionPlanContextType)
                Dim subLawIDList As List(Of Integer) = New List(Of Integer)
                Dim subLawTypeList As List(Of String) = New List(Of String)
                ' The three empty lists and both counts are handed in, and the code below reads
                ' them back. calList sets the order of the part buttons, and subLawIDList and
                ' subLawTypeList are matched to it by index.
                Dim calList = planRev.calculagePlanIndicateList(sSubLawTitle, formCount, diagramCount, CompareTypeList, subLawIDList, subLawTypeList)
                ' The head and tail flags follow whether the analysis found head or tail content.
                ' They later become the checked state of the proposal button and of the
                ' signature-sheet button.
                If CompareTypeList.Contains(RevionPlanContextType.HEAD_CONTENT) Then
                    frmMain.workspaceEditorTab.LawEditorDocList.isHeadViewChecked = True
                Else
                    frmMain.workspaceEditorTab.LawEditorDocList.isHeadViewChecked = False
                End If

                If CompareTypeList.Contains(RevionPlanContextType.TAIL_CONTENT) Then
                    frmMain.workspaceEditorTab.LawEditorDocList.isTailViewChecked = True
                Else
                    frmMain.workspaceEditorTab.LawEditorDocList.isTailViewChecked = False
                End If


                ' Clearing the panel and resetting ListCount before any DocBtnCreate call makes
                ' each run rebuild the list instead of appending to the old one.
                frmMain.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Clear()
                frmMain.workspaceEditorTab.LawEditorDocList.ListCount = 0
                ' Under MUNIC_COUNCIL only a DEDIGATION law gets a top button, the proposal
                ' document; every other plan kind gets the cover button. The cover button reads
                ' isTitleViewChecked before the next block recomputes it, so it carries the value
                ' left from the previous run.
                If (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.MUNIC_COUNCIL) Then
                    If ((frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION)) Then
                        frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("제안공문", 0, ContentText, True, True, Me.frmMain.workspaceEditorTab.LawEditorDocList.isHeadViewChecked, Nothing)
                    End If
                Else
                    frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("표지", 0, ContentText, True, True, Me.frmMain.workspaceEditorTab.LawEditorDocList.isTitleViewChecked)
                End If
                ' Examples: MUNIC with MUNIC_COUNCIL gives False and MUNIC with any other plan
                ' gives True. COUNCIL or DEDIGATION gives True, and any other law type gives
                ' False.
                If (frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.MUNIC) Then
                    If (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.MUNIC_COUNCIL) Then
                        frmMain.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = False
                    Else
                        frmMain.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = True
                    End If
                    '2016-01-01 임시, 의회발의일때 표지 안나타나도록
                ElseIf ((frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.COUNCIL) Or (frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION)) Then
                    frmMain.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = True
                Else
                    frmMain.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = False
                End If


                ' VB evaluates the Or before the And here, so the block needs a MAIN law or a
                ' DEDIGATION law, and also at least one entry in calList.
                If (frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.MAIN Or frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION) And calList.Count > 0 Then
                    ' Because And binds tighter than Or, this reads as (neither MUNIC nor
                    ' DEDIGATION) Or plan is GOVERNMENT. For example, a COUNCIL law always gets
                    ' the review pair, while a MUNIC law gets it only under the GOVERNMENT plan.
                    If ((frmMain.workspaceDataList.LawViewMainLawDataList.LawType <> LawType.MUNIC) And (frmMain.workspaceDataList.LawViewMainLawDataList.LawType <> LawType.DEDIGATION) Or (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.GOVERNMENT)) Then
                        ' The before-review and after-review buttons both carry the law's IsExam
                        ' value as their last argument.
                        frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("심사 전", 0, ContentText, True, False, False, frmMain.workspaceDataList.LawViewMainLawDataList.IsExam)
                        frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("심사 후", 0, ContentText, True, False, False, frmMain.workspaceDataList.LawViewMainLawDataList.IsExam)
                    End If
                    If (frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.MUNIC Or frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION) Then
                        ' A header button for plan conversion comes first, then the loop adds one
                        ' button for each plan kind.
                        frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("법령안변환", 0, ContentText, True, False, False, Nothing)
                        ' The loop walks the raw array of enum values by index, so the order of
                        ' the buttons follows the order that [Enum].GetValues returns.
                        For ii As Integer = 0 To CInt([Enum].GetValues(GetType(LawContentPlanType)).Length()) - 1
                            ' LawContentPlanType holds other names beside the four plan kinds (018 Class_Enum): a button for each kind, once.
                            If [Enum].GetValues(GetType(LawContentPlanType))(ii) > LawContentPlanType.PlanTypeCou OrElse (ii > 0 AndAlso [Enum].GetValues(GetType(LawContentPlanType))(ii - 1) = [Enum].GetValues(GetType(LawContentPlanType))(ii)) Then Continue For
                            Dim sDocLaw As String = ""
                            Dim sDocCP As String = ""
                            ' sDocLaw names the plan kind of this button and sDocCP names the
                            ' law's current plan kind. sDocCP is passed as IsExam, so every button
                            ' also carries the current kind.
                            sDocLaw = UtilLawTypeNameCode.GetLawTypeData([Enum].GetValues(GetType(LawContentPlanType))(ii), LawTypeDataUtil.TypeStringType.Basic, True)
                            sDocCP = UtilLawTypeNameCode.GetLawTypeData(frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType, LawTypeDataUtil.TypeStringType.Basic, True)

                            ' For a DEDIGATION law, three plan kinds get fixed names instead of
                            ' the lookup result. Any other kind keeps its looked-up name, and the
                            ' current kind is renamed the same way.
                            If (frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION) Then
                                If ([Enum].GetValues(GetType(LawContentPlanType))(ii) = LawContentPlanType.GOVERNMENT) Then
                                    sDocLaw = "자치단체법령안"
                                ElseIf ([Enum].GetValues(GetType(LawContentPlanType))(ii) = LawContentPlanType.MUNIC_COUNCIL) Then
                                    sDocLaw = "의회발의안"
                                ElseIf ([Enum].GetValues(GetType(LawContentPlanType))(ii) = LawContentPlanType.PROMULGATION) Then
                                    sDocLaw = "공포안"
                                End If
                                If (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.GOVERNMENT) Then
                                    sDocCP = "자치단체법령안"
                                ElseIf (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.MUNIC_COUNCIL) Then
                                    sDocCP = "의회발의안"
                                ElseIf (frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.PROMULGATION) Then
                                    sDocCP = "공포안"
                                End If
                            End If
                            ' Each plan-kind button is created unchecked and not as the panel's
                            ' last item.
                            frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate(sLawName:=sDocLaw, newID:=0, _
                                                                                     sLawTitle:=ContentText, _
                                                                                     isTitle:=True, _
                                                                                     isPanelLast:=False, _
                                                                                     CheckedState:=False, _
                                                                                     IsExam:=sDocCP)
                        Next
                    End If

                End If
                ' For each entry of calList, the sub-law ID and type are taken from the same index
                ' when the lists are long enough, otherwise they fall back to 0 and "". For
                ' example, with three entries and two IDs, the third button gets ID 0.
                If Not calList Is Nothing Then

                    Dim n As Integer
                    For n = 0 To calList.Count - 1
                        Dim tmpSubID As Integer = 0

                        If subLawIDList.Count > n Then
                            tmpSubID = subLawIDList(n)
                        End If

                        Dim tmpSubType As String = ""


                        If subLawTypeList.Count > n Then
                            tmpSubType = subLawTypeList(n)
                        End If
                        Select Case calList(n)
                            ' Tail content creates no button here; the signature sheet below
                            ' stands for it. Any type not listed in this Select creates no button
                            ' at all.
                            Case RevionPlanContextType.TAIL_CONTENT
                                checkExist = True
                            Case RevionPlanContextType.LAST_CHANGE_REASON
                                ' vbNewLine splits this button's label over two lines.
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("제ㆍ개정이유 " & vbNewLine & " 및 주요내용", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.CHANGE_CONTENT
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("제ㆍ개정문", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.SUB_REV
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("부칙", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.DIAGRAM_CONTENT
                                ' The counts filled by the analysis are shown in parentheses, so a
                                ' count of 3 gives a label ending in "(3)".
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("별표 (" & formCount & ")", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.FORM_CONTENT
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("별지서식 (" & diagramCount & ")", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.DIFF_DOC_CONTENT
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("신구조문대비표", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.DIFF_GARDEN_CONTENT
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("신구정원대비표", tmpSubID, tmpSubType, True, False, False)
                            Case RevionPlanContextType.DEPART_CONTENT
                                frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("소관부서", tmpSubID, tmpSubType, True, False, False)
                        End Select

                    Next

                    ' The signature sheet is added last and only for a DEDIGATION law under the
                    ' MUNIC_COUNCIL plan; its checked state is isTailViewChecked.
                    If frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.MUNIC_COUNCIL AndAlso _
                       frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.DEDIGATION Then
                        Dim tmpSignTarget As String = ""
                        Dim tmpSignID As Integer = 0
                        ' The signature target is taken only when both lists have the same length.
                        ' Otherwise it stays empty, while the ID still comes from the last entry, or
                        ' 0 when there is none.
                        If subLawTypeList.Count = subLawIDList.Count AndAlso subLawIDList.Count > 0 Then
                            tmpSignTarget = subLawTypeList(subLawIDList.Count - 1)
                        End If
                        If subLawIDList.Count > 0 Then
                            tmpSignID = subLawIDList(subLawIDList.Count - 1)
                        End If
                        frmMain.workspaceEditorTab.LawEditorDocList.DocBtnCreate("발의자(찬성자) 서명부", tmpSignID, tmpSignTarget, True, True, Me.frmMain.workspaceEditorTab.LawEditorDocList.isTailViewChecked)
                    End If

                End If

            End If

            ' Reached only when every step above succeeded; the refresh redraws all editors from
            ' the workspace data.
            frmMain.workspaceEditorTab.SetEditorDataAllReflesh(isNew)

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 개정문 예외 처리 계획서 작성. 신구조문대비표, 개정문안 merge 된 문서 작성. 최종 저장.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub applyRevionToPlan()
        ' Tracks whether the loading dialog is open, so Finally closes it only when an exception
        ' leaves it open.
        Dim loadingOpened As Boolean = False
        Try
            Dim sendMainLawList As LawViewMainList = Nothing

            Dim conti As DialogResult = DialogResult.None

            Dim totalDate As Date
            Dim nowDate As Date
            Dim ContentText As String
            Dim AllCommand As String
            Dim planField As HwpRevisedLawPlan

            sendMainLawList = frmMain.workspaceDataList
            ' On No the loop body never runs and usage is not logged. On Yes the While runs
            ' exactly once, because its body ends with Exit While.
            conti = LawEditor.FrameWork.Com.MessageHelper.openMessageYesNo("법령안을 작성 하시겠습니까?", MessageHelper.DialogType.Warning)

            totalDate = Now()
            nowDate = Now()
            While conti = DialogResult.Yes
                Dim mainlaw As LawViewMainLawData = Nothing

                planField = Nothing
                ContentText = ""
                AllCommand = ""
                mainlaw = sendMainLawList.LawViewMainLawDataList

                LoadingHelper.NowLoading("법령안 반영", "법령안에 부칙, 개정지시문 및 신구조문대비표를 적용하고 있습니다.")
                loadingOpened = True

                ' All editors are saved into the workspace data first, so the merge below reads
                ' the latest edits.
                Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()

                ' Each timing log shows the time elapsed since nowDate and then resets it, so
                ' every entry measures one step.
                UtilLog.DateLog(String.Format(" >>>>>>> 시작 : 1## {0}", Now() - nowDate))
                nowDate = Now()

                ' 기존 '본문'으로 변경
                Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(Me.frmMain.workspaceEditorTab.LawContentIndex)

                If Not sendMainLawList Is Nothing AndAlso Not sendMainLawList.LawViewMainLawDataList Is Nothing Then
                    ' BodyStyleType is set to 2 while the plan is applied and goes back to 1 at
                    ' the end, or in Finally when a failure leaves the dialog open.
                    sendMainLawList.LawViewMainLawDataList.BodyStyleType = 2
                End If


                ' The LawFileException is created, started and saved only once per form, and
                ' always before the head document is overwritten below.
                If frmMain.fileException Is Nothing Then
                    frmMain.fileException = New LawFileException
                    frmMain.fileException.WorkStart(frmMain)
                    frmMain.fileException.Save(sendMainLawList)
                End If

                ' This plan object gets all of the law's attributes because it performs the actual
                ' merge.
                planField = New HwpRevisedLawPlan(sendMainLawList.LawViewMainLawDataList.LawContentPlanType, _
                                                  sendMainLawList.LawViewMainLawDataList.LawName, _
                                                  sendMainLawList.LawViewMainLawDataList.LawTopType, _
                                                  sendMainLawList.LawViewMainLawDataList.LawType, _
                                                  sendMainLawList.LawViewMainLawDataList.LawCPTOFINM, _
                                                  sendMainLawList.LawViewMainLawDataList.LawRevType, _
                                                  sendMainLawList.LawViewMainLawDataList.LawLawTypeEtcName)

                ' The merge starts from the current Head data of HEAD_HEAD.
                ContentText = mainlaw.LawViewLawSubUtil(LawViewType.HEAD_HEAD, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.Head).HwpData

                LoadingHelper.ProgressBarPerformStep(10)

                ' 부칙 가져오기
                AllCommand = Me.getRevisedADData(Me.frmMain)

                LoadingHelper.ProgressBarPerformStep(15)


                UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 : 1## {0}", Now() - nowDate))
                nowDate = Now()

                Dim Revision As RevisionCommandUtil = Nothing
                Dim sCommand As String = ""
                Dim sCmdDiff As String = ""

                ' The command utility builds the full revision command text, and its
                ' sCmdATFMTableData is passed to the merge as well.
                Revision = New RevisionCommandUtil(sendMainLawList, sendMainLawList.LawViewMainLawDataList)

                sCommand = Revision.CreateAllRevisionCommand()

                UtilLog.DateLog(String.Format(" >>>>>>> 개정문 합치기 : 1## {0}", Now() - nowDate))
                nowDate = Now()

                ' The ATFRW slot of the same head data supplies the comparison content for the
                ' merge.
                sCmdDiff = mainlaw.LawViewLawSubUtil(LawViewType.HEAD_HEAD, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.ATFRW).HwpData

                UtilLog.DateLog(String.Format(" >>>>>>> 개정문에 별지내용 삽입 : 1## {0}", Now() - nowDate))
                nowDate = Now()

                LoadingHelper.ProgressBarPerformStep(30)

                ' The merged document replaces ContentText; each later step works on this result.
                ContentText = planField.applyRevisionResult(ContentText, sCommand, sCmdDiff, AllCommand, Revision.sCmdATFMTableData, mainlaw.IsExam)


                UtilLog.DateLog(String.Format(" >>>>>>> 법령안 반영 : 1## {0}", Now() - nowDate))
                nowDate = Now()

                LoadingHelper.ProgressBarPerformStep(60)

                ' The visible editor shows the merged text at once, before the fields are updated.
                frmMain.workspaceEditorTab.GetSelectedHwpControl.UtilHwp.SetData(ContentText, False)

                ' A temporary editor updates the summary info, the fields and the title without
                ' touching the visible control, and Using disposes it. Thread interrupt and abort
                ' are swallowed here; other exceptions go to the outer handler, which logs them.
                Using tmpEdit = New LEHwpEdit
                    Try
                        tmpEdit.UtilHwp.SetData(ContentText, False)

                        tmpEdit.UtilHwp.SetSummaryInfo(UtilLawTypeNameCode.GetLawTypeData(LawWorkDetType.Head, LawTypeDataUtil.TypeStringType.Basic, True), mainlaw.LawName, LawEditorProgramInfo.LawUserInfo)
                        Dim planrev2 = New HwpRevisedLawPlan(mainlaw.LawContentPlanType, mainlaw.LawName, mainlaw.LawTopType, mainlaw.LawType, mainlaw.LawCPTOFINM, mainlaw.LawRevType, mainlaw.LawLawTypeEtcName)
                        planrev2.updateFieldText(tmpEdit, mainlaw.IsExam)
                        Dim sRevDocTitle As String = UtilContents.getRevDocTitle(mainlaw.LawName, mainlaw.LawTopType, mainlaw.LawType, mainlaw.LawLawTypeEtcName, mainlaw.LawRevType, True)
                        ' The named text field receives the revision-document title built from the
                        ' law's name and type attributes.
                        planrev2.setTextField(tmpEdit, False, "F_법규안명", sRevDocTitle)

                        UtilLog.DateLog(String.Format(" >>>>>>> 필드 업데이트 : 1## {0}", Now() - nowDate))
                        nowDate = Now()

                        ' Page headers are removed only for COUNCIL and ELEC_COUNCIL laws.
                        If mainlaw.LawType = LawType.COUNCIL Or mainlaw.LawType = LawType.ELEC_COUNCIL Then
                            tmpEdit.UtilHwp.removePgHd()
                        End If

                        ' If a thread exception is swallowed above, this line is skipped and the
                        ' merged text without the field updates is stored below.
                        ContentText = tmpEdit.UtilHwp.GetData(False)
                    Catch ex As System.Threading.ThreadInterruptedException
                    Catch ex As System.Threading.ThreadAbortException
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using

                LoadingHelper.ProgressBarPerformStep(80)

                ' The final text is written back into the Head slot, and LawFileModify marks the
                ' law as changed.
                mainlaw.LawViewLawSubUtil(LawViewType.HEAD_HEAD, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.Head).HwpData = ContentText

                mainlaw.LawFileModify = True
                LoadingHelper.ProgressBarPerformStep(85)

                ' The editors are refreshed from the updated data, so the visible editor now shows
                ' the field-updated text.
                Me.frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)

                LoadingHelper.ProgressBarPerformStep(100)
                ' The dialog is closed and the flag is cleared here, so Finally does not close it
                ' a second time.
                LoadingHelper.LoadingClose()
                loadingOpened = False
                If Not sendMainLawList Is Nothing AndAlso Not mainlaw Is Nothing Then
                    mainlaw.BodyStyleType = 1
                End If

                UtilLog.DateLog(String.Format(" >>>>>>> 마무리 : 1## {0}", Now() - nowDate))

                UtilLog.DateLog(String.Format(" >>>>>>> 전체 : 1## {0}", Now() - totalDate))
                Exit While
            End While
            ' "PLAN" usage is logged only after a Yes that completed, because an exception jumps
            ' past this line.
            If conti = DialogResult.Yes Then
                LogUsageHistory("PLAN")
            End If

        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            ' On the failure path this closes the dialog and restores BodyStyleType to 1, the same
            ' cleanup the success path does.
            If loadingOpened Then
                LoadingHelper.LoadingClose()
                If Not frmMain.workspaceDataList Is Nothing AndAlso Not frmMain.workspaceDataList.LawViewMainLawDataList Is Nothing Then
                    frmMain.workspaceDataList.LawViewMainLawDataList.BodyStyleType = 1
                End If
            End If
        End Try

    End Sub


    ''' <summary>
    ''' 부칙 데이터를 갖고오겠음
    ''' </summary>
    ''' <param name="frmmain">frmmain</param>
    ''' <returns>개정 부칙</returns>
    ''' <remarks></remarks>
    Public Function getRevisedADData(ByVal frmmain As frmMain) As String
        ' Returns "" if the first read fails. Otherwise it returns the stored or newly built AD
        ' data.
        Dim retADDoc As String = ""
        Dim tm1 As DateTime
        Try
            tm1 = Now()
            UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 : 1 -1## {0}", Now() - tm1))
            tm1 = Now()
            ' The AD slot of HEAD_AD is the cached result; it is read first.
            retADDoc = frmmain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HEAD_AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.AD).HwpData

            ' New data is built only when the stored AD data has no text after trimming, so a
            ' filled slot is returned as it is.
            If UtilHwpCtrl.getHwpText(retADDoc).Trim.Length = 0 Then

                ' The form's mainLawRootData is used when it is present; otherwise a RevCoreData
                ' is built from the main law data.
                Dim coreData As RevCoreData = frmmain.mainLawRootData
                If coreData Is Nothing Then
                    coreData = New RevCoreData(frmmain.workspaceDataList.LawViewMainLawDataList)
                End If
                UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 : 1 -2## {0}", Now() - tm1))
                tm1 = Now()
                ' The new AD document is generated from the FULL slot of HEAD_AD.
                Dim tADclass As New ADCreateUtil(frmmain.workspaceDataList.LawViewMainLawDataList)
                Dim ADDoc As String = tADclass.getNewADHwpData(frmmain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HEAD_AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.FULL).HwpData)
                UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 - 신규 부칙 생성 : 1 -3## {0}", Now() - tm1))
                tm1 = Now()

                tm1 = Now()

                Dim hwpCommand As New HwpRevisedCommand
                ' ADDoc is passed in both document positions, and the HEAD_AD view type selects
                ' the part to extract.
                retADDoc = hwpCommand.getRevContDetailHwp(coreData, ADDoc, LawViewType.HEAD_AD, ADDoc, False)
                UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 - 부칙데이터 추출: 1 -5## {0}", Now() - tm1))
                tm1 = Now()
                ' Writing the result into the AD slot means the next call finds non-blank text and
                ' returns it without rebuilding.
                frmmain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HEAD_AD, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.AD).HwpData = retADDoc
            End If

            UtilLog.DateLog(String.Format(" >>>>>>> 부칙 가져오기 - 끝: 1 -6## {0}", Now() - tm1))
        Catch ex As Exception
            ' The error is only logged; the caller gets whatever retADDoc held when it failed.
            UtilLog.DateLog(ex)
        End Try
        Return retADDoc
    End Function


End Class
