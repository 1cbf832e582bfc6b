''' <summary>
''' Holds untyped content parts with their AttachPartType; row starts at -1 and m_tbl_id is empty
''' until set.
''' </summary>
Public Class AttachDocumentPart
    Public Property Parts As List(Of Object)

    Public Property ContType As AttachPartType

    Public Property m_tbl_id As String = ""
    Public Property row As Integer = -1

    Public Property PartsTree As LogicalTableTree
End Class
