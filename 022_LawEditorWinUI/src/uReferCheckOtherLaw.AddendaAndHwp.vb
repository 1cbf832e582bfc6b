' Finds citations of other statutes in a law's addenda and in its annex and form files, and adds
' them as rows of a result DataTable; the rows can then be viewed or saved as a Hangul document.
' selectAd and selectATFM follow the same sequence. Each gets the text, splits it into LawPart
' items and asks ReferenceContentsChecker for citations. Each keeps only the other-law citations,
' applies hyperlinks into the HWP data, checks each citation for errors, and writes one row per
' citation. Both take currentIndex and totalIndexCount so a caller can run them as successive
' slices of one progress bar, and both store parsed HWP data in form fields. The grid
' double-click, view and save handlers pass through the checked-row selection into openHwpView and
' saveHwp.
Imports System
Imports System.Collections.Generic
Imports System.Linq

Imports LawEditor.Biz.Diff
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Text.RegularExpressions

Partial Public Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl


#Region "인스턴스 변수 선언부"

#End Region


#Region "selectAd"
    ''' <summary>
    ''' Appends one row per other-law citation found in the addenda of select_ls_id to gt_dataTable,
    ''' using the progress slice for step currentIndex of totalIndexCount. Column 0 holds the kind,
    ''' 1 the citing position, 2 the cited law, 3 the cited index, 4 the error mark, 5 the review
    ''' status, 6 the link and 7 the addenda heading.
    ''' </summary>
    Public Sub selectAd(ByVal revCoreData As LawEditor.Biz.Structure.RevCoreData,
                        ByVal gt_dataTable As DataTable,
                        ByVal totalIndexCount As Integer,
                        ByVal currentIndex As Integer
                        )
        ' Created outside the Try, so a failure while constructing the checker reaches the caller
        ' instead of being logged here.
        Dim referChecker As LawEditor.Biz.Structure.ReferenceContentsChecker = New LawEditor.Biz.Structure.ReferenceContentsChecker(New LawViewMainLawData With {.LawName = select_law_name}, LawEditor.FrameWork.Com.LawViewType.RevCheckView)
        Try

            ' The bar is split evenly among steps. For example, totalIndexCount 4 and currentIndex
            ' 1 give start 25, end 50 and progerssPoint 0.5, so each later "start + k *
            ' progerssPoint" lands at 25 + k/2.
            Dim startProgressPoint As Integer = CInt(currentIndex * 100 / totalIndexCount)
            Dim endProgressPoint As Integer = CInt((currentIndex + 1) * 100 / totalIndexCount)
            Dim progerssPoint As Double = CDbl(currentIndex + 1) / totalIndexCount

            Dim lawUtilAD As LawUtilADTool = New LawUtilADTool(Me.frmMain)
            ' Fetches the addenda content for the selected law id; the parser below turns it into
            ' LawPart items and styled HWP data.
            Dim adContent As String = lawUtilAD.ADContentAdd(select_ls_id, "Y", False)


            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 5, "")


            Dim loadingMsgPrefix As String = "[" & currentIndex + 1 & "/" & totalIndexCount & " 부칙]"

            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 20 * progerssPoint, loadingMsgPrefix & "서버에서 정보을 가져오고 있습니다.")
            Dim docParser As KlawDocParser = New KlawDocParser(revCoreData, LawWorkDetType.None, LawViewType.RevCheckView, OutDocumentType.HwpType, 0, 100)

            docParser.parseDocument(adContent, True)

            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 10 * progerssPoint, loadingMsgPrefix & " 문서를 분석하고 있습니다.")

            ' The styled HWP data is kept in a field because setOtherLawHyperLink writes its links
            ' into it, and the parsed parts are kept alongside for the citation scan.
            gv_adHwpData = docParser.m_style_hwpd_ori
            gv_adPartList = docParser.m_law_list

            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 30 * progerssPoint, loadingMsgPrefix & "  인용중인 조문을 검사하고 있습니다.")
            Dim referContentsList As New List(Of IndexReferData)

            ' The fifth argument is True unless the computed progress position is exactly zero.
            ' That is, on the first step with currentIndex 0 it is still True, because 31 *
            ' progerssPoint is then 31/totalIndexCount, which is greater than zero.
            referChecker.getReferContentsList(referContentsList, select_law_name, gv_adPartList, Nothing, Not (startProgressPoint + 31 * progerssPoint = 0), CInt(startProgressPoint + 44 * progerssPoint), -1, False)

            ' Only citations classified as OtherLaw are processed further; citations of the law
            ' itself are dropped again in the loop below.
            Dim otherLawReferList As List(Of IndexReferData) = referChecker.getReferList(referContentsList, IndexReferData.ReferLawType.OtherLaw)


            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 45 * progerssPoint, loadingMsgPrefix & " 하이퍼링크를 적용하고 있습니다.")
            referChecker.setOtherLawHyperLink(otherLawReferList, UtilContents.getLawTopTypeDesc(revCoreData.workspaceDataList.LawViewMainLawDataList.LawTopType), select_law_name, False, Me.cb_selectSkipBlankLawName.Checked, gv_adHwpData, CInt(startProgressPoint + 46 * progerssPoint), CInt(startProgressPoint + 59 * progerssPoint))


            LoadingHelper.ProgressBarPerformStep(startProgressPoint + 60 * progerssPoint, loadingMsgPrefix & " 참조 중인 다른 법령을 검사하고 있습니다.")
            ' Marks each citation's has_error and is_moved flags, which decide columns 4 and 5
            ' below.
            referChecker.checkOtherLawIndexError(otherLawReferList, True, CInt(startProgressPoint + 61 * progerssPoint), CInt(startProgressPoint + 75 * progerssPoint))


            For Each indexRefer As IndexReferData In otherLawReferList

                ' References back to the law being checked are not listed.
                If indexRefer.law_name = select_law_name Then
                    Continue For
                End If

                Dim newRow As DataRow = gt_dataTable.NewRow

                Dim ad_index_desc As String = ""

                ' The link is built from law_name_ori, the name as written in the text, even when
                ' column 2 shows the resolved law_name.
                Dim lawLinkAddr As String = String.Format(ProductData.LINK_LAW_GO_KR & "/{0}/{1}/", "법령", indexRefer.law_name_ori)

                ' Takes the heading of the first AD_INDEX part in the parsed addenda, so every row
                ' from this call gets the same column 7 value.
                For lawPartIndexTarget As Integer = 0 To docParser.m_law_list.Count - 1
                    Dim lawPartList As LawPart = docParser.m_law_list(lawPartIndexTarget)

                    If lawPartList.m_indx_type = LawPartType.AD_INDEX Then
                        ad_index_desc = LawEditor.Biz.Structure.IndexParser.getLawIndexDesc(lawPartList, False, False)
                        Exit For
                    End If
                Next


                If indexRefer.has_error Then
                    newRow(4) = "Χ"
                Else
                    newRow(4) = "○"
                End If

                ' A moved article is flagged "확인필요", and upgraded to "검토필수" when
                ' UtilString.isPlanDate holds for the request date and the cited revision date.
                If indexRefer.is_moved Then
                    newRow(5) = "확인필요"

                    Dim req_date_tmp As String = indexRefer.req_hist_ymd
                    ' Citations without their own request date fall back to select_allRev_yd; the
                    ' fallback is local to this row.
                    If req_date_tmp Is Nothing OrElse req_date_tmp.Trim.Length = 0 Then
                        req_date_tmp = Me.select_allRev_yd
                    End If

                    If UtilString.isPlanDate(req_date_tmp, indexRefer.rev_hist_ymd) Then
                        newRow(5) = "검토필수"
                    End If
                Else
                    newRow(5) = ""
                End If
                Dim law_name As String = indexRefer.law_name_ori

                ' The resolved name is preferred; the name as written is used only when law_name
                ' is blank after trimming.
                If indexRefer.law_name.Trim.Length > 0 Then
                    law_name = indexRefer.law_name
                End If

                newRow(0) = "부칙"
                newRow(1) = indexRefer.request_index
                newRow(2) = law_name
                newRow(3) = indexRefer.refer_index
                newRow(6) = lawLinkAddr
                newRow(7) = ad_index_desc
                gt_dataTable.Rows.Add(newRow)
            Next

            ' Moves the bar to the end of this step's slice, whatever value the earlier
            ' intermediate steps reached.
            LoadingHelper.ProgressBarPerformStep(endProgressPoint, "")
        Catch thexp As System.Threading.ThreadAbortException
        Catch thexpint As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Any other failure is logged, and rows already added stay in gt_dataTable; thread
            ' abort and interrupt end the method without logging.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub
