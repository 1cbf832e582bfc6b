''' <summary>
''' Serializable property bag with no logic or validation: outside code sets and reads every value,
''' and its integers start at zero.
''' </summary>
<Serializable()> _
Public Class LawIdx
    Public Property IdxNo As Integer
    Public Property IdxType As FrameWork.Com.LawPartType
    Public Property IdxSymbol As String
    Public Property SymbolPrintYN As Boolean
    Public Property IdxEtcCont As String
    Public Property TotCont As String
    Public Property EmptySize As Integer
End Class
