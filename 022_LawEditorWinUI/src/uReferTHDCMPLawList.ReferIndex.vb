' Finds references to articles of the selected law inside paragraph text and merges each one into
' shared per-article reference lists. findReferAttIndex downloads the file of each table row that
' fits the view and opens it in an HWP edit control. It splits the text into paragraph LawParts
' and passes them to findReferIndex. findReferIndex runs a ReferenceContentsChecker and passes
' each qualifying reference to appendReferDataTo. appendReferDataTo merges it into
' gv_indexDescReferList at the position of the matching gv_joIndexList entry, using getIndexTitle
' for display titles. getIndexTitle depends on gv_lawNameList, bodyContextPartList_gv and
' bylTableDataList_gv sharing one index per law, so those lists must be filled and aligned before
' these methods run.
Imports Newtonsoft.Json
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com.UtilHttpWeb
Imports LawEditor.FrameWork.Com.UtilLog
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.IndexParser


Partial Public Class uReferTHDCMPLawList
    Inherits UserControl

#Region "변수정의"


#End Region

#Region "부칙역참조"

    ''' <summary>
    ''' Returns one inner list of references per processed row, in row order. Rows whose label
    ''' starts with "삭제", rows outside the view and rows that throw add no list, so an outer index
    ''' need not equal the row index. Progress moves through the stLoadingRate..endLoadingRate range
    ''' as rows are handled.
    ''' </summary>
    Public Function findReferAttIndex(ByVal revCoreData As RevCoreData _
                              , ByVal bylTableData As DataTable, ByVal viewType As LawViewType _
                              , ByVal LS_NM As String _
                              , ByVal law_type As LawType, ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String _
                              , ByVal stLoadingRate As Integer, ByVal endLoadingRate As Integer _
                               ) As List(Of List(Of IndexReferData))

        Dim referList As New List(Of List(Of IndexReferData))

        Dim rowCount As Integer = 0
        ' Counts only the rows the current view keeps: rows with BYL_TABLE_YN "Y" for
        ' ATT_CONTEXT_VIEW, the others for ATT_FORM_VIEW. The count is the divisor for each row's
        ' progress share and the total shown in the progress text.
        For Each row As DataRow In bylTableData.Rows
            If (viewType = LawViewType.ATT_CONTEXT_VIEW And row("BYL_TABLE_YN") = "Y") _
                Or (viewType = LawViewType.ATT_FORM_VIEW And row("BYL_TABLE_YN") <> "Y") Then
                rowCount += 1
            End If
        Next

        Dim progressRate As Double = 0
        Dim processedCount As Integer = 0
        For row_index As Integer = 0 To bylTableData.Rows.Count - 1
            Dim row As DataRow = bylTableData.Rows(row_index)
            Dim BYL_CLS_NM As String = row("BYL_CLS_NM")
            Dim request_index As String = getBylNodesc(row("BYL_TABLE_YN"), row("BYL_NO"), BYL_CLS_NM)
            Dim bylTitle As String = row("BYL_NM")
            Dim file_path As String = row("FILE_PATH")

            ' A label beginning with "삭제" skips the row before any download or progress step,
            ' although the row was counted above.
            If request_index.StartsWith("삭제") Then
                Continue For
            End If

            If viewType = LawViewType.ATT_CONTEXT_VIEW And row("BYL_TABLE_YN") <> "Y" Then
                Continue For
            End If

            If viewType = LawViewType.ATT_FORM_VIEW And row("BYL_TABLE_YN") = "Y" Then
                Continue For
            End If

            ' Each row's share of the progress range. Shares below 1 are saved up and released as
            ' a single step of 1. For example, start 40, end 50 and 20 rows give 0.5 per row, so
            ' the steps go 0, 1, 0, 1. A share of 1 or more, such as 30 over 10 rows giving 3, is
            ' used unchanged.
            Dim tempProgressRate As Double = (endLoadingRate - stLoadingRate) / rowCount
            If tempProgressRate < 1 Then
                progressRate += tempProgressRate
                If progressRate >= 1 Then
                    tempProgressRate = 1
                    progressRate = 0
                Else
                    tempProgressRate = 0
                End If
            End If

            ' The label is normalised here, after the "삭제" check. It is then used in the progress
            ' text and as the request_index written back on every reference found for this row.
            request_index = fixAttIndexDesc(request_index)
            processedCount += 1
            LoadingHelper.ProgressBarPerformStepAddFirst(tempProgressRate, "[" & processedCount & "/" & rowCount & "] " & request_index & " - " & bylTitle)

            Dim bodyContextPartList As New List(Of LawPart)
            Dim lawTextControl As New LEHwpEdit
            ' Any failure is contained to this row: a thread abort is swallowed, other exceptions
            ' are logged, and the loop moves on to the next row.
            Try
                Dim isAttFileDown As Boolean = True
                ' The string returned by the download is what the edit control opens below.
                Dim fileListStr As String = LawEditor.FrameWork.Com.UtilHttpWeb.HttpKlawFileDownLoad(file_path, Nothing, isAttFileDown)

                Dim jsonData As String
                lawTextControl.UtilHwp.Open(fileListStr, UtilHwpCtrl.OpenModeType.InitCtrlAppend)
                jsonData = lawTextControl.UtilHwp.GetData()
                Dim contextItems As List(Of LawPart) = New List(Of LawPart)
                ' Empty pieces between newline symbols are dropped. The loop below also drops
                ' pieces of two characters or fewer after trimming, so only real paragraphs become
                ' LawParts.
                Dim contextList = lawTextControl.UtilHwp.GetText.Split(LawEditor.FrameWork.Com.SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)

                For Each context In contextList
                    If context.Trim.Length <= 2 Then
                        Continue For
                    End If
                    Dim contextItem As LawPart = New LawPart()
                    contextItem.m_ctxt_cont = context
                    contextItem.m_ctxt_type = LawCommonCd.ContextType.문단
                    contextItems.Add(contextItem)
                Next
                ' Builds the label with the row title in parentheses, keeping only the title text
                ' before its first "(". For example, label "L" and title "T(x)" give "L(T)". A
                ' title that begins with "(" is not cut.
                Dim request_index_refer As String = request_index
                If bylTitle IsNot Nothing AndAlso bylTitle.Trim.Length > 0 Then
                    If bylTitle.IndexOf("(") > 0 Then
                        bylTitle = bylTitle.Substring(0, bylTitle.IndexOf("("))
                    End If

                    request_index_refer &= "(" & bylTitle.Trim & ")"

                End If

                ' Passing -1 as the start rate makes findReferIndex skip its own progress steps,
                ' because this method already advances the bar once per row.
                Dim tempRefList As List(Of IndexReferData) = findReferIndex(revCoreData, contextItems, LS_NM, law_type, LS_ID, LSI_SEQ, EF_YD, request_index_refer, file_path, -1, endLoadingRate)

                ' Overwrites the titled label with the plain label, so the stored request_index
                ' carries no title.
                For Each referData In tempRefList
                    referData.request_index = request_index
                Next

                referList.Add(tempRefList)
            Catch tEx As Threading.ThreadAbortException
            Catch ex As Exception
                DateLog(ex)
            Finally
                ' The edit control is disposed whether the row succeeded or failed.
                lawTextControl.Dispose()
            End Try

        Next

        Return referList
    End Function
