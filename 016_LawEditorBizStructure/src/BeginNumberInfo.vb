' Holds the starting numbers for the page, footnote, endnote, picture, table and equation
' counters, plus a total page value, each kept as a string. Every property is marked as an XML
' attribute of the same name, so XmlSerializer writes them all as attributes on one element rather
' than as child elements. Values are stored and returned unchanged, with no parsing or range
' checks.
Imports System.Xml.Serialization
<Serializable()> _
Public Class BeginNumberInfo
    ''' <summary>
    ''' The backing fields stay Nothing until they are set, and XmlSerializer leaves out an
    ''' attribute whose value is null, so an unset counter produces no attribute.
    ''' </summary>
    Private _Page As String
    Private _Footnote As String
    Private _Endnote As String
    Private _Picture As String
    Private _Table As String
    Private _Equation As String
    Private _TotalPage As String
    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor to create the object while
    ''' reading.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Xml.Serialization.XmlAttribute("Page")> _
        Public Property Page() As String
        Get
            Return Me._Page
        End Get
        Set(ByVal value As String)
            Me._Page = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Footnote")> _
        Public Property Footnote() As String
        Get
            Return Me._Footnote
        End Get
        Set(ByVal value As String)
            Me._Footnote = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Endnote")> _
        Public Property Endnote() As String
        Get
            Return Me._Endnote
        End Get
        Set(ByVal value As String)
            Me._Endnote = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Picture")> _
        Public Property Picture() As String
        Get
            Return Me._Picture
        End Get
        Set(ByVal value As String)
            Me._Picture = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Table")> _
    Public Property Table() As String
        Get
            Return Me._Table
        End Get
        Set(ByVal value As String)
            Me._Table = value
        End Set
    End Property
    <System.Xml.Serialization.XmlAttribute("Equation")> _
    Public Property Equation() As String
        Get
            Return Me._Equation
        End Get
        Set(ByVal value As String)
            Me._Equation = value
        End Set
    End Property
    ''' <summary>
    ''' TotalPage is stored as text like the other counters, and nothing here checks it against
    ''' Page.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("TotalPage")> _
    Public Property TotalPage() As String
        Get
            Return Me._TotalPage
        End Get
        Set(ByVal value As String)
            Me._TotalPage = value
        End Set
    End Property

End Class
