''' <summary>
''' Styling (스타일링) on the HWP stand-in: the style factory types the lines of a law and gives each
''' the style and indent of its part.
''' </summary>
Public Class StylingTests
    Inherits KoreanCulture

    <Fact>
    Public Sub ArticleParagraphAndItemLinesGetTheirStylesAndIndents()
        Dim factory As New StyleFactory(LawViewType.BODY, LawWorkDetType.OriginalJoMun, Nothing, OutDocumentType.BODY, False)
        Using editor As New LEHwpEdit
            For Each line As String In {Jo1, "① 이 법에서 쓰는 용어의 뜻은 다음과 같다.", Ho1}
                factory.addContents(editor, line)
            Next

            Dim styles As New List(Of String)
            Dim texts As New List(Of String)
            For para As Integer = 0 To 2
                editor.UtilHwp.SetPos(0, para, 0)
                styles.Add(editor.UtilHwp.GetStyleHwpCtrl())
                texts.Add(editor.UtilHwp.GetParaText(0, para).TrimEnd())
            Next
            ' Styles 4, 6 and 7 are the 조, 항 and 호 styles of the templates.
            Assert.Equal({"4", "6", "7"}, styles)
            Assert.Equal({Jo1, " ① 이 법에서 쓰는 용어의 뜻은 다음과 같다.", "  " & Ho1}, texts)
        End Using
    End Sub

End Class
