' Handles clicks from the plan index dock panel and the main menu on the main form, and routes
' each one to a plan converter or a content navigator. The converter is HwpRevisedLawPlan and the
' navigator is LawUtilLawContent, and both are built from
' workspaceDataList.LawViewMainLawDataList. Most handlers call
' workspaceEditorTab.SetEditorDataAllSave before converting, moving or refreshing, so the editors'
' current text is stored first. Several paths end by calling
' mainBackWorker.LawContentButtons(False). Every handler uses the same error pattern.
Imports LawEditor.Biz.Structure

Imports System.Threading


Imports LawEditor.detail.AddOn
Imports LawEditor.detail.Develop
Imports LawEditor.Biz.Logic
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.UserUI
Imports System.Threading.Thread
Imports LawEditor.FrameWork


Imports LawEditor.Lawmaking.util

Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.WinUI.uDockPlanIndexList
Imports LawEditor.WinUI.uDockPlanDetailList
Imports LawEditor.WinUI.uDockProperty

Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Diff.model
Imports LawEditor.Util.Analyzer.Struct

Imports LawEditor.Biz.Structure.Pattern

Imports DevExpress.XtraSplashScreen

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements FrameWork.Com.IFrmMain

#Region "메인화면 컨트롤변수"

#End Region

#Region "작업영역법령 DockPanel 이벤트 처리 "
    ''' <summary>
    ''' 계획법령 목차 클릭시 이벤트처리
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Private Sub LawDocList_OnLawDocListClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocListClickEventArgs)
        ' Thread abort and interrupt exceptions are swallowed silently. An ExceptionLaw shows its
        ' own message, and any other error shows ERR0001; in both cases the loading indicator is
        ' closed first.
        Try
            ' Only the first branch uses this, and there the Select below sets it, because it
            ' covers all seven texts tested here.
            Dim lawPlan As LawContentPlanType

            ' These seven trimmed texts are the document-type buttons: a match changes the plan
            ' document type. Any other text falls through to the exam toggles or to index
            ' navigation.
            If (args.Btn.Text.Trim = "부처법령안") Or _
               (args.Btn.Text.Trim = "정부제출법률안") Or _
               (args.Btn.Text.Trim = "의원발의법률안") Or _
               (args.Btn.Text.Trim = "국무회의공포안") Or _
               (args.Btn.Text.Trim = "자치단체법령안") Or _
               (args.Btn.Text.Trim = "의회발의안") Or _
               (args.Btn.Text.Trim = "공포안") Then
                ' A button already drawn in blue is skipped entirely, so nothing is saved or
                ' converted.
                If args.Btn.ForeColor <> Color.Blue Then
                    '문서종류 설정
                    Select Case args.Btn.Text.Trim
                        ' Texts are paired onto one type each; for example, "부처법령안" and "자치단체법령안"
                        ' both give ORDINANCEPLAN.
                        Case "부처법령안", "자치단체법령안"
                            lawPlan = LawContentPlanType.ORDINANCEPLAN '부처법령안 또는 자치단체법령안
                        Case "정부제출법률안"
                            lawPlan = LawContentPlanType.GOVERNMENTPLAN '정부제출법률안
                        Case "의원발의법률안", "의회발의안"
                            lawPlan = LawContentPlanType.COMMITTEEPLAN '의원발의법률안 또는 의회발의안
                        Case "국무회의공포안", "공포안"
                            lawPlan = LawContentPlanType.PROMULGATIONPLAN '국무회의공포안 또는 공포안
                    End Select

                    '변환전에 현재 편집중인 에디터 문서를 저장한다.
                    workspaceEditorTab.SetEditorDataAllSave()

                    ' The converter is built from the main law data's current plan type and
                    ' attributes, while the target type lawPlan is passed separately below.
                    Dim revdocPlan As New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, _
                                                            workspaceDataList.LawViewMainLawDataList.LawName, _
                                                            workspaceDataList.LawViewMainLawDataList.LawTopType, _
                                                            workspaceDataList.LawViewMainLawDataList.LawType, _
                                                            workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, _
                                                            workspaceDataList.LawViewMainLawDataList.LawRevType, _
                                                            workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

                    ' The whole workspace data, the current exam flag and the chosen target type
                    ' go to the conversion.
                    revdocPlan.convertPlanDocTo(workspaceDataList, workspaceDataList.LawViewMainLawDataList.IsExam, lawPlan)

                    ' This runs only after convertPlanDocTo returns; an exception there goes
                    ' straight to the handlers below.
                    mainBackWorker.LawContentButtons(False)
                End If
            Else

                ' The two exam-state buttons are compared after UtilString.removeBlank, not Trim
                ' as above.
                If UtilString.removeBlank(args.Btn.Text) = "심사전" Or UtilString.removeBlank(args.Btn.Text) = "심사후" Then
                    '변환전에 현재 편집중인 에디터 문서를 저장한다.
                    workspaceEditorTab.SetEditorDataAllSave()

                    ' IsExam is set on the main law data before LawUtilLawContent is built from
                    ' that same data, so the flag is in place when selectIndex runs.
                    If UtilString.removeBlank(args.Btn.Text) = "심사전" Then
                        Me.workspaceDataList.LawViewMainLawDataList.IsExam = False
                    Else
                        Me.workspaceDataList.LawViewMainLawDataList.IsExam = True
                    End If
                    ' A navigator is created for this click and disposed right after selectIndex.
                    Dim Law As New LawUtilLawContent(workspaceDataList.LawViewMainLawDataList)
                    Law.selectIndex(Me, args.Btn, args.Index)
                    Law.Dispose()
                    mainBackWorker.LawContentButtons(False)
                Else
                    '변환전에 현재 편집중인 에디터 문서를 저장한다.
                    workspaceEditorTab.SetEditorDataAllSave()

                    ' Any other button is an index entry: the editors are saved, the entry is
                    ' selected, and then the cursor is checked below.
                    Dim Law As New LawUtilLawContent(workspaceDataList.LawViewMainLawDataList)
                    Law.selectIndex(Me, args.Btn, args.Index)
                    Law.Dispose()

                    ' Only the first plan panel is checked; the loop exits after it.
                    For Each ctl As StLayoutGroupItem In workspaceEditorTab.LawEditorMain.LayoutGroupList
                        If ctl.lawWorkDetType = LawWorkDetType.LawContentPlan Then
                            ' AccessibleDescription supplies the position passed to SetPos.
                            ' GetParaText(-1) then reads the paragraph text used in the check
                            ' below.
                            ctl.LeHwpEdit.UtilHwp.SetPos(0, args.Btn.AccessibleDescription, 0)
                            Dim expectedHeading As String = args.Btn.ToolTip
                            Dim paraText As String = ctl.LeHwpEdit.UtilHwp.GetParaText(-1)

                            ' Both sides are trimmed before comparing. For example, a tooltip
                            ' "제1조" against paragraph text "제1조(목적)" differs, so
                            ' LawContentButtons(False) is called.
                            If expectedHeading.Trim() <> paraText.Trim() Then mainBackWorker.LawContentButtons(False)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch exth As Threading.ThreadAbortException
        Catch thi As Threading.ThreadInterruptedException
        Catch ael As ExceptionLaw
            LoadingHelper.LoadingClose()

            MessageHelper.openMessageBox(ael.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()

            MessageHelper.DisplayExceptionMessage(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the detail button beside an index entry: it may collect detail lists, saves the
    ''' editors, then hands the lists to the editor's document list.
    ''' </summary>
    Private Sub LawDocList_OnLawDocListDtlClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocListDtlClickEventArgs)
        Try
            Dim lstText As New List(Of String)
            Dim i1 As New List(Of Integer)
            Dim i2 As New List(Of Integer)
            Dim i3 As New List(Of Integer)
            ' Only the exact text " ▼ ", spaces included, fills the lists. For any other text, all
            ' four reach uLawEditorDocListDtl_Click empty.
            If args.Btn.Text = " ▼ " Then

                Dim LD As New LawUtilLawContent(workspaceDataList.LawViewMainLawDataList)

                ' selectIndexDtl is given the four empty lists, and this method passes them on
                ' unchanged below.
                LD.selectIndexDtl(args.Btn, args.Index, lstText, i1, i2, i3)

                LD.Dispose()
            End If

            '변환전에 현재 편집중인 에디터 문서를 저장한다.
            workspaceEditorTab.SetEditorDataAllSave()

            ' The save runs after selectIndexDtl but before the document list click.
            workspaceEditorTab.LawEditorDocList.uLawEditorDocListDtl_Click(args.Btn, args.Index, lstText, i1, i2, i3)
        Catch exth As Threading.ThreadAbortException
        Catch thi As Threading.ThreadInterruptedException
        Catch ael As ExceptionLaw
            LoadingHelper.LoadingClose()

            MessageHelper.openMessageBox(ael.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()

            MessageHelper.DisplayExceptionMessage(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub LawDocList_OnLawDocDtlListClick(ByVal sender As Object, ByVal args As uDockPlanIndexList.LawDocDtlListClickEventArgs)
        Try
            ' The save here runs before either branch, unconditionally.
            workspaceEditorTab.SetEditorDataAllSave()
            ' AndAlso keeps the order: not Nothing, then numeric, then greater than zero. For
            ' example, "120" takes the cursor-only branch, while "0", "abc" or Nothing take the
            ' reload branch.
            If args.Btn.AccessibleDescription IsNot Nothing AndAlso
               IsNumeric(args.Btn.AccessibleDescription) AndAlso
               UtilString.parseInt(args.Btn.AccessibleDescription) > 0 Then

                '부칙관련 색인클릭시는 문서를 재로드하지않고... - 문자열로 구분하여 그렇지..
                For Each ctl As StLayoutGroupItem In workspaceEditorTab.LawEditorMain.LayoutGroupList
                    If ctl.lawWorkDetType = LawWorkDetType.LawContentPlan Then
                        ' For a positive position the cursor only moves in every plan panel; the
                        ' document is not reloaded.
                        ctl.LeHwpEdit.UtilHwp.SetPos(0, args.Btn.AccessibleDescription, 0)
                    End If
                Next

            Else

                ' In the non-positive case the navigator selects the entry, and every editor is
                ' refreshed afterwards.
                Dim Law As New LawUtilLawContent(workspaceDataList.LawViewMainLawDataList)
                '문서의 위치를 선택하여 이동한다.
                Law.selectDtlIndex(args.Btn, args.Index)
                Law.Dispose()

                ' SetEditorDataAllReflesh is called with False after selectDtlIndex and Dispose,
                ' so the refresh follows the new selection.
                workspaceEditorTab.SetEditorDataAllReflesh(False)
            End If
        Catch exth As Threading.ThreadAbortException
        Catch thi As Threading.ThreadInterruptedException
        Catch ael As ExceptionLaw
            LoadingHelper.LoadingClose()

            MessageHelper.openMessageBox(ael.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()

            MessageHelper.DisplayExceptionMessage(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles a page-view option of the plan document by reading the plan editor's data, rewriting
    ''' it through the converter, and setting it back.
    ''' </summary>
    Private Sub LawDocList_OnPageViewChecked(ByVal planListType As FrameWork.Com.planPageListType, ByVal Checked As Boolean)
        Try
            Dim revdocPlan As HwpRevisedLawPlan = Nothing '개정문변환클래스
            Dim Html As String = ""

            '변환전에 현재 편집중인 에디터 문서를 저장한다.
            workspaceEditorTab.SetEditorDataAllSave()

            ' The converter takes the same seven attributes of the main law data as in the
            ' document-type switch above.
            revdocPlan = New HwpRevisedLawPlan(workspaceDataList.LawViewMainLawDataList.LawContentPlanType, _
                                               workspaceDataList.LawViewMainLawDataList.LawName, _
                                               workspaceDataList.LawViewMainLawDataList.LawTopType, _
                                               workspaceDataList.LawViewMainLawDataList.LawType, _
                                               workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, _
                                               workspaceDataList.LawViewMainLawDataList.LawRevType, _
                                               workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)


            ' Html is written back to the same plan editor at the end. For a planListType not
            ' listed, the editor gets its own text back unchanged.
            Html = workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.LawContentPlan).UtilHwp.GetData

            ' HardPageView also needs the exam flag and plan type. The two attached-form rows
            ' share setAssHeadTailView and differ only in its second argument.
            Select Case planListType
                Case FrameWork.Com.planPageListType.HardPageView
                    '쪽견출표시 (설정변경)
                    revdocPlan.setHardPageView(Html, Checked, workspaceDataList.LawViewMainLawDataList.IsExam, workspaceDataList.LawViewMainLawDataList.LawContentPlanType)
                ' True selects the head row.
                Case FrameWork.Com.planPageListType.ShowAssHead
                    '부속서식 머리행 변환
                    revdocPlan.setAssHeadTailView(Html, True, Checked)
                ' False selects the tail row.
                Case FrameWork.Com.planPageListType.ShowAssTail
                    '부속서식 꼬리행 변환
                    revdocPlan.setAssHeadTailView(Html, False, Checked)
            End Select
            ' SetData runs for every planListType, including values the Select does not handle.
            workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.LawContentPlan).UtilHwp.SetData(Html)
        Catch exth As Threading.ThreadAbortException
        Catch thi As Threading.ThreadInterruptedException
        Catch ael As ExceptionLaw
            LoadingHelper.LoadingClose()

            MessageHelper.openMessageBox(ael.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()

            MessageHelper.DisplayExceptionMessage(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the recent-file links under the open menu. pmOpen is cleared first and then filled
    ''' from LawEditorProgramInfo.LawRecentFiles.
    ''' </summary>
    Private Sub OnLawRecentChange()
        '파일메뉴 아래에 열기!!! (설정변경)
        UMainMenu.pmOpen.ClearLinks()
        UMainMenu.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)

    End Sub

#End Region

#Region "메뉴클릭시 이벤트처리"


    ''' <summary>
    ''' umenu를 클릭했을때 이벤트 처리
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub UMainMenu_OnMenuClick(ByVal sender As Object) Handles UMainMenu.OnMenuClick
        ' Dispatches a menu click by the LawMenuEventType stored in the sender control's Tag.
        Try
            ' A control with no Tag returns silently, and nothing is logged.
            If CType(sender, Control).Tag Is Nothing Then Return

            ' DirectCast needs the Tag to hold a LawMenuEventType; any other type throws
            ' InvalidCastException, which the general Catch below reports.
            Dim menuEvent As LawMenuEventType = DirectCast(CType(sender, Control).Tag, LawMenuEventType)
            ' The move is logged only when MenuProcess returns True, and the enum member's name is
            ' used as the history text.
            If MenuProcess(menuEvent) Then mainBackWorker.setLogMenuMoveHistory(menuEvent.ToString)
        Catch exth As Threading.ThreadAbortException
        Catch thi As Threading.ThreadInterruptedException
        Catch ael As ExceptionLaw
            LoadingHelper.LoadingClose()

            MessageHelper.openMessageBox(ael.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()

            ' Unlike the panel handlers, this path reports ERR0001 through openMessageBox with the
            ' exception rather than through DisplayExceptionMessage.
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

#End Region

#Region "메인체크작업 백그라운드 BackgroundWorker(요람)"

#End Region

End Class
