' Carries one revision command's data in public fields: revision type and area, original and
' revised labels and contents, neighbouring current parts with their descriptions, and word
' counts. The list fields start as Nothing, and the class has no methods.
Imports LawEditor.FrameWork.Com

Public Class RevRartCommandData
    Public lastOperStr As String
    Public m_uppr_pjjg_desc As String
    Public m_rev_type As LawRevPartType
    Public m_rev_area As LawRevPartArea
    Public validWordCount As Integer = 0
    Public totalWordCount As Integer = 0
    Public m_indx_desc_ori_list As List(Of String)
    Public m_indx_desc_rev_list As List(Of String)
    Public m_rev_area_list As List(Of LawRevPartArea)
    Public OriginalContList As List(Of String)
    Public ModifiedContList As List(Of String)
    Public m_next_curr_law_list As List(Of LawPart)
    Public m_prev_curr_law_list As List(Of LawPart)
    Public m_next_curr_desc_list As List(Of String)
    Public m_prev_curr_desc_list As List(Of String)
    Public m_revl_indi As String

    Public m_is_multi As Boolean
End Class
