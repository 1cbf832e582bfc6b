' Gives the program one shared loading form with two progress bars, reached only through static
' members. The LoadingForm getter creates the form on first use and wires its cancel event to the
' shared WorkCancel event. Each public method wraps the matching form method in a delegate and
' hands it to OnFormThread, which uses Invoke when called off the form's thread and a direct call
' otherwise, so worker code can drive progress and messages. Of the properties, only the Visible
' setter goes through OnFormThread; the other accessors read or write the form directly.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms

Public Class LoadingHelper
    ''' <summary>
    ''' Backing field for LoadingForm; it stays Nothing until that getter first runs, and a form
    ''' gets the cancel handler only when that getter creates it.
    ''' </summary>
    Public Shared _loadingForm As frmLoading = Nothing

    Public Shared ReadOnly Property LoadingForm As frmLoading
        Get
            If _loadingForm Is Nothing Then
                _loadingForm = New frmLoading
                AddHandler _loadingForm.WorkCancel, AddressOf OnWorkCancel
            End If
            Return _loadingForm
        End Get
    End Property

    ''' <summary>
    ''' Each delegate type matches the parameter list of one form method, so OnFormThread can pass
    ''' it to Invoke with the arguments in the same order.
    ''' </summary>
    Private Delegate Sub DgNowLoading(ByVal sTitle As String, ByVal sMsg As String, ByVal bWorkCancel As Boolean, ByVal bFirstShow As Boolean)
    Private Delegate Sub DgProgressBarInitFirst(ByVal nMinimum As Int32, ByVal nMaximum As Int32, ByVal nStep As Int32)
    Private Delegate Sub DgProgressBarInitSecond(ByVal nMinimum As Int32, ByVal nMaximum As Int32, ByVal nStep As Int32)
    Private Delegate Sub DgProgressBarPerformStepFirst(ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStepAddFirst(ByVal EditValue As Integer, ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStep(ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStepAdd(ByVal EditValue As Integer, ByVal sMsg As String)
    ''' <summary>
    ''' Step and Step2 differ so that AddressOf LoadingForm.ProgressBarPerformStep binds to the
    ''' message-only overload or to the value-and-message overload of the form method.
    ''' </summary>
    Private Delegate Sub DgProgressBarPerformStep2(ByVal EditValue As Integer, ByVal sMsg As String)

    Private Delegate Sub DgLoadingMessageFirst(ByVal sMsg As String)
    Private Delegate Sub DgLoadingMessage(ByVal sTitle As String, ByVal sMsg As String)

    Private Delegate Sub DgLoadingClose()

    ''' <summary>
    ''' Raised when the form raises its own WorkCancel; handlers run inside that raise call, on
    ''' whatever thread the form raises it.
    ''' </summary>
    Public Shared Event WorkCancel()
    Private Shared Sub OnWorkCancel()
        RaiseEvent WorkCancel()
    End Sub

    ''' <summary>
    ''' Runs one of the loading form's methods on the form's thread: from another thread it is handed
    ''' over through the matching delegate.
    ''' </summary>
    Private Shared Sub OnFormThread(ByVal work As [Delegate], ByVal ParamArray args As Object())
        If LoadingForm.InvokeRequired Then
            LoadingForm.Invoke(work, args)
        Else
            ' Invoke above waits until the form's thread has run the call; this direct path calls
            ' through reflection with the same argument array.
            work.DynamicInvoke(args)
        End If
    End Sub

    Public Shared Sub NowLoading(ByVal sTitle As String, Optional ByVal sMsg As String = "작업을 진행중입니다...", Optional ByVal bWorkCancel As Boolean = False, Optional ByVal bFirstShow As Boolean = False)
        ' The LoadingForm getter is evaluated here on the caller's thread, so a first call from a
        ' worker creates the form on that worker.
        OnFormThread(New DgNowLoading(AddressOf LoadingForm.NowLoading), sTitle, sMsg, bWorkCancel, bFirstShow)
    End Sub

    Public Shared Sub ProgressBarInitFirst(Optional ByVal nMinimum As Int32 = 0, Optional ByVal nMaximum As Int32 = 100, Optional ByVal nStep As Int32 = 10)
        OnFormThread(New DgProgressBarInitFirst(AddressOf LoadingForm.ProgressBarInitFirst), nMinimum, nMaximum, nStep)
    End Sub

    Public Shared Sub ProgressBarInitSecond(Optional ByVal nMinimum As Int32 = 0, Optional ByVal nMaximum As Int32 = 100, Optional ByVal nStep As Int32 = 10)
        OnFormThread(New DgProgressBarInitSecond(AddressOf LoadingForm.ProgressBarInitSecond), nMinimum, nMaximum, nStep)
    End Sub

    Public Shared Sub ProgressBarPerformStepFirst(ByVal sMsg As String)
        OnFormThread(New DgProgressBarPerformStepFirst(AddressOf LoadingForm.ProgressBarPerformStepFirst), sMsg)
    End Sub

    Public Shared Sub ProgressBarPerformStepAddFirst(Optional ByVal EditValue As Integer = 1, Optional ByVal sMsg As String = "")
        OnFormThread(New DgProgressBarPerformStepAddFirst(AddressOf LoadingForm.ProgressBarPerformStepAddFirst), EditValue, sMsg)
    End Sub

    Public Shared Sub ProgressBarPerformStep(Optional ByVal sMsg As String = "")
        OnFormThread(New DgProgressBarPerformStep(AddressOf LoadingForm.ProgressBarPerformStep), sMsg)
    End Sub

    Public Shared Sub ProgressBarPerformStep(ByVal EditValue As Integer, Optional ByVal sMsg As String = "")
        OnFormThread(New DgProgressBarPerformStep2(AddressOf LoadingForm.ProgressBarPerformStep), EditValue, sMsg)
    End Sub

    Public Shared Sub ProgressBarPerformStepAdd(Optional ByVal EditValue As Integer = 1, Optional ByVal sMsg As String = "")
        OnFormThread(New DgProgressBarPerformStepAdd(AddressOf LoadingForm.ProgressBarPerformStepAdd), EditValue, sMsg)
    End Sub

    Public Shared Sub LoadingMessageFirst(ByVal sMsg As String)
        OnFormThread(New DgLoadingMessageFirst(AddressOf LoadingForm.LoadingMessageFirst), sMsg)
    End Sub

    ''' <summary>
    ''' The title comes first here, but the form's LoadingMessage takes the message first.
    ''' </summary>
    Public Shared Sub LoadingMessage(Optional ByVal sTitle As String = "", Optional ByVal sMsg As String = "")
        OnFormThread(New DgLoadingMessage(AddressOf LoadingForm.LoadingMessage), sMsg, sTitle)
    End Sub

    Public Shared Sub LoadingClose()
        ' No arguments follow, so OnFormThread receives an empty ParamArray that matches the
        ' parameterless delegate.
        OnFormThread(New DgLoadingClose(AddressOf LoadingForm.LoadingClose))
    End Sub

    ''' <summary>
    ''' Unlike Visible, both accessors touch the form field on the caller's thread without going
    ''' through OnFormThread.
    ''' </summary>
    Public Shared Property bFirstMsgChange As Boolean
        Get
            Return LoadingForm.bFirstMsgChange
        End Get
        Set(value As Boolean)
            LoadingForm.bFirstMsgChange = value
        End Set
    End Property

    Public Shared Property Visible As Boolean
        Get
            Return LoadingForm.Visible
        End Get

        Set(ByVal value As Boolean)
            ' Errors while showing or hiding are logged and swallowed, so this setter never
            ' throws to its callers. A worker's message box hides the form on the form's thread.
            Try
                OnFormThread(New MethodInvoker(Sub() LoadingForm.Visible = value))
            Catch ex As Exception
                UtilLog.DateLog(" !! 로딩바 오류가 남!!")
            End Try
        End Set
    End Property

    Public Shared ReadOnly Property EditValue As Integer
        Get
            ' Reads the second progress bar directly; an EditValue of Nothing converts to 0
            ' through CInt.
            Return CInt(LoadingForm.ProgressBarSecond.EditValue)
        End Get
    End Property

    Public Shared ReadOnly Property bFirstShow As Integer
        Get
            Return CInt(LoadingForm.bFirstShow)
        End Get
    End Property

    Public Shared ReadOnly Property Maximum As Integer
        Get
            ' Only the second bar's maximum is exposed, the same bar that EditValue reads.
            Return LoadingForm.ProgressBarSecond.Properties.Maximum
        End Get
    End Property


End Class
