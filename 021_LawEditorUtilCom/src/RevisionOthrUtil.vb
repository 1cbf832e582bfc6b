Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Public Class RevisionOthrUtil

    ''' <summary>
    ''' 新規法令の場合 すべて付加するか
    ''' </summary>
    Public Function isNewLawAllHo(ByVal innn As LawPart) As Boolean

        isNewLawAllHo = False
        Dim pppp_lawi As LawPart
        Dim child_list As List(Of LawPart)
        Dim ccccccccccc As LawPart

        ' Runs at most once; every Exit While acts as an early return with the result computed so
        ' far.
        While Not innn Is Nothing

            pppp_lawi = Nothing
            If CType(innn, LawPartDtl).m_indx_type <> LawPartType.HO Then
                Exit While
            End If
            pppp_lawi = innn.m_pppp_lawi
            If Not pppp_lawi.m_has_conn Then Exit While

            child_list = pppp_lawi.m_child_list

            If child_list Is Nothing Then Exit While

            ' Result is True only if the list has children and none of them is linked; an empty
            ' list keeps False.
            For i As Integer = 0 To child_list.Count - 1
                ccccccccccc = Nothing
                ccccccccccc = child_list(i)
                ' A 호 deleted as this one is ("N. 삭제" after a 실행, or 삭제 ▾ 호) goes with it, as one taken out does.
                If ccccccccccc.m_has_conn AndAlso Not (DiffUtils.hasDiffType(innn, LawRevPartType.DEL_REVT) AndAlso DiffUtils.hasDiffType(ccccccccccc, LawRevPartType.DEL_REVT)) Then
                    isNewLawAllHo = False
                    Exit While
                Else
                    isNewLawAllHo = True
                End If
            Next

            Exit While
        End While

    End Function
End Class
