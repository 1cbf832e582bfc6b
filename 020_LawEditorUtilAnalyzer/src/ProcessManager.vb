' Runs the analyzer steps for three kinds of revision: a forward revision of one part, a run over
' every part of a draft, and a revision of another law. ForwardRevision and OtherLawRevision fill
' in the ProcessManager steps (StructCreate, StructDataPrint, StructDataDiff, DataEtcProcess).
' AllRevision starts a forward-revision process for each part in turn. Every process works on the
' same revCoreData held in AnalyzerData, and its m_view_type tells which part is being worked on.
' OtherLawRevision builds the REVISION view's HWP data in StructCreate and writes its revision
' content in StructDataPrint.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Com

Public Class ForwardRevision
    Inherits ProcessManager
    Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
        ' The helper is picked once, from the view type fixed at construction. All three structure
        ' steps go to this one object, so whatever StructCreate builds is still there for print
        ' and diff.
        m_revl_help = ForwardFactory.PartRevisionUtilCreate(AzData.viewType, AzData)
    End Sub
    Private m_revl_help As ForwardBase

    Friend Overrides Sub StructCreate()
        m_revl_help.StructCreate()
    End Sub

    Friend Overrides Sub StructDataPrint()
        m_revl_help.StructDataPrint()
    End Sub

    Friend Overrides Sub StructDataDiff()
        m_revl_help.StructDataDiff()

    End Sub

    Friend Overrides Sub DataEtcProcess()

        ' This calls the base class's own DataEtc, not the helper, so this step is the same for
        ' every view type.
        DataEtc()
    End Sub
