''' <summary>
''' The sections of a draft plan (법령안) as HwpRevisedLawPlan reads them.
''' </summary>
Public Class PlanSectionTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ASectionRunsToTheNextHeadingOfItsKindAndTheLawTextFromItsNumberLineToTheAddenda()
        ' A cover page (40 paragraphs of the stand-in's layout), the reason and main content, then
        ' the law text from its number line.
        Dim cover As New List(Of String) From {"도로법 일부개정법률안"}
        cover.AddRange(Enumerable.Repeat("", 39))
        Dim plan As String = HwpData(cover.Concat({"1. 제안이유", "도로의 뜻을 고치려는 것임.", "2. 주요내용", "가. 도로의 뜻을 고침.",
                                                   "법률 제   호", "도로법 일부개정법률안", "도로법 일부를 다음과 같이 개정한다.",
                                                   "제2조제1항 중 ""길""을 ""통로""로 한다.", "부칙", "이 법은 공포한 날부터 시행한다."}).ToArray())
        Dim reader As New HwpRevisedLawPlan(LawContentPlanType.PlanTypeGov, Title, LawTopType.Law, LawType.ACT, "", LawRevType.PARTREVISION, "")

        Assert.Equal("도로의 뜻을 고치려는 것임.", reader.getContentsText(plan, RevionPlanContextType.제안이유))

        Using body As New LEHwpEdit
            body.UtilHwp.SetData(reader.getContentsData(plan, RevionPlanContextType.BODY, 11, True), False)
            Assert.Equal({"도로법 일부개정법률안", "도로법 일부를 다음과 같이 개정한다.", "제2조제1항 중 ""길""을 ""통로""로 한다."},
                         body.UtilHwp.GetText(False).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    <Theory>
    <InlineData(LawType.ACT, LawContentPlanType.PlanTypeGov)>
    <InlineData(LawType.PD, LawContentPlanType.None)>
    Public Sub ThePlansCoverTakenOffAndPutBackTwiceLeavesEveryParagraphOfThePlan(ByVal kind As LawType, ByVal planType As LawContentPlanType)
        ' The 표지 box of the plan's document list (쪽견출표시) unticked and ticked again, twice; a 대통령령
        ' loaded from the PC has the plan kind uLoadPcEdit gives it, and the 안 cover 법령안 작성 made.
        ' The cover comes from the test host's DOC folder, shared by every run on the machine: written only when it differs.
        Dim template As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(PlanSectionTests).Assembly.Location), "DOC", "LRP_LIC_TIT_01.hwp")
        Dim target As String = UtilFolder.GetDocFolder() & "\LRP_LIC_TIT_01.hwp"
        If Not IO.File.Exists(target) OrElse Not IO.File.ReadAllBytes(target).SequenceEqual(IO.File.ReadAllBytes(template)) Then IO.File.Copy(template, target, True)
        Dim body As String() = {"1. 제안이유", "도로의 뜻을 고치려는 것임.", "2. 주요내용", "가. 도로의 뜻을 고침.",
                                "법률 제   호", "도로법 일부개정법률안", "부칙", "이 법은 공포한 날부터 시행한다."}
        Dim cover As New List(Of String) From {"도로법 일부개정법률안"}
        cover.AddRange(Enumerable.Repeat("", 39))
        Dim plan As String = HwpData(cover.Concat(body).ToArray())
        Dim writer As New HwpRevisedLawPlan(planType, Title, LawTopType.Law, kind, "", LawRevType.PARTREVISION, "")
        For Each withCover As Boolean In {False, True, False, True}
            writer.setHardPageView(plan, withCover, False, planType)
            Using editor As New LEHwpEdit
                editor.UtilHwp.SetData(plan, False)
                Dim lines As String() = editor.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Assert.Equal(If(withCover, "의안번호", body(0)), lines(0))
                Assert.Equal(body, lines.SkipWhile(Function(line) line <> body(0)))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub AnAmendmentWithoutAddendaTakesTheDraftsAddendaAfterABlankLineOfItsOwn()
        ' 법령안 작성 joins the draft's 부칙 to a 개정문 that has none (LawUtil.getCurAdContHwp).
        Dim amendment As String() = {"도로법 일부개정법률안", "도로법 일부를 다음과 같이 개정한다.", "제2조제1항 중 ""길""을 ""통로""로 한다."}
        Using command As New LEHwpEdit, addenda As New LEHwpEdit
            command.UtilHwp.SetData(HwpData(amendment), False)
            addenda.UtilHwp.SetData(HwpData("부      칙", "이 법은 공포한 날부터 시행한다."), False)
            LawUtil.getCurAdContHwp(command, addenda)
            Assert.Equal(amendment.Concat({"", "부      칙", "이 법은 공포한 날부터 시행한다."}),
                         command.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.None).Take(6))
        End Using
    End Sub

    <Fact>
    Public Sub APlansComparisonTableIsFoundAsThePGWorkSeeksIt()
        ' 분석 of a 공포안 fills the PG 대비표 from the plan's 신ㆍ구조문대비표, sought as COMPARE_TABLE
        ' (PlanDocumentParser.analyzePlanDoc); the heading counts from the third page (80 paragraphs on).
        Dim lines As New List(Of String) From {"도로법 일부개정법률안", "도로법 일부를 다음과 같이 개정한다.", "부칙", "이 법은 공포한 날부터 시행한다."}
        lines.AddRange(Enumerable.Repeat("", 80))
        lines.AddRange({"신ㆍ구조문대비표", "현 행" & vbTab & "개 정 안"})
        Dim reader As New HwpRevisedLawPlan(LawContentPlanType.PlanTypeGov, Title, LawTopType.Law, LawType.ACT, "", LawRevType.PARTREVISION, "")
        Using plan As New LEHwpEdit
            plan.UtilHwp.SetData(HwpData(lines.ToArray()), False)
            Dim line As Integer = -1, para As Integer = -1
            reader.moveContents(plan, RevionPlanContextType.COMPARE_TABLE, line, para)
            Assert.Equal(84, reader.m_cont_para_beg)
        End Using
    End Sub

End Class
