' Builds revision command documents by copying law parts (plain paragraphs, images, tables and
' formulas) from a source HWP editor into a target editor, either through the clipboard or as
' coloured text. getRevContHwp and getNewRevContHwp open a template in a temporary LEHwpEdit, fill
' it, strip the revision mark tags and return the document data. WriteRevIdxCont walks a part tree
' and picks a copy method for each part by its content type; in AT/FM views it hands paragraphs to
' ATFMContextInsert. ATFMContextInsert and setChildHwpContentsToCommand call each other to write
' child parts. All of them share the caret position of both editors and the global clipboard, so
' each step assumes the caret the previous step left behind.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Partial Public Class HwpRevisedCommand

    ''' <summary>
    ''' Content에 Image 가 포함되어 있을 경우 HwpRevisedCommand에 Image Copy후 Paste 한다.
    ''' </summary>
    Public Function setImageContentsToCommand(ByVal revHwpCtrl As LEHwpEdit, _
                                              ByVal cmdHwpCtrl As LEHwpEdit, _
                                              ByVal revPart As LawPart, ByVal revArea As LawRevPartArea) As Boolean

        ' Only parts whose context text contains an "<img" marker are handled; any other part
        ' returns False and neither editor is touched.
        If Not (revPart.m_ctxt_cont IsNot Nothing AndAlso revPart.m_ctxt_cont.IndexOf("<img") >= 0) Then
            Return False
        End If
        ' The block selection below passes only paragraph numbers, so it relies on the list being
        ' set by this move.
        revHwpCtrl.UtilHwp.MovePos(revPart.m_pos_list, revPart.m_pos_para, revPart.m_pos_posi)
        '1.전문 내용에서 항번호 이후만 삭제 되어 있는 경우 로직 추가
        Dim nPosIndxContsText As Integer = 0
        ' For the first item (m_item_mno = 1) of an after_item part, the copy starts after the
        ' part's leading index text, so only the content behind it is copied; every other part is
        ' copied from column 0.
        If revPart.m_indx_type = LawPartType.after_item AndAlso
            revPart.m_item_mno = 1 Then
            ' First case: the text holds the first paragraph symbol of INDEX_GIHO_LIST_HANG, and
            ' the copy starts at that symbol.
            If revPart.m_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0)) >= 0 Then
                '행의 시작기호 index위치를 체크
                nPosIndxContsText = revPart.m_ctxt_cont.IndexOf(PatternDefined.INDEX_GIHO_LIST_HANG(0))
                '부칙내용일 경우 밑줄 작업을 위해서는 +1을 해준다.
                If revArea = LawRevPartArea.AREA_ADSP Then nPosIndxContsText += 1
            ElseIf revPart.m_ctxt_cont.IndexOf("(") > 0 And revPart.m_ctxt_cont.IndexOf("(") <= 10 And
                   revPart.m_ctxt_cont.IndexOf(")") > 0 Then
                nPosIndxContsText = revPart.m_ctxt_cont.IndexOf(")") + 1
            Else
                ' Third case: the copy starts one past the first space of the trimmed text,
                ' shifted by the length UtilString.getBlank returns for the raw text; with no
                ' inner space the start stays 0.
                If revPart.m_ctxt_cont.Trim.IndexOf(" ") > 0 Then
                    nPosIndxContsText = UtilString.getBlank(revPart.m_ctxt_cont, True).Length + revPart.m_ctxt_cont.Trim.IndexOf(" ") + 1
                End If
            End If
        End If
        ' The -1 end position selects to the end of the paragraph, so the whole tail from the
        ' computed column goes to the clipboard.
        revHwpCtrl.UtilHwp.SelectBlock(revPart.m_pos_para, nPosIndxContsText, revPart.m_pos_para, -1)
        revHwpCtrl.UtilHwp.Copy()
        'm_pos_para 문단에
        cmdHwpCtrl.UtilHwp.MoveParaBegin()
        ' If the command paragraph already holds text or an inline object, a new paragraph is
        ' opened first so the paste does not merge into it.
        If (cmdHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0) OrElse cmdHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
            cmdHwpCtrl.UtilHwp.MoveParaEnd()
            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
        End If

        cmdHwpCtrl.UtilHwp.MoveParaEnd()
        cmdHwpCtrl.UtilHwp.Paste()

        ' The whole pasted paragraph is coloured blue (RGB 0,0,255), matching the InsertColorText
        ' calls used for other revised text.
        cmdHwpCtrl.UtilHwp.SelectPara()
        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255))
        cmdHwpCtrl.UtilHwp.MoveParaBegin()
        '삭제되는 내용 처리.
        Dim revpara As String = cmdHwpCtrl.UtilHwp.GetParaText(-1)
        '수정(개정)이력에서 삭제 및 삽입되는 내용 추출.
        Dim revisionhistory As List(Of String) = IndexStyleUtil.getRevisionHistory(revpara)
        '삭제 이력이 존재하면 삭제 처리. 
        If (revisionhistory IsNot Nothing) AndAlso (revisionhistory.Count > 0) Then
            ' Each history string is searched for from the paragraph start. It is deleted only
            ' when the match lies in the command paragraph whose number equals the source part's
            ' m_pos_para.
            For Each DeletedHistory As String In revisionhistory
                cmdHwpCtrl.UtilHwp.MoveParaBegin()
                If cmdHwpCtrl.UtilHwp.findText(DeletedHistory) AndAlso
                    revPart.m_pos_para = cmdHwpCtrl.UtilHwp.GetPara() Then
                    cmdHwpCtrl.UtilHwp.Delete()
                End If
            Next
        End If
        ' The caret is left at the paragraph end so the caller's next insertion follows the pasted
        ' content.
        cmdHwpCtrl.UtilHwp.MoveParaEnd()
        Return True
    End Function

    ''' <summary>
    ''' 문맥파일에서 요소를 찾아서 hwp에 insert
    ''' </summary>
    ''' <param name="partItem">문맥파일에서 담는 아이템</param>
    ''' <param name="revHwpCtrl">수정조문 핵심내용 작성</param>
    Public Sub ATFMContextInsert(ByVal partItem As LawPart, _
                                 ByVal cmdHwpCtrl As LEHwpEdit, _
                                ByVal revHwpCtrl As LEHwpEdit)

        Dim slist As Integer = 0
        Dim spara As Integer = 0
        Dim sposi As Integer = 0
        Dim tmppara As String = ""
        Try
            ' The command caret is saved and checked. If its paragraph has text, a line break is
            ' inserted at column 0, which pushes that text down. If the caret's paragraph still
            ' has text, it steps back into the new empty paragraph above.
            cmdHwpCtrl.UtilHwp.GetPos(slist, spara, sposi)
            cmdHwpCtrl.UtilHwp.MoveParaBegin()
            cmdHwpCtrl.UtilHwp.GetTextPara(tmppara)
            If tmppara.Trim.Length > 0 Then
                cmdHwpCtrl.UtilHwp.SetPos(slist, spara, 0)
                cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                cmdHwpCtrl.UtilHwp.GetTextPara(tmppara)
                If tmppara.Trim.Length > 0 Then
                    cmdHwpCtrl.UtilHwp.MovePrevPara()
                End If
            End If

            ' A part located at list 0, paragraph 0 that has non-blank text is written as plain
            ' text and is not copied from the source editor.
            If partItem.m_pos_list = 0 AndAlso partItem.m_pos_para = 0 AndAlso partItem.m_ctxt_cont IsNot Nothing AndAlso partItem.m_ctxt_cont.Trim.Length > 0 Then
                cmdHwpCtrl.UtilHwp.InsertText(partItem.m_ctxt_cont)

            Else
                ' If SetPos did not land on the part's list and paragraph, the move is retried
                ' from the top of the file.
                revHwpCtrl.UtilHwp.SetPos(partItem.m_pos_list, partItem.m_pos_para, 0)

                If Not (revHwpCtrl.UtilHwp.GetList() = partItem.m_pos_list) Or Not (revHwpCtrl.UtilHwp.GetPara() = partItem.m_pos_para) Then
                    revHwpCtrl.UtilHwp.MoveFileTop()
                    revHwpCtrl.UtilHwp.SetPos(partItem.m_pos_list, partItem.m_pos_para, 0)
                End If
                ' The block of the part copied before (its Select mode stays on after the copy) ends here, so
                ' that this part's block starts at its own paragraph, not at the earlier part's.
                revHwpCtrl.UtilHwp.Cancel()
                revHwpCtrl.UtilHwp.MoveParaBegin()
                revHwpCtrl.UtilHwp.HwpRun("Select")
                revHwpCtrl.UtilHwp.MoveParaEnd()
                revHwpCtrl.UtilHwp.Copy()

                ' If even the retry failed to reach the part's paragraph and the part has text,
                ' its trimmed text is inserted instead of the copied block.
                If (Not (revHwpCtrl.UtilHwp.GetList() = partItem.m_pos_list) Or Not (revHwpCtrl.UtilHwp.GetPara() = partItem.m_pos_para)) AndAlso
                    partItem.m_ctxt_cont IsNot Nothing AndAlso partItem.m_ctxt_cont.Trim.Length > 0 Then
                    cmdHwpCtrl.UtilHwp.InsertText(partItem.m_ctxt_cont.Trim)
                Else
                    ' The clipboard content is pasted into a throwaway editor to inspect it. If it
                    ' holds an inline object, the formatted clip is pasted into the command
                    ' editor; otherwise only its plain text (GetText(False)) is inserted, dropping
                    ' source formatting.
                    If LEHwpEditGlobal.ClipboardHwpData IsNot Nothing Then
                        Dim hwpDataContainer As New LEHwpEdit
                        Try
                            hwpDataContainer.UtilHwp.Paste()
                            If hwpDataContainer.UtilHwp.hasObjectInLine(-1) Then
                                cmdHwpCtrl.UtilHwp.Paste()
                            Else
                                cmdHwpCtrl.UtilHwp.InsertText(hwpDataContainer.UtilHwp.GetText(False))
                            End If
                        Catch ex As Exception
                            ' Paste errors are logged and swallowed; the temporary editor is
                            ' always disposed in Finally.
                            UtilLog.DateLog(ex)
                        Finally
                            hwpDataContainer.Dispose()
                        End Try
                    Else
                        '전문파일에서 핵심내용 도출.
                        revHwpCtrl.UtilHwp.SetPos(partItem.m_pos_list, partItem.m_pos_para, 0)
                        revHwpCtrl.UtilHwp.MoveParaBegin()
                        revHwpCtrl.UtilHwp.SelectPara()
                        revHwpCtrl.UtilHwp.Copy()

                        If LEHwpEditGlobal.ClipboardHwpData IsNot Nothing Then
                            Dim hwpDataContainer As New LEHwpEdit
                            Try
                                hwpDataContainer.UtilHwp.Paste()
                                If hwpDataContainer.UtilHwp.hasObjectInLine(-1) Then
                                    cmdHwpCtrl.UtilHwp.Paste()
                                Else
                                    cmdHwpCtrl.UtilHwp.InsertText(hwpDataContainer.UtilHwp.GetText(False))
                                End If

                            Catch ex As Exception
                                UtilLog.DateLog(ex)
                            Finally
                                hwpDataContainer.Dispose()
                            End Try
                        End If
                    End If
                End If


            End If

            ' Children are written here only when DiffUtils reports a PART_MAIN difference;
            ' setChildHwpContentsToCommand reads the same test so it does not write them a second
            ' time.
            If DiffUtils.hasDiffArea(partItem, LawRevPartArea.PART_MAIN) Then
                If Not (partItem.m_child_list Is Nothing) AndAlso (partItem.m_child_list.Count > 0) Then
                    setChildHwpContentsToCommand(cmdHwpCtrl, revHwpCtrl, partItem.m_child_list)
                End If
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex3 As Exception
            UtilLog.DateLog(ex3)
            Throw ex3
        End Try
    End Sub

    ''' <summary>
    ''' 문맥파일에서 자회,자목,세목 insert
    ''' </summary>
    ''' <param name="cmdHwpCtrl">수정조문 삽입 hwp</param>
    ''' <param name="revHwpCtrl">수정조문 핵심내용 작성</param>
    ''' <param name="childPartList">문맥파일에서 담는 아이템</param>
    Public Sub setChildHwpContentsToCommand(ByVal cmdHwpCtrl As LEHwpEdit, _
                                             ByVal revHwpCtrl As LEHwpEdit, _
                                             ByVal childPartList As List(Of LawPart))

        ' Each child is written in list order, and its own children recursively after it.
        For Each partItem In childPartList
            ' Set when ATFMContextInsert has already recursed into this part's children, so the
            ' recursion at the end of the loop is skipped.
            Dim childrenWritten As Boolean = False
            Try
                ' Only parts that exist in the original or are not current are written; the
                ' children of skipped parts are still visited below.
                If partItem.m_is_exist_ori = True Or partItem.m_is_curr = False Then

                    'hwp 커맨드 문단 추가
                    cmdHwpCtrl.UtilHwp.MoveParaEnd()
                    cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)

                    '인용문은 문맥파일기준으로 클립보드에서 가져오므로
                    Select Case partItem.m_ctxt_type
                        Case = LawCommonCd.ContextType.TableCode
                            ' Table parts copy from the first child content part; when there is
                            ' none, nothing is pasted but the children are still visited.
                            Dim pasteLawPart = TableCellUtils.firstChildContentsLaw(partItem, True)
                            If pasteLawPart Is Nothing Then Exit Select
                            'pasteLawPart의 위치에서 partItem의 열갯수만큼 복사후 Paste
                            TableCellUtils.GetMultiRowData(revHwpCtrl, _
                                                           pasteLawPart.m_pos_list, _
                                                           pasteLawPart.m_pos_para, _
                                                           pasteLawPart.m_pos_posi, _
                                                           partItem)
                            ' The prepared clip is pasted first; if PasteClip reports failure, the
                            ' current source selection is copied and pasted instead.
                            If Not cmdHwpCtrl.UtilHwp.PasteClip() Then
                                revHwpCtrl.UtilHwp.Copy()
                                cmdHwpCtrl.UtilHwp.Paste()
                            End If
                        Case = LawCommonCd.ContextType.ImageCode
                            ' 부분개정에서 이미지나 OLE개체 복사후 붙여넣기
                            revHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
                            revHwpCtrl.UtilHwp.SelectBlock(partItem.m_pos_para, 0, partItem.m_pos_para + 1, 0)
                            cmdHwpCtrl.UtilHwp.InsertData(revHwpCtrl.UtilHwp.GetData(True))

                        Case Else
                            ' Other parts go through ATFMContextInsert, which already writes the
                            ' children when there is a PART_MAIN difference.
                            ATFMContextInsert(partItem, cmdHwpCtrl, revHwpCtrl)
                            childrenWritten = DiffUtils.hasDiffArea(partItem, LawRevPartArea.PART_MAIN)

                    End Select

                End If
            Catch ex As Exception
                ' A failure on one child is logged, and the loop goes on with that child's
                ' children and the next sibling.
                UtilLog.DateLog(ex)
            End Try

            If Not childrenWritten AndAlso Not partItem.m_child_list Is Nothing Then
                If partItem.m_child_list.Count > 0 Then
                    setChildHwpContentsToCommand(cmdHwpCtrl, revHwpCtrl, partItem.m_child_list)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Writes one part and, in the text branch, its descendants into revl_docx. revv_docx is the
    ''' source and is used in the image, table, formula, "&lt;img" and AT/FM branches, so it must be
    ''' supplied for those parts.
    ''' </summary>
    Public Sub WriteRevIdxCont(ByVal revPart As LawPart, ByVal LawType As LawMainDataWorkType, _
                                ByVal LawViewType As LawViewType, _
                                ByRef revl_docx As LEHwpEdit, _
                                Optional ByVal revv_docx As LEHwpEdit = Nothing)

        ' Image parts: the control just before the caret at the paragraph start is selected,
        ' copied and pasted on a new line. Children of image, table and formula parts are not
        ' recursed.
        If revPart.m_ctxt_type = LawCommonCd.ContextType.ImageCode Then
            revv_docx.UtilHwp.MovePos(revPart.m_pos_list, revPart.m_pos_para, 0)
            revv_docx.UtilHwp.SelectCtrlReverse()
            revv_docx.UtilHwp.Copy()
            revl_docx.UtilHwp.InsertText(vbCrLf)
            revl_docx.UtilHwp.Paste()
            '인용문일경우
        ElseIf revPart.m_ctxt_type = LawCommonCd.ContextType.TableCode Then
            revv_docx.UtilHwp.MovePos(revPart.m_pos_list, revPart.m_pos_para, 0)
            revv_docx.UtilHwp.SelectCtrlReverse()

            ' If the selected table control yields empty text, the whole paragraph is selected
            ' instead.
            If revv_docx.UtilHwp.GetText(True) = "" Then
                revv_docx.UtilHwp.SelectPara()
            End If
            revv_docx.UtilHwp.Copy()
            revl_docx.UtilHwp.InsertText(vbCrLf)
            revl_docx.UtilHwp.Paste()
        ElseIf revPart.m_ctxt_type = LawCommonCd.ContextType.FormulaCode Then
            revv_docx.UtilHwp.MovePos(revPart.m_pos_list, revPart.m_pos_para, 0)
            revv_docx.UtilHwp.SelectPara()
            revv_docx.UtilHwp.Copy()
            revl_docx.UtilHwp.InsertText(vbCrLf)
            revl_docx.UtilHwp.Paste()
        ElseIf revPart.m_ctxt_cont IsNot Nothing AndAlso revPart.m_ctxt_cont.IndexOf("<img") >= 0 Then
            'LEHwpEdit에서 이미지를 복사한다.
            setImageContentsToCommand(revv_docx, revl_docx, revPart, LawRevPartArea.PART_MAIN)
        Else
            'Pass 조건
            'origin 문서에서 내용이 삭제된 경우 Pass
            'origin 문서에서 내용이 존재하지 않은 경우 Pass
            If LawViewType = LawViewType.RevCompare AndAlso _
                ((revPart.m_ctxt_cont IsNot Nothing AndAlso revPart.m_ctxt_cont.Trim.Equals("삭제")) Or revPart.m_is_exist_ori = False) Then
                ' In RevCompare view, a part whose trimmed text equals "삭제" or that is absent from
                ' the original is skipped together with its children.
                Exit Sub
            End If

            Dim tmppara As String
            ' AT/FM views: an empty paragraph is opened above when the current one has an object
            ' or text. ATFMContextInsert fills it, then the caret moves past it.
            If LawViewType = LawViewType.AT Or LawViewType = LawViewType.FM Then
                Dim slist As Integer = 0
                Dim spara As Integer = 0
                Dim sposi As Integer = 0
                tmppara = ""

                revl_docx.UtilHwp.GetPos(slist, spara, sposi)
                revl_docx.UtilHwp.MoveParaBegin()
                revl_docx.UtilHwp.GetTextPara(tmppara)
                If revl_docx.UtilHwp.hasObjectInLine(spara) Or tmppara.Trim.Length > 0 Then
                    revl_docx.UtilHwp.InsertText(vbCrLf)
                    revl_docx.UtilHwp.MovePrevPara()
                End If
                ATFMContextInsert(revPart, revl_docx, revv_docx)
                revl_docx.UtilHwp.MoveNextPara()
            Else
                Dim tmpStr As String
                Dim tmptype As LawPartType
                ' The current command paragraph is classified with ITEM_LIST_TYPE. The part's
                ' index and content text are rewritten in place with updateSpecChars, which
                ' mutates the LawPart.
                tmpStr = revl_docx.UtilHwp.GetParaText()
                tmptype = IndexParser.ITEM_LIST_TYPE(tmpStr)
                If Not (revPart.m_indx_else Is Nothing) Then revPart.m_indx_else = TextCorrectUtil.updateSpecChars(revPart.m_indx_else)

                If Not (revPart.m_ctxt_cont Is Nothing) Then revPart.m_ctxt_cont = TextCorrectUtil.updateSpecChars(revPart.m_ctxt_cont)

                ' Option is 1 only when the current paragraph is an after_module and the part is
                ' an after_item. Integer And Boolean is bitwise, e.g. 1 And True(-1) = 1, so item
                ' 1 continues the same line after a space.
                Dim revModifyContentOption As Integer = If(tmptype = LawPartType.after_module AndAlso revPart.m_indx_type = LawPartType.after_item, 1, 0)
                If revModifyContentOption And (revPart.m_item_mno = 1) Then
                    revl_docx.UtilHwp.InsertColorText(" " & IndexStyleUtil.RemoveRevisionHistory(If(revPart.m_ctxt_cont, "").Trim, LawType, False), RGB(0, 0, 255))
                Else
                    ' Any other case starts a new paragraph styled for the part's index type as a
                    ' modified article.
                    revl_docx.UtilHwp.InsertText(vbCrLf)
                    ' Parts with no symbol take their parent's (m_pppp_lawi) index type, which
                    ' overwrites the part's own m_indx_type.
                    If revPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode Then
                        revPart.m_indx_type = revPart.m_pppp_lawi.m_indx_type
                        revl_docx.UtilHwp.setHwpStyle(revPart.m_indx_type, LawWorkDetType.ModifiedJoMun, LawViewType.RevCompare)
                        ' With a NULL index type the text is left aligned behind three spaces;
                        ' otherwise the type's indent text comes before those three spaces.
                        If revPart.m_indx_type = LawPartType.NULL Then
                            revl_docx.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left)
                            revl_docx.UtilHwp.InsertColorText("   " & IndexStyleUtil.RemoveRevisionHistory(If(revPart.m_ctxt_cont, "").Trim, LawType, False), RGB(0, 0, 255))
                        Else
                            revl_docx.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revPart.m_indx_type) + "   " & IndexStyleUtil.RemoveRevisionHistory(If(revPart.m_ctxt_cont, "").Trim, LawType, False), RGB(0, 0, 255))
                        End If
                    Else
                        revl_docx.UtilHwp.setHwpStyle(revPart.m_indx_type, LawWorkDetType.ModifiedJoMun, LawViewType.RevCompare)
                        ' The indent text for the index type is followed by the content with its
                        ' revision history removed, coloured blue.
                        revl_docx.UtilHwp.InsertColorText(IndexParser.ITEM_TYPE_INDT_TEXT(revPart.m_indx_type) & IndexStyleUtil.RemoveRevisionHistory(If(revPart.m_ctxt_cont, "").Trim, LawType, False), RGB(0, 0, 255))
                    End If
                End If

            End If

            ' Children are written recursively with the same view and editors, so they follow the
            ' parent in document order.
            If revPart.m_child_list IsNot Nothing Then
                For Each revCPart As LawPart In revPart.m_child_list
                    WriteRevIdxCont(revCPart, LawType, LawViewType, revl_docx, revv_docx)
                Next

            End If

        End If

    End Sub
    ''' <summary>
    ''' revision 내용 생성
    ''' </summary>
    ''' <param name="revCoreData">핵심내용</param>
    ''' <param name="lawViewType">뷰의종류</param>
    Public Function getRevContHwp(ByVal revCoreData As RevCoreData, _
                                  Optional ByVal lawViewType As LawViewType = LawViewType.RevCompare)

        ' The temporary editor is disposed in Finally after its data has been taken for the return
        ' value.
        Dim viewHwp As New LEHwpEdit
        Try

            Dim tmpGijoEtcn As String
            Dim tmpDocName As String
            Dim revContA As String


            viewHwp.UtilHwp.Clear()
            ' The COM_TMPT_01 template is opened from the document folder, then style 9 and the 14
            ' pt body font are applied.
            viewHwp.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)
            viewHwp.UtilHwp.ApplyStyle(9, False)
            viewHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")

            ' With no revision groups, a title is built from the trimmed document name, the
            ' revision type description, the extra text for the law type, and "안".
            If revCoreData.m_body_ctxt_data.m_rev_grp_list Is Nothing Then
                '개정문 내용의 법령 종류 및 제정/전부개정여부 얻기
                tmpGijoEtcn = UtilContents.getLawTypeAdditionalDesc(revCoreData.m_docm_grp, _
                                                                    revCoreData.m_docm_type, _
                                                                    revCoreData.m_docm_etcn)
                '개정문 명칭 조합
                tmpDocName = revCoreData.m_doc_name.TrimEnd + " " + UtilLawTypeNameCode.GetLawTypeData(revCoreData.m_rev_type, LawTypeDataUtil.TypeStringType.Desc, True) + tmpGijoEtcn + "안"
                '개정내용A
                revContA = ""

                ' Only partial, full and repeal revisions produce a tail statement; for any other
                ' type revContA stays empty.
                If revCoreData.m_rev_type = LawRevType.PARTREVISION Then
                    revContA = "" + revCoreData.m_doc_name.TrimEnd + " " + RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev
                ElseIf revCoreData.m_rev_type = LawRevType.ALLREVISION Then
                    revContA = "" + revCoreData.m_doc_name.TrimEnd + " " + RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.AllRev
                ElseIf revCoreData.m_rev_type = LawRevType.AllAdd Then
                    '폐지개정
                    revContA = "" + revCoreData.m_doc_name.TrimEnd + "" + UtilString.getPostPosition(revCoreData.m_doc_name.TrimEnd, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR) + " " + RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.Repealed
                End If

                ' Only the RevCompare view writes anything in this branch; other views return the
                ' bare template.
                If lawViewType = LawViewType.RevCompare Then
                    ' Two empty paragraphs (right, then left aligned) are made first. The caret
                    ' returns to the top for the 16 pt bold title, then the next paragraph gets a
                    ' blank line and the statement in body font.
                    viewHwp.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Right)
                    viewHwp.UtilHwp.InsertText(vbCrLf)
                    viewHwp.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left)
                    viewHwp.UtilHwp.InsertText(vbCrLf)
                    viewHwp.UtilHwp.MoveToBegin()
                    viewHwp.UtilHwp.MoveParaBegin()
                    viewHwp.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                    viewHwp.UtilHwp.InsertText(tmpDocName.TrimEnd)
                    viewHwp.UtilHwp.MoveNextPara()
                    viewHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                    viewHwp.UtilHwp.setFontSize(14)
                    viewHwp.UtilHwp.setFontBold(False)

                    viewHwp.UtilHwp.InsertText(vbCrLf)
                    viewHwp.UtilHwp.InsertText(revContA)
                End If

            Else
                ' When groups exist, the overload of getRevContHwp taking the view type, group
                ' list and main data type writes them into viewHwp.
                getRevContHwp(revCoreData.m_view_type, revCoreData.m_body_ctxt_data.m_rev_grp_list, revCoreData.workspaceDataList.LawMainDataType, viewHwp, Nothing)

            End If

            ' REV_MARKTAG_PAIR is read as rows of opening and closing tags, so Length / 2 counts
            ' the rows; e.g. 3 pairs give Length 6 and i runs 0 to 2. Both tags of each row are
            ' removed throughout the document.
            For i As Integer = 0 To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1
                viewHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 0), "", True)
                viewHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 1), "", True)
            Next

            Return viewHwp.UtilHwp.GetData(False)
        Catch ex As Exception
            Throw ex
        Finally
            viewHwp.Dispose()
        End Try
    End Function

    Public Function getNewRevContHwp(ByVal revCoreData As RevCoreData, ByVal sAdData As String, _
                                  Optional ByVal lawViewType As LawViewType = LawViewType.RevCompare)

        Dim viewHwp As New LEHwpEdit
        Try
            Dim sTmpltPath As String = ""

            viewHwp.UtilHwp.Clear()

            ' AT and FM views use the COM_TMPT_ATFM template; every other view uses COM_TMPT_01.
            Select Case lawViewType
                Case LawViewType.AT, LawViewType.FM
                    sTmpltPath = String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_ATFM)
                Case Else
                    sTmpltPath = String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01)
            End Select
            viewHwp.UtilHwp.Open(sTmpltPath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
            viewHwp.UtilHwp.ApplyStyle(9, False)
            viewHwp.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")


            ' A Nothing or empty group list is handled by getNewRevContDtl; otherwise the groups
            ' are written, and DeleteLine then removes the line at the caret.
            If revCoreData.m_body_ctxt_data.m_rev_grp_list Is Nothing Then          '내용이 없으면...
                '기존 개정문 방식으로 처리
                getNewRevContDtl(revCoreData, viewHwp, lawViewType)
            Else
                If revCoreData.m_body_ctxt_data.m_rev_grp_list.Count = 0 Then       '내용은 있으나...
                    getNewRevContDtl(revCoreData, viewHwp, lawViewType)
                Else
                    Call getRevContHwp(revCoreData.m_view_type, revCoreData.m_body_ctxt_data.m_rev_grp_list, revCoreData.workspaceDataList.LawMainDataType, viewHwp, Nothing)
                    viewHwp.UtilHwp.DeleteLine()
                End If
            End If

            For i As Integer = 0 To RevisionResouce.REV_MARKTAG_PAIR.Length / 2 - 1
                viewHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 0), "", True)
                viewHwp.UtilHwp.replaceAllText(RevisionResouce.REV_MARKTAG_PAIR(i, 1), "", True)
            Next

            Return viewHwp.UtilHwp.GetData(False)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            viewHwp.Dispose()
        End Try
        Return ""
    End Function

End Class
