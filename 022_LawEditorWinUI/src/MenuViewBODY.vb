' Sets which main-menu buttons and menu groups are visible for the view the factory builds for
' LawViewType.BODY. Both overrides run the base version first and then change only the controls
' this view cares about, so these settings win over the base ones. Every choice comes from MVData:
' bTabeob, lawWorkDetType, and the workspace's LawMainDataType, LawRevType, LawType and
' LawContentPlanType.
Imports LawEditor.FrameWork.Com

Public Class MenuViewBODY
    Inherits MenuViewBase

    ''' <summary>
    ''' MVData is inherited from MenuViewBase, and the factory passes the MenuViewData it builds.
    ''' </summary>
    Public Sub New(ByVal MVData As MenuViewData)
        Me.MVData = MVData
    End Sub

    ''' <summary>
    ''' 화면에 따른 Main Menu 각 버튼들의 활성화를 조절 한다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub SetButtonView()
        Call MyBase.SetButtonView()
        ' With bTabeob this branch reads workspaceDataList and its LawViewMainLawDataList, so both
        ' must be set; without it, the only change here is passing True to FindBtnVisible for the
        ' two AD buttons.
        If MVData.bTabeob Then '표 버튼 경우

            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnInsertTable, False)
            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnUnionColumns, False)
            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnPreView, False)
            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnAdDivisionOrganMerge, False)
            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnadOldDataSend, False)

            '법령 데이터(본문) 법령 초기화 배치일때---------------------------------------------------------
            If MVData.workspaceDataList.LawMainDataType = LawMainDataWorkType.법령초기배치 Then
                MVData.MainMenuObj.btnBatchDocCreate.Visible = False
                MVData.MainMenuObj.btnADDocCreate.Visible = False
            Else
                If MVData.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.일괄처리 Then
                    MVData.MainMenuObj.btnBatchDocCreate.Visible = True
                    MVData.MainMenuObj.btnADDocCreate.Visible = False
                Else
                    MVData.MainMenuObj.btnBatchDocCreate.Visible = False
                    MVData.MainMenuObj.btnADDocCreate.Visible = True
                End If
            End If
            '--------------------------------------------------------

        Else '표가 아닐때

            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnAdDivisionOrganMerge, True)
            Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnadOldDataSend, True)

        End If


        '표와 기타사항은 법령구분 거버닌스 경우 항상 안보인다.(현재 둘다 표만지원됨)
        MVData.MainMenuObj.btnConvertPlanToCou.Visible = False
        MVData.MainMenuObj.btnConvertPlanToAssC.Visible = False
        MVData.MainMenuObj.btnConvertPlanToAssG.Visible = False
        MVData.MainMenuObj.btnConvertPlanToGov.Visible = False

        ' All four convert buttons were just set hidden, so each case only turns some on. For 표
        ' with a 법률 in TEXT mode, CPConcorT leaves Gov hidden, CPMinistries leaves Cou,
        ' Cabinet_Office leaves AssG and CPAssembly leaves AssC; any other plan type, law type or
        ' data mode keeps all four hidden.
        Select Case MVData.lawWorkDetType
            '20110422 표 경로 변환 처리
            Case LawWorkDetType.표
                ' And, not AndAlso, evaluates both sides, so LawViewMainLawDataList is read even
                ' when the data mode is not TEXT.
                If MVData.workspaceDataList.LawViewMainLawDataList.LawType = LawType.법률 And MVData.workspaceDataList.LawMainDataType = LawMainDataWorkType.TEXT Then
                    Select Case MVData.workspaceDataList.LawViewMainLawDataList.LawContentPlanType

                        Case LawContentPlanType.CPConcorT
                            MVData.MainMenuObj.btnConvertPlanToAssC.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToAssG.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToCou.Visible = True
                        Case LawContentPlanType.CPMinistries
                            MVData.MainMenuObj.btnConvertPlanToAssC.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToAssG.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToGov.Visible = True
                        Case LawContentPlanType.Cabinet_Office
                            MVData.MainMenuObj.btnConvertPlanToGov.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToAssC.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToCou.Visible = True
                        Case LawContentPlanType.CPAssembly
                            MVData.MainMenuObj.btnConvertPlanToGov.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToAssG.Visible = True
                            MVData.MainMenuObj.btnConvertPlanToCou.Visible = True
                    End Select
                End If

            Case LawWorkDetType.조문, LawWorkDetType.부칙
                ' For 조문 and 부칙 these three controls change only with bTabeob; otherwise the
                ' earlier settings stand.
                If MVData.bTabeob Then
                    Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnUnionColumns, False)
                    Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADSamechangeAnc, False)
                    MVData.MainMenuObj.mnuViewAncDoc.Visible = False
                End If

            Case LawWorkDetType.별표
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADSamechangeAnc, False)
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADcutAnc, False)
                ' FindBtnVisible gets False for btnADanc unless LawRevType is 제개정문.
                If MVData.workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.제개정문 Then Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADanc, False)

            ' Same 제개정문 rule for btnADanc as 별표, plus False for five more buttons.
            Case LawWorkDetType.화면전환
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnOldNewVersion, False)
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnAdDivisionOrganMerge, False)
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADcutAnc, False)
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnListAppend, False)
                Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADSamechangeAnc, False)
                If MVData.workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.제개정문 Then Call FindBtnVisible(MVData.MainMenuObj, LawMenuEventType.btnADanc, False)

        End Select
    End Sub

    ''' <summary>
    ''' Main Menu Group 영역의 화면에 따른 Visible을 조절한다.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub SetGroupView()
        Call MyBase.SetGroupView()

        Select Case MVData.lawWorkDetType
            ' The later 제개정문 check sets mnuRevisionTool True again, so for 조문 it ends True
            ' whatever LawRevType is, while mnuADTool ends False.
            Case LawWorkDetType.조문
                MVData.MainMenuObj.mnuRevisionTool.Visible = True
                MVData.MainMenuObj.btnForceMoveTo.Visible = True
                MVData.MainMenuObj.btnUpdateMoveFrom.Visible = True
                MVData.MainMenuObj.btnpdateAllChanges.Visible = True  '개정사항생성
                MVData.MainMenuObj.btnpdateAllChanges.Visible = True  '개정사항반영
                MVData.MainMenuObj.btnForceExchange.Visible = True  '개정사항동기화


                MVData.MainMenuObj.btnUpdateToAllRev.Visible = True   '개정사항일괄
                MVData.MainMenuObj.btnUpdateToDelete.Visible = True   '개정사항삭제
                MVData.MainMenuObj.mnuADTool.Visible = False
                If MVData.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.제개정문 Then MVData.MainMenuObj.mnuRevisionTool.Visible = True

            ' 표 keeps the group values the base method set.
            Case LawWorkDetType.표

            Case Else
                Me.MVData.MainMenuObj.mnuRevisionTool.Visible = False
                Me.MVData.MainMenuObj.mnuADTool.Visible = False
                ' mnuRevisionProcess is hidden only for 별표 with bTabeob.
                If MVData.bTabeob And MVData.lawWorkDetType = LawWorkDetType.별표 Then
                    Me.MVData.MainMenuObj.mnuRevisionProcess.Visible = False
                End If
        End Select
        ' Runs for every work type. With bTabeob, btnADDocCreate is made visible whatever
        ' LawMainDataType or LawRevType is, unlike SetButtonView, so its final state depends on
        ' which method runs later.
        If MVData.bTabeob Then
            Me.MVData.MainMenuObj.mnuViewOtherCommand.Visible = True   '기타사항

            MVData.MainMenuObj.btnADDocCreate.Visible = True   '기타사항(개정본문 전환)
            If MVData.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.일괄처리 Then
                Me.MVData.MainMenuObj.mnuViewOtherCommand.Text = "개정본문에 반영"
                Me.MVData.MainMenuObj.btnADDocCreate.Text = "개정본문에 반영"
            End If
        Else
            ' Without bTabeob only this group is hidden; button visibility and Text values are
            ' left as they are.
            Me.MVData.MainMenuObj.mnuViewOtherCommand.Visible = False  '기타사항
        End If

    End Sub

End Class
