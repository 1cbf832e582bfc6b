Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Partial Public Class LawFileException

    Public workspaceDataList As LawViewMainList
    Private HwpStatusChanged As DelegateSaveHwp
    Private Delegate Sub DelegateSaveHwp(ByVal state As FrameWork.Com.HWPWorkType)


    ''' <summary>
    ''' Temporary autosave file in the user folder. Delete removes it together with the backup
    ''' copy.
    ''' </summary>
    Private ReadOnly Property LawFilePath() As String
        Get
            Return String.Format("{0}\TmpLaw.law3", UtilFolder.GetUserFolder)
        End Get
    End Property

    Private ReadOnly Property LawFilePathBak() As String
        Get
            Return String.Format("{0}\TmpLawBak.law3", UtilFolder.GetUserFolder)
        End Get
    End Property

    Public Shared Property IsNewFileEx As Boolean
    Private Property IsFileEx As Boolean
    Private Property IsServerExec As Boolean
    Private frmMain As frmMain
    Public Worker As System.Threading.Thread
    Public autoEvent As System.Threading.AutoResetEvent
    Private _bFileBak_Open As Boolean

    Public Sub WorkStart(ByVal frmMain As frmMain)
        Me.frmMain = frmMain
        ' A background thread, so it does not keep the process alive after the main form
        ' closes.
        Worker = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf SurveillanceStart))
        Worker.Name = "SurveillanceStart"
        Worker.IsBackground = True
        Worker.Start(frmMain)

        ' autoEvent must be created before WorkStart, because the queued item signals it and
        ' WorkStop waits on it.
        System.Threading.ThreadPool.QueueUserWorkItem( _
        New System.Threading.WaitCallback(AddressOf WorkMethod), autoEvent)

    End Sub

    Private Sub WorkMethod(ByVal stateInfo As Object)
        CType(stateInfo, System.Threading.AutoResetEvent).Set()
    End Sub

    Public Sub WorkStop()
        If Not Worker Is Nothing Then
            If Worker.IsAlive Then
                ' Blocks until the queued item has set the event, then interrupts the watcher
                ' and waits for it to finish.
                autoEvent.WaitOne()
                Worker.Interrupt()
                Worker.Join()
            Else
                Return
            End If
        Else
            Return
        End If
        ' Cleared only after a running watcher was stopped.
        Worker = Nothing
    End Sub


    Public Sub Delete()
        System.IO.File.Delete(LawFilePath)
        System.IO.File.Delete(LawFilePathBak)
    End Sub

End Class
