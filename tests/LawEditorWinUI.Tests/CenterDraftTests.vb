Imports System.Threading.Tasks

''' <summary>
''' A draft opened by the law-making site's link: 저장하기(센터) uploads it each time, and 종료 after 실행 and a
''' change of draft does not wait for the autosave watcher.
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

    ''' <summary>
    ''' 저장하기(센터) again and again, the draft opened anew from the center between saves, uploads each edit: the save
    ''' sets the text node of 제안이유 and 주요내용 (empty here: the link-opened plan has none), which must stay for
    ''' the next save and in the stored copy.
    ''' </summary>
    <Fact>
    Public Sub EachSaveToTheCenterUploadsTheEdit()
        Dim pane = Function() main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp
        For Each edit As String In {"첫째 수정", "둘째 수정", "셋째 수정"}
            pane().MoveListEnd()
            pane().InsertText(vbCrLf & edit)
            Call New WorkspaceRelateToServer(main.workspaceDataList, main.workspaceEditorTab, main).save("")
            Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))
            Assert.Contains(edit, pane().GetText(False))
        Next
    End Sub

    ''' <summary>저장하기(센터) stores the reason and the main contents typed in the plan in the lawinfo.xml it uploads.</summary>
    <Fact>
    Public Sub TheSaveStoresTheReasonAndMainContentsTypedInThePlan()
        ServerDraftRunTests.TypeReasonAndMainContents(main.workspaceDataList.LawViewMainLawDataList, "이용자 정보를 덜 보관하려는 것임.", "가. 보관 기간을 5년으로 함.")
        Call New WorkspaceRelateToServer(main.workspaceDataList, main.workspaceEditorTab, main).save("")
        Dim stored As New Xml.XmlDocument
        stored.Load(Directory.GetFiles(server.store, "lawinfo.xml", SearchOption.AllDirectories).OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).Last())
        Assert.Equal("이용자 정보를 덜 보관하려는 것임.", stored.SelectSingleNode("/법령안편집기/법령안/제안이유").InnerText)
        Assert.Equal("가. 보관 기간을 5년으로 함.", stored.SelectSingleNode("/법령안편집기/법령안/주요내용").InnerText)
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
