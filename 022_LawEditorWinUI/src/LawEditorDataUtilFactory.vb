''' <summary>
''' Picks the data utility for the owner's selected view type. BODY, AD, AT and FM each get their
''' own subclass, and any other type throws ExceptionLaw, so a caller gets either a ready utility or
''' an exception.
''' </summary>
Public MustInherit Class LawEditorDataUtilFactory
    Public Shared Function LawEditorDataUtil(ByVal uBylEditorList As uDockBylOtherList) As LawEditorDataUtil
        Select Case uBylEditorList.SelectLawViewType
            Case FrameWork.Com.LawViewType.BODY
                Return New LawEditorDataUtilBODY(uBylEditorList)
            Case FrameWork.Com.LawViewType.AD
                Return New LawEditorDataUtilAD(uBylEditorList)
            Case FrameWork.Com.LawViewType.AT
                Return New LawEditorDataUtilAT(uBylEditorList)
            Case FrameWork.Com.LawViewType.FM
                Return New LawEditorDataUtilFM(uBylEditorList)
            Case Else
                Throw New FrameWork.Com.ExceptionLaw("법령 에디터 유틸 : 지원하지 않는 형식입니다.")
        End Select
    End Function
End Class
