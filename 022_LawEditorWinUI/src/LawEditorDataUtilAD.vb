''' <summary>
''' Handles the AD view type with base behaviour and an empty pre-load hook.
''' </summary>
Public Class LawEditorDataUtilAD
    Inherits LawEditorDataBase
    Public Sub New(ByVal LawEditorMain As uDockBylOtherList)
        MyBase.New(LawEditorMain, FrameWork.Com.LawViewType.AD)
    End Sub
    Public Overrides Sub LawEditorDataLoadPrev()
    End Sub
End Class
