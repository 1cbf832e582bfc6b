' MenuProcess is the single dispatcher for main menu and toolbar commands on the main form, and it
' implements IFrmMain.MenuProcess. It first makes sure a user is logged in. It then branches on
' the event type and hands the work to mainBackWorker, to the HWP controls of workspaceEditorTab,
' or to a popup form. Many editing branches follow one order: SetEditorDataAllSave pushes the
' editor contents into workspaceDataList, the branch works on that data, and
' SetEditorDataAllReflesh(False) shows the result again. The Boolean result is True when the
' command matched a case, including cases with an empty body. It is False for unknown commands and
' for every path that ends through Exit Function. The private conditionControl supplies the filter
' used when the article list is rebuilt.
Imports System.IO
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements LawEditor.FrameWork.Com.IFrmMain

#Region "메인 메뉴 동작"

    ''' <summary>
    ''' 메뉴 동작
    ''' </summary>
    Public Function MenuProcess(ByVal LawMenuType As LawEditor.FrameWork.Com.LawMenuEventType) As Boolean Implements LawEditor.FrameWork.Com.IFrmMain.MenuProcess

        '화면 처리에 대한 부분은 UMainForm\UMainMenu에서 처리 해주어야 하고
        '로직 처리에 대한 부분은 UMainForm에서 처리해주어야 한다.

        '로그인 체크
        If LawEditor.FrameWork.Com.LawEditorProgramInfo.LawLoginOn = False Then
            ' When nobody is logged in, a login is requested first. If that request fails, Exit
            ' Function leaves the Boolean result at its default False, so no menu command runs and
            ' the caller sees the command as not handled.
            If Me.mainBackWorker.requestUserLogin(False, Nothing) = False Then
                Exit Function
            End If

            ' A toolbar login that has just logged the user in stops here and returns False.
            ' Without this exit it would fall into the TbarLogin case below, which logs the user
            ' out and asks for a login again.
            If LawMenuType = LawMenuEventType.TbarLogin Then
                Exit Function
            End If
        End If

        ' blnMenuQ starts True and is cleared only by Case Else. So every listed event type,
        ' including those whose case body is empty, reports True to the caller; only unknown types
        ' report False.
        Dim blnMenuQ As Boolean   '해당 메뉴를 실행하였는지 체크' 이 값으로 처리여부를 알려준다.
        blnMenuQ = True

        ' The enum is converted to Int32 and each Case value is compared by its numeric value.
        ' Several nested selects below use the same conversion.
        Select Case CType(LawMenuType, Int32)

            Case LawMenuEventType.ModeChange   'HWPMODE 전환

                ' After the back worker switches mode, the HWP tool button is restyled with a
                ' fixed image index and a flat border. It gets this same look whichever mode
                ' results from the switch.
                Me.mainBackWorker.LawModeChange()

                Me.UMainMenu.btnHwpTool.ImageIndex = 70

                Me.UMainMenu.btnHwpTool.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat

            Case LawMenuEventType.FileNew, LawMenuEventType.FileNewTest  '신구조문 만들기

                Dim blnNext As Boolean = False

                If LawMenuType = LawMenuEventType.FileNewTest Then
                    blnNext = True     '다음조문 미리만들기 여부
                End If

                ' The branch depends on the kind of workspace loaded. LAW and PG have their own
                ' handling; any other kind does nothing here, though the case still returns True.
                Select Case Me.workspaceDataList.LawMainDataType

                    Case LawMainDataWorkType.LAW     '법령

                        ' Both menu items pass FileNew here and differ only in
                        ' blnNext. Everything below runs only when the dialog returns OK.
                        If Me.mainBackWorker.LawDataNew(LawMenuEventType.FileNew, blnNext) = Windows.Forms.DialogResult.OK Then

                            ' From here on the new law document exists. The first step disables
                            ' the menu item that opens the LmSts popup.
                            Me.UMainMenu.menu_barLmStsOpen.Enabled = False
                            '제목보기 기능체크
                            If Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.L Then

                                If Me.workspaceDataList.LawViewMainLawDataList.LawContentPlanType = LawContentPlanType.PLANEXAMANNO Then
                                    Me.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = False
                                Else
                                    Me.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = True
                                End If


                            ElseIf Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.AD Or Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.ADL Then
                                Me.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = True

                            Else
                                Me.workspaceEditorTab.LawEditorDocList.isTitleViewChecked = False
                            End If

                            ' The LmSts popup opens automatically only for top type LM. It also
                            ' needs the user's type name or organization kind to equal one of the
                            ' two listed strings, or the net type to be Survey. Both popup flags
                            ' are passed as False, while the menu entries below pass True.
                            If Me.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.LM Then
                                If LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or
                                        LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or
                                        LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or
                                        LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" _
                                        Or LawComGlobal.LawNetType = LawNetType.Survey Then
                                    checkNOpenLmStstPop(False, False)
                                End If
                            End If

                            ' This runs only after a successful new-document dialog, so the
                            ' article check error list is emptied for the new document.
                            Me.clearJoCheckErrorList()


                            ' The new document is marked unmodified. This happens after the
                            ' title-view, popup and error-list steps above have run.
                            Me.workspaceDataList.LawViewMainLawDataList.LawFileModify = False

                            ' Focus is moved to the applied-data editor of the tab, so input
                            ' continues in the new document.
                            If (Not Me.workspaceEditorTab Is Nothing) Then
                                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.APPLIED_DATA).Focus()

                            End If
                        End If

                    Case LawMainDataWorkType.PG  '계획서

                        ' For PG work, the gazette text is chosen; the dialog result is not checked, and none of the law setup
                        ' above runs.
                        Me.mainBackWorker.LawDataNew(LawMenuEventType.FileNewPG, blnNext)

                End Select

            Case LawMenuEventType.openLmSts  'LMST 열기

                ' Both LMST menu entries open the same popup with the first flag True. The
                ' comparison entry also sets the second flag, while the open entry leaves it
                ' False.
                Me.checkNOpenLmStstPop(True, False)

            Case LawMenuEventType.CheckReferInfo  'LMST비교

                Me.checkNOpenLmStstPop(True, True)

            Case LawMenuEventType.FileOpen  'FILE 

                Dim filename As String = ""

                ' Cancelling the save prompt for the current document abandons the open, but the
                ' command still counts as handled and returns True.
                If Me.LawDataSaveChk() = Windows.Forms.DialogResult.Cancel Then
                    Return True
                End If

                ' filename starts empty and is later passed to openLawData, so OpenFile fills it
                ' through its argument. Any dialog result other than OK ends the case with True.
                If UtilUI.OpenFile("법령안 불러오기", UtilUI.FilterType.LawFile, filename) <> Windows.Forms.DialogResult.OK Then
                    Return True
                End If

                ' When openLawData returns False for the chosen file, LawLoadNew is called as the
                ' fallback.
                If Me.mainBackWorker.openLawData(False, filename) = False Then
                    Me.mainBackWorker.LawLoadNew()
                End If

            Case LawMenuEventType.FileSave   'FILE

                ' The save path depends on where the workspace runs. A server-run workspace is
                ' saved through WorkspaceRelateToServer to the back worker's m_req_file_path; a
                ' local one goes through saveLawFile(False).
                If Me.workspaceDataList.LawViewMainLawDataList.IsServerExec = True Then
                    Dim lawWorkspaceRelateToServer As New WorkspaceRelateToServer(workspaceDataList, Me.workspaceEditorTab, Me)
                    lawWorkspaceRelateToServer.save(Me.mainBackWorker.m_req_file_path)
                Else
                    Me.mainBackWorker.saveLawFile(False)
                End If

            Case LawMenuEventType.DocUpdatePGFiles  'PGFile

                Me.mainBackWorker.updatePGFiles()

            Case LawMenuEventType.setLawInfo, LawMenuEventType.setUserInfo, LawMenuEventType.setFwPgInfo, LawMenuEventType.setCommandInfo


                ' The four settings entries open one dialog on different tabs: setLawInfo 0,
                ' setUserInfo 1, setFwPgInfo 2 and setCommandInfo 3. For example, setFwPgInfo
                ' opens frmLwInfoCorrect on tab 2. The dialog is shown only while logged in;
                ' otherwise a login is requested instead.
                If LawEditorProgramInfo.LawLoginOn = True Then
                    If LawEditorProgramInfo.LawLoginOn = True Then
                        Dim menuIndex As Integer = 0
                        Select Case CType(LawMenuType, Int32)
                            Case LawMenuEventType.setLawInfo
                                menuIndex = 0
                            Case LawMenuEventType.setUserInfo
                                menuIndex = 1
                            Case LawMenuEventType.setFwPgInfo
                                menuIndex = 2
                            Case LawMenuEventType.setCommandInfo
                                menuIndex = 3
                        End Select
                        Dim frmLwInfoCorrect As New frmLwInfoCorrect(Me, Me.workspaceDataList, menuIndex)
                        ' The dialog is modal with the main form as owner, so MenuProcess returns
                        ' only after it closes.
                        frmLwInfoCorrect.ShowDialog(Me)
                    Else
                        Me.mainBackWorker.requestUserLogin(False, Nothing)
                    End If
                Else
                    Me.mainBackWorker.requestUserLogin(False, Nothing)
                End If

            Case LawMenuEventType.SpecialChrSymbol   '특수문자'

                ' The popup is placed just below the special-character button. CurObj is typed
                ' Object, so Top, Left, Height, Parent and Name are reached late-bound.
                Dim tlp As frmSpecialChr = New frmSpecialChr()
                Dim CurObj As Object
                Dim TopParentObj As String
                Dim w_top, w_left As Integer
                CurObj = New Object

                CurObj = Me.UMainMenu.btnSpecialChr
                ' The button's own Top plus its Height plus 32, and its Left plus 8, are the
                ' starting offsets. The loop below then adds the Top and Left of each parent, up
                ' to and including the form itself.
                w_top = CurObj.Top + CurObj.Height + 32
                w_left = CurObj.Left + 8
                ' The loop stops once CurObj is the form, after the form's own position has been
                ' added. Example: a button at Top 10, Height 20, Left 5 in a panel at Top 40, Left
                ' 100, on a form at Top 200, Left 300. This gives w_top = 10+20+32+40+200 = 302
                ' and w_left = 5+8+100+300 = 413.
                Do While CurObj IsNot Me
                    CurObj = CurObj.Parent
                    TopParentObj = CurObj.Name

                    w_top += CurObj.Top
                    w_left += CurObj.Left
                Loop

                tlp.Location = New Point(w_left, w_top)
                LawUtilCom.FormShow(tlp, Me, False, False)

            Case LawMenuEventType.SpecialTableInsert  '표 

                ' The table, picture and equation commands each run one named HWP action on the
                ' currently selected editor control.
                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.HwpRun("TableCreate")

            Case LawMenuEventType.SpecialImgInsert   '이미지추가'

                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.HwpRun("PictureInsertDialog")

            Case LawMenuEventType.SpecialEquationInsert  '수식'

                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.HwpRun("EquationCreate")

            Case LawMenuEventType.SpecialHorPaper  '가로형 용지

                ' The paper orientation is passed as a string to SetHwpPaperLandscape: "1" for
                ' landscape here and "0" for portrait below.
                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetHwpPaperLandscape("1")

            Case LawMenuEventType.SpecialVerPaper  '세로형 용지

                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetHwpPaperLandscape("0")

            ' The cases from here to cmdMainColor have no body. They do nothing in this method,
            ' yet blnMenuQ stays True, so the caller treats them as handled.
            Case LawMenuEventType.cmdMainSpaceView  '빈줄 보이기

            Case LawMenuEventType.cmdMainBlockView  '문단부호 보이기

            Case LawMenuEventType.CmdMainDell   '선택 항목지우기

            Case LawMenuEventType.cmdMainConvert  '변환처리 

            Case LawMenuEventType.cmdMainRegist  '작업 결과를 다른 편집기 등록 

            Case LawMenuEventType.CmdMainGroupList  '서식 바로가기 클릭

            Case LawMenuEventType.cmdMainSearchList   '문서훑어보기

            Case LawMenuEventType.cmdProperty   '속성 팔레트 

            Case LawMenuEventType.CmdEndcustom   '사용자정의

            Case LawMenuEventType.cmdMainOpendialAlign   '문단정렬 세부 모양

            Case LawMenuEventType.cmdMainTableForm  '표모양    

            Case LawMenuEventType.cmdMainColor   '글자색'

            Case LawMenuEventType.OptStyling   '스타입적용

                ' The table-mode flag of the editor tab is copied into the main law data first.
                ' Then the editors are saved into workspaceDataList, so StyleFactory, which is
                ' built on that data, styles the current text.
                Me.workspaceDataList.LawViewMainLawDataList.isTabeob = Me.workspaceEditorTab.bTabeob

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim clsStyle As New StyleFactory(Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.SelectlawWorkDetType, Me.workspaceDataList, OutDocumentType.HwpEdit, True)

                Try

                    ' When threading is not available, updateStyleAll runs on this thread.
                    ' Otherwise a ThreadHelper owned by the parent form runs it, with IsThreadWait
                    ' set before AnalyzerWorkStart is called.
                    If LawEditorProgramInfo.isPossibletoUseThread() = False Then
                        clsStyle.updateStyleAll()
                    Else
                        Dim threadHelper As New ThreadHelper(Me.ParentForm, AddressOf clsStyle.updateStyleAll)
                        threadHelper.IsThreadWait = True
                        threadHelper.AnalyzerWorkStart()
                    End If

                Catch ex As System.Threading.ThreadAbortException

                Catch ex As System.Threading.ThreadInterruptedException

                Catch ex As Exception
                    ' A thread abort or interrupt during the style pass is swallowed, and the case
                    ' continues to the refresh below. Any other exception propagates. Finally
                    ' closes the loading display in every case.
                    Throw ex
                Finally
                    LoadingHelper.LoadingClose()
                End Try

                ' Once the data is restyled, the editors are refreshed from it. Style errors are
                ' then listed, except when the plain-data tab is selected.
                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

                If Me.workspaceEditorTab.SelectlawWorkDetType <> LawWorkDetType.PLAIN_DATA Then
                    Me.mainBackWorker.LawErrorView(ErrorType.Style, True)
                End If


            Case LawMenuEventType.CmdMainOldSchool  '구법보기   

                ' Old-law view and its save use the same review tool with different review types,
                ' both with index 0.
                Me.mainBackWorker.LawReviewTool(LawReviewType.DanGu, 0)

            Case LawMenuEventType.CmdMainOldSchoolSave '구법보기 저장

                Me.mainBackWorker.LawReviewTool(LawReviewType.DanGuSave, 0)

            Case LawMenuEventType.OptionEtcSpellingCheck  '맟춤법검사     

                ' Spell checking and conversion to Hangul act on the editor control selected at
                ' the moment of the call.
                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.HwpRun("SpellingCheck")

            Case LawMenuEventType.OptionEtcConvertToHangul  '한글로 바꾸기

                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.ConvertToHangul()

            Case LawMenuEventType.pastDateCalculator

                ' The date calculator is shown modally with both constructor arguments Nothing, so
                ' it is not tied to the current document.
                Dim pastDateCalPop As frmPastDateCalculoarPop = New frmPastDateCalculoarPop(Nothing, Nothing)
                pastDateCalPop.ShowDialog(Me)


            Case LawMenuEventType.OptSchTool, LawMenuEventType.OptSchReplaceTool  '찾기  

                ' Both Find and Find/Replace open the tool in Find mode, bound to the currently
                ' selected HWP control.
                Dim tlp As frmFindReplaceTool = Nothing
                tlp = New frmFindReplaceTool(frmFindReplaceTool.FindType.Find, Me.workspaceEditorTab.GetSelectedHwpControl())
                LawUtilCom.FormShow(tlp, Me, False, False)

            Case LawMenuEventType.OptHwpTool   '최근 문서 보기

                ' This sets the HWP tool on the editor tab.
                Me.workspaceEditorTab.SetHwpTool()

            Case LawMenuEventType.reorderAttaches   '전체 조문 정렬

                ' The ATFM list in the main document list is reordered.
                Me.workspaceEditorTab.LawEditorMain.UMainDocList.reorderATFMList()

            Case LawMenuEventType.CmdHistoryRafresh  '조정옵션 새로고침   

            Case LawMenuEventType.TbarLogin

                ' This case is reached only while logged in, because the check at the top returns
                ' when nobody is. Cancelling the save prompt exits with False. Otherwise the user
                ' is logged out and a new login is requested, and the result of that request is
                ' not acted on.
                If Me.LawDataSaveChk() = Windows.Forms.DialogResult.Cancel Then
                    Exit Function
                End If

                mainBackWorker.LawLogOut()

                If Me.mainBackWorker.requestUserLogin(False, Nothing) = False Then

                End If

            Case LawMenuEventType.RevisionToolBatchChange   '버전관리

                ' Editors are saved first. Then the selected block's text is read into txt through
                ' GetTextBlock and shown in the batch revision form as stxt.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim txt As String = ""
                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetTextBlock(txt)
                Dim bundleRevisionForm As New frmBundleRevision(Me.workspaceDataList)

                '선택된 텍스트 정보표시
                bundleRevisionForm.stxt = txt

                ' The form is modal. Close is called on it only when it returns OK.
                If bundleRevisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    bundleRevisionForm.Close()
                End If

            Case LawMenuEventType.RevisionToolRangeChange  '조문관리 본문에 가져오기   

                ' The range change is built on the saved main law data. It is applied to the
                ' selected view type, the selected HWP control and the table-mode flag, and the
                ' helper is disposed afterwards.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim ClsRang As LawViewMainUtilRangeChange
                ClsRang = New LawViewMainUtilRangeChange(Me.workspaceDataList.LawViewMainLawDataList)

                ClsRang.SetRangeChange(Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.GetSelectedHwpControl(), Me.workspaceEditorTab.bTabeob)

                ClsRang.Dispose()

            Case LawMenuEventType.cmdMainCurrentLawView  '현행법 보기

                ' For PG work, the plan text must be read successfully first; if readPlanText
                ' fails, nothing else runs. In both branches the screen data is reset before
                ' RevExec runs with the same menu type.
                If Me.workspaceDataList.LawMainDataType = LawMainDataWorkType.PG Then
                    Me.workspaceEditorTab.SetEditorDataAllSave()
                    Dim planLawChange As New LawPGUtilComWork()
                    If planLawChange.readPlanText(Me) Then
                        Me.mainBackWorker.LawDataScreenInit()
                        Me.RevExec(LawMenuType)
                    End If
                Else

                    Me.mainBackWorker.LawDataScreenInit()
                    Me.RevExec(LawMenuType)
                End If

            Case LawMenuEventType.RevisionProProcess, LawMenuEventType.RevisionProProcessAll

                ' This is the same PG gate as the current-law view, but without resetting the
                ' screen data before RevExec.
                If Me.workspaceDataList.LawMainDataType = LawMainDataWorkType.PG Then
                    Me.workspaceEditorTab.SetEditorDataAllSave()
                    Dim planLawChange As New LawPGUtilComWork()
                    If planLawChange.readPlanText(Me) Then
                        Me.RevExec(LawMenuType)
                    End If
                Else
                    Me.RevExec(LawMenuType)
                End If

            Case LawMenuEventType.DocCreateFw   'FW

                ' FW creation builds a RevCoreData tree. Its root list comes from the main law's
                ' ORIGIN_DATA. Then each main-law item's APPLIED_DATA text is simplified by
                ' LawBonSimpleStyle and parsed into that tree through its APPLIED_DATA parser.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim frmFWN As New frmFWN(Me.workspaceDataList.LawViewMainLawDataList)

                Dim lawDocMetaData = New RevCoreData(Me.workspaceDataList)

                LawEditor.Util.Analyzer.AnalyzerData.SetLawRootMainList(lawDocMetaData, Me.workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.ORIGIN_DATA)

                Dim lawContentOrg As String
                Dim lawContentNew As String

                ' Each pass parses one main-law item into the shared lawDocMetaData. With three
                ' main-law items, toObject runs three times on the same tree.
                For Each lawMain In Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawDataList()
                    lawContentOrg = lawMain.LawViewHwpData(LawWorkDetType.APPLIED_DATA).HwpData
                    lawContentNew = Biz.Structure.StyleLawBodyImpl.LawBonSimpleStyle(lawContentOrg, workspaceDataList.LawViewMainLawDataList.LawViewUserIntent, Me.workspaceEditorTab.ULawMainRevision.SelectlawWorkDetType)

                    lawDocMetaData.getDocumentParser(LawWorkDetType.APPLIED_DATA, LawViewType.MainLaw, True).toObject(lawContentNew, False, False)
                Next
                '계획서 내용
                frmFWN.txtLawContent = Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.PLAIN_DATA).UtilHwp.GetText(False)

                ' The plan text from the plain-data editor is set on the form before the metadata,
                ' and FormShow opens the form afterwards.
                frmFWN.SetMetaData(lawDocMetaData)


                LawUtilCom.FormShow(frmFWN, Me, False, False)

                ' Usage is logged with the tag "FW" after the form has been shown.
                mainBackWorker.LogUsageHistory("FW")

            Case LawMenuEventType.DocCreatePg   'PG

                ' PG creation builds the same metadata tree as FW creation. It differs in three
                ' ways: the work type comes from LawEditorMain, SetMetaData gets two extra
                ' arguments, and the form is shown with the third FormShow argument True.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim frmPGN As New frmPGN(Me.workspaceDataList.LawViewMainLawDataList)

                Dim lawDocMetaData = New RevCoreData(Me.workspaceDataList)

                LawEditor.Util.Analyzer.AnalyzerData.SetLawRootMainList(lawDocMetaData, Me.workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.ORIGIN_DATA)

                Dim lawContentOrg As String
                Dim lawContentNew As String

                For Each lawMain In Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawDataList()
                    lawContentOrg = lawMain.LawViewHwpData(LawWorkDetType.APPLIED_DATA).HwpData
                    lawContentNew = StyleLawBodyImpl.LawBonSimpleStyle(lawContentOrg, Me.workspaceDataList.LawViewMainLawDataList.LawViewUserIntent, Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType)
                    lawDocMetaData.getDocumentParser(LawWorkDetType.APPLIED_DATA, LawViewType.MainLaw, True).toObject(lawContentNew, False, False)
                Next

                frmPGN.SetMetaData(lawDocMetaData, "", "")

                ' changeViewToolbar is called on the PG form after FormShow returns.
                LawUtilCom.FormShow(frmPGN, Me, True, False)

                frmPGN.changeViewToolbar()

                mainBackWorker.LogUsageHistory("PG")

            Case LawMenuEventType.DocCreatePgBatch  '일괄 작업   

                ' Editors are saved before the local batch gazette request runs.
                Me.workspaceEditorTab.SetEditorDataAllSave()
                Me.RequestBatchGwanboLocal()
            Case LawMenuEventType.DocCreateLaw   '계획서에 반영   

                ' The revision is applied to the plan document by the back worker.
                Me.mainBackWorker.applyRevionToPlan()


            Case LawMenuEventType.cmdMainReloadOrgLawfile   '원문 다시불러오기 

                ' The plain-data text is read before LawModeChange. It is then written into the
                ' main law's PLAIN_DATA slot afterwards, which replaces whatever the mode change
                ' left there, and the refresh shows it.
                Dim lawHwpString As String = Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.PLAIN_DATA).UtilHwp.GetData(False)

                Me.mainBackWorker.LawModeChange()
                Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.PLAIN_DATA).HwpData = lawHwpString

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)


            Case LawMenuEventType.cmdMainEleAdMoveEleRev  '별표서식 정비 이관

            Case LawMenuEventType.DocCreateAD   '첨부서식 일괄입력

                ' adTool is created before the editors are saved. For revplan documents, the body
                ' is written and the plan is reloaded through applyRevionToPlan. For any other
                ' revision type, only the attached forms are written.
                Dim adTool As New LawUtilADTool(Me)
                Me.workspaceEditorTab.SetEditorDataAllSave()

                If Me.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.revplan Then
                    adTool.SetBodyWrite()
                    Me.mainBackWorker.applyRevionToPlan()    '계획서로 다시 로드 후 처리한다.
                Else
                    adTool.SetADWrite()
                End If

            Case LawMenuEventType.ADEnDate   '첨부서식 본문 행간처리

                Dim adTool As New LawUtilADTool(Me)
                ' Each line-spacing tool builds its own LawUtilADTool on the main form and runs
                ' one method, without saving the editors first.
                adTool.EnDate()

            Case LawMenuEventType.ADTabeob_Revision  '첨부서식 정비본문 행간처리

                Dim adTool As New LawUtilADTool(Me)
                adTool.Tabeob_Revision()

            Case LawMenuEventType.ADPrevADRev, LawMenuEventType.ADPrevADRevAll

                Dim adTool As New LawUtilADTool(Me)
                ' One progress step is shown before the editors are saved, and another after the
                ' content is fetched. A final step sets the bar to 100.
                LoadingHelper.ProgressBarPerformStep("")

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim strAdd As String
                Dim UtilHwp As LawEditor.FrameWork.HwpControl.LEHwpEdit
                Dim targetWorkHwp As LawEditor.FrameWork.HwpControl.LEHwpEdit

                ' With no law id, the case does nothing: no scratch controls are created and the
                ' editors are not refreshed.
                If (Me.workspaceDataList.LawViewMainLawDataList.LawLSID Is Nothing) Or (Me.workspaceDataList.LawViewMainLawDataList.LawLSID = "") Then
                Else

                    ' There are two scratch HWP controls. UtilHwp builds the merged document;
                    ' targetWorkHwp holds the current appendix APPLIED_DATA. Both are disposed in
                    ' Finally.
                    UtilHwp = New FrameWork.HwpControl.LEHwpEdit
                    targetWorkHwp = New FrameWork.HwpControl.LEHwpEdit
                    Try

                        Dim pgDataBody As String = ""

                        ' ADPrevADRevAll passes "Y" as the second argument of ADContentAdd. The
                        ' single variant keeps pgDataBody at its initial value.
                        If LawMenuType = LawMenuEventType.ADPrevADRevAll Then
                            pgDataBody = "Y"
                        End If

                        ' ADContentAdd returns the content to add for the current law id. The
                        ' parser below parses it.
                        strAdd = adTool.ADContentAdd(Me.workspaceDataList.LawViewMainLawDataList.LawLSID, pgDataBody, True)

                        LoadingHelper.ProgressBarPerformStep("")

                        '본문 타겟HWP
                        targetWorkHwp.UtilHwp.SetData(Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.APPENDIX, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.APPLIED_DATA).HwpData, False)
                        '삽입 HWP 생성

                        Dim lawParser As New Biz.Structure.KlawDocParser(mainLawRootData, LawWorkDetType.ORIGIN_DATA, LawViewType.APPENDIX, OutDocumentType.Hwp, 0, 100)

                        ' The KlawDocParser built on mainLawRootData for the APPENDIX view and
                        ' ORIGIN_DATA parses strAdd. Its m_style_hwpd_ori output is what gets
                        ' inserted into the template document.
                        lawParser.parseDocument(strAdd, True)

                        '일종의 문서 취합부분 약간 개선하면 겟문서인덱스로 만들고 처리해야하는데

                        UtilHwp.UtilHwp.Open(String.Format("{0}\{1}", LawEditor.FrameWork.Com.UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.R, False)
                        ' The parsed content is inserted into a document opened from template
                        ' COM_TMPT_01 in the doc folder.
                        UtilHwp.UtilHwp.InsertData(lawParser.m_style_hwpd_ori) '스타일미리 적용

                        ' The template plus the added content becomes the appendix ORIGIN_DATA
                        ' before the current body is appended. So ORIGIN_DATA holds only the added
                        ' part, while APPLIED_DATA below gets both parts.
                        Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.APPENDIX, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGIN_DATA).HwpData = UtilHwp.UtilHwp.GetData(False)

                        '취합한 문서를 옮긴다.

                        Biz.Structure.LawUtil.ADMoveHwp(targetWorkHwp)
                        ' After ADMoveHwp works on targetWorkHwp, a block is selected from its
                        ' current paragraph to its last paragraph. GetData(True) then reads
                        ' targetWorkHwp for insertion.
                        targetWorkHwp.UtilHwp.SelectBlock(targetWorkHwp.UtilHwp.GetPara, targetWorkHwp.UtilHwp.getLastPara)
                        '삽입문서 끝에서 공백2줄 추가
                        UtilHwp.UtilHwp.MoveFileBottom()
                        ' The cursor moves to the end of the merged document, and two line breaks
                        ' are inserted before the body. This keeps the added content and the
                        ' existing body apart.
                        UtilHwp.UtilHwp.MoveParaEnd()
                        UtilHwp.UtilHwp.InsertText(vbNewLine)
                        UtilHwp.UtilHwp.InsertText(vbNewLine)
                        ' 본문에 삽입
                        UtilHwp.UtilHwp.InsertData(targetWorkHwp.UtilHwp.GetData(True))
                        '삽입후 최종 문서 데이터 설저
                        Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.APPENDIX, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.APPLIED_DATA).HwpData = UtilHwp.UtilHwp.GetData(False)

                        ' The progress bar is set to 100 only when every step above succeeded.
                        LoadingHelper.ProgressBarPerformStep(100, "")

                    Catch ex As Threading.ThreadInterruptedException

                    Catch ex As Threading.ThreadAbortException

                    Catch ex As Exception
                        Throw ex
                    Finally
                        ' Both scratch controls are disposed and the loading display is closed
                        ' even after a failure. An abort or interrupt is swallowed, so the refresh
                        ' below still runs in that case.
                        UtilHwp.Dispose()
                        targetWorkHwp.Dispose()
                        LoadingHelper.LoadingClose()
                    End Try

                    ' The editors are refreshed from the new appendix ORIGIN_DATA and
                    ' APPLIED_DATA.
                    Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

                End If

            Case LawMenuEventType.RevisionToolForceToMove, LawMenuEventType.RevisionToolUpdateToMove, LawMenuEventType.RevisionToolForceToExchange
                ' The three move and exchange commands share updateToForceMove. They pass their
                ' own type, FileNew as the second argument and an empty third argument.
                Me.updateToForceMove(LawMenuType, LawMenuEventType.FileNew, "")
            Case LawMenuEventType.RevisionToolUpdateToDelete, LawMenuEventType.RevisionToolUpdateToAllRev
                ' The delete and update-all revision commands share forceUpdateToRevision and pass
                ' FileNew as the second argument.
                Me.forceUpdateToRevision(LawMenuType, LawMenuEventType.FileNew)
            Case LawMenuEventType.ATFMAddMore  '다음조문 미리만들기

                ' Add-more passes False and the current-format command passes True to the same
                ' ATFMNew call.
                Me.mainBackWorker.ATFMNew(False)

            Case LawMenuEventType.ATFMNew  '현행서식    

                Me.mainBackWorker.ATFMNew(True)

            Case LawMenuEventType.ATFMRemoveAll   '전체삭제 

                ' Each asterisk-list operation saves the editors first. It then builds
                ' LawUtilAsterLisk from the main law data, the selected view type and the document
                ' list, and refreshes the editors afterwards. Remove-all is the only one that
                ' skips RadioChk.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)
                lawUtilRevAsterLisk.AsterriskList_RemoveAll(False)

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

            Case LawMenuEventType.ATFMRemove   '선택삭제

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)

                ' When RadioChk returns False, Exit Function ends the method with False. The
                ' editors are not refreshed, although they were already saved above.
                If lawUtilRevAsterLisk.RadioChk() = False Then
                    Exit Function
                End If

                ' The selection-based operations act on the edit control for the selected view
                ' type, which GetControlDocumentEdit returns with its second argument True.
                lawUtilRevAsterLisk.AsterriskList_RemoveSelect(Me.workspaceEditorTab.LawEditorMain.GetControlDocumentEdit(Me.workspaceEditorTab.SelectLawViewType, True))

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)


            Case LawMenuEventType.ATFMDel   '대상조문 본문이동

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)

                ' This uses the same RadioChk gate as selected delete. A False result leaves with
                ' False and no refresh.
                If lawUtilRevAsterLisk.RadioChk() = False Then
                    Exit Function
                End If

                lawUtilRevAsterLisk.AsterriskList_Delete(Me.workspaceEditorTab.LawEditorMain.GetControlDocumentEdit(Me.workspaceEditorTab.SelectLawViewType, True))

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

            Case LawMenuEventType.ATFMMove   '선택이동


                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)


                ' This is the same gate for move: False ends the method before anything is moved.
                If lawUtilRevAsterLisk.RadioChk() = False Then
                    Exit Function
                End If

                lawUtilRevAsterLisk.AsterriskList_Move(Me.workspaceEditorTab.LawEditorMain.GetControlDocumentEdit(Me.workspaceEditorTab.SelectLawViewType, True))

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

            Case LawMenuEventType.cmdMainAstMove_Del   '대상조문 본문이동'

            Case LawMenuEventType.ATFMCancel  '본문원상복구  

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)

                ' This is the same gate for restoring the original body text.
                If lawUtilRevAsterLisk.RadioChk() = False Then
                    Exit Function
                End If

                lawUtilRevAsterLisk.AsterriskList_Cancel(Me.workspaceEditorTab.LawEditorMain.GetControlDocumentEdit(Me.workspaceEditorTab.SelectLawViewType, True))

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

            Case LawMenuEventType.ATFMTotalRevision   '전체수정'

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)

                ' This is the same gate for modifying all entries.
                If lawUtilRevAsterLisk.RadioChk() = False Then
                    Exit Function
                End If
                lawUtilRevAsterLisk.AsterriskList_AllModify(Me.workspaceEditorTab.LawEditorMain.GetControlDocumentEdit(Me.workspaceEditorTab.SelectLawViewType, True))

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

            Case LawMenuEventType.ATFMRefresh   '새로고침'

                Dim lawUtilRevAsterLisk As LawUtilAsterLisk

                ' Refresh skips the save step. It refreshes the asterisk list against the whole
                ' workspace, refreshes the editors, and then rebuilds the article list shown on
                ' the editor tab.
                lawUtilRevAsterLisk = New LawUtilAsterLisk(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab.SelectLawViewType, Me.workspaceEditorTab.LawEditorMain.UMainDocList)
                lawUtilRevAsterLisk.AsterriskList_AllRefresh(Me.workspaceDataList)

                Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

                ' The article list is rebuilt. Entries other than BYELAW and FORM are kept in
                ' their order, then every BYELAW item and every FORM item is appended as "name :
                ' title" with its m_law_key. Example: three articles plus one stale form entry,
                ' with two forms now present, become three articles followed by two form entries.
                Dim lawviewList As New List(Of LawViewDataLawListItem)

                lawviewList.AddRange(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawJoMunList.FindAll(AddressOf conditionControl))

                For Each lawSub In Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.BYELAW, Nothing).GetLawDataList()

                    lawviewList.Add(New LawViewDataLawListItem(String.Format("{0} : {1}", lawSub.LawItemName, lawSub.LawTitle), LawViewType.BYELAW, lawSub.m_law_key))

                Next

                For Each lawSub In Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.FORM, Nothing).GetLawDataList()

                    lawviewList.Add(New LawViewDataLawListItem(String.Format("{0} : {1}", lawSub.LawItemName, lawSub.LawTitle), LawViewType.FORM, lawSub.m_law_key))

                Next

                ' The rebuilt list replaces the old one on the main law data before SetLawList
                ' shows it.
                Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawJoMunList = lawviewList
                Me.workspaceEditorTab.SetLawList(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData)


            Case LawMenuEventType.FileOpenListNotExistDel   '목록새로고침

                ' PG workspaces remove missing files from the PG recent list. Every other case,
                ' including a workspaceDataList that is Nothing, uses the law recent list; AndAlso
                ' keeps the type check from running on Nothing.
                If (Me.workspaceDataList IsNot Nothing) AndAlso Me.workspaceDataList.LawMainDataType = LawMainDataWorkType.PG Then
                    '계획서의 목록새로고침과 법령안의 목록새로고침이 다르다.
                    LawEditorProgramInfo.LawRecentFiles.RecentFilesPGExistDel()
                Else
                    LawEditorProgramInfo.LawRecentFiles.RecentFilesExistDel()
                End If

            Case LawMenuEventType.cmdMainSearch  '법령검색 

            Case LawMenuEventType.CheckWord  '용어 검사: 용어검토 탭

                ' The term check opens the review tool on tab 1.
                Me.mainBackWorker.LawReviewTool(LawReviewType.정보체계, 1)

            Case LawMenuEventType.OptAlbeobReview  '용어정비기준 검사

                Me.mainBackWorker.LawReviewTool(LawReviewType.CHECK_EASY_STD, 0)

            ' These entries share one review tool and differ only in the tab index. For example,
            ' CheckReferList opens tab 4, CheckContents tab 2 and CreateContents tab 1; no entry
            ' here selects tab 3.
            Case LawMenuEventType.MakingGuide, LawMenuEventType.CreateContents, LawMenuEventType.tabJoMunText, LawMenuEventType.tabJoMunATMoveWork, LawMenuEventType.CheckContents, LawMenuEventType.CheckReferList

                'tabJoMunATMoveWork, CheckContents
                Dim intMenuTabIndex As Integer = 0

                ' tabJoMunText and tabJoMunATMoveWork have no case and keep index 0, the same as
                ' MakingGuide.
                Select Case CType(LawMenuType, Int32)

                    Case LawMenuEventType.MakingGuide
                        intMenuTabIndex = 0
                    Case LawMenuEventType.CreateContents
                        intMenuTabIndex = 1
                    Case LawMenuEventType.CheckContents
                        intMenuTabIndex = 2
                    Case LawMenuEventType.CheckReferList  '인용조문 검사
                        intMenuTabIndex = 4

                End Select

                ' The chosen index is passed as the starting tab of the Asterisk review tool.
                Me.mainBackWorker.LawReviewTool(LawReviewType.Asterisk, intMenuTabIndex)

            ' The five search entries open the search popup on tabs 0 to 4 in the order listed.
            ' For example, SearchReason opens tab 3.
            Case LawMenuEventType.sDocmentSch, LawMenuEventType.SearchDetail, LawMenuEventType.SearchAD, LawMenuEventType.SearchReason, LawMenuEventType.SearchCommand
                'SearchCommand

                Dim intMenuTabIndex As Integer = 0

                Select Case CType(LawMenuType, Int32)

                    Case LawMenuEventType.sDocmentSch
                        intMenuTabIndex = 0
                    Case LawMenuEventType.SearchDetail
                        intMenuTabIndex = 1
                    Case LawMenuEventType.SearchAD
                        intMenuTabIndex = 2
                    Case LawMenuEventType.SearchReason
                        intMenuTabIndex = 3
                    Case LawMenuEventType.SearchCommand
                        intMenuTabIndex = 4

                End Select

                Dim frmjofw As frmDataSearchPop
                Dim jodoc As String
                ' The text from GetText(True) on the selected editor is trimmed and passed to the
                ' popup as the starting search text.
                jodoc = Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetText(True)


                frmjofw = New frmDataSearchPop(Me, Me.workspaceDataList, intMenuTabIndex, jodoc.Trim)
                LawUtilCom.FormShow(frmjofw, Me, False, True)

            Case LawMenuEventType.CheckReferOtherLaw, LawMenuEventType.SearchBeReferOtherLaw

                Dim intMenuTabIndex As Integer = 0
                ' Here the enum is compared directly, without the Int32 conversion. Tabs 5 and 6
                ' continue the popup's numbering after SearchCommand's 4.
                Select Case LawMenuType

                    Case LawMenuEventType.CheckReferOtherLaw
                        intMenuTabIndex = 5

                    Case LawMenuEventType.SearchBeReferOtherLaw
                        intMenuTabIndex = 6

                End Select

                Dim frmjofw As frmDataSearchPop
                Dim jodoc As String
                jodoc = Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetText(True)

                frmjofw = New frmDataSearchPop(Me, Me.workspaceDataList, intMenuTabIndex, "")
                LawUtilCom.FormShow(frmjofw, Me, False, True)


            ' Both entries open the same related-index popup on the main form.
            Case LawMenuEventType.RelTaIndexPop, LawMenuEventType.lbcFWTaAddData
                Dim frmjofw As frmRelTaIndexPop
                frmjofw = New frmRelTaIndexPop(Me)
                LawUtilCom.FormShow(frmjofw, Me, False, True)

            Case LawMenuEventType.DocCompare  '새문서비교


                ' The editors are saved before the comparison popup is opened on
                ' workspaceDataList.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim frmcdpop As New frmCompDocPop(Me, Me.workspaceDataList)
                LawUtilCom.FormShow(frmcdpop, Me, False, False)


            Case LawMenuEventType.CheckJoMunOrder   '본문순서 검증

                ' The editors are saved first so that checkOrder checks the current text.
                Me.workspaceEditorTab.SetEditorDataAllSave()
                Me.mainBackWorker.checkOrder()

            Case LawMenuEventType.CheckSpecialChr   '특수문자확인 

                ' The selected editor's HWP data passes through two steps: CheckQMark.CheckReplace
                ' first, then updateSpecCharsHwp. The result replaces the editor data.
                Dim chkobj As LawEditor.FrameWork.HwpControl.CheckQMark = New LawEditor.FrameWork.HwpControl.CheckQMark
                Dim ncnt As Integer = 0
                Dim clsFind As New Biz.Structure.TextCorrectUtil()
                Dim strText As String = Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetData(False)
                Dim editList As List(Of String) = New List(Of String)

                Dim cnt As Integer = 0
                'REPLACE ERASE IN TEXT
                strText = chkobj.CheckReplace(strText, True)

                ' ncnt, editList and cnt are filled by this call from the text of the first pass.
                ' The result is written back even when nothing changed.
                strText = clsFind.updateSpecCharsHwp(strText, ncnt, editList, cnt, True)
                Me.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetData(strText, False)

                ' The change list is shown only when ncnt is above zero and editList has entries;
                ' otherwise the second message is shown. Both conditions are evaluated because And
                ' does not short-circuit.
                If (ncnt > 0) And (editList.Count > 0) Then

                    ' Items are joined with a comma and two spaces. A separator is added only once
                    ' editString holds non-blank text, so leading blank items get none.
                    Dim editString As String = ""
                    For Each value As String In editList
                        If editString.Trim.Length > 0 Then
                            editString += ",  "
                        End If
                        editString += value
                    Next

                    ' The count cnt is appended in parentheses. Example: editList {A, B} with cnt
                    ' 3 gives "A,  B   (3건)".
                    editString = editString & "   (" & cnt & "건)"

                    MessageHelper.openMessageBox(String.Format("일부 특수문자를 표준문자로 변경하였습니다." & vbCrLf & "변경항목 :   " & editString))

                Else


                    MessageHelper.openMessageBox("변경할 특수문자가 없습니다.")

                End If

            Case LawMenuEventType.cmdMainGuNewView   '신구대비표 새창'


                ' The comparison table opens through the review tool with index 1, and the editor
                ' tab then records that popup as open.
                Me.mainBackWorker.LawReviewTool(LawReviewType.DanGu, 1)
                Me.workspaceEditorTab.isDangunewOnPopup(LawReviewType.DanGu, 1) = True

            Case LawMenuEventType.CmdMainDebugPrint
                ' The debug print command runs the same review call as the old-law view.
                Me.mainBackWorker.LawReviewTool(LawReviewType.DanGu, 0)

            Case LawMenuEventType.LawPgAnalyzeInfo

                ' The analysis result is shown modally and disposed explicitly, because a form
                ' shown with ShowDialog is not disposed on close.
                Dim frmPGAnalyzeResultPop As New frmPGAnalyzeResultPop(Me, Me.workspaceDataList, False)

                frmPGAnalyzeResultPop.ShowDialog()
                frmPGAnalyzeResultPop.Dispose()

            Case LawMenuEventType.LawPgEfList  '법령 목록 클릭

                '계획서 데이터 로그인체크
                Me.workspaceEditorTab.SetEditorDataAllSave()

                ' The plan text must be read successfully before the law list opens. The list is
                ' keyed by the selected effective date when one is set, and by the law name
                ' otherwise.
                Dim lawPlanChange = New LawPGUtilComWork

                If lawPlanChange.readPlanText(Me) Then

                    Dim frmPGLawEFListt As New frmPGLawEFList

                    frmPGLawEFListt.workspaceDataList = Me.workspaceDataList

                    If String.IsNullOrEmpty(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawSelectEFDate) Then
                        frmPGLawEFListt.SelectKey = Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawName
                    Else
                        frmPGLawEFListt.SelectKey = Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawSelectEFDate
                    End If

                    LawUtilCom.FormShow(frmPGLawEFListt, Me, False, False)

                End If


            Case LawMenuEventType.InfoANC  '제개정문 담당자 

                ' The contact popup is built on the main law data and shown without a save step
                ' first.
                Dim frmPGLawEFListt As New frmContactInfoPop(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData)

                LawUtilCom.FormShow(frmPGLawEFListt, Me, False, False)

            Case LawMenuEventType.cmdCorrectContactPG  '제개정문 담당자 입력

                Me.workspaceEditorTab.SetEditorDataAllSave()


                Dim frmPGLawEFListt As New frmContactInfoPop(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData)

            Case LawMenuEventType.InfoModifiedLaw, LawMenuEventType.cmdCorrectHisoryPG  '제개정문 연혁 입력

                Me.workspaceEditorTab.SetEditorDataAllSave()

                ' The history popup receives both the main law data and the editor tab, after the
                ' editors are saved.
                Dim frmPGLawEFListt As New frmHistoryInfoPop(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.workspaceEditorTab)
                LawUtilCom.FormShow(frmPGLawEFListt, Me, False, False)

            Case LawMenuEventType.InfoLink, LawMenuEventType.cmdViewWebLinkPG

                Me.workspaceEditorTab.SetEditorDataAllSave()

                ' The web-link popup is given the main law data and mainLawRootData.
                Dim frmPGViewLink As New frmWebLinkInfoPop(Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, Me.mainLawRootData)
                LawUtilCom.FormShow(frmPGViewLink, Me, False, False)

            Case LawMenuEventType.InfoHistory

                Me.workspaceEditorTab.SetEditorDataAllSave()

                ' The history, link-insert and link-remove commands each save the editors and read
                ' the plan text first. Their LawPGUtilComWork action runs only when readPlanText
                ' succeeds.
                Dim lawPlanChange As New LawPGUtilComWork

                If lawPlanChange.readPlanText(Me) Then
                    lawPlanChange.RevCommandStep(Me.workspaceEditorTab, Me.mainLawRootData)
                End If


            Case LawMenuEventType.InfoLinkInsert   '개정이유 링크

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawPlanChange As New LawPGUtilComWork

                If lawPlanChange.readPlanText(Me) Then

                    lawPlanChange.addPGHyperLinkPopup(Me.workspaceEditorTab, Me.mainLawRootData)

                End If

            Case LawMenuEventType.InfoLinkDel

                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim lawPlanChange As New LawPGUtilComWork

                If lawPlanChange.readPlanText(Me) Then

                    lawPlanChange.removePGHyperLinkPara(Me.workspaceEditorTab)

                End If


            Case LawMenuEventType.LawPgAnalyzer

                ' The plan document is split by analyzePlanDocToDevide. On success, the parser's
                ' result replaces workspaceDataList on both the editor tab and the form, and the
                ' PG analyzer runs on the main law's ORIGIN_DATA.
                Me.workspaceEditorTab.SetEditorDataAllSave()

                Dim isAnalyze As Boolean = True

                Dim clsPlanTextParser As New PlanDocumentParser(Me.workspaceDataList)

                clsPlanTextParser.analyzePlanDocToDevide(Me, isAnalyze)

                If clsPlanTextParser.isSuccess() Then

                    Try
                        Me.workspaceEditorTab.workspaceDataList = clsPlanTextParser.resultWorkspaceDataList()
                        Me.workspaceDataList = clsPlanTextParser.resultWorkspaceDataList()

                        ' mainLawRootData is cleared together with the workspace swap.
                        Me.mainLawRootData = Nothing

                        Dim analyzer1 As New LawFileAnalyzer(Me, LawAnalyzerType.PgFile, clsPlanTextParser.resultWorkspaceDataList(), clsPlanTextParser.resultWorkspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw, LawWorkDetType.ORIGIN_DATA)
                        analyzer1.AnalyzerWorkStart()

                        Me.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.MainLaw)
                        ' ORIGIN_DATA is set as the main editor's work type before the top tab
                        ' switches to APPLIED_DATA and the editors are refreshed.
                        Me.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.ORIGIN_DATA
                        Me.workspaceEditorTab.SetSelectedTabPageTop(LawWorkDetType.APPLIED_DATA, False)
                        Me.workspaceEditorTab.SetEditorDataAllReflesh(False)

                        ' workspaceDataList now refers to the parser result. Only LAW workspaces
                        ' get three more analyzers, on the REVISION_DATA of the main law, the
                        ' appendix and the attached tables.
                        If Me.workspaceDataList.LawMainDataType = LawMainDataWorkType.LAW Then
                            Dim analyzer2 As New LawFileAnalyzer(Me, LawAnalyzerType.LAWDATA, Me.workspaceDataList, Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, LawViewType.MainLaw, LawWorkDetType.REVISION_DATA)
                            analyzer2.AnalyzerWorkStart()
                            Dim analyzer4 As New LawFileAnalyzer(Me, LawAnalyzerType.LAWDATA, Me.workspaceDataList, Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, LawViewType.APPENDIX, LawWorkDetType.REVISION_DATA)
                            analyzer4.AnalyzerWorkStart()
                            Dim analyzer5 As New LawFileAnalyzer(Me, LawAnalyzerType.LAWDATA, Me.workspaceDataList, Me.workspaceEditorTab.LawEditorMain.LawViewMainLawData, LawViewType.BYELAW, LawWorkDetType.REVISION_DATA)
                            analyzer5.AnalyzerWorkStart()
                        End If


                    Catch ex As Exception

                        ' Any failure is logged with DateLog and rethrown. Finally closes the
                        ' loading display either way.
                        LawEditor.FrameWork.Com.UtilLog.DateLog(ex)

                        Throw ex

                    Finally
                        LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
                    End Try

                End If

            Case LawMenuEventType.DataAlbeobStan, LawMenuEventType.DataLawStan, LawMenuEventType.DataLawStan2,
                LawMenuEventType.DataLawStan3, LawMenuEventType.DataLawStan4, LawMenuEventType.DataOrdinGuide

                ' Each of the six reference-document entries opens a PDF chosen from the menu type
                ' itself.
                LawUtilCom.openLawmakingPDF(LawMenuType)

            Case LawMenuEventType.HyperLinkDel '하이퍼링크 해제..

                ' After every hyperlink is removed, the whole applied-data document is selected
                ' and its underline turned off. Cancel is then run on the same control.
                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.APPLIED_DATA).UtilHwp.removeAllHyperlink()
                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.APPLIED_DATA).UtilHwp.SelectAll()
                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.APPLIED_DATA).UtilHwp.setUnderLine(False, "", False)
                Me.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.APPLIED_DATA).UtilHwp.Cancel()

            Case LawMenuEventType.HyperLinkSet

                ' Progress runs 10 before parsing, 30 after parsing, 50 after collecting
                ' references, 60 after filtering and 95 after the refresh. An abort or interrupt
                ' is swallowed, and Finally closes the loading display.
                Me.workspaceEditorTab.SetEditorDataAllSave()
                Try
                    LoadingHelper.NowLoading("하이퍼링크 설정", "인용된 다른법령에 링크를 설정합니다.", False, False)
                    LoadingHelper.ProgressBarPerformStep(10, "")

                    Dim clsRevCore As RevCoreData
                    clsRevCore = New RevCoreData(Me.workspaceDataList)


                    ' The parser and the HWP data both come from the selected view type's
                    ' APPLIED_DATA. The parsed text is written back to lawHwp.
                    Dim docParser As Biz.Structure.DocumentParser = clsRevCore.getDocumentParser(LawWorkDetType.APPLIED_DATA, Me.workspaceEditorTab.SelectLawViewType, True)
                    Dim lawHwp = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(Me.workspaceEditorTab.SelectLawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.APPLIED_DATA)
                    Dim hwpDataString As String = lawHwp.HwpData

                    docParser.toObject(hwpDataString, False, True) '단순파싱

                    lawHwp.HwpData = hwpDataString

                    LoadingHelper.ProgressBarPerformStep(30, "")

                    '타법 인용정보 적용
                    Dim referChecker As Biz.Structure.ReferenceContentsChecker = New Biz.Structure.ReferenceContentsChecker(Me.workspaceDataList.LawViewMainLawDataList, LawViewType.MainLaw)

                    Dim lawIndexReferDataList As New List(Of LawEditor.FrameWork.Com.IndexReferData)

                    ' The reference checker is built for the main law view. It collects every
                    ' reference into lawIndexReferDataList, and getReferList then keeps the
                    ' other-law entries.
                    referChecker.getReferContentsList(lawIndexReferDataList, clsRevCore, Me.workspaceDataList.LawViewMainLawDataList, True)
                    LoadingHelper.ProgressBarPerformStep(50, "")

                    '본문에 인용된 타법령
                    Dim lawJoListTa = referChecker.getReferList(lawIndexReferDataList, FrameWork.Com.IndexReferData.ReferLawType.ORHER_LAW)

                    LoadingHelper.ProgressBarPerformStep(60, "")

                    ' Hyperlinks are set on the main law data for the other-law references, with
                    ' -1 for both of the last two arguments.
                    referChecker.setOtherLawHyperLink(Me.workspaceDataList.LawViewMainLawDataList, lawJoListTa, True, True, -1, -1)

                    Me.workspaceEditorTab.SetEditorDataAllReflesh(False)
                    LoadingHelper.ProgressBarPerformStep(95, "")

                Catch ex As Threading.ThreadInterruptedException
                Catch ex As Threading.ThreadAbortException
                Catch ex As Exception
                    Throw ex
                Finally
                    LoadingHelper.LoadingClose()
                End Try

            ' Each conversion entry maps to a target plan type: Gov to FULLPLAN, AssG to
            ' CHANGECOMPARE, AssC to PARTPLAN and Cou to PLANEXAMANNO. For example,
            ' PlanConvertToCou converts the document to PLANEXAMANNO.
            Case LawMenuEventType.PlanConvertToGov, LawMenuEventType.PlanConvertToAssG, LawMenuEventType.PlanConvertToAssC, LawMenuEventType.PlanConvertToCou  'In plan doc convert               
                'In plan doc convert

                Dim planRevType As LawContentPlanType
                Select Case LawMenuType
                    Case LawMenuEventType.PlanConvertToGov
                        planRevType = LawContentPlanType.FULLPLAN
                    Case LawMenuEventType.PlanConvertToAssG
                        planRevType = LawContentPlanType.CHANGECOMPARE
                    Case LawMenuEventType.PlanConvertToAssC
                        planRevType = LawContentPlanType.PARTPLAN
                    Case LawMenuEventType.PlanConvertToCou
                        planRevType = LawContentPlanType.PLANEXAMANNO
                End Select

                Me.workspaceEditorTab.SetEditorDataAllSave()


                ' The converter is built from the document's current plan type, name, type and
                ' revision metadata. The target type goes to convertPlanDocTo along with the
                ' IsExam flag.
                Dim clsHwpFile As New HwpRevisedLawPlan(Me.workspaceDataList.LawViewMainLawDataList.LawContentPlanType,
                                                        Me.workspaceDataList.LawViewMainLawDataList.LawName,
                                                        Me.workspaceDataList.LawViewMainLawDataList.LawTopType,
                                                        Me.workspaceDataList.LawViewMainLawDataList.LawType,
                                                        Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM() _
                                                        , Me.workspaceDataList.LawViewMainLawDataList.LawRevType() _
                                                        , Me.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

                clsHwpFile.convertPlanDocTo(Me.workspaceDataList, Me.workspaceDataList.LawViewMainLawDataList.IsExam, planRevType)


                ' After conversion, the content buttons are updated with False.
                Me.mainBackWorker.LawContentButtons(False)


            Case LawMenuEventType.BatchJob  '일괄작업다이어로그

                ' The batch job dialog opens with index 0.
                Dim frmBatchJobPop As New frmBatchJobPop(Me, Me.workspaceDataList, 0)

                LawUtilCom.FormShow(frmBatchJobPop, Me, False, False)

            Case LawMenuEventType.ErrorReport

                ' The current workspace is assigned to the error report list before it is shown.
                frmErrorReportList.workspaceDataList = Me.workspaceDataList

                LawUtilCom.FormShow(frmErrorReportList, Me, False, False)

            Case LawMenuEventType.cmdMainPrint  '인쇄 다이어로그

                ' The print form gets its law data and layout groups before initControl, which
                ' runs only after both are set.
                Dim newPrint = New frmPrintDocument()

                newPrint.LawViewMainLawData = Me.workspaceDataList.LawViewMainLawDataList
                newPrint.LayoutGroupList = Me.workspaceEditorTab.LawEditorMain.LayoutGroupList()
                newPrint.initControl()

                LawUtilCom.FormShow(newPrint, Me, False, False)

            Case Else
                ' An event type not listed above does nothing and makes the method return False.
                blnMenuQ = False

        End Select

        Return blnMenuQ

    End Function

#End Region


    ''' <summary>The article-list entries kept when the list is rebuilt: all but those of attached tables and forms, which are listed anew.</summary>
    Private Function conditionControl(ByVal item As LawViewDataLawListItem) As Boolean
        ' This is the FindAll predicate in the ATFMRefresh case. For example, an entry of view
        ' type MainLaw is kept, while a BYELAW or FORM entry is dropped.
        Return item.lawViewType <> LawViewType.BYELAW AndAlso item.lawViewType <> LawViewType.FORM
    End Function

End Class
