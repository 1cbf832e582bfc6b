' Responds when a law workspace is opened or refreshed. OnLawViewMainUtilAction stores the
' incoming workspace data and resets mainBackWorker's law data. It then decides whether the editor
' tab container must be rebuilt, and chooses which editor panel and top tab to show based on the
' work type, the revision type and whether the data came from the server. The delegate types match
' this handler and the loading-dialog callbacks. The remaining routines keep a left check panel at
' half width on resize, empty the revised-contents error grid, and pass the HWP work status to the
' loading form when one exists.
Option Explicit On
Imports LawEditor.Biz.Diff.Exchange
Imports LawEditor.Biz.Struct
Imports System.Threading
Imports LawEditor.Util
Imports LawEditor.Util.File
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.XtraBars
Imports DevExpress.Data.Utils
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Comparer

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IFrmMain

#Region "델리게이트 이벤트 처리 "

#Region "개정 부분 처리"
    Public Delegate Sub DgLawDataOpen(ByVal isFromLawmaking As Boolean, ByVal sFilePath As String)
    Public Delegate Sub DgLawMemoryClose()
    Public Delegate Sub DgLawTabeobDataSet(ByVal LawLSID As String, ByVal bNew As Boolean)
    ''' <summary>
    ''' Has the same parameter list as OnLawViewMainUtilAction, so an instance of it can point at
    ''' that handler.
    ''' </summary>
    Public Delegate Sub DgLawViewMainUtilAction(ByVal workspaceDataList As LawViewMainList, ByVal bNew As Boolean, ByVal sOpenFilePath As String, ByVal bNewCreateMainTab As Boolean)

    Public Delegate Sub DgRevProcessLoadingClose()
    Public Delegate Sub DgRevProcessLoadingSet(ByVal nVal As Integer, ByVal sMsg As String, ByVal bAdd As Boolean)
    Public Delegate Sub DgRevProcessLoadingSetMsg(ByVal nTitle As String, ByVal sMsg As String)
#End Region
#End Region


