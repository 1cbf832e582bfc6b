' Analyzes an other-law amendment (타법개정). It looks up the named law on KLaw, fills the passed law
' view data from the first matching row and loads that law's body. The body comes from a styled
' HWP stored on the file server when one exists, and otherwise from the KLaw XML or HWP file. The
' amendment command text is then built from the workspace's main law body with ADCreateUtil, given
' a title and header, styled and stored as the target's new body. RevisionCommandUtil then splits
' it into revision commands, and the attachment and related-revision data are loaded last.
' insertPGLink replaces the server's link rows for the workspace law with the newest Val9 group
' from the Dae table, and getRevPartTypeString turns a revision part type into its Korean label.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HDF.Common
Imports System.IO
Imports System.Xml
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com
Imports LawEditor.UI.Common
Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Partial Public Class LawPGUtilComWork

    '--------------------------------------------------------------------------------
    ' Title : public bool updateTabeobData( )
    ' Desc  : 타법개정 분석
    '--------------------------------------------------------------------------------
    Public Function updateTabeobData(ByVal LawName As String, ByVal LawTopType As LawTopType, ByVal LawSubType As LawType, ByVal etcDesc As String, ByVal tabeobViewData As LawViewMainLawData, ByVal workspaceDataList As LawViewMainList) As Boolean


        ' The loading indicator is closed only at the end of the normal path, or after a swallowed
        ' thread interruption or abort; no path that throws closes it here.
        LoadingHelper.NowLoading("타법개정 분석", "법령 정보를 다운로드합니다.")
        Dim dtLawList As DataTable
        Dim tabeobHttp As HttpWebHelper
        ' Queries KLaw for laws matching LawName; whatever the number of rows returned, only the
        ' first row is used as the law to work on.
        tabeobHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.TabeobLaw, HttpWebHelper.HttpWebServerType.KlawLaw)
        tabeobHttp.WebParameter.Add(HttpWebHelper.KLawParamKeyType.LS_NM, LawName)
        dtLawList = tabeobHttp.HttpWebRequest()

        LoadingHelper.ProgressBarPerformStep(10)

        ' With no matching row the target's LSID is blanked before the ExceptionLaw, so the target
        ' does not keep an ID from an earlier run.
        If Not (DataTableHelper.GetRowCount(dtLawList) > 0) Then
            If tabeobViewData IsNot Nothing Then tabeobViewData.LawLSID = ""
            Throw New ExceptionLaw("타법개정분석 실패 : 해당된 법령이 존재하지않습니다.")
        End If

        Dim LS_ID As String
        Dim ANC_NO As String
        Dim ANC_NO_DESC As String
        Dim ANC_YD As String = ""
        Dim EF_YD As String = ""
        Dim CPT_OFI_NM As String
        Dim ANC_YD_VIEW As String = ""
        Dim EF_YD_VIEW As String = ""
        Dim FILE_PATH As String = ""
        Dim LSI_SEQ As String
        Dim LS_CLS_NM As String = ""
        Dim LS_NM As String

        ' Each column of row 0 is converted implicitly to String; the STYLED_PG_SAVE_YN check
        ' further down also reads this same row.
        LS_ID = dtLawList.Rows(0)("LS_ID")
        LSI_SEQ = dtLawList.Rows(0)("LSI_SEQ")
        LS_CLS_NM = dtLawList.Rows(0)("LS_CLS_NM")
        LS_NM = dtLawList.Rows(0)("LS_NM")
        ANC_NO = dtLawList.Rows(0)("ANC_NO")
        ANC_NO_DESC = dtLawList.Rows(0)("ANC_NO_DESC")
        ANC_YD = dtLawList.Rows(0)("ANC_YD")
        EF_YD = dtLawList.Rows(0)("EF_YD")
        CPT_OFI_NM = dtLawList.Rows(0)("CPT_OFI_NM")
        ANC_YD_VIEW = dtLawList.Rows(0)("ANC_YD_VIEW")
        EF_YD_VIEW = dtLawList.Rows(0)("EF_YD_VIEW")
        FILE_PATH = dtLawList.Rows(0)("FILE_PATH")

        LoadingHelper.ProgressBarPerformStep(20)

        ' From here the target carries the downloaded law's identity; the server HWP lookup keys
        ' on the LawLSID, LawLSISeq and LawEFDate set here, and the attachment list keys on
        ' LawLSID and LawLSISeq.
        tabeobViewData.LawLSID = LS_ID
        tabeobViewData.LawLSISeq = LSI_SEQ
        tabeobViewData.LawType = UtilContents.ConvertStrToLawType(LS_CLS_NM)
        tabeobViewData.LawName = LS_NM
        tabeobViewData.LawANCNO = ANC_NO
        tabeobViewData.LawANCDate = ANC_YD
        tabeobViewData.LawEFDate = EF_YD
        tabeobViewData.LawCPTOFINM = CPT_OFI_NM
        tabeobViewData.LawFilePath = FILE_PATH
        tabeobViewData.LawRevType = LawRevType.tabeobRev
        ' Its row in the 타법개정 법령목록 (법령명, 법령종류, 법령ID), as the 작성 forms give theirs: its 업데이트 marks it 완료
        ' (LawFileAnalyzerBase.AnalyzerExecWork, by Val5 = LSID).
        Dim tabeobList As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LawLink)
        ' The first column is a 1-based sequence: with 2 rows already listed, the new row gets 3.
        ' The third column is left empty.
        tabeobList.Rows.Add(tabeobList.Rows.Count + 1, LS_NM, "", LS_CLS_NM, LS_ID)


        ' A class name not in these lists leaves LawTopType as it was; only LawTopType.Law makes
        ' the server-HWP branch below possible.
        Select Case LS_CLS_NM
            Case "법률", "대통령령", "총리령", "부령"
                tabeobViewData.LawTopType = LawTopType.Law
            Case "훈령", "예규", "고시", "공고"
                tabeobViewData.LawTopType = LawTopType.LawLimit
            Case "대통령훈령", "국무총리훈령"
                tabeobViewData.LawTopType = LawTopType.LawLimit
            Case "조례", "규칙"
                tabeobViewData.LawTopType = LawTopType.LawSelf
        End Select

        Try
            ' Reset for every load so the flag reflects only this law; it decides below whether
            ' the KLaw file is downloaded.
            workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False
            ' 서버Hwp문서저장된경우 서버 Hwp문서 불러옴
            Dim KlawHwpData As String = ""
            ' 서버 Hwp문서저장되어있는경우 서버Hwp문서 다운로드
            If tabeobViewData.LawTopType = LawTopType.Law _
                AndAlso dtLawList.Rows(0)("STYLED_PG_SAVE_YN") = "Y" Then
                KlawHwpData = FileServerLoadUtil.downloadStyledHwpFromServer(LawEditor.FrameWork.Com.LawTopType.Law, tabeobViewData.LawLSID, tabeobViewData.LawLSISeq, tabeobViewData.LawEFDate, LawMainDataWorkType.PgWork)
                '서버Hwp문서 다운로드성공하면 본문1HwpData에 Hwp문서저장 및 파일경로저장
                If tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData() Is Nothing Then
                    ' A 본문1 entry is created only when HangmogData has none; an existing entry is
                    ' kept, and only its HWP slots are overwritten below.
                    tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).LawDataAdd(tabeobViewData.LawName, "본문1", True, KlawHwpData, "", "", LawViewDataFileStateType.FileNormal, LawViewDataFileType.Empty, LawRevPartType.none, "")
                End If

                ' The server copy is used only if it is non-empty and its trimmed plain text is
                ' longer than 20 characters. For example, a document whose trimmed text is 15
                ' characters is ignored and the KLaw file is loaded instead.
                If Not KlawHwpData Is Nothing AndAlso KlawHwpData.Length > 0 AndAlso UtilHwpCtrl.getHwpText(KlawHwpData).Trim().Length > 20 Then
                    tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.FinalHang).HwpData = KlawHwpData
                    tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).HwpData = KlawHwpData
                    tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).LawViewDataFileType = LawViewDataFileType.Hwp
                    workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = True
                End If

            End If

            ' 서버Hwp문서저장 되지않은경우 KLaw Hwp문서 불러옴 
            If Not workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved Then
                Dim bAllFileDownload As Boolean = True
                ' FILE_PATH comes from the query row; the extension of the returned local path
                ' decides how the body is read.
                Dim KLawFilePathName As String = UtilHttpWeb.HttpKlawFileDownLoad(FILE_PATH, , bAllFileDownload)
                Dim strXmlData As String = ""

                LoadingHelper.ProgressBarPerformStep(40)

                ' Both branches put the same data into FinalHang and NewHang. They differ only in
                ' NewHang's file type: Hwp for XML and Klaw for HWP.
                Select Case Path.GetExtension(KLawFilePathName)
                    Case ".xml" '기존XML다운로드방식
                        Dim xmlDoc As XmlDocument
                        xmlDoc = New XmlDocument
                        xmlDoc.XmlResolver = Nothing
                        UtilContents.loadXml(xmlDoc, KLawFilePathName)
                        strXmlData = UtilContents.XmlToString(KLawFilePathName)
                        ' XmlToString reports failure through the literal "ERROR" rather than an
                        ' exception, so the result is compared explicitly.
                        If (strXmlData = "ERROR") Then Throw New ExceptionLaw("본문 xml 데이터 오류입니다.")

                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.FinalHang).HwpData = strXmlData
                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).HwpData = strXmlData
                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).LawViewDataFileType = LawViewDataFileType.Hwp
                    Case ".hwp" '그림포함 Hwp문서다운로드
                        Dim lercHwp As LEHwpEdit
                        lercHwp = New LEHwpEdit
                        Try
                            lercHwp.UtilHwp.Open(KLawFilePathName, UtilHwpCtrl.OpenModeType.HwpDoc)
                            strXmlData = lercHwp.UtilHwp.GetData()
                        Finally
                            ' The Finally releases the HWP control and removes the download even
                            ' if Open or GetData throws. The later File.Delete on the same path
                            ' does not fail, because File.Delete ignores a missing file.
                            lercHwp.Dispose()
                            File.Delete(KLawFilePathName)
                        End Try
                        If (strXmlData = "ERROR") Then Throw New ExceptionLaw("본문 hwp 데이터 오류입니다.")

                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.FinalHang).HwpData = strXmlData
                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).HwpData = strXmlData
                        tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).LawViewDataFileType = LawViewDataFileType.Klaw

                    Case Else
                        Throw New ExceptionLaw("본문 파일 형식이 맞지 않습니다.")
                End Select

                ' Removes the downloaded XML file; in the HWP branch the file is already gone.
                File.Delete(KLawFilePathName)
            End If

            Dim adUtil As ADCreateUtil
            ' ADCreateUtil works on workspaceDataList.LawViewMainLawDataList, and the body read
            ' below is that list's FinalHang, not read through tabeobViewData.
            adUtil = New ADCreateUtil(workspaceDataList.LawViewMainLawDataList)

            Dim hwp4Plain As LEHwpEdit
            hwp4Plain = New LEHwpEdit

            Dim strNewAD As String
            Dim strADRstsCommand As String
            Dim strADPlainCommand As String

            Try
                ' The other-revision command (named after LS_NM) and the plain command are both
                ' derived from the same strNewAD.
                strNewAD = adUtil.getNewADHwpData(workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.FinalHang).HwpData)
                strADRstsCommand = adUtil.getADOtherRevCmdHwpData(strNewAD, LS_NM)
                strADPlainCommand = adUtil.getADNewPlainCmdHwpData(strNewAD)

                '부칙이없는경우추가                
                If tabeobViewData.LawViewLawSubUtil(LawViewType.BuChick).GetLawData() Is Nothing Then
                    ' Makes sure a 부칙 entry exists before its PlainData slot is written on the
                    ' next line; otherwise GetLawData would return Nothing there.
                    tabeobViewData.LawViewLawSubUtil(LawViewType.BuChick).LawDataAdd("", "부칙", True, "", "", "", LawViewDataFileStateType.Upload, LawViewDataFileType.Hwp)
                End If

                tabeobViewData.LawViewLawSubUtil(LawViewType.BuChick).GetLawData().LawViewHwpData(LawWorkDetType.PlainData).HwpData = strADPlainCommand

                Dim cqMark As CheckQMark

                ' Called after PlainData is set, with the same plain command text.
                updateAdHIstoryPlainContents(workspaceDataList, tabeobViewData, strADPlainCommand)

                cqMark = New CheckQMark
                ' CheckReplace runs on the command text before it is loaded into the HWP control,
                ' and its result replaces that text.
                strADRstsCommand = cqMark.CheckReplace(strADRstsCommand, True)
                hwp4Plain.UtilHwp.SetData(strADRstsCommand)

                ' Two empty paragraphs are opened at the top and the cursor is moved back there,
                ' so the title and header typed next sit above the command body instead of running
                ' into its first paragraph.
                hwp4Plain.UtilHwp.MoveFileTop()
                hwp4Plain.UtilHwp.InsertEnter(True)
                hwp4Plain.UtilHwp.InsertEnter(True)
                hwp4Plain.UtilHwp.MoveFileTop()

                ' The title and header use the caller's LawName, LawTopType, LawSubType and
                ' etcDesc, not the downloaded law's name, with OtherRev as the revision type.
                hwp4Plain.UtilHwp.InsertText(UtilContents.getRevDocTitle(LawName, LawTopType, LawSubType, etcDesc, LawEditor.FrameWork.Com.LawRevType.OtherRev))
                hwp4Plain.UtilHwp.InsertEnter(True)
                hwp4Plain.UtilHwp.InsertEnter(True)
                hwp4Plain.UtilHwp.InsertText(UtilContents.getRevDocHeader(LawName, LawRevType.OtherRev, LawSubType))

                strADRstsCommand = hwp4Plain.UtilHwp.GetData()

                '--2012.11.29-----------------------
                Dim tmpStyleCommand As StyleRevCommandImpl
                ' Styling uses the workspace's HangmogData NewHang settings and the DiffData
                ' output type; the styled text is loaded back so that GetData below returns it.
                tmpStyleCommand = New StyleRevCommandImpl(workspaceDataList, LawViewType.HangmogData, LawWorkDetType.NewHang, OutDocumentType.DiffData, True)
                tmpStyleCommand.applyStyleCommand(strADRstsCommand)
                hwp4Plain.UtilHwp.SetData(strADRstsCommand)
                '-----------------------------------
                tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.NewHang).HwpData = hwp4Plain.UtilHwp.GetData()

                Dim rutil As RevisionCommandUtil

                ' Constructed only after the target's NewHang holds the styled command document,
                ' so the split works on the final text.
                rutil = New RevisionCommandUtil(workspaceDataList, tabeobViewData)
                rutil.DivisionAllRevisionCommand()

                Dim partTextList() As String
                partTextList = hwp4Plain.UtilHwp.GetText().Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)


                ' Copies the workspace main law's HistoryPre HWP onto the target, so both hold the
                ' same previous history.
                tabeobViewData.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.HistoryPre).HwpData = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.HangmogData).GetLawData().LawViewHwpData(LawWorkDetType.HistoryPre).HwpData

            Catch exTh As Threading.ThreadInterruptedException
            Catch exTh As Threading.ThreadAbortException
            Catch ex As Exception
                ' Other failures go on to the outer handler, which blanks the LSID, and the
                ' Finally still releases hwp4Plain. A thread interruption or abort is swallowed
                ' here, and the method goes on to the attachment step.
                Throw ex
            Finally
                hwp4Plain.Dispose()
            End Try

            LoadingHelper.ProgressBarPerformStep(60)

            Dim fileUtil As FileServerLoadUtil
            Dim dt As DataTable
            fileUtil = New FileServerLoadUtil(workspaceDataList)
            ' Attachment list for the law identified by the LSID and sequence set above; it is
            ' passed to frmRelRevisionList together with the target.
            dt = fileUtil.GetAtFmInfoList(tabeobViewData.LawLSID, tabeobViewData.LawLSISeq)
            LoadingHelper.ProgressBarPerformStep(80)

            Dim relRevList As frmRelRevisionList
            ' The form is created with no owner and receives the target and the attachment table
            ' through LawViewTypeValue; it is not shown in this method.
            relRevList = New frmRelRevisionList(Nothing)
            relRevList.LawViewTypeValue(tabeobViewData, dt)

        Catch exTh As Threading.ThreadInterruptedException
        Catch exTh As Threading.ThreadAbortException
        Catch exXml As XmlException
            ' On an XML format error the target is reset: LSID blanked and its TuJuJo and RefJo
            ' entries cleared. Then an ExceptionLaw specific to the format error replaces the
            ' original exception.
            tabeobViewData.LawLSID = ""
            tabeobViewData.LawViewLawSubUtil(LawViewType.TuJuJo).LawDataRemoveALL()
            tabeobViewData.LawViewLawSubUtil(LawViewType.RefJo).LawDataRemoveALL()
            Throw New ExceptionLaw("법령 다운로드 실패 : 본문 XML데이터 형식 오류")

        Catch ex As Exception
            ' Same reset for every other failure, then the original exception is rethrown. A
            ' thread interruption or abort is swallowed instead and falls through to Return True.
            tabeobViewData.LawLSID = ""
            tabeobViewData.LawViewLawSubUtil(LawViewType.TuJuJo).LawDataRemoveALL()
            tabeobViewData.LawViewLawSubUtil(LawViewType.RefJo).LawDataRemoveALL()
            Throw ex
        End Try
        LoadingHelper.ProgressBarPerformStep(90)

        LoadingHelper.LoadingClose()

        ' Returns True whenever the method returns normally; failures are reported only by
        ' exception.
        Return True
    End Function

    ''' <summary>
    ''' Sends the workspace law's link rows to the editor server, replacing what it stores for that
    ''' LS_ID. Nothing is sent when there is no LS_ID, no Dae rows, or the top Val9 key is empty.
    ''' </summary>
    Private Sub insertPGLink(ByVal workspaceDataList As LawViewMainList)
        Dim LS_ID As String = workspaceDataList.LawViewMainLawDataList.LawLSID
        If Not String.IsNullOrEmpty(LS_ID) Then
            Dim dt As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.Dae)
            If dt.Rows.Count > 0 Then
                ' The distinct Val9 values are sorted descending and the first one wins. For
                ' example, with Val9 values A, B, B, only the rows keyed B are sent.
                Dim ruleUseDt As DataTable = dt.DefaultView.ToTable(True, "Val9")
                Dim ruleUseRow() As DataRow = ruleUseDt.Select("", "Val9 DESC")
                Dim RuleUseKey As String = ruleUseRow(0)(0)
                If Not String.IsNullOrEmpty(RuleUseKey) Then
                    ' Single quotes are doubled so the key forms a valid literal in the DataTable
                    ' filter expression; matching rows are sent in Val1 order.
                    Dim ruleDt() As DataRow = dt.Select("Val9 = '" & RuleUseKey.Replace("'", "''") & "'", "Val1 ASC")
                    If ruleDt.Length > 0 Then
                        Dim total As Integer = ruleDt.Length
                        LoadingHelper.ProgressBarPerformStep(" 연계정보를 서버에 저장하고 있습니다.")
                        ' The second progress bar spans total + 2 steps: one after the delete, one
                        ' for each row and one after the insert. For example, 3 rows give 5 steps.
                        LoadingHelper.ProgressBarInitSecond(0, total + 2)

                        Dim pgLinkHttp As HttpWebHelper
                        ' Existing links for this LS_ID are deleted on the editor server, then the
                        ' new rows are built and sent in one request.
                        pgLinkHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.DeletePGLink, HttpWebHelper.HttpWebServerType.LawEditorConn)
                        pgLinkHttp.WebParameter.Add(HttpWebHelper.KLawParamKeyType.LS_ID, LS_ID)
                        pgLinkHttp.HttpWebRequest()

                        LoadingHelper.ProgressBarPerformStep("")

                        Dim linkRows As Newtonsoft.Json.Linq.JArray = New Newtonsoft.Json.Linq.JArray
                        For Each pgLinkRow As DataRow In ruleDt
                            Dim linkRow As Newtonsoft.Json.Linq.JObject = New Newtonsoft.Json.Linq.JObject
                            ' Each value goes through UtilString.encodeBase. The keys take columns
                            ' 1, 2, 3, 4, 7 and 10 of the Dae row by position, so reordering that
                            ' table's columns changes what is sent.
                            linkRow.Add("LS_ID", UtilString.encodeBase(LS_ID))
                            linkRow.Add("TG_CT", UtilString.encodeBase(pgLinkRow.Item(1)))
                            linkRow.Add("TG_JO", UtilString.encodeBase(pgLinkRow.Item(2)))
                            linkRow.Add("LNK_LAW", UtilString.encodeBase(pgLinkRow.Item(3)))
                            linkRow.Add("LNK_JO", UtilString.encodeBase(pgLinkRow.Item(4)))
                            linkRow.Add("LNK_TYPE", UtilString.encodeBase(pgLinkRow.Item(7)))
                            linkRow.Add("LNK_LAW_STR", UtilString.encodeBase(pgLinkRow.Item(10)))
                            linkRows.Add(linkRow)

                            LoadingHelper.ProgressBarPerformStep("")
                        Next
                        ' A new helper is created for the insert, and all rows go in one POST
                        ' under LINK_LIST.
                        pgLinkHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.InsertLawLinkage, HttpWebHelper.HttpWebServerType.LawEditorConn)
                        pgLinkHttp.WebParameter_Jobject.Add("LINK_LIST", linkRows)
                        pgLinkHttp.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.HttpPost)

                        LoadingHelper.ProgressBarPerformStep("")
                    End If
                End If
            End If
        End If

    End Sub

