' Builds and fills the result grid of a law-search user control. The selected type key chooses one
' of three layouts (current laws, administrative rules, ordinances): SetListColumn binds an empty
' DataTable with that layout's columns, and SetListData later reuses that same bound table, clears
' it, and fills it from a server search. Rows are written by column position, so each layout's
' column order and the item indexes in the matching search branch must stay in step. Changing the
' combo box rebuilds the columns; pressing Enter in the title box runs the same search as the
' search button.
Imports LawEditor.FrameWork.Com.MessageHelper
Imports LawEditor.FrameWork.Com
Imports System.Text.RegularExpressions


Partial Public Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

#Region " 콤보박스 설정 - SetListColumn(), CboLwType.SelectedIndexChanged() "

    ''' <summary>
    ''' 콤보박스 설정
    ''' </summary>
    ''' <param name="CboLwType_SelectItem"></param>
    ''' <remarks></remarks>
    Private Sub SetListColumn(ByVal CboLwType_SelectItem As ComboBoxData)
        '콤보박스 설정
        Dim table As New System.Data.DataTable
        Dim columns As New DataColumn
        Dim SET_TYPE As String
        ' The selected item's ID is converted to an integer and passed to CboLwType_chk, and the
        ' result is compared as a string key; a key matching none of the cases below leaves the
        ' new table unbound and the grid unchanged.
        SET_TYPE = CStr(CboLwType_chk(CInt(CboLwType_SelectItem.ID)))

        Select Case SET_TYPE
            ' Current-law layout has 14 columns, positions 0 to 13, which SetListData fills by
            ' index in the same order: count, state, name, type, number, date, enforcement date,
            ' id, raw number, file path, office, sequence, effective date, saved flag.
            Case "CurrentLaw", "CurrentLawAll"
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Cnt"
                table.Columns.Add(columns)


                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "State"
                table.Columns.Add(columns)

                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "LawName"
                columns.Caption = "법령명"
                table.Columns.Add(columns)
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Type"
                table.Columns.Add(columns)
                ''물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulgation"
                columns.Caption = "공포번호"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "DateOfPromulgation"
                columns.Caption = "공포일자"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "EnforcementDate"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "LawId"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulOriginal"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "Filepath"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "CPT_OFI_NM"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "LSI_SEQ"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "EF_YD"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "colLawmkSaved"
                table.Columns.Add(columns)

                ' The grid columns at positions 7 and 8 are hidden in all three layouts, so the
                ' combo handler never needs to make them visible again.
                GrdLwList.DataSource = table
                GridView2.Columns(7).Visible = False
                GridView2.Columns(8).Visible = False
            ' Administrative-rule layout has 12 columns with no State and no EnforcementDate
            ' column, so every later position sits lower than in the current-law layout; its
            ' number and date columns get different captions from the other layouts.
            Case "AdmrulAll", "Admrul", "Etc"
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Cnt"
                table.Columns.Add(columns)


                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "LawName"
                columns.Caption = "법령명"
                table.Columns.Add(columns)
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Type"
                table.Columns.Add(columns)
                ''물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulgation"
                columns.Caption = "발령번호"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "DateOfPromulgation"
                columns.Caption = "발령일자"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "LawId"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulOriginal"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "Filepath"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "CPT_OFI_NM"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "LSI_SEQ"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "EF_YD"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "colLawmkSaved"
                table.Columns.Add(columns)

                GrdLwList.DataSource = table
                ' This layout also hides the grid columns at positions 1 and 6, which the other
                ' layouts leave visible; CboLwType_SelectedIndexChanged sets those two visible
                ' again before rebuilding, so switching back to another type shows them.
                GridView2.Columns(1).Visible = False
                GridView2.Columns(6).Visible = False
                GridView2.Columns(7).Visible = False
                GridView2.Columns(8).Visible = False
            ' Ordinance layout has 13 columns: it keeps EnforcementDate but has no State column,
            ' and its name column has its own caption.
            Case "OrdinAll", "Ordin"
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Cnt"
                table.Columns.Add(columns)


                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "LawName"
                columns.Caption = "법규명"
                table.Columns.Add(columns)
                '물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "Type"
                table.Columns.Add(columns)
                ''물리테이블 매핑
                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulgation"
                columns.Caption = "공포번호"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "DateOfPromulgation"
                columns.Caption = "공포일자"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "EnforcementDate"
                table.Columns.Add(columns)
                columns = New DataColumn
                columns.ColumnName = "LawId"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "NumberOfPromulOriginal"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "Filepath"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "CPT_OFI_NM"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "LSI_SEQ"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "EF_YD"
                table.Columns.Add(columns)

                columns = New DataColumn
                columns.ColumnName = "colLawmkSaved"
                table.Columns.Add(columns)

                GrdLwList.DataSource = table
                ' Position 1 is hidden here as in the administrative-rule layout, but position 6
                ' stays visible.
                GridView2.Columns(1).Visible = False
                GridView2.Columns(7).Visible = False
                GridView2.Columns(8).Visible = False
        End Select

    End Sub

#End Region


#Region " 검색 - SetListData(), Ef_Type_chk(), btnSearch_Click() "


    ''' <summary>
    ''' 콤보박스를 조건으로 조회
    ''' </summary>
    ''' <param name="TxtLwName_input"></param>
    ''' <param name="getstrText"></param>
    ''' <remarks></remarks>
    Private Sub SetListData(ByVal TxtLwName_input As String, ByVal getstrText As String, ByVal LS_CLS_NM As String)

        ' The loading dialog opened here is closed by the final LoadingClose after the Select, on
        ' every path, including after a handled error.
        LoadingHelper.NowLoading("현행법령 검색", "현행법령을 검색하고 있습니다.", False, False)
        LoadingHelper.ProgressBarPerformStep("")
        LoadingHelper.ProgressBarPerformStep("")

        'select box값 체크
        Dim LS_CLS_NM_chk As String = CStr(CboLwType_chk(CInt(LS_CLS_NM)))

        'LWTYPE 조회 조건 설정

        Dim Strlwtype As String = Trim(getstrText)

        '콤보박스 계시물입력에 대한 실제코드 매칭
        Dim LwList_type As String = ""

        ' The table bound by SetListColumn is reused, so SetListColumn must already have run for
        ' the same type key; row items are set by position and must fit that layout's column
        ' count.
        table = CType(GrdLwList.DataSource, DataTable)
        'table Row Clear
        table.Clear()

        LoadingHelper.ProgressBarPerformStep("")
        LoadingHelper.ProgressBarPerformStep("")


        ' Each branch sends the search to a different endpoint type and copies a different set of
        ' result fields into the table.
        Select Case LS_CLS_NM_chk
            Case "CurrentLawAll", "CurrentLaw"
                Try

                    ' The "All" key sends an empty LAW_TYPE2 so the type filter is left blank; any
                    ' other current-law key sends the trimmed getstrText.
                    If LS_CLS_NM_chk = "CurrentLawAll" Then
                        LwList_type = ""
                    ElseIf LS_CLS_NM_chk <> "CurrentLawAll" Then
                        LwList_type = Strlwtype
                    End If

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.ProgressBarPerformStep("현행법령을 검색하고 있습니다.")


                    Dim lawAdminRuleSearchWebrequester As New HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.Lawadministrule, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.Gwanbo)
                    Dim lawAimYn As String = ""
                    ' The parent form is cast directly to frmMakingTypeSelect, so this branch
                    ' needs the control to sit on that form; IS_TEST is "Y" only when its
                    ' IsTestData is True and an empty string otherwise.
                    If DirectCast(Me.ParentForm, frmMakingTypeSelect).IsTestData = True Then
                        lawAimYn = "Y"
                    End If
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_TYPE2", LwList_type)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_NAME", TxtLwName_input)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("IS_TEST", lawAimYn)
                    Dim lawAdminRuleSearchWebresult As DataTable = lawAdminRuleSearchWebrequester.HttpWebRequest()

                    ' If HttpWebRequest returns no table, reading Rows throws
                    ' NullReferenceException, which the handler below reports as an empty search
                    ' and answers by setting TableRowCnt to 0.
                    TableRowCnt = lawAdminRuleSearchWebresult.Rows.Count

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.ProgressBarPerformStep("")

                    For Each lawrow As DataRow In lawAdminRuleSearchWebresult.Rows
                        Dim Lawrows As DataRow = table.NewRow
                        Dim LState As String = CStr(lawrow("LS_CLS_NM"))
                        ' The State value shown in the office column comes from the full class
                        ' name only for ministerial ordinances: when LS_CLS_NM is exactly "부령" and
                        ' LS_CLS_NM_FULL ends with it, the last character of the full name is
                        ' dropped. For example, a full name of five characters ending in "부령"
                        ' keeps its first four, ending in "부". Every other row uses CPT_OFI_NM.
                        If Not lawrow("LS_CLS_NM_FULL") Is Nothing AndAlso
                            lawrow("LS_CLS_NM_FULL").ToString.EndsWith("부령") AndAlso
                            lawrow("LS_CLS_NM").ToString.Equals("부령") Then
                            LState = lawrow("LS_CLS_NM_FULL").ToString.Substring(0, lawrow("LS_CLS_NM_FULL").ToString.Length - 1)

                        Else
                            LState = CStr(lawrow("CPT_OFI_NM"))
                        End If

                        ' cnt is a shared field: each added row takes its current value and then
                        ' advances it by one, so the numbering depends on where cnt stood before
                        ' this call.
                        Lawrows.Item(0) = cnt
                        ' Any EF_TYPE other than "N" or "Y" returns an empty string, which leaves
                        ' the status cell blank.
                        Lawrows.Item(1) = Ef_Type_chk(CStr(lawrow("EF_TYPE")))
                        Lawrows.Item(2) = lawrow("LS_NM_KO")
                        Lawrows.Item(3) = lawrow("LS_CLS_NM")
                        Lawrows.Item(4) = lawrow("ANC_NO_DESC")
                        Lawrows.Item(5) = lawrow("ANC_YD_VIEW")
                        Lawrows.Item(6) = lawrow("EF_YD_VIEW")
                        Lawrows.Item(7) = lawrow("LS_ID")
                        Lawrows.Item(8) = lawrow("ANC_NO")
                        Lawrows.Item(9) = lawrow("FILE_PATH")
                        ' The state computed above goes into the CPT_OFI_NM column rather than the
                        ' raw office name.
                        Lawrows.Item(10) = LState
                        Lawrows.Item(11) = lawrow("LSI_SEQ")
                        Lawrows.Item(12) = lawrow("EF_YD")
                        ' STYLED_PLAN_SAVE_YN is copied unchanged into the colLawmkSaved column,
                        ' the last position of every layout.
                        Lawrows.Item(13) = lawrow("STYLED_PLAN_SAVE_YN")
                        cnt += 1
                        table.Rows.Add(Lawrows)

                    Next

                    GrdLwList.DataSource = table
                Catch ex As System.Threading.ThreadAbortException
                    '20100330 ThreadAbortException 무시
                Catch ex As System.Threading.ThreadInterruptedException
                    '20111104 ThreadInterruptedException 무시
                Catch ex As System.NullReferenceException
                    ' A NullReferenceException is treated as an empty search and not as a server
                    ' failure; other exceptions show the server-error alert with the exception.
                    MessageHelper.openMessageBox("검색 결과가 없습니다.")
                    TableRowCnt = 0
                    LoadingHelper.LoadingClose()
                Catch ex As Exception
                    MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
                    LoadingHelper.LoadingClose()
                End Try
            ' Administrative rules use the LocalLawadministrule endpoint and send no IS_TEST
            ' parameter, so the parent form is not consulted in this branch.
            Case "AdmrulAll", "Admrul", "Etc"
                Try
                    '전체일경우콤보에서 미정제된정보를조회 해야한다.
                    If LS_CLS_NM_chk = "AdmrulAll" Then
                        LwList_type = ""
                    Else
                        LwList_type = Strlwtype
                    End If


                    LoadingHelper.ProgressBarPerformStep("현행법령을 검색하고 있습니다.")

                    Dim lawAdminRuleSearchWebrequester As New HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.LocalLawadministrule, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.Gwanbo)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_TYPE2", LwList_type)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_NAME", TxtLwName_input)
                    Dim lawAdminRuleSearchWebresult As DataTable = lawAdminRuleSearchWebrequester.HttpWebRequest()

                    TableRowCnt = lawAdminRuleSearchWebresult.Rows.Count

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.ProgressBarPerformStep("")

                    '조회된 ROW & 결과 COLUMN 확인 후 for문 돌려 set

                    For Each lawrow As DataRow In lawAdminRuleSearchWebresult.Rows
                        Dim Lawrows As DataRow = table.NewRow
                        Dim LawAnc_No As String = CStr(lawrow("ANC_NO"))
                        Dim Getlawrow_ANC_NO_DESC As String = CStr(lawrow("ANC_NO_DESC"))


                        Dim Match As Match = Nothing

                        ' The regex needs at least two digits, optionally joined by a hyphen. An
                        ' ANC_NO of "2023-15" matches whole, giving number "2023-15" and
                        ' description "제2023-15호". A single digit such as "5" gives an empty
                        ' match, so the server's ANC_NO and ANC_NO_DESC are kept as sent.
                        Match = Regex.Match(LawAnc_No, "(-)?\d{1,}(-)?(\d{1,})[1,3]?(-)?")

                        If Not Match.Value Is Nothing AndAlso Match.Value.Length > 0 Then
                            LawAnc_No = Match.Value
                            Getlawrow_ANC_NO_DESC = "제" + Match.Value + "호"
                        End If

                        ' The name is read from LS_NM here (LS_NM_KO in the current-law branch),
                        ' and no state column is written, so every index is one lower than in the
                        ' current-law branch.
                        Lawrows.Item(0) = cnt
                        Lawrows.Item(1) = lawrow("LS_NM")
                        Lawrows.Item(2) = lawrow("LS_CLS_NM")
                        Lawrows.Item(3) = Getlawrow_ANC_NO_DESC
                        Lawrows.Item(4) = lawrow("ANC_YD_VIEW")
                        Lawrows.Item(5) = lawrow("LS_ID")
                        ' The number extracted by the regex, not the raw ANC_NO, is stored in the
                        ' NumberOfPromulOriginal column.
                        Lawrows.Item(6) = LawAnc_No
                        Lawrows.Item(7) = lawrow("FILE_PATH")
                        Lawrows.Item(8) = lawrow("CPT_OFI_NM")
                        Lawrows.Item(9) = lawrow("LSI_SEQ")
                        Lawrows.Item(10) = lawrow("EF_YD")
                        Lawrows.Item(11) = lawrow("STYLED_PLAN_SAVE_YN")
                        cnt += 1
                        table.Rows.Add(Lawrows)
                    Next

                    GrdLwList.DataSource = table

                Catch ex As System.Threading.ThreadAbortException
                    '20100330 ThreadAbortException 무시
                Catch ex As System.Threading.ThreadInterruptedException
                    '20111104 ThreadInterruptedException 무시
                Catch ex As System.NullReferenceException
                    MessageHelper.openMessageBox("검색 결과가 없습니다.")
                    TableRowCnt = 0
                    LoadingHelper.LoadingClose()
                Catch ex As Exception
                    MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
                    LoadingHelper.LoadingClose()
                End Try
            ' Ordinances follow the same pattern with the Ordininfo endpoint; "OrdinAll" clears
            ' the type filter, and "Ordin" sends the trimmed text.
            Case "OrdinAll", "Ordin"

                Try
                    '전체일경우콤보에서 미정제된정보를조회 해야한다.
                    If LS_CLS_NM_chk = "OrdinAll" Then      ' ordin 여부
                        LwList_type = ""
                    ElseIf LS_CLS_NM_chk <> "OrdinAll" Then
                        LwList_type = Strlwtype
                    End If

                    LoadingHelper.ProgressBarPerformStep("현행법령을 검색하고 있습니다.")

                    Dim lawAdminRuleSearchWebrequester As New HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.Ordininfo, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.Gwanbo)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_TYPE2", LwList_type)
                    lawAdminRuleSearchWebrequester.WebParameter.Add("LAW_NAME", TxtLwName_input)
                    Dim lawAdminRuleSearchWebresult As DataTable = lawAdminRuleSearchWebrequester.HttpWebRequest()

                    TableRowCnt = lawAdminRuleSearchWebresult.Rows.Count

                    LoadingHelper.ProgressBarPerformStep("")
                    LoadingHelper.ProgressBarPerformStep("")

                    '조회된 ROW & 결과 COLUMN 확인 후 for문 돌려 set

                    For Each lawrow As DataRow In lawAdminRuleSearchWebresult.Rows
                        Dim Lawrows As DataRow = table.NewRow

                        ' Every field is copied unchanged, with no state column and no number
                        ' rewriting; index 5 holds the enforcement date, which the
                        ' administrative-rule branch does not have.
                        Lawrows.Item(0) = cnt
                        Lawrows.Item(1) = lawrow("LS_NM")
                        Lawrows.Item(2) = lawrow("LS_CLS_NM")
                        Lawrows.Item(3) = lawrow("ANC_NO_DESC")
                        Lawrows.Item(4) = lawrow("ANC_YD_VIEW")
                        Lawrows.Item(5) = lawrow("EF_YD_VIEW")
                        Lawrows.Item(6) = lawrow("LS_ID")
                        Lawrows.Item(7) = lawrow("ANC_NO")
                        Lawrows.Item(8) = lawrow("FILE_PATH")
                        Lawrows.Item(9) = lawrow("CPT_OFI_NM")
                        Lawrows.Item(10) = lawrow("LSI_SEQ")
                        Lawrows.Item(11) = lawrow("EF_YD")
                        Lawrows.Item(12) = lawrow("STYLED_PLAN_SAVE_YN")
                        cnt += 1
                        table.Rows.Add(Lawrows)
                    Next

                    GrdLwList.DataSource = table

                Catch ex As System.Threading.ThreadAbortException
                    '20100330 ThreadAbortException 무시
                Catch ex As System.Threading.ThreadInterruptedException
                    '20111104 ThreadInterruptedException 무시
                Catch ex As System.NullReferenceException
                    MessageHelper.openMessageBox("검색 결과가 없습니다.")
                    TableRowCnt = 0
                    LoadingHelper.LoadingClose()
                Catch ex As Exception
                    MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
                    LoadingHelper.LoadingClose()
                End Try
        End Select


        ' These steps run after every branch and after any handled exception, driving the progress
        ' bar to 100 before the loading dialog closes.
        LoadingHelper.ProgressBarPerformStep("검색 완료.")
        LoadingHelper.ProgressBarPerformStep(100, "")
        LoadingHelper.LoadingClose()
    End Sub

    ''' <summary>
    ''' Changing the search type resets column visibility, rebuilds the grid layout, and updates the
    ''' label, in that order.
    ''' </summary>
    Private Sub CboLwType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboLwType.SelectedIndexChanged
        Dim item As Integer
        ' Columns 1 and 6 are made visible before rebuilding because only the administrative-rule
        ' and ordinance layouts hide them; without this, a column hidden by an earlier type would
        ' stay hidden under the next.
        GridView2.Columns(1).Visible = True
        GridView2.Columns(6).Visible = True
        item = CboLwType.SelectedIndex
        Dim LwType_get As ComboBoxData = CType(CboLwType.SelectedItem, ComboBoxData)
        '콤보박스 설정
        SetListColumn(LwType_get)
        ' SetLwLable gets the same numeric ID that SetListColumn used to choose the layout.
        SetLwLable(CInt(LwType_get.ID))
    End Sub


#Region "검색 조건 유효성 검사"

    ''' <summary>
    ''' 유효성 검사 - 작업 종류 txt별 유효성 검사
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Validation_chk() As Object
        ' Returns a Boolean boxed as Object, so callers must convert the result before testing it.
        Try
            ' Surrounding spaces are trimmed before counting, so " a " is rejected as one
            ' character while "ab" passes.
            If Len(TxtLwTitle.Text.Trim()) < 2 Then
                openMessageBox("검색어는 두글자 이상 입력해야 합니다.")
                Return False
            End If
        Catch ex As Exception
            openMessageBox("검색 에러", ex)
            Return False
        End Try
        Return True
    End Function

#End Region


    ''' <summary>
    ''' 법령상태체크
    ''' </summary>
    ''' <param name="EF_TYPE"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Ef_Type_chk(ByVal EF_TYPE As String) As Object
        ' Maps the server's EF_TYPE flag to the status text shown in the grid's state column.
        Try
            ' The comparisons are exact and case-sensitive, so "n" or " N" falls through to the
            ' empty result; a Nothing argument compares equal to an empty string in VB and also
            ' ends there.
            If EF_TYPE = "N" Then
                Return "현행"
            ElseIf EF_TYPE = "Y" Then
                Return "예정"
            End If
        Catch ex As Exception
            openMessageBox("상태체크 에러", ex)
            ' On an exception the function returns Boolean False instead of a string, after
            ' showing the error message.
            Return False
        End Try
        Return ""
    End Function

#End Region
#Region "검색Text에서 엔터 감지 후 조회"
    ''' <summary>
    ''' Pressing Enter in the title box calls the search button's handler directly, with the text
    ''' box as sender and an empty EventArgs, so both paths run the same search.
    ''' </summary>
    Private Sub TxtLwTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLwTitle.KeyDown

        If e.KeyCode = Keys.Enter Then
            btnSearch_Click(sender, New EventArgs())
        End If
    End Sub
#End Region

End Class
