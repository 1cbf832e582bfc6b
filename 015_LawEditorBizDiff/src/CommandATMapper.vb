' Resolves revision commands aimed at attached tables onto trees of LawPart nodes, then applies
' each command's change to the modified side of the tree. The first time a table index is looked
' up, getIndexPart finds the matching attached-table view entry and loads its current and previous
' document data, re-downloading it when the entry is flagged. It runs the attached-table parser
' and ATDiffProcess and keeps the resulting original and modified part lists in m_ori_ctxt_list
' and m_mod_ctxt_list, which later lookups and setCreation/setMovement reuse. getLawPart and
' getLawPartByCommand walk those trees recursively to resolve the rest of an index path or free
' command text. The set* methods edit the revised part and its partner reached through
' m_conn_lawi, add diff marks, and keep the command part's m_curr_law_list, m_revv_law_list and
' m_has_root_rev in step; m_rev_core_data is shared state whose view type and table list
' getIndexPart switches while parsing.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Overrides the ICommandMapComposer hooks for the attached-table document type; m_ori_ctxt_list,
''' m_mod_ctxt_list, m_rev_rslt_data, m_rev_core_data and m_skip_upd_lawi are inherited from that
''' base and are read and replaced by the methods here.
''' </summary>
Public Class CommandATMapper
    Inherits ICommandMapComposer

    ''' <summary>
    ''' Neither ByRef argument is reassigned, so the caller's references stay the same, but
    ''' revCoreData itself is changed: its attached-table list is replaced with a new empty list
    ''' before anything else runs.
    ''' </summary>
    Sub New(ByRef revCoreData As RevCoreData, ByRef revResultDataList As List(Of RevCommandGroup))
        revCoreData.m_byla_tbl_list = New List(Of AttachedTable)
        ' The attached-table entries are taken once here from the workspace view data;
        ' setCommandMapKey and getIndexPart scan this list and never reload it.
        Me.m_raw_at_list = revCoreData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil( _
            FrameWork.Com.LawViewType.LAWVIEW_ATTACHED, Nothing).GetLawDataList()
        ' Both context lists start empty, so the first getIndexPart call for a table always goes
        ' to the raw entries and builds the trees.
        Me.m_ori_ctxt_list = New List(Of LawPart)
        Me.m_mod_ctxt_list = New List(Of LawPart)
        Me.m_rev_rslt_data = revResultDataList
        Me.m_rev_core_data = revCoreData
        Me.u_text_util = New TextCorrectUtil
    End Sub

    ''' <summary>
    ''' Attached-table view entries; each gives the index text compared in lookups (Current), the
    ''' key copied into m_map_key, and current/previous origin document data that getIndexPart may
    ''' rewrite in place.
    ''' </summary>
    Private m_raw_at_list As List(Of View.LawViewMainLawDataSub)
    ''' <summary>
    ''' Used only to normalise special characters in re-downloaded document text before it is stored
    ''' back into a view entry.
    ''' </summary>
    Private u_text_util As TextCorrectUtil

    ''' <summary>
    ''' Splits a full index description on every defined command pattern, then breaks each piece
    ''' into item strings. A piece that parses into no items is kept whole, so no text is lost and
    ''' the output keeps the input order. setCreation uses the result to derive the parent path of a
    ''' new part.
    ''' </summary>
    Public Overrides Function splitIndexPattern(ByVal fullIndexDesc As String) As List(Of String)
        Dim pSplitIndexList As List(Of String) = _
            FrameWork.Com.UtilString.splitPatterns(fullIndexDesc, FrameWork.Com.PatternDefined.COMMAND_PATTERN_ALL_DEFINED, False)
        Dim splinIdxList As New List(Of String)
        For Each idx As String In pSplitIndexList
            Dim pArrItemList As New List(Of String)
            Dim pArrTypeList As New List(Of LawPartType)
            IndexParser.PARSE_ITEM_FROM_ROW(idx, pArrItemList, pArrTypeList)
            ' Parsed items replace the piece; with nothing parsed the raw piece itself is passed
            ' on.
            If pArrItemList.Count > 0 Then
                splinIdxList.AddRange(pArrItemList)
            Else
                splinIdxList.Add(idx)
            End If
        Next
        Return splinIdxList
    End Function

    ''' <summary>
    ''' For every attached-table command part with a current part, finds the view entry whose
    ''' Current text equals the index symbol of the part returned by getProgenitor. It copies that
    ''' entry's m_law_key into the command part, the current part and the current part's connected
    ''' partner. Groups with no individual commands, other document types, empty current lists or no
    ''' matching entry are left as they are.
    ''' </summary>
    Public Sub setCommandMapKey()
        ' 2013.09.09 지침 3
        ' 연결된 별표 어디에
        For Each revGroup As RevCommandGroup In m_rev_rslt_data
            If revGroup.m_revl_indi_list IsNot Nothing AndAlso revGroup.m_revl_indi_list.Count > 0 Then
                If revGroup.DocumentType = CommandDocumentType.DOCUMENT_AT Then
                    For Each commandPart As RevCommandPart In revGroup.m_revl_indi_list
                        If commandPart.m_curr_law_list IsNot Nothing AndAlso commandPart.m_curr_law_list.Count > 0 Then
                            ' Only the first current part of each command decides the key; any
                            ' further current parts are not looked at.
                            Dim curr As LawPart = commandPart.m_curr_law_list(0)
                            If curr IsNot Nothing Then
                                Dim cLaw As LawPart = curr.getProgenitor
                                If cLaw IsNot Nothing Then
                                    For Each viewata As Biz.Structure.View.LawViewMainLawDataSub In m_raw_at_list
                                        ' Exact, untrimmed comparison, unlike getIndexPart, which
                                        ' trims the index text first; the first matching entry
                                        ' wins because of the Exit For below.
                                        If cLaw.m_indx_symb IsNot Nothing AndAlso cLaw.m_indx_symb.Equals(viewata.Current) Then
                                            commandPart.m_map_key = viewata.m_law_key
                                            If curr IsNot Nothing Then
                                                curr.m_map_key = viewata.m_law_key
                                            End If
                                            If curr IsNot Nothing AndAlso curr.m_conn_lawi IsNot Nothing Then
                                                curr.m_conn_lawi.m_map_key = viewata.m_law_key
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 해당 인덱스 LawPart를 만드다. (비지니스 파트 체계)
    ''' </summary>
    ''' <param name="revGroup"></param>
    ''' <param name="commandPart"></param>
    ''' <param name="splitIndexList"></param>
    ''' <param name="isCurrent"></param>
    ''' <param name="exceptMove"></param>
    Public Overrides Function getIndexPart(ByVal revGroup As RevCommandGroup, ByVal commandPart As RevCommandPart, ByVal splitIndexList As List(Of String), ByVal isCurrent As Boolean, _
                                           Optional ByVal exceptMove As Boolean = False) As LawPart

        ' Returns the part named by the index path, or Nothing. The first element of
        ' splitIndexList names the table; it is removed from the caller's list before the rest is
        ' resolved, so callers must not rely on the list afterwards.
        Dim curcurLaw As LawPart = Nothing
        Try
            ' An empty or missing path returns before any cache is touched or any table is loaded.
            If splitIndexList Is Nothing OrElse splitIndexList.Count = 0 Then Return Nothing

            If Me.m_ori_ctxt_list Is Nothing Then
                Me.m_ori_ctxt_list = New List(Of LawPart)
            End If

            Dim isFound As Boolean = False
            ' Looks for the table among the already built original parts; there is no Exit For, so
            ' if several parts share the symbol the last one wins. A failing element is logged and
            ' skipped.
            If Me.m_ori_ctxt_list.Count > 0 Then
                For Each curLaw As LawPart In Me.m_ori_ctxt_list
                    Try
                        If curLaw.m_indx_symb IsNot Nothing AndAlso curLaw.m_indx_symb.Equals(splitIndexList(0)) Then
                            curcurLaw = curLaw
                            isFound = True
                        End If
                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                    End Try
                Next
            End If

            ' Not cached yet: build the trees from the first raw view entry whose Current text
            ' equals the trimmed first index element.
            If isFound = False Then
                For Each viewata As Biz.Structure.View.LawViewMainLawDataSub In Me.m_raw_at_list
                    If splitIndexList(0).Trim.Equals(viewata.Current) Then
                        ' The edit control is used only to load and read back document data; the
                        ' Finally below disposes it on every path.
                        Dim raw_hwp_ctrl As New FrameWork.HwpControl.LEHwpEdit
                        Try
                            ' 2013.06.04 현행 별표
                            raw_hwp_ctrl.SetData(viewata.LawViewHwpData(LawWorkDetType.CURR_ORIGIN).HwpData, False)

                            ' The map key is set on the command part as soon as the table entry is
                            ' found, before any parsing, so it stays set even if the parse fails
                            ' later.
                            commandPart.m_map_key = viewata.m_law_key
                            If curcurLaw IsNot Nothing Then
                                curcurLaw.m_map_key = viewata.m_law_key
                            End If
                            If curcurLaw IsNot Nothing AndAlso curcurLaw.m_conn_lawi IsNot Nothing Then
                                curcurLaw.m_conn_lawi.m_map_key = viewata.m_law_key
                            End If

                            ' 연혁정보 없는 경우 - 국영문대비표, 별표
                            If viewata.LawViewDataFileStateType = LawViewDataFileStateType.DOWNLOAD_SUCCESS_WRONG_INDX Then
                                Dim rcvCurrHwpPath As String = UtilHttpWeb.HttpKlawFileDownLoad(viewata.LawViewHwpData(LawWorkDetType.CURR_ORIGIN).LawViewHwpDataWebUrl, viewata.LawViewHwpData(LawWorkDetType.PREV_ORIGIN).LawViewHwpDataWebUrl, True, Nothing)
                                ' The file is opened only when a non-empty path came back; GetData
                                ' is called in either case.
                                If rcvCurrHwpPath IsNot Nothing AndAlso rcvCurrHwpPath.Length > 0 Then
                                    raw_hwp_ctrl.UtilHwp.Open(rcvCurrHwpPath, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                                End If
                                Dim curr_cdata As String = raw_hwp_ctrl.UtilHwp.GetData(False)
                                ' The control is cleared after each read, before the
                                ' previous-origin file is opened into it.
                                raw_hwp_ctrl.UtilHwp.Clear()
                                Dim qMarkCheck As New CheckQMark
                                curr_cdata = qMarkCheck.CheckReplace(curr_cdata, True)

                                curr_cdata = u_text_util.updateSpecCharsHwp(curr_cdata, 0, Nothing, 0, True)
                                viewata.LawViewHwpData(LawWorkDetType.CURR_ORIGIN).HwpData = curr_cdata

                                ' Same steps for the previous origin, with the URL arguments in
                                ' the opposite order to the current-origin call.
                                Dim rcvPrevHwpPath As String = UtilHttpWeb.HttpKlawFileDownLoad(viewata.LawViewHwpData(LawWorkDetType.PREV_ORIGIN).LawViewHwpDataWebUrl, viewata.LawViewHwpData(LawWorkDetType.CURR_ORIGIN).LawViewHwpDataWebUrl, True, Nothing)

                                If rcvPrevHwpPath IsNot Nothing AndAlso rcvPrevHwpPath.Length > 0 Then
                                    raw_hwp_ctrl.UtilHwp.Open(rcvPrevHwpPath, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.modeReadOnly, False)
                                End If
                                Dim prev_cdata As String = raw_hwp_ctrl.UtilHwp.GetData(False)
                                raw_hwp_ctrl.UtilHwp.Clear()

                                prev_cdata = qMarkCheck.CheckReplace(prev_cdata, True)

                                prev_cdata = u_text_util.updateSpecCharsHwp(prev_cdata, 0, Nothing, 0, True)
                                viewata.LawViewHwpData(LawWorkDetType.PREV_ORIGIN).HwpData = prev_cdata

                                ' Reset only after both texts are stored, so an exception above
                                ' leaves the entry still flagged for re-download.
                                viewata.LawViewDataFileStateType = LawViewDataFileStateType.DOWNLOAD_NOT
                            End If
                        Catch thEx1 As Threading.ThreadAbortException
                        Catch thEx2 As Threading.ThreadInterruptedException
                        Catch ex As Exception
                            ' Other failures are logged and rethrown to the outer catch, which
                            ' logs again and returns Nothing because no table part has been chosen
                            ' yet; the two thread exceptions above are caught without logging or
                            ' rethrowing.
                            UtilLog.DateLog(ex)
                            Throw ex
                        Finally
                            raw_hwp_ctrl.Dispose()
                        End Try

                        ' The shared core data is switched to the attached-table view and its
                        ' table list is emptied so that the parser and diff run on this table
                        ' alone; the saved view type is put back once the trees are built.
                        Dim saveViewTypeName As LawViewType = Me.m_rev_core_data.m_view_type
                        Dim raw_hwp_data_curr As String = viewata.LawViewHwpData(LawWorkDetType.CURR_ORIGIN).HwpData
                        Dim raw_hwp_data_prev As String = viewata.LawViewHwpData(LawWorkDetType.PREV_ORIGIN).HwpData
                        Me.m_rev_core_data.m_byla_tbl_list.Clear()
                        Me.m_rev_core_data.m_view_type = LawViewType.LAWVIEW_ATTACHED
                        Dim diff_at_process As IDocRevProcess = Nothing
                        Dim at_doc_parser As New LawEditor.Biz.Structure.ATFMDocumentParser(Me.m_rev_core_data, True)
                        ' Both the current and the previous data are parsed together, along with
                        ' the entry's key and revision part type, so the diff below has both
                        ' sides.
                        at_doc_parser.SetAttachedTable(raw_hwp_data_curr, raw_hwp_data_prev, viewata.m_law_key, viewata.LawRevPartType, False)
                        ' The diff process shares the same core data the parser just filled;
                        ' preProcess must run before m_ori_law_list and m_rev_law_list are read.
                        diff_at_process = New ATDiffProcess(Me.m_rev_core_data)
                        diff_at_process.preProcess()
                        ' If the diff yields no original parts, the caches keep their old contents
                        ' and curcurLaw stays Nothing, so a path with further elements returns
                        ' Nothing below.
                        If diff_at_process.m_ori_law_list.Count > 0 Then
                            ' The last original part becomes the table part. Both caches are
                            ' replaced by the diff's lists, so later lookups, setCreation and
                            ' setMovement all work on this table's trees.
                            curcurLaw = diff_at_process.m_ori_law_list(diff_at_process.m_ori_law_list.Count - 1)
                            m_ori_ctxt_list = diff_at_process.m_ori_law_list
                            m_mod_ctxt_list = diff_at_process.m_rev_law_list

                            ' 2013.11.06 별표 기본구조 작성
                            Dim sentsController As New SentencesController(Me.m_rev_core_data, _
                                                                           Me.m_ori_ctxt_list, Me.m_mod_ctxt_list, Me.m_rev_core_data.m_view_type, False)
                            sentsController.removePlain(False)
                            Dim htcForCmd As New HierarchicalTreeConnector(Me.m_rev_core_data)
                            htcForCmd.splitSentenceToWordList(Me.m_ori_ctxt_list, Me.m_mod_ctxt_list, New List(Of WordChanges))
                            sentsController.setIndexOrder(Me.m_ori_ctxt_list)
                            sentsController.setIndexOrder(Me.m_mod_ctxt_list)
                            htcForCmd.connectTo(Me.m_ori_ctxt_list, Me.m_mod_ctxt_list, True)
                        End If
                        Me.m_rev_core_data.m_view_type = saveViewTypeName
                        ' Only the first matching view entry is ever processed.
                        Exit For
                    End If
                Next
            End If

            ' Consumes the table element from the caller's list; what remains is the path below
            ' the table.
            splitIndexList.RemoveAt(0)

            ' index list 가 다 떨어진 경우
            If splitIndexList.Count = 0 Then
                Dim targetIdxList As String = commandPart.m_rev_indi
                If targetIdxList.Contains("""") Then
                    targetIdxList = targetIdxList.Substring(0, targetIdxList.IndexOf(""""))
                End If
                ' A second cut at the first occurrence of the character produced by Chr(-24144).
                If targetIdxList.Contains(Chr(-24144)) Then targetIdxList = targetIdxList.Substring(0, targetIdxList.IndexOf(Chr(-24144)))
                ' Text containing "별지와 같이", or ending in "삭제한다.", marks the command as acting on
                ' the whole table (m_has_root_rev) and returns the table part.
                If targetIdxList.Contains("별지와 같이") Then
                    ' 첫번째 내용이 ‘ 별지와 같이 일괄개정’ 
                    commandPart.m_has_root_rev = True
                ElseIf splitIndexList.Count = 0 AndAlso targetIdxList.EndsWith("삭제한다.") Then
                    ' 첫번째 내용이 ‘전단’ 을 ‘파낸다.
                    commandPart.m_has_root_rev = True
                ElseIf targetIdxList.Contains("제목") AndAlso _
                    curcurLaw.m_child_list IsNot Nothing AndAlso curcurLaw.m_child_list.Count > 0 Then
                    Return curcurLaw.m_child_list(0)
                End If
                Return curcurLaw
            End If

            ' Further path elements but no table part: there is nothing to descend into.
            If curcurLaw Is Nothing Then
                Return Nothing
            End If

            ' getLawPart takes its list ByRef and rewrites it while matching, so it gets a copy
            ' and splitIndexList stays intact for the fallback searches.
            Dim splitIndexList2 As List(Of String) = New List(Of String)
            For Each splitIndex As String In splitIndexList
                splitIndexList2.Add(splitIndex)
            Next
            ' First try: resolve the remaining path among the original table part's children.
            Dim foundLaw As LawPart = getLawPart(curcurLaw.m_child_list, splitIndexList2)

            ' Fallback on the modified tree with a fresh copy of the path. When that tree is a
            ' single INDEX_SYMB root, its children are searched, so the table symbol itself is
            ' never matched against the path.
            If foundLaw Is Nothing AndAlso splitIndexList.Count > 0 Then
                splitIndexList2 = New List(Of String)
                For Each splitIndex As String In splitIndexList
                    splitIndexList2.Add(splitIndex)
                Next
                If Me.m_mod_ctxt_list.Count = 1 AndAlso _
                   Me.m_mod_ctxt_list(0).m_indx_type = LawPartType.INDEX_SYMB Then
                    foundLaw = DiffUtils.getLawPart(Me.m_mod_ctxt_list(0).m_child_list, splitIndexList2, True, False, False)
                Else
                    foundLaw = DiffUtils.getLawPart(Me.m_mod_ctxt_list, splitIndexList2, True, False, False)
                End If
                ' Last resort: if the raw command text starts with the table symbol, the first
                ' occurrence of the symbol is removed and the rest of the text is matched against
                ' the original children by getLawPartByCommand. Example: symbol "T 2", command "T
                ' 2 비고란 ..." gives "비고란 ...".
                If foundLaw Is Nothing AndAlso curcurLaw.m_indx_symb IsNot Nothing AndAlso commandPart.m_rev_indi.Trim.StartsWith(curcurLaw.m_indx_symb) Then
                    Dim trim_cmd As String = UtilString.ReplaceFirst(commandPart.m_rev_indi.Trim, curcurLaw.m_indx_symb, "", 0).Trim
                    foundLaw = getLawPartByCommand(curcurLaw.m_child_list, trim_cmd.Trim)
                End If
            End If

            ' The result may be Nothing when every search fails.
            curcurLaw = foundLaw
        Catch ex As Exception
            ' On an exception the part held at that moment is returned, which may be the table
            ' part rather than the part the path names.
            UtilLog.DateLog(ex)
        End Try

        Return curcurLaw

    End Function

    ''' <summary>
    ''' 2017.04.18
    ''' </summary>
    ''' <param name="pLawPartList"></param>
    ''' <param name="indexList"></param>
    Public Function getLawPart(ByVal pLawPartList As List(Of LawPart), _
                               ByRef indexList As List(Of String)) As LawPart
        If pLawPartList Is Nothing OrElse indexList.Count > 0 AndAlso indexList(0) Is Nothing Then Return Nothing
        Try
            Dim foundLaw As LawPart = Nothing
            ' indexcopy_list is the working path consumed during matching; index_list holds every
            ' candidate spelling of the first element.
            Dim indexcopy_list As New List(Of String)
            Dim index_list As New List(Of String)
            For Each idx As String In indexList
                indexcopy_list.Add(idx)
            Next
            If indexList.Count = 0 Then
                Return Nothing
            End If
            Dim targetIndx As String = indexList(0).Trim
            ' One trailing particle is removed before matching. Example: "X란" gives "X"; "X의"
            ' gives "X".
            If targetIndx.Trim.EndsWith("란") Or targetIndx.Trim.EndsWith("의") Then
                targetIndx = targetIndx.Trim.Substring(0, targetIndx.Trim.Length - 1).Trim
            End If
            index_list.Add(targetIndx)
            ' Adds each piece split at '의' and every forward joining of the pieces with "의 " as
            ' candidates, skipping duplicates. Example: "A의 B의 C" gives "A의 B의 C", "A", "A의 B",
            ' "B", "B의 C", "C".
            If targetIndx.Contains("의 ") Then
                Dim sp As String() = targetIndx.Split("의"c)
                For i As Integer = 0 To sp.Length - 1
                    Dim sp1 As String = sp(i)
                    If Not index_list.Contains(sp1.Trim) Then
                        index_list.Add(sp1.Trim)
                    End If
                    For j As Integer = i + 1 To sp.Length - 1
                        Dim sp2 As String = sp(j)
                        If sp1.Trim.Length > 0 Then
                            sp1 += "의 " & sp2.Trim
                        Else
                            sp1 = sp2.Trim
                        End If
                        If Not index_list.Contains(sp1.Trim) Then
                            index_list.Add(sp1.Trim)
                        End If
                    Next
                Next
            End If

            Dim index_list_right As New List(Of String)

            For Each indx As String In index_list
                index_list_right.Add(FrameWork.Com.UtilString.removeBlank(indx).Trim)
            Next

            ' The parts are tried in list order; the first candidate that resolves the path is
            ' returned.
            For idx As Integer = 0 To pLawPartList.Count - 1
                Dim pLaw As LawPart = pLawPartList(idx)
                Dim indexDesc As String = IndexParser.getLawIndexDesc(pLaw, False, False)
                ' A description ending in "제명" is treated as "제목", so both spellings in a command
                ' reach the same part.
                If indexDesc.EndsWith("제명") Then
                    indexDesc = "제목"
                End If
                ' Cells and tables are described by their cell index text with "#" as separator;
                ' the checks below accept the "#" read as a space or removed.
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Or _
                   pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_TB Then
                    Dim col_row As LawCommonCd.ContextType = Nothing
                    indexDesc = TableCellUtils.getCellIndexDesc(pLaw, col_row, True, "#")
                End If
                ' A part is a candidate when one of the spellings equals its description, with "#"
                ' as a space or dropped, or its description followed by "에".
                If index_list.Contains(indexDesc.Replace("#", " ")) OrElse _
                   index_list.Contains(indexDesc.Replace("#", "")) OrElse _
                   index_list.Contains(indexDesc & "에") Then
                    ' Exact match on the stripped target: consume the element and resolve the rest
                    ' among this part's children.
                    If indexDesc.Trim.Equals(targetIndx.Replace("#", " ").Trim) OrElse _
                       indexDesc.Trim.Equals(targetIndx.Replace("#", "").Trim) Then
                        ' Compared with the raw element, so an element that lost a trailing
                        ' particle above is not removed here.
                        If indexcopy_list(0) = indexDesc.Replace("#", " ") Then
                            indexcopy_list.RemoveAt(0)
                        End If
                        ' 2015.03.19 
                        ' 내용 부분 변경 커맨드인 경우 ~에서 ~으로 변경 커맨드 등 인덱스 위치에서 텍스트 변경 커맨드
                        If indexcopy_list.Count = 1 Then
                            Dim partIndex As String = indexcopy_list(0).Trim
                            If partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMain Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSub Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPre Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartPost Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPost Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPost Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartMainPostNew Or _
                               partIndex = FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartSubPostNew Or _
                               partIndex.EndsWith(FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.PartIndexEtcUnit) Then
                                Return pLaw
                            End If
                        End If
                        If indexcopy_list.Count = 0 Then Return pLaw
                        ' The remaining path is written back into the caller's list before
                        ' descending.
                        indexList.Clear()
                        For Each row As String In indexcopy_list
                            indexList.Add(row)
                        Next
                        foundLaw = getLawPart(pLaw.m_child_list, indexcopy_list)
                        ' Children did not resolve the rest: if this part lies inside a table
                        ' cell, the cell's other children are tried with the saved path. This only
                        ' happens when the part is actually among them (checkRemove).
                        If foundLaw Is Nothing Then
                            Dim pCell As LawTbCell = TableCellUtils.getCellPart(pLaw)
                            If pCell IsNot Nothing Then
                                indexcopy_list.Clear()
                                For Each idxRow As String In indexList
                                    indexcopy_list.Add(idxRow)
                                Next

                                Dim _child_list As New List(Of LawPart)
                                Dim checkRemove As Boolean = False
                                For Each _cx As LawPart In _
                                    pCell.m_child_list
                                    If _cx.Equals(pLaw) Then
                                        checkRemove = True
                                    Else
                                        _child_list.Add(_cx)
                                    End If
                                Next
                                If checkRemove Then
                                    foundLaw = getLawPart(_child_list, indexcopy_list)
                                End If
                                If foundLaw IsNot Nothing Then
                                    Return foundLaw
                                End If
                            End If
                            ' The path is restored so that the next sibling and the container
                            ' descent below start from the same elements.
                            indexcopy_list.Clear()
                            For Each row As String In indexList
                                indexcopy_list.Add(row)
                            Next
                        Else
                            Return foundLaw
                        End If
                    ElseIf targetIndx.EndsWith("에") AndAlso targetIndx.Substring(0, targetIndx.Length - 1).StartsWith(indexDesc.Trim) Then
                        Dim clone_list As String = UtilString.ReplaceFirst(indexcopy_list(0), indexDesc.Trim & "에", "", 0).Trim
                        If clone_list.Length = 0 Then
                            ' 즉 for에 의한 항, 목에 적용
                            indexcopy_list.RemoveAt(0)
                            If indexcopy_list.Count = 0 Then Return pLaw
                        End If
                        foundLaw = getLawPart(pLaw.m_child_list, indexcopy_list)
                        If foundLaw IsNot Nothing Then
                            Return foundLaw
                        End If
                    ElseIf targetIndx.Trim.StartsWith(indexDesc.Replace("#", " ").Trim) OrElse targetIndx.Trim.StartsWith(indexDesc.Replace("#", "").Trim) Then
                        Dim clone_list As String = UtilString.ReplaceFirst(indexcopy_list(0), indexDesc.Trim, "", 0).Trim
                        indexcopy_list(0) = clone_list
                        If indexcopy_list(0).StartsWith("의 ") Then
                            indexcopy_list(0) = UtilString.ReplaceFirst(indexcopy_list(0), "의 ", "", 0).Trim
                        End If
                        foundLaw = getLawPart(pLaw.m_child_list, indexcopy_list)
                        If foundLaw IsNot Nothing Then
                            Return foundLaw
                        End If
                    ElseIf targetIndx.Trim.EndsWith(indexDesc.Replace("#", " ").Trim) OrElse targetIndx.Trim.EndsWith(indexDesc.Replace("#", " ").Trim) Then
                        Dim clone_list As String = UtilString.ReplaceFirst(indexcopy_list(0), indexDesc.Trim, "#@#", 0).Trim
                    End If
                Else
                    ' The description did not match: a cell is tried by its column header instead,
                    ' with the same exact and prefix rules as above.
                    If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Then
                        Dim valueStr As String = ""
                        Dim indexDesc2 As String = TableCellUtils.getColumnHeaderDesc(pLaw, Nothing, valueStr)
                        If index_list.Contains(indexDesc2.Replace("#", "")) OrElse _
                           index_list.Contains(indexDesc2.Replace("#", " ")) Then
                            If indexDesc2.Trim.Equals(targetIndx.Replace("#", "").Trim) OrElse _
                               indexDesc2.Trim.Equals(targetIndx.Replace("#", " ").Trim) Then
                                ' 해당 셀 이하
                                indexcopy_list.RemoveAt(0)
                                If indexcopy_list.Count = 0 Then
                                    Return pLaw
                                End If
                                foundLaw = Me.getLawPart(pLaw.m_child_list, indexcopy_list)
                                If foundLaw IsNot Nothing Then
                                    Return foundLaw
                                End If
                            ElseIf targetIndx.Trim.StartsWith(indexDesc2.Replace("#", "").Trim) OrElse _
                                   targetIndx.Trim.StartsWith(indexDesc2.Replace("#", " ").Trim) Then
                                indexcopy_list(0) = UtilString.ReplaceFirst(indexcopy_list(0), indexDesc2.Trim, "", 0).Trim
                                If indexcopy_list(0).StartsWith("의 ") Then
                                    indexcopy_list(0) = UtilString.ReplaceFirst(indexcopy_list(0), "의 ", "", 0).Trim
                                End If
                                foundLaw = Me.getLawPart(pLaw.m_child_list, indexcopy_list)
                                If foundLaw IsNot Nothing Then
                                    Return foundLaw
                                End If
                            End If
                        ElseIf pLaw IsNot Nothing Then
                            foundLaw = getLawPart(pLaw.m_child_list, indexcopy_list)
                            If foundLaw IsNot Nothing Then
                                Return foundLaw
                            End If
                        End If
                    End If
                End If
                ' Areas, and cells with a sub number above zero, are treated as transparent:
                ' whatever path remains is also tried among their children. In VB And binds
                ' tighter than Or, so the sub-number test applies only to cells.
                If indexcopy_list.Count > 0 AndAlso _
                    (pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_AREA _
                    Or pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL And pLaw.m_item_sno > 0) Then
                    foundLaw = getLawPart(pLaw.m_child_list, indexcopy_list)
                    If foundLaw IsNot Nothing Then
                        Return foundLaw
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the whole search at this level with Nothing.
            UtilLog.DateLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' LawPart 찾기 보조함수
    ''' </summary>
    ''' <param name="pLawPartList"></param>
    ''' <param name="command"></param>
    Public Shared Function getLawPartByCommand(ByVal pLawPartList As List(Of LawPart), _
                                               ByVal command As String) As LawPart
        If command Is Nothing OrElse command.Trim.Length = 0 Then Return Nothing
        Try
            Dim foundLaw As LawPart = Nothing
            Dim isFoundIntend As Boolean = False
            For Each pLaw As LawPart In pLawPartList
                ' An area is searched with the full text before its own description is compared,
                ' so matches inside areas win over the area itself.
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_AREA Then
                    foundLaw = getLawPartByCommand(pLaw.m_child_list, command.Trim)
                    If foundLaw IsNot Nothing Then
                        Return foundLaw
                    End If
                End If
                Dim indexDesc As String = IndexParser.getLawIndexDesc(pLaw, False, False)
                If indexDesc.EndsWith("제명") Then
                    indexDesc = "제목"
                End If
                If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Or _
                   pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_TB Then
                    Dim col_row As LawCommonCd.ContextType = Nothing
                    ' Cell and table descriptions use a space as separator here, whereas
                    ' getLawPart uses "#".
                    indexDesc = TableCellUtils.getCellIndexDesc(pLaw, col_row, True, " ")
                End If
                If Not indexDesc.Trim.Length = 0 AndAlso command.Trim.StartsWith(indexDesc) Then
                    ' A "desc란 " prefix names the cell's content: the first content child is
                    ' returned when there is one, else the part itself.
                    If command.StartsWith(indexDesc & "란 ") Then
                        If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Then
                            Dim cont_row As LawPart = TableCellUtils.firstChildContentsLaw(pLaw, True)
                            If cont_row IsNot Nothing Then
                                Return cont_row
                            End If
                        End If
                        Return pLaw
                    ElseIf command.StartsWith(indexDesc & "의 ") Then
                        ' command is reassigned here, and the shortened text is also what the
                        ' later siblings in this loop are compared against.
                        command = UtilString.ReplaceFirst(command, indexDesc & "의 ", "", 0).Trim
                    ElseIf command.StartsWith(indexDesc & "란의 ") Then
                        command = UtilString.ReplaceFirst(command, indexDesc & "란의 ", "", 0).Trim
                    Else
                        command = UtilString.ReplaceFirst(command, indexDesc, "", 0).Trim
                    End If
                    Dim col_header As String = ""
                    ' Inside a table, the chain from this part through firstChildCellLaw is
                    ' walked, and the first cell whose column header occurs in the remaining text
                    ' is returned.
                    If pLawPartList.Count > 0 AndAlso isFoundIntend = False Then
                        Dim pTbPart As LawEditor.Biz.Structure.LawTb = LawEditor.Biz.Structure.TableCellUtils.getTablePart(pLawPartList(0))
                        If pTbPart IsNot Nothing Then
                            Dim p_list As New List(Of LawTbCell)
                            Dim pCell As LawTbCell
                            Try
                                ' For a part that is not a cell the cast throws and the exception
                                ' is ignored.
                                pCell = CType(pLaw, LawTbCell)
                            Catch ex As Exception

                            End Try
                            Do While True
                                col_header = LawEditor.Biz.Structure.TableCellUtils.getColumnHeaderDesc(pCell, Nothing, "")
                                If command.Trim.Contains(col_header.Trim) Then
                                    Return pCell
                                End If
                                pCell = LawEditor.Biz.Structure.TableCellUtils.firstChildCellLaw(pCell, False)
                                ' Stops at the end of the chain or at a cell already visited, so a
                                ' cyclic chain cannot loop forever.
                                If pCell Is Nothing OrElse p_list.Contains(pCell) Then
                                    Exit Do
                                End If
                                p_list.Add(pCell)
                            Loop
                        End If
                    End If

                    ' Nothing left after the prefix: this part is the target.
                    If command.Trim.Length = 0 Then
                        Return pLaw
                    End If
                    foundLaw = getLawPartByCommand(pLaw.m_child_list, command.Trim)
                    If foundLaw IsNot Nothing Then
                        isFoundIntend = True
                        Return foundLaw
                    End If
                End If
            Next


            ' Fallback pass with the text as it now stands: a cell is described by its column
            ' header, and only a "desc란 " prefix counts, returning the first content child or the
            ' part.
            If isFoundIntend = False Then
                For Each pLaw As LawPart In pLawPartList
                    Dim indexDesc As String = IndexParser.getLawIndexDesc(pLaw, False, False)

                    If pLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Then
                        indexDesc = TableCellUtils.getColumnHeaderDesc(pLaw, Nothing, "")
                    End If
                    If Not indexDesc.Trim.Length = 0 AndAlso command.StartsWith(indexDesc) Then
                        If command.StartsWith(indexDesc & "란 ") Then
                            Dim cont_row As LawPart = TableCellUtils.firstChildContentsLaw(pLaw, True)
                            If cont_row IsNot Nothing Then
                                Return cont_row
                            End If
                            Return pLaw
                        End If
                    End If
                Next

            End If


        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' LawPart의 REVISION PART가 설정됨. (증보 변경 증보)
    ''' </summary>
    ''' <param name="revLaw"></param>
    ''' <param name="commandPart"></param>
    ''' <param name="wordChangeList"></param>
    Public Overrides Sub setPartRevision(ByRef revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal wordChangeList As List(Of WordChanges))

        Dim orgLaw As LawPart = revLaw
        If revLaw Is Nothing Then
            Exit Sub
        End If
        ' After this step revLaw is the revised side and orgLaw its current-side partner,
        ' whichever side the caller passed in.
        If revLaw.m_conn_lawi IsNot Nothing Then
            If revLaw.m_is_curr = True Then
                revLaw = revLaw.m_conn_lawi
            End If
            orgLaw = revLaw.m_conn_lawi
        End If

        ' sv is the text to replace and dv its replacement, taken from the command.
        Dim sv As String = commandPart.m_curr_data
        Dim dv As String = commandPart.m_revv_data

        ' For a cell, the first content part on the current side whose text contains the old text
        ' and which has a partner is chosen, and the edit moves to that partner.
        If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_CELL Then
            Dim cell_list As List(Of LawPart) = TableCellUtils.getChildContentsList(orgLaw, orgLaw.m_item_sno, False)
            For Each clPart As LawPart In cell_list
                If clPart.m_ctxt_cont IsNot Nothing AndAlso _
                   clPart.m_ctxt_cont.Contains(commandPart.m_curr_data) AndAlso clPart.m_conn_lawi IsNot Nothing Then
                    orgLaw = clPart
                    revLaw = orgLaw.m_conn_lawi
                    Exit For
                End If
            Next

        End If
        ' 2017.09.15
        If revLaw IsNot Nothing AndAlso revLaw.m_indx_type = LawPartType.INDEX_AREA AndAlso _
            commandPart IsNot Nothing AndAlso commandPart.m_rev_area <> LawRevPartArea.REVISION_ALL_AREA AndAlso _
            revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
            Not revLaw.m_child_list(0).m_is_indx_symb_prn AndAlso _
            commandPart.m_rev_area <> LawRevPartArea.REVISION_SAME_AREA_PRE_POST Then
            revLaw = revLaw.m_child_list(0)
        End If

        ' A command with no current parts is given them: the partners of its revised parts, or
        ' else revLaw's partner (or revLaw itself), with revLaw recorded as revised when that list
        ' is empty.
        If commandPart.m_curr_law_list Is Nothing OrElse _
           commandPart.m_curr_law_list.Count = 0 Then
            If commandPart.m_revv_law_list IsNot Nothing AndAlso _
               commandPart.m_revv_law_list.Count > 0 Then
                If commandPart.m_curr_law_list Is Nothing Then
                    commandPart.m_curr_law_list = New List(Of LawPart)
                End If
                For Each m_law As LawPart In commandPart.m_revv_law_list
                    If m_law.m_conn_lawi IsNot Nothing Then
                        commandPart.m_curr_law_list.Add(m_law.m_conn_lawi)
                    End If
                Next
            Else
                If commandPart.m_curr_law_list Is Nothing Then
                    commandPart.m_curr_law_list = New List(Of LawPart)
                End If
                If revLaw.m_conn_lawi IsNot Nothing Then
                    commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
                Else
                    commandPart.m_curr_law_list.Add(revLaw)
                End If
                If commandPart.m_revv_law_list Is Nothing OrElse commandPart.m_revv_law_list.Count = 0 Then
                    If commandPart.m_revv_law_list Is Nothing Then
                        commandPart.m_revv_law_list = New List(Of LawPart)
                    End If
                    commandPart.m_revv_law_list.Add(revLaw)
                End If
            End If
        End If

        Select Case commandPart.m_rev_area
            ' Same-area change: for index parts the replacement runs on both the text after the
            ' symbol and the full content; for an area it runs on the first child, so both fields
            ' stay consistent.
            Case LawRevPartArea.REVISION_SAME_AREA
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    If revLaw.m_indx_type = LawPartType.INDEX_AREA Then
                        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
                            Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                            revLaw.m_child_list(0).m_indx_else = _
                                UtilString.Replace(revLaw.m_child_list(0).m_indx_else, sv, dv, commandPart.m_is_multi, 0)
                            revLaw.m_child_list(0).m_ctxt_cont = _
                                UtilString.Replace(revLaw.m_child_list(0).m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                        End If
                    Else
                        revLaw.m_indx_else = UtilString.Replace(revLaw.m_indx_else, sv, dv, commandPart.m_is_multi, 0)
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                    End If
                ElseIf revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_TB AndAlso _
                    revLaw.m_cont_type = LawCommonCd.NoSymbolType.TABLE_NOSYMBOL_NULL Then
                    ' 동일 구역내 변경 () , <>
                    If (sv.Contains("(") And sv.Contains(")") And dv.Contains("(") And dv.Contains(")")) Then
                        Dim pre_str As String = dv.Substring(0, dv.IndexOf("("))
                        Dim post_str As String = dv.Substring(dv.IndexOf("("))
                        If pre_str.Trim.Length > 0 Then
                            revLaw.m_ctxt_cont = pre_str
                        End If
                        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                            revLaw.m_child_list(0).m_ctxt_cont = post_str
                        End If
                    Else
                        revLaw.m_ctxt_cont = dv
                    End If
                Else
                    If revLaw.m_ctxt_cont IsNot Nothing Then
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                    End If
                End If
            ' Title changes edit the same fields as a same-area change.
            Case LawRevPartArea.REVISION_TITLE
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    If revLaw.m_indx_type = LawPartType.INDEX_AREA Then
                        If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
                            Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                            revLaw.m_child_list(0).m_indx_else = _
                                UtilString.Replace(revLaw.m_child_list(0).m_indx_else, sv, dv, commandPart.m_is_multi, 0)
                            revLaw.m_child_list(0).m_ctxt_cont = _
                                UtilString.Replace(revLaw.m_child_list(0).m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                        End If
                    Else
                        revLaw.m_indx_else = UtilString.Replace(revLaw.m_indx_else, sv, dv, commandPart.m_is_multi, 0)
                        revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                    End If
                Else
                    revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                End If
            ' An article sub-number area makes no text change here; only the diff and list updates
            ' below apply.
            Case LawRevPartArea.REVISION_ARTICLE_SUB_NO
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_NO
                ' For parts split into head and tail, the old text is replaced only in the head;
                ' both text fields are then rebuilt as head + tail, with the index symbol in front
                ' for m_ctxt_cont.
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, sv, dv, commandPart.m_is_multi, 0)
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = UtilString.Replace(revLaw.m_frhd_data.m_cont_data, sv, dv, commandPart.m_is_multi, 0)
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            ' Post-number areas change no text; they rebuild from head and tail and call
            ' updateContents.
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_POST_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.updateContents()
                End If
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_POST_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.updateContents()
                End If
            Case LawRevPartArea.REVISION_SAME_AREA_PRE_POST
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    ' For types from INDEX_ITEM_SUB to INDEX_AREA every occurrence is replaced
                    ' with String.Replace; any other index type is overwritten with the whole
                    ' revised text.
                    If revLaw.m_indx_type >= LawPartType.INDEX_ITEM_SUB And revLaw.m_indx_type <= LawPartType.INDEX_AREA Then
                        revLaw.m_indx_else = revLaw.m_indx_else.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                        revLaw.m_ctxt_cont = revLaw.m_ctxt_cont.Replace(commandPart.m_curr_data, commandPart.m_revv_data)
                    Else
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = commandPart.m_revv_data
                    End If
                ElseIf revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_TB AndAlso _
                    revLaw.m_cont_type = LawCommonCd.NoSymbolType.TABLE_NOSYMBOL_NULL Then
                    ' [별표]
                    revLaw.m_ctxt_cont = UtilString.Replace(revLaw.m_ctxt_cont, sv, dv, commandPart.m_is_multi, 0)
                End If
        End Select


        ' The same diff type, area and word changes are recorded on the revised part and on its
        ' partner.
        revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, wordChangeList)

        If revLaw.m_conn_lawi IsNot Nothing Then
            revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, wordChangeList)
        End If

        ' Leaves revLaw on the revised side and adds it and its partner to the command lists,
        ' skipping entries already present.
        If revLaw IsNot Nothing Then
            If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If commandPart.m_revv_law_list.Contains(revLaw) = False Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If
            If revLaw.m_conn_lawi IsNot Nothing AndAlso _
               Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If

    End Sub
    ''' <summary>
    ''' [별표] setAllRevision
    ''' </summary>
    ''' <param name="revLaw"></param>
    ''' <param name="commandPart"></param>
    ''' <param name="contentsList"></param>
    Public Overrides Sub setAllRevision(ByVal revLaw As LawPart, ByVal commandPart As RevCommandPart, ByVal contentsList As List(Of String))

        If contentsList Is Nothing Or revLaw Is Nothing Then
            Exit Sub
        End If

        If commandPart.m_curr_law_list Is Nothing Then
            commandPart.m_curr_law_list = New List(Of LawPart)
        End If
        ' With no current parts yet, the current side is taken from revLaw itself or from its
        ' partner.
        If commandPart.m_curr_law_list.Count = 0 Then
            If revLaw.m_is_curr = True Then
                commandPart.m_curr_law_list.Add(revLaw)
            ElseIf revLaw.m_conn_lawi IsNot Nothing Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
        Dim sav_contents As String = ""
        ' The lines are joined with a line feed. Example: {"a","b"} gives "a" & LF & "b"; an empty
        ' list gives an empty text.
        For Each cont As String In contentsList
            If sav_contents.Length > 0 Then
                sav_contents += Chr(10)
            End If
            sav_contents += cont
        Next

        '46조 4호
        If commandPart.m_rev_area <> LawRevPartArea.REVISION_SAME_AREA AndAlso _
           revLaw.m_indx_type = LawPartType.INDEX_AREA AndAlso _
           revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
           Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
            revLaw = revLaw.m_child_list(0)
        End If

        Select Case commandPart.m_rev_area
            ' Same-area: every child is removed, from the end so the indexes stay valid, and the
            ' part is rebuilt from the content lines.
            Case LawRevPartArea.REVISION_SAME_AREA
                If revLaw IsNot Nothing Then
                    If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 Then
                        For idx As Integer = revLaw.m_child_list.Count - 1 To 0 Step -1
                            revLaw.m_child_list.RemoveAt(idx)
                        Next
                    End If
                End If
                If contentsList IsNot Nothing Then
                    DiffUtils.createNewLawContents(revLaw, contentsList, False)
                End If
            ' A leading index symbol is cut from the joined text so that it is not doubled.
            ' Example: symbol "S" and text "S new" give m_indx_else " new" and m_ctxt_cont "S
            ' new".
            Case LawRevPartArea.REVISION_TITLE
                If revLaw IsNot Nothing AndAlso revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    Dim sym As String = IndexParser.getLawSymbol(revLaw)
                    If sav_contents.Trim.StartsWith(sym.Trim) Then
                        sav_contents = sav_contents.Substring(sav_contents.IndexOf(sym.Trim) + sym.Trim.Length)
                    End If
                    revLaw.m_indx_else = sav_contents
                    revLaw.m_ctxt_cont = sym & sav_contents
                End If
            ' The contents are recreated as children, and the command is turned into a same-area
            ' modify over those children. Its revised list and index descriptions are rebuilt from
            ' the children and their partners.
            Case LawRevPartArea.REVISION_ARTICLE_SUB_NO
                DiffUtils.createNewLawContents(revLaw, contentsList, True)
                commandPart.m_rev_area = LawRevPartArea.REVISION_SAME_AREA
                commandPart.m_revv_law_list = New List(Of LawPart)
                commandPart.m_indx_desc_list = New List(Of String)
                If revLaw.m_child_list IsNot Nothing Then
                    For Each childLaw As LawPart In revLaw.m_child_list
                        childLaw.addDiff(LawRevPartType.REVISION_MODIFY, LawRevPartArea.REVISION_SAME_AREA, Nothing)
                        If Not commandPart.m_revv_law_list.Contains(childLaw) Then
                            commandPart.m_revv_law_list.Add(childLaw)
                        End If
                        If Not commandPart.m_indx_desc_list.Contains(IndexParser.getFullIndexDesc(childLaw, False)) Then
                            commandPart.m_indx_desc_list.Add(IndexParser.getFullIndexDesc(childLaw, False))
                        End If
                        If childLaw.m_conn_lawi IsNot Nothing AndAlso _
                           Not commandPart.m_curr_law_list.Contains(childLaw.m_conn_lawi) Then
                            commandPart.m_curr_law_list.Add(childLaw.m_conn_lawi)
                        End If
                    Next
                End If
            ' Head-only replacement for split parts: the joined text becomes the head, and both
            ' fields are rebuilt with the existing tail.
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_NO
                If revLaw IsNot Nothing AndAlso revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = sav_contents
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_frhd_data.m_cont_data = sav_contents
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_POST_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_POST_NO
                If revLaw.m_hdtl_split Then
                    revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                    revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                End If
            Case LawRevPartArea.REVISION_SAME_AREA_PRE_POST
                ' Index parts take the revised text; types from INDEX_ITEM_SUB to INDEX_AREA keep
                ' their symbol in front of it.
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    If revLaw.m_indx_type >= LawPartType.INDEX_ITEM_SUB And revLaw.m_indx_type <= LawPartType.INDEX_AREA Then
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & commandPart.m_revv_data
                    Else
                        revLaw.m_indx_else = commandPart.m_revv_data
                        revLaw.m_ctxt_cont = commandPart.m_revv_data
                    End If
                ElseIf commandPart.m_revv_data IsNot Nothing AndAlso _
                    commandPart.m_revv_data.Length > 0 Then
                    ' 표내용 변경 커맨드
                    revLaw.m_ctxt_cont = commandPart.m_revv_data
                ElseIf contentsList.Count > 0 Then
                    Dim last_data As String = contentsList(contentsList.Count - 1)
                    If revLaw.m_child_list IsNot Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
                        last_data.Contains("(") AndAlso last_data.Trim.EndsWith(")") Then
                        revLaw.m_child_list(0).m_ctxt_cont = last_data.Substring(last_data.LastIndexOf("("))
                        last_data = last_data.Substring(0, last_data.LastIndexOf("("))
                    End If
                    revLaw.m_ctxt_cont = last_data
                End If
        End Select

        If commandPart.m_revv_law_list Is Nothing Then
            commandPart.m_revv_law_list = New List(Of LawPart)
        End If
        ' If no revised part is recorded yet, revLaw is added when it is on the revised side,
        ' otherwise its partner.
        If commandPart.m_revv_law_list.Count = 0 Then
            If Not revLaw.m_is_curr AndAlso Not commandPart.m_revv_law_list.Contains(revLaw) Then
                commandPart.m_revv_law_list.Add(revLaw)
            ElseIf revLaw.m_conn_lawi IsNot Nothing AndAlso _
                Not commandPart.m_revv_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_revv_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
        If revLaw IsNot Nothing Then
            ' The diff goes on the revised side only: on the partner when revLaw is a current
            ' part, else on revLaw.
            If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            Else
                revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            End If
        End If
        If revLaw IsNot Nothing Then
            If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If commandPart.m_revv_law_list.Contains(revLaw) = False Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If
            If revLaw.m_conn_lawi IsNot Nothing AndAlso _
               Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
        ' The whole table counts as revised when the first current part is a parentless
        ' INDEX_SYMB, or when the command text contains the AsBelowAttached marker.
        If commandPart.m_curr_law_list.Count > 0 AndAlso _
            commandPart.m_curr_law_list(0).m_indx_type = LawPartType.INDEX_SYMB AndAlso _
            commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
            commandPart.m_has_root_rev = True
        ElseIf commandPart.m_rev_indi.Contains(FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
            commandPart.m_has_root_rev = True
        End If
    End Sub

    ''' <summary>
    ''' 커맨드 영역에 따라 LawPart를 신설한다.
    ''' </summary>
    ''' <param name="revLaw"></param>
    ''' <param name="revGroup"></param>
    ''' <param name="commandPart"></param>
    ''' <param name="contentsList"></param>
    ''' <param name="lawIdx"></param>
    ''' <param name="isNew"></param>
    Public Overrides Sub setCreation(ByRef revLaw As LawPart, _
                                     ByVal revGroup As RevCommandGroup, _
                                     ByVal commandPart As RevCommandPart, ByRef contentsList As List(Of String), ByVal lawIdx As Integer, ByVal isNew As Boolean)

        If commandPart.m_has_root_rev Then
            ' The table number comes from the description at lawIdx when there are several
            ' descriptions, otherwise from the whole command text; the new symbol part is added
            ' with a printed symbol and no partner.
            If commandPart.m_indx_desc_list IsNot Nothing AndAlso commandPart.m_indx_desc_list.Count > 1 Then
                Dim pHang As New LawPart
                pHang.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX
                pHang.m_indx_type = LawPartType.INDEX_SYMB
                Dim item_mno As Integer = 0, item_sno As Integer = 0
                IndexParser.ITEM_NO(commandPart.m_indx_desc_list(lawIdx), pHang.m_indx_type, item_mno, item_sno)
                pHang.m_item_mno = item_mno
                pHang.m_item_sno = item_sno
                pHang.m_indx_symb = IndexParser.getIndexStandardSymbol(pHang.m_indx_type, pHang.m_item_mno, pHang.m_item_sno)
                pHang.m_is_indx_symb_prn = True
                commandPart.m_revv_law_list.Add(pHang)
            Else
                Dim pSymb As New LawPart
                pSymb.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX
                pSymb.m_indx_type = LawPartType.INDEX_SYMB
                Dim item_mno As Integer = 0, item_sno As Integer = 0
                IndexParser.ITEM_NO(commandPart.m_rev_indi.ToString, pSymb.m_indx_type, item_mno, item_sno)
                pSymb.m_item_mno = item_mno
                pSymb.m_item_sno = item_sno
                pSymb.m_indx_symb = IndexParser.getIndexStandardSymbol(pSymb.m_indx_type, pSymb.m_item_mno, pSymb.m_item_sno)
                pSymb.m_is_indx_symb_prn = True
                commandPart.m_revv_law_list.Add(pSymb)
            End If
            Exit Sub
        End If

        ' [별표] - CREATION인 경우
        If contentsList Is Nothing Then
            Exit Sub
        End If

        ' [별표]
        If commandPart.m_revv_law_list IsNot Nothing AndAlso _
            commandPart.m_revv_law_list.Count > 0 AndAlso _
            commandPart.m_rev_area = LawRevPartArea.REVISION_SAME_AREA Then
            For idx As Integer = commandPart.m_revv_law_list.Count - 1 To 0 Step -1
                Dim pLaw As LawPart = commandPart.m_revv_law_list(idx)
                If DiffUtils.hasDiffType(pLaw, LawRevPartType.REVISION_DELETE) Then
                    commandPart.m_revv_law_list.RemoveAt(idx)
                End If
            Next
        End If

        ' For other areas a missing target is taken from the revised list at lawIdx, or else
        ' resolved in the modified tree from the move description at lawIdx; if both fail nothing
        ' is done.
        If revLaw Is Nothing AndAlso commandPart.m_rev_area <> LawRevPartArea.REVISION_SAME_AREA Then
            If commandPart.m_revv_law_list IsNot Nothing AndAlso _
                commandPart.m_revv_law_list.Count > lawIdx Then
                revLaw = commandPart.m_revv_law_list(lawIdx)
            ElseIf commandPart.m_indx_desc_list IsNot Nothing AndAlso _
                    commandPart.m_indx_desc_list.Count > lawIdx Then
                Dim splitIndexList As New List(Of String)
                Dim pLawPartTypes As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_move_list(lawIdx), splitIndexList, pLawPartTypes)
                revLaw = DiffUtils.getLawPart(m_mod_ctxt_list, splitIndexList, True, False, False)
            End If
            If revLaw Is Nothing Then
                Exit Sub
            End If
        End If
        ' CONTENTS LIST에서 (부칙 <10643호
        Dim sav_contents As String = ""
        If contentsList.Count > 0 And contentsList.Count > lawIdx Then
            sav_contents = contentsList(lawIdx)
        End If

        Select Case commandPart.m_rev_area
            ' A new part is numbered from the last item of its index description, using the last
            ' description when lawIdx is past the end; an INDEX_NONE type leaves it unnumbered.
            Case LawRevPartArea.REVISION_SAME_AREA
                Dim hangLaw As New LawPart
                Dim splitIndexList As New List(Of String)
                Dim pLawPartTypes As New List(Of LawPartType)
                If commandPart.m_indx_desc_list.Count > lawIdx Then
                    IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_list(lawIdx), splitIndexList, pLawPartTypes)
                Else
                    IndexParser.PARSE_ITEM_FROM_ROW(commandPart.m_indx_desc_list(commandPart.m_indx_desc_list.Count - 1), splitIndexList, pLawPartTypes)
                End If
                If splitIndexList.Count > 0 Then
                    Dim item_no_str = splitIndexList(splitIndexList.Count - 1)
                    Dim item_no_type = pLawPartTypes(pLawPartTypes.Count - 1)
                    If item_no_type <> LawPartType.INDEX_NONE Then
                        IndexParser.ITEM_NO(item_no_str, item_no_type, hangLaw.m_item_mno, hangLaw.m_item_sno)
                        hangLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX
                        hangLaw.m_indx_type = item_no_type
                        hangLaw.m_indx_symb = IndexParser.getIndexStandardSymbol(item_no_type, hangLaw.m_item_mno, hangLaw.m_item_sno)
                        hangLaw.m_is_indx_symb_prn = True
                    End If
                End If
                ' [별표]
                DiffUtils.createNewLawContents(hangLaw, contentsList, False)
                hangLaw.m_is_curr = False
                ' The new part is the revised side (m_is_curr False), and its clone becomes the
                ' current-side partner.
                Dim pairLaw As LawPart = CType(hangLaw.Clone, LawPart)
                pairLaw.m_is_curr = True

                Dim parentLaw As LawPart = Nothing
                ' The parent path is the description without its last element. Example: {"T","N"}
                ' becomes {"T"}; a single element is kept as the path.
                Dim lawSplitIndexList As List(Of String) = splitIndexPattern(commandPart.m_indx_desc_list(Math.Min(lawIdx, commandPart.m_indx_desc_list.Count - 1)))
                If lawSplitIndexList.Count > 1 Then
                    lawSplitIndexList.RemoveAt(lawSplitIndexList.Count - 1)
                End If
                ' A "같은" reference takes its parent from the previous command in the group. The
                ' last revised part of the nearest earlier command with revised parts is used; its
                ' ancestors are searched from the end for a match on the remaining text by symbol,
                ' symbol description or trimmed content, also after removing a trailing "에".
                If lawSplitIndexList(lawSplitIndexList.Count - 1).Trim.StartsWith("같은") Then
                    Try
                        Dim post_list As String = lawSplitIndexList(lawSplitIndexList.Count - 1).Trim.Replace("같은", "").Trim
                        If revGroup.m_revl_indi_list IsNot Nothing Then
                            Dim prevLaw As LawPart = Nothing
                            For Each lwaCmdPart As RevCommandPart In revGroup.m_revl_indi_list
                                If lwaCmdPart.Equals(commandPart) Then
                                    Exit For
                                ElseIf lwaCmdPart.m_revv_law_list IsNot Nothing AndAlso lwaCmdPart.m_revv_law_list.Count > 0 Then
                                    prevLaw = lwaCmdPart.m_revv_law_list(lwaCmdPart.m_revv_law_list.Count - 1)
                                End If
                            Next
                            If prevLaw IsNot Nothing Then
                                Dim law_list As List(Of LawPart) = prevLaw.getParentLawList(False, True)
                                For idx As Integer = law_list.Count - 1 To 0 Step -1
                                    Dim cmp_law As LawPart = law_list(idx)
                                    If cmp_law.m_indx_symb IsNot Nothing AndAlso cmp_law.m_indx_symb.Equals(post_list) OrElse _
                                       cmp_law.m_indx_symb_desc IsNot Nothing AndAlso cmp_law.m_indx_symb_desc.Equals(post_list) OrElse _
                                       cmp_law.m_ctxt_cont IsNot Nothing AndAlso cmp_law.m_ctxt_cont.Trim.Equals(post_list) Then
                                        parentLaw = cmp_law
                                        Exit For
                                    End If
                                    '제1절의 제3구역에”
                                    If post_list.EndsWith("에") Then
                                        If cmp_law.m_indx_symb IsNot Nothing AndAlso cmp_law.m_indx_symb.Equals(post_list.Substring(0, post_list.Length - 1)) OrElse _
                                           cmp_law.m_indx_symb_desc IsNot Nothing AndAlso cmp_law.m_indx_symb_desc.Equals(post_list.Substring(0, post_list.Length - 1)) OrElse _
                                           cmp_law.m_ctxt_cont IsNot Nothing AndAlso cmp_law.m_ctxt_cont.Trim.Equals(post_list.Substring(0, post_list.Length - 1)) Then
                                            parentLaw = cmp_law
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                    End Try
                Else
                    ' Otherwise the parent is resolved through getIndexPart, which consumes this
                    ' path and may load the table first; it does not read revGroup, so Nothing is
                    ' passed.
                    parentLaw = getIndexPart(Nothing, commandPart, lawSplitIndexList, False, False)
                End If

                If pairLaw IsNot Nothing Then
                    ' The two new parts become each other's partner; the current side gets the
                    ' diff here and the revised side after insertion.
                    hangLaw.m_conn_lawi = pairLaw
                    pairLaw.m_conn_lawi = hangLaw
                    pairLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                    If commandPart.m_curr_law_list.Contains(pairLaw) = False Then
                        commandPart.m_curr_law_list.Add(pairLaw)
                    End If
                    If commandPart.m_revv_law_list.Contains(hangLaw) = False Then
                        commandPart.m_revv_law_list.Add(hangLaw)
                    End If
                End If
                ' The revised part goes under the parent and the current clone under the parent's
                ' partner, both as inserts.
                DiffUtils.insertChildLaw(parentLaw, hangLaw, LawRevPartType.REVISION_INSERT)
                If parentLaw IsNot Nothing Then
                    DiffUtils.insertChildLaw(parentLaw.m_conn_lawi, pairLaw, LawRevPartType.REVISION_INSERT)
                End If
                hangLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)

                If hangLaw.m_pppp_lawi IsNot Nothing Then
                    Dim nothing_operation As Boolean = False
                End If
            ' Post-number creation: the part is marked as split into head and tail and the tail
            ' text is appended to both fields, then updateContents runs. An area whose first child
            ' has no printed symbol is handled through that child.
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_POST_NO
                If revLaw.m_indx_type = LawPartType.INDEX_AREA And Not revLaw.m_child_list Is Nothing AndAlso revLaw.m_child_list.Count > 0 AndAlso _
                    Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = True
                revLaw.m_indx_else = revLaw.m_indx_else & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                revLaw.m_ctxt_cont = revLaw.m_ctxt_cont & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                    revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                Else
                    revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                End If
                revLaw.updateContents()
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_POST_NO
                If Not revLaw Is Nothing AndAlso revLaw.m_indx_type = LawPartType.INDEX_AREA AndAlso _
                    revLaw.m_child_list IsNot Nothing AndAlso _
                    revLaw.m_child_list.Count > 0 AndAlso Not revLaw.m_child_list(0).m_is_indx_symb_prn Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = True
                revLaw.m_indx_else = revLaw.m_indx_else & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)
                revLaw.m_ctxt_cont = revLaw.m_ctxt_cont & revLaw.getTailText(LawRevPartArea.REVISION_SAME_AREA)

                If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                    revLaw.m_conn_lawi.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                Else
                    revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
                End If
                revLaw.updateContents()
            ' Same expansion as in setAllRevision, except that the children are marked as
            ' creations.
            Case LawRevPartArea.REVISION_ARTICLE_SUB_NO
                DiffUtils.createNewLawContents(revLaw, contentsList, True)
                commandPart.m_rev_area = LawRevPartArea.REVISION_SAME_AREA
                commandPart.m_revv_law_list = New List(Of LawPart)
                commandPart.m_indx_desc_list = New List(Of String)
                If revLaw.m_child_list IsNot Nothing Then
                    For Each childLaw As LawPart In revLaw.m_child_list
                        childLaw.addDiff(LawRevPartType.REVISION_CREATION, LawRevPartArea.REVISION_SAME_AREA, Nothing)
                        If Not commandPart.m_revv_law_list.Contains(childLaw) Then
                            commandPart.m_revv_law_list.Add(childLaw)
                        End If
                        If Not commandPart.m_indx_desc_list.Contains(IndexParser.getFullIndexDesc(childLaw, False)) Then
                            commandPart.m_indx_desc_list.Add(IndexParser.getFullIndexDesc(childLaw, False))
                        End If
                        If childLaw.m_conn_lawi IsNot Nothing AndAlso _
                           Not commandPart.m_curr_law_list.Contains(childLaw.m_conn_lawi) Then
                            commandPart.m_curr_law_list.Add(childLaw.m_conn_lawi)
                        End If
                    Next
                End If
        End Select

        ' Parts with a delete intent are not registered as revised.
        If Not revLaw Is Nothing AndAlso Not UserIntentController.hasDeleteIntent(revLaw) Then
            If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If commandPart.m_revv_law_list.Contains(revLaw) = False Then
                ' 2014.01.12 중복방지 로직
                Dim isFound As Boolean = False
                ' Besides the identity check, an index part is also not added when an entry with
                ' the same context type, index type, main number and sub number is already listed.
                ' Example: a second object numbered main 3 / sub 0 is skipped.
                If revLaw.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX Then
                    For Each p_rev_law As LawPart In commandPart.m_revv_law_list
                        If p_rev_law.m_ctxt_type = revLaw.m_ctxt_type And _
                            p_rev_law.m_indx_type = revLaw.m_indx_type And _
                            p_rev_law.m_item_mno = revLaw.m_item_mno And _
                            p_rev_law.m_item_sno = revLaw.m_item_sno Then
                            isFound = True
                            Exit For
                        End If
                    Next
                End If
                If isFound = False Then
                    commandPart.m_revv_law_list.Add(revLaw)
                End If
            End If
            If revLaw.m_conn_lawi IsNot Nothing AndAlso _
               Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If

        If commandPart.m_curr_law_list.Count > 0 AndAlso _
            commandPart.m_curr_law_list(0).m_indx_type = LawPartType.INDEX_SYMB AndAlso _
            commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
            commandPart.m_has_root_rev = True
        ElseIf commandPart.m_rev_indi.Contains(FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
            commandPart.m_has_root_rev = True
        End If

    End Sub

    ''' <summary>
    ''' Removes what a deletion command targets. The diff is recorded on both the part and its
    ''' partner, and the revised side is registered on the command. Same-area deletions change no
    ''' text; post-number deletions drop the tail and rebuild the text from the head alone.
    ''' </summary>
    Public Overrides Sub setDeletion(ByRef curLaw As LawPart, _
                                     ByVal commandPart As RevCommandPart)

        ' [별표]
        If curLaw Is Nothing Then
            Exit Sub
        End If

        Dim revLaw As LawPart = curLaw
        ' The text edits are made on the partner when there is one.
        If curLaw.m_conn_lawi IsNot Nothing Then
            revLaw = curLaw.m_conn_lawi
        End If

        Select Case commandPart.m_rev_area
            Case LawRevPartArea.REVISION_SAME_AREA
            Case LawRevPartArea.REVISION_HEAD_ITEM_MAIN_POST_NO
                ' Here an area switches to its first child whenever it has children, without the
                ' printed-symbol test used by the other methods.
                If revLaw.m_indx_type = LawPartType.INDEX_AREA And Not revLaw.m_child_list Is Nothing AndAlso _
                    revLaw.m_child_list.Count > 0 Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = False
                revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data
                revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data
            Case LawRevPartArea.REVISION_HEAD_ITEM_SUB_POST_NO
                If revLaw.m_indx_type = LawPartType.INDEX_AREA And Not revLaw.m_child_list Is Nothing AndAlso _
                    revLaw.m_child_list.Count > 0 Then
                    revLaw = revLaw.m_child_list(0)
                End If
                revLaw.m_hdtl_split = False
                revLaw.m_indx_else = revLaw.m_frhd_data.m_cont_data
                revLaw.m_ctxt_cont = IndexParser.getLawSymbol(revLaw) & revLaw.m_frhd_data.m_cont_data
        End Select

        revLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
        curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)

        If revLaw IsNot Nothing Then
            If revLaw.m_is_curr = True And revLaw.m_conn_lawi IsNot Nothing Then
                revLaw = revLaw.m_conn_lawi
            End If
            If commandPart.m_revv_law_list.Contains(revLaw) = False Then
                commandPart.m_revv_law_list.Add(revLaw)
            End If
            If revLaw.m_conn_lawi IsNot Nothing AndAlso _
               Not commandPart.m_curr_law_list.Contains(revLaw.m_conn_lawi) Then
                commandPart.m_curr_law_list.Add(revLaw.m_conn_lawi)
            End If
        End If
        If commandPart.m_curr_law_list.Count > 0 AndAlso _
            commandPart.m_curr_law_list(0).m_indx_type = LawPartType.INDEX_SYMB AndAlso _
            commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
            commandPart.m_has_root_rev = True
        ElseIf commandPart.m_rev_indi.Contains(FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
            commandPart.m_has_root_rev = True
        End If
    End Sub

    ''' <summary>
    ''' Renumbers a part according to moveIndexDesc and moves it to its new position. The current
    ''' side keeps its old symbol, while the revised copy gets the new number, symbol and text and
    ''' is re-inserted among its siblings. A Nothing part or a blank description changes nothing.
    ''' </summary>
    Public Overrides Sub setMovement(ByRef curLaw As LawPart, _
                                     ByVal commandPart As RevCommandPart, _
                                     ByVal moveIndexDesc As String)

        If curLaw IsNot Nothing Then
            If moveIndexDesc.Trim.Length = 0 Then
                Exit Sub
            End If

            ' A revised part passed in is swapped for its current partner, so curLaw is the
            ' current side from here on.
            If curLaw.m_is_curr = False And curLaw.m_conn_lawi IsNot Nothing Then
                curLaw = curLaw.m_conn_lawi
            End If

            Dim pItemPatterns As List(Of String) = _
                     FrameWork.Com.UtilString.getIndexPatternMatches(moveIndexDesc)

            Dim lawType As LawPartType = LawPartType.INDEX_NONE

            Dim mno As Integer
            Dim sno As Integer
            ' The new numbers come from the last index pattern in the description. When the first
            ' parse gives a main number of 0 or below, the last item is re-read with the type
            ' taken from the whole pattern. With no patterns both numbers stay 0.
            If pItemPatterns IsNot Nothing AndAlso pItemPatterns.Count > 0 Then
                lawType = IndexParser.getIndexLastType(pItemPatterns(pItemPatterns.Count - 1))
                Dim pSubjectStr As String = pItemPatterns(pItemPatterns.Count - 1).Trim
                Dim pArrItemList As New List(Of String)
                Dim pArrTypeList As New List(Of LawPartType)
                IndexParser.PARSE_ITEM_FROM_ROW(pSubjectStr, pArrItemList, pArrTypeList)
                If pArrItemList.Count = 0 Or pArrTypeList.Count = 0 Then
                    Exit Sub
                End If

                IndexParser.ITEM_NO(pArrItemList(pArrItemList.Count - 1), pArrTypeList(pArrTypeList.Count - 1), mno, sno)

                If pSubjectStr.Length > 0 AndAlso mno <= 0 Then
                    ' 조사 '호'를 제거
                    pArrItemList = New List(Of String)
                    pArrTypeList = New List(Of LawPartType)
                    IndexParser.PARSE_ITEM_FROM_ROW(pSubjectStr, pArrItemList, pArrTypeList)
                    If pArrItemList.Count > 0 Then
                        IndexParser.ITEM_NO(pArrItemList(pArrItemList.Count - 1), lawType, mno, sno)
                    End If
                End If
            End If

            ' The part to renumber is the current part's partner when it has one.
            Dim changeToCopy As LawPart = Nothing
            If curLaw.m_conn_lawi IsNot Nothing Then
                changeToCopy = curLaw.m_conn_lawi
            Else
                Dim changeToCopyList As New List(Of LawPart)
                ' Without a partner, parts with the same numbering are looked up: for a parentless
                ' part in the first modified root, otherwise under the parent's partner. The last
                ' candidate not marked deleted wins; when all are marked deleted, the last
                ' candidate is used.
                If curLaw.m_pppp_lawi Is Nothing Then
                    If curLaw.m_indx_type >= LawPartType.INDEX_ITEM_SUB AndAlso _
                        curLaw.m_indx_type <= LawPartType.INDEX_AREA Then
                        changeToCopyList = IndexParser.findSameIndexLaw(Me.m_mod_ctxt_list(0), curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
                    End If
                ElseIf Not curLaw.m_pppp_lawi.m_conn_lawi Is Nothing AndAlso _
                    Not curLaw.m_pppp_lawi.m_conn_lawi.m_child_list Is Nothing AndAlso _
                    curLaw.m_pppp_lawi.m_conn_lawi.m_child_list.Count > 0 Then
                    changeToCopyList = IndexParser.findSameIndexLaw(curLaw.m_pppp_lawi.m_conn_lawi.m_child_list(0), curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
                ElseIf Not curLaw.m_conn_lawi Is Nothing Then
                    changeToCopyList = IndexParser.findSameIndexLaw(curLaw.m_conn_lawi, curLaw.m_indx_type, curLaw.m_item_mno, curLaw.m_item_sno)
                End If

                If changeToCopyList.Count > 0 Then
                    changeToCopy = changeToCopyList(changeToCopyList.Count - 1)
                    For Each p_law As LawPart In changeToCopyList
                        If DiffUtils.hasDiffType(p_law, LawRevPartType.REVISION_DELETE, LawRevPartArea.REVISION_SAME_AREA, Nothing) = False Then
                            changeToCopy = p_law
                        End If
                    Next
                Else
                    ' No candidates: the part itself is renumbered, with its content rebuilt from
                    ' symbol + text.
                    changeToCopy = curLaw
                    If curLaw.m_conn_lawi IsNot Nothing Then
                        changeToCopy = curLaw.m_conn_lawi
                    End If
                    changeToCopy.m_ctxt_cont = curLaw.m_indx_symb & curLaw.m_indx_else
                End If
            End If

            ' The part is unlinked from its sibling chain before renumbering, so the neighbours
            ' point past it.
            If changeToCopy.m_next_lawi IsNot Nothing Then
                changeToCopy.m_next_lawi.m_prev_lawi = changeToCopy.m_prev_lawi
            End If
            If changeToCopy.m_prev_lawi IsNot Nothing Then
                changeToCopy.m_prev_lawi.m_next_lawi = changeToCopy.m_next_lawi
            End If
            ' An item-number part with no number becomes number 1 and its symbol is hidden.
            If changeToCopy.m_indx_type = LawPartType.INDEX_ITEM_NO AndAlso mno = 0 Then
                mno = 1
                changeToCopy.m_is_indx_symb_prn = False
            End If
            changeToCopy.m_item_mno = mno
            changeToCopy.m_item_sno = sno
            changeToCopy.m_indx_symb = IndexParser.getIndexStandardSymbol(changeToCopy.m_indx_type, mno, sno)
            ' A move into a paragraph puts the first paragraph symbol in front of the content
            ' unless it is already there, and the symbol is then printed.
            If commandPart.m_rev_type = LawRevPartType.REVISION_MOVE_INTO Then
                If changeToCopy.m_ctxt_cont.Trim.StartsWith(FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0)) = False Then
                    changeToCopy.m_ctxt_cont = " " & FrameWork.Com.PatternDefined.INDEX_GIHO_LIST_HANG(0) & " " & changeToCopy.m_ctxt_cont.Trim
                End If
                changeToCopy.m_is_indx_symb_prn = True
            End If

            If Not changeToCopy.m_ctxt_cont Is Nothing Then
                ' Only the first occurrence of the old symbol in the content is swapped for the
                ' new one.
                changeToCopy.m_ctxt_cont = UtilString.ReplaceFirst(changeToCopy.m_ctxt_cont, curLaw.m_indx_symb, changeToCopy.m_indx_symb, 0)
            End If

            ' 2013.04.21
            If changeToCopy.m_indx_type <= LawPartType.INDEX_AREA Then
                Me.m_mod_ctxt_list.Remove(changeToCopy)
                DiffUtils.insertLaw(Me.m_mod_ctxt_list, changeToCopy, commandPart.m_uppr_pjjg_desc, "")

                Dim omitList As List(Of LawPart) = IndexParser.findSameIndexLaw(Me.m_ori_ctxt_list, changeToCopy, 0)

                If Not Me.m_skip_upd_lawi And (omitList Is Nothing OrElse omitList.Count = 0) Then
                    If Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                        Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    End If
                    If changeToCopy.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX AndAlso _
                        changeToCopy.m_indx_type >= LawPartType.INDEX_AREA Then
                        ' '16호' 생성
                        Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(changeToCopy)
                    End If
                End If
            Else
                ' Deeper parts are re-inserted under their parent; a parentless part stops here,
                ' before any linking or diff marks.
                If changeToCopy.m_pppp_lawi Is Nothing Then
                    Exit Sub
                End If
                changeToCopy.m_pppp_lawi.m_child_list.Remove(changeToCopy)
                DiffUtils.insertChildLaw(changeToCopy.m_pppp_lawi, changeToCopy, LawRevPartType.REVISION_INSERT)

                ' Here the omission check looks at the children of the parent's partner on the
                ' original side.
                Dim omitList As List(Of LawPart) = IndexParser.findSameIndexLaw(changeToCopy.m_pppp_lawi.m_conn_lawi.m_child_list, changeToCopy, 0)

                If Not Me.m_skip_upd_lawi And (omitList Is Nothing OrElse omitList.Count = 0) Then
                    If Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw Is Nothing Then
                        Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw = New List(Of LawPart)
                    End If
                    If changeToCopy.m_ctxt_type = LawCommonCd.ContextType.CONTEXT_INDX AndAlso _
                        changeToCopy.m_indx_type >= LawPartType.INDEX_AREA Then
                        ' '16호' 생성
                        Me.m_rev_core_data.m_body_ctxt_data.OmitModifiedLaw.Add(changeToCopy)
                    End If
                End If
            End If
            ' 2013.04.21

            curLaw.m_conn_lawi = changeToCopy
            ' After the move the two parts are each other's partner and both carry the move diff.
            changeToCopy.m_conn_lawi = curLaw

            curLaw.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)
            changeToCopy.addDiff(commandPart.m_rev_type, commandPart.m_rev_area, Nothing)

            ' If the renumbered part is a current part, it is swapped for its partner (curLaw),
            ' and the text replacement and number re-read below then apply to that part.
            If changeToCopy IsNot Nothing Then
                If changeToCopy.m_is_curr = True And Not changeToCopy.m_conn_lawi Is Nothing Then
                    changeToCopy = changeToCopy.m_conn_lawi
                End If
                If commandPart.m_revv_law_list.Contains(changeToCopy) = False Then
                    commandPart.m_revv_law_list.Add(changeToCopy)
                End If
                If Not changeToCopy.m_conn_lawi Is Nothing AndAlso Not commandPart.m_curr_law_list.Contains(changeToCopy.m_conn_lawi) Then
                    commandPart.m_curr_law_list.Add(changeToCopy.m_conn_lawi)
                End If
            End If
            DiffUtils.replaceText(changeToCopy, curLaw.m_indx_symb, changeToCopy.m_indx_symb, True)
            ' The numbers are re-read from the final symbol so that they match it.
            IndexParser.ITEM_NO(changeToCopy.m_indx_symb, changeToCopy.m_indx_type, changeToCopy.m_item_mno, changeToCopy.m_item_sno)
            If commandPart.m_curr_law_list.Count > 0 AndAlso _
                commandPart.m_curr_law_list(0).m_indx_type = LawPartType.INDEX_SYMB AndAlso _
                commandPart.m_curr_law_list(0).m_pppp_lawi Is Nothing Then
                commandPart.m_has_root_rev = True
            ElseIf commandPart.m_rev_indi.Contains(FrameWork.Com.RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.AsBelowAttached) Then
                commandPart.m_has_root_rev = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Turns a note into a paragraph by rewriting "제1항" or "제0항" in the target description to " 제목
    ''' 외의 부분" and then moving the part as setMovement does.
    ''' </summary>
    Public Overrides Sub setEtcToHang(ByRef curLaw As LawPart, _
                                      ByVal commandPart As RevCommandPart, _
                                      ByVal moveIndexDesc As String)

        ' 비고 < ★별해외공관○리본에서등본의기
        ' ==> 제1항 D or 제0항 D
        moveIndexDesc = moveIndexDesc.Replace("제1항", " 제목 외의 부분").Trim
        moveIndexDesc = moveIndexDesc.Replace("제0항", " 제목 외의 부분").Trim
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub
    ''' <summary>
    ''' Paragraph-to-note moves use the description unchanged.
    ''' </summary>
    Public Overrides Sub setHangToEtc(ByRef curLaw As LawPart, _
                                      ByVal commandPart As RevCommandPart, _
                                      ByVal moveIndexDesc As String)
        setMovement(curLaw, commandPart, moveIndexDesc)
    End Sub
End Class
