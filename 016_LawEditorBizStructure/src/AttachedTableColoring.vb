' Colours revision text in an HWP law document and resets colours in attached tables.
' CurRevColoring loads the document into a fresh LEHwpEdit and sends each revision part to a
' colouring routine chosen by its revision type. Each routine puts the cursor at the part's
' list/para/posi coordinates and colours text blue for the 개정안 (CurrentMainConent). For the 현행안
' (RevisionMainContent) it colours red and mostly reads the linked part m_conn_lawi.
' InitAtColoring and AddAtColoring reset index and title paragraphs to black, and AddAtColoring
' also deletes trailing revision-history text. Each public function creates, uses and disposes its
' own control; the private routines share it by parameter and depend on the cursor that SetPos
' leaves behind.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Public Class AttachedTableColoring

    ''' <summary>
    ''' Returns the document with revisions coloured: blue in the 개정안 (CurrentMainConent) and red in the
    ''' 현행안 (RevisionMainContent). RGB packs red plus green times 256 plus blue times 65536, so RGB(0, 0, 255)
    ''' is 16711680 and RGB(255, 0, 0) is 255. If the thread is interrupted or aborted, an empty
    ''' string is returned.
    ''' </summary>
    Public Shared Function CurRevColoring(sData As String, revGroupList As List(Of RevCommandGroup), sMainContType As LawWorkDetType, _
                                       Optional lawViewType As LawViewType = LawViewType.None) As String
        Dim result As String = ""

        Dim hwpCtrl As LEHwpEdit = Nothing
        Try
            Dim nDelCnt As Long = 0
            ' Each call builds its own control over its own copy of sData, and the Finally block
            ' disposes it on every path, including the swallowed thread exceptions.
            hwpCtrl = New LEHwpEdit()

            ' All list/para/posi coordinates stored in the parts are applied to the document
            ' loaded here, so they must describe this same sData.
            hwpCtrl.UtilHwp.SetData(sData, False)
            '개정문 위주로 변경이력을 설정한다.
            For Each revGroup As RevCommandGroup In revGroupList
                ' A group whose part list is Nothing is skipped, here and again in the deletion
                ' pass.
                If revGroup.m_revl_indi_list Is Nothing = False Then
                    For Each revPart As RevCommandPart In revGroup.m_revl_indi_list
                        ' Any type not named here, DEL_REVT included, does nothing in this pass;
                        ' MOVE_REVT and CHGW_REVT both go through PartRevColoring.
                        Select Case revPart.m_rev_type
                            Case LawRevPartType.FULL_REVT
                                AllRevColoring(revPart, sMainContType, nDelCnt, hwpCtrl)
                            Case LawRevPartType.NEW_REVT
                                NewContentColoring(revPart, sMainContType, nDelCnt, hwpCtrl, lawViewType)
                            Case LawRevPartType.MOVE_REVT
                                PartRevColoring(revPart, sMainContType, nDelCnt, hwpCtrl)
                            Case LawRevPartType.Revision_etc
                                EtcColoring(revPart, sMainContType, nDelCnt, hwpCtrl)
                            Case LawRevPartType.CHGW_REVT
                                PartRevColoring(revPart, sMainContType, nDelCnt, hwpCtrl)
                        End Select
                    Next
                End If
            Next

            ' Deletion parts are coloured in a second pass, only after every other part in every
            ' group has been coloured.
            For Each revGroup As RevCommandGroup In revGroupList
                If revGroup.m_revl_indi_list Is Nothing = False Then
                    For Each revPart As RevCommandPart In revGroup.m_revl_indi_list
                        If revPart.m_rev_type = LawRevPartType.DEL_REVT Then
                            DelContentColoring(revPart, sMainContType, nDelCnt, hwpCtrl, lawViewType)

                        End If
                    Next
                End If
            Next

            ' GetData(False) serialises the edited document; this value becomes the return value
            ' only when no exception occurred.
            result = hwpCtrl.UtilHwp.GetData(False)
        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            If hwpCtrl Is Nothing = False Then
                hwpCtrl.Dispose()
            End If
        End Try

        Return result

    End Function

    Private Shared Function GetChildPart(lawPart As LawPart) As LawPart
        ' List.Find returns the first child that is an index, unformal index or no-symbol line, or
        ' Nothing when there is none; m_child_list itself must not be Nothing.
        Dim childList As LawPart = lawPart.m_child_list.Find(Function(child)
                                                                 If child.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse child.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                                                               OrElse child.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                                                                     Return True
                                                                 Else
                                                                     Return False
                                                                 End If
                                                             End Function)
        Return childList
    End Function

    Private Shared Sub SetTableColoring(ByRef hwpCtrl As LEHwpEdit, lawPart As LawPart, sMainContType As LawWorkDetType, partArea As LawRevPartArea)
        ' For the 개정안 a clone of the part supplies the coordinates.
        Dim clonePart As LawPart = lawPart.Clone
        ' For any content type other than the two handled below, RGBColor keeps its default 0,
        ' which is RGB(0, 0, 0).
        Dim RGBColor As Integer
        If sMainContType = LawWorkDetType.RevisionMainContent Then
            ' For the 현행안 the linked part is used as it is, so it must be set; DelContentColoring
            ' checks this before calling.
            clonePart = lawPart.m_conn_lawi
            RGBColor = RGB(255, 0, 0)
        ElseIf sMainContType = LawWorkDetType.CurrentMainConent Then
            RGBColor = RGB(0, 0, 255)
        End If


        ' Only the three table areas do anything; every other LawRevPartArea leaves the document
        ' unchanged.
        If partArea = LawRevPartArea.TBL_FULL Then
            ' The block is located from the first index or title child, not from the part itself;
            ' with no such child nothing is coloured.
            Dim newpart = GetChildPart(clonePart)
            If newpart Is Nothing = False Then
                Global.LawEditor.Biz.Structure.LawUtil.SetTableBlockColor(hwpCtrl, _
                            newpart.m_pos_list, newpart.m_pos_para, newpart.m_pos_posi, RGBColor)
            End If
        ElseIf partArea = LawRevPartArea.TBL_ROW Then
            Dim newpart = GetChildPart(clonePart)
            If newpart Is Nothing = False Then
                Global.LawEditor.Biz.Structure.LawUtil.SetRowBlockColor(hwpCtrl, _
                            newpart.m_pos_list, newpart.m_pos_para, newpart.m_pos_posi, RGBColor)
            End If

        ElseIf partArea = LawRevPartArea.TBL_CELL Then
            Dim newpart = GetChildPart(clonePart)
            If newpart Is Nothing = False Then
                Global.LawEditor.Biz.Structure.LawUtil.SetCellBlockColor(hwpCtrl, _
                            newpart.m_pos_list, newpart.m_pos_para, newpart.m_pos_posi, RGBColor)
            End If
        End If

    End Sub

    '전체개정건에 대한 색상변경 함수
    Private Shared Sub AllRevColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit)
        Dim curPos As UtilHwpCtrl.ocx_posi_t
        Try
            While sMainContType = LawWorkDetType.CurrentMainConent
                If revPart.m_revv_law_list.Count < 1 Then Exit Sub

                For Each lawPart As LawPart In revPart.m_revv_law_list
                    '개정안과 현행안에 대하여 전체개정건 즉 전문개정에 대하여 색상처리를 한다.
                    For Each diffProp As DiffProps In lawPart.m_diff_prop_list
                        curPos.list = lawPart.m_pos_list
                        curPos.para = lawPart.m_pos_para + nDelCnt
                        curPos.posi = lawPart.m_pos_posi
                        If lawPart.m_ctxt_cont Is Nothing = False Then
                            Dim strSource As String = lawPart.m_ctxt_cont.Trim

                            ' The cursor is put at the part's start, and the trimmed content is
                            ' then coloured from there.
                            hwpCtrl.UtilHwp.SetPos(curPos)
                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)
                            If lawPart.m_child_list Is Nothing = False Then
                                If lawPart.m_child_list.Count > 0 Then
                                    If lawPart.m_child_list(0).m_diff_prop_list Is Nothing = False Then
                                        If lawPart.m_child_list(0).m_diff_prop_list.Count > 0 Then
                                            ' The first child's trimmed text is coloured with no
                                            ' new SetPos, continuing from where the parent's
                                            ' colouring left the cursor, and only when that child
                                            ' has diff entries.
                                            strSource = (lawPart.m_child_list(0).m_ctxt_cont.Trim)
                                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' This runs for each revised part; SetTableColoring acts only when the part's
                    ' area is TBL_FULL, TBL_ROW or TBL_CELL.
                    SetTableColoring(hwpCtrl, lawPart, sMainContType, revPart.m_rev_area)

                Next

                Exit Sub
            End While

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '전체개정을 제외한 건에 대하여 처리한다.
    Private Shared Sub PartRevColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit)
        Dim curPos As UtilHwpCtrl.ocx_posi_t

        While sMainContType = LawWorkDetType.CurrentMainConent '개정안인 경우 
            curPos.list = curPos.para <> curPos.posi
            If revPart.m_revv_law_list.Count < 1 Then
                Exit While
            End If
            ' Each revised part gets its moved index symbol coloured first and then every changed
            ' word listed in its diff properties.
            For Each lawPart As LawPart In revPart.m_revv_law_list

                '색인기호를 조사한다. 
                If (lawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or lawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) _
                     AndAlso (lawPart.m_is_indx_symb_prn = True) _
                     AndAlso lawPart.m_indx_symb Is Nothing = False AndAlso lawPart.m_indx_symb.Trim.Length > 0 _
                     AndAlso (DiffUtils.hasDiffType(lawPart, LawRevPartType.MOVE_REVT) Or DiffUtils.hasDiffType(lawPart, LawRevPartType.Byul1_Move) _
                     Or DiffUtils.hasDiffType(lawPart, LawRevPartType.Byul2_Move)) Then
                    ' A moved index symbol is located through the linked part's list and para,
                    ' even in this 개정안 pass, and is searched from offset 0 of that paragraph.
                    curPos.list = lawPart.m_conn_lawi.m_pos_list
                    curPos.para = lawPart.m_conn_lawi.m_pos_para
                    curPos.posi = 0
                    hwpCtrl.UtilHwp.SetPos(curPos)
                    If lawPart.m_ctxt_cont Is Nothing = False AndAlso lawPart.m_ctxt_cont.Trim.Length > 0 AndAlso _
                        lawPart.m_ctxt_cont.IndexOf(lawPart.m_indx_symb) >= 0 Then
                        Dim strSource2 As String = ""
                        ' The prefix runs up to the end of the symbol. For example, content " 1.
                        ' text" with symbol "1." gives IndexOf 1 and prefix " 1.", and the
                        ' surrounding space is coloured with it.
                        strSource2 = lawPart.m_ctxt_cont.Substring(0, lawPart.m_ctxt_cont.IndexOf(lawPart.m_indx_symb) + lawPart.m_indx_symb.Length)
                        ' The prefix is used only when, trimmed, it equals the symbol, meaning
                        ' that only whitespace comes before it; otherwise only the symbol text is
                        ' coloured.
                        If strSource2 Is Nothing = False AndAlso strSource2.Trim.Length > 0 AndAlso strSource2.Trim.Equals(lawPart.m_indx_symb.Trim) Then
                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource2, False)
                        Else
                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), lawPart.m_indx_symb, False)
                        End If
                    Else
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), lawPart.m_indx_symb, False)
                    End If
                End If


                ' A part with no diff list contributes at most its index symbol.
                If lawPart.m_diff_prop_list Is Nothing Then
                    Continue For
                End If
                For Each diffProp As DiffProps In lawPart.m_diff_prop_list
                    If diffProp.wordChangeList Is Nothing Then
                        Continue For
                    End If
                    For Each wordChang As WordChanges In diffProp.wordChangeList
                        '위치를 지정한다. 
                        If lawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso lawPart.m_child_list Is Nothing = False AndAlso lawPart.m_child_list.Count > 0 Then
                            ' A table cell takes its list and para from its first child, which
                            ' holds the cell's paragraph.
                            curPos.list = lawPart.m_child_list(0).m_pos_list
                            curPos.para = lawPart.m_child_list(0).m_pos_para + nDelCnt
                        Else
                            curPos.list = lawPart.m_pos_list
                            curPos.para = lawPart.m_pos_para + nDelCnt
                        End If

                        ' The offset is the part's start plus where the changed word first occurs
                        ' in its content. For example, m_pos_posi 4 and content "abc def" with
                        ' word "def" give posi 8. Both inner branches compute the same value.
                        If lawPart.m_indx_symb = PatternDefined.INDEX_GIHO_LIST_HANG(0) Then
                            If lawPart.m_is_indx_symb_prn Then
                                If wordChang.m_bef_rev_cnt > 0 Then
                                    '종전에 처리된 문자열이 존재하는 경우라면 
                                    curPos.posi = lawPart.m_pos_posi + lawPart.m_ctxt_cont.IndexOf(wordChang.m_revv_data)
                                Else
                                    '색인기호까지 포함된 내용이라면
                                    curPos.posi = lawPart.m_pos_posi + lawPart.m_ctxt_cont.IndexOf(wordChang.m_revv_data)
                                End If
                            Else
                                ' When the symbol is not printed, the offset is taken relative to
                                ' the paragraph, without m_pos_posi.
                                curPos.posi = lawPart.m_ctxt_cont.IndexOf(wordChang.m_revv_data)
                            End If
                        ElseIf lawPart.m_indx_symb Is Nothing Then
                            If lawPart.m_ctxt_cont Is Nothing = False Then
                                ' When the content is Nothing, posi keeps whatever the previous
                                ' iteration left.
                                curPos.posi = lawPart.m_pos_posi + lawPart.m_ctxt_cont.IndexOf(wordChang.m_revv_data)
                            End If
                        Else
                            If lawPart.m_ctxt_cont Is Nothing = False Then
                                curPos.posi = lawPart.m_pos_posi + lawPart.m_ctxt_cont.IndexOf(wordChang.m_revv_data)
                            End If
                        End If

                        ' IndexOf finds the first occurrence, so a changed word that appears
                        ' several times is always located at its first appearance.
                        Dim strSource As String = wordChang.m_revv_data
                        hwpCtrl.UtilHwp.SetPos(curPos)

                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)

                    Next
                Next
            Next

            Exit While
        End While


        '현행안에서의 변경 색상을 처리한다. 
        While sMainContType = LawWorkDetType.RevisionMainContent
            curPos.list = curPos.para <> curPos.posi
            ' The exit test checks the revised list, but the loop walks the current-law list
            ' m_curr_law_list.
            If revPart.m_revv_law_list.Count < 1 Then Exit While
            For Each lawPart As LawPart In revPart.m_curr_law_list
                ' Only current parts with a linked part are coloured, because all coordinates
                ' below come from that linked part.
                If lawPart.m_conn_lawi Is Nothing = False Then


                    '위치를 지정한다. 
                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso lawPart.m_child_list Is Nothing = False AndAlso lawPart.m_child_list.Count > 0 Then
                        ' This reads the linked part's first child, so for a cell the linked part
                        ' must have children as well.
                        curPos.list = lawPart.m_conn_lawi.m_child_list(0).m_pos_list
                        curPos.para = lawPart.m_conn_lawi.m_child_list(0).m_pos_para
                    Else
                        curPos.list = lawPart.m_conn_lawi.m_pos_list
                        curPos.para = lawPart.m_conn_lawi.m_pos_para
                    End If

                    '색인기호를 조사한다. 
                    If (lawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode Or lawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) _
                                     AndAlso (lawPart.m_is_indx_symb_prn = True) _
                                     AndAlso lawPart.m_indx_symb Is Nothing = False AndAlso lawPart.m_indx_symb.Trim.Length > 0 _
                                     AndAlso (DiffUtils.hasDiffType(lawPart, LawRevPartType.MOVE_REVT) Or DiffUtils.hasDiffType(lawPart, LawRevPartType.Byul1_Move) _
                                     Or DiffUtils.hasDiffType(lawPart, LawRevPartType.Byul2_Move)) Then
                        ' As in the 개정안 pass, the symbol is searched from the start of the linked
                        ' paragraph, here in red.
                        curPos.posi = 0
                        hwpCtrl.UtilHwp.SetPos(curPos)
                        If lawPart.m_ctxt_cont Is Nothing = False AndAlso lawPart.m_ctxt_cont.Trim.Length > 0 AndAlso _
                            lawPart.m_ctxt_cont.IndexOf(lawPart.m_indx_symb) >= 0 Then
                            Dim strSource2 As String = ""
                            strSource2 = lawPart.m_ctxt_cont.Substring(0, lawPart.m_ctxt_cont.IndexOf(lawPart.m_indx_symb) + lawPart.m_indx_symb.Length)
                            If strSource2 Is Nothing = False AndAlso strSource2.Trim.Length > 0 AndAlso strSource2.Trim.Equals(lawPart.m_indx_symb.Trim) Then
                                hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), strSource2, False)
                            Else
                                hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), lawPart.m_indx_symb, False)
                            End If
                        Else
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), lawPart.m_indx_symb, False)
                        End If
                    End If

                    If lawPart.m_diff_prop_list Is Nothing Then Continue For
                    For Each diffProp As DiffProps In lawPart.m_diff_prop_list
                        If diffProp.wordChangeList Is Nothing Then
                            Continue For
                        End If
                        For Each wordChang As WordChanges In diffProp.wordChangeList
                            '위치를 지정한다. 
                            If wordChang.m_bef_ori_cnt > 0 Then
                                '색인기호가 존재하는 경우라면 색인기호 바로 뒤가 시작위치이므로 위치를 변경한다. 
                                If lawPart.m_conn_lawi.m_ctxt_cont Is Nothing = False Then
                                    ' The offset is the linked part's start plus the first
                                    ' occurrence of the old text m_curr_data in the linked
                                    ' content; both branches compute the same value.
                                    curPos.posi = lawPart.m_conn_lawi.m_pos_posi + lawPart.m_conn_lawi.m_ctxt_cont.IndexOf(wordChang.m_curr_data)
                                End If
                            Else
                                If lawPart.m_conn_lawi.m_ctxt_cont Is Nothing = False Then
                                    curPos.posi = lawPart.m_conn_lawi.m_pos_posi + lawPart.m_conn_lawi.m_ctxt_cont.IndexOf(wordChang.m_curr_data)
                                End If
                            End If
                            hwpCtrl.UtilHwp.SetPos(curPos)
                            ' When SetPos did not land on the requested list and para, the cursor
                            ' is sent to the top of the file, so the colouring starts from there
                            ' instead of from an unrelated spot.
                            If hwpCtrl.UtilHwp.GetList = curPos.list And hwpCtrl.UtilHwp.GetPara = curPos.para Then
                            Else

                                hwpCtrl.UtilHwp.MoveFileTop()
                            End If
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), wordChang.m_curr_data, False)

                        Next
                    Next

                End If
            Next

            Exit While
        End While
    End Sub

    '신설 및 타법령에 대한 색상처리 
    Private Shared Sub NewContentColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit, _
                                              Optional lawViewType As LawViewType = LawViewType.None)
        Dim lawPart As LawPart
        Dim curPos As UtilHwpCtrl.ocx_posi_t

        ' This is a one-shot pass for the 개정안 only; new content in the 현행안 is not coloured here.
        While sMainContType = LawWorkDetType.CurrentMainConent
            If revPart.m_revv_law_list.Count < 1 Then Exit While

            For Each lawPart In revPart.m_revv_law_list
                '개정안과 현행안에 대하여 신설건에 대하여 색상처리를 한다.
                curPos.list = lawPart.m_pos_list
                ' Unlike the word-level routines, the raw para is used here without adding
                ' nDelCnt.
                curPos.para = lawPart.m_pos_para
                curPos.posi = lawPart.m_pos_posi
                hwpCtrl.UtilHwp.SetPos(curPos)

                ' For a whole-article addition, a cell is coloured as a block; any other part has
                ' its trimmed content coloured.
                If revPart.m_rev_area = LawRevPartArea.AllCode Then '전체 조문
                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso Not lawPart.m_child_list Is Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                        ' In a cell, the block runs from the first child's cell to the end of its
                        ' column, is coloured with an empty search string, and is then released
                        ' with "Cancel".
                        hwpCtrl.UtilHwp.SetPos(lawPart.m_child_list(0).m_pos_list, lawPart.m_child_list(0).m_pos_para, lawPart.m_child_list(0).m_pos_posi)
                        hwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                        hwpCtrl.UtilHwp.TableColEnd()
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                        hwpCtrl.UtilHwp.HwpRun("Cancel")
                    Else
                        If lawPart.m_ctxt_cont Is Nothing = False Then
                            Dim strSource As String = lawPart.m_ctxt_cont.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)


                            ' Items of index type MO or IndexSe keep only the plain colouring
                            ' above; every other type also goes through SetLawContCont with the
                            ' view type.
                            Select Case lawPart.m_indx_type
                                Case LawPartType.MO, LawPartType.IndexSe
                                    '목,세목 색인인 경우

                                Case Else
                                    '항 ,호,법령내용
                                    LawUtil.SetLawContCont(lawPart, RGB(0, 0, 255), hwpCtrl, lawViewType)

                            End Select
                        End If
                    End If

                ElseIf revPart.m_rev_area = LawRevPartArea.LawContCode OrElse revPart.m_rev_area = LawRevPartArea.LawContExCode Then '항 ~ 내용
                    ' For the item-to-content areas, the text coloured is what splitForeTailText
                    ' returns with False, trimmed.
                    Dim newContentRemoveHead = UtilString.splitForeTailText(lawPart.m_ctxt_cont, False)
                    Dim newContentRemoveHead1 As String = newContentRemoveHead.Trim
                    hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), newContentRemoveHead1, False)

                ElseIf revPart.m_rev_area = LawRevPartArea.MokCode Then '목
                    ' The MokCode area calls the same helper with True instead.
                    Dim newContentRemoveTail = UtilString.splitForeTailText(lawPart.m_ctxt_cont, True)
                    Dim newContentRemoveTail1 As String = newContentRemoveTail.Trim
                    hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), newContentRemoveTail1, False)


                End If

                ' Table colouring runs for every new part, whatever its area.
                SetTableColoring(hwpCtrl, lawPart, sMainContType, revPart.m_rev_area)

            Next

            Exit While
        End While

    End Sub

    '삭제건만에 대한 색상처리
    Private Shared Sub DelContentColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit, lawViewType As LawViewType)
        Dim lawPart As LawPart
        Dim curPos As UtilHwpCtrl.ocx_posi_t

        ' Deletions stand only in the 현행안 (RevisionMainContent) and are coloured red there. For a non-cell
        ' part, the linked part supplies the content to colour at this part's own position.
        While sMainContType = LawWorkDetType.RevisionMainContent
            If revPart.m_revv_law_list.Count < 1 Then

            End If

            For Each lawPart In revPart.m_revv_law_list
                ' A deleted table cell is coloured red as a block, from its first child's cell to
                ' the column end, and the block is then released.
                If lawPart.m_ctxt_type = LawCommonCd.ContextType.CellCode AndAlso Not lawPart.m_child_list Is Nothing AndAlso lawPart.m_child_list.Count > 0 Then
                    hwpCtrl.UtilHwp.SetPos(lawPart.m_child_list(0).m_pos_list, lawPart.m_child_list(0).m_pos_para, lawPart.m_child_list(0).m_pos_posi)
                    hwpCtrl.UtilHwp.TableCellBlockExtendAbs()
                    hwpCtrl.UtilHwp.TableColEnd()
                    hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
                    hwpCtrl.UtilHwp.HwpRun("Cancel")
                Else
                    ' A non-cell part without a linked part is skipped.
                    If lawPart.m_conn_lawi Is Nothing = False Then
                        curPos.list = lawPart.m_pos_list
                        curPos.para = lawPart.m_pos_para
                        curPos.posi = lawPart.m_pos_posi

                        hwpCtrl.UtilHwp.SetPos(curPos)

                        ' The cursor stands at this part's own coordinates, while the text and
                        ' structure come from the linked part.
                        LawUtil.SetLawContCont(lawPart.m_conn_lawi, _
                                            RGB(255, 0, 0), hwpCtrl, lawViewType)
                    End If
                End If
                ' The linked part is checked first because SetTableColoring reads m_conn_lawi in
                ' the 현행안.
                If lawPart.m_conn_lawi Is Nothing = False Then SetTableColoring(hwpCtrl, lawPart, sMainContType, revPart.m_rev_area)

            Next

            Exit While
        End While

    End Sub

    '이동건에 대한 색상처리
    Private Shared Sub MoveContentColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit)
        '현행안 색상처리는 PartRevColoring서 처리한다.
    End Sub

    '기타개정건
    Private Shared Sub EtcColoring(revPart As RevCommandPart, sMainContType As LawWorkDetType, nDelCnt As Integer, ByRef hwpCtrl As LEHwpEdit)
        Dim lawPart As LawPart
        Dim curPos As UtilHwpCtrl.ocx_posi_t
        ' This is the 개정안 pass: each revised part is coloured blue from its own coordinates.
        While sMainContType = LawWorkDetType.CurrentMainConent '개정안에 대한 색상처리
            If revPart.m_revv_law_list.Count < 1 Then Exit While

            For Each lawPart In revPart.m_revv_law_list
                curPos.list = lawPart.m_pos_list
                curPos.para = lawPart.m_pos_para
                curPos.posi = lawPart.m_pos_posi
                hwpCtrl.UtilHwp.SetPos(curPos)

                ' When the index symbol is printed, the whole trimmed content is coloured, symbol
                ' included.
                If lawPart.m_is_indx_symb_prn Then '색인기호 포함해야 하는 경우 
                    Dim strSource As String = lawPart.m_ctxt_cont.Trim
                    hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)
                Else
                    '항~ 내용인 경우로 상위 문맥을 포함시킨다.
                    If lawPart.m_child_list Is Nothing Then
                        ' A part without children has its parent's text put in front of its own.
                        ' For example, parent "Article 1 " and content "text" give the search text
                        ' "Article 1 text". m_pppp_lawi must be set here.
                        Dim strSource As String = lawPart.m_pppp_lawi.m_ctxt_cont + lawPart.m_ctxt_cont
                        strSource = strSource.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)
                    Else
                        Dim strSource As String = lawPart.m_ctxt_cont.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), strSource, False)
                    End If
                End If


            Next

            Exit While
        End While


        '현행안에 대한 색상처리
        While sMainContType = LawWorkDetType.RevisionMainContent
            ' This is the 현행안 pass: it walks the revised list and colours, in red, each part's
            ' linked counterpart.
            If revPart.m_revv_law_list.Count < 1 Then Exit While

            For Each lawPart In revPart.m_revv_law_list
                '색인기호까지 포함하면...
                If lawPart.m_conn_lawi Is Nothing = False Then
                    Dim curPos2 As UtilHwpCtrl.ocx_posi_t
                    ' The cursor goes to the linked part's own coordinates, so the red text is
                    ' searched in the current law.
                    curPos2.list = lawPart.m_conn_lawi.m_pos_list
                    curPos2.para = lawPart.m_conn_lawi.m_pos_para
                    curPos2.posi = lawPart.m_conn_lawi.m_pos_posi
                    hwpCtrl.UtilHwp.SetPos(curPos2)

                    ' The same three cases as the 개정안 pass are applied to the linked part and its
                    ' parent.
                    If lawPart.m_conn_lawi.m_is_indx_symb_prn Then '색인기호 포함해야 하는 경우 
                        Dim strSource As String = lawPart.m_conn_lawi.m_ctxt_cont.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), strSource, False)
                    Else
                        '항~ 내용인 경우로 상위 문맥을 포함시킨다.
                        If lawPart.m_conn_lawi.m_child_list Is Nothing Then
                            Dim strSource As String = lawPart.m_conn_lawi.m_pppp_lawi.m_ctxt_cont + lawPart.m_conn_lawi.m_ctxt_cont
                            strSource = strSource.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), strSource, False)
                        Else
                            Dim strSource As String = lawPart.m_conn_lawi.m_ctxt_cont.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), strSource, False)
                        End If
                    End If
                End If
            Next

            Exit While
        End While
    End Sub

