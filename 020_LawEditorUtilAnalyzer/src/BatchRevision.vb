' Runs the batch steps that build the revision text and the new/old comparison table, overriding
' the ProcessManager steps. StructCreate parses the revision instruction data into original and
' modified HWP views and into the work data's part lists. StructDataDiff runs the revision
' analyzer and builds the comparison table into the shared sTotalNewOrgTable field.
' StructDataPrint copies that text into every workspace view and into the batch output. Each step
' reads what the previous one stored, so they must run in that order.
Option Strict On
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com.BookMarkMappingTable
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Resource
Public Class BatchRevision
    Inherits ProcessManager

    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' Holds the comparison table text; it is Nothing until StructDataDiff passes it to
    ''' makesCompareTableDocs and replaces it with the return value, and StructDataPrint reads it.
    ''' </summary>
    Private sTotalNewOrgTable As String

    ''' <summary>
    ''' 改正文・新旧対照表作成処理のDataEtcProcess 
    ''' </summary>
    Friend Overrides Sub DataEtcProcess()
        'バッチでは何もしない
    End Sub

    ''' <summary>
    ''' 改正文・新旧対照表作成処理のStructCreate 
    ''' </summary>
    Friend Overrides Sub StructCreate()
        '改正指示データをパースする
        Dim par As New KlawDocParser(Me.AzDataBatch.revCoreData, LawWorkDetType.ORIGINALMODE, LawViewType.LAW_HONBUN, OutDocumentType.CTXT_REVISEDCOMPARE_HEAD, 0, 100)
        par.parseDocument(Me.AzDataBatch.HwpRevHwpData, True)

        '解析結果をビューに戻す
        Me.AzDataBatch.ViewMainLawData.LawViewLawSubUtil(LawViewType.LAW_HONBUN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINALMODE).HwpData = par.m_style_hwpd_ori
        Me.AzDataBatch.ViewMainLawData.LawViewLawSubUtil(LawViewType.LAW_HONBUN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.MODIFIEDMODE).HwpData = par.m_style_hwpd_mod

        '項番号再付番のコメントもどきリストが無ければ以下で足す．
        If Me.AzDataBatch.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then
            Me.AzDataBatch.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
            Me.AzDataBatch.revCoreData.m_body_ctxt_data.OriginalPart.LawTitle = IndexParser.NEW_CTXT_ITEM(Me.AzDataBatch.revCoreData.m_doc_name, Nothing, Nothing, 0)
        End If
        If Me.AzDataBatch.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
            Me.AzDataBatch.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts
            Me.AzDataBatch.revCoreData.m_body_ctxt_data.ModifiedPart.LawTitle = IndexParser.NEW_CTXT_ITEM(Me.AzDataBatch.revCoreData.m_doc_name, Nothing, Nothing, 0)
        End If

        '解析結果をワークに戻す
        Me.AzDataBatch.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = par.m_law_list
        ' The modified part gets the result of LawPart.copyPartList on the parsed list rather than
        ' the same list object the original part holds.
        Me.AzDataBatch.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = LawPart.copyPartList(par.m_law_list)

        '旧施行期日以降細分化解析結果をビューからワークに戻す
        Dim parConst As DocumentParser
        ' A second parser is fetched for the HOKA_COMMNET work type and fills objects from the
        ' separate constant HWP data.
        parConst = Me.AzDataBatch.revCoreData.getDocumentParser(LawWorkDetType.HOKA_COMMNET, LawViewType.LAW_HONBUN, True)
        parConst.toObject(Me.AzDataBatch.HwpRevContHwpData, False, False)

        'ここで項目番号をhwp内再付番するモードの場合は、人工的に作る．
        JoMunListCreate(AzDataBatch)

    End Sub

    ''' <summary>
    ''' 改正文・新旧対照表作成処理のStructDataDiff 
    ''' </summary>
    Friend Overrides Sub StructDataDiff()

        'ワーク上で上下反映する．
        Dim analyzer As New RevisionAnalyzer
        Dim hwpd As LawViewMainLawDataSub
        hwpd = Me.AzDataBatch.ViewMainLawData.LawViewLawSubUtil(LawViewType.LAW_HONBUN, Nothing).GetLawData("")
        With AzDataBatch
            ' The analyzer applies the revision commands to the work data, which the table builder
            ' below reads.
            Call analyzer.analyzeCommand(.revCoreData, LawWorkDetType.HOKA_COMMNET, True, Nothing)
        End With


        '---------- 改正文・新旧対照表を作成する
        AzDataBatch.revCoreData.m_rev_type = LawRevType.SHINKYUU_TAISHOU_HYOU

        ' The revision type set just above is on revCoreData before the table builder receives it.
        Dim table As New HwpRevisedCompareTable
        ' The previous table text and the compare, original and modified HWP data go in, and the
        ' returned text overwrites the field.
        sTotalNewOrgTable = table.makesCompareTableDocs(AzDataBatch.revCoreData, True _
                                                                                         , sTotalNewOrgTable _
                                                                                         , hwpd.LawViewHwpData(LawWorkDetType.COMPAREMODE).HwpData _
                                                                                         , hwpd.LawViewHwpData(LawWorkDetType.ORIGINALMODE).HwpData _
                                                                                         , hwpd.LawViewHwpData(LawWorkDetType.MODIFIEDMODE).HwpData)

    End Sub

    ''' <summary>
    ''' 改正文・新旧対照表作成処理のStructDataPrint 
    ''' </summary>
    Friend Overrides Sub StructDataPrint()

        Dim temp As LawViewMainLawData

        For Each temp In AzDataBatch.workspaceDataList.LawViewMainDataListTabeob

            'LawViewMainLawDataSubクラスがなかったときの処理
            If temp.LawViewLawSubUtil(LawViewType.LAW_HONBUN, Nothing).GetLawData("") Is Nothing Then
                ' Entries with no main-text data are skipped, and their views are left unchanged.
                Continue For
            End If

            ' Every remaining entry receives the same complete table text.
            temp.LawViewLawSubUtil(LawViewType.LAW_HONBUN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.COMPAREMODE).HwpData = sTotalNewOrgTable


        Next

        ' The batch output is set even when the loop skipped every entry.
        AzDataBatch.HwpNewOrgHwpData = sTotalNewOrgTable

    End Sub

End Class
