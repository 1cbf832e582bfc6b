' Checks the revised document against the analysed revision data. It builds a new RevCoreData,
' shares the existing body context with it, parses the revised document's test data and runs a
' diff analysis. Each law part left in the resulting revision groups becomes one numbered row in
' the ItemDiff list, after that list's earlier error rows are cleared. ErrorProcess then shades
' those rows in the revised document, so AzTestProcess has to run first, as AzTestExec makes it
' do.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff

Public Class BackwardTest
    Inherits TestManager


    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.AzData = AzData
    End Sub

    Friend Overrides Sub AzTestProcess()

        Dim revAnalyzer As New RevisionAnalyzer

        '分析オプションによって表示するデータが変わる
        'まず、現行法令の基本構造を作成する
        Dim testRevCoreData As New RevCoreData(AzData.workspaceDataList)

        AnalyzerData.SetLawRootMainList(testRevCoreData, AzData.workspaceDataList.LawViewMainLawDataList, _
                                        AzData.viewType, AzData.m_subw_type)

        Dim ViewMainLawData As LawViewMainLawDataSub = _
                        AzData.ViewMainLawData.LawViewLawSubUtil().GetLawData()

        Dim htmlData As String = ViewMainLawData.LawViewHwpData(LawWorkDetType.RevLaw).HwpDataTest

        With AzData.revCoreData
            Dim bpc As bodyPartContexts = .m_body_ctxt_data.OriginalPart
            ' The connections of the original part's law list are copied before the body context
            ' is handed to the test data.
            DiffUtils.copyLawConnection(bpc.PartLawList)

            ' The body context is assigned directly here, whereas ForwardTest assigns a
            ' ShallowCopy.
            testRevCoreData.m_body_ctxt_data = .m_body_ctxt_data
        End With

        ' The RevLaw test data is parsed with the CurLaw parser type.
        testRevCoreData.getDocumentParser(LawWorkDetType.CurLaw, LawViewType.MainLawView, True).toObject(htmlData, False, False)

        revAnalyzer.analyzeDiff(testRevCoreData)

        AzData.ViewMainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.ItemDiff, ErrorType.오류)

        If testRevCoreData.m_revl_grp_list IsNot Nothing AndAlso testRevCoreData.m_revl_grp_list.Count > 0 Then
            ' Numbering starts at 1 and runs across all groups and parts, so every row added gets
            ' its own sequence number.
            Dim i As Integer = 1
            For Each grp As RevCommandGroup In testRevCoreData.m_revl_grp_list
                For Each ind As RevCommandPart In grp.m_revl_indi_list
                    For Each orgPart As LawPart In ind.m_revv_law_list
                        Dim _strDetail As String = "공포문서 내용이 제대로 반영되었는지 확인하세요. - " & orgPart.m_ctxt_cont
                        Dim strItemDesc As String = IndexParser.getFullIndexDesc(orgPart, False)

                        ' The part's full index description serves as the item and appears in the
                        ' title, and its text is passed both as the value and as the last
                        ' argument.
                        AzData.ViewMainLawData.LawViewLawDataList.AddRowItemDiffCommandDiffList( _
                                    i, strItemDesc, "본문작성 오류 (" & strItemDesc & ")", _
                                    _strDetail, orgPart.m_ctxt_cont, orgPart.m_pos_para, LawWorkDetType.RevLaw, orgPart.m_ctxt_cont)

                        UtilLog.DateLog(Space(3) & "- " & _strDetail)
                        i += 1
                    Next
                Next
            Next
        End If

    End Sub


    Friend Overrides Sub ErrorProcess()

        Dim ErrDt As DataTable
        Dim errCnt As Integer = 0

        'HwpをError表示する
        ErrDt = AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ItemDiff)

        ' ItemDiff rows are shaded in the revised document, and the result replaces HwpRevHwpData,
        ' which AzTestExec then writes back to the view.
        AzData.HwpRevHwpData = AnalyzerComUtil.LawErrorShadeColor(AzData.HwpRevHwpData, ErrDt)

    End Sub


End Class
