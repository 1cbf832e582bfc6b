''' <summary>
''' The article-number order check (조문번호 순서검사): ErrorDetector over the parts of a parsed body.
''' </summary>
Public Class OrderCheckTests
    Inherits KoreanCulture

    Private Shared Function Detect(ByVal ParamArray lines As String()) As List(Of ErrorCollectData)
        Dim core As New RevCoreData()
        core.m_rev_type = LawRevType.PARTREVISION
        ParseBody(core, LawWorkDetType.OriginalJoMun, lines)
        Dim detector As New ErrorDetector()
        detector.detect(core, Nothing, False, LawWorkDetType.OriginalJoMun, False)
        Return detector.errorDataList
    End Function

    <Fact>
    Public Sub SkippedArticleItemAndParagraphNumbersAreReportedAsMissing()
        Dim errors As List(Of ErrorCollectData) = Detect(Title, Jo1,
                                                         "제3조(정의) ① 이 법에서 쓰는 용어의 뜻은 다음과 같다.",
                                                         Ho1, "3. 차도란 차가 다니는 길을 말한다.",
                                                         "③ 그 밖의 용어는 대통령령으로 정한다.")

        Assert.Equal({"제2조가 누락되었습니다.", "제2호가 누락되었습니다.", "제2항이 누락되었습니다."},
                     errors.Select(Function(e) e.errorDesc))
        Assert.True(errors.All(Function(e) e.errorType = IndexErrorType.OMITTED AndAlso e.errorTypedesc = "누락"))
        Assert.Equal({"제3조", "3.", "③"}, errors.Select(Function(e) e.LawData.m_indx_symb))
    End Sub

    <Fact>
    Public Sub AnArticleOutOfOrderIsListedAsAnOrderError()
        ' As 조문번호 순서검사 runs it: the rows go to the draft's error list, where the order check
        ' and the error panel's 번호검사 pick the Order rows.
        Dim core As New RevCoreData()
        core.m_rev_type = LawRevType.PARTREVISION
        ParseBody(core, LawWorkDetType.OriginalJoMun, Title, Jo1, Jo3, "제2조(정의) 이 법에서 쓰는 용어의 뜻은 다음과 같다.")
        Dim law As New View.LawViewMainLawData()
        Call New ErrorDetector().detect(core, law, False, LawWorkDetType.OriginalJoMun, True)

        Dim rows As Data.DataRow() = law.LawViewLawDataList.DataTable(LawViewDataListType.Head).Select("Val1 = '" & ErrorType.Order.ToString() & "'")
        Assert.Equal({"[본문] 제3조의 순서가 잘못되었습니다.", "[본문] 제2조의 순서가 잘못되었습니다."}, rows.Select(Function(r) CStr(r("Val5"))))
        Assert.True(rows.All(Function(r) CStr(r("Val3")) = "조문순서"))
    End Sub

    <Fact>
    Public Sub NumbersInOrderGiveNoError()
        Assert.Empty(Detect(Title, Jo1, Jo2, Ho1, Ho2, Hang2, Jo3))
    End Sub

    <Fact>
    Public Sub AnArticleWithItsFirstParagraphOnItsHeadingLineAndChaptersAreReadRightOnOpening()
        ' As a law loaded from the PC is read on opening: the new-law parser gives the current text's parts.
        Dim core As New RevCoreData()
        core.m_rev_type = LawRevType.PARTREVISION
        Dim parser As New KlawDocParser(core, LawWorkDetType.ORG, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
        parser.parseDocument(HwpData(Title, "제1장 총칙", Jo1, Jo2, Hang2, "제2장 도로", Jo3), True)
        core.m_body_ctxt_data.OriginalPart = New bodyPartContexts With {.PartLawList = parser.m_law_list}
        Dim article As LawPart = parser.m_law_list.Single(Function(p) p.m_indx_symb = "제2조")
        Assert.Equal({"①", "②"}, article.m_child_list.Select(Function(p) p.m_indx_symb))
        ' A chapter heads the articles after it; it is no part of the paragraph before it.
        Assert.Null(parser.m_law_list.Single(Function(p) p.m_indx_symb = "제2장").m_pppp_lawi)
        Dim detector As New ErrorDetector()
        detector.detect(core, Nothing, False, LawWorkDetType.OriginalJoMun, False)
        Assert.Empty(detector.errorDataList)
    End Sub

    <Fact>
    Public Sub AnEnactedOrWhollyRevisedLawLoadedFromThePcIsReadOnOpening()
        ' As a 제정 or 전부개정 draft loaded from the PC is opened: the new-law parser reads its text into
        ' parts (the structuring view, which starts a new law from a blank template, is not its view).
        For Each revType As LawRevType In {LawRevType.ENACTMENT, LawRevType.ALLREVISION}
            Dim core As New RevCoreData()
            core.m_rev_type = revType
            Dim parser As New KlawDocParser(core, LawWorkDetType.ORG, LawViewType.MAIN, OutDocumentType.HWP, 0, 100)
            parser.parseDocument(HwpData(Title, Jo1, Jo3), True)
            Assert.Equal({"제1조", "제3조"}, TopParts(parser.m_law_list).Where(Function(p) p.m_indx_type = LawPartType.JO).Select(Function(p) p.m_indx_symb))
            Assert.Contains(Jo3, UtilHwpCtrl.getHwpText(parser.m_style_hwpd_ori))
            core.m_body_ctxt_data.OriginalPart = New bodyPartContexts With {.PartLawList = parser.m_law_list}
            core.m_body_ctxt_data.ModifiedPart = New bodyPartContexts With {.PartLawList = LawPart.copyPartList(parser.m_law_list)}
            Dim detector As New ErrorDetector()
            detector.detect(core, Nothing, False, LawWorkDetType.AUTO, False)
            Assert.Empty(detector.errorDataList)
        Next
    End Sub

    <Fact>
    Public Sub TheCheckOnOpeningRunsForAPartialRevisionOnly()
        ' AUTO, as a draft is opened: a 일부개정 draft (NORMAL_REV) gets its current text checked, a 전부개정 one none.
        For Each revType As LawRevType In {LawRevType.PARTREVISION, LawRevType.ALLREVISION}
            Dim core As New RevCoreData()
            core.m_rev_type = revType
            ParseBody(core, LawWorkDetType.OriginalJoMun, Title, Jo1, Jo3)
            Dim detector As New ErrorDetector()
            detector.detect(core, Nothing, False, LawWorkDetType.AUTO, False)
            Assert.Equal(If(revType = LawRevType.PARTREVISION, {"제2조가 누락되었습니다."}, {}), detector.errorDataList.Select(Function(e) e.errorDesc))
        Next
    End Sub

End Class
