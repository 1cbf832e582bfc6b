' Colors the changed text of law parts inside an HWP editor control, working from revision
' commands that hold original and revised law-part lists. Most methods pick one side from the main
' content type: the original (current) list with red RGB(255,0,0), or the revised list with blue
' RGB(0,0,255). For each part they find a list/paragraph/position in the document and move the
' caret there with SetPos. That position comes from the part's stored fields,
' HwpPositionController.findIndexPosition or LawUtil.FindHwpIdx. They then color text either by
' searching for it or by selecting a computed block. Other methods insert deletion marks and
' underline and shade moved items, and the caret and selection the control keeps carry over from
' one step and one call to the next.
Imports System.Collections.Generic
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Keeps the editor control and the main content type. Every method works through that one
''' control's caret, so a method's searches start wherever earlier calls left the caret.
''' </summary>
Public Class ReverseConverter
#Region "멤버필드"

    ''' <summary>
    ''' Editor control that all positioning, searching, selection, insertion and coloring goes
    ''' through. Its caret and selection are the working state that each method moves and reads.
    ''' </summary>
    Private hwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit

    ''' <summary>
    ''' Decides which side is handled. When it equals OriginalJoMun, methods use m_curr_law_list or
    ''' m_curr_data with red. Otherwise they use m_revv_law_list or m_revv_data with blue.
    ''' NewContentBomunColor, the first pass of DelBomunColor and MoveBomunColor do their work only
    ''' in the OriginalJoMun case.
    ''' </summary>
    Private sMainContType As LawEditor.FrameWork.Com.LawWorkDetType

#End Region

#Region "속성"

#End Region

#Region "생성자"

    ''' <summary>
    ''' Stores both values without checks. A Nothing control only fails, with
    ''' NullReferenceException, when a method first calls through it.
    ''' </summary>
    Public Sub New(ByRef hwpCtrl As LEHwpEdit, ByVal sMainContType As LawWorkDetType)
        Me.hwpCtrl = hwpCtrl
        Me.sMainContType = sMainContType
    End Sub

#End Region

#Region "메서드"

