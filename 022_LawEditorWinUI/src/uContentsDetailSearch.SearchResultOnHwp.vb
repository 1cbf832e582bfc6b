' Builds a Hangul (HWP) report from the selected rows of the detailed search grid and manages the
' editor controls and handlers around that search. getSearchResultOnHwp writes a header block into
' the output control it is given, then fills a temporary buffer control one row at a time. Each
' time the buffer is flushed, search words in it are highlighted and its contents are copied into
' the output. When the output reaches a page limit it is saved under a numbered file name and
' restarted from a template. The remaining members show the result pop-up, update the count label,
' and switch search boxes between italic (empty) and bold (filled) fonts.
#Region " Imports "

Imports System.Threading

Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils

Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.TreeView
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.Config
Imports LawEditor.FrameWork.Db
Imports LawEditor.FrameWork.Util
Imports LawEditor.FrameWork.Util.Analyzer
Imports LawEditor.FrameWork.Validate

#End Region

Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' 조문별로 문서를 선택해서 작성해주기 때문에 제한 시간을 넘기기 위해 직접 작성
    ''' </summary>
    ''' <param name="selectedListHwpCtrl"></param>
    ''' <param name="fileName"></param>
    ''' <param name="printSpotList"></param>
    ''' <param name="last_saving_file_path">처리시간 초과로 인해 문서가 쪼개진경우 마지막 파일명을 반환</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSearchResultOnHwp(ByRef selectedListHwpCtrl As LEHwpEdit, _
                                          ByRef fileName As String, _
                                          ByVal printSpotList As List(Of Integer), _
                                          ByRef last_saving_file_path As String) As Boolean
        ' d1 is reset after every timing log, so each log shows the time of one phase; start_all
        ' is kept for the total time.
        Dim d1 As DateTime = Now
        Dim start_all As DateTime = Now
        ' Buffer document that receives row content before it is copied into selectedListHwpCtrl;
        ' it is disposed in Finally.
        Dim selectedRowHwpCtrl As New LEHwpEdit
        ' Number of rows written to the buffer since it was last flushed; it is still 0 when the
        ' first log line prints it.
        Dim bufferedRowCount As Integer = 0

        Dim titleData As String = ""


        ' The buffer is flushed once its page number reaches this value.
        Dim split_count As Integer = 10
        ' The output document is saved to disk and restarted once its page number reaches this
        ' value.
        Dim save_count As Integer = 200

        UtilLog.DateLog("###################[ " & Me.Name & "  한글 저장( total:" & printSpotList.Count & ", split: " & bufferedRowCount & ") ]#############")

        ' printSpotList holds 1-based grid positions. An empty list means every row, and it is
        ' filled in place, so the caller's list changes and the final return value becomes True.
        If printSpotList.Count = 0 Then
            For i As Integer = 0 To gv_joContentsList_gv.RowCount - 1
                printSpotList.Add(i + 1)
            Next
        End If

        Try
            ' 문서결과의 제목 처리
            titleData = reqJobTitle_gv & " 결과"

            Dim dJob As String = ""
            Dim dlawList As String = ""
            Dim tempLaw = ""
            ' Collects the first title for the file name and a bulleted list of titles. Only
            ' consecutive duplicates are skipped: titles A, A, B, A give the lines A, B, A.
            For i As Integer = 0 To gv_joContentsList_gv.RowCount - 1

                'print_spot 이 아니면 금지

                If Not printSpotList.Contains(i + 1) Then Continue For

                ' dJob is taken from the first selected row with a non-blank title and is cut at
                ' its first line break.
                If dJob.Trim.Length = 0 Then dJob = gv_joContentsList_gv.GetRowCellValue(i, "col_title").trim

                If dJob.Contains(vbCrLf) Then dJob = dJob.Substring(0, dJob.IndexOf(vbCrLf))

                Dim strTmp As String = gv_joContentsList_gv.GetRowCellValue(i, "col_title").trim
                If tempLaw = strTmp Then
                    Continue For
                End If
                If dlawList.Trim.Length > 0 Then dlawList = dlawList & vbCrLf
                dlawList = dlawList & "    - " & strTmp
                tempLaw = strTmp

            Next

            LoadingHelper.NowLoading(reqJobTitle_gv, "선택된 " & reqJobTitle_gv & " 결과를 이용해 문서를 작성하고 있습니다.", True, False) : LoadingHelper.ProgressBarPerformStep("")


            ' Search text for the header: contents "tax" and title "fee" give "tax, fee", and a
            ' title alone gives "fee".
            Dim dKey As String = txt_searchText_contents_gv.Text.Trim
            If dKey.Length = 0 And txt_searchText_title_gv.Text.Trim.Length > 0 Then
                dKey = txt_searchText_title_gv.Text.Trim
            ElseIf txt_searchText_title_gv.Text.Trim.Length > 0 Then
                dKey = dKey & ", " & txt_searchText_title_gv.Text.Trim
            End If

            ' 선택된 레코드가 없을때 함수종료
            If gv_joContentsList_gv.RowCount = 0 Then
                LoadingHelper.LoadingClose()
                setLabelVisable(True)
                Return False
            End If

            ' 파일명 설정
            If printSpotList.Count > 1 Then
                fileName = titleData & " " & dJob & " 외 " & (printSpotList.Count - 1).ToString & "건"
            End If

            Dim law_type_text As String = ""
            Dim ReturnDESC As String = ""
            ' Builds "type / subtype" text, with "전체" for the ALL subtype. An organisation segment
            ' is added only when the law type combo is at index 2.
            law_type_text = cb_LawType_gv.SelectedItem.Text
            If cb_LawSubType_gv.SelectedItem.id = "ALL" Then
                law_type_text = law_type_text + " / 전체"
            Else
                law_type_text = law_type_text & " / " & cb_LawSubType_gv.SelectedItem.Text
            End If
            If cb_LawType_gv.SelectedIndex = "2" Then
                If cb_orgcd_gv.SelectedItem.id = "ALL" Then
                    law_type_text = law_type_text + " / 전체"
                Else
                    law_type_text = law_type_text & " / " & cb_orgcd_gv.SelectedItem.Text
                End If
            End If
            ' ReturnDESC joins the selected search scopes with ", " in a fixed order: 본문, 별표, 서식,
            ' 개정이유, 주요내용.
            If is_selectBody_gv = "Y" Then
                If ReturnDESC.Length > 0 Then
                    ReturnDESC = ReturnDESC & ", "
                End If
                ReturnDESC = ReturnDESC & "본문"
            End If
            If is_selectAT_gv = "Y" Then
                If ReturnDESC.Length > 0 Then
                    ReturnDESC = ReturnDESC & ", "
                End If
                ReturnDESC = ReturnDESC & "별표"
            End If
            If is_selectFM_gv = "Y" Then
                If ReturnDESC.Length > 0 Then
                    ReturnDESC = ReturnDESC & ", "
                End If
                ReturnDESC = ReturnDESC & "서식"
            End If
            If is_selectReason_gv = "Y" Then
                If ReturnDESC.Length > 0 Then
                    ReturnDESC = ReturnDESC & ", "
                End If
                ReturnDESC = ReturnDESC & "개정이유"
            End If
            If is_selectMainDesc_gv = "Y" Then
                If ReturnDESC.Length > 0 Then
                    ReturnDESC = ReturnDESC & ", "
                End If
                ReturnDESC = ReturnDESC & "주요내용"
            End If

            ' The header block is written at the output's current cursor before any row content.
            selectedListHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

            '검색내역을 문서 최 상단에 설정
            selectedListHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            selectedListHwpCtrl.UtilHwp.InsertText(titleData)
            selectedListHwpCtrl.UtilHwp.InsertEnter(True)
            selectedListHwpCtrl.UtilHwp.InsertEnter(True)

            selectedListHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
            selectedListHwpCtrl.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
            selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 법령분류 : " & law_type_text & vbCrLf)
            selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 검색범위 : " & ReturnDESC & vbCrLf)
            If txt_searchText_lawName_gv.Text.Length > 0 _
                Or txt_searchText_title_gv.Text.Trim.Length > 0 Then

                selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 법령명 : " & txt_searchText_lawName_gv.Text)
                If txt_searchText_title_gv.Text.Trim.Length > 0 Then selectedListHwpCtrl.UtilHwp.InsertText(" / 조문제목 : " & txt_searchText_title_gv.Text)

                selectedListHwpCtrl.UtilHwp.InsertText(vbCrLf)
            End If
            selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 검색어 : " & dKey & vbCrLf)
            selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 제외어 : " & txt_searchText_except_gv.Text & vbCrLf)
            selectedListHwpCtrl.UtilHwp.InsertText(" ⊙ 검색결과 법령목록 (" & printSpotList.Count & "건)  " & vbCrLf & _
                                                                    dlawList)

            selectedListHwpCtrl.UtilHwp.InsertEnter(True)

            ' After the header is written, the first paragraph (the title) is restyled to 16 pt
            ' with a different face. The cursor is then returned to the end so rows follow the
            ' header.
            selectedListHwpCtrl.UtilHwp.MoveFileTop()
            selectedListHwpCtrl.UtilHwp.SelectPara()
            selectedListHwpCtrl.UtilHwp.setFontSize(16, "")
            selectedListHwpCtrl.UtilHwp.hwpCtrlSetFontFace(ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, selectedListHwpCtrl.UtilHwp.GetText(True))
            selectedListHwpCtrl.UtilHwp.MoveFileEnd(False)


            ' The header brings progress to 20; rows fill 20 to 87, and Finally sets 100.
            LoadingHelper.ProgressBarPerformStep(20, "")


            Dim selectJongName As String = "" '제목
            Dim selectLawNAMEK As String = "" '법령명


            Dim load_prostart As Integer = 0


            ' 키워드가 있는지 확인
            dKey = UtilString.replaceAll(txt_searchText_contents_gv.Text.Trim, "*", "+")
            If txt_searchText_title_gv.Text.Trim.Length > 0 Then
                If dKey.Trim.Length > 0 Then dKey = dKey & "+"
                dKey = dKey & txt_searchText_title_gv.Text.Trim
            End If
            Dim highlightList As List(Of String) = UtilString.split(dKey, "+", False)

            ' The buffer starts from the template file and is reopened from it after every flush
            ' or save.
            selectedRowHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02))

            UtilLog.DateLog("    ## 사전준비(split:" & split_count & ", count:" & printSpotList.Count & "):" & String.Format("Struct: {0}", Now - d1) & vbTab)
            d1 = Now

            Dim page_cnt As Integer = 0

            Dim count As Integer = 0

            For i As Integer = 0 To gv_joContentsList_gv.RowCount - 1

                'print_spot 이 아니면 금지

                If Not printSpotList.Contains(i + 1) Then Continue For

                page_cnt += 1
                ' Progress grows with rows done: row 5 of 10 gives CInt(20 + 33.5), which is 54.
                load_prostart = CInt(20 + page_cnt * 67 / printSpotList.Count)
                LoadingHelper.ProgressBarPerformStep(load_prostart, "")
                LoadingHelper.ProgressBarPerformStep("선택된 조문내용을 이용해 문서를 작성하고 있습니다. ( " & page_cnt & " / " & printSpotList.Count & ")")

                ' The row at grid index i is handed to updateHwpContentsSelectedRow together with
                ' the buffer control, and the page check that follows reads the buffer.
                updateHwpContentsSelectedRow(i, selectedRowHwpCtrl, selectJongName, selectLawNAMEK, True, False)

                ' 현재 작업이 완료됐다면 전체 문서를 10건씩 나눠서 작성
                If i > 0 And (i = (gv_joContentsList_gv.RowCount - 1) Or selectedRowHwpCtrl.UtilHwp.getPageNo >= split_count) Then
                    UtilLog.DateLog("    ## 중간(split:" & split_count & ", count:" & i & " / " & printSpotList.Count & "):" & String.Format("Struct: {0}", Now - d1) & vbTab)
                    d1 = Now

                    ' The search for each word begins from the top of the buffer, so every word
                    ' scans the whole buffered text.
                    selectedRowHwpCtrl.UtilHwp.MoveFileTop()

                    For iSub As Integer = 0 To highlightList.Count - 1
                        Dim searchWord As String = highlightList(iSub)
                        If searchWord.Trim.Length > 0 Then

                            Dim iFirst As Integer = 0
                            Dim iFirstPara As Integer = 0
                            Dim iFirstPos As Integer = 0
                            Dim iEndLine As Integer = 0
                            Dim iList As Integer
                            Dim iPara As Integer
                            Dim iPos As Integer

                            selectedRowHwpCtrl.UtilHwp.MovePos(2)

                            Dim spotList As New List(Of String)

                            Dim loopCount As Integer = 0

                            ' Walks every match of one word and colours it yellow on black.
                            ' Because the colour is applied before the stop test, the match that
                            ' ends the loop is coloured too.
                            Do While selectedRowHwpCtrl.UtilHwp.findText(searchWord, UtilHwpCtrl.SEARCH_DIRECTION.NormalSearch, UtilHwpCtrl.SEARCH_SCOPE.CurrentPosSearch)
                                '현재위치 확인
                                selectedRowHwpCtrl.UtilHwp.GetPos(iList, iPara, iPos)
                                ' KeyIndicator fills iEndLine, and the match is coloured only when
                                ' that value is greater than 1.
                                selectedRowHwpCtrl.UtilHwp.KeyIndicator(0, 0, 0, 0, iEndLine, 0, 0)

                                If iEndLine > 1 Then
                                    selectedRowHwpCtrl.UtilHwp.rollOverSelection("SELECTION", RGB(0, 0, 0), RGB(255, 255, 0), False, False, True, "")
                                End If

                                ' Stops when the search returns to the previous or an already
                                ' recorded position, moves backwards within the same list (a
                                ' wrap-around), or after more than 10000 matches. The first
                                ' tracked position starts at 0/0/0.
                                If iFirst = iList And iFirstPara = iPara And iFirstPos = iPos _
                                    Or spotList.Contains(iList.ToString & "_" & iPara.ToString & "_" & iPos.ToString) _
                                    Or iFirst = iList And iFirstPara > iPara _
                                    Or iFirst = iList And iFirstPara = iPara And iFirstPos > iPos _
                                    Or loopCount > 10000 Then
                                    '못찾았거나 찾은 위치 또 찾았으면 멈춤

                                    Exit Do
                                Else
                                    ' Positions are recorded as "list_para_pos" strings, so a
                                    ' revisited match is detected.
                                    spotList.Add(iList.ToString & "_" & iPara.ToString & "_" & iPos.ToString)
                                    iFirst = iList
                                    iFirstPara = iPara
                                    iFirstPos = iPos

                                    loopCount = loopCount + 1
                                End If

                            Loop

                        End If
                    Next

                    ' Copies the whole buffer only when it has text. When it holds objects, the
                    ' clipboard path is used, and if PasteClip fails the plain Copy/Paste path is
                    ' tried.
                    selectedRowHwpCtrl.UtilHwp.MoveFileTop()
                    selectedRowHwpCtrl.UtilHwp.SelectAll()

                    If selectedRowHwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then

                        Dim bHwpObj As Boolean = False


                        If selectedRowHwpCtrl.UtilHwp.hasObject Then

                            bHwpObj = True

                        End If
                        If bHwpObj Then
                            selectedRowHwpCtrl.UtilHwp.CopyClip()
                        Else
                            selectedRowHwpCtrl.UtilHwp.Copy()
                        End If

                        If bHwpObj Then
                            If selectedListHwpCtrl.UtilHwp.PasteClip = False Then
                                selectedRowHwpCtrl.UtilHwp.Copy()
                                selectedListHwpCtrl.UtilHwp.Paste()
                            End If
                        Else
                            selectedListHwpCtrl.UtilHwp.Paste()
                        End If

                    End If

                    ' bufferedRowCount counts rows sitting in the buffer that have not yet been copied;
                    ' 0 means the buffer has just been flushed.
                    bufferedRowCount = 0

                    ' The buffer is cleared and reloaded from the template, so the next rows start
                    ' on a fresh document.
                    selectedRowHwpCtrl.UtilHwp.Clear()
                    selectedRowHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02))

                Else
                    ' Rows that were written but not flushed; the block after the loop copies them
                    ' if this is still above 0.
                    bufferedRowCount = bufferedRowCount + 1
                End If

                ' 파일 저장
                If selectedListHwpCtrl.UtilHwp.getPageNo >= save_count Then
                    Try
                        ' Only the first save uses the dialog's name unchanged; later saves add
                        ' the save counter before the extension.
                        Dim currentSaveFile As String = saveFD_gv.FileName

                        ' Example: with "result.hwp", the first save writes result.hwp, the second
                        ' writes result_1.hwp, and so on.
                        If count > 0 Then
                            If currentSaveFile.LastIndexOf(".") > 0 Then
                                currentSaveFile = currentSaveFile.Substring(0, currentSaveFile.LastIndexOf(".")) & "_" & count & currentSaveFile.Substring(currentSaveFile.LastIndexOf("."))
                            Else
                                ' With no dot after the first character, the counter and ".hwpx"
                                ' are appended: "result" becomes "result_1.hwpx".
                                currentSaveFile = currentSaveFile & "_" & count & ".hwpx"
                            End If
                        End If

                        selectedListHwpCtrl.UtilHwp.SaveAs(currentSaveFile)
                        ' After saving, the output is restarted from the template and the buffer
                        ' is also cleared and reopened, with its row counter reset.
                        selectedListHwpCtrl.UtilHwp.Clear()
                        selectedListHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02))
                        count = count + 1
                        bufferedRowCount = 0

                        selectedRowHwpCtrl.UtilHwp.Clear()
                        selectedRowHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_02))
                    Catch ex As Exception
                        ' A failed save is only logged. The output is not reset, so the page test
                        ' passes again on the next selected row and the save is retried.
                        UtilLog.DateLog(ex)
                    End Try
                End If
            Next

            UtilLog.DateLog("    ## 끝(split:" & split_count & "):" & String.Format("Struct: {0}", Now - d1) & vbTab)
            d1 = Now

            ' A nonzero bufferedRowCount means rows were written to the buffer after the last flush.
            ' They go to the output after a line break, so the tail is not lost.
            If bufferedRowCount > 0 Then
                ' The tail is copied the same way as a regular flush, but a line break is inserted
                ' into the output first.
                selectedRowHwpCtrl.UtilHwp.SelectAll()
                Dim hasObj As Boolean = False

                If selectedRowHwpCtrl.UtilHwp.hasObject Then
                    hasObj = True
                End If

                If hasObj Then
                    selectedRowHwpCtrl.UtilHwp.CopyClip()
                Else
                    selectedRowHwpCtrl.UtilHwp.Copy()
                End If

                selectedListHwpCtrl.UtilHwp.InsertText(vbCrLf)

                If hasObj Then
                    If selectedListHwpCtrl.UtilHwp.PasteClip = False Then
                        selectedRowHwpCtrl.UtilHwp.Copy()
                        selectedListHwpCtrl.UtilHwp.Paste()
                    End If
                Else
                    selectedListHwpCtrl.UtilHwp.Paste()
                End If
            End If

            ' After two saves, count is 2 and the path becomes "result_2.hwp", the next numbered
            ' name. The output still open is not saved here. This path assumes the dialog's file
            ' name contains a dot.
            If count > 0 Then
                last_saving_file_path = saveFD_gv.FileName.Substring(0, saveFD_gv.FileName.LastIndexOf(".")) & "_" & count & saveFD_gv.FileName.Substring(saveFD_gv.FileName.LastIndexOf("."))
            End If

            UtilLog.DateLog("    ## 스타일링 (split:" & split_count & "):" & String.Format("Struct: {0}", Now - d1) & vbTab)
            d1 = Now

            UtilLog.DateLog("################### " & Me.Name & " 총 걸린시간(total:" & printSpotList.Count & ",split:" & split_count & "):" & String.Format("Struct: {0}", Now - start_all) & "#############")

        Catch ex As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex1 As Exception
            ' Thread interrupt and abort exceptions are caught silently, so execution falls
            ' through to the return; every other exception is rethrown.
            Throw ex1
        Finally
            ' Runs on every exit, including the early return, and closes the loading dialog. The
            ' function then returns True whenever printSpotList is non-empty.
            selectedRowHwpCtrl.Dispose()
            LoadingHelper.ProgressBarPerformStep("문서작성을 완료했습니다.")

            LoadingHelper.ProgressBarPerformStep(100, "")
            LoadingHelper.LoadingClose()
        End Try

        ' 결과값 리턴
        If printSpotList.Count > 0 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Reuses the pop-up only when it exists and is visible, and just replaces its data. A missing
    ''' or hidden pop-up is replaced by a new frmHwpViewPop, which is filled and then shown over the
    ''' parent form.
    ''' </summary>
    Private Sub openHwpView(ByVal sData As String, ByVal fileName As String)

        Dim isCreate As Boolean = True

        If gv_frmContentsSearchPop IsNot Nothing AndAlso
            (gv_frmContentsSearchPop Is Nothing OrElse gv_frmContentsSearchPop.Visible = True) Then
            isCreate = False
        End If

        If isCreate Then
            If gv_frmContentsSearchPop IsNot Nothing Then
                gv_frmContentsSearchPop = Nothing
            End If

            gv_frmContentsSearchPop = New frmHwpViewPop()
            gv_frmContentsSearchPop.setData(reqJobTitle_gv & " 결과", sData, fileName)
            LawUtilCom.FormShow(gv_frmContentsSearchPop, ParentForm, False, True)

        Else

            gv_frmContentsSearchPop.setData(reqJobTitle_gv & " 결과", sData, fileName)
        End If
    End Sub

    ''' <summary>
    ''' The article count is shown only when neither the main-content nor the revision-reason scope
    ''' is selected; otherwise only the law count appears.
    ''' </summary>
    Private Sub SetTotList(ByVal law_count As Integer, ByVal jo_count As Integer)
        If Not is_selectMainDesc_gv = "Y" And Not is_selectReason_gv = "Y" Then
            lbl_TotalCount_gv.Text = " * 검색결과 : " & law_count & "개 법령 (" & jo_count & "개 조문)"
        Else
            lbl_TotalCount_gv.Text = " * 검색결과 : " & law_count & "개 법령"
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of the four search boxes runs the same search as the button, but only
    ''' after the "search" validation passes.
    ''' </summary>
    Private Sub txt_search_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_searchText_title.KeyUp, txt_searchText_lawName.KeyUp, txt_searchText_except.KeyUp, txt_searchText_contents.KeyUp
        ' 엔터면 조회실행
        If e.KeyCode = Keys.Enter Then

            ' 필수 체크
            If checkInputValidation("search") Then

                bt_searchDetail_Click(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The focused row opens as text, in view-only mode only on the mois network type and editable
    ''' on the others.
    ''' </summary>
    Private Sub grd_joContentsList_gv_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grd_joContentsList.DoubleClick
        Dim onlyView As Boolean = True
        If LawComGlobal.LawNetType = Global.LawEditor.FrameWork.Com.LawNetType.mois Then
            onlyView = True
        Else
            onlyView = False
        End If

        openSearchResultOnText(gv_joContentsList_gv.FocusedRowHandle, onlyView)
    End Sub

    Private Sub btn_helpSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_helpSearch.Click
        LawUtilCom.FormShow(My.Forms.frmSearchHelpPop, ParentForm, False, False)
    End Sub

    ''' <summary>
    ''' All four search boxes start with italic fonts, and the contents box becomes the current text
    ''' control.
    ''' </summary>
    Public Sub initEditor()

        CType(txt_searchText_lawName_gv.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)
        CType(txt_searchText_except_gv.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)
        CType(txt_searchText_title_gv.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)
        CType(txt_searchText_contents_gv.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)

        txtCurrentControl = txt_searchText_contents_gv
    End Sub

    ''' <summary>
    ''' An empty title or contents box is shown in italic. A filled one first has its appearance
    ''' reset and is then set to bold.
    ''' </summary>
    Private Sub txtBoldEditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_searchText_title.EditValueChanged, txt_searchText_contents.EditValueChanged
        Dim txtTarget As TextEdit = CType(sender, TextEdit)

        If txtTarget.EditValue Is Nothing Or txtTarget.EditValue = "" Then
            CType(txtTarget.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)
        Else
            CType(txtTarget.Properties, RepositoryItem).Appearance.Reset()
            CType(txtTarget.Properties, RepositoryItem).Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Bold)
        End If
    End Sub

End Class
