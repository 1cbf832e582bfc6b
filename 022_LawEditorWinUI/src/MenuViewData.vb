' Holds the inputs one menu-view object needs: the menu control, the workspace data and the view
' flags the factory receives, all settable afterwards.
Imports LawEditor.FrameWork.Com

#Region "MenuViewData"
#End Region

Public Class MenuViewData

    Public Property MainMenuObj As uMainMenu

    Public Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList
    Public Property lawViewType As LawViewType
    Public Property lawWorkDetType As LawWorkDetType
    Public Property bTabeob As Boolean
    Public Property MainDataWorkType As LawMainDataWorkType

    Public Sub New(ByVal MainMenuObj As uMainMenu, ByVal innn_wspc As LawEditor.Biz.Structure.View.LawViewMainList, ByVal lawViewType As LawViewType, ByVal lawWorkDetType As LawWorkDetType, ByVal bTabeob As Boolean)
        Me.MainMenuObj = MainMenuObj
        Me.workspaceDataList = innn_wspc
        Me.lawViewType = lawViewType
        Me.lawWorkDetType = lawWorkDetType
        Me.bTabeob = bTabeob
        ' With a Nothing workspace, MainDataWorkType keeps its default enum value.
        If (Not innn_wspc Is Nothing) Then Me.MainDataWorkType = innn_wspc.LawMainDataType
    End Sub
End Class
