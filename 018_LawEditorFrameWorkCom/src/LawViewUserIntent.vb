''' <summary>
''' Carries, as a serializable data object, the user's position and intent in a law view: the view
''' type (body by default), index numbers and description, a stdList/stdPara/stdPos triple starting
''' at -1, revision text with a count of characters before it, and four pIndex lists.
''' </summary>
<Serializable()> _
Public Class LawViewUserIntent

    Public Property workViewType As LawViewType = LawViewType.BODY
    Public Property revBeforeCharsCount As Integer
    Public Property revText As String
    Public Property indexNo As Integer = 0
    Public Property indexSubNo As Integer = 0
    Public Property indexDesc As String
    Private _modifiedContextPart As Object
    ''' <summary>
    ''' Plain pass-through to a private Object field, so callers must cast whatever they read back.
    ''' </summary>
    Public Property modifiedContextPart As Object
        Get
            Return Me._modifiedContextPart
        End Get
        Set(value As Object)
            Me._modifiedContextPart = value
        End Set
    End Property
    Public Property stdList As Integer = -1
    Public Property stdPara As Integer = -1
    Public Property stdPos As Integer = -1
    Public Property lawPartType As LawPartType
    Public Property fullContetnsText As String
    Public Property pIndexDescList As New List(Of String)
    Public Property pIndexTypeList As New List(Of LawPartType)
    Public Property pIndexNoList As New List(Of Integer)
    Public Property pIndexSubNoList As New List(Of Integer)
    Public Property isTabeob As Boolean = False

End Class
