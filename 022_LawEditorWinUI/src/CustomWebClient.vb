' WebClient that gives each request a settable timeout (default 2000 ms) and a fixed User-Agent
' header.
Imports System.Net

Public Class CustomWebClient
    Inherits WebClient
    Public Property TimeOut As Integer = 2000

    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest
        Dim request As HttpWebRequest = CType(MyBase.GetWebRequest(address), HttpWebRequest)

        ' Set on every request, so a changed TimeOut applies to the next download.
        request.Timeout = Me.TimeOut '.. in milliseconds
        request.UserAgent = "MyVBNetClient/1.0"
        Return request
    End Function
End Class
