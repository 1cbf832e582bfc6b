''' <summary>
''' Positions of statute entries (HwpLawIdx): a part takes the numbers of the levels above it
''' from its parent, under whichever name its caller gives the level.
''' </summary>
Public Class IndexLevelTests

    <Fact>
    Public Sub ParagraphTakesOnlyTheLevelsAboveIt()
        Dim parent As New HwpLawIdx With {.HwpIdxType = LawPartType.ARTICLE, .HwpJangNo = 2, .HwpJoNo = 5, .HwpHangNo = 1}
        ' 022 names the 항 level PARA (frmRevisionCreate), 020 HANG_LINE.
        For Each paragraphLevel As LawPartType In {LawPartType.PARA, LawPartType.HANG_LINE}
            Dim paragraph As New HwpLawIdx With {.HwpIdxType = paragraphLevel, .HwpHangNo = 3}
            paragraph.CopyParentIdx(parent)
            Assert.Equal(2, paragraph.HwpJangNo)
            Assert.Equal(5, paragraph.HwpJoNo)
            Assert.Equal(3, paragraph.HwpHangNo)
        Next
    End Sub

    <Fact>
    Public Sub TheSortKeyOfArticleThreeComesBeforeArticleTwelve()
        ' IndexParser.getIndexOrder's keys are compared as text (022 uReferTHDCMPLawList).
        Assert.True(IndexParser.getIndexOrder("제3조") < IndexParser.getIndexOrder("제12조"))
    End Sub

End Class
