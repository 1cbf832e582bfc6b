' Picks the checker for a view type: Body or AD. Any other view type raises ExceptionLaw instead
' of returning a checker.
#Region "Imports"
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
#End Region

Public MustInherit Class CheckTitleFactory

    Public Shared Function CheckTitleUtilCreate(ByVal revCoreData As RevCoreData, LawViewType As LawViewType) As CheckTitleUtil
        Select Case LawViewType
            Case LawViewType.Body
                Return New CheckTitleBody(revCoreData)
            Case LawViewType.AD
                Return New CheckTitleAD(revCoreData)
            Case Else
                Throw New ExceptionLaw("제목검사 : 지원하지 않는 형식입니다.")
        End Select
    End Function

End Class
