''' <summary>
''' 법령검색's title search (법령 tab) for 자치법규: the government chosen lists its departments as 소속기관, and a search with
''' one of them finds that government's ordinances; 저장(*.hwpx) of a law found; 조문패턴 검색's 목록 저장; 부칙 검색's text of a row.
''' </summary>
Public Class OrdinanceSearchTests

    <Fact>
    Public Sub AGovernmentsDepartmentFindsItsOrdinances()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain()
            main.updateCentralOrgList("", LawTopType.법률Val)
            Dim search As New uTitleSearchNSave(main)
            main.Controls.Add(search)
            main.Show()
            Dim combo = Function(name As String) CType(search.Controls.Find(name, True).Single(), DevExpress.XtraEditors.ComboBoxEdit)
            combo("cb_LawType").SelectedIndex = 2
            combo("cb_LawSubType").SelectedItem = combo("cb_LawSubType").Properties.Items.Cast(Of ComboBoxData).Single(Function(i) i.Text = "서울특별시")
            Assert.Equal({"서울특별시", "문화정책과"}, combo("cb_orgcd").Properties.Items.Cast(Of ComboBoxData).Select(Function(i) i.Text))

            combo("cb_orgcd").SelectedIndex = 1
            search.Controls.Find("txt_search", True).Single().Text = "도서관"
            CType(search.Controls.Find("bt_search", True).Single(), Button).PerformClick()
            Dim found As DataTable = CType(CType(search.Controls.Find("gd_lawList", True).Single(), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Equal({"서울특별시 작은도서관 지원 조례"}, found.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(1))))
        End Using
    End Sub

    ''' <summary>저장(*.hwpx) with 별표 and 별지서식 ticked of 도서관이용자보호법 시행령 saves its 별표 1 after the title.</summary>
    <Fact>
    Public Sub SavingALawWithItsAttachmentsWritesThem()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), search As New uTitleSearchNSave(main)
            main.Controls.Add(search)
            main.Show()
            search.Controls.Find("txt_search", True).Single().Text = "도서관이용자보호법 시행령"
            CType(search.Controls.Find("bt_search", True).Single(), Button).PerformClick()
            Dim found As DataTable = CType(CType(search.Controls.Find("gd_lawList", True).Single(), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Dim law As DataRow = found.Rows(0)
            ' HwpSave's call for the focused row, into the folder its dialog would give.
            GetType(uTitleSearchNSave).GetField("m_file_path", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(search, folder & "\")
            GetType(uTitleSearchNSave).GetMethod("LawWriteFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(search,
                {1, 1, law("filePath"), law("lsId"), law("lsiSeq"), law("lawTitle"), law("EF_YD"), law(13), False, False, True, True, "saved", law("ANC_INFO")})

            Using saved As New LEHwpEdit
                saved.UtilHwp.Open(Path.Combine(folder, "saved.hwpx"), UtilHwpCtrl.OpenModeType.READ_ONLY, False)
                Assert.Matches("^도서관이용자보호법 시행령\r\n(.|\r\n)*이용자 정보의 종류별 보관 기간\(제2조제2항 관련\)\r\n1\. 대출 기록: 3년", saved.UtilHwp.GetText(False))
            End Using
        End Using
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' 조문패턴 검색's 목록 저장(*.xls) writes each law found with the 법령종류, 제개정구분, 공포번호 and dates of its 공포정보.
    ''' </summary>
    <Fact>
    Public Sub ArticlePatternSearchListSavesTheLawsPromulgation()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), search As New uContentsDetailSearch(main)
            main.Controls.Add(search)
            main.Show()
            search.Controls.Find("txt_searchText_lawName", True).Single().Text = "공공데이터활용촉진법"
            search.Controls.Find("txt_searchText_contents", True).Single().Text = "이용자 정보"
            CType(search.Controls.Find("bt_searchDetail", True).Single(), Button).PerformClick()
            AttachedTableTests.Answering(Sub() CType(search.Controls.Find("btn_saveExcel", True).Single(), Button).PerformClick(),
                                         Function(form)
                                             If form.Text <> "Save As" Then Return False
                                             AttachedTableTests.AllControls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                             Return AttachedTableTests.Press(form, "Save")
                                         End Function)
        End Using
        Dim cells = Regex.Matches(Net.WebUtility.HtmlDecode(IO.File.ReadAllText(file).Replace("=" & vbCrLf, "").Replace("=3D", "=")), "<td[^>]*>([^<]*)</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"공공데이터활용촉진법", "법률", "제정", "제18010호", "'2021-4-20", "'2021-10-21", "본문"}, cells.Skip(11).Take(7))
        IO.File.Delete(file)
    End Sub

    ''' <summary>The search panel, shown in main, searched for the contents in the law named; gives the panel's search.</summary>
    Private Shared Function Searched(ByVal main As Form, ByVal panel As UserControl, ByVal lawName As String, ByVal contents As String) As uContentsDetailSearch
        main.Controls.Add(panel)
        main.Show()
        panel.Controls.Find("txt_searchText_lawName", True).Single().Text = lawName
        panel.Controls.Find("txt_searchText_contents", True).Single().Text = contents
        CType(panel.Controls.Find("bt_searchDetail", True).Single(), Button).PerformClick()
        Return CType(panel.GetType().GetField("detail_search", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(panel), uContentsDetailSearch)
    End Function

    ''' <summary>부칙 검색's text of a 부칙 found (its double-click and 저장) gives the 부칙's heading once, then its articles.</summary>
    <Fact>
    Public Sub AddendumSearchWritesTheAddendumUnderItsHeadingOnce()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), search As New uADDetailSearch(main), found As New LEHwpEdit
            Searched(main, search, "어촌체험마을법", "동의").updateHwpContentsSelectedRow(0, found, "", "", False)

            Dim text As String = found.UtilHwp.GetText(False)
            Assert.Equal(1, Regex.Matches(text, "부칙 <제18201호, 2021\. 6\. 8\.>").Count)
            Assert.Contains("제2조(동의에 관한 경과조치) 이 법 시행 전에", text)
        End Using
    End Sub

    ''' <summary>개정이유 및 주요내용 검색 with its boxes as they open (주요내용 ticked) names 주요내용 as the 검색범위 of its 한글 저장.</summary>
    <Fact>
    Public Sub TheReasonSearchDocumentNamesTheScopeSearched()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), search As New uReasonDetailSearch(main), found As New LEHwpEdit
            ' 한글 저장's call for every row found.
            GetType(uContentsDetailSearch).GetMethod("getSearchResultOnHwp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(
                Searched(main, search, "공공데이터활용촉진법", "데이터"), {found, "", New List(Of Integer), ""})

            Assert.Contains(" ⊙ 검색범위 : 주요내용" & vbCrLf, found.UtilHwp.GetText(False))
        End Using
    End Sub

    ''' <summary>조문 검색's 특수문자 picker, opened for a search box that holds a year, puts the bracket clicked after it.</summary>
    <Fact>
    Public Sub TheSymbolPickerPutsItsBracketInASearchBoxHoldingAYear()
        Using server As New StandInServer, main As New ReviewPanelTests.HostMain(), search As New uContentsDetailSearch(main)
            main.Controls.Add(search)
            main.Show()
            Dim box = CType(search.Controls.Find("txt_searchText_contents", True).Single(), DevExpress.XtraEditors.TextEdit)
            box.Text = "2023"
            box.SelectionStart = 4
            GetType(uContentsDetailSearch).GetMethod("txt_lawName_Enter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(search, {box, EventArgs.Empty})
            CType(search.Controls.Find("btn_specialChar", True).Single(), Button).PerformClick()
            Using picker As Form = Application.OpenForms.OfType(Of frmSpecialChr)().Single()
                picker.Controls.Find("btnChr", True).Cast(Of Button)().Single(Function(b) b.Text = "「").PerformClick()
            End Using
            Assert.Equal("2023「", box.Text)
        End Using
    End Sub

End Class
