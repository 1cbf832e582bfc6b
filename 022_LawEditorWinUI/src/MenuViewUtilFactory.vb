' Builds the menu-view object for a screen: it packs the arguments into one MenuViewData, picks
' the subclass by lawViewType and copies MainDataWorkType onto the result. It only constructs the
' object; setting visibility is left to its own methods.
Imports LawEditor.FrameWork.Com

#Region "MenuViewUtilFactory"
#End Region

Public MustInherit Class MenuViewUtilFactory
    Shared Function MenuViewUtilCreate(ByVal MainMenuObj As uMainMenu,
                                       ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList,
                                       ByVal lawViewType As LawViewType,
                                       ByVal lawWorkDetType As LawWorkDetType,
                                       ByVal bTabeob As Boolean) As MenuViewUtil
        'Menuview의 값에따라 다르게 구성되므로 설정


        Dim MVData As New MenuViewData(MainMenuObj, workspaceDataList, lawViewType, lawWorkDetType, bTabeob)
        Dim resultData As MenuViewUtil
        ' ATFM and FM share MenuViewATFM; any other view type throws ExceptionLaw, so resultData
        ' is always assigned past here.
        Select Case lawViewType
            Case LawEditor.FrameWork.Com.LawViewType.BODY : resultData = New MenuViewBODY(MVData)
                Exit Select
            Case LawEditor.FrameWork.Com.LawViewType.AD : resultData = New MenuViewAD(MVData)
                Exit Select
            Case LawEditor.FrameWork.Com.LawViewType.ATFM, LawEditor.FrameWork.Com.LawViewType.FM : resultData = New MenuViewATFM(MVData)
                Exit Select
            Case Else
                Throw New LawEditor.FrameWork.Com.ExceptionLaw("작업화면별 메뉴 설정 : 지원하지 않는 형식입니다.")
        End Select
        ' When workspaceDataList was Nothing this copies the default value.
        resultData.MainDataWorkType = MVData.MainDataWorkType
        Return resultData
    End Function

End Class