#Region "PartRevColor"

    ''' <summary>
    ''' Colors word-level changes of each part by turning the counts in its WordChanges into
    ''' character offsets inside the part's paragraph. Parts without an index symbol go to
    ''' PartRevBomunNoSymbolColor instead.
    ''' </summary>
    Public Sub PartRevBomunColor(ByVal revCmdPart As RevCommandPart)
        Try
            Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list

            ' RGB packs red + green*256 + blue*65536, so RGB(0,0,255) is 16711680. The value is
            ' held in a ConsoleColor variable and handed to setFontColor unchanged.
            Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

            ' Parses as (sMainContType = OriginalJoMun) = True, which is a plain equality test.
            ' The same form recurs throughout the class.
            If (Me.sMainContType = LawWorkDetType.OriginalJoMun = True) Then
                oPartLawList = revCmdPart.m_curr_law_list
                objCharColor = RGB(255, 0, 0)
            End If

            ' An empty list colors nothing. The list is read without a Nothing check, so the
            ' chosen list must exist.
            If (oPartLawList.Count > 0) Then
                For Each curPart As LawPart In oPartLawList
                    'LawPart에 호번호 존재할 경우 (문장내인용 제외)
                    If (curPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode = False) Then
                        Dim lSt As Long = 0
                        Dim p As Integer = 0, endP As Integer = 0

                        Dim bRtn As Boolean = False

                        ' Tries the part's index position first. The retry passes the first
                        ' result's lSt as the sixth argument, starts from list 0 and sets the last
                        ' flag. bRtn from the last call decides below whether offsets are computed
                        ' (False) or taken directly from the change counts (True).
                        bRtn = HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, lSt, p, endP, 0, True, False)
                        If (bRtn = False) Then
                            bRtn = HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, 0, p, endP, lSt, True, True)
                        End If


                        ' Falls back to an index lookup. A label_home index is searched as m_part
                        ' with hang number 0, so the lookup targets the part level rather than the
                        ' hang level.
                        If (bRtn = False) Then
                            Dim foundIdx As HwpLawIdx = Nothing

                            Dim hwpIdx As HwpLawIdx = New HwpLawIdx
                            hwpIdx.setLawPart(curPart)

                            If (hwpIdx.HwpIdxType = LawPartType.m_label_home) Then
                                hwpIdx.HwpIdxType = LawPartType.m_part
                                hwpIdx.HwpHangNo = 0
                            End If

                            foundIdx = LawUtil.FindHwpIdx(Me.hwpCtrl, hwpIdx, 0)

                            lSt = foundIdx.nHwpList
                            p = foundIdx.nHwpPara
                            endP = foundIdx.nHwpPos
                        End If


                        ' A paragraph of 0, or one at or past the document's last paragraph, is
                        ' treated as not found and searched again with the five-argument overload.
                        If (p = 0 Or p >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                            HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, lSt, p, endP)
                        End If


                        ' Reads the whole paragraph from its start so the changed text can be
                        ' tested against it later. startP keeps the position found above as the
                        ' base for every offset computed in this part.
                        Me.hwpCtrl.UtilHwp.SetPos(lSt, p, endP)
                        Me.hwpCtrl.UtilHwp.MoveParaBegin()

                        '본문내용(문장)
                        Dim sAllText As String = ""
                        Me.hwpCtrl.UtilHwp.GetTextPara(sAllText)
                        Dim startP As Integer = endP

                        '수정법률 내용 
                        If (curPart.m_diff_prop_list IsNot Nothing) Then

                            ' Walks every WordChanges of every DiffProps. A DiffProps with no
                            ' wordChangeList is skipped, and every change of the part shares the
                            ' same startP.
                            For Each dProp As DiffProps In curPart.m_diff_prop_list
                                If (dProp.wordChangeList Is Nothing) Then Continue For

                                For Each wcItem As WordChanges In dProp.wordChangeList

                                    ' Character count before the change, taken from the revised
                                    ' text or, for OriginalJoMun, from the original text. The
                                    ' offset rules below add it last.
                                    Dim nRevCont As Integer = wcItem.m_bef_rev_cnt

                                    If (Me.sMainContType = LawWorkDetType.OriginalJoMun = True) Then 'current (종전)
                                        nRevCont = wcItem.m_bef_ori_cnt
                                    End If


                                    If (bRtn = False) Then

                                        ' The symbol equal to the first entry of
                                        ' INDEX_GIHO_LIST_HANG selects the hang-style offset. When
                                        ' that symbol is printed in the sentence, its distance
                                        ' from the article text is measured in the paragraph.
                                        If (curPart.m_indx_symb = PatternDefined.INDEX_GIHO_LIST_HANG(0) = True) Then
                                            '문장(조문내용)내 "①②" 같은 항번호 있고 문장내인용에 조항목이 없는 경우
                                            If (curPart.m_is_indx_symb_prn = True) Then

                                                ' Example: paragraph "제1조(목적) ① 이 법은", with article
                                                ' text "제1조(목적)" (length 7) and symbol "①".
                                                ' GetJoHangSpace gives 1, so with startP 0 and
                                                ' nRevCont 5, endP = 0+7+1+1+5 = 14.
                                                Dim nFindIdx As Integer = GetJoHangSpace(sAllText, curPart.m_pppp_lawi.m_ctxt_cont, curPart.m_indx_symb)

                                                endP = startP + curPart.m_pppp_lawi.m_ctxt_cont.Length + nFindIdx + curPart.m_indx_symb.Length + nRevCont
                                            Else
                                                '문장(조문내용)내 "①②" 같은 항번호 없는 경우
                                                endP = startP + curPart.m_pppp_lawi.m_ctxt_cont.Length + nRevCont
                                            End If
                                        Else

                                            '전부 선택 삭제 경우? : ex-> 제25조의6(과태료의 징수) 본문내용 전부 삭제한 경우
                                            If (curPart.m_indx_symb Is Nothing = True) Then
                                                ' Without a symbol, the offset skips only the
                                                ' indentation text for the part type. Example:
                                                ' indent text length 3 and nRevCont 4 from startP 2
                                                ' give endP 9.
                                                endP = startP + IndexParser.ITEM_TYPE_INDT_TEXT(curPart.m_indx_type).Length + nRevCont
                                            Else
                                                '㉠ ~ ㉮ 호번호의 경우
                                                endP = startP + curPart.m_indx_symb.Length + IndexParser.ITEM_TYPE_INDT_TEXT(curPart.m_indx_type).Length + nRevCont
                                            End If
                                        End If
                                    Else
                                        ' When the position search succeeded, nRevCont is used as
                                        ' an offset from the paragraph start. A zero count leaves
                                        ' endP as the search returned it.
                                        If (nRevCont > 0) Then
                                            If (curPart.m_indx_type = LawPartType.m_label_home And _
                                                curPart.m_item_mno = 1 = True) Then

                                                If (curPart.m_pppp_lawi IsNot Nothing AndAlso curPart.m_pppp_lawi.m_ctxt_cont IsNot Nothing) Then

                                                    ' For the first label_home item, the parent's
                                                    ' content length is added. Example: parent text
                                                    ' "제2조(정의)" (7 characters) with nRevCont 4 gives
                                                    ' endP 11.
                                                    endP = nRevCont + curPart.m_pppp_lawi.m_ctxt_cont.Length

                                                End If


                                            Else
                                                '조문이 부모 일 경우 부모의 시작위치로 다시 체크 

                                                endP = nRevCont
                                            End If

                                        End If
                                    End If

                                    ' Checked again for every change, since the part may still
                                    ' lack a valid paragraph. Once a re-search yields one, later
                                    ' changes skip this step.
                                    If (p = 0 Or p >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                                        HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, lSt, p, endP)
                                    End If

                                    Me.hwpCtrl.UtilHwp.SetPos(lSt, p, endP)

                                    ' The text to color is the revised data, or the current data
                                    ' in OriginalJoMun mode.
                                    Dim sRevcont As String = wcItem.m_revv_data
                                    If (Me.sMainContType = LawWorkDetType.OriginalJoMun = True) Then 'current (종전)
                                        sRevcont = wcItem.m_curr_data
                                    End If

                                    ' If the paragraph read earlier does not contain the text, it
                                    ' is selected by offset, from endP for the text's length.
                                    ' Otherwise setFontColor receives the text itself and locates
                                    ' it.
                                    If (sAllText.IndexOf(sRevcont) < 0) Then
                                        ' At list 0, paragraph 0 the offset is moved past the
                                        ' three characters of "☞삭제".
                                        If (lSt = 0 And p = 0) Then
                                            endP = endP + "☞삭제".Length
                                        End If

                                        ' Example: p 5, endP 14 and a two-character text select
                                        ' paragraph 5 from position 14 to 16. That block is then
                                        ' colored.
                                        Me.hwpCtrl.UtilHwp.SelectBlock(p, endP, p, endP + sRevcont.Length)
                                        Me.hwpCtrl.UtilHwp.setFontColor(objCharColor)
                                    Else
                                        Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sRevcont)
                                    End If
                                Next
                            Next
                        End If


                    Else
                        ' Parts whose context type is NoSymbolCode carry no index symbol to
                        ' locate, so they are handled by text search alone.
                        PartRevBomunNoSymbolColor(curPart, Me.sMainContType)
                    End If

                Next

            End If

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            ' Thread interruption and abort end the method silently. Any other exception is
            ' rethrown to the caller, and parts already colored stay colored.
            Throw ex
        End Try

    End Sub

    '20150806 부분개정 - 문장내 인용과 문장이 없는 항목 
    Friend Sub PartRevBomunNoSymbolColor(ByVal reqPart As LAwPart, ByVal LawWorkDetType As LawWorkDetType)
        ' Handles a part with no index symbol. It does nothing without a parent part and exits
        ' when the parent's content is Nothing. The side is chosen by the passed type rather than
        ' the field.
        Dim nStartList As Integer, nStartPara As Integer, nStartPos As Integer
        If (Not (reqPart.m_pppp_lawi Is Nothing) = True) Then
            If (reqPart.m_pppp_lawi.m_ctxt_cont Is Nothing = True) Then Exit Sub


            ' Finds the parent's trimmed content, then moves to the start of the next paragraph.
            ' The change searches that follow therefore begin after the parent's text.
            Me.hwpCtrl.UtilHwp.findText(reqPart.m_pppp_lawi.m_ctxt_cont.Trim(), 2, 1, "")
            Me.hwpCtrl.UtilHwp.MoveNextPara()
            Me.hwpCtrl.UtilHwp.MoveParaBegin()
            Me.hwpCtrl.UtilHwp.GetPos(nStartList, nStartPara, nStartPos)

            ' Each change text is searched from where the previous search left the caret, so the
            ' order of wordChangeList decides which occurrence gets colored.
            For Each dProp As DiffProps In reqPart.m_diff_prop_list

                If (dProp.wordChangeList Is Nothing) Then Continue For

                For Each wChangeData As WordChanges In dProp.wordChangeList
                    ' In original mode the current text is found and colored red. Otherwise the
                    ' revised text is found and colored blue.
                    If (LawWorkDetType = LawWorkDetType.OriginalJoMun) Then
                        Me.hwpCtrl.UtilHwp.findText(wChangeData.m_curr_data, 2, 1, "")
                        Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                    Else
                        Me.hwpCtrl.UtilHwp.findText(wChangeData.m_revv_data, 2, 1, "")
                        Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                    End If
                Next


            Next
        End If

    End Sub

    ''' <summary>
    ''' Colors the changed text of each part at its index position. The text is chosen from the
    ''' command's data, or from the part's own content or symbol description, depending on the
    ''' revision area.
    ''' </summary>
    Friend Sub TitleRevBomunColor(ByVal revCmdPart As RevCommandPart)

        Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list
        Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True) Then
            oPartLawList = revCmdPart.m_curr_law_list
            objCharColor = RGB(255, 0, 0)
        End If

        If (oPartLawList.Count > 0) Then
            For Each curPart As LawPart In oPartLawList

                Dim lSt As Integer
                Dim p As Integer, endP As Integer
                ' The first search gets a literal 0 for the list, so lSt stays 0 unless the
                ' FindHwpIdx fallback assigns it.
                If (HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, 0, p, endP, 0, True, False) = False) Then
                    '조문 개정시 패턴
                    Dim foundIdx As HwpLawIdx = Nothing

                    Dim hwpIdx As HwpLawIdx = New HwpLawIdx
                    hwpIdx.setLawPart(curPart)

                    ' Here label_home is searched at part level only when its hang number is 1,
                    ' unlike in PartRevBomunColor, which converts every label_home.
                    If (hwpIdx.HwpIdxType = LawPartType.m_label_home AndAlso hwpIdx.HwpHangNo = 1) Then
                        hwpIdx.HwpIdxType = LawPartType.m_part
                        hwpIdx.HwpHangNo = 0
                    End If

                    foundIdx = LawUtil.FindHwpIdx(Me.hwpCtrl, hwpIdx, 0)

                    lSt = foundIdx.nHwpList
                    p = foundIdx.nHwpPara
                    endP = foundIdx.nHwpPos

                End If

                If (p = 0 Or p >= Me.hwpCtrl.UtilHwp.getLastPara()) Then
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, lSt, p, endP)
                End If

                Me.hwpCtrl.UtilHwp.SetPos(lSt, p, endP)

                ' The command-level text is the default. For the two areas below, it is replaced
                ' by the part's own text.
                Dim sCont As String = revCmdPart.m_revv_data
                If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True) Then 'current (종전)
                    sCont = revCmdPart.m_curr_data
                End If

                ' The part's text replaces the default only when it is non-blank after trimming.
                ' Example: m_ctxt_cont of "   " trims to length 0, so the command's data is kept.
                If (revCmdPart.m_rev_area = LawRevPartArea.m_ctxt_cont = True) Then
                    If (curPart.m_ctxt_cont IsNot Nothing AndAlso 0 < curPart.m_ctxt_cont.Trim().Length = True) Then
                        sCont = curPart.m_ctxt_cont
                    End If
                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_indx_symb_desc) Then
                    If (curPart.m_indx_symb_desc IsNot Nothing AndAlso 0 < curPart.m_indx_symb_desc.Trim().Length()) Then
                        sCont = curPart.m_indx_symb_desc
                    End If
                End If

                ' Colors the chosen text starting from the caret placed just above.
                Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sCont)

            Next
        End If

    End Sub

