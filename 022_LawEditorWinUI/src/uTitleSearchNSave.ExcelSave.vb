' Exports the rows ticked in the law-title grid to an Excel file, and lets a double-click save one
' law through the save button's handler. The export first checks that some row is ticked, then
' builds five header cells and one five-cell row per ticked grid row, and hands both to
' UtilExcel.saveExcel with the first ticked title in the file title. A loading panel with a
' progress bar is open for the whole export and is closed in every exit path.
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors.Repository
Imports System.Threading

Partial Public Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 2016.1 excel저장
    ''' </summary>
    Private Sub btn_saveExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_saveExcel.Click

        If SelectRowChecked_Confirm() = True Then

            LoadingHelper.NowLoading("법령명 저장", "선택된 법령목록을 엑셀파일로 저장합니다.", False, False)
            ' The bar runs from 0 to RowCount + 5; with 10 grid rows the range is 0 to 15, and
            ' each ticked row advances it one step.
            LoadingHelper.ProgressBarInitSecond(0, gv_lawList.RowCount + 5, 1)

            Try
                'EXCEL 저장 헤더
                Dim lstHead As New List(Of FrameWork.Com.ExcelCellData)
                ' The first argument is the column width, so the title column is 350 wide and the
                ' other four are 100 each.
                lstHead.Add(New FrameWork.Com.ExcelCellData(350, "법령명"))
                lstHead.Add(New FrameWork.Com.ExcelCellData(100, "법령종류"))
                lstHead.Add(New FrameWork.Com.ExcelCellData(100, "공포번호"))
                lstHead.Add(New FrameWork.Com.ExcelCellData(100, "공포일자"))
                lstHead.Add(New FrameWork.Com.ExcelCellData(100, "시행일자"))

                'EXCEL데이터
                Dim mData As New List(Of List(Of FrameWork.Com.ExcelCellData))

                Dim filename As String = ""
                For i As Integer = 0 To gv_lawList.RowCount - 1

                    If Me.m_grid_chkm.IsRowSelected(i) Then

                        Dim lstData As New List(Of FrameWork.Com.ExcelCellData)

                        LoadingHelper.ProgressBarPerformStep("")

                        Dim compDt As Date = Date.Today

                        ' Only the first ticked row sets the name; ticking "A" and "B" gives a
                        ' title ending in "(A 외)".
                        If filename.Length = 0 Then filename = gv_lawList.GetRowCellValue(i, "lawTitle")

                        ' The colour stays at its default unless the effective-date check below
                        ' picks red, and all five cells of the row share it.
                        Dim lstColor As FrameWork.Com.ExcelCellData.ExcelCellColor = Nothing

                        Try
                            ' A row whose effective date is after today is marked red; if the
                            ' comparison itself throws, the row is marked red as well.
                            If gv_lawList.GetRowCellValue(i, "EF_YD_DESC") > compDt Then
                                lstColor = FrameWork.Com.ExcelCellData.ExcelCellColor.RED
                            End If
                        Catch ex As Exception
                            lstColor = FrameWork.Com.ExcelCellData.ExcelCellColor.RED
                        End Try

                        lstData.Add(New FrameWork.Com.ExcelCellData(gv_lawList.GetRowCellValue(i, "lawTitle"), lstColor, FrameWork.Com.ExcelCellData.ExcelCellColor.WHITE, FrameWork.Com.ExcelCellData.ExcelCellAlign.LEFT, FrameWork.Com.ExcelCellData.ExcelCellType.TEXT, "", True))
                        lstData.Add(New FrameWork.Com.ExcelCellData(gv_lawList.GetRowCellValue(i, "lsClsNm"), lstColor, FrameWork.Com.ExcelCellData.ExcelCellColor.WHITE, FrameWork.Com.ExcelCellData.ExcelCellAlign.CENTER, FrameWork.Com.ExcelCellData.ExcelCellType.TEXT, "", True))
                        lstData.Add(New FrameWork.Com.ExcelCellData(gv_lawList.GetRowCellValue(i, "anc_no"), lstColor, FrameWork.Com.ExcelCellData.ExcelCellColor.WHITE, FrameWork.Com.ExcelCellData.ExcelCellAlign.CENTER, FrameWork.Com.ExcelCellData.ExcelCellType.TEXT, "", True))
                        lstData.Add(New FrameWork.Com.ExcelCellData(gv_lawList.GetRowCellValue(i, "anc_yd"), lstColor, FrameWork.Com.ExcelCellData.ExcelCellColor.WHITE, FrameWork.Com.ExcelCellData.ExcelCellAlign.CENTER, FrameWork.Com.ExcelCellData.ExcelCellType.TEXT, "", True))
                        lstData.Add(New FrameWork.Com.ExcelCellData(gv_lawList.GetRowCellValue(i, "EF_YD_DESC"), lstColor, FrameWork.Com.ExcelCellData.ExcelCellColor.WHITE, FrameWork.Com.ExcelCellData.ExcelCellAlign.CENTER, FrameWork.Com.ExcelCellData.ExcelCellType.TEXT, "", True))

                        mData.Add(lstData)

                    End If
                Next

                'excel;
                UtilExcel.saveExcel(Me.saveFD, "법령명검색 목록 저장 (" & filename & " 외)", _
                                         lstHead, mData, True)

            Catch ex1 As System.Threading.ThreadInterruptedException
                ' An interrupted or aborted thread leaves silently, but the Finally block still
                ' closes the loading panel.
                Return
            Catch ex2 As System.Threading.ThreadAbortException
                Return
            Catch ex As Exception
                ' Logged as HwpSave logs its error: the list is written before the file is opened, and the panel goes on.
                UtilLog.DateLog(ex)
            Finally
                LoadingHelper.ProgressBarPerformStepAdd(100, "")
                LoadingHelper.LoadingClose()
            End Try

        Else
            ' Reached only when no row is ticked, so no loading panel is ever opened in this case.
            FrameWork.Com.MessageHelper.openMessageBox("저장할 목록을 선택하세요")
        End If

    End Sub

    ''' <summary>
    ''' 2016.1 선택된 row가 존재하는지 체크
    ''' </summary>
    Private Function SelectRowChecked_Confirm() As Boolean

        ' Stops at the first ticked row; an empty grid gives False.
        For i As Integer = 0 To gv_lawList.RowCount - 1

            If Me.m_grid_chkm.IsRowSelected(i) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub grd_lawList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles gd_lawList.DoubleClick


        ' Any answer other than Yes returns before the selection is touched.
        If Not MessageHelper.openMessageYesNo("선택된 법령을 저장하시겠습니까?", MessageHelper.DialogType.Question) = Windows.Forms.DialogResult.Yes Then
            Return
        End If

        ' 체크로우 없어야함(클릭시 전부 클리어 했기때문에 실제로는 동일함)
        For i As Integer = 0 To gv_lawList.RowCount - 1

            If Me.m_grid_chkm.IsRowSelected(i) Then

                ' The first ticked row found clears the whole selection, so later iterations find
                ' none ticked.
                Me.m_grid_chkm.selection.Clear()

            End If

        Next

        ' 클릭 row 체크

        Me.m_grid_chkm.SelectRow(gv_lawList.FocusedRowHandle, True)

        ' Reuses the save button's handler with the same sender and arguments, after the focused
        ' row has become the only ticked row.
        Me.bt_save_Click(sender, e)


    End Sub


End Class
