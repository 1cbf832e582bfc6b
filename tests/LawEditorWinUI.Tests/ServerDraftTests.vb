Imports LawEditor.Biz.Structure.View

''' <summary>
''' A draft opened from the server (불러오기(센터), or the law-making site's link), against the stand-in
''' server (stubs/LawServer) that the editor ini's SERVER_BASE points the program at.
''' </summary>
Public Class ServerDraftTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer

    Public Sub New()
        PutConfInPlace()
    End Sub

    ''' <summary>
    ''' The program's Conf folder: the work tabs' settings, the template of a new draft's information card, the start draft and the informal index list;
    ''' and no 공포문 work open, as at the program's start (a 공포문 test before leaves its kind in LawComGlobal, which turns
    ''' a server open to the 공포법령 download).
    ''' </summary>
    Friend Shared Sub PutConfInPlace()
        LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.Plan
        Dim conf = Function(name As String) Path.Combine(Path.GetDirectoryName(GetType(ServerDraftTests).Assembly.Location), "Conf", name)
        LawViewMainDataFileSave.Open(conf("LawConfigTabBase.LawDat"), LawEditorProgramInfo.LawConfigWorkTab)
        ' The Conf folder is the test host's, shared by every test run on the machine: a file is written only when it differs, as
        ' its rewrite leaves it empty for a moment to another run's link start (lawinfo.xml: "Root element is missing").
        For Each name As String In {"lawinfo.xml", "sample.law3", "UnFormalIndex.xml"}
            Dim target As String = Path.Combine(UtilFolder.GetConfigFolder(), name)
            If Not File.Exists(target) OrElse Not File.ReadAllBytes(target).SequenceEqual(File.ReadAllBytes(conf(name))) Then File.Copy(conf(name), target, True)
        Next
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

    ''' <summary>The main window shown as its start leaves it (the open list filled), opening the draft of the link.</summary>
    Private Shared Sub OpenTheLinkAtTheStart(ByVal main As frmMain)
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))
    End Sub

    ''' <summary>
    ''' A draft saved to the center (저장, a draft from the server) and opened again from the server shows the
    ''' edit: the stand-in hands back the draft file the program uploaded, which it opens as a .law file.
    ''' </summary>
    <Fact>
    Public Sub ADraftSavedToTheCenterComesBackWithItsEdit()
        Using main As New ReviewPanelTests.HostMain()
            OpenTheLinkAtTheStart(main)
            Dim pane = Function() main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp
            pane().ReplaceString("3년", "5년")
            main.MenuProcess(LawMenuEventType.FileSave)

            main.mainBackWorker.LawLoadNew()
            Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))

            Assert.Contains("5년 동안", pane().GetText(False))
        End Using
    End Sub

    ''' <summary>
    ''' The law search's panels load the kinds of administrative rules and the local governments with the
    ''' central ministries (법률Val, the value that loads all three lists), so 행정규칙 and 자치법규 have their lists.
    ''' </summary>
    <Fact>
    Public Sub TheLawSearchLoadsTheListsOfAllThreeKinds()
        Using main As New ReviewPanelTests.HostMain()
            main.updateCentralOrgList("", LawTopType.법률Val)
            Assert.NotEmpty(main.gv_centralOrgList)
            Assert.NotEmpty(main.gv_admrulTypeList)
            Assert.NotEmpty(main.gv_OrdingOrgList)
        End Using
    End Sub

    ''' <summary>The title search's 부칙(전체) asks the addenda of a version (LS_ID, LSI_SEQ) and gets each of them.</summary>
    <Fact>
    Public Sub TheAddendaListOfAVersionHoldsEachAddendum()
        Dim request As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.BuchikList_Statue)
        request.WebParameter.Add("LS_ID", "001001")
        request.WebParameter.Add("LSI_SEQ", "100102")
        request.WebParameter.Add("ANC_NO", "")
        Dim addenda As DataTable = request.HttpWebRequest()
        Assert.Equal({"<제17001호", "<제19105호"}, addenda.Rows.Cast(Of DataRow).Select(Function(r) Regex.Match(CStr(r("AR_CTS")), "<제\d+호").Value))
    End Sub

    ''' <summary>
    ''' The law-making site's link at the start opens the draft before any other, so that opening makes
    ''' the editor panes: they show the law's text, which nothing saves them over while still empty.
    ''' </summary>
    <Fact>
    Public Sub ALinkOpenedAtTheStartShowsTheDraftInItsPanes()
        Using main As New ReviewPanelTests.HostMain()
            OpenTheLinkAtTheStart(main)

            Assert.Contains("3년 동안", main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.GetText(False))
        End Using
    End Sub

End Class