End Class
''' <summary>
''' 전체실행: 실행 of each part of the draft that has one (본문, 부칙, 별표, 서식, in that order), each through its view's own
''' revision with that view's data and the law's one structure, as 실행 on each view in turn. A law of the 타법개정 tab has no
''' 부칙 of its own to run: the draft's 부칙 revises it (부칙에반영).
''' </summary>
Public Class AllRevision
    Implements ProcessBase
    Public Property AzData As AnalyzerData Implements ProcessBase.AzData
    Public Property AzWSDL As LawViewMainList Implements ProcessBase.AzWSDL
    Public Property AzLVML As LawViewMainLawData Implements ProcessBase.AzLVML

    Sub New(ByVal AzData As AnalyzerData)
        Me.AzData = AzData
        Me.AzWSDL = AzData.workspaceDataList
        Me.AzLVML = AzData.ViewMainLawData
    End Sub

    Public Sub AnalyzerExec() Implements ProcessBase.AnalyzerExec
        For Each view As LawViewType In {LawViewType.BODY, LawViewType.AD, LawViewType.AT, LawViewType.FM}
            ' A part is skipped when its view holds no law data. The 부칙 is also skipped for a 타법개정
            ' law. For example, a draft with only 본문 and 별표 runs two processes.
            If AzLVML.LawViewLawSubUtil(view, Nothing).GetLawDataList().Count = 0 OrElse (view = LawViewType.AD AndAlso AzLVML.isTabeob) Then Continue For
            Dim AzWorkProc As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.FORWARD_REVI, AzWSDL, AzLVML, view, AzData.m_subw_type)
            ' m_view_type must be set before AnalyzerExec, because the shared core data is read by
            ' view. Handing over the same revCoreData lets each part build into one structure
            ' instead of starting a fresh one.
            AzData.revCoreData.m_view_type = view
            AzWorkProc.AzData.revCoreData = AzData.revCoreData
            AzWorkProc.AnalyzerExec()
        Next
        ' Puts back the view type of the tab that started the run, so later work sees the state it
        ' had before the loop.
        AzData.revCoreData.m_view_type = AzData.viewType
    End Sub
End Class
Public Class OtherLawRevision
    Inherits ProcessManager
    Private LawTabeobLSID As String
    Sub New(ByVal AzData As AnalyzerData, ByVal LawTabeobLSID As String)
        MyBase.New(AzData)
        Me.LawTabeobLSID = LawTabeobLSID
    End Sub

    '-------------
#Region "■抽象オーバーライド関連-------------法別表・書式関連(フッターのみの一括カット等データ)"
    '-------------

    ''' <summary>
    ''' 創成処理
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructCreate()
        '★施行日付と法令ID単位、かつ改正単位データに対応するものとする
        Try
            ' Data already saved on the HWP server and not XML is used as it is, with no parsing.
            ' Any other data goes through KlawDocParser below.
            If AzData.workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved AndAlso Not AzData.HwpRevHwpData.StartsWith("<?xml") Then
                If AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("") IsNot Nothing Then
                    ' The original and modified views start from the same text, so a later diff
                    ' begins with no changes.
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData = AzData.HwpRevHwpData
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.MODIFY).HwpData = AzData.HwpRevHwpData
                End If
            Else
                ' Parses the revision HWP into styled original and modified HWP data and a law
                ' list. The parsed data is built into revCoreData.
                Dim kfp As New Biz.Structure.KlawDocParser(AzData.revCoreData, LawWorkDetType.ORIGINAL, LawViewType.REVISION, OutDocumentType.OTHER_BODY, 0, 100)
                kfp.parseDocument(AzData.HwpRevHwpData, True)
                If AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("") IsNot Nothing Then
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL).HwpData = kfp.m_style_hwpd_ori
                    AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.MODIFY).HwpData = kfp.m_style_hwpd_mod
                End If
                ' The part contexts are created only when missing, with the document name as
                ' title. This keeps any contexts that earlier work left in place.
                If AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then
                    AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
                    AzData.revCoreData.m_body_ctxt_data.OriginalPart.LawTitle = IndexParser.NEW_CTXT_ITEM(AzData.revCoreData.m_doc_name, Nothing, LawMainDataWorkType.ORIGINAL, 0)
                End If
                If AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                    AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts
                    AzData.revCoreData.m_body_ctxt_data.ModifiedPart.LawTitle = IndexParser.NEW_CTXT_ITEM(AzData.revCoreData.m_doc_name, Nothing, LawMainDataWorkType.ORIGINAL, 0)
                End If
                ' Both parts get the same law list, because another law's revision text has one
                ' structure for original and modified.
                AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = kfp.m_law_list
                AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = kfp.m_law_list
                Dim lawEFDate As String
                Dim lawLSID As String = AzData.ViewMainLawData.LawLSID
                Dim lawLSISeq As String = AzData.ViewMainLawData.LawLSISeq
                lawEFDate = AzData.ViewMainLawData.LawEFDate
                '▼本文の読込データがFileServer上に存在しない場合の追加処理
                If AzData.workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False Then
                    FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lawLSID, lawLSISeq, lawEFDate, kfp.m_style_hwpd_ori)
                End If
            End If

            If AzData.HwpRevContHwpData IsNot Nothing AndAlso AzData.HwpRevContHwpData <> "" Then
                Dim iParser As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.ORIGINAL, LawViewType.REVISION)
                ' The revision content, when present, is parsed into the ORIGINAL/REVISION
                ' document parser of the shared core data. StructDataPrint later reads that
                ' content back.
                iParser.toObject(AzData.HwpRevContHwpData, True)
            End If
        Catch ex As Threading.ThreadAbortException
            '実行スレッドの停止命令（Abort)が発行された場合
        Catch ex As Threading.ThreadInterruptedException
            '実行スレッドの中断命令（Interrupt)が発行された場合
        Catch ex As System.Exception
            '上記以外のエラーの場合（通常のエラー）
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 印字処理
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub StructDataPrint()
        Dim LawDataSub As LawViewMainLawDataSub = Nothing

        ' The entry keyed by the empty string is the one StructCreate filled. When it is missing,
        ' nothing is printed.
        LawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil(LawViewType.REVISION, Nothing).GetLawData("")
        If LawDataSub IsNot Nothing Then
            LawDataSub.LawViewHwpData(LawWorkDetType.REV_CONT).HwpData = AzData.revCoreData.m_revc_help.getHwp(LawWorkDetType.REV_CONT, LawViewType.REVISION, False, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Another law's revision has no diff step and no extra data step, so these overrides do
    ''' nothing.
    ''' </summary>
    Friend Overrides Sub StructDataDiff()
    End Sub
    Friend Overrides Sub DataEtcProcess()
    End Sub

#End Region

End Class
