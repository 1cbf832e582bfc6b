' Builds the index phrase for one revision command in revision-state view. The phrase tells where
' in the law a change sits. getIndexDesc first picks an anchor ancestor (findUpperCid) from the
' revised part and the previous command's part. It then builds a "same as" prefix when the two
' parts share an ancestor, and appends the ancestor path from getUpperIndexDesc. Finally it passes
' the text through getCreationCommand, conjuctionCommandIndexes and getAdditionalExraCommand. All
' inputs come from constructor state. The method can reassign the pLaw field and the parent link
' of the part itself, so these changes persist after the call.
Imports LawEditor.Biz.Structure.RevMarkerUtils
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.RevisionCompareDefine
Imports LawEditor.Biz.Structure.DiffUtils
Imports LawEditor.Biz.Structure.PatternParser
Imports LawEditor.Biz.Structure.IndexParser
Imports LawEditor.FrameWork.Com.RevisionResouce

Public Class ADIndexDescriptor
    Inherits ICommonIndexDescriptor


    Private lastRevGroup As RevCommandGroup
    ''' <summary>
    ''' Part being described. getIndexDesc can replace it with its parent, and since this is a
    ''' field, any later call works on the replaced part.
    ''' </summary>
    Private pLaw As LawPart
    Private pIdx As Integer
    Private total As Integer
    Private lastLaw As LawPart
    Private revision_type As LawRevPartType
    Private revision_area As LawRevPartArea
    ''' <summary>
    ''' When True, the same-as prefix, the ancestor phrase and the NEW_LAW index suffix are all
    ''' skipped, and the value is passed on to getCreationCommand.
    ''' </summary>
    Private skipSameLawDesc As Boolean
    ''' <summary>
    ''' Only consulted when the matched ancestor has the same index type as pLaw and is itself a new
    ''' insertion; the anchor then climbs one level.
    ''' </summary>
    Private hasMultiLastLaw As Boolean
    ''' <summary>
    ''' Only stores the inputs; m_view_type is fixed to REVISION_STATE for every instance, matching
    ''' the view type passed to the helper calls.
    ''' </summary>
    Public Sub New(ByVal lastRevGroup As RevCommandGroup, ByVal pLaw As LawPart, ByVal pIdx As Integer, ByVal total As Integer, ByVal lastLaw As LawPart, ByVal rev_type As LawRevPartType, ByVal rev_area As LawRevPartArea, ByVal skipSameLawDesc As Boolean, ByVal hasMultiLastLaw As Boolean)
        Me.lastRevGroup = lastRevGroup
        Me.pLaw = pLaw
        Me.pIdx = pIdx
        Me.total = total
        Me.lastLaw = lastLaw
        revision_type = rev_type
        revision_area = rev_area
        Me.skipSameLawDesc = skipSameLawDesc
        Me.hasMultiLastLaw = hasMultiLastLaw
        m_view_type = LawViewType.REVISION_STATE

    End Sub

    Public Overrides Function getIndexDesc() As String
        Dim findUpperCid As LawPart = Nothing
        Dim dp_afBn As DiffProps = Nothing
        Dim sameDesc As String = ""
        Dim createHasMulti As Boolean = False
        Dim totalParentCnt As Integer = 0
        Dim generIndi As Boolean = True
        Dim upperCommand As String = ""
        Dim upperDesc As String = ""
        Dim has_easy_symb_ As Boolean
        Dim result As Boolean
        Dim totalParentList As List(Of LawPart) = Nothing
        Dim has_ext_prn As Boolean = False

        ' generIndi is False only for NEW_LAW with area NONE; it is forwarded to getUpperIndexDesc
        ' and getCreationCommand until it may be cleared again for TOTAL_RULE_CHANGE.
        If revision_type = LawRevPartType.NEW_LAW And revision_area = LawRevPartArea.NONE Then
            generIndi = False
        End If
        If pLaw.m_ctxt_type = 0 AndAlso pLaw.m_indx_type = LawPartType.SUBITEM2_COLON Then
            has_easy_symb_ = True
        Else
            has_easy_symb_ = False
        End If
        ' For a CODE_MODIFY of the first colon subitem (m_item_mno = 1) in context type 0, the
        ' description moves to the parent. The current-side part is checked for
        ' m_is_indx_symb_prn; a revised-side part is checked on its connected part and does not
        ' move without one.
        If has_easy_symb_ And pLaw.m_item_mno = 1 And revision_type = LawRevPartType.CODE_MODIFY Then
            If pLaw.m_is_curr Then
                If Not pLaw.m_is_indx_symb_prn Then
                    pLaw = pLaw.m_pppp_lawi
                End If
            Else
                If (Not pLaw.m_conn_lawi Is Nothing) AndAlso Not pLaw.m_conn_lawi.m_is_indx_symb_prn Then
                    pLaw = pLaw.m_pppp_lawi
                End If

            End If
        End If

        dp_afBn = Nothing
        ' The anchor search needs a previous part and must not be skipped; findSameIndex yields
        ' the shared ancestor, and totalParentCnt is handed to it alongside.
        If Not lastLaw Is Nothing AndAlso Not skipSameLawDesc Then
            dp_afBn = getBeforeDiffProp(lastLaw, revision_type, revision_area, False)
            findUpperCid = IndexParser.findSameIndex(pLaw, lastLaw, totalParentCnt)
            If Not findUpperCid Is Nothing Then
                If findUpperCid.m_ctxt_type = 0 Then
                    If pLaw.m_ctxt_type = 0 Then
                        If (findUpperCid.m_indx_type = pLaw.m_indx_type) Then
                            ' A same-type ancestor that is a new insertion, with several previous
                            ' parts, is replaced by its parent; at the top level the anchor is
                            ' dropped.
                            If DiffUtils.hasDiffType(findUpperCid, LawRevPartType.NEW_LAW) Then
                                If hasMultiLastLaw Then
                                    If Not findUpperCid.m_pppp_lawi Is Nothing Then
                                        findUpperCid = findUpperCid.m_pppp_lawi
                                    Else
                                        findUpperCid = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The first-colon-subitem rule from above is applied to the anchor: without the symbol
        ' flag it is lifted to its parent.
        If (Not findUpperCid Is Nothing AndAlso Not findUpperCid.m_pppp_lawi Is Nothing) Then
            If findUpperCid.m_ctxt_type = 0 AndAlso _
                findUpperCid.m_indx_type = LawPartType.SUBITEM2_COLON AndAlso _
                findUpperCid.m_item_mno = 1 AndAlso Not findUpperCid.m_is_indx_symb_prn Then
                findUpperCid = findUpperCid.m_pppp_lawi
            End If
        End If

        If Not skipSameLawDesc And (hasDiffType(findUpperCid, LawRevPartType.NEW_LAW) Or hasDiffType(findUpperCid, LawRevPartType.CODE_MODIFY) Or hasDiffType(findUpperCid, LawRevPartType.RENAME)) Then

            If Not findUpperCid.m_pppp_lawi Is Nothing AndAlso _
                findUpperCid.m_indx_type = LawPartType.SUBITEM2_COLON AndAlso _
                Not findUpperCid.m_conn_lawi Is Nothing AndAlso _
                Not findUpperCid.m_conn_lawi.m_is_indx_symb_prn Then
                findUpperCid = findUpperCid.m_pppp_lawi
            ElseIf revision_type = LawRevPartType.NEW_LAW AndAlso Not findUpperCid Is Nothing Then
                If pLaw.m_indx_type = findUpperCid.m_indx_type Then
                    If Not lastLaw Is Nothing AndAlso Not lastLaw.m_conn_lawi Is Nothing Then
                        If (((hasDiffType(lastLaw, LawRevPartType.NEW_LAW) And lastLaw.sameIndexAs(pLaw))) Or _
                            (hasDiffType(lastLaw.m_conn_lawi, LawRevPartType.NEW_LAW) And lastLaw.m_conn_lawi.sameIndexAs(pLaw))) Then
                            findUpperCid = Nothing
                        End If
                    Else
                        findUpperCid = Nothing
                    End If
                End If
            End If
        End If
        If Not findUpperCid Is Nothing Then
            If (Not pLaw.m_pppp_lawi Is Nothing AndAlso Not findUpperCid.m_pppp_lawi Is Nothing) Then
                If findUpperCid.m_ctxt_type = 0 AndAlso _
                    findUpperCid.m_indx_type = LawPartType.SUBITEM2_COLON AndAlso _
                    findUpperCid.m_item_mno = 1 AndAlso Not findUpperCid.m_is_indx_symb_prn Then
                    findUpperCid = findUpperCid.m_pppp_lawi
                End If
            End If

            Dim dtl_item_title As String = ""
            Dim param As String = ""

            ' The same-as prefix is built unless this is NEW_LAW and the previous part is missing,
            ' has no counterpart or has the same index. The empty branch below also suppresses it
            ' for distinct siblings under one parent when pIdx > 0.
            If Not skipSameLawDesc And Not (revision_type = LawRevPartType.NEW_LAW AndAlso (lastLaw Is Nothing OrElse lastLaw.m_conn_lawi Is Nothing OrElse lastLaw.sameIndexAs(pLaw))) Then
                If pIdx > 0 AndAlso Not lastLaw Is Nothing AndAlso Not lastLaw.m_pppp_lawi Is Nothing AndAlso Not pLaw.m_pppp_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.Equals(lastLaw.m_pppp_lawi) AndAlso Not pLaw.Equals(lastLaw) Then
                Else

                    dtl_item_title = ITEM_TYPE_ABBR_DESC(findUpperCid)
                    param = ""
                    '--------------------------------------------------------------------------------------------
                    '20080502 구조축약 『종전의 』 구조축약 빠짐.
                    '--------------------------------------------------------------------------------------------
                    If hasDiffType(findUpperCid, LawRevPartType.NEW_LAW) Then
                        If Not findUpperCid.m_is_curr AndAlso Not findUpperCid.m_conn_lawi Is Nothing Then
                            param = "(종전의 " & getLawIndexDesc(findUpperCid.m_conn_lawi, False, True).Trim & ")"
                        Else
                            param = "(종전의 " & getLawIndexDesc(findUpperCid, False, True).Trim & ")"
                        End If
                        If Not lastRevGroup Is Nothing AndAlso lastRevGroup.m_rev_indi_sbr.ToString.IndexOf(param) >= 0 Then
                            param = ""
                        End If
                    End If

                    ' sameDesc becomes the SameAs token, the abbreviated title, the parenthetical
                    ' and a trailing space; with an empty title no prefix is produced.
                    If dtl_item_title.Trim.Length > 0 Then
                        sameDesc = DOC_COMMAND_PRESERVED_TEXT.SameAs & " " & dtl_item_title & param & " "
                        If Not revision_type = LawRevPartType.TOTAL_RULE_NEW Then
                            dtl_item_title &= " "
                        End If

                    Else
                        skipSameLawDesc = False
                    End If
                End If
            End If
        End If

        upperDesc = ""
        has_ext_prn = False

        If Not skipSameLawDesc Then
            If Not findUpperCid Is Nothing Then
                ' totalParentCnt is recounted from the anchor's own ancestor list before it is
                ' passed to getUpperIndexDesc.
                totalParentCnt = findUpperCid.getParentLawList(False, True).Count
            End If
            If revision_area = LawRevPartArea.CONTEXT Or _
                revision_area = LawRevPartArea.CONTEXT_DTL Or _
                revision_area = LawRevPartArea.CONTEXT_SYMBOL Or _
                revision_area = LawRevPartArea.CONTEXT_TOWN Or _
                revision_area = LawRevPartArea.HANGNAME Or _
                revision_area = LawRevPartArea.HOGNAME Then
                ' For context-type areas under a first colon subitem without the symbol flag, and
                ' with an anchor, no ancestor text is added. Otherwise CONTEXT_SYMBOL describes
                ' from the parent and the other areas describe from pLaw, and the anchor follows.
                If Not findUpperCid Is Nothing AndAlso Not pLaw.m_pppp_lawi Is Nothing AndAlso _
                   pLaw.m_pppp_lawi.m_ctxt_type = 0 AndAlso _
                   pLaw.m_pppp_lawi.m_indx_type = LawPartType.SUBITEM2_COLON AndAlso _
                   pLaw.m_pppp_lawi.m_item_mno = 1 AndAlso Not pLaw.m_pppp_lawi.m_is_indx_symb_prn Then

                Else
                    If Not pLaw.m_pppp_lawi Is Nothing And revision_area = LawRevPartArea.CONTEXT_SYMBOL Then
                        upperDesc = getUpperIndexDesc(pLaw.m_pppp_lawi, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, generIndi, False).Trim
                        findUpperCid = pLaw.m_pppp_lawi
                    Else
                        upperDesc = getUpperIndexDesc(pLaw, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, generIndi, False).Trim
                        findUpperCid = pLaw
                    End If
                End If
            ElseIf Not pLaw.m_pppp_lawi Is Nothing Then
                If Not pLaw.m_pppp_lawi Is Nothing AndAlso _
                    hasDiffType(pLaw.m_pppp_lawi, LawRevPartType.NEW_LAW) AndAlso _
                    pLaw.m_pppp_lawi.m_is_curr AndAlso _
                    Not pLaw.m_pppp_lawi.m_conn_lawi Is Nothing Then
                    ' When the parent was newly inserted on the current side and has a
                    ' counterpart, the text is built from pLaw's connected part (or, without one,
                    ' from the parent's, that parent included) and the parent becomes the anchor.
                    upperDesc = getUpperIndexDesc(If(pLaw.m_conn_lawi, pLaw.m_pppp_lawi.m_conn_lawi), revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, pLaw.m_conn_lawi Is Nothing, True, False).Trim
                    findUpperCid = pLaw.m_pppp_lawi
                Else
                    If Not findUpperCid Is Nothing AndAlso _
                        Not pLaw.m_pppp_lawi Is Nothing AndAlso _
                    pLaw.m_pppp_lawi.m_ctxt_type = 0 AndAlso _
                    pLaw.m_pppp_lawi.m_indx_type = LawPartType.SUBITEM2_COLON AndAlso _
                    pLaw.m_pppp_lawi.m_item_mno = 1 AndAlso Not pLaw.m_pppp_lawi.m_is_indx_symb_prn Then

                    Else
                        ' This overwrites the parent link of the shared LawPart with its
                        ' counterpart, so every later use of pLaw.m_pppp_lawi here and elsewhere
                        ' sees the counterpart.
                        If Not pLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso pLaw.m_pppp_lawi.m_is_curr Then
                            pLaw.m_pppp_lawi = pLaw.m_pppp_lawi.m_conn_lawi
                        End If
                        ' Without an anchor, a TOTAL_RULE_NEW title revision is described from
                        ' pLaw itself; the next case describes from the parent, and the last
                        ' leaves the anchor alone unless lifting it helps.
                        If findUpperCid Is Nothing And hasDiffType(pLaw, LawRevPartType.TOTAL_RULE_NEW, LawRevPartArea.TITLE, Nothing) Then
                            upperDesc = getUpperIndexDesc(pLaw, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, True, False).Trim
                            findUpperCid = pLaw
                        ElseIf (findUpperCid Is Nothing Or _
                            hasDiffType(pLaw, LawRevPartType.TOTAL_RULE_NEW, LawRevPartArea.NONE, Nothing) Or _
                            hasDiffType(pLaw, LawRevPartType.TOTAL_RULE_CHANGE, LawRevPartArea.NONE, Nothing) Or _
                            hasDiffType(pLaw, LawRevPartType.TOTAL_RULE_CHANGE, LawRevPartArea.CONTEXT_ALL, Nothing)) Then
                            upperDesc = getUpperIndexDesc(pLaw.m_pppp_lawi, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, True, False).Trim
                            findUpperCid = pLaw.m_pppp_lawi
                        Else
                            upperDesc = getUpperIndexDesc(pLaw.m_pppp_lawi, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, False, True, False).Trim
                            ' The anchor moves to the grandparent only when the grandparent has
                            ' more ancestors. For example, an anchor with 1 ancestor and a
                            ' grandparent with 2 gives the grandparent; with equal counts the
                            ' anchor stays.
                            If Not pLaw.m_pppp_lawi Is Nothing AndAlso Not pLaw.m_pppp_lawi.m_pppp_lawi Is Nothing AndAlso findUpperCid.getParentLawList(False, True).Count < pLaw.m_pppp_lawi.m_pppp_lawi.getParentLawList(False, True).Count Then
                                findUpperCid = pLaw.m_pppp_lawi.m_pppp_lawi
                            End If
                        End If
                    End If
                End If
            End If

            ' has_ext_prn records that ancestor text was produced; the NEW_LAW step below then
            ' adds no separating space of its own.
            If upperDesc Is Nothing OrElse Not upperDesc.Trim.Length > 0 Then
            Else
                has_ext_prn = True
            End If

            ' A non-empty prefix is reduced to exactly one trailing space before the ancestor text
            ' is appended.
            If Not sameDesc Is Nothing AndAlso sameDesc.Trim.Length > 0 Then
                sameDesc = UtilString.TrimRight(sameDesc) & " "
            End If

            sameDesc &= upperDesc
            ' Under a parent with a nonzero context type, or under a 별표 heading ("별표 1 제2호"), the
            ' phrase ends in exactly one space.
            If Not pLaw.m_pppp_lawi Is Nothing AndAlso (pLaw.m_pppp_lawi.m_ctxt_type <> 0 OrElse pLaw.m_pppp_lawi.m_indx_type = LawPartType.LAW_ATTACHED_TABLE) Then
                sameDesc = sameDesc.Trim & " "
            End If
        End If

        result = getCreationCommand(sameDesc, pLaw, revision_type, revision_area, LawViewType.REVISION_STATE, generIndi, findUpperCid, totalParentCnt, skipSameLawDesc)


        ' After the creation command, a missing anchor defaults to the parent and totalParentCnt
        ' is recounted, because the NEW_LAW suffix and the upper command use them.
        If findUpperCid Is Nothing Then
            If Not pLaw.m_pppp_lawi Is Nothing Then
                findUpperCid = pLaw.m_pppp_lawi
            End If
        End If
        If Not findUpperCid Is Nothing Then
            totalParentList = findUpperCid.getParentLawList(False, True)
            If Not totalParentList Is Nothing Then
                totalParentCnt = findUpperCid.getParentLawList(False, True).Count
            End If
        End If

        If revision_type = LawRevPartType.NEW_LAW And Not skipSameLawDesc Then

            ' For body or supplementary context the part's own index is described against its
            ' direct parent, with one less than its ancestor count. Other contexts join the prefix
            ' with "의 " unless the prefix already ends in "에".
            If pLaw.m_ctxt_type = LawCommonCd.ContextType.BODY Or pLaw.m_ctxt_type = LawCommonCd.ContextType.SUPPLY Then
                If Not pLaw.m_pppp_lawi Is Nothing Then
                    upperDesc = getUpperIndexDesc(pLaw, revision_type, pLaw.m_pppp_lawi, pLaw.getParentLawList(False, True).Count - 1, LawCommonCd.ContextType.TOP, False, generIndi, False)
                Else
                    upperDesc = getUpperIndexDesc(pLaw, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, False, generIndi, False)
                End If
            Else
                If Not sameDesc.Trim.EndsWith("에") And sameDesc.Trim.Length > 0 Then
                    sameDesc = UtilString.TrimRight(sameDesc) & "의 "
                End If
                upperDesc = getUpperIndexDesc(pLaw, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, generIndi, False)
            End If
            ' A separating space is added only if the prefix is non-empty without a trailing
            ' space, no ancestor text was produced, and the suffix does not start with "의". For
            ' example, "A" and "B" become "A B", while "A" and "의 B" become "A의 B".
            If Not upperDesc.Trim.StartsWith("의") And Not has_ext_prn And Not sameDesc.EndsWith(" ") And sameDesc.Length > 0 Then
                sameDesc &= " "
            End If

            sameDesc &= upperDesc
        End If

        upperCommand = ""
        ' The upper command is built for non-context areas, or for any area when the anchor's
        ' index differs from pLaw's; TOTAL_RULE_CHANGE clears generIndi for it.
        If Not (revision_area = LawRevPartArea.CONTEXT Or _
            revision_area = LawRevPartArea.CONTEXT_DTL Or _
            revision_area = LawRevPartArea.HANGNAME Or _
            revision_area = LawRevPartArea.HOGNAME Or _
            revision_area = LawRevPartArea.CONTEXT_SYMBOL Or _
            revision_area = LawRevPartArea.CONTEXT_TOWN) Or (Not findUpperCid Is Nothing AndAlso Not findUpperCid.sameIndexAs(pLaw)) Then
            If revision_type = LawRevPartType.TOTAL_RULE_CHANGE Then
                generIndi = False
            End If
            upperCommand = getUpperIndexDesc(pLaw, revision_type, findUpperCid, totalParentCnt, LawCommonCd.ContextType.TOP, True, generIndi, True)
        End If

        conjuctionCommandIndexes(sameDesc, upperCommand)

        getAdditionalExraCommand(pLaw, sameDesc, revision_type, revision_area, LawViewType.REVISION_STATE)

        ' Only leading whitespace is removed, so a trailing space left by the helpers survives.
        Return UtilString.TrimLeft(sameDesc)

    End Function

End Class
