''' <summary>
''' Index numbers read back from text: the 목차 omission check and the index of a rebuilt
''' "제N조제N항제N호의N" reference.
''' </summary>
Public Class IndexNumberTextTests
    Inherits KoreanCulture

    <Fact>
    Public Sub AnItemWithASubNumberKeepsItsItemNumber()
        Dim idx As HwpLawIdx = LawUtil.GetIdxTxtHwpLawIdx("제3조제2항제4호의2")
        Assert.Equal(LawPartType.HO, idx.HwpIdxType)
        Assert.Equal({3, 2, 4, 2}, {idx.HwpJoNo, idx.HwpHangNo, idx.HwpHoNo, idx.HwpHoSubNo})
    End Sub

End Class