#Region "*****법령뷰어 사용 관련 이벤트***"
#Region "개정법령 구조"
    ''' <summary>
    ''' With bNew True, the form replaces its stored workspace, reinitialises the back worker,
    ''' updates the server-dependent menu state and captions, and configures the tabs. With bNew
    ''' False and test data or test mode, it reads the test and normal HWP data and saves the
    ''' editors. bNewCreateMainTab is passed ByVal and may be overwritten below.
    ''' </summary>
    Public Sub OnLawViewMainUtilAction(ByVal workspaceDataList As LawViewMainList, _
                                       ByVal bNew As Boolean, _
                                       ByVal sOpenFilePath As String, _
                                       ByVal bNewCreateMainTab As Boolean)
        Try
            ' Layout stays suspended and the menu stays disabled until the end of the method.
            ' Every catch branch resumes layout, and the two generic branches also re-enable the
            ' menu.
            Me.SuspendLayout()
            Me.UMainMenu.Enabled = False

            Dim bEnabledTop As Boolean
            Dim bEnabledLeft As Boolean
            ' Becomes True only when an existing tab is reused for the same data type and the
            ' caller did not ask for a new tab.
            Dim bselectTopTab As Boolean = False
            If bNew Then


                Dim bCheck As Boolean = False
                ' The file-exception worker is paused while the workspace and back-worker data are
                ' swapped, and it resumes after the server menu state is set.
                If Me.fileException IsNot Nothing Then Me.fileException.Worker.Suspend()
                If workspaceEditorTab IsNot Nothing Then
                    ' If no tab exists, a new one is made. A different LawMainDataType forces a
                    ' new tab even when the caller passed False. The same type with False reuses
                    ' the tab and reselects its top tab. The same type with True builds a new tab
                    ' with no reselect.
                    If workspaceDataList.LawMainDataType <> Me.workspaceDataList.LawMainDataType Then
                        bNewCreateMainTab = True
                    ElseIf bNewCreateMainTab = False Then
                        bselectTopTab = True
                    End If
                Else
                    bNewCreateMainTab = True
                End If
                ' The old tab is disposed before the reference is cleared, and only when a new tab
                ' is wanted.
                If bNewCreateMainTab AndAlso workspaceEditorTab IsNot Nothing Then workspaceEditorTab.Dispose() : workspaceEditorTab = Nothing
                '변경하기 전에 값 메모리 정리
                Me.workspaceDataList = workspaceDataList

                'main 메모리 변경
                mainBackWorker.LawDataClear()
                ' The root data is dropped between LawDataClear and LawDataNewInit, and the global
                ' work type is assigned before LawDataNewInit runs.
                mainLawRootData = Nothing
                'LawEditor업무 알림
                LawComGlobal.LawMainDataWorkType = workspaceDataList.LawMainDataType
                mainBackWorker.LawDataNewInit()

                bCheck = workspaceDataList.LawViewMainLawDataList.IsServerExec
                ' bEnabledTop and bEnabledLeft start as False and are handed to
                ' isServerBtnEnabled. SetMenuServer then applies whatever values they hold after
                ' that call.
                Call LawUtilComWork.isServerBtnEnabled(bCheck, bEnabledTop, bEnabledLeft, workspaceDataList)
                'menu 경우 바꾸기 
                Me.UMainMenu.SetMenuServer(bEnabledTop, bEnabledLeft)
                If Me.fileException IsNot Nothing Then Me.fileException.Worker.Resume()

                '메뉴객체 값 할당 하기
                Me.UMainMenu.workspaceDataList = workspaceDataList
                Me.ULawEditorErrorList.workspaceDataList = workspaceDataList

                Me.UMainMenu.menu_barLawNewTest.Visibility = BarItemVisibility.Always

                ' The mode-change button always names the other work type. A revision workspace
                ' offers promulgation authoring, and every other type offers revision authoring.
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.RivisionLaw Then
                    Me.UMainMenu.btnModeChange.Caption = String.Format("{0} 작성", UtilLawTypeNameCode.GetLawTypeData(LawMainDataWorkType.PromulgationLaw, LawTypeDataUtil.TypeStringType.FunctionName, True))

                    Me.UMainMenu.menu_barLawNewTest.Caption = String.Format("테스트({0}작성)", UtilLawTypeNameCode.GetLawTypeData(LawMainDataWorkType.RivisionLaw, LawTypeDataUtil.TypeStringType.FunctionName, True))
                    Me.UMainMenu.menu_barModeChange.Caption = "공포법령 업데이트(관보내용 현행화)"
                Else
                    Me.UMainMenu.btnModeChange.Caption = String.Format("{0} 작성", UtilLawTypeNameCode.GetLawTypeData(LawMainDataWorkType.RivisionLaw, LawTypeDataUtil.TypeStringType.FunctionName, True))
                    Me.UMainMenu.menu_barLawNewTest.Caption = String.Format("테스트({0}업데이트)", UtilLawTypeNameCode.GetLawTypeData(LawMainDataWorkType.PromulgationLaw, LawTypeDataUtil.TypeStringType.FunctionName, True))
                    Me.UMainMenu.menu_barModeChange.Caption = String.Format("{0} 작성", UtilLawTypeNameCode.GetLawTypeData(LawMainDataWorkType.RivisionLaw, LawTypeDataUtil.TypeStringType.FunctionName, True))
                End If
            End If

            ' Runs in both branches. It refreshes all editors from the current data, and then
            ' SetLawList loads the law list from the editor's own law data.
            Me.workspaceEditorTab.SetEditorDataAllReflesh(bNew)
            Me.workspaceEditorTab.SetLawList(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData)
            Me.workspaceEditorTab.IsSingleExec = False

            Dim bClickTopTab As Boolean = False

            ' On the reuse path, the left tab goes to Law. Revision work selects top tab 1 in Edit
            ' mode, and other work selects LawContentIndex. bClickTopTab then stops the bNew block
            ' below from selecting the top tab again.
            If bselectTopTab = True Then
                Me.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.Law)
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.RivisionLaw Then
                    Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Edit
                    Me.workspaceEditorTab.SetSelectedTabPageTop(1, True)
                Else
                    Me.workspaceEditorTab.SetSelectedTabPageTop(Me.workspaceEditorTab.LawContentIndex, True)
                End If
                bClickTopTab = True
            End If

            ' The path is recorded only when it is non-blank and IsNewFileEx is False.
            ' Promulgation files go to the separate RecentFilesPGAdd list.
            If (sOpenFilePath IsNot Nothing AndAlso sOpenFilePath.Trim <> "") And LawFileException.IsNewFileEx = False Then          '파일경우 넣기
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.PromulgationLaw Then
                    LawEditorProgramInfo.LawRecentFiles.RecentFilesPGAdd(sOpenFilePath)
                Else
                    LawEditorProgramInfo.LawRecentFiles.RecentFilesAdd(sOpenFilePath)
                End If
            End If

            If bNew Then '전체 데이타 신규 작성
                ' A new tab hides its revision panel while it is set up, and also its Tabeob panel
                ' unless the revision type is RevTabeob. Both panels are shown again once the
                ' panel choice below is done.
                If bNewCreateMainTab Then
                    Me.workspaceEditorTab.ULawMainRevision.Visible = False
                    If workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.RevTabeob Then Me.workspaceEditorTab.ULawMainTabeob.Visible = False
                    pnTabMain.Visible = True
                End If

                If workspaceDataList.LawMainDataType = LawMainDataWorkType.RivisionLaw Then

                    ' For a revision that is not RevTabeob, the view switches to LawModify on top
                    ' tab 1 with the revision panel in front. For RevTabeob, Tabeob_Revision runs
                    ' first. Server data then uses the revision panel, while local data brings the
                    ' Tabeob panel forward.
                    If workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.RevTabeob Then
                        Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.LawModify
                        If bClickTopTab = False Then Me.workspaceEditorTab.SetSelectedTabPageTop(1, False)
                        Me.workspaceEditorTab.ULawMainRevision.BringToFront()
                    Else
                        If workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.RevTabeob Then
                            Dim Tab_Revision As New LawUtilADTool(Me)
                            Tab_Revision.Tabeob_Revision()


                            If workspaceDataList.LawViewMainLawDataList.IsServerExec Then
                                Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.LawModify
                                If bClickTopTab = False Then Me.workspaceEditorTab.SetSelectedTabPageTop(1, False)
                                Me.workspaceEditorTab.ULawMainRevision.BringToFront()
                            Else
                                Me.workspaceEditorTab.ULawMainTabeob.BringToFront()
                            End If

                        End If
                    End If

                Else
                    ' For any non-revision type, the view starts in LawModify with the revision
                    ' panel in front. Top tab 1 is selected only if the reuse path has not already
                    ' chosen a tab.
                    Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.LawModify
                    If bClickTopTab = False Then Me.workspaceEditorTab.SetSelectedTabPageTop(1, True)
                    Me.workspaceEditorTab.ULawMainRevision.BringToFront()

                    ' With no LawLSID, the view moves to the content top tab. For promulgation
                    ' work that has law data, the imported HWP text may also be given placeholder
                    ' guidance.
                    If String.IsNullOrEmpty(workspaceDataList.LawViewMainLawDataList.LawLSID) Then

                        If bClickTopTab = False Then
                            Me.workspaceEditorTab.SetSelectedTabPageTop(Me.workspaceEditorTab.LawContentIndex, False)
                        End If

                        '파일 가져오기 및 없는 파일 가져오기 
                        If workspaceDataList.LawMainDataType = LawMainDataWorkType.PromulgationLaw AndAlso _
                           workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("") IsNot Nothing Then
                            ' This editor is never shown and only converts HWP data to and from
                            ' text. Errors are logged and not rethrown, so opening continues, and
                            ' Finally disposes the editor on both paths.
                            Dim tempHwpEdit As New LEHwpEdit

                            Try
                                ' The imported text is loaded first, and the placeholder is
                                ' written only when that text is blank.
                                tempHwpEdit.UtilHwp.SetData(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ImportLaw).HwpData, False)
                                If tempHwpEdit.UtilHwp.GetText(False).Trim.Length = 0 Then
                                    tempHwpEdit.UtilHwp.InsertText(vbNewLine & vbNewLine & vbNewLine & vbNewLine)
                                    tempHwpEdit.UtilHwp.InsertText("신규버튼을 클릭하여 법령안을 가져오거나,")
                                    tempHwpEdit.UtilHwp.InsertText(vbNewLine & vbNewLine)
                                    tempHwpEdit.UtilHwp.InsertText("공포문을 이곳에 복사하세요.")
                                    tempHwpEdit.UtilHwp.SelectAll()
                                    tempHwpEdit.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                                    ' The centred placeholder is written back into the ImportLaw
                                    ' HwpData. The editors are then refreshed with False so they
                                    ' show it.
                                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ImportLaw).HwpData = tempHwpEdit.UtilHwp.GetData(False)
                                    Me.workspaceEditorTab.SetEditorDataAllReflesh(False)
                                End If

                            Catch ex As Exception
                                Call LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                            Finally
                                tempHwpEdit.Dispose()
                            End Try

                        End If
                    End If
                End If

                If bNewCreateMainTab Then
                    Me.workspaceEditorTab.ULawMainRevision.Visible = True
                    Me.workspaceEditorTab.ULawMainTabeob.Visible = True
                End If

                ' Whatever panel was chosen above, the method ends in Edit mode. Focus goes to the
                ' Edit HWP control, and the enter handler is called directly to sync with it.
                Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Edit
                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.Edit).Focus()
                LawEditorMainTab_OnEditorHwpEnter(LawWorkDetType.Edit)
                ' The Tabeob panel is brought forward again after the focus change when the tab is
                ' in Tabeob mode.
                If Me.workspaceEditorTab.bTabeob Then Me.workspaceEditorTab.ULawMainTabeob.BringToFront()
                '배부용 가져오기 완료
                If workspaceDataList.LawViewMainDataListTabeob.Count > 0 Then
                    Dim rivTabeob As LawViewMainLawData = workspaceDataList.GetLawViewMainDataTabeobItem(workspaceDataList.LawTabeobLastKey)
                    Me.workspaceEditorTab.ULawMainTabeob.LawViewMainLawData = rivTabeob
                    Me.workspaceEditorTab.ULawMainTabeob.SetEditorGroupData(LawViewType.Law, bNew)
                    Me.workspaceEditorTab.ULawMainTabeob(LawViewType.Law, False) = workspaceDataList.LawTabeobLastKey
                End If

                '탭을 새로 만든경우만
                If bNewCreateMainTab Then
                    AddHandler Me.workspaceEditorTab.OnHwpPreviewKeyDown, AddressOf Sub_OnHwpPreviewKeyDown
                    AddHandler Me.workspaceEditorTab.OnEditorTopTabChange, AddressOf LawEditorMainTab_OnEditorTopTabChange
                    AddHandler Me.workspaceEditorTab.OnEditorLeftTabChange, AddressOf LawEditorMainTab_OnEditorLeftTabChange
                    AddHandler Me.workspaceEditorTab.OnEditorHwpEnter, AddressOf LawEditorMainTab_OnEditorHwpEnter
                    AddHandler Me.workspaceEditorTab.OnMenuLawListChange, AddressOf LawEditorMainTab_OnMenuLawListChange
                    AddHandler Me.workspaceEditorTab.OnLawDocListClick, AddressOf LawDocList_OnLawDocListClick
                    AddHandler Me.workspaceEditorTab.OnPageViewChecked, AddressOf LawDocList_OnPageViewChecked
                    AddHandler Me.workspaceEditorTab.OnLawDocListDtlClick, AddressOf LawDocList_OnLawDocListDtlClick
                    AddHandler Me.workspaceEditorTab.OnLawDocDtlListClick, AddressOf LawDocList_OnLawDocDtlListClick
                End If

                ' The menu is refreshed with the final view type, the work type and the Tabeob
                ' flag chosen above.
                Me.UMainMenu.SetMenuView(workspaceDataList, Me.workspaceEditorTab.LawEditorMain.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType, Me.workspaceEditorTab.bTabeob)
                ' The document list shows the parts of the plan of the draft just opened, as a tab change shows them.
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.DATA_NORMAL Then mainBackWorker.LawContentLoad(bNew)


            ElseIf workspaceDataList.IsTestData = True Or LawComGlobal.LawTestModeExec Then        '관리자 모드 테스트 및 테스트
                Dim wLwDtlType As LawWorkDetType
                Dim wLawViewMainLaw = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("")
                Dim wStrTest As String = Nothing
                Dim wStr As String = Nothing

                ' When the current work type is LawExplain or Tabeob, the Edit data is read. In
                ' every other case the LawExplain data is read.
                Select Case workspaceEditorTab.SelectlawWorkDetType
                    Case LawWorkDetType.LawExplain, LawWorkDetType.Tabeob
                        wStrTest = wLawViewMainLaw.LawViewHwpData(LawWorkDetType.Edit).HwpDataTest
                        wStr = wLawViewMainLaw.LawViewHwpData(LawWorkDetType.Edit).HwpData
                    Case Else
                        wStrTest = wLawViewMainLaw.LawViewHwpData(LawWorkDetType.LawExplain).HwpDataTest
                        wStr = wLawViewMainLaw.LawViewHwpData(LawWorkDetType.LawExplain).HwpData
                End Select

                ' Coloring is stripped only when both the test and normal strings exist. One
                ' hidden editor is reused for both strings: it loads each one and reads it back
                ' after removing coloring.
                If wStrTest IsNot Nothing AndAlso wStr IsNot Nothing Then
                    Dim splashDlg As LEHwpEdit
                    splashDlg = New LEHwpEdit()
                    Try
                        splashDlg.UtilHwp.SetData(wStrTest, False)
                        splashDlg.UtilHwp.removeAllColoring()
                        wStrTest = splashDlg.UtilHwp.GetData(False)

                        splashDlg.UtilHwp.SetData(wStr, False)
                        splashDlg.UtilHwp.removeAllColoring()
                        wStr = splashDlg.UtilHwp.GetData(False)

                    Catch _tie_ As ThreadInterruptedException
                    Catch _tae_ As ThreadAbortException
                    Catch _ex_ As Exception
                        Throw _ex_
                    Finally
                        splashDlg.Dispose()
                    End Try
                End If

                ' Saves the data of all editors in the tab.
                Me.workspaceEditorTab.SetEditorDataAllSave()
            End If


            ' Runs after both branches. It refreshes the error view for all error types before the
            ' menu is re-enabled.
            Call mainBackWorker.LawErrorView(ErrorType.All, True)
            Me.UMainMenu.Enabled = True
            Me.ResumeLayout(True)
            Me.Refresh()

        Catch _tae_ As ThreadAbortException
            Me.ResumeLayout(True)
        Catch _tie_ As ThreadInterruptedException
            Me.ResumeLayout(True)
        Catch _exL_ As ExceptionLaw
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(_exL_.Message)
            Me.UMainMenu.Enabled = True
            Me.ResumeLayout(True)
        Catch _ex_ As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, _ex_)
            Me.UMainMenu.Enabled = True
            Me.ResumeLayout(True)
        End Try
    End Sub

