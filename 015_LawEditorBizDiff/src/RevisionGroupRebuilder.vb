' Post-processes a list of revision command groups shared by reference with the caller.
' setColoring trims each group's indicator text and contents with UtilString.NTrim. It then uses
' RevMarkerUtils to mark the current and revised data that appear between the delimiter pair
' Chr(-24144) and Chr(-24143). rebuild walks each group and its parts.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

Public Class RevisionGroupRebuilder
    Dim revResultDataList As List(Of RevCommandGroup) = New List(Of RevCommandGroup)
    Dim revCoreData As RevCoreData
    Dim currentLawList As List(Of LawPart)

    Dim LawViewType As LawViewType
    Sub New(ByVal revCoreData As RevCoreData, ByRef revResultDataList As List(Of RevCommandGroup), currentLawList As List(Of LawPart))
        Me.revResultDataList = revResultDataList
        Me.currentLawList = currentLawList
        Me.revCoreData = revCoreData
        Me.LawViewType = revCoreData.m_view_type
    End Sub


    Public Sub setColoring()
        ' Thread abort and interruption are caught without rethrow; anything else is rethrown.
        Try

            Dim text As String
            For Each rgi As RevCommandGroup In revResultDataList
                text = rgi.m_rev_indi_sbr.ToString
                ' Both texts are replaced by new StringBuilders over the trimmed strings, so the
                ' replacements below work on trimmed text.
                rgi.m_rev_indi_sbr = New System.Text.StringBuilder(UtilString.NTrim(text, False))
                rgi.Contents = New System.Text.StringBuilder(UtilString.NTrim(rgi.Contents.ToString, False))

                For Each rpi As RevCommandPart In rgi.m_revl_indi_list
                    ' By VB precedence this selects APPEND parts, or MODIFY parts in the
                    ' MODIFY_BEFORE area. Only text framed exactly by the delimiter pair is
                    ' marked: current data gets the modify-before mark, revised data the
                    ' modify-after mark, and the delimiters stay around it.
                    If rpi.m_rev_type = LawRevPartType.APPEND Or rpi.m_rev_type = LawRevPartType.MODIFY And rpi.m_rev_area = LawRevPartArea.MODIFY_BEFORE Then
                        rgi.m_rev_indi_sbr = rgi.m_rev_indi_sbr.Replace(Chr(-24144) & rpi.m_curr_data & Chr(-24143), Chr(-24144) & RevMarkerUtils.setMark(rpi.m_curr_data, RevMartType.PREPROCESS_MODIFY_BEFORE, True, True) & Chr(-24143))
                        rgi.m_rev_indi_sbr = rgi.m_rev_indi_sbr.Replace(Chr(-24144) & rpi.m_revv_data & Chr(-24143), Chr(-24144) & RevMarkerUtils.setMark(rpi.m_revv_data, RevMartType.PREPROCESS_MODIFY_AFTER, True, True) & Chr(-24143))
                    End If
                Next
            Next
        Catch tae As Threading.ThreadAbortException
        Catch tie As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub rebuild()
        Try

            For i = 0 To revResultDataList.Count - 1
                Dim rco As RevCommandGroup = revResultDataList(i)
                For j = 0 To rco.m_revl_indi_list.Count - 1
                    Dim rpt As RevCommandPart = rco.m_revl_indi_list(j)
                Next
                Dim hasChild As Boolean = rco.m_revl_indi_list IsNot Nothing And rco.m_revl_indi_list.Count > 0
            Next

        Catch tae As Threading.ThreadAbortException
        Catch tie As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex

        End Try
    End Sub
End Class
