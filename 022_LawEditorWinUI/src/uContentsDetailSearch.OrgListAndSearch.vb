' Fills the organisation combo box for the chosen law type and runs the paged detail search that
' loads matching contents into the grid. updateOrgList reads the law type and sub-type combos,
' then either copies the central organisation list kept by the parent frmMain or asks the server
' for the organisations under the chosen sub-type. searchDetail turns the law-name, title and
' contents boxes into a JSON array of encoded conditions plus an organisation group. It then calls
' appendResultToTable page by page into the DataTable the grid is already bound to. For law types
' 1 and 2 searchDetail reads the item selected in cb_orgcd_gv, so that combo needs a selection
' before a search.
Option Explicit On

Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports System.Threading
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList.Nodes
Imports LawEditor.BIZ.DIFF
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json.Linq


Partial Public Class uContentsDetailSearch
    Inherits System.Windows.Forms.UserControl
#Region "Member Variables"

#End Region


#Region "중앙조직 다시가져오기"

    ''' <summary>
    ''' Rebuilds cb_orgcd_gv from scratch each call and leaves the first entry selected, or the
    ''' user's own detailed organisation when that applies.
    ''' </summary>
    Public Sub updateOrgList(Optional ByVal skipGetLsiOrg As Boolean = False)

        ' The early exit needs both a law type of 0 or 1 and skipGetLsiOrg set; law type 2 always
        ' rebuilds the list, whatever the flag says.
        If (0 = cb_LawType_gv.SelectedIndex Or 1 = cb_LawType_gv.SelectedIndex) And skipGetLsiOrg = True Then ' 법령에서는 부서를 가져오지 않는다. 단. 중앙부처리스트 부분만 위해서 처리함
            Exit Sub
        End If

        Dim ComboBoxDataList = New List(Of ComboBoxData)
        Dim selectedSubType = CType(cb_LawSubType_gv.SelectedIndex, String)

        ComboBoxDataList.Clear()
        Try
            cb_orgcd_gv.Properties.Items.Clear()

            ' The selected sub-type's ID and text become the first entry for law type 2, so that
            ' choosing index 0 means searching the parent organisation itself.
            Dim Up_org_cd = "" : Dim Up_org_nm = ""
            If Not cb_LawSubType_gv.SelectedItem Is Nothing Then
                Up_org_cd = CType(cb_LawSubType_gv.SelectedItem.ID, String)
                Up_org_nm = CType(cb_LawSubType_gv.SelectedItem.Text, String)
            End If

            Dim ComBoBoxList = New List(Of ComboBoxData)

            If cb_LawType_gv.SelectedIndex = 0 Or cb_LawType_gv.SelectedIndex = 1 Then

                ' For law types 0 and 1 the entries come only from frmMain's cached dictionary,
                ' and nothing is added when the parent form is missing or the dictionary is empty.
                ' A placeholder with an empty ID heads the list, followed by one entry per key,
                ' with the key as ID and the dictionary value as text.
                If (Not ParentForm Is Nothing AndAlso CType(ParentForm, frmMain).gv_centralOrgList IsNot Nothing AndAlso CType(ParentForm, frmMain).gv_centralOrgList.Count > 0) Then
                    cb_orgcd_gv.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]", Nothing))
                    For Each key As String In CType(ParentForm, frmMain).gv_centralOrgList.Keys
                        cb_orgcd_gv.Properties.Items.Add(New ComboBoxData(key, CType(ParentForm, frmMain).gv_centralOrgList(key), Nothing))
                    Next
                End If

            ElseIf cb_LawType_gv.SelectedIndex = 2 Then ' 자치법규일 경우

                ' Law type 2 asks the server for the organisations under the selected sub-type,
                ' sending the sub-type ID as UP_ORG_CD.
                Dim HttpWeb = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.NE_CTN_GET_ORG_LIST, HttpWebHelper.HttpWebServerType.DEFAULT_SERVER)

                '소속 기관 리스트 하나만 찍힌다.
                ComBoBoxList.Add(New ComboBoxData(Up_org_cd, Up_org_nm, Nothing))

                If HttpWeb Is Nothing Then Exit Sub
                If (Not cb_LawSubType_gv.SelectedItem Is Nothing) Then HttpWeb.WebParameter.Add("UP_ORG_CD", CType(cb_LawSubType_gv.SelectedItem.ID, String))

                Dim ds As DataTable = HttpWeb.HttpWebRequest

                ' With no table returned, the list falls back to just the sub-type entry, and no
                ' "ALL" choice is added.
                If ds Is Nothing Then
                    cb_orgcd_gv.Properties.Items.Add(New ComboBoxData(Up_org_cd, Up_org_nm, Nothing))
                    cb_orgcd_gv.SelectedIndex = 0
                    Exit Sub
                End If

                ' Example: a sub-type with ID A01 and two returned rows gives the list [A01 entry,
                ' row 1, row 2, ALL], and index 0, the sub-type itself, is selected.
                For Each DRow As DataRow In ds.Rows

                    Up_org_cd = CType(DRow.Item("ORG_CD"), String)
                    Up_org_nm = CType(DRow.Item("ORG_NM"), String)

                    ComBoBoxList.Add(New ComboBoxData(Up_org_cd, Up_org_nm, Nothing))

                Next

                cb_orgcd_gv.Properties.Items.AddRange(ComBoBoxList)

                '사치법규만 전체가 보인다.
                cb_orgcd_gv.Properties.Items.Add(New ComboBoxData("ALL", "        [ 전체 ]", Nothing))
            End If

            cb_orgcd_gv.SelectedIndex = 0

        Catch tae As ThreadAbortException
        Catch tie As ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt exceptions fall through silently; any other failure shows
            ' the server-not-working alert, and the code after the block still runs.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try

        cb_orgcd_gv.Properties.Items.AddRange(ComboBoxDataList)

        cb_orgcd_gv.SelectedIndex = 0

        ' A local-government user who picked their own organisation as sub-type under law type 2
        ' gets the entry whose text matches their detailed organisation name preselected, in place
        ' of index 0.
        If "지방자치단체" = LawEditorProgramInfo.LawUserInfo.UserOrgKind AndAlso cb_LawType_gv.SelectedIndex = 2 AndAlso cb_LawSubType_gv.SelectedItem IsNot Nothing AndAlso cb_LawSubType_gv.SelectedItem.ToString() = LawEditorProgramInfo.LawUserInfo.SelfOrgName Then
            For Each tComboBoxData As ComboBoxData In cb_orgcd_gv.Properties.Items
                If tComboBoxData.Text = LawEditorProgramInfo.LawUserInfo.SelfOrgName_Detail Then
                    cb_orgcd_gv.SelectedItem = tComboBoxData
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

