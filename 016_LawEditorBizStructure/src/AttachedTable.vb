Imports System.Xml.Serialization
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Serialization
Imports LawEditor.FrameWork.HwpControl


''' <summary>
''' The detail objects and the lists start as Nothing and must be assigned before use.
''' </summary>
<Serializable()> _
Public Class AttachedTable
    Public Sub New()

    End Sub


    Public Property m_rev_grp_list As List(Of RevCommandGroup)
    ''' <summary>
    ''' IsSelected - 다운로드된 개정문서(별표) 중 Check된 것
    ''' </summary>
    Public Property IsSelectedRev As Boolean
    Public Property IsDownloaded As Boolean
    Public Property m_law_key() As String

    ''' <summary>
    ''' 현행 법령 조문 리스트
    ''' </summary>
    ''' <remarks>모든 법령유형(개정문서, 본문, 별표)은 조문을 하나 이상 갖는다</remarks>
    Public Property NowAttachedTable() As AttachedTableDtl

    ''' <summary>
    ''' 개정 법령 조문
    ''' </summary>
    Public Property RevAttachedTable() As AttachedTableDtl
    Public Property hasFixedCommand() As Boolean = False
    ''' <summary>
    ''' No default here, so it starts at 0, unlike the 7 in LawAD.
    ''' </summary>
    Public Property LawRevPartType As LawRevPartType
    Public Property hasEmpComp As Boolean = False
    Public Property EmpCompInfoList As List(Of EmpCompInfo)

    Public Property IsSingleExec As Boolean
    ' 자료실 구분
    Public Property IsUpdate As Boolean = False

End Class