#Region "위로 옮긴후 삭제할 함수"

    ''' <summary>
    ''' Returns the Korean label for a revision part's type; every type other than delete, insert
    ''' and whole revision is labelled 개정.
    ''' </summary>
    Private Function getRevPartTypeString(ByVal commandPart As RevCommandPart)
        Dim tmpRevPartType As LawRevPartType = commandPart.m_rev_type
        Dim returnStr As String = ""
        Select Case tmpRevPartType
            Case LawRevPartType.delete '= 2                
                returnStr = "삭제"
            Case LawRevPartType.insert '= 3
                ' An insert counts as 본조신설 only when its first target entry is a body target
                ' sentence whose index type is JoItem. AndAlso evaluates the DirectCast only after
                ' the context check passes, and an empty or missing list gives 신설.
                If commandPart.m_revv_law_list IsNot Nothing AndAlso _
                    commandPart.m_revv_law_list.Count > 0 AndAlso _
                    commandPart.m_revv_law_list(0).m_ctxt_type = LawCommonCd.ContextType.Body_targetSentence AndAlso _
                    DirectCast(commandPart.m_revv_law_list(0), LawPartDtl).m_indx_type = LawPartType.JoItem Then
                    returnStr = "본조신설"
                Else
                    returnStr = "신설"
                End If
            Case LawRevPartType.whole_revision ' = 1
                returnStr = "전문개정"
            Case LawRevPartType.renewal_revision ' = 8
                returnStr = "개정"
            Case LawRevPartType.delete_set  ' = 13, 일괄삭제 : 개정으로 통일
                returnStr = "개정"
            Case LawRevPartType.new_revision
                returnStr = "개정"
            Case LawRevPartType.insert_line, LawRevPartType.delete_line ' 행 삽입, 행 삭제 : 개정으로 통합
                returnStr = "개정"
            Case Else
                ' An unlisted type is logged with its numeric value and still labelled 개정, so an
                ' unexpected type never raises an error here.
                UtilLog.DateLog("[구분 목록에 없는 개정타입(" & tmpRevPartType & ")] [개정으로 취급]")
                returnStr = "개정"
        End Select
        Return returnStr
    End Function

#End Region

End Class
