''' <summary>
''' A law's text parsed into its parts: 조, 항 and 호 in a tree under the title, and 부칙 with its
''' number, date and articles.
''' </summary>
Public Class ParsingTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ArticlesParagraphsAndItemsBecomeATree()
        Dim core As New RevCoreData()
        Dim parts As List(Of LawPart) = ParseBody(core, LawWorkDetType.OriginalJoMun, Title, Jo1, Jo2, Ho1, Ho2, Hang2, Jo3)

        Assert.Equal(Title, core.m_doc_name)
        Dim articles As List(Of LawPart) = TopParts(parts).Where(Function(p) p.m_indx_type = LawPartType.JO).ToList()
        Assert.Equal({1, 2, 3}, articles.Select(Function(p) p.m_item_mno))
        Assert.Equal("제2조", articles(1).m_indx_symb)

        ' 제2조's text after its title is its first paragraph; the items hang under it.
        Dim paragraphs As List(Of LawPart) = articles(1).m_child_list
        Assert.Equal({1, 2}, paragraphs.Select(Function(p) p.m_item_mno))
        Assert.True(paragraphs.All(Function(p) p.m_indx_type = LawPartType.HA AndAlso p.m_pppp_lawi Is articles(1)))
        Assert.Equal({"1.", "2."}, paragraphs(0).m_child_list.Select(Function(p) p.m_indx_symb))
        Assert.True(paragraphs(0).m_child_list.All(Function(p) p.m_indx_type = LawPartType.HO AndAlso p.m_pppp_lawi Is paragraphs(0)))
        ' 제1조 has no paragraph number, so its one paragraph is not printed with ①.
        Assert.False(articles(0).m_child_list(0).m_is_indx_symb_prn)
    End Sub

    <Fact>
    Public Sub AnArticleDeletedWithNoBlankBeforeItsMarkKeepsItsNumber()
        ' "제2조(삭제)" is read as "제2조 삭제": the article stays in the tree, its one paragraph reading 삭제.
        Dim parts As List(Of LawPart) = ParseBody(New RevCoreData(), LawWorkDetType.OriginalJoMun, Title, Jo1, "제2조(삭제)", Jo3)
        Dim articles As List(Of LawPart) = TopParts(parts).Where(Function(p) p.m_indx_type = LawPartType.JO).ToList()
        Assert.Equal({"제1조", "제2조", "제3조"}, articles.Select(Function(p) p.m_indx_symb))
        Assert.Equal("삭제", articles(1).m_child_list.Single().m_ctxt_cont.Trim())
    End Sub

    <Fact>
    Public Sub TheSentencesOfAParagraphAreSplitIntoPiecesWordedAsAmendmentsNameThem()
        ' LawPart.updateContents (as the comparison calls it) splits a paragraph at "이 경우" and "다만,"; each piece is the area a
        ' 개정문 names it by.
        Dim parts As List(Of LawPart) = ParseBody(New RevCoreData(), LawWorkDetType.OriginalJoMun, Title,
            "제1조(목적) 이 법은 도로에 관하여 규정한다. 이 경우 도로는 국도를 말한다. 다만, 사도는 제외한다. 이 경우 사도는 개인 길을 말한다.",
            "제2조(정의) 도로란 길을 말한다. 이 경우 길은 포장된 길을 말한다.")
        Dim pieces = Function(article As Integer) As String()
                         Dim paragraph As LawPart = TopParts(parts).First(Function(p) p.m_indx_type = LawPartType.JO AndAlso p.m_item_mno = article).m_child_list(0)
                         paragraph.updateContents()
                         Return {paragraph.m_frhd_data}.Concat(paragraph.m_rrtl_list).Select(Function(p) UtilContents.getRevisionAreaDesc(p.m_hdtl_type)).ToArray()
                     End Function
        Assert.Equal({"본문", "본문의 후단", "단서", "단서의 후단"}, pieces(1))
        Assert.Equal({"", "후단"}, pieces(2))
    End Sub

    <Fact>
    Public Sub AnOrdinanceSentAsXmlIsReadWithNoDraftBehindIt()
        ' The 자치법규 text the law server sends, read as the reference list reads it: by a parser with no revision data.
        Dim parser As New KlawDocParser()
        parser.parseDocument("<?xml version=""1.0"" encoding=""UTF-8""?><LawService><자치법규명>도로 조례</자치법규명><조문><조내용>" & Jo1 & "</조내용><조내용>" & Jo3 & "</조내용></조문></LawService>", False)
        Assert.Equal({"제1조", "제3조"}, TopParts(parser.m_law_list).Select(Function(p) p.m_indx_symb))
    End Sub

    <Fact>
    Public Sub AddendaHeadingGivesNumberAndDateAndTheArticlesUnderIt()
        Dim core As New RevCoreData()
        Dim addenda As New List(Of LawAD)
        Dim parser As New ADDocumentParser(core, LawWorkDetType.OriginalJoMun, LawViewType.AD, False)
        parser.toObject(HwpData("부칙 <제100호, 2020. 1. 1.>", "제1조(시행일) 이 법은 공포한 날부터 시행한다.", "제2조(경과조치) 이 법 시행 전의 도로는 이 법에 따른 도로로 본다."), addenda)

        Dim ad As LawAD = Assert.Single(addenda)
        Assert.Equal("제100호", ad.m_pub_no)
        Assert.Equal("20200101", ad.m_pub_date)
        Assert.Equal({"제1조", "제2조"}, TopParts(ad.NowLawPartList).Select(Function(p) p.m_indx_symb))
        Assert.Same(addenda, core.m_ad_docs)
    End Sub

    <Fact>
    Public Sub AnAppendixTitleBelowItsFirstItemsIsSortedBeforeThemAndTheyKeepTheirOrder()
        Dim appendix As AttachedTableDtl = New AttachedTableCreator(New RevCoreData()).MakeLawAttachedDtl(HwpData("[별표 1]", "1. 고속국도", "2. 일반국도", "도로의 종류(제2조 관련)", "3. 지방도"))
        Assert.Equal({"도로의 종류(제2조 관련)", "1. 고속국도", "2. 일반국도", "3. 지방도"}, appendix.LawParts.OrderBy(Function(p) p.m_sort_indx).Select(Function(p) p.m_ctxt_cont.Trim()))
    End Sub

    <Fact>
    Public Sub AnItemWithABranchNumberIsAnItem()
        ' IndexParser.getIndexFirstType, as the comparison reads the first index of a changed part.
        Assert.Equal(LawPartType.HO, IndexParser.getIndexFirstType("2의10. 보도란 사람이 다니는 길을 말한다."))
    End Sub

    <Fact>
    Public Sub AMiddleDotWrittenAsTheReferenceOfABrokenOneBecomesTheMiddleDotOfTheLaw()
        ' The law text the server sends (XMLParser) goes through updateSpecChars; "&#183;" is the broken "·".
        Assert.Equal("도로ㆍ교량", TextCorrectUtil.updateSpecChars("도로&#183;교량"))
    End Sub

End Class
