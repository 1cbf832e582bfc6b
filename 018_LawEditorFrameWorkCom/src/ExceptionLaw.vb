''' <summary>
''' Exception that also logs its message, with itself, via Com.UtilLog.DateLog on construction.
''' </summary>
Public Class ExceptionLaw
    Inherits System.Exception

    Sub New(ByVal Message As String)
        MyBase.New(Message)
        Com.UtilLog.DateLog(Message, Me)
    End Sub

End Class