#End Region

#Region "EtcRevColor"

    '-----------------------------------------------------------------------
    '>>----------------------------------------------------------- 후
    '   "제목 개정 및 별표부호만 있는 경우 혹은 둘 다 있는 경우
    '
    '<<----------------------------------------------------------- 전
    Friend Sub AftRevBomunColor(ByVal revCmdPart As RevCommandPart)

        ' Colors the tail text of each part, either after a title revision or for parts that have
        ' only an attached-table symbol.
        Dim nStartList As Integer,
            nStartPara As Integer,
            nStartPos As Integer


        Try
            Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list

            Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

            If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True) Then
                oPartLawList = revCmdPart.m_curr_law_list
                objCharColor = RGB(255, 0, 0)
            End If

            If (oPartLawList.Count > 0) Then
                For Each curPart As LawPart In oPartLawList

                    Dim foundIdx As HwpLawIdx = Nothing

                    Dim hwpIdx As HwpLawIdx = New HwpLawIdx
                    hwpIdx.setLawPart(curPart)

                    If (hwpIdx.HwpIdxType = LawPartType.m_label_home AndAlso hwpIdx.HwpHangNo = 1) Then
                        hwpIdx.HwpIdxType = LawPartType.m_part
                        hwpIdx.HwpHangNo = 0
                    End If

                    ' Called without the third argument that the other FindHwpIdx calls pass.
                    foundIdx = LawUtil.FindHwpIdx(Me.hwpCtrl, hwpIdx)

                    nStartList = foundIdx.nHwpList
                    nStartPara = foundIdx.nHwpPara
                    nStartPos = foundIdx.nHwpPos

                    ' When tail data exists for the area, its boundary position shifts the start.
                    ' Example: found position 3 with m_bndry_posi 12 gives 15, and only that
                    ' tail's content is colored. Without tail data, the whole tail text for
                    ' m_all_law is used.
                    Dim tailData As TextSplitData
                    tailData = curPart.getTailData(revCmdPart.m_rev_area)
                    Dim sTargetText As String = curPart.getTailText(LAwRevPartArea.m_all_law)

                    If Not (tailData Is Nothing) Then
                        nStartPos = tailData.m_bndry_posi + nStartPos
                        sTargetText = tailData.m_cont_data
                    End If

                    ' Same re-search rule as the other methods: a zero paragraph, or one past the
                    ' last paragraph, is looked up by index.
                    If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                        HwpPositionController.findIndexPosition(Me.hwpCtrl, curPart, nStartList, nStartPara, nStartPos)
                    End If

                    Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sTargetText)
                Next
            End If


        Catch ex As Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    '-----------------------------------------------------------------------
    '>>----------------------------------------------------------- 후
    '   "조문 제목에 수정             => "제목■■■"
    '<<----------------------------------------------------------- 전
    Friend Sub PreRevBomunColor(ByVal revCmdPart As RevCommandPart)
        ' Colors the fore-head content of each part in the chosen side's color. m_frhd_data must
        ' be set on every part in the list.
        Dim nStartList As Integer, _
            nStartPara As Integer, _
            nStartPos As Integer

        Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list
        Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True) Then
            oPartLawList = revCmdPart.m_curr_law_list
            objCharColor = RGB(255, 0, 0)
        End If

        If (oPartLawList.Count > 0) Then
            For Each curPart As LawPart In oPartLawList
                Dim foundIdx As HwpLawIdx = Nothing

                Dim hwpIdx As HwpLawIdx = New HwpLawIdx
                hwpIdx.setLawPart(curPart)

                If (hwpIdx.HwpIdxType = LawPartType.m_label_home AndAlso hwpIdx.HwpHangNo = 1) Then
                    hwpIdx.HwpIdxType = LawPartType.m_part
                    hwpIdx.HwpHangNo = 0
                End If

                foundIdx = LawUtil.FindHwpIdx(Me.hwpCtrl, hwpIdx)

                nStartList = foundIdx.nHwpList
                nStartPara = foundIdx.nHwpPara
                nStartPos = foundIdx.nHwpPos

                Dim sCont As String = curPart.m_frhd_data.m_cont_data
                Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sCont)
            Next
        End If

    End Sub

    '-----------------------------------------------------------------------
    '>>----------------------------------------------------------- 후
    '   "문자열 삭제                  => "과<삭제>
    '<<----------------------------------------------------------- 전
    Friend Sub NewContentBomunColor(ByVal revCmdPart As RevCommandPart)
        ' In original mode, marks newly inserted content of the revised parts in blue, whatever
        ' the side color would be. What is colored depends on the command's revision area.
        Dim nStartList As Integer,
            nStartPara As Integer,
            nStartPos As Integer

        ' Both operands of And are evaluated, so m_revv_law_list must exist even when the type
        ' differs.
        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True And revCmdPart.m_revv_law_list.Count > 0) Then

            For Each revPart As LawPart In revCmdPart.m_revv_law_list
                '문자열 삽입
                nStartList = revPart.m_pos_list
                nStartPara = revPart.m_pos_para
                nStartPos = revPart.m_pos_posi

                If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart, nStartList, nStartPara, nStartPos)
                End If

                ' A part whose position is still all zero after the re-search is skipped instead
                ' of coloring at the document start.
                If (nStartList = 0 And nStartPara = 0 And nStartPos = 0) Then
                    Continue For
                End If

                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                ' For child-list revisions, each child is colored through LawUtil.SetLawContCont
                ' from the current caret.
                If (revCmdPart.m_rev_area = LawRevPartArea.m_child_list) Then
                    For Each revChild As LawPart In revPart.m_child_list
                        LawUtil.SetLawContCont(revChild, RGB(0, 0, 255), Me.hwpCtrl)
                    Next

                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_all_law Or revCmdPart.m_rev_area = LawRevPartArea.m_ctxt_cont) Then
                    '조문내용 전체
                    If Not (revPart.m_ctxt_cont Is Nothing) Then

                        ' Applies the style number for the part before coloring its trimmed
                        ' content.
                        Me.hwpCtrl.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(revPart))

                        Dim s_content As String = revPart.m_ctxt_cont.Trim
                        Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), s_content)

                        ' For types up to m_label_home, the content is found again from the
                        ' paragraph start. It is then given the HY-gothic font setting and
                        ' alignment type 2.
                        If (revPart.m_indx_type <= LawPartType.m_label_home) Then
                            Me.hwpCtrl.UtilHwp.MoveParaBegin()
                            Me.hwpCtrl.UtilHwp.findText(s_content, 2, 1, "")

                            Me.hwpCtrl.UtilHwp.hwpCtrlSetFontFace(ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True)

                            Me.hwpCtrl.UtilHwp.SetAlignType(2)
                        End If

                        LawUtil.SetLawContCont(revPart, RGB(0, 0, 255), Me.hwpCtrl)
                    End If

                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_prov_org _
                        Or revCmdPart.m_rev_area = LawRevPartArea.m_prov_title _
                        Or revCmdPart.m_rev_area = LawRevPartArea.m_part_desc _
                        Or revCmdPart.m_rev_area = LawRevPartArea.m_part_title = True) Then

                    ' For provision and part title or description areas, only the tail text
                    ' belonging to that area is colored.
                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), revPart.getTailText(revCmdPart.m_rev_area))
                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_bef_revo_cont Or _
                        revCmdPart.m_rev_area = LawRevPartArea.m_bef_ctxt_cont = True) Then
                    ' For the before-content areas, the text returned by
                    ' UtilString.splitForeTailText with True is trimmed and colored.
                    Dim sBefCont As String = UtilString.splitForeTailText(revPart.m_ctxt_cont, True)
                    Dim sBefConttrim As String = sBefCont.Trim

                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), sBefConttrim)
                End If
            Next

            '문자열 서식 체크
            Me.hwpCtrl.UtilHwp.MoveParaEnd()
            ' After all parts, the color at the end of the last paragraph is reset to black, so
            ' the blue does not carry on at the caret.
            Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
        End If

    End Sub

    Friend Sub AllRevBomunColor(ByVal revCmdPart As RevCommandPart)
        ' Colors whole revised or original parts in the side's color. What is colored depends on
        ' the command's revision area.
        Dim nStartList As Integer, _
            nStartPara As Integer, _
            nStartPos As Integer

        Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list
        Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

        If (Me.sMainContType = LawWorkDetType.OriginalJoMun = True) Then
            oPartLawList = revCmdPart.m_curr_law_list
            objCharColor = RGB(255, 0, 0)
        End If

        If (oPartLawList.Count > 0) Then

            For Each revPart As LawPart In oPartLawList

                nStartList = revPart.m_pos_list
                nStartPara = revPart.m_pos_para
                nStartPos = revPart.m_pos_posi

                Dim nEndPos As Integer = 0

                ' For m_part, the position is always searched again, which also fills nEndPos.
                ' Other types are re-searched only when list is 0 and the paragraph is 0 or past
                ' the last.
                If (revPart.m_indx_type = LawPartType.m_part) Then
                    '조문 전체 삭제의 경우 : index위치로 시작위치 체크를 다시 한다...조문의경우에만...
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart, nStartList, nStartPara, nStartPos, nEndPos)

                ElseIf (nStartList = 0 And (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara)) Then
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart, nStartList, nStartPara, nStartPos, nEndPos)

                End If

                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)
                ' Child-list revisions color each child. m_all_law colors the part itself, and the
                ' other areas color a specific piece of its text.
                If (revCmdPart.m_rev_area = LawRevPartArea.m_child_list) Then
                    For Each revChild As LawPart In revPart.m_child_list
                        LawUtil.SetLawContCont(revChild, objCharColor, Me.hwpCtrl)
                    Next
                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_all_law) Then
                    If (revPart.m_is_indx_symb_prn = True) Then
                        Dim sContent As String = revPart.m_ctxt_cont.Trim()

                        ' The first label_home item is colored by its trimmed content text, not by
                        ' selection.
                        If (revPart.m_indx_type = LawPartType.m_label_home And revPart.m_item_mno = 1) Then
                            Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sContent)
                        Else
                            ' When the search reported an end past the start paragraph, the block
                            ' between them is selected and colored. Otherwise the single paragraph
                            ' at the start is selected from its beginning to its end.
                            If (nEndPos > nStartPara) Then

                                Me.hwpCtrl.UtilHwp.SelectBlock(nStartPara, nEndPos)
                                Me.hwpCtrl.UtilHwp.setFontColor(objCharColor)
                            Else
                                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)
                                Me.hwpCtrl.UtilHwp.MoveParaBegin()
                                Me.hwpCtrl.UtilHwp.HwpRun("Select") '이유 : LawPart 하나가 두줄차지 하는경우 두번째 줄 삭제일 경우 해당문장 선택
                                Me.hwpCtrl.UtilHwp.MoveParaEnd()
                                Me.hwpCtrl.UtilHwp.setFontColor(objCharColor)
                            End If
                        End If

                        LawUtil.SetLawContCont(revPart, objCharColor, Me.hwpCtrl)

                    Else
                        ' With no children, the parent's content and the part's content are
                        ' joined, trimmed and colored as one sentence. This needs m_pppp_lawi to
                        ' be set.
                        If (revPart.m_child_list Is Nothing = True) Then
                            '문장전체 삭제인경우 

                            Dim sContent As String = (revPart.m_pppp_lawi.m_ctxt_cont + revPart.m_ctxt_cont).Trim()

                            Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sContent)
                            LawUtil.SetLawContCont(revPart, objCharColor, Me.hwpCtrl)

                        Else
                            Dim sContent As String = revPart.m_ctxt_cont.Trim()
                            Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sContent)

                            LawUtil.SetLawContCont(revPart, objCharColor, Me.hwpCtrl)
                        End If
                    End If
                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_prov_org _
                        OrElse revCmdPart.m_rev_area = LawRevPartArea.m_prov_title _
                        Or revCmdPart.m_rev_area = LawRevPartArea.m_part_desc _
                        OrElse revCmdPart.m_rev_area = LawRevPartArea.m_part_title = True) Then
                    ' The area's tail text, trimmed, is colored for the provision and part title
                    ' or description areas.
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, revPart.getTailText(revCmdPart.m_rev_area).Trim())

                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_bef_revo_cont _
                         Or revCmdPart.m_rev_area = LawRevPartArea.m_bef_ctxt_cont = True) Then
                    Dim chgContent As String = UtilString.splitForeTailText(revPart.m_ctxt_cont, True)
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, chgContent)

                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_tail_only) Then
                    ' m_tail_only colors the trimmed m_indx_else text, and m_frhd_data colors the
                    ' trimmed content.
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, revPart.m_indx_else.Trim())
                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_frhd_data) Then
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, revPart.m_ctxt_cont.Trim())
                End If
                ' Each part ends by resetting the color to black at its paragraph end.
                Me.hwpCtrl.UtilHwp.MoveParaEnd()
                Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0))
            Next
        End If

    End Sub

