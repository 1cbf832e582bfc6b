' Downloads an Anclaw law file into the temp folder, and uploads an edited workspace as a law file
' plus two HWP copies before registering the result and asking the server to merge the uploads.
' downloadLawFile passes the full command line to LawServerDataOpen and returns the local path.
' SetLawMainDataUpLoad sets the shared file name and path fields and writes system.law, anc.hwp
' and anc.hwpx. It then calls LawDataHttpSend, which reads those same fields, uploads under a
' fresh GUID folder, posts the law's metadata through LawResultSave and passes the returned
' ANCLAW_CODE to the merge request.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class WorkspaceAnclawServerSave
    Inherits WorkspaceServerSaveIF


    '----------------------------------
    ' 서버에서 받은 
    ' 인정법령파일을 저장한다.
    ' (인정법령과 바로파일은 다음 함수 사용)
    '----------------------------------
    Sub New()
        MyBase.New()
        Me.m_class_name = "WorkspaceAnclawServerSave"
    End Sub

    ''' <summary>
    ''' 서버에 업로드 된 파일 목록을 가지고 온다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>ServerDataList</remarks>
    Public Overrides Function getSeverSavedList() As System.Data.DataTable

    End Function

    ''' <summary>
    ''' 저장될 서버의 경로정보를 xml로 반환한다.
    ''' </summary>
    ''' <param name="lbic_id"></param>
    ''' <param name="userSeq"></param>
    ''' <param name="editType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function requestServerSavedInfo(ByVal lbic_id As String, _
                                            ByVal userSeq As String, _
                                            ByVal editType As String) As String

    End Function


    ''' <summary>
    ''' 인정법령의 데이터를 다운로드 한다.
    ''' </summary>
    ''' <param name="ServerInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function downloadLawFile(ByVal ServerInfo As LawEditor.Biz.Structure.View.LawViewDataServerInfo, _
                                              Optional ByVal isEtcLaw As Boolean = False)
        '1. 인정법령 저장
        Dim LawMainListData As New LawViewMainList
        '인정법령의 데이터를 다운로드 한다.
        lsb_rvs_legacyLawContentPath = Me.LawServerDataOpen(ServerInfo.FullCommandLine, "system.law3", LawMainListData)
        ' The returned path is also kept in the inherited lsb_rvs_legacyLawContentPath.
        Return lsb_rvs_legacyLawContentPath

    End Function

    ''' <summary>
    ''' 바로가기 파일 다운로드
    ''' </summary>
    ''' <param name="LawDownFile"></param>
    ''' <param name="workspaceDataList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LawServerDataOpen(ByVal LawDownFile As String, ByVal lsb_rvs_legacyPath As String, ByVal workspaceDataList As LawViewMainList) As String
        ' Builds <tmp>\<server file name>, adding .law3 when the server path has no extension,
        ' e.g. /x/abc becomes <tmp>\abc.law3. The server path is sent as COMMON_FILE_PATH, and no
        ' .gz check is made here.
        Dim LawFileName As String = ""
        Dim DownLoadFileName As String = ""
        Dim downloadFilename1 As String = "'"
        LawFileName = IO.Path.GetFileName(LawDownFile)
        DownLoadFileName = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetTmpFolder(), LawFileName)
        downloadFilename1 = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetTmpFolder(), IO.Path.GetFileNameWithoutExtension(LawDownFile))

        LoadingHelper.ProgressBarPerformStep(30, "")

        If IO.Path.GetExtension(LawDownFile) = "" Then
            DownLoadFileName = String.Format("{0}.law3", downloadFilename1)
        End If

        Dim Http As FrameWork.Com.HttpWebHelper
        Http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawSystemLibaryDownLoad)
        Http.WebParameter.Add("COMMON_FILE_PATH", LawDownFile)

        Http.HttpWebDownLoad(DownLoadFileName)
        ' The local path is also recorded in the inherited LawDownLocalFile.
        LawDownLocalFile = DownLoadFileName

        Return DownLoadFileName

    End Function

    ''' <summary>
    '''  데이터를 서버로 전송한다.
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetLawMainDataUpLoad(ByVal workspaceDataList As LawViewMainList)

        Dim anclawviewmain As LawViewMainLawData
        anclawviewmain = workspaceDataList.LawViewMainLawDataList

        '인정법령 저장
        Me.SaveLawFileName = "system.law"
        Me.SaveAncFileName = "anc.hwp"
        Me.SaveAncFileNameX = "anc.hwpx"

        Me.SavePath = String.Format("{0}\", UtilFolder.GetTmpFolder())
        LoadingHelper.NowLoading("서버저장", "공포법령을 서버에 저장 중 입니다.", False, False)
        '저장될 임시폴더 생성
        If IO.Directory.Exists(Me.SavePath) Then
            IO.Directory.Delete(Me.SavePath, True)
        End If

        IO.Directory.CreateDirectory(Me.SavePath)

        '생성된 폴더에 파일을 생성한다.

        LoadingHelper.ProgressBarPerformStep(40, "")
        ' The law file is written from the whole workspace before the HWP step, so it already
        ' exists if the HWP save fails.
        LawEditor.Biz.Structure.View.LawViewMainDataFileSave.Save(Me.SavePath & "\" & Me.SaveLawFileName, workspaceDataList)

        LoadingHelper.ProgressBarPerformStep(60, "")

        Dim HwpWin As FrameWork.HwpControl.LEHwpEdit = Nothing
        ' An HWP error is logged and passed on, so LawDataHttpSend does not run.
        Try
            HwpWin = New FrameWork.HwpControl.LEHwpEdit

            ' Both HWP files come from the same SUBCMT HWP data of the ALL view and are saved once
            ' under each extension.
            Dim lssb_xml_HwpSave As String = anclawviewmain.LawViewLawSubUtil(LawViewType.ALL).GetLawData("").LawViewHwpData(LawWorkDetType.SUBCMT).HwpData


            '저장할 HWP파일 작성
            HwpWin.UtilHwp.SetData(lssb_xml_HwpSave, False)
            HwpWin.UtilHwp.SaveAs(Me.SavePath & "\" & Me.SaveAncFileName)
            HwpWin.UtilHwp.SaveAs(Me.SavePath & "\" & Me.SaveAncFileNameX)


        Catch ex As Exception
            UtilLog.DateLog(ex)
            LoadingHelper.LoadingClose()
            Throw
        Finally

            ' HwpWin stays Nothing if the constructor threw, so Dispose runs only on an editor
            ' that was created.
            If Not HwpWin Is Nothing Then
                HwpWin.Dispose()
            End If

        End Try

        ' This runs only after all three files were written.
        Me.LawDataHttpSend(workspaceDataList)

        LoadingHelper.ProgressBarPerformStep(100, "")
        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' These fields are shared between SetLawMainDataUpLoad and LawDataHttpSend, and the upload
    ''' paths are built by joining SavePath with each name.
    ''' </summary>
    Private SavePath As String
    Private SaveLawFileName As String
    Private SaveAncFileName As String
    Private SaveAncFileNameX As String

    ''' <summary>
    ''' 서버 전송
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Private Sub LawDataHttpSend(ByVal workspaceDataList As LawViewMainList)

        Dim returnString As String = ""
        Dim http As FrameWork.Com.HttpWebHelper

        ' A fresh GUID per send, 32 upper-case hex characters, names both the upload file_path and
        ' the server folder. The folder is written with forward slashes and no trailing slash.
        Dim NewGuid As String = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper()

        Dim SavePathServer As String = String.Format("/gli2007/tmp/{0}", NewGuid)

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(Me.SavePath & "\" & Me.SaveLawFileName)

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(Me.SavePath & "\" & Me.SaveAncFileName)

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(Me.SavePath & "\" & Me.SaveAncFileNameX)

        Dim utilLawPG As New LawPGUtilComWork

        ' The announcement and effective dates are parsed by makeDateFormat and sent as 8-digit
        ' yyyyMMdd strings.
        Dim OldEngType As Date = utilLawPG.makeDateFormat(workspaceDataList.LawViewMainLawDataList.LawANCDate)
        Dim effecType As Date = utilLawPG.makeDateFormat(workspaceDataList.LawViewMainLawDataList.LawEFDate)

        '진행 상태를 업데이트 한다.
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawResultSave)
        http.WebParameter.Add("LS_SEQ", workspaceDataList.LawViewMainLawDataList.LawLSISeq)
        http.WebParameter.Add("LS_ID", workspaceDataList.LawViewMainLawDataList.LawLSID)
        http.WebParameter.Add("LS_NM", workspaceDataList.LawViewMainLawDataList.LawName)
        http.WebParameter.Add("ANC_YD", OldEngType.ToString("yyyyMMdd"))
        http.WebParameter.Add("ANC_NO", workspaceDataList.LawViewMainLawDataList.LawANCNO)
        http.WebParameter.Add("EF_YD", effecType.ToString("yyyyMMdd"))
        ' The organisation, department and user fields all come from the signed-in user's info.
        http.WebParameter.Add("CPT_OFI_CD", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.SelfUpOrgCode)
        http.WebParameter.Add("CPT_OFI_NM", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.SelfOrgName)
        http.WebParameter.Add("CPT_DPT_CD", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail)
        http.WebParameter.Add("CPT_DPT_NM", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.SelfOrgName_Detail)
        http.WebParameter.Add("REG_USR_ID", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserId)
        http.WebParameter.Add("REG_USER_SEQ", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserSEQ)
        http.WebParameter.Add("REG_USR_NM", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserName)

        '제개정구분 추가
        http.WebParameter.Add("RR_CLS_CD", UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawRevType, UtilLawTypeNameCode.TypeStringType.CodeString, True))

        '법령구분
        http.WebParameter.Add("LS_CLS_NM", UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawType, UtilLawTypeNameCode.TypeStringType.NameString, True))

        '상위법령구분
        '"UP_CLS_NM"          'M 상위법령구분          법률,대통령령,총리령,부령
        Select Case workspaceDataList.LawViewMainLawDataList.LawTopType
            Case LawEditor.FrameWork.Com.LawTopType.LAW
                http.WebParameter.Add("UP_CLS_NM", "법령")
            Case LawEditor.FrameWork.Com.LawTopType.ADM
                http.WebParameter.Add("UP_CLS_NM", "행정규칙")
            Case LawEditor.FrameWork.Com.LawTopType.ORD
                http.WebParameter.Add("UP_CLS_NM", "자치법규")
            Case Else
        End Select

        '불러온 데이터
        Dim returnData As DataTable = http.HttpWebRequest()
        '파일명
        Dim anclaw_code As String = ""
        ' Only the first row's ANCLAW_CODE is read; with no rows, or a Nothing table, the code
        ' stays empty.
        If Not returnData Is Nothing Then
            For Each dataRow As DataRow In returnData.Rows
                anclaw_code = dataRow.Item("ANCLAW_CODE")
                Exit For
            Next
        End If
        '파일 merge
        Dim http1 As FrameWork.Com.HttpWebHelper = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileMerge_ANCL)
        ' The merge is sent to the WebApiServer with the code, the user sequence and the GUID
        ' folder from this call.
        http1.WebServerType = HttpWebHelper.HttpWebServerType.WebApiServer
        http1.WebParameter.Add("anclawCode", anclaw_code)
        http1.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
        http1.WebParameter.Add("tmpFilePath", SavePathServer)
        Dim returnData1 As DataTable = http1.HttpWebRequest()

        Exit Sub

    End Sub

End Class
