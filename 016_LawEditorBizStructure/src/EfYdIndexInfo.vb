''' <summary>
''' 시행연월별 조문번호
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class EfYdIndexInfo

    ''' <summary>
    ''' 시행연월
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EfYd As String = ""

    ''' <summary>
    ''' 현행 법령
    ''' </summary>
    ''' <remarks></remarks>
    Public Property isDefault As Boolean = False

    ''' <summary>
    ''' 조문번호
    ''' </summary>
    ''' <remarks></remarks>
    Public Property indexList As List(Of String)

End Class
