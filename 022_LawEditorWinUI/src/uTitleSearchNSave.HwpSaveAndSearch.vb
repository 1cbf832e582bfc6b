' Saves the law documents chosen in the law list as HWPX files and drives the search panel above
' that list. HwpSave takes either the focused grid row or every checked row and hands each one to
' LawWriteFile. LawWriteFile builds one document from a template: the body, the addenda (부칙), and
' the tables and forms (별표/서식) fetched from the server. It then saves the document under
' m_file_path, and HwpSave opens the first saved file. The search handlers reset the paging
' counters, call setListData and show the result count, while updateOrgList refills the
' organisation combo according to the selected law type. Progress and status text go through
' LoadingHelper, whose window HwpSave closes on every path.
Imports LawEditor.FrameWork.Com

Partial Public Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl

    '최종데이터의 크기

#Region "법령문서 저장하기 관련"
    Private Sub HwpSave()
        Dim anc_no2 As String = ""
        ' The checkbox states are read once here, so every document in a multi-row save uses the
        ' same section choices even if the boxes change during the run.
        Dim incBody = Me.chb_incBody.Checked
        Dim incAD = Me.chb_incAD.Checked
        Dim incAT = Me.chb_incAT.Checked
        Dim incFM = Me.chb_incFM.Checked

        ' The second progress bar is reset to a 0–100 range before the loading window opens;
        ' LawWriteFile later re-initialises it for each document's table and form list.
        LoadingHelper.ProgressBarInitSecond(0, 100, 1)

        Try
            ' Nothing is written when savePathCreate returns False; only LoadingClose at the end
            ' runs.
            If savePathCreate() Then
                LoadingHelper.NowLoading("법령파일 저장", "법령파일을 저장하고 있습니다.", True, True)

                LoadingHelper.ProgressBarPerformStepAddFirst(2)

                Dim gIdx As Integer = 10

                If incAD Then gIdx += 10
                If incAT Then gIdx += 10
                If incFM Then gIdx += 10

                LoadingHelper.ProgressBarPerformStepAddFirst(3)
                ' With no checked rows, the focused row is saved as document 1 of 1. Otherwise
                ' each checked row is saved with its 1-based position and the checked count, which
                ' LawWriteFile uses to find its share of the progress bar.
                If m_grid_chkm.SelectedCount = 0 Then

                    Dim a_file_path As String = gv_lawList.GetFocusedRowCellValue("filePath")
                    Dim a_lsid As String = gv_lawList.GetFocusedRowCellValue("lsId")
                    Dim a_lsiseq As String = gv_lawList.GetFocusedRowCellValue("lsiSeq")
                    Dim a_LawTitle As String = gv_lawList.GetFocusedRowCellValue("lawTitle")
                    Dim a_efyd As String = gv_lawList.GetFocusedRowCellValue("EF_YD")
                    Dim a_ANC_INFO As String = gv_lawList.GetFocusedRowCellValue("ANC_INFO")
                    ' Column 13 is read by index and passed on as LawWriteFile's anc_no argument,
                    ' which reaches LawWriteAD.
                    Dim a_titlims As String = gv_lawList.GetFocusedRowCellValue(13)
                    Dim a_saveFileName As String = GetSaveFileName(gv_lawList.GetFocusedRow)
                    LawWriteFile(1, 1, a_file_path, a_lsid, a_lsiseq, a_LawTitle, a_efyd, a_titlims, incBody, incAD, incAT, incFM, a_saveFileName, a_ANC_INFO)
                    ' anc_no2 holds the file name opened after saving; an empty value means
                    ' nothing is opened.
                    anc_no2 = a_saveFileName
                Else
                    For rowIndex As Integer = 0 To m_grid_chkm.selection.Count - 1
                        Dim row As DataRowView = m_grid_chkm.selection.Item(rowIndex)
                        Dim l_file_path As String = row.Item("filePath")
                        Dim l_lsid As String = row.Item("lsId")
                        Dim l_lsiseq As String = row.Item("lsiSeq")
                        Dim l_LawTitle As String = row.Item("lawTitle")
                        Dim l_efyd As String = row.Item("EF_YD")
                        Dim l_ANC_INFO As String = row.Item("ANC_INFO")
                        Dim l_titlims As String = row.Item(13)
                        Dim l_savefilename As String = GetSaveFileName(row)
                        LawWriteFile(rowIndex + 1, m_grid_chkm.SelectedCount, l_file_path, l_lsid, l_lsiseq, l_LawTitle, l_efyd, l_titlims, incBody, incAD, incAT, incFM, l_savefilename, l_ANC_INFO)

                        ' Only the first checked row's file name is kept, so after a batch save
                        ' just that one file is opened.
                        If anc_no2.Length = 0 Then
                            anc_no2 = l_savefilename
                        End If
                    Next
                End If

                '파일 저장
                If anc_no2.Length > 0 Then
                    '저장 완료 후 파일 열기
                    System.Diagnostics.Process.Start(m_file_path & "\" & anc_no2 & ".hwpx")
                End If
            End If
        Catch threadExp As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' A failure in any row, including the wrapped message thrown by LawWriteFile, ends the
            ' loop, so later checked rows are not saved and nothing is opened.
            UtilLog.DateLog(ex)
        End Try
        ' Reached after success, after a caught error and after a False savePathCreate, so the
        ' loading window never stays open.
        LoadingHelper.LoadingClose()
    End Sub

    ''' <summary>
    ''' 각 건별 문서 저장 작업
    ''' </summary>
    ''' <param name="gIdx"></param>
    ''' <param name="gCount"></param>
    ''' <remarks></remarks>
    Private Sub LawWriteFile(ByVal gIdx As Integer, _
                                     ByVal gCount As Integer, _
                                     ByVal FILE_PATH As String, _
                                     ByVal LS_ID As String, _
                                     ByVal LSI_SEQ As String, _
                                     ByVal LawName As String, _
                                     ByVal EF_YD As String, _
                                     ByVal anc_no As String, _
                                     ByVal isIncBody As Boolean, _
                                     ByVal isIncAD As Boolean, _
                                     ByVal isIncAT As Boolean, _
                                     ByVal isIncFM As Boolean, _
                                     ByVal SaveFileName As String, _
                                     ByVal anc_info As String)


        ' AllAxis holds the whole output document, while ATFMAxis collects tables and forms in
        ' batches that are later merged into AllAxis.
        Dim AllAxis As New FrameWork.HwpControl.LEHwpEdit

        ' WebRequestStep counts the progress units this document needs: 1 base unit, plus 1 each
        ' for body and addenda, plus 1 when the server returns any table or form rows.
        Dim WebRequestStep As Integer = 0

        ' Start percentage of this document inside the 10–95 band; e.g. gIdx 2 of gCount 4 gives
        ' (1*85)/4+10 = 31.25.
        Dim printIDX As Double = ((gIdx - 1) * 85) / gCount + 10

        Dim stepByAData As Double = 0

        Dim BYL_DATATABLE As DataTable = Nothing

        Dim ATFMAxis As New FrameWork.HwpControl.LEHwpEdit '별표, 서식 처리를 위한 컨트롤

        WebRequestStep += 1 '일단 컨트롤을 한개 초기화한다.

        If isIncBody Then WebRequestStep += 1
        If isIncAD Then WebRequestStep += 1

        Try
            '별표, 서식 목록을 국가법령정보센터에서 가져온다.
            If (isIncAT Or isIncFM) Then '별표, 서식 가져오는 경우 
                ' This request runs inside the Try, so a failure here reaches the caller as the
                ' "failed to fetch" message.
                Dim lawIdKeyCollect As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawAtFmList, HttpWebHelper.HttpWebServerType.SERVER_JOINKOR)
                lawIdKeyCollect.WebParameter.Add("LS_ID", LS_ID)
                lawIdKeyCollect.WebParameter.Add("LSI_SEQ", LSI_SEQ)
                lawIdKeyCollect.WebParameter.Add("EF_YD", EF_YD)
                BYL_DATATABLE = lawIdKeyCollect.HttpWebRequest()

                ' The table and form unit is counted only when the server returned at least one
                ' row, so an empty list does not shrink each step.
                If BYL_DATATABLE IsNot Nothing AndAlso BYL_DATATABLE.Rows.Count > 0 Then WebRequestStep += 1 '별표, 서식 있으면, step증가
            End If

            ' Each document starts from the same template file in the document folder, opened in
            ' shadow HWPX mode.
            AllAxis.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), FrameWork.Resource.RFiles.COM_TMPT_02), FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.FHWPX_SHADOW, False)

            ' 85 percent is split over every step of every document; e.g. gCount 4 and
            ' WebRequestStep 3 give 85/12 ≈ 7.08 per step. WebRequestStep is at least 1, and
            ' callers pass a gCount of at least 1.
            stepByAData = 85 / (gCount * WebRequestStep)

            If isIncBody Then
                LoadingHelper.LoadingMessageFirst(String.Format("{0}/{1} 「{2}」 {3} 저장하고 있습니다.", gIdx, gCount, LawName, "법령 본문을"))
                ' The body writer gets this document's start percentage and the end of its first
                ' step as its progress range.
                LawWriteBODY(AllAxis, LawName, LS_ID, LSI_SEQ, EF_YD, FILE_PATH, anc_info, OutDocumentType.MergeCompare, printIDX, printIDX + stepByAData)
                LoadingHelper.ProgressBarPerformStepAddFirst(stepByAData)
                ' After trimming, the cursor goes to the end and two empty paragraphs are added,
                ' so whatever follows is separated from the body.
                AllAxis.UtilHwp.NTrim(True, True)

                '제목위치로 이동한다.
                AllAxis.UtilHwp.MoveFileEnd(False)
                AllAxis.UtilHwp.InsertEnter(True)
                AllAxis.UtilHwp.InsertEnter(True)

                ' When addenda were not requested, LawWriteAD is still called here with its flag
                ' False, right after the body, and the paper width is set to "210" afterwards.
                If isIncAD = False Then
                    LoadingHelper.LoadingMessageFirst(String.Format("{0}/{1} 「{2}」 {3} 저장하고 있습니다.", gIdx, gCount, LawName, "부칙을"))
                    LawWriteAD(AllAxis, isIncAD, LS_ID, LSI_SEQ, anc_no)
                    AllAxis.UtilHwp.SetHwpPaperWidth("210")
                End If

                LoadingHelper.ProgressBarPerformStepAddFirst(stepByAData)
            Else '본문 포함되지 않을 경우

                ' 타이틀 정보 입력
                AllAxis.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Center, "")
                ' Without the body, a title block is typed by hand: the law name, a paragraph
                ' break, then the announcement info.
                AllAxis.UtilHwp.MovePos(2)
                AllAxis.UtilHwp.InsertText(LawName)
                AllAxis.UtilHwp.InsertEnter(True)
                AllAxis.UtilHwp.InsertText(anc_info)
                ' The paragraph holding the announcement info gets style 12, blue text, centring
                ' and a 10-point font.
                AllAxis.UtilHwp.MoveParaBegin()
                AllAxis.UtilHwp.SelectPara()
                AllAxis.UtilHwp.ApplyStyle(12)
                AllAxis.UtilHwp.setFontColor(Microsoft.VisualBasic.RGB(0, 0, 255), "")
                AllAxis.UtilHwp.SetAlignType(FrameWork.HwpControl.UtilHwpCtrl.AlignType.Center, "")
                AllAxis.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2)

                AllAxis.UtilHwp.MoveParaEnd()
                AllAxis.UtilHwp.InsertEnter(True)
                AllAxis.UtilHwp.InsertEnter(True)

                ' The cursor returns to the position used before the name was typed, and that
                ' paragraph gets style 11, black text and a 12-point font.
                AllAxis.UtilHwp.MovePos(2)
                AllAxis.UtilHwp.MoveParaBegin()
                AllAxis.UtilHwp.SelectPara()
                AllAxis.UtilHwp.ApplyStyle(11)
                AllAxis.UtilHwp.setFontColor(Microsoft.VisualBasic.RGB(0, 0, 0), "")
                AllAxis.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2)
                LoadingHelper.ProgressBarPerformStepAddFirst(stepByAData)
            End If

            ' The requested addenda section is added in both branches, after the body or after the
            ' hand-made title block.
            If isIncAD = True Then
                LoadingHelper.LoadingMessageFirst(String.Format("{0}/{1} 「{2}」 {3} 저장하고 있습니다.", gIdx, gCount, LawName, "부칙을"))
                LoadingHelper.ProgressBarPerformStep(0)
                LawWriteAD(AllAxis, isIncAD, LS_ID, LSI_SEQ, anc_no)
                AllAxis.UtilHwp.SetHwpPaperWidth("210")

                LoadingHelper.ProgressBarPerformStepAddFirst(stepByAData)
            End If


            If (isIncAT Or isIncFM) AndAlso Not (BYL_DATATABLE Is Nothing) AndAlso BYL_DATATABLE.Rows.Count > 0 Then
                LoadingHelper.ProgressBarPerformStep(0)
                ' count is the number of rows that will actually be written, using the same rule
                ' as isIncATFM below; it sizes the second progress bar as count + 1 steps.
                Dim count As Integer = 0
                For Each tmpRow As DataRow In BYL_DATATABLE.Rows
                    If (isIncAT And tmpRow.Item("BYL_TABLE_YN").Equals("Y")) Or (isIncFM And Not tmpRow.Item("BYL_TABLE_YN").Equals("Y")) Then
                        count += 1
                    End If
                Next
                LoadingHelper.LoadingMessageFirst(String.Format("{0}/{1} 「{2}」 {3} 저장하고 있습니다.", gIdx, gCount, LawName, "별표 및 서식을"))

                LoadingHelper.ProgressBarInitSecond(0, count + 1, 1)


                Dim FmAtCount As Integer = 0
                For dataIdx As Integer = 0 To BYL_DATATABLE.Rows.Count - 1
                    Dim BYL_ROW As DataRow = BYL_DATATABLE.Rows.Item(dataIdx)
                    Dim BYL_NO As String = BYL_ROW.Item("BYL_NO")
                    ' BYL_NO holds the main number in its first four characters and a branch
                    ' number after them; e.g. "00030002" gives head 3 and rear 2. A BYL_NO shorter
                    ' than four characters makes Substring throw, which surfaces as the wrapped
                    ' message below.
                    Dim head As Integer = UtilString.toInt(BYL_NO.Substring(0, 4))
                    Dim rear As Integer = UtilString.toInt(BYL_NO.Substring(4))

                    Dim bylNoStr As String = ""
                    ' A zero part is dropped: head 3 and rear 2 give "3의2", head 3 and rear 0 give
                    ' "3", and head 0 and rear 2 give "의2".
                    If head > 0 Then
                        bylNoStr = head
                    End If
                    If rear > 0 Then
                        bylNoStr = bylNoStr & "의" & rear
                    End If

                    Dim s_str As String = "별표 " & bylNoStr
                    ' Rows not marked "Y" are forms, labelled like "별지 제3의2호서식" rather than "별표
                    ' 3의2".
                    If Not BYL_ROW.Item("BYL_TABLE_YN").Equals("Y") Then
                        s_str = "별지 제" & bylNoStr.Trim & "호서식"
                    End If

                    s_str = s_str & " - " & BYL_ROW.Item("BYL_NM")

                    Dim isIncATFM As Boolean = (isIncAT And BYL_ROW.Item("BYL_TABLE_YN").Equals("Y")) Or (isIncFM And Not BYL_ROW.Item("BYL_TABLE_YN").Equals("Y"))


                    ' Only rows that will be written advance the second progress bar, matching the
                    ' count used to size it.
                    If isIncATFM Then LoadingHelper.ProgressBarPerformStep(String.Format("{0} 저장하고 있습니다.", s_str))

                    ' Every 50 rows, but not at the first or the last row, the batch collected in
                    ' ATFMAxis is inserted into AllAxis and cleared. Blank pages are removed from
                    ' the batch only from the second flush on (FmAtCount 100, 150, …). FmAtCount
                    ' counts every row, including skipped ones.
                    If FmAtCount <> 0 AndAlso (FmAtCount <> BYL_DATATABLE.Rows.Count - 1) AndAlso FmAtCount Mod 50 = 0 Then
                        If FmAtCount > 50 Then
                            ATFMAxis.UtilHwp.removeBlankPage() 'Insert전에
                        End If
                        AllAxis.UtilHwp.InsertHWPFileData(ATFMAxis.UtilHwp.GetData(False)) '앞에 insert한다
                        ATFMAxis.UtilHwp.Clear()
                    End If

                    FmAtCount += 1

                    '별표
                    If isIncAT And BYL_ROW.Item("BYL_TABLE_YN").Equals("Y") Then LawWriteATFM(ATFMAxis, True, BYL_ROW)

                    '서식
                    If isIncFM And Not BYL_ROW.Item("BYL_TABLE_YN").Equals("Y") Then LawWriteATFM(ATFMAxis, False, BYL_ROW)
                Next

                ' The last partial batch is merged only if ATFMAxis holds some non-blank text.
                If FmAtCount > 0 Then
                    If ATFMAxis.UtilHwp.GetText(False).Trim.Length > 0 Then
                        ATFMAxis.UtilHwp.removeBlankPage() 'Insert전에
                        AllAxis.UtilHwp.InsertHWPFileData(ATFMAxis.UtilHwp.GetData(False)) '뒤에 insert한다
                    End If
                End If

                ' This section's single progress step is added once, after all tables and forms.
                LoadingHelper.ProgressBarPerformStepAddFirst(stepByAData)
            End If

            ' m_file_path and the file name are joined directly, so the separator must already be
            ' part of m_file_path.
            Dim saveFullPath = m_file_path & SaveFileName & ".hwpx"

            ' Summary info is set with the law name in its first two arguments and the current
            ' user info.
            AllAxis.UtilHwp.SetSummaryInfo(LawName, LawName, LawEditorProgramInfo.LawUserInfo)
            AllAxis.UtilHwp.MoveToBegin()
            ' The cursor is moved to the start before saving, so the file is stored with the
            ' cursor at the top. The file is saved as HWPX with the "lock:FALSE" option, then the
            ' editor content is cleared.
            AllAxis.UtilHwp.SaveAs(saveFullPath, "HWPX", "lock:FALSE")
            AllAxis.UtilHwp.Clear()
        Catch threadExp As System.Threading.ThreadAbortException
            ' On a thread abort the loading window is closed here, since HwpSave's own close may
            ' not be reached.
            LoadingHelper.LoadingClose()
        Catch ex As Exception
            ' Any other error is replaced by a message naming the law; the original exception is
            ' not attached as its inner exception.
            Throw New Exception("국가법령정보센터에서 「" & LawName & "」문서를 가져오는데 실패하였습니다.")
        Finally
            ' Both editor controls are disposed on every path, including after the rethrown error.
            AllAxis.Dispose()
            ATFMAxis.Dispose()
        End Try

    End Sub

