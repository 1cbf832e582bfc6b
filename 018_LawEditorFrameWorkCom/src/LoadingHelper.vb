Imports DevExpress.XtraEditors
Imports System.Windows.Forms

''' <summary>
''' Shared access point to one loading window for the whole application. Every property below
''' goes through LoadingForm, so even reading one of them creates the form.
''' </summary>
Public Class LoadingHelper
    ''' <summary>
    ''' This field is public, so setting it to Nothing makes the next LoadingForm access build a
    ''' fresh form.
    ''' </summary>
    Public Shared _loadingForm As frmLoading = Nothing

    Public Shared ReadOnly Property LoadingForm As frmLoading
        Get
            If _loadingForm Is Nothing Then
                _loadingForm = New frmLoading
            End If
            Return _loadingForm
        End Get
    End Property

    Private Delegate Sub DgNowLoading(ByVal sTitle As String, ByVal sMsg As String, ByVal bWorkCancel As Boolean, ByVal bFirstShow As Boolean)
    Private Delegate Sub DgProgressBarInitFirst(ByVal nMinimum As Int32, ByVal nMaximum As Int32, ByVal nStep As Int32)
    Private Delegate Sub DgProgressBarInitSecond(ByVal nMinimum As Int32, ByVal nMaximum As Int32, ByVal nStep As Int32)
    Private Delegate Sub DgProgressBarPerformStepFirst(ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStepAddFirst(ByVal EditValue As Integer, ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStep(ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStepAdd(ByVal EditValue As Integer, ByVal sMsg As String)
    Private Delegate Sub DgProgressBarPerformStep2(ByVal EditValue As Integer, ByVal sMsg As String)

    Private Delegate Sub DgLoadingMessageFirst(ByVal sMsg As String)
    Private Delegate Sub DgLoadingMessage(ByVal sTitle As String, ByVal sMsg As String)

    Private Delegate Sub DgLoadingClose()

    Public Shared Event WorkCancel()
    Private Shared Sub OnWorkCancel()
        RaiseEvent WorkCancel()
    End Sub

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
            ' throws to its callers.
            Try
                LoadingForm.Visible = value
            Catch ex As Exception
                UtilLog.DateLog(" !! 로딩바 오류가 남!!")
            End Try
        End Set
    End Property

    Public Shared ReadOnly Property EditValue As Integer
        Get
            ' This reads the second progress bar, not the first. CInt turns a Nothing
            ' EditValue into 0.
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
            ' This is the maximum of the same second bar that EditValue reads.
            Return LoadingForm.ProgressBarSecond.Properties.Maximum
        End Get
    End Property


End Class
