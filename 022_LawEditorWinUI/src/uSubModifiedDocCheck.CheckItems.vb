' Runs checks on a law document being edited: spacing inside the parsed modified parts, body
' parsing before article checks, and title order. 조문검토 saves the editor data, resets the
' abbreviation and title-order lists, and parses the selected view's HWP body through
' revCoreData's parser. 띄어쓰기 walks revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList and fills
' errorList_blank. 제목순서 fills errorList_titleOrder from the new and before views' body text. All
' three share the partial class's fields (revCoreData, workspaceDataList, the error lists and the
' option checkboxes) and end quietly on ThreadInterruptedException.
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure.View
Imports System.Threading.Thread
Imports System.Drawing
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports System.Threading

Partial Public Class uSubModifiedDocCheck
    Inherits System.Windows.Forms.UserControl

#Region "검토 항목 변수들"

#End Region

#Region "띄어쓰기_검토"
    ''' <summary>
    ''' Rebuilds errorList_blank from the modified parts. Each part is checked for blanks inside an
    ''' article number, double blanks, the blank after its number symbol, and blanks inside
    ''' citations. Reported positions are offsets into the paragraph, built from baseInVal or
    ''' paragraphPlace.
    ''' </summary>
    Public Sub 띄어쓰기()
        Dim procStep As Integer = 1
        LoadingHelper.ProgressBarPerformStepAddFirst(10, loadingHeaderDesc & " 작성된 내용의 띄어쓰기를 검사하고 있습니다.")
        Dim draft As LEHwpEdit = Nothing

        Try

            ' Recreated on every run, so results from an earlier run are dropped even when the
            ' method returns early below.
            errorList_blank = New List(Of ErrorCollectData)

            ' For the before-law view no spacing check runs, so the list stays empty.
            If CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.A_BEFER_LAW_VIEW Then

            Else
                If revCoreData.m_body_ctxt_data Is Nothing OrElse revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then
                    Return
                End If
                revCoreData.m_rev_type = Me.workspaceDataList.LawViewMainLawDataList.LawRevType
                Dim procStep1 As Integer = 0
                ' draft supplies the paragraph text that lostBlanks and paragraphPlace measure
                ' against. It is disposed in Finally, which also runs after the early Return.
                draft = parsedText(CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType)

                For i As Integer = 0 To revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count - 1

                    Dim partLaw As LawPart = revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList(i)
                    If partLaw.m_ctxt_cont Is Nothing Then
                        Continue For
                    End If
                    Dim var_cont_part As String = partLaw.m_ctxt_cont.Trim()

                    ' Percentage of parts done, e.g. part index 2 of 10 gives CInt(100 * 0.2) =
                    ' 20.
                    LoadingHelper.ProgressBarPerformStep(CInt(100 * (i / (revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList.Count))), "")

                    '조문번호에 공백이 존재하면
                    If partLaw.m_ctxt_cont IsNot Nothing AndAlso partLaw.m_ctxt_cont.Trim.Length > 0 AndAlso partLaw.m_ctxt_type = LawCommonCd.ContextType.JOMUN Then
                        Dim bP As String = partLaw.m_ctxt_cont.Trim
                        procStep1 = 0
                        ' Removes blanks one at a time from the left. After each removal it asks
                        ' whether the text now parses as an article-to-sub-item number; if so, the
                        ' number only looked broken because of a blank. The check stops at the
                        ' first such hit.
                        Do While bP.IndexOf(" ") >= 0
                            bP = UtilString.ReplaceFirst(bP, " ", "", 0)

                            Dim var_partType As LawPartType = IndexParser.ITEM_LIST_TYPE(bP)
                            If var_partType >= LawPartType.OPEN_JO_BODY AndAlso var_partType <= LawPartType.CLOSE_MOK_DESC Then
                                ' The reparsed part is hung under the original part's parent,
                                ' unless it is already a child there, and takes over its position
                                ' so the error points at the original place.
                                Dim t_partLaw As LawPart = IndexParser.PARSE_ITEM_CONT(bP, LawPartType.NONE)
                                If partLaw.m_pppp_lawi IsNot Nothing Then
                                    t_partLaw.m_pppp_lawi = partLaw.m_pppp_lawi
                                    If t_partLaw.m_pppp_lawi IsNot Nothing AndAlso t_partLaw.m_pppp_lawi.m_child_list.Contains(t_partLaw) = False Then
                                        t_partLaw.m_pppp_lawi.appendChild(t_partLaw)
                                    End If
                                End If
                                t_partLaw.m_pos_list = partLaw.m_pos_list
                                t_partLaw.m_pos_para = partLaw.m_pos_para
                                t_partLaw.m_pos_posi = partLaw.m_pos_posi

                                addErrorToList(Me.errorList_blank, t_partLaw, CheckProcessType.BLANK, "조문번호에는 공백이 없어야 합니다.", 0, 0, True)
                                Exit Do
                            End If
                            ' procStep1 is tested before it is incremented, so the loop removes at
                            ' most five blanks (it exits when the counter reaches 4 after the
                            ' fifth pass).
                            If procStep1 > 3 Then
                                Exit Do
                            End If
                            procStep1 += 1
                        Loop
                    End If

                    Dim txt As String = var_cont_part

                    ' When the first child starts on the same paragraph, the two texts are checked
                    ' as one line.
                    If partLaw.m_indx_type = LawPartType.CLOSE_HANG_HANG_CHILD AndAlso _
                        partLaw.m_child_list.Count > 0 AndAlso _
                        partLaw.m_pos_para = partLaw.m_child_list(0).m_pos_para Then
                        txt = (partLaw.m_ctxt_cont + CType(partLaw.m_child_list(0), LawPartDtl).m_ctxt_cont).Trim()
                    End If

                    Dim procStep2 As Integer = 0
                    ' Strips trailing "<...>" annotations, e.g. "내용 <신설>" becomes "내용". At most
                    ' six are stripped, because procStep2 exits at 6.
                    Do While txt.IndexOf("<") >= 0 AndAlso txt.EndsWith(">")
                        txt = txt.Substring(0, txt.LastIndexOf("<")).Trim()
                        procStep2 += 1
                        If procStep2 > 5 Then
                            Exit Do
                        End If
                    Loop

                    ' txt is trimmed, so offsets found in it are added to this base to point into
                    ' the paragraph: its leading blanks, then the parts before this one on it
                    ' (inParts: in the joined text of its parts, which paragraphPlace places).
                    Dim inParts As Integer = partStart(revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, partLaw) + UtilString.getBlank(partLaw.m_ctxt_cont, True).Length
                    Dim baseInVal As Integer = lostBlanks(draft, revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, partLaw.m_pos_list, partLaw.m_pos_para) + inParts

                    '1. 문장내에 2개 이상의 공백 확인
                    If txt.IndexOf("  ") > 0 And Not (partLaw.m_indx_type = LawPartType.NUMBER_MUN_LIST_OR_HANG And partLaw.m_item_mno = 1 And partLaw.m_item_sno = 0) Then
                        ' The double blank is marked with a length of 2. Its position is inParts
                        ' plus the index in txt, placed in the paragraph by paragraphPlace. The
                        ' first item of a numbered article list (mno 1, sno 0) is exempt.
                        addErrorToList(Me.errorList_blank, partLaw, CheckProcessType.BLANK, "문장 내에 2개 이상의 띄어쓰기가 존재합니다.", paragraphPlace(draft, revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, partLaw.m_pos_list, partLaw.m_pos_para, inParts + txt.IndexOf("  ")), 2, True)
                    End If

                    ' Only changed parts are checked for the blank after their number. The number
                    ' is the index symbol, or else its description, whichever the trimmed content
                    ' starts with.
                    If partLaw.m_ctxt_type = LawCommonCd.ContextType.CHANGED Then
                        Dim resultCont As String = ""
                        If partLaw.m_indx_symb.Trim.Length > 0 AndAlso partLaw.m_ctxt_cont.Trim.IndexOf(partLaw.m_indx_symb) = 0 Then
                            resultCont = partLaw.m_indx_symb.Trim
                        ElseIf partLaw.m_indx_symb_desc.Trim.Length > 0 AndAlso partLaw.m_ctxt_cont.Trim.IndexOf(partLaw.m_indx_symb_desc) = 0 Then
                            resultCont = partLaw.m_indx_symb_desc.Trim
                        End If
                        If resultCont.Trim.Length > 0 Then
                            ' cont is what follows the first occurrence of the number, e.g. "① 내용"
                            ' gives " 내용".
                            Dim cont As String = partLaw.m_ctxt_cont.Substring(partLaw.m_ctxt_cont.IndexOf(resultCont) + resultCont.Length)

                            If cont.Trim.Length > 0 Then
                                If partLaw.m_indx_type = LawPartType.CLOSE_HANG_HANG_CHILD Then
                                    If partLaw.m_child_list.Count > 0 Then
                                        cont = cont + CType(partLaw.m_child_list(0), LawPartDtl).m_ctxt_cont
                                    End If
                                    ' A "(" that is first only after trimming means a blank sits
                                    ' between the number and the title.
                                    If cont.Trim.IndexOf("(") = 0 AndAlso cont.IndexOf("(") > 0 Then
                                        addErrorToList(Me.errorList_blank, partLaw, CheckProcessType.BLANK, "조문번호와 제목 사이에는 공백이 없어야 합니다.", baseInVal + txt.IndexOf("("), 0, True)

                                    End If
                                    ' If a title in parentheses is followed by more text, the
                                    ' character right after the first ")" must be a blank.
                                    If cont.Trim.IndexOf("(") = 0 AndAlso cont.IndexOf(")") > 0 AndAlso cont.Trim.IndexOf(")") <> cont.Trim.Length - 1 Then
                                        If cont.Substring(cont.IndexOf(")") + 1).IndexOf(" ") <> 0 Then
                                            addErrorToList(Me.errorList_blank, partLaw, CheckProcessType.BLANK, "번호(" & resultCont & ")와 내용 사이에는 공백이 있어야 합니다.", baseInVal + txt.IndexOf(")"), 0, True)

                                        End If
                                    End If
                                Else
                                    ' Numbered article items are checked only when
                                    ' cb_checkHangBlank is ticked; all other part types are always
                                    ' checked. For example, "①내용" yields cont "내용", which has no
                                    ' leading blank, so the error is placed at baseInVal plus the
                                    ' symbol's length.
                                    If (Me.cb_checkHangBlank.Checked Or Not (partLaw.m_indx_type = LawPartType.NUMBER_MUN_LIST_OR_HANG)) Then
                                        If cont.Trim.Length > 0 AndAlso cont.IndexOf(" ") <> 0 Then
                                            addErrorToList(Me.errorList_blank, partLaw, CheckProcessType.BLANK, "번호(" & resultCont & ")와 내용 사이에는 공백이 있어야 합니다.", baseInVal + partLaw.m_indx_symb.Length, 0, True)

                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If

                    ' Citation spacing is checked only on parts that carry a number symbol, and
                    ' only in their m_indx_else text.
                    If partLaw.m_cont_type <> LawCommonCd.NoSymbolType.NoSymbol Then
                        Dim target_add_slacked_spit As String = PatternDefined.INDX_TEXT_PTTN_INDX_SPIT


#Region "인용 띄어쓰기 제거"

                        ' Six pattern pairs. Column 0 is the spacing accepted; column 1 matches
                        ' the same citation with spacing varied (row 1 drops the blank between the
                        ' law name and the article). For example, "별표1" matches row 3's column 1
                        ' but not column 0, so it is reported. "별표 1" matches both columns and
                        ' passes.
                        Dim spit_arr(5, 1) As String
                        spit_arr(0, 0) = "(((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))+"
                        spit_arr(0, 1) = "((((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))\s?)+"
                        spit_arr(1, 0) = "((「.*」|" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & ")\s((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))"
                        spit_arr(1, 1) = "((「.*」|" & PatternDefined.PTTN_CTXT_INDX_LAW_ABBR & ")((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))"
                        spit_arr(2, 0) = "((((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))+(\s(각\s(항|호|목|세호|세목|세세호|세세목)|제목)(\s(외의\s)?부분)?)?(\s(" & target_add_slacked_spit & "))?)"
                        spit_arr(2, 1) = "((((제|第)(\d{1,})(" & PatternDefined.CMMD_PTTN_ABBR_INDX & ")(의\d{1,})?)|([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "](목|세목|세세목)))+(\s?(각\s?(항|호|목|세호|세목|세세호|세세목)|제목)(\s?(외의\s?)?부분)?)?(\s?(" & target_add_slacked_spit & "))?)"

                        spit_arr(3, 0) = "(별표\s(\d{1,})(의\d{1,})?)"
                        spit_arr(3, 1) = "(별표\s?(\d{1,})(\s?(의|-)\d{1,})?)"

                        spit_arr(4, 0) = "(별지\s제(\d{1,})(의\d{1,})?호서식)"
                        spit_arr(4, 1) = "(별지\s?제(\d{1,})(\s?(의|-)\d{1,})?호\s?서식)"

                        spit_arr(5, 0) = "((법률|대통령령|총리령|(\w)+부령)\s(제(\d|-)+호)\s((.)*\s(일부|전부)(개정)(법률|령|규칙)\s)?부칙)"
                        spit_arr(5, 1) = "((법률|대통령령|총리령|(\w)+부령)\s?(제(\d|-)+호)\s?((.)*\s(일부|전부)(개정)\s?(법률|령|규칙)\s?)?부칙)"

                        Dim arr_spit As String(,) = spit_arr
                        Dim cont As String = partLaw.m_indx_else
                        ' Length counts all twelve cells, so halving it gives the six rows.
                        For asi As Integer = 0 To CInt(arr_spit.Length / 2) - 1

                            Dim loopPttn_1 As String = arr_spit(asi, 0)
                            Dim loopPttn_2 As String = arr_spit(asi, 1)
                            Dim chkInText As MatchCollection = Regex.Matches(cont, loopPttn_1)
                            Dim tnr As MatchCollection = Regex.Matches(cont, loopPttn_2)
                            If tnr.Count > 0 Then
                                For Each mct As Match In tnr

                                    If mct.Value.Trim.Length = 0 Then
                                        Continue For
                                    End If

                                    ' A loose match is accepted when, after trimming, it equals
                                    ' any strict match found in the same text.
                                    Dim isHave As Boolean = False
                                    For Each mct2 As Match In chkInText
                                        If mct.Value.Trim = mct2.Value.Trim Then
                                            isHave = True
                                            Exit For
                                        End If
                                    Next
                                    If isHave = False Then
                                        ' Every citation error is placed right after the number
                                        ' symbol, not at the match itself.
                                        addErrorToList(Me.errorList_blank, partLaw, CheckProcessType.BLANK, "인용된 """ & mct.Value.Trim & """의 띄어쓰기가 잘못 되었습니다.", baseInVal + partLaw.m_indx_symb.Length, 0, True)

                                    End If

                                Next
                            End If

                        Next

#End Region


                    End If

                Next

            End If

            ' Every collected error, including the reparsed article numbers, is labelled as a
            ' spacing error.
            For Each err1 As ErrorCollectData In errorList_blank
                err1.errorTypedesc = "띄어쓰기"
            Next
        Catch tie As ThreadInterruptedException
        Catch tae As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            If draft IsNot Nothing Then draft.Dispose()
        End Try
    End Sub

#End Region

#Region "조문검토"

    ''' <summary>
    ''' Prepares the checks. It saves all editor data, then parses the selected view's body HWP data
    ''' into revCoreData's body parser. The before-law view's body is also parsed through its
    ''' translation parser. It returns early if the selected view has no law data.
    ''' </summary>
    Private Sub 조문검토()
        ' procTotalStep is 3 less one for each of the title-order and abbreviation options left
        ' unticked, e.g. both unticked gives 1.
        procTotalStep = 3
        If cb_checkTitleOrder.Checked = False Then
            procTotalStep -= 1
        End If
        If cb_checkAbbrWords.Checked = False Then
            procTotalStep -= 1
        End If
        Try

            ' Both lists start empty here; 제목순서 relies on errorList_titleOrder existing when only
            ' the second document is selected.
            errorList_abbrWords = New List(Of ErrorCollectData)
            errorList_titleOrder = New List(Of ErrorCollectData)

            workspaceDataList = CType(Me.ParentForm, WinUI.frmMain).workspaceDataList

            ' Saving first makes the HWP data read below reflect the editor's current content.
            CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SetEditorDataAllSave()

            If workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType, Nothing).GetLawData("") Is Nothing Then
                Return
            End If
            Me.revCoreData.m_view_type = CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType
            Dim tDocParser As DocumentParser = Me.revCoreData.getDocumentParser(LawWorkDetType.BODY, CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType, True)
            With workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.BODY)
                tDocParser.toObject(.HwpData, False, True)
            End With

            LoadingHelper.ProgressBarPerformStepAddFirst(5, "")

            revCoreData.workspaceDataList = CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.workspaceDataList

            If CType(Me.ParentForm, WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.A_BEFER_LAW_VIEW Then
                ' The translation parser is fed the same BODY HWP data, with a different last
                ' argument than the body parse above.
                Dim tDocParser_TRANS As DocumentParser = Me.revCoreData.getDocumentParser(LawWorkDetType.TRANS, LawViewType.A_BEFER_LAW_VIEW, True)
                With workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.A_BEFER_LAW_VIEW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.BODY)
                    tDocParser_TRANS.toObject(.HwpData, False, False)
                End With
            End If

        Catch tae As ThreadAbortException
        Catch tie As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

#End Region

#Region "제목순서 검토"

    ''' <summary>
    ''' Runs CheckTitleUtil on the body text of each document ticked, the new law and the before-law
    ''' view. Each document gets its own util, created for that view.
    ''' </summary>
    Public Sub 제목순서()
        Try
            Dim baseAddDoc As Integer = 0

            If Me.cb_selectBody.Checked Then baseAddDoc += 1
            If Me.cb_selectAD.Checked Then baseAddDoc += 1

            If Me.cb_selectBody.Checked Then

                Dim lawCont As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.NEW_LAW_VIEW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.BODY).HwpData

                Dim ctu As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(revCoreData, LawViewType.NEW_LAW_VIEW)
                ' Assignment replaces any earlier title-order results; the before-law results
                ' below are appended after these.
                Me.errorList_titleOrder = ctu.Check(lawCont)
            End If

            If Me.cb_selectAD.Checked Then

                Dim lawCont As String = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.A_BEFER_LAW_VIEW, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.BODY).HwpData

                Dim ctu As CheckTitleUtil = CheckTitleFactory.CheckTitleUtilCreate(revCoreData, LawViewType.A_BEFER_LAW_VIEW)
                ' AddRange appends, so with both boxes ticked the list holds the new-law errors
                ' first, then the before-law errors.
                Me.errorList_titleOrder.AddRange(ctu.Check(lawCont))

            End If

        Catch tae As ThreadAbortException
        Catch tie As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
