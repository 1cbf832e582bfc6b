Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The article list's level numbers, as the program's list builders stack the entries, and the
''' base 부칙 document the 부칙 writers compare with.
''' </summary>
Public Class LawListAndADBaseTests

    Private Shared Function Entry(ByVal type As LawPartType, ByVal key As String, ByVal parent As LawViewDataLawListItem) As LawViewDataLawListItem
        Dim item As New LawViewDataLawListItem With {.HwpIdxType = type, .m_law_key = key, .lawViewType = LawViewType.BODY}
        item.CopyIdx(parent)
        Return item
    End Function

    <Fact>
    Public Sub ArticleAnswersItsChapterSectionAndOwnNumbers()
        ' 제2장 > 제1절 > 제10조의2, then 제3장 taking the place of 제2장 on the stack.
        Dim seed As New LawViewDataLawListItem
        Dim jang As LawViewDataLawListItem = Entry(LawPartType.JA, "2-0", seed)
        Dim jeol As LawViewDataLawListItem = Entry(LawPartType.JE, "1-0", jang)
        Dim jo As LawViewDataLawListItem = Entry(LawPartType.JO, "10-2", jeol)
        Assert.Equal(2, jo.GetTypeIdxKey(LawPartType.JA))
        Assert.Equal(1, jo.GetTypeIdxKey(LawPartType.JE))
        Assert.Equal(0, jo.GetTypeIdxKey(LawPartType.GW))
        Assert.Equal(10, jo.GetTypeIdxKey(LawPartType.JO))
        Assert.Equal(2, jo.GetTypeIdxKey(LawPartType.JO, True))
        Dim nextJang As LawViewDataLawListItem = Entry(LawPartType.JA, "3-0", jang)
        Assert.Equal(3, nextJang.GetTypeIdxKey(LawPartType.JA))
        Assert.Equal(0, nextJang.GetTypeIdxKey(LawPartType.JE))
    End Sub

    <Fact>
    Public Sub BaseADDocumentHoldsTheComparedArticlesWordedForTheLawKind()
        Dim law As New LawViewMainLawData With {.LawTopType = LawTopType.Law, .LawType = LawType.PD}
        Dim lines() As String = UtilHwpCtrl.getHwpText(New ADEditorBase(law).ADBaseDocContentLoad()).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The writers skip the first three lines and the last one, take 제2조 to 제7조 as entries
        ' 0 to 5 and read up to entry 8.
        Assert.Equal(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, lines(0).Trim())
        Assert.StartsWith("제1조(시행일) 이 영은", lines(2).Trim())
        Assert.StartsWith("제2조(", lines(3).Trim())
        Assert.StartsWith("제7조(", lines(8).Trim())
        Assert.True(lines.Length - 4 > 8)
    End Sub

End Class
