' Lets the user pick a department and then a law document stored on the server under
' style/relindex, and shows that document read-only in an embedded HWP viewer, with an option to
' save a copy to the PC. The constructor picks a starting department from the current workspace
' law or the user's own organisation. setComboList then fills the department combo and, when a
' department matches, calls updateOrgLawList to fill the law combo. Picking a law downloads that
' file, opens it, and deletes the temporary copy. lawFileNames must stay in step with the law
' combo, which has a placeholder at index 0.
Imports Newtonsoft.Json
Imports LawEditor.FrameWork.Com.UtilExcel
Imports LawEditor.FrameWork.Com
Imports System.IO
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl

Public Class frmRelTaIndexPop

    ''' <summary>
    ''' Main form whose workspace data supplies the current law's department, ID and name, which are
    ''' used to preselect combo entries.
    ''' </summary>
    Private frmMain As frmMain

    ' Server file names of the listed laws, in combo order after the placeholder.
    Private lawFileNames As New List(Of String)

    Public Sub New(ByVal frmMain As frmMain)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        Me.frmMain = frmMain

        hwpView_FormFix.UtilHwp.calViewOptionParaMark()

        ' setFileName stays empty unless the workspace law supplies a department, and that is what
        ' gates the server fallback below.
        Dim setOrg As String = ""
        Dim setFileName As String = ""

        ' The workspace law's department takes priority over the logged-in user's own
        ' organisation, and only this branch sets the law ID.
        If Not frmMain.workspaceDataList Is Nothing AndAlso Not frmMain.workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso Not frmMain.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM Is Nothing AndAlso _
            frmMain.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM.Trim.Length > 0 Then

            setOrg = frmMain.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM.Trim
            setFileName = frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID

        ElseIf Not LawEditorProgramInfo.LawUserInfo Is Nothing AndAlso Not LawEditorProgramInfo.LawUserInfo.SelfOrgName Is Nothing AndAlso LawEditorProgramInfo.LawUserInfo.SelfOrgName.Trim.Length > 0 Then
            setOrg = LawEditorProgramInfo.LawUserInfo.SelfOrgName.Trim
        End If

        ' 부처 콤보박스 세팅.
        If setComboList(setOrg) = False AndAlso setFileName.Trim().Length > 0 Then

            ' Runs only when no directory matched and a law ID is known: asks the server for that
            ' law's department (DEPT_DESC) and retries the combo fill with it.
            Dim webHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_FILE_LINK_LAW_INFO_EXCEL, HttpWebHelper.HttpWebServerType.LAW_EDITOR)
            webHelper.WebParameter.Add("LS_ID", setFileName)
            Dim webHelperDt As DataTable = webHelper.HttpWebRequest()

            ' CPT_OFI_NM, FILE_NAME
            If Not webHelperDt Is Nothing AndAlso webHelperDt.Rows.Count > 0 Then
                Dim CPT_OFI_NM As String = webHelperDt.Rows(0)("DEPT_DESC").Trim()
                Dim FILE_NAME As String = webHelperDt.Rows(0)("FILE_NAME").Trim()

                setComboList(CPT_OFI_NM)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the department combo from the directories under style/relindex, selects the one
    ''' named cpt_ofi_nm, and returns True only if one was selected. Example: rows dir A, file x,
    ''' dir B with cpt_ofi_nm "B": countDir is 2 at B, so findIndex is 2, which is B's combo index
    ''' once the placeholder sits at 0.
    ''' </summary>
    Public Function setComboList(ByVal cpt_ofi_nm As String) As Boolean


        Dim findIndex As Integer = 0


        '콤보박스에 부처 목록 세팅.
        Dim webHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_FILE_LIST, HttpWebHelper.HttpWebServerType.LAW_EDITOR)
        webHelper.WebParameter.Add("FILE_PATH", LawEditor.FrameWork.Com.UtilString.encodeBase("style/relindex"))
        Dim dt As DataTable = webHelper.HttpWebRequest()

        '콤보박스에 부처 목록 세팅.
        cb_orgDesc.Properties.Items.Clear()

        ' Counts only directories, so each count equals that directory's combo index after the
        ' placeholder is inserted.
        Dim countDir As Integer = 0
        If Not dt Is Nothing Then
            Dim dr As DataRow
            Dim i As Integer

            For i = 0 To dt.Rows.Count - 1
                dr = dt.Rows(i)

                If dr("IS_DIR") = "Y" Then
                    countDir = countDir + 1

                    ' There is no Exit For here, so a later directory with the same trimmed name
                    ' replaces an earlier match.
                    If cpt_ofi_nm.Trim().Equals(dr("FILE_NAME").Trim()) Then
                        findIndex = countDir
                    End If

                    cb_orgDesc.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(dr("FILE_NAME"), dr("FILE_NAME"), Nothing))

                End If

            Next
        End If

        cb_orgDesc.Properties.Items.Insert(0, New LawEditor.FrameWork.Com.ComboBoxData("", "  ========= 부처를 선택하세요 =========   ", Nothing))
        ' Index 0 is the placeholder, which updateOrgLawList ignores, so the law list is not
        ' touched here.
        cb_orgDesc.SelectedIndex = 0

        ' Second attempt: if the given name matched nothing, look up the department recorded for
        ' the workspace law ID and search the same directory rows again, stopping at the first
        ' match.
        If findIndex <= 0 AndAlso Not Me.frmMain.workspaceDataList Is Nothing AndAlso Not Me.frmMain.workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID Is Nothing AndAlso _
            Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID.Trim.Length > 0 Then

            Dim webHelper2 As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_FILE_LINK_LAW_INFO, HttpWebHelper.HttpWebServerType.LAW_EDITOR)
            webHelper2.WebParameter.Add("LS_ID", Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawLSID)
            Dim dt2 As DataTable = webHelper2.HttpWebRequest()

            If Not dt2 Is Nothing AndAlso dt2.Rows.Count > 0 Then

                cpt_ofi_nm = dt2.Rows(0)("CPT_OFI_NM")

                Dim countDir2 As Integer = 0
                If Not dt Is Nothing Then
                    Dim dr As DataRow
                    Dim i As Integer

                    For i = 0 To dt.Rows.Count - 1
                        dr = dt.Rows(i)

                        If dr("IS_DIR") = "Y" Then
                            countDir2 = countDir2 + 1
                            If cpt_ofi_nm.Trim().Equals(dr("FILE_NAME").Trim()) Then
                                findIndex = countDir2
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' Setting SelectedIndex also fires cb_orgDesc_SelectedIndexChanged, which fills the law
        ' list with no name. The explicit call after it refills the list and preselects the
        ' workspace law by name.
        If findIndex > 0 Then
            cb_orgDesc.SelectedIndex = findIndex
            Dim law_file_name As String = Nothing
            If Not Me.frmMain.workspaceDataList Is Nothing AndAlso Not Me.frmMain.workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso Not Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName.Trim().Length > 0 _
        Then
                law_file_name = Me.frmMain.workspaceDataList.LawViewMainLawDataList.LawName
            End If
            updateOrgLawList(law_file_name)
        End If

        Return findIndex > 0
    End Function


    ''' <summary>
    ''' Handles FormClosing despite its name. It reads the clipboard text and writes it back before
    ''' the viewer is disposed, so copied text stays available afterwards. Only text is carried
    ''' over. Exceptions are swallowed, and the viewer is disposed either way.
    ''' </summary>
    Private Sub frmHwpViewPop_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing

        ' hwpView_I.Dispose 전에 클립보드 내용을 저장한다.
        Try
            ' 클립보드 콘텐츠 저장.
            If Not hwpView_FormFix Is Nothing Then

                Dim clipText2 As String = System.Windows.Forms.Clipboard.GetText()
                If clipText2 Is Nothing OrElse clipText2.Length = 0 Then
                    ' 클립보드에 아무것도 없으면 아무것도 안함.
                Else


                    ' 클립보드 비우기.
                    System.Windows.Forms.Clipboard.Clear()
                    System.Windows.Forms.Clipboard.SetText(clipText2)

                End If

            End If
        Catch ex As Exception

        Finally
            hwpView_FormFix.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the law combo and lawFileNames together from the .hwp/.hwpx files in the selected
    ''' department directory, and shows names without the extension. Example: files A.hwpx and B.hwp
    ''' with in_law_name "B" give lawFileNames [A.hwpx, B.hwp], combo [placeholder, A, B], selected
    ''' index 2. When the placeholder is selected, both lists are left as they were.
    ''' </summary>
    Public Sub updateOrgLawList(Optional ByVal in_law_name As String = Nothing)

        If cb_orgDesc.SelectedIndex = 0 Then

        Else
            cb_lawName.Properties.Items.Clear()
            lawFileNames.Clear()
            Dim webHelper2 As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_FILE_LIST, HttpWebHelper.HttpWebServerType.LAW_EDITOR)
            webHelper2.WebParameter.Add("FILE_PATH", LawEditor.FrameWork.Com.UtilString.encodeBase("style/relindex/" & cb_orgDesc.SelectedItem.ToString()))
            Dim dt2 As DataTable = webHelper2.HttpWebRequest()

            If Not dt2 Is Nothing Then

                Dim dr As DataRow
                Dim i As Integer
                Dim findIndex As Integer = 0
                Dim countFile As Integer = 0
                Dim file_nm As String

                For i = 0 To dt2.Rows.Count - 1
                    dr = dt2.Rows(i)
                    file_nm = dr("FILE_NAME")

                    If dr("IS_DIR") <> "Y" AndAlso (file_nm.EndsWith(".hwp") Or file_nm.EndsWith(".hwpx")) Then

                        lawFileNames.Add(file_nm)
                        ' ".hwpx" is removed before ".hwp"; in the other order, "A.hwpx" would
                        ' become "Ax".
                        file_nm = file_nm.Replace(".hwpx", "").Replace(".hwp", "").Trim()
                        Me.cb_lawName.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(file_nm, file_nm, Nothing))

                        countFile = countFile + 1
                        If Not in_law_name Is Nothing AndAlso in_law_name.Trim().Length > 0 AndAlso in_law_name.Trim() = file_nm.Trim() Then
                            findIndex = countFile
                        End If
                    End If
                Next

                ' The placeholder is inserted after filling, so countFile matches each file's
                ' combo index and lawFileNames(index - 1) maps back to the server name.
                cb_lawName.Properties.Items.Insert(0, New LawEditor.FrameWork.Com.ComboBoxData("", "   ========= 법령을 선택하세요 (총 " & countFile & "건) =========   ", Nothing))


                If findIndex <= 0 Then
                    findIndex = 0
                End If

                ' This raises cb_lawName_SelectedIndexChanged, so a preselected law is downloaded
                ' and shown at once, while index 0 loads nothing.
                cb_lawName.SelectedIndex = findIndex
            End If
        End If
    End Sub

    Private Sub cb_orgDesc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_orgDesc.SelectedIndexChanged
        ' 부처 콤보박스 변경 이벤트.

        updateOrgLawList()
    End Sub

    Private Sub btn_saveHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveHwp.Click
        saveFD.Title = "연관법령파일 PC저장"
        saveFD.Filter = LawEditor.FrameWork.Com.UtilUI.FilterString(LawEditor.FrameWork.Com.UtilUI.FilterType.HWP)
        ' The suggested name always ends in .hwpx, even when the server file was .hwp.
        saveFD.FileName = cb_lawName.SelectedItem.ToString() & ".hwpx"

        If saveFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            hwpView_FormFix.UtilHwp.InsertText(hwpView_FormFix.Text)
            hwpView_FormFix.UtilHwp.SaveAs(saveFD.FileName)
        End If

    End Sub

    Private Sub cb_lawName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_lawName.SelectedIndexChanged

        If cb_lawName.SelectedIndex = 0 Then

        Else
            Try

                hwpView_FormFix.UtilHwp.Clear()

                ' The -1 undoes the placeholder offset. lawFileNames still holds the real
                ' extension that the combo text dropped.
                Dim serverFileLink As String = "style/relindex/" & cb_orgDesc.SelectedItem.ToString() & "/" & lawFileNames(cb_lawName.SelectedIndex - 1)
                ' Every download of the same file type goes to one local name, so each selection
                ' overwrites the last.
                Dim localFileLink As String = "default_temp_file" & System.IO.Path.GetExtension(serverFileLink)

                ' Downloads into the local name built above and returns its path. If the download
                ' or the open fails, the exception is logged and the viewer stays cleared.
                Dim saveFilePath As String = LawEditor.FrameWork.Com.UtilHttpWeb.HttpLEFileDownLoadToLocalFile(serverFileLink, localFileLink, Nothing)
                hwpView_FormFix.UtilHwp.Open(saveFilePath, OpenModeType.READONLY, False)
                hwpView_FormFix.UtilHwp.MoveFileTop()

                If File.Exists(saveFilePath) Then
                    File.Delete(saveFilePath)
                End If

            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which runs the clipboard-preserving handler above.
    ''' </summary>
    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        Me.Close()
    End Sub
End Class
