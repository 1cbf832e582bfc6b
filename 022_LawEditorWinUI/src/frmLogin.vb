' Runs the login dialog: it checks the entered ID and password, authenticates them against a web
' service, then loads the user's profile into the shared LawEditorProgramInfo.LawUserInfo object.
' BtnLogin_Click drives the flow. Login_chk validates the fields, and UserLogin calls tryToLogin
' first with encrypted and then with plain credentials. SetUserData then fetches the profile row
' and fills publisher defaults through SetPunlisherDefaultData. After a successful load the
' profile is saved, the dialog result becomes OK, and checkLawmakingPolicy may prompt about an
' open poll before the form closes.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports DevExpress.XtraEditors.Controls
Imports System.Web
Imports Newtonsoft.Json
Imports DevExpress.XtraEditors

Public Class frmLogin

    ''' <summary>
    ''' Both option checkboxes start checked. LawUtilCom.LawFormInit is applied to the form and then
    ''' to its control collection, and the ID box starts in alphanumeric IME mode.
    ''' </summary>
    Sub New()
        ' 이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        ChkAutoLogin.EditValue = True
        CheckMaintainID.EditValue = True

        LawUtilCom.LawFormInit(Me)
        LawUtilCom.LawFormInit(Me.Controls)

        Me.TxtId.ImeMode = Windows.Forms.ImeMode.Alpha

    End Sub

    ''' <summary>
    ''' Shows a message and returns False at the first failing check. The ID is tested untrimmed,
    ''' since TxtId_KeyUp already trims it, while a password of only spaces counts as empty.
    ''' </summary>
    Private Function Login_chk() As Boolean
        If TxtId.Text = "" Then
            Call MessageHelper.openMessageBox("이메일을 입력해주세요")
            Return False
        End If

        If TxtPw.Text.Trim() = "" Then
            Call MessageHelper.openMessageBox("패스워드를 입력해주세요")
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Shared, so it can be called from outside this form. It posts USER_ID to the user-lookup
    ''' service and copies the first returned row into the profile object. It then stores that
    ''' object in LawEditorProgramInfo.LawUserInfo.
    ''' </summary>
    Public Shared Function SetUserData(ByVal login_id As String) As Boolean
        Try
            Dim HttpWebHelper As Com.HttpWebHelper = New Com.HttpWebHelper(Com.HttpWebHelper.HttpWebHelperType.LAW_ADMIN_LOADDATA_USER, Com.HttpWebHelper.HttpWebServerType.JSON_WEB)
            HttpWebHelper.WebParameter.Add("USER_ID", login_id.Trim())
            Dim dt As DataTable = HttpWebHelper.HttpWebRequest()

            ' Fallback for IDs ending in one specific mail domain. If the full address finds no
            ' row, the lookup is repeated with only the part before "@". For example, "kim@<that
            ' domain>" is retried as "kim".
            If dt.Rows.Count = 0 AndAlso login_id.ToLower().Trim().EndsWith("@evnebex.go.kr") Then
                HttpWebHelper.WebParameter.Clear()
                HttpWebHelper.WebParameter.Add("USER_ID", login_id.Substring(0, login_id.IndexOf("@")).Trim())
                dt = HttpWebHelper.HttpWebRequest()
            End If

            ' The existing profile object is reused when present, so fields this method does not
            ' set keep their previous values.
            Dim info As Com.LawUserInfoData
            If LawEditorProgramInfo.LawUserInfo Is Nothing Then
                info = New Com.LawUserInfoData
            Else
                info = LawEditorProgramInfo.LawUserInfo
            End If

            If dt.Rows.Count = 0 Then
                Return False
            ElseIf dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)

                info.UserId = login_id
                info.UserSEQ = row("USR_SEQ")
                info.DeptName = row("ASND_DPT_NM")
                info.UserName = row("NM")
                info.FaxNumber = row("FAX_NO")
                info.Phone = row("TEL_NO_1")
                info.Email = row("EMAIL")
                info.DutyName = row("PS_NM")
                info.Cell_Number = row("CP_NO")
                info.OfficeAddress = row("USR_ADD1")
                info.workAuthCd = row("WORK_AUTH_CD")

                Try
                    LawEditorProgramInfo.LawUserInfo.usrTpNm = row("USR_TP_NM")
                Catch
                End Try

                ' A blank ORG_TYPE is stored as a fixed catch-all kind rather than left empty.
                If row("ORG_TYPE") = "" Then
                    info.UserOrgKind = "기타"
                Else
                    info.UserOrgKind = row("ORG_TYPE")
                End If


                ' For local-government organization types, the organization name comes from
                ' ASND_OFI_NM. All other types take ORG_NM.
                If row("ORG_TYPE").ToString() = "지방자치" Or row("ORG_TYPE").ToString().Contains("지방자치") Then
                    info.SelfOrgName = row("ASND_OFI_NM")
                    info.SelfOrgName_Detail = row("ORG_NM")
                Else
                    info.SelfOrgName = row("ORG_NM")
                End If


                info.SelfOrgName_Detail = row("ASND_DPT_NM")
                info.SelfOrgCode = row("ORG_CD")
                info.SelfOrgCode_Detail = row("ASND_DPT_CD")
                info.SelfUpOrgCode = row("UP_ORG_CD")
                info.FS_ORG_CD = row("FS_ORG_CD")
                info.OfficeHomePage = row("OFFI_HOMEPAGE")

                ' These calls only replace the field when it is blank, so values the user saved
                ' earlier survive a new login.
                SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.EfFrontName, info.EfFirstName)
                SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.EfAname, info.EfSecondName)

                ' The committee field is set only for one organization type. For that field,
                ' SetPunlisherDefaultData always overwrites whatever is already there.
                If (row("ORG_TYPE").ToString().Equals("중앙행정기관")) Then
                    SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.SetCommittee, info.SetCommittee, row("ORG_NM"))
                End If
                SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.EfThirdApparatus, info.EfThirdApparatus, row("ORG_NM"), row("ORG_TYPE").ToString())

                If row("ORG_NM") = Nothing Then
                Else
                    ' The title is derived from the apparatus name filled just above, so this call
                    ' must stay after the EfThirdApparatus call.
                    SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.EfThirdSpot, info.EfThirdSpot, info.EfThirdApparatus)
                End If

                SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.AgendaDept, info.AgendaDept, row("ASND_DPT_NM"))

                SetPunlisherDefaultData(USER_PUBLISH_FIELD_TYPE.AgendaPhone, info.AgendaPhone, row("TEL_NO_1"))

            End If

            ' UserUseDiv "1" and LoginUser mark the profile as a logged-in user.
            info.LoginUser = True
            info.UserUseDiv = "1"

            ' MaintainIDBool is read from the current profile, which BtnLogin_Click sets from the
            ' checkbox before calling this method. That is why the ID is remembered only when the
            ' box is checked.
            If LawEditorProgramInfo.LawUserInfo.MaintainIDBool = True Then
                info.MaintainID = login_id
            Else
                info.MaintainID = ""
            End If

            LawEditorProgramInfo.LawUserInfo = info


        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Call MessageHelper.openMessageBox(RError.ERR0000, ex)
            Return False
        End Try

        ' An empty lookup returns False. A caught exception is shown to the user and also
        ' returns False.
        Return True
    End Function

    Public Shared Sub SetPunlisherDefaultData(ByVal fieldType As USER_PUBLISH_FIELD_TYPE, ByRef requestValue As String, Optional ByVal defaultValue As String = Nothing, Optional ByVal UserOrgKind As String = Nothing)
        ' Fills in requestValue only when it is Nothing or blank. SetCommittee is the exception
        ' and is recomputed on every call; otherwise the existing value is left untouched.
        If fieldType <> USER_PUBLISH_FIELD_TYPE.SetCommittee And (requestValue IsNot Nothing AndAlso requestValue.Trim().Length > 0) Then
        Else
            Select Case fieldType
                Case USER_PUBLISH_FIELD_TYPE.EfFrontName
                    requestValue = "○○○"
                Case USER_PUBLISH_FIELD_TYPE.EfAname
                    requestValue = "○○○"
                Case USER_PUBLISH_FIELD_TYPE.SetCommittee
                    ' Picks between two fixed values by the organization name's ending. A name
                    ' ending in "처" or "위원회" gets the first value; any other name gets the second.
                    If defaultValue.EndsWith("처") Or defaultValue.EndsWith("위원회") Then
                        requestValue = "국무총리"
                    Else
                        requestValue = "국무위원"
                    End If

                Case USER_PUBLISH_FIELD_TYPE.EfThirdApparatus
                    ' For any kind in the three listed groups, the organization name is copied.
                    ' For any other kind, requestValue is left as it was, which may still be
                    ' blank.
                    If UserOrgKind = "지방자치" Or UserOrgKind.Contains("지방자치") Then
                        requestValue = defaultValue
                    ElseIf UserOrgKind = "중앙행정기관" Or UserOrgKind = "지방교육청" Then
                        requestValue = defaultValue
                    ElseIf UserOrgKind = "기타" Or UserOrgKind = "정부 산하기관 및 위원회" Then
                        requestValue = defaultValue
                    End If
                ' Builds a head title from the apparatus name by its last characters. The order of
                ' tests matters: "교육청" must be tested before "청", or "X교육청" would become "X교육청장"
                ' instead of "X교육감".
                Case USER_PUBLISH_FIELD_TYPE.EfThirdSpot
                    If defaultValue.EndsWith("교육청") Then
                        requestValue = defaultValue.Substring(0, defaultValue.Length - 1) + "감"
                    ElseIf defaultValue.EndsWith("실") Or defaultValue.EndsWith("처") Or defaultValue.EndsWith("청") Then
                        requestValue = String.Format("{0}장", defaultValue)
                    ElseIf defaultValue.EndsWith("위원회") Then
                        requestValue = String.Format("{0} 위원장", defaultValue)
                    ElseIf defaultValue.EndsWith("부") Then
                        requestValue = String.Format("{0}장관", defaultValue)
                    ElseIf defaultValue.EndsWith("구") Then
                        requestValue = String.Format("{0}청장", defaultValue)
                    ElseIf defaultValue.EndsWith("시") Then
                        requestValue = String.Format("{0}장", defaultValue)
                    ElseIf defaultValue.EndsWith("도") Then
                        requestValue = String.Format("{0}지사", defaultValue)
                    ElseIf defaultValue.EndsWith("군") Then
                        requestValue = String.Format("{0}수", defaultValue)

                    Else
                        requestValue = String.Format("{0}장", defaultValue)
                    End If

                Case USER_PUBLISH_FIELD_TYPE.AgendaDept
                    requestValue = defaultValue

                Case USER_PUBLISH_FIELD_TYPE.AgendaPhone
                    requestValue = defaultValue

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opens the main website in the default handler. Thread abort and interrupt exceptions are
    ''' ignored; any other error is logged and shown.
    ''' </summary>
    Private Sub HylLawMaking_OpenLink(sender As Object, e As OpenLinkEventArgs)
        Try
            System.Diagnostics.Process.Start(ProductData.LINK_LAWMAKING_GO_KR)
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex3 As Exception
            Call UtilLog.DateLog(ex3)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex3)
        End Try
    End Sub

    ''' <summary>
    ''' Overall flow: validate, authenticate, record the adapter address, load the profile, save it,
    ''' then close with DialogResult.OK. Each exit path closes the loading display and restores the
    ''' cursor.
    ''' </summary>
    Private Sub BtnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLogin.Click

        LoadingHelper.NowLoading("로그인 인증작업을 처리중입니다", "작업을 진행중입니다...", False, False)

        LoadingHelper.ProgressBarPerformStep(30, "")

        Dim sMsg As String = ""
        Dim loginOk As Boolean

        Try
            Me.Cursor = Cursors.WaitCursor

            If Login_chk() = False Then
                Me.Cursor = Cursors.Default
                LoadingHelper.ProgressBarPerformStep(100, "")
                LoadingHelper.LoadingClose()
                Return
            End If

            ' sMsg receives the server's error text when authentication fails, and the failure
            ' branch below shows it.
            loginOk = UserLogin(TxtId.Text, TxtPw.Text, sMsg)

            If loginOk = True Then

                Dim networkInterfaces As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

                ' Stores the physical address of the first adapter that GetAllNetworkInterfaces
                ' returns.
                LawEditorProgramInfo.LawUserInfo.LogMacAddress = networkInterfaces(0).GetPhysicalAddress().ToString()

                LoadingHelper.ProgressBarPerformStep(50, "")

                ' Must be set before SetUserData, which reads MaintainIDBool to decide whether to
                ' keep the ID.
                LawEditorProgramInfo.LawUserInfo.MaintainIDBool = CheckMaintainID.EditValue

                loginOk = SetUserData(TxtId.Text)

                If loginOk Then

                    LawEditorProgramInfo.LawUserInfo.LoginAuto = ChkAutoLogin.EditValue
                    LawEditorProgramInfo.LawUserInfo.UserInfoSave()
                    Me.Cursor = Cursors.Default

                    Me.DialogResult = DialogResult.OK

                    ' The loading display is closed before checkLawmakingPolicy, whose prompt may
                    ' then appear. The form closes only after that prompt is answered.
                    LoadingHelper.ProgressBarPerformStep(100, "")
                    LoadingHelper.LoadingClose()
                    checkLawmakingPolicy()

                    Me.Close()

                Else
                    ' SetUserData returns False when neither user lookup found a row or loading failed.
                    sMsg = "정부입법지원센터에 등록된 아이디 및 비밀번호와 일치하지 않습니다."
                End If
            End If

            ' This shared failure path covers both an authentication failure and a failed profile
            ' load, and shows whichever message sMsg holds.
            If Not loginOk Then

                LoadingHelper.ProgressBarPerformStep(100, "")
                LoadingHelper.LoadingClose()

                Cursor = Cursors.Default

                Call MessageHelper.openMessageBox(sMsg)
                Return
            End If

        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            Cursor = Cursors.Default
            LoadingHelper.LoadingClose()
            Call UtilLog.DateLog(ex)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Tries the ID and password encrypted with UtilAESEncrypt.encrypt first. Only when that
    ''' attempt fails are the plain values sent, and sMsg then holds the message from the second
    ''' attempt.
    ''' </summary>
    Private Function UserLogin(ByVal sID As String, ByVal sPw As String, ByRef sMsg As String) As Boolean

        '@ 전자문서시스템 패스워드 암호화로 변경
        If tryToLogin(UtilAESEncrypt.encrypt(sID), UtilAESEncrypt.encrypt(sPw), sMsg) = False Then
            Return tryToLogin(sID, sPw, sMsg)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sends USER_ID and PASSWORD to the login service. A null or empty result sets a generic error
    ''' message and returns False.
    ''' </summary>
    Private Function tryToLogin(ByVal sID As String, ByVal sPw As String, ByRef sMsg As String) As Boolean

        Dim rtnMsg As String = ""
        Dim rtnErrMsg As String = ""

        Dim httpWeb As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAW_ADMIN_LOGIN, HttpWebHelper.HttpWebServerType.JSON_WEB)
        httpWeb.WebParameter.Add("USER_ID", sID)
        httpWeb.WebParameter.Add("PASSWORD", sPw)
        Dim dt As DataTable = httpWeb.HttpWebRequest()

        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            sMsg = "로그인 중 오류가 발생하였습니다. 관리자에게 문의하세요."
            Return False
        End If

        Dim row As DataRow = dt.Rows(0)
        rtnMsg = row("LOGIN_RESULT")
        rtnErrMsg = row("RESULT_ERR_DESC")

        ' Only LOGIN_RESULT "S" counts as success. Any other code returns False and passes the
        ' server's RESULT_ERR_DESC text back through sMsg.
        Select Case rtnMsg
            Case "S"
                Return True
            Case Else
                sMsg = rtnErrMsg
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Runs only when the user's type name or organization kind matches one of the listed central
    ''' or local government values. It asks the poll service for the current survey.
    ''' </summary>
    Public Shared Sub checkLawmakingPolicy()
        If LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "지방자치단체" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "지방자치단체" Then

            Dim httpWeb As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LAWM_POPUP_POLL, HttpWebHelper.HttpWebServerType.JSON_WEB)

            Dim dt As DataTable = httpWeb.HttpWebRequest()
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                Dim nowPollTitle As String = row("POLL_TITLE")
                Dim pollJoinYN As String = row("POLL_JOIN_YN")
                ' Prompts only when a poll title exists, the user has not joined ("N"), and the
                ' stored last-notice date differs from today's DateString.
                If nowPollTitle.Trim.Length > 0 AndAlso pollJoinYN = "N" AndAlso LawEditorProgramInfo.LawUserInfo.LastNpticedYMD <> DateString Then
                    Dim result As DialogResult = MessageHelper.openMessageYesNoCancel("정부입법지원센터에서 진행중인 설문(" & nowPollTitle & ")이 있습니다." & vbCrLf & "설문조사에 참여하시겠습니까?" & vbCrLf & vbCrLf & "※ 취소를 선택하면 오늘은 더이상 메시지를 표시하지 않습니다.", "설문조사 진행")

                    If result = Windows.Forms.DialogResult.Yes Then
                        uMainMenu.openLawMKWebPage("pollTemp/selectPollList")
                    ElseIf result = Windows.Forms.DialogResult.Cancel Then
                        ' Cancel stores today's date and saves the profile, so the check above
                        ' suppresses the prompt for the rest of the day. No simply closes the
                        ' prompt without saving.
                        LawEditorProgramInfo.LawUserInfo.LastNpticedYMD = DateString
                        LawEditorProgramInfo.LawUserInfo.UserInfoSave()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by the ID and password boxes. Space makes the box read-only for that keystroke so no
    ''' space is entered, and any other key clears read-only again. Enter runs the login handler
    ''' directly.
    ''' </summary>
    Private Sub TxtId_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtId.KeyDown, TxtPw.KeyDown
        If e.KeyCode = Keys.Space Then
            DirectCast(sender, TextEdit).Properties.ReadOnly = True
        Else
            DirectCast(sender, TextEdit).Properties.ReadOnly = False

        End If
        If e.KeyCode = Keys.Enter Then
            BtnLogin_Click(sender, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Trims the ID after each key release whenever it has leading or trailing whitespace, such as
    ''' pasted spaces.
    ''' </summary>
    Private Sub TxtId_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtId.KeyUp
        If TxtId.Text.Length <> TxtId.Text.Trim().Length Then
            TxtId.Text = TxtId.Text.Trim()
        End If
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the site's ID/password recovery page by appending "/member/idPw" to the main link.
    ''' Errors are handled the same way as the other link handlers.
    ''' </summary>
    Private Sub btn_findIDPW_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btn_findIDPW.Click
        Try
            System.Diagnostics.Process.Start(ProductData.LINK_LAWMAKING_GO_KR & "/member/idPw")
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex3 As Exception
            Call UtilLog.DateLog(ex3)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex3)
        End Try
    End Sub

    Private Sub btn_registry_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btn_registry.Click
        Try
            System.Diagnostics.Process.Start(ProductData.LINK_LAWMAKING_GO_KR)
        Catch ex1 As System.Threading.ThreadAbortException
        Catch ex2 As System.Threading.ThreadInterruptedException
        Catch ex3 As Exception
            Call UtilLog.DateLog(ex3)
            Call MessageHelper.openMessageBox(RError.ERR0001, ex3)
        End Try
    End Sub

End Class
