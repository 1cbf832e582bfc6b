' Records a caret location as three strings (list, paragraph and position), each serialized as an
' XML attribute, with no validation or conversion.
Imports System.Collections.Generic
Imports System.Xml.Serialization
<Serializable()> _
Public Class CaretPosInfo
    Private _List As String
    Private _ParaID As String
    Private _Pos As String
    Public Sub New()
    End Sub

    <System.Xml.Serialization.XmlAttribute("List")> _
    Public Property List() As String
        Get
            Return Me._List
        End Get
        Set(ByVal value As String)
            Me._List = value
        End Set
    End Property

    ''' <summary>
    ''' The XML attribute is named Para, not ParaID, so serialized documents must use Para for this
    ''' value to round-trip.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("Para")> _
    Public Property ParaID() As String
        Get
            Return Me._ParaID
        End Get
        Set(ByVal value As String)
            Me._ParaID = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Pos")> _
    Public Property Pos() As String
        Get
            Return Me._Pos
        End Get
        Set(ByVal value As String)
            Me._Pos = value
        End Set
    End Property
End Class
