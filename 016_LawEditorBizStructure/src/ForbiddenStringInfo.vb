' Pairs a forbidden-string text with an identifier: the text is written as a FORBIDDEN child
' element and the identifier as a lowercase id attribute, so the XML name differs in case from the
' property.
Imports System.Xml.Serialization
<Serializable()> _
Public Class ForbiddenStringInfo
    Private _FORBIDDEN As String
    Private _ID As String
    Public Sub New()
    End Sub

    Public Property FORBIDDEN() As String
        Get
            Return Me._FORBIDDEN
        End Get
        Set(ByVal Value As String)
            Me._FORBIDDEN = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("id")> _
    Public Property ID() As String
        Get
            Return Me._ID
        End Get
        Set(ByVal value As String)
            Me._ID = value
        End Set
    End Property
End Class
