' Compares a current and a revised document held in AnalyzerData through the ProcessManager steps.
' The constructor marks the shared core data as a document diff, structure creation builds the
' attached-table pair, the diff step analyzes that core data, and printing recolors both documents
' from its revision group list.
Imports LawEditor.Biz.Diff

Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Partial Public Class DocumentsComapre : Inherits ProcessManager

    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)

        AzData.revCoreData.m_is_doc_diff = True
        AzData.viewType = LawViewType.DocCompare
    End Sub

    '분석전 구조체 생성 
    Friend Overrides Sub StructCreate()

        Dim attTableCreator As AttachedTableCreator

        attTableCreator = New AttachedTableCreator(AzData.revCoreData)

        ' Each body part is created only when missing, so the analyzer later gets non-null
        ' original and modified containers.
        If AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
        If AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts

        Dim workby_tbl As New AttachedTable
        ' The current document is built with True and the revised one with False, and the pair is
        ' stored as one entry of the table list.
        workby_tbl.NowAttachedTable = attTableCreator.MakeLawAttachedDtl(AzData.HwpCurHwpData, LawRevPartType.BYLA, True)
        workby_tbl.RevAttachedTable = attTableCreator.MakeLawAttachedDtl(AzData.HwpRevHwpData, LawRevPartType.BYLA, False)
        AzData.revCoreData.m_byla_tbl_list.Add(workby_tbl)
    End Sub

    ' 데이터 변경
    Friend Overrides Sub StructDataDiff()

        Dim sTitle As String = "문서비교"
        sTitle = sTitle & FrameWork.Com.UtilString.getPostPosition(sTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR)

        LoadingHelper.ProgressBarPerformStepFirst(String.Format("현행 및 개정{0} 분석하여 개정정보를 분석하고 있습니다.", sTitle))

        Dim reAnal As New RevisionAnalyzer
        reAnal.analyzeDiff(AzData.revCoreData)

        ' The progress bar jumps to 95 only when bFirstShow equals -1.
        If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(95, "")
    End Sub

    '데이터 출력
    Friend Overrides Sub StructDataPrint()
        ' Both copies are colored from the same group list: the current one as type O, the revised
        ' one as type M.
        AzData.HwpCurHwpData = AttachedTableColoring.CurRevColoring(AzData.HwpCurHwpData, AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list, LawWorkDetType.O, AzData.viewType)
        AzData.HwpRevHwpData = AttachedTableColoring.CurRevColoring(AzData.HwpRevHwpData, AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list, LawWorkDetType.M, AzData.viewType)
    End Sub

    '기타 데이터
    Friend Overrides Sub DataEtcProcess()
        DataEtc()
    End Sub
End Class
