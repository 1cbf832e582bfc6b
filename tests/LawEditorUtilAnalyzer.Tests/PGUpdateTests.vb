Imports LawEditor.Util.Analyzer

''' <summary>
''' 업데이트 on the PG work, as the main window's RevExec hands it to LawFileAnalyzerPG: the 개정문 of
''' the gazette is applied to the current text, and the 공포 pane gets the revised text.
''' </summary>
Public Class PGUpdateTests

    <Fact>
    Public Sub UpdateWritesTheRevisedArticleIntoThePromulgatedText()
        ' The program's start makes its tmp folder before any analysis runs (022 Program.LawStartFolderInit).
        System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath & "\tmp")
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawRevType = LawRevType.PARTREVISION
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("도서관법", "도서관법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim body As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.BODY).GetLawData()
        body.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData = HwpDoc.Data("도서관법", "제1조(목적) 이 법은 도서관에 관하여 규정한다.",
                                                                              "제2조(보관) ① 도서관의 장은 이용자 정보를 3년 동안 보관할 수 있다.", "② 보관 기간이 지난 정보는 파기한다.")
        body.LawViewHwpDataRevisionCommand.HwpData = HwpDoc.Data("도서관법 일부개정법률", "도서관법 일부를 다음과 같이 개정한다.",
                                                                  "제2조제1항 중 " & ChrW(&H201C) & "3년" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "2년" & ChrW(&H201D) & "으로 한다.")

        ProcessFactory.AnalyzerPGUtilCreate(LawAnalyzerType.AnalyzerBFToAF, list, law, LawViewType.BF, LawWorkDetType.HwpPromulgation).AnalyzerExec()

        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(body.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("제2조(보관) ① 도서관의 장은 이용자 정보를 2년 동안 보관할 수 있다.", edit.UtilHwp.GetText())
        End Using
    End Sub

End Class
