' Hides or shows law-editor menu buttons and groups for an ATFM law view, as a MenuViewBase
' subclass. The base SetMenuViewLaw calls SetButtonView and then SetGroupView on it. Both
' overrides first hide the AD tool group, then call the base version, then apply stage-specific
' hides from lawWorkDetType and the bTabeob flag. Because they run after the base, their settings
' take precedence.
Imports LawEditor.FrameWork.Com

''' <summary>
''' Law Menu 영역 ATFM 법령일경우
''' </summary>
Public Class MenuViewATFM

    Inherits MenuViewBase

    ''' <summary>
    ''' Keeps the shared MenuViewData; it must be set before SetMenuView runs, since every override
    ''' reads the menu object from it.
    ''' </summary>
    Public Sub New(MVData As MenuViewData)
        Me.MVData = MVData
    End Sub

    ''' <summary>
    ''' The AD tool group is hidden before the base call; the base SetButtonView leaves that group
    ''' alone, so it stays hidden.
    ''' </summary>
    Friend Overrides Sub SetButtonView()
        MVData.MainMenuObj.mnuADTool.Visible = False

        MyBase.SetButtonView()

        ' Standard keeps the base result. AD stages hide LawInfo and LawMasterSchInfo, PG_IP hides
        ' two buttons and PG_RE hides four; LawMasterSchInfo is hidden for every non-Standard
        ' stage.
        Select Case MVData.lawWorkDetType
            Case LawWorkDetType.Standard
            Case LawWorkDetType.AD_IP, LawWorkDetType.AD_RE
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, False)
            Case LawWorkDetType.PG_IP
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, False)
            Case LawWorkDetType.PG_RE
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.Make_DelegateText, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawInfo, False)
                FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawMasterSchInfo, False)
        End Select


        MVData.MainMenuObj.btnConvertPlanToCou.Visible = False '법령안 변환 (시/군/구)
        MVData.MainMenuObj.btnConvertPlanToAssG.Visible = False '법령안 변환 (의회)
        MVData.MainMenuObj.btnConvertPlanToAssC.Visible = False '법령안 변환 (의회)
        MVData.MainMenuObj.btnConvertPlanToGov.Visible = False '법령안 변환 (정부)


        ' Unlike the AD view, bTabeob leaves the revision-document button alone here. The same
        ' LawRevType test then picks batch or AD document creation, and it needs
        ' LawViewMainLawDataList loaded.
        If MVData.bTabeob Then

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ResearchCheck, False)

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.LawNewOldCompare, False)

            FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.ConvertPlanToCOU, False) '법령안 변환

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

    ''' <summary>
    ''' Hiding the AD tool before the base call means it stays hidden for every stage. The base only
    ''' hides it again for Standard.
    ''' </summary>
    Friend Overrides Sub SetGroupView()
        MVData.MainMenuObj.mnuADTool.Visible = False
        MyBase.SetGroupView()

        ' AD_RE shows the revision tool with five of its buttons hidden; every stage other than
        ' Standard and AD_RE hides the revision tool.
        Select Case MVData.lawWorkDetType
            Case LawWorkDetType.Standard
            Case LawWorkDetType.AD_RE
                MVData.MainMenuObj.mnuRevisionTool.Visible = True
                MVData.MainMenuObj.btnForceMoveTo.Visible = False ' 개정이동

                MVData.MainMenuObj.btnUpdateMoveFrom.Visible = False
                MVData.MainMenuObj.btnpdateAllChanges.Visible = False ' 전체갱신
                MVData.MainMenuObj.btnForceExchange.Visible = False
                MVData.MainMenuObj.btnUpdateToAllRev.Visible = False ' 최신내용으로 갱신
                MVData.MainMenuObj.btnUpdateToDelete.Visible = False ' 관련조문 삭제
            Case LawWorkDetType.PG_IP, LawWorkDetType.PG_RE
                MVData.MainMenuObj.mnuRevisionTool.Visible = False

            Case Else
                MVData.MainMenuObj.mnuRevisionTool.Visible = False
        End Select

        ' Under bTabeob the law-check group is hidden as well, on top of any base setting.
        If MVData.bTabeob Then
            MVData.MainMenuObj.mnuViewOtherCommand.Visible = True
            MVData.MainMenuObj.mnuLawCheck.Visible = False
        Else
            MVData.MainMenuObj.mnuViewOtherCommand.Visible = False
        End If
    End Sub

End Class
