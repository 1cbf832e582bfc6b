Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The review panels that the 검토/검사 and 법안정보 menus open, reached the way the menus reach
''' them, and the word checks on a short draft typed into the HWP stand-in, with the word lists
''' that ship in Conf.
''' </summary>
Public Class ReviewPanelTests

    Private Const Draft As String = "도로법" & vbCrLf & "제1조(목적) 이 법은 도로에 관하여 규정한다." & vbCrLf & "제2조(위임) 기타는 당해 기관이 정한다."

    ''' <summary>The main window that the panels look for, without its start-up work (log-in, server, documents).</summary>
    Friend Class HostMain
        Inherits frmMain
        ''' <summary>The program's start makes its tmp folder beside the exe (Program.LawStartFolderInit); the analyzers write there.</summary>
        Public Sub New()
            Directory.CreateDirectory(Application.StartupPath & "\tmp")
        End Sub
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        End Sub
        ''' <summary>The program stops its autosave watcher when the main window closes; a test disposes its window unclosed, so it stops it here.</summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso fileException IsNot Nothing Then fileException.WorkStop()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Private Shared Function ConfPath(ByVal name As String) As String
        Dim dir As DirectoryInfo = New FileInfo(GetType(ReviewPanelTests).Assembly.Location).Directory
        While Not Directory.Exists(Path.Combine(dir.FullName, "022_LawEditorWinUI"))
            dir = dir.Parent
        End While
        Return Path.Combine(dir.FullName, "022_LawEditorWinUI", "src", "Conf", name)
    End Function

    Private Shared Function ConfText(ByVal name As String) As String
        Return File.ReadAllText(ConfPath(name))
    End Function

    Friend Shared Function Find(Of T As Control)(ByVal panel As Control, ByVal name As String) As T
        Return CType(panel.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), T)
    End Function

    Friend Shared Sub LoadTermList()
        LawEditorProgramInfo.wordAnalysisNew = ConfText("용어정비2.txt")
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        LawEditorProgramInfo.Abbr = ConfText("Abbreviation.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Sub

    ''' <summary>The panel in the left panel of the 개정 pane, half the editor's width unless its layout needs more; the pane has its page to itself.</summary>
    Private Shared Function Shown(ByVal workspace As uWorkspaceMainTab) As Control
        Dim pane As uLawEditorSub = workspace.LawEditorMain.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LawWorkControl
        Assert.Equal(Math.Max(CInt(workspace.LawEditorMain.Width / 2), pane.pnLeft.MinimumSize.Width), pane.pnLeft.Width)
        Assert.Equal({0.0F, 100.0F}, CType(pane.Parent.Parent, TableLayoutPanel).ColumnStyles.Cast(Of ColumnStyle).Select(Function(c) c.Width))
        Return pane.pnLeft.Controls.Cast(Of Control).Single()
    End Function

    ''' <summary>조문 검사, 입안·심사 기준 검색 and 조문 입법례 (MenuProcess: Asterisk with the tab) open the article check panel on that tab.</summary>
    <Fact>
    Public Sub ArticleCheckMenusOpenTheArticleCheckPanelOnTheirTab()
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()

            workspace(LawReviewType.Asterisk, 2) = True

            Dim panel As uTabCheckJomun = Assert.IsType(Of uTabCheckJomun)(Shown(workspace))
            Dim tabs = Member(Of DevExpress.XtraTab.XtraTabControl)(panel, "tab_checkRevisedContents")
            Assert.Equal(2, tabs.SelectedTabPageIndex)
            Assert.True(tabs.SelectedTabPage.Contains(panel.sub_ModifiedDocCheck))
            workspace(LawReviewType.Asterisk, 0) = True
            Assert.Same(panel, Shown(workspace))
            Assert.Equal(0, tabs.SelectedTabPageIndex)
        End Using
    End Sub

    ''' <summary>A panel is never narrower than its designer lays it out: in an editor area half of which is narrower, 조문 검사's check boxes stand side by side and 더보기 whole.</summary>
    <Fact>
    Public Sub AReviewPanelIsAsWideAsItsDesignerLaysItOut()
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.reviewCheckJomun, 2) = True

            Dim panel As Control = Shown(workspace)
            Assert.True(Find(Of CheckBox)(panel, "cb_checkReferences").Left >= Find(Of CheckBox)(panel, "cb_checkBlank").Right)
            Dim more As Control = Find(Of Control)(panel, "btn_more")
            Assert.True(more.Right <= more.Parent.ClientSize.Width AndAlso more.Width >= TextRenderer.MeasureText(more.Text, more.Font).Width, more.Bounds.ToString())
        End Using
    End Sub

    ''' <summary>In a window narrower than that, the editor beside 조문 검사 keeps a quarter of the pane: the panel keeps its layout, and its left panel scrolls to it.</summary>
    <Fact>
    Public Sub BesideAReviewPanelTheEditorKeepsAWidthToWorkIn()
        Using host As New HostMain()
            host.Size = New Drawing.Size(900, 700)
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.reviewCheckJomun, 2) = True

            Dim panel As Control = Shown(workspace)
            Dim pane As uLawEditorSub = workspace.LawEditorMain.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LawWorkControl
            Assert.True(pane.LeHwpEditMain.Width >= pane.Width \ 4 - 1, pane.LeHwpEditMain.Width & " of " & pane.Width)
            Assert.True(panel.Width >= panel.MinimumSize.Width AndAlso panel.Width > pane.pnLeft.ClientSize.Width AndAlso pane.pnLeft.DisplayRectangle.Width >= panel.Width, panel.Width & " in " & pane.pnLeft.DisplayRectangle.ToString())
        End Using
    End Sub

    ''' <summary>The article check panel's 닫기 goes back to the work tabs and closes the panel: the 현행 pane stands again beside the 개정 pane.</summary>
    <Fact>
    Public Sub TheArticleCheckPanelsCloseButtonClosesIt()
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.reviewCheckJomun, 2) = True
            Find(Of Button)(Shown(workspace), "btn_close").PerformClick()
            Dim pane As uLawEditorSub = workspace.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LawWorkControl
            Assert.Equal(0, pane.pnLeft.Controls.Count + pane.pnLeft.Width)
            Assert.Equal({50.0F, 50.0F}, CType(pane.Parent.Parent, TableLayoutPanel).ColumnStyles.Cast(Of ColumnStyle).Select(Function(c) c.Width))
            Assert.False(workspace(LawReviewType.reviewCheckJomun, 2))
        End Using
    End Sub

    ''' <summary>The editor area as the program sets it up: the panes 현행 and 개정, the draft's data behind them.</summary>
    Friend Shared Function EditorArea(ByVal host As frmMain) As uWorkspaceMainTab
        LawEditorProgramInfo.LawConfigWorkTab = New List(Of Dictionary(Of LawWorkDetType, String)) From {
            New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.OriginalJoMun, "현행"}, {LawWorkDetType.ModifiedJoMun, "개정"}}}
        Dim workspace As New uWorkspaceMainTab()
        host.workspaceEditorTab = workspace
        workspace.Dock = DockStyle.Fill
        host.Controls.Add(workspace)
        workspace.SetHeaderTop()
        workspace.LawEditorMain.LawViewMainLawData = If(host.workspaceDataList, New LawViewMainList()).LawViewMainLawDataList
        Return workspace
    End Function

    ''' <summary>법령 용어검토 (MenuProcess: 정보체계, tab 1) hosts the word panel, whose 용어검토 tab makes its term check on the draft's editor.</summary>
    <Fact>
    Public Sub TermReviewMenuHostsTheWordPanelOnItsTermTab()
        LawEditorProgramInfo.EasyLawAnalysis = ConfText("알법검토.txt")
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()

            workspace(LawReviewType.정보체계, 1) = True

            Dim panel As uSubCheckAndReplaceWords = Assert.IsType(Of uSubCheckAndReplaceWords)(Shown(workspace))
            Dim tabs = Member(Of DevExpress.XtraTab.XtraTabControl)(panel, "XtraTabControl1")
            Assert.Equal({"단어찾기", "용어검토", "띄어쓰기", "한자찾기"}, tabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
            Assert.Equal(1, tabs.SelectedTabPageIndex)
            Dim terms As uSubCheckWordsNew = Assert.IsType(Of uSubCheckWordsNew)(Member(Of Control)(panel, "PanelControl2").Controls.Cast(Of Control).Single())
            Dim editor As LEHwpEdit = workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            Assert.Same(editor, GetType(uSubCheckWordsNew).GetField("HwpCtrl", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(terms))
        End Using
    End Sub

    ''' <summary>단어찾기 (the word panel's tab 0): a click on a word row opens its category's guide (HWP\easyLaw_N_0.hwp.tmp) at the word's paragraph, which 알법검토.txt gives after its "&amp;".</summary>
    <Fact>
    Public Sub WordSearchRowClickGoesToTheWordInItsGuide()
        LawEditorProgramInfo.EasyLawAnalysis = ConfText("알법검토.txt")
        For Each guide As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(ConfPath("알법검토.txt")), "..", "HWP"))
            File.Copy(guide, Path.Combine(UtilFolder.GetHWPFolder(), Path.GetFileName(guide)), True)
        Next
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.정보체계, 0) = True

            Dim panel As Control = Shown(workspace)
            Dim grid = Member(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl2")
            Dim rows As DataTable = CType(grid.DataSource, DataTable)
            Member(Of DevExpress.XtraGrid.Views.Grid.GridView)(panel, "GridView2").FocusedRowHandle = rows.Rows.IndexOf(rows.Select("third = '수개의'").Single())
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})

            Dim guideView As LEHwpEdit = Member(Of LEHwpEdit)(panel, "LeHwpEditMain")
            Dim para As Integer
            guideView.UtilHwp.GetPos(0, para, 0)
            Assert.StartsWith("수개의:", guideView.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(para))
        End Using
    End Sub

    ''' <summary>단어찾기 with a category chosen (법령 문장 정비) and words apart ("법령 한"): the rows of that category that hold every word, none of another.</summary>
    <Fact>
    Public Sub WordSearchInACategoryListsThatCategorysRowsAlone()
        LawEditorProgramInfo.EasyLawAnalysis = ConfText("알법검토.txt")
        For Each guide As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(ConfPath("알법검토.txt")), "..", "HWP"))
            File.Copy(guide, Path.Combine(UtilFolder.GetHWPFolder(), Path.GetFileName(guide)), True)
        Next
        Using host As New HostMain()
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.정보체계, 0) = True

            Dim panel As Control = Shown(workspace)
            Member(Of DevExpress.XtraEditors.ComboBoxEdit)(panel, "CboFirst").SelectedIndex = 2
            Member(Of DevExpress.XtraEditors.TextEdit)(panel, "TxtSearch").Text = "법령 한"
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Member(Of Control)(panel, "LbtnWordSearch"), {EventArgs.Empty})

            Dim rows As DataTable = CType(Member(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl2").DataSource, DataTable)
            Assert.Equal({"하여야 한다"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("third").ToString))
        End Using
    End Sub

    ''' <summary>A word panel's 검토/검사 over all its words (its first way of matching), in a shown window: the words it found.</summary>
    Friend Shared Function Run(ByVal host As Form, ByVal panel As Control) As DataTable
        host.Controls.Add(panel)
        host.Show()
        Find(Of DevExpress.XtraEditors.ComboBoxEdit)(panel, "CboAppMethod").SelectedIndex = 0
        Find(Of Button)(panel, "LawBtnRun").PerformClick()
        Return CType(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource, DataTable)
    End Function

    ''' <summary>용어검토 → 검토/검사 finds the terms of 용어정비2.txt, 기타[*조사] through the 조사 of Abbreviation.txt.</summary>
    <Fact>
    Public Sub TermReviewListsTheListedTermsOfTheDraft()
        LoadTermList()
        Using hwp As New LEHwpEdit, host As New Form
            hwp.UtilHwp.InsertText(Draft)
            Dim found As DataTable = Run(host, New uSubCheckWordsNew(hwp))
            Assert.Equal({"기타는", "당해"}, found.Rows.Cast(Of DataRow).Select(Function(r) r("val2").ToString.Trim).OrderBy(Function(s) s))
            ' Each term is placed where it stands in its paragraph, also after another rule's term in the same part (바꾸기 and 취소 work there).
            Dim paragraphs() As String = hwp.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)
            Assert.All(found.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(paragraphs(CInt(r("nPara"))).IndexOf(r("val2").ToString.Trim), CInt(r("nPos"))))
        End Using
    End Sub

    ''' <summary>한자찾기 → 검토/검사 lists the words of the Hanja list in the draft's text, as it parses it (its 개정 text).</summary>
    <Fact>
    Public Sub HanjaCheckListsTheListedWordsOfTheDraft()
        LawEditorProgramInfo.wordAnalysisHanja = ConfText("틀리기 쉬운 단어 및 한자.txt")
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        Using host As New HostMain()
            Dim hwp As LEHwpEdit = EditorArea(host).GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            hwp.UtilHwp.InsertText("도로법" & vbCrLf & "제1조(조사) 관리청은 매 년도 도로의 갯수를 조사한다.")
            Dim found As DataTable = Run(host, New uSubCheckHanja(hwp))
            Assert.Equal({"갯수", "년도"}, found.Rows.Cast(Of DataRow).Select(Function(r) r("val2").ToString.Trim).OrderBy(Function(s) s))
        End Using
    End Sub

    ''' <summary>한자찾기 with a word whose help (맞춤법) is the last of 용어정비2도움말.txt: each word shows the text of its help, and the words after it are checked too.</summary>
    <Fact>
    Public Sub HanjaCheckShowsEachWordsHelpUpToTheLastOfItsFile()
        LawEditorProgramInfo.wordAnalysisHanja = "■ 갯수 ▶ 개수 → 맞춤법" & vbCrLf & "■ 년도 ▶ 연도 → 한자표기"
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        ' A message box that a failure opens is closed, so that the test fails and does not wait.
        Using host As New HostMain(), dismiss As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
            AddHandler dismiss.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            Dim hwp As LEHwpEdit = EditorArea(host).GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            hwp.UtilHwp.InsertText("도로법" & vbCrLf & "제1조(조사) 관리청은 매 년도 도로의 갯수를 조사한다.")
            Dim found As DataTable = Run(host, New uSubCheckHanja(hwp))
            Assert.Equal({"갯수: 한글 맞춤법에 맞게 씁니다.", "년도: 잘못 쓰기 쉬운 한자어는 바른 표기로 고쳐 씁니다."}, found.Rows.Cast(Of DataRow).Select(Function(r) r("val2").ToString.Trim & ": " & r("AfterWord").ToString).OrderBy(Function(s) s))
        End Using
    End Sub

    ''' <summary>한자찾기 places a word that opens its part where it stands, also when another rule's word was found in that part before.</summary>
    <Fact>
    Public Sub HanjaCheckPlacesAWordOpeningThePartAfterAnotherRulesWord()
        LawEditorProgramInfo.wordAnalysisHanja = ConfText("틀리기 쉬운 단어 및 한자.txt")
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        Using host As New HostMain()
            Dim hwp As LEHwpEdit = EditorArea(host).GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            hwp.UtilHwp.InsertText("도로법" & vbCrLf & "제1조(조사) 갯수는 매 년도 조사한다.")
            Dim found As DataTable = Run(host, New uSubCheckHanja(hwp))
            Assert.Equal(2, found.Rows.Count)
            Assert.All(found.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(r("Part").ToString.IndexOf(r("val2").ToString.Trim), CInt(r("nPos"))))
        End Using
    End Sub

    ''' <summary>알기 쉬운 법령 용어 검사 → 검토/검사 lists the terms of the draft's body in its grid.</summary>
    <Fact>
    Public Sub EasyTermCheckListsTheTermsOfTheDraft()
        LoadTermList()
        Dim main As New HostMain()
        ' The start draft, its body holding the draft.
        LawViewMainDataFileSave.Open(ConfPath("sample.law3"), main.workspaceDataList)
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(Draft)
            main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HOBO).HwpData = hwp.UtilHwp.GetData()
        End Using
        EditorArea(main)
        Dim tabs As New uTabCheckEasyLawWords()
        main.Controls.Add(tabs)

        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of Control)(tabs.sub_CheckWordsNew, "btnCheck"), {EventArgs.Empty})

        Dim found As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(tabs.sub_CheckWordsNew, "gc_findWordList").DataSource, DataTable)
        Assert.Equal({"기타는", "당해"}, found.Rows.Cast(Of DataRow).Select(Function(r) r("col_matchWord").ToString.Trim).OrderBy(Function(s) s))
        Assert.Equal("해당", found.Select("col_matchWord = '당해'").Single()("col_repFixWord"))
    End Sub

    ''' <summary>알기 쉬운 법령 용어 검사, its panel shown again after an edit of the 개정 pane, checks the text as it stands.</summary>
    <Fact>
    Public Sub EasyTermCheckReadsTheDraftAsItStandsWhenItsPanelIsShownAgain()
        LoadTermList()
        Using host As New HostMain()
            LawViewMainDataFileSave.Open(ConfPath("sample.law3"), host.workspaceDataList)
            ' Started, the host unshown: each show of the panel saves the panes into the law.
            host.IsCompleteLoading = True
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            workspace.SetEditorDataAllReflesh(False)
            Dim draftPane As LEHwpEdit = workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            draftPane.UtilHwp.Clear()
            draftPane.UtilHwp.InsertText("도로법" & vbCrLf & "제1조(목적) 이 법은 도로에 관하여 규정한다. 기타는 조례로 정한다.")
            Dim found = Function() As IEnumerable(Of String)
                            workspace(LawReviewType.CHECK_EASY_STD, 1) = True
                            Dim words As uSubCheckWordsRep = CType(Shown(workspace), uTabCheckEasyLawWords).sub_CheckWordsNew
                            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of Control)(words, "btnCheck"), {EventArgs.Empty})
                            workspace(LawReviewType.CHECK_EASY_STD, 1) = False
                            Return CType(Find(Of DevExpress.XtraGrid.GridControl)(words, "gc_findWordList").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("col_matchWord").ToString.Trim).OrderBy(Function(w) w).ToList()
                        End Function
            Assert.Equal({"기타는"}, found())

            draftPane.UtilHwp.InsertText(" 당해 도로도 같다.")
            Assert.Equal({"기타는", "당해"}, found())
        End Using
    End Sub

    ''' <summary>알기 쉬운 법령 용어 검사 → 검토 with the rule list on the start draft, its body holding the text: the terms found and their suggestions (col_repFixWord).</summary>
    Private Shared Function EasyTermCheck(ByVal list As String, ByVal text As String) As DataTable
        LoadTermList()
        LawEditorProgramInfo.wordAnalysisNew = list
        Using main As New HostMain()
            LawViewMainDataFileSave.Open(ConfPath("sample.law3"), main.workspaceDataList)
            Using hwp As New LEHwpEdit
                hwp.UtilHwp.InsertText("도로법" & vbCrLf & text)
                main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HOBO).HwpData = hwp.UtilHwp.GetData()
            End Using
            EditorArea(main)
            Dim tabs As New uTabCheckEasyLawWords()
            main.Controls.Add(tabs)
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of Control)(tabs.sub_CheckWordsNew, "btnCheck"), {EventArgs.Empty})
            Return CType(Find(Of DevExpress.XtraGrid.GridControl)(tabs.sub_CheckWordsNew, "gc_findWordList").DataSource, DataTable)
        End Using
    End Function

    ''' <summary>알기 쉬운 법령 용어 검사 with a rule of three bracket groups: each group of the suggestion takes the alternative of the word found in that group.</summary>
    <Fact>
    Public Sub EasyTermCheckFillsEachBracketGroupOfARule()
        Dim found As DataTable = EasyTermCheck("■ [당해|동] [관계|소관] [기관|부서] ▶ [해당|같은] [관련|담당] [기구|부처] → 순화용어", "제1조(목적) 동 소관 기관이 도로를 관리한다.")
        Assert.Equal("같은 담당 기구", found.Rows.Cast(Of DataRow).Single()("col_repFixWord"))
    End Sub

    ''' <summary>알기 쉬운 법령 용어 검사 with a rule that multiplies the number found ("(12×$=#,###)개월"): the product as written, without leading zeros.</summary>
    <Fact>
    Public Sub EasyTermCheckWritesAMultipliedNumberWithoutLeadingZeros()
        Dim found As DataTable = EasyTermCheck("■ △년 ▶(12×$=#,###)개월 → 순화용어", "제1조(기간) 도로의 점용기간은 3년으로 한다.")
        Assert.Equal("36개월", found.Rows.Cast(Of DataRow).Single()("col_repFixWord"))
    End Sub

    ''' <summary>입안·심사 기준 검색 shows the standard of the category found (정의 › 용어의 정의) with the caret on its paragraph.</summary>
    <Fact>
    Public Sub DraftingStandardSearchShowsTheStandardAtItsCategory()
        Using server As New StandInServer, host As New HostMain()
            host.workspaceDataList = New LawViewMainList()
            host.IsCompleteLoading = True
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.Asterisk, 0) = True
            Dim standard As LEHwpEdit = Find(Of LEHwpEdit)(CType(Shown(workspace), uTabCheckJomun).sub_searchDocuments, "joContHwpCtrl_FormFix")
            Dim list, para As Integer
            standard.UtilHwp.GetPos(list, para)
            Assert.Equal("가. 용어의 정의", standard.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(para))
        End Using
    End Sub

    ''' <summary>조문 입법례 on a new draft lists the categories of the drafting precedents to choose from (전체, then the second level's).</summary>
    <Fact>
    Public Sub DraftingPrecedentsListTheirCategoriesForADraft()
        Using server As New StandInServer, host As New HostMain()
            host.workspaceDataList = New LawViewMainList() With {.LawMainDataType = LawMainDataWorkType.Make_Ad_Optional}
            host.IsCompleteLoading = True
            Dim workspace As uWorkspaceMainTab = EditorArea(host)
            host.Show()
            workspace(LawReviewType.Asterisk, 1) = True
            Dim categories = Find(Of DevExpress.XtraEditors.ComboBoxEdit)(CType(Shown(workspace), uTabCheckJomun).sub_checkCreateIndex, "cb_step2nd")
            Assert.Equal({"전체", "목적", "정의", "시행일"}, categories.Properties.Items.Cast(Of ComboBoxData).Select(Function(i) i.Text))
        End Using
    End Sub

    ''' <summary>경과한 날 계산기: 계산 counts the period as typed into its box, from the day after the base day.</summary>
    <Fact>
    Public Sub ElapsedDayCalculatorCountsThePeriodAsTyped()
        Using calculator As New frmPastDateCalculoarPop(Nothing, Nothing)
            calculator.Show()
            Dim controls As List(Of Control) = AttachedTableTests.AllControls(calculator).ToList()
            controls.OfType(Of DateTimePicker).Single().Value = New Date(2026, 12, 20)
            controls.OfType(Of ComboBox).Single().SelectedIndex = 1
            controls.OfType(Of NumericUpDown).Single().Controls.OfType(Of TextBox).Single().Text = "6"
            AttachedTableTests.Press(calculator, "계산")
            Assert.Contains(controls.OfType(Of Label), Function(l) l.Text = "2027. 6. 21. (월)")
        End Using
    End Sub

    ''' <summary>연관정보 (MenuProcess: CheckReferInfo) of a draft of a law with maintenance opinions lists each opinion in the 정비의견 view, under the law's title.</summary>
    <Fact>
    Public Sub RelatedInfoListsTheLawsMaintenanceOpinions()
        ServerDraftRunTests.PutTemplatesInPlace()
        If LawEditorProgramInfo.LawUserInfo Is Nothing Then LawEditorProgramInfo.LawUserInfo = New LawUserInfoData()
        Using server As New StandInServer, host As New HostMain()
            host.workspaceDataList = New LawViewMainList()
            host.workspaceDataList.LawViewMainLawDataList.LawLSID = "001001"
            host.workspaceDataList.LawViewMainLawDataList.LawName = "도서관이용자보호법"
            host.Show()
            host.MenuProcess(LawMenuEventType.CheckReferInfo)
            Using opinions As frmReferenceInfoViewPop = host.OwnedForms.OfType(Of frmReferenceInfoViewPop).Single()
                Assert.Matches("^「도서관이용자보호법」 정비의견\r\n[\s\S]*입법사유:\r\n\s*이용자 정보의 보관 기간이 시행령에 위임되어 있으나 위임 범위가 불명확함\.",
                               Member(Of LEHwpEdit)(opinions, "hwpView_lmSts_FormFix").UtilHwp.GetText(False))
            End Using
        End Using
    End Sub

    ''' <summary>A click on 용어검토's word grid before any 검토, while it has no word, does nothing.</summary>
    <Fact>
    Public Sub TermReviewClickOnTheEmptyWordGridDoesNothing()
        Using hwp As New LEHwpEdit, host As New Form, panel As New uSubCheckWordsNew(hwp)
            host.Controls.Add(panel)
            host.Show()
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of Control)(panel, "GridControl3"), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Null(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource)
        End Using
    End Sub

    ''' <summary>The term check (SubCheckWord)'s 이전 before any 검토, while its word grid is empty, does nothing.</summary>
    <Fact>
    Public Sub TermCheckPreviousBeforeAnyCheckDoesNothing()
        Using hwp As New LEHwpEdit, host As New Form, panel As New uSubCheckWords(hwp)
            host.Controls.Add(panel)
            host.Show()
            Find(Of Button)(panel, "LawBtn1").PerformClick()
            Assert.Null(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource)
        End Using
    End Sub

    ''' <summary>Each 법안정보 item (MenuProcess: 0 법령정보, 1 사용자, 2 제출(공포)자, 3 개정문 설정) and the login (-1) open their own tab.</summary>
    <Fact>
    Public Sub LawInfoItemsOpenTheirOwnTab()
        If LawEditorProgramInfo.LawUserInfo Is Nothing Then LawEditorProgramInfo.LawUserInfo = New LawUserInfoData()
        Dim expected() As String = {"사용자", "법령정보", "사용자", "제출(공포)자", "개정문 설정"}
        For menuIndex As Integer = -1 To 3
            Using form As New frmLwInfoCorrect(Nothing, New LawViewMainList(), menuIndex)
                Dim tabs As TabControl = form.Controls.OfType(Of TabControl).Single()
                Assert.Equal(expected(menuIndex + 1), tabs.SelectedTab.Text)
            End Using
        Next
    End Sub

End Class
