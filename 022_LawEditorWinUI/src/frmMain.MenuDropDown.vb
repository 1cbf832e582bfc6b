' Before a main-menu drop-down opens, the code reads the paragraph at the caret in the active HWP
' editor control, classifies it as a law part, and shows, hides and relabels popup item links so
' that only matching revision targets appear. When a popup item is clicked, the runtime type of
' its Tag decides what happens: a String opens that law data, a LawSpecialChrType inserts its name
' text, and any other tag is cast to LawMenuEventType and sent to file, server, login or revision
' handling. Range items under the revision popups are routed by the owning popup's name to
' updateToForceMove or forceUpdateToRevision. forceUpdateToRevision turns the range choice into a
' numeric area code and asks a HwpPositionController to place delete or all-revision marks. Both
' event handlers close the loading indicator and show a message when an exception escapes.
Imports LawEditor.Biz.Structure.View

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports System.Threading
Imports LawEditor.FrameWork.Resource

Imports DevExpress.XtraBars

Imports DevExpress.XtraEditors

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IFrmMain

    'Main Code Root

#Region "Main MDI Property Root"

#End Region

#Region "Mail Menu Event Root."
    ''' <summary>
    ''' The sender is expected to be a DropDownButton whose DropDownControl is a PopupMenu, and its
    ''' Tag to hold the LawMenuEventType of that button. The popup's links are adjusted in place
    ''' every time it is about to open, so their visibility reflects the caret position at that
    ''' moment.
    ''' </summary>
    Private Sub UMainMenu_OnMenuShowDropDownControl(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.ShowDropDownControlEventArgs) Handles UMainMenu.OnMenuShowDropDownControl
        Try
            'drop down 버튼 구하기
            Dim Que__Popup As PopupMenu = CType(CType(sender, DevExpress.XtraEditors.DropDownButton).DropDownControl, PopupMenu)
            ' The popup cast runs before this check, so a sender of another type throws and is
            ' reported by the general handler even when it has no Tag.
            If CType(sender, Control).Tag Is Nothing Then
                Exit Sub
            End If
            Dim Code__Menu_Call As LawMenuEventType = DirectCast(CType(sender, Control).Tag, LawMenuEventType) 'Button Menu Code

            ' These four values go into setControl along with the paragraph text. Whatever they
            ' hold afterwards becomes the captions and visibility of items 2 and 3 in the delete
            ' and all-revision popups.
            Dim Defined__Text As String = "본문"
            Dim Defined__DanSuEO_Text As String = "단서"
            Dim Defined__Visible_Edit_Check As Boolean = True
            Dim Defined__Force_Visible_Check As Boolean = False

            Dim Data__Get_Saved_Position_first_x As Integer
            Dim Data__Get_Saved_Position_second_y As Integer
            Dim Data__Get_Saved_Position_third_z As Integer

            ' The caret position is saved so the all-revision branch can return the caret here
            ' after it peeks at the next paragraph.
            workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetPos(Data__Get_Saved_Position_first_x, Data__Get_Saved_Position_second_y, Data__Get_Saved_Position_third_z)

            ' The caret paragraph's text is read with -1, as everywhere in this file. Its
            ' non-empty check and its search for the first hang marker decide whether a "항" item
            ' is offered.
            Dim Data__Sel_Get_Paragraph_text_with_none_Selection As String = workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetParaText(-1)

            Dim is_String_Active_Text_Type As LawPartType
            If (Not workspaceEditorTab Is Nothing) Then
                ' If this call is skipped, the part type keeps its enum default (0), and that
                ' value drives the branches below.
                is_String_Active_Text_Type = UserIntentController.setControl(workspaceEditorTab.GetSelectedHwpControl(), Defined__Text, Defined__DanSuEO_Text, Defined__Visible_Edit_Check, Defined__Force_Visible_Check, Data__Sel_Get_Paragraph_text_with_none_Selection)
            End If
            ' This display name becomes the caption of item 1 whenever the caret is not in plain
            ' body text.
            Dim is_String_Active_Text_Type__Name As String = IndexParser.ITEM_TYPE_NAME(is_String_Active_Text_Type)

            ' The listed insert, open and save buttons fall through with no action, so their
            ' popups open unchanged.
            Select Case Code__Menu_Call

                ' Insert buttons and the open and save buttons keep their popup items exactly as designed. None are hidden
                ' or renamed.
                Case LawMenuEventType.btnEditPointNewHangInsert, LawMenuEventType.btnEditPointNewHwangNumberInsert, LawMenuEventType.btnEditPointNewMockInsert, LawMenuEventType.btnEditPointNewTypeInsert, LawMenuEventType.btnEditPointNewDanSeueoNewTypeHangInsert, LawMenuEventType.btnEditPointNewDanSueo, LawMenuEventType.FileOpen, LawMenuEventType.FileSave

                ' Every other popup first hides items 1 to 5. Each hide is guarded by
                ' RecentLinkCount so that shorter popups are not indexed past their end. For
                ' example, with three links only items 1 and 2 are hidden. Item 0 and any item
                ' above 5 keep their previous state until a case below sets them.
                Case Else

                    If Que__Popup.ItemLinks.RecentLinkCount > 1 Then
                        Que__Popup.ItemLinks(1).Visible = False
                    End If
                    If Que__Popup.ItemLinks.RecentLinkCount > 2 Then
                        Que__Popup.ItemLinks(2).Visible = False
                    End If
                    If Que__Popup.ItemLinks.RecentLinkCount > 3 Then
                        Que__Popup.ItemLinks(3).Visible = False
                    End If
                    If Que__Popup.ItemLinks.RecentLinkCount > 4 Then
                        Que__Popup.ItemLinks(4).Visible = False
                    End If
                    If Que__Popup.ItemLinks.RecentLinkCount > 5 Then
                        Que__Popup.ItemLinks(5).Visible = False
                    End If

                    Select Case Code__Menu_Call

                        ' Force-move, update-move and force-exchange share one layout. Item 0 is
                        ' shown only for body text, and item 1 reads "항" when the body paragraph
                        ' has text; otherwise item 1 carries the part name.
                        Case LawMenuEventType.RevisionToolForceToMove, LawMenuEventType.RevisionToolUpdateToMove, LawMenuEventType.RevisionToolForceToExchange

                            Que__Popup.ItemLinks(0).Visible = False
                            'Caret Cursur on Body , Dansuoe or Hang
                            Select Case is_String_Active_Text_Type
                                Case LawPartType.SINGLE_CONTENTS
                                    Que__Popup.ItemLinks(0).Visible = True
                                    ' For move and exchange, a non-empty body paragraph is enough
                                    ' to offer "항". The delete and all-revision branches also
                                    ' require the hang marker to be present.
                                    If Not Data__Sel_Get_Paragraph_text_with_none_Selection Is Nothing AndAlso Data__Sel_Get_Paragraph_text_with_none_Selection.Length > 0 Then
                                        Que__Popup.ItemLinks(1).Visible = True
                                        Que__Popup.ItemLinks(1).Caption = "항"
                                    End If
                                Case Else
                                    Que__Popup.ItemLinks(1).Caption = is_String_Active_Text_Type__Name
                                    Que__Popup.ItemLinks(1).Visible = True
                            End Select
                            ' Update-to-move alone gets an extra item 2, "제목 외의 부분", when the
                            ' caret part is HANG or the paragraph contains the first hang marker.
                            If Code__Menu_Call = LawMenuEventType.RevisionToolUpdateToMove AndAlso (is_String_Active_Text_Type = LawPartType.HANG Or Data__Sel_Get_Paragraph_text_with_none_Selection.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0) Then

                                Que__Popup.ItemLinks(2).Caption = "제목 외의 부분"
                                Que__Popup.ItemLinks(2).Visible = True
                            End If

                        ' The delete popup follows the same item 0 and item 1 rules, except that
                        ' "항" needs the hang marker. Item 2 stays hidden from the reset above.
                        Case LawMenuEventType.RevisionToolUpdateToDelete

                            Que__Popup.ItemLinks(0).Visible = False
                            Select Case is_String_Active_Text_Type
                                Case LawPartType.SINGLE_CONTENTS
                                    Que__Popup.ItemLinks(0).Visible = True
                                    If (Not Data__Sel_Get_Paragraph_text_with_none_Selection Is Nothing AndAlso Data__Sel_Get_Paragraph_text_with_none_Selection.Length > 0) AndAlso Data__Sel_Get_Paragraph_text_with_none_Selection.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0 Then
                                        Que__Popup.ItemLinks(1).Caption = "항"
                                        Que__Popup.ItemLinks(1).Visible = True
                                    End If
                                Case Else
                                    Que__Popup.ItemLinks(1).Caption = is_String_Active_Text_Type__Name
                                    Que__Popup.ItemLinks(1).Visible = True

                            End Select

                            ' Item 3 takes the proviso caption and the edit-visibility flag as
                            ' they stand after setControl.
                            If Que__Popup.ItemLinks.RecentLinkCount > 3 Then
                                Que__Popup.ItemLinks(3).Caption = Defined__DanSuEO_Text
                            End If
                            If Que__Popup.ItemLinks.RecentLinkCount > 3 Then
                                Que__Popup.ItemLinks(3).Visible = Defined__Visible_Edit_Check
                            End If

                        ' The all-revision popup hides item 6 with no count guard, so this popup
                        ' needs at least seven links. It moves to the next paragraph only to read
                        ' its text.
                        Case LawMenuEventType.RevisionToolUpdateToAllRev

                            Que__Popup.ItemLinks(6).Visible = False
                            workspaceEditorTab.GetSelectedHwpControl().UtilHwp.MoveNextPara()
                            Dim getEndLast_second_Paragraph_text_with_none_Selection As String = workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetParaText(-1)

                            ' The caret is put back at the position saved at the start. Without
                            ' this step the caret would stay on the next paragraph after the popup
                            ' opens.
                            workspaceEditorTab.GetSelectedHwpControl().UtilHwp.SetPos(Data__Get_Saved_Position_first_x, Data__Get_Saved_Position_second_y, Data__Get_Saved_Position_third_z)

                            ' The next paragraph is classified from its text alone. This tells
                            ' whether list items of a deeper level follow the current one.
                            Dim is_String_Active_Text_Type__from_List As LawPartType = IndexParser.ITEM_LIST_TYPE(getEndLast_second_Paragraph_text_with_none_Selection)
                            Dim is_String_Active_Text_Type__from_List__Name As String = IndexParser.ITEM_TYPE_NAME(is_String_Active_Text_Type__from_List)

                            Que__Popup.ItemLinks(0).Visible = True
                            Select Case is_String_Active_Text_Type
                                Case LawPartType.SINGLE_CONTENTS
                                    If Not Data__Sel_Get_Paragraph_text_with_none_Selection Is Nothing AndAlso Data__Sel_Get_Paragraph_text_with_none_Selection.Length > 0 AndAlso Data__Sel_Get_Paragraph_text_with_none_Selection.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0 Then
                                        Que__Popup.ItemLinks(1).Caption = "항"
                                        Que__Popup.ItemLinks(1).Visible = True
                                    End If

                                    ' The test relies on LawPartType ordering: the next
                                    ' paragraph's type must rank above the current type and above
                                    ' HANG. If the next paragraph parses as HANG, items 4 and 5
                                    ' stay hidden. A deeper type shows item 4 as "각 <name>" and
                                    ' item 5 as "각 <name> 외".
                                    If is_String_Active_Text_Type__from_List <> LawPartType.NONE AndAlso is_String_Active_Text_Type__from_List > is_String_Active_Text_Type AndAlso is_String_Active_Text_Type__from_List > LawPartType.HANG Then 'next Start with list item

                                        If Que__Popup.ItemLinks.RecentLinkCount > 4 Then
                                            Que__Popup.ItemLinks(4).Caption = "각 " & is_String_Active_Text_Type__from_List__Name
                                        End If
                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 4)) Then
                                            Que__Popup.ItemLinks(4).Visible = True
                                        End If

                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 5)) Then
                                            Que__Popup.ItemLinks(5).Caption = "각 " & is_String_Active_Text_Type__from_List__Name & " 외"
                                        End If
                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 5)) Then
                                            Que__Popup.ItemLinks(5).Visible = True
                                        End If

                                    End If
                                Case Else
                                    Que__Popup.ItemLinks(1).Caption = is_String_Active_Text_Type__Name
                                    Que__Popup.ItemLinks(1).Visible = True
                                    ' For a non-body part, the next paragraph only has to rank
                                    ' above the current part to offer the "각" items.
                                    If is_String_Active_Text_Type__from_List <> LawPartType.NONE AndAlso is_String_Active_Text_Type__from_List > is_String_Active_Text_Type Then 'next Start with list item
                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 4)) Then
                                            Que__Popup.ItemLinks(4).Caption = "각 " & is_String_Active_Text_Type__from_List__Name
                                        End If
                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 4)) Then
                                            Que__Popup.ItemLinks(4).Visible = True
                                        End If

                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 5)) Then
                                            Que__Popup.ItemLinks(5).Caption = "각 " & is_String_Active_Text_Type__from_List__Name & " 외"
                                        End If
                                        If ((Que__Popup.ItemLinks.RecentLinkCount > 5)) Then
                                            Que__Popup.ItemLinks(5).Visible = True
                                        End If
                                    End If
                            End Select

                            ' In all-revision, items 2 and 3 offer body and proviso as targets,
                            ' using the captions and flag left by setControl.
                            If Que__Popup.ItemLinks.RecentLinkCount > 2 Then
                                Que__Popup.ItemLinks(2).Caption = Defined__Text
                            End If
                            If Que__Popup.ItemLinks.RecentLinkCount > 2 Then
                                Que__Popup.ItemLinks(2).Visible = Defined__Visible_Edit_Check
                            End If

                            If Que__Popup.ItemLinks.RecentLinkCount > 3 Then
                                Que__Popup.ItemLinks(3).Caption = Defined__DanSuEO_Text
                            End If
                            If Que__Popup.ItemLinks.RecentLinkCount > 3 Then
                                Que__Popup.ItemLinks(3).Visible = Defined__Visible_Edit_Check
                            End If

                    End Select

            End Select

        Catch ex As ExceptionLaw '업무적 에러 , ex.Message
            ' Business errors show their own message. The loading indicator is closed first in
            ' case it was left open.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception

            LoadingHelper.LoadingClose()

            ' Any other error is shown with the generic ERR0001 resource together with the
            ' exception.
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each item's Tag carries what to do: a law data identifier string, a special character type,
    ''' or a menu code. e.Link tells which popup the item was chosen from.
    ''' </summary>
    Private Sub UMainMenu_OnMenuShowDropDownItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles UMainMenu.OnMenuShowDropDownItemClick
        Try
            ' The server helper is built for every click but is used only by the two server-save
            ' cases.
            Dim Connect__Server_relative_work__ As New WorkspaceRelateToServer(Me.workspaceDataList, Me.workspaceEditorTab, Me)
            Dim isRequestAccessLogin As Boolean

            If e.Item.Tag Is Nothing Then
                Exit Sub
            End If

            ' When nobody is logged in, a login prompt comes first, and a failed or cancelled
            ' login ends the click.
            If LawEditorProgramInfo.LawLoginOn = False Then

                If (Not mainBackWorker.requestUserLogin(False, Nothing)) Then
                    Exit Sub
                End If
                If (isRequestAccessLogin) Then
                    Exit Sub
                End If
                If Not e.Item.Tag Is Nothing Then
                    ' The If operator evaluates the DirectCast only for non-string tags. A click
                    ' on the login item itself stops here, so that login is not requested a second
                    ' time.
                    If If(e.Item.Tag.GetType.ToString = GetType(String).ToString, False, DirectCast(e.Item.Tag, LawMenuEventType) = LawMenuEventType.TbarLogin) Then
                        Exit Sub
                    End If
                End If

            End If
            ' Dispatch is by the runtime type name of the Tag. String and LawSpecialChrType tags
            ' are fully handled here and return, so they are never logged as menu history.
            Select Case e.Item.Tag.GetType.ToString

                Case GetType(String).ToString
                    ' LawDataSaveChk lets the user deal with unsaved work. Cancel leaves the
                    ' current document open.
                    If (LawDataSaveChk() = Windows.Forms.DialogResult.Cancel) Then
                        Exit Sub
                    End If
                    mainBackWorker.openLawData(False, e.Item.Tag.ToString)
                    Exit Sub
                Case GetType(LawSpecialChrType).ToString
                    ' The special character's name text is inserted at the caret of the active
                    ' editor.
                    workspaceEditorTab.GetSelectedHwpControl().UtilHwp.InsertText(UtilLawTypeNameCode.GetLawTypeData(e.Item.Tag, LawTypeDataUtil.TypeStringType.Name, True))
                    Exit Sub
            End Select
            ' Any other tag must convert to Integer; it is then read as a LawMenuEventType.
            Dim Code__Menu_Call As LawMenuEventType = CType(CType(e.Item.Tag, Integer), LawMenuEventType)

            ' Only the cases matched below are written to menu history. Case Else clears the flag,
            ' while the empty btnLwUpJomunDRevIns case is still logged.
            Dim is__History_Mark_Menu As Boolean = True

            Select Case Code__Menu_Call
                Case LawMenuEventType.btnYangSikStampingInsert

                    MenuProcess(Code__Menu_Call)

                Case LawMenuEventType.FileNew, LawMenuEventType.FileNewPG

                    Me.mainBackWorker.LawDataNew(Code__Menu_Call, False)

                Case LawMenuEventType.FileOpenListDel

                    ' The RealMaster work type clears the PG recent-file list, and any other type
                    ' clears the regular list.
                    If workspaceDataList.LawMainDataType = LawMainDataWorkType.RealMaster Then
                        LawEditorProgramInfo.LawRecentFiles.RecentFilesPGAllDel()
                    Else
                        LawEditorProgramInfo.LawRecentFiles.RecentFilesAllDel()
                    End If

                Case LawMenuEventType.FileOpenListNotExistDel

                    MenuProcess(LawMenuEventType.FileOpenListNotExistDel)

                Case LawMenuEventType.FileOpenServerFileOpen

                    ' Or evaluates both sides, so the save prompt runs even for the "지방자치단체" user
                    ' type before the server list is refused.
                    If LawDataSaveChk() = Windows.Forms.DialogResult.Cancel Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "지방자치단체" Then
                        Exit Sub
                    End If

                    Dim Que_lawlistview As New frmLawListServer()
                    LawUtilCom.FormShow(Que_lawlistview, Me, False, False)

                Case LawMenuEventType.FileSavePc
                    Me.mainBackWorker.saveLawFile(False)
                Case LawMenuEventType.FileSaveAsPC
                    Me.mainBackWorker.saveLawFile(True)
                Case LawMenuEventType.FileSaveServer_popSelect
                    ' The pop-up and main server-save items perform the same save, using the
                    ' worker's current request file path.
                    Connect__Server_relative_work__.save(Me.mainBackWorker.m_req_file_path)

                Case LawMenuEventType.FileSaveServer_main 'Load 원법, 개정법
                    Connect__Server_relative_work__.save(Me.mainBackWorker.m_req_file_path)

                Case LawMenuEventType.RevisionToolNewJomun

                    UserIntentController.SetNewJomun(workspaceEditorTab.GetSelectedHwpControl())

                Case LawMenuEventType.RevisionToolNewHang
                    UserIntentController.SetNewHang(workspaceEditorTab.GetSelectedHwpControl())

                Case LawMenuEventType.btnLwUpJomunDRevIns

                ' The same range items appear in several revision popups. The Name of the popup
                ' that owns the clicked link selects the action, and only update-to-move passes
                ' the item caption along.
                Case LawMenuEventType.RevisionToolRangeJomun, LawMenuEventType.RevisionToolRangeIndex, LawMenuEventType.RevisionToolRangeBody, LawMenuEventType.RevisionToolRangeDanseo, LawMenuEventType.RevisionToolRangeIndexEach, LawMenuEventType.RevisionToolRangeIndexEtc, LawMenuEventType.RevisionToolRangeTitleEtc 'Kick Event
                    If e.Link.LinkedObject.Name = "pmForceToMove" Then

                        updateToForceMove(LawMenuEventType.RevisionToolForceToMove, Code__Menu_Call, "")

                    ElseIf e.Link.LinkedObject.Name = "pmForceToExchange" Then

                        updateToForceMove(LawMenuEventType.RevisionToolForceToExchange, Code__Menu_Call, "")

                    ElseIf e.Link.LinkedObject.Name = "pmUpdateToMove" Then

                        updateToForceMove(LawMenuEventType.RevisionToolUpdateToMove, Code__Menu_Call, e.Item.Caption)

                    ElseIf e.Link.LinkedObject.Name = "pmUpdateToDelete" Then

                        ' The link captions "단서" and "후단" are turned into dedicated delete area
                        ' types, which forceUpdateToRevision maps to area codes 9 and 10. Any
                        ' other caption keeps the clicked range code.
                        Dim Text__Menu_reversed_name As String = e.Link.Caption

                        Select Case Text__Menu_reversed_name
                            Case "단서"
                                forceUpdateToRevision(LawMenuEventType.RevisionToolUpdateToDelete, LawMenuEventType.RevisionToolUpdateToDeleteDanseo)
                            Case "후단"

                                forceUpdateToRevision(LawMenuEventType.RevisionToolUpdateToDelete, LawMenuEventType.RevisionToolUpdateToDeletePost)
                            Case Else
                                forceUpdateToRevision(LawMenuEventType.RevisionToolUpdateToDelete, Code__Menu_Call)
                        End Select

                    ElseIf e.Link.LinkedObject.Name = "pmUpadateToAllRev" Then
                        forceUpdateToRevision(LawMenuEventType.RevisionToolUpdateToAllRev, Code__Menu_Call)
                    End If


                ' Login while logged in means log out and log in again. The result of the new
                ' login request is not acted on.
                Case LawMenuEventType.TbarLogin
                    If (LawDataSaveChk() = Windows.Forms.DialogResult.Cancel) Then
                        Exit Sub
                    End If

                    mainBackWorker.LawLogOut()
                    If (Not mainBackWorker.requestUserLogin(False, Nothing)) Then

                    End If
                Case LawMenuEventType.TbarInfo
                    ' The law info form opens with -1 as its third argument and is shown through
                    ' LawUtilCom.FormShow.
                    Dim Que_lwinfoSearch As New frmLwInfoCorrect(Me, workspaceDataList, -1)
                    LawUtilCom.FormShow(Que_lwinfoSearch, Me, False, False)

                Case Else
                    is__History_Mark_Menu = False
            End Select

            ' The menu code's enum name is recorded in the worker's move history.
            If is__History_Mark_Menu = True Then
                mainBackWorker.setLogMenuMoveHistory(Code__Menu_Call.ToString)
            End If

        Catch ts_e As Threading.ThreadAbortException
        Catch tst_e As Threading.ThreadInterruptedException
        Catch ex As ExceptionLaw '업무적 에러 , ex.Message
            ' Thread abort and interrupt exceptions are swallowed above without a message.
            ' Business and general errors are reported here, as in the drop-down handler.
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Decides which law part the caret is on and which area of it the revision covers, then places
    ''' delete or all-revision marks. When revAreaType is omitted it is the enum's zero value, which
    ''' matches no case, so the area code stays 0.
    ''' </summary>
    Public Sub forceUpdateToRevision(ByVal revisionEventType As LawMenuEventType, Optional ByVal revAreaType As LawMenuEventType = Nothing)

        Dim Revision__Area_ As LawRevPartArea = 0
        Dim editHwpController As HwpPositionController = Nothing

        Dim utilHwp As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = workspaceEditorTab.GetSelectedHwpControl().UtilHwp

        Dim Select__Paragraph_Get_Index_x As Integer
        Dim Select__Paragraph_Get_Index_y As Integer
        Dim Select__Paragraph_Get_Index_z As Integer = 0

        ' The outputs are received in reverse order compared with the drop-down handler.
        ' Select__Paragraph_Get_Index_x receives the third value, which is used below as the
        ' caret's character offset in the paragraph.
        utilHwp.GetPos(Select__Paragraph_Get_Index_z, Select__Paragraph_Get_Index_y, Select__Paragraph_Get_Index_x)


        Dim Select__Paragraph_Text As String = workspaceEditorTab.GetSelectedHwpControl().UtilHwp.GetParaText(-1)
        Dim Select__current_No As LawPartType = IndexParser.ITEM_LIST_TYPE(Select__Paragraph_Text)
        ' The controller is created for every call, but it is used only by the delete and
        ' all-revision branches at the end.
        editHwpController = New HwpPositionController(workspaceEditorTab.GetSelectedHwpControl(), revisionEventType)


        ' Body text that contains a hang marker is split at that marker: a caret before it means
        ' body, and a caret at or after it means HANG. For example, with the marker at index 12,
        ' offset 5 gives SINGLE_CONTENTS and offset 15 gives HANG.
        If (Select__current_No = LawPartType.SINGLE_CONTENTS) Then  'Caret Cursor on the Hang

            Dim Paragraph_Text_index_jump As Integer = Select__Paragraph_Text.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))

            If Paragraph_Text_index_jump < 0 Or Select__Paragraph_Get_Index_x < Paragraph_Text_index_jump Then

                Select__current_No = LawPartType.SINGLE_CONTENTS

            Else

                Select__current_No = LawPartType.HANG

            End If
        End If


        ' Each range choice becomes a numeric area code for the controller. Range-proviso and
        ' delete-post both give 10, and ranges not listed here leave it at 0.
        Select Case revAreaType

            ' A whole-article range forces the part back to body text, whatever the caret position
            ' gave.
            Case LawMenuEventType.RevisionToolRangeJomun
                Select__current_No = LawPartType.SINGLE_CONTENTS
                Revision__Area_ = 0

            Case LawMenuEventType.RevisionToolRangeBody
                Revision__Area_ = 8

            Case LawMenuEventType.RevisionToolRangeDanseo
                Revision__Area_ = 10

            ' An index range treats body text as a hang, so the marks apply at hang level.
            Case LawMenuEventType.RevisionToolRangeIndex

                Revision__Area_ = 0
                If Select__current_No = LawPartType.SINGLE_CONTENTS Then
                    Select__current_No = LawPartType.HANG
                End If

            Case LawMenuEventType.RevisionToolRangeIndexEtc
                Revision__Area_ = 3
            Case LawMenuEventType.RevisionToolRangeIndexEach
                Revision__Area_ = 6

            Case LawMenuEventType.RevisionToolRangeTitleEtc
                Revision__Area_ = 2

            Case LawMenuEventType.RevisionToolUpdateToDeleteDanseo
                Revision__Area_ = 9
            Case LawMenuEventType.RevisionToolUpdateToDeletePost
                Revision__Area_ = 10

        End Select
        ' Only delete and all-revision place marks. Any other event type passed here ends without
        ' changing the document.
        If revisionEventType = LawMenuEventType.RevisionToolUpdateToDelete Then
            'mark that haven't revision yet when it's comes to target and setting area type of revision already
            editHwpController.setDeleteMark(Select__current_No, Revision__Area_)
        ElseIf revisionEventType = LawMenuEventType.RevisionToolUpdateToAllRev Then
            'all mark in target area when it's not positioned yet and setting area tpe of revision already
            editHwpController.setAllRevMark(Select__current_No, Revision__Area_)
        End If
    End Sub

End Class
