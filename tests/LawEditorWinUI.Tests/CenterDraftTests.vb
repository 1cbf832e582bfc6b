Imports System.Threading.Tasks

''' <summary>
''' A draft opened by the law-making site's link: 종료 after 실행 and a change of draft does not wait for the
''' autosave watcher.
''' </summary>
Public Class CenterDraftTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private ReadOnly main As New ReviewPanelTests.HostMain()

    Public Sub New()
        AddendumJobTests.OpenByLink(main)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main.fileException IsNot Nothing Then main.fileException.Delete()
        main.Dispose()
        server.Dispose()
    End Sub

    ''' <summary>The watcher, suspended and resumed by the change of draft, ends as soon as WorkStop (the close) asks.</summary>
    <Fact>
    Public Sub TheWatcherEndsWhenStoppedAfterAChangeOfDraft()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.True(main.fileException.Worker.IsAlive)
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000001#editorType=DS#usrSeq=1001"))
        Dim stopping As Task = Task.Run(AddressOf main.fileException.WorkStop)
        Assert.True(stopping.Wait(5000), "WorkStop still waits for the watcher")
    End Sub

End Class
