Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

''' <summary>
''' Finds the partner of a part that may have moved: the original named by its move intent, the
''' part with the same index, or the part whose text is most alike. The connectors call it while
''' they pair the current and the revised trees.
''' </summary>
Public Class MovingController

    Private m_rev_core_data As RevCoreData

    Public Sub New(ByVal revCoreData As RevCoreData)
        m_rev_core_data = revCoreData
    End Sub

    ''' <summary>
    ''' The original part that the first MoveSentence intent of lawPart points at: its nowLawPart,
    ''' or else the current-side part named by its refIndexDesc. Nothing when there is none.
    ''' </summary>
    Public Function getMoveIntentLaw(ByVal lawPart As LawPart) As LawPart
        If lawPart Is Nothing OrElse lawPart.m_user_indt_list Is Nothing Then Return Nothing
        For Each usrIntnt As UserIntent In lawPart.m_user_indt_list
            If usrIntnt.LawIntentRevPartType <> LawRevPartType.MoveSentence Then Continue For
            If usrIntnt.nowLawPart IsNot Nothing Then Return usrIntnt.nowLawPart
            If usrIntnt.refIndexDesc Is Nothing OrElse usrIntnt.refIndexDesc.Trim.Length = 0 Then Continue For
            If m_rev_core_data Is Nothing OrElse m_rev_core_data.m_body_ctxt_data Is Nothing _
                OrElse m_rev_core_data.m_body_ctxt_data.OriginalPart Is Nothing Then Continue For
            Dim indx_list As New List(Of String)
            indx_list.Add(usrIntnt.refIndexDesc.Trim)
            Dim found As LawPart = DiffUtils.getLawPart(m_rev_core_data.m_body_ctxt_data.OriginalPart.PartLawList, indx_list, True, False, False)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The part of lawList with the same index as lawPart (context type, index type, number and
    ''' sub-number under the same parents). With onlyFree, parts already paired with another part
    ''' are passed over. Of several, the one whose text is most alike wins.
    ''' </summary>
    Public Function getSameIndexLaw(ByVal lawList As List(Of LawPart), ByVal lawPart As LawPart, ByVal onlyFree As Boolean) As LawPart
        If lawList Is Nothing OrElse lawPart Is Nothing Then Return Nothing
        Return mostAlike(lawPart, lawList.Where(Function(cand) Not (onlyFree AndAlso cand.m_conn_lawi IsNot Nothing AndAlso cand.m_conn_lawi IsNot lawPart) _
                                                    AndAlso (cand.sameIndexAs(lawPart) OrElse lawPart.sameIndexAs(cand))), -1)
    End Function

    ''' <summary>
    ''' The part of lawList, of lawPart's context type, unpaired or paired below 67 (as by index alone, which
    ''' connectToSimular then releases), whose text is most alike to lawPart's, provided the likeness reaches
    ''' minRate (0 to 100). Parts marked for deletion by an intent are not taken.
    ''' </summary>
    Public Function findSimularTextOpLaw(ByVal lawPart As LawPart, ByVal lawList As List(Of LawPart), ByVal minRate As Integer) As LawPart
        If lawList Is Nothing OrElse lawPart Is Nothing Then Return Nothing
        Return mostAlike(lawPart, lawList.Where(Function(cand) (cand.m_conn_lawi Is Nothing OrElse cand.m_accur_rate < 67) AndAlso cand.m_ctxt_type = lawPart.m_ctxt_type _
                                                    AndAlso Not IntentParser.hasIntent(cand, LawRevPartType.DeleteSentence, LawRevPartArea.NONE)), minRate)
    End Function

    Private Function mostAlike(ByVal lawPart As LawPart, ByVal candidates As IEnumerable(Of LawPart), ByVal minRate As Double) As LawPart
        Dim words As New WordsController(m_rev_core_data, New List(Of WordChanges))
        Dim best As LawPart = Nothing
        Dim bestRate As Double = -1
        For Each cand As LawPart In candidates
            If cand Is lawPart Then Continue For
            Dim rate As Double = words.getAccuracy(lawPart, cand, False)
            If rate >= minRate AndAlso rate > bestRate Then
                best = cand
                bestRate = rate
            End If
        Next
        Return best
    End Function
End Class
