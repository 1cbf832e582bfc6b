' Tests the article history pop-up. Each test builds a promulgation workspace and sets the current
' promulgation's number and dates on the law. It seeds the server's promulgation history rows,
' types articles with amendment notes into the Promlgation pane and places the caret. It then runs
' InfoModifiedLaw and reads the grid of frmHistoryInfoPop. The pane and the caret must be set
' before the menu call, since the history is built for the article at the caret. Cell 2 holds the
' number, cell 3 the promulgation date and cell 5 the kind.
Imports LawEditor.Biz.Structure.View

''' <summary>
''' 조문이력 (frmHistoryInfoPop, opened by MenuProcess): the history of the article at the caret of
''' the 공포 pane, the 공포 just analysed first (by the 시행일 that 업데이트's notes carry); an article that gained a 항 still
''' dates from the 제정.
''' </summary>
Public Class ArticleHistoryTests

    <Fact>
    Public Sub TheHistoryListsThePromulgationsTheArticleAtTheCaretCarries()
        Using host As New ReviewPanelTests.HostMain()
            Dim workspace As uWorkspaceMainTab = PromulgationInfoTests.PGWorkspace(host)
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            ' LawANCNO is given without 제 and 호, yet the grid shows it as 제19999호 in its first
            ' row, ahead of the seeded server rows.
            law.LawName = "도서관이용자보호법" : law.LawANCNO = "19999" : law.LawANCDate = "2026. 12. 1." : law.LawEFDate = "2026. 12. 1."
            law.LawRevType = LawRevType.PARTREVISION
            ' The 제19500호 row (2024. 2. 6.) is absent from the expected grid. Its date appears
            ' only in 제4조's note, not in the notes of 제3조 at the caret.
            law.LawViewLawDataList.AddRowLawPGHistoryList(0, "도서관이용자보호법", "제19500호", "2024. 2. 6.", "2024. 8. 7.", "일부개정", "법률")
            law.LawViewLawDataList.AddRowLawPGHistoryList(1, "도서관이용자보호법", "제19105호", "2023. 1. 3.", "2023. 7. 4.", "일부개정", "법률")
            law.LawViewLawDataList.AddRowLawPGHistoryList(2, "도서관이용자보호법", "제17001호", "2020. 3. 10.", "2020. 9. 11.", "제정", "법률")
            workspace.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            Dim pane = workspace.GetSelectedHwpControl()
            pane.UtilHwp.InsertText("제3조(보관) ① 도서관의 장은 정보를 1년 동안 보관할 수 있다. 〈개정 2026. 12. 1.〉" & vbCrLf & "② 보관 기간이 지난 정보는 파기한다. 〈신설 2023. 1. 3.〉" & vbCrLf &
                                    "제4조(제한) 정보를 제3자에게 제공할 수 없다. 〈개정 2024. 2. 6.〉")
            ' The caret must lie within 제3조 so that 제4조's note is not read.
            pane.UtilHwp.MovePos(0, 1, 0)

            host.MenuProcess(LawMenuEventType.InfoModifiedLaw)

            Using history As Form = Application.OpenForms("frmHistoryInfoPop")
                Dim grid As DataGridView = history.Controls.OfType(Of DataGridView)().Single()
                ' 제17001호 stays listed although no note carries its date, because an article that
                ' gained a 항 still dates from the 제정.
                Assert.Equal({"제19999호|2026. 12. 1.|일부개정", "제19105호|2023. 1. 3.|일부개정", "제17001호|2020. 3. 10.|제정"},
                             grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value & "|" & r.Cells(3).Value & "|" & r.Cells(5).Value))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AGazetteInForceAfterItsPromulgationIsListedByTheEffectiveDateTheNotesCarry()
        Using host As New ReviewPanelTests.HostMain()
            Dim workspace As uWorkspaceMainTab = PromulgationInfoTests.PGWorkspace(host)
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            ' Here the 시행일 2027. 3. 2. follows the promulgation date. The ② note carries the 시행일,
            ' so it has to be matched through LawEFDate.
            law.LawName = "도서관이용자보호법" : law.LawANCNO = "19999" : law.LawANCDate = "2026. 12. 1." : law.LawEFDate = "2027. 3. 2."
            law.LawRevType = LawRevType.PARTREVISION
            law.LawViewLawDataList.AddRowLawPGHistoryList(0, "도서관이용자보호법", "제19105호", "2023. 1. 3.", "2023. 7. 4.", "일부개정", "법률")
            law.LawViewLawDataList.AddRowLawPGHistoryList(1, "도서관이용자보호법", "제17001호", "2020. 3. 10.", "2020. 9. 11.", "제정", "법률")
            workspace.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            Dim pane = workspace.GetSelectedHwpControl()
            ' 업데이트 dates the new 항 by the 시행일.
            pane.UtilHwp.InsertText("제3조(보관) ① 도서관의 장은 정보를 1년 동안 보관할 수 있다. 〈개정 2023. 1. 3.〉" & vbCrLf & "② 보관 기간이 지난 정보는 파기한다. 〈신설 2027. 3. 2.〉")
            pane.UtilHwp.MovePos(0, 0, 0)

            host.MenuProcess(LawMenuEventType.InfoModifiedLaw)

            Using history As Form = Application.OpenForms("frmHistoryInfoPop")
                Dim grid As DataGridView = history.Controls.OfType(Of DataGridView)().Single()
                ' 제19999호 still heads the list, found through the 시행일 rather than through its
                ' promulgation date.
                Assert.Equal({"제19999호", "제19105호", "제17001호"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AnArticleAddedByAGazetteTheServerAlreadyListsIsListedByTheEffectiveDateTheAnalysisChose()
        Using host As New ReviewPanelTests.HostMain()
            Dim workspace As uWorkspaceMainTab = PromulgationInfoTests.PGWorkspace(host)
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            ' "공포 후 6개월이 경과한 날부터 시행한다.": the analysis dates it 2026. 7. 5., the server's row 2026. 7. 6.
            law.LawName = "도서관이용자보호법" : law.LawANCNO = "20001" : law.LawANCDate = "2026. 1. 5." : law.LawEFDate = "2026. 7. 5."
            ' The server already lists 제20001호, the current promulgation's own number. The
            ' expected grid holds it once, so the two are not both listed.
            law.LawViewLawDataList.AddRowLawPGHistoryList(0, "도서관이용자보호법", "제20001호", "2026. 1. 5.", "2026. 7. 6.", "일부개정", "법률")
            law.LawViewLawDataList.AddRowLawPGHistoryList(1, "도서관이용자보호법", "제17001호", "2020. 3. 10.", "2020. 9. 11.", "제정", "법률")
            workspace.LawEditorMain.SelectlawWorkDetType = LawWorkDetType.Promlgation
            Dim pane = workspace.GetSelectedHwpControl()
            ' [본조신설 2026. 7. 5.] matches the LawEFDate the analysis chose, not the server row's
            ' 2026. 7. 6.
            pane.UtilHwp.InsertText("제5조(통지) 도서관의 장은 이용자에게 알려야 한다." & vbCrLf & "[본조신설 2026. 7. 5.]")
            pane.UtilHwp.MovePos(0, 0, 0)

            host.MenuProcess(LawMenuEventType.InfoModifiedLaw)

            Using history As Form = Application.OpenForms("frmHistoryInfoPop")
                Dim grid As DataGridView = history.Controls.OfType(Of DataGridView)().Single()
                ' 제17001호 is absent because an article added by 본조신설 has no earlier history.
                Assert.Equal({"제20001호"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)))
            End Using
        End Using
    End Sub

End Class