#End Region

#Region "DeleteTitleColor"
    ''' <summary>
    ''' Inserts a blue deletion mark for a part at the caret. The style number and indentation
    ''' follow the part type, and a first label_home item gets the mark appended to its heading
    ''' paragraph.
    ''' </summary>
    Friend Sub insertDeletionMarkInBody(ByVal reqPart As LawPart)
        Dim sDelSign As String
        sDelSign = reqPart.m_indx_symb & " 삭제"

        ' The symbol is left out of the mark when a connected part exists whose symbol is not
        ' printed.
        If Not reqPart.m_conn_lawi Is Nothing AndAlso reqPart.m_conn_lawi.m_is_indx_symb_prn = False Then
            sDelSign = "삭제"
        End If

        ' The indentation grows by two spaces per level, each level with its own style: mok 2
        ' spaces and style 3, mok_hangul 4 and 4, mok_dot 6 and 5, coment_body 8 and 6, label_ho
        ' 10 and 7, mok_sub 12 and 8.
        Select Case reqPart.m_indx_type
            Case LawPartType.m_label_home
                If reqPart.m_item_mno = 1 Then
                    Me.hwpCtrl.UtilHwp.MoveParaBegin()
                    Dim p1 As Integer, p2 As Integer, p3 As Integer
                    Me.hwpCtrl.UtilHwp.GetPos(p1, p2, p3)
                    Dim sText As String = ""
                    Dim nGijoLen As Integer = 0
                    Me.hwpCtrl.UtilHwp.GetTextPara(sText)
                    ' The mark goes after the trimmed heading text. Example: "제3조(정의)" has length
                    ' 7, so the caret is set to position 7 of that paragraph.
                    nGijoLen = sText.Trim.Length
                    Dim newPartLawIdx As LawPart = IndexParser.NEW_CTXT_ITEM(sText)

                    If newPartLawIdx Is Nothing Then Exit Sub

                    Dim bHwpRun As Boolean = True
                    ' If the paragraph parses as a part whose first child is numbered above 1 and
                    ' does not start the text, the mark is placed where that child's text begins
                    ' instead.
                    If newPartLawIdx.m_indx_type = LawPartType.m_part AndAlso _
                        (newPartLawIdx.m_child_list IsNot Nothing) AndAlso newPartLawIdx.m_child_list.Count > 0 AndAlso _
                        newPartLawIdx.m_child_list(0).m_item_mno > 1 AndAlso (newPartLawIdx.m_child_list(0).m_ctxt_cont IsNot Nothing) AndAlso _
                        sText.IndexOf(newPartLawIdx.m_child_list(0).m_ctxt_cont) <> 0 Then
                        bHwpRun = False
                        Me.hwpCtrl.UtilHwp.SetPos(p1, p2, sText.IndexOf(newPartLawIdx.m_child_list(0).m_ctxt_cont))
                    Else
                        Me.hwpCtrl.UtilHwp.SetPos(p1, p2, nGijoLen)
                    End If
                    Me.hwpCtrl.UtilHwp.InsertColorText(" " & sDelSign, RGB(0, 0, 255))

                    ' In that case a line break and a space follow the mark, so the child text
                    ' moves to its own paragraph. The caret then returns to the heading paragraph.
                    If Not bHwpRun Then
                        Me.hwpCtrl.UtilHwp.InsertText(vbCrLf & " ")
                        Me.hwpCtrl.UtilHwp.ApplyStyle(2)
                        Me.hwpCtrl.UtilHwp.MovePrevPara()
                    End If


                    ' The inserted mark is found again from the paragraph start and given styles 2
                    ' and 1 and blue. The parent's content is then set to size 14 HY-gothic.
                    Me.hwpCtrl.UtilHwp.MoveParaBegin()
                    If Me.hwpCtrl.UtilHwp.findText(" " & sDelSign, 2, 1, "") Then
                        Me.hwpCtrl.UtilHwp.ApplyStyle(2)
                        Me.hwpCtrl.UtilHwp.ApplyStyle(1)
                        Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                        Me.hwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, (reqPart.m_pppp_lawi.m_ctxt_cont))
                    End If
                Else
                    ' A label_home item other than the first gets style 2 and two spaces before
                    ' the mark.
                    Me.hwpCtrl.UtilHwp.ApplyStyle(2)
                    Me.hwpCtrl.UtilHwp.InsertColorText("  " & sDelSign, RGB(0, 0, 255))
                End If
            Case LawPartType.m_label_mok
                Me.hwpCtrl.UtilHwp.ApplyStyle(3)
                Me.hwpCtrl.UtilHwp.InsertColorText("  " & sDelSign, RGB(0, 0, 255))
            Case LawPartType.m_label_mok_hangul
                Me.hwpCtrl.UtilHwp.ApplyStyle(4)
                Me.hwpCtrl.UtilHwp.InsertColorText("    " & sDelSign, RGB(0, 0, 255))
            Case LawPartType.m_label_mok_dot
                Me.hwpCtrl.UtilHwp.ApplyStyle(5)
                Me.hwpCtrl.UtilHwp.InsertColorText("      " & sDelSign, RGB(0, 0, 255))
            Case LawPartType.m_coment_body
                Me.hwpCtrl.UtilHwp.ApplyStyle(6)
                Me.hwpCtrl.UtilHwp.InsertColorText("        " & sDelSign, RGB(0, 0, 255))
            Case LawPartType.m_label_ho
                Me.hwpCtrl.UtilHwp.ApplyStyle(7)
                Me.hwpCtrl.UtilHwp.InsertColorText("          " & sDelSign, RGB(0, 0, 255))
            Case LawPartType.m_label_mok_sub
                Me.hwpCtrl.UtilHwp.ApplyStyle(8)
                Me.hwpCtrl.UtilHwp.InsertColorText("            " & sDelSign, RGB(0, 0, 255))
            Case Else
                ' Unlisted types get a heading line of indentation text plus symbol, then " 삭제",
                ' all blue. The heading is then set to size 14 HY-gothic.
                Dim sHoText As String = IndexParser.ITEM_TYPE_INDT_TEXT(reqPart.m_indx_type)
                Me.hwpCtrl.UtilHwp.ApplyStyle(1)
                Me.hwpCtrl.UtilHwp.InsertColorText(sHoText & reqPart.m_indx_symb, RGB(0, 0, 255))
                Me.hwpCtrl.UtilHwp.InsertColorText(" 삭제", RGB(0, 0, 255))
                Me.hwpCtrl.UtilHwp.MoveParaBegin()
                Me.hwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, sHoText & reqPart.m_indx_symb)
        End Select
    End Sub
    ''' <summary>
    ''' In original mode, first marks deleted parts in the document with "삭제" and blue. Then, for
    ''' parts with a connected original, colors that original's text red. nDelCnt counts index
    ''' matches that found more than one node.
    ''' </summary>
    Friend Sub DelBomunColor(ByVal revCmdPart As RevCommandPart, ByRef nDelCnt As Integer, ByVal revCoreData As RevCoreData)
        Dim nStartList As Integer, _
            nStartPara As Integer, _
            nStartPos As Integer

        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True And revCmdPart.m_revv_law_list.Count > 0) Then

            'Memo : 전.후 비교범위가 1.2.3. 처럼 다수 이거나
            '사이에 몇개의 조문이 있는지 알 수 없을때...
            '1.2.3을 일단 전부 삭제 처리하고...
            '후단에서 동일 조문 컨트롤이 있는지 찾아서 처리 한다.
            'Memo : class revv_law_list 순서대로 정렬 되어 있다....
            '
            Dim findUtil As LawFindUtil

            For idxLaw As Integer = 0 To revCmdPart.m_revv_law_list.Count() - 1

                Dim revvLaw As LawPart = revCmdPart.m_revv_law_list(idxLaw)

                ' Builds the full index of the part. FindHwpIdx reports through nCnt how many
                ' nodes matched it.
                Dim allIdx As HwpLawIdx = LawUtil.getAllLawPartIdx(revvLaw)
                Dim nCnt As Integer = 0

                Dim revHwpIdx As HwpLawIdx = LawUtil.FindHwpIdx(Me.hwpCtrl, allIdx, nCnt)
                '조문에 호번호나 하위 노드가 존재 하는 경우 전부 표시(HWP용)... 항제외

                If (1 < nCnt) Then
                    ' More than one match only increases nDelCnt and leaves the document
                    ' untouched.
                    nDelCnt = nDelCnt + 1
                    '조문의 경우 삭제 하지 않는다.
                ElseIf (nCnt = 1) Then
                    ' With exactly one match, the paragraph text at the caret is read with NTrim
                    ' for comparison with the symbol.
                    Me.hwpCtrl.UtilHwp.MoveParaBegin()
                    Dim hangStr As String = LawEditor.FrameWork.Com.UtilString.NTrim(Me.hwpCtrl.UtilHwp.GetParaText())

                    ' For label_home, the text is cut to start at the first hang symbol, otherwise
                    ' at ")", otherwise at the first space. The first of these that occurs wins.
                    If (revvLaw.m_indx_type = LAwPartType.m_label_home = True) Then
                        If (hangStr.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0 = True) Then
                            hangStr = hangStr.Substring(hangStr.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)))
                        ElseIf (hangStr.IndexOf(")") >= 0 = True) Then
                            hangStr = hangStr.Substring(hangStr.IndexOf(")"))
                        ElseIf (hangStr.IndexOf(" ") >= 0 = True) Then
                            hangStr = hangStr.Substring(hangStr.IndexOf(" "))
                        End If
                    End If

                    ' If what remains is just the symbol, "삭제" is appended at paragraph end with a
                    ' separating space. Example: "②" becomes "② 삭제", which is then searched for
                    ' and colored blue.
                    If (hangStr.Trim = revCmdPart.m_revv_law_list.Item(idxLaw).m_indx_symb.Trim = True) Then
                        Me.hwpCtrl.UtilHwp.MoveParaEnd()
                        Dim sTmpChar As String = ""
                        If (UtilString.NTrim(hangStr).EndsWith(revvLaw.m_indx_symb.Trim()) = True) Then
                            sTmpChar = " "
                        End If

                        Me.hwpCtrl.UtilHwp.InsertText(sTmpChar & "삭제")

                        hangStr = hangStr & sTmpChar & "삭제"

                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                    End If

                    ' When the text cannot be found, the whole paragraph is selected instead, so
                    ' the blue still lands on it.
                    If (Me.hwpCtrl.UtilHwp.findText(hangStr, 2, 1, "") = False) Then
                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                        '문단 전체 선택
                        Me.hwpCtrl.UtilHwp.SelectPara()
                    End If

                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
                    '문자열 서식 체크
                ElseIf (nCnt = 0) Then
                End If

            Next


        End If

        ' The second pass runs for every revised part. Only parts with a connected original in
        ' OriginalJoMun mode are colored.
        If (revCmdPart.m_revv_law_list.Count > 0) Then
            For Each revPart As LawPart In revCmdPart.m_revv_law_list
                '문자열 삭제 및 서식 적용

                'Memo : 신구 대응 관계 있는 법률 부터 처리....
                If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True And Not (revPart.m_conn_lawi Is Nothing) = True) Then

                    ' When the connected part has the same type, main number and sub-number, its
                    ' stored position is used directly.
                    If (revPart.m_indx_type = revPart.m_conn_lawi.m_indx_type And _
                           revPart.m_item_mno = revPart.m_conn_lawi.m_item_mno And _
                           revPart.m_item_sno = revPart.m_conn_lawi.m_item_sno = True) Then

                        nStartList = revPart.m_conn_lawi.m_pos_list
                        nStartPara = revPart.m_conn_lawi.m_pos_para
                        nStartPos = revPart.m_conn_lawi.m_pos_posi

                        If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                            HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart.m_conn_lawi, nStartList, nStartPara, nStartPos, 0)
                        End If

                        Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                        ' Before-content areas color the connected part's fore-head text, the
                        ' title and description areas its area tail, and other areas its whole
                        ' content through SetLawContCont.
                        If (revCmdPart.m_rev_area = LawRevPartArea.m_bef_ctxt_cont Or _
                            revCmdPart.m_rev_area = LawRevPartArea.m_bef_revo_cont = True) Then
                            Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), revPart.m_conn_lawi.m_frhd_data.m_cont_data.Trim())
                        ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_prov_org _
                                Or revCmdPart.m_rev_area = LawRevPartArea.m_prov_title _
                                Or revCmdPart.m_rev_area = LawRevPartArea.m_part_desc _
                                Or revCmdPart.m_rev_area = LawRevPartArea.m_part_title = True) Then
                            Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), revPart.m_conn_lawi.getTailText(revCmdPart.m_rev_area).Trim)
                        Else
                            LawUtil.SetLawContCont(revPart.m_conn_lawi, RGB(255, 0, 0), Me.hwpCtrl)
                        End If
                    Else
                        ' Otherwise the matching original is looked for among the connected part's
                        ' siblings, or among the top-level original parts when it has no parent.
                        Dim findChilds As List(Of LawPart)
                        If Not (revPart.m_conn_lawi.m_pppp_lawi Is Nothing) = True Then
                            findChilds = revPart.m_conn_lawi.m_pppp_lawi.m_child_list
                        Else
                            findChilds = revCoreData.m_body_ctxt_data.OriginalPart.PartLawList
                        End If

                        Dim findUtil As LawFindUtil = New LawFindUtil
                        findUtil.FindIdxType = revPart.m_indx_type
                        findUtil.FindNo = revPart.m_item_mno
                        findUtil.FindSubNo = revPart.m_item_sno

                        If Not (findChilds Is Nothing) = True Then
                            ' List.Find returns the first part matching type, number and
                            ' sub-number, or Nothing, in which case nothing is colored.
                            Dim resspart As LAwPart = findChilds.Find(AddressOf findUtil.FindIdx)

                            If Not (resspart Is Nothing) = True Then
                                nStartList = resspart.m_pos_list
                                nStartPara = resspart.m_pos_para
                                nStartPos = resspart.m_pos_posi

                                If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                                    HwpPositionController.findIndexPosition(Me.hwpCtrl, resspart, nStartList, nStartPara, nStartPos, 0)
                                End If

                                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)
                                If (revCmdPart.m_rev_area = LawRevPartArea.m_bef_ctxt_cont Or _
                                    revCmdPart.m_rev_area = LawRevPartArea.m_bef_revo_cont = True) Then
                                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), resspart.m_frhd_data.m_cont_data.Trim())
                                ElseIf (revCmdPart.m_rev_area = LawRevPartArea.m_prov_org _
                                    Or revCmdPart.m_rev_area = LawRevPartArea.m_prov_title _
                                    Or revCmdPart.m_rev_area = LawRevPartArea.m_part_desc _
                                    Or revCmdPart.m_rev_area = LawRevPartArea.m_part_title = True) Then
                                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), resspart.getTailText(revCmdPart.m_rev_area).Trim)
                                Else
                                    LawUtil.SetLawContCont(resspart, RGB(255, 0, 0), Me.hwpCtrl)
                                End If
                            End If
                        End If
                    End If


                End If

            Next
        End If


    End Sub

