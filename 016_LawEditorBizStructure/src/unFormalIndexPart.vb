' Defines the XML-serializable shape of an index. A root holds a list of RootIndexType entries,
' each carrying id, typeDesc and key as XML attributes plus a list of SubIndexType items, which
' hold names, two index numbers and a root key string.
Option Explicit On
Imports System.Xml.Serialization

<Serializable()>
<XmlRoot()> _
Public Class LawUnFormalIndex
    Public Property IndexList() As List(Of RootIndexType)
End Class

<Serializable()> _
Public Class RootIndexType
    <XmlAttribute("id")> _
    Public Property ID() As String
    <XmlAttribute("typeDesc")> _
    Public Property typeDesc() As String
    <XmlAttribute("key")> _
    Public Property key() As Integer = 0
    Public Property Items() As System.Collections.Generic.List(Of SubIndexType)
End Class

<Serializable()> _
Public Class SubIndexType
    Public Property Name() As String
    Public Property DisplayName() As String
    Public Property IndexNo() As Integer = 0
    Public Property IndexSubNo() As Integer = 0
    Public Property RootKey() As String
End Class
