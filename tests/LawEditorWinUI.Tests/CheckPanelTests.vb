Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' The check panels' jobs on a short law typed into the HWP stand-in, with the word lists that ship
''' in Conf, started from the panel's own button.
''' </summary>
Public Class CheckPanelTests

    Private Shared Function ConfText(ByVal name As String) As String
        Dim dir As DirectoryInfo = New FileInfo(GetType(CheckPanelTests).Assembly.Location).Directory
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

    ''' <summary>Each listed word is placed where it stands in its part, also when another entry's word was found after it in the same part.</summary>
    <Fact>
    Public Sub SpacingCheckPlacesAWordFoundBeforeAnotherEntrysWord()
        LawEditorProgramInfo.wordAnalysisSpace = ConfText("띄어쓰기.txt")
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        Using hwp As New LEHwpEdit, host As New Form
            hwp.UtilHwp.InsertText("제1조(목적) 해야할 일은 도로를 관리할수 있다.")
            Dim panel As New uSubCheckSpaces(hwp)
            host.Controls.Add(panel)
            host.Show()

            Find(Of Button)(panel, "LawBtnRun").PerformClick()

            Dim found As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource, DataTable)
            Assert.Equal(2, found.Rows.Count)
            Assert.All(found.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(r("Part").ToString.Trim.IndexOf(r("val1").ToString.Trim), CInt(r("nPos"))))
        End Using
    End Sub

    ''' <summary>An entry whose help is the last of the help text (맞춤법) does not end the reading of the list: the entries after it are checked.</summary>
    <Fact>
    Public Sub SpacingCheckReadsTheEntriesAfterOneWhoseHelpIsTheLast()
        LawEditorProgramInfo.wordAnalysisSpace = "■ 해야할 ▶ 해야 할 → 맞춤법" & vbCrLf & "■ 할수 있다 ▶ 할 수 있다 → 띄어쓰기"
        LawEditorProgramInfo.wordAnalysisNewHelp = ConfText("용어정비2도움말.txt")
        Using hwp As New LEHwpEdit, host As New Form
            hwp.UtilHwp.InsertText("제1조(목적) 이 법은 도로를 관리할수 있다.")
            Dim panel As New uSubCheckSpaces(hwp)
            host.Controls.Add(panel)
            host.Show()

            Find(Of Button)(panel, "LawBtnRun").PerformClick()

            Dim found As DataTable = CType(Find(Of DevExpress.XtraGrid.GridControl)(panel, "GridControl3").DataSource, DataTable)
            Assert.Equal({"할수 있다"}, found.Rows.Cast(Of DataRow).Select(Function(r) r("val1").ToString.Trim))
        End Using
    End Sub

    ''' <summary>
    ''' The article check's reference step (인용조문 검사) on the body as the check parses it: every
    ''' reference to this law is listed, and one to an article that does not exist is an error.
    ''' The body is parsed and the step called as the check's 인용조문참조 does, which needs the main window.
    ''' </summary>
    <Fact>
    Public Sub ArticleCheckReportsAReferenceToAMissingArticle()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Dim core As New LawEditor.Biz.Structure.RevCoreData()
        Using hwp As New LEHwpEdit
            hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(적용) 이 법은 제1조의 도로와 제5조의 도로에 적용한다."}))
            core.getDocumentParser(LawWorkDetType.Current, LawViewType.HtmlEditor, True).toObject(hwp.UtilHwp.GetData(), False, True)
        End Using
        Dim panel As New uSubModifiedDocCheck()
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(uSubModifiedDocCheck).GetField("workspaceDataList", flags).SetValue(panel, New LawEditor.Biz.Structure.View.LawViewMainList())

        GetType(uSubModifiedDocCheck).GetMethod("checkBodyReference", flags).Invoke(panel, {core, 1, 0})

        Dim all = CType(GetType(uSubModifiedDocCheck).GetField("errorList_reference_all", flags).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
        Assert.Equal({"제1조", "제5조가 존재하지 않습니다."}, all.Select(Function(d) d.errorDesc))
        Dim errors = CType(GetType(uSubModifiedDocCheck).GetField("errorList_reference", flags).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
        Assert.Equal({"제2조"}, errors.Select(Function(d) d.errorIndexDesc))
    End Sub

    ''' <summary>
    ''' 조문 검사's 단축용어 step on a body parsed into the modified text it reads, in the Korean culture the
    ''' program runs in: a bracketed Hanja word ("법령(規則)은") is read through, and a reading given
    ''' twice ("規則(규칙)") is reported where it was first given.
    ''' </summary>
    <Fact>
    Public Sub AbbreviationCheckReadsThroughABracketedHanjaWord()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Using host As New ReviewPanelTests.HostMain(), workspace As New uWorkspaceMainTab(), panel As New uSubModifiedDocCheck()
            host.workspaceEditorTab = workspace
            workspace.SelectLawViewType = LawViewType.HtmlEditor
            host.Controls.Add(panel)
            Using hwp As New LEHwpEdit
                hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(위임) 법령(規則)은 規則(규칙)으로 정한다.", "제3조(준용) 規則(규칙)을 따른다."}))
                panel.revCoreData.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.bodyJo, True).toObject(hwp.UtilHwp.GetData(False), True, False)
            End Using

            panel.단축용어()

            Dim found = CType(GetType(uSubModifiedDocCheck).GetField("errorList_abbrWords", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
            Assert.Matches("^한글/한자 ""規則\(규칙\)"". 이미 제2조에서 기술되었습니다.$", Assert.Single(found).errorDesc)
        End Using
    End Sub

    ''' <summary>
    ''' 조문 검사's 단축용어 step on an article that defines a term twice ("시설") beside another term ("장소"): the
    ''' second definition is the one duplicate reported, once.
    ''' </summary>
    <Fact>
    Public Sub AbbreviationCheckReportsATermDefinedTwiceInOneArticleOnce()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
        Using host As New ReviewPanelTests.HostMain(), workspace As New uWorkspaceMainTab(), panel As New uSubModifiedDocCheck()
            host.workspaceEditorTab = workspace
            workspace.SelectLawViewType = LawViewType.HtmlEditor
            host.Controls.Add(panel)
            Using hwp As New LEHwpEdit
                hwp.UtilHwp.InsertText(String.Join(vbCrLf, {"도로법", "제1조(목적) 이 법은 도로에 관하여 규정한다.", "제2조(정의) 공원(이하 ""시설""이라 한다)과 광장(이하 ""장소""라 한다) 및 정원(이하 ""시설""이라 한다)을 둔다."}))
                panel.revCoreData.getDocumentParser(LawWorkDetType.ModifiedJoMun, LawViewType.bodyJo, True).toObject(hwp.UtilHwp.GetData(False), True, False)
            End Using

            panel.단축용어()

            Dim found = CType(GetType(uSubModifiedDocCheck).GetField("errorList_abbrWords", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), List(Of LawEditor.Biz.Structure.ErrorCollectData))
            Assert.Equal("본문내에서 ""(시설)""의 내용이 중복 되었습니다.", Assert.Single(found).errorDesc)
        End Using
    End Sub

    ''' <summary>
    ''' A check that a window runs on a worker while it waits (조문 검사) and that fails is reported
    ''' as the program's other handlers report theirs, and the window goes on.
    ''' </summary>
    <Fact>
    Public Sub AFailingWorkerIsReportedAndTheWindowGoesOn()
        Dim reported As Boolean = False
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    If form.Visible AndAlso form.Text = ProductData.PRODUCT_NAME Then
                        timer.Stop()
                        reported = True
                        form.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Using host As New Form
            Dim worker As New ThreadHelper(host, Sub() Throw New ArgumentOutOfRangeException("length")) With {.IsThreadWait = True}
            worker.AnalyzerWorkStart()
        End Using
        timer.Dispose()
        Assert.True(reported)
    End Sub

End Class
