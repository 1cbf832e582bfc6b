Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

''' <summary>조문 검사 on the 부칙 of a new amendment: the base 부칙 in the 개정 pane, nothing in the 현행 pane.</summary>
Public Class AddendumCheckTests

    ''' <summary>
    ''' With 번호검사, 제목순서 and the 부칙 as a target, 번호검사 reads the 부칙 being drafted, so 제목순서 checks its titles:
    ''' 제10조(⟶ 폐지에 따른 경과조치) stands after the 개정 and 관계 articles that it should precede.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfTheAddendumChecksTheTitlesOfTheDraftedAddendum()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            host.workspaceDataList = New LawViewMainList()
            Dim law As LawViewMainLawData = host.workspaceDataList.LawViewMainLawDataList
            law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("시험법", "시험법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
            law.LawViewLawSubUtil(LawViewType.AD).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.NEW, LawViewDataFileType.HWP)
            Dim workspace As uWorkspaceMainTab = ReviewPanelTests.EditorArea(host)
            workspace.SetEditorDataAllReflesh(False)
            For Each pane As LawWorkDetType In {LawWorkDetType.OriginalJoMun, LawWorkDetType.ModifiedJoMun}
                workspace.GetSelectedHwpControl(pane).UtilHwp.InsertText("시험법" & vbCrLf & "제1조(목적) 이 법은 시험을 정한다.")
            Next
            workspace.SetEditorDataAllSave()
            law.LawViewLawSubUtil(LawViewType.AD).GetLawData("").LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData = New ADEditorBase(law).ADBaseDocContentLoad()
            host.Controls.Add(panel)
            host.Show()
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkTitleOrder").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True

            panel.process()

            Dim rows = CType(GetType(uSubModifiedDocCheck).GetField("errorList_titleOrder", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of ErrorCollectData))
            Assert.Contains(rows, Function(r) r.documentType = "부칙" AndAlso r.errorDesc.StartsWith("제10조(⟶ 폐지에 따른 경과조치)의 조문제목 순서를 확인하세요."))
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 인용조문 of a 부칙 of one sentence under a bare "부칙" heading ends and lists each citation once, named
    ''' by the heading and selecting the citation as written.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckOfAnAddendumOfOneSentenceListsItsCitations()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제4조(보고) ① 보고는 시가 한다." & vbCrLf & "② 보고는 매월 한다." & vbCrLf & "제8조(점검) 점검은 매년 한다."
            Dim workspace As uWorkspaceMainTab = DraftTextCheckTests.Draft(host, panel, text, text)
            DraftTextCheckTests.Addendum(host, "부칙" & vbCrLf & "이 법은 공포 후 6개월이 경과한 날부터 시행한다. 다만, 제4조제2항 및 제8조는 공포한 날부터 시행한다.")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectBody").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True

            Assert.Equal({"부칙 제4조제2항 33 6", "부칙 제8조 42 3"}, DraftTextCheckTests.Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

    ''' <summary>조문 검사's 인용조문 of a 부칙 lists both citations of "제N조 및 제M조제K항제J호" and checks the second.</summary>
    <Fact>
    Public Sub ArticleCheckOfAnAddendumListsTheCitationAfterAnArticleAnd()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            Dim text As String = "제4조(보고) ① 보고는 시가 한다." & vbCrLf & "② 보고는 매월 한다." & vbCrLf & "제9조(점검) 점검은 매년 한다."
            Dim workspace As uWorkspaceMainTab = DraftTextCheckTests.Draft(host, panel, text, text)
            DraftTextCheckTests.Addendum(host, "부칙" & vbCrLf & "이 법은 공포한 날부터 시행한다. 다만, 제9조 및 제4조제5항제2호는 2026년 1월 1일부터 시행한다.")
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkBlank").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectBody").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_selectAD").Checked = True
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_IncNormalBodyRef").Checked = True

            Assert.Equal({"부칙 제9조 23 3", "부칙 제4조제5항제2호가 존재하지 않습니다. 29 9"}, DraftTextCheckTests.Check(workspace, panel, "errorList_reference").Select(Function(r) r.errorIndexDesc & " " & r.errorDesc & " " & r.stPos & " " & r.length))
        End Using
    End Sub

End Class
