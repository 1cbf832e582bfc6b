' Adds an unbound Boolean check column at the front of a GridView and keeps the data objects of
' the picked rows in selection. A click on that column's cell goes through SelectRow, which
' updates both the list and the cell value. selection is emptied whenever the view's data source
' changes, so it holds items only from the current source.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository

''' <summary>
''' A check-box column at the front of a grid view for picking several rows: selection holds the data
''' items of the picked rows, and a click on a row's box picks or drops it.
''' </summary>
Public Class GridCheckMarksSelection

    Private Const CheckFieldName As String = "CheckMarkSelection"

    Private ReadOnly view As GridView
    ''' <summary>
    ''' Holds row data objects, not row handles, so a pick follows its item when sorting moves it;
    ''' SelectedCount counts these items.
    ''' </summary>
    Public ReadOnly selection As New ArrayList()

    Public ReadOnly Property SelectedCount As Integer
        Get
            Return selection.Count
        End Get
    End Property

    Public Sub New(ByVal view As GridView)
        Me.view = view
        Dim column As New GridColumn()
        column.Name = "col" & CheckFieldName
        column.FieldName = CheckFieldName
        column.Caption = " "
        column.Width = 30
        column.ColumnEdit = New RepositoryItemCheckEdit()
        ' With editing off, the check editor does not toggle the box itself; View_RowCellClick
        ' does the toggling.
        column.OptionsColumn.AllowEdit = False
        column.UnboundType = DevExpress.Data.UnboundColumnType.Boolean
        column.Visible = True
        column.VisibleIndex = 0
        view.Columns.Add(column)
        AddHandler view.RowCellClick, AddressOf View_RowCellClick
        AddHandler view.DataSourceChanged, Sub(s, e) selection.Clear()
    End Sub

    Public Function IsRowSelected(ByVal rowHandle As Integer) As Boolean
        Dim row As Object = view.GetRow(rowHandle)
        Return row IsNot Nothing AndAlso selection.Contains(row)
    End Function

    Public Sub SelectRow(ByVal rowHandle As Integer, ByVal isSelect As Boolean)
        Dim row As Object = view.GetRow(rowHandle)
        ' Returning when the state already matches keeps an item from being added twice: after row
        ' 2 is picked, SelectAll reaches row 2 and adds nothing.
        If row Is Nothing OrElse IsRowSelected(rowHandle) = isSelect Then Return
        If isSelect Then selection.Add(row) Else selection.Remove(row)
        view.SetRowCellValue(rowHandle, CheckFieldName, isSelect)
    End Sub

    Public Sub SelectAll()
        For rowHandle As Integer = 0 To view.RowCount - 1
            SelectRow(rowHandle, True)
        Next
    End Sub

    Public Sub ClearSelection()
        For rowHandle As Integer = 0 To view.RowCount - 1
            SelectRow(rowHandle, False)
        Next
        ' The Clear also drops items whose rows the loop over 0 to RowCount - 1 did not reach.
        selection.Clear()
    End Sub

    Private Sub View_RowCellClick(ByVal sender As Object, ByVal e As RowCellClickEventArgs)
        If e.Column IsNot Nothing AndAlso e.Column.FieldName = CheckFieldName Then SelectRow(e.RowHandle, Not IsRowSelected(e.RowHandle))
    End Sub

End Class
