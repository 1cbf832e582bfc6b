' Builds request URLs for the editor's web services, sends them through UtilHttpWeb or WebClient,
' and turns the replies into a DataTable, a JObject, a string or a downloaded file. A caller
' builds an instance with a request kind and a server kind, fills WebParameter (or
' WebParameter_Jobject for the JSON path), then calls one send method. Setting either kind clears
' WebParameter, so parameters must be added after the last such assignment. Setting the server
' kind also resolves targetServerAddress, probing the network into the shared
' LawComGlobal.LawNetType while that is still NON. GetParameter or GetParameter_Json serializes
' the parameters, GetURL joins the base address, a path chosen by the request kind and that
' string, and the send method parses the reply; shared helpers decide the network type and cache a
' token in LawComGlobal.encKey.
Imports System.Net
Imports System.Windows.Forms
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Web

''' <summary>
''' One instance carries the state of one request: the two kinds, the base address and the parameter
''' maps. The send methods read all of these at call time, so changing a property between calls
''' changes what the next call sends.
''' </summary>
Public Class HttpWebHelper
    ''' <summary>
    ''' Each member picks the path GetURL formats. Members are numbered from 0 in declaration order,
    ''' so Login is 0, getToken 1 and UserInfo 2, and the aliases below take their numbers from
    ''' these.
    ''' </summary>
    Public Enum HttpWebHelperType
        Login '로그인
        ''' <summary>
        ''' setEncKey sends this request and reads the TOKEN_KEY column from the first row of the
        ''' reply.
        ''' </summary>
        getToken
        UserInfo '사용자 정보
        LE_File_Download '초기화면 업데이트 파일 다운로드
        BodyDown
        OPM_OM
        selectRecentRevisionLaw '최근 입법예고
        selectRecentRevisionAdmrul '최근입법예고 행정규칙
        selectRecentRevisionOrdin
        SelectCurrentLaw
        SelectAdmrul
        SelectOrdin
        SelectLawByName
        SelectAdmrulByName
        SelectOrdinByName
        SelectLsiLawEFYD
        SelectAdmrulLawEFYD
        SelectOrdinLawEFYD
        SelectLawByl
        SearchOtherLaw
        SearchOwnLaw
        SearchAllLaw
        QuestionUrl
        ''' <summary>
        ''' GetURL places the parameter string for this kind after port= instead of request=, so
        ''' whatever string is passed becomes that value.
        ''' </summary>
        UerSnslogin
        selectAdmrulLsClsTypeList
        OrgSelect
        getOrdinRootOrgList
        selectLsiDeptList
        selectOrgRepList
        selectAdmrulDeptlist
        LawServerList
        LawServerListDown
        LawServerSend
        LawServerAnclawUpdate
        getAncFileSavedPath
        getSubFileList
        LawServerSendDS
        LawServerSendSS
        ''' <summary>
        ''' GetURL builds a URL for this kind only when addParams holds at least one item; otherwise
        ''' it returns an empty string.
        ''' </summary>
        LawServerSendDocCount
        selectLsArBodyList
        selectAdmrulArBodyList
        selectOrdinArBodyList
        SelectLawInfo '법령 상세 조회
        LawEditorLogSend
        ServerChkTest
        SelectUserSeq
        CheckAutoLogin
        UpdateLogin
        LogUsageHistory
        LogMenuMoveHistory
        LogMenuActionHistory
        LawmkAncFileUpload
        ''' <summary>
        ''' For this kind and InsertLawLinkage, HttpWebRequestJObject puts the parameters in the
        ''' request body rather than in the URL.
        ''' </summary>
        refIndex
        checkReferLawIndex
        getThirdCompareLsNmByNm
        getLawmakingAncList
        SelectLawTelList
        selectAdmrulTelList
        selectOrdinTelList
        SelectLawLinkage
        InsertLawLinkage
        DeleteLawLinkage
        SelectLawHistory
        SelectARLsiList
        SelectARAdmrulList
        SelectAROrdinList
        selectARLsi_one
        selectARAdmrul_one
        selectAROrdin_one
        SelectLratLs
        SelectLratLsOne
        SelectLsiLaw_lsnm
        SelectAdmrulLaw_lsnm
        SelectOrdinLaw_lsnm
        SelectServerLawList
        selectAdmrulServerSavedList
        selectOrdinServerSavedList
        selectAncServerSavedList
        SelectLawLinkType
        selectLawServerSavedList
        selectLawEtcServerSavedList
        checkLawServerSaveAuth
        LawStatChk
        SearchLawDetail
        getIndexContentsList
        getIndexTitleList
        makesNewLsi
        makesNewOrdin
        getOrdinInfo
        updateOrdinFL
        makesNewAdmrul
        getAdmrulInfo
        updateAdmrulFL
        updateLsiEtcFL
        makesNewLsiEtc
        getLsiEtcInfo
        SelectLawSaveList '서버에서 문서 가져오기
        ''' <summary>
        ''' GetURL has no case for this member, so any send with it targets an empty URL string.
        ''' </summary>
        LawSaveAsServer
        getAdmrulLastSavedLbicNo
        getOrdinLastSavedLbicNo
        insertAncLawInfo
        insertAncDetailInfo
        insertAncFileInfo
        LawTest_selectBeforeLsi
        LawTest_selectBeforeAdmrul
        LawTest_selectBeforeOrdin
        LawTest_getLsiRvsdoc
        LawTest_getAdmrulRvsdoc
        LawTest_getOrdinRvsdoc
        insertJDGPageCount
        hasJDGPageCount
        refContents
        SelectLawLinkTypeList
        SelectLawLinkTypeListV2
        findLawTypeInLsid
        checkJoinInPoll
        checkJoinEditorPoll
        insertEditorPoll
        getOpenLinkParams
        updateLsiSytledHwp
        updateAdmrulSytledHwp
        updateOrdinSytledHwp
        getErrorReport
        insertErrorReport
        updateErrorReport
        checkDic
        insertReplaceword_ODR
        getClientJobCommandList
        getRecentNoStyeldLsiPartList
        getStyledLicLawList
        createJobExecute
        updateJobFinish
        getJobExecuteResultList
        getADAncRevTypeLsi
        getADAncRevTypeAdmrul
        getADAncRevTypeOrdin
        getScheduledJoChange
        getOrdinPlanLawName
        getPlanARAncNoList
        convertToKr
        getRelTHDCMPLawList
        getRelTHDCMPIndexList
        getLsiAllAncList
        getCheckIndexCategory
        getCheckIndexCategory_sample
        getCheckIndexDescList
        getCheckIndexContentsList
        insertCheckIndexCategory
        insertCheckIndexSample
        deleteCheckIndexSample
        getLmStsDescList
        getRelLawDocList
        getEasyWordCategory
        getEasyWordList
        getLawmkGwanboInfo
        updateLawmkGwanboInfo
        selectOrgRepTitleName
        selectAllOrgTopList
        selectAllOrgRepList
        selectAllOrgRelList
        updateOrgRpDesc
        checkSnsLogin
        ''' <summary>
        ''' This is the last distinct member; everything after it in the enum is an alias of an
        ''' earlier value.
        ''' </summary>
        TestPonmulgam '테스트 공포법령 목록

        ' Names the callers use for the requests above (each is the same request: its parameters and the fields read back).
        [LawFileDownload] = BodyDown
        ''' <summary>
        ''' An alias holds the same integer as its target, so Select Case in GetURL treats it
        ''' exactly like the target; for example LawFileDownload equals BodyDown and builds the
        ''' getLawLicFilePath URL. Because several names share one value, the framework does not
        ''' define which name ToString or Enum.GetName returns for such a value, so code must not
        ''' rely on those names round-tripping.
        ''' </summary>
        [FMS_LAWDOC_SERVER_004] = CheckAutoLogin
        [HIGHER_POSITION_JOSPA] = checkDic
        [LAWM_POPUP_POLL] = checkJoinInPoll
        [WebBiz_Snslogin_Result] = checkSnsLogin
        [SetDeleteSampleInfo] = deleteCheckIndexSample
        [DeletePGLink] = DeleteLawLinkage
        [revision_history_for_decree] = getADAncRevTypeAdmrul
        [revision_history_for_law] = getADAncRevTypeLsi
        [revision_history_for_rule] = getADAncRevTypeOrdin
        [AdmRulfileDownload] = getAdmrulInfo
        [ANCNO_FILE_PATH] = getAncFileSavedPath
        [POST_CATEGORY_LORRODOR] = getCheckIndexCategory
        [SELECT_COMBO_LIST] = getCheckIndexCategory
        [SELECT_JO_STANDARD_SAMPLE_LIST] = getCheckIndexContentsList
        [GET_WORD_TITLE] = getCheckIndexDescList
        [SELECT_JO_STANDARD_INDEX_LIST] = getCheckIndexDescList
        [SearchScheduleJob] = getJobExecuteResultList
        [Parameter_CT_EW_LIST_READ_STEP] = getEasyWordCategory
        [Parameter_CT_EW_LIST] = getEasyWordList
        [MainLineSV] = getErrorReport
        [tp_lawSearch_05] = getIndexContentsList
        [JomunTargetAnnouncesSearch_485730] = getIndexTitleList
        [현행법령정보] = getLawmkGwanboInfo
        [LMSTS_01_WEB_SERVICE] = getLmStsDescList
        [AncListByLaw] = getLsiAllAncList
        [RetrieveLobylowAll] = getLsiEtcInfo
        [POST_linkedit_getParams] = getOpenLinkParams
        [Req9328] = getOrdinInfo
        [CORE_6_LOADER_LAW_FILE_BY_PARAM] = getOrdinPlanLawName
        [NE_CTN_GET_ORG_LIST] = getOrdinRootOrgList
        [ORDING_ORG_05_WEB_SERVICE] = getOrdinRootOrgList
        [LawOrgList] = getOrdinRootOrgList    ' 법령검색's 소속기관 of a 자치법규 government: the organisations under UP_ORG_CD
        [DEPARTMENT_RELATION_LIST] = getRelLawDocList
        [GET_FILE_LINK_LAW_INFO] = getRelLawDocList
        [GET_FILE_LINK_LAW_INFO_EXCEL] = getRelLawDocList
        [LMSTS_RELTA_01_WEB_SERVICE] = getRelLawDocList
        [시행법령이력데이터] = getRelTHDCMPIndexList
        [작업용법령데이터] = getRelTHDCMPLawList
        [개정안내용] = getScheduledJoChange
        [GetLsiData] = getStyledLicLawList
        [GET_FILE_LIST] = getSubFileList
        [KLAWEVE_14_LAWLIST_BY_NMS_JOB] = getThirdCompareLsNmByNm
        [LawResultSave] = insertAncLawInfo
        [AppendCategory] = insertCheckIndexCategory
        [SetAppendSampleInfo] = insertCheckIndexSample
        [_117] = insertEditorPoll
        [Up3EditInsertError] = insertErrorReport
        [SendServerLogDataInfo] = LawEditorLogSend
        [LawFileMerge_ANCL] = LawmkAncFileUpload
        [MINISTRY_LOCAL_LAW_LIST] = LawServerList
        [RetrieveLawbillbase] = LawServerListDown
        [CreateFileupload] = LawServerSend
        [LawFileUpLoad] = LawServerSend
        [Req9353FileStringUpload] = LawServerSend
        [Up3EditErrReport] = LawServerSend
        [UPERR_UPLOD] = LawServerSend
        [UPLOAD_2] = LawServerSend
        [WebUpLoad] = LawServerSend
        [CreateReviewpagerec] = LawServerSendDocCount
        [UpdateLawbillversion] = LawServerSendDS
        [UpdateLawbillverReview] = LawServerSendSS
        [LawList3SearchLbicId] = LawStatChk
        [getLawXmlSiRyungGubun] = LawTest_getAdmrulRvsdoc
        [TitleGetAdmruleTextInfo] = LawTest_getAdmrulRvsdoc
        [getLawXmlLawGubun] = LawTest_getLsiRvsdoc
        [TitleGetLawTextInfo] = LawTest_getLsiRvsdoc
        [getLawXmlBuRyungGubun] = LawTest_getOrdinRvsdoc
        [TitleGetOrdinTextInfo] = LawTest_getOrdinRvsdoc
        [GetAdmruleTextInfo] = LawTest_selectBeforeAdmrul
        [getLawXmlSiRyung] = LawTest_selectBeforeAdmrul
        [GetLawTextInfo] = LawTest_selectBeforeLsi
        [getLawXmlLaw] = LawTest_selectBeforeLsi
        [getLawXmlBuRyung] = LawTest_selectBeforeOrdin
        [GetOrdinTextInfo] = LawTest_selectBeforeOrdin
        [CurrentLawMakingFileCreate] = LE_File_Download
        [HttpWebFileDownLoad] = LE_File_Download
        [LawSystemLibaryDownLoad] = LE_File_Download
        [NewSearch] = LE_File_Download
        [Req9310CSFileDownload] = LE_File_Download
        [파일공통서블릿] = LE_File_Download
        [LAW_ADMIN_LOGIN] = Login
        [FMS_LAWDOC_SERVER_048] = LogMenuActionHistory
        [FMS_LAWDOC_SERVER_047] = LogMenuMoveHistory
        [FMS_LAWDOC_SERVER_046] = LogUsageHistory
        [InsAdmrulLsiCur] = makesNewAdmrul
        [InsRemndlfdlgCur] = makesNewLsi
        [InsLsifCur] = makesNewLsiEtc
        [GetLawDeptTable] = OPM_OM
        [GetRevformList] = OPM_OM
        [Sso] = QuestionUrl
        [USER_REG_REQUEST] = QuestionUrl
        [법령문서실조회URL] = QuestionUrl
        [KLAW_API_53_SUB_JO_CHECK_JOB] = checkReferLawIndex
        [KLAW_API_08_LAWNAME_TO_LINK_JOB] = refIndex
        [LawBundleRevise] = SearchAllLaw
        [HandleJobdocSearchList] = SearchLawDetail
        [SEARCH_RELATION_WORD2] = SearchOtherLaw
        [RELATION_WORD_CHANGE_LAW] = SearchOwnLaw
        [Admrul] = SelectAdmrul
        [LawApi행정규칙목록Json] = SelectAdmrul
        [LocalLawadministrule] = SelectAdmrul
        [LAW_JONGJEON_ADDITION_LIST2] = selectAdmrulArBodyList
        [SchoolRule_Content] = selectAdmrulArBodyList
        [GetRevInfo] = SelectAdmrulByName
        [SendAdmrulName] = SelectAdmrulLawEFYD
        [anc_subm] = SelectAdmrulLaw_lsnm
        [PG_SRCH_ADMRUL_CPTOFI_NM] = SelectAdmrulLaw_lsnm
        [SelectRuleInfoByLsNm] = SelectAdmrulLaw_lsnm
        [PG_SRCH_ADMRUL_BODY] = SelectAdmrulLawEFYD
        [SEARCH_ADMR_INFO_LIST] = SelectAdmrulLawEFYD
        [행정규칙] = SelectAdmrulLawEFYD
        [ADMRUL_TYPE_02_WEB_SERVICE] = selectAdmrulLsClsTypeList
        [AdminRuleSearchList] = selectAdmrulServerSavedList
        [TitleRuleList] = selectAdmrulTelList
        [PGSettingDeptRelOrgList] = selectAllOrgRelList
        [PGSettingDeptOrgList] = selectAllOrgRepList
        [PGSettingOrgList] = selectAllOrgTopList
        [BuchikDetaile_Admrul] = selectARAdmrul_one
        [BuchikList_Admrul] = SelectARAdmrulList
        [BuchikDetaile_Statue] = selectARLsi_one
        [BuchikList_Statue] = SelectARLsiList
        [BuchikDetaile_Ordin] = selectAROrdin_one
        [BuchikList_Ordin] = SelectAROrdinList
        [CurrentLaw] = SelectCurrentLaw
        [Lawadministrule] = SelectCurrentLaw
        [LawApi현행연혁목록Json] = SelectCurrentLaw
        [BylKindView] = SelectLawByl
        [GET_ATCH_FROM_INFO_NON_TEST] = SelectLawByl
        [LawAtFmList] = SelectLawByl
        [GetLawInfo] = SelectLawByName
        [SendLawFileName] = SelectLsiLawEFYD
        [MINISTRY_VIEW_LAW_LIST] = selectLawEtcServerSavedList
        [GetLawSTypeHistory] = SelectLawHistory
        [LAW_HISTORY_LIST] = SelectLawHistory
        [LawViewSmly] = SelectLawInfo
        [CurrentVersionBodyRefer] = SelectLawLinkage
        [LawContentsDetailLinkType] = SelectLawLinkType
        [LawViewAddr] = SelectLawLinkType
        [LawJomunRlat] = SelectLawLinkTypeList
        [URL_LawLinkSearch] = SelectLawLinkTypeList
        [LawWorkList] = SelectLawSaveList
        [RetrieveRegister] = selectLawServerSavedList
        [GetAddrInfo] = SelectLawTelList
        [LawDept] = SelectLawTelList
        [TitleLawList] = SelectLawTelList
        [Law_Content] = selectLsArBodyList
        [LAW_JONGJEON_ADDITION_LIST1] = selectLsArBodyList
        [LawKukhoiGroundOrgList] = selectLsiDeptList
        [ORG_05_WEB_SERVICE] = selectLsiDeptList
        [act_famnm] = SelectLsiLaw_lsnm
        [PG_SRCH_LAW_CPTOFI_NM] = SelectLsiLaw_lsnm
        [SelectLawInfoByLsNm] = SelectLsiLaw_lsnm
        [TabeobLaw] = SelectLsiLaw_lsnm
        [LawSearch] = SelectLsiLawEFYD
        [PG_SRCH_LAW_BODY] = SelectLsiLawEFYD
        [SEARCH_LAW_INFO_LIST] = SelectLsiLawEFYD
        [LawApi자치법규목록Json] = SelectOrdin
        [Ordin] = SelectOrdin
        [Ordininfo] = SelectOrdin
        [LAW_JONGJEON_ADDITION_LIST3] = selectOrdinArBodyList
        [Ordinance_Content] = selectOrdinArBodyList
        [GetLocLawInfo] = SelectOrdinByName
        [SendOrdinName] = SelectOrdinLawEFYD
        [anc_subm_chg] = SelectOrdinLaw_lsnm
        [PG_SRCH_STDREG_CPTOFI_NM] = SelectOrdinLaw_lsnm
        [SelectOrdinInfoByLsNm] = SelectOrdinLaw_lsnm
        [PG_SRCH_STDREG_BODY] = SelectOrdinLawEFYD
        [관련기관명령] = SelectOrdinLawEFYD
        [Req9326] = selectOrdinServerSavedList
        [TitleJachiList] = selectOrdinTelList
        [GET_DEPT_COUNT] = selectOrgRepList
        [SelectListOrgListByOrgNm] = selectOrgRepList
        [GET_MINISTER_TITLE_NAME] = selectOrgRepTitleName
        [SelectListOrgListByOrgNmParse] = selectOrgRepTitleName
        [TEAM_COMMON_LAW_LIST] = SelectServerLawList
        [LawmakGetUserInfo] = SelectUserSeq
        [WebBiz_Sns_Frm_Login] = UerSnslogin
        [LawFileMerge] = updateAdmrulFL
        [UPDATE_STYLED_PLAN_FILE_YN_ADM] = updateAdmrulSytledHwp
        [lcfRegistGzt] = updateLawmkGwanboInfo
        [SET_DB_UPERR_LAW_GWANBO] = updateLawmkGwanboInfo
        [FMS_LAWDOC_SERVER_005] = UpdateLogin
        [CreateFileInfoBat] = updateLsiEtcFL
        [UPDATE_STYLED_PLAN_FILE_YN] = updateLsiSytledHwp
        [Req9329] = updateOrdinFL
        [UPDATE_STYLED_PLAN_FILE_YN_ORD] = updateOrdinSytledHwp
        [PGSettingDeptOrgSave] = updateOrgRpDesc
        ''' <summary>
        ''' This alias equals UserInfo, which is 2. A member added after this line without an
        ''' explicit value would take 3, the value of LE_File_Download, and would be routed as that
        ''' request.
        ''' </summary>
        [LAW_ADMIN_LOADDATA_USER] = UserInfo
    End Enum

    ''' <summary>
    ''' The WebServerType setter branches only on the four distinct members, so every alias below
    ''' lands on the address of its target. EditorServer is 0, which is also the constructor's
    ''' default and the value of an unset field.
    ''' </summary>
    Public Enum HttpWebServerType
        EditorServer
        MakingServer
        OpinionServer
        SearchSever

        ' Names the callers use for the four servers (the one each caller's requests go to).
        [anc_doc] = EditorServer
        [ApiEdit] = EditorServer
        [ApiServer] = EditorServer
        [Arms] = EditorServer
        [AWS] = EditorServer
        [BIZ] = EditorServer
        [CORP] = EditorServer
        [ctl9_law] = EditorServer
        [Default] = EditorServer
        [DEFAULT_SERVER] = EditorServer
        [DOTNET_SERVER] = EditorServer
        [DRF_Page] = EditorServer
        [EDITER_WEB] = EditorServer
        [Education] = EditorServer
        [EYE_REST] = EditorServer
        [FCKBIZ] = EditorServer
        [Forign] = EditorServer
        [Gallera] = EditorServer
        [Gwanbo] = EditorServer
        [Intra] = EditorServer
        [JSON_WEB] = EditorServer
        [Klaw3Web] = EditorServer
        [KLawAPI] = EditorServer
        [KlawLaw] = EditorServer
        [LANTEREL] = EditorServer
        [Law] = EditorServer
        [LAW_EDITOR] = EditorServer
        [LAW_Editor_212] = EditorServer
        [Law_nEdit] = EditorServer
        [LAW_SERVER] = EditorServer
        [LawActionService] = EditorServer
        [LAWCONTENT] = EditorServer
        [LawEditor] = EditorServer
        [LawEditorConn] = EditorServer
        [LawGo] = EditorServer
        [LawServer] = EditorServer
        [LawService] = EditorServer
        [LawViewer] = EditorServer
        [LE_WAS] = EditorServer
        [LEGIS_SERVER] = EditorServer
        [Legislation] = EditorServer
        [Main] = EditorServer
        [MAIN_SERVER] = EditorServer
        [ML] = EditorServer
        ''' <summary>
        ''' None and Default are aliases of EditorServer, so they select the editor address rather
        ''' than no server.
        ''' </summary>
        [None] = EditorServer
        [Normal] = EditorServer
        [PG] = EditorServer
        [RealServer] = EditorServer
        [SERVER_JOINKOR] = EditorServer
        [ServerAESLocal] = EditorServer
        [ServerLaw] = EditorServer
        [ServerNJS] = EditorServer
        [ServerURL] = EditorServer
        [ServiceCenter] = EditorServer
        [StyleFileServer] = EditorServer
        [Target] = EditorServer
        [경량형] = EditorServer
        [국가법령정보센터] = EditorServer
        [국가인증] = EditorServer
        [기본서버] = EditorServer
        [법제처] = EditorServer
        [GwanboK] = MakingServer
        [Home] = MakingServer
        [JSP_SERVER] = MakingServer
        [Klaw3File] = MakingServer
        [Klaw3Jodori] = MakingServer
        [LinkLaw] = MakingServer
        [OPEN] = MakingServer
        [ServerLocal] = MakingServer
        [WebApiServer] = MakingServer
        [WebBiz] = MakingServer
        [WWW] = MakingServer
        ''' <summary>
        ''' These three aliases equal SearchSever, value 3. GetParameter has no case for that value,
        ''' so requests to this server carry an empty parameter string.
        ''' </summary>
        [LAW_Editor_211] = SearchSever
        [SearchServer] = SearchSever
        [TestServer] = SearchSever
    End Enum

    ''' <summary>
    ''' The connection type set from [INFO] QASERVER (LawComGlobal.ConnType): 0 HTTP, 1 HTTPS, 2 DEV, 3 LOCAL, 4 PHP.
    ''' </summary>
    Public Enum Protocol
        ''' <summary>
        ''' Members are numbered in declaration order to match the integers in the summary, so
        ''' inserting or reordering members changes how a stored connection type is read.
        ''' </summary>
        HTTP
        HTTPS
        DEV
        LOCAL
        PHP
    End Enum

    ''' <summary>
    ''' Parameter names of the law requests, for WebParameter keys.
    ''' </summary>
    Public NotInheritable Class KLawParamKeyType
        ''' <summary>
        ''' Callers use these constants as WebParameter keys so that every caller spells a key the
        ''' same way; both GetParameterEncoding and GetParameterNon write keys unchanged.
        ''' </summary>
        Public Const LS_NM As String = "LS_NM"
        Public Const LS_ID As String = "LS_ID"
    End Class

    ''' <summary>
    ''' This is the base address every URL from GetURL starts with. The WebServerType setter
    ''' overwrites it, so a caller who assigns it directly must do so after the last WebServerType
    ''' assignment.
    ''' </summary>
    Public targetServerAddress As String

    Private _HOST_KIND As Integer = 0
    ''' <summary>
    ''' Backing field of WebServerType. Only the property setter writes it, which keeps the address
    ''' and the cleared parameters in step with it.
    ''' </summary>
    Private _WebServerType As HttpWebServerType
    ''' <summary>
    ''' Backing field of WebHelperType. GetURL and HttpWebRequestJObject read it through the
    ''' property to choose the path and the send style.
    ''' </summary>
    Private _WebHelperType As HttpWebHelperType

    ''' <summary>
    ''' Both upload methods pass this to UtilHttpWeb.IsDomainAlive before each upload. When that
    ''' check fails, the upload is skipped without an error.
    ''' </summary>
    Dim ConnectTimeout As Integer = 2000
    ''' <summary>
    ''' HttpWebRequestString hands this timeout to UtilHttpWeb.HttpWebRequest, and so does the
    ''' refIndex and InsertLawLinkage branch of HttpWebRequestJObject. The other send paths pass a
    ''' fixed 300000 instead.
    ''' </summary>
    Public UserHttpTimeOut As Integer = 100000
    ''' <summary>
    ''' Holds the parameters for the URL-based send methods. Both kind setters clear it, and
    ''' GetParameterEncoding writes the encoded values back into it and adds LOGGED_USER_ID, so
    ''' after a send it no longer holds what the caller put in.
    ''' </summary>
    Public Property WebParameter As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Holds the parameters for HttpWebRequestJObject only. Unlike WebParameter it is never cleared
    ''' here, so its values and the LOGGED_USER_ID added by GetParameter_Json stay for later JSON
    ''' sends on the same instance.
    ''' </summary>
    Public Property WebParameter_Jobject As JObject = New JObject

    ''' <summary>
    ''' Choosing a request kind discards every WebParameter entry, so parameters set for one request
    ''' never carry over into another on the same instance.
    ''' </summary>
    Public Property WebHelperType As HttpWebHelperType
        Get
            Return _WebHelperType
        End Get
        Set(value As HttpWebHelperType)
            _WebHelperType = value
            WebParameter.Clear()
        End Set
    End Property

    ''' <summary>
    ''' Sets the server kind, clears WebParameter and recomputes targetServerAddress from the
    ''' network type and the chosen server.
    ''' </summary>
    Public Property WebServerType As HttpWebServerType
        Get
            Return _WebServerType
        End Get
        Set(value As HttpWebServerType)
            _WebServerType = value
            WebParameter.Clear()
            ' LawNetworkInner1 makes up to two check downloads. Its result is stored in the shared
            ' LawComGlobal.LawNetType, so later assignments skip the probe, unless the probe
            ' itself returned NON; in that case every assignment probes again.
            If LawComGlobal.LawNetType = LawNetType.NON Then
                LawComGlobal.LawNetType = LawNetworkInner1()
            End If
            ' When the network type is still NON after the probe, neither case matches.
            ' targetServerAddress then keeps whatever it held before, which on a new instance is
            ' Nothing.
            Select Case LawComGlobal.LawNetType
                Case LawNetType.INNER
                    If value = HttpWebServerType.EditorServer Then
                        targetServerAddress = "http://api.portal.example/LE3"
                    ElseIf value = HttpWebServerType.MakingServer Then
                        ' Appending an empty string turns a Nothing link into an empty string,
                        ' since VB's & operator treats Nothing as "".
                        targetServerAddress = ProductData.LINK_LAWMAKING_GO_KR & ""
                    ElseIf value = HttpWebServerType.OpinionServer Then
                        targetServerAddress = "http://feedback.portal.example"
                    ElseIf value = HttpWebServerType.SearchSever Then
                        targetServerAddress = "http://api.portal.example/SCH"
                    End If
                ' The outside branch assigns the same address for each server kind as the inner
                ' branch. The two network types differ here only from NON, which leaves the
                ' address unchanged.
                Case LawNetType.OUTSIDE
                    If value = HttpWebServerType.EditorServer Then
                        targetServerAddress = "http://api.portal.example/LE3"
                    ElseIf value = HttpWebServerType.MakingServer Then
                        targetServerAddress = ProductData.LINK_LAWMAKING_GO_KR & ""
                    ElseIf value = HttpWebServerType.OpinionServer Then
                        targetServerAddress = "http://feedback.portal.example"
                    ElseIf value = HttpWebServerType.SearchSever Then
                        targetServerAddress = "http://api.portal.example/SCH"
                    End If
            End Select
            ' Every branch result passes through UtilHttpWeb.ToServerBase, so GetURL always starts
            ' from the converted form rather than from the literal above.
            targetServerAddress = UtilHttpWeb.ToServerBase(targetServerAddress)
        End Set
    End Property

    ''' <summary>
    ''' WebHelperType is set first and WebServerType second. Both clear WebParameter, and the second
    ''' also resolves the address, so a new instance is ready for parameters as soon as the
    ''' constructor returns.
    ''' </summary>
    Public Sub New(WebHelperType As HttpWebHelperType, Optional WebServerType As HttpWebServerType = HttpWebServerType.EditorServer)
        Me.WebHelperType = WebHelperType
        Me.WebServerType = WebServerType
    End Sub

    ''' <summary>
    ''' Returns the full URL for the current request kind: targetServerAddress, a fixed path, and
    ''' sPara placed either as the request= value or as the whole query string. sPara is inserted as
    ''' given, with no encoding here. Kinds without a case, and LawServerSendDocCount without
    ''' addParams, return an empty string.
    ''' </summary>
    Public Function GetURL(ByVal sPara As String, Optional ByVal addParams As List(Of String) = Nothing) As String
        Dim TargetURL As String = ""
        Select Case WebHelperType
            Case HttpWebHelperType.Login
                ' For example, with sPara "%7b%7d" this gives "<base>/user/login?request=%7b%7d",
                ' where <base> is targetServerAddress.
                TargetURL = String.Format("{0}/user/login?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getToken
                TargetURL = String.Format("{0}/user/getToken?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.UserInfo
                TargetURL = String.Format("{0}/user/select?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.OPM_OM
                TargetURL = String.Format("{0}/user/selectBuLbOrg?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectRecentRevisionLaw
                TargetURL = String.Format("{0}/law/selectRecentRevisionLaw?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectRecentRevisionAdmrul
                TargetURL = String.Format("{0}/law/selectRecentRevisionAdmrul?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectRecentRevisionOrdin
                TargetURL = String.Format("{0}/law/selectRecentRevisionOrdin?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectCurrentLaw
                TargetURL = String.Format("{0}/law/selectLaw?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectAdmrul
                TargetURL = String.Format("{0}/law/selectAdmrul?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectOrdin
                TargetURL = String.Format("{0}/law/selectOrdin?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawByName
                TargetURL = String.Format("{0}/law/selectLawByName?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectAdmrulByName
                TargetURL = String.Format("{0}/law/selectAdmrulByName?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectOrdinByName
                TargetURL = String.Format("{0}/law/selectOrdinByName?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLsiLawEFYD
                TargetURL = String.Format("{0}/law/selectLsiLaw_efyd?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectAdmrulLawEFYD
                TargetURL = String.Format("{0}/law/selectAdmrulLaw_efyd?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectOrdinLawEFYD
                TargetURL = String.Format("{0}/law/selectOrdinLaw_efyd?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawByl
                TargetURL = String.Format("{0}/law/selectLawByl?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LE_File_Download
                TargetURL = String.Format("{0}/file/download?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.BodyDown
                TargetURL = String.Format("{0}/law/getLawLicFilePath?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SearchOtherLaw
                TargetURL = String.Format("{0}/search/other?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SearchOwnLaw
                TargetURL = String.Format("{0}/search/own?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SearchAllLaw
                TargetURL = String.Format("{0}/search/all?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.QuestionUrl
                TargetURL = String.Format("{0}/user/linkUrl?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.UerSnslogin
                ' Only this kind puts sPara after port=, so the string passed in is used as the
                ' port value rather than as a serialized parameter set.
                TargetURL = String.Format("{0}/sns/el3/loginFrame?port={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAdmrulLsClsTypeList
                TargetURL = String.Format("{0}/user/selectAdmrulLsClsTypeList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.OrgSelect
                TargetURL = String.Format("{0}/user/search?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getOrdinRootOrgList
                TargetURL = String.Format("{0}/user/getOrdinRootOrgList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectLsiDeptList
                TargetURL = String.Format("{0}/user/selectLsiDeptList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectOrgRepList
                TargetURL = String.Format("{0}/user/selectOrgRepList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAdmrulDeptlist
                TargetURL = String.Format("{0}/user/selectAdmrulDeptlist?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerList
                TargetURL = String.Format("{0}/law/selectLbicList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.TestPonmulgam
                TargetURL = String.Format("{0}/test/selectPromulgationLawList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectServerLawList
                TargetURL = String.Format("{0}/law/selectServerLawList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAdmrulServerSavedList
                TargetURL = String.Format("{0}/law/selectAdmrulServerSavedList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectOrdinServerSavedList
                TargetURL = String.Format("{0}/law/selectOrdinServerSavedList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAncServerSavedList
                TargetURL = String.Format("{0}/law/selectAncServerSavedList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerListDown
                ' Kinds in this "?{1}" form take sPara as the complete query string, which matches
                ' the key=value&key=value text that GetParameterNon builds. A request= JSON string
                ' here would become a bare query with no key.
                TargetURL = String.Format("{0}/edtr/lawinfo/xml?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerSend
                TargetURL = String.Format("{0}/file/upload?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerAnclawUpdate
                TargetURL = String.Format("{0}/law/updateAnclawInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getAncFileSavedPath
                TargetURL = String.Format("{0}/law/getAncFileSavedPath?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getSubFileList
                TargetURL = String.Format("{0}/test/getSubFileList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerSendDS
                TargetURL = String.Format("{0}/edtr/lsb/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerSendSS
                TargetURL = String.Format("{0}/edtr/jdgRptStp/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawmkAncFileUpload
                TargetURL = String.Format("{0}/edtr/ancLsFl/update?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawServerSendDocCount
                ' The first addParams item becomes a path segment: for example, addParams {"77"}
                ' with sPara "A=1" gives "<base>/govLm/ls/77/lawjdg/update?A=1". A missing or
                ' empty list leaves TargetURL empty through Exit Select.
                If Not addParams Is Nothing Then
                    If addParams.Count > 0 Then
                        TargetURL = String.Format("{0}/govLm/ls/{1}/lawjdg/update?{2}", targetServerAddress, addParams(0), sPara)
                    Else
                        Exit Select
                    End If
                Else
                    Exit Select
                End If
            Case HttpWebHelperType.selectLsArBodyList
                TargetURL = String.Format("{0}/law/selectLsArBodyList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAdmrulArBodyList
                TargetURL = String.Format("{0}/law/selectAdmrulArBodyList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectOrdinArBodyList
                TargetURL = String.Format("{0}/law/selectOrdinArBodyList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawInfo
                TargetURL = String.Format("{0}/law/selectLawInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawEditorLogSend
                TargetURL = String.Format("{0}/user/logCreate?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.ServerChkTest
                ' This URL ignores sPara, so the health check sends no parameters whatever
                ' WebParameter holds.
                TargetURL = String.Format("{0}/user/health", targetServerAddress)
            Case HttpWebHelperType.SelectUserSeq
                TargetURL = String.Format("{0}/user/selectSeq?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.CheckAutoLogin
                TargetURL = String.Format("{0}/user/CheckAutoLogin?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.UpdateLogin
                TargetURL = String.Format("{0}/user/updateLogin?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LogUsageHistory
                TargetURL = String.Format("{0}/user/logUsageHistory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LogMenuMoveHistory
                TargetURL = String.Format("{0}/user/LogMenuMoveHistory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LogMenuActionHistory
                TargetURL = String.Format("{0}/user/LogMenuActionHistory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.refIndex
                ' These kinds have no query in the URL. HttpWebRequestJObject either sends their
                ' parameters in the body or appends them as request=, and the other send methods
                ' drop sPara for them.
                TargetURL = String.Format("{0}/find/refIndex", targetServerAddress)
            Case HttpWebHelperType.checkReferLawIndex
                TargetURL = String.Format("{0}/find/checkReferLawIndex", targetServerAddress)
            Case HttpWebHelperType.getThirdCompareLsNmByNm
                TargetURL = String.Format("{0}/find/getThirdCompareLsNmByNm?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getLawmakingAncList
                TargetURL = String.Format("{0}/law/getLawmakingAncList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawTelList
                TargetURL = String.Format("{0}/law/selectLawTelList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAdmrulTelList
                TargetURL = String.Format("{0}/law/selectAdmrulTelList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectOrdinTelList
                TargetURL = String.Format("{0}/law/selectOrdinTelList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawLinkage
                TargetURL = String.Format("{0}/law/selectLawLinkage?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.InsertLawLinkage
                ' Like refIndex, this URL has no query. HttpWebRequestJObject sends the parameters
                ' for this kind as a request= body.
                TargetURL = String.Format("{0}/law/insertLawLinkage", targetServerAddress)
            Case HttpWebHelperType.DeleteLawLinkage
                TargetURL = String.Format("{0}/law/deleteLawLinkage?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawHistory
                TargetURL = String.Format("{0}/law/selectLawHistory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectARLsiList
                TargetURL = String.Format("{0}/law/SelectARLsiList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectARAdmrulList
                TargetURL = String.Format("{0}/law/SelectARAdmrulList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectAROrdinList
                TargetURL = String.Format("{0}/law/SelectAROrdinList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectARLsi_one
                TargetURL = String.Format("{0}/law/selectARLsi_one?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectARAdmrul_one
                TargetURL = String.Format("{0}/law/selectARAdmrul_one?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAROrdin_one
                TargetURL = String.Format("{0}/law/selectAROrdin_one?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLratLs
                TargetURL = String.Format("{0}/law/selectLratLs?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLratLsOne
                TargetURL = String.Format("{0}/law/selectLratLsOne?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLsiLaw_lsnm
                TargetURL = String.Format("{0}/law/selectLsiLaw_lsnm?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectAdmrulLaw_lsnm
                TargetURL = String.Format("{0}/law/selectAdmrulLaw_lsnm?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectOrdinLaw_lsnm
                TargetURL = String.Format("{0}/law/selectOrdinLaw_lsnm?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawLinkType
                TargetURL = String.Format("{0}/law/selectLawLinkType?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectLawServerSavedList
                TargetURL = String.Format("{0}/law/selectLawServerSavedList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectLawEtcServerSavedList
                TargetURL = String.Format("{0}/law/selectLawEtcServerSavedList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.checkLawServerSaveAuth
                TargetURL = String.Format("{0}/law/checkLawServerSaveAuth?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawStatChk
                TargetURL = String.Format("{0}/law/lawStatChk?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.SearchLawDetail
                TargetURL = String.Format("{0}/search/detail?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getIndexContentsList
                TargetURL = String.Format("{0}/search/indexContentsList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getIndexTitleList
                TargetURL = String.Format("{0}/search/indexTitleList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.makesNewLsi
                TargetURL = String.Format("{0}/edtr/draft/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.makesNewOrdin
                TargetURL = String.Format("{0}/edtr/ordrul/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getOrdinInfo
                TargetURL = String.Format("{0}/edtr/ordrulinfo/xml?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateOrdinFL
                TargetURL = String.Format("{0}/edtr/ordrulFl/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.makesNewAdmrul
                TargetURL = String.Format("{0}/edtr/admRul/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getAdmrulInfo
                TargetURL = String.Format("{0}/edtr/admrulinfo/xml?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateLsiEtcFL
                TargetURL = String.Format("{0}/edtr/lawsFl/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.makesNewLsiEtc
                TargetURL = String.Format("{0}/edtr/laws/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getLsiEtcInfo
                TargetURL = String.Format("{0}/edtr/lawsinfo/xml?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateAdmrulFL
                TargetURL = String.Format("{0}/edtr/admRulFl/insert?{1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawSaveList
                TargetURL = String.Format("{0}/law/selectLawSaveList?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getAdmrulLastSavedLbicNo
                TargetURL = String.Format("{0}/law/getAdmrulLastSavedLbicNo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getOrdinLastSavedLbicNo
                TargetURL = String.Format("{0}/law/getOrdinLastSavedLbicNo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertAncLawInfo
                TargetURL = String.Format("{0}/law/insertAncLawInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertAncDetailInfo
                TargetURL = String.Format("{0}/law/insertAncDetailInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertAncFileInfo
                TargetURL = String.Format("{0}/law/insertAncFileInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_selectBeforeLsi
                TargetURL = String.Format("{0}/law/selectBeforeLsi_downloadUrl?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_selectBeforeAdmrul
                TargetURL = String.Format("{0}/law/selectBeforeAdmrul_downloadUrl?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_selectBeforeOrdin
                TargetURL = String.Format("{0}/law/selectBeforeOrdin_downloadUrl?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_getLsiRvsdoc
                TargetURL = String.Format("{0}/law/getLsiRvsdoc?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_getAdmrulRvsdoc
                TargetURL = String.Format("{0}/law/getAdmrulRvsdoc?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.LawTest_getOrdinRvsdoc
                TargetURL = String.Format("{0}/law/getOrdinRvsdoc?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertJDGPageCount
                TargetURL = String.Format("{0}/test/insertJDGPageCount?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.hasJDGPageCount
                TargetURL = String.Format("{0}/test/hasJDGPageCount?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.refContents
                TargetURL = String.Format("{0}/find/refContents?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawLinkTypeList
                TargetURL = String.Format("{0}/law/selectLawLinkTypeList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.SelectLawLinkTypeListV2
                TargetURL = String.Format("{0}/find/selectLawLinkTypeList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.findLawTypeInLsid
                TargetURL = String.Format("{0}/law/findLawTypeInLsid?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.checkJoinInPoll
                TargetURL = String.Format("{0}/user/checkJoinInPoll?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.checkJoinEditorPoll
                TargetURL = String.Format("{0}/user/checkJoinEditorPoll?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertEditorPoll
                TargetURL = String.Format("{0}/user/insertEditorPoll?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getOpenLinkParams
                TargetURL = String.Format("{0}/user/getOpenLinkParams?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateLsiSytledHwp
                TargetURL = String.Format("{0}/law/updateLsiSytledHwp?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateAdmrulSytledHwp
                TargetURL = String.Format("{0}/law/updateAdmrulSytledHwp?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateOrdinSytledHwp
                TargetURL = String.Format("{0}/law/updateOrdinSytledHwp?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getErrorReport
                TargetURL = String.Format("{0}/user/getErrorReport?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertErrorReport
                TargetURL = String.Format("{0}/user/insertErrorReport?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateErrorReport
                TargetURL = String.Format("{0}/user/updateErrorReport?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.checkDic
                TargetURL = String.Format("{0}/user/checkDic?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertReplaceword_ODR
                TargetURL = String.Format("{0}/user/insertReplacewordODR?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getRecentNoStyeldLsiPartList
                TargetURL = String.Format("{0}/job/getRecentNoStyeldLsiPartList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getStyledLicLawList
                TargetURL = String.Format("{0}/job/getStyledLicLawList?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getClientJobCommandList
                TargetURL = String.Format("{0}/schedule/getClientJobCommandList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.createJobExecute
                TargetURL = String.Format("{0}/schedule/createJobExecute?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateJobFinish
                TargetURL = String.Format("{0}/schedule/updateJobFinish?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getJobExecuteResultList
                TargetURL = String.Format("{0}/schedule/getJobExecuteResultList?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getADAncRevTypeLsi
                TargetURL = String.Format("{0}/law/getADAncRevTypeLsi?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getADAncRevTypeAdmrul
                TargetURL = String.Format("{0}/law/getADAncRevTypeAdmrul?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getADAncRevTypeOrdin
                TargetURL = String.Format("{0}/law/getADAncRevTypeOrdin?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getScheduledJoChange
                TargetURL = String.Format("{0}/law/getScheduledJoChange?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getOrdinPlanLawName
                TargetURL = String.Format("{0}/law/getOrdinPlanLawName?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getPlanARAncNoList
                TargetURL = String.Format("{0}/law/getPlanARAncNoList?request={1}", targetServerAddress, sPara)
                '''2018.02 순화어
            Case HttpWebHelperType.convertToKr
                TargetURL = String.Format("{0}/user/convertToKr?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getRelTHDCMPLawList
                TargetURL = String.Format("{0}/law/getRelTHDCMPLawList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getRelTHDCMPIndexList
                TargetURL = String.Format("{0}/law/getRelTHDCMPIndexList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getLsiAllAncList
                TargetURL = String.Format("{0}/law/getLsiAllAncList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getCheckIndexCategory
                TargetURL = String.Format("{0}/law/getCheckIndexCategory?request={1}", targetServerAddress, sPara)

            Case HttpWebHelperType.getCheckIndexCategory_sample
                TargetURL = String.Format("{0}/law/getCheckIndexCategory_sample?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getCheckIndexDescList
                TargetURL = String.Format("{0}/law/getCheckIndexDescList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getCheckIndexContentsList
                TargetURL = String.Format("{0}/law/getCheckIndexContentsList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertCheckIndexCategory
                TargetURL = String.Format("{0}/test/insertCheckIndexCategory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.insertCheckIndexSample
                TargetURL = String.Format("{0}/test/insertCheckIndexSample?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.deleteCheckIndexSample
                TargetURL = String.Format("{0}/test/deleteCheckIndexSample?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getLmStsDescList
                TargetURL = String.Format("{0}/law/getLmStsDescList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getRelLawDocList
                TargetURL = String.Format("{0}/law/getRelLawDocList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getEasyWordCategory
                TargetURL = String.Format("{0}/law/getEasyWordCategory?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getEasyWordList
                TargetURL = String.Format("{0}/law/getEasyWordList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.getLawmkGwanboInfo
                TargetURL = String.Format("{0}/law/getLawmkGwanboInfo?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateLawmkGwanboInfo
                ' Unlike the neighbouring law requests, this update uses the bare query form, so
                ' it takes a key=value string like the one GetParameterNon produces.
                TargetURL = String.Format("{0}/edtr/gwanbo/insert?{1}", targetServerAddress, sPara)

            Case HttpWebHelperType.selectOrgRepTitleName
                TargetURL = String.Format("{0}/user/selectOrgRepTitleName?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAllOrgTopList
                TargetURL = String.Format("{0}/user/selectAllOrgTopList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAllOrgRepList
                TargetURL = String.Format("{0}/user/selectAllOrgRepList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.selectAllOrgRelList
                TargetURL = String.Format("{0}/user/selectAllOrgRelList?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.updateOrgRpDesc
                TargetURL = String.Format("{0}/user/updateOrgRpDesc?request={1}", targetServerAddress, sPara)
            Case HttpWebHelperType.checkSnsLogin
                TargetURL = String.Format("{0}/user/checkSnsLogin?request={1}", targetServerAddress, sPara)
        End Select
        ' TargetURL starts as "", so an unmatched kind returns an empty string rather than
        ' throwing. Callers pass that empty URL on; for example, New Uri in HttpWebAsyncRequest
        ' throws on it and the exception is logged.
        Return TargetURL
    End Function

    ''' <summary>
    ''' Runs UtilString.decodeBase over every cell of every row in place and returns the same table.
    ''' The table object the caller passed is the one that gets changed.
    ''' </summary>
    Private Function DataEncoding(ByRef WorkDt As DataTable) As DataTable
        For Each dataRow As DataRow In WorkDt.Rows
            For I = 0 To WorkDt.Columns.Count - 1
                ' Columns are addressed by index, so every column of the table is decoded, not
                ' only known keys.
                dataRow(I) = UtilString.decodeBase(dataRow(I))
            Next
        Next
        Return WorkDt
    End Function

    ''' <summary>
    ''' Picks the serialization for the current server: EditorServer gets the JSON form and
    ''' MakingServer the bare key=value form. OpinionServer and SearchSever have no case and get an
    ''' empty string, so their URLs carry an empty parameter.
    ''' </summary>
    Public Function GetParameter(Optional encode As Boolean = True) As String
        Dim RtnParameter = ""
        Select Case WebServerType
            Case HttpWebServerType.EditorServer
                RtnParameter = GetParameterEncoding(encode)
            Case HttpWebServerType.MakingServer
                ' MakingServer ignores encode. Its key=value text is built from the raw values,
                ' with no encoding and no user ID.
                RtnParameter = GetParameterNon()
        End Select
        Return RtnParameter
    End Function

    ''' <summary>
    ''' Rewrites WebParameter in place (encoded, or with Nothing replaced by ""), replaces
    ''' LOGGED_USER_ID with the current user's, then returns the map as URL-encoded JSON. Because
    ''' the rewritten values replace the originals, a second call with encode True encodes the
    ''' already encoded values again. HttpWebRequest runs the plain pass first so that its fallback
    ''' string still holds unencoded values.
    ''' </summary>
    Private Function GetParameterEncoding(Optional encode As Boolean = True) As String
        Dim RtnParameter As String = ""
        ' Values are written back into WebParameter during the loop, and a Dictionary enumerator
        ' throws once its dictionary changes. The loop therefore walks this copy instead.
        Dim LoopParameter As Dictionary(Of String, String) = New Dictionary(Of String, String)(WebParameter)
        For Each oneParameter As KeyValuePair(Of String, String) In LoopParameter
            If encode Then
                If oneParameter.Value IsNot Nothing Then
                    WebParameter(oneParameter.Key) = UtilString.encodeBase(oneParameter.Value)
                Else
                    ' A Nothing value is sent as the encoding of an empty string, so the server
                    ' receives the key rather than a JSON null.
                    WebParameter(oneParameter.Key) = UtilString.encodeBase("")
                End If
            Else
                If oneParameter.Value IsNot Nothing Then
                    WebParameter(oneParameter.Key) = oneParameter.Value
                Else
                    ' Without encoding, Nothing still becomes "", so the serialized JSON never
                    ' carries null for a caller's key.
                    WebParameter(oneParameter.Key) = ""
                End If
            End If
        Next
        Try
            ' Any LOGGED_USER_ID left by the caller or by an earlier call is removed first. Add
            ' below throws on an existing key, and the value sent must be the current user's.
            If (WebParameter.ContainsKey("LOGGED_USER_ID") = True) Then
                WebParameter.Remove("LOGGED_USER_ID")
            End If

            ' When no user is logged in, no LOGGED_USER_ID is sent at all. Otherwise the user ID
            ' goes through UtilAESEncrypt.encrypt and then encodeBase.
            If LawEditorProgramInfo.LawUserInfo IsNot Nothing Then
                WebParameter.Add("LOGGED_USER_ID", UtilString.encodeBase(UtilAESEncrypt.encrypt(LawEditorProgramInfo.LawUserInfo.UserId)))
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' If the encryption step throws, the exception is logged and the user ID is sent
            ' through encodeBase alone.
            WebParameter.Add("LOGGED_USER_ID", UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.UserId))
        End Try
        ' Serializes the map as one JSON object and URL-encodes it for the request= value. For
        ' example, {"LS_ID":"10"} with encode False and no user gives
        ' "%7b%22LS_ID%22%3a%2210%22%7d".
        RtnParameter = HttpUtility.UrlEncode(JsonConvert.SerializeObject(WebParameter))
        Return RtnParameter
    End Function

    ''' <summary>
    ''' Joins WebParameter as key=value pairs separated by &amp;, in the dictionary's enumeration
    ''' order, with keys and values inserted as they are. For example, LS_ID 10 and LS_NM A give
    ''' "LS_ID=10&amp;LS_NM=A".
    ''' </summary>
    Private Function GetParameterNon() As String
        Dim RtnParameter As String = ""
        Dim LoopParameter As Dictionary(Of String, String) = New Dictionary(Of String, String)(WebParameter)
        For Each oneParameter As KeyValuePair(Of String, String) In LoopParameter
            RtnParameter = RtnParameter & String.Format("{0}={1}&", oneParameter.Key, oneParameter.Value)
        Next

        If RtnParameter.Length > 0 Then
            ' The loop leaves a trailing &, which is dropped here. An empty map gives an empty
            ' string, and the Length check keeps Substring from being called with -1.
            RtnParameter = RtnParameter.Substring(0, RtnParameter.Length - 1)
        End If
        Return RtnParameter
    End Function

    ''' <summary>
    ''' This is the JSON-path counterpart of GetParameterEncoding. It adds LOGGED_USER_ID to
    ''' WebParameter_Jobject when the key is absent and a user is logged in, then returns the object
    ''' as URL-encoded JSON. Values already in the object are sent as the caller set them, with no
    ''' encodeBase step.
    ''' </summary>
    Private Function GetParameter_Json()
        Dim RtnParameter = ""
        ' Unlike GetParameterEncoding, this keeps an existing LOGGED_USER_ID. The ID added on the
        ' first send therefore stays for every later send from this instance, even after the
        ' logged-in user changes.
        If WebParameter_Jobject.GetValue("LOGGED_USER_ID") Is Nothing AndAlso LawEditorProgramInfo.LawUserInfo IsNot Nothing Then
            Try
                WebParameter_Jobject.Add("LOGGED_USER_ID", UtilString.encodeBase(UtilAESEncrypt.encrypt(LawEditorProgramInfo.LawUserInfo.UserId)))
            Catch ex As Exception
                UtilLog.DateLog(ex)
                WebParameter_Jobject.Add("LOGGED_USER_ID", UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.UserId))
            End Try
        End If
        ' Nested objects and arrays in WebParameter_Jobject serialize as JSON structures, which
        ' the string-only WebParameter cannot carry.
        RtnParameter = HttpUtility.UrlEncode(JsonConvert.SerializeObject(WebParameter_Jobject))
        Return RtnParameter
    End Function

    ''' <summary>
    ''' 웹서버에 전송후 이벤트 방식으로 결과값 리턴
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub HttpWebAsyncRequest()
        ' Starts a GET with the encoded parameters and returns at once; the reply is not read in
        ' this method. Only errors raised while building the URI or starting the request reach the
        ' catch.
        Try
            Dim WcClint As WebClient = New WebClient
            Dim uriAddress As Uri = New Uri(GetURL(GetParameter(True)))
            WcClint.DownloadStringAsync(uriAddress)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 웹서버와 통신후 string형식으로 리턴, 데이터테이블화 하려 한다면 해당 메소드 사용
    ''' </summary>
    ''' <returns>입력에 따라 스트링또는 datatable로 리턴</returns>
    ''' <remarks></remarks>
    Public Function HttpWebRequest() As DataTable
        ' Sends the request as GET and turns the reply's "body" table into a DataTable with every
        ' cell decoded. An empty DataTable means the reply could not be parsed or had no body
        ' table; Nothing means both send attempts failed and the failure was logged.
        Dim RtnMessage As String = ""
        Dim RtnDataTable As DataTable = Nothing

        ' The plain pass runs first: it fills Nothing values with "" and adds LOGGED_USER_ID. Its
        ' string is kept for the fallback request below, before the encoded pass overwrites
        ' WebParameter.
        Dim RtnParameter As String = GetParameter(False)

        Dim TargetURL As String = ""
        Dim CallCommand As String = ""
        Dim RtnRequsetValue As String = ""

        TargetURL = GetURL(GetParameter(True))
        Try
            Try
                ' The first attempt carries encodeBase-encoded values, with a timeout of 300000
                ' rather than UserHttpTimeOut.
                RtnRequsetValue = UtilHttpWeb.HttpWebRequest(TargetURL, UtilHttpWeb.HttpWebMethodType.HttpGet, , 300000, True)
            Catch ex As Exception
                ' If the encoded request throws, the request is sent once more using the plain
                ' string from the first pass. An exception here goes to the outer catch.
                TargetURL = GetURL(RtnParameter)
                RtnRequsetValue = UtilHttpWeb.HttpWebRequest(TargetURL, UtilHttpWeb.HttpWebMethodType.HttpGet, , 300000, True)
            End Try


            Dim RtnDataSet As DataSet = Nothing
            Try
                ' The reply is URL-decoded before parsing. Json.NET reads a top-level object whose
                ' properties are arrays of row objects as a DataSet with one table per property;
                ' for example, {"body":[{"TOKEN_KEY":"k"}]} gives a table "body" with one row.
                Dim RtnMessageDecode As String = HttpUtility.UrlDecode(RtnRequsetValue)
                RtnDataSet = JsonConvert.DeserializeObject(Of DataSet)(RtnMessageDecode)
            Catch ex As Exception
                ' A reply that is not such JSON yields an empty table with no logging, so callers
                ' see the same result as a reply with no rows.
                Return New DataTable
            End Try

            ' A reply that parses to no tables at all, such as {}, also gives an empty table.
            If RtnDataSet Is Nothing OrElse RtnDataSet.Tables Is Nothing OrElse RtnDataSet.Tables.Count = 0 Then
                Return New DataTable
            Else
                ' Only the table named body is used. Other top-level arrays in the reply are
                ' ignored, and a reply without body yields an empty table.
                RtnDataTable = RtnDataSet.Tables("body")

                If RtnDataTable Is Nothing Then
                    Return New DataTable
                Else
                    RtnDataTable = DataEncoding(RtnDataTable)
                End If
            End If
        Catch ex As Exception
            ' The log line carries the URL, including the serialized parameters, and the decoded
            ' reply; no message box is shown on this path. If DataEncoding throws, the body table
            ' assigned above is returned with only the cells before the failing one decoded.
            Dim shortMsg As String = String.Format("웹서비스 에러 : URL({0})  리턴 값({1})", TargetURL, HttpUtility.UrlDecode(RtnRequsetValue))
            UtilLog.DateLog(shortMsg, ex)
        End Try
        Return RtnDataTable
    End Function

    ''' <summary>
    ''' Sends WebParameter_Jobject as JSON and returns the "body" property of the reply as a
    ''' JObject. It returns Nothing when the reply is "ERROR", blank or fails. A parameter string of
    ''' 1024 characters or more switches the method to POST.
    ''' </summary>
    Public Function HttpWebRequestJObject(Optional method As UtilHttpWeb.HttpWebMethodType = UtilHttpWeb.HttpWebMethodType.HttpGet, Optional utimout As Integer = 100000) As JObject
        Dim body As JObject = Nothing
        Dim CallCommand As String = ""
        ' Building the string here also adds LOGGED_USER_ID to WebParameter_Jobject, and that
        ' change stays after the call.
        Dim RtnParameter = GetParameter_Json()

        ' In the refIndex, InsertLawLinkage and refContents branch this is the only length check,
        ' so the caller's method stands for shorter strings. The other branch resets the method to
        ' GET first and repeats the check.
        If RtnParameter.ToString.Length >= 1024 Then
            method = UtilHttpWeb.HttpWebMethodType.HttpPost
        End If
        Dim TargetURL As String = ""
        ' These kinds get the URL built from an empty sPara. refIndex and InsertLawLinkage then
        ' carry the parameters in the request body below.
        If WebHelperType = HttpWebHelperType.refIndex Or WebHelperType = HttpWebHelperType.InsertLawLinkage Or WebHelperType = HttpWebHelperType.refContents Then
            TargetURL = Me.GetURL("")
        Else
            ''해당 소스는 URL입력 형식에 파라메타를 입력해야 하는 것을 위해서 사용
            method = UtilHttpWeb.HttpWebMethodType.HttpGet
            ' When POST is chosen here, the parameters still travel in the URL built below; only
            ' the method changes.
            If RtnParameter.ToString.Length >= 1024 Then
                method = UtilHttpWeb.HttpWebMethodType.HttpPost
            End If
            ' Comparing against the URL built from an empty sPara shows whether GetURL placed
            ' sPara anywhere. checkReferLawIndex, for example, ignores sPara, so both lengths
            ' match and the parameters are appended here as ?request=.
            Dim nullUrlLen As String = Me.GetURL("")
            TargetURL = Me.GetURL(RtnParameter)
            If TargetURL.Trim.Length = nullUrlLen.Trim.Length AndAlso RtnParameter.ToString.Length > 0 Then
                TargetURL = TargetURL & ("?request=" & RtnParameter)
            End If
        End If

        Dim rtnValue As String = ""

        Try
            ' refIndex and InsertLawLinkage send "request=" plus the parameters as the request
            ' body, using UserHttpTimeOut. The other kinds send only the URL, with a fixed timeout
            ' of 300000.
            If WebHelperType = HttpWebHelperType.refIndex Or WebHelperType = HttpWebHelperType.InsertLawLinkage Then
                rtnValue = UtilHttpWeb.HttpWebRequest(TargetURL, method, "request=" & RtnParameter, UserHttpTimeOut, True)
            Else
                rtnValue = UtilHttpWeb.HttpWebRequest(TargetURL, method, , 300000, True)
            End If

            ' The literal reply "ERROR" is treated as a failure and leaves body Nothing without
            ' logging; an empty or blank reply does the same.
            If Not rtnValue.Equals("ERROR") Then
                If rtnValue.Trim.Length > 0 Then
                    ' The reply is URL-decoded and parsed, and its top-level body property is
                    ' taken. A reply without body gives Nothing. A body that is not a JSON object
                    ' fails the conversion to JObject and is handled by the general catch below.
                    body = JsonConvert.DeserializeObject(HttpUtility.UrlDecode(rtnValue)).Item("body")
                End If
            End If
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions are caught above with no logging or message,
            ' and the runtime still re-raises a ThreadAbortException at the end of its catch. Any
            ' other failure is logged with the URL and the reply.
            Dim shortMsg As String = String.Format("웹서비스 에러 : URL({0})  리턴 값({1})", TargetURL, HttpUtility.UrlDecode(rtnValue))
            UtilLog.DateLog(shortMsg, ex)
            ' The message box is skipped while the network type is NON, so no dialog appears when
            ' the probe reached no server.
            If Not LawComGlobal.LawNetType = LawNetType.NON Then
                Dim excptStr As String = ex.Message

                ' For SearchLawDetail, a 502 or 503 in the exception text brings up a fixed
                ' message asking the user to change the search conditions, instead of the raw
                ' exception text.
                If (excptStr.IndexOf("(502)") > -1 Or excptStr.IndexOf("(503)") > -1) And WebHelperType = HttpWebHelperType.SearchLawDetail Then
                    MessageBox.Show("검색 결과가 많아 서비스에 부하를 줄 수 있습니다." + Chr(13) + Chr(10) + "검색 조건을 변경하여 다시 검색해 주시기 바랍니다.", "법령안편집기")
                Else
                    MessageBox.Show(ex.Message, "법령안편집기")
                End If
            End If
        End Try

        Return body
    End Function
    ''' <summary>
    ''' 웹서비스로 문자열 전송후 리턴되는 문자열을 받음
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HttpWebRequestString(Optional addParams As List(Of String) = Nothing, Optional sPara As String = "") As String
        ' Sends a GET and returns the raw reply text, neither URL-decoded nor parsed. A non-blank
        ' sPara replaces the serialized WebParameter. addParams goes to GetURL, where
        ' LawServerSendDocCount needs it for its path segment.
        Dim TargetURL As String = ""
        Dim RtnMessage As String = ""
        ' Only a non-blank sPara overrides, so a whitespace-only argument is treated as none and
        ' WebParameter is used.
        If sPara.Trim = "" Then
            TargetURL = GetURL(GetParameter(True), addParams)
        Else
            TargetURL = GetURL(sPara, addParams)
        End If
        Try
            RtnMessage = UtilHttpWeb.HttpWebRequest(TargetURL, UtilHttpWeb.HttpWebMethodType.HttpGet, , UserHttpTimeOut, True)
        Catch ex As Exception
            ' On failure RtnMessage is still "", so the log shows an empty reply and the method
            ' returns an empty string. The message box appears unless the network type is NON.
            Dim shortMsg As String = String.Format("웹서비스 에러 : URL({0})  리턴 값({1})", TargetURL, RtnMessage)
            UtilLog.DateLog(shortMsg, ex)
            If Not LawComGlobal.LawNetType = LawNetType.NON Then
                MessageBox.Show(ex.Message)
            End If
        End Try
        Return RtnMessage
    End Function

    ''' <summary>
    ''' 웹서버로 파일을 다운로드
    ''' </summary>
    ''' <param name="localFilePath">웹서버로부터 다운로드한 파일을 저장할 경로 및 파일이름</param>
    ''' <remarks></remarks>
    Public Sub HttpWebDownLoad(ByRef localFilePath As String)
        ' Downloads to localFilePath and reports the path used back through the ByRef argument:
        ' the same path, a "(2)" variant, or "" on failure.
        Dim Cmd As String = GetURL(GetParameter(True))

        Try
            Try
                ' An existing file is deleted first, so the download does not start from an old
                ' file at the target path.
                If IO.File.Exists(localFilePath) = True Then
                    IO.File.Delete(localFilePath)
                End If
            Catch ex As Exception
                ' If the delete throws, for example because the file is open, "(2)" is inserted
                ' before the last dot: "C:\d\a.txt" becomes "C:\d\a(2).txt". When that name also
                ' exists, the original path is kept. A path with no dot makes Substring throw,
                ' which lands in the outer catch.
                Dim NewFileName As String = localFilePath.Substring(0, localFilePath.LastIndexOf(".")) + "(2)" + localFilePath.Substring(localFilePath.LastIndexOf("."))
                If Not IO.File.Exists(NewFileName) Then
                    localFilePath = NewFileName
                End If
            End Try
            ' Only an exception from UtilHttpWeb.HttpWebFileDownLoad clears the path; its Boolean
            ' result is not read here.
            UtilHttpWeb.HttpWebFileDownLoad(Cmd, localFilePath)
        Catch ex As Exception
            Dim shortMsg As String = String.Format("웹서비스 에러 : URL({0})", Cmd)
            UtilLog.DateLog(shortMsg, ex)
            If Not LawComGlobal.LawNetType = LawNetType.NON Then
                MessageBox.Show(ex.Message)
            End If
            ' An empty path tells the caller the download failed. It follows the logging and,
            ' unless the network type is NON, a message box.
            localFilePath = ""
        End Try
    End Sub

    ''' <summary>
    ''' 웹서버 업로드 후 파라메타 클래스 가지고 있는 파라메타들 입력 웹서버
    ''' </summary>
    ''' <param name="localFilePath">웹서버로 업로드할 로컬 경로및 파일명</param>
    ''' <remarks></remarks>
    Public Sub HttpWebUpLoadParam(localFilePath As String)
        ' Uploads the file to the URL built from the current parameters. The encoded parameters
        ' travel in the URL, and WebClient.UploadFile posts the file as multipart form data.
        Dim Cmd As String = GetURL(GetParameter(True))

        Dim wcUpload As WebClient = New WebClient
        Try
            ' When the reachability check fails, the method returns without logging. The Finally
            ' still disposes the client, because Exit Sub inside a Try runs it.
            If UtilHttpWeb.IsDomainAlive(Cmd, ConnectTimeout) = False Then
                Exit Sub
            End If
            ' Upload errors are only logged, with no message box, unlike the download and string
            ' methods.
            wcUpload.UploadFile(Cmd, localFilePath)
        Catch ex As Exception
            Dim ShorMsg As String = String.Format("웹서비스 에러 : URL({0})", Cmd)
            UtilLog.DateLog(ShorMsg, ex)
        Finally
            wcUpload.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Works like HttpWebUpLoadParam after adding AddUrl under the file_path key. The Add runs
    ''' outside the Try, so if WebParameter already holds file_path, ArgumentException reaches the
    ''' caller; an earlier call on the same instance leaves that key unless a kind setter clears it
    ''' in between.
    ''' </summary>
    Public Sub HttpWebUpLoad(localFilePath As String, Optional AddUrl As String = "")
        WebParameter.Add("file_path", AddUrl)
        ' file_path is encoded along with the other values by GetParameter(True), so AddUrl
        ' reaches the server in encoded form.
        Dim Cmd As String = GetURL(GetParameter(True))

        Dim wcUpload As WebClient = New WebClient
        Try
            If UtilHttpWeb.IsDomainAlive(Cmd, ConnectTimeout) = False Then
                Exit Sub
            End If
            wcUpload.UploadFile(Cmd, localFilePath)
        Catch ex As Exception
            Dim ShorMsg As String = String.Format("웹서비스 에러 : URL({0})", Cmd)
            UtilLog.DateLog(ShorMsg, ex)
        Finally
            wcUpload.Dispose()
        End Try
    End Sub

    Public Shared Function LawNetworkInner() As Boolean
        Dim ClientName As String = ""
        Dim IpList() As String = Nothing
        Dim RtnBoolean As Boolean = False

        ' Dns.GetHostByName returns the addresses for the local machine name. An IPv6 address has
        ' no dots, so its whole text is compared as the first segment.
        Dim he As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName())

        For i As Integer = 0 To he.AddressList.Length - 1
            ClientName = he.AddressList(i).ToString
            IpList = ClientName.Split(".")
            Dim findIndex As Integer
            ' GetLawNetworkInnerIP re-reads the file for every address. Nothing here catches, so a
            ' missing file throws out of this method.
            findIndex = HttpWebHelper.GetLawNetworkInnerIP.FindIndex(
                Function(x)
                    Return (x = IpList(0))
                End Function)

            If findIndex > -1 Then
                RtnBoolean = True
                Exit For
            End If
        Next
        Return RtnBoolean
    End Function

    ''' <summary>
    ''' Probes the network by downloading a check file into the temp folder. If the inner file
    ''' downloads, the result is INNER; otherwise, if the outside file downloads, it is OUTSIDE;
    ''' otherwise it is NON. The WebServerType setter caches the result in LawComGlobal.LawNetType.
    ''' </summary>
    Public Shared Function LawNetworkInner1() As LawNetType
        Dim checkUrls As String = String.Format("http://api.portal.example/SE/edtr/check.txt", "gov")
        Dim logDestPath As String = String.Format("{0}\check.txt", UtilFolder.GetTmpFolder())
        Try
            ' A False return moves on to the outside check. An exception skips to the catch, which
            ' tries only the outside check.
            If UtilHttpWeb.HttpWebFileDownLoad(UtilHttpWeb.ToServerBase(checkUrls), logDestPath) Then
                Return LawNetType.INNER
            End If

            ' Both checks write to the same check.txt, so a successful outside download overwrites
            ' any file left by the inner attempt.
            checkUrls = String.Format("http://api.portal.example/SE/edtr/check_out.txt", "gov")
            If UtilHttpWeb.HttpWebFileDownLoad(UtilHttpWeb.ToServerBase(checkUrls), logDestPath) Then
                Return LawNetType.OUTSIDE
            End If
            Return LawNetType.NON
        Catch ex As Exception
            ' If the outside check in the catch also fails, the result is NON, so no download
            ' exception leaves this method.
            Try
                checkUrls = String.Format("http://api.portal.example/SE/edtr/check_out.txt", "gov")
                If UtilHttpWeb.HttpWebFileDownLoad(UtilHttpWeb.ToServerBase(checkUrls), logDestPath) Then
                    Return LawNetType.OUTSIDE
                End If
                Return LawNetType.NON
            Catch ex2 As Exception
                Return LawNetType.NON
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Fetches the token once and keeps it in LawComGlobal.encKey. Once the key is non-blank, later
    ''' calls return at once.
    ''' </summary>
    Public Shared Sub setEncKey()
        If LawComGlobal.encKey IsNot Nothing AndAlso LawComGlobal.encKey.Trim.Length > 0 Then Exit Sub
        ' The getToken request goes to the default EditorServer, so building it may run the
        ' network probe in the WebServerType setter.
        Dim httpCom As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getToken)
        ' On failure HttpWebRequest returns Nothing or an empty table. Both leave encKey
        ' unchanged, so the next call tries again.
        Dim rtnTable As DataTable = httpCom.HttpWebRequest

        If rtnTable IsNot Nothing AndAlso rtnTable.Rows.Count > 0 Then
            Dim dataRow As DataRow = Nothing
            dataRow = rtnTable.Rows(0)
            ' Only the first row's TOKEN_KEY is used, and DataEncoding has already passed it
            ' through decodeBase. A reply without that column throws here, and the exception goes
            ' to the caller.
            LawComGlobal.encKey = CStr(dataRow.Item("TOKEN_KEY"))
        End If
    End Sub

    ''' <summary>
    ''' Reads NetworkInnerIP.Dat from the config folder as one list item per line, blank lines
    ''' included. Lines are not trimmed, so a line with surrounding spaces does not match an address
    ''' segment in LawNetworkInner.
    ''' </summary>
    Public Shared Function GetLawNetworkInnerIP() As List(Of String)
        Dim WorkBufferList As List(Of String) = New List(Of String)

        Dim FilePath As String = String.Format("{0}\NetworkInnerIP.Dat", UtilFolder.GetConfigFolder())
        ' OpenText throws when the file is missing, and the exception goes to the caller.
        Dim sr As IO.StreamReader = IO.File.OpenText(FilePath)
        ' Peek returns -1 at the end of the stream, so the loop reads until every line has been
        ' taken.
        Do While sr.Peek() >= 0
            WorkBufferList.Add(sr.ReadLine())
        Loop
        sr.Close()

        Return WorkBufferList
    End Function
End Class