#End Region


    ''' <summary>
    ''' Collects all references in the given paragraphs into referList and returns that full list.
    ''' Only the references that point at the selected law are passed to appendReferDataTo, which
    ''' merges them into the shared lists. A negative stLoadingRate turns off progress reporting.
    ''' </summary>
    Public Function findReferIndex(ByVal revCoreData As RevCoreData _
                                   , ByVal contextPartList As List(Of LawPart) _
                                   , ByVal LS_NM As String _
                                   , ByVal law_type As LawType, ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String _
                                   , ByVal inIndexDesc As String, ByVal file_path As String _
                                   , ByVal stLoadingRate As Integer, ByVal endLoadingRate As Integer _
                                   ) As List(Of IndexReferData)

        Dim referContentsisError As Boolean = False
        Dim referList As New List(Of IndexReferData)
        Dim tempReferList As List(Of IndexReferData)
        Dim referContentsChecker As ReferenceContentsChecker
        Dim referData As IndexReferData
        ' A null paragraph list returns an empty list without building a checker or touching the
        ' progress bar.
        If contextPartList Is Nothing Then
            Return referList
        End If

        referContentsChecker = New ReferenceContentsChecker(revCoreData.workspaceDataList.LawViewMainLawDataList, LawViewType.MAIN_LAW_VIEW)
        ' The three steps add up to 1.25 of the range minus 5. For a range of 20 they are 5, 15
        ' and 0.
        If stLoadingRate >= 0 Then
            LoadingHelper.ProgressBarPerformStepAddFirst((endLoadingRate - stLoadingRate) * 0.25, "")
        End If

        ' The checker fills referList in place, checking against the main-law data of the
        ' workspace.
        referContentsChecker.getReferContentsList(referList, LS_NM, contextPartList, revCoreData.workspaceDataList.LawViewMainLawDataList, True)
        If stLoadingRate >= 0 Then
            LoadingHelper.ProgressBarPerformStepAddFirst((endLoadingRate - stLoadingRate) * 0.75, "")
        End If

        tempReferList = Nothing
        referContentsisError = False
        '현행법령의 경우 
        If LS_ID = gv_select_ls_id Then
            referContentsisError = True
            tempReferList = referContentsChecker.getReferList(referList, IndexReferData.ReferLawType.BASE_VIEW)
        Else
            tempReferList = referContentsChecker.getReferList(referList, IndexReferData.ReferLawType.OtherLaw)
        End If

        For index As Integer = 0 To tempReferList.Count - 1 Step 1
            referData = tempReferList(index)
            If referContentsisError Or referData.law_name.Trim = gv_select_ls_nm.Trim Or referData.law_name_ori.Trim = gv_select_ls_nm.Trim Then
                appendReferDataTo(contextPartList, referData, False, LS_NM, law_type, LS_ID, LSI_SEQ, EF_YD, inIndexDesc, file_path)

            End If
        Next

        If stLoadingRate >= 0 Then
            LoadingHelper.ProgressBarPerformStepAddFirst((endLoadingRate - stLoadingRate) * 0.25 - 5, "")
        End If
        ' Returns the full checker output, not only the filtered references that were appended.
        Return referList
    End Function


    ''' <summary>
    ''' Merges one reference into gv_indexDescReferList under each matching gv_joIndexList entry. If
    ''' an entry for the law LS_NM already exists, the reference's label is placed in that entry's
    ''' comma-separated request_index, and its contents in the parallel "#"-separated error_desc, in
    ''' label order. Otherwise a new entry is inserted in law_type order. Failures are logged and
    ''' swallowed.
    ''' </summary>
    Public Sub appendReferDataTo(ByVal contextPartList As List(Of LawPart) _
                                    , ByVal referData As IndexReferData _
                                    , ByVal isRefUpper As Boolean _
                                    , ByVal LS_NM As String _
                                    , ByVal law_type As LawType, ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String _
                                    , ByVal inIndexDesc As String, ByVal file_path As String)
        Try
            Dim requestIndexArray As New List(Of String)
            Dim requestLawPartTypeArray As New List(Of LawPartType)
            Dim referIndexArray As New List(Of String)
            Dim referLawPartTypeArray As New List(Of LawPartType)

            ' When isRefUpper is set, the roles of the two indexes are swapped, so refer_index is
            ' parsed as the requesting side.
            If isRefUpper Then
                IndexParser.PARSE_ITEM_FROM_ROW(referData.refer_index, requestIndexArray, requestLawPartTypeArray)
                IndexParser.PARSE_ITEM_FROM_ROW(referData.request_index, referIndexArray, referLawPartTypeArray)
            Else
                IndexParser.PARSE_ITEM_FROM_ROW(referData.request_index, requestIndexArray, requestLawPartTypeArray)
                IndexParser.PARSE_ITEM_FROM_ROW(referData.refer_index, referIndexArray, referLawPartTypeArray)
            End If

            ' Within the selected law, a reference whose first requesting item equals its first
            ' referred item points at itself and is dropped.
            If LS_ID = Me.gv_select_ls_id AndAlso requestIndexArray.Count > 0 AndAlso referIndexArray.Count > 0 AndAlso requestIndexArray(0).Equals(referIndexArray(0)) = True Then
                Return
            End If

            ' The label comes from inIndexDesc trimmed if given, else from the first parsed
            ' requesting item, else from referData.request_index.
            Dim refer_index As String = referData.request_index
            If inIndexDesc IsNot Nothing AndAlso inIndexDesc.Trim.Length > 0 Then
                refer_index = inIndexDesc.Trim
            ElseIf requestIndexArray IsNot Nothing AndAlso requestIndexArray.Count > 0 Then
                refer_index = requestIndexArray(0)
            End If


            ' gv_joIndexList and gv_indexDescReferList are parallel. An entry is matched when the
            ' first referred item equals its trimmed text.
            For joIndex_index As Integer = 0 To gv_joIndexList.Count - 1
                Dim joIndex As String = gv_joIndexList.Item(joIndex_index).Trim

                If joIndex.Length > 0 AndAlso referIndexArray.Count > 0 AndAlso referIndexArray(0).Equals(joIndex) Then
                    Dim insertAttIndex As Integer = -1
                    Dim insertCtpvIndex As Integer = -1
                    Dim isforceInsert As Boolean = False
                    ' insertCtpvIndex becomes the first entry whose law_type number is greater
                    ' than law_type, which keeps entries ordered by law type. insertAttIndex
                    ' becomes the first entry for the same law name, and the scan stops there.
                    For index As Integer = 0 To gv_indexDescReferList(joIndex_index).Count - 1 Step 1

                        Dim tempRefData As IndexReferData = gv_indexDescReferList(joIndex_index)(index)

                        If insertCtpvIndex < 0 And law_type < parseInt(tempRefData.law_type) Then
                            insertCtpvIndex = index
                        End If


                        If tempRefData.law_name.Trim.Equals(LS_NM.Trim) Then
                            insertAttIndex = index
                            ' Items are compared with any parenthetical title removed. For
                            ' example, "A(t), B" gives "A" and "B". A match means the label is
                            ' already listed, and nothing is added.
                            For Each tempIndexItem As String In tempRefData.request_index.Split(","c)

                                If tempIndexItem.IndexOf("(") > 0 Then
                                    tempIndexItem = tempIndexItem.Substring(0, tempIndexItem.IndexOf("(")).Trim()
                                End If

                                If tempIndexItem.Trim.Equals(refer_index.Trim) Then
                                    isforceInsert = True
                                    Exit For
                                End If
                            Next

                            Exit For
                        End If
                    Next

                    If isforceInsert = False Then
                        Dim refer_indexTitle = refer_index

                        ' The title is looked up in the paragraphs only when no explicit label was
                        ' given. The first part without m_pppp_lawi whose m_indx_symb equals the
                        ' label is used. Its text replaces the label if it starts with the label,
                        ' or is appended to it if it starts with "(".
                        If contextPartList IsNot Nothing AndAlso (inIndexDesc Is Nothing OrElse inIndexDesc.Trim.Length = 0) Then
                            For Each contextPart As LawPart In contextPartList
                                If contextPart.m_pppp_lawi Is Nothing AndAlso contextPart.m_indx_symb.Equals(refer_indexTitle) AndAlso contextPart.m_ctxt_cont IsNot Nothing Then
                                    If contextPart.m_ctxt_cont.Trim.IndexOf(refer_indexTitle) = 0 Then
                                        refer_indexTitle = contextPart.m_ctxt_cont.Trim
                                    ElseIf contextPart.m_ctxt_cont.Trim.IndexOf("(") = 0 Then
                                        refer_indexTitle &= contextPart.m_ctxt_cont.Trim
                                    End If

                                    ' A trailing bracket note is cut off. For example, "A(t) [x]"
                                    ' becomes "A(t)". A "<...>" suffix is cut the same way below.
                                    If refer_indexTitle.IndexOf("[") > 0 And refer_indexTitle.Trim.EndsWith("]") Then
                                        refer_indexTitle = refer_indexTitle.Substring(0, refer_indexTitle.IndexOf("[")).Trim
                                    End If

                                    If refer_indexTitle.IndexOf("<") > 0 And refer_indexTitle.Trim.EndsWith(">") Then
                                        refer_indexTitle = refer_indexTitle.Substring(0, refer_indexTitle.IndexOf("<")).Trim
                                    End If

                                    Exit For
                                End If
                            Next
                        End If

                        ' A label still without a "(" gets its title from getIndexTitle. The title
                        ' is wrapped in parentheses unless it already starts with "(". An empty or
                        ' Nothing result leaves the label bare.
                        If refer_indexTitle.IndexOf("(") < 0 Then
                            Dim getindexTitle As String = Me.getIndexTitle(LS_NM.Trim(), refer_indexTitle)
                            If getindexTitle IsNot Nothing AndAlso getindexTitle.Trim.Length > 0 Then
                                If getindexTitle.Trim.IndexOf("(") = 0 Then
                                    refer_indexTitle = refer_indexTitle.Trim & getindexTitle
                                Else
                                    refer_indexTitle = refer_indexTitle.Trim & "(" & getindexTitle & ")"
                                End If
                            End If
                        End If

                        ' Existing entry: if a listed item equals the new label, both stripped of
                        ' titles, nothing is added. Otherwise the new label goes before the first
                        ' item whose getIndexOrder is greater, or at the end if there is none.
                        If insertAttIndex >= 0 Then
                            Dim isExists As Boolean = False

                            Dim refer_indexArray = gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index.Split(","c)
                            Dim idx As Integer = -1
                            For lt_index As Integer = 0 To refer_indexArray.Length - 1
                                Dim not_null_refer_index As String = refer_indexArray(lt_index)
                                Dim not_null_refer_indexTitle As String = refer_indexTitle

                                If not_null_refer_index.IndexOf("(") > 0 Then
                                    not_null_refer_index = not_null_refer_index.Substring(0, not_null_refer_index.IndexOf("(")).Trim()
                                End If

                                If not_null_refer_indexTitle.IndexOf("(") > 0 Then
                                    not_null_refer_indexTitle = not_null_refer_indexTitle.Substring(0, not_null_refer_indexTitle.IndexOf("(")).Trim()
                                End If

                                If not_null_refer_index.Trim.Equals(not_null_refer_indexTitle) Then
                                    isExists = True
                                    Exit For
                                End If

                                If getIndexOrder(not_null_refer_index) > getIndexOrder(not_null_refer_indexTitle) Then
                                    idx = lt_index
                                    Exit For
                                End If
                            Next

                            If isExists = False Then
                                If idx >= 0 Then
                                    ' error_desc is split before both fields are cleared and
                                    ' rebuilt. Its "#" pieces stay aligned with the comma items,
                                    ' and the new contents go into the same slot as the new label.
                                    Dim arr_error_desc As String() = gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc.Split("#"c)
                                    gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index = ""
                                    gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc = ""

                                    For lt_index As Integer = 0 To refer_indexArray.Length - 1

                                        ' Rebuild example: with items "A, C" and idx 1, the steps
                                        ' add "A", then ", ", then "B, ", then "C", giving "A, B,
                                        ' C".
                                        If lt_index > 0 Then
                                            gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index &= ", "
                                        End If

                                        If lt_index = idx Then
                                            gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index &= refer_indexTitle & ", "
                                        End If

                                        gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index &= refer_indexArray(lt_index)

                                        ' error_desc pieces are copied only while the old split
                                        ' has a piece at that position, so a shorter error_desc
                                        ' stays shorter.
                                        If arr_error_desc.Length > lt_index Then
                                            If lt_index > 0 Then
                                                gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc &= "#"
                                            End If

                                            If lt_index = idx Then
                                                gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc &= referData.contents & "#"
                                            End If

                                            gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc &= arr_error_desc(lt_index)
                                        End If
                                    Next
                                Else
                                    gv_indexDescReferList(joIndex_index)(insertAttIndex).request_index &= ", " & refer_indexTitle
                                    gv_indexDescReferList(joIndex_index)(insertAttIndex).error_desc &= "#" & referData.contents
                                End If
                            End If
                        Else
                            ' New entry for this law. ls_id joins LS_ID, LSI_SEQ and EF_YD with
                            ' "_".
                            Dim error_desc As New IndexReferData()
                            error_desc.law_type = law_type
                            error_desc.law_name = LS_NM
                            error_desc.request_index = refer_indexTitle
                            error_desc.ls_id = LS_ID & "_" & LSI_SEQ & "_" & EF_YD
                            error_desc.error_desc = referData.contents
                            If insertCtpvIndex >= 0 Then
                                gv_indexDescReferList(joIndex_index).Insert(insertCtpvIndex, error_desc)
                            Else
                                gv_indexDescReferList(joIndex_index).Add(error_desc)
                            End If

                        End If
                    End If
                End If
            Next

        Catch tEx As Threading.ThreadAbortException
        Catch ex As Exception
            DateLog(ex)
        End Try


    End Sub


    ''' <summary>
    ''' Returns the title for a label. For a label with a trailing parenthetical, the text inside it
    ''' is returned. Otherwise the law is looked up by name in gv_lawNameList, and its paragraphs
    ''' are searched for labels starting with "제" or its table rows for other labels. An unknown law
    ''' gives "". A label with no match falls through and returns Nothing.
    ''' </summary>
    Function getIndexTitle(ByVal law_name As String, ByVal reqIndexDesc As String) As String
        If reqIndexDesc.Trim.IndexOf("(") > 0 And reqIndexDesc.Trim.EndsWith(")") Then
            ' Example: "A(T)" becomes "T)" after the first "(", and the text before ")" is "T".
            reqIndexDesc = reqIndexDesc.Substring(reqIndexDesc.IndexOf("(") + 1)
            Return reqIndexDesc.Substring(0, reqIndexDesc.IndexOf(")"))
        Else
            Dim returnValue As String = ""
            Dim law_index As Integer = -1
            Dim list_index As Integer = 0
            ' law_index becomes the position of the first trimmed exact name match and indexes the
            ' two parallel lists below.
            Do While (list_index < gv_lawNameList.Count)
                If gv_lawNameList.Item(list_index).Trim.Equals(law_name.Trim) Then
                    law_index = list_index
                    Exit Do
                End If
                list_index += 1
            Loop

            If law_index < 0 Then
                Return ""
            ElseIf reqIndexDesc.Trim.IndexOf("제") = 0 Then
                If bodyContextPartList_gv.Count > law_index Then
                    For Each contextPart In bodyContextPartList_gv.Item(law_index)
                        ' The first part whose trimmed m_indx_symb equals the label supplies its
                        ' m_indx_else as the title.
                        If contextPart.m_indx_symb IsNot Nothing AndAlso contextPart.m_indx_symb.Length > 0 AndAlso contextPart.m_indx_symb.Trim.Equals(reqIndexDesc.Trim) Then
                            Return contextPart.m_indx_else
                        End If
                    Next
                End If
            ElseIf bylTableDataList_gv.Count > law_index Then
                Dim BYL_CLS_NM As String
                Dim bylIndexDesc As String
                Dim bylTitle As String
                For Each bylTableRow As DataRow In bylTableDataList_gv.Item(law_index).Rows
                    BYL_CLS_NM = bylTableRow("BYL_CLS_NM")
                    bylIndexDesc = getBylNodesc(bylTableRow("BYL_TABLE_YN"), bylTableRow("BYL_NO"), BYL_CLS_NM)
                    bylTitle = bylTableRow("BYL_NM")
                    bylIndexDesc = IndexParser.fixAttIndexDesc(bylIndexDesc)
                    reqIndexDesc = IndexParser.fixAttIndexDesc(reqIndexDesc)

                    ' Labels are compared after both are normalised by fixAttIndexDesc. The
                    ' matching row's BYL_NM is returned, with a trailing parenthetical cut if it
                    ' has one.
                    If bylIndexDesc.Length > 0 AndAlso bylIndexDesc.Trim.Equals(reqIndexDesc.Trim) Then
                        If bylTitle.Trim.IndexOf("(") > 0 And bylTitle.Trim.EndsWith(")") Then
                            bylTitle = bylTitle.Substring(0, bylTitle.IndexOf("("))
                        End If

                        Return bylTitle
                    End If
                Next
            End If
        End If
    End Function

End Class
