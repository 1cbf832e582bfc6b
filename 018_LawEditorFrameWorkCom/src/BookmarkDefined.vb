''' <summary>
''' Holds one bookmark name constant, HANGMOK_TABLE, inside nested class OBJ_NM_BOOKMARK, with no
''' logic.
''' </summary>
Public Class BookmarkDefined
    '*****************************************************************************************
    ' Bookmark

    Public Class OBJ_NM_BOOKMARK
        Public Const HANGMOK_TABLE As String = "HangTable"
    End Class

End Class