#End Region

#Region "selectATFM"
    ''' <summary>
    ''' Processes every annex file (AtFmYn "Y") or form file (any other value) listed in
    ''' gv_atfmInfoList. Each file is downloaded and opened, its text lines are scanned for
    ''' other-law citations, and de-duplicated rows are added to gt_dataTable. An error in one file
    ''' is logged, and the loop moves on to the next file.
    ''' </summary>
    Public Sub selectATFM(ByVal revCoreData As LawEditor.Biz.Structure.RevCoreData,
                          ByVal AtFmYn As String,
                          ByVal gt_dataTable As DataTable,
                          ByVal totalIndexCount As Integer,
                          ByVal currentIndex As Integer
                          )

        ' Does nothing when there is no file list or it is empty.
        If Me.gv_atfmInfoList Is Nothing OrElse Me.gv_atfmInfoList.Rows.Count = 0 Then Exit Sub


        ' Counts the matching files first so the remaining progress range can be split evenly
        ' among them.
        Dim max_at_count As Integer = 0
        For Each at_row As DataRow In Me.gv_atfmInfoList.Rows
            If at_row("BYL_TABLE_YN") = AtFmYn Then max_at_count += 1

        Next
        If max_at_count = 0 Then Exit Sub


        ' Starts 5 points past the step's nominal start. With totalIndexCount 4 and currentIndex 2
        ' this is 55, and three files then get the slices 55–70, 70–85 and 85–100.
        Dim startPoint As Integer = CInt(5 + currentIndex * 100 / totalIndexCount)

        Dim at_fm_index As Integer = 0
        For Each at_info_row As DataRow In Me.gv_atfmInfoList.Rows
            If at_info_row("BYL_TABLE_YN") = AtFmYn Then
                Dim at_fm_file_path As String = at_info_row("FILE_PATH")
                Dim atfm_desc As String = "별표"
                Dim at_fm_title As String = ""
                Dim refer_lawview_type As LawViewType = LawViewType.ByeolpyoView
                If AtFmYn = "Y" Then
                    atfm_desc = "별표"
                Else
                    refer_lawview_type = LawViewType.FormView
                    atfm_desc = "서식"
                End If

                at_fm_title = UtilString.getBylNodesc(CStr(at_info_row("BYL_TABLE_YN")), CStr(at_info_row("BYL_NO")), CStr(at_info_row("BYL_CLS_NM")))


                Dim loadingMsgPrefix As String = "[" & currentIndex + 1 & "/" & totalIndexCount & " " & at_fm_title & " (" & at_fm_index + 1 & "/" & max_at_count & ")]"

                Dim referChecker As LawEditor.Biz.Structure.ReferenceContentsChecker = New LawEditor.Biz.Structure.ReferenceContentsChecker(New LawViewMainLawData With {.LawName = select_law_name}, refer_lawview_type)

                Try
                    ' For file k (zero-based) this is the start of its slice, and nextStartPoint
                    ' is the start of the next one. progerssPoint is k/(max_at_count*100), so for
                    ' three files it is 0, 1/300 and 2/300.
                    Dim endProgressPoint As Integer = CInt(startPoint + (100 - startPoint) * (at_fm_index) / max_at_count)
                    Dim progerssPoint As Double = CDbl(at_fm_index) / (max_at_count * 100)

                    Dim nextStartPoint As Integer = CInt(startPoint + (100 - startPoint) * (at_fm_index + 1) / max_at_count)

                    ' Incremented before any download, so a file that fails later still advances
                    ' the counter and its slice.
                    at_fm_index += 1
                    LoadingHelper.ProgressBarPerformStep(endProgressPoint + 20 * progerssPoint, loadingMsgPrefix & " 서버에서 파일을 가져오고 있습니다.")

                    Dim mng_rev_hist_ymd As String = ""

                    ' Downloads the file named in FILE_PATH and works on the local copy returned.
                    Dim download_file_path As String = UtilHttpWeb.HttpKlawFileDownLoad(at_fm_file_path, Nothing, True, Nothing)
                    ' If opening or reading the file throws, the inner Catch passes the error on to
                    ' the outer Catch, which logs it and skips the checks below for this file.
                    Dim at_fm_hwp_data As String
                    Dim ref_lawpart As List(Of LawPart) = New List(Of LawPart)
                    Using attfmHwp As LawEditor.FrameWork.HwpControl.LEHwpEdit = New LawEditor.FrameWork.HwpControl.LEHwpEdit
                        Try
                            attfmHwp.UtilHwp.Open(download_file_path, UtilHwpCtrl.OpenModeType.Normal, False)
                            at_fm_hwp_data = attfmHwp.UtilHwp.GetData(False)
                            LoadingHelper.ProgressBarPerformStep(endProgressPoint + 10 * progerssPoint, loadingMsgPrefix & " 내용을 분석하고 있습니다.")

                            ' Each non-empty text line becomes one CONTXT LawPart, so the citation
                            ' scan works on plain lines and not on a structured law.
                            Dim stringLines As String() = attfmHwp.UtilHwp.GetText(False).Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                            For line_index As Integer = 0 To stringLines.Length - 1
                                Dim line_data As String = stringLines(line_index)

                                Dim linePart As New LawPart

                                If line_data.Trim.Length = 0 Then
                                Else

                                    ' Only the first line matching the annex or form pattern sets
                                    ' mng_rev_hist_ymd.
                                    If mng_rev_hist_ymd.Trim.Length = 0 AndAlso (Regex.IsMatch(line_data, PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT) Or _
                                    Regex.IsMatch(line_data, PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT)) Then
                                        ' Takes the most recent date from the revision history on
                                        ' the annex or form heading line; it serves as the request
                                        ' date for the moved-article check below.
                                        mng_rev_hist_ymd = IndexParser.getRecentHistoryDate(UtilString.getRevisionHistory(line_data))
                                    End If

                                    linePart.m_ctxt_type = LawEditor.Biz.Structure.LawCommonCd.ContextType.CONTXT
                                    linePart.m_ctxt_cont = line_data
                                    ref_lawpart.Add(linePart)
                                End If
                            Next


                        Catch ex As Exception
                            Throw
                        End Try
                    End Using

                    LoadingHelper.ProgressBarPerformStep(endProgressPoint + 30 * progerssPoint, loadingMsgPrefix & " 인용중인 조문을 검사하고 있습니다.")

                    Dim referContentsList As New List(Of IndexReferData)
                    referChecker.getReferContentsList(referContentsList, select_law_name, ref_lawpart, Nothing, Not (endProgressPoint + 31 * progerssPoint = 0), CInt(endProgressPoint + 44 * progerssPoint), -1, False)


                    Dim otherLawReferList As List(Of IndexReferData) = referChecker.getReferList(referContentsList, IndexReferData.ReferLawType.OtherLaw)

                    LoadingHelper.ProgressBarPerformStep(endProgressPoint + 45 * progerssPoint, loadingMsgPrefix & " 하이퍼링크를 적용하고 있습니다.")
                    referChecker.setOtherLawHyperLink(otherLawReferList, UtilContents.getLawTopTypeDesc(revCoreData.workspaceDataList.LawViewMainLawDataList.LawTopType), select_law_name, False, Me.cb_selectSkipBlankLawName.Checked, at_fm_hwp_data, CInt(endProgressPoint + 46 * progerssPoint), CInt(endProgressPoint + 59 * progerssPoint))


                    LoadingHelper.ProgressBarPerformStep(endProgressPoint + 60 * progerssPoint, loadingMsgPrefix & " 참조 중인 다른 법령을 검사하고 있습니다.")
                    referChecker.checkOtherLawIndexError(otherLawReferList, True, CInt(endProgressPoint + 61 * progerssPoint), CInt(endProgressPoint + 75 * progerssPoint))

                    ' The raw HWP data of each processed file is collected in the annex or form
                    ' list, in processing order.
                    If AtFmYn = "Y" Then
                        Me.gv_atHwpDataList.Add(at_fm_hwp_data)
                    Else
                        Me.gv_fmHwpDataList.Add(at_fm_hwp_data)
                    End If

                    ' Keys of rows already seen in this file, so each combination of kind, title,
                    ' law and cited index is added only once per file.
                    Dim add_date_list As New List(Of String)

                    For Each indexRefer As IndexReferData In otherLawReferList
                        If indexRefer.law_name = select_law_name Then
                            Continue For
                        End If
                        Dim newRow As DataRow = gt_dataTable.NewRow


                        Dim lawLinkAddr As String = String.Format(ProductData.LINK_LAW_GO_KR & "/{0}/{1}/", "법령", indexRefer.law_name_ori)

                        If indexRefer.has_error Then
                            newRow(4) = "Χ"
                        Else
                            newRow(4) = "○"
                        End If

                        If indexRefer.is_moved Then
                            newRow(5) = "확인필요"

                            ' Assigns the fallback into mng_rev_hist_ymd itself, so once one moved
                            ' citation uses select_allRev_yd, later citations in the same file use
                            ' it too.
                            If mng_rev_hist_ymd Is Nothing OrElse mng_rev_hist_ymd.Trim.Length = 0 Then
                                mng_rev_hist_ymd = select_allRev_yd
                            End If

                            If UtilString.isPlanDate(mng_rev_hist_ymd, indexRefer.rev_hist_ymd) Then
                                newRow(5) = "검토필수"
                            End If
                        Else
                            newRow(5) = ""
                        End If
                        Dim law_name As String = indexRefer.law_name_ori

                        If indexRefer.law_name.Trim.Length > 0 Then
                            law_name = indexRefer.law_name
                        End If

                        ' Besides the check against law_name above, rows whose resolved name is
                        ' empty or equals the selected law are skipped here, after the blank-name
                        ' fallback.
                        If law_name Is Nothing OrElse law_name.Length = 0 OrElse select_law_name.Equals(law_name) Then
                            Continue For
                        End If

                        newRow(0) = atfm_desc
                        newRow(1) = at_fm_title
                        newRow(2) = law_name
                        newRow(3) = indexRefer.refer_index
                        newRow(6) = lawLinkAddr
                        ' For these rows, column 7 holds the file path, where selectAd stores the
                        ' addenda heading.
                        newRow(7) = at_info_row("FILE_PATH")
                        Dim key_name As String = atfm_desc & "_" & at_fm_title & "_" & law_name & "_" & indexRefer.refer_index
                        If Not add_date_list.Contains(key_name) Then
                            gt_dataTable.Rows.Add(newRow)
                        End If
                        ' The key is added even when already present; only Contains decides
                        ' whether the row is kept.
                        add_date_list.Add(key_name)
                    Next

                    LoadingHelper.ProgressBarPerformStep(nextStartPoint, "")
                Catch thexp As System.Threading.ThreadAbortException
                Catch thexpint As System.Threading.ThreadInterruptedException
                Catch ex As Exception
                    LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                End Try

            End If
        Next
    End Sub
