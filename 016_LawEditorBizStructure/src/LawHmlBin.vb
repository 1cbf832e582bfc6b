''' <summary>
''' Describes a binary item by numeric id, format, type, encoding and size, through plain get/set
''' properties over private fields. It carries no XML attributes and no Serializable marker, and
''' nothing here checks that Size matches any data.
''' </summary>
Public Class LawHmlBin
    Private _Id As Integer
    Private _Format As String
    Private _Type As String
    Private _Encoding As String
    Private _Size As Integer

    Public Sub New()
    End Sub

    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            Me._Id = value
        End Set
    End Property
    Public Property Format() As String
        Get
            Return Me._Format
        End Get
        Set(ByVal value As String)
            Me._Format = value
        End Set
    End Property
    Public Property Type() As String
        Get
            Return Me._Type
        End Get
        Set(ByVal value As String)
            Me._Type = value
        End Set
    End Property
    Public Property Encoding() As String
        Get
            Return Me._Encoding
        End Get
        Set(ByVal value As String)
            Me._Encoding = value
        End Set
    End Property
    ''' <summary>
    ''' Size is an Integer, so it cannot exceed Int32.MaxValue and reads 0 when unset.
    ''' </summary>
    Public Property Size() As Integer
        Get
            Return Me._Size
        End Get
        Set(ByVal value As Integer)
            Me._Size = value
        End Set
    End Property
End Class
