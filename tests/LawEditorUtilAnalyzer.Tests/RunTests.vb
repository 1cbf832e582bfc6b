Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure

''' <summary>
''' 실행 on a law draft, as the main window's RevExec hands it to LawFileAnalyzer: the work type of
''' the draft (LAW, which RevExec reads as MainData) and the run from the current text to the
''' amended one (AnalyzerBFToAF).
''' </summary>
Public Class RunTests

    <Fact>
    Public Sub RunOnALawDraftWritesItsAmendmentSentence()
        Dim law As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) ""도로""란 차도를 말한다."}
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Assert.Equal(LawMainDataWorkType.MainData, list.LawMainDataType)

        Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
        process.AzData.HwpCurHwpData = HwpDoc.Data(law)
        process.AzData.HwpRevHwpData = HwpDoc.Data(law.Select(Function(l) l.Replace("차도를", "차로를")).ToArray())
        process.AnalyzerExec()

        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(process.AzLVML.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
            Assert.StartsWith("도로법 일부개정법률안", edit.UtilHwp.GetText())
            ' The changed article's sentence follows the title: the current text is compared, not the former 개정문.
            Assert.Contains("제2조 중 " & ChrW(&H201C) & "차도를", edit.UtilHwp.GetText())
        End Using

        ' On the 부칙 view, Run compares that view's own panes (현행, 개정) and heads the sentence by the 부칙 it amends.
        data.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, HwpDoc.Data("부칙 <법률 제1234호, 2020. 1. 1.>", "이 법은 공포 후 6개월이 경과한 날부터 시행한다."), "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        data.LawViewLawSubUtil(LawViewType.AD).GetLawData().LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = HwpDoc.Data("부칙 <법률 제1234호, 2020. 1. 1.>", "이 법은 공포한 날부터 시행한다.")
        ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.AD, LawWorkDetType.NOT_SET).AnalyzerExec()
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.AD).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
            Assert.Contains("법률 제1234호 도로법 부칙 중 " & ChrW(&H201C) & "공포한", edit.UtilHwp.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub RunAfterABatchWordChangeReplacesTheAmendmentSentenceItWrote()
        ' 일괄변경 leaves its words in the draft's term table; 실행 then writes their sentence after the others. In 제2조 the
        ' term stands alone ("차도 및"), so that article's own sentence quotes it as the 일괄변경 sentence does.
        Dim law As String() = {"도로법", "제1조(목적) 이 법은 차도에 관하여 규정한다.", "제2조(정의) ""도로""란 차도 및 보도를 말한다."}
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        data.LawViewLawDataList.AddRowItemBundleRevisionTermList("차도", "차로", "0", LawRevPartType.BundleRevision)
        Dim run = Function()
                      Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
                      process.AzData.HwpCurHwpData = HwpDoc.Data(law)
                      process.AzData.HwpRevHwpData = HwpDoc.Data(law.Select(Function(l) l.Replace("차도", "차로").Replace("보도", "인도")).ToArray())
                      process.AnalyzerExec()
                      ' The 신ㆍ구조문대비표 marks the term in each article it changed.
                      Using table As New LEHwpEdit
                          table.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.CompareTable).HwpData)
                          Assert.Contains("제1조(목적) -- 차로에 --------", table.UtilHwp.GetText())
                      End Using
                      Using edit As New LEHwpEdit
                          edit.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
                          Return edit.UtilHwp.GetText().Replace(vbCrLf, vbLf).Split(ChrW(10)).Where(Function(l) l.Trim().Length > 0).ToList()
                      End Using
                  End Function
        Dim first As List(Of String) = run()
        Assert.Contains(first, Function(l) l.EndsWith(" 중 " & ChrW(&H201C) & "차도" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "차로" & ChrW(&H201D) & "로 한다."))
        ' The 일괄변경 line of an article that the comparison amends gives way to that article's sentence: 제1조 is amended once.
        Assert.Single(first, Function(l) l.StartsWith("제1조 "))
        ' A second 실행 puts its 개정문 in the place of the first: no second copy.
        Assert.Equal(first, run())
    End Sub

    <Fact>
    Public Sub ABatchWordChangeNamesTheProvisoOrTheLatterPartThatHoldsTheWord()
        ' The 개정문 names the piece of a split article that holds the term: its 단서, the 후단 of an article without one, the 본문
        ' before a 단서 or that 본문's 후단, in the article's own sentence, to which the 일괄변경 line of that piece gives way.
        Dim text As String = RunAfterABatchWordChange({"센터법", "제1조(목적) 이 법은 센터에 관하여 규정한다. 다만, 운영자의 책무는 따로 정한다.", "제2조(책무) 센터는 시설을 관리한다. 이 경우 운영자는 보고하여야 한다.",
                               "제3조(관리) 운영자는 시설을 관리한다. 다만, 휴관일에는 그러하지 아니하다.", "제4조(점검) 센터는 시설을 점검한다. 이 경우 운영자는 결과를 적는다. 다만, 휴관일은 제외한다."}, "운영자", "관리인")
        Assert.Contains("제1조 단서 중 " & ChrW(&H201C) & "운영자의" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "관리인의" & ChrW(&H201D) & "로 한다.", text)
        Assert.Contains("제2조 후단 중 " & ChrW(&H201C) & "운영자", text)
        Assert.Contains("제3조 본문 중 " & ChrW(&H201C) & "운영자", text)
        Assert.Contains("제4조 본문의 후단 중 " & ChrW(&H201C) & "운영자", text)
        Assert.DoesNotContain("제목 외의 부분", text)
    End Sub

    <Fact>
    Public Sub ABatchWordChangeInAParagraphsProvisoOrLatterPartBeforeAProvisoStatesItOnce()
        ' A 항 with a 후단 and a 단서: the term in the 단서 (제1항) and in the 후단 (제2항, its 본문의 후단). The 일괄변경 line of
        ' each gives way to the 항's own sentence: no second "본문의 후단" sentence.
        Dim lines As String() = RunAfterABatchWordChange({"공원법", "제5조(사용료) ① 사용료를 내야 한다. 이 경우 현금으로 낸다. 다만, 관리인이 인정하면 면제한다.",
                               "② 사용료를 돌려준다. 이 경우 관리인은 기록한다. 다만, 시장이 정하면 그러하지 아니하다."}, "관리인", "운영자").Replace(vbCrLf, vbLf).Split(ChrW(10))
        Assert.Single(lines, Function(l) l.StartsWith("제5조제1항 단서 중 "))
        Assert.Single(lines, Function(l) l.StartsWith("제5조제2항 본문의 후단 중 "))
        Assert.Equal(2, lines.Count(Function(l) l.StartsWith("제5조")))
    End Sub

    <Fact>
    Public Sub ABatchWordChangeInTitlesAndInSeveralParagraphsStatesEachChangeOnce()
        ' The term in an article's title (named "제N조 각 조 외의 부분" by the 일괄변경) and in two 항 of an article, one with 호
        ' (one sentence "제5조제1항 및 제2항 …"): the 일괄변경 line of each gives way to the article's own sentence.
        Dim lines As String() = RunAfterABatchWordChange({"정원법", "제3조(관리인의 자격) 관리인은 구민이어야 한다. 다만, 관리인이 승인을 받으면 그러하지 아니하다.",
                               "제5조(업무) ① 관리인은 정원을 돌본다.", "② 관리인은 다음 각 호의 일을 한다.", "1. 청소", "2. 점검"}, "관리인", "관리원").Replace(vbCrLf, vbLf).Split(ChrW(10))
        Assert.Contains("제3조의 제목 중 " & ChrW(&H201C) & "관리인의" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "관리원의" & ChrW(&H201D) & "로 한다.", lines)
        Assert.Equal(3, lines.Count(Function(l) l.StartsWith("제3조")))
        Assert.StartsWith("제5조제1항 및 제2항 각 호 외의 부분 중 ", lines.Single(Function(l) l.StartsWith("제5조")))
    End Sub

    <Fact>
    Public Sub ABatchWordChangeInAParagraphsMainTextAndItsProvisoNamesEachPieceOnce()
        ' 제3항 holds the term alone in its 본문, which goes with 제2항's 각 호 외의 부분, and twice as "교육을" in its 단서.
        Dim q = Function(word As String) ChrW(&H201C) & word & ChrW(&H201D)
        Dim lines As String() = RunAfterABatchWordChange({"텃밭법", "제5조(운영) ① 구청장은 텃밭을 운영한다.", "② 구청장은 다음 각 호의 교육 계획을 세운다.", "1. 기초", "2. 심화",
                               "③ 교육 시간은 연 2회로 한다. 다만, 교육을 받은 사람은 교육을 면제한다."}, "교육", "강습").Replace(vbCrLf, vbLf).Split(ChrW(10))
        Assert.Contains("제5조제2항 각 호 외의 부분 및 제3항 본문 중 " & q("교육") & "을 각각 " & q("강습") & "으로 한다.", lines)
        Assert.Contains("제5조제3항 단서 중 " & q("교육을") & "을 각각 " & q("강습을") & "로 한다.", lines)
        Assert.Equal(2, lines.Count(Function(l) l.StartsWith("제5조")))
    End Sub

    <Fact>
    Public Sub ABatchWordChangeNamesNoArticleOrParagraphThatTheAmendmentGivesAnewOrDeletes()
        ' 전문개정 of 제2조 and 삭제 of 제3조제2항, both holding the term, beside the term's change in 제4조: the 일괄변경 lines of
        ' 제2조제2항 and 제3조제2항 give way to the 전문개정 and 삭제 sentences.
        Dim law As String() = {"돌봄법", "제1조(목적) 이 법은 돌봄에 관하여 규정한다.", "제2조(돌봄) ① 마을은 장승을 돌본다.", "② 당번은 매달 장승을 닦는다.",
                               "제3조(청소) ① 마을은 길을 쓴다.", "② 당번은 매주 길을 쓴다.", "제4조(보고) 당번은 이장에게 보고한다."}
        Dim rev As String() = {law(0), law(1), law(2), "② 순번자는 매달 장승을 닦는다.", "[전문개정]", law(4), "② 삭제", "제4조(보고) 순번자는 이장에게 보고한다."}
        Dim text As String = RunAfterABatchWordChange(law, "당번", "순번자", rev)
        Assert.DoesNotContain("제2조제2항 중", text)
        Assert.DoesNotContain("제3조제2항 중", text)
        Assert.Contains("제4조 중 " & ChrW(&H201C) & "당번은" & ChrW(&H201D), text)
    End Sub

    <Fact>
    Public Sub RunMarksAnArticleTakenOutOfTheAmendedTextAsDeletedInItsPlace()
        Dim law As String() = {"도로법", "제1장 총칙", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(비용) 비용은 국가가 부담한다.", "제3조(보고) 시장은 장관에게 보고한다."}
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "도로법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
        process.AzData.HwpCurHwpData = HwpDoc.Data(law)
        process.AzData.HwpRevHwpData = HwpDoc.Data(law.Where(Function(l) Not l.StartsWith("제2조")).ToArray())
        process.AnalyzerExec()
        ' The 개정 pane's text that 실행 leaves holds "제2조 삭제" where the article stood.
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Equal({law(2), "제2조 삭제", law(4)}, edit.UtilHwp.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).Skip(2).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RunMarksAHoAndAMokTakenOutOfTheAmendedTextAsDeletedAtTheirLevel()
        Dim law As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(시설) 도로의 시설은 다음 각 호와 같다.", "  1. 차도", "    가. 일반차도", "    나. 전용차도", "  2. 보도", "  3. 교량"}
        Dim paras = AmendedPaneAfterRun(law, law.Where(Function(l) Not l.Contains("보도") AndAlso Not l.Contains("전용")).ToArray())
        ' Each mark stands where its part stood, indented and styled as a 호 (style 3) and a 목 (style 4) are.
        Assert.Equal({"    나. 삭제", "4", "  2. 삭제", "3"}, paras.Skip(5).Take(2).SelectMany(Function(p) {p.Text, p.Style}).ToArray())
    End Sub

    <Fact>
    Public Sub RunMarksTheHoTakenOutTogetherAsDeletedInTheirOrder()
        Dim law As String() = {"정자법", "제1조(관리인) ① 이장은 관리인을 둔다.", "② 관리인은 다음 각 호의 일을 한다.", "1. 마루 닦기", "2. 지붕 살피기",
                               "제2조(규칙) 이용자는 다음 각 호를 지킨다.", "1. 신발을 벗는다.", "2. 음식을 남기지 않는다.", "3. 밤에는 조용히 한다.", "제3조(비용) 비용은 마을이 낸다."}
        Dim paras = AmendedPaneAfterRun(law, law.Where(Function(l, i) i < 3 Or i = 5 Or i = 9).ToArray())
        Assert.Equal({law(2), "1. 삭제", "2. 삭제", law(5), "1. 삭제", "2. 삭제", "3. 삭제", law(9)}, paras.Skip(2).Select(Function(p) p.Text.Trim()).Where(Function(t) t.Length > 0).ToArray())
    End Sub

    <Fact>
    Public Sub RunMarksTheFirstHoTakenOutBeforeTheMarksOfItsLaterHo()
        Dim law As String() = {"정자법", "제1조(관리인) ① 이장은 관리인을 둔다.", "② 관리인은 다음 각 호의 일을 한다.", "1. 마루 닦기", "2. 지붕 살피기",
                               "제2조(규칙) 이용자는 다음 각 호를 지킨다.", "1. 신발을 벗는다.", "2. 음식을 남기지 않는다.", "3. 밤에는 조용히 한다.", "제3조(비용) 비용은 마을이 낸다."}
        ' A later 실행: the later 호 stand as "삭제" from the one before, and the first 호 is taken out now.
        Dim paras = AmendedPaneAfterRun(law, {law(0), law(1), law(2), "2. 삭제", law(5), "2. 삭제", "3. 삭제", law(9)})
        Assert.Equal({law(2), "1. 삭제", "2. 삭제", law(5), "1. 삭제", "2. 삭제", "3. 삭제", law(9)}, paras.Skip(2).Select(Function(p) p.Text.Trim()).Where(Function(t) t.Length > 0).ToArray())
    End Sub

    <Fact>
    Public Sub RunMarksTheLastPartsTakenOutTogetherAsDeletedInTheirOrder()
        Dim law As String() = {"방문법", "제1조(목적) 이 법은 방문에 관하여 규정한다.", "제2조(규칙) 방문객은 다음 각 호를 지킨다.", "1. 신발을 벗는다.", "2. 음식을 남기지 않는다.", "3. 밤에는 조용히 한다.",
                               "제3조(비용) 방문객은 다음 각 호를 낸다.", "1. 입장료", "2. 주차료", "3. 관리비", "제4조(안내) 안내는 이장이 한다.", "제5조(기록) 이장은 방문을 기록한다."}
        ' The last two 호 of 제2조, the last 호 of 제3조 and the last two articles are taken out.
        Dim paras = AmendedPaneAfterRun(law, law.Take(9).Where(Function(l, i) i <> 4 And i <> 5).ToArray())
        Assert.Equal({"1. 신발을 벗는다.", "2. 삭제", "3. 삭제", law(6), law(7), law(8), "3. 삭제", "제4조 삭제", "제5조 삭제"}, paras.Skip(3).Select(Function(p) p.Text.Trim()).Where(Function(t) t.Length > 0).ToArray())
    End Sub

    <Fact>
    Public Sub RunMarksTheNumberOfAParagraphMovedDownAsDeletedOnce()
        ' 조문이동 of 제2조제3항 to 제4항, as the 개정 pane holds it.
        Dim law As String() = {"하천법", "제1조(목적) 이 법은 하천에 관하여 규정한다.", "제2조(관리) ① 시장은 하천을 관리한다.", "② 시장은 하천을 점검한다.", "③ 점검 결과는 공개한다.", "제3조(비용) 비용은 시가 부담한다."}
        Dim paras = AmendedPaneAfterRun(law, {law(0), law(1), law(2), law(3), "④ 점검 결과는 공개한다. <종전의 제3항에서 이동>", law(5)})
        Assert.Equal({law(3), "③ 삭제", "④ 점검 결과는 공개한다. <종전의 제3항에서 이동>", law(5)}, paras.Skip(3).Select(Function(p) p.Text.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub ASecondRunAfterADeletionAndAMoveStatesTheSameSentenceWithNoDeletionAtTheMovedArticlesNumber()
        ' 삭제 of 제2조 and 조문이동 of 제3조 to 제6조, as the 개정 pane holds them.
        Dim law As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(비용) 비용은 국가가 부담한다.", "제3조(보고) 시장은 장관에게 보고한다.", "제4조(점검) 시장은 도로를 점검한다."}
        Dim rev As String = HwpDoc.Data(law(0), law(1), "제2조 삭제", law(4), "제6조(보고) 시장은 장관에게 보고한다.", "  [종전의 제3조에서 이동]")
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(law(0), law(0), True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        For Each run As Integer In {1, 2}
            Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
            process.AzData.HwpCurHwpData = HwpDoc.Data(law)
            process.AzData.HwpRevHwpData = rev
            process.AnalyzerExec()
            ' Each 실행 reads the 개정 pane the one before left: "제2조 삭제" stays, and nothing is marked deleted at 제3조.
            rev = data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData
            Using edit As New LEHwpEdit
                edit.UtilHwp.SetData(rev)
                Assert.Equal({"제2조 삭제", law(4)}, edit.UtilHwp.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).Skip(2).Take(2).ToArray())
                edit.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
                Assert.Equal("제2조를 삭제하고, 제3조를 제6조(종전의 제3조)로 한다.", edit.UtilHwp.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Last().Trim())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub RunUnderlinesAndShadesTheNumberOfTheMovedArticleInTheCurrentText()
        ' 조문이동 of 제3조 to 제5조, as the 개정 pane holds it: the 현행 pane marks the article it moves from.
        Dim law As String() = {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 도로란 차도를 말한다.", "제3조(적용) 이 법은 도로에 적용한다.", "제4조(위임) 그 밖의 사항은 대통령령으로 정한다."}
        Dim data As LawViewMainLawData = LawDraftAfterRun(law, {law(0), law(1), law(2), law(4), "제5조(적용) 이 법은 도로에 적용한다.", "  [종전의 제3조에서 이동]"})
        Dim current As String = data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData
        Assert.Equal("제3조", HwpDoc.Colours(current, "ShadeColor").Single(Function(p) p.Text.StartsWith("제3조")).Coloured(RGB(255, 204, 204)))
        Assert.Equal("제3조", HwpDoc.Colours(current, "UnderlineType").Single(Function(p) p.Text.StartsWith("제3조")).Coloured(1))
    End Sub

    ''' <summary>The paragraphs of the 개정 pane that 실행 on a law draft leaves, from the current text law to the amended text rev.</summary>
    Private Shared Function AmendedPaneAfterRun(law As String(), rev As String()) As List(Of HwpDoc.Paragraph)
        Return HwpDoc.Colours(LawDraftAfterRun(law, rev).LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
    End Function

    ''' <summary>A law draft after 실행 from the current text law to the amended text rev.</summary>
    Private Shared Function LawDraftAfterRun(law As String(), rev As String()) As LawViewMainLawData
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(law(0), law(0), True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
        process.AzData.HwpCurHwpData = HwpDoc.Data(law)
        process.AzData.HwpRevHwpData = HwpDoc.Data(rev)
        process.AnalyzerExec()
        Return data
    End Function

    ''' <summary>The 개정문 of 실행 on a law draft whose 일괄변경 changes term to newTerm throughout (or whose amended text is rev).</summary>
    Private Shared Function RunAfterABatchWordChange(law As String(), term As String, newTerm As String, Optional rev As String() = Nothing) As String
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.LAW}
        Dim data As LawViewMainLawData = list.LawViewMainLawDataList
        data.LawRevType = LawRevType.PARTREVISION
        data.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd(law(0), law(0), True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        data.LawViewLawDataList.AddRowItemBundleRevisionTermList(term, newTerm, "0", LawRevPartType.BundleRevision)
        Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, data, LawViewType.BODY, LawWorkDetType.NOT_SET)
        process.AzData.HwpCurHwpData = HwpDoc.Data(law)
        process.AzData.HwpRevHwpData = HwpDoc.Data(If(rev, law.Select(Function(l) l.Replace(term, newTerm)).ToArray()))
        process.AnalyzerExec()
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(data.LawViewLawSubUtil(LawViewType.BODY).GetLawData().LawViewHwpData(LawWorkDetType.RevisionCommand).HwpData)
            Return edit.UtilHwp.GetText()
        End Using
    End Function

End Class
