''' <summary>
''' Serializable record with no logic, holding LawRevPart enum values, strings, integer counts and
''' Boolean flags. Its m_diff_grp is a String, while the field of the same name in WordProps is an
''' Integer.
''' </summary>
<Serializable()> _
Public Class WordChanges

    Public Property m_diff_grp As String

    Public Property m_rev_area As FrameWork.Com.LawRevPartArea
    Public Property m_is_frhd As Boolean

    Public Property m_rev_type As FrameWork.Com.LawRevPartType
    Public Property m_curr_data As String

    Public Property m_revv_data As String

    Public Property m_bef_ori_cnt As Integer

    Public Property m_bef_rev_cnt As Integer

    Public Property m_has_intt As Boolean

    Public Property m_intt_indx As Integer
    Public Property m_intt_text As String

    Public Property m_is_multi As Boolean

End Class
