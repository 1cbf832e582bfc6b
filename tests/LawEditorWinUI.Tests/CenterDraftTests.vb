Imports System.Threading.Tasks

''' <summary>
''' A draft opened by the law-making site's link: 저장하기(센터) uploads it each time, also after a round through the PC
''' (into a center draft chosen), and 종료 after 실행 and a change of draft does not wait for the autosave watcher.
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

    ''' <summary>저장 to the PC (a .law3 named in the save dialog, which drops the draft's server link), then the file opened.</summary>
    Private Sub ReopenFromThePC()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".law3")
        ' Mono's save dialog opens on the desktop folder and stops on a message box where that folder does not exist.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        AttachedTableTests.Answering(Sub() main.mainBackWorker.saveLawFile(True),
                                     Function(form)
                                         If form.Text <> "법령안 저장" Then Return False
                                         AttachedTableTests.AllControls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                         Return AttachedTableTests.Press(form, "Save")
                                     End Function)
        Assert.True(main.mainBackWorker.openLawData(False, file))
    End Sub

    ''' <summary>저장하기(센터) of the open draft, one with no server link: the choice of the center's drafts it offers.</summary>
    Private Function SaveToTheCenter() As frmLawServerPlanList
        Call New WorkspaceRelateToServer(main.workspaceDataList, main.workspaceEditorTab, main).save("")
        Return Application.OpenForms.OfType(Of frmLawServerPlanList)().Single()
    End Function

    ''' <summary>The LBIC_ID of each draft the choice lists.</summary>
    Private Shared Function Offered(ByVal choice As frmLawServerPlanList) As String()
        Return CType(CType(ReviewPanelTests.Find(Of Control)(choice, "gd_lawServerList"), Object).DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("LBIC_ID"))).ToArray()
    End Function

    ''' <summary>법령안수정 of the choice: the messages it shows, each answered OK.</summary>
    Private Shared Function Modify(ByVal choice As frmLawServerPlanList) As List(Of String)
        Dim shown As New List(Of String)
        AttachedTableTests.Answering(Sub() ReviewPanelTests.Find(Of Button)(choice, "btn_lawModify").PerformClick(),
                                     Function(f)
                                         shown.Add(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                         Return AttachedTableTests.Press(f, "OK")
                                     End Function)
        Return shown
    End Function

    ''' <summary>
    ''' A law draft from the center, saved to the PC and opened from the .law3: 저장하기(센터) offers the center's drafts of
    ''' its law, and 법령안수정 uploads it into the chosen one (the stand-in keeps the upload in that draft's folder).
    ''' </summary>
    <Fact>
    Public Sub ALawDraftOpenedFromThePCIsSavedIntoTheCenterDraftChosen()
        ReopenFromThePC()
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            Assert.Equal({"9900000000001", "9900000000003"}, Offered(choice))
            ReviewPanelTests.Find(Of Button)(choice, "btn_lawModify").PerformClick()
        End Using
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(server.store, "files", "gli2007", "lsi", "9900000000001"), "lawinfo.xml", SearchOption.AllDirectories))
    End Sub

    ''' <summary>
    ''' After 법령안분해 and 법령안작성 (the draft's information card made anew from Conf/lawinfo.xml), 저장하기(센터) uploads
    ''' into the draft chosen, and that draft opened by its link shows the plan.
    ''' </summary>
    <Fact>
    Public Sub ADraftSplitAndDraftedIsSavedToTheCenterAndOpensWithItsPlan()
        main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
        ServerDraftRunTests.MakePlan(main)
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.DocCreateLaw), Function(form) AttachedTableTests.Press(form, "Yes"))
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            Assert.Empty(Modify(choice))
        End Using

        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000001#editorType=DS#usrSeq=1001"))
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Contains("제3조제1항 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "5년" & ChrW(&H201D) & "으로 한다.", plan)
    End Sub

    ''' <summary>The center draft saved into (its LBIC_ID now the draft's law ID), after another round through the PC, is offered again.</summary>
    <Fact>
    Public Sub TheCenterDraftSavedIntoIsOfferedAgainAfterARoundThroughThePC()
        ReopenFromThePC()
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            ReviewPanelTests.Find(Of Button)(choice, "btn_lawModify").PerformClick()
        End Using
        ReopenFromThePC()
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            Assert.Equal({"9900000000001"}, Offered(choice))
        End Using
    End Sub

    ''' <summary>
    ''' The same, the center's draft chosen being under review (심사안, its stage checked on the editor server): the save is
    ''' refused with the stage's message, and nothing is uploaded into it.
    ''' </summary>
    <Fact>
    Public Sub ALawDraftIsNotSavedIntoACenterDraftUnderReview()
        ReopenFromThePC()
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            CType(ReviewPanelTests.Find(Of Control)(choice, "gd_lawServerList"), Object).MainView.FocusedRowHandle = 1
            Assert.Equal({"작업하신 도서관이용자보호법는 서버에 저장할 수 없는 추진단계입니다."}, Modify(choice))
        End Using
        Assert.False(Directory.Exists(Path.Combine(server.store, "files", "gli2007", "lsi", "9900000000003")))
    End Sub

    ''' <summary>An administrative rule's draft from the center, saved to the PC and opened from the .law3: 저장하기(센터) offers the center's drafts of its rule.</summary>
    <Fact>
    Public Sub ARuleDraftOpenedFromThePCIsOfferedTheCenterDraftsOfItsRule()
        Dim create As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsAdmrulLsiCur, HttpWebHelper.HttpWebServerType.MakingServer)
        create.WebParameter.Add("admRulSeq", "200101")
        create.WebParameter.Add("usrSeq", "1001")
        Dim lbicId As String = CStr(create.HttpWebRequest().Rows(0)("LBIC_ID"))
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=" & lbicId & "#editorType=DS#usrSeq=1001"))
        ReopenFromThePC()
        Using choice As frmLawServerPlanList = SaveToTheCenter()
            Assert.Equal({lbicId}, Offered(choice))
        End Using
    End Sub

    ''' <summary>A center draft of 마을텃밭운영법 (its [별표 1] on the server) opened by its link: a double-click on its row in the 별표 list opens the 별표 with its text.</summary>
    <Fact>
    Public Sub ALinkedDraftsTableOpensWithItsText()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        OpenFirstRow(LawViewType.AT)

        Dim table = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).GetLawDataList().Single()
        Assert.Contains("1. 한 구획을 분양받은 경우: 연 3만원", LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
    End Sub

    ''' <summary>
    ''' A center draft of 도서관이용자보호법 시행령 saved to the PC while its law had no 별표 (its lists empty) and opened from
    ''' the .law3: the 별표 tab fetches the 별표 from the server (AtAndFmAdd; its file starts with its title, no "[별표 1]"),
    ''' and 실행 after an edit of it gives the edit's sentence, as in the draft opened by its link.
    ''' </summary>
    <Fact>
    Public Sub AnEditOfATableFetchedForADraftFromThePCGetsItsSentence()
        OpenANewDraft("100202")
        main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).LawDataRemoveALL()
        main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.FM).LawDataRemoveALL()
        ReopenFromThePC()
        OpenFirstRow(LawViewType.AT)
        Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
        pane(LawWorkDetType.ModifiedJoMun).ReplaceString("대출 기록: 3년", "대출 기록: 5년")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.Contains("별표 1 제1호 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "5년" & ChrW(&H201D) & "으로 한다.", pane(LawWorkDetType.RevisionCommand).GetText(False))
    End Sub

    ''' <summary>
    ''' A center draft of 도서관이용자보호법 시행규칙, a 문화체육관광부령, opened by its link is a 부령 as one loaded from the PC is:
    ''' its plan (법령안작성) is numbered "문화체육관광부령 제   호", its ministry's also for a user of 행정안전부, and
    ''' its new 부칙 says "이 규칙은".
    ''' </summary>
    <Fact>
    Public Sub AMinistrysOrdinanceOpenedByItsLinkIsAnOrdinance()
        OpenANewDraft("100301", "1003")
        main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("뺀다", "제외한다")
        ServerDraftRunTests.MakePlan(main)
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Matches("문화체육관광부령 제\s*호\s+도서관이용자보호법 시행규칙 일부개정령안", plan)
        Assert.Matches("부\s*칙\s+<[^>]*>\s+이 규칙은", plan)
    End Sub

    ''' <summary>A new center draft of the law version (its LSI_SEQ) made on the law-making server, opened by its link.</summary>
    Private Sub OpenANewDraft(ByVal lsiSeq As String, Optional ByVal usrSeq As String = "1001")
        Dim create As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.makesNewLsi, HttpWebHelper.HttpWebServerType.MakingServer)
        create.WebParameter.Add("lsiSeq", lsiSeq)
        create.WebParameter.Add("usrSeq", usrSeq)
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=" & CStr(create.HttpWebRequest().Rows(0)("LBIC_ID")) & "#editorType=DS#usrSeq=" & usrSeq))
    End Sub

    ''' <summary>Double-clicks the first row of the list of the view, as a user opens a 별표 or 서식 of a link-opened draft.</summary>
    Private Sub OpenFirstRow(ByVal view As LawViewType)
        main.workspaceEditorTab.SetSelectedTabPageLeft(view)
        Dim list As uInnerBylList = main.workspaceEditorTab.LawEditorMain.UMainDocList
        Dim grid As DataGridView = list.Controls.Find("GrdArList", True).OfType(Of DataGridView).Single()
        grid.CurrentCell = grid.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        Dim row As System.Drawing.Rectangle = grid.GetRowDisplayRectangle(0, False)
        GetType(uInnerBylList).GetField("mMouseHitPoint", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(list, New System.Drawing.Point(row.X + row.Width \ 2, row.Y + row.Height \ 2))
        GetType(uInnerBylList).GetMethod("GridView2_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {grid, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A center draft of 골목책방지원법 opened by its link: its 별표 edited and 실행, then its 서식 (not opened before) opened,
    ''' edited and 실행: the 서식's sentence stands beside the 별표's.
    ''' </summary>
    <Fact>
    Public Sub AFormOpenedAfterARunOnTheTableGetsItsSentence()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000051#editorType=DS#usrSeq=1001"))
        Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
        OpenFirstRow(LawViewType.AT)
        pane(LawWorkDetType.ModifiedJoMun).ReplaceString("100만원", "120만원")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        OpenFirstRow(LawViewType.FM)
        pane(LawWorkDetType.ModifiedJoMun).ReplaceString("신청인 성명:", "신청인 성명 및 연락처:")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Dim amendment As String = pane(LawWorkDetType.RevisionCommand).GetText(False)
        Assert.Contains("별표 1 제1호 중 " & ChrW(&H201C) & "100만원" & ChrW(&H201D), amendment)
        Assert.Contains("별지 제1호서식 중 " & ChrW(&H201C) & "성명:" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "성명 및 연락처:" & ChrW(&H201D) & "로 한다.", amendment)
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
