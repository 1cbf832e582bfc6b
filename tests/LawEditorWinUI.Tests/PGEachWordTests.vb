Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

''' <summary>
''' 업데이트 of a gazette whose order changes two words of a 항 and of an article ("“A”를 “B”로, “C”를 “D”로 한다."): the
''' analyzer reads a word ending in "로," as new words (016 CommandAnalyzerBody), so both changes are made in each.
''' </summary>
Public Class PGEachWordTests

    <Fact>
    Public Sub BothWordChangesOfOneOrderAreApplied()
        ' [ and ] stand for the gazette's curly quotes, which Visual Basic reads as the quotes of a string.
        Dim commands As String() = {"시장주차법 일부개정법률", "시장주차법 일부를 다음과 같이 개정한다.",
            "제1조제2항 중 [점검 기록을]을 [점검 기록과 사진을]로, [2년간]을 [5년간]으로 한다.",
            "제2조 중 [매년]을 [매월]로, [보고하여야]를 [통보하여야]로 한다."}.Select(Function(l) l.Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))).ToArray()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = PGHistoryTests.UpdateLaw(host, "20270101", {"시장주차법",
                "제1조(점검) ① 시장은 주차장을 점검한다.", "② 시장은 점검 기록을 2년간 보관하여야 한다.",
                "제2조(보고) 시장은 매년 장관에게 보고하여야 한다."}, commands, update)
            Dim result As String = UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("② 시장은 점검 기록과 사진을 5년간 보관하여야 한다.", result)
            Assert.Contains("제2조(보고) 시장은 매월 장관에게 통보하여야 한다.", result)
        End Using
    End Sub

    ''' <summary>업데이트 of 항 orders of two and three word pairs, the words side by side: made, they list no
    ''' "확인하세요" row; an order naming a word not in the text still gets its row.</summary>
    <Fact>
    Public Sub OrdersOfSeveralWordPairsInAClauseListNoCheckRow()
        Dim commands As String() = {"자전거법 일부개정법률", "자전거법 일부를 다음과 같이 개정한다.",
            "제1조제1항 중 [매월]을 [매주]로, [자전거를]을 [공공자전거를]로, [점검하여야]를 [정밀 점검하여야]로 한다.",
            "제1조제2항 중 [1시간에]를 [2시간에]로, [1천원을]을 [1천5백원을]로 한다.",
            "제2조 중 [매년]을 [매월]로 한다."}.Select(Function(l) l.Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))).ToArray()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = PGHistoryTests.UpdateLaw(host, "20270101", {"자전거법",
                "제1조(점검) ① 관리자는 매월 대여소의 자전거를 점검하여야 한다.", "② 이용자는 1시간에 1천원을 내야 한다.",
                "제2조(보고) 시장은 장관에게 보고하여야 한다."}, commands, update)
            Dim result As String = UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("① 관리자는 매주 대여소의 공공자전거를 정밀 점검하여야 한다.", result)
            Assert.Contains("② 이용자는 2시간에 1천5백원을 내야 한다.", result)
            Dim rows As DataTable = host.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError)
            Assert.Equal({"제2조"}, rows.Rows.Cast(Of DataRow)().Select(Function(row) row(3).ToString))
        End Using
    End Sub

    ''' <summary>업데이트 run again: the rows of the run before are cleared, each "개정문 분석오류" row is listed once.</summary>
    <Fact>
    Public Sub UpdatingAgainListsEachCheckRowOnce()
        Dim commands As String() = {"자전거법 일부개정법률", "자전거법 일부를 다음과 같이 개정한다.",
            "제2조 중 [매년]을 [매월]로 한다."}.Select(Function(l) l.Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))).ToArray()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            PGHistoryTests.UpdateLaw(host, "20270101", {"자전거법", "제1조(점검) 관리자는 자전거를 점검하여야 한다.",
                "제2조(보고) 시장은 장관에게 보고하여야 한다."}, commands, update)
            ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.AnalyzerBFToAF, host.workspaceDataList, host.workspaceDataList.LawViewMainLawDataList,
                LawViewType.BF, LawWorkDetType.HwpPromulgation).AnalyzerExec()
            Dim rows As DataTable = host.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError)
            Assert.Equal({"제2조"}, rows.Rows.Cast(Of DataRow)().Select(Function(row) row(3).ToString))
        End Using
    End Sub

    ''' <summary>업데이트 of an order naming two 항 where the word stands in one: its row (the analyzer's CHANGE,
    ''' PGRevision's 참조) says what to check.</summary>
    <Fact>
    Public Sub AnOrderNamingAParagraphWithoutItsWordGetsAWordedRow()
        Dim commands As String() = {"자전거법 일부개정법률", "자전거법 일부를 다음과 같이 개정한다.",
            "제1조제1항 및 제2항 중 [점검]을 [정비]로 한다."}.Select(Function(l) l.Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))).ToArray()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            PGHistoryTests.UpdateLaw(host, "20270101", {"자전거법", "제1조(점검) ① 관리자는 매월 자전거를 점검하여야 한다.",
                "② 이용자는 1시간에 1천원을 내야 한다."}, commands, update)
            Dim row As DataRow = host.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError).Rows.Cast(Of DataRow)().Single()
            Assert.Equal("개정문 분석오류", row(2))
            Assert.StartsWith("작성된 개정문 및 공포문서를 확인하세요. - 제1조제1항 및 제2항 중", row(4).ToString)
        End Using
    End Sub
End Class
