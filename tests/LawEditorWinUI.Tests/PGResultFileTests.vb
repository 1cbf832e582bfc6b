Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The PG work as a user runs it (신규's gazette or 공포안 in the 공포문 pane, 분석 confirmed, 업데이트 with the styling
''' agreed), then 결과저장: the files it writes, read back.
''' </summary>
Public Class PGResultFileTests

    ''' <summary>분석 and 업데이트 (or the given commands) of the given document in the program's PG work; the main window is returned shown.</summary>
    Friend Shared Sub AnalyseAndUpdate(ByVal main As ReviewPanelTests.HostMain, ByVal lines As String(), ByVal ParamArray commands As LawMenuEventType())
        OpenPGWork(main)
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON).HwpData = edit.UtilHwp.GetData()
        End Using
        main.workspaceEditorTab.SetEditorDataAllReflesh(False)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim confirm As Control = form.Controls.Find("btnSave", True).FirstOrDefault()
                        ' 확인 once the window holds its 공포번호, which a caller's own answer may be the one to type.
                        Dim number As Control = form.Controls.Find("txt_ancNo", True).FirstOrDefault()
                        If TypeOf form Is frmPGAnalyzeResultPop Then
                            If confirm IsNot Nothing AndAlso confirm.Visible AndAlso number.Text.Trim() <> "" Then CType(confirm, Button).PerformClick()
                        ElseIf form.Modal AndAlso form.Visible Then
                            form.DialogResult = DialogResult.Yes
                        End If
                    Next
                End Sub
            timer.Start()
            For Each command As LawMenuEventType In If(commands.Length > 0, commands, {LawMenuEventType.LawPgAnalyzer, LawMenuEventType.RevisionProProcess})
                main.MenuProcess(command)
            Next
        End Using
    End Sub

    ''' <summary>The program's PG work (작성) in the shown main window.</summary>
    ''' <summary>A 공포 draft saved with its 공포문 and opened at the program's start (a main window of its own) shows that 공포문, not the blank draft's guide text.</summary>
    <Fact>
    Public Sub AGazetteDraftSavedWithItsTextOpensWithThatText()
        Using main As New ReviewPanelTests.HostMain(), started As New ReviewPanelTests.HostMain()
            OpenPGWork(main)
            Dim gazette As Func(Of LawViewMainList, LawViewHwpData) = Function(list) list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.LAW).GetLawData("").LawViewHwpData(LawWorkDetType.PLAN_CON)
            gazette(main.workspaceDataList).HwpData = UtilHwpCtrl.getHwpData("국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.")
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".law3")
            LawViewMainDataFileSave.Save(file, main.workspaceDataList)
            GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(started).SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            started.Show()
            Assert.True(started.mainBackWorker.openLawData(False, file))
            IO.File.Delete(file)
            Assert.Equal("국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", UtilHwpCtrl.getHwpText(gazette(started.workspaceDataList).HwpData).Trim())
        End Using
    End Sub

    Private Shared Sub OpenPGWork(ByVal main As ReviewPanelTests.HostMain)
        ServerDraftTests.PutConfInPlace()
        LawViewMainDataFileSave.Open(Path.Combine(Path.GetDirectoryName(GetType(PGResultFileTests).Assembly.Location), "Conf", "LawConfigTabBasePG.LawDat"), LawEditorProgramInfo.LawConfigWorkTabPG)
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        main.mainBackWorker.LawLoadNew()
        main.MenuProcess(LawMenuEventType.ModeChange)
    End Sub

    <Fact>
    Public Sub SavingWritesTheGazettesAddendaAndAmendment()
        ' In force six months after its 공포 (2026. 11. 24.), on 2027. 5. 24.: the folder and the 부칙 heading carry the 공포일.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                    "법률 제20481호", "도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                    "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "제4조 중 ""제3자에게""를 ""다른 사람에게""로 한다.",
                                    "부칙", "이 법은 공포 후 6개월이 경과한 날부터 시행한다."})
            ' An amendment earlier in the year of this 공포 (March before November), which its 연혁 lists.
            main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGHistoryList(9, "도서관이용자보호법", "제20100호", "2026. 3. 2.", "2026. 9. 3.", "일부개정", "법률")
            Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(folder)
            Try
                Call New LawPGUtilComWork().savePG(main.workspaceDataList, folder & "\결과")

                Assert.Equal("도서관이용자보호법 (법률 제20481호, 2026. 11. 24.)", Path.GetFileName(Directory.GetDirectories(folder).Single()))
                Assert.Contains("제20100호", File.ReadAllText(Directory.GetFiles(folder, "연혁.txt", SearchOption.AllDirectories).Single()))
                Dim saved As Func(Of String, String) = Function(name) UtilHwpCtrl.getHwpText(File.ReadAllText(Directory.GetFiles(folder, name, SearchOption.AllDirectories).Single()))
                Dim addenda As String = saved("부칙.hwp"), amendment As String = saved("제개정문.hwp")
                Assert.Contains("이 법은 공포 후 6개월이 경과한 날부터 시행한다.", addenda)
                ' The 제정's 부칙, the 일부개정's and this 공포's, oldest first.
                Assert.Matches("부칙 <법률 제17001호, 2020\. 3\. 10\.>[^<]+부칙 <법률 제19105호, 2023\. 1\. 3\.>[^<]+부칙 <법률 제20481호, 2026\. 11\. 24\.>", addenda)
                ' Its own 부칙 under its heading, as the 부칙 pane shows it after 업데이트.
                Assert.Matches("부칙 <법률 제20481호, 2026\. 11\. 24\.>\s+이 법은 공포 후 6개월이 경과한 날부터 시행한다\.", addenda)
                Assert.DoesNotContain("제1조(목적)", addenda)
                Assert.Contains("도서관이용자보호법 일부를 다음과 같이 개정한다.", amendment)
                Assert.Matches("제3조제1항 중 .3년.을 .2년.으로 한다\.", amendment)
                Assert.DoesNotContain("제1조(목적)", amendment)
            Finally
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SavingAPromulgationToThePCNamesItAndListsItInThePGWorksRecentFiles()
        ' 저장 of the 공포안 after 업데이트: the dialog offers "(공포안) …", the center's question is answered No, and the
        ' file is then offered by 불러오기 of the PG work, as opening it offers it.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                    "법률 제20481호", "도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                    "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "제4조 중 ""제3자에게""를 ""다른 사람에게""로 한다.",
                                    "부칙", "이 법은 공포한 날부터 시행한다."})
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".law3x"), offered As String = Nothing
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            Try
                AttachedTableTests.Answering(Sub() main.mainBackWorker.saveLawFile(),
                                             Function(form)
                                                 If form.Text <> "법령안 저장" Then Return False
                                                 Dim name As ComboBox = AttachedTableTests.AllControls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                                 offered = name.Text
                                                 name.Text = file
                                                 Return AttachedTableTests.Press(form, "Save")
                                             End Function,
                                             Function(form) form.Text = ProductData.PRODUCT_NAME AndAlso AttachedTableTests.Press(form, "No"))
                Assert.Equal("(공포안) 도서관이용자보호법", offered)
                Assert.Contains(file, LawEditorProgramInfo.LawRecentFiles.RecentFilesPG)
            Finally
                IO.File.Delete(file)
                IO.File.Delete(Path.ChangeExtension(file, ".hwpx"))
            End Try
        End Using
    End Sub

    ''' <summary>비우기 of 불러오기's list in the PG work empties the PG work's list and leaves the 작성 work's.</summary>
    <Fact>
    Public Sub EmptyingTheRecentListInThePGWorkEmptiesThePGWorksList()
        Dim recent As LawRecentFiles = LawEditorProgramInfo.LawRecentFiles
        Using main As New ReviewPanelTests.HostMain()
            OpenPGWork(main)
            recent.RecentFilesAdd(Path.Combine(Path.GetTempPath(), "작성.law3"))
            recent.RecentFilesPGAdd(Path.Combine(Path.GetTempPath(), "공포.law3x"))
            Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
            Dim openMenu = CType(ribbon.GetType().GetProperty("pmOpen", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ribbon), DevExpress.XtraBars.PopupMenu)
            Dim link As DevExpress.XtraBars.BarItemLink = openMenu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).Single(Function(l) l.Item.Caption = "비우기")
            GetType(DevExpress.XtraBars.BarItem).GetMethod("PerformClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link.Item, {link})

            Assert.Empty(recent.RecentFilesPG)
            Assert.Contains(Path.Combine(Path.GetTempPath(), "작성.law3"), recent.RecentFiles)
        End Using
        recent.RecentFilesAllDel()
    End Sub

    <Fact>
    Public Sub BatchRunOnAGazetteNotYetAnalysedOffersItsAnalysisFirst()
        ' 일괄실행 straight after 신규: its question answered Yes, the 공포문 is divided as 분석 divides it; pressed again, it runs.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                    "법률 제20481호", "도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                    "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "제4조 중 ""제3자에게""를 ""다른 사람에게""로 한다.",
                                    "부칙", "이 법은 공포한 날부터 시행한다."},
                             LawMenuEventType.RevisionProProcessAll, LawMenuEventType.RevisionProProcessAll)

            Dim body As LawViewMainLawDataSub = main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
            Assert.Contains("대출이 끝난 날부터 2년 동안 보관할 수 있다.", UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingAfterAPlansAnalysisAppliesItsAmendment()
        ' A 공포안: its cover page (40 paragraphs of the stand-in), the reason, the law text, its 부칙 and, from the third
        ' page, its 신ㆍ구조문대비표.
        Dim plan As New List(Of String) From {"도서관이용자보호법 일부개정법률안"}
        plan.AddRange(Enumerable.Repeat("", 39))
        plan.AddRange({"1. 제안이유", "이용자 정보의 보관 기간을 줄이려는 것임.", "2. 주요내용", "가. 보관 기간을 2년으로 줄임(안 제3조제1항).",
                       "법률 제20481호", "도서관이용자보호법 일부개정법률안", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                       "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "", "부칙", "이 법은 공포한 날부터 시행한다."})
        plan.AddRange(Enumerable.Repeat("", 84 - plan.Count))
        plan.AddRange({"신ㆍ구조문대비표", "현 행" & vbTab & "개 정 안"})
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, plan.ToArray())

            Dim body As LawViewMainLawDataSub = main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.BODY).GetLawData("")
            Assert.Contains("대출이 끝난 날부터 2년 동안 보관할 수 있다.", UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            ' The 개정문 pane holds the plan's 개정문, not its cover and reason.
            Dim amendment As String = UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
            Assert.Contains("도서관이용자보호법 일부를 다음과 같이 개정한다.", amendment)
            Assert.DoesNotContain("제안이유", amendment)
        End Using
    End Sub

    <Fact>
    Public Sub AnalysingAPlanWithoutACoverShowsItsAddendaInTheAddendaPane()
        ' A 공포안 all on one page, which the plan's 부칙 search (from page 2) passes by: 분석, its 공포번호 given, shows the
        ' law's 부칙 and the plan's (updateAdHIstoryPlanContents) in the 부칙 pane's 공포.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AttachedTableTests.Answering(Sub() AnalyseAndUpdate(main, {"도서관이용자보호법 일부개정법률안", "1. 제안이유", "이용자 정보의 보관 기간을 줄이려는 것임.",
                                                                      "2. 주요내용", "가. 보관 기간을 2년으로 줄임(안 제3조제1항).", "법률 제20481호",
                                                                      "도서관이용자보호법 일부개정법률안", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                                                      "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "", "부칙", "이 법은 공포 후 3개월이 경과한 날부터 시행한다."},
                                                                LawMenuEventType.LawPgAnalyzer),
                                         Function(form)
                                             Dim number As Control = form.Controls.Find("txt_ancNo", True).FirstOrDefault()
                                             If number IsNot Nothing Then number.Text = "20481"
                                             Return number IsNot Nothing
                                         End Function)

            Dim addenda As LawViewMainLawDataSub = main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.AD).GetLawData("")
            Assert.Matches("부칙 <법률 제19105호, 2023\. 1\. 3\.>[\s\S]+부칙 [^\n]*<제20481호, [^>]+>\s+이 법은 공포 후 3개월이 경과한 날부터 시행한다\.",
                           UtilHwpCtrl.getHwpText(addenda.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub AnalysingAGazetteLeavesTheReasonsAfterItsAddendaOutOfThem()
        ' A gazette that prints its 개정이유 after the 부칙, as the 관보 does: 분석 shows the 부칙 in the 부칙 pane without that heading.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                    "법률 제20481호", "도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                    "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "부칙", "이 법은 공포한 날부터 시행한다.",
                                    "◇ 개정이유 및 주요내용", "이용자 정보의 보관 기간을 줄이려는 것임."}, LawMenuEventType.LawPgAnalyzer)
            Dim addenda As String = UtilHwpCtrl.getHwpText(main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("이 법은 공포한 날부터 시행한다.", addenda)
            Assert.DoesNotContain("개정이유", addenda)
        End Using
    End Sub

    ''' <summary>분석 of a 공포안 (its cover page, as UpdatingAfterAPlansAnalysisAppliesItsAmendment's) whose 부칙 amends 공공데이터활용촉진법.</summary>
    Private Shared Sub AnalyseAPlanAmendingAnotherLaw(ByVal main As ReviewPanelTests.HostMain)
        Dim plan As New List(Of String) From {"도서관이용자보호법 일부개정법률안"}
        plan.AddRange(Enumerable.Repeat("", 39))
        plan.AddRange({"1. 제안이유", "이용자 정보의 보관 기간을 줄이려는 것임.", "법률 제20481호", "도서관이용자보호법 일부개정법률안",
                       "도서관이용자보호법 일부를 다음과 같이 개정한다.", "제3조제1항 중 ""3년""을 ""2년""으로 한다.", "", "부칙",
                       "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조(다른 법률의 개정) ① 공공데이터활용촉진법 일부를 다음과 같이 개정한다.",
                       "제3조제2항 중 ""이용자 정보""를 ""이용자의 정보""로 한다."})
        AttachedTableTests.Answering(Sub() AnalyseAndUpdate(main, plan.ToArray(), LawMenuEventType.LawPgAnalyzer),
                                     Function(form)
                                         Dim number As Control = form.Controls.Find("txt_ancNo", True).FirstOrDefault()
                                         If number IsNot Nothing Then number.Text = "20481"
                                         Return number IsNot Nothing
                                     End Function)
    End Sub

    <Fact>
    Public Sub AnalysingAPlanWhoseAddendaAmendAnotherLawShowsThatLawInTheOtherLawTab()
        ' 분석 adds the law the plan's 부칙 amends to the 타법개정 group, which shows it with empty panes until it is fetched,
        ' then its own text.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAPlanAmendingAnotherLaw(main)

            ' frmMain.OnLawViewMainUtilAction's showing of that law again, outside its message box: the law not fetched yet, its panes are empty.
            Dim otherLaw As uDockBylOtherList = main.workspaceEditorTab.ULawMainTabeob
            otherLaw.SetEditorGroupData(LawViewType.Law, False)
            Assert.Equal("공공데이터활용촉진법", otherLaw.LawViewMainLawData.LawName)
            Assert.All(otherLaw.LayoutGroupList, Sub(pane) Assert.Equal("", pane.LeHwpEdit.UtilHwp.GetText(False).Trim()))

            ' Its row's double-click (frmPGLawEFList) fetches and analyses it: its panes show its own text, not the plan's law.
            main.mainBackWorker.SetPGLawEFList(EFListType.타법개정, "공공데이터활용촉진법")
            otherLaw.SetEditorGroupData(LawViewType.Law, False)
            Dim shown As String = String.Join(vbLf, otherLaw.LayoutGroupList.Select(Function(pane) pane.LeHwpEdit.UtilHwp.GetText(False)))
            Assert.Contains("공공기관의 장은 공공데이터를 누구나 이용할 수 있도록", shown)
            Assert.DoesNotContain("대출이 끝난 날부터", shown)

            ' Its 부칙 takes the plan's new 부칙 (read from the plan, FinalHang), not the plan's law's body.
            Dim addenda As LawViewMainLawDataSub = otherLaw.LawViewMainLawData.LawViewLawSubUtil(LawViewType.AD).GetLawData()
            Assert.DoesNotContain("대출이 끝난 날부터", UtilHwpCtrl.getHwpText(addenda.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingTheOtherLawOfAPlanAmendsItAndMarksItsRowDone()
        ' 법령목록's 타법개정 row opened (SetPGLawEFList), 업데이트 amends that law, gives it the plan's 부칙 and marks its row 완료,
        ' with no error box.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAPlanAmendingAnotherLaw(main)
            main.mainBackWorker.SetPGLawEFList(EFListType.타법개정, "공공데이터활용촉진법")

            Dim boxes As New List(Of String)
            AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.RevisionProProcess),
                                         Function(form)
                                             boxes.Add(CStr(form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(form)))
                                             Return AttachedTableTests.Press(form, "Yes") OrElse AttachedTableTests.Press(form, "OK")
                                         End Function)

            Assert.DoesNotContain(boxes, Function(text) text IsNot Nothing AndAlso text.Contains("오류"))
            Dim otherLaw As LawViewMainLawData = main.workspaceDataList.GetLawViewMainDataTabeobItem("공공데이터활용촉진법")
            Assert.True(otherLaw.LawIsExec)
            Dim body As LawViewMainLawDataSub = otherLaw.LawViewLawSubUtil(LawViewType.BODY).GetLawData()
            Assert.Contains("이용자의 정보를 제공하여서는 아니 된다.", UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Dim addenda As LawViewMainLawDataSub = otherLaw.LawViewLawSubUtil(LawViewType.AD).GetLawData()
            Assert.Matches("부\s*칙 <법률 제20481호, [^>]+>\s+제1조\(시행일\) 이 법은 공포한 날부터 시행한다\.", UtilHwpCtrl.getHwpText(addenda.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub RecoveringAPlanWorkspaceWhoseOtherLawIsFetchedOpensItWithNoErrorBox()
        ' 분석, the 타법개정 row opened (its law fetched), the watcher's save, then the next start's 복구 (Program.LawFileEx) and
        ' its opening in the running program: the workspace comes back with its other law, and no error box; as at the start,
        ' its tab row has no 타법개정 tab (that law is reached through 법령목록).
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAPlanAmendingAnotherLaw(main)
            main.mainBackWorker.SetPGLawEFList(EFListType.타법개정, "공공데이터활용촉진법")
            Dim recovery As New LawFileException()
            recovery.Save(main.workspaceDataList)
            Assert.True(recovery.IsRecovery(""))
            Dim file As String = recovery.Recovery()

            Dim boxes As New List(Of String)
            AttachedTableTests.Answering(Sub() Assert.True(main.mainBackWorker.openLawData(False, file)),
                                         Function(form)
                                             boxes.Add(CStr(form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(form)))
                                             Return AttachedTableTests.Press(form, "OK")
                                         End Function)

            Assert.True(boxes.Count = 0, String.Join(vbLf, boxes))
            Assert.Equal("도서관이용자보호법", main.workspaceDataList.LawViewMainLawDataList.LawName)
            Assert.False(main.workspaceEditorTab.HeaderTop.BtnList.Single(Function(b) b.Index = main.workspaceEditorTab.HeaderTop.TabeobIndex).Btn.Visible)
            ' Its row opened again shows the other law fetched before.
            main.mainBackWorker.SetPGLawEFList(EFListType.타법개정, "공공데이터활용촉진법")
            Dim editor As uDockBylOtherList = main.workspaceEditorTab.LawEditorMain
            Assert.Equal("공공데이터활용촉진법", editor.LawViewMainLawData.LawName)
            Assert.Contains("공공기관의 장은 공공데이터를 누구나 이용할 수 있도록", String.Join(vbLf, editor.LayoutGroupList.Select(Function(pane) pane.LeHwpEdit.UtilHwp.GetText(False))))
        End Using
    End Sub

    ''' <summary>A 공포 workspace of two 시행일 in the given window, each with its body: the 기본시행일's made, holding 현행 and 공포 text.</summary>
    Private Shared Function TwoEffectiveDates(ByVal main As ReviewPanelTests.HostMain) As LawViewMainLawData
        main.workspaceDataList = New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        law.LawViewLawDataList.AddRowLawPGEFDate("기본", "20320204", "Y", "ANC", "M:3", "")
        law.LawViewLawDataList.AddRowLawPGEFDate("제4조", "20320504", "N", "ANC", "M:6", "")
        For Each efDate As String In {"20320204", "20320504"}
            law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도서관이용자보호법", "본문1", True, UtilHwpCtrl.getHwpData(If(efDate = "20320204", "제3조(이용자 정보의 보관) 2년 동안 보관할 수 있다.", "")), EFDate:=efDate)
        Next
        Dim basic As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY, "20320204").GetLawData()
        basic.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = UtilHwpCtrl.getHwpData("제3조(이용자 정보의 보관) 3년 동안 보관할 수 있다.")
        basic.isExec = True
        Return law
    End Function

    <Fact>
    Public Sub OpeningAProvisosEffectiveDateCarriesTheTextOfTheDateBeforeIt()
        ' The 법령 목록's switch to the 단서시행일 (MainViewWorker.SetPGLawEFList) starts that date's text from the 기본시행일's,
        ' and its 현행, which 업데이트 reads, too.
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = TwoEffectiveDates(main)

            main.mainBackWorker.PGDataCopy("20320504", law)

            Dim proviso As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY, "20320504").GetLawData()
            Assert.Contains("2년 동안 보관할 수 있다.", UtilHwpCtrl.getHwpText(proviso.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Assert.Contains("3년 동안 보관할 수 있다.", UtilHwpCtrl.getHwpText(proviso.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub TheLawListOpensTheProvisosEffectiveDate()
        ' 법령 목록 (frmPGLawEFList) lists both 시행일; 확인 on the 단서시행일 opens it.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), list As New frmPGLawEFList
            OpenPGWork(main)
            Dim law As LawViewMainLawData = TwoEffectiveDates(main)
            law.LawSelectEFDate = "20320204"
            list.workspaceDataList = main.workspaceDataList
            list.Show(main)
            Dim grid As DevExpress.XtraGrid.GridControl = CType(list.Controls.Find("grd_ancList", True).Single(), DevExpress.XtraGrid.GridControl)
            Assert.Equal({"기본시행일", "단서시행일"}, CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Val2").ToString()))

            CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 1
            CType(list.Controls.Find("btnOk", True).Single(), Button).PerformClick()

            Assert.Equal("20320504", law.LawSelectEFDate)
            Assert.Contains("2년 동안 보관할 수 있다.", UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub TheArticleHistoryOfAMinistrysRuleNamesTheMinistrysKind()
        ' 조문이력 on an article the gazette of a 시행규칙 (문화체육관광부령) amended: the 공포 just analysed is listed under the
        ' kind its number carries, as 결과저장's heading and the server's own row name it.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseAndUpdate(main, {"도서관이용자보호법 시행규칙 일부개정령을 이에 공포한다.", "문화체육관광부장관 홍길동 (인)", "2026년 11월 24일",
                                    "문화체육관광부령 제450호", "도서관이용자보호법 시행규칙 일부개정령", "도서관이용자보호법 시행규칙 일부를 다음과 같이 개정한다.",
                                    "제3조제2항 중 ""뺀다""를 ""제외한다""로 한다.", "부칙",
                                    "제1조(시행일) 이 규칙은 공포 후 1개월이 경과한 날부터 시행한다.",
                                    "제2조(신고서에 관한 경과조치) 이 규칙 시행 당시 종전의 서식에 따라 한 신고는 이 규칙에 따른 신고로 본다."})
            main.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            main.workspaceEditorTab.GetSelectedHwpControl().UtilHwp.MovePos(0, 3, 0)

            main.MenuProcess(LawMenuEventType.InfoModifiedLaw)

            Using history As Form = Application.OpenForms("frmHistoryInfoPop")
                Dim grid As DataGridView = history.Controls.OfType(Of DataGridView)().Single()
                Assert.Equal({"제450호|문화체육관광부령", "제401호|문화체육관광부령"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value & "|" & r.Cells(6).Value))
            End Using
        End Using
    End Sub

End Class
