' Turns the body text of a law document held in the HWP editor into a flat, ordered list of
' LawPart objects, stores it in the shared RevCoreData as the original or the modified part
' according to the work type, and paints revision colours back onto the document. The parts
' include index parts such as JO and PY, plain text, tables, images and formulas. toObject sends
' non-XML data to toObjectByText, which loads it into a private LEHwpEdit and hands each stretch
' between object paragraphs to updateTextToData, updateObjectToData or parseTableToObject, then
' links children and siblings. parseHwpToObject walks a caller's control paragraph by paragraph up
' to the addenda heading, then turns parts reported by ErrorDetector into plain text. Every text
' line ends up in parseTextToIndexPart, which appends new parts and moves the shared previous-part
' and sort counters forward; tables and images come from a body.hml export that must be written
' before updateImageMapData and the table readers run.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure.LawCommonCd
Imports System.Xml
Imports System.Windows.Forms


''' <summary>
''' ModifiedJoMun parsing reads OriginalPart for user intents, so the original body has to be parsed
''' into the same RevCoreData before the modified one for that step to run. Results go to
''' OriginalPart or ModifiedPart according to MyBase.m_subw_type; other work types store nothing.
''' </summary>
Public Class BodyDocumentParser
    Inherits DocumentParser


#Region "INIT FIELD"

    ''' <summary>
    ''' rev_data may be Nothing for the StyleFactory, which then gets no view list, but the parsing
    ''' and colouring methods read revCoreData.m_body_ctxt_data directly, so they need rev_data to
    ''' be set.
    ''' </summary>
    Public Sub New(ByVal rev_data As RevCoreData, _
                   ByVal subw_type As LawWorkDetType, _
                   ByVal viewType As LawViewType)


        Dim viewWrapper As LawViewMainList = Nothing
        If rev_data IsNot Nothing Then
            viewWrapper = rev_data.workspaceDataList
        End If

        Me.styler = New StyleFactory(viewType, _
                                     subw_type, _
                                     viewWrapper, _
                                     OutDocumentType.ALL_INDEX, _
                                     False)

        Me.revCoreData = rev_data
        Me.m_subw_type = subw_type
        Me.viewType = viewType
    End Sub

#End Region

