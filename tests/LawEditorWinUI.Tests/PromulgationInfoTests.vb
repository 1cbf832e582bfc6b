Imports LawEditor.Biz.Structure.View

''' <summary>
''' 수정 (the promulgation info of a PG draft): its law list shows the effective dates that 분석 recorded.
''' </summary>
Public Class PromulgationInfoTests

    <Fact>
    Public Sub TheLawListShowsTheEffectiveDatesTheAnalysisRecorded()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawName = "도서관이용자보호법"
        list.LawViewMainLawDataList.LawViewLawDataList.AddRowLawPGEFDate("기본", "20261215", "Y", "ANC", "", "")
        Using main As New ReviewPanelTests.HostMain(), info As New frmPGAnalyzeResultPop(main, list, False)
            info.Show()
            Dim grid As Object = info.uSubAncList.GetType().GetProperty("grd_ancList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(info.uSubAncList)
            Dim rows As DataTable = CType(CType(grid, DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("기본시행일", rows.Rows(0)("Val2"))
            Assert.Equal("도서관이용자보호법", rows.Rows(0)("Val3"))
        End Using
    End Sub

End Class
