''' <summary>
''' Root of the HWPML document model: XmlRootAttribute names the root element HWPML, so
''' XmlSerializer can read and write a whole document through this type. HEAD, BODY and TAIL hold
''' the three top-level sections as child elements. Style, SubVersion and Version are root
''' attributes stored as unchanged strings. The constructor creates nothing, so every section is
''' Nothing until it is assigned or filled in by deserialization.
''' </summary>
<Serializable()> _
<System.Xml.Serialization.XmlRootAttribute("HWPML")> _
Public Class Hwpml
    Inherits Object
    Private _HEAD As HEADInfo
    Private _BODY As BodyInfo
    Private _TAIL As Tail
    Private _Style As String
    Private _SubVersion As String
    Private _Version As String
    ''' <summary>
    ''' XmlSerializer uses this empty public constructor to create the root object during
    ''' deserialization.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Property HEAD() As HEADInfo
        Get
            Return Me._HEAD
        End Get
        Set(ByVal value As HEADInfo)
            Me._HEAD = value
        End Set
    End Property
    Public Property BODY() As BodyInfo
        Get
            Return Me._BODY
        End Get
        Set(ByVal value As BodyInfo)
            Me._BODY = value
        End Set
    End Property
    Public Property TAIL() As Tail
        Get
            Return Me._TAIL
        End Get
        Set(ByVal value As Tail)
            Me._TAIL = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttribute("Style")> _
    Public Property Style() As String
        Get
            Return Me._Style
        End Get
        Set(ByVal value As String)
            Me._Style = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("SubVersion")> _
    Public Property SubVersion() As String
        Get
            Return Me._SubVersion
        End Get
        Set(ByVal value As String)
            Me._SubVersion = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Version")> _
    Public Property Version() As String
        Get
            Return Me._Version
        End Get
        Set(ByVal value As String)
            Me._Version = value
        End Set
    End Property
End Class
