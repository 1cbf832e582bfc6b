' Opens a law draft into the main form's workspace, either from a server command line or from a
' local file. openLawData first normalizes the given path. Server links go through
' openLawDataFromServer, which picks a server-save implementation, parses the key=value parts into
' a LawViewDataServerInfo, optionally logs in through userLawmkLogin, and downloads the data. When
' the download yields a LawViewMainList, that method installs it as frmMain.workspaceDataList and
' runs the analyzer. Control then returns to openLawData, which parses the file, refreshes the law
' name from the info XML, selects editor tabs, converts the plan document if its type changed, and
' backs up the path. Both methods read and replace the shared frmMain.workspaceDataList, so it
' must be set before openLawData reaches its later steps.
Imports DevExpress.XtraBars
Imports System.IO
Imports System.Xml
Imports DevExpress.XtraRichEdit.Services
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.LawEditorMultiComVar
Imports LawEditor.FrameWork.Com.LawEditorProgramInfo
Imports LawEditor.FrameWork.Com.UtilMsg
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.WinUI.LawUtilComWork
Imports LawEditor.FrameWork.Com.UtilFile


Partial Public Class MainViewWorker


   ''' <summary>
   ''' Outputs go back through ByRef parameters. rsp_file_path loses a trailing "/" and is replaced
   ''' by the download result's text when that result is not a LawViewMainList. rsp_lawi_xml takes
   ''' the server info XML only when it is non-blank. rsp_lawf_anly ends as the last analyzer that
   ''' was started.
   ''' </summary>
   Public Sub openLawDataFromServer(ByRef rsp_lawf_anly As LawFileAnalyzerBase, ByRef rsp_serv_info As LawViewDataServerInfo, ByVal rsp_isfr_make As Boolean, ByRef rsp_file_path As String, ByRef rsp_lawi_xml As String)

      Dim wkspaceServerSaveIF As WorkspaceServerSaveIF = Nothing

      ' The save implementation depends on state. anc_law work uses the Anclaw saver. With no
      ' workspace yet, the Lsi saver is used. Otherwise the choice follows the current top type,
      ' and Adrule drafts of type Adm_rule_c or Area_rule_c fall back to the Lsi saver.
      If LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.anc_law Then
         wkspaceServerSaveIF = New WorkspaceAnclawServerSave
      ElseIf frmMain.workspaceDataList Is Nothing Then
         wkspaceServerSaveIF = New WorkspaceLsiServerSave
      Else
         Select Case frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType
            Case LawTopType.Lsi
               wkspaceServerSaveIF = New WorkspaceLsiServerSave
            Case LawTopType.Ordin
               wkspaceServerSaveIF = New WorkspaceOrdinServerSave
            Case LawTopType.Adrule
               If (frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.Adm_rule_c Or frmMain.workspaceDataList.LawViewMainLawDataList.LawType = LawType.Area_rule_c) Then
                  wkspaceServerSaveIF = New WorkspaceLsiServerSave
               Else
                  wkspaceServerSaveIF = New WorkspaceAdmrulServerSave
               End If

            Case LawTopType.Etc
         End Select
      End If

      Dim lawFileUsrSeq As String = ""
      Try
         ' The trailing slash is removed so the last key=value part does not carry "/" into its
         ' value.
         If rsp_file_path.EndsWith("/") Then
            rsp_file_path = rsp_file_path.Substring(0, rsp_file_path.Length - 1)
         End If

         Dim xp() As String = Nothing
         ' Parts are positional, and "#" wins over "&" when both occur. For example,
         ' "lbicId=12#editorType=H#usrSeq=45#lbPrcStsCd=7" gives four parts: 0 the id, 1 the
         ' editor type code, 2 the user sequence, 3 the status code. Each value is the text after
         ' the first "=".
         If rsp_file_path.Contains("#") Then
            xp = rsp_file_path.Split("#"c)
         ElseIf rsp_file_path.Contains("&") Then
            xp = rsp_file_path.Split("&"c)
         End If
         If xp IsNot Nothing Then

            If xp.Length > 2 Then
               ' A part here without "=" throws, and the Catch below only logs it, so the fields
               ' after it stay unset.
               lawFileUsrSeq = xp(2).Split("="c)(1)
            End If
            ' CommandType is marked ServerFile as soon as a separator is found, even if later
            ' parsing fails.
            rsp_serv_info.CommandType = LawViewDataServerInfo.CommandLineType.ServerFile

            If xp.Length > 0 AndAlso xp(0).Contains("=") Then
               rsp_serv_info.LbicId = xp(0).Split("="c)(1)
            End If

            'EditorType은 앞에서 입력되어야한다.
            If xp.Length > 1 Then
               ' The code after "=" is mapped to a LawEditorType through UtilLawTypeNameCode and
               ' cast.
               rsp_serv_info.EditorType = CType(UtilLawTypeNameCode.GetLawTypeDataCodeToType(GetType(LawEditorType), xp(1).Split("="c)(1)), LawEditorType)
            End If

            If xp.Length > 3 Then
               rsp_serv_info.lbPrcStsCd = xp(3).Split("="c)(1)
            End If
         End If
      Catch ex As Exception
         UtilLog.DateLog(ex)
      End Try

      ' These are set after the Try whatever happened inside it, so UsrSeq is "" when the path has
      ' fewer than three parts.
      rsp_serv_info.UsrSeq = lawFileUsrSeq
      rsp_serv_info.FullCommandLine = rsp_file_path

      ' This runs only for law-making launches. A found user is stored as the program's user with
      ' auto login and saved. LoginMacAddressSave runs even when the lookup returns Nothing.
      If rsp_isfr_make Then
         Dim lawmkUserInfo As LawUserInfoData = userLawmkLogin(rsp_serv_info.UsrSeq)
         If lawmkUserInfo IsNot Nothing Then
            LawEditorProgramInfo.LawUserInfo = lawmkUserInfo
            LawEditorProgramInfo.LawUserInfo.LoginAuto = True
            LawEditorProgramInfo.LawUserInfo.UserInfoSave()
         End If
         LoginMacAddressSave("LAWMK") '--관리자용 파일 수정 불가 관련
      End If

      UtilLog.DateLog(" - get Law File Info. ")
      Dim newworkspaceList As Object = Nothing
      ' After this call the code reads rsp_serv_info.LawinfoXmlString and
      ' lsb_rvs_legacyLawContentPath, and it branches on the type of the returned object.
      newworkspaceList = wkspaceServerSaveIF.downloadLawFile(rsp_serv_info, False)


      ' The legacy content path is backed up when either setting equals 1.
      If LawComGlobal.ConnType = 1 Or LawComGlobal.DEV_MODE_TYPE = 1 Then
         UtilFile.MakeBackFile(wkspaceServerSaveIF.lsb_rvs_legacyLawContentPath)
      End If

      If rsp_serv_info.LawinfoXmlString IsNot Nothing AndAlso rsp_serv_info.LawinfoXmlString.Trim.Length > 0 Then
         rsp_lawi_xml = rsp_serv_info.LawinfoXmlString
      End If
      UtilLog.DateLog(" - Law Info Xml[" & rsp_lawi_xml)
      UtilLog.DateLog(" - prepare to Law3 File Open . ")
      ' The comparison uses type names, so only an exact LawViewMainList takes this branch. Any
      ' other result is treated as a path.
      If newworkspaceList.GetType.ToString = GetType(LawViewMainList).ToString Then
         frmMain.workspaceDataList = CType(newworkspaceList, LawViewMainList)
         frmMain.workspaceDataList.LawViewMainLawDataList.LawCommandLine = rsp_serv_info
         frmMain.workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = rsp_serv_info.LawinfoXmlString
         ' MainData marks this list as the main draft. openLawData's later Select only acts on
         ' Consult, so the tabeob tab is shown here instead.
         frmMain.workspaceDataList.LawMainDataType = LawMainDataWorkType.MainData

         ' The first analyzer pass runs over the whole main list with no work detail type.
         rsp_lawf_anly = New LawFileAnalyzer(frmMain, LawAnalyzerType.MainList, frmMain.workspaceDataList, frmMain.workspaceDataList.LawViewMainLawDataList, LawViewType.Con, LawWorkDetType.None)
         rsp_lawf_anly.AnalyzerWorkStart()

         If frmMain.workspaceDataList.LawViewMainDataListTabeob.Count > 0 Then
            frmMain.workspaceEditorTab.SetVisibleTabPageTop(frmMain.workspaceEditorTab.HeaderTop.TabeobIndex, True)
         End If

         'lsb_rvs_legacyLawContentPath:기존에 legacy로 작업한 이력이 있는 법령 파일이 존재하면 그 경로를
         If Not wkspaceServerSaveIF.lsb_rvs_legacyLawContentPath.Trim = "" Then
            Dim lsb_confirm As Boolean = False

            lsb_confirm = MessageHelper.openMessageYesNo("기존 법령안파일을 적용하시겠습니까?", FrameWork.Com.MessageHelper.DialogType.None) = DialogResult.Yes

            If lsb_confirm Then

               Dim lsb_legacyLawContent As String = ""
               Dim lhwp As LEHwpEdit = Nothing
               ' The HWP file is read through a temporary LEHwpEdit that Finally always disposes.
               ' Thread interrupt and abort exceptions are swallowed and leave the content "",
               ' while other exceptions propagate.
               Try
                  lhwp = New LEHwpEdit
                  lhwp.UtilHwp.Open(wkspaceServerSaveIF.lsb_rvs_legacyLawContentPath, UtilHwpCtrl.OpenModeType.Normal, False)
                  lsb_legacyLawContent = lhwp.UtilHwp.GetData(False)
               Catch ex As Threading.ThreadInterruptedException
               Catch ex As Threading.ThreadAbortException
               Catch ex As Exception
                  Throw ex
               Finally
                  If lhwp IsNot Nothing Then
                     lhwp.Dispose()
                  End If
               End Try

               ' The legacy text becomes the Both HWP data of the Con view's law entry keyed "".
               frmMain.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Con, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Both).HwpData = lsb_legacyLawContent

               LawUtilComWork.SetLawServerFileLoad(frmMain.workspaceDataList, wkspaceServerSaveIF.lsb_rvs_legacyLawContentPath, wkspaceServerSaveIF.LawDownLocalFile)


               ' A second pass with LawFile and Revdat replaces the analyzer returned to the
               ' caller.
               rsp_lawf_anly = New LawFileAnalyzer(frmMain, LawAnalyzerType.LawFile, frmMain.workspaceDataList, frmMain.workspaceDataList.LawViewMainLawDataList, LawViewType.Con, LawWorkDetType.Revdat)
               rsp_lawf_anly.AnalyzerWorkStart()

            End If
         End If
         UtilLog.DateLog("----")
      Else
         rsp_file_path = newworkspaceList.ToString
      End If

   End Sub


   ''' <summary>
   ''' The server is queried by user sequence, and Nothing is returned when no rows come back.
   ''' Otherwise the first row fills either a new object or the existing global LawUserInfo, which
   ''' is then changed in place before the caller assigns it.
   ''' </summary>
   Public Function userLawmkLogin(ByVal userSeq As Object) As LawUserInfoData

      Dim ret As LawUserInfoData = Nothing
      Dim webh As HttpWebHelper = Nothing
      Dim lt As DataTable = Nothing

      webh = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawmakGetUserInfo, HttpWebHelper.HttpWebServerType.Main)
      webh.WebParameter.Add("USER_SEQ", CType(userSeq, String))
      lt = webh.HttpWebRequest()

      If Not (lt Is Nothing OrElse lt.Rows Is Nothing OrElse lt.Rows.Count <= 0) Then
         Dim ldr As DataRow = Nothing

         UtilLog.DateLog("  - Lawmaking related User Login  ")
         If LawEditorProgramInfo.LawUserInfo Is Nothing Then
            ret = New LawUserInfoData
         Else
            ret = LawEditorProgramInfo.LawUserInfo
         End If
         ldr = lt.Rows(0)
         ret.UserId = CType(ldr("USR_ID"), String)
         ret.UserSEQ = CType(ldr("USR_SEQ"), String)
         ret.DeptName = CType(ldr("ASND_DPT_NM"), String)
         ret.UserName = CType(ldr("NM"), String)
         ret.FaxNumber = CType(ldr("FAX_NO"), String)
         ret.Phone = CType(ldr("TEL_NO_1"), String)
         ret.Email = CType(ldr("EMAIL"), String)
         ret.DutyName = CType(ldr("PS_NM"), String)
         ret.Cell_Number = CType(ldr("CP_NO"), String)
         ret.OfficeAddress = CType(ldr("USR_ADD1"), String)

         ' A missing USR_TP_NM column is ignored here, so the previous value is kept.
         Try
            ret.usrTpNm = CType(ldr("USR_TP_NM"), String)
         Catch ex As Exception
         End Try

         ' An empty ORG_TYPE is stored as "기타".
         If (ldr("ORG_TYPE") = "") Then
            ret.UserOrgKind = "기타"
         Else
            ret.UserOrgKind = CType(ldr("ORG_TYPE"), String)
         End If

         ' For local-government org types, SelfOrgName comes from ASND_OFI_NM instead of ORG_NM.
         If ldr("ORG_TYPE").ToString = "지방자치" Or ldr("ORG_TYPE").ToString.Contains("지방자치") Then
            ret.SelfOrgName = CType(ldr("ASND_OFI_NM"), String)
            ret.SelfOrgName_Detail = CType(ldr("ORG_NM"), String)
         Else
            ret.SelfOrgName = CType(ldr("ORG_NM"), String)
         End If

         ret.SelfOrgCode = CType(ldr("ORG_CD"), String)
         ret.SelfOrgName_Detail = CType(ldr("ASND_DPT_NM"), String)
         ret.SelfOrgCode_Detail = CType(ldr("ASND_DPT_CD"), String)
         ret.FS_ORG_CD = CType(ldr("FS_ORG_CD"), String)
         ret.OfficeHomePage = CType(ldr("OFFI_HOMEPAGE"), String)
         ret.LoginUser = True

         ' Every successful lookup sets LoginUser True and UserUseDiv "1".
         ret.UserUseDiv = "1"

      End If
      Return ret
   End Function
   ''' <summary>
   ''' Returns False when the local file is missing, the parse fails, or no workspace exists
   ''' afterwards, and True otherwise.
   ''' </summary>
   Public Function openLawData(ByVal isFromLawmaking As Boolean, Optional ByVal sFilePath As String = "") As Boolean

      Dim laf As New LawFileAnalyzer(frmMain)

      Dim serv_info As New LawViewDataServerInfo
      Dim li_xml As String = ""
      Dim rev_prov As LawContentPlanType

      ' A protocol-headed link containing all three keys has the header stripped and every "/"
      ' removed. A path starting "lbicId@" has each "@" turned into "=", so
      ' "lbicId@12#editorType@H" becomes "lbicId=12#editorType=H".
      If sFilePath IsNot Nothing AndAlso sFilePath.Length > 0 AndAlso sFilePath.Trim.StartsWith(ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD) Then
         If sFilePath.IndexOf("lbicId") >= 0 AndAlso sFilePath.IndexOf("editorType") >= 0 AndAlso sFilePath.IndexOf("usrSeq") >= 0 Then
            sFilePath = sFilePath.Substring(ContentsDefined.LAWMK_REL_URL_PROTOCOL_HEAD.Length).Replace("/", "")
         End If
      ElseIf sFilePath.StartsWith("lbicId@") Then
         sFilePath = sFilePath.Replace("@", "=")
      End If


      UtilLog.DateLog(" - 법령파일 오픈정보 : " & sFilePath)
      If isLawServerLink(sFilePath) Then
         LoadingHelper.NowLoading("법령안 오픈", "서버에 저장된 법령안 파일을 불러오고 있습니다.", False, False)
         openLawDataFromServer(laf, serv_info, isFromLawmaking, sFilePath, li_xml)
      Else
         ' A missing local file closes the loading dialog, shows a message, switches to a new
         ' project and returns False.
         If (Not File.Exists(sFilePath)) Then
            LoadingHelper.LoadingClose()
            MessageHelper.openMessageBox("법령안 파일이 존재 하지 않습니다.")
            frmMain.MenuProcess(LawMenuEventType.NewProject)
            UtilLog.DateLog("법령안 파일이 존재 하지 않습니다. : " & sFilePath)
            Return False
         End If
         LoadingHelper.NowLoading("법령안 오픈", "PC에 저장된 법령안을 불러오고 있습니다.", False, False)
      End If

      LoadingHelper.ProgressBarPerformStep(20, "")
      ' VB's And does not short-circuit, so openLawFile runs in both cases. Its failure only takes
      ' the error branch when isFromLawmaking is False.
      If Not isFromLawmaking And Not laf.openLawFile(sFilePath) Then
         MessageBox.Show("법령안 파일이 잘못되어 불러올 수 없습니다.", "법령안편집기")
         LoadingHelper.LoadingClose()
         Return False
      Else
         If Me.frmMain.workspaceDataList Is Nothing Then
            LoadingHelper.LoadingClose()
            Return False
         End If
      End If

      ' The plan type is saved before the XML refresh so it can be compared at the later plan
      ' conversion. It stays the enum default when there is no main law list.
      If frmMain.workspaceDataList.LawViewMainLawDataList IsNot Nothing Then
         rev_prov = frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType
      End If

      Try
         ' This applies only to CitOrd or GeneralRevise drafts with non-blank info XML. A missing
         ' node makes FirstChild throw, which is logged, and the law name is left unchanged.
         If frmMain.workspaceDataList IsNot Nothing AndAlso frmMain.workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso Not li_xml Is Nothing AndAlso li_xml.Trim.Length > 0 AndAlso (frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.CitOrd Or frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.GeneralRevise) Then
            Dim xdoc As XmlDocument = Nothing
            Dim xn As XmlNode = Nothing
            xdoc = New XmlDocument
            xdoc.LoadXml(li_xml)
            xn = xdoc.SelectSingleNode("/법령안편집기/법령안/법안정보카드/개정대상법령/법령명_한글").FirstChild

            If xn IsNot Nothing AndAlso xn.InnerText IsNot Nothing AndAlso xn.InnerText.Trim.Length > 0 Then
               Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName = xn.InnerText
               Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = li_xml
               LawDataScreenInit() '계획서 화면 display
            End If
         End If

      Catch ex As Exception
         UtilLog.DateLog(ex)
      End Try

      '본문 파일 읽음
      LoadingHelper.ProgressBarPerformStep(60, "")

      ' Only Consult work shows the tabeob tab here. ViewOther and other types change nothing.
      If frmMain.workspaceDataList.LawViewMainDataListTabeob.Count > 0 Then
         Select Case frmMain.workspaceDataList.LawMainDataType
            Case LawMainDataWorkType.Consult
               frmMain.workspaceEditorTab.SetVisibleTabPageTop(frmMain.workspaceEditorTab.HeaderTop.TabeobIndex, True)
            Case LawMainDataWorkType.ViewOther

         End Select
      End If

      UtilLog.DateLog(" - finish to Law3 File Open 1. ")
      ' The server info is reapplied to the loaded list. Hybride selects the law content tab, and
      ' Legacy revisions select top tab index 2.
      If isFromLawmaking Then
         Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawCommandLine = serv_info
         Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawinfoXmlString = serv_info.LawinfoXmlString
         If serv_info.EditorType = LawEditorType.Hybride Then
            Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(frmMain.workspaceEditorTab.LawContentIndex, False)
         ElseIf serv_info.EditorType = LawEditorType.Legacy AndAlso (frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.CitOrd Or frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.GeneralRevise) Then
            Me.frmMain.workspaceEditorTab.SetSelectedTabPageTop(2, True)
         End If
      End If

      ' When the plan type changed during loading, the plan document is converted from the saved
      ' type rev_prov to the current one.
      If Not (rev_prov = frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType) Then
         Dim revp As HwpRevisedLawPlan = Nothing
         revp = New HwpRevisedLawPlan(frmMain.workspaceDataList.LawViewMainLawDataList.LawContentPlanType,
                          frmMain.workspaceDataList.LawViewMainLawDataList.LawName,
                          frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType,
                          frmMain.workspaceDataList.LawViewMainLawDataList.LawType,
                          frmMain.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM,
                          frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, frmMain.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

         revp.convertPlanDocTo(frmMain.workspaceDataList, frmMain.workspaceDataList.LawViewMainLawDataList.IsExam, rev_prov)
      End If

      ' The backup runs for local paths and for server command lines alike.
      UtilFile.MakeBackFile(sFilePath)

      UtilLog.DateLog(" - finish to Law3 File Open. ")

      ' Earlier check errors are cleared, the progress bar is completed, and the loading dialog is
      ' closed before reporting success.
      Me.frmMain.clearJoCheckErrorList()
      LoadingHelper.ProgressBarPerformStep(80, "")
      LoadingHelper.ProgressBarPerformStep(100, "")

      LoadingHelper.LoadingClose()
      Return True
   End Function
End Class