#End Region

#Region "openLawSelectPop"
    ''' <summary>
    ''' Clears select_ls_id before opening the law search, so the previous law's id is not used
    ''' while the user picks a new one.
    ''' </summary>
    Public Sub openLawSelectPop()
        Me.select_ls_id = ""
        Me.btn_findRefer.Select()

        Dim lawSearchPop As frmLawSearchPop = New frmLawSearchPop(Me.workspaceDataList, Me.frmMain, Me.parentForm, "uReferCheckOtherLaw", Me.cb_LawType.SelectedIndex, Me.cb_LawSubType.SelectedIndex, Me.txt_lawName.Text)
        LawUtilCom.FormShow(lawSearchPop, Me.parentForm, False, False)
    End Sub
#End Region

#Region "사건 영역"

#Region "법령 요약 화면 그리드 더블클릭시 이벤트"
    ''' <summary>
    ''' Clears the check-mark selection if any row is checked, then checks only the focused row, so
    ''' the viewer shows just the double-clicked row.
    ''' </summary>
    Private Sub grd_referList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_referList.DoubleClick
        For i As Integer = 0 To Me.gv_referList.RowCount - 1
            If Me.gridCheckMarksSelection.IsRowSelected(i) Then
                Me.gridCheckMarksSelection.selection.Clear()
            End If
        Next


        Me.gridCheckMarksSelection.SelectRow(Me.gv_referList.FocusedRowHandle, True)
        openHwpView()
    End Sub
