Imports LawEditor.Biz.Structure.View

''' <summary>
''' A new law made by name, the open menu's server entry, the screen settings' button groups and the law pick
''' popup, worked on the main window as the program sets it up.
''' </summary>
Public Class NewDraftAndSettingsTests

    Public Sub New()
        ServerDraftTests.PutConfInPlace()
    End Sub

    Private Shared Function All(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, All(Of T)(c)))
    End Function

    Private Shared Function Ribbon(ByVal main As frmMain) As uMainMenu
        Return CType(GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), uMainMenu)
    End Function

    ''' <summary>
    ''' 신규작성(제정) with a name gives a draft whose body is the blank law, read into parts as a law loaded
    ''' from the PC; opened as 신규 opens it, it shows that law and 실행 writes its 제정 sentence.
    ''' </summary>
    <Fact>
    Public Sub ANewLawByNameOpensWithItsBlankLawAndRunWritesItsEnactment()
        Dim draft As LawViewMainList
        Using dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            dialog.Show()
            CType(dialog.Controls.Find("RdoLwMethodSelect", True).Single(), DevExpress.XtraEditors.RadioGroup).SelectedIndex = 2
            Dim panel As uCreateNewEdit = All(Of uCreateNewEdit)(dialog).Single()
            All(Of TextBox)(panel).Single().Text = "데이터기본법"
            All(Of Button)(panel).Single().PerformClick()
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            draft = dialog.workspaceDataList
        End Using
        Using main As New ReviewPanelTests.HostMain()
            Ribbon(main).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            ' As LawDataNew hands the dialog's draft to the main window.
            Call New LawFileAnalyzer(main, LawAnalyzerType.NEW_Input_DB_Main_timerMain_Sub, draft, draft.LawViewMainLawDataList, LawViewType.TYPE_EDITOR, LawWorkDetType.NOT_SET).AnalyzerWorkStart()
            Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
            Assert.Contains("제1조(목적)", pane(LawWorkDetType.ModifiedJoMun).GetText(False))

            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Contains("데이터기본법 제정법률안", pane(LawWorkDetType.RevisionCommand).GetText(False))
        End Using
    End Sub

    ''' <summary>The save check that 신규 and 파일 열기 run first, on the main window before any draft is open: nothing to save, they go on.</summary>
    <Fact>
    Public Sub TheSaveCheckBeforeAnyDraftLetsTheCommandGoOn()
        Using main As New ReviewPanelTests.HostMain()
            Assert.Equal(DialogResult.Yes, main.LawDataSaveChk())
        End Using
    End Sub

    ''' <summary>The open menu rebuilt with the recent files keeps its server entry as SetMenuServer left it.</summary>
    <Fact>
    Public Sub TheOpenMenusServerEntryKeepsItsStateWhenTheListIsRebuilt()
        Using main As New ReviewPanelTests.HostMain()
            Dim menu As uMainMenu = Ribbon(main)
            Dim openMenu = CType(GetType(uMainMenu).GetProperty("pmOpen", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu), DevExpress.XtraBars.PopupMenu)
            Dim serverOpen = Function() openMenu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).Select(Function(l) l.Item).Single(Function(i) i.Caption = "서버에서 불러오기")
            menu.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            For Each signedIn As Boolean In {False, True}
                menu.SetMenuServer(signedIn, signedIn)
                menu.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
                Assert.Equal(signedIn, serverOpen().Enabled)
            Next
        End Using
    End Sub

    ''' <summary>The open menu, rebuilt after each file as the program rebuilds it, lists the recent files newest first.</summary>
    <Fact>
    Public Sub TheOpenMenuListsTheRecentFilesNewestFirst()
        Dim recent As New LawRecentFiles()
        Dim menu As New uMainMenu()
        AddHandler recent.OnLawRecentChange, Sub() menu.SetRecentFilesList(recent)
        Dim files As String() = {"가", "나", "다"}.Select(Function(n) Path.Combine(Path.GetTempPath(), n & ".law3")).ToArray()
        For Each file As String In files
            recent.RecentFilesAdd(file)
        Next
        Dim openMenu = CType(GetType(uMainMenu).GetProperty("pmOpen", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(menu), DevExpress.XtraBars.PopupMenu)
        Assert.Equal(files.Reverse(), openMenu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).Select(Function(l) l.Item.Tag).OfType(Of String)())
    End Sub

    ''' <summary>존재하지 않는 파일 지우기 drops the file no longer on the PC and keeps the others newest first.</summary>
    <Fact>
    Public Sub DroppingTheMissingFilesKeepsTheOthersNewestFirst()
        Dim recent As New LawRecentFiles()
        Dim files As String() = {"하", "가", "마"}.Select(Function(n) Path.Combine(Path.GetTempPath(), n & ".law3")).ToArray()
        For Each file As String In files
            IO.File.WriteAllText(file, "")
            recent.RecentFilesAdd(file)
        Next
        IO.File.Delete(files(0))
        recent.RecentFilesExistDel()
        Array.ForEach(files, AddressOf IO.File.Delete)
        Assert.Equal({files(1), files(2)}, recent.RecentFiles)
    End Sub

    ''' <summary>
    ''' 설정's 메뉴 버튼 그룹 lists the main menu's groups of the work type, all ticked while the settings are
    ''' empty; a group unticked and saved is hidden from the menu, one marked (필수) can't be unticked.
    ''' </summary>
    <Fact>
    Public Sub AButtonGroupUntickedInTheSettingsIsHiddenAfterSaving()
        LawEditorProgramInfo.LawConfigBtnGrp.Clear()
        LawEditorProgramInfo.LawConfigBtnGrpExcept.Clear()
        Using main As New ReviewPanelTests.HostMain()
            Dim menu As uMainMenu = Ribbon(main)
            menu.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            Dim groups As List(Of MenuGroupControl) = menu.GetMenuGroupList(main.workspaceDataList.LawMainDataType)
            Using config As New frmConfig With {.LawMainDataType = main.workspaceDataList.LawMainDataType}
                config.Show(main)
                Dim settings As uLawConfigTab = All(Of uLawConfigTab)(config).Single()
                settings.Visible = True
                Dim list As CheckedListBox = All(Of CheckedListBox)(settings).Single()
                ' Each caption once (the menu's two 일괄업무 groups are one row).
                Assert.Equal(groups.Select(Function(g) g.Text.Trim).Distinct(), list.Items.Cast(Of Object).Select(Function(i) i.ToString()))
                Assert.Equal(list.Items.Count, list.CheckedItems.Count)

                list.SetItemChecked(groups.FindIndex(Function(g) g.Name = "mnuRevisionToolEtc"), False)
                ' A group its caption marks (필수) can't be unticked.
                list.SetItemChecked(groups.FindIndex(Function(g) g.Name = "mnuFile"), False)
                All(Of Button)(config).Single(Function(b) b.Name = "btnSave").PerformClick()
                Assert.True(config.grbReLoad)
            End Using
            ' As the 설정 button applies a saved change.
            menu.SetBtnGrpConfig()
            menu.SetMenuView(main.workspaceDataList, main.workspaceEditorTab.LawEditorMain.SelectLawViewType, main.workspaceEditorTab.SelectlawWorkDetType, main.workspaceEditorTab.bTabeob)

            Assert.False(groups.Single(Function(g) g.Name = "mnuRevisionToolEtc").Visible)
            Assert.True(groups.Single(Function(g) g.Name = "mnuRevisionTool").Visible)
            Assert.True(groups.Single(Function(g) g.Name = "mnuFile").Visible)
        End Using
        LawEditorProgramInfo.LawConfigBtnGrp.Clear()
        LawEditorProgramInfo.LawConfigBtnGrpExcept.Clear()
    End Sub

    ''' <summary>
    ''' 설정 in the PG work writes the PG work's groups alone: a group unticked and saved there stays ticked in the
    ''' 작성 work's 설정, and the PG work's 설정 opened again (its list read back from the file) shows it unticked.
    ''' </summary>
    <Fact>
    Public Sub AGroupUntickedInThePGWorksSettingsLeavesTheDraftWorksGroups()
        LawEditorProgramInfo.LawConfigBtnGrp.Clear()
        LawEditorProgramInfo.LawConfigBtnGrpExcept.Clear()
        LawEditorProgramInfo.LawConfigBtnGrpPG.Clear()
        Using main As New ReviewPanelTests.HostMain()
            Ribbon(main).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            Dim ticked = Function(work As LawMainDataWorkType, save As Boolean) As Boolean
                             Using config As New frmConfig With {.LawMainDataType = work}
                                 config.Show(main)
                                 Dim settings As uLawConfigTab = All(Of uLawConfigTab)(config).Single()
                                 settings.Visible = True
                                 Dim list As CheckedListBox = All(Of CheckedListBox)(settings).Single()
                                 Dim index As Integer = list.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString() = "개정도구")
                                 Dim wasTicked As Boolean = list.GetItemChecked(index)
                                 If save Then list.SetItemChecked(index, False) : All(Of Button)(config).Single(Function(b) b.Name = "btnSave").PerformClick()
                                 Return wasTicked
                             End Using
                         End Function
            Assert.True(ticked(LawMainDataWorkType.현장설명, True))
            Assert.True(ticked(LawMainDataWorkType.품질관리, False))
            Assert.False(ticked(LawMainDataWorkType.현장설명, False))
        End Using
        LawEditorProgramInfo.LawConfigBtnGrpPG.Clear()
    End Sub

    ''' <summary>
    ''' 설정 in the PG work lists and writes the PG work's tabs: a tab renamed and saved there is not in the 작성 work's
    ''' 설정, and the PG work's 설정 opened again (its tabs read back from the file) shows it.
    ''' </summary>
    <Fact>
    Public Sub ATabRenamedInThePGWorksSettingsLeavesTheDraftWorksTabs()
        Dim conf As String = Path.Combine(Path.GetDirectoryName(GetType(NewDraftAndSettingsTests).Assembly.Location), "Conf")
        LawViewMainDataFileSave.Open(Path.Combine(conf, "LawConfigTabBase.LawDat"), LawEditorProgramInfo.LawConfigWorkTab)
        LawViewMainDataFileSave.Open(Path.Combine(conf, "LawConfigTabBasePG.LawDat"), LawEditorProgramInfo.LawConfigWorkTabPG)
        Using main As New ReviewPanelTests.HostMain()
            Ribbon(main).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            Dim titles = Function(work As LawMainDataWorkType, rename As String) As List(Of String)
                             Using config As New frmConfig With {.LawMainDataType = work}
                                 config.Show(main)
                                 Dim settings As uLawConfigTab = All(Of uLawConfigTab)(config).Single()
                                 settings.Visible = True
                                 Dim grid As DataGridView = All(Of DataGridView)(settings).Single()
                                 Dim shown As List(Of String) = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToList()
                                 If rename IsNot Nothing Then CType(grid.Rows(0).DataBoundItem, DataRowView).Row("제목") = rename : All(Of Button)(config).Single(Function(b) b.Name = "btnSave").PerformClick()
                                 Return shown
                             End Using
                         End Function
            Assert.Equal({"공포문", "현행", "공포", "개정문", "대비표"}, titles(LawMainDataWorkType.현장설명, "공포문 원문"))
            Assert.DoesNotContain("공포문 원문", titles(LawMainDataWorkType.품질관리, Nothing))
            Assert.Equal("공포문 원문", titles(LawMainDataWorkType.현장설명, Nothing).First())
        End Using
        File.Delete(LawEditorProgramInfo.LawFilePathConfigTabPG)
        LawViewMainDataFileSave.Open(Path.Combine(conf, "LawConfigTabBasePG.LawDat"), LawEditorProgramInfo.LawConfigWorkTabPG)
    End Sub

    ''' <summary>The 법령 선택 popup shows the columns the user reads under their captions.</summary>
    <Fact>
    Public Sub TheLawPickPopupCaptionsItsColumns()
        Using popup As New frmLawSearchPop(New LawViewMainList, Nothing, Nothing, "", 0, 0, "")
            Dim grid As DataGridView = All(Of DataGridView)(popup).Single()
            Assert.Equal({"법령명", "종류", "공포정보", "시행일자"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        End Using
    End Sub

End Class
