Public Class LawEditorDataUtilFM
    Inherits LawEditorDataBase

    Public Sub New(ByVal LawEditorMain As uDockBylOtherList)
        MyBase.New(LawEditorMain, FrameWork.Com.LawViewType.FM)
    End Sub

    ''' <summary>
    ''' Unlike AT, refreshes the prev/next buttons after a plain load.
    ''' </summary>
    Public Overrides Sub LawEditorDataLoad(isNew As Boolean)
        MyBase.LawEditorDataLoad(isNew)
        Me.SetLawEditorMoveBtn()
    End Sub

    ''' <summary>
    ''' Steps by the move type through the base load, passing isNew on,
    ''' then remembers the key as the last FM key.
    ''' </summary>
    Public Overrides Sub LawEditorDataLoad(ByVal ATFMMoveType As LawEditorDataUtil.ATFMMoveType, ByVal isNew As Boolean)
        MyBase.LawEditorDataLoad(ATFMMoveType, isNew)
        Me.LawViewMainLawData.LawFMLastKey = Me.LawEditorMain.Item(Me.LawViewType, True)
    End Sub
    ''' <summary>
    ''' An empty current key falls back to the last FM key. The result is published to UMainDocList.
    ''' </summary>
    Public Overrides Sub LawEditorDataLoadPrev()
        If Me.LawEditorMain.Item(Me.LawViewType, True) = "" Then Me.LawEditorMain.Item(Me.LawViewType, False) = Me.LawViewMainLawData.LawFMLastKey
        '-----------------------------------------------------------------------
        Me.LawEditorMain.UMainDocList.FM_LawKeyNow = Me.LawEditorMain.Item(Me.LawViewType, False)
    End Sub

End Class
