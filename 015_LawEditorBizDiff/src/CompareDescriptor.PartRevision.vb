' Builds marked-up text pairs (RevCompInfo) that set the current wording of a law part beside the
' wording of its connected revised part (m_conn_lawi). getPartRevision does the work for one area:
' the whole part, a header, or one content piece. It renders both texts and walks the part's diff
' properties. It inserts each word change as a mark at an offset shifted past the index symbol,
' the heading and any mark tags already in the text, and it also marks the separate heading and
' tail pieces used by head/tail-split parts. getNosymbolAllRevision calls it for the whole area,
' prefixes an indentation taken from the part or its nearest typed ancestor, and may append the
' result to the shared m_rev_comp_list. m_law_view_type is also read from the enclosing class.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure


Partial Public Class CompareDescriptor


    ''' <summary>
    ''' Returns Nothing unless the part, its text, its connected part and that part's text all
    ''' exist; otherwise returns a REV_CONTEXT pair built from getPartRevision's whole-part result.
    ''' </summary>
    Private Function getNosymbolAllRevision(ByVal currLaw As LawPart) As RevCompInfo


        If currLaw Is Nothing OrElse currLaw.m_ctxt_cont Is Nothing _
            OrElse currLaw.m_conn_lawi Is Nothing OrElse currLaw.m_conn_lawi.m_ctxt_cont Is Nothing Then
            Return Nothing
        End If

        Dim resultPair As RevCompInfo = New RevCompInfo
        Dim currContent As String = currLaw.m_ctxt_cont
        Dim revvContent As String = currLaw.m_conn_lawi.m_ctxt_cont

        ' When the part's own index type is zero, the loop scans the parent list from its last
        ' entry backward. It takes the sub-item type of the first ancestor whose type is not
        ' LAW_None, so the indentation below follows that ancestor's level.
        Dim currIndType As LawPartType = currLaw.m_indx_type

        If currIndType = 0 Then
            Dim parentlist As List(Of LawPart) = currLaw.getParentLawList(False, True)
            For idex As Int32 = currLaw.getParentLawList(False, True).Count - 1 To 0 Step -1
                Dim parentLaw As LawPart = currLaw.getParentLawList(False, True).Item(idex)
                If parentLaw.m_indx_type <> LawPartType.LAW_None Then
                    currIndType = IndexParser.SUB_ITEM_TYPE(parentLaw.m_indx_type)
                    Exit For
                End If
            Next
        End If

        ' setDefaultBlank is False, so getPartRevision adds no m_indx_else blanks; the indentation
        ' for currIndType is prefixed here instead.
        Dim revBox As RevCompInfo = Me.getPartRevision(currLaw, LawRevPartArea.REV_LAW_ALL, False)

        ' With a result, the trimmed marked texts get the indentation. The other branch wraps each
        ' raw text whole in one DELETE mark.
        If revBox IsNot Nothing Then
            currContent = IndexParser.ITEM_TYPE_INDT_TEXT(currIndType, 0) & revBox.m_curr_cont.Trim()
            revvContent = IndexParser.ITEM_TYPE_INDT_TEXT(currIndType, 0) & revBox.m_revv_cont.Trim()
        Else
            currContent = IndexParser.ITEM_TYPE_INDT_TEXT(currIndType, 0) _
                         & RevMarkerUtils.setMark(currContent, RevMartType.DELETE, True, True).Trim()
            revvContent = IndexParser.ITEM_TYPE_INDT_TEXT(currIndType, 0) _
                         & RevMarkerUtils.setMark(revvContent, RevMartType.DELETE, True, True).Trim()
        End If

        ' The original side is always the part itself and the modified side its connected part,
        ' matching getPartRevision's pairing.
        resultPair.addOriginalPart(currLaw)
        If currLaw.m_conn_lawi Is Nothing Then
            resultPair.addModifiedPart(currLaw)
        Else
            resultPair.addModifiedPart(currLaw.m_conn_lawi)
        End If
        resultPair.m_curr_cont = UtilString.NTrim(currContent, False)
        resultPair.m_revv_cont = UtilString.NTrim(revvContent, False)
        ' Tagged REV_CONTEXT here, whereas getPartRevision leaves its own pairs as NONE.
        resultPair.m_rev_type = LawRevPartType.REV_CONTEXT
        ' Only parts not flagged m_is_diff are recorded in the shared list; the pair is returned
        ' to the caller either way.
        If currLaw.m_is_diff = False AndAlso currLaw.m_conn_lawi IsNot Nothing Then
            m_rev_comp_list.Add(resultPair)
        End If

        Return resultPair
    End Function

    ''' <summary>
    ''' RevPartArea picks what is compared: REV_LAW_ALL for the whole part, a PROV/PARA header, or
    ''' one content piece. With setDefaultBlank, both texts get the part's m_indx_else blanks in
    ''' front. A Nothing part yields an empty pair; otherwise the pair comes back with rev type
    ''' NONE, or the exception is rethrown.
    ''' </summary>
    Private Function getPartRevision(ByVal currLaw As LawPart, _
                             ByVal RevPartArea As LawRevPartArea, _
                             Optional ByVal setDefaultBlank As Boolean = True) As RevCompInfo

        Dim resultPair As RevCompInfo = New RevCompInfo
        Dim currContent As String = ""
        Dim revvContent As String = ""

        If currLaw Is Nothing Then
            Return resultPair
        End If

        Try

            Dim hasModified As Boolean = False

            ' When this part is not on the current side but has a connection, the code switches to
            ' the connected part. From here, "curr" values come from that part and "revv" values
            ' come from its own m_conn_lawi.
            If currLaw.m_is_curr = False AndAlso currLaw.m_conn_lawi IsNot Nothing Then
                currLaw = currLaw.m_conn_lawi
            End If

            Dim currHeadDataCont As String = ""
            Dim currTailText As String = ""
            Dim revvHeadDataCont As String = ""
            Dim revvTailText As String = ""
            Dim currSymbEnd As Int32 = 0
            Dim bocnt As Int32 = 0
            Dim revvSymbEnd As Int32 = 0
            Dim bmcnt As Int32 = 0

            Dim revvSymb As String = revvContent

            Dim revvHead As String = ""
            Dim currHead As String = ""


            ' Both heading and tail pieces start from the same part; the revised ones are replaced
            ' from the connected part below when one exists, otherwise they stay equal.
            currHeadDataCont = currLaw.m_frhd_data.m_cont_data
            currTailText = currLaw.getTailText(RevPartArea)
            revvHeadDataCont = currLaw.m_frhd_data.m_cont_data
            revvTailText = currLaw.getTailText(RevPartArea)


            currContent = IndexParser.LAW_CONT_DESC(currLaw, False, RevPartArea)

            ' Only a connected part counts as modified; without one, word changes are applied to
            ' revvSymb instead of the full texts.
            If currLaw.m_conn_lawi IsNot Nothing Then
                hasModified = True

                'Fix defect 0001418: Neu chi dinh danh khac va noi dung thi ghep noi dung --/start
                If Not currLaw.m_conn_lawi.m_ctxt_cont Is Nothing AndAlso _
                    currLaw.m_conn_lawi.m_ctxt_cont.Trim().Length > 0 AndAlso _
                    Not currLaw.m_conn_lawi.m_frhd_data.m_cont_data Is Nothing AndAlso _
                    currLaw.m_conn_lawi.m_frhd_data.m_cont_data.Trim().Length > 0 AndAlso _
                    currLaw.m_conn_lawi.m_ctxt_cont.IndexOf(currLaw.m_conn_lawi.m_frhd_data.m_cont_data) < 0 Then
                    ' When the connected part has text that does not contain its heading data, its
                    ' contents are rebuilt before rendering, so the revised text and heading
                    ' agree.
                    currLaw.m_conn_lawi.updateContents()
                End If
                'Fix defect 0001418: --/end

                revvContent = IndexParser.LAW_CONT_DESC(currLaw.m_conn_lawi, False, RevPartArea)
                revvHeadDataCont = currLaw.m_conn_lawi.m_frhd_data.m_cont_data
                revvTailText = currLaw.m_conn_lawi.getTailText(RevPartArea)
            Else
                revvContent = IndexParser.LAW_CONT_DESC(currLaw, False, RevPartArea)
            End If


            ' revvSymbEnd is the position just past the printed index symbol in the revised text.
            ' For example, symbol "(1)" found at 2 gives 5. Word-change offsets, which count from
            ' after the symbol, are shifted by it.
            If currLaw.m_conn_lawi IsNot Nothing Then
                If currLaw.m_conn_lawi.m_indx_symb IsNot Nothing AndAlso currLaw.m_conn_lawi.m_is_indx_symb_prn AndAlso revvContent.Contains(currLaw.m_conn_lawi.m_indx_symb) Then
                    revvSymbEnd = revvContent.IndexOf(currLaw.m_conn_lawi.m_indx_symb) + currLaw.m_conn_lawi.m_indx_symb.Length
                End If

            Else
                If Not currLaw.m_indx_symb Is Nothing And currLaw.m_is_indx_symb_prn Then
                    revvSymbEnd = revvContent.IndexOf(currLaw.m_indx_symb) + currLaw.m_indx_symb.Length
                End If
            End If

            ' currSymbEnd is the same for the current text; it stays 0 when the symbol is not
            ' printed or not found.
            If currLaw.m_indx_symb IsNot Nothing AndAlso currLaw.m_is_indx_symb_prn AndAlso currContent.Contains(currLaw.m_indx_symb) Then
                currSymbEnd = currContent.IndexOf(currLaw.m_indx_symb) + currLaw.m_indx_symb.Length
            End If

            currHead = RevMarkerUtils.getLawSymbolWithMark(currLaw)
            If currLaw.m_conn_lawi Is Nothing Then
                revvHead = RevMarkerUtils.getLawSymbolWithMark(currLaw)
            Else
                revvHead = RevMarkerUtils.getLawSymbolWithMark(currLaw.m_conn_lawi)
            End If

            ' The revised text after its symbol; it is the string edited when the part has no
            ' connected part.
            revvSymb = revvContent.Substring(revvSymbEnd, revvContent.Length - revvSymbEnd)

            Dim hasNoneDiffType_DiffArea As Boolean = False
            Dim hasNoneDiffType As Boolean = False
            If Not currLaw.m_diff_prop_list Is Nothing Then
                Dim backullprop As DiffProps = Nothing

                ' A diff equal (sameAs) to the last one kept is skipped, so only back-to-back
                ' duplicates are dropped.
                For Each oneDiff As DiffProps In currLaw.m_diff_prop_list
                    If backullprop IsNot Nothing AndAlso backullprop.sameAs(oneDiff) Then
                        Continue For
                    Else
                        backullprop = oneDiff
                    End If

                    ' A NONE or REV_CONTEXT diff for exactly this area sets hasNoneDiffType. If no
                    ' word change is applied, the whole current text is then marked DELETE rather
                    ' than only its body.
                    If (oneDiff.m_rev_type = LawRevPartType.NONE Or oneDiff.m_rev_type = LawRevPartType.REV_CONTEXT) _
                                           And oneDiff.diffArea = RevPartArea Then
                        oneDiff.isUsed = True
                        hasNoneDiffType = True
                    End If
                    If Not oneDiff.wordChangeList Is Nothing Then

                        ' Area filtering applies only to partial requests. A header request skips
                        ' content-area diffs, and a content request skips header diffs.
                        If Not RevPartArea = LawRevPartArea.REV_LAW_ALL Then

                            If (RevPartArea = LawRevPartArea.REV_LAW_PROV_HEADER Or RevPartArea = LawRevPartArea.REV_LAW_PARA_HEADER) _
                                And (oneDiff.diffArea = LawRevPartArea.REV_LAW_PROV_CONTN Or oneDiff.diffArea = LawRevPartArea.REV_LAW_PARA_CONTN_AP _
                                Or oneDiff.diffArea = LawRevPartArea.REV_PREF_CONT Or oneDiff.diffArea = LawRevPartArea.REV_CTAI_CONTEXT) Then

                                Continue For
                            End If

                            If (oneDiff.diffArea = LawRevPartArea.REV_LAW_PROV_HEADER Or oneDiff.diffArea = LawRevPartArea.REV_LAW_PARA_HEADER) _
                                And (RevPartArea = LawRevPartArea.REV_LAW_PROV_CONTN Or RevPartArea = LawRevPartArea.REV_LAW_PARA_CONTN_AP _
                                Or RevPartArea = LawRevPartArea.REV_PREF_CONT Or RevPartArea = LawRevPartArea.REV_CTAI_CONTEXT) Then
                                Continue For
                            End If

                            ' A call for one content piece (a 단서 or a 후단 of a split part) skips the changes of the others.
                            Dim contentAreas As LawRevPartArea() = {LawRevPartArea.REV_LAW_PROV_CONTN, LawRevPartArea.REV_LAW_PARA_CONTN_AP, LawRevPartArea.REV_PREF_CONT, LawRevPartArea.REV_CTAI_CONTEXT}
                            If Array.IndexOf(contentAreas, RevPartArea) >= 0 AndAlso Array.IndexOf(contentAreas, oneDiff.diffArea) >= 0 AndAlso oneDiff.diffArea <> RevPartArea Then
                                Continue For
                            End If
                        End If

                        Dim workingList As List(Of WordChanges) = oneDiff.wordChangeList
                        ' Sorts the diff's own list in place by original offset, then revised
                        ' offset, with the shorter current data first on ties. For example, (2,9)
                        ' comes before (5,0), and for (5,3,"ab") and (5,3,"a") the "a" change
                        ' comes first.
                        workingList.Sort(Function(wc1 As WordChanges, wc2 As WordChanges) As Int32
                                             If wc1.m_bef_ori_cnt = wc2.m_bef_ori_cnt AndAlso wc1.m_bef_rev_cnt = wc2.m_bef_rev_cnt Then
                                                 Return wc1.m_curr_data.Length - wc2.m_curr_data.Length
                                             End If
                                             If wc1.m_bef_ori_cnt <> wc2.m_bef_ori_cnt Then
                                                 Return wc1.m_bef_ori_cnt - wc2.m_bef_ori_cnt
                                             End If
                                             Return wc1.m_bef_rev_cnt - wc2.m_bef_rev_cnt
                                         End Function)
                        For Each oneChange As WordChanges In workingList
                            ' Any applied word change switches the final step to the per-word path
                            ' below.
                            hasNoneDiffType_DiffArea = True
                            bocnt = oneChange.m_bef_ori_cnt
                            bmcnt = oneChange.m_bef_rev_cnt
                            ' Negative offsets are clamped to 0 so Substring and setMark get a
                            ' valid start.
                            If bocnt < 0 Then
                                bocnt = 0
                            End If
                            If bmcnt < 0 Then
                                bmcnt = 0
                            End If

                            If hasModified Then
                                ' The plainold offsets address the fully rendered texts, so the
                                ' symbol end is added. For example, bocnt 4 with currSymbEnd 3
                                ' gives 7.
                                Dim plainoldOcnt As Int32 = bocnt
                                Dim plainoldMcnt As Int32 = bmcnt
                                If currSymbEnd > 0 Then
                                    plainoldOcnt += currSymbEnd
                                End If
                                If revvSymbEnd > 0 Then
                                    plainoldMcnt += revvSymbEnd
                                End If

                                If oneChange.m_rev_area = LawRevPartArea.REV_LAW_PROV_CONTN Or oneChange.m_rev_area = LawRevPartArea.REV_LAW_PARA_CONTN_AP _
                                    Or oneChange.m_rev_area = LawRevPartArea.REV_PREF_CONT Or oneChange.m_rev_area = LawRevPartArea.REV_CTAI_CONTEXT Then
                                    ' A content change whose offset falls inside the heading
                                    ' length is moved past the heading. Each open-tag occurrence
                                    ' in the whole current text then adds twice the tag length,
                                    ' counting an opening and a closing tag. For example, heading
                                    ' 6, bocnt 2 and symbol end 3 give 11, and one tag of length 3
                                    ' makes it 17.
                                    If bocnt < currLaw.m_frhd_data.m_cont_data.Length Then

                                        plainoldOcnt += currLaw.m_frhd_data.m_cont_data.Length

                                        If currContent.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) >= 0 Then
                                            plainoldOcnt += UtilString.containCount(currContent, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(2, 0).Length
                                        End If
                                        If currContent.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) >= 0 Then
                                            plainoldOcnt += UtilString.containCount(currContent, RevisionResouce.REV_MARKTAG_PAIR(1, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(1, 0).Length
                                        End If
                                    End If
                                    If Not currLaw.m_conn_lawi Is Nothing Then
                                        ' The revised offset is moved past the heading only when
                                        ' the revised text actually contains the trimmed heading.
                                        If bmcnt < currLaw.m_conn_lawi.m_frhd_data.m_cont_data.Length And revvContent.IndexOf(currLaw.m_conn_lawi.m_frhd_data.m_cont_data.Trim()) >= 0 Then
                                            plainoldMcnt += currLaw.m_conn_lawi.m_frhd_data.m_cont_data.Length
                                        End If
                                    Else
                                        If bmcnt < currLaw.m_frhd_data.m_cont_data.Length And revvContent.IndexOf(currLaw.m_frhd_data.m_cont_data.Trim()) >= 0 Then
                                            plainoldMcnt += currLaw.m_frhd_data.m_cont_data.Length
                                        End If
                                    End If

                                    ' Tags that lie before the offset are counted again on the
                                    ' prefix up to it; when the offset runs past the text, the
                                    ' whole text is counted.
                                    Dim tmpCurr As String = currContent
                                    If currContent.Length >= plainoldOcnt Then
                                        tmpCurr = currContent.Substring(0, plainoldOcnt)
                                    End If
                                    If tmpCurr.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) >= 0 Then
                                        plainoldOcnt += UtilString.containCount(tmpCurr, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(2, 0).Length
                                    End If
                                    If tmpCurr.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) >= 0 Then
                                        plainoldOcnt += UtilString.containCount(tmpCurr, RevisionResouce.REV_MARKTAG_PAIR(1, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(1, 0).Length
                                    End If


                                    Dim tmpRvvc As String = revvContent
                                    If revvContent.Length >= plainoldMcnt Then
                                        tmpRvvc = revvContent.Substring(0, plainoldMcnt)
                                    End If

                                    If tmpRvvc.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(2, 0)) >= 0 Then
                                        plainoldMcnt += UtilString.containCount(tmpRvvc, RevisionResouce.REV_MARKTAG_PAIR(2, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(2, 0).Length
                                    End If
                                    If tmpRvvc.IndexOf(RevisionResouce.REV_MARKTAG_PAIR(1, 0)) >= 0 Then
                                        plainoldMcnt += UtilString.containCount(tmpRvvc, RevisionResouce.REV_MARKTAG_PAIR(1, 0)) * 2 * RevisionResouce.REV_MARKTAG_PAIR(1, 0).Length
                                    End If


                                    ' For content changes that start past the heading, the start of
                                    ' the tail text is removed: the heading length, or where the one
                                    ' piece asked for starts. For example, offset 10 with heading
                                    ' length 4 gives 6, an offset into the tail text that is used
                                    ' when marking the tail below.
                                    If (oneChange.m_rev_area = LawRevPartArea.REV_LAW_PROV_CONTN Or oneChange.m_rev_area = LawRevPartArea.REV_LAW_PARA_CONTN_AP _
                                        Or oneChange.m_rev_area = LawRevPartArea.REV_PREF_CONT Or oneChange.m_rev_area = LawRevPartArea.REV_CTAI_CONTEXT) _
                                        AndAlso bocnt > currLaw.m_frhd_data.m_cont_data.Length Then
                                        Dim currPiece As TextSplitData = currLaw.getTailData(RevPartArea)
                                        bocnt = bocnt - If(currPiece Is Nothing, currLaw.m_frhd_data.m_cont_data.Length, currPiece.m_bndry_posi)


                                        ' The revised side subtracts its own piece boundary or
                                        ' heading length; with no connected part, it reuses the
                                        ' current part's values.
                                        If Not currLaw.m_conn_lawi Is Nothing Then
                                            Dim revvPiece As TextSplitData = currLaw.m_conn_lawi.getTailData(RevPartArea)
                                            bmcnt = bmcnt - If(revvPiece Is Nothing, currLaw.m_conn_lawi.m_frhd_data.m_cont_data.Length, revvPiece.m_bndry_posi)
                                        Else
                                            bmcnt = bmcnt - If(currPiece Is Nothing, currLaw.m_frhd_data.m_cont_data.Length, currPiece.m_bndry_posi)
                                        End If

                                    End If
                                End If

                                ' The current text always gets a DELETE mark over m_curr_data at
                                ' the adjusted offset; m_is_multi is passed through to setMark.
                                currContent = RevMarkerUtils.setMark(currContent, _
                                                                    oneChange.m_curr_data, RevMartType.DELETE, _
                                                                    oneChange.m_is_multi, plainoldOcnt)

                                ' The revised text is marked directly when it contains
                                ' m_revv_data. Otherwise both strings have the characters from the
                                ' two Chr calls replaced by a straight double quote, and the
                                ' normalized text is marked and kept.
                                If revvContent.Contains(oneChange.m_revv_data) Then
                                    revvContent = RevMarkerUtils.setMark(revvContent, _
                                                                        oneChange.m_revv_data, RevMartType.DELETE, _
                                                                        oneChange.m_is_multi, plainoldMcnt)
                                ElseIf UtilString.replaceAll(UtilString.replaceAll(revvContent, Chr(-24144), """"), Chr(-24143), """").Contains(UtilString.replaceAll(UtilString.replaceAll(oneChange.m_revv_data, Chr(-24144), """"), Chr(-24143), """")) Then
                                    revvContent = RevMarkerUtils.setMark(UtilString.replaceAll(UtilString.replaceAll(revvContent, Chr(-24144), """"), Chr(-24143), """"), _
                                                                            UtilString.replaceAll(UtilString.replaceAll(oneChange.m_revv_data, Chr(-24144), """"), Chr(-24143), """"), _
                                                                            RevMartType.DELETE, _
                                                                            oneChange.m_is_multi, plainoldMcnt)
                                Else
                                    ' When neither match works, m_curr_data in the revised text is
                                    ' replaced by m_revv_data wrapped in tag pair row 2: every
                                    ' occurrence with m_is_multi, otherwise the first.
                                    Dim sTag As String = RevisionResouce.REV_MARKTAG_PAIR(2, 0)
                                    Dim over As String = RevisionResouce.REV_MARKTAG_PAIR(2, 1)
                                    If oneChange.m_is_multi = True Then
                                        revvContent = UtilString.replaceAll(revvContent, oneChange.m_curr_data, sTag & oneChange.m_revv_data & over)
                                    Else
                                        revvContent = UtilString.ReplaceFirst(revvContent, oneChange.m_curr_data, sTag & oneChange.m_revv_data & over, 0)
                                    End If
                                End If

                                ' The split pieces are marked at the piece-relative offsets
                                ' bocnt/bmcnt. Content changes mark only the tail, header changes
                                ' only the heading data, and other areas mark both.
                                If oneChange.m_rev_area = LawRevPartArea.REV_LAW_PROV_CONTN Or oneChange.m_rev_area = LawRevPartArea.REV_LAW_PARA_CONTN_AP _
                                    Or oneChange.m_rev_area = LawRevPartArea.REV_PREF_CONT Or oneChange.m_rev_area = LawRevPartArea.REV_CTAI_CONTEXT Then
                                    currTailText = RevMarkerUtils.setMark(currTailText, oneChange.m_curr_data, RevMartType.DELETE, oneChange.m_is_multi, bocnt)
                                    revvTailText = RevMarkerUtils.setMark(revvTailText, oneChange.m_revv_data, RevMartType.DELETE, oneChange.m_is_multi, bmcnt)
                                Else
                                    currHeadDataCont = RevMarkerUtils.setMark(currHeadDataCont, oneChange.m_curr_data, RevMartType.DELETE, oneChange.m_is_multi, bocnt)
                                    revvHeadDataCont = RevMarkerUtils.setMark(revvHeadDataCont, oneChange.m_revv_data, RevMartType.DELETE, oneChange.m_is_multi, bmcnt)
                                    If Not (oneChange.m_rev_area = LawRevPartArea.REV_LAW_PROV_HEADER) And Not (oneChange.m_rev_area = LawRevPartArea.REV_LAW_PARA_HEADER) Then
                                        currTailText = RevMarkerUtils.setMark(currTailText, oneChange.m_curr_data, RevMartType.DELETE, oneChange.m_is_multi, bocnt)
                                        revvTailText = RevMarkerUtils.setMark(revvTailText, oneChange.m_revv_data, RevMartType.DELETE, oneChange.m_is_multi, bmcnt)
                                    End If
                                End If
                            Else
                                ' Without a connected part, m_curr_data in revvSymb is replaced by
                                ' m_revv_data wrapped whole in a DELETE mark.
                                If oneChange.m_is_multi Then
                                    revvSymb = revvSymb.Replace(oneChange.m_curr_data, RevMarkerUtils.setMark(oneChange.m_revv_data, RevMartType.DELETE, True, True))
                                Else
                                    revvSymb = UtilString.ReplaceFirst(revvSymb, oneChange.m_curr_data, RevMarkerUtils.setMark(oneChange.m_revv_data, RevMartType.DELETE, True, True), 0)
                                End If
                            End If


                        Next
                    End If

                Next

            End If

            If hasNoneDiffType_DiffArea Then
                ' Header requests carry no index symbol, so the heads are dropped.
                If RevPartArea = LawRevPartArea.REV_LAW_PARA_HEADER Or RevPartArea = LawRevPartArea.REV_LAW_PROV_HEADER Then
                    revvSymbEnd = 0
                    revvHead = ""
                    currHead = ""
                End If

                ' When the revised text starts with the unmarked head, it is rebuilt as leading
                ' blanks + head + rest passed through getTextWithExtraDash. Parts with index types
                ' from LAW_KibyoID to LAW_AppdxItem inclusive keep their text.
                If revvContent.Trim.StartsWith(RevMarkerUtils.removeMark(revvHead, -1).Trim()) Then
                    Dim renameSymb As String = ""
                    renameSymb = UtilString.TrimLeft(revvContent).Substring(RevMarkerUtils.removeMark(revvHead, -1).Trim().Length, UtilString.TrimLeft(revvContent).Length - RevMarkerUtils.removeMark(revvHead, -1).Trim().Length)
                    If currLaw.m_indx_type < LawPartType.LAW_KibyoID OrElse currLaw.m_indx_type > LawPartType.LAW_AppdxItem Then
                        revvContent = UtilString.getBlank(revvContent, True) & revvHead.Trim() & getTextWithExtraDash(renameSymb)
                    End If
                End If

                revvHeadDataCont = getTextWithExtraDash(revvHeadDataCont)
                revvTailText = getTextWithExtraDash(revvTailText)
            Else
                ' With no word change, the symbol end is found again without the printed-symbol
                ' check, and the heads become the text up to each symbol end.
                If Not currLaw.m_conn_lawi Is Nothing Then
                    If currLaw.m_conn_lawi.m_indx_symb IsNot Nothing Then
                        revvSymbEnd = revvContent.IndexOf(currLaw.m_conn_lawi.m_indx_symb) + currLaw.m_conn_lawi.m_indx_symb.Length
                    End If
                Else
                    If currLaw.m_indx_symb IsNot Nothing Then
                        revvSymbEnd = revvContent.IndexOf(currLaw.m_indx_symb) + currLaw.m_indx_symb.Length
                    End If
                End If
                revvHead = revvContent.Substring(0, revvSymbEnd)
                currHead = currContent.Substring(0, currSymbEnd)
                If RevPartArea = LawRevPartArea.REV_LAW_PARA_HEADER Or RevPartArea = LawRevPartArea.REV_LAW_PROV_HEADER Then
                    revvSymbEnd = 0
                    currSymbEnd = 0
                    revvHead = ""
                    currHead = ""
                End If

                ' A NONE/REV_CONTEXT diff marks the whole current text DELETE. Otherwise only the
                ' bodies are marked: current DELETE, revised INSERT. For example, "(1) abc" with
                ' symbol end 3 keeps "(1)" and marks " abc".
                If hasNoneDiffType Then
                    currContent = RevMarkerUtils.setMark(currContent, RevMartType.DELETE, True, True)
                    revvContent = RevMarkerUtils.setMark(revvHead & _
                                   revvContent.Substring(revvHead.Length, revvContent.Length - revvSymbEnd), RevMartType.DELETE, True, True)
                Else
                    currContent = currHead & _
                                            RevMarkerUtils.setMark(currContent.Substring(currHead.Length, currContent.Length - currSymbEnd), RevMartType.DELETE, True, True)
                    revvContent = revvHead & _
                                            RevMarkerUtils.setMark(revvContent.Substring(revvHead.Length, revvContent.Length - revvSymbEnd), RevMartType.INSERT, True, True)
                End If

            End If
            ' When either side is head/tail split, the whole-area result rebuilds the revised text
            ' from head, heading data and tail. The connector is one space for the first
            ' LAW_image800 item, two spaces under a provision in View_PROV_PARA view, and
            ' otherwise the type's indentation. Header or content requests return only the
            ' matching marked pieces.
            If currLaw.m_hdtl_split OrElse (Not currLaw.m_conn_lawi Is Nothing AndAlso currLaw.m_conn_lawi.m_hdtl_split) Then
                If RevPartArea = LawRevPartArea.REV_LAW_ALL Then
                    If currLaw.m_indx_type = LawPartType.LAW_image800 And currLaw.m_item_mno = 1 Then
                        Dim connector As String = " "
                        revvContent = connector & UtilString.TrimLeft(revvHead & revvHeadDataCont + revvTailText)
                    Else
                        If m_law_view_type = LawViewType.View_PROV_PARA AndAlso currLaw.m_pppp_lawi IsNot Nothing AndAlso _
                                currLaw.m_pppp_lawi.m_indx_type = LawPartType.LAW_Prov Then
                            Dim connector As String = "  "
                            revvContent = connector & UtilString.TrimLeft(revvHead & revvHeadDataCont + revvTailText)
                        Else
                            Dim connector As String = IndexParser.ITEM_TYPE_INDT_TEXT(currLaw.m_indx_type, 0)
                            revvContent = connector & UtilString.TrimLeft(revvHead & revvHeadDataCont + revvTailText)
                        End If
                    End If
                ElseIf RevPartArea = LawRevPartArea.REV_LAW_PARA_HEADER Or RevPartArea = LawRevPartArea.REV_LAW_PROV_HEADER Then
                    currContent = currHeadDataCont
                    revvContent = revvHeadDataCont

                Else
                    currContent = currTailText
                    revvContent = revvTailText
                End If

            End If

            ' Free-content special-character parts with a whole or title diff replace everything
            ' above with their raw texts, each wrapped in one DELETE mark.
            If (DiffUtils.hasDiffArea(currLaw, LawRevPartArea.REV_LAW_ALL) Or DiffUtils.hasDiffArea(currLaw, LawRevPartArea.REV_LAW_TITLE)) _
                And currLaw.m_ctxt_type = LawCommonCd.ContextType.FREE_CONTENT And currLaw.m_cont_type = LawCommonCd.NoSymbolType.SpecialChars Then
                currContent = RevMarkerUtils.setMark(currLaw.m_ctxt_cont, RevMartType.DELETE, True, True)
                If currLaw.m_conn_lawi Is Nothing Then
                    revvContent = RevMarkerUtils.setMark(currLaw.m_ctxt_cont, RevMartType.DELETE, True, True)
                Else
                    revvContent = RevMarkerUtils.setMark(currLaw.m_conn_lawi.m_ctxt_cont, RevMartType.DELETE, True, True)
                End If
            End If

            resultPair.addOriginalPart(currLaw)
            If currLaw.m_conn_lawi Is Nothing Then
                resultPair.addModifiedPart(currLaw)
            Else
                resultPair.addModifiedPart(currLaw.m_conn_lawi)
            End If

            ' The m_indx_else blanks go in front after trimming, so the leading spacing depends
            ' only on that value.
            If setDefaultBlank AndAlso currLaw IsNot Nothing Then
                currContent = UtilString.getBlank(currLaw.m_indx_else, True) & _
                                    UtilString.NTrim(currContent, False).Trim()
                revvContent = UtilString.getBlank(currLaw.m_indx_else, True) & _
                                    UtilString.NTrim(revvContent, False).Trim()

            End If

            ' An unchanged title-style appendix item whose one child has no printed symbol gets
            ' the literal markers "(생  략)" and "(현행과 같음)" appended. The Contains check stops the
            ' marker from being added twice. The child must be a LawPartDtl for the cast to
            ' succeed.
            If currContent.Contains("(생  략)") = False AndAlso currLaw.m_ctxt_type = LawCommonCd.ContextType.TITLE_STYLE AndAlso _
                currLaw.m_indx_type = LawPartType.LAW_AppdxItem AndAlso currLaw.m_has_child_diff = False AndAlso _
                DiffUtils.hasDiffType(currLaw, LawRevPartType.REV_CONTEXT, LawRevPartArea.REV_LAW_ALL, Nothing) = False AndAlso _
                currLaw.m_child_list IsNot Nothing AndAlso currLaw.m_child_list.Count = 1 AndAlso CType(currLaw.m_child_list.Item(0), LawPartDtl).m_is_indx_symb_prn = False Then
                currContent = UtilString.TrimRight(currContent) + " (생  략)"
                revvContent = UtilString.TrimRight(revvContent) + " (현행과 같음)"
            End If

            resultPair.m_curr_cont = UtilString.NTrim(currContent, False)
            resultPair.m_revv_cont = UtilString.NTrim(revvContent, False)
            resultPair.m_rev_type = LawRevPartType.NONE

        Catch ex As Exception
            ' Any failure in the steps above reaches the caller as an exception rather than a
            ' partial pair.
            Throw ex
        End Try

        Return resultPair
    End Function

End Class
