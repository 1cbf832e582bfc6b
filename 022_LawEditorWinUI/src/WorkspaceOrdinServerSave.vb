' Loads and saves an ordinance draft on the law server. downloadLawFile fetches the draft's info
' XML and reads two file paths from it. It then either downloads the stored file and returns its
' local path, or returns a newly built LawViewMainList. Saving starts at SetLawMainDataUpLoad,
' which sets a fresh GUID and the path fields. LawDataCreate then writes amllinfo.xml, lsb.hwp and
' system.Law locally, with the XML's paths rewritten to the server folder. Last, LawDataHttpSend
' uploads the three files and registers that folder.
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer

Public Class WorkspaceOrdinServerSave
    Inherits WorkspaceServerSaveIF

    ''' <summary>
    ''' Local working folder for one save, tmp\ServerData\&lt;LawLSID&gt;; SetLawMainDataUpLoad sets
    ''' it, and the other path fields sit inside it.
    ''' </summary>
    Private SavePath As String
    Private SavePathLaw3 As String
    Private SavePathXml As String
    Private SavaPathLawContent As String
    ''' <summary>
    ''' Server-side folder \gli2007\tmp\&lt;GUID&gt;. LawDataXmlUpdate uses it in this backslash
    ''' form, and LawDataHttpSend later rewrites the field with forward slashes and a trailing
    ''' slash.
    ''' </summary>
    Private SavePathServer As String
    Private SavePathZip As String
    ''' <summary>
    ''' Guid text with its four hyphens removed and upper-cased, so 32 hex digits. It names the
    ''' server folder and is the file_path of every upload, so each save gets a new folder.
    ''' </summary>
    Private NewGuid As String

    Public Sub New()
        m_class_name = "WorkspaceOrdinServerSave"
    End Sub

#Region "Server Save List"

    ''' <summary>
    ''' Requests page 1 of the current user's saved list. Returns Nothing when the thread is aborted
    ''' or interrupted. On any other error it also returns Nothing, after showing the server-down
    ''' message and closing the loading dialog.
    ''' </summary>
    Public Overrides Function getSeverSavedList() As DataTable

        LoadingHelper.ProgressBarPerformStep("")

        Dim w As HttpWebHelper
        Try
            '9326-서버저장목록조회
            w = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9326, HttpWebHelper.HttpWebServerType.Law)
            w.WebParameter.Add("USR_SEQ", LawEditorProgramInfo.LawUserInfo.UserSEQ)
            w.WebParameter.Add("PAGE", 1)
            Return w.HttpWebRequest()

        Catch tae As Threading.ThreadAbortException
            ' no proceed , not an error
        Catch tie As Threading.ThreadInterruptedException
            ' no proceed , not an error
        Catch ex As Exception
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            LoadingHelper.LoadingClose()
        End Try
    End Function

    Public Overrides Function requestServerSavedInfo(lbic_id As String, userSeq As String, editType As String) As String

    End Function



    ''' <summary>
    ''' Returns an Object: a local file path string, a new LawViewMainList, or Nothing. The fetched
    ''' XML is also kept on ServerInfo.LawinfoXmlString for later use.
    ''' </summary>
    Public Overrides Function downloadLawFile(ByVal ServerInfo As LawViewDataServerInfo, Optional isEtcLaw As Boolean = False) As Object

        Dim viewMainList As New LawViewMainList()

        Dim loadXmlDoc As New Xml.XmlDocument()
        Dim lsb_rvs_legacyPath As String = ""
        Dim xmlString As String
        Dim legLawTypeName As String = ""
        Dim legOrgName As String = ""
        Dim legLawTypeCode As String = ""
        Dim LawAppSubMiddleName As String = ""
        Dim nodes As Xml.XmlNode
        Dim legacy_csFileName As String

        Dim w As HttpWebHelper
        w = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9328, HttpWebHelper.HttpWebServerType.Law)
        w.WebServerType = HttpWebHelper.HttpWebServerType.LinkLaw
        w.WebParameter.Add("ordinSeq", ServerInfo.LbicId)
        w.WebParameter.Add("cls", "DS")
        w.WebParameter.Add("usrSeq", ServerInfo.UsrSeq)
        xmlString = w.HttpWebRequestString(Nothing, "")
        ' A reply of exactly "ERROR", or one that is blank after trimming, counts as a failed
        ' download.
        If xmlString = "ERROR" Or xmlString.Trim() = "" Then
            Throw New ExceptionLaw("본문 Xml 다운로드 에러 다시 시도 하세요!")
        End If
        ServerInfo.LawinfoXmlString = xmlString
        loadXmlDoc.LoadXml(xmlString)

        nodes = Nothing
        ' Both nodes must exist and carry a 파일경로 attribute, or the attribute access throws. These
        ' are the same attributes LawDataXmlUpdate writes during a save.
        nodes = loadXmlDoc.SelectSingleNode("/법령안편집기/자치법규/자치법규시스템파일명")
        legacy_csFileName = nodes.Attributes.GetNamedItem("파일경로").InnerText

        nodes = Nothing
        nodes = loadXmlDoc.SelectSingleNode("/법령안편집기/자치법규")
        lsb_rvs_legacyPath = nodes.Attributes.GetNamedItem("파일경로").InnerText

        ' The stored file is downloaded only when the system file name is non-empty. Otherwise
        ' lsb_rvs_legacyLawContentPath keeps whatever value it already holds.
        If legacy_csFileName <> "" Then
            lsb_rvs_legacyLawContentPath = LawServerDataOpen(legacy_csFileName, lsb_rvs_legacyPath, viewMainList)
        End If

        If (legacy_csFileName = "") Or (lsb_rvs_legacyLawContentPath <> "") Then
            ' The extension test ignores case, so "A.LAW3" is returned as a path too. Any other
            ' extension, such as .hwp, falls through to building a new document.
            If String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3", StringComparison.OrdinalIgnoreCase) Or String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3x", StringComparison.OrdinalIgnoreCase) Or String.Equals(System.IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law", StringComparison.OrdinalIgnoreCase) Then
                Return lsb_rvs_legacyLawContentPath
            Else
                '' XML을 가지고 
                Dim util = New LawUtilNewCreate(viewMainList)
                ' The organ, type and code arguments are the local strings declared above, which
                ' nothing in this method reassigns.
                util.LawDataNewCreate(legOrgName, legLawTypeName, legLawTypeCode, "")

                viewMainList.LawViewMainLawDataList.LawRevType = UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(LawRevType), LawAppSubMiddleName)

                Return viewMainList
            End If
        End If

        ' Reached only when a system file name was given but the download produced an empty path.
        Return Nothing

    End Function

