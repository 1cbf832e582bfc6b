Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' 타법개정 on a draft opened by the law-making site's link (도서관이용자보호법) whose 일괄변경 changes
''' "이용자 정보" to "이용자 개인정보", a term that 공공데이터활용촉진법 of the stand-in server uses (제3조제2항).
''' </summary>
Public Class OtherLawTabTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private ReadOnly main As New ReviewPanelTests.HostMain()

    Public Sub New()
        AddendumJobTests.OpenByLink(main)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
        server.Dispose()
    End Sub

    Private Shared Sub Handle(ByVal form As Control, ByVal handler As String)
        form.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>The text of the viewer that 내용보기 (or a double-click on a row) of the 인용조문 tab opened, closed after.</summary>
    Private Function Viewed() As String
        Using view As frmHwpViewPop = main.OwnedForms.OfType(Of frmHwpViewPop)().Single()
            Return view.Controls.OfType(Of LEHwpEdit)().Single().UtilHwp.GetText(False)
        End Using
    End Function

    Private Function Pane(ByVal kind As LawWorkDetType) As UtilHwpCtrl
        Return main.workspaceEditorTab.ULawMainTabeob.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
    End Function

    ''' <summary>일괄변경's term, 추가 of the law that uses it (found by a part of its name), and a double-click on it in the list.</summary>
    Private Function OpenTheOtherLaw() As frmRelRevisionList
        Dim list As frmRelRevisionList = AddTheOtherLaw()
        Dim grid As DataGridView = CType(list.Controls.Find("GrdRelvisionLwList", True).Single(), DataGridView)
        grid.CurrentCell = grid.Rows(0).Cells(0)
        Dim row As System.Drawing.Rectangle = grid.GetRowDisplayRectangle(0, False)
        GetType(frmRelRevisionList).GetField("mMouseHitPoint", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(list, New System.Drawing.Point(row.X + row.Width \ 2, row.Y + row.Height \ 2))

        Handle(list, "GridView1_DoubleClick")
        Return list
    End Function

    ''' <summary>일괄변경's term and 추가 of the law that uses it (found by a part of its name) to the 타법개정 list.</summary>
    Private Function AddTheOtherLaw() As frmRelRevisionList
        main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemBundleRevisionTermList("이용자 정보", "이용자 개인정보", "0", LawRevPartType.BundleRevision)
        main.MenuProcess(LawMenuEventType.ADTabeob_Revision)
        Dim list As frmRelRevisionList = main.OwnedForms.OfType(Of frmRelRevisionList)().Single()
        Using add As New frmRevisionLwAdd(main.workspaceDataList, -1)
            add.Show()
            add.Controls.Find("TxtLwName", True).Single().Text = "공공데이터"
            Handle(add, "LawBtn1_Click")
            Dim found As DataGridView = CType(add.Controls.Find("GrdLwList", True).Single(), DataGridView)
            found.CurrentCell = found.Rows(0).Cells(0)
            Handle(add, "BtnSelect_Click")
        End Using
        Return list
    End Function

    ''' <summary>추가 on a 법률 draft searches 법률 alone: its read-only law-kind box holds 법률, so a law's 시행령 and 시행규칙 are not listed.</summary>
    <Fact>
    Public Sub AddingToALawDraftFindsLawsAlone()
        Using add As New frmRevisionLwAdd(main.workspaceDataList, -1)
            add.Show()
            add.Controls.Find("TxtLwName", True).Single().Text = "도서관이용자보호법"
            Handle(add, "LawBtn1_Click")
            Dim found As DataTable = CType(CType(add.Controls.Find("GrdLwList", True).Single(), DataGridView).DataSource, DataTable)
            Assert.Equal({"도서관이용자보호법"}, found.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Val3"))))
        End Using
    End Sub

    ''' <summary>
    ''' The law found by 추가 and opened by a double-click in the list shows in the 타법개정 tab: its text with the old
    ''' term in blue, its amended text with the new term in red, and the 개정문 RevContentCreate builds.
    ''' </summary>
    <Fact>
    Public Sub TheOtherLawsTabShowsItsTextTheChangedTermAndItsAmendmentSentence()
        Dim list As frmRelRevisionList = OpenTheOtherLaw()

        Dim current As HwpDoc.Paragraph = HwpDoc.Colours(Pane(LawWorkDetType.OriginalJoMun).GetData(False)).Single(Function(p) p.Text.Contains("제공하여서는"))
        Assert.EndsWith("공공기관의 장은 「도서관이용자보호법」 제3조에 따른 이용자 정보를 제공하여서는 아니 된다.", current.Text.Trim())
        Assert.Equal("이용자 정보", current.Coloured(RGB(0, 0, 255)))
        Dim amended As HwpDoc.Paragraph = HwpDoc.Colours(Pane(LawWorkDetType.ModifiedJoMun).GetData(False)).Single(Function(p) p.Text.Contains("제공하여서는"))
        Assert.EndsWith("공공기관의 장은 「도서관이용자보호법」 제3조에 따른 이용자 개인정보를 제공하여서는 아니 된다.", amended.Text.Trim())
        Assert.Equal("이용자 개인정보", amended.Coloured(RGB(255, 0, 0)))
        Assert.Equal("(「공공데이터활용촉진법」의 개정) 공공데이터활용촉진법 일부를 다음과 같이 개정한다.", Pane(LawWorkDetType.RevisionCommand).GetText(False).Trim())
        Assert.Equal(UtilHwpCtrl.getHwpText(list.RevContentCreate()).Trim(), Pane(LawWorkDetType.RevisionCommand).GetText(False).Trim())
    End Sub

    ''' <summary>
    ''' 실행 in the 타법개정 tab runs the other law's revision (RevExec's AnalyzerAFToBF): its 개정문 command, the law
    ''' marked run, as 부칙에반영 (TabeobRevContentCreate) needs, and its row of the list 완료.
    ''' </summary>
    <Fact>
    Public Sub RunningTheOtherLawMarksItRun()
        OpenTheOtherLaw()
        Dim other As LawViewMainLawData = main.workspaceDataList.LawViewMainDataListTabeob.Single()
        Assert.False(other.LawIsExec)

        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Assert.True(other.LawIsExec)
        Assert.Equal("완료", main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.RelRevLw).Rows(0)("Val9"))
        ' A part revision: its 개정문 holds the command, not the whole amended text.
        Dim command As String = UtilHwpCtrl.getHwpText(other.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
        Assert.Matches("제3조제2항 중 .정보를.을 .개인정보를.로 한다\.", command)
        Assert.DoesNotContain("제1조(목적)", command)
        ' 부칙에반영 puts the 개정문's header and command, not its title, in place of the new 부칙's 제6조(다른 법의 개정).
        main.MenuProcess(LawMenuEventType.DocCreateAD)
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Matches("\r\n제5조\(⟶에 관한 경과조치\) ⟶\r\n제6조\(다른 법령의 개정\) ① 공공데이터활용촉진법 일부를 다음과 같이 개정한다\.\r\n +제3조제2항 중 .정보를.을 .개인정보를.로 한다\.\r\n제7조\(다른 법령과의 관계\)", edit.UtilHwp.GetText(False))
        End Using
    End Sub

    ''' <summary>
    ''' 부칙에반영 on a 부칙 of one sentence under its heading (MainViewWorker.applyADContents) makes that sentence 제1조(시행일), its
    ''' text after a space, and the other law's 개정문 제2조; a second time, that 개정문 takes the place of the 부칙's last article, its
    ''' (다른 법령의 개정) one, under that article's own number, once.
    ''' </summary>
    <Fact>
    Public Sub ReflectingIntoAnAddendumOfOneSentenceNumbersItsEnforcementArticle()
        Dim addendum As LawViewMainLawDataSub = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData()
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("부칙" & vbCrLf & "이 법은 공포한 날부터 시행한다.")
            addendum.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = edit.UtilHwp.GetData()
            OpenTheOtherLaw()
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            For Each again As Boolean In {False, True}
                main.MenuProcess(LawMenuEventType.DocCreateAD)
                edit.UtilHwp.SetData(addendum.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
                Assert.Matches("^\s*부칙\r\n제1조\(시행일\) 이 법은 공포한 날부터 시행한다\.\r\n제2조\(다른 법령의 개정\) ① 공공데이터활용촉진법 일부를 다음과 같이 개정한다\.\r\n +제3조제2항 중 .정보를.을 .개인정보를.로 한다\.\s*$", edit.UtilHwp.GetText(False))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A draft opened after one whose 타법개정 tab ran another law (the editor tab kept: the same kind of work) holds no other
    ''' law: its tab row has no 타법개정 tab, and that law is gone from the tab's group.
    ''' </summary>
    <Fact>
    Public Sub ADraftOpenedAfterTheOtherLawsRunHasNoOtherLawTab()
        OpenTheOtherLaw()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))

        Dim header As uLawEditorTabHeader = main.workspaceEditorTab.HeaderTop
        Assert.False(header.BtnList.Single(Function(b) b.Index = header.TabeobIndex).Btn.Visible)
        Assert.Null(main.workspaceEditorTab.ULawMainTabeob.LawViewMainLawData)
    End Sub

    ''' <summary>
    ''' A draft whose 타법개정 tab ran another law, saved to the PC and opened at the program's start (a main window of its
    ''' own, the file its first document), opens with its 타법개정 tab, which shows that law.
    ''' </summary>
    <Fact>
    Public Sub ADraftSavedAfterTheOtherLawsRunOpensAtTheStartWithItsOtherLawTab()
        OpenTheOtherLaw()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Using started As ReviewPanelTests.HostMain = SavedAndOpenedAtTheStart()
            Dim header As uLawEditorTabHeader = started.workspaceEditorTab.HeaderTop
            Assert.True(header.BtnList.Single(Function(b) b.Index = header.TabeobIndex).Btn.Visible)
            Assert.Equal("공공데이터활용촉진법", started.workspaceEditorTab.ULawMainTabeob.LawViewMainLawData.LawName)
        End Using
    End Sub

    ''' <summary>A law added to the 타법개정 list and never opened: the draft opened at the start shows no law in that tab, not its own.</summary>
    <Fact>
    Public Sub TheOtherLawTabOfADraftWhoseListedLawWasNeverOpenedShowsNoLaw()
        AddTheOtherLaw().Close()
        Using started As ReviewPanelTests.HostMain = SavedAndOpenedAtTheStart()
            started.workspaceEditorTab.SetSelectedTabPageTop(started.workspaceEditorTab.HeaderTop.TabeobIndex, True)
            Assert.Null(started.workspaceEditorTab.ULawMainTabeob.LawViewMainLawData)
        End Using
    End Sub

    ''' <summary>The draft saved to the PC and opened at the program's start: a main window of its own, the file its first document.</summary>
    Private Function SavedAndOpenedAtTheStart() As ReviewPanelTests.HostMain
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".law3")
        LawViewMainDataFileSave.Save(file, main.workspaceDataList)
        Dim started As New ReviewPanelTests.HostMain()
        GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(started).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        started.Show()
        Assert.True(started.mainBackWorker.openLawData(False, file))
        IO.File.Delete(file)
        Return started
    End Function

    ''' <summary>The 인용조문 tab's control as its Load leaves it.</summary>
    Private Function LoadedSearch() As uReferCheckOtherLaw
        Dim search As New uReferCheckOtherLaw(main, main)
        GetType(uReferCheckOtherLaw).GetMethod("uOtherLawReferListV2_Load", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(search, {Nothing, EventArgs.Empty})
        Return search
    End Function

    ''' <summary>
    ''' 인용조문 검사 (법령검색's 인용조문 tab) of a law while this draft is open: 공공데이터활용촉진법's citation of the draft's law is
    ''' listed, its article found on the server (○), and 같은 법 시행령 제N조 after it is looked up in the 시행령 (제8조 it lacks Χ), as a
    ''' 별표 number is (별표 9 it lacks Χ); in 도서관이용자보호법 시행규칙, 같은 법 시행령 after 「도서관이용자보호법」 is that law's
    ''' 시행령, 법 제5조, 삭제 since, is Χ, as are 같은 법 시행령 after 「공공데이터활용촉진법」, which has none, and that law's
    ''' 제3조제3항 (its 제3조 has two 항).
    ''' </summary>
    <Fact>
    Public Sub CitationsOfAnotherLawAreCheckedOnTheServer()
        Using search As uReferCheckOtherLaw = LoadedSearch()
            Dim rows As New List(Of String)
            For Each law As String() In {New String() {"공공데이터활용촉진법", "001011", "101101", "20211021"}, New String() {"도서관이용자보호법 시행규칙", "001003", "100301", "20200911"}}
                search.selectLaw(0, 0, law(0), "", law(1), law(2), "", "", law(3))
                Dim found As DataTable = CType(ReviewPanelTests.Find(Of Control)(search, "grd_referList"), Object).DataSource
                search.selectBody(New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList), found, 1, 0)
                rows.AddRange(found.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Skip(1).Take(4))))
            Next
            Assert.Equal({"제3조제2항 도서관이용자보호법 「도서관이용자보호법」 제3조 ○", "제4조제1항 도서관이용자보호법 「도서관이용자보호법」 제4조 및 ○",
                          "제4조제1항 도서관이용자보호법 시행령 같은 법 시행령 제8조 Χ", "제4조제2항 도서관이용자보호법 「도서관이용자보호법」 제6조 및 ○",
                          "제4조제2항 도서관이용자보호법 시행령 같은 법 시행령 제3조 ○", "제4조제3항 도서관이용자보호법 시행령 「도서관이용자보호법 시행령」 별표 1 및 ○",
                          "제4조제3항 도서관이용자보호법 시행령 별표 9 Χ", "제1조 도서관이용자보호법 「도서관이용자보호법」 및 ○", "제1조 도서관이용자보호법 시행령 같은 법 시행령 ○", "제2조 도서관이용자보호법 법 제5조 Χ",
                          "제3조제1항 공공데이터활용촉진법 「공공데이터활용촉진법」 제3조제1항 및 ○", "제3조제1항 공공데이터활용촉진법 시행령 같은 법 시행령 제2조 Χ",
                          "제3조제2항 공공데이터활용촉진법 「공공데이터활용촉진법」 제3조제3항 Χ"}, rows)
        End Using
    End Sub

    ''' <summary>
    ''' 인용조문 검사 of a 행정규칙 (법령종류 index 1) reads its styled copy on the server (style/plan/adm/), which here cites
    ''' 「도서관이용자보호법」 제3조 where the law service's text does not.
    ''' </summary>
    <Fact>
    Public Sub CitationsOfAnAdministrativeRuleAreReadFromItsStyledCopy()
        Dim styled As String = Path.Combine(server.store, "files", "style", "plan", "adm", "200001_200101_20220301.hwp")
        Directory.CreateDirectory(Path.GetDirectoryName(styled))
        File.WriteAllText(styled, "공공도서관 운영 지침" & vbLf & "제1조(목적) 이 지침은 「도서관이용자보호법」 제3조에 따라 공공도서관의 운영에 필요한 사항을 정함을 목적으로 한다." & vbLf)
        Using search As uReferCheckOtherLaw = LoadedSearch()
            search.selectLaw(1, 0, "공공도서관 운영 지침", "", "200001", "200101", "", "", "20220301")
            Dim found As DataTable = CType(ReviewPanelTests.Find(Of Control)(search, "grd_referList"), Object).DataSource
            search.selectBody(New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList), found, 1, 0)
            Assert.Equal({"제1조 도서관이용자보호법 「도서관이용자보호법」 제3조 ○"}, found.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Skip(1).Take(4))))
        End Using
    End Sub

    ''' <summary>
    ''' 내용보기 of a 본문 row of 인용조문 검사 (공공데이터활용촉진법's 제3조제2항) shows, under the law's title, the article that
    ''' holds the citation, through its last 항 and no further.
    ''' </summary>
    <Fact>
    Public Sub ViewingABodyRowShowsItsArticle()
        Using search As uReferCheckOtherLaw = LoadedSearch()
            search.selectLaw(0, 0, "공공데이터활용촉진법", "", "001011", "101101", "", "", "20211021")
            search.selectBody(New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList), CType(ReviewPanelTests.Find(Of Control)(search, "grd_referList"), Object).DataSource, 1, 0)

            Handle(search, "btn_vewHwp_Click")

            Dim text As String = Viewed()
            Assert.Matches("제3조\(제공 원칙\) ① 공공기관의 장은 공공데이터를 .+\r\n② 공공기관의 장은 「도서관이용자보호법」 제3조에 따른 이용자 정보를 제공하여서는 아니 된다\.", text)
            Assert.DoesNotContain("제4조", text)
        End Using
    End Sub

    ''' <summary>The rows that 인용조문 검사 with 검색대상 부칙 lists for a law of the stand-in server.</summary>
    Private Function AddendumRows(ByVal search As uReferCheckOtherLaw, ByVal law As String, ByVal lsId As String, ByVal lsiSeq As String, ByVal efYd As String) As DataTable
        search.selectLaw(0, 0, law, "", lsId, lsiSeq, "", "", efYd)
        Dim found As DataTable = CType(ReviewPanelTests.Find(Of Control)(search, "grd_referList"), Object).DataSource
        search.selectAd(New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList), found, 1, 0)
        Return found
    End Function

    ''' <summary>
    ''' 인용조문 검사 of 도서관이용자보호법 시행규칙 with 검색대상 부칙: its 부칙's citations of 「도서관이용자보호법」 are listed under
    ''' 부칙 제401호 제2조 (the 대상조문 getLawIndexDesc gives), 제4조 ○ and 제5조제1항, 삭제 since, Χ.
    ''' </summary>
    <Fact>
    Public Sub CitationsInAnAddendumAreChecked()
        Using search As uReferCheckOtherLaw = LoadedSearch()
            Dim found As DataTable = AddendumRows(search, "도서관이용자보호법 시행규칙", "001003", "100301", "20200911")
            Assert.Equal({"부칙 부칙 제401호 제2조 도서관이용자보호법 「도서관이용자보호법」 제5조제1항 Χ", "부칙 부칙 제401호 제2조 도서관이용자보호법 「도서관이용자보호법」 제4조 ○"}, found.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Take(5))))
        End Using
    End Sub

    ''' <summary>내용보기 (a double-click) of a row of each 부칙 of 어촌체험마을법 shows under its title that 부칙 alone, the last to the end.</summary>
    <Fact>
    Public Sub ViewingAnAddendumRowShowsThatAddendum()
        Dim texts As New List(Of String)
        Using search As uReferCheckOtherLaw = LoadedSearch()
            For Each row As Integer In {0, AddendumRows(search, "어촌체험마을법", "001021", "102101", "20211019").Rows.Count - 1}
                CType(ReviewPanelTests.Find(Of Control)(search, "grd_referList"), Object).MainView.FocusedRowHandle = row
                Handle(search, "grd_referList_DoubleClick")
                texts.Add(Viewed())
            Next
            Assert.Matches("^어촌체험마을법\s+부칙 <법률 제18201호, 2021\. 6\. 8\.>\r\n제1조\(시행일\) .+\r\n제2조\(.+\r\n제3조\(다른 법률과의 관계\) .+목록으로 본다\.\s*$", texts(0))
            Assert.Matches("^어촌체험마을법\s+부칙 <법률 제18305호, 2021\. 10\. 19\.>\r\n제1조\(시행일\) .+\r\n제2조\(지정에 관한 경과조치\) .+보관한 것으로 본다\.\s*$", texts(1))
        End Using
    End Sub

    ''' <summary>시행일 after 실행 in the 타법개정 tab runs on the draft's own law, and so does 실행 on the 본문 after it: their 개정문 are the draft's.</summary>
    <Fact>
    Public Sub TheEffectiveDateAfterTheOtherLawsRunIsTheDraftsAmendment()
        OpenTheOtherLaw()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        AddendumJobTests.ApplyTheEffectiveDate(main, "3")

        Dim addendum As LawViewMainLawDataSub = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData()
        Dim command As String = UtilHwpCtrl.getHwpText(addendum.LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
        Dim table As String = UtilHwpCtrl.getHwpText(addendum.LawViewHwpData(LawWorkDetType.CompareTable).HwpData)
        ' The 부칙's 개정문 has no heading of its own (the body's has it), and its 대비표 is the body's.
        Assert.DoesNotContain("공공데이터활용촉진법", command & table)
        Assert.Contains("이 법은 공포 후 3개월이 경과한 날부터 시행한다.", command)
        ' 실행 on the 본문 then gives the draft's 개정문, headed by the draft's law.
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.Contains("도서관이용자보호법 일부를 다음과 같이 개정한다.", UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData))
    End Sub

    ''' <summary>
    ''' The 타법개정 tab reached straight from the 법령안 tab (the list's double-click, or a click on the tab) shows the other
    ''' law's 현행/개정 page, as from the 현행/개정 tab: the other law has no plan, and its 법령안 page stays hidden.
    ''' </summary>
    <Fact>
    Public Sub TheOtherLawsTabReachedFromThePlanShowsItsCurrentAndAmendedText()
        main.workspaceEditorTab.SelectTabRevisionContent()
        OpenTheOtherLaw()

        Dim page As Func(Of LawWorkDetType, Control) = Function(kind) main.workspaceEditorTab.ULawMainTabeob.LayoutGroupItem(kind).LawWorkControl.Parent.Parent
        Assert.True(main.workspaceEditorTab.bTabeob)
        Assert.True(page(LawWorkDetType.ModifiedJoMun).Visible)
        Assert.False(page(LawWorkDetType.LawContentPlan).Visible)
        Assert.Contains("이용자 개인정보를 제공하여서는", Pane(LawWorkDetType.ModifiedJoMun).GetText(False))
    End Sub

    ''' <summary>
    ''' The other law opened from the list shows in its 본문, also where the 부칙 view tab was clicked while the list's 타법개정
    ''' work showed the other law's group (LawADTabeobSet): 실행 then runs on its text and writes its 개정문's command, not
    ''' its heading alone.
    ''' </summary>
    <Fact>
    Public Sub TheOtherLawOpenedAfterTheAddendumTabWasClickedRunsOnItsBody()
        Dim tab As uWorkspaceMainTab = main.workspaceEditorTab
        main.MenuProcess(LawMenuEventType.ADTabeob_Revision)
        main.OwnedForms.OfType(Of frmRelRevisionList)().Single().Close()
        tab.HeaderLeft.SelectIndex = tab.HeaderLeft.BtnList.Single(Function(b) CType(b.BtnType, LawViewType) = LawViewType.AD).Index
        tab.HeaderTop.SelectIndex = tab.LawEditorMain.PageIndex(LawWorkDetType.ModifiedJoMun)
        OpenTheOtherLaw()

        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Dim other As LawViewMainLawData = main.workspaceDataList.LawViewMainDataListTabeob.Single()
        Assert.Contains("제3조제2항 중", UtilHwpCtrl.getHwpText(other.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData))
    End Sub

    ''' <summary>
    ''' 일괄자구변경 on a word selected in the draft that a listed term only contains (이용자, in "이용자 정보") offers to add
    ''' that word: its add dialog opens with it, also while no window of the program is the active one.
    ''' </summary>
    <Fact>
    Public Sub BatchChangeOffersToAddTheSelectedWord()
        main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemBundleRevisionTermList("이용자 정보", "이용자 개인정보", "0", LawRevPartType.BundleRevision)
        Dim hwp As UtilHwpCtrl = main.workspaceEditorTab.GetSelectedHwpControl().UtilHwp
        hwp.MoveToBegin()
        hwp.findText("이용자", UtilHwpCtrl.SEARCH_DIRECTION.DIR_FORWARD, UtilHwpCtrl.SEARCH_SCOPE.SCOPE_ALL, "")
        Dim offered As String = Nothing
        Dim ticks As Integer = 0
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ticks += 1
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If TypeOf form Is frmBundleRevisionItemAdd AndAlso form.Visible Then
                                               offered = form.Controls.Find("TxtRevisionBef", True).Single().Text
                                               form.Close()
                                           ElseIf TypeOf form Is frmBundleRevision AndAlso form.OwnedForms.Length = 0 AndAlso (offered IsNot Nothing OrElse ticks > 30) Then
                                               form.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            main.MenuProcess(LawMenuEventType.RevisionToolBatchChange)
        End Using
        Assert.Equal("이용자", offered)
    End Sub

End Class
