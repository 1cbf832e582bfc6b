' A tool window that lists the law's attached tables (별표) or forms (서식). Each time it becomes
' visible it rebuilds its grid from LawViewMainLawData for lawViewType. It shows only the cnt and
' Val1 to Val3 columns and selects the row whose Val8 equals LawKeyNow. A double click stores that
' row's Val8 in LawKeyNow, has the owner frmMain's editor tab save its data, then asks
' mainBackWorker to load that item. The window acts only when its Owner is a frmMain.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

''' <summary>
''' The list of the law's attached tables or forms as a window beside the editor: the open one is
''' marked, and a double click opens another in the editor.
''' </summary>
Public Class frmAttachedTableList
    Inherits DevExpress.XtraEditors.XtraForm

    Public Property LawViewMainLawData As LawViewMainLawData
    Public Property lawViewType As LawViewType
    Public Property LawKeyNow As String = ""

    Private ReadOnly grdList As New DataGridView()

    Public Sub New()
        Me.Name = "frmAttachedTableList"
        Me.Text = "별표/서식 목록"
        Me.ClientSize = New Size(420, 360)
        Me.ShowInTaskbar = False
        grdList.Dock = DockStyle.Fill
        grdList.ReadOnly = True
        grdList.AllowUserToAddRows = False
        grdList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.Controls.Add(grdList)
        AddHandler grdList.CellDoubleClick, AddressOf grdList_CellDoubleClick
    End Sub

    ''' <summary>The list is read again whenever the window shows.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Nothing is read until the caller sets LawViewMainLawData, and a hide does no work.
        If Not Me.Visible OrElse LawViewMainLawData Is Nothing Then Return
        Me.Text = If(lawViewType = LawViewType.FM, "서식 목록", "별표 목록")
        Dim table As DataTable = LawViewMainLawData.LawViewLawSubUtil(lawViewType, Nothing).GetLawDataTable()
        grdList.DataSource = table
        For Each column As DataGridViewColumn In grdList.Columns
            column.Visible = (column.Name = "cnt" Or column.Name = "Val1" Or column.Name = "Val2" Or column.Name = "Val3")
            ' A header takes the DataTable column's Caption; a grid column with no matching table
            ' column keeps its default header.
            If table.Columns.Contains(column.Name) Then column.HeaderText = table.Columns(column.Name).Caption
        Next
        For Each row As DataGridViewRow In grdList.Rows
            If CStr(row.Cells("Val8").Value) = LawKeyNow Then row.Selected = True
        Next
    End Sub

    Private Sub grdList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' A double click on the column header row gives RowIndex -1.
        If e.RowIndex < 0 Then Return
        Dim mainForm As frmMain = TryCast(Me.Owner, frmMain)
        If mainForm Is Nothing Then Return
        LawKeyNow = CStr(grdList.Rows(e.RowIndex).Cells("Val8").Value)
        ' The open item's edits are saved into the workspace before LawAtFmDataLoad puts the
        ' chosen item in the editor.
        mainForm.workspaceEditorTab.SetEditorDataAllSave()
        mainForm.mainBackWorker.LawAtFmDataLoad(lawViewType, LawKeyNow)
    End Sub

End Class