#End Region

    Public Overrides Sub SetLawMainDataUpLoad(workspaceDataList As LawViewMainList)
        Dim LawdataUildata As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
        ' The path fields must be set here before LawDataCreate and LawDataHttpSend read them. For
        ' example, LawLSID "X" gives tmp\ServerData\X\system.Law, amllinfo.xml and lsb.hwp.
        NewGuid = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper()

        '저장 위치 Folder
        SavePath = String.Format("{0}\ServerData\{1}", UtilFolder.GetTmpFolder, LawdataUildata.LawLSID)
        SavePathLaw3 = String.Format("{0}\system.Law", SavePath)
        SavePathXml = String.Format("{0}\amllinfo.xml", SavePath)

        SavaPathLawContent = String.Format("{0}\lsb.hwp", SavePath)
        SavePathServer = String.Format("\gli2007\tmp\{0}", NewGuid)
        SavePathZip = String.Format("{0}\{1}.zip", SavePath, NewGuid)

        LoadingHelper.NowLoading("서버저장", "법령을 서버에 저장 중 입니다.", False, False)

        ' Deleting first removes files left by an earlier save of the same law before the new ones
        ' are written.
        If System.IO.Directory.Exists(SavePath) Then
            System.IO.Directory.Delete(SavePath, True)
        End If
        System.IO.Directory.CreateDirectory(SavePath)

        LoadingHelper.ProgressBarPerformStep(20, "")

        ' Order matters: LawDataCreate writes the files that LawDataHttpSend uploads.
        LawDataCreate(SavePath, workspaceDataList)
        LoadingHelper.ProgressBarPerformStep(60, "")

        LawDataHttpSend(workspaceDataList)
        LoadingHelper.ProgressBarPerformStep(100, "")

        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' Downloads the server file into the temp folder and returns its local path. A name without an
    ''' extension, for example ".../abc", is saved as tmp\abc.law. LawDownLocalFile records this
    ''' first download even when a second download follows.
    ''' </summary>
    Private Function LawServerDataOpen(LawDownFile As String, lsb_rvs_legacyPath As String, workspaceDataList As LawViewMainList) As String
        Dim strServerFileName As String = System.IO.Path.GetFileName(LawDownFile)
        Dim strLawDownPath As String = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), strServerFileName)
        Dim strLawDirName As String = String.Format("{0}\{1}", UtilFolder.GetTmpFolder(), System.IO.Path.GetFileNameWithoutExtension(LawDownFile))

        Dim w As HttpWebHelper
        w = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9310CSFileDownload, HttpWebHelper.HttpWebServerType.Law)
        LoadingHelper.ProgressBarPerformStep(30, "")

        If (IO.Path.GetExtension(LawDownFile) = "") Then
            strLawDownPath = String.Format("{0}.law", strLawDirName)
        End If

        w.WebParameter.Add("ENT_FILE_PATH", LawDownFile)
        w.HttpWebDownLoad(strLawDownPath)
        LawDownLocalFile = strLawDownPath


        ' This test is case-sensitive, unlike the one in downloadLawFile. A .gz file triggers a
        ' second download of lsb_rvs_legacyPath from the link server on port 80, and that
        ' download's returned path replaces the .gz path.
        If System.IO.Path.GetExtension(strLawDownPath) = ".gz" Then
            Dim url As String = ""
            Dim isLinkLaw As Boolean
            url = UtilHttpWeb.ToServerBase(String.Format("{0}:80/file/download/{1}", ProductData.LINK_LAWMAKING_GO_KR, lsb_rvs_legacyPath))
            isLinkLaw = True
            strLawDownPath = UtilHttpWeb.HttpKlawFileDownLoad(url, Nothing, isLinkLaw, Nothing)
            Return strLawDownPath
        Else
            Return strLawDownPath
        End If

    End Function

    Private Sub LawDataHttpSend(workspaceDataList As LawViewMainList)
        Dim result As String = ""

        Dim LawdataUildata As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList

        ' Each upload uses a fresh helper, so parameters from the previous request are not carried
        ' over. All three files go under the same GUID file_path.
        Dim hw1 As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9353FileStringUpload, HttpWebHelper.HttpWebServerType.Law)

        hw1.WebParameter.Add("upload_target", "/relLawmk")
        hw1.WebParameter.Add("file_path", NewGuid)
        hw1.HttpWebUpLoadParam(SavePathXml)

        hw1 = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9353FileStringUpload, HttpWebHelper.HttpWebServerType.Law)

        hw1.WebParameter.Add("upload_target", "/relLawmk")
        hw1.WebParameter.Add("file_path", NewGuid)
        hw1.HttpWebUpLoadParam(SavaPathLawContent)

        hw1 = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9353FileStringUpload, HttpWebHelper.HttpWebServerType.Law)

        hw1.WebParameter.Add("upload_target", "/relLawmk")
        hw1.WebParameter.Add("file_path", NewGuid)
        hw1.HttpWebUpLoadParam(SavePathLaw3)

        hw1 = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9329, HttpWebHelper.HttpWebServerType.Law)
        hw1.WebServerType = HttpWebHelper.HttpWebServerType.LinkLaw
        ' For example, \gli2007\tmp\ABC becomes /gli2007/tmp/ABC/. The field itself is changed, so
        ' this must run after LawDataXmlUpdate, which builds its paths from the backslash form.
        SavePathServer = SavePathServer.Replace("\", "/") & "/"
        hw1.WebParameter.Add("ordinSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
        hw1.WebParameter.Add("tmpFilePath", SavePathServer)
        hw1.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)

        result = hw1.HttpWebRequestString(Nothing, "")

        ' Only the exact reply "SUCCESS" counts; any other reply throws even though the three
        ' files are already uploaded.
        If result <> "SUCCESS" Then
            Throw New ExceptionLaw("서버 저장에 실패 했습니다. 다시 시도하세요.")
        End If

    End Sub

    ''' <summary>
    ''' Fetches the draft's XML, rewrites its file paths, and writes amllinfo.xml. It then saves the
    ''' main view's lsb HWP data as lsb.hwp and finally writes system.Law from the in-memory
    ''' document.
    ''' </summary>
    Private Sub LawDataCreate(SavePath As String, workspaceDataList As LawViewMainList)

        Dim LawdataUildata As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList

        Dim loadXmlDoc As New System.Xml.XmlDocument
        Dim hwpOnlyLawEdit As LEHwpEdit = New LEHwpEdit()

        Try

            Dim hw1 As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Req9328, HttpWebHelper.HttpWebServerType.Law)

            hw1.WebServerType = HttpWebHelper.HttpWebServerType.LinkLaw
            hw1.WebParameter.Add("ordinSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
            hw1.WebParameter.Add("editorType", UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawCommandLine.EditorType, LawTypeDataUtil.TypeStringType.NameStringData, True))
            hw1.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
            Dim result As String = hw1.HttpWebRequestString(Nothing, "")


            ' Must come before the write below: it rewrites the fetched XML and stores it in
            ' LawinfoXmlString, which is what gets reloaded and saved.
            LawDataXmlUpdate(workspaceDataList, result)
            loadXmlDoc.LoadXml(LawdataUildata.LawinfoXmlString)
            ' Written as UTF-8 without a byte-order mark.
            Dim utf8WithoutBom As System.Text.Encoding = New System.Text.UTF8Encoding(False)

            Using writer As System.IO.TextWriter = New System.IO.StreamWriter(SavePathXml, False, utf8WithoutBom)
                writer.Write(loadXmlDoc.InnerXml)
                writer.Flush()
                writer.Close()
            End Using

            Dim LawHwpData As String
            ' Takes the lsb HWP data of the main view and saves it through a standalone HWP
            ' editor, which the Finally block disposes.
            LawHwpData = LawdataUildata.LawViewLawSubUtil(LawViewType.MainView, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.lsb).HwpData
            hwpOnlyLawEdit.UtilHwp.SetData(LawHwpData, False)
            hwpOnlyLawEdit.UtilHwp.SaveAs(SavaPathLawContent)

        Catch exa As Threading.ThreadInterruptedException
            Throw

        Catch exb As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            hwpOnlyLawEdit.Dispose()
        End Try

        LawViewMainDataFileSave.Save(SavePathLaw3, workspaceDataList)
    End Sub

    ''' <summary>
    ''' Points the XML at the uploaded server files. With server folder \gli2007\tmp\ABC, 자치법규 gets
    ''' /gli2007/tmp/ABC/lsb.hwp and 자치법규시스템파일명 gets /gli2007/tmp/ABC/system.Law. The result is
    ''' returned through xmlContents and also stored on the law data.
    ''' </summary>
    Private Sub LawDataXmlUpdate(workspaceDataList As LawViewMainList, ByRef xmlContents As String)
        Dim LawdataUildata As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList

        Dim XmlFilePath As String = SavePathServer
        Dim HwpFilePath As String = String.Format("{0}\{1}", XmlFilePath, System.IO.Path.GetFileName(SavaPathLawContent))
        Dim Law3FilePath As String = String.Format("{0}\{1}", XmlFilePath, System.IO.Path.GetFileName(SavePathLaw3))

        HwpFilePath = HwpFilePath.Replace("\", "/")
        Law3FilePath = Law3FilePath.Replace("\", "/")

        Dim loadXmlDoc As New System.Xml.XmlDocument
        loadXmlDoc.LoadXml(xmlContents)

        Dim nodes As Xml.XmlNode
        ' Both nodes must exist with a 파일경로 attribute, or the assignment throws.
        nodes = loadXmlDoc.SelectSingleNode("/법령안편집기/자치법규")
        nodes.Attributes.GetNamedItem("파일경로").InnerText = HwpFilePath

        nodes = loadXmlDoc.SelectSingleNode("/법령안편집기/자치법규/자치법규시스템파일명")
        nodes.Attributes.GetNamedItem("파일경로").InnerText = Law3FilePath

        nodes = Nothing

        xmlContents = loadXmlDoc.OuterXml.Trim()
        LawdataUildata.LawinfoXmlString = loadXmlDoc.OuterXml.Trim()

    End Sub

End Class
