Imports System.Threading
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

''' <summary>
''' Runs a piece of work on a thread of its own. With IsThreadWait the caller waits for it while its
''' window keeps painting; the loading dialog's cancel button stops the work.
''' </summary>
Public Class ThreadHelper

    Public Delegate Sub DgWorkFunction()

    Private ReadOnly ownerForm As Form
    Private ReadOnly work As DgWorkFunction
    Private workThread As Thread
    Private workError As Exception
    Private canceled As Boolean

    ''' <summary>True: AnalyzerWorkStart returns only when the work has ended.</summary>
    Public Property IsThreadWait As Boolean

    ''' <summary>True when the work was stopped from the loading dialog, or stopped itself (ExceptionLaw "ExecCancel").</summary>
    Public ReadOnly Property IsWorkCanCel As Boolean
        Get
            Return canceled
        End Get
    End Property

    Public Sub New(ByVal ownerForm As Form, ByVal work As DgWorkFunction)
        Me.ownerForm = ownerForm
        Me.work = work
    End Sub

    Public Sub AnalyzerWorkStart()
        canceled = False
        workError = Nothing
        AddHandler LoadingHelper.WorkCancel, AddressOf OnWorkCancel

        workThread = New Thread(AddressOf RunWork)
        workThread.SetApartmentState(ApartmentState.STA)
        workThread.IsBackground = True
        workThread.Start()

        If IsThreadWait Then
            Dim oldCursor As Cursor = Nothing
            If ownerForm IsNot Nothing Then
                oldCursor = ownerForm.Cursor
                ownerForm.Cursor = Cursors.WaitCursor
            End If
            Do While Not workThread.Join(20)
                Application.DoEvents()
            Loop
            If ownerForm IsNot Nothing Then ownerForm.Cursor = oldCursor
            If workError IsNot Nothing AndAlso Not canceled Then MessageHelper.openMessageBox(RError.ERR0001, workError)
        End If
    End Sub

    Private Sub RunWork()
        Try
            work()
        Catch ex As ThreadAbortException
            Thread.ResetAbort()
        Catch ex As ThreadInterruptedException
        Catch ex As ExceptionLaw When ex.Message = "ExecCancel"
            canceled = True
        Catch ex As Exception
            workError = ex
        Finally
            RemoveHandler LoadingHelper.WorkCancel, AddressOf OnWorkCancel
        End Try
    End Sub

    Private Sub OnWorkCancel()
        canceled = True
        If workThread IsNot Nothing AndAlso workThread.IsAlive Then workThread.Abort()
    End Sub

End Class
