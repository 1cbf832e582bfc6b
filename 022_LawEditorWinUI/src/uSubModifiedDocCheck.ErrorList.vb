' Fills the detected-error grid and turns clicks on it into jumps to the reported spot in the law
' editor. addErrorList converts each ErrorCollectData into a DataRow with fixed column positions
' (sequence number, type text, document type, index text, descriptions, root map key, list,
' paragraph and start position, length, view type, link, error flag) and inserts it in sorted
' order. The double-click and hyperlink handlers read the focused row back through named grid
' columns. They switch the left tab to the row's view type and load the attachment document for 별표
' or 별지서식 rows. The double-click handler, and the hyperlink handler for other view types, then
' move the caret in the content editor Hwp control.
Imports LawEditor.Biz.Diff.clsstinZip.Zipper
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Updater
Imports LawEditor.Biz.Structure.View
Imports EnvirSet = LawEditor.Biz.Structure.entityLogic.com.envir.EnvirSet
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.com.AxHwpCtrlEx.LawDocParser
Imports LawEditor.Biz.Structure.Actions
Imports LawEditor.Biz.Diff.cmpListCompare
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports LawEditor.Biz.Diff.DiffCmpData
Imports LawEditor.Biz.Diff.MakeDiff
Imports LawEditor.FrameWork.Dialog
Imports LawEditor.FrameWork.com.AxHwpCtrlEx.CustomAction

Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Appends every entry of errorList to dt_targetList as a new row at a sorted position. It
    ''' returns only the count of entries whose has_error is set, so a list of warnings alone adds
    ''' rows but returns 0. Any exception is rethrown to the caller.
    ''' </summary>
    Public Function addErrorList(ByRef dt_targetList As DataTable, ByVal errorList As List(Of ErrorCollectData)) As Integer
        Dim errCnt As Integer = 0
        Try
            ' The index type and two numbers parsed from the new row's index text, and the same
            ' three values for the existing row being compared, are reused across loop iterations.
            Dim index_type As LawPartType
            Dim index_type_now As LawPartType
            Dim only_namo As Integer
            Dim only_moksura As Integer
            Dim only_namo_now As Integer
            Dim only_namo_moksura As Integer
            Dim o_rowNow As DataRow
            Dim insertIndex As Integer
            For n As Integer = 0 To errorList.Count - 1
                Dim data As ErrorCollectData = errorList(n)
                If data.has_error Then errCnt += 1
                Dim errorTypeDesc As String = data.errorTypedesc

                ' The fixed label for a check process type wins over the text supplied in
                ' errorTypedesc. Trimmed non-empty supplied text is used only for other types.
                If data.chekProcessType = CheckProcessType.조문번호 Then
                    errorTypeDesc = "조문번호"
                ElseIf data.chekProcessType = CheckProcessType.띄어쓰기 Then
                    errorTypeDesc = "띄어쓰기"
                ElseIf data.chekProcessType = CheckProcessType.인용조문 Then
                    errorTypeDesc = "인용조문"
                ElseIf data.chekProcessType = CheckProcessType.제목순서 Then
                    errorTypeDesc = "제목순서"
                ElseIf data.chekProcessType = CheckProcessType.단축용어 Then
                    errorTypeDesc = "단축용어"
                ElseIf If(IsNothing(data.errorTypedesc), 0, data.errorTypedesc.Trim.Length) > 0 Then
                    errorTypeDesc = data.errorTypedesc
                Else
                    ' Reached only when errorTypedesc is null or blank, so the Select is a last
                    ' chance to give the row a label; any other type leaves the label as the
                    ' original null or blank text.
                    Select Case data.chekProcessType
                        Case CheckProcessType.조문번호
                            errorTypeDesc = "조문번호"
                        Case CheckProcessType.조문검사
                            errorTypeDesc = "조문 검사"
                        Case CheckProcessType.인용조문
                            errorTypeDesc = "인용조문"
                    End Select
                End If


                ' A missing document type defaults to "본문", so the prefix tests below always see a
                ' string.
                If IsNothing(data.documentType) Then data.documentType = "본문"
                Dim row As DataRow = dt_targetList.NewRow
                ' The sequence number reflects arrival order, because it is taken from the row
                ' count before insertion; a row inserted earlier in the table keeps its larger
                ' number.
                row.Item(0) = dt_targetList.Rows.Count + 1
                row.Item(1) = errorTypeDesc
                row.Item(3) = data.errorIndexDesc
                row.Item(4) = data.errorDesc
                row.Item(5) = data.AdditionalDesc
                row.Item(7) = data.m_pos_list
                row.Item(8) = data.m_pos_para
                row.Item(9) = data.stPos
                row.Item(10) = data.length
                row.Item(12) = data.linkUrl
                row.Item(13) = data.has_error
                ' Column 11 starts as the entry's viewType, and a documentType starting with "부칙",
                ' "별표", "별지" or "서식" overrides it. For example "별지 제3호" gives 별지서식.
                row.Item(11) = data.viewType
                If IsNothing(data.documentType) = False AndAlso data.documentType.IndexOf("부칙") = 0 Then
                    row.Item(11) = LawViewType.부칙
                ElseIf IsNothing(data.documentType) = False AndAlso data.documentType.IndexOf("별표") = 0 Then
                    row.Item(11) = LawViewType.별표
                ElseIf IsNothing(data.documentType) = False AndAlso (data.documentType.IndexOf("별지") = 0 Or data.documentType.IndexOf("서식") = 0) Then
                    row.Item(11) = LawViewType.별지서식
                End If
                ' The entry itself is changed here, so the caller's ErrorCollectData leaves with
                ' documentType rewritten from its viewType. Column 2 shows that rewritten text.
                If data.viewType = LawViewType.부칙 Then
                    data.documentType = "부칙"
                ElseIf data.viewType = LawViewType.별표 Then
                    data.documentType = "별표"
                ElseIf data.viewType = LawViewType.별지서식 Then
                    data.documentType = "별지서식"
                End If
                row.Item(2) = data.documentType

                ' When the error is tied to a law structure node, the node's index text and list
                ' and paragraph positions replace the ones supplied by the entry.
                If IsNothing(data.LawData) = False Then
                    Dim indexDesc As String = ""
                    ' For nodes whose progenitor is a 별표 or 별지, the index text is built from the
                    ' upper index chain. The root law's map key is stored in column 6, where the
                    ' double-click handler falls back to it when no attachment name matches.
                    If (CType(data.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.별표) Or (CType(data.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.별지) Then

                        Dim usingIndex As ATFMIndexDescriptor = New ATFMIndexDescriptor(Nothing, data.LawData, 0, -1, Nothing, LawRevPartType.step_current, LawRevPartArea.subject, True, False, False, LawViewType.별표, False)
                        indexDesc = IndexParser.getUpperIndexDesc(data.LawData, LawRevPartType.step_subtitle, Nothing, -1, LawCommonCd.ContextType.일반, True, False, False).Trim
                        row.Item(6) = CType(data.LawData.getRootLaw(), LawPartDtl).m_map_key
                    Else
                        indexDesc = IndexParser.getIndexSymbolDesc(data.LawData, -1, -1)
                    End If

                    ' An empty generated description falls back to the node's own index symbol, so
                    ' column 3 is never left empty for a node that has a symbol.
                    If indexDesc.Length = 0 Then
                        indexDesc = CType(data.LawData, LawPartDtl).m_indx_symb
                    End If
                    row.Item(3) = indexDesc
                    row.Item(7) = data.LawData.m_pos_list
                    row.Item(8) = data.LawData.m_pos_para
                    ' The progenitor type decides column 11 for attachment nodes, overriding the
                    ' document-type prefix rules above; other nodes take the entry's viewType
                    ' again.
                    If CType(data.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.별표 Then
                        row.Item(11) = LawViewType.별표
                    ElseIf CType(data.LawData.getProgenitor(), LawPartDtl).m_indx_type = LawPartType.별지 Then
                        row.Item(11) = LawViewType.별지서식
                    Else
                        row.Item(11) = data.viewType
                    End If

                End If

                ' Defaults to appending at the end, used when no existing row should come after
                ' the new one.
                insertIndex = dt_targetList.Rows.Count

                ' The new row's index text is parsed once, outside the scan, into an index type
                ' and two ordering numbers used to compare attachment rows.
                IndexParser.getIndexInfo(CStr(row(3)), index_type, only_namo, only_moksura)
                Dim rowViewType As LawViewType = CType(CInt(row(11)), LawViewType)
                ' Linear scan for the first existing row that should follow the new row. Rows are
                ' grouped by ascending view type value, and the new row goes in front of the first
                ' row of a higher group.
                For n2 As Integer = 0 To dt_targetList.Rows.Count - 1
                    o_rowNow = dt_targetList.Rows(n2)

                    ' Grouping and ordering use the view type placed in column 11, so the scan
                    ' matches the view type shown in the row.
                    If o_rowNow(11) = rowViewType Then
                        ' Inside an attachment group, only rows with the same parsed index type
                        ' are compared. The new row goes before the first one whose first number
                        ' is larger, or whose first number is equal and whose second number is not
                        ' smaller. For example, new (2, 1) lands before existing (3, 0) or (2, 1).
                        If rowViewType = LawViewType.별표 Or rowViewType = LawViewType.별지서식 Then
                            ' 같은타입일때는 같은별표에서 순번 비교
                            IndexParser.getIndexInfo(CStr(o_rowNow(3)), index_type_now, only_namo_now, only_namo_moksura)
                            If index_type = index_type_now Then
                                If only_namo < only_namo_now Or (only_namo = only_namo_now And only_moksura <= only_namo_moksura) Then
                                    insertIndex = n2
                                    Exit For
                                End If
                            End If
                        Else
                            ' Outside attachments, rows are ordered by list, then paragraph, then
                            ' start position. A node-backed entry compares the node's position
                            ' against columns 7 to 9. Example: the new row at list 4, paragraph 2
                            ' goes before an existing row at list 4, paragraph 5.
                            If IsNothing(data.LawData) = False Then
                                If o_rowNow(7) > data.LawData.m_pos_list OrElse (o_rowNow(7) = data.LawData.m_pos_list And o_rowNow(8) > data.LawData.m_pos_para) OrElse (o_rowNow(7) = data.LawData.m_pos_list And o_rowNow(8) = data.LawData.m_pos_para And o_rowNow(9) > data.LawData.m_pos_posi) Then
                                    insertIndex = n2
                                    Exit For
                                End If
                            Else
                                If o_rowNow(7) > data.m_pos_list OrElse (o_rowNow(7) = data.m_pos_list And o_rowNow(8) > data.m_pos_para) OrElse (o_rowNow(7) = data.m_pos_list And o_rowNow(8) = data.m_pos_para And o_rowNow(9) > data.stPos) Then
                                    insertIndex = n2
                                    Exit For
                                End If
                            End If

                        End If
                    ElseIf o_rowNow(11) > rowViewType Then
                        insertIndex = n2
                        Exit For
                    End If

                Next
                dt_targetList.Rows.InsertAt(row, insertIndex)
            Next
        Catch e As Exception
            Throw e
        End Try
        Return errCnt
    End Function

    Private Sub grd_checkErrorList_doubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gv_detectErrorList.DoubleClick
        Try
            ' Reads the focused row's list and paragraph position, selection length and view type,
            ' then opens the matching tab before any document is loaded.
            Dim pos_list As Integer = CInt(gv_detectErrorList.GetFocusedRowCellValue("col_para"))
            Dim pos_para As Integer = CInt(gv_detectErrorList.GetFocusedRowCellValue("col_pos"))
            Dim selLen As Integer = CInt(gv_detectErrorList.GetFocusedRowCellValue("col_length"))
            Dim c_LawViewType As LawViewType = CType(CInt(gv_detectErrorList.GetFocusedRowCellValue("col_viewType")), LawViewType)
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(c_LawViewType)
            Select Case c_LawViewType
                Case LawViewType.별표, LawViewType.별지서식
                    Dim doctype As String
                    Dim jomunNo As String = ""
                    ' Only the first index item of the row's index text names the attachment. A
                    ' "별지 제…" form is rewritten to "서식 " plus the remaining text, so it can match
                    ' the attachment list's item names.
                    doctype = IndexParser.getIndexFirstDesc(CStr(gv_detectErrorList.GetFocusedRow(3)))
                    If doctype.IndexOf("별지 제") = 0 Then
                        doctype = "서식 " + doctype.Replace("서식", "").Replace("별지 제", "").Trim
                    End If
                    ' Looks up the attachment key by exact name match against the loaded
                    ' attachment list, stopping at the first hit.
                    For Each atFmData As LawViewMainLawDataSub In gv_atFmAttachList
                        If doctype.Equals(atFmData.LawItemName) Then
                            jomunNo = atFmData.m_law_key
                            Exit For
                        End If
                    Next

                    ' Falls back to the root map key stored in column 6 by addErrorList when no
                    ' attachment name matched.
                    If IsNothing(jomunNo) OrElse jomunNo.Length = 0 Then
                        jomunNo = CStr(gv_detectErrorList.GetFocusedRow(6))
                    End If

                    ' Downloads and loads the attachment before setting the current 별표 or 서식 key
                    ' and refreshing the document list. This way the editor shows that attachment
                    ' before the caret is moved.
                    CType(Me.ParentForm, frmMain).mainBackWorker.ATFMDownLoad(jomunNo, c_LawViewType, CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LawViewMainLawData)
                    CType(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(c_LawViewType, jomunNo)
                    If c_LawViewType = LawViewType.별표 Then
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = jomunNo
                    Else
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = jomunNo
                    End If

                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
            End Select

            ' Positions are taken as list and paragraph values in the content editor. A positive
            ' length selects that many characters forward within the same paragraph before the
            ' caret is shown and the editor is focused.
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.MovePos(0, pos_list, pos_para)
            If selLen > 0 Then
                CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.SelectBlock(pos_list, pos_para, pos_list, pos_para + selLen)
            End If
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.MoveCurrentCaret()
            CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).Focus()
        Catch ex As Exception
            ' Failures are logged and swallowed, so a bad row or a missing form only stops this
            ' jump.
            UtilLog.DateLog(ex)
        End Try

    End Sub

    Private Sub RepositoryItemHyperLinkEdit1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemHyperLinkEdit1.Click
        Try
            ' The link column holds either a web address or a numeric list position. Blank values
            ' do nothing, and non-numeric values open in the browser.
            Dim v_link As String = CStr(gv_detectErrorList.GetFocusedRowCellValue("col_linkUrl"))
            If v_link Is Nothing OrElse v_link.Trim.Length = 0 Then
                Exit Sub
            End If
            If Not IsNumeric(v_link) Then
                LawUtilCom.openWebPage(v_link)
            Else
                Dim indexDesc As String = CStr(Me.gv_detectErrorList.GetFocusedRowCellValue("col_indexDesc"))

                Dim v_pos_list As Integer = CInt(Me.gv_detectErrorList.GetFocusedRowCellValue("col_para"))
                Dim v_pos_para As Integer = CInt(Me.gv_detectErrorList.GetFocusedRowCellValue("col_pos"))
                ' A non-negative number replaces the row's list position, and the paragraph
                ' position is then reset to 0 regardless of the row.
                If CDbl(v_link) >= 0 Then
                    v_pos_list = CInt(v_link)
                End If

                v_pos_para = 0
                Dim selLawViewType As LawViewType = LawViewType.본문
                ' The view type is chosen from the index text prefix: "별표", then "별지", then "부칙",
                ' otherwise 본문. The tab is switched only when it differs from the current one.
                If indexDesc.IndexOf("별표") = 0 Then
                    selLawViewType = LawViewType.별표
                ElseIf indexDesc.IndexOf("별지") = 0 Then
                    selLawViewType = LawViewType.별지서식
                ElseIf indexDesc.IndexOf("부칙") = 0 Then
                    selLawViewType = LawViewType.부칙
                End If
                If Not CType(Me.ParentForm, frmMain).workspaceEditorTab.SelectLawViewType = selLawViewType Then
                    CType(Me.ParentForm, frmMain).workspaceEditorTab.SetSelectedTabPageLeft(selLawViewType)
                End If

                If selLawViewType = LawViewType.별표 Or selLawViewType = LawViewType.별지서식 Then
                    Dim lev1List As New List(Of String)
                    Dim typeList As New List(Of LawPartType)
                    ' When the first parsed item is a 별표 or 별지, its first-level text becomes the
                    ' key compared against the article list.
                    IndexParser.PARSE_ITEM_FROM_ROW(indexDesc, lev1List, typeList)
                    If lev1List.Count > 0 AndAlso typeList.Count > 0 AndAlso (typeList(0) = LawPartType.별표 OrElse typeList(0) = LawPartType.별지) Then
                        indexDesc = lev1List(0)
                    End If

                    If IsNothing(CType(Me.ParentForm, frmMain).workspaceDataList) = False AndAlso IsNothing(CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawJoMunList) = False Then
                        For Each item As LawViewDataLawListItem In CType(Me.ParentForm, frmMain).workspaceDataList.LawViewMainLawDataList.LawViewLawJoMunList
                            If item.lawViewType = selLawViewType Then
                                Dim v_text As String = CStr(item.Text)
                                ' Matches an item of the same view type whose text before the
                                ' first colon, trimmed, equals the key. For example, text "A : B"
                                ' gives "A". A colon at position 0 never matches.
                                If v_text.IndexOf(":") > 0 AndAlso v_text.Substring(0, v_text.IndexOf(":")).Trim.Equals(indexDesc) Then
                                    ' Loads the matched attachment the same way the double-click
                                    ' handler does, then stops at the first match; no caret move
                                    ' follows in this branch.
                                    CType(Me.ParentForm, frmMain).mainBackWorker.ATFMDownLoad(item.m_law_key, selLawViewType, CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LawViewMainLawData)
                                    CType(Me.ParentForm, frmMain).mainBackWorker.LawAtFmDataLoad(item.lawViewType, item.m_law_key)
                                    If item.lawViewType = LawViewType.별표 Then
                                        CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.AT_LawKeyNow = item.m_law_key
                                    Else
                                        CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.FM_LawKeyNow = item.m_law_key
                                    End If
                                    CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.UMainDocList.SetATFMDataLoad()
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                Else
                    If v_pos_list >= 0 Then
                        ' Hyperlink controls in the target list shift the paragraph position. Each
                        ' hyperlink whose Pos lies more than 8 before the current target adds 16,
                        ' and the loop stops at the first one that does not. With the target at 0,
                        ' a hyperlink at Pos 0 fails the test, so the target stays 0.
                        Dim hypePosList As List(Of HwpCtrlPos) = CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.getHyperlinkPos(0, v_pos_list, -1)
                        If hypePosList.Count > 0 Then
                            For Each hypePos As HwpCtrlPos In hypePosList
                                If hypePos.Pos < v_pos_para - 8 Then
                                    v_pos_para = v_pos_para + 16
                                Else
                                    Exit For
                                End If
                            Next

                        End If
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.MovePos(0, v_pos_list, v_pos_para)
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).UtilHwp.MoveCurrentCaret()
                        CType(Me.ParentForm, frmMain).workspaceEditorTab.GetSelectedHwpControl(LawWorkDetType.CONTENT_EDITOR).Focus()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and swallowed, leaving the grid usable after a failed jump.
            UtilLog.DateLog(ex)
        End Try

    End Sub
End Class
