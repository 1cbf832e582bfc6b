''' <summary>
''' 개정 그룹 정보
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class RevCommandGroup
    Implements ICloneable

    ''' <summary>
    ''' 개정문 처리방법 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RevProcessType As FrameWork.com.RevProcessType

    ''' <summary>
    ''' 문서종류
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DocumentType As FrameWork.com.CommandDocumentType = FrameWork.com.CommandDocumentType.CMD_DOC_LAW

    ''' <summary>
    ''' 개정그룹 개정 부분 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_rev_indi_sbr As New System.Text.StringBuilder()

    ''' <summary>
    ''' 개정그룹 내용물 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Contents As New System.Text.StringBuilder()

    ''' <summary>
    ''' 개정문 부분 전체 데이타 hwpData
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_revl_hwp_data As String

    ''' <summary>
    ''' 개정내용 전체 데이타 hwpData
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_cont_hwp_data As String

    ''' <summary>
    ''' 개정문 부분  ComandType
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_revl_indi_type As FrameWork.com.RevCommandDescType

    ''' <summary>
    ''' 개정문 부분 명령어 리스트 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_revl_indi_list As New System.Collections.Generic.List(Of RevCommandPart)

    ''' <summary>
    ''' 문서에서 개정그룹 위치 Index
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_grp_indx As Integer


    ''' <summary>
    ''' 개정그룹 헤더 - 없는경우도 존재한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Header As New System.Text.StringBuilder()


    ''' <summary>
    ''' 확정처리 여부 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property m_is_fixed_revl As Boolean = False

    ' 화면에 선택 위치 
    Public Property m_pos_list As Integer '선택된 아이템의 정보
    Public Property m_pos_para As Integer '선택된 아이템의 문단

    ''' <summary>
    ''' 현재 selection 위치값
    ''' </summary>
    ''' <remarks>포맷 완료후 list와 para값을 복원시키기 위한 처리 - m_pos만 한쪽에서 처리할수 없어 after에서 처리됨</remarks>
    Public Property m_pos_posi As Integer '선택된 문자열 위치

    ''' <summary>
    ''' 객체복제
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone is shallow. The clone shares m_rev_indi_sbr, Contents, Header and
        ' m_revl_indi_list with the original, so appending text or adding commands through either
        ' object shows in both. Integers, enums, flags and string references are copied, so
        ' m_grp_indx and the position fields can change independently. Build new builders and a
        ' new list if the copy must be edited on its own.
        Return Me.MemberwiseClone
    End Function
End Class
