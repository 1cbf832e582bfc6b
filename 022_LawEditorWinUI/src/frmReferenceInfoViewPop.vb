' Builds two read-only documents for one law and shows them on tabs: a review-opinion document
' filled from a template with parallel string lists, and a related-law document downloaded for the
' department picked in a combo box. The constructor hides the review tab for users who fail the
' central-agency checks. It writes a notice when there is no related law, picks the first tab, and
' fills the department combo from a server query keyed by the law ID. The Load handler reads the
' lists stored by setData, so setData has to run before the form loads; if it does not, the lists
' stay empty and the review document shows the no-opinion notice. Load writes each entry through
' updateTitle and then updateContents, and each one leaves the caret where the next insert must
' go. Save and print work on the view picked by the tab index (0 is related law, anything else is
' review), and the do-not-show checkbox records the law ID with today's date in a per-user file
' and closes the form.
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

''' <summary>
''' 법령 연관정보(정비의견/연관법령) 팝업화면
''' </summary>
Public Class frmReferenceInfoViewPop

#Region "1. 변수 "

    Dim gv_frmMain As frmMain
    ''' <summary>
    ''' Law ID; it is sent as the LS_ID parameter of the department query and is the key of this
    ''' law's entry in the do-not-show history file.
    ''' </summary>
    Dim gv_ls_id As String
    Dim gv_ls_nm As String
    ''' <summary>
    ''' The eight lists are parallel by index. gv_reqDateDesc alone sets how many entries Load
    ''' writes; any other list that is shorter gives empty strings for the missing indexes.
    ''' </summary>
    Dim gv_reqDateDesc As New List(Of String)
    Dim gv_DVD_RSN_MK As New List(Of String)
    Dim gv_RSN_MK As New List(Of String)
    Dim gv_MN_DSC As New List(Of String)
    Dim gv_ATTACHED As New List(Of String)
    Dim gv_REL_LAW As New List(Of String)
    Dim gv_MK_DVD As New List(Of String)
    Dim gv_MK_PLN As New List(Of String)

#End Region

#Region "2. 초기화 "
    ''' <summary>
    ''' 생성자
    ''' </summary>
    Sub New(ByVal hasLmSts As Boolean, ByVal hasRelLaw As Boolean, ByVal ls_id As String, ByVal ls_nm As String, Optional ByVal selectTabIndex As Integer = -1)

        ' Must come first, because every line below uses tab pages, views and the combo box
        ' created here.
        Me.InitializeComponent()

        '2012-03-29 중앙행정기관에서만 정비의견 사용가능
        If Not (LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" _
         Or LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" _
         Or LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" _
         Or LawEditor.FrameWork.Com.LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" _
         Or LawEditor.FrameWork.Com.LawComGlobal.LawNetType = LawEditor.FrameWork.Com.LawNetType.NATIONWIDE_SERVICE) Then
            ' Hiding the review tab here also drives the tab choice below, since both branches
            ' test tabLmSts.PageVisible.
            tabLmSts.PageVisible = False
        End If

        If hasRelLaw = False Then
            ' With no related law, a notice is written into the related-law view; the paragraph is
            ' selected so that the font and centering apply to the notice line only.
            hwpView_relLaw_FormFix.UtilHwp.InsertText(vbCrLf)
            hwpView_relLaw_FormFix.UtilHwp.InsertText("※ 「" & ls_nm & "」 연관법령 없음")
            hwpView_relLaw_FormFix.UtilHwp.MoveParaBegin()
            hwpView_relLaw_FormFix.UtilHwp.SelectPara()
            hwpView_relLaw_FormFix.UtilHwp.hwpCtrlSetFont(10, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, True, False, False, "")
            hwpView_relLaw_FormFix.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.CENTER, "")
            hwpView_relLaw_FormFix.UtilHwp.MoveParaEnd()
            hwpView_relLaw_FormFix.UtilHwp.InsertText(vbCrLf)

            ' Example: with hasRelLaw False, hasLmSts True and the review tab still visible, index
            ' 1 (the review tab) opens; in every other case index 0 opens.
            If hasLmSts AndAlso tabLmSts.PageVisible Then
                tab_selectRelLaw.SelectedTabPageIndex = 1
            Else
                tab_selectRelLaw.SelectedTabPageIndex = 0
            End If
        Else
            ' The default of -1 means no requested tab. A requested tab is used only while the
            ' review tab is visible, else index 0 opens.
            If selectTabIndex >= 0 AndAlso tabLmSts.PageVisible Then
                tab_selectRelLaw.SelectedTabPageIndex = selectTabIndex
            Else
                tab_selectRelLaw.SelectedTabPageIndex = 0
            End If
        End If

        ' These must be set before the department query below, which sends gv_ls_id.
        gv_ls_id = ls_id
        gv_ls_nm = ls_nm

        ' 연관법령의 부처 콤보박스 채우기
        '------------------------------------------------------------------------------------
        Dim WebHelper As New Com.HttpWebHelper(FrameWork.Com.HttpWebHelper.HttpWebHelperType.DEPARTMENT_RELATION_LIST, FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_EDITOR)
        WebHelper.WebParameter.Add("LS_ID", gv_ls_id)
        ' A table that is Nothing or has no rows leaves the combo empty and tabRelLawDoc's
        ' visibility unchanged.
        Dim table As DataTable = WebHelper.HttpWebRequest()

        If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
            tabRelLawDoc.PageVisible = True
            For Each row As DataRow In table.Rows
                Dim deptDesc As String = row("DEPT_DESC").Trim
                Dim fileNm As String = row("FILE_NAME").Trim
                ' Each item shows "department/file name" and keeps the department text as its ID;
                ' the SelectedIndexChanged handler uses that ID to build the download path.
                cmb_relLawDeptList.Properties.Items.Add(New ComboBoxData(deptDesc & "/" & fileNm, deptDesc, Nothing))
            Next
            ' Selecting the first item runs cmb_relLawDeptList_SelectedIndexChanged, which clears
            ' the related-law view and opens the first department's document in its place.
            cmb_relLawDeptList.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Stores references to the caller's lists, not copies, so the caller should not change them
    ''' before Load reads them.
    ''' </summary>
    Public Sub setData(ByVal frmMain As frmMain, _
                        ByVal reqDateDesc As List(Of String), _
                        ByVal DVD_RSN_MK As List(Of String), _
                        ByVal RSN_MK As List(Of String), _
                        ByVal MN_DSC As List(Of String), _
                        ByVal ATTACHED As List(Of String), _
                        ByVal REL_LAW As List(Of String), _
                        ByVal MK_DVD As List(Of String), _
                        ByVal MK_PLN As List(Of String))

        Me.gv_frmMain = frmMain
        Me.gv_reqDateDesc = reqDateDesc
        Me.gv_DVD_RSN_MK = DVD_RSN_MK
        Me.gv_RSN_MK = RSN_MK
        Me.gv_MN_DSC = MN_DSC
        Me.gv_ATTACHED = ATTACHED
        Me.gv_REL_LAW = REL_LAW
        Me.gv_MK_DVD = MK_DVD
        Me.gv_MK_PLN = MK_PLN

    End Sub


    '''<summary>
    ''' form Load Event
    ''' </summary>
    Private Sub frmLmStsViewPop_Load() Handles MyBase.Load

        ' hwp 문서 열기
        hwpView_lmSts_FormFix.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.TMP_REL_INF_01), UtilHwpCtrl.OpenModeType.LOAD, False)

        ' Fills the template's F_정비법령명 field with the law name in corner brackets plus the 정비의견
        ' suffix.
        hwpView_lmSts_FormFix.UtilHwp.FieldInsertText("F_정비법령명", String.Concat("「", gv_ls_nm, "」 정비의견"))

        ' The marker is searched across the whole template. If it is missing, no entries are
        ' written and only read-only mode is set below.
        If hwpView_lmSts_FormFix.UtilHwp.findText("*^의견내용^*", _
                                                  UtilHwpCtrl.SEARCH_DIRECTION.DOWN, _
                                                  UtilHwpCtrl.SEARCH_SCOPE.All, _
                                                  "") Then

            ' Deleting the found marker puts the caret where the marker was, so all later inserts
            ' start there.
            hwpView_lmSts_FormFix.UtilHwp.Delete()

            ' Zero entries: a red, left-aligned notice replaces the marker.
            If gv_reqDateDesc.Count = 0 Then
                hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)
                hwpView_lmSts_FormFix.UtilHwp.InsertText(" ※ " & "법령의견 없음 ")
                hwpView_lmSts_FormFix.UtilHwp.MoveParaBegin()
                hwpView_lmSts_FormFix.UtilHwp.SelectPara()
                hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(10, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, True, False, False, "")
                hwpView_lmSts_FormFix.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                hwpView_lmSts_FormFix.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT, "")
                hwpView_lmSts_FormFix.UtilHwp.MoveParaEnd()
                hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)
            Else
                For index As Integer = 0 To gv_reqDateDesc.Count - 1
                    Dim dvd_rsn_mk As String = ""
                    Dim rsn_mk As String = ""
                    Dim mn_dsc As String = ""
                    Dim attached As String = ""
                    Dim rel_law As String = ""
                    Dim mk_dvd As String = ""
                    Dim mk_pln As String = ""

                    If gv_DVD_RSN_MK.Count > index Then
                        dvd_rsn_mk = gv_DVD_RSN_MK.Item(index)
                    End If
                    ' A blank reason becomes "기타"; for example, an empty reason with date text
                    ' "abc" gives the title "기타 - abc".
                    If dvd_rsn_mk.Trim.Length = 0 Then
                        dvd_rsn_mk = "기타"
                    End If

                    dvd_rsn_mk = dvd_rsn_mk & " - " & gv_reqDateDesc.Item(index)
                    updateTitle(dvd_rsn_mk)

                    If gv_RSN_MK.Count > index Then
                        rsn_mk = gv_RSN_MK.Item(index)
                    End If

                    If gv_MN_DSC.Count > index Then
                        mn_dsc = gv_MN_DSC(index)
                    End If
                    If gv_ATTACHED.Count > index Then
                        attached = gv_ATTACHED.Item(index)
                    End If
                    If gv_REL_LAW.Count > index Then
                        rel_law = gv_REL_LAW.Item(index)
                    End If
                    If gv_MK_DVD.Count > index Then
                        mk_dvd = gv_MK_DVD.Item(index)
                    End If
                    If gv_MK_PLN.Count > index Then
                        mk_pln = gv_MK_PLN.Item(index)
                    End If

                    ' updateContents skips empty or blank values, so a missing section adds no
                    ' heading; the order of these calls is the order of the sections in the
                    ' document.
                    updateContents("입법사유", rsn_mk)
                    updateContents("주요내용", mn_dsc)
                    updateContents("관련자료", attached)
                    updateContents("관련법령", rel_law)
                    updateContents("입법분류", mk_dvd)
                    updateContents("입법계획", mk_pln)
                Next

                ' Runs once after all entries are written, giving the whole document a negative
                ' first-line indent of -35.
                hwpView_lmSts_FormFix.UtilHwp.SelectAll()
                hwpView_lmSts_FormFix.UtilHwp.IndentNegative()
                hwpView_lmSts_FormFix.UtilHwp.ParaShape_Indentation(-35)

                ' Puts the caret back at the top so the view opens at the start of the document.
                hwpView_lmSts_FormFix.UtilHwp.MoveFileTop()
            End If
        End If

        ' Both views become read-only only after all writing is done, because the inserts above
        ' need the document to be editable.
        hwpView_relLaw_FormFix.UtilHwp.setEditMode(UtilHwpCtrl.OpenModeType.READONLY)
        hwpView_lmSts_FormFix.UtilHwp.setEditMode(UtilHwpCtrl.OpenModeType.READONLY)

    End Sub

#End Region

    ''' <summary>
    ''' Writes one entry title as its own paragraph between two line breaks, and leaves the caret on
    ''' the empty paragraph after it for updateContents.
    ''' </summary>
    Public Sub updateTitle(ByVal title As String)

        hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)

        hwpView_lmSts_FormFix.UtilHwp.InsertText("⊙ " & title)

        ' Indent 위치 조정
        '----------------------------------------------
        hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)
        ' Goes back from the new empty paragraph to the title paragraph so that the grey 8-point
        ' format applies to the title alone.
        hwpView_lmSts_FormFix.UtilHwp.MovePrevPara()

        hwpView_lmSts_FormFix.UtilHwp.MoveParaBegin()
        hwpView_lmSts_FormFix.UtilHwp.SelectPara()
        hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(8, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, False, False, False, "")
        hwpView_lmSts_FormFix.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT, "")
        hwpView_lmSts_FormFix.UtilHwp.setFontColor(RGB(100, 100, 100), "", False)

        Dim strTmp As String
        strTmp = title
        ' " - 2" marks where the reason text ends and date text starting with "2" begins. IndexOf
        ' > 0 needs the reason part to be non-empty; for example, "기타 - 2..." gives strTmp "기타",
        ' and the match of that text found from the paragraph start is set to black 9-point.
        If strTmp.IndexOf(" - 2") > 0 Then
            ' 정비사유를 입력한 경우에는 "입력날자 - " 부분까지만 비교해서 변환 되었는지 체크하여 서식을 입혀준다.
            hwpView_lmSts_FormFix.UtilHwp.MoveParaBegin()
            strTmp = strTmp.Substring(0, strTmp.IndexOf(" - 2")).Trim
            If hwpView_lmSts_FormFix.UtilHwp.findText(strTmp, _
                                                      UtilHwpCtrl.SEARCH_DIRECTION.DOWN, _
                                                      UtilHwpCtrl.SEARCH_SCOPE.All, _
                                                      "") Then
                ' 그외에는 입력날자와 동일문구일 경우를 확인하여 서식을 입혀준다.
                hwpView_lmSts_FormFix.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(9, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, False, False, False, "")
            End If
        End If

        ' Moves on to the empty paragraph made by the second line break, where the next insert
        ' continues.
        hwpView_lmSts_FormFix.UtilHwp.MoveNextPara()
    End Sub

    Public Sub updateContents(ByVal title As String, ByVal contents As String)
        ' Nothing or whitespace-only contents write nothing and leave the caret where it was.
        If Not contents Is Nothing AndAlso contents.Trim.Length > 0 Then
            Dim oldParaNum As Integer
            Dim oldPos As Integer
            contents = UtilString.NTrim(contents, False)

            ' The position is saved before the heading is written, so the search below finds this
            ' heading and not an earlier one with the same word.
            hwpView_lmSts_FormFix.UtilHwp.GetPos(oldParaNum, oldPos, 0)
            hwpView_lmSts_FormFix.UtilHwp.InsertText("ㆍ " & title & ":")
            hwpView_lmSts_FormFix.UtilHwp.SelectPara()
            hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(8, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, False, False, False, "")
            hwpView_lmSts_FormFix.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT, "")
            hwpView_lmSts_FormFix.UtilHwp.MoveParaEnd()

            hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)
            ' The body goes in its own paragraph after the heading line and is formatted on its
            ' own.
            hwpView_lmSts_FormFix.UtilHwp.InsertText(contents)
            hwpView_lmSts_FormFix.UtilHwp.SelectPara()
            hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(8, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, False, False, False, "")
            hwpView_lmSts_FormFix.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.LEFT, "")
            hwpView_lmSts_FormFix.UtilHwp.MoveParaEnd()

            ' Returns to the saved position, then finds the title text and applies the font again
            ' with the fifth flag set, which differs from the rest of the paragraph.
            hwpView_lmSts_FormFix.UtilHwp.SetPos(oldParaNum, oldPos, 0)
            If hwpView_lmSts_FormFix.UtilHwp.findText(title, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.All, "") Then
                hwpView_lmSts_FormFix.UtilHwp.hwpCtrlSetFont(8, LawEditor.FrameWork.Com.ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 1, _
                                                             False, True, False, "")
            End If
            ' Moves to the end of the file so the next section is added after this one, wherever
            ' the search left the caret.
            hwpView_lmSts_FormFix.UtilHwp.MoveFileEnd(False)

            ' 2012.11.01 작은 내용일 경우 관련자료가 다음 페이지와 같이 표시될 경우의 문제 해결
            hwpView_lmSts_FormFix.UtilHwp.InsertText(vbCrLf)
        End If
    End Sub
    ''' <summary>
    ''' 다시보지않음 체크시 이벤트
    ''' </summary>
    Private Sub cb_doNotShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_doNotShow.CheckedChanged
        ' The file keeps its other lines as they are and rebuilds the single "LmSts:" line of
        ' comma-separated ID=yyyyMMdd entries, dropping this law's old entry and adding today's
        ' date. This runs on every CheckedChanged, checking or unchecking.
        Dim limitDate As String = ""
        Dim newLines As String = ""
        Dim filePath As String = String.Format("{0}\DontShowHistory.dat", UtilFolder.GetUserFolder())
        If System.IO.File.Exists(filePath) Then
            Dim lines As String = ""
            Com.UtilFile.ReadFile(filePath, lines)

            ' Splitting on CR and LF one by one with RemoveEmptyEntries means CRLF endings leave
            ' no blank items.
            Dim strs As String() = lines.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To strs.Length - 1
                Dim line As String = strs(i)
                If line.Trim.IndexOf("LmSts:") = 0 Then
                    line = line.Substring(line.IndexOf("LmSts:") + "LmSts:".Length).Trim
                    For Each lsLimitDate As String In line.Split(","c)
                        ' Because the match is "ID=" at position 0, law ID "1" does not match an
                        ' entry "12=...". Example: "LmSts:,A=d1,B=d2" with law ID B keeps ",A=d1"
                        ' and drops "B=d2".
                        If lsLimitDate.IndexOf(String.Concat(gv_ls_id, "=")) = 0 Then
                        Else
                            If lsLimitDate.Trim.Length > 0 Then
                                limitDate = limitDate & "," & lsLimitDate
                            End If
                        End If
                    Next
                Else
                    If line.Trim.Length > 0 Then
                        newLines = newLines & line & vbCrLf
                    End If
                End If
            Next
        End If
        ' Continuing the example, the new line is "LmSts:,A=d1,B=" plus today. With no existing
        ' file the result is "LmSts:,B=" plus today.
        newLines = newLines & "LmSts:" & limitDate & "," & gv_ls_id & "=" & Today.ToString("yyyyMMdd")
        Com.UtilFile.WriteFile(filePath, newLines)
        Me.Close()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub cmb_relLawDeptList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_relLawDeptList.SelectedIndexChanged
        ' 콤보박스 아이템이 null 체크
        '------------------------------------------------------------------------------------------------------
        If cmb_relLawDeptList.SelectedItem Is Nothing OrElse _
            cmb_relLawDeptList.SelectedItem.ID Is Nothing OrElse _
            cmb_relLawDeptList.SelectedItem.ID.ToString.Trim.Length = 0 Then
            ' Leaves the view as it is when no usable department is selected.
            Return
        End If

        ' Guards against the view being Nothing.
        If hwpView_relLaw_FormFix Is Nothing Then
            Return
        End If
        ' The view is cleared before the download, so it is left empty if the open below fails.
        hwpView_relLaw_FormFix.UtilHwp.Clear()

        ' 연관법령 서버로부터 조회
        '------------------------------------------------------------------------------------------------------
        Dim filePath As String = "style/relindex/" & cmb_relLawDeptList.SelectedItem.ID.ToString & ".hwp"
        Dim fileNm As String = "default_temp_file.hwp"
        Dim targetpath As String = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(filePath, fileNm, Nothing)
        hwpView_relLaw_FormFix.UtilHwp.Open(targetpath, UtilHwpCtrl.OpenModeType.READONLY, False)
        hwpView_relLaw_FormFix.UtilHwp.MoveFileTop()

    End Sub

    ''' <summary>
    ''' 파일저장
    ''' </summary>
    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        ' Tab index 0 saves the related-law view and any other index saves the review view. The
        ' suggested name is the law name plus the document kind and today's yyyyMMdd, with an
        ' .hwpx extension.
        Dim nowDate As String = Date.Today.ToString("yyyyMMdd")

        If tab_selectRelLaw.SelectedTabPageIndex = 0 Then
            SaveFileDialog1.Title = "연관법령 파일저장"
            SaveFileDialog1.FileName = "「" & gv_ls_nm & "」" & "연관법령" & "_" & nowDate & ".hwpx"
            SaveFileDialog1.Filter = UtilUI.FilterString(UtilUI.FilterType.HwpX)

            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
                ' Summary info is set before SaveAs so the saved file records the document kind
                ' and law name.
                hwpView_relLaw_FormFix.UtilHwp.SetSummaryInfo("연관법령", gv_ls_nm, LawEditorProgramInfo.LawUserInfo)
                hwpView_relLaw_FormFix.UtilHwp.SaveAs(SaveFileDialog1.FileName)
            End If
        Else
            SaveFileDialog1.Title = "정비의견 파일저장"
            SaveFileDialog1.FileName = "「" & gv_ls_nm & "」" & "정비의견" & "_" & nowDate & ".hwpx"
            SaveFileDialog1.Filter = UtilUI.FilterString(UtilUI.FilterType.HwpX)

            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
                ' Same order as above: summary info first, then SaveAs.
                hwpView_lmSts_FormFix.UtilHwp.SetSummaryInfo("정비의견", gv_ls_nm, LawEditorProgramInfo.LawUserInfo)
                hwpView_lmSts_FormFix.UtilHwp.SaveAs(SaveFileDialog1.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 문서인쇄
    ''' </summary>
    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        ' Printing follows the same tab rule as saving.
        If tab_selectRelLaw.SelectedTabPageIndex = 0 Then
            hwpView_relLaw_FormFix.UtilHwp.print()
        Else
            hwpView_lmSts_FormFix.UtilHwp.print()
        End If
    End Sub

End Class
