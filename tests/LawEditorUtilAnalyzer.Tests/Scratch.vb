Imports LawEditor.Util.Analyzer
Public Class ScratchTests
    <Fact>
    Public Sub TryDocDiff()
        Dim list As New LawViewMainList
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawName = "도로법"
        Dim cur As String = HwpDoc.Data("[별표 1]", "도로의 종류(제2조 관련)", "1. 고속국도", "2. 일반국도")
        Dim rev As String = HwpDoc.Data("[별표 1]", "도로의 종류(제2조 관련)", "1. 고속국도", "2. 지방도")
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도로법", "본문1", True, rev, "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.HWP)
        Dim process As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DOCU_COMP, list, law, LawViewType.AT, LawWorkDetType.NOT_SET)
        process.AzData.HwpCurHwpData = cur
        process.AzData.HwpRevHwpData = rev
        process.AnalyzerExec()
        For Each p In HwpDoc.Colours(process.AzData.HwpCurHwpData)
            Console.WriteLine("CUR " & String.Join(" | ", p.Runs.Select(Function(x) x.Item1 & "#" & x.Item2)))
        Next
        For Each p In HwpDoc.Colours(process.AzData.HwpRevHwpData)
            Console.WriteLine("REV " & String.Join(" | ", p.Runs.Select(Function(x) x.Item1 & "#" & x.Item2)))
        Next
        Assert.True(False)
    End Sub
End Class
