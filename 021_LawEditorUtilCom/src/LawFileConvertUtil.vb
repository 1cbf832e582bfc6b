' Prepares a loaded law workspace for editing. When the main CONST_LAW entry has no
' revision-command document, LawFileConvert fills one in from a template. It refreshes the
' revision HWP data whenever the law has a name. When the ORIGINAL_LEFT view has no web URL yet,
' it copies web URLs into the views through Convert20140313. Every step reads and writes entries
' of the workspace list given to the constructor, and that list is dereferenced without a check,
' so it must already be loaded before the call.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Public Class LawFileConvertUtil

    '20140313 LawMainData를 LawViewMainList 로 변경
    Private workspaceDataList As LawViewMainList

    Sub New(ByVal workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList
    End Sub

#Region "법령 파일 선처리 기능"
    ''' <summary>
    ''' The three steps run in order, and each checks its own condition. A workspace that has
    ''' already been converted therefore skips the first and last steps.
    ''' </summary>
    Public Sub LawFileConvert()
        Dim hwpData As String = ""
        FrameWork.Com.UtilLog.DateLog(" --- convert the Law File")
        '20140313 LawMainData를 LawViewMainList 로 변경 및 subLawDataList.lawData로 엑세스 하던 부분 모두 GetLawData사용하도록 변경
        If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpDataRevisionCommand Is Nothing Then
            Dim hwpController As New LEHwpEdit()
            Try
                ' The empty revision-command entry is created first, so the HwpData assignment
                ' below has an object to write to. The template text comes from COM_TMPT_01 in the
                ' documents folder, which is opened read-only.
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpDataRevisionCommand = New LawViewHwpData("", LawViewDataFileType.HWP_FILE, "")
                hwpController.UtilHwp.Open(String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetDocFolder, LawEditor.FrameWork.Resource.RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                hwpData = hwpController.UtilHwp.GetData(False)

                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpDataRevisionCommand.HwpData = hwpData
                ' This same step also creates an empty ORIGINAL_RIGHT entry on the CONST_LAW_JANG
                ' view.
                workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW_JANG, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL_RIGHT) = New LawViewHwpData("", LawViewDataFileType.HWP_FILE, "")

                '20140507 해설서에서는 개정 문서 자동 생성하지 않도록 처리
                If workspaceDataList.LawMainDataType = LawMainDataWorkType.LAW_ETC Then
                    ' Revision commands are divided only for the LAW_ETC work type. Other work
                    ' types keep just the template document.
                    Dim revisionCommandUtil As New RevisionCommandUtil(workspaceDataList, workspaceDataList.LawViewMainLawDataList)
                    revisionCommandUtil.DivisionAllRevisionCommand()
                End If


            Catch ex As Threading.ThreadAbortException
            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Exception
                ' The two Catch clauses above swallow thread abort and interrupt exceptions, and
                ' any other error is rethrown. The controller is disposed in every case.
                Throw ex
            Finally
                hwpController.Dispose()
            End Try
        End If

        If workspaceDataList.LawViewMainLawDataList.LawName.Trim <> "" Then

            ' The REVISION_LAW data is read, refreshed using the law's top type, type and revision
            ' type, and stored back into the same entry. A law whose name trims to empty is left
            ' unchanged.
            hwpData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.REVISION_LAW).HwpData
            LawEditor.Biz.Structure.LawUtil.RefreshHwpFile(hwpData, workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawRevType)
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.REVISION_LAW).HwpData = hwpData

        End If


        ' A missing URL on ORIGINAL_LEFT is the marker that the URL copy has not run yet.
        If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORIGINAL_LEFT).LawViewHwpDataWebUrl Is Nothing Then
            Convert20140313()
        End If

    End Sub

    Private Sub Convert20140313()
        ' Copies each entry's own LawViewHwpDataWebUrl into its ORIGINAL_LEFT and MOD_LAW views.
        ' It does this first for the CONST_LAW entry and then for every entry in the CONST_LAW_JO
        ' and CONST_LAW_HANG lists. Once the CONST_LAW source URL is set, ORIGINAL_LEFT is no
        ' longer Nothing, so LawFileConvert does not call this again.
        Dim subLawData As LawViewMainLawDataSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW, Nothing).GetLawData("")
        subLawData.LawViewHwpData(LawWorkDetType.ORIGINAL_LEFT).LawViewHwpDataWebUrl = subLawData.LawViewHwpDataWebUrl
        subLawData.LawViewHwpData(LawWorkDetType.MOD_LAW).LawViewHwpDataWebUrl = subLawData.LawViewHwpDataWebUrl

        Dim subLawDataList As List(Of LawViewMainLawDataSub) = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW_JO, Nothing).GetLawDataList
        Dim subLawData2 As LawViewMainLawDataSub
        For Each subLawData2 In subLawDataList
            subLawData2.LawViewHwpData(LawWorkDetType.ORIGINAL_LEFT).LawViewHwpDataWebUrl = subLawData2.LawViewHwpDataWebUrl
            subLawData2.LawViewHwpData(LawWorkDetType.MOD_LAW).LawViewHwpDataWebUrl = subLawData2.LawViewHwpDataWebUrl
        Next
        subLawDataList = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.CONST_LAW_HANG, Nothing).GetLawDataList
        Dim subLawData3 As LawViewMainLawDataSub
        For Each subLawData3 In subLawDataList
            subLawData3.LawViewHwpData(LawWorkDetType.ORIGINAL_LEFT).LawViewHwpDataWebUrl = subLawData3.LawViewHwpDataWebUrl
            subLawData3.LawViewHwpData(LawWorkDetType.MOD_LAW).LawViewHwpDataWebUrl = subLawData3.LawViewHwpDataWebUrl
        Next
    End Sub

#End Region '법령 파일 선처리 기능

End Class
