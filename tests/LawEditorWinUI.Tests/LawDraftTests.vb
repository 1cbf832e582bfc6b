Imports LawEditor.Biz.Structure.View

''' <summary>
''' A law draft: the type dialog's choice of how to make it, and the editor showing a part of the
''' draft that has no record of its own yet.
''' </summary>
Public Class LawDraftTests

    Public Sub New()
        ServerDraftTests.PutConfInPlace()
    End Sub

    ''' <summary>
    ''' The dialog compares the chosen item's value (0, 1, 2 in its designer) with the work types
    ''' KLawWork, PCLoadWork and NewWork; it opens on PC에서 불러오기.
    ''' </summary>
    <Fact>
    Public Sub TheTypeDialogShowsThePanelOfTheChosenWay()
        Using dialog As New frmMakingTypeSelect
            dialog.Show()
            Dim content As Control = dialog.Controls.Find("PnSelectContent", True).Single()
            Assert.IsType(Of uLoadPcEdit)(content.Controls.Cast(Of Control).Single())

            CType(dialog.Controls.Find("RdoLwMethodSelect", True).Single(), DevExpress.XtraEditors.RadioGroup).SelectedIndex = 2
            Assert.IsType(Of uCreateNewEdit)(content.Controls.Cast(Of Control).Single())
        End Using
    End Sub

    ''' <summary>
    ''' PC에서 불러오기 offers five revision kinds for a 법령 (Reg, Rev, Del, AllRev, None), each shown by
    ''' its name in the name table and giving that kind to the draft; the first is preselected. Of its
    ''' law kinds, OrderDepartment is 부령.
    ''' </summary>
    <Fact>
    Public Sub EachRevisionKindOfThePcLoadHasItsNameAndKind()
        Using dialog As New frmMakingTypeSelect
            dialog.Show()
            CType(dialog.Controls.Find("RadioGroup1", True).Single(), DevExpress.XtraEditors.RadioGroup).SelectedIndex = 0
            Dim kinds As DevExpress.XtraEditors.RadioGroup = CType(dialog.Controls.Find("RadioGroup3", True).Single(), DevExpress.XtraEditors.RadioGroup)
            Assert.Equal({"제정", "일부개정", "폐지", "전부개정", "(폐지)제정"}, kinds.Properties.Items.Select(Function(i) i.Description))
            Assert.Equal(New Object() {LawRevType.ENACTMENT, LawRevType.PARTREVISION, LawRevType.REPEALED, LawRevType.ALLREVISION, LawRevType.PARTREPEALEENACTMENT},
                         kinds.Properties.Items.Select(Function(i) i.Value))
            Assert.Equal(LawRevType.ENACTMENT, CType(kinds.EditValue, LawRevType))
            Dim lawKind As DevExpress.XtraEditors.Controls.RadioGroupItem = CType(dialog.Controls.Find("RadioGroup2", True).Single(), DevExpress.XtraEditors.RadioGroup).Properties.Items(2)
            Assert.Equal("부령", lawKind.Description)
            Assert.Equal(LawType.OM, CType(lawKind.Value, LawType))
        End Using
    End Sub

    ''' <summary>
    ''' Each 법령종류 that PC에서 불러오기 offers under 법령, 시행 and 행정 is shown by its kind's name in the name table,
    ''' the name a draft of it bears in its title.
    ''' </summary>
    <Fact>
    Public Sub EveryLawKindOfThePcLoadIsNamed()
        Using dialog As New frmMakingTypeSelect
            dialog.Show()
            Dim group = Function(name As String) CType(dialog.Controls.Find(name, True).Single(), DevExpress.XtraEditors.RadioGroup)
            Dim names = Function(topIndex As Integer)
                            group("RadioGroup1").SelectedIndex = topIndex
                            Return group("RadioGroup2").Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem).Select(Function(i) i.Description).ToArray()
                        End Function
            Assert.Equal({"헌법", "법률", "부령", "지침", "기타"}, names(0))
            Assert.Equal({"총리령", "부령", "대통령훈령", "대통령령", "헌법", "헌법기관규칙", "기타"}, names(1))
            Assert.Equal({"총리령", "행정규칙"}, names(2))
        End Using
    End Sub

    ''' <summary>
    ''' PC에서 불러오기 of a 시행령 taken under the second 법령구분 (시행) as 대통령령, 전부개정, gives a 대통령령 of the 법령,
    ''' named as its plan and save question name it: "… 시행령 전부개정령안".
    ''' </summary>
    <Fact>
    Public Sub APcLoadedEnforcementDecreeIsAPresidentialDecree()
        Dim file As String = Path.Combine(Path.GetTempPath(), "하천관리법 시행령.txt")
        IO.File.WriteAllText(file, "하천관리법 시행령" & vbCrLf & "제1조(목적) 이 영은 하천관리법의 시행에 필요한 사항을 규정한다.")
        Using dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            dialog.Show()
            Dim click = Sub(name As String) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.Controls.Find(name, True).Single(), {EventArgs.Empty})
            Dim group = Function(name As String) CType(dialog.Controls.Find(name, True).Single(), DevExpress.XtraEditors.RadioGroup)
            AttachedTableTests.Answering(Sub() click("btn_findLawFile"), AttachedTableTests.OpenFile(file))
            group("RadioGroup1").SelectedIndex = 1
            Dim kinds As DevExpress.XtraEditors.RadioGroup = group("RadioGroup2")
            kinds.SelectedIndex = kinds.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem).ToList().FindIndex(Function(i) i.Description = "대통령령")
            group("RadioGroup3").EditValue = LawRevType.ALLREVISION
            click("BtnLwWrite")

            Dim draft As LawViewMainLawData = dialog.workspaceDataList.LawViewMainLawDataList
            Assert.Equal(LawTopType.Law, draft.LawTopType)
            Assert.Equal(LawType.PD, draft.LawType)
            Assert.Equal("하천관리법 시행령 전부개정령안", UtilContents.getRevDocTitle(draft.LawName, draft.LawTopType, draft.LawType, draft.LawLawTypeEtcName, draft.LawRevType))
        End Using
    End Sub

    ''' <summary>
    ''' Each revision kind of the law search (its designer lists 일부개정, 전부개정, 폐지, (폐지) 제정) gives
    ''' the draft the revision type its label names; the search item is disabled in the type dialog's designer.
    ''' </summary>
    <Fact>
    Public Sub EachRevisionKindOfTheLawSearchGivesItsRevisionType()
        Using dialog As New frmMakingTypeSelect, search As New uKlawSearchEdit(dialog)
            Assert.Equal(New LawRevType() {LawRevType.PARTREVISION, LawRevType.ALLREVISION, LawRevType.REPEALED, LawRevType.PARTREPEALEENACTMENT},
                         Enumerable.Range(0, 4).Select(Function(i) search.GetLawRevType(i)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' 법령안 작성 from the law search lists the law's 별표 and 서식 as the server gives them (AtAndFmAdd, which takes
    ''' the file's path on the server, LE_SEVER_PATH), each to be fetched when opened.
    ''' </summary>
    <Fact>
    Public Sub TheLawSearchsDraftListsTheLawsAttachedTablesAndForms()
        Using server As New StandInServer
            Dim list As New LawViewMainList
            AttachedTableTests.Answering(Sub() uKlawSearchEdit.AtAndFmAdd("001051", "105101", "20220916", list.LawViewMainLawDataList, list),
                                         Function(f) AttachedTableTests.Press(f, "OK"))
            Dim listed = Function(kind As LawViewType) list.LawViewMainLawDataList.LawViewLawSubUtil(kind, Nothing).GetLawDataList.Select(Function(d) d.LawTitle & " " & d.LawViewHwpData(LawWorkDetType.OriginalJoMun).LawViewHwpDataWebUrl).ToArray()
            Assert.Equal({"지원금 기준(제4조 관련) original/byl/105101_byl_1.txt"}, listed(LawViewType.CurrentLaw_At))
            Assert.Equal({"골목책방 지원 신청서 original/byl/105101_fm_1.txt"}, listed(LawViewType.CurrentLaw_Fm))
        End Using
    End Sub

    ''' <summary>
    ''' An attached table without a record of its own gets one made on the spot, one entry a pane
    ''' (Ctrl, Sub, RevisionCommand, All, Split): its own panes (현행, 개정) start empty, 개정문 shows the
    ''' applied command that the 별표 and 서식 share, and the comparison table and the plan are the body's.
    ''' </summary>
    <Fact>
    Public Sub ATableWithoutARecordShowsEmptyOwnPanesAndTheBodysShared()
        Dim list As New LawViewMainList
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim body As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
        Dim texts As New Dictionary(Of LawWorkDetType, String) From {
            {LawWorkDetType.OriginalJoMun, "제1조 현행"}, {LawWorkDetType.ModifiedJoMun, "제1조 개정"},
            {LawWorkDetType.CompareTable, "신ㆍ구조문대비표"}, {LawWorkDetType.LawContentPlan, "법령안"}}
        Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            For Each t In texts
                edit.UtilHwp.Clear()
                edit.UtilHwp.InsertText(t.Value)
                body.LawViewHwpData(t.Key) = New LawViewHwpData(edit.UtilHwp.GetData(False), LawViewDataFileType.hwp, "")
            Next
            edit.UtilHwp.Clear()
            edit.UtilHwp.InsertText("도로법 일부를 다음과 같이 개정한다.")
            body.LawViewHwpDataRevisionCommand = New LawViewHwpData(edit.UtilHwp.GetData(False), LawViewDataFileType.hwp, "")
        End Using
        Using editor As New uDockBylOtherList
            editor.SetEditorGroup(New List(Of Dictionary(Of LawWorkDetType, String)) From {
                New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.OriginalJoMun, "현행"}, {LawWorkDetType.ModifiedJoMun, "개정"}},
                New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.RevisionCommand, "개정문"}, {LawWorkDetType.CompareTable, "대비표"}},
                New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.LawContentPlan, "법령안"}}})
            editor.LawViewMainLawData = law
            editor(LawViewType.AT, False) = "별표1"

            editor.SetEditorGroupData(LawViewType.AT, False)

            Dim shown = Function(kind As LawWorkDetType) editor.LayoutGroupItem(kind).LeHwpEdit.UtilHwp.GetText(False).Trim()
            Assert.Equal("", shown(LawWorkDetType.OriginalJoMun))
            Assert.Equal("", shown(LawWorkDetType.ModifiedJoMun))
            Assert.Equal("도로법 일부를 다음과 같이 개정한다.", shown(LawWorkDetType.RevisionCommand))
            Assert.Equal("신ㆍ구조문대비표", shown(LawWorkDetType.CompareTable))
            Assert.Equal("법령안", shown(LawWorkDetType.LawContentPlan))
        End Using
    End Sub

    ''' <summary>
    ''' ▽ under the panes of a 서식 steps to the next ticked 서식: the panes show its text, and the law keeps it as the
    ''' 서식 shown last.
    ''' </summary>
    <Fact>
    Public Sub TheNextButtonOfAFormShowsTheNextTickedForm()
        Dim law As LawViewMainLawData = New LawViewMainList().LawViewMainLawDataList
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim keys As New List(Of String)
        For Each title As String In {"신청서", "확인서"}
            keys.Add(law.LawViewLawSubUtil(LawViewType.FM).LawDataAdd(title, "별지 제" & (keys.Count + 1) & "호서식", True, UtilHwpCtrl.getHwpData(title & " 양식")))
            law.LawViewLawSubUtil(LawViewType.FM).GetLawData(keys.Last()).chk = True
        Next
        Using editor As New uDockBylOtherList
            editor.SetEditorGroup(New List(Of Dictionary(Of LawWorkDetType, String)) From {
                New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.OriginalJoMun, "현행"}, {LawWorkDetType.ModifiedJoMun, "개정"}}})
            editor.LawViewMainLawData = law
            editor(LawViewType.FM, False) = keys(0)
            editor.SetEditorGroupData(LawViewType.FM, False)

            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(editor.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LawWorkControl.btnNext, {EventArgs.Empty})

            Assert.Equal("확인서 양식", editor.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.GetText(False).Trim())
            Assert.Equal(keys(1), law.LawFMLastKey)
        End Using
    End Sub

    ''' <summary>
    ''' The 부칙 split off a law loaded from the PC (uLoadPcEdit styles the 부칙 block, 법령안 작성 hands it to
    ''' BasicADContent) is the 부칙 view's 현행 text, its articles included; its 개정 text is that 부칙 followed
    ''' by the base of the new 부칙.
    ''' </summary>
    <Fact>
    Public Sub TheAddendumSplitOffALoadedLawIsTheCurrentTextOfTheAddendumView()
        Dim list As New LawViewMainList
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim addendum As String = "부칙 <법률 제1234호, 2020. 1. 1.>" & vbCrLf & "제1조(시행일) 이 법은 공포한 날부터 시행한다." & vbCrLf & "제2조(경과조치) 종전의 도로는 이 법에 따른 도로로 본다."
        Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            edit.UtilHwp.InsertText(addendum)
            Dim styler As New LawEditor.Biz.Structure.StyleLawADImpl(list, LawViewType.AD, LawWorkDetType.LINE, OutDocumentType.HWP)
            LawUtilCom.BasicADContent(list, CType(styler, LawEditor.Biz.Structure.IDocumentStyle).onStyleHwp(edit.UtilHwp.GetData(), LawWorkDetType.LINE))

            Dim view As LawViewMainLawDataSub = list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData()
            Dim shown = Function(kind As LawWorkDetType) As String
                            edit.UtilHwp.SetData(view.LawViewHwpData(kind).HwpData)
                            Return edit.UtilHwp.GetText(False).Trim()
                        End Function
            Assert.Equal(addendum, shown(LawWorkDetType.OriginalJoMun))
            Assert.StartsWith(addendum, shown(LawWorkDetType.ModifiedJoMun))
            Assert.Contains(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, shown(LawWorkDetType.ModifiedJoMun))
        End Using
    End Sub

    ''' <summary>
    ''' 공포법령 작성 (ModeChange) on a law draft reloads the start draft as the PG work, so the ribbon
    ''' shows the PG groups (분석, 업데이트, 공포정보 ...) in place of the law ones, and the editor opens on
    ''' the 공포문 tab, where 신규 puts the gazette, with every work tab there to click; the mode button then offers 법령안 작성.
    ''' </summary>
    <Fact>
    Public Sub ModeChangeOnALawDraftOpensThePGWork()
        Dim conf = Function(name As String) Path.Combine(Path.GetDirectoryName(GetType(LawDraftTests).Assembly.Location), "Conf", name)
        ' The editor tabs of a law draft and of the PG work, as the program's start loads them.
        LawViewMainDataFileSave.Open(conf("LawConfigTabBase.LawDat"), LawEditorProgramInfo.LawConfigWorkTab)
        LawViewMainDataFileSave.Open(conf("LawConfigTabBasePG.LawDat"), LawEditorProgramInfo.LawConfigWorkTabPG)
        Using main As New ReviewPanelTests.HostMain()
            LawViewMainDataFileSave.Open(conf("sample.law3"), main.workspaceDataList)
            Dim part = Function(owner As Object, name As String) owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
            Dim ribbon As Object = part(main, "UMainMenu")
            ' The open list that the main window's start fills.
            ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            Assert.Equal(LawMainDataWorkType.LAW, main.workspaceDataList.LawMainDataType)

            main.mainBackWorker.LawModeChange()

            Assert.Equal(LawMainDataWorkType.PG, main.workspaceDataList.LawMainDataType)
            ' The mode button offers the other work by its name (frmMain.ViewMainUtilAction: the 법령안 work is RivisionLaw).
            Assert.Equal("법령안 작성", part(ribbon, "btnModeChange").Caption)
            Assert.True(CType(part(ribbon, "mnuLawInfo"), Control).Visible)
            Assert.False(CType(part(ribbon, "mnuRevisionProcess"), Control).Visible)
            Dim tabs As uWorkspaceMainTab = main.workspaceEditorTab
            Assert.True(LawEditorProgramInfo.LawConfigWorkTabPG(tabs.HeaderTop.SelectIndex).ContainsKey(LawWorkDetType.LawContentPlan))
            Assert.Equal(LawEditorProgramInfo.LawConfigWorkTabPG.Count, tabs.HeaderTop.HeaderCount)
        End Using
    End Sub

    ''' <summary>
    ''' 공포법령 작성 (ModeChange) with the 용어검토 panel open and the editor focused: the law draft's workspace is closed
    ''' without an error and the PG work opens.
    ''' </summary>
    <Fact>
    Public Sub ModeChangeWithTheTermPanelOpenOpensThePGWork()
        Dim conf = Function(name As String) Path.Combine(Path.GetDirectoryName(GetType(LawDraftTests).Assembly.Location), "Conf", name)
        ' What the program's start reads: the PG work's editor tabs and the word list that the panel lists.
        LawViewMainDataFileSave.Open(conf("LawConfigTabBasePG.LawDat"), LawEditorProgramInfo.LawConfigWorkTabPG)
        LawEditorProgramInfo.EasyLawAnalysis = File.ReadAllText(conf("알법검토.txt"))
        Using main As New ReviewPanelTests.HostMain()
            CType(GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), Object).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            main.workspaceEditorTab(LawReviewType.정보체계, 1) = True
            ' The focus in the 개정 pane's view (the HWP control's), as a click on it puts it.
            AttachedTableTests.AllControls(main.workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)).First().Select()
            Dim errors As New List(Of String)

            AttachedTableTests.Answering(AddressOf main.mainBackWorker.LawModeChange, Function(f) AttachedTableTests.Press(f, "No"),
                                         Function(f)
                                             errors.Add(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                             Return AttachedTableTests.Press(f, "OK")
                                         End Function)

            Assert.Empty(errors)
            Assert.Equal(LawMainDataWorkType.PG, main.workspaceDataList.LawMainDataType)
            Assert.NotNull(main.workspaceEditorTab)
        End Using
    End Sub

    ''' <summary>
    ''' 법령안분해 of the plan made from a law loaded from the PC: the law is not on the server, so the 부칙
    ''' view's 현행 is its 부칙 history from the server, empty, and shows none of the law's articles (styling that empty
    ''' history pastes what 016 KlawDocParser.disposeHwpCtrl copies from it, with nothing selected: no earlier copy).
    ''' </summary>
    <Fact>
    Public Sub SplittingThePlanOfALawLoadedFromThePcShowsNoArticleAsItsAddenda()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0)
            Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
            pane(LawWorkDetType.ModifiedJoMun).ReplaceString("3년", "5년")
            ServerDraftRunTests.MakePlan(main)

            AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))

            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
            Assert.DoesNotContain("제1조(목적)", pane(LawWorkDetType.OriginalJoMun).GetText(False))
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' The plan of a 부령 loaded from the PC (시행, 부령: the plan kind None, the 안's, so the draft opens with the 안's plan), emptied
    ''' by hand: 표지 clicked after 실행 lists it again from the empty plan; after 법령안작성 (which builds an emptied plan again as
    ''' the 안) a click on 표지 finds the cover's first line at paragraph 0, where its entry holds an empty one, and lists the
    ''' plan's parts, each at its heading.
    ''' </summary>
    <Fact>
    Public Sub TheCoverOfAPcLoadedOrdinancesPlanListsItsParts()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법 시행규칙", "규칙", 1)
            Dim click = Sub(target As Control) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
            Dim entries = Function() main.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Cast(Of Control).Select(Function(entry) CType(entry.Controls(0), DevExpress.XtraEditors.SimpleButton)).ToList()
            Assert.Equal(LawType.OM, main.workspaceDataList.LawViewMainLawDataList.LawType)
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.LawContentPlan).LeHwpEdit.UtilHwp.Clear()
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            ' 표지 clicked in the 법령안 pane (entered, as the click's caret enters it): the entry is listed again from the plan, still empty.
            main.workspaceEditorTab.SelectlawWorkDetType = LawWorkDetType.LawContentPlan
            click(entries().First())
            ServerDraftRunTests.MakePlan(main)

            click(entries().First())

            ' The parts after 표지, 심사 전 and 심사 후 (a 부령 is a 법령).
            Dim plan As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.LawContentPlan).LeHwpEdit.UtilHwp
            Dim heading = Function(entry As DevExpress.XtraEditors.SimpleButton)
                              plan.SetPos(0, CInt(entry.AccessibleDescription), 0)
                              ' The number line names the 부령's ministry where an earlier test's sign-in left one (CI runs the classes in one host): the kind is checked.
                              Return Regex.Replace(entry.Text, "\s+", " ") & ": " & Regex.Replace(plan.GetParaText(-1).Trim(), "^\S+부령 ", "부령 ")
                          End Function
            Assert.Equal({"제ㆍ개정이유 및 주요내용: 1. 제안이유", "제ㆍ개정문: 부령 제   호", "부칙: 부      칙", "신구조문대비표: 신ㆍ구조문대비표"}.OrderBy(Function(entry) entry, StringComparer.Ordinal),
                         entries().Skip(3).Select(heading).OrderBy(Function(entry) entry, StringComparer.Ordinal))
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 정부제출법률안 pressed in the document list of a 법률's plan (job 62): the plan (the 법령안 pane's data) is converted and
    ''' its 부처법령안 kept for a way back; the 개정 text stays the law's. Both 의안 have 제안이유 and 주요내용 before the 개정문. The list keeps its 표지 entry for a 국무회의공포안, whose
    ''' layout has a cover, and has none for a 의원발의법률안 (의회발의안, MUNIC_COUNCIL).
    ''' </summary>
    <Fact>
    Public Sub ConvertingThePlansTypeConvertsThePlanAndLeavesTheAmendedText()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0)
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
            ServerDraftRunTests.MakePlan(main)
            Dim body As LawViewMainLawDataSub = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
            Dim plan As String = body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData

            Dim convert = Function(kind As String)
                              GetType(frmMain).GetMethod("LawDocList_OnLawDocListClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main,
                                  {Nothing, New uDockPlanIndexList.LawDocListClickEventArgs(New DevExpress.XtraEditors.SimpleButton With {.Text = kind}, 0)})
                              Return main.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Cast(Of Control).Select(Function(e) e.Controls(0).Text).ToList()
                          End Function
            convert("정부제출법률안")

            Assert.Equal(LawContentPlanType.PlanTypeAssG, main.workspaceDataList.LawViewMainLawDataList.LawContentPlanType)
            Assert.Equal(plan, body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData_gov)
            Assert.NotEqual(plan, body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
            Assert.Equal(body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData, body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData_assG)
            Dim sections As String = "제안이유\s+주요내용\s+법률 제\s+호\s+산림쉼터관리법 일부개정법률안\s+산림쉼터관리법 일부를 다음과 같이 개정한다\."
            Assert.Matches(sections, UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData))
            Assert.Matches("^산림쉼터관리법\s+제1조\(목적\)[^\n]*\s+제2조\(점검\)[^\n]*\s+② 점검 결과는 5년 동안", UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Trim())
            Assert.Equal("표지", convert("국무회의공포안").First())
            Assert.DoesNotContain("표지", convert("의원발의법률안"))
            Assert.Matches(sections, UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData))
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' The document list of a 법률's plan (LawTopType MAIN, the 법령) offers 심사 전 and 심사 후 after its 표지; 심사 후 pressed
    ''' marks the plan's 법제처 심사 note as done and becomes the current one, 심사 전 sets it back.
    ''' </summary>
    <Fact>
    Public Sub TheReviewButtonsOfALawsPlanSetItsReviewNote()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0)
            Dim entry = Function(text As String) main.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Cast(Of Control).Select(Function(e) CType(e.Controls(0), DevExpress.XtraEditors.SimpleButton)).Single(Function(b) b.Text = text)
            Dim note = Function() UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HWP, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.NewLawContent).HwpData)
            Dim click = Sub(text As String) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(entry(text), {EventArgs.Empty})
            Assert.Contains("법제처 심사 전", note())

            click("심사 후")
            Assert.Contains("법제처 심사를 마침", note())
            Assert.Equal(Drawing.Color.Blue, entry("심사 후").ForeColor)
            click("심사 전")
            Assert.Contains("법제처 심사 전", note())
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 입법예고문 of a 법률 and of a 부령 loaded from the PC: the 개정문 comes under the draft's title, its name, 일부개정 and its
    ''' kind's ending (021 PGDocumentLaw's F_법령구분), not under the ending alone.
    ''' </summary>
    <Theory>
    <InlineData("산림쉼터관리법", "법", 0, "일부개정법률안")>
    <InlineData("산림쉼터관리법 시행규칙", "규칙", 1, "일부개정령안")>
    Public Sub ThePreAnnouncementNoticeGivesTheAmendmentUnderTheDraftsTitle(ByVal lawName As String, ByVal itself As String, ByVal topIndex As Integer, ByVal title As String)
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, lawName, itself, topIndex)
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
            ServerDraftRunTests.MakePlan(main)
            main.MenuProcess(LawMenuEventType.DocCreateFw)
            Using notice As frmFWN = Application.OpenForms.OfType(Of frmFWN)().Single()
                Assert.Matches("\n" & Regex.Escape(lawName & " " & title) & "\s+" & Regex.Escape(lawName) & " 일부를 다음과 같이 개정한다\.", CType(notice.Controls.Find("fw_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False))
            End Using
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 관보게재문 of a 시행규칙 loaded from the PC as 부령 and as 총리령 (시행's 법령종류 at kind), 일부개정, a word changed, 실행 and
    ''' 법령안작성: the gazette opens on its template, its number line the kind's ("부령 제 호", "총리령 제 호").
    ''' </summary>
    <Theory>
    <InlineData(1, "부령")>
    <InlineData(0, "총리령")>
    Public Sub TheGazetteOfAPcLoadedOrdinanceIsNumberedAsItsKind(ByVal kind As Integer, ByVal number As String)
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법 시행규칙", "규칙", 1, kind)
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
            ServerDraftRunTests.MakePlan(main)
            main.MenuProcess(LawMenuEventType.DocCreatePg)
            Using gazette As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
                Assert.Matches("(?m)^\S*" & number & " 제 *호\s*$", CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False))
            End Using
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 관보게재문 of a 법률 loaded from the PC: the 대통령 and the 국무총리 (021 PGDocumentLaw asks the server for them by name) sign it.
    ''' </summary>
    <Fact>
    Public Sub TheGazetteOfAPcLoadedLawIsSignedByThePresidentAndThePrimeMinister()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0)
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("3년", "5년")
            ServerDraftRunTests.MakePlan(main)
            main.MenuProcess(LawMenuEventType.DocCreatePg)
            Using gazette As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
                Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
                Assert.Matches("(?m)^\s*대\s*통\s*령\s+홍\s*길\s*동", text)
                Assert.Matches("(?m)^\s*국\s*무\s*총\s*리\s+김\s*철\s*수", text)
            End Using
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 법령안작성 of a PC-loaded 법률 with a 별표, after a new 호 of 별표 1 (and a changed word of the 본문, or not) and 실행 on
    ''' each: the plan gives the 별표's sentence and its 호 among the law's amendments, after the 본문's and before the plan's 부칙.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub TheTablesSentencesStandBeforeThePlansAddenda(ByVal bodyToo As Boolean)
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0, table:="[별표 1]" & vbCrLf & "이용자 준수사항(제2조 관련)" & vbCrLf & "1. 쓰레기를 되가져갈 것" & vbCrLf &
                          "2. 취사를 하지 말 것" & vbCrLf & "3. 나무를 꺾지 말 것" & vbCrLf & "4. 야영을 하지 말 것")
            Dim pane = Function(kind As LawWorkDetType) main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
            If bodyToo Then pane(LawWorkDetType.ModifiedJoMun).ReplaceString("3년", "5년") : main.MenuProcess(LawMenuEventType.RevisionProProcess)
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
            AttachedTableTests.Tick(main)
            pane(LawWorkDetType.ModifiedJoMun).ReplaceString("2. 취사를 하지 말 것", "2. 취사를 하지 말 것" & vbCrLf & "2의2. 불을 피우지 말 것")
            ServerDraftRunTests.MakePlan(main)

            Dim plan As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
            Assert.Matches("산림쉼터관리법 일부를 다음과 같이 개정한다\.\s+" & If(bodyToo, "제2조제2항 중 [^\n]*5년[^\n]*\s+", "") &
                           "별표 1에 제2호의2를 다음과 같이 신설한다\.\s+2의2\. 불을 피우지 말 것\s+부\s*칙\s", plan)
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' 폐지 of a 법률 loaded from the PC, 실행 and 법령안작성: the plan's 개정문 repeals the law ("… 폐지법률안", then
    ''' "…을 폐지한다.", HwpRevisedCommand.getNewRevContDtl's sentence) before the plan's 부칙.
    ''' </summary>
    <Fact>
    Public Sub ThePlanOfAPcLoadedLawsRepealRepealsTheLaw()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0, revType:=LawRevType.REPEALED)
            ServerDraftRunTests.MakePlan(main)

            Dim plan As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
            Assert.Matches("산림쉼터관리법 폐지법률안\s+산림쉼터관리법을 폐지한다\.\s+부\s*칙\s", plan)
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>
    ''' PC에서 불러오기 of a law of two articles (its text says "이 " & itself), its 부칙 split off, as the 법령종류 at kind (the second,
    ''' unless given) under the 법령구분 at topIndex (법령: 법률, 시행: 부령), as revType (일부개정 unless given); 법령안 작성 opens the draft in the main window.
    ''' </summary>
    Private Shared Sub OpenFromThePc(ByVal main As ReviewPanelTests.HostMain, ByVal dialog As frmMakingTypeSelect, ByVal lawName As String, ByVal itself As String, ByVal topIndex As Integer, Optional ByVal kind As Integer = 1, Optional ByVal table As String = Nothing, Optional ByVal revType As LawRevType = LawRevType.PARTREVISION)
        ServerDraftRunTests.PutTemplatesInPlace()
        Dim file As String = Path.Combine(Path.GetTempPath(), lawName & ".hwp")
        Dim lines As New List(Of String) From {lawName, "제1조(목적) 이 " & itself & "은 산림쉼터의 관리에 필요한 사항을 정함을 목적으로 한다.",
                                               "제2조(점검) ① 시장ㆍ군수는 산림쉼터를 매년 점검하여야 한다.", "② 점검 결과는 3년 동안 보관하여야 한다.",
                                               "부칙 <제11111호, 2015. 3. 2.>", "이 " & itself & "은 공포한 날부터 시행한다."}
        ' A 별표 heads the second page (of 40 paragraphs, PC load putting two after the first line), where the load splits it off.
        If table IsNot Nothing Then lines.AddRange(Enumerable.Repeat("", 38 - lines.Count)) : lines.Add(table)
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines))
        dialog.Show()
        Dim click = Sub(name As String) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.Controls.Find(name, True).Single(), {EventArgs.Empty})
        Dim group = Function(name As String) CType(dialog.Controls.Find(name, True).Single(), DevExpress.XtraEditors.RadioGroup)
        AttachedTableTests.Answering(Sub() click("btn_findLawFile"), AttachedTableTests.OpenFile(file), Function(form) AttachedTableTests.Press(form, "Yes"))
        group("RadioGroup1").SelectedIndex = topIndex
        group("RadioGroup2").SelectedIndex = kind
        group("RadioGroup3").EditValue = revType
        click("BtnLwWrite")
        Dim draft As LawViewMainList = dialog.workspaceDataList
        GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        main.mainBackWorker.LawLoadNew()
        Call New LawFileAnalyzer(main, LawAnalyzerType.NEW_Input_DB_Main_timerMain_Sub, draft, draft.LawViewMainLawDataList, LawViewType.TYPE_EDITOR, LawWorkDetType.NOT_SET).AnalyzerWorkStart()
    End Sub

    ''' <summary>
    ''' The ▼ of the 부칙 in the document list of a PC-loaded 법률's plan lists its parts, and its entry goes to the 부칙 (LawUtilLawContent seeks
    ''' it as RC_151, the 부칙 that HwpRevisedLawPlan.getContentsLocation finds), not to the plan's first page.
    ''' </summary>
    <Fact>
    Public Sub TheSupplementaryProvisionsEntryOfTheDocumentListGoesToThem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            OpenFromThePc(main, dialog, "산림쉼터관리법", "법", 0)
            Dim click = Sub(target As Control) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
            Dim entry As Control = main.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Cast(Of Control).Single(Function(e) e.Controls(0).Text = "부칙")
            click(entry.Controls(1))
            Dim parts = entry.Controls.Cast(Of Control).Where(Function(c) "dtl".Equals(c.Tag)).ToList()
            Assert.Equal({"부칙"}, parts.Select(Function(c) c.Text))
            click(parts.Single())
            Assert.Equal("부칙", UtilString.removeBlank(main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.LawContentPlan).LeHwpEdit.UtilHwp.GetParaText(-1)))
            If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        End Using
    End Sub

    ''' <summary>A save whose .law3 file cannot be written returns False and leaves the draft modified under its old path.</summary>
    <Fact>
    Public Sub ASaveThatCannotWriteItsFileKeepsTheDraftModified()
        Using main As New ReviewPanelTests.HostMain()
            LawViewMainDataFileSave.Open(Path.Combine(Path.GetDirectoryName(GetType(LawDraftTests).Assembly.Location), "Conf", "sample.law3"), main.workspaceDataList)
            Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
            law.LawFileModify = True
            Dim oldPath As String = law.LawFilePath
            ' A folder that does not exist: the file cannot be created.
            Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "draft.law3")

            Assert.False(New LawFileAnalyzer(main).LawFileSave(target, main.workspaceDataList))
            Assert.True(law.LawFileModify)
            Assert.Equal(oldPath, law.LawFilePath)
        End Using
    End Sub
End Class
