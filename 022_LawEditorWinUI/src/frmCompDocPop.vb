' Loads the 공포안 (pub) and 법률안 (bill) documents from the server into two HWP editor controls and
' compares them with a difference analyzer. On load, the bill information card ID is read from the
' law info XML of the data passed to the constructor. Both documents are downloaded by that ID,
' both views get the same page layout and 80 zoom, and the bill editor is made active. The active
' editor, held in m_ocx_act, changes when an editor is entered or its title panel, label or menu
' button is clicked. It is the target of the popup menu's open and save items. A compare run feeds
' both documents to the analyzer, writes any returned data back into the editors and restores each
' cursor.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Analyzer
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraBars

Public Class frmCompDocPop

    '/* ============================================================================== */
    '/* 멤버변수                                                                       */
    '/* ============================================================================== */
    Public m_main_form As frmMain                       '// frmMain 폼의 변수

    ''' <summary>
    ''' Source of LawinfoXmlString, from which _LOAD_DATA reads the bill information card ID that
    ''' both downloads use.
    ''' </summary>
    Private m_wspc_data As LawViewMainList              '// 법령 객체

    ''' <summary>
    ''' Editor that the popup menu, open and save act on; it stays Nothing until Load calls
    ''' _CHANG_FOCUS, and until then the While guards in those handlers skip all work.
    ''' </summary>
    Private m_ocx_act As LEHwpEdit                      '// 현재포커스 객체
    ''' <summary>
    ''' Scratch editor the manual comparison works through; it is created in Load and disposed in
    ''' FormClosed, so _COMP_DOC with mode False relies on Load having run first.
    ''' </summary>
    Private m_ocx_work As LEHwpEdit                     '// 쓰기용 컨트롤

    '/* ============================================================================== */
    '/* 생성자                                                                         */
    '/* ============================================================================== */
    Public Sub New(ByVal mainForm As Form, ByVal baseData As LawViewMainList)
        m_main_form = mainForm
        m_wspc_data = baseData

        m_ocx_act = Nothing
        m_ocx_work = Nothing

        Me.InitializeComponent()

        '/* DEV모드일때만 테스트 버튼을 보인다. */
        If LawComGlobal.DEV_MODE_TYPE < 1 Then
            btnTest.Visible = False
        Else
            btnTest.Visible = True
        End If

        ' Sized relative to the main form: a 1000x800 main form gives a 700x720 popup (70% of the
        ' width, 90% of the height, rounded by CInt).
        Dim m_height_F = CInt(mainForm.Size.Height * 0.9)
        Dim m_width_G = CInt(mainForm.Size.Width * 0.7)

        Me.Size = New Drawing.Size(m_width_G, m_height_F)

        '/* ============================================================================== */
        '/* 폼 초기화                                                                      */
        '/* ============================================================================== */
        Call LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    '/* ============================================================================== */
    '/* 폼 핸들링 함수                                                                 */
    '/* ============================================================================== */
    Private Sub frmCompDocPop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every exception in Load is logged and the form still opens. m_ocx_work is created
        ' last, and the Catch creates it if an earlier step throws.
        Try
            '-----------------------------------------------------------------------------
            ' 문서 로드
            '-----------------------------------------------------------------------------
            Call _LOAD_DATA()

            '-----------------------------------------------------------------------------
            ' 쪽윤곽
            '-----------------------------------------------------------------------------
            Call Me.m_ocx_pub.UtilHwp.ShowPaperLayout(0)
            ' Both editors get identical page layout, zoom 80 and paragraph marks so the two
            ' documents look alike side by side; this runs after _LOAD_DATA has put the downloaded
            ' documents in place.
            Call Me.m_ocx_pub.UtilHwp.ViewZoom(80, 0)
            Call Me.m_ocx_pub.UtilHwp.HwpRun("ViewOptionParaMark")

            '-----------------------------------------------------------------------------
            ' 쪽윤곽
            '-----------------------------------------------------------------------------
            Call Me.m_ocx_bill.UtilHwp.ShowPaperLayout(0)
            Call Me.m_ocx_bill.UtilHwp.ViewZoom(80, 0)
            Call Me.m_ocx_bill.UtilHwp.HwpRun("ViewOptionParaMark")

            '-----------------------------------------------------------------------------
            ' 포커스 지정
            '-----------------------------------------------------------------------------
            Call _CHANG_FOCUS(0)

            '-----------------------------------------------------------------------------
            ' 작업용 객체 생성
            '-----------------------------------------------------------------------------
            Me.m_ocx_work = New LEHwpEdit()
        Catch ex As Exception
            Dim m_oRet As Integer = 0
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            If (Me.m_ocx_work Is Nothing) Then
                Me.m_ocx_work = New LEHwpEdit()
            End If
        End Try
    End Sub
    Private Sub frmCompDocPop_FormClosed(ByVal sndr As Object, ByVal evnt As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '// 작업용 컨트롤 객체 해제
        If (Me.m_ocx_work IsNot Nothing) Then
            ' Only the scratch editor created in Load is released here.
            Call Me.m_ocx_work.Dispose()
        End If
    End Sub

    '/* ============================================================================== */
    '/* 사용자 정의 함수                                                               */
    '/* ============================================================================== */
    Private Sub _COMP_DOC(Optional mode As Boolean = False)

        ' Runs the comparison in one of two modes. mode True hands the analyzer the live
        ' UtilHwpCtrl of each editor (DIFF_COMPARE). The default False hands it copies of both
        ' documents plus the scratch editor (DIFF_COMPARE_MANUAL), then loads the data the
        ' analyzer leaves in AzData back into the editors. In either mode each editor's cursor is
        ' captured before the run and restored after it.
        Dim m_oAZPR As ProcessBase
        Dim m_wspc_view As LawViewMainList

        '// 변수 선언
        Dim m_start_pos As Int64
        Dim m_str_pos As Int64
        Dim m_start_tot_pos As Int64
        Dim m_str_tot_pos As Int64
        Dim m_ocx_pub_pos As UtilHwpCtrl.ocx_posi_t
        Dim m_ocx_bill_pos As UtilHwpCtrl.ocx_posi_t
        ' Stays Nothing when mode is True, so the ACT and REV HwpData set below are Nothing in
        ' that mode and the analyzer works from the controls instead.
        Dim m_ocx_pub_data As String = Nothing
        Dim m_ocx_bill_data As String

        m_ocx_bill_data = Nothing

        '// 비교용 컨트롤
        Dim m_ocx_pub_ctrl As UtilHwpCtrl = Me.m_ocx_pub.UtilHwp
        Dim m_ocx_bill_ctrl As UtilHwpCtrl = Me.m_ocx_bill.UtilHwp

        Dim m_subPack_view As LawViewMainLawDataSub
        Dim m_tempPack_view As LawViewMainLawData

        '// 실행 전 데이터 백업
        If (mode = False) Then
            ' GetData(False) takes the whole document of each editor; these copies go both into
            ' the analysis package and to the manual analyzer.
            m_ocx_pub_data = Me.m_ocx_pub.UtilHwp.GetData(False)
            m_ocx_bill_data = Me.m_ocx_bill.UtilHwp.GetData(False)
        End If

        '// 현재 커서위치
        Call Me.m_ocx_pub.UtilHwp.GetPos(m_ocx_pub_pos)
        Call Me.m_ocx_bill.UtilHwp.GetPos(m_ocx_bill_pos)

        '// 분석용 객체 생성
        m_wspc_view = Nothing
        m_subPack_view = Nothing
        m_tempPack_view = Nothing
        m_oAZPR = Nothing

        ' A fresh LawViewMainList with revision type DIFF is built on every run, kept apart from
        ' m_wspc_data, so comparing never changes the form's law object.
        m_wspc_view = New LawViewMainList
        m_wspc_view.LawViewMainLawDataList.LawRevType = LawRevType.DIFF

        m_tempPack_view = m_wspc_view.LawViewMainLawDataList
        ' Adds one law entry named 문서비교; GetLawData("") below fetches that entry, whose ACT slot
        ' gets the pub document and REV slot the bill document.
        m_tempPack_view.LawViewLawSubUtil(LawViewType.NONE, Nothing).LawDataAdd("문서비교", "문서비교", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE, LawRevPartType.DEFINEFULL, "")

        m_subPack_view = m_tempPack_view.LawViewLawSubUtil(LawViewType.NONE, Nothing).GetLawData("")

        '// 문서비교 클래스 호출용 복사데이터 구성
        m_subPack_view.LawViewHwpData(LawWorkDetType.ACT).HwpData = m_ocx_pub_data
        m_subPack_view.LawViewHwpData(LawWorkDetType.REV).HwpData = m_ocx_bill_data

        ' The loading screen opened here is closed at the end of this method, after the results
        ' are applied.
        Call LoadingHelper.NowLoading("문서비교", "공포안 및 법령안 문서비교 작업을 진행중입니다.", True, True)

        If (mode = True) Then
            m_oAZPR = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DIFF_COMPARE, m_wspc_view, m_tempPack_view, LawViewType.DIFF, LawWorkDetType.REV)

            '// 필요용 객체(ActiveX) 전달
            m_oAZPR.AzData.HwpCurUCtrl = m_ocx_pub_ctrl
            m_oAZPR.AzData.HwpRevUCtrl = m_ocx_bill_ctrl
        Else
            ' Manual mode gets data strings rather than controls, plus m_ocx_work.UtilHwp as its
            ' working editor.
            m_oAZPR = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DIFF_COMPARE_MANUAL, m_wspc_view, m_tempPack_view, LawViewType.DIFF, LawWorkDetType.REV)

            '// 필요용 객체(ActiveX) 전달
            m_oAZPR.AzData.HwpCurHwpData = m_ocx_pub_data
            m_oAZPR.AzData.HwpRevHwpData = m_ocx_bill_data
            m_oAZPR.AzData.HwpWorkUCtrl = Me.m_ocx_work.UtilHwp
        End If

        '// 문서비교 실행
        Call m_oAZPR.AnalyzerExec()

        If (mode = True) Then
            '// 커서 위치 복구
            Call Me.m_ocx_pub.UtilHwp.SetPos(m_ocx_pub_pos)
            Call Me.m_ocx_pub.UtilHwp.GET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
            Call Me.m_ocx_pub.UtilHwp.SET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)

            Call Me.m_ocx_bill.UtilHwp.SetPos(m_ocx_bill_pos)
            Call Me.m_ocx_bill.UtilHwp.GET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
            Call Me.m_ocx_bill.UtilHwp.SET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
        Else
            '/* 문서비교 후 데이터를 구한다. */
            m_ocx_pub_data = m_oAZPR.AzData.HwpCurHwpData
            m_ocx_bill_data = m_oAZPR.AzData.HwpRevHwpData

            '/* 데이터가 있으면 데이터를 설정한다. */
            If (m_ocx_pub_data Is Nothing = False) Then
                ' Loading new data replaces the document, so the cursor captured before the run is
                ' set again, then the scroll values are read and written back.
                Call Me.m_ocx_pub.UtilHwp.SetData(m_ocx_pub_data, False)
                Call Me.m_ocx_pub.UtilHwp.SetPos(m_ocx_pub_pos)
                Call Me.m_ocx_pub.UtilHwp.GET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
                Call Me.m_ocx_pub.UtilHwp.SET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
            End If

            If (m_ocx_bill_data Is Nothing = False) Then
                m_ocx_bill.UtilHwp.SetData(m_ocx_bill_data, False)
                m_ocx_bill.UtilHwp.SetPos(m_ocx_bill_pos)
                m_ocx_bill.UtilHwp.GET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
                m_ocx_bill.UtilHwp.SET_SCRL_POS(m_str_tot_pos, m_start_tot_pos, m_str_pos, m_start_pos)
            End If
        End If

        '// 로딩 끝
        Call FrameWork.Com.LoadingHelper.LoadingClose()
    End Sub
    ''' <summary>
    ''' A value of how greater than 0 activates the pub editor (dark blue pub panel); 0 or any
    ''' negative value activates the bill editor. Load passes 0, so the bill editor starts active.
    ''' </summary>
    Private Sub _CHANG_FOCUS(ByVal how As Integer)
        '// 포커스 변경
        If (how > 0) Then
            Me.m_panel_pbnm.BackColor = Drawing.Color.DarkBlue
            Me.m_label_pbnm.ForeColor = Drawing.Color.White

            Me.m_panel_blnm.BackColor = Drawing.Color.LightGray
            Me.m_label_blnm.ForeColor = Drawing.Color.Black

            Me.m_ocx_act = Me.m_ocx_pub

        Else
            Me.m_panel_pbnm.BackColor = Drawing.Color.LightGray
            Me.m_label_pbnm.ForeColor = Drawing.Color.Black

            Me.m_panel_blnm.BackColor = Drawing.Color.DarkBlue
            Me.m_label_blnm.ForeColor = Drawing.Color.White

            Me.m_ocx_act = Me.m_ocx_bill
        End If
    End Sub
    ''' <summary>
    ''' Downloads the BILL document for the card ID into rsp_data. Returns 1 when data came back, 0
    ''' when the ID is empty (rsp_data left as passed) or the response is an empty string, and -1 on
    ''' any exception, including a Nothing response, whose Length access throws.
    ''' </summary>
    Private Function _DOWN_FILE_BILL(ByVal lbcd_id As String, ByRef rsp_data As String) As Integer
        Dim m_oReturn As Integer = 0

        Try
            ' The While is a single-pass block: an empty ID skips it, and Exit While stops it
            ' after one download.
            While (lbcd_id.Length > 0)

                Dim pdf_file_nm As String = ""
                Dim search_data As Hashtable = Nothing
                search_data = New Hashtable
                search_data.Add("DOC_KIND", "BILL")
                search_data.Add("LBIC_ID", lbcd_id)
                ' The name handed to the download is the MAKE_RND_KEY result for an empty string
                ' with .hwp appended.
                pdf_file_nm = UtilString.MAKE_RND_KEY(pdf_file_nm) + ".hwp"
                rsp_data = FileServerLoadUtil.downloadHwpFromServer(search_data, pdf_file_nm)
                If (rsp_data.Length > 0) Then
                    m_oReturn = 1
                End If
                Exit While
            End While
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Return -1
        End Try


        Return m_oReturn
    End Function
    ''' <summary>
    ''' Same as _DOWN_FILE_BILL but requests DOC_KIND PUB; the return codes 1, 0 and -1 mean the
    ''' same.
    ''' </summary>
    Private Function _DOWN_FILE_PUB(ByVal lbcd_id As String, ByRef rsp_data As String) As Integer
        Dim m_oReturn As Integer = 0

        Try
            While (lbcd_id.Length > 0)

                Dim pdf_file_nm As String = ""
                Dim search_data As Hashtable = Nothing
                search_data = New Hashtable
                search_data.Add("DOC_KIND", "PUB")
                search_data.Add("LBIC_ID", lbcd_id)
                pdf_file_nm = UtilString.MAKE_RND_KEY(pdf_file_nm) + ".hwp"
                rsp_data = FileServerLoadUtil.downloadHwpFromServer(search_data, pdf_file_nm)
                If (rsp_data.Length > 0) Then
                    m_oReturn = 1
                End If

                Exit While
            End While
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Return -1
        End Try

        Return m_oReturn
    End Function
    ''' <summary>
    ''' Fills both editors from the server in a fixed order: extract the card ID, download pub,
    ''' download bill, moving the progress bar by 5, 50 and 80 along the way.
    ''' </summary>
    Private Sub _LOAD_DATA()
        LawEditor.FrameWork.Com.UtilLog.DateLog("")
        LawEditor.FrameWork.Com.UtilLog.DateLog("_LOAD_DATA() 시작")

        Dim m_pub_data As String = ""
        Dim m_bill_data As String = ""
        Dim m_lamCardId As String
        Dim retCode As Integer = 0

        '/* 로딩 시작 */
        LawEditor.FrameWork.Com.LoadingHelper.NowLoading("비교문서 열기", "서버에 저장된 문서를 불러오고 있습니다.", False, False)
        ' The first progress step of 5 is added only when bFirstShow is nonzero.
        If LawEditor.FrameWork.Com.LoadingHelper.bFirstShow <> 0 Then
            LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStepAddFirst(5, "")
        End If

        ' XML -> 법령카드ID 추출
        m_lamCardId = ""
        Try
            Dim xmlString As String
            Dim oXmlDoc As System.Xml.XmlDocument
            Dim oXmlNode As System.Xml.XmlNode
            Dim oXmlAttr As System.Xml.XmlNode

            xmlString = ""
            LawEditor.FrameWork.Com.UtilLog.DateLog("XML->법령카드ID 추출 시작")
            xmlString = m_wspc_data.LawViewMainLawDataList.LawinfoXmlString
            ' Single-pass While: each Exit While ends extraction early, leaving m_lamCardId empty
            ' when the XML is empty or lacks the 법안정보카드 node or its 법안정보카드ID attribute.
            While xmlString.Length > 0
                'XML이 비어 있으면 탈출
                oXmlDoc = Nothing
                oXmlNode = Nothing
                oXmlAttr = Nothing

                ' XML -> doc 객체 생성
                oXmlDoc = New System.Xml.XmlDocument
                ' With no resolver, LoadXml does not fetch external DTDs or entities that the XML
                ' refers to.
                oXmlDoc.XmlResolver = Nothing
                oXmlDoc.LoadXml(xmlString)

                '/법령안편집기/법령안/법안정보카드 항목 확인
                LawEditor.FrameWork.Com.UtilLog.DateLog("XML /법령안편집기/법령안/법안정보카드 항목 확인")
                oXmlNode = oXmlDoc.SelectSingleNode("/법령안편집기/법령안/법안정보카드")
                If oXmlNode Is Nothing Then Exit While

                ' 법안정보카드ID 속성값 확인
                LawEditor.FrameWork.Com.UtilLog.DateLog("XML 법안정보카드ID 속성값 확인")
                oXmlAttr = oXmlNode.Attributes.GetNamedItem("법안정보카드ID")
                If oXmlAttr Is Nothing Then Exit While

                '법안정보카드  값 추출
                m_lamCardId = oXmlAttr.InnerText

                Exit While
            End While
            LawEditor.FrameWork.Com.UtilLog.DateLog("XML->법령카드ID 추출 완료[추출값:{0}]", m_lamCardId)
        Catch ex As Exception
            ' A parse error is only logged; m_lamCardId stays empty, so both downloads below
            ' return 0 and the editors keep their current content.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try

        ' 공포안 로드
        LawEditor.FrameWork.Com.LoadingHelper.LoadingMessage("비교문서 열기", "서버에 저장된 공포안을 불러오고 있습니다.")
        ' Only a return of 1 loads the data; 0 or -1 leave the pub editor as it was, and loading
        ' still continues with the bill document.
        retCode = _DOWN_FILE_PUB(m_lamCardId, m_pub_data)
        If retCode > 0 Then
            m_ocx_pub.SetData(m_pub_data, False)
        End If

        LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStepAdd(50, "")

        ' 법률안 로드
        LawEditor.FrameWork.Com.LoadingHelper.LoadingMessage("비교문서 열기", "서버에 저장된 법률안을 불러오고 있습니다.")
        retCode = _DOWN_FILE_BILL(m_lamCardId, m_bill_data)
        ' As with pub, a failed or empty bill download leaves the bill editor unchanged.
        If retCode > 0 Then
            m_ocx_bill.SetData(m_bill_data, False)
        End If
        LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStepAdd(80, "")

        '/* 로딩 종료 */
        LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
        LawEditor.FrameWork.Com.UtilLog.DateLog("_LOAD_DATA() 완료")
    End Sub

    '/* ============================================================================== */
    '/* 이벤트 처리 함수                                                               */
    '/* ============================================================================== */
    Private Sub btnTest_Click(sndr As System.Object, eargs As System.EventArgs) Handles btnTest.Click
        ' Developer-only check: runs SAME_HEAD and SKIP_HEAD_SPEC on fixed sample strings, then
        ' activates the pub editor.
        Dim m_SAME_HEAD As Integer = FrameWork.Com.UtilString.SAME_HEAD(",이 경우, 사람이 경우가, 사람 이름이 경우라고", " 이 경우 ")

        Dim m_strTemp As String = ""
        Dim m_strSrc As String = "      ,{}[](),./<>?;\':\|~`!@#$%^&*_+-=이 경우, 사람이 경우가, 사람 이름이 경우라고"
        Dim m_next_idx As Integer = -1

        m_strTemp = FrameWork.Com.UtilString.SKIP_HEAD_SPEC(m_strSrc, m_next_idx)

        m_strTemp = ""
        Call m_ocx_pub_Enter(sndr, eargs)
    End Sub
    ''' <summary>
    ''' Entering an editor, or clicking its title panel, label or menu button, routes here or to
    ''' m_ocx_bill_Enter, and _CHANG_FOCUS then sets m_ocx_act.
    ''' </summary>
    Private Sub m_ocx_pub_Enter(ByVal sender As Object, ByVal evnt As EventArgs) Handles m_ocx_pub.Enter
        Call Me._CHANG_FOCUS(1)
    End Sub
    Private Sub m_label_pbnm_Click(ByVal sender As Object, ByVal evnt As EventArgs) Handles m_panel_pbnm.Click, m_label_pbnm.Click
        Call Me.m_ocx_pub_Enter(sender, evnt)
    End Sub
    Private Sub m_ocx_bill_Enter(ByVal sender As Object, ByVal evnt As EventArgs) Handles m_ocx_bill.Enter
        Call Me._CHANG_FOCUS(0)
    End Sub
    Private Sub m_panel_blnm_Click(ByVal sender As Object, ByVal evnt As EventArgs) Handles m_label_blnm.Click, m_panel_blnm.Click
        Call Me.m_ocx_bill_Enter(sender, evnt)
    End Sub

    Private Sub btnMenuPub_Click(ByVal sender As Object, ByVal evnt As EventArgs) Handles btnMenuPub.Click
        Call Me.m_ocx_pub_Enter(sender, evnt)
    End Sub
    Private Sub btnMenuBill_Click(ByVal sender As Object, ByVal evnt As EventArgs) Handles btnMenuBill.Click
        Call Me.m_ocx_bill_Enter(sender, evnt)
    End Sub
    Private Sub btnExec_Click(ByVal sender As Object, ByVal evnt As EventArgs) Handles btnExec.Click
        ' The bill editor is made active before comparing, and _COMP_DOC runs in its default
        ' manual mode.
        Call Me.m_ocx_bill_Enter(sender, evnt)

        '/* 문서비교를 실행한다. */
        Call Me._COMP_DOC()
    End Sub

    ''' <summary>
    ''' Renames any item whose caption contains 불러오기 to match the filter the open item will use: hwp
    ''' for the pub editor, hwpx for the bill editor. The new caption still contains 불러오기, so it is
    ''' rewritten again each time the menu opens. Nothing changes while no editor is active.
    ''' </summary>
    Private Sub pmMenu_BeforePopup(ByVal sndr As System.Object, ByVal args As System.ComponentModel.CancelEventArgs) Handles pmMenu.BeforePopup
        While Me.m_ocx_act Is Nothing = False
            Dim o_popup As DevExpress.XtraBars.PopupMenu = DirectCast(sndr, DevExpress.XtraBars.PopupMenu)

            Dim o_popup_links As DevExpress.XtraBars.BarItemLinkCollection = o_popup.ItemLinks
            If (Me.m_ocx_act Is Me.m_ocx_pub) Then
                Dim idx As Integer

                For idx = 0 To (o_popup_links.Count - 1)
                    Dim o_popup_link As DevExpress.XtraBars.BarItemLink = o_popup_links(idx)

                    If (o_popup_link.Caption.IndexOf("불러오기") >= 0) Then
                        o_popup_link.Caption = "불러오기(hwp)"
                    End If
                Next
            Else
                Dim idx As Integer

                For idx = 0 To (o_popup_links.Count - 1)
                    Dim o_popup_link As DevExpress.XtraBars.BarItemLink = o_popup_links(idx)

                    If (o_popup_link.Caption.IndexOf("불러오기") >= 0) Then
                        o_popup_link.Caption = "불러오기(hwpx)"
                    End If
                Next
            End If

            Exit While
        End While
    End Sub
    Private Sub btnMOpen_ItemClick(ByVal sndr As System.Object, ByVal args As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMOpen.ItemClick
        While Me.m_ocx_act Is Nothing = False
            Dim m_ini_nme As String = ""

            If (Me.m_ocx_act Is Me.m_ocx_pub) Then
                ' The dialog title is the active editor's label text; pub uses the HWP filter and
                ' bill the HWPX filter, matching the popup captions. Cancelling returns without
                ' opening anything.
                If (UtilUI.OpenFile(Me.m_label_pbnm.Text, UtilUI.FilterType.HWP, m_ini_nme) <> System.Windows.Forms.DialogResult.OK) Then
                    Exit Sub
                End If
            Else
                If (UtilUI.OpenFile(Me.m_label_blnm.Text, UtilUI.FilterType.HWPX, m_ini_nme) <> System.Windows.Forms.DialogResult.OK) Then
                    Exit Sub
                End If
            End If

            '/* 문서를 불러온다. */
            Call Me.m_ocx_act.UtilHwp.Open(m_ini_nme, UtilHwpCtrl.OpenModeType.REVISION, False)
            Exit While
        End While
    End Sub
    Private Sub btnMSave_ItemClick(ByVal sender As System.Object, ByVal evnt As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMSave.ItemClick
        While Me.m_ocx_act Is Nothing = False
            Dim m_ini_nme As String = ""

            ' The HWPX filter is used whichever editor is active; the active editor's document is
            ' written to the chosen path, and cancelling skips the save.
            If (UtilUI.SaveFile("Hwp저장", UtilUI.FilterType.HWPX, m_ini_nme, Nothing) <> System.Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If

            Call Me.m_ocx_act.UtilHwp.SaveAs(m_ini_nme)
            Exit While
        End While
    End Sub

End Class
