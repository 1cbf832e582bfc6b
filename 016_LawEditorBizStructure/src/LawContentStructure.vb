Imports System.Runtime.InteropServices.Marshal
Imports LawEditor.FrameWork.com
Imports LawEditor.Biz.Structure.View
Imports Newtonsoft.Json

''' <summary>
''' 표구조 클래스
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawTb
    Inherits LawPart


    ''' <summary>
    ''' 열 수
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ColCount As Integer

    ''' <summary>
    ''' 행 수
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RowCount As Integer

End Class

''' <summary>
''' 테이블 셀 클래스
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawTbCell
    Inherits LawPart


    ''' <summary>
    ''' 셀 인덱스
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Index As Integer

    Public Property IsHeader As Boolean

    ''' <summary>
    ''' 1칸인 경우..
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IsColSpan As Boolean

    ''' <summary>
    ''' The neighbour fields default to 0, which is also a usable cell index, so an unset neighbour
    ''' looks like cell 0.
    ''' </summary>
    Public Property LeftCell As Integer

    Public Property UpCell As Integer

    Public Property LeftMostCell As Integer

    Public Property TopCell As Integer

    ''' <summary>
    ''' The spans start at 0, not 1, until assigned, so a cell read before its spans are set reports
    ''' no span at all.
    ''' </summary>
    Public Property ColSpan As Integer

    Public Property RowSpan As Integer

    Public Property ChildContCount As Integer = 0

    Public Property lastContLine As Integer = 0
End Class

''' <summary>
''' 테이블 라인클래스
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class LawTbLine

    ''' <summary>
    ''' 해당 라인의 셀 리스트
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CellList As List(Of LawTbCell)

    ''' <summary>
    ''' 셀 수
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CellCnt As Integer

End Class
