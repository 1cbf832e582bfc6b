' CompareAnalyzer takes compare rows (RevCompInfo), each pairing a current text (m_curr_cont) with
' a revised text (m_revv_cont), and works out which law index each row refers to. It tracks a
' running path of index descriptions across rows and uses it to build a lookup key.
' getRevLawInGroup uses that key to find the matching RevCommandGroup, its RevCommandPart entries
' and a LawPart. analyze then writes the revised wording into those objects: the law's text
' fields, each part's m_revv_data or m_curr_data, the group's marked indicator text m_rev_indi_sbr
' and the group's Contents builder. The caller constructs the object with the group list, the rows
' and the title, then calls analyze, which resets every group's Contents and processes the rows
' strictly in list order.
Imports System.Text
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com

''' <summary>
''' Keeps no results of its own; everything analyze works out is written into the RevCommandGroup
''' objects held in revResultDataList and the LawPart objects they reference.
''' </summary>
Public Class CompareAnalyzer

    ''' <summary>
    ''' The constructor always replaces this initial empty list with the caller's list, so analyze
    ''' and getRevLawInGroup work on the same list object the caller holds.
    ''' </summary>
    Private revResultDataList As New List(Of RevCommandGroup)()
    ''' <summary>
    ''' Rows are processed in order, and the order matters: a row with no index of its own can
    ''' borrow the previous row's text, and the index path built in analyze carries over from row to
    ''' row.
    ''' </summary>
    Private revisionCompareList As List(Of RevCompInfo)
    ''' <summary>
    ''' Compared with a row's trimmed current text to recognise the title row, which is then looked
    ''' up under the key "제명" instead of an index path.
    ''' </summary>
    Private title As String
    ''' <summary>
    ''' ByRef on the first parameter changes nothing here, because the constructor only stores the
    ''' reference and never reassigns the parameter.
    ''' </summary>
    Public Sub New(ByRef revResultDataList As List(Of RevCommandGroup), revisionCompareList As List(Of RevCompInfo), title As String)
        Me.revResultDataList = revResultDataList
        Me.revisionCompareList = revisionCompareList
        Me.title = title
    End Sub

    ''' <summary>
    ''' Works out the index type and numbers for a pair of texts and returns them through the ByRef
    ''' arguments. The type comes from the first text; if none is found there, it comes from the
    ''' second. The numbers are read from the second text. If neither text gives a type, the numbers
    ''' are read from the first text instead. analyze passes the current text first, so a type in
    ''' the current text wins over one in the revised text.
    ''' </summary>
    Public Sub getLarPartType(ByRef OriContents As String, ByRef modContents As String, _
                              ByRef tmpIndexType As LawPartType, ByRef no_ As Integer, ByRef subno_ As Integer)

        ' A result of 0 means no index was recognised; both fallbacks below test for it.
        tmpIndexType = IndexParser.getIndexFirstType(OriContents)
        If tmpIndexType = 0 Then
            tmpIndexType = IndexParser.getIndexFirstType(modContents)
        End If
        ' The item numbers come from the second text even when the type was found in the first, so
        ' they can come from a different text than the type.
        IndexParser.ITEM_NO(modContents, tmpIndexType, no_, subno_)
        ' Reached with 0 only when both texts lacked an index. The first text is parsed again and
        ' its numbers are read, overwriting the values just taken from the second text.
        If tmpIndexType = 0 Then
            tmpIndexType = IndexParser.getIndexFirstType(OriContents)
            IndexParser.ITEM_NO(OriContents, tmpIndexType, no_, subno_)

        End If

    End Sub
    ''' <summary>
    ''' Processes every compare row. For each row it finds the index, updates the index path, builds
    ''' the lookup key and finds the matching revision parts. It then splits the revised text into
    ''' segments and gives those segments to the matched parts one by one through the cursor
    ''' cnt_pos. A failure in one row is logged and the loop moves on to the next row.
    ''' </summary>
    Public Sub analyze()

        ' These two lists run in parallel: entry k holds the description and LawPartType of one
        ' level on the current index path. They persist across rows, so later rows inherit the
        ' levels of earlier rows.
        Dim contentsTypeList As New List(Of String)()
        Dim contentsLarTypeList As New List(Of LawPartType)()
        ' Every group's Contents is reset, so output from an earlier analyze call never carries
        ' over. Later appends insert a newline only when Contents is already non-empty.
        For Each revResult As RevCommandGroup In revResultDataList
            revResult.Contents = New StringBuilder()
        Next
        ' True when the previous processed row matched revision parts. A row with no index borrows
        ' the previous row's text only when this is False.
        Dim isExistChild As Boolean = False

        For index As Integer = 0 To revisionCompareList.Count - 1
            ' VB keeps the value of a Dim without an initialiser from one loop pass to the next,
            ' which is why the index variables are zeroed explicitly further down.
            Dim tmpIndexType As LawPartType
            Dim compInfo As RevCompInfo = revisionCompareList(index)
            Dim foundRevGroup As RevCommandGroup = Nothing
            Dim revLawFound As Boolean
            Dim revCommandPartList As List(Of RevCommandPart)

            ' The explicit Nothing initialiser resets this on every pass. getRevLawInGroup only
            ' sets it on a match, so a stale law from an earlier row can never leak into this one.
            Dim tmpLawPart As LawPart = Nothing


            Dim OriContents As String = compInfo.m_revv_cont
            ' Holds the non-blank segments of the revised text, split on "--". Matched parts take
            ' their replacement wording from here by position, using cnt_pos.
            Dim modContProps As New List(Of String)

            ' sbm_contents is the path of lower-valued levels plus this row's own description;
            ' being non-empty is one of the conditions for applying a match. InLaw_indexdesc is
            ' the key passed to getRevLawInGroup.
            Dim sbm_contents As String = ""
            Dim InLaw_indexdesc As String = ""
            Dim indexDesc As String = ""


            ' A row whose current text is blank is skipped completely: it changes neither the path
            ' lists nor isExistChild.
            If Not compInfo.m_curr_cont.Trim().Length = 0 Then
                Try

                    Dim tmp_mod_Cont, tmp_ori_cont As String
                    Dim no_, subno_ As Integer
                    Dim isExistSamIndex As Boolean
                    Dim indx_pos As Integer
                    Dim k As Integer
                    Dim hasEqualsInx As Boolean
                    ' Revision marks are stripped and whitespace normalised with UtilString.NTrim
                    ' before any index parsing, so the marks cannot disturb pattern matching.
                    tmp_mod_Cont = RevMarkerUtils.removeMark(compInfo.m_curr_cont, -1)

                    tmp_mod_Cont = UtilString.NTrim(tmp_mod_Cont, True)


                    tmp_ori_cont = RevMarkerUtils.removeMark(compInfo.m_revv_cont, -1)
                    tmp_ori_cont = UtilString.NTrim(tmp_ori_cont, True)


                    tmpIndexType = 0
                    no_ = 0
                    subno_ = 0
                    ' When the revised text is blank, the current text is used for both arguments,
                    ' so the type and numbers come from the current text alone.
                    If tmp_ori_cont.Trim().Length > 0 Then
                        getLarPartType(tmp_mod_Cont, tmp_ori_cont, tmpIndexType, no_, subno_)
                    Else
                        getLarPartType(tmp_mod_Cont, tmp_mod_Cont, tmpIndexType, no_, subno_)

                    End If
                    ' When no index was found and the previous row matched nothing, the previous
                    ' row's texts are prepended and the detection runs again, so a row split off
                    ' from its heading can still be placed. From here on, both working texts hold
                    ' the merged text.
                    If index > 0 And Not isExistChild And tmpIndexType = 0 Then
                        tmp_mod_Cont = UtilString.NTrim(RevMarkerUtils.removeMark(revisionCompareList(index - 1).m_curr_cont & compInfo.m_curr_cont, -1), True)
                        tmp_ori_cont = UtilString.NTrim(RevMarkerUtils.removeMark(revisionCompareList(index - 1).m_revv_cont & compInfo.m_revv_cont, -1), True)
                        getLarPartType(tmp_mod_Cont, tmp_ori_cont, tmpIndexType, no_, subno_)
                    End If

                    ' From here on, indexDesc is this row's own level description, built from the
                    ' detected type and numbers.
                    indexDesc = IndexParser.getIndexDesc(tmpIndexType, no_, subno_)


                    isExistSamIndex = False
                    indx_pos = -1
                    ' An article (JO) row empties the path, so an article always starts a new path
                    ' of its own.
                    If tmpIndexType = LawPartType.JO And contentsTypeList.Count > 0 Then
                        contentsTypeList.Clear()
                        contentsLarTypeList.Clear()
                    End If

                    ' Walks the stored levels in order. A lower type value is added to the prefix.
                    ' An equal type replaces that slot's description. A higher type cuts the path
                    ' from there. Example: stored types t1, t2, t3 with t1 < t2 and a row type
                    ' equal to t2: the first slot's description goes into sbm_contents, slot 2
                    ' gets the new description, and the block after the loop drops slot 3.
                    For k = 0 To contentsTypeList.Count - 1

                        If contentsLarTypeList(k) = tmpIndexType Then

                            contentsTypeList(k) = indexDesc
                            indx_pos = k
                            isExistSamIndex = True
                            Exit For
                        ElseIf contentsLarTypeList(k) > tmpIndexType Then
                            Dim c As Integer
                            For c = contentsTypeList.Count - 1 To k Step -1

                                contentsTypeList.RemoveAt(c)
                                If contentsLarTypeList.Count > c Then
                                    contentsLarTypeList.RemoveAt(c)
                                End If
                            Next
                            Exit For
                        ElseIf contentsLarTypeList(k) < tmpIndexType Then
                            sbm_contents = sbm_contents & contentsTypeList(k)
                        End If


                    Next


                    ' After a replacement, every level below the replaced slot is dropped, because
                    ' those deeper levels belonged to the previous item at this level.
                    If isExistSamIndex Then
                        If indx_pos >= 0 Then
                            For c = contentsTypeList.Count - 1 To indx_pos + 1 Step -1

                                contentsTypeList.RemoveAt(c)
                                If contentsLarTypeList.Count > c Then
                                    contentsLarTypeList.RemoveAt(c)
                                End If
                            Next

                        End If
                    End If

                    sbm_contents = sbm_contents + indexDesc


                    ' The numbers are read again from the revised text using the chosen type. They
                    ' may differ from those used for indexDesc, and they are the ones the lookup
                    ' key ends with.
                    IndexParser.ITEM_NO(tmp_ori_cont, tmpIndexType, no_, subno_)

                    ' The key starts with the descriptions of the stored levels whose type is
                    ' lower than this row's, which are its ancestors after the trimming above.
                    For c = 0 To contentsTypeList.Count - 1
                        If contentsLarTypeList(c) < tmpIndexType Then
                            InLaw_indexdesc = InLaw_indexdesc & contentsTypeList(c)
                        End If
                    Next
                    ' A new level is pushed only when no slot was replaced and the description is
                    ' not blank. Both branches push this row's description together with the type
                    ' JO or this row's type.
                    If Not isExistSamIndex And indexDesc.Trim().Length > 0 Then

                        If (tmpIndexType = LawPartType.JO) And tmp_mod_Cont.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                            contentsTypeList.Add(indexDesc)
                            contentsLarTypeList.Add(LawPartType.JO)
                        Else


                            contentsTypeList.Add(indexDesc)
                            contentsLarTypeList.Add(tmpIndexType)

                        End If


                    End If


                    ' For these two exact placeholder texts, the numbers are taken from the
                    ' opposite text: from the revised text for "<신  설>" and from the current text
                    ' for "<삭  제>".
                    If (tmp_mod_Cont.Trim().Equals("<신  설>")) Then
                        IndexParser.ITEM_NO(tmp_ori_cont, tmpIndexType, no_, subno_)
                    ElseIf (tmp_mod_Cont.Trim().Equals("<삭  제>")) Then
                        IndexParser.ITEM_NO(tmp_mod_Cont, tmpIndexType, no_, subno_)
                    End If

                    ' Rows whose revised text contains "<삭  제>" stop here, after the path has been
                    ' updated. isExistChild is not reset for them, so it keeps the previous row's
                    ' value.
                    If tmp_ori_cont.Contains("<삭  제>") Then
                        Continue For
                    End If
                    InLaw_indexdesc = InLaw_indexdesc & IndexParser.getIndexDesc(tmpIndexType, no_, subno_)

                    ' A new list is needed for every row, because getRevLawInGroup only appends to
                    ' the list it receives.
                    revCommandPartList = New List(Of RevCommandPart)()
                    hasEqualsInx = False

                    ' The title row is looked up under "제명". hasEqualsInx lets it continue even
                    ' when its path prefix sbm_contents is empty.
                    If tmpIndexType = LawPartType.JEMOK AndAlso title.Trim().Equals(tmp_mod_Cont.Trim()) Then   ' 제명
                        InLaw_indexdesc = "제명"
                        hasEqualsInx = True
                    End If

                    ' On a match, foundRevGroup, revCommandPartList and tmpLawPart are filled
                    ' through ByRef. tmpLawPart stays Nothing when the match came only from a
                    ' part's m_indx_desc_list.
                    revLawFound = getRevLawInGroup(InLaw_indexdesc, foundRevGroup, revCommandPartList, tmpLawPart)


                    ' Trims the revised text using the laws of the first matched part. For a
                    ' substitute (SVUBR) part with current data, laws whose text does not contain
                    ' the part's m_revv_data are skipped. For a first paragraph (HANG with item
                    ' number 1), the parent's text is removed from the revised text.
                    If Not (revCommandPartList Is Nothing) AndAlso revCommandPartList.Count > 0 AndAlso revCommandPartList(0).m_revv_law_list.Count > 0 Then
                        For Each imsiLaw As LawPart In revCommandPartList(0).m_revv_law_list
                            If CType(imsiLaw, LawPartDtl).m_ctxt_cont IsNot Nothing AndAlso _
                                revCommandPartList(0).m_rev_type = LawRevPartType.SVUBR AndAlso revCommandPartList(0).m_curr_data IsNot Nothing Then

                                If CType(imsiLaw, LawPartDtl).m_ctxt_cont.Contains(revCommandPartList(0).m_revv_data) Then
                                    If Not tmp_ori_cont.Contains(revCommandPartList(0).m_revv_data) Then
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                            ' For a first paragraph whose index symbol is not printed, everything
                            ' up to and including the first paragraph list symbol is cut off. The
                            ' +1 after IndexOf skips exactly one character.
                            If CType(imsiLaw, LawPartDtl).m_indx_type = LawPartType.HANG AndAlso CType(imsiLaw, LawPartDtl).m_item_mno = 1 Then
                                If Not imsiLaw.m_pppp_lawi Is Nothing AndAlso tmp_ori_cont.Contains(CType(imsiLaw.m_pppp_lawi, LawPartDtl).m_ctxt_cont) Then
                                    tmp_ori_cont = tmp_ori_cont.Replace(CType(imsiLaw.m_pppp_lawi, LawPartDtl).m_ctxt_cont, "")
                                End If
                                If Not CType(imsiLaw, LawPartDtl).m_is_indx_symb_prn AndAlso tmp_ori_cont.Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then

                                    tmp_ori_cont = tmp_ori_cont.Substring(tmp_ori_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) + 1)
                                ElseIf Not imsiLaw.m_pppp_lawi Is Nothing Then
                                    If Not tmp_ori_cont.Contains(CType(imsiLaw.m_pppp_lawi, LawPartDtl).m_ctxt_cont) Then
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Cleared for this row; it becomes True below only when matched parts are
                    ' actually processed, which the next row relies on.
                    isExistChild = False

                    ' Matched parts are applied only for the title row or a row with a non-empty
                    ' path, and only when the lookup succeeded.
                    If hasEqualsInx Or sbm_contents.Length > 0 Then
                        If revLawFound Then

                            ' Cursor into modContProps. Each consuming part moves it on by one, so
                            ' the order of parts decides which segment each one receives.
                            Dim cnt_pos As Integer = 0

                            ' Splitting is done in reverse so that RemoveAt does not shift entries
                            ' not yet visited. Each piece loses one leading and one trailing dash,
                            ' and pieces that are then blank or just "." are dropped. For example,
                            ' a piece "- ." becomes "." and is removed.
                            If tmp_ori_cont.Contains("--") Then
                                Dim contentList As List(Of String) = UtilString.split(tmp_ori_cont, "--", False)
                                For itm = contentList.Count - 1 To 0 Step -1
                                    contentList(itm) = contentList(itm).Trim()
                                    If contentList(itm).StartsWith("-") Then ' 앞쪽에 - 가 있으면 삭제
                                        contentList(itm) = contentList(itm).Substring(1, contentList(itm).Length - 1).Trim()
                                    End If
                                    If contentList(itm).EndsWith("-") Then ' 뒤쪽에 - 가 있으면 삭제
                                        contentList(itm) = contentList(itm).Substring(0, contentList(itm).Length - 1).Trim()
                                    End If
                                    If contentList(itm).Replace("-", "").Trim().Length = 0 Or contentList(itm).Replace("-", "").Trim().Equals(".") Then
                                        contentList.RemoveAt(itm)
                                    End If
                                Next

                                For Each ContentLine As String In contentList
                                    ' Only the first segment actually kept is cleaned. It loses a
                                    ' leading index symbol of the matched law, then a leading ".",
                                    ' and then the symbol again in case the dot came before it.
                                    If modContProps.Count = 0 Then
                                        If Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_indx_symb Is Nothing AndAlso ContentLine.Trim().StartsWith(CType(tmpLawPart, LawPartDtl).m_indx_symb) Then
                                            ContentLine = UtilString.ReplaceFirst(ContentLine.Trim(), CType(tmpLawPart, LawPartDtl).m_indx_symb, "", 0).Trim()
                                        End If
                                        If ContentLine.Trim().StartsWith(".") Then
                                            ContentLine = ContentLine.Trim().Substring(1).Trim()
                                        End If
                                        If Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_indx_symb Is Nothing AndAlso ContentLine.Trim().StartsWith(CType(tmpLawPart, LawPartDtl).m_indx_symb) Then
                                            ContentLine = UtilString.ReplaceFirst(ContentLine.Trim(), CType(tmpLawPart, LawPartDtl).m_indx_symb, "", 0)
                                        End If
                                    End If
                                    If ContentLine.Trim().Length > 0 Then
                                        modContProps.Add(ContentLine)
                                    End If
                                Next
                                ' When no segment survives, the row stops here. isExistChild stays
                                ' False, so the next row may borrow this row's text.
                                If modContProps.Count = 0 Then
                                    Continue For
                                End If
                            End If
                            ' When the law carries a MARK diff and there are at least two
                            ' segments, the first segment is skipped, so parts start consuming
                            ' from segment 1.
                            If DiffUtils.hasDiffType(tmpLawPart, LawRevPartType.MARK, LawRevPartArea.UNDEFINED, Nothing) And modContProps.Count > 1 Then
                                cnt_pos = 1
                            End If

                            If Not (revCommandPartList Is Nothing) AndAlso revCommandPartList.Count > 0 Then
                                isExistChild = True
                                For Each revPart As RevCommandPart In revCommandPartList
                                    ' The first branch covers SUBR and ADD parts and any part in
                                    ' the SIdi_ area. All other parts go to the Else branch, which
                                    ' only acts on SVUBR.
                                    If revPart.m_rev_type = LawRevPartType.SUBR Or revPart.m_rev_type = LawRevPartType.ADD Or revPart.m_rev_area = LawRevPartArea.SIdi_ Then
                                        ' Parts whose current text ends with "(생  략)" are skipped
                                        ' without moving cnt_pos.
                                        If tmp_mod_Cont.EndsWith("(생  략)") Then
                                            Continue For
                                        End If

                                        ' For the first paragraph of a JO_GYE law whose part has
                                        ' no defined area, the first occurrence of the parent's
                                        ' text is removed before the text is written anywhere.
                                        If Not tmpLawPart Is Nothing AndAlso tmpLawPart.m_ctxt_type = LawCommonCd.ContextType.JO_GYE AndAlso _
                                            CType(tmpLawPart, LawPartDtl).m_indx_type = LawPartType.HANG AndAlso CType(tmpLawPart, LawPartDtl).m_item_mno = 1 AndAlso _
                                            CType(tmpLawPart, LawPartDtl).m_item_sno = 0 AndAlso (Not tmpLawPart.m_pppp_lawi Is Nothing And Not CType(tmpLawPart.m_pppp_lawi, LawPartDtl).m_ctxt_cont Is Nothing) AndAlso revPart.m_rev_area = LawRevPartArea.UNDEFINED Then

                                            tmp_ori_cont = UtilString.ReplaceFirst(tmp_ori_cont, CType(tmpLawPart.m_pppp_lawi, LawPartDtl).m_ctxt_cont, "", 0)

                                        End If
                                        If foundRevGroup.Contents.ToString().Length > 0 Then
                                            foundRevGroup.Contents.Append(ControlChars.NewLine)
                                        End If
                                        ' A BODY law with MIJUNG content takes the whole revised
                                        ' text. The marked old wording in the indicator is
                                        ' replaced first, while m_revv_data still holds the old
                                        ' value to search for.
                                        If Not (tmpLawPart Is Nothing) AndAlso tmpLawPart.m_ctxt_type = LawCommonCd.ContextType.BODY AndAlso CType(tmpLawPart, LawPartDtl).m_cont_type = LawCommonCd.NoSymbolType.MIJUNG Then
                                            foundRevGroup.m_rev_indi_sbr = foundRevGroup.m_rev_indi_sbr.Replace((Chr(-24144) & revPart.m_revv_data & Chr(-24143)), Chr(-24144) & tmp_ori_cont & Chr(-24143))
                                            CType(tmpLawPart, LawPartDtl).m_ctxt_cont = tmp_ori_cont
                                            revPart.m_revv_data = tmp_ori_cont
                                            foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString() & tmp_ori_cont)
                                        ElseIf Not tmpLawPart Is Nothing AndAlso revPart.m_rev_area = LawRevPartArea.SIdi_ And modContProps.Count > cnt_pos Then
                                            If CType(tmpLawPart, LawPartDtl).m_indx_type = LawPartType.HANG Then
                                                tmpLawPart = tmpLawPart.m_pppp_lawi
                                            End If
                                            If modContProps(cnt_pos).Contains(PatternDefined.INDEX_GIHO_LIST_HANG(0)) Then
                                                modContProps(cnt_pos) = modContProps(cnt_pos).Substring(0, modContProps(cnt_pos).IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))).Trim()

                                            End If
                                            Dim newMarkSiYu As String = modContProps(cnt_pos)
                                            If newMarkSiYu.Contains("(") Then
                                                newMarkSiYu = newMarkSiYu.Substring(newMarkSiYu.IndexOf("("), newMarkSiYu.Length - newMarkSiYu.IndexOf("("))
                                            End If

                                            ' The full segment is written into m_indx_else when
                                            ' that field is set, otherwise into m_ctxt_cont. The
                                            ' word-change entries below get only the bracketed
                                            ' part.
                                            If Not (CType(tmpLawPart, LawPartDtl).m_indx_else Is Nothing) Then
                                                CType(tmpLawPart, LawPartDtl).m_indx_else = newMarkSiYu
                                            ElseIf Not (CType(tmpLawPart, LawPartDtl).m_ctxt_cont Is Nothing) Then

                                                CType(tmpLawPart, LawPartDtl).m_ctxt_cont = modContProps(cnt_pos)

                                            End If

                                            ' An ADD diff in the SIdi_ area is preferred; a SVUBR
                                            ' diff there is used only when no ADD diff exists.
                                            ' Only the first word change is updated.
                                            Dim diffProp As DiffProps = DiffUtils.getDiffProp(tmpLawPart, LawRevPartType.ADD, LawRevPartArea.SIdi_, False)
                                            If diffProp Is Nothing Then
                                                diffProp = DiffUtils.getDiffProp(tmpLawPart, LawRevPartType.SVUBR, LawRevPartArea.SIdi_, False)
                                            End If
                                            If Not diffProp Is Nothing AndAlso diffProp.wordChangeList.Count > 0 Then
                                                diffProp.wordChangeList(0).m_revv_data = newMarkSiYu
                                            End If
                                            ' A missing m_revv_data becomes "" so the marker
                                            ' search string can still be built. ReplaceFirst then
                                            ' changes only the first marked occurrence in the
                                            ' indicator.
                                            If revPart.m_revv_data Is Nothing Then
                                                revPart.m_revv_data = ""
                                            End If
                                            foundRevGroup.m_rev_indi_sbr = New StringBuilder(UtilString.ReplaceFirst(foundRevGroup.m_rev_indi_sbr.ToString(), Chr(-24144) & revPart.m_revv_data & Chr(-24143), Chr(-24144) & newMarkSiYu & Chr(-24143), 0))


                                            revPart.m_revv_data = newMarkSiYu

                                            foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString() & tmp_ori_cont)
                                        ElseIf Not (tmpLawPart Is Nothing) AndAlso ((revPart.m_rev_area = LawRevPartArea.SangWiJe) Or (revPart.m_rev_area = LawRevPartArea.JO_MOK)) AndAlso modContProps.Count > 0 Then


                                            If Not (CType(tmpLawPart, LawPartDtl).m_indx_else Is Nothing) Then
                                                UtilString.replaceAll(CType(tmpLawPart, LawPartDtl).m_indx_else, revPart.m_revv_data, modContProps(cnt_pos))

                                            ElseIf Not (CType(tmpLawPart, LawPartDtl).m_ctxt_cont Is Nothing) Then
                                                UtilString.replaceAll(CType(tmpLawPart, LawPartDtl).m_ctxt_cont, revPart.m_revv_data, modContProps(cnt_pos))

                                            End If
                                            If tmp_ori_cont.Contains(".") Then
                                                foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString() + tmp_ori_cont.Substring(0, tmp_ori_cont.IndexOf(".") + 1).Trim())

                                            End If


                                            ' When Contents then contains the law's index symbol,
                                            ' Contents is rebuilt from the text after the symbol's
                                            ' first occurrence. This also drops anything appended
                                            ' to this group before it.
                                            If Not CType(tmpLawPart, LawPartDtl).m_indx_symb Is Nothing AndAlso CType(tmpLawPart, LawPartDtl).m_indx_symb.Length > 0 AndAlso foundRevGroup.Contents.ToString().Contains(CType(tmpLawPart, LawPartDtl).m_indx_symb) Then

                                                foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString().Substring(foundRevGroup.Contents.ToString().IndexOf(CType(tmpLawPart, LawPartDtl).m_indx_symb) + 1).Trim())
                                            End If

                                        ElseIf Not (tmpLawPart Is Nothing) AndAlso ((revPart.m_rev_area = LawRevPartArea.JO) Or (revPart.m_rev_area = LawRevPartArea.JO_JI) Or (revPart.m_rev_area = LawRevPartArea.WORDCHANGE) Or (revPart.m_rev_area = LawRevPartArea.PLUGGED)) AndAlso modContProps.Count > 0 Then
                                            If Not (CType(tmpLawPart, LawPartDtl).m_indx_else Is Nothing) Then
                                                UtilString.replaceAll(CType(tmpLawPart, LawPartDtl).m_indx_else, revPart.m_revv_data, modContProps(modContProps.Count - 1))


                                            ElseIf Not (CType(tmpLawPart, LawPartDtl).m_ctxt_cont Is Nothing) Then
                                                UtilString.replaceAll(CType(tmpLawPart, LawPartDtl).m_ctxt_cont, revPart.m_revv_data, modContProps(modContProps.Count - 1))


                                            End If
                                            If tmp_ori_cont.Contains(".") Then
                                                foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString() + tmp_ori_cont.Substring(tmp_ori_cont.IndexOf(".") + 1).Trim())

                                            End If

                                        Else
                                            ' Other cases work line by line: the revised text is
                                            ' split on line feeds and blank lines are removed,
                                            ' iterating in reverse so RemoveAt stays aligned.
                                            Dim revCommandPartContList As List(Of String) = UtilString.split(tmp_ori_cont.ToString(), vbLf, False)
                                            For indx_ As Integer = revCommandPartContList.Count - 1 To 0 Step -1
                                                If revCommandPartContList(indx_).Trim().Length = 0 Then
                                                    revCommandPartContList.RemoveAt(indx_)

                                                End If
                                            Next


                                            If revCommandPartContList Is Nothing OrElse revCommandPartContList.Count = 1 Then

                                                ' With a single line and a level from PYEON up to
                                                ' but not including JO, the text goes into
                                                ' m_indx_else without the index symbol, or into
                                                ' m_ctxt_cont whole. The part's m_revv_data is then
                                                ' taken from m_ctxt_cont for SUBR and from
                                                ' m_indx_else otherwise.
                                                If CType(tmpLawPart, LawPartDtl).m_indx_type < LawPartType.JO AndAlso CType(tmpLawPart, LawPartDtl).m_indx_type >= LawPartType.PYEON Then
                                                    If Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_indx_else Is Nothing Then
                                                        CType(tmpLawPart, LawPartDtl).m_indx_else = UtilString.ReplaceFirst(tmp_ori_cont, CType(tmpLawPart, LawPartDtl).m_indx_symb, "", 0).Trim()
                                                    ElseIf Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_ctxt_cont Is Nothing Then
                                                        CType(tmpLawPart, LawPartDtl).m_ctxt_cont = tmp_ori_cont
                                                    End If
                                                    If revPart.m_rev_type = LawRevPartType.SUBR Then
                                                        revPart.m_revv_data = CType(tmpLawPart, LawPartDtl).m_ctxt_cont
                                                    Else
                                                        revPart.m_revv_data = CType(tmpLawPart, LawPartDtl).m_indx_else

                                                    End If
                                                ElseIf CType(tmpLawPart, LawPartDtl).m_indx_type = LawPartType.JO Then
                                                    ' An article, or any law whose text has more than
                                                    ' one line, is rebuilt from the line list by
                                                    ' DiffUtils.createNewLawContents instead of a direct
                                                    ' field assignment.
                                                    DiffUtils.createNewLawContents(tmpLawPart, revCommandPartContList, False)
                                                Else
                                                    ' For other levels both fields can be set:
                                                    ' m_indx_else without the symbol and m_ctxt_cont
                                                    ' with the whole text.
                                                    If Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_indx_else Is Nothing Then
                                                        CType(tmpLawPart, LawPartDtl).m_indx_else = UtilString.ReplaceFirst(tmp_ori_cont, CType(tmpLawPart, LawPartDtl).m_indx_symb, "", 0)

                                                    End If
                                                    If Not tmpLawPart Is Nothing AndAlso Not CType(tmpLawPart, LawPartDtl).m_ctxt_cont Is Nothing Then
                                                        CType(tmpLawPart, LawPartDtl).m_ctxt_cont = tmp_ori_cont

                                                    End If

                                                End If
                                            Else
                                                DiffUtils.createNewLawContents(tmpLawPart, revCommandPartContList, False)

                                            End If
                                            foundRevGroup.Contents = New StringBuilder(foundRevGroup.Contents.ToString() & tmp_ori_cont)

                                        End If
                                        ' Every part that reaches this point in the first branch
                                        ' uses up one segment position, including branches that
                                        ' never read a segment.
                                        cnt_pos += 1

                                    Else

                                        ' Only SVUBR parts are handled here. Positions used by ADD
                                        ' diffs on this law in the JO_MOK or SangWiJe areas, or in
                                        ' SIdi_, are skipped first. Each check adds one, so up to
                                        ' two positions are skipped for each SVUBR part.
                                        If revPart.m_rev_type = LawRevPartType.SVUBR Then


                                            Dim marked As Boolean = False
                                            If DiffUtils.hasDiffType(tmpLawPart, LawRevPartType.ADD, LawRevPartArea.JO_MOK, Nothing) Or _
                                                DiffUtils.hasDiffType(tmpLawPart, LawRevPartType.ADD, LawRevPartArea.SangWiJe, Nothing) Then
                                                cnt_pos += 1
                                            End If
                                            If DiffUtils.hasDiffType(tmpLawPart, LawRevPartType.ADD, LawRevPartArea.SIdi_, Nothing) Then
                                                cnt_pos += 1

                                            End If

                                            ' Applies only when the part lists this law, or when
                                            ' the law is an article whose first child the part
                                            ' lists.
                                            If (revPart.m_rev_type = LawRevPartType.SVUBR) And (revPart.m_revv_law_list.Contains(tmpLawPart) Or _
                                                If(CType(tmpLawPart, LawPartDtl).m_indx_type = LawPartType.JO AndAlso Not tmpLawPart.m_child_list Is Nothing AndAlso tmpLawPart.m_child_list.Count > 0 AndAlso revPart.m_revv_law_list.Contains(tmpLawPart.m_child_list(0)), True, False)) Then

                                                For Each imsiLaw As LawPart In revPart.m_revv_law_list
                                                    If imsiLaw.m_ctxt_type = LawCommonCd.ContextType.JO_GYE AndAlso CType(imsiLaw, LawPartDtl).m_indx_type = LawPartType.JO AndAlso revPart.m_rev_area = LawRevPartArea.SIdi_ Then
                                                        If Not CType(imsiLaw, LawPartDtl).m_indx_else Is Nothing Then
                                                            CType(imsiLaw, LawPartDtl).m_indx_else.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                        End If
                                                        If Not CType(imsiLaw, LawPartDtl).m_ctxt_cont Is Nothing Then
                                                            CType(imsiLaw, LawPartDtl).m_ctxt_cont.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                        End If


                                                        ' For a JO_GYE article in the SIdi_ area, the old
                                                        ' wording is replaced with the segment at cnt_pos in
                                                        ' both text fields and in the marked indicator, and
                                                        ' the part then records the new wording.
                                                        If Not CType(imsiLaw, LawPartDtl).m_indx_else Is Nothing Then

                                                            CType(imsiLaw, LawPartDtl).m_indx_else = CType(imsiLaw, LawPartDtl).m_indx_else.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                        End If
                                                        If Not CType(imsiLaw, LawPartDtl).m_ctxt_cont Is Nothing Then
                                                            CType(imsiLaw, LawPartDtl).m_ctxt_cont = CType(imsiLaw, LawPartDtl).m_ctxt_cont.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                        End If

                                                        foundRevGroup.m_rev_indi_sbr = foundRevGroup.m_rev_indi_sbr.Replace(Chr(-24144) & revPart.m_revv_data & Chr(-24143), Chr(-24144) & modContProps(cnt_pos) & Chr(-24143))
                                                        revPart.m_revv_data = modContProps(cnt_pos)
                                                    Else
                                                        ' For other laws, a SVUBR diff in the JO_GYE area is
                                                        ' fetched. An article is swapped for its first
                                                        ' child, and that swap persists for the remaining
                                                        ' laws of this part.
                                                        Dim diffProp As DiffProps = DiffUtils.getDiffProp(imsiLaw, LawRevPartType.SVUBR, LawRevPartArea.JO_GYE, True)


                                                        If CType(tmpLawPart, LawPartDtl).m_indx_type = LawPartType.JO AndAlso Not tmpLawPart.m_child_list Is Nothing AndAlso tmpLawPart.m_child_list.Count > 0 Then
                                                            tmpLawPart = tmpLawPart.m_child_list(0)
                                                        End If

                                                        If Not diffProp Is Nothing Then


                                                            For Each wChange As WordChanges In diffProp.wordChangeList
                                                                ' Only word changes whose current data equals the
                                                                ' part's current data, and only when a segment is
                                                                ' left at cnt_pos. The current phrase is widened
                                                                ' with neighbouring words from the connected law's
                                                                ' m_indx_else, and only with words the new text also
                                                                ' contains.
                                                                If wChange.m_curr_data.Equals(revPart.m_curr_data) And modContProps.Count > cnt_pos Then

                                                                    Dim newMarkSiYu As String
                                                                    newMarkSiYu = modContProps(cnt_pos)

                                                                    If Not (tmpLawPart.m_conn_lawi Is Nothing) Then


                                                                        Dim prevLaw As LawPart = tmpLawPart.m_conn_lawi

                                                                        Dim chgData As String = wChange.m_curr_data
                                                                        ' strt_pos is copied before the fallback below. When
                                                                        ' m_bef_ori_cnt is negative, the prefix scan
                                                                        ' therefore stays off (it needs strt_pos > 0), while
                                                                        ' the suffix offset further down uses the
                                                                        ' recalculated value.
                                                                        Dim strt_pos As Integer = wChange.m_bef_ori_cnt
                                                                        Dim wrds_Lst As New List(Of String)
                                                                        If wChange.m_bef_ori_cnt < 0 AndAlso Not CType(prevLaw, LawPartDtl).m_indx_else Is Nothing Then
                                                                            wChange.m_bef_ori_cnt = CType(prevLaw, LawPartDtl).m_indx_else.IndexOf(wChange.m_curr_data)
                                                                        End If
                                                                        If Not CType(prevLaw, LawPartDtl).m_indx_else Is Nothing AndAlso CType(prevLaw, LawPartDtl).m_indx_else.Length > 0 AndAlso strt_pos > 0 Then
                                                                            wrds_Lst = UtilString.split(CType(prevLaw, LawPartDtl).m_indx_else.Substring(0, strt_pos), " ", False)
                                                                        End If
                                                                        Dim bef_string As String = ""
                                                                        ' Scans the preceding words from nearest to
                                                                        ' farthest. A word the new text starts with ends the
                                                                        ' scan and is prepended. A contained word extends
                                                                        ' the phrase only if the joined words also occur in
                                                                        ' the new text. A missing word ends the scan, and
                                                                        ' the prefix is kept only if the new text contains
                                                                        ' it. Example: words "the", "old" and new text "the
                                                                        ' old rule" give the prefix "the old".
                                                                        For pos As Integer = wrds_Lst.Count - 1 To 0 Step -1
                                                                            Dim imsiTxt As String = wrds_Lst(pos)
                                                                            If newMarkSiYu.StartsWith(imsiTxt) Then
                                                                                bef_string = imsiTxt + " " + bef_string
                                                                                Exit For
                                                                            ElseIf newMarkSiYu.Contains(imsiTxt) Then
                                                                                If bef_string.Length > 0 Then
                                                                                    If newMarkSiYu.Contains(imsiTxt + " " + bef_string) Then
                                                                                        bef_string = imsiTxt + " " + bef_string
                                                                                        If newMarkSiYu.StartsWith(bef_string) Then
                                                                                            Exit For
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    bef_string = imsiTxt
                                                                                End If

                                                                            Else
                                                                                If newMarkSiYu.Contains(bef_string) Then
                                                                                    Exit For
                                                                                Else
                                                                                    bef_string = ""
                                                                                    Exit For
                                                                                End If

                                                                            End If

                                                                        Next
                                                                        If bef_string.Trim().Length > 0 Then
                                                                            wChange.m_curr_data = (bef_string.Trim() + " " + wChange.m_curr_data).Trim()
                                                                        End If
                                                                        ' strt_pos is the offset just past the extended
                                                                        ' phrase. The prefix length and the joining space are
                                                                        ' subtracted because m_bef_ori_cnt points at the start
                                                                        ' of the unextended phrase. For example, m_bef_ori_cnt 4
                                                                        ' with "나 다" (3 chars) and prefix "나" (1 char) gives
                                                                        ' 5.
                                                                        strt_pos = wChange.m_bef_ori_cnt + wChange.m_curr_data.Length
                                                                        If Not bef_string.Trim().Length = 0 Then
                                                                            strt_pos = strt_pos - bef_string.Trim().Length - 1
                                                                        End If
                                                                        Dim aft_Strinh_Lst As New List(Of String)
                                                                        ' The following words are read only when strt_pos
                                                                        ' lies inside m_indx_else, so Substring cannot go
                                                                        ' out of range.
                                                                        If Not CType(prevLaw, LawPartDtl).m_indx_else Is Nothing AndAlso CType(prevLaw, LawPartDtl).m_indx_else.Length > 0 AndAlso strt_pos >= 0 AndAlso CType(prevLaw, LawPartDtl).m_indx_else.Length > strt_pos Then

                                                                            aft_Strinh_Lst = UtilString.split(CType(prevLaw, LawPartDtl).m_indx_else.Substring(strt_pos), " ", False)

                                                                        End If

                                                                        ' Same scan forwards over the following words,
                                                                        ' reusing bef_string as the suffix. Example: phrase
                                                                        ' "rule", next words "is", "void", new text ending
                                                                        ' in "is void": the suffix becomes "is void" and the
                                                                        ' scan stops at EndsWith.
                                                                        bef_string = ""
                                                                        For Each imsiTxt As String In aft_Strinh_Lst
                                                                            If newMarkSiYu.StartsWith(imsiTxt) Then
                                                                                bef_string += " " + imsiTxt
                                                                                Exit For
                                                                            ElseIf newMarkSiYu.Contains(imsiTxt) Then
                                                                                If bef_string.Length > 0 Then
                                                                                    If newMarkSiYu.Contains(bef_string + " " + imsiTxt) Then
                                                                                        bef_string = (bef_string + " " + imsiTxt).Trim()
                                                                                        If newMarkSiYu.EndsWith(bef_string) Then
                                                                                            Exit For
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    bef_string = imsiTxt
                                                                                End If

                                                                            Else
                                                                                If newMarkSiYu.Contains(bef_string) Then
                                                                                    Exit For
                                                                                Else
                                                                                    bef_string = ""
                                                                                    Exit For
                                                                                End If

                                                                            End If

                                                                        Next
                                                                        If bef_string.Trim().Length > 0 Then
                                                                            ' The suffix is joined without a space only if that
                                                                            ' exact joined form occurs in the connected law's
                                                                            ' text; otherwise a space is inserted, giving "rule
                                                                            ' is void".
                                                                            If Not CType(prevLaw, LawPartDtl).m_indx_else Is Nothing AndAlso CType(prevLaw, LawPartDtl).m_indx_else.Contains(wChange.m_curr_data + bef_string.Trim()) Then
                                                                                wChange.m_curr_data = wChange.m_curr_data + bef_string.Trim()
                                                                            Else
                                                                                wChange.m_curr_data = wChange.m_curr_data + " " + bef_string.Trim()
                                                                            End If
                                                                        End If

                                                                        ' The word change records the new text, and the
                                                                        ' marked old phrase in the indicator is swapped for
                                                                        ' the widened phrase. The part's m_curr_data is
                                                                        ' updated last, because the swap above searches for
                                                                        ' its old value.
                                                                        wChange.m_revv_data = newMarkSiYu
                                                                        foundRevGroup.m_rev_indi_sbr = foundRevGroup.m_rev_indi_sbr.Replace(Chr(-24144) & revPart.m_curr_data & Chr(-24143), Chr(-24144) & wChange.m_curr_data & Chr(-24143))

                                                                        revPart.m_curr_data = wChange.m_curr_data
                                                                    End If

                                                                End If

                                                            Next

                                                        End If
                                                        ' Applies the segment at cnt_pos to this law's
                                                        ' fields and to the indicator. Because m_revv_data
                                                        ' is updated here, later laws of the same part
                                                        ' search for the new wording rather than the old.
                                                        If modContProps.Count > cnt_pos Then
                                                            If Not (CType(imsiLaw, LawPartDtl).m_indx_else Is Nothing) Then
                                                                CType(imsiLaw, LawPartDtl).m_indx_else = CType(imsiLaw, LawPartDtl).m_indx_else.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                            End If
                                                            If Not (CType(imsiLaw, LawPartDtl).m_ctxt_cont Is Nothing) Then
                                                                CType(imsiLaw, LawPartDtl).m_ctxt_cont = CType(imsiLaw, LawPartDtl).m_ctxt_cont.Replace(revPart.m_revv_data, modContProps(cnt_pos))
                                                            End If


                                                            foundRevGroup.m_rev_indi_sbr = foundRevGroup.m_rev_indi_sbr.Replace(Chr(-24144) & revPart.m_revv_data & Chr(-24143), Chr(-24144) & modContProps(cnt_pos) & Chr(-24143))
                                                            revPart.m_revv_data = modContProps(cnt_pos)


                                                        End If

                                                    End If


                                                Next
                                                ' Each SVUBR part that matched its law uses up one
                                                ' segment, however many laws it lists.
                                                cnt_pos += 1

                                            End If
                                        End If
                                    End If

                                Next
                            End If
                        End If
                    End If


                Catch ex As Exception
                    ' Changes made before the exception stay in place; the next row is processed
                    ' normally.
                    UtilLog.DateLog(ex)
                End Try
            End If
        Next
    End Sub


    ''' <summary>
    ''' Builds an index path for every law of every command part and compares it with the key. Every
    ''' match is appended, so foundRevPartList can hold several parts, or the same part more than
    ''' once. foundRevGroup and foundRevLaw end up holding the last match. Parts without laws are
    ''' matched by exact equality against their m_indx_desc_list and never set foundRevLaw.
    ''' </summary>
    Public Function getRevLawInGroup(indexDesc As String, ByRef foundRevGroup As RevCommandGroup, ByRef foundRevPartList As List(Of RevCommandPart), ByRef foundRevLaw As LawPart) As Boolean

        Dim i As Integer
        For i = 0 To revResultDataList.Count - 1
            Dim cmdGroup As RevCommandGroup = revResultDataList(i)

            If Not (cmdGroup.m_revl_indi_list Is Nothing) Then
                Dim j As Integer
                For j = 0 To cmdGroup.m_revl_indi_list.Count - 1
                    Dim cmdPart As RevCommandPart = cmdGroup.m_revl_indi_list(j)

                    If Not (cmdPart.m_revv_law_list Is Nothing) AndAlso cmdPart.m_revv_law_list.Count > 0 Then
                        Dim k As Integer
                        For k = 0 To cmdPart.m_revv_law_list.Count - 1
                            Dim curLaw As LawPart = cmdPart.m_revv_law_list(k)
                            Dim strContentsType As String = ""
                            Dim parentLawList As List(Of LawPart) = curLaw.getParentLawList(False, True)

                            For Each parentLaw As LawPart In parentLawList
                                ' A level is left out of the path only when it is a paragraph with
                                ' item number 1 whose index symbol is not printed. Example: an
                                ' article followed by such a paragraph yields only the article's
                                ' description.
                                If CType(parentLaw, LawPartDtl).m_indx_type <> LawPartType.HANG Or CType(parentLaw, LawPartDtl).m_is_indx_symb_prn Or CType(parentLaw, LawPartDtl).m_item_mno <> 1 Then
                                    strContentsType += IndexParser.getLawIndexDesc(parentLaw, False, False)
                                End If
                            Next

                            ' Both sides have "제1항" removed before comparing, so a key with or
                            ' without that text matches the same path.
                            If strContentsType.Replace("제1항", "").Equals(indexDesc.Replace("제1항", "")) Then
                                foundRevGroup = cmdGroup
                                foundRevPartList.Add(cmdPart)

                                foundRevLaw = curLaw

                            End If
                            ' For levels from PYEON up to but not including JO, a path that merely
                            ' ends with the key also counts. This applies only while foundRevLaw
                            ' is still Nothing, so once any law has matched, the suffix rule is
                            ' off for the rest of the call.
                            If foundRevLaw Is Nothing AndAlso CType(curLaw, LawPartDtl).m_indx_type >= LawPartType.PYEON AndAlso CType(curLaw, LawPartDtl).m_indx_type < LawPartType.JO Then
                                If strContentsType.EndsWith(indexDesc) Then

                                    foundRevGroup = cmdGroup
                                    foundRevPartList.Add(cmdPart)

                                    foundRevLaw = curLaw
                                End If
                            End If

                        Next
                    ElseIf Not (cmdPart.m_indx_desc_list Is Nothing) AndAlso cmdPart.m_indx_desc_list.Count > 0 Then
                        Dim indx_desc As String
                        For Each indx_desc In cmdPart.m_indx_desc_list
                            If indexDesc.Equals(indx_desc) Then
                                foundRevGroup = cmdGroup
                                foundRevPartList.Add(cmdPart)

                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' The result depends only on the list being non-empty. analyze always passes a fresh list,
        ' so True means this call found at least one part.
        If foundRevPartList.Count > 0 Then
            Return True
        End If
        Return False
    End Function
End Class
