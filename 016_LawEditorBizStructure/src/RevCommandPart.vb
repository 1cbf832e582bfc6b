' Holds the state of one revision command as a serializable record. It stores the document type,
' revision indicator and map key, along with lists of LawPart objects and description strings for
' current, next, previous and revised content. It also keeps the revision type and area, raw data,
' flags, and three position integers.
Imports LawEditor.FrameWork.Com

<Serializable()>
Public Class RevCommandPart
    Implements System.ICloneable

    Public Property m_doc_type As CommandDocumentType = CommandDocumentType.None
    Public Property m_rev_indi As String = ""
    Public Property m_map_key As String = ""
    Public Property m_has_root_rev As Boolean = False

    Public Property m_curr_law_list As New List(Of LawPart)
    Public Property m_next_curr_law_list As New List(Of LawPart)
    Public Property m_prev_curr_law_list As New List(Of LawPart)
    Public Property m_next_curr_desc_list As New List(Of String)
    Public Property m_prev_curr_desc_list As New List(Of String)
    Public Property m_revv_law_list As New List(Of LawPart)
    Public Property m_indx_desc_list As New List(Of String)
    Public Property m_indx_desc_move_list As New List(Of String)
    Public Property m_uppr_pjjg_desc As String
    Public Property m_rev_type As LawRevPartType
    Public Property m_rev_area As LawRevPartArea

    Public Property m_curr_data As String
    Public Property m_revv_data As String

    Public Property m_is_multi As Boolean = False
    Public Property m_is_prn_out As Boolean = False

    Public Property m_pos_list As Integer
    Public Property m_pos_para As Integer
    Public Property m_pos_posi As Integer

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so the clone and the original share the same List
    ''' instances, and changing a list through either one changes both.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

End Class
