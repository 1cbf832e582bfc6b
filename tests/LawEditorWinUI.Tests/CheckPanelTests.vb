Imports System.Data
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The check panels' jobs on a short law typed into the HWP stand-in, with the word lists that ship
''' in Conf, started from the panel's own button.
''' </summary>
Public Class CheckPanelTests

    Private Shared Function ConfText(ByVal name As String) As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "022_LawEditorWinUI"))
            dir = dir.Parent
        End While
        Return File.ReadAllText(Path.Combine(dir.FullName, "022_LawEditorWinUI", "src", "Conf", name))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal panel As Control, ByVal name As String) As T
        Return CType(panel.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub SpacingCheckFindsAListedWordSelectsItAndOffersItsSpacing()
        LawEditorProgramInfo.wordAnalysisSpace = ConfText("띄어쓰기.txt")
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        Using hwp As New LEHwpEdit, host As New Form
            hwp.UtilHwp.InsertText("제1조(목적) 이 법은 도로를 관리할수 있다.")
            Dim panel As New uSubCheckSpaces(hwp)
            host.Controls.Add(panel)
            host.Show()

            Find(Of Button)(panel, "LawBtnRun").PerformClick()

            Dim found As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource, DataTable)
            Assert.Equal({"할수 있다"}, found.Rows.Cast(Of DataRow).Select(Function(r) r("val1").ToString.Trim))
            Assert.Equal("할 수 있다", found.Rows(0)("refinetext"))
            Dim offered As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl4").DataSource, DataTable)
            Assert.Equal({"할수 있다", "할 수 있다"}, offered.Rows.Cast(Of DataRow).Select(Function(r) r("ReplaceWord").ToString))
            Assert.Contains("띄어 씁니다", Find(Of Control)(panel, "txtHelpText").Text)
            Dim selected As String = ""
            hwp.UtilHwp.GetTextBlock(selected)
            Assert.Equal("할수 있다", selected)
        End Using
    End Sub

End Class
