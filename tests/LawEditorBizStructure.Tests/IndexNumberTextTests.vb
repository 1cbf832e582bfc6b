''' <summary>
''' Index numbers read back from text: the 목차 omission check and the index of a rebuilt
''' "제N조제N항제N호의N" reference.
''' </summary>
Public Class IndexNumberTextTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ItemsSkippedAfterASubNumberedItemAreFound()
        Dim core As New RevCoreData()
        core.m_rev_type = LawRevType.PARTREVISION
        Dim parts As List(Of LawPart) = ParseBody(core, LawWorkDetType.OriginalJoMun, Title, Jo1, Jo2,
                                                  "1의2. 차도란 차가 다니는 길을 말한다.",
                                                  "4의3. 인도란 사람이 다니는 길을 말한다.")
        Dim detector As New ErrorDetector()
        detector.errorDataList = New List(Of ErrorCollectData) From {
            New ErrorCollectData With {.errorType = IndexErrorType.ListNumberError, .LawData = parts.Single(Function(p) p.m_indx_symb = "4의3.")}}

        Dim ide As New LawContentsErrorDetector(Nothing)
        Assert.True(ide.hasContentsError(detector))
        ' Of the skipped items 2 and 3, only "2." stands in the line before.
        Dim omitted As OmitPartAndData = ide.ContentsErrorList.Single()
        Assert.Equal("4의3.", omitted.errorLawPart.m_indx_symb)
        Assert.Equal({2}, omitted.indexNoList.Select(Function(i) i.idxno))
    End Sub

    <Fact>
    Public Sub AnItemWithASubNumberKeepsItsItemNumber()
        Dim idx As HwpLawIdx = LawUtil.GetIdxTxtHwpLawIdx("제3조제2항제4호의2")
        Assert.Equal(LawPartType.HO, idx.HwpIdxType)
        Assert.Equal({3, 2, 4, 2}, {idx.HwpJoNo, idx.HwpHangNo, idx.HwpHoNo, idx.HwpHoSubNo})
    End Sub

End Class
