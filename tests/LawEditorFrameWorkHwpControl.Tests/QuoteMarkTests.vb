''' <summary>
''' Straight quotes turned into paired typographic marks, the way the 부칙 writers clean text.
''' </summary>
Public Class QuoteMarkTests

    <Fact>
    Public Sub StraightQuotesBecomeOpeningAndClosingMarks()
        Dim result As String = CheckQMark.updatePlain("""도로""의 정의와 '차도'의 구분")
        Assert.Equal(ChrW(&H201C) & "도로" & ChrW(&H201D) & "의 정의와 " & ChrW(&H2018) & "차도" & ChrW(&H2019) & "의 구분", result)
    End Sub

    ''' <summary>The document's data with its quote marks paired by CheckReplace, read back as text.</summary>
    Private Shared Function PairedText(ByVal text As String) As String
        Dim data As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(text)
            data = editor.UtilHwp.GetData()
        End Using
        Using reader As New LEHwpEdit
            reader.UtilHwp.SetData(New CheckQMark().CheckReplace(data, False))
            Return reader.UtilHwp.GetText().Trim()
        End Using
    End Function

    <Fact>
    Public Sub QuotesOpeningAParagraphBecomeOpeningMarks()
        Dim opening As String = ChrW(&H201C)
        Dim closing As String = ChrW(&H201D)
        Assert.Equal(opening & "도로" & closing & "의 정의", PairedText("""도로""의 정의"))

        Dim definition As String = """도로""란 ""차도""와 ""보도""를 말한다."
        Dim width As String = """보도""의 폭은 2미터 이상으로 한다."
        Assert.Equal(opening & "도로" & closing & "란 " & opening & "차도" & closing & "와 " & opening & "보도" & closing & "를 말한다." & vbCrLf &
                     opening & "보도" & closing & "의 폭은 2미터 이상으로 한다.",
                     PairedText(definition & vbCrLf & width))
    End Sub

End Class
