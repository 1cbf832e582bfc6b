' Serializable item for a tree list. Each entry holds display text, a parent node id, a check
' state, a change state (none, revised, added or deleted), an integer coordinate array, an ID and
' a view key. ToString returns the text, so controls that display objects show it. The constructor
' fills every property at once, and ShallowCopy duplicates an entry.
Imports System.Windows.Forms

<System.Serializable()> Public Class LawTreeListData

    Public Overrides Function ToString() As String
        Return Text
    End Function

    'tree 데이터 셋 
    Private _Text As String
    Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property

    'tree 데이터 셋 
    Private _ParentNodeId As Integer
    Property ParentNodeId() As Integer
        Get
            Return _ParentNodeId
        End Get
        Set(ByVal Value As Integer)
            _ParentNodeId = Value
        End Set
    End Property

    '' tree 데이터 셋 
    Private _checkState As CheckState
    Public Property checkState() As CheckState
        Get
            Return _checkState
        End Get
        Set(ByVal Value As CheckState)
            _checkState = Value
        End Set
    End Property

    '' tree 데이터 셋   'tree 셋
    Private _State As TreeStateType
    Property State() As TreeStateType
        Get
            Return _State
        End Get
        Set(ByVal Value As TreeStateType)
            _State = Value
        End Set
    End Property

    ''scroll POint위한(조항호목 구분값)
    Private _Point As Integer()
    ''' <summary>
    ''' The array is stored by reference, so later changes to the caller's array show here too.
    ''' </summary>
    Property Point() As Integer()
        Get
            Return _Point
        End Get
        Set(ByVal Value As Integer())
            _Point = Value
        End Set
    End Property

    Private _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    Private _ViewKey As String
    Public Property ViewKey() As String
        Get
            Return _ViewKey
        End Get
        Set(ByVal value As String)
            _ViewKey = value
        End Set
    End Property

    ''' <summary>
    ''' Arguments map one-to-one onto properties with no checks, so Nothing or empty values are
    ''' stored exactly as given.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal ParentNodeId As Integer, ByVal checkState As CheckState, ByVal State As TreeStateType, ByVal Point As Integer(), ByVal ID As String, ByVal ViewKey As String)

        Me.Text = Text
        Me.ParentNodeId = ParentNodeId
        Me.checkState = checkState
        Me.State = State
        Me.Point = Point
        Me.ID = ID
        Me.ViewKey = ViewKey

    End Sub

    Public Enum TreeStateType
        None
        Rev
        Add
        Del
    End Enum

    ''' <summary>
    ''' MemberwiseClone copies field values only, so the copy and the original share the same Point
    ''' array; strings are immutable, so only edits to Point elements show up in both.
    ''' </summary>
    Public Function ShallowCopy() As LawTreeListData
        Dim obj As LawTreeListData = DirectCast(MemberwiseClone(), LawTreeListData)
        Return obj
    End Function

End Class
