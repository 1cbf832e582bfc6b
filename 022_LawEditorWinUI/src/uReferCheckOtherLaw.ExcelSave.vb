' Backs a grid of citation-check rows (gv_referList) and turns it into one of two outputs.
' saveExcel walks every grid row, builds six header cells and six body cells per row, and passes
' them to UtilExcel.saveExcel with the saveFD dialog. getSelectedReferData walks only check-marked
' rows and assembles an HWP document in head_hwp from three sources: the loaded addendum document,
' the loaded body document, and files downloaded per annex or form row. It returns that document's
' data. Both methods show a LoadingHelper dialog and close it in a Finally, and they read shared
' fields such as select_law_name, gv_bodyPartList, gv_adPartList and gridCheckMarksSelection.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Partial Public Class uReferCheckOtherLaw
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub DGSetTotList(ByVal law_count As Integer)

    Private Sub grd_referList_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_referList.RowStyle
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView
        View = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Negative row handles are skipped. A row turns red when its col_ox text is exactly the
        ' Greek letter "Χ", not a Latin X, or when its col_isMoved text equals "검토필수".
        If e.RowHandle >= 0 AndAlso ((View.GetRowCellValue(e.RowHandle, View.Columns("col_ox")).ToString() = "Χ") _
            OrElse (View.GetRowCellValue(e.RowHandle, View.Columns("col_isMoved")).ToString() = "검토필수")) Then
            e.Appearance.ForeColor = Color.Red
        End If
    End Sub


    'エクセルファイルが編集される。
    Private Sub saveExcel()
        Dim progress_msg As String = "선택된 인용조문 정보를 저장합니다."
        LoadingHelper.NowLoading("인용조문 정보 저장", progress_msg, False, False)
        ' The bar gets five more steps than there are rows, so ten rows give a maximum of 15 with
        ' one step per row; the Finally then adds its own step of 100.
        Dim totCnt As Integer = gv_referList.RowCount + 5
        LoadingHelper.ProgressBarInitSecond(0, totCnt, 1)

        Try
            Dim head_list As List(Of ExcelCellData)
            Dim body_list As List(Of List(Of ExcelCellData))
            Dim row_data As List(Of ExcelCellData)

            head_list = New List(Of ExcelCellData)
            ' The header order must match the six cells added per row in the loop below: target
            ' type, target index, referenced law, referenced index, mark, and the moved flag.
            head_list.Add(New ExcelCellData(100, "대상"))
            head_list.Add(New ExcelCellData(150, "대상조문"))
            head_list.Add(New ExcelCellData(500, "참조법령명"))
            head_list.Add(New ExcelCellData(250, "참조조문"))
            head_list.Add(New ExcelCellData(50, "○/Χ"))
            head_list.Add(New ExcelCellData(80, "조문이동"))

            body_list = New List(Of List(Of ExcelCellData))
            Dim url As String
            ' Every grid row is exported, whether or not it is check-marked, unlike
            ' getSelectedReferData.
            For idx As Integer = 0 To gv_referList.RowCount - 1
                row_data = New List(Of ExcelCellData)
                LoadingHelper.ProgressBarPerformStep("")

                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_targetType"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_CENTER, ExcelCellData.ExcelCellType.CELL_TYPE_TEXT, "", True))
                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_targetIndex"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_LEFT, ExcelCellData.ExcelCellType.CELL_TYPE_TEXT, "", True))
                ' col_url becomes the hyperlink target of the referenced-law cell, the only cell
                ' built as CELL_TYPE_HYPERLINK; every other cell passes an empty link.
                url = gv_referList.GetRowCellValue(idx, "col_url")
                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_referLaw"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_LEFT, ExcelCellData.ExcelCellType.CELL_TYPE_HYPERLINK, url, True))
                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_referIndex"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_LEFT, ExcelCellData.ExcelCellType.CELL_TYPE_TEXT, "", True))
                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_ox"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_LEFT, ExcelCellData.ExcelCellType.CELL_TYPE_TEXT, "", True))
                row_data.Add(New ExcelCellData(gv_referList.GetRowCellValue(idx, "col_isMoved"), _
                                               ExcelCellData.ExcelCellColor.Black, ExcelCellData.ExcelCellColor.LightYellow, ExcelCellData.ExcelCellAlign.ALIGN_LEFT, ExcelCellData.ExcelCellType.CELL_TYPE_TEXT, "", True))
                body_list.Add(row_data)
            Next

            ' The sheet title embeds select_law_name in parentheses, and the header and body lists
            ' are handed over only after all rows have been built.
            UtilExcel.saveExcel(saveFD, "인용조문 검색 (" & select_law_name & ")", head_list, body_list, True)

        Catch tiex As System.Threading.ThreadInterruptedException
            '화면이 중지되면 발생
        Catch taex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw (ex)
        Finally
            ' This runs on every exit, including the swallowed thread interrupt or abort, so the
            ' loading dialog never stays open.
            LoadingHelper.ProgressBarPerformStepAdd(100, "")
            LoadingHelper.LoadingClose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the HWP data of the assembled document, or the empty string when the work is stopped
    ''' by a thread interrupt or abort.
    ''' </summary>
    Private Function getSelectedReferData() As String
        Dim result As String = ""
        ' The first four integers receive positions from HwpPositionController.findIndexPosition
        ' for body rows; select_part_end_point_para_idx holds the last paragraph of an addendum
        ' block.
        Dim select_part_start_row_idx, select_part_end_row_idx, select_part_end_para_row_idx, select_part_para_row_idx_end, select_part_end_point_para_idx As Integer
        Dim select_part As LawPart

        ' Progress uses absolute positions in this method: 20, 25, 30, then 30 to 90 across the
        ' rows, 92, and 100.
        LoadingHelper.NowLoading("인용조문참조검사 연결정보 저장", "인용조문 참조검사 연결정보를 분석하고 있습니다", False, False)

        Try
            LoadingHelper.ProgressBarPerformStep(20, "")
            ' head_hwp is the output document, while body_hwp and ad_hwp are source documents
            ' filled only when a body or addendum row needs them; the inner Finally disposes all
            ' three.
            Dim head_hwp As New LEHwpEdit
            Dim body_hwp As New LEHwpEdit
            Dim ad_hwp As New LEHwpEdit
            Try

                ' cs_hwp에 첨부의 내용을 복사해오고 목록 추가
                head_hwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_02), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.TEMPLATE_TYPE, False)
                ' The law name is typed into the opened template as the document title.
                head_hwp.UtilHwp.InsertText(select_law_name)    '전용파일 제목 설정

                ' The title paragraph is selected as a whole so that style 11, black colour and
                ' the size 12 font apply to all of it.
                head_hwp.UtilHwp.MoveParaBegin()
                head_hwp.UtilHwp.SelectPara()
                head_hwp.UtilHwp.ApplyStyle(11, False)
                head_hwp.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)     '제목 검정색
                head_hwp.UtilHwp.hwpCtrlSetFont(12, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 2, False, False, False, "")

                LoadingHelper.ProgressBarPerformStep(25, "")
                head_hwp.UtilHwp.MoveParaEnd()
                ' A new paragraph receives the currently selected article unit name in blue with
                ' style 12; the colour is reset to black before the line breaks so later text is
                ' not blue.
                head_hwp.UtilHwp.InsertEnter(True)

                head_hwp.UtilHwp.ApplyStyle(12, False)
                head_hwp.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)       '조문단위 명칭
                head_hwp.UtilHwp.SetAlignType(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.AlignType.ALIGN_MAXMUN, "")
                head_hwp.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2, False, False, False, "")

                head_hwp.UtilHwp.InsertText(select_anc_info)        '현재 선택된 조문단위 명칭
                head_hwp.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
                head_hwp.UtilHwp.InsertEnter(True)
                head_hwp.UtilHwp.InsertEnter(True)

                LoadingHelper.ProgressBarPerformStep(30, "")

                ' Content that follows is left aligned in style 1 with a size 10 font.
                head_hwp.UtilHwp.SetAlignType(LawEditor.FrameWork.HwpControl.UtilHwpCtrl.AlignType.ALIGN_LEFT, "")
                head_hwp.UtilHwp.ApplyStyle(1, False)
                head_hwp.UtilHwp.hwpCtrlSetFont(10, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")

                '첨부했있는 목록 처리
                Dim noBodyRowSelected As Boolean = True
                ' Each entry is prefixed with a line break, so every index sits on its own line
                ' under the heading inserted below.
                Dim attachedIndexList As String = ""
                Dim prevTargetIndex As String = ""
                For intX As Integer = 0 To gv_referList.RowCount - 1
                    If gridCheckMarksSelection.IsRowSelected(intX) = True Then

                        Dim targetIndex As String = gv_referList.GetRowCellValue(intX, "col_targetIndex")
                        Dim targetType As String = gv_referList.GetRowCellValue(intX, "col_targetType")

                        If targetType = "본문" Or targetType = "부칙" Then
                            noBodyRowSelected = False
                        Else
                            ' Only a change from the previous selected row's index adds an entry,
                            ' so indices A, A, B, A list as A, B, A; body and addendum rows also
                            ' update prevTargetIndex.
                            If prevTargetIndex <> targetIndex Then
                                attachedIndexList = attachedIndexList & vbCrLf & "    - " & targetIndex
                            End If
                        End If

                        prevTargetIndex = targetIndex
                    End If
                Next


                ' The attachment list is written only when no selected row is a body or addendum
                ' row; with nothing selected at all, the heading is still written with an empty
                ' list.
                If noBodyRowSelected Then
                    head_hwp.UtilHwp.InsertEnter(True)
                    head_hwp.UtilHwp.InsertEnter(True)
                    head_hwp.UtilHwp.InsertText("■ 첨부 별지목록")
                    head_hwp.UtilHwp.InsertText(attachedIndexList)
                End If

                Dim cur_select_parti As String = ""
                Dim cur_select_type As String = ""

                For inx As Integer = 0 To gv_referList.RowCount - 1
                    ' Progress runs from 30 toward 90 by row position; with 10 rows, row 5 reports
                    ' 30 + 5 * 60 / 10 = 60.
                    LoadingHelper.ProgressBarPerformStep(CInt(30 + (inx * 60 / gv_referList.RowCount)), "")

                    If gridCheckMarksSelection.IsRowSelected(inx) Then
                        Dim targetIndex As String = gv_referList.GetRowCellValue(inx, "col_targetIndex")
                        Dim targetType As String = gv_referList.GetRowCellValue(inx, "col_targetType")

                        ' Only consecutive repeats of the same type and index are skipped; a pair
                        ' that comes back after a different row is processed again.
                        If cur_select_type = targetType And cur_select_parti = targetIndex Then
                            Continue For
                        End If

                        ' A blank line separates groups of different target types, but none is
                        ' added before the first group.
                        If cur_select_type.Trim.Length > 0 AndAlso _
                            cur_select_type <> targetType Then
                            '대상항목구분이 달라진 경우 한줄 띄워준다.
                            head_hwp.UtilHwp.InsertEnter(True)
                        End If

                        If targetType = "부칙" Then     '부칙
                            ' The addendum source is loaded once, on the first addendum row, while
                            ' ad_hwp still reports last paragraph 0.
                            If gv_adHwpData IsNot Nothing AndAlso ad_hwp.UtilHwp.getLastPara = 0 Then
                                '전체 데이터 입력.
                                ad_hwp.SetData(gv_adHwpData, False)
                            End If

                            Dim part_row_idx As Integer = -1
                            ' The first PART_ADD part whose index description is a prefix of
                            ' targetIndex is chosen, so rows that name a sub-part of an addendum
                            ' map to the addendum itself.
                            For tmp_idx As Integer = 0 To gv_adPartList.Count - 1
                                Dim tmp_part As LawPart = gv_adPartList(tmp_idx)
                                If tmp_part.m_indx_type = LawPartType.PART_ADD Then
                                    Dim tmpAdIndx As String = IndexParser.getLawIndexDesc(tmp_part, False, False)
                                    If targetIndex.StartsWith(tmpAdIndx) Then
                                        '동일한 부칙 이름(시행일,시행예정일,시행일(대통령 령))에 대한 파트를 찾았다면.
                                        select_part = tmp_part
                                        part_row_idx = tmp_idx

                                        Exit For
                                    End If
                                End If
                            Next

                            ' part_row_idx >= 0 proves that a part matched for this row.
                            If part_row_idx >= 0 And Not select_part Is Nothing Then
                                Dim sel_fileAdDtlStartPos As Integer = gv_adPartList(part_row_idx).m_pos_para
                                ' The document is scanned from the top one paragraph at a time.
                                ' The start is the first paragraph whose trimmed text equals the
                                ' part's m_ctxt_cont, and the end is the paragraph before the next
                                ' addendum heading. For example, with headings at paragraphs 0, 8
                                ' and 15, selecting the second gives the block 8 to 14.
                                ad_hwp.UtilHwp.MoveFileTop()
                                Dim isFound As Boolean = False
                                select_part_end_point_para_idx = -1
                                Dim max_idx As Integer = ad_hwp.UtilHwp.getLastPara
                                Dim idx As Integer = 0
                                While True
                                    Dim tmp_row_data As String = ad_hwp.UtilHwp.GetParaText(-1)
                                    If isFound Then
                                        If IndexParser.ITEM_LIST_TYPE(tmp_row_data) = LawPartType.PART_ADD Then
                                            '다음 부칙을 찾았다면 이전줄이 최대값이다.
                                            select_part_end_point_para_idx = ad_hwp.UtilHwp.GetPara - 1
                                            Exit While
                                        End If
                                    Else
                                        If select_part.m_ctxt_cont.Trim.Equals(tmp_row_data.Trim) Then
                                            '첫번째로 찾았다면
                                            isFound = True
                                            sel_fileAdDtlStartPos = ad_hwp.UtilHwp.GetPara
                                            ' The last PART_ADD in gv_adPartList has no following
                                            ' heading, so its block runs to the document's last
                                            ' paragraph.
                                            If part_row_idx = gv_adPartList.FindLastIndex(Function(p) p.m_indx_type = LawPartType.PART_ADD) Then
                                                '마지막 부칙인 경우
                                                select_part_end_point_para_idx = ad_hwp.UtilHwp.getLastPara  '마지막 라인
                                            End If
                                        End If
                                    End If

                                    ' The scan stops at the last paragraph. If the start or end
                                    ' was never found, the end stays -1 and the check below copies
                                    ' nothing.
                                    If idx >= max_idx OrElse ad_hwp.UtilHwp.GetPara >= max_idx Then
                                        '부칙이합쳐진경우 찾지 못할수 있음. 이런 경우 다음 처리
                                        Exit While
                                    End If
                                    idx += 1
                                    ad_hwp.UtilHwp.MoveNextPara()
                                End While

                                If sel_fileAdDtlStartPos >= 0 And select_part_end_point_para_idx >= 0 And sel_fileAdDtlStartPos <= select_part_end_point_para_idx Then
                                    ad_hwp.UtilHwp.SelectBlock(sel_fileAdDtlStartPos, select_part_end_point_para_idx)
                                    ' The selected block is copied into head_hwp at the cursor;
                                    ' moving to the file end afterwards keeps later inserts after
                                    ' it.
                                    head_hwp.UtilHwp.InsertData(ad_hwp.UtilHwp.GetData(True))

                                    head_hwp.UtilHwp.MoveFileEnd(False)
                                    head_hwp.UtilHwp.InsertEnter(True)  '줄간격 조정
                                    head_hwp.UtilHwp.InsertEnter(True)
                                End If
                            End If
                        ElseIf targetType = "별표" Or targetType = "서식" Then
                            ' Annex and form rows are not taken from a loaded document: the string
                            ' returned for col_jo_index is passed straight to InsertHWPFile.
                            Dim jo_index As String = gv_referList.GetRowCellValue(inx, "col_jo_index")
                            Dim referData As String = UtilHttpWeb.HttpKlawFileDownLoad(jo_index, Nothing, True, Nothing)
                            head_hwp.UtilHwp.InsertHWPFile(referData, True)
                        Else        '본문인 경우
                            ' cs_hwpA에 대비표 데이터 설정.
                            If gv_bodyHwpData IsNot Nothing AndAlso body_hwp.UtilHwp.getLastPara = 0 Then
                                ' The body source is loaded once, on the first body row.
                                body_hwp.SetData(gv_bodyHwpData, False)
                            End If

                            '본문내에서는 위치만 찾아서
                            Dim partList As New List(Of String)
                            Dim partTypeList As New List(Of LawPartType)
                            IndexParser.PARSE_ITEM_FROM_ROW(targetIndex, partList, partTypeList)
                            If partList IsNot Nothing AndAlso partList.Count > 0 Then
                                ' targetIndex is reduced to its first parsed part, and that
                                ' reduced value is stored in cur_select_parti. Later body rows
                                ' under the same first part fail the check below and add nothing,
                                ' even though their full index differs.
                                targetIndex = partList.Item(0).Trim

                                If cur_select_parti <> targetIndex Then
                                    Dim body_part As LawPart = IndexParser.getIndexPart(gv_bodyPartList, targetIndex)
                                    If body_part IsNot Nothing Then
                                        ' Of the four positions filled, only
                                        ' select_part_end_row_idx and select_part_para_row_idx_end
                                        ' bound the copied block; if the position is not found,
                                        ' the row adds nothing.
                                        If HwpPositionController.findIndexPosition(body_hwp, body_part, select_part_start_row_idx, select_part_end_row_idx, select_part_end_para_row_idx, select_part_para_row_idx_end, True, True) Then
                                            body_hwp.UtilHwp.SelectBlock(select_part_end_row_idx, select_part_para_row_idx_end)
                                            head_hwp.UtilHwp.InsertData(body_hwp.UtilHwp.GetData(True))

                                            head_hwp.UtilHwp.MoveFileEnd(False)
                                            head_hwp.UtilHwp.InsertEnter(True)  '줄간격 조정
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' These values are remembered for the duplicate check and the type-change
                        ' blank line on the next selected row.
                        cur_select_parti = targetIndex
                        cur_select_type = targetType
                    End If
                Next

                ' The whole head document is serialised only after every selected row has been
                ' processed.
                result = head_hwp.UtilHwp.GetData(False)
                LoadingHelper.ProgressBarPerformStep(92, "")
            Catch tiex As System.Threading.ThreadInterruptedException
                '화면이 중지되면 발생
            Catch taex As System.Threading.ThreadAbortException
            Catch ex As Exception
                Throw (ex)
            Finally
                ' Disposal happens here, before the outer progress step and LoadingClose, on both
                ' normal and failing exits.
                head_hwp.Dispose()
                body_hwp.Dispose()
                ad_hwp.Dispose()
            End Try
            LoadingHelper.ProgressBarPerformStep(100, "")
        Catch ex As Exception
            Throw (ex)
        Finally
            LoadingHelper.LoadingClose()
        End Try
        ' The return value is set by assigning to the function name, so an interrupted run returns
        ' the initial empty string.
        getSelectedReferData = result
    End Function
End Class
