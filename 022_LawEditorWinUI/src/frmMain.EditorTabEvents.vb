' Handles the main form's editor-tab events and the menu actions that move, exchange or mark
' articles and paragraphs in the selected HWP document. Tab and law-list changes first refresh the
' menu through UMainMenu.SetMenuView. They then load content or AT/FM data through mainBackWorker
' and workspaceEditorTab, depending on the view type. A paper-width change saves the open editors,
' rewrites the stored HWP data of the main and comparison views in a temporary LEHwpEdit each, and
' then refreshes the editors. Every event handler swallows thread abort and interrupt exceptions;
' for other errors it closes the loading indicator and shows a message.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraEditors
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff

Imports System.Threading
Imports DevExpress.XtraTreeList

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IFrmMain

#Region "양식 및 이동 권한 설정"

    ''' <summary>
    ''' Runs a move, exchange or move-mark on the article or paragraph under the cursor in the
    ''' active document. Any failure is logged and shown to the user in a message.
    ''' </summary>
    Public Sub updateToForceMove(ByVal moveEventType As LawMenuEventType, Optional ByVal revAreaType As LawMenuEventType = Nothing, Optional ByVal target_desc As String = "") Implements IFrmMain.updateToForceMove

        ' The revision area picks the part level. An article request works at LAW_INDEX_DT and a
        ' paragraph request at LAW_INDEX_DD. LAW_AUTHORREV_JO_PART and any other value, including
        ' an omitted revAreaType, leave LAW_INDEX_DT. LAW_AUTHORREV_JO_PART additionally skips the
        ' cursor test below that can promote the request to a paragraph.
        Dim tempLawPartEnum As LawPartType = LawPartType.LAW_INDEX_DT
        Select Case revAreaType
            Case LawMenuEventType.LAW_AUTHORREV_JO
                tempLawPartEnum = LawPartType.LAW_INDEX_DT
            Case LawMenuEventType.LAW_AUTHORREV_HANG
                tempLawPartEnum = LawPartType.LAW_INDEX_DD
            Case LawMenuEventType.LAW_AUTHORREV_JO_PART
        End Select

        ' One controller, bound to the selected editor and the requested event type, runs the
        ' check and then whichever move, exchange or mark call is chosen.
        Dim positionController As New HwpPositionController(workspaceEditorTab.GetSelectedHwpControl(), moveEventType)
        Dim nMoveNo As Integer = 0
        Dim nMoveSn As Integer = 0

        ' nCurJo and nCurSubJo start at 0 and are passed to checkToMove; whatever they hold
        ' afterwards seeds the dialog's current numbers.
        Dim nCurJo As Integer
        Dim nCurSubJo As Integer
        Try


            Dim nCurListNo As Integer
            Dim nCurPosNo As Integer
            Dim nCurPos As Integer

            ' The cursor is saved before checkToMove and put back right after it. nCurPosNo and
            ' nCurPos are reused later to place the cursor before a move or mark.
            workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetPos(nCurListNo, nCurPosNo, nCurPos)



            Dim moveCheckString As String = positionController.checkToMove(tempLawPartEnum, nCurJo, nCurSubJo)


            workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(nCurListNo, nCurPosNo, nCurPos)

            ' When the cursor sits after the first paragraph symbol of the line, the request
            ' becomes a paragraph move instead of an article move. Example: with the symbol at
            ' index 12 and the cursor at offset 20, the result is LAW_INDEX_DD with current number
            ' 1 and sub-number 0. A cursor at offset 5 keeps LAW_INDEX_DT.
            If tempLawPartEnum = LawPartType.LAW_INDEX_DT And Not revAreaType = LawMenuEventType.LAW_AUTHORREV_JO_PART Then
                Dim paraText As String = workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetParaText(-1)
                Dim idgidxIdx As Integer = paraText.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))
                If Not paraText Is Nothing AndAlso paraText.Length > 0 AndAlso idgidxIdx >= 0 AndAlso nCurPos > idgidxIdx Then
                    tempLawPartEnum = LawPartType.LAW_INDEX_DD
                    nCurJo = 1
                    nCurSubJo = 0

                End If
            End If

            ' A non-empty check result is a reason the action cannot run; it is shown, and no
            ' dialog opens and nothing changes.
            If Not moveCheckString Is Nothing AndAlso moveCheckString.Length > 0 Then
                Call MessageHelper.openMessageBox(moveCheckString)
            ElseIf moveEventType = LawMenuEventType.LEFT_MOVE Then 'MIDDLE 이동

                ' The dialog receives the current numbers and part level; only an OK result leads
                ' to a move, so Cancel leaves the document untouched.
                Dim moveToJo As New frmRevisionMove
                moveToJo.ProcessNm = "이 동"
                moveToJo.nCurJo = nCurJo
                moveToJo.nCurSubJo = nCurSubJo
                moveToJo.LawPartType = tempLawPartEnum

                If moveToJo.ShowDialog(Me).Equals(Windows.Forms.DialogResult.OK) Then
                    Dim nMoveToJo As String = moveToJo.txt_idxToNo.Text.Trim()

                    ' MOK_NO converts a typed item symbol (가, 나, ...) to its number; a typed
                    ' number (7 for 제7조) is taken as it is.
                    If (tempLawPartEnum = LawPartType.LAW_INDEX_DD Or tempLawPartEnum = LawPartType.LAW_INDEX_DT Or tempLawPartEnum > LawPartType.LAW_INDEX_DD) AndAlso Not IsNumeric(nMoveToJo) Then

                        nMoveToJo = IndexParser.MOK_NO(nMoveToJo)
                    End If
                    ' Non-numeric input throws here and is logged and shown. A blank serial stays 0.
                    nMoveNo = CType(nMoveToJo, Integer)
                    If IsNumeric(moveToJo.txt_idxToSn.Text.Trim()) Then
                        nMoveSn = CType(moveToJo.txt_idxToSn.Text.Trim(), Integer)
                    End If

                    ' Before the move, the cursor returns to list 0 at the saved paragraph. A
                    ' paragraph-level move with current number 1 keeps the saved offset; every
                    ' other case starts at offset 0 of that paragraph.
                    If tempLawPartEnum = LawPartType.LAW_INDEX_DD And nCurJo = 1 Then
                        workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(0, nCurPosNo, nCurPos)

                    Else

                        workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(0, nCurPosNo, 0)
                    End If

                    ' setMove runs from the cursor placed just above, so the positioning step has
                    ' to stay before this call.
                    positionController.setMove(tempLawPartEnum, nMoveNo, nMoveSn)
                End If

            ElseIf moveEventType = LawMenuEventType.LEFT_MOVE_EXCHANGE Then 'MIDDLE 교환

                ' The exchange path repeats the move path's dialog and number parsing. It calls
                ' SetMoveExchange without repositioning first, relying on the cursor restored
                ' after the check.
                Dim moveToJo As New frmRevisionMove
                moveToJo.ProcessNm = "맞교환"
                moveToJo.nCurJo = nCurJo
                moveToJo.nCurSubJo = nCurSubJo
                moveToJo.LawPartType = tempLawPartEnum
                If moveToJo.ShowDialog(Me).Equals(Windows.Forms.DialogResult.OK) Then
                    Dim nMoveToJo As String = moveToJo.txt_idxToNo.Text.Trim()

                    If (tempLawPartEnum = LawPartType.LAW_INDEX_DD Or tempLawPartEnum = LawPartType.LAW_INDEX_DT Or tempLawPartEnum > LawPartType.LAW_INDEX_DD) AndAlso Not IsNumeric(nMoveToJo) Then

                        nMoveToJo = IndexParser.MOK_NO(nMoveToJo)

                    End If
                    nMoveNo = CType(nMoveToJo, Integer)
                    ' A blank or non-numeric serial is skipped and stays 0.
                    If IsNumeric(moveToJo.txt_idxToSn.Text.Trim()) Then
                        nMoveSn = CType(moveToJo.txt_idxToSn.Text.Trim(), Integer)
                    End If
                    positionController.SetMoveExchange(tempLawPartEnum, nMoveNo, nMoveSn)
                End If

            ElseIf moveEventType = LawMenuEventType.LEFT_MOVE_MARK Then 'MIDDLE 이동표시

                Dim moveToJo As New frmRevisionMove
                moveToJo.ProcessNm = "이동표시"
                moveToJo.nCurJo = nCurJo
                moveToJo.nCurSubJo = nCurSubJo
                moveToJo.LawPartType = tempLawPartEnum
                ' For the target descriptions 제목 외의 부분 and 본문, the mark is placed directly as
                ' LAW_CONTENT_SUB with numbers 0 and 0, and the dialog built above is never shown.
                If target_desc = "제목 외의 부분" Or target_desc = "본문" Then
                    positionController.setMoveMark(LawPartType.LAW_CONTENT_SUB, 0, 0)
                ElseIf moveToJo.ShowDialog(Me).Equals(Windows.Forms.DialogResult.OK) Then

                    Dim nMoveToJo As String = moveToJo.txt_idxToNo.Text.Trim()


                    If (tempLawPartEnum = LawPartType.LAW_INDEX_DD Or tempLawPartEnum = LawPartType.LAW_INDEX_DT Or tempLawPartEnum > LawPartType.LAW_INDEX_DD) AndAlso Not IsNumeric(nMoveToJo) Then

                        nMoveToJo = IndexParser.MOK_NO(nMoveToJo)

                    End If
                    nMoveNo = CType(nMoveToJo, Integer)
                    If IsNumeric(moveToJo.txt_idxToSn.Text.Trim()) Then
                        nMoveSn = CType(moveToJo.txt_idxToSn.Text.Trim(), Integer)
                    End If
                    ' Cursor placement mirrors the move path, so a mark and a move started from
                    ' the same spot begin at the same position.
                    If tempLawPartEnum = LawPartType.LAW_INDEX_DD And nCurJo = 1 Then
                        workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(0, nCurPosNo, nCurPos)
                    Else

                        workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(0, nCurPosNo, 0)
                    End If

                    positionController.setMoveMark(tempLawPartEnum, nMoveNo, nMoveSn)
                End If
            End If

        Catch ex As Exception
            ' Parse failures and controller errors both end here: they are logged first, then
            ' shown with the generic ERR0001 message.
            Call UtilLog.DateLog(ex)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try



    End Sub

