''' <summary>
''' 법령검색's title search for 자치법규: the government chosen lists its departments as 소속기관, and a search with
''' one of them finds that government's ordinances.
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

End Class
