Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

''' <summary>
''' 업데이트 of a gazette with a new article, a move and a 항 added to an article that ends with its note, then 연혁관리
''' run twice, as the main window runs them (frmMain.RevExec: the analysis, then appendRevHistoryToIndex; 연혁관리:
''' RevCommandStep on the same analysis): each note once, an article's note its last line.
''' </summary>
Public Class PGNotePlacementTests

    ''' <summary>The 공포 text after 업데이트 and after each of two 연혁관리 runs.</summary>
    Private Shared ReadOnly Texts As New Lazy(Of String())(AddressOf UpdateAndManageHistoryTwice)

    Private Shared Function UpdateAndManageHistoryTwice() As String()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = PGHistoryTests.UpdateLaw(host, "20261124", {"도서관이용자보호법",
                "제1조(목적) 이 법은 도서관 이용자를 보호함을 목적으로 한다.",
                "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. ""도서관""이란 도서관을 말한다.", "2. ""전자도서관""이란 전자 도서관을 말한다. <신설 2023. 1. 3.>",
                "제3조(보관) ① 도서관의 장은 이용자 정보를 3년 동안 보관할 수 있다.", "② 기간이 지난 이용자 정보는 파기하여야 한다.",
                "제4조(제공의 제한) 도서관의 장은 이용자 정보를 제3자에게 제공하여서는 아니 된다.",
                "제5조 삭제 <2023. 1. 3.>",
                "제6조(과태료) ① 제4조를 위반한 자에게는 과태료를 부과한다.", "② 과태료는 문화체육관광부장관이 부과한다.", "[본조신설 2023. 1. 3.]"},
                {"도서관이용자보호법 일부개정법률", "도서관이용자보호법 일부를 다음과 같이 개정한다.",
                "제3조의2를 다음과 같이 신설한다.", "제3조의2(열람 기록의 보호) 도서관의 장은 열람 기록을 공개하여서는 아니 된다.",
                "제4조를 제5조로 한다.",
                "제6조에 제3항을 다음과 같이 신설한다.", "③ 과태료의 부과 기준은 대통령령으로 정한다."}, update)
            Dim list As LawViewMainList = host.workspaceDataList
            Dim law As LawViewMainLawData = list.LawViewMainLawDataList

            Dim texts As New List(Of String)
            Call New LawPGUtilComWork().appendRevHistoryToIndex(list, law, update.AzData.revCoreData)
            texts.Add(UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            For run As Integer = 1 To 2
                Call New LawPGUtilComWork().RevCommandStep(host.workspaceEditorTab, update.AzData.revCoreData)
                texts.Add(UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Next
            Return texts.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ANewParagraphStandsBeforeTheArticlesNote()
        Assert.Matches("② 과태료는 문화체육관광부장관이 부과한다\.\s+③ 과태료의 부과 기준은 대통령령으로 정한다\.  <신설 2026\. 11\. 24\.>\s+\[본조신설 2023\. 1\. 3\.\]\s*$", Texts.Value(0))
    End Sub

    <Fact>
    Public Sub HistoryManagementRunAgainWritesNoNoteTwice()
        Assert.Single(Regex.Matches(Texts.Value(2), Regex.Escape("[제4조에서 이동 2026. 11. 24.]")))
        Assert.Equal(Texts.Value(0), Texts.Value(1))
        Assert.Equal(Texts.Value(0), Texts.Value(2))
    End Sub

    <Fact>
    Public Sub ANewArticleCarriesItsOwnNote()
        Assert.Matches("공개하여서는 아니 된다\.\s+\[본조신설 2026\. 11\. 24\.\]\s+제4조 삭제", Texts.Value(2))
        Assert.Single(Regex.Matches(Texts.Value(2), "본조신설 2026"))
        Assert.DoesNotContain("[개정 2026", Texts.Value(2))
    End Sub

End Class
