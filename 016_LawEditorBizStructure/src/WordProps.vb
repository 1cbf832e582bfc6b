''' <summary>
''' Serializable record whose empty constructor does nothing. m_ref_word can point at another
''' WordProps, which links instances into a chain. m_intt_indx starts at -1, while every other
''' integer starts at zero.
''' </summary>
<Serializable()> _
Public Class WordProps
    Public Property m_indx As Integer

    Public Property m_phra_text As String

    Public Property m_sepr_char As String

    Public Property m_ref_indx As Integer

    Public Property m_ref_word As WordProps

    Public Property m_acuracy As Double

    Public Property m_is_diff As Boolean

    Public Property m_is_frhd As Boolean

    Public Property m_tail_rvar As FrameWork.Com.LawRevPartArea

    Public Property m_diff_grp As Integer

    Public Property m_has_intt As Boolean
    Public Property m_intt_indx As Integer = -1
    Public Property m_intt_text As String

    Public Sub New()
    End Sub

End Class
