Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.Serialization

Public Class LawAD
    Implements ICloneable
    '법령개정문 개정 문서 별 데이터
    '법령/법률 - 법률 일 경우만 데이터를 갖게 된다.

    Public m_lawad_help As New LawADUtil

    Public Property m_law_type_name As String

    Public Property m_pub_no As String

    Public Property m_pub_date As String


    Public Property RevTypeDesc As String

    Public Property m_efrc_date As String

    Public Property m_sort_indx As Integer
    Public Property NowYN As Boolean = False

    ''' <summary>
    ''' Defaults to the LawRevPartType member whose value is 7.
    ''' </summary>
    Public Property LawRevPartType As FrameWork.Com.LawRevPartType = 7
    Public Property DownLoadYN As Boolean
    Public Property m_resi_url As String

    ''' <summary>
    ''' 현행 법령 조문 리스트
    ''' </summary>
    ''' <remarks>모든 법령유형(개정문서, 본문, 별표)은 조문을 하나 이상 갖는다</remarks>
    Public Property NowLawPartList As New List(Of LawPart)

    ''' <summary>
    ''' 개정문 조문 리스트
    ''' </summary>
    Public Property RevLawPartList As New List(Of LawPart)
    ''' <summary>
    ''' Unlike the two lists above, this starts as Nothing.
    ''' </summary>
    Public Property m_rev_grp_list As List(Of RevCommandGroup)


    Public Sub New()
        m_lawad_help.LawAD1 = Me
    End Sub

    ''' <summary>
    ''' MemberwiseClone is shallow: the clone shares both part lists, m_rev_grp_list and
    ''' m_lawad_help. That helper's LawAD1 still points to the original.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
