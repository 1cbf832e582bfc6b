''' <summary>
''' Base type for revision-coloring strategies, and one strategy that colors revised law parts in an
''' HWP editor control. The base coloring does nothing, so any subclass that does not override it
''' leaves the document untouched. AllRevProcess takes each part in revPart.m_revv_law_list and
''' chooses what to color from revPart.m_rev_area. It colors blue at the part's own position when
''' the document is the modified text. It colors red at the connected part (m_conn_lawi) when the
''' document is the original text. After coloring, it moves to a paragraph end and sets the color
''' back to black.
''' </summary>
Public Class RevProcessManager

    ''' <summary>
    ''' Overridable no-op, so callers can call coloring on any RevProcessManager without checking
    ''' the concrete type.
    ''' </summary>
    Public Overridable Sub coloring(ByRef hwpCtrl As FrameWork.HwpControl.LEHwpEdit, ByVal sMainContType As FrameWork.Com.LawWorkDetType, revPart As RevCommandPart, ByRef nDelCnt As Integer)

    End Sub

End Class

Public Class AllRevProcess
    Inherits RevProcessManager

    ''' <summary>
    ''' Only ModifiedJoMun and OriginalJoMun trigger any work; for every other sMainContType the
    ''' method returns without touching hwpCtrl. nDelCnt is not read or written here.
    ''' </summary>
    Public Overrides Sub coloring(ByRef hwpCtrl As FrameWork.HwpControl.LEHwpEdit, ByVal sMainContType As FrameWork.Com.LawWorkDetType, revPart As RevCommandPart, ByRef nDelCnt As Integer)
        If sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.ModifiedJoMun Then
            ' The Count check assumes m_revv_law_list is not Nothing; an empty list skips the loop
            ' and the color reset.
            If revPart.m_revv_law_list.Count > 0 Then
                For Each pPart As LawPart In revPart.m_revv_law_list

                    Dim h_lstnum As Integer = pPart.m_pos_list
                    Dim h_parnum As Integer = pPart.m_pos_para
                    Dim h_posnum As Integer = pPart.m_pos_posi
                    ' The cursor is moved to the part's stored list/paragraph/position before any
                    ' coloring, so the color calls below act from this part's location.
                    hwpCtrl.UtilHwp.SetPos(h_lstnum, h_parnum, h_posnum)

                    ' ALL colors every child of the part through SetLawContCont, so m_child_list
                    ' must be non-null on this path.
                    If revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Then

                        For Each pSubPart As LawPart In pPart.m_child_list
                            LawUtil.SetLawContCont(pSubPart, RGB(0, 0, 255), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                        Next

                    ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.None Then
                        '***number업데이트***
                        If pPart.m_is_indx_symb_prn Then

                            Dim cont As String = pPart.m_ctxt_cont.Trim

                            If pPart.m_indx_type = FrameWork.Com.LawPartType.IP_HANG_NBR And pPart.m_item_mno = 1 Then
                                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                            Else
                                ' The position is set again because the earlier setFontColor may
                                ' have moved the cursor; MoveParaBegin, Select and MoveParaEnd
                                ' then span the whole paragraph.
                                hwpCtrl.UtilHwp.SetPos(h_lstnum, h_parnum, h_posnum)
                                hwpCtrl.UtilHwp.MoveParaBegin()
                                hwpCtrl.UtilHwp.HwpRun("Select")
                                hwpCtrl.UtilHwp.MoveParaEnd()
                                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
                            End If

                            LawUtil.SetLawContCont(pPart, RGB(0, 0, 255), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)

                        Else


                            ' A part with no children shares its paragraph with its parent, so the
                            ' target text is the parent's text plus its own, trimmed. For example,
                            ' "A " + "B " gives "A B". This requires m_pppp_lawi to be set.
                            If pPart.m_child_list Is Nothing Then

                                Dim cont As String = pPart.m_pppp_lawi.m_ctxt_cont + pPart.m_ctxt_cont
                                cont = cont.Trim
                                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                                LawUtil.SetLawContCont(pPart, RGB(0, 0, 255), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                            Else

                                Dim cont As String = pPart.m_ctxt_cont.Trim
                                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                                LawUtil.SetLawContCont(pPart, RGB(0, 0, 255), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                            End If

                        End If
                        '***앞,뒤자리 삭제-번호상관없이***
                    ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_LEFT_TEXT _
                        Or revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_LEFT_ALLTEXT Then
                        ' Both left-text areas color the piece that splitForeTailText returns with
                        ' False; SC_FORE_RIGHT_TEXT below passes True instead.
                        Dim newStr As String = FrameWork.Com.UtilString.splitForeTailText(pPart.m_ctxt_cont, False)

                        Dim cont As String = newStr.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                    ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_RIGHT_TEXT Then
                        Dim newStr As String = FrameWork.Com.UtilString.splitForeTailText(pPart.m_ctxt_cont, True)
                        Dim cont As String = newStr.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                    ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ELSE_LEFT_TEXT Then
                        ' ELSE_LEFT_TEXT colors the part's m_indx_else text, which must not be
                        ' Nothing on this path.
                        Dim cont As String = pPart.m_indx_else.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)
                    ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.LAW_CONT Then

                        Dim cont As String = pPart.m_ctxt_cont.Trim
                        hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), cont, False)

                    End If
                    ' After each part the cursor goes to the paragraph end and black is applied
                    ' with empty text, restoring the color from that point.
                    hwpCtrl.UtilHwp.MoveParaEnd()
                    hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

                Next
            End If
        End If

        ' The original-document branch colors the connected part in red; parts whose m_conn_lawi
        ' is Nothing are skipped entirely.
        If sMainContType = LawEditor.FrameWork.Com.LawWorkDetType.OriginalJoMun Then
            If revPart.m_revv_law_list.Count > 0 Then
                For Each pPart As LawPart In revPart.m_revv_law_list

                    If pPart.m_conn_lawi IsNot Nothing Then
                        Dim h_lstnum As Integer = pPart.m_conn_lawi.m_pos_list
                        Dim h_parnum As Integer = pPart.m_conn_lawi.m_pos_para
                        Dim h_posnum As Integer = pPart.m_conn_lawi.m_pos_posi
                        hwpCtrl.UtilHwp.SetPos(h_lstnum, h_parnum, h_posnum)

                        If revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ALL Then

                            For Each pSubPart As LawPart In pPart.m_conn_lawi.m_child_list
                                ' Red counterpart of the ALL case; the connected part's
                                ' m_child_list must be non-null.
                                LawUtil.SetLawContCont(pSubPart, RGB(255, 0, 0), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                            Next

                        ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.None Then
                            '***number업데이트***
                            If pPart.m_conn_lawi.m_is_indx_symb_prn Then
                                ' Unlike the modified branch, no heading text or paragraph
                                ' selection is colored here; only SetLawContCont runs on the
                                ' connected part.
                                LawUtil.SetLawContCont(pPart.m_conn_lawi, RGB(255, 0, 0), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)

                            Else
                                If pPart.m_conn_lawi.m_child_list Is Nothing Then

                                    ' Same concatenation as the blue path: the connected part's
                                    ' parent text followed by its own text, trimmed, which
                                    ' requires the connected part's m_pppp_lawi.
                                    Dim cont As String = pPart.m_conn_lawi.m_pppp_lawi.m_ctxt_cont + pPart.m_conn_lawi.m_ctxt_cont
                                    cont = cont.Trim
                                    hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)
                                    LawUtil.SetLawContCont(pPart.m_conn_lawi, RGB(255, 0, 0), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                                Else

                                    Dim cont As String = ""
                                    ' cont stays empty when the connected part has no text, so
                                    ' setFontColor is then called with an empty string.
                                    If pPart.m_conn_lawi IsNot Nothing AndAlso pPart.m_conn_lawi.m_ctxt_cont IsNot Nothing Then cont = pPart.m_conn_lawi.m_ctxt_cont.Trim
                                    hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)
                                    LawUtil.SetLawContCont(pPart.m_conn_lawi, RGB(255, 0, 0), hwpCtrl, LawEditor.FrameWork.Com.LawViewType.BODY)
                                End If
                            End If
                            '***앞,뒤자리 삭제-번호상관없이***
                        ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_LEFT_TEXT _
                            Or revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_LEFT_ALLTEXT Then
                            Dim newStr As String = FrameWork.Com.UtilString.splitForeTailText(pPart.m_conn_lawi.m_ctxt_cont, False)

                            Dim cont As String = newStr.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)
                        ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.SC_FORE_RIGHT_TEXT Then
                            Dim newStr As String = FrameWork.Com.UtilString.splitForeTailText(pPart.m_conn_lawi.m_ctxt_cont, True)
                            Dim cont As String = newStr.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)
                        ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.ELSE_LEFT_TEXT Then
                            ' A Nothing m_indx_else skips coloring for this part instead of
                            ' failing.
                            If pPart.m_conn_lawi.m_indx_else Is Nothing Then
                            Else
                                Dim cont As String = pPart.m_conn_lawi.m_indx_else.Trim
                                hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)

                            End If
                        ElseIf revPart.m_rev_area = LawEditor.FrameWork.Com.LawRevPartArea.LAW_CONT Then

                            Dim cont As String = pPart.m_conn_lawi.m_ctxt_cont.Trim
                            hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), cont, False)

                        End If

                    End If

                Next
                ' The reset to black runs once after the loop, at wherever the last part left the
                ' cursor, not after each part as in the modified branch.
                hwpCtrl.UtilHwp.MoveParaEnd()
                hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

            End If
        End If

        End Sub
End Class
