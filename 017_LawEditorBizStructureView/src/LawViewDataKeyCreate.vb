Imports LawEditor.FrameWork.Com

''' <summary>
''' 문서의 항목 키와 순번 생성
''' Hands out the keys and the order numbers of a document's entries. It is saved with the
''' document, so keys stay unique after the file is opened again.
''' </summary>
<Serializable()> _
Public Class LawViewDataKeyCreate

    Private _LastKey As Integer = 0
    Private _LastOrder As New Dictionary(Of LawViewType, Integer)

    ''' <summary>
    ''' A new key on every call: "1", "2", ...
    ''' </summary>
    Public Function GetKey() As String
        _LastKey += 1
        Return _LastKey.ToString()
    End Function

    ''' <summary>
    ''' The next order number of the entries of one kind, counted from 1 for each kind.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal LawViewType As LawViewType) As Integer
        Get
            Dim order As Integer = 0
            _LastOrder.TryGetValue(LawViewType, order)
            _LastOrder(LawViewType) = order + 1
            Return order + 1
        End Get
    End Property

End Class
