' Shows a top-most progress window centred over a main form, with two progress bars, title and
' message labels, and an optional cancel button. A caller sets MainForm and calls NowLoading,
' which hooks the Move, Activated and Deactivate events of the main form and of the active form,
' then shows the window. The caller reports progress through the ProgressBar and LoadingMessage
' methods. LoadingClose then fills the bars, hides the window and unhooks the events. The first
' bar and its label appear only while bFirstShow is True, and IFrmMain requests are handed on to
' MainForm when it implements that interface.
Option Explicit On
Imports DevExpress.Utils
Public Class frmLoading
    Implements IFrmMain
    ''' <summary>
    ''' Raised by OnthreasholdReached when the cancel button is clicked; handlers run only after its
    ''' one-second pause.
    ''' </summary>
    Event WorkCancel As EventHandler
    ''' <summary>
    ''' Must be set before NowLoading, which otherwise returns without showing anything;
    ''' AdjustLocation reads its size and location.
    ''' </summary>
    Public MainForm As Form
    ''' <summary>
    ''' The form that was active when NowLoading ran; it gets the wait cursor and the same TopMost
    ''' handlers, and LoadingClose restores its cursor and unhooks them.
    ''' </summary>
    Private ActFrm As Form
    Public IsView As Boolean = False
    ''' <summary>
    ''' Set by NowLoading; when True, LoadingClose leaves the bars where they stopped instead of
    ''' filling them to their maximum.
    ''' </summary>
    Private bWorkCancel As Boolean = False
    Protected Overridable Sub OnthreasholdReached(e As EventArgs)
        ' Blocks the calling thread, here the UI thread from the button click, for one second
        ' before any handler runs.
        System.Threading.Thread.Sleep(1000)
        RaiseEvent WorkCancel(Me, e)
    End Sub

    Private _bFirstShow As Boolean = False
    Public Property bFirstShow() As Boolean
        Get
            Return _bFirstShow
        End Get
        Set(ByVal value As Boolean)
            _bFirstShow = value
            ' Assigning the property also shows or hides the first bar and resizes the window, so
            ' it is more than a field write.
            Me.LoadingFirstShow(_bFirstShow)
        End Set
    End Property
    ''' <summary>
    ''' When False, LoadingMessageFirst ignores new text and the first label keeps what it has.
    ''' </summary>
    Public bFirstMsgChange As Boolean = True
    Public Sub New()
        InitializeComponent()
        Me.ShowInTaskbar = False
        Me.TopMost = True
        ' Manual placement lets AdjustLocation put the window over MainForm instead of Windows
        ' choosing a position.
        Me.StartPosition = FormStartPosition.Manual
        Me.Visible = False
        Me.ProgressBarFirst.Properties.StartColor = Color.FromArgb(45, 152, 181)
        Me.ProgressBarFirst.Properties.EndColor = Color.FromArgb(45, 152, 181)
        Me.ProgressBarSecond.Properties.StartColor = Color.FromArgb(182, 238, 255)
        Me.ProgressBarSecond.Properties.EndColor = Color.FromArgb(182, 238, 255)
    End Sub

    Private Sub LoadingFirstShow(ByVal bFirst As Boolean)

        Me.lblTitleFirst.Visible = bFirst
        Me.ProgressBarFirst.Visible = bFirst
        If bFirst = False Then
            ' The height ends 60 pixels below the top of the lowest visible bar, so hiding the
            ' first bar shrinks the window down to the second bar.
            Me.Height = Me.ProgressBarSecond.Top + 60
        Else
            Me.Height = Me.ProgressBarFirst.Top + 60
        End If
        Me.ProgressBarSecond.Refresh()
        Me.Refresh()
    End Sub
    Public Sub LoadingClose()
        If Me.MainForm Is Nothing = False Then
            RemoveHandler Me.MainForm.Move, AddressOf Me.MainForm_Move
            ' A cancelled job keeps its partial progress; otherwise both bars jump to full and are
            ' painted before the short pause, so the finished state is briefly visible.
            If bWorkCancel = False Then
                Me.ProgressBarSecond.EditValue = Me.ProgressBarSecond.Properties.Maximum
                Me.ProgressBarFirst.EditValue = ProgressBarFirst.Properties.Maximum
                Me.ProgressBarSecond.Refresh()
                Me.ProgressBarFirst.Refresh()
            End If
            System.Threading.Thread.Sleep(100)
            Me.IsView = False
            Me.Visible = Me.IsView
            Me.MainForm.Cursor = System.Windows.Forms.Cursors.Default
            RemoveHandler Me.MainForm.Move, AddressOf Me.MainForm_Move
            RemoveHandler Me.MainForm.Deactivate, AddressOf Me.frmMain_Deactivate
            RemoveHandler Me.MainForm.Activated, AddressOf Me.frmMain_Activated
        End If
        ' Runs even without a MainForm, so the window is hidden and its labels are cleared in
        ' every case.
        Me.IsView = False
        Me.Visible = Me.IsView
        Me.lblMessageSecond.Text = ""
        Me.lblTitleFirst.Text = ""
        If ActFrm Is Nothing = False Then
            RemoveHandler ActFrm.Deactivate, AddressOf Me.frmMain_Deactivate
            RemoveHandler ActFrm.Activated, AddressOf Me.frmMain_Activated
            ActFrm.Cursor = Cursors.Default
        End If
    End Sub

    Public Sub NowLoading(ByVal sTitle As String, _
                          Optional ByVal sMsg As String = "작업을 진행중입니다...", _
                          Optional ByVal bWorkCancel As Boolean = False, _
                          Optional ByVal bFirstShow As Boolean = False)
        Me.lblTitleSecond.Text = ""
        Me.lblMessageSecond.Text = ""
        Me.bWorkCancel = bWorkCancel
        ' Without MainForm nothing is hooked and the window stays hidden, although the labels and
        ' the cancel flag have already been reset.
        If Me.MainForm Is Nothing Then
            Exit Sub
        End If
        ' Removing before adding keeps a single subscription per event when NowLoading is called
        ' again without LoadingClose in between.
        RemoveHandler Me.MainForm.Move, AddressOf Me.MainForm_Move
        AddHandler Me.MainForm.Move, AddressOf Me.MainForm_Move
        RemoveHandler Me.MainForm.Deactivate, AddressOf Me.frmMain_Deactivate
        AddHandler Me.MainForm.Deactivate, AddressOf Me.frmMain_Deactivate
        RemoveHandler Me.MainForm.Activated, AddressOf Me.frmMain_Activated
        AddHandler Me.MainForm.Activated, AddressOf Me.frmMain_Activated
        Me.ActFrm = Form.ActiveForm
        If Me.ActFrm Is Nothing = False Then
            RemoveHandler Me.ActFrm.Deactivate, AddressOf Me.frmMain_Deactivate
            AddHandler Me.ActFrm.Deactivate, AddressOf Me.frmMain_Deactivate
            RemoveHandler Me.ActFrm.Activated, AddressOf Me.frmMain_Activated
            AddHandler Me.ActFrm.Activated, AddressOf Me.frmMain_Activated
            Me.ActFrm.Cursor = Cursors.WaitCursor
        End If
        Me.MainForm.Cursor = Cursors.WaitCursor
        AdjustLocation()

        ' The first bar gets a minimum of 10 and a step of 10, while the second uses the defaults
        ' of 0 to 100 in steps of 10.
        ProgressBarInitFirst(10, 100, 10)
        ' ProgressBarInitSecond reads bFirstShow before the new value is assigned below, so its
        ' one-unit bump of the first bar follows the previous call's setting.
        ProgressBarInitSecond()
        ' For that one title the cancel button is always shown; for any other title it depends on
        ' LawEditorProgramInfo.isPossibletoUseThread.
        If (sTitle <> "조문내용 검색") Then
            If LawEditorProgramInfo.isPossibletoUseThread Then
                btnWorkCancel.Visible = True
            Else
                btnWorkCancel.Visible = False
            End If
        Else
            btnWorkCancel.Visible = True
        End If

        LoadingMessage(sMsg, sTitle)
        Me.Refresh()
        Me.bFirstShow = bFirstShow
        Me.IsView = True
        Me.Visible = Me.IsView
        Me.BringToFront()
        Me.Refresh()
        Me.Focus()
    End Sub
    Public Sub LoadingMessage(ByVal sMsg As String, Optional ByVal sTitle As String = "")
        Me.lblMessageSecond.Text = sMsg
        Me.lblMessageSecond.Refresh()
        ' A blank title leaves the current title text in place; NowLoading clears it beforehand.
        If sTitle.Trim <> "" Then
            Me.lblTitleSecond.Text = String.Format("{0}", sTitle)
            Me.lblTitleSecond.Refresh()
        End If

    End Sub
    Public Sub LoadingMessageFirst(ByVal sMsg As String)
        If bFirstMsgChange = False Then
            Exit Sub
        End If
        Me.lblTitleFirst.Text = sMsg
        Me.lblTitleFirst.Refresh()
    End Sub
    Public Sub ProgressBarInitFirst(Optional ByVal nMinimum As Integer = 0, Optional ByVal nMaximum As Integer = 100, Optional ByVal nStep As Integer = 10)
        Me.ProgressBarFirst.Properties.Minimum = nMinimum
        Me.ProgressBarFirst.Properties.Maximum = nMaximum
        Me.ProgressBarFirst.Properties.Step = nStep
        Me.ProgressBarFirst.Properties.PercentView = True
        Me.ProgressBarFirst.EditValue = 0
    End Sub
    Public Sub ProgressBarInitSecond(Optional ByVal nMinimum As Integer = 0, Optional ByVal nMaximum As Integer = 100, Optional ByVal nStep As Integer = 10)
        Me.ProgressBarSecond.Properties.Minimum = nMinimum
        Me.ProgressBarSecond.Properties.Maximum = nMaximum
        Me.ProgressBarSecond.Properties.Step = nStep
        Me.ProgressBarSecond.Properties.PercentView = True
        Me.ProgressBarSecond.EditValue = 0

        ' While the first bar is showing, each reset of the second bar adds one unit to the first.
        If bFirstShow Then
            ProgressBarPerformStepAddFirst(1)
        End If

    End Sub
    ''' <summary>
    ''' When the first bar is shown, steps it by its Step and updates its label; otherwise the step
    ''' and message go to the second bar.
    ''' </summary>
    Public Sub ProgressBarPerformStepFirst(ByVal sMsg As String)
        If Me.bFirstShow Then
            Dim smessage As String
            smessage = sMsg
            Me.ProgressBarFirst.PerformStep()
            Me.ProgressBarFirst.Update()
            If smessage.Trim <> "" Then
                LoadingMessageFirst(smessage)
            End If
        Else
            ProgressBarPerformStep(sMsg)
        End If
    End Sub
    Public Sub ProgressBarPerformStepAddFirst(Optional ByVal EditValue As Integer = 1, Optional ByVal sMsg As String = "")
        ' Adds EditValue directly, independent of Step; a call with 1 moves the first bar from 10
        ' to 11.
        Me.ProgressBarFirst.EditValue += EditValue
        Me.ProgressBarFirst.Update()
        If sMsg.Trim <> "" Then
            LoadingMessageFirst(sMsg)
        End If

    End Sub
    Public Sub ProgressBarPerformStep(Optional ByVal sMsg As String = "")
        ' Adds the bar's Step; after ProgressBarInitSecond, three calls move it from 0 to 30 of
        ' 100, shown as 30%.
        Me.ProgressBarSecond.PerformStep()
        Me.ProgressBarSecond.Update()
        If sMsg.Trim <> "" Then
            LoadingMessage(sMsg)
        End If
    End Sub
    Public Sub ProgressBarPerformStep(ByVal EditValue As Integer, Optional ByVal sMsg As String = "")
        ' Sets an absolute value rather than adding to it, and repaints the whole window
        ' afterwards.
        Me.ProgressBarSecond.EditValue = EditValue
        Me.ProgressBarSecond.Update()
        If sMsg.Trim <> "" Then
            LoadingMessage(sMsg)
        End If
        Me.Refresh()
    End Sub
    Public Sub ProgressBarPerformStepAdd(Optional ByVal EditValue As Integer = 1, Optional ByVal sMsg As String = "")
        ' Adds EditValue regardless of Step; starting from 0, a call with 25 gives 25.
        Me.ProgressBarSecond.EditValue += EditValue
        Me.ProgressBarSecond.Update()
        If sMsg.Trim <> "" Then
            LoadingMessage(sMsg)
        End If
    End Sub
    Private Sub MainForm_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub MainForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub MainForm_Move(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjustLocation()
    End Sub
    Private Sub SplashForm_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IsView = True
    End Sub
    Private Sub AdjustLocation()
        Dim x As Integer
        Dim y As Integer

        ' The / operator yields a Double that is rounded to Integer. With MainForm at (100, 50)
        ' sized 1000x800 and this window 400x200, both offsets are 300 and the window lands at
        ' (400, 350). A 1001-wide main form gives 300.5, which rounds to 300.
        x = (MainForm.Width - Me.Width) / 2
        y = (MainForm.Height - Me.Height) / 2
        Dim point As New Point(MainForm.Location.X, MainForm.Location.Y)
        point.Offset(x, y)
        Me.Location = point
    End Sub
    Private Sub lblTitle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitleSecond.Resize
    End Sub

    Private Sub btnWorkCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkCancel.Click
        ' The text replaces the title label, then WorkCancel is raised after a one-second pause.
        Me.lblTitleSecond.Text = "작업을 취소 중입니다. 잠시만 기다리세요."
        OnthreasholdReached(New System.EventArgs())
    End Sub
    Private Sub frmLoading_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    Private Sub frmMain_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Dropping TopMost when the watched form loses focus keeps the window from covering other
        ' applications; the Activated handler below restores it.
        Me.TopMost = False
    End Sub
    Private Sub frmMain_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TopMost = True
    End Sub


    Private lastHWPWorkStatus As HWPWorkType

    Public Sub ChangeHWPWorkStatus(ByVal status As HWPWorkType) Implements IFrmMain.ChangeHWPWorkStatus

        Try
            Me.lastHWPWorkStatus = status
            ' The cancel button is shown only while the status is HWPIdle, and GetHWPWorkStatus
            ' reads that visibility back.
            Me.btnWorkCancel.Visible = (status = HWPWorkType.HWPIdle)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function GetHWPWorkStatus() As HWPWorkType Implements IFrmMain.GetHWPWorkStatus

        ' Reports HWPIdle while the cancel button is visible, which ChangeHWPWorkStatus makes
        ' visible only for HWPIdle; otherwise the last status passed to ChangeHWPWorkStatus.
        Return If(Me.btnWorkCancel.Visible, HWPWorkType.HWPIdle, Me.lastHWPWorkStatus)

    End Function

    ' The main form's requests made while this form is in front go to the main form.
    Private ReadOnly Property OwnerMain As IFrmMain
        Get
            ' Nothing when MainForm is unset or does not implement IFrmMain, in which case the
            ' forwarding methods below do nothing.
            Return TryCast(Me.MainForm, IFrmMain)
        End Get
    End Property

    Public Sub RequestedMakeGwanbo(ByVal obj As IGwanbo) Implements IFrmMain.RequestedMakeGwanbo
        If OwnerMain IsNot Nothing Then OwnerMain.RequestedMakeGwanbo(obj)
    End Sub

    Public Sub RequestBatchGwanboLocal() Implements IFrmMain.RequestBatchGwanboLocal
        If OwnerMain IsNot Nothing Then OwnerMain.RequestBatchGwanboLocal()
    End Sub

    Public Sub RequestBatchGwanbo(ByVal colObj As Dictionary(Of String, IGwanbo)) Implements IFrmMain.RequestBatchGwanbo
        If OwnerMain IsNot Nothing Then OwnerMain.RequestBatchGwanbo(colObj)
    End Sub

    Public Sub updateToForceMove(ByVal moveEventType As LawMenuEventType, Optional ByVal revAreaType As LawMenuEventType = Nothing, Optional ByVal target_desc As String = "") Implements IFrmMain.updateToForceMove
        If OwnerMain IsNot Nothing Then OwnerMain.updateToForceMove(moveEventType, revAreaType, target_desc)
    End Sub

    Public Sub RevExec(ByVal LawMenuType As LawMenuEventType) Implements IFrmMain.RevExec
        If OwnerMain IsNot Nothing Then OwnerMain.RevExec(LawMenuType)
    End Sub

    Public Function MenuProcess(ByVal LawMenuType As LawMenuEventType) As Boolean Implements IFrmMain.MenuProcess
        ' Returns False when there is no owner that implements IFrmMain; otherwise returns the
        ' owner's result.
        Return OwnerMain IsNot Nothing AndAlso OwnerMain.MenuProcess(LawMenuType)
    End Function


End Class
