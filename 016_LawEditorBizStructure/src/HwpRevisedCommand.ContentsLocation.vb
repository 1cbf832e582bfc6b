' Finds the paragraph range of a requested kind of content in a document held by an LEHwpEdit
' control and, optionally, extracts it. getHwpContentsData loads serialized document data into a
' new control, asks the control-based getContentsLocation for a begin and end paragraph, and then
' selects and serializes that block. The string overload of getContentsLocation does the same work
' but returns only the positions. The control-based getContentsLocation scans pages or paragraphs
' and restores the caller's cursor on normal exit. getContPosHwp scans the caller's control in
' place, may insert line breaks into it, and leaves the cursor on the start it found.
Imports LawEditor.FrameWork.Com.UtilString
Imports LawEditor.FrameWork.Com.UtilContents
Imports LawEditor.FrameWork.Com.PatternDefined
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports LawEditor.FrameWork.HwpControl
Partial Public Class HwpRevisedCommand

    ''' <summary>
    ''' 시작위치를 찾는다.
    ''' </summary>
    ''' <param name="innn_hwp_cont"></param>
    ''' <param name="innn_req_type"></param>
    ''' <param name="ref_begp"></param>
    ''' <param name="ref_endp"></param>
    ''' <param name="opt_revw_list"></param>
    ''' <param name="opt_docm_subn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getHwpContentsData(ByVal innn_hwp_cont As String _
                                     , ByVal innn_req_type As LawEditor.FrameWork.Com.RevionCommandContextType _
                                     , Optional ByRef ref_begp As Integer = -1 _
                                     , Optional ByRef ref_endp As Integer = -1 _
                                     , Optional ByVal opt_revw_list As List(Of String) = Nothing _
                                     , Optional ByVal opt_docm_subn As String = "") As String

        ' Stays empty when no start paragraph is found or when the work is interrupted, so callers
        ' get an empty string in those cases.
        Dim hwpctrl_content_odxl = ""
        Dim hwpctrl_l_doc As LEHwpEdit = Nothing

        Try
            ' A new control is created for each call, so loading and selecting never move the
            ' caret of an editor the caller holds; the Finally block disposes it.
            hwpctrl_l_doc = New LEHwpEdit
            hwpctrl_l_doc.UtilHwp.SetData(innn_hwp_cont, False)
            ' The control-based overload fills ref_begp and ref_endp with paragraph indexes;
            ' ref_begp stays -1 when the requested kind of content is absent.
            getContentsLocation(hwpctrl_l_doc, innn_req_type, ref_begp, ref_endp, opt_revw_list, opt_docm_subn)
            If ref_begp >= 0 Then

                ' Keeps the range from being reversed: if the end came before the start, the block
                ' shrinks to the single start paragraph.
                If ref_begp > ref_endp Then
                    ref_endp = ref_begp
                End If


                ' GetData is called right after SelectBlock, so the returned data is the selected
                ' paragraph range rather than the whole document.
                hwpctrl_l_doc.UtilHwp.SelectBlock(ref_begp, ref_endp) : hwpctrl_content_odxl = hwpctrl_l_doc.UtilHwp.GetData(True)
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            ' Any other failure reaches the caller after the Finally block disposes the control.
            ' The two thread exceptions above are swallowed, so an interrupted call returns
            ' whatever content had been set, usually the empty string.
            Throw ex3
        Finally
            If hwpctrl_l_doc IsNot Nothing Then hwpctrl_l_doc.Dispose()
        End Try

        Return hwpctrl_content_odxl
    End Function

    ''' <summary>
    ''' 한글 문서 내용에서 종류별 내용의 시작과 끝 위치를 찾는다.
    ''' </summary>
    ''' <param name="innn_hwpd"></param>
    ''' <param name="innn_req_type"></param>
    ''' <param name="ref_begp"></param>
    ''' <param name="ref_endp"></param>
    ''' <param name="opt_revw_list"></param>
    ''' <remarks></remarks>
    Public Sub getContentsLocation(ByVal innn_hwpd As String _
                                   , ByVal innn_req_type As LawEditor.FrameWork.Com.RevionCommandContextType _
                                   , ByRef ref_begp As Integer _
                                   , ByRef ref_endp As Integer _
                                   , Optional ByVal opt_revw_list As List(Of String) = Nothing _
                                   , Optional ByVal opt_docm_subn As String = Nothing)

        Dim hwpctrl_l_edit As LEHwpEdit = Nothing

        Try
            ' Same pattern as getHwpContentsData, without the extraction: a throwaway control is
            ' loaded from the serialized data so the scan's cursor movement cannot touch a live
            ' editor.
            hwpctrl_l_edit = New LEHwpEdit
            hwpctrl_l_edit.UtilHwp.SetData(innn_hwpd, False)

            getContentsLocation(hwpctrl_l_edit, innn_req_type, ref_begp, ref_endp, opt_revw_list, opt_docm_subn)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            ' Other errors are rethrown unchanged; interrupt and abort exceptions are swallowed,
            ' which leaves ref_begp and ref_endp at whatever the scan had written.
            Throw
        Finally
            If hwpctrl_l_edit IsNot Nothing Then hwpctrl_l_edit.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' 한글 문서 내용에서 종류별 내용의 시작과 끝 위치를 찾는다.
    ''' </summary>
    ''' <param name="innn_docx"></param>
    ''' <param name="innn_req_type"></param>
    ''' <param name="ref_begp"></param>
    ''' <param name="ref_endp"></param>
    ''' <remarks></remarks>
    Public Sub getContentsLocation(ByVal innn_docx As LawEditor.FrameWork.HwpControl.LEHwpEdit _
                                   , ByVal innn_req_type As LawEditor.FrameWork.Com.RevionCommandContextType _
                                   , ByRef ref_begp As Integer _
                                   , ByRef ref_endp As Integer _
                                   , Optional ByVal opt_revw_list As List(Of String) = Nothing _
                                   , Optional ByVal opt_docm_subn As String = Nothing)

        Dim ctrl_line_text As String
        Dim ctrl_line_lpos As Integer

        ' Page of the paragraph visited in the previous iteration; comparing it with
        ' ctrl_curr_page shows that the scan has crossed onto a new page.
        Dim ctrl_load_page As Integer
        Dim ctrl_curr_page As Integer

        ' The iteration counter and the previous paragraph index keep both scans from running
        ' forever when the cursor stops advancing.
        Dim ctrl_loop_cont As Integer
        Dim ctrl_last_lpos As Integer
        Dim ctrl_prev_lpos As Integer

        ' Cursor position saved on entry and restored after either scan, so callers keep their
        ' caret.
        Dim ctrl_currentpos As LawEditor.FrameWork.HwpControl.UtilHwpCtrl.ocx_posi_t

        Dim ctrl_subCtrlch As String
        Dim ctrl_curPosWord As String

        Dim ctrl_lawPart As LawEditor.FrameWork.Com.LawPartType

        Try

            With innn_docx
                ' 마지막 줄 구하기

                ctrl_loop_cont = 0
                ctrl_line_text = ""
                ctrl_curPosWord = ""

                ' 현재 위치를 저장한다.
                .UtilHwp.GetPos(ctrl_currentpos)
                ' 마지막 줄 인덱스
                ctrl_last_lpos = .UtilHwp.getLastPara
                ' 파일의 첫 줄로 이동한다.
                .UtilHwp.MoveFileTop()
                ' -1 never equals a real paragraph index, so the first iteration cannot be
                ' mistaken for a stalled cursor.
                ctrl_prev_lpos = -1

                ' 검색 위치
                ref_begp = -1
                ' By default nothing is found and the end is the last paragraph, so a start found
                ' by the page scan always runs to the end of the document.
                ref_endp = ctrl_last_lpos

                ' Appendix scan, one paragraph at a time: first find a heading beginning with "부칙"
                ' or "附則", then find the first index-symbol line after it that opens a new page.
                If innn_req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_PROC Then

                    Do
                        ctrl_subCtrlch = ""
                        '   진행 중인
                        ctrl_curr_page = .UtilHwp.getPageNo()
                        ' Only the paragraph index (the second out argument) is used; it is the
                        ' loop position and the value stored in ref_begp and ref_endp.
                        .UtilHwp.GetPos(0, ctrl_line_lpos, 0)

                        ctrl_subCtrlch = UtilString.removeBlank(.UtilHwp.GetParaText(-1))


                        ' 부칙을 찾는다.
                        If ref_begp > 0 Then
                            ' 현재 페이지와 이전 페이지가 다르면
                            If ctrl_load_page <> ctrl_curr_page And Text.RegularExpressions.Regex.IsMatch(ctrl_subCtrlch, DOC_ATFM_INDEX_SYMBOL_INDOC) Then
                                ' Once a start is known, the block ends just before the first
                                ' paragraph that is on a different page from the paragraph before
                                ' it and also matches DOC_ATFM_INDEX_SYMBOL_INDOC. With the start
                                ' at 120 and such a line at 180, ref_endp becomes 179.
                                ref_endp = ctrl_line_lpos - 1
                                Exit Do
                            End If
                        Else
                            '-------------------------------------------------------------------------------
                            '   부칙의 시작을 찾는다.
                            '-------------------------------------------------------------------------------
                            If (ctrl_subCtrlch.StartsWith("부칙") Or ctrl_subCtrlch.StartsWith("附則")) And Text.RegularExpressions.Regex.IsMatch(ctrl_subCtrlch, REVISION_HISTORY_DATE_PATTERN) Then
                                ' Start and end are both set to the heading paragraph. The heading
                                ' must also match REVISION_HISTORY_DATE_PATTERN, so a bare heading
                                ' is not taken.
                                ref_begp = ctrl_line_lpos : ref_endp = ctrl_line_lpos
                            End If
                        End If

                        ' Stops after 30000 paragraphs, when MoveNextPara left the cursor on the
                        ' same paragraph, or on reaching the last paragraph index read at entry.
                        If (ctrl_loop_cont >= 30000 OrElse ctrl_prev_lpos = ctrl_line_lpos) Or ctrl_line_lpos >= ctrl_last_lpos Then

                            Exit Do
                        Else
                            ' The page and paragraph index are recorded before moving, so the next
                            ' iteration compares against the paragraph just examined.
                            ctrl_load_page = ctrl_curr_page

                            ctrl_prev_lpos = ctrl_line_lpos
                            ctrl_loop_cont = ctrl_loop_cont + 1

                            .UtilHwp.MoveNextPara()

                        End If
                    Loop

                    ' Equal start and end means no closing marker followed the heading, so the
                    ' block runs to the last paragraph. A heading at 120 in a document whose last
                    ' index is 299 gives 120..299. If nothing was found, ref_begp is -1 and
                    ' ref_endp still holds the last index.
                    If ref_begp = ref_endp Then
                        ref_endp = ctrl_last_lpos
                    End If

                Else

                    '===============================================================================================================================
                    '   첫번째 줄의
                    '       문서 구분
                    '       목차
                    '       별표/별지 서식
                    '===============================================================================================================================

                    Do
                        ' Page scan: looks at the first line of each page. Only DOCUMENT_REVW_ORG
                        ' examines it, searching for an index page that is not an article-type
                        ' item. For any other request type the walk records nothing, so ref_begp
                        ' stays -1 and ref_endp stays at the last paragraph.
                        ctrl_subCtrlch = ""
                        '   진행 중인
                        .UtilHwp.GetPos(0, ctrl_line_lpos, 0)
                        ' Puts the cursor at the start of the current paragraph before the page
                        ' text is read.
                        .UtilHwp.SetPos(0, ctrl_line_lpos, 0)

                        ctrl_line_text = .UtilHwp.getPageText(True)

                        ctrl_line_text = UtilString.NTrim(ctrl_line_text, True)
                        ' Only the first line of the page's text, after UtilString.NTrim, is
                        ' classified.
                        ctrl_line_text = UtilString.getFirstLineText(ctrl_line_text)

                        ctrl_subCtrlch = ctrl_line_text

                        If innn_req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_ORG Then
                            ctrl_lawPart = FrameWork.Com.LawPartType.NULL

                            ' An empty first line on a paragraph that holds an object may have its
                            ' heading right after the object. The cursor therefore steps past the
                            ' object and reads the paragraph text instead. If that text matches
                            ' the index pattern, this paragraph is the start; otherwise the cursor
                            ' is put back for the normal test below.
                            If (ctrl_subCtrlch.Length = 0 AndAlso .UtilHwp.hasObjectInLine(-1)) Then
                                .UtilHwp.MoveRight()
                                ctrl_curPosWord = .UtilHwp.GetParaText(-1)
                                If (Text.RegularExpressions.Regex.IsMatch(ctrl_curPosWord, DOC_ATFM_INDEX_SYMBOL_INDOC)) Then
                                    ref_begp = ctrl_line_lpos
                                    Exit Do
                                Else
                                    .UtilHwp.SetPos(0, ctrl_line_lpos, 0)
                                End If

                            End If

                            ' ITEM_LIST_TYPE classifies the compare-form text. A line whose type
                            ' falls in the JE..Whak range is rejected even when it matches the
                            ' index pattern; NULL or any type outside that range is accepted.
                            ctrl_lawPart = IndexParser.ITEM_LIST_TYPE(UtilString.TrimInnerTextCompare(ctrl_subCtrlch))
                            '   문서 구분이 '목'
                            If Text.RegularExpressions.Regex.IsMatch(UtilString.TrimInnerTextCompare(ctrl_subCtrlch), DOC_ATFM_INDEX_SYMBOL_INDOC) And (ctrl_lawPart = LawEditor.FrameWork.Com.LawPartType.NULL Or ctrl_lawPart < LawEditor.FrameWork.Com.LawPartType.JE Or ctrl_lawPart > LawEditor.FrameWork.Com.LawPartType.Whak) Then
                                '   관련 법령 목차일때
                                ref_begp = ctrl_line_lpos
                                Exit Do
                            End If
                        End If

                        ' At most 1000 pages are visited. The scan also stops once moveNextPage no
                        ' longer changes the paragraph index, which is how the last page is
                        ' detected.
                        If ctrl_loop_cont >= 1000 OrElse ctrl_prev_lpos = ctrl_line_lpos Then
                            Exit Do
                        Else
                            ctrl_prev_lpos = ctrl_line_lpos : ctrl_loop_cont = ctrl_loop_cont + 1
                            .UtilHwp.moveNextPage()
                        End If
                    Loop

                End If
                ' Restores the caret saved on entry, so the scan leaves the visible position
                ' unchanged on normal exit.
                .UtilHwp.SetPos(ctrl_currentpos)
            End With

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Scans the caller's control paragraph by paragraph and classifies each heading by kind:
    ''' revision-history words, article items, 별표, 별지, sub-name or 부칙 lines. The numeric order of
    ''' RevionCommandContextType decides where the requested section starts and which later heading
    ''' ends it. Unlike getContentsLocation, this method edits the document, adding line breaks near
    ''' the end and possibly before an index block. The docm_subn argument is replaced on entry by a
    ''' value built from the class fields, and the cursor ends on rsp_begp.
    ''' </summary>
    Public Sub getContPosHwp(ByVal innn_docx As LEHwpEdit _
                             , ByVal req_type As FrameWork.Com.RevionCommandContextType _
                             , ByRef rsp_begp As Integer _
                             , ByRef rsp_endp As Integer _
                             , Optional ByVal rev_word_list As List(Of String) = Nothing _
                             , Optional ByVal docm_subn As String = Nothing)

        ' PARA
        Dim last_para As Integer
        ' Current position as list, paragraph and column; cont_lpos is the paragraph index
        ' reported through rsp_begp and rsp_endp.
        Dim cont_list As Integer
        Dim cont_lpos As Integer
        Dim cont_cpos As Integer
        ' Paragraph index taken after the end-of-document preparation below; it is the bound at
        ' which the main scan stops.
        Dim scnt_lpos As Integer

        ' 페이지
        Dim last_page As Integer
        Dim prev_page As Integer

        ' 루프
        Dim loop_cnt As Integer
        Dim load_page As Integer

        Dim line_text As String

        Dim cont_ctrl As String

        Dim line_page As Integer
        Dim curp_page As Integer
        Dim lawPart As LawEditor.FrameWork.Com.LawPartType

        ' Page of the previous paragraph; it is -1 before the scan, so the first object line
        ' always counts as being on a new page.
        Dim befpage As Integer

        ' 문서의 맨 아래로 커서를 옮긴다.
        line_text = "" : cont_ctrl = ""

        ' KeyIndicator fills the page and paragraph counters from the position MovePos(3) leaves;
        ' last_page and last_para drive the decisions below.
        innn_docx.UtilHwp.MovePos(3)

        innn_docx.UtilHwp.KeyIndicator(last_page, last_para, curp_page, loop_cnt, line_page, prev_page, load_page, Nothing)

        '*** 20090606 법률명이 같을 때 영역 삭제가 안되는 현상을 해결
        '----------------------------------------------------------
        ' 문서의 끝의 빈칸을 제거하거나 라인을 추가한다.
        '----------------------------------------------------------
        If last_para <= 1 Then
            ' When last_para is at most 1, a final paragraph that holds text gets a line break
            ' appended, so the document never ends on a content paragraph.
            innn_docx.UtilHwp.MoveParaBegin() : innn_docx.UtilHwp.GetTextPara(cont_ctrl)
            If cont_ctrl.Trim.Length > 0 Then
                innn_docx.UtilHwp.MoveParaEnd()
                innn_docx.UtilHwp.InsertText(vbCrLf)
            End If
        End If

        ' scnt_lpos is read after the possible insertion, so it counts the added paragraph.
        innn_docx.UtilHwp.GetPos(cont_list, scnt_lpos, cont_cpos)

        '----------------------------------------------------------
        ' 맨 마지막 줄의 위로 커서를 옮긴다.
        '----------------------------------------------------------

        innn_docx.UtilHwp.MovePos(2)

        If last_page > 1 Then
            ' For multi-page documents, the paragraph before the section end is checked the same
            ' way, and an Enter is inserted after it when it holds text.
            innn_docx.UtilHwp.MoveSectionDown()

            '* 시듀에 문단이 2개이상이면... 20090713
            innn_docx.UtilHwp.MovePrevPara()
            innn_docx.UtilHwp.MoveParaBegin() : innn_docx.UtilHwp.GetTextPara(cont_ctrl)
            If cont_ctrl.Trim.Length > 0 Then
                innn_docx.UtilHwp.MoveParaEnd()
                innn_docx.UtilHwp.InsertEnter(True)
            End If

        End If

        innn_docx.UtilHwp.MovePos(2)
        ' The loop below begins at whatever paragraph MovePos(2) and MovePos(6) leave the cursor
        ' on.
        innn_docx.UtilHwp.MovePos(6)
        '----------------------------------------------------------
        ' 조회 시작 변수에 기본 값을 설정한다.
        '----------------------------------------------------------
        docm_subn = UtilContents.getLawSubTypeFullDesc(m_docm_type, m_docm_name, m_docm_etcn)
        ' Highest heading kind met so far. A heading of kind X is acted on only while this value
        ' is below X, so the scan moves forward through the sections in enum order.
        Dim rec_last_type As FrameWork.Com.RevionCommandContextType = 0
        ' Set when the first page's title starts with the law name; it suppresses the +1 added to
        ' the end for DOCUMENT_START and DOCUMENT_REVW_LAWPLAN.
        Dim isProvContents As Boolean = False
        ' Set when DOCUMENT_START is settled inside the loop, so the fallback after the loop does
        ' not overwrite it.
        Dim isStartScanned As Boolean = False

        ' -1 marks a side not yet found; several branches set rsp_begp only while it is still
        ' negative, which keeps the earliest start.
        rsp_begp = -1 : rsp_endp = -1

        ' The explanation block is located by list rather than by paragraph. cont_list keeps the
        ' list whose first paragraph ends with "개정이유" (0 when no list does), and the final
        ' SetPos reuses that list index.
        If req_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_ORG_LAWPLAN_EXPLAIN Then

            Dim tmp_odxl As String = ""
            Dim tmp_list As Integer, tmp_lpos As Integer, tmp_cpos As Integer

            cont_list = 0

            Do
                ' A list index that does not exist shows up as GetPos reporting a different list,
                ' and that ends the probe.
                innn_docx.UtilHwp.SetPos(cont_list, 0, 0)
                innn_docx.UtilHwp.GetPos(tmp_list, tmp_lpos, tmp_cpos)
                If tmp_list <> cont_list Then cont_list = 0 : Exit Do

                innn_docx.UtilHwp.GetTextPara(tmp_odxl)

                If tmp_odxl.Trim.EndsWith("개정이유") Then Exit Do

                cont_list = cont_list + 1
            Loop

            ' cont_lpos is assigned only by the paragraph scan in the other branch, so both ends
            ' are 0 here; the block is addressed through cont_list in the final SetPos.
            rsp_begp = cont_lpos
            rsp_endp = cont_lpos

        Else


            '---------------------------------------------------------
            ' 문서의 처음부터 조건에 만족하는 시점까지 라인을 체크한다.
            '---------------------------------------------------------

            befpage = -1


            ' Main scan, one paragraph per iteration, advanced by MoveNextPara at the bottom; it
            ' ends with Exit Do once the requested section's end is settled or the paragraph index
            ' reaches scnt_lpos.
            Do
                ' 문서의 처음부터 검사하기 전에 현재위치로 한번씩 정리를 한다.
                innn_docx.UtilHwp.MoveParaBegin() : innn_docx.UtilHwp.GetTextPara(cont_ctrl)
                ' The cursor is at the paragraph start here, so cont_lpos is the paragraph just
                ' read.
                innn_docx.UtilHwp.GetPos(cont_list, cont_lpos, cont_cpos)

                ' lawPart is computed from the trimmed raw text before the law-name reduction
                ' below can change cont_ctrl.
                lawPart = IndexParser.ITEM_LIST_TYPE(cont_ctrl.Trim)

                ' For these three request types, a non-article line that names the current law is
                ' cut down to the text after the law name and the extra type description, so the
                ' heading checks below see only the remainder. The Do While True is a one-pass
                ' block whose Exit Do statements act as early exits.
                If (req_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS _
                Or req_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_CONTENT Or req_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_EXPLAIN) _
                And cont_ctrl.Trim.Length > 0 AndAlso lawPart = LawEditor.FrameWork.Com.LawPartType.NULL Then

                    Dim docm_subn_namc As String = ""

                    ' An empty sub-name falls back to the description built without m_docm_etcn.
                    If docm_subn Is Nothing OrElse docm_subn.Trim.Length = 0 Then

                        docm_subn = UtilContents.getLawSubTypeFullDesc(m_docm_type, m_docm_name, Nothing)

                    End If

                    docm_subn_namc = UtilContents.getLawSubTypeFullDesc(m_docm_type, m_docm_etcn, Nothing)

                    Do While True

                        '   소제목은 분류자와 맞지 않는다. (법, 시행령, 시행규칙 등.....)

                        If docm_subn Is Nothing AndAlso docm_subn_namc Is Nothing Then Exit Do

                        '   설정된 법령명이 없거나 설정된 법령명이 존재하지 않으면...
                        If m_law_name Is Nothing OrElse m_law_name.Length < 1 Then Exit Do

                        '   저장한 법령명이 해당 내용에 존재 하는지 확인한다.
                        If cont_ctrl.Trim.IndexOf(m_law_name) < 0 Then Exit Do

                        Dim add_able As Boolean = False

                        add_able = False

                        ' The line is reduced only if it begins, at index 0, with either
                        ' description.
                        If docm_subn IsNot Nothing AndAlso docm_subn.Length > 0 AndAlso cont_ctrl.Trim.IndexOf(docm_subn) = 0 Then

                            add_able = True

                        End If

                        If docm_subn_namc IsNot Nothing AndAlso docm_subn_namc.Length > 0 AndAlso cont_ctrl.Trim.IndexOf(docm_subn_namc) = 0 Then

                            add_able = True

                        End If

                        '현재 문서와 지금 수정하는 문서가 같지 않을때 현재 수정 중인 문서와 다른 문서가 존재할때 아래 내용을 처리하지 않는다.
                        If Not add_able Then Exit Do

                        Dim cmpr_moktt As String = ""

                        Dim net_lnch As String = ""

                        cmpr_moktt = UtilContents.getLawTypeAdditionalDesc(m_docm_grp, m_docm_type, m_docm_etcn)

                        ' 법령명이 존재하면서 시행규칙이 존재한다면
                        net_lnch = cont_ctrl.Substring(cont_ctrl.IndexOf(m_law_name) + m_law_name.Length)


                        ' The type description must appear after some text in the trimmed
                        ' remainder (index > 0) and be followed by a space; cont_ctrl becomes what
                        ' follows it. For a remainder " X D tail" with description D, cont_ctrl
                        ' becomes "tail".
                        If cmpr_moktt IsNot Nothing AndAlso cmpr_moktt.Length > 0 AndAlso net_lnch.Trim.IndexOf(cmpr_moktt & " ") > 0 Then

                            cont_ctrl = net_lnch.Substring(net_lnch.IndexOf(cmpr_moktt & " ") + cmpr_moktt.Length).Trim
                        End If

                        Exit Do

                    Loop

                End If


                ' KeyIndicator is called again for every paragraph, and the branches below test
                ' the last_para it returns at the current cursor.
                innn_docx.UtilHwp.KeyIndicator(last_page, last_para, curp_page, loop_cnt, line_page, prev_page, load_page, Nothing)

                ' 첫번째 줄이 법령명으로 시작하면 추가 조건에서 제목을 날려버린다.
                If last_para <= 0 And Not (m_law_name Is Nothing) AndAlso m_law_name.Trim.Length > 0 AndAlso cont_ctrl.Trim.StartsWith(m_law_name) Then
                    ' This title is not treated as a section heading; it only records that the
                    ' document start has been seen.
                    rec_last_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_START

                    isProvContents = True
                ElseIf last_para <= 0 And (m_law_name Is Nothing OrElse m_law_name.Trim = "") AndAlso cont_ctrl.Trim.EndsWith("안") Then
                    rec_last_type = LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_START
                Else
                    ' Settles DOCUMENT_START at the first non-blank line that is not a title. The
                    ' end is that paragraph, with any index above 1 replaced by 0, plus 1 unless
                    ' isProvContents is set: paragraph 1 gives 2, paragraph 5 gives 1.
                    If Not cont_ctrl.Trim = "" And (req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START) And rec_last_type = 0 Then
                        rsp_endp = cont_lpos : If rsp_endp > 1 Then rsp_endp = 0
                        isStartScanned = True
                        If isProvContents = True Then Exit Do
                        rsp_endp = rsp_endp + 1
                        Exit Do
                    ElseIf Not cont_ctrl.Trim = "" And req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN And rec_last_type = 0 AndAlso cont_ctrl.Trim.EndsWith("개정한다.") Then
                        ' The same idea for DOCUMENT_REVW_LAWPLAN at the first line ending in
                        ' "개정한다.", with a cap of 3: paragraph 2 gives 3, paragraph 7 gives 1.
                        rsp_endp = cont_lpos
                        If rsp_endp > 3 Then rsp_endp = 0
                        If isProvContents = True Then Exit Do
                        rsp_endp = rsp_endp + 1

                        Exit Do
                    ElseIf befpage <> innn_docx.UtilHwp.getPageNo() And innn_docx.UtilHwp.hasObjectInLine(-1) Then


                        Dim prev_pcnt As String = ""
                        Dim wrt_x_cnt As String = ""
                        Dim wrt_x_head As String = ""
                        Dim prf_xcnt As String = ""
                        ' On the first object-bearing paragraph of a new page, the page's first
                        ' line is tested against the appendix and form header patterns. A match
                        ' starts the block here for request types from DOCUMENT_REVW_ORG up, and
                        ' ends the scan here for lower types.
                        prev_pcnt = innn_docx.UtilHwp.getPageText(False)

                        prev_pcnt = getFirstLineText(prev_pcnt)

                        wrt_x_cnt = RegExpReturnSubMatch(DOC_AD_ATT_INDEX_SYMBOL_INDOC, prev_pcnt, 0, True)
                        wrt_x_head = RegExpReturnSubMatch(DOC_AT_INDEX_SYMBOL_INDOC, prev_pcnt, 0, True)
                        prf_xcnt = RegExpReturnSubMatch(DOC_FM_INDEX_SYMBOL_INDOC, prev_pcnt, 0, True)
                        ' 부록, 추가서식(label)이 존재하고 현재의 수정항목이 '부록, 추가서식(content)'이면

                        If wrt_x_head.Length > 0 Or prf_xcnt.Length > 0 Then
                            If req_type >= FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_ORG Then

                                ' There is no Exit Do, so scanning continues and a later heading
                                ' or the end bound can set rsp_endp.
                                rsp_begp = cont_lpos : rsp_endp = cont_lpos

                            ElseIf req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE Then

                                rsp_endp = cont_lpos
                                Exit Do

                            Else

                                rsp_endp = cont_lpos
                                Exit Do

                            End If

                        End If
                    ElseIf last_para > 1 Then

                        ' For request types below DOCUMENT_REVW_ORG, this branch closes the
                        ' section just before this paragraph. If the previous paragraph has text
                        ' or an object, a line break with style 9 is inserted after it and the new
                        ' paragraph becomes the end. Otherwise the blank previous paragraph is the
                        ' end.
                        If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_ORG Then

                            If rsp_begp < 0 Then rsp_begp = cont_lpos - 1
                            innn_docx.UtilHwp.MovePrevPara()

                            ' 목차
                            ' 목차가 붙어있다면 제거 할 필요 없다.
                            If innn_docx.UtilHwp.GetParaText(-1).Trim.Length > 0 Or innn_docx.UtilHwp.hasObjectInLine(-1) Then
                                innn_docx.UtilHwp.MoveParaEnd()
                                innn_docx.UtilHwp.InsertText(vbCrLf)
                                innn_docx.UtilHwp.ApplyStyle(9, False)
                                rsp_endp = innn_docx.UtilHwp.GetPara()
                            Else
                                ' 문서의 목차바로 위가 빈줄이기 때문에 제거 할 필요 없다.
                                rsp_endp = cont_lpos - 1
                            End If


                            Exit Do

                        Else

                            ' From DOCUMENT_REVW_ORG upward, the block spans this paragraph to the
                            ' end bound; only DOCUMENT_REVW_ORG stops here, and other types keep
                            ' scanning.
                            rsp_begp = cont_lpos : rsp_endp = scnt_lpos

                            If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_ORG Then Exit Do
                        End If
                    ElseIf Not cont_ctrl.Trim.Length = 0 Then

                        ' At the end bound, the current paragraph becomes the end, and also the
                        ' start if none was found.
                        If cont_lpos = scnt_lpos Then
                            If rsp_begp < 0 Then rsp_begp = cont_lpos
                            rsp_endp = cont_lpos
                            If cont_ctrl.Trim.Length = 0 Then

                                Exit Do
                            End If

                        Else

                            ' 변경된 역사적인 단어가 포함되어 있으면 규정을 변경
                            If (rev_word_list IsNot Nothing AndAlso UtilString.contains(cont_ctrl, rev_word_list, False, False, -1)) And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_EXPLAIN Then

                                ' The same rule holds in each heading arm. A request type below
                                ' the heading's kind ends at this paragraph. A request equal to
                                ' the kind starts and ends here, and scanning continues.
                                ' rec_last_type is then raised to that kind, so equal or lower
                                ' kinds are ignored from then on. Words from rev_word_list are
                                ' tested first.
                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_EXPLAIN Then
                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    Exit Do

                                Else
                                    If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_EXPLAIN Then
                                        rsp_begp = cont_lpos
                                        rsp_endp = cont_lpos
                                    End If

                                    rec_last_type = (FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_EXPLAIN)
                                End If

                            ElseIf ((lawPart >= FrameWork.Com.LawPartType.JE AndAlso lawPart <= FrameWork.Com.LawPartType.Whak)) _
                            And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS Then


                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS Then
                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    Exit Do
                                Else
                                    If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS Then
                                        rsp_begp = cont_lpos
                                        rsp_endp = cont_lpos
                                    End If

                                    rec_last_type = (FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS)

                                End If
                            ElseIf cont_ctrl.Trim.StartsWith("별표") And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_CONTENT Then

                                ' Lines starting with "별표" map to DOCUMENT_REVW_APPEND_CONTENT.
                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_CONTENT Then

                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    Exit Do
                                Else
                                    If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_CONTENT Then
                                        rsp_begp = cont_lpos
                                        rsp_endp = cont_lpos
                                    End If

                                    rec_last_type = (FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_APPEND_CONTENT)

                                End If
                            ElseIf (cont_ctrl.Trim.StartsWith("별지 제") Or cont_ctrl.Trim.StartsWith("별지서식")) And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_EXPLAIN Then

                                ' Lines starting with "별지 제" or "별지서식" map to
                                ' DOCUMENT_REVW_LAWPLAN_EXPLAIN.
                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_EXPLAIN Then

                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    Exit Do
                                Else
                                    If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_EXPLAIN Then
                                        rsp_begp = cont_lpos
                                        rsp_endp = cont_lpos
                                    End If

                                    rec_last_type = (FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_LAWPLAN_EXPLAIN)

                                End If
                            ElseIf (cont_ctrl.Trim.StartsWith(docm_subn) Or cont_ctrl.Trim.IndexOf("부칙 제") = 0) And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION Then

                                ' Lines starting with docm_subn (the description built on entry)
                                ' or with "부칙 제" map to DOCUMENT_REVW_PROVISION.
                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION Then
                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    Exit Do
                                Else
                                    If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION Then
                                        rsp_begp = cont_lpos
                                        rsp_endp = cont_lpos
                                    End If
                                    rec_last_type = (FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION)

                                End If
                            ElseIf LawEditor.FrameWork.Com.UtilString.removeBlank(cont_ctrl.Trim).Equals("부칙") And rec_last_type < LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE Then

                                ' A lone 부칙 title maps to DOCUMENT_REVW_PROVISION_TITLECHANGE, and
                                ' this arm does not raise rec_last_type. For lower request types,
                                ' the end is pulled back over the blank paragraphs before the
                                ' title. With text at paragraph 40, blanks at 41 and 42, and the
                                ' title at 43, the end becomes 41.
                                If req_type < FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE Then

                                    While cont_lpos <> 0
                                        ' 문단 구성이 제법 복잡할때

                                        innn_docx.UtilHwp.MovePrevPara()

                                        innn_docx.UtilHwp.GetPos(cont_list, cont_lpos, cont_cpos)
                                        innn_docx.UtilHwp.MoveParaBegin() : innn_docx.UtilHwp.GetTextPara(cont_ctrl)
                                        If cont_ctrl.Trim.Length > 0 Then
                                            cont_lpos = cont_lpos + 1
                                            Exit While
                                        ElseIf cont_lpos = 0 Then
                                            Exit While
                                        End If
                                    End While

                                    If rsp_begp < 0 Then rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                    If cont_lpos <= 0 Then
                                        Exit Do
                                    Else
                                        rsp_endp = cont_lpos
                                        Exit Do
                                    End If
                                ElseIf req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE Then
                                    rsp_begp = cont_lpos
                                    rsp_endp = cont_lpos
                                End If

                            End If
                        End If

                    End If

                    ' 포커스 위치가 변경 되면 루프 종료
                    If cont_lpos >= scnt_lpos Then

                        ' 파일의 끝까지 검색 하였지만 찾지 못한 경우 위치 복원
                        If req_type > 0 And rsp_endp < 0 And rsp_begp < 0 Then rsp_endp = scnt_lpos : rsp_begp = scnt_lpos

                        ' At the end bound with nothing found and a positive request type, both
                        ' sides fall back to scnt_lpos. A section already found is extended to
                        ' this last paragraph.
                        If rsp_endp < 0 Then
                            Exit Do
                        Else
                            rsp_endp = cont_lpos
                            Exit Do
                        End If
                    End If
                End If

                ' 페이지 나누고 메모 추가되때 증가

                befpage = innn_docx.UtilHwp.getPageNo()
                ' befpage is taken before moving, so the next iteration can tell whether it began
                ' on a new page.
                innn_docx.UtilHwp.MoveNextPara()

            Loop

        End If

        ' 전줄이 개체가 존재하면 동일줄로 개체 바로 뒤부터 지정된다.
        '   개체 바로 뒤가 개정대상 시작줄이 지정되므로 1줄뒤로 이동시켜 준다.
        ' 테이블의 경우 한라인 뒤이지만 이건 예외 상황 아닐까??
        If innn_docx.UtilHwp.hasObjectInLine(rsp_begp) And (req_type >= FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS And req_type <= LawEditor.FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION) Then

            ' For request types from DOCUMENT_REVW_PROV_LAWS to DOCUMENT_REVW_PROVISION, a start
            ' line holding an object moves one paragraph down. When no start was found, the start
            ' is taken from rsp_endp instead.
            If rsp_begp >= 0 Then
                rsp_begp = rsp_begp + 1
            ElseIf rsp_endp >= 0 Then
                rsp_begp = rsp_endp
            End If

        End If

        ' Places the cursor on the start so the blank-line checks below read that paragraph.
        innn_docx.UtilHwp.SetPos(cont_list, rsp_begp, cont_cpos)

        If Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE And Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START And innn_docx.UtilHwp.isBlankLine(True) Then

            innn_docx.UtilHwp.MoveParaBegin() : Dim scnt_lpos1 As Integer, scnt_cpos As Integer, curr_cpos As Integer

            ' Walks back over consecutive blank paragraphs and then forward one, so a start inside
            ' a blank run moves to the first blank after the preceding content; paragraph 0 stops
            ' the walk. GetPos's second output, used as the paragraph index throughout, lands in
            ' scnt_cpos.
            Do While innn_docx.UtilHwp.isBlankLine(True)
                innn_docx.UtilHwp.GetPos(scnt_lpos1, scnt_cpos, curr_cpos)
                If scnt_cpos = 0 Then Exit Do
                innn_docx.UtilHwp.MovePrevPara() : innn_docx.UtilHwp.MoveParaBegin()
            Loop
            innn_docx.UtilHwp.SetPos(scnt_lpos1, scnt_cpos, curr_cpos)
            If Not innn_docx.UtilHwp.isBlankLine(True) Then innn_docx.UtilHwp.MoveNextPara()

            innn_docx.UtilHwp.GetPos(cont_list, rsp_begp, cont_cpos)
        End If

        ' An end line that has an object and is blank moves one paragraph down before the same
        ' backward walk is applied to the end.
        If innn_docx.UtilHwp.hasObjectInLine(rsp_endp) And Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START And innn_docx.UtilHwp.isBlankLine(True) Then
            rsp_endp = rsp_endp + 1
        End If

        innn_docx.UtilHwp.SetPos(cont_list, rsp_endp, cont_cpos)

        If Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROVISION_TITLECHANGE And Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START And innn_docx.UtilHwp.isBlankLine(True) Then

            innn_docx.UtilHwp.MoveParaBegin() : Dim scnt_lpos1 As Integer, scnt_cpos As Integer, curr_cpos As Integer

            Do While innn_docx.UtilHwp.isBlankLine(True)

                innn_docx.UtilHwp.GetPos(scnt_lpos1, scnt_cpos, curr_cpos)
                If scnt_cpos = 0 Then Exit Do

                innn_docx.UtilHwp.MovePrevPara() : innn_docx.UtilHwp.MoveParaBegin()

            Loop
            If Not innn_docx.UtilHwp.isBlankLine(True) Then innn_docx.UtilHwp.MoveNextPara()


            innn_docx.UtilHwp.GetPos(cont_list, rsp_endp, cont_cpos)
        End If

        ' 시작 위치와 종료위치가 같고 해당 라인이 개체를 포함하면... 종료위치 조작
        '       개체가 존재하는 위치를 종료로 지정된다.
        If rsp_begp = rsp_endp And innn_docx.UtilHwp.hasObjectInLine(rsp_endp) And Not req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START And innn_docx.UtilHwp.isBlankLine(True) Then

            ' A one-paragraph block on a blank object line is shifted down by one on both sides.
            rsp_begp = rsp_begp + 1 : rsp_endp = rsp_endp + 1

        End If

        ' DOCUMENT_REVW_PROV_LAWS always starts at paragraph 0, whatever the scan found.
        If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_REVW_PROV_LAWS Then rsp_begp = 0


        ' A DOCUMENT_START not settled in the loop ends at the last paragraph scanned, plus 1
        ' unless the title began with the law name.
        If req_type = FrameWork.Com.RevionCommandContextType.DOCUMENT_START And rec_last_type = 0 And Not isStartScanned Then
            rsp_endp = cont_lpos
            If isProvContents = False Then rsp_endp = rsp_endp + 1
        End If

        ' A missing start takes the end's value, so a found end always yields a usable range.
        If rsp_begp < 0 And rsp_endp >= 0 Then
            rsp_begp = rsp_endp
        End If


        ' Leaves the caller's cursor on the start paragraph; cont_list from the last GetPos
        ' selects the list.
        innn_docx.UtilHwp.SetPos(cont_list, rsp_begp, cont_cpos)

    End Sub

End Class