#End Region

#Region "EtcRevBomunColor"
    ''' <summary>
    ''' Colors attached-table title or content parts in the side's color, either by their content
    ''' text or by selecting whole paragraphs. nDelCnt is not read or changed.
    ''' </summary>
    Friend Sub EtcRevBomunColor(ByVal revCmdPart As RevCommandPart, ByRef nDelCnt As Integer)
        Dim nStartList As Integer, _
            nStartPara As Integer, _
            nStartPos As Integer

        Dim oPartLawList As List(Of LawPart) = revCmdPart.m_revv_law_list
        Dim objCharColor As ConsoleColor = RGB(0, 0, 255)

        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True) Then
            oPartLawList = revCmdPart.m_curr_law_list
            objCharColor = RGB(255, 0, 0)
        End If

        If (oPartLawList.Count > 0) Then
            For Each revPart As LawPart In oPartLawList
                '별표제목, 별표내용......
                nStartList = revPart.m_pos_list
                nStartPara = revPart.m_pos_para
                nStartPos = revPart.m_pos_posi

                If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart, nStartList, nStartPara, nStartPos, 0)
                End If

                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                ' With a printed symbol, the trimmed content is colored by text.
                If (revPart.m_is_indx_symb_prn = True) Then
                    Dim sContent As String = revPart.m_ctxt_cont.Trim
                    Me.hwpCtrl.UtilHwp.setFontColor(objCharColor, sContent)
                Else

                    ' Without children, the paragraph at the caret is selected from start to end
                    ' and colored.
                    If (revPart.m_child_list Is Nothing = True) Then
                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                        '문단 전체 선택
                        Me.hwpCtrl.UtilHwp.HwpRun("Select")

                        Me.hwpCtrl.UtilHwp.MoveParaEnd()
                        Me.hwpCtrl.UtilHwp.setFontColor(objCharColor)

                    Else
                        ' With children, the parent's content is searched first and the search
                        ' selection cancelled. The paragraph now at the caret is then selected and
                        ' colored.
                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                        Me.hwpCtrl.UtilHwp.findText(revPart.m_pppp_lawi.m_ctxt_cont, 2, 1, "")
                        Me.hwpCtrl.UtilHwp.Cancel()
                        '문단 전체 선택
                        Me.hwpCtrl.UtilHwp.HwpRun("Select")

                        Me.hwpCtrl.UtilHwp.MoveParaEnd()
                        Me.hwpCtrl.UtilHwp.setFontColor(objCharColor)

                    End If
                End If
            Next
        End If

    End Sub

