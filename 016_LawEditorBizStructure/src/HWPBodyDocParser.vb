' Turns the HWP body of a law document into a flat, ordered list of LawPart entries and, for a new
' document, rebuilds a styled copy of the body paragraph by paragraph in m_style_docx.
' parseContents loads the text into a private LEHwpEdit and saves it once as an HWPML file so
' AttachedTableCreator can describe its tables. It then walks the paragraphs with the caret,
' treating each as an index heading, a table, an image, an equation or plain content. The
' open-bracket flag, the table cursor and the running paragraph number carry over from one
' paragraph to the next. setChildNode runs last and links parents to the entries whose parent
' field points at them.
Imports LawEditor.StructureView
Imports LawEditor.FrameWork.com
Imports LawEditor.FrameWork.HwpControl
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Parser for the body of a law document. Its output goes to m_style_docx and m_style_back_docx,
''' and it relies on helpers such as addContents, parseTextToIndexPart and updateParentChildrenMap
''' from KlawDocParser or elsewhere in the class.
''' </summary>
Public Class HWPBodyDocParser
    Inherits KlawDocParser

    ''' <summary>
    ''' Sets none of the core data, work, view or output types, so they keep whatever the base
    ''' constructor gives them.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Stores the revision core data and the work, view and output types that parseContents reads.
    ''' m_wspc_data_list is filled only when core data is given; parseContents tests it for Nothing
    ''' before using it.
    ''' </summary>
    Sub New(ByVal innn_core_data As RevCoreData,
            ByVal innn_subw_type As LawWorkDetType,
            ByVal innn_view_type As LawViewType,
            ByVal innn_out_doct As OutDocumentType)

        MyBase.New()

        m_rev_core_data = innn_core_data
        m_subw_type = innn_subw_type
        m_view_type = innn_view_type
        m_out_doc_type = innn_out_doct

        If Not innn_core_data Is Nothing Then
            m_wspc_data_list = innn_core_data.workspaceDataList
        End If

    End Sub

    ''' <summary>
    ''' Returns the parts found in innn_hwp_cont in document order. opt_newm_doc decides whether
    ''' paragraphs, images and equations are also written to m_style_docx and added as parts; index
    ''' parsing and table mapping run either way.
    ''' </summary>
    Public Overrides Function parseContents(ByVal innn_hwp_cont As String, _
                                            Optional ByVal opt_newm_doc As Boolean = True) As List(Of LawPart)
        '2011.11.28 무조건 서식을 바꾸므로 treatAsChar 는 전부 풀어(Pair) 놓는다.

        Dim rtn_align_data As List(Of LawPart) = Nothing

        Dim hwp_ctrl As LEHwpEdit = Nothing

        Dim defInitParams = False


        ' cpos is the caret position read at the top of each pass and is the anchor that later
        ' SetPos calls return to. para_pro_num is a running number handed to parseTextToIndexPart,
        ' setPartImg, setPartEqed and DivideTablePart, and it is advanced here after images and
        ' equations.
        Dim seq As Integer, cpos As New UtilHwpCtrl.ocx_posi_t, para_pro_num As Integer


        rtn_align_data = New List(Of LawPart)

        Dim subr_hwp_ctrl As LEHwpEdit = Nothing
        Try

            Dim law_index_data_list As List(Of LawPart) = Nothing
            Dim law_index_data As LawPart = Nothing

            Dim law_index_data_child_cont As Integer = Nothing

            Dim prev_case_type As LawEditor.FrameWork.Com.LawPartType = 0

            Dim current_tbl_index As Integer = 0

            Dim embeded_image_count As Integer = 0
            Dim eqed_cnt As Integer = 0

            Dim image_pos_list As List(Of HwpCtrlPos) = Nothing

            Dim eqed_pos_list As List(Of HwpCtrlPos) = Nothing
            Dim eqed_content_list As List(Of String) = Nothing

            Dim check_qmark As CheckQMark = Nothing

            ' hwp_ctrl holds the body being walked, and subr_hwp_ctrl is only handed to
            ' SetTablesPosition. Both are disposed in Finally on every exit path.
            hwp_ctrl = New LEHwpEdit
            subr_hwp_ctrl = New LEHwpEdit

            ' law_index_data_list is the same object as rtn_align_data, so every Add below lands
            ' in the returned list.
            law_index_data_list = rtn_align_data

            image_pos_list = New List(Of HwpCtrlPos)

            eqed_pos_list = New List(Of HwpCtrlPos)
            eqed_content_list = New List(Of String)

            hwp_ctrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)

            check_qmark = New CheckQMark()

            ' The text goes through CheckQMark.CheckReplace before it is loaded, so every later
            ' step sees the replaced text.
            innn_hwp_cont = check_qmark.CheckReplace(innn_hwp_cont, True)

            hwp_ctrl.UtilHwp.SetData(innn_hwp_cont, False)


            ' Applied again after SetData so the loaded document's own objects get the setting;
            ' the image and equation positions read next are taken in that state.
            hwp_ctrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
            ' Image and equation positions are collected once, before the walk inserts or deletes
            ' anything, and are consumed in list order. Equation contents sit in a parallel list
            ' with the same indexes.
            hwp_ctrl.UtilHwp.getImgCtrlPos(image_pos_list, False)
            hwp_ctrl.UtilHwp.getEqedCtrlPos(eqed_pos_list, eqed_content_list, True)


            hwp_ctrl.UtilHwp.MoveFileTop()


            If LawEditor.FrameWork.Com.LoadingHelper.bFirstShow = True Then
                ' The progress bar is sized from the number of CRLF breaks in the whole text, and
                ' each loop pass performs one step.
                LawEditor.FrameWork.Com.LoadingHelper.ProgressBarInitSecond(10, LawEditor.FrameWork.Com.UtilString.containCount(hwp_ctrl.UtilHwp.GetText(False), vbCrLf), 1)

                Dim msg As String
                msg = UtilLawTypeNameCode.GetLawTypeData(m_subw_type, LawTypeDataUtil.TypeStringType.Name, False) & " 문서를 작성하고 있습니다."
                LawEditor.FrameWork.Com.LoadingHelper.LoadingMessage("", msg)
            End If

            If opt_newm_doc Then

                ' Called only for a new document; every write to the output documents below is
                ' guarded by opt_newm_doc as well.
                makesHwpCtrl()

            End If
            ' 3. 검색 처리

            Dim max_body_para As Integer = 0

            Dim pre_sid_page As Integer = -1

            Dim hwbd_pra_count As Integer = 0

            Dim cur_Title_as As Boolean = False

            Dim effective_cont_as As Boolean = False

            Dim attach_table_list As New List(Of TableInfo)

            Dim inttab_order As Integer = 0

            Dim up_inds_lp_hash As New Dictionary(Of String, List(Of LawPart))

            Dim open_qdetect As Boolean = False

            Dim current_found_pos As New UtilHwpCtrl.ocx_posi_t

            Dim inext_item_change As Boolean

            Dim save_image_path As String = ""
            Dim xml_cont_file As String = ""
            Dim detail_attach_table_setter As AttachedTableCreator = Nothing

            ' The body is saved as HWPML to StartupPath\hml\body.hml, and the folder is created on
            ' first use. The same file is read again for the border fill and char shape lists of
            ' each mapped table.
            save_image_path = System.Windows.Forms.Application.StartupPath() & "\hml"
            If Not IO.Directory.Exists(save_image_path) Then
                IO.Directory.CreateDirectory(save_image_path)
            End If

            xml_cont_file = save_image_path & "\body.hml"


            ' max_body_para is the last paragraph index before the walk. It is re-read only when
            ' the end test at the bottom of the loop fires.
            max_body_para = hwp_ctrl.UtilHwp.getLastPara
            hwp_ctrl.UtilHwp.SaveAs(xml_cont_file, "HWPML2X", "")
            detail_attach_table_setter = New AttachedTableCreator(m_rev_core_data)

            ' The walk consumes attach_table_list in list order, one entry per paragraph that
            ' holds a table, so the n-th table paragraph maps to the n-th entry.
            attach_table_list = detail_attach_table_setter.CreateAttachTableInfo(xml_cont_file)

            detail_attach_table_setter.SetTablesPosition(attach_table_list, subr_hwp_ctrl)

            Dim fst_ctxt As String


            ' In the structure view, when the document name is set and does not itself start with
            ' an article number (제1 or 第1), the name is inserted as a heading if the body opens
            ' directly with the first article.
            If m_view_type = LawViewType.klaw_struct AndAlso Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.m_doc_name Is Nothing AndAlso m_rev_core_data.m_doc_name.Trim.Length > 0 Then
                If Not (m_rev_core_data.m_doc_name.Trim.StartsWith("제1") Or m_rev_core_data.m_doc_name.Trim.StartsWith("第1")) Then
                    hwp_ctrl.UtilHwp.MoveFileTop()
                    fst_ctxt = ""
                    hwbd_pra_count = 0
                    While True
                        fst_ctxt = hwp_ctrl.UtilHwp.GetParaText(-1)
                        ' Blank paragraphs are skipped; the count stops the search after at most
                        ' 102 reads (count 0 to 101) even if no text is found.
                        If hwbd_pra_count > 100 Or fst_ctxt.Trim.Length > 0 Then
                            Exit While

                        End If
                        hwp_ctrl.UtilHwp.MoveNextPara()
                        hwbd_pra_count += 1
                    End While
                    ' Reset so the main walk starts counting from zero.
                    hwbd_pra_count = 0

                    If fst_ctxt.Trim.StartsWith("제1") Or fst_ctxt.Trim.StartsWith("第1") Then
                        hwp_ctrl.UtilHwp.MoveFileTop()
                        hwp_ctrl.UtilHwp.MoveParaBegin()

                        If Not m_rev_core_data Is Nothing Then
                            ' Example: with the name "XX법" and a first paragraph "제1조(목적) ...",
                            ' the body becomes "XX법", an empty paragraph, and then the article.
                            hwp_ctrl.UtilHwp.InsertText(m_rev_core_data.m_doc_name.Trim & vbCrLf & vbCrLf)
                        End If
                    End If

                    hwp_ctrl.UtilHwp.MoveFileTop()
                End If
            End If


            Dim para_str, pre_ctxt, frst_pc As String

            Dim ilpci As Integer
            Dim ilsdf As Integer

            ' Each pass handles the paragraph at the caret and ends with MoveNextPara. Passes that
            ' convert a text table or skip an effective-date or extra line jump straight to the
            ' next pass. The walk stops at the end test, at a 부칙 heading or at an attachment
            ' marker.
            While True

                pre_ctxt = ""

                If LawEditor.FrameWork.Com.LoadingHelper.bFirstShow = True Then

                    LawEditor.FrameWork.Com.LoadingHelper.ProgressBarPerformStep("")
                End If

                ' Anchor for this paragraph: the bracket look-ahead, the image look-ahead and a
                ' failed table conversion all move the caret and then come back here.
                hwp_ctrl.UtilHwp.GetPos(cpos.list, cpos.para, cpos.posi)

                pre_ctxt = UtilString.removeCDATA(hwp_ctrl.UtilHwp.GetParaText(-1))

                ' A paragraph that opens with "[" without closing it may start a bracket block
                ' spanning several paragraphs. It counts as one only if a later paragraph ending
                ' in "]" holds more "]" than "[", for example "내용]" with counts 0 and 1.
                If open_qdetect = False AndAlso pre_ctxt.Trim.IndexOf("[") = 0 And Not pre_ctxt.Trim.EndsWith("]") Then
                    ilpci = UtilString.containCount(pre_ctxt, "[")
                    ilsdf = UtilString.containCount(pre_ctxt, "]")


                    If ilpci > ilsdf Then
                        ' hwbd_pra_count doubles as this scan's counter. After a look-ahead, the
                        ' walk's own count restarts from the number of paragraphs scanned, which
                        ' the end test then sees.
                        hwbd_pra_count = 0
                        While True
                            para_str = hwp_ctrl.UtilHwp.GetParaText(-1)
                            If para_str.Trim.EndsWith("]") Then
                                ilpci = UtilString.containCount(para_str, "[")
                                ilsdf = UtilString.containCount(para_str, "]")
                                If ilpci < ilsdf Then
                                    open_qdetect = True
                                    Exit While
                                End If
                            End If

                            ' Scans at most 12 paragraphs, starting with the opener, and stops at
                            ' the last paragraph.
                            If hwbd_pra_count > 10 OrElse hwp_ctrl.UtilHwp.GetPara >= hwp_ctrl.UtilHwp.getLastPara Then
                                Exit While
                            Else
                                hwbd_pra_count += 1
                                hwp_ctrl.UtilHwp.MoveNextPara()
                            End If

                        End While


                        ' The caret returns to the opener, so the opener is processed next with
                        ' open_qdetect set and skips index parsing.
                        hwp_ctrl.UtilHwp.SetPos(cpos.list, cpos.para, cpos.posi)

                    End If

                End If


                ' Handles a paragraph holding an "<img" tag. When the last tag in it is closed on
                ' this line, up to four following paragraphs are read to find its "</img>" line,
                ' and plain text met on the way is gathered into pre_ptxt.
                If pre_ctxt.ToLower.IndexOf("<img") >= 0 Then

                    frst_pc = pre_ctxt.Substring(pre_ctxt.ToLower.LastIndexOf("<img") + 4)

                    ''img tag가 완료되었을경우
                    If frst_pc.Trim.EndsWith(">") AndAlso frst_pc.Trim.IndexOf(">") = frst_pc.Trim.Length - 1 Then
                        ' check_tree stays True unless a closing tag is reached without an inline
                        ' object. body_image_in_check records whether any look-ahead paragraph
                        ' holds an object.
                        Dim pre_ptxt As String = ""
                        Dim addtional_txt As String


                        Dim check_tree As Boolean = True

                        Dim body_image_in_check As Boolean = False

                        pre_ptxt = pre_ctxt

                        Dim img_add_icnt As Integer

                        ' The look-ahead stops at an index heading, so an open tag never takes in
                        ' the next article.
                        For img_add_icnt = 0 To 3
                            addtional_txt = ""
                            hwp_ctrl.UtilHwp.GetPos(current_found_pos)
                            hwp_ctrl.UtilHwp.MoveNextPara()

                            If hwp_ctrl.UtilHwp.hasObjectInLine(-1) Then
                                body_image_in_check = True
                            End If

                            addtional_txt = hwp_ctrl.UtilHwp.GetParaText(-1).Trim

                            If IndexParser.CONTEXT_TYPE(addtional_txt) = LawCommonCd.ContextType.IndexCode Then
                                Exit For
                            End If

                            ' A line with "<" that is not a closing tag is neither gathered nor
                            ' ends the look-ahead; a line without "<" is appended.
                            If addtional_txt.IndexOf("<") >= 0 Then
                                If addtional_txt.Trim.ToLower.IndexOf("</img") = 0 Then

                                    ' When an object was seen, a line that is only "</img>" is
                                    ' deleted whole. Otherwise the first "</img>" found searching
                                    ' upward is deleted and the rest of that line stays.
                                    If body_image_in_check = True Then


                                        If addtional_txt.Trim.Equals("</img>") Then
                                            hwp_ctrl.UtilHwp.deletePara(False)
                                            Exit For

                                        Else

                                            If hwp_ctrl.UtilHwp.findText("</img>", UtilHwpCtrl.SEARCH_DIRECTION.up, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                                                hwp_ctrl.UtilHwp.Delete()
                                            End If
                                            Exit For
                                        End If


                                    Else
                                        ' With no object between the tags, the lines are merged
                                        ' into pre_ctxt and the caret stays on the closing line,
                                        ' so the merged lines are not visited again.
                                        pre_ctxt = pre_ptxt & addtional_txt
                                        check_tree = False
                                        Exit For

                                    End If
                                End If
                            Else
                                pre_ptxt &= addtional_txt

                            End If


                        Next

                        If check_tree Then

                            ' Back at the tag's paragraph when an object was found: the tag text
                            ' is removed from the document and the paragraph is re-read.
                            hwp_ctrl.UtilHwp.SetPos(cpos.list, cpos.para, cpos.posi)
                            If body_image_in_check Then
                                ' Example: "<img src=a>" alone is deleted as a paragraph. In "그림
                                ' <img src=a>설명", only "<img src=a>" is found and deleted.
                                If pre_ctxt.Trim.ToLower.IndexOf("<img") = 0 AndAlso pre_ctxt.IndexOf(">") = pre_ctxt.Length - 1 Then
                                    hwp_ctrl.UtilHwp.deletePara(False)
                                Else
                                    Dim img_arrange_tag As String = ""

                                    img_arrange_tag = pre_ctxt.Substring(pre_ctxt.ToLower.IndexOf("<img"))

                                    If img_arrange_tag.IndexOf(">") >= 0 Then
                                        img_arrange_tag = img_arrange_tag.Substring(0, img_arrange_tag.IndexOf(">") + 1)
                                    End If


                                    If img_arrange_tag.Trim.Length > 0 Then
                                        If hwp_ctrl.UtilHwp.findText(img_arrange_tag, UtilHwpCtrl.SEARCH_DIRECTION.up, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                                            hwp_ctrl.UtilHwp.Delete()
                                        End If
                                    End If

                                End If

                                pre_ctxt = hwp_ctrl.UtilHwp.GetParaText(-1)
                            End If

                        End If

                    End If
                    If pre_ctxt.ToLower.Trim.IndexOf("<img") >= 0 Then
                        pre_ctxt = UtilString.updateBodyImageTag(pre_ctxt)
                    End If


                End If

                ' Replace removes only the lower-case "</img>", while the test before it ignores
                ' case.
                If pre_ctxt.ToLower.IndexOf("</img>") >= 0 Then
                    pre_ctxt = pre_ctxt.Replace("</img>", "")

                End If

                ' The walk ends when the count passes the paragraph total by 10, when the caret is
                ' past the last paragraph, or when it did not move since the last pass. Example:
                ' if MoveNextPara leaves the caret on last paragraph 40, the next pass reads 40
                ' again, which equals pre_sid_page. max_body_para is re-read first, so paragraphs
                ' added during the walk extend the limit.
                If hwbd_pra_count > max_body_para + 10 Or hwp_ctrl.UtilHwp.GetPara > max_body_para Or pre_sid_page = cpos.para Then

                    max_body_para = hwp_ctrl.UtilHwp.getLastPara


                    If hwbd_pra_count > max_body_para + 10 Or hwp_ctrl.UtilHwp.GetPara > max_body_para Or pre_sid_page = cpos.para Then
                        Exit While
                    End If
                End If

                pre_sid_page = cpos.para

                ' Spaces are removed first, so "부 칙" also ends the body here.
                If pre_ctxt.Trim.Replace(" ", "").StartsWith("부칙") Or pre_ctxt.Trim.Replace(" ", "").StartsWith("附則") Then
                    Exit While
                End If

                ' A paragraph that passes TableCellUtils start check 0 and end check 1 begins a
                ' text-drawn table. The following paragraphs are joined with CRLF until one passes
                ' checks 2 and 3 or the last paragraph is reached.
                If TableCellUtils.startsWith(pre_ctxt.Trim, 0) AndAlso TableCellUtils.endsWith(pre_ctxt.Trim, 1) Then
                    ''표가 시작된 경우이다.

                    Dim table_text_combined As String

                    Dim table_text_pos As UtilHwpCtrl.ocx_posi_t

                    Dim table_text_parsing As Boolean = False

                    table_text_combined = ""

                    table_text_combined = pre_ctxt.Trim

                    hwp_ctrl.UtilHwp.GetPos(table_text_pos)

                    While True

                        hwp_ctrl.UtilHwp.MoveNextPara()

                        para_str = hwp_ctrl.UtilHwp.GetParaText(-1).Trim
                        table_text_combined &= vbCrLf & para_str

                        If TableCellUtils.startsWith(para_str.Trim, 2) AndAlso TableCellUtils.endsWith(para_str.Trim, 3) Then
                            ''표텍스트가 종료된경우
                            table_text_parsing = True

                            ' The caret moves past the closing paragraph, so after a successful
                            ' conversion the next pass starts after the block.
                            hwp_ctrl.UtilHwp.MoveNextPara()
                        Else
                            If hwp_ctrl.UtilHwp.GetPara <> hwp_ctrl.UtilHwp.getLastPara Then
                                Continue While
                            End If
                        End If

                        Exit While

                    End While


                    If table_text_parsing Then
                        Dim convert_success As Boolean = False

                        ' On success, the Continue skips index parsing, the count and the
                        ' MoveNextPara at the end of the loop, since the caret already sits past
                        ' the block.
                        convert_success = TableCellUtils.convertTextToTable(m_style_docx, table_text_combined)

                        If convert_success = False Then

                            ' After a failed conversion, or when the block never closed, the caret
                            ' returns to the start of the first paragraph and that paragraph is
                            ' processed as ordinary text.
                            hwp_ctrl.UtilHwp.SetPos(table_text_pos.list, table_text_pos.para, 0)
                            table_text_parsing = False
                        Else
                            Continue While
                        End If

                    Else
                        hwp_ctrl.UtilHwp.SetPos(table_text_pos.list, table_text_pos.para, 0)

                    End If
                End If

                ' sid_content_src is reset each pass and is the style addContents uses later in
                ' the same pass. item_stc_as tells whether any index heading has been recorded
                ' yet.
                Dim sid_content_src As LawEditor.FrameWork.Com.ContextStyleType = ContextStyleType.CONTENTS
                Dim item_stc_as As Boolean = False
                If open_qdetect = False And pre_ctxt.Trim.Length > 0 Then
                    ''[] 규칙 처리

                    prev_case_type = IndexParser.ITEM_LIST_TYPE(pre_ctxt)

                    ' For a new document, a marker paragraph can end parsing. This happens when it
                    ' is not of a PY to MO kind (편 to 목) and it starts with "[별표"
                    ' or "[별지". A new page is then added and everything from this paragraph to
                    ' the last paragraph is copied unparsed.
                    If opt_newm_doc And (System.Text.RegularExpressions.Regex.IsMatch(pre_ctxt, PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC) _
                                         OrElse System.Text.RegularExpressions.Regex.IsMatch(pre_ctxt, PatternDefined.DOC_FM_INDEX_SYMBOL_INDOC) _
                                         OrElse pre_ctxt.Trim.Equals("별지 1")) Then
                        ''별표 별지 1인 경우이다.

                        If prev_case_type >= LawEditor.FrameWork.Com.LawPartType.PY AndAlso prev_case_type <= LawEditor.FrameWork.Com.LawPartType.MO Then
                            ''부칙은 처리하지 않는다.

                        Else

                            If pre_ctxt.StartsWith("[별표") OrElse pre_ctxt.StartsWith("[별지") Then
                                m_style_docx.UtilHwp.addNewPage(True)

                                hwp_ctrl.UtilHwp.SelectBlock(cpos.para, hwp_ctrl.UtilHwp.getLastPara)
                                m_style_docx.UtilHwp.appendHwpData(hwp_ctrl.UtilHwp.GetSelectedData, False)


                                Exit While

                            End If
                        End If

                    End If

                    ''index 유형여부의 조문내용의 대상여부 확인
                    For Each i As LawPart In law_index_data_list
                        If i.m_ctxt_type = LawCommonCd.ContextType.IndexCode Then
                            item_stc_as = True

                            Exit For
                        End If
                    Next


                    ' In a new document, before the first index heading, an "[시행...]"
                    ' effective-date line is skipped. The first paragraph met while m_style_docx
                    ' is still empty becomes the body title. Other lines not starting with 제 or 第
                    ' are skipped unless the main law's revision type is conf.
                    If opt_newm_doc = True And item_stc_as = False And prev_case_type = 0 Then
                        Dim law_doc_script As List(Of String) = Nothing

                        law_doc_script = LawEditor.FrameWork.Com.UtilString.splitContents(m_style_docx.UtilHwp.GetText(False), vbCrLf, True)


                        If pre_ctxt.Trim.StartsWith("[시행") And pre_ctxt.EndsWith("]") And Not (pre_ctxt.StartsWith("제") Or pre_ctxt.StartsWith("第")) Then
                            sid_content_src = ContextStyleType.CONTENTS
                            hwp_ctrl.UtilHwp.MoveNextPara()
                            Continue While

                        ElseIf law_doc_script.Count = 0 Then
                            sid_content_src = ContextStyleType.BODY_TITLE

                            ' Set so the document name is not added again as a title after the
                            ' walk.
                            cur_Title_as = True
                        ElseIf law_doc_script.Count > 0 And Not (pre_ctxt.StartsWith("제") Or pre_ctxt.StartsWith("第")) Then
                            If m_wspc_data_list Is Nothing OrElse _
                               m_wspc_data_list.LawViewMainLawDataList Is Nothing OrElse _
                               m_wspc_data_list.LawViewMainLawDataList.LawRevType <> LawRevType.conf Then

                                sid_content_src = ContextStyleType.addi_type
                                hwp_ctrl.UtilHwp.MoveNextPara()

                                Continue While
                            End If

                        End If
                    End If

                    ' eachLawText keeps the text with its image tags, while para_str, the first
                    ' text argument, has every tag removed.
                    Dim eachLawText() As String = New String() {pre_ctxt}

                    para_str = pre_ctxt

                    If para_str.Trim.Length > 0 Then
                        ''2012.03.06
                        While para_str.ToLower.Trim.IndexOf("<img") >= 0

                            Dim spr_tag_A As String

                            Dim spr_tag_B As String


                            ' Each pass cuts the first "<img" and everything up to the next ">".
                            ' Example: "가<img src=x>나</img>" becomes "가나</img>" and then "가나". If
                            ' no ">" follows, only the four characters "<img" are removed, so the
                            ' loop still advances.
                            spr_tag_A = para_str.Substring(0, para_str.ToLower.IndexOf("<img"))
                            spr_tag_B = para_str.Substring(para_str.ToLower.IndexOf("<img") + 4)

                            If spr_tag_B.Trim.IndexOf(">") >= 0 Then
                                spr_tag_B = spr_tag_B.Substring(spr_tag_B.IndexOf(">") + 1)

                            End If

                            para_str = spr_tag_A & spr_tag_B

                            para_str = para_str.Replace("</img>", "")

                        End While
                        para_str = para_str.Replace("</img>", "")

                    End If

                    Dim lc_detector As New LawContentsErrorDetector(Nothing)

                    ' The parser receives the current part law_index_data, the whole list and this
                    ' paragraph's position. law_index_data is also what later images, equations,
                    ' tables and addContents attach to.
                    law_index_data_child_cont = parseTextToIndexPart(lc_detector, _
                                                            para_str, eachLawText, law_index_data, law_index_data_list, cpos.list, _
                                                            cpos.para, para_pro_num, seq)

                Else
                    ''표 삽입 여부 확인

                    If hwp_ctrl.UtilHwp.hasTableObjectInLine(cpos.para, -1) = True And attach_table_list.Count > current_tbl_index Then
                        ''문단에 표가 포함되어 있다.

                        If cpos.para > 2 Then
                            ''서식을 비교한다.

                            Dim attach_table_mapped As TableInfo = Nothing
                            Dim inserted_para_point As Integer = 0

                            ' Tables in paragraphs 0 to 2 are not mapped, but current_tbl_index
                            ' still advances below, which keeps later tables in line with
                            ' attach_table_list.
                            attach_table_mapped = attach_table_list(current_tbl_index)

                            ' The index the first new entry will take; after DivideTablePart, that
                            ' entry is stamped as the table.
                            inserted_para_point = law_index_data_list.Count

                            ''현재 문단과 매핑된 표의 조문 및 문단, 표, 셀 삽입
                            If m_view_type = LawViewType.klaw_struct Then

                                ' Structure view: the table becomes a LawTb holding one LawTbCell,
                                ' which holds one NoSymbolCode part whose text is the table's
                                ' IdxCont. All three share this paragraph's position and are
                                ' appended in that order.
                                Dim current_lavw_ctrl_tb As New LawTb
                                Dim current_lavw_ctrl_tb_cell As New LawTbCell
                                Dim current_lavw_ctrl_tb_para As New LawPart
                                current_lavw_ctrl_tb.m_pos_list = cpos.list
                                current_lavw_ctrl_tb.m_pos_para = cpos.para
                                current_lavw_ctrl_tb.m_pos_posi = cpos.posi

                                current_lavw_ctrl_tb.m_ctxt_type = LawCommonCd.ContextType.TableCode
                                current_lavw_ctrl_tb.m_is_exist_ori = True

                                ' The table is placed under the nearest earlier index heading or
                                ' addi_type_dunit part; if there is none, it is added with no
                                ' parent.
                                For ilpci = law_index_data_list.Count - 1 To 0 Step -1

                                    ''조,항,호,목 inedex data 일 경우
                                    If law_index_data_list(ilpci).m_ctxt_type = LawCommonCd.ContextType.IndexCode OrElse law_index_data_list(ilpci).m_indx_type = LawEditor.FrameWork.Com.LawPartType.addi_type_dunit Then
                                        current_lavw_ctrl_tb.m_pppp_lawi = law_index_data_list(ilpci)
                                        law_index_data_list(ilpci).appendChild(current_lavw_ctrl_tb)
                                        Exit For
                                    End If
                                Next
                                law_index_data_list.Add(current_lavw_ctrl_tb)


                                current_lavw_ctrl_tb_cell.m_pos_list = cpos.list
                                current_lavw_ctrl_tb_cell.m_pos_para = cpos.para
                                current_lavw_ctrl_tb_cell.m_pos_posi = cpos.posi
                                current_lavw_ctrl_tb_cell.m_ctxt_type = LawCommonCd.ContextType.CellCode
                                current_lavw_ctrl_tb_cell.m_is_exist_ori = True

                                current_lavw_ctrl_tb_cell.m_pppp_lawi = current_lavw_ctrl_tb

                                current_lavw_ctrl_tb.appendChild(current_lavw_ctrl_tb_cell)
                                law_index_data_list.Add(current_lavw_ctrl_tb_cell)

                                current_lavw_ctrl_tb_para.m_pos_list = cpos.list
                                current_lavw_ctrl_tb_para.m_pos_para = cpos.para
                                current_lavw_ctrl_tb_para.m_pos_posi = cpos.posi
                                current_lavw_ctrl_tb_para.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                                current_lavw_ctrl_tb_para.m_is_exist_ori = True
                                current_lavw_ctrl_tb_para.m_pppp_lawi = current_lavw_ctrl_tb_cell
                                current_lavw_ctrl_tb_cell.appendChild(current_lavw_ctrl_tb_para)

                                current_lavw_ctrl_tb_para.m_ctxt_cont = attach_table_mapped.IdxCont
                                law_index_data_list.Add(current_lavw_ctrl_tb_para)


                            Else
                                ' Other views: the table is split into regions, and each
                                ' logical-table part gets an expression tree with its header cells
                                ' analysed before DivideTablePart turns the parts into entries.
                                attach_table_mapped.BorderFillList = detail_attach_table_setter.CreateBorderFillList(xml_cont_file)
                                attach_table_mapped.CharShapeList = detail_attach_table_setter.CreateCharShapeList(xml_cont_file)


                                attach_table_mapped = detail_attach_table_setter.MakeTableRegion(attach_table_mapped)

                                For order_num As Integer = 0 To attach_table_mapped.Items.Count - 1
                                    Dim table_part As AttachDocumentPart = attach_table_mapped.Items(order_num)
                                    ' Each part gets m_tbl_id from inttab_order, and row is set to
                                    ' its index within Items.
                                    table_part.m_tbl_id = CType(inttab_order, String)
                                    table_part.row = order_num
                                    If table_part.ContType = AttachPartType.Complex Then

                                        ' Complex parts are walked by row, cell and paragraph. A
                                        ' table nested as the first text run of a paragraph gets
                                        ' the same tree building with its own column count and
                                        ' style lists.
                                        For Each tbl_row As Object In table_part.Parts
                                            Dim tblrow As RowInfo

                                            tblrow = TryCast(tbl_row, RowInfo)

                                            For Each table_cell As CellInfo In tblrow.Cells

                                                For Each a_para As ParaInfo In table_cell.ParaList.Paras
                                                    If a_para.Texts.Count > 0 AndAlso Not a_para.Texts(0).Table Is Nothing Then
                                                        Dim a_tables As TableInfo = a_para.Texts(0).Table
                                                        For Each a_part As AttachDocumentPart In a_tables.Items
                                                            If a_part.ContType = AttachPartType.LTable Then

                                                                Dim exptr As LogicalTableTree
                                                                exptr = detail_attach_table_setter.MakeExpressionTree(a_part, CInt(a_tables.ColCount), a_tables.BorderFillList, a_tables.CharShapeList)
                                                                exptr.ColCount = CInt(a_tables.ColCount)


                                                                detail_attach_table_setter.AnalsysHeaderCell(exptr)

                                                                a_part.PartsTree = exptr

                                                            End If
                                                        Next

                                                    End If

                                                Next
                                            Next
                                        Next
                                    ElseIf table_part.ContType = AttachPartType.LTable Then
                                        Dim exptr As LogicalTableTree
                                        exptr = detail_attach_table_setter.MakeExpressionTree(table_part, CInt(attach_table_mapped.ColCount), attach_table_mapped.BorderFillList, attach_table_mapped.CharShapeList)

                                        exptr.ColCount = CInt(attach_table_mapped.ColCount)
                                        detail_attach_table_setter.AnalsysHeaderCell(exptr)

                                        table_part.PartsTree = exptr
                                    End If

                                Next order_num

                                Dim tb_start_at As LawPart = New LawPart
                                Dim div_dtl As New AttachedTableDtl
                                ' law_index_data is saved and put back, so parts after the table
                                ' keep attaching to the heading they had before it.
                                tb_start_at = law_index_data
                                detail_attach_table_setter.DivideTablePart(attach_table_mapped.Items _
                                                                                    , para_pro_num, law_index_data, div_dtl, law_index_data_list, up_inds_lp_hash, LawRevPartType.at_klaw_doc, True, True, False)

                                law_index_data = tb_start_at

                                law_index_data_list(inserted_para_point).m_pos_list = cpos.list
                                law_index_data_list(inserted_para_point).m_pos_para = cpos.para
                                law_index_data_list(inserted_para_point).m_pos_posi = cpos.posi
                                law_index_data_list(inserted_para_point).m_ctxt_type = LawCommonCd.ContextType.TableCode
                                law_index_data_list(inserted_para_point).m_is_exist_ori = True
                            End If
                        End If

                        ' Advances for every table paragraph while entries remain, whether or not
                        ' the table was mapped.
                        current_tbl_index += 1

                    End If

                    ' Image positions must be in document order: the loop stops at the first image
                    ' past this paragraph. Each image on this paragraph becomes a part under
                    ' law_index_data with its own number.
                    If opt_newm_doc And LawUtil.HasControl(image_pos_list, cpos.list, cpos.para, embeded_image_count) Then
                        '''이미지 추가

                        For Each image_pos As HwpCtrlPos In image_pos_list
                            If image_pos.Line > cpos.list Or _
                                image_pos.Line = cpos.list And image_pos.Para > cpos.para Then

                                Exit For
                            End If
                            If image_pos.Line = cpos.list And image_pos.Para = cpos.para Then
                                Dim attach_image As LawPart
                                attach_image = Nothing

                                attach_image = New LawPart

                                attach_image.m_pos_list = image_pos.List
                                attach_image.m_pos_para = image_pos.Para
                                attach_image.m_pos_posi = image_pos.Pos

                                attach_image.m_law_util.setPartImg(law_index_data, para_pro_num, _
                                                                   CInt(image_pos.image_size), _
                                                                   image_pos.image_data)
                                law_index_data_list.Add(attach_image)
                                para_pro_num += 1
                                embeded_image_count += 1
                            End If
                        Next

                        ' One more number after the images, so a paragraph with two images uses
                        ' three numbers.
                        para_pro_num += 1

                    End If


                    ' Only the equation at index eqed_cnt is checked, so each pass adds at most
                    ' one FormulaCode part, and eqed_cnt moves through positions and contents
                    ' together. embeded_image_count also counts equations and is the count the
                    ' image HasControl call receives.
                    If opt_newm_doc And LawUtil.HasControl(eqed_pos_list, cpos.list, cpos.para, eqed_cnt) Then
                        Dim eqed_data As LawPart

                        eqed_data = Nothing

                        eqed_data = New LawPart()

                        eqed_data.m_ctxt_type = LawCommonCd.ContextType.FormulaCode

                        eqed_data.m_pos_list = eqed_pos_list(eqed_cnt).List
                        eqed_data.m_pos_para = eqed_pos_list(eqed_cnt).Para
                        eqed_data.m_pos_posi = eqed_pos_list(eqed_cnt).Pos

                        eqed_data.m_is_exist_ori = True
                        eqed_data.m_law_util.setPartEqed(law_index_data, para_pro_num, eqed_content_list(eqed_cnt))

                        law_index_data_list.Add(eqed_data)

                        eqed_cnt += 1
                        para_pro_num += 1
                        embeded_image_count += 1
                    End If


                End If


                Dim ctrl_qp_count As Integer = 0

                ' An open block closes on a paragraph ending in "]" with more "]" than "[".
                ' Example: "내용]" (0 and 1) closes it; "[가]" (1 and 1) does not.
                If open_qdetect And pre_ctxt.Trim.EndsWith("]") Then

                    ''열린 규칙에 대한 수식 괄호 체크
                    ctrl_qp_count = UtilString.containCount(pre_ctxt, "[")
                    ilsdf = UtilString.containCount(pre_ctxt, "]")

                    If ctrl_qp_count < ilsdf Then
                        '''열린 규칙 닫힘 처리
                        open_qdetect = False
                    End If
                End If

                ' Paragraphs with an inline object, other than paragraph 0, are copied as HWP data
                ' rather than retyped; the ElseIf branch below handles text-only paragraphs.
                If hwp_ctrl.UtilHwp.hasObjectInLine(-1) And cpos.para > 0 Then
                    ''첨부문서가 있는 문단의 경우
                    hwp_ctrl.UtilHwp.MoveParaBegin()

                    If hwp_ctrl.UtilHwp.hasTableObjectInLine(cpos.para, -1) Then
                        ''문단내용중 첫번째 객체가 tbl 인 경우

                        While True
                            ' pre_ctxt becomes the first non-blank text reached by moving right
                            ' from the start of the paragraph, and that text decides whether an
                            ' attachment starts here.
                            hwp_ctrl.UtilHwp.MoveRight()
                            If hwp_ctrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                                pre_ctxt = hwp_ctrl.UtilHwp.GetParaText(-1).Trim
                                Exit While
                            End If
                        End While

                        ' An attachment marker after a leading table ends the walk as in the index
                        ' branch: a new page is added, and everything from this paragraph to the
                        ' last is copied unparsed.
                        If opt_newm_doc And (System.Text.RegularExpressions.Regex.IsMatch(pre_ctxt, PatternDefined.DOC_AT_INDEX_SYMBOL_INDOC) OrElse _
                           System.Text.RegularExpressions.Regex.IsMatch(pre_ctxt, PatternDefined.DOC_FM_INDEX_SYMBOL_INDOC) OrElse _
                           pre_ctxt.Trim.Equals("별지 1")) Then
                            m_style_docx.UtilHwp.addNewPage(True)

                            hwp_ctrl.UtilHwp.SelectBlock(cpos.para, hwp_ctrl.UtilHwp.getLastPara)
                            m_style_docx.UtilHwp.appendHwpData(hwp_ctrl.UtilHwp.GetSelectedData, False)
                            Exit While

                        Else
                            hwp_ctrl.UtilHwp.SetPos(cpos.list, cpos.para, cpos.posi)
                        End If

                    End If

                    If opt_newm_doc Then
                        ''미 삽입일 경우

                        hwp_ctrl.UtilHwp.MoveParaBegin()
                        hwp_ctrl.UtilHwp.SelectPara()

                        ' The target gets a fresh paragraph first when its current one has text or
                        ' an object, so the copy does not merge into earlier content. doc_pos
                        ' marks where the copy starts.
                        If m_style_docx.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse m_style_docx.UtilHwp.hasObjectInLine(-1) Then
                            m_style_docx.UtilHwp.MoveParaEnd()
                            m_style_docx.UtilHwp.InsertText(vbCrLf)
                        End If

                        Dim doc_pos As UtilHwpCtrl.ocx_posi_t


                        m_style_docx.UtilHwp.GetPos(doc_pos)


                        m_style_docx.UtilHwp.appendHwpData(hwp_ctrl.UtilHwp.GetSelectedData, False)

                        '''2012.03.07 표에 대한
                        If hwp_ctrl.UtilHwp.GetParaText(-1).Trim.Length > 0 Then
                            Dim last_str As String
                            last_str = ""
                            ' Centring is applied where the append left the caret. The copied
                            ' paragraph is then re-read from doc_pos and styled by the type of
                            ' pre_ctxt, which may by now be the text found after a leading table.
                            m_style_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

                            m_style_docx.UtilHwp.SetPos(doc_pos)
                            last_str = m_style_docx.UtilHwp.GetParaText(-1)

                            If last_str.Trim.Length > 0 Then

                                prev_case_type = IndexParser.ITEM_LIST_TYPE(pre_ctxt)

                                m_style_docx.UtilHwp.SelectPara()
                                m_style_docx.UtilHwp.ApplyIndexStyle(last_str, prev_case_type)

                                m_style_docx.UtilHwp.SelectPara()

                                ' For 조 headings, the paragraph gets the ShinMyungJo font and its
                                ' heading prefix gets HYGODIC. The prefix ends at the first ")"
                                ' within 100 characters, otherwise at "조" or "條" within 10.
                                ' Example: "제3조(목적) ..." has ")" at index 6, so columns 0 to 6 are
                                ' selected.
                                If prev_case_type = LawEditor.FrameWork.Com.LawPartType.JO Then
                                    Dim indx_unt As Integer = -1

                                    m_style_docx.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")

                                    If last_str.IndexOf(")") > 0 And last_str.IndexOf(")") < 100 Then
                                        indx_unt = last_str.IndexOf(")")
                                    ElseIf last_str.IndexOf("조") > 0 And last_str.IndexOf("조") < 10 Then
                                        indx_unt = last_str.IndexOf("조")
                                    ElseIf last_str.IndexOf("條") > 0 And last_str.IndexOf("條") < 10 Then
                                        indx_unt = last_str.IndexOf("條")

                                    End If

                                    If indx_unt >= 0 Then
                                        m_style_docx.UtilHwp.SelectBlock(doc_pos.para, 0, doc_pos.para, indx_unt)

                                        m_style_docx.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                                    End If

                                ElseIf prev_case_type < LawEditor.FrameWork.Com.LawPartType.JO And prev_case_type >= LawEditor.FrameWork.Com.LawPartType.PY Then
                                    ' Types from PY up to, but not including, JO are set entirely
                                    ' in HYGODIC.
                                    m_style_docx.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                                End If

                                '2011.02.21 add 목
                                If prev_case_type >= LawEditor.FrameWork.Com.LawPartType.PY And prev_case_type <= LawEditor.FrameWork.Com.LawPartType.MO Then
                                    Dim indt_txt As String = ""

                                    ' For types PY to MO, leading blanks are removed and the
                                    ' indent text for the type, if there is any, is inserted at
                                    ' the start of the paragraph.
                                    m_style_docx.UtilHwp.removePreBlank()
                                    indt_txt = IndexParser.ITEM_TYPE_INDT_TEXT(prev_case_type, 0)


                                    If indt_txt.Length > 0 Then
                                        m_style_docx.UtilHwp.MoveParaBegin()
                                        m_style_docx.UtilHwp.InsertText(indt_txt)

                                    End If
                                End If
                            End If
                        ElseIf hwp_ctrl.UtilHwp.hasObjectInLine(-1) Then

                            ' A paragraph holding only an object is justified instead.
                            m_style_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")


                        End If
                    End If

                    ' hasObject is set walking the list backward from the last part. The walk
                    ' stops at, and includes, the first part with no parent or of
                    ' type JO. It follows list order, not parent links.
                    If Not law_index_data_list Is Nothing Then

                        For index_upper As Integer = law_index_data_list.Count - 1 To 0 Step -1
                            Dim upper_lp As LawPart = Nothing
                            upper_lp = law_index_data_list(index_upper)
                            upper_lp.hasObject = True

                            If upper_lp.m_pppp_lawi Is Nothing OrElse upper_lp.m_indx_type = LawEditor.FrameWork.Com.LawPartType.JO Then
                                Exit For
                            End If
                        Next
                    End If

                ElseIf pre_ctxt.Trim.Length > 0 Then
                    ''다음 내용이 조문 내용일 경우

                    If effective_cont_as Then

                        ' After a "[시행일" line, the following paragraphs are content until one of a
                        ' PY to JO kind (편 to 조) clears the flag.
                        If prev_case_type <= LawEditor.FrameWork.Com.LawPartType.JO And prev_case_type >= LawEditor.FrameWork.Com.LawPartType.PY Then

                            effective_cont_as = False

                        Else
                            sid_content_src = ContextStyleType.CONTENTS
                        End If
                    End If

                    ' The flag is raised only after a heading exists; the "[시행일" line itself is
                    ' written as CONTENTS.
                    If item_stc_as And prev_case_type = 0 And pre_ctxt.Trim.StartsWith("[시행일") Then
                        sid_content_src = ContextStyleType.CONTENTS
                        effective_cont_as = True
                    End If

                    inext_item_change = False

                    Dim sid_su_part_type As LawEditor.FrameWork.Com.LawPartType = 0

                    If Not law_index_data Is Nothing Then
                        sid_su_part_type = law_index_data.m_indx_type
                    End If

                    If effective_cont_as = False Then

                        ' Searches backward for the latest part whose type matches this
                        ' paragraph's type, including type 0. When that part is not the last
                        ' entry, updateParentChildrenMap is called with its index.
                        For ilpci = law_index_data_list.Count - 1 To 0 Step -1

                            If law_index_data_list(ilpci).m_indx_type = prev_case_type Then
                                '''update
                                If law_index_data_list.Count - ilpci > 1 Then
                                    updateParentChildrenMap(law_index_data_list, ilpci)
                                End If
                                If defInitParams And opt_newm_doc And Not (prev_case_type = 0) And prev_case_type > LawEditor.FrameWork.Com.LawPartType.JO Then


                                    If prev_case_type = LawEditor.FrameWork.Com.LawPartType.HA AndAlso law_index_data_list(ilpci).m_item_mno = 1 AndAlso _
                                        ilpci < law_index_data_list.Count - 1 AndAlso Not law_index_data_list(ilpci).m_ctxt_cont.Trim.StartsWith("①") Then

                                        For inext_item_add As Integer = ilpci + 1 To law_index_data_list.Count - 1
                                            updateHwpData(law_index_data_list(inext_item_add), ContextStyleType.ANY)

                                        Next
                                    Else

                                        updateHwpData(law_index_data_list(ilpci), ContextStyleType.ANY)
                                    End If

                                    inext_item_change = True

                                End If
                                Exit For
                            End If
                            sid_su_part_type = law_index_data_list(ilpci).m_indx_type
                        Next
                    End If

                    Dim curr_case_type As LawEditor.FrameWork.Com.LawPartType

                    curr_case_type = IndexParser.ITEM_LIST_TYPE(pre_ctxt) ''현재 인식된 case_type

                    ' Inside an open bracket block, the paragraph is written with ANY, whatever
                    ' style was chosen above.
                    If open_qdetect Then sid_content_src = ContextStyleType.ANY


                    If opt_newm_doc And inext_item_change = False Then

                        ' Text paragraphs reach the output through addContents with the chosen
                        ' style and the current parent.
                        addContents(pre_ctxt, sid_content_src, law_index_data)

                    End If

                End If
                ' Normal passes move on one paragraph and count it for the end test.
                hwp_ctrl.UtilHwp.MoveNextPara()

                hwbd_pra_count += 1

                Continue While

            End While

            ' When no paragraph became the body title, the document name is added as one: to
            ' m_style_back_docx if it already holds text, otherwise to m_style_docx.
            If opt_newm_doc And cur_Title_as = False AndAlso Not m_rev_core_data Is Nothing AndAlso Not m_rev_core_data.m_doc_name Is Nothing AndAlso m_rev_core_data.m_doc_name.Trim.Length > 0 Then

                If m_style_back_docx.UtilHwp.GetText(False).Length > 0 Then
                    u_styler.addContents(m_style_back_docx, m_rev_core_data.m_doc_name, ContextStyleType.BODY_TITLE)
                Else
                    u_styler.addContents(m_style_docx, m_rev_core_data.m_doc_name, ContextStyleType.BODY_TITLE)
                End If
            End If

            ' Child lists are built after the walk, once every part and its parent link exist.
            setChildNode(law_index_data_list)


        Catch tna_ex As ThreadAbortException
        Catch tni_ex As ThreadInterruptedException
            '차후 중지시 처리 

        Catch ex As Exception
            Throw ex

        Finally
            ' Runs on every exit path, before the two local controls are disposed.
            disposeHwpCtrl()
            If Not hwp_ctrl Is Nothing Then
                hwp_ctrl.Dispose()
            End If

            If Not subr_hwp_ctrl Is Nothing Then
                subr_hwp_ctrl.Dispose()
            End If
        End Try

        ' Reached after a normal walk or a swallowed ThreadInterruptedException. A
        ' ThreadAbortException is raised again by the runtime at the end of its Catch, so it never
        ' gets here.
        Return rtn_align_data
    End Function

    ''' <summary>
    ''' Works through the list in order. For each part, it finds the counterpart given by its last
    ''' c_doc or at_klaw_doc intent (a new LawPart if there is none) and collects its children.
    ''' Children with no intents get an at_klaw_doc intent that their own turn reads and then
    ''' removes; this hand-down works when a parent comes before its children in the list.
    ''' </summary>
    Public Sub setChildNode(ByRef innn_law_list As List(Of LawPart))

        Dim sid_current_doc_as_put As LawPart
        Dim sid_law_find_ul As LawFindUtil = Nothing
        sid_law_find_ul = New LawFindUtil()

        For ini = 0 To innn_law_list.Count - 1
            Dim upper_law_part As LawPart = Nothing
            sid_current_doc_as_put = Nothing

            upper_law_part = innn_law_list(ini)

            sid_law_find_ul.LawPart = upper_law_part
            sid_current_doc_as_put = New LawPart

            ' The loop does not stop at a match, so the last qualifying intent wins.
            For Each i In upper_law_part.m_user_indt_list

                If i.LawIntentRevPartType = LawRevPartType.c_doc Or _
                    i.LawIntentRevPartType = LawRevPartType.at_klaw_doc Then

                    sid_current_doc_as_put = i.nowLawPart
                End If
            Next

            Dim law_part_list = New List(Of LawPart)
            ' Only parts of type JO or a later member (조 and below) collect children. Lower types get an
            ' empty list.
            If upper_law_part.m_indx_type >= LawEditor.FrameWork.Com.LawPartType.JO Then

                ' Children are the entries whose parent field equals this part; FindAll keeps them
                ' in list order.
                law_part_list = innn_law_list.FindAll(Function(child_lp As LawPart) Not child_lp.m_pppp_lawi Is Nothing AndAlso child_lp.m_pppp_lawi.Equals(sid_law_find_ul.LawPart))
                ''문단 단위일 경우
            End If
            Dim current_law_part As LawPart

            For Each nxt_lp In law_part_list

                current_law_part = Nothing

                If nxt_lp.m_user_indt_list.Count = 0 Then
                    Dim sid_indt_intend_info As UserIntent = Nothing
                    sid_indt_intend_info = New UserIntent()
                    sid_indt_intend_info.LawIntentRevPartType = LawRevPartType.at_klaw_doc

                    current_law_part = LawUtil.FindCurLawPart(sid_current_doc_as_put, nxt_lp)
                    sid_indt_intend_info.nowLawPart = current_law_part
                    nxt_lp.m_user_indt_list.Add(sid_indt_intend_info)



                Else
                    ' Intents with no nowLawPart are left unchanged; every other intent is pointed
                    ' at the part FindCurLawPart finds under the parent's counterpart.
                    For Each j In nxt_lp.m_user_indt_list
                        If j.nowLawPart Is Nothing Then

                        Else
                            current_law_part = LawUtil.FindCurLawPart(sid_current_doc_as_put, nxt_lp)
                            j.nowLawPart = current_law_part
                        End If
                    Next
                End If
            Next

            ''2012.04.19 표는 제거
            If upper_law_part.m_ctxt_type <> LawCommonCd.ContextType.TableCode Then
                ' Table parts keep their existing m_child_list. All others get the new list, which
                ' is empty for types below JO.
                upper_law_part.m_child_list = law_part_list
            End If

            ' Exit For right after Remove is needed because changing a List while For Each walks
            ' it throws on the next step. Only the first at_klaw_doc intent is removed.
            For Each intent As UserIntent In upper_law_part.m_user_indt_list
                If intent.LawIntentRevPartType = LawRevPartType.at_klaw_doc Then
                    upper_law_part.m_user_indt_list.Remove(intent)
                    Exit For
                End If
            Next intent

        Next

    End Sub


End Class
