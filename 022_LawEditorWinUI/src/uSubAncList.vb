' Shows, inside the analyze-result popup, one grid row for each effective date of the workspace
' law and one for each other-law amendment, and opens the row the user picks. The constructor
' first builds the grid's empty column schema with updateGrid, then fills it with updateDataTable.
' The fill turns each revision-history row into a display date through getEfYdDateStr and sets its
' status from the workspace's law data. The row style handler colours rows by that status, and a
' double-click or the select button runs openWorkspace, which saves every editor, hands the choice
' to the main form's background worker and closes the popup.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraLayout

Public Class uSubAncList

    ''' <summary>
    ''' Owning popup: it supplies the announcement date control, the isNew flag and the main form
    ''' used when a row is opened.
    ''' </summary>
    Private frmParentPage As frmPGAnalyzeResultPop

    ''' <summary>
    ''' Provides makeDateFormat, which getEfYdDateStr uses for SP-type dates.
    ''' </summary>
    Private Property lawPGUtilComWork As LawPGUtilComWork

    Public Property workspaceDataList As LawViewMainList

    ''' <summary>
    ''' The fields are set before the grid is built and filled. updateGrid must run before
    ''' updateDataTable, because the fill returns early when the grid has no DataTable bound. The
    ''' parent's uSubAncInfo.dt_ancYd must already hold a value, since the fill reads it for non-SP
    ''' rows.
    ''' </summary>
    Public Sub New(ByVal frmPGAnalyzeResultPop As frmPGAnalyzeResultPop, ByRef workspaceDataList As LawViewMainList)

        Me.workspaceDataList = workspaceDataList

        frmParentPage = frmPGAnalyzeResultPop
        lawPGUtilComWork = New LawPGUtilComWork

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.

        updateGrid()

        updateDataTable()


        ' For a new analysis the confirm layout item is shown; otherwise its visibility is left as
        ' the designer set it.
        If frmParentPage.isNew Then
            Me.lc_confirm.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If

    End Sub

    Private Sub frmUSubAncList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Rebinds the grid to a new, empty table whose columns hold number, kind, law name, effective
    ''' date, target article, status, confirm label, list type and key. Val5 and Val6 have no
    ''' caption.
    ''' </summary>
    Public Sub updateGrid()
        Dim newDataTable As DataTable = New DataTable

        Dim dcVal As DataColumn = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val1"
        dcVal.Caption = "번호"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val2"
        dcVal.Caption = "항목"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val3"
        dcVal.Caption = "법령명"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val4"
        dcVal.Caption = "시행일"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val5"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val6"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val7"
        dcVal.Caption = "확인"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        ' Stores the enum value itself: EFList for revision rows, ANCList for other-law rows.
        dcVal.DataType = GetType(EFListType)
        dcVal.ColumnName = "Val8"
        dcVal.Caption = "GB"
        newDataTable.Columns.Add(dcVal)

        dcVal = New DataColumn
        dcVal.DataType = GetType(String)
        dcVal.ColumnName = "Val9"
        dcVal.Caption = "Key"
        newDataTable.Columns.Add(dcVal)

        Me.grd_ancList.DataSource = newDataTable
    End Sub

    ''' <summary>
    ''' Refills the bound table in place. Val1 numbering continues from the revision rows into the
    ''' other-law rows, so with three revisions the first other-law row is numbered 4.
    ''' </summary>
    Private Sub updateDataTable()
        Dim grid_dataTable As DataTable = Me.grd_ancList.DataSource

        If grid_dataTable Is Nothing Then
            Return
        End If

        grid_dataTable.Rows.Clear()

        '연혁데이터
        Dim dtYeonhv As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.LawRevs)
        Dim jcnt As Integer = 1

        ' Keeps the effective date of the last basic row. Other-law rows reuse it, so it stays
        ' empty when no revision row is basic.
        Dim bEfYd As String = ""

        ' Captured before the loop. It is used to recognise the law and date currently open, and
        ' it is written back after the loop.
        Dim bkEfYd As String = workspaceDataList.LawViewMainLawDataList.LawSelectEFDate
        Dim bkEfLaName As String = workspaceDataList.LawViewMainLawDataList.LawName

        ' Thread interruption or abort ends the fill silently and keeps whatever rows were already
        ' added; any other exception goes back to the caller.
        Try

            If dtYeonhv IsNot Nothing Then
                For Each dr As DataRow In dtYeonhv.Rows

                    Dim efydStr As String = ""
                    ' SP rows start from their own DATE. Every other type starts from the
                    ' announcement date entered in the parent popup.
                    If dr("DATE_TYPE").Equals("SP") Then
                        efydStr = getEfYdDateStr(dr("DATE"), dr("DATE_TYPE"), dr("CONDITION_DATE"))
                    Else
                        efydStr = getEfYdDateStr(Me.frmParentPage.uSubAncInfo.dt_ancYd.EditValue, dr("DATE_TYPE"), dr("CONDITION_DATE"))

                    End If


                    Dim drNew As DataRow = grid_dataTable.NewRow()
                    drNew("Val1") = jcnt


                    Dim parseYd As System.DateTime
                    Try
                        parseYd = System.DateTime.ParseExact(UtilString.removeBlank(dr("DATE")), "yyyy.M.d.", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    Catch ex As Exception
                        parseYd = System.DateTime.ParseExact(dr("DATE"), "yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    End Try

                    drNew("Val5") = "" '대상조문이 제거되어 빈값으로 만듬


                    ' A row is basic when JOMUN is 기본 or BASIC_YN is Y. Any other row is a proviso
                    ' row, whose target article comes from the fifth column (index 4) of the
                    ' revision row.
                    If dr("JOMUN") = "기본" Or dr("BASIC_YN").Equals("Y") Then '기본
                        drNew("Val2") = "기본시행일"
                        bEfYd = efydStr


                    Else '단서
                        drNew("Val2") = "단서시행일"
                        drNew("Val5") = dr(4)  '대상 조문번호 


                    End If

                    drNew("Val3") = workspaceDataList.LawViewMainLawDataList.LawName

                    drNew("Val4") = efydStr
                    ' Status comes from the law data stored for this effective date. It is 완료 once
                    ' that data is executed, 진행중 when its title and date match the law open on
                    ' entry, and 대기 otherwise, including when no data exists.
                    Dim workLawsuData As LawViewMainLawDataSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.Law, efydStr).GetLawData("")
                    If workLawsuData IsNot Nothing AndAlso workLawsuData.isExec = True Then
                        drNew("Val6") = "완료"
                    ElseIf workLawsuData IsNot Nothing AndAlso workLawsuData.LawTitle = bkEfLaName AndAlso workLawsuData.EFDate = bkEfYd Then
                        drNew("Val6") = "진행중"
                    Else
                        drNew("Val6") = "대기"
                    End If

                    drNew("Val7") = "확인"
                    drNew("Val8") = EFListType.EFList
                    drNew("Val9") = efydStr
                    grid_dataTable.Rows.Add(drNew)
                    jcnt += 1
                Next
            End If

            If workspaceDataList.LawViewMainDataListTabeob IsNot Nothing Then

                ' Each other-law amendment gets one row, with the basic effective date and no
                ' target article. Its key is the law name, not a date.
                For Each mainTabeob As LawViewMainLawData In workspaceDataList.LawViewMainDataListTabeob
                    Dim drNew As DataRow = grid_dataTable.NewRow()
                    drNew("Val1") = jcnt
                    drNew("Val2") = "타법개정"
                    drNew("Val3") = mainTabeob.LawName

                    drNew("Val4") = bEfYd

                    drNew("Val5") = ""


                    ' These rows have only two states: 완료 when LawIsExec is set, 대기 otherwise.
                    If mainTabeob Is Nothing OrElse mainTabeob.LawIsExec = True Then
                        drNew("Val6") = "완료"
                    Else
                        drNew("Val6") = "대기"
                    End If


                    drNew("Val7") = "확인"
                    drNew("Val8") = EFListType.ANCList
                    drNew("Val9") = mainTabeob.LawName

                    grid_dataTable.Rows.Add(drNew)

                    jcnt += 1
                Next


            End If

            ' Restores the selected effective date read on entry, so the property ends with the
            ' value it had before the loop's lookups.
            workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = bkEfYd

        Catch eThread As System.Threading.ThreadInterruptedException

        Catch eThread As System.Threading.ThreadAbortException

        Catch e As Exception
            Throw e
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Turns a base date into a display date "yyyy. M. d." for ANC rows with conditions and for SP
    ''' rows. Other inputs come back unchanged except that hyphens are removed. On any exception it
    ''' logs the error and returns Nothing.
    ''' </summary>
    Public Function getEfYdDateStr(ByVal in_ancYd As String, ByVal DATE_TYPE As String, ByVal CONDITION_DATE As String) As String

        Try
            in_ancYd = in_ancYd.Replace("-", "")
            Dim resultEvYd As String
            If DATE_TYPE.Equals("ANC") Then

                ' An ANC row with an empty condition keeps the base date as given, with its
                ' hyphens already stripped.
                If CONDITION_DATE.Trim.Length > 0 Then

                    Dim rawAncYd As DateTime
                    ' Accepts either the dotted "yyyy.M.d." form, with blanks removed, or the
                    ' compact yyyyMMdd form.
                    If in_ancYd.Contains(".") Then
                        rawAncYd = System.DateTime.ParseExact(UtilString.removeBlank(in_ancYd), "yyyy.M.d.", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    Else
                        rawAncYd = System.DateTime.ParseExact(in_ancYd, "yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    End If

                    ' Conditions are comma-separated and applied one after another. For example, a
                    ' base of 20240101 with "1Y,3M", if getMatchFirstDigit yields 1 and 3, becomes
                    ' 2025.1.1 and then 2025. 4. 1.
                    For Each efcondition As String In CONDITION_DATE.Split(",")
                        Dim periodCount As Integer = 0
                        periodCount = UtilString.getMatchFirstDigit(efcondition)


                        ' Y is tested before M and M before D, so each piece shifts only one unit.
                        ' A count of zero or less leaves the date unchanged.
                        If efcondition.Contains("Y") And periodCount > 0 Then
                            rawAncYd = rawAncYd.AddYears(periodCount)
                        ElseIf efcondition.Contains("M") And periodCount > 0 Then
                            rawAncYd = rawAncYd.AddMonths(periodCount)
                        ElseIf efcondition.Contains("D") And periodCount > 0 Then
                            rawAncYd = rawAncYd.AddDays(periodCount)
                        End If
                    Next

                    resultEvYd = rawAncYd.ToString("yyyy. M. d.")
                Else
                    '원본데이터 보존이 필요함
                    resultEvYd = in_ancYd
                End If

            ElseIf DATE_TYPE.Equals("SP") Then
                Dim makeDate As DateTime = lawPGUtilComWork.makeDateFormat(in_ancYd)
                resultEvYd = makeDate.ToString("yyyy. M. d.")
            Else
                resultEvYd = in_ancYd
            End If

            Return resultEvYd

        Catch ex As System.Exception
            UtilLog.DateLog(ex)
        End Try

    End Function

    Public Sub updateAncDate()

    End Sub

    ''' <summary>
    ''' Only real data rows (handle zero or above) are styled. Completed rows are blue on sky blue,
    ''' in-progress rows are red on pink, and waiting rows keep the default look.
    ''' </summary>
    Private Sub GridView1_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gv_ancList.RowStyle
        If (e.RowHandle >= 0) Then
            Dim category As String = gv_ancList.GetRowCellValue(e.RowHandle, "Val6")
            If category = "완료" Then
                e.Appearance.BackColor = System.Drawing.Color.SkyBlue
                e.Appearance.ForeColor = System.Drawing.Color.Blue
            ElseIf category = "진행중" Then
                e.Appearance.BackColor = System.Drawing.Color.Pink
                e.Appearance.ForeColor = System.Drawing.Color.Red
            End If
        End If
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The popup reports Cancel to whoever opened it and then closes.
        ParentForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ParentForm.Close()
    End Sub

    Private Sub grd_ancList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_ancList.DoubleClick
        openWorkspace()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        openWorkspace()
    End Sub

    Public Sub openWorkspace()
        ' With no focused row nothing happens.
        Dim dr As DataRow = gv_ancList.GetFocusedDataRow()
        If dr Is Nothing Then
            Return
        End If

        Dim strGubun As String = CType(dr("Val2"), String)
        Dim strLawTitle As String = CType(dr("Val3"), String)
        ' Val4 is normalised to yyyyMMdd, which becomes the title passed on for revision rows.
        Dim strEfDate As String = UtilString.toDateFormat(CType(dr("Val4"), String)).ToString("yyyyMMdd")

        Dim efGubun = EFListType.EFList
        Dim efTitle As String = strEfDate

        ' Rows whose kind starts with 타법 open as an amendment list, keyed by law name instead of
        ' date.
        If strGubun.IndexOf("타법") = 0 Then
            efGubun = EFListType.ANCList
            efTitle = strLawTitle
        End If

        ' All open editors are saved before the worker switches the workspace to the chosen list.
        ' The popup closes only after both steps succeed.
        Try
            '현 워크스페이스 전체 저장
            frmParentPage.frmmain.workspaceEditorTab.SetEditorDataAllSave()
            frmParentPage.frmmain.mainBackWorker.SetPGLawEFList(efGubun, efTitle)

            frmParentPage.Close()

        Catch ex As ExceptionLaw
            ' Law-specific errors show their own message and other errors show a generic one. In
            ' both cases the popup stays open.
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

End Class
