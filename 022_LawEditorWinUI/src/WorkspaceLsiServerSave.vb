' Downloads a law draft's descriptive XML and content file from the server, and uploads an edited
' workspace back to it. On open, downloadLawFile fetches the XML, reads file paths and law
' metadata from it, and then either returns a downloaded local file path or a new LawViewMainList.
' On save, SetLawMainDataUpLoad fills the path fields under a fresh GUID. It then calls
' LawDataCreate, which calls LawDataXmlUpdate, and then LawDataHttpSend. LawDataXmlUpdate and
' LawDataHttpSend both read those path fields and SavePathServer, so they only work after
' SetLawMainDataUpLoad has set them.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com

''' <summary>
''' Implements the server open/save contract for this editor. The instance keeps per-save state in
''' the path fields below, so a second save overwrites the first save's paths and GUID.
''' </summary>
Public Class WorkspaceLsiServerSave : Inherits WorkspaceServerSaveIF
    ''' <summary>
    ''' Local working folder for one save: the temp folder plus "\ServerData\" plus the law's
    ''' LawLSID. Every other local path below lives inside it.
    ''' </summary>
    Private SavePath As String
    Private SavePathLaw3 As String
    Private SavePathXml As String
    Private SavaPathLawContent As String
    Private SavePathServer As String
    Private SavePathZip As String
    ''' <summary>
    ''' 32-character uppercase hex GUID (hyphens removed). It names the server temp folder and the
    ''' zip path, and is sent as file_path with each upload.
    ''' </summary>
    Private NewGuid As String

    Public Sub New()
        m_class_name = "WorkspaceLsiServerSave"
    End Sub

    ''' <summary>
    ''' Asks the server for the current user's saved list (first page only) and returns it as a
    ''' DataTable.
    ''' </summary>
    Public Overrides Function getSeverSavedList() As DataTable
        Dim dt As DataTable
        ' Advances the loading progress bar before the request is made.
        FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
        Try

            ' A RetrieveRegister request against the Klaw3Web server, keyed by the logged-in
            ' user's sequence number.
            Dim helper As New FrameWork.Com.HttpWebHelper(Com.HttpWebHelper.HttpWebHelperType.RetrieveRegister, HttpWebHelper.HttpWebServerType.Klaw3Web)
            helper.WebParameter.Add("USR_SEQ", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserSEQ)
            helper.WebParameter.Add("PAGE", 1)

            dt = helper.HttpWebRequest()
        Catch exThread As Threading.ThreadAbortException
        Catch exThIn As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions are swallowed silently. Any other failure
            ' shows the server-unavailable alert and closes the loading overlay before dt is
            ' returned.
            MessageHelper.openMessageBox(Com.ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            FrameWork.Com.LoadingHelper.LoadingClose()
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' 서버 접속후 파일 내려 받기
    ''' </summary>
    Public Overrides Function downloadLawFile(ByVal innn_serv_info As LawEditor.Biz.Structure.View.LawViewDataServerInfo, Optional ByVal is_etc_law As Boolean = False) As Object
        ' Downloads the law XML described by innn_serv_info and stores it back on that object.
        ' Reads the content file path and law metadata from it, then returns either a local file
        ' path (for .law3/.law3x/.law files) or a freshly built LawViewMainList. Throws
        ' ExceptionLaw on an empty or "ERROR" response, or on an unsupported editor type.
        FrameWork.Com.UtilLog.DateLog(m_class_name & "downloadLawFile() 시작...")

        Dim FullCommandLine As String
        Dim ServerLaw3FileName As String

        Dim lsb_rvs_legacyPath As String
        Dim DownLoadServer As FrameWork.Com.HttpWebHelper = Nothing
        Dim XmlNode As System.Xml.XmlNode
        Dim loded_data As Object = Nothing

        ServerLaw3FileName = ""

        lsb_rvs_legacyPath = ""

        FullCommandLine = ""

        Dim LawId = ""
        Dim LawSID = ""
        Dim LawEFDate = ""
        Dim LawName = ""
        Dim lbic_rsn_apd_seq = ""
        Dim LawANCNO = ""
        Dim lawTopType As FrameWork.Com.LawTopType = Nothing
        Dim lawType As FrameWork.Com.LawType = Nothing
        Dim xmlLawType As System.Xml.XmlNode
        Dim LawTypeCode As String = "", LawTypeName As String = ""
        Dim lawInfo As Biz.Structure.View.LawViewMainList

        Dim ServerDataXml As String
        Dim xd As System.Xml.XmlDocument

        ' For other laws (is_etc_law) a different request type is used and the command line is
        ' rewritten: "lbicId" becomes "lbicSeq" and "editorType=SS" becomes "editorType=JDG". The
        ' rewrite is stored back into innn_serv_info.
        Select Case is_etc_law
            Case True
                DownLoadServer = New FrameWork.Com.HttpWebHelper(Com.HttpWebHelper.HttpWebHelperType.RetrieveLobylowAll, HttpWebHelper.HttpWebServerType.Klaw3Web)
                innn_serv_info.FullCommandLine = innn_serv_info.FullCommandLine.Replace("lbicId", "lbicSeq")
                innn_serv_info.FullCommandLine = innn_serv_info.FullCommandLine.Replace("editorType=SS", "editorType=JDG")
            Case False
                DownLoadServer = New FrameWork.Com.HttpWebHelper(Com.HttpWebHelper.HttpWebHelperType.RetrieveLawbillbase, HttpWebHelper.HttpWebServerType.Klaw3Web)
        End Select
        ServerDataXml = ""

        DownLoadServer.WebServerType = HttpWebHelper.HttpWebServerType.Klaw3File
        ' The command line is kept with "#" separators and turned into query form here. For
        ' example, "a=1#b=2" becomes "a=1&b=2". The helper's server type is switched to Klaw3File
        ' just before sending.
        FullCommandLine = innn_serv_info.FullCommandLine.Replace("#", "&")
        ServerDataXml = DownLoadServer.HttpWebRequestString(Nothing, FullCommandLine)

        ' The server signals failure either with the literal "ERROR" or with an empty or
        ' whitespace body. Both stop the open with a retry message.
        If ServerDataXml = "ERROR" Or ServerDataXml.Trim = "" Then
            Throw New FrameWork.Com.ExceptionLaw("본문 Xml 다운로드 에러 다시 시도 하세요!")
        End If
        '내려 가져온 본문 정보에서 파일 다운로드 정보 가져 오기
        innn_serv_info.LawinfoXmlString = ServerDataXml

        xd = New System.Xml.XmlDocument
        ' Clearing XmlResolver stops XmlDocument from resolving external entities or DTDs while
        ' parsing the downloaded text.
        xd.XmlResolver = Nothing
        xd.LoadXml(ServerDataXml)

        ' The editor type decides which root branch is read. LawContent reads the 법령안 node and
        ' LawReview reads the 심사안 node. ServerLaw3FileName comes from the system file node's 파일경로
        ' attribute, and lsb_rvs_legacyPath from the parent node's own 파일경로.
        Select Case innn_serv_info.EditorType
            Case Com.LawEditorType.LawContent
                XmlNode = Nothing
                XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법령안시스템파일명")
                ServerLaw3FileName = XmlNode.Attributes.GetNamedItem("파일경로").InnerText
                XmlNode = Nothing
                XmlNode = xd.SelectSingleNode("/법령안편집기/법령안")
                lsb_rvs_legacyPath = XmlNode.Attributes.GetNamedItem("파일경로").InnerText
            Case Com.LawEditorType.LawReview
                XmlNode = Nothing
                XmlNode = xd.SelectSingleNode("/법령안편집기/심사안/심사안시스템파일명")
                ServerLaw3FileName = XmlNode.Attributes.GetNamedItem("파일경로").InnerText

                XmlNode = Nothing
                XmlNode = xd.SelectSingleNode("/법령안편집기/심사안")
                lsb_rvs_legacyPath = XmlNode.Attributes.GetNamedItem("파일경로").InnerText
            Case Else
                Throw New Global.LawEditor.FrameWork.Com.ExceptionLaw("지원하지 않는 에디터 타입 입니다. 다시 시도 하세요!")
        End Select

        FrameWork.Com.UtilLog.DateLog("내려받기 파일경로[" & ServerLaw3FileName & "]")
        FrameWork.Com.UtilLog.DateLog("법령안 파일경로  [" & lsb_rvs_legacyPath & "]")

        ' Other-law XML keeps ID, SEQ and revision kind directly under 법령안, and the name as an
        ' attribute. Regular drafts keep them under 법안정보카드/개정대상법령, along with the effective date,
        ' promulgation number and law type.
        If is_etc_law = True Then
            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법령ID").FirstChild

            ' The Nothing check covers an element that exists but has no child text node; the
            ' variable then keeps its "" default.
            If Not XmlNode Is Nothing Then LawId = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법령SEQ").FirstChild
            If Not XmlNode Is Nothing Then LawSID = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/제개정구분").FirstChild
            If Not XmlNode Is Nothing Then lbic_rsn_apd_seq = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안")
            If Not XmlNode Is Nothing Then
                LawName = XmlNode.Attributes.GetNamedItem("법령안명").InnerText
            End If
        Else

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령ID").FirstChild

            If Not XmlNode Is Nothing Then LawId = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령일련번호").FirstChild
            If Not XmlNode Is Nothing Then LawSID = XmlNode.InnerText


            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/시행일자").FirstChild
            If Not XmlNode Is Nothing Then LawEFDate = XmlNode.InnerText


            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/제개정구분").FirstChild
            If Not XmlNode Is Nothing Then lbic_rsn_apd_seq = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/공포번호").FirstChild
            If Not XmlNode Is Nothing Then LawANCNO = XmlNode.InnerText

            XmlNode = Nothing
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령명_한글").FirstChild
            If Not XmlNode Is Nothing Then LawName = XmlNode.InnerText

            XmlNode = Nothing
            ' Without a 법종구분 node, lawType and lawTopType stay Nothing. The same happens on the
            ' other-law path, which never sets them.
            XmlNode = xd.SelectSingleNode("/법령안편집기/법령안/법안정보카드/법종구분")
            If Not XmlNode Is Nothing Then
                xmlLawType = XmlNode.Attributes.GetNamedItem("법종구분코드")
                LawTypeCode = xmlLawType.InnerText.Trim
                FrameWork.Com.UtilLog.DateLog("법종구분코드[" & LawTypeCode & "]")

                lawType = FrameWork.Com.UtilContents.getLawType(LawTypeCode)

                lawTopType = FrameWork.Com.UtilContents.getLawTopType(lawType)

                LawTypeName = XmlNode.InnerText.Trim
                '부령 구분이 부령이면 부령으로 처리
                If LawTypeName.Equals("부령") = True And Not lawType = Com.LawType.Bueng Then
                    ' In this one case the name text overrides the code mapping. lawTopType was
                    ' already derived from the code-based lawType and is not recomputed.
                    lawType = Com.LawType.Bueng
                End If

            End If

        End If

        FrameWork.Com.UtilLog.DateLog("법령명  [" & LawName & "]")
        FrameWork.Com.UtilLog.DateLog("법령ID  [" & LawId & "]")
        FrameWork.Com.UtilLog.DateLog("법령SID [" & LawSID & "]")
        FrameWork.Com.UtilLog.DateLog("공포번호[" & LawANCNO & "]")
        FrameWork.Com.UtilLog.DateLog("시행일자[" & LawEFDate & "]")
        FrameWork.Com.UtilLog.DateLog("개정유형[" & lbic_rsn_apd_seq & "]")

        ' The metadata collected above is copied into a new LawViewMainList. That object either
        ' feeds the download step or is returned as the result.
        lawInfo = New Biz.Structure.View.LawViewMainList
        lawInfo.LawViewMainLawDataList.LawTopType = lawTopType
        lawInfo.LawViewMainLawDataList.LawType = lawType

        lawInfo.LawViewMainLawDataList.LawLSID = LawId
        lawInfo.LawViewMainLawDataList.LawLSISeq = LawSID
        lawInfo.LawViewMainLawDataList.LawEFDate = LawEFDate
        lawInfo.LawViewMainLawDataList.LawANCNO = LawANCNO
        lawInfo.LawViewMainLawDataList.LawName = LawName
        ' When a content file path exists, it is downloaded and the local path is stored in
        ' lsb_rvs_legacyLawContentPath. If that path comes back empty, neither branch below runs
        ' and Nothing is returned.
        If ServerLaw3FileName <> "" Then
            lsb_rvs_legacyLawContentPath = LawServerDataOpen(ServerLaw3FileName, lsb_rvs_legacyPath, lawInfo)
        End If
        If ServerLaw3FileName = "" Or lsb_rvs_legacyLawContentPath <> "" Then
            '서버에서 파일 가져온후 처리
            If (String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3", StringComparison.OrdinalIgnoreCase) _
               Or String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3x", StringComparison.OrdinalIgnoreCase) _
               Or String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law", StringComparison.OrdinalIgnoreCase)) Then

                ' Files with a .law3, .law3x or .law extension (compared case-insensitively) are
                ' returned as a path for the caller to open directly.
                loded_data = lsb_rvs_legacyLawContentPath

            Else

                '편집기 구성요소 타입으로 로칼 파일 생성후 서버 내려 받은 파일에서 데이타 업데이트
                Dim UtilNew As New LawUtilNewCreate(lawInfo)
                ' Any other case, including a draft with no content file path, builds a new local
                ' law from the ID, sequence and effective date instead.
                UtilNew.LawDataNewCreate(LawId, LawSID, LawEFDate, "")
                ' Maps the revision-kind text read from the XML to a LawRevType value.
                lawInfo.LawViewMainLawDataList.LawRevType = Com.UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(Com.LawRevType), lbic_rsn_apd_seq)

                loded_data = lawInfo

            End If
        End If

        FrameWork.Com.UtilLog.DateLog(m_class_name & "downloadLawFile() 종료...")

        Return loded_data
    End Function

    ''' <summary>
    ''' Saves the workspace to the server. It wipes and recreates the local save folder, writes the
    ''' XML, content and system files into it, uploads them, and moves the progress bar through 20,
    ''' 60 and 100. Exceptions from the create and send steps leave this method without closing the
    ''' loading window.
    ''' </summary>
    Public Overrides Sub SetLawMainDataUpLoad(ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)
        Dim lawdata As LawEditor.Biz.Structure.View.LawViewMainLawData = Nothing
        lawdata = workspaceDataList.LawViewMainLawDataList

        NewGuid = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper

        ' Example: with LawLSID "123", SavePath is "<tmp>\ServerData\123", and the system file is
        ' "<tmp>\ServerData\123\system.Law".
        SavePath = String.Format("{0}\ServerData\{1}", FrameWork.Com.UtilFolder.GetTmpFolder, lawdata.LawLSID)
        SavePathLaw3 = String.Format("{0}\system.Law", SavePath)
        If workspaceDataList.LawViewMainLawDataList.LawType = Com.LawType.Jocheaksin Then
            ' Jocheaksin laws use the file name lawsinfo.xml; every other type uses lawinfo.xml.
            SavePathXml = String.Format("{0}\lawsinfo.xml", SavePath)
        Else
            SavePathXml = String.Format("{0}\lawinfo.xml", SavePath)
        End If

        SavaPathLawContent = String.Format("{0}\lsb.hwpx", SavePath)
        ' Server-side folder for this save, still in backslash form. LawDataXmlUpdate embeds it in
        ' the XML, and LawDataHttpSend later converts it to "/gli2007/tmp/<GUID>/".
        SavePathServer = String.Format("\gli2007\tmp\{0}", NewGuid)
        SavePathZip = String.Format("{0}\{1}.zip", SavePath, NewGuid)
        FrameWork.Com.LoadingHelper.NowLoading("서버저장", "법령을 서버에 저장 중 입니다.", False, False)
        ' Deleting the folder first means files left by an earlier save of the same LawLSID cannot
        ' be uploaded again.
        If System.IO.Directory.Exists(SavePath) Then System.IO.Directory.Delete(SavePath, True)
        System.IO.Directory.CreateDirectory(SavePath)

        FrameWork.Com.LoadingHelper.ProgressBarPerformStep(20, "")
        ' Must run before the send step, because the three uploads read the files this step
        ' writes.
        LawDataCreate(SavePath, workspaceDataList)

        FrameWork.Com.LoadingHelper.ProgressBarPerformStep(60, "")
        LawDataHttpSend(workspaceDataList)

        FrameWork.Com.LoadingHelper.ProgressBarPerformStep(100, "")
        FrameWork.Com.LoadingHelper.LoadingClose()
    End Sub

    ''' <summary>
    ''' Downloads LawDownFile through an ENT_FILE_PATH request into the temp folder and returns the
    ''' local path. A .gz download is followed by a second fetch by lsb_rvs_legacyPath, and the path
    ''' from that fetch is returned instead.
    ''' </summary>
    Private Function LawServerDataOpen(ByVal LawDownFile As String, ByVal lsb_rvs_legacyPath As String, ByVal workspaceDataList As Biz.Structure.View.LawViewMainList) As String

        Dim FileName As String = System.IO.Path.GetFileName(LawDownFile)
        Dim DownFile As String = String.Format("{0}\{1}", Com.UtilFolder.GetTmpFolder, FileName)
        Dim LawFolder As String = String.Format("{0}\{1}", Com.UtilFolder.GetTmpFolder, System.IO.Path.GetFileNameWithoutExtension(LawDownFile))
        Dim DownServer As New Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.HttpWebFileDownLoad)
        Com.LoadingHelper.ProgressBarPerformStep(30, "")
        ' A server path without an extension is saved as "<tmp>\<name>.law". For example, "/x/abc"
        ' is written to "<tmp>\abc.law"; "/x/abc.gz" keeps "<tmp>\abc.gz".
        If System.IO.Path.GetExtension(LawDownFile) = "" Then
            DownFile = String.Format("{0}.law", LawFolder)
        End If

        DownServer.WebParameter.Add("ENT_FILE_PATH", LawDownFile)
        DownServer.HttpWebDownLoad(DownFile)

        ' Records the first downloaded path in LawDownLocalFile, even when a .gz file is replaced
        ' by the second fetch below.
        LawDownLocalFile = DownFile

        If System.IO.Path.GetExtension(DownFile) = ".gz" Then

            Dim lawHttpPath As String
            Dim bIsLocalFile As Boolean

            ' Builds an address from a product link constant, port 80 and the legacy path, then
            ' passes it through ToServerBase before downloading.
            lawHttpPath = Com.UtilHttpWeb.ToServerBase(Com.ProductData.LINK_LAWMAKING_GO_KR & ":80/file/download/" & lsb_rvs_legacyPath)
            bIsLocalFile = True



            DownFile = Com.UtilHttpWeb.HttpKlawFileDownLoad(lawHttpPath, Nothing, bIsLocalFile, Nothing)

            Return DownFile
        Else
            Return DownFile

        End If

    End Function

    ''' <summary>
    ''' Uploads the three local files into the server folder named by NewGuid. It then sends one
    ''' request telling the server to take them from tmpFilePath, and throws ExceptionLaw unless the
    ''' reply is exactly "SUCCESS". Review drafts also get a follow-up request with page counts.
    ''' </summary>
    Private Sub LawDataHttpSend(ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)
        Dim ErrMessage As String = ""
        Dim lawdata As LawEditor.Biz.Structure.View.LawViewMainLawData
        lawdata = workspaceDataList.LawViewMainLawDataList

        ' Each file uses a fresh CreateFileupload helper with the same upload_target and
        ' file_path, so all three files land in the same GUID folder.
        Dim UpLoadFile As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.CreateFileupload)
        UpLoadFile.WebParameter.Add("upload_target", "/relLawmk")
        UpLoadFile.WebParameter.Add("file_path", NewGuid)
        UpLoadFile.HttpWebUpLoadParam(SavePathXml)

        UpLoadFile = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.CreateFileupload)
        UpLoadFile.WebParameter.Add("upload_target", "/relLawmk")
        UpLoadFile.WebParameter.Add("file_path", NewGuid)
        UpLoadFile.HttpWebUpLoadParam(SavaPathLawContent)

        UpLoadFile = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.CreateFileupload)
        UpLoadFile.WebParameter.Add("upload_target", "/relLawmk")
        UpLoadFile.WebParameter.Add("file_path", NewGuid)
        UpLoadFile.HttpWebUpLoadParam(SavePathLaw3)

        ' Mutates the field itself. The "/" suffix is only added once per save because
        ' SetLawMainDataUpLoad resets SavePathServer before each call.
        SavePathServer = SavePathServer.Replace("\", "/") & "/"

        Dim reVal As String = ""
        ' Jocheaksin laws register the upload through CreateFileInfoBat on the Klaw3Jodori server,
        ' using lbicSeq and usrSeq. Other types pick the update request by editor type and send
        ' lbicId.
        If workspaceDataList.LawViewMainLawDataList.LawType = Com.LawType.Jocheaksin Then
            UpLoadFile = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.CreateFileInfoBat)
            UpLoadFile.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.Klaw3Jodori
            UpLoadFile.WebParameter.Add("lbicSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
            UpLoadFile.WebParameter.Add("usrSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.UsrSeq)
            UpLoadFile.WebParameter.Add("lbPrcStsCd", workspaceDataList.LawViewMainLawDataList.LawCommandLine.lbPrcStsCd)
        Else
            Select Case workspaceDataList.LawViewMainLawDataList.LawCommandLine.EditorType
                Case Com.LawEditorType.LawContent
                    UpLoadFile = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.UpdateLawbillversion)
                    UpLoadFile.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.Klaw3File

                Case Com.LawEditorType.LawReview
                    UpLoadFile = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.UpdateLawbillverReview)
                    UpLoadFile.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.Klaw3File


            End Select
            UpLoadFile.WebParameter.Add("lbicId", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
            UpLoadFile.WebParameter.Add("lbPrcStsCd", workspaceDataList.LawViewMainLawDataList.LawCommandLine.lbPrcStsCd)
        End If
        ' tmpFilePath tells the server where the three uploads were placed, for example
        ' "/gli2007/tmp/<GUID>/".
        UpLoadFile.WebParameter.Add("tmpFilePath", SavePathServer)

        ' Omitting the first argument and passing "" sends only the WebParameter values set above.
        reVal = UpLoadFile.HttpWebRequestString(, "")
        If Not reVal = "SUCCESS" Then
            Throw New Com.ExceptionLaw("서버 저장에 실패 했습니다. 다시 시도하세요.")

        End If
        '법령 내용 업로드 완료후 2차 처리
        If workspaceDataList.LawViewMainLawDataList.LawCommandLine.EditorType = Com.LawEditorType.LawReview Then
            Dim PageData As New Dictionary(Of String, String)
            Dim AstPage As Integer = 0
            Dim BodPage As Integer = 0
            Dim FmtPage As Integer = 0
            ' Page counts come from the review view's Byulpyo HWP data. The three counters start
            ' at 0 and are passed to calcPageCount.
            Dim revPlan As New Biz.Structure.HwpRevisedLawPlan(lawdata.LawContentPlanType, lawdata.LawName, lawdata.LawTopType, lawdata.LawType, lawdata.LawCPTOFINM, lawdata.LawRevType, lawdata.LawLawTypeEtcName)
            Dim currHwpData As String = lawdata.LawViewLawSubUtil(Com.LawViewType.ReviewView).GetLawData().LawViewHwpData(Com.LawWorkDetType.Byulpyo).HwpData
            revPlan.calcPageCount(currHwpData, BodPage, AstPage, FmtPage)

            PageData.Add("bdyNp", BodPage)
            PageData.Add("astrNp", AstPage)
            PageData.Add("fmtNp", FmtPage)

            ' Reuses the same helper with a new request type. Its parameter dictionary is replaced
            ' by the page counts, and the Integer values become strings as they are added.
            UpLoadFile.WebHelperType = FrameWork.Com.HttpWebHelper.HttpWebHelperType.CreateReviewpagerec
            UpLoadFile.WebParameter.Clear()

            UpLoadFile.WebParameter = PageData

            Dim lbicId As New List(Of String)
            ' The LbicId is passed in the list only when IsServerExec is set; otherwise an empty
            ' list is sent.
            If workspaceDataList.LawViewMainLawDataList.IsServerExec Then lbicId.Add(workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
            reVal = UpLoadFile.HttpWebRequestString(lbicId, "")

        End If
    End Sub

    ''' <summary>
    ''' Produces the three upload files. It first updates the law XML, then writes that XML as UTF-8
    ''' without a BOM, saves the review view's HWP data as SavaPathLawContent, and finally writes
    ''' the whole workspace to SavePathLaw3.
    ''' </summary>
    Private Sub LawDataCreate(ByVal SavePath As String, ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)

        Dim leHwp As FrameWork.HwpControl.LEHwpEdit
        Dim lawdata As LawEditor.Biz.Structure.View.LawViewMainLawData = Nothing
        Dim docXml As System.Xml.XmlDocument = Nothing
        leHwp = Nothing

        Try
            lawdata = workspaceDataList.LawViewMainLawDataList
            docXml = New System.Xml.XmlDocument
            docXml.XmlResolver = Nothing
            leHwp = New FrameWork.HwpControl.LEHwpEdit

            '다운로드 날짜 및 재개정 정보 업데이트
            LawDataXmlUpdate(workspaceDataList)

            ' Loads the XML only after LawDataXmlUpdate has rewritten LawinfoXmlString, so the
            ' saved file carries the new paths and titles.
            docXml.LoadXml(lawdata.LawinfoXmlString)
            Dim sw As System.IO.TextWriter
            Dim utf8WithoutBom As System.Text.Encoding = Nothing
            sw = Nothing
            ' Passing False to UTF8Encoding suppresses the byte-order mark in the written XML
            ' file.
            utf8WithoutBom = New System.Text.UTF8Encoding(False)

            sw = New System.IO.StreamWriter(SavePathXml, False, utf8WithoutBom)
            Using sw
                sw.Write(docXml.InnerXml)
                sw.Flush()
                sw.Close()
            End Using

            Dim CurrHwpData As String = ""
            ' Takes the Byulpyo HWP data from the ReviewView sub-utility as the document to save.
            CurrHwpData = lawdata.LawViewLawSubUtil(Com.LawViewType.ReviewView, Nothing).GetLawData("").LawViewHwpData(Com.LawWorkDetType.Byulpyo).HwpData

            leHwp.UtilHwp.SetData(CurrHwpData, False)
            ' Loads the HWP data into an editor instance and saves it to lsb.hwpx using the "HWPX"
            ' format string and the "lock:FALSE" option.
            leHwp.UtilHwp.SaveAs(SavaPathLawContent, "HWPX", "lock:FALSE")

        Catch exThIn As Threading.ThreadInterruptedException
        Catch exUp As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' The editor instance is disposed whether saving succeeded or not.
            If Not leHwp Is Nothing Then
                leHwp.Dispose()
            End If

        End Try

        ' Runs after the Try block, so thread abort and interrupt exceptions swallowed above still
        ' lead to the system file being written.
        Biz.Structure.View.LawViewMainDataFileSave.Save(SavePathLaw3, workspaceDataList)


    End Sub

    ''' <summary>
    ''' Rewrites the stored XML for saving. It sets the reason and main-content text, points the
    ''' file-path attributes at the server GUID folder, sets the draft title, and records the
    ''' editor's law name. Except for Jocheaksin laws, it also marks the edit type as 수정. The result
    ''' is written back to LawinfoXmlString.
    ''' </summary>
    Private Sub LawDataXmlUpdate(ByVal workspaceDataList As Biz.Structure.View.LawViewMainList)
        Dim lawdata As LawEditor.Biz.Structure.View.LawViewMainLawData = Nothing
        Dim Node, attl As System.Xml.XmlNode
        Dim ContentAnalysis As LawUtilLawContentAnalysis
        Dim xmlDo As System.Xml.XmlDocument = Nothing

        Node = Nothing
        attl = Nothing
        ContentAnalysis = Nothing
        lawdata = workspaceDataList.LawViewMainLawDataList
        xmlDo = New System.Xml.XmlDocument
        xmlDo.XmlResolver = Nothing

        Dim WebSavePathLaw As String
        Dim WebSavePathContent As String
        ' Despite the names, WebSavePathLaw points at lsb.hwpx and WebSavePathContent at
        ' system.Law. Both still use backslashes here, for example "\gli2007\tmp\<GUID>\lsb.hwpx".
        WebSavePathLaw = String.Format("{0}\{1}", SavePathServer, System.IO.Path.GetFileName(SavaPathLawContent))
        WebSavePathContent = String.Format("{0}\{1}", SavePathServer, System.IO.Path.GetFileName(SavePathLaw3))

        ContentAnalysis = New LawUtilLawContentAnalysis(lawdata)
        Try
            Dim revPlaninfo As Biz.Structure.HwpRevisedLawPlan = Nothing
            Dim WorkHwdData As String = ""
            xmlDo.LoadXml(lawdata.LawinfoXmlString)
            '본문 내용
            revPlaninfo = New Biz.Structure.HwpRevisedLawPlan(lawdata.LawContentPlanType, lawdata.LawName, lawdata.LawTopType, lawdata.LawType, lawdata.LawCPTOFINM, lawdata.LawRevType, lawdata.LawLawTypeEtcName)
            WorkHwdData = lawdata.LawViewLawSubUtil(Com.LawViewType.CreateReViewContent).GetLawData().LawViewHwpData(Com.LawWorkDetType.Byulpyo).HwpData
            Dim curDocPlanName As String = ""
            '법령 전체 제목을 가져온다. 제대로 된 제목이 아니면 기본 정보 전체에서 제목을 가져온다.
            If lawdata.LawType = Com.LawType.Bub Or lawdata.LawType = Com.LawType.Siheng Then
                ' For Bub and Siheng types, the title is parsed from the HWP text and also
                ' replaces lawdata.LawName, which is written into 법령명_편집기 further down. Other
                ' types build the title from the stored name and type fields.
                curDocPlanName = revPlaninfo.parseLawInfo(WorkHwdData, , lawdata.LawRevType, lawdata.LawTopType, lawdata.LawType)
                lawdata.LawName = curDocPlanName
            Else
                curDocPlanName = Com.UtilContents.getRevDocTitle(lawdata.LawName, lawdata.LawTopType, lawdata.LawType, lawdata.LawLawTypeEtcName, lawdata.LawRevType, True)
            End If

            Dim LawAii As String = ""
            Dim LawActCom As String = ""
            Dim isOKAii As Boolean = False
            Dim isOKActCom As Boolean = False

            ' Extracts the reason and main-content sections from the CreateReViewContent HWP data.
            LawAii = revPlaninfo.getContentsText(WorkHwdData, Com.RevionPlanContextType.RevisionReason)
            LawActCom = revPlaninfo.getContentsText(WorkHwdData, Com.RevionPlanContextType.MAIN_CONTENTS)

            ' isOKAii becomes True only when "해당 법령안을" is missing or begins within the first 3
            ' characters, and "하게 된 이유 등을 기재" is present and begins at index 20 or earlier. For
            ' example, indexes 0 and 15 give True, and the text is then cleared.
            If LawAii.Trim.IndexOf("해당 법령안을") > 2 OrElse Not LawAii.Trim.Contains("하게 된 이유 등을 기재") OrElse LawAii.Trim.IndexOf("하게 된 이유 등을 기재") > 20 Then
                isOKAii = False
            Else
                isOKAii = True
            End If

            If isOKAii = True Then
                LawAii = ""
            End If
            ' isOKActCom becomes True only when both fixed phrases are present, the first begins
            ' at index 5 or earlier and the second at index 32 or earlier. In that case the
            ' main-content text is cleared before it is stored.
            If Not LawActCom.Trim.Contains("○○제도(정책)의 도입(안 제○조)") OrElse Not LawActCom.Trim.Contains("○○제도의 폐지(현행 제○조 삭제)") OrElse LawActCom.Trim.IndexOf("○○제도(정책)의 도입(안 제○조)") > 5 OrElse LawActCom.Trim.IndexOf("○○제도의 폐지(현행 제○조 삭제)") > 32 Then
                isOKActCom = False
            Else
                isOKActCom = True
            End If
            If isOKActCom = True Then
                LawActCom = ""
            End If
            Node = Nothing
            ' Overwrites the text child of 제안이유 and 주요내용, so both elements must already have a
            ' child node.
            Node = xmlDo.SelectSingleNode("/법령안편집기/법령안/제안이유").FirstChild
            Node.InnerText = LawAii

            Node = Nothing
            Node = xmlDo.SelectSingleNode("/법령안편집기/법령안/주요내용").FirstChild
            Node.InnerText = LawActCom

            Node = Nothing
            ' Converts to server form, for example "/gli2007/tmp/<GUID>/lsb.hwpx".
            WebSavePathLaw = WebSavePathLaw.Replace("\", "/")
            WebSavePathContent = WebSavePathContent.Replace("\", "/")
            Select Case workspaceDataList.LawViewMainLawDataList.LawCommandLine.EditorType
                Case Com.LawEditorType.LawContent
                    '법령 원문주소를 변경한다.
                    Node = xmlDo.SelectSingleNode("/법령안편집기/법령안")
                    ' For LawContent, 파일경로 is edited in place, while 법령안명 is removed and recreated
                    ' with the computed title.
                    Node.Attributes.GetNamedItem("파일경로").InnerText = WebSavePathLaw
                    Node.Attributes.RemoveNamedItem("법령안명")
                    attl = xmlDo.CreateNode(Xml.XmlNodeType.Attribute, "법령안명", Nothing)
                    attl.InnerText = curDocPlanName
                    Node.Attributes.SetNamedItem(attl)
                    Node = Nothing
                    '법령 원문시스템주소를 변경한다.
                    Node = xmlDo.SelectSingleNode("/법령안편집기/법령안/법령안시스템파일명")
                    Node.Attributes.GetNamedItem("파일경로").InnerText = WebSavePathContent
                    Node = Nothing

                Case Com.LawEditorType.LawReview
                    ' For LawReview, both 파일경로 and 심사안명 are removed and recreated as new
                    ' attributes, and the system file node gets the system.Law path.
                    Node = xmlDo.SelectSingleNode("/법령안편집기/심사안")
                    Node.Attributes.RemoveNamedItem("파일경로")
                    attl = xmlDo.CreateNode(Xml.XmlNodeType.Attribute, "파일경로", Nothing)
                    attl.InnerText = WebSavePathLaw
                    Node.Attributes.SetNamedItem(attl)
                    attl = Nothing

                    Node.Attributes.RemoveNamedItem("심사안명")
                    attl = xmlDo.CreateNode(Xml.XmlNodeType.Attribute, "심사안명", Nothing)
                    attl.InnerText = curDocPlanName
                    Node.Attributes.SetNamedItem(attl)
                    Node = Nothing


                    Node = xmlDo.SelectSingleNode("/법령안편집기/심사안/심사안시스템파일명")
                    Node.Attributes.GetNamedItem("파일경로").InnerText = WebSavePathContent
                    Node = Nothing
            End Select


            If Not lawdata.LawName Is Nothing Then
                If lawdata.LawName.Trim.Length > 0 Then
                    '법령명을 변경한다.
                    Dim xmlName As String = "/법령안편집기/법령안/법안정보카드"
                    ' An existing 법령명_편집기 element has its text replaced. Otherwise a new element
                    ' is appended under 법안정보카드. A Nothing or blank LawName skips both.
                    If Not xmlDo.SelectSingleNode(xmlName & "/법령명_편집기") Is Nothing Then
                        Node = xmlDo.SelectSingleNode(xmlName & "/법령명_편집기").FirstChild

                        Node.InnerText = lawdata.LawName
                        Node = Nothing
                    Else
                        Node = xmlDo.SelectSingleNode(xmlName)
                        attl = xmlDo.CreateNode(Xml.XmlNodeType.Element, "법령명_편집기", Nothing)
                        attl.InnerText = lawdata.LawName
                        Node.AppendChild(attl)
                        Node = Nothing

                    End If
                End If

            End If

            ' Jocheaksin laws stop here without setting 편집유형. The Finally block still runs after
            ' this Exit Sub and stores the XML again.
            If workspaceDataList.LawViewMainLawDataList.LawType = Com.LawType.Jocheaksin Then
                '따로 처리
                lawdata.LawinfoXmlString = xmlDo.OuterXml.Trim
                ContentAnalysis.Dispose()
                Exit Sub
            End If

            ' Marks the edit instruction type as 수정 for every non-Jocheaksin save.
            Node = xmlDo.SelectSingleNode("/법령안편집기/편집지시/편집유형").FirstChild
            Node.InnerText = "수정"
            Node = Nothing

        Catch exThIn As Threading.ThreadInterruptedException
        Catch exUp As Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success, on early exit and when an exception escapes. Whatever changes were
            ' made to xmlDo up to that point are therefore written back to LawinfoXmlString.
            lawdata.LawinfoXmlString = xmlDo.OuterXml.Trim
            ContentAnalysis.Dispose()
        End Try

    End Sub

End Class
