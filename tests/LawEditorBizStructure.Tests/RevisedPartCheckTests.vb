''' <summary>
''' The article-number order check (ErrorDetector) over a revised body holding a part that only a
''' revision added.
''' </summary>
Public Class RevisedPartCheckTests
    Inherits KoreanCulture

    <Fact>
    Public Sub APartAddedOnlyByTheRevisionLeavesTheLaterSiblingsChecked()
        Dim core As New RevCoreData()
        ' Marks the work as a partial revision, where a part can lack an original counterpart.
        core.m_rev_type = LawRevType.PARTREVISION
        Dim parts As List(Of LawPart) = ParseBody(core, LawWorkDetType.ModifiedJoMun, Title, Jo1,
                                                  "제2조(정의) 이 법에서 쓰는 용어는 대통령령으로 정한다.",
                                                  "제5조(적용) 이 법은 모든 도로에 적용한다.")
        Dim added As LawPart = parts.Single(Function(p) p.m_indx_symb = "제2조")
        added.addDiff(LawRevPartType.REVISION, LawRevPartArea.ALL)
        ' With the revision diff above, this makes 제2조 a part that only the revision added.
        added.m_is_exist_ori = False
        Dim detector As New ErrorDetector()
        detector.detect(core, Nothing, False, LawWorkDetType.ModifiedJoMun, False)
        ' The gap between 제2조 and 제5조 is still the only error reported, so the added part does not
        ' exempt its later siblings.
        Assert.Equal({"제3조 및 제4조가 누락되었습니다."}, detector.errorDataList.Select(Function(e) e.errorDesc))
    End Sub

End Class
