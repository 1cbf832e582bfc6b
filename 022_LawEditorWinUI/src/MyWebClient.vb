''' <summary>
''' WebClient variant that sends each request with a settable timeout (default 2000 ms) and no
''' proxy. The container constructor runs the parameterless one, which builds the private component
''' container, and then registers itself with the caller's container. Dispose frees the private
''' container only when disposing is True.
''' </summary>
Public Class MyWebClient
    Inherits System.Net.WebClient

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Public Property TimeOut As Integer = 2000

    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest
        Dim wfr As System.Net.WebRequest = CType(MyBase.GetWebRequest(address), System.Net.HttpWebRequest)
        wfr.Timeout = Me.TimeOut '.. in milliseconds
        ' Clearing Proxy makes requests connect directly and ignore any default proxy.
        wfr.Proxy = Nothing
        Return wfr
    End Function
End Class
