' Searches laws by title and fills a checkable grid with the results. On load the law-type combo
' gets three fixed entries. Selecting one runs selectLawType, which refills the sub-type and
' organisation combos from lookup dictionaries on the owning frmMain. SetGridColumn builds the
' DataTable bound to the grid. setListData later empties that table, sends the title, sub-type
' text and organisation code through HttpWebHelper, and copies each returned row into the table by
' column position while a loading bar reports progress.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl

#Region "전역변수"
    ''' <summary>
    ''' Incremented once for each row copied in setListData and not reset between searches, so it
    ''' keeps counting across searches.
    ''' </summary>
    Public m_row_cnt As Integer = 1     'Grid row count
    ''' <summary>
    ''' Set to the number of rows the server returned, or back to 0 when the response turns out to
    ''' be Nothing.
    ''' </summary>
    Public m_tbl_rcnt As Integer = 0    'Grid row 총 수
    Public m_next_pcnt As Integer = 2   '진행바 처리

    '호출 부모 Form
    Private m_file_path As String = ""
#End Region

    ''' <summary>
    ''' ownerForm should be a frmMain, because selectLawType casts it to that type to read its
    ''' lookup lists. The check-mark helper is attached to gv_lawList here so that setListData can
    ''' clear its selection later.
    ''' </summary>
    Public Sub New(ByVal ownerForm As Form)
        InitializeComponent()

        ParentForm = ownerForm

        m_grid_chkm = New GridCheckMarksSelection(gv_lawList)

        '화면내 모든 웹콤보 초기화
        LawUtilCom.LawFormInit(Me.Controls)

        txt_search.Properties.Appearance.Font = New Font(AppearanceObject.DefaultFont, FontStyle.Italic)

    End Sub
    Public Property m_wspc_data_list As LawViewMainList

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises SelectedIndexChanged, so selectLawType fills the dependent
    ''' combos before SetGridColumn runs. SetGridColumn reads SelectedItem, so it must come after
    ''' the index is set.
    ''' </summary>
    Private Sub uTitleSearchNSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Item order matters: selectLawType tests indices 0, 1 and 2 against these three entries
        ' in this order.
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("000", "법령", Nothing))
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("005", "행정규칙", Nothing))
        Me.cb_LawType.Properties.Items.Add(New ComboBoxData("010", "자치법규", Nothing))


        cb_LawType.SelectedIndex = 0


        SetGridColumn()

        txt_search.Select()
    End Sub


    Private Sub cb_LawType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LawType.SelectedIndexChanged
        selectLawType()
    End Sub

    Public Sub selectLawType()
        Try
            ' Both dependent combos are cleared first. Index 0 or 1 fills cb_orgcd from the
            ' central organisation list. Index 2 leaves cb_orgcd empty and puts the
            ' local-government list into cb_LawSubType instead.
            cb_LawSubType.Properties.Items.Clear()
            cb_orgcd.Properties.Items.Clear()

            '법령, 행정규칙
            If cb_LawType.SelectedIndex = "0" Or cb_LawType.SelectedIndex = "1" Then


                ' A list is added only when the owner exists and its dictionary is non-empty. Each
                ' key becomes the item value and the dictionary entry becomes the displayed text,
                ' after a leading placeholder item.
                If ParentForm IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_centralOrgList IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_centralOrgList.Count > 0 Then
                    ' 소속기관 list
                    cb_orgcd.Properties.Items.Add(New ComboBoxData("", "          [ 소속기관 ]", Nothing))
                    For Each skey As String In DirectCast(ParentForm, frmMain).gv_centralOrgList.Keys
                        cb_orgcd.Properties.Items.Add(New ComboBoxData(skey, DirectCast(ParentForm, frmMain).gv_centralOrgList(skey), Nothing))
                    Next
                End If

                If cb_LawType.SelectedIndex = "0" Then
                    '법령인 경우
                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("", "          [ 전체 ]", Nothing))

                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("001", "법률", Nothing))
                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("002", "대통령령", Nothing))
                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("003", "총리령/부령", Nothing))
                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("004", "헌법기관규칙", Nothing))

                Else

                    '행정규칙인 경우
                    If ParentForm IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_admrulTypeList IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_admrulTypeList.Count > 0 Then
                        ' 행정규칙 구분 리스트
                        cb_LawSubType.Properties.Items.Add(New ComboBoxData("", "          [ 구분 ]", Nothing))
                        For Each skey As String In DirectCast(ParentForm, frmMain).gv_admrulTypeList.Keys
                            cb_LawSubType.Properties.Items.Add(New ComboBoxData(skey, DirectCast(ParentForm, frmMain).gv_admrulTypeList(skey), Nothing))
                        Next
                    End If

                End If

            Else
                '자치법규인경우
                If ParentForm IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_OrdingOrgList IsNot Nothing AndAlso DirectCast(ParentForm, frmMain).gv_OrdingOrgList.Count > 0 Then
                    '자치법규의 자치단체 리스트
                    cb_LawSubType.Properties.Items.Add(New ComboBoxData("", "          [ 소속기관 ]", Nothing))
                    For Each skey As String In DirectCast(ParentForm, frmMain).gv_OrdingOrgList.Keys
                        cb_LawSubType.Properties.Items.Add(New ComboBoxData(skey, DirectCast(ParentForm, frmMain).gv_OrdingOrgList(skey), Nothing))
                    Next
                End If
            End If

            ' Selects the first item, which is the placeholder entry whenever the list was filled
            ' above.
            cb_LawSubType.SelectedIndex = 0
            cb_orgcd.SelectedIndex = 0
        Catch thex As Threading.ThreadAbortException
        Catch thie As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Any other failure lands here and shows the server alert, including the
            ' InvalidCastException from DirectCast when the owner is not a frmMain. Thread abort
            ' and interrupt are swallowed without a message.
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
        End Try
    End Sub


    ''' <summary>
    ''' A click in column 0 builds a link string: LINK_LAW_GO_KR, then a category segment chosen
    ''' from the row's lsClsNm, then the row's lawTitle. A click in column 6 does nothing.
    ''' </summary>
    Private Sub GridView2_RowCellClick(sender As Object, eargs As RowCellClickEventArgs) Handles gv_lawList.RowCellClick

        Select Case eargs.Column.AbsoluteIndex
            Case 0
                ' 보조링크 구분 / 법령명칭
                Dim lawType As LawTopType = CInt(getTopType(CStr(gv_lawList.GetFocusedRowCellValue("lsClsNm"))))
                Dim lawDesc As String = ProductData.LINK_LAW_GO_KR & "/"
                If lawType = LawTopType.Law Then
                    lawDesc = lawDesc & "법령/" & gv_lawList.GetFocusedRowCellValue("lawTitle")
                ElseIf lawType = LawTopType.AdmRul Then
                    lawDesc = lawDesc & "행정규칙/" & gv_lawList.GetFocusedRowCellValue("lawTitle")
                ElseIf lawType = LawTopType.Org_Rule Then
                    lawDesc = lawDesc & "자치법규/" & gv_lawList.GetFocusedRowCellValue("lawTitle")
                Else
                    lawDesc = lawDesc & "기타/" & gv_lawList.GetFocusedRowCellValue("lawTitle")
                End If


            Case 6

        End Select

    End Sub

    ''' <summary>
    ''' Tries an exact match first, then a suffix match, then falls back to Guid. For example,
    ''' "대통령훈령" matches exactly and gives Law, while "국방부훈령" matches no exact case, ends in "훈령" and
    ''' gives AdmRul. The result is returned as text because ltype is a String.
    ''' </summary>
    Private Function getTopType(ByVal type As String) As Object
        Dim ltype As String = ""
        Select Case type
            Case "법률"
                ltype = LawTopType.Law
            Case "대통령령"
                ltype = LawTopType.Law
            Case "총리령"
                ltype = LawTopType.Law
            Case "부령"
                ltype = LawTopType.Law
            Case "훈령"
                ltype = LawTopType.AdmRul
            Case "예규"
                ltype = LawTopType.AdmRul
            Case "고시"
                ltype = LawTopType.AdmRul
            Case "공고"
                ltype = LawTopType.AdmRul
            Case "대통령훈령"
                ltype = LawTopType.Law
            Case "국무총리훈령"
                ltype = LawTopType.Law
            Case "조례"
                ltype = LawTopType.Org_Rule
            Case "규칙"
                ltype = LawTopType.Org_Rule
            Case "지침"
                ltype = LawTopType.Guid
            Case "기타"
                ltype = LawTopType.Guid
        End Select

        ' An empty ltype means no exact case matched.
        If ltype.Trim.Length = 0 Then

            ' Suffixes are tested in order and the first one that matches wins. For example,
            ' "행정안전부령" ends in "부령" and gives Law.
            If type.EndsWith("부령") Then
                ltype = LawTopType.Law
            ElseIf type.EndsWith("훈령") Then
                ltype = LawTopType.AdmRul
            ElseIf type.EndsWith("고시") Then
                ltype = LawTopType.AdmRul
            ElseIf type.EndsWith("공고") Then
                ltype = LawTopType.AdmRul
            ElseIf type.EndsWith("조례") Then
                ltype = LawTopType.Org_Rule
            ElseIf type.EndsWith("규칙") Then
                ltype = LawTopType.Org_Rule
            ElseIf type.EndsWith("지침") Then
                ltype = LawTopType.Guid
            End If

        End If

        ' Any name that is still unmatched falls back to Guid.
        If ltype.Trim.Length = 0 Then
            ltype = LawTopType.Guid
        End If

        Return ltype
    End Function

    ''' <summary>
    ''' Creates an untyped table with 15 columns in a fixed order. setListData writes values by
    ''' position 0 to 13, so reordering these columns shifts the data. lawDelete, at position 14, is
    ''' never filled.
    ''' </summary>
    Private Sub SetGridColumn()

        Dim grid_table As New DataTable
        Dim grid_clmn As DataColumn
        grid_clmn = New DataColumn
        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "cnt"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lawTitle"
        grid_clmn.Caption = "법령명"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lsClsNm"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "anc_no"
        grid_clmn.Caption = "발령번호"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "anc_yd"
        grid_clmn.Caption = "발령일자"
        grid_table.Columns.Add(grid_clmn)


        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "RrClsNm"
        grid_clmn.Caption = "입법구분"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "EF_YD_DESC"
        grid_clmn.Caption = "시행일자"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "filePath"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lsiSeq"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lsId"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "CPT_OFI_NM"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "EF_YD"
        grid_table.Columns.Add(grid_clmn)


        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "ANC_INFO"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lawshow"
        grid_clmn.Caption = "법령"
        grid_table.Columns.Add(grid_clmn)

        grid_clmn = New DataColumn
        grid_clmn.ColumnName = "lawDelete"
        grid_clmn.Caption = "삭제"
        grid_table.Columns.Add(grid_clmn)

        gd_lawList.DataSource = grid_table

        ' Compares the string form of the selected item with the administrative-rule label. When
        ' it matches, grid column 6 is hidden.
        If cb_LawType.SelectedItem.ToString = "행정규칙" Then
            gv_lawList.Columns(6).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False after showing a message when the trimmed search text is shorter than two
    ''' characters. For example, " a " trims to "a" and is rejected. There is no As clause, so the
    ''' Boolean comes back as Object.
    ''' </summary>
    Private Function val_chk()

        If txt_search.Text.Trim().Length < 2 Then
            MessageHelper.openMessageBox("검색어를 2자이상으로 입력하세요.")
            Return False
        End If
        Return True
    End Function

    Private Sub setListData(ByVal TxtLwName_input As String, ByVal getstrText As String, ByVal LS_CLS_NM As String, ByVal org_cd As String)

        '로딩바 처리
        LoadingHelper.NowLoading("법령명 검색", "법령을 검색하고 있습니다.", False, False)
        LoadingHelper.ProgressBarPerformStep("")

        Try
            ' A SelectedIndex of -1 (nothing chosen) is treated as 1 before fn_lawTypeChk turns
            ' the index into the type name matched below.
            Dim selectType As Integer = cb_LawType.SelectedIndex
            If selectType < 0 Then selectType = 1 '법령, 행정규칙, or 자치법규

            Dim lawTypeStr As String = fn_lawTypeChk(selectType)
            '화면 목록 초기화 및 선택해제
            m_data_table = gd_lawList.DataSource
            m_data_table.Clear()
            m_grid_chkm.ClearSelection()

            Dim strText As String = getstrText

            LoadingHelper.ProgressBarPerformStep("")
            Dim httpHtml As DataTable = Nothing
            Dim requestType As HttpWebHelper.HttpWebHelperType

            '데이터 가져오기
            Select Case lawTypeStr
                Case "CurrentLaw" '현행법령
                    requestType = HttpWebHelper.HttpWebHelperType.CurrentLaw
                    ' For current laws, LAW_TYPE2 is blanked when the placeholder text is passed
                    ' or LS_CLS_NM is empty. The comparison string must match the placeholder text
                    ' in selectLawType exactly, including its leading spaces.
                    If getstrText = "          [ 전체 ]" Or LS_CLS_NM = "" Then
                        strText = ""
                    End If

                Case "Admrul" '행정규칙
                    requestType = HttpWebHelper.HttpWebHelperType.Admrul
                    ' Administrative rules blank the sub-type only when no code is given. Local
                    ' ordinances always blank it.
                    If LS_CLS_NM = "" Then
                        strText = ""
                    End If


                Case "Ordin" '자치법규
                    requestType = HttpWebHelper.HttpWebHelperType.Ordin
                    strText = ""


            End Select


            Try
                Dim request As HttpWebHelper = New HttpWebHelper(requestType, HttpWebHelper.HttpWebServerType.Main)
                request.WebParameter.Add("LAW_NAME", TxtLwName_input)
                request.WebParameter.Add("LAW_TYPE2", strText)
                request.WebParameter.Add("ORG_CD", org_cd)
                httpHtml = request.HttpWebRequest()


                ' When HttpWebRequest returns Nothing, reading Rows throws a
                ' NullReferenceException. The handler below reports it as "no results" and resets
                ' m_tbl_rcnt.
                m_tbl_rcnt = httpHtml.Rows.Count
                LoadingHelper.ProgressBarPerformStep("")

                For Each drw As DataRow In httpHtml.Rows
                    Dim rowt As DataRow
                    rowt = m_data_table.NewRow
                    ' cnt takes the row count before the row is added, so rows are numbered from
                    ' 0: the first row gets 0 and the second gets 1.
                    rowt(0) = m_data_table.Rows.Count          'cnt
                    ' Source columns are read by name. A missing column throws an
                    ' ArgumentException, which the generic handler below reports as a server
                    ' failure, and rows already copied stay in the table.
                    rowt(1) = drw("LS_NM")
                    rowt(2) = drw("LS_CLS_NM")
                    rowt(3) = drw("ANC_NO_DESC")   '발령번호 
                    rowt(4) = drw("ANC_YD_VIEW")   '공포일자
                    rowt(5) = drw("RR_CLS_NM")
                    rowt(6) = drw("EF_YD_VIEW")
                    rowt(7) = drw("FILE_PATH")
                    rowt(8) = drw("LSI_SEQ")
                    rowt(9) = drw("LS_ID")
                    rowt(10) = drw("CPT_OFI_NM")
                    rowt(11) = drw("EF_YD")
                    rowt(12) = drw("ANC_INFO")
                    rowt(13) = drw("ANC_NO") '발령번호

                    m_row_cnt = m_row_cnt + 1
                    m_data_table.Rows.Add(rowt)

                Next
            Catch thex As Threading.ThreadAbortException
                LoadingHelper.LoadingClose()
            Catch thie As Threading.ThreadInterruptedException
                LoadingHelper.LoadingClose()
            Catch ex As NullReferenceException
                MessageHelper.openMessageBox("검색 결과가 없습니다.")
                m_tbl_rcnt = 0
                LoadingHelper.LoadingClose()
            Catch ex As Exception
                MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
                LoadingHelper.LoadingClose()
            End Try
        Finally
            ' Runs after both success and failure, so the loading bar is always finished and
            ' closed.
            LoadingHelper.ProgressBarPerformStep("검색을 완료했습니다.")
            LoadingHelper.ProgressBarPerformStep(100, "")
            LoadingHelper.LoadingClose()
        End Try

        ' Rebinds the same table filled above. After an error it still shows any rows copied
        ' before the failure.
        Me.gd_lawList.DataSource = m_data_table

        ' 제목길이가 길어서 다시..
        Me.gv_lawList.BestFitColumns()

    End Sub


End Class
