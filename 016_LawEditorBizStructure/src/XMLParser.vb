' Parses the body XML of two kinds of legal documents into a flat list of LawPart items and, when
' asked, writes each line into a styled output document through u_styler and m_style_docx. Both
' parsers stream the text with XmlTextReader, pick out the title element and the body elements,
' and hand each non-blank line to IndexParser.NEW_CTXT_ITEM or parseTextToIndexPart, chaining
' every new item from the previous one. When one element yields more than one part,
' updateParentChildrenMap is called from the first new index. The second parser opens nested
' readers on copied article fragments and recurses through parseXMLContext for nested items,
' sharing counters, the previous part and a list of display lines by reference. makesHwpCtrl runs
' before any output is written, and disposeHwpCtrl runs in each Finally.
Imports System.IO
Imports System.Xml
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com

''' <summary>
''' Reads XML whose body sits under AdmRulService (optionally inside 조문), turning the 행정규칙명 element
''' into the title part and each 조문내용 element into body parts via parseTextToIndexPart.
''' </summary>
Public Class AdmrulBodyXMLParser
    Inherits XMLDocParser
    Private textCorrUtil As TextCorrectUtil
    ''' <summary>
    ''' Copies the revision data, work type and output type into the inherited fields;
    ''' m_wspc_data_list is assigned only when revCoreData is not Nothing, so later code checks it
    ''' for Nothing before reading LawMainDataType.
    ''' </summary>
    Public Sub New(ByVal revCoreData As RevCoreData, workDetType As LawEditor.FrameWork.Com.LawWorkDetType, OutDocumentType As LawEditor.FrameWork.Com.OutDocumentType)
        m_rev_core_data = revCoreData
        m_subw_type = workDetType
        m_out_doc_type = OutDocumentType
        If revCoreData IsNot Nothing Then
            m_wspc_data_list = revCoreData.workspaceDataList
        End If
        textCorrUtil = New TextCorrectUtil()
    End Sub
    ''' <summary>
    ''' Walks the XML once with a forward-only reader and returns the parts it collected; when
    ''' needToMakeHwpDoc is False no body lines are written to the output document, but parts are
    ''' still built.
    ''' </summary>
    Public Overrides Function parseContents(ByVal xmlContents As String, Optional needToMakeHwpDoc As Boolean = True) As List(Of LawPart)
        ' Holds the integer result of the last parseTextToIndexPart call; the next title passes it
        ' to NEW_CTXT_ITEM.
        Dim sidxAsCtxt As Integer = 0
        ' 전처리 변환 처리 
        Dim affirm_parter As LawContentsErrorDetector
        Dim bodyparts As New bodyPartContexts
        ' Running "previous part" handed to NEW_CTXT_ITEM and parseTextToIndexPart; it starts as a
        ' blank LawPart so the first call always has a non-null predecessor.
        Dim partocontent As LawPart = New LawPart()
        Dim parts As List(Of LawPart) = New List(Of LawPart)
        ' These position counters start at 0; npos_list and npos_para are passed on to
        ' parseTextToIndexPart, and all three are copied into the title part.
        Dim npos_list As Integer
        Dim npos_para As Integer
        Dim npos_posi As Integer
        Dim index_sort As Integer = 0
        Dim item_depth As Integer = 0
        ' Count of parts after the last body element, so parts.Count minus this value is how many
        ' parts the current element added.
        Dim previous_item_cnt As Integer = 0
        affirm_parter = New LawContentsErrorDetector(Nothing)
        Dim XMLtextReader As XmlTextReader = New XmlTextReader(New IO.StringReader(xmlContents))
        Try
            ' With WhitespaceHandling.None, whitespace-only nodes are not reported, so the
            ' dispatch loop only sees elements, text and CDATA; the first Read is needed because
            ' ReadState is not Interactive until a node has been read.
            XMLtextReader.WhitespaceHandling = WhitespaceHandling.None
            XMLtextReader.Read()
            If needToMakeHwpDoc Then
                makesHwpCtrl()
            End If
            ' The whole text is loaded a second time into an XmlDocument just to size the progress
            ' bar: the child count of 조문, or of the root when 조문 is absent. For example, 12
            ' children give the range 0 to 12 in steps of 1, and each 조문내용 element advances it
            ' once.
            If LoadingHelper.bFirstShow = -1 Then
                Dim bodyDoc As New XmlDocument
                bodyDoc.LoadXml(xmlContents)
                Dim bodyNode As XmlNode = bodyDoc.SelectSingleNode("/AdmRulService/조문")
                Dim nodecnt As Integer = 0
                If bodyNode IsNot Nothing Then
                    nodecnt = bodyNode.ChildNodes.Count
                Else
                    bodyNode = bodyDoc.SelectSingleNode("/AdmRulService")
                    If bodyNode IsNot Nothing Then
                        nodecnt = bodyNode.ChildNodes.Count
                    End If
                End If
                LoadingHelper.ProgressBarInitSecond(0, nodecnt, 1)
                LoadingHelper.LoadingMessage("", Com.UtilLawTypeNameCode.GetLawTypeData(m_subw_type) & " 문서를 작성하고 있습니다.")
            End If
            ' Every branch must move the reader forward, by Read or by ReadInnerXml, which
            ' consumes the whole element; a branch that did neither would loop forever on the same
            ' node.
            While XMLtextReader.ReadState = ReadState.Interactive
                ' Read only steps inside this element, so its text node is then passed over by the
                ' final Else branch instead of becoming a part.
                If XMLtextReader.Name = "행정규칙종류" And XMLtextReader.NodeType = XmlNodeType.Element Then 'Lawname
                    XMLtextReader.Read()
                ElseIf XMLtextReader.Name = "행정규칙명" And XMLtextReader.NodeType = XmlNodeType.Element Then 'Lawname
                    ' The inner markup is passed through removeCDATA before it is used as the
                    ' document name.
                    Dim sname As String = Com.UtilString.removeCDATA(XMLtextReader.ReadInnerXml())
                    If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                        ' RemoveRevisionHistory needs LawMainDataType, so it is applied only when
                        ' workspace data exists; m_doc_name then receives the cleaned name.
                        sname = IndexStyleUtil.RemoveRevisionHistory(sname, m_rev_core_data.workspaceDataList.LawMainDataType)
                    End If
                    If Not m_rev_core_data Is Nothing Then m_rev_core_data.m_doc_name = sname
                    Dim lpc As LawPart = Nothing
                    If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                        lpc = IndexParser.NEW_CTXT_ITEM(sname, partocontent, m_rev_core_data.workspaceDataList.LawMainDataType, sidxAsCtxt)
                    Else
                        ' Without workspace data the title is built with type 0 and error index 0.
                        lpc = IndexParser.NEW_CTXT_ITEM(sname, partocontent, 0, 0)
                    End If
                    If Not lpc Is Nothing Then
                        sidxAsCtxt = 0
                        ' The title takes the current counters and then bumps index_sort, so a
                        ' title met first gets sort index 0 and the following body parts start at
                        ' 1.
                        lpc.m_pos_list = CInt(npos_list)
                        lpc.m_pos_para = npos_para
                        lpc.m_pos_posi = npos_posi
                        lpc.m_sort_indx = index_sort
                        lpc.m_item_levl = item_depth
                        If sidxAsCtxt > 0 Then lpc.m_law_util.setError(sidxAsCtxt)
                        bodyparts.LawTitle = lpc
                        index_sort += 1
                        ' The title is written in BODY_TITLE style, separate from the CONTENTS
                        ' style used for body lines.
                        u_styler.addContents(m_style_docx, sname, ContextStyleType.BODY_TITLE)
                    End If
                ElseIf XMLtextReader.Name = "조문내용" And XMLtextReader.NodeType = XmlNodeType.Element Then
                    If LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarPerformStep("")
                    End If
                    ' Cleanup order is removeCDATA, then updateSpecChars, then TrimDblSpace, and
                    ' only then the split into lines.
                    Dim sctxt As String = XMLtextReader.ReadInnerXml()
                    Dim ssctxt As String = Com.UtilString.removeCDATA(sctxt)
                    ssctxt = TextCorrectUtil.updateSpecChars(ssctxt)
                    ssctxt = Com.UtilString.TrimDblSpace(ssctxt)
                    Dim at As LawMainDataWorkType = 0
                    If Not m_wspc_data_list Is Nothing Then at = m_wspc_data_list.LawMainDataType
                    ' The full text and its lines go to parseTextToIndexPart, whose new parts land
                    ' in parts. With separators vbCr, vbLf and vbCrLf, "가" CR LF "나" splits at CR
                    ' first, leaves an empty piece at LF, and RemoveEmptyEntries drops it, giving
                    ' two lines.
                    sidxAsCtxt = parseTextToIndexPart(affirm_parter,
                                                             ssctxt, ssctxt.Split(New [String]() {vbCr, vbLf, vbCrLf},
                                                            StringSplitOptions.RemoveEmptyEntries),
                                                            partocontent, parts,
                                                            npos_list, npos_para,
                                                            index_sort, item_depth)
                    If ssctxt.Length > 0 Then
                        ' Parent and child links are rebuilt only when this element added two or
                        ' more parts. For example, 5 parts before and 8 after call
                        ' updateParentChildrenMap(parts, 5); a single new part skips the call.
                        If parts.Count - previous_item_cnt > 1 Then
                            updateParentChildrenMap(parts, previous_item_cnt)
                        End If
                        If needToMakeHwpDoc Then
                            ' The text is split again for output with the same separators, so
                            ' blank pieces never reach the document.
                            Dim context As String = Com.UtilString.removeCDATA(ssctxt.Trim())
                            Dim xarray As String() = context.Split(New [String]() {vbCr, vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                            For post As Integer = 0 To xarray.Length - 1
                                Dim toXCont As String = xarray(post)
                                If Not toXCont.Trim().Length = 0 Then
                                    ' A closing image tag left alone on its own line is not
                                    ' written as text.
                                    If toXCont.Trim() = "</img>" Then
                                        Continue For
                                    End If
                                    ' A line is written only if NTrim leaves something, but the
                                    ' written text is the plain Trim version, not the NTrim
                                    ' result.
                                    Dim strim As String = Com.UtilString.NTrim(toXCont.Trim())
                                    If strim.Length > 0 Then
                                        u_styler.addContents(m_style_docx, toXCont.Trim(), ContextStyleType.CONTENTS)
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Updated even when the element was empty, so the next element's difference
                    ' counts only its own parts.
                    previous_item_cnt = parts.Count
                Else
                    XMLtextReader.Read()
                End If
            End While
        Catch e1 As Threading.ThreadAbortException
        Catch e2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Any error other than a thread abort or interrupt is logged and rethrown to the
            ' caller.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            ' Runs after success, after a rethrow and after the thread exceptions caught above;
            ' the output control is released whether or not makesHwpCtrl ran.
            XMLtextReader.Close()
            disposeHwpCtrl()
        End Try
        ' Returns the parts collected so far, which after a caught thread exception can be a
        ' partial list.
        Return parts
    End Function
End Class

''' <summary>
''' Reads XML rooted at 법령, taking the title from 법령명_한자 and walking each 조문단위 under 조문, where 조문내용
''' lines, 조문참고자료 notes and nested 항, 호 and 목 elements become parts and output lines.
''' </summary>
Public Class LsiBodyXMLParser
    Inherits XMLDocParser
    Private textCorrUtil As TextCorrectUtil
    ''' <summary>
    ''' Same setup as the other parser: m_wspc_data_list stays unassigned here when revCoreData is
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal revCoreData As RevCoreData, workDetType As LawEditor.FrameWork.Com.LawWorkDetType, OutDocumentType As LawEditor.FrameWork.Com.OutDocumentType)
        m_rev_core_data = revCoreData
        m_subw_type = workDetType
        m_out_doc_type = OutDocumentType
        If revCoreData IsNot Nothing Then
            m_wspc_data_list = revCoreData.workspaceDataList
        End If
        textCorrUtil = New TextCorrectUtil()
    End Sub
    ''' <summary>
    ''' Besides building parts, this pass writes each collected line, converts marked line runs into
    ''' tables and back-fills the output paragraph number of the parts that have none yet.
    ''' </summary>
    Public Overrides Function parseContents(ByVal xmlContents As String, Optional needToMakeHwpDoc As Boolean = True) As List(Of LawPart)
        Dim sidxAsCtxt As Integer = 0
        Dim bodyparts As New bodyPartContexts
        Dim parts As List(Of LawPart) = New List(Of LawPart)
        ' The previous part chained through NEW_CTXT_ITEM and parseXMLContext; it starts blank so
        ' the first item has a predecessor.
        Dim partocontent As LawPart = New LawPart()
        Dim npos_list As Integer = 0
        Dim npos_para As Integer = 0
        Dim npos_posi As Integer = 0
        Dim XMLtextReader As XmlTextReader
        XMLtextReader = New XmlTextReader(New IO.StringReader(xmlContents))
        XMLtextReader.WhitespaceHandling = WhitespaceHandling.None
        XMLtextReader.Read()
        Dim batch_cnt As Integer = 0
        Dim totalcnt As Integer = 0

        Dim index_sort As Integer = 0
        Dim item_depth As Integer = 0
        Dim previous_item_cnt As Integer = 0
        ' True after a line starting with "[시행일" once parts holds more than two items; while set,
        ' later lines get the centered table-text style until ITEM_LIST_TYPE rates a line from 7
        ' through 11.
        Dim reachNumericItem As Boolean = False

        ' Sizes the progress bar by the child count of /법령/조문; the bar is stepped on each
        ' iteration of the inner 조문 loop.
        If LoadingHelper.bFirstShow = -1 Then
            Dim bodyDoc As New XmlDocument
            bodyDoc.LoadXml(xmlContents)
            Dim bodyNode As XmlNode = bodyDoc.SelectSingleNode("/법령/조문")
            If bodyNode IsNot Nothing Then
                batch_cnt = bodyNode.ChildNodes.Count
            End If
            LoadingHelper.ProgressBarInitSecond(0, batch_cnt, 1)
            LoadingHelper.LoadingMessage("", Com.UtilLawTypeNameCode.GetLawTypeData(m_subw_type) & " 문서를 작성하고 있습니다.")
        End If

        Try
            If needToMakeHwpDoc Then makesHwpCtrl()
            While XMLtextReader.ReadState = ReadState.Interactive
                totalcnt += 1
                If XMLtextReader.Name = "법종구분" And XMLtextReader.NodeType = XmlNodeType.Element Then 'Lawname
                    XMLtextReader.Read()
                ElseIf XMLtextReader.Name = "법령명_한자" And XMLtextReader.NodeType = XmlNodeType.Element Then 'Lawname
                    ' The title text is stripped of CDATA and trimmed.
                    Dim sname As String = Com.UtilString.removeCDATA(XMLtextReader.ReadInnerXml()).Trim()

                    Dim lpc As LawPart = Nothing
                    If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                        ' Here m_doc_name is stored before RemoveRevisionHistory and only when
                        ' workspace data exists, so it keeps the uncleaned name.
                        m_rev_core_data.m_doc_name = sname
                        sname = IndexStyleUtil.RemoveRevisionHistory(sname, m_rev_core_data.workspaceDataList.LawMainDataType)
                        lpc = IndexParser.NEW_CTXT_ITEM(sname, partocontent, m_rev_core_data.workspaceDataList.LawMainDataType, sidxAsCtxt)
                    Else
                        lpc = IndexParser.NEW_CTXT_ITEM(sname, partocontent, 0, 0)
                    End If
                    If Not lpc Is Nothing Then
                        sidxAsCtxt = 0
                        lpc.m_pos_list = CInt(npos_list)
                        lpc.m_pos_para = npos_para
                        lpc.m_pos_posi = npos_posi
                        lpc.m_sort_indx = index_sort
                        lpc.m_item_levl = item_depth
                        If sidxAsCtxt > 0 Then lpc.m_law_util.setError(sidxAsCtxt)
                        bodyparts.LawTitle = lpc
                        index_sort += 1
                        ' Unlike body handling elsewhere, the title is written only when an output
                        ' document is wanted.
                        If needToMakeHwpDoc Then
                            u_styler.addContents(m_style_docx, sname, ContextStyleType.BODY_TITLE)
                        End If
                    End If
                ElseIf XMLtextReader.Name = "조문" And XMLtextReader.NodeType = XmlNodeType.Element Then
                    ' ReadOuterXml moves the outer reader past the whole 조문 element, so the outer
                    ' loop resumes after it while its copy is parsed by its own reader.
                    Dim subXmlContent As String = XMLtextReader.ReadOuterXml()
                    Dim subXmlreader As XmlTextReader = New XmlTextReader(New IO.StringReader(subXmlContent))
                    subXmlreader.WhitespaceHandling = WhitespaceHandling.None
                    subXmlreader.Read()
                    While subXmlreader.ReadState = ReadState.Interactive
                        If LoadingHelper.bFirstShow = -1 Then
                            LoadingHelper.ProgressBarPerformStep("")
                        End If
                        If subXmlreader.Name = "조문단위" And subXmlreader.NodeType = XmlNodeType.Element Then
                            ' Each 조문단위 is again copied out whole and read by a third reader, so
                            ' its children can be dispatched without disturbing the 조문 reader.
                            Dim sctxt As String = subXmlreader.ReadOuterXml()
                            Dim subXmlPartReader As XmlTextReader = New XmlTextReader(New IO.StringReader(sctxt))
                            subXmlPartReader.WhitespaceHandling = WhitespaceHandling.None
                            subXmlPartReader.Read()
                            ' Cleared when an element is handled, set by 조문참고자료 or by any end
                            ' element; while it is set, non-blank CDATA nodes are written directly
                            ' as CONTENTS.
                            Dim isInMoonjanjahe As Boolean = False
                            While subXmlPartReader.ReadState = ReadState.Interactive
                                If subXmlPartReader.NodeType = XmlNodeType.Element Then
                                    isInMoonjanjahe = False
                                    Dim subTextContents As New List(Of String)
                                    Dim asPartContext As String = ""
                                    If subXmlPartReader.Name = "조문내용" Then
                                        Dim sstext As String = subXmlPartReader.ReadInnerXml()
                                        asPartContext = Com.UtilString.removeCDATA(sstext)
                                        asPartContext = TextCorrectUtil.updateSpecChars(asPartContext)
                                        ' Double spaces are collapsed only when the trimmed text
                                        ' begins with a box-drawing bar; for example, " │ a  b"
                                        ' becomes collapsed, while "a  b" keeps its spacing.
                                        If asPartContext.Trim.IndexOf("│") = 0 Or asPartContext.Trim.IndexOf("┃") = 0 Then
                                            asPartContext = Com.UtilString.TrimDblSpace(asPartContext)
                                        End If
                                        ' Every piece goes into subTextContents for output, but
                                        ' only non-blank pieces become parts.
                                        For Each sxArticle As String In asPartContext.Split(Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                                            subTextContents.Add(sxArticle)
                                            If sxArticle.Trim().Length > 0 Then
                                                Dim ldt As LawPart = Nothing
                                                If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                                                    ' Built with error index 0; without workspace data
                                                    ' the two-argument NEW_CTXT_ITEM is used instead.
                                                    ldt = IndexParser.NEW_CTXT_ITEM(sxArticle, partocontent,
                                                                                            m_rev_core_data.workspaceDataList.LawMainDataType, 0)
                                                Else
                                                    ldt = IndexParser.NEW_CTXT_ITEM(sxArticle, partocontent)
                                                End If
                                                If Not ldt Is Nothing Then
                                                    ldt.m_sort_indx = index_sort
                                                    ldt.m_item_levl = item_depth
                                                    If sidxAsCtxt > 0 Then
                                                        ldt.m_law_util.setError(sidxAsCtxt)
                                                    End If
                                                    parts.Add(ldt)
                                                    ' A Jeolgabeul part with exactly one child also gets
                                                    ' that child appended right after it, so the child
                                                    ' appears in the flat list.
                                                    If ldt.m_indx_type = LawPartType.Jeolgabeul AndAlso Not ldt.m_child_list Is Nothing AndAlso ldt.m_child_list.Count = 1 Then
                                                        parts.Add(ldt.m_child_list(0))
                                                    End If
                                                    ' The new part becomes the predecessor of the next
                                                    ' line and of any following reference note.
                                                    partocontent = ldt
                                                    index_sort += 1
                                                End If
                                            End If
                                        Next

                                    ElseIf subXmlPartReader.Name = "조문참고자료" Then
                                        ' Reference text is appended to the previous part's
                                        ' content on a new line indented by two spaces, only when
                                        ' that content exists and the text is not blank; for
                                        ' example, "제1조" becomes "제1조", CRLF, "  참고".
                                        Dim sstext As String = subXmlPartReader.ReadInnerXml()
                                        asPartContext = Com.UtilString.removeCDATA(sstext)
                                        asPartContext = Com.UtilString.TrimDblSpace(asPartContext)
                                        subTextContents.Add(asPartContext)
                                        If partocontent.m_ctxt_cont IsNot Nothing AndAlso asPartContext IsNot Nothing AndAlso
                                             asPartContext.Trim().Length > 0 Then
                                            partocontent.m_ctxt_cont += vbCrLf + "  " + asPartContext.Trim()
                                        End If
                                        isInMoonjanjahe = True

                                    ElseIf subXmlPartReader.Name = "항" Or subXmlPartReader.Name = "호" Or
                                            subXmlPartReader.Name = "목" Then
                                        ' The whole 항, 호 or 목 element goes to parseXMLContext with
                                        ' the counters, previous part and both lists by reference,
                                        ' so all of them come back advanced.
                                        Dim sstext As String = subXmlPartReader.ReadOuterXml()
                                        Dim lawtypeid As LawMainDataWorkType = 0
                                        If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                                            lawtypeid = m_rev_core_data.workspaceDataList.LawMainDataType
                                        End If
                                        parseXMLContext(sstext, index_sort, item_depth, partocontent, parts, subTextContents, lawtypeid)
                                    ElseIf XMLtextReader.Name = "조문참고자료" Then
                                        asPartContext = Com.UtilString.removeCDATA(subXmlPartReader.ReadInnerXml())
                                    Else
                                        ' Any other element is stepped into and skipped, with no
                                        ' output pass and no update of previous_item_cnt.
                                        subXmlPartReader.Read()
                                        Continue While

                                    End If

                                    ' Output pass over the lines this element produced, including
                                    ' lines added by parseXMLContext.
                                    If subTextContents.Count > 0 Then
                                        If parts.Count - previous_item_cnt > 1 Then
                                            updateParentChildrenMap(parts, previous_item_cnt)
                                        End If

                                        ' Set after a table block is converted; the lines that
                                        ' form the table are then skipped until the line carrying
                                        ' the closing markers.
                                        Dim needToNext As Boolean = False
                                        For toNText As Integer = 0 To subTextContents.Count - 1
                                            Dim toText As String = subTextContents(toNText)
                                            Dim bodyScope As ContextStyleType = ContextStyleType.CONTENTS
                                            If reachNumericItem Then
                                                ' ITEM_LIST_TYPE is checked only while the mode is
                                                ' on; a result from 7 through 11 ends the mode and
                                                ' that line keeps CONTENTS style.
                                                Dim nInValue As Integer = IndexParser.ITEM_LIST_TYPE(toText)
                                                ' 수정일 경우 번호형 패턴이 아닌 경우에도 스타일을 갖도록 하는 처리
                                                If nInValue <= 11 And nInValue >= 7 Then
                                                    reachNumericItem = False
                                                Else
                                                    bodyScope = ContextStyleType.XL_본문표_텍스트가운데_정렬
                                                End If
                                            End If
                                            ' 20161019 테이블 작성 오류 대응
                                            If parts.Count > 2 And toText.Trim().StartsWith("[시행일") Then
                                                bodyScope = ContextStyleType.CONTENTS
                                                reachNumericItem = True
                                            End If
                                            If (needToMakeHwpDoc) Then
                                                ' A line carrying the opening markers (checks 0 and
                                                ' 1) starts a block; following lines are joined with
                                                ' CRLF until one carries the closing markers (checks
                                                ' 2 and 3). Only a closed block is passed to
                                                ' convertTextToTable, and if that returns False the
                                                ' lines are written one by one.
                                                If TableCellUtils.startsWith(toText.Trim(), 0) AndAlso
                                                    TableCellUtils.endsWith(toText.Trim(), 1) Then
                                                    Dim hasTableEndItem As Boolean = False
                                                    Dim jsonTbltxtCont As String = toText.Trim()
                                                    For nsubPos As Integer = toNText + 1 To subTextContents.Count - 1
                                                        Dim subtoText As String = subTextContents(nsubPos).Trim()
                                                        jsonTbltxtCont += vbCrLf + subtoText
                                                        If TableCellUtils.startsWith(subtoText.Trim(), 2) AndAlso
                                                             TableCellUtils.endsWith(subtoText.Trim(), 3) Then
                                                            hasTableEndItem = True
                                                            Exit For
                                                        End If
                                                    Next
                                                    If hasTableEndItem Then
                                                        needToNext = True
                                                        Dim bRet As Boolean = TableCellUtils.convertTextToTable(m_style_docx, jsonTbltxtCont)
                                                        If bRet = False Then
                                                            hasTableEndItem = False
                                                            needToNext = False
                                                        End If
                                                    End If
                                                End If
                                                ' For lines A (opening), B and C (closing), then D:
                                                ' A converts A, B and C into one table, all three
                                                ' are skipped, C clears the flag, and D is written
                                                ' normally. Skipped lines also bypass the paragraph
                                                ' back-fill below.
                                                If needToNext Then
                                                    If TableCellUtils.startsWith(toText.Trim(), 2) AndAlso
                                                        TableCellUtils.endsWith(toText.Trim(), 3) Then
                                                        needToNext = False
                                                    End If
                                                    Continue For
                                                Else
                                                    u_styler.addContents(m_style_docx, toText.Trim(), bodyScope)
                                                End If
                                            End If
                                            Try
                                                If parts.Count > (subTextContents.Count - toNText) Then
                                                    Dim part2upd As LawPart = parts(parts.Count - subTextContents.Count + toNText)
                                                    ' Only a part still at paragraph 0 gets the
                                                    ' paragraph just written (GetPara minus 1), and its
                                                    ' children still at 0 inherit it; errors here are
                                                    ' logged, not raised.
                                                    If needToMakeHwpDoc And part2upd.m_pos_para = 0 Then
                                                        part2upd.m_pos_para = m_style_docx.UtilHwp.GetPara() - 1
                                                        For Each cpart As LawPart In part2upd.m_child_list
                                                            If cpart.m_pos_para = 0 Then
                                                                cpart.m_pos_para = part2upd.m_pos_para
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            Catch ex As Exception
                                                UtilLog.DateLog(ex)
                                            End Try
                                        Next
                                    End If
                                    ' Recorded after each handled element so the next difference
                                    ' counts only that element's new parts.
                                    previous_item_cnt = parts.Count
                                Else
                                    ' CDATA after a reference note or an end tag is written
                                    ' straight to the output and does not become a part.
                                    If isInMoonjanjahe AndAlso
                                        subXmlPartReader.NodeType = XmlNodeType.CDATA AndAlso
                                        subXmlPartReader.Value.Trim().Length > 0 Then
                                        Dim moonjajaheStr As String = Com.UtilString.removeCDATA(subXmlPartReader.Value).Trim()
                                        If needToMakeHwpDoc Then
                                            u_styler.addContents(m_style_docx, moonjajaheStr, ContextStyleType.CONTENTS)
                                        End If
                                        subXmlPartReader.Read()
                                    Else
                                        If subXmlPartReader.NodeType = XmlNodeType.EndElement Then
                                            isInMoonjanjahe = True
                                        End If
                                        subXmlPartReader.Read()
                                    End If
                                End If
                            End While
                        Else
                            ' Nodes other than 조문단위 inside 조문 are passed over one at a time.
                            subXmlreader.Read()
                        End If

                    End While
                    subXmlreader.Close()
                Else
                    XMLtextReader.Read()
                End If
            End While
        Catch e1 As Threading.ThreadAbortException
        Catch e2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Other errors are rethrown without being logged here.
            Throw ex
        Finally
            ' Releases the output control and closes the outer reader whether or not makesHwpCtrl
            ' ran.
            disposeHwpCtrl()
            XMLtextReader.Close()
        End Try

        Return parts
    End Function
    ''' <summary>
    ''' Recursively turns a 항, 호, 목 or 조문 fragment into parts, appending to inPartLawList and
    ''' sContextContentsList and advancing nSort and inPreLaw by reference so the caller continues
    ''' from where the fragment ended.
    ''' </summary>
    Public Sub parseXMLContext(ByVal xmlContents As String, ByRef nSort As Integer, ByRef nLevel As Integer,
                                       ByRef inPreLaw As LawPart,
                                       ByRef inPartLawList As List(Of LawPart),
                                       ByRef sContextContentsList As List(Of String),
                                       workareaType As LawMainDataWorkType)
        Dim sidxAsCtxt As Integer = 0
        Dim XMLtextReader As XmlTextReader = New XmlTextReader(New IO.StringReader(xmlContents))
        XMLtextReader.WhitespaceHandling = WhitespaceHandling.None
        ' The first Read lands on the fragment's own root element and the second steps to its
        ' first child; matching the root again would hand the same fragment back to this method
        ' without end.
        XMLtextReader.Read()
        XMLtextReader.Read()
        Try

            Dim isInMoonjanjahe As Boolean = False
            While XMLtextReader.ReadState = ReadState.Interactive
                If XMLtextReader.NodeType = XmlNodeType.Element Then
                    isInMoonjanjahe = False
                    Dim bodycont As String
                    ' Any element whose name ends with "내용" is treated as text content; image tags
                    ' are rewritten by updateBodyImageTag only when "<img" appears.
                    If XMLtextReader.Name.EndsWith("내용") Then
                        Dim stext As String = Com.UtilString.removeCDATA(XMLtextReader.ReadInnerXml())
                        Dim contents As String = stext
                        contents = Com.UtilString.TrimDblSpace(contents)
                        If contents.ToLower.Trim.IndexOf("<img") >= 0 Then
                            contents = Com.UtilString.updateBodyImageTag(contents)
                        End If
                        Dim appendedRowCount As Integer = 0
                        ' Every piece goes to the display list, but only non-blank pieces become
                        ' parts; each new part becomes inPreLaw, which reaches the caller through
                        ' ByRef.
                        For Each bodycont In contents.Split(Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                            sContextContentsList.Add(bodycont)
                            If bodycont.Trim().Length > 0 Then
                                Dim lpc As LawPart = Nothing
                                If Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.workspaceDataList Is Nothing Then
                                    lpc = IndexParser.NEW_CTXT_ITEM(bodycont, inPreLaw, m_rev_core_data.workspaceDataList.LawMainDataType, 0)
                                Else
                                    lpc = IndexParser.NEW_CTXT_ITEM(bodycont, inPreLaw)
                                End If
                                If Not lpc Is Nothing Then
                                    lpc.m_sort_indx = nSort
                                    lpc.m_item_levl = nLevel
                                    If sidxAsCtxt > 0 Then
                                        lpc.m_law_util.setError(sidxAsCtxt)
                                    End If

                                    inPartLawList.Add(lpc)
                                    inPreLaw = lpc
                                    nSort += 1
                                    appendedRowCount += 1
                                End If
                            End If
                        Next

                    ElseIf XMLtextReader.Name = "조문" Or XMLtextReader.Name = "항" Or
                            XMLtextReader.Name = "호" Or XMLtextReader.Name = "목" Then


                        ' Nested elements recurse with the same shared state; nLevel is passed
                        ' unchanged, so nested parts get the same m_item_levl.
                        parseXMLContext(XMLtextReader.ReadOuterXml(), nSort, nLevel, inPreLaw, inPartLawList, sContextContentsList, workareaType)

                    ElseIf XMLtextReader.Name = "조문참고자료" Then
                        ' Unlike the 조문참고자료 branch of parseContents, the note is added to the
                        ' display list only when it is also appended to the previous part.
                        bodycont = Com.UtilString.removeCDATA(XMLtextReader.ReadInnerXml()).Trim()

                        If inPreLaw.m_ctxt_cont IsNot Nothing AndAlso bodycont IsNot Nothing AndAlso bodycont.Trim().Length > 0 Then
                            inPreLaw.m_ctxt_cont += vbCrLf + "  " + bodycont.Trim()
                            sContextContentsList.Add(bodycont)
                        End If

                        isInMoonjanjahe = True
                    Else
                        XMLtextReader.Read()
                    End If
                Else
                    ' CDATA after a note or an end tag is only collected here; the caller writes
                    ' it during its output pass.
                    If isInMoonjanjahe AndAlso
                        XMLtextReader.NodeType = XmlNodeType.CDATA AndAlso
                        XMLtextReader.Value.Trim().Length > 0 Then

                        sContextContentsList.Add(Com.UtilString.removeCDATA(XMLtextReader.Value).Trim())
                        XMLtextReader.Read()
                    Else
                        If XMLtextReader.NodeType = XmlNodeType.EndElement Then
                            isInMoonjanjahe = True
                        End If
                        XMLtextReader.Read()
                    End If
                End If
            End While

        Catch e1 As Threading.ThreadAbortException
        Catch e2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Other errors are rethrown to parseContents, which rethrows them again.
            Throw ex
        Finally
            ' Closes this fragment's reader on every exit path.
            XMLtextReader.Close()
        End Try
    End Sub


End Class
