''' <summary>
''' Holds an in-memory model of a table, not marked for serialization. LogicalTableTree keeps a flat
''' cell list with a column count. Each cell refers to neighbour cells by integer keys and to
''' another cell object through SeedCell, and its paragraphs carry Items that link back to
''' AttachDocumentPart.
''' </summary>
Public Class LogicalTableTree
    Public Property Cells As List(Of LogicalTableCell)
    Public Property ColCount As Integer

End Class

Public Class LogicalTableCell
    Public Property MainKey As Integer
    Public Property HCellYN As Boolean
    Public Property ComCellYN As Boolean
    Public Property LeftCell As Integer
    Public Property UpCell As Integer

    Public Property LeftestCell As Integer
    Public Property TopCell As Integer
    Public Property ColSpan As Integer
    Public Property RowSpan As Integer

    Public Property SeedCell As LogicalTableCell


    Public Property CellCont As ParaListInfo


    Public Property IndexTypeList As Dictionary(Of String, String)

    Public Property Paras As List(Of LogicalTablParaInfo)

End Class

Public Class LogicalTablParaInfo
    Public Property Texts As String
    Public Property PositionInfo As FrameWork.HwpControl.HwpCtrlPos


    Public Property Items As List(Of AttachDocumentPart)
End Class

''' <summary>
''' Reuses RowInfo from the XML table model, while its own row and column counts are Integers rather
''' than strings.
''' </summary>
Public Class LogicalTableInfo
    Public Property StartRow As Integer
    Public Property EndRow As Integer
    Public Property RowCount As Integer
    Public Property ColCount As Integer
    Public Property Level As Integer

    Public Property Rows As List(Of RowInfo)

End Class
