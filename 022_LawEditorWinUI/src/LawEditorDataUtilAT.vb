Public Class LawEditorDataUtilAT
    Inherits LawEditorDataBase
    Public Sub New(ByVal LawEditorMain As uDockBylOtherList)
        MyBase.New(LawEditorMain, FrameWork.Com.LawViewType.AT)
        Return
    End Sub

    Public Overrides Sub LawEditorDataLoad(isNew As Boolean)
        MyBase.LawEditorDataLoad(isNew)
        Return '현행법령은 위치이동 기능 호출하지 않는다
    End Sub

    ''' <summary>
    ''' Steps to the previous or next document by the move type, passing isNew through. It
    ''' then remembers the resulting key as the last AT key.
    ''' </summary>
    Public Overrides Sub LawEditorDataLoad(ByVal ATFMMoveType As LawEditorDataUtil.ATFMMoveType, ByVal isNew As Boolean)
        MyBase.LawEditorDataLoad(ATFMMoveType, isNew)
        Me.LawViewMainLawData.LawATLastKey = Me.LawEditorMain.Item(Me.LawViewType, True)
        Return
    End Sub
    ''' <summary>
    ''' An empty current key falls back to the last AT key. The result is published to UMainDocList.
    ''' </summary>
    Public Overrides Sub LawEditorDataLoadPrev()
        If Me.LawEditorMain.Item(Me.LawViewType, True) = "" Then Me.LawEditorMain.Item(Me.LawViewType, False) = Me.LawViewMainLawData.LawATLastKey
        '-----------------------------------------------------------------------
        Me.LawEditorMain.UMainDocList.AT_LawKeyNow = Me.LawEditorMain.Item(Me.LawViewType, False)
    End Sub

End Class
