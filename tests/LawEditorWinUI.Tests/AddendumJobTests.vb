Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The 부칙 jobs (시행일, 종전부칙, 타법개정) on a draft opened by the law-making site's link from the
''' stand-in server (도서관이용자보호법, whose 부칙 are <제17001호> and <제19105호>).
''' </summary>
Public Class AddendumJobTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private ReadOnly main As New ReviewPanelTests.HostMain()

    Public Sub New()
        OpenByLink(main)
    End Sub

    ''' <summary>The program's start, then the stand-in server's draft of 도서관이용자보호법 opened by the law-making site's link.</summary>
    Friend Shared Sub OpenByLink(ByVal main As ReviewPanelTests.HostMain)
        ServerDraftTests.PutConfInPlace()
        ServerDraftRunTests.PutTemplatesInPlace()
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        ' The start draft is open when the link comes.
        main.mainBackWorker.LawLoadNew()
        Assert.True(main.mainBackWorker.openLawData(True, "lbicId=9900000000002#editorType=DS#usrSeq=1001"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
        server.Dispose()
    End Sub

    Private Function Pane(ByVal kind As LawWorkDetType) As UtilHwpCtrl
        Return main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
    End Function

    Private Function AddendumText(ByVal kind As LawWorkDetType) As String
        Using edit As New LEHwpEdit
            edit.UtilHwp.SetData(main.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AD).GetLawData().LawViewHwpData(kind).HwpData)
            Return edit.UtilHwp.GetText(False)
        End Using
    End Function

    ''' <summary>시행일's 개정문 분석 lists the articles whose amendment the 개정문 gives.</summary>
    <Fact>
    Public Sub TheEffectiveDateListsTheArticlesTheAmendmentSentenceChanges()
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("3년", "5년")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Using pop As New frmMakeEfDatePop(main.workspaceDataList, "")
            pop.LoadTableColumn()
            Dim listed = main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LAW_OLD_JO).Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray)
            Assert.Contains("제3조제1항", listed.Select(Function(v) v.ToString()))
        End Using
    End Sub

    ''' <summary>
    ''' 부칙에 반영 puts the 시행일 sentence in place of the new 부칙's base one in the 부칙 view's 개정 pane,
    ''' and 실행 on the 부칙 view writes it into the 개정문.
    ''' </summary>
    <Fact>
    Public Sub TheEffectiveDateSentenceGoesIntoTheAddendumAndItsAmendmentSentence()
        ' On the 부칙 view's 법령안 tab, whose panes stay behind that of 현행/개정, where the job goes.
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        main.workspaceEditorTab.SetSelectedTabPageTop(main.workspaceEditorTab.LawContentIndex)
        Using pop As New frmMakeEfDatePop(main.workspaceDataList, "")
            pop.Owner = main
            pop.Controls.Find("rtb_ADEfDateContent", True).Single().Text = "제1조(시행일) 이 법은 2027년 7월 1일부터 시행한다."
            pop.applyToAD()
        End Using

        Assert.Contains("제1조(시행일) 이 법은 2027년 7월 1일부터 시행한다." & vbCrLf & "제2조(유효기간)", AddendumText(LawWorkDetType.ModifiedJoMun))
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        main.MenuProcess(LawMenuEventType.RevisionProProcess)
        Assert.Contains("2027년 7월 1일부터 시행한다.", Pane(LawWorkDetType.RevisionCommand).GetText(False))
    End Sub

    ''' <summary>
    ''' 시행일 (the menu's EnDate) with its dialog worked as a user works it: 경과한 날 with the given number of months
    ''' (Nothing leaves the dialog as it opens), then 부칙에 반영. Gives the sentence the dialog opened with.
    ''' </summary>
    Friend Shared Function ApplyTheEffectiveDate(ByVal main As frmMain, ByVal months As String) As String
        Dim shown As String = Nothing
        Dim poll As New Timer With {.Interval = 100}
        AddHandler poll.Tick, Sub()
                                  Dim pop As frmMakeEfDatePop = Application.OpenForms.OfType(Of frmMakeEfDatePop)().FirstOrDefault()
                                  If pop Is Nothing Then Return
                                  poll.Stop()
                                  shown = pop.Controls.Find("rtb_ADEfDateContent", True).Single().Text
                                  If months IsNot Nothing Then
                                      CType(pop.Controls.Find("rd_EfType_B", True).Single(), DevExpress.XtraEditors.RadioGroup).EditValue = "2"
                                      pop.Controls.Find("txt_dateDegree_B", True).Single().Text = months
                                  End If
                                  pop.applyToAD()
                              End Sub
        poll.Start()
        main.MenuProcess(LawMenuEventType.ADEnDate)
        poll.Dispose()
        Return shown
    End Function

    ''' <summary>
    ''' 시행일 applied again opens with the 부칙's 시행일 article as the 개정 pane holds it, and each pass puts it in place
    ''' of the first article under its heading: three passes leave one 제1조(시행일) with the last values, and the
    ''' other articles.
    ''' </summary>
    <Fact>
    Public Sub TheEffectiveDateAppliedAgainKeepsItsHeadingAndTheOtherArticles()
        Assert.Equal("제1조(시행일) 이 법은 ⟶부터 시행한다.", ApplyTheEffectiveDate(main, "3"))
        Assert.Equal("제1조(시행일) 이 법은 공포 후 3개월이 경과한 날부터 시행한다.", ApplyTheEffectiveDate(main, Nothing))
        ApplyTheEffectiveDate(main, "6")

        Dim addendum As String = AddendumText(LawWorkDetType.ModifiedJoMun)
        Assert.Contains("<법 제 호, 0000. 0. 0.>" & vbCrLf & "제1조(시행일) 이 법은 공포 후 6개월이 경과한 날부터 시행한다." & vbCrLf & "제2조(유효기간) 이 법은 ⟶까지 효력을 가진다.", addendum)
        Assert.Single(Regex.Matches(addendum, "시행한다\."))
        Assert.Contains("제11조(⟶) ⟶", addendum)
    End Sub

    ''' <summary>
    ''' 조문번호 순서검사 on the 부칙 tab parses the 부칙 as drafted (its articles in order, as the rebuild numbers them)
    ''' and lists nothing, without an error; a 호 numbered twice in an article of the 부칙 is listed.
    ''' </summary>
    <Fact>
    Public Sub OrderCheckOnTheAddendumTabChecksTheAddendum()
        Dim listed = Function() main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ErrorPopList).Rows.Cast(Of DataRow).Where(Function(r) r(0).ToString() = ErrorType.STYLING.ToString()).Select(Function(r) r(4).ToString())
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("제1조(시행일)", "제2조(시행일)")

        main.MenuProcess(LawMenuEventType.CheckJoMunOrder)
        Assert.Empty(listed())

        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("제11조(⟶) ⟶", "제11조(⟶) x")
        Pane(LawWorkDetType.ModifiedJoMun).MoveToEnd()
        Pane(LawWorkDetType.ModifiedJoMun).InsertText(vbCrLf & "1. a" & vbCrLf & "1. b")
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.CheckJoMunOrder), Function(f) AttachedTableTests.Press(f, "OK"))
        Assert.Contains(listed(), Function(row) row.EndsWith("제1호가 중복되었습니다."))
    End Sub

    ''' <summary>조문번호 순서검사 on the 본문 tab after one on the 부칙 tab lists the 본문's errors, not the 부칙's.</summary>
    <Fact>
    Public Sub OrderCheckOnTheBodyTabAfterTheAddendumListsNoAddendumError()
        Dim listed = Function() main.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ErrorPopList).Rows.Cast(Of DataRow).Where(Function(r) r(0).ToString() = ErrorType.STYLING.ToString()).Select(Function(r) r(4).ToString())
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("제11조(⟶) ⟶", "제11조(⟶) x")
        Pane(LawWorkDetType.ModifiedJoMun).MoveToEnd()
        Pane(LawWorkDetType.ModifiedJoMun).InsertText(vbCrLf & "1. a" & vbCrLf & "1. b")
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.CheckJoMunOrder), Function(f) AttachedTableTests.Press(f, "OK"))
        Assert.NotEmpty(listed())

        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
        AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.CheckJoMunOrder), Function(f) AttachedTableTests.Press(f, "OK"))
        Assert.DoesNotContain(listed(), Function(row) row.EndsWith("제1호가 중복되었습니다."))
    End Sub

    ''' <summary>종전부칙 최근 adds the law's last 부칙 from the server to the 부칙 view, 전체 all of them.</summary>
    <Fact>
    Public Sub EarlierAddendaFillTheAddendumView()
        Dim count = Function(text As String, part As String) (text.Length - text.Replace(part, "").Length) \ part.Length
        Dim before As String = AddendumText(LawWorkDetType.ModifiedJoMun)

        main.MenuProcess(LawMenuEventType.ADPrevADRev)
        Dim recent As String = AddendumText(LawWorkDetType.ModifiedJoMun)
        Assert.Equal(count(before, "제19105호") + 1, count(recent, "제19105호"))
        Assert.Equal(count(before, "제17001호"), count(recent, "제17001호"))

        main.MenuProcess(LawMenuEventType.ADPrevADRevAll)
        Assert.Equal(count(recent, "제17001호") + 1, count(AddendumText(LawWorkDetType.ModifiedJoMun), "제17001호"))
    End Sub

    ''' <summary>
    ''' 실행 on the 부칙 view after a word of an earlier 부칙 (종전부칙 최근) is changed colours the changed words, red in the
    ''' 현행 pane and blue in the 개정 pane, as the 본문's 실행 does.
    ''' </summary>
    <Fact>
    Public Sub RunAfterAWordOfAnEarlierAddendumIsChangedColoursTheWords()
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AD)
        main.MenuProcess(LawMenuEventType.ADPrevADRev)
        Pane(LawWorkDetType.ModifiedJoMun).ReplaceString("6개월이", "9개월이")
        main.MenuProcess(LawMenuEventType.RevisionProProcess)

        Dim coloured = Function(kind As LawWorkDetType, colour As Integer)
                           Dim doc As New Xml.XmlDocument
                           doc.LoadXml(Text.Encoding.UTF8.GetString(Convert.FromBase64String(Pane(kind).GetData())).Split(ChrW(0))(0))
                           Return doc.SelectNodes("//t[@TextColor='" & colour & "']").Cast(Of Xml.XmlNode).Select(Function(t) t.InnerText).ToArray()
                       End Function
        Assert.Equal({"6개월이"}, coloured(LawWorkDetType.OriginalJoMun, RGB(255, 0, 0)))
        Assert.Equal({"9개월이"}, coloured(LawWorkDetType.ModifiedJoMun, RGB(0, 0, 255)))
    End Sub

    ''' <summary>
    ''' 타법개정 goes to the editor group of the other laws and opens their list (타법개정 법령목록), the
    ''' same window again when asked twice.
    ''' </summary>
    <Fact>
    Public Sub OtherLawAmendmentOpensTheListOfTheOtherLaws()
        main.MenuProcess(LawMenuEventType.ADTabeob_Revision)
        main.MenuProcess(LawMenuEventType.ADTabeob_Revision)

        Assert.True(main.OwnedForms.OfType(Of frmRelRevisionList)().Single().Visible)
        Assert.True(main.workspaceEditorTab.bTabeob)
    End Sub

End Class
