' Collects the original-side and modified-side LawPart objects of one revision comparison,
' together with its type and content strings. The add methods move a part to the proper side
' through its m_conn_lawi link before adding it, and skip parts already present. The getFirst
' methods return the first element or Nothing when the list is missing or empty.
Imports Newtonsoft.Json
Imports LawEditor.FrameWork.Com

<Serializable>
Public Class RevCompInfo

    Public Property m_curr_law_list As New List(Of LawPart)
    Public Property m_revv_law_list As New List(Of LawPart)
    Public Property m_rev_type As LawRevPartType

    Public Property m_curr_cont As String
    Public Property m_revv_cont As String

    Public Function getFirstOriginalPart() As LawPart
        Dim pPart As LawPart = Nothing
        If m_curr_law_list IsNot Nothing AndAlso m_curr_law_list.Count > 0 Then
            pPart = m_curr_law_list.Item(0)
        End If
        Return pPart
    End Function

    Public Function getFirstModifiedPart() As LawPart
        Dim pPart As LawPart = Nothing
        If m_revv_law_list IsNot Nothing AndAlso m_revv_law_list.Count > 0 Then
            pPart = m_revv_law_list.Item(0)
        End If
        Return pPart
    End Function

    ''' <summary>
    ''' A part whose m_is_curr is False is swapped for its connected part when a link exists, so
    ''' this list stores the current-side counterpart; without a link the part itself is stored.
    ''' </summary>
    Public Sub addOriginalPart(pLawPart As LawPart)
        If pLawPart.m_is_curr = False Then
            If pLawPart.m_conn_lawi IsNot Nothing Then
                pLawPart = pLawPart.m_conn_lawi
            End If
        End If

        If m_curr_law_list.Contains(pLawPart) = False Then
            m_curr_law_list.Add(pLawPart)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors addOriginalPart: a current-side part is swapped for its linked counterpart when one
    ''' exists, and Contains keeps each part from being listed twice.
    ''' </summary>
    Public Sub addModifiedPart(pLawPart As LawPart)
        If pLawPart.m_is_curr = True Then
            If pLawPart.m_conn_lawi IsNot Nothing Then
                pLawPart = pLawPart.m_conn_lawi
            End If
        End If

        If m_revv_law_list.Contains(pLawPart) = False Then
            m_revv_law_list.Add(pLawPart)
        End If
    End Sub

End Class