#End Region

#Region "*** 탭 이벤트 ***"

    '편집 탭이 변경 되는 경우 편집탭 메뉴를 변경한다.
    Private Sub LawEditorMainTab_OnEditorTopTabChange(ByVal viewType As LawViewType, ByVal workDetType As LawWorkDetType, ByVal bTabeob As Boolean)
        ' The menu is rebuilt for the new tab first. Article-list content is loaded only for
        ' normal data on TAB_JO_LIST; other data types or tabs only change the menu.
        Try

            Me.UMainMenu.SetMenuView(workspaceDataList, viewType, workDetType, bTabeob)
            If workspaceDataList.LawMainDataType = LawMainDataWorkType.DATA_NORMAL And workDetType = LawWorkDetType.TAB_JO_LIST Then

                Me.mainBackWorker.LawContentLoad(False)

            End If

        Catch ex2 As ThreadAbortException
        Catch ex3 As ThreadInterruptedException
        Catch ex As ExceptionLaw
            ' ExceptionLaw carries a user-facing message that is shown as is, while other
            ' exceptions get the generic ERR0001 text; both close the loading indicator first. The
            ' thread abort and interrupt catches above do neither.
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        Finally
            ' LawFormInit runs over the form's controls after every top-tab change, whether it
            ' succeeded, failed or was swallowed; the left-tab and HWP-enter handlers have no such
            ' step.
            Call LawUtilCom.LawFormInit(Me.Controls)
        End Try

    End Sub
    '새로보기 탭이 변경되면 168, 169의 경우 새로보기 탭을 부른다.
    Private Sub LawEditorMainTab_OnEditorLeftTabChange(ByVal viewType As LawViewType, ByVal workDetType As LawWorkDetType, ByVal bTabeob As Boolean)
        Try
            Me.UMainMenu.SetMenuView(workspaceDataList, viewType, workDetType, bTabeob)

            If viewType = LawViewType.VIEW_168_LEFT Or viewType = LawViewType.VIEW_169_LEFT Then
                Me.workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
            End If

        Catch ex2 As ThreadAbortException
        Catch ex3 As ThreadInterruptedException
        Catch ex As ExceptionLaw
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Entering an HWP editor only refreshes the menu, taking the view type and tab flag from the
    ''' editor tab rather than from event arguments.
    ''' </summary>
    Private Sub LawEditorMainTab_OnEditorHwpEnter(ByVal SelectlawWorkDetType As LawWorkDetType)
        Try
            Me.UMainMenu.SetMenuView(workspaceDataList, workspaceEditorTab.LawEditorMain.SelectLawViewType, SelectlawWorkDetType, workspaceEditorTab.bTabeob)
        Catch ex2 As ThreadAbortException
        Catch ex3 As ThreadInterruptedException
        Catch ex As ExceptionLaw
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub


