Imports LawEditor.Biz.Structure.View

''' <summary>
''' The 별표 jobs of a law draft: PC load splitting the 별표 off, new 별표 numbered after 별표 1, a ticked 별표
''' revised whole (전문개정) and 실행 on the 별표 view.
''' </summary>
Public Class AttachedTableTests

    Private Const PoolRules As String = "[별표 1]" & vbCrLf & "이용자 준수사항(제5조 관련)" & vbCrLf & "1. 수영모를 착용할 것" & vbCrLf & "2. 샤워 후 입수할 것" & vbCrLf &
                                        "3. 음식물을 반입하지 말 것" & vbCrLf & "4. 다이빙을 하지 말 것"
    Private Const Table1 As String = "[별표 1]" & vbCrLf & "수수료(제4조 관련)" & vbCrLf & "1. 등록 수수료: 1천원" & vbCrLf & "2. 변경 수수료: 500원"

    ''' <summary>Runs the action while a timer hands each modal window that comes up to the first answer that takes it.</summary>
    Friend Shared Sub Answering(ByVal action As Action, ByVal ParamArray answers As Func(Of Form, Boolean)())
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If form.Modal AndAlso form.Visible AndAlso Not answered.Contains(form) AndAlso answers.Any(Function(a) a(form)) Then answered.Add(form)
                    Next
                End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ''' <summary>Clicks the window's button of that caption, as Mono's message box and file dialog have them.</summary>
    Friend Shared Function Press(ByVal form As Form, ByVal caption As String) As Boolean
        Dim button As Button = AllControls(form).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = caption)
        If button Is Nothing Then Return False
        button.PerformClick()
        Return True
    End Function

    Friend Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>The file dialog (열기): the file's path typed, then Open.</summary>
    Friend Shared Function OpenFile(ByVal file As String) As Func(Of Form, Boolean)
        Return Function(form)
                   If form.Text <> "열기" Then Return False
                   AllControls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   Return Press(form, "Open")
               End Function
    End Function

    ''' <summary>The 별표 추가 dialog: its number and title typed, the 한글 file (if given) chosen, then 확인.</summary>
    Friend Shared Function AddTable(ByVal number As String, ByVal title As String, Optional ByVal file As String = Nothing) As Func(Of Form, Boolean)
        Return Function(form)
                   If Not TypeOf form Is frmAttachedTableListCreate Then Return False
                   Dim boxes As TextBox() = AllControls(form).OfType(Of TextBox).ToArray()
                   boxes(0).Text = number
                   boxes(1).Text = title
                   If file IsNot Nothing Then AllControls(form).OfType(Of RadioButton).Last().Checked = True : boxes(2).Text = file
                   Return Press(form, "확인")
               End Function
    End Function

    ''' <summary>The 별표 이동 dialog: the new number typed, then 확인.</summary>
    Friend Shared Function MoveTo(ByVal number As String) As Func(Of Form, Boolean)
        Return Function(form)
                   If Not TypeOf form Is frmAttachedTableListMove Then Return False
                   AllControls(form).OfType(Of TextBox).Single().Text = number
                   Return Press(form, "확인")
               End Function
    End Function

    ''' <summary>
    ''' PC에서 불러오기 of a law whose 별표 starts a page after its dated 부칙 offers to split both off; Yes
    ''' puts 별표 1 in the 별표 list and takes it out of the law's text.
    ''' </summary>
    <Fact>
    Public Sub PcLoadSplitsTheAttachedTableOffTheLaw()
        Dim lines As New List(Of String) From {"수수료법", "제1조(목적) 이 법은 수수료에 관하여 규정한다.", "제4조(금액) 수수료의 금액은 별표 1과 같다.", "",
            "부칙 <제1234호, 2020. 1. 1.>", "이 법은 공포한 날부터 시행한다."}
        ' PC load puts two paragraphs after the first line; the 별표 heads the second page of 40 paragraphs.
        lines.AddRange(Enumerable.Repeat("", 38 - lines.Count))
        lines.Add(Table1)
        Dim file As String = Path.Combine(Path.GetTempPath(), "수수료법.hwp")
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines))
        Using host As New Form, pc As New uLoadPcEdit
            host.Controls.Add(pc)
            host.Show()
            Dim find As Control = pc.Controls.Find("btn_findLawFile", True).Single()
            Answering(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(find, {EventArgs.Empty}),
                      OpenFile(file), Function(form) Press(form, "Yes"))

            Dim tables As DataTable = CType(pc.Controls.Find("grd_atAttList", True).Single(), DevExpress.XtraGrid.GridControl).DataSource
            Assert.Equal({"별표 1", "수수료(제4조 관련)"}, {tables.Rows(0)("Val1"), tables.Rows(0)("Val2")})
            Assert.DoesNotContain("[별표 1]", LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(pc.lawMainDocHwpData).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' The start draft in the main window with 별표 1 added as 법령안 작성 adds a 별표 loaded from the PC, on the 별표 view.
    ''' </summary>
    Private Shared Function OpenDraftOnTheTableView(ByVal main As ReviewPanelTests.HostMain, Optional ByVal table As String = Table1) As LawViewMainLawData
        ServerDraftTests.PutConfInPlace()
        Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
        ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
        main.Show()
        main.mainBackWorker.LawLoadNew()
        Dim law As LawViewMainLawData = main.workspaceDataList.LawViewMainLawDataList
        ' The 일부개정 of a named law, as PC에서 불러오기 makes it.
        law.LawName = "수수료법"
        law.LawRevType = LawRevType.PARTREVISION
        ServerDraftRunTests.PutTemplatesInPlace()
        Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            Dim title As String
            ' A 별표 in the HWP stand-in's format (one with a table) is opened as its file; plain text is typed.
            If table.StartsWith("<hwpstub") Then
                Dim file As String = Path.Combine(Path.GetTempPath(), "별표1.hwp")
                IO.File.WriteAllText(file, table)
                edit.UtilHwp.Open(file, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.modeEditMode, False)
                title = Regex.Matches(table, "<t>(.*?)</t>")(1).Groups(1).Value
            Else
                edit.UtilHwp.InsertText(table)
                title = table.Split(vbLf)(1).Trim()
            End If
            law.LawViewLawSubUtil(LawViewType.AT).LawDataAdd(title, "별표 1", True, edit.UtilHwp.GetData(), "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, law.LawSelectEFDate)
        End Using
        main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
        Return law
    End Function

    ''' <summary>Adds a 별표 or 서식 of the given text (its heading, then its title) to the draft's list of the view.</summary>
    Private Shared Sub AddDocument(ByVal law As LawViewMainLawData, ByVal view As LawViewType, ByVal number As String, ByVal text As String)
        Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
            edit.UtilHwp.InsertText(text)
            law.LawViewLawSubUtil(view).LawDataAdd(text.Split(vbLf)(1).Trim(), number, True, edit.UtilHwp.GetData(), "", "", LawViewDataFileStateType.XML, LawViewDataFileType.HWP, LawRevPartType.MainParts, law.LawSelectEFDate)
        End Using
    End Sub

    ''' <summary>Ticks a row of the 별표 list (the first by default) with a click on its check box.</summary>
    Friend Shared Sub Tick(ByVal main As ReviewPanelTests.HostMain, Optional ByVal row As Integer = 0)
        Dim grid As DataGridView = main.workspaceEditorTab.LawEditorMain.UMainDocList.Controls.Find("GrdArList", True).OfType(Of DataGridView).Single()
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.DataPropertyName = "chk").Index, row, False)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        For Each handler As String In {"OnMouseDown", "OnClick", "OnMouseClick", "OnMouseUp"}
            GetType(DataGridView).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {click})
        Next
    End Sub

    Private Shared Function Pane(ByVal main As ReviewPanelTests.HostMain, ByVal kind As LawWorkDetType) As LawEditor.FrameWork.HwpControl.UtilHwpCtrl
        Return main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(kind).LeHwpEdit.UtilHwp
    End Function

    ''' <summary>
    ''' 별표 추가 after 별표 1 takes 별표 2 and the branch number 별표 1의2; each new 별표 is 신설, with no 현행 text and
    ''' its heading and title in 개정.
    ''' </summary>
    <Fact>
    Public Sub NewTablesAfterTable1TakeTheirNumbersAndHeadings()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            For Each table In {({"2", "벌칙"}), ({"1의2", "감면"})}
                Dim filled As Boolean = False
                ' A number taken already brings a message and the dialog again, which is then cancelled.
                Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew),
                          Function(form)
                              If filled OrElse Not AddTable(table(0), table(1))(form) Then Return False
                              filled = True
                              Return True
                          End Function,
                          Function(form) TypeOf form Is frmAttachedTableListCreate AndAlso Press(form, "취소"),
                          Function(form) Press(form, "OK"))
            Next

            Dim tables As List(Of LawViewMainLawDataSub) = law.LawViewLawSubUtil(LawViewType.AT).GetLawDataList()
            Assert.Equal({"별표 1", "별표 1의2", "별표 2"}, tables.Select(Function(t) t.LawItemName))
            Assert.Equal("", LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(tables(1).LawViewHwpData(LawWorkDetType.OriginalJoMun).HwpData).Trim())
            Assert.Equal("[별표 1의2] <신 설>" & vbCrLf & "감면", LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(tables(1).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Trim())
        End Using
    End Sub

    ''' <summary>The command on the ticked 별표 1, its dialogs answered: then its row in the list (개정, 제목, 개정구분) and its heading in 개정.</summary>
    Private Shared Function TickedTableAfter(ByVal command As LawMenuEventType, ByVal ParamArray answers As Func(Of Form, Boolean)()) As String()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            Tick(main)
            Answering(Sub() main.MenuProcess(command), answers)
            Dim row As DataRow = FirstRow(main)
            Return {row("Val1"), row("Val2"), row("Val3"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.AT).GetLawDataList()(0).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Trim().Split(vbCr)(0)}
        End Using
    End Function

    ''' <summary>The first row of the 별표 list (개정 Val1, 제목 Val2, 개정구분 Val3).</summary>
    Private Shared Function FirstRow(ByVal main As ReviewPanelTests.HostMain) As DataRow
        Return CType(main.workspaceEditorTab.LawEditorMain.UMainDocList.Controls.Find("GrdArList", True).OfType(Of DataGridView).Single().DataSource, DataTable).Rows(0)
    End Function

    ''' <summary>A 별표 ticked in the list is the one 전문개정 marks: its heading in 개정 gets "&lt;전문개정&gt;", and so do its title and kind in the list.</summary>
    <Fact>
    Public Sub TheTickedTableIsTheOneRevisedWhole()
        Assert.Equal({"별표 1", "<전문개정>수수료(제4조 관련)", "전문개정", "[별표 1] <전문개정>"}, TickedTableAfter(LawMenuEventType.ATFMTotalRevision))
    End Sub

    ''' <summary>
    ''' 전문개정 again on the ticked 별표 asks whether to take it back (전문개정 작업을 취소하시겠습니까?); Yes takes it back: its heading in 개정 loses
    ''' "&lt;전문개정&gt;", and so do its title and kind in the list.
    ''' </summary>
    <Fact>
    Public Sub AWholeRevisionGivenAgainIsTakenBack()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            Tick(main)
            main.MenuProcess(LawMenuEventType.ATFMTotalRevision)
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMTotalRevision), Function(form) Press(form, "Yes"))
            Assert.Equal({"수수료(제4조 관련)", "[별표 1]"}, {FirstRow(main)("Val2"), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.AT).GetLawDataList()(0).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Trim().Split(vbCr)(0).Trim()})
        End Using
    End Sub

    ''' <summary>별표 이동 of the ticked 별표 1 to 3: its heading in 개정 and its row in the list take the new number.</summary>
    <Fact>
    Public Sub AMovedTableTakesItsNewNumberInTheList()
        Assert.Equal({"별표 3", "수수료(제4조 관련)", "이동", "[별표 3] <종전의 별표 1에서 이동>"},
                     TickedTableAfter(LawMenuEventType.ATFMMove, MoveTo("3")))
    End Sub

    ''' <summary>
    ''' 실행 after 이동 of the ticked 별표 1 (or 서식 1) to 3 gives its one sentence, and its row stays 이동: the heading's new number
    ''' is no change of words, and a moved 서식 gets no whole-서식 sentence. An edit of a line as well gives
    ''' that line's sentence under the new number after it.
    ''' </summary>
    <Theory>
    <InlineData(False, False)>
    <InlineData(False, True)>
    <InlineData(True, False)>
    <InlineData(True, True)>
    Public Sub RunAfterAMoveGivesItsOneSentence(ByVal form As Boolean, ByVal edited As Boolean)
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            If form Then
                AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서" & vbCrLf & "신청인 성명:")
                main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            End If
            Tick(main)
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMMove), MoveTo("3"))
            Dim words As String() = If(form, {"성명:", "이름:"}, {"500원", "700원"})
            If edited Then Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString(words(0), words(1))
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim was As String = If(form, "별지 제1호서식", "별표 1"), moved As String = If(form, "별지 제3호서식", "별표 3")
            Dim sentences As New List(Of String) From {was & "을 " & moved & "(종전의 " & was & ")으로 한다."}
            If edited Then sentences.Add(moved & "(종전의 " & was & ")" & If(form, "", " 제2호") & " 중 " & ChrW(&H201C) & words(0) & ChrW(&H201D) & "을 " & ChrW(&H201C) & words(1) & ChrW(&H201D) & "으로 한다.")
            Assert.Equal(sentences,
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()))
            Assert.Equal("이동", FirstRow(main)("Val3"))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after 삭제 of the ticked 별표 1, with a new 별표 2 beside it: "별표 1을 삭제한다." alone for it (its heading "[별표 1]
    ''' &lt;삭 제&gt;" is no change of words), then the new one's sentence and page once.
    ''' </summary>
    <Fact>
    Public Sub RunAfterADeletionGivesItsOneSentence()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AddTable("2", "벌칙"))
            Tick(main)
            main.MenuProcess(LawMenuEventType.ATFMDel)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal({"별표 1을 삭제한다.", "별표 2를 별지와 같이 신설한다.", "[별표 2]", "벌칙"},
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after a 호 of the ticked 별표 is taken out of its 개정: the 현행 pane shows that 호 in red (the 현행안's colouring), as
    ''' 문서비교 does; the 개정 pane keeps its text black.
    ''' </summary>
    <Fact>
    Public Sub RunAfterAnItemIsTakenOutShowsItRedInTheCurrentText()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("2. 변경 수수료: 500원", "")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal({"2. 변경 수수료: 500원"}, Coloured(main, LawWorkDetType.OriginalJoMun, RGB(255, 0, 0)))
            Assert.Empty(Coloured(main, LawWorkDetType.ModifiedJoMun, RGB(255, 0, 0)))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after a new last 호 is added to the ticked 별표: the 개정 pane shows that 호 in blue (the 개정안's colouring of a
    ''' 신설), as it shows a changed word.
    ''' </summary>
    <Fact>
    Public Sub RunAfterANewItemShowsItBlueInTheAmendedText()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, PoolRules)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("4. 다이빙을 하지 말 것", "4. 다이빙을 하지 말 것" & vbCrLf & "5. 안전요원의 지시에 따를 것")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal({"5. 안전요원의 지시에 따를 것"}, Coloured(main, LawWorkDetType.ModifiedJoMun, RGB(0, 0, 255)))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 of the ticked 별표 alone, whose title names an article the law doesn't hold, lists that in 오류목록 (별표 관련조문
    ''' 참조); 엑셀 저장 with a file name given writes the list's row, under its four columns, to that file.
    ''' </summary>
    <Fact>
    Public Sub ATableNamingAMissingArticleIsListedAndSavedToExcel()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, Table1.Replace("제4조", "제9조"))
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            ' RevExec checks the 별표's 관련조문 on a run of the 별표 alone (IsSingleExec), as such a run sets it.
            main.workspaceEditorTab.IsSingleExec = True
            Answering(Sub() main.MenuProcess(LawMenuEventType.RevisionProProcess), Function(f) Press(f, "OK"))

            Dim file As String = Path.Combine(Path.GetTempPath(), "수수료법 참조오류.xls")
            IO.File.Delete(file)
            Answering(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main.Controls.Find("ErrorSaveExcelBtn", True).Single(), {EventArgs.Empty}),
                      Function(form)
                          If form.Text <> "오류목록 저장" Then Return False
                          AllControls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                          Return Press(form, "Save")
                      End Function)
            ' The sheet's cells (header, then the row), each as character references.
            Assert.Equal({"번호", "오류항목", "조문번호", "오류내용", "1", "별표 관련조문 참조", "별표 1", "제9조가 존재하지 않습니다."},
                         Regex.Matches(IO.File.ReadAllText(file), "<td class=3D'xl\w+'[^>]*>(.*?)</td>").Cast(Of Match).Select(Function(m) Net.WebUtility.HtmlDecode(m.Groups(1).Value)))
        End Using
    End Sub

    ''' <summary>The texts of the pane in that colour.</summary>
    Private Shared Function Coloured(ByVal main As ReviewPanelTests.HostMain, ByVal kind As LawWorkDetType, ByVal colour As Integer) As String()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(Text.Encoding.UTF8.GetString(Convert.FromBase64String(Pane(main, kind).GetData())).Split(ChrW(0))(0))
        Return doc.SelectNodes("//t[@TextColor='" & colour & "']").Cast(Of Xml.XmlNode).Select(Function(t) t.InnerText).ToArray()
    End Function

    ''' <summary>A 서식 beside the 별표 shows its own text in the 현행 pane of the 서식 view, not the law's.</summary>
    <Fact>
    Public Sub AFormShowsItsOwnTextAsItsCurrentText()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Tick(main)

            Assert.StartsWith("[별지 제1호서식]", Pane(main, LawWorkDetType.OriginalJoMun).GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 서식 view after one line of the ticked 서식 is edited (no 전문개정): the 개정문 names the 서식 and the changed
    ''' words.
    ''' </summary>
    <Fact>
    Public Sub RunOnTheFormViewWritesTheEditedLine()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "교육 수강 신청서" & vbCrLf & "성명:" & vbCrLf & "희망 과정:")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("희망 과정:", "희망 교육과정:")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim()
            Assert.Equal("별지 제1호서식 중 " & ChrW(&H201C) & "과정:" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "교육과정:" & ChrW(&H201D) & "으로 한다.", amendment)
        End Using
    End Sub

    ''' <summary>
    ''' 서식 추가 of a 서식 taken from a 한글 file, an edit of it in 개정 and 실행 on the 서식 view: the 개정문 names the 서식 and
    ''' the changed words, as for a 별표 taken from a file.
    ''' </summary>
    <Fact>
    Public Sub AnEditOfAFormTakenFromAFileGetsItsSentence()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Dim file As String = Path.Combine(Path.GetTempPath(), "장비반납신청서.hwp")
            IO.File.WriteAllText(file, "[별지 제4호서식]" & vbCrLf & "장비 반납 신청서" & vbCrLf & "성명:" & vbCrLf & "반납 장비:")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AddTable("4", "장비 반납 신청서", file))
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("반납 장비:", "반납 장비 및 수량:")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal("별지 제4호서식 중 " & ChrW(&H201C) & "장비:" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "장비 및 수량:" & ChrW(&H201D) & "으로 한다.",
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 서식 view, twice, after 삭제 of the ticked 서식: "별지 제1호서식을 삭제한다." alone (its heading is no change of
    ''' words), and its row stays 삭제.
    ''' </summary>
    <Fact>
    Public Sub RunAfterAFormIsDeletedGivesItsOneSentence()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서" & vbCrLf & "신청인 성명:")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Tick(main)
            main.MenuProcess(LawMenuEventType.ATFMDel)
            For run As Integer = 1 To 2
                main.MenuProcess(LawMenuEventType.RevisionProProcess)
                Assert.Equal("별지 제1호서식을 삭제한다.", Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim())
                Assert.Equal("삭제", FirstRow(main)("Val3"))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' 서식 추가 of 1의3 beside 별지 제1호서식, 제1호의2서식 and 제2호서식 puts the new 서식 after 제1호의2서식: its main number
    ''' alone is no clash (a clash brings a message and the dialog again, which is then cancelled).
    ''' </summary>
    <Fact>
    Public Sub ANewFormOfABranchNumberTakesItsPlace()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            For Each form In {({"서식 1호", "[별지 제1호서식]"}), ({"서식 1호의2", "[별지 제1호의2서식]"}), ({"서식 2호", "[별지 제2호서식]"})}
                AddDocument(law, LawViewType.FM, form(0), form(1) & vbCrLf & "신청서")
            Next
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Dim filled As Boolean = False
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew),
                      Function(form)
                          If filled OrElse Not AddTable("1의3", "정정 신청서")(form) Then Return False
                          filled = True
                          Return True
                      End Function,
                      Function(form) TypeOf form Is frmAttachedTableListCreate AndAlso Press(form, "취소"),
                      Function(form) Press(form, "OK"))

            Assert.Equal({"", "", "<신 설>", ""}, law.LawViewLawSubUtil(LawViewType.FM).GetLawDataList().Select(Function(t) If(t.LawItemEtc, "")))
        End Using
    End Sub

    ''' <summary>서식 추가 of 2 beside 서식 1호 (a PC-loaded law's name for 별지 제1호서식) lists the new 서식 after it.</summary>
    <Fact>
    Public Sub ANewFormIsListedAfterTheFormBeforeIt()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AddTable("2", "변경 신청서"))

            Assert.Equal({"서식 1호", "별지 제2호서식"}, FirstRow(main).Table.Rows.Cast(Of DataRow).Select(Function(r) r("Val1")))
        End Using
    End Sub

    ''' <summary>
    ''' A 서식 numbered 1의2, by 서식 추가 or by 서식 이동 of 별지 제2호서식, is "별지 제1호의2서식" in its row of the list and in its
    ''' heading in 개정, as its sentence names it.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub AFormNumbered1의2IsNamedAfterItsHo(ByVal moved As Boolean)
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서")
            AddDocument(law, LawViewType.FM, "서식 2호", "[별지 제2호서식]" & vbCrLf & "변경 신청서")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            If moved Then Tick(main, 1)
            Answering(Sub() main.MenuProcess(If(moved, LawMenuEventType.ATFMMove, LawMenuEventType.ATFMNew)), If(moved, MoveTo("1의2"), AddTable("1의2", "정정 신청서")))

            Dim row As DataRow = CType(main.workspaceEditorTab.LawEditorMain.UMainDocList.Controls.Find("GrdArList", True).OfType(Of DataGridView).Single().DataSource, DataTable).Rows.Cast(Of DataRow).Single(Function(r) r("Val2") = If(moved, "변경 신청서", "정정 신청서"))
            Dim form As LawViewMainLawDataSub = law.LawViewLawSubUtil(LawViewType.FM).GetLawDataList()(1)
            Assert.Equal("별지 제1호의2서식", row("Val1"))
            Assert.Contains("[별지 제1호의2서식] " & If(moved, "<종전의 ", "<신 설>"),
                         LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(form.LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData).Trim().Split(vbCr)(0))
        End Using
    End Sub

    ''' <summary>The 개정문 that 실행 on the 별표 view writes after the given commands on the ticked 별표 1 and an edit of its 2호.</summary>
    Private Shared Function AmendmentAfter(ByVal ParamArray commands As LawMenuEventType()) As String
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Tick(main)
            For Each command As LawMenuEventType In commands
                main.MenuProcess(command)
            Next
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            Return Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
        End Using
    End Function

    ''' <summary>실행 on the 별표 view, after an edit of the ticked 별표, gives the changed 호 in its 개정문, and no 별지: the 별표 comes whole only after "별지와 같이".</summary>
    <Fact>
    Public Sub RunOnTheTableViewWritesTheAmendedTableIntoTheAmendment()
        Dim amendment As String = AmendmentAfter()
        Assert.Contains("별표 1 제2호 중 " & ChrW(&H201C) & "500원" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "700원" & ChrW(&H201D) & "으로 한다.", amendment)
        Assert.DoesNotContain("변경 수수료", amendment)
    End Sub

    ''' <summary>An edit in 개정 of the ticked 별표 1 stays when 별표 2 is ticked before 실행: its sentence comes.</summary>
    <Fact>
    Public Sub AnEditStaysWhenAnotherTableIsTickedBeforeTheRun()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.AT, "별표 2", "[별표 2]" & vbCrLf & "벌칙(제5조 관련)" & vbCrLf & "1. 위반: 10만원")
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            Tick(main, 1)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.StartsWith("별표 1 제2호 중 " & ChrW(&H201C) & "500원", Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 별표 view after edits of two 호 of the ticked 별표: a sentence a 호 (every line of a 별표 starts a group of its
    ''' own), in the order of the 호, each in its own paragraph.
    ''' </summary>
    <Fact>
    Public Sub TwoChangedItemsGiveTheirSentencesInOrder()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("1천원", "2천원")
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim quoted = Function(text As String) ChrW(&H201C) & text & ChrW(&H201D)
            Assert.Equal({"별표 1 제1호 중 " & quoted("1천원") & "을 " & quoted("2천원") & "으로 한다.", "별표 1 제2호 중 " & quoted("500원") & "을 " & quoted("700원") & "으로 한다."},
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()))
        End Using
    End Sub

    ''' <summary>실행 after 전문개정 of the ticked 별표 and an edit: "별표 1을 별지와 같이 한다." and the amended 별표 after it.</summary>
    <Fact>
    Public Sub RunAfterAWholeRevisionBringsTheTableAfterItsSentence()
        Assert.Matches("별표 1을 별지와 같이 한다\.\s*\[별표 1\][\s\S]*2\. 변경 수수료: 700원", AmendmentAfter(LawMenuEventType.ATFMTotalRevision))
    End Sub

    ''' <summary>
    ''' 실행 again on the 별표 view, with no change, after a further edit and after 전문개정, leaves one 개정문 for the 별표:
    ''' the sentences of the run before are taken out of it.
    ''' </summary>
    <Fact>
    Public Sub RunAgainOnTheTableViewLeavesOneAmendment()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
            Assert.Single(Regex.Matches(amendment, "별표 1 제2호 중"))
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("1천원", "2천원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            amendment = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
            Assert.Single(Regex.Matches(amendment, "제1호 중"))
            Assert.Single(Regex.Matches(amendment, "제2호 중"))
            main.MenuProcess(LawMenuEventType.ATFMTotalRevision)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            amendment = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
            Assert.Single(Regex.Matches(amendment, "별지와 같이"))
            Assert.Single(Regex.Matches(amendment, "\[별표 1\]"))
            Assert.DoesNotContain("제2호 중", amendment)
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 서식 view after one on the 별표 view (an edit of the 별표, or its 전문개정 first), and again, with no change
    ''' and after a further edit, then on the 별표 view, leaves each sentence, the 별표 and the 서식 once, the 서식's sentence
    ''' after the 별표's: the sentences and pages of the run before are taken out of it.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RunAgainOnTheFormViewLeavesOneAmendment(ByVal tableWhole As Boolean)
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            AddDocument(law, LawViewType.FM, "서식 1호", "[별지 제1호서식]" & vbCrLf & "등록 신청서" & vbCrLf & "신청인 성명:")
            Tick(main)
            If tableWhole Then main.MenuProcess(LawMenuEventType.ATFMTotalRevision)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            Tick(main)
            main.MenuProcess(LawMenuEventType.ATFMTotalRevision)
            Dim run As Action(Of String, String) =
                Sub(text, by)
                    If text <> "" Then Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString(text, by)
                    main.MenuProcess(LawMenuEventType.RevisionProProcess)
                    Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
                    Assert.Matches(If(tableWhole, "^별표 1을 별지와 같이 한다\.\s+별지 제1호서식을 별지와 같이 한다\.\s*\[별표 1\][\s\S]*\[별지 제1호서식\]",
                                      "^별표 1 제2호 중 [^\n]*\s+별지 제1호서식을 별지와 같이 한다\.\s*\[별지 제1호서식\]"), amendment)
                    Assert.Equal(If(tableWhole, 4, 3), Regex.Matches(amendment, "제2호 중|별지와 같이|\[별표 1\]|\[별지 제1호서식\]").Count)
                    Assert.Contains(by, amendment)
                End Sub
            run("", "")
            run("", "")
            run("성명:", "이름:")
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.AT)
            run("", "")
            run("700원", "900원")
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 서식 view after a new 서식, a new 별표 and an edit of 별표 1, each run on its own view: the new 별표's
    ''' sentence stays, once, after 별표 1's and before the 서식's.
    ''' </summary>
    <Fact>
    Public Sub ANewTableKeepsItsSentenceBeforeTheFormsAfterRunsOnBothViews()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main)
            Dim add = Sub(view As LawViewType, title As String)
                          main.workspaceEditorTab.SetSelectedTabPageLeft(view)
                          Answering(Sub() main.MenuProcess(LawMenuEventType.ATFMNew), AddTable("2", title))
                          main.MenuProcess(LawMenuEventType.RevisionProProcess)
                      End Sub
            add(LawViewType.FM, "변경 신청서")
            add(LawViewType.AT, "벌칙")
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("500원", "700원")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.FM)
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
            Assert.Matches("^\s*별표 1 제2호 중 [^\n]*\s+별표 2를 별지와 같이 신설한다\.\s+별지 제2호서식을 별지와 같이 신설한다\.", amendment)
            Assert.Single(Regex.Matches(amendment, "별표 2를"))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on an edited 정원표 puts its 신ㆍ구정원대비표 into the 대비표: a row a changed line, with its title, its 현행 and its
    ''' 개정 (the lines of a plain-text 별표 are parts that are no table, taken whole).
    ''' </summary>
    <Fact>
    Public Sub RunOnAStaffTableAddsItsComparisonTable()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, "[별표 1]" & vbCrLf & "공단 직원 정원표(제3조 관련)" & vbCrLf & "1. 임원: 4명" & vbCrLf & "2. 직원: 40명" & vbCrLf & "3. 합계: 44명")
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("40명", "45명")
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("44명", "49명")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim lines As String() = Pane(main, LawWorkDetType.CompareTable).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
            Assert.Equal({"신ㆍ구정원대비표", "[별표 1] 공단 직원 정원표(제3조 관련)"}, lines.Take(2))
            Assert.Equal({"2. 직원: 45명", "2. 직원: 40명", "2. 직원: 45명", "3. 합계: 49명", "3. 합계: 44명", "3. 합계: 49명"}, lines.SkipWhile(Function(l) l <> "2. 직원: 45명"))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 on the 본문 after one on an edited 정원표: the 대비표, which 법령안작성 puts into the plan, keeps the 별표's
    ''' 신ㆍ구정원대비표 after the 본문's rows.
    ''' </summary>
    <Fact>
    Public Sub RunOnTheBodyKeepsTheStaffTablesComparisonTable()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main, "[별표 1]" & vbCrLf & "공단 직원 정원표(제3조 관련)" & vbCrLf & "1. 임원: 4명" & vbCrLf & "2. 직원: 40명")
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("40명", "45명")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                edit.UtilHwp.InsertText("수수료법" & vbCrLf & "제1조(목적) 이 법은 수수료에 관하여 규정한다.")
                For Each kind In {LawWorkDetType.OriginalJoMun, LawWorkDetType.ModifiedJoMun}
                    law.LawViewLawSubUtil(LawViewType.BODY).GetLawData("").LawViewHwpData(kind).HwpData = edit.UtilHwp.GetData()
                Next
            End Using
            main.workspaceEditorTab.SetSelectedTabPageLeft(LawViewType.BODY)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("규정한다", "정한다")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Matches("신ㆍ구조문대비표[\s\S]*정한다[\s\S]*신ㆍ구정원대비표[\s\S]*2\. 직원: 45명", Pane(main, LawWorkDetType.CompareTable).GetText(False))
        End Using
    End Sub

    ''' <summary>A 정원표 written as a table (직급 | 정원, bare numbers) in the HWP stand-in's format, 직원 at the given number.</summary>
    Private Shared Function StaffTableAsTable(ByVal staff As String) As String
        Dim cells = Function(row As String()) "<tr>" & String.Concat(row.Select(Function(c) "<tc><p><t>" & c & "</t></p></tc>")) & "</tr>"
        Return "<hwpstub v=""1""><p><t>[별표 1]</t></p><p><t>공단 직원 정원표(제3조 관련)</t></p><p><tbl>" &
            String.Concat({({"직급", "정원"}), ({"임원", "4"}), ({"직원", staff}), ({"합계", "44"})}.Select(cells)) & "</tbl></p></hwpstub>"
    End Function

    ''' <summary>
    ''' 실행's reading of a 별표 written as a table (with the informal index list of Conf and the border fill of the cells, which
    ''' tells the table's rows from text): a table part, and each cell's text a part of its own, 현행 and 개정 alike.
    ''' </summary>
    <Fact>
    Public Sub AStaffTableWrittenAsATableIsReadAsATable()
        ServerDraftTests.PutConfInPlace()
        Dim data = Function(xml As String)
                       Dim file As String = Path.Combine(Path.GetTempPath(), "별표1.hwp")
                       IO.File.WriteAllText(file, xml)
                       Using edit As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                           edit.UtilHwp.Open(file, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.modeEditMode, False)
                           Return edit.UtilHwp.GetData()
                       End Using
                   End Function
        Dim table As LawEditor.Biz.Structure.AttachedTable = New LawEditor.Biz.Structure.AttachedTableCreator(New LawEditor.Biz.Structure.RevCoreData()).MakeLawAttached(
            data(StaffTableAsTable("40")), data(StaffTableAsTable("45")), "1", LawRevPartType.MainParts, True)

        For Each side In {({table.NowAttachedTable, "40"}), ({table.RevAttachedTable, "45"})}
            Dim parts As List(Of LawEditor.Biz.Structure.LawPart) = CType(side(0), LawEditor.Biz.Structure.AttachedTableDtl).LawParts
            Assert.Single(parts.OfType(Of LawEditor.Biz.Structure.LawTb))
            Assert.Equal({"직급", "정원", "임원", "4", "직원", CStr(side(1)), "합계", "44"}, parts.Where(Function(p) p.m_is_tbl_cont).Select(Function(p) p.m_ctxt_cont))
        Next
    End Sub

    ''' <summary>
    ''' 실행 on an edited 정원표 written as a table: the 신ㆍ구정원대비표 gives each changed row its 직급, old, new and 증감, and the
    ''' 개정문 a part sentence per changed number (the cells' text stays in its cell, and the cells are linked one to one).
    ''' </summary>
    <Fact>
    Public Sub RunOnAStaffTableWrittenAsATableAddsItsComparisonTable()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, StaffTableAsTable("40"))
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("40", "45")
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("44", "49")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim()
            Dim quoted = Function(text As String) ChrW(&H201C) & text & ChrW(&H201D)
            Assert.StartsWith("별표 1 직원의 정원란 중 " & quoted("40") & "을 " & quoted("45") & "로 하고, 같은 표 ", amendment)
            Assert.EndsWith(" 중 " & quoted("44") & "를 " & quoted("49") & "로 한다.", amendment)
            Dim lines As String() = Pane(main, LawWorkDetType.CompareTable).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
            Assert.Equal({"신ㆍ구정원대비표", "[별표 1] 공단 직원 정원표(제3조 관련)"}, lines.Take(2))
            Assert.Equal({"직원", "40", "45", "+5", "합계", "44", "49", "+5"}, lines.SkipWhile(Function(l) l <> "직원"))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after the 경비원 row of a 정원표 written as a table is deleted (the 개정 pane's 행 삭제) and its 합계 changed: the
    ''' 신ㆍ구정원대비표 does not mark the 합계 row, which stays in the amended table with its new number, ‹삭 제›.
    ''' </summary>
    <Fact>
    Public Sub ARowThatStaysInAStaffTableIsNotMarkedDeleted()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, StaffTableAsTable("40").Replace("<tr><tc><p><t>합계", "<tr><tc><p><t>경비원</t></p></tc><tc><p><t>5</t></p></tc></tr><tr><tc><p><t>합계").Replace(">44<", ">49<"))
            Tick(main)
            Dim amended As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = Pane(main, LawWorkDetType.ModifiedJoMun)
            amended.findText2("경비원")
            amended.DeleteRow()
            amended.ReplaceString("49", "44")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim lines As String() = Pane(main, LawWorkDetType.CompareTable).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Replace(" ", "")).ToArray()
            Assert.Contains("44", lines)
            Assert.DoesNotContain(Enumerable.Range(0, lines.Length - 1), Function(i) lines(i) = "44" AndAlso lines(i + 1) = "<삭제>")
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after a cell of a plain 별표 table (no 정원표) is emptied: the one sentence that deletes that cell, and no "별표 1을
    ''' 삭제한다." beside it.
    ''' </summary>
    <Fact>
    Public Sub AnEmptiedCellOfATableGivesItsOneSentence()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, StaffTableAsTable("40").Replace("정원표", "시설표"))
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("40", "")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal("별표 1 직원의 정원란을 삭제한다.", Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after one word of a two-word cell of a plain 별표 table is changed: the one sentence that changes that word in
    ''' that cell, no "신설한다"/"삭제한다" of the cell or its row (the changed cell is paired with its 현행 cell by place).
    ''' </summary>
    <Fact>
    Public Sub AChangedWordOfATableCellGivesItsOneSentence()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, StaffTableAsTable("40명 이내").Replace("정원표", "시설표"))
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("40명", "45명")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal("별표 1 직원의 정원란 중 " & ChrW(&H201C) & "40명" & ChrW(&H201D) & "을 " & ChrW(&H201C) & "45명" & ChrW(&H201D) & "으로 한다.",
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Trim())
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after 제3호 of a text 별표 is deleted and an unlike 제5호 added: "별표 1 제3호를 삭제한다." and "별표 1에 제5호를 다음과
    ''' 같이 신설한다.", each once, no move of the one to the other.
    ''' </summary>
    <Fact>
    Public Sub ADeletedItemBesideANewItemGivesTheirTwoSentences()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, PoolRules)
            Tick(main)
            Dim amended As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = Pane(main, LawWorkDetType.ModifiedJoMun)
            amended.findText2("3. 음식물을 반입하지 말 것")
            amended.DeleteCrLf(True)
            amended.ReplaceString("4. 다이빙을 하지 말 것", "4. 다이빙을 하지 말 것" & vbCrLf & "5. 안전요원의 지시에 따를 것")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Dim amendment As String = Pane(main, LawWorkDetType.RevisionCommand).GetText(False)
            Assert.Single(Regex.Matches(amendment, "별표 1 제3호를 삭제한다\."))
            Assert.Single(Regex.Matches(amendment, "별표 1에 제5호를 다음과 같이 신설한다\."))
            Assert.DoesNotContain("종전의", amendment)
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after two new 호 of a text 별표 in one edit (a 제2호의2 and a new last 제5호): each its own sentence with its own
    ''' text, not the later one's with the text of both and the 호 between.
    ''' </summary>
    <Fact>
    Public Sub TwoNewItemsGiveEachItsOwnSentenceAndText()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, PoolRules)
            Tick(main)
            Dim amended As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = Pane(main, LawWorkDetType.ModifiedJoMun)
            amended.ReplaceString("2. 샤워 후 입수할 것", "2. 샤워 후 입수할 것" & vbCrLf & "2의2. 물안경을 챙길 것")
            amended.ReplaceString("4. 다이빙을 하지 말 것", "4. 다이빙을 하지 말 것" & vbCrLf & "5. 안전요원의 지시에 따를 것")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Equal({"별표 1에 제2호의2를 다음과 같이 신설한다.", "2의2. 물안경을 챙길 것", "별표 1에 제5호를 다음과 같이 신설한다.", "5. 안전요원의 지시에 따를 것"},
                         Pane(main, LawWorkDetType.RevisionCommand).GetText(False).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()))
        End Using
    End Sub

    ''' <summary>
    ''' 실행 after 제2호 of a text 별표 is deleted, 제3호 changed and a 제5호 added: their sentences stand in the order of the 호,
    ''' as the body's do, the new 호's last.
    ''' </summary>
    <Fact>
    Public Sub TheSentencesOfDeletedChangedAndNewItemsStandInTheOrderOfTheItems()
        Using main As New ReviewPanelTests.HostMain()
            OpenDraftOnTheTableView(main, PoolRules)
            Tick(main)
            Dim amended As LawEditor.FrameWork.HwpControl.UtilHwpCtrl = Pane(main, LawWorkDetType.ModifiedJoMun)
            amended.findText2("2. 샤워 후 입수할 것")
            amended.DeleteCrLf(True)
            amended.ReplaceString("음식물을", "주류를")
            amended.ReplaceString("4. 다이빙을 하지 말 것", "4. 다이빙을 하지 말 것" & vbCrLf & "5. 안전요원의 지시에 따를 것")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)

            Assert.Matches("^\s*별표 1 제2호를 삭제한다\.\s+별표 1 제3호 중 \S음식물을\S을 \S주류를\S로 한다\.\s+별표 1에 제5호를 다음과 같이 신설한다\.",
                           Pane(main, LawWorkDetType.RevisionCommand).GetText(False))
        End Using
    End Sub

    ''' <summary>별표 및 별지서식 목록 교정 (전체 조문 정렬, Yes) keeps the edit made in 개정 of a 별표 already in the list.</summary>
    <Fact>
    Public Sub CorrectingTheListKeepsTheEditOfATable()
        Using main As New ReviewPanelTests.HostMain()
            Dim law As LawViewMainLawData = OpenDraftOnTheTableView(main)
            Tick(main)
            Pane(main, LawWorkDetType.ModifiedJoMun).ReplaceString("1천원", "2천원")
            main.workspaceEditorTab.SetEditorDataAllSave()
            Answering(Sub() main.MenuProcess(LawMenuEventType.reorderAttaches), Function(form) Press(form, "Yes"), Function(form) Press(form, "OK"))
            Assert.Contains("1. 등록 수수료: 2천원", LawEditor.FrameWork.HwpControl.UtilHwpCtrl.getHwpText(law.LawViewLawSubUtil(LawViewType.AT).GetLawDataList()(0).LawViewHwpData(LawWorkDetType.ModifiedJoMun).HwpData))
        End Using
    End Sub

End Class
