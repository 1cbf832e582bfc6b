Imports LawEditor.Biz.Structure.View

''' <summary>
''' The jobs beside 실행 on a draft opened from the stand-in server with one word changed in its 개정
''' pane (제3조제1항, "3년" to "5년"): 전체실행, the copy the crash recovery offers, the draft plan
''' (법령안작성) and the pre-announcement notice (입법예고문), each reached as its menu reaches it.
''' </summary>
Public Class ServerDraftRunTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private ReadOnly main As New ReviewPanelTests.HostMain()
    Private Const Sentence As String = "제3조제1항 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "5년" & ChrW(&H201D) & "으로 한다."
    Private Const TableSentence As String = "별표 1 제1호 중 " & ChrW(&H201C) & "1천원" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "2천원" & ChrW(&H201D) & "으로 한다."

    Public Sub New()
        ServerDraftTests.PutConfInPlace()
        PutTemplatesInPlace()
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("3년", "5년")
    End Sub

    ''' <summary>The program's templates (DOC), in the folder beside the running exe where it reads them.</summary>
    Friend Shared Sub PutTemplatesInPlace()
        Directory.CreateDirectory(UtilFolder.GetDocFolder())
        For Each template As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(ServerDraftRunTests).Assembly.Location), "DOC"))
            File.Copy(template, Path.Combine(UtilFolder.GetDocFolder(), Path.GetFileName(template)), True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main.fileException IsNot Nothing Then main.fileException.WorkStop() : main.fileException.Delete()
        main.Dispose()
        server.Dispose()
    End Sub

    Private Function Pane(ByVal kind As LawWorkDetType) As LawEditor.FrameWork.HwpControl.UtilHwpCtrl
        Return main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
    End Function

    ''' <summary>실행, then 법령안작성 with Yes answered to its question (a message box) once it is up.</summary>
    Friend Shared Sub MakePlan(ByVal main As ReviewPanelTests.HostMain)
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    If form.Modal Then timer.Dispose() : form.DialogResult = DialogResult.Yes : Exit For
                Next
            End Sub
        timer.Start()
        main.MenuProcess(LawMenuEventType.DocCreateLaw)
    End Sub

    ''' <summary>
    ''' Types a reason under the plan's "1. 제안이유" and main contents under its "2. 주요내용", as the user types them
    ''' on its 법령안 page.
    ''' </summary>
    Friend Shared Sub TypeReasonAndMainContents(ByVal law As LawViewMainLawData, ByVal reason As String, ByVal contents As String)
        Dim plan As LawViewHwpData = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan)
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(plan.HwpData, False)
            For Each typed In {({"1. 제안이유", reason}), ({"2. 주요내용", contents})}
                Assert.True(page.UtilHwp.findText(typed(0)))
                page.UtilHwp.MoveParaEnd()
                page.UtilHwp.InsertText(vbCrLf & typed(1))
            Next
            plan.HwpData = page.UtilHwp.GetData(False)
        End Using
    End Sub

    ''' <summary>관보게재문 puts the reason and the main contents typed in the plan in place of its template's *^이유내용^* and *^주요내용^*.</summary>
    <Fact>
    Public Sub TheGazetteShowsTheReasonAndMainContentsTypedInThePlan()
        TypeReasonAndMainContents(main.workspaceDataList.LawViewMainLawDataList, "이용자 정보를 덜 보관하려는 것임.", "가. 보관 기간을 5년으로 함.")
        main.MenuProcess(LawMenuEventType.DocCreatePg)
        Using gazette As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
            Assert.Matches("이용자 정보를 덜 보관하려는 것임\.\s+가\. 보관 기간을 5년으로 함\.", text)
        End Using
    End Sub

    ''' <summary>관보게재문's number line sets the law's kind apart from 제…호 ("법률 제 호"), as the plan's does; its template held them together.</summary>
    <Fact>
    Public Sub TheGazettesNumberLineSetsTheKindApartFromTheNumber()
        main.MenuProcess(LawMenuEventType.DocCreatePg)
        Using gazette As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
            Assert.Matches("(?m)^법률 제 *호\s*$", CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False))
        End Using
    End Sub

    ''' <summary>특수문자확인 on the pane being edited writes back its text with the quotation marks its first pass made typographic.</summary>
    <Fact>
    Public Sub TheSpecialCharacterCheckKeepsTheQuotationMarksItsFirstPassMade()
        Dim edited As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = main.workspaceEditorTab.GetSelectedHwpControl().UtilHwp
        edited.SetData(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpData("제3조제1항 중 ""3년""을 ""5년""으로 한다."), False)
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.CheckSpecialChr), Function(f) AttachedTableTests.Press(f, "OK"))
        Assert.Equal(Sentence, edited.GetText(False).Trim())
    End Sub

    ''' <summary>
    ''' The 관보게재문 of 일괄처리 (frmPG.updateField) puts the plan's reason in place of *^이유내용^* and its 주요내용 in
    ''' place of *^주요내용^*, each once and without the plan's headings, as 관보게재문 does.
    ''' </summary>
    <Fact>
    Public Sub TheBatchGazetteShowsTheReasonAndMainContentsTypedInThePlan()
        TypeReasonAndMainContents(main.workspaceDataList.LawViewMainLawDataList, "이용자 정보를 덜 보관하려는 것임.", "가. 보관 기간을 5년으로 함.")
        Dim core As New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList) With {.cptOfiNm = "문화체육관광부"}
        Using gazette As New frmPG(main.workspaceDataList.LawViewMainLawDataList)
            gazette.setMetaData(core, "", "2030.12.15.")
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
            Assert.Matches("이용자 정보를 덜 보관하려는 것임\.\s+가\. 보관 기간을 5년으로 함\.", text)
            Assert.Single(Regex.Matches(text, "보관 기간을 5년으로 함"))
            Assert.DoesNotContain("주요내용", text)
        End Using
    End Sub

    ''' <summary>
    ''' 일괄처리 (frmPGBatch.MakingPlanDocument, for each row) makes the gazette of the row's plan file and leaves the open
    ''' draft's own plan on its 법령안 page, for 저장 to store.
    ''' </summary>
    <Fact>
    Public Sub TheBatchGazetteComesFromTheRowsFileAndLeavesTheDraftsPlan()
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        Dim plan As LawViewHwpData = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan)
        Dim blank As String = plan.HwpData
        Dim folder As String = Path.Combine(Path.GetTempPath(), "batch-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim rowFile As String = Path.Combine(folder, "row.hwp")
        TypeReasonAndMainContents(law, "열람 절차를 줄이려는 것임.", "가. 열람 신청을 전자로 받음.")
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(plan.HwpData, False)
            page.UtilHwp.SaveAs(rowFile)
        End Using
        plan.HwpData = blank
        TypeReasonAndMainContents(law, "이용자 정보를 덜 보관하려는 것임.", "가. 보관 기간을 5년으로 함.")
        Dim typed As String = plan.HwpData
        Try
            Using batch As New frmPGBatch(main) With {.DefaultFolder = folder & Path.DirectorySeparatorChar}
                Dim row As New GwanboInfo With {.ANC_NO = "21501", .LS_Nm = "도서관이용자보호법 일부개정법률", .ANC_YD = New Date(2030, 12, 15), .CPT_OFI_ORG_NM = "문화체육관광부", .LocatedLoadLawFilePath = rowFile}
                GetType(frmPGBatch).GetMethod("MakingPlanDocument", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(batch, {row})
            End Using
            Dim gazette As String = Directory.GetFiles(folder, "21501_*.hwp").Single()
            Using page As New LEHwpEdit
                page.UtilHwp.Open(gazette, UtilHwpCtrl.OpenModeType.Normal, False)
                Assert.Matches("열람 절차를 줄이려는 것임\.\s+가\. 열람 신청을 전자로 받음\.", page.UtilHwp.GetText(False))
            End Using
            Assert.Equal(typed, plan.HwpData)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub RunAllWritesTheSentenceOfRun()
        main.MenuProcess(LawMenuEventType.RevisionProProcessAll)
        Assert.Contains(Sentence, Pane(LawWorkDetType.RevisionCommand).GetText(False))
    End Sub

    ''' <summary>
    ''' A word changed in the body and in a 별표, then 전체실행 on the 본문 view runs every part: the body's 개정문 has its sentence, the
    ''' 별표's 개정문 its own, and 법령안작성 gives each once, before the 부칙.
    ''' </summary>
    <Fact>
    Public Sub RunAllOnTheBodyViewRunsTheTablesToo()
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        ChangeANewTable(law)
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
        main.MenuProcess(LawMenuEventType.RevisionProProcessAll)
        Assert.Contains(Sentence, Pane(LawWorkDetType.RevisionCommand).GetText(False))
        Assert.Contains(TableSentence, UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpDataRevisionCommand.HwpData))
        MakePlan(main)
        Dim plan As String = UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Single(Regex.Matches(plan, Regex.Escape(Sentence)))
        Assert.Single(Regex.Matches(plan, Regex.Escape(TableSentence)))
        Assert.Matches(Regex.Escape(Sentence) & "\s+" & Regex.Escape(TableSentence) & "\s+부\s*칙", plan)
    End Sub

    ''' <summary>Adds a [별표 1] to the draft, ticks it on the 별표 view and changes "1천원" to "2천원" in its 개정 pane.</summary>
    Private Sub ChangeANewTable(ByVal law As LawViewMainLawData)
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText("[별표 1]" & vbCrLf & "수수료(제4조 관련)" & vbCrLf & "1. 등록 수수료: 1천원")
            law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("수수료(제4조 관련)", "별표 1", True, edit.UtilHwp.GetData(), "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, law.LawSelectEFDate)
        End Using
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
        AttachedTableTests.Tick(main)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("1천원", "2천원")
    End Sub

    ''' <summary>
    ''' 중단 in the loading window stops 실행 and leaves the ribbon and the tabs enabled, so that a second 실행 writes the
    ''' sentence.
    ''' </summary>
    <Fact>
    Public Sub StoppingARunLeavesTheMenuAndTabsEnabled()
        Dim ribbon As Control = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ' 중단 is clicked by a message queued as the run disables the ribbon, before its thread starts: the first one the run's
        ' wait takes, while the run waits for its first step in the loading window (whose window, shown in the program, is made).
        Dim loadingWindow As Form = LoadingHelper.LoadingForm
        Dim handle As IntPtr = loadingWindow.Handle
        Dim stopRun As EventHandler = Nothing
        stopRun = Sub()
                      If ribbon.Enabled Then Return
                      RemoveHandler ribbon.EnabledChanged, stopRun
                      loadingWindow.BeginInvoke(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(loadingWindow.Controls.Find("btnWorkCancel", True).Single(), {EventArgs.Empty}))
                  End Sub
        AddHandler ribbon.EnabledChanged, stopRun
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.True(ribbon.Enabled)
        Assert.True(main.workspaceEditorTab.Enabled)
        Assert.DoesNotContain(Sentence, Pane(LawWorkDetType.RevisionCommand).GetText(False))
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.Contains(Sentence, Pane(LawWorkDetType.RevisionCommand).GetText(False))
    End Sub

    ''' <summary>실행 keeps the draft in the user folder, which a start after a crash offers to recover.</summary>
    <Fact>
    Public Sub RunKeepsTheDraftForTheRecovery()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Dim recovery As New LawFileException()
        Assert.True(recovery.IsRecovery(""))
        Assert.Equal(main.workspaceDataList.LawViewMainLawDataList.LawName, recovery.workspaceDataList.LawViewMainLawDataList.LawName)
    End Sub

    ''' <summary>법령안작성 puts the 개정문 and the 신ㆍ구조문대비표 that 실행 wrote into the plan.</summary>
    <Fact>
    Public Sub ThePlanHoldsTheAmendmentAndItsComparisonTable()
        MakePlan(main)
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Contains(Sentence, plan)
        Assert.Contains(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, plan.Substring(plan.IndexOf(Sentence)))
        Assert.Contains("개   정   안", plan)
    End Sub

    ''' <summary>실행 on the 본문, then 법령안작성 on the 부칙 view (its 실행 first): the plan's 개정문 has its heading once, the 부칙 after the sentence.</summary>
    <Fact>
    Public Sub ARunOnTheAddendumViewLeavesOneHeadingInThePlan()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        MakePlan(main)
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Single(Regex.Matches(plan, "도서관이용자보호법 일부를 다음과 같이 개정한다\."))
        Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙\s+<법 제", plan)
    End Sub

    ''' <summary>
    ''' 실행 on the 본문, then 시행일 (its 부칙에 반영 runs 실행 on the 부칙 view) and 법령안작성: the plan's 신ㆍ구조문대비표 is the
    ''' body's, with none of the new 부칙's articles.
    ''' </summary>
    <Fact>
    Public Sub ThePlansComparisonTableAfterTheEffectiveDateIsTheBodys()
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        AddendumJobTests.ApplyTheEffectiveDate(main, "3")
        MakePlan(main)
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Dim table As String = plan.Substring(plan.LastIndexOf(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE))
        Assert.Matches("제3조\(이용자 정보의 보관\) ① -+ 5년", table)
        Assert.DoesNotContain("제1조(시행일)", table)
    End Sub

    ''' <summary>
    ''' 실행 on the 본문, on a 별표 and on the 부칙 view, then 법령안작성 and 관보게재문: the gazette holds the plan's whole 개정문,
    ''' the body's and the 별표's sentences and the new 부칙, under its own title only.
    ''' </summary>
    <Fact>
    Public Sub TheGazetteHoldsEverySentenceOfThePlanAfterARunOnTheAddendumView()
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        ChangeANewTable(law)
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        MakePlan(main)
        main.MenuProcess(LawMenuEventType.DocCreatePg)
        Using gazette As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
            Assert.Contains(Sentence, text)
            Assert.Contains(TableSentence, text)
            Assert.Matches("부\s*칙\s+<법 제\s*호", text)
            Assert.DoesNotContain("법률안", text)
        End Using
    End Sub

    ''' <summary>
    ''' 법령안작성 with no 실행 on the 부칙 view: the plan's new 부칙 is the one made from that view's template, its 시행일
    ''' alone, not the template's unfilled articles.
    ''' </summary>
    <Fact>
    Public Sub WithoutARunOnTheAddendumViewThePlansNewAddendumIsMadeFromItsTemplate()
        MakePlan(main)
        Dim plan As String = LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙\s+<법 제[^>]*>\s+이 법은 \S*부터 시행한다\.", plan)
        Assert.DoesNotContain("(유효기간)", plan)
    End Sub

    ''' <summary>입법예고문 shows the notice of the draft: its title, then the 개정문 taken from the plan.</summary>
    <Fact>
    Public Sub TheNoticeShowsTheDraftsAmendment()
        MakePlan(main)
        main.MenuProcess(LawMenuEventType.DocCreateFw)
        Using notice As frmFWN = Application.OpenForms.OfType(Of frmFWN)().Single()
            Dim text As String = CType(notice.Controls.Find("fw_HwpEdit", True).Single(), LawEditor.FrameWork.HwpControl.LEHwpEdit).UtilHwp.GetText(False)
            Assert.Contains(main.workspaceDataList.LawViewMainLawDataList.LawName & " 일부개정(안) 입법예고", text)
            Assert.Contains(Sentence, text)
        End Using
    End Sub

    ''' <summary>일괄처리 writes the 관보게재문 of each plan (frmPG.setMetaData) with the plan's 개정문 and 부칙 in place of *^개정문^*, dated with the 공포일 given.</summary>
    <Fact>
    Public Sub TheBatchGazetteHoldsThePlansAmendment()
        MakePlan(main)
        Dim core As New LawEditor.Biz.Structure.RevCoreData(main.workspaceDataList) With {.cptOfiNm = "문화체육관광부"}
        Using gazette As New frmPG(main.workspaceDataList.LawViewMainLawDataList)
            gazette.setMetaData(core, "", "2030.12.15.")
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LawEditor.FrameWork.HwpControl.LEHwpEdit).UtilHwp.GetText(False)
            Assert.Contains(Sentence, text)
            Assert.Contains("2030년 12월 15일", text)
            ' As a gazette prints it: the title (not the plan's "…법률안"), the 개정문, then its 부칙.
            Assert.Matches("제\s*호\s+도서관이용자보호법 일부개정법률\s+도서관이용자보호법 일부를 다음과 같이 개정한다\.", text)
            Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙\s+", text)
            Assert.DoesNotContain("법률안", text)
        End Using
    End Sub

    ''' <summary>The 관보게재문 given no plan record (frmPG.setMetaData with Nothing, as 적용 passes before one is set) reads its title from the plan.</summary>
    <Fact>
    Public Sub TheGazetteWithNoPlanRecordReadsThePlan()
        MakePlan(main)
        Using gazette As New frmPG(main.workspaceDataList.LawViewMainLawDataList)
            gazette.setMetaData(Nothing, "", "2030.12.15.")
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LawEditor.FrameWork.HwpControl.LEHwpEdit).UtilHwp.GetText(False)
            Assert.Matches("제\s*호\s+도서관이용자보호법 일부개정법률\s+도서관이용자보호법 일부를 다음과 같이 개정한다\.", text)
            Assert.Contains(Sentence, text)
        End Using
    End Sub

    ''' <summary>
    ''' The 공포안 of the law-making site's link (openType=PG), saved to the server (서버저장), opens again by the same link with its
    ''' 소관 and the whole 공포안 of its plan.
    ''' </summary>
    <Fact>
    Public Sub AGazetteSavedToTheServerOpensAgainByItsLink()
        ' The site's request: the plan, uploaded as the site's files are, under a gazette number and the law's 공포번호.
        Dim plan As String = PlanFile(UtilFolder.GetTmpFolder())
        Dim upload As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPERR_UPLOD, HttpWebHelper.HttpWebServerType.DOTNET_SERVER)
        upload.WebParameter.Add("upload_target", "/relLawmk")
        upload.WebParameter.Add("file_path", "GWANBO")
        upload.HttpWebUpLoadParam(plan)
        Dim request As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SET_DB_UPERR_LAW_GWANBO, HttpWebHelper.HttpWebServerType.JSP_SERVER)
        For Each parameter As String() In {({"gztSeq", "G146"}), ({"ancNo", "19105"}), ({"ancYd", "20230103"}), ({"usrSeq", "1001"}),
                                           ({"tmpFilePath", Web.HttpUtility.UrlEncode("/gli2007/tmp/GWANBO/" & Path.GetFileName(plan))})}
            request.WebParameter.Add(parameter(0), parameter(1))
        Next
        request.HttpWebRequestString(Nothing, "")
        IO.File.Delete(plan)
        Dim openByLink = Function() As frmPG
                             AttachedTableTests.Answering(Sub()
                                                              main.mainBackWorker.LawLoadNew()
                                                              main.mainBackWorker.openPlanFileFromServer("openType=PG#openKey=G146#usrSeq=1001")
                                                          End Sub, Function(form) AttachedTableTests.Press(form, "OK"))
                             Return Application.OpenForms.OfType(Of frmPG)().Single()
                         End Function
        Using gazette As frmPG = openByLink()
            ' Its 공포번호 typed over the request's, then 서버저장.
            CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.ReplaceString("19105", "21001")
            AttachedTableTests.Answering(Sub() CType(gazette.Controls.Find("btn_saveServer", True).Single(), Button).PerformClick(), Function(form) AttachedTableTests.Press(form, "OK"))
        End Using
        Using gazette As frmPG = openByLink()
            Assert.Equal("문화체육관광부", gazette.Controls.Find("txt_deptDescList", True).Single().Text)
            Dim text As String = CType(gazette.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
            Assert.Matches("도서관이용자보호법 일부개정법률\s+도서관이용자보호법 일부를 다음과 같이 개정한다\.", text)
            Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙", text)
        End Using
    End Sub

    ''' <summary>The plan of 법령안작성 with its number typed in and its words changed (pairs of a text and its new text), as a file.</summary>
    Private Function PlanFile(ByVal folder As String, ByVal ParamArray changes As String()) As String
        MakePlan(main)
        Dim file As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".hwp")
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData, False)
            For i As Integer = 0 To changes.Length - 1 Step 2
                page.UtilHwp.replaceAllText(changes(i), changes(i + 1), True)
            Next
            page.UtilHwp.SaveAs(file)
        End Using
        Return file
    End Function

    ''' <summary>법령안 추가 of 일괄처리 adds a plan titled with "장 관" (a line that holds 장관 only without its blanks) as a row.</summary>
    <Fact>
    Public Sub TheBatchAddsAPlanTitledWithABlankInJangGwan()
        Dim file As String = PlanFile(Path.GetTempPath(), "도서관이용자보호법", "전통시장 관리법", "법률 제   호", "법률 제21901호")
        Using batch As New frmPGBatch(main)
            AttachedTableTests.Answering(Sub() GetType(frmPGBatch).GetMethod("SearchBatchFileList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(batch, {New String() {file}}),
                                         Function(form) AttachedTableTests.Press(form, "OK"))
            Dim rows As Dictionary(Of String, IGwanbo) = GetType(frmPGBatch).GetField("ObjList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(batch)
            Assert.Equal("전통시장 관리법 일부개정법률안", rows("21901").LS_Nm)
        End Using
        IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' 관보게재문 일괄 작성 of plans from the server (MainViewWorker.batchPlanFileFromServer, for each row) names each row by
    ''' the title of its plan and leaves none of the editors it opened the plans in behind it.
    ''' </summary>
    <Fact>
    Public Sub TheBatchOfPlansFromTheServerNamesEachRowAndLeavesNoEditorOpen()
        Dim rows As New Dictionary(Of String, IGwanbo) From {
            {"21901", New GwanboInfo With {.ANC_NO = "21901", .LocatedLoadLawFilePath = PlanFile(Path.GetTempPath(), "도서관이용자보호법", "전통시장 관리법")}},
            {"21902", New GwanboInfo With {.ANC_NO = "21902", .LocatedLoadLawFilePath = PlanFile(Path.GetTempPath(), "도서관이용자보호법", "지역서점 진흥법")}}}
        Dim open As Integer = LEHwpEditGlobal.HwpCtlCloseDisposeCount
        main.mainBackWorker.batchPlanFileFromServer(Path.GetTempPath(), rows)
        Assert.Equal({"전통시장 관리법 일부개정법률안", "지역서점 진흥법 일부개정법률안"}, rows.Values.Select(Function(row) row.LS_Nm))
        Assert.Equal(open, LEHwpEditGlobal.HwpCtlCloseDisposeCount)
        For Each row As GwanboInfo In rows.Values
            IO.File.Delete(row.LocatedLoadLawFilePath)
        Next
    End Sub

    ''' <summary>관보게재문 일괄 작성 of plans from the server whose plan file is damaged (cut short) reports the failure to its caller, which shows it.</summary>
    <Fact>
    Public Sub TheBatchOfPlansFromTheServerReportsADamagedPlanFile()
        Dim damaged As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hwp")
        IO.File.WriteAllText(damaged, "<hwpstub><p>전통시장 관리법")
        Dim rows As New Dictionary(Of String, IGwanbo) From {{"21901", New GwanboInfo With {.ANC_NO = "21901", .LocatedLoadLawFilePath = damaged}}}
        Assert.ThrowsAny(Of Exception)(Sub() main.mainBackWorker.batchPlanFileFromServer(Path.GetTempPath(), rows))
        IO.File.Delete(damaged)
    End Sub

    ''' <summary>A row's 소관부처 (uDeptList), clicked before any gazette was made, lists the central ministries.</summary>
    <Fact>
    Public Sub ARowsMinistryListHoldsTheMinistriesOnItsFirstClick()
        Using list As New uDeptList(New GwanboInfo With {.ANC_NO = "21901", .LS_Nm = "전통시장 관리법 일부개정법률", .ANC_YD = New Date(2030, 12, 15)}, main)
            Dim names = list.Controls.Find("plnOrgList", True).Single().Controls.Cast(Of Control).Select(Function(item) item.Text)
            Assert.Equal({"문화체육관광부", "행정안전부"}, names.OrderBy(Function(name) name))
        End Using
    End Sub

    ''' <summary>일괄처리 of a 부령 and of a 총리령 plan writes its gazette: its number, title, 개정문 and 부칙.</summary>
    <Fact>
    Public Sub TheBatchGazetteOfAMinistryOrPrimeMinisterialOrdinanceHoldsItsAmendment()
        For Each ordinance As String() In {New String() {"601", "문화체육관광부", "문화체육관광부령"}, New String() {"1801", "국무총리", "총리령"}}
            Dim folder As String = Path.Combine(Path.GetTempPath(), "batch-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            Dim row As New GwanboInfo With {.ANC_NO = ordinance(0), .LS_Nm = "도서관이용자보호법 시행규칙 일부개정령", .ANC_YD = New Date(2030, 12, 15), .CPT_OFI_ORG_NM = ordinance(1),
                .LocatedLoadLawFilePath = PlanFile(folder, "도서관이용자보호법 일부", "도서관이용자보호법 시행규칙 일부", "일부개정법률", "일부개정령", "법률 제   호", ordinance(2) & " 제" & ordinance(0) & "호")}
            Using batch As New frmPGBatch(main) With {.DefaultFolder = folder & Path.DirectorySeparatorChar}
                GetType(frmPGBatch).GetMethod("MakingPlanDocument", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(batch, {row})
            End Using
            Using page As New LEHwpEdit
                page.UtilHwp.Open(Directory.GetFiles(folder, ordinance(0) & "_*.hwp").Single(), UtilHwpCtrl.OpenModeType.Normal, False)
                Dim text As String = page.UtilHwp.GetText(False)
                Assert.Matches(ordinance(2) & "\s*제" & ordinance(0) & "호\s+도서관이용자보호법 시행규칙 일부개정령\s+도서관이용자보호법 시행규칙 일부를 다음과 같이 개정한다\.", text)
                Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙", text)
            End Using
            Directory.Delete(folder, True)
        Next
    End Sub

    ''' <summary>The entries of the plan's document list (MainViewWorker.LawContentButtons): the text of each, and the paragraph it goes to.</summary>
    Private Function DocumentList() As List(Of DevExpress.XtraEditors.SimpleButton)
        Return main.workspaceEditorTab.LawEditorDocList.FlPanel.Controls.Cast(Of Control).Select(Function(entry) CType(entry.Controls(0), DevExpress.XtraEditors.SimpleButton)).ToList()
    End Function

    ''' <summary>Going to the 현행 / 개정 tab and back to the 법령안 tab, as the user goes from the changed text to the plan.</summary>
    Private Sub BackToThePlanTab()
        main.workspaceEditorTab.SetSelectedTabPageTop(1)
        main.workspaceEditorTab.SetSelectedTabPageTop(main.workspaceEditorTab.LawContentIndex)
    End Sub

    ''' <summary>
    ''' Opening a draft fills the main window's 문서구조 dock with the parts of its plan, each at its heading, after 표지, a
    ''' 법령's 심사 전/심사 후 and a 법률's 법령안변환 with the four plan kinds (the ribbon shows the buttons to the three kinds
    ''' it is not); opening another
    ''' puts that one's in their place.
    ''' </summary>
    <Fact>
    Public Sub OpeningADraftListsThePartsOfItsPlan()
        Assert.Equal("DockPanel1_Container", main.workspaceEditorTab.LawEditorDocList.Parent.Name)
        Assert.Equal({"표지", "심사 전", "심사 후", "법령안변환", "부처법령안", "정부제출법률안", "의원발의법률안", "국무회의공포안", "부칙", "제ㆍ개정문", "제ㆍ개정이유 및 주요내용", "신구조문대비표", "소관부서"}, DocumentList().Select(Function(entry) Regex.Replace(entry.Text, "\s+", " ")))
        Assert.Equal("1. 제안이유", DocumentList()(10).ToolTip)
        Dim ribbon As Control = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        Assert.Equal({False, True, True, True}, {"Gov", "AssG", "AssC", "Cou"}.Select(Function(kind) ribbon.Controls.Find("btnConvertPlanTo" & kind, True).Single().Visible))
        MakePlan(main)
        BackToThePlanTab()
        Assert.Equal("법률 제   호", DocumentList()(8).ToolTip)

        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))

        Assert.Equal({"부칙", "부칙"}, DocumentList().Skip(8).Take(2).Select(Function(entry) entry.ToolTip))
    End Sub

    ''' <summary>
    ''' After 법령안작성, going back to the 법령안 tab lists the parts the plan now holds, the 신ㆍ구조문대비표 and the 소관부서
    ''' each on a page of its own (the page break its template starts with), and a click on one puts the plan editor's caret
    ''' on its heading.
    ''' </summary>
    <Fact>
    Public Sub TheDocumentListGoesToAPartOfThePlan()
        MakePlan(main)
        BackToThePlanTab()
        Dim table As DevExpress.XtraEditors.SimpleButton = DocumentList().Single(Function(entry) entry.Text = "신구조문대비표")
        Assert.Equal({"법률 제   호", "부      칙", "1. 제안이유", "신ㆍ구조문대비표", "〈 의안 소관 부서명 〉"}, DocumentList().Skip(8).Select(Function(entry) entry.ToolTip))
        Pane(LawWorkDetType.LawContentPlan).MoveFileTop()

        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {EventArgs.Empty})

        Assert.Equal(CInt(table.AccessibleDescription), Pane(LawWorkDetType.LawContentPlan).GetPara())
        Assert.Equal("신ㆍ구조문대비표", Pane(LawWorkDetType.LawContentPlan).GetParaText(-1).Trim())
    End Sub

    ''' <summary>
    ''' 법령안 종류 변환 of the plan that 법령안작성 made to 정부제출법률안 (the ribbon's PlanConvertToAssG): the document list's
    ''' 제ㆍ개정문 goes to the converted plan's "법률 제 호" line, not to its 주요내용.
    ''' </summary>
    <Fact>
    Public Sub TheConvertedPlansAmendmentEntryGoesToItsNumberLine()
        MakePlan(main)
        main.MenuProcess(LawMenuEventType.PlanConvertToAssG)
        Dim entry As DevExpress.XtraEditors.SimpleButton = DocumentList().Single(Function(e) e.Text = "제ㆍ개정문")

        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(entry, {EventArgs.Empty})

        Assert.Equal("법률 제   호", Pane(LawWorkDetType.LawContentPlan).GetParaText(-1).Trim())
    End Sub

    ''' <summary>
    ''' 전문개정 of a 별표 (or 서식) of the draft and 실행 on its view: the 개정문 holds "별표 1을 별지와 같이 한다." and, in a
    ''' section of its own after a blank line, the 별표 (the file the program inserts after it); 법령안작성 brings both into the
    ''' plan, whose document list then shows the 별표 and goes to its heading.
    ''' </summary>
    <Theory>
    <InlineData(LawViewType.AT, "[별표 1]", "별표 1", "별표 1을 별지와 같이 한다.", "별표 (1)")>
    <InlineData(LawViewType.FM, "[별지 제1호서식]", "서식 1호", "별지 제1호서식을 별지와 같이 한다.", "별지서식 (1)")>
    Public Sub TheDocumentListGoesToTheTableOfThePlan(ByVal view As LawViewType, ByVal heading As String, ByVal name As String, ByVal sentence As String, ByVal entry As String)
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        Using edit As New LEHwpEdit
            edit.UtilHwp.InsertText(heading & vbCrLf & "수수료(제4조 관련)" & vbCrLf & "1. 등록 수수료: 1천원" & vbCrLf & "2. 변경 수수료: 500원")
            law.LawViewLawSubUtil(view).LawDataAdd("수수료(제4조 관련)", name, True, edit.UtilHwp.GetData(), "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, law.LawSelectEFDate)
        End Using
        main.workspaceEditorTab.SetSelectedTabPageLeft(view)
        AttachedTableTests.Tick(main)
        main.MenuProcess(LawMenuEventType.ATFMTotalRevision)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
        MakePlan(main)
        Dim amendment As String() = Pane(LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf}, StringSplitOptions.None).Select(Function(line) line.Trim()).Where(Function(line) line <> "").ToArray()
        Assert.Equal({sentence, heading}, amendment.Take(2))
        BackToThePlanTab()
        Dim table As DevExpress.XtraEditors.SimpleButton = DocumentList().Single(Function(button) button.Text = entry)
        Pane(LawWorkDetType.LawContentPlan).MoveFileTop()

        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {EventArgs.Empty})

        Assert.Equal(CInt(table.AccessibleDescription), Pane(LawWorkDetType.LawContentPlan).GetPara())
        Assert.Equal(heading, Pane(LawWorkDetType.LawContentPlan).GetParaText(-1).Trim())
    End Sub

    ''' <summary>
    ''' A 별표 (or 서식) written new with 별표 추가 on the draft, which has none of its own, and typed into its 개정 pane: 실행
    ''' gives "별표 1을 별지와 같이 신설한다." and the 별표 after it, the row keeps its 신설, and 법령안작성 brings both into the plan.
    ''' </summary>
    <Theory>
    <InlineData(LawViewType.AT, "별표 1을 별지와 같이 신설한다.", "[별표 1]", "별표 (1)")>
    <InlineData(LawViewType.FM, "별지 제1호서식을 별지와 같이 신설한다.", "[별지 제1호서식]", "별지서식 (1)")>
    Public Sub ANewTableGetsItsAmendmentAndReachesThePlan(ByVal view As LawViewType, ByVal sentence As String, ByVal heading As String, ByVal entry As String)
        main.workspaceEditorTab.SetSelectedTabPageLeft(view)
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AttachedTableTests.AddTable("1", "과태료"))
        Pane(LawWorkDetType.ModifiedJoMun).MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
        Pane(LawWorkDetType.ModifiedJoMun).InsertText(vbCrLf & "1. 과태료: 10만원")
        MakePlan(main)
        Dim amendment As String() = Pane(LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) line.Trim()).ToArray()
        Assert.Equal(sentence, amendment(0))
        Assert.EndsWith(heading, amendment(1))
        Assert.Equal("신설", main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(view).GetLawDataTable().Rows(0)("Val3"))
        BackToThePlanTab()
        Assert.Contains(sentence, Pane(LawWorkDetType.LawContentPlan).GetText(False))
        Assert.Contains(entry, DocumentList().Select(Function(button) button.Text))
    End Sub

    ''' <summary>A new 별표, 실행 on the 별표 view, then a new 서식 and 실행 on the 서식 view: the 별표's row keeps its &lt;신 설&gt; and 신설.</summary>
    <Fact>
    Public Sub ANewTableKeepsItsMarkAfterARunOnTheFormView()
        For Each view In {LawViewType.AT, LawViewType.FM}
            main.workspaceEditorTab.SetSelectedTabPageLeft(view)
            AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AttachedTableTests.AddTable("1", "과태료"))
            Pane(LawWorkDetType.ModifiedJoMun).MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
            Pane(LawWorkDetType.ModifiedJoMun).InsertText(vbCrLf & "1. 과태료: 10만원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Next
        Dim row As DataRow = main.workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(LawViewType.AT).GetLawDataTable().Rows(0)
        Assert.Equal({"<신 설>", "신설"}, {row("Current"), row("Val3")})
    End Sub

    ''' <summary>
    ''' 법령안분해 (the ribbon's LawPgAnalyzer) of the plan that 법령안작성 made, a sentence deleting a 항 typed into it in the
    ''' 법령안 tab: 현행 is the law, 개정 the law with the plan's 개정문 carried out, the 개정문 pane its sentences once;
    ''' then another edit and 실행 give one 개정문 with each sentence once, and 법령안작성 one plan with one 부칙.
    ''' </summary>
    <Fact>
    Public Sub SplittingThePlanCarriesOutItsAmendment()
        MakePlan(main)
        Dim plan As LawViewHwpData = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan)
        Const Deletion As String = "제3조제3항을 삭제한다."
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(plan.HwpData, False)
            Assert.True(page.UtilHwp.findText(Sentence))
            page.UtilHwp.MoveParaEnd()
            page.UtilHwp.InsertText(vbCrLf & Deletion)
            plan.HwpData = page.UtilHwp.GetData(False)
        End Using

        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))

        Dim current As String = Pane(LawWorkDetType.OriginalJoMun).GetText(False), changed As String = Pane(LawWorkDetType.ModifiedJoMun).GetText(False)
        Assert.Contains("3년 동안", current)
        Assert.Contains("③ 이용자 정보의 보관 방법은", current)
        Assert.Contains("5년 동안", changed)
        Assert.DoesNotContain("3년 동안", changed)
        Assert.DoesNotContain("③ 이용자 정보의 보관 방법은", changed)
        Assert.Contains("② 제1항에 따른 보관 기간이", changed)
        Dim amendment As String = Pane(LawWorkDetType.RevisionCommand).GetText(False)
        Assert.Single(Regex.Matches(amendment, Regex.Escape(Sentence)))
        Assert.Single(Regex.Matches(amendment, Regex.Escape(Deletion)))
        Assert.Single(Regex.Matches(amendment, "도서관이용자보호법 일부를 다음과 같이 개정한다\."))
        ' The 부칙 view's 개정 holds the law's 부칙 and, under the plan's heading, the plan's own 부칙.
        Dim addenda As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        Assert.Matches("부칙 <법률 제19105호, 2023\. 1\. 3\.>[^<]+부\s*칙\s+<법 제\s+호, 0000\. 0\. 0\.>\s+이 법은 \S*부터 시행한다\.", addenda)

        ' Another edit and 실행 write the 개정문 in place of the plan's, and 법령안작성 makes one plan of it.
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("500만원", "300만원")
        MakePlan(main)
        amendment = Pane(LawWorkDetType.RevisionCommand).GetText(False)
        Assert.Single(Regex.Matches(amendment, "도서관이용자보호법 일부를 다음과 같이 개정한다\."))
        Assert.Single(Regex.Matches(amendment, Regex.Escape(Sentence)))
        Assert.Single(Regex.Matches(amendment, "제6조제1항 중 \S500만원\S을 \S300만원\S으로 한다\."))
        Dim remade As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Single(Regex.Matches(remade, "도서관이용자보호법 일부를 다음과 같이 개정한다\."))
        Assert.Single(Regex.Matches(remade, Regex.Escape(Sentence)))
        Assert.Single(Regex.Matches(remade, "(?m)^부\s*칙\s*$"))
    End Sub

    ''' <summary>
    ''' 법령안분해 of the template's plan, which holds no sentence: the worker's question comes up over the loading
    ''' window (hidden on its own thread), and No goes on with the law unchanged.
    ''' </summary>
    <Fact>
    Public Sub SplittingAPlanWithNoSentencesAsksWhetherToStop()
        Dim asked As Boolean = False
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer),
                                     Function(form)
                                         If form.Text <> ProductData.PRODUCT_NAME OrElse Not AttachedTableTests.Press(form, "No") Then Return False
                                         asked = True
                                         Return True
                                     End Function)
        Assert.True(asked)
        Assert.Contains("3년 동안", Pane(LawWorkDetType.ModifiedJoMun).GetText(False))
    End Sub

    ''' <summary>Yes to that question stops the split (ExceptionLaw "ExecCancel"): no error box comes after it.</summary>
    <Fact>
    Public Sub YesStopsSplittingAPlanWithNoSentencesWithNoErrorBox()
        Dim boxes As Integer = 0
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer),
                                     Function(form) AttachedTableTests.Press(form, "Yes"),
                                     Function(form)
                                         If Not AttachedTableTests.Press(form, "OK") Then Return False
                                         boxes += 1
                                         Return True
                                     End Function)
        Assert.Equal(0, boxes)
    End Sub

    ''' <summary>
    ''' 법령안분해 of a plan of the user's own pasted in place of the 개정문 of the 법령안 tab, on 마을텃밭운영법 (its [별표 1] on
    ''' the server): the 별표's 개정 carries out the plan's sentence on it, and the plan that 법령안작성 makes after an edit and
    ''' 실행 holds that sentence once.
    ''' </summary>
    <Fact>
    Public Sub SplittingAPastedPlanChangesTheTableItNames()
        SplitAPastedPlan("제3조제2항을 삭제한다.", "별표 1 제1호 중 ""연 3만원""을 ""연 4만원""으로 한다.")

        Dim table As LawViewMainLawDataSub = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).GetLawDataList().Single()
        Assert.Contains("1. 한 구획을 분양받은 경우: 연 3만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
        Assert.Contains("1. 한 구획을 분양받은 경우: 연 4만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("사용료를", "이용료를")
        MakePlan(main)
        Dim made As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Contains("제4조 중 ", made)
        Assert.Single(Regex.Matches(made, "별표 1 제1호 중 \W연 3만원\W을"))
    End Sub

    ''' <summary>
    ''' 실행 on the 별표 view after 법령안분해 of a pasted plan that changes 별표 1: its row in the list keeps "별표 1" under 개정
    ''' (법령안분해 clears the entry's LawItemEtc, which 개정 shows for a 별표 amended in parts only when it holds a name).
    ''' </summary>
    <Fact>
    Public Sub RunOnTheTableViewAfterSplittingAPastedPlanKeepsTheTablesNumberInTheList()
        SplitAPastedPlan("별표 1 제1호 중 ""연 3만원""을 ""연 4만원""으로 한다.")
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
        AttachedTableTests.Tick(main)
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Dim row As DataRow = CType(main.workspaceEditorTab.LawEditorMain.UMainDocList.Controls.Find("GrdArList", True).OfType(Of DataGridView).Single().DataSource, DataTable).Rows(0)
        Assert.Equal({"별표 1", "별표 1"}, {row("Current"), row("Val1")})
    End Sub

    ''' <summary>
    ''' After 법령안분해 of a plan of the user's own with a 별표 and a 서식 sentence, 실행 on the 서식 (or the 별표) view and 법령안작성
    ''' give each sentence once, one a line, 별표 before 별지, then one blank line and the plan's one 부칙; a further word changed
    ''' in that view gives its sentences, old and new, once each there, the other's as it was.
    ''' </summary>
    <Theory>
    <InlineData(LawViewType.FM, "성명:", "성명(법인명):", "별지 제1호서식 중 \W성명:\W을 \W성명\(법인명\):\W으로 한다\.\r\n")>
    <InlineData(LawViewType.AT, "연 2만원", "연 1만원", "별표 1 제2호 중 \W2만원\W을 \W1만원\W으로 한다\.\r\n")>
    Public Sub TheFormsRunAfterSplittingAPastedPlanGivesEachSentenceOnceBeforeTheAddendum(ByVal view As LawViewType, ByVal word As String, ByVal furtherWord As String, ByVal furtherSentence As String)
        SplitAPastedPlan("제3조제2항을 삭제한다.", "별표 1 제1호 중 ""연 3만원""을 ""연 4만원""으로 한다.", "별지 제1호서식 중 ""주소:""를 ""주소지:""로 한다.")
        main.workspaceEditorTab.SetSelectedTabPageLeft(view)
        AttachedTableTests.Tick(main)
        For Each further As Boolean In {False, True}
            If further Then Pane(LawWorkDetType.ModifiedJoMun).ReplaceString(word, furtherWord)
            MakePlan(main)
            Dim made As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
            Assert.Matches("제3조제2항을 삭제한다\.\r\n별표 1 제1호 중 \W(연 )?3만원\W을 \W(연 )?4만원\W으로 한다\.\r\n" & If(further, furtherSentence, "") &
                           "별지 제1호서식 중 \W주소:\W를 \W주소지:\W로 한다\.\r\n\r\n부 +칙\s+이 법은 공포한 날부터 시행한다\.\s+신ㆍ구조문대비표", made)
        Next
    End Sub

    ''' <summary>
    ''' On 마을텃밭운영법 opened by its link, a word changed in 별표 1 and in 별지 제1호서식, 실행 on each view and 법령안작성: the plan
    ''' gives their sentences one a line after its heading, as it gives the 본문's, with no blank line before or between them; the
    ''' same with the 서식 view run first and two 호 of 별표 1 changed, whose sentences go before the 별지 sentence.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub TheTablesAndFormsSentencesStandOneALineInThePlan(ByVal formsFirst As Boolean)
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        Dim changes = {({LawViewType.AT, "연 3만원", "연 4만원"}), ({LawViewType.FM, "주소:", "주소지:"})}
        For Each change In If(formsFirst, changes.Reverse(), changes)
            main.workspaceEditorTab.SetSelectedTabPageLeft(CType(change(0), LawViewType))
            AttachedTableTests.Tick(main)
            Pane(LawWorkDetType.ModifiedJoMun).ReplaceString(change(1), change(2))
            If formsFirst AndAlso CType(change(0), LawViewType) = LawViewType.AT Then Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("연 2만원", "연 5만원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Next
        MakePlan(main)
        Dim made As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData)
        Assert.Matches("다음과 같이 개정한다\.\r\n별표 1 제1호 중 \W3만원\W을 \W4만원\W으로 한다\.\r\n" & If(formsFirst, "별표 1 제2호 중 \W2만원\W을 \W5만원\W으로 한다\.\r\n", "") &
                       "별지 제1호서식 중 \W주소:\W를 \W주소지:\W로 한다\.\r\n\r\n부 +칙", made)
    End Sub

    ''' <summary>
    ''' Opens 마을텃밭운영법 by its link, pastes a plan of the user's own with the sentences given in place of the 개정문 of the
    ''' 법령안 tab, and splits it (법령안분해).
    ''' </summary>
    Private Sub SplitAPastedPlan(ByVal ParamArray sentences As String())
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        Dim plan As LawViewHwpData = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan)
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(plan.HwpData, False)
            Assert.True(page.UtilHwp.findText("법률 제"))
            Dim first As Integer = page.UtilHwp.GetPara()
            Assert.True(page.UtilHwp.findText("이 법은 공포한 날부터 시행한다."))
            page.UtilHwp.SelectBlock(first, 0, page.UtilHwp.GetPara(), page.UtilHwp.GetParaText(-1).Length)
            page.UtilHwp.InsertText(String.Join(vbCrLf, {"법률 제      호", "마을텃밭운영법 일부개정법률안", "마을텃밭운영법 일부를 다음과 같이 개정한다."}.Concat(sentences).Concat({"부    칙", "이 법은 공포한 날부터 시행한다."})))
            plan.HwpData = page.UtilHwp.GetData(False)
        End Using
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))
    End Sub

    ''' <summary>
    ''' 법령안분해 of a whole plan of the user's own, with no cover page, pasted over all of the 법령안 tab: 개정 carries
    ''' out its sentence, and the 부칙 view's 개정 holds the law's two 부칙 and the plan's.
    ''' </summary>
    <Fact>
    Public Sub SplittingAWholePlanPastedWithoutACoverKeepsTheLawsAddendaAndThePlans()
        Dim plan As LawViewHwpData = main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(LawWorkDetType.LawContentPlan)
        Using page As New LEHwpEdit
            page.UtilHwp.SetData(plan.HwpData, False)
            page.UtilHwp.SelectAll()
            page.UtilHwp.InsertText(String.Join(vbCrLf, "1. 제안이유", "과태료를 낮추려는 것임.", "2. 주요내용", "과태료 상한을 300만원으로 함(안 제6조제1항).", "법률 제      호",
                                                "도서관이용자보호법 일부개정법률안", "도서관이용자보호법 일부를 다음과 같이 개정한다.", "제6조제1항 중 ""500만원""을 ""300만원""으로 한다.",
                                                "부    칙", "이 법은 공포 후 3개월이 경과한 날부터 시행한다. 다만, 제6조제1항의 개정규정은 공포한 날부터 시행한다."))
            plan.HwpData = page.UtilHwp.GetData(False)
        End Using

        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))

        Assert.Contains("300만원 이하", Pane(LawWorkDetType.ModifiedJoMun).GetText(False))
        Dim addenda As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        Assert.Matches("부칙 <법률 제17001호, 2020\. 3\. 10\.>[\s\S]+부칙 <법률 제19105호, 2023\. 1\. 3\.>[\s\S]+부칙 \(도서관이용자보호법\) <제19105호, 2023\. 1\. 3\.>\s+이 법은 공포 후 3개월이 경과한 날부터 시행한다\.", addenda)
    End Sub

    ''' <summary>
    ''' 법령안분해 of the plan that 법령안작성 made on 마을텃밭운영법 after 실행 on the 본문, on its 별표 1 and on its 별지 제1호서식, whose
    ''' 별표/서식 sentences stand before its new 부칙: the 별표's and the 서식's 개정 carry out their sentences, and the
    ''' 부칙 view's 개정 ends with the plan's 부칙, without them.
    ''' </summary>
    <Fact>
    Public Sub SplittingTheMadePlanChangesItsTableAndForm()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("사용료를", "이용료를")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        For Each change In {({LawViewType.AT, "연 3만원", "연 4만원"}), ({LawViewType.FM, "주소:", "주소지:"})}
            main.workspaceEditorTab.SetSelectedTabPageLeft(change(0))
            AttachedTableTests.Tick(main)
            Pane(LawWorkDetType.ModifiedJoMun).ReplaceString(change(1), change(2))
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Next
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
        MakePlan(main)

        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))

        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        Dim changed = Function(view As LawViewType) UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(view).GetLawDataList().Single().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        Assert.Contains("1. 한 구획을 분양받은 경우: 연 4만원", changed(LawViewType.AT))
        Assert.Contains("주소지:", changed(LawViewType.FM))
        Dim addenda As String = UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        Assert.Matches("부\s*칙\s+<법 제\s+호, 0000\. 0\. 0\.>\s+이 법은 \S*부터 시행한다\.\s*$", addenda)
    End Sub

    ''' <summary>
    ''' 법령안분해 of the plan made after 실행 on two words of 별표 1 and three of 별지 제1호서식 of 마을텃밭운영법, a sentence each
    ''': the 별표's and the 서식's 개정 carry out every one of their sentences.
    ''' </summary>
    <Fact>
    Public Sub SplittingThePlanCarriesOutEachSentenceOnOneTableAndForm()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        Dim words = {({LawViewType.AT, "연 3만원", "연 4만원", "연 2만원", "연 5만원"}), ({LawViewType.FM, "성명:", "성명(법인명):", "주소:", "주소지:", "구획 수:", "구획 수(개):"})}
        For Each change In words
            main.workspaceEditorTab.SetSelectedTabPageLeft(change(0))
            AttachedTableTests.Tick(main)
            For pair As Integer = 1 To change.Length - 1 Step 2
                Pane(LawWorkDetType.ModifiedJoMun).ReplaceString(change(pair), change(pair + 1))
            Next
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Next
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
        MakePlan(main)

        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.LawPgAnalyzer), Function(form) AttachedTableTests.Press(form, "OK"))

        For Each change In words
            Dim changed As String = UtilHwpCtrl.getHwpText(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(change(0)).GetLawDataList().Single().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            For pair As Integer = 2 To change.Length - 1 Step 2
                Assert.Contains(change(pair), changed)
            Next
        Next
    End Sub

    ''' <summary>
    ''' 실행 on the 별표 view of the draft opened by its link (마을텃밭운영법) after a new last 호 is added to its 별표 1: that
    ''' 호's 신설 sentence, no error.
    ''' </summary>
    <Fact>
    Public Sub ANewLastItemOfTheDraftsTableGetsItsSentence()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000850#editorType=DS#usrSeq=1001"))
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
        AttachedTableTests.Tick(main)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("구획마다 연 2만원", "구획마다 연 2만원" & vbCrLf & "3. 공동 구획을 분양받은 경우: 연 1만원")
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.RevisionProProcess), Function(form) AttachedTableTests.Press(form, "OK"))

        Assert.StartsWith("별표 1에 제3호를 다음과 같이 신설한다.", Pane(LawWorkDetType.RevisionCommand).GetText(False).Trim())
    End Sub

End Class
