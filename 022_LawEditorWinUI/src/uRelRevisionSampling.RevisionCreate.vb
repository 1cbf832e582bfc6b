' Builds, for the open law, the list of other laws that must change because of its revised terms,
' and lets the user edit that list. resLawCPTOFINM fills the ordinance-type combo and picks a
' default entry. The sampling button checks that terms exist, switches to tab 1 and runs
' RelRevisionCreate, either directly or through ThreadHelper. RelRevisionCreate sends the terms,
' the organisation filters and the law-type names to one of two search services and hands the
' reply to TableCreate, which rebuilds OtherLawList. RowUp, RowDown and the delete link edit that
' table in place and renumber its column 0; the move methods also keep LawViewMainDataListTabeob
' in the same order.
Imports System.Net
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.DataController
Imports LawEditor.FrameWork.Com.HttpWebHelper

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure.StatuteParser
Imports System.Threading

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.XtraEditors.ButtonPanel

Partial Public Class uRelRevisionSampling
    Inherits DevExpress.XtraEditors.XtraUserControl


    '' <summary>
    '' 법령합치기-1. 타법개정 법령목록 생성
    '' </summary>
    '' <history>
    '' 2014.06.30 CPTOFINM관련 처리.
    '' </history>
    '' <remarks></remarks>
    Sub resLawCPTOFINM()

        ' The combo only appears for Const and ruleType laws, and only for those does
        ' RelRevisionCreate read its selection back into the centre name it sends.
        If Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.Const OrElse Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.ruleType Then
            cb_lawTypeList.Visible = True
            cb_lawTypeList.Properties.Items.Clear()

            ' intNumCpt is -1 unless the name falls to the 총리 branch (0) or matches a list entry
            ' below; -1 ends up as SelectedIndex 0.
            Dim intNumCpt As Integer = -1
            Dim cptString As String = ""
            ' For LawRevTypeLib the user's own organisation name replaces the law's CPTOFINM. A
            ' null or empty result from either source falls back to SelfOrgName.
            If Me.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LawRevTypeLib Then
                cptString = LawEditorProgramInfo.LawUserInfo.SelfOrgName
            Else
                cptString = Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM
            End If
            If cptString Is Nothing OrElse cptString.Length = 0 Then
                cptString = LawEditorProgramInfo.LawUserInfo.SelfOrgName
            End If

            ' Names ending in 부 are kept as they are. Names ending in 청 are mapped through the
            ' fixed table to a parent ministry, and unlisted 청 names are kept. Any other name
            ' becomes 총리. Example: "특허청" becomes "산업통상자원부" and then "산업통상자원부령" after the suffix
            ' step.
            If cptString.EndsWith("부") Then

            ElseIf cptString.EndsWith("청") Then
                If cptString.Equals("국세청") Or cptString.Equals("관세청") Or cptString.Equals("조달청") Or cptString.Equals("통계청") Then
                    cptString = "기획재정부"
                ElseIf cptString.Equals("경찰청") Then
                    cptString = "행정안전부"
                ElseIf cptString.Equals("병무청") Or cptString.Equals("방위사업청") Then
                    cptString = "국방부"
                ElseIf cptString.Equals("경찰청") Or cptString.Equals("소방청") Then
                    cptString = "행정안전부"
                ElseIf cptString.Equals("문화재청") Then
                    cptString = "문화체육관광부"
                ElseIf cptString.Equals("농촌진흥청") Or cptString.Equals("산림청") Then
                    cptString = "농림축산식품부"
                ElseIf cptString.Equals("특허청") Then
                    cptString = "산업통상자원부"
                ElseIf cptString.Equals("기상청") Then
                    cptString = "환경부"
                ElseIf cptString.Equals("행정중심복합도시건설청") Or cptString.Equals("새만금개발청") Then
                    cptString = "국토교통부"
                ElseIf cptString.Equals("해양경찰청") Then
                    cptString = "해양수산부"

                End If


            Else
                cptString = "총리"
                intNumCpt = 0
            End If
            ' Appending 령 makes cptString comparable with the combo texts, which are built the
            ' same way from each central organisation name.
            cptString += "령"




            Dim cbData As List(Of ComboBoxData) = New List(Of ComboBoxData)

            ' Without a parent form no entries are built, so AddRange adds nothing.
            If Me.ParentForm IsNot Nothing Then

                ' The central organisation list is refreshed on frmMain before its
                ' gv_centralOrgList is read.
                CType(Me.ParentForm, frmMain).updateCentralOrgList("", LawTopType.CentralOrg)

                Dim web As HttpWebHelper = Nothing
                Dim orgTable As DataTable = Nothing

                Dim centerOrg As String
                Dim listCount As Integer = 0

                cbData.Clear()
                ' The "000" 총리령 entry always takes index 0, so each dictionary entry sits at
                ' listCount + 1. Example: a match on the third key (listCount 2) selects index 3.
                cbData.Add(New ComboBoxData("000", "총리령", Nothing))

                For Each key In CType(Me.ParentForm, frmMain).gv_centralOrgList.Keys
                    centerOrg = CType(Me.ParentForm, frmMain).gv_centralOrgList.Item(key) + "령"

                    cbData.Add(New ComboBoxData(key, centerOrg, Nothing))
                    ' When more than one entry matches, the last match wins.
                    If centerOrg.Equals(cptString) Then
                        intNumCpt = listCount + 1
                    End If
                    listCount = listCount + 1

                Next
            End If

            cb_lawTypeList.Properties.Items.AddRange(cbData)
            If intNumCpt >= 0 Then
                Me.cb_lawTypeList.SelectedIndex = intNumCpt
            Else
                Me.cb_lawTypeList.SelectedIndex = 0
            End If

            ' The text box shows the derived name with 령 even when no combo entry matched it.
            Me.TxtOPM_OMList.Text = cptString

        Else

            cb_lawTypeList.Visible = False
        End If

        '==========================================================================================================
        'CR HA201901-07   이관적정성 검토지침(안) 적용  AND   CR HA201901-10   정식법령편집기 HWP변환 개정문, 제명변경 처리
        '==========================================================================================================
        If Me.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LawRevTypeLib Then
            ' For library revisions this is set whatever the law type, including when the combo is
            ' hidden.
            Me.LawADWrite.Text = "반영"
        End If

    End Sub

    '' <summary>
    '' 타법개정 법령목록 생성
    '' </summary>
    '' <history>
    '' 2014.06.30 CPTOFINM관련 처리.
    '' </history>
    '' <remarks></remarks>
    Private Sub LawBtnLwSampling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnLwSampling.Click


        Try


            ' The word grid is expected to be bound to a DataTable. With no rows the handler stops
            ' before it changes tab or calls the server.
            Dim wordDt As DataTable = CType(Me.GrdCur_Rev_Word.DataSource, DataTable)

            If wordDt.Rows.Count = 0 Then
                MessageHelper.openMessageBox("개정된 용어가 없습니다.")
                Exit Sub
            End If


            ' Selecting tab 1 raises TabReMake_SelectedPageChanged, which rebinds grd_otherLawList
            ' to the current OtherLawList before the search refills it.
            Me.TabReMake.SelectedTabPageIndex = 1

            ' When threads are not allowed the search runs on the calling thread. Otherwise
            ' ThreadHelper runs the same method against the parent form, with IsThreadWait set
            ' before the work starts.
            If LawEditorProgramInfo.isPossibletoUseThread = False Then

                RelRevisionCreate()

            Else
                Dim threadWorker As ThreadHelper
                threadWorker = New ThreadHelper(Me.ParentForm, AddressOf RelRevisionCreate)
                threadWorker.IsThreadWait = True
                threadWorker.AnalyzerWorkStart()
                If threadWorker.IsWorkCanCel Then

                End If
            End If

            ' Marks every row in the check-mark selection after the search returns.
            Me.gridCheckMarksSelection.SelectAll()

        Catch ex As FrameWork.Com.ExceptionLaw
            ' Only ExceptionLaw is caught here. It is replaced by a new ExceptionLaw with a fixed
            ' message and without the caught one attached, and other exception types pass through
            ' unchanged.
            Throw New FrameWork.Com.ExceptionLaw("타법개정 법령목록 생성 실패")
        End Try
    End Sub

    Private Sub RelRevisionCreate()

        ' The loading dialog opened here is closed at the end of the try block or in the
        ' UriFormatException and WebException handlers.
        LoadingHelper.NowLoading("타법검색", "다른 법령을 검색하고 있습니다.", True, False)

        ' Each TermUnitList row sends column 4 as REV_TYPE, column 1 as the before text and column
        ' 2 as the after text, each passed through encodeBase, as one object in the REV_WORD
        ' array.
        Dim dtSearchList As DataTable = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.TermUnitList)


        Dim post_param As JObject = New JObject()
        Dim webParam_termValue As JObject = New JObject()
        Dim webParam_termList As JArray = New JArray()
        Dim webParam_organList As JArray = New JArray()

        Dim webParam_jarray As JArray = New JArray()


        Dim revwordType As String = ""
        Dim revwordBeforTxt As String = ""
        Dim revwordAfterTxt As String = ""

        Dim upLs_cls_nm As String = ""
        Dim ls_cls_nm As String = ""
        Dim subOrganNm As String = ""
        Dim ls_cls_nm_Center As String = ""
        Dim OrganNm_CPTOFINM_other As String = ""

        LoadingHelper.ProgressBarPerformStep(5, "")


        Dim idx As Integer = 0
        For idx = 0 To dtSearchList.Rows.Count - 1
            Dim drTermValue As JObject = New JObject()

            revwordType = UtilString.encodeBase(dtSearchList.Rows(idx).Item(4))
            revwordBeforTxt = UtilString.encodeBase(dtSearchList.Rows(idx).Item(1))
            revwordAfterTxt = UtilString.encodeBase(dtSearchList.Rows(idx).Item(2))

            drTermValue.Add("REV_TYPE", revwordType)
            drTermValue.Add("REV_BEFORE_TEXT", revwordBeforTxt)
            drTermValue.Add("REV_AFTER_TEXT", revwordAfterTxt)

            webParam_termList.Add(drTermValue)

        Next

        ' CLS_TYPE holds one LS_CLS_BU_NM entry when LawOMRangeItems is null or empty, and one
        ' entry per comma-separated item otherwise.
        If (Me.workspaceDataList.LawViewMainLawDataList.LawOMRangeItems Is Nothing) Or Me.workspaceDataList.LawViewMainLawDataList.LawOMRangeItems = "" Then
            ' A null CPTOFINM, or a top type other than MinistryOrg or AganOrg, sends an encoded
            ' empty name.
            If Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM Is Nothing Then
                subOrganNm = UtilString.encodeBase("")
                webParam_termValue.Add("LS_CLS_BU_NM", subOrganNm)
                webParam_organList.Add(webParam_termValue)
            ElseIf Me.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.MinistryOrg OrElse Me.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.AganOrg Then

                subOrganNm = UtilString.encodeBase(Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM)
                '==========================================================================================================
                'CR HA201901-07   이관적정성 검토지침(안) 적용  AND   CR HA201901-10   정식법령편집기 HWP변환 개정문, 제명변경 처리
                '==========================================================================================================
                If Me.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LawRevTypeLib Then
                    If Me.workspaceDataList.LawViewMainLawDataList.LawTopType = LawTopType.AganOrg AndAlso LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail IsNot Nothing AndAlso LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail.Trim.Length > 0 Then
                        subOrganNm = UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail)
                    ElseIf LawEditorProgramInfo.LawUserInfo.SelfOrgCode IsNot Nothing AndAlso LawEditorProgramInfo.LawUserInfo.SelfOrgCode.Trim.Length > 0 Then ' 중앙부처   
                        subOrganNm = UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.SelfOrgCode)
                    ElseIf LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail IsNot Nothing AndAlso LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail.Trim.Length > 0 Then
                        subOrganNm = UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.SelfOrgCode_Detail)
                    Else
                        subOrganNm = UtilString.encodeBase(LawEditorProgramInfo.LawUserInfo.SelfUpOrgCode)
                    End If
                End If
                webParam_termValue.Add("LS_CLS_BU_NM", subOrganNm)
                webParam_organList.Add(webParam_termValue)
            Else
                subOrganNm = UtilString.encodeBase("")
                webParam_termValue.Add("LS_CLS_BU_NM", subOrganNm)
                webParam_organList.Add(webParam_termValue)
            End If
        Else

            ' strCount is the last index, so the loop runs once per item. Example: "A,B,C" gives
            ' strCount 2 and three CLS_TYPE entries, A, B and C, each taken at its own position
            ' from a fresh split.
            Dim strCount As Integer = Me.workspaceDataList.LawViewMainLawDataList.LawOMRangeItems.Split(",").Length - 1
            Dim sp(strCount) As Array
            Dim spcount As Integer = 0

            For spcount = 0 To strCount
                Dim drOrganValue As JObject = New JObject()
                sp(spcount) = Me.workspaceDataList.LawViewMainLawDataList.LawOMRangeItems.Split(",")
                subOrganNm = UtilString.encodeBase(sp(spcount).GetValue(spcount))
                drOrganValue.Add("LS_CLS_BU_NM", subOrganNm)
                webParam_organList.Add(drOrganValue)
            Next

        End If

        LoadingHelper.ProgressBarPerformStep(10, "")

        ' A null LSID is sent as an encoded empty string, not left out.
        Dim ls_id As String
        If Me.workspaceDataList.LawViewMainLawDataList.LawLSID Is Nothing Then
            ls_id = UtilString.encodeBase("")
        Else
            ls_id = UtilString.encodeBase(Me.workspaceDataList.LawViewMainLawDataList.LawLSID)
        End If


        ' Both type names come from GetLawTypeData in its Analyzer form: the top type for
        ' UP_LS_CLS_NM and the law type for LS_CLS_NM.
        upLs_cls_nm = UtilString.encodeBase(UtilLawTypeNameCode.GetLawTypeData(Me.workspaceDataList.LawViewMainLawDataList.LawTopType, LawTypeDataUtil.TypeStringType.Analyzer, True))
        ls_cls_nm = UtilString.encodeBase(UtilLawTypeNameCode.GetLawTypeData(Me.workspaceDataList.LawViewMainLawDataList.LawType, LawTypeDataUtil.TypeStringType.Analyzer, True))
        ls_cls_nm_Center = UtilString.encodeBase(Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM)

        ' For Const and ruleType the selected combo text is stored in LawCPTOFINM_other. When it
        ' ends in 령 it replaces the centre name: index 0 ("총리령") is sent whole, and other entries
        ' lose the last character. Example: "국방부령" is sent as "국방부".
        If Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.Const OrElse Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.ruleType Then
            Me.workspaceDataList.LawViewMainLawDataList.LawCPTOFINM_other = Me.cb_lawTypeList.SelectedItem.ToString()
            If Me.cb_lawTypeList.SelectedItem.ToString().Length > 0 AndAlso Me.cb_lawTypeList.SelectedItem.ToString().EndsWith("령") Then
                If Me.cb_lawTypeList.SelectedIndex = 0 Then
                    ls_cls_nm_Center = UtilString.encodeBase(Me.cb_lawTypeList.SelectedItem.ToString())
                Else
                    ls_cls_nm_Center = UtilString.encodeBase(Me.cb_lawTypeList.SelectedItem.ToString().Substring(0, Me.cb_lawTypeList.SelectedItem.ToString().Length - 1))  ''마지막 령을 제거해 주세요.

                End If
            End If

        End If

        LoadingHelper.ProgressBarPerformStep(15, "")

        Try
            Dim webresult As JObject
            Dim httpWeb As LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType
            httpWeb = CType(Nothing, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType)

            httpWeb = CType(0, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType)

            ' Server type 0 is used unless the network type is IntraNet, which uses 3.
            If LawComGlobal.LawNetType <> LawNetType.IntraNet Then
                httpWeb = CType(0, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType)
            Else
                httpWeb = CType(3, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType)
            End If

            ' Library revisions call SEARCH_RELATION_WORD2 and others call
            ' RELATION_WORD_CHANGE_LAW. Both get the same parameters, and the top-level
            ' LS_CLS_BU_NM is added only for ruleType.
            If Me.workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.LawRevTypeLib Then

                Dim httpWeb_searchTerm As HttpWebHelper = New HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.SEARCH_RELATION_WORD2, httpWeb)

                httpWeb_searchTerm.WebParameter_Jobject.Add("LS_ID", ls_id)
                httpWeb_searchTerm.WebParameter_Jobject.Add("UP_LS_CLS_NM", upLs_cls_nm)
                httpWeb_searchTerm.WebParameter_Jobject.Add("LS_CLS_NM", ls_cls_nm)
                httpWeb_searchTerm.WebParameter_Jobject.Add("REV_WORD", webParam_termList)
                httpWeb_searchTerm.WebParameter_Jobject.Add("CLS_TYPE", webParam_organList)

                If Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.ruleType Then
                    httpWeb_searchTerm.WebParameter_Jobject.Add("LS_CLS_BU_NM", ls_cls_nm_Center)
                End If

                webresult = httpWeb_searchTerm.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 1800000)

            Else

                Dim httpWeb_searchTerm As HttpWebHelper = New HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.RELATION_WORD_CHANGE_LAW, httpWeb)

                httpWeb_searchTerm.WebParameter_Jobject.Add("LS_ID", ls_id)
                httpWeb_searchTerm.WebParameter_Jobject.Add("UP_LS_CLS_NM", upLs_cls_nm)
                httpWeb_searchTerm.WebParameter_Jobject.Add("LS_CLS_NM", ls_cls_nm)
                httpWeb_searchTerm.WebParameter_Jobject.Add("REV_WORD", webParam_termList)
                httpWeb_searchTerm.WebParameter_Jobject.Add("CLS_TYPE", webParam_organList)

                If Me.workspaceDataList.LawViewMainLawDataList.LawType = LawType.ruleType Then

                    httpWeb_searchTerm.WebParameter_Jobject.Add("LS_CLS_BU_NM", ls_cls_nm_Center)
                End If

                webresult = httpWeb_searchTerm.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 1800000)

            End If

            ' RESULT_STATUS "F01" shows an error and leaves OtherLawList untouched. Any other
            ' non-null reply rebuilds it from SEARCH_RESULT, and a null reply changes nothing.
            If webresult IsNot Nothing AndAlso CStr(webresult.GetValue("RESULT_STATUS")) = "F01" Then

                MessageBox.Show("검색 중 오류가 발생하였습니다. ", "법령안편집기")

            ElseIf webresult IsNot Nothing Then
                Dim result_jarray As JArray
                result_jarray = CType(webresult.GetValue("SEARCH_RESULT"), JArray)

                LoadingHelper.ProgressBarPerformStep(20, "")

                TableCreate(result_jarray, webresult)

            End If
            LoadingHelper.ProgressBarPerformStep(100, "")

            LoadingHelper.LoadingClose()

        Catch ex As Threading.ThreadAbortException

        Catch ex As Threading.ThreadInterruptedException

        Catch ex As UriFormatException
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            LoadingHelper.LoadingClose()
        Catch ex As WebException
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            LoadingHelper.LoadingClose()
        End Try


        ' The grid is rebound after every path through the try block, including the caught errors,
        ' so it shows whatever OtherLawList now holds.
        Me.grd_otherLawList.DataSource = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList)

    End Sub

    Private Sub GridView2_RowStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles gv_otherLawList.RowStyle, gv_otherLawList.RowCellStyle

    End Sub

    Private Sub LawBtnRevisionLwResolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnRevisionLwResolve.Click

        ' All editor tabs are saved first so that the term derivation in RevisionLwResolve works
        ' from the current content.
        CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()

        RevisionLwResolve()
    End Sub


    Private Sub LawBtnRevWordSampling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnRevWordSampling.Click
        Dim li As frmRevisionWordSampling = New frmRevisionWordSampling(Me.workspaceDataList)
        li.Show(Me)

    End Sub

    ''' <summary>
    ''' Adds each derived word change to TermUnitList unless its current text is already there in
    ''' column 1 or in Val2. Single quotes are doubled for the Select filter. Example: a'b gives
    ''' "Val2 = 'a''b'".
    ''' </summary>
    Private Sub RevisionLwResolve()

        '도출
        Dim revWordList As List(Of WordChanges) = RevisionContentsUtil.getRevWordList(Me.workspaceDataList, Nothing)


        Dim rowTermList As DataTable = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.TermUnitList)

        For index = 0 To revWordList.Count - 1
            Dim code As String = "Val2 = '" & Replace(revWordList(index).m_curr_data, "'", "''") & "'"

            Dim bFind As Boolean = False
            For Each rowData As DataRow In Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.TermUnitList).Rows
                If rowData(1).Equals(revWordList(index).m_curr_data) Then
                    bFind = True
                    Exit For
                End If
            Next

            If bFind Or rowTermList.Select(code).Length > 0 Then

            Else
                Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.AddRowItemTermList(revWordList(index).m_curr_data, revWordList(index).m_revv_data, FrameWork.Com.LawRevPartType.LawRevPartTypeWord)
            End If
        Next

        ' Rebinding shows the rows just added in the revised-word grid.
        Me.GrdCur_Rev_Word.DataSource = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.TermUnitList)

    End Sub

    Private Sub TabReMake_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles TabReMake.SelectedPageChanged

        ' Only tab 1 does work: it rebinds the other-law grid, which also happens when the
        ' sampling button switches to this tab.
        Select Case Me.TabReMake.SelectedTabPageIndex
            Case 0  ''기본설정
                Exit Select
            Case 1  ''타법개정 법령목록 생성
                Me.grd_otherLawList.DataSource = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList)
                Exit Select
        End Select
    End Sub


    ''' <summary>
    ''' Swaps the focused row with the one above and moves the matching LawViewMainLawData, found by
    ''' the LS_ID in column 4, to match. The list moves assume it is in the same order as the grid
    ''' rows.
    ''' </summary>
    Private Sub RowUp()
        Dim SourcDt As DataTable = CType(Me.grd_otherLawList.DataSource, DataTable)
        Dim row_index As Integer = Me.gv_otherLawList.GetFocusedDataSourceRowIndex
        Dim is_index As Integer = 0
        ' The first row, or a row index below 0, cannot move up and is left as it is.
        If row_index > 0 Then
            is_index = (row_index - 1)

            ' Example: with row_index 2 the item for row 1 is removed and inserted at position 2,
            ' so it now follows the focused item, as in the grid.
            Dim subdata As LawViewMainLawData = Me.workspaceDataList.GetLawViewMainDataTabeobItem(SourcDt.Rows(is_index).Item(4))  ''조문
            Me.workspaceDataList.LawViewMainDataListTabeob.Remove(subdata)
            Me.workspaceDataList.LawViewMainDataListTabeob.Insert(row_index, subdata)


            ' Both rows are copied to detached rows before either is overwritten, so neither row's
            ' values are lost during the swap.
            Dim drCopy As DataRow = SourcDt.NewRow
            drCopy.ItemArray = SourcDt.Rows(is_index).ItemArray
            Dim drNext As DataRow = SourcDt.NewRow
            drNext.ItemArray = SourcDt.Rows(row_index).ItemArray
            SourcDt.Rows(row_index).ItemArray = drCopy.ItemArray
            SourcDt.Rows(is_index).ItemArray = drNext.ItemArray


            ' Focus follows the moved row, and column 0 is renumbered 1..n.
            Me.gv_otherLawList.MovePrev()
            For i = 0 To SourcDt.Rows.Count - 1
                SourcDt.Rows(i).Item(0) = i + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirror of RowUp: an empty table, or a focused row that is already the last, changes nothing.
    ''' </summary>
    Private Sub RowDown()
        Dim SourcDt As DataTable = CType(Me.grd_otherLawList.DataSource, DataTable)
        Dim row_index As Integer = Me.gv_otherLawList.GetFocusedDataSourceRowIndex
        Dim is_index As Integer = 0
        If SourcDt.Rows.Count = 0 Then

        Else
            If row_index >= SourcDt.Rows.Count - 1 Then
                Exit Sub
            Else

                is_index = (row_index + 1)

                ' Example: with row_index 1 the item for row 2 is removed and inserted at position
                ' 1, so the lower item moves above the focused one, as the rows do.
                Dim subdata As LawViewMainLawData = Me.workspaceDataList.GetLawViewMainDataTabeobItem(SourcDt.Rows(is_index).Item(4))  ''조문
                Me.workspaceDataList.LawViewMainDataListTabeob.Remove(subdata)
                Me.workspaceDataList.LawViewMainDataListTabeob.Insert(row_index, subdata)

                Dim drCopy As DataRow = SourcDt.NewRow
                drCopy.ItemArray = SourcDt.Rows(is_index).ItemArray
                Dim drNext As DataRow = SourcDt.NewRow
                drNext.ItemArray = SourcDt.Rows(row_index).ItemArray
                SourcDt.Rows(row_index).ItemArray = drCopy.ItemArray
                SourcDt.Rows(is_index).ItemArray = drNext.ItemArray

                ' Focus follows the moved row down, and column 0 is renumbered 1..n.
                Me.gv_otherLawList.MoveNext()
                For i = 0 To SourcDt.Rows.Count - 1
                    SourcDt.Rows(i).Item(0) = i + 1
                Next

            End If
        End If
    End Sub

    Private Sub LawBtnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnUp.Click
        RowUp()
    End Sub


    Private Sub LawBtnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnDown.Click
        RowDown()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RepositoryItemHyperLinkEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemHyperLinkEdit2.Click
        ' SourcDt is read before the delete and is then renumbered from 1 so that column 0 has no
        ' gaps after the focused row is removed.
        Dim SourcDt As DataTable = CType(Me.grd_otherLawList.DataSource, DataTable)
        Dim row_index As Integer = Me.gv_otherLawList.GetFocusedDataSourceRowIndex
        Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList).Rows(row_index).Delete()
        Me.grd_otherLawList.DataSource = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList)
        Dim rowNumber As Integer = 1
        For i = 0 To SourcDt.Rows.Count - 1
            SourcDt.Rows(i).Item(0) = rowNumber
            rowNumber = rowNumber + 1
        Next
    End Sub


    Private Sub LawBtnAddd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtnAddd.Click
        ' Opens the add-law dialog modally on the shared workspace data, passing -1.
        Dim li As frmRevisionLwAdd = New frmRevisionLwAdd(Me.workspaceDataList, -1)
        li.ShowDialog()
    End Sub
    ''' <summary>
    ''' 타법검색 결과(SEARCH_RESULT, 값은 encodeBase)로 다른 법령 목록(OtherLawList)을 새로 채운다.
    ''' </summary>
    Private Sub TableCreate(ByVal result_jarray As JArray, ByVal webresult As JObject)
        ' The table is cleared first, so a null SEARCH_RESULT leaves an empty list instead of the
        ' old one.
        Dim dt As DataTable = Me.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.OtherLawList)
        ' A missing key gives an empty string. A present value is passed through decodeBase,
        ' matching the encodeBase used on the request.
        Dim value = Function(item As JToken, key As String) If(item(key) Is Nothing, "", UtilString.decodeBase(item(key).ToString))
        dt.Rows.Clear()
        If result_jarray Is Nothing Then Return
        For Each item As JToken In result_jarray
            ' Column order matters elsewhere: column 0 is the 1-based number renumbered by the
            ' move and delete methods, and column 4 is LS_ID, used by RowUp and RowDown to find
            ' the matching LawViewMainLawData. Each new row starts with the status text "대기".
            dt.Rows.Add(dt.Rows.Count + 1, value(item, "LS_NM"), "", value(item, "LS_CLS_NM"), value(item, "LS_ID"), value(item, "DOC_TYPE"), _
                        value(item, "REV_CONT"), value(item, "FILE_PATH"), "대기", value(item, "BYL_LIST"), value(item, "STYLED_FILE_ID"))
        Next
    End Sub

End Class
