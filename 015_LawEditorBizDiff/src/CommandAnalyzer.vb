' Applies revision instruction groups to the current-law and revised-law part lists and trims the
' diff and omission data to match. The group list is shared with the caller by reference, so
' anything done to those groups is visible to the caller. analyze skips groups whose instruction
' text is a whole-document statement and sends each remaining group to
' RevCommandParser.parseCommandGroup together with both law lists. removefixedOmitParts and
' removeRevGroupParts re-parse each group's instruction text into index descriptions. They turn
' each description into a part type and main and sub numbers, and use these to drop or clear
' matching parts. hasPartInRevGroups answers whether a revised part is named by any group's
' command parts, compared by index description text.
Imports System.Threading
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Com

Public Class CommandAnalyzer

    ''' <summary>
    ''' 실제 결과 데이터
    ''' </summary>
    ''' <remarks></remarks>
    Private revResultDataList As New List(Of RevCommandGroup)

    ''' <summary>
    ''' 비교표 Core Data
    ''' </summary>
    ''' <remarks></remarks>
    Private revCoreData As RevCoreData

    Private currentLawList As List(Of LawPart)   '현행법
    Private revisionLawList As List(Of LawPart)  '개정법


    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="innn_rev_data">비교표 Core Data</param>
    ''' <param name="rsp_rslt_data">개정문 그룹 목록</param>
    ''' <param name="innn_curr_law_list">현행법</param>
    ''' <param name="innn_revv_law_list">개정법</param>
    ''' <remarks></remarks>
    Sub New(ByVal innn_rev_data As RevCoreData, ByRef rsp_rslt_data As List(Of RevCommandGroup),
            ByVal innn_curr_law_list As List(Of LawPart), ByVal innn_revv_law_list As List(Of LawPart))
        ' The field holds the caller's own list object rather than a copy.
        Me.revResultDataList = rsp_rslt_data

        Me.currentLawList = innn_curr_law_list
        Me.revisionLawList = innn_revv_law_list
        Me.revCoreData = innn_rev_data
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="revCoreData">비교표 Core Data</param>
    ''' <param name="revResultDataList">개정문 그룹 목록</param>
    ''' <remarks></remarks>
    Sub New(ByVal revCoreData As RevCoreData, ByRef revResultDataList As List(Of RevCommandGroup))
        Me.revResultDataList = revResultDataList

        Me.currentLawList = currentLawList
        Me.revisionLawList = revisionLawList
        Me.revCoreData = revCoreData
    End Sub

    ''' <summary>
    ''' 분석
    ''' </summary>
    ''' <remarks></remarks>
    Sub analyze()
        Try
            ' Starts from the full description of the document type; a SWRULE document with a
            ' non-empty m_docm_subn uses that value plus "령" instead, so "X" becomes "X령".
            Dim doc_type As String = UtilContents.getLawSubTypeFullDesc(Me.revCoreData.m_docm_type, "", Nothing)
            If Me.revCoreData.m_docm_type = LawType.SWRULE AndAlso Me.revCoreData.m_docm_subn IsNot Nothing AndAlso Me.revCoreData.m_docm_subn.Length > 0 Then
                doc_type = Me.revCoreData.m_docm_subn & "령"
            End If
            If revResultDataList IsNot Nothing AndAlso revResultDataList.Count > 0 Then
                Dim index_desc As String
                Dim contents_desc As String

                ' Walks the groups from last to first and skips the same whole-document
                ' instructions as the parsing loop below.
                For cng_idx As Integer = revResultDataList.Count - 1 To 0 Step -1
                    Dim revLawData As RevCommandGroup = revResultDataList(cng_idx)

                    ' Each trimmed instruction is tested for ending in "안", "개정한다.", "폐지한다." or
                    ' "제정한다."; because Or does not short-circuit, all four tests always run.
                    If revLawData.m_rev_indi_sbr.ToString().Trim().EndsWith("안") _
                        Or revLawData.m_rev_indi_sbr.ToString().Trim().EndsWith("개정한다.") _
                        Or revLawData.m_rev_indi_sbr.ToString().Trim().EndsWith("폐지한다.") _
                        Or revLawData.m_rev_indi_sbr.ToString().Trim().EndsWith("제정한다.") Then
                        Continue For
                    End If

                    index_desc = revLawData.m_rev_indi_sbr.ToString()
                    ' The ending is only checked on the trimmed text, but Replace removes every
                    ' occurrence of the fixed phrase, wherever it appears in the string.
                    If index_desc.Trim().EndsWith(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS) Then
                        index_desc = index_desc.Replace(ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS, "").TrimEnd()
                    End If

                    contents_desc = ""
                    ' A group with no Contents is treated as having empty contents text.
                    If revLawData.Contents IsNot Nothing Then
                        contents_desc = revLawData.Contents.ToString()
                    End If

                    If (index_desc.Trim().EndsWith("한다.")) And
                       (index_desc.Contains("다음과 같이")) And
                       (contents_desc.Trim().Length = 0) And
                       cng_idx < revResultDataList.Count - 1 Then
                    End If
                Next

                Dim omit_list As List(Of String)
                Dim revPartCmdParser As New RevCommandParser()
                ' Uses the same whole-document endings as the loop above, plus a match against
                ' omit_list, to decide which groups are not parsed.
                For Each revCommandGroup As RevCommandGroup In revResultDataList
                    If (revCommandGroup.m_rev_indi_sbr.ToString().Trim().EndsWith("안")) Or
                       (revCommandGroup.m_rev_indi_sbr.ToString().Trim().EndsWith("개정한다.")) Or
                       (revCommandGroup.m_rev_indi_sbr.ToString().Trim().EndsWith("폐지한다.")) Or
                       (revCommandGroup.m_rev_indi_sbr.ToString().Trim().EndsWith("제정한다.")) _
                         Or UtilString.contains(revCommandGroup.m_rev_indi_sbr.ToString, omit_list, False, False, -1) Then
                        Continue For
                    End If

                    ' Each remaining group is parsed against the current and revised law lists in
                    ' their present state.
                    Call revPartCmdParser.parseCommandGroup(revCommandGroup, currentLawList, revisionLawList)
                Next
            End If
        Catch ex As ThreadAbortException
        Catch ex As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 개정문에서 생략된 조를 생략 목록에서도 제거한다.
    ''' </summary>
    ''' <param name="revCoreData">신구법 대비표 데이터</param>
    Public Sub removefixedOmitParts(revCoreData As RevCoreData)
        ' Main and sub numbers are refilled by IndexParser.ITEM_NO for each description before the
        ' omission list is compared.
        Dim m_item_mno_rev As Integer
        Dim m_item_sno_rev As Integer
        Dim revPartCmdParser As New RevCommandParser()
        For Each revCommandGroup As RevCommandGroup In revResultDataList
            Dim firstAllowedLaws As List(Of String)
            ' The part type comes from the first index in the whole instruction text and is
            ' applied to every description taken from it.
            Dim part_type As LawPartType = IndexParser.getIndexFirstType(revCommandGroup.m_rev_indi_sbr.ToString)
            Dim rvcmdData As List(Of RevRartCommandData) = revPartCmdParser.parseCommand(revCommandGroup.m_rev_indi_sbr.ToString)
            firstAllowedLaws = New List(Of String)

            ' When the document has no omitted-law list, this group removes nothing.
            If revCoreData.m_body_ctxt_data.OmitModifiedLaw IsNot Nothing Then
                ' Only the first parsed command's original-side descriptions are used; if that
                ' gives none, the whole instruction text serves as the single description.
                If rvcmdData.Count > 0 AndAlso rvcmdData(0).m_indx_desc_ori_list IsNot Nothing AndAlso rvcmdData(0).m_indx_desc_ori_list.Count > 0 Then
                    For Each org_indx_desc As String In rvcmdData(0).m_indx_desc_ori_list
                        firstAllowedLaws.Add(org_indx_desc)
                    Next
                Else
                    firstAllowedLaws.Add(revCommandGroup.m_rev_indi_sbr.ToString)
                End If
                For Each omg_indx_desc As String In firstAllowedLaws
                    Call IndexParser.ITEM_NO(omg_indx_desc, part_type, m_item_mno_rev, m_item_sno_rev)

                    ' The loop runs backwards so RemoveAt never shifts an unvisited item, which
                    ' removes every duplicate match. For example, in [A, B, C] with B and C
                    ' matching, C goes first, then B stays at index 1 and is removed too.
                    For otr_idx2 As Integer = (revCoreData.m_body_ctxt_data.OmitModifiedLaw.Count - 1) To 0 Step -1
                        Dim rvis_law As LawPart = revCoreData.m_body_ctxt_data.OmitModifiedLaw(otr_idx2)
                        If (rvis_law).m_indx_type = part_type AndAlso
                            (rvis_law).m_item_mno = m_item_mno_rev AndAlso
                            (rvis_law).m_item_sno = m_item_sno_rev Then
                            revCoreData.m_body_ctxt_data.OmitModifiedLaw.RemoveAt(otr_idx2)
                        End If
                    Next
                Next
            End If

        Next
    End Sub



    ''' <summary>
    ''' 개정문 삭제된 조문을 행추적 조문에서도 제거
    ''' </summary>
    ''' <remarks></remarks>
    Sub removeRevGroupParts()
        Dim m_item_mno_rev As Integer
        Dim m_item_sno_rev As Integer
        Dim revPartCmdParser As New RevCommandParser()
        For Each revCommandGroup As RevCommandGroup In revResultDataList
            Dim firstAllowedLaws As List(Of String)
            Dim part_type As LawPartType = IndexParser.getIndexFirstType(revCommandGroup.m_rev_indi_sbr.ToString)
            Dim rvcmdData As List(Of RevRartCommandData) = revPartCmdParser.parseCommand(revCommandGroup.m_rev_indi_sbr.ToString)
            firstAllowedLaws = New List(Of String)
            ' Unlike the omission pass, this collects revision-side descriptions from every parsed
            ' command and keeps each distinct text once.
            If rvcmdData.Count > 0 AndAlso rvcmdData(0).m_indx_desc_rev_list IsNot Nothing AndAlso rvcmdData(0).m_indx_desc_rev_list.Count > 0 Then
                For Each rvis_bore As RevRartCommandData In rvcmdData
                    For Each org_indx_desc As String In rvis_bore.m_indx_desc_rev_list
                        If Not firstAllowedLaws.Contains(org_indx_desc) Then
                            firstAllowedLaws.Add(org_indx_desc)
                        End If
                    Next
                Next
            Else
                firstAllowedLaws.Add(revCommandGroup.m_rev_indi_sbr.ToString)
            End If

            For Each omg_indx_desc As String In firstAllowedLaws
                ' Gives the part type from the instruction text plus the main and sub numbers of
                ' this description, which must all equal a revised part's for it to be cleared.
                Call IndexParser.ITEM_NO(omg_indx_desc, part_type, m_item_mno_rev, m_item_sno_rev)


                For Each rvis_law As LawPart In revisionLawList
                    ' Only parts still marked as changed, either directly or through a child, can
                    ' match.
                    If (rvis_law.m_is_diff Or rvis_law.m_has_child_diff) AndAlso
                           (rvis_law).m_indx_type = part_type AndAlso
                           (rvis_law).m_item_mno = m_item_mno_rev AndAlso
                           (rvis_law).m_item_sno = m_item_sno_rev Then

                        ' The same list is passed to both removeChildRevision calls, for the part
                        ' and for its connected part.
                        Dim dn_forced_parts As New List(Of LawPart)
                        ' Clearing the flag and replacing the property list with an empty one
                        ' drops the part's own diff marking before its child revisions are
                        ' removed.
                        rvis_law.m_is_diff = False
                        rvis_law.m_diff_prop_list = New List(Of DiffProps)
                        rvis_law.removeChildRevision(dn_forced_parts, True)

                        ' With no connected part, the search for this description ends here. In
                        ' every case only the first matching revised part is cleared per
                        ' description.
                        If rvis_law.m_conn_lawi Is Nothing Then
                            Exit For
                        End If
                        rvis_law.m_conn_lawi.m_is_diff = False
                        rvis_law.m_conn_lawi.m_diff_prop_list = New List(Of DiffProps)
                        rvis_law.m_conn_lawi.removeChildRevision(dn_forced_parts, True)

                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' 개정조문이 개정문그룹의 파트에 존재하는지 여부
    ''' </summary>
    ''' <remarks></remarks>
    Function hasPartInRevGroups(plaw As LawPart) As Boolean
        ' The plain index description of plaw is compared as text, with no further parsing.
        Dim revv_law_indx_desc As String = IndexParser.getLawIndexDesc(plaw, False, False)
        For Each revCommandGroup As RevCommandGroup In revResultDataList
            For Each revis_part_cmd As RevCommandPart In revCommandGroup.m_revl_indi_list
                For Each revv_law As LawPart In revis_part_cmd.m_revv_law_list
                    ' Each part listed in a command is replaced by its progenitor before its
                    ' description is built, so plaw is matched against progenitor descriptions.
                    Dim org_indx_desc As String = IndexParser.getLawIndexDesc(revv_law.getProgenitor(), False, False)
                    If revv_law_indx_desc.Equals(org_indx_desc) Then
                        Return True
                    End If
                Next
            Next
        Next
        ' Reached when no group names a matching part, including when the group list or its
        ' command lists are empty.
        Return False
    End Function

End Class