#Region "ChekcBox Eidt Button Click"

    ''' <summary>
    ''' Any change of law type is handed to selectLawType.
    ''' </summary>
    Private Sub cb_LawType_gv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged

        selectLawType()

    End Sub

#End Region

#Region "Contents List Job"

#Region "search Contents List"

    ''' <summary>
    ''' Builds the search conditions from the text boxes and combos, then fills the grid's bound
    ''' DataTable page by page while the loading dialog shows progress.
    ''' </summary>
    Private Sub searchDetail()
        '검색 소스 수정
        '누를때마다 추가로 검색해야해서 sp변경으로 구현처리
        Dim ds As DataTable = CType(grd_joContentsList_gv.DataSource, DataTable)
        Dim totList As New DGSetTotList(AddressOf SetTotList)

        Dim total As Integer = 0
        Try

            '' Set Condition as Json Array

            Dim JSEARCH_COND_GRP = New JObject()
            Dim JSEARCH_COND = New JArray()
            Dim JSEARCH_COND_ELMT = New JArray()
            Dim searchTextCon_1 As String
            Dim searchTextCon As String

            ' 기관 검색   
            Dim Up_org_cd = ""

            LoadingHelper.ProgressBarPerformStep(5, "")

            ' searchTextCon only feeds the loading message; when the contents box is empty it
            ' shows the title text.
            searchTextCon = txt_searchText_contents_gv.Text.Trim()
            If searchTextCon.Length = 0 And txt_searchText_title_gv.Text.Trim().Length > 0 Then
                searchTextCon = txt_searchText_title_gv.Text.Trim()
            End If

            LoadingHelper.NowLoading(reqJobTitle_gv, "본문에 '" & searchTextCon & "' 내용을 포함하는 " & reqJobTitle_gv & "을 하고 있습니다.", True, False)

            Dim searchTextLawName = txt_searchText_lawName_gv.Text

            ' Each box is split on "+", and every non-blank term becomes its own condition.
            ' REV_TYPE 9 marks law-name terms, 8 title terms and 0 contents terms, and both before
            ' and after text carry the same encoded term.
            For Each searchStringLaw As String In searchTextLawName.Split("+") ' 더하기 구문으로 분리
                If searchStringLaw.Trim().Length > 0 Then
                    Dim JOBJ_SEARCH_COND_ELMT3 = New JObject()
                    JOBJ_SEARCH_COND_ELMT3.Add("REV_TYPE", UtilString.encodeBase(9))
                    JOBJ_SEARCH_COND_ELMT3.Add("REV_BEFORE_TEXT", UtilString.encodeBase(searchStringLaw.Trim))
                    JOBJ_SEARCH_COND_ELMT3.Add("REV_AFTER_TEXT", UtilString.encodeBase(searchStringLaw.Trim))
                    JSEARCH_COND.Add(JOBJ_SEARCH_COND_ELMT3)
                End If
            Next


            Dim searchTextCon1 = txt_searchText_title_gv.Text

            For Each searchStringCon1 As String In searchTextCon1.Split("+") ' 더하기 구문으로 분리
                If searchStringCon1.Trim().Length > 0 Then
                    Dim JOBJ_SEARCH_COND_ELMT1 = New JObject()
                    JOBJ_SEARCH_COND_ELMT1.Add("REV_TYPE", UtilString.encodeBase(8))
                    JOBJ_SEARCH_COND_ELMT1.Add("REV_BEFORE_TEXT", UtilString.encodeBase(searchStringCon1.Trim))
                    JOBJ_SEARCH_COND_ELMT1.Add("REV_AFTER_TEXT", UtilString.encodeBase(searchStringCon1.Trim))
                    JSEARCH_COND.Add(JOBJ_SEARCH_COND_ELMT1)


                End If
            Next

            ' The contents terms fall back to the title text. Example: title "A+B" with empty
            ' contents gives type 8 entries A and B and type 0 entries A and B, so a title alone
            ' is enough to search.
            searchTextCon_1 = txt_searchText_contents_gv.Text
            If txt_searchText_contents_gv.Text.Trim().Length = 0 And _
                txt_searchText_title_gv.Text.Trim().Length > 0 Then
                searchTextCon_1 = txt_searchText_title_gv.Text
            End If

            Dim has_value As Boolean = False

            For Each searchStringCon As String In searchTextCon_1.Split("+") ' 더하기 구문으로 분리
                If searchStringCon.Trim().Length > 0 Then
                    Dim JOBJ_SEARCH_COND_ELMT5 = New JObject()
                    JOBJ_SEARCH_COND_ELMT5.Add("REV_TYPE", UtilString.encodeBase(0))
                    JOBJ_SEARCH_COND_ELMT5.Add("REV_BEFORE_TEXT", UtilString.encodeBase(searchStringCon.Trim))
                    JOBJ_SEARCH_COND_ELMT5.Add("REV_AFTER_TEXT", UtilString.encodeBase(searchStringCon.Trim))
                    JSEARCH_COND.Add(JOBJ_SEARCH_COND_ELMT5)

                    has_value = True
                End If
            Next

            ' has_value is set only by the contents loop, so a law name with an empty title and
            ' empty contents is rejected. The Finally block still runs on this exit and rebinds
            ' the old, uncleared results.
            If has_value = False Then
                MessageHelper.openMessageBox("검색어를 입력하세요.")

                Exit Sub
            End If
            Dim SELF_ORG_NM As String = ""

            ' An "ALL" sub-type is sent as "전체" and no sub-type as an empty name. Law type 1 also
            ' blanks the name when sub-type index 0 is chosen.
            If cb_LawSubType_gv.SelectedItem Is Nothing Then
            ElseIf cb_LawSubType_gv.SelectedItem.id = "ALL" Then
                SELF_ORG_NM = "전체"
            Else
                SELF_ORG_NM = cb_LawSubType_gv.SelectedItem.Text
            End If
            If cb_LawType_gv.SelectedIndex = 1 Then
                Up_org_cd = cb_orgcd_gv.SelectedItem.ID
                If cb_LawSubType_gv.SelectedIndex = 0 Then
                    SELF_ORG_NM = ""
                End If
            ElseIf cb_LawType_gv.SelectedIndex = 2 Then
                Up_org_cd = cb_orgcd_gv.SelectedItem.ID
            Else
                ' For other law types, only sub-type ID "003" sends the fixed pair "총리령"/"부령";
                ' every other sub-type sends an empty organisation.
                If Not cb_LawSubType_gv.SelectedItem Is Nothing AndAlso cb_LawSubType_gv.SelectedItem.ID = "003" Then

                    Up_org_cd = "총리령"
                    SELF_ORG_NM = "부령"
                Else
                    Up_org_cd = ""
                End If
            End If

            SELF_ORG_NM = UtilString.encodeBase(SELF_ORG_NM)
            Up_org_cd = UtilString.encodeBase(Up_org_cd)

            ' The encoded organisation goes into the group object under LS_CLS_BU_NM, and that
            ' object is wrapped in its own array separate from the term conditions.
            JSEARCH_COND_GRP.Add("LS_CLS_BU_NM", Up_org_cd)

            ' add seach condition Group
            JSEARCH_COND_ELMT.Add(JSEARCH_COND_GRP)

            ' The search inputs are kept in members; the contents text is trimmed but the title
            ' and except texts are stored as typed.
            search_condition_searchText_contents_gv = txt_searchText_contents_gv.Text.Trim()
            search_condition_searchText_title_gv = txt_searchText_title_gv.Text
            search_condition_searchText_except_gv = txt_searchText_except_gv.Text
            If Not cb_LawType_gv.SelectedItem Is Nothing Then search_condition_LawType_gv = cb_LawType_gv.SelectedItem.Text

            LoadingHelper.ProgressBarPerformStep(15, "")

            ds.Clear()

            Dim totalPage = 0
            Dim pageNoB As Integer = 1
            Dim pageNoF As Integer = 1

            LoadingHelper.ProgressBarPerformStep(20, "")
            doForceToSearch = False
            Do
                ' pageNoB, totalPage and total are handed to appendResultToTable on every pass,
                ' and the loop goes on only while they come back showing a new page.
                Me.appendResultToTable(ds, SELF_ORG_NM, JSEARCH_COND, JSEARCH_COND_ELMT, pageNoB, totalPage, total)

                ' Paging stops when there are no pages, when pageNoB is still 1 or has not passed
                ' the page last recorded in pageNoF, or when it runs past totalPage.
                If totalPage <= 0 Or pageNoB <= 1 Or pageNoB <= pageNoF Or pageNoB > totalPage Then Exit Do

                If (totalPage > 1) Then
                    ' Progress maps pages onto 20–97%; for example, page 3 of 10 gives 20 + 231/10
                    ' = 43.1, which CInt makes 43.
                    Dim perc As Integer = CInt(20 + ((pageNoB * 77) / totalPage))
                    LoadingHelper.ProgressBarPerformStep(perc, "")
                End If

                grd_joContentsList_gv.DataSource = ds
                ' After each page the grid is rebound and the row count and total are posted to
                ' SetTotList through requestForm_gv.BeginInvoke, so the figures update while
                ' paging continues.
                requestForm_gv.BeginInvoke(totList, ds.Rows.Count, total)

                pageNoF = pageNoB
            Loop
            LoadingHelper.ProgressBarPerformStep(97, "")

        Catch tie As ThreadInterruptedException
        Catch tae As ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            ' The loading dialog is closed and the grid rebound on every way out, including
            ' exceptions and the early empty-term exit.
            LoadingHelper.LoadingClose()

            grd_joContentsList_gv.DataSource = ds
            requestForm_gv.BeginInvoke(totList, ds.Rows.Count, total)
        End Try


    End Sub

#End Region

#End Region

End Class
