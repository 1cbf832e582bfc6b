' Two lookups and a text-marking routine for CompareDescriptor. hasLawInCompare and
' hasLawInCompareAndRevType look for a part in the comparison entries of m_rev_comp_list:
' current-side parts in m_curr_law_list, revised-side parts in m_revv_law_list. The second also
' requires the entry's revision type to match. getTextWithExtraDash applies dash markers to text
' outside no-reflect tag spans while keeping outer whitespace and parentheses.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.DiffUtils
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.PatternParser
Imports LawEditor.Biz.Structure.IndexParser

Partial Public Class CompareDescriptor

    ''' <summary>
    ''' Only parts with an index type at or beyond ITEM_SENTENCE, or a nonzero context type, are
    ''' looked up; all others, and an empty or missing list, give False.
    ''' </summary>
    Public Function hasLawInCompare(ByVal pLaw As LawPart) As Boolean
        If (Not m_rev_comp_list Is Nothing AndAlso m_rev_comp_list.Count > 0) And _
            (pLaw.m_indx_type >= LawPartType.ITEM_SENTENCE Or pLaw.m_ctxt_type <> 0) Then
            For Each comp_info In m_rev_comp_list
                '------------------------------------------------
                '現行
                '------------------------------------------------
                If pLaw.m_is_curr Then
                    ' Returns at the first entry listing the part; m_is_curr alone decides which
                    ' side's list is searched.
                    If (comp_info.m_curr_law_list.Contains(pLaw)) Then
                        Return True
                    End If
                Else
                    '------------------------------------------------
                    '修訂案
                    '------------------------------------------------
                    If (comp_info.m_revv_law_list.Contains(pLaw)) Then
                        Return True
                    End If

                End If
            Next
        End If
        Return False
    End Function



    ''' <summary>
    ''' A part listed in several entries matches if any one of them has the requested revision type.
    ''' </summary>
    Public Function hasLawInCompareAndRevType(ByVal pLaw As LawPart, ByVal diffType As LawRevPartType) As Boolean
        If (Not m_rev_comp_list Is Nothing AndAlso m_rev_comp_list.Count > 0) And _
            (pLaw.m_indx_type >= LawPartType.ITEM_SENTENCE Or pLaw.m_ctxt_type <> 0) Then
            For Each comp_info In m_rev_comp_list
                '------------------------------------------------
                '現行
                '------------------------------------------------
                If pLaw.m_is_curr Then
                    For Each curr_lawi In comp_info.m_curr_law_list
                        If (comp_info.m_curr_law_list.Contains(pLaw) And comp_info.m_rev_type = diffType) Then
                            Return True
                        End If
                    Next
                Else
                    '------------------------------------------------
                    '修訂案
                    '------------------------------------------------
                    If (comp_info.m_revv_law_list.Contains(pLaw) And comp_info.m_rev_type = diffType) Then
                        Return True
                    End If

                End If
            Next
        End If
        Return False
    End Function

    '********************************************************************************
    'Summary : 空白除外
    'Argument: inStr  - IN - 本文傳入值
    'Return  :   String  
    '********************************************************************************    
    Public Function getTextWithExtraDash(ByVal inStr As String) As String
        Dim rev_desc As String = ""
        Dim dummy_str_arr As List(Of String) = Nothing
        ' Leading and trailing whitespace are split off first; has_pure_text is taken from the
        ' original text, before any parentheses are peeled, and is passed to every setMark call.
        Dim prefix As String = UtilString.getBlank(inStr, True)
        Dim postfix As String = UtilString.getBlank(inStr, False)
        Dim only_text As String = UtilString.splitForeTailText(inStr, False)
        Dim has_pure_text As Boolean = False

        If only_text.Trim.Length > 0 Then
            has_pure_text = True
        End If
        ' Outer parentheses are moved into prefix and postfix so they stay outside the markers.
        If inStr.Trim.StartsWith("(") And inStr.Trim.EndsWith(")") Then
            prefix &= "("
            postfix = ")" & postfix
            inStr = inStr.Trim.Substring(1, inStr.Trim.Length - 2)
        End If
        ' Text that is empty once the parentheses are peeled yields an empty string; for example
        ' "()" gives "" rather than "()".
        If inStr Is Nothing OrElse inStr.Length = 0 Then
            Return ""
        End If
        dummy_str_arr = Nothing
        ' The whitespace-stripped text is split on the opening no-reflect tag. In a piece holding
        ' the closing tag, the span up to that tag is kept as is and the opening tag is restored.
        ' The rest of that piece is dash-marked, pieces without a closing tag are dash-marked
        ' whole, and empty pieces are dropped.
        dummy_str_arr = UtilString.split(UtilString.TrimAll(inStr), RevisionResouce.REV_MARKTAG_PAIR(UtilModule.toIndex(RevMartType.NO_REFLECT), 0), False)
        For st_idx As Integer = 0 To dummy_str_arr.Count - 1
            Dim ppiece As String = dummy_str_arr(st_idx)
            If ppiece.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(UtilModule.toIndex(RevMartType.NO_REFLECT), 1)) >= 0 Then
                Dim idx As Integer = 0
                idx = ppiece.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(UtilModule.toIndex(RevMartType.NO_REFLECT), 1)) + RevisionResouce.REV_MARKTAG_PAIR(UtilModule.toIndex(RevMartType.NO_REFLECT), 1).Length
                rev_desc &= RevisionResouce.REV_MARKTAG_PAIR(UtilModule.toIndex(RevMartType.NO_REFLECT), 0) & ppiece.Substring(0, idx)
                ppiece = RevMarkerUtils.setMark(ppiece.Substring(idx, ppiece.Length - idx), RevMartType.DASH_MARKER, True, has_pure_text)
                rev_desc &= ppiece
            ElseIf ppiece.Length > 0 Then
                rev_desc &= RevMarkerUtils.setMark(ppiece, RevMartType.DASH_MARKER, True, has_pure_text)
            End If
        Next
        Return prefix & rev_desc & postfix
    End Function

End Class
