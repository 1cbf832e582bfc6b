' Downloads an administrative rule (행정규칙) document and its linked law file from the server, and
' uploads an edited workspace back as three files that the server then merges. downloadLawFile
' fetches the rule XML and reads the system file path and rule identifiers from it. It then
' returns either a downloaded law file path or freshly built LawViewMainList data.
' SetLawMainDataUpLoad sets the shared path fields and the GUID, calls LawDataCreate (which
' rewrites the XML through LawDataXmlUpdate and writes the XML, HWP and law files), then calls
' LawDataHttpSend to upload them and request the merge. The private helpers depend on those
' fields, so they only work inside SetLawMainDataUpLoad.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class WorkspaceAdmrulServerSave
    Inherits WorkspaceServerSaveIF

    ''' <summary>
    ''' Local folder for one upload: the temp folder's ServerData subfolder named by LawLSID,
    ''' deleted and recreated by each SetLawMainDataUpLoad call.
    ''' </summary>
    Private SavePath As String
    ''' <summary>
    ''' Local law file written by LawViewMainDataFileSave.Save and uploaded as system.Law.
    ''' </summary>
    Private SavePathLaw3 As String
    ''' <summary>
    ''' The path-rewritten rule XML, written as UTF-8 without a byte order mark.
    ''' </summary>
    Private SavePathXml As String
    ''' <summary>
    ''' HWP body file saved from the workspace's SUBCMT HWP data.
    ''' </summary>
    Private SavaPathLawContent As String
    ''' <summary>
    ''' Server temp folder \gli2007\tmp\&lt;GUID&gt;. LawDataXmlUpdate reads it in this backslash
    ''' form, and LawDataHttpSend then rewrites the field in place to forward slashes with a
    ''' trailing slash, so the XML update must come first.
    ''' </summary>
    Private SavePathServer As String
    Private SavePathZip As String
    ''' <summary>
    ''' The GUID with dashes removed and upper-cased, 32 hex characters; it is both the upload
    ''' file_path and the server folder name.
    ''' </summary>
    Private NewGuid As String

    '----------------------------------
    ' 서버에서 받은 
    ' 바로파일을 저장한다.
    ' (인정법령과 바로파일은 다음 함수 사용)
    '----------------------------------
    Sub New()
        MyBase.New()
        Me.m_class_name = "WorkspaceAdmrulServerSave"
    End Sub


    ''' <summary>
    ''' 서버에 업로드 된 파일 목록을 가지고 온다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>ServerDataList</remarks>
    Public Overrides Function getSeverSavedList() As System.Data.DataTable
        ' Asks only for page 1 of the list for the signed-in user's USR_SEQ and returns the
        ' helper's DataTable. On a general exception the server-down alert is shown, the loading
        ' window closes and the function ends without a value, so the caller gets Nothing; the two
        ' thread exceptions show no message.
        LoadingHelper.ProgressBarPerformStep("")

        Try
            Dim pHttp As FrameWork.Com.HttpWebHelper
            pHttp = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.AdminRuleSearchList)
            pHttp.WebParameter.Add("USR_SEQ", LawEditorProgramInfo.LawUserInfo.UserSEQ)
            pHttp.WebParameter.Add("PAGE", 1)

            Return pHttp.HttpWebRequest()

        Catch ex As System.Threading.ThreadAbortException
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As Exception
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex2)
            LoadingHelper.LoadingClose()
        End Try
       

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
    ''' 바로가기 파일 서버에서 다운로드하여 
    ''' Temp경로에 저장한다.
    ''' </summary>
    ''' <param name="ServerInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function downloadLawFile(ByVal ServerInfo As LawEditor.Biz.Structure.View.LawViewDataServerInfo, _
                                              Optional ByVal isEtcLaw As Boolean = False)
        ' Declared without a return type, so it returns Object. That is a local path String when
        ' the file has a .law3, .law3x or .law extension, a newly built LawViewMainList otherwise,
        ' or Nothing when a system file path was given but the download yielded an empty path.
        Dim LawMainListData As New LawViewMainList
        Dim LawInfoXml As New System.Xml.XmlDocument
        Dim admRulSeq As String = ""
        Dim admrul_id As String = ""
        Dim admrul_seq As String = ""
        Dim pubYd As String = ""
        Dim revDiv As String = ""
        Dim admrul_name As String = ""
        Dim fileFullpath As String = ""

        Dim Http As FrameWork.Com.HttpWebHelper
        Http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.AdmRulfileDownload)
        Http.WebServerType = HttpWebHelper.HttpWebServerType.WebApiServer

        ' The request always uses editorType DS, and the raw reply is kept on
        ' ServerInfo.LawinfoXmlString before it is parsed.
        Http.WebParameter.Add("admRulSeq", ServerInfo.LbicId)
        Http.WebParameter.Add("editorType", "DS")
        Http.WebParameter.Add("usrSeq", ServerInfo.UsrSeq)
        Dim Xmlhwp As String = Http.HttpWebRequestString()

        ' An ERROR reply and a blank reply both raise ExceptionLaw before LoadXml runs.
        If Xmlhwp = "ERROR" Or Xmlhwp.Trim = "" Then
            Throw New ExceptionLaw("본문 Xml 다운로드 에러 다시 시도 하세요!")
        End If
        ServerInfo.LawinfoXmlString = Xmlhwp

        LawInfoXml.LoadXml(Xmlhwp)


        Dim legacyNode As Xml.XmlNode = Nothing


        Dim lsb_rvs_legacyCommandLine As String
        Dim lsb_rvs_legacyName As String


        ' Each XPath below must match: SelectSingleNode gives Nothing for an absent node, and the
        ' following property access then throws NullReferenceException. The rule node's 파일경로
        ' attribute becomes fileFullpath, which LawServerDataOpen uses only for the .gz
        ' re-download.
        legacyNode = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙/행정규칙시스템파일명")
        lsb_rvs_legacyCommandLine = legacyNode.Attributes.GetNamedItem("파일경로").InnerText
        revDiv = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙/제개정구분").InnerText
        admrul_name = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙").Attributes.GetNamedItem("행정규칙명").InnerText
        admrul_id = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙/행정규칙ID").InnerText
        admrul_seq = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙/행정규칙일련번호").InnerText
        fileFullpath = LawInfoXml.SelectSingleNode("/법령안편집기/행정규칙").Attributes.GetNamedItem("파일경로").InnerText

        ' An empty system file path skips the download.
        If lsb_rvs_legacyCommandLine <> "" Then
            lsb_rvs_legacyLawContentPath = Me.LawServerDataOpen(lsb_rvs_legacyCommandLine, fileFullpath, LawMainListData)
        End If

        If lsb_rvs_legacyCommandLine = "" Or lsb_rvs_legacyLawContentPath <> "" Then
            ' The extension test ignores case, so the "system.Law" that the upload writes is opened.
            If String.Equals(IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3", StringComparison.OrdinalIgnoreCase) Or String.Equals(IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law3x", StringComparison.OrdinalIgnoreCase) Or String.Equals(IO.Path.GetExtension(lsb_rvs_legacyLawContentPath), ".law", StringComparison.OrdinalIgnoreCase) Then
                Return lsb_rvs_legacyLawContentPath
            Else
                ' When no readable law file was found, blank data is created from the rule ID and
                ' sequence, and the 제개정구분 text is mapped to a LawRevType value.
                Dim lawViewDataNewCreate As New LawUtilNewCreate(LawMainListData)
                lawViewDataNewCreate.LawDataNewCreate(admrul_id, admrul_seq, pubYd)
                LawMainListData.LawViewMainLawDataList.LawRevType = UtilLawTypeNameCode.GetLawTypeDataNameToType(GetType(FrameWork.Com.LawRevType), revDiv)

                Return LawMainListData
            End If
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    '''  데이터를 서버로 전송한다.
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetLawMainDataUpLoad(ByVal workspaceDataList As LawViewMainList)

        Dim lawViewMainData As LawViewMainLawData
        lawViewMainData = workspaceDataList.LawViewMainLawDataList
        '행정규칙이므로 인정법령 처리없이 바로 처리
        NewGuid = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper

        ' Example: with LawLSID 123 the local folder is <tmp>\ServerData\123, holding system.Law,
        ' admRulinfo.xml and lsb.hwp, and the server folder is \gli2007\tmp\<GUID>.
        SavePath = String.Format("{0}\ServerData\{1}", FrameWork.Com.UtilFolder.GetTmpFolder(), lawViewMainData.LawLSID)
        SavePathLaw3 = String.Format("{0}\system.Law", SavePath)
        SavePathXml = String.Format("{0}\admRulinfo.xml", SavePath)
        SavaPathLawContent = String.Format("{0}\lsb.hwp", SavePath)
        SavePathServer = String.Format("\gli2007\tmp\{0}", NewGuid)

        SavePathZip = String.Format("{0}\{1}.zip", SavePath, NewGuid)

        '저장될 임시폴더 생성
        LoadingHelper.NowLoading("서버저장", "법령을 서버에 저장 중 입니다.", False, False)
        If IO.Directory.Exists(SavePath) Then
            IO.Directory.Delete(SavePath, True)
        End If
        IO.Directory.CreateDirectory(SavePath)

        '생성된 폴더에 파일을 생성한다.

        LoadingHelper.ProgressBarPerformStep(20, "")
        ' LawDataCreate has to finish first, because LawDataHttpSend uploads the three files it
        ' writes.
        LawDataCreate(SavePath, workspaceDataList)
        LoadingHelper.ProgressBarPerformStep(60, "")

        '서버에 보낼 파일 http로 전송
        LawDataHttpSend(workspaceDataList)
        LoadingHelper.ProgressBarPerformStep(100, "")
        LoadingHelper.LoadingClose()

    End Sub

    ''' <summary>
    ''' 관련법령 LBI_ID에 해당하는 law3파일을 tmp폴더에 다운로드 한다.
    ''' </summary>
    ''' <param name="LawDownFile"></param>
    ''' <param name="workspaceDataList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LawServerDataOpen(ByVal LawDownFile As String, ByVal lsb_rvs_legacyPath As String, ByVal workspaceDataList As LawViewMainList) As String
        ' The local name is the temp folder plus the server file name; a name without an extension
        ' gets .law. For example, /x/system becomes <tmp>\system.law, while /x/a.law3 stays
        ' <tmp>\a.law3.
        Dim LawFileName As String = ""
        Dim DownLoadFileName As String = ""
        LawFileName = IO.Path.GetFileName(LawDownFile)
        DownLoadFileName = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetTmpFolder(), LawFileName)
        Dim downloadFilename1 As String = String.Format("{0}\{1}", FrameWork.Com.UtilFolder.GetTmpFolder(), IO.Path.GetFileNameWithoutExtension(LawDownFile))

        Dim Http As FrameWork.Com.HttpWebHelper
        Http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawSystemLibaryDownLoad)

        LoadingHelper.ProgressBarPerformStep(30, "")

        If IO.Path.GetExtension(LawDownFile) = "" Then
            DownLoadFileName = String.Format("{0}.law", downloadFilename1)
        End If
        Http.WebParameter.Add("ENT_FILE_PATH", LawDownFile)

        Http.HttpWebDownLoad(DownLoadFileName)

        ' The chosen local path is also kept in the inherited LawDownLocalFile.
        LawDownLocalFile = DownLoadFileName

        ' This extension test is case-sensitive. For a .gz file the returned path comes from a
        ' second download built from the product link constant, port 80, /file/download/ and
        ' lsb_rvs_legacyPath, which is the rule's 파일경로 value.
        If IO.Path.GetExtension(DownLoadFileName) = ".gz" Then
            Dim doneFileName As String
            ''압축 파일인 경우 : .gz
            Dim filedownurl As String = FrameWork.Com.UtilHttpWeb.ToServerBase(FrameWork.Com.ProductData.LINK_LAWMAKING_GO_KR & ":80/file/download/" & lsb_rvs_legacyPath)

            Dim gugbun As Boolean = True
            doneFileName = UtilHttpWeb.HttpKlawFileDownLoad(filedownurl, Nothing, gugbun, Nothing)
            Return doneFileName
        Else
            Return DownLoadFileName
        End If


    End Function


    ''' <summary>
    ''' 서버 전송
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Private Sub LawDataHttpSend(ByVal workspaceDataList As LawViewMainList)

        Dim returnString As String = ""
        Dim http As FrameWork.Com.HttpWebHelper

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(SavePathXml)

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(SavaPathLawContent)

        '파일 업로드
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileUpLoad)
        http.WebParameter.Add("upload_target", "/relLawmk")
        http.WebParameter.Add("file_path", NewGuid)
        http.HttpWebUpLoadParam(SavePathLaw3)

        '파일 merge
        http = New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawFileMerge)
        http.WebServerType = HttpWebHelper.HttpWebServerType.WebApiServer
        ' Example: \gli2007\tmp\ABC becomes /gli2007/tmp/ABC/. This overwrites the field, so it
        ' has to follow LawDataXmlUpdate, which built its paths from the backslash form.
        SavePathServer = SavePathServer.Replace("\", "/") + "/"
        http.WebParameter.Add("admRulSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
        http.WebParameter.Add("tmpFilePath", SavePathServer)

        returnString = http.HttpWebRequestString()
        ' Any reply other than exactly SUCCESS raises ExceptionLaw, even though the three uploads
        ' have already been sent.
        If returnString <> "SUCCESS" Then
            Throw New ExceptionLaw("서버 저장에 실패 했습니다. 다시 시도하세요.")
        End If

    End Sub

    ''' <summary>
    ''' 서버로 전송할 파일 생성
    ''' </summary>
    ''' <param name="SavePath"></param>
    ''' <param name="workspaceDataList"></param>
    ''' <remarks></remarks>
    Private Sub LawDataCreate(ByVal SavePath As String, ByVal workspaceDataList As LawViewMainList)
        ' Fetches the current rule XML again, with the editor type code taken from
        ' LawCommandLine.EditorType, and rewrites its two file paths. It then writes the XML and
        ' HWP files; the law file is written only if the Try block completed.
        Dim lawViewMainData As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList

        '저장할 xml 파일 생성
        Dim xmlDoc As New Xml.XmlDocument

        Dim HwpWin As New FrameWork.HwpControl.LEHwpEdit
        '저장할 XML파일 작성 Xml내부이므로 인정법령 처리할 필요 없음
        Try
            Dim httpXml As New FrameWork.Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.AdmRulfileDownload)
            httpXml.WebServerType = FrameWork.Com.HttpWebHelper.HttpWebServerType.WebApiServer

            httpXml.WebParameter.Add("admRulSeq", workspaceDataList.LawViewMainLawDataList.LawCommandLine.LbicId)
            httpXml.WebParameter.Add("editorType", FrameWork.Com.UtilLawTypeNameCode.GetLawTypeData(workspaceDataList.LawViewMainLawDataList.LawCommandLine.EditorType, UtilLawTypeNameCode.TypeStringType.CodeString, True))
            httpXml.WebParameter.Add("usrSeq", FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserSEQ)

            Dim Xmlhwp As String = httpXml.HttpWebRequestString()

            ' Nothing, ERROR and blank all raise ExceptionLaw; OrElse keeps Trim from running on
            ' Nothing.
            If Xmlhwp Is Nothing OrElse Xmlhwp = "ERROR" OrElse Xmlhwp.Trim = "" Then
                Throw New ExceptionLaw("본문 Xml 다운로드 에러 다시 시도 하세요!")
            End If

            '서버로 전송 할 XML을 만든다.
            LawDataXmlUpdate(workspaceDataList, Xmlhwp)
            xmlDoc.LoadXml(Xmlhwp)

            Dim utf8WithoutBom As System.Text.Encoding = New System.Text.UTF8Encoding(False)
            Using Writer As IO.TextWriter = New IO.StreamWriter(SavePathXml, False, utf8WithoutBom)
                Writer.Write(xmlDoc.InnerXml)
                Writer.Flush()
                Writer.Close()
            End Using

            ' The HWP body is taken from the SUBCMT HWP data of the ALL view.
            Dim lssb_xml_HwpSave As String = lawViewMainData.LawViewLawSubUtil(LawViewType.ALL, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.SUBCMT).HwpData


            '저장할 HWP파일 작성
            HwpWin.UtilHwp.SetData(lssb_xml_HwpSave, False)

            HwpWin.UtilHwp.SaveAs(SavaPathLawContent)

        Catch ex1 As System.Threading.ThreadInterruptedException
            Throw
        Catch ex As System.Threading.ThreadAbortException
        Catch ex2 As Exception
            Throw ex2
        Finally
            HwpWin.Dispose()
        End Try

        '저장할 LAW3 파일생성( 행정은 confirm 내용이 law3 파일이다.)
        LawEditor.Biz.Structure.View.LawViewMainDataFileSave.Save(SavePathLaw3, workspaceDataList)

    End Sub

    ''' <summary>
    ''' 서버로 전송할 XML을 업데이트 한다. - 행정은 파일 경로만 수정
    ''' </summary>
    ''' <param name="workspaceDataList"></param>
    ''' <param name="xmlContents">수정할 xml 정보</param>
    ''' <remarks></remarks>
    Private Sub LawDataXmlUpdate(ByVal workspaceDataList As LawViewMainList, _
                          ByRef xmlContents As String)
        ' Points the rule node's 파일경로 at the server lsb.hwp and the system file node's 파일경로 at the
        ' server system.Law, e.g. /gli2007/tmp/<GUID>/lsb.hwp. The trimmed result goes back
        ' through xmlContents and onto LawinfoXmlString. Both nodes and attributes must exist, or
        ' a NullReferenceException follows.
        Dim lawViewMainData As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
        Dim xmlDoc As New Xml.XmlDocument
        '수정 리스트 목록 한건식 
        '수정 데이터를 
        xmlDoc.LoadXml(xmlContents)

        ' This relies on SavePathServer still holding the backslash form set by
        ' SetLawMainDataUpLoad.
        Dim lssbPath As String = String.Format("{0}\{1}", SavePathServer, IO.Path.GetFileName(SavaPathLawContent))
        Dim law3path As String = String.Format("{0}\{1}", SavePathServer, IO.Path.GetFileName(SavePathLaw3))

        lssbPath = lssbPath.Replace("\", "/")
        law3path = law3path.Replace("\", "/")

        Dim lawnode As Xml.XmlNode
        lawnode = xmlDoc.SelectSingleNode("/법령안편집기/행정규칙")
        lawnode.Attributes.GetNamedItem("파일경로").InnerText = lssbPath

        lawnode = xmlDoc.SelectSingleNode("/법령안편집기/행정규칙/행정규칙시스템파일명")
        lawnode.Attributes.GetNamedItem("파일경로").InnerText = law3path
        lawnode = Nothing

        xmlContents = xmlDoc.OuterXml.Trim

        lawViewMainData.LawinfoXmlString = xmlDoc.OuterXml.Trim

    End Sub
End Class
