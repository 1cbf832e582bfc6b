Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The PG work on a gazette that amends a 별표 (issue 117): 분석 lists the law's 별표 in the 별표 tab, the list fetches it
''' (현행 and 공포), and 업데이트 (with its 〈개정〉 note) or 일괄실행 changes its 호 as the gazette says; 결과저장 writes it.
''' </summary>
Public Class PGAttachmentTests

    ''' <summary>분석 of a gazette of 마을텃밭운영법 (the stand-in's law with a [별표 1] and a 서식), the 별표 fetched by the tab's
    ''' list, then the given run; the law's 별표 1 is returned.</summary>
    Private Shared Function AnalyseFetchAndRun(ByVal main As ReviewPanelTests.HostMain, ByVal run As LawMenuEventType,
                                               Optional ByVal tableLine As String = "별표 1 제2호 중 ""2개 이상""을 ""3개 이상""으로 한다.") As LawViewMainLawDataSub
        PGResultFileTests.AnalyseAndUpdate(main, {"국회에서 의결된 마을텃밭운영법 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                "법률 제20490호", "마을텃밭운영법 일부개정법률", "마을텃밭운영법 일부를 다음과 같이 개정한다.",
                                "제3조제1항 중 ""주민에게""를 ""주민과 단체에게""로 한다.", tableLine,
                                "부칙", "이 법은 공포한 날부터 시행한다."}, LawMenuEventType.LawPgAnalyzer)
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
        main.workspaceEditorTab.LawEditorMain.UMainDocList.reorderATFMList(LawViewType.AT)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If form.Modal AndAlso form.Visible Then form.DialogResult = DialogResult.Yes
                    Next
                End Sub
            timer.Start()
            main.MenuProcess(run)
        End Using
        Return main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).GetLawDataList().Single()
    End Function

    <Fact>
    Public Sub TheBatchRunChangesTheAttachedTablesItem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcessAll)

            Assert.Contains("2. 3개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingMakesBothWordPairsOfOneItem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess,
                                                                    "별표 1 제2호 중 ""2개 이상""을 ""3개 이상""으로, ""2만원""을 ""1만원""으로 한다.")

            Assert.Contains("2. 3개 이상의 구획을 분양받은 경우: 구획마다 연 1만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingChangesTheAttachedTablesItemAndSavingWritesIt()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess)

            Assert.Equal("별표 1", table.LawItemName)
            Assert.Contains("2. 2개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
            ' 업데이트's 연혁관리 notes the 별표's heading.
            Assert.Matches("\[별표 1\] <개정 2026\. 11\. 24\.>\s+텃밭 사용료\(제4조 관련\)[^<]+2\. 3개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(folder)
            Try
                Call New LawPGUtilComWork().savePG(main.workspaceDataList, folder & "\결과")
                Dim saved As String = Directory.GetFiles(folder, "별표 1.hwp", SearchOption.AllDirectories).Single()
                Assert.Contains("3개 이상의 구획을", UtilHwpCtrl.getHwpText(File.ReadAllText(saved)))
            Finally
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

End Class
