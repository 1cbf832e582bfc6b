' Builds an official gazette publication document from law revision data, shows it in the embedded
' editor pg_HwpEdit, and lets the user adjust the department list and announcement date before
' saving it locally or uploading it to a server. The constructor sets layout visibility and fills
' the department combo. SetMetaData, or init when a document already exists, loads the law text
' into the editor, splits it into lines, and builds _PGDocument through PGDocumentFactory.
' UpdateField and refreshHwpView then regenerate the document inside _PGDocument.PgHwpCtrl and
' copy it into pg_HwpEdit, so _PGDocument must be built before either is called. gv_allText_last
' holds the editor text at the last successful server save and is compared when the form closes.
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports LawEditor.Biz.[Structure]
Imports LawEditor.Biz.[Structure].View

Partial Public Class frmPGN

    ''' <summary>
    ''' Default file name proposed by the save dialog; it is filled from the resolved path only on
    ''' the interactive save branch of saveHwp.
    ''' </summary>
    Private saveFileName As String
    ''' <summary>
    ''' The editor receives this flag's value before it flips, so after each click the toolbar state
    ''' equals the flag's previous value.
    ''' </summary>
    Private isViewToolbar As Boolean
    Private Property MainLawData As LawViewMainLawData
    ''' <summary>
    ''' Compared in the constructor: when it is None, the department and announcement-date controls
    ''' are shown, otherwise hidden.
    ''' </summary>
    Private gv_lawTypeTop As LawTopType = LawTopType.None
    ''' <summary>
    ''' Editor text recorded after a successful server save. Because it starts empty, closing asks
    ''' for confirmation whenever the editor holds any text that has not been uploaded.
    ''' </summary>
    Private gv_allText_last As String = ""
    ''' <summary>
    ''' Sent as gztSeq on server save; the upload is refused with a message while this is blank.
    ''' </summary>
    Private gv_GZT_SEQ As String = ""
    ''' <summary>
    ''' Lines of the law plan text with empty lines removed, handed to PGDocumentFactory to build
    ''' the publication document.
    ''' </summary>
    Private _PlanAllText() As String
    Private _PlanAllHwpData As String
    ''' <summary>
    ''' Generated document model; its own PgHwpCtrl holds the rebuilt document that is copied into
    ''' pg_HwpEdit.
    ''' </summary>
    Private _PGDocument As IPGDocumentUtil
    Private _PGDocumentFactory As PGDocumentFactory

    ''' <summary>
    ''' Passing no law data leaves MainLawData unset until init or SetMetaData fills it from the
    ''' RevCoreData.
    ''' </summary>
    Sub New(Optional ByVal _MainLawData As LawViewMainLawData = Nothing)

        ' 이 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()

        '디자인 뷰 표시(일반사용자 표시 않함)
        Try

            ' IndexOf matches the codes anywhere in the work-authority string, not only as whole
            ' entries.
            If LawComGlobal.LawNetType = LawNetType.None _
                AndAlso (LawEditorProgramInfo.LawUserInfo.workAuthCd.IndexOf("11") >= 0 _
                        Or LawEditorProgramInfo.LawUserInfo.workAuthCd.IndexOf("15") >= 0) Then

                ' The settings item additionally depends on the main law data being absent, or
                ' having top type None together with a LawMOIS or LawEVNEBEX law type.
                If Me.MainLawData Is Nothing _
                    OrElse (Me.MainLawData.LawTopType = LawTopType.None _
                        AndAlso (Me.MainLawData.LawType = LawType.LawMOIS _
                            Or Me.MainLawData.LawType = LawType.LawEVNEBEX)) Then
                    lc_settings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                End If
            End If

            If Not MainLawData Is Nothing Then
                Me.MainLawData = _MainLawData
            End If

            '빠른교정 중지한다.
            If pg_HwpEdit.UtilHwp.QuickCorrectState = True Then
                pg_HwpEdit.UtilHwp.QuickCorrectRun(False)
            End If

            ' Hidden by default and shown only when gv_lawTypeTop is None; with the field's
            ' initial value None, the department and date controls are displayed.
            Dim lcVisible As DevExpress.XtraLayout.Utils.LayoutVisibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            If Me.gv_lawTypeTop = LawTopType.None Then
                lcVisible = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If

            ' The announcement-number controls are always hidden here, whatever the law type.
            Me.lc_ancNoTitle.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.lc_ancNo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            ' This Never is overwritten a few lines below by lcVisible, so lc_apply ends up
            ' following lcVisible.
            Me.lc_apply.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            '공포 규칙 컨트롤
            Me.lc_depTitle.Visibility = lcVisible
            Me.lc_deptList.Visibility = lcVisible
            Me.lc_deptDesc.Visibility = lcVisible
            Me.lc_apply.Visibility = lcVisible

            Me.lc_ancYdTitle.Visibility = lcVisible
            Me.lc_ancYd.Visibility = lcVisible

            ' Runs after the visibility settings, so the date and combo are filled whether or not
            ' their controls are shown.
            initControl()

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the announcement date field and the department combo; each block logs and rethrows its
    ''' own exception.
    ''' </summary>
    Private Sub initControl()

        Try

            Dim dtSystem As DateTime = DateAndTime.Now()
            ' A present law without a scheduled announcement date takes the date from _PGDocument;
            ' otherwise today's date is used.
            If Not Me.MainLawData Is Nothing AndAlso (Me.MainLawData.LawANCScheduleDate Is Nothing OrElse Me.MainLawData.LawANCScheduleDate.Trim.Length = 0) Then
                dt_ancDate.Text = _PGDocument.LawAncSchDate(0)
            Else
                Dim dtSysDate As Date = dtSystem.Date
                ' Takes the first three digit runs of the culture-formatted date, with a 2–4 digit
                ' first run, and rewrites them as "Y. M. D."; the order follows the system date
                ' format.
                Dim dateRegex As Regex = New Regex("^([0-9]{2,4})\D+([0-9]{1,2})\D+([0-9]{1,2})", RegexOptions.IgnoreCase)
                Dim mc As Match = dateRegex.Match(dtSysDate.ToString)

                ' When the formatted date does not start with 2–4 digits, the regex fails and the
                ' date field is left unchanged.
                If mc.Success Then
                    dt_ancDate.Text = String.Format("{0}. {1}. {2}.", mc.Groups(1).ToString, mc.Groups(2).ToString, mc.Groups(3).ToString)
                End If
            End If
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try

        Try

            '부처정보 조회
            frmMain.updateCentralOrgList("", LawTopType.None)

            ' Cleared first so repeated calls do not duplicate the entries.
            Me.cb_deptList.Properties.Items.Clear()

            If Not frmMain.gv_centralOrgList Is Nothing AndAlso frmMain.gv_centralOrgList.Count > 0 Then
                ' Placeholder at index 0 with an empty key; the selection handler ignores index 0
                ' and returns to it after each pick.
                Me.cb_deptList.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]"))

                ' One item per organization key, displaying the dictionary value for that key.
                For Each index_Dept As String In frmMain.gv_centralOrgList.Keys
                    cb_deptList.Properties.Items.Add( _
                        New ComboBoxData(index_Dept, frmMain.gv_centralOrgList(index_Dept)))
                Next
            End If

            ' Selecting the placeholder raises SelectedIndexChanged, which returns at once for
            ' index 0.
            Me.cb_deptList.SelectedIndex = 0

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds _PGDocument from new revision data, but only when a document with RevCoreData
    ''' already exists. The law text is reloaded only when MainLawData is still unset.
    ''' </summary>
    Public Sub init(ByVal revCoreData_in As LawEditor.Biz.[Structure].RevCoreData)
        Try
            If Not Me._PGDocument.RevCoreData Is Nothing Then

                If Me.MainLawData Is Nothing Then
                    Me.MainLawData = revCoreData_in.workspaceDataList.LawViewMainLawDataList
                    Me.pg_HwpEdit.SetData(Me._MainLawData.LawViewLawSubUtil(LawViewType.View, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.law).HwpData, False)
                    _PlanAllHwpData = Me.pg_HwpEdit.UtilHwp.GetData(False)
                    ' Splitting on CR, LF and CRLF with empty entries removed turns "a" CRLF "b"
                    ' into {"a","b"}, because CR and LF each match and the empty piece between
                    ' them is dropped.
                    _PlanAllText = Me.pg_HwpEdit.UtilHwp.GetText(False).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                End If

                'update 2014.02.18 RevCoreData에 Data추가하는 것이 아니고 PGDocument에만 추가
                _PGDocumentFactory = New PGDocumentFactory(revCoreData_in, _PlanAllText)
                ' Replaces the previous document, so every later UpdateField and refresh works on
                ' the new one.
                Me._PGDocument = Me._PGDocumentFactory.GetPGDocument

                ' The plan type is copied before InitContents so the contents are built for that
                ' type.
                Me._PGDocument.HwpLawPlanType = Me.MainLawData.LawContentPlanType
                Me._PGDocument.InitContents(revCoreData_in)
            End If
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Full setup path: loads the law into the editor, builds and initializes _PGDocument, fills
    ''' the date and department fields, regenerates the document, and saves it when strSavaPath is
    ''' given.
    ''' </summary>
    Public Sub SetMetaData(ByVal revCoreData_in As LawEditor.Biz.[Structure].RevCoreData, Optional ByVal strSavaPath As String = "", Optional ByVal dtANC As String = "")

        Try

            If Me.MainLawData Is Nothing Then
                Me.MainLawData = revCoreData_in.workspaceDataList.LawViewMainLawDataList

            End If

            ' Unlike init, this always reloads the editor from the law data, even when MainLawData
            ' was already set.
            Me.pg_HwpEdit.SetData(Me._MainLawData.LawViewLawSubUtil(LawViewType.View).GetLawData("").LawViewHwpData(LawWorkDetType.law).HwpData, False)

            _PlanAllHwpData = Me.pg_HwpEdit.UtilHwp.GetData(False)
            _PlanAllText = Me.pg_HwpEdit.UtilHwp.GetText(False).Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            'update 2014.02.18 RevCoreData에 Data추가하는 것이 아니고 PGDocument에만 추가
            _PGDocumentFactory = New PGDocumentFactory(revCoreData_in, _PlanAllText)
            Me._PGDocument = Me._PGDocumentFactory.GetPGDocument

            ' InitContents runs before SetMetaData, so the metadata is applied to
            ' already-initialized contents.
            Me._PGDocument.InitContents(revCoreData_in)
            Me._PGDocument.SetMetaData(revCoreData_in, strSavaPath, dtANC)

            ' The supplied dtANC is used only when law data is present and the string is
            ' non-empty; otherwise today's date at midnight, formatted by the current culture, is
            ' used.
            If Not Me.MainLawData Is Nothing AndAlso dtANC.Length > 0 Then
                Me._PGDocument.LawAncSchDate = dtANC
            Else
                Dim dt As DateTime = DateTime.Now
                Me._PGDocument.LawAncSchDate = dt.Date.ToString
            End If

            If Me._PGDocument.LawAncSchDate.ToString.Length > 0 Then
                dt_ancDate.Text = Me._PGDocument.LawAncSchDate
            End If

            ' The department text box is overwritten only when the document has a non-empty list,
            ' so an empty list leaves the user's text in place.
            If Not Me._PGDocument.DeptDescList Is Nothing AndAlso Me._PGDocument.DeptDescList.ToString.Length > 0 Then
                txt_deptDescList.Text = Me._PGDocument.DeptDescList
            End If

            ' The document is regenerated before the optional save, so the saved file contains the
            ' refreshed fields.
            Me.UpdateField()

            ' strSavaPath is a format string: "out_{0}.hwp" with DeptDesc "X" gives "out_X.hwp",
            ' and a non-empty path saves without any dialog.
            If (strSavaPath.Length > 0) Then saveHwp(String.Format(strSavaPath, Me._PGDocument.DeptDesc))

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    Public Sub UpdateField()
        '혹시모를 버그상황 방지
        Dim fb_textLcf As Boolean = False
        Dim txt_sysmst As String = ""
        Dim txt_lawName As String = ""


        fb_textLcf = False
        txt_sysmst = Me.txt_deptDescList.Text
        txt_lawName = ""

        ' The law title is prefixed only when it is not Nothing; the message then continues on a
        ' new line.
        Dim displayMsg As String = String.Format("{0}{1}관보게재문 문서를 작성하고 있습니다.", IIf(IsNothing(Me._PGDocument.LawTitle), "", Me._PGDocument.LawTitle), vbCrLf)
        LawEditor.FrameWork.Com.LoadingHelper.NowLoading("문서작성", displayMsg, False, False)

        Try
            Me._PGDocument.HwpLawPlanType = Me.MainLawData.LawContentPlanType
            Me._PGDocument.UpdateField(True, False)
            Me._PGDocument.SetPGLawTitleInfo()

            Me._PGDocument.PgHwpCtrl.UtilHwp.SelectAll()
            Me.pg_HwpEdit.UtilHwp.SetData(Me._PGDocument.PgHwpCtrl.UtilHwp.GetData(False), False)

            ' The copied document is shown in page layout view.
            Me.pg_HwpEdit.UtilHwp.ShowPaperLayout()
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        Finally

            ' Runs even when generation fails, so the loading dialog never stays open and the
            ' editor is made visible.
            LawEditor.FrameWork.Com.LoadingHelper.LoadingClose()
            Me.pg_HwpEdit.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Any difference from the text recorded at the last server save prompts the user; answering No
    ''' cancels the close.
    ''' </summary>
    Private Sub frmPG_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.gv_allText_last <> pg_HwpEdit.UtilHwp.GetText(False) Then
            If LawEditor.FrameWork.Com.MessageHelper.openMessageYesNo("관보게재문 편집을 종료하시겠습니까?") = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty path opens a confirmation and a save dialog; a non-empty path saves straight to
    ''' that location.
    ''' </summary>
    Public Sub saveHwp(Optional ByVal strPath As String = "")
        Try
            Dim strFilePath As String
            Dim strMessage As String

            ' A blank or whitespace-only path resolves to _PGDocument.AncInfo; anything else is
            ' used as given.
            If (Not strPath Is Nothing AndAlso strPath.Trim.Length = 0) Then
                If Not _PGDocument Is Nothing Then strFilePath = _PGDocument.AncInfo

            Else
                strFilePath = strPath
            End If


            ' This test uses the untrimmed length, so a whitespace-only path skips the dialog and
            ' saves directly to the AncInfo path.
            If (strPath.Length = 0) Then
                Me.saveFileName = String.Format("{0}", strFilePath)
                strMessage = String.Format("관보게재문을 저장하시겠습니까? {0}저장하시는 관보게재문 내용을 꼭 확인하시고 제출하시기 바랍니다.", vbCrLf)
                If LawEditor.FrameWork.Com.MessageHelper.openMessageYesNo(strMessage, LawEditor.FrameWork.Com.MessageHelper.DialogType.save) = Windows.Forms.DialogResult.Yes Then
                    Me.SaveFileDialog1.Title = "관보게재문 저장"
                    Me.SaveFileDialog1.FileName = Me.saveFileName
                    Me.SaveFileDialog1.Filter = LawEditor.FrameWork.Com.UtilUI.FilterString(LawEditor.FrameWork.Com.UtilUI.FilterType.hwp)
                    If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Me.SaveFileDialog1.FileName <> "" Then
                        ' The summary properties are set before SaveAs so they are written into
                        ' the saved file.
                        Me.pg_HwpEdit.UtilHwp.SetSummaryInfo("관보게재문", _PGDocument.LawTitle, LawEditorProgramInfo.LawUserInfo)
                        Me.pg_HwpEdit.UtilHwp.SaveAs(Me.SaveFileDialog1.FileName)

                    End If
                End If
            Else
                If strPath <> "" Then

                    Me.pg_HwpEdit.UtilHwp.SetSummaryInfo("관보게재문", _PGDocument.LawTitle, LawEditorProgramInfo.LawUserInfo)
                    Me.pg_HwpEdit.UtilHwp.SaveAs(strFilePath)
                End If

            End If

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Always takes the interactive branch of saveHwp.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_savePC.Click
        saveHwp("")
    End Sub

    ''' <summary>
    ''' Regenerates the document from the current department text and date picker.
    ''' </summary>
    Private Sub btn_apply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_apply.Click
        refreshHwpView()
    End Sub

    ''' <summary>
    ''' Pushes the form inputs into _PGDocument, regenerates it, and replaces the editor content; it
    ''' does nothing before _PGDocument exists.
    ''' </summary>
    Public Sub refreshHwpView()
        Try

            If Not Me._PGDocument Is Nothing Then

                With Me._PGDocument
                    .DeptDescList = Me.txt_deptDescList.Text
                    ' Only the date part of the picker value is passed, formatted by the current
                    ' culture.
                    .LawAncSchDate(-1) = Me.dt_ancDate.DateTime.Date.ToString
                    .UpdateField()
                    .SetPGLawTitleInfo()
                End With

                '문서 페이지 설정이 서로 다르면 검토보고서 본문이 틀어질수 있어,  갱신된 문서를 pg_HwpEdit.UtilHwp에 직접 복사해 넣는다.
                Me.pg_HwpEdit.SetData(Me._PGDocument.PgHwpCtrl.UtilHwp.GetData(False), False)

            End If

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub


    Private Sub btnViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_viewToolbar.Click
        changeViewToolbar()
    End Sub


    Public Sub changeViewToolbar()
        Try
            Me.pg_HwpEdit.UtilHwp.ShowToolBar = Me.isViewToolbar
            Me.isViewToolbar = Not Me.isViewToolbar

            If Me.isViewToolbar Then
                Me.btn_viewToolbar.Image = My.Resources.hwp_on_24
            Else
                Me.btn_viewToolbar.Image = My.Resources.hwp_off_24
            End If
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Appends the picked department to the comma-separated list unless it is already there, then
    ''' returns the combo to the placeholder.
    ''' </summary>
    Private Sub cb_deptList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_deptList.SelectedIndexChanged
        Try
            If Me.cb_deptList.SelectedIndex = 0 Then
                Return
            End If

            Dim strDeptDescList As String = Me.txt_deptDescList.Text
            If strDeptDescList.Trim.Length > 0 Then
                Dim blnCheck As Boolean = False

                ' Entries are trimmed before comparing: with "A, B", picking "B" changes nothing,
                ' while picking "C" gives "A, B, C".
                For Each _currentDeptDesc As String In strDeptDescList.Split(","c)
                    If _currentDeptDesc.Trim.Equals(Me.cb_deptList.SelectedItem.ToString) Then
                        blnCheck = True
                        Exit For
                    End If
                Next

                If Not blnCheck Then
                    Me.txt_deptDescList.Text &= ", " & Me.cb_deptList.SelectedItem.ToString
                End If

            Else
                ' An empty or blank list is replaced by the picked item instead of being appended
                ' to.
                Me.txt_deptDescList.Text = Me.cb_deptList.SelectedItem.ToString

            End If

            ' Resetting to the placeholder re-enters this handler, which returns at index 0, so
            ' the same department can be picked again later.
            Me.cb_deptList.SelectedIndex = 0



        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub
    Private Sub bnt_viewUserSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_viewUserSet.Click
        Try

            Dim resultDlg As DialogResult = Nothing
            Dim lwInfoCorrect As LawEditor.WinUI.frmLwInfoCorrect = Nothing
            ' Owner must be a frmMain instance, since both casts fail otherwise.
            lwInfoCorrect = New LawEditor.WinUI.frmLwInfoCorrect(CType(Me.Owner, frmMain), CType(Me.Owner, frmMain).workspaceDataList, 2)

            resultDlg = lwInfoCorrect.ShowDialog(frmMain)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after its result is read.
            lwInfoCorrect.Dispose()

            If resultDlg = Windows.Forms.DialogResult.OK Then
                Me.refreshHwpView()
            End If

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Saves the editor to a temporary file, uploads it, deletes the file, reads the announcement
    ''' number and date from the text, and registers them with the gazette server; the Finally block
    ''' always reports the outcome.
    ''' </summary>
    Private Sub btn_saveServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveServer.Click
        Dim flSaveOK As Boolean = False
        Dim retMessage As String = "알 수 없는 오류가 발생하였습니다."
        Try

            If Not Me.gv_GZT_SEQ Is Nothing AndAlso Me.gv_GZT_SEQ.Trim.Length > 0 Then

                Dim ancFilePath As String
                ' A GUID without hyphens, uppercased, gives a 32-character hex name, so concurrent
                ' saves do not collide in the temp folder.
                Dim newSaveFileName As String = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper

                Dim ancFileName As String = String.Format("{0}", newSaveFileName) & ".hwp"
                ancFilePath = String.Format("{0}\{1}", LawEditor.FrameWork.Com.UtilFolder.GetTmpFolder(), ancFileName)

                Me.pg_HwpEdit.UtilHwp.SaveAs((ancFilePath))

                '서버 업로드
                Dim webHelper As LawEditor.FrameWork.Com.HttpWebHelper
                webHelper = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.WebUpLoad)

                webHelper.WebParameter.Add("upload_target", "/relLawmk")
                webHelper.WebParameter.Add("file_path", "GWANBO")

                webHelper.HttpWebUpLoadParam(ancFilePath)

                '파일삭제.
                Try
                    ' A failed delete is swallowed so cleanup cannot stop the registration that
                    ' follows.
                    If IO.File.Exists(ancFilePath) Then
                        IO.File.Delete(ancFilePath)
                    End If
                Catch ex As Exception

                End Try

                ' Both must start empty, because GetAncInfo fills only values that are still
                ' empty.
                Dim anc_no As String = "", anc_yd As String = ""

                GetAncInfo(anc_no, anc_yd)
                ' The Korean-format date line is parsed and resent as yyyyMMdd.
                Dim dt_anc_yd As DateTime = LawEditor.FrameWork.Com.UtilString.toDateFormat(anc_yd)
                anc_yd = dt_anc_yd.ToString("yyyyMMdd")
                webHelper = New LawEditor.FrameWork.Com.HttpWebHelper(HttpWebHelper.HttpWebHelperType.lcfRegistGzt)
                webHelper.WebServerType = HttpWebHelper.HttpWebServerType.GwanboK
                webHelper.WebParameter.Add("gztSeq", Me.gv_GZT_SEQ)
                webHelper.WebParameter.Add("ancNo", anc_no)
                webHelper.WebParameter.Add("ancYd", anc_yd)
                webHelper.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
                ' Points the server at the uploaded copy by the same generated file name,
                ' URL-encoded.
                webHelper.WebParameter.Add("tmpFilePath", System.Web.HttpUtility.UrlEncode("/gli2007/tmp/GWANBO/" & ancFileName))

                Dim retData As String
                ' Uppercasing makes the FAIL check case-insensitive; any response without it
                ' counts as success.
                retData = webHelper.HttpWebRequestString(Nothing, "").ToUpper

                If retData.IndexOf("FAIL") >= 0 Then
                    retMessage = "정부입법 관보게재문 저장 실패"
                Else
                    ' Updating the baseline stops the closing prompt until the text changes again.
                    gv_allText_last = Me.pg_HwpEdit.UtilHwp.GetText(False)
                    flSaveOK = True

                End If
            Else

                retMessage = "법령안에 대한 정보가 없습니다."

            End If

        Catch ex As Exception
            ' The exception text becomes the error message, and the Finally block still shows it
            ' before the exception propagates.
            retMessage = ex.Message
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        Finally

            If flSaveOK Then
                MessageBox.Show("관보게재문이 서버에 저장되었습니다. " & vbCrLf & _
                                "저장된 관보게재문 내용이 법령안과 동일한지 점검후 제출하여 주시기 바랍니다. ", "법령안편집기")
            Else
                MessageBox.Show("관보게재문 파일을 서버에 저장하는데 실패하였습니다. " & vbCrLf & _
                                "오류메시지: " & retMessage & vbCrLf & _
                                "자세한 내용은 관리자(1500-0000)에게 문의하세요", "법령안편집기")
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Scans the editor text line by line for the announcement number and date, writing them to the
    ''' ByRef arguments; values already filled are kept.
    ''' </summary>
    Public Function GetAncInfo(ByRef anc_no As String, ByRef anc_yd As String)
        Dim allText As String = pg_HwpEdit.UtilHwp.GetText(False)

        Try
            ' No text leaves both arguments as the caller passed them.
            If allText Is Nothing Then
                GetAncInfo = ""
                Exit Function
            End If

            Dim lineTexts As String() = allText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            Dim line As String
            For DERow As Integer = 0 To lineTexts.Length - 1
                line = lineTexts(DERow)
                line = line.Trim

                ' The number is the text between the first 제 and the next 호, so a line like "법률
                ' 제123호" yields "123". Only the first match is taken, and 제 at position 0 does not
                ' count.
                If line.IndexOf("제") > 0 And line.EndsWith("호") AndAlso anc_no.Length = 0 Then

                    anc_no = line.Substring(line.IndexOf("제") + 1)
                    anc_no = anc_no.Substring(0, anc_no.IndexOf("호"))

                End If
                ' A date line needs 년 after its first character, 월 after 년, and must end with 일;
                ' the whole trimmed line is kept.
                If line.IndexOf("년") > 0 And (line.IndexOf("월") > line.IndexOf("년")) And line.EndsWith("일") AndAlso anc_yd.Trim.Length = 0 Then
                    anc_yd = line
                End If

                ' Stops scanning once both values are found.
                If anc_no.Trim.Length > 0 And anc_yd.Trim.Length > 0 Then
                    Exit For
                End If

            Next
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Opens the settings popup modally; the document is not regenerated afterwards.
    ''' </summary>
    Private Sub btn_settings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_settings.Click
        Try
            Dim newSettingPop As New LawEditor.WinUI.frmPGSettingPop
            newSettingPop.ShowDialog(Me)

        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    Private Sub btn_print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_print.Click
        Try

            pg_HwpEdit.UtilHwp.print()
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    Private Sub dt_ancDate_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dt_ancDate.EditValueChanged
        ''RM0137_PDF변환용 임시 Form 2014.02.04 오류검증때문에암것두안할라고 처리			
    End Sub
End Class
