''' <summary>
''' Straight quotes turned into paired typographic marks, the way the 부칙 writers clean text.
''' </summary>
Public Class QuoteMarkTests

    <Fact>
    Public Sub StraightQuotesBecomeOpeningAndClosingMarks()
        Dim result As String = CheckQMark.updatePlain("""도로""의 정의와 '차도'의 구분")
        Assert.Equal(ChrW(&H201C) & "도로" & ChrW(&H201D) & "의 정의와 " & ChrW(&H2018) & "차도" & ChrW(&H2019) & "의 구분", result)
    End Sub

End Class
