' Builds the analysis-view (AD) Hwp data for a law revision as one stage of the ForwardManager
' processing, with every step reading and writing the shared AnalyzerData passed to the
' constructor. StructCreateRev parses the current and revised Hwp text into the revision core
' data, and StructCreateRevEtc does nothing. StructDataPrintRev then turns that parsed structure
' into body Hwp for the AD view and builds the revision-content Hwp. StructDataPrintRevEtc edits
' the Base view's supplementary Hwp: it removes the fixed-wording block, inserts fresh revision
' content and writes the result back. In every step a thread abort or interruption ends the step
' silently, while any other exception goes to the caller.
Option Strict On

Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Diff

''' <summary>
''' 解析ＤＢ作成クラス
''' </summary>
''' <remarks>
''' 解析ＤＢ作成クラス<BR></BR>
''' </remarks>
Public Class ADProcess
    Inherits ForwardManager

    Sub New(ByVal AzData As AnalyzerData)
        ' The base class keeps AzData, which is the state all the overridden steps below share.
        MyBase.new(AzData)
    End Sub

#Region "StructCreate Rev"

#Region " Rev "

    ''' <summary>
    ''' 新旧構造用Hwpデータの作成
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructCreateRev()

        Try

            ' Emptying the group list first means a repeated run does not add groups on top of
            ' those from an earlier parse; a list that is Nothing is left alone.
            If AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list IsNot Nothing Then
                AzData.revCoreData.m_body_ctxt_data.m_rev_grp_list.Clear()
            End If

            ' 新旧構造本体
            Dim work_type As LawWorkDetType = LawWorkDetType.VersionOrg
            Dim work_parse_ori As DocumentParser
            work_parse_ori = CType(AzData.revCoreData.getDocumentParser(work_type, LawViewType.AD, True), DocumentParser)
            ' The original-version parser receives the current Hwp as both inputs, while the
            ' new-version parser below pairs the current Hwp with the revised Hwp.
            work_parse_ori.toObject(AzData.HwpCurHwpData, AzData.HwpCurHwpData)

            work_type = LawWorkDetType.VersionNew
            Dim work_parse_new As DocumentParser
            work_parse_new = CType(AzData.revCoreData.getDocumentParser(work_type, LawViewType.AD, True), DocumentParser)
            work_parse_new.toObject(AzData.HwpCurHwpData, AzData.HwpRevHwpData)

        Catch ex As Threading.ThreadAbortException
        Catch exIn As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region " RevEtc "
    ''' <summary>
    ''' 補足情報構造用Hwpデータの作成
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructCreateRevEtc()
    End Sub
#End Region

#End Region

#Region "StructDataPrint Rev"

