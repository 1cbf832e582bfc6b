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
    Public autoEvent As New System.Threading.AutoResetEvent(False)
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

    ''' <summary>How often the watcher saves the open workspace.</summary>
    Private Const SaveInterval As Integer = 3 * 60 * 1000

    ''' <summary>
    ''' Saves the workspace to the autosave file; the one before it is kept as the backup copy.
    ''' </summary>
    Public Sub Save(ByVal workspaceDataList As LawViewMainList)
        If workspaceDataList Is Nothing Then Return
        If System.IO.File.Exists(LawFilePath) Then System.IO.File.Copy(LawFilePath, LawFilePathBak, True)
        LawViewMainDataFileSave.Save(LawFilePath, workspaceDataList)
        IsFileEx = True
        IsServerExec = workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.IsServerExec
    End Sub

    ''' <summary>
    ''' True when an autosave file (or, failing it, its backup) is left from an abnormal end and
    ''' loads; it is then in workspaceDataList. The file asked to open is never itself recovered.
    ''' </summary>
    Public Function IsRecovery(ByVal requestedFile As String) As Boolean
        For Each path As String In New String() {LawFilePath, LawFilePathBak}
            If System.IO.File.Exists(path) AndAlso Not String.Equals(path, requestedFile, StringComparison.OrdinalIgnoreCase) Then
                Dim loaded As Object = Nothing
                Try
                    LawViewMainDataFileSave.Open(path, loaded)
                Catch ex As Exception
                    UtilLog.DateLog(ex)
                End Try
                workspaceDataList = TryCast(loaded, LawViewMainList)
                If workspaceDataList IsNot Nothing Then
                    _bFileBak_Open = (path = LawFilePathBak)
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies the recovered workspace out of the autosave files, which are removed, and returns the copy's path.
    ''' </summary>
    Public Function Recovery() As String
        Dim recovered As String = String.Format("{0}\Recovery.law3", UtilFolder.GetUserFolder)
        System.IO.File.Copy(If(_bFileBak_Open, LawFilePathBak, LawFilePath), recovered, True)
        Delete()
        Return recovered
    End Function

    ''' <summary>
    ''' The watcher: saves the main window's workspace every SaveInterval while it has changes,
    ''' until WorkStop interrupts it.
    ''' </summary>
    Private Sub SurveillanceStart(ByVal state As Object)
        Dim mainForm As frmMain = CType(state, frmMain)
        Try
            Do
                ' In one-second sleeps: on Mono a thread suspended and resumed (frmMain's change of draft) is not woken by
                ' WorkStop's Interrupt from the sleep it is in, only at the next one.
                For slept As Integer = 0 To SaveInterval - 1 Step 1000
                    System.Threading.Thread.Sleep(1000)
                Next
                If mainForm.IsDisposed Then Exit Do
                If mainForm.workspaceDataList IsNot Nothing AndAlso mainForm.workspaceDataList.LawViewMainLawDataList IsNot Nothing _
                    AndAlso mainForm.workspaceDataList.LawViewMainLawDataList.LawFileModify Then
                    mainForm.Invoke(New Action(Sub()
                                                   If mainForm.workspaceEditorTab IsNot Nothing Then mainForm.workspaceEditorTab.SetEditorDataAllSave()
                                                   Save(mainForm.workspaceDataList)
                                               End Sub))
                End If
            Loop
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

End Class
