Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The PG work on a gazette that amends a 별표: 분석 lists the law's 별표 in the 별표 tab, the list fetches it
''' (현행 and 공포), and 업데이트 (with its 〈개정〉 note) or 일괄실행 changes its 호 as the gazette says; 결과저장 writes it.
''' </summary>
Public Class PGAttachmentTests

    ''' <summary>분석 of a gazette of 마을텃밭운영법 (the stand-in's law with a [별표 1] and a 서식; or the given law) making the given
    ''' change, the view's rows fetched by its list (unless not asked), then the given run; the law's row of the view is returned.</summary>
    Private Shared Function AnalyseFetchAndRun(ByVal main As ReviewPanelTests.HostMain, ByVal run As LawMenuEventType, Optional ByVal fetch As Boolean = True,
                                               Optional ByVal view As LawViewType = LawViewType.AT,
                                               Optional ByVal change As String = "별표 1 제2호 중 ""2개 이상""을 ""3개 이상""으로 한다.",
                                               Optional ByVal law As String = "마을텃밭운영법") As LawViewMainLawDataSub
        PGResultFileTests.AnalyseAndUpdate(main, {"국회에서 의결된 " & law & " 일부개정법률을 이에 공포한다.", "대통령 홍길동 (인)", "2026년 11월 24일",
                                "법률 제20490호", law & " 일부개정법률", law & " 일부를 다음과 같이 개정한다.",
                                "제3조제1항 중 ""주민에게""를 ""주민과 단체에게""로 한다.", change,
                                "부칙", "이 법은 공포한 날부터 시행한다."}, LawMenuEventType.LawPgAnalyzer)
        main.workspaceEditorTab.SetSelectedTabPageLeft(view)
        If fetch Then main.workspaceEditorTab.LawEditorMain.UMainDocList.reorderATFMList(view)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If form.Modal AndAlso form.Visible Then form.DialogResult = DialogResult.Yes
                    Next
                End Sub
            timer.Start()
            main.MenuProcess(run)
        End Using
        Return main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(view).GetLawDataList().SingleOrDefault()
    End Function

    ''' <summary>결과저장 into a new folder: the text of each file written, by its name.</summary>
    Private Shared Function SavedFiles(ByVal main As ReviewPanelTests.HostMain) As Dictionary(Of String, String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Try
            Call New LawPGUtilComWork().savePG(main.workspaceDataList, folder & "\결과")
            Return Directory.GetFiles(folder, "*.hwp", SearchOption.AllDirectories).ToDictionary(Function(f) Path.GetFileName(f), Function(f) UtilHwpCtrl.getHwpText(File.ReadAllText(f)))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Function

    <Fact>
    Public Sub TheBatchRunChangesTheAttachedTablesItem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcessAll)

            Assert.Contains("2. 3개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingMakesBothWordPairsOfOneItem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess,
                                                                    change:="별표 1 제2호 중 ""2개 이상""을 ""3개 이상""으로, ""2만원""을 ""1만원""으로 한다.")

            Assert.Contains("2. 3개 이상의 구획을 분양받은 경우: 구획마다 연 1만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    <Fact>
    Public Sub UpdatingChangesTheAttachedTablesItemAndSavingWritesIt()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess)

            Assert.Equal("별표 1", table.LawItemName)
            Assert.Contains("2. 2개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData))
            ' 업데이트's 연혁관리 notes the 별표's heading.
            Assert.Matches("\[별표 1\] <개정 2026\. 11\. 24\.>\s+텃밭 사용료\(제4조 관련\)[^<]+2\. 3개 이상의 구획을 분양받은 경우: 구획마다 연 2만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Assert.Contains("3개 이상의 구획을", SavedFiles(main)("별표 1.hwp"))
        End Using
    End Sub

    ''' <summary>
    ''' 업데이트 of a command that gives the new text of a whole 별표 ("별표 1을 다음과 같이 한다.") or of one of its 호 ("별표 1
    ''' 제2호를 다음과 같이 한다."), on the lines after it: the 별표's 개정 text has the new lines, not the old 호 2.
    ''' </summary>
    <Theory>
    <InlineData("별표 1을 다음과 같이 한다.|[별표 1]|텃밭 사용료(제4조 관련)|1. 한 구획을 분양받은 경우: 연 4만원", "1. 한 구획을 분양받은 경우: 연 4만원")>
    <InlineData("별표 1 제2호를 다음과 같이 한다.|2. 두 구획 이상을 분양받은 경우: 구획마다 연 1만원", "2. 두 구획 이상을 분양받은 경우: 구획마다 연 1만원")>
    Public Sub UpdatingGivesATableOrItsItemTheGazettesText(ByVal change As String, ByVal newLine As String)
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, change:=change.Replace("|", vbCrLf))

            Dim text As String = UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains(newLine, text)
            Assert.DoesNotContain("2개 이상의 구획", text)
        End Using
    End Sub

    ''' <summary>업데이트 of "별표 1을 별표 2로 한다." moves the whole 별표: its row and its heading take the new number.</summary>
    <Fact>
    Public Sub UpdatingMovesAWholeTableToItsNewNumber()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess,
                                                                    change:="별표 1을 별표 2로 한다." & vbCrLf & "제2조 중 ""함께 가꾸는""을 ""함께 가꾸고 나누는""으로 한다.")

            Assert.Equal("별표 2", table.LawItemEtc)
            Assert.Contains("[별표 2] <종전의 별표 1에서 이동>", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

    ''' <summary>A gazette that amends the 서식, its row not opened: 업데이트 changes it and 결과저장 writes it.</summary>
    <Fact>
    Public Sub UpdatingChangesTheFormAndSavingWritesIt()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim form As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, False, LawViewType.FM, "별지 제1호서식 중 ""신청인 성명""을 ""신청인 성명 및 연락처""로 한다.")

            Assert.Contains("신청인 성명 및 연락처:", UtilHwpCtrl.getHwpText(form.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            ' The 서식's earlier file, which 업데이트 fetched (its row not opened), is not put in its 공포문 pane.
            Assert.DoesNotContain("[별지 제1호서식]", UtilHwpCtrl.getHwpText(form.LawViewHwpData(LawWorkDetType.LawContentPlan).HwpData))
            Assert.Contains("신청인 성명 및 연락처:", SavedFiles(main)("서식 1호.hwp"))
        End Using
    End Sub

    ''' <summary>업데이트 lists no error row ("확인하세요", or one with no text) for the 별표 호, the 서식 (its row not opened) and the body 항 it changed.</summary>
    <Fact>
    Public Sub UpdatingListsNoCheckRowForTheChangesItMade()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, change:="별표 1 제2호 중 ""2개 이상""을 ""3개 이상""으로 한다." & vbCrLf &
                                                                                  "별지 제1호서식 중 ""신청인 성명""을 ""신청인 성명 및 연락처""로 한다.")

            Dim rows As DataTable = main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError)
            Assert.Empty(rows.Rows.Cast(Of DataRow)().Select(Function(row) row(4)))
        End Using
    End Sub

    ''' <summary>
    ''' 업데이트 of a 별표 whose row was never opened changes its whole text, which 결과저장 writes; the
    ''' 서식, which the gazette does not touch, is not written.
    ''' </summary>
    <Fact>
    Public Sub UpdatingATableNotOpenedChangesItsWholeText()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, False)

            Dim saved As Dictionary(Of String, String) = SavedFiles(main)
            Assert.Matches("텃밭 사용료\(제4조 관련\)[^<]+2\. 3개 이상의 구획을", saved("별표 1.hwp"))
            Assert.DoesNotContain("서식 1호.hwp", saved.Keys)
        End Using
    End Sub

    ''' <summary>
    ''' 업데이트's pass over the 별표 (016 ITransLawPG, which PGRevision.StructDataPrint runs on the analysis) of a command
    ''' moving a whole 별표 ("별표 1을 별표 2로 한다."): its row is named by its new number, as the 별표 list names it.
    ''' </summary>
    <Fact>
    Public Sub MovingAWholeTableNamesItsRowByTheNewNumber()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("마을텃밭운영법", "마을텃밭운영법")
        list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙")
        Dim key As String = list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).LawDataAdd("텃밭 사용료(제4조 관련)", "별표 1", True, UtilHwpCtrl.getHwpData("[별표 1]" & vbCrLf & "텃밭 사용료(제4조 관련)"))
        Dim table As LawViewMainLawDataSub = list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AT).GetLawData(key)
        Dim move As New RevCommandPart With {.m_rev_type = LawRevPartType.MOVE_REVT, .m_has_root_rev = True, .m_map_key = table.m_law_key}
        move.m_revv_law_list.Add(New LawPart With {.m_indx_symb = "별표 2"})
        Dim group As New RevCommandGroup With {.DocumentType = CommandDocumentType.AT_REV}
        group.m_revl_indi_list.Add(move)

        ITransFactory.ITransUtilCreate("", New RevCoreData(list) With {.m_revl_grp_list = New List(Of RevCommandGroup) From {group}}, "").InverseTransformation(LawViewType.BF)

        Assert.Equal("별표 2", table.LawItemEtc)
    End Sub

    ''' <summary>업데이트 of "별지 제1호서식을 삭제한다." takes the whole 서식 out: its row is marked deleted and its text is the 삭제 page.</summary>
    <Fact>
    Public Sub UpdatingDeletesAWholeForm()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim form As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, view:=LawViewType.FM,
                                                                   change:="별지 제1호서식을 삭제한다." & vbCrLf & "제2조 중 ""함께 가꾸는""을 ""함께 가꾸고 나누는""으로 한다.")

            Assert.Equal(LawRevPartType.DEL_REVT, form.LawRevPartType)
            Dim text As String = UtilHwpCtrl.getHwpText(form.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Contains("삭제 <2026. 11. 24.>", text)
            Assert.DoesNotContain("신청인 성명", text)
        End Using
    End Sub

    ''' <summary>
    ''' The same on the stand-in's 마을축제지원법, whose 제2조 has 호: the 서식 is deleted, not read as 제2조제1호,
    ''' no error row is listed, and 결과저장 writes its page under its own heading with one note.
    ''' </summary>
    <Fact>
    Public Sub UpdatingDeletesAWholeFormOfALawWhoseArticleHasItems()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim form As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, view:=LawViewType.FM, law:="마을축제지원법",
                                                                   change:="별지 제1호서식을 삭제한다." & vbCrLf & "제4조제1항 중 ""세워야""를 ""세우고 알려야""로 한다.")

            Assert.Equal(LawRevPartType.DEL_REVT, form.LawRevPartType)
            Assert.Empty(main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError).Rows)
            Dim saved As String = SavedFiles(main)("서식 1호.hwp")
            Assert.StartsWith("[별지 제1호서식]", saved)
            Assert.Single(Regex.Matches(saved, "삭제 <2026\. 11\. 24\.>"))
        End Using
    End Sub

    ''' <summary>
    ''' 업데이트 of "별표 1 제2호 중 …" on 마을축제지원법, whose 제2조 has a 제2호 too: the 별표's 호 is changed, not
    ''' 제2조제2호, and no error row is listed.
    ''' </summary>
    <Fact>
    Public Sub UpdatingChangesTheTablesItemOfALawWhoseArticleHasItems()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess, law:="마을축제지원법",
                                                                    change:="별표 1 제2호 중 ""30만원""을 ""40만원""으로 한다.")

            Assert.Contains("2. 다시 여는 축제: 축제마다 40만원", UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
            Assert.Empty(main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList(LawViewDataListType.LawAnalyzeError).Rows)
        End Using
    End Sub

    ''' <summary>업데이트 of "별표 1에 제3호를 다음과 같이 신설한다." puts the new 호 after the 별표's 제2호.</summary>
    <Fact>
    Public Sub UpdatingAddsANewItemAfterTheTablesLastItem()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            Dim table As LawViewMainLawDataSub = AnalyseFetchAndRun(main, LawMenuEventType.RevisionProProcess,
                                                                    change:="별표 1에 제3호를 다음과 같이 신설한다." & vbCrLf & "3. 세 구획 이상을 분양받은 경우: 구획마다 연 1만원")

            Dim text As String = UtilHwpCtrl.getHwpText(table.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData)
            Assert.Matches("2\. 2개 이상의 구획을 분양받은 경우: 구획마다 연 2만원\s+3\. 세 구획 이상을 분양받은 경우: 구획마다 연 1만원", text)
        End Using
    End Sub

End Class
