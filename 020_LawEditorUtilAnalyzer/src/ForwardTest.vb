' Re-analyses the revision commands in the RevContLaw document and compares them with the commands
' already held in AzData.revCoreData. A new RevCoreData gets a shallow copy of the shared body
' context, parses the document's test data and extracts its commands. compareCommand then compares
' the old and new group lists and returns CommandDiffResult entries. Results other than
' NotModified whose original text is not blank become numbered error rows in the ItemDiff list,
' after that list's earlier error rows are cleared. Bundle revision then runs over the
' ItemDiffNoDelList table, and ErrorProcess shades the ItemDiff rows in the RevContLaw document.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Public Class ForwardTest
    Inherits TestManager


    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.AzData = AzData
    End Sub

    Friend Overrides Sub AzTestProcess()
        Dim revAnalyzer As New RevisionAnalyzer
        Dim bundleRevUtil As LawBundleRevisionUtil
        Dim ItemDt As DataTable
        Dim commandDiffReslt As List(Of CommandDiffResult)

        '分析オプションによって表示するデータが変わる
        'まず、現行法令の基本構造を作成する
        Dim curRevCoreData As New RevCoreData(AzData.workspaceDataList)
        AnalyzerData.SetLawRootMainList(curRevCoreData, AzData.workspaceDataList.LawViewMainLawDataList, _
                                                                AzData.viewType, AzData.m_subw_type)
        Dim ViewMainLawData As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil().GetLawData()
        Dim curHtmlData As String = ViewMainLawData.LawViewHwpData(LawWorkDetType.RevContLaw).HwpDataTest


        With AzData.revCoreData
            ' The shallow copy lets the parse and command analysis below set fields on the new
            ' body context while AzData.revCoreData keeps its own m_rev_grp_list, which is the
            ' first list in the comparison.
            curRevCoreData.m_body_ctxt_data = .m_body_ctxt_data.ShallowCopy
        End With

        curRevCoreData.getDocumentParser(LawWorkDetType.RevContLaw, LawViewType.MainLawView, True).toObject(curHtmlData, False, True)

        revAnalyzer.analyzeCommand(curRevCoreData, LawWorkDetType.RevContLaw, False)

        ' The old group list comes first and the newly analysed list second.
        commandDiffReslt = revAnalyzer.compareCommand(curRevCoreData, _
                           AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list, _
                           curRevCoreData.m_body_ctxt_data.m_rev_grp_list)

        AzData.ViewMainLawData.LawViewLawDataList.DeleteAllErrorRowList(LawViewDataListType.ItemDiff, ErrorType.오류)

        If commandDiffReslt IsNot Nothing AndAlso commandDiffReslt.Count > 0 Then
            Dim i As Integer = 1
            For Each result As CommandDiffResult In commandDiffReslt
                If result.m_revl_rev_type = CommandRevisionType.NotModified Then Continue For
                Dim _strDetail As String = ""
                Dim errDesc As String = ""
                Dim isAddRow As Boolean = True
                ' The description is reset so that a result which adds no row carries no text from
                ' an earlier run.
                result.m_revl_diff_desc = ""

                ' The length is converted to Boolean, so any non-blank original text enters this
                ' block; results whose original text is blank add no row and keep an empty
                ' description.
                If result.m_ori_revl_part.m_rev_indi.Trim.Length Then
                    Select Case result.m_revl_rev_type

                        Case CommandRevisionType.Add
                            _strDetail = "공포문서 내용이 제대로 반영되었는지 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "개정문 분석오류"
                            ' An Add whose modified text is blank adds no row and takes no
                            ' sequence number.
                            If result.m_mod_revl_part.m_rev_indi.Trim.Length = 0 Then
                                isAddRow = False
                            End If
                        Case CommandRevisionType.Delete
                            _strDetail = "공포문서 내용이 제대로 반영되었는지 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "개정문 분석오류"
                            If result.m_ori_revl_part.m_rev_indi.Trim.Length = 0 Then
                                isAddRow = False
                            End If
                        ' Move is the only type with its own message and error title; all other
                        ' types are reported as command analysis errors.
                        Case CommandRevisionType.Move
                            _strDetail = "이동하려는 대상을 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "조문이동 오류"
                        Case CommandRevisionType.Modify
                            _strDetail = "작성된 개정문 및 공포문서를 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "개정문 분석오류"
                        Case CommandRevisionType.Move_And_Modify
                            _strDetail = "작성된 개정문 및 공포문서를 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "개정문 분석오류"
                        Case CommandRevisionType.NothingWord
                            _strDetail = "작성된 개정문 및 공포문서를 확인하세요. - " & result.m_ori_revl_part.m_rev_indi
                            errDesc = "개정문 분석오류"
                    End Select

                    result.m_revl_diff_desc = " 오류 개정문 : " & result.m_ori_revl_part.m_rev_indi


                    ' Blank parts and texts are filled with empty values before the row is built.
                    If isAddRow Then

                        If result.m_mod_revl_part Is Nothing Then result.m_mod_revl_part = New RevCommandPart
                        If result.m_ori_revl_part Is Nothing Then result.m_ori_revl_part = New RevCommandPart
                        If result.m_ori_revl_part.m_rev_indi Is Nothing Then result.m_ori_revl_part.m_rev_indi = ""
                        If result.m_mod_revl_part.m_rev_indi Is Nothing Then result.m_mod_revl_part.m_rev_indi = ""

                        ' removeMark with -1 is applied to the detail, the description and the
                        ' original text before they are stored, and the row points at the original
                        ' part's paragraph.
                        AzData.ViewMainLawData.LawViewLawDataList.AddRowItemDiffCommandDiffList(i, result.m_item_desc, errDesc, _
                             RevMarkerUtils.removeMark(_strDetail, -1), RevMarkerUtils.removeMark(result.m_revl_diff_desc, -1), result.m_ori_revl_part.m_pos_para, LawWorkDetType.RevContLaw, _
                             RevMarkerUtils.removeMark(result.m_ori_revl_part.m_rev_indi, -1))

                        UtilLog.DateLog(Space(3) & "- " & _strDetail)
                        ' The counter advances only for rows that were added, so the numbers have
                        ' no gaps.
                        i += 1
                    End If

                End If
            Next
        End If

        ' This runs after the error rows are added and works on the ItemDiffNoDelList table of the
        ' same list.
        bundleRevUtil = New LawBundleRevisionUtil(AzData.workspaceDataList)
        ItemDt = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.ItemDiffNoDelList)
        bundleRevUtil.BundleRevision(ItemDt)

    End Sub


    Friend Overrides Sub ErrorProcess()

        Dim ErrDt As DataTable
        Dim errCnt As Integer = 0

        'HwpをError表示する
        ErrDt = AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ItemDiff)


        ' ItemDiff rows are shaded in the RevContLaw document, and the result replaces
        ' HwpRevContHwpData, which AzTestExec writes back.
        AzData.HwpRevContHwpData = AnalyzerComUtil.LawErrorShadeColor(AzData.HwpRevContHwpData, ErrDt)

    End Sub


End Class
