#Region " Imports "
#End Region

''' <summary>
''' 엑셀셀 정보
''' </summary>
''' <remarks></remarks>
Public Class ExcelCellData

#Region " Enums "
	''' <summary>
	''' 엑셀 셀 종류
	''' </summary>
	''' <remarks></remarks>
	Public Enum ExcelCellType
		Cell
		Number
		Link
		Image
		' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
		[CELL_TYPE_HYPERLINK]
		[CELL_TYPE_TEXT]
		[Normal]
		[TEXT]
	End Enum

	''' <summary>
	''' 엑셀 셀 색상
	''' </summary>
	''' <remarks></remarks>
	Public Enum ExcelCellColor
		Black
		Gray
		White
		Red
		Blue
		Yellow
		none
		' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
		[LightGray]
		[LightYellow]
		[Merge]
		[주황]
	End Enum

	''' <summary>
	''' 엑셀 셀 정렬
	''' </summary>
	''' <remarks></remarks>
	Public Enum ExcelCellAlign
		Left
		Center
		Right
		' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
		[ALIGN_CENTER]
		[ALIGN_LEFT]
		[CENTER_BOX]
		[LEFT_BOX]
		[MiddleCenter]
		[MiddleLeft]
	End Enum

#End Region

#Region "Object Member Var"
	Public size As Integer = 0
	Public contents As String = ""
	Public cellType As ExcelCellType = ExcelCellType.Cell
	Public linkUrl As String = ""
	Public foreColor As ExcelCellColor = ExcelCellColor.Black
	Public bgColor As ExcelCellColor = ExcelCellColor.none
	Public align As ExcelCellAlign = ExcelCellAlign.Left
	Public useEncode As Boolean = True
#End Region

#Region "Object Constructor"

	Public Sub New()
	End Sub

	''' <summary>
	''' Sets only size and contents. Every other field keeps its declared default, including
	''' useEncode True.
	''' </summary>
	Sub New(ByVal size As Integer, ByVal contents As String)
		Me.size = size
		Me.contents = contents
	End Sub

	''' <summary>
	''' Leaves size at 0, so use the two-argument constructor when a width is needed. By default
	''' this gives black text, no background, left alignment and a plain cell.
	''' </summary>
	Public Sub New(ByVal contents As String, Optional ByVal foreColor As ExcelCellColor = ExcelCellColor.Black, Optional ByVal bgColor As ExcelCellColor = ExcelCellColor.none, Optional ByVal align As ExcelCellAlign = ExcelCellAlign.Left, Optional ByVal CellType As ExcelCellType = ExcelCellType.Cell, Optional ByVal LinkUrl As String = "", Optional ByVal useEncode As Boolean = True)
		Me.cellType = CellType
		Me.contents = contents
		Me.linkUrl = LinkUrl
		Me.foreColor = foreColor
		Me.bgColor = bgColor
		Me.align = align
		Me.useEncode = useEncode
	End Sub

#End Region

End Class