#Region " Rev "
    ''' <summary>
    ''' 改正情報を対象データの編集
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataPrintRev()

        Try

            Dim work_law_data As View.LawViewMainLawDataSub = Nothing
            Dim adcreate_util As ADCreateUtil = Nothing
            Dim work_type As LawWorkDetType

            work_type = LawWorkDetType.VersionNew
            work_law_data = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.AD).GetLawData()
            adcreate_util = New ADCreateUtil(AzData.revCoreData.workspaceDataList.LawViewMainLawDataList) '非表示の文字列を変換
            ' 更新法令条文の本体抽出
            Dim TmpUrlNewHwpData As String
            work_type = LawWorkDetType.VersionNew
            ' This reads the AD view's new-version Hwp before it is replaced with the structured
            ' body; moving it after that assignment would feed the rebuilt text into the revision
            ' content.
            TmpUrlNewHwpData = adcreate_util.getNewADHwpData(work_law_data.LawViewHwpData(work_type).HwpData)

            ' 本体改正情報の分　Hwpデータ作成
            Dim ColumsRevisedHwp As New HwpRevisedCommand
            ' The previous HwpRevContHwpData is passed in and then replaced by the returned value.
            AzData.HwpRevContHwpData = CStr(ColumsRevisedHwp.getRevContDetailHwp(AzData.revCoreData, AzData.HwpRevContHwpData, AzData.viewType, TmpUrlNewHwpData))

            ' 構造情報をセットする
            work_type = LawWorkDetType.VersionOrg
            ' Each version's AD Hwp is rebuilt from its own source: the original from the current
            ' Hwp and the new one from the revised Hwp.
            work_law_data.LawViewHwpData(work_type).HwpData = CType(LawUtil.getADBomunHwp(AzData.revCoreData, work_type, AzData.HwpCurHwpData), String)
            work_type = LawWorkDetType.VersionNew
            work_law_data.LawViewHwpData(work_type).HwpData = CType(LawUtil.getADBomunHwp(AzData.revCoreData, work_type, AzData.HwpRevHwpData), String)

            '旧法令へのポインタを探す
            work_type = LawWorkDetType.ListOrgHonbun
            ' The Base view's original-body listing is fetched, with the existing HwpNewOrgHwpData
            ' passed in, and the result is stored back into the same field.
            AzData.HwpNewOrgHwpData = AzData.revCoreData.m_revc_help.getHwp(work_type, LawViewType.Base, False, AzData.HwpNewOrgHwpData)
        Catch ex As Threading.ThreadAbortException
        Catch exIn As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " RevEtc "

    ''' <summary>
    ''' 補足情報の編集
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataPrintRevEtc()
        ' Declared outside Try so that Finally can dispose it on success and on a rethrow.
        Dim RevEtcHwpEdit As LEHwpEdit = Nothing 'Hwpエディット

        Try

            Dim work_law_data As View.LawViewMainLawDataSub = Nothing
            Dim ColumsRevisedHwp As HwpRevisedCommand = Nothing
            Dim adcreate_util As ADCreateUtil = Nothing

            '補足情報
            RevEtcHwpEdit = New LEHwpEdit()
            work_law_data = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.Base).GetLawData()
            RevEtcHwpEdit.SetData(work_law_data.LawViewHwpData(LawWorkDetType.RevEtc).HwpData)

            '改正文の位置を求める
            Dim StartPos As Integer
            Dim EndPos As Integer
            Dim revEtctmpHwpData As String
            ColumsRevisedHwp = New HwpRevisedCommand(AzData.ViewMainLawData.LawName, AzData.ViewMainLawData.LawTopType, AzData.ViewMainLawData.LawType, _
                                                     AzData.ViewMainLawData.LawCPTOFINM, AzData.ViewMainLawData.LawRevType, AzData.ViewMainLawData.LawLawTypeEtcName)
            ' StartPos and EndPos start at 0 and are read afterwards as the bounds of the
            ' fixed-wording block found in the supplementary text.
            ColumsRevisedHwp.getContPosHwp(RevEtcHwpEdit, RevionCommandContextType.Rev, StartPos, EndPos, _
                                           LawUtil.getAllPartTermList(AzData.revCoreData))

            ' 定型文部分を削除する
            If StartPos < EndPos Then
                ' Only a range where start is less than end is deleted: StartPos 10 and EndPos 25
                ' removes that span, while 0 and 0 (nothing found) leaves the text unchanged.
                RevEtcHwpEdit.UtilHwp.SelectBlock(StartPos, EndPos)
                RevEtcHwpEdit.UtilHwp.Delete()
            End If

            '一度破棄
            adcreate_util = Nothing
            ColumsRevisedHwp = Nothing

            '新旧対照部分

            ' 対照部分を取得する
            Dim RevRevParseUtil As KlawDocParser = Nothing

            ' 新旧対照部分のhwpデータをワークスペースの改正法だより本文データから取得
            ColumsRevisedHwp = New HwpRevisedCommand()

            ' 一旦、作成
            adcreate_util = New ADCreateUtil(AzData.revCoreData.workspaceDataList.LawViewMainLawDataList) '非表示の文字列を変換
            revEtctmpHwpData = adcreate_util.getNewADHwpData(work_law_data.LawViewHwpData(LawWorkDetType.VersionNew).HwpData)
            ' Unlike StructDataPrintRev, the converted new-version text is parsed first, and the
            ' parser's m_style_hwpd_ori output is passed on instead of the raw string.
            RevRevParseUtil = New KlawDocParser(AzData.revCoreData, LawWorkDetType.VersionNew, LawViewType.Base, OutDocumentType.Analyze, 0, 100)
            RevRevParseUtil.parseDocument(revEtctmpHwpData, True)

            AzData.HwpRevContHwpData = CStr(ColumsRevisedHwp.getRevContDetailHwp(AzData.revCoreData, AzData.HwpRevContHwpData, AzData.viewType, RevRevParseUtil.m_style_hwpd_ori))
            ' The new revision content goes into the same editor that had the block removed.
            RevEtcHwpEdit.UtilHwp.InsertData(AzData.HwpRevContHwpData)

            ' 本号未施行、施行期日、廃止、内容ない廃止等の判断を行う
            StructDataPrintRevisionEtcCom(RevEtcHwpEdit)

            ' The edited text replaces the Base view's supplementary Hwp only after the common
            ' judgement has run on the editor.
            work_law_data.LawViewHwpData(LawWorkDetType.RevEtc).HwpData = RevEtcHwpEdit.UtilHwp.GetData()

        Catch ex As Threading.ThreadAbortException
        Catch exIn As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally
            If RevEtcHwpEdit IsNot Nothing Then RevEtcHwpEdit.Dispose()
        End Try
    End Sub
#End Region

#End Region

End Class
