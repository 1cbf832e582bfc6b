' Drives the PG promulgation screens and parsers end to end. Each test builds a LawViewMainList
' and fills it in one of two ways: directly through its AddRow helpers, or by typing text into an
' LEHwpEdit and passing the HWP data to LawPGUtilComWork.ADParse or PlanDocumentParser. It then
' checks the resulting DataTables, or opens a dialog on the list and reads its grids. The dialogs'
' grids, views and handlers are non-public, so the tests reach them by name through reflection,
' and a renamed control fails the test at run time. Editor-bound tests go through
' ReviewPanelTests.HostMain, and PGWorkspace binds the host's data list, tab and editor to each
' other before any pane is used.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The promulgation info of a PG draft: 수정's law list shows the effective dates that 분석 recorded, and its 유효기간
''' list the 부칙's validity rows with their 시행일; 삭제 takes the links of the article at the caret out of the link
''' list; 추가 offers the articles that cite the word; 분석 reads the gazette's 공포번호 and date, and its effective date
''' from the 부칙; 결과저장 writes the law text with its contacts; 도움말 → 테스트 lists the server's promulgated laws and opens one.
''' </summary>
Public Class PromulgationInfoTests

    ''' <summary>테스트 (공포법령업데이트) lists every promulgated law version of the server, the latest promulgation first; the one
    ''' chosen opens as 신규's gazette after 분석 (confirmed): the server's 공포문 of that version, its 공포번호 read and its 개정문 apart.</summary>
    <Fact>
    Public Sub TheTestListShowsThePromulgatedLaws()
        ' The config is put in place before the server block and the form are created, so the form
        ' reads it when it loads.
        ServerDraftTests.PutConfInPlace()
        ' The timer is created here but only started after the list has been checked, so the first
        ' assertions run without dialogs being closed.
        Using server As New StandInServer, test As New frmTestPromulgationLaw(), timer As New Timer With {.Interval = 100}
            test.Show()
            ' The first eight cells of each of the first two rows are joined by spaces. The
            ' trailing space in each expected string means the eighth cell is empty. The 시행령 row
            ' dated 2023. 6. 27. comes before the 법률 row dated 2023. 1. 3., which matches
            ' latest-first ordering.
            Assert.Equal({"1 도서관이용자보호법 시행령 법령 대통령령 제33600호 2023. 6. 27. 2023. 7. 4. ", "2 도서관이용자보호법 법령 법률 제19105호 2023. 1. 3. 2023. 7. 4. "},
                         test.table.Rows.Cast(Of DataRow).Take(2).Select(Function(r) String.Join(" ", r.ItemArray.Take(8))))
            ' BtnLwWrite opens modal dialogs that would block this thread. Every 100 ms the tick
            ' finds each open modal form: on the analysis dialog it clicks btnSave, and it closes
            ' any other modal form with OK.
            AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(
                Sub(f) If TypeOf f Is frmPGAnalyzeResultPop Then CType(f.Controls.Find("btnSave", True).First(), Button).PerformClick() Else f.DialogResult = DialogResult.OK)
            timer.Start()
            ' Looks up a non-public instance property of the form by name and returns its value
            ' for this form instance.
            Dim control As Func(Of String, Object) = Function(name) GetType(frmTestPromulgationLaw).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(test)
            ' Row handle 1 is the second row, the 법률 제19105호 row checked above, so the law opened
            ' afterwards is that one.
            CType(control("GridView2"), DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 1
            CType(control("BtnLwWrite"), Button).PerformClick()
            ' Reads back the law data that the form built for the chosen row.
            Dim law As LawViewMainLawData = test.resultLawViewMainList().LawViewMainLawDataList
            ' Reads the plain text of one work kind from the law's LAW view entry stored under the
            ' empty key.
            Dim text As Func(Of LawWorkDetType, String) = Function(kind) UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.LAW, Nothing).GetLawData("").LawViewHwpData(kind).HwpData)
            Assert.Equal(DialogResult.OK, test.DialogResult)
            ' The 공포번호 is stored as its bare digits, without 제 or 호.
            Assert.Equal("19105", law.LawANCNO)
            ' PLAN_CON holds the 공포문: the promulgation sentence, then the date in 년/월/일 form, then
            ' the number line.
            Assert.Matches("^국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다\.\s+2023년 1월 3일\s+법률 제19105호", text(LawWorkDetType.PLAN_CON))
            ' PLAN_REV holds the 개정문. Because [^부]+ allows no 부 between the enacting sentence and
            ' 제5조를 삭제한다., a 부칙 heading cannot appear before that command.
            Assert.Matches("^\s*도서관이용자보호법 일부개정법률\s+도서관이용자보호법 일부를 다음과 같이 개정한다\.[^부]+제5조를 삭제한다\.", text(LawWorkDetType.PLAN_REV))
        End Using
    End Sub

    ''' <summary>
    ''' A single 기본 effective-date row becomes one row in the 수정 dialog's law list. That row shows
    ''' the kind with 시행일 appended in Val2 and the law's name in Val3.
    ''' </summary>
    <Fact>
    Public Sub TheLawListShowsTheEffectiveDatesTheAnalysisRecorded()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawName = "도서관이용자보호법"
        ' The columns are the kind 기본, the date, Y, ANC and two empty fields.
        list.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate("기본", "20261215", "Y", "ANC", "", "")
        Using main As New ReviewPanelTests.HostMain(), info As New frmPGAnalyzeResultPop(main, list, False)
            info.Show()
            ' grd_ancList is a non-public member of the uSubAncList panel, so it is read through
            ' reflection.
            Dim grid As Object = info.uSubAncList.GetType().GetProperty("grd_ancList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(info.uSubAncList)
            Dim rows As DataTable = CType(CType(grid, DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("기본시행일", rows.Rows(0)("Val2"))
            Assert.Equal("도서관이용자보호법", rows.Rows(0)("Val3"))
        End Using
    End Sub

    <Fact>
    Public Sub EditingShowsTheEffectiveDateAndTheValidityRowsAsTheAnalysisDid()
        ' LawANCDate is set to the same day as the "20261124" passed to ADParse below, so the
        ' dialog and the parser agree on the 공포일.
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawName = "도서관이용자보호법" : list.LawViewMainLawDataList.LawANCDate = "2026. 11. 24."
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(String.Join(vbCrLf, "부칙", "제1조(시행일) 이 법은 공포 후 3개월이 경과한 날부터 시행한다.",
                                                "제2조(유효기간) 제3조제1항 및 제2항의 개정규정은 2029년 12월 31일까지 효력을 가진다."))
            ' For this 공포일, "공포 후 3개월" gives an effective date of 2027. 2. 24. The 유효기간 article
            ' adds a validity end date of 2029. 12. 31.
            Call New LawPGUtilComWork().ADParse(edit.UtilHwp.GetData(), "20261124", list, New List(Of String))
        End Using
        Using main As New ReviewPanelTests.HostMain()
            ' 분석's dialog, then 수정's on the same lists.
            For Each isNew As Boolean In {True, False}
                ' isNew True builds the dialog as 분석 opens it, and False builds it as 수정 opens it,
                ' both on the same list. Each pass must show the same rows.
                Using info As New frmPGAnalyzeResultPop(main, list, isNew)
                    info.Show()
                    ' Takes a panel and the name of its non-public grid property, and returns the
                    ' grid's bound DataTable.
                    Dim grid As Func(Of Object, String, DataTable) = Function(panel, name) CType(CType(panel.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
                    ' Val4 of the first effective-date row is 3 months after 2026. 11. 24., which
                    ' is 2027. 2. 24.
                    Assert.Equal("2027. 2. 24.", grid(info.uSubAncList, "grd_ancList").Rows(0)("Val4"))
                    ' Each validity row is checked as Val2 (its 시행일), Val3 (its 항) and Val5 (its
                    ' end date). Only one row, for 제2항, is expected.
                    Assert.Equal({"2027. 2. 24.|제2항|2029. 12. 31."}, grid(info.uSubValidDate, "grd_validDate").Rows.Cast(Of DataRow).Select(Function(r) r("Val2") & "|" & r("Val3") & "|" & r("Val5")))
                End Using
            Next
        End Using
    End Sub

    ''' <summary>유효기간's date picked in a row of the list sorted by its header goes to that row's 항.</summary>
    <Fact>
    Public Sub AValidityDatePickedInTheSortedListGoesToItsRow()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawName = "도서관이용자보호법" : list.LawViewMainLawDataList.LawANCDate = "2026. 11. 24."
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(String.Join(vbCrLf, "부칙", "제1조(시행일) 이 법은 공포한 날부터 시행한다.",
                                                "제2조(유효기간) 제3조제1항, 제2항 및 제3항의 개정규정은 2029년 12월 31일까지 효력을 가진다."))
            ' The 유효기간 rule here names 제1항, 제2항 and 제3항. The grid is then expected to hold rows
            ' for 제2항 and 제3항 in that order.
            Call New LawPGUtilComWork().ADParse(edit.UtilHwp.GetData(), "20261124", list, New List(Of String))
        End Using
        Using main As New ReviewPanelTests.HostMain(), info As New frmPGAnalyzeResultPop(main, list, False)
            info.Show()
            Dim grid = CType(info.uSubValidDate.GetType().GetProperty("grd_validDate", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(info.uSubValidDate), DevExpress.XtraGrid.GridControl)
            ' Sorting Val3 descending puts 제3항 at the top of the view. The DataTable underneath
            ' keeps its own order of 제2항 then 제3항.
            grid.Sort(grid.Columns("Val3"), ComponentModel.ListSortDirection.Descending)
            ' Visible row 0 is the 제3항 row after the sort. The new date must land in that
            ' DataTable row, not in DataTable row 0.
            CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).SetRowCellValue(0, "Val5", "2030-06-30 오전 12:00:00")
            ' Only 제3항 now shows 2030. 6. 30., formatted as yyyy. m. d. from the picker's date
            ' string. 제2항 keeps 2029. 12. 31.
            Assert.Equal({"제2항|2029. 12. 31.", "제3항|2030. 6. 30."}, CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Val3") & "|" & r("Val5")))
        End Using
    End Sub

    ''' <summary>The editor tabs of a PG draft (현행, 공포) shown in the host, as the main window holds them.</summary>
    Friend Shared Function PGWorkspace(ByVal host As ReviewPanelTests.HostMain) As uWorkspaceMainTab
        ' This overwrites the shared program config. From here on, every later reader of
        ' LawConfigWorkTab sees only the 현행 and 공포 tabs.
        LawEditorProgramInfo.LawConfigWorkTab = New List(Of Dictionary(Of LawWorkDetType, String)) From {
            New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.OriginalJoMun, "현행"}, {LawWorkDetType.ModifiedJoMun, "공포"}}}
        Dim workspace As New uWorkspaceMainTab()
        ' The host gets a fresh data list before the workspace's editor is bound to it at the end,
        ' so the editor and the host share one LawViewMainLawData.
        host.workspaceDataList = New LawViewMainList()
        host.workspaceEditorTab = workspace
        host.Controls.Add(workspace)
        ' The header is laid out only after the workspace has been added to the host's controls.
        workspace.SetHeaderTop()
        workspace.LawEditorMain.LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
        host.Show()
        Return workspace
    End Function

    <Fact>
    Public Sub RemovingLinksTakesThoseOfTheArticleAtTheCaret()
        Using host As New ReviewPanelTests.HostMain()
            Dim workspace As uWorkspaceMainTab = PGWorkspace(host)
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            ' Two links are set up: one on article 제2조, and one on 제3조제2항 citing 제1항.
            law.LawViewLawDataList.AddRowLawPGLink(1, "「도서관법」", "제2조", "도서관법", "", "AUTO", "", "", "")
            law.LawViewLawDataList.AddRowLawPGLink(2, "제1항", "제3조제2항", "본문내", "제1항", "AUTO", "", "", "")
            workspace.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            Dim pane As LEHwpEdit = workspace.GetSelectedHwpControl()
            pane.UtilHwp.InsertText("제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다." & vbCrLf & "1. ""도서관""이란 「도서관법」에 따른 도서관을 말한다." & vbCrLf &
                                    "제3조(보관) ① 도서관의 장은 정보를 보관할 수 있다." & vbCrLf & "② 제1항에 따른 정보는 파기한다.")
            ' With paragraphs counted from 0, index 3 is "② 제1항에 따른 정보는 파기한다.", which lies inside
            ' 제3조. Deleting at this caret must remove only the 제3조제2항 link.
            pane.UtilHwp.MovePos(0, 3, 0)

            ' The removal works from the caret of the workspace's selected pane, which is the 공포
            ' pane chosen above.
            Call New LawPGUtilComWork().removePGHyperLinkPara(workspace)

            ' Val3 holds each link's source article, so only the 제2조 link is left.
            Assert.Equal({"제2조"}, law.LawViewLawDataList.DataTable(LawViewDataListType.LawLinkageTable).Rows.Cast(Of DataRow).Select(Function(r) r("Val3").ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub RemovingLinksInAnArticleTheGazetteChangedTakesItsRows()
        ' The server block stays open across 분석, 업데이트 and the menu command, so every step that
        ' reaches the server runs inside it.
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            ' 분석 links the citations of the text (제3조②'s 제1항, 제6조①'s 제4조, 제6조②'s 제1항); 업데이트 changes 제6조① (in
            ' coloured runs) and notes it.
            PGResultFileTests.AnalyseAndUpdate(main, {"국회에서 의결된 도서관이용자보호법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                                    "법률 제20481호", "도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                                                    "제4조 중 ""제3자에게""를 ""다른 사람에게""로 한다.",
                                                    "제6조제1항 중 ""500만원""을 ""300만원""으로 한다.", "부칙", "이 법은 공포 후 6개월이 경과한 날부터 시행한다."})
            main.workspaceEditorTab.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            Dim pane As LEHwpEdit = main.workspaceEditorTab.GetSelectedHwpControl()
            Dim para As Integer = 0
            ' Scans paragraphs from 0 up to the first one that begins with 제6조.
            Do Until pane.UtilHwp.GetParaText(para).StartsWith("제6조")
                para += 1
            Loop
            pane.UtilHwp.SetPos(0, para, 0)
            ' "공포 후 6개월" from 2026년 11월 24일 gives 2027. 5. 24., and the changed 항 carries that
            ' date in its <개정> note.
            Assert.Contains("300만원 이하의 과태료를 부과한다.  <개정 2027. 5. 24.>", pane.UtilHwp.GetParaText())
            ' Moves the caret 10 characters into 제6조's paragraph, inside the article text rather
            ' than at its start.
            pane.UtilHwp.MovePos(0, para, 10)

            main.MenuProcess(LawMenuEventType.InfoLinkDel)

            ' The links are read from the editor's own law data, which the menu command changes.
            Dim rows As IEnumerable(Of String) = main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.LawLinkageTable).Rows.Cast(Of DataRow).Select(Function(r) r("Val3").ToString())
            Assert.DoesNotContain(rows, Function(jo) jo.StartsWith("제6조"))
            ' A link in an article the gazette did not touch stays in the table.
            Assert.Contains("제3조제2항", rows)
        End Using
    End Sub

    <Fact>
    Public Sub AddingALinkOffersTheArticlesThatCiteTheWord()
        Using host As New ReviewPanelTests.HostMain()
            Dim workspace As uWorkspaceMainTab = PGWorkspace(host)
            workspace.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            workspace.GetSelectedHwpControl().UtilHwp.InsertText("제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다." & vbCrLf & "제3조(보관) ① 도서관의 장은 정보를 보관할 수 있다." & vbCrLf &
                                                                "② 보관 방법은 대통령령으로 정한다." & vbCrLf & "제4조(위임) 그 밖에 필요한 사항은 대통령령으로 정한다.")
            Using add As New frmAddLinkagePop(workspace)
                ' Of the typed articles, 제3조 (in its ②) and 제4조 contain 대통령령, and 제2조 does not.
                ' The combo is expected to list exactly those two, in article order.
                add.updateIndexList("대통령령")
                ' cmb_sourceIndex is non-public, so it is read through reflection.
                Dim combo As Object = add.GetType().GetProperty("cmb_sourceIndex", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(add)
                Assert.Equal({"제3조", "제4조"}, CType(combo, DevExpress.XtraEditors.ComboBoxEdit).Properties.Items.Cast(Of Object).Select(Function(i) i.ToString()))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheHistoryWindowCaptionsItsColumns()
        Dim law As New LawViewMainList()
        ' One history row is added. The grid's third cell (index 2) must show its 공포번호 as given.
        law.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGHistoryList(1, "도서관이용자보호법", "제17001호", "2020. 3. 10.", "2020. 9. 11.", "제정", "법률")
        Using history As New frmHistoryInfoPop(law.LawViewMainLawDataList)
            history.Show()
            Dim grid As DataGridView = history.Controls.OfType(Of DataGridView)().Single()
            Assert.Equal({"번호", "법령명", "공포번호", "공포일자", "시행일자", "개정구분", "법령종류"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal("제17001호", grid.Rows(0).Cells(2).Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheAnalysisReadsTheGazettesNumberAndDate()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim gazette As String
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(String.Join(vbCrLf, "국회에서 의결된 도서관법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 12월 1일",
                                                "법률 제19999호", "도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                                "제2조제1항 중 ""3년""을 ""2년""으로 한다.", "부칙", "이 법은 공포한 날부터 시행한다."))
            gazette = edit.UtilHwp.GetData()
        End Using
        Dim revision As String = "", addenda As String = ""

        ' analyzePGDoc reads the number line and the date line above the title. It stores "19999"
        ' without 제 and 호, and turns 2026년 12월 1일 into 2026. 12. 1.
        Assert.True(CBool(New PlanDocumentParser(list).analyzePGDoc(gazette, list, revision, addenda)))

        Assert.Equal("19999", list.LawViewMainLawDataList.LawANCNO)
        Assert.Equal("2026. 12. 1.", list.LawViewMainLawDataList.LawANCDate)
    End Sub

    <Fact>
    Public Sub APlanWithoutItsNumberKeepsItsTitleWhole()
        ' A 공포안 before promulgation: its number line has no number, so the number is sought in the whole plan.
        Dim plan As New List(Of String) From {"도서관법 일부개정법률안"}
        ' 39 empty lines put the 제안이유 block 40 lines below the title line.
        plan.AddRange(Enumerable.Repeat("", 39))
        plan.AddRange({"1. 제안이유", "기간을 줄이려는 것임.", "법률 제   호", "도서관법 일부개정법률안", "도서관법 일부를 다음과 같이 개정한다.",
                       "제2조제1항 중 ""3년""을 ""2년""으로 한다.", "", "부칙", "이 법은 공포한 날부터 시행한다."})
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim revision As String = "", addenda As String = "", compare As String = ""

        Assert.True(New PlanDocumentParser(list).analyzePlanDoc(UtilHwpCtrl.getHwpData(String.Join(vbCrLf, plan)), list, revision, addenda, compare))

        ' The number line without a number, the title and the line break after it must stay
        ' together in the 개정문.
        Assert.Contains("법률 제   호" & vbCrLf & "도서관법 일부개정법률안" & vbCrLf, UtilHwpCtrl.getHwpText(revision))
    End Sub

    ''' <summary>A 폐지법률안's title (getAncNo) names the law without its 폐지 and makes the draft an abolition.</summary>
    <Fact>
    Public Sub APlanAbolishingALawNamesTheLawAndItsAbolition()
        Dim plan As New List(Of String) From {"도서관법 폐지법률안"}
        plan.AddRange(Enumerable.Repeat("", 39))
        plan.AddRange({"1. 제안이유", "법을 폐지하려는 것임.", "법률 제   호", "도서관법 폐지법률안", "도서관법을 폐지한다.", "", "부칙", "이 법은 공포한 날부터 시행한다."})
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim revision As String = "", addenda As String = "", compare As String = ""

        Assert.True(New PlanDocumentParser(list).analyzePlanDoc(UtilHwpCtrl.getHwpData(String.Join(vbCrLf, plan)), list, revision, addenda, compare))

        ' The title "도서관법 폐지법률안" gives the law name 도서관법, and the draft's type is set to ABOLISH.
        Assert.Equal("도서관법", list.LawViewMainLawDataList.LawName)
        Assert.Equal(LawRevType.ABOLISH, list.LawViewMainLawDataList.LawRevType)
    End Sub

    <Fact>
    Public Sub APlansAddendaStartAtTheirHeading()
        ' The 개정문's last command line stands right above the 부칙.
        Dim plan As New List(Of String) From {"도서관법 일부개정법률안"}
        plan.AddRange(Enumerable.Repeat("", 39))
        plan.AddRange({"1. 제안이유", "기준을 정하려는 것임.", "법률 제   호", "도서관법 일부개정법률안", "도서관법 일부를 다음과 같이 개정한다.",
                       "제2조에 제3항을 다음과 같이 신설한다.", "③ 제1항에 따른 과태료의 부과 기준은 대통령령으로 정한다.", "부칙", "이 법은 공포한 날부터 시행한다."})
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim revision As String = "", addenda As String = "", compare As String = ""

        Assert.True(New PlanDocumentParser(list).analyzePlanDoc(UtilHwpCtrl.getHwpData(String.Join(vbCrLf, plan)), list, revision, addenda, compare))

        ' The 부칙 part must begin at its heading, so the ③ line above it belongs to the 개정문.
        Assert.StartsWith("부칙", UtilHwpCtrl.getHwpText(addenda).Trim())
        ' The ③ line appears exactly once in the 개정문, so it is neither lost nor doubled at the
        ' boundary with the 부칙.
        Assert.Single(Regex.Matches(UtilHwpCtrl.getHwpText(revision), "③ 제1항에 따른"))
    End Sub

    ''' <summary>A period of years and months adds both to the 공포일, as 분석's list of 시행일 does (frmAnalyzePGInfo.getEfYdDateStr),
    ''' also in a rule that begins with its (시행일) heading.</summary>
    <Theory>
    <InlineData("이 법은 공포한 날부터 시행한다.", "20261215")>
    <InlineData("이 법은 공포 후 1년 6개월이 경과한 날부터 시행한다.", "20280615")>
    <InlineData("(시행일) 이 법은 공포 후 1년 6개월이 경과한 날부터 시행한다.", "20280615")>
    Public Sub TheAnalysisTakesItsEffectiveDateFromTheAddendaRows(ByVal effect As String, ByVal efDate As String)
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim addenda As String
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("부칙" & vbCrLf & effect)
            addenda = edit.UtilHwp.GetData()
        End Using

        ' With the 공포일 20261215, "1년 6개월" adds the year and the months together, giving 20280615.
        ' The leading (시행일) heading does not change the result.
        Call New LawPGUtilComWork().ADParse(addenda, "20261215", list, New List(Of String))

        ' PlanDocumentParser keys the law text by the AD table's first date, and 결과저장 writes one folder per row.
        Assert.Equal({efDate}, list.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.AD).Rows.Cast(Of DataRow).Select(Function(r) r("DATE").ToString()))
    End Sub

    ''' <summary>A 단서 with a date of its own gets its own 시행일 row (분석's 단서시행일); one without is no row, whose
    ''' empty date 분석's list can't read, but is listed for review as a 단서시행일 분석 could not read.</summary>
    <Theory>
    <InlineData("다만, 제3조의 개정규정은 공포 후 1년이 경과한 날부터 시행한다.", "기본 20261215|제3조 20271215", "")>
    <InlineData("다만, 이 법 시행 전에 준비된 축제는 종전의 규정에 따르며, 시장은 이 법 시행 후 6개월 이내에 계획을 세워야 한다.", "기본 20261215",
                "다만, 이 법 시행 전에 준비된 축제는 종전의 규정에 따르며, 시장은 이 법 시행 후 6개월 이내에 계획을 세워야 한다.")>
    Public Sub AProvisoGetsItsOwnEffectiveDateRowOnlyWithADate(ByVal proviso As String, ByVal rows As String, ByVal unread As String)
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim unreadList As New List(Of String)
        Using edit As New LEHwpEdit
            ' The main rule and the proviso are typed as one paragraph, separated by a single
            ' space.
            edit.UtilHwp.InsertText("부칙" & vbCrLf & "이 법은 공포한 날부터 시행한다. " & proviso)
            Call New LawPGUtilComWork().ADParse(edit.UtilHwp.GetData(), "20261215", list, unreadList)
        End Using

        ' Each row is written as JOMUN and DATE. In the first case, 제3조's 1년 from 20261215 adds
        ' the row 제3조 20271215 after 기본 20261215.
        Assert.Equal(rows, String.Join("|", list.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.AD).Rows.Cast(Of DataRow).Select(Function(r) r("JOMUN") & " " & r("DATE"))))
        Assert.Equal(unread, String.Join("|", unreadList))
    End Sub

    ''' <summary>결과저장 writes the law text with its contacts and, for a law with an ID, puts its links of the latest 시행일 on the
    ''' server in place of the ones there.</summary>
    <Fact>
    Public Sub SavingWritesTheLawTextUnderItsContacts()
        ' This test uses PGWORK rather than PG, and the law has an LS_ID, so the server-side link
        ' step applies.
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PGWORK}
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawName = "도서관이용자보호법" : law.LawLSID = "001001" : law.LawANCNO = "19999" : law.LawANCDate = "2026. 12. 1." : law.LawEFDate = "2026. 12. 15."
        law.LawSelectEFDate = "20261215" : law.LawRevType = LawRevType.PARTREVISION
        ' A single 기본 effective-date row is added, so one folder with one law text is expected.
        law.LawViewLawDataList.AddRowLawPGEFDate("기본", "20261215", "Y", "ANC", "", "")
        law.LawViewLawDataList.AddRowLawPGTelList(1, "제3조", "문화체육관광부 도서관정책과", "044-203-2601", "20261215")
        law.LawViewLawDataList.AddRowLawPGLink(1, "대통령령으로 정하는", "제2조", "도서관이용자보호법 시행령", "제3조", "위임", "20261215", "", "")
        law.LawViewLawDataList.AddRowLawPGLink(2, "같은 법", "제6조", "도서관이용자보호법", "제7조", "준용", "20261215", "", "")
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("도서관이용자보호법" & vbCrLf & "제1조(목적) 이 법은 이용자를 보호한다.")
            ' The title entry for the selected effective date is registered first, and the
            ' WORKINGDATA text is then given to the REVISION_MAIN_DATA entry.
            law.LawViewLawSubUtil(LawViewType.LAW, Nothing).LawDataAdd(law.LawName, "본문1", True, "", "", "", LawViewDataFileStateType.ORI, LawViewDataFileType.HWP, LawRevPartType.TITLE, law.LawSelectEFDate)
            law.LawViewLawSubUtil(LawViewType.REVISION_MAIN_DATA, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.WORKINGDATA).HwpData = edit.UtilHwp.GetData()
        End Using
        ' A random folder under the temp path keeps this run's output apart from other runs.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)

        Using server As New StandInServer
            Call New LawPGUtilComWork().savePG(list, folder & "\결과")

            ' The header line gives each column's position, so the check does not depend on the
            ' column order in the stored file.
            Dim stored As String() = IO.File.ReadAllLines(IO.Path.Combine(server.store, "law_linkage.tsv"))
            Dim head As String() = stored(0).Split(ControlChars.Tab)
            Assert.Equal({"제2조 도서관이용자보호법 시행령 제3조 위임", "제6조 도서관이용자보호법 제7조 준용"},
                         stored.Skip(1).Select(Function(l) l.Split(ControlChars.Tab)).Where(Function(c) c(Array.IndexOf(head, "LS_ID")) = "001001").
                         Select(Function(c) String.Join(" ", {"TG_JO", "LNK_LAW", "LNK_JO", "LNK_TYPE"}.Select(Function(n) c(Array.IndexOf(head, n))))))
        End Using
        ' The search covers all subfolders because the law text is written one level or more below
        ' the target.
        Dim bodies As String() = IO.Directory.GetFiles(folder, "개정법령 본문.hwp", IO.SearchOption.AllDirectories)
        Assert.Single(bodies)
        Using saved As New LEHwpEdit
            saved.UtilHwp.Open(bodies(0))
            ' The contact is written as department, a comma, then the phone number.
            Assert.Contains("문화체육관광부 도서관정책과, 044-203-2601", saved.UtilHwp.GetText())
            ' The header names the revision type the 분석 dialog confirmed.
            Assert.Contains("[법률 제19999호, 2026. 12. 1., 일부개정]", saved.UtilHwp.GetText())
        End Using
        IO.Directory.Delete(folder, True)
    End Sub

    ''' <summary>연결정보's 삭제, clicked twice on the first link of the date shown, takes out that date's two links and keeps the
    ''' link of another date.</summary>
    <Fact>
    Public Sub DeletingLinksOneAfterAnotherKeepsTheLinksOfOtherDates()
        Dim law As LawViewMainLawData = New LawViewMainList().LawViewMainLawDataList
        ' The dialog opens on the 20300101 links, the selected effective date.
        law.LawSelectEFDate = "20300101"
        law.LawViewLawDataList.AddRowLawPGLink(1, "대통령령으로 정하는", "제2조", "도서관이용자보호법 시행령", "제3조", "AUTO", "20290101", "", "")
        law.LawViewLawDataList.AddRowLawPGLink(1, "대통령령으로 정하는", "제4조", "도서관이용자보호법 시행령", "제5조", "AUTO", "20300101", "", "")
        law.LawViewLawDataList.AddRowLawPGLink(2, "같은 법", "제6조", "도서관이용자보호법", "제7조", "AUTO", "20300101", "", "")
        Using links As New frmWebLinkInfoPop(law, Nothing)
            links.Show()
            Dim grid = CType(GetType(frmWebLinkInfoPop).GetProperty("gv_LinkList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(links), DevExpress.XtraGrid.Views.Grid.GridView)
            ' Each click refocuses row 0 before invoking the delete handler. The first click
            ' removes the 제4조 link, and the second removes the 제6조 link that has moved up to row
            ' 0.
            For Each click As Integer In {1, 2}
                grid.FocusedRowHandle = 0
                ' The non-public click handler is invoked directly, with no sender and empty event
                ' arguments.
                GetType(frmWebLinkInfoPop).GetMethod("rowDeleteLink_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(links, {Nothing, EventArgs.Empty})
            Next
        End Using
        Dim left As DataTable = law.LawViewLawDataList.DataTable(LawViewDataListType.linkinfo)
        ' In the linkinfo table, column 8 holds the date and column 2 the article, so only the
        ' 20290101 제2조 link remains.
        Assert.Equal({"20290101 제2조"}, left.Rows.Cast(Of DataRow).Select(Function(r) r(8) & " " & r(2)))
    End Sub

End Class