#Region "DATA <-> METAMODEL conversion method"

    ''' <summary>
    ''' HWP문서를 구조화한다
    '''  = 조문관련 목적객체만  분리해서 문맥리스트로 구성한다.
    ''' ([제1지점/비평]조문 이외모두는 inTextStr문자열프로퍼티에 순서대로 가진다.)
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Sub toObject(ByRef bodyHwpData As String, Optional ByVal NewYN As Boolean = False, Optional ByVal setOnlyStructure As Boolean = False)

        ' Thread interruption and abort are caught and end the call quietly, while other
        ' exceptions are thrown on. Parsing replaces the stored part list, and the rest of the
        ' method only picks a title for it.
        Try
            If bodyHwpData Is Nothing Then
                Return
            End If

            Dim lastLawCont As bodyPartContexts = Nothing

            ' Data that starts with "<?xml" (any case, after trimming) is not parsed here, so the
            ' steps below work on the part that RevCoreData already holds for this work type.
            If bodyHwpData.ToLower.Trim.StartsWith("<?xml") = True Then

            Else
                ' toObjectByText stores a new bodyPartContexts for this work type, which the
                ' branch below then reads back into lastLawCont.
                Me.toObjectByText(bodyHwpData)

            End If

            ' Only OriginalJoMun and ModifiedJoMun pick a stored part; a missing one is created
            ' empty so the title can still be set on it.
            If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                If revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then
                    revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts()
                End If

                lastLawCont = revCoreData.m_body_ctxt_data.OriginalPart

            ElseIf MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun Then
                If revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                    revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts()
                End If

                lastLawCont = revCoreData.m_body_ctxt_data.ModifiedPart
            End If

            ' A non-blank m_doc_name wins and becomes a fresh title part typed NoSymbolCode with
            ' TitleCode.
            If revCoreData.m_doc_name IsNot Nothing AndAlso revCoreData.m_doc_name.Trim() <> String.Empty Then

                lastLawCont.LawTitle = New LawPart()
                lastLawCont.LawTitle.m_ctxt_cont = revCoreData.m_doc_name
                lastLawCont.LawTitle.m_ctxt_type = ContextType.NoSymbolCode
                lastLawCont.LawTitle.m_cont_type = NoSymbolType.TitleCode

            Else


                ' Without a document name, the first parsed part becomes the title only if it is
                ' not an index part, such as a heading line with no article symbol, and its text
                ' is taken as m_doc_name. The title is the same object as PartLawList(0), so
                ' retyping it here also changes that list entry.
                If lastLawCont.PartLawList IsNot Nothing AndAlso _
                    lastLawCont.PartLawList.Count > 0 AndAlso _
                    lastLawCont.PartLawList(0).m_ctxt_type <> ContextType.IndexCode Then

                    lastLawCont.LawTitle = lastLawCont.PartLawList.Item(0)
                    lastLawCont.LawTitle.m_ctxt_cont = lastLawCont.PartLawList.Item(0).m_ctxt_cont

                    lastLawCont.LawTitle.m_ctxt_type = ContextType.NoSymbolCode
                    lastLawCont.LawTitle.m_cont_type = NoSymbolType.TitleCode

                    revCoreData.m_doc_name = lastLawCont.PartLawList.Item(0).m_ctxt_cont
                End If


            End If
        Catch thread_exp As System.Threading.ThreadInterruptedException

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' HWP문서를 구조화한다
    '''  = 조문관련 목적객체만  분리해서 문맥리스트로 구성한다.
    ''' ([제1지점/비평]조문 이외모두는 inTextStr문자열프로퍼티에 순서대로 가진다.)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub toObjectByText(ByRef inBodyHwpData As String)

        ' Declared outside the Try so the Finally can dispose the private editor even when loading
        ' or parsing fails.
        Dim bodyHwpCtrl As LEHwpEdit = Nothing

        Try
            ' bObject is the skip flag handed ByRef to updateTextToData and passed on to
            ' updateObjectToData; it is carried across every chunk, so a "[시행일" note that starts
            ' before an object paragraph keeps later text skipped until an index line ends it.
            Dim bObject As Boolean = False
            ' Index of the next unused TableInfo in tbli_list; parseTableToObject advances it
            ' ByRef each time it handles a table.
            Dim nObjCnt As Integer = 0

            ' Filled by AttachedTableCreator.DivideTablePart through parseTableToObject and not
            ' read again in this method.
            Dim mapIndexType As New Dictionary(Of String, List(Of LawPart))
            bodyHwpCtrl = New LEHwpEdit

            Dim inPartLawList As New List(Of LawPart)
            Dim tbli_list As New List(Of TableInfo)
            Dim attachedTableMaker As New AttachedTableCreator(Me.revCoreData)


            ' Loads the body data into the private control; every paragraph number below refers to
            ' this copy.
            bodyHwpCtrl.UtilHwp.SetData(inBodyHwpData, False)

            ' nPreCts is the first paragraph not yet read as text; it moves past each object
            ' paragraph in the walk.
            Dim nPreCts As Integer = 0
            Dim nEndLine As Integer = 0

            ' Paragraph numbers that contain controls; the walk below treats each as a break
            ' between text ranges.
            Dim arrObjPara As List(Of Integer) = bodyHwpCtrl.UtilHwp.getObjectParaList

            ' With no object paragraphs the whole document is one text range and no hml export is
            ' made.
            If arrObjPara.Count > 0 Then
                Dim tempHmlPath As String = ""
                ' The export goes to hml\body.hml under the application start folder, created on
                ' demand; parseHwpToObject writes the same file, and each call overwrites it.
                tempHmlPath = Application.StartupPath + "\hml"
                If System.IO.Directory.Exists(tempHmlPath) = False Then
                    System.IO.Directory.CreateDirectory(tempHmlPath)
                End If
                tempHmlPath = tempHmlPath + "\body.hml"

                ' Saving as HWPML2X gives an XML copy from which the table descriptions and the
                ' BINDATA image data are read.
                bodyHwpCtrl.UtilHwp.SaveAs(tempHmlPath, "HWPML2X", "")

                ' TableInfo entries are read from the exported file and nObjCnt picks them in
                ' order as table paragraphs are met, so their order has to match the order of
                ' table paragraphs in arrObjPara.
                tbli_list = attachedTableMaker.CreateAttachTableInfo(tempHmlPath)
                attachedTableMaker.SetTablesPosition(tbli_list, bodyHwpCtrl)

                ' The XmlResolver is cleared so loading fetches no external entities. When the
                ' plain load throws XmlException, UtilContents.loadXml loads the file its own way
                ' and its InnerXml is written back over body.hml before the image data is read
                ' from it.
                Dim xmldoc As New XmlDocument()
                xmldoc.XmlResolver = Nothing
                Try
                    xmldoc.Load(tempHmlPath)
                Catch ex As XmlException
                    UtilContents.loadXml(xmldoc, tempHmlPath)
                    UtilFile.WriteFile(tempHmlPath, xmldoc.InnerXml)
                End Try
                Dim imgpostion_list As New List(Of HwpCtrlPos)
                ' Controls are switched to treat-as-char before image positions are read, so
                ' getImgCtrlPos reports positions in that layout; parseHwpToObject keeps the same
                ' order.
                bodyHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

                bodyHwpCtrl.UtilHwp.getImgCtrlPos(imgpostion_list, False)

                ' updateImageMapData fills image_size and image_data of each position from the
                ' BINDATA element whose Id is its list index plus one.
                If imgpostion_list.Count > 0 Then
                    Me.updateImageMapData(imgpostion_list, tempHmlPath)
                End If

                ' para_pre skips repeated entries, so a paragraph listed twice in arrObjPara is
                ' handled once.
                Dim para_pre As Integer = -1

                For Each indx_cont As Integer In arrObjPara
                    If para_pre <> indx_cont Then


                        ' Parses the text between the previous object paragraph and this one. For
                        ' example, after an object at paragraph 4 (nPreCts = 5) and one now at 9,
                        ' paragraphs 5 to 8 are read. For back-to-back objects at 4 and 5 the
                        ' range is 5 to 4, which updateTextToData widens to 5 to 5, so the object
                        ' paragraph's own text is read as well.
                        updateTextToData(bodyHwpCtrl, inPartLawList, nPreCts, indx_cont - 1, bObject)


                        ' A table paragraph first has its visible text parsed line by line, then
                        ' the table itself becomes parts through parseTableToObject; both use the
                        ' part before the paragraph as preLaw.
                        If bodyHwpCtrl.UtilHwp.hasTableObjectInLine(indx_cont, -1) Then
                            Dim preLaw As LawPart = Nothing

                            ' preLaw is the last part parsed so far, or Nothing at the start of
                            ' the document.
                            If inPartLawList.Count > 0 Then
                                preLaw = inPartLawList(inPartLawList.Count - 1)
                            End If

                            Dim paraCont As String = bodyHwpCtrl.UtilHwp.GetParaText(indx_cont)

                            If paraCont.Trim.Length > 0 Then
                                Dim cellPArr As String()
                                cellPArr = Nothing
                                ' Empty pieces are dropped, so a paragraph whose text is only
                                ' separators yields no parts.
                                cellPArr = paraCont.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                                ' The sort index handed in is the current count plus one, and the
                                ' position is list 0, paragraph indx_cont, position 0.
                                Me.parseTextToIndexPart(cellPArr, preLaw, inPartLawList, 0, indx_cont, 0, inPartLawList.Count + 1, 0)
                            End If

                            ' A table is only built while unused TableInfo entries remain; further
                            ' table paragraphs keep just their text parts.
                            If tbli_list.Count > nObjCnt Then
                                ' parseTableToObject ignores tables in paragraphs 0 to 2 and then
                                ' leaves nObjCnt unchanged.
                                Me.parseTableToObject(attachedTableMaker, tbli_list, mapIndexType, inPartLawList, preLaw, tempHmlPath, nObjCnt, 0, indx_cont, 0, inPartLawList.Count + 1)
                            End If
                        Else
                            ' Objects other than tables, such as images or formulas, go to
                            ' updateObjectToData.
                            updateObjectToData(bodyHwpCtrl, inPartLawList, indx_cont, imgpostion_list, bObject)
                        End If

                        ' Text parsing resumes after this object paragraph.
                        nPreCts = indx_cont + 1
                        para_pre = indx_cont
                    End If
                Next
                ' The stretch after the last object paragraph, through the last paragraph of the
                ' document, is parsed as text.
                nEndLine = bodyHwpCtrl.UtilHwp.getLastPara()
                updateTextToData(bodyHwpCtrl, inPartLawList, nPreCts, nEndLine, bObject)

            Else
                ' Without objects a single call parses paragraphs 0 to the last paragraph.
                nEndLine = bodyHwpCtrl.UtilHwp.getLastPara()
                updateTextToData(bodyHwpCtrl, inPartLawList, 0, nEndLine, bObject)

            End If


            ' ********************** 구조체별로 child-node를 지정한다. ***************************
            Me.setChildNode(inPartLawList)
            '******************************************************************************************
            ' Each part is linked to the one before it under the same parent (m_prev_lawi, m_next_lawi), the top parts among themselves.
            Dim siblingLists As New List(Of List(Of LawPart)) From {inPartLawList.FindAll(Function(part) part.m_pppp_lawi Is Nothing)}
            ' Each part's own child list is one sibling group, in the order setChildNode left it.
            siblingLists.AddRange(From part In inPartLawList Where part.m_child_list IsNot Nothing Select part.m_child_list)
            For Each siblings As List(Of LawPart) In siblingLists
                ' A group of zero or one parts gets no links.
                For i As Integer = 1 To siblings.Count - 1
                    siblings(i - 1).m_next_lawi = siblings(i)
                    siblings(i).m_prev_lawi = siblings(i - 1)
                Next
            Next

            ' A new bodyPartContexts replaces the stored part for this work type, so any title set
            ' earlier is dropped; toObject sets a new one afterwards.
            Dim lastLawCont As bodyPartContexts = Nothing
            lastLawCont = New bodyPartContexts()
            lastLawCont.PartLawList = inPartLawList

            If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                revCoreData.m_body_ctxt_data.OriginalPart = lastLawCont
            ElseIf MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun Then
                revCoreData.m_body_ctxt_data.ModifiedPart = lastLawCont
            End If

        Catch thread_exp As System.Threading.ThreadInterruptedException

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' The private editor is disposed on every exit path, including the swallowed thread
            ' interruptions.
            If bodyHwpCtrl IsNot Nothing Then
                bodyHwpCtrl.Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Reads paragraphs para_beg through para_end as one selected text and parses each CR-separated
    ''' line into ilaw_list through parseTextToIndexPart. Bracketed notes split over several lines
    ''' are first joined and stored as revision history of the nearest JO part. Lines from a "[시행일"
    ''' line up to the next PY-to-JO index line are skipped, using edt_indx, which the caller keeps
    ''' between calls. For ModifiedJoMun, revision history and bracket or angle-bracket text are
    ''' also attached to parts and to OriginalPart.
    ''' </summary>
    Sub updateTextToData(ByVal docx As LEHwpEdit, _
                         ByVal ilaw_list As List(Of LawPart), _
                         ByVal para_beg As Integer, _
                         ByVal para_end As Integer, _
                         ByRef edt_indx As Boolean)

        Try
            Dim oneParaCont As String = ""
            Dim vParagraphs As String()
            Dim terilNo As Integer = 0
            Dim paraJoin As Boolean = False
            Dim saveStr As String = ""

            ' An empty or reversed range is widened to the single paragraph para_beg.
            If para_beg > para_end Then
                para_end = para_beg
            End If

            ' The text comes from one block selection; the caret is then sent back to the top of
            ' the file so it does not stay at the selection.
            docx.UtilHwp.SelectBlock(para_beg, para_end)
            oneParaCont = docx.UtilHwp.GetText(True)
            docx.UtilHwp.MoveFileTop()

            terilNo = 0   'this variable check blank para at end of file
            paraJoin = False 'this variable check table multiple line
            saveStr = ""

            ' terilNo starts one below para_beg and rises before each line is used, so line k of
            ' the text is taken as paragraph para_beg + k; this assumes one CR per paragraph.
            terilNo = para_beg - 1

            ' Lines are split on CR only; blank pieces, such as the one after a final CR, are not
            ' parsed but still pass through the ModifiedJoMun step below.
            vParagraphs = oneParaCont.Split(ControlChars.Cr)

            For ch_cnt As Integer = 0 To vParagraphs.Length - 1
                Dim oneParaLine As String = ""
                Dim entLaw As LawPart = Nothing

                oneParaLine = vParagraphs(ch_cnt)
                terilNo = terilNo + 1

                oneParaLine = UtilString.NTrim(oneParaLine, True)

                ' entLaw is the last part added before this line, or Nothing when the list is
                ' empty; it serves as the previous part for parsing and as the anchor for intents
                ' below.
                If ilaw_list IsNot Nothing AndAlso ilaw_list.Count > 0 Then
                    entLaw = ilaw_list(ilaw_list.Count - 1)
                End If

                If oneParaLine.Trim.Length > 0 Then
                    ' While joining, each line is added to saveStr after a CrLf until a line ends
                    ' with "]" and has more "]" than "[". For example "[A" followed by "B]"
                    ' becomes "[A", CrLf, "B]", stored on the nearest JO part. Lines taken into a
                    ' join skip the rest of the loop, including the ModifiedJoMun step.
                    If paraJoin = True Then

                        saveStr = saveStr + vbCrLf + oneParaLine
                        If oneParaLine.Trim.EndsWith("]") = False Then
                            '반드시 각문단의 역참조 문자열은 "]" 로 끝나게 된다
                            Continue For
                        Else
                            Dim nosbCnt As Integer = UtilString.containCount(oneParaLine, "[")
                            Dim nclsCnt As Integer = UtilString.containCount(oneParaLine, "]")

                            ' A line that ends with "]" but closes only its own brackets, such as
                            ' "x [y]", is kept in saveStr and joining goes on through the Continue
                            ' at the end of this branch.
                            If nosbCnt < nclsCnt Then
                                paraJoin = False

                                ' The joined note goes to the nearest earlier JO index part; when
                                ' there is none the text is dropped but joining still ends.
                                For o_indx As Integer = ilaw_list.Count - 1 To 0 Step -1

                                    If ilaw_list(o_indx).m_ctxt_type = ContextType.IndexCode AndAlso _
                                        ilaw_list(o_indx).m_indx_type = LawPartType.JO Then

                                        ' A CrLf separates the note from history already stored;
                                        ' m_revi_hist_desc must not be Nothing here because Trim
                                        ' is called on it.
                                        If ilaw_list(o_indx).m_revi_hist_desc.Trim.Length > 0 Then
                                            ilaw_list(o_indx).m_revi_hist_desc += vbCrLf
                                        End If

                                        ilaw_list(o_indx).m_revi_hist_desc += saveStr
                                        Exit For
                                    End If
                                Next
                                saveStr = ""
                                Continue For
                            End If
                        End If
                        Continue For


                    Else
                        If (oneParaLine.Trim.IndexOf("[") = 0) And (oneParaLine.Trim.EndsWith("]") = False) Then
                            ' "[" 문자열이 문단의 시작문자 또는 시작 첫문자열
                            ' 그리고 문단시작이 "["로 시작하고 "]"로 끌나지않느면
                            ' 다음문단을 연결해서 역문자열로 취급한다. 종전의 제목은 [] 문자열로 시작하는것
                            Dim nosbCnt As Integer = UtilString.containCount(oneParaLine, "[")
                            Dim nclsCnt As Integer = UtilString.containCount(oneParaLine, "]")

                            ' Joining starts only when a later line of this same range ends with
                            ' "]" and has more "]" than "["; otherwise the opening line is parsed
                            ' as ordinary text. Lines beyond para_end are not looked at, so a note
                            ' broken by an object paragraph is not joined.
                            If nosbCnt > nclsCnt Then
                                For j As Integer = ch_cnt + 1 To vParagraphs.Length - 1
                                    Dim nextParaLine As String = vParagraphs(j)

                                    If nextParaLine.Trim.EndsWith("]") Then
                                        nosbCnt = UtilString.containCount(nextParaLine, "[")
                                        nclsCnt = UtilString.containCount(nextParaLine, "]")

                                        If nosbCnt < nclsCnt Then
                                            paraJoin = True
                                            saveStr = oneParaLine
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            If paraJoin = True Then
                                Continue For
                            End If
                        End If

                    End If

                    ' Each line is parsed on its own as a one-item array.
                    Dim cellPArr As String() = {oneParaLine}
                    Dim nparalevl As Integer

                    ' While skipping, the first line that ITEM_LIST_TYPE rates between PY and JO
                    ' ends the skip and is itself parsed.
                    If edt_indx = True Then
                        nparalevl = IndexParser.ITEM_LIST_TYPE(oneParaLine.Trim)
                        If nparalevl >= LawPartType.PY AndAlso nparalevl <= LawPartType.JO Then

                            edt_indx = False
                        End If
                    End If


                    ' A line starting with "[시행일" turns skipping on once more than two parts
                    ' exist; since this is set before the check below, that line is not parsed
                    ' either.
                    If ilaw_list.Count > 2 Then
                        If oneParaLine.Trim.StartsWith("[시행일") Then
                            edt_indx = True
                        End If
                    End If


                    If edt_indx = False Then
                        ' The new part sorts right after entLaw; before any part exists the
                        ' paragraph number terilNo is used as the sort index.
                        Dim sort_indx As Integer = terilNo
                        If entLaw IsNot Nothing Then
                            sort_indx = entLaw.m_sort_indx + 1
                        End If

                        ' The position is list 0, paragraph terilNo, position 0, at level 0.
                        Me.parseTextToIndexPart(cellPArr, entLaw, ilaw_list, 0, terilNo, 0, sort_indx, 0)
                    End If
                End If

                ' For the modified body, bracket lines and revision history text are stored on
                ' parts; the last item of ilaw_list may now be the part parsed from this very
                ' line.
                If MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun Then
                    If ilaw_list.Count > 0 Then
                        ' 역사주석(개정이유, 개정문, 본문중 역사적문자열)
                        Dim his_cont As String = ""

                        his_cont = UtilString.getRevisionHistory(oneParaLine)
                        ' A fully bracketed line is appended to the nearest JO part's history,
                        ' after a CrLf when it already has text. Otherwise any history that
                        ' getRevisionHistory finds replaces the last part's m_revi_hist_desc.
                        If oneParaLine.Trim.StartsWith("[") And oneParaLine.Trim.EndsWith("]") Then
                            ' 종전의 제목인 경우 역사면 아래 종전의 인덱스 앞에 위치시킨다
                            For ndx_his As Integer = ilaw_list.Count - 1 To 0 Step -1
                                If ilaw_list(ndx_his).m_ctxt_type = ContextType.IndexCode AndAlso _
                                   ilaw_list(ndx_his).m_indx_type = LawPartType.JO Then

                                    If ilaw_list(ndx_his).m_revi_hist_desc.Trim.Length > 0 Then
                                        ilaw_list(ndx_his).m_revi_hist_desc += vbCrLf
                                    End If
                                    ilaw_list(ndx_his).m_revi_hist_desc += oneParaLine
                                    Exit For
                                End If
                            Next
                        ElseIf his_cont.Trim.Length > 0 Then
                            Dim entLaw2 As LawPart = ilaw_list(ilaw_list.Count - 1)
                            entLaw2.m_revi_hist_desc = his_cont
                        End If
                    End If


                    ' User intents need the original body, so without OriginalPart this step is
                    ' skipped. The history is stripped first so that only the remaining text is
                    ' tested for brackets.
                    If revCoreData.m_body_ctxt_data.OriginalPart IsNot Nothing Then


                        oneParaLine = UtilString.removeRevisionHistory(oneParaLine)

                        If oneParaLine.Trim.StartsWith("[") And oneParaLine.Trim.EndsWith("]") Then

                            ' A fully bracketed line is handed to
                            ' UserIntentController.setLawIntent with the root of the part before
                            ' this line and the original part list.
                            Dim cont As String = oneParaLine
                            Dim rootLaw As LawPart = Nothing
                            If entLaw IsNot Nothing Then
                                rootLaw = entLaw.getRootLaw
                            End If

                            Dim bodyLaw As bodyPartContexts = revCoreData.m_body_ctxt_data.OriginalPart
                            Dim ojuLawList As List(Of LawPart) = bodyLaw.PartLawList


                            UserIntentController.setLawIntent(cont, rootLaw, ojuLawList)

                            ' The list is written back so OriginalPart holds whatever list
                            ' setLawIntent leaves in ojuLawList.
                            bodyLaw.PartLawList = ojuLawList

                        ElseIf oneParaLine.Trim.Contains("<") And oneParaLine.Trim.Contains(">") Then

                            ' Text with both "<" and ">" is handed over with the part before this
                            ' line itself rather than its root.
                            Dim cont As String = oneParaLine

                            Dim bodyLaw As bodyPartContexts = revCoreData.m_body_ctxt_data.OriginalPart
                            Dim ojuLawList As List(Of LawPart) = bodyLaw.PartLawList

                            UserIntentController.setLawIntent(cont, entLaw, ojuLawList)
                            bodyLaw.PartLawList = ojuLawList

                        End If
                    End If
                End If
            Next

        Catch thread_exp As System.Threading.ThreadInterruptedException
            ' An interruption is passed up to the caller, unlike in toObject, which swallows it.
            Throw

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Handles one object paragraph cpara that is not a table. With an image, the paragraph text
    ''' gets an img tag at the image position and is parsed like text. Otherwise, from paragraph 3
    ''' on, one part is built from the flattened paragraph text plus any formula strings of the
    ''' paragraph, typed FormulaCode and added as a child of the last part. isEfDescIdx is neither
    ''' read nor changed here.
    ''' </summary>
    Sub updateObjectToData(ByVal docx As LEHwpEdit, _
                           ByVal ilaw_list As List(Of LawPart), _
                           ByVal cpara As Integer, _
                           ByVal imgm_list As List(Of HwpCtrlPos), _
                           ByRef isEfDescIdx As Boolean)

        Try
            Dim oneParaLine As String = ""

            oneParaLine = ""
            ' The caret is placed at the start of paragraph cpara in list 0, so the calls with -1
            ' below read that paragraph.
            docx.UtilHwp.SetPos(0, cpara, 0)

            oneParaLine = UtilString.NTrim(docx.UtilHwp.GetParaText(-1), False)

            If docx.UtilHwp.hasImageObjectInLine = True Then

                ' A paragraph that also holds a table produces nothing here.
                If docx.UtilHwp.hasTableObjectInLine(cpara, -1) Then
                    Exit Sub
                End If

                Try

                    ' The list is scanned from the end, and the first match, the highest index on
                    ' this paragraph in list 0, gets its tag, so at most one tag is added per
                    ' paragraph. The id is the index plus one, the numbering updateImageMapData
                    ' uses for BINDATA Id. For example, text "abcd" with Pos 2 at index 4 becomes
                    ' "ab<img id=5 data="..." />cd".
                    For indx As Integer = imgm_list.Count - 1 To 0 Step -1
                        Dim hwpctrl As HwpCtrlPos = imgm_list(indx)

                        If hwpctrl.Line = 0 And hwpctrl.Para = cpara Then
                            ' A Pos beyond the text length makes Substring throw; the inner Catch
                            ' logs it and the paragraph adds no part.
                            Dim tstr As String = oneParaLine.Substring(0, hwpctrl.Pos)

                            tstr += "<img id=" + CStr(indx + 1) + " data="""
                            tstr += hwpctrl.image_data + """ />"


                            tstr += oneParaLine.Substring(hwpctrl.Pos).Trim


                            oneParaLine = tstr
                            Exit For
                        End If
                    Next

                    Dim lastParaCont As String = ""
                    Dim paraNo As Integer = cpara
                    Dim entLaw As LawPart = Nothing

                    ' The new parts sort after the last part; before any part exists cpara is used
                    ' as the sort index.
                    If ilaw_list.Count > 0 Then
                        entLaw = ilaw_list(ilaw_list.Count - 1)
                        lastParaCont = entLaw.m_ctxt_cont
                        paraNo = entLaw.m_sort_indx + 1
                    End If

                    Dim cellPArr As String() = oneParaLine.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                    Me.parseTextToIndexPart(cellPArr, entLaw, ilaw_list, 0, cpara, 0, paraNo, 0)


                Catch ex As Exception
                    UtilLog.DateLog(ex)

                End Try

            Else

                ' Paragraphs 0 to 2 never produce a part on this path.
                If cpara > 2 Then

                    Dim py_law As New LawPart
                    ' Line breaks become spaces and double spaces are reduced, so the part holds
                    ' its text as one line.
                    Dim cont As String = oneParaLine.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")

                    oneParaLine = UtilString.TrimDblSpace(cont)

                    py_law.m_pos_list = 0
                    py_law.m_pos_para = cpara
                    py_law.m_pos_posi = 0
                    py_law.m_ctxt_cont = oneParaLine

                    If docx.UtilHwp.hasImageObjectInLine = True Then

                        py_law.m_ctxt_type = ContextType.ImageCode
                    Else
                        Dim objIndex As Dictionary(Of Integer, List(Of Integer))
                        Dim oneFormulaLine As List(Of String)

                        objIndex = New Dictionary(Of Integer, List(Of Integer))
                        oneFormulaLine = New List(Of String)

                        ' getEqedCtrlPos fills objIndex and oneFormulaLine; objIndex(0) is read as
                        ' a list of paragraph numbers lined up with oneFormulaLine, so a non-empty
                        ' dictionary must hold key 0.
                        docx.UtilHwp.getEqedCtrlPos(objIndex, oneFormulaLine)

                        If objIndex.Count > 0 Then


                            ' Every formula listed on paragraph cpara is appended to the part's
                            ' text, in list order.
                            For indx As Integer = 0 To objIndex(0).Count - 1

                                If cpara = objIndex(0).Item(indx) Then


                                    If oneFormulaLine.Count > indx Then
                                        py_law.m_ctxt_cont += oneFormulaLine.Item(indx)
                                    End If
                                End If
                            Next


                        End If


                        ' The part is typed FormulaCode even when no formula string matched.
                        py_law.m_ctxt_type = ContextType.FormulaCode
                    End If

                    py_law.m_is_exist_ori = True


                    ' The part becomes a child of the last part, whatever its type, and sorts
                    ' right after it; with an empty list it is added with no parent and no sort
                    ' index set.
                    If ilaw_list.Count > 0 Then

                        py_law.m_sort_indx = ilaw_list(ilaw_list.Count - 1).m_sort_indx + 1
                        py_law.m_pppp_lawi = ilaw_list(ilaw_list.Count - 1)
                        ilaw_list(ilaw_list.Count - 1).appendChild(py_law)
                    End If

                    ilaw_list.Add(py_law)
                End If
            End If

        Catch thread_exp As System.Threading.ThreadInterruptedException
            Throw
        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 문서에 포함된 테이블을 파싱해서 오브젝트에 삽입
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub parseTableToObject(ByVal attachedTableMaker As AttachedTableCreator, _
                                   ByVal tbli_list As List(Of TableInfo), _
                                   ByRef mapIndexType As Dictionary(Of String, List(Of LawPart)), _
                                   ByRef inPartLawList As List(Of LawPart), _
                                   ByRef inPreLaw As LawPart, _
                                   ByVal tableXmlFilePath As String, _
                                   ByRef nTbCnt As Integer, _
                                   ByVal cList As Integer, _
                                   ByVal cpara As Integer, _
                                   ByVal cpos As Integer, _
                                   ByRef nSort As Integer)

        ' Only tables in list 0 from paragraph 3 on are handled; others add no parts and leave
        ' nTbCnt unchanged. In the DEFAULT view a LawTb, LawTbCell and NoSymbolCode part holding
        ' tBlInfo.IdxCont are built; other views analyse the whole table and let DivideTablePart
        ' add its parts.
        Dim partIndx As Integer = 0
        Dim tBlInfo As TableInfo
        Dim lawCellLaw As LawTbCell
        Dim oneLaw As LawPart
        Dim lawTb As LawTb


        If cList = 0 And cpara > 2 Then
            tBlInfo = tbli_list.Item(nTbCnt)

            ' partIndx is the index the first part added for this table will have.
            partIndx = inPartLawList.Count

            If viewType = LawViewType.DEFAULT Then

                lawTb = New LawTb
                lawCellLaw = New LawTbCell
                oneLaw = New LawPart

                lawTb.m_pos_list = cList
                lawTb.m_pos_para = cpara
                lawTb.m_pos_posi = cpos

                lawTb.m_ctxt_type = ContextType.TableCode
                lawTb.m_is_exist_ori = True

                ' The table hangs under the nearest earlier part that is an IndexCode or has type
                ' RE_TABLE_CODE; with none it is added without a parent.
                For pindx As Integer = inPartLawList.Count - 1 To 0 Step -1

                    If inPartLawList.Item(pindx).m_ctxt_type = ContextType.IndexCode Or _
                        inPartLawList.Item(pindx).m_indx_type = LawPartType.RE_TABLE_CODE Then

                        lawTb.m_pppp_lawi = inPartLawList.Item(pindx)
                        inPartLawList.Item(pindx).appendChild(lawTb)

                        Exit For
                    End If
                Next

                ' The three parts are added to the flat list parent first: table, cell, text.
                inPartLawList.Add(lawTb)

                lawCellLaw.m_pos_list = cList
                lawCellLaw.m_pos_para = cpara
                lawCellLaw.m_pos_posi = cpos
                lawCellLaw.m_ctxt_type = ContextType.CellCode
                lawCellLaw.m_is_exist_ori = True
                lawCellLaw.m_pppp_lawi = lawTb

                lawTb.appendChild(lawCellLaw)

                inPartLawList.Add(lawCellLaw)

                oneLaw.m_pos_list = cList
                oneLaw.m_pos_para = cpara
                oneLaw.m_pos_posi = cpos
                oneLaw.m_ctxt_type = ContextType.NoSymbolCode
                oneLaw.m_is_exist_ori = True
                oneLaw.m_pppp_lawi = lawCellLaw

                lawCellLaw.appendChild(oneLaw)

                oneLaw.m_ctxt_cont = tBlInfo.IdxCont

                inPartLawList.Add(oneLaw)

            Else
                ' Border fill and char shape lists are read from the exported hml file before
                ' MakeTableRegion builds the regions from tBlInfo.
                tBlInfo.BorderFillList = attachedTableMaker.CreateBorderFillList(tableXmlFilePath)
                tBlInfo.CharShapeList = attachedTableMaker.CreateCharShapeList(tableXmlFilePath)

                tBlInfo = attachedTableMaker.MakeTableRegion(tBlInfo)

                For i As Integer = 0 To tBlInfo.Items.Count - 1
                    Dim currentDocPart As AttachDocumentPart = tBlInfo.Items(i)
                    ' Each region records the table number nTbCnt and its row index i.
                    currentDocPart.m_tbl_id = CStr(nTbCnt)
                    currentDocPart.row = i

                    ' Expression trees are built for every LTable region, and for each LTable
                    ' region of a table held in the first text of a cell paragraph inside a
                    ' Complex region, each with the column count of the table that owns it.
                    If currentDocPart.ContType = AttachPartType.Complex Then
                        For Each parts As Object In currentDocPart.Parts
                            Dim rowCells As RowInfo = TryCast(parts, RowInfo)
                            For Each rowCell As CellInfo In rowCells.Cells
                                For Each rcp As ParaInfo In rowCell.ParaList.Paras
                                    'table in cell
                                    If rcp.Texts.Count > 0 AndAlso rcp.Texts.Item(0).Table IsNot Nothing Then
                                        Dim inner_table As TableInfo = rcp.Texts(0).Table
                                        For Each cdp As AttachDocumentPart In inner_table.Items
                                            If cdp.ContType = AttachPartType.LTable Then
                                                Dim tempLTree As LogicalTableTree = attachedTableMaker.MakeExpressionTree(cdp, CInt(inner_table.ColCount), inner_table.BorderFillList, inner_table.CharShapeList)
                                                tempLTree.ColCount = CInt(inner_table.ColCount)
                                                attachedTableMaker.AnalsysHeaderCell(tempLTree)
                                                cdp.PartsTree = tempLTree
                                            End If
                                        Next
                                    End If
                                Next

                            Next
                        Next
                    ElseIf currentDocPart.ContType = AttachPartType.LTable Then
                        Dim tempLTree As LogicalTableTree = attachedTableMaker.MakeExpressionTree(currentDocPart, CInt(tBlInfo.ColCount), tBlInfo.BorderFillList, tBlInfo.CharShapeList)
                        tempLTree.ColCount = CInt(tBlInfo.ColCount)
                        attachedTableMaker.AnalsysHeaderCell(tempLTree)
                        currentDocPart.PartsTree = tempLTree
                    End If
                Next

                ' inPreLaw is saved and restored around DivideTablePart, so after the table the
                ' caller's previous part is still the part before it.
                Dim tempLaw As New LawPart()
                tempLaw = inPreLaw
                Dim tbldtl As New AttachedTableDtl()
                ' nSort is passed on ByRef, so the sort numbers given to table parts carry on for
                ' the caller.
                attachedTableMaker.DivideTablePart(tBlInfo.Items, nSort, inPreLaw, tbldtl, inPartLawList, mapIndexType, LawRevPartType.RE_TABLE_CODE, True, True, False)
                inPreLaw = tempLaw

                ' The first part DivideTablePart added gets the table's position and is typed
                ' TableCode; this expects it to add at least one part.
                inPartLawList.Item(partIndx).m_pos_list = cList
                inPartLawList.Item(partIndx).m_pos_para = cpara
                inPartLawList.Item(partIndx).m_pos_posi = cpos
                inPartLawList.Item(partIndx).m_ctxt_type = ContextType.TableCode
                inPartLawList.Item(partIndx).m_is_exist_ori = True

            End If


            ' nTbCnt advances only for tables that were handled.
            nTbCnt = nTbCnt + 1
        End If

    End Sub

    ''' <summary>
    ''' Parses the body shown in bodyHwpCtrl directly by moving its caret from paragraph to
    ''' paragraph until the last paragraph or a heading starting with "부칙" or "附則". The export for
    ''' tables is made from a copy, so the caller's control is not saved by it. Images and formulas
    ''' in blank paragraphs become their own parts. The result is stored for the work type, checked
    ''' by ErrorDetector, and misnumbered parts are turned into plain text before the list is
    ''' returned.
    ''' </summary>
    Public Function parseHwpToObject(ByRef bodyHwpCtrl As LEHwpEdit, Optional ByVal setOnlyStructure As Boolean = False) As List(Of LawPart)
        Dim cnt_hwppt As Integer = 0

        Dim atcHwp As New AttachedTableCreator(Me.revCoreData)

        ' Caret position as list, paragraph and position, refreshed by GetPos before each
        ' paragraph is handled.
        Dim sEndLine As Long, sEndList As Long, sEndPos As Long
        Dim inTextStr As String = ""

        ' nItemLevl is the running sort index: parseTextToIndexPart raises it ByRef for each part,
        ' and image and formula parts raise it too. nPreCts is passed as the level and stays 0.
        Dim nItemLevl As Integer = 0
        Dim nPreCts As Integer = 0
        Dim tbl_idx As Integer = 0
        ' nPicIndx counts images used so far and nPrePos formulas used so far; both point into the
        ' position lists, which are taken to be in document order.
        Dim nPicIndx As Integer = 0
        Dim nPrePos As Integer = 0

        Dim imgpostion_list As New List(Of HwpCtrlPos)
        Dim eqedposition_list As New List(Of HwpCtrlPos)
        Dim strList As New List(Of String)

        ' Image and formula positions are read from the caller's control after its controls are
        ' set to treat-as-char.
        bodyHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

        bodyHwpCtrl.UtilHwp.getImgCtrlPos(imgpostion_list, False)


        ' With True, getEqedCtrlPos fills a position list and a string list in which item k of
        ' each belongs to the same formula.
        bodyHwpCtrl.UtilHwp.getEqedCtrlPos(eqedposition_list, strList, True)


        Dim nEndLine As Long = bodyHwpCtrl.UtilHwp.getLastPara()

        bodyHwpCtrl.UtilHwp.GetPos(sEndList, sEndLine, sEndPos)

        Dim inPartLawList As New List(Of LawPart)
        Dim inPreLaw As LawPart = Nothing
        Dim nIndxCont As Integer = 0
        Dim mapIndexType As New Dictionary(Of String, List(Of LawPart))
        Dim tempHmlPath As String = ""

        Dim tbli_list As New List(Of TableInfo)

        Dim bodyHwpEdit As New LEHwpEdit
        Dim bObject As Boolean = False

        Try
            ' The copy gets the caller's data so the HWPML2X export does not touch bodyHwpCtrl.
            bodyHwpEdit.UtilHwp.SetData(bodyHwpCtrl.UtilHwp.GetData(False), False)
            Dim hmlFolder As String = Application.StartupPath + "\hml"
            If System.IO.Directory.Exists(hmlFolder) = False Then
                System.IO.Directory.CreateDirectory(hmlFolder)
            End If
            tempHmlPath = hmlFolder + "\body.hml"

            bodyHwpEdit.UtilHwp.SaveAs(tempHmlPath, "HWPML2X", "")

            tbli_list = atcHwp.CreateAttachTableInfo(tempHmlPath)
            atcHwp.SetTablesPosition(tbli_list, bodyHwpEdit)

            Dim xmldoc As New XmlDocument()
            xmldoc.XmlResolver = Nothing
            Try
                xmldoc.Load(tempHmlPath)
            Catch ex As XmlException


                UtilContents.loadXml(xmldoc, tempHmlPath)
                UtilFile.WriteFile(tempHmlPath, xmldoc.InnerXml)
            End Try


            ' Image data is filled even when no images were found; with an empty list the reader
            ' stops after the fourth BINDATA element.
            Me.updateImageMapData(imgpostion_list, tempHmlPath)
        Catch thread_exp As System.Threading.ThreadInterruptedException

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' The copy is disposed even if the export fails; an interrupted export is swallowed
            ' and the walk still runs with whatever table list was read.
            bodyHwpEdit.Dispose()
        End Try


        ' The progress bar gets one step per paragraph, from 0 to the last paragraph number, only
        ' when bFirstShow is -1.
        If LoadingHelper.bFirstShow = -1 Then

            LoadingHelper.ProgressBarInitSecond(0, CInt(nEndLine), 1)

            LoadingHelper.LoadingMessage("", UtilLawTypeNameCode.GetLawTypeData(m_subw_type, LawTypeDataUtil.TypeStringType.NAME, False) + " 조항호목을 인식하고 있습니다.")
        End If

        ' The caret is moved and set to the beginning of its paragraph before the walk, and GetPos
        ' then gives the first paragraph handled.
        bodyHwpCtrl.UtilHwp.MovePos(2)
        bodyHwpCtrl.UtilHwp.MoveParaBegin()

        bodyHwpCtrl.UtilHwp.GetPos(sEndList, sEndLine, sEndPos)

        Try
            ' The test uses the paragraph read in the previous pass, so when MoveNextPara reaches
            ' the last paragraph it is still handled once before the loop ends.
            While sEndLine < nEndLine

                bodyHwpCtrl.UtilHwp.GetPos(sEndList, sEndLine, sEndPos)

                ' 프로그래스바의 표시부분으로, 한번로딩시 한번만 자동으로 실행된다
                If LoadingHelper.bFirstShow = -1 Then
                    LoadingHelper.ProgressBarPerformStep("")

                End If


                Dim ctntOneLine As String = ""
                ctntOneLine = bodyHwpCtrl.UtilHwp.GetParaText(-1)

                ' Blanks are removed before the test, so a spaced heading such as "부 칙" also ends
                ' parsing; nothing after it is parsed.
                If ctntOneLine.Trim().Replace(" ", "").StartsWith("부칙") _
                    Or ctntOneLine.Trim().Replace(" ", "").StartsWith("附則") Then
                    Exit While
                End If


                If ctntOneLine.Trim.Length > 0 Then
                    ' A non-empty paragraph with an image gets an img tag at the image position
                    ' before it is parsed; the id is the running count nPicIndx plus one. Failures
                    ' in this step are logged and the plain text is parsed instead.
                    If bodyHwpCtrl.UtilHwp.hasObjectInLine(-1) = True Then   ' hasTable , HasImage

                        Try
                            Dim entireParaStr As String = bodyHwpCtrl.UtilHwp.GetParaText(-1)

                            ''if image atach exist
                            For Each objInfo As HwpCtrlPos In imgpostion_list
                                ' The scan stops at the first image past this paragraph, which
                                ' relies on the list being in document order.
                                If objInfo.Line > sEndList Or (objInfo.Line = sEndList And objInfo.Para > sEndLine) Then
                                    Exit For
                                End If

                                If objInfo.Line = sEndList And objInfo.Para = sEndLine Then
                                    If imgpostion_list.Count > nPicIndx Then
                                        ctntOneLine = entireParaStr.Substring(0, objInfo.Pos)
                                        ctntOneLine += "<img id=" + CStr(nPicIndx + 1) + " data="""
                                        ctntOneLine += objInfo.image_data + """ />"

                                        ctntOneLine += entireParaStr.Substring(objInfo.Pos).Trim
                                        nPicIndx = nPicIndx + 1
                                    End If
                                End If

                            Next


                        Catch ex As Exception
                            UtilLog.DateLog(ex)

                        End Try

                    End If

                    Dim cellPArr As String() = {ctntOneLine}
                    Dim nparalevl As Integer


                    ' Same skip rule as in updateTextToData: from a "[시행일" line, once more than
                    ' two parts exist, to the next line rated PY to JO.
                    If bObject = True Then

                        nparalevl = IndexParser.ITEM_LIST_TYPE(ctntOneLine.Trim)
                        If nparalevl >= LawPartType.PY AndAlso nparalevl <= LawPartType.JO Then

                            bObject = False
                        End If
                    End If


                    If inPartLawList.Count > 2 Then
                        If ctntOneLine.Trim.StartsWith("[시행일") Then
                            bObject = True
                        End If
                    End If
                    If bObject = False Then
                        ' inPreLaw and nItemLevl are updated ByRef, so the next paragraph parses
                        ' against the part just added.
                        cnt_hwppt = Me.parseTextToIndexPart(cellPArr, inPreLaw, inPartLawList, CInt(sEndList), CInt(sEndLine), CInt(sEndPos), nItemLevl, nPreCts)

                    End If

                Else
                    ' Tables are looked for only in paragraphs with no text, and only while unused
                    ' TableInfo entries remain.
                    If bodyHwpCtrl.UtilHwp.hasTableObjectInLine(CInt(sEndLine), -1) And tbli_list.Count > tbl_idx Then

                        ' A table in paragraphs 0 to 2 adds no parts, but tbl_idx still advances
                        ' past its TableInfo.
                        If sEndLine > 2 Then


                            ' Both views build the same structures as parseTableToObject, here
                            ' with the caret position as the table's position, nItemLevl as the
                            ' sort counter and nIndxCont as the region table id.
                            Dim tBlInfo As TableInfo = tbli_list.Item(tbl_idx)
                            Dim partIndx As Integer = inPartLawList.Count()
                            If viewType = LawViewType.DEFAULT Then

                                Dim lawTb As New LawTb
                                Dim lawCellLaw As New LawTbCell
                                Dim oneLaw As New LawPart

                                lawTb.m_pos_list = CInt(sEndList)
                                lawTb.m_pos_para = CInt(sEndLine)
                                lawTb.m_pos_posi = CInt(sEndPos)
                                lawTb.m_ctxt_type = ContextType.TableCode
                                lawTb.m_is_exist_ori = True

                                For pindx As Integer = inPartLawList.Count - 1 To 0 Step -1

                                    If inPartLawList.Item(pindx).m_ctxt_type = ContextType.IndexCode Or _
                                        inPartLawList.Item(pindx).m_indx_type = LawPartType.RE_TABLE_CODE Then

                                        lawTb.m_pppp_lawi = inPartLawList.Item(pindx)
                                        inPartLawList.Item(pindx).appendChild(lawTb)

                                        Exit For
                                    End If
                                Next

                                inPartLawList.Add(lawTb)

                                lawCellLaw.m_pos_list = CInt(sEndList)
                                lawCellLaw.m_pos_para = CInt(sEndLine)
                                lawCellLaw.m_pos_posi = CInt(sEndPos)
                                lawCellLaw.m_ctxt_type = ContextType.CellCode
                                lawCellLaw.m_is_exist_ori = True
                                lawCellLaw.m_pppp_lawi = lawTb

                                lawTb.appendChild(lawCellLaw)

                                inPartLawList.Add(lawCellLaw)

                                oneLaw.m_pos_list = CInt(sEndList)
                                oneLaw.m_pos_para = CInt(sEndLine)
                                oneLaw.m_pos_posi = CInt(sEndPos)
                                oneLaw.m_ctxt_type = ContextType.NoSymbolCode
                                oneLaw.m_is_exist_ori = True
                                oneLaw.m_pppp_lawi = lawCellLaw

                                lawCellLaw.appendChild(oneLaw)

                                oneLaw.m_ctxt_cont = tBlInfo.IdxCont

                                inPartLawList.Add(oneLaw)

                            Else
                                tBlInfo.BorderFillList = atcHwp.CreateBorderFillList(tempHmlPath)
                                tBlInfo.CharShapeList = atcHwp.CreateCharShapeList(tempHmlPath)
                                tBlInfo = atcHwp.MakeTableRegion(tBlInfo)
                                For i As Integer = 0 To tBlInfo.Items.Count - 1
                                    Dim currentDocPart As AttachDocumentPart = tBlInfo.Items(i)
                                    currentDocPart.m_tbl_id = CStr(nIndxCont)
                                    currentDocPart.row = i

                                    If currentDocPart.ContType = AttachPartType.Complex Then
                                        For Each parts As Object In currentDocPart.Parts
                                            Dim rowCells As RowInfo = TryCast(parts, RowInfo)
                                            For Each rowCell As CellInfo In rowCells.Cells
                                                For Each rcp As ParaInfo In rowCell.ParaList.Paras
                                                    'table in cell
                                                    If rcp.Texts.Count > 0 AndAlso rcp.Texts.Item(0).Table IsNot Nothing Then
                                                        Dim inner_table As TableInfo = rcp.Texts(0).Table
                                                        For Each cdp As AttachDocumentPart In inner_table.Items
                                                            If cdp.ContType = AttachPartType.LTable Then
                                                                Dim tempLTree As LogicalTableTree = atcHwp.MakeExpressionTree(cdp, CInt(inner_table.ColCount), inner_table.BorderFillList, inner_table.CharShapeList)
                                                                tempLTree.ColCount = CInt(inner_table.ColCount)
                                                                atcHwp.AnalsysHeaderCell(tempLTree)
                                                                cdp.PartsTree = tempLTree
                                                            End If
                                                        Next
                                                    End If
                                                Next

                                            Next
                                        Next
                                    ElseIf currentDocPart.ContType = AttachPartType.LTable Then
                                        Dim tempLTree As LogicalTableTree = atcHwp.MakeExpressionTree(currentDocPart, CInt(tBlInfo.ColCount), tBlInfo.BorderFillList, tBlInfo.CharShapeList)
                                        tempLTree.ColCount = CInt(tBlInfo.ColCount)
                                        atcHwp.AnalsysHeaderCell(tempLTree)
                                        currentDocPart.PartsTree = tempLTree
                                    End If
                                Next
                                Dim tempLaw As New LawPart()
                                tempLaw = inPreLaw
                                Dim tbldtl As New AttachedTableDtl()
                                atcHwp.DivideTablePart(tBlInfo.Items, nItemLevl, inPreLaw, tbldtl, inPartLawList, mapIndexType, LawRevPartType.RE_TABLE_CODE, True, True, False)
                                inPreLaw = tempLaw

                                inPartLawList.Item(partIndx).m_pos_list = CInt(sEndList)
                                inPartLawList.Item(partIndx).m_pos_para = CInt(sEndLine)
                                inPartLawList.Item(partIndx).m_pos_posi = CInt(sEndPos)

                                inPartLawList.Item(partIndx).m_ctxt_type = ContextType.TableCode
                                inPartLawList.Item(partIndx).m_is_exist_ori = True

                            End If

                        End If

                        tbl_idx = tbl_idx + 1

                    End If

                    ' When setOnlyStructure is False and LawUtil.HasControl reports an image here,
                    ' each image on this paragraph becomes a part through setPartImg with the part
                    ' before it and the current sort index. nItemLevl rises once per image and
                    ' once more after the loop, leaving a gap of one sort number.
                    If setOnlyStructure = False And LawUtil.HasControl(imgpostion_list, CInt(sEndList), _
                                                                      CInt(sEndLine), nPicIndx) Then

                        For Each objInfo As HwpCtrlPos In imgpostion_list
                            If objInfo.Line > sEndList Or (objInfo.Line = sEndList And objInfo.Para > sEndLine) Then
                                Exit For
                            End If


                            If objInfo.Line = sEndList And objInfo.Para = sEndLine Then

                                Dim newPic As New LawPart

                                newPic.m_pos_list = objInfo.List
                                newPic.m_pos_para = objInfo.Para
                                newPic.m_pos_posi = objInfo.Pos
                                newPic.m_law_util.setPartImg(inPreLaw, nItemLevl, CInt(objInfo.image_size), objInfo.image_data)

                                inPartLawList.Add(newPic)

                                nItemLevl = nItemLevl + 1
                                nPicIndx = nPicIndx + 1
                            End If
                        Next
                        nItemLevl = nItemLevl + 1
                    End If

                    ' At most one formula is taken per paragraph, the one at nPrePos in
                    ' eqedposition_list, with its text from strList at the same index.
                    If setOnlyStructure = False And LawUtil.HasControl(eqedposition_list, CInt(sEndList), _
                                                                      CInt(sEndLine), nPrePos) Then
                        Dim newFormula As New LawPart
                        newFormula.m_ctxt_type = ContextType.FormulaCode
                        newFormula.m_pos_list = eqedposition_list.Item(nPrePos).List
                        newFormula.m_pos_para = eqedposition_list.Item(nPrePos).Para
                        newFormula.m_pos_posi = eqedposition_list.Item(nPrePos).Pos
                        newFormula.m_law_util.setPartEqed(inPreLaw, nItemLevl, strList.Item(nPrePos))
                        newFormula.m_is_exist_ori = True
                        inPartLawList.Add(newFormula)
                        nPrePos = nPrePos + 1
                        nItemLevl = nItemLevl + 1
                    End If

                End If

                ' For the modified body, bracket and angle-bracket text goes to
                ' UserIntentController as in updateTextToData, but here for every paragraph, blank
                ' ones included, and inPreLaw is the part most recently parsed, which may come
                ' from this paragraph.
                If MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun And _
                    Not revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then


                    ctntOneLine = UtilString.removeRevisionHistory(ctntOneLine)


                    If ctntOneLine.Trim.StartsWith("[") And ctntOneLine.Trim.EndsWith("]") Then

                        Dim cont As String = ctntOneLine
                        Dim rootLaw As LawPart = Nothing
                        If inPreLaw IsNot Nothing Then
                            rootLaw = inPreLaw.getRootLaw
                        End If

                        Dim bodyLaw As bodyPartContexts = revCoreData.m_body_ctxt_data.OriginalPart
                        Dim ojuLawList As List(Of LawPart) = bodyLaw.PartLawList


                        UserIntentController.setLawIntent(cont, rootLaw, ojuLawList)

                        bodyLaw.PartLawList = ojuLawList

                    ElseIf ctntOneLine.Trim.Contains("<") And ctntOneLine.Trim.Contains(">") Then

                        Dim cont As String = ctntOneLine

                        Dim bodyLaw As bodyPartContexts = revCoreData.m_body_ctxt_data.OriginalPart
                        Dim ojuLawList As List(Of LawPart) = bodyLaw.PartLawList

                        UserIntentController.setLawIntent(cont, inPreLaw, ojuLawList)
                        bodyLaw.PartLawList = ojuLawList

                    End If
                End If
                ' Moves to the next paragraph for the next pass.
                bodyHwpCtrl.UtilHwp.MoveNextPara()

            End While

            ' 전처리 결과를 가진다.
            bodyHwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
            ' Children are linked here, but unlike toObjectByText no sibling links are set.
            Me.setChildNode(inPartLawList)

            ' The new list is stored in revCoreData before getErrorList is called with it.
            Dim lastLawCont As bodyPartContexts = New bodyPartContexts()
            lastLawCont.PartLawList = inPartLawList

            If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                revCoreData.m_body_ctxt_data.OriginalPart = lastLawCont
            ElseIf MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun Then
                revCoreData.m_body_ctxt_data.ModifiedPart = lastLawCont
            End If

            Dim errDetect As New ErrorDetector()

            errDetect.getErrorList(Me.revCoreData, Me.m_subw_type)

            Dim previouslaw, nextlaw As LawPart
            Dim mergeParent As LawPart

            ' Each ERROR_TYPE_1 part with data is checked against the same-level parts that
            ' getNextSameIndex finds, nextlaw with False and previouslaw with True. It is turned
            ' into plain text only when its main number lies outside the range from nextlaw's to
            ' previouslaw's, differs from nextlaw's by more than 3, and the two neighbours are
            ' consecutive.
            For Each errData As ErrorCollectData In errDetect.errorDataList

                If errData.errorType = IndexErrorType.ERROR_TYPE_1 AndAlso errData.LawData IsNot Nothing Then
                    nextlaw = Nothing
                    previouslaw = Nothing
                    If inPartLawList IsNot Nothing AndAlso inPartLawList.Count > 0 Then
                        nextlaw = IndexParser.getNextSameIndex(inPartLawList, errData.LawData, False)
                        previouslaw = IndexParser.getNextSameIndex(inPartLawList, errData.LawData, True)


                    End If
                    If nextlaw IsNot Nothing AndAlso previouslaw IsNot Nothing Then
                        If errData.LawData.m_item_mno < nextlaw.m_item_mno OrElse errData.LawData.m_item_mno > previouslaw.m_item_mno Then

                            ' Worked example: with nextlaw 5, previouslaw 6 and a part numbered
                            ' 12, 12 is above 6, differs from 5 by 7, and 5 + 1 = 6, so the part
                            ' is demoted. A part numbered 7 differs by only 2 and is kept.
                            If Math.Abs(errData.LawData.m_item_mno - nextlaw.m_item_mno) > 3 Then

                                ' Neighbours count as consecutive when they share the main number
                                ' and their sub-numbers differ by 1 or 2, or when previouslaw's
                                ' main number is nextlaw's plus one; otherwise the part is left
                                ' alone.
                                If nextlaw.m_item_mno = previouslaw.m_item_mno AndAlso (nextlaw.m_item_sno + 1 = previouslaw.m_item_sno _
                                                                                        Or nextlaw.m_item_sno + 2 = previouslaw.m_item_sno) Then
                                ElseIf nextlaw.m_item_mno + 1 <> previouslaw.m_item_mno Then
                                    Continue For
                                End If

                                ' The part is taken out of its parent's child list and put under
                                ' the last child that getLastChildPart finds below nextlaw, or
                                ' under that child's parent when the child is not an index or
                                ' unformal index part.
                                mergeParent = DiffUtils.getLastChildPart(nextlaw, 0)

                                If errData.LawData.m_pppp_lawi IsNot Nothing AndAlso _
                                        errData.LawData.m_pppp_lawi.m_child_list IsNot Nothing Then
                                    errData.LawData.m_pppp_lawi.m_child_list.Remove(errData.LawData)
                                End If

                                If mergeParent.m_ctxt_type = ContextType.IndexCode Or _
                                        mergeParent.m_ctxt_type = ContextType.UnformalIndexCode Then
                                    errData.LawData.m_pppp_lawi = mergeParent
                                    mergeParent.appendChild(errData.LawData)
                                ElseIf mergeParent.m_pppp_lawi IsNot Nothing Then

                                    errData.LawData.m_pppp_lawi = mergeParent.m_pppp_lawi

                                    mergeParent.m_pppp_lawi.appendChild(errData.LawData)
                                End If
                                errData.LawData.m_ctxt_cont = Trim(errData.LawData.m_ctxt_cont)
                                errData.LawData.m_indx_else = ""
                                ' A first child of type HA numbered 1 is merged into the part's
                                ' text after a space and removed from both the flat list and the
                                ' child list.
                                If errData.LawData.m_child_list IsNot Nothing AndAlso errData.LawData.m_child_list.Count > 0 AndAlso _
                                    errData.LawData.m_child_list.Item(0).m_indx_type = LawPartType.HA AndAlso errData.LawData.m_child_list.Item(0).m_item_mno = 1 Then
                                    errData.LawData.m_ctxt_cont += " " + Trim(errData.LawData.m_child_list.Item(0).m_ctxt_cont)
                                    errData.LawData.m_indx_else = ""
                                    inPartLawList.Remove(errData.LawData.m_child_list.Item(0))
                                    errData.LawData.m_child_list.Remove(errData.LawData.m_child_list.Item(0))
                                End If
                                ' The part keeps its place in the flat list but loses its index
                                ' type and numbers.
                                errData.LawData.m_ctxt_type = ContextType.NoSymbolCode
                                errData.LawData.m_indx_type = LawPartType.NULL
                                errData.LawData.m_item_mno = 0
                                errData.LawData.m_item_sno = 0
                                errData.LawData.m_indx_else = ""

                            End If
                        End If
                    End If
                End If
            Next

        Catch thread_exp As System.Threading.ThreadInterruptedException

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try
        ' The list is returned even when the walk was interrupted, holding the parts parsed up to
        ' that point.
        Return inPartLawList
    End Function

#End Region

#Region "DATA -> VIEW [UI : bottom source code pane] conversion method"

    ''' <summary>
    ''' MetaModel 문맥리스트로부터 개정문뷰 텍스트를 구성한다
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function updateColoring(Optional ByVal sHwpData As String = "",
                                             Optional ByVal bStyling As Boolean = False,
                                             Optional ByVal initStyle As Boolean = True) As String

        ' Builds a fresh LEHwpEdit, optionally loads sHwpData and resets its styles, then colours
        ' every revision group through ReverseConverter, and for the modified body inserts
        ' deletion marks for omitted parts. Title changes are coloured red in the original and
        ' blue in the modified body. The returned string is the control's data; an interrupted run
        ' returns an empty string.
        Dim bodyHwpCtrl As New LEHwpEdit
        Dim lawData As bodyPartContexts
        Dim nposition As Integer = 0
        lawData = New bodyPartContexts


        ' The converter works on the same control, so its colouring lands in the data returned at
        ' the end.
        Dim revConverter As New ReverseConverter(bodyHwpCtrl, m_subw_type)

        Try

            Dim pre_pos As Integer

            If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                lawData = Me.revCoreData.m_body_ctxt_data.OriginalPart
            Else
                lawData = Me.revCoreData.m_body_ctxt_data.ModifiedPart
            End If

            ' With empty sHwpData nothing is loaded and the colouring runs on the new, empty
            ' control.
            If sHwpData <> "" Then
                bodyHwpCtrl.UtilHwp.SetData(sHwpData, False)

                ' initStyle clears hyperlinks and sets the whole text to black, white shading and
                ' no underline, so only colours from this run remain.
                If initStyle Then
                    bodyHwpCtrl.UtilHwp.removeAllHyperlink()

                    bodyHwpCtrl.UtilHwp.SelectAll()
                    bodyHwpCtrl.UtilHwp.setFontColor(ConsoleColor.Black, "", False)
                    bodyHwpCtrl.UtilHwp.setShadeColor(RGB(255, 255, 255), "")
                    bodyHwpCtrl.UtilHwp.setUnderLine(False, "", False)
                End If
            End If

            If LoadingHelper.bFirstShow = -1 Then

                LoadingHelper.LoadingMessage("", UtilLawTypeNameCode.GetLawTypeData(m_subw_type,
                                                                                    LawTypeDataUtil.TypeStringType.NAME, False) + " 문서를 작성하고 있습니다.")
            End If


            If Not revCoreData.m_body_ctxt_data.m_rev_grp_list Is Nothing Then

                Dim rev_grp_list As List(Of RevCommandGroup) = revCoreData.m_body_ctxt_data.m_rev_grp_list
                Dim pre_line As Integer = 0
                Dim now_line As Integer

                For rev_grp_indx As Integer = 0 To rev_grp_list.Count - 1

                    Dim rev_grp As RevCommandGroup = rev_grp_list.Item(rev_grp_indx)

                    ' Progress runs from 10 toward 80 over the groups. With 4 groups the values
                    ' are 10, 28, 45 and 62, since CInt rounds 27.5 up and 62.5 down to the even
                    ' number. A step is taken only when the value rises.
                    now_line = CInt(10 + (rev_grp_indx / rev_grp_list.Count) * 70)

                    If LoadingHelper.bFirstShow And pre_line < now_line Then

                        LoadingHelper.ProgressBarPerformStep(now_line, "")
                    End If

                    pre_line = now_line

                    ' A group whose indicator starts with "제명" colours the title. The title part
                    ' is OriginalPart.LawTitle when it has diff properties, otherwise the first
                    ' original part; only its first diff property is looked at.
                    If rev_grp.m_rev_indi_sbr.ToString().StartsWith("제명") Then
                        Dim titlePart As LawPart = Nothing

                        If revCoreData.m_body_ctxt_data.OriginalPart.LawTitle.m_diff_prop_list IsNot Nothing AndAlso _
                            revCoreData.m_body_ctxt_data.OriginalPart.LawTitle.m_diff_prop_list.Count > 0 Then
                            titlePart = revCoreData.m_body_ctxt_data.OriginalPart.LawTitle
                        ElseIf revCoreData.m_body_ctxt_data.OriginalPart.PartLawList IsNot Nothing AndAlso _
                                 revCoreData.m_body_ctxt_data.OriginalPart.PartLawList.Count > 0 Then
                            titlePart = revCoreData.m_body_ctxt_data.OriginalPart.PartLawList(0)
                        End If

                        ' When that diff property is LET_CONT_C the whole title text is coloured;
                        ' the modified body uses the connected part's text, else the first
                        ' modified part's text.
                        If titlePart.m_diff_prop_list.Item(0).m_rev_type = LawRevPartType.LET_CONT_C Then
                            If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                                bodyHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), titlePart.m_ctxt_cont.Trim, False)
                            Else
                                If titlePart.m_conn_lawi IsNot Nothing AndAlso titlePart.m_conn_lawi.m_ctxt_cont IsNot Nothing Then
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), titlePart.m_conn_lawi.m_ctxt_cont.Trim, False)
                                ElseIf revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList IsNot Nothing AndAlso _
                                    revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count > 0 AndAlso _
                                    revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList(0).m_ctxt_cont IsNot Nothing Then
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList(0).m_ctxt_cont.Trim, False)
                                End If

                            End If

                        Else
                            ' Otherwise each word change is coloured: the current words in the
                            ' original, the revised words in the modified body.
                            For Each Str As WordChanges In titlePart.m_diff_prop_list.Item(0).wordChangeList

                                If MyBase.m_subw_type = LawWorkDetType.OriginalJoMun Then
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), Str.m_curr_data.Trim, False)
                                Else
                                    bodyHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), Str.m_revv_data.Trim, False)
                                End If
                            Next

                        End If


                    ElseIf rev_grp.m_revl_indi_list IsNot Nothing Then

                        Dim rev_part As RevCommandPart

                        ' Each command part is coloured by its revision type, and for LET_CONT_C
                        ' also by its area; types and areas not listed here are left uncoloured.
                        For ocmd_idx As Integer = 0 To rev_grp.m_revl_indi_list.Count - 1

                            rev_part = rev_grp.m_revl_indi_list.Item(ocmd_idx)

                            If rev_part.m_rev_type = LawRevPartType.LET_CONT_INSERT Then
                                revConverter.PartRevBomunColor(rev_part)

                            ElseIf rev_part.m_rev_type = LawRevPartType.NEW_REVT Then
                                revConverter.NewContentBomunColor(rev_part)

                            ElseIf rev_part.m_rev_type = LawRevPartType.LET_CONT_C Then

                                If rev_part.m_rev_area = LawRevPartArea.ALL Then

                                    revConverter.AllRevBomunColor(rev_part)

                                ElseIf rev_part.m_rev_area = LawRevPartArea.BODY_JO Or rev_part.m_rev_area = LawRevPartArea.BODY_HANG Then
                                    revConverter.AllRevBomunColor(rev_part)

                                ElseIf rev_part.m_rev_area = LawRevPartArea.NAME Or rev_part.m_rev_area = LawRevPartArea.JO_TITLE_REV _
                                        Or rev_part.m_rev_area = LawRevPartArea.JO_TITLE_NOR Then
                                    revConverter.TitleRevBomunColor(rev_part)

                                ElseIf rev_part.m_rev_area = LawRevPartArea.PRE_LAW Or rev_part.m_rev_area = LawRevPartArea.PRE_JO Then
                                    revConverter.PreRevBomunColor(rev_part)

                                ElseIf rev_part.m_rev_area = LawRevPartArea.ETC_JO Or rev_part.m_rev_area = LawRevPartArea.AFT_JO _
                                        Or rev_part.m_rev_area = LawRevPartArea.SUP_JO Or rev_part.m_rev_area = LawRevPartArea.AFT_LAW Then
                                    revConverter.AftRevBomunColor(rev_part)

                                End If

                            ElseIf rev_part.m_rev_type = LawRevPartType.DEL_REVT Then

                                ' In the modified body, deletions in the ETC_JO, SUP_JO, AFT_JO
                                ' and AFT_LAW areas are not coloured here.
                                If MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun AndAlso _
                                        (rev_part.m_rev_area = LawRevPartArea.ETC_JO Or rev_part.m_rev_area = LawRevPartArea.SUP_JO Or _
                                         rev_part.m_rev_area = LawRevPartArea.AFT_JO Or rev_part.m_rev_area = LawRevPartArea.AFT_LAW) Then

                                    Continue For
                                End If
                                revConverter.DelBomunColor(rev_part, nposition, Me.revCoreData)


                            ElseIf rev_part.m_rev_type = LawRevPartType.MUN_TE_CHA Then

                                revConverter.EtcRevBomunColor(rev_part, nposition)

                            ElseIf rev_part.m_rev_type = LawRevPartType.MOVE_IN_DESC Then

                                revConverter.MoveBomunColor(rev_part, nposition)

                            End If
                        Next
                    End If

                Next

                If LoadingHelper.bFirstShow Then

                    LoadingHelper.ProgressBarPerformStep(82, "")
                End If


                ' For the modified body, a deletion mark is inserted for each omitted part. The
                ' caret starts at the top, and each search starts from the caret position left by
                ' the previous mark, so the list is worked through in order.
                If MyBase.m_subw_type = LawWorkDetType.ModifiedJoMun AndAlso Not revCoreData.m_body_ctxt_data.OmitModifiedLaw Is Nothing AndAlso revCoreData.m_body_ctxt_data.OmitModifiedLaw.Count > 0 Then

                    bodyHwpCtrl.UtilHwp.MoveFileTop()

                    Dim px As Integer
                    Dim py As Integer
                    Dim pz As Integer
                    Dim delLaw As LawPart

                    For i As Integer = 0 To revCoreData.m_body_ctxt_data.OmitModifiedLaw.Count - 1

                        delLaw = revCoreData.m_body_ctxt_data.OmitModifiedLaw.Item(i)

                        ' Parts whose parent has a MOVE_IN_DESC difference get no mark, and a part
                        ' with a connected part is marked through that part.
                        If delLaw.m_pppp_lawi IsNot Nothing AndAlso DiffUtils.hasDiffType(delLaw.m_pppp_lawi, LawRevPartType.MOVE_IN_DESC) Then
                            Continue For
                        End If

                        If delLaw.m_conn_lawi IsNot Nothing Then
                            delLaw = delLaw.m_conn_lawi
                        End If

                        bodyHwpCtrl.UtilHwp.GetPos(px, py, pz)


                        ' For the first HA item the mark goes where findIndexPosition finds the
                        ' part itself; nothing is inserted when it is not found.
                        If delLaw.m_indx_type = LawPartType.HA And delLaw.m_item_mno = 1 Then
                            If HwpPositionController.findIndexPosition(bodyHwpCtrl, delLaw, 0, py, pz, 0, False, True) Then

                                bodyHwpCtrl.UtilHwp.SetPos(px, py, pz)

                                revConverter.insertDeletionMarkInBody(delLaw)

                            End If
                        Else
                            Dim cont_delete As String
                            Dim next_line_flg As Boolean = False
                            ' Otherwise the mark goes before the next physical part. From there
                            ' the caret steps back over blank paragraphs and paragraphs that start
                            ' with "[" or end with "]"; if it reaches paragraph 0 it returns to
                            ' the paragraph just above the found position. A new paragraph is then
                            ' opened at the end of the one it stops on.
                            Dim nextPhyPart As LawPart = HwpPositionController.getValidNextPhyPart(delLaw, False)

                            If nextPhyPart IsNot Nothing AndAlso _
                                HwpPositionController.findIndexPosition(bodyHwpCtrl, nextPhyPart, 0, py, pz, 0, True, True) Then

                                bodyHwpCtrl.UtilHwp.SetPos(pre_pos, py, pz)

                                bodyHwpCtrl.UtilHwp.MovePrevPara()
                                While True

                                    cont_delete = bodyHwpCtrl.UtilHwp.GetParaText(-1)

                                    If (cont_delete.Trim.Length > 0 OrElse bodyHwpCtrl.UtilHwp.hasObjectInLine(-1)) _
                                        AndAlso Not cont_delete.Trim.StartsWith("[") AndAlso _
                                           Not cont_delete.Trim.EndsWith("]") Then
                                        Exit While
                                    End If

                                    If bodyHwpCtrl.UtilHwp.GetPara() = 0 Then
                                        bodyHwpCtrl.UtilHwp.SetPos(pre_pos, py, pz)
                                        bodyHwpCtrl.UtilHwp.MovePrevPara()
                                        Exit While
                                    End If

                                    bodyHwpCtrl.UtilHwp.MovePrevPara()
                                End While

                                bodyHwpCtrl.UtilHwp.MoveParaEnd()

                                If next_line_flg = False Then
                                    ' Two new paragraphs are inserted when delLaw's type is below
                                    ' JO and the next part's type is PY or above, one otherwise.
                                    If delLaw.m_indx_type < LawPartType.JO And nextPhyPart.m_indx_type >= LawPartType.PY Then
                                        bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                    End If
                                    bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                End If
                            Else
                                ' When there is no next part, the mark goes after the last content
                                ' of the previous part (the own text of the parent) and the marks of
                                ' earlier parts that stand after it.
                                Dim prevParts As LawPart = HwpPositionController.getValidPrevPhyPart(delLaw, True)

                                If prevParts IsNot Nothing AndAlso _
                                    HwpPositionController.findIndexPosition(bodyHwpCtrl, prevParts, 0, py, pz, 0, True, True) Then

                                    ' moveLastContents is given delLaw's own type when prevParts
                                    ' is its parent, else the type of prevParts. The loop then
                                    ' passes following paragraphs that are earlier deletion marks,
                                    ' so the marks keep their order.
                                    HwpPositionController.moveLastContents(bodyHwpCtrl, If(prevParts Is delLaw.m_pppp_lawi, delLaw.m_indx_type, prevParts.m_indx_type))
                                    While bodyHwpCtrl.UtilHwp.GetPara() < bodyHwpCtrl.UtilHwp.getLastPara() AndAlso isEarlierMark(bodyHwpCtrl.UtilHwp.GetParaText(bodyHwpCtrl.UtilHwp.GetPara() + 1).Trim, delLaw)
                                        bodyHwpCtrl.UtilHwp.MoveNextPara()
                                        bodyHwpCtrl.UtilHwp.MoveParaEnd()
                                    End While

                                    ' A new paragraph is opened only when the caret's paragraph
                                    ' has text or an object; an empty paragraph is reused.
                                    If bodyHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse bodyHwpCtrl.UtilHwp.hasObjectInLine(-1) Then

                                        bodyHwpCtrl.UtilHwp.MoveParaEnd()
                                        bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                    End If

                                ElseIf delLaw.m_indx_type = LawPartType.JO Then

                                    HwpPositionController.findIndexPosition(bodyHwpCtrl, delLaw, 0, py, 0, 0, False, True)

                                    If bodyHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse bodyHwpCtrl.UtilHwp.hasObjectInLine(-1) Then

                                        bodyHwpCtrl.UtilHwp.MoveParaEnd()
                                        bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                    End If
                                Else
                                    ' In the remaining case the caret goes back to where this
                                    ' part's search began and, for types beyond JO, up one
                                    ' paragraph. It then climbs over "[종전의" lines and blank
                                    ' paragraphs, deleting the blank ones.
                                    bodyHwpCtrl.UtilHwp.SetPos(px, py, pz)

                                    If delLaw.m_indx_type > LawPartType.JO Then
                                        bodyHwpCtrl.UtilHwp.MovePrevPara()
                                    End If

                                    Dim contnSt As String

                                    While True
                                        contnSt = ""
                                        bodyHwpCtrl.UtilHwp.MoveParaBegin()
                                        bodyHwpCtrl.UtilHwp.GetTextPara(contnSt)

                                        If contnSt.Trim.StartsWith("[종전의") Or contnSt.Trim() = "" Then

                                            If contnSt.Trim() = "" Then bodyHwpCtrl.UtilHwp.DeleteLine()
                                            bodyHwpCtrl.UtilHwp.MovePrevPara()
                                            Continue While
                                        Else
                                            Exit While
                                        End If

                                    End While

                                    If bodyHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse bodyHwpCtrl.UtilHwp.hasObjectInLine(-1) Then

                                        bodyHwpCtrl.UtilHwp.MoveParaEnd()
                                        bodyHwpCtrl.UtilHwp.InsertEnter(True)
                                    End If
                                End If
                            End If
                            ' Every case except the first HA item ends with the mark, even when no
                            ' position was found.
                            revConverter.insertDeletionMarkInBody(delLaw)
                        End If
                    Next

                End If

                If LoadingHelper.bFirstShow Then
                    LoadingHelper.ProgressBarPerformStep(94, "")
                End If
            End If

            ' The final progress step runs whenever bFirstShow is not 0, with or without revision
            ' groups.
            If LoadingHelper.bFirstShow <> 0 Then
                LoadingHelper.ProgressBarPerformStep(99, "")
            End If

            Dim hwpStr As String = bodyHwpCtrl.UtilHwp.GetData(False)

            Return hwpStr

        Catch thread_exp As System.Threading.ThreadInterruptedException

        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            bodyHwpCtrl.Dispose()
        End Try

        ' Reached only after a swallowed thread interruption or abort.
        Return ""


    End Function

#End Region

#Region "VIEW [UI : BaseHwpControl.LEHwpCtrl] -> DATA conversion method"

    ''' <summary>
    ''' cnts_list을 content에 대한 legal분석을 통해 구조적객체LawCtxt로 만든다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function parseTextToIndexPart(ByVal cnts_list As String(), _
                                ByRef ipre_law As LawPart, _
                                ByRef ilaw_list As List(Of LawPart), _
                                ByVal clist As Integer, _
                                ByVal cpara As Integer, _
                                ByVal cpos As Integer, _
                                ByRef save_sort As Integer, _
                                ByVal innn_levl As Integer) As Integer

        ' For each non-blank string, special characters are normalised, a trailing "(삭제)" is
        ' rewritten, and IndexParser.NEW_CTXT_ITEM builds a part using ipre_law as the previous
        ' part. The part is stamped with position, sort index and level, marked with its error
        ' code when that is above 0, and appended; ipre_law and save_sort then move on. The return
        ' value is the code from the last NEW_CTXT_ITEM call, or 0 when every string is blank.
        Dim retty As Integer = 0

        Try

            Dim iSymbols As List(Of Integer) = New List(Of Integer)

            ' iSymbols gets 15 entries, 0 to 14, for updateSpecCharsText.
            Me._INIT_LIST(iSymbols, 14)

            Dim akCnts As String

            For icnt As Integer = 0 To cnts_list.Length - 1
                akCnts = ""
                akCnts = cnts_list(icnt)

                If akCnts.Trim.Length <> 0 Then

                    akCnts = UtilString.updateSpecCharsText(akCnts, iSymbols)

                    If UtilString.removeBlank(akCnts.Trim).EndsWith("(삭제)") Then
                        ' The "(삭제)" test ignores blanks, but the cut uses the raw text up to "("
                        ' and trims the blanks before it. For example, "제3조 (삭제)" has "(" at index
                        ' 4, so Substring(0, 4) gives "제3조 ", and the result is "제3조 삭제".
                        akCnts = akCnts.Substring(0, CInt(akCnts.LastIndexOf("("))).TrimEnd() + " 삭제"
                    End If

                    retty = 0

                    Dim one_law As LawPart = Nothing

                    ' With no workspace list, Nothing is passed as the law main data type.
                    If revCoreData IsNot Nothing AndAlso revCoreData.workspaceDataList IsNot Nothing Then
                        one_law = IndexParser.NEW_CTXT_ITEM(akCnts, ipre_law, _
                                                            revCoreData.workspaceDataList.LawMainDataType, _
                                                            retty)
                    Else
                        one_law = IndexParser.NEW_CTXT_ITEM(akCnts, ipre_law, _
                                                            CType(Nothing, LawMainDataWorkType), _
                                                            retty)
                    End If

                    ' parse이 불가능한 경우는 검색어이다
                    If one_law Is Nothing Then
                        ' Strings that do not parse are skipped and add no part.
                        Continue For
                    End If


                    ' Before a PY-to-JO index part is added, trailing NoSymbolCode parts whose
                    ' text contains "[" are dropped while more than two parts remain, at most
                    ' seven for each such part. The count check runs after each removal, and the
                    ' seventh removal meets remove_index 6, which is above 5.
                    If one_law.m_ctxt_type = ContextType.IndexCode AndAlso _
                        one_law.m_indx_type >= LawPartType.PY AndAlso one_law.m_indx_type <= LawPartType.JO Then

                        Dim remove_index As Integer = 0

                        While ilaw_list.Count > 2

                            If ilaw_list.Item(ilaw_list.Count - 1) Is Nothing Then
                                Exit While
                            End If
                            If ilaw_list.Item(ilaw_list.Count - 1).m_ctxt_type <> ContextType.NoSymbolCode Then
                                Exit While
                            End If

                            If ilaw_list.Item(ilaw_list.Count - 1).m_ctxt_cont Is Nothing Then
                                Exit While
                            End If

                            If ilaw_list.Item(ilaw_list.Count - 1).m_ctxt_cont.IndexOf("[") < 0 Then
                                Exit While
                            End If

                            ilaw_list.RemoveAt(ilaw_list.Count - 1)

                            If remove_index > 5 Then Exit While
                            remove_index = remove_index + 1
                        End While
                    End If


                    ' parse이 가능하다면(법체계리스트를 구성을 가능하게 한다면)
                    ' 1. UTF-8형식의 조.항.호.목에 대해서만이 해당된다
                    ' 2. 법체계리스트(ilaw_list)

                    If one_law.m_indx_type = LawPartType.NULL Then
                        If one_law.m_ctxt_cont Is Nothing OrElse _
                            one_law.m_ctxt_cont.Trim.Length = 0 Then

                            ' An UNKNOWN part with empty text ends the whole call, not just this
                            ' entry. Later strings in cnts_list are not parsed, and that entry's code is returned.
                            Return retty
                        End If
                    End If


                    ' All strings of one call share clist, cpara and cpos.
                    one_law.m_pos_list = clist
                    one_law.m_pos_para = cpara
                    one_law.m_pos_posi = cpos

                    one_law.m_sort_indx = save_sort
                    one_law.m_item_levl = innn_levl

                    Dim ent_law As New LawPart

                    ent_law = one_law

                    ' Parts with an error code are still added, marked through setError.
                    If retty > 0 Then
                        ent_law.m_law_util.setError(retty)
                    End If

                    ilaw_list.Add(ent_law)

                    ipre_law = ent_law

                    save_sort = save_sort + 1


                    ' A JO part that already has children from parsing gets them appended to the
                    ' flat list after itself. Only the last child is re-stamped and becomes
                    ' ipre_law, and the level rises by one for the rest of this call's strings.
                    If ent_law.m_indx_type = LawPartType.JO AndAlso ent_law.m_child_list IsNot Nothing AndAlso ent_law.m_child_list.Count > 0 Then

                        ilaw_list.AddRange(ent_law.m_child_list)

                        ipre_law = ent_law.m_child_list.Item(ent_law.m_child_list.Count - 1)
                        ipre_law.m_pos_list = clist
                        ipre_law.m_pos_para = cpara
                        ipre_law.m_pos_posi = cpos

                        ipre_law.m_sort_indx = save_sort
                        ipre_law.m_item_levl = innn_levl + 1
                        innn_levl = innn_levl + 1
                        save_sort = save_sort + 1

                    End If

                End If
            Next

        Catch thread_exp As System.Threading.ThreadInterruptedException
            Throw
        Catch thread_exp As System.Threading.ThreadAbortException

        Catch ex As Exception
            ' Other errors are logged before being thrown on.
            UtilLog.DateLog(ex)
            Throw ex
        End Try

        Return retty
    End Function

    ''' <summary>
    ''' Reads the exported hml file and, for each BINDATA element, fills the image at index Id - 1
    ''' with the Size attribute and the element text without line feeds and blanks. It stops after
    ''' BINDATA number Count + 4, so with 2 images it returns after the sixth. Read errors are
    ''' logged and leave the remaining images unfilled; the reader is closed on every path.
    ''' </summary>
    Sub updateImageMapData(ByVal imgMapList As List(Of HwpCtrlPos), ByVal tableXmlFilePath As String)

        Dim xmlRead As New XmlTextReader(tableXmlFilePath)
        Dim oneLine As String = ""

        Dim nIdIndx As Integer

        Try
            ' The resolver is cleared so the reader fetches no external resources, and whitespace
            ' nodes are skipped.
            xmlRead.XmlResolver = Nothing
            xmlRead.WhitespaceHandling = WhitespaceHandling.None
            xmlRead.Read()

            ' zcnt counts the BINDATA elements seen, kept as a string and converted with CDbl for
            ' each test.
            Dim zcnt As String = CStr(0)   ' this variable update at first #s

            Do While (xmlRead.ReadState = ReadState.Interactive)

                If xmlRead.Name = "BINDATA" And xmlRead.NodeType = XmlNodeType.Element Then
                    nIdIndx = CInt(xmlRead.GetAttribute("Id"))


                    For cnt As Integer = 0 To imgMapList.Count - 1

                        Dim tst As HwpCtrlPos = imgMapList.Item(cnt)

                        ' Image cnt matches BINDATA Id cnt + 1, the numbering also used for the
                        ' img ids in updateObjectToData.
                        If (cnt + 1) = UtilString.parseInt(CStr(nIdIndx)) Then

                            imgMapList(cnt).image_size = xmlRead.GetAttribute("Size")
                            ' ReadString moves the reader past the element text, so the Read at
                            ' the loop end continues after it.
                            oneLine = xmlRead.ReadString()
                            oneLine = UtilString.removeBlank(UtilString.replaceAll(oneLine, vbLf, ""))

                            imgMapList(cnt).image_data = oneLine
                        End If
                    Next

                    ' The test comes after the element is handled, so element Count + 4 is still
                    ' stored before returning.
                    If CDbl(zcnt) > (imgMapList.Count + 2) Then
                        Return
                    End If
                    zcnt = CStr(CDbl(zcnt) + 1)
                End If

                xmlRead.Read()
            Loop

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            xmlRead.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Init field, list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _INIT_LIST(ByRef list As List(Of Integer), ByVal size As Integer)

        ' The bound is inclusive, so size 14 adds 15 values, 0 through 14.
        For i As Integer = 0 To size
            list.Add(i)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Whether text is the "삭제" mark of an earlier part: of lawPart's level with a lower number ("2. 삭제"
    ''' before 3.), or of a lower level ("3. 삭제" of the article before).
    ''' </summary>
    Private Shared Function isEarlierMark(ByVal text As String, ByVal lawPart As LawPart) As Boolean
        ' partType starts at the enum's zero value and is set by getIndexSymbol together with the
        ' item numbers and the returned symbol.
        Dim partType As LawPartType = Nothing
        Dim itemNo, itemSubNo As Integer
        Dim symbol As String = IndexParser.getIndexSymbol(text, partType, itemNo, itemSubNo)
        ' At the same level, main and sub numbers are compared as main * 100 + sub: "2. 삭제" gives
        ' 200, before 300 for item 3, and sub-numbers above 99 would overlap. At another level the
        ' text counts as earlier only when its type is greater than the part's and at most SSMO.
        Dim earlier As Boolean = If(partType = lawPart.m_indx_type, itemNo * 100 + itemSubNo < lawPart.m_item_mno * 100 + lawPart.m_item_sno, _
                                    partType > lawPart.m_indx_type AndAlso partType <= LawPartType.SSMO)
        ' The text must also begin with the parsed symbol and continue, after blanks, with "삭제".
        Return earlier AndAlso text.StartsWith(symbol) AndAlso text.Substring(symbol.Length).Trim.StartsWith("삭제")
    End Function

End Class
