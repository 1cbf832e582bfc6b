Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Partial Public Class uSubJoCheckNumber

    ''' <summary>
    ''' Runs the ticked number checks: the order of the article, paragraph and item numbers of the
    ''' body and of the 부칙, then the recognition of the article numbers in the text.
    ''' </summary>
    Private Sub checkNumber()
        Dim procCurrentStep As Integer = 0
        For Each viewType As LawViewType In New LawViewType() {LawViewType.Law, LawViewType.AD}
            If Not If(viewType = LawViewType.Law, cb_checkBody, cb_checkAD).Checked Then Continue For
            procCurrentStep += 1
            LoadingHelper.LoadingMessageFirst(String.Format("[{0}/{1} 단계]번호 순서를 검사하고 있습니다.", procCurrentStep, procTotalStep))
            Dim core As New RevCoreData()
            core.m_rev_type = workspaceDataList.LawViewMainLawDataList.LawRevType
            Dim hwpData As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Current).HwpData
            core.getDocumentParser(LawWorkDetType.Current, viewType, True).toObject(hwpData, False, True)
            Dim detector As New ErrorDetector()
            detector.detect(core, workspaceDataList.LawViewMainLawDataList, False, LawWorkDetType.Current, False)
            errorList_IndexOrder.AddRange(detector.errorDataList)
        Next
        If cb_checkJoContext.Checked Then fnCheckJoContext(procCurrentStep + 1)
    End Sub

    ''' <summary>Shows the results in the grid: number order, blanks, then article-number recognition.</summary>
    Private Sub updateAllErrorList()
        addErrorList(errorList_IndexOrder)
        addErrorList(errorList_blank, False)
        addErrorList(errorList_joContext, False)
    End Sub

End Class
