''' <summary>
''' 법령검색's title search (법령 tab) for 자치법규: the government chosen lists its departments as 소속기관, and a search with
''' one of them finds that government's ordinances; 저장(*.hwpx) of a law found.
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

End Class
