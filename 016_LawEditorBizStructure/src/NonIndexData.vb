''' <summary>
''' Serializable pair of a name and a string list; the list starts as Nothing.
''' </summary>
<Serializable>
Public Class NonIndexData
    Public Property IndexNm As String
    Public Property IndexList As List(Of String)
End Class
