' Lets the user browse term-concept entries from a web service through three cascading combo boxes
' and a search text. Matches are listed in a grid, and the chosen entry's HWP document opens in an
' embedded viewer at a stored position. Load first builds the grid's empty DataTable, then fills
' the first combo once the parent main form has finished loading. Each combo change reloads the
' next level through setEwCategory and then requeries the grid through updateEwGridList; Enter in
' the search box, the search button and grid clicks feed the same methods. A flag switches the
' width of a panel in the parent layout between two sizes.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Public Class uSubCheckEasyLaw
    ''' <summary>
    ''' Holds whether the left panel is in its wider state; btn_extendWindow_Click flips it together
    ''' with the button text.
    ''' </summary>
    Private gv_isExtended As Boolean = False  '확장 확인

    Public LeHwpEdit As Global.LawEditor.FrameWork.HwpControl.LEHwpEdit


    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 넣으십시오.
        LawUtilCom.LawFormInit(Me.Controls)
    End Sub

    ''' <summary>
    ''' The grid schema is built before anything else because updateEwGridList casts the grid's
    ''' DataSource to a DataTable and clones and clears it. If the parent is not a fully loaded
    ''' frmMain with an editor tab, the combos stay unfilled.
    ''' </summary>
    Private Sub uSubCheckEasyLaw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '[001] step 에서 사용할 grid column 생성
        Me.initGridColumnSet()

        '[002] 용어개념 검색 data set
        If Not CType(Me.ParentForm, frmMain) Is Nothing _
            AndAlso CType(Me.ParentForm, frmMain).IsCompleteLoading _
            AndAlso Not CType(Me.ParentForm, frmMain).workspaceEditorTab Is Nothing Then

            '[003] 활성화된 탭 데이타 저장
            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()

            '[004] 2단계,3단계 옵션 disable
            Me.CboSecond.Enabled = False
            ' Levels 2 and 3 stay disabled until a choice above loads them; setEwCategory
            ' re-enables a combo only when the server returns rows.
            Me.CboThird.Enabled = False

            Me.initStepList()
        End If

    End Sub

    '*grid column set 
    Private Sub initGridColumnSet()
        ' Column order matters: updateEwGridList writes rows by index 0 to 4. STEP_CD and
        ' LIST_PARA have no caption and carry the document key and position that resultEwSelected
        ' reads.
        Dim addColumn As DataColumn

        Dim dt As New DataTable()

        addColumn = New DataColumn()
        addColumn = New DataColumn()
        addColumn.ColumnName = "STEP_1_NM"
        addColumn.Caption = "분야"
        dt.Columns.Add(addColumn)

        addColumn = New DataColumn()
        addColumn.ColumnName = "STEP_2_NM"
        addColumn.Caption = "주제"
        dt.Columns.Add(addColumn)

        addColumn = New DataColumn()
        addColumn.ColumnName = "STEP_3_NM"
        addColumn.Caption = "세부사항"
        dt.Columns.Add(addColumn)

        addColumn = New DataColumn()
        addColumn.ColumnName = "STEP_CD"
        dt.Columns.Add(addColumn)

        addColumn = New DataColumn()
        addColumn.ColumnName = "LIST_PARA"
        dt.Columns.Add(addColumn)

        Me.grd_resultEwList.DataSource = dt
    End Sub

    '*용어개념 초기화 step combo
    Public Sub initStepList()

        '1단계(법령) 목록
        Me.setEwCategory(CboFirst, "1")
        ' The first combo is enabled even when no rows come back, unlike levels 2 and 3.
        Me.CboFirst.Enabled = True

        '초기화
        Me.updateEwGridList()
    End Sub

    '*1단계 선택시 2단계 선택목록 load
    Private Sub CboFirst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboFirst.SelectedIndexChanged
        Try

            '[001] 기존 item clear
            CboSecond.Properties.Items.Clear()
            CboSecond.SelectedItem = Nothing

            '[002] 2단계,3단계 disable
            Me.CboSecond.Enabled = False
            Me.CboThird.Enabled = False

            '[002.1] step2 comboBox reload
            If CboFirst.SelectedIndex > 0 Then
                ' Index 0 is the '전체' entry, so only a real category is sent. Picking the third
                ' item passes its ID as STEP_1_CD with WORD_STEP "2" and empty STEP_2_CD and
                ' STEP_3_CD.
                Me.setEwCategory(CboSecond, "2", CboFirst.SelectedItem.ID)

            Else
                '- 1단계 선택 전체일경우 2단계는 전체로
                CboSecond.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
                ' The second combo then holds only '전체' at index 0 and stays disabled, so
                ' updateEwGridList sends no STEP_2_CD.
                CboSecond.SelectedIndex = 0

            End If

            Me.updateEwGridList()


        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    '*2단계 선택시 3단계 선택목록 load
    Private Sub CboSecond_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSecond.SelectedIndexChanged
        Try
            '[001] 기존 item clear
            CboThird.Properties.Items.Clear()
            CboThird.SelectedItem = Nothing

            If CboSecond.SelectedIndex > 0 Then
                ' The third-level query needs both the first-level and second-level IDs.
                Me.setEwCategory(CboThird, "3", CboFirst.SelectedItem.ID, CboSecond.SelectedItem.ID)

            Else
                '- 2단계 선택 전체일경우 3단계는 전체로
                CboThird.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
                CboThird.SelectedIndex = 0

            End If

            Me.updateEwGridList()

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Thread abort and interrupt are swallowed silently above; any other error is logged
            ' and shown.
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    '*3단계 선택 변경
    Private Sub CboThird_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboThird.SelectedIndexChanged
        ' The third level has no dependent combo, so only the grid is requeried.
        Me.updateEwGridList()
    End Sub

    ''' <summary>
    '''     용어개념 combo data setting
    ''' </summary>
    ''' <param name="setComboEdit"></param>
    ''' <param name="word_step">설정할 용어개념 step</param>
    ''' <param name="step_1_cd">1단계코드</param>
    ''' <param name="step_2_cd">2단계코드</param>
    ''' <param name="step_3_cd">3단계코드</param>
    ''' <remarks></remarks>
    Public Sub setEwCategory(ByVal setComboEdit As Global.DevExpress.XtraEditors.ComboBoxEdit, _
                                           ByVal word_step As String, _
                                           Optional ByVal step_1_cd As String = "", _
                                           Optional ByVal step_2_cd As String = "", _
                                           Optional ByVal step_3_cd As String = "")

        '[001]. 용어개념 step list 취득
        Dim helper As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Parameter_CT_EW_LIST_READ_STEP, HttpWebHelper.HttpWebServerType.Default)

        ' All four parameters are always sent; unused levels go as empty strings.
        helper.WebParameter.Add("WORD_STEP", word_step)
        helper.WebParameter.Add("STEP_1_CD", step_1_cd)
        helper.WebParameter.Add("STEP_2_CD", step_2_cd)
        helper.WebParameter.Add("STEP_3_CD", step_3_cd)

        Dim dt As DataTable = helper.HttpWebRequest()

        '[002] 취득 데이타로 combo setting
        '기존 item clear
        setComboEdit.Properties.Items.Clear()
        setComboEdit.SelectedItem = Nothing

        '전체 item 처리
        setComboEdit.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))

        ' With no rows the combo keeps only '전体' with no selection and keeps its enabled state.
        If dt.Rows.Count > 0 Then
            ' list set
            For Each dr As DataRow In dt.Rows
                ' The ID column name is built from word_step: word_step "2" reads STEP_2_CD as the
                ' ID and WORD_TITLE as the text.
                setComboEdit.Properties.Items.Add(New ComboBoxData(dr("STEP_" + word_step + "_CD"), dr("WORD_TITLE"), Nothing))
            Next

            If setComboEdit.Properties.Items.Count > 0 Then
                ' The count is at least 1 because '전체' was added first, so the selection lands on
                ' '전체'.
                setComboEdit.SelectedIndex = 0
            End If

            setComboEdit.Enabled = True
        End If
    End Sub


    ''' <summary>
    '''     용어개념 grid call
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub updateEwGridList()
        Try
            Dim helper As HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.Parameter_CT_EW_LIST, HttpWebHelper.HttpWebServerType.Default)

            ' The first combo is tested by ID rather than index; '전체' carries ID 0.
            If Me.CboFirst.Visible AndAlso Me.CboFirst.SelectedItem.ID > 0 Then
                helper.WebParameter.Add("STEP_1_CD", Me.CboFirst.SelectedItem.ID)
            End If
            If Me.CboSecond.Visible AndAlso Me.CboSecond.SelectedIndex > 0 Then
                helper.WebParameter.Add("STEP_2_CD", Me.CboSecond.SelectedItem.ID)
            End If
            If Me.CboThird.Visible AndAlso Me.CboThird.SelectedIndex > 0 Then
                helper.WebParameter.Add("STEP_3_CD", Me.CboThird.SelectedItem.ID)
            End If


            ' 단어 검색
            helper.WebParameter.Add("WORD_TITLE", Me.txt_retriveText.Text)
            ' WORD_TITLE is always sent, even when the search box is empty.
            Dim dt As DataTable = helper.HttpWebRequest()

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dt_copyTable As DataTable = Me.grd_resultEwList.DataSource
                Dim dt_newRows As DataTable = dt_copyTable.Clone()

                Dim dr As DataRow
                For Each dr_orgRow As DataRow In dt.Rows
                    dr = dt_newRows.NewRow
                    ' The key joins STEP_1_CD and a non-blank STEP_2_CD: "10" and "3" give "10_3",
                    ' and a blank STEP_2_CD leaves "10". STEP_3_CD is not part of it. This key
                    ' names the HWP file opened by resultEwSelected.
                    Dim word_cd As String = dr_orgRow("STEP_1_CD")

                    If CType(dr_orgRow("STEP_2_CD"), String).Trim.Length > 0 Then
                        word_cd = word_cd & "_" & dr_orgRow("STEP_2_CD")
                    End If

                    dr(0) = dr_orgRow("STEP_1_NM")
                    dr(1) = dr_orgRow("STEP_2_NM")
                    dr(2) = dr_orgRow("STEP_3_NM")
                    dr(3) = word_cd
                    ' Stored as "LOC_LIST,LOC_PARA", for example "5,12", which resultEwSelected
                    ' splits back into SetPos arguments.
                    dr(4) = dr_orgRow("LOC_LIST") & "," & dr_orgRow("LOC_PARA")
                    dt_newRows.Rows.Add(dr)
                Next
                ' Clear plus Merge refills the same bound DataTable instance; the Clone guarantees
                ' matching columns.
                dt_copyTable.Clear()
                dt_copyTable.Merge(dt_newRows)

                ' Loads the document for whichever grid row is focused.
                Me.resultEwSelected()

                Me.grd_resultEwList.DataSource = dt_copyTable
            Else
                'grid data clear
                Dim dt_copyTable As DataTable = Me.grd_resultEwList.DataSource
                ' An empty or missing result clears the rows but keeps the columns.
                dt_copyTable.Clear()
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' Errors are logged and shown, and the grid keeps its previous rows.
            MessageHelper.openMessageBox(RError.ERR0001, ex)
            Return
        End Try
    End Sub


    ''' <summary>
    '''     용어개념 선택시 content call
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub resultEwSelected()
        'grid 선택 row 여부
        If Me.gv_resultEwList.RowCount = 0 _
        OrElse Me.gv_resultEwList.SelectedRowsCount <= 0 Then
            ' Nothing is opened when the grid is empty or has no selection.
            Return
        End If

        Dim word_cd As String = ""
        word_cd = gv_resultEwList.GetFocusedRowCellValue("STEP_CD")

        Dim file_nm As String = ""
        file_nm = word_cd + ".hwp"

        ' Local cache path: HWP folder plus "easyLaw_" plus key, so key "10_3" maps to
        ' easyLaw_10_3.hwp. The file is downloaded only when missing, and the path the download
        ' helper returns is the one opened.
        Dim full_path_file As String = String.Format("{0}\easyLaw_{1}", UtilFolder.GetHWPFolder, file_nm)

        If Not (System.IO.File.Exists(full_path_file)) Then
            Dim web_path As String = "style/easylaw/hwp/easyLaw_" + file_nm

            full_path_file = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(web_path, file_nm, full_path_file)
        End If

        ' Opened in shared read mode.
        Me.joContHwpCtrl_FormFix.UtilHwp.Open(full_path_file, FrameWork.HwpControl.UtilHwpCtrl.OpenModeType.Open_CT_SHARE_READ, False)

        '해당 위치 이동
        Dim loc_part As String = ""
        loc_part = gv_resultEwList.GetFocusedRowCellValue("LIST_PARA")

        Dim loc, para As Integer
        loc = 0 : para = 0
        ' The position defaults to 0,0 when LIST_PARA has no comma; "5,12" yields loc 5 and para
        ' 12.
        If loc_part.Trim.Length > 0 AndAlso loc_part.IndexOf(",") >= 0 Then
            loc = UtilString.parseInt(loc_part.Split(","c)(0))
            para = UtilString.parseInt(loc_part.Split(","c)(1))
        End If
        Me.joContHwpCtrl_FormFix.UtilHwp.SetPos(loc, para, 0)
        Me.joContHwpCtrl_FormFix.UtilHwp.MoveCurrentCaret()
        ' After moving the caret, scrolls the view back 100 units from the vertical position the
        ' caret move produced.
        Me.joContHwpCtrl_FormFix.UtilHwp.MoveScrollVert(Me.joContHwpCtrl_FormFix.UtilHwp.getScrollVPos() - 100)
    End Sub

    Private Sub txt_retriveText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_retriveText.KeyUp
        ' Enter runs the same query as the search button.
        If e.KeyCode = Keys.Enter Then
            Me.updateEwGridList()
        End If
    End Sub

    '[찾기 버튼 클릭]
    Private Sub btn_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_search.Click
        '- 용어개념 grid list get
        Me.updateEwGridList()
    End Sub

    '[용어개념 grid 클릭]
    Private Sub grd_resultJoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grd_resultEwList.Click
        '- 선택한 용어개념 내용 표시
        Me.resultEwSelected()
    End Sub

    '*창 확대-축소
    Private Sub btn_extendWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_extendWindow.Click
        ' The panel to resize belongs to the WorkEasyLaw layout item of the parent form's editor.
        Dim workControl As uLawEditorSub = CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LayoutGroupItem(LawWorkDetType.WorkEasyLaw).LawWorkControl

        If gv_isExtended = False Then
            ' Width is the editor width divided by 1.5 and converted to Integer; height is fixed
            ' at 531. A width of 1200 gives 800 here and 600 in the collapsed branch below.
            workControl.pnLeft.Size = New Size(CType(CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width / 1.5, Integer), 531)
            gv_isExtended = True
            Me.btn_extendWindow.Text = "창축소"
        Else
            workControl.pnLeft.Size = New Size(CType(CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width / 2, Integer), 531)
            gv_isExtended = False
            Me.btn_extendWindow.Text = "창확대"
        End If

    End Sub
End Class
