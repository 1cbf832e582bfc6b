' Hides or shows further law-editor menu buttons and groups for an AD law view, as a subclass of
' MenuViewBase. The base SetMenuViewLaw calls SetButtonView and then SetGroupView on this class.
' Each override calls the base version first and then applies its own changes by work stage
' (lawWorkDetType) and the bTabeob flag, so its settings win over the base's.
Imports LawEditor.FrameWork.Com

''' <summary>
''' Only the two visibility overrides differ from the base; menu state comes entirely from MVData.
''' </summary>
Public Class MenuViewAD

    Inherits MenuViewBase

    ''' <summary>
    ''' Keeps the shared MenuViewData that every later call reads the menu object and work state
    ''' from, so it must be set before SetMenuView runs.
    ''' </summary>
    Public Sub New(MVData As MenuViewData)
        Me.MVData = MVData
    End Sub


    Friend Overrides Sub SetButtonView()

        MyBase.SetButtonView()

        ' AD_IP, AD_RE and Standard keep the base result; PG_IP hides two more buttons and PG_RE
        ' hides four.
        Select Case MVData.lawWorkDetType
            Case LawWorkDetType.AD_IP, LawWorkDetType.AD_RE

            Case LawWorkDetType.Standard
            Case LawWorkDetType.PG_IP
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawRevisionDocumentMngnt, False)

            Case LawWorkDetType.PG_RE
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_DelegateText, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawRevisionDocumentMngnt, False)
        End Select

        ' These four conversion buttons are hidden for every work stage, after the switch above.
        MVData.MainMenuObj.btnConvertPlanToCou.Visible = False '법령안 변환 (시/군/구)
        MVData.MainMenuObj.btnConvertPlanToAssG.Visible = False '법령안 변환 (의회)
        MVData.MainMenuObj.btnConvertPlanToAssC.Visible = False '법령안 변환 (의회)
        MVData.MainMenuObj.btnConvertPlanToGov.Visible = False '법령안 변환 (정부)


        ' Under bTabeob the hides below apply on top of any stage-specific ones, so a button may
        ' be hidden twice without harm.
        If MVData.bTabeob Then

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawRevisionDocumentMngnt, False)

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewOldCompare, False)

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ConvertPlanToCOU, False) '법령안 변환

            ' LawViewMainLawDataList is read without a Nothing check, so it must be loaded
            ' whenever bTabeob is set. Example: LawRevType FormOriSa shows the batch document
            ' button and hides the AD document button; any other type does the reverse.
            Select Case MVData.workspaceDataList.LawViewMainLawDataList.LawRevType
                Case LawRevType.FormOriSa
                    MVData.MainMenuObj.btnBatchDocCreate.Visible = True
                    MVData.MainMenuObj.btnADDocCreate.Visible = False
                Case Else
                    MVData.MainMenuObj.btnBatchDocCreate.Visible = False
                    MVData.MainMenuObj.btnADDocCreate.Visible = True
            End Select

        End If
    End Sub

    Friend Overrides Sub SetGroupView()
        MyBase.SetGroupView()

        ' AD_RE shows the revision-tool group but hides five of its buttons. Standard keeps what
        ' the base already hid. Every other stage hides the revision tool, and under bTabeob the
        ' AD tool too.
        Select Case MVData.lawWorkDetType
            Case LawWorkDetType.AD_RE
                MVData.MainMenuObj.mnuRevisionTool.Visible = True
                MVData.MainMenuObj.btnForceMoveTo.Visible = False ' 개정이동

                MVData.MainMenuObj.btnUpdateMoveFrom.Visible = False
                MVData.MainMenuObj.btnpdateAllChanges.Visible = False ' 전체갱신
                MVData.MainMenuObj.btnForceExchange.Visible = False
                MVData.MainMenuObj.btnUpdateToAllRev.Visible = False ' 최신내용으로 갱신
                MVData.MainMenuObj.btnUpdateToDelete.Visible = False ' 관련조문 삭제

            Case LawWorkDetType.Standard
            Case Else
                MVData.MainMenuObj.mnuRevisionTool.Visible = False
                If MVData.bTabeob Then
                    MVData.MainMenuObj.mnuADTool.Visible = False
                End If
        End Select
        ' The other-command group follows bTabeob exactly, whatever the stage.
        If MVData.bTabeob Then
            MVData.MainMenuObj.mnuViewOtherCommand.Visible = True
        Else
            MVData.MainMenuObj.mnuViewOtherCommand.Visible = False

        End If
    End Sub

End Class
