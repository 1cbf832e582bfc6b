''' <summary>
''' Handles the BODY view type; its pre-load hook does nothing, and saving is passed straight to the
''' base class.
''' </summary>
Public Class LawEditorDataUtilBODY
    Inherits LawEditorDataBase
    Public Sub New(ByVal LawEditorMain As uDockBylOtherList)
        MyBase.New(LawEditorMain, FrameWork.Com.LawViewType.BODY)
    End Sub
    Public Overrides Sub LawEditorDataLoadPrev()
    End Sub
    Public Overrides Sub LawEditorDataSave()
        MyBase.LawEditorDataSave()
    End Sub

End Class