#Region "부칙표는 하나의 표로 구성되어 있다. 따라서 제목,제목 셀코드의 위치를 조사하여 부칙표에 색상변경을 처리한다."
    ''' <summary>
    ''' The While runs at most once, as an If: when atDtl is Nothing no control is created and an
    ''' empty string is returned.
    ''' </summary>
    Public Shared Function InitAtColoring(hwpData As String, atDtl As AttachedTableDtl) As String
        Dim result As String = ""

        Dim hwpCtrl As LEHwpEdit = Nothing
        Try

            While Not atDtl Is Nothing

                hwpCtrl = New LEHwpEdit()
                hwpCtrl.UtilHwp.SetData(hwpData, False)
                '타이틀 
                '타이틀의 색상을 검은색으로 설정한다.
                If Not atDtl.TitlePosition Is Nothing Then
                    ' The position arguments are passed ByRef, so VB copies the adjusted
                    ' paragraph-start offset back into the TitlePosition property.
                    InitParaColoing(hwpCtrl, atDtl.TitleCont, atDtl.TitlePosition.List, atDtl.TitlePosition.Para, atDtl.TitlePosition.Pos)
                End If

                Dim lawParts As List(Of LawPart) = atDtl.LawParts
                For Each lawPart As LawPart In lawParts
                    ' Only index, unformal index and no-symbol lines are reset to black; their
                    ' m_pos_posi field is updated in the same way.
                    If lawPart.m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse lawPart.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode _
                        OrElse lawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                        '색인 혹은 제목인 경우에만 해당한다.
                        InitParaColoing(hwpCtrl, lawPart.m_ctxt_cont, lawPart.m_pos_list, lawPart.m_pos_para, lawPart.m_pos_posi)
                    End If
                Next


                ' Every reset is applied to the same loaded document before it is serialised once.
                result = hwpCtrl.UtilHwp.GetData(False)
                Exit While
            End While

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            If hwpCtrl Is Nothing = False Then
                hwpCtrl.Dispose()
            End If
        End Try

        Return result
    End Function

    Public Shared Function AddAtColoring(hwpData As String, atDtl As AttachedTableDtl, lawType As LawMainDataWorkType) As String
        Dim result As String = ""

        Dim hwpCtrl As LEHwpEdit = Nothing
        Try

            While Not atDtl Is Nothing
                Dim newClrCode As Integer = RGB(0, 0, 0)
                '색상복사시 붙여넣기 하므로 타이틀은 별도 처리하지 않는다.
                hwpCtrl = New LEHwpEdit()
                hwpCtrl.UtilHwp.SetData(hwpData, False)
                ' The index line is first reset to black, then its revision-history tail is
                ' removed below.
                If Not atDtl.IdxPosition Is Nothing Then
                    InitParaColoing(hwpCtrl, atDtl.IdxFullCont, atDtl.IdxPosition.List, atDtl.IdxPosition.Para, atDtl.IdxPosition.Pos)
                End If

                Dim newContentRemoveTail = atDtl.IdxFullCont
                If newContentRemoveTail Is Nothing = False Then
                    Dim bef_at_str As String = ""
                    ' The revision history is stripped twice, around removing the "<전문개정>" and "<신
                    ' 설>" markers and any tag that starts with "<종전".
                    bef_at_str = IndexStyleUtil.RemoveRevisionHistory(newContentRemoveTail, lawType, False)
                    bef_at_str = bef_at_str.Replace("<전문개정>", "")
                    bef_at_str = bef_at_str.Replace("<신 설>", "")
                    bef_at_str = UtilString.RegExpReplace("<종전 *[^>]*>", bef_at_str, "").ToString.Trim
                    bef_at_str = IndexStyleUtil.RemoveRevisionHistory(bef_at_str, lawType, False)
                    Dim aft_at_str As String = ""
                    ' The tail is what remains of the full text once the stripped text is removed.
                    ' For example, if the stripping turns "Title <전문개정>" into "Title", the tail is
                    ' "<전문개정>".
                    If bef_at_str <> "" AndAlso newContentRemoveTail.Contains(bef_at_str) Then
                        ' When the stripped text is empty or no longer appears inside the
                        ' original, the tail stays empty and nothing is deleted.
                        aft_at_str = newContentRemoveTail.Replace(bef_at_str, "").Trim
                    End If
                    If aft_at_str.Trim <> "" AndAlso Not atDtl.IdxPosition Is Nothing Then
                        ' The tail is deleted from the index paragraph itself; without IdxPosition
                        ' nothing is removed.
                        InitParaRemoveDir(hwpCtrl, aft_at_str, atDtl.IdxPosition.List, atDtl.IdxPosition.Para, atDtl.IdxPosition.Pos)
                    End If
                End If

                result = hwpCtrl.UtilHwp.GetData(False)

                Exit While
            End While

        Catch ex1 As Threading.ThreadInterruptedException

        Catch ex2 As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            If hwpCtrl Is Nothing = False Then
                hwpCtrl.Dispose()
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The position arguments are ByRef, so the caller's offset ends up as the paragraph-start
    ''' offset.
    ''' </summary>
    Private Shared Sub InitParaColoing(ByRef hwpCtrl As LEHwpEdit, lawContCont As String, ByRef curlist As Integer, ByRef curPara As Integer, ByRef curPos As Integer)
        Dim newClrCode As Integer = RGB(0, 0, 0)
        hwpCtrl.UtilHwp.SetPos(curlist, curPara, curPos)
        ' MoveParaBegin followed by GetPos gives the paragraph-start offset, which replaces curPos
        ' whenever the two differ.
        hwpCtrl.UtilHwp.MoveParaBegin()
        Dim ret_list As Integer, ret_para As Integer, ret_pos As Integer
        hwpCtrl.UtilHwp.GetPos(ret_list, ret_para, ret_pos)
        If curPos <> ret_pos Then
            curPos = ret_pos
        End If
        hwpCtrl.UtilHwp.SetPos(curlist, curPara, curPos)
        ' The selection runs from offset 0 to curPos plus the text length. For example, a start
        ' offset of 0 and text of 12 characters select 0 to 12, which is then coloured black with
        ' an empty search string.
        hwpCtrl.UtilHwp.SelectText(curPara, 0, curPara, curPos + lawContCont.Length)
        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
        ' The cursor is left at the paragraph end for the caller's next step.
        hwpCtrl.UtilHwp.MoveParaEnd()
    End Sub

    ''' <summary>
    ''' This moves to the paragraph start in the same way as InitParaColoing, updating the caller's
    ''' ByRef offset.
    ''' </summary>
    Private Shared Sub InitParaRemoveDir(ByRef hwpCtrl As LEHwpEdit, lawContCont As String, ByRef curlist As Integer, ByRef curPara As Integer, ByRef curPos As Integer)
        hwpCtrl.UtilHwp.SetPos(curlist, curPara, curPos)
        hwpCtrl.UtilHwp.MoveParaBegin()
        Dim ret_list As Integer, ret_para As Integer, ret_pos As Integer
        hwpCtrl.UtilHwp.GetPos(ret_list, ret_para, ret_pos)
        If curPos <> ret_pos Then
            curPos = ret_pos
        End If

        hwpCtrl.UtilHwp.SetPos(curlist, curPara, curPos)
        ' The text is searched downward from the adjusted position, and Delete then removes what
        ' the search left selected.
        hwpCtrl.UtilHwp.findText(lawContCont, UtilHwpCtrl.SEARCH_DIRECTION.DOWN, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
        hwpCtrl.UtilHwp.Delete()
        hwpCtrl.UtilHwp.MoveParaEnd()
    End Sub

#End Region
End Class
