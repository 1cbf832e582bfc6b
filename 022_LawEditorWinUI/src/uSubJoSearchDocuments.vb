' Lets the user browse and search the hierarchy of code levels for articles, show the matches in a
' grid, and open the HWP document for a chosen row. On load it builds the grid's DataTable. If
' hosted in a ready frmMain, it saves the editor data and fills the level-2 combo. Each combo
' change clears and reloads the lower combos, then calls updateGridList to query the web service
' again. Selecting a row downloads or reuses the local HWP file, opens it in the HWP control and
' moves the caret to the stored position.
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraGrid

Public Class uSubJoSearchDocuments
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        LawUtilCom.LawFormInit(Controls) '컨트롤 초기화

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
     
        
    End Sub

    ''' <summary>
    ''' Set by the extend button; it decides whether the next click narrows the editor's left panel
    ''' to width/2 or widens it to width/1.5.
    ''' </summary>
    Dim gv_isExtended As Boolean = False
    ''' <summary>
    ''' Holds the local path last opened in the HWP control, so resultJoSelected can skip reopening
    ''' the same file unless it was just downloaded.
    ''' </summary>
    Dim gv_CurrentFileName As String = ""

 
    Private Sub uSubJoSearchDocuments_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The DataTable must be bound before initStepList runs, because updateGridList reuses
        ' grd_resultJoList.DataSource as a DataTable and clears it.
        initGridColumnSet()

        ' Categories load only when the parent frmMain has finished loading and has an editor tab;
        ' otherwise the combos stay empty until initStepList is called from outside.
        If Me.ParentForm IsNot Nothing AndAlso _
           CType(Me.ParentForm, frmMain).IsCompleteLoading AndAlso _
           CType(Me.ParentForm, frmMain).workspaceEditorTab IsNot Nothing Then

            CType(Me.ParentForm, frmMain).workspaceEditorTab.SetEditorDataAllSave()
            ' Levels 3 and 4 stay disabled until a concrete higher-level choice fills them.
            cb_step3rd.Enabled = False
            cb_step4th.Enabled = False

            initStepList()
        End If


    End Sub
    Private Sub initGridColumnSet()
        '서브 4번째 목록 그리드
        Dim cgVo As DataTable = New DataTable
        Dim dc As DataColumn

        '첫번째 컬럼
        dc = New DataColumn

        '번호칼럼 생성
        dc = New DataColumn
        ' Column order matters: updateGridList writes cells by index, so 0 is the number, 1–5 the
        ' names, 6 the code chain, 7 the position pair and 8 the registration date.
        dc.ColumnName = "col_no"
        dc.Caption = "번호"
        cgVo.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "col_step1Desc"
        dc.Caption = "편"
        cgVo.Columns.Add(dc)

        '제목칼럼생성
        dc = New DataColumn
        dc.ColumnName = "col_step2Desc"
        dc.Caption = "장"
        cgVo.Columns.Add(dc)

        '제목칼럼생성
        dc = New DataColumn
        dc.ColumnName = "col_step3Desc"
        dc.Caption = "조"
        cgVo.Columns.Add(dc)

        '제목칼럼생성
        dc = New DataColumn
        dc.ColumnName = "col_step4Desc"
        dc.Caption = "주제"
        cgVo.Columns.Add(dc)

        '제목칼럼생성
        dc = New DataColumn
        dc.ColumnName = "col_step5Desc"
        dc.Caption = "세부정보"
        cgVo.Columns.Add(dc)

        '제목칼럼생성
        dc = New DataColumn
        ' Has no caption; resultJoSelected splits this column's underscore-joined code chain to
        ' build the file name.
        dc.ColumnName = "col_stepCd"
        cgVo.Columns.Add(dc)

        dc = New DataColumn
        ' Holds a "list,para" pair that resultJoSelected parses into the caret position.
        dc.ColumnName = "col_para"
        cgVo.Columns.Add(dc)

        '등록일칼럼생성
        dc = New DataColumn
        dc.ColumnName = "col_regDateDesc"
        cgVo.Columns.Add(dc)

        grd_resultJoList.DataSource = cgVo
    End Sub


  
    'DB  카테고리 관련설정//////////////////////////////////////////

    Public Sub initStepList()
        update2ndStep()
    End Sub

    Public Sub update2ndStep()
        ' Level-2 item IDs are composite "STEP_1_CD_STEP_2_CD" strings (see setCategories).
        setCategories(cb_step2nd, "2")
        cb_step2nd.Enabled = True
        updateGridList()


     
    End Sub

    Private Sub cb_step2nd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_step2nd.SelectedIndexChanged
        cb_step3rd.Properties.Items.Clear()
        cb_step4th.Properties.Items.Clear()

        cb_step3rd.Enabled = False
        cb_step4th.Enabled = False
        ' Index 0 is the "전체" entry that setCategories always inserts, and -1 means nothing is
        ' selected; in both cases the lower combos get only "전체" and no level filter applies.
        If cb_step2nd.SelectedIndex <= 0 Then
            cb_step3rd.Properties.Items.Clear()
            cb_step3rd.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
            cb_step3rd.SelectedIndex = 0

            cb_step4th.Properties.Items.Clear()
            cb_step4th.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
            cb_step4th.SelectedIndex = 0
        Else
            ' Passes the composite level-2 ID; setCategories splits it into the level-1 and
            ' level-2 codes.
            setCategories(cb_step3rd, "3", cb_step2nd.SelectedItem.ID)
            cb_step3rd.Enabled = True
        End If
        updateGridList()
    End Sub

    Private Sub cb_step3rd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_step3rd.SelectedIndexChanged
        cb_step4th.Properties.Items.Clear()

        cb_step4th.Enabled = False
        ' Only a concrete level-3 choice loads level 4. The level-2 ID is passed too, so the
        ' lookup is scoped by both parents.
        If cb_step3rd.SelectedIndex > 0 Then
            setCategories(cb_step4th, "4", cb_step2nd.SelectedItem.ID, cb_step3rd.SelectedItem.ID)
            cb_step4th.Enabled = True
        End If
        updateGridList()

    End Sub
    Private Sub cb_step4th_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_step4th.SelectedIndexChanged
        updateGridList()
    End Sub

    Public Sub setCategories(ByVal setComboEdit As DevExpress.XtraEditors.ComboBoxEdit, ByVal cont_step As String, Optional ByVal step_2_cd As String = "", Optional ByVal step_3_cd As String = "", Optional ByVal step_4_cd As String = "")


        ' One POST lookup serves every level; JOCONT_STEP tells the server which level's items to
        ' return.
        Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.POST_CATEGORY_LORRODOR, HttpWebHelper.HttpWebServerType.ctl9_law)
        helper.WebParameter.Add("JOCONT_STEP", cont_step)

        '장코드에 언더바가 있으면 편코드가 있다는것
        Dim ITEMCD As String = ""
        ' IndexOf > 0 requires an underscore that is not the first character. For example, "A_B"
        ' gives ITEMCD "A" and step_2_cd "B". With no underscore, ITEMCD stays empty and the code
        ' is sent unchanged. Only the second piece is kept, so "A_B_C" sends "B".
        If step_2_cd.IndexOf("_") > 0 Then
            ITEMCD = step_2_cd.Split("_"c)(0)
            step_2_cd = step_2_cd.Split("_"c)(1)
        End If

        helper.WebParameter.Add("STEP_1_CD", ITEMCD)
        helper.WebParameter.Add("STEP_2_CD", step_2_cd)
        helper.WebParameter.Add("STEP_3_CD", step_3_cd)
        helper.WebParameter.Add("STEP_4_CD", step_4_cd)

        Dim dt As System.Data.DataTable = helper.HttpWebRequest()
        setComboEdit.Properties.Items.Clear()
        ' Item 0 is always "전체" with ID 0, and the change handlers treat index 0 as "no filter".
        setComboEdit.Properties.Items.Add(New ComboBoxData(0, "전체", Nothing))
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If cont_step = "2" Then
                    ' Level-2 IDs join the two codes, e.g. "01" and "03" become "01_03", so later
                    ' lookups can recover the level-1 code.
                    setComboEdit.Properties.Items.Add(New ComboBoxData(dr("STEP_1_CD") & "_" & dr("STEP_2_CD"), dr("STEP_TITLE"), Nothing))
                Else
                    setComboEdit.Properties.Items.Add(New ComboBoxData(dr("STEP_" + cont_step + "_CD"), dr("STEP_TITLE"), Nothing))
                End If
            Next
            ' The list always holds at least the "전체" item here, so the selection resets to it
            ' after every reload.
            If setComboEdit.Properties.Items.Count > 0 Then
                setComboEdit.SelectedIndex = 0
            End If
        End If

    End Sub


    'DB  카테고리 관련설정FIN//////////////////////////////////////////

    ' 서브 4번째 목록 가져오기
    Public Sub updateGridList()
        ' Any exception is logged and swallowed, which leaves the grid showing its previous rows.
        Try
            Dim helper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_WORD_TITLE, HttpWebHelper.HttpWebServerType.ctl9_law)

            Dim ITEMCD1 As String = ""
            Dim ITEMCD2 As String = ""
            ' Only the level-2 ID is split into two codes; levels 3 and 4 are sent only when a
            ' concrete item is chosen.
            If cb_step2nd.SelectedIndex > 0 Then
                ITEMCD2 = cb_step2nd.SelectedItem.ID
                If ITEMCD2.IndexOf("_") > 0 Then
                    ITEMCD1 = ITEMCD2.Split("_"c)(0)
                    ITEMCD2 = ITEMCD2.Split("_"c)(1)
                End If
            End If

            helper.WebParameter.Add("STEP_1_CD", ITEMCD1)
            helper.WebParameter.Add("STEP_2_CD", ITEMCD2)
            If cb_step3rd.SelectedIndex > 0 Then
                helper.WebParameter.Add("STEP_3_CD", cb_step3rd.SelectedItem.ID)
            End If
            If cb_step4th.SelectedIndex > 0 Then

                helper.WebParameter.Add("STEP_4_CD", cb_step4th.SelectedItem.ID)
            End If

            ' The search text is sent even when empty.
            helper.WebParameter.Add("WORD_TITLE", txt_retriveText.Text)

            ' Sent as a query fragment that keeps only rows whose JOCONT_STEP is greater than 2.
            helper.WebParameter.Add("CUSTOM_QUERY", " AND IC.JOCONT_STEP > 2 ")
            Dim dt As System.Data.DataTable = helper.HttpWebRequest()

            ' An empty or missing result clears the grid instead of keeping stale rows.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim ds As DataTable = grd_resultJoList.DataSource
                ' Refills the same table built in initGridColumnSet, so the column indexes below
                ' must match it.
                ds.Clear()
                Dim newRow As DataRow
                For Each dr As DataRow In dt.Rows
                    newRow = ds.NewRow
                    Dim step_3_cd As String = dr("STEP_3_CD")
                    Dim step_2_cd As String = dr("STEP_2_CD")
                    Dim step_4_cd As String = dr("STEP_4_CD")
                    Dim step_5_cd As String = dr("STEP_5_CD")
                    Dim step_1_cd As String = dr("STEP_1_CD")
                    Dim REG_DATE_DESC As String = dr("REG_DATE_DESC")

                    ' Builds the code chain from STEP_1_CD plus every non-empty later code. For
                    ' example, 1="A", 2="B", 3="", 4="D" gives "A_B_D". Empty levels are dropped,
                    ' so the positions of the pieces shift.
                    If (step_2_cd.Trim.Length > 0) Then
                        step_1_cd = step_1_cd & ("_" & dr("STEP_2_CD"))
                    End If

                    If (step_3_cd.Trim.Length > 0) Then
                        step_1_cd = step_1_cd & ("_" & dr("STEP_3_CD"))
                    End If

                    If (step_4_cd.Trim.Length > 0) Then
                        step_1_cd = step_1_cd & ("_" & dr("STEP_4_CD"))
                    End If

                    If (step_5_cd.Trim.Length > 0) Then
                        step_1_cd = step_1_cd & ("_" & dr("STEP_5_CD"))
                    End If
                    ' The row number is 1-based: the count before adding, plus one.
                    newRow(0) = ds.Rows.Count + 1
                    newRow(1) = dr("STEP_1_NM")
                    newRow(2) = dr("STEP_2_NM")
                    newRow(3) = dr("STEP_3_NM")
                    newRow(4) = dr("STEP_4_NM")
                    newRow(5) = dr("STEP_5_NM")
                    newRow(6) = step_1_cd
                    ' Stored as "LOC_LIST,LOC_PARA", e.g. "12,3".
                    newRow(7) = dr("LOC_LIST") & "," & dr("LOC_PARA")
                    newRow(8) = REG_DATE_DESC
                    ds.Rows.Add(newRow)
                Next
                ' After refilling, it opens the document for whichever row the grid has focused.
                Call resultJoSelected()
                grd_resultJoList.DataSource = ds

            Else
                Dim ds As DataTable = grd_resultJoList.DataSource
                ds.Clear()
            End If
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

    End Sub

    Private Sub txt_retriveText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_retriveText.KeyUp
        If e.KeyCode = Keys.Enter Then
            updateGridList()
        End If
    End Sub

    Private Sub btn_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_search.Click
        updateGridList()
    End Sub

    Private Sub grd_resultJoList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_resultJoList.Click
        Call resultJoSelected()
    End Sub

    Sub resultJoSelected()

        ' Does nothing when the grid is empty or has no selected row.
        If gv_resultJoList.RowCount = 0 OrElse gv_resultJoList.SelectedRowsCount <= 0 Then Exit Sub

        Dim stepCd As String = gv_resultJoList.GetFocusedRowCellValue("col_stepCd")
        Dim dateString As String = gv_resultJoList.GetFocusedRowCellValue("col_regDateDesc")
        ' Only chains with at least three pieces open a document, named from the first two. For
        ' example, "A_B_C" becomes CheckIndex_A-B.hwp in the HWP folder.
        If (stepCd.IndexOf("_") > 0) Then
            Dim ITEMSTEP() As String = stepCd.Split("_"c)

            If ITEMSTEP.Length > 2 Then

                Dim fullFileName As String = ITEMSTEP(0) + "-" + ITEMSTEP(1) + ".hwp"
                Dim PathFileName As String = String.Format("{0}\CheckIndex_{1}", UtilFolder.GetHWPFolder(), fullFileName)
                Dim isNeedDownload As Boolean = False

                ' Downloads when the file is missing. It also downloads when the file's last-write
                ' date, formatted yyyyMMdd, sorts before col_regDateDesc. This is a string
                ' comparison, so the date must use the same eight-digit form.
                If Not System.IO.File.Exists(PathFileName) Then

                    isNeedDownload = True
                Else
                    If Not dateString Is Nothing AndAlso dateString.Trim.Length > 0 Then
                        Dim dt As DateTime = System.IO.File.GetLastWriteTime(PathFileName)
                        Dim mod_time As String = dt.ToString("yyyyMMdd")
                        If (mod_time < dateString) Then
                            isNeedDownload = True
                        End If
                    End If

                End If



                If isNeedDownload Then
                    ' The download returns the local path, which replaces PathFileName for the
                    ' open and the caret steps.
                    Dim serverPath As String = "style/checkindex/hwp/" + fullFileName
                    PathFileName = UtilHttpWeb.HttpLEFileDownLoadToLocalFile(serverPath, fullFileName, PathFileName)
                End If


                ' Reopens only for a different file or a fresh download, so a click on another row
                ' of the same document just moves the caret.
                If Not gv_CurrentFileName.Equals(PathFileName) Or isNeedDownload Then
                    joContHwpCtrl_FormFix.UtilHwp.Open(PathFileName)
                    gv_CurrentFileName = PathFileName
                End If


                Dim locPara As String = gv_resultJoList.GetFocusedRowCellValue("col_para")
                Dim locParaXP As Integer = 0 : Dim locParaYP As Integer = 0
                ' Without a comma, both values stay 0. Otherwise "12,3" yields 12 and 3 as the
                ' first two arguments of SetPos. The caret and the vertical scroll are then moved
                ' to that position.
                If locPara.Trim.Length > 0 AndAlso locPara.IndexOf(",") >= 0 Then
                    locParaXP = UtilString.parseInt(locPara.Split(","c)(0)) : locParaYP = UtilString.parseInt(locPara.Split(","c)(1))
                End If
                joContHwpCtrl_FormFix.UtilHwp.SetPos(locParaXP, locParaYP, 0)
                joContHwpCtrl_FormFix.UtilHwp.MoveCurrentCaret()
                joContHwpCtrl_FormFix.UtilHwp.MoveScrollVert(joContHwpCtrl_FormFix.UtilHwp.getScrollVPos())
            End If
        End If
    End Sub

    
    Private Sub btn_extendWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_extendWindow.Click
        ' Resizes the left panel of the editor held by the Goso layout item on the main editor
        ' tab.
        Dim uSubEdit As uLawEditorSub = CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.LayoutGroupItem(LawWorkDetType.Goso).LawWorkControl

        If Not gv_isExtended Then
            ' Toggles the panel between width/1.5 and width/2 at a fixed height of 531. For
            ' example, an editor width of 1200 gives 800 when expanded and 600 when restored.
            uSubEdit.pnLeft.Size = New Size(((CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width) / 1.5), 531)
            gv_isExtended = True
            btn_extendWindow.Text = "창축소"
        Else
            uSubEdit.pnLeft.Size = New Size(((CType(Me.ParentForm, frmMain).workspaceEditorTab.LawEditorMain.Width) / 2), 531)
            gv_isExtended = False
            btn_extendWindow.Text = "창확대"
        End If
    End Sub
 
End Class
