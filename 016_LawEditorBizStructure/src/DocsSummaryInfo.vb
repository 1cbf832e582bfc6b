' Holds document summary text (title, subject, author, date, keywords and comments) plus a
' forbidden-string entry, all as plain serializable values with no validation. Each property
' becomes a child element named after it, except the date: DATE_ carries an XmlElement attribute,
' so it is read and written as DATE.
Imports System.Xml.Serialization
<Serializable()> _
Public Class DocsSummaryInfo
    Private _TITLE As String
    Private _SUBJECT As String
    Private _AUTHOR As String
    Private _DATE_ As String
    Private _KEYWORDS As String
    Private _COMMENTS As String
    ''' <summary>
    ''' The nested ForbiddenStringInfo is serialized as a FORBIDDENSTRING child element; it stays
    ''' Nothing unless assigned, and then the element is left out.
    ''' </summary>
    Private _FORBIDDENSTRING As ForbiddenStringInfo
    Public Sub New()
    End Sub
    Public Property TITLE() As String
        Get
            Return Me._TITLE
        End Get
        Set(ByVal Value As String)
            Me._TITLE = Value
        End Set
    End Property
    Public Property SUBJECT() As String
        Get
            Return Me._SUBJECT
        End Get
        Set(ByVal Value As String)
            Me._SUBJECT = Value
        End Set
    End Property
    Public Property AUTHOR() As String
        Get
            Return Me._AUTHOR
        End Get
        Set(ByVal Value As String)
            Me._AUTHOR = Value
        End Set
    End Property
    ''' <summary>
    ''' The property needs a trailing underscore because Date is a VB keyword; the attribute
    ''' restores the XML element name DATE.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("DATE")> _
    Public Property DATE_() As String
        Get
            Return Me._DATE_
        End Get
        Set(ByVal Value As String)
            Me._DATE_ = Value
        End Set
    End Property
    Public Property KEYWORDS() As String
        Get
            Return Me._KEYWORDS
        End Get
        Set(ByVal Value As String)
            Me._KEYWORDS = Value
        End Set
    End Property
    Public Property COMMENTS() As String
        Get
            Return Me._COMMENTS
        End Get
        Set(ByVal Value As String)
            Me._COMMENTS = Value
        End Set
    End Property
    Public Property FORBIDDENSTRING() As ForbiddenStringInfo
        Get
            Return Me._FORBIDDENSTRING
        End Get
        Set(ByVal Value As ForbiddenStringInfo)
            Me._FORBIDDENSTRING = Value
        End Set
    End Property


End Class
