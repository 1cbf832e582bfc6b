''' <summary>
''' Serializable record of one border-fill entry: an Id, four border strings for the left, right,
''' top and bottom edges, and a CellYN flag. Each property is a plain getter and setter over its
''' private field, with no validation or defaults. The strings therefore start as Nothing and CellYN
''' as False until they are set. Because the class is marked Serializable, binary serialization
''' persists the private backing fields directly.
''' </summary>
<System.Serializable()> Public Class LawBorderFill


    Private _Id As String

    Property Id() As String
        Get
            Return _Id
        End Get
        Set(ByVal Value As String)
            _Id = Value
        End Set
    End Property

    Private _LeftBorder As String

    Property LeftBorder() As String
        Get
            Return _LeftBorder
        End Get
        Set(ByVal Value As String)
            _LeftBorder = Value
        End Set
    End Property

    Private _RightBorder As String

    Property RightBorder() As String
        Get
            Return _RightBorder
        End Get
        Set(ByVal Value As String)
            _RightBorder = Value
        End Set
    End Property

    Private _TopBorder As String

    Property TopBorder() As String
        Get
            Return _TopBorder
        End Get
        Set(ByVal Value As String)
            _TopBorder = Value
        End Set
    End Property

    Private _BottomBorder As String

    Property BottomBorder() As String
        Get
            Return _BottomBorder
        End Get
        Set(ByVal Value As String)
            _BottomBorder = Value
        End Set
    End Property

    Private _CellYN As Boolean

    Property CellYN() As Boolean
        Get
            Return _CellYN
        End Get
        Set(ByVal Value As Boolean)
            _CellYN = Value
        End Set
    End Property


End Class