#End Region


    Private Sub txt_search_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_search.KeyUp
        ' Enter runs validation first; the click handler then checks val_chk again before
        ' searching.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If val_chk() Then bt_search_Click(sender, New EventArgs)
        End If
    End Sub

    Private Sub bt_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_search.Click
        Dim boxDataLawType As ComboBoxData = cb_LawType.SelectedItem
        Dim boxDataLawSubType As ComboBoxData = cb_LawSubType.SelectedItem
        Dim p_search_text As String = txt_search.Text

        lbl_TotalCount.Text = ""
        '최초 조회시 0건을 1건으로 변경
        m_row_cnt = 1
        ' A new search always restarts paging, so a later next-page request continues from page 2.
        m_next_pcnt = 2

        If val_chk() = True AndAlso Not (boxDataLawSubType Is Nothing) AndAlso Not (boxDataLawSubType Is Nothing) Then
            Dim orgCd As String = String.Empty
            If cb_orgcd.SelectedItem IsNot Nothing Then
                ' The organisation code comes from the org combo's id through late binding; with
                ' nothing selected an empty code is sent.
                orgCd = CType(cb_orgcd.SelectedItem, Object).id
            End If
            Dim currentOrgCode As String = boxDataLawSubType.Text
            ' A subtype with an empty ID sends an empty code instead of its Text.
            If boxDataLawSubType.ID = "" Then
                currentOrgCode = "" '소속기관코드 초기화
            End If
            setListData(p_search_text, currentOrgCode, boxDataLawSubType.ID, orgCd)
        End If

        ' The count label stays empty when no result table exists; otherwise it shows the row
        ' count.
        If m_data_table Is Nothing OrElse m_data_table.Rows Is Nothing Then
        Else
            lbl_TotalCount.Text = " * 검색결과 : " & m_data_table.Rows.Count & "개 법령"
        End If

    End Sub

    ''' <summary>
    ''' 그리드 라인 색상변환
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridView2_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_lawList.RowStyle
        ' Rows whose EF_YD_DESC date lies after today are drawn red; values that do not convert to
        ' a date are skipped by the empty catch. Negative row handles are not data rows and are
        ' left alone.
        Dim currentDate As Date = Date.Today
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = sender
        If e.RowHandle >= 0 Then
            Try
                Dim efdate As Date = gv.GetRowCellValue(e.RowHandle, gv.Columns("EF_YD_DESC")).ToString
                If Date.Compare(efdate, currentDate) > 0 Then
                    e.Appearance.ForeColor = Color.Red
                End If
            Catch ex As Exception
                'String Value To Date Exception
            End Try

        End If
    End Sub

    Private m_helpSearchToolTip As Windows.Forms.ToolTip

    ''' <summary>
    ''' 검색어 입력 ToolTip
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_helpSearch_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_helpSearch.MouseHover
        ' The tooltip is created once on first hover and reused, so later hovers only reset its
        ' text.
        If m_helpSearchToolTip Is Nothing Then m_helpSearchToolTip = New Windows.Forms.ToolTip
        Dim tp As Windows.Forms.ToolTip = m_helpSearchToolTip
        tp.SetToolTip(btn_helpSearch, "검색어 입력 - OR는 '+'로, AND는 '*' 기호로 입력하세요")
    End Sub
    ''' <summary>
    ''' 검색어 입력 ToolTip
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_helpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_helpSearch.Click
        MessageBox.Show("                【 2개 이상의 법령명을 검색하는 방법 】" & vbCrLf & _
                        "◆ OR 검색은 더하기( + )를,  AND 검색은 곱하기( * )를 사용하여" & vbCrLf & _
                        "    검색할 수 있습니다. ", "법령검색")
    End Sub
    ''' <summary>
    ''' 검색어 입력시 미입력 메세지 노출
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_search.EditValueChanged
        Dim txtEdit As DevExpress.XtraEditors.TextEdit = sender
        ' An empty or Nothing value switches the box to an italic default font; any text restores
        ' the normal appearance.
        If txtEdit.EditValue Is Nothing Or txtEdit.EditValue = "" Then
            txtEdit.Properties.Appearance.Font = New Font(DevExpress.Utils.AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            txtEdit.Properties.Appearance.Reset()
        End If
    End Sub
    ''' <summary>
    ''' 법종구분 변경
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cb_LawSubType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawSubType.SelectedIndexChanged
        ' Passing True means law types 0 and 1 leave the org list unchanged when only the subtype
        ' changes.
        updateOrgList(True)
    End Sub

    ''' <summary>
    ''' Rebuilds cb_orgcd from a server list chosen by cb_LawType's index, with the first entry
    ''' selected.
    ''' </summary>
    Public Sub updateOrgList(Optional ByVal skipGetLsiOrg As Boolean = False)

        ' With the skip flag set, law types 0 and 1 return before the combo is cleared.
        If (cb_LawType.SelectedIndex = "0" Or cb_LawType.SelectedIndex = "1") And skipGetLsiOrg Then
            Exit Sub
        End If

        Dim dataOrgSeq As List(Of FrameWork.Com.ComboBoxData) = New List(Of ComboBoxData)
        Dim orgSeq As String = cb_LawSubType.SelectedIndex

        dataOrgSeq.Clear()
        cb_orgcd.Properties.Items.Clear()

        Try
            cb_orgcd.Properties.Items.Clear()

            Dim orgCode As String = ""
            Dim orgName As String = ""
            If cb_LawSubType.SelectedItem IsNot Nothing Then
                orgCode = CType(cb_LawSubType.SelectedItem, Object).ID
                orgName = CType(cb_LawSubType.SelectedItem, Object).Text
            End If

            Dim cboDatas As New List(Of ComboBoxData)()

            Dim httpHelper As HttpWebHelper = Nothing

            ' Types 0 and 1 use the same request and start the list with a "- 소속기관 -" entry; type
            ' 2 uses the org list request and starts with the current subtype.
            If cb_LawType.SelectedIndex = "0" Then '국회근거법령
                httpHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawKukhoiGroundOrgList, HttpWebHelper.HttpWebServerType.SERVER_JOINKOR)
                cboDatas.Add(New ComboBoxData("", "- 소속기관 -", Nothing))
            ElseIf cb_LawType.SelectedIndex = "1" Then '국회규칙
                httpHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawKukhoiGroundOrgList, HttpWebHelper.HttpWebServerType.SERVER_JOINKOR)
                cboDatas.Add(New ComboBoxData("", "- 소속기관 -", Nothing))
            ElseIf cb_LawType.SelectedIndex = "2" Then '자치법규
                httpHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawOrgList, HttpWebHelper.HttpWebServerType.SERVER_JOINKOR)
                cboDatas.Add(New ComboBoxData(orgCode, orgName, Nothing))
            End If

            ' For any other law type the method returns here, after the combo has already been
            ' emptied.
            If httpHelper Is Nothing Then Exit Sub

            If Not cb_LawSubType.SelectedItem Is Nothing Then
                ' The parent organisation sent to the server is the selected subtype's ID.
                httpHelper.WebParameter.Add("UP_ORG_CD", cb_LawSubType.SelectedItem.ID)
            End If

            Dim resultTable As DataTable = httpHelper.HttpWebRequest()

            ' A Nothing result leaves only the subtype entry in the combo, even for types 0 and 1,
            ' which otherwise start with the placeholder.
            If resultTable Is Nothing Then
                cb_orgcd.Properties.Items.Add(New ComboBoxData(orgCode, orgName, Nothing))
                cb_orgcd.SelectedIndex = 0
                Exit Sub
            End If

            ' Each server row adds its ORG_CD and ORG_NM after the first entry built above.
            For Each row As DataRow In resultTable.Rows
                orgCode = row.Item("ORG_CD")
                orgName = row.Item("ORG_NM")
                cboDatas.Add(New ComboBoxData(orgCode, orgName, Nothing))
            Next

            cb_orgcd.Properties.Items.AddRange(cboDatas)
            cb_orgcd.SelectedIndex = 0
        Catch threadExpi As System.Threading.ThreadAbortException
        Catch threadExpi2 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Server errors are shown in a message box, and execution then continues to the last
            ' two lines.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try

        ' Reached after a successful fill or a caught error, but not after any Exit Sub above; the
        ' first item is selected again.
        cb_orgcd.Properties.Items.AddRange(dataOrgSeq)
        cb_orgcd.SelectedIndex = 0
    End Sub
End Class
