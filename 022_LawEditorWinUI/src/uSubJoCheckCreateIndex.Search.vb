' Implements the cascading category search for standard index items and the sample preview shown
' beside it. The level combos are filled by setCategories. updateGridList sends the chosen level
' codes and search text to the main server and fills the result grid with one composite
' underscore-joined code per row. resultJoSelected splits the focused row's code back into level
' codes and loads that row's samples into cb_sampleContents, keeping texts and file names in two
' lists that share its indexes. viewSampleHwp then renders the selected sample into
' joContHwpCtrl_FormFix. Every request filters by the parent frmMain's current law view type.
Imports LawEditor.Biz.Structure
Imports System.Text.RegularExpressions
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Partial Public Class uSubJoCheckCreateIndex
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Clears and disables the fourth-level combo first, so it never keeps entries that belong to
    ''' an earlier third-level choice.
    ''' </summary>
    Private Sub cb_step3rd_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_step3rd.SelectedIndexChanged
        cb_step4th.Properties.Items.Clear()
        cb_step4th.Enabled = False

        ' Index 0 is the catch-all entry that setCategories always puts first, so only a real
        ' category loads the next level and refreshes the grid.
        If cb_step3rd.SelectedIndex > 0 Then
            ' The second-level ID may be a composite code; setCategories splits it back into level
            ' 1 and level 2 codes before sending.
            setCategories(cb_step4th, "4", cb_step2nd.SelectedItem.ID, cb_step3rd.SelectedItem.ID)
            cb_step4th.Enabled = True

            updateGridList()
        End If
    End Sub
    Private Sub cb_step4th_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_step4th.SelectedIndexChanged
        ' setCategories selects index 0 after filling this combo, which raises this event; the
        ' guard stops that automatic selection from running a second grid refresh.
        If cb_step4th.SelectedIndex > 0 Then
            updateGridList()
        End If
    End Sub
    ''' <summary>
    ''' Asks the server for the categories of level cont_step under the given parent codes and
    ''' refills setComboEdit with them. The count column in the query depends on the law view type.
    ''' </summary>
    Public Sub setCategories(ByVal setComboEdit As DevExpress.XtraEditors.ComboBoxEdit, ByVal cont_step As String, Optional ByVal step_2_cd As String = "", Optional ByVal step_3_cd As String = "", Optional ByVal step_4_cd As String = "")
        ' Each call creates its own request helper, so parameters from earlier calls are never
        ' sent again.
        Dim oHttpWebHelper As New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.SELECT_COMBO_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.MAIN_SERVER)


        oHttpWebHelper.WebParameter.Add("JOCONT_STEP", cont_step)
        Dim result_dt As System.Data.DataTable

        Dim step_1_cd As String = ""
        ' A composite code such as "A_B" becomes STEP_1_CD "A" and STEP_2_CD "B". A code without
        ' an underscore, or with one only at position 0, is sent unchanged as STEP_2_CD and
        ' STEP_1_CD stays empty.
        If step_2_cd.IndexOf("_") > 0 Then
            step_1_cd = step_2_cd.Split("_")(0)
            step_2_cd = step_2_cd.Split("_")(1)
        End If

        oHttpWebHelper.WebParameter.Add("STEP_1_CD", step_1_cd)
        oHttpWebHelper.WebParameter.Add("STEP_2_CD", step_2_cd)
        oHttpWebHelper.WebParameter.Add("STEP_3_CD", step_3_cd)
        oHttpWebHelper.WebParameter.Add("STEP_4_CD", step_4_cd)

        ' The body sample count is the default when there is no parent form or no workspace tab,
        ' or when the view type is not AD, AT or FM.
        Dim custom_query = "SAMPLE_BODY_COUNT"
        ' ParentForm must be a frmMain; DirectCast throws on any other form type.
        If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
            If DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AD Then
                custom_query = "SAMPLE_AD_COUNT"
            ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AT Then
                custom_query = "SAMPLE_AT_COUNT"
            ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.FM Then
                ' The FM view counts FM and ETC samples together, so this is passed as an
                ' expression and not as a single column name.
                custom_query = "SAMPLE_FM_COUNT + SAMPLE_ETC_COUNT"
            End If
        End If
        oHttpWebHelper.WebParameter.Add("CUSTOM_QUERY", custom_query)
        result_dt = oHttpWebHelper.HttpWebRequest()

        setComboEdit.Properties.Items.Clear()
        ' Adds a fixed entry with ID 0 ahead of the server rows. The handlers read index 0 as "no
        ' filter", and updateGridList sends a level code only when a later entry is selected.
        setComboEdit.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(0, "전체", Nothing))
        If result_dt.Rows.Count > 0 Then
            For Each result_dr As System.Data.DataRow In result_dt.Rows
                If cont_step = "2" Then

                    ' Second-level entries get the composite ID "STEP_1_CD_STEP_2_CD". This keeps
                    ' both codes in one value, which setCategories and updateGridList later split
                    ' apart.
                    setComboEdit.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(result_dr("STEP_1_CD") & "_" & result_dr("STEP_2_CD"), result_dr("STEP_TITLE").ToString, Nothing))
                Else
                    ' Other levels read the column named by the level, e.g. cont_step "4" reads
                    ' STEP_4_CD.
                    setComboEdit.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(result_dr("STEP_" & cont_step & "_CD"), result_dr("STEP_TITLE").ToString, Nothing))
                End If
            Next
            ' The fixed first entry makes this count at least 1, so index 0 is selected whenever
            ' rows came back.
            If setComboEdit.Properties.Items.Count > 0 Then
                setComboEdit.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the index search with the current combo levels and search text, then rebuilds the grid
    ''' rows in place in the grid's existing DataTable.
    ''' </summary>
    Sub updateGridList()
        Try
            ' The sample combo and the preview are emptied before the request, so stale samples
            ' from the last selection are not shown next to new results.
            cb_sampleContents.Properties.Items.Clear()

            joContHwpCtrl_FormFix.UtilHwp.Clear()

            Dim oHttpWebHelper As New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.SELECT_JO_STANDARD_INDEX_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.MAIN_SERVER)

            Dim step_2_cd = ""
            Dim step_1_cd = ""
            ' Level codes are sent only for real selections; an unselected level adds no
            ' parameter, or an empty string for levels 1 and 2.
            If cb_step2nd.SelectedIndex > 0 Then
                step_2_cd = cb_step2nd.SelectedItem.ID
                If step_2_cd.IndexOf("_") > 0 Then
                    step_1_cd = step_2_cd.Split("_")(0)
                    step_2_cd = step_2_cd.Split("_")(1)
                End If
            End If

            oHttpWebHelper.WebParameter.Add("STEP_1_CD", step_1_cd)
            oHttpWebHelper.WebParameter.Add("STEP_2_CD", step_2_cd)
            If cb_step3rd.SelectedIndex > 0 Then
                oHttpWebHelper.WebParameter.Add("STEP_3_CD", cb_step3rd.SelectedItem.ID)
            End If
            If cb_step4th.SelectedIndex > 0 Then
                oHttpWebHelper.WebParameter.Add("STEP_4_CD", cb_step4th.SelectedItem.ID)
            End If
            oHttpWebHelper.WebParameter.Add("WORD_TITLE", txt_retriveText.Text)

            Dim custom_query = "IC.SAMPLE_BODY_COUNT"
            If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
                If DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AD Then
                    custom_query = "IC.SAMPLE_AD_COUNT"
                ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AT Then
                    custom_query = "IC.SAMPLE_AT_COUNT"
                ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.FM Then
                    custom_query = "IC.SAMPLE_FM_COUNT + IC.SAMPLE_ETC_COUNT"
                End If
            End If

            ' Wrapped as a filter condition, e.g. FM gives " AND IC.SAMPLE_FM_COUNT +
            ' IC.SAMPLE_ETC_COUNT > 0". This keeps only indexes with at least one sample for the
            ' current view.
            oHttpWebHelper.WebParameter.Add("CUSTOM_QUERY", " AND " & custom_query & " > 0")

            Dim result_dt As System.Data.DataTable = oHttpWebHelper.HttpWebRequest()
            If result_dt IsNot Nothing AndAlso result_dt.Rows.Count > 0 Then
                ' The grid's table is created lazily by initGridColumnSet on the first search that
                ' returns rows, and reused after that.
                Dim grid_dt As System.Data.DataTable = grd_resultJoList.DataSource
                If grid_dt Is Nothing Then
                    initGridColumnSet()
                    grid_dt = grd_resultJoList.DataSource
                End If
                grid_dt.Clear()
                For Each result_dr As System.Data.DataRow In result_dt.Rows
                    Dim new_dr As System.Data.DataRow = grid_dt.NewRow
                    Dim step_3_cd As String = result_dr("STEP_3_CD")
                    Dim step_2_cd_1 As String = result_dr("STEP_2_CD")
                    Dim step_4_cd As String = result_dr("STEP_4_CD")
                    Dim step_5_cd As String = result_dr("STEP_5_CD")

                    ' Builds the row's composite code from level 1 plus each non-blank lower
                    ' level, in order. For example, levels "01","02","","","" give "01_02".
                    Dim step_cd As String = result_dr("STEP_1_CD")
                    If step_2_cd_1.Trim.Length > 0 Then
                        step_cd = step_cd & "_" & result_dr("STEP_2_CD")
                    End If
                    If step_3_cd.Trim.Length > 0 Then
                        step_cd = step_cd & "_" & result_dr("STEP_3_CD")
                    End If
                    If step_4_cd.Trim.Length > 0 Then
                        step_cd = step_cd & "_" & result_dr("STEP_4_CD")
                    End If
                    If step_5_cd.Trim.Length > 0 Then
                        step_cd = step_cd & "_" & result_dr("STEP_5_CD")
                    End If

                    ' The grid was cleared above, so this produces a 1-based running number.
                    new_dr.Item(0) = grid_dt.Rows.Count + 1
                    new_dr.Item(1) = result_dr("STEP_1_NM")
                    new_dr.Item(2) = result_dr("STEP_2_NM")
                    new_dr.Item(3) = result_dr("STEP_3_NM")
                    new_dr.Item(4) = result_dr("STEP_4_NM")
                    new_dr.Item(5) = result_dr("STEP_5_NM")
                    new_dr.Item(6) = step_cd
                    grid_dt.Rows.Add(new_dr)
                Next
                ' Loads the samples of whichever grid row is focused at this point.
                resultJoSelected()
                grd_resultJoList.DataSource = grid_dt
            Else
                ' With no results, the grid is emptied but its columns are kept; the sample combo
                ' and preview were already cleared at the top.
                Dim grid_dt As System.Data.DataTable = grd_resultJoList.DataSource
                If grid_dt IsNot Nothing Then
                    grid_dt.Clear()
                End If
            End If
        Catch ex As System.Exception
            ' Errors are logged and not rethrown, so the grid and combos stay as the failing step
            ' left them.
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    Private Sub txt_retriveText_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_retriveText.KeyUp
        ' Enter in the search box runs the same search as the button.
        If e.KeyCode = Keys.Enter Then
            updateGridList()
        End If
    End Sub

    Private Sub btn_search_Click(sender As System.Object, e As System.EventArgs) Handles btn_search.Click
        updateGridList()
    End Sub

    ''' <summary>
    ''' Clicking the grid reloads the samples for the focused row.
    ''' </summary>
    Private Sub grd_resultJoList_Click(sender As Object, e As System.EventArgs) Handles grd_resultJoList.Click
        resultJoSelected()
    End Sub

    ''' <summary>
    ''' Loads the samples of the focused grid row into cb_sampleContents and the two parallel lists.
    ''' Selecting the first sample then triggers the preview.
    ''' </summary>
    Sub resultJoSelected()
        Try
            ' Does nothing when the grid is empty or has no selection.
            If gv_resultJoList.RowCount = 0 OrElse gv_resultJoList.SelectedRowsCount <= 0 Then
                Exit Sub
            End If

            Dim step_cd As String = gv_resultJoList.GetFocusedRowCellValue("col_stepCd")
            ' Only a code that contains an underscore after position 0 is queried. A level-1-only
            ' code leaves the previous samples and preview in place.
            If step_cd.IndexOf("_") > 0 Then
                Dim step_cd_list() As String = step_cd.Split("_")
                Dim oHttpWebHelper As New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.SELECT_JO_STANDARD_SAMPLE_LIST, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.MAIN_SERVER)
                ' Part n of the code becomes parameter STEP_n_CD, e.g. "01_02_03" gives
                ' STEP_1_CD=01, STEP_2_CD=02 and STEP_3_CD=03.
                For iNo As Integer = 0 To step_cd_list.Length - 1 Step 1
                    oHttpWebHelper.WebParameter.Add("STEP_" & iNo + 1 & "_CD", step_cd_list(iNo))
                Next

                ' This default DOC_TYPE condition is used unless the view type is AD, AT or FM. FM
                ' also accepts ETC, matching the count expression used in the searches.
                Dim custom_query As String = " AND DOC_TYPE || '-' = '-'"
                If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
                    If DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AD Then
                        custom_query = " AND DOC_TYPE = 'AD'"
                    ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AT Then
                        custom_query = " AND DOC_TYPE = 'AT'"
                    ElseIf DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.FM Then
                        custom_query = " AND (DOC_TYPE = 'FM' OR DOC_TYPE = 'ETC')"
                    End If
                End If

                oHttpWebHelper.WebParameter.Add("CUSTOM_QUERY", custom_query)

                Dim resultDt As System.Data.DataTable = oHttpWebHelper.HttpWebRequest()

                ' The old list and preview are cleared first, so a row without samples shows
                ' none of the previous row's samples.
                If gv_sampleContentsList Is Nothing Then
                    gv_sampleContentsList = New List(Of String)
                End If
                gv_sampleContentsList.Clear()

                If gv_fileNameList Is Nothing Then
                    gv_fileNameList = New List(Of String)
                End If
                gv_fileNameList.Clear()

                cb_sampleContents.Properties.Items.Clear()
                joContHwpCtrl_FormFix.UtilHwp.Clear()

                If resultDt IsNot Nothing AndAlso resultDt.Rows.Count > 0 Then
                    For Each result_dr As System.Data.DataRow In resultDt.Rows

                        Dim law_name As String = result_dr("LAW_NAME")
                        Dim idx_title As String = result_dr("IDX_TITLE")
                        Dim doc_type As String = result_dr("DOC_TYPE")
                        Dim law_cls_type As String = result_dr("LS_CLS_TYPE")
                        Dim sample_contents As String = result_dr("SAMPE_CONTENS")
                        Dim file_name As String = result_dr("FILE_NAME")

                        ' The shown title is the index title, followed by the law name when there
                        ' is one. A separator is added only if the title is not blank, and the
                        ' name is wrapped in corner brackets unless, with blanks removed, it
                        ' equals the fixed literal. For example, "X" and "Y" give "X - 「Y」".
                        Dim display_title As String = idx_title

                        If law_name.Length > 0 Then
                            If display_title.Trim.Length > 0 Then
                                display_title = display_title.Trim & " - "
                            End If
                            If UtilString.removeBlank(law_name) = "입법모델" Then
                                display_title = display_title & law_name
                            Else
                                display_title = display_title & "「" & law_name & "」"
                            End If
                        End If

                        ' The item ID is the list count before the adds, so combo index i,
                        ' gv_sampleContentsList(i) and gv_fileNameList(i) always refer to the same
                        ' sample.
                        cb_sampleContents.Properties.Items.Add(New LawEditor.FrameWork.Com.ComboBoxData(gv_sampleContentsList.Count, display_title, Nothing))
                        gv_sampleContentsList.Add(sample_contents)
                        gv_fileNameList.Add(file_name)
                    Next
                    ' Selecting the first sample raises SelectedIndexChanged, which renders it
                    ' through viewSampleHwp.
                    cb_sampleContents.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            LawEditor.FrameWork.Com.UtilLog.DateLog(ex)
        End Try
    End Sub

    Private Sub cb_sampleContents_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_sampleContents.SelectedIndexChanged
        viewSampleHwp()
    End Sub

    ''' <summary>
    ''' Renders the selected sample into the preview. Sample text is inserted into a template and
    ''' restyled. If there is no text, the attached file is opened and, when the current view holds
    ''' law data, that data is inserted at the first index symbol.
    ''' </summary>
    Sub viewSampleHwp()
        If cb_sampleContents.SelectedIndex >= 0 And gv_sampleContentsList.Count > 0 Then
            ' A blank sample text sends control to the attached-file branch below.
            If gv_sampleContentsList.Count > cb_sampleContents.SelectedIndex AndAlso gv_sampleContentsList(cb_sampleContents.SelectedIndex).Trim.Length > 0 Then
                ' Opens the shared template from the document folder as the base for the inserted
                ' text.
                joContHwpCtrl_FormFix.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.SORO, False)
                Dim contents As String = gv_sampleContentsList(cb_sampleContents.SelectedIndex).Trim
                Dim default_index = ""
                If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
                    ' Applies only in the AD view, when the sample starts, ignoring blanks, with
                    ' the fixed literal being tested here.
                    If DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType = LawViewType.AD AndAlso UtilString.removeBlank(contents).IndexOf("부칙") = 0 Then
                        Dim bool_sub As Boolean = False
                        Dim sub_contents = ""
                        For Each ss_sentence As String In contents.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                            Dim list_type As LawPartType = IndexParser.ITEM_LIST_TYPE(ss_sentence)
                            ' Once a sentence with list type 7 to 18 appears, it and every later
                            ' sentence are kept, whatever their type. For example, with [heading,
                            ' type 9, type 3], the last two are kept.
                            If list_type >= 7 AndAlso list_type <= 18 Then
                                bool_sub = True
                            End If
                            If bool_sub = True Then
                                If sub_contents.Trim.Length > 0 Then
                                    sub_contents = sub_contents & vbNewLine
                                End If
                                sub_contents = sub_contents & ss_sentence
                            End If
                        Next
                        ' If no sentence qualifies, the full sample text is used.
                        If bool_sub = True And sub_contents.Trim.Length > 0 Then
                            contents = sub_contents
                        End If
                    End If

                    Dim uLawEditorSub As LawEditor.WinUI.uLawEditorSub = DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.BODY).LawWorkControl
                    Dim x As Integer
                    Dim y As Integer
                    Dim z As Integer
                    ' Saves the caret in the main body editor; it is restored at SetPos after the
                    ' backward walk, so the user's cursor does not move.
                    uLawEditorSub.LeHwpEditMain.UtilHwp.GetPos(x, y, z)
                    Dim intLastPara As Integer = uLawEditorSub.LeHwpEditMain.UtilHwp.getLastPara
                    Dim step_cnt As Integer = 0
                    ' Walks back from the caret to the nearest sub-paragraph sentence, whose index
                    ' symbol becomes the starting number for renumbering the sample.
                    Do While True
                        Dim parentPara As Integer = uLawEditorSub.LeHwpEditMain.UtilHwp.GetPara
                        Dim parentSentence As String = uLawEditorSub.LeHwpEditMain.UtilHwp.GetParaText(-1)
                        If parentSentence.Trim.Length > 0 Then
                            Dim list_type As LawPartType = IndexParser.ITEM_LIST_TYPE(parentSentence)
                            If list_type = LawPartType.LAW_SUB_PARAGRAPH Then
                                default_index = IndexParser.getIndexNativeSymbol(parentSentence, LawPartType.LAW_SUB_PARAGRAPH)
                                Exit Do
                            End If
                        End If

                        ' Ends the walk at paragraph 0 or before, or after more than the last
                        ' paragraph number plus 10 steps, so the loop always stops.
                        If step_cnt > intLastPara + 10 Or parentPara <= 0 Then
                            Exit Do
                        End If
                        step_cnt = step_cnt + 1
                        uLawEditorSub.LeHwpEditMain.UtilHwp.MovePrevPara()
                    Loop

                    uLawEditorSub.LeHwpEditMain.UtilHwp.SetPos(x, y, z)
                End If

                ' Without a symbol found in the editor, the sample text keeps its own numbering.
                If default_index.Trim.Length > 0 Then
                    Dim before_contents = contents
                    contents = ""
                    '최소번호
                    Dim min_jo_number = 0
                    Dim min_jo_branch_number = 0
                    ' The starting number is whatever min_jo_number holds after
                    ' IndexParser.ITEM_NO reads default_index; both counters start at 0.
                    IndexParser.ITEM_NO(default_index, LawPartType.LAW_SUB_PARAGRAPH, min_jo_number, min_jo_branch_number)
                    For Each ss_sentence As String In before_contents.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                        Dim replace_contents As String = UtilString.ReplaceFirst(ss_sentence, "○", 1, 0)
                        Dim list_type As LawPartType = IndexParser.ITEM_LIST_TYPE(replace_contents)
                        ' Each sub-paragraph sentence gets the next number in turn. With a
                        ' starting number of 5, three such sentences become 5, 6 and 7 between the
                        ' fixed prefix and suffix literals.
                        If list_type = LawPartType.LAW_SUB_PARAGRAPH Then
                            Dim parent_index_symbol As String = IndexParser.getIndexNativeSymbol(replace_contents, LawPartType.LAW_SUB_PARAGRAPH)
                            If parent_index_symbol.Trim.Length > 0 Then
                                replace_contents = UtilString.ReplaceFirst(replace_contents, parent_index_symbol, "제" & min_jo_number & "조", 0)
                            End If
                            ' The counter moves on for every sub-paragraph sentence, even one
                            ' whose symbol came back blank and was not replaced.
                            min_jo_number = min_jo_number + 1
                        End If

                        ' A line break goes before each non-blank piece, so the rebuilt text keeps
                        ' one sentence per line.
                        If replace_contents.Trim.Length > 0 Then
                            contents = contents & vbNewLine
                        End If
                        contents = contents & replace_contents
                    Next
                End If

                contents = UtilString.NTrim(contents, True)
                joContHwpCtrl_FormFix.UtilHwp.InsertText(contents)
                If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
                    ' After insertion, the whole preview document is read with GetData, restyled
                    ' for the current view type as body text, and written back with SetData.
                    Dim styleFactory = New LawEditor.Biz.Structure.StyleFactory(DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab.SelectLawViewType, LawWorkDetType.BODY, Nothing, OutDocumentType.HWP, False)
                    Dim strStyledHwpString As String = styleFactory.onStyleHwp(joContHwpCtrl_FormFix.UtilHwp.GetData(False), True)
                    joContHwpCtrl_FormFix.UtilHwp.SetData(strStyledHwpString, False)
                End If
            ElseIf gv_fileNameList.Count > cb_sampleContents.SelectedIndex AndAlso gv_fileNameList(cb_sampleContents.SelectedIndex).Trim.Length > 0 Then
                Dim file_name = gv_fileNameList(cb_sampleContents.SelectedIndex).Trim
                ' Attached files are cached locally under the HWP folder with a fixed prefix; a
                ' file is downloaded only when that cached copy is missing.
                Dim attache_file_path = String.Format("{0}\CheckIndex_{1}", UtilFolder.GetHWPFolder(), file_name)
                If System.IO.File.Exists(attache_file_path) = False Then
                    ' The returned path is the one opened below.
                    attache_file_path = UtilHttpWeb.HttpLEFileDownLoadToLocalFile("style/checkindex/attached/" & file_name, file_name, attache_file_path)
                End If
                joContHwpCtrl_FormFix.UtilHwp.Open(attache_file_path, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.SORO, False)
                ' The last paragraph number bounds the forward walk below.
                Dim limitPara As Integer = joContHwpCtrl_FormFix.UtilHwp.getLastPara()
                joContHwpCtrl_FormFix.UtilHwp.MoveFileTop()
                Dim step_cnt As Integer = 0
                Dim ad_contents As String = ""
                If Me.ParentForm IsNot Nothing AndAlso DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab IsNot Nothing Then
                    Dim workspaceEditorTab As LawEditor.WinUI.uWorkspaceMainTab = DirectCast(Me.ParentForm, LawEditor.WinUI.frmMain).workspaceEditorTab
                    If workspaceEditorTab.LawEditorMain.getLawViewData(workspaceEditorTab.SelectLawViewType, True) IsNot Nothing AndAlso workspaceEditorTab.LawEditorMain.getLawViewData(workspaceEditorTab.SelectLawViewType, True).Trim.Length > 0 Then
                        ' Gets the current law data for the selected view as text; the walk below
                        ' runs only when this is not blank.
                        ad_contents = workspaceEditorTab.LawEditorMain.LawViewMainLawData.LawViewLawSubUtil(workspaceEditorTab.SelectLawViewType, Nothing).GetLawData(workspaceEditorTab.LawEditorMain.getLawViewData(workspaceEditorTab.SelectLawViewType, True)).Current.ToString

                        If ad_contents.Trim.Length > 0 Then
                            Do While True

                                Dim parentPara As Int32 = joContHwpCtrl_FormFix.UtilHwp.GetPara
                                Dim parentSentence As String = joContHwpCtrl_FormFix.UtilHwp.GetParaText(-1)

                                If parentSentence.Trim.Length > 0 Then
                                    ' The first match of the index-symbol pattern in a paragraph
                                    ' marks where the law data goes.
                                    Dim matchIndex As MatchCollection = Regex.Matches(parentSentence, PatternDefined.DOC_AT_FM_INDEX_SYMBOL)
                                    If matchIndex.Count > 0 AndAlso matchIndex(0).Value.Length > 0 Then

                                        joContHwpCtrl_FormFix.UtilHwp.MoveParaBegin()
                                        ' Searches down the section for the matched text without
                                        ' its first character, trimmed, and then inserts the law
                                        ' data at the resulting position. For example, a match
                                        ' "Xabc" searches "abc".
                                        joContHwpCtrl_FormFix.UtilHwp.findText(matchIndex(0).Value.Substring(1, matchIndex(0).Value.Length - 1).Trim, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_DIRECTION.SEARCH_DOWN, LawEditor.FrameWork.HwpControl.UtilHwpCtrl.SEARCH_SCOPE.SEARCH_SECTION, "")
                                        '아래내용 입력 :ad_contents 
                                        joContHwpCtrl_FormFix.UtilHwp.InsertText(ad_contents)

                                        Exit Do
                                    End If

                                End If

                                ' Stops at the last paragraph, or after more than limitPara plus
                                ' 10 steps, so a file with no match still ends the loop.
                                If step_cnt > limitPara + 10 Or parentPara >= limitPara Then
                                    Exit Do
                                End If

                                step_cnt = step_cnt + 1
                                joContHwpCtrl_FormFix.UtilHwp.MoveNextPara()
                            Loop
                        End If

                    End If

                End If

            End If
            ' Both branches return the preview to the top of the document so the sample is viewed
            ' from its start.
            joContHwpCtrl_FormFix.UtilHwp.MoveFileTop()
        End If

    End Sub

End Class
