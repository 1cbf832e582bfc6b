' Applies a bulk word-revision table of find/replace rows to a law workspace in two ways. The
' BundleRevision and BundleRevisionColor routines walk the article, attached-table and form
' entries of the workspace held since construction. For each entry they load the revision-side and
' current-side HWP data into a new LEHwpEdit, recolor or replace the matching text, and write the
' result back. The updateBundleRevData routines instead search the parsed law parts of a
' RevCoreData for each find text, describe where it occurs, pack that into a
' "find->replace:place|place" string and hand it to HwpRevisedCommand to build revision text.
' BundleRevCreate_BAK sends the same pairs to a web service and feeds the returned text to
' HwpRevisedCommand.
Option Explicit On
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports Newtonsoft.Json.Linq


''' <summary>
''' 일괄 개정을 위한 유틸리티 클래스
''' </summary>
Public Class LawBundleRevisionUtil
    ''' <summary>
    ''' Workspace whose law data list supplies the documents edited by BundleRevision and
    ''' BundleRevisionColor, plus the law name, types and term list used when building revision
    ''' commands; it is set only by the constructor.
    ''' </summary>
    Private m_wspc_data_list As LawViewMainList
    ''' <summary>
    ''' The workspace must not be Nothing: every public routine except getTextContainsPartList and
    ''' getAttContainsList reads it.
    ''' </summary>
    Sub New(workspaceDataList As LawViewMainList)
        Me.m_wspc_data_list = workspaceDataList
    End Sub
    ''' <summary>
    ''' 일괄개정 테이블을 받아와 다른 LawViewType 에 적용시킨다.
    ''' </summary>
    Public Sub BundleRevision(BRevDt As DataTable, Optional ByVal Cancel As Boolean = False)
        '조문
        BundleRevision(LawViewType.Article, BRevDt, Cancel)
        '별표
        BundleRevision(LawViewType.AttachedTable, BRevDt, Cancel)
        '서식
        BundleRevision(LawViewType.Form, BRevDt, Cancel)
    End Sub
    ''' <summary>
    ''' 일괄개정 테이블을 받아와 다른 LawViewType 에 적용시킨다.
    ''' </summary>
    Public Sub BundleRevision(ByVal LawViewType As LawViewType, BRevDt As DataTable, Optional ByVal Cancel As Boolean = False)

        Dim targetList As List(Of LawViewMainLawDataSub) = Nothing

        ' Takes only entries whose file state is Normal; entries in any other state, such as
        ' WebUrl entries, are not edited here.
        targetList = m_wspc_data_list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType, Nothing).GetLawDataList.FindAll(
                        Function(x) x.LawViewDataFileStateType = LawViewDataFileStateType.Normal
                        )

        ' Each entry is processed twice, revision side first and then current side; each call
        ' loads, edits and stores its own HWP data, so a failure on the second side leaves the
        ' first side's change already written back.
        For Each DataSub As LawViewMainLawDataSub In targetList
            '정정전
            FindTextChange(BRevDt, DataSub, LawWorkDetType.Revision, Cancel)
            '정정후
            FindTextChange(BRevDt, DataSub, LawWorkDetType.Current, Cancel)
        Next

    End Sub

    ''' <summary>
    ''' 컬러 정보만 변경한다.
    ''' </summary>
    Public Sub BundleRevisionColor(BRevDt As DataTable)
        '조문
        BundleRevisionColor(LawViewType.Article, BRevDt)
        '별표
        BundleRevisionColor(LawViewType.AttachedTable, BRevDt)
        '서식
        BundleRevisionColor(LawViewType.Form, BRevDt)
    End Sub
    ''' <summary>
    ''' 일괄개정 테이블을 받아와 다른 LawViewType 에 적용시킨다.
    ''' </summary>
    Public Sub BundleRevisionColor(ByVal LawViewType As LawViewType, BRevDt As DataTable)

        ' Same Normal-state filter as BundleRevision, so both routines touch the same set of
        ' entries.
        Dim targetList As List(Of LawViewMainLawDataSub) = m_wspc_data_list.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType, Nothing).GetLawDataList.FindAll(
                        Function(x) x.LawViewDataFileStateType = LawViewDataFileStateType.Normal
                        )

        ' The revision side recolors the replacement text (Val2) and the current side the found
        ' text (Val1); see FindColorChange.
        For Each DataSub As LawViewMainLawDataSub In targetList
            '정정전
            FindColorChange(BRevDt, DataSub, LawWorkDetType.Revision)
            '정정후
            FindColorChange(BRevDt, DataSub, LawWorkDetType.Current)
        Next

    End Sub

    ''' <summary>
    ''' Edits one side of one entry: loads its HWP data, applies every table row in table order,
    ''' then stores the edited data back into the same LawViewHwpData slot. On the current side each
    ''' Val1 occurrence is only recolored. On the revision side Val1 is replaced by Val2 (or, with
    ''' Cancel, Val2 back to Val1) in the chosen color. Colors come from GetColor, so with Cancel
    ''' all touched text ends up black.
    ''' </summary>
    Private Sub FindTextChange(BRevDt As DataTable, ByVal DataSub As LawViewMainLawDataSub, ByVal LawWorkDetType As LawWorkDetType, Optional ByVal Cancel As Boolean = False)

        Dim lehwp = New LEHwpEdit()
        ' Computed once for the side and Cancel flag; every row in this call uses the same color.
        Dim color As Long = GetColor(LawWorkDetType, Cancel)
        ' The slot read here is the same one written back after the loop, keyed by the same side.
        Dim StrLawHwpData As String = DataSub.LawViewHwpData(LawWorkDetType).HwpData

        Try
            lehwp.UtilHwp.SetData(StrLawHwpData, False)
            ' Rows act one after another on the same loaded document, so each row works on the
            ' text as left by the rows before it.
            For Each DataRow As DataRow In BRevDt.Rows

                Select Case LawWorkDetType
                    ' Current side: text is recolored but never replaced, so the found text stays
                    ' visible in the color from GetColor.
                    Case LawWorkDetType.Current
                        '정정후 출력을 위해!

                        lehwp.UtilHwp.AllSetFontColor(CStr(DataRow("Val1")), CType(color, ConsoleColor))

                    Case LawWorkDetType.Revision


                        ' Cancel reverses the direction: the replacement text Val2 is turned back
                        ' into Val1, and GetColor gives black for it.
                        If Cancel Then
                            lehwp.UtilHwp.replaceAllColor(CStr(DataRow("Val2")), CStr(DataRow("Val1")), color)
                        Else
                            lehwp.UtilHwp.replaceAllColor(CStr(DataRow("Val1")), CStr(DataRow("Val2")), color)
                        End If


                End Select
            Next
            ' Written back only after all rows have been applied; if any step throws, the entry
            ' keeps its previous HWP data.
            StrLawHwpData = lehwp.UtilHwp.GetData(False)
            DataSub.LawViewHwpData(LawWorkDetType).HwpData = StrLawHwpData
        Catch ex2 As System.Threading.ThreadAbortException
            'Thread 종료문제로 추가
        Catch ex2 As System.Threading.ThreadInterruptedException
            'Thread 종료문제로 추가
        Catch ex As Exception
            ' The two thread exceptions above are caught with no handling and nothing stored; any
            ' other exception goes back to the caller.
            Throw ex
        Finally
            ' Runs on every path, so each call releases the LEHwpEdit it created.
            lehwp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Recolors without changing text: every Val1 occurrence on the current side and every Val2
    ''' occurrence on the revision side. It calls GetColor with Cancel False, giving red on the
    ''' current side and blue on the revision side. Loading, the per-row loop, write-back and
    ''' exception handling follow FindTextChange.
    ''' </summary>
    Private Sub FindColorChange(BRevDt As DataTable, ByVal DataSub As LawViewMainLawDataSub, ByVal LawWorkDetType As LawWorkDetType)

        Dim color As Long = GetColor(LawWorkDetType, False)
        Dim StrLawHwpData As String = DataSub.LawViewHwpData(LawWorkDetType).HwpData
        Dim lehwp = New LEHwpEdit()
        Dim Str1 As String

        Try
            lehwp.UtilHwp.SetData(StrLawHwpData, False)
            For Each DataRow As DataRow In BRevDt.Rows

                ' Reset per row; a side other than Current or Revision leaves it empty, and that
                ' empty text is still passed to AllSetFontColor.
                Str1 = ""

                Select Case LawWorkDetType
                    Case LawWorkDetType.Current
                        '정정후 출력을 위해!
                        Str1 = CStr(DataRow("Val1"))
                    Case LawWorkDetType.Revision
                        Str1 = CStr(DataRow("Val2"))
                End Select
                lehwp.UtilHwp.AllSetFontColor(Str1, CType(color, ConsoleColor))

            Next
            ' As in FindTextChange, the entry is updated only after every row has been applied.
            StrLawHwpData = lehwp.UtilHwp.GetData(False)
            DataSub.LawViewHwpData(LawWorkDetType).HwpData = StrLawHwpData
        Catch ex2 As System.Threading.ThreadAbortException
            'Thread 종료문제로 추가
        Catch ex2 As System.Threading.ThreadInterruptedException
            'Thread 종료문제로 추가
        Catch ex As Exception
            Throw ex
        Finally
            lehwp.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Picks the font color for one side: without Cancel, red for the current side and blue for the
    ''' revision side; with Cancel, or for any other side, black. VB's RGB packs red + green*256 +
    ''' blue*65536, so red is 255, blue is 16711680 and black is 0.
    ''' </summary>
    Private Function GetColor(ByVal LawWorkDetType As LawWorkDetType, ByVal Cancel As Boolean) As Long

        Dim color As Long = RGB(0, 0, 0)

        If Cancel = False Then
            Select Case LawWorkDetType
                Case LawWorkDetType.Current
                    color = RGB(255, 0, 0)
                Case LawWorkDetType.Revision
                    color = RGB(0, 0, 255)
            End Select
        End If
        Return color

    End Function

    ''' <summary>
    ''' Depth-first search that adds to buff_law_list every part at any depth under innn_lawi whose
    ''' m_indx_else text contains findText. A parent is checked before its children, and children
    ''' are visited whether or not the parent matched. A part already in the list is not added
    ''' again, so calls over overlapping trees keep each part once. An empty findText matches every
    ''' part with non-null text, since IndexOf of an empty string returns 0.
    ''' </summary>
    Public Sub getTextContainsPartList(innn_lawi As LawPart, findText As String, buff_law_list As List(Of LawPart))
        ' Callers must pass their own list to see results: the parameter is ByVal, so a list
        ' created here exists only inside this call and its recursion.
        If buff_law_list Is Nothing Then
            buff_law_list = New List(Of LawPart)
        End If
        If innn_lawi.m_indx_else IsNot Nothing Then
            If innn_lawi.m_indx_else.IndexOf(findText) >= 0 Then
                If buff_law_list.Contains(innn_lawi) = False Then
                    buff_law_list.Add(innn_lawi)
                End If
            End If
        End If
        ' Parts without a child list end the recursion.
        If innn_lawi.m_child_list IsNot Nothing Then
            For Each t_lawi As LawPart In innn_lawi.m_child_list
                getTextContainsPartList(t_lawi, findText, buff_law_list)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds bulk revision text from the find/replace table. For each row it reuses the place list
    ''' cached in column 5 or, when that is empty, searches the parsed original parts of innn_revd
    ''' for the find text. It then describes each matching part, adds attached tables and forms that
    ''' contain the text, and joins the places with '|'. Entries take the form
    ''' 'find-&gt;replace:places', are joined by commas, and are passed with the law's term list and
    ''' revision groups to makesBundleRevCommand, whose result is returned.
    ''' </summary>
    Public Function updateBundleRevData(bndl_tbl As DataTable, revl_data As String, innn_revd As RevCoreData) As String

        Dim t_hwp As LEHwpEdit = Nothing
        Try
            Dim dtView As DataView = Nothing
            Dim dtRows As DataRow() = Nothing
            Dim hrcm As HwpRevisedCommand
            Try
                Dim term_data As String = ""
                t_hwp = New LEHwpEdit
                dtView = New DataView(bndl_tbl)
                dtView.Sort = "Val5 Desc"
                ' The sorted view is copied into a new table, so later writes to column 5 land in
                ' this copy, not in the caller's bndl_tbl.
                bndl_tbl = dtView.ToTable
                ' Both branches end with rows ordered by Val1 descending, so when one find text is
                ' a prefix of another, such as 'ab' and 'abc', the longer 'abc' comes first.
                dtRows = bndl_tbl.Select("Val5 = 2")
                If dtRows.Length = 0 Then
                    dtRows = bndl_tbl.Select("Val5 <> 2", "Val1 Desc")
                Else
                    dtRows = bndl_tbl.Select("Val5 = 2 or Val5 <> 2", "Val1 Desc")
                End If

                t_hwp.UtilHwp.SetData(revl_data, False)
                Dim buff_dptv_coms As String = ""
                ' The Do block runs its body once because it ends with Exit Do; Select returns an
                ' array, possibly empty, rather than Nothing.
                Do Until dtRows Is Nothing
                    For ii As Integer = 0 To dtRows.Length - 1
                        Dim buff_term_data As String = ""
                        Dim find_text As String = ""
                        Dim rplc_text As String = ""
                        Dim blnk_data_list As New List(Of String)
                        Dim find_lawi_list As New List(Of LawPart)
                        ' Columns are read by position: 0 is the text to find and 1 its
                        ' replacement; when the table has more than five columns, 5 holds the
                        ' place list already computed.
                        find_text = CStr(dtRows(ii)(0)) '찾을소스
                        rplc_text = CStr(dtRows(ii)(1)) '변경소스
                        If dtRows(ii).ItemArray.Length > 5 Then
                            If dtRows(ii)(5) <> "" Then
                                buff_term_data = CStr(dtRows(ii)(5))
                            End If
                        End If
                        ' The place search runs only when no cached place list exists; a cached
                        ' value is used as it stands.
                        If buff_term_data = "" Then
                            Dim find_law_list As New List(Of LawPart)
                            ' Without parsed original parts the search finds nothing, and only
                            ' attached tables and forms can contribute places.
                            If innn_revd.m_body_ctxt_data IsNot Nothing _
                            AndAlso innn_revd.m_body_ctxt_data.OriginalPart IsNot Nothing _
                            AndAlso innn_revd.m_body_ctxt_data.OriginalPart.PartLawList IsNot Nothing _
                            Then
                                ' Each top-level part of the original body is searched into one
                                ' shared list, so a part reached twice is kept once.
                                For Each inn_lawi As LawPart In innn_revd.m_body_ctxt_data.OriginalPart.PartLawList
                                    getTextContainsPartList(inn_lawi, find_text, find_law_list)
                                Next
                            End If
                            ' Each matching part gives at most one description; parts whose
                            ' description stays empty add nothing.
                            For Each term_lawi As LawPart In find_law_list
                                Dim cont_text As String = ""
                                ' Indexed parts get the text of their article-level upper index
                                ' plus suffixes naming where in the part the word sits; other
                                ' parts are described through m_pppp_lawi.
                                If term_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                                    cont_text = IndexParser.getUpperIndexDesc(term_lawi, LawRevPartType.ARTP_JO, Nothing, -1, LawCommonCd.ContextType.NoSymbolCode, True, False, False)
                                    ' Parts whose type lies from PART_MOK to PART_GWMOK in enum
                                    ' order get the PartTitle suffix and skip the child test.
                                    If CInt(term_lawi.m_indx_type) >= LawPartType.PART_MOK And CInt(term_lawi.m_indx_type) <= LawPartType.PART_GWMOK Then
                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitle
                                    Else
                                        ' With children, PartIndexEtc is added only if at least
                                        ' one child exists in the original and has non-blank text
                                        ' that, after blank removal, does not start with '삭제' or
                                        ' '<'. The item abbreviation filled in always comes from
                                        ' the first child, whichever child passed the test.
                                        If term_lawi.m_child_list.Count > 0 Then
                                            Dim existFlag As Boolean = False
                                            For Each child_lawi As LawPart In term_lawi.m_child_list
                                                If child_lawi.m_is_exist_ori AndAlso child_lawi.m_indx_else IsNot Nothing AndAlso child_lawi.m_indx_else.Trim.Length > 0 AndAlso UtilString.removeBlank(child_lawi.m_indx_else).Trim.IndexOf("삭제") <> 0 AndAlso UtilString.removeBlank(child_lawi.m_indx_else).Trim.IndexOf("<") <> 0 Then
                                                    existFlag = True
                                                    Exit For
                                                End If
                                            Next
                                            If existFlag Then
                                                cont_text &= " " & UtilString.replaceTo(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc, IndexParser.ITEM_TYPE_ABBR_DESC(term_lawi.m_child_list(0)))
                                            End If
                                        Else
                                            ' A childless part gets PartTitleEtc only when it is a
                                            ' PART_HANG numbered 1 whose index symbol is not
                                            ' printed.
                                            If term_lawi.m_indx_type = LawPartType.PART_HANG AndAlso term_lawi.m_item_mno = 1 AndAlso term_lawi.m_is_indx_symb_prn = False Then
                                                cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc
                                            End If
                                        End If
                                    End If

                                    ' For parts split into head and tail, a word found in both
                                    ' gets no area suffix. One found only in the head gets PartPre
                                    ' or PartMain from the head type. Otherwise the first tail
                                    ' entry's type chooses PartPost, PartSub, PartMainPost or
                                    ' PartSubPost, and any other type adds nothing.
                                    If term_lawi.m_hdtl_split Then
                                        If term_lawi.m_frhd_data.m_cont_data.Contains(find_text) And term_lawi.getTailText(LawRevPartArea.PART_NONE).Contains(find_text) Then
                                        Else
                                            If term_lawi.m_frhd_data.m_cont_data.Contains(find_text) Then
                                                If term_lawi.m_frhd_data.m_hdtl_type = LawRevPartArea.PART_PRE Then
                                                    cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre
                                                ElseIf term_lawi.m_frhd_data.m_hdtl_type = LawRevPartArea.PART_MAIN Then
                                                    cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain
                                                End If
                                            Else
                                                If term_lawi.m_rrtl_list.Count > 0 Then
                                                    If term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_SUB Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_MAIN_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_SUB_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else '부칙'
                                    ' A non-indexed part with no parent link and contents type is
                                    ' skipped entirely; one with a parent link is described by the
                                    ' parent's index; any other case keeps an empty description.
                                    If term_lawi.m_pppp_lawi Is Nothing AndAlso term_lawi.m_cont_type = LawCommonCd.NoSymbolType.Contents Then
                                        Continue For
                                    ElseIf term_lawi.m_pppp_lawi IsNot Nothing Then
                                        cont_text = IndexParser.getLawIndexDesc(term_lawi.m_pppp_lawi, False, False)
                                    End If
                                End If
                                If cont_text.Length > 0 Then
                                    blnk_data_list.Add(cont_text)
                                End If
                            Next '다음 조항

                            ' Attached tables and forms are searched only when column 5 exists and
                            ' is empty; with five or fewer columns they never contribute.
                            If dtRows(ii).ItemArray.Length > 5 Then

                                If dtRows(ii)(5) = "" Then
                                    '별표 관련 내용인지 확인
                                    '별표 관련 내용 있으면 추가
                                    Dim attchContainsList1 As List(Of String) = Nothing
                                    Dim attchContainsList2 As List(Of String) = Nothing
                                    ' Each call returns the labels of attached tables or forms in
                                    ' innn_revd's workspace whose current text contains find_text.
                                    attchContainsList1 = getAttContainsList(innn_revd, LawViewType.AttachedTable, find_text)
                                    attchContainsList2 = getAttContainsList(innn_revd, LawViewType.Form, find_text)
                                    blnk_data_list.AddRange(attchContainsList1)
                                    blnk_data_list.AddRange(attchContainsList2)

                                End If

                            End If
                            ' Places are joined with '|': places P1 and P2 give 'P1|P2'.
                            If blnk_data_list.Count > 0 Then
                                For Each blnk_data As String In blnk_data_list
                                    If buff_term_data.Length > 0 Then
                                        buff_term_data &= "|"
                                    End If
                                    buff_term_data &= blnk_data
                                Next
                            End If
                            ' Caches the joined places in column 5 of this call's copy of the
                            ' table, even when the result is empty.
                            If dtRows(ii).ItemArray.Length > 5 Then
                                If dtRows(ii)(5) = "" Then
                                    dtRows(ii)(5) = buff_term_data
                                End If
                            End If
                        End If
                        ' A comma goes before the next entry only if the buffer is non-empty and
                        ' does not already end with one. It is added even when the current row
                        ' contributes nothing, so a skipped row leaves a trailing comma that the
                        ' next entry reuses. Rows A->B with place P and C->D with place Q give
                        ' 'A->B:P,C->D:Q'.
                        If buff_dptv_coms.Length > 0 And Not buff_dptv_coms.EndsWith(",") Then
                            buff_dptv_coms &= ","
                        End If
                        If buff_term_data.Length > 0 Then
                            ' Rows whose place list is empty add no entry, so their replacement is
                            ' not sent to the command builder.
                            buff_dptv_coms &= find_text & "->" & dtRows(ii)(1) & ":" & buff_term_data
                        End If
                    Next
                    Exit Do
                Loop

                hrcm = Nothing
                Dim term_list As List(Of String) = Nothing
                ' Term list collected from the workspace law data and passed to the command
                ' builder.
                term_list = LawUtil.getAllPartTermList(m_wspc_data_list.LawViewMainLawDataList)
                hrcm = New HwpRevisedCommand(m_wspc_data_list.LawViewMainLawDataList.LawName _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawTopType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawCPTOFINM _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawRevType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawLawTypeEtcName)
                ' In development mode 1 the assembled command string is logged before use.
                If LawComGlobal.DEV_MODE_TYPE = 1 Then
                    UtilLog.DateLog(buff_dptv_coms)
                End If
                ' revl_data is replaced by the builder's output, which is what the function
                ' returns.
                revl_data = hrcm.makesBundleRevCommand(revl_data, buff_dptv_coms, term_list, innn_revd.m_revl_grp_list)
            Catch ex As Exception
                ' Logged here and rethrown unchanged; the Finally block still disposes t_hwp.
                UtilLog.DateLog(ex)
                Throw

            End Try
        Finally
            If t_hwp IsNot Nothing Then
                t_hwp.Dispose()
                t_hwp = Nothing
            End If
        End Try
        Return revl_data
    End Function

    ''' <summary>
    ''' Uses the same row ordering, part search and part descriptions as updateBundleRevData, but
    ''' does not search attached tables and forms. Descriptions that HEAD_ITEM_CONT reads as
    ''' starting with a PART_MUN heading are not written per row. They are grouped in rev_indi_tbl
    ''' by heading, find text and replacement, and each group is emitted as one
    ''' 'find-&gt;replace:desc|desc' entry after the per-row entries. The combined string goes to
    ''' makesBundleRevCommand2.
    ''' </summary>
    Public Function updateBundleRevData2(bndl_tbl As DataTable, revl_data As String, innn_revd As RevCoreData) As String

        Dim t_hwp As LEHwpEdit = Nothing
        Try
            Dim dtView As DataView = Nothing
            Dim dtRows As DataRow() = Nothing
            Dim hrcm As HwpRevisedCommand
            Try
                Dim term_data As String = ""
                t_hwp = New LEHwpEdit
                dtView = New DataView(bndl_tbl)
                dtView.Sort = "Val5 Desc"
                bndl_tbl = dtView.ToTable
                dtRows = bndl_tbl.Select("Val5 = 2")
                If dtRows.Length = 0 Then
                    dtRows = bndl_tbl.Select("Val5 <> 2", "Val1 Desc")
                Else
                    dtRows = bndl_tbl.Select("Val5 = 2 or Val5 <> 2", "Val1 Desc")
                End If

                t_hwp.UtilHwp.SetData(revl_data, False)
                Dim buff_dptv_coms As String = ""
                Dim rev_indi_tbl As DataTable = Nothing
                ' Working table of groups: ITEM_NO is the trimmed heading, WDPH_CURR the find
                ' text, WDPH_REVV the replacement, and DESC_LIST a List(Of String) of descriptions
                ' held by reference in the row.
                rev_indi_tbl = New DataTable("REVW_INDI_DATA")
                rev_indi_tbl.Columns.Add(New DataColumn("ITEM_NO", GetType(String)))
                rev_indi_tbl.Columns.Add(New DataColumn("WDPH_CURR", GetType(String)))
                rev_indi_tbl.Columns.Add(New DataColumn("WDPH_REVV", GetType(String)))
                rev_indi_tbl.Columns.Add(New DataColumn("DESC_LIST", GetType(Object)))

                Do Until dtRows Is Nothing
                    For ii As Integer = 0 To dtRows.Length - 1
                        Dim buff_term_data As String = ""
                        Dim find_text As String = ""
                        Dim rplc_text As String = ""
                        Dim blnk_data_list As New List(Of String)
                        Dim find_lawi_list As New List(Of LawPart)
                        find_text = CStr(dtRows(ii)(0)) '찾을소스
                        rplc_text = CStr(dtRows(ii)(1)) '변경소스
                        If dtRows(ii).ItemArray.Length > 5 Then
                            If dtRows(ii)(5) <> "" Then
                                buff_term_data = CStr(dtRows(ii)(5))
                            End If
                        End If
                        If buff_term_data = "" Then
                            Dim find_law_list As New List(Of LawPart)
                            If innn_revd.m_body_ctxt_data IsNot Nothing _
                            AndAlso innn_revd.m_body_ctxt_data.OriginalPart IsNot Nothing _
                            AndAlso innn_revd.m_body_ctxt_data.OriginalPart.PartLawList IsNot Nothing _
                            Then
                                For Each inn_lawi As LawPart In innn_revd.m_body_ctxt_data.OriginalPart.PartLawList
                                    getTextContainsPartList(inn_lawi, find_text, find_law_list)
                                Next
                            End If
                            For Each term_lawi As LawPart In find_law_list
                                Dim cont_text As String = ""
                                If term_lawi.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                                    cont_text = IndexParser.getUpperIndexDesc(term_lawi, LawRevPartType.ARTP_JO, Nothing, -1, LawCommonCd.ContextType.NoSymbolCode, True, False, False)
                                    If CInt(term_lawi.m_indx_type) >= LawPartType.PART_MOK And CInt(term_lawi.m_indx_type) <= LawPartType.PART_GWMOK Then
                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitle
                                    Else
                                        If term_lawi.m_child_list.Count > 0 Then
                                            Dim existFlag As Boolean = False
                                            For Each child_lawi As LawPart In term_lawi.m_child_list
                                                If child_lawi.m_is_exist_ori AndAlso child_lawi.m_indx_else IsNot Nothing AndAlso child_lawi.m_indx_else.Trim.Length > 0 AndAlso UtilString.removeBlank(child_lawi.m_indx_else).Trim.IndexOf("삭제") <> 0 AndAlso UtilString.removeBlank(child_lawi.m_indx_else).Trim.IndexOf("<") <> 0 Then
                                                    existFlag = True
                                                    Exit For
                                                End If
                                            Next
                                            If existFlag Then
                                                cont_text &= " " & UtilString.replaceTo(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtc, IndexParser.ITEM_TYPE_ABBR_DESC(term_lawi.m_child_list(0)))
                                            End If
                                        Else
                                            If term_lawi.m_indx_type = LawPartType.PART_HANG AndAlso term_lawi.m_item_mno = 1 AndAlso term_lawi.m_is_indx_symb_prn = False Then
                                                cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartTitleEtc
                                            End If
                                        End If
                                    End If

                                    If term_lawi.m_hdtl_split Then
                                        If term_lawi.m_frhd_data.m_cont_data.Contains(find_text) And term_lawi.getTailText(LawRevPartArea.PART_NONE).Contains(find_text) Then
                                        Else
                                            If term_lawi.m_frhd_data.m_cont_data.Contains(find_text) Then
                                                If term_lawi.m_frhd_data.m_hdtl_type = LawRevPartArea.PART_PRE Then
                                                    cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre
                                                ElseIf term_lawi.m_frhd_data.m_hdtl_type = LawRevPartArea.PART_MAIN Then
                                                    cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain
                                                End If
                                            Else
                                                If term_lawi.m_rrtl_list.Count > 0 Then
                                                    If term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_SUB Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_MAIN_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost
                                                    ElseIf term_lawi.m_rrtl_list(0).m_hdtl_type = LawRevPartArea.PART_SUB_POST Then
                                                        cont_text &= " " & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else '부칙'
                                    If term_lawi.m_pppp_lawi Is Nothing AndAlso term_lawi.m_cont_type = LawCommonCd.NoSymbolType.Contents Then
                                        Continue For
                                    ElseIf term_lawi.m_pppp_lawi IsNot Nothing Then
                                        cont_text = IndexParser.getLawIndexDesc(term_lawi.m_pppp_lawi, False, False)
                                    End If
                                End If
                                Dim head_data As String = ""
                                Dim numb_type As LawPartType
                                ' HEAD_ITEM_CONT fills head_data with the heading it reads from
                                ' the description and returns its type; only a non-empty PART_MUN
                                ' heading sends the description into a group.
                                numb_type = IndexParser.HEAD_ITEM_CONT(cont_text, head_data, -1, -1)
                                head_data = head_data.Trim()
                                If head_data.Length > 0 And numb_type = LawPartType.PART_MUN Then
                                    Dim find_row() As DataRow = Nothing
                                    Dim curr_row As DataRow = Nothing

                                    Dim desc_list As List(Of String) = Nothing
                                    Dim find_cond_string As String = ""

                                    ' Single quotes are doubled so they stay literal inside the
                                    ' Select filter: a find text O'X is matched as 'O''X'.
                                    find_cond_string = String.Format("ITEM_NO='{0}' AND WDPH_CURR='{1}' AND WDPH_REVV='{2}'", head_data.Replace("'", "''"), find_text.Replace("'", "''"), rplc_text.Replace("'", "''"))

                                    find_row = rev_indi_tbl.Select(find_cond_string)

                                    ' The first hit for a key creates the group row with an empty
                                    ' list. Later hits fetch that same list object, so adding to
                                    ' it updates the stored group without writing the row again.
                                    If find_row.Length < 1 Then
                                        desc_list = New List(Of String)

                                        curr_row = rev_indi_tbl.NewRow

                                        curr_row("ITEM_NO") = head_data
                                        curr_row("WDPH_CURR") = find_text
                                        curr_row("WDPH_REVV") = rplc_text
                                        curr_row("DESC_LIST") = desc_list

                                        rev_indi_tbl.Rows.Add(curr_row)
                                    Else
                                        desc_list = CType(find_row.GetValue(0).item("DESC_LIST"), System.Collections.Generic.List(Of String))
                                    End If

                                    desc_list.Add(cont_text)

                                    ' Cleared so a grouped description is not also added to the
                                    ' per-row list below.
                                    cont_text = ""
                                End If
                                If cont_text.Length > 0 Then
                                    blnk_data_list.Add(cont_text)
                                End If
                            Next '다음 조항

                            If dtRows(ii).ItemArray.Length > 5 Then

                                If dtRows(ii)(5) = "" Then
                                    dtRows(ii)(5) = buff_term_data
                                End If

                            End If
                        End If
                        If buff_dptv_coms.Length > 0 And Not buff_dptv_coms.EndsWith(",") Then
                            buff_dptv_coms &= ","
                        End If
                        ' In this routine buff_term_data comes only from column 5, so only rows
                        ' with a cached place list add a per-row entry.
                        If buff_term_data.Length > 0 Then
                            buff_dptv_coms &= find_text & "->" & dtRows(ii)(1) & ":" & buff_term_data
                        End If
                    Next
                    Exit Do
                Loop

                Dim dist_rows() As DataRow = Nothing

                hrcm = Nothing
                Dim term_list As List(Of String) = Nothing
                term_list = LawUtil.getAllPartTermList(m_wspc_data_list.LawViewMainLawDataList)
                hrcm = New HwpRevisedCommand(m_wspc_data_list.LawViewMainLawDataList.LawName _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawTopType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawCPTOFINM _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawRevType _
                                                        , m_wspc_data_list.LawViewMainLawDataList.LawLawTypeEtcName)


                ' Each group becomes one entry, appended after all per-row entries.
                dist_rows = rev_indi_tbl.Select()

                For jj As Integer = 0 To dist_rows.Length - 1
                    Dim desc_list As List(Of String) = Nothing
                    Dim head_data As String = CStr(dist_rows.GetValue(jj).item("ITEM_NO"))
                    Dim find_text As String = CStr(dist_rows.GetValue(jj).item("WDPH_CURR"))
                    Dim rplc_text As String = CStr(dist_rows.GetValue(jj).item("WDPH_REVV"))

                    Dim buff_dptv_coms_indi As String = ""

                    desc_list = CType(dist_rows.GetValue(jj).item("DESC_LIST"), System.Collections.Generic.List(Of String))

                    ' A group row is created only just before its first Add, so every group holds
                    ' at least one description.
                    If desc_list.Count >= 1 Then
                        buff_dptv_coms_indi = find_text & "->" & rplc_text & ":"

                        ' Descriptions are joined with '|' in the order they were added: group
                        ' A->B with d1 and d2 gives 'A->B:d1|d2'.
                        For ii As Integer = 0 To desc_list.Count - 1 Step 1

                            Dim desc_data As String = ""

                            desc_data = desc_list.Item(ii)

                            If ii < 1 Then
                                buff_dptv_coms_indi &= desc_data
                            Else
                                buff_dptv_coms_indi &= "|" & desc_data
                            End If

                        Next

                        ' Same comma rule as for the per-row entries.
                        If buff_dptv_coms.Length > 0 And Not buff_dptv_coms.EndsWith(",") Then
                            buff_dptv_coms &= ","
                        End If

                        buff_dptv_coms &= buff_dptv_coms_indi
                    End If

                Next

                If LawComGlobal.DEV_MODE_TYPE = 1 Then
                    UtilLog.DateLog(buff_dptv_coms)
                End If
                ' Passes the combined string, term list and revision groups to
                ' makesBundleRevCommand2 and returns its output.
                revl_data = hrcm.makesBundleRevCommand2(revl_data, buff_dptv_coms, term_list, innn_revd.m_revl_grp_list)
            Catch ex As Exception
                UtilLog.DateLog(ex)
                Throw

            End Try
        Finally
            If t_hwp IsNot Nothing Then
                t_hwp.Dispose()
                t_hwp = Nothing
            End If
        End Try
        Return revl_data
    End Function

    ''' <summary>
    ''' Returns the labels of the viewType entries whose current text contains requestText, taken
    ''' from the workspace of inn_revd rather than this class's field. Web-URL entries are
    ''' downloaded and opened read-only; others load their stored current HWP data. One editor is
    ''' reused and cleared for each entry. Any exception is logged and swallowed, so the caller gets
    ''' the labels found up to that point, or an empty list.
    ''' </summary>
    Public Function getAttContainsList(inn_revd As RevCoreData, viewType As LawViewType, requestText As String) As List(Of String)
        Dim nList As List(Of String) = New List(Of String)
        Dim lawViewMainLawDataList As List(Of LawViewMainLawDataSub) = Nothing
        Dim resultText As String = ""
        Dim termHwp As LEHwpEdit = Nothing

        Try
            lawViewMainLawDataList = inn_revd.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(viewType, Nothing).GetLawDataList()
            termHwp = New LEHwpEdit

            For Each lawView As LawViewMainLawDataSub In lawViewMainLawDataList
                resultText = ""
                ' Cleared so text from the previous entry does not remain in the editor.
                termHwp.UtilHwp.Clear()
                If lawView.LawViewDataFileStateType = LawViewDataFileStateType.WebUrl Then
                    Dim hwpFilePath As String = Nothing
                    Dim LawViewHwpDataWebUrl As String = lawView.LawViewHwpData.Item(LawWorkDetType.Current).LawViewHwpDataWebUrl
                    Dim LawViewHwpDataWebUrl2 As String = lawView.LawViewHwpData.Item(LawWorkDetType.Revision).LawViewHwpDataWebUrl
                    ' Both the current and the revision URL are passed; the returned local path is
                    ' opened read-only.
                    hwpFilePath = UtilHttpWeb.HttpKlawFileDownLoad(LawViewHwpDataWebUrl, LawViewHwpDataWebUrl2, True, Nothing)
                    termHwp.UtilHwp.Open(hwpFilePath, UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                Else
                    ' Non-URL entries are checked on the current side only.
                    termHwp.SetData(lawView.LawViewHwpData.Item(LawWorkDetType.Current).HwpData, False)
                End If

                ' The match uses IndexOf on the whole plain text, so an empty requestText matches
                ' every entry.
                resultText = termHwp.UtilHwp.GetText(False)

                If resultText.IndexOf(requestText) >= 0 Then
                    Dim anx_numb As String = ""
                    anx_numb = lawView.Current
                    ' Labels starting with '서식' are rewritten: every '서식' is removed and the rest
                    ' wrapped, so '서식 3' becomes '별지 제3서식'. Other labels are added unchanged.
                    If anx_numb.IndexOf("서식") = 0 Then
                        anx_numb = anx_numb.Replace("서식", "")
                        anx_numb = "별지 제" & anx_numb.Trim & "서식"
                    End If
                    nList.Add(anx_numb)
                End If
            Next
        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            If termHwp IsNot Nothing Then
                termHwp.Dispose()
                termHwp = Nothing
            End If
        End Try
        Return nList

    End Function
    ''' <summary>
    ''' Sends the find/replace pairs to the LawBundleRevise web service and builds revision text
    ''' from its reply. Each pair becomes a REV_WORD item with REV_TYPE, REV_BEFORE_TEXT and
    ''' REV_AFTER_TEXT, all passed through UtilString.encodeBase. The request also carries the
    ''' encoded LS_ID, the top law type abbreviation and LS_CLS_BU_NM. A zero LIST1_COUNT returns
    ''' cmdHwpData unchanged; otherwise the decoded RVS_JO_CONTENTS of the first SEARCH_RESULT item
    ''' becomes the command string for makesBundleRevCommand.
    ''' </summary>
    Public Function BundleRevCreate_BAK(ByVal BundleRevTable As DataTable, ByVal cmdHwpData As String, ByVal revCoreData As RevCoreData) As String
        Dim retRevData As String

        Dim drSearch() As DataRow = Nothing
        ' Errors while sorting or selecting are ignored and leave drSearch Nothing, in which case
        ' no REV_WORD items are sent.
        Try
            Dim dtView As DataView = New DataView(BundleRevTable)
            dtView.Sort = "Val5 Desc"
            BundleRevTable = dtView.ToTable

            drSearch = BundleRevTable.Select("Val5 = 2")

            If drSearch.Length = 0 Then

                drSearch = BundleRevTable.Select("Val5 <> 2", "Val1 Desc")

            Else

                drSearch = BundleRevTable.Select("Val5 = 2 or Val5 <> 2", "Val1 Desc")

            End If
        Catch

        End Try

        Dim lawObjectWrap As JObject = New JObject
        Dim lawObject As JObject = New JObject
        Dim lawClustOrgList As JArray = New JArray
        Dim lawIssueList As JArray = New JArray
        Dim lawClsTypeList As JArray = New JArray

        Dim revType As String = ""
        Dim findText As String = ""
        Dim replaceText As String = ""
        Dim lawLSID As String = ""
        Dim resultText As String
        Dim lawTopType As String = ""

        If drSearch IsNot Nothing Then
            For ii As Integer = 0 To drSearch.Length - 1
                Dim lawIssueObj As JObject = New JObject
                ' Every item carries the encoded value 6 as its revision type.
                revType = UtilString.encodeBase(6)
                lawIssueObj.Add("REV_TYPE", revType)
                ' Column 0 gives the text before revision and column 1 the text after.
                findText = UtilString.encodeBase(drSearch(ii).Item(0))
                replaceText = UtilString.encodeBase(drSearch(ii).Item(1))
                lawIssueObj.Add("REV_BEFORE_TEXT", findText)
                lawIssueObj.Add("REV_AFTER_TEXT", replaceText)
                lawIssueList.Add(lawIssueObj)
            Next
        End If

        lawObject.Add("LS_CLS_BU_NM", UtilString.encodeBase(m_wspc_data_list.LawViewMainLawDataList.LawCPTOFINM))
        ' CLS_TYPE is sent as an array holding this single object.
        lawClustOrgList.Add(lawObject)

        Dim term_list As List(Of String)

        term_list = LawUtil.getAllPartTermList(m_wspc_data_list.LawViewMainLawDataList)

        lawLSID = UtilString.encodeBase(m_wspc_data_list.LawViewMainLawDataList.LawLSID)
        ' The top law type is converted with TypeStringType.명칭약어 before encoding.
        lawTopType = UtilString.encodeBase(UtilLawTypeNameCode.GetLawTypeData(m_wspc_data_list.LawViewMainLawDataList.LawTopType, LawTypeDataUtil.TypeStringType.명칭약어, True))

        Try
            Dim JO_HTTP_WEB As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawBundleRevise, HttpWebHelper.HttpWebServerType.Default)
            JO_HTTP_WEB.WebParameter_Jobject.Add("LS_ID", lawLSID)
            JO_HTTP_WEB.WebParameter_Jobject.Add("UP_LS_CLS_NM", lawTopType)
            JO_HTTP_WEB.WebParameter_Jobject.Add("REV_WORD", lawIssueList)
            JO_HTTP_WEB.WebParameter_Jobject.Add("CLS_TYPE", lawClustOrgList)
            ' POST request with 20000 passed as the timeout argument; the reply JObject is read
            ' below.
            lawObjectWrap = JO_HTTP_WEB.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 20000)
            'RVS_JO_CONTENTS
            Dim ListCount As Integer = CInt(lawObjectWrap.GetValue("LIST1_COUNT"))

            ' No results means no revision: the HWP command data passed in is returned as it is.
            If ListCount = 0 Then

                retRevData = cmdHwpData

                GoTo ExitFunction

            Else

                lawClsTypeList = lawObjectWrap.GetValue("SEARCH_RESULT")

                ' Only the first result item is read.
                resultText = UtilString.decodeBase(lawClsTypeList(0)("RVS_JO_CONTENTS"))

                Dim hwpRevisedCommand As HwpRevisedCommand = New HwpRevisedCommand(m_wspc_data_list.LawViewMainLawDataList.LawName, m_wspc_data_list.LawViewMainLawDataList.LawTopType, m_wspc_data_list.LawViewMainLawDataList.LawType, m_wspc_data_list.LawViewMainLawDataList.LawCPTOFINM, m_wspc_data_list.LawViewMainLawDataList.LawRevType, m_wspc_data_list.LawViewMainLawDataList.LawLawTypeEtcName)

                retRevData = hwpRevisedCommand.makesBundleRevCommand(cmdHwpData, resultText, term_list, revCoreData.m_revl_grp_list)

            End If

        Catch ex2 As System.Threading.ThreadAbortException
            'Thread 종료문제로 추가
            Return Nothing
        Catch ex2 As System.Threading.ThreadInterruptedException
            'Thread 종료문제로 추가
            Return Nothing
        Catch ex As UriFormatException
            '개정문 조회 실패
            Throw New ExceptionLaw(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK)
        Catch ex As System.Net.WebException
            '개정문 조회 실패
            Throw New ExceptionLaw(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK)

        Catch ex As Exception
            ' Thread abort or interrupt returns Nothing; URI and web errors become an ExceptionLaw
            ' with the server-not-working message; any other exception is rethrown here.
            Throw ex
        End Try
' Reached by the GoTo from the zero-result branch and by normal completion of the non-zero branch.
ExitFunction:

        Return retRevData

    End Function

End Class
