Imports System.Threading.Tasks

''' <summary>
''' 종료 after 실행 and a change of draft: the autosave watcher that 실행 starts (LawFileException), suspended
''' and resumed by the change of draft, ends as soon as the main window's close (WorkStop) asks.
''' </summary>
Public Class AutosaveWatcherTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private ReadOnly main As New ReviewPanelTests.HostMain()

    Public Sub New()
        ServerDraftTests.PutConfInPlace()
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main.fileException IsNot Nothing Then main.fileException.Delete()
        main.Dispose()
        server.Dispose()
    End Sub

    <Fact>
    Public Sub TheWatcherEndsWhenStoppedAfterAChangeOfDraft()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.True(main.fileException.Worker.IsAlive)
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000001#editorType=DS#usrSeq=1001"))
        Dim stopping As Task = Task.Run(AddressOf main.fileException.WorkStop)
        Assert.True(stopping.Wait(5000), "WorkStop still waits for the watcher")
    End Sub

End Class
