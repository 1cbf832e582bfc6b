' Keeps the login state and sends usage logs to the intranet server for the main worker. Logging
' out clears the stored user id and swaps the ribbon's login and logout buttons. The login request
' picks a dialog by network type and shows an info-correction form in standalone mode. MAC
' auto-login checks the address of the first listed network interface against the server. The
' logging methods fill an HttpWebHelper parameter list from LawEditorProgramInfo.LawUserInfo and
' frmMain.workspaceDataList.LawViewMainLawDataList, then send it. LawEditorProgramInfo.LawLoginOn
' and LawComGlobal.LawNetType are the shared state every method reads or writes.
Imports System.Threading
Imports DevExpress.XtraBars
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Com
Imports LawEditor.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.UI.Com

Partial Public Class MainViewWorker

    ''' <summary>
    ''' Does nothing unless LawLoginOn is True, so calling it twice is harmless. Otherwise it resets
    ''' the user data first and the ribbon after it.
    ''' </summary>
    Public Sub LawLogOut()
        If LawEditorProgramInfo.LawLoginOn = True Then
            ''로그인 해지
            LawEditorProgramInfo.LawUserInfo.UserId = ""
            ' The id is blanked before UserInfoSave runs, so the save sees the empty id.
            LawEditorProgramInfo.LawUserInfo.UserInfoSave()
            LawEditorProgramInfo.LawLoginOn = False
            frmMain.UMainMenu.stLoginNm.Caption = ""
            frmMain.UMainMenu.btnLogin.Visibility = BarItemVisibility.Always
            frmMain.UMainMenu.btnLogout.Visibility = BarItemVisibility.Never
        End If
    End Sub
    ''' <summary>
    ''' bLoginResult starts True and no branch changes it, so this always returns True and always
    ''' sets LawLoginOn to True.
    ''' </summary>
    Function requestUserLogin(bAutoLogin As Boolean, Optional ByVal frmLwInfoCorrect As frmLwInfoCorrect = Nothing) As Boolean
        Dim bLoginResult As Boolean = True

        Dim frmLogin As Object
        Dim dlgValue As DialogResult
        If LawComGlobal.LawNetType = LawNetType.Internet Then
            frmLogin = New frmWSnsLogin
        Else
            frmLogin = New frmLogin
        End If

        dlgValue = DialogResult.OK

        LawComGlobal.LawNetType = LawUtilCom.LawNetworkInner1
        UtilLog.DateLog("--- Login start")

        ' In standalone mode the correction form opens when this is not an auto-login and no form
        ' was passed in. If a form is passed in, it is replaced by a new instance before showing,
        ' so the caller's instance is not the one displayed.
        If bAutoLogin = False And frmLwInfoCorrect Is Nothing And LawComGlobal.LawNetType = LawNetType.Standalone Then
            frmLwInfoCorrect = New frmLwInfoCorrect(frmMain, frmMain.workspaceDataList, -1)
            FormShow(frmLwInfoCorrect, frmMain, False, False)
        Else
            If frmLwInfoCorrect IsNot Nothing And LawComGlobal.LawNetType = LawNetType.Standalone Then
                frmLwInfoCorrect = New frmLwInfoCorrect(frmMain, frmMain.workspaceDataList, -1)

                FormShow(frmLwInfoCorrect, frmMain, False, False)
            Else
            End If
        End If

        LawEditorProgramInfo.LawLoginOn = bLoginResult
        UtilLog.DateLog("--- Login end")
        Return bLoginResult
    End Function

    ''' <summary>
    ''' Sends USER_ID and MAC_ADDRESS to the FMS_LAWDOC_SERVER_004 service. It returns True only
    ''' when the first result row has IS_VALID = "Y". A null or empty table, or any other IS_VALID
    ''' value, gives False.
    ''' </summary>
    Public Function AutoLoginMacChk() As Boolean
        Dim sMacAddr As String
        Dim myHttpWebHelper As HttpWebHelper
        Dim ni() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        ' PhysicalAddress.ToString gives the hex digits with no separators, for example
        ' "001122334455". Only index 0 of the interface list is used.
        sMacAddr = ni(0).GetPhysicalAddress().ToString
        myHttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.FMS_LAWDOC_SERVER_004, HttpWebHelper.HttpWebServerType.Intra)
        myHttpWebHelper.WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
        myHttpWebHelper.WebParameter.Add("MAC_ADDRESS", sMacAddr)
        Dim dtResult As DataTable = myHttpWebHelper.HttpWebRequest()
        'MAC 계정 취소 서비스 추가
        If dtResult Is Nothing OrElse dtResult.Rows.Count = 0 Then
            Return False
        End If
        Dim drResult As DataRow
        drResult = dtResult.Rows(0)
        Dim isValid As String = drResult.Item("IS_VALID")
        If isValid = "Y" Then
            ' If USR_TP_NM can't be read, the error is swallowed and the previous usrTpNm stays.
            ' The check still returns True.
            Try
                LawEditorProgramInfo.LawUserInfo.usrTpNm = drResult.Item("USR_TP_NM")
            Catch ex As Exception

            End Try
            Return True
        ElseIf isValid = "N" Then
            '  False해서 로그인상태를 저장
            LawEditorProgramInfo.LawUserInfo.UserId = ""
            LawEditorProgramInfo.LawUserInfo.UserInfoSave()
            LawEditorProgramInfo.LawUserInfo.LoginAuto = False
            LawEditorProgramInfo.LawLoginOn = False
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Registers the first interface's MAC address with FMS_LAWDOC_SERVER_005, along with the
    ''' auto-login type and the network type. NETWORK_TYPE is "PRI" for Innernet and "INT" for
    ''' Internet. For any other net type, such as Standalone, it stays an empty string.
    ''' </summary>
    Public Sub LoginMacAddressSave(AUTO_LOGIN_TYPE As String)
        Dim sMacAddr As String
        Dim myHttpWebHelper As HttpWebHelper
        Dim ni() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        Dim networkType As String
        sMacAddr = ni(0).GetPhysicalAddress().ToString
        myHttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.FMS_LAWDOC_SERVER_005, HttpWebHelper.HttpWebServerType.Intra)
        networkType = ""
        If LawComGlobal.LawNetType = LawNetType.Innernet Then
            networkType = "PRI"
        ElseIf LawComGlobal.LawNetType = LawNetType.Internet Then
            networkType = "INT"
        End If
        myHttpWebHelper.WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
        myHttpWebHelper.WebParameter.Add("MAC_ADDRESS", sMacAddr)
        myHttpWebHelper.WebParameter.Add("AUTO_LOGIN_TYPE", AUTO_LOGIN_TYPE)
        myHttpWebHelper.WebParameter.Add("NETWORK_TYPE", networkType)
        ' The version fields are read inside Try. If one read fails, it is logged, the fields
        ' added before it are kept, and the request is still sent.
        Try
            myHttpWebHelper.WebParameter.Add("OS_VERSION", My.Computer.Info.OSFullName + " - " + My.Computer.Info.OSVersion)
            myHttpWebHelper.WebParameter.Add("HWP_VERSION", LawEditorProgramInfo.hwpProgramVersion_full)
            myHttpWebHelper.WebParameter.Add("DOTNET_VERSION", Environment.Version.ToString)
            myHttpWebHelper.WebParameter.Add("LE3_VERSION", Application.ProductVersion)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        ' The response string is not used, so a failed registration gives no signal to the caller.
        myHttpWebHelper.HttpWebRequestString(Nothing, "")
    End Sub

    ''' <summary>
    ''' Reports a document usage event to FMS_LAWDOC_SERVER_046 with the current main law's
    ''' identifiers and the user's organization. The UserHttpTimeOut is set to 5000 before the
    ''' request.
    ''' </summary>
    Public Sub LogUsageHistory(ByVal sDocType As String)
        Dim myHttpWebHelper As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.FMS_LAWDOC_SERVER_046, HttpWebHelper.HttpWebServerType.Intra)
        myHttpWebHelper.UserHttpTimeOut = 5000
        Dim sOrgGubun As String = String.Empty

        Try
            myHttpWebHelper.WebParameter.Add("DOC_TYPE", sDocType)
            myHttpWebHelper.WebParameter.Add("USER_ID", LawEditorProgramInfo.LawUserInfo.UserId)
            ' UP_CLS_NM is left out of the request when LawTopType is none of LAW, ADMRUL or
            ' ORDIN.
            Select Case frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType
                Case LawTopType.LAW
                    myHttpWebHelper.WebParameter.Add("UP_CLS_NM", "LAW")
                Case LawTopType.ADMRUL
                    myHttpWebHelper.WebParameter.Add("UP_CLS_NM", "ADMRUL")
                Case LawTopType.ORDIN
                    myHttpWebHelper.WebParameter.Add("UP_CLS_NM", "ORDIN")
            End Select
            ' LS_CLS_NM and LM_TP_CD are sent as type codes, not descriptions. They come from
            ' GetLawTypeData with TypeStringType.Code.
            myHttpWebHelper.WebParameter.Add("LS_CLS_NM", UtilLawTypeNameCode.GetLawTypeData(frmMain.workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.Code, True))

            myHttpWebHelper.WebParameter.Add("LS_ID", frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID)
            myHttpWebHelper.WebParameter.Add("LS_NM", frmMain.workspaceDataList.LawViewMainLawDataList.LawName)
            myHttpWebHelper.WebParameter.Add("LSI_SEQ", frmMain.workspaceDataList.LawViewMainLawDataList.LawLSISeq)
            myHttpWebHelper.WebParameter.Add("LM_TP_CD", UtilLawTypeNameCode.GetLawTypeData(frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType, LawTypeDataUtil.TypeStringType.Code, True))

            '조직 구분
            Select Case LawEditorProgramInfo.LawUserInfo.UserOrgKind
                Case "중앙행정기관"
                    sOrgGubun = "300106"
                Case "지방자치단체"
                    sOrgGubun = "300102"
                Case "지방교육청"
                    sOrgGubun = "300105"
                Case "기타"
                    sOrgGubun = "300103"
                Case "정부 산하기관 및 위원회"
                    sOrgGubun = "300107"
            End Select

            myHttpWebHelper.WebParameter.Add("UP_ORG_CD", LawEditorProgramInfo.LawUserInfo.FS_ORG_CD)  '상위조직코드
            myHttpWebHelper.WebParameter.Add("ORG_CD", LawEditorProgramInfo.LawUserInfo.SelfOrgCode)  'FS연계 조직코드
            myHttpWebHelper.WebParameter.Add("ORG_NM", LawEditorProgramInfo.LawUserInfo.SelfOrgName)  '주(소관)조직명
            ' sOrgGubun stays String.Empty when UserOrgKind matches none of the five Korean
            ' organization kinds, so SGT_CLS_CD is then sent empty. EDTR_CLS_CD is always
            ' "310203".
            myHttpWebHelper.WebParameter.Add("SGT_CLS_CD", sOrgGubun)  '조직구분
            myHttpWebHelper.WebParameter.Add("EDTR_CLS_CD", "310203")  '편집기구분
            ' The request is sent asynchronously. Thread interrupt or abort and UriFormatException
            ' end the method quietly. A WebException falls through the empty Catch and is ignored.
            ' Any other exception is rethrown to the caller.
            myHttpWebHelper.HttpWebAsyncRequest()
        Catch exThread As ThreadInterruptedException
            Return
        Catch exThread As ThreadAbortException
            Return
        Catch exReq As System.UriFormatException
            Return
        Catch exReq As Net.WebException
        Catch exReq As Exception
            Throw exReq
        End Try
    End Sub

    '보안공문 335  정보보호 용역평가 대응 1차
    '에디터에서 로그시스템 계정으로 작업내역 확인 조건요청건.
    '-lawweb menu move log(state init) 
    Public Sub setLogMenuMoveHistory(ByVal sDocType As String)
        ' Menu-move logging goes to FMS_LAWDOC_SERVER_047. The shared builder below does the work.
        updateRequestUsageHistory(HttpWebHelper.HttpWebHelperType.FMS_LAWDOC_SERVER_047, sDocType)
    End Sub

    Public Sub setLogMenuActionHistory(ByVal sDocType As String)
        ' Menu-action logging uses the same builder but sends to FMS_LAWDOC_SERVER_048.
        updateRequestUsageHistory(HttpWebHelper.HttpWebHelperType.FMS_LAWDOC_SERVER_048, sDocType)
    End Sub

    ''' <summary>
    ''' MENU_TYPE is always sent. Law fields are added only when workspaceDataList exists, and user
    ''' fields only when LawUserInfo exists, so a log can still go out before a document or user is
    ''' loaded. Unlike LogUsageHistory, the law types are sent as description strings from
    ''' UtilContents.
    ''' </summary>
    Public Sub updateRequestUsageHistory(ByVal requestType As HttpWebHelper.HttpWebHelperType, ByVal sDocType As String)
        Dim myHttpWebHelper As HttpWebHelper = New HttpWebHelper(requestType, HttpWebHelper.HttpWebServerType.Intra)
        Try
            myHttpWebHelper.WebParameter.Add("MENU_TYPE", sDocType)

            If Not frmMain.workspaceDataList Is Nothing Then
                Dim sUpClsNm As String = ""
                Dim sLsClsNm As String = ""
                Dim sRrClsNm As String = ""

                sUpClsNm = UtilContents.getLawTopTypeDesc(frmMain.workspaceDataList.LawViewMainLawDataList.LawTopType)
                ' The empty second argument and LawLawTypeEtcName are passed straight to
                ' getLawSubTypeFullDesc to build the full sub-type text.
                sLsClsNm = UtilContents.getLawSubTypeFullDesc(frmMain.workspaceDataList.LawViewMainLawDataList.LawType, "", frmMain.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)

                sRrClsNm = UtilContents.getRevTypeStr(frmMain.workspaceDataList.LawViewMainLawDataList.LawRevType)

                myHttpWebHelper.WebParameter.Add("PLAN_TYPE", frmMain.workspaceDataList.LawMainDataType.ToString())
                myHttpWebHelper.WebParameter.Add("UP_CLS_NM", sUpClsNm)
                myHttpWebHelper.WebParameter.Add("LS_CLS_NM", sLsClsNm)
                myHttpWebHelper.WebParameter.Add("RR_CLS_NM", sRrClsNm)
                myHttpWebHelper.WebParameter.Add("LS_ID", frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID)
                myHttpWebHelper.WebParameter.Add("LS_NM", frmMain.workspaceDataList.LawViewMainLawDataList.LawName)
                myHttpWebHelper.WebParameter.Add("LSI_SEQ", frmMain.workspaceDataList.LawViewMainLawDataList.LawLSISeq)

            End If

            If Not LawEditorProgramInfo.LawUserInfo Is Nothing Then
                myHttpWebHelper.WebParameter.Add("REG_USR_ID", LawEditorProgramInfo.LawUserInfo.UserId)
                myHttpWebHelper.WebParameter.Add("REG_USR_SEQ", LawEditorProgramInfo.LawUserInfo.UserSEQ)
                myHttpWebHelper.WebParameter.Add("REG_USR_NM", LawEditorProgramInfo.LawUserInfo.UserName)
                myHttpWebHelper.WebParameter.Add("ORG_CD", LawEditorProgramInfo.LawUserInfo.SelfOrgCode)
                myHttpWebHelper.WebParameter.Add("ORG_NM", LawEditorProgramInfo.LawUserInfo.SelfOrgName)
            End If

            ' Exception handling matches LogUsageHistory. A WebException is ignored, and only
            ' exceptions outside the listed types reach the caller.
            myHttpWebHelper.HttpWebAsyncRequest()
        Catch exThread As ThreadInterruptedException
            Return
        Catch exThread As ThreadAbortException
            Return
        Catch exReq As System.UriFormatException
            Return
        Catch exReq As Net.WebException
        Catch exReq As Exception
            Throw exReq
        End Try
    End Sub

End Class
