Imports LawEditor.Biz.Structure.View

''' <summary>
''' 분석's dialog lists the seven revision kinds a gazette's title can give, each by its name in the name table, and opens
''' on the kind 분석 found.
''' </summary>
Public Class PGRevisionKindTests

    <Fact>
    Public Sub TheAnalysisDialogNamesEachRevisionKindAndOpensOnTheOneFound()
        Dim list As New LawViewMainList With {.LawMainDataType = LawMainDataWorkType.PG}
        list.LawViewMainLawDataList.LawRevType = LawRevType.WHOLE_REV
        Using main As New ReviewPanelTests.HostMain(), info As New frmPGAnalyzeResultPop(main, list, True)
            info.Show()
            Dim kinds As DevExpress.XtraEditors.RadioGroup = CType(info.uSubAncInfo.Controls.Find("rd_RRevType", True).Single(), DevExpress.XtraEditors.RadioGroup)
            Assert.Equal({"전부개정", "일괄개정", "일괄폐지", "일부개정", "폐지", "제정", "(폐지)제정"}, kinds.Properties.Items.Select(Function(i) i.Description))
            Assert.Equal(LawRevType.ALLREVISION, CType(kinds.EditValue, LawRevType))
        End Using
    End Sub
End Class
