Imports LawEditor.Biz.Structure.View

''' <summary>
''' The reference check's local rules: references to this law's own articles and annexes, and the
''' abbreviations a text defines.
''' </summary>
Public Class ReferenceCheckTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ReferencesToMissingArticlesAndAnnexesAreReported()
        Dim core As New RevCoreData()
        Dim parts As List(Of LawPart) = ParseBody(core, LawWorkDetType.ModifiedJoMun, Title, Jo1, Jo2, Ho1, Ho2, Hang2, Jo3)
        Dim references As New List(Of IndexReferData)
        For Each target As String In {"제2조", "제2조제2항", "제5조", "별표 1"}
            references.Add(New IndexReferData() With {.request_index = "제3조", .refer_index = target})
        Next

        Dim law As New LawViewMainLawData()
        Dim checker As New ReferenceContentsChecker(law, LawViewType.BODY)
        checker.checkCurrntLawIndexError(parts, New List(Of LawViewMainLawDataSub), references, Nothing, False)

        Assert.Equal({False, False, True, True}, references.Select(Function(r) r.has_error))
        Assert.Equal("제5조가 존재하지 않습니다.", references(2).error_desc)
        Assert.Equal("별표 1이 존재하지 않습니다.", references(3).error_desc)
        ' They go to the draft's error list, but not among its order errors (조문번호 순서검사 counts those).
        Dim listed As Data.DataTable = law.LawViewLawDataList.DataTable(LawViewDataListType.Head)
        Assert.Equal(2, listed.Rows.Count)
        Assert.Empty(listed.Select("Val1 = '" & ErrorType.Order.ToString() & "'"))
    End Sub

    <Fact>
    Public Sub CitationsOfOtherLawsAreListedForTheCitingArticleSearch()
        Dim core As New RevCoreData()
        Dim parts As List(Of LawPart) = ParseBody(core, LawWorkDetType.ModifiedJoMun, Title, Jo1, "제2조(다른 법) 「도서관법」 제3조와 제5조에 따른 시설은 제1조에 따른다.")
        Dim references As New List(Of IndexReferData)

        Dim checker As New ReferenceContentsChecker(New LawViewMainLawData(), LawViewType.View)
        checker.getReferContentsList(references, Title, parts, Nothing)
        Dim cited = checker.getReferList(references, IndexReferData.ReferLawType.fromOtherLaw)

        ' The article named right after the other law's is that law's too; the one after "에 따른" is this law's.
        Assert.Equal({"도서관법", "도서관법"}, cited.Select(Function(r) r.law_name_ori))
        Assert.Equal({"「도서관법」 제3조", "제5조"}, cited.Select(Function(r) r.refer_index))
    End Sub

    <Fact>
    Public Sub AbbreviationsMapToTheLawNamedBeforeThem()
        Dim duplicates As New List(Of String)
        Dim abbreviations = ReferenceContentsChecker.makesAbbressiveDictionaries(
            "「도로교통법」(이하 ""교통법""이라 한다) 및 같은 법 시행령(이하 ""영""이라 한다)에 따라 「도로교통법」(이하 ""교통법""이라 한다)을 적용한다.", duplicates)

        Assert.Equal("도로교통법", abbreviations("교통법"))
        Assert.Equal("같은 법 시행령", abbreviations("영"))
        Assert.Equal({"교통법"}, duplicates)
    End Sub

    <Fact>
    Public Sub AReferenceToTheSameParagraphOrArticleTakesItsNumbers()
        ' As the citation check completes "같은 항 제1호" written after a citation of 제3조제2항.
        Assert.Equal("제3조제2항제1호", IndexParser.updateIndexDescWithsLast("제3조제2항", "같은 항 제1호"))
        Assert.Equal("제3조제4항", IndexParser.updateIndexDescWithsLast("제3조제2항", "같은 조 제4항"))
    End Sub

End Class