#End Region

#Region "btn_findLaw_Click 클릭시 법령 찾기 창 열기"
    Private Sub btn_findLaw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_findLaw.Click
        openLawSelectPop()
    End Sub
#End Region

#Region " txt_lawName 입력 후 엔터 쳤을 경우 이벤트 "
    Private Sub txt_lawName_keyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_lawName.KeyUp
        ' Enter opens the search only when the trimmed text has at least two characters; otherwise
        ' the user is told to enter more.
        If e.KeyCode = Keys.Enter Then
            If Me.txt_lawName.Text.Trim.Length < 2 Then
                MessageHelper.openMessageBox("검색어를 2자이상으로 입력하세요.")
                Exit Sub
            End If
            openLawSelectPop()
        End If
    End Sub
#End Region

#Region "체크 확인"
    '체크된거 있으면 true 없으면 false
    Private Function SelectRowChecked_Confirm() As Boolean

        For i As Integer = 0 To Me.gv_referList.RowCount - 1
            If Me.gridCheckMarksSelection.IsRowSelected(i) Then
                Return True
            End If
        Next

        Return False

    End Function
#End Region


#Region "btn_vewHwp_Click 클릭시 한글 보기 실행"
    ''' <summary>
    ''' With rows present but none checked, the focused row is checked so the viewer has something
    ''' to show. With no rows at all, only a message is shown.
    ''' </summary>
    Private Sub btn_vewHwp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_vewHwp.Click
        If Me.gv_referList.RowCount > 0 Then
            Dim is_cheked As Boolean = False

            For i As Integer = 0 To Me.gv_referList.RowCount - 1
                If Me.gridCheckMarksSelection.IsRowSelected(i) Then
                    is_cheked = True
                    Exit For
                End If
            Next
            If Not is_cheked Then
                Me.gridCheckMarksSelection.SelectRow(Me.gv_referList.FocusedRowHandle, True)
            End If

            openHwpView()
        Else
            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("검색 결과가 없습니다.")
        End If
    End Sub
