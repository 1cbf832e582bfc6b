Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

''' <summary>
''' 연혁관리 on the PG work after 업데이트, as the main window runs it (RevCommandStep with the analysis 업데이트 left):
''' each part of the 공포 text that the gazette changed (a word, a 항 written anew) gets its history note with the
''' gazette's date, and a deleted 호 stays as "2. 삭제" with its date.
''' </summary>
Public Class PGHistoryTests

    <Fact>
    Public Sub HistoryManagementNotesEachChangedPartOfThePromulgatedText()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            ' 업데이트 styles the current text and applies the gazette (frmMain.RevExec), then 연혁관리 runs on its analysis.
            Dim body As LawViewMainLawDataSub = UpdateLaw(host, "20261201", {"도서관법",
                "제1조(보관) ① 도서관의 장은 정보를 3년 동안 보관할 수 있다.", "② 기간이 지난 정보는 파기한다.",
                "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. ""도서관""이란 도서관을 말한다.", "2. ""자료""란 책을 말한다.", "3. ""이용자""란 도서관을 이용하는 사람을 말한다."},
                {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                "제1조제1항 중 ""3년""을 ""2년""으로 한다.", "제1조제2항을 다음과 같이 한다.", "② 기간이 지난 정보는 즉시 파기하여야 한다.",
                "제2조제2호를 삭제한다."}, update)

            Call New LawPGUtilComWork().RevCommandStep(host.workspaceEditorTab, update.AzData.revCoreData)

            Using edit As New LEHwpEdit
                edit.UtilHwp.SetData(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
                Dim result As String = edit.UtilHwp.GetText()
                Assert.Contains("① 도서관의 장은 정보를 2년 동안 보관할 수 있다.  <개정 2026. 12. 1.>", result)
                Assert.Contains("② 기간이 지난 정보는 즉시 파기하여야 한다.  <개정 2026. 12. 1.>", result)
                Assert.DoesNotContain("② 기간이 지난 정보는 파기한다.", result)
                Assert.Matches("도서관을 말한다\.\s+2\. 삭제  <2026\. 12\. 1\.>\s+3\. ", result)
            End Using
        End Using
    End Sub

    ''' <summary>연혁관리 after 업데이트 of "제2조를 제3조로 한다.": the article at its new number is noted as moved from its old one,
    ''' and the old number left deleted is noted as moved on to the new one.</summary>
    <Fact>
    Public Sub AMovedArticleIsNotedWithTheNumberItMovedFrom()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = UpdateLaw(host, "20261201", {"도서관법", "제1조(목적) 이 법은 도서관을 정한다.", "제2조(시행) 이 법은 공포한 날부터 시행한다."},
                {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.", "제2조를 제3조로 한다."}, update)
            Call New LawPGUtilComWork().RevCommandStep(host.workspaceEditorTab, update.AzData.revCoreData)
            Dim result As String = UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Matches("제2조 삭제\s+\[종전 제2조는 제3조로 이동 2026\. 12\. 1\.\]\s+제3조\(시행\) 이 법은 공포한 날부터 시행한다\.\s+\[제2조에서 이동 2026\. 12\. 1\.\]", result)
        End Using
    End Sub

    ''' <summary>"제3조 각 호를 삭제한다." (an article without ①) and "제2조제2항 각 호를 삭제한다.": after 업데이트 and 연혁관리
    ''' each 호 stays as "N. 삭제" with its date, the article's and the 항's own text kept with no note.</summary>
    <Fact>
    Public Sub The각호DeletedAreEachMarkedDeleted()
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = UpdateLaw(host, "20261201", {"도서관법", "제2조(위원) ① 위원을 둔다.", "② 위원은 다음 각 호의 사람으로 한다.", "1. 교수", "2. 교사",
                "제3조(정의) 용어의 뜻은 다음과 같다.", "1. 주민", "2. 학생", "3. 교원"},
                {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.", "제2조제2항 각 호를 삭제한다.", "제3조 각 호를 삭제한다."}, update)
            Call New LawPGUtilComWork().RevCommandStep(host.workspaceEditorTab, update.AzData.revCoreData)
            Dim result As String = UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Matches("② 위원은 다음 각 호의 사람으로 한다\.\s+1\. 삭제  <2026\. 12\. 1\.>\s+2\. 삭제  <2026\. 12\. 1\.>\s+제3조\(정의\) 용어의 뜻은 다음과 같다\.\s+1\. 삭제  <2026\. 12\. 1\.>\s+2\. 삭제  <2026\. 12\. 1\.>\s+3\. 삭제  <2026\. 12\. 1\.>\s*$", result)
        End Using
    End Sub

    ''' <summary>업데이트 of a 전단 or a 본문 written anew, in a 항 and in an article without ① (its 항 found under it): the
    ''' 전단 or 본문 is replaced in its place, the article's heading and 후단 or 단서 kept, with its note.</summary>
    <Fact>
    Public Sub AFrontOrMainSentenceWrittenAnewReplacesTheOldOne()
        Dim result As String = UpdatedText({"도서관법", "제1조(보관) ① 도서관의 장은 정보를 보관할 수 있다. 이 경우 기록을 남긴다.",
            "② 기간이 지난 정보는 파기한다.", "제2조(위임) 필요한 사항은 대통령령으로 정한다. 이 경우 장관과 협의한다.",
            "제3조(열람) ① 이용자는 기록을 열람할 수 있다. 다만, 비밀은 열람할 수 없다.", "② 열람은 무료로 한다.",
            "제4조(보고) 관장은 매년 보고한다. 다만, 긴급한 경우에는 수시로 보고한다."},
            {"제1조제1항 전단을 다음과 같이 한다.", "도서관의 장은 정보를 2년 동안 보관하여야 한다.",
            "제2조 전단을 다음과 같이 한다.", "세부 사항은 총리령으로 정한다.",
            "제3조제1항 본문을 다음과 같이 한다.", "이용자는 자신의 기록을 열람할 수 있다.",
            "제4조 본문을 다음과 같이 한다.", "관장은 매 분기 보고한다."})
        Assert.Contains("제1조(보관) ① 도서관의 장은 정보를 2년 동안 보관하여야 한다. 이 경우 기록을 남긴다.  <전단 전문개정>", result)
        Assert.Contains("제2조(위임) 세부 사항은 총리령으로 정한다. 이 경우 장관과 협의한다.  <전단 전문개정>", result)
        Assert.Contains("제3조(열람) ① 이용자는 자신의 기록을 열람할 수 있다. 다만, 비밀은 열람할 수 없다.  <본문 전문개정>", result)
        Assert.Contains("제4조(보고) 관장은 매 분기 보고한다. 다만, 긴급한 경우에는 수시로 보고한다.  <본문 전문개정>", result)
    End Sub

    ''' <summary>업데이트 of "제2조를 제3조로 하고, 제2조를 다음과 같이 신설한다.": the new 제2조 is noted [본조신설], the moved
    ''' 제3조 is not.</summary>
    <Fact>
    Public Sub AnArticleMovedForANewOneIsNotNotedNew()
        Dim result As String = UpdatedText({"도서관법", "제1조(목적) 이 법은 도서관을 정한다.", "제2조(시행) 이 법은 공포한 날부터 시행한다."},
            {"제2조를 제3조로 하고, 제2조를 다음과 같이 신설한다.", "제2조(협력) 도서관은 서로 협력한다."})
        Assert.Matches("제2조\(협력\) 도서관은 서로 협력한다\.\s+\[본조신설\]\s+제3조\(시행\) 이 법은 공포한 날부터 시행한다\.\s*$", result)
    End Sub

    ''' <summary>A 항 written anew is marked as such after 업데이트, as a 전단 or 본문 is.</summary>
    <Fact>
    Public Sub AParagraphWrittenAnewIsMarkedAsSuch()
        Assert.Contains("② 기간이 지난 정보는 즉시 파기하여야 한다.  <전문개정>", UpdatedText(OneArticle, {"제1조제2항을 다음과 같이 한다.", "② 기간이 지난 정보는 즉시 파기하여야 한다."}))
    End Sub

    ''' <summary>A word change in a 후단 is made in the 후단, where the 전단 holds the same word.</summary>
    <Fact>
    Public Sub AWordChangeInA후단IsMadeInThe후단()
        Assert.Contains("① 도서관의 장은 기록을 보관할 수 있다. 이 경우 기록을 반드시 남긴다.", UpdatedText(OneArticle, {"제1조제1항 후단 중 [기록을]을 [기록을 반드시]로 한다.".Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))}))
    End Sub

    ''' <summary>A word change in the 각 호 of a 항 is made in its 호, not in the 항's own text.</summary>
    <Fact>
    Public Sub AWordChangeInThe각호IsMadeInTheItems()
        Dim result As String = UpdatedText({"도서관법", "제1조(대상) ① 다음 각 호의 사람은 학생증을 받는다.", "1. 주민", "2. 학생", "② 대상은 공고한다."},
            {"제1조제1항 각 호 중 [학생]을 [대학생]으로 한다.".Replace("[", ChrW(&H201C)).Replace("]", ChrW(&H201D))})
        Assert.Contains("① 다음 각 호의 사람은 학생증을 받는다.", result)
        Assert.Matches("2\. 대학생\s", result)
    End Sub

    ''' <summary>"제2조 각 호를 다음과 같이 한다." (an article without ①, and a 항 ②) gives the part new 호 in place of
    ''' its old ones; its own text, its note and the parts around it stay.</summary>
    <Fact>
    Public Sub The각호WrittenAnewReplaceTheItemsOnly()
        Dim result As String = UpdatedText({"도서관법", "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다.", "1. 주민", "2. 학생", "[본조신설 2020. 1. 1.]",
            "제4조(위원회) ① 위원회를 둔다.", "② 위원은 다음 각 호의 사람으로 한다.", "1. 교수", "2. 교사", "③ 위원장은 호선한다."},
            {"제2조 각 호를 다음과 같이 한다.", "1. 시민", "2. 대학생", "3. 교원", "제4조제2항 각 호를 다음과 같이 한다.", "1. 관장", "2. 사서"})
        ' One line each, with no empty one between them.
        Assert.Matches("제2조\(정의\) 이 법에서 사용하는 용어의 뜻은 다음과 같다\.\s+1\. 시민 *\r\n *2\. 대학생 *\r\n *3\. 교원 *\r\n *\[본조신설 2020\. 1\. 1\.\]\s+제4조\(위원회\) ① 위원회를 둔다\.", result)
        Assert.Matches("② 위원은 다음 각 호의 사람으로 한다\.\s+1\. 관장 *\r\n *2\. 사서 *\r\n *③ 위원장은 호선한다\.", result)
        Assert.DoesNotContain("주민", result)
        Assert.DoesNotContain("교수", result)
    End Sub

    ''' <summary>"제4조제2항 각 호 외의 부분을 다음과 같이 한다." gives the 항 its new text before its 호, with its note; the 호
    ''' and the parts around them stay.</summary>
    <Fact>
    Public Sub The각호외의부분WrittenAnewReplacesTheTextBeforeTheItems()
        Dim result As String = UpdatedText({"도서관법", "제4조(위원회) ① 위원회를 둔다.", "② 위원은 다음 각 호의 사람으로 한다.", "1. 교수", "2. 교사", "③ 위원장은 호선한다."},
            {"제4조제2항 각 호 외의 부분을 다음과 같이 한다.", "② 위원은 다음 각 호의 사람 중에서 장관이 임명한다."})
        Assert.Matches("(?m)^ *② 위원은 다음 각 호의 사람 중에서 장관이 임명한다\.  <각 호 외 전문개정>\s+1\. 교수\s+2\. 교사\s+③ 위원장은 호선한다\.", result)
        Assert.DoesNotContain("사람으로 한다", result)
    End Sub

    ''' <summary>Words in plain quotes that hold a space are changed, as curly-quoted ones are.</summary>
    <Fact>
    Public Sub WordsInPlainQuotesWithASpaceAreChanged()
        Assert.Contains("② 기간이 지난 모든 정보는 파기한다.", UpdatedText(OneArticle, {"제1조제2항 중 ""지난 정보는""을 ""지난 모든 정보는""으로 한다."}))
    End Sub

    Private Shared ReadOnly OneArticle As String() = {"도서관법", "제1조(보관) ① 도서관의 장은 기록을 보관할 수 있다. 이 경우 기록을 남긴다.", "② 기간이 지난 정보는 파기한다."}

    ''' <summary>The 공포 text after 업데이트 of a 도서관법 (its 현행 lines, its name first) by a gazette of these commands.</summary>
    Private Shared Function UpdatedText(ByVal current As String(), ByVal commands As String()) As String
        Using host As New ReviewPanelTests.HostMain()
            Dim update As ProcessBase = Nothing
            Dim body As LawViewMainLawDataSub = UpdateLaw(host, "20261201", current,
                {"도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다."}.Concat(commands).ToArray(), update)
            Return UtilHwpCtrl.getHwpText(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
        End Using
    End Function

    ''' <summary>업데이트 in a shown main window of a PG law (its 현행 text lines, its name first) by a gazette's commands, in force
    ''' from efDate; gives the law's body and the update run.</summary>
    Friend Shared Function UpdateLaw(ByVal host As ReviewPanelTests.HostMain, ByVal efDate As String, ByVal current As String(), ByVal commands As String(), ByRef update As ProcessBase) As LawViewMainLawDataSub
        LawEditorProgramInfo.LawConfigWorkTab = New List(Of Dictionary(Of LawWorkDetType, String)) From {
            New Dictionary(Of LawWorkDetType, String) From {{LawWorkDetType.OriginalJoMun, "현행"}, {LawWorkDetType.ModifiedJoMun, "공포"}}}
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawRevType = LawRevType.PARTREVISION
        law.LawSelectEFDate = efDate
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(current(0), current(0), True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE, LawRevPartType.NON_REVT, law.LawSelectEFDate)
        law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE, LawRevPartType.NON_REVT, law.LawSelectEFDate)
        Dim body As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData()
        body.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = UtilHwpCtrl.getHwpData(String.Join(vbCrLf, current))
        body.LawViewHwpDataRevisionCommand.HwpData = UtilHwpCtrl.getHwpData(String.Join(vbCrLf, commands))
        update = UpdateInHost(host, list, law)
        Return body
    End Function

    ''' <summary>업데이트 as frmMain.RevExec runs it (the current text styled, the gazette applied), the main window showing the law.</summary>
    Friend Shared Function UpdateInHost(ByVal host As ReviewPanelTests.HostMain, ByVal list As LawViewMainList, ByVal law As LawViewMainLawData) As ProcessBase
        Dim styler As New LawEditor.Biz.Structure.StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, list, OutDocumentType.PromulgationStyle, False)
        If Not styler.hasStyled Then styler.onStyle()
        Dim update As ProcessBase = ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, law, LawViewType.BF, LawWorkDetType.HwpPromulgation)
        update.AnalyzerExec()
        Dim workspace As New uWorkspaceMainTab()
        host.workspaceDataList = list
        host.workspaceEditorTab = workspace
        host.Controls.Add(workspace)
        workspace.SetHeaderTop()
        workspace.LawEditorMain.LawViewMainLawData = law
        host.Show()
        Return update
    End Function

End Class