#End Region


#Region "MoveRevColor"
    ''' <summary>
    ''' In original mode, marks moved parts. The new location's symbol is underlined, shaded light
    ''' cyan and colored blue, and its "종전의" note red. In a second pass, the old location's symbol
    ''' is underlined and shaded light red.
    ''' </summary>
    Friend Sub MoveBomunColor(ByVal revCmdPart As RevCommandPart, ByRef nDelCnt As Integer)
        Dim nStartList As Integer, _
            nStartPara As Integer, _
            nStartPos As Integer
        Dim nMoveListStart As Integer,
            nMovePosParaStart As Integer,
            nMoveLPosStart As Integer
        Dim tmpListStart As Integer,
            tmpPosParaStart As Integer,
            tmpLPosStart As Integer

        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun = True And revCmdPart.m_revv_law_list.Count > 0) Then
            '이동한 법률
            For Each revPart As LAwPart In revCmdPart.m_revv_law_list

                nStartList = revPart.m_pos_list
                nStartPara = revPart.m_pos_para
                nStartPos = revPart.m_pos_posi

                If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                    HwpPositionController.findIndexPosition(Me.hwpCtrl, revPart, nStartList, nStartPara, nStartPos, 0)
                End If

                Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                ' Nothing is marked when the symbol is not found from the part's position.
                If (Me.hwpCtrl.UtilHwp.findText(revPart.m_indx_symb, 2, 1, "") = True) Then

                    Me.hwpCtrl.UtilHwp.setUnderLine(True)
                    Me.hwpCtrl.UtilHwp.setShadeColor(RGB(204, 255, 255))
                    Me.hwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))

                    '제목 이동 표시 : '제10조의2'

                    If (revPart.m_indx_type = LAwPartType.m_part = True) Then
                        ' For m_part, the caret after selecting the index content gives the
                        ' paragraph where the article's content ends, kept in tmpPosParaStart.
                        LawUtil.SelectBlockIdxCont(Me.hwpCtrl)

                        Me.hwpCtrl.UtilHwp.GetPos(tmpListStart, tmpPosParaStart, tmpLPosStart)

                        Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                        ' "[종전의" is searched from the part's start. It counts only when it lies
                        ' between the start paragraph and one paragraph past that end.
                        If (Me.hwpCtrl.UtilHwp.findText("[종전의", 2, 1, "") = True) Then
                            Dim nMovePosList As Integer, nMovePosPara As Integer, nMovePosLPos As Integer
                            Me.hwpCtrl.UtilHwp.GetPos(nMovePosList, nMovePosPara, nMovePosLPos)

                            If (nStartPara <= nMovePosPara And nMovePosPara <= tmpPosParaStart + 1) Then
                                Me.hwpCtrl.UtilHwp.MoveParaEnd()
                                Me.hwpCtrl.UtilHwp.GetPos(nMoveListStart, nMovePosParaStart, nMoveLPosStart)

                                ' Selection begins four characters before the position found, the
                                ' length of "[종전의", and runs to paragraph end. Example: found at
                                ' position 20 gives a red selection from 16 to the end.
                                Me.hwpCtrl.UtilHwp.SelectText(nMovePosPara, nMovePosLPos - 4, nMovePosParaStart, nMoveLPosStart)
                                Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                            End If
                        End If
                    Else
                        ' For other types, the same is done with "<종전의" within the part's
                        ' paragraph.
                        Me.hwpCtrl.UtilHwp.MoveParaEnd()
                        Me.hwpCtrl.UtilHwp.GetPos(nMoveListStart, nMovePosParaStart, nMoveLPosStart)

                        Me.hwpCtrl.UtilHwp.MoveParaBegin()
                        If (Me.hwpCtrl.UtilHwp.findText("<종전의", 2, 1, "") = True) Then
                            Dim nStartList2 As Integer, nStartPara2 As Integer, nStartLPos2 As Integer
                            Me.hwpCtrl.UtilHwp.GetPos(nStartList2, nStartPara2, nStartLPos2)

                            Me.hwpCtrl.UtilHwp.SelectText(nStartPara2, nStartLPos2 - 4, nMovePosParaStart, nMoveLPosStart)
                            ' The red color is applied only when the match lies in the same
                            ' paragraph as the recorded paragraph end.
                            If (nStartPara2 = nMovePosParaStart) Then
                                Me.hwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0))
                            End If
                        End If
                    End If
                End If

            Next
        End If


        ' Same condition as the first pass. Each connected original part is located by its stored
        ' position, or searched when that is invalid.
        If (Me.sMainContType = LAwWorkDetType.OriginalJoMun And revCmdPart.m_revv_law_list.Count > 0) Then
            '이동전
            For Each revPart As LawPart In revCmdPart.m_revv_law_list
                Dim preRevLaw As LAwPart = revPart.m_conn_lawi
                If Not (preRevLaw Is Nothing) = True Then
                    '이동하는 법률...
                    nStartList = revPart.m_conn_lawi.m_pos_list
                    nStartPara = revPart.m_conn_lawi.m_pos_para
                    nStartPos = revPart.m_conn_lawi.m_pos_posi

                    If (nStartPara = 0 Or nStartPara >= Me.hwpCtrl.UtilHwp.getLastPara) Then
                        HwpPositionController.findIndexPosition(Me.hwpCtrl, preRevLaw, nStartList, nStartPara, nStartPos, 0)
                    End If

                    Me.hwpCtrl.UtilHwp.SetPos(nStartList, nStartPara, nStartPos)

                    If (Me.hwpCtrl.UtilHwp.findText(preRevLaw.m_indx_symb, 2, 1, "") = True) Then
                        Dim nStartList2 As Integer, nStartPara2 As Integer, nStartLPos2 As Integer
                        Me.hwpCtrl.UtilHwp.GetPos(nStartList2, nStartPara2, nStartLPos2)

                        ' And binds tighter than Or. The mark applies when the found paragraph
                        ' is the original item's own, or when the match is at list 0, paragraph 0.
                        If (nStartPara2 = nStartPara Or nStartList2 = 0 And nStartPara2 = 0) Then

                            Me.hwpCtrl.UtilHwp.setUnderLine(True)
                            Me.hwpCtrl.UtilHwp.setShadeColor(RGB(255, 204, 204))
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns where the hang symbol sits in the paragraph once the article text is removed, or -1
    ''' if it is absent. Example: "  제1조(목적) ① 이 법은" with "제1조(목적)" and "①" gives 1.
    ''' </summary>
    Private Shared Function GetJoHangSpace(ByVal sAllText As String, ByVal sJoText As String, ByVal sHangSymbol As String) As Integer
        Dim nFindIdx As Integer
        Dim sContent As String
        ' Leading whitespace is trimmed and every occurrence of the article text is removed. An
        ' empty sJoText makes String.Replace throw ArgumentException.
        sContent = sAllText.TrimStart().Replace(sJoText, "")

        nFindIdx = sContent.IndexOf(sHangSymbol)

        Return nFindIdx
    End Function

#End Region

#End Region

End Class
