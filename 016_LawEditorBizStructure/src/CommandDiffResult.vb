''' <summary>
''' 명령어 분리 결과 클래스
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class CommandDiffResult

    '1. 차이 명령어 목록 속성

    '- 원문 명령어
    Public Property m_ori_revl_part As RevCommandPart

    '- 개정문 명령어
    Public Property m_mod_revl_part As RevCommandPart

    '- 조항호목
    Public Property m_item_desc As String = ""

    '변경 여부

    Public Property m_revl_rev_type As FrameWork.com.CommandRevisionType

    '- 변경 내역
    Public Property m_revl_diff_desc As String = ""

End Class
