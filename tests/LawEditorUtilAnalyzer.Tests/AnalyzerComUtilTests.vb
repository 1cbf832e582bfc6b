Imports LawEditor.Util.Analyzer

''' <summary>
''' The shared helpers the program calls on 020: neighbouring effective dates of a promulgated
''' law, and the shading of the paragraphs an error list points at.
''' </summary>
Public Class AnalyzerComUtilTests

    <Fact>
    Public Sub EffectiveDatesGiveTheirNeighboursInTableOrder()
        Dim dates As New DataTable
        dates.Columns.Add("DATE")
        For Each d As String In {"20240101", "20240701", "20250101"}
            dates.Rows.Add(d)
        Next

        Assert.Equal("20240101", AnalyzerComUtil.GetLawPG_EFDatePrev("20240701", dates))
        Assert.Equal("20250101", AnalyzerComUtil.GetLawPG_EFDateNext("20240701", dates))
        ' Past either end, or for a date the table lacks, there is none.
        Assert.Equal("", AnalyzerComUtil.GetLawPG_EFDatePrev("20240101", dates))
        Assert.Equal("", AnalyzerComUtil.GetLawPG_EFDateNext("20250101", dates))
        Assert.Equal("", AnalyzerComUtil.GetLawPG_EFDateNext("20230101", dates))
    End Sub

    <Fact>
    Public Sub ErrorRowsShadeTheirParagraphOrText()
        Const White As Integer = 16777215
        Const Yellow As Integer = 65535
        Dim doc As String
        Using editor As LEHwpEdit = HwpDoc.Editor("제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 도로란 길을 말한다.", "제3조(적용) 이 법은 모든 도로에 적용한다.")
            ' Shading left from an earlier check is cleared.
            editor.UtilHwp.setShadeColor(RGB(255, 255, 0), "ALL")
            doc = editor.UtilHwp.GetData()
        End Using

        Dim errors As New DataTable
        errors.Columns.Add("Val6")
        errors.Columns.Add("Val9")
        errors.Rows.Add("1", "")
        errors.Rows.Add("2", "모든")
        errors.Rows.Add("0", "")

        Dim shaded = HwpDoc.Colours(AnalyzerComUtil.LawErrorShadeColor(doc, errors), "ShadeColor")
        Assert.Equal({White}, shaded(0).Runs.Select(Function(r) r.Item2).Distinct())
        Assert.Equal(shaded(1).Text, shaded(1).Coloured(Yellow))
        Assert.Equal("모든", shaded(2).Coloured(Yellow))
        Assert.Equal(shaded(2).Text.Replace("모든", ""), shaded(2).Coloured(White))
    End Sub

End Class
