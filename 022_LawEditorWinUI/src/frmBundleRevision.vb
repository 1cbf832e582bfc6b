' Lets the user edit the workspace's bundle-revision term list in a grid and apply it, or close
' and get back the list as it was when the form loaded. Load binds the grid to the live
' UserBundleRevision table and keeps a copy of it. Shown opens the add dialog for the passed text
' unless that text is already a saved term. A row's link either deletes a row flagged "1" or moves
' a row flagged "0" into a side table. Applying sets BundleRevChk so that closing keeps the
' result. Otherwise every close rebuilds the list from the copy.
Imports LawEditor.Biz.Structure.Presenter
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

Public Class frmBundleRevision

#Region "Property"

    ''' <summary>
    ''' Holds rows taken out of the grid whose flag was "0". BundleRevision runs these with True,
    ''' before the remaining grid rows.
    ''' </summary>
    Private compareTable As New DataTable
    ''' <summary>
    ''' Copy of the term list taken at load. ConfirmWord searches it, and ChkApply rebuilds the live
    ''' list from it.
    ''' </summary>
    Private SaveTable As New DataTable
    ''' <summary>
    ''' Set once a row has been moved into compareTable. BundleRevision merges that table back into
    ''' the sorted copy only when it is set.
    ''' </summary>
    Private chk As Boolean = False
    ''' <summary>
    ''' Text to check against saved terms and to prefill the add dialog. When it is empty, the
    ''' dialog is not opened.
    ''' </summary>
    Public stxt As String = ""
    Private dragWordChk As Boolean = False

    Public Property workspaceDataList As LawViewMainList

#End Region

#Region "생성자"
    Sub New(ByVal workspaceDataList As LawViewMainList)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.workspaceDataList = workspaceDataList

        LawUtilCom.LawFormInit(Me.Controls)
    End Sub
#End Region

#Region "frmBundleRevision_Load"
    Private Sub frmBundleRevision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is bound to the live table itself, so deletes and renumbering through the grid
        ' change the workspace list directly.
        GrdCur_Rev_Word.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision)
        SaveTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision).Copy
        setTable()
    End Sub
#End Region

#Region "ConfirmWord"
    Private Sub ConfirmWord()

        For Each DR As DataRow In SaveTable.Rows
            ' A saved term equal to the passed text counts as already listed, so the add
            ' dialog is skipped.
            If DR(0).ToString() = stxt.Trim() Then
                dragWordChk = True
                Exit For
            End If
        Next

        ' Both conditions are evaluated, because And does not short-circuit.
        If Not dragWordChk And stxt <> "" Then
            Dim FormConfirmWordItemAdd As New frmBundleRevisionItemAdd(workspaceDataList)
            FormConfirmWordItemAdd.TxtRevisionBef.Text = stxt.Trim()
            FormConfirmWordItemAdd.ShowDialog(Me)
        End If

    End Sub
#End Region

#Region "setTable"
    ''' <summary>
    ''' These columns must exist before compareTable.NewRow is called. Val4 is Integer to match the
    ''' order column (index 3).
    ''' </summary>
    Private Sub setTable()

        compareTable.Columns.Add("Val1", GetType(String))
        compareTable.Columns.Add("Val2", GetType(String))
        compareTable.Columns.Add("Val3", GetType(String))
        compareTable.Columns.Add("Val4", GetType(Integer))
        compareTable.Columns.Add("Val5", GetType(String))
        compareTable.Columns.Add("Val6", GetType(String))

    End Sub
#End Region

#Region "LawBtn2_Click"
    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn2.Click
        ChkApply()
        Me.Close()
    End Sub
#End Region

#Region "ChkApply"
    Private Sub ChkApply()
        ' BundleRevChk is False unless LawBtn1 applied the list. In that case the live list is
        ' cleared and refilled from the snapshot, with every flag "0". Clearing first means a
        ' second call gives the same result.
        If LawEditorProgramInfo.BundleRevChk = False Then
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision).Clear()
            For i As Integer = 0 To SaveTable.Rows.Count - 1
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemBundleRevisionTermList(SaveTable.Rows(i)(0), SaveTable.Rows(i)(1), "0", LawRevPartType.BundleRevision)
            Next
        End If
    End Sub
#End Region

#Region "LawBtnBundleItemAdd_Click"
    Private Sub LawBtnBundleItemAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnBundleItemAdd.Click
        Dim FormConfirmWordItemAdd As New frmBundleRevisionItemAdd(workspaceDataList)
        FormConfirmWordItemAdd.ShowDialog(Me)
        ' Rebinds the grid so rows added in the dialog show.
        GrdCur_Rev_Word.DataSource = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision)
    End Sub