#End Region
#End Region

#Region "*****법령뷰어 사용 관련 서브루틴 영역***"
    ''' <summary>
    ''' When the first child of the Edit layout's left panel is visible and is one of the four named
    ''' check panels, the panel is reset to half the control width. For example, 900 gives 450. CInt
    ''' rounds halves to even, so 901 gives 450 and 903 gives 452.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.workspaceEditorTab IsNot Nothing Then
            Dim uLeft = Me.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.Edit).LawWorkControl

            If uLeft.pnLeft.Controls.Count > 0 AndAlso uLeft.pnLeft.Controls(0).Visible AndAlso _
               (uLeft.pnLeft.Controls(0).Name = "uSubCheckAndReplaceWords" OrElse _
                uLeft.pnLeft.Controls(0).Name = "uCheckRevisedContents" OrElse _
                uLeft.pnLeft.Controls(0).Name = "uTabCheckJomun" OrElse _
                uLeft.pnLeft.Controls(0).Name = "uTabCheckEasyLawWords") Then

                Me.SuspendLayout()
                uLeft.pnLeft.Width = CInt(uLeft.Width / 2)
                Me.ResumeLayout()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The empty If branch acts as a guard. The grid is cleared only when every link in the chain
    ''' is non-null.
    ''' </summary>
    Public Sub clearJoCheckErrorList()
        Try
            If workspaceEditorTab Is Nothing OrElse _
               workspaceEditorTab.uCheckRevisedContents Is Nothing OrElse _
               workspaceEditorTab.uCheckRevisedContents.sub_ModifiedDocCheck Is Nothing OrElse _
               workspaceEditorTab.uCheckRevisedContents.sub_ModifiedDocCheck.grd_checkErrorList Is Nothing OrElse _
               workspaceEditorTab.uCheckRevisedContents.sub_ModifiedDocCheck.grd_checkErrorList.DataSource Is Nothing Then
            Else
                ' DirectCast throws when DataSource is not a DataTable, and the catch below logs
                ' that exception. Clear removes the rows and keeps the columns.
                Dim dt As DataTable = DirectCast(workspaceEditorTab.uCheckRevisedContents.sub_ModifiedDocCheck.grd_checkErrorList.DataSource, DataTable)
                dt.Clear()
            End If
        Catch ex As Exception
            Call LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    '주석때문에
    Public Sub ChangeHWPWorkStatus(ByVal status As HWPWorkType) Implements FrameWork.Com.IFrmMain.ChangeHWPWorkStatus
        ' The status is forwarded only while a loading form exists. Otherwise the call does
        ' nothing.
        If Not IsNothing(LoadingHelper.LoadingForm) Then
            LoadingHelper.LoadingForm.ChangeHWPWorkStatus(status)
        End If
    End Sub

    Public Function GetHWPWorkStatus() As FrameWork.Com.HWPWorkType Implements FrameWork.Com.IFrmMain.GetHWPWorkStatus

    End Function
#End Region
End Class
