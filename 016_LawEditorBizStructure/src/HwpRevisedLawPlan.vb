Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource

Imports System.Text.RegularExpressions
Imports System.Threading
Imports LawEditor.Biz.Structure.View

''' <summary>
''' Builds and edits plan documents in an LEHwpEdit control. Section searches leave their results in
''' the m_cont_* and m_indi_* fields, and every call overwrites them, so read them right after the
''' call that set them. Most methods swallow ThreadInterruptedException and return what they have so
''' far. The runtime re-raises a ThreadAbortException at the end of its Catch block.
''' </summary>
Public Class HwpRevisedLawPlan

    Dim m_law_top_type As LawTopType
    Dim m_doc_map_type As LawType
    Dim m_docm_etc_name As String
    Dim m_doc_map_name As String
    Dim m_rev_type As LawRevType
    Dim m_doc_name As String

    ''' <summary>
    ''' Decides which heading patterns getContentsLocation uses; convertPlanDocTo and the
    ''' constructor set it.
    ''' </summary>
    Dim m_subm_plan_type As LawContentPlanType = LawContentPlanType.PlanTypeGov

    ''' <summary>
    ''' Outputs of the last KeyIndicator call. m_indi_prn_pgno is the printed page compared with
    ''' min_page.
    ''' </summary>
    Dim m_indi_sec_cnt As Integer
    Dim m_indi_sec_no As Integer
    Dim m_indi_prn_pgno As Integer
    Dim m_indi_col_no As Integer
    Dim m_indi_line_pos As Integer
    Dim m_indi_col_pos As Integer
    Dim m_indi_ins_over As Integer
    Dim m_indi_ctrl_name As String = ""

    ''' <summary>
    ''' Cursor position of the last accepted heading, written by getContentsLocation.
    ''' </summary>
    Public m_indi_list_pos As Integer
    Public m_indi_para_pos As Integer
    ''' <summary>
    ''' Paragraph range of the last located section; -1 on both ends when it was not found.
    ''' </summary>
    Public m_cont_para_beg As Integer
    Public m_cont_para_end As Integer

    Public Sub New(ByVal innn_subm_plan_type As LawContentPlanType, ByVal innn_law_name As String, ByVal innn_law_top_type As LawTopType, ByVal innn_doc_map_type As LawType, ByVal innn_doc_map_name As String, ByVal innn_rev_type As LawRevType, ByVal innn_docm_etcn As String)
        m_subm_plan_type = innn_subm_plan_type

        m_doc_name = innn_law_name
        m_law_top_type = innn_law_top_type
        m_doc_map_type = innn_doc_map_type
        m_doc_map_name = innn_doc_map_name
        m_rev_type = innn_rev_type
        m_docm_etc_name = innn_docm_etcn
    End Sub

    ''' <summary>
    ''' Builds a fresh plan from the templates and stores it in innn_data as the single HwpData
    ''' item. Earlier HwpData items are removed; other items are kept. Returns the data, or "" when
    ''' the thread is interrupted.
    ''' </summary>
    Public Function newDocument(ByVal innn_data As RevCoreData) As String

        Dim API_HWP_CTRL As LEHwpEdit = Nothing

        Dim new_val As String = ""

        Try
            API_HWP_CTRL = New LEHwpEdit

            ' The empty data of a new control is the starting point; makeDocument clears it
            ' anyway.
            Dim rev_data As String = API_HWP_CTRL.UtilHwp.GetData(False)
            makeDocument(rev_data, innn_data.workspaceDataList.LawViewMainLawDataList.IsExam, innn_data.workspaceDataList.LawViewMainLawDataList.LawContentPlanType)

            If (innn_data.m_bill_rel_docs Is Nothing) Then
                innn_data.m_bill_rel_docs = New List(Of LawItem)
            Else
                ' Walking backward keeps RemoveAt from shifting items not yet visited.
                For idx As Integer = innn_data.m_bill_rel_docs.Count - 1 To 0 Step -1
                    Dim tmp_doc As LawItem = Nothing
                    tmp_doc = innn_data.m_bill_rel_docs.Item(idx)
                    If (tmp_doc.ItemType = LawWorkDetType.HwpData) Then
                        innn_data.m_bill_rel_docs.RemoveAt(idx)
                    End If
                Next
            End If
            Dim hwp_ctrl As New LawItem
            hwp_ctrl.ItemType = LawWorkDetType.HwpData
            hwp_ctrl.SData = rev_data
            innn_data.m_bill_rel_docs.Add(hwp_ctrl)
            new_val = rev_data
        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            If (API_HWP_CTRL IsNot Nothing) Then
                API_HWP_CTRL.Dispose()
            End If
        End Try


        Return new_val

    End Function

    ''' <summary>
    ''' Returns True when the first non-blank line does not start with "1.". Returns False for
    ''' Nothing, for all-blank text, or when that line starts with "1.". The While True block only
    ''' serves to allow Exit While from inside the For Each.
    ''' </summary>
    Public Function hasHardPage(ByVal innn_text As String) As Boolean
        Dim result As Boolean = False

        While True
            If (innn_text Is Nothing) Then
                Exit While
            End If
            ' RemoveEmptyEntries drops the empty pieces that CR LF pairs leave between separators.
            Dim lines() As String = innn_text.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For Each iLine In lines
                If (iLine.Trim.Length >= 1) Then
                    If (iLine.Trim.StartsWith("1.")) Then
                        result = False
                        Exit While
                    Else
                        result = True
                        Exit While
                    End If
                End If
            Next
            Exit While
        End While

        Return result
    End Function

    ''' <summary>
    ''' Rewrites plan data around its first page. When the 제안이유및주요내용 section exists, everything
    ''' before it is cut. Otherwise, in edit mode for documents over one page, the leading
    ''' paragraphs up to page 2 or the first section heading are cut. In view mode a cover template
    ''' and a page break are then put in front and the fields filled. ref_rev_leg_data is replaced
    ''' only when every step succeeds.
    ''' </summary>
    Public Sub setHardPageView(ByRef ref_rev_leg_data As String, ByVal is_view As Boolean, ByVal innn_law_is_exam As Boolean, Optional opt_plan_type As LawContentPlanType = LawContentPlanType.PlanTypeGov)

        Dim API_HWP_CTRL As LEHwpEdit = Nothing
        Dim TMPT_HWP_CTRL As LEHwpEdit = Nothing
        Try
            API_HWP_CTRL = New LEHwpEdit
            TMPT_HWP_CTRL = New LEHwpEdit

            API_HWP_CTRL.SetData(ref_rev_leg_data, False)

            API_HWP_CTRL.UtilHwp.MovePos(3)

            Dim SectOffSetCnt As Integer, SectNum As Integer, PageNo As Integer, ColNo As Integer, RowNo As Integer, LineOffset As Integer, InsOver As Integer
            ' PageNo is the page reached by MovePos(3). It decides below whether the edit-mode cut
            ' applies.
            API_HWP_CTRL.UtilHwp.KeyIndicator(SectOffSetCnt, SectNum, PageNo, ColNo, RowNo, LineOffset, InsOver, m_indi_ctrl_name)


            API_HWP_CTRL.UtilHwp.MovePos(2)
            If (getContentsLocation(API_HWP_CTRL, RevionPlanContextType.BODY_REASON_PG, "", False, -1) = True) Then
                Dim end_para As Integer = 0
                end_para = API_HWP_CTRL.UtilHwp.getLastPara()
                API_HWP_CTRL.UtilHwp.MovePos(6)
                ' Keeps the block from the heading to the last paragraph by copying it, clearing
                ' the document and pasting it back. When that block has no text, only the part
                ' before the heading is deleted.
                API_HWP_CTRL.UtilHwp.SelectBlock(m_indi_para_pos, 0, end_para, -1)
                If (API_HWP_CTRL.UtilHwp.GetText(True).Trim.Length > 0) Then
                    API_HWP_CTRL.UtilHwp.CopyClip()
                    API_HWP_CTRL.UtilHwp.SelectAll()
                    API_HWP_CTRL.UtilHwp.Delete()
                    API_HWP_CTRL.UtilHwp.PasteClip()
                    API_HWP_CTRL.UtilHwp.MoveFileTop()
                Else
                    API_HWP_CTRL.UtilHwp.MovePos(6)
                    API_HWP_CTRL.UtilHwp.SelectBlock(0, 0, m_indi_para_pos, 0)
                    API_HWP_CTRL.UtilHwp.Delete()
                    API_HWP_CTRL.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                End If
            ElseIf (Not is_view) And (PageNo > 1) Then
                Dim before_indent As Integer = -1
                API_HWP_CTRL.UtilHwp.MovePos(2)
                Dim ref_pos As Integer = -1
                ' ref_pos becomes the earliest of the three section starts. It can only move
                ' earlier. It stays -1 when 제안이유및주요내용 is missing, because -1 is never greater than
                ' a found start.
                If (getContentsLocation(API_HWP_CTRL, RevionPlanContextType.BODY_REASON_PG, "", False, -1) = True) Then
                    ref_pos = m_cont_para_beg
                End If
                If (getContentsLocation(API_HWP_CTRL, RevionPlanContextType.제안이유, "", False, -1) = True) AndAlso (ref_pos > m_cont_para_beg) Then
                    ref_pos = m_cont_para_beg
                End If
                If (getContentsLocation(API_HWP_CTRL, RevionPlanContextType.BODY_SUMMARY, "", False, -1) = True) AndAlso (ref_pos > m_cont_para_beg) Then
                    ref_pos = m_cont_para_beg
                End If
                API_HWP_CTRL.UtilHwp.MovePos(2)

                ' Walks from the top until page 2 or ref_pos and deletes everything before that
                ' paragraph. before_indent ends the walk when MoveNextPara stops advancing at the
                ' end of the document.
                While True
                    Dim list As Integer = 0, para As Integer = 0, pos As Integer = 0
                    API_HWP_CTRL.UtilHwp.GetPos(list, para, pos)


                    Dim SectOffSetCnt1 As Integer, SectNum1 As Integer, PageNo1 As Integer, ColNo1 As Integer, RowNo1 As Integer, LineOffset1 As Integer, InsOver1 As Integer
                    API_HWP_CTRL.UtilHwp.KeyIndicator(SectOffSetCnt1, SectNum1, PageNo1, ColNo1, RowNo1, LineOffset1, InsOver1, m_indi_ctrl_name)
                    If (PageNo1 > 1) OrElse ((ref_pos > 0) And (para >= ref_pos)) Then
                        API_HWP_CTRL.UtilHwp.SelectBlock(0, 0, para, 0)
                        API_HWP_CTRL.UtilHwp.Delete()
                        API_HWP_CTRL.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                        Exit While
                    End If
                    If (before_indent = para) Then
                        Exit While
                    End If
                    before_indent = para
                    API_HWP_CTRL.UtilHwp.MoveNextPara()

                End While

            End If

            If (is_view) Then
                TMPT_HWP_CTRL.SetData(API_HWP_CTRL.UtilHwp.GetData(False), False)
                TMPT_HWP_CTRL.UtilHwp.MovePos(3)
                Dim list1 As Integer = 0, para1 As Integer = 0, pos1 As Integer = 0
                TMPT_HWP_CTRL.UtilHwp.GetPos(list1, para1, pos1)
                ' The copy is emptied up to the paragraph reached by MovePos(3) before the cover
                ' is added.
                If (para1 > 0) Then
                    TMPT_HWP_CTRL.UtilHwp.SelectBlock(0, para1)
                    TMPT_HWP_CTRL.UtilHwp.Delete()
                End If
                ' The cover depends on law type and layout. For 법률, 대통령령 and 고시 with a layout
                ' other than 안 or 의안, only the page break is added.
                If (m_doc_map_type = LawType.ACT Or m_doc_map_type = LawType.PD Or m_doc_map_type = LawType.고시) Then
                    If (opt_plan_type = LawContentPlanType.PlanTypeGov) Then
                        TMPT_HWP_CTRL.UtilHwp.appendTemplete(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_TIT_01), False)
                    ElseIf (opt_plan_type = LawContentPlanType.PlanTypeCou) Then
                        TMPT_HWP_CTRL.UtilHwp.appendTemplete(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_TIT_02), False)
                    End If
                ElseIf (m_doc_map_type = LawType.AL) Then
                    TMPT_HWP_CTRL.UtilHwp.appendTemplete(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ORD_TIT_01), False)
                Else
                    TMPT_HWP_CTRL.UtilHwp.appendTemplete(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_TIT_01), False)
                End If
                TMPT_HWP_CTRL.UtilHwp.HwpRun("BreakPage")

                TMPT_HWP_CTRL.UtilHwp.appendHwpData(API_HWP_CTRL.UtilHwp.GetData(False), False)

                API_HWP_CTRL.UtilHwp.SetData(TMPT_HWP_CTRL.UtilHwp.GetData(False), False)

                ' Fields are filled after cover and body are joined, so one pass covers both.
                updateFieldText(API_HWP_CTRL, innn_law_is_exam, False, opt_plan_type)

            End If
            removeBlankPage(API_HWP_CTRL, False)

            ref_rev_leg_data = API_HWP_CTRL.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            If (API_HWP_CTRL IsNot Nothing) Then
                API_HWP_CTRL.Dispose()
            End If

            If (TMPT_HWP_CTRL IsNot Nothing) Then
                TMPT_HWP_CTRL.Dispose()
            End If
            API_HWP_CTRL = Nothing
            TMPT_HWP_CTRL = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds or removes the assembly head page (isHead) or tail page. An existing head page (a line
    ''' starting with "수신") or tail page (a line ending in "서명부") is removed first, so repeated
    ''' calls do not stack copies. With isView False the method only removes. Fields are then filled
    ''' as a 국회안, with the review fields set to their not-reviewed text when empty.
    ''' </summary>
    Public Sub setAssHeadTailView(ByRef RevisedPlanData As String, ByVal isHead As Boolean, ByVal isView As Boolean)

        Dim API_HWP_CTRL As New LEHwpEdit

        Dim lines() As String
        Dim lines_ending() As String

        Try
            API_HWP_CTRL.SetData(RevisedPlanData, False)

            If isHead Then
                Dim header As String = ""
                API_HWP_CTRL.UtilHwp.MoveFileTop()
                header = API_HWP_CTRL.UtilHwp.getPageText(False)
                lines = header.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                For Each line As String In lines
                    If UtilString.removeBlank(line).IndexOf("수신") = 0 Then
                        API_HWP_CTRL.UtilHwp.removeCurrPage()
                        Exit For
                    End If
                Next
                API_HWP_CTRL.UtilHwp.MoveFileTop()
                If isView = True Then
                    If m_rev_type = LawRevType.ENACTMENT Then
                        API_HWP_CTRL.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.LRP_ASS_HEAD_ORD_01), False)
                    Else
                        API_HWP_CTRL.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.LRP_ASS_HEAD_ORD_02), False)
                    End If
                    API_HWP_CTRL.UtilHwp.MoveFileTop()
                    header = API_HWP_CTRL.UtilHwp.getPageText(False)
                    ' When the first page has neither text nor an image after the insert, one
                    ' deletion at the top removes the blank start.
                    If (header.Trim.Length = 0) AndAlso (API_HWP_CTRL.UtilHwp.hasImageObjectInLine() = False) Then
                        API_HWP_CTRL.UtilHwp.MoveFileTop()
                        API_HWP_CTRL.UtilHwp.Delete()
                    End If

                End If

            Else
                Dim tail As String = ""
                API_HWP_CTRL.UtilHwp.MoveFileBottom()
                tail = API_HWP_CTRL.UtilHwp.getPageText(False)
                lines_ending = tail.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                For Each line As String In lines_ending
                    If UtilString.removeBlank(line).EndsWith("서명부") Then
                        API_HWP_CTRL.UtilHwp.removeCurrPage()
                        Exit For
                    End If
                Next
                API_HWP_CTRL.UtilHwp.MoveFileBottom()
                If isView Then
                    API_HWP_CTRL.UtilHwp.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.LRP_ASS_TAIL_ORD_01), True)
                End If
            End If

            API_HWP_CTRL.UtilHwp.removeBlankPage()
            updateFieldText(API_HWP_CTRL, False, False, LawContentPlanType.PlanTypeAssC)

            RevisedPlanData = API_HWP_CTRL.UtilHwp.GetData(False)
        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the plan title and law types from a document. The F_법규안명 field wins; otherwise the
    ''' first line longer than five characters that ends in "안" becomes the title. Returns "" when
    ''' no title is found, and revType_new is then left unchanged.
    ''' </summary>
    Public Shared Function parseLawTypeDesc(ByVal planHwpCtrl As LEHwpEdit, ByRef revType_new As LawRevType, ByRef lawTypeTop_new As LawTopType, ByRef lawTypeSub_new As LawType) As String
        Dim revTitleDesc As String = ""
        Dim result As String = ""
        If (planHwpCtrl.UtilHwp.IsExistField("F_법규안명")) Then
            revTitleDesc = UtilString.NTrim(planHwpCtrl.UtilHwp.GetFieldText("F_법규안명").Trim, False)
        Else
            Dim content As String = planHwpCtrl.UtilHwp.GetText(False).Trim
            Dim lines As String() = content.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            For Each iLine As String In lines
                If (iLine.Trim.Length > 5) AndAlso (iLine.Trim.EndsWith("안")) Then
                    revTitleDesc = iLine.Trim
                    Exit For
                End If
            Next
            ' The scan for a line containing " 제" and ending in "호" starts at line index 10, so
            ' documents of 10 lines or fewer never reach it. Only the first such line is used:
            ' "○○법 제○호" yields the law name "○○법".
            For idx = 10 To lines.Length - 1
                Dim iparaText = lines(idx)
                If (iparaText.Trim.Length > 0) AndAlso (iparaText.Trim.IndexOf(" 제") > 0) AndAlso (iparaText.Trim.EndsWith("호")) Then
                    Dim chk_law_name = iparaText.Substring(0, iparaText.LastIndexOf(" 제")).Trim
                    If (chk_law_name.Trim.Length > 0) Then
                        UtilContents.parseLawTypeDesc(chk_law_name, lawTypeTop_new, lawTypeSub_new, "")
                    End If
                    Exit For
                End If
            Next

        End If
        If (revTitleDesc.Trim.Length > 0) Then
            result = UtilContents.parseRevDocTitle(revTitleDesc, revType_new, lawTypeTop_new, lawTypeSub_new)
        End If
        Return result

    End Function

    ''' <summary>
    ''' Switches the main document between the 안, 정부안, 국회안 and 의안 layouts. Each layout keeps its own
    ''' stored copy. The current document is saved under its source layout, then the target's copy
    ''' (or a fresh template) is loaded, and the reason, main content, title block and comparison
    ''' table are carried over. Does nothing when the target is already the current layout.
    ''' </summary>
    Public Sub convertPlanDocTo(ByVal workspaceDataList As LawViewMainList, ByVal LawIsExam As Boolean, Optional ByVal convertType_to As LawContentPlanType = LawContentPlanType.PlanTypeGov)

        If (workspaceDataList.LawViewMainLawDataList.LawContentPlanType = convertType_to) Then
            Exit Sub
        End If
        Dim ASSRP_CONTENTS As String = ""
        Dim PORP_CONTENTS As String = ""
        Dim ATFM_CONTENTS As String = ""
        Dim DP_CONTENTS As String = ""
        Dim CPTBL_CONTENTS As String = ""

        Dim planHwpCtrl_from As New LEHwpEdit
        Dim planHwpCtrl_to As New LEHwpEdit
        Dim sourceContentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov

        Dim source_doc_data As String = ""

        sourceContentPlanType = workspaceDataList.LawViewMainLawDataList.LawContentPlanType
        source_doc_data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData

        Try

            LoadingHelper.NowLoading("문서작성", "법령안 문서를 변환하고 있습니다.", False, False)
            planHwpCtrl_from.UtilHwp.SetData(source_doc_data, False)

            Dim doc_type As LawTopType = LawTopType.Law
            Dim doc_sub_type As LawType = LawType.ACT
            Dim rev_type As LawRevType = LawRevType.PARTREVISION
            Dim etcTypeName As String = ""
            Dim doc_title As String = ""
            ' The parsed title replaces the stored name and types only when no name is set or the
            ' title matches it, so data for another law does not rename this one.
            doc_title = parseLawTypeDesc(planHwpCtrl_from, rev_type, doc_type, doc_sub_type)
            If (doc_title.Trim.Length > 0) Then
                If (m_doc_name.Trim.Length = 0) OrElse (doc_title.Trim.Equals(m_doc_name)) Then
                    m_law_top_type = doc_type
                    m_doc_map_type = doc_sub_type
                    m_rev_type = rev_type
                    m_doc_name = doc_title
                End If
            End If
            LoadingHelper.ProgressBarPerformStep(10, "")


            ' The source is saved before switching, so converting back later starts from the
            ' edited copy.
            Select Case sourceContentPlanType
                Case LawContentPlanType.PlanTypeGov
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_gov = source_doc_data
                Case LawContentPlanType.PlanTypeAssG
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assG = source_doc_data
                Case LawContentPlanType.PlanTypeAssC
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assC = source_doc_data
                Case LawContentPlanType.PlanTypeCou
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_cou = source_doc_data
            End Select

            LoadingHelper.ProgressBarPerformStep(20, "")

            ' m_cont_para_beg + 1 skips the heading, so only the body is carried over. The title
            ' block and comparison table below start at m_cont_para_beg and keep their heading.
            If (getContentsLocation(planHwpCtrl_from, RevionPlanContextType.제안이유, "", False, -1)) Then
                planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                ATFM_CONTENTS = planHwpCtrl_from.UtilHwp.GetData(True)
                Dim text_att As String = UtilHwpCtrl.getHwpText(ATFM_CONTENTS)
                ' Text that still begins with the template's guidance sentence counts as untouched
                ' and is not carried over, so the target keeps its own template text.
                If (text_att.Trim.IndexOf("해당 법령안을 제안하게 된 이유 등을 기재하되, 내용이 너무 길어지지 않도록 함.") = 0) Then
                    ATFM_CONTENTS = ""
                End If
            End If
            LoadingHelper.ProgressBarPerformStep(22, "")

            If (getContentsLocation(planHwpCtrl_from, RevionPlanContextType.BODY_REASON, "", False, -1)) Then
                planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                PORP_CONTENTS = planHwpCtrl_from.UtilHwp.GetData(True)
            End If
            LoadingHelper.ProgressBarPerformStep(24, "")

            If (getContentsLocation(planHwpCtrl_from, RevionPlanContextType.BODY_SUMMARY, "", False, -1)) Then
                planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                DP_CONTENTS = planHwpCtrl_from.UtilHwp.GetData(True)
                Dim text_DP As String = UtilHwpCtrl.getHwpText(DP_CONTENTS)
                ' Main content still holding the template's sample line is dropped too; here the
                ' sample may appear anywhere in the text.
                If (text_DP.Trim.IndexOf("○○제도(정책)의 도입(안 제○조)") >= 0) Then
                    DP_CONTENTS = ""
                End If
            End If
            LoadingHelper.ProgressBarPerformStep(28, "")


            If (getContentsLocation(planHwpCtrl_from, RevionPlanContextType.법안제목_시행일자_개정명, "", False, -1)) Then
                planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end)
                CPTBL_CONTENTS = planHwpCtrl_from.UtilHwp.GetData(True)
            End If
            LoadingHelper.ProgressBarPerformStep(32, "")

            If (getContentsLocation(planHwpCtrl_from, RevionPlanContextType.COMPARE, "", False, -1)) Then
                ' When a 법률 plan moves from 안 or 의안 to 국회안 or 정부안 and the source has the F_입안부서
                ' field, the last paragraph of the comparison range is left out. This applies only
                ' when the range has at least three paragraphs.
                If (workspaceDataList.LawViewMainLawDataList.LawType = LawType.ACT) AndAlso Not (sourceContentPlanType = LawContentPlanType.PlanTypeAssC Or sourceContentPlanType = LawContentPlanType.PlanTypeAssG) AndAlso (convertType_to = LawContentPlanType.PlanTypeAssC Or convertType_to = LawContentPlanType.PlanTypeAssG) Then
                    If (planHwpCtrl_from.UtilHwp.IsExistField("F_입안부서") = True) And (m_cont_para_beg < m_cont_para_end - 1) Then
                        planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end - 1)
                    Else
                        planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end)
                    End If
                Else
                    planHwpCtrl_from.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end)
                End If

                ASSRP_CONTENTS = planHwpCtrl_from.UtilHwp.GetData(True)
            End If
            LoadingHelper.ProgressBarPerformStep(35, "")

            Dim source_view_data As String = ""
            Select Case convertType_to
                Case LawContentPlanType.PlanTypeGov
                    source_view_data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_gov
                Case LawContentPlanType.PlanTypeAssG
                    source_view_data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assG
                Case LawContentPlanType.PlanTypeAssC
                    source_view_data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assC
                Case LawContentPlanType.PlanTypeCou
                    source_view_data = workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_cou
            End Select

            planHwpCtrl_to.UtilHwp.SetData(source_view_data, False)
            doc_title = parseLawTypeDesc(planHwpCtrl_to, rev_type, doc_type, doc_sub_type)

            ' A stored copy with no parsable title, no data or no text is replaced by a full
            ' template for the target layout.
            If (doc_title.Trim.Length = 0) OrElse (source_view_data = "") OrElse (planHwpCtrl_to.UtilHwp.GetText(False).Trim.Length = 0) Then
                appendDefaultContext(planHwpCtrl_to, RevionPlanContextType.표제부, convertType_to)
            End If
            updateFieldText(planHwpCtrl_to, LawIsExam, False, convertType_to)
            LoadingHelper.ProgressBarPerformStep(50, "")


            ' The layout must be switched before the target is searched. getContentsLocation picks
            ' its heading patterns from m_subm_plan_type, and the target's headings follow the
            ' target layout.
            workspaceDataList.LawViewMainLawDataList.LawContentPlanType = convertType_to
            m_subm_plan_type = convertType_to

            ' Each section is pasted over the body of the matching target section. If the section
            ' is missing on either side it is skipped, and the target keeps its template text.
            If (ATFM_CONTENTS IsNot Nothing) AndAlso (ATFM_CONTENTS.Trim.Length > 0) AndAlso (getContentsLocation(planHwpCtrl_to, RevionPlanContextType.제안이유, "", False, -1) = True) Then
                planHwpCtrl_to.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                planHwpCtrl_to.UtilHwp.InsertData(ATFM_CONTENTS)
            End If
            If (PORP_CONTENTS IsNot Nothing) AndAlso (PORP_CONTENTS.Trim.Length > 0) AndAlso (getContentsLocation(planHwpCtrl_to, RevionPlanContextType.BODY_REASON, "", False, -1) = True) Then
                planHwpCtrl_to.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                planHwpCtrl_to.UtilHwp.InsertData(PORP_CONTENTS)
            End If
            If (DP_CONTENTS IsNot Nothing) AndAlso (DP_CONTENTS.Trim.Length > 0) AndAlso (getContentsLocation(planHwpCtrl_to, RevionPlanContextType.BODY_SUMMARY, "", False, -1) = True) Then
                planHwpCtrl_to.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
                planHwpCtrl_to.UtilHwp.InsertData(DP_CONTENTS)
            End If
            LoadingHelper.ProgressBarPerformStep(54, "")

            If (CPTBL_CONTENTS IsNot Nothing) AndAlso (CPTBL_CONTENTS.Trim.Length > 0) AndAlso (getContentsLocation(planHwpCtrl_to, RevionPlanContextType.법안제목_시행일자_개정명, "", False, -1) = True) Then
                planHwpCtrl_to.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end)
                planHwpCtrl_to.UtilHwp.InsertData(CPTBL_CONTENTS)
            End If
            LoadingHelper.ProgressBarPerformStep(58, "")

            ' The comparison table replaces everything from its heading to the target's last
            ' paragraph.
            If (ASSRP_CONTENTS IsNot Nothing) AndAlso (ASSRP_CONTENTS.Trim.Length > 0) AndAlso (getContentsLocation(planHwpCtrl_to, RevionPlanContextType.COMPARE, "", False, -1) = True) Then
                planHwpCtrl_to.UtilHwp.SelectBlock(m_cont_para_beg, planHwpCtrl_to.UtilHwp.getLastPara())
                planHwpCtrl_to.UtilHwp.InsertData(ASSRP_CONTENTS)
            End If

            ' 법률 plans in the 안 and 의안 layouts get the department block. It is appended only when
            ' neither its heading text nor the F_입안부서 field exists, so repeated conversions do not
            ' add it twice.
            If (workspaceDataList.LawViewMainLawDataList.LawType = LawType.ACT) AndAlso ((convertType_to = LawContentPlanType.PlanTypeGov) Or (convertType_to = LawContentPlanType.PlanTypeCou)) Then
                planHwpCtrl_to.UtilHwp.MoveFileTop()
                Dim findText As String = "의안 소관 부서명"
                If (Not planHwpCtrl_to.UtilHwp.findText(findText, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) And (Not planHwpCtrl_to.UtilHwp.IsExistField("F_입안부서")) Then
                    planHwpCtrl_to.UtilHwp.appendTemplete(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_TAIL_01), True)
                End If
            End If

            LoadingHelper.ProgressBarPerformStep(65, "")


            planHwpCtrl_to.UtilHwp.MoveFileTop()
            Dim plan_data As String = planHwpCtrl_to.UtilHwp.GetData(False)

            plan_data = updateFieldText(plan_data, workspaceDataList.LawViewMainLawDataList.IsExam, False, convertType_to)



            Select Case convertType_to
                Case LawContentPlanType.PlanTypeGov
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_gov = plan_data
                Case LawContentPlanType.PlanTypeAssG
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assG = plan_data
                Case LawContentPlanType.PlanTypeAssC
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_assC = plan_data
                Case LawContentPlanType.PlanTypeCou
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData_cou = plan_data
            End Select
            LoadingHelper.ProgressBarPerformStep(80, "")

            ' The result is stored both in the target's slot and as the current document.
            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.HwpData).HwpData = plan_data


            LoadingHelper.ProgressBarPerformStep(100, "")
        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            UtilLog.DateLog(ex3)
            Throw ex3
        Finally
            ' The loading dialog is closed and both controls disposed on every path. An
            ' interruption leaves workspaceDataList as far as it was written, including
            ' LawContentPlanType once that line has run.
            LoadingHelper.LoadingClose()
            planHwpCtrl_from.Dispose()
            planHwpCtrl_to.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Builds a complete plan from templates for the current law and revision types and the given
    ''' layout. Existing content in RevisedPlanData is cleared first; only the result is written
    ''' back.
    ''' </summary>
    Public Sub makeDocument(ByRef RevisedPlanData As String, ByVal LawIsExam As Boolean, Optional ByVal ContentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)
        Dim API_HWP_CTRL As New LEHwpEdit

        Try

            API_HWP_CTRL.UtilHwp.SetData(RevisedPlanData, False)
            API_HWP_CTRL.UtilHwp.Clear()
            appendDefaultContext(API_HWP_CTRL, RevionPlanContextType.표제부, ContentPlanType)
            updateFieldText(API_HWP_CTRL, LawIsExam, False, ContentPlanType)

            removeBlankPage(API_HWP_CTRL, True)

            ' 총리령 and 법률시행규칙 documents get removePgHd applied.
            If (m_doc_map_type = LawType.OPM Or m_doc_map_type = LawType.OM) Then
                API_HWP_CTRL.UtilHwp.removePgHd()
            End If

            RevisedPlanData = API_HWP_CTRL.UtilHwp.GetData(False)


        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
            API_HWP_CTRL = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Appends template parts. 표제부 means the whole document; any other value appends one part. Open
    ''' replaces the document, so the cover and the 정부안/국회안 body must come first, and later parts
    ''' are appended in document order. Layouts other than these four add nothing.
    ''' </summary>
    Public Sub appendDefaultContext(ByVal planHwpCtrl As LEHwpEdit, ByVal DocContextType As RevionPlanContextType, Optional ByVal ContentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)
        Dim TemplatePath As String = ""

        ' 정부안 and 국회안 ignore DocContextType and always build body, law text, addenda and
        ' comparison table, for every revision type.
        If (ContentPlanType = LawContentPlanType.PlanTypeAssG Or ContentPlanType = LawContentPlanType.PlanTypeAssC) Then

            TemplatePath = ""
            If (m_doc_map_type = LawType.AL) Then
                Select Case m_rev_type
                    Case LawRevType.ENACTMENT, LawRevType.BATCHREVISION
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_ORD_01)
                    Case LawRevType.ALLREVISION
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_ORD_03)
                    Case LawRevType.REPEALED, LawRevType.BATCHREPEALED, LawRevType.PARTREPEALEENACTMENT
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_ORD_04)
                    Case Else
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_ORD_02)
                End Select
            ElseIf (ContentPlanType = LawContentPlanType.PlanTypeAssC) Then
                TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_02)
            Else
                TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ASS_BODY_01)
            End If

            If (TemplatePath.Length > 0) Then
                planHwpCtrl.UtilHwp.Open(TemplatePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
            End If
            TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_REV_03)
            planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)

            TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_AD_01)

            ' Two empty paragraphs keep the addenda apart from the law text above.
            planHwpCtrl.UtilHwp.MovePos(3)
            planHwpCtrl.UtilHwp.InsertText(vbCrLf)
            planHwpCtrl.UtilHwp.InsertText(vbCrLf)
            planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, False)

            TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TBL_01)
            planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)


        ElseIf (ContentPlanType = LawContentPlanType.PlanTypeCou Or ContentPlanType = LawContentPlanType.PlanTypeGov) Then

            ' Only 표제부 and 표지부 open the cover, which replaces what the control held.
            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.표지부) Then

                TemplatePath = ""
                If (m_doc_map_type = LawType.ACT) Or (m_doc_map_type = LawType.PD) Then
                    If (ContentPlanType = LawContentPlanType.PlanTypeGov) Then
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_TIT_01)
                    ElseIf (ContentPlanType = LawContentPlanType.PlanTypeCou) Then
                        TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_TIT_02)
                    End If
                ElseIf (m_doc_map_type = LawType.AL) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_ORD_TIT_01)
                Else
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_LIC_TIT_00)
                End If

                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.Open(TemplatePath, UtilHwpCtrl.OpenModeType.modeEditMode, False)
                End If
            End If



            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.BODY_REASON_PG) Then

                '본문 틀 붙이기..
                TemplatePath = ""
                If (ContentPlanType = LawContentPlanType.PlanTypeCou) Then
                    TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_05
                Else
                    If (m_law_top_type = LawTopType.Law) Then
                        If (m_doc_map_type = LawType.ACT) Or (m_doc_map_type = LawType.PD) Then
                            If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_02
                            Else
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_01
                            End If
                        ElseIf (m_doc_map_type = LawType.OPM) Or (m_doc_map_type = LawType.OM) Or (m_doc_map_type = LawType.훈령) Then
                            If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_04
                            Else
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_03
                            End If
                        Else
                            If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_04
                            Else
                                TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_LIC_BDY_03
                            End If
                        End If
                    ElseIf (m_law_top_type = LawTopType.대통령) Then
                        If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                            TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_ADM_BDY_02
                        Else
                            TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_ADM_BDY_01
                        End If
                    ElseIf (m_law_top_type = LawTopType.AL) Then
                        TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_ORD_BDY_01
                    Else
                        TemplatePath = UtilFolder.GetDocFolder() & "\" & RFiles.LRP_ORD_BDY_01
                    End If
                End If
                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)
                End If
            End If

            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.BODY) Then

                TemplatePath = ""
                If (m_rev_type = LawRevType.ENACTMENT) Or (m_rev_type = LawRevType.PARTREPEALEENACTMENT) Or (m_rev_type = LawRevType.BATCHREPEALED) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_REV_01)
                ElseIf (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_REV_03)
                ElseIf (m_rev_type = LawRevType.ALLREVISION) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_REV_02)
                ElseIf (m_rev_type = LawRevType.REPEALED) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_REV_04)
                End If

                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)
                End If
            End If

            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.APPENDIX_CMD) Then

                TemplatePath = ""
                planHwpCtrl.UtilHwp.MovePos(3)
                planHwpCtrl.UtilHwp.InsertText(vbCrLf)
                planHwpCtrl.UtilHwp.InsertText(vbCrLf)

                If (m_rev_type = LawRevType.REPEALED) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_AD_03)
                ElseIf (m_doc_map_type = LawType.ACT) Or (m_doc_map_type = LawType.PD) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_AD_01)
                Else
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_AD_02)
                End If

                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, False)
                End If
            End If


            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.COMPARE) Then
                TemplatePath = ""
                ' Only partial and batch revisions get a comparison table.
                If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TBL_01)
                End If
                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)
                End If
            End If

            If (DocContextType = RevionPlanContextType.표제부 Or DocContextType = RevionPlanContextType.입안부서정보) Then
                TemplatePath = ""
                ' Department info applies only to 법률, 대통령령 and 조례; other types get nothing.
                If (m_doc_map_type = LawType.ACT) Or (m_doc_map_type = LawType.PD) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_TAIL_01)
                ElseIf (m_doc_map_type = LawType.AL) Then
                    TemplatePath = String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.LRP_COM_TAIL_01)
                End If

                If (TemplatePath.Length > 0) Then
                    planHwpCtrl.UtilHwp.appendTemplete(TemplatePath, True)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares drafted law text for merging. It fixes attachment sections, removes the command
    ''' tag, sets one font with black text and tables, and re-applies styles in the first section.
    ''' It rebuilds the title at the top as a centred, bold 16pt line after 14pt blank lines, and
    ''' formats the 부칙 heading centred, bold and 14pt.
    ''' </summary>
    Public Sub redefineCommandDescript(ByRef cmdHwpCtrl As LEHwpEdit)
        Dim CommandDescriptData As String
        Dim ListNo As Integer = 0
        Dim ParaNo As Integer = 0
        Dim CtrlCount As Integer = 0

        Dim para_cnt As Integer = 0

        Dim strlaw As String = ""


        Dim start_para As Integer = 0

        Dim table_info_list As New List(Of HwpCtrlPos)
        Dim eqed_info_list As New List(Of String)

        CommandDescriptData = cmdHwpCtrl.UtilHwp.GetData(False)

        Dim crevision_command As New HwpRevisedCommand
        crevision_command.fixDevideAttacheSectors(CommandDescriptData)
        cmdHwpCtrl.UtilHwp.SetData(CommandDescriptData, False)

        cmdHwpCtrl.UtilHwp.MovePos(2)

        cmdHwpCtrl.UtilHwp.MovePos(6)

        removeCommandTag(cmdHwpCtrl)

        cmdHwpCtrl.UtilHwp.SelectAll()
        cmdHwpCtrl.UtilHwp.hwpCtrlSetFontFace(ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 0, True, "")
        cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)

        ' ParaNo taken here is where the style walk below stops.
        cmdHwpCtrl.UtilHwp.GetPos(para_cnt, ParaNo, start_para)

        cmdHwpCtrl.UtilHwp.getTbCtrlPos(table_info_list, True)
        cmdHwpCtrl.UtilHwp.getImgCtrlPos(table_info_list, False)
        cmdHwpCtrl.UtilHwp.getEqedCtrlPos(table_info_list, eqed_info_list, True)

        Dim table_list As Integer = 0, table_para As Integer = 0, table_pos As Integer = 0
        For Each table_info In table_info_list
            cmdHwpCtrl.UtilHwp.SetPos(table_info.Line, table_info.Para, table_info.Pos)
            cmdHwpCtrl.UtilHwp.MoveParaBegin()
            cmdHwpCtrl.UtilHwp.MoveTableRightCell()
            cmdHwpCtrl.UtilHwp.GetPos(table_list, table_para, table_pos)
            LawUtil.SetTableBlockColor(cmdHwpCtrl, table_list + 1, 0, 0, RGB(0, 0, 0))
        Next


        strlaw = cmdHwpCtrl.UtilHwp.GetText(False)
        If (strlaw Is Nothing) OrElse (strlaw.Trim.Length = 0) Then
            strlaw = cmdHwpCtrl.UtilHwp.GetText(False)
        End If
        If (strlaw Is Nothing) Then
            Exit Sub
        End If
        Dim before_law_name As String = ""
        Dim start_ansi As Boolean = False
        Dim lines() As String = strlaw.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        cmdHwpCtrl.UtilHwp.MovePos(2)


        Dim para_style As New List(Of Integer)
        Dim cur_para As Integer = 0
        Dim style_end_para As Integer = ParaNo

        ' Records each paragraph's style up to ParaNo. style_end_para becomes the paragraph before
        ' the first one in a section numbered above 1, so styles are re-applied only in the first
        ' section.
        While (True)
            If (cur_para = ParaNo) Then
                Exit While
            End If
            para_style.Add(UtilString.toInt(cmdHwpCtrl.UtilHwp.GetStyleHwpCtrl()))
            cmdHwpCtrl.UtilHwp.MovePos(10)
            cmdHwpCtrl.UtilHwp.GetPos(ListNo, cur_para, CtrlCount)
            cmdHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)
            If (m_indi_sec_no > 1) And (style_end_para = ParaNo) Then
                style_end_para = cur_para - 1
            End If
        End While
        cmdHwpCtrl.UtilHwp.MovePos(2)
        For iloop = 0 To para_style.Count - 1
            If style_end_para <= iloop Then Exit For
            Dim paraStyleNum As Integer = 0
            paraStyleNum = para_style.Item(iloop)
            If (paraStyleNum >= 0) Then
                ' Style 9 goes first so every paragraph starts from the same base before its own
                ' style.
                cmdHwpCtrl.UtilHwp.ApplyStyle(9, False)
                cmdHwpCtrl.UtilHwp.ApplyStyle(paraStyleNum, False)
            End If
            If (paraStyleNum = 10) Then '제목..
                cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            End If
            cmdHwpCtrl.UtilHwp.MovePos(10)
        Next


        ' Only the first non-blank line is checked, and the title is rebuilt only when it starts
        ' with m_doc_name.
        For Each iLine As String In lines
            If (iLine IsNot Nothing) AndAlso (m_doc_name IsNot Nothing) AndAlso (iLine.Trim.Length > 0) Then
                If (iLine.Trim.StartsWith(m_doc_name)) Then
                    before_law_name = iLine.Trim
                    start_ansi = True
                    Exit For
                Else
                    Exit For
                End If
            End If
        Next

        If (start_ansi) Then

            Dim row As Integer = m_indi_line_pos
            Dim para As Integer = m_indi_para_pos


            Dim para_pos_info1 As Integer = 0, para_pos_info2 As Integer = 0, para_pos_info3 As Integer = 0

            cmdHwpCtrl.UtilHwp.MoveToBegin()
            cmdHwpCtrl.UtilHwp.findText(before_law_name, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")

            cmdHwpCtrl.UtilHwp.MovePos(10)
            cmdHwpCtrl.UtilHwp.MovePos(6)

            ' Looks at most up to paragraph 5 for a paragraph ending past position 0. The title
            ' line is then selected and deleted so it can be written again below with fixed
            ' formatting.
            While (para_pos_info2 < 5)
                cmdHwpCtrl.UtilHwp.MoveParaEnd()
                cmdHwpCtrl.UtilHwp.GetPos(para_pos_info1, para_pos_info2, para_pos_info3)
                If (para_pos_info3 > 0) Then
                    Exit While
                End If
                cmdHwpCtrl.UtilHwp.MovePos(10)
            End While

            cmdHwpCtrl.UtilHwp.MovePos(6)
            cmdHwpCtrl.UtilHwp.HwpRun("Select")
            cmdHwpCtrl.UtilHwp.MovePos(2)
            cmdHwpCtrl.UtilHwp.HwpRun("Delete")

            ' For full revisions, a paragraph that is exactly the law name within the next six
            ' paragraphs gets ParaShape_BreakNonLatinWord(False).
            If (m_rev_type = LawRevType.ALLREVISION) Then

                Dim para_page As Integer = cmdHwpCtrl.UtilHwp.GetPara()

                Dim para_con As Integer = 0
                Dim strcon As String = ""

                While (True)

                    strcon = cmdHwpCtrl.UtilHwp.GetParaText(-1)
                    If (strcon.Trim = m_doc_name) Then
                        cmdHwpCtrl.UtilHwp.SelectPara()
                        cmdHwpCtrl.UtilHwp.ParaShape_BreakNonLatinWord(False)

                    End If
                    para_con += 1
                    If (para_con > 5) Then
                        Exit While
                    End If
                    cmdHwpCtrl.UtilHwp.MoveNextPara()
                End While
                cmdHwpCtrl.UtilHwp.SetPos(0, para_page, 0)
            End If

            cmdHwpCtrl.UtilHwp.MoveToBegin()
            cmdHwpCtrl.UtilHwp.MovePos(6)
            cmdHwpCtrl.UtilHwp.setFontSize(14, "")
            cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
            cmdHwpCtrl.UtilHwp.setFontBold(False, "")
            ' Two empty paragraphs are inserted first and the title goes into the first one, so
            ' the title is followed by a 14pt blank line.
            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
            cmdHwpCtrl.UtilHwp.InsertText(vbCrLf)
            cmdHwpCtrl.UtilHwp.MoveToBegin()
            cmdHwpCtrl.UtilHwp.MovePos(6)
            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
            cmdHwpCtrl.UtilHwp.setFontBold(True, "")
            cmdHwpCtrl.UtilHwp.setFontSize(16, "")
            cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(16, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")


            cmdHwpCtrl.UtilHwp.InsertText(before_law_name)
            cmdHwpCtrl.UtilHwp.ParaShape_BreakNonLatinWord(False)

            If (m_rev_type = LawRevType.ALLREVISION) Then
                cmdHwpCtrl.UtilHwp.MoveNextPara()
                Dim strPara As String = ""
                Dim para_loop As Integer = 0

                ' Makes up to 11 searches for a paragraph that is exactly the law name; that one
                ' is centred, bold and 16pt.
                While (True)
                    If para_loop > 10 Then Exit While
                    cmdHwpCtrl.UtilHwp.findText(m_doc_name, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                    cmdHwpCtrl.UtilHwp.MoveParaBegin()
                    cmdHwpCtrl.UtilHwp.GetTextPara(strPara)
                    If (strPara.Trim.Equals(m_doc_name)) Then
                        cmdHwpCtrl.UtilHwp.MoveParaEnd()
                        cmdHwpCtrl.UtilHwp.GetPos(para_pos_info1, para_pos_info2, para_pos_info3)
                        cmdHwpCtrl.UtilHwp.SelectText(para_pos_info2, 0, para_pos_info2, para_pos_info3)

                        cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
                        cmdHwpCtrl.UtilHwp.setFontBold(True, "")
                        cmdHwpCtrl.UtilHwp.setFontSize(16, "")
                        Exit While
                    End If
                    cmdHwpCtrl.UtilHwp.MoveNextPara()
                    para_loop += 1
                End While


            End If
        End If

        '부칙 찾기..
        If (getContentsLocation(cmdHwpCtrl, RevionPlanContextType.APPENDIX_CMD, "", False, -1)) Then

            cmdHwpCtrl.UtilHwp.SetPos(m_indi_list_pos, m_indi_para_pos, 0)
            cmdHwpCtrl.UtilHwp.SelectPara()
            cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
            cmdHwpCtrl.UtilHwp.setFontSize(14, "")
            cmdHwpCtrl.UtilHwp.setFontBold(True, "")
            cmdHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")

        End If

    End Sub

    ''' <summary>
    ''' Deletes every occurrence of DOCUMENT_COMMAND_FIX_CONTENTS, re-reading the whole text after
    ''' each deletion until none is left.
    ''' </summary>
    Public Sub removeCommandTag(ByRef inHwpCtrl As LEHwpEdit)
        Dim findtext() As String = Nothing, findtextsing As String = Nothing
        ReDim findtext(0)
        findtext(0) = ContentsDefined.DOCUMENT_COMMAND_FIX_CONTENTS

        For Each findtextsing In findtext
            While (InStr(inHwpCtrl.UtilHwp.GetText(False), findtextsing) > 0)
                inHwpCtrl.UtilHwp.findText(findtextsing, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                inHwpCtrl.UtilHwp.HwpRun("Delete")
            End While
        Next

    End Sub

    Public Sub addADToCommand(ByVal LawViewMainLawDataList As LawViewMainLawData, ByRef CommandDescriptData As String)
        Dim cmdHwpCtrl As New LEHwpEdit

        Try

            cmdHwpCtrl.UtilHwp.SetData(CommandDescriptData, False)

            CommandDescriptData = cmdHwpCtrl.UtilHwp.GetData(False)

        Catch ex As Exception
            Throw ex
        Finally
            cmdHwpCtrl.Dispose()
            cmdHwpCtrl = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the law text of a plan with the drafted law text in CommandDescriptData. It then
    ''' appends the comparison table for partial and batch revisions and restores the department
    ''' block. Returns the new plan data; on thread interruption it returns RevisedPlanData as
    ''' passed in.
    ''' </summary>
    Public Function applyRevisionResult(ByVal RevisedPlanData As String, ByVal CommandDescriptData As String, ByVal CompareDescriptData As String, ByVal ADContentsData As String, ByVal ATFMAttachedData As String, ByVal LawIsExam As Boolean, Optional ByVal chkLawAss As Boolean = False) As String
        Dim KMG_CHECKED As Boolean = True
        Dim REVIEW_RESULT As String
        Dim PlanHwpCtrl As LEHwpEdit


        REVIEW_RESULT = RevisedPlanData

        Dim APIHwpCtrl As New LEHwpEdit
        Dim AT_FM_HwpCtrl As New LEHwpEdit
        PlanHwpCtrl = New LEHwpEdit

        Try
            Dim sel_start_para As Integer = 0
            Dim sel_start_pos As Integer = 0
            Dim bp_para_pos As Integer = 0

            Dim sel_end_para As Integer = 0
            Dim sel_end_pos As Integer = 0


            APIHwpCtrl.SetData(RevisedPlanData, False)

            ' An empty plan gets a template first, so the law-text section can be located.
            If (APIHwpCtrl.UtilHwp.GetText(False).Trim.Length = 0) Then
                makeDocument(RevisedPlanData, False, m_subm_plan_type)
                APIHwpCtrl.SetData(RevisedPlanData, False)
            End If

            PlanHwpCtrl.UtilHwp.SetData(CommandDescriptData, False)
            PlanHwpCtrl.UtilHwp.removeAllMemoCtrl()

            Dim doc_ansi_check As Boolean = False
            Dim plan_ansi_check As Boolean = False
            Dim text_plan As String = PlanHwpCtrl.UtilHwp.GetText(False)

            If (text_plan IsNot Nothing) AndAlso (text_plan.Trim.Length > 0) Then
                Dim lines_parse() As String = text_plan.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                ' When the drafted text has no 부칙 line, the addenda data is handed to
                ' LawUtil.getCurAdContHwp together with the drafted text.
                For Each line_item In lines_parse
                    If (UtilString.removeBlank(line_item) = "부칙") Then
                        doc_ansi_check = True
                        Exit For
                    End If
                Next

                For Each line_item In lines_parse
                    If (Regex.IsMatch(line_item, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)) Then
                        plan_ansi_check = True
                        Exit For
                    End If
                Next
                If (doc_ansi_check = False) Then
                    Dim palnHwpCtrl As New LEHwpEdit
                    Try
                        palnHwpCtrl.UtilHwp.SetData(ADContentsData, False)
                        LawUtil.getCurAdContHwp(PlanHwpCtrl, palnHwpCtrl)

                    Catch ex As Exception
                        Throw ex
                    Finally
                        palnHwpCtrl.Dispose()
                    End Try
                End If
            End If

            redefineCommandDescript(PlanHwpCtrl)


            Dim check_data As Boolean = False
            Dim ATFM_CHECK As Boolean = False
            Dim org_list_pos As String = ""
            Dim org_para_pos As String = ""

            check_data = getContentsLocation(APIHwpCtrl, RevionPlanContextType.BODY, "", False, -1)
            ' Without a law-text section, the plan is rebuilt as an 안 template whatever
            ' m_subm_plan_type holds, and its earlier content is lost.
            If (check_data = False) Then
                APIHwpCtrl.UtilHwp.SelectAll()
                APIHwpCtrl.UtilHwp.HwpRun("Delete")
                RevisedPlanData = APIHwpCtrl.UtilHwp.GetData(False)
                makeDocument(RevisedPlanData, LawIsExam, LawContentPlanType.PlanTypeGov)
                APIHwpCtrl.UtilHwp.SetData(RevisedPlanData, False)
            End If

            APIHwpCtrl.UtilHwp.MovePos(3)
            APIHwpCtrl.UtilHwp.MovePos(7)
            ' GetPos fills list, paragraph and position in that order. So sel_start_pos receives a
            ' list number, and sel_end_para marks the end of the block deleted below.
            APIHwpCtrl.UtilHwp.GetPos(sel_start_pos, sel_end_para, sel_end_pos)
            If (getContentsLocation(APIHwpCtrl, RevionPlanContextType.BODY, "", False, -1)) Then

                ' With chkLawAss, deletion starts after the section's first paragraph; otherwise
                ' it starts after the paragraph where the heading cursor was recorded.
                If (chkLawAss) Then
                    sel_start_para = m_cont_para_beg
                Else
                    sel_start_para = m_indi_para_pos
                End If
                ATFM_CHECK = False
                ' The department and contact values are read before the deletion, which removes
                ' the block holding their fields. org_list_pos holds the department text and
                ' org_para_pos the formatted contact number.
                If (getContentsLocation(APIHwpCtrl, RevionPlanContextType.입안부서정보, "", False, -1) = True) Then

                    sel_start_pos = m_indi_list_pos
                    bp_para_pos = m_indi_para_pos
                    org_list_pos = APIHwpCtrl.UtilHwp.GetFieldText("F_입안부서")
                    org_para_pos = CStr(UtilString.getPhoneNoDiplay(APIHwpCtrl.UtilHwp.GetFieldText("F_연락처")))
                    ATFM_CHECK = True

                    If (bp_para_pos > 0) Then
                        bp_para_pos = bp_para_pos - 1
                    End If
                Else

                    If APIHwpCtrl.UtilHwp.IsExistField("F_입안부서") Then
                        org_list_pos = APIHwpCtrl.UtilHwp.GetFieldText("F_입안부서")
                        org_para_pos = CStr(UtilString.getPhoneNoDiplay(APIHwpCtrl.UtilHwp.GetFieldText("F_연락처")))
                        ATFM_CHECK = True
                        If (bp_para_pos > 0) Then
                            bp_para_pos = bp_para_pos - 1
                        End If
                    End If

                End If

                If (bp_para_pos <= 0) Then
                    bp_para_pos = sel_end_para
                End If
            End If

            ' Everything from after the start paragraph to the end goes: old law text, addenda,
            ' comparison table and department block.
            APIHwpCtrl.UtilHwp.SelectBlock((sel_start_para + 1), sel_end_para)
            APIHwpCtrl.UtilHwp.Delete()
            APIHwpCtrl.UtilHwp.MovePos(3)
            APIHwpCtrl.UtilHwp.MovePrevPara()
            APIHwpCtrl.UtilHwp.MoveParaEnd()
            If (chkLawAss = False) Then
                APIHwpCtrl.UtilHwp.InsertText(vbCrLf)
            End If

            APIHwpCtrl.UtilHwp.setFontSize(14, "")
            APIHwpCtrl.UtilHwp.setFontBold(False, "")
            APIHwpCtrl.UtilHwp.MovePos(3)
            APIHwpCtrl.UtilHwp.MovePos(7)
            ' This end position marks where the appended data joins the existing text.
            APIHwpCtrl.UtilHwp.GetPos(sel_start_pos, sel_end_para, sel_end_pos)

            APIHwpCtrl.UtilHwp.appendHwpData(PlanHwpCtrl.UtilHwp.GetData(False), False)


            ' If the join between the old end and the first appended paragraph holds no text, the
            ' break is removed so no blank line is left there.
            APIHwpCtrl.UtilHwp.SelectBlock(sel_end_para, sel_end_pos, sel_end_para + 1, 0)
            If (APIHwpCtrl.UtilHwp.GetText(True).Trim.Length = 0) Then
                APIHwpCtrl.UtilHwp.Delete()
            End If

            APIHwpCtrl.UtilHwp.MovePos(3)
            APIHwpCtrl.UtilHwp.MovePos(7)

            ' Only partial and batch revisions get a comparison table.
            If (m_rev_type = LawRevType.PARTREVISION) Or (m_rev_type = LawRevType.BATCHREVISION) Then
                APIHwpCtrl.UtilHwp.InsertHWPFileData(CompareDescriptData)
            End If

            APIHwpCtrl.UtilHwp.MovePos(3)
            APIHwpCtrl.UtilHwp.MovePos(7)

            ' The body runs at most once. With chkLawAss, or when no department data was found,
            ' the department block is not restored.
            While (ATFM_CHECK = True AndAlso chkLawAss = False)
                appendDefaultContext(APIHwpCtrl, RevionPlanContextType.입안부서정보, LawContentPlanType.PlanTypeGov)

                ' Saved values win. The user profile fills whatever was empty, trying AgendaPhone
                ' before Phone.
                If (org_list_pos Is Nothing) OrElse (org_list_pos.Trim.Length = 0) Then
                    org_list_pos = LawEditorProgramInfo.LawUserInfo.AgendaDept
                End If

                If (org_para_pos Is Nothing) OrElse (org_para_pos.Trim.Length = 0) Then
                    org_para_pos = CStr(UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.AgendaPhone))
                    If (org_para_pos.Trim.Length = 0) Then
                        org_para_pos = CStr(UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone))
                    End If
                End If

                setTextField(APIHwpCtrl, True, "F_입안부서", org_list_pos)
                setTextField(APIHwpCtrl, True, "F_연락처", org_para_pos)

                ' Review fields are written only when empty. KMG_CHECKED is True, so the ElseIf
                ' branch is the LawIsExam = True case.
                If (APIHwpCtrl.UtilHwp.GetFieldText("F_법제처 심사").Length <= 0) Then
                    If (LawIsExam = False) Then
                        setTextField(APIHwpCtrl, True, "F_법제처 심사", "법제처 심사 전")
                    ElseIf (LawIsExam = KMG_CHECKED) Then
                        setTextField(APIHwpCtrl, True, "F_법제처 심사", "법제처 심사를 마침")
                    End If
                End If

                If (APIHwpCtrl.UtilHwp.GetFieldText("F_법무담당관 심사").Length <= 0) Then
                    If (LawIsExam = False) Then
                        setTextField(APIHwpCtrl, True, "F_법무담당관 심사", "법무담당관 심사 전")
                    ElseIf (LawIsExam = KMG_CHECKED) Then
                        setTextField(APIHwpCtrl, True, "F_법무담당관 심사", "법무담당관 심사를 마침")
                    End If
                End If

                Exit While
            End While

            APIHwpCtrl.UtilHwp.removeBlankPage()
            REVIEW_RESULT = APIHwpCtrl.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            APIHwpCtrl.Dispose()
            APIHwpCtrl = Nothing
            AT_FM_HwpCtrl.Dispose()
            AT_FM_HwpCtrl = Nothing
            PlanHwpCtrl.Dispose()
            PlanHwpCtrl = Nothing
        End Try

        Return REVIEW_RESULT
    End Function

    ''' <summary>
    ''' Removes leading content up to the start of the body, walking paragraphs from the top. It
    ''' deletes everything before the first paragraph containing "1.". Otherwise, when text or a
    ''' table first shows up after page 1, it deletes the page-1 paragraphs. With bAnn, paragraph 0
    ''' of the current list becomes left-aligned, bold and 15pt. The saved cursor is restored at the
    ''' end even though paragraphs before it may have been deleted.
    ''' </summary>
    Public Sub removeBlankPage(ByVal planHwpCtrl As LEHwpEdit, Optional ByVal bAnn As Boolean = False)
        Dim prev_text As String = ""
        Dim ctrl_name As String = ""
        Dim linechk_cnt As Integer = 0

        Dim prev_para As Integer = 0
        Dim cur_list As Integer = 0
        Dim cur_para As Integer = 0
        Dim nx_col As Integer = 0
        Dim bsingle_para As Boolean = False


        Dim save_list As Integer = 0
        Dim cur_para_1 As Integer = 0
        Dim cur_pos As Integer = 0

        planHwpCtrl.UtilHwp.GetPos(save_list, cur_para_1, cur_pos)
        planHwpCtrl.UtilHwp.MovePos(2)


        Dim table_info_list As New List(Of HwpCtrlPos)
        ' Table positions are collected once, and a paragraph holding a table counts as content.
        planHwpCtrl.UtilHwp.getTbCtrlPos(table_info_list, True)

        bsingle_para = False

        Dim SectOffSetCnt As Integer, SectNum As Integer, PageNo As Integer, ColNo As Integer, RowNo As Integer, LineOffset As Integer, InsOver As Integer

        While (True)

            planHwpCtrl.UtilHwp.GetPos(cur_list, cur_para, nx_col)
            planHwpCtrl.UtilHwp.KeyIndicator(SectOffSetCnt, SectNum, PageNo, ColNo, RowNo, LineOffset, InsOver, ctrl_name)


            planHwpCtrl.UtilHwp.GetTextPara(prev_text)


            For Each table_info In table_info_list
                If table_info.List = cur_list And table_info.Para = cur_para Then
                    ' bsingle_para is never reset, so after the first table paragraph every later
                    ' step ends the walk.
                    bsingle_para = True
                    Exit For
                End If
            Next

            ' prev_para tracks the last paragraph seen on page 1, and the deletions below stop
            ' there.
            If (PageNo = 1) Then
                prev_para = cur_para
            Else
                planHwpCtrl.UtilHwp.hasTableObjectInLine(cur_para, -1)
            End If

            ' InStr finds "1." anywhere in the paragraph, not only at its start. Example on page
            ' 1: "1." in paragraph 4 deletes paragraphs 0 to 3.
            If (InStr(prev_text.Trim, "1.") > 0) Then
                planHwpCtrl.UtilHwp.MoveParaBegin()
                planHwpCtrl.UtilHwp.SelectBlock(0, 0, prev_para, 0)
                planHwpCtrl.UtilHwp.Delete()
                If (bAnn = False) Then
                    Exit While
                Else
                    Dim cur_list_loc As Integer = 0
                    Dim cur_para_loc As Integer = 0
                    Dim cur_pos_loc As Integer = 0
                    planHwpCtrl.UtilHwp.GetPos(cur_list_loc, cur_para_loc, cur_pos_loc)
                    planHwpCtrl.UtilHwp.SetPos(cur_list, 0, 0)
                    planHwpCtrl.UtilHwp.SelectPara()
                    planHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
                    planHwpCtrl.UtilHwp.setFontBold(True, "")
                    planHwpCtrl.UtilHwp.setFontSize(15, "")
                    planHwpCtrl.UtilHwp.SetPos(cur_list_loc, cur_para_loc, cur_pos_loc)
                    Exit While
                End If

            End If

            ' After 21 blank paragraphs the walk stops as if content were found. On page 1 nothing
            ' is deleted. Otherwise paragraphs 0 to prev_para go: if page 1 ends at paragraph 7,
            ' paragraphs 0 to 7 are deleted.
            If (prev_text.Trim.Length > 0) Or (linechk_cnt > 20) Or (bsingle_para = True) Then
                If (PageNo <= 1) Then
                    Exit While
                End If
                planHwpCtrl.UtilHwp.SelectBlock(0, 0, prev_para + 1, 0)
                planHwpCtrl.UtilHwp.Delete()
                Exit While
            End If

            linechk_cnt += 1
            planHwpCtrl.UtilHwp.MovePos(10)
            planHwpCtrl.UtilHwp.MovePos(6)
        End While

        planHwpCtrl.UtilHwp.SetPos(save_list, cur_para_1, cur_pos)

    End Sub

    ''' <summary>
    ''' Computes page counts for the law text (cmdPageCount), 별표 attachments (ATpageCount) and 별지
    ''' forms (FMpageCount). cmdPageCount is at least 1; the other two are at least 0.
    ''' </summary>
    Public Sub calcPageCount(ByVal RevisedPlanData As String, ByRef cmdPageCount As Integer, ByRef ATpageCount As Integer, ByRef FMpageCount As Integer)
        Dim PlanHwpCtrl As New LEHwpEdit
        Try

            PlanHwpCtrl.UtilHwp.SetData(RevisedPlanData, False)

            Dim fm_ref_para, at_ref_para As Integer

            getContentsLocation(PlanHwpCtrl, RevionPlanContextType.BODY, "", False, -1)
            PlanHwpCtrl.UtilHwp.SetPos(0, m_cont_para_beg, 0)
            fm_ref_para = PlanHwpCtrl.UtilHwp.getPageNo()

            getContentsLocation(PlanHwpCtrl, RevionPlanContextType.APPENDIX_CMD, "", False, -1)
            PlanHwpCtrl.UtilHwp.SetPos(0, m_cont_para_end, 0)
            at_ref_para = PlanHwpCtrl.UtilHwp.getPageNo()

            cmdPageCount = 0
            ' Counts pages from the law-text start to the addenda end, inclusive: start on page 3
            ' and end on page 5 give 3. A reversed range gives 0 here and 1 after the clamp below.
            If (fm_ref_para > 0) AndAlso (fm_ref_para <= at_ref_para) Then
                cmdPageCount = at_ref_para - fm_ref_para + 1
            End If

            PlanHwpCtrl.UtilHwp.MovePos(3)
            PlanHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)

            ' Attachments are taken to end at cur_pg_num: the comparison-table start when there is
            ' one, otherwise the page reached by MovePos(3).
            Dim cur_pg_num As Integer = m_indi_prn_pgno

            If (getContentsLocation(PlanHwpCtrl, RevionPlanContextType.COMPARE, "", False, -1)) Then
                PlanHwpCtrl.UtilHwp.SetPos(0, m_cont_para_beg, 0)
                cur_pg_num = PlanHwpCtrl.UtilHwp.getPageNo()
            End If

            Dim AT_POS_LIST As New List(Of String)
            Dim FM_POS_LIST As New List(Of String)
            Dim AD_POS_LIST As New List(Of String)
            Dim cur_at_fm_num As String = ""
            Dim at_add_fm_list As New List(Of Integer)
            Dim CmdAPI As New HwpRevisedCommand

            CmdAPI.devidedAttachedContents(RevisedPlanData, AT_POS_LIST, FM_POS_LIST, AD_POS_LIST, at_add_fm_list)
            ATpageCount = 0
            FMpageCount = 0
            Dim at_start_pg As Integer = 0
            Dim fm_start_pg As Integer = 0

            ' at_start_pg holds the first attachment's page. On the first switch from a non-별지
            ' entry to a 별지 entry, ATpageCount becomes the 별지 page minus at_start_pg, and
            ' at_start_pg moves to the 별지 page. Entries with paragraph 0 or no position are
            ' skipped.
            For attach_count = 0 To AT_POS_LIST.Count - 1
                cur_at_fm_num = AT_POS_LIST.Item(attach_count)
                If (at_add_fm_list.Count > attach_count) AndAlso (at_add_fm_list.Item(attach_count) > 0) Then
                    PlanHwpCtrl.UtilHwp.MovePos(0, at_add_fm_list.Item(attach_count), 0)
                    PlanHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)
                    If (at_start_pg = 0) Then
                        at_start_pg = m_indi_prn_pgno
                    End If
                    fm_start_pg = m_indi_prn_pgno
                    If (fm_start_pg > 0) AndAlso
                        (attach_count > 0) AndAlso
                        (Not (AT_POS_LIST.Item(attach_count - 1).Contains("별지"))) AndAlso
                        (cur_at_fm_num.Contains("별지")) AndAlso
                        (ATpageCount = 0) Then

                        ATpageCount = fm_start_pg - at_start_pg
                    End If

                    If (attach_count > 0) AndAlso (Not (AT_POS_LIST.Item(attach_count - 1).Contains("별지"))) AndAlso (AT_POS_LIST.Item(attach_count).Contains("별지")) Then
                        at_start_pg = m_indi_prn_pgno
                    End If
                End If

            Next
            ' The last run is measured up to cur_pg_num. Example: 별표 from page 6, 별지 from page 9
            ' and comparison table on page 12 give ATpageCount 9 - 6 = 3 and FMpageCount 12 - 9 =
            ' 3.
            If (AT_POS_LIST.Count > 0) AndAlso (fm_start_pg > 0) Then
                If (AT_POS_LIST.Item(AT_POS_LIST.Count - 1).Contains("별지")) Then
                    FMpageCount = cur_pg_num - at_start_pg
                Else
                    ATpageCount = cur_pg_num - at_start_pg
                End If
            End If

            If (cmdPageCount <= 0) Then
                cmdPageCount = 1
            End If
            If (ATpageCount < 0) Then
                ATpageCount = 0
            End If
            If (FMpageCount < 0) Then
                FMpageCount = 0
            End If

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            PlanHwpCtrl.Dispose()
            PlanHwpCtrl = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Works like parseLawTypeDesc on data. In the line scan, a trailing parenthesized part is cut
    ''' first: "○○법 일부개정법률안(○○)" is read as "○○법 일부개정법률안". A line starting with "(" is not cut.
    ''' Returns "" when no title is found or the thread is interrupted.
    ''' </summary>
    Public Function parseLawInfo(ByVal inHwpData As String, _
                                Optional ByRef titleRevDesc As String = "", _
                                Optional ByRef revType As LawRevType = LawRevType.PARTREVISION, _
                                Optional ByRef topType As LawTopType = LawTopType.Law, _
                                Optional ByRef subtype As LawType = LawType.ACT) As String

        Dim API_HWP_CTRL As New LEHwpEdit
        Try
            API_HWP_CTRL.SetData(inHwpData, False)

            Dim content As String = API_HWP_CTRL.UtilHwp.GetText(False).Trim
            Dim lines As String() = content.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            If (API_HWP_CTRL.UtilHwp.IsExistField("F_법규안명")) Then
                titleRevDesc = UtilString.NTrim(API_HWP_CTRL.UtilHwp.GetFieldText("F_법규안명").Trim, False)
            Else
                For Each iLine In lines
                    If (iLine.IndexOf("(") > 0) AndAlso (iLine.IndexOf(")") > iLine.IndexOf("(")) AndAlso (iLine.Trim.EndsWith(")")) Then
                        iLine = iLine.Substring(0, iLine.IndexOf("(")).Trim
                    End If
                    If (iLine.Trim.Length > 5) AndAlso (iLine.Trim.EndsWith("안")) Then
                        titleRevDesc = iLine.Trim
                        Exit For
                    End If
                Next

            End If
            If (titleRevDesc IsNot Nothing) AndAlso (titleRevDesc.Trim.Length > 0) Then
                Return UtilContents.parseRevDocTitle(titleRevDesc, revType, topType, subtype)
            Else
                Return ""
            End If

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the trimmed plain text of one section, or "" when the section is not found. Other
    ''' sections than 제안이유및주요내용 skip their heading when the range has more than one paragraph.
    ''' m_cont_para_beg is changed as a side effect.
    ''' </summary>
    Public Function getContentsText(ByVal inHwpData As String, _
                                    ByVal docContentsType As RevionPlanContextType) As String

        Dim API_HWP_CTRL As New LEHwpEdit

        Dim result_text As String = ""

        Try
            API_HWP_CTRL.SetData(inHwpData, False)

            API_HWP_CTRL.SetData(inHwpData, False)
            getContentsLocation(API_HWP_CTRL, docContentsType, "", False, -1)

            If (m_cont_para_beg < 0) OrElse (m_cont_para_end < 0) Then
                Return ""
            End If
            If (docContentsType <> RevionPlanContextType.BODY_REASON_PG) AndAlso (m_cont_para_beg < m_cont_para_end) Then
                m_cont_para_beg = m_cont_para_beg + 1
            End If

            Dim YPos_S As Integer = 0
            Dim YPos_E As Integer = 0
            Dim XPos As Integer = 0
            API_HWP_CTRL.UtilHwp.MovePos(3)
            API_HWP_CTRL.UtilHwp.GetPos(YPos_S, YPos_E, XPos)

            API_HWP_CTRL.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveCurList, m_cont_para_beg, 0)

            ' Reads at most 1001 paragraphs. It stops at m_cont_para_end or at YPos_E, the
            ' paragraph reached by MovePos(3).
            For idx As Integer = 0 To 1000
                Dim iPara_text As String = ""
                API_HWP_CTRL.UtilHwp.MoveParaBegin()
                API_HWP_CTRL.UtilHwp.GetTextPara(iPara_text)
                result_text = result_text & iPara_text
                Dim cur_col As Integer = 0
                API_HWP_CTRL.UtilHwp.GetPos(YPos_S, cur_col, XPos)
                If (cur_col = YPos_E) Then
                    Exit For
                ElseIf (cur_col = m_cont_para_end) Then
                    Exit For
                End If
                API_HWP_CTRL.UtilHwp.MoveNextPara()
            Next


        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
        End Try
        Return UtilString.TrimRight(UtilString.NTrim(result_text, False))
    End Function

    ''' <summary>
    ''' Returns the HWP data of one section, restyled. removeBlankLine trims blank lines and looks
    ''' for attachment headings. hasATFMAttachedText reports whether such headings were found;
    ''' passing True skips one of those checks. The result is the whole temporary document; the
    ''' selection only limits which paragraphs get the font.
    ''' </summary>
    Public Function getContentsData(ByVal inHwpData As String, _
                                    ByVal docContentsType As RevionPlanContextType, _
                                    Optional ByVal fontSize As Integer = -1, _
                                    Optional ByVal removeBlankLine As Boolean = False, _
                                    Optional ByRef hasATFMAttachedText As Boolean = False _
                                    ) As String

        Dim API_HWP_CTRL As New LEHwpEdit
        Dim TEMP_HWP_CTRL As New LEHwpEdit
        Dim hwp_paste_data As String = ""

        Try
            API_HWP_CTRL.SetData(inHwpData, False)
            API_HWP_CTRL.UtilHwp.MoveFileTop()

            getContentsLocation(API_HWP_CTRL, docContentsType, "", False, -1)

            ' A range of -1 or 0 at both ends counts as not found. The search is repeated once
            ' after the data passes through TextCorrectUtil.updateSpecCharsHwp.
            If (m_cont_para_beg = -1 Or m_cont_para_beg = 0) And (m_cont_para_end = -1 Or m_cont_para_end = 0) Then
                Dim corr_text As New TextCorrectUtil
                inHwpData = corr_text.updateSpecCharsHwp(inHwpData, 0, Nothing, 0, False)
                API_HWP_CTRL.SetData(inHwpData, False)

                getContentsLocation(API_HWP_CTRL, docContentsType, "", False, -1)
            End If

            ' Only 제안이유및주요내용 keeps its heading paragraph; the other types start one paragraph
            ' after it.
            If (docContentsType = RevionPlanContextType.BODY_REASON_PG) Then
                API_HWP_CTRL.UtilHwp.SelectBlock(m_cont_para_beg, m_cont_para_end)
            Else
                API_HWP_CTRL.UtilHwp.SelectBlock(m_cont_para_beg + 1, m_cont_para_end)
            End If

            ' These three types are pasted into the COM_TMPT_01 template and take its styles.
            ' Others go into an empty control.
            If (docContentsType = RevionPlanContextType.APPENDIX_CMD) Or (docContentsType = RevionPlanContextType.BODY_REASON) Or (docContentsType = RevionPlanContextType.BODY_SUMMARY) Then
                TEMP_HWP_CTRL.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)
            End If
            API_HWP_CTRL.UtilHwp.Copy()

            TEMP_HWP_CTRL.UtilHwp.Paste()
            TEMP_HWP_CTRL.UtilHwp.SelectAll()
            TEMP_HWP_CTRL.UtilHwp.MovePos(2)
            ' Leading and trailing paragraph breaks of the pasted text are trimmed.
            TEMP_HWP_CTRL.UtilHwp.DeleteCrLf(0, False)
            TEMP_HWP_CTRL.UtilHwp.MovePos(3)
            TEMP_HWP_CTRL.UtilHwp.DeleteCrLf(0, True)
            Dim pos_pg_sel As Integer = -1
            If (removeBlankLine) Then
                TEMP_HWP_CTRL.UtilHwp.MoveFileEnd(False)
                Dim ansi_select As Boolean = False
                ' Walks backward from the last paragraph down to paragraph 0.
                While (True)


                    Dim sector_num As Integer = TEMP_HWP_CTRL.UtilHwp.GetPara()
                    TEMP_HWP_CTRL.UtilHwp.SelectPara()

                    Dim cur_word As String = TEMP_HWP_CTRL.UtilHwp.GetParaText(-1).Trim
                    If (cur_word.Length = 0) Then
                        ' For a blank paragraph holding an object, if its page shows an attachment
                        ' heading, pos_pg_sel marks the paragraph before it. The font change later
                        ' then stops short of the attachment.
                        If (TEMP_HWP_CTRL.UtilHwp.hasObjectInLine(-1)) Then
                            Dim dump_text As String = TEMP_HWP_CTRL.UtilHwp.getPageText(False)
                            If (dump_text.Trim.Length > 0) Then
                                Dim line_dump As String() = dump_text.Split(ControlChars.Cr)
                                For Each iLine In line_dump
                                    If (iLine.Trim.Length > 0) AndAlso ((Regex.IsMatch(iLine.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)) Or (Regex.IsMatch(iLine.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID))) Then
                                        pos_pg_sel = sector_num - 1
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            ' Otherwise the walk looks back to the nearest non-blank paragraph. If
                            ' that is the 부칙 heading, ansi_select turns on and stays on. From then
                            ' on this and every earlier blank paragraph without objects is
                            ' deleted, except the last paragraph.
                            While (True)
                                Dim con_find As String = TEMP_HWP_CTRL.UtilHwp.GetParaText(-1).Trim
                                If (con_find.Trim.Length > 0) Then
                                    If (UtilString.removeBlank(con_find) = "부칙") Then
                                        ansi_select = True
                                    End If
                                    Exit While
                                Else
                                    If (sector_num = 0) Then
                                        Exit While
                                    End If
                                    TEMP_HWP_CTRL.UtilHwp.MovePrevPara()
                                End If

                            End While

                            ' After the look-back, the cursor returns to the paragraph being
                            ' examined.
                            TEMP_HWP_CTRL.UtilHwp.SetPos(0, sector_num, 0)

                            If (sector_num < TEMP_HWP_CTRL.UtilHwp.getLastPara()) And (ansi_select) Then
                                TEMP_HWP_CTRL.UtilHwp.SelectBlock(sector_num, 0, sector_num + 1, 0)
                                TEMP_HWP_CTRL.UtilHwp.Delete()
                            End If
                        End If
                        If ((hasATFMAttachedText = False) AndAlso (Regex.IsMatch(cur_word.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL))) Or (Regex.IsMatch(cur_word.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)) Then
                            hasATFMAttachedText = True
                            pos_pg_sel = sector_num - 1
                        End If

                    End If
                    If sector_num = 0 Then Exit While
                    TEMP_HWP_CTRL.UtilHwp.MovePrevPara()

                End While
                ' If the backward walk found no heading, the plain text is scanned from the end
                ' back to the 부칙 line for attachment headings.
                If (hasATFMAttachedText = False) Then

                    Dim arr_lines As String() = TEMP_HWP_CTRL.UtilHwp.GetText(False).Split(ControlChars.Cr)
                    For iload = arr_lines.Length - 1 To 0 Step -1
                        Dim iText As String = arr_lines(iload)
                        If (UtilString.removeBlank(iText) = "부칙") Then
                            Exit For
                        End If
                        If (Regex.IsMatch(iText.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)) Or (Regex.IsMatch(iText.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)) Then
                            hasATFMAttachedText = True
                            Exit For
                        End If
                    Next

                End If


            End If

            If (docContentsType = RevionPlanContextType.APPENDIX_CMD) Or (docContentsType = RevionPlanContextType.BODY_REASON) Or (docContentsType = RevionPlanContextType.BODY_SUMMARY) Then

                TEMP_HWP_CTRL.UtilHwp.MoveFileTop()
                Dim para_indent As Integer = 0
                Dim para_algin As Integer = 0
                Dim para_text As String = ""
                While (True)
                    para_indent = TEMP_HWP_CTRL.UtilHwp.getParaIndentation()
                    para_algin = TEMP_HWP_CTRL.UtilHwp.getAlignType()
                    para_text = TEMP_HWP_CTRL.UtilHwp.GetParaText(-1)

                    TEMP_HWP_CTRL.UtilHwp.ApplyStyle(9, False)
                    TEMP_HWP_CTRL.UtilHwp.SetAlignType(para_algin, "")

                    ' Style 9 is applied to every paragraph. The alignment read before it is set
                    ' again, and indentations below -35 are re-applied afterwards.
                    If (para_indent < -35) Then
                        TEMP_HWP_CTRL.UtilHwp.IndentNegative()
                        TEMP_HWP_CTRL.UtilHwp.SelectPara()
                        TEMP_HWP_CTRL.UtilHwp.ParaShape_Indentation(para_indent)
                    End If

                    If (TEMP_HWP_CTRL.UtilHwp.GetPara() >= TEMP_HWP_CTRL.UtilHwp.getLastPara()) Then
                        Exit While
                    End If

                    TEMP_HWP_CTRL.UtilHwp.MoveNextPara()
                End While
            End If
            If (hasATFMAttachedText) And (pos_pg_sel > 0) Then

                TEMP_HWP_CTRL.UtilHwp.SelectBlock(0, pos_pg_sel)
            Else
                TEMP_HWP_CTRL.UtilHwp.SelectAll()
            End If

            TEMP_HWP_CTRL.UtilHwp.hwpCtrlSetFont(fontSize, ContentsDefined.DOCUMENT_TYPO_FONT_HYSHINMYUNGJO, 2, False, True, False, "")
            If (fontSize > 0) Then
                TEMP_HWP_CTRL.UtilHwp.setFontSize(fontSize, "")
            End If
            hwp_paste_data = TEMP_HWP_CTRL.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
            TEMP_HWP_CTRL.Dispose()
        End Try

        Return hwp_paste_data

    End Function

    ''' <summary>
    ''' Leaves slist and spara unchanged when the section is not found.
    ''' </summary>
    Public Sub moveContents(ByRef planHwpCtrl As LEHwpEdit, ByVal docContextType As RevionPlanContextType, ByRef slist As Integer, ByRef spara As Integer)
        planHwpCtrl.UtilHwp.MovePos(2)
        If (getContentsLocation(planHwpCtrl, docContextType, "", False, -1) = True) Then
            slist = m_indi_line_pos
            spara = m_indi_para_pos
        End If
    End Sub

    ''' <summary>
    ''' Loads the data into a temporary control and searches it. The fields are set as by the
    ''' control overload, but the control is then discarded. Returns False when the thread is
    ''' interrupted.
    ''' </summary>
    Public Function getContentsLocation(ByVal inHwpData As String, _
                                        ByVal docContentsType As RevionPlanContextType, _
                                        Optional ByVal inFindText As String = "", _
                                        Optional ByVal isFindBeforeLine As Boolean = False, Optional ByVal req_start_para As Integer = -1) As Boolean
        Dim result As Boolean = False
        Dim API_HWP_CTRL As New LEHwpEdit

        Try
            API_HWP_CTRL.SetData(inHwpData, False)

            result = getContentsLocation(API_HWP_CTRL, docContentsType, inFindText, isFindBeforeLine, req_start_para)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            API_HWP_CTRL.Dispose()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Finds the paragraph range of one section and stores it in m_cont_para_beg and
    ''' m_cont_para_end. The heading's cursor position goes to m_indi_list_pos and m_indi_para_pos.
    ''' Three pattern lists drive the search: start_idx must match first (an empty list arms the
    ''' search from the top), begin_idx marks the heading, and end_idx marks what follows the
    ''' section. When nothing is found, both ends are -1. The cursor is left wherever the walk
    ''' ended.
    ''' </summary>
    Public Function getContentsLocation(ByVal inHwpCtrl As LEHwpEdit, _
                                        ByVal docContentsType As RevionPlanContextType, _
                                        Optional ByVal inFindText As String = "", _
                                        Optional ByVal isFindBeforeLine As Boolean = False, Optional ByVal req_start_para As Integer = -1) As Boolean

        Dim last_doc_para As Integer = 0
        Dim last_para As Integer = 0
        Dim cur_list As Integer = 0
        Dim cur_para As Integer = 0
        Dim cur_pos As Integer = 0
        Dim begin_code As LawPart = Nothing
        Dim first_list_20 As Integer = 0
        Dim first_pos As Integer = 0
        Dim first_para_20 As Integer = 0

        Dim start_idx As New List(Of TextCompareData)
        Dim end_idx As New List(Of TextCompareData)
        Dim begin_idx As New List(Of TextCompareData)

        ' Reset so a start from an earlier call never leaks into this one. 표지부 returns before the
        ' end is touched, so m_cont_para_end keeps its previous value for that type.
        m_cont_para_beg = -1

        inHwpCtrl.UtilHwp.MovePos(2)
        inHwpCtrl.UtilHwp.MovePos(6)

        Dim todo_start_check As Boolean
        Dim todo_end_check As Boolean
        Dim prev_page_no As Integer
        Dim prev_text As String
        Dim min_page As Integer = 0
        Dim revise_doc_name As String = UtilString.updateSpecCharsText(m_doc_name, Nothing)
        Dim line_count As Integer

        ' The second TextCompareData argument is the match mode handed to UtilString.isMatches.
        ' Keep each entry's mode unchanged when editing these lists.
        Select Case docContentsType
            Case RevionPlanContextType.표지부
                inHwpCtrl.UtilHwp.MovePos(2)
                inHwpCtrl.UtilHwp.GetPos(m_indi_list_pos, m_indi_para_pos, 0)
                inHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)

                Return True
            Case RevionPlanContextType.BODY_REASON_PG
                ' 국회안 and 정부안 documents have no numbered "1." headings, so the patterns depend on
                ' m_subm_plan_type. That field must describe the document being searched, not the
                ' one being converted from.
                If (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) And (m_subm_plan_type <> LawContentPlanType.PlanTypeAssG) Then
                    begin_idx.Add(New TextCompareData("1.", 3))
                End If
                begin_idx.Add(New TextCompareData("제안이유", 3))
                begin_idx.Add(New TextCompareData("주요내용", 4))

                end_idx.Add(New TextCompareData("참고사항", 4))
                end_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))

                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.제안이유
                If (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) And (m_subm_plan_type <> LawContentPlanType.PlanTypeAssG) Then
                    start_idx.Add(New TextCompareData("1.", 3))
                    start_idx.Add(New TextCompareData("의결주문", 3))
                End If
                begin_idx.Add(New TextCompareData("(제안|개정|제정|폐지)(\s)*(이유)(\s)*$", 5))

                end_idx.Add(New TextCompareData("토의과제", 4))
                end_idx.Add(New TextCompareData("참고사항", 4))
                end_idx.Add(New TextCompareData("주요내용", 4))

                end_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))

                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.BODY_REASON, RevionPlanContextType.입법예고개정이유
                If (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) And (m_subm_plan_type <> LawContentPlanType.PlanTypeAssG) Then
                    start_idx.Add(New TextCompareData("1.", 3))
                End If
                If (docContentsType = RevionPlanContextType.입법예고개정이유) Then
                    begin_idx.Add(New TextCompareData("(개정|제정|폐지)(\s)*(이유)(\s)*$", 5))
                Else
                    begin_idx.Add(New TextCompareData("(제안|개정|제정|폐지)(\s)*(이유)(\s)*$", 5))
                End If
                end_idx.Add(New TextCompareData("INDEX", 3))

                end_idx.Add(New TextCompareData("토의과제", 4))
                end_idx.Add(New TextCompareData("참고사항", 4))

                end_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.BODY_SUMMARY
                If (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) And (m_subm_plan_type <> LawContentPlanType.PlanTypeAssG) Then
                    start_idx.Add(New TextCompareData("1.", 3))
                End If
                begin_idx.Add(New TextCompareData("주요내용", 4))

                end_idx.Add(New TextCompareData("토의과제", 4))
                end_idx.Add(New TextCompareData("참고사항", 4))

                end_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.BODY
                ' min_page rejects headings whose printed page number is lower, so matching text
                ' on earlier pages is ignored.
                min_page = 2
                If (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) And (m_subm_plan_type <> LawContentPlanType.PlanTypeAssG) Then
                    start_idx.Add(New TextCompareData("1.", 3))
                End If

                start_idx.Add(New TextCompareData("주요내용", 4))
                start_idx.Add(New TextCompareData("제안이유", 4))

                begin_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))

                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                end_idx.Add(New TextCompareData("[별표", 2))
                end_idx.Add(New TextCompareData("[별지", 2))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.TITLE
                min_page = 2
                start_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                begin_idx.Add(New TextCompareData(m_doc_name, 3))
                begin_idx.Add(New TextCompareData(revise_doc_name, 3))

                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                end_idx.Add(New TextCompareData("[별표", 2))
                end_idx.Add(New TextCompareData("[별지", 2))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.법안제목_시행일자_개정명
                min_page = 2
                start_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                Dim objLines As New List(Of String)
                Dim act_law_name As String = ""
                Dim title_law_name As String = m_doc_name
                Dim title_law_name_rev As String = revise_doc_name

                ' Names are joined into a regular expression below, so parentheses are escaped.
                ' Names without parentheses enter only through the stripped form. Example: "도로교통법
                ' 시행령" has none, so only "도로교통법 시행" (trailing "령" removed) goes into the
                ' alternation.
                If (m_doc_name.IndexOf("(") >= 0) AndAlso (m_doc_name.IndexOf(")") >= 0) Then
                    title_law_name = UtilString.replaceAll(UtilString.replaceAll(title_law_name, "(", "\("), ")", "\)")
                    objLines.Add(title_law_name)

                End If

                If (title_law_name_rev.IndexOf("(") >= 0) AndAlso (title_law_name_rev.IndexOf(")") >= 0) Then
                    title_law_name_rev = UtilString.replaceAll(UtilString.replaceAll(title_law_name_rev, "(", "\("), ")", "\)")
                    objLines.Add(title_law_name_rev)

                End If

                If (Regex.Replace(title_law_name_rev, "(법률|령|규칙|조례|훈령|고시|예규|지침|학칙|규칙|직제)(\s)*$", "").ToString.Trim.Length > 0) Then
                    objLines.Add(Regex.Replace(title_law_name_rev, "(법률|령|규칙|조례|훈령|고시|예규|지침|학칙|규칙|직제)(\s)*$", "").ToString.Trim)

                End If

                For Each iLine As String In objLines
                    If (iLine.Trim.Length > 0) AndAlso (act_law_name.Trim.Length > 0) Then
                        act_law_name = act_law_name & "|" & iLine
                    ElseIf (iLine.Trim.Length > 0) AndAlso (act_law_name.Trim.Length = 0) Then
                        act_law_name = act_law_name & iLine
                    End If
                Next

                ' act_law_name is an alternation such as "A|B". With an empty law name the group
                ' is empty, and these patterns accept any line of the right shape.
                begin_idx.Add(New TextCompareData("^(" & act_law_name & ")(\D)*(안)(\s)*$", 5))
                begin_idx.Add(New TextCompareData("^(" & act_law_name & ")(\D)*(법률)(\s)*$", 5))

                begin_idx.Add(New TextCompareData("^(" & act_law_name & ")( )(일부개정|전부개정|폐지)*(법률|령|규칙|조례|훈령|고시|예규|지침|학칙|규칙|직제)(\s)*$", 5))
                ' With no law name set, any line ending in "안" counts as the title.
                If (m_doc_name.Trim.Length = 0) Then
                    begin_idx.Add(New TextCompareData("(\D)*(안)(\s)*$", 5))
                End If

                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("구조문대비표", 4))
                end_idx.Add(New TextCompareData("구정원대비표", 4))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.법안제목_부가부_개정명
                min_page = 2
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                end_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))

                end_idx.Add(New TextCompareData("[별표", 2))
                end_idx.Add(New TextCompareData("[별지 ", 2))

            Case RevionPlanContextType.APPENDIX_CMD
                min_page = 2
                start_idx.Add(New TextCompareData(PatternDefined.REV_PLAN_GUIDE_COMMAND_ST, 5))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))

                end_idx.Add(New TextCompareData("[별표", 2))
                end_idx.Add(New TextCompareData("[별지 ", 2))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.별표서식
                min_page = 2
                start_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData("[별표", 2))
                begin_idx.Add(New TextCompareData("[별지 ", 2))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.ATTACHED_TABLE
                min_page = 3
                start_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData("[별표", 2))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.ATTACHED_FORM
                min_page = 3
                start_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData("[별지", 2))

                end_idx.Add(New TextCompareData("[별표", 2))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.부칙서식
                min_page = 3
            Case RevionPlanContextType.COMPARE
                min_page = 3
                start_idx.Add(New TextCompareData(PatternDefined.AD_TITLE_NEW_APPENDIX, 5))
                start_idx.Add(New TextCompareData("[별지", 2))
                start_idx.Add(New TextCompareData("[별표", 2))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 3))

                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                end_idx.Add(New TextCompareData("서명부", 4))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.신구정원대비표
                min_page = 3
                start_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE, 1))
                end_idx.Add(New TextCompareData(ContentsDefined.DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE, 3))
                start_idx.Add(New TextCompareData(m_doc_name, 3))
                start_idx.Add(New TextCompareData(revise_doc_name, 3))

                begin_idx.Add(New TextCompareData("신ㆍ구정원대비표", 3))
                end_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.입안부서정보
                min_page = 3
                begin_idx.Add(New TextCompareData("〈 의안 소관 부서명", 3))

            Case RevionPlanContextType.대조조문서식
                begin_idx.Add(New TextCompareData(inFindText, 1))
        End Select

        line_count = 0
        inHwpCtrl.UtilHwp.MovePos(3)
        inHwpCtrl.UtilHwp.GetPos(cur_list, last_doc_para, cur_pos)
        todo_start_check = False
        todo_end_check = False
        prev_page_no = -1

        ' No start markers means headings are accepted from the first paragraph.
        If (start_idx.Count = 0) Then
            todo_start_check = True
        End If

        inHwpCtrl.UtilHwp.MovePos(2)
        m_cont_para_beg = -1
        prev_text = ""

        While (True)
            Dim chk_text_para As String = ""
            Dim chk_pos As Boolean = False
            inHwpCtrl.UtilHwp.MoveParaBegin()
            inHwpCtrl.UtilHwp.GetTextPara(chk_text_para)
            inHwpCtrl.UtilHwp.GetPos(cur_list, cur_para, cur_pos)


            chk_text_para = chk_text_para.Trim
            ' A paragraph holding only a table or object has no own text, so the first text inside
            ' the table stands in for it. If that is still empty and the object is not treated as
            ' a character, the flag is switched on just long enough to read the text and then
            ' switched back, leaving the layout as it was.
            If (chk_text_para.Length = 0) And (inHwpCtrl.UtilHwp.hasObjectInLine(-1)) Then
                chk_text_para = inHwpCtrl.UtilHwp.GetFirstTextInTable().Trim
                If (chk_text_para.Trim.Length = 0) Then
                    Dim treat_as_char As Boolean = (inHwpCtrl.UtilHwp.hasTreatAsChar() <> 0)

                    If (treat_as_char = False) Then
                        inHwpCtrl.UtilHwp.SetTreatAsChar(True)
                        chk_text_para = inHwpCtrl.UtilHwp.GetFirstTextInTable().Trim
                        inHwpCtrl.UtilHwp.SetTreatAsChar(False)
                    End If
                End If

                ' Reading the table text moves the cursor, so the position is taken again.
                inHwpCtrl.UtilHwp.GetPos(cur_list, cur_para, cur_pos)

            End If

            inHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)

            ' chk_pos is True only for the first paragraph read on each printed page, and
            ' isMatches receives it with the patterns.
            If (prev_page_no <> m_indi_prn_pgno) Then
                chk_pos = True
            End If
            prev_page_no = m_indi_prn_pgno

            Select Case docContentsType
                Case RevionPlanContextType.BODY_REASON_PG,
                     RevionPlanContextType.BODY_SUMMARY,
                     RevionPlanContextType.제안이유,
                     RevionPlanContextType.BODY,
                     RevionPlanContextType.법안제목_시행일자_개정명
                    ' For these types, a blank paragraph with an object is peeked two characters
                    ' to the right for text beside the object. SetPos afterwards puts the cursor
                    ' back, so the walk order does not change.
                    If (chk_text_para = "") AndAlso inHwpCtrl.UtilHwp.hasObjectInLine(-1) Then
                        inHwpCtrl.UtilHwp.MoveRight()
                        inHwpCtrl.UtilHwp.MoveRight()
                        inHwpCtrl.UtilHwp.MoveParaBegin()
                        inHwpCtrl.UtilHwp.GetTextPara(chk_text_para)
                        chk_text_para = chk_text_para.Trim
                        If (chk_text_para <> "") Then
                            inHwpCtrl.UtilHwp.MoveParaBegin()
                            inHwpCtrl.UtilHwp.MoveLeft()
                        End If
                    End If
                    inHwpCtrl.UtilHwp.SetPos(cur_list, cur_para, cur_pos)
            End Select


            '1-1. 종료체크
            If (todo_end_check) AndAlso (chk_text_para.Trim.Length > 0) Then
                ' Inside a section, a paragraph that matches the heading again restarts the range
                ' there, so the last matching heading before the end wins.
                If (UtilString.isMatches(chk_text_para, begin_idx, chk_pos)) Then
                    m_cont_para_beg = cur_para
                    todo_end_check = True
                    begin_code = IndexParser.PARSE_ITEM_CONT(chk_text_para, LawPartType.Title_Law)
                Else

                    ' In 국회안 and 정부안 layouts, reaching a 제안이유 or 주요내용 heading (spaces ignored)
                    ' closes the current range.
                    If (todo_end_check) AndAlso ((m_subm_plan_type = LawContentPlanType.PlanTypeAssC) Or (m_subm_plan_type = LawContentPlanType.PlanTypeAssG)) AndAlso ((UtilString.removeBlank(chk_text_para) = "제안이유") Or (UtilString.removeBlank(chk_text_para) = "주요내용")) Then
                        m_cont_para_end = cur_para - 1
                        Exit While
                    End If

                    ' A paragraph with the same kind of index as the heading closes the range. If
                    ' it is the heading paragraph itself, the range is that single paragraph.
                    If (begin_code IsNot Nothing) Then
                        Dim chk_code As LawPart = IndexParser.PARSE_ITEM_CONT(chk_text_para.Trim, LawPartType.Title_Law)
                        If (begin_code.m_ctxt_type = chk_code.m_ctxt_type) Then
                            If (begin_code.m_ctxt_type = LawCommonCd.ContextType.UnformalIndexCode) OrElse ((chk_code.m_ctxt_type = LawCommonCd.ContextType.IndexCode) AndAlso (chk_code.m_indx_type = begin_code.m_indx_type)) Then
                                If (m_cont_para_beg = cur_para) Then
                                    m_cont_para_end = cur_para
                                    Exit While
                                Else
                                    m_cont_para_end = cur_para - 1
                                    Exit While
                                End If

                            End If
                        End If
                    End If

                End If

                ' For the reason and main-content sections outside 국회안, the first Cont_S2
                ' paragraph closes the range.
                If ((docContentsType = RevionPlanContextType.BODY_SUMMARY) Or
                    (docContentsType = RevionPlanContextType.BODY_REASON) Or
                    (docContentsType = RevionPlanContextType.입법예고개정이유) Or
                    (docContentsType = RevionPlanContextType.제안이유)) AndAlso
                     (m_subm_plan_type <> LawContentPlanType.PlanTypeAssC) AndAlso
                     (IndexParser.getIndexFirstType(chk_text_para) = LawPartType.Cont_S2) Then
                    If (m_cont_para_beg = cur_para) Then
                        m_cont_para_end = cur_para
                        Exit While
                    Else
                        m_cont_para_end = cur_para - 1
                        Exit While
                    End If
                End If
            End If

            '2.완료 찾기..
            If (UtilString.isMatches(chk_text_para, end_idx, chk_pos)) Then

                todo_start_check = True

                m_cont_para_end = cur_para - 1
                ' When the end marker is the comparison-table title and the paragraph before it
                ' mentions 일부개정 without being an index code, that paragraph is also left out of
                ' the range.
                If (chk_text_para.EndsWith(ContentsDefined.DOCUMENT_COMMAND_COMPARETABLE_TITLE)) AndAlso
                    (prev_text.Trim.Length > 0) AndAlso
                    (prev_text.IndexOf("일부개정") >= 0) Then

                    Dim prev_code As LawPart = IndexParser.PARSE_ITEM_CONT(prev_text, LawPartType.Title_Law)
                    If (prev_code.m_ctxt_type <> LawCommonCd.ContextType.IndexCode) Then
                        m_cont_para_end = m_cont_para_end - 1
                    End If
                End If

                If (todo_end_check) Then
                    Exit While
                End If
                inHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)

                Exit While
            End If


            If (Not todo_start_check) AndAlso (UtilString.isMatches(chk_text_para, start_idx, chk_pos)) Then
                todo_start_check = True
            End If

            If (todo_start_check) And (Not todo_end_check) Then
                ' For a table paragraph, the first cell's text becomes the heading candidate. The
                ' position is saved in the first_* variables and restored after reading.
                If (inHwpCtrl.UtilHwp.hasTableObjectInLine(cur_para, -1)) Then

                    inHwpCtrl.UtilHwp.GetPos(first_list_20, first_para_20, first_pos)
                    inHwpCtrl.UtilHwp.MovePos(20)
                    inHwpCtrl.UtilHwp.MovePos(104)

                    Dim table_first_text As String = ""
                    inHwpCtrl.UtilHwp.GetTextPara(table_first_text)
                    ' For 별표서식, when the first cell does not match, the next cell and then the
                    ' text right after the table are tried.
                    If (docContentsType = RevionPlanContextType.별표서식) AndAlso (Not UtilString.isMatches(table_first_text, begin_idx, chk_pos)) Then

                        inHwpCtrl.UtilHwp.MovePos(102)
                        inHwpCtrl.UtilHwp.MovePos(104)
                        inHwpCtrl.UtilHwp.GetTextPara(table_first_text)
                        If (table_first_text.Trim.Length = 0) And (Not UtilString.isMatches(table_first_text, begin_idx, chk_pos)) Then

                            inHwpCtrl.UtilHwp.SetPos(0, cur_para, 0)
                            inHwpCtrl.UtilHwp.MoveRight()
                            inHwpCtrl.UtilHwp.GetTextPara(table_first_text)

                        End If
                    End If
                    inHwpCtrl.UtilHwp.SetPos(first_list_20, first_para_20, 0)
                    If (chk_text_para = "") AndAlso (table_first_text.Trim <> "") Then
                        chk_text_para = table_first_text
                    End If


                End If

                Dim ansi_chk As Boolean = False
                ansi_chk = UtilString.isMatches(chk_text_para, begin_idx, chk_pos)
                ' For title-like types, a paragraph ending in "안" is a candidate even without a
                ' pattern match, provided a law name is set.
                If (ansi_chk) OrElse
                    (((docContentsType = RevionPlanContextType.TITLE) Or
                      (docContentsType = RevionPlanContextType.목차) Or
                      (docContentsType = RevionPlanContextType.법안제목_시행일자_개정명) Or
                      (docContentsType = RevionPlanContextType.BODY)) AndAlso (chk_text_para.Trim.EndsWith("안")) AndAlso (m_doc_name.Trim.Length > 0)) Then


                    ' Matches before req_start_para are ignored. Passing -1 turns this limit off.
                    If (req_start_para >= 0) And (cur_para < req_start_para) Then
                        'Contents Search 조건에 맞지않는 페이지..

                    ElseIf (min_page <= m_indi_prn_pgno) Then
                        If (ansi_chk) Then
                            m_cont_para_beg = cur_para
                            todo_end_check = True
                            begin_code = IndexParser.PARSE_ITEM_CONT(chk_text_para, LawPartType.Title_Law)
                        ElseIf (cur_para > 1) AndAlso ((docContentsType = RevionPlanContextType.TITLE) Or (docContentsType = RevionPlanContextType.목차) Or (docContentsType = RevionPlanContextType.법안제목_시행일자_개정명) Or (docContentsType = RevionPlanContextType.BODY)) AndAlso (chk_text_para.Trim.EndsWith("안")) AndAlso (m_doc_name.Trim.Length > 0) Then

                            ' Handles a title wrapped over several paragraphs. Up to six earlier
                            ' paragraphs are prepended, with blanks removed, until the joined text
                            ' starts with the law name. Example: "도로교통법 일부" followed by "개정법률안"
                            ' joins to "도로교통법일부개정법률안", so the range starts at the "안" paragraph
                            ' while begin_code is parsed from the earlier one. The look-back stops
                            ' at paragraph 0.
                            Dim cur_para_back As Integer = inHwpCtrl.UtilHwp.GetPara()
                            Dim step_num As Integer = 0
                            Dim ver_find_txt As String = chk_text_para
                            Dim law_name_ver As String = ""
                            Dim law_name_para As Integer = 0
                            Dim doc_name_text As String = ""

                            While (True)

                                inHwpCtrl.UtilHwp.MovePrevPara()
                                law_name_ver = inHwpCtrl.UtilHwp.GetParaText(-1)
                                doc_name_text = UtilString.removeBlank(m_doc_name).Trim
                                law_name_para = inHwpCtrl.UtilHwp.GetPara()
                                If (law_name_ver.Trim.Length > 0) Then
                                    ver_find_txt = UtilString.removeBlank(law_name_ver & ver_find_txt).Replace(vbCrLf, "").Trim
                                    If (ver_find_txt.IndexOf(doc_name_text) = 0) Then
                                        m_cont_para_beg = cur_para
                                        todo_end_check = True
                                        begin_code = IndexParser.PARSE_ITEM_CONT(law_name_ver, LawPartType.Title_Law)
                                        Exit While
                                    End If
                                End If
                                step_num = step_num + 1
                                If (step_num > 5) OrElse (law_name_para = 0) Then
                                    Exit While
                                End If
                            End While

                            inHwpCtrl.UtilHwp.SetPos(0, cur_para_back, 0)
                        End If
                    End If

                    If (m_cont_para_beg >= 0) Then

                        ' With isFindBeforeLine, the recorded cursor position is one line above
                        ' the heading. m_cont_para_beg is not affected.
                        If (isFindBeforeLine) Then
                            inHwpCtrl.UtilHwp.MoveLineUp()
                        End If

                        inHwpCtrl.UtilHwp.GetPos(m_indi_list_pos, m_indi_para_pos, 0)
                        inHwpCtrl.UtilHwp.KeyIndicator(m_indi_sec_cnt, m_indi_sec_no, m_indi_prn_pgno, m_indi_col_no, m_indi_line_pos, m_indi_col_pos, m_indi_ins_over, m_indi_ctrl_name)
                        ' Without end patterns, the section is the heading paragraph alone.
                        If (end_idx.Count = 0) Then
                            m_cont_para_end = m_cont_para_beg
                            Exit While
                        End If
                    End If
                End If
            End If

            inHwpCtrl.UtilHwp.GetPos(cur_list, cur_para, cur_pos)

            ' Inside a nested list (cur_list > 0), after 100 steps the cursor jumps back to the
            ' last paragraph seen in list 0. The next MoveNextPara then leaves the nested list
            ' instead of walking it without end.
            If (cur_list > 0) Then
                line_count = line_count + 1
                If (line_count > 100) Then
                    inHwpCtrl.UtilHwp.SetPos(0, last_para, 0)
                    line_count = 0
                End If
            Else
                last_para = cur_para
            End If

            inHwpCtrl.UtilHwp.MoveNextPara()
            ' last_doc_para is taken before the loop. The check follows MoveNextPara, so that
            ' paragraph itself has already been examined.
            If (cur_para = last_doc_para) Then
                Exit While
            End If
            prev_text = chk_text_para
        End While

        If (Not todo_end_check) Then
            m_cont_para_beg = -1
            m_cont_para_end = -1
        End If
        If (m_cont_para_beg = -1) Then m_cont_para_beg = m_cont_para_end
        ' A range that ran on without an end marker is clamped to the last paragraph when its end
        ' lies before its start or past the document.
        If (m_cont_para_beg > m_cont_para_end) Or (m_cont_para_end > inHwpCtrl.UtilHwp.getLastPara()) Then
            m_cont_para_end = inHwpCtrl.UtilHwp.getLastPara()
        End If

        ' Trailing blank paragraphs without objects are dropped (about 100 at most), but the end
        ' never moves before the start. Example: heading at 12 and next section at 20 give end 19;
        ' if 18 and 19 are blank, the end becomes 17.
        If (m_cont_para_end > 0) Then
            inHwpCtrl.UtilHwp.SetPos(0, m_cont_para_end, 0)
            line_count = 0

            While (True)
                cur_para = inHwpCtrl.UtilHwp.GetPara()
                If (inHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length > 0) OrElse (inHwpCtrl.UtilHwp.hasObjectInLine(-1)) Then
                    If (cur_para > m_cont_para_beg) Then
                        m_cont_para_end = cur_para
                    End If
                    Exit While
                Else
                    If (line_count > 100) Then
                        Exit While
                    Else
                        line_count = line_count + 1
                    End If
                    inHwpCtrl.UtilHwp.MovePrevPara()
                End If
            End While
        End If
        ' Returns True only when a heading was accepted, even if no end marker followed.
        Return todo_end_check
    End Function

    ''' <summary>
    ''' Writes inputText into a field. Nothing happens when the text is Nothing or blank or the
    ''' field does not exist. With changeBlank, only an empty field is written.
    ''' </summary>
    Public Sub setTextField(ByVal palnHwpCtrl As LEHwpEdit, _
                             ByVal changeBlank As Boolean, _
                             ByVal fieldName As String, _
                             ByVal inputText As String)

        If (inputText Is Nothing) Then Exit Sub
        If (palnHwpCtrl.UtilHwp.IsExistField(fieldName) = False) Or (inputText.Trim.Length = 0) Then
            Exit Sub
        End If
        If (changeBlank = True) And (palnHwpCtrl.UtilHwp.GetFieldText(fieldName).Length > 0) Then
            Exit Sub
        End If
        palnHwpCtrl.UtilHwp.ModifyFieldData(fieldName, inputText, False)

    End Sub


    ''' <summary>
    ''' Returns the updated data, or the input unchanged when the thread is interrupted.
    ''' </summary>
    Public Function updateFieldText(ByVal RevisedPlanData As String, ByVal hasKMGChecked As Boolean, Optional ByVal changeBlank As Boolean = False, Optional ByVal contentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov) As String
        Dim PlanHwpCtrl As New LEHwpEdit

        Try
            PlanHwpCtrl.UtilHwp.SetData(RevisedPlanData, False)
            updateFieldText(PlanHwpCtrl, hasKMGChecked, changeBlank, contentPlanType)
            RevisedPlanData = PlanHwpCtrl.UtilHwp.GetData(False)

        Catch ex1 As ThreadInterruptedException

        Catch ex2 As ThreadAbortException

        Catch ex3 As Exception
            Throw ex3
        Finally
            PlanHwpCtrl.Dispose()
        End Try
        Return RevisedPlanData
    End Function

    ''' <summary>
    ''' Counts characters, with spaces, non-word characters, ASCII letters, digits and ㆍ each
    ''' counting as half. Example: "법률 ab1" has 6 characters, 4 of them half, giving 6 - 4/2 = 4.
    ''' CInt rounds halves to even: 7 characters with 3 half gives 5.5, which becomes 6. Nothing
    ''' throws before the Try.
    ''' </summary>
    Public Function calcCharLength(ByVal str As String) As Integer
        Dim tmpStr As String = str
        Dim iCharCount As Integer = tmpStr.Length
        Try
            tmpStr = UtilString.removeMatches(tmpStr, "( |\W|\s|[a-z]|[A-Z]|[0-9]|ㆍ)")

            iCharCount = CInt(iCharCount - (iCharCount - tmpStr.Length) / 2)
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

        Return iCharCount
    End Function


    ''' <summary>
    ''' Fills the *^…^* placeholders and the fields from the law name, types and user profile.
    ''' Fields go through setTextField, so with changeBlank only empty ones are written. The review
    ''' fields are always written only when empty.
    ''' </summary>
    Public Sub updateFieldText(ByVal planHwpCtrl As LEHwpEdit, ByVal hasKMGChecked As Boolean, Optional ByVal changeBlank As Boolean = False, Optional ByVal contentPlanType As LawContentPlanType = LawContentPlanType.PlanTypeGov)

        Dim reviewTitle As String = ""
        Dim submitDate As String = ""
        Dim selRevDoc As String = ""
        Dim doc_kind As String = ""
        Dim doc_type As String = ""


        selRevDoc = UtilContents.getLawSubTypeFullDesc(m_doc_map_type, "", m_docm_etc_name)
        doc_kind = UtilContents.getLawSubTypeFullDesc(m_doc_map_type, m_doc_map_name, m_docm_etc_name)
        doc_type = UtilContents.getLawTypeAbbrDesc(m_law_top_type, m_doc_map_type, m_docm_etc_name)
        Dim doc_type_desc As String = UtilContents.getLawTypeAbbrDesc_2(m_law_top_type, m_doc_map_type, m_docm_etc_name)

        ' The abbreviation "령" is shown as "영" in the placeholders.
        If (doc_type.Equals("령")) Then
            doc_type = "영"
        End If

        reviewTitle = UtilContents.getRevDocTitle(m_doc_name, m_law_top_type, m_doc_map_type, m_docm_etc_name, m_rev_type, True)


        Dim rev_title As String = UtilContents.getRevDocTitle(m_doc_name, m_law_top_type, m_doc_map_type, m_docm_etc_name, m_rev_type, True)


        If (contentPlanType = LawContentPlanType.PlanTypeCou) Then
            ' For 의안, the title loses its last character before filling the placeholders, and the
            ' field gets that text plus " 공포안". An empty title makes Remove throw.
            reviewTitle = reviewTitle.Remove(reviewTitle.Length - 1, 1)
            planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규안명^*", reviewTitle)
            planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규안명을^*", reviewTitle & UtilString.getPostPosition(reviewTitle, 0, False))
            reviewTitle = String.Format("{0} {1}", reviewTitle, "공포안")
            setTextField(planHwpCtrl, changeBlank, "F_법규안명", reviewTitle)
        Else
            setTextField(planHwpCtrl, changeBlank, "F_법규안명", reviewTitle)
            planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규안명^*", reviewTitle)
        End If

        If ((contentPlanType = LawContentPlanType.PlanTypeGov) Or (contentPlanType = LawContentPlanType.PlanTypeCou)) AndAlso (planHwpCtrl.UtilHwp.IsExistField("F_법규안명")) Then

            planHwpCtrl.UtilHwp.MoveToFieldSelect("F_법규안명")
            Dim chk_first_para As String = ""
            chk_first_para = planHwpCtrl.UtilHwp.GetParaText(-1)
            planHwpCtrl.UtilHwp.MoveParaEnd()
            Dim chk_pos_1 As Integer = 0, chk_pos_2 As Integer = 0, chk_pos As Integer = 0
            Dim SectOffSetCnt As Integer, SectNum As Integer, PageNo As Integer, ColNo As Integer, RowNo As Integer, LineOffset As Integer, InsOver As Integer
            Dim CtrlName As String = ""

            planHwpCtrl.UtilHwp.KeyIndicator(SectOffSetCnt, SectNum, PageNo, ColNo, RowNo, LineOffset, InsOver, CtrlName)
            planHwpCtrl.UtilHwp.GetPos(chk_pos_1, chk_pos_2, chk_pos)

            ' Applies when the title paragraph wraps onto two or more lines and blank paragraphs
            ' follow beyond paragraph 5 of list 0. Then RowNo - 1 paragraph breaks are deleted
            ' there, so a title on three lines removes two of the blank lines after it. At most 11
            ' blank paragraphs are counted.
            If (chk_first_para.Trim.Length > 0) AndAlso (RowNo >= 2) Then
                planHwpCtrl.UtilHwp.MoveDown()
                planHwpCtrl.UtilHwp.GetPos(chk_pos_1, chk_pos_2, chk_pos)
                If (chk_pos_1 = 0) And (chk_pos_2 > 5) Then
                    Dim chk_cnt As Integer = 0
                    While (planHwpCtrl.UtilHwp.GetParaText(-1).Trim.Length = 0) And (planHwpCtrl.UtilHwp.hasObjectInLine(-1) = False)
                        chk_cnt += 1
                        If chk_cnt > 10 Then Exit While
                        planHwpCtrl.UtilHwp.MoveNextPara()
                    End While
                    If chk_cnt > 0 Then

                        planHwpCtrl.UtilHwp.SetPos(chk_pos_1, chk_pos_2, chk_pos)
                        For i = 1 To RowNo - 1
                            planHwpCtrl.UtilHwp.DeleteCrLf(False)
                        Next
                    End If

                End If

            End If
        End If

        planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규명^*", Replace(m_doc_name, vbCrLf, ""))

        ' The 낫 placeholder gets 「」 around the name unless the name already contains 「.
        If (m_doc_name.IndexOf("「") >= 0) Then
            planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규명_낫^*", Replace(m_doc_name, vbCrLf, ""))
        Else
            planHwpCtrl.UtilHwp.replaceAllLoop("*^F_법규명_낫^*", "「" & Replace(m_doc_name, vbCrLf, "") & "」")
        End If

        If (m_rev_type = LawRevType.ENACTMENT) Or (m_rev_type = LawRevType.PARTREPEALEENACTMENT) Then
            planHwpCtrl.UtilHwp.replaceAllText("제정(개정)", "제정", True)
            planHwpCtrl.UtilHwp.replaceAllText("개정(제정)", "제정", True)
        ElseIf (m_rev_type = LawRevType.REPEALED) Then
            planHwpCtrl.UtilHwp.replaceAllText("제정(개정)", "폐지", True)
            planHwpCtrl.UtilHwp.replaceAllText("개정(제정)", "폐지", True)
        Else
            planHwpCtrl.UtilHwp.replaceAllText("제정(개정)", "개정", True)
            planHwpCtrl.UtilHwp.replaceAllText("개정(제정)", "개정", True)
        End If
        ' The year placeholder gets "20" and two spaces, leaving room to type the rest.
        planHwpCtrl.UtilHwp.replaceAllText("*^년도^*", "20  ", True)
        planHwpCtrl.UtilHwp.replaceAllText("*^월^*", CStr(Date.Now.Month), True)

        planHwpCtrl.UtilHwp.replaceAllText("*^법규구분^*", selRevDoc, True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규구분상세^*", doc_kind, True)
        planHwpCtrl.UtilHwp.replaceAllText("*^개정 및 법규구분^*", rev_title, True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규종류약어^*", doc_type, True)
        ' The valid-until year is the current year plus five.
        planHwpCtrl.UtilHwp.replaceAllText("*^유효기간년^*", CStr(Date.Now.Year + 5) & "년", True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규종류약어는^*", doc_type & UtilString.getPostPosition(doc_type, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False), True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규종류^*", doc_type_desc, True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규종류는^*", doc_type_desc & UtilString.getPostPosition(doc_type_desc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2, False), True)
        planHwpCtrl.UtilHwp.replaceAllText("*^법규종류와^*", doc_type_desc & UtilString.getPostPosition(doc_type_desc, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 3, False), True)

        Dim submit_content As String = ""
        Dim country_manager As String = ""
        Dim AddressInfo As String = ""
        Dim author_name As String = ""

        If (LawEditorProgramInfo.LawUserInfo.SelfOrgName IsNot Nothing) Then
            AddressInfo = LawEditorProgramInfo.LawUserInfo.SelfOrgName.Trim
        End If

        ' Committees and agencies ending in 처 (except 국민안전처) submit through 국무총리. Others submit
        ' through 국무위원, with ○○○ when no name is set.
        If AddressInfo.EndsWith("위원회") Or (AddressInfo.EndsWith("처") And Not (AddressInfo = "국민안전처")) Then
            country_manager = String.Format("{0} {1}", "국무총리", LawEditorProgramInfo.LawUserInfo.EfSecondName)
            submit_content = country_manager & vbCrLf & "(" & LawEditorProgramInfo.LawUserInfo.SelfOrgName & " 소관)"
        Else
            If (LawEditorProgramInfo.LawUserInfo.AgendaFirstName IsNot Nothing) AndAlso (LawEditorProgramInfo.LawUserInfo.AgendaFirstName.Length > 0) Then
                country_manager = String.Format("{0} {1}", "국무위원", LawEditorProgramInfo.LawUserInfo.AgendaFirstName)
            Else
                country_manager = String.Format("{0} {1}", "국무위원", "○○○")
            End If
            If AddressInfo.EndsWith("처") Or AddressInfo.EndsWith("부") Then
                submit_content = country_manager & vbCrLf & "(" & LawEditorProgramInfo.LawUserInfo.SelfOrgName & "장관)"
            Else
                submit_content = country_manager & vbCrLf & "(○○○○○장관)"
            End If
        End If

        ' A custom committee text replaces the computed submitter.
        If LawEditorProgramInfo.LawUserInfo.Custom_Committee IsNot Nothing AndAlso LawEditorProgramInfo.LawUserInfo.Custom_Committee.Trim.Length > 0 Then
            submit_content = LawEditorProgramInfo.LawUserInfo.Custom_Committee
        End If

        ' author_name is reset here and so is always filled from AgendaPhone, or from Phone when
        ' that is blank.
        author_name = ""
        If (author_name Is Nothing) OrElse (author_name.Trim.Length = 0) Then
            author_name = CStr(UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.AgendaPhone))
            If (author_name.Trim.Length = 0) Then
                author_name = CStr(UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone))
            End If
        End If

        planHwpCtrl.UtilHwp.replaceAllText("*^기관명^*", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus, True)
        planHwpCtrl.UtilHwp.replaceAllText("*^부서명^*", LawEditorProgramInfo.LawUserInfo.AgendaDept, True)
        setTextField(planHwpCtrl, changeBlank, "F_입안부서", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus & " " & LawEditorProgramInfo.LawUserInfo.AgendaDept)
        setTextField(planHwpCtrl, changeBlank, "F_연락처", author_name)
        setTextField(planHwpCtrl, changeBlank, "F_기관명", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)
        setTextField(planHwpCtrl, changeBlank, "F_입안부서2", LawEditorProgramInfo.LawUserInfo.AgendaDept)

        If (planHwpCtrl.UtilHwp.IsExistField("F_국무위원호칭")) AndAlso (submit_content IsNot Nothing) AndAlso (submit_content.Trim.Length > 0) Then
            Dim start_list As Integer = 0
            Dim start_para As Integer = 0
            Dim start_pos As Integer = 0

            planHwpCtrl.UtilHwp.GetPos(start_list, start_para, start_pos)
            planHwpCtrl.UtilHwp.MoveToField("F_국무위원호칭")
            ' A field inside a table lies in a list above 0; only then is the text rewritten. The
            ' first non-blank paragraph after paragraph 0 with 14 or more characters gets
            ' character spacing -14. The search gives up after four blank steps.
            Dim row As Integer = planHwpCtrl.UtilHwp.GetList()
            If (row > 0) Then
                planHwpCtrl.UtilHwp.ModifyFieldData("F_국무위원호칭", submit_content.Trim, False)
                planHwpCtrl.UtilHwp.SetPos(row, 0, 0)
                Dim cur_para As Integer = 0
                Dim cur_para_prev As Integer = -1
                Dim cur_text As String = ""
                Dim cur_call As Integer = 0
                While (True)
                    cur_para = planHwpCtrl.UtilHwp.GetPara()
                    cur_para_prev = -1
                    cur_text = planHwpCtrl.UtilHwp.GetParaText(-1)
                    If (cur_text.Trim.Length > 0) AndAlso (cur_para > 0) Then
                        If (cur_text.Trim.Length < 14) Then
                            Exit While
                        Else
                            planHwpCtrl.UtilHwp.SelectPara()
                            planHwpCtrl.UtilHwp.setCharShapeSpacing(-14)
                            Exit While
                        End If
                    Else
                        If (cur_para_prev = cur_para) OrElse (cur_call > 3) Then
                            Exit While
                        End If
                        cur_call = cur_call + 1
                        cur_para_prev = cur_para
                    End If

                    planHwpCtrl.UtilHwp.MoveNextPara()

                End While
            End If
            planHwpCtrl.UtilHwp.SetPos(start_list, start_para, start_pos)
        End If


        ' Year, month and day are separated by a dot and two spaces, without zero padding.
        submitDate = String.Format("{0}.  {1}.  {2}.", Date.Now.Year, Now.Month, Now.Day)
        setTextField(planHwpCtrl, changeBlank, "F_제출연월일", submitDate)
        planHwpCtrl.UtilHwp.replaceAllText("*^제출연월일^*", submitDate, True)


        If (contentPlanType = LawContentPlanType.PlanTypeAssC) Then
            Dim submit_agent_str As String = LawEditorProgramInfo.LawUserInfo.assProposer
            Dim submit_agent_head As String = ""
            If (submit_agent_str Is Nothing) OrElse (submit_agent_str.Trim.Length = 0) Then
                submit_agent_str = "○○○"
            End If
            submit_agent_head = submit_agent_str

            ' For 국회안 the representative is the text before the first comma; with no proposer set,
            ' ○○○ is used.
            If (submit_agent_str.IndexOf(",") > 0) Then
                submit_agent_head = submit_agent_str.Substring(0, submit_agent_str.IndexOf(",")).Trim
            End If
            planHwpCtrl.UtilHwp.replaceAllText("*^제출자_대표^*", submit_agent_head, True)
            setTextField(planHwpCtrl, changeBlank, "F_제출자", submit_agent_str)
            planHwpCtrl.UtilHwp.replaceAllText("*^제출자^*", submit_agent_str, True)
        Else
            setTextField(planHwpCtrl, changeBlank, "F_제출자", "정       부")
            planHwpCtrl.UtilHwp.replaceAllText("*^제출자^*", "정       부", True)
        End If
        If (hasKMGChecked) Then
            setTextField(planHwpCtrl, True, "F_법제처 심사", "법제처 심사를 마침")
            setTextField(planHwpCtrl, True, "F_법무담당관 심사", "법무담당관 심사를 마침")
        Else
            setTextField(planHwpCtrl, True, "F_법제처 심사", "법제처 심사 전")
            setTextField(planHwpCtrl, True, "F_법무담당관 심사", "법무담당관 심사 전")
        End If

    End Sub

    ''' <summary>
    ''' Builds an outline of the plan in three parallel lists: each section type found, with its
    ''' paragraph and text, in page order. Each type is recorded once. atCnt and fmCnt count
    ''' distinct 별표 and 별지 numbers. Errors are logged and the partial lists returned.
    ''' </summary>
    Public Function calculagePlanIndicateList(ByRef planHwpData As String, _
                                          ByRef atCnt As Integer, _
                                          ByRef fmCnt As Integer, _
                                          ByRef indicateTypeList As List(Of RevionPlanContextType), _
                                          ByRef indicateParaList As List(Of Integer), _
                                          ByRef indicateParaTextList As List(Of String) _
                                          ) As List(Of RevionPlanContextType)

        Dim paperFinalIdx As Integer = 0
        Dim planHwpCtrl As New LEHwpEdit
        Dim attachPaperList As New List(Of String)

        indicateTypeList = New List(Of RevionPlanContextType)
        indicateParaList = New List(Of Integer)
        indicateParaTextList = New List(Of String)

        Try
            Dim strPageText As String, sPage As Integer, sPara As Integer
            Dim lastpage As Integer

            Dim lines() As String
            Dim cCounterText0 As String
            Dim cCounterText As String
            Dim cCounterText2 As String

            Dim iPaperCount As Integer
            Dim startXPara As Integer
            Dim matchInfo As MatchCollection

            atCnt = 0
            fmCnt = 0
            iPaperCount = 0

            planHwpCtrl.UtilHwp.SetData(planHwpData, False)

            If (planHwpCtrl.UtilHwp.GetText(False).Trim.Length = 0) Then
                Return indicateTypeList
            End If

            lastpage = planHwpCtrl.UtilHwp.PageCount + 5

            planHwpCtrl.UtilHwp.MoveFileTop()
            strPageText = planHwpCtrl.UtilHwp.getPageText(False)
            lines = strPageText.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For Each line As String In lines
                If UtilString.removeBlank(line).IndexOf("수신") = 0 Then
                    indicateTypeList.Add(RevionPlanContextType.수신)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)

                    Exit For
                End If
            Next


            While (True)
                sPara = planHwpCtrl.UtilHwp.GetPara()
                sPage = planHwpCtrl.UtilHwp.getPageNo()


                ' VB And binds tighter than Or. The walk ends when moveNextPage no longer advanced
                ' the paragraph, or after more than PageCount + 5 pages.
                If ((paperFinalIdx > 0) And (paperFinalIdx >= sPara) Or (iPaperCount > lastpage)) Then
                    Exit While
                End If
                planHwpCtrl.UtilHwp.SetPos(0, sPara, 0)
                planHwpCtrl.UtilHwp.MoveParaBegin()


                cCounterText = ""
                cCounterText0 = planHwpCtrl.UtilHwp.getPageText(True).Trim

                If (cCounterText0.Trim.Length > 0) Then
                    cCounterText = UtilString.splitContents(cCounterText0, vbCrLf, True)(0)
                End If

                '제목이 있을경우..
                If (cCounterText0.Trim.IndexOf(m_doc_name) = 0) Then
                    ' A page that starts with the law name and has a line starting with "1." is
                    ' treated as the 제안이유 page.
                    cCounterText0 = planHwpCtrl.UtilHwp.getPageText(False).Trim
                    lines = cCounterText0.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    For Each line As String In lines
                        If (line.StartsWith("1.")) And (indicateTypeList.Contains(RevionPlanContextType.제안이유) = False) Then
                            cCounterText = "1. 제안이유"
                            Exit For
                        End If
                    Next

                End If

                If (Regex.IsMatch(cCounterText, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)) Then

                    If (indicateTypeList.Contains(RevionPlanContextType.별표서식) = False) Then
                        indicateTypeList.Add(RevionPlanContextType.별표서식)
                        indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                        indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                    End If

                    matchInfo = Regex.Matches(cCounterText.Trim, PatternDefined.DOC_AT_FM_INDEX_SYMBOL_MID)
                    If (matchInfo.Count > 0) Then
                        cCounterText2 = matchInfo(0).Value
                        ' Brackets and parentheses are stripped so each number is counted once:
                        ' "[별표 1]" becomes "별표 1".
                        cCounterText2 = cCounterText2.Replace("[", "").Replace("]", "").Replace("(", "").Replace(")", "")
                        If (attachPaperList.Contains(cCounterText2) = False) Then
                            attachPaperList.Add(cCounterText2)

                            If (cCounterText2.Trim.StartsWith("별표")) Then
                                If (indicateTypeList.Contains(RevionPlanContextType.ATTACHED_TABLE) = False) Then
                                    indicateTypeList.Add(RevionPlanContextType.ATTACHED_TABLE)
                                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                                End If
                                atCnt = atCnt + 1

                            Else
                                If (indicateTypeList.Contains(RevionPlanContextType.ATTACHED_FORM) = False) Then
                                    indicateTypeList.Add(RevionPlanContextType.ATTACHED_FORM)
                                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                                End If

                                fmCnt = fmCnt + 1
                            End If
                        End If
                    End If

                ElseIf (sPage = 0) And (Not cCounterText.StartsWith("1.")) Then
                    If (indicateTypeList.Contains(RevionPlanContextType.표지부) = False) Then
                        indicateTypeList.Add(RevionPlanContextType.표지부)
                        indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                        indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                    End If
                ElseIf (cCounterText.StartsWith("1.")) And (indicateTypeList.Contains(RevionPlanContextType.제안이유) = False) Then
                    indicateTypeList.Add(RevionPlanContextType.제안이유)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)

                ElseIf (cCounterText.EndsWith("구조문대비표")) And (indicateTypeList.Contains(RevionPlanContextType.COMPARE) = False) Then
                    indicateTypeList.Add(RevionPlanContextType.COMPARE)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)

                ElseIf (cCounterText.StartsWith("구정원대비표")) And (indicateTypeList.Contains(RevionPlanContextType.신구정원대비표) = False) Then
                    indicateTypeList.Add(RevionPlanContextType.신구정원대비표)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)

                ElseIf (cCounterText0.IndexOf("의안 소관 부서명") > 0) And (indicateTypeList.Contains(RevionPlanContextType.입안부서정보) = False) Then
                    indicateTypeList.Add(RevionPlanContextType.입안부서정보)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                ElseIf (indicateTypeList.Contains(RevionPlanContextType.BODY) = False) AndAlso ((sPage > 0) And (cCounterText.Trim.Length > 0)) Then
                    ' Scans forward from the page start, up to 10001 paragraphs, for the sentence
                    ' that opens the law text. The recorded paragraph is four earlier: 30 gives
                    ' 26, and 4 or less is kept. If 부칙 comes first, both types are recorded at the
                    ' 부칙 paragraph.
                    Dim cnt_step As Integer = 0

                    While (True)
                        Dim cur_para_text As String = planHwpCtrl.UtilHwp.GetParaText(-1)
                        If (cur_para_text.Trim.Length > 0) Then
                            ' IndexOf > 0 means a paragraph that starts with the phrase does not
                            ' count.
                            If (indicateTypeList.Contains(RevionPlanContextType.BODY) = False) AndAlso ((cur_para_text.IndexOf("다음과 같이 개정한다.") > 0) Or
                                 (cur_para_text.IndexOf("다음과 같이 제정한다.") > 0) Or
                                 (cur_para_text.IndexOf("다음과 같이 폐지한다.") > 0)) Then
                                indicateTypeList.Add(RevionPlanContextType.BODY)
                                startXPara = planHwpCtrl.UtilHwp.GetPara()
                                If (startXPara > 4) Then
                                    startXPara = startXPara - 4
                                End If
                                indicateParaList.Add(startXPara)
                                indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(startXPara).Trim)

                            ElseIf (indicateTypeList.Contains(RevionPlanContextType.APPENDIX_CMD) = False) AndAlso (UtilString.removeBlank(cur_para_text).Equals("부칙") Or UtilString.removeBlank(cur_para_text).Equals("附則")) Then
                                indicateTypeList.Add(RevionPlanContextType.APPENDIX_CMD)
                                indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                                indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)

                                If (indicateTypeList.Contains(RevionPlanContextType.BODY)) Then
                                    Exit While
                                End If

                                indicateTypeList.Add(RevionPlanContextType.BODY)
                                indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                                indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                                Exit While

                            End If
                        End If


                        If (cnt_step > 10000) Then
                            Exit While
                        End If
                        cnt_step = cnt_step + 1

                        planHwpCtrl.UtilHwp.MoveNextPara()
                    End While


                    planHwpCtrl.UtilHwp.SetPos(0, sPara, 0)
                End If

                planHwpCtrl.UtilHwp.SetPos(0, sPara, 0)

                planHwpCtrl.UtilHwp.moveNextPage()
                paperFinalIdx = sPara
                iPaperCount = iPaperCount + 1

            End While

            planHwpCtrl.UtilHwp.MoveFileEnd(False)
            strPageText = planHwpCtrl.UtilHwp.getPageText(False)
            lines = strPageText.Split(New String() {vbCr, vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For Each line As String In lines
                If UtilString.removeBlank(line).EndsWith("서명부") Then
                    indicateTypeList.Add(RevionPlanContextType.서명부)
                    indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                    indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
                    Exit For
                End If
            Next
            If (indicateTypeList.Contains(RevionPlanContextType.서명부)) Then
                indicateParaList.Add(planHwpCtrl.UtilHwp.GetPara())
                indicateParaTextList.Add(planHwpCtrl.UtilHwp.GetParaText(-1).Trim)
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            planHwpCtrl.Dispose()
        End Try

        Return indicateTypeList
    End Function
End Class
