''' <summary>
''' Exception subtype adding no members, so only its parameterless constructor exists.
''' </summary>
Public Class HwpInitException
    Inherits System.Exception

End Class
