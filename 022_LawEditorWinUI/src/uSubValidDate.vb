' A user control that shows one effective date per row of a workspace table in grid grd_validDate.
' The constructor stores the parent popup and the workspace list, builds the UI, and calls
' updateAncDate, which fills column 1 of each row from the parent's anc list grid. It then calls
' updateList, which binds the table to the grid. Editing grid column 4 with long text rewrites
' that cell as a formatted date and rebinds the table. The buttons close the parent popup with a
' dialog result.
Imports DevExpress.Utils
Imports DevExpress.XtraLayout
Imports DevExpress.XtraEditors
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Public Class uSubValidDate

#Region "Member Variables"
    ''' <summary>
    ''' The parent popup. Its uSubAncInfo and uSubAncList are read when dates are filled, and its
    ''' DialogResult is set when this control closes it.
    ''' </summary>
    Private frmParentPage As frmPGAnalyzeResultPop
    Private Property workspaceDataList As LawViewMainList
#Region "Properties"
    ''' <summary>
    ''' Both fields must be assigned before updateAncDate runs, because it reads both. updateList
    ''' runs afterwards so the grid is bound to the already updated dates.
    ''' </summary>
    Public Sub New(ByVal frmPGAnalyzeResultPop As frmPGAnalyzeResultPop, ByRef workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList
        Me.frmParentPage = frmPGAnalyzeResultPop
        InitializeComponent()
        updateAncDate()
        updateList()
    End Sub
#End Region
#End Region

#Region "Event"
    Private Sub uLawEditorSententceExamine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
#End Region

#Region "Method"
    Public Sub updateAncDate()

        Try
            Dim dtAD As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.부칙별_기본정보_목록_및_시행일자_항목)
            Dim lawUtilCom As New LawPGUtilComWork
            For Each r As DataRow In dtAD.Rows
                Dim ADValidDate As String = ""
                ' Column 2 of the workspace row is the key looked up inside column 4 of the anc
                ' list grid.
                Dim ancIndex As String = r(2)

                Dim lawDiffAll As String = ""
                ' When the parent has no uSubAncInfo, no lookup happens and the row's date becomes
                ' empty.
                If Not (frmParentPage.uSubAncInfo Is Nothing) Then
                    Dim dtGrd As DataTable = CType(frmParentPage.uSubAncList.grd_ancList.DataSource, DataTable)
                    ' A grid row whose column 4 contains ancIndex wins and ends the loop.
                    ' Otherwise the last row whose column 1 is "기본시행일" supplies its column 3. For
                    ' example, with ancIndex "3" and a single 기본시행일 row, that row's date is used.
                    For Each rgr As DataRow In dtGrd.Rows

                        If rgr(4).indexof(ancIndex) >= 0 Then
                            ADValidDate = rgr(3)
                            Exit For
                        ElseIf rgr(1).ToString.Equals("기본시행일") Then
                            ADValidDate = rgr(3)
                        End If
                    Next
                End If

                ' The date is written even when empty, so an earlier value is always replaced.
                r(1) = ADValidDate
            Next
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Other exceptions are logged and rethrown to the caller, including the constructor.
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub
    Public Sub updateList()
        Try

            Dim dtAD As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.부칙별_기본정보_목록_및_시행일자_항목)

            ' A table with rows is bound as is. parseADValidDate runs only when the table is
            ' missing or empty.
            If Not (dtAD Is Nothing OrElse dtAD.Rows.Count <= 0) Then
                Me.grd_validDate.DataSource = dtAD
                Exit Sub
            Else
                parseADValidDate()
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub

    Public Sub parseADValidDate()
        If IsNothing(workspaceDataList) OrElse IsNothing(workspaceDataList.LawViewMainLawDataList) OrElse _
            IsNothing(workspaceDataList.LawViewMainLawDataList.LawViewLawDataList) Then
            Exit Sub
        Else
            Try
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
        End If
    End Sub
#End Region

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' The parent closes with OK only when valueCheck returns True.
            If frmParentPage.uSubAncInfo.valueCheck() Then
                Me.frmParentPage.DialogResult = Windows.Forms.DialogResult.OK
                Me.frmParentPage.Close()
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.frmParentPage.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.frmParentPage.Close()
    End Sub

    Private Sub gv_validDate_ShownEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_validDate.ShownEditor

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

    End Sub

    Private Sub gv_validDate_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gv_validDate.CellValueChanged

        Select Case e.Column.ColumnHandle

            Case 4
                ' Only text longer than 15 characters is reformatted. The "yyyy. M. d." result is
                ' at most 12 characters, so a reformatted value never passes this check again.
                If (e.Value).ToString.Length > 15 Then
                    Dim iRow As Integer = e.RowHandle
                    Dim u As New LawPGUtilComWork
                    Dim newDate = u.makeDateFormat((e.Value).ToString).ToString("yyyy. M. d.")
                    ' The row handle is resolved to its bound DataRow and the column handle serves
                    ' as its column ordinal, so this relies on Val5 being column 4.
                    gv_validDate.GetDataRow(iRow)(e.Column.ColumnHandle) = newDate
                    ' Rebinding refreshes the grid so it shows the rewritten cell.
                    updateList()
                End If
        End Select

    End Sub
End Class
