Imports LawEditor.Biz.Structure.View

''' <summary>
''' A draft opened from the server (불러오기(센터), or the law-making site's link), against the stand-in
''' server (stubs/LawServer) that the editor ini's SERVER_BASE points the program at.
''' </summary>
Public Class ServerDraftTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer

    Public Sub New()
        Dim conf = Function(name As String) Path.Combine(Path.GetDirectoryName(GetType(ServerDraftTests).Assembly.Location), "Conf", name)
        LawViewMainDataFileSave.Open(conf("LawConfigTabBase.LawDat"), LawEditorProgramInfo.LawConfigWorkTab)
        ' The program's Conf folder: the template of a new draft's information card and the start draft.
        File.Copy(conf("lawinfo.xml"), LawEditorProgramInfo.LawFilePathLawinfo, True)
        File.Copy(conf("sample.law3"), Path.Combine(UtilFolder.GetConfigFolder(), "sample.law3"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    ''' <summary>
    ''' The draft from the server is a law draft like one made from a law loaded from the PC, so 실행 on
    ''' an amendment typed into its 개정 pane writes the 개정문.
    ''' </summary>
    <Fact>
    Public Sub RunOnADraftOpenedFromTheServerWritesItsAmendmentSentence()
        Using main As New ReviewPanelTests.HostMain()
            ' The open list that the main window's start fills.
            Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
            ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            ' The start draft is open when 불러오기(센터) is chosen.
            main.mainBackWorker.LawLoadNew()
            ' A draft of the server's data set, by the law-making site's link form that 불러오기(센터) also hands on.
            Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))

            Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
            pane(LawWorkDetType.ModifiedJoMun).ReplaceString("3년", "5년")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Contains("제3조제1항 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "5년" & ChrW(&H201D) & "으로 한다.", pane(LawWorkDetType.RevisionCommand).GetText(False))
        End Using
    End Sub

    ''' <summary>
    ''' The law-making site's link at the start opens the draft before any other, so that opening makes
    ''' the editor panes: they show the law's text, which nothing saves them over while still empty.
    ''' </summary>
    <Fact>
    Public Sub ALinkOpenedAtTheStartShowsTheDraftInItsPanes()
        Using main As New ReviewPanelTests.HostMain()
            Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
            ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))

            Assert.Contains("3년 동안", main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.GetText(False))
        End Using
    End Sub

End Class
