' Drives the main form's law workspace: loading the built-in sample law, creating new law data,
' switching modes and tab pages, updating the loading dialog, and checking and showing
' article-order errors. Most methods read or write frmMain.workspaceDataList and
' frmMain.workspaceEditorTab, so the workspace data generally has to exist before they run.
' Loading and checking work the same way: HWP text is pulled from the workspace data, processed in
' a parser or an off-screen LEHwpEdit, and written back to the data or the visible editor. When
' checks finish, the Head DataTable of the law data list holds the rows that LawErrorView and
' LawErrorShadeColor use to fill the error panel and shade the old-text editor.
Imports System.Threading
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports LawEditor.Biz.Structure.View.LawDataSub2TreeInfo
Imports LawEditor.Biz.Structure.View.LawPartNavInfo
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports DevExpress.Utils


Partial Public Class MainViewWorker
    ''' <summary>
    ''' Loads sample.law3 from the config folder as a fresh law, then rebuilds its editor text for
    ''' the user's plan page type. The current year is stamped into the text before the result is
    ''' stored as the editor's CheckHwpData.
    ''' </summary>
    Public Sub LawLoadNew()
        Dim strPath As String
        Dim lawObjHwpControl As LEHwpEdit
        Dim strHwpContext As String
        Dim LawFileAnalyzer As LawFileAnalyzer

        strPath = String.Format("{0}\sample.law3", UtilFolder.GetConfigFolder())
        If frmMain.workspaceDataList Is Nothing Then
            frmMain.workspaceDataList = New LawViewMainList()
        End If
        LawFileAnalyzer = New LawFileAnalyzer(Me.frmMain)
        ' The analyzer fills workspaceDataList, which must exist first, so the list is created
        ' above when it is Nothing.
        LawFileAnalyzer.openLawFile(strPath)
        If Not frmMain.workspaceEditorTab Is Nothing Then
            frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.NewHwpData).Focus()
        End If

        frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.PlanOriginal

        strHwpContext = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty).LawViewHwpData(LawWorkDetType.CheckHwpData).HwpData_gov

        lawObjHwpControl = New LEHwpEdit
        ' An off-screen HWP control does the text editing; Finally disposes it on every path. A
        ' caught thread interruption or abort lets the method go on and store whatever
        ' strHwpContext holds at that point.
        Try
            lawObjHwpControl.UtilHwp.SetData(strHwpContext, False)
            Dim newLawRevisedLawPlan As HwpRevisedLawPlan = New HwpRevisedLawPlan(frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType, frmMain.workspaceDataList.LawViewMainLawDataList.LawName, frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType, frmMain.workspaceDataList.LawViewMainLawDataList.LawType, frmMain.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, frmMain.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
            frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = CType(LawEditorProgramInfo.LawUserInfo.planPageType, LawContentPlanType)
            ' Default plan context is appended only for non-original plan types. The edited text
            ' is read back so the SetData below reloads it with the appended context.
            If Not LawEditorProgramInfo.LawUserInfo.planPageType = LawContentPlanType.PlanOriginal Then

                newLawRevisedLawPlan.appendDefaultContext(lawObjHwpControl, RevionPlanContextType.ALL_CONTEXT, CType(LawEditorProgramInfo.LawUserInfo.planPageType, LawContentPlanType))
                strHwpContext = lawObjHwpControl.UtilHwp.GetData(False)
            End If

            lawObjHwpControl.UtilHwp.SetData(strHwpContext, False)
            newLawRevisedLawPlan.updateFieldText(lawObjHwpControl, False, False, CType(LawEditorProgramInfo.LawUserInfo.planPageType, LawContentPlanType))

            ' Makes up to four passes, each searching downward for the literal "2021." and
            ' replacing it with the current year, for example "2025." when the year is 2025. The
            ' first failed search ends the loop.
            For i = 0 To 3
                If lawObjHwpControl.UtilHwp.findText("2021.", UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN, UtilHwpCtrl.SEARCH_SCOPE.EXCEPT_FINDING, "") Then
                    lawObjHwpControl.UtilHwp.InsertText(String.Concat(CType(Date.Now.Year, String), "."))
                    ' After each year replacement, the next fixed "(9999. 12. 31. ～ 12. 31.)" text
                    ' is rewritten with a different tilde character.
                    If lawObjHwpControl.UtilHwp.findText("(9999. 12. 31. ～ 12. 31.)", UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN, UtilHwpCtrl.SEARCH_SCOPE.EXCEPT_FINDING, "") Then
                        lawObjHwpControl.UtilHwp.InsertText("(9999. 12. 31. ∼ 12. 31.)")
                    End If
                Else
                    Exit For
                End If
            Next


            strHwpContext = lawObjHwpControl.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException
        Catch ex2 As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            lawObjHwpControl.Dispose()
        End Try

        frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty).LawViewHwpData(LawWorkDetType.CheckHwpData).HwpData = strHwpContext

        ' The top Tabeob tab page is shown only when the workspace has at least one Tabeob entry.
        If (Not frmMain.workspaceDataList Is Nothing) AndAlso (frmMain.workspaceDataList.LawViewMainDataListTabeob.Count > 0) Then
            frmMain.workspaceEditorTab.SetVisibleTabPageTop(frmMain.workspaceEditorTab.HeaderTop.TabeobIndex, True)
        End If
        frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)

    End Sub
    ''' <summary>
    ''' True selects the editor page on the left tab strip and False selects the AD page. The flag
    ''' is then stored on the editor tab.
    ''' </summary>
    Public Sub LawADTabeobSet(bTabeob As Boolean)
        If bTabeob Then
            Me.frmMain.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.TYPE_EDITOR)
        Else
            Me.frmMain.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.TYPE_AD)
        End If

        Me.frmMain.workspaceEditorTab.bTabeob = bTabeob
    End Sub

    Public Sub LawTabeobDataSet(LawLSID As String, bNew As Boolean)
        ' Current editor contents are saved before the editor is switched to the Tabeob item keyed
        ' by LawLSID, so pending edits are kept and not overwritten.
        Me.frmMain.workspaceEditorTab.SetEditorDataAllSave()

        Dim mainLawData As LawViewMainLawData = Me.frmMain.workspaceDataList.GetLawViewMainDataTabeobItem(LawLSID)

        Me.frmMain.workspaceEditorTab.SetEditorTabeob(mainLawData)

        ' Only new Tabeob data is run through the analyzer built for this LSID.
        If bNew Then
            Dim lawAnalyzerControl = ProcessFactory.AnalyzerUtilCreate(Me.frmMain.workspaceDataList, LawLSID)
            lawAnalyzerControl.AnalyzerExec()
        End If

        Me.frmMain.OnLawViewMainUtilAction(Me.frmMain.workspaceDataList, False, "", False)
        ' The key is recorded last, after the view action has run for the new item.
        Me.frmMain.workspaceDataList.LawTabeobLastKey = LawLSID
    End Sub
    Public Sub LawSelectWorkTab(LawViewType As LawViewType)
        Me.frmMain.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType)
    End Sub

    Public Function LawDataNew(LawMenuType As LawMenuEventType, Optional bTestData As Boolean = False) As System.Windows.Forms.DialogResult
        Dim dlgResult As System.Windows.Forms.DialogResult
        Dim frmTest As frmTestPromulgationLaw
        Dim tmpFrmTest As LawViewMainList
        Dim laAnalyzer As LawFileAnalyzer
        Dim frmTmp As LawFileAnalyzer

        ' The unsaved-data prompt is shown only for NOT_SET; choosing Cancel there stops creation.
        If LawMenuType = LawMenuEventType.NOT_SET AndAlso frmMain.LawDataSaveChk() = DialogResult.Cancel Then
            Exit Function
        End If


        Dim LawNewView As LawViewMainList = Nothing
        Select Case LawMenuType
            Case LawMenuEventType.NOT_SET
                Dim newlawWorkProcess As New frmMakingTypeSelect

                newlawWorkProcess.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional
                newlawWorkProcess.IsTestData = bTestData
                dlgResult = newlawWorkProcess.ShowDialog(frmMain)
                ' The chosen workspace list is taken before Dispose so it can feed the analyzer
                ' below.
                LawNewView = newlawWorkProcess.workspaceDataList
                newlawWorkProcess.Dispose()
            Case LawMenuEventType.NEW_PROMU
                ' Test promulgation data is analyzed directly from the test dialog's result,
                ' without using dlgResult.
                If bTestData Then
                    frmTest = New frmTestPromulgationLaw

                    If frmTest.ShowDialog() = DialogResult.OK Then
                        tmpFrmTest = Nothing
                        tmpFrmTest = frmTest.resultLawViewMainList()
                        If Not tmpFrmTest Is Nothing Then
                            laAnalyzer = Nothing
                            laAnalyzer = New LawFileAnalyzer(Me.frmMain, LawAnalyzerType.NEW_Input_DB_Main_timerMain_Sub, tmpFrmTest, tmpFrmTest.LawViewMainLawDataList, LawViewType.TYPE_EDITOR, LawWorkDetType.NOT_SET)
                            laAnalyzer.AnalyzerWorkStart()
                        End If
                    End If
                    frmTest.Dispose()

                Else
                    ' Without test data, the plan HWP is parsed into the current workspace list.
                    ' The editor is refreshed and moved to the first top tab only when parsing
                    ' reports success.
                    Dim planParser As New PlanDocumentParser(Nothing)
                    planParser.openLawPlanHwp(frmMain.workspaceDataList)
                    If CBool(planParser.isSuccess()) Then
                        frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)
                        frmMain.workspaceEditorTab.SetSelectedTabPageTop(0, False)
                    End If
                End If
        End Select

        If dlgResult = DialogResult.OK Then
            frmTmp = New LawFileAnalyzer(frmMain, LawAnalyzerType.NEW_Input_DB_Main_timerMain_Sub, LawNewView, LawNewView.LawViewMainLawDataList, LawViewType.TYPE_EDITOR, LawWorkDetType.NOT_SET)
            frmTmp.AnalyzerWorkStart()
        End If
        Return dlgResult
    End Function
    ''' <summary>
    ''' Switches modes between the two workspace types after the save prompt. Make_Ad_Optional data
    ''' is replaced by the sample file reopened as Revision_Sub_Prof, and any other type goes
    ''' through LawLoadNew.
    ''' </summary>
    Public Sub LawModeChange()
        Dim strPath As String
        If frmMain.LawDataSaveChk() = DialogResult.Cancel Then Exit Sub

        If frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.Make_Ad_Optional Then
            strPath = String.Format("{0}\sample.law3", UtilFolder.GetConfigFolder())
            LawViewMainDataFileSave.Open(strPath, frmMain.workspaceDataList)
            frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.Revision_Sub_Prof
            ' Clearing the file path makes the reopened sample behave as unsaved data before the
            ' main form's view action runs.
            frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath = Nothing
            frmMain.OnLawViewMainUtilAction(frmMain.workspaceDataList, True, frmMain.workspaceDataList.LawViewMainLawDataList.LawFilePath, True)
        Else
            LawLoadNew()
        End If

    End Sub

    Public Sub LawRevProcessLoadingSetMsg(sTitle As String, sMsg As String)
        LoadingHelper.LoadingMessage(sTitle, sMsg)
    End Sub
    ''' <summary>
    ''' With bAdd set, the value and message go to the additive step call unchanged. Otherwise a
    ''' zero nVal performs a plain step, and a nonzero nVal steps by that value. On this path a
    ''' message that is blank after Trim is passed as "", so nVal 5 with "  " calls
    ''' ProgressBarPerformStep(5, ""). Trim is called on sMsg here, so sMsg must not be Nothing.
    ''' </summary>
    Public Sub LawRevProcessLoadingSet(nVal As Integer, sMsg As String, bAdd As Boolean)
        If Not bAdd Then
            If nVal = 0 Then
                If sMsg.Trim = "" Then
                    LoadingHelper.ProgressBarPerformStep("")
                Else
                    LoadingHelper.ProgressBarPerformStep(sMsg)
                End If

            Else
                If sMsg.Trim = "" Then
                    LoadingHelper.ProgressBarPerformStep(nVal, "")
                Else
                    LoadingHelper.ProgressBarPerformStep(nVal, sMsg)
                End If
            End If

        Else
            LoadingHelper.ProgressBarPerformStepAdd(nVal, sMsg)
        End If

    End Sub
    Public Sub LawRevProcessLoadingClose()
        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' Ends a revision run by re-enabling the menu and editor, refreshing all editor data and
    ''' selecting the revision content tab. Memory is collected before the refresh and the loading
    ''' dialog closes last.
    ''' </summary>
    Public Sub LawRevProcessEnd()
        frmMain.UMainMenu.Enabled = True
        LawMemoryClose()
        If Not frmMain.workspaceEditorTab Is Nothing Then
            frmMain.workspaceEditorTab.Enabled = True
            frmMain.workspaceEditorTab.SetEditorDataAllReflesh(False)

            frmMain.workspaceEditorTab.SelectTabRevisionContent()
        End If
        LoadingHelper.LoadingClose()
    End Sub
    ''' <summary>
    ''' Re-enables the menu and editor and clears IsSingleExec, but does not refresh the editor. The
    ''' loading dialog closes before the garbage collection.
    ''' </summary>
    Public Sub LawRevProcessEnabled()
        frmMain.UMainMenu.Enabled = True
        If Not frmMain.workspaceEditorTab Is Nothing Then
            frmMain.workspaceEditorTab.Enabled = True
            frmMain.workspaceEditorTab.IsSingleExec = False
        End If
        LoadingHelper.LoadingClose()
        LawMemoryClose()
    End Sub
    ''' <summary>
    ''' Closes every open form except the main form, the loading form, the start logo, the HWP temp
    ''' form, the server list form and any form whose Name equals MeName. Any exception ends the
    ''' loop silently.
    ''' </summary>
    Public Sub LawOpenFormClose(Optional MeName As String = "")
        Dim formcollection As FormCollection = Application.OpenForms

        Try

            Dim strForm As String
            For i As Integer = 0 To formcollection.Count - 1

                strForm = formcollection.Item(i).GetType().ToString
                If strForm = GetType(frmMain).ToString OrElse strForm = GetType(frmLoading).ToString Then
                ElseIf strForm = GetType(frmStartLogo).ToString OrElse strForm = GetType(LawEditor.FrameWork.HwpControl.frmHwpTmp).ToString OrElse strForm = GetType(frmLawListServer).ToString Then
                ElseIf (formcollection.Item(i).Name = MeName) Then
                Else
                    formcollection.Item(i).Close()
                    ' Closing a form removes it from Application.OpenForms, so the index steps
                    ' back and the form that shifts into this slot is still checked.
                    i -= 1
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Sub LawDataClear()
        LawOpenFormClose(frmMain.Name)
        LawMemoryClose()
    End Sub
    ''' <summary>
    ''' Runs a full collection and then blocks the calling thread until pending finalizers finish.
    ''' </summary>
    Public Sub LawMemoryClose()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
    End Sub
    Public Sub LawErrorView(ErrorType As ErrorType, Optional bBtnUpdate As Boolean = True)
        ' Only revision data gets error shading; Make_Ad_Optional deliberately does nothing here.
        Select Case frmMain.workspaceDataList.LawMainDataType
            Case LawMainDataWorkType.Make_Ad_Optional
            Case LawMainDataWorkType.Revision_Sub_Prof
                LawErrorShadeColor()
        End Select

        Dim dtHead As System.Data.DataTable = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.Head)
        Dim i As Integer = 0
        For Each drRow As DataRow In dtHead.Rows
            ' Counts Head rows whose first column is Order's name (the name its writers store); the
            ' error panel is shown only if at least one exists and SetDataList returns True.
            If drRow.Item(0) = ErrorType.Order.ToString() Then i += 1
        Next

        If frmMain.ULawEditorErrorList.SetDataList(ErrorType, bBtnUpdate) AndAlso i > 0 Then
            ' A hidden panel gets Bottom as its saved dock, so the Show call below docks it at the
            ' bottom.
            If frmMain.dkErrorList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden Then
                frmMain.dkErrorList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
                frmMain.dkErrorList.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
            End If
            frmMain.dkErrorList.Show()
            frmMain.dkErrorList.Text = "  오류목록"
        Else
            frmMain.dkErrorList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If
    End Sub
    ''' <summary>
    ''' Runs article-order error detection on the active left view and reports the errors found. The
    ''' AD view is checked from rebuilt AD text, and the editor view from the selected work type's
    ''' HWP data. Afterwards Head rows are counted where Val1 is the ORDER name, the literal '오류',
    ''' or null.
    ''' </summary>
    Public Sub checkOrder()

        Dim coreData As RevCoreData
        coreData = New RevCoreData(Me.frmMain.workspaceDataList)

        Dim detector As ErrorDetector = New ErrorDetector()
        If Me.frmMain.workspaceEditorTab.SelectLawViewType = LawViewType.TYPE_AD Then
            Try

                Dim adUtil As Util.Com.ADCreateUtil = New Util.Com.ADCreateUtil(Me.frmMain.workspaceDataList.LawViewMainLawDataList)
                ' The AD view is checked by rebuilding the revised AD text, parsing it and passing
                ' its style data to the 부칙's parser (ADDocumentParser, which fills m_ad_docs) before detection.
                Dim docparser As KlawDocParser = New KlawDocParser(coreData, LawWorkDetType.NewHwpData, LawEditor.FrameWork.Com.LawViewType.TYPE_AD, LawEditor.FrameWork.Com.OutDocumentType.OLD_DATA, 0, 100)
                Dim strHwpData As String = adUtil.rebuildRevisedADData(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_AD, Nothing).GetLawData(String.Empty).LawViewHwpData(LawWorkDetType.NewHwpData).HwpData)

                docparser.parseDocument(strHwpData, True)
                coreData.getDocumentParser(LawWorkDetType.NewHwpData, LawViewType.TYPE_AD, True).toObject(docparser.m_style_hwpd_ori, False, True)

                coreData.m_view_type = LawViewType.TYPE_AD
                detector.detect(coreData, Me.frmMain.workspaceDataList.LawViewMainLawDataList, True, Me.frmMain.workspaceEditorTab.SelectlawWorkDetType, True)
            Catch ex1 As ThreadInterruptedException
            Catch ex2 As ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
            End Try
        Else
            ' For the editor view, the NewHwpData editor parser is loaded with the currently
            ' selected work type's text, and coreData takes the law's revision type before
            ' detection.
            Dim docparser As DocumentParser = coreData.getDocumentParser(LawWorkDetType.NewHwpData, LawViewType.TYPE_EDITOR, True)

            Dim lawData1 As LawViewHwpData = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty).LawViewHwpData(Me.frmMain.workspaceEditorTab.SelectlawWorkDetType)
            Dim strhwpData As String = lawData1.HwpData

            docparser.toObject(strhwpData, False, True)

            lawData1.HwpData = strhwpData

            coreData.m_rev_type = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType

            detector.detect(coreData, Me.frmMain.workspaceDataList.LawViewMainLawDataList, True, Me.frmMain.workspaceEditorTab.SelectlawWorkDetType, True)
        End If

        Dim dt As DataTable = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.Head)
        ' For example, three Head rows with Val1 of ORDER, '오류' and null give DV.Count 3, and the
        ' message box reports 3.
        Dim filterString = String.Concat("Val1 = '", ErrorType.ORDER.ToString(), "'")

        filterString &= " OR Val1 = '오류' OR Val1 is null"
        Dim DV As New DataView(dt)
        DV.RowFilter = filterString

        Dim message = String.Concat(Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName, " 조문순서 중 ", CStr(DV.Count), "개의 오류가 발생하였습니다." & vbCrLf & "하단의 오류목록을 확인하세요")
        If DV.Count > 0 Then
            MessageHelper.openMessageBox(message)
        End If

        ' LawErrorView always runs, so the error panel is refreshed even when no message box was
        ' shown.
        Me.LawErrorView(ErrorType.ORDER, True)

    End Sub
    ''' <summary>
    ''' Applies error shading from the Head table to the OldHwpData text in two places, the stored
    ''' law data and the live old-text editor. Nothing happens when no editor law data exists.
    ''' </summary>
    Public Sub LawErrorShadeColor()
        Dim dtHead As System.Data.DataTable = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.Head)
        Dim LawViewMainLawData As LawViewMainLawDataSub
        Dim strHwpView As String

        If frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty) Is Nothing Then Exit Sub
        strHwpView = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty).LawViewHwpData(LawWorkDetType.OldHwpData).HwpData
        frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty).LawViewHwpData(LawWorkDetType.OldHwpData).HwpData = AnalyzerComUtil.LawErrorShadeColor(strHwpView, dtHead)
        strHwpView = frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OldHwpData).UtilHwp.GetData(False)
        strHwpView = AnalyzerComUtil.LawErrorShadeColor(strHwpView, dtHead)
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OldHwpData).UtilHwp.SetData(strHwpView, False)

        LawViewMainLawData = frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.TYPE_EDITOR, Nothing).GetLawData(String.Empty)

        ' After the text is reloaded, the caret is placed at the list, paragraph and position
        ' stored for the OldHwpData original.
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OldHwpData).UtilHwp.SetPos(LawViewMainLawData.LawViewHwpData(LawWorkDetType.OldHwpData).HwpOriginalList, LawViewMainLawData.LawViewHwpData(LawWorkDetType.OldHwpData).HwpOriginalPara, LawViewMainLawData.LawViewHwpData(LawWorkDetType.OldHwpData).HwpOriginalPos)
        frmMain.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.OldHwpData).UtilHwp.MoveCurrentCaret()
    End Sub
End Class
