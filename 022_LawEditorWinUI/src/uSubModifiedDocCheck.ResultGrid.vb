' Exports the check-error grid to an Excel file, colours flagged rows in the detection grid and
' opens a settings popup. For the export, rows of the DataTable bound to grd_checkErrorList become
' rows of ExcelCellData cells. Those rows and four header cells go to UtilExcel.saveExcel through
' the saveFD dialog, while LoadingHelper shows progress that is always closed at the end.
#Region " using "
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Com.LawUtil
Imports LawEditor.Util.Analyzer
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure.Redmine
Imports LawEditor.UI.Webkit
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Diff.DiffUtil
Imports LawEditor.FrameWork.Com.UtilHTML

Imports LawEditor.FrameWork.ResourceTextCom
#End Region
Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

#Region "print"

    Private Sub btn_saveExcel_Click(sender As Object, e As EventArgs) Handles btn_saveExcel.Click
        Dim listTable As DataTable = CType(Me.grd_checkErrorList.DataSource, DataTable)

        ' If the grid has no DataSource, listTable is Nothing, the null-conditional comparison
        ' yields Nothing, and the Else branch shows the "nothing to save" message instead.
        If listTable?.Rows.Count > 0 Then
            LoadingHelper.NowLoading("조문 검사결과 목록 저장", "검사결과를 엑셀파일로 저장합니다.", False, False)
            ' The range gets one step per exported row plus 5 more; the Finally block adds 100 so
            ' the bar always ends full.
            LoadingHelper.ProgressBarInitSecond(0, gv_checkErrorList_all.Rows.Count + 5, 1)


            Try
                Dim titles As List(Of ExcelCellData) = New List(Of ExcelCellData)
                Dim arrData As List(Of List(Of ExcelCellData)) = New List(Of List(Of ExcelCellData))

                ' These four header cells match the four cells built for each data row below, so
                ' both must change together.
                titles.Add(New ExcelCellData(180, "검사항목"))
                titles.Add(New ExcelCellData(200, "대상조문"))
                titles.Add(New ExcelCellData(600, "검토결과"))
                titles.Add(New ExcelCellData(80, " "))
                Dim arrSubData As List(Of ExcelCellData)
                Dim title As String
                Dim junCode As String
                Dim checkDesc As String
                Dim link As String
                Dim jobType As String
                ' Columns are read by position (1, 3, 4 and 12), so reordering the bound table's
                ' columns changes what is exported.
                For Each row As DataRow In listTable.Rows
                    title = row.Item(1).trim
                    junCode = row.Item(3).trim
                    checkDesc = row.Item(4).trim
                    link = row.Item(5) + ""
                    jobType = row.Item(12) + ""

                    arrSubData = New List(Of ExcelCellData)
                    LoadingHelper.ProgressBarPerformStep("")
                    arrSubData.Add(New ExcelCellData(title, ExcelCellData.ExcelCellColor.BLACK, ExcelCellData.ExcelCellColor.WHITE, ExcelCellData.ExcelCellAlign.CENTER_BOX, ExcelCellData.ExcelCellType.TEXT, "", True))
                    arrSubData.Add(New ExcelCellData(junCode, ExcelCellData.ExcelCellColor.BLACK, ExcelCellData.ExcelCellColor.WHITE, ExcelCellData.ExcelCellAlign.LEFT_BOX, ExcelCellData.ExcelCellType.TEXT, "", True))
                    arrSubData.Add(New ExcelCellData(checkDesc, ExcelCellData.ExcelCellColor.BLACK, ExcelCellData.ExcelCellColor.WHITE, ExcelCellData.ExcelCellAlign.LEFT_BOX, ExcelCellData.ExcelCellType.TEXT, "", True))

                    ' A blank jobType still adds an empty cell so every row keeps four cells.
                    ' Otherwise a LINK cell is added whose target is the jobType value, e.g.
                    ' jobType "A" gives a link cell that shows the fixed link label and points to
                    ' "A".
                    If (jobType Is Nothing OrElse jobType.Trim.Length <= 0) Then
                        arrSubData.Add(New ExcelCellData("", ExcelCellData.ExcelCellColor.BLACK, ExcelCellData.ExcelCellColor.WHITE, ExcelCellData.ExcelCellAlign.LEFT_BOX, ExcelCellData.ExcelCellType.TEXT, "", True))
                    Else
                        arrSubData.Add(New ExcelCellData("바로가기", ExcelCellData.ExcelCellColor.BLACK, ExcelCellData.ExcelCellColor.WHITE, ExcelCellData.ExcelCellAlign.LEFT_BOX, ExcelCellData.ExcelCellType.LINK, jobType, True))
                    End If

                    arrData.Add(arrSubData)
                Next
                Dim fileName As String = ""

                ' The law name, when present, is wrapped in corner brackets and put before the
                ' base name, e.g. "X" gives "「X」 조문 검사 결과목록 저장"; otherwise only the base name is
                ' used.
                If workspaceDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName IsNot Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 Then
                    fileName = "「" + workspaceDataList.LawViewMainLawDataList.LawName.Trim + "」 "
                End If
                UtilExcel.saveExcel(saveFD, fileName + "조문 검사 결과목록 저장", titles, arrData, True)

            Catch ex As Threading.ThreadInterruptedException
            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                Throw ex
            Finally
                LoadingHelper.ProgressBarPerformStepAdd(100, "")
                LoadingHelper.LoadingClose()
            End Try
        Else
            MessageHelper.openMessageBox("저장할 목록이 없습니다.")

        End If
    End Sub


#End Region


    ''' <summary>
    ''' Runs for each cell drawn. When the row's col_hasError value converts to True, only the cells
    ''' in the columns with handles 0 and 1 get red text.
    ''' </summary>
    Private Sub GridView2_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gv_detectErrorList.RowCellStyle
        Dim hasError As Boolean = CBool(gv_detectErrorList.GetRowCellValue(e.RowHandle, "col_hasError"))

        If hasError Then

            If e.Column.ColumnHandle = 0 Or e.Column.ColumnHandle = 1 Then
                e.Appearance.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes this control to the popup. If the parent form is not an frmMain, the cast throws and
    ''' the error is only logged, so no popup appears.
    ''' </summary>
    Private Sub btn_more_Click(sender As Object, e As EventArgs) Handles btn_more.Click
        Try
            Dim frm As frmSettingMorePop = New frmSettingMorePop(Me)
            LawUtilCom.FormShow(frm, CType(Me.ParentForm, frmMain), False, False)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

End Class
