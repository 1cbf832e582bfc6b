Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Timers

''' <summary>
''' Accepts client connections into UserConnectionList. Items queued in ProcessQueue are raised
''' one by one as DataReceived.
''' </summary>
Public Class AsyncMainService

    ' ReceiveEvent 에서 처리 한다.
    Public Delegate Sub DelegateReceiveHandler(ByVal sender As Object, ByVal revMsg As String)
    Public Event DataReceived As DelegateReceiveHandler

    Public ServicePortNo As Integer = 19710

    ' 서비스 포트
    Private ControlSocket As System.Net.Sockets.Socket
    ' 제어 포트
    Private EventThread As Threading.Thread
    ' 수신 Event 처리 Thread
    Private TimerRun As New Timers.Timer
    ' 데이터 요청 타이머
    Private TimerRunFlag As Boolean


    ''' <summary>
    ''' Manual reset, so it stays signalled until the receive loop resets it.
    ''' </summary>
    Public ProcessEvent As New System.Threading.ManualResetEvent(False)
    ' 처리 Event
    Public ProcessQueue As New Queue(Of ProcessInfoType)
    ' 처리 Queue
    ' 사용자 접속 리스트
    Public UserConnectionList As New ArrayList

    Public Sub New()
        ' 설정 타이머
        AddHandler TimerRun.Elapsed, New ElapsedEventHandler(AddressOf RequestData)
        With TimerRun
            ' Fires once per Start and does not run until started.
            .AutoReset = False
            ' 1 * 1000 ms gives a one-second interval.
            .Interval = 1 * 1000
            .Enabled = False
        End With
    End Sub


    ' --------------------------------------------------------------
    ' 중지 요청
    ' --------------------------------------------------------------
    Public Sub StopService()
        ' 서비스 중지
        If ControlSocket IsNot Nothing Then ControlSocket.Close()
        ' 접속 Socket중지
        If EventThread IsNot Nothing Then EventThread.Abort()
        ' Clean Socket Object
        SyncLock UserConnectionList
            For Each ClassSocket As ClassSocket In UserConnectionList
                Try
                    ClassSocket.Close()
                Catch exp As Exception
                End Try
                ' This clears only the loop variable. The list entries are dropped by Clear
                ' below; a Close that throws does not stop the others.
                ClassSocket = Nothing
            Next
            UserConnectionList.Clear()
        End SyncLock

    End Sub

    ' --------------------------------------------------------------
    ' Timer 에 의한 데이터 요청
    ' --------------------------------------------------------------
    Private Sub RequestData(ByVal source As Object, ByVal e As ElapsedEventArgs)
        Dim tmpSocket As ClassSocket = Nothing
    End Sub

    ' --------------------------------------------------------------
    ' The call back invoked when a connection request is received
    ' on the Listening Port.
    ' --------------------------------------------------------------
    Private Sub ControlAcceptComplete(ByVal ar As IAsyncResult)
        ' After ControlSocket is closed, EndAccept and BeginAccept both throw and are
        ' swallowed, which ends the accept chain.
        Try
            ' End the accept and obtain the new Socket object A
            Dim acceptedSocket As Socket = ControlSocket.EndAccept(ar)

            ' Control Socket 처리
            Dim ClassSocket As New ClassSocket(acceptedSocket, Me)
            SyncLock UserConnectionList
                UserConnectionList.Add(ClassSocket)
            End SyncLock
        Catch exp As Exception

        Finally
            ' Begin a new asynchronous accept to obtain the second connection.
            Try
                ' Re-armed in Finally so that a failed accept does not stop later connections.
                ControlSocket.BeginAccept( _
                       New AsyncCallback(AddressOf ControlAcceptComplete), _
                       Nothing)
            Catch exp As Exception
            End Try
        End Try
    End Sub

    Private Sub ControlReceiveThread()
        ' This loop never exits on its own and ends only when its thread is aborted.
        Do
            If ProcessEvent.WaitOne() Then
                ' The event is reset before draining. A signal arriving during the drain then
                ' triggers another pass instead of being lost.
                ProcessEvent.Reset()
                ' Count is read outside the lock, so producers must enqueue under SyncLock
                ' ProcessQueue. DataReceived handlers run on this loop's thread, outside the
                ' lock.
                Do While ProcessQueue.Count <> 0
                    Dim DequeueData As ProcessInfoType = Nothing
                    SyncLock ProcessQueue
                        DequeueData = ProcessQueue.Dequeue
                    End SyncLock
                    ' Caller에 Event전송
                    RaiseEvent DataReceived(DequeueData, DequeueData.ProcessBuffer)
                Loop
            End If
        Loop
    End Sub

    ' --------------------------------------------------------------
    ' 현재 접속한 Client 리스트를 만들어 준다.
    ' --------------------------------------------------------------
    Public Function GetClientList() As StringBuilder
        Dim ResultStringBuilder As New StringBuilder


        Return ResultStringBuilder
    End Function

End Class

#Region "슈퍼클래스 정의"

#End Region

#Region "서브클래스 정의"

''' <summary>A message a client sent, with the connection it came on.</summary>
Public Class ProcessInfoType
    Public ProcessBuffer As String
    Public Client As ClassSocket
End Class

''' <summary>One client connection of the service: what the client sends is queued for the service's receive thread.</summary>
Public Class ClassSocket
    Private ReadOnly clientSocket As Socket
    Private ReadOnly service As AsyncMainService
    Private ReadOnly buffer(4095) As Byte

    Public Sub New(ByVal clientSocket As Socket, ByVal service As AsyncMainService)
        Me.clientSocket = clientSocket
        Me.service = service
        clientSocket.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None, AddressOf ReceiveComplete, Nothing)
    End Sub

    Private Sub ReceiveComplete(ByVal ar As IAsyncResult)
        Try
            Dim count As Integer = clientSocket.EndReceive(ar)
            If count <= 0 Then
                Close()
                Return
            End If
            Dim info As New ProcessInfoType()
            info.ProcessBuffer = Encoding.UTF8.GetString(buffer, 0, count)
            info.Client = Me
            SyncLock service.ProcessQueue
                service.ProcessQueue.Enqueue(info)
            End SyncLock
            service.ProcessEvent.Set()
            clientSocket.BeginReceive(buffer, 0, buffer.Length, SocketFlags.None, AddressOf ReceiveComplete, Nothing)
        Catch ex As Exception
            Close()
        End Try
    End Sub

    Public Sub Close()
        clientSocket.Close()
    End Sub
End Class

#End Region
