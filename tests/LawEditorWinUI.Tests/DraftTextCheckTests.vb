Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The checks of 검토/검사 on the text of the 개정 pane as it stands, in the main window's editor area, where the
''' 현행 pane holds the text before the edit; an article's title is on the paragraph of its first sentence.
''' </summary>
Public Class DraftTextCheckTests

    Private Const Article As String = "제6조(그 밖의 사항) 기타는 조례로 정한다."

    ''' <summary>
    ''' 조문 검사's 띄어쓰기 (its default body, spacing only) reads the 개정 pane, on its first run and after an edit
    ''' there, and places each double space in its paragraph, after the article's title.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReportsTheDoubleSpacesOfTheTextAsItStands()
        Using host As New ReviewPanelTests.HostMain(), panel As New uSubModifiedDocCheck()
            host.workspaceDataList = New LawViewMainList()
            host.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("시험법", "시험법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
            Dim workspace As uWorkspaceMainTab = ReviewPanelTests.EditorArea(host)
            workspace.SetEditorDataAllReflesh(False)
            workspace.GetSelectedHwpControl(LawWorkDetType.OriginalJoMun).UtilHwp.InsertText("시험법" & vbCrLf & "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & Article)
            Dim draft As LEHwpEdit = workspace.GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            draft.UtilHwp.InsertText("시험법" & vbCrLf & "제1조(목적) 이 법은 시험을 정한다." & vbCrLf & Article.Replace("기타는 ", "기타는  "))
            host.Controls.Add(panel)
            host.Show()
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkIndexOrder").Checked = False
            ReviewPanelTests.Find(Of CheckBox)(panel, "cb_checkReferences").Checked = False

            Assert.Equal({"제6조 16"}, Check(workspace, panel))

            draft.UtilHwp.Clear()
            draft.UtilHwp.InsertText("시험법" & vbCrLf & "제1조(목적) 이 법은  시험을 정한다." & vbCrLf & Article)
            Assert.Equal({"제1조 12"}, Check(workspace, panel))
        End Using
    End Sub

    ''' <summary>The check as 검사 runs it (the panes saved, then the work): each 띄어쓰기 row's article and offset in its paragraph.</summary>
    Private Shared Function Check(ByVal workspace As uWorkspaceMainTab, ByVal panel As uSubModifiedDocCheck) As IEnumerable(Of String)
        workspace.SetEditorDataAllSave()
        panel.process()
        Dim rows = CType(GetType(uSubModifiedDocCheck).GetField("errorList_blank", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
        Return rows.Select(Function(r) r.errorIndexDesc & " " & r.stPos).ToList()
    End Function

    ''' <summary>용어검토's 바꾸기 then 취소 on a word whose replacement the article's title holds: the text comes back, the title stays.</summary>
    <Fact>
    Public Sub TermReviewReplaceThenCancelRestoresTheTextAndLeavesTheTitle()
        ReviewPanelTests.LoadTermList()
        Using host As New ReviewPanelTests.HostMain()
            Dim draft As LEHwpEdit = ReviewPanelTests.EditorArea(host).GetSelectedHwpControl(LawWorkDetType.ModifiedJoMun)
            draft.UtilHwp.InsertText("시험법" & vbCrLf & Article)
            Dim panel As New uSubCheckWordsNew(draft)
            Assert.Equal("기타는", CStr(Assert.Single(ReviewPanelTests.Run(host, panel).Rows.Cast(Of DataRow))("val2")).Trim)
            Dim suggestions = CType(GetType(uSubCheckWordsNew).GetProperty("GridView4", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), DevExpress.XtraGrid.Views.Grid.GridView)
            suggestions.FocusedRowHandle = 1

            ReviewPanelTests.Find(Of Button)(panel, "LbtnReplaceWord").PerformClick()
            Assert.Equal("제6조(그 밖의 사항) 그 밖의 조례로 정한다.", draft.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(1))
            ReviewPanelTests.Find(Of Button)(panel, "LbtnRestoreWord").PerformClick()
            Assert.Equal(Article, draft.UtilHwp.GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.None)(1))
        End Using
    End Sub

End Class
