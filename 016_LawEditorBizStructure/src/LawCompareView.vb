''' <summary>
''' Serializable record describing one span shown in a comparison view. It carries a context label
''' (ContextSe) and view text (sViewCont), plus a start and an end coordinate, each made of list,
''' paragraph and position integers. A second start/end pair of line and position values marks
''' changes, and nPSort holds a sort value. Every property simply reads or writes its private field,
''' and nothing checks that the end follows the start or that values are non-negative, so callers
''' own those rules. Unset integers stay 0, unset strings stay Nothing, and serialization stores the
''' private backing fields.
''' </summary>
<System.Serializable()> Public Class LawCompareView

    ' Property 로 선언 - 2013.08.28 
    Private _ContextSe As String
    Public Property ContextSe() As String
        Get
            Return _ContextSe
        End Get
        Set(ByVal Value As String)
            _ContextSe = Value
        End Set
    End Property

    Private _sViewCont As String
    Public Property sViewCont() As String
        Get
            Return _sViewCont
        End Get
        Set(ByVal Value As String)
            _sViewCont = Value
        End Set
    End Property

    Private _nStartList As Integer
    Public Property nStartList() As Integer
        Get
            Return _nStartList
        End Get
        Set(ByVal Value As Integer)
            _nStartList = Value
        End Set
    End Property

    Private _nStartPara As Integer
    Public Property nStartPara() As Integer
        Get
            Return _nStartPara
        End Get
        Set(ByVal Value As Integer)
            _nStartPara = Value
        End Set
    End Property

    Private _nStartPos As Integer
    Public Property nStartPos() As Integer
        Get
            Return _nStartPos
        End Get
        Set(ByVal Value As Integer)
            _nStartPos = Value
        End Set
    End Property

    Private _nEndList As Integer
    Public Property nEndList() As Integer
        Get
            Return _nEndList
        End Get
        Set(ByVal Value As Integer)
            _nEndList = Value
        End Set
    End Property

    Private _nEndPara As Integer
    Public Property nEndPara() As Integer
        Get
            Return _nEndPara
        End Get
        Set(ByVal Value As Integer)
            _nEndPara = Value
        End Set
    End Property

    Private _nEndPos As Integer
    Public Property nEndPos() As Integer
        Get
            Return _nEndPos
        End Get
        Set(ByVal Value As Integer)
            _nEndPos = Value
        End Set
    End Property
    '' 수정사항 표시위한 좌표추가 @20120903
    Private _nStartIndiLine As Integer
    Public Property nStartIndiLine() As Integer
        Get
            Return _nStartIndiLine
        End Get
        Set(ByVal Value As Integer)
            _nStartIndiLine = Value
        End Set
    End Property

    Private _nStartIndiPos As Integer
    Public Property nStartIndiPos() As Integer
        Get
            Return _nStartIndiPos
        End Get
        Set(ByVal Value As Integer)
            _nStartIndiPos = Value
        End Set
    End Property

    Private _nEndIndiLine As Integer
    Public Property nEndIndiLine() As Integer
        Get
            Return _nEndIndiLine
        End Get
        Set(ByVal Value As Integer)
            _nEndIndiLine = Value
        End Set
    End Property

    Private _nEndIndiPos As Integer
    Public Property nEndIndiPos() As Integer
        Get
            Return _nEndIndiPos
        End Get
        Set(ByVal Value As Integer)
            _nEndIndiPos = Value
        End Set
    End Property

    Private _nPSort As Integer
    Public Property nPSort() As Integer
        Get
            Return _nPSort
        End Get
        Set(ByVal Value As Integer)
            _nPSort = Value
        End Set
    End Property

End Class