#End Region


#Region "법령 선택 변경"

    Private Sub LawEditorMainTab_OnMenuLawListChange(ByVal sender As Object)
        Try

            Dim comboEdit As ComboBoxEdit = sender

            Dim lawViewData As LawViewDataLawListItem = Nothing
            ' The check compares full type names, so an item of any other type, a subclass
            ' included, ends the handler before any tab switch. A null selected item fails here
            ' and reaches the generic error message.
            If comboEdit.SelectedItem.GetType().ToString() <> GetType(LawViewDataLawListItem).ToString() Then
                Return
            Else
                lawViewData = comboEdit.SelectedItem
            End If

            ' The work tab for the item's view type is selected before any data is loaded.
            Call mainBackWorker.LawSelectWorkTab(lawViewData.lawViewType)
            ' The loop body runs at most once: it copies LawKey into m_law_key only when m_law_key
            ' is Nothing, so a key already set is kept.
            While Not lawViewData Is Nothing
                If (lawViewData.m_law_key Is Nothing) Then
                    lawViewData.m_law_key = lawViewData.LawKey
                Else
                    Exit While
                End If
                Exit While
            End While

            Select Case (lawViewData.lawViewType)
                Case LawViewType.VIEW_00
                    ' The main view hands the whole selected item to the editor tab; no download
                    ' happens for it.
                    workspaceEditorTab.SetLawMoveJoHwpCtrl(comboEdit.SelectedItem)
                Case LawViewType.VIEW_169_LEFT, LawViewType.VIEW_168_LEFT
                    ' For the 168 and 169 left views, the data is downloaded and loaded, and the
                    ' key is recorded as the current AT key (168) or FM key (169) before the
                    ' document list reloads. VIEW_04 and other view types stop after the tab
                    ' switch.
                    Call mainBackWorker.ATFMDownLoad(lawViewData.m_law_key, lawViewData.lawViewType, workspaceEditorTab.LawEditorMain.LawViewMainLawData)
                    Call mainBackWorker.LawAtFmDataLoad(lawViewData.lawViewType, lawViewData.m_law_key)
                    If lawViewData.lawViewType = LawViewType.VIEW_168_LEFT Then
                        workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = lawViewData.m_law_key
                    Else
                        workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = lawViewData.m_law_key
                    End If

                    Call workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                Case LawViewType.VIEW_04

            End Select
        Catch ex2 As ThreadAbortException
        Catch ex3 As ThreadInterruptedException
        Catch ex As ExceptionLaw
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub
    Private Sub UMainMenu_OnMenuLawHwpWidthChange(ByVal sender As Object) Handles UMainMenu.OnMenuLawHwpWidthChange
        Try

            Dim comboEdit As ComboBoxEdit = sender
            ' Only ComboBoxData items carry a width; any other item leaves the paper width as it
            ' is.
            If comboEdit.SelectedItem.GetType().ToString() <> GetType(ComboBoxData).ToString() Then
                Return
            End If

            ' The item's Data is converted to a string and passed on unchanged to
            ' LawHwpPaperWidth.
            Dim HwpWidth As String = CType(DirectCast(comboEdit.SelectedItem, ComboBoxData).Data, String)
            Call LawHwpPaperWidth(HwpWidth)

        Catch ex2 As ThreadAbortException
        Catch ex3 As ThreadInterruptedException
        Catch ex As ExceptionLaw
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            Call LoadingHelper.LoadingClose()
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    Private Sub LawHwpPaperWidth(ByVal HwpWidth As String)
        ' The open editors are saved first so that the stored HwpData rewritten below starts from
        ' their current content.
        Call workspaceEditorTab.SetEditorDataAllSave()
        ' Every VIEW_00 tab except TAB_JO_LIST and TAB_GANJUP gets the new width. The lookup chain
        ' is repeated for each read and write and always uses the empty law key.
        For Each stringhwpType As KeyValuePair(Of LawWorkDetType, LawViewHwpData) In workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_00, Nothing).GetLawData("").LawViewHwpData
            If stringhwpType.Key = LawWorkDetType.TAB_JO_LIST Or stringhwpType.Key = LawWorkDetType.TAB_GANJUP Then
                Continue For
            End If
            Dim lawOriginalData As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_00, Nothing).GetLawData("").LawViewHwpData(stringhwpType.Key).HwpData
            ' A temporary LEHwpEdit loads the data, sets the width and returns the result; Using
            ' disposes it after each tab.
            Using hwp As New LEHwpEdit

                hwp.UtilHwp.SetData(lawOriginalData, False)

                hwp.UtilHwp.SetHwpPaperWidth(HwpWidth)

                lawOriginalData = hwp.UtilHwp.GetData(False)
            End Using

            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_00, Nothing).GetLawData("").LawViewHwpData(stringhwpType.Key).HwpData = lawOriginalData
        Next

        ' The comparison view's CHA_CHA and CHA_TO_BE documents get the same treatment one after
        ' the other, each in its own temporary editor.
        Dim lawOriginalChaData As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_04, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CHA_CHA).HwpData
        Using hwpCha As New LEHwpEdit
            hwpCha.UtilHwp.SetData(lawOriginalChaData, False)
            hwpCha.UtilHwp.SetHwpPaperWidth(HwpWidth)

            lawOriginalChaData = hwpCha.UtilHwp.GetData(False)
        End Using

        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_04, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CHA_CHA).HwpData = lawOriginalChaData

        lawOriginalChaData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_04, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CHA_TO_BE).HwpData
        Using hwpCha As New LEHwpEdit
            hwpCha.UtilHwp.SetData(lawOriginalChaData, False)
            hwpCha.UtilHwp.SetHwpPaperWidth(HwpWidth)

            lawOriginalChaData = hwpCha.UtilHwp.GetData(False)
        End Using

        workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.VIEW_04, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.CHA_TO_BE).HwpData = lawOriginalChaData

        ' The refresh comes last so the editors show the rewritten stored data, since the width
        ' change never touches the open editors directly.
        Call workspaceEditorTab.SetEditorDataAllReflesh(False)

    End Sub
#End Region

End Class
