Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Partial Public Class uSubModifiedDocCheck

    ''' <summary>Adds an error of a check to one of the panel's lists, with the index of the part it was found in.</summary>
    Private Sub addErrorToList(ByVal errorList As List(Of ErrorCollectData), ByVal reqPart As LawPart, ByVal processType As CheckProcessType, ByVal errorDesc As String, ByVal stPos As Integer, ByVal length As Integer, ByVal hasError As Boolean)
        Dim newData As New ErrorCollectData
        newData.chekProcessType = processType
        newData.LawData = reqPart
        newData.errorIndexDesc = IndexParser.getFullIndexDesc(reqPart, False)
        newData.errorDesc = errorDesc
        newData.stPos = Math.Max(stPos, 0)
        newData.length = Math.Max(length, 0)
        newData.has_error = hasError
        errorList.Add(newData)
    End Sub

    ''' <summary>Checks the references of the body, as 인용조문참조 parsed it (LawWorkDetType.Current: OriginalPart), to this law's own articles, 별표 and 서식.</summary>
    Private Sub checkBodyReference(ByVal revCoreData As RevCoreData, ByVal check_type_cnt As Integer, ByVal check_type_index As Integer)
        checkReferences(revCoreData.m_body_ctxt_data.OriginalPart.PartLawList, revCoreData, LawViewType.본문, check_type_cnt, check_type_index)
    End Sub

    ''' <summary>
    ''' Checks the references of the 부칙 (as the check parsed them) to this law's own articles, 별표 and 서식: of its articles
    ''' and the parts below them that hold their text, in order, as the body's list holds its parts.
    ''' </summary>
    Private Sub checkADReference(ByVal revCoreData As RevCoreData, ByVal check_type_cnt As Integer, ByVal check_type_index As Integer)
        Dim parts As New List(Of LawPart)
        If revCoreData.m_ad_docs IsNot Nothing Then
            For Each ad As LawAD In revCoreData.m_ad_docs
                ad.NowLawPartList.ForEach(Sub(part) part.getAllChildLaw(parts))
            Next
        End If
        parts = parts.Distinct().ToList()
        ' Under a bare "부칙" the parse gives an article with neither heading nor 항 its whole line as its text (016
        ' ADDocumentParser, first commit l.404-408), which the 항 below it on that line holds too: it is read through that 항.
        Dim read As List(Of LawPart) = parts.Where(Function(p) Not (p.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode AndAlso p.m_child_list IsNot Nothing AndAlso p.m_child_list.Any(Function(c) c.m_pos_list = p.m_pos_list AndAlso c.m_pos_para = p.m_pos_para))).ToList()
        checkReferences(parts, revCoreData, LawViewType.부칙, check_type_cnt, check_type_index, read)
    End Sub

    ''' <summary>
    ''' Lists the references that some parts make: each in the list of all references; one that
    ''' points nowhere in this law also in the result, and the others there only where the
    ''' settings ask for them (본문인용 포함, 타법/본문 인용정보 출력). The checker reads the parts to read (all, where none are given).
    ''' </summary>
    Private Sub checkReferences(ByVal parts As List(Of LawPart), ByVal revCoreData As RevCoreData, ByVal viewType As LawViewType, ByVal check_type_cnt As Integer, ByVal check_type_index As Integer, Optional ByVal read As List(Of LawPart) = Nothing)
        Dim fromRate As Integer = CInt(100 * check_type_index / check_type_cnt)
        Dim toRate As Integer = CInt(100 * (check_type_index + 1) / check_type_cnt)
        Dim text As LEHwpEdit = parsedText(viewType)
        Dim checker As New ReferenceContentsChecker(workspaceDataList.LawViewMainLawDataList, viewType)
        Dim references As New List(Of IndexReferData)
        checker.getReferContentsList(references, revCoreData.m_doc_name, If(read, parts), workspaceDataList.LawViewMainLawDataList, True, fromRate, toRate)
        ' A 부칙 of one sentence under its heading has no index (016 IndexParser.getFullIndexDesc gives ""), which the checker
        ' can't take off the front of a citation (String.Replace of "" throws): it is named by its heading, "부칙".
        If viewType = LawViewType.부칙 Then references.Where(Function(r) r.request_index = "").ToList().ForEach(Sub(r) r.request_index = "부칙")
        ' One that the checker names as another law of this law's ("같은 법 시행령" after 「this law」: its 시행령) is that law's.
        Dim ownReferences As List(Of IndexReferData) = checker.getReferList(references, IndexReferData.ReferLawType.THIS).Where(Function(r) r.law_name = "" OrElse r.law_name = workspaceDataList.LawViewMainLawDataList.LawName).ToList()
        Dim otherReferences As List(Of IndexReferData) = references.Where(Function(r) r.type = IndexReferData.ReferLawType.OtherLaw AndAlso Not ownReferences.Contains(r)).ToList()
        ' One that keeps this law's abbreviation ("이 영 제16조": "영 제16조") is looked up by its index, as the checker reads its
        ' text; so is one of another law by its name ("「X법」 제3조", "같은 법 시행령 제2조"), which the law it names is asked for.
        Dim lawNamed As String = "^(「.*」\s*|" + PatternDefined.PTTN_CTXT_SAMELAW_ABBR + "|(" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + ")\s)(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")?\s*"
        ownReferences.Concat(otherReferences).ToList().ForEach(Sub(r) r.refer_index = UtilString.removeMatches(r.refer_index, lawNamed))
        ' The checker keeps each as the text names it: one that runs on ("제2조제3항 및") is looked up and named without its
        ' conjunction; one by the shorthand of this law's citation before it ("같은 조 제2항") as the parser completes it
        ' from that one ("제3조제2항"; "" where that one is a 부칙), and selected as written. A 별표 or 서식 cited between
        ' ("제2조제1항에 따른 … 별표 3에 따르고 같은 조 제2항") has no 조 or 항: the shorthand names the one cited before it. So is
        ' a bare 항, 호 or 목 that one runs on to ("제3조제2항 및 제3항": "제3조제3항"), as the checker means to (016
        ' ReferenceContentsChecker l.1562: a conjunction at the end of the entry before), which it keeps in no entry.
        ' The parser completes the shorthand with that one's abbreviation ("이 규칙 제3조제1항 … 같은 조 제2항": "규칙 제3조제2항"), taken off as above.
        ' So are another law's, from its citation before ("「X법」 제3조제1항 … 같은 조 제5항": "제3조제5항" of X법).
        Dim runsOn As New List(Of IndexReferData)
        For Each r As IndexReferData In ownReferences.Concat(otherReferences).OrderBy(Function(o) o.pos)
            If IndexParser.hasConjuction(r.refer_index) Then runsOn.Add(r)
            r.refer_index = UtilString.removeMatches(r.refer_index, "(^(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")|(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")$)").Trim()
            Dim before As IndexReferData = references.Where(Function(b) b.request_index = r.request_index AndAlso b.list = r.list AndAlso b.para = r.para AndAlso b.pos < r.pos AndAlso Not namesAttachment(b)).OrderBy(Function(b) b.pos).LastOrDefault()
            Dim completed As String = If(If(ownReferences.Contains(r), ownReferences, otherReferences).Contains(before) AndAlso (UtilString.hasMatches(r.refer_index, "^((" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE + ")\s+(" + PatternDefined.CMMD_PTTN_ABBR_INDX + ")\s)") OrElse runsOn.Contains(before) AndAlso IndexParser.getIndexFirstType(r.refer_index) > LawPartType.JO), IndexParser.updateIndexDescWithsLast(before.refer_index, UtilString.removeMatches(r.contents, lawNamed)), "")
            If completed.Length > 0 Then
                r.contents = r.refer_index
                r.refer_index = completed
            End If
        Next
        ' One made within its article (제1호, 제2항) is looked up among that article's parts, the others in the whole body.
        For Each own In ownReferences.GroupBy(Function(r) ownArticle(parts, r))
            checker.checkCurrntLawIndexError(If(own.Key Is Nothing, revCoreData.m_body_ctxt_data.OriginalPart.PartLawList, own.Key.m_child_list), gv_atFmAttachList, own.ToList(), Nothing, False)
        Next
        ' Another law's are checked against that law, as 인용조문 검사 checks them (uReferCheckOtherLaw).
        If otherReferences.Count > 0 Then
            checker.setOtherLawHyperLink(otherReferences, UtilContents.getLawTopTypeDesc(workspaceDataList.LawViewMainLawDataList.LawTopType), revCoreData.m_doc_name, False, False)
            checker.checkOtherLawIndexError(otherReferences, False)
        End If
        For Each reference As IndexReferData In references
            Dim data As New ErrorCollectData
            data.chekProcessType = CheckProcessType.인용조문
            data.viewType = viewType
            data.errorIndexDesc = reference.request_index
            data.errorDesc = If(reference.has_error, reference.error_desc, reference.contents)
            data.m_pos_list = reference.list
            data.m_pos_para = reference.para
            Dim onParagraph As List(Of IndexReferData) = references.Where(Function(b) b.list = reference.list AndAlso b.para = reference.para).ToList()
            data.stPos = paragraphPlace(text, parts, reference.list, reference.para, paragraphOffset(parts, reference, onParagraph))
            data.length = citedText(parts, reference, onParagraph).Length
            data.has_error = reference.has_error
            errorList_reference_all.Add(data)
            If reference.has_error OrElse If(ownReferences.Contains(reference), cb_IncNormalBodyRef.Checked, cb_IncNormalOtherLawRef.Checked) Then errorList_reference.Add(data)
        Next
        If text IsNot Nothing Then text.Dispose()
    End Sub

    ''' <summary>The article of the part that makes a reference to an item below an article (제1호, 제2항) with no article of its own; Nothing for the others.</summary>
    Private Shared Function ownArticle(ByVal parts As List(Of LawPart), ByVal reference As IndexReferData) As LawPart
        Dim items As New List(Of String), types As New List(Of LawPartType)
        IndexParser.PARSE_ITEM_FROM_ROW(reference.refer_index, items, types)
        If types.Count = 0 OrElse types(0) <= LawPartType.JO OrElse types(0) > LawPartType.SSMO Then Return Nothing
        Dim part As LawPart = parts.FirstOrDefault(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para)
        While part IsNot Nothing AndAlso part.m_indx_type <> LawPartType.JO
            part = part.m_pppp_lawi
        End While
        Return If(part IsNot Nothing AndAlso part.m_child_list IsNot Nothing, part, Nothing)
    End Function

    ''' <summary>The draft's text of a view that the check parsed, in an editor of its own, to read its paragraphs whole; Nothing where the view has none.</summary>
    Private Function parsedText(ByVal viewType As LawViewType) As LEHwpEdit
        Dim law As LawViewMainLawDataSub = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawData("")
        If law Is Nothing Then Return Nothing
        Dim text As New LEHwpEdit
        text.UtilHwp.SetData(law.LawViewHwpData(LawWorkDetType.orgData).HwpData, False)
        Return text
    End Function

    ''' <summary>
    ''' The blanks that lead a paragraph of such a text and that its parts on it have lost (the body's parse trims them
    ''' off an indented 항 or 호): an offset in the paragraph counts them.
    ''' </summary>
    Private Shared Function lostBlanks(ByVal text As LEHwpEdit, ByVal parts As List(Of LawPart), ByVal list As Integer, ByVal para As Integer) As Integer
        If text Is Nothing Then Return 0
        Dim kept As String = String.Concat(parts.Where(Function(p) p.m_pos_list = list AndAlso p.m_pos_para = para).Select(Function(p) p.m_ctxt_cont))
        Return Math.Max(0, UtilString.getBlank(text.UtilHwp.GetParaText(list, para), True).Length - UtilString.getBlank(kept, True).Length)
    End Function

    ''' <summary>
    ''' Where an offset in the joined text of a paragraph's parts stands in the paragraph as the view holds it: the parse
    ''' keeps neither the blanks that lead an indented 항 or 호 nor the one between the number of an article with neither
    ''' heading nor 항 and its text ("제5조 제4조…"), so each blank of the paragraph before that place that the joined
    ''' text lacks is counted.
    ''' </summary>
    Private Shared Function paragraphPlace(ByVal text As LEHwpEdit, ByVal parts As List(Of LawPart), ByVal list As Integer, ByVal para As Integer, ByVal offset As Integer) As Integer
        If text Is Nothing OrElse offset < 0 Then Return lostBlanks(text, parts, list, para) + offset
        Dim kept As String = String.Concat(parts.Where(Function(p) p.m_pos_list = list AndAlso p.m_pos_para = para).Select(Function(p) p.m_ctxt_cont))
        Dim paragraph As String = text.UtilHwp.GetParaText(list, para)
        Dim place As Integer = 0
        For k As Integer = 0 To offset
            While place < paragraph.Length AndAlso Char.IsWhiteSpace(paragraph(place)) AndAlso k < kept.Length AndAlso Not Char.IsWhiteSpace(kept(k))
                place += 1
            End While
            If k < offset Then place += 1
        Next
        Return place
    End Function

    ''' <summary>Whether a reference cites a 별표 or 서식 ("별표 3", "별지 제1호서식").</summary>
    Private Shared Function namesAttachment(ByVal reference As IndexReferData) As Boolean
        Dim items As New List(Of String), types As New List(Of LawPartType)
        IndexParser.PARSE_ITEM_FROM_ROW(reference.refer_index, items, types)
        Return types.Contains(LawPartType.NAME_AT) OrElse types.Contains(LawPartType.NAME_FM)
    End Function

    ''' <summary>
    ''' The offset in its paragraph of a reference that the checker placed within the text of its part: the paragraph's
    ''' text is that of the parts on it (an article's title, then its first paragraph's text), so the first place from
    ''' there that holds one of its forms is its own, and the double-click selects it.
    ''' </summary>
    Private Shared Function paragraphOffset(ByVal parts As List(Of LawPart), ByVal reference As IndexReferData, ByVal onParagraph As List(Of IndexReferData)) As Integer
        Dim paragraph As String = String.Concat(parts.Where(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para).Select(Function(p) p.m_ctxt_cont))
        If reference.pos < 0 Then Return reference.pos
        ' The checker reads a 항's text after its article's title (016 ReferenceContentsChecker, first commit l.1620), which
        ' a 항 on a paragraph of its own (②) does not hold there: from that place the search starts the title's length earlier.
        Dim own As LawPart = parts.FirstOrDefault(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para AndAlso p.m_indx_type = LawPartType.HA)
        Dim title As Integer = If(own IsNot Nothing AndAlso own.m_pppp_lawi IsNot Nothing AndAlso Not (own.m_pppp_lawi.m_pos_list = reference.list AndAlso own.m_pppp_lawi.m_pos_para = reference.para), (own.m_pppp_lawi.m_ctxt_cont & "").Length, 0)
        ' The number of the article that leads the paragraph ("제9조" of "제9조(「X법」 제9조…)") is no citation: no search takes it.
        Dim article As LawPart = parts.FirstOrDefault(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para AndAlso p.m_indx_type = LawPartType.JO)
        Dim number As String = If(article Is Nothing, "", IndexParser.getLawIndexDesc(article))
        Dim skip As Integer = If(paragraph.StartsWith(number, StringComparison.Ordinal), number.Length, 0)
        Dim start As Integer = Math.Max(skip, reference.pos - title)
        If start > paragraph.Length Then Return reference.pos
        ' Like citations of the paragraph (an article's title and its text citing the same article, or naming a law alone) take
        ' their places in turn: the nth of them the nth place from the first one's.
        Dim written As List(Of String) = onParagraph.Select(Function(r) r.contents).ToList()
        Dim likes As List(Of IndexReferData) = onParagraph.Where(Function(r) r.contents = reference.contents).ToList()
        If likes.Count > 1 Then
            Dim found As Integer = Math.Max(skip, likes.Min(Function(l) l.pos) - title) - 1
            For k As Integer = 0 To likes.IndexOf(reference)
                found = formPlace(reference.contents, paragraph, found + 1, written)
                If found < 0 Then Exit For
            Next
            If found >= 0 Then Return found
        End If
        ' Where it counts from the text after the article's title on that paragraph, the search starts there first: a citation
        ' that ends in the article's number ("「X법」 제12조" in 제12조) is not taken in the title. One found in the title alone is its own.
        Dim partsOn As List(Of LawPart) = parts.Where(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para).ToList()
        For Each from As Integer In {Math.Min(paragraph.Length, Math.Max(start, If(partsOn.Count > 1, partStart(parts, partsOn.Last()), 0))), start}
            Dim offset As Integer = formPlace(reference.contents, paragraph, from, written)
            If offset >= 0 Then Return offset
        Next
        Return reference.pos
    End Function

    ''' <summary>
    ''' The first place from an offset that holds one of the forms of a reference's contents and stands in no longer citation
    ''' that the paragraph's references write there ("제4조" in "「A법」 제4조" is not that of "「B법」 제4조"); -1 where none does.
    ''' </summary>
    Private Shared Function formPlace(ByVal contents As String, ByVal paragraph As String, ByVal from As Integer, ByVal written As List(Of String)) As Integer
        Dim held = Function(cited As String, start As Integer) Enumerable.Range(start, paragraph.Length - start).Where(Function(i) String.CompareOrdinal(paragraph, i, cited, 0, cited.Length) = 0)
        Dim citations = written.Where(Function(w) w <> "").SelectMany(Function(w) held(w, 0).Select(Function(i) New With {.start = i, .end = i + w.Length})).ToList()
        Return citedForms(contents, paragraph, from).SelectMany(Function(cited) held(cited, from).Where(Function(i) Not citations.Any(Function(c) c.start <= i AndAlso i + cited.Length <= c.end AndAlso c.end - c.start > cited.Length))).DefaultIfEmpty(-1).Min()
    End Function

    ''' <summary>A reference's text as its paragraph holds it at that offset: its contents, or their last words.</summary>
    Private Shared Function citedText(ByVal parts As List(Of LawPart), ByVal reference As IndexReferData, ByVal onParagraph As List(Of IndexReferData)) As String
        Dim paragraph As String = String.Concat(parts.Where(Function(p) p.m_pos_list = reference.list AndAlso p.m_pos_para = reference.para).Select(Function(p) p.m_ctxt_cont))
        Dim offset As Integer = paragraphOffset(parts, reference, onParagraph)
        If offset < 0 OrElse offset > paragraph.Length Then Return reference.contents
        Return If(citedForms(reference.contents, paragraph, offset).FirstOrDefault(Function(cited) String.CompareOrdinal(paragraph, offset, cited, 0, cited.Length) = 0), reference.contents)
    End Function

    ''' <summary>
    ''' The forms in which a paragraph may hold a reference: its contents and, where the parser completed them from the
    ''' citation before (a 시행령's "제10조" after "법 제11조에 따른" is "법 제10조"), their last words. A law named by its
    ''' abbreviation alone ("및 같은 법 시행령"), of which the checker keeps no contents, as the paragraph writes it from a place.
    ''' </summary>
    Private Shared Function citedForms(ByVal contents As String, ByVal paragraph As String, ByVal from As Integer) As IEnumerable(Of String)
        If contents = "" Then Return {UtilString.getFirstMatch(paragraph.Substring(from), PatternDefined.PTTN_CTXT_SAMELAW_ABBR + "(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")")}.Where(Function(cited) cited <> "")
        Return Enumerable.Range(0, contents.Length).Where(Function(i) i = 0 OrElse contents(i - 1) = " "c).Select(Function(i) contents.Substring(i))
    End Function

    ''' <summary>Where a part's text starts in its paragraph: after the text of the parts before it on that paragraph.</summary>
    Friend Shared Function partStart(ByVal parts As List(Of LawPart), ByVal part As LawPart) As Integer
        Return String.Concat(parts.TakeWhile(Function(p) p IsNot part).Where(Function(p) p.m_pos_list = part.m_pos_list AndAlso p.m_pos_para = part.m_pos_para).Select(Function(p) p.m_ctxt_cont)).Length
    End Function

    ''' <summary>
    ''' Checks each 별표 or 서식 ("별표" or "서식") against the body: the articles that its title
    ''' names as related ("(… 관련)") must exist and mention it.
    ''' </summary>
    Private Sub checkATFMReference(ByVal kind As String, ByVal check_type_cnt As Integer, ByVal check_type_index As Integer)
        Dim viewType As LawViewType = If(kind = "별표", LawViewType.AT, LawViewType.FM)
        Dim checker As New ReferenceContentsChecker(workspaceDataList.LawViewMainLawDataList, viewType)
        For Each attached As LawViewMainLawDataSub In workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawDataList()
            Dim result As String
            If viewType = LawViewType.AT Then
                result = checker.checkATReferenceOnBody(attached.m_law_key)
            Else
                result = checker.checkFMReferenceOnBody(attached.m_law_key, attached.LawViewHwpData(LawWorkDetType.Current).HwpData)
            End If
            ' The checker answers "number#messages" for an attachment with errors.
            If result Is Nothing OrElse result.IndexOf("#") < 0 Then Continue For
            Dim data As New ErrorCollectData
            data.chekProcessType = CheckProcessType.인용조문
            data.viewType = If(viewType = LawViewType.AT, LawViewType.별표, LawViewType.별지서식)
            data.documentType = kind
            data.errorIndexDesc = attached.LawItemName
            data.errorDesc = result.Substring(result.IndexOf("#") + 1)
            ' The double-click selects the citation that its first error names ("제3조제3항이 존재하지 않습니다."), in the first
            ' paragraph of the attachment's text in the 개정 pane that holds it: its title's "(… 관련)", or a 서식's citation.
            Dim cited As String = UtilString.getFirstMatch(data.errorDesc, "^\S+?(?=[이가] 존재하지 |에 "")")
            Using text As New LEHwpEdit
                text.UtilHwp.SetData(attached.LawViewHwpData(LawWorkDetType.CONTENT_EDITOR).HwpData, False)
                Dim para As Integer = If(cited.Length = 0, -1, Enumerable.Range(0, text.UtilHwp.getLastPara() + 1).Where(Function(p) text.UtilHwp.GetParaText(0, p).Contains(cited)).DefaultIfEmpty(-1).First())
                If para >= 0 Then
                    data.m_pos_para = para
                    data.stPos = text.UtilHwp.GetParaText(0, para).IndexOf(cited, StringComparison.Ordinal)
                    data.length = cited.Length
                End If
            End Using
            data.has_error = True
            errorList_reference.Add(data)
            errorList_reference_all.Add(data)
        Next
    End Sub

End Class
