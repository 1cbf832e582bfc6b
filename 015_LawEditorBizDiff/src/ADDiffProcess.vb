' Builds a root part for each addendum document, hangs its current and revised law parts under it,
' and after diffing places the resulting revision groups into the core data's group list and
' rebuilds the comparison table. preProcess must run first: through renew it fills m_ori_law_list
' and m_rev_law_list with one root per entry of m_ad_docs, in the same order. postProcess then
' retitles changed revised roots from the revision-history request and lets CommandDescriptor
' parse the diff. It then places the new groups, attaches them to their addendum documents by
' publication number, and passes both root lists to RevisionGroupBuilder and CompareDescriptor.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Diff.CommandDescriptor

Public Class ADDiffProcess
    Inherits IDocRevProcess

    ''' <summary>
    ''' Shared core data that preProcess, renew, updateSymbolOnDiff and postProcess read and modify
    ''' in place.
    ''' </summary>
    Dim revCoreData As RevCoreData
    Public Sub New(ByRef revCoreData As RevCoreData)
        Me.revCoreData = revCoreData
    End Sub

    Public Overrides Sub preProcess()
        ' Thread abort and interruption are caught without rethrow; any other exception is
        ' rethrown.
        Try

            ' With no addendum documents the root lists are left as they were and nothing is
            ' built.
            If revCoreData.m_ad_docs Is Nothing OrElse revCoreData.m_ad_docs.Count = 0 Then
                Return
            End If

            m_ori_law_list = New List(Of LawPart)
            m_rev_law_list = New List(Of LawPart)

            For adIdx As Int32 = 0 To revCoreData.m_ad_docs.Count - 1
                Dim adObject As LawAD = revCoreData.m_ad_docs(adIdx)
                ' A blank publication number becomes the empty string, so the "제...호" regex in
                ' renew finds no match and it never equals a "제N호" label in postProcess.
                If adObject.m_pub_no.Trim.Length = 0 Then
                    adObject.m_pub_no = ""
                End If


                Dim lawName As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, revCoreData.m_docm_subn, revCoreData.m_docm_etcn)
                ' For CMD documents with a non-empty m_docm_subn, the label is that value followed
                ' by "령" instead of the library description.
                If revCoreData.m_docm_type = LawType.CMD AndAlso revCoreData.m_docm_subn IsNot Nothing AndAlso revCoreData.m_docm_subn.Length > 0 Then
                    lawName = revCoreData.m_docm_subn & "령"
                End If

                ' Reset for each document and passed ByRef: the revised-list call fixes it from
                ' its first normal element, and the current-list call reuses that same level, so
                ' both trees split at one index type.
                Dim firstIndexType As LawPartType = LawPartType.INIT
                Dim revListAD = renew(adIdx, adObject, adObject.RevLawPartList, firstIndexType, lawName)
                Dim oriListAD = renew(adIdx, adObject, adObject.NowLawPartList, firstIndexType, lawName)

                m_rev_law_list.Add(revListAD)
                m_ori_law_list.Add(oriListAD)
            Next
        Catch tae As Threading.ThreadAbortException
        Catch tie As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Creates the root part for one addendum document and links every part of partList under it,
    ''' mutating those parts in place. Deleted documents get the fixed command title with sort and
    ''' item numbers of -1. The others take their item number from the "제N호" in m_pub_no and a title
    ''' made of law label, publication number and document name. They sort by position, the first
    ''' document getting 1.
    ''' </summary>
    Public Function renew(adIdx As Int32, ADObject As LawAD, partList As List(Of LawPart), ByRef firstIndexType As LawPartType, lawType2Desc As String) As LawPart
        Dim rootLawPartAD As LawPart = New LawPart()

        rootLawPartAD.m_ctxt_type = LawCommonCd.ContextType.OPTEXT_ELEMENT
        rootLawPartAD.m_cont_type = LawCommonCd.NoSymbolType.OPTEXT_SENT
        rootLawPartAD.m_indx_type = LawPartType.SUPL
        If ADObject.LawRevPartType = LawRevPartType.DELETE Then
            rootLawPartAD.m_indx_symb_desc = ContentsDefined.DOCUMENT_COMMAND_AD_TITLE
            rootLawPartAD.m_sort_indx = -1
            rootLawPartAD.m_item_mno = -1
        Else
            ' Example: m_pub_no "제123호" matches, "제" and "호" are stripped to "123" and m_item_mno
            ' becomes 123; without a match m_item_mno keeps its default.
            Dim rgx As Regex = New Regex("제\d*호")
            If rgx.IsMatch(ADObject.m_pub_no) Then
                Dim match As Match = rgx.Match(ADObject.m_pub_no)
                Dim mnoStr As String = match.Value.Replace("제", "").Replace("호", "")
                rootLawPartAD.m_item_mno = CType(mnoStr, Int32)
            End If
            Dim lawDesc As String = lawType2Desc
            ' A per-document law type name overrides the label computed from the core data.
            If ADObject.m_law_type_name IsNot Nothing AndAlso ADObject.m_law_type_name.Trim.Length > 0 Then
                lawDesc = ADObject.m_law_type_name.Trim()
            End If

            ' The publication date becomes the map key, later sent as ANC_YD in the
            ' revision-history request.
            rootLawPartAD.m_map_key = ADObject.m_pub_date
            rootLawPartAD.m_indx_symb_desc = lawDesc & " " & UtilString.TrimAll(ADObject.m_pub_no) & " " & UtilString.TrimAll(revCoreData.m_doc_name)
            rootLawPartAD.m_sort_indx = adIdx + 1
        End If

        Dim prev As LawPart = Nothing
        For lidx As Int32 = 0 To partList.Count - 1
            Dim current As LawPart = partList(lidx)

            ' Only the root stays an OPTEXT sentence; the parts' own OPTEXT sentences become
            ' normal ones, and each part gets a 1-based sort index in list order.
            If current.m_cont_type = LawCommonCd.NoSymbolType.OPTEXT_SENT Then
                current.m_cont_type = LawCommonCd.NoSymbolType.NORMAL_SENT
            End If
            current.m_sort_indx = lidx + 1

            ' While the level is still INIT, the first NORMAL_ELEMENT part decides the top level.
            If firstIndexType = LawPartType.INIT And current.m_ctxt_type = LawCommonCd.ContextType.NORMAL_ELEMENT Then
                firstIndexType = current.m_indx_type
            End If

            ' Top-level parts and parts without a parent hang directly from the root; deeper parts
            ' keep their parent and are added to its child list once, creating that list if
            ' needed.
            If firstIndexType = current.m_indx_type OrElse current.m_pppp_lawi Is Nothing Then
                current.m_pppp_lawi = rootLawPartAD
                rootLawPartAD.m_child_list.Add(current)
            ElseIf current.m_pppp_lawi IsNot Nothing Then
                If current.m_pppp_lawi.m_child_list Is Nothing Then
                    current.m_pppp_lawi.m_child_list = New List(Of LawPart)
                End If
                If Not current.m_pppp_lawi.m_child_list.Contains(current) Then
                    current.m_pppp_lawi.m_child_list.Add(current)
                End If
            End If
            ' A part whose existing parent is already this root is also added to the root's
            ' children if absent.
            If current.m_pppp_lawi Is rootLawPartAD AndAlso Not rootLawPartAD.m_child_list.Contains(current) Then rootLawPartAD.m_child_list.Add(current)

            ' Links the parts into a doubly linked chain in list order.
            If prev IsNot Nothing Then
                prev.m_next_lawi = current
                current.m_prev_lawi = prev
            End If
            prev = current
        Next

        ' The title doubles as the root's m_indx_else and m_ctxt_cont.
        rootLawPartAD.m_indx_else = rootLawPartAD.m_indx_symb_desc
        rootLawPartAD.m_ctxt_cont = rootLawPartAD.m_indx_symb_desc

        Return rootLawPartAD
    End Function

    Public Overrides Sub updateAllRevision()
    End Sub

    ''' <summary>
    ''' Appends a revision label to each revised root flagged as changed or having changed children.
    ''' The law group picks the request type, and the request carries LawId, the item number and the
    ''' map key. The first cell of the first returned row is the revision kind: "일부개정" or "전부개정"
    ''' adds a space, the kind, the type's additional description and " 부칙", anything else only "
    ''' 부칙". Titles grow by appending, so a second run adds the suffix again.
    ''' </summary>
    Public Sub updateSymbolOnDiff()
        For Each current As LawPart In m_rev_law_list
            If current.m_is_diff Or current.m_has_child_diff Then
                Try

                    Dim wh As HttpWebHelper
                    If revCoreData.m_docm_grp = LawTopType.LAW Then
                        wh = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.revision_history_for_law, HttpWebHelper.HttpWebServerType.Legislation)
                    ElseIf revCoreData.m_docm_grp = LawTopType.DECREE Then
                        wh = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.revision_history_for_decree, HttpWebHelper.HttpWebServerType.Legislation)
                    ElseIf revCoreData.m_docm_grp = LawTopType.RULE Then
                        wh = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.revision_history_for_rule, HttpWebHelper.HttpWebServerType.Legislation)
                    End If
                    wh.WebParameter.Add("LS_ID", revCoreData.LawId)
                    wh.WebParameter.Add("ANC_NO", CStr(current.m_item_mno))
                    wh.WebParameter.Add("ANC_YD", current.m_map_key)
                    Dim dt As DataTable = wh.HttpWebRequest()

                    Dim revisionFlag As String = ""
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        revisionFlag = CType(dt.Rows(0)(0), String)
                    End If
                    If revisionFlag IsNot Nothing AndAlso (revisionFlag.Equals("일부개정") Or revisionFlag.Equals("전부개정")) Then
                        current.m_indx_symb_desc += " "
                        current.m_indx_symb_desc += revisionFlag
                        current.m_indx_symb_desc += UtilContents.getLawTypeAdditionalDesc(revCoreData.m_docm_grp, revCoreData.m_docm_type, revCoreData.m_docm_etcn)
                        current.m_indx_symb_desc += " 부칙"
                    Else
                        current.m_indx_symb_desc += " 부칙"
                    End If

                    ' The connected part receives the same final title.
                    If current.m_conn_lawi IsNot Nothing Then
                        current.m_conn_lawi.m_indx_symb_desc = current.m_indx_symb_desc
                    End If
                Catch ex As Exception
                    ' A failed lookup for one root is logged and the loop goes on to the next
                    ' root.
                    UtilLog.DateLog(ex)
                End Try
            End If
        Next

    End Sub


    ''' <summary>
    ''' Order matters here: retitling, diff parsing, placing revResultDataList into m_revl_grp_list,
    ''' linking groups to documents, and only then rebuilding the comparison list.
    ''' </summary>
    Public Overrides Sub postProcess(revResultDataList As List(Of RevCommandGroup), Optional isOperateInCommand As Boolean = True)

        updateSymbolOnDiff()

        Dim cps As CommandDescriptor = New CommandDescriptor(revCoreData, revResultDataList, m_ori_law_list)
        cps.parseDiff()

        ' This prefix uses only the document type, without subn or etcn, unless the CMD rule below
        ' replaces it.
        Dim lawType2 As String = UtilContents.getLawSubTypeFullDesc(revCoreData.m_docm_type, "", Nothing)
        If revCoreData.m_docm_type = LawType.CMD AndAlso revCoreData.m_docm_subn IsNot Nothing AndAlso revCoreData.m_docm_subn.Length > 0 Then
            lawType2 = revCoreData.m_docm_subn & "령"
        End If
        Dim inItemno As Integer = -1
        If revCoreData.m_revl_grp_list IsNot Nothing AndAlso revCoreData.m_revl_grp_list.Count > 0 Then
            ' Walking backwards keeps earlier indices valid while removing. Non-fixed main
            ' addendum-revision groups whose text starts with the prefix are dropped, fixed ones
            ' stay, and inItemno ends at the lowest matching index. Example: [A, S1, B, S2] with
            ' both S non-fixed becomes [A, B] with inItemno 1, so the new groups go between A and
            ' B.
            For idx As Int32 = revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim rci As RevCommandGroup = revCoreData.m_revl_grp_list(idx)
                If rci.m_revl_indi_type = RevCommandDescType.MAIN And rci.RevProcessType = RevProcessType.ADDITIONAL_PROVISION_REVISION And rci.m_rev_indi_sbr.ToString().Trim().StartsWith(lawType2) Then
                    If Not rci.m_is_fixed_revl Then
                        revCoreData.m_revl_grp_list.RemoveAt(idx)
                    End If
                    inItemno = idx
                End If
            Next
        End If

        ' Without an existing addendum group, the insert point is before the last group starting
        ' with 별표 or 서식. Failing that, it is just after the last group starting with 제.
        If inItemno < 0 AndAlso revCoreData.m_revl_grp_list IsNot Nothing AndAlso revCoreData.m_revl_grp_list.Count > 0 Then
            For idx As Int32 = revCoreData.m_revl_grp_list.Count - 1 To 0 Step -1
                Dim rci As RevCommandGroup = revCoreData.m_revl_grp_list(idx)
                If rci.m_rev_indi_sbr.ToString().Trim.StartsWith("제") Then
                    inItemno = idx + 1
                    Exit For
                ElseIf rci.m_rev_indi_sbr.ToString().Trim.StartsWith("별표") OrElse rci.m_rev_indi_sbr.ToString().Trim.StartsWith("서식") Then
                    inItemno = idx
                    Exit For
                End If
            Next
        End If

        ' With 5 groups, position 4 inserts before the last group and position 5 appends at the end.
        If inItemno < 0 Or inItemno >= revCoreData.m_revl_grp_list.Count() Then
            revCoreData.m_revl_grp_list.AddRange(revResultDataList)
        Else
            revCoreData.m_revl_grp_list.InsertRange(inItemno, revResultDataList)
        End If

        ' Each document collects the non-fixed new groups whose "제N호" label equals its publication
        ' number, e.g. m_grp_indx 12 with "제12호". A matched document keeps any earlier list and
        ' adds to it; an unmatched one gets a fresh empty list.
        For adIdx As Int32 = 0 To revCoreData.m_ad_docs.Count - 1
            Dim adObject As LawAD = revCoreData.m_ad_docs(adIdx)
            Dim isMatch As Boolean = False
            For rci As Int32 = 0 To revResultDataList.Count - 1
                Dim commandGroup As RevCommandGroup = revResultDataList(rci)
                If "제" & commandGroup.m_grp_indx & "호" = adObject.m_pub_no Then
                    If Not commandGroup.m_is_fixed_revl Then
                        If adObject.m_rev_grp_list Is Nothing Then
                            adObject.m_rev_grp_list = New List(Of RevCommandGroup)
                        End If
                        adObject.m_rev_grp_list.Add(commandGroup)
                    End If
                    isMatch = True
                End If
            Next
            If Not isMatch Then
                adObject.m_rev_grp_list = New List(Of RevCommandGroup)
            End If
        Next

        ' Progress is reported only when LoadingHelper.bFirstShow is set.
        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.ProgressBarPerformStep(80, "")
        End If
        If LoadingHelper.bFirstShow = True Then
            LoadingHelper.LoadingMessage("", "개정항목을 비교하여 신구조문대비표를 구성하고 있습니다.")
        End If

        ' The comparison table is rebuilt from revCoreData and both root trees, and its result
        ' replaces RevisionCompareList.
        Dim rbuilder = New RevisionGroupBuilder(revCoreData, m_ori_law_list, m_rev_law_list, revCoreData.m_view_type, False)
        Dim revResultList As List(Of RevCommandGroup) = rbuilder.rebuild(False)

        Dim cpsList As CompareDescriptor = New CompareDescriptor(m_ori_law_list, revResultList, LawViewType.RevComp)
        cpsList.parseRevLaw()
        revCoreData.m_body_ctxt_data.RevisionCompareList = cpsList.m_rev_comp_list
    End Sub

    Public Overrides Sub addCommandGroup(ByRef orinalCommandGroupList As List(Of RevCommandGroup), makesCompareTable As List(Of RevCommandGroup))
    End Sub

End Class
