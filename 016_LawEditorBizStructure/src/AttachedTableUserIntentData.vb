''' <summary>
''' What the 별표/서식 dialogs hand to AttachedTableUserIntent: the note to write into the table
''' document and the document data (GetData strings) it works on.
''' </summary>
Public Class NewAttachedTable
    Public Property Description As String
    Public Property Title As String
    Public Property IsLandscape As Boolean
    Public Property LawTitle As String
End Class

Public Class DelAttachedTable
    Public Property Description As String
    Public Property Data As String
End Class

''' <summary>
''' MoveTableBak writes its results back into OriginData and TargetData.
''' </summary>
Public Class MoveAttachedTable
    Public Property Description As String
    Public Property OriginData As String
    Public Property TargetData As String
End Class

Public Class AllModifyAttachedTable
    Public Property Description As String
    Public Property Data As String
End Class
