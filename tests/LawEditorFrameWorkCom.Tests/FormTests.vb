''' <summary>
''' Drives the program's message box and loading bar on the test thread. Answer starts a Windows
''' Forms timer before the modal ShowMsgBox call, and the timer finds the visible frmMessageBox and
''' clicks the named button, so the call returns that button's result. The loading test opens the
''' loading form over a shown host form and checks EditValue after steps, a step from a worker
''' thread, a new message and closing.
''' </summary>
Public Class FormTests

    ''' <summary>Shows a message of the given type and presses one of its buttons once it is up.</summary>
    Private Shared Function Answer(ByVal dialogType As MessageHelper.DialogType, ByVal buttonName As String) As DialogResult
        ' The timer must start before ShowMsgBox, because that call is modal; its ticks run in the
        ' dialog's own message loop, polling every 100 ms until the box is visible.
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    If form.Name = "frmMessageBox" AndAlso form.Visible Then
                        ' Stopped before the click so that a later tick cannot press a button on a
                        ' closing form.
                        timer.Stop()
                        CType(form.Controls.Find(buttonName, True)(0), Button).PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            Return MessageHelper.ShowMsgBox(dialogType, "법령안편집기", "저장하시겠습니까?")
        Finally
            timer.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub MessageBoxButtonsAnswerByDialogType()
        Assert.Equal(DialogResult.Yes, Answer(MessageHelper.DialogType.Question, "btnConfirm"))
        Assert.Equal(DialogResult.No, Answer(MessageHelper.DialogType.Question, "btnCancel"))
        Assert.Equal(DialogResult.Cancel, Answer(MessageHelper.DialogType.Question2, "btnClose"))
        Assert.Equal(DialogResult.OK, Answer(MessageHelper.DialogType.Warning, "btnConfirm"))
        Assert.Equal(DialogResult.Cancel, Answer(MessageHelper.DialogType.Warning, "btnCancel"))
    End Sub

    <Fact>
    Public Sub LoadingBarStepsAndStopsAtItsMaximum()
        Dim main As New Form With {.Width = 1000, .Height = 800}
        main.Show()
        Try
            LoadingHelper.LoadingForm.MainForm = main
            LoadingHelper.NowLoading("법령 분석", "현행을 분석 중입니다.")
            Assert.True(LoadingHelper.Visible)
            Assert.Equal(0, LoadingHelper.EditValue)

            LoadingHelper.ProgressBarInitSecond(0, 50, 20)
            LoadingHelper.ProgressBarPerformStep("")
            LoadingHelper.ProgressBarPerformStep("")
            Assert.Equal(40, LoadingHelper.EditValue)
            ' From 40, adding 30 passes the top, and the value stops at Maximum instead.
            LoadingHelper.ProgressBarPerformStepAdd(30, "")
            Assert.Equal(LoadingHelper.Maximum, LoadingHelper.EditValue)
            ' Given a value, this overload sets the bar to it: the result is 10, not Maximum plus
            ' 10.
            LoadingHelper.ProgressBarPerformStep(10, "")
            Assert.Equal(10, LoadingHelper.EditValue)

            ' A step from another thread is handed to the form's thread.
            Dim worker As New Thread(Sub() LoadingHelper.ProgressBarPerformStep(25, "부칙 문서를 가져오고 있습니다."))
            worker.Start()
            ' Pumping messages while the worker lives lets the step handed to the form's thread
            ' run; blocking on Join would stop the very thread that must run it.
            While worker.IsAlive
                Application.DoEvents()
            End While
            Assert.Equal(25, LoadingHelper.EditValue)
            LoadingHelper.LoadingMessage("법령 저장", "서버에 저장 중입니다.")
            Assert.Equal("법령 저장", LoadingHelper.LoadingForm.lblTitleSecond.Text)

            ' Closing fills the bar before it hides.
            LoadingHelper.LoadingClose()
            Assert.False(LoadingHelper.Visible)
            Assert.Equal(LoadingHelper.Maximum, LoadingHelper.EditValue)
        Finally
            main.Close()
        End Try
    End Sub

End Class