#End Region

#Region "RepositoryItemHyperLinkEdit1_Click"
    Private Sub RepositoryItemHyperLinkEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemHyperLinkEdit1.Click
        Dim TempTable As DataTable = GrdCur_Rev_Word.DataSource
        ' This data-source index is used on both TempTable and the live table. They are the same
        ' rows while the grid is bound to the live table.
        Dim focusnum As Integer = Me.GridView1.GetFocusedDataSourceRowIndex
        ' Marks the list as unapplied again, so closing restores the snapshot.
        LawEditorProgramInfo.BundleRevChk = False
        Dim compareRow As DataRow = compareTable.NewRow()
        Try
            If TempTable.Rows(focusnum)(4) = "1" Then
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision).Rows(focusnum).Delete()
            ElseIf TempTable.Rows(focusnum)(4) = "0" Then
                ' The flag is set to "2" before the row is copied, so compareTable keeps "2" in
                ' column 4.
                TempTable.Rows(focusnum)(4) = "2"
                compareRow(0) = TempTable.Rows(focusnum)(0)
                compareRow(1) = TempTable.Rows(focusnum)(1)
                compareRow(2) = TempTable.Rows(focusnum)(2)
                compareRow(3) = TempTable.Rows(focusnum)(3)
                compareRow(4) = TempTable.Rows(focusnum)(4)
                compareTable.Rows.Add(compareRow)
                chk = True
                TempTable.Rows(focusnum).Delete()

            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message)
        End Try
        GrdCur_Rev_Word.DataSource = TempTable
        ' Renumbers column 3 from 1 in row order. For example, three remaining rows get 1, 2 and
        ' 3.
        Dim i As Integer = 1
        For k As Integer = 0 To TempTable.Rows.Count - 1
            TempTable.Rows(k)(3) = i
            i = i + 1
        Next
    End Sub
#End Region

#Region "LawBtn1_Click"
    Private Sub LawBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn1.Click
        LawEditorProgramInfo.BundleRevChk = True
        Try
            ' This local hides the compareTable field. BundleRevision still uses the field for the
            ' removed rows.
            Dim compareTable = CType(GrdCur_Rev_Word.DataSource, DataTable)
            BundleRevision(compareTable)
            Me.Close()
        Catch ex As ExceptionLaw
            ' Only ExceptionLaw is caught, and it is replaced with a fixed message. Other
            ' exceptions pass unchanged.
            Throw New ExceptionLaw("일괄자구변경 목록 생성 실패")
        End Try
    End Sub
#End Region

#Region "BundleRevision"

    Private Sub BundleRevision(ByVal table As DataTable)

        ' Saves all editor data before the revision runs over it.
        DirectCast(Owner, frmMain).workspaceEditorTab.SetEditorDataAllSave()

        Dim bizLogic As New LawBundleRevisionUtil(workspaceDataList)
        Dim dv As New Data.DataView(table)
        dv.Sort = "Val1 Desc"
        ' ToTable returns a new, sorted table, so later steps no longer touch the grid's table.
        table = dv.ToTable

        Dim dv1 As New Data.DataView(compareTable)
        dv1.Sort = "Val1 Desc"
        compareTable = dv1.ToTable

        If compareTable IsNot Nothing Then
            bizLogic.BundleRevision(compareTable, True)
        End If
        ' The removed rows (True) run first, then the remaining rows (False).
        bizLogic.BundleRevision(table, False)
        For i As Integer = 0 To table.Rows.Count - 1
            Try
                ' Resets each live row's flag to "0" by position. An error for an index past the
                ' live table's end is ignored.
                workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.UserBundleRevision).Rows(i)(4) = "0"
            Catch ex As Exception

            End Try

        Next

        If chk Then
            table.Merge(compareTable)
        End If
        ' Reloads the editors after the revision, passing False.
        DirectCast(Owner, frmMain).workspaceEditorTab.SetEditorDataAllReflesh(False)

    End Sub

#End Region

#Region "frmBundleRevision_FormClosed"
    Private Sub frmBundleRevision_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by any path, including LawBtn2, ends here.
        ChkApply()
    End Sub
#End Region

#Region "frmBundleRevision_Shown"
    Private Sub frmBundleRevision_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs on Shown rather than Load, so the form is already visible as the dialog's owner.
        ConfirmWord()
    End Sub
#End Region

End Class
