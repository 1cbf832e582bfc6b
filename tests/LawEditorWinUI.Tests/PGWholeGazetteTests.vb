Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

''' <summary>
''' 업데이트 and 연혁관리 of a whole gazette: a word, a 호 deleted, a 항 and an article given anew, a new
''' article, a move, and a 항 added to an article that ends with its note, as the main window runs them
''' (PGNotePlacementTests' walk).
''' </summary>
Public Class PGWholeGazetteTests

    ''' <summary>The 공포 text after 업데이트 and 연혁관리.</summary>
    Private Shared ReadOnly Text As New Lazy(Of String)(AddressOf UpdateAndManageHistory)

    Private Shared Function UpdateAndManageHistory() As String
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            ' 제4조 given anew with two 항 puts, by the time 제7조's ③ is added, 제6조② at 제7조②'s paragraph in the 현행 text.
            Dim body As LawViewMainLawDataSub = PGHistoryTests.UpdateLaw(host, "20270316", {"마을숲가꾸기법",
                "제1조(목적) 이 법은 마을숲을 가꾸어 주민의 삶의 질을 높이는 것을 목적으로 한다.",
                "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. ""마을숲""이란 마을 주변의 숲을 말한다.", "2. ""숲가꾸기""란 나무를 심고 돌보는 일을 말한다.", "3. ""주민""이란 마을에 사는 사람을 말한다.",
                "제3조(계획) ① 시장은 마을숲 가꾸기 계획을 세워야 한다.", "② 계획에는 예산이 포함되어야 한다.",
                "제4조(지원) 국가는 마을숲 가꾸기를 지원할 수 있다.",
                "제5조(위원회) ① 마을숲위원회를 둔다.", "② 위원회는 10명 이내로 구성한다.",
                "제6조 삭제 <2023. 8. 8.>",
                "제7조(과태료) ① 마을숲을 훼손한 자에게는 과태료를 부과한다.", "② 과태료는 시장이 부과한다.", "[본조신설 2023. 8. 8.]",
                "제8조(시행령) 이 법의 시행에 필요한 사항은 대통령령으로 정한다."},
                {"마을숲가꾸기법 일부개정법률", "마을숲가꾸기법 일부를 다음과 같이 개정한다.",
                "제1조 중 ""주민의""를 ""모든 주민의""로 한다.", "제2조제2호를 삭제한다.",
                "제3조제2항을 다음과 같이 한다.", "② 계획에는 예산과 인력이 포함되어야 한다.",
                "제3조의2를 다음과 같이 신설한다.", "제3조의2(점검) 시장은 매년 마을숲을 점검하여야 한다.",
                "제4조를 다음과 같이 한다.", "제4조(지원) ① 국가와 지방자치단체는 마을숲 가꾸기에 드는 비용을 지원할 수 있다.", "② 제1항에 따른 지원의 기준은 대통령령으로 정한다.",
                "제5조를 제6조로 한다.",
                "제7조에 제3항을 다음과 같이 신설한다.", "③ 과태료의 부과 기준은 대통령령으로 정한다."}, update)
            Call New LawPGUtilComWork().appendRevHistoryToIndex(host.workspaceDataList, host.workspaceDataList.LawViewMainLawDataList, update.AzData.revCoreData)
            Return UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        End Using
    End Function

    <Fact>
    Public Sub TheNewParagraphStandsInItsOwnArticleBeforeItsNote()
        Assert.Matches("제7조\(과태료\) ① [^\r\n]+\s+② 과태료는 시장이 부과한다\.\s+③ 과태료의 부과 기준은 대통령령으로 정한다\.  <신설 2027\. 3\. 16\.>\s+\[본조신설 2023\. 8\. 8\.\]", Text.Value)
        Assert.Matches("② 위원회는 10명 이내로 구성한다\.\s+\[제5조에서 이동 2027\. 3\. 16\.\]\s+제7조", Text.Value)
    End Sub

    <Fact>
    Public Sub AnArticleGivenAnewIsNotedAsSuchAndAParagraphAsAmended()
        Assert.Matches("지원의 기준은 대통령령으로 정한다\.\s+\[전문개정 2027\. 3\. 16\.\]\s+제5조 삭제", Text.Value)
        Assert.Contains("② 계획에는 예산과 인력이 포함되어야 한다.  <개정 2027. 3. 16.>", Text.Value)
        Assert.DoesNotContain("[개정 2027", Text.Value)
    End Sub

End Class