#End Region

#Region "*** 엑셀 저장 실행"
    Private Sub LbtnExcelSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveExcel.Click
        saveExcel()
    End Sub
#End Region


#Region "저장하기 버튼 클릭시 한글파일로 저장 실행"
    ''' <summary>
    ''' Saving needs at least one checked row; unlike the view button, it does not fall back to the
    ''' focused row.
    ''' </summary>
    Private Sub LbtnHwpSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_saveHwp.Click
        If SelectRowChecked_Confirm() Then
            saveHwp()
        Else
            LawEditor.FrameWork.Com.MessageHelper.openMessageBox("저장할 목록을 선택하세요")
        End If
    End Sub
#End Region

#Region "한글 저장 처리부"
    Private Sub saveHwp()
        Using leHwp As LEHwpEdit = New LEHwpEdit


            ' Any failure in the dialog, SetData or SaveAs is caught here, logged and reported.
            Try
                Me.saveFD.Filter = UtilUI.FilterString(UtilUI.FilterType.HWPX_Type)
                Me.saveFD.FileName = Me.defaultFileName & ".hwpx"

                ' Anything other than OK from the save dialog ends the method without writing a
                ' file.
                If UtilUI.SaveFile(Me.saveFD.FileName, UtilUI.FilterType.HWPX_Type, Me.saveFD.FileName, Nothing) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If

                ' The Hangul document holds only what getSelectedReferData returns; it is written
                ' to the chosen path as HWPX.
                leHwp.SetData(getSelectedReferData(), False)
                leHwp.UtilHwp.SaveAs(Me.saveFD.FileName)


                If Me.saveFD.FileName.Length > 0 Then
                    ' Opens the saved file with the program Windows associates with the file type.
                    System.Diagnostics.Process.Start(Me.saveFD.FileName)
                End If

            Catch ex As Exception
                LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
                LawEditor.FrameWork.Com.MessageHelper.openMessageBox("파일을 저장하지 못했습니다.")
            End Try
        End Using

    End Sub
#End Region

#Region "한글 보기"
    ''' <summary>
    ''' Shows the selected rows in a separate Hangul viewer window titled with the search result
    ''' caption, with the default file name plus ".hwp" as its file name.
    ''' </summary>
    Private Sub openHwpView()
        Dim hwpview As frmHwpViewPop = New frmHwpViewPop("인용조문 검색 결과", getSelectedReferData(), Me.defaultFileName & ".hwp")
        LawUtilCom.FormShow(hwpview, Me.parentForm, False, False)

    End Sub
#End Region

#End Region


End Class
