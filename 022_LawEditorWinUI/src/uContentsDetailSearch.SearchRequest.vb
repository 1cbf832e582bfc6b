' Provides the detailed article-search panel, which fills its filter combo boxes, validates input,
' runs the search and numbers the result grid. selectLawType fills the sub-type and organisation
' combos from lists held by the parent frmMain, depending on the law-type index 0, 1 or 2.
' requestSearchDetail validates the input through checkInputValidation and saves the current
' filters into frmMain.gv_searchConditionList under requestForm_gv.Name, which updateCondition
' later reads back into the controls. It then runs searchDetail through ThreadHelper, sorts the
' grid and rewrites the first column of each row as a sequence number. SetGridColumn has to be
' called first, since it stores the grid and table fields that the numbering step uses.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.GridControl
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.FrameWork.Com


Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl


#Region "Variables"

#End Region

    ''' <summary>
    ''' Rebuilds both dependent combos for the chosen law type, selects their first items and, for
    ''' matching user kinds, preselects the user's own organisation by its display text.
    ''' </summary>
    Public Sub selectLawType()
        Try

            ' Re-selecting the same law type returns early, so the lists are not cleared and the
            ' user's current choices survive; lastSelectedLawType_gv is updated only after a full
            ' rebuild.
            If lastSelectedLawType_gv = cb_LawType_gv.SelectedIndex Then
                Return
            End If

            cb_LawSubType_gv.Properties.Items.Clear()
            cb_orgcd_gv.Properties.Items.Clear()

            ' SelectedIndex is compared with strings, relying on VB converting "0" and "1" to
            ' numbers. Types 0 and 1 share the central organisation list, while type 2 and any
            ' other index take the branch below.
            If cb_LawType_gv.SelectedIndex = "0" Or cb_LawType_gv.SelectedIndex = "1" Then

                ' Each parent list is used only when it is present and non-empty, so otherwise the
                ' combo keeps no items. CType fails if the parent is not a frmMain, and the
                ' general handler then shows the alert.
                If ParentForm IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_centralOrgList IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_centralOrgList.Count > 0 Then
                    '소속기관 설정값                    
                    cb_orgcd_gv.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]", Nothing)) '건의사항 수정
                    For Each strKey As String In CType(ParentForm, frmMain).gv_centralOrgList.Keys
                        cb_orgcd_gv.Properties.Items.Add(New ComboBoxData(strKey, CType(ParentForm, frmMain).gv_centralOrgList(strKey), Nothing))
                    Next
                End If

                ' Type 0 gets four fixed sub-type codes with no placeholder, so its index 0 is a
                ' real choice ("001").
                If cb_LawType_gv.SelectedIndex = "0" Then
                    '법령종류
                    cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("001", "법률", Nothing))
                    cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("002", "대통령령", Nothing))
                    cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("003", "총리령/부령", Nothing))
                    cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("004", "헌법기관규칙", Nothing))
                Else
                    If ParentForm IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_admrulTypeList IsNot Nothing Then
                        If CType(ParentForm, frmMain).gv_admrulTypeList IsNot Nothing _
                              AndAlso CType(ParentForm, frmMain).gv_admrulTypeList.Count > 0 Then

                            cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("", "        [ 구분 ]", Nothing)) '건의사항 수정

                            For Each strKey As String In CType(ParentForm, frmMain).gv_admrulTypeList.Keys
                                cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData(strKey, CType(ParentForm, frmMain).gv_admrulTypeList(strKey), Nothing))
                            Next
                        End If
                    End If
                End If

            Else

                ' In this branch the organisation list goes into cb_LawSubType_gv and cb_orgcd_gv
                ' stays empty, which is why validation for type 2 checks the sub-type index.
                If ParentForm IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_OrdingOrgList IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_OrdingOrgList.Count > 0 Then
                    '소속기관 설정값                    
                    cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]", Nothing)) '건의사항 수정
                    For Each strKey As String In CType(ParentForm, frmMain).gv_OrdingOrgList.Keys
                        cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData(strKey, CType(ParentForm, frmMain).gv_OrdingOrgList(strKey), Nothing))
                    Next
                End If

            End If

            ' "ALL" is appended after the fixed codes, so for type 0 the list is 001, 002, 003,
            ' 004, ALL, and the selection below lands on 법률, not on ALL.
            If cb_LawType_gv.SelectedIndex = "0" Then
                cb_LawSubType_gv.Properties.Items.Add(New ComboBoxData("ALL", "        [ 전체 ]", Nothing))
            ElseIf cb_LawType_gv.SelectedIndex = "1" Then
            End If

            lastSelectedLawType_gv = cb_LawType_gv.SelectedIndex
            cb_LawSubType_gv.SelectedIndex = 0
            '소속기관은 로그인정보로..
            cb_orgcd_gv.SelectedIndex = 0

            If cb_LawType_gv.SelectedIndex = "1" Then
                ' Only central-agency users get a preselected organisation. The match is an exact
                ' compare of the item Text with SelfOrgName, and if nothing matches, the
                ' placeholder at index 0 stays selected.
                If LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙부처" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙부처" _
                  Or LawEditorProgramInfo.LawUserInfo.usrTpNm = "중앙행정기관" Or LawEditorProgramInfo.LawUserInfo.UserOrgKind = "중앙행정기관" Then
                    For Each lawDetailInfo As ComboBoxData In cb_orgcd_gv.Properties.Items
                        If lawDetailInfo.Text = LawEditorProgramInfo.LawUserInfo.SelfOrgName Then
                            cb_orgcd_gv.SelectedItem = lawDetailInfo
                            Exit For
                        End If
                    Next
                End If
                '라디오 버튼 지방자치단체 인 경우
            ElseIf cb_LawType_gv.SelectedIndex = "2" Then
                ' For local-government users the own organisation is searched in the sub-type
                ' combo, because that is where this branch placed the organisation list.
                If LawEditorProgramInfo.LawUserInfo.UserOrgKind = "지방자치단체" Then
                    For Each lawDetailInfo As ComboBoxData In cb_LawSubType_gv.Properties.Items
                        If lawDetailInfo.Text = LawEditorProgramInfo.LawUserInfo.SelfOrgName Then
                            cb_LawSubType_gv.SelectedItem = lawDetailInfo
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Thread abort and interrupt are swallowed silently above; any other failure shows the
            ' server alert.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the grid and table for later numbering, and gives an empty table its sixteen string
    ''' columns before binding it to the grid.
    ''' </summary>
    Public Sub SetGridColumn(ByVal grd_joContentsList As DevExpress.XtraGrid.GridControl, ByVal dt_jomunSearchList As DataTable)
        grd_joContentsList_gv = grd_joContentsList
        dt_jomunSearchList_gv = dt_jomunSearchList

        ' The schema is added and bound only when the table has no rows; a table that already has
        ' rows is stored but not rebound.
        If dt_jomunSearchList_gv.Rows.Count > 0 Then

        Else
            ' col_seq comes first because requestSearchDetail writes the sequence number into
            ' dr(0).
            dt_jomunSearchList_gv.Columns.Add("col_seq", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_title_desc", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_contType", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_index_desc", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_del", GetType(System.String))

            dt_jomunSearchList_gv.Columns.Add("col_lsid", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_lsclscd", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_jomun", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_ancinfo", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_bylurl_list", GetType(System.String))

            dt_jomunSearchList_gv.Columns.Add("col_title", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_doc_type", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_index_map", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_ef_yd", GetType(System.String))
            dt_jomunSearchList_gv.Columns.Add("col_lsi_seq", GetType(System.String))

            dt_jomunSearchList_gv.Columns.Add("col_anc_yd_desc", GetType(System.String))

            grd_joContentsList_gv.DataSource = dt_jomunSearchList_gv
        End If
    End Sub

    ''' <summary>
    ''' Restores the filters last saved by requestSearchDetail for this form name, if any.
    ''' </summary>
    Public Sub updateCondition()
        ' On first use an empty store is created and there is nothing to restore.
        If CType(ParentForm, frmMain).gv_searchConditionList Is Nothing Then
            CType(ParentForm, frmMain).gv_searchConditionList = New Dictionary(Of String, Dictionary(Of String, String))
        Else
            If CType(ParentForm, frmMain).gv_searchConditionList.ContainsKey(requestForm_gv.Name) Then
                Dim conditionList As Dictionary(Of String, String) = CType(ParentForm, frmMain).gv_searchConditionList(requestForm_gv.Name)

                ' Values were stored as strings, so VB converts them back, for example "2" to
                ' index 2 and "True" to Checked. StartAncYd, is_incPlanJo and the select flags are
                ' saved but not restored here.
                Me.cb_LawType_gv.SelectedIndex = conditionList("LawType")
                Me.cb_LawSubType_gv.SelectedIndex = conditionList("LawSubTyp")
                Me.cb_orgcd_gv.SelectedIndex = conditionList("orgcd")
                Me.txt_searchText_lawName_gv.Text = conditionList("searchText_lawName")
                Me.txt_searchText_title_gv.Text = conditionList("searchText_title")
                ' Saved search text is filled in only when the box is empty, so text already
                ' present takes precedence.
                If txt_searchText_contents_gv.Text.Trim.Length = 0 Then
                    Me.txt_searchText_contents_gv.Text = conditionList("searchText_contents")
                End If
                Me.txt_searchText_except_gv.Text = conditionList("searchText_except")
                Me.cb_incSpecChars_gv.Checked = conditionList("incSpecChars")
                Me.cb_searchWholeIndex_gv.Checked = conditionList("searchWholeIndex")
                Me.cb_banAllJoContents_gv.Checked = conditionList("banAllJoContents")
            End If
        End If
    End Sub

    Private Sub bt_searchDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_searchDetail.Click
        ' All flags are reset to "N" first, so a box unchecked since the previous search no longer
        ' leaves a "Y".
        is_selectBody_gv = "N"
        is_selectAT_gv = "N"
        is_selectFM_gv = "N"
        is_incPlanJo_gv = "N"

        If cb_selectBody.Checked Then
            is_selectBody_gv = "Y"
        End If
        If cb_selectAT.Checked Then
            is_selectAT_gv = "Y"
        End If
        If cb_selectFM.Checked Then
            is_selectFM_gv = "Y"
        End If

        If cb_incPlanJo.Checked Then
            is_incPlanJo_gv = "Y"
        End If

        ' Any network type other than 외부 uses server 211, and 외부 uses 212; requestSearchDetail
        ' repeats this choice so that direct callers get it too.
        If LawComGlobal.LawNetType <> LawNetType.외부 Then
            reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_Editor_211
        Else
            reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_Editor_212
        End If

        requestSearchDetail()
    End Sub

    ''' <summary>
    ''' Validates, saves the filters, runs searchDetail, then sorts the grid by title and renumbers
    ''' the rows.
    ''' </summary>
    Public Sub requestSearchDetail()
        setLabelVisable(False)

        If cb_LawType_gv IsNot Nothing Then
            cb_LawType_gv.Select()
        End If

        Try
            '''''''''''''' 초기화 ''''''''''''''
            lbl_TotalCount_gv.Text = ""

            ' When validation fails, saving and searching are skipped, but the sorting and
            ' numbering below still run on the current table.
            If checkInputValidation("search") Then
                Try
                    If LawComGlobal.LawNetType <> LawNetType.외부 Then
                        reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_Editor_211
                    Else
                        reqHttpWebServer = FrameWork.Com.HttpWebHelper.HttpWebServerType.LAW_Editor_212
                    End If
                    '최근 텍스트 정보 기억
                    If CType(ParentForm, frmMain).gv_searchConditionList Is Nothing Then
                        CType(ParentForm, frmMain).gv_searchConditionList = New Dictionary(Of String, Dictionary(Of String, String))
                    End If

                    ' Removing first and then adding replaces the previous filters for this form,
                    ' since Dictionary.Add throws on a duplicate key.
                    If CType(ParentForm, frmMain).gv_searchConditionList.ContainsKey(requestForm_gv.Name) Then
                        CType(ParentForm, frmMain).gv_searchConditionList.Remove(requestForm_gv.Name)
                    End If

                    Dim conditionList As New Dictionary(Of String, String)
                    ' SelectedIndex and Checked are stored through implicit string conversion,
                    ' which updateCondition relies on when reading them back.
                    conditionList.Add("LawType", Me.cb_LawType_gv.SelectedIndex)
                    conditionList.Add("orgcd", Me.cb_orgcd_gv.SelectedIndex)
                    conditionList.Add("LawSubTyp", Me.cb_LawSubType_gv.SelectedIndex)
                    conditionList.Add("StartAncYd", strStartDate)
                    conditionList.Add("searchText_lawName", Me.txt_searchText_lawName_gv.Text)
                    conditionList.Add("searchText_title", Me.txt_searchText_title_gv.Text)
                    conditionList.Add("searchText_contents", Me.txt_searchText_contents_gv.Text)
                    conditionList.Add("searchText_except", Me.txt_searchText_except_gv.Text)
                    conditionList.Add("is_incPlanJo", is_incPlanJo_gv)
                    conditionList.Add("incSpecChars", Me.cb_incSpecChars_gv.Checked)
                    conditionList.Add("searchWholeIndex", Me.cb_searchWholeIndex_gv.Checked)
                    conditionList.Add("banAllJoContents", Me.cb_banAllJoContents_gv.Checked)
                    conditionList.Add("selectBody", is_selectBody_gv)
                    conditionList.Add("selectAT", is_selectAT_gv)
                    conditionList.Add("selectFM", is_selectFM_gv)
                    conditionList.Add("selectMainDesc", is_selectMainDesc_gv)
                    conditionList.Add("selectReason", is_selectReason_gv)
                    conditionList.Add("selectIncludeRvsContents", is_selectIncludeRvsContents_gv)
                    CType(ParentForm, frmMain).gv_searchConditionList.Add(requestForm_gv.Name, conditionList)
                Catch ex As Exception
                    ' A failure while saving the filters is only logged, and the search still
                    ' starts.
                    UtilLog.DateLog(ex)
                End Try

                '여기에서 여러 조건을 설정
                Dim threadSearch As New ThreadHelper(ParentForm, AddressOf searchDetail)
                ' The sort and numbering below run after AnalyzerWorkStart returns.
                threadSearch.IsThreadWait = True
                threadSearch.AnalyzerWorkStart()

            End If

            gv_joContentsList_gv.BeginSort()
            gv_joContentsList_gv.ClearSorting()
            ' Sorting is wrapped in BeginSort and EndSort, so the grid re-sorts once by
            ' col_title_desc ascending.
            gv_joContentsList_gv.Columns("col_title_desc").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            gv_joContentsList_gv.EndSort()

            If dt_jomunSearchList_gv IsNot Nothing AndAlso gv_joContentsList IsNot Nothing Then
                Dim index As Integer = 0

                ' Each data row gets its row handle plus one. GetRowHandle maps a data-source
                ' index to its handle, so if data row 0 sorts to third place, its handle is 2 and
                ' its col_seq becomes 3.
                For Each dr As DataRow In dt_jomunSearchList_gv.Rows
                    Dim cellRow As Integer = gv_joContentsList.GetRowHandle(index)
                    dr(0) = cellRow + 1
                    index = index + 1
                Next

            End If

        Catch ex As Threading.ThreadInterruptedException
            '사용자가 해당 스레드를 강제 종료했기에 아무런 처리를 요구하지 않는다. Pass
        Catch ex As Threading.ThreadAbortException
            '사용자가 해당 스레드를 강제 종료했기에 아무런 처리를 요구하지 않는다. Pass
            'Thread인 경우 ThreadAbortException 발생, 위에 Thread.Sleep 등의 명령어가 없으면 catch 되지않으므로 catch 시켜주어야 한다.
            '또한  ThreadAbortException 예외 발생시 자동적으로 스레드가 abort되므로 abort를 명시 할 필요가 없다.
        Catch ex As ExceptionLaw
            '특정 스레드 작업중 예외로 인하여 취소,실패한 경우를 처리하는 부분
            setLabelVisable(False)
            ' The rethrown exception carries only the job title plus " 실패", not the original
            ' exception.
            Throw New ExceptionLaw(reqJobTitle_gv & " 실패")
        Catch ex As Exception
            ' Any other failure is logged and not shown to the user.
            UtilLog.DateLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False after showing a message for the first rule that fails; any type other than
    ''' "search" or "add" returns True.
    ''' </summary>
    Public Function checkInputValidation(ByVal type As String)
        Select Case type
            Case "search"
                ' The text is trimmed first, so "  a " counts as one character and is rejected,
                ' while an empty box passes this check.
                If txt_searchText_contents_gv.Text.Trim.Length > 0 And txt_searchText_contents_gv.Text.Trim.Length < 2 Then
                    MessageHelper.openMessageBox("검색어를 2자이상으로 입력하세요.")
                    Return False
                End If

                ' Either the article title or the search text has to be non-empty.
                If txt_searchText_contents_gv.Text.Trim.Length = 0 And txt_searchText_title_gv.Text.Trim.Length = 0 Then
                    MessageHelper.openMessageBox("조문제목 또는 검색어를 입력하세요")
                    Return False
                End If

                ' For type 1, index 0 in both combos is the placeholder. With both unselected the
                ' 법령구분 message wins; with only the organisation unselected the next rule fires.
                If cb_LawType_gv.SelectedIndex = "1" And (cb_LawSubType_gv.SelectedIndex = 0) And cb_orgcd_gv.SelectedIndex = 0 Then
                    MessageHelper.openMessageBox("법령구분을 선택하세요")
                    Return False
                End If

                If cb_LawType_gv.SelectedIndex = 1 And cb_orgcd_gv.SelectedIndex = 0 Then
                    MessageHelper.openMessageBox("소속기관을 선택하세요")
                    Return False
                End If

                ' For type 2, the organisation list sits in the sub-type combo, whose index 0 is
                ' the placeholder.
                If cb_LawType_gv.SelectedIndex = "2" And cb_LawSubType_gv.SelectedIndex = 0 Then
                    MessageHelper.openMessageBox("소속기관을 선택하세요")
                    Return False
                End If
            Case "add"
                ' An exclusion word must have at least two characters after trimming, so an empty
                ' box is rejected as well.
                If txt_searchText_except_gv.Text.Trim.Length < 2 Then
                    MessageHelper.openMessageBox("제외어를 2자이상으로 입력하세요.")
                    Return False
                End If
        End Select

        Return True
    End Function

    ''' <summary>
    ''' 첫번재 콤보박스 선택시 두번째 콤보박스에 아이템을 추가한다.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cb_LawSubType_gv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawSubType.SelectedIndexChanged
        ' Handles cb_LawSubType's event and passes True to updateOrgList.
        updateOrgList(True)
    End Sub

End Class
